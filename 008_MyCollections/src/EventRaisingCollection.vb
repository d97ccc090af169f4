''' <summary>
'''  Generic Collection based on the Collection(of T) class. It differs by it exposing a change Event
''' </summary>
Public Class EventRaisingCollection(Of t)
    Inherits Collections.ObjectModel.Collection(Of t)

    ''' <summary>
    ''' Handlers get no details of the change, only that one happened. Every public Add, Insert,
    ''' Remove, Clear and indexer set routes through the overrides below.
    ''' </summary>
    Public Event Changed()

    Protected Overrides Sub ClearItems()
        ' The event is raised only after the base call succeeds, so handlers see the new contents
        ' and a failing change raises nothing.
        MyBase.ClearItems()
        RaiseEvent Changed()
    End Sub
    Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As t)
        MyBase.InsertItem(index, item)
        RaiseEvent Changed()
    End Sub
    Protected Overrides Sub RemoveItem(ByVal index As Integer)
        MyBase.RemoveItem(index)
        RaiseEvent Changed()
    End Sub
    Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As t)
        MyBase.SetItem(index, item)
        RaiseEvent Changed()
    End Sub

End Class
