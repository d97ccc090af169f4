' Shows the Options dialog. Only an OK result reapplies the saved anti-alias setting to the
' graphics handler, reloads settings into the main class and redraws. Any other result changes
' nothing. The dialog is disposed and the command finished either way.
Option Explicit On
Option Strict On

<System.CLSCompliant(False)> _
Public Class ComOptions
    Inherits ComBase


    Public Sub New(ByVal nMainClass As clsMain)
        MyBase.New(nMainClass, "Options", New ComActuatorArray(New ComActuator() {New ComActuator("Options", 98)}), "Opens the 'Options' dialog", "Miscellaneous")
    End Sub

    Public Overrides Sub Start()
        Dim f As New frmOptions

        If f.ShowDialog() = DialogResult.OK Then
            'set the antialias state again
            MainClass.GraphicsHandler.SmoothingMode = CType(IIf(My.Settings.AntiAlias = True, Drawing2D.SmoothingMode.AntiAlias, Drawing2D.SmoothingMode.None), Drawing2D.SmoothingMode)

            'refresh the settings
            MainClass.GetSettings()
            MainClass.RedrawGraphics()
        End If
        f.Dispose()

        Finished_()
    End Sub
End Class
