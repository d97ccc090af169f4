' Coordinates the drawing editor. It registers the command set, turns typed or clicked input into
' either a command start or input for the running command, and keeps running commands on a stack
' whose top receives all input. Commands are started by ComIn or RequestObjectSelect and hooked to
' this class's handlers by ComAddHandlers. They leave the stack when their Finished event or
' ComCancel runs Com_Finished, which pops the top and returns focus to the command below. Mouse
' moves restart a hover timer and start worker threads that ask the snap handler for snap points
' and relative objects while the current command requests a point. Drawing is split into a regen
' of the object list and an overlay pass for overlay objects and snap graphics, and state changes
' are reported through events that the host turns into prompts, text and property-grid updates.
Option Explicit On 
Option Infer Off

Imports GraphicsHandler
Imports Geometry.Objects
Imports Geometry.Objects.Handlers.Snap
<CLSCompliant(False)> _
Public Class clsMain
    'Delegates
    Public Delegate Sub PromptEventHandler(ByVal Prompt As String)
    ''' <summary>
    ''' Raised with the full prompt text, which Com_Prompt has already prefixed with the stack depth
    ''' and command name, or with "Command" when the stack empties.
    ''' </summary>
    Public Event Prompt As PromptEventHandler

    Public Delegate Sub TextOutEventHandler(ByVal Text As String)
    ''' <summary>
    ''' Carries messages relayed from commands by Com_TextOut, plus this class's own status and
    ''' error lines. An empty string is sent when the last command finishes.
    ''' </summary>
    Public Event TextOut As TextOutEventHandler

    Public Delegate Sub AddCommandToPromptHistoryEventHandler(ByVal Command As String)
    ''' <summary>
    ''' Raised for every line passed to ComIn before it is interpreted, and relayed from commands
    ''' that add their own history entries.
    ''' </summary>
    Public Event AddCommandToPromptHistory As AddCommandToPromptHistoryEventHandler

    Public Delegate Sub FileNameChangedEventHandler(ByVal NewFileName As String)
    ''' <summary>
    ''' Raised by the FileName setter on every assignment, even when the name is unchanged.
    ''' </summary>
    Public Event FileNameChanged As FileNameChangedEventHandler

    Public Delegate Sub ClearPromptHistoryEventHandler()
    ''' <summary>
    ''' Raised only through RaiseEvent_ClearPromptHistory, so code outside the class can trigger it.
    ''' </summary>
    Public Event ClearPromptHistory As ClearPromptHistoryEventHandler

    Public Delegate Sub ProvideInfoEventHandler(ByVal Info As String)
    ''' <summary>
    ''' An empty string clears the info display. It is sent when a command starts, when one is
    ''' cancelled, and when an info provider finishes.
    ''' </summary>
    Public Event ProvideInfo As ProvideInfoEventHandler

    Public Delegate Sub UpdatePropertyGridEventHandler()
    ''' <summary>
    ''' Raised in Com_Finished while the last command is still on the stack, just before it is
    ''' popped.
    ''' </summary>
    Public Event UpdatePropertyGrid As UpdatePropertyGridEventHandler

    Public Delegate Sub ClearPropertyGridEventHandler()
    ''' <summary>
    ''' Raised by ComIn when a new command starts, before that command is pushed.
    ''' </summary>
    Public Event ClearPropertyGrid As ClearPropertyGridEventHandler

    'Properties
    Private mpntLastMouseMove As PointF

    'Commands
    Private mCommands As New ComArray
    ''' <summary>
    ''' Flat list of every actuator of every registered command, rebuilt and sorted by
    ''' ConsolidateActuators. ComIn and CanStackCommand search it by the typed text.
    ''' </summary>
    Private mActuators As New ComActuatorArray
    ''' <summary>
    ''' Running commands, with the top one getting input. Pushes happen in ComIn and
    ''' RequestObjectSelect. The only pop in this class is in Com_Finished, and it pops the top
    ''' whichever command raised Finished.
    ''' </summary>
    Private mComStack As New Stack(Of ICom)
    ''' <summary>
    ''' Actuator texts of commands started on an empty stack. Item 0 is what an empty input line
    ''' repeats.
    ''' </summary>
    Private mComHistory As New Buffer.Buffer(50)

    ''' <summary>
    ''' Built by GenerateCommandContextMenuStrip and shown on right-click when no command runs. Its
    ''' first item is the repeat entry, which the Opening handler reaches by index.
    ''' </summary>
    Private WithEvents mcmsCommands As ContextMenuStrip

    'Special ICom Classes
    Private mObjectSelector As New ComObjectSelector(Me)
    ''' <summary>
    ''' True while mObjectSelector is on the stack because RequestObjectSelect pushed it, rather
    ''' than because it was typed. It suppresses the depth prefix in prompts and drives the cascaded
    ''' cancel in ComCancel.
    ''' </summary>
    Private mblnInternalSelectRequest As Boolean = False
    ''' <summary>
    ''' Set by ComCancel just before it finishes an internally requested selector, so Com_Finished
    ''' skips RegainedFocus on the requester. Com_Finished clears it again.
    ''' </summary>
    Private mblnInternalSelectRequestCancel As Boolean = False

    'Objects
    Private marlObjects As New ArrayList
    ''' <summary>
    ''' Drawn above the regenerated objects during the overlay pass, never by RegenGraphics.
    ''' </summary>
    Private marlOverlayObjects As New ArrayList
    ''' <summary>
    ''' Current selection. ComIn clears it whenever a command other than an object selector starts,
    ''' and Objects_Remove drops removed objects from it.
    ''' </summary>
    Private marlSelectedObjects As New ArrayList

    'Graphics & Zooming
    Private WithEvents mGraphicsHandler As GraphicsHandler.GraphicsHandler
    ''' <summary>
    ''' Created in the constructor around the given graphics handler; ZP returns this same instance.
    ''' </summary>
    Private mZoomPanHandler As ZoomPanHandler

    Public SelectedObjectDashStyle() As Single = New Single() {7, 2}

    'Recent Files List
    Private WithEvents mRecentFiles As RecentFiles.RecentFiles

    'Undo/Redo
    Private mUndoRedo As New UndoRedo.UndoRedo(0)

    'Snap
    Private WithEvents mObjectSnapHandler As New Geometry.Objects.Handlers.ObjectSnapHandler
    ''' <summary>
    ''' At most one snap check runs at a time. CheckStartObjectSnapThread skips starting another
    ''' while this one is alive.
    ''' </summary>
    Private mthrdCheckObjectSnap As System.Threading.Thread
    ''' <summary>
    ''' Same single-thread rule as the snap thread, enforced by CheckStartHoverObjectThread.
    ''' </summary>
    Private mthrdCheckHoverObject As System.Threading.Thread
    ''' <summary>
    ''' Acts as a one-shot delay. MouseMove restarts it, the Tick handler disables it before
    ''' starting the hover check, and MouseLeave stops it. GetSettings sets its interval.
    ''' </summary>
    Private WithEvents mHoverTimer As New Timer

    'File
    Private mstrFileName As String
    ''' <summary>
    ''' Read by CheckSaveCanProceed. When True, that check returns at once without asking the user.
    ''' </summary>
    Public IsSaved As Boolean = True

    'PWUndoRedo
    Private mPWUndoRedo As New PWUndoRedo

    'PROPERTIES
    'Commands
    Public ReadOnly Property Commands() As ArrayList
        Get
            ' Returns the ComArray through its ArrayList base. Commands added through it do not
            ' reach the actuator list or the context menu, because both are built once in
            ' LoadCommands.
            Return mCommands
        End Get
    End Property
    ''' <summary>
    ''' Exposes the live stack, not a copy. Pushing or popping through it bypasses the handler
    ''' wiring done in ComIn, RequestObjectSelect and Com_Finished.
    ''' </summary>
    Public ReadOnly Property CommandStack() As Stack(Of ICom)
        Get
            Return mComStack
        End Get
    End Property
    Public ReadOnly Property CurrentCommand() As ICom
        Get
            ' Peek on an empty stack throws, so Nothing stands for "no command running". The snap
            ' threads read it too, so the stack is locked here and wherever it is changed.
            SyncLock mComStack
                If mComStack.Count = 0 Then Return Nothing
                Return mComStack.Peek
            End SyncLock
        End Get
    End Property
    Public ReadOnly Property CommandHistory() As Buffer.Buffer
        Get
            Return mComHistory
        End Get
    End Property
    Public ReadOnly Property CommandActuators() As ComActuatorArray
        Get
            Return mActuators
        End Get
    End Property

    'Objects
    Public Property Objects() As ArrayList
        Get
            Return marlObjects
        End Get
        Set(ByVal value As ArrayList)
            ' Replaces the list that RegenGraphics draws and that the snap and hover checks
            ' search.
            marlObjects = value
        End Set
    End Property
    Public ReadOnly Property OverlayObjects() As ArrayList
        Get
            Return marlOverlayObjects
        End Get
    End Property
    Public Property SelectedObjects() As ArrayList
        Get
            Return marlSelectedObjects
        End Get
        Set(ByVal value As ArrayList)
            ' Setting the selection neither redraws nor raises any event.
            marlSelectedObjects = value
        End Set
    End Property

    'Undo/Redo
    Public ReadOnly Property UndoRedo() As UndoRedo.UndoRedo
        Get
            Return mUndoRedo
        End Get
    End Property

    'Graphics
    Public ReadOnly Property GraphicsHandler() As GraphicsHandler.GraphicsHandler
        Get
            Return mGraphicsHandler
        End Get
    End Property
    Public ReadOnly Property ZoomPanHandler() As ZoomPanHandler
        Get
            Return mZoomPanHandler
        End Get
    End Property

    'Snap
    Public ReadOnly Property ObjectSnapHandler() As Geometry.Objects.Handlers.ObjectSnapHandler
        Get
            Return mObjectSnapHandler
        End Get
    End Property

    'Recent Files
    Public Property RecentFiles() As RecentFiles.RecentFiles
        Get
            Return mRecentFiles
        End Get
        Set(ByVal value As RecentFiles.RecentFiles)
            mRecentFiles = value
        End Set
    End Property

    Public Property Leniancy() As Decimal
        Get
            ' Stored in application settings. Both snap checks pass it as the last argument to the
            ' snap handler.
            Return My.Settings.Leniancy
        End Get
        Set(ByVal Value As Decimal)
            My.Settings.Leniancy = Value
        End Set
    End Property

    Public ReadOnly Property LeniancyDecimalPlaces() As Byte
        Get
            ' Counts the zeros right after the point and returns that count plus one at the first
            ' other digit, so 0.005 gives 3. A digit before any point returns -1 + 1 = 0, as for
            ' 1.5. When no nonzero digit appears, as for 0 or 0.000, the loop ends and 28, the
            ' largest scale a Decimal allows, is returned. Invariant culture guarantees the
            ' separator is "." for the comparison below.
            Dim strValue As String = Leniancy.ToString(Globalization.CultureInfo.InvariantCulture)
            Dim chr As Char
            Dim lngCount As Integer = -1
            Dim blnStartCount As Boolean = False
            For i As Integer = 0 To Len(strValue) - 1
                chr = strValue.Chars(i)
                If chr = "." Then
                    blnStartCount = True
                    lngCount = 0
                ElseIf chr = "0" Then
                    If blnStartCount Then lngCount += 1
                Else
                    Return CByte(lngCount + 1)
                End If
            Next
            Return 28
        End Get
    End Property

    'Misc
    Public Property FileName() As String
        Get
            Return mstrFileName
        End Get
        Set(ByVal value As String)
            mstrFileName = value
            RaiseEvent FileNameChanged(value)
        End Set
    End Property

    'PWUndoRedo
    Public ReadOnly Property PWUndoRedo() As PWUndoRedo
        Get
            Return mPWUndoRedo
        End Get
    End Property

    Public ReadOnly Property DefaultCursor() As Cursor
        Get
            ' Builds a new Cursor from the embedded resource bytes on every read. Any setting
            ' value other than the three listed falls back to the system cross.
            Select Case My.Settings.CursorColor
                Case CursorColors.Invert
                    Return New Cursor(New IO.MemoryStream(My.Resources.Cursor_Cross_Invert))
                Case CursorColors.Black
                    Return New Cursor(New IO.MemoryStream(My.Resources.Cursor_Cross_Black))
                Case CursorColors.White
                    Return New Cursor(New IO.MemoryStream(My.Resources.Cursor_Cross_White))
            End Select

            Return Cursors.Cross
        End Get
    End Property

    'GENERAL
    Public Sub New(ByVal nGraphicsHandler As GraphicsHandler.GraphicsHandler)
        ' Commands are registered before the handlers are assigned. GetSettings has to run last
        ' because it uses ZP and the canvas control.
        LoadCommands()

        mGraphicsHandler = nGraphicsHandler
        mZoomPanHandler = New ZoomPanHandler(Me.mGraphicsHandler, True)

        GetSettings()
    End Sub
    Private Sub CheckStartObjectSnapThread()
        ' While a check is still running, this request is dropped. The next mouse move or hover
        ' check starts a fresh one with the newer position.
        If Not mthrdCheckObjectSnap Is Nothing AndAlso mthrdCheckObjectSnap.IsAlive Then Return

        mthrdCheckObjectSnap = New Threading.Thread(AddressOf CheckObjectSnap)
        ' The position is converted on the calling thread and passed as one boxed Object, which is
        ' what a parameterized thread start accepts.
        mthrdCheckObjectSnap.Start(ZP.APIn(mpntLastMouseMove))
    End Sub

    ''' <summary>
    ''' Runs on a worker thread. The command can finish meanwhile, so CurrentCommand is read once
    ''' and every check here sees that one command.
    ''' </summary>
    Private Sub CheckObjectSnap(ByVal Point As Object)
        Dim Com As ICom = CurrentCommand
        If Com Is Nothing Then Exit Sub

        ' The request state is read under a lock on the command itself, the same lock
        ' CheckHoverObject takes.
        SyncLock Com
            If Not (TypeOf Com Is IComInput AndAlso _
                    CType(Com, IComInput).IsRequestingPoint) Then Exit Sub
        End SyncLock

        Dim objPoints As Object = Nothing
        ' A constructor command's partial object is passed to the snap handler. Other commands
        ' pass Nothing.
        If TypeOf Com Is IComObjectConstructor Then
            objPoints = CType(Com, IComObjectConstructor).ObjectUnderConstruction
        End If

        SyncLock marlObjects
            ' The third argument is 10 divided by the zoom, so it gets smaller as the view zooms
            ' in: at zoom 2 it is 5, at zoom 0.5 it is 20. The object list stays locked for the
            ' whole search.
            mObjectSnapHandler.CheckForSnaps(CType(Point, PointF), marlObjects, CDec(10 / ZP.Zoom), objPoints, Leniancy)
        End SyncLock
    End Sub
    ''' <summary>
    ''' Each of these three snap handler events calls Present without regenerating the object list,
    ''' so only the overlay output changes.
    ''' </summary>
    Private Sub mObjectSnapHandler_MarkerPointsChanged() Handles mObjectSnapHandler.MarkerPointsChanged
        mGraphicsHandler.Present()
    End Sub

    Private Sub mObjectSnapHandler_SnapChanged() Handles mObjectSnapHandler.SnapChanged
        mGraphicsHandler.Present()
    End Sub

    Private Sub mObjectSnapHandler_ExtensionChanged() Handles mObjectSnapHandler.RelativeObjectsChanged
        mGraphicsHandler.Present()
    End Sub

    Public Sub CycleToNextSnapPoint()
        ' Cycling only acts while the current command asks for a point, the same condition under
        ' which snap checks run.
        If CurrentCommand Is Nothing OrElse _
                Not (TypeOf CurrentCommand Is IComInput AndAlso _
                        CType(CurrentCommand, IComInput).IsRequestingPoint) Then Exit Sub

        mObjectSnapHandler.CycleToNextSnapPoint()
    End Sub

    Private Sub CheckStartHoverObjectThread()
        ' Same single-thread guard as CheckStartObjectSnapThread, using the latest stored mouse
        ' position.
        If Not mthrdCheckHoverObject Is Nothing AndAlso mthrdCheckHoverObject.IsAlive Then Return

        mthrdCheckHoverObject = New Threading.Thread(AddressOf CheckHoverObject)
        mthrdCheckHoverObject.Start(ZP.APIn(mpntLastMouseMove))
    End Sub

    ''' <summary>
    ''' Follows CheckObjectSnap's pattern: the command is captured once, both facts are read
    ''' together under its lock, and they are used after the lock is released.
    ''' </summary>
    Private Sub CheckHoverObject(ByVal Point As Object)
        Dim Com As ICom = CurrentCommand
        If Com Is Nothing Then Exit Sub

        Dim blnRequestingPoint As Boolean = False
        Dim objPoints As Object = Nothing

        SyncLock Com
            If TypeOf Com Is IComInput AndAlso _
                    CType(Com, IComInput).IsRequestingPoint Then
                blnRequestingPoint = True
            End If

            If TypeOf Com Is IComObjectConstructor Then
                objPoints = CType(Com, IComObjectConstructor).ObjectUnderConstruction
            End If
        End SyncLock

        If Not blnRequestingPoint Then Exit Sub
        ' Relative objects are searched with the same 10 / zoom radius that snaps use.
        mObjectSnapHandler.CheckForRelativeObjects(CType(Point, PointF), marlObjects, CDec(10 / ZP.Zoom), objPoints, Leniancy)

        ' Chains into a snap check at the latest stored mouse position. It is skipped if a snap
        ' check is already running.
        CheckStartObjectSnapThread()
    End Sub
    ''' <summary>
    ''' Registers one instance of each command. Registration order is the order in which
    ''' CommandByActuator and GetCommand search, so the first command owning an actuator, or the
    ''' first of a type, wins.
    ''' </summary>
    Private Sub LoadCommands()
        'Commands - General Functions
        mCommands.Add(New ComUndo(Me))
        mCommands.Add(New ComRedo(Me))

        'Commands - Constructor Functions
        mCommands.Add(New ComPoint(Me))
        mCommands.Add(New ComLine(Me))
        mCommands.Add(New ComArc(Me))
        mCommands.Add(New ComCircle(Me))
        mCommands.Add(New ComRectangle(Me))
        mCommands.Add(New ComPolygon(Me))
        mCommands.Add(New ComByTangent(Me))

        'Commands - Modifier Functions
        mCommands.Add(New ComMove(Me))
        mCommands.Add(New ComRotate(Me))
        mCommands.Add(New ComScale(Me))
        mCommands.Add(New ComGrip(Me))
        mCommands.Add(New ComErase(Me))
        mCommands.Add(New ComCopy(Me))
        mCommands.Add(New ComMirror(Me))

        'Commands - Array Functions
        mCommands.Add(New ComOffset(Me))
        mCommands.Add(New ComPolarArray(Me))
        mCommands.Add(New ComRadialArray(Me))
        mCommands.Add(New ComPathArray(Me))

        'Commands - Shape Modification Functions
        mCommands.Add(New ComBreak(Me))
        mCommands.Add(New ComJoin(Me))
        mCommands.Add(New ComTrim(Me))
        mCommands.Add(New ComExtend(Me))
        mCommands.Add(New ComFillet(Me))

        'Commands - Measurement Functions
        mCommands.Add(New ComMeasureDistance(Me))
        mCommands.Add(New ComMeasureAngle(Me))

        'Commands - Pan & Zoom Functions
        mCommands.Add(New ComPan(Me))
        mCommands.Add(New ComZoom(Me))

        'Commands - File Functions
        mCommands.Add(New ComNew(Me))
        mCommands.Add(New ComOpen(Me))
        mCommands.Add(New ComSave(Me))
        mCommands.Add(New ComSaveAs(Me))

        'COmmands - File I/O Functions
        mCommands.Add(New ComMyCADIn(Me))

        mCommands.Add(New ComDXFIn(Me))
        mCommands.Add(New ComDXFOut(Me))

        mCommands.Add(New ComHPGLIn(Me))
        mCommands.Add(New ComHPGLOut(Me))

        'Commands - Clipboard Functions
        mCommands.Add(New ComClipboardCut(Me))
        mCommands.Add(New ComClipboardCopy(Me))
        mCommands.Add(New ComClipboardPaste(Me))

        'Commands - Group Functions
        mCommands.Add(New ComGroup(Me))
        mCommands.Add(New ComUngroup(Me))
        mCommands.Add(New ComUngroupAll(Me))

        'Commands - Object Snap Functions
        mCommands.Add(New ComSnapHVLine(Me))
        mCommands.Add(New ComSnapAngledLine(Me))
        mCommands.Add(New ComSnapMidpointLine(Me))
        mCommands.Add(New ComSnapPerpedicularLine(Me))
        mCommands.Add(New ComSnapTangentLine(Me))
        mCommands.Add(New ComSnapCircle(Me))

        'Commands - MyCAD Information & Options
        mCommands.Add(New ComOptions(Me))
        mCommands.Add(New ComComList(Me))
        mCommands.Add(New ComComInfo(Me))

        mCommands.Add(New ComCalibrateZoomPercentage(Me))

        'Set ComObjectSelector & ComDebug
        mCommands.Add(mObjectSelector)

        ' Every command has to be added before the actuator list and context menu are built below,
        ' because both are built once from the list as it stands.
        mCommands.Add(New ComDebug(Me))

        'Update array objects
        ConsolidateActuators()

        'Generate context menu
        GenerateCommandContextMenuStrip()
    End Sub
    Private Sub ConsolidateActuators()
        ' Cleared first so that a repeated call does not duplicate actuators.
        mActuators.Clear()
        For Each Command As ICom In mCommands
            For Each Actuator As ComActuator In Command.Actuators
                mActuators.Add(Actuator)
            Next
        Next
        ' Sorted through the ArrayList base. ArrayList.Sort uses each actuator's IComparable
        ' ordering and throws if two actuators cannot be compared.
        CType(mActuators, ArrayList).Sort()
    End Sub
    Private Sub GenerateCommandContextMenuStrip()
        Dim cms As New ContextMenuStrip
        Dim tsmi As ToolStripMenuItem

        ' Categories called with False returns the category names, unsorted.
        Dim aryCategories() As String = mCommands.Categories(False)

        'Repeat
        tsmi = CType(cms.Items.Add("Repeat Last Command"), ToolStripMenuItem)
        ' A string tag marks the repeat item. mcmsCommands_ItemClick uses it to tell this item
        ' from command items, whose tag is the ICom.
        tsmi.Tag = "Repeat"
        AddHandler tsmi.Click, AddressOf mcmsCommands_ItemClick

        ' The repeat item has to stay at index 0, because mcmsCommands_Opening enables it by
        ' position.
        cms.Items.Add(New ToolStripSeparator)

        Dim tsmiCategory As ToolStripMenuItem

        ' Category items get no click handler; only the command items beneath them start commands.
        For i As Integer = 0 To CInt(UBound(aryCategories))
            'Add category
            tsmiCategory = CType(cms.Items.Add(aryCategories(i)), ToolStripMenuItem)

            'Add commands
            For Each Command As ICom In mCommands.CategoryItems(aryCategories(i))
                'Add command
                tsmi = CType(tsmiCategory.DropDownItems.Add(Command.Name), ToolStripMenuItem)
                tsmi.ToolTipText = Command.Description
                If TypeOf Command Is IComIcon Then tsmi.Image = CType(Command, IComIcon).Icon
                tsmi.Tag = Command
                AddHandler tsmi.Click, AddressOf mcmsCommands_ItemClick
            Next
        Next

        ' Assigning the WithEvents field hooks mcmsCommands_Opening to the new strip.
        mcmsCommands = cms
    End Sub
    ''' <summary>
    ''' Each of the Format functions returns a hint to append to a prompt, or an empty string when
    ''' PromptShowInputFormat is off.
    ''' </summary>
    Public Function FormatOfPointInput() As String
        If Not My.Settings.PromptShowInputFormat Then Return ""
        Return " ({x},{y})"
    End Function
    Public Function FormatOfConstructorInput() As String
        If Not My.Settings.PromptShowInputFormat Then Return ""
        Return " ((@{dx},{dy}) or (@{len}>{angle_deg})"
    End Function
    Public Function FormatOfPointOrConstructorInput() As String
        If Not My.Settings.PromptShowInputFormat Then Return ""
        Return " ({x},{y}) or (@{dx},{dy}) or (@{len}>{angle_deg})"
    End Function
    Public Function FormatOfAngleInput() As String
        If Not My.Settings.PromptShowInputFormat Then Return ""
        Return " ({angle_deg})"
    End Function
    Public Function FormatOfAngleOrPointOrConstructorInput() As String
        If Not My.Settings.PromptShowInputFormat Then Return ""
        Return " ({angle_deg}) or ({x},{y}) or (@{dx},{dy}) or (@{len}>{angle_deg})"
    End Function
    ''' <summary>
    ''' Linear search in registration order. Returns Nothing when no command owns the actuator.
    ''' </summary>
    Public Function CommandByActuator(ByVal Actuator As ComActuator) As ICom
        'Returns the command associated with the actuator
        For Each Command As ICom In mCommands
            If CType(Command.Actuators, ArrayList).Contains(Actuator) Then Return Command
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' All typed lines, menu picks and left-click points arrive here. With no command running, or
    ''' with a leading apostrophe, the text names a command to start, possibly on top of the running
    ''' one. Otherwise it is input for the current command.
    ''' </summary>
    Public Sub ComIn(ByVal Text As String)
        RaiseEvent AddCommandToPromptHistory(Text)

        If CurrentCommand Is Nothing OrElse Text Like "'*" Then
            ' An empty line only repeats when no command is running. With a command running, it
            ' falls to the Else branch and reaches that command as empty input.
            If Text = "" Then
                If CommandHistory.Items.Count = 0 Then
                    RaiseEvent TextOut("No previous command to repeat.")
                    Exit Sub
                Else
                    RaiseEvent TextOut("Repeating last command.")
                End If

                ' Repeats the stored actuator text, which then goes through the same lookup and
                ' checks as typed text.
                Text = CStr(CommandHistory(0))
            ElseIf Left(Text, 1) = "'" Then
                ' Strips the leading apostrophe, so "'zoom" becomes "zoom".
                Text = Right(Text, Len(Text) - 1)
            End If

            ' Nothing here means no actuator matched the text.
            Dim ActuatorToStart As ComActuator = mActuators.FindMostRelevantActuator(Text)
            If ActuatorToStart Is Nothing Then
                RaiseEvent TextOut("Unrecognised command.")
                Exit Sub
            End If

            Dim ComToStart As ICom
            ComToStart = CommandByActuator(ActuatorToStart)
            ' These checks refuse a start before any state changes. CanStackCommand repeats them
            ' without side effects, so the two lists of checks must stay in step.
            If mComStack.Contains(ComToStart) Then
                RaiseEvent TextOut("Command '" & ComToStart.Name & "' is already running.")
                Exit Sub
            End If
            If TypeOf ComToStart Is IComObjectSelector AndAlso mComStack.Contains(mObjectSelector) Then
                RaiseEvent TextOut("Cannot run command '" & ComToStart.Name & "' on top of command '" & mObjectSelector.Name & "'.")
                Exit Sub
            End If
            If TypeOf ComToStart Is IComObjectModifier Then
                If Not AllowComModifierStack() Then
                    RaiseEvent TextOut("Cannot stack command '" & ComToStart.Name & "' as it may modify objects in use by another command in the stack.")
                    Exit Sub
                End If
            End If

            ' Only starts on an empty stack enter the history, so an empty line never repeats a
            ' stacked command.
            If mComStack.Count = 0 Then mComHistory.AddItem(ActuatorToStart.Command)
            RaiseEvent TextOut(ActuatorToStart.Command & " - " & ComToStart.Name)

            ' The interrupted command is told it lost focus before the new one is pushed. An error
            ' at this point cancels it instead.
            If Not CurrentCommand Is Nothing AndAlso TypeOf CurrentCommand Is IComInput Then
                Try
                    CType(CurrentCommand, IComInput).LostFocus()
                Catch ex As Exception
                    RaiseEvent TextOut("Cancelling current command due to error: " & ex.Message)
                    ComCancel()
                End Try
            End If

            ' Starting an object selector keeps the current selection. Any other command starts
            ' with the selection cleared and the view redrawn.
            If Not TypeOf ComToStart Is IComObjectSelector Then
                marlSelectedObjects.Clear()
                RedrawGraphics()
            End If

            RaiseEvent ProvideInfo("")
            RaiseEvent ClearPropertyGrid()

            ' Handlers are attached before the push and before Start, so messages and even a
            ' Finished raised inside Start are already routed and pop this command.
            ComAddHandlers(ComToStart)
            SyncLock mComStack
                mComStack.Push(ComToStart)
            End SyncLock

            Com_ResetCursor()

            mGraphicsHandler.Present()

            ' A command that fails in Start is cancelled with the usual message.
            Try
                ComToStart.Start()
            Catch ex As Exception
                RaiseEvent TextOut("Cancelling current command due to error: " & ex.Message)
                ComCancel()
            End Try

            ' Refreshes the snap state for the new command at the last mouse position.
            CheckStartObjectSnapThread()
        Else
            ' Input for a running command that is not an IComInput is dropped.
            If TypeOf CurrentCommand Is IComInput Then
                Try
                    Dim ComInput As IComInput = CType(CurrentCommand, IComInput)
                    ' With no offered sub-commands, the raw text is passed on. Otherwise the
                    ' closest offered command's text is passed, or the raw text when none matches.
                    If ComInput.AvailableCommands.Count = 0 Then
                        ComInput.ComIn(Text)
                    Else
                        Dim ComToPass As ComAvailable = ComInput.AvailableCommands.FindMostRelevantAvailableCommand(Text)
                        If ComToPass Is Nothing Then
                            ComInput.ComIn(Text)
                        Else
                            ComInput.ComIn(ComToPass.Command)
                        End If
                    End If
                Catch ex As Exception
                    RaiseEvent TextOut("Cancelling current command due to error: " & ex.Message)
                    ComCancel()
                End Try
            End If
        End If
    End Sub
    ''' <summary>
    ''' Subscribes to exactly the events that the command's interfaces provide. Com_Finished removes
    ''' the same set, so the two methods have to change together.
    ''' </summary>
    Private Sub ComAddHandlers(ByVal Command As ICom)
        AddHandler Command.TextOut, AddressOf Com_TextOut
        AddHandler Command.Finished, AddressOf Com_Finished

        If TypeOf Command Is IComInput Then
            With CType(Command, IComInput)
                AddHandler .Prompt, AddressOf Com_Prompt
                AddHandler .AddCommandToPromptHistory, AddressOf Com_AddCommandToPromptHistory
            End With
        End If

        If TypeOf Command Is IComCursorChanger Then
            With CType(Command, IComCursorChanger)
                AddHandler .ChangeCursor, AddressOf Com_ChangeCursor
                AddHandler .ResetCursor, AddressOf Com_ResetCursor
            End With
        End If

        If TypeOf Command Is IComInfoProvider Then
            With CType(Command, IComInfoProvider)
                AddHandler .ProvideInfo, AddressOf Com_ProvideInfo
            End With
        End If
    End Sub

    'Input overrides
    Public Sub MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' TypeOf on Nothing is False, so this branch needs a running IComInput and the ElseIf
        ' catches an empty stack. A running command that is not an IComInput ignores clicks.
        If TypeOf CurrentCommand Is IComInput Then
            Try
                If e.Button = MouseButtons.Left Then
                    If CType(CurrentCommand, IComInput).IsRequestingPoint Then
                        Dim pntD As PointD
                        ' While a point is requested, a left click sends the snapped point if
                        ' there is one, otherwise the clicked position passed through ZP.APIn.
                        ' Either way it goes to ComIn as "x,y" text, the same path as typed
                        ' coordinates.
                        If mObjectSnapHandler.IsSnapped Then
                            pntD = mObjectSnapHandler.SnappedPoint.Point
                        Else
                            pntD = ZP.APIn(New PointF(CSng(e.X), CSng(e.Y)))
                        End If
                        ComIn(pntD.X & "," & pntD.Y)
                    Else
                        CType(CurrentCommand, IComInput).MouseDown(e)
                    End If
                ElseIf e.Button = MouseButtons.Right Then
                    ' Right-click shows the current command's own offered sub-commands.
                    CType(CurrentCommand, IComInput).AvailableCommands.DisplayContextMenuStrip(CType(sender, Control), New Point(e.X, e.Y))
                End If
            Catch ex As Exception
                RaiseEvent TextOut("Cancelling current command due to error: " & ex.Message)
                ComCancel()
            End Try
        ElseIf CurrentCommand Is Nothing Then
            ' Right-click opens the command menu. Left-click starts a quick select: an
            ' auto-terminating selector in SetClickedObjectAsOnly mode is pushed, then the click
            ' position is fed to it.
            If e.Button = MouseButtons.Right Then
                'No object selector or input command running
                'But ready for command
                mcmsCommands.Show(CType(sender, Control), New Point(e.X, e.Y))
            ElseIf e.Button = MouseButtons.Left Then
                'Quickselect
                RequestObjectSelect("Select objects.", -1, -1, Nothing, True, True, ObjectSelectModes.SetClickedObjectAsOnly)
                ' With the selector now current, ComIn routes these coordinates to it as input
                ' rather than as a command name.
                Dim pntC As PointD = ZP.APIn(New PointD(e.X, e.Y))
                ComIn(pntC.X & "," & pntC.Y)
            End If
        End If
    End Sub
    Private Sub mHoverTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mHoverTimer.Tick
        ' Disabled first so that the hover check runs once per pause in mouse movement.
        mHoverTimer.Enabled = False
        CheckStartHoverObjectThread()
    End Sub
    Public Sub MouseLeave()
        ' Stops a pending hover check when the pointer leaves.
        mHoverTimer.Enabled = False
    End Sub
    Public Sub MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' Stored unconverted. The worker threads convert it with ZP.APIn when they are started.
        mpntLastMouseMove = New PointF(e.X, e.Y)
        ' Each move restarts the hover delay.
        mHoverTimer.Enabled = False
        mHoverTimer.Enabled = True
        If TypeOf CurrentCommand Is IComInput Then
            Try
                CType(CurrentCommand, IComInput).MouseMove(e)
            Catch ex As Exception
                RaiseEvent TextOut("Cancelling current command due to error: " & ex.Message)
                ComCancel()
            End Try
        End If
        ' Every move also requests a snap check, which is dropped if one is still running.
        CheckStartObjectSnapThread()
    End Sub
    ''' <summary>
    ''' Cancels only the top command. ComCancelAll repeats this until the stack is empty.
    ''' </summary>
    Public Sub ComCancel()
        If Not CurrentCommand Is Nothing Then
            If TypeOf CurrentCommand Is IComInput Then
                Try
                    ' An error inside the command's own Cancel is reported, but the command is
                    ' still removed from the stack below.
                    CType(CurrentCommand, IComInput).Cancel()
                Catch ex As Exception
                    RaiseEvent TextOut("Error whilst cancelling current command: " & ex.Message)
                End Try
                ' When the object selector was pushed by RequestObjectSelect for another command,
                ' cancelling it also cancels that command through the recursive call below. The
                ' flag set here makes Com_Finished skip RegainedFocus on the requester, which is
                ' about to be cancelled. "*Cancelled." is then printed once, by the outer call. A
                ' quick-select has no command below it, so it is cancelled as a command of its own.
                Dim blnInternal As Boolean = (CurrentCommand Is mObjectSelector AndAlso mblnInternalSelectRequest AndAlso mComStack.Count > 1)
                mblnInternalSelectRequestCancel = blnInternal
                If Not blnInternal Then RaiseEvent TextOut("*Cancelled.")

                RaiseEvent ProvideInfo("")

                Com_Finished()
                If blnInternal Then ComCancel()
            Else
                ' A command that takes no input is finished without a cancel message.
                Com_Finished()
                'Should not occur, but if so...
            End If
        End If
    End Sub
    Public Sub ComCancelAll()
        ' Each pass pops at least the top command, so the loop ends. An internal selector also
        ' takes its requester with it.
        Do Until mComStack.Count = 0
            ComCancel()
        Loop
    End Sub

    'Com events
    Private Sub Com_TextOut(ByVal Text As String)
        RaiseEvent TextOut(Text)
    End Sub
    Private Sub Com_Prompt(ByVal Text As String)
        Dim strPrompt As String = ""
        ' Stacked commands show their depth, so with three commands on the stack the prompt reads
        ' "'2| Name> text". An internally requested selector shows no depth.
        If mComStack.Count > 1 AndAlso Not (CurrentCommand Is mObjectSelector AndAlso mblnInternalSelectRequest) Then strPrompt = "'" & CStr(mComStack.Count - 1) & "| "
        strPrompt &= CurrentCommand.Name & "> "
        strPrompt &= Text

        RaiseEvent Prompt(strPrompt)
    End Sub
    Private Sub Com_AddCommandToPromptHistory(ByVal Command As String)
        RaiseEvent AddCommandToPromptHistory(Command)
    End Sub
    ''' <summary>
    ''' Runs for the Finished event of whichever command is on top, and ComCancel calls it directly.
    ''' It unhooks that command, pops it, and hands focus to the next command down.
    ''' </summary>
    Private Sub Com_Finished()
        RemoveHandler CurrentCommand.TextOut, AddressOf Com_TextOut
        RemoveHandler CurrentCommand.Finished, AddressOf Com_Finished

        If TypeOf CurrentCommand Is IComInput Then
            With CType(CurrentCommand, IComInput)
                RemoveHandler .Prompt, AddressOf Com_Prompt
                RemoveHandler .AddCommandToPromptHistory, AddressOf Com_AddCommandToPromptHistory
            End With
        End If

        If TypeOf CurrentCommand Is IComCursorChanger Then
            ' The cursor is reset before the handlers are removed, since the finishing command may
            ' have changed it.
            Com_ResetCursor()
            With CType(CurrentCommand, IComCursorChanger)
                RemoveHandler .ChangeCursor, AddressOf Com_ChangeCursor
                RemoveHandler .ResetCursor, AddressOf Com_ResetCursor
            End With
        End If

        If TypeOf CurrentCommand Is IComInfoProvider Then
            With CType(CurrentCommand, IComInfoProvider)
                RemoveHandler .ProvideInfo, AddressOf Com_ProvideInfo
                RaiseEvent ProvideInfo("")
            End With
        End If

        ' The internal flag ends together with the selector it was set for.
        If CurrentCommand Is mObjectSelector AndAlso mblnInternalSelectRequest Then
            mblnInternalSelectRequest = False
        End If

        ' Raised only when the finishing command is the last one, and while it is still on the
        ' stack.
        If mComStack.Count = 1 Then RaiseEvent UpdatePropertyGrid()
        SyncLock mComStack
            mComStack.Pop()
        End SyncLock

        ' When the stack is empty, the idle prompt is shown and the snap state is cleared.
        If mComStack.Count = 0 Then
            'All commands finished
            RaiseEvent TextOut("")
            RaiseEvent Prompt("Command")

            mObjectSnapHandler.Reset(True)
        ElseIf TypeOf CurrentCommand Is IComInput Then
            Dim ComIn As IComInput = CType(CurrentCommand, IComInput)

            Try
                ' The requester regains focus once its selection is done, unless ComCancel is
                ' about to cancel it too. That flag is consumed here.
                If Not mblnInternalSelectRequestCancel Then
                    ComIn.RegainedFocus()
                Else
                    mblnInternalSelectRequestCancel = False
                End If
            Catch ex As Exception
                RaiseEvent TextOut("Cancelling current command due to error: " & ex.Message)
                ComCancel()
            End Try
        End If

        ' Every finish, cancels included, ends with ComDebug.CheckGroupIntegrity on this instance.
        ComDebug.CheckGroupIntegrity(Me, True)
    End Sub
    Private Sub Com_ChangeCursor(ByVal Cursor As Cursor)
        ' Cursor changes always target the canvas control.
        mGraphicsHandler.CanvasControl.Cursor = Cursor
    End Sub
    Private Sub Com_ResetCursor()
        'Reset default
        Com_ChangeCursor(DefaultCursor)
    End Sub
    Private Sub Com_ProvideInfo(ByVal Info As String)
        RaiseEvent ProvideInfo(Info)
    End Sub

    'ComMenuStrip
    Private Sub mcmsCommands_ItemClick(ByVal sender As Object, ByVal e As EventArgs)
        ' The repeat item sends an empty line. Command items send their command's first actuator
        ' text, which goes through the normal lookup.
        If TypeOf CType(sender, ToolStripMenuItem).Tag Is String Then
            If CType(sender, ToolStripMenuItem).Tag = "Repeat" Then ComIn("")
        Else
            ComIn(CType(CType(sender, ToolStripMenuItem).Tag, ICom).Actuators(0).Command)
        End If
    End Sub
    Private Sub mcmsCommands_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles mcmsCommands.Opening
        ' The repeat entry is enabled only when there is history to repeat.
        mcmsCommands.Items(0).Enabled = (mComHistory.Items.Count <> 0)
    End Sub

    'Com Tools
    Public Sub RequestObjectSelect(Optional ByVal Prompt As String = "Select objects.", Optional ByVal MinCount As Integer = -1, Optional ByVal MaxCount As Integer = -1, Optional ByVal Types() As Type = Nothing, Optional ByVal UseGrouping As Boolean = True, Optional ByVal AutoTerminate As Boolean = False, Optional ByVal Mode As ObjectSelectModes = ObjectSelectModes.AddClickedObject)
        ' Pushes mObjectSelector on top of the calling command. The caller loses focus, the
        ' selector is hooked up and started, and Com_Finished later gives focus back to the caller
        ' through RegainedFocus.
        If Not CurrentCommand Is Nothing AndAlso TypeOf CurrentCommand Is IComInput Then
            CType(CurrentCommand, IComInput).LostFocus()
        End If

        ComAddHandlers(mObjectSelector)
        SyncLock mComStack
            mComStack.Push(mObjectSelector)
        End SyncLock
        Com_ResetCursor()

        mGraphicsHandler.Present()

        ' Set after the push but before SelectObjects. Prompts the selector raises while starting
        ' therefore already omit the depth prefix, and a selector that finishes at once clears the
        ' flag in Com_Finished.
        mblnInternalSelectRequest = True

        mObjectSelector.SelectObjects(Prompt, MinCount, MaxCount, Types, UseGrouping, AutoTerminate, Mode)

        CheckStartObjectSnapThread()
    End Sub
    Public Sub RaiseEvent_ClearPromptHistory()
        RaiseEvent ClearPromptHistory()
    End Sub
    Public Function CurrentCommandIsRequestingPoint() As Boolean
        ' TypeOf on Nothing is False, so an empty stack gives False.
        If TypeOf CurrentCommand Is IComInput AndAlso CType(CurrentCommand, IComInput).IsRequestingPoint Then
            Return True
        End If
        Return False
    End Function

    'Command Stack
    Public Function CommandStackContainsType(ByVal Type As Type) As Boolean
        'Returns whether the command stack contains a command of the specified type
        For Each comTmp As Object In mComStack
            ' Exact type match; a subclass of Type does not count.
            If comTmp.GetType Is Type Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' An empty stack allows stacking, and commands that are not IComInput have no say. Any
    ''' IComInput that refuses blocks the new modifier.
    ''' </summary>
    Private Function AllowComModifierStack() As Boolean
        'For new commands that modify objects
        'Return True if new CommandModifier can be stacked on top of existing commands
        For Each comTmp As Object In mComStack
            If TypeOf comTmp Is IComInput Then
                If Not CType(comTmp, IComInput).AllowComObjectModifierStack Then Return False
            End If
        Next
        Return True
    End Function

    Public Function GetCommand(ByVal Type As Type) As Object
        'Returns the command of the specified type
        For Each obj As Object In mCommands
            ' Exact type match, returning the first instance in registration order.
            If obj.GetType Is Type Then Return obj
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Makes the same lookup and refusals as ComIn's start path, without output or state changes.
    ''' </summary>
    Public Function CanStackCommand(ByVal Command As String) As Boolean
        'Returns if the command can succeed if executed
        Dim ActuatorToStart As ComActuator = mActuators.FindMostRelevantActuator(Command)

        If ActuatorToStart Is Nothing Then Return False

        Dim ComToStart As ICom
        ComToStart = CommandByActuator(ActuatorToStart)
        If mComStack.Contains(ComToStart) Then Return False
        If TypeOf ComToStart Is IComObjectSelector AndAlso mComStack.Contains(mObjectSelector) Then Return False
        If TypeOf ComToStart Is IComObjectModifier Then
            If Not AllowComModifierStack() Then Return False
        End If

        Return True
    End Function

    Public Sub RedrawGraphics()
        ' RegenGraphics clears to the background colour and draws each object in list order, so
        ' later objects cover earlier ones. Present follows.
        RegenGraphics()
        mGraphicsHandler.Present()
    End Sub
    Private Sub RegenGraphics()
        mGraphicsHandler.Graphics.Clear(My.Settings.BackgroundColor)
        For Each Drawable As IDrawable In marlObjects
            Drawable.Draw(mGraphicsHandler.Graphics, mZoomPanHandler)
        Next
    End Sub
    ''' <summary>
    ''' The graphics handler requests a regen through this event, which reaches the same drawing
    ''' code as RedrawGraphics but without a Present.
    ''' </summary>
    Private Sub mGraphicsHandler_Regen() Handles mGraphicsHandler.Regen
        RegenGraphics()
    End Sub
    Private Sub mGraphicsHandler_RequestOverlays(ByVal Graphics As System.Drawing.Graphics, ByRef Cancel As Boolean) Handles mGraphicsHandler.RequestOverlays
        ' Static guard: a request that arrives while one is being drawn sets Cancel and returns at
        ' once.
        Static mblnRequestOverlays As Boolean

        If mblnRequestOverlays Then
            Cancel = True
            Exit Sub
        End If

        mblnRequestOverlays = True

        Try
            ' Overlay objects are drawn first; the snap graphics drawn below go on top of them.
            For Each Drawable As IDrawable In marlOverlayObjects
                Drawable.Draw(Graphics, mZoomPanHandler)
            Next

            'Snap
            If Not CurrentCommand Is Nothing AndAlso TypeOf CurrentCommand Is IComInput AndAlso CType(CurrentCommand, IComInput).IsRequestingPoint Then
                'Draw snap extension lines
                SyncLock mObjectSnapHandler.RelativeObjects
                    ' Drawn only while the current command requests a point. Each relative object
                    ' type picks a dash pattern and colour, and types not listed are not drawn.
                    Dim DashPattern() As Single
                    For Each ObjectReference As RelativeObject In mObjectSnapHandler.RelativeObjects
                        Select Case ObjectReference.Type
                            Case RelativeObjectTypes.Parallel
                                DashPattern = New Single() {5, 7}
                                DrawSnapExtensionObject(Graphics, ObjectReference.RelativeObject, DashPattern, My.Settings.SnapParallelColor)
                            Case RelativeObjectTypes.Tangent
                                DashPattern = New Single() {5, 7}
                                DrawSnapExtensionObject(Graphics, ObjectReference.RelativeObject, DashPattern, My.Settings.SnapTangentColor)
                            Case RelativeObjectTypes.Perpendicular, RelativeObjectTypes.ObjectExtension
                                DashPattern = New Single() {3, 7}
                                DrawSnapExtensionObject(Graphics, ObjectReference.RelativeObject, DashPattern, My.Settings.SnapObjectExtensionColor)
                            Case RelativeObjectTypes.Perpendicular_Point, RelativeObjectTypes.SnapPointExtension
                                DashPattern = New Single() {2, 7}
                                DrawSnapExtensionObject(Graphics, ObjectReference.RelativeObject, DashPattern, My.Settings.SnapSnapPointExtensionsColor)
                            Case RelativeObjectTypes.Intersect, RelativeObjectTypes.RadiusAroundSnapPoint
                                DashPattern = New Single() {2, 7}
                                DrawSnapExtensionObject(Graphics, ObjectReference.RelativeObject, DashPattern, My.Settings.SnapSnapPointExtensionsColor)
                            Case RelativeObjectTypes.SelectedObject, RelativeObjectTypes.InfiniteLine, RelativeObjectTypes.Points Or RelativeObjectTypes.Lines
                                DashPattern = New Single() {5, 7}
                                DrawSnapExtensionObject(Graphics, ObjectReference.RelativeObject, DashPattern, My.Settings.ObjectColor)
                        End Select
                    Next
                End SyncLock
                ' Markers are small crosses, 2 pixels each way for candidate points and 3 for the
                ' snapped point, which is drawn after the snap symbol.
                Dim MarkerPen As New Pen(My.Settings.ObjectColor)
                'Draw marker points
                SyncLock mObjectSnapHandler.MarkerPoints
                    Dim pntPoint As PointD
                    For Each MarkerPoint As PointD In mObjectSnapHandler.MarkerPoints
                        ' Marker points are converted through ZP.APOut before being drawn in
                        ' canvas pixels.
                        pntPoint = CType(ZP.APOut(MarkerPoint), PointD)
                        Graphics.DrawLine(MarkerPen, CSng(pntPoint.X), CSng(pntPoint.Y - 2), CSng(pntPoint.X), CSng(pntPoint.Y + 2))
                        Graphics.DrawLine(MarkerPen, CSng(pntPoint.X - 2), CSng(pntPoint.Y), CSng(pntPoint.X + 2), CSng(pntPoint.Y))
                    Next
                End SyncLock

                If mObjectSnapHandler.IsSnapped Then
                    Dim pntToDraw As PointD = CType(ZP.APOut(mObjectSnapHandler.SnappedPoint.Point), PointD)
                    mObjectSnapHandler.DrawSnap(Graphics, pntToDraw)
                    Graphics.DrawLine(MarkerPen, CSng(pntToDraw.X), CSng(pntToDraw.Y - 3), CSng(pntToDraw.X), CSng(pntToDraw.Y + 3))
                    Graphics.DrawLine(MarkerPen, CSng(pntToDraw.X - 3), CSng(pntToDraw.Y), CSng(pntToDraw.X + 3), CSng(pntToDraw.Y))
                End If
                MarkerPen.Dispose()
            End If
        Catch ex As Exception
            ' Any drawing error cancels the overlay instead of propagating, and the guard below is
            ' still cleared.
            Cancel = True
        End Try

        mblnRequestOverlays = False
    End Sub
    ''' <summary>
    ''' Uses white when DrawColor is not a Color and the pattern {1, 5} when none is given.
    ''' </summary>
    Private Sub DrawSnapExtensionObject(ByVal Canvas As Graphics, ByVal ExtensionObject As Object, Optional ByVal DashPattern() As Single = Nothing, Optional ByVal DrawColor As Object = Nothing)
        If Not TypeOf DrawColor Is Color Then DrawColor = Color.White
        Dim pnDash As New Pen(CType(DrawColor, Color))
        If DashPattern Is Nothing Then
            Dim newPattern() As Single = {1, 5}
            DashPattern = newPattern
        End If
        pnDash.DashPattern = DashPattern

        If TypeOf ExtensionObject Is Line Then
            Dim lngCurrent As Line = CType(ExtensionObject, Line)
            lngCurrent = New Line(CType(ZP.APOut(lngCurrent.Point1), PointD), _
                                     CType(ZP.APOut(lngCurrent.Point2), PointD), _
                                     True)
            ' The converted line is passed to FitNonSegmentToRectangle with the canvas size, and
            ' the resulting end points are drawn.
            lngCurrent = lngCurrent.FitNonSegmentToRectangle(New RectangleF(0, 0, mGraphicsHandler.Size.Width, mGraphicsHandler.Size.Height))

            Canvas.DrawLine(pnDash, CSng(lngCurrent.Point1.X), CSng(lngCurrent.Point1.Y), CSng(lngCurrent.Point2.X), CSng(lngCurrent.Point2.Y))
        ElseIf TypeOf ExtensionObject Is Circle Then
            ' Circles and arcs are wrapped in temporary drawing objects and drawn with the dashed
            ' pen. Other object types draw nothing, and the pen is disposed in every case.
            Dim cirCurrent As New ObjCircle(Me, CType(ExtensionObject, Circle))
            cirCurrent.Draw(Canvas, pnDash, mZoomPanHandler)
        ElseIf TypeOf ExtensionObject Is Arc Then
            Dim arcCurrent As New ObjArc(Me, CType(ExtensionObject, Arc))
            arcCurrent.Info.CustomPen = pnDash
            arcCurrent.Draw(Canvas, mZoomPanHandler)
        End If
        pnDash.Dispose()
    End Sub
    ''' <summary>
    ''' Short accessor for the zoom/pan handler created in the constructor.
    ''' </summary>
    Public Function ZP() As ZoomPanHandler
        Return mZoomPanHandler
    End Function
    Public Sub ZoomExtents()
        ' Fits the bounding rectangle of all objects, with the configured padding, then redraws.
        ZP.ZoomWindow(Geometry.Functions.GetBoundingRectangle(Objects), My.Settings.ZoomExtentsPadding)
        RedrawGraphics()
    End Sub

    'Recent Files
    Private Sub mRecentFiles_MenuItemClick(ByVal sender As Object, ByVal menuitem As Object, ByVal filepath As String) Handles mRecentFiles.MenuItemClick
        ' An unsaved drawing prompts first. Cancel or a failed save leaves the current drawing
        ' open.
        If Not CheckSaveCanProceed() Then Exit Sub

        Dim strError As String = ComOpen.OpenFile(Me, filepath)
        If strError <> "" Then RaiseEvent TextOut(strError)

        ' Running commands are cancelled after the file has been opened.
        ComCancelAll()
    End Sub
    Public Sub AddToRecentFiles(ByVal File As String)
        If Not mRecentFiles Is Nothing Then mRecentFiles.AddItem(FileName)
    End Sub

    Public Shared Sub SaveLMSetting(ByVal Name As String, ByVal Value As String)
        ' Writes to a per-product Settings key under HKEY_LOCAL_MACHINE.
        My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\VALDANOR\" & Application.ProductName & "\Settings", Name, Value)
    End Sub
    Public Shared Function GetLMSetting(ByVal Name As String, Optional ByVal DefaultValue As String = "") As String
        Dim obj As Object = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\VALDANOR\" & Application.ProductName & "\Settings", Name, DefaultValue)
        ' Registry.GetValue returns Nothing when the key itself is missing and the default when
        ' only the value is missing. Both cases end as DefaultValue.
        If obj Is Nothing Then obj = DefaultValue
        Return CStr(obj)
    End Function

    Public Sub GetSettings()
        ' The calibration is kept in the per-user VB settings store and defaults to the current
        ' value, so a missing entry leaves it unchanged.
        ZP.ZoomPercentCalibration = CDbl(GetSetting(Application.ProductName, "Settings", "ZoomCalibration", CStr(ZP.ZoomPercentCalibration)))
        mGraphicsHandler.CanvasControl.Cursor = DefaultCursor
        mHoverTimer.Interval = CInt(My.Settings.SnapHoverDelay)
        mObjectSnapHandler.DrawColor = My.Settings.SnapSymbolColor
        mObjectSnapHandler.DrawSize = My.Settings.SnapSymbolSize
        mObjectSnapHandler.DrawWidth = My.Settings.ObjectLineWidth
    End Sub

    ''' <summary>
    ''' Returns True when the current drawing may be replaced or discarded.
    ''' </summary>
    Public Function CheckSaveCanProceed() As Boolean
        'Ask to save if not saved (causes a loop until file is saved or save is denied/errors/aborted
        If IsSaved Then Return True

        Dim response As DialogResult = MsgBox("Save changes to this drawing?", MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "MyCAD")
        ' Cancel stops the caller and No proceeds without saving. Any other answer cancels every
        ' command and runs Save.
        If response = Windows.Forms.DialogResult.Cancel Then
            'Stop current operation from proceeding
            Return False
        ElseIf response = Windows.Forms.DialogResult.No Then
            'Proceed with current command
            Return True
        Else
            'Disable running commands and save
            ComCancelAll()
            ' On Yes, every running command is cancelled and Save is run. Messages are pumped until
            ' the stack empties, and the result reports whether the save actually succeeded.
            ComIn("Save")

            ' DoEvents keeps UI messages flowing so the Save command can finish. The loop waits
            ' until the stack is empty, and IsSaved then tells whether the save took effect.
            Do Until CurrentCommand Is Nothing
                Application.DoEvents()
            Loop

            Return IsSaved
        End If
    End Function

    Public Sub Objects_Remove(ByVal RemoveObject As Object)
        ' Removes the object from the drawing and from the selection, so removing it here leaves
        ' no selection entry behind.
        marlObjects.Remove(RemoveObject)
        If marlSelectedObjects.Contains(RemoveObject) Then marlSelectedObjects.Remove(RemoveObject)
    End Sub
End Class
