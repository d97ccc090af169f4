''' <summary>
''' 0&amp; is a Long literal that converts to a Decimal zero for Leniancy.
''' </summary>
Public Interface IIntersectsPoint
    ' Indicates that an object can intersect a point.

    Function IntersectsPoint(ByVal Point As Objects.PointD, _
                             Optional ByVal Leniancy As Decimal = 0&) As Boolean
    ' returns true if the given point is within object's polygon. leniancy specifies
    ' the tolerance for determining if point is on the boundaries.

End Interface
