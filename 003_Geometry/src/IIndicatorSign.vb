''' <summary>
''' The contract names only signs, so callers compare the result with zero rather than with -1
''' or 1.
''' </summary>
Public Interface IIndicatorSign
    ' Provides an indicator sign for objects.

    Function GetIndicatorSign(ByVal IndicatorPoint As Objects.PointD, _
                              Optional ByVal Leniancy As Decimal = 0D) _
     As Short
    ' returns a value indicating on which side of object indicator point is.
    ' negative values return if indicator point is on the left side of object.
    ' positive values return if indicator point is on the right side if object.
    ' zero is returned if indicator point is on the object.
    ' leniancy specifies the tolerance for determining the result.

End Interface
