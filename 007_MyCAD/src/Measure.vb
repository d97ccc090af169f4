''' <summary>
''' Measures angles and distances interactively by drawing temporary dashed overlay geometry and
''' printing the results. Each command is a small state machine driven by ComIn: every accepted
''' point advances a state string and updates overlay objects. MouseMove also drags those objects
''' with the cursor and raises ProvideInfo with live values when that is enabled. LostFocus and
''' RegainedFocus remove and re-add the overlays by reference, so on completion or cancel LostFocus
''' must run before the fields are set to Nothing. Final results are rounded to the main class's
''' leniency decimal places, while live readouts use two places.
''' </summary>
<CLSCompliant(False)> Public Class ComMeasureAngle : Inherits ComInputBase : Implements IComIcon, IComInfoProvider, IComObjectConstructor

    ''' <summary>
    ''' Overlay geometry: a line from the center to the start point, one to the end point, and a
    ''' circle whose radius follows the latest point; all of it exists only after the center is
    ''' entered.
    ''' </summary>
    Dim mMeasureLineSA As ObjLine = Nothing
    Dim mMeasureLineEA As ObjLine = Nothing
    Dim mMeasureCircle As ObjCircle = Nothing
    ''' <summary>
    ''' State: "Center", then "SA" for the start point, then "EA" for the end point.
    ''' </summary>
    Dim mstrComPos As String

    Public Event ProvideInfo(ByVal Info As String) Implements IComInfoProvider.ProvideInfo

    Public Sub New(ByVal nMainClass As clsMain)
        MyBase.New(nMainClass, "Measure Angle", New ComActuatorArray(New ComActuator() {New ComActuator("MAngle", ComActuator.enmInputType.PointOrConstructor)}), "Measures the angle between three points", "Measure")
    End Sub

    ReadOnly Property Icon() As System.Drawing.Bitmap Implements IComIcon.Icon
        Get
            Return My.Resources.Measure_Protractor
        End Get
    End Property

    ReadOnly Property ObjectUnderConstruction() As Object Implements IComObjectConstructor.ObjectUnderConstruction
        Get
            ' Reports the line whose free end is being placed, or Nothing while waiting for the
            ' center.
            If mstrComPos = "SA" Then
                Return mMeasureLineSA
            ElseIf mstrComPos = "EA" Then
                Return mMeasureLineEA
            Else
                Return Nothing
            End If
        End Get
    End Property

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

    Public Overrides Sub Start()
        Prompt_("Enter center point of angle" & MainClass.FormatOfPointInput)
        mstrComPos = "Center"
    End Sub

    Public Overrides Sub ComIn(ByVal Command As String)
        Dim lngPoint As Geometry.Objects.PointD

        If mstrComPos = "Center" Then
            If ComCommon.Is2DPoint(Command, lngPoint) Then
                mMeasureCircle = New ObjCircle(MainClass)
                mMeasureLineSA = New ObjLine(MainClass)
                mMeasureLineEA = New ObjLine(MainClass)
                mMeasureCircle.Center = lngPoint
                mMeasureLineSA.Point1 = lngPoint
                mMeasureLineEA.Point1 = lngPoint
                ' Both points of the end line sit at the center, so it is zero-length until the
                ' start point arrives.
                mMeasureLineEA.Point2 = lngPoint
                mMeasureCircle.Info.CustomPen = New Pen(My.Settings.ObjectColor, 1)
                mMeasureLineSA.Info.CustomPen = New Pen(My.Settings.ObjectColor, 1)
                mMeasureLineEA.Info.CustomPen = New Pen(My.Settings.ObjectColor, 1)
                ' GDI+ measures a dash pattern in multiples of pen width, so at width 1 this draws
                ' 1 unit and skips 5.
                Dim lngValues As Single() = New Single() {1, 5}
                mMeasureCircle.Info.CustomPen.DashPattern = lngValues
                mMeasureLineSA.Info.CustomPen.DashPattern = lngValues
                mMeasureLineEA.Info.CustomPen.DashPattern = lngValues
                MainClass.OverlayObjects.Add(mMeasureCircle)
                MainClass.OverlayObjects.Add(mMeasureLineSA)
                MainClass.OverlayObjects.Add(mMeasureLineEA)
                Prompt_("Enter start point of angle" & MainClass.FormatOfPointOrConstructorInput)
                mstrComPos = "SA"
            Else
                NotifyInvalidInput()
            End If
        ElseIf mstrComPos = "SA" Then
            ' The center is passed as the reference point for this input.
            If ComCommon.Is2DPointOrConstructor(Command, mMeasureCircle.Center, lngPoint) Then
                mMeasureCircle.Radius = Geometry.Functions.LineLen(mMeasureCircle.Center, lngPoint)
                mMeasureLineSA.Point2 = lngPoint
                ' The end line also moves to the start point, so it begins on top of the start
                ' line before the cursor drags it.
                mMeasureLineEA.Point2 = lngPoint
                Prompt_("Enter end point of angle" & MainClass.FormatOfPointOrConstructorInput)
                mstrComPos = "EA"
            Else
                NotifyInvalidInput()
            End If
        ElseIf mstrComPos = "EA" Then
            If ComCommon.Is2DPointOrConstructor(Command, mMeasureCircle.Center, lngPoint) Then
                mMeasureLineEA.Point2 = lngPoint
                ' The radius is remeasured to the end point, so the reported arc uses the end
                ' point's distance, not the start point's.
                mMeasureCircle.Radius = mMeasureLineEA.Length
                ' The sweep is the end angle minus the start angle. Example: if the simplified
                ' sweep is 90°, the second figure printed is 90 − 360 = −270°, and at radius 2 the
                ' arc length is π/2 × 2 ≈ 3.14.
                Dim lngAngle As Geometry.Angle = mMeasureLineEA.Angle - mMeasureLineSA.Angle
                lngAngle.Simplify(False)
                Dim bytDecimalPlaces As Byte = MainClass.LeniancyDecimalPlaces
                Say("Angle: " & Math.Round(lngAngle.Degrees, bytDecimalPlaces) & "° or " & Math.Round((lngAngle - Geometry.Angle.D(360, False)).Degrees, bytDecimalPlaces) & "°")
                Say("Start Angle: " & Math.Round((mMeasureLineSA.Angle).Degrees, bytDecimalPlaces) & "°, End Angle: " & Math.Round((mMeasureLineEA.Angle).Degrees, bytDecimalPlaces) & "°")
                Say("Arc Length: " & Math.Round(lngAngle.Radians * mMeasureCircle.Radius, bytDecimalPlaces) & ", Arc Radius: " & Math.Round(mMeasureCircle.Radius, bytDecimalPlaces))
                ' The overlays are removed while the fields still point at them; nulling the
                ' fields first would leave the overlays drawn.
                LostFocus()
                mMeasureCircle = Nothing
                mMeasureLineSA = Nothing
                mMeasureLineEA = Nothing
                Finished_()
            Else
                NotifyInvalidInput()
            End If
        End If
    End Sub

    Public Overrides Sub Cancel()
        ' Cancelling before the center is entered removes nothing, because LostFocus checks the
        ' state.
        LostFocus()
        mMeasureCircle = Nothing
        mMeasureLineSA = Nothing
        mMeasureLineEA = Nothing
    End Sub

    Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub

    Public Overrides Sub MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Converts the mouse position from screen pixels into drawing coordinates.
        Dim p As Geometry.Objects.PointD = MainClass.ZP.APIn(New Geometry.Objects.PointD(e.X, e.Y))
        Dim pInfo As String
        ' Before the center exists there is nothing to update; in both later states the circle's
        ' radius tracks the cursor.
        If mstrComPos <> "Center" Then
            mMeasureCircle.Radius = Geometry.Functions.LineLen(mMeasureCircle.Center, p)
            pInfo = "Radius=" & Math.Round(mMeasureCircle.Radius, 2)
            If mstrComPos = "SA" Then
                mMeasureLineSA.Point2 = p
            End If
            pInfo &= vbNewLine & "StartAngle=" & Math.Round(mMeasureLineSA.Angle.Degrees, 2) & "°"
            ' Unlike the values ComIn reports, the sweep and arc length here are not simplified.
            If mstrComPos = "EA" Then
                mMeasureLineEA.Point2 = p
                pInfo &= vbNewLine & "EndAngle=" & Math.Round(mMeasureLineEA.Angle.Degrees, 2) & "°"
                pInfo &= vbNewLine & "SweepAngle=" & Math.Round((mMeasureLineEA.Angle - mMeasureLineSA.Angle).Degrees, 2) & "°"
                pInfo &= vbNewLine & "Length=" & Math.Round((mMeasureLineEA.Angle - mMeasureLineSA.Angle).Radians * mMeasureCircle.Radius, 2)
            End If
            MainClass.GraphicsHandler.Present()
            If My.Settings.ShowComInfo Then RaiseEvent ProvideInfo(pInfo)
        End If
    End Sub

    Public Overrides Sub LostFocus()
        ' The check uses the state because the overlay objects exist only after the center point
        ' is entered.
        If mstrComPos <> "Center" Then
            MainClass.OverlayObjects.Remove(mMeasureCircle)
            MainClass.OverlayObjects.Remove(mMeasureLineSA)
            MainClass.OverlayObjects.Remove(mMeasureLineEA)
            MainClass.GraphicsHandler.Present()
        End If
    End Sub

    ''' <summary>
    ''' Restores the prompt and, if a measurement is in progress, puts the same overlay objects
    ''' back.
    ''' </summary>
    Public Overrides Sub RegainedFocus()
        RePrompt()
        If mstrComPos <> "Center" Then
            MainClass.OverlayObjects.Add(mMeasureCircle)
            MainClass.OverlayObjects.Add(mMeasureLineSA)
            MainClass.OverlayObjects.Add(mMeasureLineEA)
            MainClass.GraphicsHandler.Present()
        End If
    End Sub

End Class

''' <summary>
''' Measures the straight-line distance between two points with a dashed rubber-band line. State
''' "P1" waits for the first point and creates the overlay. In "P2", MouseMove drags the line's free
''' end, and the next input prints length, dX, dY and angle before the line is removed.
''' </summary>
<CLSCompliant(False)> Public Class ComMeasureDistance : Inherits ComInputBase : Implements IComIcon, IComInfoProvider, IComObjectConstructor

    Dim mMeasureLine As ObjLine = Nothing
    Dim mstrComPos As String

    Public Event ProvideInfo(ByVal Info As String) Implements IComInfoProvider.ProvideInfo

    Public Sub New(ByVal nMainClass As clsMain)
        MyBase.New(nMainClass, "Measure Distance", New ComActuatorArray(New ComActuator() {New ComActuator("MDistance", ComActuator.enmInputType.Point), New ComActuator("MLength", ComActuator.enmInputType.PointOrConstructor)}), "Measures the distance between two points", "Measure")
    End Sub

    ReadOnly Property Icon() As System.Drawing.Bitmap Implements IComIcon.Icon
        Get
            Return My.Resources.Measure_Ruler
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing before the first point and after completion.
    ''' </summary>
    ReadOnly Property ObjectUnderConstruction() As Object Implements IComObjectConstructor.ObjectUnderConstruction
        Get
            Return mMeasureLine
        End Get
    End Property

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

    Public Overrides Sub Start()
        Prompt_("Enter point to measure from" & MainClass.FormatOfPointInput)
        mstrComPos = "P1"
    End Sub

    Public Overrides Sub ComIn(ByVal Command As String)
        Dim lngPoint As Geometry.Objects.PointD

        If mstrComPos = "P1" Then
            If ComCommon.Is2DPoint(Command, lngPoint) Then
                mMeasureLine = New ObjLine(MainClass)
                mMeasureLine.Point1 = lngPoint
                mMeasureLine.Info.CustomPen = New Pen(My.Settings.ObjectColor, 1)
                Dim lngValues As Single() = New Single() {1, 5}
                mMeasureLine.Info.CustomPen.DashPattern = lngValues
                MainClass.OverlayObjects.Add(mMeasureLine)
                Prompt_("Enter point to measure to" & MainClass.FormatOfPointOrConstructorInput)
                mstrComPos = "P2"
            Else
                NotifyInvalidInput()
            End If
        ElseIf mstrComPos = "P2" Then
            ' The first point serves as the reference for resolving the second input.
            If ComCommon.Is2DPointOrConstructor(Command, mMeasureLine.Point1, lngPoint) Then
                mMeasureLine.Point2 = lngPoint
                Dim bytDecimalPlaces As Byte = MainClass.LeniancyDecimalPlaces
                Say("Distance: " & Math.Round(mMeasureLine.Length, bytDecimalPlaces))
                Say("dX: " & Math.Round(mMeasureLine.dX, bytDecimalPlaces) & ", dY: " & Math.Round(mMeasureLine.dY, bytDecimalPlaces))
                Say("Angle: " & Math.Round((mMeasureLine.Angle).Degrees, bytDecimalPlaces) & "°")
                ' Removes the overlay before the field is cleared, since LostFocus works through
                ' that field.
                LostFocus()
                mMeasureLine = Nothing
                Finished_()
            Else
                NotifyInvalidInput()
            End If
        End If
    End Sub

    Public Overrides Sub Cancel()
        LostFocus()
        mMeasureLine = Nothing
    End Sub

    Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub

    Public Overrides Sub MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        If mstrComPos = "P2" Then
            mMeasureLine.Point2 = MainClass.ZP.APIn(New Geometry.Objects.PointD(e.X, e.Y))
            MainClass.GraphicsHandler.Present()
            ' For a move of dX 3 and dY 4, the readout starts "@5", and the angle follows after
            ' "<"; dX and dY come on their own lines, all rounded to two places.
            If My.Settings.ShowComInfo Then RaiseEvent ProvideInfo("@" & Math.Round(mMeasureLine.Length, 2) & "<" & Math.Round(mMeasureLine.Angle.Degrees, 2) & "°" & vbNewLine & "dX=" & Math.Round(mMeasureLine.dX, 2) & vbNewLine & "dY=" & Math.Round(mMeasureLine.dY, 2))
        End If
    End Sub

    Public Overrides Sub LostFocus()
        ' The check uses the field rather than the state, so nothing is removed before the first
        ' point or after completion.
        If mMeasureLine IsNot Nothing Then
            MainClass.OverlayObjects.Remove(mMeasureLine)
            MainClass.GraphicsHandler.Present()
        End If
    End Sub

    Public Overrides Sub RegainedFocus()
        RePrompt()
        If mMeasureLine IsNot Nothing Then
            MainClass.OverlayObjects.Add(mMeasureLine)
            MainClass.GraphicsHandler.Present()
        End If
    End Sub

End Class
