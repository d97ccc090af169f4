''' <summary>
''' Asks for a dash pattern as text, for example "4, 2": dash and gap lengths in multiples of the
''' pen width. OK closes with DialogResult.OK only when every value is a number above 0.
''' </summary>
Public Class CustomLineStyleDialog
    Inherits Form

    Private lblPattern As New Label
    Private txtPattern As New TextBox
    Private WithEvents btnOK As New Button
    Private btnCancel As New Button

    Public Sub New()
        MyBase.New()

        Text = "Custom Line Style"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(260, 90)

        lblPattern.Text = "Dash pattern (e.g. 4, 2):"
        lblPattern.Location = New Point(10, 10)
        lblPattern.AutoSize = True

        txtPattern.Location = New Point(10, 30)
        txtPattern.Width = 240

        btnOK.Text = "OK"
        btnOK.Location = New Point(94, 60)
        btnCancel.Text = "Cancel"
        btnCancel.Location = New Point(175, 60)
        btnCancel.DialogResult = DialogResult.Cancel

        Controls.AddRange(New Control() {lblPattern, txtPattern, btnOK, btnCancel})
        AcceptButton = btnOK
        CancelButton = btnCancel
    End Sub

    Public Property DashPattern() As Single()
        Get
            Return LineStylePickerCommon.ExtractDashPattern(txtPattern.Text)
        End Get
        Set(ByVal value As Single())
            If value Is Nothing Then
                txtPattern.Text = ""
            Else
                txtPattern.Text = LineStylePickerCommon.DashPatternToString(value)
            End If
        End Set
    End Property

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim sngPattern() As Single = DashPattern

        ' A pen rejects a dash or gap of 0 or less, so such a pattern is not accepted.
        If Not sngPattern Is Nothing Then
            For Each sngValue As Single In sngPattern
                If sngValue <= 0 Then sngPattern = Nothing : Exit For
            Next sngValue
        End If

        If sngPattern Is Nothing Then
            MsgBox("Enter the dash and gap lengths as numbers above 0, separated by commas.", _
            MsgBoxStyle.Exclamation, Text)
        Else
            DialogResult = DialogResult.OK
        End If
    End Sub

End Class
