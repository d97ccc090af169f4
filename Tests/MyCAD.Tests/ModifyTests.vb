Imports MyCAD
Imports Geometry.Objects

Public Class ModifyTests

    ''' <summary>
    ''' PointD's coordinates are converted to Double so they compare with the Double expectations to
    ''' six places.
    ''' </summary>
    Private Shared Sub AssertPoint(x As Double, y As Double, p As PointD)
        Assert.Equal(x, CDbl(p.X), 6)
        Assert.Equal(y, CDbl(p.Y), 6)
    End Sub

    Private Shared Function Near(p As PointD, x As Double, y As Double) As Boolean
        ' Used inside Assert.Contains predicates, where the order of the lines in the drawing is
        ' not known.
        Return Math.Abs(p.X - x) < 0.000001 AndAlso Math.Abs(p.Y - y) < 0.000001
    End Function

    Private Shared Function Drawn(d As TestDrawing) As String
        ' The line texts are sorted, so the snapshot ignores object order; the object count is
        ' added so that arcs or other non-line objects also change it.
        Return String.Join(";", d.Lines().Select(Function(l) $"{CDbl(l.Point1.X)},{CDbl(l.Point1.Y)}-{CDbl(l.Point2.X)},{CDbl(l.Point2.Y)}").OrderBy(Function(s) s)) &
            " n=" & d.Main.Objects.Count
    End Function

    <Fact>
    Public Sub MoveShiftsTheSelectionByTheRelativeTarget()
        Dim d As New TestDrawing
        ' Every command here takes input in the same order: a pick on the object, "" to end the
        ' selection, a base point, then the target; "@3,4" is relative to the base (0,0).
        d.Type("line", "0,0", "10,0", "move", "5,0", "", "0,0", "@3,4")
        Dim l As ObjLine = Assert.Single(d.Lines())
        AssertPoint(3, 4, l.Point1)
        AssertPoint(13, 4, l.Point2)
    End Sub

    <Fact>
    Public Sub CopyPlacesASetAtEachTargetUntilDone()
        Dim d As New TestDrawing
        ' "@0,20" is taken from the base (0,0) and not from the previous target (20,0), since the
        ' copy lands at (0,20)–(10,20); the final "" ends the command.
        d.Type("line", "0,0", "10,0", "copy", "5,0", "", "0,0", "20,0", "@0,20", "")
        Assert.Equal(3, d.Lines().Count)
        Assert.Contains(d.Lines(), Function(l) Near(l.Point1, 20, 0) AndAlso Near(l.Point2, 30, 0))
        Assert.Contains(d.Lines(), Function(l) Near(l.Point1, 0, 20) AndAlso Near(l.Point2, 10, 20))
        Assert.Null(d.Main.CurrentCommand)
    End Sub

    <Theory>
    <InlineData("90")>
    <InlineData("10,0", "@0,5")>
    Public Sub RotateTurnsByAnAngleOrFromAReferenceToATarget(ParamArray angleInput() As String)
        Dim d As New TestDrawing
        d.Type("line", "0,0", "10,0", "rotate", "5,0", "", "0,0")
        d.Type(angleInput)
        Dim l As ObjLine = Assert.Single(d.Lines())
        AssertPoint(0, 0, l.Point1)
        AssertPoint(0, 10, l.Point2)
    End Sub

    ''' <summary>
    ''' Distribute mode moves each object by where its midpoint scales to and keeps its size.
    ''' </summary>
    <Theory>
    <InlineData(20, 40, "2")>
    <InlineData(20, 40, "10,0", "@20,0")>
    <InlineData(25, 35, "D", "2")>
    Public Sub ScaleByAFactorOrAReferenceOrDistributed(x1 As Double, x2 As Double, ParamArray factorInput() As String)
        Dim d As New TestDrawing
        ' The line runs from 10 to 20 with its midpoint at 15, and the base point is the origin.
        d.Type("line", "10,0", "20,0", "scale", "15,0", "", "0,0")
        ' Factor 2 gives 20..40, and so does the reference, with length 10 and target length 20.
        ' Distributed, the midpoint 15 goes to 30 and the length 10 is kept, giving 25..35.
        d.Type(factorInput)
        Dim l As ObjLine = Assert.Single(d.Lines())
        AssertPoint(x1, 0, l.Point1)
        AssertPoint(x2, 0, l.Point2)
        Assert.DoesNotContain("Invalid entry.", d.Output)
    End Sub

    ''' <summary>Undo divides by the factor, so zero is refused and the prompt stays.</summary>
    <Fact>
    Public Sub ScaleRefusesAZeroFactor()
        Dim d As New TestDrawing
        d.Type("line", "10,0", "20,0", "scale", "15,0", "", "0,0", "0")
        Assert.Contains("Factor may not be zero.", d.Output)
        ' The same prompt takes the next entry, so 3 scales 10 to 30.
        d.Type("3")
        AssertPoint(30, 0, Assert.Single(d.Lines()).Point1)
    End Sub

    <Theory>
    <InlineData("N", 2)>
    <InlineData("Y", 1)>
    Public Sub MirrorKeepsOrErasesTheSource(answer As String, count As Integer)
        Dim d As New TestDrawing
        ' The mirror line is the x-axis from (0,0) to (10,0), so (0,10)–(10,20) becomes
        ' (0,−10)–(10,−20).
        d.Type("line", "0,10", "10,20", "mirror", "5,15", "", "0,0", "@10,0")
        Assert.Contains("Objects mirrored.", d.Output)
        ' The keep-or-erase question comes after the copy is made: "Y" erases the source and
        ' leaves one line, "N" keeps it and leaves two.
        d.Type(answer)
        Assert.Equal(count, d.Lines().Count)
        Assert.Contains(d.Lines(), Function(l) Near(l.Point1, 0, -10) AndAlso Near(l.Point2, 10, -20))
        Assert.Null(d.Main.CurrentCommand)
    End Sub

    <Fact>
    Public Sub OffsetCopiesToTheSidePicked()
        Dim d As New TestDrawing
        ' The distance 5 comes first, then the pick on the line, "" to end the selection, and a
        ' side point above, so the copy lands at y = 5.
        d.Type("line", "0,0", "10,0", "offset", "5", "5,0", "", "5,20", "")
        Assert.Equal(2, d.Lines().Count)
        Assert.Contains(d.Lines(), Function(l) Near(l.Point1, 0, 5) AndAlso Near(l.Point2, 10, 5))
        Assert.Null(d.Main.CurrentCommand)
    End Sub

    <Fact>
    Public Sub TrimCutsAwayThePartPicked()
        Dim d As New TestDrawing
        ' The vertical line through x = 10 is picked as the cutting edge; the pick at (15,0)
        ' removes the horizontal line's part right of it.
        d.Type("line", "0,0", "20,0", "line", "10,-5", "10,5", "trim", "10,3", "", "15,0", "")
        Assert.Equal(2, d.Lines().Count)
        Assert.Contains(d.Lines(), Function(l) Near(l.Point1, 0, 0) AndAlso Near(l.Point2, 10, 0))
    End Sub

    ''' <summary>Extend picks its object by mouse only, so the pick is a click on the canvas.</summary>
    <Fact>
    Public Sub ExtendMovesTheClickedEndToTheTarget()
        Dim d As New TestDrawing
        d.Type("line", "0,0", "10,0", "extend")
        ' ZP.APOut turns the drawing point into canvas pixels so the click lands on the line near
        ' its (10,0) end.
        Dim p As PointF = d.Main.ZP.APOut(New PointF(9, 0))
        d.Main.MouseDown(d.Canvas, New MouseEventArgs(MouseButtons.Left, 1, CInt(p.X), CInt(p.Y), 0))
        d.Type("25,3", "")
        Dim l As ObjLine = Assert.Single(d.Lines())
        AssertPoint(0, 0, l.Point1)
        ' The end moves along the line's own direction, so the target's Y of 3 is not used.
        AssertPoint(25, 0, l.Point2)
    End Sub

    <Fact>
    Public Sub BreakSplitsTheObjectAtThePoint()
        Dim d As New TestDrawing
        ' The second pick (4,0) is the break point, which becomes the shared end of both pieces.
        d.Type("line", "0,0", "10,0", "break", "5,0", "", "4,0", "")
        Assert.Equal(2, d.Lines().Count)
        Assert.Contains(d.Lines(), Function(l) Near(l.Point1, 0, 0) AndAlso Near(l.Point2, 4, 0))
        Assert.Contains(d.Lines(), Function(l) Near(l.Point1, 4, 0) AndAlso Near(l.Point2, 10, 0))
    End Sub

    <Fact>
    Public Sub JoinMergesCollinearLines()
        Dim d As New TestDrawing
        d.Type("line", "0,0", "10,0", "line", "10,0", "20,0", "join", "5,0", "15,0", "")
        Dim l As ObjLine = Assert.Single(d.Lines())
        ' Two collinear 10-unit lines meeting at (10,0) give one line of length 20.
        Assert.Equal(20D, l.Length)
    End Sub

    <Fact>
    Public Sub FilletRoundsTheCornerOfTwoLines()
        Dim d As New TestDrawing
        ' Radius 5 first, then one pick on each line; the arc touches (15,0) and (20,5), so its
        ' centre is (15,5) and the first line is cut back to 15.
        d.Type("line", "0,0", "20,0", "line", "20,0", "20,20", "fillet", "5", "10,0", "20,10", "", "")
        Dim a As ObjArc = Assert.Single(d.Main.Objects.OfType(Of ObjArc)())
        Assert.Equal(5D, a.Radius)
        AssertPoint(15, 5, a.Center)
        Assert.Contains(d.Lines(), Function(l) Near(l.Point1, 0, 0) AndAlso Near(l.Point2, 15, 0))
    End Sub

    <Fact>
    Public Sub FilletWantsAtLeastTwoObjects()
        Dim d As New TestDrawing
        ' With only one object selected, "" is refused and the command keeps waiting.
        d.Type("line", "0,0", "20,0", "fillet", "5", "10,0", "")
        Assert.Contains("At least two objects required.", d.Output)
        Assert.Empty(d.Main.Objects.OfType(Of ObjArc)())
        Assert.NotNull(d.Main.CurrentCommand)
    End Sub

    <Fact>
    Public Sub GripEditMovesTheEndPicked()
        Dim d As New TestDrawing
        ' The grip at (100,0) is picked and then moved by @0,5 from it; the end at (0,0) stays.
        d.Type("line", "0,0", "100,0", "grip", "50,0", "", "100,0", "@0,5", "")
        Dim l As ObjLine = Assert.Single(d.Lines())
        AssertPoint(0, 0, l.Point1)
        AssertPoint(100, 5, l.Point2)
        Assert.Empty(d.Main.OverlayObjects)
    End Sub

    ''' <summary>Picked from its middle line, the chain grows both ways before it is offset.</summary>
    <Fact>
    Public Sub OffsetOfAChainPickedInItsMiddleCopiesEveryLine()
        Dim d As New TestDrawing
        d.Type("line", "0,0", "20,0", "line", "20,0", "20,20", "line", "20,20", "0,20")
        ' Offsetting inward by 2 shortens each copy where it meets the next, so the corners land
        ' at (18,2) and (18,18).
        d.Type("offset", "2", "20,10", "10,0", "10,20", "", "10,10", "")
        Assert.Equal(6, d.Lines().Count)
        Assert.Contains(d.Lines(), Function(l) Near(l.Point1, 0, 2) AndAlso Near(l.Point2, 18, 2))
        Assert.Contains(d.Lines(), Function(l) Near(l.Point1, 18, 2) AndAlso Near(l.Point2, 18, 18))
        Assert.Contains(d.Lines(), Function(l) Near(l.Point1, 18, 18) AndAlso Near(l.Point2, 0, 18))
    End Sub

    <Fact>
    Public Sub GripsOfOneObjectPickedTogetherAllMove()
        Dim d As New TestDrawing
        d.Type("line", "0,0", "0.1,0", "grip", "0.05,0", "", "0,0")
        Dim p As PointF = d.Main.ZP.APOut(New PointF(30, 30))
        d.Main.MouseMove(d.Canvas, New MouseEventArgs(MouseButtons.None, 0, CInt(p.X), CInt(p.Y), 0))
        ' "@0,5" is taken from the picked grip (0,0), not from the mouse position at (30,30), so
        ' both ends land on (0,5).
        d.Type("@0,5", "")
        Assert.DoesNotContain(d.Output, Function(s) s.StartsWith("Cancelling current command"))
        Dim l As ObjLine = Assert.Single(d.Lines())
        AssertPoint(0, 5, l.Point1)
        AssertPoint(0, 5, l.Point2)
    End Sub

    ''' <summary>
    ''' These commands change the drawing before they finish, so Esc part-way must undo it.
    ''' </summary>
    <Theory>
    <InlineData("copy", "5,0", "", "0,0", "20,0", "@0,20")>
    <InlineData("mirror", "5,0", "", "0,0", "@10,10")>
    <InlineData("offset", "5", "5,0", "", "5,20")>
    <InlineData("trim", "10,3", "", "5,0")>
    <InlineData("break", "5,0", "", "4,0")>
    <InlineData("break", "5,0", "", "4,0", "2,0")>
    <InlineData("fillet", "5", "5,0", "20,10", "")>
    <InlineData("grip", "5,0", "", "0,0", "@0,5")>
    <InlineData("patharray", "5,0", "", "0,0", "20,10", "3")>
    Public Sub EscapePartWayRestoresTheDrawing(ParamArray input() As String)
        Dim d As New TestDrawing
        d.Type("line", "0,0", "20,0", "line", "20,0", "20,20", "line", "10,-5", "10,5")
        Dim before As String = Drawn(d)
        d.Type(input)
        ' The input must have changed the drawing, or the check after ComCancel would prove
        ' nothing.
        Assert.NotEqual(before, Drawn(d))
        d.Main.ComCancel()
        Assert.Equal(before, Drawn(d))
        Assert.Null(d.Main.CurrentCommand)
    End Sub

    ''' <summary>Esc at the first prompt of a run, also after a finished run, ends it cleanly.</summary>
    <Theory>
    <InlineData("fillet", "5", "10,0", "20,10", "", "", "fillet")>
    <InlineData("trim")>
    Public Sub EscapeAtTheFirstPromptEndsTheCommandCleanly(ParamArray input() As String)
        Dim d As New TestDrawing
        d.Type("line", "0,0", "20,0", "line", "20,0", "20,20")
        d.Type(input)
        d.Main.ComCancel()
        ' A run finished and then restarted, as in the fillet case, must not leave cancelling to
        ' fail on work already done.
        Assert.DoesNotContain(d.Output, Function(s) s.StartsWith("Error whilst cancelling"))
        Assert.Null(d.Main.CurrentCommand)
    End Sub
End Class
