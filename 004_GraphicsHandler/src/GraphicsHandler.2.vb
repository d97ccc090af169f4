''' <summary>
''' Converts points between world coordinates and canvas coordinates for drawing. APOut subtracts
''' the pan, scales by the zoom and, when InvertY is set, flips Y against the canvas height taken
''' from the GraphicsHandler; APIn undoes those steps in reverse order. Pan and zoom are shared
''' state that the zoom helpers adjust together, so that a chosen canvas point stays fixed or a
''' chosen window fills the view. Changing Zoom or completing a calibration raises
''' ZoomPercentChanged with the zoom expressed relative to the calibration.
''' </summary>
Public Interface IDrawable
    Sub Draw(ByVal Canvas As Graphics, Optional ByVal ZoomPan As ZoomPanHandler = Nothing)
End Interface
Public Delegate Function PointAdjuster(ByVal Point As PointF) As PointF

Public Class ZoomPanHandler
    Dim mpntPan As PointF
    Dim mdblZoom As Double

    Dim mGraphicsHandler As GraphicsHandler
    Dim mblnInvertY As Boolean

    ''' <summary>
    ''' The zoom value that is shown as 100%.
    ''' </summary>
    Dim mdblZoomPercentCalibration As Double

    Public Delegate Sub ZoomPercentChangedEventHandler(ByVal NewPercent As Single)
    Public Event ZoomPercentChanged As ZoomPercentChangedEventHandler

    ''' <summary>
    ''' Starts at zoom 1 and no pan; a calibration of 1 makes zoom 1 show as 100%.
    ''' </summary>
    Public Sub New(ByVal nGraphicsHandler As GraphicsHandler, ByVal nInvertY As Boolean)
        mGraphicsHandler = nGraphicsHandler
        mblnInvertY = nInvertY
        mdblZoom = 1
        mdblZoomPercentCalibration = 1
    End Sub

    Public Property Pan() As PointF
        Get
            Return mpntPan
        End Get
        Set(ByVal value As PointF)
            mpntPan = value
        End Set
    End Property
    Public Property Zoom() As Double
        Get
            Return mdblZoom
        End Get
        Set(ByVal value As Double)
            ' Zero is refused as well as negatives because APIn, PanBy and the zoom helpers all
            ' divide by the zoom.
            If value <= 0 Then
                Throw New Exception("Zoom cannot be smaller than or equal to zero")
            End If

            mdblZoom = value

            RaiseEvent ZoomPercentChanged(ZoomPercentage)
        End Set
    End Property
    Public Property InvertY() As Boolean
        Get
            Return mblnInvertY
        End Get
        Set(ByVal value As Boolean)
            mblnInvertY = value
        End Set
    End Property

    Public Property ZoomPercentCalibration() As Double
        Get
            Return mdblZoomPercentCalibration
        End Get
        Set(ByVal value As Double)
            mdblZoomPercentCalibration = value
        End Set
    End Property
    Public ReadOnly Property ZoomPercentage() As Single
        Get
            ' Example: zoom 2 with calibration 0.5 gives 2 / 0.5 * 100 = 400%.
            Return CSng(mdblZoom / mdblZoomPercentCalibration * 100)
        End Get
    End Property

    ''' <summary>
    ''' Example: pan (10,5), zoom 2 and point (20,15) give (20,20); with InvertY and a canvas height
    ''' of 100, Y becomes -20 + 100 = 80.
    ''' </summary>
    Public Function APOut(ByVal Point As PointF) As PointF
        Dim pntOut As PointF
        pntOut = Point

        pntOut.X -= mpntPan.X
        pntOut.Y -= mpntPan.Y

        pntOut.X *= mdblZoom
        pntOut.Y *= mdblZoom

        If mblnInvertY Then
            pntOut.Y *= -1
            pntOut.Y += mGraphicsHandler.Size.Height
        End If

        Return pntOut
    End Function
    Public Function APIn(ByVal CanvasPoint As PointF) As PointF
        Dim pntIn As PointF

        pntIn = CanvasPoint

        ' Applies APOut's steps in reverse order, so APIn(APOut(p)) returns p.
        If mblnInvertY Then
            pntIn.Y -= mGraphicsHandler.Size.Height
            pntIn.Y *= -1
        End If

        pntIn.X /= mdblZoom
        pntIn.Y /= mdblZoom

        pntIn.X += mpntPan.X
        pntIn.Y += mpntPan.Y

        Return pntIn
    End Function


    Public Sub PanBy(ByVal dx As Single, ByVal dy As Single, Optional ByVal CompensateForZoom As Boolean = True)
        ' Dividing by the zoom turns a canvas distance in pixels into world units; the Y step is
        ' negated when Y is inverted.
        mpntPan.X += dx / IIf(CompensateForZoom, mdblZoom, 1)
        mpntPan.Y += dy / IIf(CompensateForZoom, mdblZoom, 1) * IIf(mblnInvertY, -1, 1)
    End Sub
    Public Sub ZoomPoint(ByVal CanvasPoint As PointF, ByVal ZoomFactor As Double)
        Dim pntFix As PointF
        Dim pntDifference As PointF

        ' Records the world point under CanvasPoint before zooming. The pan is then shifted by
        ' that point's canvas drift, converted to world units, so the point returns under
        ' CanvasPoint.
        Dim pntCurrent As PointF = APIn(CanvasPoint)

        ' Goes through the property, so the zero check and the event both apply.
        Zoom *= ZoomFactor

        pntFix = APOut(pntCurrent)
        pntDifference = pntFix - New SizeF(CanvasPoint)
        pntDifference.X /= mdblZoom
        pntDifference.Y /= mdblZoom
        If mblnInvertY Then pntDifference.Y *= -1

        mpntPan += New SizeF(pntDifference)
    End Sub
    Public Sub ZoomCenter(ByVal ZoomFactor As Double)
        ZoomPoint(New PointF(mGraphicsHandler.Size.Width / 2, mGraphicsHandler.Size.Height / 2), ZoomFactor)
    End Sub
    Public Sub ZoomPercent(ByVal Percent As Double)
        Percent /= 100
        ' Passes the ratio of the target zoom to the current zoom. Example: calibration 1, 200%
        ' and zoom 0.5 give a factor of 4, which makes the zoom 2.
        ZoomCenter((mdblZoomPercentCalibration * Percent) / mdblZoom)
    End Sub
    Public Function CalibrateZoomPercent(Optional ByVal Units As String = "millimeters") As Boolean
        Using dlgCalibrate As New frmCalibrateZoomPercent
        dlgCalibrate.CalibrationValue = mdblZoomPercentCalibration
        ' Puts the unit name into the prompt's placeholder.
        dlgCalibrate.lblPrompt.Text = Replace(dlgCalibrate.lblPrompt.Text, "<units>", Units)
        If dlgCalibrate.ShowDialog() = Windows.Forms.DialogResult.OK Then
            mdblZoomPercentCalibration = dlgCalibrate.CalibrationValue
            RaiseEvent ZoomPercentChanged(ZoomPercentage)
            Return True
        Else
            Return False
        End If
        End Using
    End Function

    Public Sub ZoomWindow(ByVal Window As RectangleF, Optional ByVal BorderSize As Decimal = 0)
        ' Exits only when both sides are zero; a window that is zero on one side alone is fitted
        ' on its other side.
        If Window.Width = 0 And Window.Height = 0 Then Exit Sub

        mpntPan = Window.Location

        ' Fits whichever side is larger relative to the canvas, so the whole window stays visible.
        If Window.Width / mGraphicsHandler.Size.Width > Window.Height / mGraphicsHandler.Size.Height Then
            'Window is wider in proportion to the canvas than it is tall in proportion to the canvas
            Zoom = (mGraphicsHandler.Size.Width - BorderSize * 2) / Window.Width

            ' Centres the other axis. Example: canvas 200x100, window 100x20 and border 0 give
            ' zoom 2, and pan.Y drops by (100 - 40) / 2 / 2 = 15.
            mpntPan.Y -= (mGraphicsHandler.Size.Height - Window.Height * mdblZoom) / 2 / mdblZoom
            mpntPan.X -= BorderSize / mdblZoom
        Else
            Zoom = (mGraphicsHandler.Size.Height - BorderSize * 2) / Window.Height

            mpntPan.X -= (mGraphicsHandler.Size.Width - Window.Width * mdblZoom) / 2 / mdblZoom
            mpntPan.Y -= BorderSize / mdblZoom
        End If
    End Sub
End Class
