' Draws a regular polygon as a group of separate lines, stepping mstrComPos through SideCount,
' Center, Radius and optionally SideLength as ComIn receives each input. Once the center is known,
' a dotted preview circle and one preview ObjLine per side sit in MainClass.OverlayObjects, and
' MouseMove reshapes them in place. A radius, a point or a side length turns the preview into real
' objects in MainClass.Objects, groups them and records an undo item holding the line array.
' LostFocus, RegainedFocus and Cancel hide, restore or drop the preview, keyed on whether mLines
' is Nothing.
Imports Geometry.Objects
Imports Geometry.Functions

''' <summary>Creates lines in the shape of a polygon.</summary>
<CLSCompliant(False)> _
Public Class ComPolygon : Inherits ComInputBase : Implements IComIcon, UndoRedo.IUndoRedo, IComInfoProvider

#Region " Events "
    Public Event ProvideInfo(ByVal Info As String) Implements IComInfoProvider.ProvideInfo
#End Region

#Region " Variables "
    ''' <summary>
    ''' Dotted guide circle whose Center and Radius feed LinesFromPolygon; it also carries the
    ''' chosen radius between inputs.
    ''' </summary>
    Private mPreviewCircle As ObjCircle = Nothing
    ''' <summary>
    ''' Preview lines, one per side; Nothing means no preview exists, which Cancel, LostFocus,
    ''' RegainedFocus and MouseMove all test.
    ''' </summary>
    Private mLines() As ObjLine = Nothing
    Private mstrComPos As String

    ''' <summary>
    ''' Kept between runs, so Start offers the previous count as the default and a center typed
    ''' straight away reuses it.
    ''' </summary>
    Private mintLastSideCount As Integer = 5
    ''' <summary>
    ''' False puts the corners on the circle; True puts the circle inside the polygon, as the
    ''' side-length formulas in MouseMove show.
    ''' </summary>
    Private mblnCircumscribed As Boolean
#End Region

#Region " Properties "
    Public Overrides ReadOnly Property AllowComObjectModifierStack() As Boolean
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property Icon() As Bitmap Implements IComIcon.Icon
        Get
            Return My.Resources.Draw_Polygon
        End Get
    End Property

    Public Overrides ReadOnly Property IsRequestingPoint() As Boolean
        Get
            Return mstrComPos <> "SideLength"
        End Get
    End Property
#End Region

#Region " Subs/Functions "
    Public Sub New(ByVal nMainClass As clsMain)
        MyBase.New(nMainClass, "Polygon", New ComActuatorArray(New ComActuator("Polygon", 3), New ComActuator("PGon", 4)), "Creates lines in the shape of a polygon", "Drawing")
    End Sub

    Public Overrides Sub Start()
        AvailableCommands.Clear()
        AvailableCommands.Add(New ComAvailable(mintLastSideCount, mintLastSideCount, True, False))
        Prompt_("Enter number of sides or center of polgygon" & MainClass.FormatOfPointInput & " " & AvailableCommands.GenerateAvailableCommandString)
        mstrComPos = "SideCount"
        ' Circumscribed mode does not carry over between runs, unlike the side count.
        mblnCircumscribed = False
    End Sub

    Public Overrides Sub ComIn(ByVal Command As String)
        Dim Point As PointD
        If mstrComPos = "SideCount" Then          '****************************************
            'Enter number of sides
            If IsNumeric(Command) AndAlso Not Is2DPoint(Command, Point) Then
                If CInt(Command) < 3 Then Say("Minimum number of sides is 3.") : Exit Sub
                mintLastSideCount = Command
                AvailableCommands.Clear()
                Prompt_("Enter center point of polygon" & MainClass.FormatOfPointInput)
                mstrComPos = "Center"
            Else
                ' Jumps into the center branch with Point already parsed, skipping the Center
                ' prompt.
                If Is2DPoint(Command, Point) Then GoTo CenterPtOk1
                NotifyInvalidInput()
            End If
        ElseIf mstrComPos = "Center" Then         '*********************************************
            'Enter center of polygon
            If Is2DPoint(Command, Point) Then
CenterPtOk1:
                ' A radius of 0.1 keeps the preview visible until MouseMove sets a real radius.
                mPreviewCircle = New ObjCircle(MainClass)
                mPreviewCircle.Radius = 0.1
                mPreviewCircle.Info.CustomPen = New Pen(My.Settings.ObjectColor, 1)
                Dim DashValues() As Single = {1.0F, 5.0F}
                mPreviewCircle.Info.CustomPen.DashPattern = DashValues
                mPreviewCircle.Center = Point
                MainClass.OverlayObjects.Add(mPreviewCircle)

                ' One slot per side, e.g. 5 sides gives indices 0 to 4; the mode toggles and the
                ' final step reuse this size.
                ReDim mLines(mintLastSideCount - 1)
                Dim PolyLines(mintLastSideCount - 1) As Line, I As Integer
' Re-entry for the Circumscribed/Inscribed toggles; the preview circle stays in the overlay while
' the lines are rebuilt.
ReGetPoly2:
                PolyLines = LinesFromPolygon(mPreviewCircle, mintLastSideCount, mblnCircumscribed)
                For I = 0 To UBound(mLines)
                    mLines(I) = New ObjLine(MainClass, PolyLines(I))
                    MainClass.OverlayObjects.Add(mLines(I))
                Next
                MainClass.GraphicsHandler.Present()
                AvailableCommands.Clear()
                ' Only the opposite mode is offered, so the keyword toggles back and forth.
                If Not mblnCircumscribed Then
                    AvailableCommands.Add(New ComAvailable("Circumscribed", "Circumscribed", True, True))
                Else
                    AvailableCommands.Add(New ComAvailable("Inscribed", "Inscribed", True, True))
                End If
                AvailableCommands.Add(New ComAvailable("side_Length", "Side Length", False, True))
                Prompt_("Enter radius of " & IIf(mblnCircumscribed, "inscribing", "circumscribing") & " circle or a point on it's circumference" & MainClass.FormatOfPointOrConstructorInput & " or " & AvailableCommands.GenerateAvailableCommandString)
                mstrComPos = "Radius"
            Else
                NotifyInvalidInput()
            End If
        ElseIf mstrComPos = "Radius" Then         '***************************************
            'Enter radius (circular) / circumscribed or inscribed
            If Command = "Circumscribed" Then
                mblnCircumscribed = True
                ' The old preview lines must leave the overlay before ReGetPoly2 adds fresh ones,
                ' or both sets would be drawn.
                RemoveLines(MainClass.OverlayObjects)
                If My.Settings.ShowComInfo Then RaiseEvent ProvideInfo("")
                GoTo ReGetPoly2
            ElseIf Command = "Inscribed" Then
                mblnCircumscribed = False
                RemoveLines(MainClass.OverlayObjects)
                If My.Settings.ShowComInfo Then RaiseEvent ProvideInfo("")
                GoTo ReGetPoly2
            ElseIf Command = "side_Length" Then
                AvailableCommands.Clear()
                ' Takes the preview out of the overlay; in SideLength state RegainedFocus and
                ' MouseMove leave it out.
                LostFocus()
                If My.Settings.ShowComInfo Then RaiseEvent ProvideInfo("")
                Prompt_("Enter length of one of the polygon's sides")
                mstrComPos = "SideLength"
            ElseIf Is2DPointOrConstructor(Command, mPreviewCircle.Center, Point) Then
                mPreviewCircle.Radius = LineLen(mPreviewCircle.Center, Point)
                RemoveLines(MainClass.OverlayObjects)

                MainClass.OverlayObjects.Remove(mPreviewCircle)
                Dim PolyLines() As Line, I As Integer
' Shared finish for point, numeric-radius and side-length input; each route sets
' mPreviewCircle.Radius and clears the overlay before jumping here.
ReGetPoly:
                ReDim PolyLines(mintLastSideCount - 1)
                PolyLines = LinesFromPolygon(mPreviewCircle, mintLastSideCount, mblnCircumscribed)
                MainClass.SelectedObjects.Clear()
                Dim NewGroup As New GroupHandler.Group
                For I = 0 To UBound(PolyLines)
                    ' mLines, sized at the center step, is refilled with the real objects.
                    mLines(I) = CType(MakeObj(MainClass, PolyLines(I)), ObjLine)
                    NewGroup.Add(mLines(I))
                    MainClass.Objects.Add(mLines(I))
                Next
                GroupHandler.GroupHandler.GroupObjects(mLines)
                MainClass.RedrawGraphics()
                MainClass.IsSaved = False
                Say(UBound(mLines) + 1 & " lines created in 1 group.")
                ' The undo item keeps this array; clearing mLines below only drops this field's
                ' reference.
                MainClass.UndoRedo.Add(New UndoRedo.UndoRedoItem("Create Polygon Lines", mLines, Me))
                mPreviewCircle = Nothing
                mLines = Nothing
                Finished_()
            ElseIf IsNumeric(Command) Then
                mPreviewCircle.Radius = CDec(Command)
                LostFocus()
                GoTo ReGetPoly
            Else
                NotifyInvalidInput()
            End If
        ElseIf mstrComPos = "SideLength" Then     '***************************************
            'Enter side length
            If IsNumeric(Command) Then
                ' Side length to corner radius: r = s / (2 sin(pi/n)); 6 sides of length 10 give
                ' sin(pi/6) = 0.5 and r = 10. Inscribed mode is forced to match that radius.
                mPreviewCircle.Radius = CDec(CDec(Command) / 2 / Math.Sin(Math.PI / mintLastSideCount))
                mblnCircumscribed = False
                GoTo ReGetPoly
            Else : NotifyInvalidInput()
            End If
        End If
    End Sub

    Private Sub RemoveLines(ByVal ArrayList As ArrayList)
        Dim I As Integer
        For I = 0 To UBound(mLines)
            ArrayList.Remove(mLines(I))
        Next
    End Sub
    Private Sub AddLines(ByVal ArrayList As ArrayList)
        Dim I As Integer
        For I = 0 To UBound(mLines)
            ArrayList.Add(mLines(I))
        Next
    End Sub

    ''' <summary>
    ''' Tears down only once a preview exists, i.e. after the center was given.
    ''' </summary>
    Public Overrides Sub Cancel()
        If mLines Is Nothing = False Then
            LostFocus()
            mLines = Nothing
            mPreviewCircle = Nothing
        End If
    End Sub

    Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub

    Public Overrides Sub MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        With MainClass.ZP
            Dim PreviewPoint As New PointD(e.X, e.Y)
            Dim Point As PointD = .APIn(PreviewPoint)
            ' Only while a live preview exists and the radius is still being picked.
            If (mLines IsNot Nothing) AndAlso (mstrComPos <> "SideLength") Then
                mPreviewCircle.Radius = LineLen(mPreviewCircle.Center, Point)

                Dim NewPolyLines(mintLastSideCount - 1) As Line, I As Integer
                NewPolyLines = LinesFromPolygon(mPreviewCircle, mintLastSideCount, mblnCircumscribed)
                ' Endpoints change on the existing ObjLine objects, so the overlay needs no
                ' re-adding.
                For I = 0 To UBound(mLines)
                    mLines(I).Point1 = NewPolyLines(I).Point1
                    mLines(I).Point2 = NewPolyLines(I).Point2
                Next
                MainClass.GraphicsHandler.Present()
                If My.Settings.ShowComInfo Then
                    Dim sideLen As Decimal
                    If Not mblnCircumscribed Then
                        ' Corners on the circle: side = 2r sin(pi/n); r = 10 with 4 sides gives
                        ' about 14.14.
                        sideLen = mPreviewCircle.Radius * Math.Sin(Math.PI / mintLastSideCount) * 2
                    Else
                        ' Circle inside: side = 2r sin(pi/n)/cos(pi/n) = 2r tan(pi/n); r = 10 with
                        ' 4 sides gives 20.
                        sideLen = mPreviewCircle.Radius / Math.Cos(Math.PI / mintLastSideCount) * Math.Sin(Math.PI / mintLastSideCount) * 2
                    End If
                    RaiseEvent ProvideInfo("Radius=" & Math.Round(mPreviewCircle.Radius, 2) & vbNewLine & "Side Length=" & Math.Round(sideLen, 2))
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Hides the preview without discarding it, so RegainedFocus can restore it.
    ''' </summary>
    Public Overrides Sub LostFocus()
        If mLines Is Nothing = False Then
            RemoveLines(MainClass.OverlayObjects)
            MainClass.OverlayObjects.Remove(mPreviewCircle)
            MainClass.GraphicsHandler.Present()
        End If
    End Sub

    Public Overrides Sub RegainedFocus()
        RePrompt()
        ' In SideLength state the preview was removed on purpose and stays hidden.
        If (mLines Is Nothing = False) AndAlso (mstrComPos <> "SideLength") Then
            AddLines(MainClass.OverlayObjects)
            MainClass.OverlayObjects.Add(mPreviewCircle)
            MainClass.GraphicsHandler.Present()
        End If
    End Sub

    ''' <summary>
    ''' mLines is borrowed only to reuse AddLines on MainClass.Objects, then reset so Cancel and
    ''' LostFocus see no preview.
    ''' </summary>
    Public Overloads Sub Redo(ByVal Item As UndoRedo.UndoRedoItem) Implements UndoRedo.IUndoRedo.Redo
        mLines = Item.Data
        AddLines(MainClass.Objects)
        mLines = Nothing
    End Sub
    Public Overloads Sub Undo(ByVal Item As UndoRedo.UndoRedoItem) Implements UndoRedo.IUndoRedo.Undo
        mLines = Item.Data
        RemoveLines(MainClass.Objects)
        mLines = Nothing
    End Sub
#End Region

End Class
