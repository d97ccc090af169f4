''' <summary>
''' Scales a set of selected objects about a base point, using an input-stage string in mstrComPos
''' that runs through ObjectSelect, BasePoint, RefPoint and RelPoint. After the main class returns a
''' selection, RegainedFocus copies it into mObjects, and ComIn then takes a base point followed by
''' either a typed factor or a reference point. With a reference point, MouseMove scales overlay
''' clones live, and a relative point confirms the scale. In both the preview and the result, the
''' factor is the base-to-point distance over the base-to-reference distance. A distribute-mode flag
''' can be toggled by command at any stage. It is passed to every scaling call and saved in the undo
''' record so Undo and Redo scale the same way.
''' </summary>
<CLSCompliant(False)> _
Public Class ComScale
    Inherits ComInputBase
    Implements IComIcon
    Implements IComObjectSelector
    Implements UndoRedo.IUndoRedo
    Implements IComInfoProvider
    Implements IComObjectModifier

    ''' <summary>
    ''' Input stage string. ComIn, MouseMove, LostFocus and RegainedFocus branch on its exact value.
    ''' </summary>
    Private mstrComPos As String
    ''' <summary>
    ''' Mouse point the preview clones are currently scaled to. Each preview step scales by the
    ''' ratio of the new distance to this point's distance.
    ''' </summary>
    Private mpntLastMouseMove As Geometry.Objects.PointD
    Private mpntBase As Geometry.Objects.PointD
    ''' <summary>
    ''' Reference point whose distance from the base counts as factor 1. ComIn rejects a reference
    ''' equal to the base, so this distance can be used as a divisor.
    ''' </summary>
    Private mpntRef As Geometry.Objects.PointD
    Private mObjects As ArrayList
    Private mOverlayObjects As ArrayList

    ''' <summary>
    ''' Passed unchanged to every ScaleObjects call and stored in the undo record. Start resets it
    ''' to off.
    ''' </summary>
    Private mblnDistributeMode As Boolean

    Shadows Event ProvideInfo(ByVal Info As String) Implements IComInfoProvider.ProvideInfo

    Public Overrides ReadOnly Property AllowComObjectModifierStack() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property IsRequestingPoint() As Boolean
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property Icon() As Bitmap Implements IComIcon.Icon
        Get
            Icon = My.Resources.Modify_Scale
        End Get
    End Property

    Public Sub New(ByVal nMainClass As clsMain)
        Call MyBase.New(nMainClass, "Scale", New ComActuatorArray(New ComActuator() {New ComActuator("Scale", 2)}), "Scales one or more objects", "Modification")

        mblnDistributeMode = False
    End Sub

    Public Overrides Sub Start()
        ' Offers only the toggle that turns distribute mode on, matching the flag reset below.
        Call AvailableCommands.Clear()
        AvailableCommands.Add(New ComAvailable("Distribute_mode_on", "Distribute Mode On", False, True))
        mblnDistributeMode = False

        mstrComPos = "ObjectSelect"
        MainClass.RequestObjectSelect("Select objects.", 1, -1, Nothing, True, False, ObjectSelectModes.AddClickedObject)
    End Sub
    Public Overrides Sub Cancel()
        Call LostFocus()
        Call MainClass.SelectedObjects.Clear()
        Call MainClass.RedrawGraphics()

        mObjects = Nothing
        mOverlayObjects = Nothing
    End Sub

    Public Overrides Sub ComIn(ByVal Command As String)
        Dim p As Geometry.Objects.PointD
        Dim dFactor As Decimal

        ' Checked before the stage switch so the toggle works at any stage without advancing it.
        If Command Like "Distribute_mode*" Then
            mblnDistributeMode = Not mblnDistributeMode
            Call AvailableCommands.Clear()
            ' Offers the opposite of the new state. For example, once the mode is on, the offered
            ' command is Distribute_mode_off.
            AvailableCommands.Add(New ComAvailable("Distribute_mode_" & IIf(mblnDistributeMode, "off", "on"), "Distribute Mode " & IIf(mblnDistributeMode, "Off", "On"), False, True))
            ' Swaps the old toggle name for the new one inside the saved prompt, so RePrompt shows
            ' the current choice.
            LastPrompt = Replace(LastPrompt, "Distribute_mode_" & IIf(Not mblnDistributeMode, "off", "on"), "Distribute_mode_" & IIf(mblnDistributeMode, "off", "on"))
            RePrompt()

            ' The live preview was built under the old mode (Not of the new flag). It is first
            ' scaled back to the reference under that mode, then rescaled to the saved mouse point
            ' under the new mode.
            If Not mOverlayObjects Is Nothing Then
                Dim pntMouse As Geometry.Objects.PointD = mpntLastMouseMove
                ResetOverlayObjectsScale(Not mblnDistributeMode)
                ScaleOverlayObjects(pntMouse)
                ' The reset moved the tracked point to the reference, so it is restored here to
                ' keep later incremental steps correct.
                mpntLastMouseMove = pntMouse
            End If
            Exit Sub
        End If

        If mstrComPos = "BasePoint" Then
            If ComCommon.Is2DPoint(Command, p) Then
                mpntBase = p
                Prompt_("Enter scale factor or reference point" & MainClass.FormatOfPointOrConstructorInput & " or " & AvailableCommands.GenerateAvailableCommandString)

                mstrComPos = "RefPoint"
            Else
                NotifyInvalidInput()
            End If
        ElseIf mstrComPos = "RefPoint" Then
            If ComCommon.Is2DPointOrConstructor(Command, mpntBase, p) Then
                ' A reference on the base would give a zero divisor in every factor.
                If p = mpntBase Then
                    Call Say("Reference point may not be the same as base point.")
                    Exit Sub
                End If

                mpntRef = p
                mpntLastMouseMove = p
                mOverlayObjects = New ArrayList()
                For Each tmpObject As System.ICloneable In mObjects
                    Call mOverlayObjects.Add(tmpObject.Clone)
                Next
                For Each tmpObject As IObj In mOverlayObjects
                    tmpObject.Info.Overlay = True
                Next
                Call MyCollections.MyCollections.ArrayListAdd(MainClass.OverlayObjects, mOverlayObjects)
                Call MainClass.RedrawGraphics()

                Prompt_("Enter relative point" & MainClass.FormatOfPointOrConstructorInput & " or " & AvailableCommands.GenerateAvailableCommandString)
                mstrComPos = "RelPoint"
            ElseIf IsNumeric(Command) Then
                ' A zero factor would collapse the objects, and Undo would then divide by zero.
                If CDec(Command) = 0 Then
                    Call Say("Factor may not be zero.")
                    Exit Sub
                End If

                dFactor = CDec(Command)
                GoTo Scale
            Else
                NotifyInvalidInput()
            End If
        ElseIf mstrComPos = "RelPoint" Then
            If ComCommon.Is2DPointOrConstructor(Command, mpntBase, p) Then
                ' A relative point on the base would give a factor of 0.
                If p = mpntBase Then
                    Call Say("Relative point may not be the same as base point.")
                    Exit Sub
                End If

                ' For example, base (0,0), reference (10,0) and relative point (25,0) give 25/10 =
                ' 2.5.
                dFactor = Geometry.Functions.LineLen(mpntBase, p) / Geometry.Functions.LineLen(mpntBase, mpntRef)
                Call MyCollections.MyCollections.ArrayListSubtract(MainClass.OverlayObjects, mOverlayObjects)
                mOverlayObjects = Nothing

' Shared step for typed and picked factors. The typed path never built a preview.
Scale:
                Call Geometry.Functions.ScaleObjects(mpntBase, dFactor, mObjects, mblnDistributeMode)
                Call MainClass.RedrawGraphics()

                Call Say("Objects scaled.")
                MainClass.IsSaved = False
                ' Undo and Redo read this array by position: objects, base, factor, mode.
                Call MainClass.UndoRedo.Add( _
                    New UndoRedo.UndoRedoItem("Scale Objects", _
                    New Object() {mObjects, mpntBase, dFactor, mblnDistributeMode}, Me))
                mObjects = Nothing

                Call Finished_()
            Else
                NotifyInvalidInput()
            End If
        End If
    End Sub
    Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub
    Public Overrides Sub MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim p As Geometry.Objects.PointD = MainClass.ZP.APIn(New PointF(e.X, e.Y))

        If mstrComPos = "RelPoint" Then
            ScaleOverlayObjects(p)
        End If

        mpntLastMouseMove = p
    End Sub
    Private Sub ScaleOverlayObjects(ByVal Point As Geometry.Objects.PointD)
        ' The base point is skipped because it would give a zero factor, which could not be scaled
        ' back.
        If Point = mpntBase Then Exit Sub
        ' Total factor against the reference, used only for the info text.
        Dim dFactor As Decimal = Geometry.Functions.LineLen(mpntBase, Point) / Geometry.Functions.LineLen(mpntBase, mpntRef)
        ' The clones already carry the factor for the previous mouse point, so multiplying by the
        ' new distance over the previous distance leaves them at the total factor. For example,
        ' with a reference distance of 10, moving from 20 to 30 scales by 1.5, taking the factor
        ' from 2 to 3.
        Call Geometry.Functions.ScaleObjects(mpntBase, Geometry.Functions.LineLen(mpntBase, Point) / Geometry.Functions.LineLen(mpntBase, mpntLastMouseMove), mOverlayObjects, mblnDistributeMode)
        Call MainClass.GraphicsHandler.Present()

        ' The shown factor is rounded to five decimals.
        RaiseEvent ProvideInfo("Factor=" & Math.Round(dFactor, 5))
    End Sub
    Private Sub ResetOverlayObjectsScale(ByVal DistributeMode As Boolean)
        ' Scales by the inverse of the current preview factor, the reference distance over the
        ' last mouse distance. For example, 10/30 undoes a factor of 3.
        Call Geometry.Functions.ScaleObjects(mpntBase, Geometry.Functions.LineLen(mpntBase, mpntRef) / Geometry.Functions.LineLen(mpntBase, mpntLastMouseMove), mOverlayObjects, DistributeMode)
        ' Marks the clones as back at factor 1, so the next ScaleOverlayObjects measures from the
        ' reference.
        mpntLastMouseMove = mpntRef
    End Sub

    Public Overrides Sub LostFocus()
        ' Detaches the preview while another command has focus. RegainedFocus adds it back.
        If mstrComPos = "RelPoint" Then
            Call MyCollections.MyCollections.ArrayListSubtract(MainClass.OverlayObjects, mOverlayObjects)
            Call MainClass.GraphicsHandler.Present()
        End If
    End Sub
    Public Overrides Sub RegainedFocus()
        If mstrComPos = "ObjectSelect" Then
            ' The list is copied before the selection is cleared so that mObjects keeps its
            ' entries.
            mObjects = CType(MainClass.SelectedObjects.Clone, ArrayList)
            Call MainClass.SelectedObjects.Clear()
            Call MainClass.RedrawGraphics()

            Prompt_("Enter base point for scaling" & MainClass.FormatOfPointInput & " or " & AvailableCommands.GenerateAvailableCommandString)
            mstrComPos = "BasePoint"
        Else
            RePrompt()

            If mstrComPos = "RelPoint" Then
                Call MyCollections.MyCollections.ArrayListAdd(MainClass.OverlayObjects, mOverlayObjects)
                Call MainClass.GraphicsHandler.Present()
            End If
        End If
    End Sub

    Public Sub Redo(ByVal Item As UndoRedo.UndoRedoItem) Implements UndoRedo.IUndoRedo.Redo
        Dim Data(3) As Object
        Data = CType(Item.Data, Object())
        ' Replays the recorded factor about the stored base with the stored mode.
        Call Geometry.Functions.ScaleObjects(CType(Data(1), Geometry.Objects.PointD), CType(Data(2), Decimal), CType(Data(0), ArrayList), CType(Data(3), Boolean))
    End Sub

    Public Sub Undo(ByVal Item As UndoRedo.UndoRedoItem) Implements UndoRedo.IUndoRedo.Undo
        Dim Data(3) As Object
        Data = CType(Item.Data, Object())
        ' Scales by the reciprocal about the same base with the same mode, so factor 2.5 is undone
        ' with 0.4. The nonzero checks in ComIn keep this division valid.
        Call Geometry.Functions.ScaleObjects(CType(Data(1), Geometry.Objects.PointD), 1 / CDec(Data(2)), CType(Data(0), ArrayList), CType(Data(3), Boolean))
    End Sub
End Class
