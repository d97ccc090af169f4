''' <summary>
''' Options dialog that shows the user's My.Settings values in its controls on load and writes them
''' back only when OK is pressed and validation passes. Load calls GetSettings, and OK runs
''' CheckFields, then SaveSettings, then closes with DialogResult.OK. Cancel closes without touching
''' My.Settings, so any edits made in the dialog are discarded. GetSettings and SaveSettings mirror
''' each other control for control, so a new option needs a line in both.
''' </summary>
Public Class frmOptions

    Private Sub frmOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Controls are filled before the form is shown, so the user starts from the current stored
        ' values.
        GetSettings()
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' On a failed check the dialog stays open and nothing is saved; CheckFields has already
        ' shown the reason.
        If CheckFields() = False Then
            Exit Sub
        End If

        SaveSettings()
        ' The caller of ShowDialog sees OK only after the settings have been written.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Loads the settings from the user's My.Settings
    ''' </summary>
    Private Sub GetSettings()
        chkPromptShowFormat.Checked = My.Settings.PromptShowInputFormat
        chkZoomExtentsOnOpen.Checked = My.Settings.ZoomExtentsOnOpen
        ntbZoomExtentsPadding.Text = My.Settings.ZoomExtentsPadding
        chkShowSplash.Checked = My.Settings.ShowSplashScreen

        chkAntiAlias.Checked = My.Settings.AntiAlias
        cpcBackground.SelectedColor = My.Settings.BackgroundColor
        cpcObject.SelectedColor = My.Settings.ObjectColor
        ntbObjectLineWidth.Value = My.Settings.ObjectLineWidth
        ' The cursor colour is stored as the combo box position, so the order of the items in
        ' cboCursorColor must stay the same as the stored indexes.
        cboCursorColor.SelectedIndex = My.Settings.CursorColor

        cpcSnapSymbol.SelectedColor = My.Settings.SnapSymbolColor
        cpcParallelLine.SelectedColor = My.Settings.SnapParallelColor
        cpcTangentLine.SelectedColor = My.Settings.SnapTangentColor
        cpcObjectExtensionLine.SelectedColor = My.Settings.SnapObjectExtensionColor
        cpcSnapPointExtentionLines.SelectedColor = My.Settings.SnapSnapPointExtensionsColor
        ntbSnapSymbolSize.Text = My.Settings.SnapSymbolSize
        ntbSnapHoverDelay.Text = My.Settings.SnapHoverDelay

        ntbLeniancy.Text = My.Settings.Leniancy
    End Sub

    ''' <summary>
    ''' Saves the settings to the user's My.Settings
    ''' </summary>
    Private Sub SaveSettings()
        My.Settings.PromptShowInputFormat = chkPromptShowFormat.Checked
        My.Settings.ZoomExtentsOnOpen = chkZoomExtentsOnOpen.Checked
        My.Settings.ZoomExtentsPadding = ntbZoomExtentsPadding.Text
        My.Settings.ShowSplashScreen = chkShowSplash.Checked

        My.Settings.AntiAlias = chkAntiAlias.Checked
        My.Settings.BackgroundColor = cpcBackground.SelectedColor
        My.Settings.ObjectColor = cpcObject.SelectedColor
        My.Settings.ObjectLineWidth = ntbObjectLineWidth.Value
        My.Settings.CursorColor = cboCursorColor.SelectedIndex

        My.Settings.SnapSymbolColor = cpcSnapSymbol.SelectedColor
        My.Settings.SnapParallelColor = cpcParallelLine.SelectedColor
        My.Settings.SnapTangentColor = cpcTangentLine.SelectedColor
        My.Settings.SnapObjectExtensionColor = cpcObjectExtensionLine.SelectedColor
        My.Settings.SnapSnapPointExtensionsColor = cpcSnapPointExtentionLines.SelectedColor
        My.Settings.SnapSymbolSize = ntbSnapSymbolSize.Text
        My.Settings.SnapHoverDelay = ntbSnapHoverDelay.Text

        My.Settings.Leniancy = ntbLeniancy.Text
    End Sub

    Private Function CheckFields() As Boolean
        ' Equal colours would draw objects the same colour as the background, for example white on
        ' white, so OK is refused.
        If cpcBackground.SelectedColor = cpcObject.SelectedColor Then
            MsgBox("Background colour and object colour may not be the same.", MsgBoxStyle.Critical, "Options")
            Return False
        End If

        Return True
    End Function

End Class
