Imports MyCAD
Imports Geometry.Objects

Public Class ArrayMeasureTests

    ''' <summary>
    ''' The array commands show their dialog modally, so a timer fills it in and presses a
    ''' button once the dialog is up.
    ''' </summary>
    Private Shared Sub AnswerDialog(formName As String, fill As Action(Of Form), Optional button As String = "cmdOK")
        ' The timer is started before the command that opens the dialog, because a modal dialog
        ' holds the calling code until it closes. A WinForms timer still ticks through the
        ' dialog's own message loop, so the answer comes from inside that loop.
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick,
            Sub()
                ' Until a visible form with this name is open, the tick returns and waits 50 ms
                ' for the next one.
                Dim dlg As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Name = formName AndAlso f.Visible)
                If dlg Is Nothing Then Exit Sub
                ' The timer is disposed before the dialog is touched, so the fields are filled and
                ' the button pressed at most once.
                t.Dispose()
                fill(dlg)
                ' Find with True also searches nested containers. Indexing (0) throws if no
                ' control has that name.
                DirectCast(dlg.Controls.Find(button, True)(0), Button).PerformClick()
            End Sub
        t.Start()
    End Sub

    ''' <summary>
    ''' The number boxes may sit inside panels or groups, so the lookup searches nested containers
    ''' too.
    ''' </summary>
    Private Shared Function Box(dlg As Form, name As String) As NumberBox.NumberBox
        Return DirectCast(dlg.Controls.Find(name, True)(0), NumberBox.NumberBox)
    End Function

    ''' <summary>
    ''' Both coordinates must agree within 0.000001, which absorbs floating-point error from the
    ''' array maths.
    ''' </summary>
    Private Shared Function Near(p As PointD, x As Double, y As Double) As Boolean
        Return Math.Abs(p.X - x) < 0.000001 AndAlso Math.Abs(p.Y - y) < 0.000001
    End Function

    <Fact>
    Public Sub PolarArrayDialogLaysCopiesOutInRowsAndColumns()
        Dim d As New TestDrawing
        d.Type("line", "0,0", "5,0")
        ' Two rows by three columns give six placements, counting the source line's own place. The
        ' farthest copy is shifted 2 × 20 across and 1 × 10 up, so 0,0–5,0 becomes 40,10–45,10.
        AnswerDialog("frmPolarArray", Sub(dlg)
                                          Box(dlg, "ntbRows").Value = 2
                                          Box(dlg, "ntbColumns").Value = 3
                                          Box(dlg, "ntbRowSpacing").Value = 10
                                          Box(dlg, "ntbColumnSpacing").Value = 20
                                      End Sub)
        ' The point 2,0 picks the line, and the empty entry ends the selection so the dialog
        ' opens.
        d.Type("polararray", "2,0", "")
        Assert.Equal(6, d.Lines().Count)
        Assert.Contains(d.Lines(), Function(l) Near(l.Point1, 40, 10) AndAlso Near(l.Point2, 45, 10))
        ' Once the array is made, no preview may remain in the overlay and no command may still be
        ' waiting.
        Assert.Empty(d.Main.OverlayObjects)
        Assert.Null(d.Main.CurrentCommand)
    End Sub

    <Fact>
    Public Sub PolarArrayDialogCancelAddsNothingAndClearsThePreview()
        Dim d As New TestDrawing
        d.Type("line", "0,0", "5,0")
        ' The rows are changed before cancelling, so the test also shows that a changed setting is
        ' discarded on Cancel.
        AnswerDialog("frmPolarArray", Sub(dlg) Box(dlg, "ntbRows").Value = 3, "cmdCancel")
        d.Type("polararray", "2,0", "")
        Assert.Single(d.Lines())
        Assert.Empty(d.Main.OverlayObjects)
        Assert.Null(d.Main.CurrentCommand)
    End Sub

    ''' <summary>
    ''' The dialog derives the offset angle only from the field being typed in, so the count is
    ''' typed into the focused box as a user would.
    ''' </summary>
    <Fact>
    Public Sub RadialArrayDialogSharesTheSweepAmongTheObjects()
        Dim d As New TestDrawing
        d.Type("line", "10,0", "20,0")
        AnswerDialog("frmRadialArray", Sub(dlg)
                                           Dim n As NumberBox.NumberBox = Box(dlg, "ntbNumObjects")
                                           n.Focus()
                                           n.Text = "4"
                                       End Sub)
        ' The point 15,0 picks the line, the empty entry ends the selection, and 0,0 is the
        ' centre. Four objects share the sweep at 90° apart, so copies land at 0,10–0,20 and
        ' -10,0–-20,0.
        d.Type("radialarray", "15,0", "", "0,0")
        Assert.Equal(4, d.Lines().Count)
        Assert.Contains(d.Lines(), Function(l) Near(l.Point1, 0, 10) AndAlso Near(l.Point2, 0, 20))
        Assert.Contains(d.Lines(), Function(l) Near(l.Point1, -10, 0) AndAlso Near(l.Point2, -20, 0))
        Assert.Null(d.Main.CurrentCommand)
    End Sub

    <Fact>
    Public Sub PathArrayPlacesCopiesAlongThePathAndErasesTheSource()
        Dim d As New TestDrawing
        d.Type("circle", "0,0", "2.0", "line", "0,50", "30,50")
        ' The circle is picked at 2,0 and the selection ended. The base point is 0,0, and the path
        ' line is picked at 15,50. Four copies along a path of length 30 sit 10 apart.
        d.Type("patharray", "2,0", "", "0,0", "15,50", "4", "")
        Dim circles As List(Of ObjCircle) = d.Main.Objects.OfType(Of ObjCircle)().ToList()
        Assert.Equal(4, circles.Count)
        ' The centres are 0, 10, 20 and 30 and no circle remains at the origin. This shows the
        ' source was erased rather than kept beside the copies.
        Assert.Equal({0D, 10D, 20D, 30D}, circles.Select(Function(c) Math.Round(c.Center.X, 6)).OrderBy(Function(x) x))
        Assert.All(circles, Sub(c) Assert.Equal(50D, Math.Round(c.Center.Y, 6)))
    End Sub

    <Fact>
    Public Sub MeasureDistanceReportsLengthOffsetsAndAngle()
        Dim d As New TestDrawing
        ' @3,4 is relative to 1,1, giving 4,5. dX 3 and dY 4 give a distance of 5, and atan2(4, 3)
        ' ≈ 53.13°.
        d.Type("mdistance", "1,1", "@3,4")
        Assert.Contains("Distance: 5", d.Output)
        Assert.Contains("dX: 3, dY: 4", d.Output)
        Assert.Contains(d.Output, Function(s) s.StartsWith("Angle: 53.13"))
        ' Measuring adds nothing to the drawing and leaves no overlay behind.
        Assert.Empty(d.Main.Objects)
        Assert.Empty(d.Main.OverlayObjects)
    End Sub

    <Theory>
    <InlineData("en-US")>
    <InlineData("de-DE")>
    Public Sub MeasureAngleReportsTheSweepBothWays(Culture As String)
        ' The culture is saved here and restored in Finally, so a failure while typing cannot
        ' leave later tests on another culture.
        Dim d As New TestDrawing, WasCulture = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo(Culture)
        Try
            ' @0,10 is relative to 10,0, giving 10,10.
            d.Type("mangle", "0,0", "10,0", "@0,10")
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = WasCulture
        End Try
        ' 90° and -270° describe the same opening, measured each way round. The arc length
        ' asserted below, 15.70796, is a quarter of a circle of radius 10.
        Assert.Contains("Angle: 90° or -270°", d.Output)
        ' The places shown follow the leniancy setting, 0.0000001, in every culture.
        Assert.Contains(d.Output, Function(s) s.Replace(",", ".").StartsWith("Arc Length: 15.70796"))
        Assert.Empty(d.Main.OverlayObjects)
    End Sub
End Class
