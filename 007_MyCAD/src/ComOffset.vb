' Offsets copies of chosen objects by a typed distance toward a picked side, and repeats until an
' empty selection ends the command. ComIn and MouseDown branch on a state string. "OD" waits for
' the distance, "OS" waits for a selection that returns through RegainedFocus, and "Offset" waits
' for the side point that DoOffset uses. Offsetting works on the result of CopyObjects rather than
' on the selected objects, and that result is what gets added to the drawing. Every added object
' goes into marlAdded for the whole run, so Cancel removes them together and finishing records
' them as one undo step.
Imports Geometry
Imports Geometry.Objects
Imports UndoRedo
Imports GraphicsHandler
Imports MyCollections
Imports Geometry.ConnectedObjects

<CLSCompliant(False)> Public Class ComOffset
    Inherits ComInputBase
    Implements IComIcon, IUndoRedo, IComObjectSelector

#Region "Main Command Body"

    Sub New(ByVal nMainClass As clsMain)
        MyBase.New(nMainClass, "Offset", New ComActuatorArray(New ComActuator() {New ComActuator("Offset", 0)}), "Offsets one object or multiple connected objects by a specified distance", "Modification")
    End Sub

#End Region

#Region "Functionality"

    ''' <summary>
    ''' Current input state: "OD", "OS" or "Offset". RegainedFocus treats only "OS" specially.
    ''' </summary>
    Private mstrComPos As String
    ''' <summary>
    ''' Every object added to the drawing during this run. It is Nothing before a distance is
    ''' entered and after finishing or cancelling.
    ''' </summary>
    Private marlAdded As ArrayList = Nothing
    ''' <summary>
    ''' Snapshot of the last selection, used to restore the highlight when focus returns outside the
    ''' "OS" state.
    ''' </summary>
    Private marlSelectedObjects As ArrayList
    Private mConnectedObjects As ConnectedObjects = Nothing
    ''' <summary>
    ''' Kept across runs of the command so the next Start offers the previous distance; it starts at
    ''' 10.
    ''' </summary>
    Private mdecLastOffset As Decimal = 10D

    Public Overrides ReadOnly Property AllowComObjectModifierStack() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Sub Start()
        ' Offers the remembered distance as an available input beside the typed prompt.
        AvailableCommands.Add(New ComAvailable(mdecLastOffset, mdecLastOffset, True, False))
        Prompt_("Enter offset distance " & AvailableCommands.GenerateAvailableCommandString)
        mstrComPos = "OD"
    End Sub

    Public Overrides Sub ComIn(ByVal Command As String)
        Dim dtpSide As PointD

        If mstrComPos = "OD" Then
            If IsNumeric(Command) Then
                ' IsNumeric has passed, so the implicit conversion to Decimal succeeds. The value
                ' also becomes the default for the next run.
                mdecLastOffset = Command
                AvailableCommands.Clear()
                marlAdded = New ArrayList
                ' True keeps any selection already present, so objects picked before the distance
                ' was typed are used.
                GetObjects(True)
            Else
                NotifyInvalidInput()
            End If
        ElseIf mstrComPos = "Offset" Then
            If Is2DPoint(Command, dtpSide) Then
                DoOffset(dtpSide)
            Else
                NotifyInvalidInput()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each call puts the command back into "OS". The default argument clears the selection first,
    ''' which is what happens between offsets.
    ''' </summary>
    Private Sub GetObjects(Optional ByVal DontClearSelected As Boolean = False)
        If DontClearSelected = False Then
            MainClass.SelectedObjects.Clear()
            MainClass.RedrawGraphics()
        End If
        MainClass.RequestObjectSelect("Select object or connected objects to offset or select nothing to finish.", -1, -1, Nothing, True, False, ObjectSelectModes.AddClickedObject)
        mstrComPos = "OS"
    End Sub

    Private Sub DoOffset(ByVal SidePoint As PointD)
        Try
            ' Offsets the copied set built in RegainedFocus, using the side point picked by the
            ' user.
            mConnectedObjects.Offset(mdecLastOffset, SidePoint, MainClass.Leniancy)

            ' Both adds run only if Offset did not throw, so marlAdded matches what was put into
            ' MainClass.Objects.
            ArrayListAdd(MainClass.Objects, mConnectedObjects.Objects)

            MainClass.RedrawGraphics()

            ArrayListAdd(marlAdded, mConnectedObjects.Objects)

            Say("Object(s) offset.")
        Catch ex As Exception
            Say("Error: " & ex.Message)
        End Try

        ' Runs after success or error alike: it clears the selection and asks for the next
        ' objects.
        GetObjects()
    End Sub

    Public Overrides Sub Cancel()
        ' Removes everything offset so far in this run. No undo item exists yet because one is
        ' only created at finish.
        If marlAdded IsNot Nothing AndAlso marlAdded.Count > 0 Then
            ArrayListSubtract(MainClass.Objects, marlAdded)

            MainClass.SelectedObjects.Clear()
            MainClass.RedrawGraphics()
        End If

        marlAdded = Nothing
        mConnectedObjects = Nothing
        marlSelectedObjects = Nothing
    End Sub

#End Region

#Region "Mouse Events"

    Public Overrides Sub MouseDown(ByVal e As MouseEventArgs)
        Dim pntMC As PointD

        If mstrComPos = "Offset" Then
            pntMC = MainClass.ZP.APIn(e.Location)
            ' The clicked side point is formatted as "X,Y" text and sent through ComIn, so clicked
            ' and typed points share the same parsing.
            ComIn(pntMC.X & "," & pntMC.Y)
        ElseIf mstrComPos = "OD" Then
            ' A click at the distance prompt keeps the remembered distance and starts selection,
            ' then passes the same click on to MainClass.
            AvailableCommands.Clear()
            marlAdded = New ArrayList
            GetObjects(True)

            MainClass.MouseDown(Me, e)
        End If
    End Sub

    Public Overrides Sub MouseMove(ByVal e As MouseEventArgs)

    End Sub

#End Region

#Region "Focus Related"

    Public Overrides ReadOnly Property IsRequestingPoint() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Sub LostFocus()

    End Sub

    Public Overrides Sub RegainedFocus()
        If mstrComPos = "OS" Then
            ' An empty selection ends the command. In a single-line If both statements after Then
            ' are conditional, so the document is marked unsaved only when something was added.
            If MainClass.SelectedObjects.Count = 0 Then
                If marlAdded.Count <> 0 Then _
                    MainClass.UndoRedo.Add(New UndoRedoItem("Offset", marlAdded, Me)) : MainClass.IsSaved = False
                marlAdded = Nothing
                mConnectedObjects = Nothing
                marlSelectedObjects = Nothing

                Finished_()
            Else
                ' Keeps a copy of the selection for restoring the highlight. The objects to offset
                ' are separate copies whose grouping is cloned from the selected originals.
                marlSelectedObjects = MainClass.SelectedObjects.Clone
                Dim marlTemp As New ArrayList
                marlTemp = CopyObjects(marlSelectedObjects)
                GroupHandler.CloneGrouping(MainClass.SelectedObjects, marlTemp, False)
                Try
                    ' If building the connected set throws, the error is reported and selection
                    ' restarts without moving to the "Offset" state.
                    mConnectedObjects = New ConnectedObjects(marlTemp, MainClass.Leniancy)

                    Prompt_("Select side on which to offset")
                    mstrComPos = "Offset"
                Catch ex As Exception
                    Say("Error: " & ex.Message)
                    GetObjects()
                End Try
            End If
        Else
            RePrompt()
            ' Restores the highlight of the last selection and redraws, both only when a snapshot
            ' exists.
            If marlSelectedObjects IsNot Nothing Then _
                MainClass.SelectedObjects = DirectCast(marlSelectedObjects.Clone, ArrayList) : MainClass.RedrawGraphics()
        End If
    End Sub

#End Region

#Region "IComIcon"

    Public ReadOnly Property Icon() As Bitmap Implements IComIcon.Icon
        Get
            Return My.Resources.Modify_Offset
        End Get
    End Property

#End Region

#Region "IUndoRedo"

    ''' <summary>
    ''' Re-adds the exact objects recorded at finish, in their stored order.
    ''' </summary>
    Public Sub Redo(ByVal Item As UndoRedoItem) Implements IUndoRedo.Redo
        Dim arlTemp As ArrayList
        arlTemp = DirectCast(Item.Data, ArrayList)
        For Each objCurr As Object In arlTemp
            MainClass.Objects.Add(objCurr)
        Next
    End Sub

    ''' <summary>
    ''' Removes those same instances, undoing every offset from that run in one step.
    ''' </summary>
    Public Sub Undo(ByVal Item As UndoRedoItem) Implements IUndoRedo.Undo
        Dim arlTemp As ArrayList
        arlTemp = DirectCast(Item.Data, ArrayList)
        For Each objCurr As Object In arlTemp
            MainClass.Objects.Remove(objCurr)
        Next
    End Sub

#End Region

End Class
