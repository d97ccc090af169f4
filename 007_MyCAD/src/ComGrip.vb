' Edits objects by dragging their grips, the critical points that each IGrippable object exposes.
' The state in mstrComPos moves from "OS" (selecting objects) to "GS" (picking a grip) to "GP"
' (placing it), then back to "GS" for further moves until Done. While a point is being placed,
' MouseMove drags clones of the affected objects that are shown as overlays, and the real objects
' change only when the point is entered. Each real move returns a GripUndoRedo, which is collected
' in marlUndoRedo. Finish stores that list as one undo item, and Cancel reverts it in reverse
' order. MyCADGrip adds drawing and overlay dragging to a plain grip.
Option Explicit On
Imports Geometry
Imports Geometry.Objects
Imports GraphicsHandler
Imports Geometry.Functions
Imports System.Windows.Forms
Imports UndoRedo
Imports MyCollections
Imports GroupHandler
Imports General
Imports Geometry.GripEditing

<CLSCompliant(False)> Public Class ComGrip
	Inherits ComInputBase
	Implements IComIcon, IComObjectSelector, IComObjectModifier, IUndoRedo, IComObjectConstructor
	Private mstrComPos As String
	''' <summary>
	''' A copy of the selection being edited; grips are always rebuilt from it.
	''' </summary>
	Private mObjects As ArrayList
	''' <summary>
	''' One MyCADGrip for every grip of every object in mObjects, rebuilt after each move because
	''' the grip locations change.
	''' </summary>
	Private mGrips As ArrayList
	''' <summary>
	''' All grips within pick tolerance of the base point; they are moved together to the same new
	''' point.
	''' </summary>
	Private mSelectedGrips As ArrayList
	''' <summary>
	''' Clones of the owners of the selected grips, dragged as a preview while the real objects stay
	''' put.
	''' </summary>
	Private mOverlayObjects As ArrayList
	Private mBasePoint As PointD
	''' <summary>
	''' One GripUndoRedo for each grip relocation, in the order the moves were applied.
	''' </summary>
	Private marlUndoRedo As ArrayList

	Public ReadOnly Property Icon() As System.Drawing.Bitmap Implements IComIcon.Icon
		Get
			Return My.Resources.Modify_Grip
		End Get
	End Property

	Public Overrides ReadOnly Property AllowComObjectModifierStack() As Boolean
		Get
			Return False
		End Get
	End Property

	Public Overrides ReadOnly Property IsRequestingPoint() As Boolean
		Get
			Return mstrComPos = "GP"
		End Get

	End Property

	Public ReadOnly Property ObjectUnderConstruction() As Object Implements IComObjectConstructor.ObjectUnderConstruction
		Get
			' A single selected grip exposes its owner as the object under construction. For the
			' first grip of a line, a clone with its ends swapped is returned instead, e.g.
			' (0,0)-(5,0) becomes (5,0)-(0,0).
			If mstrComPos = "GP" AndAlso mSelectedGrips.Count = 1 Then
				Dim g As MyCADGrip = DirectCast(mSelectedGrips(0), MyCADGrip)
				If TypeOf g.Owner Is Objects.Line AndAlso g.Index = 0 Then
					Dim newLine As Objects.Line = CType(DirectCast(g.Owner, System.ICloneable).Clone, Objects.Line)
					Dim p As PointD = newLine.Point1
					newLine.Point1 = newLine.Point2
					newLine.Point2 = p
					Return newLine
				Else
					Return DirectCast(mSelectedGrips(0), MyCADGrip).Owner
				End If


			Else
				Return Nothing
			End If
		End Get
	End Property

	Public Sub New(ByVal MainClass As clsMain)
		MyBase.New(MainClass, "Grip", New ComActuatorArray(New ComActuator("Grip", 0)), "Edits an objects critical points", "Modification")

	End Sub

	Public Overrides Sub Start()
		' The selection finishes in RegainedFocus, which reads the selected objects while the
		' state is "OS".
		MainClass.RequestObjectSelect("Select objects.", 1, -1, Nothing, True, False, ObjectSelectModes.AddClickedObject)
		mstrComPos = "OS"
		marlUndoRedo = New ArrayList
	End Sub

	Public Overrides Sub ComIn(ByVal Command As String)
		' Done ends the command from any state.
		If Command = "Done" Then
			Finish()
		Else
			' Drops the grip overlays and returns to object selection; the checks below do not
			' match "OS", so nothing else runs.
			If Command = "Select_objects" Then
				RemoveAllOverlays()
				MainClass.RequestObjectSelect("Select objects.", -1, -1, Nothing, True, False, ObjectSelectModes.AddClickedObject)
				mstrComPos = "OS"
			End If

			If mstrComPos = "GS" Then
				Dim ptd As PointD
				If Is2DPoint(Command, ptd) Then
					mBasePoint = ptd
					' The tolerance is 10 divided by zoom, e.g. at zoom 2 every grip within 5
					' units of the point is picked.
					mSelectedGrips = ObjectsAtPoint(ptd, mGrips, 10 / MainClass.ZP.Zoom)
					' A point that hits no grip keeps the state at "GS" and waits for another
					' pick.
					If mSelectedGrips.Count = 0 Then Exit Sub

					' Each owner is cloned only once, even when several selected grips belong to
					' it.
					mOverlayObjects = GetClonedDistinctOwners(mSelectedGrips)
					For Each obj As IObj In mOverlayObjects
						obj.Info.Overlay = True
					Next
					ArrayListAdd(MainClass.OverlayObjects, mOverlayObjects)
					MainClass.GraphicsHandler.Present()

					mstrComPos = "GP"
					AvailableCommands.Clear()
					Prompt_("Specify new point for grip")
				Else
					NotifyInvalidInput()
				End If
			ElseIf mstrComPos = "GP" Then
				Dim ptd As PointD
				If Is2DPointOrConstructor(Command, mBasePoint, ptd) Then
					For Each g As MyCADGrip In mSelectedGrips
						' Relocate changes the real object and returns the record needed to undo
						' that move.
						marlUndoRedo.Add(g.Relocate(ptd, MainClass.Leniancy))
					Next

					' Must run before mGrips and mOverlayObjects are replaced, since it subtracts
					' whatever those lists hold now.
					RemoveAllOverlays()

					MainClass.ObjectSnapHandler.ClearRelativeObjects()
					' Grips are regenerated from the moved objects, so the new locations can be
					' picked.
					mGrips = GetGrips(mObjects)
					ArrayListAdd(MainClass.OverlayObjects, mGrips)

					mOverlayObjects = Nothing

					mstrComPos = "GS"
					GenerateAvailableCommands()
					MainClass.RedrawGraphics()
					Prompt_("Select grip to move or " & AvailableCommands.GenerateAvailableCommandString)
				Else
					NotifyInvalidInput()
				End If
			End If
		End If
	End Sub

	Private Sub GenerateAvailableCommands()
		AvailableCommands.Clear()
		If mstrComPos = "GS" Then
			AvailableCommands.Add(New ComAvailable("Done", "Done", True, True))
			AvailableCommands.Add(New ComAvailable("Select_objects", "Select Objects", False, True))
		End If
	End Sub

	Private Sub Finish()
		' A nonzero count converts to True; a run with no moves adds no undo item.
		If marlUndoRedo.Count Then
			MainClass.UndoRedo.Add(New UndoRedoItem("Grip Edit", marlUndoRedo, Me))
			MainClass.IsSaved = False
		End If
		
		CleanUp()
		Finished_()
	End Sub

	Public Overrides Sub Cancel()
		' Reverts every move made in this run of the command, newest first.
		DoUndo(marlUndoRedo)
		MainClass.RedrawGraphics()
		CleanUp()
	End Sub

	Private Sub CleanUp()
		RemoveAllOverlays()
		mObjects = Nothing
		mGrips = Nothing
		mOverlayObjects = Nothing
		mSelectedGrips = Nothing
		MainClass.GraphicsHandler.Present()
		marlUndoRedo = Nothing
	End Sub


	Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
		If mstrComPos = "GS" Then
			Dim p As PointD = CType(MainClass.ZP.APIn(e.Location), PointD)
			' A click on empty space returns to object selection. Otherwise the point is passed as
			' text to MainClass.ComIn and reaches the "GS" branch above.
			Dim grips As ArrayList = ObjectsAtPoint(p, mGrips, 10 / MainClass.ZP.Zoom)

			If grips.Count = 0 Then
				RemoveAllOverlays()
				MainClass.RequestObjectSelect("Select objects.", -1, -1, Nothing, True, False, ObjectSelectModes.AddClickedObject)
				mstrComPos = "OS"
			End If

			MainClass.ComIn(p.X & ", " & p.Y)
		End If
	End Sub

	Public Overrides Sub MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
		Dim p As PointD = CType(MainClass.ZP.APIn(e.Location), PointD)

		If mstrComPos = "GP" Then
			' Only the overlay clones move here; the real objects change when the point is entered
			' in ComIn.
			For Each g As MyCADGrip In mSelectedGrips
				g.RelocateOverlay(p)
			Next

			MainClass.GraphicsHandler.Present()
		End If
	End Sub

	Public Overrides Sub LostFocus()
		' Overlays are taken off while another command has focus and put back in RegainedFocus.
		RemoveAllOverlays()
		MainClass.GraphicsHandler.Present()

	End Sub
	
	Public Overrides Sub RegainedFocus()
		If mstrComPos = "OS" Then
			' An empty selection ends the command, recording any moves made so far.
			If MainClass.SelectedObjects.Count = 0 Then Finish() : Exit Sub

			mObjects = DirectCast(MainClass.SelectedObjects.Clone, ArrayList)
			' The selection is cleared so the chosen objects show their grips rather than
			' selection highlighting.
			MainClass.SelectedObjects.Clear()
			MainClass.RedrawGraphics()

			mGrips = GetGrips(mObjects)
			ArrayListAdd(MainClass.OverlayObjects, mGrips)
			MainClass.GraphicsHandler.Present()
			
			mstrComPos = "GS"
			GenerateAvailableCommands()
			Prompt_("Select grip to move or " & AvailableCommands.GenerateAvailableCommandString)

		Else
			' Restores the overlays that LostFocus removed, in whichever state the command was
			' left.
			If Not mGrips Is Nothing Then
				ArrayListAdd(MainClass.OverlayObjects, mGrips)
				MainClass.GraphicsHandler.Present()
			End If

			If Not mOverlayObjects Is Nothing Then
				ArrayListAdd(MainClass.OverlayObjects, mOverlayObjects)
				MainClass.GraphicsHandler.Present()
			End If
		End If
	End Sub


	Public Sub Redo(ByVal Item As UndoRedoItem) Implements IUndoRedo.Redo
		Dim al As ArrayList = DirectCast(Item.Data, ArrayList)
		' Redo replays the moves oldest first, while DoUndo runs newest first. A grip moved twice
		' ends at its last NewValue after redo and at its first OldValue after undo.
		For i As Integer = 0 To al.Count - 1
			Dim gur As GripUndoRedo = DirectCast(al(i), GripUndoRedo)
			gur.Owner.SetGripLocation(gur.Index, gur.NewValue, MainClass.Leniancy)
		Next
	End Sub

	Public Sub Undo(ByVal Item As UndoRedoItem) Implements IUndoRedo.Undo
		Dim al As ArrayList = DirectCast(Item.Data, ArrayList)
		DoUndo(al)
	End Sub

	Private Sub DoUndo(ByVal Items As ArrayList)
		For i As Integer = Items.Count - 1 To 0 Step -1
			Dim gur As GripUndoRedo = DirectCast(Items(i), GripUndoRedo)
			gur.Owner.SetGripLocation(gur.Index, gur.OldValue, MainClass.Leniancy)
		Next
	End Sub


	Private Function GetGrips(ByVal Objects As ArrayList) As ArrayList
		Dim ret As New ArrayList
		' Every object in the list is cast to IGrippable, so each must implement it.
		For Each g As IGrippable In Objects
			For i As Integer = 0 To g.GripCount - 1
				ret.Add(New MyCADGrip(MainClass, g.Grip(i)))
			Next
		Next
		Return ret
	End Function

	Private Function GetClonedDistinctOwners(ByVal Grips As ArrayList) As ArrayList
		Dim ores As New ArrayList
		Dim ret As New ArrayList
		For Each g As MyCADGrip In Grips
			' ores and ret are parallel lists, so the index of an owner in ores finds its clone in
			' ret.
			If Not ores.Contains(g.Owner) Then
				ores.Add(g.Owner)
				Dim og As IGrippable = DirectCast(DirectCast(g.Owner, System.ICloneable).Clone, IGrippable)
				g.OverlayOwner = og
				ret.Add(og)
			Else
				g.OverlayOwner = DirectCast(ret(ores.IndexOf(g.Owner)), IGrippable)
			End If
		Next
		Return ret
	End Function

	Private Sub RemoveAllOverlays()
		If Not mGrips Is Nothing Then ArrayListSubtract(MainClass.OverlayObjects, mGrips)
		If Not mOverlayObjects Is Nothing Then ArrayListSubtract(MainClass.OverlayObjects, mOverlayObjects)
	End Sub


End Class

<CLSCompliant(False)> Public Class MyCADGrip
	Inherits Geometry.GripEditing.Grip
	Implements IDrawable

	Private mMainClass As clsMain
	''' <summary>
	''' Set by GetClonedDistinctOwners to a clone of Owner; RelocateOverlay moves this clone instead
	''' of the real object.
	''' </summary>
	Public OverlayOwner As Geometry.IGrippable


	Public Sub New(ByVal MainClass As clsMain, ByVal Grip As Geometry.GripEditing.Grip)
		MyBase.New(Grip.Owner, Grip.Index, Grip.Location, Grip.Type)
		mMainClass = MainClass
	End Sub

	Public Sub Draw(ByVal Canvas As Graphics, Optional ByVal ZoomPan As ZoomPanHandler = Nothing) Implements IDrawable.Draw
		' A grip shows as a small square around its location.
		Dim p As PointF = ZoomPan.APOut(CType(Location, PointF))
		Using GripPen As New Pen(My.Settings.ObjectColor)
			Canvas.DrawRectangle(GripPen, p.X - 3, p.Y - 3, 6, 6)
		End Using
	End Sub

	Public Sub RelocateOverlay(ByVal NewPosition As Geometry.Objects.PointD)
		' Uses the same grip Index as the real owner, so the preview moves the matching point on
		' the clone.
		OverlayOwner.SetGripLocation(Index, NewPosition, mMainClass.Leniancy)
	End Sub


End Class
