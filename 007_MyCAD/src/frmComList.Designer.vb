<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmComList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmComList))
        Me.lv = New System.Windows.Forms.ListView
        Me.chCommand = New System.Windows.Forms.ColumnHeader
        Me.chName = New System.Windows.Forms.ColumnHeader
        Me.chDescription = New System.Windows.Forms.ColumnHeader
        Me.chPriority = New System.Windows.Forms.ColumnHeader
        Me.picInfo = New System.Windows.Forms.PictureBox
        Me.lblInfo = New System.Windows.Forms.Label
        Me.lblCategory = New System.Windows.Forms.Label
        Me.cboCats = New System.Windows.Forms.ComboBox
        Me.lblNumItems = New System.Windows.Forms.Label
        CType(Me.picInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lv
        '
        Me.lv.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lv.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chCommand, Me.chName, Me.chDescription, Me.chPriority})
        Me.lv.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lv.Location = New System.Drawing.Point(12, 39)
        Me.lv.Name = "lv"
        Me.lv.Size = New System.Drawing.Size(610, 352)
        Me.lv.TabIndex = 0
        Me.lv.UseCompatibleStateImageBehavior = False
        Me.lv.View = System.Windows.Forms.View.Details
        '
        'chCommand
        '
        Me.chCommand.Text = "Command"
        Me.chCommand.Width = 108
        '
        'chName
        '
        Me.chName.Text = "Name"
        Me.chName.Width = 109
        '
        'chDescription
        '
        Me.chDescription.Text = "Description"
        Me.chDescription.Width = 314
        '
        'chPriority
        '
        Me.chPriority.Text = "Priority Index"
        Me.chPriority.Width = 75
        '
        'picInfo
        '
        Me.picInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.picInfo.Image = My.Resources.Resources.Dialog_Info
        Me.picInfo.Location = New System.Drawing.Point(12, 397)
        Me.picInfo.Name = "picInfo"
        Me.picInfo.Size = New System.Drawing.Size(16, 16)
        Me.picInfo.TabIndex = 1
        Me.picInfo.TabStop = False
        '
        'lblInfo
        '
        Me.lblInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblInfo.Location = New System.Drawing.Point(34, 397)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(588, 44)
        Me.lblInfo.TabIndex = 2
        Me.lblInfo.Text = resources.GetString("lblInfo.Text")
        '
        'lblCategory
        '
        Me.lblCategory.AutoSize = True
        Me.lblCategory.Location = New System.Drawing.Point(12, 15)
        Me.lblCategory.Name = "lblCategory"
        Me.lblCategory.Size = New System.Drawing.Size(52, 13)
        Me.lblCategory.TabIndex = 3
        Me.lblCategory.Text = "Category:"
        '
        'cboCats
        '
        Me.cboCats.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCats.FormattingEnabled = True
        Me.cboCats.Location = New System.Drawing.Point(70, 12)
        Me.cboCats.Name = "cboCats"
        Me.cboCats.Size = New System.Drawing.Size(121, 21)
        Me.cboCats.TabIndex = 4
        '
        'lblNumItems
        '
        Me.lblNumItems.AutoSize = True
        Me.lblNumItems.Location = New System.Drawing.Point(197, 15)
        Me.lblNumItems.Name = "lblNumItems"
        Me.lblNumItems.Size = New System.Drawing.Size(47, 13)
        Me.lblNumItems.TabIndex = 5
        Me.lblNumItems.Text = "(0 Items)"
        '
        'frmComList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(634, 448)
        Me.Controls.Add(Me.lblNumItems)
        Me.Controls.Add(Me.cboCats)
        Me.Controls.Add(Me.lblCategory)
        Me.Controls.Add(Me.picInfo)
        Me.Controls.Add(Me.lv)
        Me.Controls.Add(Me.lblInfo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmComList"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Command List"
        CType(Me.picInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lv As System.Windows.Forms.ListView
    Friend WithEvents chCommand As System.Windows.Forms.ColumnHeader
    Friend WithEvents chName As System.Windows.Forms.ColumnHeader
    Friend WithEvents chPriority As System.Windows.Forms.ColumnHeader
    Friend WithEvents picInfo As System.Windows.Forms.PictureBox
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents chDescription As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblCategory As System.Windows.Forms.Label
    Friend WithEvents cboCats As System.Windows.Forms.ComboBox
    Friend WithEvents lblNumItems As System.Windows.Forms.Label
End Class
