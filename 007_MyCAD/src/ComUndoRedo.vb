Option Strict On

Imports UndoRedo

''' <summary>
''' Redoes the next item from the undo/redo history. RedoMultiple applies several items in one step.
''' </summary>
<System.CLSCompliant(False)> _
Public Class ComRedo
    Inherits ComBase

    Implements IComIcon, IComObjectModifier

    Private mActuators As ComActuatorArray

    Public Sub New(ByVal nMainClass As clsMain)
        MyBase.New(nMainClass, "Redo", _
                   New ComActuatorArray(New ComActuator("Redo")), _
                   "Redoes an undone command", _
                   "Undo/Redo")
        mActuators = New ComActuatorArray
    End Sub

    Public Overrides Sub Start()
        'Only execute if there is an item to redo

        If (MainClass.UndoRedo.CanRedo = True) Then
            Dim strDesc As String

            strDesc = Redo(MainClass)

            ' Redrawing and clearing IsSaved happen only when an item was actually redone.
            Say("Redid '" & strDesc & "'.")
            'Redraw graphics
            MainClass.RedrawGraphics()
            'The drawing has been modified
            MainClass.IsSaved = False
        Else
            Say("Nothing to redo.")
        End If

        Finished_()
    End Sub

    ''' <summary>
    ''' Tag must implement IUndoRedo or the DirectCast throws. The item is applied first, and then
    ''' ShiftRedo reorders the history.
    ''' </summary>
    Private Shared Function Redo(ByVal MainClass As clsMain) As String
        Dim ri As UndoRedo.UndoRedoItem

        'Get the item to Redo
        ri = MainClass.UndoRedo.NextRedoItem
        'Redo it
        DirectCast(ri.Tag, UndoRedo.IUndoRedo).Redo(ri)
        'Reorder stack
        MainClass.UndoRedo.ShiftRedo()
        'Return the description
        Return ri.Description
    End Function

    ''' <summary>
    ''' Count is not checked against CanRedo, so it must not exceed the items available. A refusal
    ''' is returned as a message, not thrown. With Count 0 nothing is redone, but the drawing is
    ''' still redrawn and marked unsaved.
    ''' </summary>
    Public Shared Function RedoMultiple(ByVal MainClass As clsMain, ByVal Count As Integer) As String
        'Try and stack the command with each redo

        If (MainClass.CanStackCommand("Redo") = False) Then
            Return "Cannot currently stack the Redo command."
        End If

        For i As Integer = 0 To Count - 1
            Redo(MainClass)
        Next i
        'Redraw graphics
        MainClass.RedrawGraphics()
        'The drawing has been modified
        MainClass.IsSaved = False
        Return "Redid " & Count & " actions."
    End Function

    Public ReadOnly Property Icon() As System.Drawing.Bitmap Implements IComIcon.Icon
        Get
            Return My.Resources.Edit_Redo
        End Get
    End Property

End Class

''' <summary>
''' Mirror of ComRedo, working on the undo side of the history.
''' </summary>
<System.CLSCompliant(False)> _
Public Class ComUndo
    Inherits ComBase

    Implements IComIcon, IComObjectModifier

    Private mActuators As ComActuatorArray

    Public Sub New(ByVal nMainClass As clsMain)
        MyBase.New(nMainClass, "Undo", _
                   New ComActuatorArray(New ComActuator("Undo")), _
                   "Undoes the last undoable command", _
                   "Undo/Redo")
        mActuators = New ComActuatorArray
    End Sub

    Public Overrides Sub Start()
        'Only execute if there is an item to undo
        If (MainClass.UndoRedo.CanUndo = True) Then
            Dim strDesc As String

            strDesc = Undo(MainClass)

            'Say
            Say("Undid '" & strDesc & "'.")
            'Redraw graphics
            MainClass.RedrawGraphics()
            'The drawing has been modified
            MainClass.IsSaved = False
        Else
            'Say
            Say("Nothing to undo.")
        End If

        Finished_()
    End Sub

    ''' <summary>
    ''' Tag must implement IUndoRedo or the DirectCast throws. The item is undone before ShiftUndo
    ''' reorders the history.
    ''' </summary>
    Private Shared Function Undo(ByVal MainClass As clsMain) As String
        Dim ri As UndoRedo.UndoRedoItem

        'Get the item to undo
        ri = MainClass.UndoRedo.NextUndoItem
        'Undo it
        DirectCast(ri.Tag, UndoRedo.IUndoRedo).Undo(ri)
        'Reorder stack
        MainClass.UndoRedo.ShiftUndo()
        'Return the description
        Return ri.Description
    End Function

    ''' <summary>
    ''' Same rules as RedoMultiple: Count must not exceed the undoable items, and Count 0 still
    ''' redraws and marks the drawing unsaved.
    ''' </summary>
    Public Shared Function UndoMultiple(ByVal MainClass As clsMain, ByVal Count As Integer) As String
        'Try and stack the command with each undo
        If (MainClass.CanStackCommand("Undo") = False) Then
            Return "Cannot currently stack the Undo command."
        End If

        For i As Integer = 0 To Count - 1
            Undo(MainClass)
        Next i
        'Redraw graphics
        MainClass.RedrawGraphics()
        'The drawing has been modified
        MainClass.IsSaved = False
        Return "Undid " & Count & " actions."
    End Function

    Public ReadOnly Property Icon() As System.Drawing.Bitmap Implements IComIcon.Icon
        Get
            Return My.Resources.Edit_Undo
        End Get
    End Property

End Class
