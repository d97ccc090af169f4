' These are the toolbar handlers of the main form. They turn clicks and typed values on the
' drawing, modify, measure, snap, zoom and group strips into work on mMainClass: named commands go
' through ExecuteCommand, and the other actions set values directly on its ObjectSnapHandler or
' call ZP and then RedrawGraphics. The snap angle, snap radius and zoom percent boxes share one
' edit cycle. The current text is kept in Tag when the box gains focus; pressing Enter commits the
' value and updates Tag; leaving the box writes Tag back, so an edit that was never committed is
' dropped. Each committing handler moves focus back to cmdInput afterwards.
Option Explicit On

Imports GroupHandler.clsGroup
Imports Geometry

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

 
    ''' <summary>
    ''' The existing line and circle tangent menu items are placed in this drop-down when it opens.
    ''' They are added only while the drop-down is empty, so opening it again does not add them
    ''' twice.
    ''' </summary>
    Private Sub tsddbByTangent_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsddbByTangent.DropDownOpening
        With tsddbByTangent.DropDownItems
            If .Count = 0 Then
                .Add(mnuDrawLineBT)
                .Add(mnuDrawCircleBT)
            End If
        End With
    End Sub
    Private Sub tsModify_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles tsModify.ItemClicked

        ' Items with no command tag do nothing; for the others the tag text is the command name
        ' passed to ExecuteCommand.
        If e.ClickedItem.Tag <> "" Then
            ExecuteCommand(CStr(e.ClickedItem.Tag), Nothing)
        End If

    End Sub

    Private Sub tsMeasure_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles tsMeasure.ItemClicked
        ' Every clicked item's Tag is converted to a string and run as a command.
        ExecuteCommand(CStr(e.ClickedItem.Tag), Nothing)
    End Sub

    Private Sub tsSnap_LayoutStyleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsSnap.LayoutStyleChanged

        ' The radius box is 30 wide when the strip lays out horizontally and 23 wide in any other
        ' layout style.
        If tsSnap.LayoutStyle = ToolStripLayoutStyle.HorizontalStackWithOverflow Then
            tstbSnapRadiusAroundPoint.Width = 30
        Else
            tstbSnapRadiusAroundPoint.Width = 23
        End If

    End Sub

    Private Sub tsSnap_ItemClicked(ByVal sender As Object, ByVal ea As System.EventArgs) Handles tsbSnapEnd.Click, tsbSnapMid.Click, tsbSnapCenter.Click, tsbSnapQuadrant.Click, tsbSnapNearest.Click, tsbSnapNode.Click, tsbSnapIntersection.Click, tsbSnapPerpendicular.Click, tsbSnapTangent.Click, tsbSnapAngle.Click, tsbSnapParallel.Click, tsbSnapObjectExtension.Click, tsbSnapPointExtension.Click, tsbSnapRadiusAroundPoint.Click
        ' Each button's Click, not the strip's ItemClicked: under Mono, PerformClick (the Tools menu
        ' items, the saved toggle states) raises only Click.
        Dim e As New ToolStripItemClickedEventArgs(CType(sender, ToolStripItem))
        ' Only buttons carry a snap type, so any other item leaves the handler here.
        If Not TypeOf e.ClickedItem Is ToolStripButton Then Exit Sub
        ' Zero means no button name matched, and the check below then skips all settings.
        Dim type As Geometry.Objects.Handlers.Snap.SnapTypes = 0
        Dim mnu As Object
        Select Case e.ClickedItem.Name
            Case "tsbSnapEnd"
                type = Geometry.Objects.Handlers.Snap.SnapTypes.Endpoint
            Case "tsbSnapMid"
                type = Geometry.Objects.Handlers.Snap.SnapTypes.Midpoint
            Case "tsbSnapCenter"
                type = Geometry.Objects.Handlers.Snap.SnapTypes.Center
            Case "tsbSnapQuadrant"
                type = Geometry.Objects.Handlers.Snap.SnapTypes.Quadrant
            Case "tsbSnapNearest"
                type = Geometry.Objects.Handlers.Snap.SnapTypes.Nearest
            Case "tsbSnapNode"
                type = Geometry.Objects.Handlers.Snap.SnapTypes.Node
            Case "tsbSnapIntersection"
                type = Geometry.Objects.Handlers.Snap.SnapTypes.Intersection
            Case "tsbSnapPerpendicular"
                type = Geometry.Objects.Handlers.Snap.SnapTypes.Perpendicular
            Case "tsbSnapParallel"
                type = Geometry.Objects.Handlers.Snap.SnapTypes.Parallel
            Case "tsbSnapTangent"
                type = Geometry.Objects.Handlers.Snap.SnapTypes.Tangent
            Case "tsbSnapAngle"
                type = Geometry.Objects.Handlers.Snap.SnapTypes.Angle
            Case "tsbSnapObjectExtension"
                type = Geometry.Objects.Handlers.Snap.SnapTypes.ObjectExtension
            Case "tsbSnapPointExtension"
                type = Geometry.Objects.Handlers.Snap.SnapTypes.SnapPointExtension
            Case "tsbSnapRadiusAroundPoint"
                type = Geometry.Objects.Handlers.Snap.SnapTypes.RadiusAroundSnapPoint
        End Select

        If type <> 0 Then
            ' A Shift-click makes this snap type the only active one. Every other button is
            ' unchecked and the stored settings are replaced by this single type. A plain click
            ' toggles just this type and leaves the rest alone.
            If Control.ModifierKeys And Keys.Shift Then
                For Each mnu In tsSnap.Items
                    If TypeOf mnu Is ToolStripButton Then
                        ' tsbSnap is the master on/off switch, so a Shift-click must not uncheck
                        ' it.
                        If CType(mnu, ToolStripButton).Name = "tsbSnap" Then Continue For
                        CType(mnu, ToolStripButton).Checked = False
                    End If
                Next mnu

                mMainClass.ObjectSnapHandler.SnapTo.SettingsBits = type
                CType(e.ClickedItem, ToolStripButton).Checked = True
            Else
                ' Inverte selection
                CType(e.ClickedItem, ToolStripButton).Checked = Not CType(e.ClickedItem, ToolStripButton).Checked
                ' The button's new checked state is copied into the handler's flag for this one
                ' type, so the button and the setting stay in step.
                mMainClass.ObjectSnapHandler.SnapTo.Type(type) = CType(e.ClickedItem, ToolStripButton).Checked
            End If
        End If
    End Sub

    Private Sub tsbSnap_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbSnap.Click
        ' Snapping is switched on or off to match the button's checked state as it stands after
        ' the click.
        mMainClass.ObjectSnapHandler.SnapEnabled = tsbSnap.Checked
    End Sub
    Private Sub tstbSnapAngle_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tstbSnapAngle.Enter
        ' The shown text is saved so that Leave can restore it if no value is committed.
        tstbSnapAngle.Tag = tstbSnapAngle.Text
    End Sub
    Private Sub tstbSnapAngle_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tstbSnapAngle.Leave
        ' Any text typed without pressing Enter is thrown away here.
        tstbSnapAngle.Text = CStr(tstbSnapAngle.Tag)
        tstbSnapAngle.Select(0, 0)
    End Sub
    Private Sub tstbSnapAngle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tstbSnapAngle.Click
        tstbSnapAngle.SelectAll()
    End Sub
    Private Sub tstbSnapAngle_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tstbSnapAngle.KeyDown

        ' Enter commits only text that IsNumeric accepts. Other text stays in the box until Leave
        ' restores the saved value.
        If e.KeyCode = Keys.Enter AndAlso IsNumeric(tstbSnapAngle.Text) Then
            Dim snapAngle As New Angle(CDec(tstbSnapAngle.Text), Angle.AngleMeasurements.Degrees, False)
            ' The angle is simplified before use, so the handler, the saved setting and the
            ' display all get the same normalised degrees.
            snapAngle.Simplify(True)
            mMainClass.ObjectSnapHandler.SnapTo.AngleSetting = snapAngle
            My.Settings.SnapAngleDegrees = snapAngle.Degrees
            ' Tag is set to the normalised degrees with a degree sign. Moving focus to cmdInput
            ' then fires Leave, which copies this text into the box.
            tstbSnapAngle.Tag = CStr(snapAngle.Degrees) & "°"

            cmdInput.Select()
        End If

    End Sub
    Private Sub tstbSnapRadiusAroundPoint_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tstbSnapRadiusAroundPoint.Enter
        tstbSnapRadiusAroundPoint.Tag = tstbSnapRadiusAroundPoint.Text

    End Sub
    Private Sub tstbSnapRadiusAroundPoint_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tstbSnapRadiusAroundPoint.Leave
        tstbSnapRadiusAroundPoint.Text = CStr(tstbSnapRadiusAroundPoint.Tag)
        tstbSnapRadiusAroundPoint.Select(0, 0)

    End Sub
    Private Sub tstbSnapRadiusAroundPoint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tstbSnapRadiusAroundPoint.Click
        tstbSnapRadiusAroundPoint.SelectAll()

    End Sub
    Private Sub tstbSnapRadiusAroundPoint_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tstbSnapRadiusAroundPoint.KeyDown

        If e.KeyCode = Keys.Enter AndAlso IsNumeric(tstbSnapRadiusAroundPoint.Text) Then

            If tstbSnapRadiusAroundPoint.Text = "" Then tstbSnapRadiusAroundPoint.Text = "0"
            ' The radius goes to the snap handler for this session and to My.Settings so it is
            ' kept for later runs.
            mMainClass.ObjectSnapHandler.SnapTo.RadiusAroundPointSetting = CDec(tstbSnapRadiusAroundPoint.Text)
            My.Settings.RadiusAroundPoint = CDec(tstbSnapRadiusAroundPoint.Text)
            ' Tag stores the raw text, so Leave shows the number exactly as it was typed.
            tstbSnapRadiusAroundPoint.Tag = tstbSnapRadiusAroundPoint.Text

            cmdInput.Select()
        End If

    End Sub
    Private Sub tsddbSnapHelpers_DropDownItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles tsddbSnapHelpers.DropDownItemClicked

        ExecuteCommand(CStr(e.ClickedItem.Tag), Nothing)

    End Sub
    Private Sub tsddbSnapHelpers_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsddbSnapHelpers.DropDownOpening

        With tsddbSnapHelpers
            ' The helpers are moved in whenever the Tools menu has taken them back.
            If .DropDownItems.Count = 0 Then InsertSnapHelpersIntoDropDownItems(.DropDown)
        End With

    End Sub
    Private Sub tsbPan_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbPan.Click
        ExecuteCommand("Pan", Nothing)
    End Sub

    Private Sub tsbZoomIn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbZoomIn.Click

        ' The factors 1.25 and 0.8 are reciprocals (1.25 × 0.8 = 1), so one zoom in followed by
        ' one zoom out returns to the starting scale.
        mMainClass.ZP.ZoomCenter(1.25)
        mMainClass.RedrawGraphics()

    End Sub

    Private Sub tsbZoomOut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbZoomOut.Click

        mMainClass.ZP.ZoomCenter(0.8)
        mMainClass.RedrawGraphics()

    End Sub

    Private Sub tsbZoomWindow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbZoomWindow.Click

        ' The Zoom command is started and then given "Window" as its next input.
        ExecuteCommand("Zoom", Nothing)
        mMainClass.ComIn("Window")
    End Sub

    Private Sub tsbZoomExtents_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbZoomExtents.Click
        mMainClass.ZoomExtents()
    End Sub

    Private Sub tscbZoomPercent_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscbZoomPercent.DropDownClosed
        cmdInput.Focus()
    End Sub

    Private Sub tscbZoomPercent_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscbZoomPercent.Enter
        ' The shown text is saved so that a failed or abandoned entry can be undone.
        tscbZoomPercent.Tag = tscbZoomPercent.Text
    End Sub

    Private Sub tscbZoomPercent_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tscbZoomPercent.KeyUp

        If e.KeyCode = Keys.Enter Then
            Try

                Dim tempText As String = tscbZoomPercent.Text
                ' A trailing percent sign is removed, so "150%" becomes "150" and ZoomPercent gets
                ' 150.
                If Strings.Right(tempText, 1) = "%" Then tempText = Strings.Left(tempText, Len(tempText) - 1)
                mMainClass.ZP().ZoomPercent(CDbl(tempText))
                mMainClass.RedrawGraphics()
                tscbZoomPercent.Tag = tscbZoomPercent.Text

            Catch exp As Exception
                ' Text that CDbl cannot parse, or that ZoomPercent rejects, ends up here and the
                ' last good text is restored. Finally returns focus to cmdInput whether or not the
                ' entry succeeded.
                tscbZoomPercent.Text = CStr(tscbZoomPercent.Tag)
            Finally
                cmdInput.Focus()
            End Try
        End If
    End Sub

    Private Sub tscbZoomPercent_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscbZoomPercent.LostFocus
        ' Leaving the combo without pressing Enter drops the typed text.
        If tscbZoomPercent.Text <> tscbZoomPercent.Tag Then tscbZoomPercent.Text = CStr(tscbZoomPercent.Tag)
    End Sub

    Private Sub tscbZoomPercent_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscbZoomPercent.SelectedIndexChanged

        If mMainClass Is Nothing Then Exit Sub '// When the form is loading, this function is called

        ' While this flag is set, changes to the selected item are ignored.
        If mblnDisable_tscbZoomPercent_SelectedIndexChanged_Code Then Exit Sub

        Dim tempText As String = tscbZoomPercent.Text
        ' The last character is always removed, which takes for granted that every list entry ends
        ' in "%": "200%" gives 200.
        tempText = Strings.Left(tempText, Len(tempText) - 1)
        ' No zoom or redraw happens when the chosen percentage is already the current one.
        If mMainClass.ZP().ZoomPercentage = CDbl(tempText) Then Exit Sub

        mMainClass.ZP().ZoomPercent(CDbl(tempText))
        mMainClass.RedrawGraphics()
        tscbZoomPercent.Tag = tscbZoomPercent.Text

        cmdInput.Focus()

    End Sub
    Private Sub tsbGroup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbGroup.Click

        ' An empty input is sent only when ExecuteCommand reports success and objects are already
        ' selected. Ungroup and UngroupAll below follow the same rule.
        If ExecuteCommand("Group", Nothing) Then
            If mMainClass.SelectedObjects.Count <> 0 Then mMainClass.ComIn("")
        End If
    End Sub
    Private Sub tsbUngroup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbUngroup.Click

        If ExecuteCommand("Ungroup", Nothing) Then
            If mMainClass.SelectedObjects.Count <> 0 Then mMainClass.ComIn("")
        End If

    End Sub

    Private Sub tsbUngroupAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbUngroupAll.Click

        If ExecuteCommand("UngroupAll", Nothing) Then
            If mMainClass.SelectedObjects.Count <> 0 Then mMainClass.ComIn("")
        End If

    End Sub

    Protected Overrides Function ProcessDialogChar(ByVal charCode As Char) As Boolean
        ' Mnemonics answer to Alt alone, as on Windows; other characters go to the command line.
        If (Control.ModifierKeys And Keys.Alt) = 0 Then Return False
        ' With Alt held, the character goes to the base class, which looks it up as a menu or
        ' button mnemonic. Returning False above tells the form the character was not handled, so
        ' it reaches the focused control.
        Return MyBase.ProcessDialogChar(charCode)
    End Function

End Class
