''' <summary>
''' Runs a zoom-percentage calibration in millimeters through the main class's ZP object. When that
''' call returns True, the resulting calibration is saved to the application settings and announced.
''' </summary>
<System.CLSCompliant(False)> Public Class ComCalibrateZoomPercentage
	Inherits ComBase

    Public Sub New(ByVal nMainClass As clsMain)
        MyBase.New(nMainClass, "Calibrate Zoom Percentage", _
                   New ComActuatorArray(New ComActuator() {New ComActuator("CalibrateZoomPercent", 99)}), _
                   "Calibrates zoom percentage for accurate screen measurements", _
                   "Miscellaneous")
    End Sub

    Public Overrides Sub Start()
        If MainClass.ZP.CalibrateZoomPercent("millimeters") Then
            SaveSetting(Application.ProductName, "Settings", "ZoomCalibration", MainClass.ZP.ZoomPercentCalibration)
            Say("Zoom Percentage Calibrated.")
        End If
        ' Finished_ runs whether or not calibration succeeded, so the command always ends after a
        ' single attempt.
        Me.Finished_()
    End Sub

End Class
