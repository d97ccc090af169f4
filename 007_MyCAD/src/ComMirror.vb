' Mirrors selected objects across a line given by two points, leaving mirrored copies and
' optionally erasing the originals. The string in mstrComPos steps through ObjectSelect, LP1, LP2
' and DeleteSource. RegainedFocus captures the selection, ComIn takes the two line points, and
' MouseMove reflects overlay clones as a live preview while the second point is chosen. The copies
' join the drawing once the line is complete. The yes/no answer then decides whether the sources
' are removed, before one undo item is stored for Undo and Redo.
Imports Geometry
Imports Geometry.Objects
Imports GroupHandler
Imports MyCollections
Imports UndoRedo

<CLSCompliant(False)> Public Class ComMirror
    Inherits ComInputBase
    Implements IComIcon
    Implements IComObjectSelector
    Implements IUndoRedo
    Implements IComObjectModifier

#Region "IComIcon"
    ReadOnly Property Icon() As System.Drawing.Bitmap Implements IComIcon.Icon
        Get
            Return My.Resources.Modify_Mirror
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
            ' Only the erase-source question expects a Y/N answer rather than a point.
            Return Not (mstrComPos = "DeleteSource")
        End Get
    End Property

    Public Overrides Sub Start()

        mstrComPos = "ObjectSelect"
        MainClass.RequestObjectSelect("Select objects.", 1, -1, _
            Nothing, True, False, ObjectSelectModes.AddClickedObject)

    End Sub

    Public Overrides Sub Cancel()

        ' LostFocus removes the preview overlays first if the second point was still pending.
        LostFocus()

        MainClass.SelectedObjects.Clear()
        If mstrComPos = "DeleteSource" Then AvailableCommands.Clear()
        ' The mirrored copies are already in the drawing during the erase question, so cancelling
        ' there takes them out again. Before the second point this list is empty.
        If Not mCopiedObjects Is Nothing Then
            MyCollections.MyCollections.ArrayListSubtract(MainClass.Objects, mCopiedObjects)
        End If
        MainClass.RedrawGraphics()

        mObjects = Nothing
        mOverlayObjects = Nothing
        mCopiedObjects = Nothing
        mlnMirror = Nothing

    End Sub

    Public Overrides Sub ComIn(ByVal Command As String)

        If mstrComPos = "LP1" Then
            Dim Pt As PointD
            If Is2DPoint(Command, Pt) Then
                ' The previews are clones of the sources, flagged as overlays and mirrored about
                ' the line begun here. MouseMove keeps re-reflecting them as the second point
                ' moves.
                mlnMirror = New Line
                mlnMirror.Point1 = Pt
                mpntLastMouseMove = Pt
                mOverlayObjects = New ArrayList
                For Each Obj As ICloneable In mObjects
                    mOverlayObjects.Add(Obj.Clone)
                Next
                For Each Obj As IObj In mOverlayObjects
                    Obj.Info.Overlay = True
                Next
                MyCollections.MyCollections.ArrayListAdd(MainClass.OverlayObjects, mOverlayObjects)
                Functions.MirrorObjects(mlnMirror, mOverlayObjects)
                MainClass.GraphicsHandler.Present()
                Prompt_("Enter second point of mirror line" & _
                    MainClass.FormatOfPointOrConstructorInput())
                mstrComPos = "LP2"
            Else
                NotifyInvalidInput()
            End If
        ElseIf mstrComPos = "LP2" Then
            Dim Pt As PointD
            If Is2DPointOrConstructor(Command, mlnMirror.Point1, Pt) Then
                mlnMirror.Point2 = Pt
                ' The real copies are made, given the same grouping as their sources, mirrored and
                ' added to the drawing, and then the preview overlays are dropped.
                mCopiedObjects = Functions.CopyObjects(mObjects)
                GroupHandler.GroupHandler.CloneGrouping(mObjects, mCopiedObjects, False)
                Functions.MirrorObjects(mlnMirror, mCopiedObjects)
                mlnMirror = Nothing
                MyCollections.MyCollections.ArrayListAdd(MainClass.Objects, mCopiedObjects)
                MyCollections.MyCollections.ArrayListSubtract(MainClass.OverlayObjects, mOverlayObjects)
                mOverlayObjects = Nothing
                Say("Objects mirrored.")
                ' Y is offered and N is the other choice. The copies stay in the drawing while the
                ' question is open.
                AvailableCommands.Add(New ComAvailable("Y", "Yes", False, True))
                AvailableCommands.Add(New ComAvailable("N", "No", True, True))
                Prompt_("Erase source object(s)? " & AvailableCommands.GenerateAvailableCommandString)
                mstrComPos = "DeleteSource"
                MainClass.RedrawGraphics()
            Else
                NotifyInvalidInput()
            End If
        ElseIf mstrComPos = "DeleteSource" Then

            Dim DeleteSource As Boolean
            ' Answering Y leaves DeleteSource False, and the sources are then removed. The stored
            ' flag is therefore True when the sources were kept, which is how Undo and Redo read
            ' Data(2).
            If Command = "Y" Then
                DeleteSource = False
            ElseIf Command = "N" Then
                DeleteSource = True
            Else
                NotifyInvalidInput()
                Exit Sub
            End If

            DirectCast(AvailableCommands, ArrayList).Clear()

            If Not DeleteSource Then
                MyCollections.MyCollections.ArrayListSubtract(MainClass.Objects, mObjects)
                MainClass.RedrawGraphics()
            End If

            MainClass.IsSaved = False
            ' Data(0) holds the sources, Data(1) the mirrored copies and Data(2) the kept-source
            ' flag.
            Dim Data(2) As Object
            Data(0) = mObjects
            Data(1) = mCopiedObjects
            Data(2) = DeleteSource
            MainClass.UndoRedo.Add(New UndoRedoItem("Mirror Objects", Data, Me))
            mObjects = Nothing
            mCopiedObjects = Nothing
            Finished_()
        End If

    End Sub

    Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub

    ''' <summary>
    ''' A reflection applied twice restores the original. The overlays are first mirrored back
    ''' across the previous line, then Point2 moves to the cursor, and they are mirrored across the
    ''' new line.
    ''' </summary>
    Public Overrides Sub MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)

        Dim pD As PointD = MainClass.ZP.APIn(New PointF(e.X, e.Y))
        If mstrComPos = "LP2" Then
            Functions.MirrorObjects(mlnMirror, mOverlayObjects)
            mlnMirror.Point2 = pD
            Functions.MirrorObjects(mlnMirror, mOverlayObjects)
            MainClass.GraphicsHandler.Present()
        End If
        mpntLastMouseMove = pD

    End Sub

    Public Overrides Sub LostFocus()

        ' Overlays are shown only while the second point is pending. They are pulled here and
        ' re-added by RegainedFocus, so the preview survives a focus change.
        If mstrComPos = "LP2" Then
            MyCollections.MyCollections.ArrayListSubtract(MainClass.OverlayObjects, mOverlayObjects)
            MainClass.GraphicsHandler.Present()
        End If

    End Sub

    Public Overrides Sub RegainedFocus()

        If mstrComPos = "ObjectSelect" Then
            ' The selection is copied before the shared list is cleared, so mObjects keeps the
            ' sources for the rest of the command.
            mObjects = DirectCast(MainClass.SelectedObjects.Clone, ArrayList)
            MainClass.SelectedObjects.Clear()
            MainClass.RedrawGraphics()
            mCopiedObjects = New ArrayList
            Prompt_("Enter first point of mirror line" & MainClass.FormatOfPointInput)
            mstrComPos = "LP1"
        ElseIf mstrComPos = "LP2" Then
            RePrompt()
            MyCollections.MyCollections.ArrayListAdd(MainClass.OverlayObjects, mOverlayObjects)
            MainClass.GraphicsHandler.Present()
        Else
            RePrompt()
        End If

    End Sub

    ''' <summary>
    ''' Re-adds the copies, and removes the sources again only when the flag says they were erased.
    ''' </summary>
    Public Sub Redo(ByVal Item As UndoRedo.UndoRedoItem) Implements UndoRedo.IUndoRedo.Redo

        Dim Data(2) As Object
        Data = Item.Data
        MyCollections.MyCollections.ArrayListAdd(MainClass.Objects, DirectCast(Data(1), ArrayList))
        If Not CBool(Data(2)) Then
            'Source was deleted
            MyCollections.MyCollections.ArrayListSubtract(MainClass.Objects, DirectCast(Data(0), ArrayList))
        End If

    End Sub

    ''' <summary>
    ''' Takes the copies out, and brings the sources back only when they had been erased.
    ''' </summary>
    Public Sub Undo(ByVal Item As UndoRedo.UndoRedoItem) Implements UndoRedo.IUndoRedo.Undo

        Dim Data(2) As Object
        Data = Item.Data
        MyCollections.MyCollections.ArrayListSubtract(MainClass.Objects, DirectCast(Data(1), ArrayList))
        If Not CBool(Data(2)) Then
            'Source was deleted
            MyCollections.MyCollections.ArrayListAdd(MainClass.Objects, DirectCast(Data(0), ArrayList))
        End If

    End Sub
#End Region


    ''' <summary>
    ''' Current stage: ObjectSelect, LP1, LP2 or DeleteSource.
    ''' </summary>
    Dim mstrComPos As String

    Dim mpntLastMouseMove As PointD

    ''' <summary>
    ''' mObjects holds the sources, mOverlayObjects the preview clones and mCopiedObjects the
    ''' mirrored copies added to the drawing.
    ''' </summary>
    Dim mObjects As ArrayList
    Dim mOverlayObjects As ArrayList
    Dim mCopiedObjects As ArrayList
    Dim mlnMirror As Line = Nothing


    Public Sub New(ByVal nMainClass As clsMain)
        MyBase.New(nMainClass, _
            "Mirror", New ComActuatorArray(New ComActuator() {New ComActuator("Mirror", 1)}), _
            "Mirrors one or more objects", _
            "Modification")
    End Sub
End Class
