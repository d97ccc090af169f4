' Ungroups the single group shared by the objects the user selects, with undo support. Start
' requests an object selection, and RegainedFocus then runs PerformUngroup. PerformUngroup
' collects the distinct groups in the selection and acts only when exactly one exists. It then
' marks the drawing unsaved and pushes the selected objects as an array for undo. Undo regroups
' that array. Redo ungroups the highest parent group of its first element.
Option Explicit On
Option Strict On

<System.CLSCompliant(False)> _
Public Class ComUngroup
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
            Return My.Resources.Resources.Edit_Ungroup
        End Get
    End Property


    Public Sub New(ByVal MainClass As clsMain)
        MyBase.New(MainClass, "Ungroup", New ComActuatorArray(New ComActuator() {New ComActuator("Ungroup", 1), New ComActuator("UG", 2)}), "Ungroups a selection of objects", "Grouping")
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
        PerformUngroup()
    End Sub

    Private Sub PerformUngroup()
        Dim Groups As ArrayList
        Dim ObjectsArray As System.Array

        ' Example: three objects all in group A give a count of 1, and A is ungrouped. Ungrouped
        ' objects give 0. Objects split between A and B give 2, and nothing is changed.
        Groups = GroupHandler.GroupHandler.GetDistinctGroups(MainClass.SelectedObjects)

        If Groups.Count = 1 Then
            'if there is only one group in the list...

            'ungroup the group
            GroupHandler.GroupHandler.Ungroup(CType(Groups(0), GroupHandler.Group))

            MainClass.IsSaved = False

            ' Undo passes this whole array to GroupObjects and Redo reads element 0, so both cast
            ' it back to Object().
            ObjectsArray = MainClass.SelectedObjects.ToArray

            'add the operation to the undo stack
            MainClass.UndoRedo.Add(New UndoRedo.UndoRedoItem("Ungroup Objects", ObjectsArray, Me))

            Say("Objects ungrouped.")
        ElseIf Groups.Count = 0 Then
            Say("Selected objects are not grouped.")
        Else
            Say("Selected objects do not all belong to the same group.")
        End If

        Finished_()
    End Sub

    Public Sub Redo(ByVal Item As UndoRedo.UndoRedoItem) Implements UndoRedo.IUndoRedo.Redo
        Dim g As GroupHandler.Group
        Dim c As Object()

        c = CType(Item.Data, Object())

        ' Redo stores no group reference. It finds the group to remove by climbing from the first
        ' object's group to its topmost parent.
        g = GroupHandler.GroupHandler.GetHighestParentGroup(CType(c(0), GroupHandler.IGroupable).Group)
        GroupHandler.GroupHandler.Ungroup(g)
    End Sub

    Public Sub Undo(ByVal Item As UndoRedo.UndoRedoItem) Implements UndoRedo.IUndoRedo.Undo
        Dim o As Object
        Dim c As Object()

        o = Item.Data

        c = CType(o, Object())

        GroupHandler.GroupHandler.GroupObjects(c)
    End Sub
End Class
