Public Class TypeAwareArrayList
    Inherits ArrayList

    ''' <summary>
    ''' Extension of the ArrayList class to add a ClearType(of t) method that removes all item of a certain type
    ''' </summary>
    Public Sub ClearType(Of t)()
        ' Loops over a separate array from TypeItems, so removing from this list does not break
        ' the enumeration. Each copy of a duplicate is removed once.
        For Each o As Object In Me.TypeItems(Of t)()
            Me.Remove(o)
        Next

    End Sub
    ''' <summary>
    ''' Extension of the ArrayList class to add a TypeCount(of t) method that returns the number of items of a certain type
    ''' </summary>
    Function TypeCount(Of t)()
        Dim i As Integer = 0
        Dim o As Object
        For Each o In Me
            ' TypeOf Nothing is False, so Nothing entries are never counted.
            If TypeOf o Is t Then i += 1
        Next

        Return i
    End Function
    ''' <summary>
    ''' Extension of the ArrayList class to add a TypeItems(of t) method that returns an array of a certain type of item 
    ''' </summary>
    Public Function TypeItems(Of t)() As t()
        Dim arl As New ArrayList
        Dim o As Object

        For Each o In Me
            If TypeOf o Is t Then arl.Add(o)
        Next
        ' With no matches this returns an empty array, not Nothing.
        Return CType(arl.ToArray(GetType(t)), t())
    End Function
End Class
