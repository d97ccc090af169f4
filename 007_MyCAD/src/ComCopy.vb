' Copies a set of selected objects by a displacement, possibly several times in one run. The
' string in mstrComPos drives three stages. Start requests a selection, and RegainedFocus takes
' the finished selection and asks for a reference point. ComIn then builds a clone overlay that
' MouseMove drags with the pointer, and each further point entered adds another real copy until
' "Done". All copies made in the run are gathered in mCopiedObjects and recorded as one undo item,
' which Undo and Redo subtract from or add back to the drawing, while Cancel removes them.
Imports Geometry.Objects, Geometry.Functions
<CLSCompliant(False)> _
Public Class ComCopy
    Inherits ComInputBase
    Implements IComIcon, IComObjectSelector, UndoRedo.IUndoRedo, IComInfoProvider

    'Stores in which position within the command the program 
    'has reached.
    Private mstrComPos As String

    'Stores the last recorded mouse point.  Used to display info
    'in the info bar when the user moves the mouse.
    Private mpntLastMouseMove As PointD
    'The point entered by the user first in the command
    Private mpntRef As PointD

    'Stores the objects that were originally selected when 
    'the command was started, that are being copied.
    Private mObjects As ArrayList

    'Stores the objects that are being displayed as the overlayer.
    Private mOverlayObjects As ArrayList

    'Stores the objects copied (the clones)
    Private mCopiedObjects As ArrayList

    Public Sub New(ByVal nMainClass As clsMain)
        MyBase.New(nMainClass, "Copy", New ComActuatorArray(New ComActuator() {New ComActuator("Copy", 1)}), "Creates copies of one or more objects", "Modification")
    End Sub

    Public Overrides Sub Start()
        ' "ObjectSelect" makes RegainedFocus treat the return of control as the end of the
        ' selection rather than as a resumed prompt.
        mstrComPos = "ObjectSelect"
        AvailableCommands.Clear()
        MainClass.RequestObjectSelect("Select objects.", 1, -1, Nothing, True, False, ObjectSelectModes.AddClickedObject)
    End Sub

    Public Overrides Sub Cancel()
        ' In the "RelativePoint" stage LostFocus takes the overlay clones off the screen, which
        ' Cancel needs before the fields are dropped.
        LostFocus()
        ' Copies already placed by earlier points are removed from the drawing next, so a
        ' cancelled run leaves no copies and records no undo item.
        MainClass.SelectedObjects.Clear()
        'Remove the cloned objects
        If Not (mCopiedObjects Is Nothing) Then _
    MyCollections.ArrayListSubtract(MainClass.Objects, mCopiedObjects)
        MainClass.RedrawGraphics()
        mObjects = Nothing
        mOverlayObjects = Nothing
        mCopiedObjects = Nothing
    End Sub

    Public Overrides Sub ComIn(ByVal Command As String)
        If mstrComPos = "RefPoint" Then

            Dim Pnt As PointD
            If ComCommon.Is2DPoint(Command, Pnt) Then
                ' The last mouse point is reset to the reference so the first MouseMove shifts the
                ' overlay, which starts on top of the originals, by pointer minus reference rather
                ' than by the distance from an older mouse position.
                mpntRef = Pnt
                mpntLastMouseMove = Pnt

                'Clone the selected objects
                Dim Obj As ICloneable
                ' The overlay holds clones, not the originals, so dragging the preview never moves
                ' the selected objects.
                mOverlayObjects = New ArrayList
                For Each Obj In mObjects
                    mOverlayObjects.Add(Obj.Clone)
                Next

                'Set the 'overlay' property so it doesnt appear
                'in AcceptObject
                Dim ObjToMove As IObj
                For Each ObjToMove In mOverlayObjects
                    ObjToMove.Info.Overlay = True
                Next

                MyCollections.ArrayListAdd(MainClass.OverlayObjects, mOverlayObjects)
                MainClass.GraphicsHandler.Present()
                'Prompt the user to enter the end point
                AvailableCommands.Add(New ComAvailable("Done", "Done", True, False))
                Prompt_("Enter relative point" & MainClass.FormatOfPointOrConstructorInput & " or " & AvailableCommands.GenerateAvailableCommandString)
                mstrComPos = "RelativePoint"
            Else
                NotifyInvalidInput()
            End If
        ElseIf mstrComPos = "RelativePoint" Then

            Dim Pnt As PointD
            ' Each accepted point copies the original objects by its offset from the reference,
            ' not from the previous copy. With reference (0,0), entering (5,0) and then (10,0)
            ' gives two copies shifted by 5 and by 10.
            If ComCommon.Is2DPointOrConstructor(Command, mpntRef, Pnt) Then
                'Create copies of mObjects
                Dim newObjects As ArrayList
                newObjects = New ArrayList
                newObjects = Geometry.Functions.CopyObjects(Pnt - mpntRef, mObjects)
                ' Groups among the originals are reproduced among the new copies.
                GroupHandler.GroupHandler.CloneGrouping(mObjects, newObjects, False)
                ' Every copy of the run is collected here so Done can record them together and
                ' Cancel can remove them all.
                MyCollections.ArrayListAdd(mCopiedObjects, newObjects)

                MyCollections.ArrayListAdd(MainClass.Objects, newObjects)
                MainClass.RedrawGraphics()
                Say("Objects copied.")
            ElseIf Command = "Done" Then
                ' The undo item below keeps the mCopiedObjects list itself, so the field is later
                ' set to Nothing instead of being cleared, leaving the recorded list intact.
                MyCollections.ArrayListSubtract(MainClass.OverlayObjects, mOverlayObjects)
                MainClass.GraphicsHandler.Present()
                mOverlayObjects = Nothing
                MainClass.IsSaved = False
                MainClass.UndoRedo.Add(New UndoRedo.UndoRedoItem("Copy Objects", mCopiedObjects, Me))
                mObjects = Nothing
                mCopiedObjects = Nothing
                Finished_()
            Else
                NotifyInvalidInput()
            End If
        End If
    End Sub


    Public Overrides ReadOnly Property AllowComObjectModifierStack() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub
    Public Overrides Sub MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' ZP.APIn turns the mouse location into drawing coordinates.
        Dim Pnt As PointD = MainClass.ZP.APIn(e.Location)

        If mstrComPos = "RelativePoint" Then

            ' The overlay is moved only by the step since the last mouse event, so its total shift
            ' equals pointer minus reference. With reference (2,3) and the pointer now at (5,7),
            ' the clones sit 3 right and 4 up and the info bar shows dX=3, dY=4.
            MoveObjects(Pnt - mpntLastMouseMove, mOverlayObjects)
            MainClass.GraphicsHandler.Present()

            RaiseEvent ProvideInfo("dX=" & System.Math.Round(Pnt.X - mpntRef.X, 2) & vbCrLf & _
                "dY=" & System.Math.Round(Pnt.Y - mpntRef.Y, 2))

        End If

        ' Updated in every stage so the next step is measured from here.
        mpntLastMouseMove = Pnt
    End Sub
    Public Overrides Sub LostFocus()
        If mstrComPos = "RelativePoint" Then
            MyCollections.ArrayListSubtract(MainClass.OverlayObjects, mOverlayObjects)
            MainClass.GraphicsHandler.Present()
        End If
    End Sub
    Public Overrides Sub RegainedFocus()
        If mstrComPos = "ObjectSelect" Then
            ' A copy of the list is taken because SelectedObjects is cleared next.
            mObjects = CType(MainClass.SelectedObjects.Clone, ArrayList)
            MainClass.SelectedObjects.Clear()
            MainClass.RedrawGraphics()
            mCopiedObjects = New ArrayList
            Prompt_("Enter reference point" & MainClass.FormatOfPointInput)
            mstrComPos = "RefPoint"
        ElseIf mstrComPos = "RelativePoint" Then

            RePrompt()
            ' Re-added because LostFocus removed the overlay while in this stage.
            MyCollections.ArrayListAdd(MainClass.OverlayObjects, mOverlayObjects)
            MainClass.GraphicsHandler.Present()

        End If
    End Sub

    Public Sub Redo(ByVal Item As UndoRedo.UndoRedoItem) Implements UndoRedo.IUndoRedo.Redo
        Dim ClonedObjects As ArrayList
        ClonedObjects = CType(Item.Data, ArrayList)

        ' Redo and Undo add and remove the same clone instances recorded at Done, so repeated undo
        ' and redo act on one set of objects.
        MyCollections.ArrayListAdd(MainClass.Objects, ClonedObjects)
    End Sub

    Public Sub Undo(ByVal Item As UndoRedo.UndoRedoItem) Implements UndoRedo.IUndoRedo.Undo
        Dim ClonedObjects As ArrayList
        ClonedObjects = CType(Item.Data, ArrayList)

        MyCollections.ArrayListSubtract(MainClass.Objects, ClonedObjects)
    End Sub

    Public Event ProvideInfo(ByVal Text As String) Implements IComInfoProvider.ProvideInfo

    Public ReadOnly Property Icon() As System.Drawing.Bitmap Implements IComIcon.Icon
        Get
            Return My.Resources.Modify_Copy
        End Get
    End Property

    Public Overrides ReadOnly Property IsRequestingPoint() As Boolean
        Get
            Return True
        End Get
    End Property
End Class
