' Adds a horizontal and a vertical snap line through one entered point, as a helper used while
' another command is active. Start refuses to run without an underlying command and otherwise asks
' for the point. ComIn parses the point, registers both lines with the object snap handler and
' redraws. The command then ends, unless Shift is held so further points can be entered.
Imports Geometry.Objects

<System.CLSCompliant(False)> _
Public Class ComSnapHVLine
    Inherits ComInputBase

    Implements IComIcon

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
        ' Registers the "HVLS" actuator under the "Snap Helpers" category, which the other snap
        ' line generators share.
        MyBase.New(nMainClass, "Horizontal/Vertical Snap Lines Generator", _
                       New ComActuatorArray(New ComActuator("HVLS", 50)), _
                       "Generates a horizontal and vertical snap line", _
                       "Snap Helpers")
    End Sub

    Public Overrides Sub Start()
        ' A count of one means this command is alone on the stack, so no command is waiting for
        ' snapped points; it explains this and finishes at once.
        If (MainClass.CommandStack.Count = 1) Then
            Say("This command may only be used 'on top of' another command.")
            MsgBox("This command may only be used 'on top of' another command." _
                   & Chr(13) & Chr(10) & "It may be used, for example, whilst a Line or a Move command is active.", _
                   MsgBoxStyle.Information, "Snap Helpers")
            Finished_()
            Return
        End If

        Prompt_("Enter intersection point" & MainClass.FormatOfPointInput)
    End Sub

    Public Overrides Sub ComIn(ByVal Command As String)
        Dim P As PointD

        ' Both lines pass through P, at 0 and 90 degrees. Each is registered with the Points and
        ' Lines types combined, and nothing in this class removes them again.
        If Is2DPoint(Command, P) Then
            '.Add horizontal and vertical lines
            MainClass.ObjectSnapHandler.RelativeObjects.Add( _
                New Geometry.Objects.Handlers.Snap.RelativeObject( _
                    New Geometry.Objects.Line(P, Geometry.Angle.D(0), 10, False), _
                    Geometry.Objects.Handlers.Snap.RelativeObjectTypes.Points Or _
                    Geometry.Objects.Handlers.Snap.RelativeObjectTypes.Lines))
            ' Not binds tighter than And, so the Shift test below is nonzero only when Shift is
            ' up: releasing Shift ends the command, holding it keeps it active for another point.
            MainClass.ObjectSnapHandler.RelativeObjects.Add( _
                New Geometry.Objects.Handlers.Snap.RelativeObject( _
                    New Geometry.Objects.Line(P, Geometry.Angle.D(90), 10, False), _
                    Geometry.Objects.Handlers.Snap.RelativeObjectTypes.Points Or _
                    Geometry.Objects.Handlers.Snap.RelativeObjectTypes.Lines))
            '.Redraw
            MainClass.GraphicsHandler.Present()
            '
            Say("Horizontal/Vertical snap lines created.")
            '.Finish if shift not held down
            If ((Not System.Windows.Forms.Control.ModifierKeys And Keys.Shift) <> 0) Then Finished_()
        Else
            ' Unparsable input changes no state, so the command stays at the same prompt.
            NotifyInvalidInput()
        End If
    End Sub

    Public Overrides Sub Cancel() : End Sub

    Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs) : End Sub

    Public Overrides Sub MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs) : End Sub

    Public Overrides Sub LostFocus() : End Sub

    Public Overrides Sub RegainedFocus()
        ' Re-issues the current prompt when this command becomes active again.
        RePrompt()
    End Sub

    Public ReadOnly Property Icon() As System.Drawing.Bitmap Implements IComIcon.Icon
        Get
            Return My.Resources.Snap_H_HV_Line
        End Get
    End Property
End Class
