' Builds lines or circles tangent to objects the user picks. It works as a small state machine
' keyed on the step name in mstrComPos. Start asks for the object type, and ComIn parses radius or
' point input before routing to LineComIn or CircleComIn. Object picking is handed to the main
' class, and RegainedFocus reads the pick back and re-enters the handler. Computed solutions
' appear as half-transparent overlays; clicks in MouseDown mark them in a bit mask, and "Done"
' adds the chosen ones to the drawing and records one undo item that Undo and Redo replay.
Imports Geometry.Functions, Geometry.Objects

<CLSCompliant(False)> _
Public Class ComByTangent

	Inherits ComInputBase

	Implements UndoRedo.IUndoRedo, IComObjectSelector

	''' <summary>
	''' Step name driving the state machine. A "Line" or "Circle" prefix routes input, a "*Radius"
	''' or "*P1" suffix makes ComIn parse the input first, and an "*OS" suffix means the command is
	''' waiting on an object selection.
	''' </summary>
	Private mstrComPos As String

	Private mblnIsRequestingPoint As Boolean = False

	''' <summary>
	''' Candidate solutions, Nothing when none are pending; after SelectSolutions each entry is the
	''' MakeObj result carrying its own preview pen.
	''' </summary>
	Private mObjects() As Object

	''' <summary>
	''' Bit mask of chosen solutions using bit index+1, so solution 0 is 2 and solution 2 is 8; bit
	''' 0 is unused.
	''' </summary>
	Private mintSelectedSolutions As Integer = 0

	Private mPoint1 As PointD

	Private mObject1 As Object, mObject2 As Object

	''' <summary>
	''' Offered as the default at the next radius prompt, so a repeated radius needs no typing.
	''' </summary>
	Private mdecLastRadius As Decimal = 20

	Public Overrides ReadOnly Property AllowComObjectModifierStack() As Boolean
		Get
			Return False
		End Get
	End Property

	Public Overrides ReadOnly Property IsRequestingPoint() As Boolean
		Get
			Return mblnIsRequestingPoint
		End Get
	End Property

	Public Sub New(ByVal MainClass As clsMain)
		MyBase.New(MainClass, "By Tangent", _
		 New ComActuatorArray( _
		  New ComActuator("BT", 1) _
		 ), _
		 "Creates an object tangent to other specified objects", "Drawing")
	End Sub

	Public Shared Function LineByPointTangentType() As String
		Return "Point_tangent"
	End Function

	Public Shared Function CircleByTangentTangentRadiusType() As String
		Return "Tangent_tangent_radius"
	End Function

	Public Overrides Sub Start()
		AvailableCommands.Clear()

		AvailableCommands.Add(New ComAvailable("Line", "Line", False, True))
		AvailableCommands.Add(New ComAvailable("Circle", "Circle", False, True))

		Prompt_("Enter type of object to create " & _
		 AvailableCommands.GenerateAvailableCommandString)

		mstrComPos = "ObjectType"
	End Sub

	Public Overrides Sub ComIn(ByVal Command As String)
		Dim tptNewPoint As PointD

		' On valid input the step is renamed, e.g. "CircleTTR_Radius" becomes "CircleTTR_RDone",
		' so the dispatch below still matches "Circle*" and CircleComIn performs the calculation.
		If mstrComPos Like "*Radius" Then
			If IsNumeric(Command) Then
				' Implicit String to Decimal conversion, which IsNumeric has already vetted.
				mdecLastRadius = Command
				mstrComPos = Replace(mstrComPos, "Radius", "RDone")

				AvailableCommands.Clear()
			Else
				NotifyInvalidInput()
				Exit Sub
			End If
		ElseIf mstrComPos Like "*P1" Then
			If Is2DPoint(Command, tptNewPoint) Then
				' The step stays "LinePT_P1", so LineComIn next asks for the tangent object.
				mPoint1 = tptNewPoint
				mblnIsRequestingPoint = False
			Else
				NotifyInvalidInput()
				Exit Sub
			End If
		End If

		If mstrComPos = "ObjectType" Then
			If Command = "Line" Then
				AvailableCommands.Clear()
				AvailableCommands.Add(New ComAvailable(LineByPointTangentType, "Point, Tangent", False, True))
				PromptForTangentType()

				mstrComPos = "LineType"
			ElseIf Command = "Circle" Then
				AvailableCommands.Clear()
				AvailableCommands.Add(New ComAvailable(CircleByTangentTangentRadiusType, "Tangent, Tangent, Radius", False, True))
				PromptForTangentType()

				mstrComPos = "CircleType"
			Else
				NotifyInvalidInput()
			End If
		ElseIf mstrComPos Like "Line*" Then
			LineComIn(Command)
		ElseIf mstrComPos Like "Circle*" Then
			CircleComIn(Command)
		ElseIf mstrComPos = "SelectSolutions" Then
			SelectSolutionsComIn(Command)
		Else
			NotifyInvalidInput()
		End If
	End Sub

	Private Sub PromptForTangentType()
		Prompt_("Enter tangent type " & _
		 AvailableCommands.GenerateAvailableCommandString)
	End Sub

	''' <summary>
	''' Line path: tangent type, then a point, then one tangent object, then the solution choice.
	''' </summary>
	Private Sub LineComIn(ByVal Command As String)
		If mstrComPos = "LineType" Then
			If Command = LineByPointTangentType() Then
				Prompt_("Enter point" & MainClass.FormatOfPointInput)
				mblnIsRequestingPoint = True
				mstrComPos = "LinePT_P1"
			Else
				NotifyInvalidInput()
				Exit Sub
			End If

			AvailableCommands.Clear()
		ElseIf mstrComPos Like "LinePT*" Then
			If mstrComPos = "LinePT_P1" Then
				' Exactly one object is requested; RegainedFocus stores it in mObject1 and calls
				' back here with an empty command.
				MainClass.RequestObjectSelect("Select tangent object.", _
				 1, 1, TangentObjectTypes(False), , , ObjectSelectModes.AddClickedObject)

				mstrComPos = "LinePT_O1_OS"
			ElseIf mstrComPos = "LinePT_O1_OS" Then
				' TangentObjectTypes(False) limits this selection to CircleArcBase; an arc is
				' taken as its whole circle.
				If TypeOf (mObject1) Is CircleArcBase Then
					mObjects = Geometry.Objects.Line.ByPointCircle(mPoint1, mObject1)

					SelectSolutions()
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' Circle path: tangent type, two tangent objects each picked through the main class, then a
	''' radius, then the solution choice.
	''' </summary>
	Private Sub CircleComIn(ByVal Command As String)
		If mstrComPos = "CircleType" Then
			If Command = CircleByTangentTangentRadiusType() Then
				MainClass.RequestObjectSelect("Select first tangent object.", _
				 1, 1, TangentObjectTypes, , , ObjectSelectModes.AddClickedObject)

				mstrComPos = "CircleTTR_O1_OS"
			Else
				NotifyInvalidInput()
				Exit Sub
			End If

			AvailableCommands.Clear()
		ElseIf mstrComPos Like "CircleTTR*" Then
			If mstrComPos = "CircleTTR_O1_OS" Then
				MainClass.RequestObjectSelect("Select second tangent object.", _
				 1, 1, TangentObjectTypes, , , ObjectSelectModes.AddClickedObject)

				mstrComPos = "CircleTTR_O2_OS"
			ElseIf mstrComPos = "CircleTTR_O2_OS" Then
				' Setting a "Radius" step makes ComIn treat the next input as a number and rename
				' the step to "CircleTTR_RDone".
				mstrComPos = "CircleTTR_Radius"
				GetRadius()
			ElseIf mstrComPos = "CircleTTR_RDone" Then
				mObjects = Circle.ByTangentTangentRadius(mObject1, mObject2, _
				 mdecLastRadius, MainClass.Leniancy, False)

				SelectSolutions()
			End If
		End If
	End Sub

	Private Sub GetRadius()
		' Lists the last radius as an available command so it can be picked instead of typed.
		AvailableCommands.Add(New ComAvailable(mdecLastRadius, mdecLastRadius))

		Prompt_("Enter radius " & AvailableCommands.GenerateAvailableCommandString)
	End Sub

	Private Sub SelectSolutions()
		Dim lngCount As Integer

		' Nothing marks a failed calculation and an empty array marks no solutions; both end the
		' command without previews.
		If mObjects Is Nothing Then
			Say("Could not calculate tangents.")

			Finished_()
		ElseIf UBound(mObjects) = -1 Then
			Say("No possible solutions.")
			mObjects = Nothing

			Finished_()
		Else
			Say(UBound(mObjects) + 1 & " possible solutions.")

			Dim cpnPen As New Pen( _
			 My.Settings.ObjectColor, My.Settings.ObjectLineWidth)
			' Alpha 128 marks an unselected preview; SetObjectAlpha raises a picked one to 255.
			cpnPen.Color = Color.FromArgb(128, cpnPen.Color.R, cpnPen.Color.G, cpnPen.Color.B)

			For lngCount = 0 To UBound(mObjects)
				mObjects(lngCount) = MakeObj(MainClass, mObjects(lngCount))
				' Each solution gets its own clone so its alpha can change alone; the clones are
				' disposed in SelectSolutionsComIn or Cancel.
				mObjects(lngCount).Info.CustomPen = cpnPen.Clone

				MainClass.OverlayObjects.Add(mObjects(lngCount))
			Next
			cpnPen.Dispose()

			MainClass.GraphicsHandler.Present()

			mintSelectedSolutions = 0

			AvailableCommands.Add(New ComAvailable("Done", "Done"))
			Prompt_("Select solution (shift-click for multiple) or " & _
			 AvailableCommands.GenerateAvailableCommandString)

			mstrComPos = "SelectSolutions"
		End If
	End Sub

	Private Sub SelectSolutionsComIn(ByVal Command As String)
		Dim colObjectsCreated As ArrayList
		Dim lngCount As Integer

		If Command = "Done" Then
			colObjectsCreated = New ArrayList

			For lngCount = 0 To UBound(mObjects)
				Dim cpnPreview As Pen = mObjects(lngCount).Info.CustomPen
				' With a mask of 10 (2+8), solutions 0 and 2 are added and every other one is only
				' removed from the overlay.
				If mintSelectedSolutions And (2 ^ (lngCount + 1)) Then
					' The pen is cleared so the committed object draws in the normal style; the
					' preview pen itself is disposed after the overlay removal.
					mObjects(lngCount).Info.CustomPen = Nothing
					MainClass.Objects.Add(mObjects(lngCount))

					colObjectsCreated.Add(mObjects(lngCount))
				End If

				MainClass.OverlayObjects.Remove(mObjects(lngCount))
				If Not (cpnPreview Is Nothing) Then cpnPreview.Dispose()
			Next

			mObjects = Nothing

			' With mObjects already Nothing, Cancel only clears the stored point and tangent
			' objects.
			Cancel()

			Say(colObjectsCreated.Count & " object(s) created.")

			' An undo item is recorded only when at least one object was created.
			If colObjectsCreated.Count Then
				MainClass.IsSaved = False

				MainClass.UndoRedo.Add(New UndoRedo.UndoRedoItem( _
				 "Create Object(s) by Tangent", colObjectsCreated, Me))
			End If

			MainClass.RedrawGraphics()

			Finished_()
		Else
			NotifyInvalidInput()
		End If
	End Sub

	''' <summary>
	''' Works only while preview pens exist, i.e. between SelectSolutions and the commit or cancel.
	''' </summary>
	Private Sub SetObjectAlpha( _
	 ByVal ObjectIndex As Integer, ByVal Alpha As Integer)
		Dim cpnColor As Color

		cpnColor = mObjects(ObjectIndex).Info.CustomPen.Color
		cpnColor = Color.FromArgb(Alpha, _
		 cpnColor.R, cpnColor.G, cpnColor.B)
		mObjects(ObjectIndex).Info.CustomPen.Color = cpnColor
	End Sub

	''' <summary>
	''' LostFocus takes the previews off the overlay before their pens are disposed.
	''' </summary>
	Public Overrides Sub Cancel()
		LostFocus()

		If Not (mObjects Is Nothing) Then
			For Each objPreview As Object In mObjects
				If Not (objPreview.Info.CustomPen Is Nothing) Then objPreview.Info.CustomPen.Dispose()
			Next
		End If
		mObjects = Nothing
		mPoint1 = Nothing
		mObject1 = Nothing
		mObject2 = Nothing
	End Sub

	Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
		Dim tptClicked As PointD
		Dim colObjects As ArrayList, objSolution As Object
		Dim lngSolutionIndex As Integer
		Dim lngCount As Integer, lngSelectedCount As Integer

		If mstrComPos = "SelectSolutions" Then
			tptClicked = MainClass.ZP.APIn(e.Location)

			colObjects = New ArrayList
			colObjects.AddRange(mObjects)
			' A 6-unit screen tolerance is converted to drawing units; at zoom 2 it becomes 3.
			objSolution = ObjectAtPoint(tptClicked, colObjects, 6 / MainClass.ZP.Zoom)

			If objSolution Is Nothing Then
				Say("No solution at that point.")
			Else
				lngSolutionIndex = Array.IndexOf(mObjects, objSolution)

				' Clicking an already selected solution deselects it with Shift held, or otherwise
				' finishes with the current selection.
				If mintSelectedSolutions And (2 ^ (lngSolutionIndex + 1)) Then
					If Control.ModifierKeys And Keys.Shift Then
						mintSelectedSolutions -= (2 ^ (lngSolutionIndex + 1))

						SetObjectAlpha(lngSolutionIndex, 128)
					Else
						' The "Done" path sets mObjects to Nothing, which the check below guards
						' against.
						MainClass.ComIn("Done")
					End If
				Else
					mintSelectedSolutions += (2 ^ (lngSolutionIndex + 1))

					SetObjectAlpha(lngSolutionIndex, 255)

					' Not inverts the modifier flags bitwise, so the test is nonzero only when
					' Shift is not held and a plain click commits at once.
					If (Not (Control.ModifierKeys) And Keys.Shift) Then
						MainClass.ComIn("Done")
					End If
				End If

				If Not (mObjects Is Nothing) Then
					lngSelectedCount = 0
					For lngCount = 0 To UBound(mObjects)
						If mintSelectedSolutions And (2 ^ (lngCount + 1)) Then
							lngSelectedCount += 1
						End If
					Next

					Say(lngSelectedCount & " solution(s) selected.")

					MainClass.GraphicsHandler.Present()
				End If
			End If
		End If
	End Sub

	Public Overrides Sub MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)

	End Sub

	''' <summary>
	''' The previews are removed but mObjects is kept so RegainedFocus can show them again.
	''' </summary>
	Public Overrides Sub LostFocus()
		Dim lngCount As Integer

		If Not (mObjects Is Nothing) Then
			For lngCount = 0 To UBound(mObjects)
				MainClass.OverlayObjects.Remove(mObjects(lngCount))
			Next
			MainClass.GraphicsHandler.Present()
		End If
	End Sub

	Public Overrides Sub RegainedFocus()
		Dim lngCount As Integer

		' An "*OS" step means focus came back from object selection, and the first selected object
		' becomes the tangent object for that step.
		If mstrComPos Like "*OS" Then
			'waiting for object select
			If mstrComPos Like "*O1*" Then
				mObject1 = MainClass.SelectedObjects(0)
			ElseIf mstrComPos Like "*O2*" Then
				mObject2 = MainClass.SelectedObjects(0)
			Else
				Exit Sub
			End If

			MainClass.SelectedObjects.Clear()
			MainClass.RedrawGraphics()

			' Re-entering with an empty command moves the handler past the "_OS" step it is
			' waiting on.
			If mstrComPos Like "Line*OS" Then
				LineComIn("")
			ElseIf mstrComPos Like "Circle*OS" Then
				CircleComIn("")
			End If
		Else
			'waiting for select solutions
			RePrompt()

			'overlay solutions
			If Not (mObjects Is Nothing) Then
				For lngCount = 0 To UBound(mObjects)
					MainClass.OverlayObjects.Add(mObjects(lngCount))
				Next

				MainClass.GraphicsHandler.Present()
			End If
		End If
	End Sub

	''' <summary>
	''' Re-adds the objects stored in the undo item by SelectSolutionsComIn.
	''' </summary>
	Public Sub Redo( _
	 ByVal Item As UndoRedo.UndoRedoItem) Implements UndoRedo.IUndoRedo.Redo
		Dim colObjectsCreated As ArrayList
		Dim lngCount As Integer

		colObjectsCreated = Item.Data

		For lngCount = 0 To colObjectsCreated.Count - 1
			MainClass.Objects.Add(colObjectsCreated(lngCount))
		Next
	End Sub

	''' <summary>
	''' Removes the same objects the matching Redo adds.
	''' </summary>
	Public Sub Undo( _
	 ByVal Item As UndoRedo.UndoRedoItem) Implements UndoRedo.IUndoRedo.Undo
		Dim colObjectsCreated As ArrayList

		Dim lngCount As Integer

		colObjectsCreated = Item.Data

		For lngCount = 0 To colObjectsCreated.Count - 1
			MainClass.Objects.Remove(colObjectsCreated(lngCount))
		Next
	End Sub

	''' <summary>
	''' CircleArcBase is always at index 0, and Line is added at index 1 only when IncludeLine is
	''' True.
	''' </summary>
	Private Function TangentObjectTypes( _
	 Optional ByVal IncludeLine As Boolean = True) As Type()
		Dim typReturn As Type()

		ReDim typReturn(IIf( _
		  IncludeLine, 1, 0))

		typReturn(0) = GetType(CircleArcBase)
		If IncludeLine Then typReturn(1) = GetType(Line)

		Return typReturn
	End Function

End Class
