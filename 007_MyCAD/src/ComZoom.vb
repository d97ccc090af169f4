''' <summary>
''' Zooms the view of the main class's ZP object through a state machine whose state is the string
''' mstrComPos. Start lists the sub-commands and sets the state to "Start"; ComIn then takes the
''' first input as the state and dispatches on it. "In" and "Out" scale about the center and return
''' to "Start". "Extents" and "Percent" finish the command. "in_ouT" hands zooming to mouse drags in
''' MouseMove until "Done". "Window" collects two corners across ComIn and MouseMove, shows them as
''' an overlay that mSW's event handler draws, and then zooms to them. Cancel removes that overlay.
''' </summary>
<System.CLSCompliant(False)> Public Class ComZoom
	Inherits ComInputBase
    Implements IComCursorChanger

    ''' <summary>
    ''' Current step: "Start", a sub-command name, or a numbered follow-up such as "Window 2".
    ''' MouseMove, Cancel and RegainedFocus all branch on it.
    ''' </summary>
    Private mstrComPos As String
    Private mblnIsRequestingPoint As Boolean = False

    ''' <summary>
    ''' Previous mouse position, updated on every move, so a drag zooms by each step's vertical
    ''' movement.
    ''' </summary>
    Private mpntLastMouseMove As Point

    Public Event ChangeCursor(ByVal newCursor As System.Windows.Forms.Cursor) Implements IComCursorChanger.ChangeCursor
    Public Event ResetCursor() Implements IComCursorChanger.ResetCursor

    ''' <summary>
    ''' Declared WithEvents so that its IDrawable_Draw event reaches the handler below. It is
    ''' non-Nothing only in the "Window 2" state.
    ''' </summary>
    Private WithEvents mSW As GraphicsHandler.SelectionWindow '' Selection Rectangle

    Public Overrides ReadOnly Property AllowComObjectModifierStack() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property IsRequestingPoint() As Boolean
        Get
            Return mblnIsRequestingPoint
        End Get
    End Property

#Region " Construct "

    Public Sub New(ByVal nMainClass As clsMain)
        MyBase.New(nMainClass, "Zoom", _
                   New ComActuatorArray(New ComActuator() {New ComActuator("Zoom", 0)}), _
                   "Provides various zooming functions", _
                   "Navigation")
    End Sub

#End Region

    Public Overrides Sub Start()
        AvailableCommands.Clear()
        AvailableCommands.Add(New ComAvailable("in_ouT", "Zoom In/Out", True, True))
        AvailableCommands.Add(New ComAvailable("In", "Zoom In", False, True))
        AvailableCommands.Add(New ComAvailable("Out", "Zoom Out", False, True))
        AvailableCommands.Add(New ComAvailable("Window", "Zoom Window", False, True))
        AvailableCommands.Add(New ComAvailable("Extents", "Zoom Extents", False, True))
        AvailableCommands.Add(New ComAvailable("Percent", "Zoom Percent", False, True))
        Prompt_(AvailableCommands.GenerateAvailableCommandString)
        ' Set last, so that ComIn takes the next input as the sub-command.
        mstrComPos = "Start"
    End Sub

    Public Overrides Sub Cancel()
        ' mSW exists only in "Window 2", so the overlay is removed only in that state.
        If mstrComPos = "Window 2" Then
            ' Remove graphic from display
            MainClass.OverlayObjects.Remove(mSW)
            mSW = Nothing
        End If
        mblnIsRequestingPoint = False
    End Sub

    Public Overrides Sub ComIn(ByVal Command As String)
        ' In "Start" the raw input becomes the state, so it must match a Case label exactly;
        ' anything else reaches Case Else, which goes back to "Start".
        If mstrComPos = "Start" Then
            mstrComPos = Command

        End If
        Select Case mstrComPos
            Case "in_ouT"
                AvailableCommands.Clear()
                AvailableCommands.Add(New ComAvailable("Done", "Done", True, False))
                Prompt_("Click and drag with the mouse to zoom in/out " & AvailableCommands.GenerateAvailableCommandString)
                RaiseEvent ChangeCursor(New System.Windows.Forms.Cursor(New System.IO.MemoryStream(My.Resources.Cursor_Zoom)))
                ' Later input reaches "in_ouT 1", where only Done is acted on; the zooming itself
                ' happens in MouseMove.
                mstrComPos = "in_ouT 1"

            Case "in_ouT 1"
                Dim c As ComAvailable = AvailableCommands.FindMostRelevantAvailableCommand(Command)
                If c Is Nothing Then
                    NotifyInvalidInput()

                ElseIf c.Command = "Done" Then
                    Me.Finished_()

                Else

                End If

            Case "In"
                MainClass.ZP.ZoomCenter(1.25)
                MainClass.RedrawGraphics()
                Say("Zoomed in.")
                mstrComPos = "Start"

            Case "Out"
                ' 0.8 is 1/1.25, so one Out undoes one In exactly.
                MainClass.ZP.ZoomCenter(0.8)
                MainClass.RedrawGraphics()
                Say("Zoomed out.")
                mstrComPos = "Start"

            Case "Window"
                AvailableCommands.Clear()
                Prompt_("Enter first point of window" & MainClass.FormatOfPointInput)
                ' Stays True for both corner inputs and is cleared on success or in Cancel.
                mblnIsRequestingPoint = True
                mstrComPos = "Window 1"

            Case "Window 1"
                '' Get the point for the first corner of the zoom window ''
                Dim p As PointD
                If ComCommon.Is2DPoint(Command, p) Then
                    '' Create selection window ''
                    mSW = New GraphicsHandler.SelectionWindow()
                    ' Point1 is kept in screen coordinates while the window is drawn, and
                    ' converted back with APIn for relative input and once the second point is accepted.
                    p = MainClass.ZP.APOut(CType(p, PointF))   '' Adjust point for panning and such ''
                    mSW.Point1 = CType(p, PointF)
                    mstrComPos = "Window 2"
                    MainClass.OverlayObjects.Add(mSW)   '' Add graphic to display ''
                    Prompt_("Enter second point of window" & MainClass.FormatOfPointOrConstructorInput)
                Else
                    NotifyInvalidInput()
                End If

            Case "Window 2"
                '' Finish Zoom Window ''
                Dim Point2 As PointD
                ' If parsing fails, mSW and the state are left unchanged, so the user can retry
                ' the second corner.
                If ComCommon.Is2DPointOrConstructor(Command, CType(MainClass.ZP.APIn(mSW.Point1), PointD), Point2) Then
                    ' Point1 is converted exactly as the base that was passed to
                    ' Is2DPointOrConstructor, so both corners share one coordinate space before
                    ' ToRectangleF.
                    mSW.Point1 = MainClass.ZP.APIn(mSW.Point1)   '' Adjust point for panning and such ''
                    mSW.Point2 = CType(Point2, PointF)

                    MainClass.ZP.ZoomWindow(mSW.ToRectangleF(Nothing), 0)   '' Zoom Window ''
                    '' Remove selection window graphic from display ''
                    MainClass.OverlayObjects.Remove(mSW)
                    mSW = Nothing
                    MainClass.RedrawGraphics()
                    mblnIsRequestingPoint = False
                    Me.Finished_()

                Else
                    NotifyInvalidInput()
                End If

            Case "Extents"
                '' Zoom Extents ''
                MainClass.ZoomExtents()
                Me.Finished_()

            Case "Percent"
                AvailableCommands.Clear()
                Prompt_("Enter percentage zoom to zoom to")
                mstrComPos = "Percent 1"

            Case "Percent 1"
                If IsNumeric(Command) Then
                    ' For example, "150" passes IsNumeric and calls ZoomPercent(150.0).
                    MainClass.ZP.ZoomPercent(CDbl(Command))
                    Me.Finished_()
                    MainClass.RedrawGraphics()
                Else
                    NotifyInvalidInput()
                End If

            Case Else
                NotifyInvalidInput()
                mstrComPos = "Start"
        End Select
    End Sub

    Private Sub mSW_IDrawable_Draw(ByVal Canvas As System.Drawing.Graphics, Optional ByVal ZoomPan As GraphicsHandler.ZoomPanHandler = Nothing) Handles mSW.IDrawable_Draw
        ' Draws the selection rectangle in gray whenever the overlay is painted.
        Canvas.DrawRectangle(Pens.Gray, Me.mSW.ToRectangle(Nothing))
    End Sub

    Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        mpntLastMouseMove = e.Location
    End Sub

    Public Overrides Sub MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        If mstrComPos = "in_ouT 1" AndAlso e.Button = MouseButtons.Left Then
            ' Dragging up zooms in and dragging down zooms out, 1% a pixel.
            MainClass.ZP.ZoomCenter(1.01 ^ (mpntLastMouseMove.Y - e.Y))
            MainClass.RedrawGraphics()
        ElseIf mstrComPos = "Window 2" Then
            ' The window's second corner follows the mouse, in screen coordinates as Point1.
            mSW.Point2 = e.Location
            ' Calls Present instead of RedrawGraphics, so only the display is refreshed as the
            ' rectangle follows the mouse.
            MainClass.GraphicsHandler.Present()
        End If
        mpntLastMouseMove = e.Location
    End Sub

    Public Overrides Sub LostFocus()
    End Sub

    Public Overrides Sub RegainedFocus()
        RePrompt()
        ' The zoom cursor is restored only in the drag state, which is the only state that raises
        ' it.
        If mstrComPos = "in_ouT 1" Then
            RaiseEvent ChangeCursor(New System.Windows.Forms.Cursor(New System.IO.MemoryStream(My.Resources.Cursor_Zoom)))
        End If
    End Sub

End Class
