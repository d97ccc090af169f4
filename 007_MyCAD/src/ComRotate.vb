''' <summary>
''' Rotates a set of selected drawing objects about a center point, driven by an input-stage string
''' kept in mstrComPos. Start asks the main class for an object selection. When focus returns,
''' RegainedFocus copies that selection into mObjects, and ComIn then moves through the CenterPoint,
''' RefPoint and RelativePoint stages as each input is accepted. A reference point starts a live
''' preview in which MouseMove turns overlay clones, while a typed angle rotates the objects at
''' once. The final rotation is applied to the real objects and recorded with its center and angle
''' so Undo and Redo can replay it.
''' </summary>
<CLSCompliant(False)> _
Public Class ComRotate
    Inherits ComInputBase
    Implements IComIcon
    Implements IComObjectSelector
    Implements UndoRedo.IUndoRedo
    Implements IComInfoProvider
    Implements IComObjectModifier

    ''' <summary>
    ''' Input stage: "ObjectSelect", "CenterPoint", "RefPoint" or "RelativePoint". ComIn, MouseMove,
    ''' LostFocus and RegainedFocus all branch on these exact strings.
    ''' </summary>
    Private mstrComPos As String

    ''' <summary>
    ''' Mouse point the preview clones are currently turned to. Each MouseMove rotates them only by
    ''' the angle change from this point.
    ''' </summary>
    Private mpntLastMouseMove As Geometry.Objects.PointD
    Private mpntCenter As Geometry.Objects.PointD
    ''' <summary>
    ''' Angle from the center to the reference point, subtracted from the final angle. It is zero
    ''' when the angle is typed.
    ''' </summary>
    Private manglRef As Geometry.Angle

    ''' <summary>
    ''' Objects to rotate, copied from the selection. The same list object is stored in the undo
    ''' record.
    ''' </summary>
    Private mObjects As ArrayList
    ''' <summary>
    ''' Clones of mObjects marked as overlay. They are in the main overlay list only while the stage
    ''' is RelativePoint.
    ''' </summary>
    Private mOverlayObjects As ArrayList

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
            Icon = My.Resources.Modify_Rotate
        End Get
    End Property

    Public Sub New(ByVal nMainClass As clsMain)
        Call MyBase.New(nMainClass, "Rotate", New ComActuatorArray(New ComActuator() {New ComActuator("Rotate", 1), New ComActuator("RT", 2)}), "Rotates one or more objects", "Modification")
    End Sub

    Public Overrides Sub Start()
        mstrComPos = "ObjectSelect"
        MainClass.RequestObjectSelect("Select objects.", 1, -1, Nothing, True, False, ObjectSelectModes.AddClickedObject)
    End Sub

    Public Overrides Sub Cancel()
        ' Takes any preview out of the main overlay list before the references are dropped.
        Call LostFocus()
        Call MainClass.SelectedObjects.Clear()
        Call MainClass.RedrawGraphics()

        mObjects = Nothing
        mOverlayObjects = Nothing
    End Sub

    Public Overrides Sub ComIn(ByVal Command As String)
        Dim p As Geometry.Objects.PointD

        If mstrComPos = "CenterPoint" Then
            If ComCommon.Is2DPoint(Command, p) Then
                mpntCenter = p
                Prompt_("Enter rotation angle or reference point" & MainClass.FormatOfAngleOrPointOrConstructorInput)

                mstrComPos = "RefPoint"
            Else
                NotifyInvalidInput()
            End If
        ElseIf mstrComPos = "RefPoint" Then
            If ComCommon.Is2DPointOrConstructor(Command, mpntCenter, p) Then
                manglRef = Geometry.Angle.BetweenPoints(mpntCenter, p, True)

                ' Seeding with the reference point means the clones start at zero rotation,
                ' matching their unrotated copies.
                mpntLastMouseMove = p
                ' Clones are rotated during the preview so the real objects change only when the
                ' relative point is confirmed.
                mOverlayObjects = New ArrayList()
                For Each tmpObject As System.ICloneable In mObjects
                    Call mOverlayObjects.Add(tmpObject.Clone)
                Next
                For Each tmpObject As IObj In mOverlayObjects
                    tmpObject.Info.Overlay = True
                Next
                Call MyCollections.MyCollections.ArrayListAdd(MainClass.OverlayObjects, mOverlayObjects)
                Call MainClass.RedrawGraphics()

                Prompt_("Enter relative point" & MainClass.FormatOfPointOrConstructorInput)
                mstrComPos = "RelativePoint"
            ElseIf IsNumeric(Command) Then
                ' With a zero reference the typed value is the whole rotation. For 45, p lies 10
                ' units from the center at 45 degrees, so the rotation below is 45 minus 0.
                manglRef = Geometry.Angle.D(0, False)

                p = Geometry.Objects.PointD.ByStartAngleLength(mpntCenter, Geometry.Angle.D(CDec(Command), False), 10)

                ' Joins the shared rotation step. No overlay was built on this path, so there is
                ' none to remove.
                GoTo Rotate
            Else
                NotifyInvalidInput()
            End If
        ElseIf mstrComPos = "RelativePoint" Then
            If ComCommon.Is2DPointOrConstructor(Command, mpntCenter, p) Then
                ' The preview is detached before the real objects are rotated.
                Call MyCollections.MyCollections.ArrayListSubtract(MainClass.OverlayObjects, mOverlayObjects)
                mOverlayObjects = Nothing

Rotate:
                ' The rotation is the angle from center to p less the reference angle. For
                ' example, a reference at 30 degrees and p at 75 degrees rotates by 45.
                Call Geometry.Functions.RotateObjects(mpntCenter, Geometry.Angle.BetweenPoints(mpntCenter, p, True) - manglRef, mObjects)
                Call MainClass.RedrawGraphics()

                Call Say("Objects rotated.")
                MainClass.IsSaved = False
                ' Undo and Redo read this array by position: objects, center, angle.
                Call MainClass.UndoRedo.Add( _
                    New UndoRedo.UndoRedoItem("Rotate Objects", _
                    New Object() {mObjects, mpntCenter, (Geometry.Angle.BetweenPoints(mpntCenter, p, True) - manglRef)}, Me))
                ' Clearing the field leaves the list alive inside the undo record.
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

        If mstrComPos = "RelativePoint" Then
            ' Adding only the change since the last move keeps the clones at the current angle
            ' minus the reference angle overall.
            Call Geometry.Functions.RotateObjects(mpntCenter, Geometry.Angle.BetweenPoints(mpntCenter, p, True) - Geometry.Angle.BetweenPoints(mpntCenter, mpntLastMouseMove, True), mOverlayObjects)
            Call MainClass.GraphicsHandler.Present()

            ' Shows the total rotation. For example, a reference at 30 degrees and the mouse at 50
            ' degrees gives Angle=20°.
            RaiseEvent ProvideInfo("Angle=" & Math.Round((Geometry.Angle.BetweenPoints(mpntCenter, p, True) - manglRef).Degrees, 2) & "°")
        End If

        mpntLastMouseMove = p
    End Sub
    Public Overrides Sub LostFocus()
        If mstrComPos = "RelativePoint" Then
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

            Prompt_("Enter center point for rotation" & MainClass.FormatOfPointInput)
            mstrComPos = "CenterPoint"
        Else
            ' Returning at any later stage repeats the pending prompt and restores a live preview.
            RePrompt()

            If mstrComPos = "RelativePoint" Then
                Call MyCollections.MyCollections.ArrayListAdd(MainClass.OverlayObjects, mOverlayObjects)
                Call MainClass.GraphicsHandler.Present()
            End If
        End If
    End Sub

    Public Sub Redo(ByVal Item As UndoRedo.UndoRedoItem) Implements UndoRedo.IUndoRedo.Redo
        Dim Data(2) As Object
        Data = CType(Item.Data, Object())
        ' Replays the recorded rotation on the stored list about center Data(1) by angle Data(2).
        Call Geometry.Functions.RotateObjects(CType(Data(1), Geometry.Objects.PointD), CType(Data(2), Geometry.Angle), CType(Data(0), ArrayList))
    End Sub

    Public Sub Undo(ByVal Item As UndoRedo.UndoRedoItem) Implements UndoRedo.IUndoRedo.Undo
        Dim Data(2) As Object
        Data = CType(Item.Data, Object())
        ' Rotates the same list about the same center by the negated angle.
        Call Geometry.Functions.RotateObjects(CType(Data(1), Geometry.Objects.PointD), CType(Data(2), Geometry.Angle) * -1D, CType(Data(0), ArrayList))
    End Sub
End Class
