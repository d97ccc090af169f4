' Circle adds to the center/radius state it inherits from CircleArcBase: edge coordinates, area
' and circumference, exact equality, rectangle hit testing, two editing grips, equal-angle
' division points, and DXF and HPGL text export. All members read or write only the inherited
' Center and Radius, so grip edits and base transforms show up at once in every derived value. The
' shared By… functions build circles of a given radius that touch two lines or circles. They
' offset copies of the inputs by that radius on both sides, intersect the offsets, and use each
' intersection point as a new center.
Imports Geometry.Objects.Handlers.Snap
Imports Geometry.ImportExport.DXF
Imports Geometry.ImportExport.HPGL
Imports Geometry.ImportExport
Imports Geometry.GripEditing
Imports Geometry.Intersections

Namespace Objects
<Serializable()>
Public Class Circle 'Childclass of CircleArcBase
    Inherits CircleArcBase
    Implements IRectangleContains
    Implements IDXF
    Implements IHPGL
    Implements IGrippable
    Implements IDivideable

    '=====================================================================
    'Inheritance
    '=====================================================================
#Region "Inheritance"
    'CircleArcBase
    '    IMoveRotateScaleMirror
    '    INearestPointTo
    '    Circle
    '        IRectangleContains
    '        IDXF
    '        IHPGL
    '        IGrippable
    '        IDivideable
    '    CircleArcBase

#End Region

#Region "Circle"
    'Line Circle 
#End Region
    ''' <summary>Gets the Left Side of the Circle</summary>
    Public ReadOnly Property Left() As Decimal
        Get
            ' Reads Center and Radius directly, so with center (5,3) and radius 2 the edges are
            ' Left 3, Right 7, Top 1 and Bottom 5. Top is the smaller Y, matching the Y origin of
            ' BoundingRectangle.
            Return Me.Center.X - Me.Radius
        End Get
    End Property

    ''' <summary>Gets the top of the Circle</summary>
    Public ReadOnly Property Top() As Decimal
        Get
            Return Me.Center.Y - Me.Radius
        End Get
    End Property

    ''' <summary>Gets the right Side of the Circle</summary>
    Public ReadOnly Property Right() As Decimal
        Get
            Return Me.Center.X + Me.Radius
        End Get
    End Property

    ''' <summary>Gets the Bottom side of the circle</summary>
    Public ReadOnly Property Bottom() As Decimal
        Get
            Return Me.Center.Y + Me.Radius
        End Get
    End Property

#Region "Properties"
    ''' <summary>
    ''' Gets the Area of the Circle
    ''' </summary>
    ''' <returns>Area as Decimal</returns>
    ''' <remarks></remarks>
    Public Overridable ReadOnly Property Area() As Decimal
        Get
            ' The square is computed in Double and converted back to Decimal, so radius 2 gives
            ' about 12.566.
            Return CDec(Math.PI * Me.Radius ^ 2)
        End Get
    End Property

    ''' <summary>
    ''' Gets the circumference of the Circle
    ''' </summary>
    ''' <returns></returns>
    Public Overridable ReadOnly Property Circumference() As Decimal
        Get
            ' Math.PI makes the product a Double, which is implicitly narrowed to Decimal on
            ' return; radius 2 gives about 12.566.
            Return 2 * Math.PI * Me.Radius
        End Get
    End Property
#End Region

    '=====================================================================
    'Constructors
    '=====================================================================
#Region "Constructors"
    ''' <summary>
    ''' The base constructor assigns the radius field directly rather than through the Radius
    ''' setter, so the value is stored exactly as passed, sign included.
    ''' </summary>
    Public Sub New(ByVal nCenter As PointD, ByVal nRadius As Decimal)
        MyBase.New(nCenter, nRadius)
    End Sub
    ''' <summary>
    ''' The base intersects the perpendicular bisectors of the point pairs to find the center and
    ''' throws when they do not meet, for example when the three points are collinear.
    ''' </summary>
    Public Sub New(ByVal Point1 As PointD, ByVal Point2 As PointD, ByVal Point3 As PointD, Optional ByVal Leniancy As Decimal = 0)
        MyBase.New(Point1, Point2, Point3, Leniancy)
    End Sub
    ''' <summary>
    ''' Leaves Center at its default and Radius at zero until they are assigned.
    ''' </summary>
    Sub New()
        'Leave empty
    End Sub
#End Region
    '=====================================================================
    'Operators
    '=====================================================================
#Region "Operators"
    ''' <summary>
    ''' Tests for Equivalence between two circles
    ''' </summary>
    ''' <param name="Circle1">First circle to compare</param>
    ''' <param name="Circle2">Second circle to compare</param>
    ''' <returns>True when Center point and radius are equal</returns>
    Public Shared Operator =(ByVal Circle1 As Circle, ByVal Circle2 As Circle) As Boolean
        ' Compares exactly, with no leniancy, and reads members of both operands, so neither may
        ' be Nothing.
        Return (Circle1.Center = Circle2.Center AndAlso Circle1.Radius = Circle2.Radius)
    End Operator

    ''' <summary>
    ''' Tests If two circles are different
    ''' </summary>
    ''' <param name="Circle1">First circle to compare</param>
    ''' <param name="Circle2">Second circle to compare</param>
    ''' <returns>True when Center point or radius are different</returns>
    Public Shared Operator <>(ByVal Circle1 As Circle, ByVal Circle2 As Circle) As Boolean
        ' Defined through the = operator, so the two can never disagree.
        Return Not (Circle1 = Circle2)
    End Operator
#End Region
    '=====================================================================
    'Methods
    '=====================================================================
#Region "Methods"
    '===========================================================================================
    'IRectangleContains
    '===========================================================================================
    ''' <summary>
    ''' Checks if the Object is inside the provided Rectangle
    ''' </summary>
    ''' <param name="Rectangle">Rectangle M<see cref="System.Drawing.Rectangle">System.Drawing.Rectangle</see></param>
    ''' <param name="ReturnTrueEvenIfOnlyContainsPart">Returns true even when the left side is outside of the window</param>
    ''' <param name="Leniancy">Defines the Leniancy to (for eq ensure that the circle doens't overlap the line)</param>
    ''' <returns>True if object is in Rectangle M<see cref="System.Drawing.Rectangle">System.Drawing.Rectangle</see> otherwise False</returns>
    ''' <remarks></remarks>
    Public Overridable Function RectangleContains(ByVal Rectangle As System.Drawing.RectangleF, Optional ByVal ReturnTrueEvenIfOnlyContainsPart As Boolean = False _
            , Optional ByVal Leniancy As Decimal = 0) As Boolean _
        Implements IRectangleContains.RectangleContains
        'Helper Variables
        Dim p As IntersectionPointList 'Temporarily holds the calculated Intersectionpoints
        Dim PointDtmp As PointD
        Dim AngleTmp As Angle
        '"Normal" Behavior
        If Rectangle.Contains(Me.BoundingRectangle) Then Return True
        '"Special" Behavior
        If ReturnTrueEvenIfOnlyContainsPart Then
            'Line from Left side of Rectangle
            AngleTmp = New Angle(0, Angle.AngleMeasurements.Degrees, False)
            ' The first edge starts at the rectangle's location and runs at angle 0 for the
            ' rectangle's width.
            p = Geometry.Intersections.Intersections.LineCircle(New Line(CType(Rectangle.Location, PointD), AngleTmp, Rectangle.Width, True), Me, Leniancy, False)
            ' Any crossing or coincident overlap with an edge counts as partial containment; the
            ' remaining edges are then skipped.
            If p.Count <> 0 OrElse p.InfiniteIntersections Then Return True
            'Line from Top side of Rectangle
            AngleTmp = New Angle(90, Angle.AngleMeasurements.Degrees, False)
            ' The second edge starts at the same corner and runs at 90 degrees for the height.
            p = Geometry.Intersections.Intersections.LineCircle(New Line(CType(Rectangle.Location, PointD), AngleTmp, Rectangle.Height, True), Me, Leniancy, False)
            If p.Count <> 0 OrElse p.InfiniteIntersections Then Return True
            'Line from Right side of Rectangle
            PointDtmp = New PointD(Rectangle.Location.X + Rectangle.Width, Rectangle.Location.Y + Rectangle.Height)
            AngleTmp = New Angle(180, Angle.AngleMeasurements.Degrees, False)
            ' Runs back at 180 degrees over the width, closing the side parallel to the first
            ' edge.
            p = Geometry.Intersections.Intersections.LineCircle(New Line(PointDtmp, AngleTmp, Rectangle.Width, True), Me, Leniancy, False)
            If p.Count <> 0 OrElse p.InfiniteIntersections Then Return True
            'Line from Bottom side of Rectangle
            PointDtmp = New PointD(Rectangle.Location.X + Rectangle.Width, Rectangle.Location.Y + Rectangle.Height)
            AngleTmp = New Angle(-90, Angle.AngleMeasurements.Degrees, False)
            ' Runs at -90 degrees over the height, closing the last side.
            p = Geometry.Intersections.Intersections.LineCircle(New Line(PointDtmp, AngleTmp, Rectangle.Height, True), Me, Leniancy, False)
            If p.Count <> 0 OrElse p.InfiniteIntersections Then Return True
        End If

        ' Reached when the bounding box is not fully inside and partial mode either is off or
        ' found no edge crossing.
        Return False
    End Function


    '===========================================================================================
    'IGrippable
    '===========================================================================================
    'Returns the Grip specified by Index except for boundary checking
    Public ReadOnly Property Grip(ByVal Index As Integer) As GripEditing.Grip Implements IGrippable.Grip
        Get
            ' Grip 0 is the center and moves the whole circle.
            If Index = 0 Then
                Return New Grip(Me, Index, Me.Center, GripTypes.Move)
            ElseIf Index = 1 Then
                ' Grip 1 sits on the rim at angle 0, so center (1,1) with radius 2 puts it at
                ' (3,1).
                Return New Grip(Me, Index, PointD.ByStartAngleLength(Me.Center, New Angle(0), Me.Radius), GripTypes.Deformation)
            Else
                ' Only indices 0 and 1 exist, which matches GripCount.
                Throw New ArgumentException("Index is out of range.")
            End If
        End Get
    End Property

    ''' <summary>
    ''' Gets the amount of Grips
    ''' </summary>
    Public ReadOnly Property GripCount() As Integer Implements IGrippable.GripCount
        Get
            ' Must agree with the indices that Grip and SetGripLocation accept.
            Return 2
        End Get
    End Property


    'Sets the location of the Grip to the provided Location and deforms the object appropriately (IGrippable)
    Public Sub SetGripLocation(ByVal Index As Integer, ByVal Location As PointD, Optional ByVal Leniancy As Decimal = 0) Implements IGrippable.SetGripLocation
        ' Moving the center keeps the radius.
        If Index = 0 Then
            Me.Center = Location
        ElseIf Index = 1 Then
            ' The radius becomes the distance from the center to the dropped point, wherever that
            ' point lies. The grip then reappears at angle 0, not at the dropped point.
            Me.Radius = Functions.LineLen(Me.Center, Location)
        Else
            ' Same index rule as Grip.
            Throw New ArgumentException("Index is out of range.")
        End If
    End Sub

    '===========================================================================================
    'IDivideable
    '===========================================================================================
    'Returns a division point (default) on the provided object, the division point number may range from 0 to Divisions - 1 (IDividable)
    Public Function GetDivisionPoint(ByVal Divisions As Integer, ByVal DivisionPoint As Integer) As PointD Implements IDivideable.GetDivisionPoint
        ' Validates the arguments first, passing closed-loop True because a full circle has no end
        ' point.
        IDividableHelpers.CheckForGetDivisionPointArgumentErrors(Divisions, DivisionPoint, Me.FormsClosedLoop)

        ' The step is 360/Divisions degrees, so four divisions give 90 degrees.
        Dim Angle As Angle = Angle.D(360 / Divisions, False)
        ' DivisionPoint 3 of 4 lies at 270 degrees on the rim, and DivisionPoint 0 coincides with
        ' grip 1.
        Dim NewPoint As PointD = PointD.ByStartAngleLength(Me.Center, Angle * DivisionPoint, Me.Radius)

        Return NewPoint
    End Function


    'Implements IDivideable.FormsClosedLoop
    Public Function FormsClosedLoop() As Boolean Implements IDivideable.FormsClosedLoop
        ' A full circle always closes on itself.
        Return True
    End Function

    '===========================================================================================
    'IDXF
    '===========================================================================================
    'Returns the name of the Entity (DXF IDXF)
    Public Overridable ReadOnly Property DXFEntityName() As String Implements ImportExport.DXF.IDXF.DXFEntityName
        Get
            ' Also written into DXFData, so an override changes the entity type that is exported.
            Return "CIRCLE"
        End Get
    End Property

    'Returns the string that will be used in the dxf file
    Public Overridable ReadOnly Property DXFData() As String Implements ImportExport.DXF.IDXF.DXFData
        Get
            ' Builds DXF group-code/value pairs, each on its own CRLF-terminated line.
            Dim s As String = ""
            ' Group code 0 introduces the entity type written on the next line.
            s &= " 0" + Chr(13) + Chr(10)
            s &= DXFEntityName + Chr(13) + Chr(10)
            ' Group codes 10 and 20 carry the center X and Y.
            s &= " 10" + Chr(13) + Chr(10)
            ' The invariant culture keeps the decimal separator a period whatever the machine's
            ' locale is.
            s &= Me.Center.X.ToString(System.Globalization.CultureInfo.InvariantCulture) & Chr(13) + Chr(10)
            s &= " 20" + Chr(13) + Chr(10)
            s &= Me.Center.Y.ToString(System.Globalization.CultureInfo.InvariantCulture) & Chr(13) + Chr(10)
            ' Group code 40 carries the radius.
            s &= " 40" + Chr(13) + Chr(10)
            s &= Me.Radius.ToString(System.Globalization.CultureInfo.InvariantCulture) & Chr(13) + Chr(10)
            Return s
        End Get
    End Property

    '===========================================================================================
    'IHPGL
    '===========================================================================================
    'Returns the HPGL Commands needed in order to draw the Object
    Public Overridable ReadOnly Property HPGLCommands(Optional ByVal ScaleFactor As Integer = 40) As String Implements ImportExport.HPGL.IHPGL.HPGLCommands
        Get
            Dim s As String = ""
            ' PU lifts the pen and moves to the scaled center; with the default factor 40, center
            ' (2,3) becomes 80 120.
            s &= "PU" & (Me.Center.X * ScaleFactor).ToString(System.Globalization.CultureInfo.InvariantCulture) & " " & (Me.Center.Y * ScaleFactor).ToString(System.Globalization.CultureInfo.InvariantCulture) & Chr(13) + Chr(10)
            ' CI draws a circle of the scaled radius around the current pen position, so radius
            ' 1.5 becomes 60.
            s &= "CI" & (Me.Radius * ScaleFactor).ToString(System.Globalization.CultureInfo.InvariantCulture) & " " & " " & Chr(13) + Chr(10)
            Return s
        End Get
    End Property


    '===========================================================================================
    'Methods
    '===========================================================================================
    Public Shared Function ByLineLineRadius(ByVal Line1 As Line, ByVal Line2 As Line, ByVal Radius As Decimal, Optional ByVal Leniancy As Decimal = 0, Optional ByVal TreatSegmentsAsFullLines As Boolean = False) As Circle()
        'Helper Variables
        Dim Circles As Circle()
        Dim tmpSegments() As Line
        Dim tmpPoints As IntersectionPointList
        Dim tmpAngle As Angle
        'Initialize Variables
        Circles = New Circle() {}
        ' Takes the angle between the lines and normalizes it before comparison.
        tmpAngle = Line1.Angle - Line2.Angle
        tmpAngle.Simplify(False)
        ' Parallel or antiparallel lines, within leniancy, have parallel offsets that never meet,
        ' so an empty array is returned.
        If AE(tmpAngle.Degrees, 0, Leniancy) OrElse AE(tmpAngle.Degrees, 180, Leniancy) Then Return Circles
        ' Each line is copied and offset by the radius to both sides. Any center at distance
        ' Radius from a line lies on one of that line's two offsets.
        ReDim tmpSegments(3)
        tmpSegments(0) = Line1.Clone
        tmpSegments(0).Offset(Radius)
        tmpSegments(1) = Line1.Clone
        tmpSegments(1).Offset(Radius * -1)
        tmpSegments(2) = Line2.Clone
        tmpSegments(2).Offset(Radius)
        tmpSegments(3) = Line2.Clone
        tmpSegments(3).Offset(Radius * -1)

        ' Pairs each offset of Line1 with each offset of Line2, giving up to four centers.
        For i As Integer = 0 To 1
            For j As Integer = 2 To 3
                ' When TreatSegmentsAsFullLines is False, the offsets are treated as segments, so
                ' pairs that do not overlap yield no center.
                tmpPoints = Geometry.Intersections.Intersections.LineLine(tmpSegments(i), tmpSegments(j), TreatSegmentsAsFullLines, Leniancy)
                If tmpPoints.Count <> 0 Then
                    ' The array starts empty, with UBound -1, and grows by one slot for each hit.
                    ReDim Preserve Circles(UBound(Circles) + 1)
                    ' Only the first intersection point of each pair is used.
                    Circles(UBound(Circles)) = New Circle(tmpPoints(0), Radius)
                End If
            Next
        Next

        ' Empty when no offset pair meets.
        Return Circles
    End Function

    ''' <summary>
    ''' Circle1 and Circle2 may be any CircleArcBase; only their centers and radii are used here.
    ''' </summary>
    Public Shared Function ByCircleCircleRadius(ByVal Circle1 As CircleArcBase, ByVal Circle2 As CircleArcBase, ByVal Radius As Decimal, Optional ByVal Leniancy As Decimal = 0) As Circle()
        'Helper Variables
        Dim Circles As Circle()
        Dim tmpObjects() As CircleArcBase
        Dim tmpPoints As IntersectionPointList
        'Initialize Variables
        Circles = New Circle() {}
        ' Identical circles, within leniancy, give no distinct centers, so an empty array is
        ' returned.
        If AE(Circle1.Center, Circle2.Center, Leniancy) AndAlso AE(Circle1.Radius, Circle2.Radius, Leniancy) Then Return Circles
        ' Offset goes through the Radius setter, which takes the absolute value. So with radius 1
        ' and Radius 3, the inner copy becomes 1-3 = -2 → 2, which is the same as the outer
        ' distance for an enclosing circle.
        ReDim tmpObjects(3)
        tmpObjects(0) = Circle1.Clone
        tmpObjects(0).Offset(Radius)
        tmpObjects(1) = Circle1.Clone
        tmpObjects(1).Offset(Radius * -1)
        tmpObjects(2) = Circle2.Clone
        tmpObjects(2).Offset(Radius)
        tmpObjects(3) = Circle2.Clone
        tmpObjects(3).Offset(Radius * -1)

        For i As Integer = 0 To 1
            For j As Integer = 2 To 3
                ' Intersects one offset of Circle1 with one offset of Circle2.
                tmpPoints = Geometry.Intersections.Intersections.ObjectObject(tmpObjects(i), tmpObjects(j), Leniancy, False)

                ' Every intersection point becomes a center; when Count is 0, the loop runs from 0
                ' to -1 and does nothing.
                For k As Integer = 0 To CInt(tmpPoints.Count - 1)
                    ReDim Preserve Circles(UBound(Circles) + 1)
                    Circles(UBound(Circles)) = New Circle(tmpPoints(k), Radius)
                Next
            Next
        Next

        Return Circles
    End Function

    ''' <summary>
    ''' Combines the line technique with the circle technique, offsetting the line and the circle
    ''' separately.
    ''' </summary>
    Public Shared Function ByLineCircleRadius(ByVal Line As Line, ByVal Circle As CircleArcBase, ByVal Radius As Decimal, Optional ByVal Leniancy As Decimal = 0, Optional ByVal TreatSegmentsAsFullLines As Boolean = False) As Circle()
        'Helper Variables
        Dim Circles As Circle()
        Dim tmpObjects() As CircleArcBase
        Dim tmpPoints As IntersectionPointList
        Dim tmpSegments() As Line
        'Initialize Variables
        Circles = New Circle() {}
        ' The line is offset by ±Radius, the same way as in ByLineLineRadius.
        ReDim tmpSegments(1)
        tmpSegments(0) = Line.Clone
        tmpSegments(0).Offset(Radius)
        tmpSegments(1) = Line.Clone
        tmpSegments(1).Offset(Radius * -1)
        ReDim tmpObjects(2)
        tmpObjects(0) = Circle.Clone
        ' The circle copies get radius plus and minus Radius, with the absolute value applied by
        ' the setter.
        tmpObjects(0).Offset(Radius)
        tmpObjects(1) = Circle.Clone
        tmpObjects(1).Offset(Radius * -1)


        ' Pairs each line offset with each circle offset, giving up to two points per pair.
        For i As Integer = 0 To 1
            For j As Integer = 0 To 1
                ' TreatSegmentsAsFullLines decides whether an offset segment may be extended to
                ' meet the circle.
                tmpPoints = Geometry.Intersections.Intersections.ObjectObject(tmpSegments(i), tmpObjects(j), Leniancy, TreatSegmentsAsFullLines)

                For k As Integer = 0 To CInt(tmpPoints.Count - 1)
                    ReDim Preserve Circles(UBound(Circles) + 1)
                    Circles(UBound(Circles)) = New Circle(tmpPoints(k), Radius)
                Next
            Next
        Next

        Return Circles

    End Function

    ''' <summary>
    ''' Chooses a builder from the runtime types of both objects.
    ''' </summary>
    Public Shared Function ByTangentTangentRadius(ByVal TObject1 As Object, ByVal TObject2 As Object, ByVal Radius As Decimal, Optional ByVal Leniancy As Decimal = 0, Optional ByVal TreatSegmentsAsFullLines As Boolean = False) As Circle()
        If TypeOf TObject1 Is Line AndAlso TypeOf TObject2 Is Line Then
            Return Circle.ByLineLineRadius(DirectCast(TObject1, Line), DirectCast(TObject2, Line), Radius, Leniancy, TreatSegmentsAsFullLines)
        ElseIf TypeOf TObject1 Is Line AndAlso TypeOf TObject2 Is CircleArcBase Then
            Return Circle.ByLineCircleRadius(DirectCast(TObject1, Line), DirectCast(TObject2, CircleArcBase), Radius, Leniancy, TreatSegmentsAsFullLines)
        ElseIf TypeOf TObject1 Is CircleArcBase AndAlso TypeOf TObject2 Is Line Then
            ' Line/circle order is swapped so that ByLineCircleRadius always receives the line
            ' first.
            Return Circle.ByLineCircleRadius(DirectCast(TObject2, Line), DirectCast(TObject1, CircleArcBase), Radius, Leniancy, TreatSegmentsAsFullLines)
        ElseIf TypeOf TObject1 Is CircleArcBase AndAlso TypeOf TObject2 Is CircleArcBase Then
            ' TreatSegmentsAsFullLines has no effect on two circles and is not passed on.
            Return Circle.ByCircleCircleRadius(DirectCast(TObject1, CircleArcBase), DirectCast(TObject2, CircleArcBase), Radius, Leniancy)
        End If
        ' Any other type combination returns Nothing rather than an empty array, so callers must
        ' handle both results.
        Return Nothing
    End Function


#End Region

End Class
End Namespace
