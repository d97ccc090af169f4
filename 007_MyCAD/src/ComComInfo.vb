''' <summary>
''' Interactive help command that matches each typed entry to the closest registered command
''' actuator. It prints that command's name, description, category and actuators between dashed
''' lines. It keeps prompting until the user types done. The constructor registers done, so it
''' appears in the prompt's list of choices. Regaining focus shows the prompt again.
''' </summary>
<CLSCompliant(False)> Public Class ComComInfo
    Inherits ComInputBase
    Public Overrides ReadOnly Property AllowComObjectModifierStack() As Boolean
        Get
            Return True
        End Get
    End Property
    Public Overrides ReadOnly Property IsRequestingPoint() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Sub New(ByVal nMainClass As clsMain)
        MyBase.New(nMainClass, "Command Info", New ComActuatorArray(New ComActuator() {New ComActuator("ComInfo", 97), New ComActuator("CInfo", 12)}), "Provides info about a command", "Miscellaneous")
        AvailableCommands.Add(New ComAvailable("done", "Done", True, False))
    End Sub
    Public Overrides Sub Start()
        Prompt_("Enter a command or " & AvailableCommands.GenerateAvailableCommandString())
    End Sub
    Public Overrides Sub ComIn(ByVal Command As String)
        Dim Actuator As ComActuator
        Dim Index As Integer
        Dim FoundCommand As ICom
        Dim ActuatorText As String
        ' done is tested first, so it ends the command even when an actuator with a similar name
        ' exists.
        If Command = "done" Then
            Finished_()
        Else
            ' Matching is left to FindMostRelevantActuator, and only a Nothing result counts as
            ' unrecognised.
            Actuator = MainClass.CommandActuators.FindMostRelevantActuator(Command)
            If Actuator Is Nothing Then
                Say("Unrecognised command.")
            Else
                FoundCommand = MainClass.CommandByActuator(Actuator)
                Say("--")
                Say("Name: " & FoundCommand.Name)
                Say("Description: " & FoundCommand.Description)
                Say("Category: " & FoundCommand.Category)
                ActuatorText = ""
                ' Joins the actuators with comma separators; for example, ComInfo and CInfo give
                ' "ComInfo, CInfo". An empty list leaves nothing after the label.
                For Index = 0 To FoundCommand.Actuators.Count - 1
                    If Index <> 0 Then ActuatorText &= ", "
                    ActuatorText &= FoundCommand.Actuators(Index).Command
                Next
                Say("Actuators: " & ActuatorText)
                Say("--")
            End If
        End If
    End Sub
    Public Overrides Sub Cancel()
    End Sub
    Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub
    Public Overrides Sub MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub
    Public Overrides Sub LostFocus()
    End Sub
    Public Overrides Sub RegainedFocus()
        RePrompt()
    End Sub
End Class
