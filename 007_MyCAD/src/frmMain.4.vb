' Builds the main CAD window and sends its File, Edit, View, Draw, Modify and Tools menu clicks
' into the command pipeline. Most menu handlers either pass a command name to ExecuteCommand or
' call the matching toolbar button's click handler, so a menu item and its toolbar button take the
' same path. The constructor must run in this order: components, then toolbars, then the clsMain
' instance with its graphics handler, then snap settings and event wiring, then display options,
' and finally the "New" command. The object snap menu items can sit in the Tools menu or in a
' context menu. mblnSnapMenuItemsAreInContextMenu records where they are now, and it decides
' whether a click changes the temporary snap or the persistent snap settings.
#Region " Option Statements "
Option Strict Off
Option Explicit On
#End Region

#Region " Imports "
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.ComponentModel
Imports GraphicsHandler.GraphicsHandler
Imports MyCollections
Imports ToolStripHandler


#End Region

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Me[property] "


    'Value of Prompt variable increments
    Private mstrPrompt As String = "Command"
    'Used to track CommandHistory location
    Private mintCommandHistoryLocation As Integer = -1

    Private mblnDisable_tscbZoomPercent_SelectedIndexChanged_Code As Boolean = False

#Region " Snap Helpers "
    'On menus used in the Context menu (not normally there), add them to the context menu
    Private mblnSnapMenuItemsAreInContextMenu As Boolean = False
#End Region


#End Region

#Region " frmMain_New / Create and Load "

    ''' <summary>
    ''' The canvas, clsMain and its handlers must exist before any menu or toolbar event can be
    ''' handled. That is why the command "New" runs only as the last step, after every handler and
    ''' setting is in place.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' 0) Show the splash screen.
        If My.Settings.ShowSplashScreen Then
            mfrmSplash = New frmSplash(False)
            mfrmSplash.Show()
            ' DoEvents lets the splash form paint before the slower InitializeComponent call
            ' blocks the UI thread.
            Application.DoEvents()
        End If
        ' 0) Initialize the components
        InitializeComponent()
        'Load user settings from previous session
        If My.Settings.UpgradeSettings Then
            ' Upgrade brings the saved user settings from an earlier install into the current
            ' settings store. The flag is then cleared, so the migration happens once and not on
            ' every start.
            My.Settings.Upgrade()
            My.Settings.UpgradeSettings = False
        End If

#Region " Initialize variables "
        ' 1.1) Need to get the toolbars done. 
        mToolStripHandler = New ToolStripHandler.ToolStripHandler(tsc, Me.mnuViewToolbars, ToolStripHandler.HandlerState.ToolBars)

        ' 1.2) New Class instance that contains data and handles all drawing. Pass a new GH.
        'Create a new CAD object class
        mMainClass = New clsMain(New GraphicsHandler.GraphicsHandler(picCanvas, 5))
        'Set the smoothing mode
        mMainClass.GraphicsHandler.SmoothingMode = CType(IIf(My.Settings.AntiAlias, Drawing2D.SmoothingMode.AntiAlias, Drawing2D.SmoothingMode.None), Drawing2D.SmoothingMode)

        ' 1.3) Register the events for zoompercentchange
        AddHandler mMainClass.ZP.ZoomPercentChanged, AddressOf Me.ZoomPercentChanged
        ' 1.5 initialize the snap settings; make sure they look right in the menus when displayed for first time
        mMainClass.ObjectSnapHandler.SnapTo.AngleSetting = New Geometry.Angle(My.Settings.SnapAngleDegrees, Geometry.Angle.AngleMeasurements.Degrees, False)
        ' The text box shows the saved snap angle in degrees with a degree sign. For example, a
        ' SnapAngleDegrees of 15 shows as "15°".
        tstbSnapAngle.Text = CStr(mMainClass.ObjectSnapHandler.SnapTo.AngleSetting.Degrees) & "°"
        ' The radius setting is copied straight from My.Settings, and the text box beside it shows
        ' the same value. The menus therefore match the handler the first time they open.
        mMainClass.ObjectSnapHandler.SnapTo.RadiusAroundPointSetting = My.Settings.RadiusAroundPoint
        tstbSnapRadiusAroundPoint.Text = CStr(mMainClass.ObjectSnapHandler.SnapTo.RadiusAroundPointSetting)
        '# make sure the menu item, button, and toolbox item all march
        ToolStripHandler.ToolStripHandler.GetToggleStates(tsSnap, "")

        '# register events for temporary snaps
        AddHandler mMainClass.ObjectSnapHandler.StartedUsingTemporarySnapTo, AddressOf ObjectSnapHandler_StartedUsingTemporarySnapTo
        ' The temporary snap start and stop events let the form react when a one-off snap begins
        ' or ends.
        AddHandler mMainClass.ObjectSnapHandler.StoppedUsingTemporarySnapTo, AddressOf ObjectSnapHandler_StoppedUsingTemporarySnapTo
#End Region
#Region " Display Options "
        ' 2) Turn off Com Info if not displayed in saved settings.
        If Not My.Settings.ShowComInfo Then
            ' PerformClick raises the same Click handler the user would trigger. That handler then
            ' sets tt.Active and writes ShowComInfo, so the tooltip, the menu check and the saved
            ' setting stay in step.
            mnuViewCommandInfo.PerformClick()
        End If
        ' 3) Turn off Prop Grid if not displayed in saved settings.
        If Not My.Settings.ShowPropGrid Then
            ' This goes through mnuViewPropGrid_Click for the same reason. That handler collapses
            ' spcMain.Panel2 and stores ShowPropGrid.
            mnuViewPropGrid.PerformClick()
        End If
#End Region

        ' 4) Fire "New" to start.
        ExecuteCommand("New", Nothing)


    End Sub

#End Region

#Region " Delegated Menu Methods "
#Region " File Menu "
    Private Sub mnuFile_DropDownOpening(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFile.DropDownOpening
        ' Properties can only be shown for a drawing that has a file name. An empty FileName, as
        ' for an unsaved drawing, disables the item.
        mnuFileProperties.Enabled = mMainClass.FileName <> ""
        ' Recent Files is greyed out while it has no entries, so it never opens as an empty
        ' submenu.
        mnuFileRecentFiles.Enabled = mnuFileRecentFiles.DropDownItems.Count <> 0
    End Sub
    Private Sub mnuFileNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFileNew.Click
        ExecuteCommand("New", Nothing)
    End Sub
    Private Sub mnuFileOpen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFileOpen.Click
        ExecuteCommand("Open", Nothing)
    End Sub
    Private Sub mnuFileSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFileSave.Click
        ExecuteCommand("Save", Nothing)
    End Sub
    Private Sub mnuFileSaveAs_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFileSaveAs.Click
        ExecuteCommand("SaveAs", Nothing)
    End Sub
    Private Sub mnuFileImportMyCAD_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFileImportMyCAD.Click
        ExecuteCommand("MyCADIn", Nothing)
    End Sub
    Private Sub mnuFileImportDXF_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFileImportDXF.Click
        ExecuteCommand("DXFIn", Nothing)
    End Sub
    Private Sub mnuFileImportHPGL_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFileImportHPGL.Click
        ExecuteCommand("HPGLIn", Nothing)
    End Sub
    Private Sub mnuFileExportDXF_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFileExportDXF.Click
        ExecuteCommand("DXFOut", Nothing)
    End Sub
    Private Sub mnuFileExportHPGL_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFileExportHPGL.Click
        ExecuteCommand("HPGLOut", Nothing)
    End Sub
    Private Sub mnuFileProperties_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFileProperties.Click
        ' The file name is handed to the Shell helper, which is only reachable when FileName is
        ' non-empty because of the DropDownOpening check.
        Shell.Shell.ShowProperties(mMainClass.FileName)
    End Sub
    Private Sub mnuFileExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFileExit.Click
        Me.Close()
    End Sub
#End Region

#Region " Edit Menu "
    Private Sub mnuEdit_DropDownOpening(ByVal sender As Object, ByVal e As EventArgs) Handles mnuEdit.DropDownOpening
        ' The tooltip names the action that Undo would reverse, taken from the next undo item's
        ' Description. When there is nothing to undo it falls back to the plain word.
        If Me.mMainClass.UndoRedo.CanUndo Then
            mnuEditUndo.ToolTipText = "Undo '" & Me.mMainClass.UndoRedo.NextUndoItem.Description & "'"
        Else
            mnuEditUndo.ToolTipText = "Undo"
        End If
        mnuEditUndo.Enabled = Me.mMainClass.UndoRedo.CanUndo
        ' Redo uses the same pattern, with NextRedoItem read only when CanRedo is true.
        If Me.mMainClass.UndoRedo.CanRedo Then
            mnuEditRedo.ToolTipText = "Redo '" & Me.mMainClass.UndoRedo.NextRedoItem.Description & "'"
        Else
            mnuEditRedo.ToolTipText = "Redo"
        End If
        mnuEditRedo.Enabled = Me.mMainClass.UndoRedo.CanRedo
    End Sub
    Private Sub mnuEditUndo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuEditUndo.Click
        ExecuteCommand("Undo", Nothing)
    End Sub
    Private Sub mnuEditRedo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuEditRedo.Click
        ExecuteCommand("Redo", Nothing)
    End Sub
    Private Sub mnuEditCut_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuEditCut.Click
        ' Edit menu items reuse the toolbar handlers and pass Nothing as the event args. Those
        ' handlers must therefore not read e.
        tsbCut_Click(Me, Nothing)
    End Sub
    Private Sub mnuEditCopy_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuEditCopy.Click
        tsbCopyClipboard_Click(Me, Nothing)
    End Sub
    Private Sub mnuEditPaste_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuEditPaste.Click
        tsbPaste_Click(Me, Nothing)
    End Sub
    Private Sub mnuEditGroup_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuEditGroup.Click
        tsbGroup_Click(Me, Nothing)
    End Sub
    Private Sub mnuEditUngroup_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuEditUngroup.Click
        tsbUngroup_Click(Me, Nothing)
    End Sub
    Private Sub mnuEditUngroupAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuEditUngroupAll.Click
        tsbUngroupAll_Click(Me, Nothing)
    End Sub
#End Region

#Region " View Menu "
    Private Sub mnuViewPan_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuViewPan.Click
        ExecuteCommand("Pan", Nothing)
    End Sub
    Private Sub mnuViewZoomIn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuViewZoomIn.Click
        ' The zoom items pass a new EventArgs rather than Nothing, so the toolbar zoom handlers
        ' get a non-null argument.
        tsbZoomIn_Click(Me, New EventArgs)
    End Sub
    Private Sub mnuViewZoomOut_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuViewZoomOut.Click
        tsbZoomOut_Click(Me, New EventArgs)
    End Sub
    Private Sub mnuViewZoomWindow_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuViewZoomWindow.Click
        tsbZoomWindow_Click(Me, New EventArgs)
    End Sub
    Private Sub mnuViewZoomExtents_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuViewZoomExtents.Click
        tsbZoomExtents_Click(Me, New EventArgs)
    End Sub
    Private Sub mnuViewCommandHistory_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuViewCommandHistory.Click
        ' The command history viewer opens by calling the prompt list's double-click handler with
        ' Nothing as its MouseEventArgs. That handler must cope with a null e.
        Me.lstPrompt_MouseDoubleClick(Me, Nothing)
    End Sub
    Private Sub mnuViewCommandInfo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuViewCommandInfo.Click
        'Turn on or off the Command Info
        tt.Active = mnuViewCommandInfo.Checked
        ' The saved setting follows tt.Active, which has just been set from the menu check. Both
        ' stay the same after the next start.
        My.Settings.ShowComInfo = tt.Active
        ' IIf returns Object, and the concatenation compiles here because Option Strict is Off.
        Say("*Command Info ToolTip " & IIf(mnuViewCommandInfo.Checked, "Visible", "Hidden"))
    End Sub
    Private Sub mnuViewPropGrid_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuViewPropGrid.Click
        'Turn on or off the Prop Grid
        spcMain.Panel2Collapsed = Not mnuViewPropGrid.Checked
        My.Settings.ShowPropGrid = mnuViewPropGrid.Checked
        Say("*Object Property Grid " & IIf(mnuViewPropGrid.Checked, "Visible", "Hidden"))
    End Sub
#End Region

#Region " Draw Menu "
    Private Sub mnuDraw_DropDownOpening(ByVal sender As Object, ByVal e As EventArgs) Handles mnuDraw.DropDownOpening
        With mnuDraw.DropDownItems
            ' The Contains checks make these items get appended only once. Later openings of the
            ' menu then leave them where they are instead of re-adding them.
            If Not .Contains(mnuDrawLineBT) Then .Add(mnuDrawLineBT)
            If Not .Contains(mnuDrawCircleBT) Then .Add(mnuDrawCircleBT)
        End With
    End Sub
    Private Sub mnuDraw_DropDownItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles mnuDraw.DropDownItemClicked
        ' Only items whose Tag holds a command name start a command. Under Option Strict Off a
        ' Nothing Tag compares equal to "", so untagged items such as submenu headers do nothing.
        If e.ClickedItem.Tag <> "" Then ExecuteCommand(CStr(e.ClickedItem.Tag), Nothing)
    End Sub
    Private Sub mnuDrawLineBT_PT_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuDrawLineBT_PT.Click
        StartByTangent("Line", ComByTangent.LineByPointTangentType)
    End Sub
    Private Sub mnuDrawCircleBT_TTR_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuDrawCircleBT_TTR.Click
        StartByTangent("Circle", ComByTangent.CircleByTangentTangentRadiusType)
    End Sub
    ''' <summary>
    ''' The tangent commands start by running "BT". Only if ExecuteCommand reports success are the
    ''' object type and then the tangent type fed to ComIn, in that order, as answers to the
    ''' command's prompts. For example, Line by point-tangent sends "Line" and then
    ''' ComByTangent.LineByPointTangentType.
    ''' </summary>
    Private Sub StartByTangent(ByVal ObjectType As String, ByVal TangentType As String)
        If ExecuteCommand("BT", Nothing) Then
            mMainClass.ComIn(ObjectType)
            mMainClass.ComIn(TangentType)
        End If
    End Sub
#End Region

#Region " Modify Menu "
    Private Sub mnuModify_DropDownItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles mnuModify.DropDownItemClicked
        ' Modify items use the same Tag-as-command-name rule as the Draw menu.
        If e.ClickedItem.Tag <> "" Then ExecuteCommand(CStr(e.ClickedItem.Tag), Nothing)
    End Sub
#End Region

#Region " Tools Menu "
    Private Sub mnuToolsObjectSnap_DropDownOpening(ByVal sender As Object, ByVal e As EventArgs) Handles mnuToolsObjectSnap.DropDownOpening
        'Ensure the temporary snap helpers are in all 3 places
        MakeSureSnapHelpersAreInToolsMenu()

        ' Setting Owner takes an item out of the strip that held it and adds it to the new one.
        ' So these pull the items back out of the context menu, and their order sets the order at
        ' the end of the Tools menu.
        If mblnSnapMenuItemsAreInContextMenu Then
            'Move menu items back to the Tool Menu
            mnuToolsObjectSnapObjectPoints.Owner = mnuToolsObjectSnap.DropDown
            mnuToolsObjectSnapIntersectionPoints.Owner = mnuToolsObjectSnap.DropDown
            mnuToolsObjectSnapRelativePoints.Owner = mnuToolsObjectSnap.DropDown
            mnuToolsObjectSnapSep2.Owner = mnuToolsObjectSnap.DropDown
            mnuToolsObjectSnapHelpers.Owner = mnuToolsObjectSnap.DropDown

            ' Whenever the snap items return to the Tools menu, these three items are set to
            ' enabled again.
            mnuToolsObjectSnapSnapPointExtension.Enabled = True
            mnuToolsObjectSnapRadiusAroundSnapPoint.Enabled = True
            mnutbToolsObjectSnapRadiusAroundSnapPoint.Enabled = True

            SetSnapMenuItemCheckOnClick(mnuToolsObjectSnap, True)

            ' The flag is cleared only after the items have moved. SetSnapMenuItemChecks below
            ' then reads the persistent SnapTo instead of a temporary one.
            mblnSnapMenuItemsAreInContextMenu = False
        End If

        'set the check on some of the toolbars
        mnuToolsObjectSnapEnabled.Checked = Me.mMainClass.ObjectSnapHandler.SnapEnabled
        SetSnapMenuItemChecks()

    End Sub
    Private Sub MakeSureSnapHelpersAreInToolsMenu()
        Dim mnuSnapHelpers As ToolStripMenuItem
        mnuSnapHelpers = mnuToolsObjectSnapHelpers
        ' The helpers are inserted only while the submenu is empty, so opening the menu again does
        ' not add a second copy.
        If mnuSnapHelpers.DropDownItems.Count = 0 Then
            InsertSnapHelpersIntoDropDownItems(mnuSnapHelpers.DropDown)
        End If
    End Sub
    Private Sub SetSnapMenuItemChecks()
        'Set the checks on the snap menu items in all 3 places 
        Dim SnapTo_ As Geometry.Objects.Handlers.Snap.SnapTo
        ' There are three cases. In the context menu during a temporary snap, the checks show the
        ' temporary SnapTo. In the context menu with no temporary snap, they show a newly
        ' constructed SnapTo. In the Tools menu, they show the persistent settings.
        If mblnSnapMenuItemsAreInContextMenu Then
            If mMainClass.ObjectSnapHandler.UsingTemporarySnapTo Then
                SnapTo_ = mMainClass.ObjectSnapHandler.TemporarySnapTo
            Else
                SnapTo_ = New Geometry.Objects.Handlers.Snap.SnapTo
            End If
        Else
            SnapTo_ = Me.mMainClass.ObjectSnapHandler.SnapTo
        End If

        ' Each Checked value is read from SnapTo_.Type for its own snap type, so every item
        ' reflects whichever SnapTo was chosen above.
        mnuToolsObjectSnapEnd.Checked = SnapTo_.Type(Geometry.Objects.Handlers.Snap.SnapTypes.Endpoint)
        mnuToolsObjectSnapMid.Checked = SnapTo_.Type(Geometry.Objects.Handlers.Snap.SnapTypes.Midpoint)
        mnuToolsObjectSnapCenter.Checked = SnapTo_.Type(Geometry.Objects.Handlers.Snap.SnapTypes.Center)
        mnuToolsObjectSnapQuadrant.Checked = SnapTo_.Type(Geometry.Objects.Handlers.Snap.SnapTypes.Quadrant)
        mnuToolsObjectSnapNearest.Checked = SnapTo_.Type(Geometry.Objects.Handlers.Snap.SnapTypes.Nearest)

        mnuToolsObjectSnapIntersection.Checked = SnapTo_.Type(Geometry.Objects.Handlers.Snap.SnapTypes.Intersection)
        mnuToolsObjectSnapPerpendicular.Checked = SnapTo_.Type(Geometry.Objects.Handlers.Snap.SnapTypes.Perpendicular)
        mnuToolsObjectSnapAngle.Checked = SnapTo_.Type(Geometry.Objects.Handlers.Snap.SnapTypes.Angle)
        mnuToolsObjectSnapTangent.Checked = SnapTo_.Type(Geometry.Objects.Handlers.Snap.SnapTypes.Tangent)
        mnuToolsObjectSnapParallel.Checked = SnapTo_.Type(Geometry.Objects.Handlers.Snap.SnapTypes.Parallel)

        mnuToolsObjectSnapObjectExtension.Checked = SnapTo_.Type(Geometry.Objects.Handlers.Snap.SnapTypes.ObjectExtension)
        mnuToolsObjectSnapSnapPointExtension.Checked = SnapTo_.Type(Geometry.Objects.Handlers.Snap.SnapTypes.SnapPointExtension)

        mnuToolsObjectSnapRadiusAroundSnapPoint.Checked = SnapTo_.Type(Geometry.Objects.Handlers.Snap.SnapTypes.RadiusAroundSnapPoint)
    End Sub

    Private Sub mnuToolsObjectSnapIntersectionPoints_DropDownOpening(ByVal sender As Object, ByVal e As EventArgs) Handles mnuToolsObjectSnapIntersectionPoints.DropDownOpening
        ' AndAlso skips the UsingTemporarySnapTo call when the items are in the Tools menu. The
        ' persistent angle is shown there even while a temporary snap is active.
        Dim UsingOnTheFly As Boolean = mblnSnapMenuItemsAreInContextMenu AndAlso mMainClass.ObjectSnapHandler.UsingTemporarySnapTo()

        ' The angle box shows the temporary snap's angle only in the context menu during a
        ' temporary snap; otherwise it shows the persistent angle. Both are given in degrees with
        ' a degree sign.
        mnutbToolsObjectSnapAngle.Text = CStr(If(UsingOnTheFly, mMainClass.ObjectSnapHandler.TemporarySnapTo.AngleSetting.Degrees, mMainClass.ObjectSnapHandler.SnapTo.AngleSetting.Degrees)) & "°"
    End Sub
    Private Sub mnuToolsObjectSnapRelativePoints_DropDownOpening(ByVal sender As Object, ByVal e As EventArgs) Handles mnuToolsObjectSnapRelativePoints.DropDownOpening
        Dim UsingOnTheFly As Boolean = mblnSnapMenuItemsAreInContextMenu AndAlso mMainClass.ObjectSnapHandler.UsingTemporarySnapTo()

        ' The radius box follows the same choice between the temporary and persistent SnapTo as
        ' the angle box.
        mnutbToolsObjectSnapRadiusAroundSnapPoint.Text = CStr(If(UsingOnTheFly, mMainClass.ObjectSnapHandler.TemporarySnapTo.RadiusAroundPointSetting, mMainClass.ObjectSnapHandler.SnapTo.RadiusAroundPointSetting))
    End Sub

    Private Sub mnuToolsObjectSnapEnabled_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuToolsObjectSnapEnabled.Click
        'Just toggle the snap button
        tsbSnap.PerformClick()
    End Sub
    Private Sub mnuToolsObjectSnapEnd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuToolsObjectSnapEnd.Click
        'Nothing Changes in the handler, so just perform the click for each
        If mblnSnapMenuItemsAreInContextMenu Then
            ' In the context menu the click sets a one-off endpoint snap on the handler. It does
            ' not touch the persistent toolbar setting.
            mMainClass.ObjectSnapHandler.SetTemporarySnapPoint(Geometry.Objects.Handlers.Snap.SnapTypes.Endpoint, False, True)
        Else
            ' From the Tools menu the toolbar button is clicked instead. The button's own handler
            ' then updates the persistent snap and the button state together.
            tsbSnapEnd.PerformClick()
        End If
    End Sub

    Private Sub mnuToolsObjectSnapMid_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuToolsObjectSnapMid.Click
        'Nothing Changes in the handler, so just perform the click for each
        If mblnSnapMenuItemsAreInContextMenu Then
            ' The midpoint item follows the endpoint rule: a temporary snap from the context menu,
            ' the toolbar button otherwise.
            mMainClass.ObjectSnapHandler.SetTemporarySnapPoint(Geometry.Objects.Handlers.Snap.SnapTypes.Midpoint, False, True)
        Else
            tsbSnapMid.PerformClick()
        End If
    End Sub
    Private Sub mnuToolsObjectSnapCenter_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuToolsObjectSnapCenter.Click
        'Nothing Changes in the handler, so just perform the click for each
        If mblnSnapMenuItemsAreInContextMenu Then
            ' The center item follows the endpoint rule: a temporary snap from the context menu,
            ' the toolbar button otherwise.
            mMainClass.ObjectSnapHandler.SetTemporarySnapPoint(Geometry.Objects.Handlers.Snap.SnapTypes.Center, False, True)
        Else
            tsbSnapCenter.PerformClick()
        End If
    End Sub
    Private Sub mnuToolsObjectSnapQuadrant_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuToolsObjectSnapQuadrant.Click
        'Nothing Changes in the handler, so just perform the click for each
        If mblnSnapMenuItemsAreInContextMenu Then
            ' The quadrant item follows the endpoint rule: a temporary snap from the context menu,
            ' the toolbar button otherwise.
            mMainClass.ObjectSnapHandler.SetTemporarySnapPoint(Geometry.Objects.Handlers.Snap.SnapTypes.Quadrant, False, True)
        Else
            tsbSnapQuadrant.PerformClick()
        End If
    End Sub

#End Region

#End Region

#Region " Designer Code "

#End Region


#Region " snaps: menus,buttons,items "

#End Region


End Class
