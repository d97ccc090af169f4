Imports Geometry
Imports Geometry.Objects
Imports Geometry.ImportExport.DXF
Imports Geometry.ImportExport.HPGL
Imports NumberBox

''' <summary>
''' The library parts through their own code: Geometry's import/export, parsing and line rules,
''' GraphicsHandler's zoom and pan, and NumberBox's value limits.
''' </summary>
Public Class LibraryTests

    ''' <summary>
    ''' Compares to six decimal places, so values that pass through scaling or trigonometry still
    ''' match when they differ only in the last digits.
    ''' </summary>
    Private Shared Sub AssertPoint(X As Decimal, Y As Decimal, Point As PointD)
        Assert.Equal(X, Point.X, 6)
        Assert.Equal(Y, Point.Y, 6)
    End Sub

    <Fact>
    Public Sub DxfEntitiesImportAsLineArcCircleAndPoint()
        Dim file As String = IO.Path.GetTempFileName()
        ' Each DXF group code and its value sit on lines of their own, joined with CRLF: 10/20
        ' give the first point, 11/21 the line's end, 40 the radius and 50/51 the arc's start and
        ' end angles in degrees.
        IO.File.WriteAllText(file, Join(New String() {
            "  0", "SECTION", "  2", "ENTITIES",
            "  0", "LINE", "  8", "0", " 10", "0", " 20", "0", " 11", "10", " 21", "5",
            "  0", "ARC", " 10", "1", " 20", "2", " 40", "3", " 50", "30", " 51", "120",
            "  0", "CIRCLE", " 10", "4", " 20", "5", " 40", "2.5",
            "  0", "POINT", " 10", "7", " 20", "8",
            "  0", "ENDSEC", "  0", "EOF"}, vbCrLf) & vbCrLf)
        ' Sections is read before the temporary file is deleted on the next line, so the import
        ' below never touches the file.
        Dim entities As DXFSections = New DXFFileReader(file).Sections("ENTITIES").SubSections
        IO.File.Delete(file)
        ' Each subsection becomes one object in file order, so indexes 0 to 3 follow LINE, ARC,
        ' CIRCLE and POINT.
        Dim objects As Object() = entities.Cast(Of DXFSection)().Select(Function(s) Import.ImportEntity(s)).ToArray()

        Assert.Equal(4, objects.Length)
        Dim line As Line = objects(0)
        AssertPoint(0, 0, line.Point1)
        AssertPoint(10, 5, line.Point2)
        Dim arc As Arc = objects(1)
        AssertPoint(1, 2, arc.Center)
        Assert.Equal(3D, arc.Radius)
        Assert.Equal(30D, arc.StartAngle.Degrees)
        Assert.Equal(120D, arc.EndAngle.Degrees)
        Dim circle As Circle = objects(2)
        AssertPoint(4, 5, circle.Center)
        Assert.Equal(2.5D, circle.Radius)
        AssertPoint(7, 8, CType(objects(3), PointObject).Location)
    End Sub

    ''' <summary>
    ''' A bare PD then PU is one dot; the end of the file must not add it a second time.
    ''' </summary>
    <Fact>
    Public Sub HpglImportsAndExportsBackToTheSameObjects()
        ' The asserts show that 40 plotter units make one drawing unit: PU0,0;PD40,0,40,40 gives
        ' lines from (0,0) to (1,0) and from (1,0) to (1,1).
        Dim objects As ArrayList = HPGL.GenerateObjects("IN;PA;PU0,0;PD40,0,40,40;PR;PD40,0;PU;PA;PU200,0;CI40;PU160,0;AA120,0,90;PU400,400;PD;PU;")
        ' The objects are written out as HPGL and read back, and the loop below checks the first
        ' and second readings against the same values.
        Dim again As ArrayList = HPGL.GenerateObjects(HPGL.GenerateFileData(objects))

        For Each list As ArrayList In {objects, again}
            Assert.Equal({"Line", "Line", "Line", "Circle", "Arc", "PointObject"}, list.Cast(Of Object)().Select(Function(o) o.GetType().Name))
            AssertPoint(0, 0, CType(list(0), Line).Point1)
            AssertPoint(1, 1, CType(list(1), Line).Point2)
            ' After PR the pair 40,0 is relative, so (1,1) plus (1,0) ends this line at (2,1).
            AssertPoint(2, 1, CType(list(2), Line).Point2)
            ' CI40 draws a circle of radius 1 around the pen, which PA;PU200,0 put at (5,0).
            AssertPoint(5, 0, CType(list(3), Circle).Center)
            Assert.Equal(1D, CType(list(3), Circle).Radius, 6)
            Dim arc As Arc = list(4)
            ' With the pen at (4,0) after PU160,0, AA120,0,90 centres the arc at (3,0), one unit
            ' away, and sweeps 90 degrees.
            AssertPoint(3, 0, arc.Center)
            Assert.Equal(1D, arc.Radius, 6)
            Assert.Equal(90D, arc.SweepAngle.Degrees, 6)
            ' PU400,400;PD;PU puts the pen down and up without moving it, which yields a single
            ' point at (10,10).
            AssertPoint(10, 10, CType(list(5), PointObject).Location)
        Next
    End Sub

    ''' <summary>
    ''' A file with LF line ends; each relative pair goes on from the pair before it; a clockwise arc leaves the pen at its end.
    ''' </summary>
    <Fact>
    Public Sub HpglReadsLfLinesRelativePairsAndClockwiseArcs()
        ' Traced: PD400,0,0,400 in relative mode goes (0,0) to (10,0), then on to (10,10);
        ' PU1200,0 puts the pen at (30,0); AA1200,400,-90 centres at (30,10) and turns clockwise
        ' from 270 to 180 degrees, ending at (20,10).
        Dim objects As ArrayList = HPGL.GenerateObjects(Join({"IN;", "PU0,0;", "PR;", "PD400,0,0,400;", "PA;", "PU1200,0;", "AA1200,400,-90;", "PD2000,0;"}, vbLf) & vbLf)

        Assert.Equal({"Line", "Line", "Arc", "Line"}, objects.Cast(Of Object)().Select(Function(o) o.GetType().Name))
        AssertPoint(10, 0, CType(objects(1), Line).Point1)
        AssertPoint(10, 10, CType(objects(1), Line).Point2)
        Dim arc As Arc = objects(2)
        AssertPoint(30, 10, arc.Center)
        ' The clockwise sweep is stored counter-clockwise, so start and end come out as 180 and
        ' 270 rather than 270 and 180.
        Assert.Equal(180D, arc.StartAngle.Degrees, 6)
        Assert.Equal(270D, arc.EndAngle.Degrees, 6)
        ' The last line starts at (20,10), the arc's end, and not at the arc's start (30,0).
        AssertPoint(20, 10, CType(objects(3), Line).Point1)
        AssertPoint(50, 0, CType(objects(3), Line).Point2)
    End Sub

    <Fact>
    Public Sub Is2DPointReadsXCommaYAndNothingElse()
        Dim p As PointD
        Assert.True(Functions.Is2DPoint("1.5,-2", p))
        AssertPoint(1.5D, -2, p)
        Assert.True(Functions.Is2DPoint("3, 4", p))
        AssertPoint(3, 4, p)
        For Each text As String In {"@1,2", "1,2,3", "a,b", ""}
            Assert.False(Functions.Is2DPoint(text, p), text)
        Next
        ' The failed parses leave p as the last success set it.
        AssertPoint(3, 4, p)
    End Sub

    <Fact>
    Public Sub VerticalLineMeetsASlopedLine()
        Dim vertical As New Line(New PointD(2, 10), New PointD(2, -10))
        Dim sloped As New Line(New PointD(0, 0), New PointD(4, 8))

        ' The sloped line is y = 2x, so at the vertical line's x = 2 the one crossing is (2,4).
        Dim points = Intersections.Intersections.LineLine(vertical, sloped, False, 0.01D)

        Assert.Equal(1, points.Count)
        AssertPoint(2, 4, points(0))
    End Sub

    ''' <summary>
    ''' Collinear lines that overlap, concentric circles of one radius within Leniancy and an arc
    ''' inside another on the same circle meet everywhere along the overlap.
    ''' </summary>
    <Fact>
    Public Sub OverlappingObjectsHaveInfiniteIntersections()
        Dim lines = Intersections.Intersections.LineLine(New Line(New PointD(0, 0), New PointD(10, 0)), New Line(New PointD(5, 0), New PointD(15, 0)))
        ' The radii differ by 0.0000001, well inside the 0.001 passed here, so the circles count
        ' as one.
        Dim circles = Intersections.Intersections.CircleCircle(New Circle(New PointD(0, 0), 5), New Circle(New PointD(0, 0), 5.0000001D), 0.001D)
        Dim arcs = Intersections.Intersections.ArcArc(New Arc(New PointD(0, 0), 5, Angle.D(30), Angle.D(60)), New Arc(New PointD(0, 0), 5, Angle.D(0), Angle.D(90)))

        Assert.True(lines.InfiniteIntersections)
        Assert.True(circles.InfiniteIntersections)
        Assert.True(arcs.InfiniteIntersections)
    End Sub

    ''' <summary>
    ''' ObjArc draws with Y inverted by mirroring about the horizontal New Line(0, Center.Y).
    ''' </summary>
    <Fact>
    Public Sub ArcMirroredAboutAHorizontalLineThroughItsCenter()
        Dim arc As New Arc(New PointD(3, 5), 2, Angle.D(10), Angle.D(80))

        arc.Mirror(New Line(0, arc.Center.Y))

        AssertPoint(3, 5, arc.Center)
        ' Mirroring about a horizontal line through the centre turns angle θ into −θ, so 10..80
        ' becomes −80..−10, that is 280..350, and start and end swap to keep the arc
        ' counter-clockwise.
        Assert.Equal(280D, arc.StartAngle.Degrees, 6)
        Assert.Equal(350D, arc.EndAngle.Degrees, 6)
    End Sub

    <Fact>
    Public Sub ZoomPanWithInvertedYMapsOutAndBackIn()
        Dim zoomPan As New GraphicsHandler.ZoomPanHandler(New GraphicsHandler.GraphicsHandler(New PictureBox With {.Size = New Size(400, 300)}), True)
        zoomPan.Zoom = 2.5
        zoomPan.Pan = New PointF(10, -20)

        Dim canvasPoint As PointF = zoomPan.APOut(New PointF(3, 7))

        ' The numbers fit −17.5 = (3 − 10) × 2.5 and 232.5 = 300 − (7 + 20) × 2.5: the pan is
        ' taken off before zooming, and Y counts up from the bottom of the 300-pixel canvas.
        Assert.Equal(New PointF(-17.5F, 232.5F), canvasPoint)
        Assert.Equal(New PointF(3, 7), zoomPan.APIn(canvasPoint))
    End Sub

    <Fact>
    Public Sub ZoomPercentZoomsAboutTheCanvasCenter()
        Dim zoomPan As New GraphicsHandler.ZoomPanHandler(New GraphicsHandler.GraphicsHandler(New PictureBox With {.Size = New Size(400, 300)}), True)
        Dim center As New PointF(200, 150)
        Dim atCenter As PointF = zoomPan.APIn(center)

        zoomPan.ZoomPercent(200)

        Assert.Equal(200.0F, zoomPan.ZoomPercentage)
        ' The drawing point under the canvas centre is the same before and after zooming to 200
        ' percent, so only the scale about that point changed.
        Assert.Equal(atCenter, zoomPan.APIn(center))
    End Sub

    <Fact>
    Public Sub ZoomWindowCentresTheWindowWithinItsBorder()
        Dim zoomPan As New GraphicsHandler.ZoomPanHandler(New GraphicsHandler.GraphicsHandler(New PictureBox With {.Size = New Size(400, 300)}), False)

        ' Inside the 10-pixel border the fit is min(380/200, 280/100) = 1.9, so width decides: x =
        ' 0 lands on the border, and the 190-pixel-high window spans 55 to 245, whose ends add up
        ' to 300.
        zoomPan.ZoomWindow(New RectangleF(0, 0, 200, 100), 10)

        Assert.Equal(10.0F, zoomPan.APOut(New PointF(0, 0)).X, 3)
        Assert.Equal(300.0F, zoomPan.APOut(New PointF(0, 0)).Y + zoomPan.APOut(New PointF(0, 100)).Y, 3)
    End Sub

    <Fact>
    Public Sub NumberBoxValueKeepsToItsLimitType()
        Dim box As New NumberBox.NumberBox With {.MinimumValue = -360, .MaximumValue = 360}
        Dim limited = Function(limit As ValueLimitType, text As String) As Decimal
                          box.ValueLimitType = limit
                          box.Text = text
                          Return box.Value
                      End Function

        ' With the box limited to −360..360: None leaves the value alone, and Both clamps −400 to
        ' −360.
        Assert.Equal(-400D, limited(ValueLimitType.None, "-400"))
        Assert.Equal(-360D, limited(ValueLimitType.Both, "-400"))
        ' Going by the results, NotLessThanMaximum caps 400 at the maximum, while
        ' NotGreaterThanMinimum lets it through.
        Assert.Equal(360D, limited(ValueLimitType.NotLessThanMaximum, "400"))
        Assert.Equal(400D, limited(ValueLimitType.NotGreaterThanMinimum, "400"))
        ' NonNegative raises −5 to 0, Positive flips −5 to 5, and NonZero turns 0 into 1.
        Assert.Equal(0D, limited(ValueLimitType.NonNegative, "-5"))
        Assert.Equal(5D, limited(ValueLimitType.Positive, "-5"))
        Assert.Equal(1D, limited(ValueLimitType.NonZero, "0"))
        ' Text that is no number, here "-.", yields −360 under None.
        Assert.Equal(-360D, limited(ValueLimitType.None, "-."))

        box.ValueLimitType = ValueLimitType.NonNegative
        box.Value = -5
        ' Setting Value goes through the same limit and writes the limited result back into Text.
        Assert.Equal("0", box.Text)
    End Sub
End Class
