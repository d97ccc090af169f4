Imports Geometry.Objects
Imports Geometry.Intersections
Imports MyCollections

Namespace ConnectedObjects
''' <summary>
''' Holds a chain of lines and arcs in join order. Connection i joins Objects(i) to Objects(i + 1).
''' A closed chain has one more connection, joining the last object back to the first, so
''' Connections.Count = Objects.Count marks a closed loop.
''' </summary>
Public Class ConnectedObjects
    Private mObjects As ArrayList 'ArrayList of Objects
    Private mConnections As TypedArrayList(Of Connection)
    ''' <summary>
    ''' Set when Fillet runs without recalculating connections. Offset and Fillet then throw,
    ''' because the stored connections no longer describe the trimmed objects and the new arcs.
    ''' </summary>
    Private mblnUnusable As Boolean = False

    Public ReadOnly Property Objects() As ArrayList
        Get
            Return mObjects
        End Get
    End Property
    Public ReadOnly Property Connections() As TypedArrayList(Of Connection)
        Get
            Return mConnections
        End Get
    End Property
    Public Sub New(ByVal nObjects As ArrayList, Optional ByVal Leniancy As Decimal = 0)
        GetConnections(nObjects, Leniancy)
    End Sub
    ''' <summary>
    ''' Rebuilds both lists. With a single object, mConnections is not assigned here. The list is
    ''' copied, but the objects in it are shared and are later trimmed in place by Offset and
    ''' Fillet.
    ''' </summary>
    Private Sub GetConnections(ByVal nObjects As ArrayList, Optional ByVal Leniancy As Decimal = 0)
        If nObjects.Count = 0 Then Throw New Exception("'Objects' may not be empty")
        If nObjects.Count = 1 Then
            mObjects = CType(nObjects.Clone, ArrayList)
            Exit Sub
        End If
        mObjects = New ArrayList
        mConnections = New TypedArrayList(Of Connection)

        Dim AllObjects As ArrayList = CType(nObjects.Clone, ArrayList)

        Dim StartingObject As Object = AllObjects(0)
        Dim CurrentObject As Object = StartingObject
        Dim blnSearching As Boolean = False

        AllObjects.RemoveAt(0)

        Dim LastConnection As Connection = Nothing

        ' Grows the chain forward from the first object. When nothing more joins the tail, it
        ' switches to growing the chain backward from the first object, inserting at the front. A
        ' second dead end means some object is not joined end to end.
        Do
            For i As Integer = 0 To AllObjects.Count - 1
                ' The previous connection is passed so that an end of the current object that is
                ' already joined is not joined again.
                Dim FoundConnection As Connection = GetConnection(CurrentObject, AllObjects(i), LastConnection, Leniancy)
                'if successful, add to the list
                If Not FoundConnection Is Nothing Then
                    If blnSearching = False Then
                        mObjects.Add(CurrentObject)
                        mConnections.Add(FoundConnection)
                    Else
                        mObjects.Insert(0, AllObjects(i))
                        Dim HeadConnection As Connection = GetConnection(CurrentObject, AllObjects(i), LastConnection, Leniancy)
                        HeadConnection.Invert()
                        mConnections.Insert(0, HeadConnection)
                    End If
                    LastConnection = FoundConnection
                    CurrentObject = AllObjects(i)

                    ' Removing shifts the indices past i, so Continue Do restarts the scan from
                    ' index 0.
                    AllObjects.RemoveAt(i)

                    'if no objects remain, loop is complete
                    If AllObjects.Count = 0 Then Exit Do

                    'need to look again
                    Continue Do
                End If
            Next

            If blnSearching = False Then
                blnSearching = True
                mObjects.Add(CurrentObject)
                If mObjects.Count > 1 Then
                    LastConnection = GetConnection(mObjects(0), mObjects(1), Nothing, Leniancy)
                    LastConnection.Invert()
                End If
                CurrentObject = StartingObject
            Else
                'no more lines to search for a connection with
                Throw New Exception("One or more objects is not connected or objects are not connected end to end")
            End If
        Loop
        'we now have an incomplete loop, if anything, because we already have a connection between the starting point and the last object, add the last object
        If blnSearching = False Then mObjects.Add(CurrentObject)
        'now we must find the connection between the last object and the starting object
        LastConnection = GetConnection(mObjects(mObjects.Count - 1), mObjects(0), mConnections(mConnections.Count - 1), Leniancy)
        ' A closing connection is added only if the tail meets the head. This is what makes
        ' Connections.Count equal Objects.Count.
        If Not LastConnection Is Nothing Then
            mConnections.Add(LastConnection)
        End If
        'loop complete
    End Sub
    Private Function GetConnection(ByVal Object1 As Object, ByVal Object2 As Object, Optional ByVal LastConnection As Connection = Nothing, Optional ByVal Leniancy As Decimal = 0) As Connection
        Dim NewConnection As Connection = Nothing

        ' Point pairs are tried start-start, start-end, end-start, then end-end, and the first
        ' pair within Leniancy wins.
        If TypeOf Object1 Is Line AndAlso TypeOf Object2 Is Line Then
            Dim Line1 As Line = CType(Object1, Line)
            Dim Line2 As Line = CType(Object2, Line)
            ' Both lines must be segments. An unbounded line jumps to the invalid-type error.
            If Not Line1.IsSegment = True OrElse Not Line2.IsSegment = True Then GoTo Error_
            If AE(Line1.Point1, Line2.Point1, Leniancy) = True Then
                'line 1 start point is the same as line 2 start point
                NewConnection = New Connection(ConnectionPointTypes.StartPoint, ConnectionPointTypes.StartPoint, Line1.Point1)
            ElseIf AE(Line1.Point1, Line2.Point2, Leniancy) = True Then
                'line 1 start point is the same as line 2 end point
                NewConnection = New Connection(ConnectionPointTypes.StartPoint, ConnectionPointTypes.EndPoint, Line1.Point1)
            ElseIf AE(Line1.Point2, Line2.Point1, Leniancy) = True Then
                'line 1 endpoint is the same as line 2 start point
                NewConnection = New Connection(ConnectionPointTypes.EndPoint, ConnectionPointTypes.StartPoint, Line1.Point2)
            ElseIf AE(Line1.Point2, Line2.Point2, Leniancy) = True Then
                'line 1 endpoint is the same as line 2 end point
                NewConnection = New Connection(ConnectionPointTypes.EndPoint, ConnectionPointTypes.EndPoint, Line1.Point2)
            End If
        ElseIf TypeOf Object1 Is Line AndAlso TypeOf Object2 Is Arc Then
            ' The helper always reports point types in line, arc order. Only joins between a line
            ' and an arc get InvertSignChange.
            NewConnection = GetConnectionLineArc(CType(Object1, Line), CType(Object2, Arc), Leniancy)
            If Not NewConnection Is Nothing Then
                NewConnection.InvertSignChange = True
            End If
        ElseIf TypeOf Object1 Is Arc AndAlso TypeOf Object2 Is Line Then
            NewConnection = GetConnectionLineArc(CType(Object2, Line), CType(Object1, Arc), Leniancy)
            If Not NewConnection Is Nothing Then
                ' Here the arc is Object1, so the helper's line-first result is inverted to match
                ' the Object1/Object2 order.
                NewConnection.Invert()
                NewConnection.InvertSignChange = True
            End If
        ElseIf TypeOf Object1 Is Arc AndAlso TypeOf Object2 Is Arc Then
            Dim Arc1 As Arc = CType(Object1, Arc)
            Dim Arc2 As Arc = CType(Object2, Arc)
            'less likely that beyond straightforward situations followed to connect these up
            If AE(Arc1.StartPoint, Arc2.StartPoint, Leniancy) = True Then
                NewConnection = New Connection(ConnectionPointTypes.StartPoint, ConnectionPointTypes.StartPoint, Arc1.StartPoint)
            ElseIf AE(Arc1.StartPoint, Arc2.EndPoint, Leniancy) = True Then
                NewConnection = New Connection(ConnectionPointTypes.StartPoint, ConnectionPointTypes.EndPoint, Arc1.StartPoint)
            ElseIf AE(Arc1.EndPoint, Arc2.StartPoint, Leniancy) = True Then
                NewConnection = New Connection(ConnectionPointTypes.EndPoint, ConnectionPointTypes.StartPoint, Arc1.EndPoint)
            ElseIf AE(Arc1.EndPoint, Arc2.EndPoint, Leniancy) = True Then
                NewConnection = New Connection(ConnectionPointTypes.EndPoint, ConnectionPointTypes.EndPoint, Arc1.EndPoint)
            End If
        Else
Error_:
            Throw New Exception("'Objects' contains an invalid object type for connected objects")
        End If

        ' The current object's end that the previous connection used as Object2 is already taken,
        ' so a join at that same end is rejected.
        If Not NewConnection Is Nothing AndAlso Not LastConnection Is Nothing AndAlso LastConnection.Object2PointType = NewConnection.Object1PointType Then
            'there was a new connection made in a position that was already used by last connection, therefore reject as only one connection per part point is allowed
            NewConnection = Nothing
        End If

        Return NewConnection
    End Function
    Private Function GetConnectionLineArc(ByVal Line As Line, ByVal Arc As Arc, Optional ByVal Leniancy As Decimal = 0) As Connection
        If AE(Line.Point1, Arc.StartPoint, Leniancy) = True Then
            Return New Connection(ConnectionPointTypes.StartPoint, ConnectionPointTypes.StartPoint, Line.Point1)
        ElseIf AE(Line.Point1, Arc.EndPoint, Leniancy) = True Then
            Return New Connection(ConnectionPointTypes.StartPoint, ConnectionPointTypes.EndPoint, Line.Point1)
        ElseIf AE(Line.Point2, Arc.StartPoint, Leniancy) = True Then
            Return New Connection(ConnectionPointTypes.EndPoint, ConnectionPointTypes.StartPoint, Line.Point2)
        ElseIf AE(Line.Point2, Arc.EndPoint, Leniancy) = True Then
            Return New Connection(ConnectionPointTypes.EndPoint, ConnectionPointTypes.EndPoint, Line.Point2)
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' IndicatorPoint picks the side. The sign comes from the object nearest to it, which must
    ''' implement IIndicatorSign, and 0 counts as 1. Every object must implement IOffsettable or the
    ''' cast throws.
    ''' </summary>
    Public Sub Offset(ByVal Distance As Decimal, ByVal IndicatorPoint As PointD, Optional ByVal Leniancy As Decimal = 0)
        If mblnUnusable = True Then Throw New Exception("This class has become unusable.")
        Dim Object_ As Object = NearestObjectTo(IndicatorPoint, mObjects)
        Dim OffsetSign As Short = CType(Object_, IIndicatorSign).GetIndicatorSign(IndicatorPoint, Leniancy)
        If OffsetSign = 0 Then OffsetSign = 1
        Dim Idx As Integer = mObjects.IndexOf(Object_)

        ' Carries the sign back to object 0 with the same factors the forward loop applies.
        ' Example: Idx = 2, changes 1 then -1, indicator sign 1 gives -1 for object 0, and the
        ' forward loop brings object 2 back to 1.
        For i As Integer = Idx To 1 Step -1
            'if the current connection sign change is 1, nothing is changed.
            'if it is -1 (inverts) then the inputted offset sign is reversed
            OffsetSign *= mConnections(i - 1).OffsetSignChange
        Next

        'offset the first object
        CType(mObjects(0), IOffsettable).Offset(Distance * OffsetSign)


        ' Each object is offset before it is trimmed against its predecessor, so both pieces of a
        ' joint are already in their new positions when they meet.
        For i As Integer = 1 To mObjects.Count - 1
            'if the current connection sign change is 1, nothing is changed.
            'if it is -1 (inverts) then the inputted offset sign is reversed
            OffsetSign *= mConnections(i - 1).OffsetSignChange

            'offset current object
            CType(mObjects(i), IOffsettable).Offset(Distance * OffsetSign)

            'trim objects
            TrimOffsetObjects(mObjects(i - 1), mObjects(i), mConnections(i - 1), Leniancy)
        Next

        'do connection between last and first objects
        If Not mConnections Is Nothing AndAlso mObjects.Count = mConnections.Count Then
            ' Only a closed chain joins the last object back to the first. mConnections is Nothing
            ' for a single object.
            TrimOffsetObjects(mObjects(mObjects.Count - 1), mObjects(0), mConnections(mConnections.Count - 1), Leniancy)
        End If
    End Sub
    ''' <summary>
    ''' Both pieces are extended to a full line or circle, so pieces that separated or overlapped
    ''' after offsetting still meet. Both joined ends are then moved to that one point.
    ''' </summary>
    Private Sub TrimOffsetObjects(ByVal Object1 As Object, ByVal Object2 As Object, ByVal Connection As Connection, Optional ByVal Leniancy As Decimal = 0)
        Dim Object1Intersect As Object = GetTrimOffsetObjectsIntersectObject(Object1)
        Dim Object2Intersect As Object = GetTrimOffsetObjectsIntersectObject(Object2)
        'get the intersection
        Dim slstIPs As IntersectionPointList = Intersections.Intersections.ObjectObject(Object1Intersect, Object2Intersect, Leniancy, False)
        If slstIPs.Count = 0 Then Throw New Exception("Objects are too far apart to intersect once offset")

        Dim IP As PointD = slstIPs(0)
        ' Only the first two crossings are compared. The one nearer Object1's joined end, already
        ' offset, is taken.
        If slstIPs.Count > 1 Then
            'once offset, two objects in most cases may touch more than once. We choose the nearest one to where we would like to trim to
            'get the end point to be trimmed
            Dim ptTo As PointD
            If TypeOf Object1 Is Line Then
                If Connection.Object1PointType = ConnectionPointTypes.StartPoint Then
                    ptTo = CType(Object1, Line).Point1
                Else
                    ptTo = CType(Object1, Line).Point2
                End If
            ElseIf TypeOf Object1 Is Arc Then
                If Connection.Object1PointType = ConnectionPointTypes.StartPoint Then
                    ptTo = CType(Object1, Arc).StartPoint
                Else
                    ptTo = CType(Object1, Arc).EndPoint
                End If
            End If
            If LineLen(ptTo, slstIPs(1)) < LineLen(ptTo, slstIPs(0)) Then
                IP = slstIPs(1)
            End If
        End If

        PerformTrim(Object1, Connection.Object1PointType, IP)
        PerformTrim(Object2, Connection.Object2PointType, IP)
    End Sub
    Private Function GetTrimOffsetObjectsIntersectObject(ByVal Object_ As Object) As Object
        If TypeOf Object_ Is Line Then
            ' Cloned so that clearing IsSegment does not unbound the chain's own line.
            Dim l As Line = CType(CType(Object_, Line).Clone, Line)
            l.IsSegment = False
            Return l
        ElseIf TypeOf Object_ Is Arc Then
            ' An arc stands in as its full circle, with the same centre and radius.
            Dim c As Circle = New Circle
            c.Center = CType(Object_, Arc).Center
            c.Radius = CType(Object_, Arc).Radius
            Return c
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' For an arc only the angle changes, so Point is carried radially onto the arc's circle and
    ''' the radius is kept.
    ''' </summary>
    Private Shared Sub PerformTrim(ByVal Object_ As Object, ByVal ConnectionPointType As ConnectionPointTypes, ByVal Point As PointD)
        If TypeOf Object_ Is Line Then
            If ConnectionPointType = ConnectionPointTypes.StartPoint Then
                CType(Object_, Line).Point1 = Point
            Else
                CType(Object_, Line).Point2 = Point
            End If
        ElseIf TypeOf Object_ Is Arc Then
            'do not use the start and end points as they calculate a new angle from the point every time (big waste of resources)
            If ConnectionPointType = ConnectionPointTypes.StartPoint Then
                CType(Object_, Arc).StartAngle = Angle.BetweenPoints(CType(Object_, Arc).Center, Point, True)
            Else
                CType(Object_, Arc).EndAngle = Angle.BetweenPoints(CType(Object_, Arc).Center, Point, True)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns one FilletInfo per joint that was filleted. Joints with no tangent circle of this
    ''' radius are skipped and left untouched.
    ''' </summary>
    Public Function Fillet(ByVal Radius As Decimal, Optional ByVal Leniancy As Decimal = 0, Optional ByVal DontRecalculateConnections As Boolean = False) As ArrayList
        If mblnUnusable = True Then Throw New Exception("This class has become unusable.")
        Dim slst As ArrayList = New ArrayList
        For i As Integer = 0 To mObjects.Count - 2
            Dim f As FilletInfo = PerformFillet(mObjects(i), mObjects(i + 1), mConnections(i), Radius, Leniancy)
            If Not f Is Nothing Then slst.Add(f)
        Next
        'if we are forming a closed loop (complete circle/rectangle etc.) then fillet the last connection also
        If Not mConnections Is Nothing AndAlso mConnections.Count = mObjects.Count Then
            'loop so do last connection
            Dim f As FilletInfo = PerformFillet(mObjects(mObjects.Count - 1), mObjects(0), mConnections(mConnections.Count - 1), Radius, Leniancy)
            If Not f Is Nothing Then slst.Add(f)
        End If

        If DontRecalculateConnections = False Then
            'because we may no longer have  perfect shape, recalculate connections.
            'as fillet creates a new arc, create new objects list from fillet points instead of objects
            Dim slstObjects As ArrayList = CType(mObjects.Clone, ArrayList)
            For Each f As FilletInfo In slst
                slstObjects.Add(f.Arc)
            Next
            'recalculate the connections
            GetConnections(slstObjects, Leniancy)
        Else
            ' Without recalculation the connections no longer fit the trimmed objects and the arcs
            ' are not in the chain, so this instance is locked.
            mblnUnusable = True
        End If
        Return slst
    End Function
    Private Function PerformFillet(ByVal Object1 As Object, ByVal Object2 As Object, ByVal Connection As Connection, ByVal Radius As Decimal, Optional ByVal Leniancy As Decimal = 0) As FilletInfo
        ' Only the first tangent circle is used.
        Dim circles() As Circle = Circle.ByTangentTangentRadius(Object1, Object2, Radius, Leniancy, False)
        If UBound(circles) = -1 Then
            Return Nothing
        End If

        'two points of tangency to circle, one either side of connection
        Dim pt1, pt2 As PointD
        ' The tangent points are each object's nearest point to the circle centre.
        pt1 = CType(Object1, INearestPointTo).NearestPointTo(circles(0).Center)
        pt2 = CType(Object2, INearestPointTo).NearestPointTo(circles(0).Center)
        'trim the lines to the tangent points
        PerformTrim(Object1, Connection.Object1PointType, pt1)
        PerformTrim(Object2, Connection.Object2PointType, pt2)

        'trimming complete, create arc
        Dim a As Arc = New Arc( _
            circles(0).Center, _
            Radius, _
            Angle.BetweenPoints(circles(0).Center, pt1, True), _
            Angle.BetweenPoints(circles(0).Center, pt2, True))
        ' Seen from the centre, the original corner lies between the two tangent points on the
        ' side the fillet should span. This check decides which of the two arcs between them is
        ' kept.
        If a.ContainsAngle(Angle.BetweenPoints(circles(0).Center, Connection.Point, True), 0) = False Then
            'the arc does not contain the connection angle, so invert it
            a.Invert()
        End If

        ' Keeps the original connection, whose Point is the old corner, so that the trim can be
        ' undone.
        Return New FilletInfo(a, Connection, Object1, Object2, pt1, pt2)
    End Function
    ''' <summary>
    ''' Moves both ends back to the old corner. The fillet arc is not removed here, and no Objects
    ''' or Connections list is changed.
    ''' </summary>
    Public Shared Sub UndoFilletOperation(ByVal FilletInfo As FilletInfo)
        PerformTrim(FilletInfo.Object1, FilletInfo.Connection.Object1PointType, FilletInfo.Connection.Point)
        PerformTrim(FilletInfo.Object2, FilletInfo.Connection.Object2PointType, FilletInfo.Connection.Point)
    End Sub
    ''' <summary>
    ''' Reapplies the tangent points recorded by PerformFillet.
    ''' </summary>
    Public Shared Sub RedoFilletOperation(ByVal FilletInfo As FilletInfo)
        PerformTrim(FilletInfo.Object1, FilletInfo.Connection.Object1PointType, FilletInfo.Object1ConnectionPointAfterFillet)
        PerformTrim(FilletInfo.Object2, FilletInfo.Connection.Object2PointType, FilletInfo.Object2ConnectionPointAfterFillet)
    End Sub
End Class
''' <summary>
''' Object1 and Object2 are the objects PerformFillet trimmed. Undo and Redo move their joined ends
''' between the old corner and the tangent points.
''' </summary>
Public Class FilletInfo
    Public Arc As Arc
    Public Connection As Connection
    Public Object1 As Object
    Public Object2 As Object
    Public Object1ConnectionPointAfterFillet As PointD
    Public Object2ConnectionPointAfterFillet As PointD
    Public Sub New(ByVal nArc As Arc, ByVal nConnection As Connection, ByVal nObject1 As Object, ByVal nObject2 As Object, _
        ByVal nObj1ConnPtAfterFillet As PointD, ByVal nObj2ConnPtAfterFillet As PointD)
        Arc = nArc
        Connection = nConnection
        Object1 = nObject1
        Object2 = nObject2
        Object1ConnectionPointAfterFillet = nObj1ConnPtAfterFillet
        Object2ConnectionPointAfterFillet = nObj2ConnPtAfterFillet
    End Sub
End Class
End Namespace
