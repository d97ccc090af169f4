''' <summary>
''' For PointD the result is always the point itself.
''' </summary>
Public Interface INearestPointTo

    Function NearestPointTo(ByVal Point As Objects.PointD) As Objects.PointD
    ' returns the nearest point to this object from the given point.

End Interface
