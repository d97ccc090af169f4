''' <summary>
'''  Module that holds functions to manipulate ArrayLists
''' </summary>
Public Module MyCollections


    ''' <summary>
    '''  Removes items from an ArrayList given by another ArrayList
    ''' </summary>
    Public Sub ArrayListSubtract(ByVal ContainingARL As ArrayList, ByVal ItemsARL As ArrayList)
        ' Remove drops only the first equal item and ignores items not found. Passing the same
        ' list twice fails once it is modified mid-loop.
        For Each o As Object In ItemsARL
            ContainingARL.Remove(o)
        Next
    End Sub
    ''' <summary>
    '''  Adds items from another ArrayList to an ArrayList
    ''' </summary>
    Public Sub ArrayListAdd(ByVal DestinationARL As ArrayList, ByVal ItemsARL As ArrayList)
        ' Passing the same list as both arguments fails, because adding changes the list being
        ' enumerated.
        For Each o As Object In ItemsARL
            DestinationARL.Add(o)
        Next
    End Sub


End Module
