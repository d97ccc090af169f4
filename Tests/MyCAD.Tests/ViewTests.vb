Imports MyCAD
Imports Geometry.Objects

Public Class ViewTests

    ''' <summary>
    ''' Searches the form's whole control tree by name and casts the first match, so a missing name
    ''' or a control of another type makes the test fail with an exception rather than an assertion.
    ''' </summary>
    Private Shared Function Control(Of T As Windows.Forms.Control)(ByVal Form As Form, ByVal Name As String) As T
        Return CType(Form.Controls.Find(Name, True)(0), T)
    End Function

    <Fact>
    Public Sub ZoomInOutPercentWindowAndExtents()
        Dim d As New TestDrawing
        ' A line from 0,0 to 100,50 gives zoom extents something to fit in the later steps.
        d.Type("line", "0,0", "100,50")

        d.Type("zoom", "I")
        Assert.Equal(1.25, d.Main.ZP.Zoom, 6)
        ' The zoom command is still waiting after I, so O, P and 200 all answer the same command
        ' and leave the percentage at 200.
        d.Type("O", "P", "200")
        Assert.Equal(200.0F, d.Main.ZP.ZoomPercentage, 3)

        d.Type("zoom", "W", "0,0", "@100,50")
        ' A window 100 units wide fills the canvas width, so the zoom factor is that width in
        ' pixels divided by 100.
        Assert.Equal(d.Main.GraphicsHandler.Size.Width / 100, d.Main.ZP.Zoom, 6)
        d.Type("zoom", "I", "E")
        ' After extents, the line's ends at x 0 and x 100 must land within a hundredth of a pixel
        ' of the canvas's left and right edges.
        Assert.InRange(d.Main.ZP.APOut(New PointF(0, 0)).X, -0.01F, 0.01F)
        Assert.InRange(d.Main.ZP.APOut(New PointF(100, 50)).X, d.Main.GraphicsHandler.Size.Width - 0.01F, d.Main.GraphicsHandler.Size.Width + 0.01F)
        ' E ends the command, so nothing is left running.
        Assert.Null(d.Main.CurrentCommand)
    End Sub

    <Fact>
    Public Sub ZoomTakesAnOptionAfterABadOne()
        Dim d As New TestDrawing
        ' The unknown option abc is rejected without ending the command, so P and 200 are still
        ' taken.
        d.Type("zoom", "abc", "P", "200")
        Assert.Equal(200.0F, d.Main.ZP.ZoomPercentage, 3)
        Assert.Null(d.Main.CurrentCommand)
    End Sub

    <Fact>
    Public Sub DragUpwardsZoomsIn()
        Dim d As New TestDrawing
        ' An empty answer starts the drag mode that the mouse events below drive.
        d.Type("zoom", "")

        d.Main.MouseDown(d.Canvas, New MouseEventArgs(MouseButtons.Left, 1, 200, 150, 0))
        d.Main.MouseMove(d.Canvas, New MouseEventArgs(MouseButtons.Left, 0, 200, 140, 0))
        ' Moving the mouse up 10 pixels, from y 150 to 140, multiplies the zoom by 1.01 once per
        ' pixel, which gives 1.01 ^ 10, about 1.1046.
        Assert.Equal(1.01 ^ 10, d.Main.ZP.Zoom, 6)
    End Sub

    <Fact>
    Public Sub PanToATypedPointByDragAndToTheOrigin()
        Dim d As New TestDrawing

        d.Type("pan", "50,20")
        Assert.Equal(New PointF(50, 20), d.Main.ZP.Pan)
        d.Main.MouseDown(d.Canvas, New MouseEventArgs(MouseButtons.Left, 1, 100, 100, 0))
        ' Dragging 10 pixels left, from x 100 to 90, adds 10 to the pan's X, taking it from 50 to
        ' 60.
        d.Main.MouseMove(d.Canvas, New MouseEventArgs(MouseButtons.Left, 0, 90, 100, 0))
        Assert.Equal(New PointF(60, 20), d.Main.ZP.Pan)
        ' O pans back to the origin, and the empty answer ends the command.
        d.Type("O", "")
        Assert.Equal(New PointF(0, 0), d.Main.ZP.Pan)
        Assert.Null(d.Main.CurrentCommand)
    End Sub

    <Fact>
    Public Sub CalibrationTakesTheMeasuredLength()
        Dim f As New GraphicsHandler.frmCalibrateZoomPercent With {.CalibrationValue = 1}
        f.Show()
        Dim txt As TextBox = Control(Of TextBox)(f, "txtValue")

        ' Typing half the shown length doubles the calibration value, taking it from 1 to 2.
        txt.Text = CStr(CDbl(txt.Text) / 2)
        Control(Of Button)(f, "cmdOK").PerformClick()

        Assert.Equal(DialogResult.OK, f.DialogResult)
        Assert.Equal(2.0, f.CalibrationValue, 1)
    End Sub

    ''' <summary>
    ''' The dialog is modal, so its OK is clicked from the dialog's own message loop.
    ''' </summary>
    <Fact>
    Public Sub OptionsOkAppliesTheNewSetting()
        Dim d As New TestDrawing
        ' Runs on Application.Idle, which also fires inside the modal dialog's message loop, so it
        ' can toggle anti-aliasing and press OK while the options command is still blocked.
        Dim clickOk As EventHandler = Sub(sender As Object, e As EventArgs)
                                          ' Copying to a list first keeps the loop valid when
                                          ' pressing OK closes the form and changes OpenForms.
                                          For Each f As frmOptions In Application.OpenForms.OfType(Of frmOptions)().ToList()
                                              If Not f.Visible Then Continue For
                                              Dim chk As CheckBox = Control(Of CheckBox)(f, "chkAntiAlias")
                                              chk.Checked = Not chk.Checked
                                              Control(Of Button)(f, "OK_Button").PerformClick()
                                          Next
                                      End Sub
        AddHandler Application.Idle, clickOk
        Try
            d.Type("options")
            ' Each options run flips the checkbox, so the second run must give a different
            ' smoothing mode from the first.
            Dim first As Drawing2D.SmoothingMode = d.Main.GraphicsHandler.SmoothingMode
            d.Type("options")
            Assert.NotEqual(first, d.Main.GraphicsHandler.SmoothingMode)
        Finally
            ' Removing the handler keeps later tests from having their forms clicked.
            RemoveHandler Application.Idle, clickOk
        End Try
    End Sub

    ''' <summary>
    ''' At the first start, and at a restart that reads back the layout saved on closing, every
    ''' toolbar lies inside its panel and clear of the others, and the left ones stand upright.
    ''' </summary>
    <Fact>
    Public Sub ToolbarsLieInsideTheirPanelsAtFirstStartAndRestart()
        Try
            ' The ArgumentException raised when no saved layout exists is ignored, so the first
            ' pass always starts without one.
            DeleteSetting(Application.ProductName, "ToolStripSettings")
        Catch ex As ArgumentException
        End Try
        ' Pass 1 is a first start; closing it saves the layout that pass 2 reads back.
        For Start As Integer = 1 To 2
            Dim f As New frmMain
            f.Show()
            ' Pumps pending messages so the toolbars are laid out before their bounds are checked.
            Application.DoEvents()
            Dim tsc As ToolStripContainer = Control(Of ToolStripContainer)(f, "tsc")
            For Each Panel As ToolStripPanel In {tsc.TopToolStripPanel, tsc.LeftToolStripPanel}
                Dim Strips As List(Of ToolStrip) = Panel.Controls.Cast(Of ToolStrip)().ToList()
                For Each ts As ToolStrip In Strips
                    Assert.True(Panel.ClientRectangle.Contains(ts.Bounds), ts.Name & " at " & ts.Bounds.ToString)
                    Assert.DoesNotContain(Strips, Function(Other) Other IsNot ts AndAlso Other.Bounds.IntersectsWith(ts.Bounds))
                Next
            Next
            Assert.All(tsc.LeftToolStripPanel.Controls.Cast(Of ToolStrip)(), Sub(ts) Assert.Equal(Orientation.Vertical, ts.Orientation))
            f.Close()
        Next
    End Sub

    <Fact>
    Public Sub CommandListShowsEveryCommandWord()
        Dim d As New TestDrawing
        Dim f As New frmComList(d.Main.Commands)
        f.Show()

        ' The list must show one item for each actuator word.
        Assert.Equal(d.Main.CommandActuators.Count, Control(Of ListView)(f, "lv").Items.Count)
    End Sub

    <Fact>
    Public Sub CommandInfoDescribesATypedWord()
        Dim d As New TestDrawing

        ' The short word ug is looked up as Ungroup, and done ends the command.
        d.Type("cominfo", "ug", "done")
        Assert.Contains("Name: Ungroup", d.Output)
        Assert.Contains("Actuators: Ungroup, UG", d.Output)
    End Sub

    <Fact>
    Public Sub AboutShowsTheVersion()
        Dim f As New frmSplash(True)
        f.Show()

        ' The version of the program that runs: MyCAD.exe when started, the test runner here.
        Dim Program As Reflection.Assembly = If(Reflection.Assembly.GetEntryAssembly(), GetType(clsMain).Assembly)
        Assert.Equal("Version " & Program.GetName().Version.ToString, Control(Of Label)(f, "lblVersion").Text)
    End Sub

    <Fact>
    Public Sub EnterAtCommandRepeatsTheLastCommand()
        Dim d As New TestDrawing

        d.Type("")
        Assert.Contains("No previous command to repeat.", d.Output)
        ' The line command finishes after its second point, so the empty answer comes at the
        ' command prompt and repeats it, and 20,0 to 30,0 makes the second line.
        d.Type("line", "0,0", "10,0", "", "20,0", "30,0")
        Assert.Equal(2, d.Lines().Count)
    End Sub

    <Fact>
    Public Sub HistoryWindowDropsSelectObjectsEntries()
        Dim lst As New ListBox
        lst.Items.AddRange(New Object() {"", "Select objects.", "1 object(s) selected.", "", "Line created."})
        Dim f As New frmComHistory(lst.Items)
        f.Show()

        Control(Of Button)(f, "cmdRemoveOS").PerformClick()
        ' The select prompt, its selection report and one of the blank entries are removed,
        ' leaving one blank and Line created.
        Assert.Equal(New Object() {"", "Line created."}, Control(Of ListBox)(f, "lst").Items.Cast(Of Object)().ToArray())
    End Sub
End Class
