''' <summary>
''' The area is a circle, not a square. With Proximity 1, an offset of (1,1) lies at a distance
''' of about 1.414 and returns False.
''' </summary>
Public Interface IIsInVicinityOf

    Function IsInVicinityOf(ByVal Point As Objects.PointD, ByVal Proximity As Decimal) _
     As Boolean
    ' returns true if the distance from this object to Point is not greater than Proximity.
    ' this does not actually check if the object lays within a rectangle of
    ' size of 2 * Proximity and having the given point in its center, it checks if
    ' the distance from point to point is more than Proximity and returns true if
    ' that is not the case. this decision is due to performance issues.

End Interface
