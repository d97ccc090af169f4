Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.spltCanvasPrompt = New System.Windows.Forms.Splitter
        Me.spltPromptCom = New System.Windows.Forms.Splitter
        Me.tsc = New System.Windows.Forms.ToolStripContainer
        Me.tsSnap = New System.Windows.Forms.ToolStrip
        Me.tsbSnap = New System.Windows.Forms.ToolStripButton
        Me.tsbSnapSep1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbSnapEnd = New System.Windows.Forms.ToolStripButton
        Me.tsbSnapMid = New System.Windows.Forms.ToolStripButton
        Me.tsbSnapCenter = New System.Windows.Forms.ToolStripButton
        Me.tsbSnapQuadrant = New System.Windows.Forms.ToolStripButton
        Me.tsbSnapNearest = New System.Windows.Forms.ToolStripButton
        Me.tsbSnapNode = New System.Windows.Forms.ToolStripButton
        Me.tsbSnapSep2 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbSnapIntersection = New System.Windows.Forms.ToolStripButton
        Me.tsbSnapSep3 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbSnapPerpendicular = New System.Windows.Forms.ToolStripButton
        Me.tsbSnapTangent = New System.Windows.Forms.ToolStripButton
        Me.tsbSnapSep4 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbSnapAngle = New System.Windows.Forms.ToolStripButton
        Me.tstbSnapAngle = New System.Windows.Forms.ToolStripTextBox
        Me.tsbSnapSep5 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbSnapParallel = New System.Windows.Forms.ToolStripButton
        Me.tsbSnapObjectExtension = New System.Windows.Forms.ToolStripButton
        Me.tsbSnapPointExtension = New System.Windows.Forms.ToolStripButton
        Me.tsbSnapSep6 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbSnapRadiusAroundPoint = New System.Windows.Forms.ToolStripButton
        Me.tstbSnapRadiusAroundPoint = New System.Windows.Forms.ToolStripTextBox
        Me.tsbSnapSep7 = New System.Windows.Forms.ToolStripSeparator
        Me.tsddbSnapHelpers = New System.Windows.Forms.ToolStripDropDownButton
        Me.spcMain = New System.Windows.Forms.SplitContainer
        Me.picCanvas = New System.Windows.Forms.PictureBox
        Me.lblSelectedObject = New System.Windows.Forms.Label
        Me.pgrd = New System.Windows.Forms.PropertyGrid
        Me.tsMeasure = New System.Windows.Forms.ToolStrip
        Me.tsbRuler = New System.Windows.Forms.ToolStripButton
        Me.tsbProtractor = New System.Windows.Forms.ToolStripButton
        Me.tsObjects = New System.Windows.Forms.ToolStrip
        Me.tsbPoint = New System.Windows.Forms.ToolStripButton
        Me.tsbLine = New System.Windows.Forms.ToolStripButton
        Me.tsbArc = New System.Windows.Forms.ToolStripButton
        Me.tsbCircle = New System.Windows.Forms.ToolStripButton
        Me.tsbRectangle = New System.Windows.Forms.ToolStripButton
        Me.tsbPolygon = New System.Windows.Forms.ToolStripButton
        Me.tsbEllipse = New System.Windows.Forms.ToolStripButton
        Me.tsObjectsSep1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsddbByTangent = New System.Windows.Forms.ToolStripDropDownButton
        Me.tsModify = New System.Windows.Forms.ToolStrip
        Me.tsbMove = New System.Windows.Forms.ToolStripButton
        Me.tsbRotate = New System.Windows.Forms.ToolStripButton
        Me.tsbScale = New System.Windows.Forms.ToolStripButton
        Me.tsbGrip = New System.Windows.Forms.ToolStripButton
        Me.tsbModifySep1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbErase = New System.Windows.Forms.ToolStripButton
        Me.tsbCopy = New System.Windows.Forms.ToolStripButton
        Me.tsbMirror = New System.Windows.Forms.ToolStripButton
        Me.tsbOffset = New System.Windows.Forms.ToolStripButton
        Me.tsbPolarArray = New System.Windows.Forms.ToolStripButton
        Me.tsbRadialArray = New System.Windows.Forms.ToolStripButton
        Me.tsbModifySep2 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbBreak = New System.Windows.Forms.ToolStripButton
        Me.tsbJoin = New System.Windows.Forms.ToolStripButton
        Me.tsbTrim = New System.Windows.Forms.ToolStripButton
        Me.tsbExtend = New System.Windows.Forms.ToolStripButton
        Me.tsbFillet = New System.Windows.Forms.ToolStripButton
        Me.mnu = New System.Windows.Forms.MenuStrip
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileNew = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileOpen = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileSave = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileSaveAs = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileSep1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFileImport = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileImportMyCAD = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileImportDXF = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileImportHPGL = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileExport = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileExportDXF = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileExportHPGL = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileSep2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFilePageSetup = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFilePrintPreview = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFilePrint = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileSep3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFileProperties = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileSep4 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFileRecentFiles = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileSep5 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFileExit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditUndo = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditRedo = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditSep1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuEditCut = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditSep2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuEditGroup = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditUngroup = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditUngroupAll = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuView = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewPan = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewZoom = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewZoomIn = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewZoomOut = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewZoomWindow = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewZoomExtents = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewSep1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuViewToolbars = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewSep2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuViewCommandHistory = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewSep3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuViewCommandInfo = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewPropGrid = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDraw = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDrawPoint = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDrawLine = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDrawRectangle = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDrawPolygon = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDrawSep1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuDrawArc = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDrawCircle = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDrawEllipse = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDrawSep2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuDrawLineBT = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDrawLineBT_PT = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDrawCircleBT = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDrawCircleBT_TTR = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuModify = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuModifyMove = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuModifyRotate = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuModifyScale = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuModifyGrip = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuModifySep1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuModifyErase = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuModifyCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuModifyMirror = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuModifyOffset = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuModifyPolarArray = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuModifyRadialArray = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuModifySep2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuModifyBreak = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuModifyTrim = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuModifyExtend = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuModifyFillet = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTools = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuToolsObjectSnap = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuToolsObjectSnapEnabled = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuToolsObjectSnapSep1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuToolsObjectSnapObjectPoints = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuToolsObjectSnapEnd = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuToolsObjectSnapMid = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuToolsObjectSnapObjectSep1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuToolsObjectSnapCenter = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuToolsObjectSnapQuadrant = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuToolsObjectSnapObjectSep2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuToolsObjectSnapNearest = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuToolsObjectSnapIntersectionPoints = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuToolsObjectSnapIntersection = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuToolsObjectSnapIntersectionSep1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuToolsObjectSnapPerpendicular = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuToolsObjectSnapAngle = New System.Windows.Forms.ToolStripMenuItem
        Me.mnutbToolsObjectSnapAngle = New System.Windows.Forms.ToolStripTextBox
        Me.mnuToolsObjectSnapIntersectionSep2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuToolsObjectSnapTangent = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuToolsObjectSnapRelativePoints = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuToolsObjectSnapParallel = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuToolsObjectSnapRelativeSep1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuToolsObjectSnapObjectExtension = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuToolsObjectSnapRelativeSep2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuToolsObjectSnapSnapPointExtension = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuToolsObjectSnapRadiusAroundSnapPoint = New System.Windows.Forms.ToolStripMenuItem
        Me.mnutbToolsObjectSnapRadiusAroundSnapPoint = New System.Windows.Forms.ToolStripTextBox
        Me.mnuToolsObjectSnapSep2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuToolsObjectSnapHelpers = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuToolsObjectSnapHelpersHVLine = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuToolsObjectSnapHelpersAngledLine = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuToolsObjectSnapHelpersMidpointLine = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuToolsObjectSnapHelpersPerpendicularLine = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuToolsObjectSnapHelpersTangentLine = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuToolsObjectSnapHelpersCircle = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuToolsSep1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuToolsMeasure = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuToolsMeasureLength = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuToolsMeasureAngle = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuToolsSep2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuOptionsCalibrateZoomPercentage = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuToolsSep3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuToolsOptions = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpCommandList = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpCommandInfo = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpSep1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuHelpAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.tsStandard = New System.Windows.Forms.ToolStrip
        Me.tsbNew = New System.Windows.Forms.ToolStripButton
        Me.tsbOpen = New System.Windows.Forms.ToolStripButton
        Me.tsbSave = New System.Windows.Forms.ToolStripButton
        Me.tsbPrint = New System.Windows.Forms.ToolStripButton
        Me.tsbStandardSep1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbCut = New System.Windows.Forms.ToolStripButton
        Me.tsbCopyClipboard = New System.Windows.Forms.ToolStripButton
        Me.tsbPaste = New System.Windows.Forms.ToolStripButton
        Me.tsbStandardSep2 = New System.Windows.Forms.ToolStripSeparator
        Me.tssbUndo = New System.Windows.Forms.ToolStripSplitButton
        Me.tssbRedo = New System.Windows.Forms.ToolStripSplitButton
        Me.tsNavigation = New System.Windows.Forms.ToolStrip
        Me.tsbPan = New System.Windows.Forms.ToolStripButton
        Me.tsbNavigationSep1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbZoomIn = New System.Windows.Forms.ToolStripButton
        Me.tsbZoomOut = New System.Windows.Forms.ToolStripButton
        Me.tsbZoomWindow = New System.Windows.Forms.ToolStripButton
        Me.tsbZoomExtents = New System.Windows.Forms.ToolStripButton
        Me.tsMousePos = New System.Windows.Forms.ToolStrip
        Me.tslMousePosX = New System.Windows.Forms.ToolStripLabel
        Me.tsbMousePosSep1 = New System.Windows.Forms.ToolStripSeparator
        Me.tslMousePosY = New System.Windows.Forms.ToolStripLabel
        Me.tsZoomPercent = New System.Windows.Forms.ToolStrip
        Me.tscbZoomPercent = New System.Windows.Forms.ToolStripComboBox
        Me.tsGrouping = New System.Windows.Forms.ToolStrip
        Me.tsbGroup = New System.Windows.Forms.ToolStripButton
        Me.tsbUngroup = New System.Windows.Forms.ToolStripButton
        Me.tsbUngroupAll = New System.Windows.Forms.ToolStripButton
        Me.cmdInput = New System.Windows.Forms.Button
        Me.tt = New System.Windows.Forms.ToolTip(Me.components)
        Me.lstPrompt = New System.Windows.Forms.ListBox
        Me.lblCom = New System.Windows.Forms.Label
        Me.PathArrayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.tsc.BottomToolStripPanel.SuspendLayout()
        Me.tsc.ContentPanel.SuspendLayout()
        Me.tsc.LeftToolStripPanel.SuspendLayout()
        Me.tsc.TopToolStripPanel.SuspendLayout()
        Me.tsc.SuspendLayout()
        Me.tsSnap.SuspendLayout()
        Me.spcMain.Panel1.SuspendLayout()
        Me.spcMain.Panel2.SuspendLayout()
        Me.spcMain.SuspendLayout()
        CType(Me.picCanvas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsMeasure.SuspendLayout()
        Me.tsObjects.SuspendLayout()
        Me.tsModify.SuspendLayout()
        Me.mnu.SuspendLayout()
        Me.tsStandard.SuspendLayout()
        Me.tsNavigation.SuspendLayout()
        Me.tsMousePos.SuspendLayout()
        Me.tsZoomPercent.SuspendLayout()
        Me.tsGrouping.SuspendLayout()
        Me.SuspendLayout()
        '
        'spltCanvasPrompt
        '
        Me.spltCanvasPrompt.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.spltCanvasPrompt.Location = New System.Drawing.Point(0, 550)
        Me.spltCanvasPrompt.MinSize = 17
        Me.spltCanvasPrompt.Name = "spltCanvasPrompt"
        Me.spltCanvasPrompt.Size = New System.Drawing.Size(722, 3)
        Me.spltCanvasPrompt.TabIndex = 5
        Me.spltCanvasPrompt.TabStop = False
        '
        'spltPromptCom
        '
        Me.spltPromptCom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.spltPromptCom.Location = New System.Drawing.Point(0, 596)
        Me.spltPromptCom.MinSize = 18
        Me.spltPromptCom.Name = "spltPromptCom"
        Me.spltPromptCom.Size = New System.Drawing.Size(722, 3)
        Me.spltPromptCom.TabIndex = 6
        Me.spltPromptCom.TabStop = False
        '
        'tsc
        '
        '
        'tsc.BottomToolStripPanel
        '
        Me.tsc.BottomToolStripPanel.Controls.Add(Me.tsSnap)
        '
        'tsc.ContentPanel
        '
        Me.tsc.ContentPanel.Controls.Add(Me.spcMain)
        Me.tsc.ContentPanel.Size = New System.Drawing.Size(674, 401)
        Me.tsc.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'tsc.LeftToolStripPanel
        '
        Me.tsc.LeftToolStripPanel.Controls.Add(Me.tsMeasure)
        Me.tsc.LeftToolStripPanel.Controls.Add(Me.tsObjects)
        Me.tsc.LeftToolStripPanel.Controls.Add(Me.tsModify)
        Me.tsc.Location = New System.Drawing.Point(0, 0)
        Me.tsc.Name = "tsc"
        Me.tsc.Size = New System.Drawing.Size(722, 550)
        Me.tsc.TabIndex = 11
        Me.tsc.Text = "ToolStripContainer1"
        '
        'tsc.TopToolStripPanel
        '
        Me.tsc.TopToolStripPanel.Controls.Add(Me.mnu)
        Me.tsc.TopToolStripPanel.Controls.Add(Me.tsStandard)
        Me.tsc.TopToolStripPanel.Controls.Add(Me.tsNavigation)
        Me.tsc.TopToolStripPanel.Controls.Add(Me.tsMousePos)
        Me.tsc.TopToolStripPanel.Controls.Add(Me.tsZoomPercent)
        Me.tsc.TopToolStripPanel.Controls.Add(Me.tsGrouping)
        '
        'tsSnap
        '
        Me.tsSnap.Dock = System.Windows.Forms.DockStyle.None
        Me.tsSnap.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbSnap, Me.tsbSnapSep1, Me.tsbSnapEnd, Me.tsbSnapMid, Me.tsbSnapCenter, Me.tsbSnapQuadrant, Me.tsbSnapNearest, Me.tsbSnapNode, Me.tsbSnapSep2, Me.tsbSnapIntersection, Me.tsbSnapSep3, Me.tsbSnapPerpendicular, Me.tsbSnapTangent, Me.tsbSnapSep4, Me.tsbSnapAngle, Me.tstbSnapAngle, Me.tsbSnapSep5, Me.tsbSnapParallel, Me.tsbSnapObjectExtension, Me.tsbSnapPointExtension, Me.tsbSnapSep6, Me.tsbSnapRadiusAroundPoint, Me.tstbSnapRadiusAroundPoint, Me.tsbSnapSep7, Me.tsddbSnapHelpers})
        Me.tsSnap.Location = New System.Drawing.Point(3, 0)
        Me.tsSnap.Name = "tsSnap"
        Me.tsSnap.Size = New System.Drawing.Size(479, 25)
        Me.tsSnap.TabIndex = 14
        Me.tsSnap.Tag = "Snap to Objects"
        Me.tsSnap.Text = "ToolStrip1"
        '
        'tsbSnap
        '
        Me.tsbSnap.CheckOnClick = True
        Me.tsbSnap.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSnap.Image = My.Resources.Resources.Snap_Enabled
        Me.tsbSnap.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSnap.Name = "tsbSnap"
        Me.tsbSnap.Size = New System.Drawing.Size(23, 22)
        Me.tsbSnap.Text = "ToolStripButton1"
        Me.tsbSnap.ToolTipText = "Snap On/Off"
        '
        'tsbSnapSep1
        '
        Me.tsbSnapSep1.Name = "tsbSnapSep1"
        Me.tsbSnapSep1.Size = New System.Drawing.Size(6, 25)
        '
        'tsbSnapEnd
        '
        Me.tsbSnapEnd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSnapEnd.Image = My.Resources.Resources.Snap_Endpoint
        Me.tsbSnapEnd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSnapEnd.Name = "tsbSnapEnd"
        Me.tsbSnapEnd.Size = New System.Drawing.Size(23, 22)
        Me.tsbSnapEnd.Text = "ToolStripButton1"
        Me.tsbSnapEnd.ToolTipText = "Snap to Endpoints"
        '
        'tsbSnapMid
        '
        Me.tsbSnapMid.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSnapMid.Image = My.Resources.Resources.Snap_Midpoint
        Me.tsbSnapMid.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSnapMid.Name = "tsbSnapMid"
        Me.tsbSnapMid.Size = New System.Drawing.Size(23, 22)
        Me.tsbSnapMid.Text = "ToolStripButton2"
        Me.tsbSnapMid.ToolTipText = "Snap to Midpoints"
        '
        'tsbSnapCenter
        '
        Me.tsbSnapCenter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSnapCenter.Image = My.Resources.Resources.Snap_Center
        Me.tsbSnapCenter.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSnapCenter.Name = "tsbSnapCenter"
        Me.tsbSnapCenter.Size = New System.Drawing.Size(23, 22)
        Me.tsbSnapCenter.Text = "ToolStripButton1"
        Me.tsbSnapCenter.ToolTipText = "Snap to Centers"
        '
        'tsbSnapQuadrant
        '
        Me.tsbSnapQuadrant.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSnapQuadrant.Image = My.Resources.Resources.Snap_Quadrant
        Me.tsbSnapQuadrant.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSnapQuadrant.Name = "tsbSnapQuadrant"
        Me.tsbSnapQuadrant.Size = New System.Drawing.Size(23, 22)
        Me.tsbSnapQuadrant.Text = "ToolStripButton1"
        Me.tsbSnapQuadrant.ToolTipText = "Snap to Quadrants"
        '
        'tsbSnapNearest
        '
        Me.tsbSnapNearest.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSnapNearest.Image = My.Resources.Resources.Snap_Nearest
        Me.tsbSnapNearest.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSnapNearest.Name = "tsbSnapNearest"
        Me.tsbSnapNearest.Size = New System.Drawing.Size(23, 22)
        Me.tsbSnapNearest.Text = "ToolStripButton1"
        Me.tsbSnapNearest.ToolTipText = "Snap to Nearest"
        '
        'tsbSnapNode
        '
        Me.tsbSnapNode.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSnapNode.Image = My.Resources.Resources.Snap_Node
        Me.tsbSnapNode.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSnapNode.Name = "tsbSnapNode"
        Me.tsbSnapNode.Size = New System.Drawing.Size(23, 22)
        Me.tsbSnapNode.Text = "ToolStripButton1"
        Me.tsbSnapNode.ToolTipText = "Snap to Nodes (Points)"
        '
        'tsbSnapSep2
        '
        Me.tsbSnapSep2.Name = "tsbSnapSep2"
        Me.tsbSnapSep2.Size = New System.Drawing.Size(6, 25)
        '
        'tsbSnapIntersection
        '
        Me.tsbSnapIntersection.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSnapIntersection.Image = My.Resources.Resources.Snap_Intersection
        Me.tsbSnapIntersection.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSnapIntersection.Name = "tsbSnapIntersection"
        Me.tsbSnapIntersection.Size = New System.Drawing.Size(23, 22)
        Me.tsbSnapIntersection.Text = "ToolStripButton1"
        Me.tsbSnapIntersection.ToolTipText = "Snap to Intersections"
        '
        'tsbSnapSep3
        '
        Me.tsbSnapSep3.Name = "tsbSnapSep3"
        Me.tsbSnapSep3.Size = New System.Drawing.Size(6, 25)
        '
        'tsbSnapPerpendicular
        '
        Me.tsbSnapPerpendicular.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSnapPerpendicular.Image = My.Resources.Resources.Snap_Perpendicular
        Me.tsbSnapPerpendicular.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSnapPerpendicular.Name = "tsbSnapPerpendicular"
        Me.tsbSnapPerpendicular.Size = New System.Drawing.Size(23, 22)
        Me.tsbSnapPerpendicular.Text = "ToolStripButton1"
        Me.tsbSnapPerpendicular.ToolTipText = "Snap to Perpendicular"
        '
        'tsbSnapTangent
        '
        Me.tsbSnapTangent.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSnapTangent.Image = My.Resources.Resources.Snap_Tangent
        Me.tsbSnapTangent.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSnapTangent.Name = "tsbSnapTangent"
        Me.tsbSnapTangent.Size = New System.Drawing.Size(23, 22)
        Me.tsbSnapTangent.Text = "ToolStripButton1"
        Me.tsbSnapTangent.ToolTipText = "Snap to Tangents"
        '
        'tsbSnapSep4
        '
        Me.tsbSnapSep4.Name = "tsbSnapSep4"
        Me.tsbSnapSep4.Size = New System.Drawing.Size(6, 25)
        '
        'tsbSnapAngle
        '
        Me.tsbSnapAngle.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSnapAngle.Image = My.Resources.Resources.Snap_Angle
        Me.tsbSnapAngle.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSnapAngle.Name = "tsbSnapAngle"
        Me.tsbSnapAngle.Size = New System.Drawing.Size(23, 22)
        Me.tsbSnapAngle.Text = "ToolStripButton1"
        Me.tsbSnapAngle.ToolTipText = "Snap to Angles"
        '
        'tstbSnapAngle
        '
        Me.tstbSnapAngle.AutoSize = False
        Me.tstbSnapAngle.AutoToolTip = True
        Me.tstbSnapAngle.HideSelection = False
        Me.tstbSnapAngle.Name = "tstbSnapAngle"
        Me.tstbSnapAngle.Size = New System.Drawing.Size(23, 25)
        Me.tstbSnapAngle.Text = "45°"
        '
        'tsbSnapSep5
        '
        Me.tsbSnapSep5.Name = "tsbSnapSep5"
        Me.tsbSnapSep5.Size = New System.Drawing.Size(6, 25)
        '
        'tsbSnapParallel
        '
        Me.tsbSnapParallel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSnapParallel.Image = My.Resources.Resources.Snap_Parallel
        Me.tsbSnapParallel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSnapParallel.Name = "tsbSnapParallel"
        Me.tsbSnapParallel.Size = New System.Drawing.Size(23, 22)
        Me.tsbSnapParallel.Text = "Snap to Parallel"
        '
        'tsbSnapObjectExtension
        '
        Me.tsbSnapObjectExtension.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSnapObjectExtension.Image = My.Resources.Resources.Snap_Extension
        Me.tsbSnapObjectExtension.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSnapObjectExtension.Name = "tsbSnapObjectExtension"
        Me.tsbSnapObjectExtension.Size = New System.Drawing.Size(23, 22)
        Me.tsbSnapObjectExtension.Text = "ToolStripButton1"
        Me.tsbSnapObjectExtension.ToolTipText = "Snap to Object Extension"
        '
        'tsbSnapPointExtension
        '
        Me.tsbSnapPointExtension.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSnapPointExtension.Image = My.Resources.Resources.Snap_Point_Extension
        Me.tsbSnapPointExtension.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSnapPointExtension.Name = "tsbSnapPointExtension"
        Me.tsbSnapPointExtension.Size = New System.Drawing.Size(23, 22)
        Me.tsbSnapPointExtension.Text = "ToolStripButton2"
        Me.tsbSnapPointExtension.ToolTipText = "Snap to Snap Point Extensions"
        '
        'tsbSnapSep6
        '
        Me.tsbSnapSep6.Name = "tsbSnapSep6"
        Me.tsbSnapSep6.Size = New System.Drawing.Size(6, 25)
        '
        'tsbSnapRadiusAroundPoint
        '
        Me.tsbSnapRadiusAroundPoint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSnapRadiusAroundPoint.Image = My.Resources.Resources.Snap_Radius_Around_Point
        Me.tsbSnapRadiusAroundPoint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSnapRadiusAroundPoint.Name = "tsbSnapRadiusAroundPoint"
        Me.tsbSnapRadiusAroundPoint.Size = New System.Drawing.Size(23, 22)
        Me.tsbSnapRadiusAroundPoint.Text = "ToolStripButton1"
        Me.tsbSnapRadiusAroundPoint.ToolTipText = "Snap to Radius Around Snap Point"
        '
        'tstbSnapRadiusAroundPoint
        '
        Me.tstbSnapRadiusAroundPoint.AutoSize = False
        Me.tstbSnapRadiusAroundPoint.AutoToolTip = True
        Me.tstbSnapRadiusAroundPoint.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tstbSnapRadiusAroundPoint.Name = "tstbSnapRadiusAroundPoint"
        Me.tstbSnapRadiusAroundPoint.Size = New System.Drawing.Size(30, 25)
        Me.tstbSnapRadiusAroundPoint.Text = "50"
        '
        'tsbSnapSep7
        '
        Me.tsbSnapSep7.Name = "tsbSnapSep7"
        Me.tsbSnapSep7.Size = New System.Drawing.Size(6, 25)
        '
        'tsddbSnapHelpers
        '
        Me.tsddbSnapHelpers.AutoSize = False
        Me.tsddbSnapHelpers.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsddbSnapHelpers.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsddbSnapHelpers.Name = "tsddbSnapHelpers"
        Me.tsddbSnapHelpers.Size = New System.Drawing.Size(23, 22)
        Me.tsddbSnapHelpers.Text = "H"
        Me.tsddbSnapHelpers.ToolTipText = "Snap Helpers"
        '
        'spcMain
        '
        Me.spcMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcMain.Location = New System.Drawing.Point(0, 0)
        Me.spcMain.Name = "spcMain"
        '
        'spcMain.Panel1
        '
        Me.spcMain.Panel1.Controls.Add(Me.picCanvas)
        '
        'spcMain.Panel2
        '
        Me.spcMain.Panel2.Controls.Add(Me.lblSelectedObject)
        Me.spcMain.Panel2.Controls.Add(Me.pgrd)
        Me.spcMain.Size = New System.Drawing.Size(674, 401)
        Me.spcMain.SplitterDistance = 530
        Me.spcMain.TabIndex = 6
        '
        'picCanvas
        '
        Me.picCanvas.BackColor = System.Drawing.Color.Black
        Me.picCanvas.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picCanvas.Cursor = System.Windows.Forms.Cursors.Cross
        Me.picCanvas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picCanvas.Location = New System.Drawing.Point(0, 0)
        Me.picCanvas.Name = "picCanvas"
        Me.picCanvas.Size = New System.Drawing.Size(530, 401)
        Me.picCanvas.TabIndex = 5
        Me.picCanvas.TabStop = False
        '
        'lblSelectedObject
        '
        Me.lblSelectedObject.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSelectedObject.AutoEllipsis = True
        Me.lblSelectedObject.BackColor = System.Drawing.SystemColors.Control
        Me.lblSelectedObject.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelectedObject.Location = New System.Drawing.Point(0, 0)
        Me.lblSelectedObject.Name = "lblSelectedObject"
        Me.lblSelectedObject.Size = New System.Drawing.Size(137, 14)
        Me.lblSelectedObject.TabIndex = 7
        Me.lblSelectedObject.Text = "Nothing Selected"
        '
        'pgrd
        '
        Me.pgrd.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pgrd.Location = New System.Drawing.Point(0, 17)
        Me.pgrd.Name = "pgrd"
        Me.pgrd.Size = New System.Drawing.Size(141, 384)
        Me.pgrd.TabIndex = 6
        '
        'tsMeasure
        '
        Me.tsMeasure.Dock = System.Windows.Forms.DockStyle.None
        Me.tsMeasure.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbRuler, Me.tsbProtractor})
        Me.tsMeasure.Location = New System.Drawing.Point(0, 3)
        Me.tsMeasure.Name = "tsMeasure"
        Me.tsMeasure.Size = New System.Drawing.Size(24, 57)
        Me.tsMeasure.TabIndex = 16
        Me.tsMeasure.Tag = "Measure"
        '
        'tsbRuler
        '
        Me.tsbRuler.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbRuler.Image = My.Resources.Resources.Measure_Ruler
        Me.tsbRuler.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbRuler.Name = "tsbRuler"
        Me.tsbRuler.Size = New System.Drawing.Size(22, 20)
        Me.tsbRuler.Tag = "MDistance"
        Me.tsbRuler.Text = "ToolStripButton1"
        Me.tsbRuler.ToolTipText = "Measure Distance"
        '
        'tsbProtractor
        '
        Me.tsbProtractor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbProtractor.Image = My.Resources.Resources.Measure_Protractor
        Me.tsbProtractor.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbProtractor.Name = "tsbProtractor"
        Me.tsbProtractor.Size = New System.Drawing.Size(22, 20)
        Me.tsbProtractor.Tag = "MAngle"
        Me.tsbProtractor.Text = "ToolStripButton2"
        Me.tsbProtractor.ToolTipText = "Measure Angle"
        '
        'tsObjects
        '
        Me.tsObjects.Dock = System.Windows.Forms.DockStyle.None
        Me.tsObjects.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbPoint, Me.tsbLine, Me.tsbArc, Me.tsbCircle, Me.tsbRectangle, Me.tsbPolygon, Me.tsbEllipse, Me.tsObjectsSep1, Me.tsddbByTangent})
        Me.tsObjects.Location = New System.Drawing.Point(0, 60)
        Me.tsObjects.Name = "tsObjects"
        Me.tsObjects.Size = New System.Drawing.Size(24, 178)
        Me.tsObjects.TabIndex = 14
        Me.tsObjects.Tag = "Draw"
        '
        'tsbPoint
        '
        Me.tsbPoint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPoint.Image = My.Resources.Resources.Draw_Point
        Me.tsbPoint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPoint.Name = "tsbPoint"
        Me.tsbPoint.Size = New System.Drawing.Size(22, 20)
        Me.tsbPoint.Tag = "Point"
        Me.tsbPoint.Text = "ToolStripButton1"
        Me.tsbPoint.ToolTipText = "Point"
        '
        'tsbLine
        '
        Me.tsbLine.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLine.Image = My.Resources.Resources.Draw_Line
        Me.tsbLine.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLine.Name = "tsbLine"
        Me.tsbLine.Size = New System.Drawing.Size(22, 20)
        Me.tsbLine.Tag = "Line"
        Me.tsbLine.Text = "ToolStripButton1"
        Me.tsbLine.ToolTipText = "Line"
        '
        'tsbArc
        '
        Me.tsbArc.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbArc.Image = My.Resources.Resources.Draw_Arc
        Me.tsbArc.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbArc.Name = "tsbArc"
        Me.tsbArc.Size = New System.Drawing.Size(22, 20)
        Me.tsbArc.Tag = "Arc"
        Me.tsbArc.Text = "ToolStripButton1"
        Me.tsbArc.ToolTipText = "Arc"
        '
        'tsbCircle
        '
        Me.tsbCircle.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbCircle.Image = My.Resources.Resources.Draw_Circle
        Me.tsbCircle.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCircle.Name = "tsbCircle"
        Me.tsbCircle.Size = New System.Drawing.Size(22, 20)
        Me.tsbCircle.Tag = "Circle"
        Me.tsbCircle.Text = "ToolStripButton1"
        Me.tsbCircle.ToolTipText = "Circle"
        '
        'tsbRectangle
        '
        Me.tsbRectangle.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbRectangle.Image = My.Resources.Resources.Draw_Rectangle
        Me.tsbRectangle.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbRectangle.Name = "tsbRectangle"
        Me.tsbRectangle.Size = New System.Drawing.Size(22, 20)
        Me.tsbRectangle.Tag = "Rectangle"
        Me.tsbRectangle.Text = "ToolStripButton1"
        Me.tsbRectangle.ToolTipText = "Rectangle"
        '
        'tsbPolygon
        '
        Me.tsbPolygon.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPolygon.Image = My.Resources.Resources.Draw_Polygon
        Me.tsbPolygon.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPolygon.Name = "tsbPolygon"
        Me.tsbPolygon.Size = New System.Drawing.Size(22, 20)
        Me.tsbPolygon.Tag = "Polygon"
        Me.tsbPolygon.Text = "ToolStripButton1"
        Me.tsbPolygon.ToolTipText = "Polygon"
        '
        'tsbEllipse
        '
        Me.tsbEllipse.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbEllipse.Image = My.Resources.Resources.Draw_Ellipse
        Me.tsbEllipse.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbEllipse.Name = "tsbEllipse"
        Me.tsbEllipse.Size = New System.Drawing.Size(22, 20)
        Me.tsbEllipse.Tag = "Ellipse"
        Me.tsbEllipse.Text = "tsbEllipse"
        Me.tsbEllipse.ToolTipText = "Ellipse"
        Me.tsbEllipse.Visible = False
        '
        'tsObjectsSep1
        '
        Me.tsObjectsSep1.Name = "tsObjectsSep1"
        Me.tsObjectsSep1.Size = New System.Drawing.Size(22, 6)
        '
        'tsddbByTangent
        '
        Me.tsddbByTangent.AutoSize = False
        Me.tsddbByTangent.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsddbByTangent.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsddbByTangent.Name = "tsddbByTangent"
        Me.tsddbByTangent.Size = New System.Drawing.Size(23, 20)
        Me.tsddbByTangent.Text = "T"
        Me.tsddbByTangent.ToolTipText = "Object By Tangent"
        '
        'tsModify
        '
        Me.tsModify.Dock = System.Windows.Forms.DockStyle.None
        Me.tsModify.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbMove, Me.tsbRotate, Me.tsbScale, Me.tsbGrip, Me.tsbModifySep1, Me.tsbErase, Me.tsbCopy, Me.tsbMirror, Me.tsbOffset, Me.tsbPolarArray, Me.tsbRadialArray, Me.ToolStripButton1, Me.tsbModifySep2, Me.tsbBreak, Me.tsbJoin, Me.tsbTrim, Me.tsbExtend, Me.tsbFillet})
        Me.tsModify.Location = New System.Drawing.Point(24, 3)
        Me.tsModify.Name = "tsModify"
        Me.tsModify.Size = New System.Drawing.Size(24, 391)
        Me.tsModify.TabIndex = 15
        Me.tsModify.Tag = "Modify"
        '
        'tsbMove
        '
        Me.tsbMove.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbMove.Image = My.Resources.Resources.Modify_Move
        Me.tsbMove.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbMove.Name = "tsbMove"
        Me.tsbMove.Size = New System.Drawing.Size(22, 20)
        Me.tsbMove.Tag = "Move"
        Me.tsbMove.Text = "ToolStripButton1"
        Me.tsbMove.ToolTipText = "Move"
        '
        'tsbRotate
        '
        Me.tsbRotate.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbRotate.Image = My.Resources.Resources.Modify_Rotate
        Me.tsbRotate.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbRotate.Name = "tsbRotate"
        Me.tsbRotate.Size = New System.Drawing.Size(22, 20)
        Me.tsbRotate.Tag = "Rotate"
        Me.tsbRotate.ToolTipText = "Rotate"
        '
        'tsbScale
        '
        Me.tsbScale.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbScale.Image = My.Resources.Resources.Modify_Scale
        Me.tsbScale.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbScale.Name = "tsbScale"
        Me.tsbScale.Size = New System.Drawing.Size(22, 20)
        Me.tsbScale.Tag = "Scale"
        Me.tsbScale.Text = "Scale"
        '
        'tsbGrip
        '
        Me.tsbGrip.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbGrip.Image = My.Resources.Resources.Modify_Grip
        Me.tsbGrip.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbGrip.Name = "tsbGrip"
        Me.tsbGrip.Size = New System.Drawing.Size(22, 20)
        Me.tsbGrip.Tag = "Grip"
        Me.tsbGrip.Text = "Grip"
        Me.tsbGrip.ToolTipText = "Grip Edit"
        '
        'tsbModifySep1
        '
        Me.tsbModifySep1.Name = "tsbModifySep1"
        Me.tsbModifySep1.Size = New System.Drawing.Size(22, 6)
        '
        'tsbErase
        '
        Me.tsbErase.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbErase.Image = My.Resources.Resources.Modify_Erase
        Me.tsbErase.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbErase.Name = "tsbErase"
        Me.tsbErase.Size = New System.Drawing.Size(22, 20)
        Me.tsbErase.Tag = "Erase"
        Me.tsbErase.Text = "ToolStripButton1"
        Me.tsbErase.ToolTipText = "Erase/Delete"
        '
        'tsbCopy
        '
        Me.tsbCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbCopy.Image = My.Resources.Resources.Modify_Copy
        Me.tsbCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCopy.Name = "tsbCopy"
        Me.tsbCopy.Size = New System.Drawing.Size(22, 20)
        Me.tsbCopy.Tag = "Copy"
        Me.tsbCopy.Text = "ToolStripButton1"
        Me.tsbCopy.ToolTipText = "Copy"
        '
        'tsbMirror
        '
        Me.tsbMirror.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbMirror.Image = My.Resources.Resources.Modify_Mirror
        Me.tsbMirror.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbMirror.Name = "tsbMirror"
        Me.tsbMirror.Size = New System.Drawing.Size(22, 20)
        Me.tsbMirror.Tag = "Mirror"
        Me.tsbMirror.Text = "ToolStripButton1"
        Me.tsbMirror.ToolTipText = "Mirror"
        '
        'tsbOffset
        '
        Me.tsbOffset.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbOffset.Image = My.Resources.Resources.Modify_Offset
        Me.tsbOffset.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbOffset.Name = "tsbOffset"
        Me.tsbOffset.Size = New System.Drawing.Size(22, 20)
        Me.tsbOffset.Tag = "Offset"
        Me.tsbOffset.Text = "ToolStripButton1"
        Me.tsbOffset.ToolTipText = "Offset"
        '
        'tsbPolarArray
        '
        Me.tsbPolarArray.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPolarArray.Image = My.Resources.Resources.Modify_Polar_Array
        Me.tsbPolarArray.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPolarArray.Name = "tsbPolarArray"
        Me.tsbPolarArray.Size = New System.Drawing.Size(22, 20)
        Me.tsbPolarArray.Tag = "PolarArray"
        Me.tsbPolarArray.Text = "Polar Array"
        Me.tsbPolarArray.ToolTipText = "Polar Array"
        '
        'tsbRadialArray
        '
        Me.tsbRadialArray.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbRadialArray.Image = My.Resources.Resources.Modify_Radial_Array
        Me.tsbRadialArray.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbRadialArray.Name = "tsbRadialArray"
        Me.tsbRadialArray.Size = New System.Drawing.Size(22, 20)
        Me.tsbRadialArray.Tag = "RadialArray"
        Me.tsbRadialArray.Text = "ToolStripButton1"
        Me.tsbRadialArray.ToolTipText = "Radial Array"
        '
        'tsbModifySep2
        '
        Me.tsbModifySep2.Name = "tsbModifySep2"
        Me.tsbModifySep2.Size = New System.Drawing.Size(22, 6)
        '
        'tsbBreak
        '
        Me.tsbBreak.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbBreak.Image = My.Resources.Resources.Modify_Break
        Me.tsbBreak.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbBreak.Name = "tsbBreak"
        Me.tsbBreak.Size = New System.Drawing.Size(22, 20)
        Me.tsbBreak.Tag = "Break"
        Me.tsbBreak.Text = "ToolStripButton1"
        Me.tsbBreak.ToolTipText = "Break"
        '
        'tsbJoin
        '
        Me.tsbJoin.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbJoin.Image = My.Resources.Resources.Modify_Join
        Me.tsbJoin.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbJoin.Name = "tsbJoin"
        Me.tsbJoin.Size = New System.Drawing.Size(22, 20)
        Me.tsbJoin.Tag = "Join"
        Me.tsbJoin.Text = "ToolStripButton1"
        Me.tsbJoin.ToolTipText = "Join"
        '
        'tsbTrim
        '
        Me.tsbTrim.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbTrim.Image = My.Resources.Resources.Modify_Trim
        Me.tsbTrim.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbTrim.Name = "tsbTrim"
        Me.tsbTrim.Size = New System.Drawing.Size(22, 20)
        Me.tsbTrim.Tag = "Trim"
        Me.tsbTrim.Text = "ToolStripButton1"
        Me.tsbTrim.ToolTipText = "Trim"
        '
        'tsbExtend
        '
        Me.tsbExtend.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbExtend.Image = My.Resources.Resources.Modify_Extend
        Me.tsbExtend.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbExtend.Name = "tsbExtend"
        Me.tsbExtend.Size = New System.Drawing.Size(22, 20)
        Me.tsbExtend.Tag = "Extend"
        Me.tsbExtend.Text = "ToolStripButton1"
        Me.tsbExtend.ToolTipText = "Extend"
        '
        'tsbFillet
        '
        Me.tsbFillet.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbFillet.Image = My.Resources.Resources.Modify_Fillet
        Me.tsbFillet.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbFillet.Name = "tsbFillet"
        Me.tsbFillet.Size = New System.Drawing.Size(22, 20)
        Me.tsbFillet.Tag = "Fillet"
        Me.tsbFillet.Text = "ToolStripButton1"
        Me.tsbFillet.ToolTipText = "Fillet"
        '
        'mnu
        '
        Me.mnu.Dock = System.Windows.Forms.DockStyle.None
        Me.mnu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuEdit, Me.mnuView, Me.mnuDraw, Me.mnuModify, Me.mnuTools, Me.mnuHelp})
        Me.mnu.Location = New System.Drawing.Point(0, 0)
        Me.mnu.Name = "mnu"
        Me.mnu.Size = New System.Drawing.Size(722, 24)
        Me.mnu.TabIndex = 16
        Me.mnu.Text = "MenuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileNew, Me.mnuFileOpen, Me.mnuFileSave, Me.mnuFileSaveAs, Me.mnuFileSep1, Me.mnuFileImport, Me.mnuFileExport, Me.mnuFileSep2, Me.mnuFilePageSetup, Me.mnuFilePrintPreview, Me.mnuFilePrint, Me.mnuFileSep3, Me.mnuFileProperties, Me.mnuFileSep4, Me.mnuFileRecentFiles, Me.mnuFileSep5, Me.mnuFileExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(35, 20)
        Me.mnuFile.Text = "&File"
        '
        'mnuFileNew
        '
        Me.mnuFileNew.Image = My.Resources.Resources.File_New
        Me.mnuFileNew.Name = "mnuFileNew"
        Me.mnuFileNew.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.mnuFileNew.Size = New System.Drawing.Size(163, 22)
        Me.mnuFileNew.Text = "&New"
        '
        'mnuFileOpen
        '
        Me.mnuFileOpen.Image = My.Resources.Resources.File_Open
        Me.mnuFileOpen.Name = "mnuFileOpen"
        Me.mnuFileOpen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnuFileOpen.Size = New System.Drawing.Size(163, 22)
        Me.mnuFileOpen.Text = "&Open..."
        '
        'mnuFileSave
        '
        Me.mnuFileSave.Image = My.Resources.Resources.File_Save
        Me.mnuFileSave.Name = "mnuFileSave"
        Me.mnuFileSave.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuFileSave.Size = New System.Drawing.Size(163, 22)
        Me.mnuFileSave.Text = "&Save"
        '
        'mnuFileSaveAs
        '
        Me.mnuFileSaveAs.Name = "mnuFileSaveAs"
        Me.mnuFileSaveAs.Size = New System.Drawing.Size(163, 22)
        Me.mnuFileSaveAs.Text = "Save &As..."
        '
        'mnuFileSep1
        '
        Me.mnuFileSep1.Name = "mnuFileSep1"
        Me.mnuFileSep1.Size = New System.Drawing.Size(160, 6)
        '
        'mnuFileImport
        '
        Me.mnuFileImport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileImportMyCAD, Me.mnuFileImportDXF, Me.mnuFileImportHPGL})
        Me.mnuFileImport.Name = "mnuFileImport"
        Me.mnuFileImport.Size = New System.Drawing.Size(163, 22)
        Me.mnuFileImport.Text = "&Import"
        '
        'mnuFileImportMyCAD
        '
        Me.mnuFileImportMyCAD.Name = "mnuFileImportMyCAD"
        Me.mnuFileImportMyCAD.Size = New System.Drawing.Size(150, 22)
        Me.mnuFileImportMyCAD.Text = "&MyCAD..."
        '
        'mnuFileImportDXF
        '
        Me.mnuFileImportDXF.Name = "mnuFileImportDXF"
        Me.mnuFileImportDXF.Size = New System.Drawing.Size(150, 22)
        Me.mnuFileImportDXF.Text = "&DXF..."
        '
        'mnuFileImportHPGL
        '
        Me.mnuFileImportHPGL.Name = "mnuFileImportHPGL"
        Me.mnuFileImportHPGL.Size = New System.Drawing.Size(150, 22)
        Me.mnuFileImportHPGL.Text = "&HPGL (PLT)..."
        '
        'mnuFileExport
        '
        Me.mnuFileExport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileExportDXF, Me.mnuFileExportHPGL})
        Me.mnuFileExport.Name = "mnuFileExport"
        Me.mnuFileExport.Size = New System.Drawing.Size(163, 22)
        Me.mnuFileExport.Text = "&Export"
        '
        'mnuFileExportDXF
        '
        Me.mnuFileExportDXF.Name = "mnuFileExportDXF"
        Me.mnuFileExportDXF.Size = New System.Drawing.Size(150, 22)
        Me.mnuFileExportDXF.Text = "&DXF..."
        '
        'mnuFileExportHPGL
        '
        Me.mnuFileExportHPGL.Name = "mnuFileExportHPGL"
        Me.mnuFileExportHPGL.Size = New System.Drawing.Size(150, 22)
        Me.mnuFileExportHPGL.Text = "&HPGL (PLT)..."
        '
        'mnuFileSep2
        '
        Me.mnuFileSep2.Name = "mnuFileSep2"
        Me.mnuFileSep2.Size = New System.Drawing.Size(160, 6)
        Me.mnuFileSep2.Visible = False
        '
        'mnuFilePageSetup
        '
        Me.mnuFilePageSetup.Name = "mnuFilePageSetup"
        Me.mnuFilePageSetup.Size = New System.Drawing.Size(163, 22)
        Me.mnuFilePageSetup.Text = "Pa&ge Setup..."
        Me.mnuFilePageSetup.Visible = False
        '
        'mnuFilePrintPreview
        '
        Me.mnuFilePrintPreview.Name = "mnuFilePrintPreview"
        Me.mnuFilePrintPreview.Size = New System.Drawing.Size(163, 22)
        Me.mnuFilePrintPreview.Text = "Print P&review..."
        Me.mnuFilePrintPreview.Visible = False
        '
        'mnuFilePrint
        '
        Me.mnuFilePrint.Image = My.Resources.Resources.File_Print
        Me.mnuFilePrint.Name = "mnuFilePrint"
        Me.mnuFilePrint.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.mnuFilePrint.Size = New System.Drawing.Size(163, 22)
        Me.mnuFilePrint.Text = "&Print..."
        Me.mnuFilePrint.Visible = False
        '
        'mnuFileSep3
        '
        Me.mnuFileSep3.Name = "mnuFileSep3"
        Me.mnuFileSep3.Size = New System.Drawing.Size(160, 6)
        '
        'mnuFileProperties
        '
        Me.mnuFileProperties.Enabled = False
        Me.mnuFileProperties.Name = "mnuFileProperties"
        Me.mnuFileProperties.Size = New System.Drawing.Size(163, 22)
        Me.mnuFileProperties.Text = "Proper&ties"
        '
        'mnuFileSep4
        '
        Me.mnuFileSep4.Name = "mnuFileSep4"
        Me.mnuFileSep4.Size = New System.Drawing.Size(160, 6)
        '
        'mnuFileRecentFiles
        '
        Me.mnuFileRecentFiles.Name = "mnuFileRecentFiles"
        Me.mnuFileRecentFiles.Size = New System.Drawing.Size(163, 22)
        Me.mnuFileRecentFiles.Text = "&Recent Files"
        '
        'mnuFileSep5
        '
        Me.mnuFileSep5.Name = "mnuFileSep5"
        Me.mnuFileSep5.Size = New System.Drawing.Size(160, 6)
        '
        'mnuFileExit
        '
        Me.mnuFileExit.Name = "mnuFileExit"
        Me.mnuFileExit.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F4), System.Windows.Forms.Keys)
        Me.mnuFileExit.Size = New System.Drawing.Size(163, 22)
        Me.mnuFileExit.Text = "E&xit"
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEditUndo, Me.mnuEditRedo, Me.mnuEditSep1, Me.mnuEditCut, Me.mnuEditCopy, Me.mnuEditPaste, Me.mnuEditSep2, Me.mnuEditGroup, Me.mnuEditUngroup, Me.mnuEditUngroupAll})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(37, 20)
        Me.mnuEdit.Text = "&Edit"
        '
        'mnuEditUndo
        '
        Me.mnuEditUndo.Image = My.Resources.Resources.Edit_Undo
        Me.mnuEditUndo.Name = "mnuEditUndo"
        Me.mnuEditUndo.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.mnuEditUndo.Size = New System.Drawing.Size(178, 22)
        Me.mnuEditUndo.Text = "&Undo"
        '
        'mnuEditRedo
        '
        Me.mnuEditRedo.Image = My.Resources.Resources.Edit_Redo
        Me.mnuEditRedo.Name = "mnuEditRedo"
        Me.mnuEditRedo.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.mnuEditRedo.Size = New System.Drawing.Size(178, 22)
        Me.mnuEditRedo.Text = "&Redo"
        '
        'mnuEditSep1
        '
        Me.mnuEditSep1.Name = "mnuEditSep1"
        Me.mnuEditSep1.Size = New System.Drawing.Size(175, 6)
        '
        'mnuEditCut
        '
        Me.mnuEditCut.Image = My.Resources.Resources.Edit_Cut
        Me.mnuEditCut.Name = "mnuEditCut"
        Me.mnuEditCut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.mnuEditCut.Size = New System.Drawing.Size(178, 22)
        Me.mnuEditCut.Text = "&Cut"
        '
        'mnuEditCopy
        '
        Me.mnuEditCopy.Image = My.Resources.Resources.Edit_Copy
        Me.mnuEditCopy.Name = "mnuEditCopy"
        Me.mnuEditCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.mnuEditCopy.Size = New System.Drawing.Size(178, 22)
        Me.mnuEditCopy.Text = "C&opy"
        '
        'mnuEditPaste
        '
        Me.mnuEditPaste.Image = My.Resources.Resources.Edit_Paste
        Me.mnuEditPaste.Name = "mnuEditPaste"
        Me.mnuEditPaste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.mnuEditPaste.Size = New System.Drawing.Size(178, 22)
        Me.mnuEditPaste.Text = "&Paste"
        '
        'mnuEditSep2
        '
        Me.mnuEditSep2.Name = "mnuEditSep2"
        Me.mnuEditSep2.Size = New System.Drawing.Size(175, 6)
        '
        'mnuEditGroup
        '
        Me.mnuEditGroup.Image = My.Resources.Resources.Edit_Group
        Me.mnuEditGroup.Name = "mnuEditGroup"
        Me.mnuEditGroup.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.G), System.Windows.Forms.Keys)
        Me.mnuEditGroup.Size = New System.Drawing.Size(178, 22)
        Me.mnuEditGroup.Text = "&Group"
        '
        'mnuEditUngroup
        '
        Me.mnuEditUngroup.Image = My.Resources.Resources.Edit_Ungroup
        Me.mnuEditUngroup.Name = "mnuEditUngroup"
        Me.mnuEditUngroup.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.U), System.Windows.Forms.Keys)
        Me.mnuEditUngroup.Size = New System.Drawing.Size(178, 22)
        Me.mnuEditUngroup.Text = "U&ngroup"
        '
        'mnuEditUngroupAll
        '
        Me.mnuEditUngroupAll.Image = My.Resources.Resources.Edit_Ungroup_All
        Me.mnuEditUngroupAll.Name = "mnuEditUngroupAll"
        Me.mnuEditUngroupAll.Size = New System.Drawing.Size(178, 22)
        Me.mnuEditUngroupAll.Text = "Ungroup &All"
        '
        'mnuView
        '
        Me.mnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuViewPan, Me.mnuViewZoom, Me.mnuViewSep1, Me.mnuViewToolbars, Me.mnuViewSep2, Me.mnuViewCommandHistory, Me.mnuViewSep3, Me.mnuViewCommandInfo, Me.mnuViewPropGrid})
        Me.mnuView.Name = "mnuView"
        Me.mnuView.Size = New System.Drawing.Size(41, 20)
        Me.mnuView.Text = "&View"
        '
        'mnuViewPan
        '
        Me.mnuViewPan.Image = My.Resources.Resources.Pan
        Me.mnuViewPan.Name = "mnuViewPan"
        Me.mnuViewPan.Size = New System.Drawing.Size(211, 22)
        Me.mnuViewPan.Text = "&Pan"
        '
        'mnuViewZoom
        '
        Me.mnuViewZoom.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuViewZoomIn, Me.mnuViewZoomOut, Me.mnuViewZoomWindow, Me.mnuViewZoomExtents})
        Me.mnuViewZoom.Name = "mnuViewZoom"
        Me.mnuViewZoom.Size = New System.Drawing.Size(211, 22)
        Me.mnuViewZoom.Text = "&Zoom"
        '
        'mnuViewZoomIn
        '
        Me.mnuViewZoomIn.Image = My.Resources.Resources.Zoom_In
        Me.mnuViewZoomIn.Name = "mnuViewZoomIn"
        Me.mnuViewZoomIn.Size = New System.Drawing.Size(123, 22)
        Me.mnuViewZoomIn.Text = "&In"
        '
        'mnuViewZoomOut
        '
        Me.mnuViewZoomOut.Image = My.Resources.Resources.Zoom_Out
        Me.mnuViewZoomOut.Name = "mnuViewZoomOut"
        Me.mnuViewZoomOut.Size = New System.Drawing.Size(123, 22)
        Me.mnuViewZoomOut.Text = "&Out"
        '
        'mnuViewZoomWindow
        '
        Me.mnuViewZoomWindow.Image = My.Resources.Resources.Zoom_Window
        Me.mnuViewZoomWindow.Name = "mnuViewZoomWindow"
        Me.mnuViewZoomWindow.Size = New System.Drawing.Size(123, 22)
        Me.mnuViewZoomWindow.Text = "&Window"
        '
        'mnuViewZoomExtents
        '
        Me.mnuViewZoomExtents.Image = My.Resources.Resources.Zoom_Extents
        Me.mnuViewZoomExtents.Name = "mnuViewZoomExtents"
        Me.mnuViewZoomExtents.Size = New System.Drawing.Size(123, 22)
        Me.mnuViewZoomExtents.Text = "&Extents"
        '
        'mnuViewSep1
        '
        Me.mnuViewSep1.Name = "mnuViewSep1"
        Me.mnuViewSep1.Size = New System.Drawing.Size(208, 6)
        '
        'mnuViewToolbars
        '
        Me.mnuViewToolbars.Name = "mnuViewToolbars"
        Me.mnuViewToolbars.Size = New System.Drawing.Size(211, 22)
        Me.mnuViewToolbars.Text = "&Toolbars"
        '
        'mnuViewSep2
        '
        Me.mnuViewSep2.Name = "mnuViewSep2"
        Me.mnuViewSep2.Size = New System.Drawing.Size(208, 6)
        '
        'mnuViewCommandHistory
        '
        Me.mnuViewCommandHistory.Name = "mnuViewCommandHistory"
        Me.mnuViewCommandHistory.Size = New System.Drawing.Size(211, 22)
        Me.mnuViewCommandHistory.Text = "Command &History..."
        '
        'mnuViewSep3
        '
        Me.mnuViewSep3.Name = "mnuViewSep3"
        Me.mnuViewSep3.Size = New System.Drawing.Size(208, 6)
        '
        'mnuViewCommandInfo
        '
        Me.mnuViewCommandInfo.Checked = True
        Me.mnuViewCommandInfo.CheckOnClick = True
        Me.mnuViewCommandInfo.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuViewCommandInfo.Name = "mnuViewCommandInfo"
        Me.mnuViewCommandInfo.ShortcutKeys = System.Windows.Forms.Keys.F2
        Me.mnuViewCommandInfo.Size = New System.Drawing.Size(211, 22)
        Me.mnuViewCommandInfo.Text = "&Command Info ToolTip"
        '
        'mnuViewPropGrid
        '
        Me.mnuViewPropGrid.Checked = True
        Me.mnuViewPropGrid.CheckOnClick = True
        Me.mnuViewPropGrid.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuViewPropGrid.Name = "mnuViewPropGrid"
        Me.mnuViewPropGrid.ShortcutKeys = System.Windows.Forms.Keys.F3
        Me.mnuViewPropGrid.Size = New System.Drawing.Size(211, 22)
        Me.mnuViewPropGrid.Text = "Object &Property Grid"
        '
        'mnuDraw
        '
        Me.mnuDraw.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDrawPoint, Me.mnuDrawLine, Me.mnuDrawRectangle, Me.mnuDrawPolygon, Me.mnuDrawSep1, Me.mnuDrawArc, Me.mnuDrawCircle, Me.mnuDrawEllipse, Me.mnuDrawSep2, Me.mnuDrawLineBT, Me.mnuDrawCircleBT})
        Me.mnuDraw.Name = "mnuDraw"
        Me.mnuDraw.Size = New System.Drawing.Size(44, 20)
        Me.mnuDraw.Text = "&Draw"
        '
        'mnuDrawPoint
        '
        Me.mnuDrawPoint.Image = My.Resources.Resources.Draw_Point
        Me.mnuDrawPoint.Name = "mnuDrawPoint"
        Me.mnuDrawPoint.Size = New System.Drawing.Size(169, 22)
        Me.mnuDrawPoint.Tag = "Point"
        Me.mnuDrawPoint.Text = "&Point"
        '
        'mnuDrawLine
        '
        Me.mnuDrawLine.Image = My.Resources.Resources.Draw_Line
        Me.mnuDrawLine.Name = "mnuDrawLine"
        Me.mnuDrawLine.Size = New System.Drawing.Size(169, 22)
        Me.mnuDrawLine.Tag = "Line"
        Me.mnuDrawLine.Text = "&Line"
        '
        'mnuDrawRectangle
        '
        Me.mnuDrawRectangle.Image = My.Resources.Resources.Draw_Rectangle
        Me.mnuDrawRectangle.Name = "mnuDrawRectangle"
        Me.mnuDrawRectangle.Size = New System.Drawing.Size(169, 22)
        Me.mnuDrawRectangle.Tag = "Rectangle"
        Me.mnuDrawRectangle.Text = "&Rectangle"
        '
        'mnuDrawPolygon
        '
        Me.mnuDrawPolygon.Image = My.Resources.Resources.Draw_Polygon
        Me.mnuDrawPolygon.Name = "mnuDrawPolygon"
        Me.mnuDrawPolygon.Size = New System.Drawing.Size(169, 22)
        Me.mnuDrawPolygon.Tag = "Polygon"
        Me.mnuDrawPolygon.Text = "Pol&ygon"
        '
        'mnuDrawSep1
        '
        Me.mnuDrawSep1.Name = "mnuDrawSep1"
        Me.mnuDrawSep1.Size = New System.Drawing.Size(166, 6)
        '
        'mnuDrawArc
        '
        Me.mnuDrawArc.Image = My.Resources.Resources.Draw_Arc
        Me.mnuDrawArc.Name = "mnuDrawArc"
        Me.mnuDrawArc.Size = New System.Drawing.Size(169, 22)
        Me.mnuDrawArc.Tag = "Arc"
        Me.mnuDrawArc.Text = "&Arc"
        '
        'mnuDrawCircle
        '
        Me.mnuDrawCircle.Image = My.Resources.Resources.Draw_Circle
        Me.mnuDrawCircle.Name = "mnuDrawCircle"
        Me.mnuDrawCircle.Size = New System.Drawing.Size(169, 22)
        Me.mnuDrawCircle.Tag = "Circle"
        Me.mnuDrawCircle.Text = "&Circle"
        '
        'mnuDrawEllipse
        '
        Me.mnuDrawEllipse.Image = My.Resources.Resources.Draw_Ellipse
        Me.mnuDrawEllipse.Name = "mnuDrawEllipse"
        Me.mnuDrawEllipse.Size = New System.Drawing.Size(169, 22)
        Me.mnuDrawEllipse.Tag = "Ellipse"
        Me.mnuDrawEllipse.Text = "&Ellipse"
        Me.mnuDrawEllipse.Visible = False
        '
        'mnuDrawSep2
        '
        Me.mnuDrawSep2.Name = "mnuDrawSep2"
        Me.mnuDrawSep2.Size = New System.Drawing.Size(166, 6)
        '
        'mnuDrawLineBT
        '
        Me.mnuDrawLineBT.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDrawLineBT_PT})
        Me.mnuDrawLineBT.Name = "mnuDrawLineBT"
        Me.mnuDrawLineBT.Size = New System.Drawing.Size(169, 22)
        Me.mnuDrawLineBT.Text = "&Line By Tangent"
        '
        'mnuDrawLineBT_PT
        '
        Me.mnuDrawLineBT_PT.Name = "mnuDrawLineBT_PT"
        Me.mnuDrawLineBT_PT.Size = New System.Drawing.Size(156, 22)
        Me.mnuDrawLineBT_PT.Text = "&Point, Tangent"
        '
        'mnuDrawCircleBT
        '
        Me.mnuDrawCircleBT.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDrawCircleBT_TTR})
        Me.mnuDrawCircleBT.Name = "mnuDrawCircleBT"
        Me.mnuDrawCircleBT.Size = New System.Drawing.Size(169, 22)
        Me.mnuDrawCircleBT.Text = "&Circle By Tangent"
        '
        'mnuDrawCircleBT_TTR
        '
        Me.mnuDrawCircleBT_TTR.Name = "mnuDrawCircleBT_TTR"
        Me.mnuDrawCircleBT_TTR.Size = New System.Drawing.Size(211, 22)
        Me.mnuDrawCircleBT_TTR.Text = "&Tangent, Tangent, Radius"
        '
        'mnuModify
        '
        Me.mnuModify.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuModifyMove, Me.mnuModifyRotate, Me.mnuModifyScale, Me.mnuModifyGrip, Me.mnuModifySep1, Me.mnuModifyErase, Me.mnuModifyCopy, Me.mnuModifyMirror, Me.mnuModifyOffset, Me.mnuModifyPolarArray, Me.mnuModifyRadialArray, Me.PathArrayToolStripMenuItem, Me.mnuModifySep2, Me.mnuModifyBreak, Me.mnuModifyTrim, Me.mnuModifyExtend, Me.mnuModifyFillet})
        Me.mnuModify.Name = "mnuModify"
        Me.mnuModify.Size = New System.Drawing.Size(51, 20)
        Me.mnuModify.Text = "&Modify"
        '
        'mnuModifyMove
        '
        Me.mnuModifyMove.Image = My.Resources.Resources.Modify_Move
        Me.mnuModifyMove.Name = "mnuModifyMove"
        Me.mnuModifyMove.Size = New System.Drawing.Size(152, 22)
        Me.mnuModifyMove.Tag = "Move"
        Me.mnuModifyMove.Text = "&Move"
        '
        'mnuModifyRotate
        '
        Me.mnuModifyRotate.Image = My.Resources.Resources.Modify_Rotate
        Me.mnuModifyRotate.Name = "mnuModifyRotate"
        Me.mnuModifyRotate.Size = New System.Drawing.Size(152, 22)
        Me.mnuModifyRotate.Tag = "Rotate"
        Me.mnuModifyRotate.Text = "&Rotate"
        '
        'mnuModifyScale
        '
        Me.mnuModifyScale.Image = My.Resources.Resources.Modify_Scale
        Me.mnuModifyScale.Name = "mnuModifyScale"
        Me.mnuModifyScale.Size = New System.Drawing.Size(152, 22)
        Me.mnuModifyScale.Tag = "Scale"
        Me.mnuModifyScale.Text = "&Scale"
        '
        'mnuModifyGrip
        '
        Me.mnuModifyGrip.Image = My.Resources.Resources.Modify_Grip
        Me.mnuModifyGrip.Name = "mnuModifyGrip"
        Me.mnuModifyGrip.Size = New System.Drawing.Size(152, 22)
        Me.mnuModifyGrip.Tag = "Grip"
        Me.mnuModifyGrip.Text = "&Grip Edit"
        '
        'mnuModifySep1
        '
        Me.mnuModifySep1.Name = "mnuModifySep1"
        Me.mnuModifySep1.Size = New System.Drawing.Size(149, 6)
        '
        'mnuModifyErase
        '
        Me.mnuModifyErase.Image = My.Resources.Resources.Modify_Erase
        Me.mnuModifyErase.Name = "mnuModifyErase"
        Me.mnuModifyErase.Size = New System.Drawing.Size(152, 22)
        Me.mnuModifyErase.Tag = "Erase"
        Me.mnuModifyErase.Text = "&Erase"
        '
        'mnuModifyCopy
        '
        Me.mnuModifyCopy.Image = My.Resources.Resources.Modify_Copy
        Me.mnuModifyCopy.Name = "mnuModifyCopy"
        Me.mnuModifyCopy.Size = New System.Drawing.Size(152, 22)
        Me.mnuModifyCopy.Tag = "Copy"
        Me.mnuModifyCopy.Text = "&Copy"
        '
        'mnuModifyMirror
        '
        Me.mnuModifyMirror.Image = My.Resources.Resources.Modify_Mirror
        Me.mnuModifyMirror.Name = "mnuModifyMirror"
        Me.mnuModifyMirror.Size = New System.Drawing.Size(152, 22)
        Me.mnuModifyMirror.Tag = "Mirror"
        Me.mnuModifyMirror.Text = "M&irror"
        '
        'mnuModifyOffset
        '
        Me.mnuModifyOffset.Image = My.Resources.Resources.Modify_Offset
        Me.mnuModifyOffset.Name = "mnuModifyOffset"
        Me.mnuModifyOffset.Size = New System.Drawing.Size(152, 22)
        Me.mnuModifyOffset.Tag = "Offset"
        Me.mnuModifyOffset.Text = "&Offset"
        '
        'mnuModifyPolarArray
        '
        Me.mnuModifyPolarArray.Image = My.Resources.Resources.Modify_Polar_Array
        Me.mnuModifyPolarArray.Name = "mnuModifyPolarArray"
        Me.mnuModifyPolarArray.Size = New System.Drawing.Size(152, 22)
        Me.mnuModifyPolarArray.Tag = "PolarArray"
        Me.mnuModifyPolarArray.Text = "&Polar Array"
        '
        'mnuModifyRadialArray
        '
        Me.mnuModifyRadialArray.Image = My.Resources.Resources.Modify_Radial_Array
        Me.mnuModifyRadialArray.Name = "mnuModifyRadialArray"
        Me.mnuModifyRadialArray.Size = New System.Drawing.Size(152, 22)
        Me.mnuModifyRadialArray.Tag = "RadialArray"
        Me.mnuModifyRadialArray.Text = "Radial &Array"
        '
        'mnuModifySep2
        '
        Me.mnuModifySep2.Name = "mnuModifySep2"
        Me.mnuModifySep2.Size = New System.Drawing.Size(149, 6)
        '
        'mnuModifyBreak
        '
        Me.mnuModifyBreak.Image = My.Resources.Resources.Modify_Break
        Me.mnuModifyBreak.Name = "mnuModifyBreak"
        Me.mnuModifyBreak.Size = New System.Drawing.Size(152, 22)
        Me.mnuModifyBreak.Tag = "Break"
        Me.mnuModifyBreak.Text = "&Break"
        '
        'mnuModifyTrim
        '
        Me.mnuModifyTrim.Image = My.Resources.Resources.Modify_Trim
        Me.mnuModifyTrim.Name = "mnuModifyTrim"
        Me.mnuModifyTrim.Size = New System.Drawing.Size(152, 22)
        Me.mnuModifyTrim.Tag = "Trim"
        Me.mnuModifyTrim.Text = "&Trim"
        '
        'mnuModifyExtend
        '
        Me.mnuModifyExtend.Image = My.Resources.Resources.Modify_Extend
        Me.mnuModifyExtend.Name = "mnuModifyExtend"
        Me.mnuModifyExtend.Size = New System.Drawing.Size(152, 22)
        Me.mnuModifyExtend.Tag = "Extend"
        Me.mnuModifyExtend.Text = "E&xtend"
        '
        'mnuModifyFillet
        '
        Me.mnuModifyFillet.Image = My.Resources.Resources.Modify_Fillet
        Me.mnuModifyFillet.Name = "mnuModifyFillet"
        Me.mnuModifyFillet.Size = New System.Drawing.Size(152, 22)
        Me.mnuModifyFillet.Tag = "Fillet"
        Me.mnuModifyFillet.Text = "&Fillet"
        '
        'mnuTools
        '
        Me.mnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuToolsObjectSnap, Me.mnuToolsSep1, Me.mnuToolsMeasure, Me.mnuToolsSep2, Me.mnuOptionsCalibrateZoomPercentage, Me.mnuToolsSep3, Me.mnuToolsOptions})
        Me.mnuTools.Name = "mnuTools"
        Me.mnuTools.Size = New System.Drawing.Size(44, 20)
        Me.mnuTools.Text = "&Tools"
        '
        'mnuToolsObjectSnap
        '
        Me.mnuToolsObjectSnap.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuToolsObjectSnapEnabled, Me.mnuToolsObjectSnapSep1, Me.mnuToolsObjectSnapObjectPoints, Me.mnuToolsObjectSnapIntersectionPoints, Me.mnuToolsObjectSnapRelativePoints, Me.mnuToolsObjectSnapSep2, Me.mnuToolsObjectSnapHelpers})
        Me.mnuToolsObjectSnap.Name = "mnuToolsObjectSnap"
        Me.mnuToolsObjectSnap.Size = New System.Drawing.Size(227, 22)
        Me.mnuToolsObjectSnap.Text = "Object &Snap"
        '
        'mnuToolsObjectSnapEnabled
        '
        Me.mnuToolsObjectSnapEnabled.CheckOnClick = True
        Me.mnuToolsObjectSnapEnabled.Image = My.Resources.Resources.Snap_Enabled
        Me.mnuToolsObjectSnapEnabled.Name = "mnuToolsObjectSnapEnabled"
        Me.mnuToolsObjectSnapEnabled.Size = New System.Drawing.Size(175, 22)
        Me.mnuToolsObjectSnapEnabled.Text = "&Enabled"
        '
        'mnuToolsObjectSnapSep1
        '
        Me.mnuToolsObjectSnapSep1.Name = "mnuToolsObjectSnapSep1"
        Me.mnuToolsObjectSnapSep1.Size = New System.Drawing.Size(172, 6)
        '
        'mnuToolsObjectSnapObjectPoints
        '
        Me.mnuToolsObjectSnapObjectPoints.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuToolsObjectSnapEnd, Me.mnuToolsObjectSnapMid, Me.mnuToolsObjectSnapObjectSep1, Me.mnuToolsObjectSnapCenter, Me.mnuToolsObjectSnapQuadrant, Me.mnuToolsObjectSnapObjectSep2, Me.mnuToolsObjectSnapNearest})
        Me.mnuToolsObjectSnapObjectPoints.Name = "mnuToolsObjectSnapObjectPoints"
        Me.mnuToolsObjectSnapObjectPoints.Size = New System.Drawing.Size(175, 22)
        Me.mnuToolsObjectSnapObjectPoints.Text = "&Object Points"
        '
        'mnuToolsObjectSnapEnd
        '
        Me.mnuToolsObjectSnapEnd.CheckOnClick = True
        Me.mnuToolsObjectSnapEnd.Image = My.Resources.Resources.Snap_Endpoint
        Me.mnuToolsObjectSnapEnd.Name = "mnuToolsObjectSnapEnd"
        Me.mnuToolsObjectSnapEnd.Size = New System.Drawing.Size(131, 22)
        Me.mnuToolsObjectSnapEnd.Text = "&Endpoint"
        '
        'mnuToolsObjectSnapMid
        '
        Me.mnuToolsObjectSnapMid.CheckOnClick = True
        Me.mnuToolsObjectSnapMid.Image = My.Resources.Resources.Snap_Midpoint
        Me.mnuToolsObjectSnapMid.Name = "mnuToolsObjectSnapMid"
        Me.mnuToolsObjectSnapMid.Size = New System.Drawing.Size(131, 22)
        Me.mnuToolsObjectSnapMid.Text = "&Midpoint"
        '
        'mnuToolsObjectSnapObjectSep1
        '
        Me.mnuToolsObjectSnapObjectSep1.Name = "mnuToolsObjectSnapObjectSep1"
        Me.mnuToolsObjectSnapObjectSep1.Size = New System.Drawing.Size(128, 6)
        '
        'mnuToolsObjectSnapCenter
        '
        Me.mnuToolsObjectSnapCenter.CheckOnClick = True
        Me.mnuToolsObjectSnapCenter.Image = My.Resources.Resources.Snap_Center
        Me.mnuToolsObjectSnapCenter.Name = "mnuToolsObjectSnapCenter"
        Me.mnuToolsObjectSnapCenter.Size = New System.Drawing.Size(131, 22)
        Me.mnuToolsObjectSnapCenter.Text = "&Center"
        '
        'mnuToolsObjectSnapQuadrant
        '
        Me.mnuToolsObjectSnapQuadrant.CheckOnClick = True
        Me.mnuToolsObjectSnapQuadrant.Image = My.Resources.Resources.Snap_Quadrant
        Me.mnuToolsObjectSnapQuadrant.Name = "mnuToolsObjectSnapQuadrant"
        Me.mnuToolsObjectSnapQuadrant.Size = New System.Drawing.Size(131, 22)
        Me.mnuToolsObjectSnapQuadrant.Text = "&Quadrant"
        '
        'mnuToolsObjectSnapObjectSep2
        '
        Me.mnuToolsObjectSnapObjectSep2.Name = "mnuToolsObjectSnapObjectSep2"
        Me.mnuToolsObjectSnapObjectSep2.Size = New System.Drawing.Size(128, 6)
        '
        'mnuToolsObjectSnapNearest
        '
        Me.mnuToolsObjectSnapNearest.CheckOnClick = True
        Me.mnuToolsObjectSnapNearest.Image = My.Resources.Resources.Snap_Nearest
        Me.mnuToolsObjectSnapNearest.Name = "mnuToolsObjectSnapNearest"
        Me.mnuToolsObjectSnapNearest.Size = New System.Drawing.Size(131, 22)
        Me.mnuToolsObjectSnapNearest.Text = "&Nearest"
        '
        'mnuToolsObjectSnapIntersectionPoints
        '
        Me.mnuToolsObjectSnapIntersectionPoints.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuToolsObjectSnapIntersection, Me.mnuToolsObjectSnapIntersectionSep1, Me.mnuToolsObjectSnapPerpendicular, Me.mnuToolsObjectSnapAngle, Me.mnutbToolsObjectSnapAngle, Me.mnuToolsObjectSnapIntersectionSep2, Me.mnuToolsObjectSnapTangent})
        Me.mnuToolsObjectSnapIntersectionPoints.Name = "mnuToolsObjectSnapIntersectionPoints"
        Me.mnuToolsObjectSnapIntersectionPoints.Size = New System.Drawing.Size(175, 22)
        Me.mnuToolsObjectSnapIntersectionPoints.Text = "&Intersection Points"
        '
        'mnuToolsObjectSnapIntersection
        '
        Me.mnuToolsObjectSnapIntersection.CheckOnClick = True
        Me.mnuToolsObjectSnapIntersection.Image = My.Resources.Resources.Snap_Intersection
        Me.mnuToolsObjectSnapIntersection.Name = "mnuToolsObjectSnapIntersection"
        Me.mnuToolsObjectSnapIntersection.Size = New System.Drawing.Size(160, 22)
        Me.mnuToolsObjectSnapIntersection.Text = "&Intersection"
        '
        'mnuToolsObjectSnapIntersectionSep1
        '
        Me.mnuToolsObjectSnapIntersectionSep1.Name = "mnuToolsObjectSnapIntersectionSep1"
        Me.mnuToolsObjectSnapIntersectionSep1.Size = New System.Drawing.Size(157, 6)
        '
        'mnuToolsObjectSnapPerpendicular
        '
        Me.mnuToolsObjectSnapPerpendicular.CheckOnClick = True
        Me.mnuToolsObjectSnapPerpendicular.Image = My.Resources.Resources.Snap_Perpendicular
        Me.mnuToolsObjectSnapPerpendicular.Name = "mnuToolsObjectSnapPerpendicular"
        Me.mnuToolsObjectSnapPerpendicular.Size = New System.Drawing.Size(160, 22)
        Me.mnuToolsObjectSnapPerpendicular.Text = "&Perpendicular"
        '
        'mnuToolsObjectSnapAngle
        '
        Me.mnuToolsObjectSnapAngle.CheckOnClick = True
        Me.mnuToolsObjectSnapAngle.Image = My.Resources.Resources.Snap_Angle
        Me.mnuToolsObjectSnapAngle.Name = "mnuToolsObjectSnapAngle"
        Me.mnuToolsObjectSnapAngle.Size = New System.Drawing.Size(160, 22)
        Me.mnuToolsObjectSnapAngle.Text = "&Angle"
        '
        'mnutbToolsObjectSnapAngle
        '
        Me.mnutbToolsObjectSnapAngle.Name = "mnutbToolsObjectSnapAngle"
        Me.mnutbToolsObjectSnapAngle.Size = New System.Drawing.Size(100, 21)
        Me.mnutbToolsObjectSnapAngle.Text = "45°"
        '
        'mnuToolsObjectSnapIntersectionSep2
        '
        Me.mnuToolsObjectSnapIntersectionSep2.Name = "mnuToolsObjectSnapIntersectionSep2"
        Me.mnuToolsObjectSnapIntersectionSep2.Size = New System.Drawing.Size(157, 6)
        '
        'mnuToolsObjectSnapTangent
        '
        Me.mnuToolsObjectSnapTangent.CheckOnClick = True
        Me.mnuToolsObjectSnapTangent.Image = My.Resources.Resources.Snap_Tangent
        Me.mnuToolsObjectSnapTangent.Name = "mnuToolsObjectSnapTangent"
        Me.mnuToolsObjectSnapTangent.Size = New System.Drawing.Size(160, 22)
        Me.mnuToolsObjectSnapTangent.Text = "&Tangent"
        '
        'mnuToolsObjectSnapRelativePoints
        '
        Me.mnuToolsObjectSnapRelativePoints.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuToolsObjectSnapParallel, Me.mnuToolsObjectSnapRelativeSep1, Me.mnuToolsObjectSnapObjectExtension, Me.mnuToolsObjectSnapRelativeSep2, Me.mnuToolsObjectSnapSnapPointExtension, Me.mnuToolsObjectSnapRadiusAroundSnapPoint, Me.mnutbToolsObjectSnapRadiusAroundSnapPoint})
        Me.mnuToolsObjectSnapRelativePoints.Name = "mnuToolsObjectSnapRelativePoints"
        Me.mnuToolsObjectSnapRelativePoints.Size = New System.Drawing.Size(175, 22)
        Me.mnuToolsObjectSnapRelativePoints.Text = "&Relative Points"
        '
        'mnuToolsObjectSnapParallel
        '
        Me.mnuToolsObjectSnapParallel.CheckOnClick = True
        Me.mnuToolsObjectSnapParallel.Image = My.Resources.Resources.Snap_Parallel
        Me.mnuToolsObjectSnapParallel.Name = "mnuToolsObjectSnapParallel"
        Me.mnuToolsObjectSnapParallel.Size = New System.Drawing.Size(209, 22)
        Me.mnuToolsObjectSnapParallel.Text = "&Parallel"
        '
        'mnuToolsObjectSnapRelativeSep1
        '
        Me.mnuToolsObjectSnapRelativeSep1.Name = "mnuToolsObjectSnapRelativeSep1"
        Me.mnuToolsObjectSnapRelativeSep1.Size = New System.Drawing.Size(206, 6)
        '
        'mnuToolsObjectSnapObjectExtension
        '
        Me.mnuToolsObjectSnapObjectExtension.CheckOnClick = True
        Me.mnuToolsObjectSnapObjectExtension.Image = My.Resources.Resources.Snap_Extension
        Me.mnuToolsObjectSnapObjectExtension.Name = "mnuToolsObjectSnapObjectExtension"
        Me.mnuToolsObjectSnapObjectExtension.Size = New System.Drawing.Size(209, 22)
        Me.mnuToolsObjectSnapObjectExtension.Text = "&Object Extension"
        '
        'mnuToolsObjectSnapRelativeSep2
        '
        Me.mnuToolsObjectSnapRelativeSep2.Name = "mnuToolsObjectSnapRelativeSep2"
        Me.mnuToolsObjectSnapRelativeSep2.Size = New System.Drawing.Size(206, 6)
        '
        'mnuToolsObjectSnapSnapPointExtension
        '
        Me.mnuToolsObjectSnapSnapPointExtension.CheckOnClick = True
        Me.mnuToolsObjectSnapSnapPointExtension.Image = My.Resources.Resources.Snap_Point_Extension
        Me.mnuToolsObjectSnapSnapPointExtension.Name = "mnuToolsObjectSnapSnapPointExtension"
        Me.mnuToolsObjectSnapSnapPointExtension.Size = New System.Drawing.Size(209, 22)
        Me.mnuToolsObjectSnapSnapPointExtension.Text = "&Snap Point Extensions"
        '
        'mnuToolsObjectSnapRadiusAroundSnapPoint
        '
        Me.mnuToolsObjectSnapRadiusAroundSnapPoint.CheckOnClick = True
        Me.mnuToolsObjectSnapRadiusAroundSnapPoint.Image = My.Resources.Resources.Snap_Radius_Around_Point
        Me.mnuToolsObjectSnapRadiusAroundSnapPoint.Name = "mnuToolsObjectSnapRadiusAroundSnapPoint"
        Me.mnuToolsObjectSnapRadiusAroundSnapPoint.Size = New System.Drawing.Size(209, 22)
        Me.mnuToolsObjectSnapRadiusAroundSnapPoint.Text = "&Radius Around Snap Point"
        '
        'mnutbToolsObjectSnapRadiusAroundSnapPoint
        '
        Me.mnutbToolsObjectSnapRadiusAroundSnapPoint.Name = "mnutbToolsObjectSnapRadiusAroundSnapPoint"
        Me.mnutbToolsObjectSnapRadiusAroundSnapPoint.Size = New System.Drawing.Size(100, 21)
        Me.mnutbToolsObjectSnapRadiusAroundSnapPoint.Text = "50"
        '
        'mnuToolsObjectSnapSep2
        '
        Me.mnuToolsObjectSnapSep2.Name = "mnuToolsObjectSnapSep2"
        Me.mnuToolsObjectSnapSep2.Size = New System.Drawing.Size(172, 6)
        '
        'mnuToolsObjectSnapHelpers
        '
        Me.mnuToolsObjectSnapHelpers.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuToolsObjectSnapHelpersHVLine, Me.mnuToolsObjectSnapHelpersAngledLine, Me.mnuToolsObjectSnapHelpersMidpointLine, Me.mnuToolsObjectSnapHelpersPerpendicularLine, Me.mnuToolsObjectSnapHelpersTangentLine, Me.mnuToolsObjectSnapHelpersCircle})
        Me.mnuToolsObjectSnapHelpers.Name = "mnuToolsObjectSnapHelpers"
        Me.mnuToolsObjectSnapHelpers.Size = New System.Drawing.Size(175, 22)
        Me.mnuToolsObjectSnapHelpers.Text = "Snap &Helpers"
        '
        'mnuToolsObjectSnapHelpersHVLine
        '
        Me.mnuToolsObjectSnapHelpersHVLine.Image = My.Resources.Resources.Snap_H_HV_Line
        Me.mnuToolsObjectSnapHelpersHVLine.Name = "mnuToolsObjectSnapHelpersHVLine"
        Me.mnuToolsObjectSnapHelpersHVLine.Size = New System.Drawing.Size(251, 22)
        Me.mnuToolsObjectSnapHelpersHVLine.Tag = "HVLS"
        Me.mnuToolsObjectSnapHelpersHVLine.Text = "&Horizontal/Vertical Lines Generator"
        '
        'mnuToolsObjectSnapHelpersAngledLine
        '
        Me.mnuToolsObjectSnapHelpersAngledLine.Image = My.Resources.Resources.Snap_H_Angled_Line
        Me.mnuToolsObjectSnapHelpersAngledLine.Name = "mnuToolsObjectSnapHelpersAngledLine"
        Me.mnuToolsObjectSnapHelpersAngledLine.Size = New System.Drawing.Size(251, 22)
        Me.mnuToolsObjectSnapHelpersAngledLine.Tag = "ALS"
        Me.mnuToolsObjectSnapHelpersAngledLine.Text = "&Angled Line Generator"
        '
        'mnuToolsObjectSnapHelpersMidpointLine
        '
        Me.mnuToolsObjectSnapHelpersMidpointLine.Image = My.Resources.Resources.Snap_H_Midpoint_Line
        Me.mnuToolsObjectSnapHelpersMidpointLine.Name = "mnuToolsObjectSnapHelpersMidpointLine"
        Me.mnuToolsObjectSnapHelpersMidpointLine.Size = New System.Drawing.Size(251, 22)
        Me.mnuToolsObjectSnapHelpersMidpointLine.Tag = "MPS"
        Me.mnuToolsObjectSnapHelpersMidpointLine.Text = "&Midpoint Line Generator"
        '
        'mnuToolsObjectSnapHelpersPerpendicularLine
        '
        Me.mnuToolsObjectSnapHelpersPerpendicularLine.Image = My.Resources.Resources.Snap_H_Perpendicular_Line
        Me.mnuToolsObjectSnapHelpersPerpendicularLine.Name = "mnuToolsObjectSnapHelpersPerpendicularLine"
        Me.mnuToolsObjectSnapHelpersPerpendicularLine.Size = New System.Drawing.Size(251, 22)
        Me.mnuToolsObjectSnapHelpersPerpendicularLine.Tag = "PLS"
        Me.mnuToolsObjectSnapHelpersPerpendicularLine.Text = "&Perpendicular Line Generator"
        '
        'mnuToolsObjectSnapHelpersTangentLine
        '
        Me.mnuToolsObjectSnapHelpersTangentLine.Image = My.Resources.Resources.Snap_H_Tangent_Line
        Me.mnuToolsObjectSnapHelpersTangentLine.Name = "mnuToolsObjectSnapHelpersTangentLine"
        Me.mnuToolsObjectSnapHelpersTangentLine.Size = New System.Drawing.Size(251, 22)
        Me.mnuToolsObjectSnapHelpersTangentLine.Tag = "TLS"
        Me.mnuToolsObjectSnapHelpersTangentLine.Text = "&Tangent Line Generator"
        '
        'mnuToolsObjectSnapHelpersCircle
        '
        Me.mnuToolsObjectSnapHelpersCircle.Image = My.Resources.Resources.Snap_H_Circle
        Me.mnuToolsObjectSnapHelpersCircle.Name = "mnuToolsObjectSnapHelpersCircle"
        Me.mnuToolsObjectSnapHelpersCircle.Size = New System.Drawing.Size(251, 22)
        Me.mnuToolsObjectSnapHelpersCircle.Tag = "CS"
        Me.mnuToolsObjectSnapHelpersCircle.Text = "&Circle Generator"
        '
        'mnuToolsSep1
        '
        Me.mnuToolsSep1.Name = "mnuToolsSep1"
        Me.mnuToolsSep1.Size = New System.Drawing.Size(224, 6)
        '
        'mnuToolsMeasure
        '
        Me.mnuToolsMeasure.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuToolsMeasureLength, Me.mnuToolsMeasureAngle})
        Me.mnuToolsMeasure.Name = "mnuToolsMeasure"
        Me.mnuToolsMeasure.Size = New System.Drawing.Size(227, 22)
        Me.mnuToolsMeasure.Text = "&Measure"
        '
        'mnuToolsMeasureLength
        '
        Me.mnuToolsMeasureLength.Image = My.Resources.Resources.Measure_Ruler
        Me.mnuToolsMeasureLength.Name = "mnuToolsMeasureLength"
        Me.mnuToolsMeasureLength.Size = New System.Drawing.Size(126, 22)
        Me.mnuToolsMeasureLength.Tag = "MDistance"
        Me.mnuToolsMeasureLength.Text = "&Distance"
        '
        'mnuToolsMeasureAngle
        '
        Me.mnuToolsMeasureAngle.Image = My.Resources.Resources.Measure_Protractor
        Me.mnuToolsMeasureAngle.Name = "mnuToolsMeasureAngle"
        Me.mnuToolsMeasureAngle.Size = New System.Drawing.Size(126, 22)
        Me.mnuToolsMeasureAngle.Tag = "MAngle"
        Me.mnuToolsMeasureAngle.Text = "&Angle"
        '
        'mnuToolsSep2
        '
        Me.mnuToolsSep2.Name = "mnuToolsSep2"
        Me.mnuToolsSep2.Size = New System.Drawing.Size(224, 6)
        '
        'mnuOptionsCalibrateZoomPercentage
        '
        Me.mnuOptionsCalibrateZoomPercentage.Name = "mnuOptionsCalibrateZoomPercentage"
        Me.mnuOptionsCalibrateZoomPercentage.Size = New System.Drawing.Size(227, 22)
        Me.mnuOptionsCalibrateZoomPercentage.Text = "&Calibrate Zoom Percentage..."
        '
        'mnuToolsSep3
        '
        Me.mnuToolsSep3.Name = "mnuToolsSep3"
        Me.mnuToolsSep3.Size = New System.Drawing.Size(224, 6)
        '
        'mnuToolsOptions
        '
        Me.mnuToolsOptions.Name = "mnuToolsOptions"
        Me.mnuToolsOptions.Size = New System.Drawing.Size(227, 22)
        Me.mnuToolsOptions.Text = "&Options..."
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpCommandList, Me.mnuHelpCommandInfo, Me.mnuHelpSep1, Me.mnuHelpAbout})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(40, 20)
        Me.mnuHelp.Text = "&Help"
        '
        'mnuHelpCommandList
        '
        Me.mnuHelpCommandList.Name = "mnuHelpCommandList"
        Me.mnuHelpCommandList.Size = New System.Drawing.Size(163, 22)
        Me.mnuHelpCommandList.Text = "Command &List..."
        '
        'mnuHelpCommandInfo
        '
        Me.mnuHelpCommandInfo.Name = "mnuHelpCommandInfo"
        Me.mnuHelpCommandInfo.Size = New System.Drawing.Size(163, 22)
        Me.mnuHelpCommandInfo.Text = "Command &Info"
        '
        'mnuHelpSep1
        '
        Me.mnuHelpSep1.Name = "mnuHelpSep1"
        Me.mnuHelpSep1.Size = New System.Drawing.Size(160, 6)
        '
        'mnuHelpAbout
        '
        Me.mnuHelpAbout.Name = "mnuHelpAbout"
        Me.mnuHelpAbout.Size = New System.Drawing.Size(163, 22)
        Me.mnuHelpAbout.Text = "&About..."
        '
        'tsStandard
        '
        Me.tsStandard.Dock = System.Windows.Forms.DockStyle.None
        Me.tsStandard.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbNew, Me.tsbOpen, Me.tsbSave, Me.tsbPrint, Me.tsbStandardSep1, Me.tsbCut, Me.tsbCopyClipboard, Me.tsbPaste, Me.tsbStandardSep2, Me.tssbUndo, Me.tssbRedo})
        Me.tsStandard.Location = New System.Drawing.Point(3, 24)
        Me.tsStandard.Name = "tsStandard"
        Me.tsStandard.Size = New System.Drawing.Size(226, 25)
        Me.tsStandard.TabIndex = 15
        Me.tsStandard.Tag = "Standard"
        '
        'tsbNew
        '
        Me.tsbNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbNew.Image = My.Resources.Resources.File_New
        Me.tsbNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbNew.Name = "tsbNew"
        Me.tsbNew.Size = New System.Drawing.Size(23, 22)
        Me.tsbNew.Tag = "New"
        Me.tsbNew.Text = "&New"
        '
        'tsbOpen
        '
        Me.tsbOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbOpen.Image = My.Resources.Resources.File_Open
        Me.tsbOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbOpen.Name = "tsbOpen"
        Me.tsbOpen.Size = New System.Drawing.Size(23, 22)
        Me.tsbOpen.Tag = "Open"
        Me.tsbOpen.Text = "&Open"
        '
        'tsbSave
        '
        Me.tsbSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSave.Image = My.Resources.Resources.File_Save
        Me.tsbSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSave.Name = "tsbSave"
        Me.tsbSave.Size = New System.Drawing.Size(23, 22)
        Me.tsbSave.Tag = "Save"
        Me.tsbSave.Text = "&Save"
        '
        'tsbPrint
        '
        Me.tsbPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPrint.Image = My.Resources.Resources.File_Print
        Me.tsbPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPrint.Name = "tsbPrint"
        Me.tsbPrint.Size = New System.Drawing.Size(23, 22)
        Me.tsbPrint.Tag = "Print"
        Me.tsbPrint.Text = "&Print"
        Me.tsbPrint.Visible = False
        '
        'tsbStandardSep1
        '
        Me.tsbStandardSep1.Name = "tsbStandardSep1"
        Me.tsbStandardSep1.Size = New System.Drawing.Size(6, 25)
        '
        'tsbCut
        '
        Me.tsbCut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbCut.Image = My.Resources.Resources.Edit_Cut
        Me.tsbCut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCut.Name = "tsbCut"
        Me.tsbCut.Size = New System.Drawing.Size(23, 22)
        Me.tsbCut.Tag = "ClipboardCut"
        Me.tsbCut.Text = "C&ut"
        '
        'tsbCopyClipboard
        '
        Me.tsbCopyClipboard.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbCopyClipboard.Image = My.Resources.Resources.Edit_Copy
        Me.tsbCopyClipboard.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCopyClipboard.Name = "tsbCopyClipboard"
        Me.tsbCopyClipboard.Size = New System.Drawing.Size(23, 22)
        Me.tsbCopyClipboard.Tag = "ClipboardCopy"
        Me.tsbCopyClipboard.Text = "&Copy"
        '
        'tsbPaste
        '
        Me.tsbPaste.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPaste.Image = My.Resources.Resources.Edit_Paste
        Me.tsbPaste.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPaste.Name = "tsbPaste"
        Me.tsbPaste.Size = New System.Drawing.Size(23, 22)
        Me.tsbPaste.Tag = "ClipboardPaste"
        Me.tsbPaste.Text = "&Paste"
        '
        'tsbStandardSep2
        '
        Me.tsbStandardSep2.Name = "tsbStandardSep2"
        Me.tsbStandardSep2.Size = New System.Drawing.Size(6, 25)
        '
        'tssbUndo
        '
        Me.tssbUndo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tssbUndo.Image = My.Resources.Resources.Edit_Undo
        Me.tssbUndo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tssbUndo.Name = "tssbUndo"
        Me.tssbUndo.Size = New System.Drawing.Size(32, 22)
        Me.tssbUndo.Text = "Undo"
        '
        'tssbRedo
        '
        Me.tssbRedo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tssbRedo.Image = My.Resources.Resources.Edit_Redo
        Me.tssbRedo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tssbRedo.Name = "tssbRedo"
        Me.tssbRedo.Size = New System.Drawing.Size(32, 22)
        Me.tssbRedo.Text = "Redo"
        '
        'tsNavigation
        '
        Me.tsNavigation.Dock = System.Windows.Forms.DockStyle.None
        Me.tsNavigation.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbPan, Me.tsbNavigationSep1, Me.tsbZoomIn, Me.tsbZoomOut, Me.tsbZoomWindow, Me.tsbZoomExtents})
        Me.tsNavigation.Location = New System.Drawing.Point(3, 49)
        Me.tsNavigation.Name = "tsNavigation"
        Me.tsNavigation.Size = New System.Drawing.Size(133, 25)
        Me.tsNavigation.TabIndex = 17
        Me.tsNavigation.Tag = "Navigation"
        '
        'tsbPan
        '
        Me.tsbPan.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPan.Image = My.Resources.Resources.Pan
        Me.tsbPan.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPan.Name = "tsbPan"
        Me.tsbPan.Size = New System.Drawing.Size(23, 22)
        Me.tsbPan.Tag = "Pan"
        Me.tsbPan.Text = "ToolStripButton1"
        Me.tsbPan.ToolTipText = "Pan"
        '
        'tsbNavigationSep1
        '
        Me.tsbNavigationSep1.Name = "tsbNavigationSep1"
        Me.tsbNavigationSep1.Size = New System.Drawing.Size(6, 25)
        '
        'tsbZoomIn
        '
        Me.tsbZoomIn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbZoomIn.Image = My.Resources.Resources.Zoom_In
        Me.tsbZoomIn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbZoomIn.Name = "tsbZoomIn"
        Me.tsbZoomIn.Size = New System.Drawing.Size(23, 22)
        Me.tsbZoomIn.Text = "ToolStripButton1"
        Me.tsbZoomIn.ToolTipText = "Zoom In"
        '
        'tsbZoomOut
        '
        Me.tsbZoomOut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbZoomOut.Image = My.Resources.Resources.Zoom_Out
        Me.tsbZoomOut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbZoomOut.Name = "tsbZoomOut"
        Me.tsbZoomOut.Size = New System.Drawing.Size(23, 22)
        Me.tsbZoomOut.Text = "ToolStripButton1"
        Me.tsbZoomOut.ToolTipText = "Zoom Out"
        '
        'tsbZoomWindow
        '
        Me.tsbZoomWindow.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbZoomWindow.Image = My.Resources.Resources.Zoom_Window
        Me.tsbZoomWindow.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbZoomWindow.Name = "tsbZoomWindow"
        Me.tsbZoomWindow.Size = New System.Drawing.Size(23, 22)
        Me.tsbZoomWindow.Text = "ToolStripButton2"
        Me.tsbZoomWindow.ToolTipText = "Zoom Window"
        '
        'tsbZoomExtents
        '
        Me.tsbZoomExtents.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbZoomExtents.Image = My.Resources.Resources.Zoom_Extents
        Me.tsbZoomExtents.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbZoomExtents.Name = "tsbZoomExtents"
        Me.tsbZoomExtents.Size = New System.Drawing.Size(23, 22)
        Me.tsbZoomExtents.Text = "ToolStripButton3"
        Me.tsbZoomExtents.ToolTipText = "Zoom Extents"
        '
        'tsMousePos
        '
        Me.tsMousePos.Dock = System.Windows.Forms.DockStyle.None
        Me.tsMousePos.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslMousePosX, Me.tsbMousePosSep1, Me.tslMousePosY})
        Me.tsMousePos.Location = New System.Drawing.Point(3, 74)
        Me.tsMousePos.Name = "tsMousePos"
        Me.tsMousePos.Size = New System.Drawing.Size(118, 25)
        Me.tsMousePos.TabIndex = 18
        Me.tsMousePos.Tag = "Mouse Position"
        '
        'tslMousePosX
        '
        Me.tslMousePosX.AutoSize = False
        Me.tslMousePosX.Name = "tslMousePosX"
        Me.tslMousePosX.Size = New System.Drawing.Size(50, 22)
        Me.tslMousePosX.Text = "0.00"
        Me.tslMousePosX.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tslMousePosX.ToolTipText = "Mouse X Position"
        '
        'tsbMousePosSep1
        '
        Me.tsbMousePosSep1.Name = "tsbMousePosSep1"
        Me.tsbMousePosSep1.Size = New System.Drawing.Size(6, 25)
        '
        'tslMousePosY
        '
        Me.tslMousePosY.AutoSize = False
        Me.tslMousePosY.BackColor = System.Drawing.SystemColors.Control
        Me.tslMousePosY.Name = "tslMousePosY"
        Me.tslMousePosY.Size = New System.Drawing.Size(50, 22)
        Me.tslMousePosY.Tag = "Mouse Position"
        Me.tslMousePosY.Text = "0.00"
        Me.tslMousePosY.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tslMousePosY.ToolTipText = "Mouse Y Position"
        '
        'tsZoomPercent
        '
        Me.tsZoomPercent.Dock = System.Windows.Forms.DockStyle.None
        Me.tsZoomPercent.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tscbZoomPercent})
        Me.tsZoomPercent.Location = New System.Drawing.Point(3, 99)
        Me.tsZoomPercent.Name = "tsZoomPercent"
        Me.tsZoomPercent.Size = New System.Drawing.Size(74, 25)
        Me.tsZoomPercent.TabIndex = 19
        Me.tsZoomPercent.Tag = "Zoom Percentage"
        '
        'tscbZoomPercent
        '
        Me.tscbZoomPercent.AutoSize = False
        Me.tscbZoomPercent.AutoToolTip = True
        Me.tscbZoomPercent.DropDownWidth = 60
        Me.tscbZoomPercent.Items.AddRange(New Object() {"10%", "25%", "50%", "75%", "100%", "200%", "500%"})
        Me.tscbZoomPercent.Name = "tscbZoomPercent"
        Me.tscbZoomPercent.Size = New System.Drawing.Size(60, 21)
        Me.tscbZoomPercent.Tag = "100%"
        Me.tscbZoomPercent.Text = "100%"
        '
        'tsGrouping
        '
        Me.tsGrouping.Dock = System.Windows.Forms.DockStyle.None
        Me.tsGrouping.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbGroup, Me.tsbUngroup, Me.tsbUngroupAll})
        Me.tsGrouping.Location = New System.Drawing.Point(77, 99)
        Me.tsGrouping.Name = "tsGrouping"
        Me.tsGrouping.Size = New System.Drawing.Size(81, 25)
        Me.tsGrouping.TabIndex = 20
        Me.tsGrouping.Tag = "Grouping"
        Me.tsGrouping.Text = "ToolStrip1"
        '
        'tsbGroup
        '
        Me.tsbGroup.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbGroup.Image = My.Resources.Resources.Edit_Group
        Me.tsbGroup.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbGroup.Name = "tsbGroup"
        Me.tsbGroup.Size = New System.Drawing.Size(23, 22)
        Me.tsbGroup.Text = "ToolStripButton1"
        Me.tsbGroup.ToolTipText = "Group"
        '
        'tsbUngroup
        '
        Me.tsbUngroup.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbUngroup.Image = My.Resources.Resources.Edit_Ungroup
        Me.tsbUngroup.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbUngroup.Name = "tsbUngroup"
        Me.tsbUngroup.Size = New System.Drawing.Size(23, 22)
        Me.tsbUngroup.Text = "ToolStripButton2"
        Me.tsbUngroup.ToolTipText = "Ungroup"
        '
        'tsbUngroupAll
        '
        Me.tsbUngroupAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbUngroupAll.Image = My.Resources.Resources.Edit_Ungroup_All
        Me.tsbUngroupAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbUngroupAll.Name = "tsbUngroupAll"
        Me.tsbUngroupAll.Size = New System.Drawing.Size(23, 22)
        Me.tsbUngroupAll.Text = "ToolStripButton1"
        Me.tsbUngroupAll.ToolTipText = "Ungroup All"
        '
        'cmdInput
        '
        Me.cmdInput.Location = New System.Drawing.Point(-23, 0)
        Me.cmdInput.Name = "cmdInput"
        Me.cmdInput.Size = New System.Drawing.Size(23, 23)
        Me.cmdInput.TabIndex = 0
        Me.cmdInput.UseVisualStyleBackColor = True
        '
        'lstPrompt
        '
        Me.lstPrompt.DataBindings.Add(New System.Windows.Forms.Binding("Size", My.MySettings.Default, "lstPrompt_Size", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.lstPrompt.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lstPrompt.Location = New System.Drawing.Point(0, 553)
        Me.lstPrompt.Name = "lstPrompt"
        Me.lstPrompt.ScrollAlwaysVisible = True
        Me.lstPrompt.SelectionMode = System.Windows.Forms.SelectionMode.None
        Me.lstPrompt.Size = My.MySettings.Default.lstPrompt_Size
        Me.lstPrompt.TabIndex = 4
        Me.lstPrompt.TabStop = False
        '
        'lblCom
        '
        Me.lblCom.BackColor = System.Drawing.SystemColors.Window
        Me.lblCom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCom.DataBindings.Add(New System.Windows.Forms.Binding("Size", My.MySettings.Default, "lblCom_Size", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.lblCom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblCom.Location = New System.Drawing.Point(0, 599)
        Me.lblCom.Name = "lblCom"
        Me.lblCom.Size = My.MySettings.Default.lblCom_Size
        Me.lblCom.TabIndex = 3
        Me.lblCom.Text = "Command: "
        '
        'PathArrayToolStripMenuItem
        '
        Me.PathArrayToolStripMenuItem.Image = My.Resources.Resources.Modify_Path_Array
        Me.PathArrayToolStripMenuItem.Name = "PathArrayToolStripMenuItem"
        Me.PathArrayToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.PathArrayToolStripMenuItem.Tag = "PathArray"
        Me.PathArrayToolStripMenuItem.Text = "&Path Array"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Image = My.Resources.Resources.Modify_Path_Array
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(22, 20)
        Me.ToolStripButton1.Tag = "PathArray"
        Me.ToolStripButton1.Text = "Path Aray"
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(722, 617)
        Me.Controls.Add(Me.cmdInput)
        Me.Controls.Add(Me.tsc)
        Me.Controls.Add(Me.spltCanvasPrompt)
        Me.Controls.Add(Me.lstPrompt)
        Me.Controls.Add(Me.spltPromptCom)
        Me.Controls.Add(Me.lblCom)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.mnu
        Me.Name = "frmMain"
        Me.Text = "MyCAD"
        Me.tsc.BottomToolStripPanel.ResumeLayout(False)
        Me.tsc.BottomToolStripPanel.PerformLayout()
        Me.tsc.ContentPanel.ResumeLayout(False)
        Me.tsc.LeftToolStripPanel.ResumeLayout(False)
        Me.tsc.LeftToolStripPanel.PerformLayout()
        Me.tsc.TopToolStripPanel.ResumeLayout(False)
        Me.tsc.TopToolStripPanel.PerformLayout()
        Me.tsc.ResumeLayout(False)
        Me.tsc.PerformLayout()
        Me.tsSnap.ResumeLayout(False)
        Me.tsSnap.PerformLayout()
        Me.spcMain.Panel1.ResumeLayout(False)
        Me.spcMain.Panel2.ResumeLayout(False)
        Me.spcMain.ResumeLayout(False)
        CType(Me.picCanvas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsMeasure.ResumeLayout(False)
        Me.tsMeasure.PerformLayout()
        Me.tsObjects.ResumeLayout(False)
        Me.tsObjects.PerformLayout()
        Me.tsModify.ResumeLayout(False)
        Me.tsModify.PerformLayout()
        Me.mnu.ResumeLayout(False)
        Me.mnu.PerformLayout()
        Me.tsStandard.ResumeLayout(False)
        Me.tsStandard.PerformLayout()
        Me.tsNavigation.ResumeLayout(False)
        Me.tsNavigation.PerformLayout()
        Me.tsMousePos.ResumeLayout(False)
        Me.tsMousePos.PerformLayout()
        Me.tsZoomPercent.ResumeLayout(False)
        Me.tsZoomPercent.PerformLayout()
        Me.tsGrouping.ResumeLayout(False)
        Me.tsGrouping.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
