' Two snap-helper commands, an angled line and a circle, each take a first point and then a second
' value, and add the resulting shape to MainClass.ObjectSnapHandler.RelativeObjects. Both refuse
' to run unless another command lies beneath them on MainClass.CommandStack. Each is a two-state
' machine in mstrComPos, P1 then P2; holding Shift when the second input arrives starts another
' shape instead of finishing. They draw no preview, so the cancel, mouse and focus handlers have
' nothing to tidy.
Imports Geometry.Objects
Imports Geometry.Functions

''' <summary>Generates an angled snap line.</summary>
<CLSCompliant(False)> _
Public Class ComSnapAngledLine : Inherits ComInputBase : Implements IComIcon

#Region " Variables "
    ''' <summary>
    ''' "P1" awaits the first point, "P2" an angle or second point.
    ''' </summary>
    Private mstrComPos As String

    ''' <summary>
    ''' Line origin; also the reference for relative or constructor input at P2.
    ''' </summary>
    Private mP1 As PointD
#End Region

#Region " Properties "
    Public Overrides ReadOnly Property AllowComObjectModifierStack() As Boolean
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property Icon() As Bitmap Implements IComIcon.Icon
        Get
            Return My.Resources.Snap_H_Angled_Line
        End Get
    End Property

    Public Overrides ReadOnly Property IsRequestingPoint() As Boolean
        Get
            Return True
        End Get
    End Property
#End Region

#Region " Subs/Functions "
    Public Sub New(ByVal nMainClass As clsMain)
        MyBase.New(nMainClass, "Angled Snap Line Generator", New ComActuatorArray(New ComActuator("ALS", 50)), "Generates an angled snap line", "Snap Helpers")
    End Sub

    Public Overrides Sub Start()
        ' A count of 1 is treated as this command running alone, with no other command beneath it.
        If MainClass.CommandStack.Count = 1 Then
            Say("This command may only be used 'on top of' another command.")
            MsgBox("This command may only be used 'on top of' another command." & vbNewLine & "It may be used, for example, whilst a Line or a Move command is active.", MsgBoxStyle.Information, "Snap Helpers")
            Finished_()
        Else
            PromptStart()
        End If
    End Sub

    ''' <summary>
    ''' Shared by Start and the Shift-repeat path, so each new line begins at P1.
    ''' </summary>
    Private Sub PromptStart()
        Prompt_("Enter first point" & MainClass.FormatOfPointInput)
        mstrComPos = "P1"
    End Sub

    Public Overrides Sub ComIn(ByVal Command As String)
        Dim Point As PointD
        If mstrComPos = "P1" Then       '*********************************
            'Enter first point
            If Is2DPoint(Command, Point) Then
                mP1 = Point
                Prompt_("Enter angle or second point" & MainClass.FormatOfAngleOrPointOrConstructorInput)
                mstrComPos = "P2"
            Else : NotifyInvalidInput()
            End If
        ElseIf mstrComPos = "P2" Then   '*********************************
            'Enter anglular line end
            Dim Line As Line
            ' A plain number that does not also parse as a point is an angle, passed through
            ' Geometry.Angle.D.
            If IsNumeric(Command) AndAlso Not Is2DPoint(Command, Point) Then        'angle
                Line = New Line(mP1, Geometry.Angle.D(CDec(Command)), 10, False)
            ElseIf Is2DPointOrConstructor(Command, mP1, Point) Then
                ' Otherwise the line runs from mP1 through the given point.
                Line = New Line(mP1, Point, False)
            Else
                NotifyInvalidInput() : Exit Sub
            End If
            ' Registered with type InfiniteLine, then Present is called so the display refreshes
            ' with the new helper.
            MainClass.ObjectSnapHandler.RelativeObjects.Add(New Geometry.Objects.Handlers.Snap.RelativeObject(Line, Geometry.Objects.Handlers.Snap.RelativeObjectTypes.InfiniteLine))
            MainClass.GraphicsHandler.Present()
            Say("Angled snap line created.")
            ' Shift held at the moment of input keeps the command running for another line from a
            ' new first point.
            If (Control.ModifierKeys And Keys.Shift) = 0 Then        'if shift key is not pressed
                Finished_()
            Else
                PromptStart()
            End If
        End If
    End Sub

    ''' <summary>
    ''' No preview or overlay objects exist, so nothing needs removing.
    ''' </summary>
    Public Overrides Sub Cancel()
        'do nothing
    End Sub

    Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        'do nothing
    End Sub

    Public Overrides Sub MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        'do nothing
    End Sub

    Public Overrides Sub LostFocus()
        'do nothing
    End Sub

    ''' <summary>
    ''' Only the prompt needs restoring, since nothing is drawn while waiting.
    ''' </summary>
    Public Overrides Sub RegainedFocus()
        RePrompt()
    End Sub
#End Region

End Class

''' <summary>Generates a snap circle.</summary>
<CLSCompliant(False)> _
Public Class ComSnapCircle : Inherits ComInputBase : Implements IComIcon

#Region " Variables "
    ''' <summary>
    ''' "P1" awaits the center, "P2" a radius or a circumference point.
    ''' </summary>
    Private mstrComPos As String

    Private mP1 As PointD
#End Region

#Region " Properties "
    Public Overrides ReadOnly Property AllowComObjectModifierStack() As Boolean
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property Icon() As Bitmap Implements IComIcon.Icon
        Get
            Return My.Resources.Snap_H_Circle
        End Get
    End Property

    Public Overrides ReadOnly Property IsRequestingPoint() As Boolean
        Get
            Return True
        End Get
    End Property
#End Region

#Region " Subs/Functions "
    Public Sub New(ByVal nMainClass As clsMain)
        MyBase.New(nMainClass, "Snap Circle Generator", New ComActuatorArray(New ComActuator("CS", 50)), "Generates a snap circle", "Snap Helpers")
    End Sub

    Public Overrides Sub Start()
        ' Same rule as the angled snap line: refuse when nothing else is on the command stack.
        If MainClass.CommandStack.Count = 1 Then
            Say("This command may only be used 'on top of' another command.")
            MsgBox("This command may only be used 'on top of' another command." & vbNewLine & "It may be used, for example, whilst a Line or a Move command is active.", MsgBoxStyle.Information, "Snap Helpers")
            Finished_()
        Else
            PromptStart()
        End If
    End Sub

    Private Sub PromptStart()
        Prompt_("Enter circle center" & MainClass.FormatOfPointInput)
        mstrComPos = "P1"
    End Sub

    Public Overrides Sub ComIn(ByVal Command As String)
        Dim Point As PointD
        If mstrComPos = "P1" Then       '*********************************
            'Enter circle center
            If Is2DPoint(Command, Point) Then
                mP1 = Point
                Prompt_("Enter the circle's radius or a point on it's circumference" & MainClass.FormatOfAngleOrPointOrConstructorInput)
                mstrComPos = "P2"
            Else : NotifyInvalidInput()
            End If
        ElseIf mstrComPos = "P2" Then   '*********************************
            'Enter circle end
            Dim Circle As Circle
            ' A plain number that does not also parse as a point is the radius.
            If IsNumeric(Command) AndAlso Not Is2DPoint(Command, Point) Then        'radius
                Circle = New Circle(mP1, CDec(Command))
            ElseIf Is2DPointOrConstructor(Command, mP1, Point) Then
                ' The radius is the distance from the center, e.g. center (0,0) and point (3,4)
                ' give 5.
                Circle = New Circle(mP1, LineLen(mP1, Point))
            Else
                NotifyInvalidInput() : Exit Sub
            End If
            ' Registered with the same InfiniteLine relative-object type as the angled snap line.
            MainClass.ObjectSnapHandler.RelativeObjects.Add(New Geometry.Objects.Handlers.Snap.RelativeObject(Circle, Geometry.Objects.Handlers.Snap.RelativeObjectTypes.InfiniteLine))
            MainClass.GraphicsHandler.Present()
            Say("Snap circle created.")
            ' Shift held keeps the command going for another circle from a new center.
            If (Control.ModifierKeys And Keys.Shift) = 0 Then        'if shift key is not pressed
                Finished_()
            Else
                PromptStart()
            End If
        End If
    End Sub

    Public Overrides Sub Cancel()
        'do nothing
    End Sub

    Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        'do nothing
    End Sub

    Public Overrides Sub MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        'do nothing
    End Sub

    Public Overrides Sub LostFocus()
        'do nothing
    End Sub

    Public Overrides Sub RegainedFocus()
        RePrompt()
    End Sub
#End Region

End Class
