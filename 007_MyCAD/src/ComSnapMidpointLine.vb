' Adds a snap line along the perpendicular bisector of two entered points, for use while another
' command is active. mstrComPos drives a two-step input. PromptStart sets it to "P1", the first
' point is kept in mP1 and the state moves to "P2", and the second point completes the line. After
' the line is registered with the object snap handler and the view redraws, the command ends; with
' Shift held it returns to the first prompt for another pair.
Imports Geometry.Objects

<System.CLSCompliant(False)> _
Public Class ComSnapMidpointLine
    Inherits ComInputBase

    Implements IComIcon

    ''' <summary>
    ''' Input state: "P1" waits for the first point and "P2" for the second; only PromptStart and
    ''' ComIn set it.
    ''' </summary>
    Private mstrComPos As String
    Private mP1 As PointD

    Public Overrides ReadOnly Property AllowComObjectModifierStack() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property IsRequestingPoint() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Sub New(ByVal nMainClass As clsMain)
        MyBase.New(nMainClass, "Midpoint Snap Line Generator", _
                   New ComActuatorArray(New ComActuator("MPS", 50)), _
                   "Generates a snap line halfway between two points", _
                   "Snap Helpers")
    End Sub

    Public Overrides Sub Start()
        ' Alone on the stack there is no command to snap for, so it explains and finishes.
        If (MainClass.CommandStack.Count = 1) Then
            Say("This command may only be used 'on top of' another command.")
            MsgBox("This command may only be used 'on top of' another command." _
                   & Chr(13) & Chr(10) & "It may be used, for example, whilst a Line or a Move command is active.", _
                   MsgBoxStyle.Information, "Snap Helpers")
            Finished_()
            Return
        End If

        PromptStart()
    End Sub

    ''' <summary>
    ''' Shared by Start and the Shift-held repeat, so each new pair starts from the first prompt.
    ''' </summary>
    Private Sub PromptStart()
        Prompt_("Enter first point" & MainClass.FormatOfPointInput)
        '
        mstrComPos = "P1"
    End Sub

    Public Overrides Sub ComIn(ByVal Command As String)
        Dim P As PointD
        Dim L As Line

        If mstrComPos = "P1" Then
            If Is2DPoint(Command, P) Then
                mP1 = P
                Prompt_("Enter second point" & MainClass.FormatOfPointOrConstructorInput)
                mstrComPos = "P2"
            Else
                NotifyInvalidInput()
            End If
        ElseIf mstrComPos = "P2" Then
            ' mP1 is passed along with the text, so the second point is parsed with the first
            ' point available.
            If Is2DPointOrConstructor(Command, mP1, P) Then
                L = New Line(mP1, P, True)

                '.Add perpendicular bisector
                L = New Line(L.Midpoint, L.Angle + Geometry.Angle.D(90), 10, False)
                ' The bisector runs through the segment's midpoint at the segment's angle plus 90
                ' degrees: for (0,0) and (4,0) it is the vertical line through (2,0).
                MainClass.ObjectSnapHandler.RelativeObjects.Add( _
                    New Geometry.Objects.Handlers.Snap.RelativeObject(L, _
                        Geometry.Objects.Handlers.Snap.RelativeObjectTypes.Points Or _
                        Geometry.Objects.Handlers.Snap.RelativeObjectTypes.Lines))
                '.Redraw
                MainClass.GraphicsHandler.Present()
                '
                Say("Midpoint snap line created.")
                '
                If ((Not System.Windows.Forms.Control.ModifierKeys And Keys.Shift) <> 0) Then
                    ' Without Shift the command ends; with Shift held the Else branch resets the
                    ' state to "P1".
                    Finished_()
                Else
                    '.Prompt for first point
                    PromptStart()
                End If
            Else
                NotifyInvalidInput()
            End If
        Else
            ' Any other state ignores the input.
            Exit Sub
        End If
    End Sub

    Public Overrides Sub Cancel() : End Sub

    Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs) : End Sub

    Public Overrides Sub MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs) : End Sub

    Public Overrides Sub LostFocus() : End Sub

    Public Overrides Sub RegainedFocus()
        RePrompt()
    End Sub

    Public ReadOnly Property Icon() As System.Drawing.Bitmap Implements IComIcon.Icon
        Get
            Return My.Resources.Snap_H_Midpoint_Line
        End Get
    End Property
End Class
