<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
        Me.tlpDialogButtons = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.tbc = New System.Windows.Forms.TabControl
        Me.tbpGeneral = New System.Windows.Forms.TabPage
        Me.chkShowSplash = New System.Windows.Forms.CheckBox
        Me.chkZoomExtentsOnOpen = New System.Windows.Forms.CheckBox
        Me.lblZoomExtentsPaddingPixels = New System.Windows.Forms.Label
        Me.lblZoomExtentsPadding = New System.Windows.Forms.Label
        Me.chkPromptShowFormat = New System.Windows.Forms.CheckBox
        Me.ntbZoomExtentsPadding = New NumberBox.NumberBox
        Me.tbpGraphics = New System.Windows.Forms.TabPage
        Me.ntbObjectLineWidth = New NumberBox.NumberBox
        Me.cpcObject = New ColorPicker.ColorPickerComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.chkAntiAlias = New System.Windows.Forms.CheckBox
        Me.cboCursorColor = New System.Windows.Forms.ComboBox
        Me.cpcBackground = New ColorPicker.ColorPickerComboBox
        Me.tbpSnap = New System.Windows.Forms.TabPage
        Me.lblSnapHoverDelay_ms = New System.Windows.Forms.Label
        Me.lblSnapSymbolSizePixels = New System.Windows.Forms.Label
        Me.ntbSnapHoverDelay = New NumberBox.NumberBox
        Me.ntbSnapSymbolSize = New NumberBox.NumberBox
        Me.cpcSnapPointExtentionLines = New ColorPicker.ColorPickerComboBox
        Me.lblSnapPointExtensionLineColor = New System.Windows.Forms.Label
        Me.cpcObjectExtensionLine = New ColorPicker.ColorPickerComboBox
        Me.lblExtensionLineColor = New System.Windows.Forms.Label
        Me.cpcTangentLine = New ColorPicker.ColorPickerComboBox
        Me.lblTangentLineColor = New System.Windows.Forms.Label
        Me.cpcParallelLine = New ColorPicker.ColorPickerComboBox
        Me.lblParallelLineColor = New System.Windows.Forms.Label
        Me.lblSnapHoverDelay = New System.Windows.Forms.Label
        Me.cpcSnapSymbol = New ColorPicker.ColorPickerComboBox
        Me.lblSnapSymbolSize = New System.Windows.Forms.Label
        Me.lblSnapSymbolColor = New System.Windows.Forms.Label
        Me.tbpAdvanced = New System.Windows.Forms.TabPage
        Me.lblLeniancy = New System.Windows.Forms.Label
        Me.ntbLeniancy = New NumberBox.NumberBox
        Me.errpvdr = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.tlpDialogButtons.SuspendLayout()
        Me.tbc.SuspendLayout()
        Me.tbpGeneral.SuspendLayout()
        Me.tbpGraphics.SuspendLayout()
        Me.tbpSnap.SuspendLayout()
        Me.tbpAdvanced.SuspendLayout()
        CType(Me.errpvdr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tlpDialogButtons
        '
        Me.tlpDialogButtons.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tlpDialogButtons.ColumnCount = 2
        Me.tlpDialogButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpDialogButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpDialogButtons.Controls.Add(Me.OK_Button, 0, 0)
        Me.tlpDialogButtons.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.tlpDialogButtons.Location = New System.Drawing.Point(277, 274)
        Me.tlpDialogButtons.Name = "tlpDialogButtons"
        Me.tlpDialogButtons.RowCount = 1
        Me.tlpDialogButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpDialogButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        Me.tlpDialogButtons.Size = New System.Drawing.Size(146, 29)
        Me.tlpDialogButtons.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'tbc
        '
        Me.tbc.Controls.Add(Me.tbpGeneral)
        Me.tbc.Controls.Add(Me.tbpGraphics)
        Me.tbc.Controls.Add(Me.tbpSnap)
        Me.tbc.Controls.Add(Me.tbpAdvanced)
        Me.tbc.Location = New System.Drawing.Point(12, 12)
        Me.tbc.Name = "tbc"
        Me.tbc.SelectedIndex = 0
        Me.tbc.Size = New System.Drawing.Size(408, 256)
        Me.tbc.TabIndex = 1
        '
        'tbpGeneral
        '
        Me.tbpGeneral.Controls.Add(Me.chkShowSplash)
        Me.tbpGeneral.Controls.Add(Me.chkZoomExtentsOnOpen)
        Me.tbpGeneral.Controls.Add(Me.lblZoomExtentsPaddingPixels)
        Me.tbpGeneral.Controls.Add(Me.lblZoomExtentsPadding)
        Me.tbpGeneral.Controls.Add(Me.chkPromptShowFormat)
        Me.tbpGeneral.Controls.Add(Me.ntbZoomExtentsPadding)
        Me.tbpGeneral.Location = New System.Drawing.Point(4, 22)
        Me.tbpGeneral.Name = "tbpGeneral"
        Me.tbpGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpGeneral.Size = New System.Drawing.Size(400, 230)
        Me.tbpGeneral.TabIndex = 0
        Me.tbpGeneral.Text = "General"
        Me.tbpGeneral.UseVisualStyleBackColor = True
        '
        'chkShowSplash
        '
        Me.chkShowSplash.AutoSize = True
        Me.chkShowSplash.Location = New System.Drawing.Point(6, 78)
        Me.chkShowSplash.Name = "chkShowSplash"
        Me.chkShowSplash.Size = New System.Drawing.Size(188, 17)
        Me.chkShowSplash.TabIndex = 5
        Me.chkShowSplash.Text = "Show splash screen during startup"
        Me.chkShowSplash.UseVisualStyleBackColor = True
        '
        'chkZoomExtentsOnOpen
        '
        Me.chkZoomExtentsOnOpen.AutoSize = True
        Me.chkZoomExtentsOnOpen.Checked = True
        Me.chkZoomExtentsOnOpen.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkZoomExtentsOnOpen.Location = New System.Drawing.Point(6, 29)
        Me.chkZoomExtentsOnOpen.Name = "chkZoomExtentsOnOpen"
        Me.chkZoomExtentsOnOpen.Size = New System.Drawing.Size(185, 17)
        Me.chkZoomExtentsOnOpen.TabIndex = 5
        Me.chkZoomExtentsOnOpen.Text = "Zoom extents when opening a file"
        Me.chkZoomExtentsOnOpen.UseVisualStyleBackColor = True
        '
        'lblZoomExtentsPaddingPixels
        '
        Me.lblZoomExtentsPaddingPixels.AutoSize = True
        Me.lblZoomExtentsPaddingPixels.Location = New System.Drawing.Point(189, 55)
        Me.lblZoomExtentsPaddingPixels.Name = "lblZoomExtentsPaddingPixels"
        Me.lblZoomExtentsPaddingPixels.Size = New System.Drawing.Size(33, 13)
        Me.lblZoomExtentsPaddingPixels.TabIndex = 4
        Me.lblZoomExtentsPaddingPixels.Text = "pixels"
        '
        'lblZoomExtentsPadding
        '
        Me.lblZoomExtentsPadding.AutoSize = True
        Me.lblZoomExtentsPadding.Location = New System.Drawing.Point(6, 55)
        Me.lblZoomExtentsPadding.Name = "lblZoomExtentsPadding"
        Me.lblZoomExtentsPadding.Size = New System.Drawing.Size(132, 13)
        Me.lblZoomExtentsPadding.TabIndex = 3
        Me.lblZoomExtentsPadding.Text = "Padding on Zoom Extents:"
        '
        'chkPromptShowFormat
        '
        Me.chkPromptShowFormat.AutoSize = True
        Me.chkPromptShowFormat.Checked = True
        Me.chkPromptShowFormat.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPromptShowFormat.Location = New System.Drawing.Point(6, 6)
        Me.chkPromptShowFormat.Name = "chkPromptShowFormat"
        Me.chkPromptShowFormat.Size = New System.Drawing.Size(299, 17)
        Me.chkPromptShowFormat.TabIndex = 0
        Me.chkPromptShowFormat.Text = "Show input format on command prompt (eg. Point ({x},{y}))"
        Me.chkPromptShowFormat.UseVisualStyleBackColor = True
        '
        'ntbZoomExtentsPadding
        '
        Me.ntbZoomExtentsPadding.AllowDecimal = False
        Me.ntbZoomExtentsPadding.Location = New System.Drawing.Point(144, 52)
        Me.ntbZoomExtentsPadding.MaximumValue = New Decimal(New Integer() {100, 0, 0, 0})
        Me.ntbZoomExtentsPadding.MinimumValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ntbZoomExtentsPadding.Name = "ntbZoomExtentsPadding"
        Me.ntbZoomExtentsPadding.Size = New System.Drawing.Size(39, 20)
        Me.ntbZoomExtentsPadding.TabIndex = 6
        Me.ntbZoomExtentsPadding.Text = "0"
        Me.ntbZoomExtentsPadding.Value = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ntbZoomExtentsPadding.ValueLimitType = NumberBox.ValueLimitType.Both
        '
        'tbpGraphics
        '
        Me.tbpGraphics.Controls.Add(Me.ntbObjectLineWidth)
        Me.tbpGraphics.Controls.Add(Me.cpcObject)
        Me.tbpGraphics.Controls.Add(Me.Label4)
        Me.tbpGraphics.Controls.Add(Me.Label3)
        Me.tbpGraphics.Controls.Add(Me.Label2)
        Me.tbpGraphics.Controls.Add(Me.Label1)
        Me.tbpGraphics.Controls.Add(Me.chkAntiAlias)
        Me.tbpGraphics.Controls.Add(Me.cboCursorColor)
        Me.tbpGraphics.Controls.Add(Me.cpcBackground)
        Me.tbpGraphics.Location = New System.Drawing.Point(4, 22)
        Me.tbpGraphics.Name = "tbpGraphics"
        Me.tbpGraphics.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpGraphics.Size = New System.Drawing.Size(400, 230)
        Me.tbpGraphics.TabIndex = 2
        Me.tbpGraphics.Text = "Graphics"
        Me.tbpGraphics.UseVisualStyleBackColor = True
        '
        'ntbObjectLineWidth
        '
        Me.ntbObjectLineWidth.AllowDecimal = True
        Me.ntbObjectLineWidth.Location = New System.Drawing.Point(113, 83)
        Me.ntbObjectLineWidth.MaximumValue = New Decimal(New Integer() {10, 0, 0, 0})
        Me.ntbObjectLineWidth.MinimumValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ntbObjectLineWidth.Name = "ntbObjectLineWidth"
        Me.ntbObjectLineWidth.Size = New System.Drawing.Size(51, 20)
        Me.ntbObjectLineWidth.TabIndex = 2
        Me.ntbObjectLineWidth.Text = "1"
        Me.ntbObjectLineWidth.Value = New Decimal(New Integer() {1, 0, 0, 0})
        Me.ntbObjectLineWidth.ValueLimitType = NumberBox.ValueLimitType.Both
        '
        'cpcObject
        '
        Me.cpcObject.AllowCustomColor = True
        Me.cpcObject.ColorItems.Add(CType(resources.GetObject("cpcObject.ColorItems"), ColorPicker.ColorPickerItem))
        Me.cpcObject.ColorItems.Add(CType(resources.GetObject("cpcObject.ColorItems1"), ColorPicker.ColorPickerItem))
        Me.cpcObject.CustomColorItemText = "Other..."
        Me.cpcObject.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cpcObject.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cpcObject.FormattingEnabled = True
        Me.cpcObject.Location = New System.Drawing.Point(113, 56)
        Me.cpcObject.Name = "cpcObject"
        Me.cpcObject.SelectedColor = System.Drawing.Color.Empty
        Me.cpcObject.Size = New System.Drawing.Size(121, 21)
        Me.cpcObject.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(6, 112)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(98, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Cursor Colour:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(6, 86)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(98, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Object Line Width:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(6, 59)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(98, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Object Colour:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(101, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Background Colour:"
        '
        'chkAntiAlias
        '
        Me.chkAntiAlias.AutoSize = True
        Me.chkAntiAlias.Checked = True
        Me.chkAntiAlias.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAntiAlias.Location = New System.Drawing.Point(6, 6)
        Me.chkAntiAlias.Name = "chkAntiAlias"
        Me.chkAntiAlias.Size = New System.Drawing.Size(116, 17)
        Me.chkAntiAlias.TabIndex = 2
        Me.chkAntiAlias.Text = "Enable AntiAliasing"
        Me.chkAntiAlias.UseVisualStyleBackColor = True
        '
        'cboCursorColor
        '
        Me.cboCursorColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCursorColor.FormattingEnabled = True
        Me.cboCursorColor.Items.AddRange(New Object() {"Inverse", "Black", "White"})
        Me.cboCursorColor.Location = New System.Drawing.Point(113, 109)
        Me.cboCursorColor.Name = "cboCursorColor"
        Me.cboCursorColor.Size = New System.Drawing.Size(121, 21)
        Me.cboCursorColor.TabIndex = 4
        '
        'cpcBackground
        '
        Me.cpcBackground.AllowCustomColor = True
        Me.cpcBackground.ColorItems.Add(CType(resources.GetObject("cpcBackground.ColorItems"), ColorPicker.ColorPickerItem))
        Me.cpcBackground.ColorItems.Add(CType(resources.GetObject("cpcBackground.ColorItems1"), ColorPicker.ColorPickerItem))
        Me.cpcBackground.ColorItems.Add(CType(resources.GetObject("cpcBackground.ColorItems2"), ColorPicker.ColorPickerItem))
        Me.cpcBackground.ColorItems.Add(CType(resources.GetObject("cpcBackground.ColorItems3"), ColorPicker.ColorPickerItem))
        Me.cpcBackground.ColorItems.Add(CType(resources.GetObject("cpcBackground.ColorItems4"), ColorPicker.ColorPickerItem))
        Me.cpcBackground.ColorItems.Add(CType(resources.GetObject("cpcBackground.ColorItems5"), ColorPicker.ColorPickerItem))
        Me.cpcBackground.CustomColorItemText = "Other..."
        Me.cpcBackground.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cpcBackground.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cpcBackground.FormattingEnabled = True
        Me.cpcBackground.Location = New System.Drawing.Point(113, 29)
        Me.cpcBackground.Name = "cpcBackground"
        Me.cpcBackground.SelectedColor = System.Drawing.Color.Empty
        Me.cpcBackground.Size = New System.Drawing.Size(121, 21)
        Me.cpcBackground.TabIndex = 3
        '
        'tbpSnap
        '
        Me.tbpSnap.Controls.Add(Me.lblSnapHoverDelay_ms)
        Me.tbpSnap.Controls.Add(Me.lblSnapSymbolSizePixels)
        Me.tbpSnap.Controls.Add(Me.ntbSnapHoverDelay)
        Me.tbpSnap.Controls.Add(Me.ntbSnapSymbolSize)
        Me.tbpSnap.Controls.Add(Me.cpcSnapPointExtentionLines)
        Me.tbpSnap.Controls.Add(Me.lblSnapPointExtensionLineColor)
        Me.tbpSnap.Controls.Add(Me.cpcObjectExtensionLine)
        Me.tbpSnap.Controls.Add(Me.lblExtensionLineColor)
        Me.tbpSnap.Controls.Add(Me.cpcTangentLine)
        Me.tbpSnap.Controls.Add(Me.lblTangentLineColor)
        Me.tbpSnap.Controls.Add(Me.cpcParallelLine)
        Me.tbpSnap.Controls.Add(Me.lblParallelLineColor)
        Me.tbpSnap.Controls.Add(Me.lblSnapHoverDelay)
        Me.tbpSnap.Controls.Add(Me.cpcSnapSymbol)
        Me.tbpSnap.Controls.Add(Me.lblSnapSymbolSize)
        Me.tbpSnap.Controls.Add(Me.lblSnapSymbolColor)
        Me.tbpSnap.Location = New System.Drawing.Point(4, 22)
        Me.tbpSnap.Name = "tbpSnap"
        Me.tbpSnap.Size = New System.Drawing.Size(400, 230)
        Me.tbpSnap.TabIndex = 3
        Me.tbpSnap.Text = "Snap"
        Me.tbpSnap.UseVisualStyleBackColor = True
        '
        'lblSnapHoverDelay_ms
        '
        Me.lblSnapHoverDelay_ms.AutoSize = True
        Me.lblSnapHoverDelay_ms.Location = New System.Drawing.Point(219, 170)
        Me.lblSnapHoverDelay_ms.Name = "lblSnapHoverDelay_ms"
        Me.lblSnapHoverDelay_ms.Size = New System.Drawing.Size(63, 13)
        Me.lblSnapHoverDelay_ms.TabIndex = 7
        Me.lblSnapHoverDelay_ms.Text = "milliseconds"
        '
        'lblSnapSymbolSizePixels
        '
        Me.lblSnapSymbolSizePixels.AutoSize = True
        Me.lblSnapSymbolSizePixels.Location = New System.Drawing.Point(205, 36)
        Me.lblSnapSymbolSizePixels.Name = "lblSnapSymbolSizePixels"
        Me.lblSnapSymbolSizePixels.Size = New System.Drawing.Size(33, 13)
        Me.lblSnapSymbolSizePixels.TabIndex = 7
        Me.lblSnapSymbolSizePixels.Text = "pixels"
        '
        'ntbSnapHoverDelay
        '
        Me.ntbSnapHoverDelay.AllowDecimal = False
        Me.ntbSnapHoverDelay.Location = New System.Drawing.Point(176, 167)
        Me.ntbSnapHoverDelay.MaximumValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ntbSnapHoverDelay.MinimumValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ntbSnapHoverDelay.Name = "ntbSnapHoverDelay"
        Me.ntbSnapHoverDelay.Size = New System.Drawing.Size(37, 20)
        Me.ntbSnapHoverDelay.TabIndex = 6
        Me.ntbSnapHoverDelay.Text = "100"
        Me.ntbSnapHoverDelay.Value = New Decimal(New Integer() {100, 0, 0, 0})
        Me.ntbSnapHoverDelay.ValueLimitType = NumberBox.ValueLimitType.NonNegative
        '
        'ntbSnapSymbolSize
        '
        Me.ntbSnapSymbolSize.AllowDecimal = False
        Me.ntbSnapSymbolSize.Location = New System.Drawing.Point(176, 33)
        Me.ntbSnapSymbolSize.MaximumValue = New Decimal(New Integer() {100, 0, 0, 0})
        Me.ntbSnapSymbolSize.MinimumValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.ntbSnapSymbolSize.Name = "ntbSnapSymbolSize"
        Me.ntbSnapSymbolSize.Size = New System.Drawing.Size(23, 20)
        Me.ntbSnapSymbolSize.TabIndex = 6
        Me.ntbSnapSymbolSize.Text = "10"
        Me.ntbSnapSymbolSize.Value = New Decimal(New Integer() {10, 0, 0, 0})
        Me.ntbSnapSymbolSize.ValueLimitType = NumberBox.ValueLimitType.Both
        '
        'cpcSnapPointExtentionLines
        '
        Me.cpcSnapPointExtentionLines.AllowCustomColor = True
        Me.cpcSnapPointExtentionLines.ColorItems.Add(CType(resources.GetObject("cpcSnapPointExtentionLines.ColorItems"), ColorPicker.ColorPickerItem))
        Me.cpcSnapPointExtentionLines.ColorItems.Add(CType(resources.GetObject("cpcSnapPointExtentionLines.ColorItems1"), ColorPicker.ColorPickerItem))
        Me.cpcSnapPointExtentionLines.CustomColorItemText = "Other..."
        Me.cpcSnapPointExtentionLines.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cpcSnapPointExtentionLines.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cpcSnapPointExtentionLines.FormattingEnabled = True
        Me.cpcSnapPointExtentionLines.Location = New System.Drawing.Point(176, 140)
        Me.cpcSnapPointExtentionLines.Name = "cpcSnapPointExtentionLines"
        Me.cpcSnapPointExtentionLines.SelectedColor = System.Drawing.Color.Empty
        Me.cpcSnapPointExtentionLines.Size = New System.Drawing.Size(121, 21)
        Me.cpcSnapPointExtentionLines.TabIndex = 5
        '
        'lblSnapPointExtensionLineColor
        '
        Me.lblSnapPointExtensionLineColor.AutoSize = True
        Me.lblSnapPointExtensionLineColor.Location = New System.Drawing.Point(3, 143)
        Me.lblSnapPointExtensionLineColor.Name = "lblSnapPointExtensionLineColor"
        Me.lblSnapPointExtensionLineColor.Size = New System.Drawing.Size(167, 13)
        Me.lblSnapPointExtensionLineColor.TabIndex = 4
        Me.lblSnapPointExtensionLineColor.Text = "Snap Point Extension Line Colour:"
        Me.lblSnapPointExtensionLineColor.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cpcObjectExtensionLine
        '
        Me.cpcObjectExtensionLine.AllowCustomColor = True
        Me.cpcObjectExtensionLine.ColorItems.Add(CType(resources.GetObject("cpcObjectExtensionLine.ColorItems"), ColorPicker.ColorPickerItem))
        Me.cpcObjectExtensionLine.CustomColorItemText = "Other..."
        Me.cpcObjectExtensionLine.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cpcObjectExtensionLine.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cpcObjectExtensionLine.FormattingEnabled = True
        Me.cpcObjectExtensionLine.Location = New System.Drawing.Point(176, 113)
        Me.cpcObjectExtensionLine.Name = "cpcObjectExtensionLine"
        Me.cpcObjectExtensionLine.SelectedColor = System.Drawing.Color.Empty
        Me.cpcObjectExtensionLine.Size = New System.Drawing.Size(121, 21)
        Me.cpcObjectExtensionLine.TabIndex = 5
        '
        'lblExtensionLineColor
        '
        Me.lblExtensionLineColor.AutoSize = True
        Me.lblExtensionLineColor.Location = New System.Drawing.Point(24, 116)
        Me.lblExtensionLineColor.Name = "lblExtensionLineColor"
        Me.lblExtensionLineColor.Size = New System.Drawing.Size(146, 13)
        Me.lblExtensionLineColor.TabIndex = 4
        Me.lblExtensionLineColor.Text = "Object Extension Line Colour:"
        Me.lblExtensionLineColor.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cpcTangentLine
        '
        Me.cpcTangentLine.AllowCustomColor = True
        Me.cpcTangentLine.ColorItems.Add(CType(resources.GetObject("cpcTangentLine.ColorItems"), ColorPicker.ColorPickerItem))
        Me.cpcTangentLine.CustomColorItemText = "Other..."
        Me.cpcTangentLine.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cpcTangentLine.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cpcTangentLine.FormattingEnabled = True
        Me.cpcTangentLine.Location = New System.Drawing.Point(176, 86)
        Me.cpcTangentLine.Name = "cpcTangentLine"
        Me.cpcTangentLine.SelectedColor = System.Drawing.Color.Empty
        Me.cpcTangentLine.Size = New System.Drawing.Size(121, 21)
        Me.cpcTangentLine.TabIndex = 5
        '
        'lblTangentLineColor
        '
        Me.lblTangentLineColor.AutoSize = True
        Me.lblTangentLineColor.Location = New System.Drawing.Point(64, 89)
        Me.lblTangentLineColor.Name = "lblTangentLineColor"
        Me.lblTangentLineColor.Size = New System.Drawing.Size(106, 13)
        Me.lblTangentLineColor.TabIndex = 4
        Me.lblTangentLineColor.Text = "Tangent Line Colour:"
        Me.lblTangentLineColor.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cpcParallelLine
        '
        Me.cpcParallelLine.AllowCustomColor = True
        Me.cpcParallelLine.ColorItems.Add(CType(resources.GetObject("cpcParallelLine.ColorItems"), ColorPicker.ColorPickerItem))
        Me.cpcParallelLine.CustomColorItemText = "Other..."
        Me.cpcParallelLine.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cpcParallelLine.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cpcParallelLine.FormattingEnabled = True
        Me.cpcParallelLine.Location = New System.Drawing.Point(176, 59)
        Me.cpcParallelLine.Name = "cpcParallelLine"
        Me.cpcParallelLine.SelectedColor = System.Drawing.Color.Empty
        Me.cpcParallelLine.Size = New System.Drawing.Size(121, 21)
        Me.cpcParallelLine.TabIndex = 5
        '
        'lblParallelLineColor
        '
        Me.lblParallelLineColor.AutoSize = True
        Me.lblParallelLineColor.Location = New System.Drawing.Point(70, 62)
        Me.lblParallelLineColor.Name = "lblParallelLineColor"
        Me.lblParallelLineColor.Size = New System.Drawing.Size(100, 13)
        Me.lblParallelLineColor.TabIndex = 4
        Me.lblParallelLineColor.Text = "Parallel Line Colour:"
        Me.lblParallelLineColor.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSnapHoverDelay
        '
        Me.lblSnapHoverDelay.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSnapHoverDelay.AutoSize = True
        Me.lblSnapHoverDelay.Location = New System.Drawing.Point(9, 170)
        Me.lblSnapHoverDelay.Name = "lblSnapHoverDelay"
        Me.lblSnapHoverDelay.Size = New System.Drawing.Size(161, 13)
        Me.lblSnapHoverDelay.TabIndex = 4
        Me.lblSnapHoverDelay.Text = "Delay on Extension Type Snaps:"
        Me.lblSnapHoverDelay.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cpcSnapSymbol
        '
        Me.cpcSnapSymbol.AllowCustomColor = True
        Me.cpcSnapSymbol.ColorItems.Add(CType(resources.GetObject("cpcSnapSymbol.ColorItems"), ColorPicker.ColorPickerItem))
        Me.cpcSnapSymbol.ColorItems.Add(CType(resources.GetObject("cpcSnapSymbol.ColorItems1"), ColorPicker.ColorPickerItem))
        Me.cpcSnapSymbol.CustomColorItemText = "Other..."
        Me.cpcSnapSymbol.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cpcSnapSymbol.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cpcSnapSymbol.FormattingEnabled = True
        Me.cpcSnapSymbol.Location = New System.Drawing.Point(176, 6)
        Me.cpcSnapSymbol.Name = "cpcSnapSymbol"
        Me.cpcSnapSymbol.SelectedColor = System.Drawing.Color.Empty
        Me.cpcSnapSymbol.Size = New System.Drawing.Size(121, 21)
        Me.cpcSnapSymbol.TabIndex = 5
        '
        'lblSnapSymbolSize
        '
        Me.lblSnapSymbolSize.AutoSize = True
        Me.lblSnapSymbolSize.Location = New System.Drawing.Point(75, 36)
        Me.lblSnapSymbolSize.Name = "lblSnapSymbolSize"
        Me.lblSnapSymbolSize.Size = New System.Drawing.Size(95, 13)
        Me.lblSnapSymbolSize.TabIndex = 4
        Me.lblSnapSymbolSize.Text = "Snap Symbol Size:"
        Me.lblSnapSymbolSize.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSnapSymbolColor
        '
        Me.lblSnapSymbolColor.AutoSize = True
        Me.lblSnapSymbolColor.Location = New System.Drawing.Point(65, 9)
        Me.lblSnapSymbolColor.Name = "lblSnapSymbolColor"
        Me.lblSnapSymbolColor.Size = New System.Drawing.Size(105, 13)
        Me.lblSnapSymbolColor.TabIndex = 4
        Me.lblSnapSymbolColor.Text = "Snap Symbol Colour:"
        Me.lblSnapSymbolColor.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tbpAdvanced
        '
        Me.tbpAdvanced.Controls.Add(Me.lblLeniancy)
        Me.tbpAdvanced.Controls.Add(Me.ntbLeniancy)
        Me.tbpAdvanced.Location = New System.Drawing.Point(4, 22)
        Me.tbpAdvanced.Name = "tbpAdvanced"
        Me.tbpAdvanced.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpAdvanced.Size = New System.Drawing.Size(400, 230)
        Me.tbpAdvanced.TabIndex = 1
        Me.tbpAdvanced.Text = "Advanced"
        Me.tbpAdvanced.UseVisualStyleBackColor = True
        '
        'lblLeniancy
        '
        Me.lblLeniancy.AutoSize = True
        Me.lblLeniancy.Location = New System.Drawing.Point(6, 9)
        Me.lblLeniancy.Name = "lblLeniancy"
        Me.lblLeniancy.Size = New System.Drawing.Size(53, 13)
        Me.lblLeniancy.TabIndex = 0
        Me.lblLeniancy.Text = "Leniancy:"
        '
        'ntbLeniancy
        '
        Me.ntbLeniancy.AllowDecimal = True
        Me.ntbLeniancy.Location = New System.Drawing.Point(65, 6)
        Me.ntbLeniancy.MaximumValue = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.ntbLeniancy.MinimumValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ntbLeniancy.Name = "ntbLeniancy"
        Me.ntbLeniancy.Size = New System.Drawing.Size(100, 20)
        Me.ntbLeniancy.TabIndex = 2
        Me.ntbLeniancy.Text = "0"
        Me.ntbLeniancy.Value = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ntbLeniancy.ValueLimitType = NumberBox.ValueLimitType.None
        '
        'errpvdr
        '
        Me.errpvdr.ContainerControl = Me
        '
        'frmOptions
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(435, 315)
        Me.Controls.Add(Me.tbc)
        Me.Controls.Add(Me.tlpDialogButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Options"
        Me.tlpDialogButtons.ResumeLayout(False)
        Me.tbc.ResumeLayout(False)
        Me.tbpGeneral.ResumeLayout(False)
        Me.tbpGeneral.PerformLayout()
        Me.tbpGraphics.ResumeLayout(False)
        Me.tbpGraphics.PerformLayout()
        Me.tbpSnap.ResumeLayout(False)
        Me.tbpSnap.PerformLayout()
        Me.tbpAdvanced.ResumeLayout(False)
        Me.tbpAdvanced.PerformLayout()
        CType(Me.errpvdr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlpDialogButtons As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents tbc As System.Windows.Forms.TabControl
    Friend WithEvents tbpGeneral As System.Windows.Forms.TabPage
    Friend WithEvents chkPromptShowFormat As System.Windows.Forms.CheckBox
    Friend WithEvents tbpAdvanced As System.Windows.Forms.TabPage
    Friend WithEvents lblLeniancy As System.Windows.Forms.Label
    Friend WithEvents errpvdr As System.Windows.Forms.ErrorProvider
    Friend WithEvents lblZoomExtentsPadding As System.Windows.Forms.Label
    Friend WithEvents lblZoomExtentsPaddingPixels As System.Windows.Forms.Label
    Friend WithEvents chkZoomExtentsOnOpen As System.Windows.Forms.CheckBox
    Friend WithEvents tbpGraphics As System.Windows.Forms.TabPage
    Friend WithEvents tbpSnap As System.Windows.Forms.TabPage
    Friend WithEvents chkAntiAlias As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cpcBackground As ColorPicker.ColorPickerComboBox
    Friend WithEvents cpcObject As ColorPicker.ColorPickerComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ntbZoomExtentsPadding As NumberBox.NumberBox
    Friend WithEvents ntbLeniancy As NumberBox.NumberBox
    Friend WithEvents ntbObjectLineWidth As NumberBox.NumberBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboCursorColor As System.Windows.Forms.ComboBox
    Friend WithEvents cpcSnapSymbol As ColorPicker.ColorPickerComboBox
    Friend WithEvents lblSnapSymbolColor As System.Windows.Forms.Label
    Friend WithEvents cpcParallelLine As ColorPicker.ColorPickerComboBox
    Friend WithEvents lblParallelLineColor As System.Windows.Forms.Label
    Friend WithEvents cpcObjectExtensionLine As ColorPicker.ColorPickerComboBox
    Friend WithEvents lblExtensionLineColor As System.Windows.Forms.Label
    Friend WithEvents cpcSnapPointExtentionLines As ColorPicker.ColorPickerComboBox
    Friend WithEvents lblSnapPointExtensionLineColor As System.Windows.Forms.Label
    Friend WithEvents lblSnapSymbolSizePixels As System.Windows.Forms.Label
    Friend WithEvents ntbSnapSymbolSize As NumberBox.NumberBox
    Friend WithEvents lblSnapSymbolSize As System.Windows.Forms.Label
    Friend WithEvents lblSnapHoverDelay_ms As System.Windows.Forms.Label
    Friend WithEvents ntbSnapHoverDelay As NumberBox.NumberBox
    Friend WithEvents lblSnapHoverDelay As System.Windows.Forms.Label
    Friend WithEvents chkShowSplash As System.Windows.Forms.CheckBox
    Friend WithEvents cpcTangentLine As ColorPicker.ColorPickerComboBox
    Friend WithEvents lblTangentLineColor As System.Windows.Forms.Label
End Class
