' Asks for a fillet radius, then lets the user fillet the connected objects they select, one round
' after another, until they finish by selecting nothing. The state string mstrComPos switches
' between reading the radius in ComIn and handling the finished selection in RegainedFocus. Each
' round adds its array of FilletInfo to mUndoRedo. On finish these arrays become one undo item,
' and Cancel reverts every round through PerformUndo.
Option Explicit On
Imports GraphicsHandler
Imports Geometry.Common
Imports Geometry.ConnectedObjects
Imports Geometry.Objects
Imports UndoRedo
Imports GroupHandler
Imports General
<CLSCompliant(False)> Public Class ComFillet
	Inherits ComInputBase
	Implements IComIcon, IUndoRedo, IComObjectSelector, IComObjectModifier
	Private mstrComPos As String
	''' <summary>
	''' Kept between uses of the command, so Start can offer the last radius as the default.
	''' </summary>
	Private mdecLastRadius As Decimal = 10
	''' <summary>
	''' Each element holds one round's FilletInfo array (from fis.ToArray); an empty array has
	''' UBound -1, meaning nothing has been filleted yet.
	''' </summary>
	Private mUndoRedo() As Object = {}

	'ComPos:
	' FilletRadius - Command line, waiting for fillet radius
	' ObjectSelect - Waiting for user/command to select objects

	Public Overrides ReadOnly Property AllowComObjectModifierStack() As Boolean
		Get
			Return False
		End Get
	End Property

	Public Overrides ReadOnly Property IsRequestingPoint() As Boolean
		Get
			Return False
		End Get
	End Property

	Public ReadOnly Property [Icon]() As System.Drawing.Bitmap Implements IComIcon.Icon
		Get
			Return My.Resources.Modify_Fillet
		End Get
	End Property


	Public Sub New(ByVal MainClass As clsMain)
		MyBase.New(MainClass, "Fillet", New ComActuatorArray(New ComActuator("Fillet", 0)), "Fillets two or more connected objects", "Modification")
	End Sub

	Public Overrides Sub Start()
		' Reset so that Cancel or the final undo item never includes rounds from an earlier use of
		' the command.
		ReDim mUndoRedo(-1)
		' The previous radius is offered as an available command, so the user can accept it
		' without typing.
		AvailableCommands.Add(New ComAvailable(CStr(mdecLastRadius), CStr(mdecLastRadius), True, False))
		Prompt_("Enter fillet radius " & AvailableCommands.GenerateAvailableCommandString)
		mstrComPos = "FilletRadius"
	End Sub

	Public Overrides Sub ComIn(ByVal Command As String)
		' Input only acts while the radius is pending; during object selection, progress comes
		' through RegainedFocus instead.
		If mstrComPos = "FilletRadius" Then
			If IsNumeric(Command) Then
				mdecLastRadius = CDec(Command)
				AvailableCommands.Clear()

				ReDim mUndoRedo(-1)

				' True keeps the current selection, so objects selected before the radius was
				' entered are used in the first round.
				GetObjects(True)
			Else
				NotifyInvalidInput()
				Exit Sub
			End If
		End If
	End Sub

	Private Sub GetObjects(Optional ByVal DontClearSelected As Boolean = False)
		If Not DontClearSelected Then
			MainClass.SelectedObjects.Clear()
			MainClass.RedrawGraphics()
		End If

		MainClass.RequestObjectSelect("Select two or more connected objects or select nothing to finish.", -1, -1, Nothing, True, False, ObjectSelectModes.AddClickedObject)
		mstrComPos = "ObjectSelect"
	End Sub

	Public Overrides Sub Cancel()
		' Only rounds that produced fillets are undone; with none, the drawing is left as is.
		If Not UBound(mUndoRedo) = -1 Then
			PerformUndo(mUndoRedo)
			MainClass.SelectedObjects.Clear()
			MainClass.RedrawGraphics()
		End If
	End Sub
	
	Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
		If mstrComPos = "FilletRadius" Then
			' A click while the radius is pending accepts the last radius, then hands the same
			' click back to MainClass in the new selection state.
			MainClass.ComIn(CStr(mdecLastRadius))
			MainClass.MouseDown(Me, e)
		End If
	End Sub

	Public Overrides Sub MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
	'Do nothing
	End Sub

	Public Overrides Sub LostFocus()
	End Sub

	Public Overrides Sub RegainedFocus()
		If mstrComPos = "ObjectSelect" Then
			' Zero selected objects ends the command, one asks again, and two or more are
			' filleted.
			If MainClass.SelectedObjects.Count = 0 Then
				'No objects selected, finish
				If Not UBound(mUndoRedo) = -1 Then
					' All rounds go into one undo item, so a single undo reverts the whole
					' command.
					MainClass.IsSaved = False
					MainClass.UndoRedo.Add(New UndoRedoItem("Fillet", mUndoRedo, Me))
				End If
				mUndoRedo = Nothing
				Finished_()
			ElseIf MainClass.SelectedObjects.Count = 1 Then
				Say("At least two objects required.")
				GetObjects()
			Else

				Dim al As New ArrayList
				Dim fis As ArrayList
				' A clone is used so ConnectedObjects keeps its own list, because GetObjects later
				' clears the live selection.
				al = DirectCast(MainClass.SelectedObjects.Clone, ArrayList)
				Try
					Dim co As New ConnectedObjects(al, MainClass.Leniancy)
					fis = co.Fillet(mdecLastRadius, MainClass.Leniancy, True)

					For Each fi As FilletInfo In fis
						'Make new arc object (use MakeObj)
						fi.Arc = DirectCast(MakeObj(MainClass, fi.Arc), Arc)

						Dim g1 As IGroupable = DirectCast(fi.Object1, IGroupable)
						Dim g2 As IGroupable = DirectCast(fi.Object2, IGroupable)
						' The arc joins a group only when both filleted objects share the same
						' non-null group.
						If Not (g1.Group Is Nothing OrElse Not g1.Group Is g2.Group) Then
							'Add fillet to same group
							DirectCast(fi.Arc, IGroupable).Group = g1.Group
							g1.Group.Add(fi.Arc)
						End If

						MainClass.Objects.Add(fi.Arc)
					Next

					Say(al.Count & " fillet operations performed.")

					' A nonzero count converts to True, so rounds without fillets leave no undo
					' entry.
					If fis.Count Then
						ReDim Preserve mUndoRedo(UBound(mUndoRedo) + 1)
						mUndoRedo(UBound(mUndoRedo)) = fis.ToArray
						MainClass.RedrawGraphics()
					End If
				Catch ex As Exception
					Say("Error: " & ex.Message)
				End Try
				' The next round clears the selection before asking again.
				GetObjects()
			End If
		End If
	End Sub

	Public Sub Redo(ByVal Item As UndoRedoItem) Implements IUndoRedo.Redo
		' Item.Data is the mUndoRedo array, and each of its elements is one round's FilletInfo
		' array.
		Dim ary As Array = DirectCast(Item.Data, Array)
		For Each a As Array In ary
			For Each fi As FilletInfo In a
				MainClass.Objects.Add(fi.Arc)
				ConnectedObjects.RedoFilletOperation(fi)

				Dim g1 As IGroupable = DirectCast(fi.Object1, IGroupable)
				Dim g2 As IGroupable = DirectCast(fi.Object2, IGroupable)
				If Not (g1.Group Is Nothing OrElse Not g1.Group Is g2.Group) Then
					'Add arc to common group
					g1.Group.Add(fi.Arc)
				End If

			Next
		Next

		MainClass.RedrawGraphics()
	End Sub

	Public Sub Undo(ByVal Item As UndoRedoItem) Implements IUndoRedo.Undo
		PerformUndo(DirectCast(Item.Data, Object()))

		MainClass.RedrawGraphics()
	End Sub

	Private Sub PerformUndo(ByVal UndoRedo() As Object)

		For Each a As Array In UndoRedo
			For Each fi As FilletInfo In a
				MainClass.Objects.Remove(fi.Arc)
				ConnectedObjects.UndoFilletOperation(fi)
				Dim g1 As IGroupable = DirectCast(fi.Object1, IGroupable)
				Dim g2 As IGroupable = DirectCast(fi.Object2, IGroupable)
				If Not (g1.Group Is Nothing OrElse Not g1.Group Is g2.Group) Then
					g1.Group.Remove(fi.Arc)
				End If
			Next
		Next

	End Sub

End Class
