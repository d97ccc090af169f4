' Lets the user build up the shared selection list by clicking objects or by dragging a
' rectangular window, within a minimum and maximum count, a set of allowed types and optional
' grouping. A caller configures a run through SelectObjects. ComIn then treats each point as a
' click on an object, or, when nothing is hit, as the first corner of a window that the next point
' completes; meanwhile MouseMove stretches that window's overlay. Each change goes through
' TrySelectObject or TrySelectObjects, which apply the Shift and Ctrl modifiers, redraw, report
' the count and may finish the command automatically.
Imports GraphicsHandler
Imports Geometry.Functions
Imports Geometry.Objects

<CLSCompliant(False)> _
Public Class ComObjectSelector
    Inherits ComInputBase
    Implements IComCursorChanger, IComObjectSelector
    Public Event ChangeCursor(ByVal Cursor As Cursor) Implements IComCursorChanger.ChangeCursor
    Public Event ResetCursor() Implements IComCursorChanger.ResetCursor

    Public Overrides ReadOnly Property AllowComObjectModifierStack() As Boolean
        Get
            Return False
        End Get
    End Property

    Private WithEvents mSW As New SelectionWindow
    ''' <summary>
    ''' True between the first and second window corners. It switches ComIn from picking objects to
    ''' completing the window and makes MouseMove update the overlay.
    ''' </summary>
    Private mblnUsingSelectionWindow As Boolean = False
    ''' <summary>
    ''' Minimum and maximum selection sizes set by SelectObjects. A value of -1 means no limit,
    ''' because no count is ever below or equal to -1 in the checks below.
    ''' </summary>
    Private mintMinCount As Integer
    Private mintMaxCount As Integer
    ''' <summary>
    ''' Types allowed by the caller; objects of other types are refused with a message.
    ''' mFilteredTypes is set from the advanced selection form and takes precedence in DesiredTypes.
    ''' </summary>
    Private mTypes As Type() = Nothing
    Friend mFilteredTypes As Type() = Nothing
    Private mblnAutoTerminate As Boolean = False
    Private mMode As ObjectSelectModes = ObjectSelectModes.AddClickedObject
    ''' <summary>
    ''' Copy of the selection taken in LostFocus and restored in RegainedFocus.
    ''' </summary>
    Private marlLFSO As ArrayList = Nothing
    Private mblnUseGrouping As Boolean = True
    ''' <summary>
    ''' Advanced selection form, one at a time. It is reset to Nothing when the form closes so that
    ''' it can be opened again.
    ''' </summary>
    Private WithEvents frmObjectSelector As frmObjectSelector = Nothing

    Public Overrides ReadOnly Property IsRequestingPoint() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Sub New(ByVal nMainClass As clsMain)
        MyBase.New(nMainClass, "Object Selector", New ComActuatorArray(New ComActuator() {New ComActuator("SelectObjects", 99), New ComActuator("SO", 98), New ComActuator("OS", 99)}), "Selects Objects", "Miscellaneous")
        AvailableCommands.Add(New ComAvailable("donE", "Done", True, True))
        AvailableCommands.Add(New ComAvailable("select_Connected", "Select Connected Objects", False, True))
        AvailableCommands.Add(New ComAvailable("select_All", "Select All", False, True))
        AvailableCommands.Add(New ComAvailable("Deselect_all", "Deselect All", False, True))
        AvailableCommands.Add(New ComAvailable("adVanced_selection", "Advanced Selection", False, True))
    End Sub

    Public Overloads Overrides Sub Start()
        SelectObjects("Select objects.")
    End Sub

    ''' <summary>
    ''' Cancelling discards the whole selection and removes any window overlay before redrawing.
    ''' </summary>
    Public Overrides Sub Cancel()
        If Not (frmObjectSelector Is Nothing) Then frmObjectSelector.Close()
        MainClass.SelectedObjects.Clear()
        If mblnUsingSelectionWindow Then
            MainClass.OverlayObjects.Remove(mSW)
            mblnUsingSelectionWindow = False
        End If
        MainClass.RedrawGraphics()
    End Sub

    Public Overrides Sub ComIn(ByVal Command As String)
        ' Finishing first drops an unfinished window. It then refuses to end while fewer than
        ' mintMinCount objects are selected; with -1 this check never fails.
        If Command = "donE" Then
            If mblnUsingSelectionWindow Then
                DropSelectionWindow()
                MainClass.GraphicsHandler.Present()
            End If
            If MainClass.SelectedObjects.Count < mintMinCount Then
                Say("At least " & mintMinCount & " objects required.")
            Else
                MainClass.ObjectSnapHandler.Reset(True)
                If Not (frmObjectSelector Is Nothing) Then frmObjectSelector.Close()
                Finished_()
            End If
        ElseIf Command = "select_All" Then
            SelectAll()
        ElseIf Command = "Deselect_all" Then
            DeselectAll()
        ElseIf Command = "select_Connected" Then
            SelectConnected(MainClass.SelectedObjects)
        ElseIf Command = "adVanced_selection" Then
            If frmObjectSelector Is Nothing Then
                frmObjectSelector = New frmObjectSelector(mTypes, Me)
                ' Places the form so its right edge lines up with the canvas's right edge on
                ' screen, moved left by SizeClipValue.
                Dim ScreenLoc As Point = MainClass.GraphicsHandler.CanvasControl.PointToScreen(New Point(0, 0))
                ScreenLoc.X += MainClass.GraphicsHandler.CanvasControl.Width - frmObjectSelector.Width
                ScreenLoc.X -= MainClass.GraphicsHandler.SizeClipValue
                frmObjectSelector.Location = ScreenLoc
                frmObjectSelector.Show()
            Else
                Say("Advanced Selection already active.")
            End If
        ElseIf Not mblnUsingSelectionWindow Then
            Dim p1 As PointD
            If Is2DPoint(Command, p1) Then
                ' The pick tolerance is 6 divided by the zoom, so it stays the same size on
                ' screen. At a zoom of 2 it is 3 drawing units.
                Dim xObject As Object = ObjectAtPoint(p1, MainClass.Objects, 6 / MainClass.ZP.Zoom, DesiredTypes)
                If Not xObject Is Nothing Then
                    ' A grouped object brings in its whole group, expanded by the grouping
                    ' handler. The 1 makes the message report one group.
                    If mblnUseGrouping AndAlso Not (CType(xObject, GroupHandler.IGroupable).Group Is Nothing) Then
                        ' A False result means the selection was refused or the command already
                        ' finished automatically, so this input is not handled further.
                        If Not TrySelectObjects(GroupHandler.GroupHandler.GetGroupObjects(CType(xObject, GroupHandler.IGroupable).Group, True), 1) Then Return
                    Else
                        If Not TrySelectObject(xObject) Then Return
                    End If
                Else
                    ' Clicking empty space starts a selection window at that point and shows it as
                    ' an overlay.
                    mSW.Point1 = CType(p1, PointF)
                    MainClass.OverlayObjects.Add(mSW)
                    mblnUsingSelectionWindow = True
                    Prompt_("Enter second point of selection window" & MainClass.FormatOfPointOrConstructorInput() & " or " & AvailableCommands.GenerateAvailableCommandString())
                End If
            Else
                NotifyInvalidInput()
            End If
        Else
            Dim p2 As PointD
            ' The second corner may be given relative to the first, which is passed as the base
            ' point.
            If Is2DPointOrConstructor(Command, CType(mSW.Point1, PointD), p2) Then
                mSW.Point2 = CType(p2, PointF)
                ' Whether the window was dragged right to left (Point2 left of Point1) is passed
                ' to the search as a flag. The same test makes the outline dashed in the draw
                ' handler.
                Dim Objects As ArrayList = ObjectsWithinRectangle(mSW.ToRectangleF(Nothing), MainClass.Objects, mSW.Point2.X < mSW.Point1.X, DesiredTypes, MainClass.Leniancy)
                Dim GroupCount As Integer = 0
                ' With grouping on, hits are expanded to whole groups. GroupCount starts at zero,
                ' goes along with the call and is named in the message when it is nonzero.
                If mblnUseGrouping Then Objects = GroupHandler.GroupHandler.GetGroupObjects(Objects, GroupCount)
                ' The overlay is removed before the selection attempt, but the window flag is
                ' cleared only when that attempt returns True.
                MainClass.OverlayObjects.Remove(mSW)
                If Not TrySelectObjects(Objects, GroupCount) Then Return
                mblnUsingSelectionWindow = False
                Prompt_("Enter object point" & MainClass.FormatOfPointInput() & " or first point of selection window or " & AvailableCommands.GenerateAvailableCommandString())
            Else
                NotifyInvalidInput()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Takes away a selection window that was started, so the next point is a first point again.
    ''' </summary>
    Private Sub DropSelectionWindow()
        MainClass.OverlayObjects.Remove(mSW)
        mblnUsingSelectionWindow = False
        Prompt_("Enter object point" & MainClass.FormatOfPointInput() & " or first point of selection window or " & AvailableCommands.GenerateAvailableCommandString())
    End Sub

    Friend Sub SelectAll()
        If mblnUsingSelectionWindow Then DropSelectionWindow()
        ' A shallow copy of the whole object list is offered. TrySelectObjects still filters it by
        ' DesiredTypes and the maximum count, and holding Shift turns this into deselecting.
        TrySelectObjects(DirectCast(MainClass.Objects.Clone, ArrayList))
    End Sub

    Friend Sub DeselectAll()
        If mblnUsingSelectionWindow Then DropSelectionWindow()
        MainClass.SelectedObjects.Clear()
        MainClass.RedrawGraphics()
        Say("0 object(s) selected.")
    End Sub

    Private Function TrySelectObject(ByVal ObjectToSelect As Object) As Boolean
        ' A type the caller does not allow gets a message. A type outside the advanced form's
        ' filter is rejected silently.
        If Not mTypes Is Nothing AndAlso Not General.General.IsOrInheritsType(ObjectToSelect, mTypes) Then Say("Invalid type of object.") : Return False
        If Not mFilteredTypes Is Nothing AndAlso Not General.General.IsOrInheritsType(ObjectToSelect, mFilteredTypes) Then Return False
        ' In SetClickedObjectAsOnly mode a plain click replaces the selection; holding Shift keeps
        ' the existing one.
        If mMode = ObjectSelectModes.SetClickedObjectAsOnly AndAlso (Form.ModifierKeys And Keys.Shift) = Nothing Then MainClass.SelectedObjects.Clear()
        If Not MainClass.SelectedObjects.Contains(ObjectToSelect) Then
            ' With mintMaxCount at -1 the count never equals it, so the list grows without limit.
            If MainClass.SelectedObjects.Count <> mintMaxCount Then
                MainClass.SelectedObjects.Add(ObjectToSelect)
                ' Shift plus Ctrl also pulls in the objects connected to the clicked one.
                If (Form.ModifierKeys And Keys.Shift) <> Nothing AndAlso (Form.ModifierKeys And Keys.Control) <> Nothing Then SelectConnected(ObjectToSelect)
            Else
                Say("Only " & mintMaxCount & " object(s) may be selected.")
                Return False
            End If
        Else
            ' Clicking an object that is already selected removes it only while Shift is held.
            ' With Shift and Ctrl its connected objects are removed too.
            If (Form.ModifierKeys And Keys.Shift) <> Nothing Then
                MainClass.SelectedObjects.Remove(ObjectToSelect)
                If (Form.ModifierKeys And Keys.Shift) <> Nothing AndAlso (Form.ModifierKeys And Keys.Control) <> Nothing Then SelectConnected(ObjectToSelect, True)
            End If
        End If
        MainClass.RedrawGraphics()
        Say(MainClass.SelectedObjects.Count & " object(s) selected.")
        ' Returns False when the command finished automatically, which tells ComIn to stop
        ' handling this input.
        If CheckAutoTerminate() Then Return False
        Return True
    End Function

    Private Function TrySelectObjects(ByVal Objects As ArrayList, Optional ByVal GroupCount As Integer = 0) As Boolean
        ' Shift means deselect, except in SetClickedObjectAsOnly mode, where Shift only keeps the
        ' existing selection and new objects are added to it.
        If mMode = ObjectSelectModes.SetClickedObjectAsOnly AndAlso (Form.ModifierKeys And Keys.Shift) = Nothing Then MainClass.SelectedObjects.Clear()
        Dim Deselecting As Boolean = (Form.ModifierKeys And Keys.Shift) <> Nothing
        If mMode = ObjectSelectModes.SetClickedObjectAsOnly Then Deselecting = False
        ' The limit counts only distinct, wanted objects that are not yet selected. With a maximum
        ' of 2, one object selected and three new hits, 1 + 3 > 2, so nothing is added.
        If mintMaxCount <> -1 AndAlso Not Deselecting AndAlso MainClass.SelectedObjects.Count + CountNewObjects(Objects) > mintMaxCount Then
            Say("Only " & mintMaxCount & " object(s) may be selected.")
            MainClass.GraphicsHandler.Present()
        Else
            Dim xobj As Object
            For Each xobj In Objects
                ' Objects outside DesiredTypes are skipped silently. Only objects whose selected
                ' state would change are added or removed.
                If DesiredTypes() Is Nothing OrElse General.General.IsOrInheritsType(xobj, DesiredTypes()) Then
                    If Not Deselecting AndAlso Not MainClass.SelectedObjects.Contains(xobj) Then
                        MainClass.SelectedObjects.Add(xobj)
                    ElseIf Deselecting AndAlso MainClass.SelectedObjects.Contains(xobj) Then
                        MainClass.SelectedObjects.Remove(xobj)
                    End If
                End If
            Next
            MainClass.RedrawGraphics()
            Dim strMsg As String = MainClass.SelectedObjects.Count & " object(s) selected"
            If GroupCount <> 0 Then
                strMsg &= " in " & GroupCount & " group(s)."
            Else
                strMsg &= "."
            End If
            Say(strMsg)
            If CheckAutoTerminate() Then Return False
        End If
        Return True
    End Function

    Private Function CountNewObjects(ByVal Objects As ArrayList) As Integer
        ' Seen makes an object that appears twice in the list count once.
        Dim Seen As New ArrayList
        For Each xobj As Object In Objects
            If (DesiredTypes() Is Nothing OrElse General.General.IsOrInheritsType(xobj, DesiredTypes())) AndAlso Not MainClass.SelectedObjects.Contains(xobj) AndAlso Not Seen.Contains(xobj) Then Seen.Add(xobj)
        Next
        Return Seen.Count
    End Function

    ''' <summary>
    ''' Grows the selection, or shrinks it when Deselect is True, by repeatedly finding objects that
    ''' intersect any object in the work list sl, until a full pass finds nothing new. Each hit is
    ''' added to sl and the scan restarts from the top with Continue While, so sl is never
    ''' enumerated further after it changes. The loop ends because every hit changes an object's
    ''' selected state, and after that the object is skipped.
    ''' </summary>
    Private Sub SelectConnected(ByVal StartObjects As ArrayList, Optional ByVal Deselect As Boolean = False)
        Dim sl As ArrayList = CType(StartObjects.Clone(), ArrayList)
        Dim Denied As Boolean
        Dim Additions As Integer = 0
        While True
            Denied = False
            For Each xobj As Object In sl
                For Each xCheckObj As Object In MainClass.Objects
                    ' Skips objects already in the target state: selected ones when selecting,
                    ' unselected ones when deselecting.
                    If (Deselect AndAlso Not MainClass.SelectedObjects.Contains(xCheckObj)) OrElse Not Deselect AndAlso MainClass.SelectedObjects.Contains(xCheckObj) Then Continue For
                    Dim ips As Geometry.Intersections.IntersectionPointList = Geometry.Intersections.Intersections.ObjectObject(xobj, xCheckObj, MainClass.Leniancy, False)
                    ' A nonzero count of intersection points, or an infinite overlap, counts as
                    ' connected.
                    If CType(ips, ArrayList).Count <> Nothing OrElse ips.InfiniteIntersections Then
                        ' A connected object of a type the caller does not allow is neither taken
                        ' nor used to spread further. Denied records this for the message.
                        If Not mTypes Is Nothing AndAlso Not General.General.IsOrInheritsType(xCheckObj, mTypes) Then
                            Denied = True
                        Else
                            If Deselect Then
                                MainClass.SelectedObjects.Remove(xCheckObj)
                                sl.Add(xCheckObj)
                            Else
                                MainClass.SelectedObjects.Add(xCheckObj)
                                sl.Add(xCheckObj)
                            End If
                            Additions += 1
                            ' Stops when the selection reaches mintMaxCount exactly. The GoTo
                            ' jumps out of all loops to the summary.
                            If MainClass.SelectedObjects.Count = mintMaxCount Then
                                Say("Stopped connected objects selection because the maximum number of allowed items was reached.")
                                GoTo MaxReached
                            End If
                            Continue While
                        End If
                    End If
                Next
            Next
            Exit While
        End While
MaxReached:
        If Deselect Then
            Say(Additions & " connected objects removed from selection.")
        Else
            Say(Additions & " connected objects added to selection.")
            If Denied Then Say("One or more connected objects was not added because it was of an invalid type.")
        End If
        MainClass.RedrawGraphics()
    End Sub

    ''' <summary>
    ''' Wraps one object in a list for the list-based overload.
    ''' </summary>
    Private Sub SelectConnected(ByVal StartObject As Object, Optional ByVal Deselect As Boolean = False)
        Dim StartArray As New ArrayList
        StartArray.Add(StartObject)
        SelectConnected(StartArray, Deselect)
    End Sub

    ''' <summary>
    ''' When auto-termination was requested, finishes the command as soon as the minimum is met. A
    ''' minimum of -1 finishes on the first successful change.
    ''' </summary>
    Private Function CheckAutoTerminate() As Boolean
        If mblnAutoTerminate AndAlso (mintMinCount = -1 OrElse MainClass.SelectedObjects.Count >= mintMinCount) Then
            If Not frmObjectSelector Is Nothing Then frmObjectSelector.Close()
            Finished_()
            Return True
        End If
        Return False
    End Function

    Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)

    End Sub

    Public Overrides Sub MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        If mblnUsingSelectionWindow Then
            ' Maps the mouse position from screen to drawing coordinates so that the window's
            ' moving corner follows the cursor.
            mSW.Point2 = CType(MainClass.ZP.APIn(New PointF(e.X, e.Y)), PointF)
            MainClass.GraphicsHandler.Present()
        End If
    End Sub

    ''' <summary>
    ''' Configures a new selection run. An existing selection is kept only if it fits the new rules.
    ''' More than MaxCount objects, or any object outside Types, clears it all: three objects
    ''' selected with a MaxCount of 1 empties the list.
    ''' </summary>
    Public Sub SelectObjects(Optional ByVal sPrompt As String = "Select objects.", Optional ByVal MinCount As Integer = -1, Optional ByVal MaxCount As Integer = -1, Optional ByVal Types As Type() = Nothing, Optional ByVal UseGrouping As Boolean = True, Optional ByVal AutoTerminate As Boolean = False, Optional ByVal Mode As ObjectSelectModes = ObjectSelectModes.AddClickedObject)
        If MaxCount <> -1 AndAlso MainClass.SelectedObjects.Count > MaxCount Then MainClass.SelectedObjects.Clear() : MainClass.RedrawGraphics()
        If Not Types Is Nothing Then
            Dim xRemoveObj As Object
            For Each xRemoveObj In MainClass.SelectedObjects
                If Not General.General.IsOrInheritsType(xRemoveObj, Types) Then
                    MainClass.SelectedObjects.Clear()
                    MainClass.RedrawGraphics()
                    Exit For
                End If
            Next
        End If
        mblnUseGrouping = UseGrouping
        mblnUsingSelectionWindow = False
        mintMinCount = MinCount
        mintMaxCount = MaxCount
        mTypes = Types
        Say(sPrompt)
        mblnAutoTerminate = AutoTerminate
        mMode = Mode
        Prompt_("Enter object point" & MainClass.FormatOfPointInput() & " or first point of selection window or " & AvailableCommands.GenerateAvailableCommandString())
        ' Switches to the rectangle cursor and clears any temporary snap point.
        RaiseEvent ChangeCursor(GetAppropriateObjectSelectCursor())
        MainClass.ObjectSnapHandler.SetTemporarySnapPoint(Nothing, False, False)
    End Sub

    Private Sub mSW_IDrawable_Draw(ByVal Canvas As System.Drawing.Graphics, Optional ByVal ZoomPan As ZoomPanHandler = Nothing) Handles mSW.IDrawable_Draw
        Using p As New Pen(My.Settings.ObjectColor)
            ' A right-to-left window is drawn dashed. Its corners are mapped from drawing to
            ' screen coordinates through the zoom-pan handler.
            If mSW.Point2.X < mSW.Point1.X Then p.DashPattern = {5, 3}
            Canvas.DrawRectangle(p, mSW.ToRectangle(New PointAdjuster(AddressOf ZoomPan.APOut)))
        End Using
    End Sub

    Public Shared Function GetAppropriateObjectSelectCursor() As Cursor
        ' Picks the cursor image that matches the color setting and loads it from resource bytes
        ' through a memory stream.
        Select Case My.Settings.CursorColor
            Case CursorColors.Invert
                Return New Cursor(New IO.MemoryStream(My.Resources.Cursor_Rectangle_Invert))
            Case CursorColors.Black
                Return New Cursor(New IO.MemoryStream(My.Resources.Cursor_Rectangle_Black))
            Case CursorColors.White
                Return New Cursor(New IO.MemoryStream(My.Resources.Cursor_Rectangle_White))
        End Select
    End Function

    Public Overrides Sub LostFocus()
        ' Keeps a copy of the selection while another command has focus. RegainedFocus restores
        ' it, so it must follow a LostFocus call, since marlLFSO starts as Nothing.
        MainClass.ObjectSnapHandler.Reset(True)
        marlLFSO = DirectCast(MainClass.SelectedObjects.Clone, ArrayList)
    End Sub

    Public Overrides Sub RegainedFocus()
        MainClass.SelectedObjects = DirectCast(marlLFSO.Clone, ArrayList)
        MainClass.RedrawGraphics()
        RePrompt()
        RaiseEvent ChangeCursor(GetAppropriateObjectSelectCursor())
        MainClass.ObjectSnapHandler.SetTemporarySnapPoint(Nothing, False, False)
    End Sub

    Private Function DesiredTypes() As Type()
        ' The advanced form's filter takes precedence over the caller's types; Nothing means every
        ' type is wanted.
        If Not mFilteredTypes Is Nothing Then Return mFilteredTypes
        If Not mTypes Is Nothing Then Return mTypes
        Return Nothing
    End Function

    Private Sub frmObjectSelector_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles frmObjectSelector.FormClosed
        ' Clearing the reference lets Advanced Selection open a new form later.
        frmObjectSelector = Nothing
    End Sub
End Class
