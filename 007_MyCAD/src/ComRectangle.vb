' Draws a rectangle as four grouped lines from two opposite corners, using mstrComPos states P1
' and P2. After the first corner, four preview ObjLines sit in MainClass.OverlayObjects and
' MouseMove reshapes them in place; the second corner replaces them with real objects in
' MainClass.Objects, groups them and records an undo item holding the line array. The preview is
' tracked by mstrComPos being "P2" rather than by mLines being Nothing.
Imports Geometry.Objects
Imports Geometry.Functions

''' <summary>Creates lines in the shape of a rectangle.</summary>
<CLSCompliant(False)> _
Public Class ComRectangle : Inherits ComInputBase : Implements IComIcon, UndoRedo.IUndoRedo, IComInfoProvider

#Region " Events "
    Public Event ProvideInfo(ByVal Info As String) Implements IComInfoProvider.ProvideInfo
#End Region

#Region " Variables "
    Private mpnt1 As PointD
    ''' <summary>
    ''' Four lines when in use; RemoveLines and AddLines index 0 to 3 without checking the length.
    ''' </summary>
    Private mLines(3) As ObjLine
    Private mstrComPos As String
#End Region

#Region " Properties "
    Public Overrides ReadOnly Property AllowComObjectModifierStack() As Boolean
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property Icon() As Bitmap Implements IComIcon.Icon
        Get
            Return My.Resources.Draw_Rectangle
        End Get
    End Property

    Public Overrides ReadOnly Property IsRequestingPoint() As Boolean
        Get
            Return True
        End Get
    End Property
#End Region

#Region " Subs/Functions "
    Public Sub New(ByVal nMainClass As clsMain)
        MyBase.New(nMainClass, "Rectangle", New ComActuatorArray(New ComActuator("Rectangle", 3)), "Creates four lines in the shape of a rectangle", "Drawing")
        ' Starts as Nothing; ComIn allocates the array at the first corner.
        mLines = Nothing
    End Sub

    Public Overrides Sub Start()
        Prompt_("Enter first corner of rectangle" & MainClass.FormatOfPointInput)
        mstrComPos = "P1"
    End Sub

    Public Overrides Sub ComIn(ByVal Command As String)
        Dim Point As PointD
        If mstrComPos = "P1" Then       '*********************************
            'Enter first corner
            If Is2DPoint(Command, Point) Then
                mpnt1 = Point
                ' A fresh array each run, because the previous one was handed to the undo item.
                ReDim mLines(3)
                Dim Lines(3) As Line, I As Integer
                ' A 0.1 by 0.1 rectangle gives a visible preview before the mouse moves.
                Lines = LinesFromRectangle(mpnt1, 0.1, 0.1)
                For I = 0 To 3
                    mLines(I) = New ObjLine(MainClass, Lines(I))
                    MainClass.OverlayObjects.Add(mLines(I))
                Next
                Prompt_("Enter diagonally opposite corner of rectangle" & MainClass.FormatOfPointOrConstructorInput)
                mstrComPos = "P2"
            Else
                NotifyInvalidInput()
            End If
        ElseIf mstrComPos = "P2" Then   '*********************************
            'Enter opposite corner
            If Is2DPointOrConstructor(Command, mpnt1, Point) Then
                ' Preview lines leave the overlay before mLines is refilled with the real objects.
                RemoveLines(MainClass.OverlayObjects)
                Dim Lines(3) As Line, I As Integer
                ' Width and height are signed offsets from the first corner, so the second corner
                ' may lie on any side; (10,10) then (4,13) gives width -6 and height 3.
                Lines = LinesFromRectangle(mpnt1, Point.X - mpnt1.X, Point.Y - mpnt1.Y)
                MainClass.SelectedObjects.Clear()
                For I = 0 To 3
                    mLines(I) = CType(MakeObj(MainClass, Lines(I)), ObjLine)
                    MainClass.Objects.Add(mLines(I))
                Next
                ' Grouping makes the four lines select and move as one unit.
                GroupHandler.GroupHandler.GroupObjects(mLines)
                MainClass.RedrawGraphics()
                MainClass.IsSaved = False
                Say("4 lines created in 1 group.")
                MainClass.UndoRedo.Add(New UndoRedo.UndoRedoItem("Create Rectangle Lines", mLines, Me))
                ' Only the field is cleared; the undo item still holds the array.
                mLines = Nothing
                Finished_()
            Else
                NotifyInvalidInput()
            End If
        End If
    End Sub

    Private Sub RemoveLines(ByVal ArrayList As ArrayList)
        For I As Integer = 0 To 3
            ArrayList.Remove(mLines(I))
        Next
    End Sub
    Private Sub AddLines(ByVal ArrayList As ArrayList)
        For I As Integer = 0 To 3
            ArrayList.Add(mLines(I))
        Next
    End Sub

    Public Overrides Sub Cancel()
        ' Only in P2 is there a preview to remove.
        If mstrComPos = "P2" Then   '*********************************
            LostFocus()
            mLines = Nothing
        End If
    End Sub

    Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub

    Public Overrides Sub MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        With MainClass.ZP
            Dim PreviewPoint As New PointD(e.X, e.Y)
            Dim Point As PointD = .APIn(PreviewPoint)
            If mstrComPos = "P2" Then
                Dim Lines(3) As Line, I As Integer
                Lines = LinesFromRectangle(mpnt1, Point.X - mpnt1.X, Point.Y - mpnt1.Y)
                For I = 0 To 3
                    mLines(I).Point1 = Lines(I).Point1
                    mLines(I).Point2 = Lines(I).Point2
                Next
                MainClass.GraphicsHandler.Present()
                ' Abs of the rounded offsets drops the sign, so the example above reads Width=6,
                ' Height=3.
                If My.Settings.ShowComInfo Then RaiseEvent ProvideInfo("Width=" & Math.Abs(Math.Round(Point.X - mpnt1.X, 2)) & vbNewLine & "Height=" & Math.Abs(Math.Round(Point.Y - mpnt1.Y, 2)))
            End If
        End With
    End Sub

    Public Overrides Sub LostFocus()
        If mstrComPos = "P2" Then
            RemoveLines(MainClass.OverlayObjects)
            MainClass.GraphicsHandler.Present()
        End If
    End Sub

    Public Overrides Sub RegainedFocus()
        RePrompt()
        ' Restores the preview that LostFocus took out of the overlay.
        If mstrComPos = "P2" Then
            AddLines(MainClass.OverlayObjects)
            MainClass.GraphicsHandler.Present()
        End If
    End Sub

    ''' <summary>
    ''' mLines is borrowed to reuse AddLines on MainClass.Objects, then reset; Undo mirrors this
    ''' with RemoveLines.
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
