Imports Geometry.Objects

Namespace Intersections
    ''' <summary>
    ''' Contains static functions to find the intersections between Geometry objects.
    ''' </summary>
    Public Module Intersections
        ''' <summary>
        ''' PointObject is tested first, so the other object must implement IIntersectsPoint or the
        ''' cast throws. Type pairs not handled below return an empty list.
        ''' </summary>
        Public Function ObjectObject(ByVal Object1 As Object, ByVal Object2 As Object, Optional ByVal Leniancy As Decimal = 0, Optional ByVal TreatSegmentsAsFullLines As Boolean = False) As IntersectionPointList
            'Checks every type of object. Slow, but easy.
            If TypeOf Object1 Is PointObject Then
                Dim IntersectionPoints As New IntersectionPointList
                ' The result is the point's own location, not a computed crossing.
                If CType(Object2, IIntersectsPoint).IntersectsPoint(CType(Object1, PointObject).Location, Leniancy) Then
                    IntersectionPoints.Add(CType(Object1, PointObject).Location)
                End If
                Return IntersectionPoints
            End If
            If TypeOf Object2 Is PointObject Then
                Dim IntersectionPoints As New IntersectionPointList
                If CType(Object1, IIntersectsPoint).IntersectsPoint(CType(Object2, PointObject).Location, Leniancy) Then
                    IntersectionPoints.Add(CType(Object2, PointObject).Location)
                End If
                Return IntersectionPoints
            End If
            If TypeOf Object1 Is Line Then
                If TypeOf Object2 Is Line Then
                    ' LineLine takes TreatSegmentsAsFullLines before Leniancy, unlike the other
                    ' functions called here.
                    Return LineLine(Object1, Object2, TreatSegmentsAsFullLines, Leniancy)
                End If
                If TypeOf Object2 Is Circle Then
                    Return LineCircle(Object1, Object2, Leniancy, TreatSegmentsAsFullLines)
                End If
                If TypeOf Object2 Is Arc Then
                    Return LineArc(Object1, Object2, Leniancy, TreatSegmentsAsFullLines)
                End If
            Else
                If TypeOf Object1 Is Circle Then
                    If TypeOf Object2 Is Line Then
                        ' LineCircle takes the line first, so the arguments are swapped.
                        Return LineCircle(Object2, Object1, Leniancy, TreatSegmentsAsFullLines)
                    End If
                    If TypeOf Object2 Is Circle Then
                        Return CircleCircle(CType(Object1, Circle), CType(Object2, Circle), Leniancy)
                    End If
                    If TypeOf Object2 Is Arc Then
                        Return CircleArc(Object1, Object2, Leniancy)
                    End If
                Else
                    If TypeOf Object1 Is Arc Then
                        If TypeOf Object2 Is Line Then
                            Return LineArc(Object2, Object1, Leniancy, TreatSegmentsAsFullLines)
                        End If
                        If TypeOf Object2 Is Circle Then
                            Return CircleArc(Object2, Object1, Leniancy)
                        End If
                        If TypeOf Object2 Is Arc Then
                            Return ArcArc(Object1, Object2, Leniancy)
                        End If
                    End If
                End If
            End If

            'Empty - no interception.
            Return New IntersectionPointList
        End Function

        ''' <summary>
        ''' TreatSegmentsAsFullLines is always left False here. A point shared by several objects is
        ''' kept once after RemoveDuplicatePoints, using the same Leniancy.
        ''' </summary>
        Public Function ObjectObjects(MainObject As Object, IntersectingObjects() As Object, Optional Leniancy As Decimal = 0) As IntersectionPointList
            Dim ReturnList As New IntersectionPointList
            For Each t As Object In IntersectingObjects
                MyCollections.MyCollections.ArrayListAdd(ReturnList, ObjectObject(MainObject, t, Leniancy))
            Next
            RemoveDuplicatePoints(ReturnList, Leniancy)
            Return ReturnList
        End Function

        ''' <summary>
        ''' Finds the intersection points between two lines.
        ''' </summary>
        ''' <param name="TreatSegmentsAsFullLines">Should lines set as 'Is Segment' be treated as full lines? If True, will returned Is Segment lines as their full length.</param>
        Public Function LineLine(ByVal Line1 As Line, ByVal Line2 As Line, Optional ByVal TreatSegmentsAsFullLines As Boolean = False, Optional ByVal Leniancy As Decimal = 0) As IntersectionPointList
            Dim Intersections As New IntersectionPointList

            'Intersection Point
            Dim X As Decimal
            Dim Y As Decimal

            'Same line - parallel/infinite coincidences
            If Line1 Is Line2 Then
                Intersections.InfiniteIntersections = True
                Return Intersections
            End If
            If Not Line1.IsVertical(Leniancy) AndAlso Not Line2.IsVertical(Leniancy) Then
                'Neither line is a "true" vertical line - the general calculation below applies.
            ElseIf Line1.IsVertical(Leniancy) AndAlso Line2.IsVertical(Leniancy) Then
                'Both lines are "true" vertical lines.
                If AE(Line1.Point1.X, Line2.Point1.X, Leniancy) = False Then 'Vertical parallels will NEVER intersect.
                    Return Intersections
                End If
                GoTo SameLines
            ElseIf Line1.IsVertical(Leniancy) AndAlso Not Line2.IsVertical(Leniancy) Then
                'Line1 is a true vertical line but Line2 is not. We can still find the intersection point.
                X = Line1.Point1.X
                Y = Line2.FormulaY(X)
                GoTo SkipCalcs
            ElseIf Line2.IsVertical(Leniancy) AndAlso Not Line1.IsVertical(Leniancy) Then
                'Line2 is a true vertical line but Line1 is not. Basically the same as the last case, just with the lines reversed.
                X = Line2.Point2.X
                Y = Line1.FormulaY(X)
                GoTo SkipCalcs
            End If

            ' This is reached only when neither line is vertical.
            Dim L1G As Decimal = Line1.Gradient
            Dim L2G As Decimal = Line2.Gradient

            ' Leniancy here compares the slopes, not a distance between the lines.
            If AE(L1G, L2G, Leniancy) Then 'If Parallel (Lines not the same)

                'Find out if the lines are in the same 'heights' (constants are the same)
                If AE(Line1.FormulaC, Line2.FormulaC, Leniancy) = False Then
                    'Different 'heights' - parallel lines never meet
                    Return Intersections
                End If

                GoTo SameLines
            End If

            Dim L1C As Decimal = Line1.FormulaC
            Dim L2C As Decimal = Line2.FormulaC

            ' This solves L1G*X + L1C = L2G*X + L2C. For y = 2x + 1 and y = -x + 4, X = (4 - 1) /
            ' (2 + 1) = 1 and Y = 3.
            X = (L2C - L1C) / (L1G - L2G)
            Y = (L1G * X) + L1C

SkipCalcs:
            'Check the point lies on both lines
            Dim Point As New PointD(X, Y)
            ' With TreatSegmentsAsFullLines, the crossing of the extended lines is returned even
            ' if it lies outside both segments.
            If TreatSegmentsAsFullLines OrElse (Line1.IntersectsPoint(Point, Leniancy) AndAlso Line2.IntersectsPoint(Point, Leniancy)) Then
                'They are - intersection!
                Intersections.Add(New PointD(X, Y))
            End If
            Return Intersections

' From here both lines are collinear. The touching-endpoint cases come before the overlap case.
' (0,0)-(1,0) and (1,0)-(2,0) give only (1,0).
SameLines:
            'Line1 and Line2 are the SAME line!!
            If TreatSegmentsAsFullLines OrElse Not Line1.IsSegment OrElse Not Line2.IsSegment Then
                Intersections.InfiniteIntersections = True
            ElseIf AE(Line1.Point1, Line2.Point1, Leniancy) AndAlso Not Line1.IntersectsPoint(Line2.Point2, Leniancy) AndAlso Not Line2.IntersectsPoint(Line1.Point2, Leniancy) Then
                'The segments only meet at Line1.Point1
                Intersections.Add(Line1.Point1)
            ElseIf AE(Line1.Point1, Line2.Point2, Leniancy) AndAlso Not Line1.IntersectsPoint(Line2.Point1, Leniancy) AndAlso Not Line2.IntersectsPoint(Line1.Point2, Leniancy) Then
                'The segments only meet at Line1.Point1
                Intersections.Add(Line1.Point1)
            ElseIf AE(Line1.Point2, Line2.Point1, Leniancy) AndAlso Not Line1.IntersectsPoint(Line2.Point2, Leniancy) AndAlso Not Line2.IntersectsPoint(Line1.Point1, Leniancy) Then
                'The segments only meet at Line1.Point2
                Intersections.Add(Line1.Point2)
            ElseIf AE(Line1.Point2, Line2.Point2, Leniancy) AndAlso Not Line1.IntersectsPoint(Line2.Point1, Leniancy) AndAlso Not Line2.IntersectsPoint(Line1.Point1, Leniancy) Then
                'The segments only meet at Line1.Point2
                Intersections.Add(Line1.Point2)
            ElseIf Line1.IntersectsPoint(Line2.Point1, Leniancy) OrElse Line1.IntersectsPoint(Line2.Point2, Leniancy) OrElse Line2.IntersectsPoint(Line1.Point1, Leniancy) OrElse Line2.IntersectsPoint(Line1.Point2, Leniancy) Then
                Intersections.InfiniteIntersections = True
            End If
            Return Intersections
        End Function

        ''' <summary>
        ''' Finds the intersection points between two circles.
        ''' </summary>
        Public Function CircleCircle(ByVal Circle1 As CircleArcBase, ByVal Circle2 As CircleArcBase, Optional ByVal Leniancy As Decimal = 0) As IntersectionPointList
            Dim Intersections As New IntersectionPointList

            Dim LineBetweenCenters As Decimal = LineLen(Circle1.Center, Circle2.Center)
            ' Exact comparison of the centres; the radii are compared within Leniancy.
            If LineBetweenCenters = 0 AndAlso AE(Circle1.Radius, Circle2.Radius, Leniancy) Then
                'Circle1 and Circle2 are the same circle
                'Infinite intersections!
                Intersections.InfiniteIntersections = True
                Return Intersections
            End If

            ' Leniancy lets circles slightly short of touching count as touching.
            If LineBetweenCenters - (Circle1.Radius + Circle2.Radius) > Leniancy Then
                'Too far apart. totally apart circles.
                Return Intersections 'No coincidences
            End If

            ' Concentric circles whose radii differ by more than Leniancy return here, before
            ' LineBetweenCenters is used as a divisor.
            If LineBetweenCenters - Math.Abs(Circle1.Radius - Circle2.Radius) < -Leniancy Then
                'One circle is completely inside the other.
                Return Intersections
            End If

            'If we've got to here (phew!), then there are exactly two intersection points (or one if the circles, with near-enough equal radii, perfectly meet).

            Dim ChordIntersections As Decimal = ((LineBetweenCenters ^ 2) - (Circle2.Radius ^ 2) + (Circle1.Radius ^ 2)) / (2 * LineBetweenCenters)

            Dim ChordPoint As PointD = PointD.ByStartAngleLength(Circle1.Center, _
            Angle.BetweenPoints(Circle1.Center, Circle2.Center, True), ChordIntersections)

            ' Abs is needed because a is negative when Circle1's centre lies beyond the chord.
            If AE(Math.Abs(ChordIntersections), Circle1.Radius, Leniancy) Then 'Only one point of intersection
                Intersections.Add(ChordPoint)
                Return Intersections
            End If

            ' This is half the chord length. For the example above it is sqrt(25 - 16) = 3, so the
            ' points lie 3 either side of the chord point.
            Dim DistanceFromChord As Decimal = Math.Sqrt((Circle1.Radius ^ 2) - (ChordIntersections ^ 2))
            ' Subtracting pi/2 radians turns the centre-to-centre direction into the chord's
            ' direction.
            Dim AngleFromChordToIntersectionPoint As Angle = Angle.BetweenPoints(Circle1.Center, Circle2.Center, True) - New Angle(1.5707963267949D, Angle.AngleMeasurements.Radians, False)

            Intersections.Add(PointD.ByStartAngleLength(ChordPoint, AngleFromChordToIntersectionPoint, DistanceFromChord))
            Intersections.Add(PointD.ByStartAngleLength(ChordPoint, AngleFromChordToIntersectionPoint, -DistanceFromChord))
            Return Intersections
        End Function

        ''' <summary>
        ''' Finds the intersection point(s) between a line and a circle.
        ''' </summary>
        ''' <param name="TreatSegmentsAsFullLines">Should lines set as 'Is Segment' be treated as full lines? If True, will returned Is Segment lines as their full length.</param>
        Public Function LineCircle(ByVal Line As Line, ByVal Circle As CircleArcBase, Optional ByVal Leniancy As Decimal = 0, Optional ByVal TreatSegmentsAsFullLines As Boolean = False) As IntersectionPointList
            ' The Move calls below act on tLine and tCircle, not on the arguments.
            Dim tLine As Line = CType(Line.Clone, Line)
            Dim tCircle As CircleArcBase = CType(Circle.Clone, CircleArcBase)

            ' The centre is shifted to the origin so the origin-centred formula applies. Results
            ' are shifted back by subtracting toOrigin.
            Dim toOrigin As New PointD(tCircle.Center.X * -1, tCircle.Center.Y * -1)

            'Move the circle to align with the origin, (0, 0)
            tCircle.Move(toOrigin)
            tLine.Move(toOrigin)

            Dim dx As Decimal = tLine.Point2.X - tLine.Point1.X
            Dim dy As Decimal = tLine.Point2.Y - tLine.Point1.Y

            ' Point1 and Point2 must differ; dr = 0 would make LineCircleIntersectionFormula
            ' divide Decimal by zero and throw.
            Dim dr As Decimal = Math.Sqrt((dx ^ 2) + (dy ^ 2))

            Dim D As Decimal = (tLine.Point1.X * tLine.Point2.Y) - (tLine.Point2.X * tLine.Point1.Y)

            ' Delta < 0 means a miss, 0 a tangent, and > 0 two crossings. For the unit circle and
            ' the line (-2,0)-(2,0): dx = 4, dr = 4, D = 0, Delta = 16, giving the points (1,0)
            ' and (-1,0).
            Dim Delta As Decimal = ((tCircle.Radius ^ 2) * (dr ^ 2)) - (D ^ 2)

            Dim Intersections As New IntersectionPointList

            'If Delta is very very close to 0 (like -1E-28 when it's supposed to be 0)
            If Math.Abs(Delta) < Leniancy Then Delta = 0

            If Delta < 0 Then
                'No intersections
                Return Intersections
            End If

            Dim tPoint As PointD
            Dim Coordinate1 As Decimal = LineCircleIntersectionFormula(dx, dy, dr, D, Delta, True, True)
            Dim Coordinate2 As Decimal = LineCircleIntersectionFormula(dx, dy, dr, D, Delta, False, True)

            tPoint = New PointD(Coordinate1, Coordinate2)
            ' The segment test runs in the shifted coordinates, before the point is moved back.
            If TreatSegmentsAsFullLines OrElse (tLine.IsSegment AndAlso tLine.IntersectsPoint(tPoint, Leniancy)) OrElse tLine.IsSegment = False Then
                tPoint -= toOrigin
                Intersections.Add(tPoint)
            End If

            If Delta = 0 Then
                'Only one intersection point
                Return Intersections
            End If

            Coordinate1 = LineCircleIntersectionFormula(dx, dy, dr, D, Delta, True, False)
            Coordinate2 = LineCircleIntersectionFormula(dx, dy, dr, D, Delta, False, False)

            tPoint = New PointD(Coordinate1, Coordinate2)
            If TreatSegmentsAsFullLines OrElse (tLine.IsSegment AndAlso tLine.IntersectsPoint(tPoint, Leniancy)) OrElse tLine.IsSegment = False Then
                tPoint -= toOrigin
                Intersections.Add(tPoint)
            End If

            Return Intersections
        End Function

        ''' <summary>
        ''' This computes x = (D*dy +/- sgn(dy)*dx*sqrt(Delta)) / dr^2 and y = (-D*dx +/-
        ''' |dy|*sqrt(Delta)) / dr^2, with sgn(0) taken as 1. ReturnCoordinate1 selects the + sign.
        ''' </summary>
        Private Function LineCircleIntersectionFormula(ByVal dx As Decimal, ByVal dy As Decimal, ByVal dr As Decimal, ByVal D As Decimal, ByVal Delta As Decimal, ByVal ReturnXCoordinate As Boolean, ByVal ReturnCoordinate1 As Boolean) As Decimal
            'ReturnCoordinate1 = If True, gets coordinate 1 instead of coordinate 2 (for either the X or the Y coordinate).
            Dim RC As Decimal = D
            If ReturnXCoordinate Then
                RC *= dy
            Else
                RC *= (dx * -1)
            End If

            Dim DC As Decimal 'Different Coordinates - x and y
            If ReturnXCoordinate Then
                If dy < 0 Then
                    DC = -1
                Else
                    DC = 1
                End If
                DC *= dx
            Else
                DC = Math.Abs(dy)
            End If

            DC *= Math.Sqrt(Delta)

            If ReturnCoordinate1 Then
                RC += DC
            Else
                RC -= DC
            End If

            RC /= (dr ^ 2)

            Return RC
        End Function

        ''' <summary>
        ''' Finds the intersection point(s) between a line and an arc.
        ''' </summary>
        ''' <param name="TreatSegmentsAsFullLines">Should lines set as 'Is Segment' be treated as full lines? If True, will returned Is Segment lines as their full length.</param>
        Public Function LineArc(ByVal Line As Line, ByVal Arc As Arc, Optional ByVal Leniancy As Decimal = 0, Optional ByVal TreatSegmentsAsFullLines As Boolean = False) As IntersectionPointList
            ' The segment test is already applied inside LineCircle; this step only filters by the
            ' arc's angle range.
            Dim tIntersections As IntersectionPointList = LineCircle(Line, Arc, Leniancy, TreatSegmentsAsFullLines)

            Dim Intersections As New IntersectionPointList

            For Each Intersection As PointD In tIntersections
                'If the intersection is within the arc [angle]...
                If Arc.ContainsPointAngle(Intersection, Leniancy) Then
                    Intersections.Add(Intersection)
                End If
            Next

            Return Intersections
        End Function

        Public Function CircleArc(ByVal Circle As Circle, ByVal Arc As Arc, Optional ByVal Leniancy As Decimal = 0) As IntersectionPointList
            Dim CircleIntersections As IntersectionPointList = CircleCircle(Circle, Arc, Leniancy)
            ' Coincident circles are returned unfiltered, with the infinite flag set.
            If CircleIntersections.InfiniteIntersections Then
                Return CircleIntersections
            End If
            Dim Intersections As New IntersectionPointList

            For Each TestPoint As PointD In CircleIntersections

                If Arc.ContainsPointAngle(TestPoint, Leniancy) Then
                    Intersections.Add(TestPoint)
                End If
            Next

            Return Intersections
        End Function

        ''' <summary>
        ''' Finds the intersection point(s) between two arcs.
        ''' </summary>
        Public Function ArcArc(ByVal Arc1 As Arc, ByVal Arc2 As Arc, Optional ByVal Leniancy As Decimal = 0) As IntersectionPointList
            'Arcs on the same circle share the circle's intersections
            Dim Intersections As IntersectionPointList = CircleCircle(Arc1, Arc2, Leniancy)
            ' On the same circle the arcs may only touch end to start. Those touching points are
            ' returned without the infinite flag; any other overlap returns the infinite result.
            Dim ReturnList As New IntersectionPointList

            If Intersections.InfiniteIntersections Then
                'If Arc2 contains ANY corner of Arc1, then Arc1 and Arc2 overlap
                Dim Overlap As Boolean = True
                If Arc1.ContainsAngle(Arc2.StartAngle, Leniancy) Then
                    If AE(Arc1.EndPoint, Arc2.StartPoint, Leniancy) Then
                        ' The touching point is rebuilt from Arc1's end angle and radius, not
                        ' taken from Arc2.
                        ReturnList.Add(PointD.ByStartAngleLength(Arc1.Center, Arc1.EndAngle, Arc1.Radius))
                    Else
                        Overlap = False
                    End If
                End If
                If Overlap AndAlso Arc1.ContainsAngle(Arc2.EndAngle, Leniancy) Then
                    If AE(Arc1.StartPoint, Arc2.EndPoint, Leniancy) Then
                        ReturnList.Add(PointD.ByStartAngleLength(Arc1.Center, Arc1.StartAngle, Arc1.Radius))
                    Else
                        Overlap = False
                    End If
                End If
                If Overlap AndAlso Not Arc1.ContainsAngle(Arc2.StartAngle, Leniancy) AndAlso Not Arc1.ContainsAngle(Arc2.EndAngle, Leniancy) AndAlso Arc2.ContainsAngle(Arc1.StartAngle, Leniancy) Then
                    'Arc1 lies wholly within Arc2
                    Overlap = False
                End If
                ' When neither end of Arc2 lies within Arc1 and Arc1 lies outside Arc2, the empty
                ' ReturnList is returned.
                If Overlap Then
                    Return ReturnList
                Else
                    Return Intersections
                End If
            Else
                For Each TestPoint As PointD In Intersections
                    ' A crossing counts only if it lies within both arcs' angle ranges.
                    If Arc1.ContainsPointAngle(TestPoint, Leniancy) AndAlso Arc2.ContainsPointAngle(TestPoint, Leniancy) Then
                        ReturnList.Add(TestPoint)
                    End If
                Next
                Return ReturnList
            End If
        End Function
    End Module
End Namespace
