Imports MyCAD
Imports Geometry.Objects

''' <summary>
''' Each test builds a fresh TestDrawing and drives it only by typed entries, then inspects the
''' objects it holds.
''' </summary>
Public Class DrawTests
    <Fact>
    Public Sub LineFromTwoTypedPoints()
        Dim d As New TestDrawing
        d.Type("line", "0,0", "100,50")
        ' Assert.Single fails on no line or more than one, and otherwise returns the line.
        Dim l As ObjLine = Assert.Single(d.Lines())
        Assert.Equal(New PointD(0, 0), l.Point1)
        Assert.Equal(New PointD(100, 50), l.Point2)
    End Sub

    ''' <summary>
    ''' Assert.Equal with a precision of 3 rounds both values to three decimals before comparing
    ''' them.
    ''' </summary>
    Private Shared Sub Near(ByVal Expected As PointD, ByVal Actual As PointD)
        Assert.Equal(CDbl(Expected.X), CDbl(Actual.X), 3)
        Assert.Equal(CDbl(Expected.Y), CDbl(Actual.Y), 3)
    End Sub

    <Fact>
    Public Sub PointsTypedThenRelativeToTheLast()
        Dim d As New TestDrawing
        ' Each @ is relative to the previous point: 10,10, then 15,15, then 15,-5. The empty entry
        ' ends the command.
        d.Type("point", "10,10", "@5,5", "@0,-20", "")
        Dim pts = d.Main.Objects.OfType(Of ObjPoint)().Select(Function(p) p.Location).ToList()
        Assert.Equal({New PointD(10, 10), New PointD(15, 15), New PointD(15, -5)}, pts)
        Assert.False(d.Main.IsSaved)
        ' A single undo removes all three points, so the whole point command counts as one undo
        ' step.
        d.Type("undo")
        Assert.Empty(d.Main.Objects)
    End Sub

    <Fact>
    Public Sub PointDividesALineAndACircle()
        Dim d As New TestDrawing
        d.Type("line", "0,0", "100,0", "point", "V", "40,0", "5", "")  ' open: both ends get a point
        d.Type("circle", "0,50", "10", "point", "V", "10,50", "4", "") ' closed: n points, n parts
        Dim pts = d.Main.Objects.OfType(Of ObjPoint)().Select(Function(p) p.Location).ToList()
        ' Five points come from the line and four from the circle. On the open line, five points
        ' including both ends leave four gaps of 25.
        Assert.Equal(9, pts.Count)
        ' The points are read in the order they were added, so the line's points come first, at 0,
        ' 25, 50, 75 and 100.
        For i As Integer = 0 To 4
            Near(New PointD(i * 25, 0), pts(i))
        Next
        ' All four circle points must lie at distance 10 from the centre 0,50, within 0.001.
        Assert.Equal(4, pts.Skip(5).Where(Function(p) Math.Abs(Geometry.Functions.LineLen(New PointD(0, 50), p) - 10) < 0.001).Count)
        ' Rounding to three places and removing duplicates must still leave four points, so no two
        ' division points coincide.
        Assert.Equal(4, pts.Skip(5).Select(Function(p) Math.Round(p.X, 3) & "," & Math.Round(p.Y, 3)).Distinct().Count)
    End Sub

    <Fact>
    Public Sub ArcCentreStartEnd()
        Dim d As New TestDrawing
        d.Type("arc", "0,0", "10,0", "90")                ' end angle
        d.Type("arc", "0,0", "@10<30", "S", "90")         ' sweep
        d.Type("arc", "0,0", "5,0", "L", "10")            ' arc length 10 on radius 5: 2 rad
        d.Type("arc", "0,0", "10,0", "0,-10")             ' end point
        d.Type("arc", "0,0", "10,0", "", "90")             ' Enter inverts: 90 is then the start
        Dim arcs = d.Main.Objects.OfType(Of ObjArc)().ToList()
        Assert.Equal(5, arcs.Count)
        Assert.All(arcs, Sub(a) Near(New PointD(0, 0), a.Center))
        ' @10<30 is 10 from the centre, so every radius is 10 except the third arc's, which is 5.
        Assert.Equal({10D, 10D, 5D, 10D, 10D}, arcs.Select(Function(a) Math.Round(a.Radius, 6)))
        Assert.Equal({0.0, 30.0, 0.0, 0.0, 90.0}, arcs.Select(Function(a) Math.Round(CDbl(a.StartAngle.Degrees), 3)))
        ' The third arc ends at 2 rad ≈ 114.592°. The end point 0,-10 lies at 270°. The inverted
        ' arc runs from 90° back to 0°.
        Assert.Equal({90.0, 120.0, Math.Round(2 * 180 / Math.PI, 3), 270.0, 0.0}, arcs.Select(Function(a) Math.Round(CDbl(a.EndAngle.Degrees), 3)))
    End Sub

    <Fact>
    Public Sub ArcThroughThreePoints()
        Dim d As New TestDrawing
        ' The points 10,0, -10,0 and 0,10 all lie on the circle of radius 10 about 0,0. The arc
        ' runs from the first point to the second, through the third.
        d.Type("arc", "T", "10,0", "-10,0", "0,10")
        d.Type("arc", "", "10,0", "@-20,0", "90")         ' Enter picks Three_point; a number is the sweep
        Dim arcs = d.Main.Objects.OfType(Of ObjArc)().ToList()
        Assert.Equal(2, arcs.Count)
        Near(New PointD(0, 0), arcs(0).Center)
        Assert.Equal(10.0, CDbl(arcs(0).Radius), 3)
        Near(New PointD(10, 0), arcs(0).StartPoint)
        Near(New PointD(-10, 0), arcs(0).EndPoint)
        Assert.Equal(90.0, Math.Abs(CDbl(arcs(1).SweepAngle.Degrees)), 3)
        ' The chord from 10,0 to -10,0 is 20 long. With a 90° sweep the radius is 20 / (2 sin 45°)
        ' = 10√2.
        Assert.Equal(10 * Math.Sqrt(2), CDbl(arcs(1).Radius), 3)
    End Sub

    <Fact>
    Public Sub CircleByCentreTwoAndThreePoints()
        Dim d As New TestDrawing
        d.Type("circle", "0,0", "5")                      ' radius
        d.Type("circle", "0,0", "@3,4")                   ' point on it
        d.Type("circle", "0,0", "D", "30")                ' diameter
        d.Type("circle", "0,0", "D", "R", "7")            ' back from diameter to radius
        d.Type("circle", "T", "0,0", "@10,0")             ' two points
        d.Type("circle", "H", "0,0", "10,0", "@0,10")     ' three points; @ from the first
        Dim circles = d.Main.Objects.OfType(Of ObjCircle)().ToList()
        ' Diameter 30 gives 15. Two points 10 apart give a circle of radius 5 centred at 5,0. The
        ' points 0,0, 10,0 and 0,10 give centre 5,5 and radius √50.
        Assert.Equal({5.0, 5.0, 15.0, 7.0, 5.0, Math.Round(Math.Sqrt(50), 6)}, circles.Select(Function(c) Math.Round(CDbl(c.Radius), 6)))
        Near(New PointD(0, 0), circles(2).Center)
        Near(New PointD(5, 0), circles(4).Center)
        Near(New PointD(5, 5), circles(5).Center)
    End Sub

    <Fact>
    Public Sub RectangleIsFourGroupedLines()
        Dim d As New TestDrawing
        ' @30,-20 from 10,10 is the opposite corner, 40,-10.
        d.Type("rec", "10,10", "@30,-20")
        Dim lines = d.Lines()
        Assert.Equal(4, lines.Count)
        Dim ends = lines.SelectMany(Function(l) {l.Point1, l.Point2}).ToList()
        For Each Corner As PointD In {New PointD(10, 10), New PointD(40, 10), New PointD(40, -10), New PointD(10, -10)}
            Assert.Equal(2, ends.Where(Function(p) p = Corner).Count)    ' each corner ends two sides
        Next
        ' All four sides share one group, and that group is not Nothing.
        Assert.NotNull(lines(0).Group)
        Assert.All(lines, Sub(l) Assert.Same(lines(0).Group, l.Group))
    End Sub

    <Fact>
    Public Sub PolygonInscribedCircumscribedAndBySide()
        Dim d As New TestDrawing
        ' The count comes first, then the centre. @10,0 puts a vertex 10 from the centre.
        d.Type("pol", "4", "0,0", "@10,0")                ' inscribed: vertices on radius 10
        Dim lines = d.Lines()
        Assert.Equal(4, lines.Count)
        ' Every side starts at a vertex, so each start point must lie 10 from the centre.
        Assert.All(lines, Sub(l) Assert.Equal(10.0, CDbl(Geometry.Functions.LineLen(New PointD(0, 0), l.Point1)), 3))
        d.Type("pol", "0,0", "C", "10")                    ' centre at once, count kept (4); circumscribed: side 20
        Dim squares = d.Lines().Skip(4).ToList()
        Assert.Equal(4, squares.Count)
        ' A circumscribed square on radius 10 has an apothem of 10, so each side is 20.
        Assert.All(squares, Sub(l) Assert.Equal(20.0, CDbl(l.Length), 3))
        d.Type("pol", "6", "0,0", "L", "10")               ' six sides of 10
        Dim hexagon = d.Lines().Skip(8).ToList()
        Assert.Equal(6, hexagon.Count)
        Assert.All(hexagon, Sub(l) Assert.Equal(10.0, CDbl(l.Length), 3))
        ' A regular hexagon's circumradius equals its side, so each vertex also lies 10 from the
        ' centre.
        Assert.All(hexagon, Sub(l) Assert.Equal(10.0, CDbl(Geometry.Functions.LineLen(New PointD(0, 0), l.Point1)), 3))
    End Sub

    Private Shared Sub Click(ByVal d As TestDrawing, ByVal At As PointD)
        ' ZP.APOut turns the drawing point into canvas pixels. CInt rounds those to whole pixels
        ' before the mouse-down is sent at them.
        Dim p As PointF = d.Main.ZP.APOut(CType(At, PointF))
        d.Main.MouseDown(d.Canvas, New MouseEventArgs(MouseButtons.Left, 1, CInt(p.X), CInt(p.Y), 0))
    End Sub

    <Fact>
    Public Sub LineByPointAndTangentCircle()
        Dim d As New TestDrawing
        ' From 20,0 to a circle of radius 10 at the origin, cos θ = 10/20 gives θ = 60°. The
        ' tangent points are therefore 5,±8.660254, which makes two solutions.
        d.Type("circle", "0,0", "10", "bt", "L", "P", "20,0", "10,0", "")
        Assert.Contains("2 possible solutions.", d.Output)
        ' The click at 12.5,4.33 lies halfway between 20,0 and 5,8.66, on the upper tangent.
        Click(d, New PointD(12.5, 4.33))                   ' midway along the upper tangent
        Dim l As ObjLine = Assert.Single(d.Lines())
        Near(New PointD(20, 0), l.Point1)
        Near(New PointD(5, 8.660254), l.Point2)
        ' The arc is centred at 100,0. From 120,0 the tangent point is 105,8.660254, found the
        ' same way as for the circle.
        d.Type("arc", "100,0", "110,0", "180", "bt", "L", "P", "120,0", "100,10", "")   ' an arc counts as its circle
        Click(d, New PointD(112.5, 4.33))
        Assert.Equal(2, d.Lines().Count)
        Near(New PointD(105, 8.660254), d.Lines()(1).Point2)
    End Sub

    <Fact>
    Public Sub CircleTangentTangentRadius()
        Dim d As New TestDrawing
        d.Type("line", "0,0", "100,0", "line", "0,0", "0,100")
        d.Type("bt", "C", "T", "50,0", "", "0,50", "", "10")
        ' A circle of radius 10 touching both axes has its centre at a point like ±10,±10. The
        ' click at 20,10 selects the solution centred at 10,10.
        Click(d, New PointD(20, 10))
        Dim c As ObjCircle = Assert.Single(d.Main.Objects.OfType(Of ObjCircle)())
        Near(New PointD(10, 10), c.Center)
        Assert.Equal(10.0, CDbl(c.Radius), 3)
    End Sub

    <Fact>
    Public Sub BadInputIsReportedAndThePromptKept()
        Dim d As New TestDrawing
        ' The entries x and y are rejected while the arc keeps its prompt. The next valid entry
        ' carries on from the same step, as does 5,0 after x.
        d.Type("arc", "0,0", "x", "5,0", "y", "90")
        d.Type("circle", "T", "0,0", "z", "@10,0")
        ' Two rejections come from the arc and one from the circle.
        Assert.Equal(3, d.Output.Where(Function(s) s = "Invalid entry.").Count)
        ' The points 0,0, 10,0 and 5,0 are collinear. The error is reported, and 5,5 is then taken
        ' at the same prompt, which makes the second arc.
        d.Type("arc", "T", "0,0", "10,0", "5,0", "5,5")   ' no arc through three points in a row
        Assert.Contains("IntersectPoint is not valid", d.Output)
        Assert.Equal(2, d.Main.Objects.OfType(Of ObjArc)().Count)
        Assert.Single(d.Main.Objects.OfType(Of ObjCircle)())
    End Sub

    <Fact>
    Public Sub EscapePartWayLeavesNothingHalfMade()
        Dim d As New TestDrawing
        ' Each list stops partway through a command. The point command has already taken two
        ' points, yet after cancel no point may remain.
        For Each Steps As String() In {({"line", "0,0"}), ({"arc", "0,0", "5,0"}), ({"arc", "0,0", "5,0", "S"}),
                                      ({"circle", "0,0"}), ({"circle", "T", "0,0"}), ({"rec", "0,0"}),
                                      ({"pol", "0,0"}), ({"pol", "0,0", "L"}), ({"point", "1,1", "2,2"})}
            d.Type(Steps)
            d.Main.ComCancel()
            Assert.Empty(d.Main.Objects)
            Assert.Empty(d.Main.OverlayObjects)
        Next
        ' The circle is made, and then the by-tangent command waits in its object selector when
        ' the cancel comes.
        d.Type("circle", "0,0", "5", "bt", "L", "P", "20,0")
        d.Main.ComCancel()                                 ' in the selector: the by-tangent command goes too
        Assert.Single(d.Main.Objects)
        ' A new line command works afterwards, so no cancelled command is left waiting to consume
        ' input.
        d.Type("line", "0,0", "1,1")
        Assert.Single(d.Lines())
    End Sub

    <Fact>
    Public Sub PolarInputEitherSign()
        Dim d As New TestDrawing
        ' Both polar forms give a point 10 from 10,10. Here 90° gives 10,20 and 180° gives 0,10.
        d.Type("line", "10,10", "@10<90", "line", "10,10", "@10>180")
        Dim lines = d.Lines()
        Near(New PointD(10, 20), lines(0).Point2)
        Near(New PointD(0, 10), lines(1).Point2)
    End Sub

    <Fact>
    Public Sub EnterTakesTheLastRadius()
        Dim d As New TestDrawing
        ' The empty entry at the radius prompt takes the previous circle's radius, 4.
        d.Type("circle", "0,0", "4", "circle", "5,5", "")
        Dim circles = d.Main.Objects.OfType(Of ObjCircle)().ToList()
        Assert.Equal(4D, circles(1).Radius)
    End Sub

    ''' <summary>
    ''' A number that begins the default (1 of 10, 3 of 30) is taken as typed.
    ''' </summary>
    <Fact>
    Public Sub ANumberThatBeginsTheDefaultIsTakenAsTyped()
        Dim d As New TestDrawing
        d.Type("circle", "0,0", "10", "circle", "50,0", "1", "circle", "100,0", "D", "30", "circle", "200,0", "D", "3")
        Dim circles = d.Main.Objects.OfType(Of ObjCircle)().ToList()
        ' The second circle takes 1 even though the default was 10. The fourth takes diameter 3,
        ' radius 1.5, even though the last diameter was 30.
        Assert.Equal({10D, 1D, 15D, 1.5D}, circles.Select(Function(c) CDec(c.Radius)))
    End Sub
End Class
