' Joins the user's selected objects into fewer objects and records the change for undo. Start asks
' the main class for an object selection, and RegainedFocus later reads that selection and passes
' it to Functions.JoinObjects. JoinObjects calls OnJoin for each merge, so the merged object can
' be wrapped and placed in the right group. The added and removed objects gathered there are
' applied to the drawing and stored as one undo item. Undo and Redo replay that item in opposite
' directions while keeping group membership consistent.
Imports GroupHandler
Imports Geometry
Imports UndoRedo
Imports MyCollections

<CLSCompliant(False)> Public Class ComJoin
    Inherits ComInputBase

    Implements IUndoRedo
    Implements IComIcon
    Implements IComObjectSelector
    Implements IComObjectModifier

#Region "IComIcon"
    ReadOnly Property Icon() As System.Drawing.Bitmap Implements IComIcon.Icon
        Get
            Return My.Resources.Modify_Join
        End Get
    End Property
#End Region

#Region "Constructor"
    Public Sub New(ByVal nMainClass As clsMain)
        MyBase.New(nMainClass, _
            "Join", New ComActuatorArray(New ComActuator() {New ComActuator("Join", 0)}), _
            "Joins two objects if possible", _
            "Modification")
    End Sub
#End Region

#Region "Overrides"
    Public Overrides ReadOnly Property AllowComObjectModifierStack() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property IsRequestingPoint() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overloads Overrides Sub Start()
        MainClass.RequestObjectSelect("Select objects.", 1, -1, Nothing, True, False, _
            ObjectSelectModes.AddClickedObject)

    End Sub

    ''' <summary>
    ''' No typed input is handled; the whole operation runs in RegainedFocus once the selection has
    ''' been made.
    ''' </summary>
    Public Overloads Overrides Sub ComIn(ByVal Command As String)

    End Sub

    Public Overrides Sub Cancel()

    End Sub

    Private Sub Finish()

    End Sub

    Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)

    End Sub

    Public Overrides Sub MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)

    End Sub

    Public Overrides Sub LostFocus()

    End Sub

    Public Overrides Sub RegainedFocus()

        ' Result starts as the live selection list. JoinObjects returns the reduced list and fills
        ' AddedObjects and RemovedObjects as it merges.
        Dim Result As ArrayList = MainClass.SelectedObjects

        Dim RemovedObjects As New ArrayList
        Dim AddedObjects As New ArrayList
        Result = Functions.JoinObjects(Result, AddedObjects, RemovedObjects, MainClass.Leniancy, _
            AddressOf OnJoin)

        ' The shrink in count is taken as the number of joins: selecting 3 objects that come back
        ' as 1 object reports 2. It must be computed before the selection is cleared on the next
        ' line.
        Dim numJoined As Integer = MainClass.SelectedObjects.Count - Result.Count
        MainClass.SelectedObjects.Clear()

        ' Added items that are not already IObj are wrapped with MakeObj, so everything put into
        ' MainClass.Objects is an IObj.
        For i = 0 To AddedObjects.Count - 1
            If Not TypeOf AddedObjects(i) Is IObj Then
                AddedObjects(i) = MakeObj(MainClass, AddedObjects(i))
            End If
        Next

        MyCollections.MyCollections.ArrayListAdd(MainClass.Objects, AddedObjects)
        MyCollections.MyCollections.ArrayListSubtract(MainClass.Objects, RemovedObjects)

        ' An undo item is recorded, and the drawing marked unsaved, only when at least one join
        ' happened. Data(0) holds the removed objects and Data(1) the added ones, the layout Undo
        ' and Redo read.
        If numJoined <> 0 Then
            MainClass.IsSaved = False
            Dim Data(1) As ArrayList
            Data(0) = RemovedObjects
            Data(1) = AddedObjects
            MainClass.UndoRedo.Add(New UndoRedoItem("Join Objects", Data, Me))

        End If

        ' The message and redraw run even with zero joins, and Finished_ ends the command on every
        ' path.
        Say(numJoined & " join operation(s) performed.")
        MainClass.RedrawGraphics()

        Finished_()

    End Sub

    ''' <summary>
    ''' Called for each merge. Result arrives as the merged object and is replaced by its MakeObj
    ''' wrapper, then group membership moves from the two parts to it.
    ''' </summary>
    Private Sub OnJoin(ByVal Part1 As Object, ByVal Part2 As Object, ByRef Result As Object)

        Result = MakeObj(MainClass, Result)

        'Assign group to result
        Dim Group1 As Group = DirectCast(Part1, IGroupable).Group
        ' Each part is taken out of its group, and a group left with one member is dissolved by
        ' clearing that member's Group reference. The removed part keeps its own Group reference,
        ' so Undo can put it back.
        Dim Group2 As Group
        If Not Group1 Is Nothing Then
            Group1.Remove(Part1)
            If Group1.Count = 1 Then
                'Ungroup the other part
                DirectCast(Group1(0), IGroupable).Group = Nothing
            End If
        End If
        Group2 = DirectCast(Part2, IGroupable).Group
        If Not Group2 Is Nothing Then
            Group2.Remove(Part2)
            If Group2.Count = 1 Then
                'Ungroup the other part
                DirectCast(Group2(0), IGroupable).Group = Nothing
            End If
            ' The result inherits the group only when both parts shared it and more than one
            ' member remains. For example, a group of 4 holding both parts keeps 2, so the result
            ' joins it and the group has 3 again.
            If Group1 Is Group2 AndAlso Group1.Count > 1 Then
                DirectCast(Result, IGroupable).Group = Group1
                Group1.Add(Result)
            End If
        End If

    End Sub


    ''' <summary>
    ''' Reapplies a join: Data(0) objects leave the drawing and their groups, and Data(1) objects
    ''' return and rejoin the groups they still reference.
    ''' </summary>
    Public Sub Redo(ByVal Item As UndoRedoItem) Implements UndoRedo.IUndoRedo.Redo

        Dim Data(1) As ArrayList
        Data = Item.Data

        For Each Obj In Data(0)
            MainClass.Objects.Remove(Obj)

            'Remove from group
            Dim CurGroup As Group
            CurGroup = DirectCast(Obj, IGroupable).Group
            If Not CurGroup Is Nothing Then
                CurGroup.Remove(Obj)
                If CurGroup.Count = 1 Then
                    'Ungroup the other part
                    DirectCast(CurGroup(0), IGroupable).Group = Nothing
                End If
            End If

        Next

        For Each Obj In Data(1)
            MainClass.Objects.Add(Obj)

            'Put in group
            Dim CurGroup As Group
            CurGroup = DirectCast(Obj, IGroupable).Group
            If Not CurGroup Is Nothing Then
                ' A group cut down to one member had that member's Group cleared on removal. The
                ' reference is restored here before the returning object is added back.
                If CurGroup.Count = 1 Then
                    ' Count = Part 1
                    DirectCast(CurGroup(0), IGroupable).Group = CurGroup
                End If
                CurGroup.Add(Obj)
            End If

        Next

    End Sub 'IUndoRedo.Redo

    ''' <summary>
    ''' Does the reverse of Redo with the lists swapped: the removed parts come back into their
    ''' groups and the joined results are taken out of theirs.
    ''' </summary>
    Public Sub Undo(ByVal Item As UndoRedoItem) Implements UndoRedo.IUndoRedo.Undo

        Dim Data(1) As ArrayList
        Data = Item.Data

        For Each Obj In Data(0)
            MainClass.Objects.Add(Obj)

            'Put in group
            Dim CurGroup As Group
            CurGroup = DirectCast(Obj, IGroupable).Group
            If Not CurGroup Is Nothing Then
                If CurGroup.Count = 1 Then
                    ' Count = Part 1
                    DirectCast(CurGroup(0), IGroupable).Group = CurGroup
                End If
                CurGroup.Add(Obj)
            End If

        Next

        For Each Obj In Data(1)
            MainClass.Objects.Remove(Obj)

            'Remove from group
            Dim CurGroup As Group
            CurGroup = DirectCast(Obj, IGroupable).Group
            If Not CurGroup Is Nothing Then
                CurGroup.Remove(Obj)
                If CurGroup.Count = 1 Then
                    'Ungroup the other part
                    DirectCast(CurGroup(0), IGroupable).Group = Nothing
                End If
            End If

        Next

    End Sub 'IUndoRedo.Undo
#End Region

End Class
