''' <summary>
''' Pans the view of the main class's ZP object in two ways: by dragging with the left mouse button,
''' or by typed input. A typed 2D point pans there, "Origin" pans to (0,0) and "Done" ends the
''' command. Start shows the prompt and raises the pan cursor, and RegainedFocus restores both.
''' MouseDown records an anchor point, and MouseMove pans by the step from that anchor and then
''' moves the anchor forward. Every change of Pan is followed by RedrawGraphics.
''' </summary>
<System.CLSCompliant(False)> Public Class ComPan
	Inherits ComInputBase
    Implements IComCursorChanger, IComIcon

    ''' <summary>
    ''' Last mouse position in screen pixels. MouseDown sets it and each left-button MouseMove
    ''' advances it, so each move pans only by its own step and not by the whole drag.
    ''' </summary>
    Private mpntLast As PointF
    Public Event ChangeCursor(ByVal newCursor As System.Windows.Forms.Cursor) Implements IComCursorChanger.ChangeCursor
    Public Event ResetCursor() Implements IComCursorChanger.ResetCursor

    Public Overrides ReadOnly Property AllowComObjectModifierStack() As Boolean
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property Icon() As System.Drawing.Bitmap Implements IComIcon.Icon
        Get
            Return My.Resources.Pan
        End Get
    End Property

    Public Sub New(ByVal nMainClass As clsMain)
        MyBase.New(nMainClass, "Pan", _
                   New ComActuatorArray(New ComActuator() {New ComActuator("Pan", 0)}), _
                   "Pans the display", _
                   "Navigation")
    End Sub

    Public Overrides Sub Start()
        Me.Say("Use the mouse to pan or enter a point to pan to.")
        AvailableCommands.Clear()
        AvailableCommands.Add(New ComAvailable("Origin", "Pan to Origin", False, True))
        AvailableCommands.Add(New ComAvailable("Done", "Done", True, True))
        Me.Prompt_("Enter point" & MainClass.FormatOfPointInput & " or " & AvailableCommands.GenerateAvailableCommandString)
        RaiseEvent ChangeCursor(New System.Windows.Forms.Cursor(New System.IO.MemoryStream(My.Resources.Cursor_Pan)))
    End Sub

    Public Overrides ReadOnly Property IsRequestingPoint() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' There is nothing to undo, because every pan takes effect at once and no overlay is added.
    ''' </summary>
    Public Overrides Sub Cancel()
    End Sub

    Public Overrides Sub ComIn(ByVal Command As String)
        '' Pan to the specified point ''
        Dim point As PointD
        ' A typed point sets Pan directly and returns, so input that parses as a point is never
        ' matched against the command names.
        If ComCommon.Is2DPoint(Command, point) Then
            MainClass.ZP.Pan = point
            MainClass.RedrawGraphics()
            Return
        End If
        Select Case Command
            Case "Done"
                Me.Finished_()

            Case "Origin"
                MainClass.ZP.Pan = New PointF(0, 0)
                MainClass.RedrawGraphics()
                Say("Panned to origin.")

            Case Else
                NotifyInvalidInput()
        End Select
    End Sub

    Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        mpntLast = e.Location
    End Sub

    Public Overrides Sub MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Dragging with the left button moves the drawing along with the mouse.
        If e.Button <> MouseButtons.Left Then Return
        ' The offset is last minus current. For example, moving from (100,50) to (110,45) calls
        ' PanBy(-10, 5).
        MainClass.ZP.PanBy(mpntLast.X - e.X, mpntLast.Y - e.Y)
        mpntLast = e.Location
        MainClass.RedrawGraphics()
    End Sub

    Public Overrides Sub LostFocus()
    End Sub

    Public Overrides Sub RegainedFocus()
        ' Restores the prompt and the same pan cursor that Start raises.
        RePrompt()
        RaiseEvent ChangeCursor(New System.Windows.Forms.Cursor(New System.IO.MemoryStream(My.Resources.Cursor_Pan)))
    End Sub

End Class
