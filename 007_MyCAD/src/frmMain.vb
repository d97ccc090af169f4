' Declares the fields of the main window: the menus, tool strips, buttons, text boxes, splitters,
' property grid, picture box, label and list box that make up its interface, plus a few private
' fields for state and helper objects. Every control field is Friend WithEvents, so event handlers
' in the class can bind to it through Handles clauses, and code elsewhere in the same assembly can
' reach it by name. The Imports let code in this class use members of the project's helper
' namespaces and the System.Math functions without qualifying them.
Imports ToolStripHandler
Imports System.Math
Imports RecentFiles
Imports Buffer
Imports UndoRedo
Imports Geometry
Imports GraphicsHandler
Imports NumberBox

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Typed as the IContainer interface, so any container implementation can be assigned; it stays
    ''' Nothing until something assigns it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend gives code in the same assembly direct access to this control, and WithEvents lets
    ''' Handles clauses attach to its events.
    ''' </summary>
    Friend WithEvents lblCom As System.Windows.Forms.Label
    Friend WithEvents lstPrompt As System.Windows.Forms.ListBox
    ''' <summary>
    ''' A Splitter resizes the docked control next to it in the docking order, so the order in which
    ''' these controls are docked decides what each one resizes.
    ''' </summary>
    Friend WithEvents spltCanvasPrompt As System.Windows.Forms.Splitter
    Friend WithEvents spltPromptCom As System.Windows.Forms.Splitter
    ''' <summary>
    ''' A ToolStripContainer supplies panels along each edge where tool strips can be docked and
    ''' moved by the user.
    ''' </summary>
    Friend WithEvents tsc As System.Windows.Forms.ToolStripContainer
    Friend WithEvents tsObjects As System.Windows.Forms.ToolStrip
    Friend WithEvents tsSnap As System.Windows.Forms.ToolStrip
    ''' <summary>
    ''' A ToolStripButton carries its own Checked state, so a button can show an on or off setting
    ''' without a separate flag.
    ''' </summary>
    Friend WithEvents tsbSnap As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSnapSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbSnapEnd As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSnapMid As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSnapCenter As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbPoint As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbLine As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbArc As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbCircle As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsStandard As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbStandardSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbCut As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbCopyClipboard As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbPaste As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbStandardSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnu As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewToolbars As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditUndo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditRedo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDraw As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuModify As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsModify As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbMove As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbRotate As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbScale As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbMirror As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbModifySep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbTrim As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbExtend As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbOffset As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbBreak As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbErase As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbFillet As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbModifySep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbEllipse As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbRectangle As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuDrawPoint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDrawLine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDrawRectangle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDrawSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuDrawArc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDrawCircle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDrawEllipse As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuModifyMove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileExportDXF As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileSep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFileImportHPGL As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileExportHPGL As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbSnapSep3 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' Text in a ToolStripTextBox is a plain String, so nothing at this level limits it to numbers.
    ''' </summary>
    Friend WithEvents tstbSnapAngle As System.Windows.Forms.ToolStripTextBox
    ''' <summary>
    ''' The text box above and this button are separate controls with separate events, so a change
    ''' to either reaches code through a different handler.
    ''' </summary>
    Friend WithEvents tsbSnapAngle As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSnapSep4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsZoomPercent As System.Windows.Forms.ToolStrip
    ''' <summary>
    ''' A ToolStripComboBox reports either a picked list item or typed text, depending on its
    ''' DropDownStyle, so a handler may see both kinds of input.
    ''' </summary>
    Friend WithEvents tscbZoomPercent As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tsbPolygon As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuDrawPolygon As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbSnapSep5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbSnapObjectExtension As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSnapPointExtension As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSnapSep6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbSnapRadiusAroundPoint As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' As with the angle box, the text here is a free string until some code converts it.
    ''' </summary>
    Friend WithEvents tstbSnapRadiusAroundPoint As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents mnuToolsObjectSnap As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuToolsObjectSnapEnabled As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsObjectSnapSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuToolsObjectSnapObjectPoints As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsObjectSnapEnd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsObjectSnapMid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsObjectSnapObjectSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuToolsObjectSnapCenter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsObjectSnapQuadrant As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsObjectSnapObjectSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuToolsObjectSnapNearest As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsObjectSnapIntersectionPoints As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsObjectSnapIntersection As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsObjectSnapIntersectionSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuToolsObjectSnapPerpendicular As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsObjectSnapAngle As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' This text box sits inside the Tools menu, apart from the angle box on the snap tool strip,
    ''' so each control raises its own events.
    ''' </summary>
    Friend WithEvents mnutbToolsObjectSnapAngle As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents mnuToolsObjectSnapIntersectionSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuToolsObjectSnapTangent As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsObjectSnapRelativePoints As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsObjectSnapParallel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsObjectSnapRelativeSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuToolsObjectSnapObjectExtension As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsObjectSnapRelativeSep2 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' A ToolStripSplitButton raises ButtonClick for its main part and DropDownItemClicked for
    ''' entries in its list, so a plain click and a pick from the list arrive at different handlers.
    ''' </summary>
    Friend WithEvents tssbUndo As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents tssbRedo As System.Windows.Forms.ToolStripSplitButton
    ''' <summary>
    ''' A SplitContainer holds two panels with a movable divider between them, so controls placed in
    ''' either panel resize as the divider moves.
    ''' </summary>
    Friend WithEvents spcMain As System.Windows.Forms.SplitContainer
    ''' <summary>
    ''' A PropertyGrid reads the public properties of the object given as its SelectedObject and
    ''' writes edits straight back to that object.
    ''' </summary>
    Friend WithEvents pgrd As System.Windows.Forms.PropertyGrid
    ''' <summary>
    ''' A PictureBox raises Paint and mouse events, so drawing and pointer input can both be handled
    ''' through this one control.
    ''' </summary>
    Friend WithEvents picCanvas As System.Windows.Forms.PictureBox
    Friend WithEvents mnuViewPropGrid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblSelectedObject As System.Windows.Forms.Label
    Friend WithEvents mnuFileProperties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileSep5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbGrip As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuModifyGrip As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbPolarArray As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuModifyPolarArray As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PathArrayToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton

    ''' <summary>
    ''' WithEvents means that assigning a new instance detaches handlers from the old one and
    ''' attaches them to the new one; while the field is Nothing, none of its events reach this
    ''' form.
    ''' </summary>
    Private WithEvents mMainClass As clsMain

    ''' <summary>
    ''' Until assigned, this String is Nothing.
    ''' </summary>
    Private mstrCom As String

    ''' <summary>
    ''' The type is written in full because the imported namespace and the type inside it share the
    ''' same name.
    ''' </summary>
    Private WithEvents mToolStripHandler As ToolStripHandler.ToolStripHandler

    ''' <summary>
    ''' Until first assigned, it holds the default value of its type: Nothing for a class, or zeroed
    ''' fields for a structure.
    ''' </summary>
    Private mpntLastMouseMove As Point

    ''' <summary>
    ''' This form reference stays Nothing until an instance is assigned to it.
    ''' </summary>
    Private mfrmSplash As frmSplash

End Class
