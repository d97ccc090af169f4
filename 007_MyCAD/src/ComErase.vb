''' <summary>
''' Erases objects. Start asks for a selection, and when control comes back RegainedFocus removes
''' every selected object from the drawing at once, reports how many, and finishes. The removed
''' objects are kept as one undo item, which Undo puts back into the drawing and Redo removes again.
''' The mouse, focus and cancel handlers do nothing.
''' </summary>
<CLSCompliant(False)> _
Public Class ComErase
    Inherits ComInputBase
    Implements IComIcon, UndoRedo.IUndoRedo, IComObjectSelector, IComObjectModifier

    Public Sub New(ByVal nMainClass As clsMain)
        MyBase.New(nMainClass, "Erase", New ComActuatorArray(New ComActuator() {New ComActuator("Erase", 0), New ComActuator("Delete", 0)}), "Erases one or more objects", "Modification")
    End Sub

    Public Overrides Sub Start()
        MainClass.RequestObjectSelect("Select objects.", 1, -1, Nothing, True, False, ObjectSelectModes.AddClickedObject)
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
        Dim n As Integer
        ' Counted before EraseSelected clears the selection so the message reports how many were
        ' removed. With an empty selection it reports 0 and no undo item is added.
        n = MainClass.SelectedObjects.Count
        EraseSelected()
        Say(CStr(n) & " objects erased.")
        Finished_()
    End Sub

    Public Sub EraseSelected()
        If MainClass.SelectedObjects.Count = 0 Then Exit Sub

        Dim objs As ArrayList
        ' A copy is taken because SelectedObjects is cleared next, and this copy becomes the undo
        ' data.
        objs = CType(MainClass.SelectedObjects.Clone, ArrayList)

        MainClass.SelectedObjects.Clear()

        Dim o As Object
        For Each o In objs
            MainClass.Objects.Remove(o)
        Next

        MainClass.RedrawGraphics()
        ' The item holds the very instances removed, so Undo restores those objects rather than
        ' duplicates.
        MainClass.UndoRedo.Add(New UndoRedo.UndoRedoItem("Erase Objects", objs, Me))
        MainClass.IsSaved = False
    End Sub



    Public Sub Redo(ByVal Item As UndoRedo.UndoRedoItem) Implements UndoRedo.IUndoRedo.Redo
        Dim objs As ArrayList
        objs = CType(Item.Data, ArrayList)

        Dim o As Object
        For Each o In objs
            MainClass.Objects.Remove(o)
        Next
    End Sub

    Public Sub Undo(ByVal Item As UndoRedo.UndoRedoItem) Implements UndoRedo.IUndoRedo.Undo
        Dim objs As ArrayList
        objs = CType(Item.Data, ArrayList)

        Dim o As Object
        For Each o In objs
            MainClass.Objects.Add(o)
        Next
    End Sub

    Public ReadOnly Property Icon() As System.Drawing.Bitmap Implements IComIcon.Icon
        Get
            Return My.Resources.Modify_Erase
        End Get
    End Property

    Public Overrides ReadOnly Property AllowComObjectModifierStack() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property IsRequestingPoint() As Boolean
        Get
            Return False
        End Get
    End Property
End Class
