''' <summary>
''' Implemented by the owner of an UndoRedoItem, which is stored in the item's Tag.
''' </summary>
Public Interface IUndoRedo
    Sub Undo(ByVal Item As UndoRedoItem)
    Sub Redo(ByVal Item As UndoRedoItem)
End Interface
