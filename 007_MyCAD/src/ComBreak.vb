''' <summary>
''' Splits selected drawing objects at points the user enters, and records the net change as one
''' undoable step. Start asks for a selection. When focus returns, RegainedFocus copies that
''' selection into marlSO and switches to "Break". ComIn then splits every listed object found at
''' each entered point until "Done" calls Finish. Cancel rolls back the lists shared across these
''' calls. Finish instead hands the removed and added lists to the undo stack, and Undo and Redo
''' replay them.
''' </summary>
<CLSCompliant(False)> Public Class ComBreak : Inherits ComInputBase : Implements UndoRedo.IUndoRedo, IComIcon, IComObjectSelector, IComObjectModifier

    ''' <summary>
    ''' Input state: "OS" while waiting for the selection, "Break" once points are accepted.
    ''' </summary>
    Dim mstrComPos As String
    ''' <summary>
    ''' Objects that may still be split; pieces replace originals here, so a later point can split a
    ''' piece again.
    ''' </summary>
    Dim marlSO As ArrayList
    ''' <summary>
    ''' Objects that existed before the command and were removed by it; Cancel and Undo put these
    ''' back.
    ''' </summary>
    Dim marlRemovedObjects As ArrayList
    ''' <summary>
    ''' Pieces created by this command that are still in the drawing.
    ''' </summary>
    Dim marlAddedObjects As ArrayList
    Dim marlTransformedObjects As ArrayList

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

    ReadOnly Property Icon() As System.Drawing.Bitmap Implements IComIcon.Icon
        Get
            Return My.Resources.Modify_Break
        End Get
    End Property

    Public Sub New(ByVal nMainClass As clsMain)
        MyBase.New(nMainClass, "Break", New ComActuatorArray(New ComActuator() {New ComActuator("Break", ComActuator.enmInputType.None), New ComActuator("Knife", ComActuator.enmInputType.None), New ComActuator("Split", ComActuator.enmInputType.PointOrConstructor)}), "Splits an object into two seperate parts at a specified point", "Modification")

        AvailableCommands.Add(New ComAvailable("Done", "Done", True, False))
    End Sub

    Public Overrides Sub Start()
        ' Fresh lists are needed each run, since Finish and Cancel set them to Nothing.
        marlRemovedObjects = New ArrayList
        marlAddedObjects = New ArrayList
        marlTransformedObjects = New ArrayList
        MainClass.RequestObjectSelect("Select objects.", 1, -1, Nothing, True, False, ObjectSelectModes.AddClickedObject)
        mstrComPos = "OS"
    End Sub

    Public Overrides Sub ComIn(ByVal Command As String)
        Dim lngPoint As Geometry.Objects.PointD
        If mstrComPos = "Break" Then
            If Command = "Done" Then
                Finish()
            ElseIf ComCommon.Is2DPoint(Command, lngPoint) Then
                ' The tolerance is 1/Zoom, so it shrinks in drawing units as the view zooms in: at
                ' zoom 4, an object within 0.25 units is hit.
                Dim lngObjects As ArrayList = Geometry.Functions.ObjectsAtPoint(lngPoint, marlSO, 1 / MainClass.ZP.Zoom)
                Dim bytCount As Integer = 0
                For Each rObj In lngObjects
                    ' lngPoint is overwritten with the snapped point, so each later object in the
                    ' loop is snapped from the previous object's nearest point rather than from
                    ' the typed point.
                    lngPoint = DirectCast(rObj, Geometry.INearestPointTo).NearestPointTo(lngPoint)
                    Dim lngInput(1) As Object
                    lngInput = Geometry.Functions.SplitObject(rObj, lngPoint, MainClass.Leniancy)
                    ' Objects that SplitObject cannot split here are skipped and not counted.
                    If lngInput Is Nothing Then Continue For
                    lngInput(0) = ObjCommon.MakeObj(MainClass, lngInput(0))
                    lngInput(1) = ObjCommon.MakeObj(MainClass, lngInput(1))
                    If lngInput(0).GetType IsNot rObj.GetType Then marlTransformedObjects.Add(lngInput(0))  'If the object has been transformed then add the transformed object to the transformed list
                    ' A piece made earlier in this session leaves the added list instead of
                    ' entering the removed list. Example: splitting a line and then one of its
                    ' halves records one removed line and three added pieces.
                    Dim lngWasAdded As Boolean = marlAddedObjects.Contains(rObj)
                    If lngWasAdded Then marlAddedObjects.Remove(rObj)
                    MainClass.Objects_Remove(rObj)              'Removes the original object
                    ' Dissolves a group left with one member by clearing that member's Group;
                    ' Cancel and Undo later read the original's Group to rejoin it.
                    Dim lngGroup As GroupHandler.Group = DirectCast(rObj, GroupHandler.IGroupable).Group
                    If lngGroup IsNot Nothing Then
                        lngGroup.Remove(rObj)
                        If lngGroup.Count = 1 Then DirectCast(lngGroup(0), GroupHandler.IGroupable).Group = Nothing
                    End If
                    marlSO.Remove(rObj)
                    If Not marlTransformedObjects.Contains(rObj) AndAlso Not lngWasAdded Then marlRemovedObjects.Add(rObj)
                    ' Each non-Nothing piece becomes splittable, selected, part of the drawing and
                    ' recorded as added.
                    For bytIndex As Integer = 0 To 1
                        If lngInput(bytIndex) Is Nothing Then Continue For
                        marlSO.Add(lngInput(bytIndex))
                        MainClass.SelectedObjects.Add(lngInput(bytIndex))
                        MainClass.Objects.Add(lngInput(bytIndex))
                        marlAddedObjects.Add(lngInput(bytIndex))
                    Next bytIndex
                    bytCount += 1
                Next rObj
                Say(bytCount & " objects split.")
                MainClass.RedrawGraphics()
            Else
                NotifyInvalidInput()
            End If
        End If
    End Sub

    Public Overrides Sub Cancel()
        ' Originals return to the drawing and their groups, reviving a group that had shrunk to
        ' one member, before the pieces are removed.
        For Each rObj In marlRemovedObjects
            MainClass.Objects.Add(rObj)
            Dim lngGroup As GroupHandler.Group = DirectCast(rObj, GroupHandler.IGroupable).Group
            If lngGroup IsNot Nothing Then
                If lngGroup.Count = 1 Then DirectCast(lngGroup(0), GroupHandler.IGroupable).Group = lngGroup
                If Not lngGroup.Contains(rObj) Then lngGroup.Add(rObj)
            End If
        Next rObj
        For Each rObj In marlAddedObjects
            MainClass.Objects.Remove(rObj)
        Next rObj
        MainClass.SelectedObjects.Clear()
        MainClass.RedrawGraphics()
        marlSO = Nothing
        marlRemovedObjects = Nothing
        marlAddedObjects = Nothing
        marlTransformedObjects = Nothing
    End Sub

    Private Sub Finish()
        ' Index 0 holds removed originals and index 1 added pieces, the order Undo and Redo read;
        ' the fields are only set to Nothing afterwards, so the handed-over lists stay intact.
        Dim lngData(1) As ArrayList
        lngData(0) = marlRemovedObjects
        lngData(1) = marlAddedObjects
        Dim lngItem As New UndoRedo.UndoRedoItem("Break Objects", lngData, Me)
        MainClass.UndoRedo.Add(lngItem)
        marlSO = Nothing
        marlRemovedObjects = Nothing
        marlAddedObjects = Nothing
        marlTransformedObjects = Nothing
        MainClass.SelectedObjects.Clear()
        MainClass.RedrawGraphics()
        Finished_()
    End Sub

    Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub

    Public Overrides Sub MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub

    Public Overrides Sub LostFocus()

    End Sub

    Public Overrides Sub RegainedFocus()
        ' On the first return after the selection request, the selection becomes the set to split;
        ' on later returns, the selection is restored from marlSO.
        If mstrComPos = "OS" Then
            marlSO = MainClass.SelectedObjects.Clone
            Prompt_("Enter point at which to break object(s)" & MainClass.FormatOfPointInput & " or " & AvailableCommands.GenerateAvailableCommandString)
            mstrComPos = "Break"
        Else
            RePrompt()
            MainClass.SelectedObjects = marlSO.Clone
            MainClass.RedrawGraphics()
        End If
    End Sub

    Public Sub Redo(ByVal Item As UndoRedo.UndoRedoItem) Implements UndoRedo.IUndoRedo.Redo
        Dim lngData(1) As ArrayList
        lngData = DirectCast(Item.Data, ArrayList())
        ' Repeats the removal ComIn made, including dissolving one-member groups, and then puts
        ' the pieces back.
        For Each lngObject In lngData(0)   'Remove objects
            MainClass.Objects.Remove(lngObject)
            Dim lngGroup As GroupHandler.Group = DirectCast(lngObject, GroupHandler.IGroupable).Group
            If lngGroup IsNot Nothing Then
                lngGroup.Remove(lngObject)
                If lngGroup.Count = 1 Then DirectCast(lngGroup(0), GroupHandler.IGroupable).Group = Nothing
            End If
        Next lngObject
        For Each lngObject In lngData(1)   'Add Objects
            MainClass.Objects.Add(lngObject)
        Next lngObject
    End Sub

    Public Sub Undo(ByVal Item As UndoRedo.UndoRedoItem) Implements UndoRedo.IUndoRedo.Undo
        Dim lngData(1) As ArrayList
        lngData = DirectCast(Item.Data, ArrayList())
        ' Mirrors Redo: originals rejoin the drawing and their groups before the pieces are taken
        ' out.
        For Each lngObject In lngData(0)   'Add Objects
            MainClass.Objects.Add(lngObject)
            Dim lngGroup As GroupHandler.Group = DirectCast(lngObject, GroupHandler.IGroupable).Group
            If lngGroup IsNot Nothing Then
                If lngGroup.Count = 1 Then DirectCast(lngGroup(0), GroupHandler.IGroupable).Group = lngGroup
                If Not lngGroup.Contains(lngObject) Then lngGroup.Add(lngObject)
            End If
        Next lngObject
        For Each lngObject In lngData(1)   'Remove objects
            MainClass.Objects.Remove(lngObject)
        Next lngObject
    End Sub

End Class
