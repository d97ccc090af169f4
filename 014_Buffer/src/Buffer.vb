''' <summary>
''' A list of items capped at Size. The newest item is at index 0 and the oldest falls off the end.
''' </summary>
Public Class Buffer

    Private mItems As New ArrayList
    Private mintSize As Integer

    Public Sub New(ByVal Size As Integer)
        mintSize = Size
    End Sub

    ''' <summary>
    ''' Puts the item at index 0. A repeated item is kept as a second entry; callers that want it
    ''' moved remove the old copy first.
    ''' </summary>
    Public Overridable Sub AddItem(ByVal Item As Object)
        mItems.Insert(0, Item)
        If mItems.Count > mintSize Then mItems.RemoveRange(mintSize, mItems.Count - mintSize)
    End Sub

    Public Overridable Sub Clear()
        mItems.Clear()
    End Sub

    Public Sub RemoveItemAt(ByVal Index As Integer)
        mItems.RemoveAt(Index)
    End Sub

    Public ReadOnly Property Items() As ArrayList
        Get
            Return mItems
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Integer) As Object
        Get
            Return mItems(Index)
        End Get
    End Property

End Class
