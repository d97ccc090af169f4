' Moves selected objects by the offset between a reference point and a second point. The string in
' mstrComPos steps through ObjectSelect, RefPoint and RelativePoint. While the second point is
' pending, MouseMove drags overlay clones and reports the current dX and dY through ProvideInfo.
' The real objects move only when the second point is entered, and that offset is stored so Undo
' and Redo can apply it with opposite signs.
Imports MyCollections
Imports Geometry
Imports Geometry.Objects
Imports UndoRedo

<CLSCompliant(False)> Public Class ComMove
    Inherits ComInputBase
    Implements IComIcon
    Implements IComObjectSelector
    Implements IUndoRedo
    Implements IComInfoProvider
    Implements IComObjectModifier

#Region "IComIcon"
    ReadOnly Property Icon() As System.Drawing.Bitmap Implements IComIcon.Icon
        Get
            Return My.Resources.Modify_Move
        End Get
    End Property
#End Region

#Region "Overrides"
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

    Public Overrides Sub Start()

        mstrComPos = "ObjectSelect"
        MainClass.RequestObjectSelect("Select objects.", 1, -1, _
            Nothing, True, False, ObjectSelectModes.AddClickedObject)

    End Sub

    Public Overrides Sub Cancel()

        ' Nothing in the drawing has moved before the second point, so cancelling only drops the
        ' preview and the selection.
        LostFocus()

        MainClass.SelectedObjects.Clear()
        MainClass.RedrawGraphics()

        mObjects = Nothing
        mOverlayObjects = Nothing


    End Sub

    Public Overrides Sub ComIn(ByVal Command As String)

        If mstrComPos = "RefPoint" Then
            Dim Pt As PointD
            If Is2DPoint(Command, Pt) Then
                mpntRef = Pt
                ' The last mouse position starts at the reference point, so the incremental moves
                ' in MouseMove keep the overlays exactly pD - mpntRef away from the originals.
                mpntLastMouseMove = Pt
                mOverlayObjects = New ArrayList
                For Each Obj As ICloneable In mObjects
                    mOverlayObjects.Add(Obj.Clone)
                Next
                For Each Obj As IObj In mOverlayObjects
                    Obj.Info.Overlay = True
                Next
                MyCollections.MyCollections.ArrayListAdd(MainClass.OverlayObjects, mOverlayObjects)
                MainClass.RedrawGraphics()
                Prompt_("Enter relative point" & MainClass.FormatOfPointOrConstructorInput)
                mstrComPos = "RelativePoint"
            Else
                NotifyInvalidInput()
            End If
        ElseIf mstrComPos = "RelativePoint" Then
            Dim Pt As PointD
            If Is2DPointOrConstructor(Command, mpntRef, Pt) Then
                ' The sources are moved in place by the stored vector. For example, reference
                ' (10,5) and second point (13,9) move them and store (3,4).
                Functions.MoveObjects(Pt - mpntRef, mObjects)
                MyCollections.MyCollections.ArrayListSubtract(MainClass.OverlayObjects, mOverlayObjects)
                mOverlayObjects = Nothing
                MainClass.RedrawGraphics()
                Say("Objects moved.")
                MainClass.IsSaved = False
                Dim Data(1) As Object
                Data(0) = mObjects
                Data(1) = Pt - mpntRef
                MainClass.UndoRedo.Add(New UndoRedoItem("Move Objects", Data, Me))
                mObjects = Nothing
                Finished_()
            Else
                NotifyInvalidInput()
            End If
        End If

    End Sub

    Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub

    Public Overrides Sub MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)

        Dim pD As PointD = MainClass.ZP.APIn(New PointF(e.X, e.Y))
        If mstrComPos = "RelativePoint" Then
            ' The overlays move by the step since the previous mouse event, not to an absolute
            ' place. With reference (10,5), cursor positions (12,5) then (15,7) move them by (2,0)
            ' then (3,2), a total of (5,2).
            Functions.MoveObjects(pD - mpntLastMouseMove, mOverlayObjects)
            MainClass.GraphicsHandler.Present()
            ' Shows the offset from the reference point, rounded to 2 decimals.
            RaiseEvent ProvideInfo("dX=" & Math.Round(pD.X - mpntRef.X, 2) & "" & _
                ControlChars.NewLine & "dY=" & _
                Math.Round(pD.Y - mpntRef.Y, 2))
        End If
        ' Tracked in every stage. ComIn resets it to the reference point when the preview begins.
        mpntLastMouseMove = pD

    End Sub

    Public Overrides Sub LostFocus()

        ' Overlays exist only while the second point is pending. They are removed on focus loss
        ' and re-added by RegainedFocus.
        If mstrComPos = "RelativePoint" Then
            MyCollections.MyCollections.ArrayListSubtract(MainClass.OverlayObjects, mOverlayObjects)
            MainClass.GraphicsHandler.Present()
        End If
    End Sub

    Public Overrides Sub RegainedFocus()

        If mstrComPos = "ObjectSelect" Then
            ' The selection is copied before the shared list is cleared, so mObjects keeps the
            ' objects to move.
            mObjects = DirectCast(MainClass.SelectedObjects.Clone, ArrayList)
            MainClass.SelectedObjects.Clear()
            MainClass.RedrawGraphics()
            Prompt_("Enter reference point" & MainClass.FormatOfPointInput)
            mstrComPos = "RefPoint"
        ElseIf mstrComPos = "RelativePoint" Then
            RePrompt()
            MyCollections.MyCollections.ArrayListAdd(MainClass.OverlayObjects, mOverlayObjects)
            MainClass.GraphicsHandler.Present()
        End If

    End Sub

    Public Sub Redo(ByVal Item As UndoRedo.UndoRedoItem) Implements UndoRedo.IUndoRedo.Redo

        Dim Data(1) As Object
        Data = Item.Data
        ' Applies the stored offset to the same objects again. Undo negates it, e.g. (3,4) becomes
        ' (-3,-4).
        Functions.MoveObjects(DirectCast(Data(1), PointD), DirectCast(Data(0), ArrayList))

    End Sub

    Public Sub Undo(ByVal Item As UndoRedo.UndoRedoItem) Implements UndoRedo.IUndoRedo.Undo

        Dim Data(1) As Object
        Data = Item.Data
        Functions.MoveObjects(DirectCast(Data(1), PointD) * -1, DirectCast(Data(0), ArrayList))

    End Sub
#End Region

#Region "Events"
    Public Event ProvideInfo(ByVal Info As String) Implements IComInfoProvider.ProvideInfo
#End Region

    ''' <summary>
    ''' Current stage: ObjectSelect, RefPoint or RelativePoint.
    ''' </summary>
    Dim mstrComPos As String

    Dim mpntLastMouseMove As PointD
    Dim mpntRef As PointD

    ''' <summary>
    ''' mObjects holds the objects being moved and mOverlayObjects their preview clones.
    ''' </summary>
    Dim mObjects As ArrayList
    Dim mOverlayObjects As ArrayList


    Public Sub New(ByVal nMainClass As clsMain)
        MyBase.New(nMainClass, _
            "Move", New ComActuatorArray(New ComActuator() {New ComActuator("Move", 0)}), _
            "Moves one or more objects", _
            "Modification")
    End Sub
End Class
