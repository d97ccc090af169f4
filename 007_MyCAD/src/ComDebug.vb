' Runs a diagnostic command with one option that checks whether object grouping is consistent and
' reports the findings in a message box. Start prompts with the option list and sets the command
' position to "Start". ComIn then accepts only that option, runs the shared check and finishes the
' command. The check is shared, so other code can run it without this command and can ask for the
' report only when a problem is found.
Imports GroupHandler
Imports Geometry.Objects.Handlers.Snap
Imports Geometry.Functions
Imports Geometry.Objects

<CLSCompliant(False)> _
Public Class ComDebug
    Inherits ComInputBase

    Public Overrides ReadOnly Property AllowComObjectModifierStack() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property IsRequestingPoint() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Sub New(ByVal MainClass As clsMain)
        MyBase.New(MainClass, "Debug Tools", New ComActuatorArray(New ComActuator() {New ComActuator("DT", Keys.Z)}), "Debug Tools", "Debug")
        AvailableCommands.Add(New ComAvailable("check_Group_integrity", "Check Group Integrity", False, True))
    End Sub

    ''' <summary>
    ''' Holds the step the command is at. ComIn ignores all input until Start has set it to "Start".
    ''' </summary>
    Private mstrComPos As String

    Public Overloads Overrides Sub Start()
        Prompt_(AvailableCommands.GenerateAvailableCommandString)
        mstrComPos = "Start"
    End Sub

    Public Overrides Sub ComIn(ByVal Command As String)
        If mstrComPos = "Start" Then
            If Command = "check_Group_integrity" Then
                Say("Displaying detailed report.")
                CheckGroupIntegrity(MainClass)
                Finished_()
            Else
                NotifyInvalidInput()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The five counters start at zero and are filled by the grouping handler's check. Their sum
    ''' decides whether anything is shown.
    ''' </summary>
    Public Shared Sub CheckGroupIntegrity(ByVal MainClass As clsMain, Optional ByVal OnlyDisplayIfError As Boolean = False)
        Dim intOD, intOG, intOPG, intOPGG, intDG As Integer
        intOD = 0 : intOG = 0 : intOPG = 0 : intOPGG = 0 : intDG = 0
        Dim intTotal As Integer = 0
        GroupHandler.GroupHandler.CheckGroupingIntegrity(MainClass.Objects, intOD, intOG, intOPG, intOPGG, intDG)
        intTotal = intOD + intOG + intOPG + intOPGG + intDG
        ' With OnlyDisplayIfError left False the report always appears. With True it appears only
        ' when some counter is nonzero: counts of 0, 0, 1, 0, 0 give a total of 1, so the report
        ' is shown.
        If Not OnlyDisplayIfError OrElse intTotal <> 0 Then
            Dim str As String = ""
            str &= intOD & " object(s) whose group does not contain them."
            str &= vbCrLf & intOG & " group(s) whose parent group does not contain them."
            str &= vbCrLf & intOPG & " instances of a group containing an object which is not registered."
            str &= vbCrLf & intOPGG & " instances of a parent group containing a group whose Parent property is not set to that group."
            str &= vbCrLf & intDG & " redundant groups."
            str &= vbCrLf & MainClass.Objects.Count & " total objects."
            MsgBox(str, MsgBoxStyle.Information)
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
        ' Shows the option prompt again when the command gets focus back.
        RePrompt()
    End Sub
End Class
