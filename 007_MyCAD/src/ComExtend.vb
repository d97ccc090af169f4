' Lengthens or shortens one end of a line segment or an arc to a point the user enters, repeating
' until "Done". MouseDown picks the object under the click and the end nearest to it, then puts a
' clone on the overlay that MouseMove reshapes to follow the pointer. ComIn applies the entered
' point to the real object through ExtendObject. Each change is kept in mExtendInfo as one record
' per object end, holding the first old point and the latest new point. Undo, Redo and Cancel
' replay those records through ExtendObject with the old or new point.
Imports Geometry.Objects, Geometry.Functions
<CLSCompliant(False)> _
Public Class ComExtend
    Inherits ComInputBase
    Implements IComIcon, UndoRedo.IUndoRedo, IComObjectModifier, IComCursorChanger


    'Stores the corresponding old point and new point of an extend
    Private Class ExtendInfo
        Public ExtendObject As Object
        ''' <summary>
        ''' True for the start end (Point1 of a line, start angle of an arc), False for the other
        ''' end.
        ''' </summary>
        Public ExtendPointIsStartPoint As Boolean
        ''' <summary>
        ''' Where the end was before the command first moved it; later moves of the same end keep
        ''' this value.
        ''' </summary>
        Public OldPoint As Geometry.Objects.PointD
        Public NewPoint As Geometry.Objects.PointD

        Public Sub New(ByVal nExtendObject As Object, ByVal nExtendPointIsStartPoint As Boolean)
            ExtendObject = nExtendObject
            ExtendPointIsStartPoint = nExtendPointIsStartPoint
        End Sub
        Public Sub New()
        End Sub
    End Class

    Private mstrComPos As String
    'Stores the object that is currently being extended
    Private mobjExtend As Object
    ''' <summary>
    ''' The end of mobjExtend picked in MouseDown; MouseMove also uses it to reshape the overlay.
    ''' </summary>
    Private mblnExtendPointIsStartPoint As Boolean
    'Store what has happened at each stage of the extend
    Private mExtendInfo() As ExtendInfo
    'Stores the object that outlines the differences at a point
    Private mobjOverlay As Object

    Public Sub New(ByVal MainClass As clsMain)
        MyBase.New(MainClass, "Extend", New ComActuatorArray(New ComActuator() {New ComActuator("Extend", 1), New ComActuator("XTend", 0)}), "Extends an object", "Modification")
        mobjExtend = Nothing
        mobjOverlay = Nothing
    End Sub
    ''' <summary>
    ''' An array with upper bound -1 is empty, so the UBound checks and loops in ComIn, Cancel and
    ''' PointHasAlreadyBeenExtended start with no records.
    ''' </summary>
    Public Overrides Sub Start()
        'Reset the variable
        ReDim mExtendInfo(-1)

        'Prompt the user to enter an object
        PromptForObject()
    End Sub
    ''' <summary>
    ''' Called at the start and after each extend, so several ends can be changed in one run.
    ''' MouseDown clears AvailableCommands, so "Done" is not listed twice.
    ''' </summary>
    Private Sub PromptForObject()
        AvailableCommands.Add(New ComAvailable("Done", "Done", True, False))
        Prompt_("Select an object near the point to be extended or " & _
                AvailableCommands.GenerateAvailableCommandString)
        mstrComPos = "SelectObject"
        RaiseEvent ChangeCursor(ComObjectSelector.GetAppropriateObjectSelectCursor())
    End Sub

    Public Overrides Sub ComIn(ByVal Command As String)
        ' "Done" is checked before the stage, so it ends the command from either stage.
        If Command = "Done" Then

            'The user has finished extending objects
            If UBound(mExtendInfo) > -1 Then
                'An extend was performed, so add info to the undoer
                MainClass.IsSaved = False
                ' All extends of the run become a single undo item; a run with none adds nothing
                ' and leaves IsSaved unchanged.
                MainClass.UndoRedo.Add(New UndoRedo.UndoRedoItem("Extend Objects", mExtendInfo, Me))
            End If

            mobjExtend = Nothing
            mExtendInfo = Nothing

            Finished_()

        ElseIf mstrComPos = "ExtendPoint" Then

            Dim Pnt As PointD
            If ComCommon.Is2DPoint(Command, Pnt) Then
                ' The preview clone is dropped before the real object is changed.
                MainClass.OverlayObjects.Remove(mobjOverlay)
                mobjOverlay = Nothing

                Dim newExtendInfo As ExtendInfo = ExtendObject(mobjExtend, mblnExtendPointIsStartPoint, Pnt)

                ' If this end was already moved in this run, only the stored new point is updated
                ' and the first old point is kept. Undo and Cancel therefore return the end to
                ' where it was before the command began.
                If Not PointHasAlreadyBeenExtended(newExtendInfo) Then
                    'The point has not already been extended, add it to the array
                    ReDim Preserve mExtendInfo(UBound(mExtendInfo) + 1)
                    mExtendInfo(UBound(mExtendInfo)) = newExtendInfo
                Else
                    For Each info As ExtendInfo In mExtendInfo
                        If info.ExtendObject Is newExtendInfo.ExtendObject AndAlso info.ExtendPointIsStartPoint = newExtendInfo.ExtendPointIsStartPoint Then info.NewPoint = newExtendInfo.NewPoint
                    Next
                End If
                Say("Object extended.")
                PromptForObject()
                MainClass.RedrawGraphics()
            Else
                NotifyInvalidInput()
            End If
        Else
            NotifyInvalidInput()
        End If
    End Sub

    'Extends the object and returns the old and new point of the extend.
    Private Function ExtendObject(ByVal ObjectToExtend As Object, _
            ByVal ExtendPointIsStartPoint As Boolean, _
            ByVal Point As Geometry.Objects.PointD) As ExtendInfo

        ' If ObjectToExtend is neither a Line nor an Arc, nothing changes and the record comes
        ' back with only the object and the end set.
        Dim extendInfo As New ExtendInfo(ObjectToExtend, ExtendPointIsStartPoint)

        If TypeOf ObjectToExtend Is Line Then

            'Extend the object to the nearest point (from Point) on the line
            Dim l As Line
            l = CType(ObjectToExtend, Line)
            ' The line is made infinite for the projection so the nearest point can lie beyond the
            ' current ends, then made a segment again. For a line from (0,0) to (10,0) and Point
            ' (15,3), the moved end becomes (15,0). A stored old or new point already lies on this
            ' line, so replaying it returns that same point.
            l.IsSegment = False
            Point = l.NearestPointTo(Point)
            l.IsSegment = True

            'Extend the correct end
            If ExtendPointIsStartPoint Then

                'Set the ExtendInfo to store the correct extend
                extendInfo.OldPoint = l.Point1
                l.Point1 = Point

            Else

                'Set the ExtendInfo to store the correct extend
                extendInfo.OldPoint = l.Point2
                l.Point2 = Point

            End If

            extendInfo.NewPoint = Point

        ElseIf TypeOf ObjectToExtend Is Arc Then

            'Extend the arc
            Dim ang As Geometry.Angle
            ' Only the angle from the center to Point is used, so the end moves along the arc's
            ' circle. The recorded new point is the arc's resulting end, not Point itself.
            ' Replaying a stored end point gives back the same angle.
            ang = Geometry.Angle.BetweenPoints(CType(ObjectToExtend, Arc).Center, Point, True)

            If ExtendPointIsStartPoint Then

                extendInfo.OldPoint = CType(ObjectToExtend, Arc).StartPoint
                CType(ObjectToExtend, Arc).StartAngle = ang
                extendInfo.NewPoint = CType(ObjectToExtend, Arc).StartPoint

            Else

                extendInfo.OldPoint = CType(ObjectToExtend, Arc).EndPoint
                CType(ObjectToExtend, Arc).EndAngle = ang
                extendInfo.NewPoint = CType(ObjectToExtend, Arc).EndPoint

            End If
        End If

        Return extendInfo
    End Function
    Private Function PointHasAlreadyBeenExtended(ByVal ExtendInfo As ExtendInfo) As Boolean
        Return PointHasAlreadyBeenExtended(ExtendInfo.ExtendObject, ExtendInfo.ExtendPointIsStartPoint)
    End Function
    ''' <summary>
    ''' Objects are compared by reference, and the same object with different ends counts as two
    ''' separate records.
    ''' </summary>
    Private Function PointHasAlreadyBeenExtended(ByVal ExtendObject As Object, ByVal ExtendPointIsStartPoint As Boolean) As Boolean
        Dim i As Integer
        For i = 0 To UBound(mExtendInfo)
            If mExtendInfo(i).ExtendObject Is ExtendObject Then
                If mExtendInfo(i).ExtendPointIsStartPoint = ExtendPointIsStartPoint Then
                    Return True
                End If
            End If
        Next i

        'The point has not already been extended
        Return False
    End Function


    Public Overrides Sub Cancel()
        'Restore all of the affected points to their original positions
        Dim i As Integer
        ' Each changed end has one record holding its first old point, so one pass restores
        ' everything to its state before the command.
        For i = 0 To UBound(mExtendInfo)
            ExtendObject(mExtendInfo(i).ExtendObject, mExtendInfo(i).ExtendPointIsStartPoint, mExtendInfo(i).OldPoint)
        Next i

        If Not (mobjOverlay Is Nothing) Then
            MainClass.OverlayObjects.Remove(mobjOverlay)
            mobjOverlay = Nothing
        End If

        MainClass.RedrawGraphics()

        mobjExtend = Nothing
        mExtendInfo = Nothing
    End Sub
    Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        If mstrComPos = "SelectObject" Then

            'Retrieve the object clicked on
            Dim point As PointD = MainClass.ZP.APIn(e.Location)
            ' The hit tolerance is 6 divided by the zoom, so it stays the same size on screen; at
            ' zoom 2 it is 3 drawing units.
            mobjExtend = ObjectAtPoint(MainClass.ZP.APIn(e.Location), MainClass.Objects, 6 / MainClass.ZP.Zoom, Nothing)

            If mobjExtend Is Nothing Then

                'No object found
                Say("No object found at that point.")
            Else

                Dim p1, p2 As PointD

                If TypeOf mobjExtend Is Line Then

                    ' An infinite line has no end to move, so it takes the same rejection path as
                    ' unsupported types.
                    If Not CType(mobjExtend, Line).IsSegment Then
                        GoTo Invalid_Type
                    End If

                    p1 = CType(mobjExtend, Line).Point1
                    p2 = CType(mobjExtend, Line).Point2

                ElseIf TypeOf mobjExtend Is Arc Then

                    p1 = CType(mobjExtend, Arc).StartPoint
                    p2 = CType(mobjExtend, Arc).EndPoint

                Else
Invalid_Type:
                    Say("That type of object cannot be extended.")
                    Exit Sub
                End If

                ' The overlay is a clone, so mouse movement reshapes only the preview until a
                ' point is entered.
                mobjOverlay = CType(mobjExtend, ICloneable).Clone
                CType(mobjOverlay, IObj).Info.Overlay = True
                MainClass.OverlayObjects.Add(mobjOverlay)

                'Find out which end to extend
                If LineLen(p1, point) < LineLen(p2, point) Then
                    'Extend point 1
                    mblnExtendPointIsStartPoint = True
                Else
                    'Extend point 2
                    mblnExtendPointIsStartPoint = False
                End If

                ' By here the end nearer the click has been chosen; on equal distances the second
                ' end (Point2 or the end angle) is taken.
                Prompt_("Enter a point to extend to")
                mstrComPos = "ExtendPoint"
                ' Clearing the commands drops "Done" from the prompt, though ComIn still accepts
                ' it.
                AvailableCommands.Clear()
                RaiseEvent ResetCursor()

                MainClass.ObjectSnapHandler.RelativeObjects.Clear()
            End If
        End If
    End Sub
    Public Overrides Sub MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        If Not (mobjOverlay Is Nothing) Then
            Dim Pnt As PointD = MainClass.ZP.APIn(e.Location)

            ' ExtendObject runs on the clone rather than mobjExtend, and its returned record is
            ' discarded.
            ExtendObject(mobjOverlay, mblnExtendPointIsStartPoint, Pnt)

            MainClass.GraphicsHandler.Present()
        End If
    End Sub
    Public Overrides Sub LostFocus()

    End Sub
    Public Overrides Sub RegainedFocus()
        RePrompt()
    End Sub
    Public Sub Redo(ByVal Item As UndoRedo.UndoRedoItem) Implements UndoRedo.IUndoRedo.Redo
        ' Redo moves each recorded end to its latest new point.
        Dim ExtendInfo() As ExtendInfo = CType(Item.Data, ExtendInfo())

        'Redo all of the extends
        Dim i As Integer
        For i = 0 To UBound(ExtendInfo)
            ExtendObject(ExtendInfo(i).ExtendObject, ExtendInfo(i).ExtendPointIsStartPoint, ExtendInfo(i).NewPoint)
        Next i
    End Sub
    Public Sub Undo(ByVal Item As UndoRedo.UndoRedoItem) Implements UndoRedo.IUndoRedo.Undo
        ' Undo moves each recorded end back to its first old point.
        Dim ExtendInfo() As ExtendInfo = CType(Item.Data, ExtendInfo())

        'Undo all of the extends
        Dim i As Integer
        For i = 0 To UBound(ExtendInfo)
            ExtendObject(ExtendInfo(i).ExtendObject, ExtendInfo(i).ExtendPointIsStartPoint, ExtendInfo(i).OldPoint)
        Next i
    End Sub

    Public ReadOnly Property Icon() As System.Drawing.Bitmap Implements IComIcon.Icon
        Get
            Return My.Resources.Modify_Extend
        End Get
    End Property

    Public Overrides ReadOnly Property AllowComObjectModifierStack() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property IsRequestingPoint() As Boolean
        Get
            ' A point is requested only after an object and its end have been picked.
            Return mstrComPos = "ExtendPoint"
        End Get
    End Property

    Public Event ResetCursor() Implements IComCursorChanger.ResetCursor
    Public Event ChangeCursor(ByVal Cursor As System.Windows.Forms.Cursor) Implements IComCursorChanger.ChangeCursor
End Class
