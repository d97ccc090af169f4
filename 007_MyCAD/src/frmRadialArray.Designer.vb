<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRadialArray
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
        Me.chkRotate = New System.Windows.Forms.CheckBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.lblMethod = New System.Windows.Forms.Label
        Me.cboMethod = New System.Windows.Forms.ComboBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblNumObjectsTotal = New System.Windows.Forms.Label
        Me.lblOffsetAngleDegrees = New System.Windows.Forms.Label
        Me.lblSweepAngleDegrees = New System.Windows.Forms.Label
        Me.ntbOffsetAngle = New NumberBox.NumberBox
        Me.lblOffsetAngle = New System.Windows.Forms.Label
        Me.ntbNumObjects = New NumberBox.NumberBox
        Me.lblNumObjects = New System.Windows.Forms.Label
        Me.ntbSweepAngle = New NumberBox.NumberBox
        Me.lblSweepAngle = New System.Windows.Forms.Label
        Me.cmdZoomFit = New System.Windows.Forms.Button
        Me.tt = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkRotate
        '
        Me.chkRotate.AutoSize = True
        Me.chkRotate.Checked = True
        Me.chkRotate.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRotate.Location = New System.Drawing.Point(12, 148)
        Me.chkRotate.Name = "chkRotate"
        Me.chkRotate.Size = New System.Drawing.Size(188, 17)
        Me.chkRotate.TabIndex = 3
        Me.chkRotate.Text = "&Rotate objects as they are arrayed"
        Me.chkRotate.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(64, 174)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 5
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(145, 174)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 6
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'lblMethod
        '
        Me.lblMethod.AutoSize = True
        Me.lblMethod.Location = New System.Drawing.Point(9, 15)
        Me.lblMethod.Name = "lblMethod"
        Me.lblMethod.Size = New System.Drawing.Size(46, 13)
        Me.lblMethod.TabIndex = 0
        Me.lblMethod.Text = "&Method:"
        '
        'cboMethod
        '
        Me.cboMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMethod.FormattingEnabled = True
        Me.cboMethod.Items.AddRange(New Object() {"Sweep Angle, Number of Objects", "Sweep Angle, Offset Angle", "Number of Objects, Offset Angle"})
        Me.cboMethod.Location = New System.Drawing.Point(61, 12)
        Me.cboMethod.Name = "cboMethod"
        Me.cboMethod.Size = New System.Drawing.Size(204, 21)
        Me.cboMethod.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblNumObjectsTotal)
        Me.GroupBox1.Controls.Add(Me.lblOffsetAngleDegrees)
        Me.GroupBox1.Controls.Add(Me.lblSweepAngleDegrees)
        Me.GroupBox1.Controls.Add(Me.ntbOffsetAngle)
        Me.GroupBox1.Controls.Add(Me.lblOffsetAngle)
        Me.GroupBox1.Controls.Add(Me.ntbNumObjects)
        Me.GroupBox1.Controls.Add(Me.lblNumObjects)
        Me.GroupBox1.Controls.Add(Me.ntbSweepAngle)
        Me.GroupBox1.Controls.Add(Me.lblSweepAngle)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 39)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(253, 99)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        '
        'lblNumObjectsTotal
        '
        Me.lblNumObjectsTotal.AutoSize = True
        Me.lblNumObjectsTotal.Location = New System.Drawing.Point(175, 42)
        Me.lblNumObjectsTotal.Name = "lblNumObjectsTotal"
        Me.lblNumObjectsTotal.Size = New System.Drawing.Size(33, 13)
        Me.lblNumObjectsTotal.TabIndex = 5
        Me.lblNumObjectsTotal.Text = "(total)"
        '
        'lblOffsetAngleDegrees
        '
        Me.lblOffsetAngleDegrees.AutoSize = True
        Me.lblOffsetAngleDegrees.Location = New System.Drawing.Point(175, 68)
        Me.lblOffsetAngleDegrees.Name = "lblOffsetAngleDegrees"
        Me.lblOffsetAngleDegrees.Size = New System.Drawing.Size(45, 13)
        Me.lblOffsetAngleDegrees.TabIndex = 8
        Me.lblOffsetAngleDegrees.Text = "degrees"
        '
        'lblSweepAngleDegrees
        '
        Me.lblSweepAngleDegrees.AutoSize = True
        Me.lblSweepAngleDegrees.Location = New System.Drawing.Point(175, 16)
        Me.lblSweepAngleDegrees.Name = "lblSweepAngleDegrees"
        Me.lblSweepAngleDegrees.Size = New System.Drawing.Size(45, 13)
        Me.lblSweepAngleDegrees.TabIndex = 2
        Me.lblSweepAngleDegrees.Text = "degrees"
        '
        'ntbOffsetAngle
        '
        Me.ntbOffsetAngle.AllowDecimal = True
        Me.ntbOffsetAngle.Location = New System.Drawing.Point(114, 65)
        Me.ntbOffsetAngle.MaximumValue = New Decimal(New Integer() {360, 0, 0, 0})
        Me.ntbOffsetAngle.MinimumValue = New Decimal(New Integer() {360, 0, 0, -2147483648})
        Me.ntbOffsetAngle.Name = "ntbOffsetAngle"
        Me.ntbOffsetAngle.Size = New System.Drawing.Size(55, 20)
        Me.ntbOffsetAngle.TabIndex = 7
        Me.ntbOffsetAngle.Text = "360"
        Me.ntbOffsetAngle.Value = New Decimal(New Integer() {360, 0, 0, 0})
        Me.ntbOffsetAngle.ValueLimitType = NumberBox.ValueLimitType.NotLessThanMaximum
        '
        'lblOffsetAngle
        '
        Me.lblOffsetAngle.Location = New System.Drawing.Point(35, 68)
        Me.lblOffsetAngle.Name = "lblOffsetAngle"
        Me.lblOffsetAngle.Size = New System.Drawing.Size(73, 17)
        Me.lblOffsetAngle.TabIndex = 6
        Me.lblOffsetAngle.Text = "&Offset Angle:"
        Me.lblOffsetAngle.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ntbNumObjects
        '
        Me.ntbNumObjects.AllowDecimal = False
        Me.ntbNumObjects.Location = New System.Drawing.Point(114, 39)
        Me.ntbNumObjects.MaximumValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ntbNumObjects.MinimumValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.ntbNumObjects.Name = "ntbNumObjects"
        Me.ntbNumObjects.Size = New System.Drawing.Size(55, 20)
        Me.ntbNumObjects.TabIndex = 4
        Me.ntbNumObjects.Text = "1"
        Me.ntbNumObjects.Value = New Decimal(New Integer() {1, 0, 0, 0})
        Me.ntbNumObjects.ValueLimitType = NumberBox.ValueLimitType.NotGreaterThanMinimum
        '
        'lblNumObjects
        '
        Me.lblNumObjects.Location = New System.Drawing.Point(4, 42)
        Me.lblNumObjects.Name = "lblNumObjects"
        Me.lblNumObjects.Size = New System.Drawing.Size(104, 17)
        Me.lblNumObjects.TabIndex = 3
        Me.lblNumObjects.Text = "&Number of Objects:"
        Me.lblNumObjects.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ntbSweepAngle
        '
        Me.ntbSweepAngle.AllowDecimal = True
        Me.ntbSweepAngle.Location = New System.Drawing.Point(114, 13)
        Me.ntbSweepAngle.MaximumValue = New Decimal(New Integer() {360, 0, 0, 0})
        Me.ntbSweepAngle.MinimumValue = New Decimal(New Integer() {360, 0, 0, -2147483648})
        Me.ntbSweepAngle.Name = "ntbSweepAngle"
        Me.ntbSweepAngle.Size = New System.Drawing.Size(55, 20)
        Me.ntbSweepAngle.TabIndex = 1
        Me.ntbSweepAngle.Text = "360"
        Me.ntbSweepAngle.Value = New Decimal(New Integer() {360, 0, 0, 0})
        Me.ntbSweepAngle.ValueLimitType = NumberBox.ValueLimitType.NotLessThanMaximum
        '
        'lblSweepAngle
        '
        Me.lblSweepAngle.Location = New System.Drawing.Point(28, 16)
        Me.lblSweepAngle.Name = "lblSweepAngle"
        Me.lblSweepAngle.Size = New System.Drawing.Size(80, 17)
        Me.lblSweepAngle.TabIndex = 0
        Me.lblSweepAngle.Text = "&Sweep Angle:"
        Me.lblSweepAngle.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdZoomFit
        '
        Me.cmdZoomFit.Image = My.Resources.Resources.Zoom_Fit
        Me.cmdZoomFit.Location = New System.Drawing.Point(242, 144)
        Me.cmdZoomFit.Name = "cmdZoomFit"
        Me.cmdZoomFit.Size = New System.Drawing.Size(23, 23)
        Me.cmdZoomFit.TabIndex = 4
        Me.tt.SetToolTip(Me.cmdZoomFit, "Zoom to Fit")
        Me.cmdZoomFit.UseVisualStyleBackColor = True
        '
        'frmRadialArray
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(282, 206)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdZoomFit)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cboMethod)
        Me.Controls.Add(Me.lblMethod)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.chkRotate)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRadialArray"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Radial Array"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents chkRotate As System.Windows.Forms.CheckBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents lblMethod As System.Windows.Forms.Label
    Friend WithEvents cboMethod As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblNumObjectsTotal As System.Windows.Forms.Label
    Friend WithEvents lblOffsetAngleDegrees As System.Windows.Forms.Label
    Friend WithEvents lblSweepAngleDegrees As System.Windows.Forms.Label
    Friend WithEvents ntbOffsetAngle As NumberBox.NumberBox
    Friend WithEvents lblOffsetAngle As System.Windows.Forms.Label
    Friend WithEvents ntbNumObjects As NumberBox.NumberBox
    Friend WithEvents lblNumObjects As System.Windows.Forms.Label
    Friend WithEvents ntbSweepAngle As NumberBox.NumberBox
    Friend WithEvents lblSweepAngle As System.Windows.Forms.Label
    Friend WithEvents cmdZoomFit As System.Windows.Forms.Button
    Friend WithEvents tt As System.Windows.Forms.ToolTip
End Class
