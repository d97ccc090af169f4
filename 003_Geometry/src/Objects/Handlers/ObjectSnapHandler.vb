Option Explicit On
Option Infer Off

Imports Geometry.Objects.Handlers.Snap
Imports Geometry.Intersections
Imports MyCollections

Namespace Objects.Handlers
    ''' <summary>
    ''' Finds snap points near the cursor and keeps the current snap, the candidate list, the guide
    ''' objects and the temporary snap setting.
    ''' </summary>
    <System.CLSCompliant(False)> Public Class ObjectSnapHandler
#Region " Delegates "

        Public Delegate Sub SnapChangedEventHandler()
        Public Delegate Sub RelativeObjectsChangedEventHandler()
        Public Delegate Sub MarkerPointsChangedEventHandler()
        Public Delegate Sub StartedUsingTemporarySnapToEventHandler()
        Public Delegate Sub StoppedUsingTemporarySnapToEventHandler()

#End Region

#Region " Events "

        Public Event SnapChanged As SnapChangedEventHandler
        Public Event RelativeObjectsChanged As RelativeObjectsChangedEventHandler
        Public Event MarkerPointsChanged As MarkerPointsChangedEventHandler
        Public Event StartedUsingTemporarySnapTo As StartedUsingTemporarySnapToEventHandler
        Public Event StoppedUsingTemporarySnapTo As StoppedUsingTemporarySnapToEventHandler

#End Region

        Private mblnSnapEnabled As Boolean 'True if snapping is enabled

        Private WithEvents mSnapTo As New SnapTo 'Holds information about what UID.SnapPoints we'll be snapping to
        Private mblnIsSnapped As Boolean = False 'True if we have snapped onto something Object
        Private mSnapPoint As New SnapPoint 'The point on the Object we've snapped to
        Private mTempSnapTo As SnapTo 'Use this SnapTo setting if not Nothing, otherwise use mSnapTo (used for temporary UID.SnapPoints like midpoint followed by a two-cycle of line creation)
        Private marlSnappedPoints As New TypedArrayList(Of SnapPoint) 'List of UID.SnapPoints we've snapped onto
        Private marlMarkerPoints As New TypedArrayList(Of PointD) 'List of points to display in 'tracking marker' form, eg caused by the 'SnapPointOnObject' UID.SnapPoint type
        Private mintCyclePosition As Integer = 0 'The index of the current UID.SnapPoints that we've snapped to
        ''' <summary>
        ''' Guide objects built around the cursor and snap point. They are added by
        ''' CheckForRelativeObjects and removed only by Reset, ClearRelativeObjects or
        ''' ClearRelativeObjectType.
        ''' </summary>
        Private mRelativeObjects As New TypedArrayList(Of RelativeObject)

        Public DrawColor As System.Drawing.Color = System.Drawing.Color.OrangeRed
        Public DrawSize As Short = 10
        Public DrawWidth As Single = 1.0!

        Public Property SnapEnabled() As Boolean
            Get
                Return mblnSnapEnabled
            End Get
            Set(ByVal Value As Boolean)
                mblnSnapEnabled = Value
                If Not Value Then Reset()
            End Set
        End Property

        Public ReadOnly Property SnapTo() As SnapTo
            Get
                Return mSnapTo
            End Get
        End Property

        Public ReadOnly Property IsSnapped() As Boolean
            Get
                ' A temporary SnapTo lets CheckForSnaps run while snapping is disabled, and its
                ' snaps count then too.
                If Not mblnSnapEnabled AndAlso mTempSnapTo Is Nothing Then Return False
                Return mblnIsSnapped
            End Get
        End Property

        Public ReadOnly Property SnappedPoint() As SnapPoint
            Get
                Return mSnapPoint
            End Get
        End Property

        ''' <summary>
        ''' Returns the live list, not a copy.
        ''' </summary>
        Public ReadOnly Property RelativeObjects() As TypeAwareArrayList
            Get
                Return mRelativeObjects
            End Get
        End Property

        Public ReadOnly Property UsingTemporarySnapTo() As Boolean
            Get
                Return (Not (mTempSnapTo Is Nothing))
            End Get
        End Property

        Public ReadOnly Property TemporarySnapTo() As SnapTo
            Get
                Return mTempSnapTo
            End Get
        End Property

        Public ReadOnly Property MarkerPoints() As TypedArrayList(Of PointD)
            Get
                Return marlMarkerPoints
            End Get
        End Property

        Public Sub CheckForSnaps(ByVal Point As PointD, ByVal Objects As ArrayList, ByVal Proximity As Decimal, _
                Optional ByVal ObjectUnderConstruction As Object = Nothing, Optional ByVal Leniancy As Decimal = 0)

            Try
                'If we're using a temporary SnapTo setting (eg 'Snap to next object extension intersection')
                'then use it, otherwise use the main SnapTo setting
                Dim CurrentSnapTo As SnapTo
                If mTempSnapTo Is Nothing Then
                    ' Disabled snapping stops the search only when no temporary SnapTo is set; a
                    ' temporary setting overrides the disabled state.
                    If Not mblnSnapEnabled Then Exit Sub
                    CurrentSnapTo = mSnapTo
                Else
                    CurrentSnapTo = mTempSnapTo
                End If

                If CurrentSnapTo(SnapTypes.None) Then Exit Sub

                '### Add potential relative objects
                Dim ObjectsToSearch As New ArrayList
                ' Guide objects built earlier are searched for snaps alongside the drawing
                ' objects.
                For Each RelativeObject As RelativeObject In mRelativeObjects
                    ObjectsToSearch.Add(RelativeObject.RelativeObject)
                Next

                '### Check for UID.SnapPoints on the relative objects
                Dim SnappedPoints As New TypedArrayList(Of SnapPoint)
                ' Marker points are only appended during this call, so a change in the count means
                ' new markers were added.
                Dim intOldMarkerPointCount As Integer = marlMarkerPoints.Count
                Dim IntersectObjects As New ArrayList

                '### First check for normal UID.SnapPoints - except angle UID.SnapPoints as we want those to use the relative objects
                CheckBasicSnap(Point, Objects, Proximity, CurrentSnapTo, SnappedPoints, IntersectObjects, ObjectUnderConstruction, Leniancy)

                '### now check for non-angle UID.SnapPoints on the relative objects
                Dim objSnapTo As SnapTo = CurrentSnapTo.Clone
                ' Works on a clone so the active settings stay untouched. Quadrant and Center are
                ' turned off for the guide objects only.
                objSnapTo(SnapTypes.Quadrant) = False
                objSnapTo(SnapTypes.Center) = False
                CheckBasicSnap(Point, ObjectsToSearch, Proximity, objSnapTo, SnappedPoints, IntersectObjects, ObjectUnderConstruction, Leniancy)

                'Check for line/object intersections if we're procuring intersection UID.SnapPoints
                If CurrentSnapTo(SnapTypes.Intersection) AndAlso IntersectObjects.Count > 1 Then
                    ' Each unordered pair is intersected once. For example, 4 objects give 6
                    ' ObjectObject calls.
                    For intIndex1 As Integer = 0 To IntersectObjects.Count - 2
                        For intIndex2 As Integer = intIndex1 + 1 To IntersectObjects.Count - 1
                            Dim IntPointList As IntersectionPointList = Intersections.Intersections.ObjectObject(IntersectObjects(intIndex1), IntersectObjects(intIndex2), Leniancy, False)
                            ' Overlapping objects report infinite intersections, and those give no
                            ' snap point.
                            If Not IntPointList.InfiniteIntersections Then
                                For Each IntSectPoint As PointD In IntPointList
                                    Dim dcmDistance As Decimal = Functions.LineLen(IntSectPoint, Point)
                                    ' The distance limit is inclusive. Intersection points have no
                                    ' single owner, so Owner is Nothing.
                                    If dcmDistance <= Proximity Then SnappedPoints.Add(New SnapPoint(SnapTypes.Intersection, IntSectPoint, dcmDistance, Nothing))
                                Next
                            End If
                        Next
                    Next
                End If

                'Snap to objects lying on lines which are parallel to the line we're currently drawing
                If CurrentSnapTo(SnapTypes.Parallel) AndAlso Not ObjectUnderConstruction Is Nothing Then
                    ' Parallel snaps come from an angle snap with an angle setting of 0 run on the
                    ' parallel guide lines. The results are then relabelled as Parallel.
                    Dim SnapToParallel As New SnapTo
                    SnapToParallel(SnapTypes.Angle) = True
                    SnapToParallel.AngleSetting = Angle.D(0, False)
                    Dim AngleSnapPoints As New TypedArrayList(Of SnapPoint)
                    For Each RelativeObject As RelativeObject In mRelativeObjects
                        If RelativeObject.Type = RelativeObjectTypes.Parallel Then
                            ' Every relative object of type Parallel must implement ISnappable, or
                            ' this cast throws and the catch below removes all snaps.
                            DirectCast(RelativeObject.RelativeObject, ISnappable).CheckForSnap(Point, CSng(Proximity), SnapToParallel, AngleSnapPoints, ObjectUnderConstruction, Leniancy)
                        End If
                    Next
                    For Each SnapPoint As SnapPoint In AngleSnapPoints
                        SnappedPoints.Add(New SnapPoint(SnapTypes.Parallel, SnapPoint.Point, SnapPoint.Distance, SnapPoint.Owner))
                    Next
                End If

                'If we've added new marker UID.SnapPoints then raise an event to tell everyone to redraw themselves
                If marlMarkerPoints.Count <> intOldMarkerPointCount Then RaiseEvent MarkerPointsChanged()

                If SnappedPoints.Count <> 0 Then
                    ' Duplicates are removed before sorting. After sorting, the first item becomes
                    ' the active snap point.
                    RemoveDuplicateSnapPoints(SnappedPoints, Leniancy)
                    SnappedPoints.Sort()

                    'If the new list of UID.SnapPoints just contains the same UID.SnapPoints as we've already snapped
                    'to, then ignore it
                    If Not (SnapPointsAreSame(SnappedPoints)) Then

                        marlSnappedPoints = SnappedPoints
                        SyncLock mSnapPoint
                            mSnapPoint = SnappedPoints.Item(0)
                        End SyncLock
                        ' A new candidate list always restarts cycling at the first point.
                        mintCyclePosition = 0
                        mblnIsSnapped = True
                        RaiseEvent SnapChanged()
                    End If

                Else
                    ' SnapChanged is raised only if something was snapped before.
                    RemoveSnaps()

                End If
            Catch ex As Exception
                RemoveSnaps()
            End Try
        End Sub

        Private Sub CheckBasicSnap(ByVal Point As PointD, ByVal Objects As ArrayList, ByVal Proximity As Decimal, _
                ByVal SnapTo As SnapTo, ByVal SnappedPoints As TypedArrayList(Of SnapPoint), _
                ByVal IntersectObjects As ArrayList, Optional ByVal ObjectUnderConstruction As Object = Nothing, _
                Optional ByVal Leniancy As Decimal = 0)

            'Check the vicinity of all the Objects in Objects to see which ones snap to the point Point
            For Each objSnap As Snap.ISnappable In Objects
                If TypeOf objSnap Is IIsInVicinityOf AndAlso DirectCast(objSnap, IIsInVicinityOf).IsInVicinityOf(Point, Proximity) Then
                    ' Relative objects do not produce tracking markers of their own.
                    If TypeOf objSnap Is ISnapMarker AndAlso Not IsRelativeObject(objSnap) Then
                        DirectCast(objSnap, ISnapMarker).CheckForSnapMarker(SnapTo, marlMarkerPoints)
                    End If
                    objSnap.CheckForSnap(Point, CSng(Proximity), SnapTo, SnappedPoints, ObjectUnderConstruction, Leniancy)
                    ' Only objects near the cursor are kept for the pairwise intersection test.
                    ' That includes guide objects from the second pass, so guides can intersect
                    ' real objects.
                    If SnapTo(SnapTypes.Intersection) Then IntersectObjects.Add(objSnap)

                ElseIf TypeOf objSnap Is IAbstractSnapPoint AndAlso DirectCast(objSnap, IAbstractSnapPoint).IsInVicinityOfAbstractSnapPoint(Point, Proximity) Then
                    DirectCast(objSnap, IAbstractSnapPoint).CheckForAbstractSnap(Point, CSng(Proximity), SnapTo, SnappedPoints, ObjectUnderConstruction, Leniancy)

                End If
            Next
        End Sub

        Private Function IsRelativeObject(ByVal Obj As Object) As Boolean
            For Each RelObject As RelativeObject In mRelativeObjects
                If RelObject.RelativeObject Is Obj Then Return True
            Next
            Return False
        End Function

        Private Sub RemoveSnaps()
            If mblnIsSnapped Then
                mblnIsSnapped = False
                RaiseEvent SnapChanged()
            End If

            marlSnappedPoints.Clear()
        End Sub

        ''' <summary>
        ''' Two candidates are duplicates when they have the same type and their X and Y agree
        ''' within Leniancy. The first one is kept and collects the owners of the later ones in
        ''' DuplicateOwners, so a shared endpoint of two lines yields one snap point that knows both
        ''' lines.
        ''' </summary>
        Private Sub RemoveDuplicateSnapPoints(ByRef SnapPoints As TypedArrayList(Of SnapPoint), Optional ByVal Leniancy As Decimal = 0)
            'Removes duplicate UID.SnapPoints, eg the intersection between two lines, which may be reported twice (because there are two line
            'objects)

            'Check for duplicate entries
            Dim arlDuplicates As New ArrayList
            Dim objSnapPoints(1) As SnapPoint

            For intIndex1 As Integer = 0 To SnapPoints.Count - 2
                objSnapPoints(0) = SnapPoints.Item(intIndex1)
                ' A point already marked as a duplicate is not used as a base, so each group is
                ' attached to its first member only.
                If Not arlDuplicates.Contains(objSnapPoints(0)) Then
                    For intIndex2 As Integer = intIndex1 + 1 To SnapPoints.Count - 1
                        objSnapPoints(1) = DirectCast(SnapPoints.Item(intIndex2), SnapPoint)
                        If objSnapPoints(1).Type = objSnapPoints(0).Type AndAlso Functions.AE(objSnapPoints(1).Point.X, objSnapPoints(0).Point.X, Leniancy) AndAlso Functions.AE(objSnapPoints(1).Point.Y, objSnapPoints(0).Point.Y, Leniancy) Then
                            arlDuplicates.Add(objSnapPoints(1))
                            objSnapPoints(0).DuplicateOwners.Add(objSnapPoints(1).Owner)
                        End If
                    Next
                End If
            Next

            'Remove the duplicate UID.SnapPoints from the UID.SnapPoints collection
            For intIndex1 As Integer = 0 To arlDuplicates.Count - 1
                SnapPoints.Remove(arlDuplicates.Item(intIndex1))
            Next
        End Sub

        Private Function SnapPointsAreSame(ByVal SnapPoints As ArrayList)
            'Returns True if the two sets of snap UID.SnapPoints are both the same
            If SnapPoints.Count <> marlSnappedPoints.Count Then Return False

            For intIndex As Integer = 0 To SnapPoints.Count - 1
                If DirectCast(SnapPoints.Item(intIndex), SnapPoint).Type <> marlSnappedPoints.Item(intIndex).Type Then Return False
                If DirectCast(SnapPoints.Item(intIndex), SnapPoint).Point <> marlSnappedPoints.Item(intIndex).Point Then Return False
            Next

            Return True
        End Function

        Public Sub CheckForRelativeObjects(ByVal Point As PointD, ByVal Objects As ArrayList, ByVal Proximity As Decimal, _
                Optional ByVal ObjectUnderConstruction As Object = Nothing, Optional ByVal Leniancy As Decimal = 0)

            'If we're using a temporary SnapTo setting (eg 'Snap to next object extension intersection')
            'then use it, otherwise use the main SnapTo setting
            Dim CurrentSnapTo As SnapTo
            If mTempSnapTo Is Nothing Then
                If Not mblnSnapEnabled Then Exit Sub
                CurrentSnapTo = mSnapTo
            Else
                CurrentSnapTo = mTempSnapTo
            End If

            If CurrentSnapTo(SnapTypes.None) Then Exit Sub

            '### Now check for objects extended onto a point
            Dim blnChanged As Boolean = False

            Try
                'Check for objects parallel to ObjectUnderConstruction passing through the point Point
                Dim ObjectsAtPoint As ArrayList
                ' The lock is held only while the objects under the point are gathered, not while
                ' guides are built.
                SyncLock Objects
                    ObjectsAtPoint = Functions.ObjectsAtPoint(Point, Objects, Proximity)
                End SyncLock

                If CurrentSnapTo(SnapTypes.Parallel) AndAlso Not ObjectUnderConstruction Is Nothing Then
                    For Each objObject As Object In ObjectsAtPoint
                        ' A line that already passes through the start of the line under
                        ' construction is skipped, since a parallel through that start would lie
                        ' on top of it.
                        If TypeOf objObject Is Line AndAlso TypeOf ObjectUnderConstruction Is Line AndAlso Not DirectCast(objObject, Line).IntersectsPoint(DirectCast(ObjectUnderConstruction, Line).Point1, Leniancy) Then
                            Dim ObjectLine As Line = New Line(DirectCast(ObjectUnderConstruction, Line).Point1, DirectCast(objObject, Line).Angle, 10, False)
                            If Not RelativeObjectAlreadyExists(ObjectLine) Then
                                mRelativeObjects.Add(New RelativeObject(ObjectLine, RelativeObjectTypes.Parallel))
                                blnChanged = True
                            End If
                        End If
                    Next
                End If

                ' Reads the snap point chosen by the last CheckForSnaps call, so CheckForSnaps
                ' must run first for a new tangent to produce its guide line.
                If mSnapPoint.Type = SnapTypes.Tangent AndAlso TypeOf ObjectUnderConstruction Is Line Then
                    'If there is a tangent SnapPoint then create a temp line to show the line where the tangent is in relation to the
                    'line under construction
                    Dim ObjectLine As New Line(CType(ObjectUnderConstruction, Line).Point1, mSnapPoint.Point, False)
                    If Not RelativeObjectAlreadyExists(ObjectLine) Then
                        mRelativeObjects.Add(New RelativeObject(ObjectLine, RelativeObjectTypes.Tangent))
                        blnChanged = True
                    End If
                End If

                '### Spawn Abstract UID.SnapPoints
                If CurrentSnapTo(SnapTypes.ObjectExtension) Then
                    For Each objObject As Object In ObjectsAtPoint
                        Dim tmpObject As Object = Nothing
                        ' A segment becomes its full line by clearing IsSegment on a clone, so the
                        ' drawing object itself is not changed.
                        If TypeOf objObject Is Line AndAlso DirectCast(objObject, Line).IsSegment Then
                            Dim ObjectLine As Line = CType(DirectCast(objObject, Line).Clone, Line)
                            ObjectLine.IsSegment = False
                            tmpObject = ObjectLine
                        ElseIf TypeOf objObject Is Arc AndAlso Not DirectCast(objObject, Arc).IsCircle Then
                            ' Swapping start and end angles on a clone gives the arc running from
                            ' the old end back to the old start.
                            Dim objArc As Arc = CType(DirectCast(objObject, Arc).Clone, Arc)
                            objArc.StartAngle = objArc.EndAngle
                            objArc.EndAngle = DirectCast(objObject, Arc).StartAngle
                            tmpObject = objArc
                        End If

                        If Not tmpObject Is Nothing AndAlso Not RelativeObjectAlreadyExists(tmpObject) Then
                            mRelativeObjects.Add(New RelativeObject(tmpObject, RelativeObjectTypes.ObjectExtension))
                            blnChanged = True
                        End If
                    Next
                End If

                ' Guides around the snap point are built only while something is snapped.
                If mblnIsSnapped AndAlso CheckRelativeToSnapPoint() Then blnChanged = True

            Catch
            End Try

            If blnChanged Then RaiseEvent RelativeObjectsChanged()
        End Sub

        Private Function RelativeObjectAlreadyExists(ByVal RelativeObject As Object) As Boolean
            'Checks if an instance of RelativeObject already exists

            For Each RelObject As RelativeObject In mRelativeObjects
                ' Objects are compared only when they have the same runtime type, so = is applied
                ' to objects of the same kind.
                If RelObject.RelativeObject.GetType Is RelativeObject.GetType AndAlso RelObject.RelativeObject = RelativeObject Then Return True
            Next

            Return False
        End Function

        Private Function CheckRelativeToSnapPoint() As Boolean
            'Creates various relative objects (eg object extensions from the location of the snappoint) if required

            'If we're using a temporary SnapTo setting (eg 'Snap to next object extension intersection')
            'then use it, otherwise use the main SnapTo setting
            Dim CurrentSnapTo As SnapTo
            If mTempSnapTo Is Nothing Then
                ' Returns False when snapping is disabled and no temporary SnapTo is set.
                If Not mblnSnapEnabled Then Exit Function
                CurrentSnapTo = mSnapTo
            Else
                CurrentSnapTo = mTempSnapTo
            End If

            Dim blnChanged As Boolean = False

            '### SnapPoint snapped to, so create relative object from it
            If Snap.SnapTo.ContainsValidRelativeToSnapPointType(mSnapPoint.Type) Then

                '### Snap Points extensions
                If CurrentSnapTo(SnapTypes.SnapPointExtension) Then
                    'Create extensions for the object which has been snapped onto
                    If GenerateSnapPointExtensions(mSnapPoint, mSnapPoint.Owner) Then blnChanged = True

                    'Create extensions for any other objects at the same SnapPoint
                    For Each objOwner As Object In mSnapPoint.DuplicateOwners
                        If GenerateSnapPointExtensions(mSnapPoint, objOwner) Then blnChanged = True
                    Next
                End If


                '### Radius at SnapPoint
                If CurrentSnapTo(SnapTypes.RadiusAroundSnapPoint) Then
                    ' The circle radius comes from the active setting, which may be the temporary
                    ' one.
                    Dim objRadius As New Circle(mSnapPoint.Point, CurrentSnapTo.RadiusAroundPointSetting)
                    If Not RelativeObjectAlreadyExists(objRadius) Then
                        mRelativeObjects.Add(New RelativeObject(objRadius, RelativeObjectTypes.RadiusAroundSnapPoint))
                        blnChanged = True
                    End If
                End If
            End If

            Return blnChanged
        End Function

        Private Function GenerateSnapPointExtensions(ByVal SnapPoint As SnapPoint, ByVal Owner As Object) As Boolean
            'Works out the snap UID.SnapPoints extensions for the SnapPoint SnapPoint which lies on Object Owner

            Dim objAngle As Angle 'The angle which defines the extension
            ' A line extends along its own angle. An arc endpoint or midpoint extends along the
            ' radius from the center through the point. Any other case uses 0.
            If TypeOf Owner Is Line Then
                objAngle = CType(Owner, Line).Angle
            ElseIf TypeOf Owner Is Arc AndAlso (SnapPoint.Type = Geometry.Objects.Handlers.Snap.SnapTypes.Endpoint OrElse SnapPoint.Type = Geometry.Objects.Handlers.Snap.SnapTypes.Midpoint) Then
                objAngle = Angle.BetweenPoints(DirectCast(Owner, Arc).Center, SnapPoint.Point, True)
            Else
                objAngle = Angle.D(0, False)
            End If

            Dim ext1 As New Line(SnapPoint.Point, objAngle, 10, False)
            ' The second guide is at right angles to the first. For example, a line at 30 degrees
            ' gives guides at 30 and 120 degrees.
            Dim ext2 As New Line(SnapPoint.Point, objAngle + Angle.D(90, False), 10, False)
            Dim blnAddedExtension1 As Boolean = False

            If Not RelativeObjectAlreadyExists(ext1) Then
                mRelativeObjects.Add(New RelativeObject(ext1, RelativeObjectTypes.SnapPointExtension))
                blnAddedExtension1 = True
            End If
            If Not RelativeObjectAlreadyExists(ext2) Then
                mRelativeObjects.Add(New RelativeObject(ext2, RelativeObjectTypes.SnapPointExtension))
                ' The result is True if either extension was added.
                blnAddedExtension1 = True
            End If

            Return blnAddedExtension1
        End Function

        ''' <summary>
        ''' Always raises SnapChanged and always ends temporary mode. Setting SnapEnabled to False
        ''' calls this.
        ''' </summary>
        Public Sub Reset(Optional ByVal ClearRelativeObjects As Boolean = True)
            'Clears out all UID.SnapPoints and relative objects
            mblnIsSnapped = False
            marlSnappedPoints.Clear()
            marlMarkerPoints.Clear()
            If ClearRelativeObjects Then mRelativeObjects.Clear()

            If Not mTempSnapTo Is Nothing Then
                mTempSnapTo = Nothing
                RaiseEvent StoppedUsingTemporarySnapTo()
            End If

            RaiseEvent SnapChanged()
        End Sub

        Public Sub CycleToNextSnapPoint()
            'Cycles to the next available UID.SnapPoints
            If Not IsSnapped Then Exit Sub
            ' Cycling needs at least two candidates.
            If marlSnappedPoints.Count <= 1 Then Exit Sub

            mintCyclePosition += 1
            ' The position wraps around. With 3 candidates it runs 0, 1, 2, 0.
            If mintCyclePosition > marlSnappedPoints.Count - 1 Then mintCyclePosition = 0

            mSnapPoint = marlSnappedPoints.Item(mintCyclePosition)
            ' Builds guides for the newly chosen point. Its result is ignored here, so
            ' RelativeObjectsChanged is not raised.
            CheckRelativeToSnapPoint()
            RaiseEvent SnapChanged()
        End Sub

        Public Sub SetTemporarySnapPoint(ByVal SnapPoint As SnapTypes, Optional ByVal AddToExisting As Boolean = False, _
                Optional ByVal DontClearRelativeObjectsIfAlreadyUsingTemporary As Boolean = False)
            'SnapPoint should be set to a value from SnapTypes
            'If AddToExisting is True then we'll OR the UID.SnapPoints with any others being used
            'if DontClearRelativeObjectsIfAlreadyUsingTemporary is True then we won't delete the
            'existing relative objects if we're already snapping to something

            Dim StartedUsingTemporary As Boolean = False 'True if we've started using temporary SnapTo or mTempSnapTo is Nothing
            ' A new temporary SnapTo is built unless AddToExisting is set and one already exists.
            ' It copies the angle and radius settings from whichever setting is active.
            If mTempSnapTo Is Nothing OrElse AddToExisting = False Then
                Dim NormalAngleSetting As Angle
                Dim NormalRadiusSetting As Decimal
                If mTempSnapTo Is Nothing Then
                    Reset()
                    StartedUsingTemporary = True
                    NormalAngleSetting = mSnapTo.AngleSetting
                    NormalRadiusSetting = mSnapTo.RadiusAroundPointSetting
                Else
                    NormalAngleSetting = mTempSnapTo.AngleSetting
                    NormalRadiusSetting = mTempSnapTo.RadiusAroundPointSetting
                    ' Clearing mTempSnapTo before Reset keeps Reset from raising
                    ' StoppedUsingTemporarySnapTo, because the handler is switching to a new
                    ' temporary setting rather than leaving temporary mode.
                    mTempSnapTo = Nothing
                    Reset(Not DontClearRelativeObjectsIfAlreadyUsingTemporary)
                End If

                mTempSnapTo = New SnapTo
                mTempSnapTo.AngleSetting = NormalAngleSetting
                mTempSnapTo.RadiusAroundPointSetting = NormalRadiusSetting
            End If

            ' SnapPoint holds a SnapTypes value, which is switched on in the temporary setting.
            mTempSnapTo(SnapPoint) = True

            If StartedUsingTemporary Then RaiseEvent StartedUsingTemporarySnapTo()
        End Sub

        Public Sub SetTemporarySnapPoints(ByVal SnapPoints As SnapTo)
            'Set multiple temporary UID.SnapPoints.

            Dim StartedUsingTemporary As Boolean = False
            If mTempSnapTo Is Nothing Then StartedUsingTemporary = True
            ' The old setting is dropped before Reset, so replacing one temporary setting with
            ' another raises no StoppedUsingTemporarySnapTo. The new setting is assigned after
            ' Reset, which would clear it. The caller's SnapTo instance is stored, so later changes
            ' to it take effect here.
            mTempSnapTo = Nothing
            Reset(True)
            mTempSnapTo = SnapPoints
            If StartedUsingTemporary Then RaiseEvent StartedUsingTemporarySnapTo()
        End Sub

        Public Sub ClearRelativeObjects()
            'Clears out the collection of relative objects
            mRelativeObjects.Clear()
            ' Marker points are cleared along with the guides.
            marlMarkerPoints.Clear()
            RaiseEvent RelativeObjectsChanged()
        End Sub

        Public Sub DrawSnap(ByVal Canvas As System.Drawing.Graphics)
            'Draws the current snap, if any, onto Canvas - assumes origin is window origin
            DrawSnap(Canvas, CType(mSnapPoint.Point, System.Drawing.PointF))
        End Sub

        Public Sub DrawSnap(ByVal Canvas As System.Drawing.Graphics, ByVal CenterPoint As System.Drawing.PointF)
            'Draws the current snap, if any, onto Canvas using CenterPoint as the center of the snap
            If Not IsSnapped Then Exit Sub

            Dim Corner As PointD
            ' Corner is the top-left of a DrawSize square centred on CenterPoint. For example,
            ' DrawSize 10 and center (100, 50) give corner (95, 45).
            Corner = CType(CenterPoint, PointD)
            Corner.X = Corner.X - DrawSize / 2
            Corner.Y = Corner.Y - DrawSize / 2
            Dim SnapPen As New System.Drawing.Pen(DrawColor, DrawWidth)

            'NOTE: The order of these tests is important
            Select Case mSnapPoint.Type
                Case SnapTypes.Endpoint
                    Canvas.DrawRectangle(SnapPen, CType(Corner.X, Single), CType(Corner.Y, Single), DrawSize, DrawSize)

                Case SnapTypes.Midpoint
                    ' Moves the triangle up by 0.17 of DrawSize (1.7 at size 10), and the line
                    ' after the drawing undoes the move.
                    Corner.Y = Corner.Y - DrawSize * 0.16999999999999998
                    Canvas.DrawLines(SnapPen, New System.Drawing.PointF() {New System.Drawing.PointF(CType(Corner.X + DrawSize / 2, Single), CType(Corner.Y, Single)), New System.Drawing.PointF(CType(Corner.X, Single), CType(Corner.Y + DrawSize, Single)), New System.Drawing.PointF(CType(Corner.X + DrawSize, Single), CType(Corner.Y + DrawSize, Single)), New System.Drawing.PointF(CType(Corner.X + DrawSize / 2, Single), CType(Corner.Y, Single))})
                    Corner.Y = Corner.Y + DrawSize * 0.16999999999999998

                Case SnapTypes.Nearest
                    Canvas.DrawLines(SnapPen, New System.Drawing.PointF() {New System.Drawing.PointF(CType(Corner.X, Single), CType(Corner.Y, Single)), New System.Drawing.PointF(CType(Corner.X + DrawSize, Single), CType(Corner.Y, Single)), New System.Drawing.PointF(CType(Corner.X, Single), CType(Corner.Y + DrawSize, Single)), New System.Drawing.PointF(CType(Corner.X + DrawSize, Single), CType(Corner.Y + DrawSize, Single)), New System.Drawing.PointF(CType(Corner.X, Single), CType(Corner.Y, Single))})

                Case SnapTypes.Center
                    Canvas.DrawEllipse(SnapPen, CType(Corner.X, Single), CType(Corner.Y, Single), DrawSize, DrawSize)

                Case SnapTypes.Intersection
                    Canvas.DrawLine(SnapPen, CType(Corner.X, Single), CType(Corner.Y, Single), CType(Corner.X + DrawSize, Single), CType(Corner.Y + DrawSize, Single))
                    Canvas.DrawLine(SnapPen, CType(Corner.X, Single), CType(Corner.Y + DrawSize, Single), CType(Corner.X + DrawSize, Single), CType(Corner.Y, Single))

                Case SnapTypes.Perpendicular
                    ' Moves the symbol a quarter of DrawSize right and up (2.5 at size 10), and
                    ' the lines after the drawing undo the move.
                    Corner.X = Corner.X + DrawSize * (25 / 100)
                    Corner.Y = Corner.Y - DrawSize * (25 / 100)
                    Canvas.DrawLines(SnapPen, New System.Drawing.PointF() {New System.Drawing.PointF(CType(Corner.X, Single), CType(Corner.Y, Single)), New System.Drawing.PointF(CType(Corner.X, Single), CType(Corner.Y + DrawSize, Single)), New System.Drawing.PointF(CType(Corner.X + DrawSize, Single), CType(Corner.Y + DrawSize, Single))})
                    Canvas.DrawLines(SnapPen, New System.Drawing.PointF() {New System.Drawing.PointF(CType(Corner.X, Single), CType(Corner.Y + DrawSize / 2, Single)), New System.Drawing.PointF(CType(Corner.X + DrawSize / 2, Single), CType(Corner.Y + DrawSize / 2, Single)), New System.Drawing.PointF(CType(Corner.X + DrawSize / 2, Single), CType(Corner.Y + DrawSize, Single))})
                    Corner.X = Corner.X - DrawSize * (25 / 100)
                    Corner.Y = Corner.Y + DrawSize * (25 / 100)

                Case SnapTypes.Angle
                    Canvas.DrawLines(SnapPen, New System.Drawing.PointF() {New System.Drawing.PointF(CType(Corner.X + DrawSize, Single), CType(Corner.Y + DrawSize * (7 / 10), Single)), New System.Drawing.PointF(CType(Corner.X, Single), CType(Corner.Y + DrawSize * (7 / 10), Single)), New System.Drawing.PointF(CType(Corner.X + DrawSize * (7 / 10), Single), CType(Corner.Y, Single))})

                Case SnapTypes.Parallel
                    Canvas.DrawLine(SnapPen, CType(Corner.X + DrawSize * 0.3, Single), CType(Corner.Y, Single), CType(Corner.X + DrawSize * 0.3, Single), CType(Corner.Y + DrawSize, Single))
                    Canvas.DrawLine(SnapPen, CType(Corner.X + DrawSize * 0.7, Single), CType(Corner.Y, Single), CType(Corner.X + DrawSize * 0.7, Single), CType(Corner.Y + DrawSize, Single))

                Case SnapTypes.Quadrant
                    Canvas.DrawLines(SnapPen, New System.Drawing.PointF() {New System.Drawing.PointF(CType(Corner.X + DrawSize / 2, Single), CType(Corner.Y, Single)), New System.Drawing.PointF(CType(Corner.X, Single), CType(Corner.Y + DrawSize / 2, Single)), New System.Drawing.PointF(CType(Corner.X + DrawSize / 2, Single), CType(Corner.Y + DrawSize, Single)), New System.Drawing.PointF(CType(Corner.X + DrawSize, Single), CType(Corner.Y + DrawSize / 2, Single)), New System.Drawing.PointF(CType(Corner.X + DrawSize / 2, Single), CType(Corner.Y, Single))})

                Case SnapTypes.Tangent
                    Canvas.DrawEllipse(SnapPen, CType(Corner.X + DrawSize * 0.2, Single), CType(Corner.Y + DrawSize * 0.2, Single), CType(DrawSize * 0.6, Single), CType(DrawSize * 0.6, Single))
                    Canvas.DrawLine(SnapPen, CType(Corner.X, Single), CType(Corner.Y + DrawSize * 0.2, Single), CType(Corner.X + DrawSize, Single), CType(Corner.Y + DrawSize * 0.2, Single))

                Case SnapTypes.Node
                    Canvas.DrawEllipse(SnapPen, CType(Corner.X, Single), CType(Corner.Y, Single), DrawSize, DrawSize)
                    Canvas.DrawLine(SnapPen, CType(Corner.X, Single), CType(Corner.Y, Single), CType(Corner.X + DrawSize, Single), CType(Corner.Y + DrawSize, Single))
                    Canvas.DrawLine(SnapPen, CType(Corner.X, Single), CType(Corner.Y + DrawSize, Single), CType(Corner.X + DrawSize, Single), CType(Corner.Y, Single))

            End Select
            SnapPen.Dispose()
        End Sub

        ''' <summary>
        ''' Setting is tested as bit flags, and only the first matching branch runs. Parallel,
        ''' Tangent and the final Else drop the current snap. The extension and radius types only
        ''' remove their guide objects.
        ''' </summary>
        Private Sub mSnapTo_SettingChanged(ByVal Setting As SnapTypes) Handles mSnapTo.SettingChanged
            If (Setting And SnapTypes.Parallel) <> 0 Then
                ClearRelativeObjectType(RelativeObjectTypes.Parallel)
                mblnIsSnapped = False
                marlSnappedPoints.Clear()
            ElseIf (Setting And SnapTypes.Tangent) <> 0 Then
                ClearRelativeObjectType(RelativeObjectTypes.Tangent)
                mblnIsSnapped = False
                marlSnappedPoints.Clear()
            ElseIf (Setting And SnapTypes.ObjectExtension) <> 0 Then
                ClearRelativeObjectType(RelativeObjectTypes.ObjectExtension)
            ElseIf (Setting And SnapTypes.SnapPointExtension) <> 0 Then
                ClearRelativeObjectType(RelativeObjectTypes.SnapPointExtension)
            ElseIf (Setting And SnapTypes.RadiusAroundSnapPoint) <> 0 Then
                ClearRelativeObjectType(RelativeObjectTypes.RadiusAroundSnapPoint)
            Else
                mblnIsSnapped = False
                marlSnappedPoints.Clear()
            End If

            RaiseEvent SnapChanged()
        End Sub

        Private Sub ClearRelativeObjectType(ByVal Type As RelativeObjectTypes)
            'Clears all relative objects of the type Type
            Dim Objects As New ArrayList
            For Each objRelative As RelativeObject In mRelativeObjects
                If objRelative.Type = Type Then Objects.Add(objRelative)
            Next

            For Each objRelative As RelativeObject In Objects
                mRelativeObjects.Remove(objRelative)
            Next
        End Sub
    End Class
End Namespace
