' Removes every level of grouping from the selected objects and can restore it exactly.
' PerformUngroupAll runs when selection ends. It records each object's current group, then calls
' UngroupAll. Only if UngroupAll reports a change does it mark the drawing unsaved and push a
' two-element undo item. Element 0 holds the objects and element 1 holds a parallel array of their
' former groups. Undo gives each object its saved group back by index. Redo passes element 0 to
' UngroupAll again.
Option Explicit On

<System.CLSCompliant(False)> _
Public Class ComUngroupAll
    Inherits ComInputBase
    Implements IComObjectSelector
    Implements UndoRedo.IUndoRedo
    Implements IComIcon


    Public Overrides ReadOnly Property AllowComObjectModifierStack() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property IsRequestingPoint() As Boolean
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property Icon() As System.Drawing.Bitmap Implements IComIcon.Icon
        Get
            Return My.Resources.Resources.Edit_Ungroup_All
        End Get
    End Property


    Public Sub New(ByVal MainClass As clsMain)
        MyBase.New(MainClass, "Ungroup All", New ComActuatorArray(New ComActuator() {New ComActuator("UngroupAll", 3), New ComActuator("UGA", 4)}), "Removes all grouping from a selection of objects", "Grouping")
    End Sub


    Public Overrides Sub Start()
        MainClass.RequestObjectSelect("Select objects.", _
            GeometryTypeConstants.TypeObject, -1, Nothing, True)
    End Sub

    Public Overrides Sub ComIn(ByVal Command As String)

    End Sub

    Public Overrides Sub Cancel()

    End Sub

    Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)

    End Sub

    Public Overrides Sub MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)

    End Sub

    Public Overrides Sub LostFocus()

    End Sub

    Public Overrides Sub RegainedFocus()
        PerformUngroupAll()
    End Sub

    Private Sub PerformUngroupAll()
        ' There is one slot per selected object, so index x here matches index x of the object
        ' array stored below. An empty selection gives a zero-length array with upper bound -1.
        Dim Groups(MainClass.SelectedObjects.Count - 1) As GroupHandler.Group
        Dim o(1) As Object
        Dim x As Integer

        For x = 0 To MainClass.SelectedObjects.Count - 1
            ' The groups are captured before UngroupAll runs so that Undo can restore the grouping
            ' as it was.
            Groups(x) = CType(MainClass.SelectedObjects(x), GroupHandler.IGroupable).Group
        Next

        If GroupHandler.GroupHandler.UngroupAll(MainClass.SelectedObjects) Then
            'the group is non-zero so we acutally did something

            MainClass.IsSaved = False

            ' Undo depends on o(0) and o(1) having the same order and length.
            o(0) = MainClass.SelectedObjects.ToArray
            o(1) = Groups

            'add the operation to the undo stack
            MainClass.UndoRedo.Add(New UndoRedo.UndoRedoItem("Ungroup All", o, Me))

            Say("Objects completely ungrouped.")
        Else
            'otherwise leave IsSaved alone
            Say("No grouped objects in selection.")
        End If

        Finished_()
    End Sub

    Public Sub Redo(ByVal Item As UndoRedo.UndoRedoItem) Implements UndoRedo.IUndoRedo.Redo
        Dim o(1) As Object
        Dim x As Integer

        o = CType(Item.Data, Object())

        x = 0

        ' Option Strict is off in this file, so the Object element is converted implicitly when it
        ' is passed to UngroupAll.
        GroupHandler.GroupHandler.UngroupAll(o(x))
    End Sub

    Public Sub Undo(ByVal Item As UndoRedo.UndoRedoItem) Implements UndoRedo.IUndoRedo.Undo
        Dim x As Integer
        Dim o(1) As Object
        Dim Groups() As GroupHandler.Group
        Dim ObjectList() As Object

        o = CType(Item.Data, Object())

        ObjectList = CType(o(0), Object())
        Groups = CType(o(1), GroupHandler.Group())

        ' Example: objects P, Q and R with saved groups G1, G1 and G2 get P to G1, Q to G1 and R
        ' to G2, which rebuilds the earlier grouping.
        For x = 0 To UBound(ObjectList)
            CType(ObjectList(x), GroupHandler.IGroupable).Group = Groups(x)
        Next
    End Sub
End Class
