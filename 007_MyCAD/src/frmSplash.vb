''' <summary>
''' Serves as a startup splash or as an About box, depending on the constructor flag. Clicks on the
''' form, icon, name label or version label, and key presses on the form, close it only while
''' UserClosable is true; otherwise they are ignored. Loading fills the version label from the
''' application's version.
''' </summary>
Public NotInheritable Class frmSplash
    'An opening splash screen that automatically closes...
    'or else an About screen that must be clicked to be closed
    Public UserClosable As Boolean = False

    Public Sub New(Optional ByVal AsAboutForm As Boolean = False)
        InitializeComponent()
        ' UserClosable is a public field, so a caller can also switch it on after construction.
        If AsAboutForm Then Me.UserClosable = True
        ' The label is hidden in both modes.
        Me.lblStartingUp.Visible = False
    End Sub

    Private Sub frmSplash_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        If UserClosable Then Me.Close()
    End Sub

    Private Sub frmSplash_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        If UserClosable Then Me.Close()
    End Sub

    Private Sub frmSplash_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.lblVersion.Text = "Version " & My.Application.Info.Version.ToString
    End Sub

    Private Sub picIcon_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picIcon.Click
        If UserClosable Then Me.Close()
    End Sub

    Private Sub lblAppName_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblAppName.Click
        If UserClosable Then Me.Close()
    End Sub

    Private Sub lblVersion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblVersion.Click
        If UserClosable Then Me.Close()
    End Sub
End Class
