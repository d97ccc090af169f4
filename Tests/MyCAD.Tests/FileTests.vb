Imports System.IO
Imports MyCAD
Imports Geometry.Objects

''' <summary>
''' The file tests save and read real files in the temp folder, answering the file dialogs and
''' message boxes with timers.
''' </summary>
Public Class FileTests
    ''' <summary>A drawing with a line, a circle, an arc and a point, the line and circle grouped.</summary>
    Private Shared Function Drawn() As TestDrawing
        Dim d As New TestDrawing
        ' The objects come in order: line, circle of radius 20, arc and point. The final empty
        ' entry ends the point command.
        d.Type("line", "0,0", "100,0", "circle", "50,50", "20.0", "arc", "0,0", "20,0", "0,20", "point", "10,10", "")
        ' Only the first two objects, the line and the circle, are grouped.
        GroupHandler.GroupHandler.GroupObjects(New Object() {d.Main.Objects(0), d.Main.Objects(1)})
        Return d
    End Function

    Private Shared Function TempFile(Extension As String) As String
        ' A GUID in "N" format makes each name unique, so tests never share a file.
        Return Path.Combine(Path.GetTempPath(), "FileTests-" & Guid.NewGuid().ToString("N") & Extension)
    End Function

    ''' <summary>Answers the next modal dialog (file dialog or message box): types Text into its focused box, then presses its default button.
    ''' Whatever stays open after that (the dialog refusing the answer, or a message box it raised) is cancelled, so a test fails instead of hanging.</summary>
    Private Shared Sub Answer(Optional Text As String = Nothing)
        ' Mono's file dialog opens in the folder it last used, else in ~/Desktop, and refuses to save while that folder is missing.
        Directory.CreateDirectory(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "Desktop"))
        ' Answered holds the first dialog answered. Once it is no longer among the open forms, the
        ' timer disposes itself and stops.
        Dim Answered As Form = Nothing
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               If Answered IsNot Nothing AndAlso Not Application.OpenForms.Cast(Of Form)().Contains(Answered) Then t.Dispose() : Return
                               ' The last modal form in OpenForms is taken as the one on top.
                               Dim f As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(x) x.Modal)
                               If f Is Nothing Then Return
                               If Answered Is Nothing Then
                                   Answered = f
                                   If Text IsNot Nothing Then f.ActiveControl.Text = Text
                                   ' Clicked from the message loop, not inside this tick, so the timer goes on ticking under a message box it raises.
                                   f.BeginInvoke(New MethodInvoker(AddressOf CType(f.AcceptButton, Button).PerformClick))
                               Else
                                   ' Any modal form found while Answered is still open is
                                   ' cancelled. This covers the answered dialog refusing to close
                                   ' and any message box it raised.
                                   f.DialogResult = DialogResult.Cancel
                               End If
                           End Sub
        t.Start()
    End Sub

    Private Shared Function TypeNames(d As TestDrawing) As String
        ' The type names are joined in drawing order, for example "ObjLine,ObjCircle", so both the
        ' kinds and the order are checked at once.
        Return String.Join(",", d.Main.Objects.Cast(Of Object)().Select(Function(o) o.GetType().Name))
    End Function

    <Fact>
    Public Sub NewClearsTheDrawing()
        Dim d = Drawn()
        d.Main.FileName = "x.mycad"
        d.Main.IsSaved = True
        d.Type("new")
        Assert.Empty(d.Main.Objects)
        Assert.Equal("", d.Main.FileName)
        ' Pan -10,-10 is the view that new sets.
        Assert.Equal(New PointF(-10, -10), d.Main.ZP.Pan)
    End Sub

    <Fact>
    Public Sub SaveAsThenOpenGivesBackObjectsGroupingPanAndZoom()
        Dim d = Drawn(), f = TempFile(".mycad")
        d.Main.ZP.Pan = New PointF(12, 34)
        d.Main.ZP.Zoom = 2.5
        Try
            ' The answer is queued before saveas opens its modal dialog, which then receives the
            ' file name.
            Answer(f)
            d.Type("saveas")
            Assert.Contains("File saved.", d.Output)
            Assert.Equal(f, d.Main.FileName)

            Dim o As New TestDrawing
            ' OpenFile returns an empty string on success. On failure it returns an error text, as
            ' a later test shows.
            Assert.Equal("", ComOpen.OpenFile(o.Main, f))
            Assert.Equal("ObjLine,ObjCircle,ObjArc,ObjPoint", TypeNames(o))
            Assert.Equal(New PointD(100, 0), CType(o.Main.Objects(0), ObjLine).Point2)
            Assert.Equal(20D, CType(o.Main.Objects(1), ObjCircle).Radius)
            Assert.Equal(New PointD(10, 10), CType(o.Main.Objects(3), ObjPoint).Location)
            Dim g = CType(o.Main.Objects(0), GroupHandler.IGroupable).Group
            ' The group holds the line and the circle in their drawing order.
            Assert.Equal(New Object() {o.Main.Objects(0), o.Main.Objects(1)}, g.ToArray())
            ' Both objects refer to the same group instance, not to two equal copies.
            Assert.Same(g, CType(o.Main.Objects(1), GroupHandler.IGroupable).Group)
            Assert.Null(CType(o.Main.Objects(2), GroupHandler.IGroupable).Group)
            Assert.Null(CType(o.Main.Objects(3), GroupHandler.IGroupable).Group)
            Assert.Equal(New PointF(12, 34), o.Main.ZP.Pan)
            Assert.Equal(2.5, o.Main.ZP.Zoom)
            Assert.Equal(f, o.Main.FileName)
        Finally
            File.Delete(f)
        End Try
    End Sub

    <Fact>
    Public Sub SaveWritesToTheDrawingsFile()
        Dim d = Drawn(), f = TempFile(".mycad")
        d.Main.FileName = f
        Try
            d.Type("save")
            Assert.Contains("File saved.", d.Output)
            Assert.True(d.Main.IsSaved)
            ' The saved file is XML. Its root's Objects element has one child per object, four in
            ' all.
            Assert.Equal(4, Xml.Linq.XDocument.Load(f).Root.Element("Objects").Elements().Count())
        Finally
            File.Delete(f)
        End Try
    End Sub

    <Fact>
    Public Sub SaveCheckAnsweredYesSavesTheDrawing()
        Dim d = Drawn(), f = TempFile(".mycad")
        d.Main.FileName = f
        ' With two commands stacked, a command left below the save would hold the check's wait for good, so a timer ends it.
        d.Type("line", "0,0", "'zoom")
        Dim t As New Timer With {.Interval = 3000}
        AddHandler t.Tick, Sub() d.Main.ComCancelAll()
        Try
            t.Start()
            Answer()
            ' The default button of the save prompt is pressed, and the drawing is then written to
            ' its file name.
            Assert.True(d.Main.CheckSaveCanProceed())
            Assert.True(File.Exists(f))
        Finally
            t.Dispose()
            File.Delete(f)
        End Try
    End Sub

    <Fact>
    Public Sub ImportMyCADAddsTheFilesObjectsAndGroups()
        Dim f = TempFile(".mycad")
        Dim d As New TestDrawing
        d.Type("point", "5,5", "")
        Try
            ' The file is written from a separate drawing. The import appends its four objects
            ' after the existing point, making five.
            ComSaveAs.SaveFile(f, ComSaveAs.GenerateFileData(Drawn().Main))
            Answer(f)
            d.Type("mycadin")
            Assert.Contains("MyCAD file imported. 4 objects imported.", d.Output)
            Assert.Equal("ObjPoint,ObjLine,ObjCircle,ObjArc,ObjPoint", TypeNames(d))
            ' The imported line and circle still form a group of two.
            Assert.Equal(2, CType(d.Main.Objects(1), GroupHandler.IGroupable).Group.Count)
            Assert.Null(CType(d.Main.Objects(4), GroupHandler.IGroupable).Group)
        Finally
            File.Delete(f)
        End Try
    End Sub

    ''' <summary>DXF and HPGL numbers have a decimal point also where the culture writes a comma.</summary>
    <Theory>
    <InlineData("en-US")>
    <InlineData("de-DE")>
    Public Sub DXFOutThenInGivesBackObjectsColourLineTypeAndWeight(Culture As String)
        Dim d = Drawn(), f = TempFile(".dxf"), WasCulture = Threading.Thread.CurrentThread.CurrentCulture
        Dim l = CType(d.Main.Objects(0), IObj).Info
        l.Color = Color.Red
        l.DashPattern = New Single() {3, 1}
        l.DrawWidth = 2
        ' 0.5 has a fraction, so a culture that writes a comma would show up in the output.
        CType(d.Main.Objects(0), ObjLine).Point1 = New PointD(0.5D, 0)
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo(Culture)
        Try
            Answer(f)
            d.Type("dxfout")
            Assert.Contains("DXF file exported.", d.Output)
            ' The DXF must hold a line reading exactly "0.5", with a decimal point even under
            ' de-DE.
            Assert.Contains("0.5", File.ReadAllLines(f))

            Dim i As New TestDrawing
            Answer(f)
            i.Type("dxfin")
            Assert.Contains("DXF file imported. 4 objects imported.", i.Output)
            Assert.Equal("ObjLine,ObjCircle,ObjArc,ObjPoint", TypeNames(i))
            Assert.Equal(New PointD(0.5D, 0), CType(i.Main.Objects(0), ObjLine).Point1)
            Assert.Equal(New PointD(100, 0), CType(i.Main.Objects(0), ObjLine).Point2)
            Assert.Equal(New PointD(10, 10), CType(i.Main.Objects(3), ObjPoint).Location)
            Dim li = CType(i.Main.Objects(0), IObj).Info
            Assert.Equal(Color.Red.ToArgb(), li.Color.ToArgb())
            ' Colour, dash pattern and width all come back through the DXF file.
            Assert.Equal(New Single() {3, 1}, li.DashPattern)
            Assert.Equal(2.0F, li.DrawWidth)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = WasCulture
            File.Delete(f)
        End Try
    End Sub

    <Theory>
    <InlineData("en-US")>
    <InlineData("de-DE")>
    Public Sub HPGLOutThenInGivesBackObjects(Culture As String)
        Dim d = Drawn(), f = TempFile(".plt"), WasCulture = Threading.Thread.CurrentThread.CurrentCulture
        ' 10.01 checks that hundredths survive the round trip.
        CType(d.Main.Objects(0), ObjLine).Point1 = New PointD(10.01D, 20)
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo(Culture)
        Try
            Answer(f)
            d.Type("hpglout")
            Assert.Contains("HPGL file exported.", d.Output)

            Dim i As New TestDrawing
            Answer(f)
            i.Type("hpglin")
            Assert.Contains("HPGL file imported.", i.Output)
            Assert.Equal("ObjLine,ObjCircle,ObjArc,ObjPoint", TypeNames(i))
            Assert.Equal(New PointD(10.01D, 20), CType(i.Main.Objects(0), ObjLine).Point1)
            Assert.Equal(New PointD(100, 0), CType(i.Main.Objects(0), ObjLine).Point2)
            ' The circle's radius must come back as 20, to six places.
            Assert.Equal(20.0, CDbl(CType(i.Main.Objects(1), ObjCircle).Radius), 6)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = WasCulture
            File.Delete(f)
        End Try
    End Sub

    <Fact>
    Public Sub RecentFilesListsOpenedFileReopensItAndLastsToNextStart()
        Dim f = TempFile(".mycad"), menu As New ToolStripMenuItem
        Dim d As New TestDrawing
        ' The list holds 10 entries and fills the given menu.
        d.Main.RecentFiles = New RecentFiles.RecentFiles(10, menu)
        Try
            ComSaveAs.SaveFile(f, ComSaveAs.GenerateFileData(Drawn().Main))
            ComOpen.OpenFile(d.Main, f)
            d.Type("new")
            ' Clicking the first recent entry reopens the file opened before new.
            menu.DropDownItems(0).PerformClick()
            Assert.Equal(f, d.Main.FileName)
            Assert.Equal(4, d.Main.Objects.Count)
            ' A fresh instance still lists the file first, so the list is kept outside any one
            ' instance.
            Dim nextStart As New RecentFiles.RecentFiles(10, New ToolStripMenuItem)
            Assert.Equal(f, nextStart(0))
        Finally
            File.Delete(f)
        End Try
    End Sub

    <Fact>
    Public Sub PropertiesOfASavedDrawingRunsThroughTheShell()
        Dim f = TempFile(".mycad")
        Try
            ComSaveAs.SaveFile(f, ComSaveAs.GenerateFileData(Drawn().Main))
            ' The test passes as long as the call returns without throwing.
            Shell.Shell.ShowProperties(f)
        Finally
            File.Delete(f)
        End Try
    End Sub

    <Fact>
    Public Sub ShellExecuteWithItsDefaultsReachesTheShell()
        ' The test passes as long as the call returns without throwing.
        Shell.Shell.Execute("open", "notes.txt")
    End Sub

    <Fact>
    Public Sub OpeningAFileThatIsNotADrawingReportsAnErrorAndKeepsTheDrawing()
        Dim d = Drawn(), f = TempFile(".mycad")
        Try
            File.WriteAllText(f, "not a drawing")
            ' A file that is not a drawing yields a text starting with this prefix.
            Assert.StartsWith("Error occurred whilst opening file:", ComOpen.OpenFile(d.Main, f))
            ' The drawing still has its four objects, so a failed open does not clear it.
            Assert.Equal(4, d.Main.Objects.Count)
        Finally
            File.Delete(f)
        End Try
    End Sub
End Class
