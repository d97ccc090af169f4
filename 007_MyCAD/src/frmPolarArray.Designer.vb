<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPolarArray
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.grpSpacingType = New System.Windows.Forms.GroupBox
        Me.optSpacingObjects = New System.Windows.Forms.RadioButton
        Me.optSpacingRowsColumns = New System.Windows.Forms.RadioButton
        Me.tt = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblRowSpacing = New System.Windows.Forms.Label
        Me.lblColumnSpacing = New System.Windows.Forms.Label
        Me.lblArrayAngle = New System.Windows.Forms.Label
        Me.lblArrayAngleDegrees = New System.Windows.Forms.Label
        Me.cmdZoomFit = New System.Windows.Forms.Button
        Me.ntbColumns = New NumberBox.NumberBox
        Me.ntbArrayAngle = New NumberBox.NumberBox
        Me.ntbColumnSpacing = New NumberBox.NumberBox
        Me.ntbRowSpacing = New NumberBox.NumberBox
        Me.ntbRows = New NumberBox.NumberBox
        Me.grpSpacingType.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(49, 195)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 5
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(130, 195)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 6
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'grpSpacingType
        '
        Me.grpSpacingType.Controls.Add(Me.optSpacingObjects)
        Me.grpSpacingType.Controls.Add(Me.optSpacingRowsColumns)
        Me.grpSpacingType.Location = New System.Drawing.Point(12, 32)
        Me.grpSpacingType.Name = "grpSpacingType"
        Me.grpSpacingType.Size = New System.Drawing.Size(228, 70)
        Me.grpSpacingType.TabIndex = 2
        Me.grpSpacingType.TabStop = False
        Me.grpSpacingType.Text = "Spacing &Type"
        '
        'optSpacingObjects
        '
        Me.optSpacingObjects.AutoSize = True
        Me.optSpacingObjects.Location = New System.Drawing.Point(6, 42)
        Me.optSpacingObjects.Name = "optSpacingObjects"
        Me.optSpacingObjects.Size = New System.Drawing.Size(106, 17)
        Me.optSpacingObjects.TabIndex = 0
        Me.optSpacingObjects.Text = "B&etween Objects"
        Me.optSpacingObjects.UseVisualStyleBackColor = True
        '
        'optSpacingRowsColumns
        '
        Me.optSpacingRowsColumns.AutoSize = True
        Me.optSpacingRowsColumns.Checked = True
        Me.optSpacingRowsColumns.Location = New System.Drawing.Point(6, 19)
        Me.optSpacingRowsColumns.Name = "optSpacingRowsColumns"
        Me.optSpacingRowsColumns.Size = New System.Drawing.Size(142, 17)
        Me.optSpacingRowsColumns.TabIndex = 0
        Me.optSpacingRowsColumns.TabStop = True
        Me.optSpacingRowsColumns.Text = "&Between Rows/Columns"
        Me.optSpacingRowsColumns.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 17)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "&Rows:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(118, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(61, 17)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "&Columns:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblRowSpacing
        '
        Me.lblRowSpacing.Location = New System.Drawing.Point(9, 111)
        Me.lblRowSpacing.Name = "lblRowSpacing"
        Me.lblRowSpacing.Size = New System.Drawing.Size(90, 17)
        Me.lblRowSpacing.TabIndex = 0
        Me.lblRowSpacing.Text = "Ro&w Spacing:"
        Me.lblRowSpacing.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblColumnSpacing
        '
        Me.lblColumnSpacing.Location = New System.Drawing.Point(9, 137)
        Me.lblColumnSpacing.Name = "lblColumnSpacing"
        Me.lblColumnSpacing.Size = New System.Drawing.Size(90, 17)
        Me.lblColumnSpacing.TabIndex = 0
        Me.lblColumnSpacing.Text = "Co&lumn Spacing:"
        Me.lblColumnSpacing.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblArrayAngle
        '
        Me.lblArrayAngle.Location = New System.Drawing.Point(9, 163)
        Me.lblArrayAngle.Name = "lblArrayAngle"
        Me.lblArrayAngle.Size = New System.Drawing.Size(90, 17)
        Me.lblArrayAngle.TabIndex = 0
        Me.lblArrayAngle.Text = "Array &Angle:"
        Me.lblArrayAngle.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblArrayAngleDegrees
        '
        Me.lblArrayAngleDegrees.AutoSize = True
        Me.lblArrayAngleDegrees.Location = New System.Drawing.Point(166, 163)
        Me.lblArrayAngleDegrees.Name = "lblArrayAngleDegrees"
        Me.lblArrayAngleDegrees.Size = New System.Drawing.Size(45, 13)
        Me.lblArrayAngleDegrees.TabIndex = 9
        Me.lblArrayAngleDegrees.Text = "degrees"
        '
        'cmdZoomFit
        '
        Me.cmdZoomFit.Image = My.Resources.Resources.Zoom_Fit
        Me.cmdZoomFit.Location = New System.Drawing.Point(217, 157)
        Me.cmdZoomFit.Name = "cmdZoomFit"
        Me.cmdZoomFit.Size = New System.Drawing.Size(23, 23)
        Me.cmdZoomFit.TabIndex = 4
        Me.tt.SetToolTip(Me.cmdZoomFit, "Zoom to Fit")
        Me.cmdZoomFit.UseVisualStyleBackColor = True
        '
        'ntbColumns
        '
        Me.ntbColumns.AllowDecimal = False
        Me.ntbColumns.Location = New System.Drawing.Point(185, 6)
        Me.ntbColumns.MaximumValue = New Decimal(New Integer() {360, 0, 0, 0})
        Me.ntbColumns.MinimumValue = New Decimal(New Integer() {360, 0, 0, -2147483648})
        Me.ntbColumns.Name = "ntbColumns"
        Me.ntbColumns.Size = New System.Drawing.Size(55, 20)
        Me.ntbColumns.TabIndex = 1
        Me.ntbColumns.Text = "4"
        Me.ntbColumns.Value = New Decimal(New Integer() {4, 0, 0, 0})
        Me.ntbColumns.ValueLimitType = NumberBox.ValueLimitType.Positive
        '
        'ntbArrayAngle
        '
        Me.ntbArrayAngle.AllowDecimal = True
        Me.ntbArrayAngle.Location = New System.Drawing.Point(105, 160)
        Me.ntbArrayAngle.MaximumValue = New Decimal(New Integer() {360, 0, 0, 0})
        Me.ntbArrayAngle.MinimumValue = New Decimal(New Integer() {360, 0, 0, -2147483648})
        Me.ntbArrayAngle.Name = "ntbArrayAngle"
        Me.ntbArrayAngle.Size = New System.Drawing.Size(55, 20)
        Me.ntbArrayAngle.TabIndex = 1
        Me.ntbArrayAngle.Text = "0"
        Me.ntbArrayAngle.Value = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ntbArrayAngle.ValueLimitType = NumberBox.ValueLimitType.Positive
        '
        'ntbColumnSpacing
        '
        Me.ntbColumnSpacing.AllowDecimal = True
        Me.ntbColumnSpacing.Location = New System.Drawing.Point(105, 134)
        Me.ntbColumnSpacing.MaximumValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ntbColumnSpacing.MinimumValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ntbColumnSpacing.Name = "ntbColumnSpacing"
        Me.ntbColumnSpacing.Size = New System.Drawing.Size(55, 20)
        Me.ntbColumnSpacing.TabIndex = 1
        Me.ntbColumnSpacing.Text = "10"
        Me.ntbColumnSpacing.Value = New Decimal(New Integer() {10, 0, 0, 0})
        Me.ntbColumnSpacing.ValueLimitType = NumberBox.ValueLimitType.NonNegative
        '
        'ntbRowSpacing
        '
        Me.ntbRowSpacing.AllowDecimal = True
        Me.ntbRowSpacing.Location = New System.Drawing.Point(105, 108)
        Me.ntbRowSpacing.MaximumValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ntbRowSpacing.MinimumValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ntbRowSpacing.Name = "ntbRowSpacing"
        Me.ntbRowSpacing.Size = New System.Drawing.Size(55, 20)
        Me.ntbRowSpacing.TabIndex = 1
        Me.ntbRowSpacing.Text = "10"
        Me.ntbRowSpacing.Value = New Decimal(New Integer() {10, 0, 0, 0})
        Me.ntbRowSpacing.ValueLimitType = NumberBox.ValueLimitType.NonNegative
        '
        'ntbRows
        '
        Me.ntbRows.AllowDecimal = False
        Me.ntbRows.Location = New System.Drawing.Point(57, 6)
        Me.ntbRows.MaximumValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ntbRows.MinimumValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.ntbRows.Name = "ntbRows"
        Me.ntbRows.Size = New System.Drawing.Size(55, 20)
        Me.ntbRows.TabIndex = 1
        Me.ntbRows.Text = "4"
        Me.ntbRows.Value = New Decimal(New Integer() {4, 0, 0, 0})
        Me.ntbRows.ValueLimitType = NumberBox.ValueLimitType.NonZero
        '
        'frmPolarArray
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(254, 229)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblArrayAngleDegrees)
        Me.Controls.Add(Me.cmdZoomFit)
        Me.Controls.Add(Me.grpSpacingType)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblArrayAngle)
        Me.Controls.Add(Me.lblColumnSpacing)
        Me.Controls.Add(Me.lblRowSpacing)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ntbColumns)
        Me.Controls.Add(Me.ntbArrayAngle)
        Me.Controls.Add(Me.ntbColumnSpacing)
        Me.Controls.Add(Me.ntbRowSpacing)
        Me.Controls.Add(Me.ntbRows)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPolarArray"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Polar Array"
        Me.grpSpacingType.ResumeLayout(False)
        Me.grpSpacingType.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents grpSpacingType As System.Windows.Forms.GroupBox
    Friend WithEvents cmdZoomFit As System.Windows.Forms.Button
    Friend WithEvents tt As System.Windows.Forms.ToolTip
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ntbRows As NumberBox.NumberBox
    Friend WithEvents ntbColumns As NumberBox.NumberBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents optSpacingObjects As System.Windows.Forms.RadioButton
    Friend WithEvents optSpacingRowsColumns As System.Windows.Forms.RadioButton
    Friend WithEvents ntbRowSpacing As NumberBox.NumberBox
    Friend WithEvents lblRowSpacing As System.Windows.Forms.Label
    Friend WithEvents ntbColumnSpacing As NumberBox.NumberBox
    Friend WithEvents lblColumnSpacing As System.Windows.Forms.Label
    Friend WithEvents ntbArrayAngle As NumberBox.NumberBox
    Friend WithEvents lblArrayAngle As System.Windows.Forms.Label
    Friend WithEvents lblArrayAngleDegrees As System.Windows.Forms.Label
End Class
