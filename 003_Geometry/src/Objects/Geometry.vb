' Defines a snapping settings holder, the Line geometry object and the snap candidate records that
' line snapping produces. SnapTo stores enabled snap kinds as flag bits along with an angle and a
' radius, and raises SettingChanged when they change. Line.CheckForSnap reads a SnapTo, tests the
' line's endpoints, midpoint, nearest point and construction-relative points against the cursor,
' and appends a SnapPoint for each candidate within range to a caller-owned list.
' SnapPoint.CompareTo orders those candidates by kind category first and distance second, so a
' sorted list puts the preferred snap first.
#Region " Imports "

Imports System.Drawing
Imports Geometry.Objects.Handlers.Snap

#End Region

#Region " Geometry namespace "

#Region " Geometry.Objects "

Namespace Objects

#Region " Geometry.Objects.Line "

    Namespace Handlers.Snap
        ''' <summary>
        ''' Snap settings object: which snap kinds are on (as bits of SnapTypes in mintPoints), the
        ''' angle used by angle snapping and a radius value. Listeners learn of changes through
        ''' SettingChanged, which carries the flag that changed, or SnapTypes.All when the whole bit
        ''' set is replaced.
        ''' </summary>
        Public Class SnapTo
            ''' <summary>
            ''' Holds the SnapTypes flags as a plain Integer, so bits are added and removed
            ''' arithmetically in SetBit.
            ''' </summary>
            Private mintPoints As Integer
            ''' <summary>
            ''' Default step for angle snapping is 45 degrees, built with Angle.D.
            ''' </summary>
            Private mAngleSetting As Angle = Angle.D(45, False)
            ''' <summary>
            ''' Default radius of 50 for RadiusAroundPointSetting; this file only stores and copies
            ''' it.
            ''' </summary>
            Private mdecRadiusAroundPointSetting As Decimal = 50

            Public Event SettingChanged(ByVal Setting As SnapTypes)

            Public Property SettingsBits() As SnapTypes
                Get
                    Return mintPoints
                End Get
                Set(ByVal Value As SnapTypes)
                    ' Replacing the whole bit set raises SettingChanged(All) even when the new
                    ' value equals the old one.
                    mintPoints = Value
                    RaiseEvent SettingChanged(SnapTypes.All)
                End Set
            End Property
            Public Property AngleSetting() As Angle
                Get
                    Return mAngleSetting
                End Get
                Set(ByVal Value As Angle)
                    mAngleSetting = Value
                    ' The event reports SnapTypes.Angle, the same flag used to turn angle snapping
                    ' on, so one handler can react to both kinds of change.
                    RaiseEvent SettingChanged(SnapTypes.Angle)
                End Set
            End Property
            Public Property RadiusAroundPointSetting() As Decimal
                Get
                    Return mdecRadiusAroundPointSetting
                End Get
                Set(ByVal Value As Decimal)
                    mdecRadiusAroundPointSetting = Value
                End Set
            End Property

            ''' <summary>
            ''' Turns one flag on or off and raises SettingChanged only when the stored bits
            ''' actually change. Example: with mintPoints = 5 and Bit = 4, Value False gives 1 and
            ''' raises the event, while Value True leaves 5 unchanged and exits without an event. If
            ''' Bit combines several flags and only some are set, neither branch matches and nothing
            ''' changes.
            ''' </summary>
            Private Sub SetBit(ByVal Bit As SnapTypes, ByVal Value As Boolean)
                If (mintPoints And Bit) = Bit And Not Value Then
                    ' Subtraction is enough here because the test above proved every bit of Bit is
                    ' set.
                    mintPoints -= Bit
                ElseIf (mintPoints And Bit) = 0 And Value Then
                    ' Addition only happens when none of Bit's bits are set, so it cannot carry
                    ' into other flags.
                    mintPoints += Bit
                Else
                    Exit Sub
                End If

                RaiseEvent SettingChanged(Bit)
            End Sub

            ''' <summary>
            ''' Turns off the four relative snap kinds one at a time, so a listener gets one
            ''' SettingChanged per flag that was actually on and none for flags already off.
            ''' </summary>
            Public Sub ClearRelativeSnaps()
                SetBit(SnapTypes.Parallel, False)
                SetBit(SnapTypes.ObjectExtension, False)
                SetBit(SnapTypes.SnapPointExtension, False)
                SetBit(SnapTypes.RadiusAroundSnapPoint, False)
            End Sub

            ''' <summary>
            ''' True when SnapType includes at least one of Endpoint, Midpoint, Node, Center or
            ''' Quadrant, the point-like kinds checked here; any other bits in SnapType are ignored.
            ''' </summary>
            Public Shared Function ContainsValidRelativeToSnapPointType(ByVal SnapType As SnapTypes) As Boolean
                If (SnapType And SnapTypes.Endpoint) <> 0 OrElse (SnapType And SnapTypes.Midpoint) <> 0 OrElse (SnapType And SnapTypes.Node) <> 0 OrElse (SnapType And SnapTypes.Center) <> 0 OrElse (SnapType And SnapTypes.Quadrant) <> 0 Then Return True Else Return False
            End Function

            ''' <summary>
            ''' Copies the three settings into a new instance through its property setters. Those
            ''' setters raise SettingChanged on the new object, but no handler can be attached yet,
            ''' so the events go nowhere.
            ''' </summary>
            Public Function Clone() As SnapTo
                Dim NewSnapTo As New SnapTo
                With NewSnapTo
                    .SettingsBits = mintPoints
                    .AngleSetting = mAngleSetting
                    .RadiusAroundPointSetting = mdecRadiusAroundPointSetting
                End With
                Return NewSnapTo
            End Function

            ''' <summary>
            ''' Default indexer, so snapTo(SnapTypes.Endpoint) reads or sets one kind. Reading None
            ''' is True only when no bits are set; otherwise it is True when any bit of SnapType is
            ''' set. Example: with only Endpoint on, snapTo(None) computes (bits And 0) &lt;&gt; 0
            ''' and returns False.
            ''' </summary>
            Public Default Property Type(ByVal SnapType As SnapTypes) As Boolean
                Get
                    If SnapType = SnapTypes.None And mintPoints = 0 Then Return True Else Return (mintPoints And SnapType) <> 0
                End Get
                Set(ByVal Value As Boolean)
                    SetBit(SnapType, Value)
                End Set
            End Property
        End Class
    End Namespace

#Region " Line "

    ''' <summary>
    ''' Straight line between two points, either a bounded segment or an unbounded line through
    ''' them, chosen by IsSegment. Its direction runs from Point1 to Point2. It supplies transforms,
    ''' hit testing, snapping, grips, division and DXF/HPGL export through the interfaces it
    ''' implements, and most of these use Point1, Point2 and the Angle, Gradient and FormulaC
    ''' helpers below.
    ''' </summary>
    <Serializable()> _
    Public Class Line
        Implements IMoveRotateScaleMirror, INearestPointTo, IIsInVicinityOf, ISnappable, IBoundingRectangle, IRectangleContains, ImportExport.DXF.IDXF, ImportExport.HPGL.IHPGL, ICloneable, IIntersectsPoint, IOffsettable, IIndicatorSign, IGrippable, IDivideable

        Private mPoint1 As PointD
        Private mPoint2 As PointD
        ''' <summary>
        ''' New lines are segments unless a constructor or the IsSegment setter says otherwise. The
        ''' parameterless constructor also keeps this default.
        ''' </summary>
        Private mblnSegment As Boolean = True

        Public Sub New(ByVal Point1 As PointD, ByVal Point2 As PointD, Optional ByVal nIsSegment As Boolean = True)
            mblnSegment = nIsSegment
            mPoint1 = Point1
            mPoint2 = Point2
        End Sub
        ''' <summary>
        ''' The second point is computed from Point1, the angle and the length, which defaults to
        ''' 10. For an unbounded line, that length only fixes the direction.
        ''' </summary>
        Public Sub New(ByVal Point1 As PointD, ByVal Angle As Angle, Optional ByVal Length As Decimal = 10, Optional ByVal nIsSegment As Boolean = True)
            mblnSegment = nIsSegment
            mPoint1 = Point1
            mPoint2 = PointD.ByStartAngleLength(Point1, Angle, Length)
        End Sub
        ''' <summary>
        ''' The unbounded line y = Slope * x + YIntercept.
        ''' </summary>
        Public Sub New(ByVal Slope As Decimal, ByVal YIntercept As Decimal)
            mblnSegment = False
            ' Two points one unit apart in X fix the line. Example: Slope 2 and YIntercept 3 give
            ' (0,3) and (1,5).
            mPoint1 = New PointD(0, YIntercept)
            mPoint2 = New PointD(1, Slope + YIntercept)
        End Sub
        Public Sub New()
        End Sub

        Public Property Point1() As PointD
            Get
                Return mPoint1
            End Get
            Set(ByVal Value As PointD)
                mPoint1 = Value
            End Set
        End Property
        Public Property Point2() As PointD
            Get
                Return mPoint2
            End Get
            Set(ByVal Value As PointD)
                mPoint2 = Value
            End Set
        End Property
        Public Overridable Property IsSegment() As Boolean
            Get
                Return mblnSegment
            End Get
            Set(ByVal Value As Boolean)
                mblnSegment = Value
            End Set
        End Property

        Public ReadOnly Property Length() As Decimal
            Get
                Return Functions.LineLen(mPoint1, mPoint2)
            End Get
        End Property
        Public ReadOnly Property Gradient() As Decimal
            Get
                Return Functions.Gradient(mPoint1, mPoint2)
            End Get
        End Property

        ''' <summary>
        ''' With Leniancy 0 the test is an exact X comparison. Otherwise the simplified line angle,
        ''' 90 and Leniancy are passed to Functions.AE.
        ''' </summary>
        Public ReadOnly Property IsVertical(ByVal Leniancy As Decimal) As Boolean
            Get
                If Leniancy = 0 Then
                    Return mPoint1.X = mPoint2.X
                Else
                    Dim LineAngle As Angle = Me.Angle
                    LineAngle.Simplify(True)
                    Return Functions.AE(LineAngle.Degrees, 90, Leniancy)
                End If
            End Get
        End Property
        Public ReadOnly Property IsVertical() As Boolean
            Get
                Return mPoint1.X = mPoint2.X
            End Get
        End Property
        Public ReadOnly Property IsHorizontal() As Boolean
            Get
                Return mPoint1.Y = mPoint2.Y
            End Get
        End Property

        ''' <summary>
        ''' Measured from Point1 toward Point2, so swapping the points changes Angle even though the
        ''' = operator treats both orders as the same segment. GetIndicatorSign, Offset and
        ''' GetDivisionPoint all depend on this direction.
        ''' </summary>
        Public ReadOnly Property Angle() As Angle
            Get
                Return Geometry.Angle.BetweenPoints(mPoint1, mPoint2, True)
            End Get
        End Property

        Public ReadOnly Property Midpoint() As PointD
            Get
                ' Average of the two points written as start minus half the difference. Example:
                ' (2,4) and (6,0) give (2 - (-4)/2, 4 - 4/2) = (4,2).
                Dim MidPt As New PointD(mPoint1.X - (mPoint1.X - mPoint2.X) / 2, mPoint1.Y - (mPoint1.Y - mPoint2.Y) / 2)
                Return MidPt
            End Get
        End Property

        ''' <summary>
        ''' The intercept c in y = Gradient * x + c, taken through Point1. Example: Gradient 2 and
        ''' Point1 (1,3) give c = 3 - 2 = 1.
        ''' </summary>
        Public ReadOnly Property FormulaC() As Decimal
            Get
                Return Point1.Y - Gradient * Point1.X
            End Get
        End Property
        ''' <summary>
        ''' A vertical line returns its X for any Y. Otherwise x = (Y - c) / Gradient.
        ''' </summary>
        Public ReadOnly Property FormulaX(Optional ByVal Y As Decimal = 0) As Decimal
            Get
                If mPoint1.X = mPoint2.X Then Return mPoint1.X Else Return (Y - FormulaC) / Gradient
            End Get
        End Property
        ''' <summary>
        ''' Y on the line at the given X. A vertical line returns Point1.Y. X = 0 returns the
        ''' intercept directly. Other X use point-slope form: with Gradient 2 and Point1 (1,3), X =
        ''' 4 gives 2 * 3 + 3 = 9.
        ''' </summary>
        Public ReadOnly Property FormulaY(Optional ByVal X As Decimal = 0) As Decimal
            Get
                If mPoint1.X = mPoint2.X Then
                    Return mPoint1.Y
                ElseIf X = 0 Then
                    Return FormulaC
                Else
                    Return Gradient * (X - mPoint1.X) + mPoint1.Y
                End If
            End Get
        End Property

        ''' <summary>
        ''' Signed differences Point2 minus Point1, so they flip sign when the points are swapped.
        ''' </summary>
        Public ReadOnly Property dX() As Decimal
            Get
                Return mPoint2.X - mPoint1.X
            End Get
        End Property
        Public ReadOnly Property dY() As Decimal
            Get
                Return mPoint2.Y - mPoint1.Y
            End Get
        End Property

        ''' <summary>
        ''' Clips the infinite line to the rectangle's extent and returns it as a segment, since
        ''' New() keeps the segment default. Lines at or below 45 degrees after simplification are
        ''' evaluated at the rectangle's left and right X through FormulaY. Steeper lines are
        ''' evaluated at its top and bottom Y through FormulaX. This keeps FormulaX, which divides
        ''' by Gradient, away from shallow lines. The other coordinate of each end may still fall
        ''' outside the rectangle.
        ''' </summary>
        Public Function FitNonSegmentToRectangle(ByVal Rectangle As RectangleF) As Line
            Dim NewLine As New Line
            Dim LineAngle As Angle = Me.Angle
            LineAngle.Simplify(True)
            If LineAngle.Degrees <= 45 Then
                NewLine.Point1 = New PointD(CDec(Rectangle.Location.X), FormulaY(CDec(Rectangle.Location.X)))
                NewLine.Point2 = New PointD(CDec(Rectangle.Location.X + Rectangle.Width), FormulaY(CDec(Rectangle.Location.X + Rectangle.Width)))
            Else
                NewLine.Point1 = New PointD(FormulaX(CDec(Rectangle.Location.Y)), CDec(Rectangle.Location.Y))
                NewLine.Point2 = New PointD(FormulaX(CDec(Rectangle.Location.Y + Rectangle.Height)), CDec(Rectangle.Location.Y + Rectangle.Height))
            End If
            Return NewLine
        End Function

        Public Shared Operator =(ByVal Line1 As Line, ByVal Line2 As Line) As Boolean
            ' A segment never equals an unbounded line, even with identical points.
            If Line1.IsSegment <> Line2.IsSegment Then
                Return False
            ElseIf Line1.IsSegment AndAlso Line2.IsSegment Then
                ' Segments match in either point order, so (A,B) equals (B,A).
                If Line1.Point1 = Line2.Point1 AndAlso Line1.Point2 = Line2.Point2 Then
                    Return True
                ElseIf Line1.Point1 = Line2.Point2 And Line1.Point2 = Line2.Point1 Then
                    Return True
                Else
                    Return False
                End If
            Else
                ' Unbounded lines match when they are the same line: the same X when both are
                ' vertical, otherwise the same gradient and Y intercept.
                If Line1.IsVertical AndAlso Line2.IsVertical Then
                    If Line1.Point1.X = Line2.Point1.X Then Return True Else Return False
                Else
                    If Not Line1.IsVertical AndAlso Not Line2.IsVertical AndAlso Line1.Gradient = Line2.Gradient AndAlso Line1.FormulaC = Line2.FormulaC Then Return True Else Return False
                End If
            End If
        End Operator
        ''' <summary>
        ''' Defined as the negation of = so the two operators stay consistent.
        ''' </summary>
        Public Shared Operator <>(ByVal Line1 As Line, ByVal Line2 As Line) As Boolean
            Return Not (Line1 = Line2)
        End Operator

        ''' <summary>
        ''' A point is on the line when the line is near vertical and the point's X matches
        ''' Point1's, or when FormulaY at the point's X matches its Y, each judged through
        ''' Functions.AE with Leniancy. Segments then also require the point to lie between the
        ''' endpoints.
        ''' </summary>
        Public Function IntersectsPoint(ByVal Point As PointD, Optional ByVal Leniancy As Decimal = 0) As Boolean Implements IIntersectsPoint.IntersectsPoint
            Dim LineAngle As Angle = Me.Angle
            LineAngle.Simplify(True)
            If (Functions.AE(LineAngle.Degrees, 90, Leniancy) AndAlso Functions.AE(mPoint1.X, Point.X, Leniancy)) OrElse Functions.AE(FormulaY(Point.X), Point.Y, Leniancy) Then
                If Not IsSegment Then Return True Else Return Point.IsBetween(mPoint1, mPoint2, Leniancy)
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' The copy keeps both points and the segment flag.
        ''' </summary>
        Public Overridable Function Clone() As Object Implements ICloneable.Clone
            Return New Line(mPoint1, mPoint2, mblnSegment)
        End Function

        ''' <summary>
        ''' Passes both endpoints to Functions.GetBoundingRectangle. For an unbounded line this
        ''' covers only the two defining points.
        ''' </summary>
        Public ReadOnly Property BoundingRectangle() As RectangleF Implements IBoundingRectangle.BoundingRectangle
            Get
                Dim Points(1) As PointD
                Points(0) = mPoint1
                Points(1) = mPoint2
                Return Functions.GetBoundingRectangle(Points)
            End Get
        End Property

        Public Sub Move(ByVal Shift As PointD) Implements IMoveRotateScaleMirror.Move
            mPoint1 += Shift
            mPoint2 += Shift
        End Sub
        ''' <summary>
        ''' Each endpoint is rotated about the same center, so the line keeps its length.
        ''' </summary>
        Public Sub Rotate(ByVal Center As PointD, ByVal Angle As Angle) Implements IMoveRotateScaleMirror.Rotate
            mPoint1.Rotate(Center, Angle)
            mPoint2.Rotate(Center, Angle)
        End Sub
        ''' <summary>
        ''' In normal mode both endpoints scale about Center, so the length changes by Factor. In
        ''' DistributeMode only the midpoint is scaled, and the whole line is shifted by NewMidpoint
        ''' minus OldMidpoint, so its length and direction stay the same.
        ''' </summary>
        Public Sub Scale(ByVal Center As PointD, ByVal Factor As Decimal, Optional ByVal DistributeMode As Boolean = False) Implements IMoveRotateScaleMirror.Scale
            If Not DistributeMode Then
                mPoint1.Scale(Center, Factor, False)
                mPoint2.Scale(Center, Factor, False)
            Else
                Dim OldMidpoint As PointD = Midpoint
                Dim NewMidpoint As PointD = OldMidpoint
                NewMidpoint.Scale(Center, Factor, False)
                Move(NewMidpoint - OldMidpoint)
            End If
        End Sub
        Public Sub Mirror(ByVal Line As Line) Implements IMoveRotateScaleMirror.Mirror
            mPoint1.Mirror(Line)
            mPoint2.Mirror(Line)
        End Sub

        ''' <summary>
        ''' Vertical and horizontal lines take the shortcut of copying one coordinate from Point.
        ''' Other lines drop a perpendicular from Point, built at Angle plus pi/2 radians, and take
        ''' the first point returned by Intersections.LineLine. For a segment, a foot outside the
        ''' endpoints is replaced by the closer endpoint. Example: segment (0,0)-(10,0) and point
        ''' (15,3) give foot (15,0), which lies outside, so (10,0) is returned.
        ''' </summary>
        Public Function NearestPointTo(ByVal Point As PointD) As PointD Implements INearestPointTo.NearestPointTo
            Dim Nearest As PointD
            If Point1.X = Point2.X Then
                Nearest = New PointD(Point1.X, Point.Y)
            ElseIf Point1.Y = Point2.Y Then
                Nearest = New PointD(Point.X, Point1.Y)
            Else
                Dim PerpLine As New Line(Point, Me.Angle + New Angle(1.5707963267949D, Geometry.Angle.AngleMeasurements.Radians, False), 10, True)
                Dim Intersects As Geometry.Intersections.IntersectionPointList = Geometry.Intersections.Intersections.LineLine(PerpLine, Me, True, 0)
                Nearest = Intersects(0)
            End If

            ' Unbounded lines keep the perpendicular foot wherever it falls.
            If mblnSegment AndAlso Not Nearest.IsBetween(mPoint1, mPoint2, 0) Then
                If Functions.LineLen(Nearest, Point1) < Functions.LineLen(Nearest, Point2) Then Return Point1 Else Return Point2
            Else
                Return Nearest
            End If
        End Function

        ''' <summary>
        ''' Distance equal to Proximity counts as in the vicinity.
        ''' </summary>
        Public Function IsInVicinityOf(ByVal Point As PointD, ByVal Proximity As Decimal) As Boolean Implements IIsInVicinityOf.IsInVicinityOf
            Return Functions.LineLen(NearestPointTo(Point), Point) <= Proximity
        End Function

        ''' <summary>
        ''' Appends a SnapPoint to SnappedPoints for each enabled snap kind whose candidate lies
        ''' within Proximity of Point. Several kinds may add entries in one call, and existing
        ''' entries are left in place. Endpoint and midpoint snaps apply only to segments.
        ''' Perpendicular, tangent and angle snaps need ObjectUnderConstruction to be a Line or
        ''' Circle and are skipped otherwise.
        ''' </summary>
        Public Sub CheckForSnap(ByVal Point As PointD, ByVal Proximity As Single, ByVal SnapTo As SnapTo, ByRef SnappedPoints As MyCollections.TypedArrayList(Of SnapPoint), Optional ByVal ObjectUnderConstruction As Object = Nothing, Optional ByVal Leniancy As Decimal = 0) Implements ISnappable.CheckForSnap
            Dim Distance As Decimal

            If SnapTo(SnapTypes.Endpoint) AndAlso mblnSegment Then
                Distance = Functions.LineLen(Point, mPoint1)
                If Distance <= Proximity Then SnappedPoints.Add(New SnapPoint(SnapTypes.Endpoint, mPoint1, Distance, Me))
                Distance = Functions.LineLen(Point, mPoint2)
                If Distance <= Proximity Then SnappedPoints.Add(New SnapPoint(SnapTypes.Endpoint, mPoint2, Distance, Me))
            End If

            If SnapTo(SnapTypes.Midpoint) AndAlso mblnSegment Then
                Dim MidPt As PointD = Midpoint
                Distance = Functions.LineLen(Point, MidPt)
                If Distance <= Proximity Then SnappedPoints.Add(New SnapPoint(SnapTypes.Midpoint, MidPt, Distance, Me))
            End If

            If SnapTo(SnapTypes.Nearest) Then
                Dim Nearest As PointD = NearestPointTo(Point)
                Distance = Functions.LineLen(Point, Nearest)
                If Distance <= Proximity Then SnappedPoints.Add(New SnapPoint(SnapTypes.Nearest, Nearest, Distance, Me))
            End If

            If SnapTo(SnapTypes.Perpendicular) Then
                If TypeOf ObjectUnderConstruction Is Line Then
                    ' An unbounded line through the start of the line being drawn, at right angles
                    ' to this line. Where it meets this line is the foot of the perpendicular.
                    Dim PerpLine As New Line(CType(ObjectUnderConstruction, Line).Point1, Me.Angle + New Angle(90, Geometry.Angle.AngleMeasurements.Degrees, False), 10, True)
                    PerpLine.IsSegment = False
                    Dim PerpIntersects As Geometry.Intersections.IntersectionPointList = Geometry.Intersections.Intersections.LineLine(Me, PerpLine, False, Leniancy)
                    ' A foot that Functions.AE matches with the starting point itself is not
                    ' offered, since it would give a zero-length perpendicular.
                    If PerpIntersects.Count <> 0 AndAlso Not Functions.AE(PerpIntersects(0), PerpLine.Point1, Leniancy) Then
                        Distance = Functions.LineLen(Point, PerpIntersects(0))
                        If Distance <= Proximity Then SnappedPoints.Add(New SnapPoint(SnapTypes.Perpendicular, PerpIntersects(0), Distance, Me))
                    End If
                End If
            End If

            If SnapTo(SnapTypes.Tangent) Then
                If TypeOf ObjectUnderConstruction Is Circle Then
                    ' A circle centred at the foot of the perpendicular from its center touches
                    ' this line exactly there. So the perpendicular from the circle's center gives
                    ' the tangent point.
                    Dim TangentLine As New Line(CType(ObjectUnderConstruction, Circle).Center, Me.Angle + New Angle(90, Geometry.Angle.AngleMeasurements.Degrees, False), 10, True)
                    TangentLine.IsSegment = False
                    Dim TangentIntersects As Geometry.Intersections.IntersectionPointList = Geometry.Intersections.Intersections.LineLine(Me, TangentLine, False, Leniancy)
                    If TangentIntersects.Count <> 0 AndAlso Not Functions.AE(TangentIntersects(0), TangentLine.Point1, Leniancy) Then
                        Distance = Functions.LineLen(Point, TangentIntersects(0))
                        If Distance <= Proximity Then SnappedPoints.Add(New SnapPoint(SnapTypes.Tangent, TangentIntersects(0), Distance, Me))
                    End If
                End If
            End If

            If SnapTo(SnapTypes.Angle) Then
                If TypeOf ObjectUnderConstruction Is Line Then
                    ' Tries a line from the construction line's start at this line's angle plus
                    ' AngleSetting. With the default 45 degrees, this finds where a 45-degree ray
                    ' would meet this line.
                    Dim AngleLine As New Line(CType(ObjectUnderConstruction, Line).Point1, Me.Angle + SnapTo.AngleSetting, 10, True)
                    AngleLine.IsSegment = False
                    Dim AngleIntersects As Geometry.Intersections.IntersectionPointList = Geometry.Intersections.Intersections.LineLine(Me, AngleLine, False, Leniancy)
                    ' Infinite intersections mean the ray lies along this line, so the cursor's
                    ' nearest point on this line is offered instead.
                    If AngleIntersects.InfiniteIntersections Then
                        Dim NearestOnLine As PointD = NearestPointTo(Point)
                        Distance = Functions.LineLen(Point, NearestOnLine)
                        If Distance <= Proximity Then SnappedPoints.Add(New SnapPoint(SnapTypes.Angle, NearestOnLine, Distance, Me))
                    ElseIf AngleIntersects.Count <> 0 AndAlso Not Functions.AE(AngleIntersects(0), AngleLine.Point1, Leniancy) Then
                        Distance = Functions.LineLen(Point, AngleIntersects(0))
                        If Distance <= Proximity Then SnappedPoints.Add(New SnapPoint(SnapTypes.Angle, AngleIntersects(0), Distance, Me))
                        ' The mirror direction, angle minus AngleSetting, is tried only after the
                        ' plus direction produced a usable intersection. Both hits can be added.
                        AngleLine = New Line(CType(ObjectUnderConstruction, Line).Point1, Me.Angle - SnapTo.AngleSetting, 10, True)
                        AngleLine.IsSegment = False
                        AngleIntersects = Geometry.Intersections.Intersections.LineLine(Me, AngleLine, False, Leniancy)
                        If AngleIntersects.Count <> 0 Then
                            Distance = Functions.LineLen(Point, AngleIntersects(0))
                            If Distance <= Proximity Then SnappedPoints.Add(New SnapPoint(SnapTypes.Angle, AngleIntersects(0), Distance, Me))
                        End If
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' A segment with both endpoints inside counts as contained. With
        ''' ReturnTrueEvenIfOnlyContainsPart, any intersection with one of the four edges, including
        ''' overlap along one, also counts. Unbounded lines can only pass through the edge tests.
        ''' </summary>
        Public Function RectangleContains(ByVal Rectangle As RectangleF, Optional ByVal ReturnTrueEvenIfOnlyContainsPart As Boolean = False, Optional ByVal Leniancy As Decimal = 0) As Boolean Implements IRectangleContains.RectangleContains
            If mblnSegment AndAlso Rectangle.Contains(CType(mPoint1, PointF)) AndAlso Rectangle.Contains(CType(mPoint2, PointF)) Then
                Return True
            Else
                If ReturnTrueEvenIfOnlyContainsPart Then
                    Dim Intersects As Geometry.Intersections.IntersectionPointList

                    ' Two edges start at Location with angles 0 and 90 and lengths Width and
                    ' Height. The other two start at the opposite corner with angles 180 and -90,
                    ' so the four segments together trace the rectangle's border.
                    Intersects = Geometry.Intersections.Intersections.LineLine(Me, New Line(CType(Rectangle.Location, PointD), New Angle(0, Geometry.Angle.AngleMeasurements.Degrees, False), CDec(Rectangle.Width), True), False, Leniancy)
                    If Intersects.Count <> 0 OrElse Intersects.InfiniteIntersections Then Return True

                    Intersects = Geometry.Intersections.Intersections.LineLine(Me, New Line(CType(Rectangle.Location, PointD), New Angle(90, Geometry.Angle.AngleMeasurements.Degrees, False), CDec(Rectangle.Height), True), False, Leniancy)
                    If Intersects.Count <> 0 OrElse Intersects.InfiniteIntersections Then Return True

                    Dim FarCorner As New PointD(CDec(Rectangle.Location.X + Rectangle.Width), CDec(Rectangle.Location.Y + Rectangle.Height))
                    Intersects = Geometry.Intersections.Intersections.LineLine(Me, New Line(FarCorner, New Angle(180, Geometry.Angle.AngleMeasurements.Degrees, False), CDec(Rectangle.Width), True), False, Leniancy)
                    If Intersects.Count <> 0 OrElse Intersects.InfiniteIntersections Then Return True

                    FarCorner = New PointD(CDec(Rectangle.Location.X + Rectangle.Width), CDec(Rectangle.Location.Y + Rectangle.Height))
                    Intersects = Geometry.Intersections.Intersections.LineLine(Me, New Line(FarCorner, New Angle(-90, Geometry.Angle.AngleMeasurements.Degrees, False), CDec(Rectangle.Height), True), False, Leniancy)
                    If Intersects.Count <> 0 OrElse Intersects.InfiniteIntersections Then Return True
                End If
                Return False
            End If
        End Function

        ''' <summary>
        ''' Tells which side of the directed line IndicatorPoint is on. It uses the angle from
        ''' Point1 to the point minus the line's own angle, after Simplify(False). A relative angle
        ''' of 0 or 180 returns 0 (on the line), under 180 returns 1 and above 180 returns -1; for
        ''' example 90 gives 1 and 270 gives -1. Swapping Point1 and Point2 flips the sign.
        ''' </summary>
        Public Function GetIndicatorSign(ByVal IndicatorPoint As PointD, Optional ByVal Leniancy As Decimal = 0) As Short Implements IIndicatorSign.GetIndicatorSign
            Dim RelativeAngle As Angle = Geometry.Angle.BetweenPoints(mPoint1, IndicatorPoint, True) - Me.Angle
            RelativeAngle.Simplify(False)
            If RelativeAngle.Degrees = 0 OrElse RelativeAngle.Degrees = 180 Then
                Return 0
            ElseIf RelativeAngle.Degrees < 180 Then
                Return 1
            Else
                Return -1
            End If
        End Function

        Public Sub Offset(ByVal SignedDistance As Decimal) Implements IOffsettable.Offset
            ' Shifts the whole line along the direction 90 degrees from its angle. A negative
            ' SignedDistance moves it to the opposite side, and the line's length and direction
            ' are unchanged.
            Move(PointD.ByStartAngleLength(New PointD(0, 0), Me.Angle + Geometry.Angle.D(90, False), SignedDistance))
        End Sub

        ''' <summary>
        ''' Index 0 and 1 are the endpoints as deformation grips; index 2 is the midpoint as a move
        ''' grip. This matches GripCount of 3.
        ''' </summary>
        Public ReadOnly Property Grip(ByVal Index As Integer) As Geometry.GripEditing.Grip Implements IGrippable.Grip
            Get
                If Index = 0 Then
                    Return New Geometry.GripEditing.Grip(Me, Index, mPoint1, Geometry.GripEditing.GripTypes.Deformation)
                ElseIf Index = 1 Then
                    Return New Geometry.GripEditing.Grip(Me, Index, mPoint2, Geometry.GripEditing.GripTypes.Deformation)
                ElseIf Index = 2 Then
                    Return New Geometry.GripEditing.Grip(Me, Index, Midpoint, Geometry.GripEditing.GripTypes.Move)
                Else
                    Throw New ArgumentException("Index is out of range.")
                End If
            End Get
        End Property

        Public ReadOnly Property GripCount() As Integer Implements IGrippable.GripCount
            Get
                Return 3
            End Get
        End Property

        Public Sub SetGripLocation(ByVal Index As Integer, ByVal Location As PointD, Optional ByVal Leniancy As Decimal = 0) Implements IGrippable.SetGripLocation
            If Index = 0 Then
                mPoint1 = Location
            ElseIf Index = 1 Then
                mPoint2 = Location
            ElseIf Index = 2 Then
                ' Dragging the midpoint grip shifts the whole line so its midpoint lands on
                ' Location, with no change to length or direction.
                Move(Location - Midpoint)
            Else
                Throw New ArgumentException("Index is out of range.")
            End If
        End Sub

        ''' <summary>
        ''' Arguments are checked first by the shared helper. The point then sits DivisionPoint
        ''' equal steps of Length / Divisions from Point1 along the line's direction. Example:
        ''' Length 10, Divisions 4 and DivisionPoint 3 give a point 7.5 from Point1.
        ''' </summary>
        Public Function GetDivisionPoint(ByVal Divisions As Integer, ByVal DivisionPoint As Integer) As PointD Implements IDivideable.GetDivisionPoint
            IDividableHelpers.CheckForGetDivisionPointArgumentErrors(Divisions, DivisionPoint, FormsClosedLoop())
            Dim DivisionLength As Decimal = Length / Divisions
            Dim DivPoint As PointD = PointD.ByStartAngleLength(mPoint1, Me.Angle, DivisionLength * DivisionPoint)
            Return DivPoint
        End Function

        ''' <summary>
        ''' A line is open, so division points run from Point1 toward Point2 rather than wrapping
        ''' around.
        ''' </summary>
        Public Function FormsClosedLoop() As Boolean Implements IDivideable.FormsClosedLoop
            Return False
        End Function

        Public ReadOnly Property DXFData() As String Implements ImportExport.DXF.IDXF.DXFData
            Get
                Dim Data As String = ""
                ' Group codes 10 and 20 hold the start X and Y, and 11 and 21 hold the end.
                ' Each code line comes before its value. Values are written in the invariant
                ' culture's number format.
                Data &= " 0" & vbCrLf
                ' The entity name comes from DXFEntityName, so the "LINE" text lives in one place.
                Data = Data & DXFEntityName & vbCrLf
                Data &= " 10" & vbCrLf
                Data = Data & mPoint1.X.ToString(System.Globalization.CultureInfo.InvariantCulture) & vbCrLf
                Data &= " 20" & vbCrLf
                Data = Data & mPoint1.Y.ToString(System.Globalization.CultureInfo.InvariantCulture) & vbCrLf
                Data &= " 11" & vbCrLf
                Data = Data & mPoint2.X.ToString(System.Globalization.CultureInfo.InvariantCulture) & vbCrLf
                Data &= " 21" & vbCrLf
                Data = Data & mPoint2.Y.ToString(System.Globalization.CultureInfo.InvariantCulture) & vbCrLf
                Return Data
            End Get
        End Property

        Public ReadOnly Property DXFEntityName() As String Implements ImportExport.DXF.IDXF.DXFEntityName
            Get
                Return "LINE"
            End Get
        End Property

        Public ReadOnly Property HPGLCommands(Optional ByVal ScaleFactor As Integer = 40) As String Implements ImportExport.HPGL.IHPGL.HPGLCommands
            Get
                Dim Commands As String = ""
                ' PU lifts the pen and moves it to Point1, and PD draws to Point2. Coordinates are
                ' multiplied by ScaleFactor and converted to Double before invariant formatting.
                ' Example: X = 2.5 with the default 40 is written as 100.
                Commands = Commands & "PU" & CDbl(mPoint1.X * ScaleFactor).ToString(System.Globalization.CultureInfo.InvariantCulture) & " " & CDbl(mPoint1.Y * ScaleFactor).ToString(System.Globalization.CultureInfo.InvariantCulture) & vbCrLf
                Commands = Commands & "PD" & CDbl(mPoint2.X * ScaleFactor).ToString(System.Globalization.CultureInfo.InvariantCulture) & " " & CDbl(mPoint2.Y * ScaleFactor).ToString(System.Globalization.CultureInfo.InvariantCulture) & vbCrLf
                Return Commands
            End Get
        End Property

        ''' <summary>
        ''' Returns the two tangent segments from Point to the circle, each ending at its tangent
        ''' point. A point inside or on the circle gets an empty array.
        ''' </summary>
        Public Shared Function ByPointCircle(ByVal Point As PointD, ByVal Circle As CircleArcBase) As Line()
            Dim CenterToPoint As Angle
            Dim OffsetAngle As Angle
            Dim Lines(-1) As Line
            If Functions.LineLen(Point, Circle.Center) <= Circle.Radius Then
                Return Lines
            Else
                Dim RightAngle As Angle = Geometry.Angle.D(90, False)
                ' At the tangent point the radius meets the tangent line at a right angle, so the
                ' angle at Point is asin(r/d). The angle at the center is then 90 degrees minus
                ' that. Example: r = 5 and d = 10 give asin 0.5 = 30 degrees and an offset of 60
                ' degrees.
                Dim TangentAngle As New Angle(CDec(Math.Asin(CDbl(Circle.Radius / Functions.LineLen(Circle.Center, Point)))), Geometry.Angle.AngleMeasurements.Radians, False)
                OffsetAngle = RightAngle - TangentAngle
                CenterToPoint = Geometry.Angle.BetweenPoints(Circle.Center, Point, True)
                ReDim Lines(1)
                ' The two tangent points lie at the center-to-point direction plus and minus the
                ' offset, each at one radius from the center.
                Lines(0) = New Line(Point, PointD.ByStartAngleLength(Circle.Center, CenterToPoint + OffsetAngle, Circle.Radius), True)
                Lines(1) = New Line(Point, PointD.ByStartAngleLength(Circle.Center, CenterToPoint - OffsetAngle, Circle.Radius), True)
                Return Lines
            End If
        End Function
    End Class

#End Region

#End Region

End Namespace


#End Region

#Region " Geometry.Objects.Handlers "

Namespace Objects.Handlers

#Region " Geometry.Objects.Handlers.Snaps "

    Namespace Snap
        ''' <summary>
        ''' A single snap candidate: its kind, location, distance from the cursor and the object
        ''' that produced it. Line.CheckForSnap passes itself as Owner. Sorting a list of these with
        ''' CompareTo puts the preferred candidate first.
        ''' </summary>
        Public Class SnapPoint
            Implements IComparable

            Public Type As SnapTypes
            Public Point As PointD
            Public Distance As Decimal
            Public Owner As Object = Nothing
            Public DuplicateOwners As New ArrayList

            Public Sub New(ByVal nType As SnapTypes, ByVal nPoint As PointD, ByVal nDistance As Decimal, Optional ByVal nOwner As Object = Nothing)
                MyBase.New()
                Type = nType
                Point = nPoint
                Distance = nDistance
                Owner = nOwner
            End Sub
            Public Sub New()
                MyBase.New()
            End Sub

            ''' <summary>
            ''' Lower category sorts first. Within a category, the smaller Distance sorts first and
            ''' equal distances compare as 0. Example: an Endpoint 8 units away sorts ahead of a
            ''' Nearest point 1 unit away, because category 1 comes before category 4.
            ''' </summary>
            Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
                If TypeOf obj Is SnapPoint Then
                    Dim sp As SnapPoint = obj
                    Dim ObjCategory As Integer = CompareTo_GetCategory(sp.Type)
                    Dim thisCategory As Integer = CompareTo_GetCategory(Type)
                    ' If they aren't in the same category, just sort by category.
                    If ObjCategory = thisCategory Then
                        If sp.Distance = Distance Then Return 0
                        If sp.Distance < Distance Then Return 1 Else Return -1
                    Else
                        If ObjCategory < thisCategory Then Return 1 Else Return -1
                    End If
                Else
                    Throw New ArgumentException("Object is not a SnapPoint")
                End If
            End Function

            ''' <summary>
            ''' Point-like kinds and Tangent form category 1, Intersection 2, Parallel,
            ''' Perpendicular and Angle 3, and Nearest 4. The test is by exact equality, so any
            ''' other value, including combined flags, falls through to the function's default 0 and
            ''' sorts ahead of all of them.
            ''' </summary>
            Private Function CompareTo_GetCategory(ByVal Type As SnapTypes) As Integer
                If Type = SnapTypes.Endpoint Or Type = SnapTypes.Midpoint Or Type = SnapTypes.Center Or Type = SnapTypes.Node Or Type = SnapTypes.Quadrant Or Type = SnapTypes.Tangent Then
                    Return 1
                ElseIf Type = SnapTypes.Intersection Then
                    Return 2
                ElseIf Type = SnapTypes.Parallel Or Type = SnapTypes.Perpendicular Or Type = SnapTypes.Angle Then
                    Return 3
                ElseIf Type = SnapTypes.Nearest Then
                    Return 4
                End If
            End Function
        End Class

        ''' <summary>
        ''' Pairs an object with a RelativeObjectTypes tag describing its role; it has no behavior
        ''' of its own.
        ''' </summary>
        Public Class RelativeObject
            Public RelativeObject As Object
            Public Type As RelativeObjectTypes
            Public Sub New(ByVal nRelativeObject As Object, ByVal nType As RelativeObjectTypes)
                MyBase.New()
                RelativeObject = nRelativeObject
                Type = nType
            End Sub
        End Class
    End Namespace
#End Region

End Namespace

#End Region

#End Region
