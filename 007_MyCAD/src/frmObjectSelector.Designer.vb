Option Explicit On
Option Strict On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmObjectSelector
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
        Me.grpTypes = New System.Windows.Forms.GroupBox
        Me.chkArc = New System.Windows.Forms.CheckBox
        Me.chkCircle = New System.Windows.Forms.CheckBox
        Me.chkLine = New System.Windows.Forms.CheckBox
        Me.chkPoint = New System.Windows.Forms.CheckBox
        Me.cmdSelectAll = New System.Windows.Forms.Button
        Me.cmdDeselectAll = New System.Windows.Forms.Button
        Me.grpTypes.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpTypes
        '
        Me.grpTypes.Controls.Add(Me.chkArc)
        Me.grpTypes.Controls.Add(Me.chkCircle)
        Me.grpTypes.Controls.Add(Me.chkLine)
        Me.grpTypes.Controls.Add(Me.chkPoint)
        Me.grpTypes.Location = New System.Drawing.Point(10, 12)
        Me.grpTypes.Name = "grpTypes"
        Me.grpTypes.Size = New System.Drawing.Size(167, 82)
        Me.grpTypes.TabIndex = 0
        Me.grpTypes.TabStop = False
        Me.grpTypes.Text = "Select Objects of Type"
        '
        'chkArc
        '
        Me.chkArc.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkArc.Enabled = False
        Me.chkArc.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.chkArc.Image = My.Resources.Resources.Draw_Arc
        Me.chkArc.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkArc.Location = New System.Drawing.Point(87, 49)
        Me.chkArc.Name = "chkArc"
        Me.chkArc.Size = New System.Drawing.Size(75, 24)
        Me.chkArc.TabIndex = 3
        Me.chkArc.Text = "       Arcs"
        Me.chkArc.UseVisualStyleBackColor = True
        '
        'chkCircle
        '
        Me.chkCircle.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkCircle.Enabled = False
        Me.chkCircle.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.chkCircle.Image = My.Resources.Resources.Draw_Circle
        Me.chkCircle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkCircle.Location = New System.Drawing.Point(6, 49)
        Me.chkCircle.Name = "chkCircle"
        Me.chkCircle.Size = New System.Drawing.Size(75, 24)
        Me.chkCircle.TabIndex = 2
        Me.chkCircle.Text = "       Circles"
        Me.chkCircle.UseVisualStyleBackColor = True
        '
        'chkLine
        '
        Me.chkLine.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkLine.Enabled = False
        Me.chkLine.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.chkLine.Image = My.Resources.Resources.Draw_Line
        Me.chkLine.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkLine.Location = New System.Drawing.Point(87, 19)
        Me.chkLine.Name = "chkLine"
        Me.chkLine.Size = New System.Drawing.Size(75, 24)
        Me.chkLine.TabIndex = 1
        Me.chkLine.Text = "       Lines"
        Me.chkLine.UseVisualStyleBackColor = True
        '
        'chkPoint
        '
        Me.chkPoint.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkPoint.Enabled = False
        Me.chkPoint.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.chkPoint.Image = My.Resources.Resources.Draw_Point
        Me.chkPoint.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkPoint.Location = New System.Drawing.Point(6, 19)
        Me.chkPoint.Name = "chkPoint"
        Me.chkPoint.Size = New System.Drawing.Size(75, 24)
        Me.chkPoint.TabIndex = 0
        Me.chkPoint.Text = "       Points"
        Me.chkPoint.UseVisualStyleBackColor = True
        '
        'cmdSelectAll
        '
        Me.cmdSelectAll.Location = New System.Drawing.Point(12, 100)
        Me.cmdSelectAll.Name = "cmdSelectAll"
        Me.cmdSelectAll.Size = New System.Drawing.Size(81, 23)
        Me.cmdSelectAll.TabIndex = 1
        Me.cmdSelectAll.Text = "Select All"
        Me.cmdSelectAll.UseVisualStyleBackColor = True
        '
        'cmdDeselectAll
        '
        Me.cmdDeselectAll.Location = New System.Drawing.Point(99, 100)
        Me.cmdDeselectAll.Name = "cmdDeselectAll"
        Me.cmdDeselectAll.Size = New System.Drawing.Size(81, 23)
        Me.cmdDeselectAll.TabIndex = 2
        Me.cmdDeselectAll.Text = "Deselect All"
        Me.cmdDeselectAll.UseVisualStyleBackColor = True
        '
        'frmObjectSelector
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(189, 134)
        Me.Controls.Add(Me.cmdDeselectAll)
        Me.Controls.Add(Me.cmdSelectAll)
        Me.Controls.Add(Me.grpTypes)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmObjectSelector"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Object Selector"
        Me.TopMost = True
        Me.grpTypes.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpTypes As System.Windows.Forms.GroupBox
    Friend WithEvents chkArc As System.Windows.Forms.CheckBox
    Friend WithEvents chkCircle As System.Windows.Forms.CheckBox
    Friend WithEvents chkLine As System.Windows.Forms.CheckBox
    Friend WithEvents chkPoint As System.Windows.Forms.CheckBox
    Friend WithEvents cmdSelectAll As System.Windows.Forms.Button
    Friend WithEvents cmdDeselectAll As System.Windows.Forms.Button
End Class
