''' <summary>
''' Pastes drawing objects from a custom clipboard format into the drawing and makes the paste
''' undoable. Start adds the objects, selects them and records an undo item holding the same list.
''' Undo later removes the objects in that list from the drawing, and Redo adds them back.
''' </summary>
<CLSCompliant(False)> Public Class ComClipboardPaste
  Inherits ComBase
  Implements IComIcon, UndoRedo.IUndoRedo
  Public ReadOnly Property Icon() As Bitmap Implements IComIcon.Icon
    Get
      Return My.Resources.Edit_Paste
    End Get
  End Property
  Public Sub New(ByVal nMainClass As clsMain)
    MyBase.New(nMainClass, "Paste from Clipboard", New ComActuatorArray(New ComActuator("ClipboardPaste", 23), New ComActuator("CPaste", 26)), "Pastes objects from the clipboard into the drawing", "Clipboard")
  End Sub
  Public Overrides Sub Start()
    If Not Clipboard.ContainsData("MyCAD_Objects") Then
      Say("Clipboard does not contain any valid MyCAD data.")
    Else
      'Paste
      Dim Data() As Object = CType(Clipboard.GetData("MyCAD_Objects"), Object())
      If Data Is Nothing Then
        Say("Clipboard data is corrupted.")
        Finished_()
        Exit Sub
      End If
      Dim arl As ArrayList = CType(Data(0), ArrayList)
      Dim ArrayOfGroupItemIndices As ArrayList = CType(Data(1), ArrayList)
      GroupHandler.GroupHandler.SetGroupingFromSerializableGroupData(arl, ArrayOfGroupItemIndices, Nothing)
      If arl.Count <> 0 Then
        For Each o As IObj In arl
          ' Each object is pointed at this drawing's main class before being added.
          o.Info.MainClass = MainClass
          MainClass.Objects.Add(o)
        Next
        MainClass.SelectedObjects.Clear()
        MyCollections.MyCollections.ArrayListAdd(MainClass.SelectedObjects, arl)
        MainClass.RedrawGraphics()
        ' The undo item keeps the same list that was added, so Undo and Redo act on these exact
        ' objects.
        MainClass.UndoRedo.Add(New UndoRedo.UndoRedoItem("Paste from Clipboard", arl, Me))
        MainClass.IsSaved = False
      End If
      Say(CStr(arl.Count) & " objects pasted from clipboard.")
    End If
    Finished_()
  End Sub
  Public Sub Redo(ByVal Item As UndoRedo.UndoRedoItem) Implements UndoRedo.IUndoRedo.Redo
    Dim arl As ArrayList = CType(Item.Data, ArrayList)
    ' Neither Redo nor Undo redraws or changes the selection.
    For Each o In arl
      MainClass.Objects.Add(o)
    Next
  End Sub
  Public Sub Undo(ByVal Item As UndoRedo.UndoRedoItem) Implements UndoRedo.IUndoRedo.Undo
    Dim arl As ArrayList = CType(Item.Data, ArrayList)
    For Each o In arl
      MainClass.Objects.Remove(o)
    Next
  End Sub
End Class
