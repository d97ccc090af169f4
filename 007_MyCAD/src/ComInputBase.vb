''' <summary>
''' Base for commands that take further input after starting. It adds prompts, the list of options
''' the current step accepts, and hooks for typed text, mouse and focus. Subclasses show a prompt
''' through Prompt_, which stores the text so RePrompt can repeat it, and receive input through
''' ComIn. An option picked from the options menu is added to the prompt history and fed to ComIn as
''' if typed, while the menu's Cancel item cancels the running command through the main class.
''' </summary>
<CLSCompliant(False)> Public MustInherit Class ComInputBase
    Inherits ComBase
    Implements IComInput
    Public Event Prompt(ByVal Text As String) Implements IComInput.Prompt
    Public Event AddCommandToPromptHistory(ByVal Command As String) Implements IComInput.AddCommandToPromptHistory
    Private mstrLastPrompt As String
    Public ReadOnly Property AvailableCommands() As ComAvailableArray Implements IComInput.AvailableCommands
        Get
            Return mAvailableCommands
        End Get
    End Property

    Protected Property LastPrompt() As String
        Get
            Return mstrLastPrompt
        End Get
        Set(ByVal Value As String)
            mstrLastPrompt = Value
        End Set
    End Property

    Public MustOverride Sub Cancel() Implements IComInput.Cancel
    Public MustOverride Sub ComIn(ByVal Command As String) Implements IComInput.ComIn
    Public MustOverride Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs) Implements IComInput.MouseDown
    Public MustOverride Sub MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs) Implements IComInput.MouseMove
    Public MustOverride Sub LostFocus() Implements IComInput.LostFocus
    Public MustOverride Sub RegainedFocus() Implements IComInput.RegainedFocus
    Public MustOverride ReadOnly Property IsRequestingPoint() As Boolean Implements IComInput.IsRequestingPoint
    Public MustOverride ReadOnly Property AllowComObjectModifierStack() As Boolean Implements IComInput.AllowComObjectModifierStack
    Private WithEvents mAvailableCommands As ComAvailableArray
    Protected Sub New(ByVal nMainClass As clsMain, ByVal nName As String, ByVal nActuators As ComActuatorArray, ByVal nDescription As String, Optional ByVal nCategory As String = "Miscellaneous")
        MyBase.New(nMainClass, nName, nActuators, nDescription, nCategory)
        mAvailableCommands = New ComAvailableArray()
    End Sub
    Private Sub mAvailableCommands_ContextMenuStripItemSelect(ByVal Command As String) Handles mAvailableCommands.ContextMenuStripItemSelect
        RaiseEvent AddCommandToPromptHistory(Command)
        ' History is updated first, then the command handles the option.
        ComIn(Command)
    End Sub
    Private Sub mAvailableCommands_ContextMenuStripSelectedCancelItem() Handles mAvailableCommands.ContextMenuStripSelectedCancelItem
        MainClass.ComCancel()
    End Sub
    Protected Sub RePrompt()
        ' Repeats whatever Prompt_ last stored; before any prompt, that is Nothing.
        Prompt_(mstrLastPrompt)
    End Sub
    Protected Sub Prompt_(ByVal Text As String)
        mstrLastPrompt = Text
        RaiseEvent Prompt(Text)
    End Sub
    Public Function CheckInput(ByVal Command As String) As String Implements IComInput.CheckInput
        Dim AvailableCommand As ComAvailable
        ' Empty input becomes the default option. Capital-letter abbreviations and prefixes expand
        ' to the full option command. A number, or input matching no option, is returned
        ' unchanged.
        AvailableCommand = AvailableCommands.FindMostRelevantAvailableCommand(Command)
        If AvailableCommand Is Nothing Then Return Command Else Return AvailableCommand.Command
    End Function
    Public Sub NotifyInvalidInput() Implements IComInput.NotifyInvalidInput
        ' Only reports the error; the prompt is not repeated here.
        Say("Invalid entry.")
    End Sub
End Class
