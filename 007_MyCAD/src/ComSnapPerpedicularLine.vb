' Adds a snap line perpendicular to an existing object at a picked point, for use while another
' command is active. ComIn finds the object under the point within a tolerance scaled by zoom. It
' then builds the line from the object's type: across a Line at that line's angle plus 90 degrees,
' or toward the centre of a circle or arc. An empty pick or any other type only reports a message
' and leaves the command waiting. Success redraws and ends the command unless Shift is held.
Imports Geometry.Objects

<System.CLSCompliant(False)> _
Public Class ComSnapPerpedicularLine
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
        MyBase.New(MainClass, "Perpendicular Snap Line Generator", _
                   New ComActuatorArray(New ComActuator("PLS", 50)), _
                   "Generates a snap line perpendicular to an object at a point", _
                   "Snap Helpers")
    End Sub

    Public Overrides Sub Start()
        ' With nothing underneath on the stack there is no command to snap for, so it explains and
        ' finishes.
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

        If Is2DPoint(Command, P) Then

            ' The tolerance is 1 / Zoom drawing units and shrinks as the view zooms in: at zoom 4
            ' the search tolerance is 0.25.
            O = Geometry.Functions.ObjectAtPoint(P, MainClass.Objects, 1 / MainClass.ZP.Zoom)
            If (O Is Nothing) Then
                '.Display message
                Say("No object found at the specified point.")
                Exit Sub
            End If

            Pint = DirectCast(O, Geometry.INearestPointTo).NearestPointTo(P)

            '.Add perpendicular line from point on the object to the given point
            If TypeOf O Is Geometry.Objects.Line Then
                ' The line passes through the picked P, not through a point on the object: for a
                ' line at 30 degrees it runs through P at 120 degrees.
                MainClass.ObjectSnapHandler.RelativeObjects.Add( _
                    New Geometry.Objects.Handlers.Snap.RelativeObject( _
                        New Geometry.Objects.Line(P, DirectCast(O, Geometry.Objects.Line).Angle + Geometry.Angle.D(90), 10, False), _
                        Geometry.Objects.Handlers.Snap.RelativeObjectTypes.Points Or _
                        Geometry.Objects.Handlers.Snap.RelativeObjectTypes.Lines))
                '
            ElseIf TypeOf O Is Geometry.Objects.CircleArcBase Then
                ' The line joins P to the centre, which is the radial direction and so
                ' perpendicular to the curve at any point on it.
                MainClass.ObjectSnapHandler.RelativeObjects.Add( _
                    New Geometry.Objects.Handlers.Snap.RelativeObject( _
                        New Geometry.Objects.Line(P, DirectCast(O, Geometry.Objects.CircleArcBase).Center, False), _
                        Geometry.Objects.Handlers.Snap.RelativeObjectTypes.Points Or _
                        Geometry.Objects.Handlers.Snap.RelativeObjectTypes.Lines))
            Else
                ' No line is added for this type, and the command stays active for another pick.
                Say("Invalid object type.")
                Exit Sub
            End If

            '.Redraw
            MainClass.GraphicsHandler.Present()
            '
            Say("Perpendicular snap line created.")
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
        RePrompt()
    End Sub

End Class
