' Groups the objects the user selects and records the step for undo. Start asks the main class for
' an object selection, and RegainedFocus then runs PerformGroup. PerformGroup groups the
' selection, marks the drawing unsaved and pushes an undo item holding the selected objects as an
' array. Redo groups that array again. Undo ungroups the topmost parent group of its first
' element.
Option Explicit On
Option Strict On

<System.CLSCompliant(False)> _
Public Class ComGroup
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
            Return My.Resources.Resources.Edit_Group
        End Get
    End Property


    Public Sub New(ByVal MainClass As clsMain)
        MyBase.New(MainClass, "Group", New ComActuatorArray(New ComActuator() {New ComActuator("Group", 1)}), "Groups a selection of objects together", "Grouping")
    End Sub


    Public Overrides Sub Start()
        ' The other keyboard and mouse overrides are empty, so this command only gets input
        ' through this selection request and the later RegainedFocus call.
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
        PerformGroup()
    End Sub

    Private Sub PerformGroup()
        Dim g As GroupHandler.Group
        Dim ObjectsArray As System.Array

        ' GroupObjects returning Nothing counts as "already grouped". Only a real change marks the
        ' drawing unsaved and goes on the undo stack.
        g = GroupHandler.GroupHandler.GroupObjects(MainClass.SelectedObjects)

        If Not g Is Nothing Then
            'the group is non-zero so we acutally did something
            MainClass.IsSaved = False

            ObjectsArray = MainClass.SelectedObjects.ToArray

            'add the operation to the undo stack
            MainClass.UndoRedo.Add(New UndoRedo.UndoRedoItem("Group Objects", ObjectsArray, Me))

            Say("Objects grouped.")
        Else
            Say("Objects are already grouped.")
        End If

        Finished_()
    End Sub

    Public Sub Redo(ByVal Item As UndoRedo.UndoRedoItem) Implements UndoRedo.IUndoRedo.Redo
        Dim d As Object
        Dim c As Object()

        d = Item.Data

        c = CType(d, Object())

        GroupHandler.GroupHandler.GroupObjects(c)
    End Sub

    Public Sub Undo(ByVal Item As UndoRedo.UndoRedoItem) Implements UndoRedo.IUndoRedo.Undo
        Dim d As Object
        Dim c As Object()
        Dim g As GroupHandler.Group

        d = Item.Data
        c = CType(d, Object())

        ' Undo needs at least one element, and that element must implement IGroupable. Climbing to
        ' the highest parent removes the outermost group that holds the first object.
        g = GroupHandler.GroupHandler.GetHighestParentGroup(CType(c(0), GroupHandler.IGroupable).Group)
        GroupHandler.GroupHandler.Ungroup(g)
    End Sub
End Class
