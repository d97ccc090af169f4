Imports System.Reflection
Imports MyCAD
Imports Geometry.Objects
Imports Geometry.Objects.Handlers.Snap

Public Class SnapTests
    ''' <summary>
    ''' Moves the mouse to the canvas pixel two right and one up of the drawing point (x, y), waits
    ''' for the snap thread, then left-clicks there. A move made while an earlier snap thread is
    ''' still alive is dropped by clsMain, so the move is repeated until a snap is found (bounded).
    ''' </summary>
    Private Shared Sub PickNear(d As TestDrawing, x As Double, y As Double)
        Dim p As PointF = d.Main.ZP.APOut(New PointF(CSng(x), CSng(y)))
        Dim e As New MouseEventArgs(MouseButtons.None, 0, CInt(p.X) + 2, CInt(p.Y) - 1, 0)
        For i As Integer = 1 To 100
            d.Main.MouseMove(d.Canvas, e)
            For j As Integer = 1 To 20
                If d.Main.ObjectSnapHandler.IsSnapped Then Exit For
                Threading.Thread.Sleep(1)
            Next
            If d.Main.ObjectSnapHandler.IsSnapped Then Exit For
        Next
        d.Main.MouseDown(d.Canvas, New MouseEventArgs(MouseButtons.Left, 1, e.X, e.Y, 0))
    End Sub

    Private Shared Function LastLine(d As TestDrawing) As ObjLine
        Return d.Lines().Last()
    End Function

    <Fact>
    Public Sub MouseOverLineEndThenClickStartsNextLineAtThatEnd()
        Dim d As New TestDrawing
        d.Type("line", "100,50", "150,100")
        d.Main.ObjectSnapHandler.SnapEnabled = True
        d.Main.ObjectSnapHandler.SnapTo(SnapTypes.Endpoint) = True
        d.Type("line")
        PickNear(d, 150, 100)
        d.Type("250,20")
        Assert.Equal(New PointD(150, 100), LastLine(d).Point1)
    End Sub

    <Theory>
    <InlineData(71, 20, 70, 20)>
    <InlineData(50, 21, 50, 20)>
    Public Sub PickLandsOnMidpointOrIntersectionOfTheSnapGroup(x As Double, y As Double, ex As Double, ey As Double)
        Dim d As New TestDrawing
        d.Type("line", "20,20", "120,20", "line", "50,0", "50,80")
        d.Main.ObjectSnapHandler.SnapEnabled = True
        d.Main.ObjectSnapHandler.SnapTo.SettingsBits = SnapTypes.Endpoint Or SnapTypes.Midpoint Or SnapTypes.Intersection
        d.Type("line")
        PickNear(d, x, y)
        d.Type("300,150")
        Assert.Equal(New PointD(CDec(ex), CDec(ey)), LastLine(d).Point1)
    End Sub

    <Fact>
    Public Sub TemporarySnapFromTheSnapMenuWorksWhileSnappingIsOff()
        Dim d As New TestDrawing
        d.Type("line", "20,20", "120,20", "line", "300,150")
        ' What the Shift+right-click menu's Midpoint item does while a point is requested.
        d.Main.ObjectSnapHandler.SetTemporarySnapPoint(SnapTypes.Midpoint, False, True)
        PickNear(d, 71, 20)
        Assert.Equal(New PointD(70, 20), LastLine(d).Point2)
    End Sub

    ''' <summary>
    ''' The Shift+right-click menu and the "H" drop-down borrow the Tools menu's own snap
    ''' items. Each must be hit where its strip lays it out, and the Tools menu must get them back.
    ''' </summary>
    <Fact>
    Public Sub BorrowedSnapMenuItemsCanBeClickedInEachMenu()
        Using f As New frmMain
            f.Show()
            Dim Member = Function(Name As String) GetType(frmMain).GetProperty(Name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
            Dim Main As clsMain = CType(Member("mMainClass"), clsMain)
            Dim ObjectPoints As ToolStripMenuItem = CType(Member("mnuToolsObjectSnapObjectPoints"), ToolStripMenuItem)
            Dim H As ToolStripDropDownButton = CType(Member("tsddbSnapHelpers"), ToolStripDropDownButton)
            Dim Hit = Sub(Item As ToolStripItem) Assert.Same(Item, Item.Owner.GetItemAt(New Point(Item.Bounds.X + 5, Item.Bounds.Y + 5)))

            Main.ComIn("line")
            ' What Shift+right-click on the canvas runs while a point is asked for.
            GetType(frmMain).GetMethod("ShowSnapCMS", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {New Point(50, 50)})
            Hit(ObjectPoints)
            CType(Member("mnuToolsObjectSnapEnd"), ToolStripMenuItem).PerformClick()
            Assert.True(Main.ObjectSnapHandler.TemporarySnapTo.Type(SnapTypes.Endpoint))
            ObjectPoints.Owner.Hide()

            CType(Member("mnuToolsObjectSnap"), ToolStripMenuItem).ShowDropDown()
            Assert.Same(CType(Member("mnuToolsObjectSnap"), ToolStripMenuItem).DropDown, ObjectPoints.Owner)
            Hit(ObjectPoints)

            H.ShowDropDown()
            Assert.Equal(6, H.DropDownItems.Count)
            For Each Item As ToolStripItem In H.DropDownItems
                Hit(Item)
            Next
            H.DropDownItems(0).PerformClick()
            Assert.IsType(Of ComSnapHVLine)(Main.CurrentCommand)
        End Using
    End Sub

    <Fact>
    Public Sub HVSnapLinesMakeAPickLandOnTheirCrossingWithALine()
        Dim d As New TestDrawing
        d.Type("line", "0,100", "200,100")
        d.Main.ObjectSnapHandler.SnapEnabled = True
        d.Main.ObjectSnapHandler.SnapTo(SnapTypes.Intersection) = True
        d.Type("line", "300,150", "'hvls", "60,30")
        PickNear(d, 60, 100)
        Assert.Equal(60, CDbl(LastLine(d).Point2.X), 6)
        Assert.Equal(100, CDbl(LastLine(d).Point2.Y), 6)
    End Sub

    <Fact>
    Public Sub AngledSnapLineReachesBeyondItsFirstTenUnits()
        ' The guide's direction as an angle, or as a second point (which is no angle, though IsNumeric takes "40,40" for a number).
        For Each Direction As String In {"45", "40,40"}
            Dim d As New TestDrawing
            d.Main.ObjectSnapHandler.SnapEnabled = True
            d.Main.ObjectSnapHandler.SnapTo(SnapTypes.Nearest) = True
            d.Type("line", "300,150", "'als", "20,20", Direction)
            PickNear(d, 120, 120)
            Dim p As PointD = LastLine(d).Point2
            Assert.Equal(CDbl(p.X), CDbl(p.Y), 6)
        Next
    End Sub

    <Fact>
    Public Sub SnapCircleGuideIsDrawnOverTheCanvas()
        Dim d As New TestDrawing
        d.Type("line", "10,10", "'cs", "200,150", "40")
        Using bmp As New Bitmap(400, 300), g As Graphics = Graphics.FromImage(bmp)
            d.Main.GraphicsHandler.DrawToGraphics(g)
            Dim background As Integer = bmp.GetPixel(5, 5).ToArgb()
            Dim marked As Integer = 0
            For y As Integer = 100 To 200
                For x As Integer = 150 To 250
                    If bmp.GetPixel(x, y).ToArgb() <> background Then marked += 1
                Next
            Next
            Assert.True(marked > 20, marked & " pixels of the guide drawn")
        End Using
    End Sub

    ''' <summary>The snap and hover checks run on their own threads while commands start and end on this one.</summary>
    <Fact>
    Public Sub SnapAndHoverChecksOutliveTheCommandTheyStartedOn()
        Dim d As New TestDrawing, Failure As Exception = Nothing, Done As Boolean = False
        Dim Checks = {"CheckObjectSnap", "CheckHoverObject"}.Select(Function(Name) GetType(clsMain).GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance)).ToArray()
        Dim Worker As New Threading.Thread(
            Sub()
                Do Until Done OrElse Failure IsNot Nothing
                    For Each Check As MethodInfo In Checks
                        Try
                            Check.Invoke(d.Main, {New PointF(0, 0)})
                        Catch ex As TargetInvocationException
                            Failure = ex.InnerException
                        End Try
                    Next
                Loop
            End Sub)
        Worker.Start()
        For i As Integer = 1 To 1000
            d.Type("line")
            d.Main.ComCancel()
        Next
        Done = True
        Worker.Join()
        Assert.Null(Failure)
    End Sub
End Class
