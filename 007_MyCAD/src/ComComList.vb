' Opens a modal dialog listing the main class's commands and reports this through Say. When the
' dialog closes, it disposes the dialog and calls Finished_ to end the command.
Option Explicit On
Option Strict On

<System.CLSCompliant(False)> _
Public Class ComComList
    Inherits ComBase


    Private mActuators As New ComActuatorArray


    Public Sub New(ByVal nMainClass As clsMain)
        MyBase.New(nMainClass, "Command List", New ComActuatorArray(New ComActuator() {New ComActuator("ComList", 98), New ComActuator("CL", 11)}), "Displays a list of all available commands", "Miscellaneous")
    End Sub

    Public Overrides Sub Start()
        Dim f As New frmComList(MainClass.Commands)

        Say("Displaying list of commands.")
        f.ShowDialog()
        f.Dispose()
        Finished_()
    End Sub
End Class
