''' <summary>
''' Which list ShowMultiple offers: the items that can be undone, or those that can be redone.
''' </summary>
Public Enum MultipleMode
    UndoMode
    RedoMode
End Enum

''' <summary>
''' Called by ShowMultiple with the number of items picked, 0 when none was.
''' </summary>
Public Delegate Sub MultipleCallback(ByVal Count As Integer)

''' <summary>
''' Undo/redo history. Each list keeps its next item at index 0. Undoing an item moves it to the
''' redo list and redoing moves it back; adding a new item clears the redo list.
''' </summary>
Public Class UndoRedo

    Private mUndoItems As New List(Of UndoRedoItem)
    Private mRedoItems As New List(Of UndoRedoItem)
    Private mintMaxItems As Integer

    ''' <summary>
    ''' MaxItems caps the undo list, dropping the oldest item; 0 keeps every item.
    ''' </summary>
    Public Sub New(ByVal MaxItems As Integer)
        mintMaxItems = MaxItems
    End Sub

    Public Sub Add(ByVal Item As UndoRedoItem)
        mUndoItems.Insert(0, Item)
        If mintMaxItems > 0 AndAlso mUndoItems.Count > mintMaxItems Then mUndoItems.RemoveAt(mUndoItems.Count - 1)
        mRedoItems.Clear()
    End Sub

    Public Sub Clear()
        mUndoItems.Clear()
        mRedoItems.Clear()
    End Sub

    Public ReadOnly Property CanUndo() As Boolean
        Get
            Return mUndoItems.Count <> 0
        End Get
    End Property

    Public ReadOnly Property CanRedo() As Boolean
        Get
            Return mRedoItems.Count <> 0
        End Get
    End Property

    Public ReadOnly Property NextUndoItem() As UndoRedoItem
        Get
            Return mUndoItems(0)
        End Get
    End Property

    Public ReadOnly Property NextRedoItem() As UndoRedoItem
        Get
            Return mRedoItems(0)
        End Get
    End Property

    ''' <summary>
    ''' Called after NextUndoItem has been undone: it becomes the next item to redo.
    ''' </summary>
    Public Sub ShiftUndo()
        mRedoItems.Insert(0, mUndoItems(0))
        mUndoItems.RemoveAt(0)
    End Sub

    ''' <summary>
    ''' Called after NextRedoItem has been redone: it becomes the next item to undo.
    ''' </summary>
    Public Sub ShiftRedo()
        mUndoItems.Insert(0, mRedoItems(0))
        mRedoItems.RemoveAt(0)
    End Sub

    ''' <summary>
    ''' Drops a list of the undo (or redo) descriptions at Location, in screen coordinates, next
    ''' item first. Hovering an entry marks it and every entry above it, and clicking picks them.
    ''' Callback gets the number picked once the list closes, 0 when it closed without a pick or
    ''' there was nothing to list.
    ''' </summary>
    Public Sub ShowMultiple(ByVal Mode As MultipleMode, ByVal Location As Point, ByVal Callback As MultipleCallback)
        Dim Items As List(Of UndoRedoItem) = If(Mode = MultipleMode.UndoMode, mUndoItems, mRedoItems)
        If Items.Count = 0 Then
            Callback(0)
            Exit Sub
        End If

        Dim dd As New ToolStripDropDown
        Dim lst As New ListBox
        Dim intPicked As Integer = 0

        lst.SelectionMode = SelectionMode.MultiSimple
        lst.BorderStyle = BorderStyle.None
        For Each ri As UndoRedoItem In Items
            lst.Items.Add(ri.Description)
        Next
        lst.Font = dd.Font
        lst.Size = New Size(200, lst.ItemHeight * Math.Min(Items.Count, 10))

        AddHandler lst.MouseMove, Sub(sender As Object, e As MouseEventArgs)
                                      Dim intHover As Integer = lst.IndexFromPoint(e.Location)
                                      If intHover < 0 Then Exit Sub
                                      lst.BeginUpdate()
                                      For i As Integer = 0 To lst.Items.Count - 1
                                          If lst.GetSelected(i) <> (i <= intHover) Then lst.SetSelected(i, i <= intHover)
                                      Next
                                      lst.EndUpdate()
                                  End Sub
        AddHandler lst.MouseUp, Sub(sender As Object, e As MouseEventArgs)
                                    Dim intHover As Integer = lst.IndexFromPoint(e.Location)
                                    If intHover < 0 Then Exit Sub
                                    intPicked = intHover + 1
                                    dd.Close()
                                End Sub
        AddHandler dd.Closed, Sub(sender As Object, e As ToolStripDropDownClosedEventArgs)
                                  Callback(intPicked)
                              End Sub

        Dim host As New ToolStripControlHost(lst)
        host.Margin = Padding.Empty
        host.Padding = Padding.Empty
        host.AutoSize = False
        host.Size = lst.Size
        dd.Padding = Padding.Empty
        dd.Items.Add(host)
        dd.Show(Location)
    End Sub

End Class
