''' <summary>
''' Whether a clicked object joins the selection or replaces it.
''' </summary>
Public Enum ObjectSelectModes
    AddClickedObject = 1
    SetClickedObjectAsOnly = 2
End Enum
