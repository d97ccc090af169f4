' Runs the main CAD window: menus, toolbar buttons, the shift+right-click snap menu, the hidden
' command textbox and the canvas mouse events all end up as text commands passed to
' mMainClass.ComIn, or as direct calls on mMainClass and its ObjectSnapHandler. Keystrokes build
' the command in mstrCom, and mstrPrompt holds the last prompt raised by mMainClass;
' UpdateCommandLine shows both. mblnSnapMenuItemsAreInContextMenu is shared by the snap handlers.
' While it is True, clicks set a one-off temporary snap; while it is False, they change the
' persistent snap settings through the toolbar. mintCommandHistoryLocation is the cursor for the
' Up/Down history keys.
Option Explicit On

Imports GraphicsHandler
Imports Geometry
Imports ToolStripHandler
Imports General
Imports Geometry.Objects.Handlers.Snap

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Form"

#Region "Snap Menu Procedures"

    ''' <summary>
    ''' When ShowSnapCMS has moved the snap items into the context menu, a click picks a one-off
    ''' temporary snap of this type. Otherwise it clicks the matching toolbar button, so the
    ''' persistent setting and the button's state change together. The handlers below follow the
    ''' same pattern.
    ''' </summary>
    Private Sub mnuToolsObjectSnapNearest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsObjectSnapNearest.Click
        If mblnSnapMenuItemsAreInContextMenu = True Then
            mMainClass.ObjectSnapHandler.SetTemporarySnapPoint(SnapTypes.Nearest, False, True)
        Else
            tsbSnapNearest.PerformClick()
        End If
    End Sub

    Private Sub mnuToolsObjectSnapIntersection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsObjectSnapIntersection.Click
        If mblnSnapMenuItemsAreInContextMenu = True Then
            mMainClass.ObjectSnapHandler.SetTemporarySnapPoint(SnapTypes.Intersection, False, True)
        Else
            tsbSnapIntersection.PerformClick()
        End If
    End Sub

    Private Sub mnuToolsObjectSnapPerpendicular_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsObjectSnapPerpendicular.Click
        If mblnSnapMenuItemsAreInContextMenu = True Then
            mMainClass.ObjectSnapHandler.SetTemporarySnapPoint(SnapTypes.Perpendicular, False, True)
        Else
            tsbSnapPerpendicular.PerformClick()
        End If
    End Sub

    Private Sub mnuToolsObjectSnapAngle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsObjectSnapAngle.Click
        If mblnSnapMenuItemsAreInContextMenu = True Then
            mMainClass.ObjectSnapHandler.SetTemporarySnapPoint(SnapTypes.Angle, False, True)
        Else
            tsbSnapAngle.PerformClick()
        End If
    End Sub

    Private Sub mnuToolsObjectSnapTangent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsObjectSnapTangent.Click
        If mblnSnapMenuItemsAreInContextMenu = True Then
            mMainClass.ObjectSnapHandler.SetTemporarySnapPoint(SnapTypes.Tangent, False, True)
        Else
            tsbSnapTangent.PerformClick()
        End If
    End Sub

    Private Sub mnuToolsObjectSnapParallel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsObjectSnapParallel.Click
        If mblnSnapMenuItemsAreInContextMenu = True Then
            mMainClass.ObjectSnapHandler.SetTemporarySnapPoint(SnapTypes.Parallel, False, True)
        Else
            tsbSnapParallel.PerformClick()
        End If
    End Sub

    Private Sub mnuToolsObjectSnapObjectExtension_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsObjectSnapObjectExtension.Click
        If mblnSnapMenuItemsAreInContextMenu = True Then
            mMainClass.ObjectSnapHandler.SetTemporarySnapPoint(SnapTypes.ObjectExtension, False, True)
        Else
            tsbSnapObjectExtension.PerformClick()
        End If
    End Sub

    Private Sub mnuToolsObjectSnapSnapPointExtension_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsObjectSnapSnapPointExtension.Click
        If mblnSnapMenuItemsAreInContextMenu = True Then
            ' This type and RadiusAroundSnapPoint pass True as the second argument of
            ' SetTemporarySnapPoint; every other snap type in this region passes False.
            mMainClass.ObjectSnapHandler.SetTemporarySnapPoint(SnapTypes.SnapPointExtension, True, True)
        Else
            tsbSnapPointExtension.PerformClick()
        End If
    End Sub

    Private Sub mnuToolsObjectSnapRadiusAroundSnapPoint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsObjectSnapRadiusAroundSnapPoint.Click
        If mblnSnapMenuItemsAreInContextMenu = True Then
            mMainClass.ObjectSnapHandler.SetTemporarySnapPoint(SnapTypes.RadiusAroundSnapPoint, True, True)
        Else
            tsbSnapRadiusAroundPoint.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Selecting all makes typing replace the value, and Tag keeps the text as it was so LostFocus
    ''' can put it back if the new entry isn't numeric.
    ''' </summary>
    Private Sub mnutbToolsObjectSnapAngle_Click(sender As Object, e As System.EventArgs) Handles mnutbToolsObjectSnapAngle.Click
        mnutbToolsObjectSnapAngle.SelectAll()
        mnutbToolsObjectSnapAngle.Tag = mnutbToolsObjectSnapAngle.Text
    End Sub

    Private Sub mnutbToolsObjectSnapAngle_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles mnutbToolsObjectSnapAngle.KeyDown
        ' Enter moves focus to the hidden command box, which makes this textbox raise LostFocus
        ' and apply the value.
        If e.KeyCode = Keys.Enter Then
            cmdInput.Focus()
        End If
    End Sub

    Private Sub mnutbToolsObjectSnapAngle_LostFocus(sender As Object, e As System.EventArgs) Handles mnutbToolsObjectSnapAngle.LostFocus
        ' Text that isn't numeric is replaced by the text saved in Tag on the last click, so an
        ' invalid entry such as "abc" leaves the setting untouched.
        If IsNumeric(mnutbToolsObjectSnapAngle.Text) = False Then
            mnutbToolsObjectSnapAngle.Text = CStr(mnutbToolsObjectSnapAngle.Tag)
        Else
            ' Applies the angle to the snap settings, then writes it back with a degree sign
            ' appended.
            Dim datAngle As Angle = Angle.D(CDec(mnutbToolsObjectSnapAngle.Text), False)
            datAngle.Simplify(True)

            If mblnSnapMenuItemsAreInContextMenu = True Then
                ' No temporary snap may exist yet, so one of type None is created first to give
                ' the angle somewhere to be stored.
                If mMainClass.ObjectSnapHandler.TemporarySnapTo Is Nothing Then
                    mMainClass.ObjectSnapHandler.SetTemporarySnapPoint(SnapTypes.None, False, False)
                End If
                mMainClass.ObjectSnapHandler.TemporarySnapTo.AngleSetting = datAngle
            Else
                ' In toolbar mode the persistent SnapTo gets the angle, and the toolbar's angle
                ' box is updated to show the same text.
                mMainClass.ObjectSnapHandler.SnapTo.AngleSetting = datAngle
                tstbSnapAngle.Text = CStr(datAngle.Degrees) & "°"
            End If

            mnutbToolsObjectSnapAngle.Text = CStr(datAngle.Degrees) & "°"
        End If

    End Sub

    Private Sub mnutbToolsObjectSnapRadiusAroundSnapPoint_Click(sender As Object, e As System.EventArgs) Handles mnutbToolsObjectSnapRadiusAroundSnapPoint.Click
        mnutbToolsObjectSnapRadiusAroundSnapPoint.SelectAll()
        mnutbToolsObjectSnapRadiusAroundSnapPoint.Tag = mnutbToolsObjectSnapRadiusAroundSnapPoint.Text
    End Sub

    Private Sub mnutbToolsObjectSnapRadiusAroundSnapPoint_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles mnutbToolsObjectSnapRadiusAroundSnapPoint.KeyDown
        If e.KeyCode = Keys.Enter Then
            cmdInput.Focus()
        End If
    End Sub

    Private Sub mnutbToolsObjectSnapRadiusAroundSnapPoint_LostFocus(sender As Object, e As System.EventArgs) Handles mnutbToolsObjectSnapRadiusAroundSnapPoint.LostFocus
        ' Text that isn't numeric is replaced by the text saved in Tag on the last click.
        If IsNumeric(mnutbToolsObjectSnapRadiusAroundSnapPoint.Text) = False Then
            mnutbToolsObjectSnapRadiusAroundSnapPoint.Text = CStr(mnutbToolsObjectSnapRadiusAroundSnapPoint.Tag)
        Else

            If mblnSnapMenuItemsAreInContextMenu = True Then
                ' The radius is written as typed, with no unit suffix. The toolbar box below
                ' copies the raw text, so it stays numeric.
                mMainClass.ObjectSnapHandler.TemporarySnapTo.RadiusAroundPointSetting = CDec(mnutbToolsObjectSnapRadiusAroundSnapPoint.Text)
            Else
                mMainClass.ObjectSnapHandler.SnapTo.RadiusAroundPointSetting = CDec(mnutbToolsObjectSnapRadiusAroundSnapPoint.Text)
                tstbSnapRadiusAroundPoint.Text = mnutbToolsObjectSnapRadiusAroundSnapPoint.Text
            End If
        End If
    End Sub

#End Region

#Region "Menu Procedures"

    ''' <summary>
    ''' Items in the helper and measure drop-downs carry their command name in Tag, and
    ''' ExecuteCommand runs it.
    ''' </summary>
    Private Sub mnuToolsObjectSnapHelpers_DropDownItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles mnuToolsObjectSnapHelpers.DropDownItemClicked
        ExecuteCommand(CStr(e.ClickedItem.Tag))
    End Sub

    Private Sub mnuToolsMeasure_DropDownItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles mnuToolsMeasure.DropDownItemClicked
        ExecuteCommand(CStr(e.ClickedItem.Tag))
    End Sub

    Private Sub mnuOptionsCalibrateZoomPercentage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuOptionsCalibrateZoomPercentage.Click
        ExecuteCommand("CalibrateZoomPercent")
    End Sub

    Private Sub mnuToolsOptions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuToolsOptions.Click
        ExecuteCommand("Options")
    End Sub

    Private Sub mnuHelpCommandList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHelpCommandList.Click
        ExecuteCommand("ComList")
    End Sub

    Private Sub mnuHelpCommandInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHelpCommandInfo.Click
        ExecuteCommand("ComInfo")
    End Sub

    Private Sub mnuHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpAbout.Click
        ' A form shown with ShowDialog is not disposed when it closes, so Dispose is called once
        ' the dialog returns.
        Dim frmNewAbout As New frmSplash(True)
        frmNewAbout.ShowDialog()
        frmNewAbout.Dispose()
    End Sub

#End Region

#Region "Help Methods"

    '' Used to show a CMS when the snap button is right clicked
    Private Sub ShowSnapCMS(ByVal Location As Point)
        ' A new strip is built on every call; the existing snap menu items are moved into it
        ' rather than copied.
        Dim CMS As New System.Windows.Forms.ContextMenuStrip

        ' First we create a menu just like the snap menu in the main form
        ' by adding a load of items (And adding the items in the "snap" dropdown not ..
        ' ..using the text but make use of the dropdown itself
        SetSnapMenuItemCheckOnClick(mnuToolsObjectSnap, False)
        ' SetSnapMenuItemCheckOnClick(…, False) clears every check and turns off CheckOnClick, so
        ' the checks in this menu come only from SetSnapMenuItemChecks. This item is index 0 and
        ' is disabled when there are no relative objects. SnapCMS_ItemClicked matches on this
        ' exact text, ampersand included.
        CMS.Items.Add("Clear R&elative Objects")
        If mMainClass.ObjectSnapHandler.RelativeObjects.Count = 0 Then
            CMS.Items(0).Enabled = False
        End If
        CMS.Items.Add(New ToolStripSeparator())
        CMS.Items.Add("&None")
        ' None is checked only when a temporary snap is active and its settings include the None
        ' type.
        If mMainClass.ObjectSnapHandler.UsingTemporarySnapTo = True AndAlso mMainClass.ObjectSnapHandler.TemporarySnapTo.Type(SnapTypes.None) = True Then
            DirectCast(CMS.Items(CMS.Items.Count - 1), ToolStripMenuItem).Checked = True
        End If
        CMS.Items.Add(New ToolStripSeparator())
        ' Setting Owner takes each snap menu item out of the Tools menu and adds it to this strip, so
        ' the items leave the Tools menu while this context menu holds them. (Mono's Items.Add
        ' leaves an item in its old strip as well, and it then shows blank here.)
        mnuToolsObjectSnapObjectPoints.Owner = CMS
        mnuToolsObjectSnapIntersectionPoints.Owner = CMS
        mnuToolsObjectSnapRelativePoints.Owner = CMS
        mnuToolsObjectSnapSep2.Owner = CMS
        MakeSureSnapHelpersAreInToolsMenu()
        ' The helpers submenu is moved in the same way as the items above, after
        ' MakeSureSnapHelpersAreInToolsMenu has run.
        mnuToolsObjectSnapHelpers.Owner = CMS
        CMS.Items.Add(New ToolStripSeparator())
        CMS.Items.Add("&Cancel Temporary Snap")
        ' The handler is attached to this new strip only. Moved Tools items still run their own
        ' Click handlers, which read mblnSnapMenuItemsAreInContextMenu.
        AddHandler CMS.ItemClicked, New ToolStripItemClickedEventHandler(AddressOf SnapCMS_ItemClicked)

        If mMainClass.ObjectSnapHandler.UsingTemporarySnapTo = False Then
            ' The cancel item was added last, so Count - 1 is its index. It is disabled when no
            ' temporary snap is in use.
            CMS.Items(CMS.Items.Count - 1).Enabled = False
        End If

        ' Enable/disable menu items for Snap Point on variables in the snapping code (For this behaves slightly differently to menu)
        Dim blnEnableMenuItems As Boolean
        ' The extension and radius-around-point items are enabled only when the temporary snap's
        ' settings bits contain a valid relative-to-snap-point type. Without a temporary snap they
        ' are always disabled.
        If mMainClass.ObjectSnapHandler.UsingTemporarySnapTo = True Then
            blnEnableMenuItems = SnapTo.ContainsValidRelativeToSnapPointType(mMainClass.ObjectSnapHandler.TemporarySnapTo.SettingsBits)
        Else
            blnEnableMenuItems = False
        End If
        With mnuToolsObjectSnapSnapPointExtension
            .Enabled = blnEnableMenuItems
        End With

        With mnuToolsObjectSnapRadiusAroundSnapPoint
            .Enabled = blnEnableMenuItems
        End With

        With mnutbToolsObjectSnapRadiusAroundSnapPoint
            .Enabled = blnEnableMenuItems
        End With

        ' The flag must be True before the menu can be clicked, because the item Click handlers
        ' above read it to choose between temporary and toolbar behaviour.
        mblnSnapMenuItemsAreInContextMenu = True
        SetSnapMenuItemChecks()
        ' Location is in picCanvas client coordinates, taken from the MouseDown event arguments.
        CMS.Show(picCanvas, Location)
    End Sub

    '' Sets check on click for all ToolStripMenuitems in TSMI that cascades (Including those in ToolStripTextboxes) and removes check by changing the text
    Private Sub SetSnapMenuItemCheckOnClick(ByVal TSMI As System.Windows.Forms.ToolStripMenuItem, ByVal State As Boolean)
        ' Recurses through nested drop-downs. Items with children only have their check cleared;
        ' leaf items also get CheckOnClick = State. With State True, no checks are changed.
        ' Separators and textboxes fail the TypeOf test and are skipped.
        For Each MI In TSMI.DropDownItems
            If TypeOf MI Is ToolStripMenuItem Then
                If State = False Then DirectCast(MI, ToolStripMenuItem).Checked = State
                If DirectCast(MI, ToolStripMenuItem).DropDownItems.Count > 0 Then
                    SetSnapMenuItemCheckOnClick(DirectCast(MI, ToolStripMenuItem), State)
                Else
                    DirectCast(MI, ToolStripMenuItem).CheckOnClick = State
                End If
            End If
        Next
    End Sub

    Private Sub SnapCMS_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs)
        ' Matches by text, including the & mnemonic, so these literals must stay identical to
        ' those added in ShowSnapCMS. Clicks on any other item in the strip match none of the
        ' branches and do nothing here.
        If e.ClickedItem.Text = "Clear R&elative Objects" Then
            mMainClass.ObjectSnapHandler.ClearRelativeObjects()
        ElseIf e.ClickedItem.Text = "&None" Then
            mMainClass.ObjectSnapHandler.SetTemporarySnapPoint(SnapTypes.None, False, False)
        ElseIf e.ClickedItem.Text = "&Cancel Temporary Snap" Then
            ' Cancel Temporary Snap calls Reset(True) on the snap handler.
            mMainClass.ObjectSnapHandler.Reset(True)
        End If
    End Sub

#End Region

#End Region

#Region "Form"

    ''' <summary>
    ''' Restores the window position, the toolbar layout and the splitter. It then creates the
    ''' recent-files list on mnuFileRecentFiles. If the program was started with arguments, only the
    ''' first one is opened as a file. A non-empty string from OpenFile is an error message and goes
    ''' to the prompt list.
    ''' </summary>
    Private Sub frmMain_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' Set form location and size
        WindowLocation.WindowLocation.GetLocation(Me, False)
        ' Mono's toolbar panels first lay their strips out in TabIndex order, and the scaling on
        ' loading leaves strips out of place. Read back once more, the layout is laid out afresh.
        ToolStripHandler.ToolStripHandler.GetSettings(tsc, "")
        spcMain.SplitterDistance = My.Settings.spcMain_SplitterDistance

        mMainClass.RecentFiles = New RecentFiles.RecentFiles(10, mnuFileRecentFiles, 0)

        If My.Application.CommandLineArgs.Count <> 0 Then
            Dim strError As String = ComOpen.OpenFile(mMainClass, My.Application.CommandLineArgs.Item(0))
            If strError <> "" Then
                Say(strError)
            End If
        End If
    End Sub

    Private Sub frmMain_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        ' The splash form is closed once the main window is visible. Setting the field to Nothing
        ' stops a later Shown from closing it again.
        If Not mfrmSplash Is Nothing Then
            mfrmSplash.Close()
            mfrmSplash = Nothing
        End If
    End Sub


    ''' <summary>
    ''' If the save check refuses, the close is cancelled before anything is saved or torn down.
    ''' Otherwise running commands are cancelled, then window, splitter, settings and toolbar state
    ''' are stored. mMainClass is released last, after everything that reads it.
    ''' </summary>
    Private Sub frmMain_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Check file for save and cancel close if necessary
        If mMainClass.CheckSaveCanProceed() = False Then
            e.Cancel = True
            Exit Sub
        End If

        mMainClass.ComCancelAll()

        WindowLocation.WindowLocation.SaveLocation(Me)

        ' Save setting
        My.Settings.spcMain_SplitterDistance = spcMain.SplitterDistance
        ' Mono saves a setting still at its default as an empty value, which loads back as
        ' Color.Empty, 0 or False; giving each setting its own value makes it save what it holds.
        For Each Setting As System.Configuration.SettingsPropertyValue In My.Settings.PropertyValues
            Setting.PropertyValue = Setting.PropertyValue
        Next
        ' Saves the toolbar layout, which frmMain_Load reads back, and the toggle states of the
        ' snap toolbar.
        ToolStripHandler.ToolStripHandler.SaveSettings(tsc, "")
        ToolStripHandler.ToolStripHandler.SaveToggleStates(tsSnap, "")

        mMainClass = Nothing
    End Sub

#End Region

#Region "cmdInput (Input Hidden Textbox)"

    Private Sub cmdInput_Click(sender As Object, e As EventArgs) Handles cmdInput.Click
        ' A click is handled as Enter by passing a made-up KeyEventArgs, so the typed command is
        ' submitted.
        cmdInput_KeyDown(sender, New System.Windows.Forms.KeyEventArgs(Keys.Enter))
    End Sub

    Private Sub cmdInput_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles cmdInput.KeyDown
        ' Enter: Execute command
        If e.KeyCode = 13 Then
            mMainClass.ComIn(mstrCom)
            mstrCom = ""
            e.SuppressKeyPress = True ' Otherwise beep
        End If

        UpdateCommandLine()
    End Sub

    Private Sub cmdInput_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cmdInput.KeyPress
        ' Add character to command string if character ..
        If Asc(e.KeyChar) >= 33 And Asc(e.KeyChar) <= 126 Then
            mstrCom = mstrCom & e.KeyChar
        ElseIf Asc(e.KeyChar) = 8 Then
            ' Delete last character from the command string = Backspace
            If Len(mstrCom) <> 0 Then
                ' Backspace on an empty buffer does nothing, so Left is never called with a
                ' negative length.
                mstrCom = Microsoft.VisualBasic.Left(mstrCom, Len(mstrCom) - 1)
            End If
        ElseIf Asc(e.KeyChar) = 27 Then
            ' Escape: Cancel command and empty command string
            If mMainClass.CurrentCommand Is Nothing Then
                ' Escape with no command running and a selection clears the selection. ComCancel
                ' below runs whether or not this branch was taken.
                If mMainClass.SelectedObjects.Count > 0 Then
                    ' Deselect all objects. I know it uses ESC, but its not constructive.
                    mMainClass.SelectedObjects.Clear()
                    mMainClass.RedrawGraphics()
                    UpdatePropertyGrid()
                    Say("All objects deselected.")
                End If
            End If

            mMainClass.ComCancel()

            mstrCom = ""
        End If

        UpdateCommandLine()
    End Sub

    Private Sub cmdInput_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles cmdInput.KeyUp
        ' With no command running, Delete and a selection run Erase and then send an empty input,
        ' as the cut and copy buttons do. Any other key resets the history cursor to -1, so the
        ' next Up starts at index 0.
        If mMainClass.CurrentCommand Is Nothing Then
            ' If no command active.....
            If e.KeyCode = Keys.Delete Then
                ' Erase selected objects
                If mMainClass.SelectedObjects.Count > 0 Then
                    ExecuteCommand("Erase")
                    mMainClass.ComIn("")
                End If
            Else
                ' Reinitialize history search location
                mintCommandHistoryLocation = -1
            End If
        End If

        ' Cycle through existing snap points
        If e.KeyCode = Keys.Tab Then
            ' Tab cycles through snap points and skips the command line refresh.
            mMainClass.CycleToNextSnapPoint()
        Else
            UpdateCommandLine()
        End If
    End Sub

#End Region

#Region "frmMain"

    Private Sub frmMain_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

    End Sub

    Private Sub frmMain_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Textboxes that have keypress event handled there. This need to be contained in the form as it doesn't redirect ..
        ' ..to the clicked textbox
        If tscbZoomPercent.Focused = True Then
            Exit Sub
        End If

        If tstbSnapAngle.Focused = True Then
            Exit Sub
        End If

        If tstbSnapRadiusAroundPoint.Focused = True Then
            Exit Sub
        End If

        ' On ESC focus on the commandline
        If Asc(e.KeyChar) = 27 Then
            cmdInput.Focus()
        End If
    End Sub

    Private Sub frmMain_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        ' Up moves the history cursor toward Count - 1, and Down moves it toward 0. With 3 history
        ' items and the cursor at -1, Up gives 0, 1, 2 and then stops. Down from 2 gives 1, 0 and
        ' stops at 0; it never returns to -1.
        If e.KeyCode = Keys.Up Then
            ' Get latest command from command history
            If mintCommandHistoryLocation < (mMainClass.CommandHistory.Items.Count - 1) Then
                mintCommandHistoryLocation = mintCommandHistoryLocation + 1
                mstrCom = CStr(mMainClass.CommandHistory(mintCommandHistoryLocation))
            End If

            cmdInput.Select()
        ElseIf e.KeyCode = Keys.Down Then
            ' Get latest command from command history
            If mintCommandHistoryLocation > 0 Then
                mintCommandHistoryLocation = mintCommandHistoryLocation - 1
                mstrCom = CStr(mMainClass.CommandHistory(mintCommandHistoryLocation))
            End If

            cmdInput.Focus()
        End If

        UpdateCommandLine()
    End Sub

    Private Sub frmMain_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        ' Zoom in at mouse point
        Dim pnt As Point

        ' The cursor's screen position is converted into canvas coordinates; Mono gives e.X and
        ' e.Y relative to the control under the cursor, not to the form.
        pnt = picCanvas.PointToClient(Control.MousePosition)
        ' Zooms only when the cursor lies within the canvas bounds, edges included.
        If pnt.X >= 0 AndAlso pnt.Y >= 0 AndAlso pnt.X <= picCanvas.Width AndAlso pnt.Y <= picCanvas.Height Then

            ' Work out percentage to grow/shrink with per mouse delta
            Dim sngMultiplicationFactor As Double = 1 + (Math.Abs(e.Delta) / 120) / 10

            If e.Delta < 0 Then
                sngMultiplicationFactor = 1 / sngMultiplicationFactor
            End If
            mMainClass.ZP.ZoomPoint(pnt, sngMultiplicationFactor)
            mMainClass.RedrawGraphics()
        End If
    End Sub

#End Region

#Region "mMainClass"

    Private Sub mMainClass_Prompt(Prompt As String) Handles mMainClass.Prompt
        ' The prompt is kept so UpdateCommandLine and the history echo can use it.
        mstrPrompt = Prompt
        UpdateCommandLine()
    End Sub

    Private Sub mMainClass_TextOut(Text As String) Handles mMainClass.TextOut
        Say(Text)
    End Sub

    Private Sub mMainClass_AddCommandToPromptHistory(Command As String) Handles mMainClass.AddCommandToPromptHistory
        ' Echoes the command next to the prompt that was current when it was entered.
        Say(mstrPrompt & ": " & Command)
    End Sub

    Private Sub ZoomPercentChanged(ZoomPercentage As Single)
        ' The flag stops the combo box's SelectedIndexChanged code while the text is set here, so
        ' showing the zoom does not start another zoom change.
        mblnDisable_tscbZoomPercent_SelectedIndexChanged_Code = True

        ' Math.Round rounds halves to even, so 149.6 shows "150%" and 12.5 shows "12%".
        tscbZoomPercent.Text = CStr(Math.Round(ZoomPercentage)) & "%"

        mblnDisable_tscbZoomPercent_SelectedIndexChanged_Code = False
    End Sub

    Private Sub mMainClass_FileNameChanged(NewFileName As String) Handles mMainClass.FileNameChanged
        ' Shows the file name without folder or extension, so "drawing.xyz" gives "MyCAD -
        ' [drawing]". An empty name gives just "MyCAD".
        Me.Text = "MyCAD" & IIf(NewFileName = "", "", " - [" & System.IO.Path.GetFileNameWithoutExtension(NewFileName) & "]")
    End Sub

    Private Sub mMainClass_ClearPromptHistory() Handles mMainClass.ClearPromptHistory
        lstPrompt.Items.Clear()
    End Sub

    Private Sub mMainClass_ProvideInfo(Info As String) Handles mMainClass.ProvideInfo
        tt.SetToolTip(picCanvas, Info)
    End Sub

    Private Sub mMainClass_UpdatePropertyGrid() Handles mMainClass.UpdatePropertyGrid
        UpdatePropertyGrid()
    End Sub

    Private Sub mMainClass_ClearPropertyGrid() Handles mMainClass.ClearPropertyGrid
        ' While a command is busy the grid is emptied and the label says so; UpdatePropertyGrid
        ' fills it again later.
        pgrd.SelectedObject = Nothing
        lblSelectedObject.Text = "(Busy with Command)"
    End Sub

#End Region

    Private Sub picCanvas_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles picCanvas.MouseDown
        ' Focus cmdInput
        If cmdInput.Focused = False Then
            cmdInput.Focus()
        End If

        ' Shift+right-click opens the snap menu only while the current command is asking for a
        ' point. Otherwise the click is swallowed and is not passed to mMainClass.
        If e.Button = Windows.Forms.MouseButtons.Right AndAlso (Control.ModifierKeys And Keys.Shift) <> 0 Then
            ' Handle snap context menu that appear when shift+right-click is pressed
            If mMainClass.CurrentCommandIsRequestingPoint = True Then
                ShowSnapCMS(e.Location)
            End If
        Else
            ' Call mainclass
            mMainClass.MouseDown(sender, e)
        End If
    End Sub

    Private Sub picCanvas_Click(sender As Object, e As System.EventArgs) Handles picCanvas.Click

    End Sub

    Private Sub picCanvas_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles picCanvas.MouseMove
        ' The last mouse position is stored, and the status bar shows the drawing position to two
        ' decimals.
        mpntLastMouseMove = e.Location
        mMainClass.MouseMove(sender, e)
        ' Show the mouse position in drawing coordinates
        Dim pntMouse As PointF = mMainClass.ZP.APIn(e.Location)
        tslMousePosX.Text = Format(pntMouse.X, "0.00")
        tslMousePosY.Text = Format(pntMouse.Y, "0.00")
    End Sub

    Private Sub picCanvas_MouseLeave(sender As Object, e As System.EventArgs) Handles picCanvas.MouseLeave
        ' Set no relative point
        mMainClass.MouseLeave()
    End Sub

    Private Sub UpdateCommandLine()
        Dim strCommandLine As String = ""

        If mMainClass.CurrentCommand Is Nothing = False Then
            strCommandLine = mMainClass.CurrentCommand.Name & "> "
        End If

        strCommandLine = strCommandLine & mstrPrompt & ": " & mstrCom

        ' The label shows the prompt and the buffer, so the prompt "Specify point" with the buffer
        ' "10,5" shows "Specify point: 10,5".
        lblCom.Text = mstrPrompt & ": " & mstrCom
    End Sub

    Private Sub Say(Text As String)
        ' Scrolls so the newest line is visible.
        lstPrompt.Items.Add(Text)
        lstPrompt.TopIndex = lstPrompt.Items.Count - 1
    End Sub

    ''' <summary>
    ''' Without ComType the result is always True. With ComType it is False if that type was already
    ''' on the command stack (ComIn still runs), or if the type isn't on the stack after ComIn. With
    ''' one command on the stack, "Zoom" reaches ComIn as "'Zoom".
    ''' </summary>
    Private Function ExecuteCommand(Command As String, Optional ComType As Type = Nothing) As Boolean
        ExecuteCommand = True

        ' If Optional ComType is supplied we want to prevent reentrant commandtypes.
        If (ComType Is Nothing = False) AndAlso (mMainClass.CommandStackContainsType(ComType) = True) Then
            ExecuteCommand = False
        End If

        ' Use ' if a command is busy
        If mMainClass.CommandStack.Count <> 0 Then
            Command = "'" & Command
        End If

        mMainClass.ComIn(Command)

        ' Check if toolstrip is in commandstack to indicate if it executed
        If ExecuteCommand = True AndAlso (ComType Is Nothing = False) AndAlso (mMainClass.CommandStackContainsType(ComType) = False) Then
            ExecuteCommand = False
        End If
    End Function

    Private Sub UpdatePropertyGrid()
        ' Update propertygrid
        Dim blnNothingSelected As Boolean

        With Me

            ' Each selected object is wrapped by PWCommon.CreatePropertyWrapper, and the grid is
            ' given the whole array of wrappers.
            blnNothingSelected = (mMainClass.SelectedObjects.Count = 0)

            If blnNothingSelected = True Then
                pgrd.SelectedObject = Nothing
                lblSelectedObject.Text = "Nothing Selected"
            Else
                Dim lngIndex As Integer
                Dim objSelectedObjects(mMainClass.SelectedObjects.Count - 1) As Object

                For lngIndex = 0 To mMainClass.SelectedObjects.Count - 1
                    objSelectedObjects(lngIndex) = PWCommon.CreatePropertyWrapper(mMainClass.SelectedObjects(lngIndex))
                Next

                pgrd.SelectedObjects = objSelectedObjects

                ' With one object, the label names the first matching type among Line, Circle, Arc
                ' and Point, or "Object". With more, it uses the count, so three objects give "3
                ' Objects Selected".
                If UBound(objSelectedObjects) = 0 Then
                    Dim Obj As Object

                    Obj = mMainClass.SelectedObjects(0)
                    If TypeOf Obj Is Geometry.Objects.Line Then
                        lblSelectedObject.Text = "Line"
                    ElseIf TypeOf Obj Is Geometry.Objects.Circle Then
                        lblSelectedObject.Text = "Circle"
                    ElseIf TypeOf Obj Is Geometry.Objects.Arc Then
                        lblSelectedObject.Text = "Arc"
                    ElseIf TypeOf Obj Is Geometry.Objects.PointObject Then
                        lblSelectedObject.Text = "Point"
                    Else
                        lblSelectedObject.Text = "Object"
                    End If
                Else
                    lblSelectedObject.Text = CStr(UBound(objSelectedObjects) + 1) & " Objects Selected"
                End If
            End If
        End With
    End Sub

    Private Sub InsertSnapHelpersIntoDropDownItems(DropDown As ToolStripDropDown)
        ' Setting Owner moves each helper out of the strip that held it, as ShowSnapCMS does.
        mnuToolsObjectSnapHelpersHVLine.Owner = DropDown
        ' Setting Owner appends each helper to the target drop-down, so the order of these lines
        ' is the order the helpers appear in.
        mnuToolsObjectSnapHelpersAngledLine.Owner = DropDown
        mnuToolsObjectSnapHelpersMidpointLine.Owner = DropDown
        mnuToolsObjectSnapHelpersPerpendicularLine.Owner = DropDown
        mnuToolsObjectSnapHelpersTangentLine.Owner = DropDown
        mnuToolsObjectSnapHelpersCircle.Owner = DropDown
    End Sub

    ''' <summary>
    ''' While a temporary snap is active, the snap toolbar and the Tools snap menu are disabled, so
    ''' the persistent snap settings can't change underneath it.
    ''' </summary>
    Private Sub ObjectSnapHandler_StartedUsingTemporarySnapTo()
        ' Disable seperate snap button
        tsSnap.Enabled = False

        mnuToolsObjectSnap.Enabled = False
    End Sub

    ''' <summary>
    ''' Re-enables the controls disabled in ObjectSnapHandler_StartedUsingTemporarySnapTo.
    ''' </summary>
    Private Sub ObjectSnapHandler_StoppedUsingTemporarySnapTo()
        ' Enable seperate snap button
        tsSnap.Enabled = True

        mnuToolsObjectSnap.Enabled = True
    End Sub

    Private Sub lstPrompt_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lstPrompt.MouseDoubleClick
        ' Opens the history dialog with the prompt list's items and disposes it after the modal
        ' call returns.
        Dim frmShowCom As New frmComHistory(lstPrompt.Items)
        frmShowCom.ShowDialog()
        frmShowCom.Dispose()
    End Sub

    Private Sub spcMain_SplitterMoved(sender As Object, e As System.Windows.Forms.SplitterEventArgs) Handles spcMain.SplitterMoved
        ' Returns focus to the command box so typing continues after the splitter is dragged.
        cmdInput.Focus()
    End Sub

    Private Sub pgrd_PropertyValueChanged(s As Object, e As System.Windows.Forms.PropertyValueChangedEventArgs) Handles pgrd.PropertyValueChanged
        ' A grid edit changes drawing objects directly, so the canvas is redrawn and the file is
        ' marked unsaved.
        pgrd.Refresh()
        mMainClass.RedrawGraphics()
        mMainClass.IsSaved = False
    End Sub

    Private Sub tsbNew_Click(sender As Object, e As System.EventArgs) Handles tsbNew.Click
        ExecuteCommand("New")
    End Sub

    Private Sub tsbOpen_Click(sender As Object, e As System.EventArgs) Handles tsbOpen.Click
        ExecuteCommand("Open")
    End Sub

    Private Sub tsbSave_Click(sender As Object, e As System.EventArgs) Handles tsbSave.Click
        ExecuteCommand("Save")
    End Sub

    Private Sub tsbCut_Click(sender As Object, e As System.EventArgs) Handles tsbCut.Click
        ' ExecuteCommand without ComType always returns True. The inner test treats a non-zero
        ' selection count as True and then sends an empty input.
        If ExecuteCommand("ClipboardCut") = True Then
            If mMainClass.SelectedObjects.Count Then
                mMainClass.ComIn("")
            End If
        End If
    End Sub

    Private Sub tsbCopyClipboard_Click(sender As Object, e As System.EventArgs) Handles tsbCopyClipboard.Click
        If ExecuteCommand("ClipboardCopy") = True Then
            If mMainClass.SelectedObjects.Count Then
                mMainClass.ComIn("")
            End If
        End If
    End Sub

    Private Sub tsbPaste_Click(sender As Object, e As System.EventArgs) Handles tsbPaste.Click
        ExecuteCommand("ClipboardPaste")
    End Sub

    Private Sub tssbUndo_ButtonClick(sender As Object, e As System.EventArgs) Handles tssbUndo.ButtonClick
        ExecuteCommand("Undo")
    End Sub

    Private Sub tssbUndo_DropDownOpening(sender As Object, e As System.EventArgs) Handles tssbUndo.DropDownOpening
        ' The multiple-undo list is placed just below the button, in screen coordinates, and calls
        ' UndoMultiple with the chosen count.
        mMainClass.UndoRedo.ShowMultiple(UndoRedo.MultipleMode.UndoMode, tsStandard.PointToScreen(tssbUndo.Bounds.Location + New System.Drawing.Size(0, tssbUndo.Height)), AddressOf UndoMultiple)
    End Sub

    Private Sub UndoMultiple(Count As Integer)
        ' A count of 0 means nothing was chosen, so nothing is undone or printed.
        If Count = 0 Then
            Exit Sub
        Else
            Say(ComUndo.UndoMultiple(mMainClass, Count))
        End If
    End Sub

    Private Sub tssbUndo_MouseEnter(sender As Object, e As System.EventArgs) Handles tssbUndo.MouseEnter
        If mMainClass.UndoRedo.CanUndo = True Then
            ' The tooltip names the next item to be undone, or says there is nothing to undo.
            tssbUndo.ToolTipText = "Undo '" & mMainClass.UndoRedo.NextUndoItem.Description & "'"
        Else
            tssbUndo.ToolTipText = "Undo (Nothing to Undo)"
        End If
    End Sub

    Private Sub tssbRedo_ButtonClick(sender As Object, e As System.EventArgs) Handles tssbRedo.ButtonClick
        ExecuteCommand("Redo")
    End Sub

    Private Sub tssbRedo_DropDownOpening(sender As Object, e As System.EventArgs) Handles tssbRedo.DropDownOpening
        ' Mirrors the undo drop-down, placed below the redo button and calling RedoMultiple.
        mMainClass.UndoRedo.ShowMultiple(UndoRedo.MultipleMode.RedoMode, tsStandard.PointToScreen(tssbRedo.Bounds.Location + New System.Drawing.Size(0, tssbRedo.Height)), AddressOf RedoMultiple)
    End Sub

    Private Sub RedoMultiple(Count As Integer)
        ' A count of 0 means nothing was chosen, so nothing is redone or printed.
        If Count = 0 Then
            Exit Sub
        Else
            Say(ComRedo.RedoMultiple(mMainClass, Count))
        End If
    End Sub

    Private Sub tssbRedo_MouseEnter(sender As Object, e As System.EventArgs) Handles tssbRedo.MouseEnter
        ' The tooltip names the next item to be redone, or says there is nothing to redo.
        If mMainClass.UndoRedo.CanRedo = True Then
            tssbRedo.ToolTipText = "Redo '" & mMainClass.UndoRedo.NextRedoItem.Description & "'"
        Else
            tssbRedo.ToolTipText = "Redo (Nothing to Redo)"
        End If
    End Sub

    Private Sub tsObjects_ItemClicked(sender As Object, e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles tsObjects.ItemClicked
        ' Toolbar items with an empty Tag carry no command and are ignored.
        If e.ClickedItem.Tag <> "" Then
            ExecuteCommand(CStr(e.ClickedItem.Tag))
        End If
    End Sub
End Class
