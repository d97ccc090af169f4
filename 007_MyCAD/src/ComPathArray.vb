' Copies a set of objects along a line or arc path, placing one copy per division point, and can
' erase the sources. A state string drives the steps. Start asks for objects ("OS"); RegainedFocus
' stores them and asks for a reference point ("RP"). ComIn takes the point and asks for a path
' ("PO"); RegainedFocus stores the path and asks for a count ("DOC"). ComIn then builds the copies
' and asks whether to erase ("ESO"). The final answer records one undo item holding the sources,
' the copies and a flag, which Redo and Undo read back by index.
Imports Geometry
Imports Geometry.Objects
Imports UndoRedo
Imports MyCollections

<CLSCompliant(False)> Public Class ComPathArray
    Inherits ComInputBase
    Implements IComIcon, IUndoRedo, IComObjectSelector, IComObjectModifier

#Region "Main Command Body"

    Sub New(ByVal MainClass As clsMain)
        MyBase.New(MainClass, "Path Array", New ComActuatorArray(New ComActuator() {New ComActuator("PathArray", 7), New ComActuator("PaA", 8)}), "Arrays objects along a path", "Modification")
    End Sub

#End Region

#Region "Functionality"

    ''' <summary>
    ''' Source objects captured from the first selection. Later selections overwrite
    ''' MainClass.SelectedObjects, so this snapshot is what gets copied.
    ''' </summary>
    Private marlObjects As ArrayList = Nothing
    ''' <summary>
    ''' Point on the sources that is moved onto each division point of the path.
    ''' </summary>
    Private mpntRef As PointD
    Private mPathObject As IDivideable = Nothing
    ''' <summary>
    ''' Copies placed into the drawing. They are non-Nothing only from the count step until
    ''' finishing, which tells Cancel whether to remove them.
    ''' </summary>
    Private marlAdded As ArrayList = Nothing
    Private mstrComPos As String = ""

    Public Overrides Sub Start()
        MainClass.RequestObjectSelect("Select objects to array.", 1, -1, Nothing, True, False, ObjectSelectModes.AddClickedObject)
        mstrComPos = "OS"
    End Sub

    Public Overrides Sub ComIn(ByVal Command As String)
        Dim intDiv As Integer
        Dim lngNum As Integer
        Dim pntCalc As PointD
        Dim blnErase As Boolean
        Dim objItem() As Object

        If mstrComPos = "RP" Then
            If Is2DPoint(Command, mpntRef) Then
                ' Requests exactly one object, limited to the types from DividableTypes, so the
                ' cast to IDivideable in RegainedFocus holds.
                MainClass.RequestObjectSelect("Select path object.", 1, 1, DividableTypes(), False, True, ObjectSelectModes.AddClickedObject)
                mstrComPos = "PO"
            Else
                NotifyInvalidInput()
            End If
        ElseIf mstrComPos = "DOC" Then
            If IsNumeric(Command) Then
                ' CInt rounds a fractional entry. A count of zero or less skips the loop and still
                ' moves on to the erase prompt with no copies.
                lngNum = CInt(Command)
                marlAdded = New ArrayList
                For intDiv = 0 To lngNum - 1
                    ' An open path is split into one fewer division than the count, so indices 0
                    ' to n-1 reach both ends; a closed loop uses n divisions. For 5 copies a line
                    ' gets 4 divisions and a circle gets 5, with indices 0 through 4 in both
                    ' cases.
                    pntCalc = mPathObject.GetDivisionPoint(lngNum - IIf(mPathObject.FormsClosedLoop, 0, 1), intDiv)

                    ' Each copy is displaced by the vector from the reference point to the
                    ' division point.
                    ArrayListAdd(marlAdded, CopyObjects(pntCalc - mpntRef, marlObjects))
                Next
                ArrayListAdd(MainClass.Objects, marlAdded)
                MainClass.RedrawGraphics()
                Say("Path array performed.")

                AvailableCommands.Add(New ComAvailable("Y", "Yes", True, True))
                AvailableCommands.Add(New ComAvailable("N", "No", False, True))
                Prompt_("Erase source object(s)? " & AvailableCommands.GenerateAvailableCommandString)
                mstrComPos = "ESO"
            Else
                NotifyInvalidInput()
            End If
        ElseIf mstrComPos = "ESO" Then
            ' "Y" stores False and removes the sources below; "N" stores True and keeps them. Redo
            ' and Undo test the stored value the same way.
            If Command = "Y" Then
                blnErase = False
            ElseIf Command = "N" Then
                blnErase = True
            Else
                NotifyInvalidInput()
                ' Leaves the state at "ESO", so the question is asked again.
                Exit Sub
            End If
            AvailableCommands.Clear()

            If blnErase = False Then
                ArrayListSubtract(MainClass.Objects, marlObjects)
                MainClass.RedrawGraphics()
            End If

            MainClass.IsSaved = False

            ' Layout of the undo data: index 0 holds the sources, 1 the copies and 2 the flag.
            ' Redo and Undo depend on this order.
            ReDim objItem(2)
            objItem(0) = marlObjects
            objItem(1) = marlAdded
            objItem(2) = blnErase
            MainClass.UndoRedo.Add(New UndoRedoItem("Path Array", objItem, Me))

            marlObjects = Nothing
            marlAdded = Nothing
            mPathObject = Nothing

            Finished_()
        End If
    End Sub

    Public Overrides Sub Cancel()
        ' Only the erase prompt adds the Y/N choices, so only then are they cleared.
        If mstrComPos = "ESO" Then AvailableCommands.Clear()
        marlObjects = Nothing
        ' Copies exist only once a count was entered, so cancelling at the erase prompt takes them
        ' back out of the drawing.
        If marlAdded IsNot Nothing Then
            ArrayListSubtract(MainClass.Objects, marlAdded)
            MainClass.RedrawGraphics()
            marlAdded = Nothing
        End If
        mPathObject = Nothing
    End Sub

#End Region

#Region "Mouse Events"

    Public Overrides Sub MouseDown(ByVal e As MouseEventArgs)

    End Sub

    Public Overrides Sub MouseMove(ByVal e As MouseEventArgs)

    End Sub

#End Region

#Region "Focus Related"

    Public Overrides ReadOnly Property AllowComObjectModifierStack() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property IsRequestingPoint() As Boolean
        Get
            ' Only the reference-point step takes a point. The other steps take selections, a
            ' number or a choice.
            Return mstrComPos = "RP"
        End Get
    End Property

    Public Overrides Sub LostFocus()

    End Sub

    Public Overrides Sub RegainedFocus()
        If mstrComPos = "OS" Then
            marlObjects = DirectCast(MainClass.SelectedObjects.Clone, ArrayList)
            MainClass.SelectedObjects.Clear()
            MainClass.RedrawGraphics()
            Prompt_("Enter reference point for array" & MainClass.FormatOfPointInput)
            mstrComPos = "RP"
        ElseIf mstrComPos = "PO" Then
            ' The selection was limited to one dividable object, so index 0 is the path.
            mPathObject = DirectCast(MainClass.SelectedObjects(0), IDivideable)
            MainClass.SelectedObjects.Clear()
            MainClass.RedrawGraphics()
            Prompt_("Enter desired number of objects")
            mstrComPos = "DOC"
        Else
            RePrompt()
        End If
    End Sub

#End Region

#Region "IComIcon"

    Public ReadOnly Property Icon() As Bitmap Implements IComIcon.Icon
        Get
            Return My.Resources.Modify_Path_Array
        End Get
    End Property

#End Region

#Region "IUndoRedo"

    Public Sub Redo(ByVal Item As UndoRedoItem) Implements IUndoRedo.Redo
        Dim objItem(2) As Object

        objItem = DirectCast(Item.Data, Object())

        ' Adds the copies back and, when the flag is False, removes the sources again.
        ArrayListAdd(MainClass.Objects, DirectCast(objItem(1), ArrayList))

        If CBool(objItem(2)) = False Then
            ArrayListSubtract(MainClass.Objects, DirectCast(objItem(0), ArrayList))
        End If
    End Sub

    Public Sub Undo(ByVal Item As UndoRedoItem) Implements IUndoRedo.Undo
        Dim objItem(2) As Object

        objItem = DirectCast(Item.Data, Object())

        ' Reverses the order of Redo: the copies come out, then the sources go back when they had
        ' been erased.
        ArrayListSubtract(MainClass.Objects, DirectCast(objItem(1), ArrayList))

        If CBool(objItem(2)) = False Then
            ArrayListAdd(MainClass.Objects, DirectCast(objItem(0), ArrayList))
        End If
    End Sub

#End Region

#Region "Helper Functions"

    ''' <summary>
    ''' Types accepted as a path. Both must implement IDivideable for the cast in RegainedFocus to
    ''' succeed.
    ''' </summary>
    Private Function DividableTypes() As Type()
        Return New Type() {GetType(Line), GetType(CircleArcBase)}
    End Function

#End Region

End Class
