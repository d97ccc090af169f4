' Adds a snap line tangent to a circle or arc at a picked point, for use while another command is
' active. ComIn finds the object under the point with a tolerance of 1 / Zoom and accepts only
' circles and arcs. It registers a line through the point, perpendicular to the radius there. An
' empty pick or any other object type reports a message and changes nothing. Success redraws and
' ends the command unless Shift is held.
Imports Geometry.Objects

<System.CLSCompliant(False)> _
Public Class ComSnapTangentLine
    Inherits ComInputBase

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

    Public Sub New(ByVal MainClass As clsMain)
        MyBase.New(MainClass, "Tangent Snap Line Generator", _
                   New ComActuatorArray(New ComActuator("TLS", 50)), _
                   "Generates a snap line tangent to an object at a point", _
                   "Snap Helpers")
    End Sub

    Public Overrides Sub Start()
        ' Alone on the stack there is no command to snap for, so it explains and finishes at once.
        If (MainClass.CommandStack.Count = 1) Then
            Say("This command may only be used 'on top of' another command.")
            MsgBox("This command may only be used 'on top of' another command." _
                   & Chr(13) & Chr(10) & "It may be used, for example, whilst a Line or a Move command is active.", _
                   MsgBoxStyle.Information, "Snap Helpers")
            Finished_()
            Return
        End If

        Prompt_("Select a point on an object" & MainClass.FormatOfPointInput)
    End Sub

    Public Overrides Sub ComIn(ByVal Command As String)
        Dim P As PointD
        Dim O As Object
        Dim Pint As PointD
        Dim ArcL As Line

        If Is2DPoint(Command, P) Then
            ' At zoom 2 the search tolerance is 0.5 drawing units; it shrinks as the view zooms
            ' in.
            O = Geometry.Functions.ObjectAtPoint(P, MainClass.Objects, 1 / MainClass.ZP.Zoom)
            If (O Is Nothing) Then
                '.Display message
                Say("No object found at the specified point.")
                Exit Sub
            End If

            Pint = DirectCast(O, Geometry.INearestPointTo).NearestPointTo(P)

            '.Add tangent line through the given point
            If TypeOf O Is Geometry.Objects.CircleArcBase Then
                ' The direction from P to the centre is the radius, and adding 90 degrees turns it
                ' into the tangent: with the centre at (0,0) and P at (5,0), the line through P is
                ' vertical.
                ArcL = New Line(P, Geometry.Angle.BetweenPoints(P, DirectCast(O, Geometry.Objects.CircleArcBase).Center, True) + Geometry.Angle.D(90), 10, False)
                '
                MainClass.ObjectSnapHandler.RelativeObjects.Add( _
                    New Geometry.Objects.Handlers.Snap.RelativeObject(ArcL, Geometry.Objects.Handlers.Snap.RelativeObjectTypes.Points Or Geometry.Objects.Handlers.Snap.RelativeObjectTypes.Lines))
                '
            Else
                ' Lines and other objects that are not circles or arcs add nothing, and the
                ' command keeps waiting for a point.
                Say("Invalid object type.")
                Exit Sub
            End If

            '.Redraw
            MainClass.GraphicsHandler.Present()
            '
            Say("Tangent snap line created.")
            '
            If ((Not System.Windows.Forms.Control.ModifierKeys And Keys.Shift) <> 0) Then Finished_()
        Else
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

End Class
