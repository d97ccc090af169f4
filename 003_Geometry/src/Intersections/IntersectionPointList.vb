Imports Geometry.Objects

Namespace Intersections
    ''' <summary>
    ''' Class containing a list of IntersectionPoints. Has one extra property - whether there are an infinite number of points of intersection.
    ''' </summary>
    Public Class IntersectionPointList
        Inherits MyCollections.TypedArrayList(Of PointD)

        ''' <summary>
        ''' Set to true if the intersection will result in an infinite number of intersection points.
        ''' </summary>
        Public InfiniteIntersections As Boolean = False

        ''' <summary>
        ''' When InfiniteIntersections is set, the points in the list do not describe the overlap.
        ''' Callers must check the flag before using the points.
        ''' </summary>
        Public Sub New(ByVal nInfiniteIntersections As Boolean)
            InfiniteIntersections = nInfiniteIntersections
        End Sub
        Public Sub New()
            'Returns an empty IntersectionPointList with the InfiniteIntersections property set to false.
        End Sub
    End Class
End Namespace
