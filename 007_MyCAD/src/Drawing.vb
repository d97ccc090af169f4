' Implements three interactive drawing commands: circles, lines and points. Each is a small state
' machine keyed by the string in mstrComPos: Start sets the first prompt and state, and every
' typed entry then goes to ComIn, which either advances the state or calls NotifyInvalidInput.
' Circles and lines keep a preview object in MainClass.OverlayObjects that MouseMove reshapes
' under the cursor. Finish moves the finished object into MainClass.Objects and records an undo
' item whose handler is the command itself, so Undo and Redo later remove or re-add Item.Data.
' Points skip the overlay and go straight into MainClass.Objects as they are entered.
Imports Geometry

''' <summary>
''' Builds a circle in one of three ways: a center followed by a radius or diameter, two points at
''' the ends of a diameter, or three points on the circumference.
''' </summary>
Public Class ComCircle
    Inherits ComInputBase
    Implements IComIcon, UndoRedo.IUndoRedo, IComObjectConstructor, IComInfoProvider


    ''' <summary>
    ''' The preview circle shown in the overlay. It is Nothing before the first point is entered and
    ''' again after Cancel.
    ''' </summary>
    Private mCircle As ObjCircle = Nothing
    ''' <summary>
    ''' Holds one of "Center", "Radius", "Diameter", "Two_point", "Two_point 1", "tHree_point",
    ''' "tHree_point 1" or "tHree_point 2". ComIn and MouseMove compare these exactly, so every
    ''' spelling must match.
    ''' </summary>
    Private mstrComPos As String
    ''' <summary>
    ''' Offered as the default radius and updated by Finish, so each later run on this instance
    ''' suggests the last radius used. It starts at 10.
    ''' </summary>
    Private mdecLastRadius As Decimal = 10
    ''' <summary>
    ''' First and second picked points in the two-point and three-point modes. Cancel resets both.
    ''' </summary>
    Private mTPP1 As New Objects.PointD
    Private mTPP2 As New Objects.PointD

    Public Overrides ReadOnly Property AllowComObjectModifierStack() As Boolean
        Get
            Return True
        End Get
    End Property
    Public Overrides ReadOnly Property IsRequestingPoint() As Boolean
        Get
            Return True
        End Get
    End Property
    Public ReadOnly Property Icon() As System.Drawing.Bitmap Implements IComIcon.Icon
        Get
            Return My.Resources.Draw_Circle
        End Get
    End Property
    Public ReadOnly Property ObjectUnderConstruction() As Object Implements IComObjectConstructor.ObjectUnderConstruction
        Get
            Return mCircle
        End Get
    End Property
    Public Event ProvideInfo(ByVal Message As String) Implements IComInfoProvider.ProvideInfo
    Public Sub New(ByVal nMainClass As clsMain)
        MyBase.New(nMainClass, "Circle", New ComActuatorArray(New ComActuator("Circle", 0)), "Creates a new circle", "Drawing")
    End Sub
    Public Overrides Sub Start()
        AvailableCommands.Clear()
        AvailableCommands.Add(New ComAvailable("Two_point", "Two Point", False, True))
        AvailableCommands.Add(New ComAvailable("tHree_point", "Three Point", False, True))

        Prompt_("Enter the center point of the circle" & MainClass.FormatOfPointInput & " or " & AvailableCommands.GenerateAvailableCommandString)

        mstrComPos = "Center"
    End Sub
    Public Overrides Sub ComIn(ByVal Command As String)
        ' Is2DPoint and Is2DPointOrConstructor write the parsed point into Pnt, which the matching
        ' branch then reads.
        Dim Pnt As New Objects.PointD()
        Select Case mstrComPos
            Case "Center"
                If (Command = "Two_point") Then
                    AvailableCommands.Clear()
                    Prompt_("Enter the first point on the circle's circumference" & MainClass.FormatOfPointInput)
                    mstrComPos = "Two_point"
                ElseIf (Command = "tHree_point") Then
                    AvailableCommands.Clear()
                    Prompt_("Enter the first point on the circle's circumference" & MainClass.FormatOfPointInput)
                    mstrComPos = "tHree_point"
                ElseIf ComCommon.Is2DPoint(Command, Pnt) Then
                    mCircle = New ObjCircle(MainClass)
                    mCircle.Center = Pnt
                    MainClass.OverlayObjects.Add(mCircle)
' The Diameter state also jumps back to this label when "Radius" is typed, which rebuilds the
' radius options and returns to the Radius state.
AnotherRadius:
                    AvailableCommands.Clear()
                    AvailableCommands.Add(New ComAvailable("Diameter", "Enter Diameter", False, True))
                    ' Offers the last radius as a ready value, so choosing it arrives as a number
                    ' and takes the IsNumeric branch.
                    AvailableCommands.Add(New ComAvailable(mdecLastRadius, mdecLastRadius, True, False))
                    Prompt_("Enter the circle's radius or a point on it's circumference" & MainClass.FormatOfPointOrConstructorInput & " or " & AvailableCommands.GenerateAvailableCommandString)
                    mstrComPos = "Radius"
                Else
                    NotifyInvalidInput()
                End If
            Case "Radius"
                ' The point test runs before IsNumeric, and the center is passed as the reference
                ' point. For example, center (0,0) and point (3,4) give a radius of 5.
                If ComCommon.Is2DPointOrConstructor(Command, mCircle.Center, Pnt) Then
                    mCircle.Radius = Geometry.Functions.LineLen(mCircle.Center, Pnt)
                    Say("Radius = " & mCircle.Radius)
                    Finish()
                ElseIf IsNumeric(Command) Then
                    ' A typed number becomes the radius as it stands: "7.5" gives a radius of 7.5.
                    mCircle.Radius = CDec(Command)
                    Finish()
                ElseIf Command = "Diameter" Then
                    AvailableCommands.Clear()
                    AvailableCommands.Add(New ComAvailable("Radius", "Enter Radius", False, True))
                    AvailableCommands.Add(New ComAvailable(mdecLastRadius * 2, mdecLastRadius * 2, True, False))
                    Prompt_("Enter the circle's diameter or a point on it's circumference" & MainClass.FormatOfPointOrConstructorInput & " or " & AvailableCommands.GenerateAvailableCommandString)
                    mstrComPos = "Diameter"
                    ' Clears the info text until the next mouse move writes a diameter.
                    RaiseEvent ProvideInfo("")
                Else
                    NotifyInvalidInput()
                End If
            Case "Diameter"
                If ComCommon.Is2DPointOrConstructor(Command, mCircle.Center, Pnt) Then
                    mCircle.Radius = Geometry.Functions.LineLen(mCircle.Center, Pnt)
                    ' A picked point still sets the radius as its distance from the center. Only
                    ' the message doubles it, so a point 5 away reports "Diameter = 10".
                    Say("Diameter = " & mCircle.Radius * 2)
                    Finish()
                ElseIf IsNumeric(Command) Then
                    ' A typed diameter is halved, so "12" gives a radius of 6.
                    mCircle.Radius = CDec(Command) / 2
                    Finish()
                ElseIf Command = "Radius" Then
                    GoTo AnotherRadius
                Else
                    NotifyInvalidInput()
                End If
            Case "Two_point"
                If ComCommon.Is2DPoint(Command, Pnt) Then
                    mTPP1 = Pnt
                    Prompt_("Enter the second point on the circle's circumference" & MainClass.FormatOfPointOrConstructorInput)
                    mstrComPos = "Two_point 1"
                    ' The preview is placed at the first point. MouseMove then recenters it
                    ' between that point and the cursor.
                    mCircle = New ObjCircle(MainClass)
                    mCircle.Center = Pnt
                    MainClass.OverlayObjects.Add(mCircle)
                Else
                    NotifyInvalidInput()
                End If
            Case "Two_point 1"
                If ComCommon.Is2DPointOrConstructor(Command, mTPP1, Pnt) Then
                    ' Treats the two points as the ends of a diameter: (0,0) and (6,8) give center
                    ' (3,4) and radius 5.
                    Dim ln As New Objects.Line(mTPP1, Pnt, True)
                    mCircle.Center = ln.Midpoint
                    mCircle.Radius = ln.Length / 2
                    Finish()
                Else
                    NotifyInvalidInput()
                End If
            Case "tHree_point"
                If ComCommon.Is2DPoint(Command, Pnt) Then
                    mTPP1 = Pnt
                    Prompt_("Enter the second point on the circle's circumference" & MainClass.FormatOfPointOrConstructorInput)
                    ' Three-point mode shows no preview until MouseMove runs in the final state.
                    mstrComPos = "tHree_point 1"
                Else
                    NotifyInvalidInput()
                End If
            Case "tHree_point 1"
                If ComCommon.Is2DPointOrConstructor(Command, mTPP1, Pnt) Then
                    mTPP2 = Pnt
                    Prompt_("Enter the final point on the circle's circumference" & MainClass.FormatOfPointOrConstructorInput)
                    mstrComPos = "tHree_point 2"
                Else
                    NotifyInvalidInput()
                End If
            Case "tHree_point 2"
                ' Takes the first point as the reference for the third entry as well.
                If ComCommon.Is2DPointOrConstructor(Command, mTPP1, Pnt) Then
                    ' Removes the mouse-move preview before mCircle is replaced. Cancel only
                    ' removes the current mCircle, so the old preview would otherwise stay drawn.
                    If MainClass.OverlayObjects.Contains(mCircle) Then MainClass.OverlayObjects.Remove(mCircle)
                    Try
                        ' If the three-point constructor throws, its message is shown and the
                        ' state stays "tHree_point 2", so the user can try another third point.
                        mCircle = New ObjCircle(MainClass, New Geometry.Objects.Circle(mTPP1, mTPP2, Pnt, MainClass.Leniancy))
                        Finish()
                    Catch exp As Exception
                        Say(exp.Message)
                    End Try
                Else
                    NotifyInvalidInput()
                End If
            Case Else
        End Select
    End Sub
    ''' <summary>
    ''' Finish reads mCircle before calling Cancel, because Cancel sets it to Nothing. Moving Cancel
    ''' earlier would break the Objects add, the undo item and the stored radius.
    ''' </summary>
    Private Sub Finish()
        MainClass.Objects.Add(mCircle)
        MainClass.UndoRedo.Add(New UndoRedo.UndoRedoItem("Create Circle", mCircle, Me))
        mdecLastRadius = mCircle.Radius
        Cancel()
        Say("Circle created.")
        MainClass.RedrawGraphics()
        MainClass.IsSaved = False
        Finished_()
    End Sub
    ''' <summary>
    ''' Removes and releases the preview and resets the picked points. mstrComPos is left unchanged;
    ''' Start sets it again on the next run.
    ''' </summary>
    Public Overrides Sub Cancel()
        If mCircle IsNot Nothing Then
            MainClass.OverlayObjects.Remove(mCircle)
            mCircle = Nothing
            MainClass.GraphicsHandler.Present()
        End If
        mTPP1 = New Objects.PointD
        mTPP2 = New Objects.PointD
    End Sub

    Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub

    ''' <summary>
    ''' In the final three-point state, the preview is rebuilt from the two stored points and the
    ''' cursor, converted by ZP.APIn. Exceptions are swallowed, so a position that fails simply
    ''' shows no preview.
    ''' </summary>
    Public Overrides Sub MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        If mstrComPos = "tHree_point 2" Then
            If MainClass.OverlayObjects.Contains(mCircle) Then MainClass.OverlayObjects.Remove(mCircle)
            Try
                mCircle = New ObjCircle(MainClass, New Geometry.Objects.Circle(mTPP1, mTPP2, MainClass.ZP.APIn(New Objects.PointD(e.X, e.Y)), MainClass.Leniancy))
                MainClass.OverlayObjects.Add(mCircle)
            Catch exp As Exception
            End Try
        End If
        If mCircle IsNot Nothing Then
            ' In the radius and diameter states, the radius follows the distance from the center
            ' to the cursor.
            If mstrComPos = "Radius" OrElse mstrComPos = "Diameter" Then
                mCircle.Radius = Geometry.Functions.LineLen(mCircle.Center, MainClass.ZP.APIn(New Objects.PointD(e.X, e.Y)))
            ElseIf mstrComPos = "Two_point 1" Then
                ' Mirrors the two-point rule in ComIn, using the cursor as the second diameter
                ' end.
                Dim ln As New Objects.Line(mTPP1, MainClass.ZP.APIn(New Objects.PointD(e.X, e.Y)), True)
                mCircle.Center = ln.Midpoint
                mCircle.Radius = ln.Length / 2
            End If
            MainClass.GraphicsHandler.Present()
            ' Shows the diameter in the Diameter state and the radius otherwise, rounded to two
            ' decimals, so a radius of 4.567 shows as "Radius=4.57".
            If My.Settings.ShowComInfo Then
                If mstrComPos = "Diameter" Then
                    RaiseEvent ProvideInfo("Diameter=" & Math.Round(mCircle.Radius * 2, 2))
                Else
                    RaiseEvent ProvideInfo("Radius=" & Math.Round(mCircle.Radius, 2))
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Hides the preview but keeps mCircle, so RegainedFocus can add it back to the overlay.
    ''' </summary>
    Public Overrides Sub LostFocus()
        If mCircle IsNot Nothing Then
            MainClass.OverlayObjects.Remove(mCircle)
            MainClass.GraphicsHandler.Present()
        End If
    End Sub
    Public Overrides Sub RegainedFocus()
        RePrompt()
        If mCircle IsNot Nothing Then
            MainClass.OverlayObjects.Add(mCircle)
            MainClass.GraphicsHandler.Present()
        End If
    End Sub
    ''' <summary>
    ''' Item.Data is the ObjCircle that Finish passed to the undo item.
    ''' </summary>
    Public Sub Redo(ByVal Item As UndoRedo.UndoRedoItem) Implements UndoRedo.IUndoRedo.Redo
        MainClass.Objects.Add(Item.Data)
    End Sub
    Public Sub Undo(ByVal Item As UndoRedo.UndoRedoItem) Implements UndoRedo.IUndoRedo.Undo
        MainClass.Objects.Remove(Item.Data)
    End Sub
End Class
''' <summary>
''' Builds a straight line from two points, previewing the second end at the cursor.
''' </summary>
Public Class ComLine
    Inherits ComInputBase
    Implements UndoRedo.IUndoRedo, IComIcon, IComObjectConstructor, IComInfoProvider

    Private mLine As ObjLine
    Private mstrComPos As String

    Public Overrides ReadOnly Property AllowComObjectModifierStack() As Boolean
        Get
            Return True
        End Get
    End Property
    Public Overrides ReadOnly Property IsRequestingPoint() As Boolean
        Get
            Return True
        End Get
    End Property
    Public ReadOnly Property Icon() As System.Drawing.Bitmap Implements IComIcon.Icon
        Get
            Return My.Resources.Draw_Line
        End Get
    End Property
    Public ReadOnly Property ObjectUnderConstruction() As Object Implements IComObjectConstructor.ObjectUnderConstruction
        Get
            Return mLine
        End Get
    End Property
    Public Event ProvideInfo(ByVal Message As String) Implements IComInfoProvider.ProvideInfo
    Public Sub New(ByVal nMainClass As clsMain)
        MyBase.New(nMainClass, "Line", New ComActuatorArray(New ComActuator("Line", 0)), "Creates a new line", "Drawing")
    End Sub
    Public Overrides Sub Start()
        Prompt_("Enter first point" & MainClass.FormatOfPointInput)
        mstrComPos = "EnterP1"
    End Sub
    Public Overrides Sub ComIn(ByVal Command As String)
        Dim Pnt1 As New Objects.PointD(), Pnt2 As New Objects.PointD()
        Select Case mstrComPos
            Case "EnterP1"
                If ComCommon.Is2DPoint(Command, Pnt1) Then
                    ' Both ends start at the first point, giving a zero-length preview that
                    ' MouseMove then drags out.
                    mLine = New ObjLine(MainClass)
                    mLine.Point1 = Pnt1
                    mLine.Point2 = Pnt1
                    MainClass.OverlayObjects.Add(mLine)
                    Prompt_("Enter second point" & MainClass.FormatOfPointOrConstructorInput)
                    mstrComPos = "EnterP2"
                Else
                    NotifyInvalidInput()
                End If
            Case "EnterP2"
                ' The first endpoint is the reference point for the second entry.
                If ComCommon.Is2DPointOrConstructor(Command, mLine.Point1, Pnt2) Then
                    mLine.Point2 = Pnt2
                    Finish()
                Else
                    NotifyInvalidInput()
                End If
            Case Else

        End Select
    End Sub
    Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub
    Public Overrides Sub MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        If mLine IsNot Nothing Then
            ' The cursor is converted with ZP.APIn and becomes the moving end.
            mLine.Point2 = MainClass.ZP.APIn(New System.Drawing.PointF(e.X, e.Y))
            MainClass.GraphicsHandler.Present()
            ' Shows the info as "@length<angle°", followed by dX and dY lines, each value rounded
            ' to two decimals.
            If My.Settings.ShowComInfo Then RaiseEvent ProvideInfo("@" & Math.Round(mLine.Length, 2) & "<" & Math.Round(mLine.Angle.Degrees, 2) & "°" & vbCrLf & "dX=" & Math.Round(mLine.dX, 2) & vbCrLf & "dY=" & Math.Round(mLine.dY, 2))
        End If
    End Sub
    Public Overrides Sub Cancel()
        If mLine IsNot Nothing Then
            MainClass.OverlayObjects.Remove(mLine)
            mLine = Nothing
            MainClass.GraphicsHandler.Present()
        End If
    End Sub

    Public Sub Undo(ByVal Item As UndoRedo.UndoRedoItem) Implements UndoRedo.IUndoRedo.Undo
        MainClass.Objects.Remove(Item.Data)
    End Sub

    Public Sub Redo(ByVal Item As UndoRedo.UndoRedoItem) Implements UndoRedo.IUndoRedo.Redo
        MainClass.Objects.Add(Item.Data)
    End Sub
    ''' <summary>
    ''' The undo item and the Objects add use mLine before Cancel clears it. Cancel removes the line
    ''' only from the overlay, so the committed line stays.
    ''' </summary>
    Private Sub Finish()
        Say("Line created.")
        MainClass.UndoRedo.Add(New UndoRedo.UndoRedoItem("Create Line", mLine, Me))
        MainClass.Objects.Add(mLine)
        MainClass.IsSaved = False
        Cancel()
        MainClass.RedrawGraphics()
        Finished_()
    End Sub
    ''' <summary>
    ''' Keeps mLine so RegainedFocus can restore the preview.
    ''' </summary>
    Public Overrides Sub LostFocus()
        If mLine IsNot Nothing Then
            MainClass.OverlayObjects.Remove(mLine)
            MainClass.GraphicsHandler.Present()
        End If
    End Sub
    Public Overrides Sub RegainedFocus()
        RePrompt()
        If mLine IsNot Nothing Then
            MainClass.OverlayObjects.Add(mLine)
            MainClass.GraphicsHandler.Present()
        End If
    End Sub
End Class
''' <summary>
''' Places any number of points, each added to MainClass.Objects as soon as it is entered. Points
''' can also be placed by dividing a line or arc. All points from one run are collected so that a
''' single undo item covers the batch.
''' </summary>
Public Class ComPoint
    Inherits ComInputBase
    Implements IComIcon, UndoRedo.IUndoRedo
    Private marlPoints As ArrayList = Nothing
    Private mstrComPos As String
    ''' <summary>
    ''' The object chosen for division, read from the selection in RegainedFocus.
    ''' </summary>
    Private mobjDivide As Object = Nothing
    Public Overrides ReadOnly Property AllowComObjectModifierStack() As Boolean
        Get
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Returns False only while waiting for the division count, the one state that expects a number
    ''' instead of a point.
    ''' </summary>
    Public Overrides ReadOnly Property IsRequestingPoint() As Boolean
        Get
            Select Case mstrComPos
                Case "D_o_number_of_points"
                    Return False
                Case Else
                    Return True
            End Select
        End Get
    End Property
    Public ReadOnly Property Icon() As System.Drawing.Bitmap Implements IComIcon.Icon
        Get
            Return My.Resources.Draw_Point
        End Get
    End Property
    Public Sub New(ByVal nMainClass As clsMain)
        MyBase.New(nMainClass, "Point", New ComActuatorArray(New ComActuator("Point", 1), New ComActuator("Pnt", 2)), "Creates a new point", "Drawing")
    End Sub
    Public Overrides Sub Start()
        marlPoints = New ArrayList()
        AvailableCommands.Clear()
        AvailableCommands.Add(New ComAvailable("diVide_object", "Divide Object", False, True))
        Prompt_("Enter point" & MainClass.FormatOfPointInput & " or " & AvailableCommands.GenerateAvailableCommandString)
        mstrComPos = "Enter_point"
    End Sub
    Public Overrides Sub ComIn(ByVal Command As String)
        Dim Pnt As New Objects.PointD()
        If mstrComPos = "D_o_number_of_points" Then
            If IsNumeric(Command) Then
                ' CInt rounds the typed value. A count of 0 or less skips the loop, yet the
                ' command still returns to point entry.
                Dim intDivideby As Integer = CInt(Command)
                For I As Integer = 0 To intDivideby - 1
                    ' Closed loops are split into count parts and open objects into count-1. So 5
                    ' points on a line call GetDivisionPoint(4, I) for I = 0 to 4, and 4 points on
                    ' a closed loop call GetDivisionPoint(4, I) for I = 0 to 3.
                    Dim p1 As New ObjPoint(MainClass, New Objects.PointObject(DirectCast(mobjDivide, Geometry.IDivideable).GetDivisionPoint(intDivideby - IIf(DirectCast(mobjDivide, Geometry.IDivideable).FormsClosedLoop, 0, 1), I)))
                    ' Division points join marlPoints, so Done's undo item and Cancel cover them
                    ' as well.
                    marlPoints.Add(p1)
                    MainClass.Objects.Add(p1)
                Next
                MainClass.RedrawGraphics()
                ' RegainedFocus cleared the options, so Divide and Done are offered again here.
                AvailableCommands.Add(New ComAvailable("diVide_object", "Divide Object", False, True))
                AvailableCommands.Add(New ComAvailable("Done", "Done", True, True))
                Prompt_("Enter point" & MainClass.FormatOfPointOrConstructorInput & " or " & AvailableCommands.GenerateAvailableCommandString)
                mstrComPos = "Enter_point"
            Else
                NotifyInvalidInput()
            End If
        Else
            If Command = "diVide_object" Then
                ' Asks for exactly one clicked object of a dividable type. The answer comes back
                ' through RegainedFocus while the state is "diVide_object".
                MainClass.RequestObjectSelect("Select object to be divided.", 1, 1, DividableTypes, False, True, ObjectSelectModes.AddClickedObject)
                mstrComPos = "diVide_object"
            Else
                ' Once points exist, the last point's location is the reference for the next
                ' entry.
                If marlPoints.Count <> 0 AndAlso ComCommon.Is2DPointOrConstructor(Command, DirectCast(marlPoints.Item(marlPoints.Count - 1), ObjPoint).Location, Pnt) Then
' The first-point branch also jumps here, so both paths create and commit the point the same way.
Add:
                    Dim p1 As New ObjPoint(MainClass, New Objects.PointObject(Pnt))
                    marlPoints.Add(p1)
                    MainClass.Objects.Add(p1)
                    MainClass.RedrawGraphics()
                ElseIf marlPoints.Count = 0 AndAlso ComCommon.Is2DPoint(Command, Pnt) Then
                    AvailableCommands.Add(New ComAvailable("Done", "Done", True, True))
                    Prompt_("Enter point" & MainClass.FormatOfPointOrConstructorInput & " or " & AvailableCommands.GenerateAvailableCommandString)
                    GoTo Add
                ElseIf Command = "Done" Then
                    If marlPoints.Count <> 0 Then
                        MainClass.UndoRedo.Add(New UndoRedo.UndoRedoItem("Create Point(s)", marlPoints, Me))
                        MainClass.IsSaved = False
                    End If
                    marlPoints = Nothing
                    Finished_()
                Else
                    NotifyInvalidInput()
                End If
            End If
        End If
    End Sub
    Public Overrides Sub Cancel()
        ' Cancel removes every point from this run from MainClass.Objects, unlike Done, which
        ' keeps them.
        MyCollections.MyCollections.ArrayListSubtract(MainClass.Objects, marlPoints)
        MainClass.RedrawGraphics()
        marlPoints = Nothing
    End Sub
    Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub
    Public Overrides Sub MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub
    Public Overrides Sub LostFocus()
    End Sub
    Public Overrides Sub RegainedFocus()
        ' Returning from the object selection reads the picked object, clears the selection and
        ' asks for the point count.
        If mstrComPos = "diVide_object" Then
            mobjDivide = MainClass.SelectedObjects(0)
            MainClass.SelectedObjects.Clear()
            MainClass.RedrawGraphics()
            AvailableCommands.Clear()
            Prompt_("Enter desired number of points")
            mstrComPos = "D_o_number_of_points"
        Else
            RePrompt()
        End If
    End Sub
    Public Sub Redo(ByVal Item As UndoRedo.UndoRedoItem) Implements UndoRedo.IUndoRedo.Redo
        MyCollections.MyCollections.ArrayListAdd(MainClass.Objects, DirectCast(Item.Data, ArrayList))
    End Sub
    Public Sub Undo(ByVal Item As UndoRedo.UndoRedoItem) Implements UndoRedo.IUndoRedo.Undo
        MyCollections.MyCollections.ArrayListSubtract(MainClass.Objects, DirectCast(Item.Data, ArrayList))
    End Sub
    ''' <summary>
    ''' ComIn casts the chosen object to Geometry.IDivideable, so each type listed here must support
    ''' that cast.
    ''' </summary>
    Private Function DividableTypes() As Type()
        Return New Type() {GetType(Objects.Line), GetType(Objects.CircleArcBase)}
    End Function
End Class
