Imports Geometry.Objects
Imports Geometry.Intersections
Imports System.Drawing

Public Module Functions

#Region "Parsing Functions"

	''' <summary>
	''' Parses text of the form "x,y" (a space may follow the comma) into Point.
	''' </summary>
	''' <returns>False, leaving Point as it was, if the text is no such point.</returns>
	Public Function Is2DPoint(ByVal Text As String, ByRef Point As PointD) As Boolean
		Dim Coordinates() As String = Split(Text, ",")
		If UBound(Coordinates) <> 1 Then Return False
		If Not (IsNumeric(Coordinates(0)) And IsNumeric(Coordinates(1))) Then Return False
		Point = New PointD(CDec(Coordinates(0)), CDec(Coordinates(1)))
		Return True
	End Function

#End Region

#Region "Comparison Functions"

	''' <summary>
	''' Returns whether two numerics are equal within a given leniancy.
	''' </summary>
	''' <param name="Value1">The first point to test.</param>
	''' <param name="Value2">The second point to test.</param>
	''' <param name="Leniancy">Leniancy for the function - variations less than or equal to this will be considered equal.</param>
	Public Function AE(ByVal Value1 As Decimal, ByVal Value2 As Decimal, ByVal Leniancy As Decimal) As Boolean
		' The test is inclusive, so a leniancy of 0 means exact equality.
		Return Math.Abs(Value1 - Value2) <= Leniancy
	End Function

	''' <summary>
	''' Returns whether two points are equal within a given leniancy.
	''' </summary>
	''' <param name="Point1">The first point to test.</param>
	''' <param name="Point2">The second point to test.</param>
	''' <param name="Leniancy">Leniancy for the function - points less than or equal to this distance will be considered equal.</param>
	Public Function AE(ByVal Point1 As PointD, ByVal Point2 As PointD, ByVal Leniancy As Decimal) As Boolean
		' Points count as equal by straight-line distance, not by separate X and Y tolerances.
		Return LineLen(Point1, Point2) <= Leniancy
	End Function

#End Region

#Region "Length/Gradient Functions"

	''' <summary>
	''' Returns the distance between the two specified points.
	''' </summary>
	Public Function LineLen(ByVal p1 As PointD, ByVal p2 As PointD) As Decimal
		' This is calculated in Double and then converted to Decimal, so it carries Double
		' precision. (0,0) to (3,4) gives 5.
		Return CDec((Math.Sqrt(Math.Pow(p1.X - p2.X, 2) + Math.Pow(p1.Y - p2.Y, 2))))
	End Function

	''' <summary>
	''' Returns the distance between the two specified points.
	''' </summary>
	Public Function LineLen(ByVal p1 As Point, ByVal p2 As Point) As Decimal
		Return CDec((Math.Sqrt(Math.Pow(p1.X - p2.X, 2) + Math.Pow(p1.Y - p2.Y, 2))))
	End Function


	''' <summary>
	''' Returns the gradient of the specified line.
	''' </summary>
	''' <param name="p1">The first point on the line.</param>
	''' <param name="p2">The second point on the line.</param>
	Public Function Gradient(ByVal p1 As PointD, ByVal p2 As PointD) As Decimal
		' For a vertical line (equal X), Decimal division throws DivideByZeroException instead of
		' returning infinity.
		Return (p2.Y - p1.Y) / (p2.X - p1.X)
	End Function

#End Region

#Region "Minnish/Maxmish Functions"

	''' <summary>
	''' Checks whether the given point is outside the current minimum and maximum points.
	''' </summary>
	''' <param name="Point">The point to be tested.</param>
	''' <param name="MinPoint">The current minimum point (which will be adjusted if necessary)</param>
	''' <param name="MaxPoint">The current maximum point (which will be adjusted if necessary)</param>
	''' <param name="RadiusAroundPoint">If set, the extent to check [Point] +/- this value.</param>
	Public Sub CheckPointMinMax(ByVal Point As PointD, ByRef MinPoint As PointD, ByRef MaxPoint As PointD, Optional ByVal RadiusAroundPoint As Decimal = Nothing)
		' For some speed optimisation in time-critical situations, written out with separate ifs.
		' Yes, it is a lot less pretty, but it needs to be fast.
		If Point.X - RadiusAroundPoint < MinPoint.X Then MinPoint.X = Point.X - RadiusAroundPoint
		' Bounds only ever widen, so MinPoint and MaxPoint must be seeded from a real point. A
		' radius of 0 tests the point alone. Point (5,5) with radius 1 against max (4,4) makes max
		' (6,6).
		If Point.Y - RadiusAroundPoint < MinPoint.Y Then MinPoint.Y = Point.Y - RadiusAroundPoint
		If Point.X + RadiusAroundPoint > MaxPoint.X Then MaxPoint.X = Point.X + RadiusAroundPoint
		If Point.Y + RadiusAroundPoint > MaxPoint.Y Then MaxPoint.Y = Point.Y + RadiusAroundPoint
	End Sub

	''' <summary>
	''' Checks whether the given point is outside the current minimum and maximum points.
	''' </summary>
	''' <param name="Point">The point to be tested.</param>
	''' <param name="MinX">The current minimum X (which will be adjusted if necessary)</param>
	''' <param name="MinY">The current minimum Y (which will be adjusted if necessary)</param>
	''' <param name="MaxX">The current maximum X (which will be adjusted if necessary)</param>
	''' <param name="MaxY">The current maximum Y (which will be adjusted if necessary)</param>
	''' <param name="RadiusAroundPoint">If set, the extent to check [Point] +/- this value.</param>
	Public Sub CheckPointMinMax(ByVal Point As PointD, ByRef MinX As Decimal, ByRef MinY As Decimal, ByRef MaxX As Decimal, ByRef MaxY As Decimal, Optional ByVal RadiusAroundPoint As Decimal = Nothing)
		' For some speed optimisation in time-critical situations, written out with separate ifs.
		' Yes, it is a lot less pretty, but it needs to be fast.
		If Point.X - RadiusAroundPoint < MinX Then MinX = Point.X - RadiusAroundPoint
		' The bounds only ever widen, so the callers must seed them. Radius 0 tests just the
		' point.
		If Point.Y - RadiusAroundPoint < MinY Then MinY = Point.Y - RadiusAroundPoint
		If Point.X + RadiusAroundPoint > MaxX Then MaxX = Point.X + RadiusAroundPoint
		If Point.Y + RadiusAroundPoint > MaxY Then MaxY = Point.Y + RadiusAroundPoint
	End Sub

#End Region

	''' <summary>
	''' Returns the smallest rectangle that will contain all given points.
	''' </summary>
	Public Function GetBoundingRectangle(ByVal ParamArray Points() As PointD) As RectangleF
		Dim minx, miny, maxx, maxy As Decimal
		For pointnumber As Integer = 0 To UBound(Points)
			' The first point seeds the bounds, since CheckPointMinMax only widens them. With no
			' points the loop never runs and the result is a zero rectangle at the origin.
			If pointnumber = 0 Then
				minx = Points(0).X
				miny = Points(0).Y
				maxx = Points(0).X
				maxy = Points(0).Y
			Else
				CheckPointMinMax(Points(pointnumber), minx, miny, maxx, maxy)
			End If
		Next
		' For example, (1,2) and (4,7) give X 1, Y 2, width 3, height 5, converted to Single.
		Return New RectangleF(CSng(minx), CSng(miny), CSng(maxx - minx), CSng(maxy - miny))
	End Function

	''' <summary>
	''' Returns the smallest rectangle that will contain all the objects given.
	''' </summary>
	Public Function GetBoundingRectangle(ByVal Objects As ArrayList) As RectangleF
		Dim result As RectangleF

		Dim objectnumber As Integer = 0
		For Each b As IBoundingRectangle In Objects
			' The first rectangle seeds the result. A union with an empty RectangleF would pull
			' the origin into the bounds. An empty list returns an all-zero rectangle.
			If objectnumber = 0 Then
				result = b.BoundingRectangle
			Else
				result = RectangleF.Union(result, b.BoundingRectangle)
			End If
			objectnumber += 1
		Next

		Return result
	End Function

#Region "ObjectAt/ObjectsAt Point(s) Functions"

	''' <summary>
	''' Returns a nullable for the Nearest objects at the given point (either the 'point' class or null)
	''' </summary>
	''' <param name="Point">The point being tested.</param>
	''' <param name="Objects">The arraylist of objects from which to find objects which are touching the Point.</param>
	''' <param name="Vicinity">If set, the leniancy of the point.</param>
	''' <param name="Types">If set, only objects with types from this array will be taken automatically.</param>
	''' <returns>An object if one is found. If not, nothing.</returns>
	Public Function ObjectAtPoint(ByVal Point As PointD, ByVal Objects As ArrayList, Optional ByVal Vicinity As Decimal = -1, Optional ByVal Types() As Type = Nothing) As Object
		Dim result As Decimal = Vicinity
		Dim gresult As Object = Nothing
		Dim distance As Decimal
		For Each i As INearestPointTo In Objects

			' The type filter is applied before the distance, so skipped objects never become the
			' nearest.
			If Not Types Is Nothing AndAlso Not General.General.IsOrInheritsType(i, Types) Then Continue For

			distance = LineLen(Point, i.NearestPointTo(Point))
			' Vicinity -1 means no limit, but only until the first candidate is taken. Because the
			' test is <=, a tie goes to the later object in the list.
			If result = -1 OrElse distance <= result Then
				result = distance
				gresult = i
			End If

		Next

		Return gresult
	End Function

	''' <summary>
	''' Returns the nearest object to the given point.
	''' </summary>
	''' <param name="Point">The point from which to find the nearest object.</param>
	''' <param name="Objects">The arraylist of objects from which to find the nearest object.</param>
	''' <returns>An object if one is found. If not, nothing.</returns>
	Public Function NearestObjectTo(ByVal Point As PointD, ByVal Objects As ArrayList) As Object
		' -1 removes the distance limit, so any non-empty list gives an object.
		Return ObjectAtPoint(Point, Objects, -1)
	End Function

	''' <summary>
	''' Checks an arraylist of objects for objects with a point within the given vicinity.
	''' </summary>
	''' <param name="Point">The point to check.</param>
	''' <param name="Objects">The arraylist of objects to check.</param>
	''' <param name="Vicinity">The distance within which one of the object's points have to be within of [Point] to return an object.</param>
	''' <returns>An arraylist of objects meeting these criteria within [Objects].</returns>
	Public Function ObjectsAtPoint(ByVal Point As PointD, ByVal Objects As ArrayList, ByVal Vicinity As Decimal) As ArrayList
		Dim result As New ArrayList
		For Each i As INearestPointTo In Objects
			' Every object within Vicinity (inclusive) is returned in list order, not just the
			' nearest.
			If LineLen(Point, i.NearestPointTo(Point)) <= Vicinity Then result.Add(i)
		Next
		Return result
	End Function

#End Region

#Region "Objects Within Shape"

	''' <summary>
	''' Gets an arraylist of all objects within the given rectangle.
	''' </summary>
	Public Function ObjectsWithinRectangle(ByVal Rectangle As RectangleF, ByVal Objects As ArrayList, Optional ByVal ReturnTrueEvenIfOnlyContainsPart As Boolean = False, Optional ByVal Types() As System.Type = Nothing, Optional ByVal Leniancy As Decimal = Nothing) As ArrayList
		Dim result As New ArrayList
		For Each i As IRectangleContains In Objects
			If i.RectangleContains(Rectangle, ReturnTrueEvenIfOnlyContainsPart, Leniancy) Then
				' RectangleContains is called on every element before the type filter, so every
				' element must implement IRectangleContains.
				If Not Types Is Nothing AndAlso Not General.General.IsOrInheritsType(i, Types) Then Continue For
				result.Add(i)
			End If
		Next
		Return result
	End Function

#End Region

#Region "Move/Rotate/Scale/Mirror Functions"
#Region "Move Functions"

	''' <summary>
	''' Moves the objects given by [Shift] from their current location.
	''' </summary>
	Public Sub MoveObjects(ByVal Shift As PointD, ByVal Objects As ArrayList)
		For Each i As IMoveRotateScaleMirror In Objects
			' Objects are changed in place, and every element must implement
			' IMoveRotateScaleMirror.
			i.Move(Shift)
		Next
	End Sub

#End Region

#Region "Rotate Functions"

	''' <summary>
	''' Rotates the objects given about [Center] by [Angle].
	''' </summary>
	Public Sub RotateObjects(ByVal Center As PointD, ByVal Angle As Angle, ByVal Objects As ArrayList)
		For Each i As IMoveRotateScaleMirror In Objects
			i.Rotate(Center, Angle)
		Next
	End Sub

#End Region

#Region "Scale Functions"

	''' <summary>
	''' Scales the objects given by [Factor] from [Center].
	''' </summary>
	Public Sub ScaleObjects(ByVal Center As PointD, ByVal Factor As Decimal, ByVal Objects As ArrayList, Optional ByVal DistributeMode As Boolean = False)
		For Each i As IMoveRotateScaleMirror In Objects
			i.Scale(Center, Factor, DistributeMode)
		Next
	End Sub

#End Region

#Region "Mirror Functions"

	''' <summary>
	''' Mirrors the given objects about the given line.
	''' </summary>
	''' <param name="Line">The line to mirror the objects about.</param>
	''' <param name="Objects">The arraylist of objects to mirror.</param>
	Public Sub MirrorObjects(ByVal Line As Line, ByVal Objects As ArrayList)
		For Each i As IMoveRotateScaleMirror In Objects
			i.Mirror(Line)
		Next
	End Sub

#End Region
#End Region

	''' <summary>
	''' Creates copies of each of the given objects.
	''' </summary>
	''' <param name="Objects">The objects to copy.</param>
	''' <returns>An array of objects which don't require to be converted to their original type to be accessed.</returns>
	Public Function CopyObjects(ByVal Objects As ArrayList) As ArrayList
		Dim result As New ArrayList

		Dim copyable As ICloneable
		For Each copyable In Objects
			' Every element must implement ICloneable. Copies are in the same order as the input.
			result.Add(copyable.Clone)
		Next

		Return result
	End Function

	''' <summary>
	''' Creates copies of each of the given objects at the given shift.
	''' </summary>
	''' <param name="Shift">The relative position to copy the objects to.</param>
	''' <param name="Objects">The objects to copy.</param>
	''' <returns>An arraylist of the new objects.</returns>
	Public Function CopyObjects(ByVal Shift As PointD, ByVal Objects As ArrayList) As ArrayList
		Dim result As New ArrayList

		Dim move As IMoveRotateScaleMirror
		Dim copyable As ICloneable
		For Each copyable In Objects
			' Only the clone is moved, the originals stay where they are. Each clone must
			' implement IMoveRotateScaleMirror.
			move = copyable.Clone
			move.Move(Shift)
			result.Add(move)
		Next

		Return result
	End Function

	''' <summary>
	''' Returns an array of line objects which make up the outline of a rectangle.
	''' </summary>
	''' <param name="TopLeft">The point which will become the top-left of the rectangle.</param>
	''' <param name="Width">The width of the rectangle.</param>
	''' <param name="Height">The height of the rectangle.</param>
	''' <returns>A new array of four line objects.</returns>
	Public Function LinesFromRectangle(ByVal TopLeft As PointD, ByVal Width As Decimal, ByVal Height As Decimal) As Line()
		Dim Result(3) As Line
		Result(0) = New Line(TopLeft, Angle.D(0, False), Width, True)
		Result(1) = New Line(TopLeft, Angle.D(90, False), Height, True)
		' The last two edges start at the far ends of the first two, so the corners meet without
		' being recomputed.
		Result(2) = New Line(Result(0).Point2, Angle.D(90, False), Height, True)
		Result(3) = New Line(Result(1).Point2, Angle.D(0, False), Width, True)
		Return Result
	End Function

	''' <summary>
	''' Converts a circle in to an array of lines which make up a regular polygon around it.
	''' </summary>
	''' <param name="Circle">The circle to polygonise.</param>
	''' <param name="Sides">The number of sides in the resultant polygon.</param>
	''' <returns>An array of lines which make up the polygon.</returns>
	Public Function LinesFromPolygon(ByVal Circle As Circle, ByVal Sides As Integer, Optional ByVal Circumscribed As Boolean = Nothing) As Line()
		Dim radius As Decimal = Circle.Radius
		' Circumscribed divides the radius by cos(π/Sides), so the edges touch the circle instead
		' of the vertices. Four sides of radius 1 give about 1.414. The default of False puts the
		' vertices on the circle.
		If Circumscribed Then radius = CDec(radius / Math.Cos(Math.PI / Sides))
		Dim result(Sides - 1) As Line
		Dim anglejump As Angle = Angle.D(360, False) / Sides
		' Every line starts at the angle the previous one ended on. After Sides steps of
		' 360/Sides, the last line ends exactly where the first began.
		Dim curangle As Angle = Angle.D(90, False) + anglejump
		For i As Integer = 0 To UBound(result)
			result(i) = New Line
			result(i).Point1 = PointD.ByStartAngleLength(Circle.Center, curangle, radius)
			curangle += anglejump
			result(i).Point2 = PointD.ByStartAngleLength(Circle.Center, curangle, radius)
		Next
		Return result
	End Function

	''' <summary>
	''' Removes duplicate points from a Points-type TypedArrayList.
	''' </summary>
	''' <param name="Points">The array of points to remove the duplicate points from.</param>
	Public Sub RemoveDuplicatePoints(ByVal Points As MyCollections.TypedArrayList(Of PointD), Optional ByVal Leniancy As Decimal = Nothing)
		' Removal is deferred until all pairs are compared, so indexes stay valid during the
		' loops.
		Dim toremove As New MyCollections.TypedArrayList(Of PointD) 'to avoid index stuff up
		Dim marked As New System.Collections.Generic.List(Of Integer)
		For pointnumber1 As Integer = 0 To Points.Count - 2
			For pointnumber2 As Integer = pointnumber1 + 1 To Points.Count - 1
				' Points already marked are still compared, so a chain A~B~C drops both B and C
				' even if A and C lie farther apart than Leniancy. The first point of each group
				' is kept.
				If AE(Points.Item(pointnumber1), Points.Item(pointnumber2), Leniancy) AndAlso Not marked.Contains(pointnumber2) Then
					marked.Add(pointnumber2)
					toremove.Add(Points.Item(pointnumber2))
				End If
			Next
		Next
		For pointnumber As Integer = 0 To toremove.Count - 1
			Points.Remove(toremove(pointnumber))
		Next
	End Sub

	''' <summary>
	''' Returns an array of objects which result from the breaking of the given object 'o' at point 'p'.
	''' </summary>
	''' <param name="ObjectToSplit">The object which needs to be split.</param>
	''' <param name="Point">The point at which to split the object.</param>
	''' <returns>An object array with two elements; either can be nothing if the object cannot be split in half with the given point (for instance a line or circle).</returns>
	Public Function SplitObject(ByVal ObjectToSplit As Object, ByVal Point As PointD, Optional ByVal Leniancy As Decimal = Nothing) As Object()
		' Declarations / Initialisations
		Dim Result(1) As Object
		Dim a As Arc
		Dim sa As Angle
		Dim c As Circle
		' Body
		If TypeOf ObjectToSplit Is Line Then
			' A split at an endpoint would leave a zero-length piece. That case, or a point off
			' the line, returns Nothing instead of a two-element array, so callers must check
			' before indexing.
			If AE(Point, DirectCast(ObjectToSplit, Line).Point1, Leniancy) OrElse _
				AE(Point, DirectCast(ObjectToSplit, Line).Point2, Leniancy) OrElse _
				Not DirectCast(ObjectToSplit, Line).IntersectsPoint(Point, Leniancy) Then Return Nothing
			Result(0) = New Line(DirectCast(ObjectToSplit, Line).Point1, Point, True)
			Result(1) = New Line(Point, DirectCast(ObjectToSplit, Line).Point2, True)
		ElseIf TypeOf ObjectToSplit Is Arc Then
			a = DirectCast(ObjectToSplit, Arc)
			If AE(Point, a.StartPoint, Leniancy) OrElse _
				AE(Point, a.EndPoint, Leniancy) OrElse _
				Not DirectCast(ObjectToSplit, Arc).IntersectsPoint(Point, Leniancy) Then Return Nothing
			' The split angle is taken from the centre to Point. The first arc keeps the original
			' start and the second keeps the original end.
			Result(0) = New Arc(a.Center, a.Radius, a.StartAngle, Angle.BetweenPoints(a.Center, Point, True))
			Result(1) = New Arc(a.Center, a.Radius, Angle.BetweenPoints(a.Center, Point, True), a.EndAngle)
		ElseIf TypeOf ObjectToSplit Is Circle Then
			c = DirectCast(ObjectToSplit, Circle)
			' The circle is not tested against Point, only its angle from the centre is used. The
			' result is a single arc that starts and ends at that angle.
			sa = Angle.BetweenPoints(c.Center, Point, True)
			Result(0) = New Arc(c.Center, c.Radius, sa, sa)
			Result(1) = Nothing
		Else
			' Types other than Line, Arc and Circle return Nothing.
			Return Nothing
		End If
		Return Result
	End Function

	''' <summary>
	''' Accepts an ArrayList of objects, and optionally some arraylists to store <em>added</em> objects (not in input array, appearing in final array) and <em>removed</em> objects (in input array, not appearing in final array), and joins all possible joins until there are no available joins.
	''' </summary>
	''' <param name="ObjectsToJoin">An arraylist of objects to join.</param>
	''' <param name="AddedObjects">If set, a reference-type arraylist which will contain objects which were added through this process. Automatically initialised as null. <em>Note that this also acts as a condition, as null objects are not added; joins which result in a null object are not permitted.</em></param>
	''' <param name="RemovedObjects">If set, a reference-type arraylist which will contain objects which were removed through this process. Automatically initialised as null.</param>
	''' <param name="Leniancy">If set, the value within which two points will be assumed to be the same.</param>
	''' <returns>The finished array of new objects.</returns>
	Public Function JoinObjects(ByVal ObjectsToJoin As ArrayList, Optional ByRef AddedObjects As ArrayList = Nothing, Optional ByRef RemovedObjects As ArrayList = Nothing, Optional ByVal Leniancy As Decimal = 0, Optional ByVal OnJoin As JoinObjectsOnJoin = Nothing) As ArrayList
		' These are ByRef, so a caller that passes nothing gets the new lists back. Existing lists
		' are appended to, not cleared.
		If AddedObjects Is Nothing Then AddedObjects = New ArrayList
		If RemovedObjects Is Nothing Then RemovedObjects = New ArrayList
		Dim Join As Object
		Dim JoinLines As Line = Nothing, JoinArcs As Arc = Nothing

		Join = Nothing
		Dim result As New ArrayList
		' ArrayList.Clone is a shallow copy. ObjectsToJoin keeps its order and members, but its
		' elements are shared with the result.
		result = ObjectsToJoin.Clone

Begin:
		' Every pair is tested, but only Line with Line and Arc with Arc can join. A Line next to
		' an Arc is never merged.
		For i As Integer = 0 To result.Count - 2
			For j As Integer = i + 1 To result.Count - 1
				If TypeOf result(i) Is Line AndAlso TypeOf result(j) Is Line Then
					JoinLines = TryJoinLines(result(i), result(j), Leniancy)
					If Not JoinLines Is Nothing Then Join = JoinLines
				ElseIf TypeOf result(i) Is Arc AndAlso TypeOf result(j) Is Arc Then
					JoinArcs = TryJoinArcs(result(i), result(j), Leniancy)
					If Not JoinArcs Is Nothing Then
						If JoinArcs.IsCircle Then
							Join = New Circle(JoinArcs.Center, JoinArcs.Radius)
						Else
							Join = JoinArcs
						End If
					End If
				End If
				If Join Is Nothing Then Continue For
				' Result is passed ByRef, so OnJoin can replace the object that gets stored.
				If Not OnJoin Is Nothing Then OnJoin(result(i), result(j), Join)
				PerformJoin(result(i), result(j), Join, result, AddedObjects, RemovedObjects)
				' Join is assigned only when a join succeeds. Clearing it here stops a leftover
				' value from joining the next pair tested.
				Join = Nothing
				' The join has just added one item and removed two, so the indexes are no longer
				' valid. Scanning restarts from the start and ends only after a full pass finds
				' nothing to join.
				GoTo Begin
			Next

		Next

		Return result
	End Function

	''' <summary>
	''' Only the net effect is recorded. If A and B make C, and then C and D make E, AddedObjects
	''' ends as [E] and RemovedObjects as [A, B, D].
	''' </summary>
	Private Sub PerformJoin(ByVal JoinObject1 As Object, ByVal JoinObject2 As Object, ByVal NewObject As Object, ByVal Objects As ArrayList, ByVal AddedObjects As ArrayList, ByVal RemovedObjects As ArrayList)
		'For AddedObjects/RemovedObjects, the net effect is recorded.
		AddedObjects.Add(NewObject)
		If AddedObjects.Contains(JoinObject1) Then
			AddedObjects.Remove(JoinObject1)
		Else
			RemovedObjects.Add(JoinObject1)
		End If
		If AddedObjects.Contains(JoinObject2) Then
			AddedObjects.Remove(JoinObject2)
		Else
			RemovedObjects.Add(JoinObject2)
		End If
		Objects.Add(NewObject)
		Objects.Remove(JoinObject1)
		Objects.Remove(JoinObject2)
	End Sub

	Private Function TryJoinLines(ByVal Line1 As Line, ByVal Line2 As Line, Optional ByVal Leniancy As Decimal = Nothing) As Line
		'Checks
		If Not (Line1.IsSegment AndAlso Line2.IsSegment) Then Return Nothing
		' The two LineLine calls differ only in the third argument. A join needs infinite
		' intersections with it True and none with it False, plus a shared endpoint below.
		If Not Intersections.Intersections.LineLine(Line1, Line2, True, Leniancy).InfiniteIntersections Then Return Nothing
		If Intersections.Intersections.LineLine(Line1, Line2, False, Leniancy).InfiniteIntersections Then Return Nothing
		' The shared ends are dropped and the two far ends form the new segment. For example,
		' (0,0)-(1,0) and (1,0)-(3,0) give (0,0)-(3,0). The first matching pair of ends in this
		' order wins.
		If AE(Line1.Point1, Line2.Point1, Leniancy) Then Return New Line(Line1.Point2, Line2.Point2, True)
		If AE(Line1.Point1, Line2.Point2, Leniancy) Then Return New Line(Line1.Point2, Line2.Point1, True)
		If AE(Line1.Point2, Line2.Point1, Leniancy) Then Return New Line(Line1.Point1, Line2.Point2, True)
		If AE(Line1.Point2, Line2.Point2, Leniancy) Then Return New Line(Line1.Point1, Line2.Point1, True)
		Return Nothing
	End Function

	Private Function TryJoinArcs(ByVal Arc1 As Arc, ByVal Arc2 As Arc, Optional ByVal Leniancy As Decimal = Nothing) As Arc
		If Not AE(Arc1.Center, Arc2.Center, Leniancy) Then Return Nothing
		If Not AE(Arc1.Radius, Arc2.Radius, Leniancy) Then Return Nothing
		' Only an end meeting a start is joined. Two arcs whose ends touch end to end, or start to
		' start, are left apart.
		If AE(Arc1.EndPoint, Arc2.StartPoint, Leniancy) Then
			' Refused when Arc2's far end already lies on Arc1 (tested with zero leniancy) and is
			' not Arc1's start, since the merged arc would then cover part of the circle twice.
			' When both pairs of ends meet, the result spans the whole circle.
			If Not AE(Arc1.StartPoint, Arc2.EndPoint, Leniancy) AndAlso Arc1.IntersectsPoint(Arc2.EndPoint, 0) Then Return Nothing
			Return New Arc(Arc1.Center, Arc1.Radius, Arc1.StartAngle, Arc2.EndAngle)
		ElseIf AE(Arc2.EndPoint, Arc1.StartPoint, Leniancy) Then
			If Not AE(Arc2.StartPoint, Arc1.EndPoint, Leniancy) AndAlso Arc2.IntersectsPoint(Arc1.EndPoint, 0) Then Return Nothing
			Return New Arc(Arc2.Center, Arc2.Radius, Arc2.StartAngle, Arc1.EndAngle)
		Else
			Return Nothing
		End If
	End Function

#Region "Array Commands"

	''' <summary>
	''' Accepts an ArrayList of objects (preferrably not deleted due to a call to CopyObjects with [Shift] values), a center point, a number of objects, an angle offset, and returns an array of the copied objects.
	''' </summary>
	''' <param name="Objects">The objects to be copied.</param>
	''' <param name="Center">The point to array the objects about.</param>
	''' <param name="TotalCount">The total number of objects wanted, including those which exist.</param>
	''' <param name="OffsetAngle">The angle which each object should be offset by.</param>
	''' <param name="RotateObjects">If set to false, the objects will not be rotated about their own center.</param>
	Public Function GenerateRadialArray(ByVal Objects As ArrayList, ByVal Center As PointD, ByVal TotalCount As Integer, ByVal OffsetAngle As Angle, Optional ByVal RotateObjects As Boolean = True, Optional ByVal OnCopy As ArrayOnCopy = Nothing) As ArrayList
		' A negative count is treated as the same number of copies.
		TotalCount = Math.Abs(TotalCount)

		Dim Result As New ArrayList
		Dim curangle As Angle = OffsetAngle

		Dim actualcenter As PointD
		If Not RotateObjects Then
			Dim bound As RectangleF = GetBoundingRectangle(Objects)
			actualcenter = bound.Location
			actualcenter.X += (bound.Width / 2)
			actualcenter.Y += (bound.Height / 2)
		End If

		' TotalCount counts the originals, which are not in Result. TotalCount 4 with 90° gives
		' copies at 90°, 180° and 270°, and a count of 0 or 1 gives an empty list.
		For i As Integer = 0 To TotalCount - 2
			' Each step copies the untouched originals, so rotations never build up on earlier
			' copies.
			Dim rotateable As ArrayList = CopyObjects(Objects)
			For Each r As IMoveRotateScaleMirror In rotateable
				' Each copy is turned back by the same angle about the originals' bounding centre
				' and then rotated about Center. The two rotations cancel, so copies move around
				' Center but keep their orientation.
				If Not RotateObjects Then r.Rotate(actualcenter, curangle * -1)
				r.Rotate(Center, curangle)
				Result.Add(r)
			Next
			If Not OnCopy Is Nothing Then OnCopy(Objects, rotateable)
			curangle += OffsetAngle
		Next

		Return Result
	End Function

	''' <summary>
	'''	Accepts a number of rows and columns and offsets for each row and column, and the angle to skew the array, and returns an array of the copied objects.
	''' </summary>
	''' <param name="Objects">The ArrayList of objects to be copied.</param>
	''' <param name="Rows">The total number of rows.</param>
	''' <param name="Columns">The total number of columns.</param>
	''' <param name="RowOffset">The distance between each row.</param>
	''' <param name="ColumnOffset">The distance between each column.</param>
	''' <param name="ArrayAngle">The angle to skew the array to. If set, should be in standard form (ie: right is positive, up is negative).</param>
	Public Function GeneratePolarArray(ByVal Objects As ArrayList, ByVal Rows As Integer, ByVal Columns As Integer, ByVal RowOffset As Decimal, ByVal ColumnOffset As Decimal, Optional ByVal ArrayAngle As Object = Nothing, Optional ByVal OnCopy As ArrayOnCopy = Nothing) As ArrayList
		Dim DoneAngle As Angle
		Dim xoffin As Decimal
		Dim yoffin As Decimal

		' ArrayAngle is an Object so that Nothing, or any value that is not an Angle, means no
		' skew.
		If Not TypeOf ArrayAngle Is Angle Then
			DoneAngle = Angle.D(0, False)
		Else
			DoneAngle = CType(ArrayAngle, Angle)
		End If

		'The Y Offset of the columns, if the X Offset of the rows was 1.
		'Calculated from the known adjacent length DoneAngle, and the given opposite length 1.
		'Additionally, is made negative, as in the normal coordinate system up is negative.
		xoffin = CDec((RowOffset * Math.Tan(DoneAngle.Radians)) * -1)

		'The Y Offset of the columns, if the X Offset of the rows was 1.
		'Calculated from the known adjacent length DoneAngle, and the given opposite length 1.
		'Proper trig says otherwise, but for the sake of array entry hacking with Angle.Standard and Angle.Degrees, all values are negative in the y-plane. Otherwise, down becomes up and down becomes left or something.
		yoffin = CDec((ColumnOffset * Math.Tan(DoneAngle.Radians)))

		Dim Result As New ArrayList

		For c As Integer = 0 To Rows - 1
			' Row 0, column 0 is skipped because the originals sit there. Rows 2, Columns 3 and
			' offsets of 10 give copies at (10,0), (20,0), (0,10), (10,10) and (20,10).
			For i As Integer = If(c = 0, 1, 0) To Columns - 1
				Dim copies As ArrayList = CopyObjects(Objects)
				' The skew adds xoffin per row and yoffin per column. At 0° both are zero and this
				' is a plain grid, and they grow without bound as the angle nears 90°.
				Dim offin As New PointD((ColumnOffset * i), (RowOffset * c))
				offin += New PointD((xoffin * c), (yoffin * i))
				For Each o As IMoveRotateScaleMirror In copies
					o.Move(offin)
					Result.Add(o)
				Next
				If Not OnCopy Is Nothing Then OnCopy(Objects, copies)
			Next
		Next

		Return Result
	End Function

#End Region

	Public Delegate Sub ArrayOnCopy(ByVal OriginalObjects As ArrayList, ByVal CopiedObjects As ArrayList)
	Public Delegate Sub JoinObjectsOnJoin(ByVal Part1 As Object, ByVal Part2 As Object, ByRef Result As Object)

	''' <summary>
	''' Reads a number as DXF and HPGL files hold it, with a decimal point whatever the culture.
	''' </summary>
	Friend Function InvariantDecimal(ByVal Text As String) As Decimal
		Return Decimal.Parse(Text, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture)
	End Function

End Module
