''' <summary>
''' Copies the selected drawing objects to the clipboard. Start asks the main class for an object
''' selection with 1 and -1 as its limits. When the selection ends and this command gets focus back,
''' RegainedFocus passes the selection to the shared CopyObjectsToClipboard, then clears the
''' selection, redraws and reports the count. The cut command also calls CopyObjectsToClipboard, so
''' it takes any list rather than reading the selection itself.
''' </summary>
<CLSCompliant(False)> Public Class ComClipboardCopy
    'retrieved from menu
    Inherits ComInputBase
    Implements IComIcon
    Implements IComObjectSelector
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
            Return My.Resources.Edit_Copy
        End Get
    End Property
    Public Sub New(ByVal nMainClass As clsMain)
        MyBase.New(nMainClass, "Copy to Clipboard", New ComActuatorArray(New ComActuator() {New ComActuator("ClipboardCopy", 22), New ComActuator("CCopy", 25)}), "Copies one or more objects to the clipboard", "Clipboard")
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
        ' Counted before the clear below, so the message still reports how many objects were
        ' copied.
        Dim ObjectCount As Integer = MainClass.SelectedObjects.Count
        If ComClipboardCopy.CopyObjectsToClipboard(MainClass.SelectedObjects) Then
            MainClass.SelectedObjects.Clear()
            MainClass.RedrawGraphics()
            Say(ObjectCount & " objects copied to clipboard.")
        End If
        ' Reached whether or not anything was copied, so an empty selection ends the command with
        ' no message.
        Finished_()
    End Sub
    Public Shared Function CopyObjectsToClipboard(ByVal Objects As ArrayList) As Boolean
        ' An empty list leaves the clipboard untouched and returns False.
        If Objects.Count <> 0 Then
            Dim CbData(1) As Object
            Dim Obj As New ArrayList
            ' The payload is a list of its own, so clearing the caller's selection afterwards
            ' doesn't empty it.
            MyCollections.MyCollections.ArrayListAdd(Obj, Objects)
            CbData(0) = Obj
            ' Slot 1 holds group data built from the same list as slot 0, so both describe the
            ' same objects.
            CbData(1) = GroupHandler.GroupHandler.GetSerializableGroupData(Obj)
            Clipboard.SetData("MyCAD_Objects", CbData)
            Return True
        End If
        Return False
    End Function
End Class
