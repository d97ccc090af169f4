''' <summary>
''' Priorities of actuators that share their first letters: the lower one runs on a tie.
''' </summary>
Public Enum ComActuatorPriorities
    Central = 0     ' Save
    Centimal = 1    ' SaveAs
End Enum

''' <summary>
''' The CursorColor setting: the index in the Options dialog's cursor colour box.
''' </summary>
Public Enum CursorColors
    Invert = 0
    Black = 1
    White = 2
End Enum

''' <summary>
''' Object counts for RequestObjectSelect.
''' </summary>
Public Enum GeometryTypeConstants
    TypeObject = 1  ' at least one object
End Enum
