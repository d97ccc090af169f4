''' <summary>
''' Cuts the selected drawing objects to the clipboard. Like the copy command, it requests a
''' selection in Start and does the work in RegainedFocus once the selection comes back. It places
''' the objects on the clipboard with the copy command's shared routine, has the erase command
''' remove the same selection, and then reports the count.
''' </summary>
<CLSCompliant(False)> Public Class ComClipboardCut
    'retrieved from menu
    Inherits ComInputBase
    Implements IComIcon
    Implements IComObjectSelector
    Implements IComObjectModifier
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
            Return My.Resources.Edit_Cut
        End Get
    End Property
    Public Sub New(ByVal nMainClass As clsMain)
        MyBase.New(nMainClass, "Cut to Clipboard", New ComActuatorArray(New ComActuator() {New ComActuator("ClipboardCut", 21), New ComActuator("CCut", 24)}), "Removes one or more objects from the drawing and places them on the clipboard", "Clipboard")
    End Sub
    Public Overrides Sub Start()
        MainClass.RequestObjectSelect("Select objects.", 1, -1)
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
        ' Read before copying and erasing, so the report gives the size of the selection as it was
        ' picked.
        Dim ObjectCount As Integer = MainClass.SelectedObjects.Count
        ' An empty selection skips the copy, the erase and the message, but the command still
        ' finishes.
        If ObjectCount <> 0 Then
            'copy the objects
            ComClipboardCopy.CopyObjectsToClipboard(MainClass.SelectedObjects)

            'delete the objects
            Dim EraseCommand As ComErase = MainClass.GetCommand(GetType(ComErase))
            ' Runs after the copy, so the objects are already on the clipboard when the erase
            ' command removes them.
            EraseCommand.EraseSelected()

            'report
            Say(ObjectCount & " objects cut to clipboard.")
        End If

        'finished
        Finished_()
    End Sub
End Class
