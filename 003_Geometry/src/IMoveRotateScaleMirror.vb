''' <summary>
''' PointD implements this as a structure, so calling these methods on a copy leaves the
''' original unchanged.
''' </summary>
Public Interface IMoveRotateScaleMirror

    Sub Move(ByVal Shift As Geometry.Objects.PointD)
    ' Moves this object.

    Sub Rotate(ByVal Center As Geometry.Objects.PointD, ByVal Angle As Angle)
    ' Rotates this object.

    Sub Scale(ByVal Center As Geometry.Objects.PointD, ByVal Factor As Decimal, _
              Optional ByVal DistributeMode As Boolean = False)
    ' scales this object.

    Sub Mirror(ByVal Line As Objects.Line)
    ' creates a mirror image of this object across the given line maintaining relative
    ' proportions.

End Interface
