' Models a circular arc as a base circle (center and radius from CircleArcBase) plus a start and
' an end angle, with the arc running from start to end and equal angles meaning a full circle. The
' start and end angles are normalized by Simplify whenever they are assigned through their
' properties, and SweepAngle and ContainsAngle rely on that normalized range. ContainsAngle is the
' central test: the bounding box, nearest point, hit testing, snapping and division all take the
' base circle's behaviour and restrict it to the arc's angular range with it. Grip editing, DXF
' ARC output and HPGL output sit on the same derived start, end and mid points.
Imports System.Drawing
Imports System.Runtime.InteropServices

Imports Geometry.GripEditing
Imports Geometry.ImportExport.HPGL
Imports Geometry.ImportExport.DXF
Imports Geometry.Objects.Handlers.Snap
Imports Geometry.Intersections

Namespace Objects
    <Serializable()> Public Class Arc
        Inherits CircleArcBase
        Implements IRectangleContains
        Implements IDXF
        Implements IHPGL
        Implements IGrippable
        Implements IDivideable

        'Providing these methods shortcuts
        Public Sub New(ByVal nCenter As PointD, ByVal nRadius As Decimal, ByVal nStartAngle As Angle, ByVal nEndAngle As Angle)
            MyBase.New(nCenter, nRadius)
            StartAngle = nStartAngle
            EndAngle = nEndAngle
        End Sub
        ''' <summary>
        ''' Finds the center from the chord and the sweep. N1 leaves the start point at the
        ''' isosceles base angle (180° − sweep) / 2 off the chord, and E is rebuilt as the chord's
        ''' perpendicular bisector; they meet at the center. For example, start (0,0), end (2,0) and
        ''' sweep 90° give N1 at 45° and a bisector at x = 1, so the center is (1,1) and the radius
        ''' is √2. A sweep of 0 makes N1 parallel to the bisector, so no intersection is found and
        ''' the constructor throws.
        ''' </summary>
        Public Sub New(ByVal nStartPoint As PointD, ByVal nEndPoint As PointD, ByVal nSweepAngle As Angle, Optional ByVal Leniancy As Decimal = 0)
            Dim E As New Line(nStartPoint, nEndPoint, False)
            Dim N1 As New Line(nStartPoint, E.Angle + (Angle.D(180, False) - nSweepAngle) / 2, 10, False)
            E = New Line(E.Midpoint, E.Angle + Angle.D(90, False), 10, False)
            Dim ips As Intersections.IntersectionPointList = Intersections.Intersections.LineLine(E, N1, Leniancy)
            If ips.Count = 0 Then Throw New Exception("SweepAngle is not valid")
            Center = ips(0)
            Radius = Functions.LineLen(nStartPoint, ips(0))
            StartAngle = Angle.BetweenPoints(Center, nStartPoint, True)
            EndAngle = Angle.BetweenPoints(Center, nEndPoint, True)
        End Sub
        ''' <summary>
        ''' The base constructor fits the circle through all three points. Start and end then come
        ''' from the first two points. If the third point's direction falls outside the start-to-end
        ''' range, the angles are swapped, so the arc always passes through nIntersectPoint.
        ''' </summary>
        Public Sub New(ByVal nStartPoint As PointD, ByVal nEndPoint As PointD, ByVal nIntersectPoint As PointD, Optional ByVal Leniancy As Decimal = 0)
            MyBase.New(nStartPoint, nEndPoint, nIntersectPoint, Leniancy)
            StartAngle = Angle.BetweenPoints(Center, nStartPoint, True)
            EndAngle = Angle.BetweenPoints(Center, nEndPoint, True)
            If Not ContainsAngle(Angle.BetweenPoints(Center, nIntersectPoint, True)) Then
                Invert()
            End If
        End Sub
        Public Sub New()
            MyBase.New()
        End Sub

        Private mStartAngle As Angle
        Public Property StartAngle() As Angle
            Get
                Return mStartAngle
            End Get
            Set(ByVal value As Angle)
                ' The value is normalized before it is stored, so differences taken in SweepAngle
                ' and ContainsAngle are made within one consistent angular range.
                value.Simplify(False)
                mStartAngle = value
            End Set
        End Property
        Private mEndAngle As Angle
        Public Property EndAngle() As Angle
            Get
                Return mEndAngle
            End Get
            Set(ByVal value As Angle)
                value.Simplify(False)
                mEndAngle = value
            End Set
        End Property
        Public ReadOnly Property IsCircle() As Boolean
            Get
                ' Equal start and end angles are treated as a whole circle, not as a zero-length
                ' arc.
                Return mStartAngle = mEndAngle
            End Get
        End Property
        Public ReadOnly Property SweepAngle() As Angle
            Get
                If mStartAngle = mEndAngle Then
                    Return Angle.D(360, False)

                Else
                    ' The difference is normalized so that an arc crossing zero keeps a positive
                    ' sweep. For example, start 350° and end 10° give −340°, which Simplify wraps
                    ' to 20° when its range is 0 to 360°.
                    Dim sa As Angle = mEndAngle - mStartAngle
                    sa.Simplify(False)
                    Return sa
                End If
            End Get
        End Property

        Public ReadOnly Property StartPoint() As PointD
            Get
                Return PointD.ByStartAngleLength(Center, mStartAngle, Radius)
            End Get
        End Property
        Public ReadOnly Property EndPoint() As PointD
            Get
                Return PointD.ByStartAngleLength(Center, mEndAngle, Radius)
            End Get
        End Property
        Public ReadOnly Property MidPoint() As PointD
            Get
                ' Adding half the sweep to the start, rather than averaging start and end, keeps
                ' the midpoint on the arc when it wraps through zero.
                Return PointD.ByStartAngleLength(Center, mStartAngle + SweepAngle / 2, Radius)
            End Get
        End Property
        Public ReadOnly Property Length() As Decimal
            Get
                ' The circumference scaled by the fraction of a full turn covered. Radius 10 with
                ' a 90° sweep gives 2π·10·0.25 ≈ 15.71.
                Return 2 * Math.PI * Radius * (SweepAngle.Degrees / 360)
            End Get
        End Property
        Public ReadOnly Property CircleBoundingRectangle() As RectangleF
            Get
                ' Gives the whole circle's box, because BoundingRectangle is overridden below to
                ' return only the arc's extent.
                Return MyBase.BoundingRectangle
            End Get
        End Property

        Public Function ContainsAngle(ByVal Angle As Angle, Optional ByVal Leniancy As Decimal = 0) As Boolean
            'We must test wether the Angle is within the TrimA range
            If IsCircle Then Return True
            ' Measures how far the tested angle lies past the start. The angle is inside when that
            ' offset is no more than the sweep plus Leniancy.
            Dim thisa As Angle = Angle - mStartAngle
            ' A tiny negative offset just before the start would otherwise normalize to nearly a
            ' full turn and fail. Offsets within Leniancy are therefore snapped to zero first.
            If thisa.Degrees < 0 AndAlso thisa.Degrees > -Leniancy Then thisa.Degrees = 0
            thisa.Simplify(False)
            Return ((thisa.Radians >= 0) AndAlso (thisa.Radians <= SweepAngle.Radians + Leniancy))
        End Function
        Public Function ContainsPointAngle(ByVal Point As PointD, Optional ByVal Leniancy As Decimal = 0) As Boolean
            Return ContainsAngle(Angle.BetweenPoints(Center, Point, True), Leniancy)
        End Function

        Public Overrides Function Clone() As Object
            Return New Arc(Center, Radius, mStartAngle, mEndAngle)
        End Function

        Public Shared Function RadiusByStartpointEndpointSweep(ByVal nStartPoint As PointD, ByVal nEndPoint As PointD, ByVal nSweepAngle As Angle) As Decimal
            ' Law of sines in the triangle formed by the center, start and end. The angle at the
            ' center is the sweep, each base angle is (180° − sweep) / 2, and the radius lies
            ' opposite a base angle. For example, chord 2 with sweep 90° gives 2·sin45°/sin90° ≈
            ' 1.414.
            Return Functions.LineLen(nStartPoint, nEndPoint) * Math.Sin(((Angle.D(180, False) - nSweepAngle) / 2).Radians) / Math.Sin(nSweepAngle.Radians)
        End Function

        Public Sub Invert()
            ' Swapping the angles keeps the same end points but selects the complementary part of
            ' the circle, so the sweep becomes 360° minus the old sweep. The fields are written
            ' directly because both values are already normalized.
            Dim Temp As Angle = mStartAngle
            mStartAngle = mEndAngle
            mEndAngle = Temp
        End Sub

        Public Shared Operator =(ByVal Arc1 As Arc, ByVal Arc2 As Arc) As Boolean
            ' Compares all four values exactly, with no tolerance.
            Return (Arc1.Center = Arc2.Center AndAlso Arc1.Radius = Arc2.Radius AndAlso Arc1.StartAngle = Arc2.StartAngle AndAlso Arc1.EndAngle = Arc2.EndAngle)
        End Operator
        Public Shared Operator <>(ByVal Arc1 As Arc, ByVal Arc2 As Arc) As Boolean
            Return Not Arc1 = Arc2
        End Operator


        Public Overrides Function IntersectsPoint(ByVal Point As PointD, Optional ByVal Leniancy As Decimal = 0) As Boolean
            'The problem here is the base object call.
            'Circles, unlike many shapes intersectpoint, does not consider the interior of the circle to be a part of the circle
            'therefore the base call to intersects circle would return false
            If MyBase.IntersectsPoint(Point, Leniancy) AndAlso ContainsAngle(Angle.BetweenPoints(Center, Point, True), Leniancy) Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Sub Rotate(ByVal Center As PointD, ByVal Angle As Angle)
            MyBase.Rotate(Center, Angle)
            ' The base call moves the center. Both angles are then shifted by the same rotation
            ' through the setters, so they stay normalized.
            StartAngle += Angle
            EndAngle += Angle
        End Sub

        Public Overrides Sub Mirror(ByVal Line As Line)
            MyBase.Mirror(Line)
            Dim oldSA As Angle = mStartAngle
            ' A reflection across a line at angle L maps direction θ to 2L − θ and reverses
            ' direction of travel. The new start is therefore the mirrored old end, and the
            ' reverse. oldSA holds the start because StartAngle is overwritten first. For example,
            ' mirroring across a 0° line turns an arc from 10° to 50° into one from −50° to −10°.
            StartAngle = CType(Line.Angle * 2 - mEndAngle, Angle)
            EndAngle = CType(Line.Angle * 2 - oldSA, Angle)
        End Sub

        'Bounding Rectangle is way different in ArcCircle than in NoArc circle
        Public Overrides ReadOnly Property BoundingRectangle() As System.Drawing.RectangleF
            Get
                'The StartPoint and the EndPoint are worth adding, so we need to grab those
                Dim SP As PointD = StartPoint
                ' An arc's extremes can only be its two end points or the circle's four axis
                ' points (0°, 90°, 180°, 270°) that fall within its range. Each candidate widens
                ' the min/max corners.
                Dim EP As PointD = EndPoint
                Dim PMins As PointD = StartPoint
                Dim PMaxs As PointD = PMins
                'We then check those for later possibilities
                Functions.CheckPointMinMax(SP, PMins, PMaxs)
                Functions.CheckPointMinMax(EP, PMins, PMaxs)

                'Now we add in possible other points... only 4 possibilities, so check them all
                If ContainsAngle(Angle.D(0, False)) Then
                    Dim P As New PointD(Center.X + Radius, Center.Y)
                    Functions.CheckPointMinMax(P, PMins, PMaxs)
                End If
                If ContainsAngle(Angle.D(90, False)) Then
                    Dim P As New PointD(Center.X, Center.Y + Radius)
                    Functions.CheckPointMinMax(P, PMins, PMaxs)
                End If
                If ContainsAngle(Angle.D(180, False)) Then
                    Dim P As New PointD(Center.X - Radius, Center.Y)
                    Functions.CheckPointMinMax(P, PMins, PMaxs)
                End If
                If ContainsAngle(Angle.D(270, False)) Then
                    Dim P As New PointD(Center.X, Center.Y - Radius)
                    Functions.CheckPointMinMax(P, PMins, PMaxs)
                End If

                ' The rectangle's size is the max corner minus the min corner. For an arc from 45°
                ' to 135° with radius 1 at the origin, the 90° point sets the top at y = 1.
                Return New RectangleF(CType(PMins, PointF), New SizeF(CType(PMaxs - PMins, PointF)))
            End Get
        End Property

        Public Overrides Function NearestPointTo(ByVal Point As PointD) As PointD
            Dim ba As Angle = Angle.BetweenPoints(Center, Point, True)
            If ContainsAngle(ba) Then
                ' When the direction from the center lies within the arc, the nearest point is the
                ' radial projection onto the circle.
                Return PointD.ByStartAngleLength(Center, Angle.BetweenPoints(Center, Point, True), Radius)
            Else
                ' Outside the range, a is the normalized turn from the point's direction forward
                ' to the start, and b is the turn from the end forward to that direction. For
                ' example, on an arc from 0° to 90°, a point at 100° gives a = 260 and b = 10, so
                ' the end point wins. A point at 350° gives a = 10 and b = 260, so the start point
                ' wins.
                Dim a As Angle = mStartAngle - ba
                Dim b As Angle = ba - mEndAngle
                a.Simplify(False)
                b.Simplify(False)
                If Math.Abs(a.Degrees) < Math.Abs(b.Degrees) Then
                    'If less than half way the sweep angle, then the start point is closest, otherwise the end point is closer
                    Return StartPoint
                Else
                    Return EndPoint
                End If
            End If
        End Function

        Public Overrides Sub CheckForSnap(ByVal Point As PointD, ByVal Proximity As Single, ByVal SnapTo As Geometry.Objects.Handlers.Snap.SnapTo, ByRef SnappedPoints As MyCollections.TypedArrayList(Of Geometry.Objects.Handlers.Snap.SnapPoint), Optional ByVal ObjectUnderConstruction As Object = Nothing, Optional ByVal Leniancy As Decimal = 0)
            ' End points and the midpoint are offered here. The base call then adds the circle's
            ' own snap candidates.
            If SnapTo(SnapTypes.Endpoint) Then
                CheckSnapPoint(Point, SnappedPoints, Proximity, StartPoint, SnapTypes.Endpoint)
                CheckSnapPoint(Point, SnappedPoints, Proximity, EndPoint, SnapTypes.Endpoint)
            End If

            If SnapTo(SnapTypes.Midpoint) Then
                CheckSnapPoint(Point, SnappedPoints, Proximity, MidPoint, SnapTypes.Midpoint)
            End If
            MyBase.CheckForSnap(Point, Proximity, SnapTo, SnappedPoints, ObjectUnderConstruction, Leniancy)
        End Sub

        Private Sub CheckSnapPoint(ByVal Point As PointD, ByVal SnappedPoints As MyCollections.TypedArrayList(Of Geometry.Objects.Handlers.Snap.SnapPoint), ByVal Proximity As Decimal, ByVal SnapPoint As PointD, ByVal Type As Handlers.Snap.SnapTypes)
            ' The distance is stored with each snap point so candidates can be ranked. A candidate
            ' exactly at Proximity is still accepted.
            Dim D As Decimal = Functions.LineLen(Point, SnapPoint)
            If D <= Proximity Then
                SnappedPoints.Add(New Handlers.Snap.SnapPoint(Type, SnapPoint, D, Me))
            End If
        End Sub

        Protected Overloads Overrides Sub CheckSnapAnglePoint(ByVal Point As PointD, ByVal SnappedPoints As MyCollections.TypedArrayList(Of Geometry.Objects.Handlers.Snap.SnapPoint), ByVal Proximity As Decimal, ByVal Angle As Angle, Optional ByVal OUC As Object = Nothing, Optional ByVal Leniancy As Decimal = 0, Optional ByVal Type As Geometry.Objects.Handlers.Snap.SnapTypes = Geometry.Objects.Handlers.Snap.SnapTypes.Angle)
            Angle.Simplify(False)
            ' Angle-based snap candidates reach the base only when their direction lies on the
            ' arc. Without this check, points on the missing part of the circle would snap.
            If ContainsAngle(Angle) Then MyBase.CheckSnapAnglePoint(Point, SnappedPoints, Proximity, Angle, OUC, Leniancy, Type)
        End Sub

        Public Function RectangleContains(ByVal Rectangle As System.Drawing.RectangleF, Optional ByVal ReturnTrueEvenIfOnlyContainsPart As Boolean = False, Optional ByVal Leniancy As Decimal = 0) As Boolean Implements IRectangleContains.RectangleContains
            'First we need to find out if the entire circle is contained or not
            '-----------------------------------------------------------------
            If Rectangle.Contains(BoundingRectangle) Then Return True

            'If that didn't work, we need to find out if it's samo samo or not... yuck
            '-----------------------------------------------------------------
            If ReturnTrueEvenIfOnlyContainsPart Then
                'Now we must test if lines that form the rectangle "hit" this circle if it isn't already there
                Dim rip As Intersections.IntersectionPointList
                ' For partial containment, any arc that enters the rectangle but is not wholly
                ' inside must cross one of its four edges. Each edge is built as a line and
                ' intersected with the arc, and an overlapping edge (InfiniteIntersections) also
                ' counts as a hit.
                Dim rLine As Line
                'Top line of the rectangle
                rLine = New Line(CType(Rectangle.Location, PointD), New Angle(0, Angle.AngleMeasurements.Degrees, False), Rectangle.Width, True)
                rip = Intersections.Intersections.LineArc(rLine, Me, Leniancy, False)
                If rip.Count <> 0 OrElse rip.InfiniteIntersections Then Return True
                'Left hand line of the rectangle
                rLine = New Line(CType(Rectangle.Location, PointD), New Angle(90, Angle.AngleMeasurements.Degrees, False), Rectangle.Height, True)
                rip = Intersections.Intersections.LineArc(rLine, Me, Leniancy, False)
                If rip.Count <> 0 OrElse rip.InfiniteIntersections Then Return True
                'Bottom line
                rLine = New Line(New PointD(Rectangle.Location.X + Rectangle.Width, Rectangle.Location.Y + Rectangle.Height), New Angle(180, Angle.AngleMeasurements.Degrees, False), Rectangle.Width, True)
                rip = Intersections.Intersections.LineArc(rLine, Me, Leniancy, False)
                If rip.Count <> 0 OrElse rip.InfiniteIntersections Then Return True
                'Right line
                rLine = New Line(New PointD(Rectangle.Location.X + Rectangle.Width, Rectangle.Location.Y + Rectangle.Height), New Angle(-90, Angle.AngleMeasurements.Degrees, False), Rectangle.Height, True)
                rip = Intersections.Intersections.LineArc(rLine, Me, Leniancy, False)
                If rip.Count <> 0 OrElse rip.InfiniteIntersections Then Return True
            End If

            Return False
        End Function

        Public Overrides Function GetIndicatorSign(ByVal IndicatorPoint As PointD, Optional ByVal Leniancy As Decimal = 0) As Short
            ' Uses the line from the center to the indicator point. The base sign is used only
            ' when that line meets the arc; otherwise the result is always −1.
            If Intersections.Intersections.LineArc(New Line(Center, IndicatorPoint, True), Me, Leniancy, False).Count <> 0 Then
                Return MyBase.GetIndicatorSign(IndicatorPoint, Leniancy)
            Else
                Return -1
            End If
        End Function

        'Now for the grip editing stuff
        Public ReadOnly Property Grip(ByVal Index As Integer) As Geometry.GripEditing.Grip Implements IGrippable.Grip
            Get
                If Index = 0 Then
                    ' Grips are indexed 0 center (moves the whole arc), 1 start, 2 end and 3
                    ' midpoint, which matches GripCount.
                    Return New Geometry.GripEditing.Grip(Me, Index, Center, Geometry.GripEditing.GripTypes.Move)
                ElseIf Index = 1 Then
                    Return New Geometry.GripEditing.Grip(Me, Index, StartPoint)
                ElseIf Index = 2 Then
                    Return New Geometry.GripEditing.Grip(Me, Index, EndPoint)
                ElseIf Index = 3 Then
                    Return New Geometry.GripEditing.Grip(Me, Index, MidPoint)
                Else
                    Throw New ArgumentException("Index is out of range.")
                End If
            End Get
        End Property
        Public ReadOnly Property GripCount() As Integer Implements IGrippable.GripCount
            Get
                Return 4
            End Get
        End Property
        Public Overloads Sub SetGripLocation(ByVal Index As Integer, ByVal Location As PointD, Optional ByVal Leniancy As Decimal = 0) Implements IGrippable.SetGripLocation
            If Index = 0 Then
                ' Moving the center keeps the radius and angles, so the whole arc translates.
                Center = Location
            ElseIf Index = 1 Then
                ' Dragging an end changes the radius of the whole arc and sets that end's angle.
                ' The other end keeps its angle, so it slides radially to the new radius.
                Radius = Functions.LineLen(Center, Location)
                mStartAngle = Angle.BetweenPoints(Center, Location, True)

            ElseIf Index = 2 Then
                Radius = Functions.LineLen(Center, Location)
                mEndAngle = Angle.BetweenPoints(Center, Location, True)

            ElseIf Index = 3 Then
                ' Dragging the midpoint refits the arc through the fixed start and end points and
                ' the new location, using the three-point constructor. Its results are then copied
                ' into this arc.
                Dim A As New Arc(StartPoint, EndPoint, Location, Leniancy)
                StartAngle = A.StartAngle
                EndAngle = A.EndAngle
                Center = A.Center
                Radius = A.Radius
            Else
                Throw New ArgumentException("Index is out of range.")
            End If
        End Sub

        Public Function GetDivisionPoint(ByVal Divisions As Integer, ByVal DivisionPoint As Integer) As PointD Implements IDivideable.GetDivisionPoint
            ' The helper is told whether the arc closes on itself, so the division-count checks
            ' can treat a full circle differently from an open arc.
            IDividableHelpers.CheckForGetDivisionPointArgumentErrors(Divisions, DivisionPoint, FormsClosedLoop)

            'Now that the errors are checked... we simply divide
            Dim APD As Angle = SweepAngle() / Divisions
            ' Points are spaced at equal angular steps from the start. For example, a 90° sweep
            ' with 3 divisions puts division point 2 at start + 60°.
            Dim P As PointD = PointD.ByStartAngleLength(Center, mStartAngle + APD * DivisionPoint, Radius)
            Return P
        End Function

        Public Function FormsClosedLoop() As Boolean Implements IDivideable.FormsClosedLoop
            ' Only a full circle is a closed loop.
            Return IsCircle()
        End Function

        Public ReadOnly Property DXFEntityName() As String Implements Geometry.ImportExport.DXF.IDXF.DXFEntityName
            Get
                Return "ARC"
            End Get
        End Property

        Public ReadOnly Property DXFData() As String Implements Geometry.ImportExport.DXF.IDXF.DXFData
            Get
                Dim O As String = ""
                ' Writes DXF group codes: 0 for the entity type, 10/20 for the center X/Y, 40 for
                ' the radius and 50/51 for the start and end angles in degrees. DXF arcs run
                ' counterclockwise from 50 to 51, which matches SweepAngle's end-minus-start. The
                ' invariant culture keeps a dot as the decimal separator.
                O = O & " 0" & vbNewLine
                O = O & DXFEntityName() & vbNewLine

                O = O & " 10" & vbNewLine
                O = O & Center.X.ToString(System.Globalization.CultureInfo.InvariantCulture) & vbNewLine

                O = O & " 20" & vbNewLine
                O = O & Center.Y.ToString(System.Globalization.CultureInfo.InvariantCulture) & vbNewLine

                O = O & " 40" & vbNewLine
                O = O & Radius.ToString(System.Globalization.CultureInfo.InvariantCulture) & vbNewLine

                O = O & " 50" & vbNewLine
                O = O & mStartAngle.Degrees.ToString(System.Globalization.CultureInfo.InvariantCulture) & vbNewLine

                O = O & " 51" & vbNewLine
                O = O & mEndAngle.Degrees.ToString(System.Globalization.CultureInfo.InvariantCulture) & vbNewLine

                Return O
            End Get
        End Property

        Public ReadOnly Property HPGLCommands(Optional ByVal ScaleFactor As Integer = 40) As String Implements Geometry.ImportExport.HPGL.IHPGL.HPGLCommands
            Get
                Dim O As String = ""
                ' PU lifts the pen and moves to the scaled start point. AA then describes an arc
                ' by its scaled absolute center and the sweep in degrees. The default ScaleFactor
                ' of 40 matches HPGL's 40 plotter units per millimetre.
                O = O & "PU" & (StartPoint.X * ScaleFactor).ToString(System.Globalization.CultureInfo.InvariantCulture) & " " & (StartPoint.Y * ScaleFactor).ToString(System.Globalization.CultureInfo.InvariantCulture) & vbNewLine
                O = O & "AA" & (Center.X * ScaleFactor).ToString(System.Globalization.CultureInfo.InvariantCulture) & " " & (Center.Y * ScaleFactor).ToString(System.Globalization.CultureInfo.InvariantCulture) & " " & SweepAngle.Degrees.ToString(System.Globalization.CultureInfo.InvariantCulture) & vbNewLine

                Return O
            End Get
        End Property

    End Class
End Namespace
