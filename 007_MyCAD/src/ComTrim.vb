' Implements an interactive trim command: the user first picks cutting edges, then clicks parts of
' other objects to cut away. Start asks for a selection, and RegainedFocus stores it as the
' cutting edges before switching to trim mode. Each click (from MouseDown or a typed "x,y") splits
' the object at its intersections with the edges, drops the piece under the cursor, and swaps the
' rest into MainClass.Objects. The added and removed lists build up across clicks; Done turns them
' into one undo entry, while Cancel uses them to restore the drawing.
Imports Geometry.Functions
Imports Geometry.Objects
Imports Geometry.Intersections
Imports MyCollections.MyCollections
Imports System.ComponentModel
Imports General.General
Imports GroupHandler

<CLSCompliant(False)> _
Public Class ComTrim
    Inherits ComInputBase
    Implements IComIcon, UndoRedo.IUndoRedo, IComObjectSelector, IComObjectModifier

#Region "Variables"
    ''' <summary>
    ''' "CE" while cutting edges are being selected, "Trim" once RegainedFocus has captured them.
    ''' </summary>
    Private mstrComPos As String
    ''' <summary>
    ''' The cutting edges, copied from the selection when it returns.
    ''' </summary>
    Private marlCE As ArrayList = Nothing
    ''' <summary>
    ''' Objects added and removed during this session; Cancel, Undo and Redo replay them in opposite
    ''' directions.
    ''' </summary>
    Private marlAdded As ArrayList = Nothing
    Private marlRemoved As ArrayList = Nothing
#End Region

#Region "Properties"
    Public Overrides ReadOnly Property AllowComObjectModifierStack() As Boolean
        Get
            Return False
        End Get
    End Property
    Public ReadOnly Property Icon() As System.Drawing.Bitmap Implements IComIcon.Icon
        Get
            Return My.Resources.Modify_Trim
        End Get
    End Property
    Public Overrides ReadOnly Property IsRequestingPoint() As Boolean
        Get
            Return False
        End Get
    End Property
#End Region

#Region "Class"
    Public Sub New(ByVal nMainClass As clsMain)
        MyBase.New(nMainClass, "Trim", New ComActuatorArray(New ComActuator("Trim", 0)), "Trims objects", "Modification")
        AvailableCommands.Add(New ComAvailable("Done", "Done", True, False))
    End Sub
#End Region

#Region "Methods"
    Public Overrides Sub Start()
        marlAdded = New ArrayList
        marlRemoved = New ArrayList
        ' The chosen objects come back through RegainedFocus while mstrComPos is "CE".
        MainClass.RequestObjectSelect("Select cutting edges", 1, -1, Nothing, True, False, ObjectSelectModes.AddClickedObject)
        mstrComPos = "CE"
    End Sub
    Public Overrides Sub ComIn(ByVal Command As String)
        Dim pt As PointD
        Dim ObjectClicked As Object
        Dim Objs As ArrayList
        Dim IPL As IntersectionPointList
        Dim Grp As Group
        Dim TrimmedObject(1) As Object
        If Is2DPoint(Command, pt) Then
            ' The pick radius is 6 divided by the zoom, so at zoom 2 it is 3 drawing units.
            ObjectClicked = ObjectAtPoint(pt, MainClass.Objects, CDec(6 / MainClass.ZP.Zoom), Nothing)
            If ObjectClicked Is Nothing Then Exit Sub
            ' The points where the clicked object meets any cutting edge.
            IPL = ObjectObjects(ObjectClicked, marlCE.ToArray, MainClass.Leniancy)
            Objs = New ArrayList
            Objs.Add(ObjectClicked)
            ' The clicked object must implement IGroupable; its group later receives the new
            ' pieces.
            Grp = DirectCast(ObjectClicked, IGroupable).Group
Restart:
            For j As Integer = 0 To Objs.Count - 1
                For i As Integer = 0 To IPL.Count - 1
                    ' Splitting removes Objs(j) and shifts the indices the For loops were fixed
                    ' to, so the scan restarts from the start. It ends only after a full pass in
                    ' which no piece splits at any point. With two points, for example, a piece
                    ' split at the first may split again at the second, giving three pieces.
                    TrimmedObject = SplitObject(Objs(j), IPL(i), MainClass.Leniancy)
                    If Not (TrimmedObject Is Nothing) Then
                        If Not Grp Is Nothing Then Grp.Remove(Objs(j))
                        Objs.RemoveAt(j)
                        If Not TrimmedObject(0) Is Nothing Then Objs.Add(TrimmedObject(0))
                        If Not TrimmedObject(1) Is Nothing Then Objs.Add(TrimmedObject(1))
                        GoTo Restart
                    End If
                Next
            Next
            ' A single piece means nothing was cut, so the drawing is left unchanged.
            If Objs.Count > 1 Then
                ' The piece under the original click is the part trimmed away, and it also leaves
                ' the group.
                Dim ToRemove As Object = ObjectAtPoint(pt, Objs, CDec(6 / MainClass.ZP.Zoom), Nothing)
                Objs.Remove(ToRemove)
                If Not Grp Is Nothing Then Grp.Remove(ToRemove)
                ' The remaining pieces are joined where they connect, so fewer objects may come
                ' back.
                Objs = JoinObjects(Objs, Nothing, Nothing, MainClass.Leniancy, Nothing)
                For j As Integer = 0 To Objs.Count - 1
                    If Not TypeOf Objs.Item(j) Is IObj Then
                        ' Pieces that are not IObj are wrapped by MakeObj and placed in the
                        ' clicked object's group.
                        Objs(j) = MakeObj(MainClass, Objs(j))
                        DirectCast(Objs.Item(j), IGroupable).Group = Grp
                        If Not Grp Is Nothing Then Grp.Add(Objs(j))
                    End If
                Next
                MyCollections.ArrayListAdd(marlAdded, Objs)
                ' Only the clicked object is recorded. Intermediate pieces never entered
                ' MainClass.Objects. A piece added earlier in this session is dropped from the added
                ' list instead, so undo and redo never see it.
                If marlAdded.Contains(ObjectClicked) Then
                    marlAdded.Remove(ObjectClicked)
                Else
                    marlRemoved.Add(ObjectClicked)
                End If
                MainClass.Objects.Remove(ObjectClicked)
                MyCollections.ArrayListAdd(MainClass.Objects, Objs)
                ' When a cutting edge is itself trimmed, its surviving pieces replace it both as
                ' edges and in the selection, so later clicks still cut against them.
                If marlCE.Contains(ObjectClicked) Then
                    marlCE.Remove(ObjectClicked)
                    MyCollections.ArrayListAdd(marlCE, Objs)
                    MainClass.SelectedObjects.Remove(ObjectClicked)
                    MyCollections.ArrayListAdd(MainClass.SelectedObjects, Objs)
                End If
                MainClass.RedrawGraphics()
                Say("Object trimmed.")
            Else
                Say("No trim performed.")
            End If
        ElseIf Command = "Done" Then
            ' The undo entry stores removed objects at index 0 and added objects at index 1, which
            ' Undo and Redo rely on. It is recorded only if something was added.
            MainClass.SelectedObjects.Clear()
            MainClass.RedrawGraphics()
            If Not marlAdded.Count = 0 Then
                MainClass.IsSaved = False
                Dim ar(1) As ArrayList
                ar(0) = marlRemoved
                ar(1) = marlAdded
                MainClass.UndoRedo.Add(New UndoRedo.UndoRedoItem("Trim Objects", ar, Me))
            End If
            marlCE = Nothing
            marlRemoved = Nothing
            marlAdded = Nothing
            Finished_()
        Else
            NotifyInvalidInput()
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Reverses the whole session at once, the same way Undo does, and records no undo entry.
    ''' </summary>
    Public Overrides Sub Cancel()
        For Each o In marlRemoved
            MainClass.Objects.Add(o)
            Dim Grp = DirectCast(o, IGroupable).Group
            If Not Grp Is Nothing Then Grp.Add(o)
        Next
        For Each o In marlAdded
            MainClass.Objects.Remove(o)
            Dim Grp = DirectCast(o, IGroupable).Group
            If Not Grp Is Nothing Then Grp.Remove(o)
        Next
        MainClass.SelectedObjects.Clear()
        MainClass.RedrawGraphics()
        marlCE = Nothing
        marlRemoved = Nothing
        marlAdded = Nothing
    End Sub
    Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim pt As PointD = MainClass.ZP.APIn(e.Location)
        ' The click is turned into drawing coordinates and sent as "x,y" text, so mouse picks and
        ' typed points follow the same path in ComIn.
        ComIn(pt.X & "," & pt.Y)
    End Sub
    Public Overrides Sub MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub
    Public Overrides Sub LostFocus()
    End Sub
    Public Overrides Sub RegainedFocus()
        If mstrComPos = "CE" Then
            marlCE = DirectCast(MainClass.SelectedObjects.Clone, ArrayList)
            Prompt_("Select portions to trim or " & AvailableCommands.GenerateAvailableCommandString)
            mstrComPos = "Trim"
        Else
            RePrompt()
            ' When focus returns in trim mode, the selection is reset to the cutting edges, so
            ' they stay highlighted.
            MainClass.SelectedObjects = DirectCast(marlCE.Clone, ArrayList)
            MainClass.RedrawGraphics()
        End If
    End Sub
    Public Sub Redo(ByVal Item As UndoRedo.UndoRedoItem) Implements UndoRedo.IUndoRedo.Redo
        Dim Data(1) As ArrayList
        Data = DirectCast(Item.Data, ArrayList())
        ' Objects in the first list, the ones the trim replaced, are taken out of the drawing and
        ' their groups. The pieces in the second list are put back.
        For Each o In Data(0)
            MainClass.Objects.Remove(o)
            Dim Grp = DirectCast(o, IGroupable).Group
            If Not Grp Is Nothing Then Grp.Remove(o)
        Next
        For Each o In Data(1)
            MainClass.Objects.Add(o)
            Dim Grp = DirectCast(o, IGroupable).Group
            If Not Grp Is Nothing Then Grp.Add(o)
        Next
    End Sub
    Public Sub Undo(ByVal Item As UndoRedo.UndoRedoItem) Implements UndoRedo.IUndoRedo.Undo
        Dim Data(1) As ArrayList
        Data = DirectCast(Item.Data, ArrayList())
        ' The reverse of Redo: the replaced objects return, and the pieces are removed from the
        ' drawing and their groups.
        For Each o In Data(0)
            MainClass.Objects.Add(o)
            Dim Grp = DirectCast(o, IGroupable).Group
            If Not Grp Is Nothing Then Grp.Add(o)
        Next
        For Each o In Data(1)
            MainClass.Objects.Remove(o)
            Dim Grp = DirectCast(o, IGroupable).Group
            If Not Grp Is Nothing Then Grp.Remove(o)
        Next
    End Sub
#End Region

End Class
