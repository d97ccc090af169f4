Imports Geometry.Objects.Handlers.Snap
Imports Geometry.Intersections

Namespace Objects
''' <summary>
''' Holds the center and radius and implements transforms, snapping and offsetting for Circle. Clone
''' and Offset are what the tangent builders in Circle rely on.
''' </summary>
<Serializable()>
Public Class CircleArcBase
    Implements IMoveRotateScaleMirror
    Implements INearestPointTo
    Implements IIsInVicinityOf
    Implements IBoundingRectangle
    Implements ISnappable
    Implements ISnapMarker
    Implements System.ICloneable
    Implements IIntersectsPoint
    Implements IOffsettable
    Implements IIndicatorSign
    Implements IAbstractSnapPoint

    '=====================================================================
    'Inheritance
    '=====================================================================
#Region "Inheritance"
    'CircleArcBase
    '    IMoveRotateScaleMirror
    '    INearestPointTo
    '    Circle
    '        IRectangleContains
    '        IDXF
    '        IHPGL
    '        IGrippable
    '        IDivideable
    '    CircleArcBase

#End Region

#Region "Variables"
    Private mCenter As PointD
    Private mRadius As Decimal
#End Region
    '=====================================================================
    'Properties
    '=====================================================================
#Region "Properties"
    ''' <summary>
    ''' Returns or Sets the CircleCenterPoint
    ''' </summary>
    ''' <value><see cref="PointD">PointD</see></value>
    ''' <returns><see cref="PointD">PointD</see></returns>
    ''' <remarks></remarks>
    Public Property Center() As PointD
        Get
            Return Me.mCenter
        End Get
        Set(ByVal value As PointD)
            Me.mCenter = value
        End Set
    End Property

    ''' <summary>
    ''' Returns or Sets the radius of the circle
    ''' </summary>
    ''' <value>Decimal</value>
    ''' <returns>Radius as Decimal</returns>
    ''' <remarks></remarks>
    Public Property Radius() As Decimal
        Get
            Return Me.mRadius
        End Get
        Set(ByVal value As Decimal)
            ' Negative values are stored as their magnitude, so setting -3 yields 3.
            Me.mRadius = Math.Abs(value)
        End Set
    End Property
#End Region

    '=====================================================================
    'Constructors
    '=====================================================================
#Region "Constructors"
    ''' <summary>
    ''' Create a new Instance of Circle based on its center point and radius
    ''' </summary>
    ''' <param name="nCenter">The center point of the circle</param>
    ''' <param name="nRadius">The radius of the circle</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal nCenter As PointD, ByVal nRadius As Decimal)
        Me.mCenter = nCenter
        ' Stores nRadius as given, without the Math.Abs that the Radius setter applies.
        Me.mRadius = nRadius
    End Sub

    ''' <summary>
    ''' Create a new instance of circle based on 3 points on its edge
    ''' </summary>
    ''' <param name="Point1">First Point of three</param>
    ''' <param name="Point2">Second Point of three</param>
    ''' <param name="Point3">Third Point of three</param>
    ''' <param name="Leniancy">Define the Leniancy used for constructing the circle (It calculates it to be sure)</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal Point1 As PointD, ByVal Point2 As PointD, ByVal Point3 As PointD, Optional ByVal Leniancy As Decimal = 0)
        Dim tmpLine1 As Line
        Dim tmpLine2 As Line
        Dim tmpPoints As IntersectionPointList
        ' The center is where the perpendicular bisectors of Point2-Point3 and Point1-Point3 meet.
        ' Their length of 10 does not matter because LineLine is told to treat them as full lines.
        tmpLine1 = New Line(Point2, Point3, False)
        tmpLine1 = New Line(tmpLine1.Midpoint, tmpLine1.Angle + Angle.D(90, False), 10, False)
        tmpLine2 = New Line(Point1, Point3, False)
        tmpLine2 = New Line(tmpLine2.Midpoint, tmpLine2.Angle + Angle.D(90, False), 10, False)
        tmpPoints = Geometry.Intersections.Intersections.LineLine(tmpLine1, tmpLine2, True, Leniancy)
        ' Collinear points give parallel bisectors and no intersection, so construction fails with
        ' an exception.
        If tmpPoints.Count = 0 Then Throw New Exception("IntersectPoint is not valid")
        Me.mCenter = tmpPoints(0)
        ' The center is equidistant from all three points, so measuring to Point1 is enough.
        Me.mRadius = Functions.LineLen(Point1, tmpPoints(0))
    End Sub
    ''' <summary>
    ''' Leaves the radius at 0 and the center at its default.
    ''' </summary>
    Sub New()
        'Leave empty
    End Sub
#End Region

    '=====================================================================
    'Methods
    '=====================================================================
#Region "Methods"

    ''' <summary>
    ''' Tests if a given Point is on the Circles CirclArcBaseLine
    ''' </summary>
    ''' <param name="Point">Point to Test</param>
    ''' <returns>True if point is on Circles Edge otherwise false</returns>
    Public Overridable Function IntersectsPoint(ByVal Point As PointD, Optional ByVal Leniancy As Decimal = 0) As Boolean Implements IIntersectsPoint.IntersectsPoint
        If AE(LineLen(Point, Me.Center), Me.Radius, Leniancy) Then Return True
        Return False
    End Function

    Public Overridable Function Clone() As Object Implements System.ICloneable.Clone
        ' Always returns a Circle, even when called on an object that is not one, unless a
        ' subclass overrides it.
        Return New Circle(Me.Center, Me.Radius)
    End Function

    ''' <summary>
    ''' Returns the Boundingbox of the Object
    ''' </summary>
    ''' <returns><see cref="System.Drawing.Rectangle">System.Drawing.Rectangle</see></returns>
    ''' <remarks></remarks>
    Public Overridable ReadOnly Property BoundingRectangle _
        As System.Drawing.RectangleF Implements IBoundingRectangle.BoundingRectangle
        Get
            ' Decimal values are narrowed to Single here. Center (5,5) with radius 2 gives X 3, Y
            ' 3, Width 4, Height 4.
            Dim nRectangle As New System.Drawing.RectangleF(Me.mCenter.X - Me.mRadius, _
            Me.mCenter.Y - Me.mRadius, Me.mRadius * 2, Me.mRadius * 2)
            Return nRectangle
        End Get
    End Property

    ''' <summary>
    ''' Moves Circle by a given Vector
    ''' </summary>
    ''' <param name="Shift">Vector to move</param>
    Public Overridable Sub Move(ByVal Shift As PointD) Implements IMoveRotateScaleMirror.Move
        Me.mCenter += Shift
    End Sub


    ''' <summary>
    ''' Rotates the Circle around a given Angle
    ''' </summary>
    ''' <param name="Center">PointD value describing the center of Rotation</param>
    ''' <param name="Angle">Angle to turn around</param>
    ''' <remarks></remarks>
    Public Overridable Sub Rotate(ByVal Center As PointD, ByVal Angle As Angle) Implements IMoveRotateScaleMirror.Rotate
        ' A circle has no orientation, so rotating and mirroring move only the center and the
        ' radius stays.
        Me.mCenter.Rotate(Center, Angle)
    End Sub

    ''' <summary>
    ''' Scales the Circle by a given Factor and if not in Distribute mode
    ''' changes radius accordingly 
    ''' </summary>
    ''' <param name="Center"></param>
    ''' <param name="Factor"></param>
    ''' <param name="DistributeMode"></param>
    ''' <remarks></remarks>
    Public Overridable Sub Scale(ByVal Center As PointD, ByVal Factor As Decimal, Optional ByVal DistributeMode As Boolean = False) Implements IMoveRotateScaleMirror.Scale
        Me.mCenter.Scale(Center, Factor, False)
        ' In DistributeMode only the center moves and the radius keeps its size.
        If Not DistributeMode Then Me.mRadius *= Factor
    End Sub


    ''' <summary>
    ''' Mirrors the Center point of the Circle
    ''' </summary>
    ''' <param name="Line"></param>
    ''' <remarks></remarks>
    Public Overridable Sub Mirror(ByVal Line As Line) Implements IMoveRotateScaleMirror.Mirror
        Me.mCenter.Mirror(Line)
    End Sub

    ''' <summary>
    ''' returns the nearest point on the Circle to the provided Point
    ''' </summary>
    ''' <param name="Point"></param>
    ''' <returns>Result as PointD</returns>
    Public Overridable Function NearestPointTo(ByVal Point As PointD) As PointD Implements INearestPointTo.NearestPointTo
        ' The nearest rim point lies on the ray from the center through Point.
        Dim Angle As Angle = Angle.BetweenPoints(Me.Center, Point, True)
        Return PointD.ByStartAngleLength(Me.Center, Angle, Me.Radius)
    End Function

    '===========================================================================================
    'IIsInVicinityOf
    '===========================================================================================
    'Checks if the point provided is in the Vicinity of the object with a provided Proximity (IIsInVicinityOf)
    Public Function IsInVicinityOf(ByVal Point As PointD, ByVal Proximity As Decimal) As Boolean Implements IIsInVicinityOf.IsInVicinityOf
        ' This is the distance to the rim from either inside or outside. With radius 5, a point 3
        ' from the center is 2 away.
        Return Functions.LineLen(Me.NearestPointTo(Point), Point) <= Proximity
    End Function

    '===========================================================================================
    'ISnappable
    '===========================================================================================
    'Checks for Snaps on, and around the Circle (ISnappable)
    Public Overridable Sub CheckForSnap(ByVal Point As PointD, ByVal Proximity As Single, ByVal SnapTo As Geometry.Objects.Handlers.Snap.SnapTo, _
            ByRef SnappedPoints As MyCollections.TypedArrayList(Of Geometry.Objects.Handlers.Snap.SnapPoint), _
            Optional ByVal ObjectUnderConstruction As Object = Nothing, Optional ByVal Leniancy As Decimal = 0) Implements Geometry.Objects.Handlers.Snap.ISnappable.CheckForSnap
        '------------------------------------------------------
        '--"Normal"
        '------------------------------------------------------
        Dim Perp1 As Angle
        Dim Perp2 As Angle
        Dim TanPoint As PointD
        Dim MidAngle As Angle
        Dim TanAngle As Angle
        Dim TanAngle1 As Angle
        Dim TanAngle2 As Angle
        Dim asin As Double
        Dim tmpLine As Line
        Dim tmpAngle As Angle
        '------------------------------------------------------
        '--"Normal"
        '------------------------------------------------------
        'Nearest
        If SnapTo(SnapTypes.Nearest) Then Me.CheckSnapPoint(Point, SnappedPoints, Proximity, Me.NearestPointTo(Point), SnapTypes.Nearest)
        'Quadrant
        If SnapTo(SnapTypes.Quadrant) Then
            Me.CheckSnapAnglePoint(Point, SnappedPoints, Proximity, Angle.D(0, False), Nothing, Leniancy, SnapTypes.Quadrant)
            Me.CheckSnapAnglePoint(Point, SnappedPoints, Proximity, Angle.D(90, False), Nothing, Leniancy, SnapTypes.Quadrant)
            Me.CheckSnapAnglePoint(Point, SnappedPoints, Proximity, Angle.D(180, False), Nothing, Leniancy, SnapTypes.Quadrant)
            Me.CheckSnapAnglePoint(Point, SnappedPoints, Proximity, Angle.D(270, False), Nothing, Leniancy, SnapTypes.Quadrant)
        End If

        '------------------------------------------------------
        '--ObjectUnderConstruction
        '------------------------------------------------------
        'Perpendicular Snap
        If SnapTo(SnapTypes.Perpendicular) Then
            ' The rim points seen at right angles from the start of the line being drawn lie on
            ' the line through the center, one near and one far. The check is skipped when the
            ' start point is the center, where no direction exists.
            If TypeOf ObjectUnderConstruction Is Line AndAlso Not DirectCast(ObjectUnderConstruction, Line).Point1 = Me.mCenter Then
                Perp1 = Angle.BetweenPoints(Me.mCenter, DirectCast(ObjectUnderConstruction, Line).Point1, True)
                Me.CheckSnapAnglePoint(Point, SnappedPoints, Proximity, Perp1, ObjectUnderConstruction, Leniancy, SnapTypes.Perpendicular)
                Perp1 = Angle.BetweenPoints(DirectCast(ObjectUnderConstruction, Line).Point1, Me.mCenter, True)
                Me.CheckSnapAnglePoint(Point, SnappedPoints, Proximity, Perp1, ObjectUnderConstruction, Leniancy, SnapTypes.Perpendicular)
            End If
        End If
        'Tangent Snap
        If SnapTo(SnapTypes.Tangent) Then
            ' A tangent exists only when the start point lies outside the circle. In the right
            ' triangle formed by the center, the start point and the tangent point, the angle at
            ' the center is 90° - asin(r/d). For r 1 and d 2 this is 90 - 30 = 60 degrees to
            ' either side of the direction toward the start point.
            If TypeOf ObjectUnderConstruction Is Line AndAlso LineLen(DirectCast(ObjectUnderConstruction, Line).Point1, Me.mCenter) > Me.mRadius Then
                tmpAngle = New Angle(Math.Asin(Me.mRadius / LineLen(Me.mCenter, DirectCast(ObjectUnderConstruction, Line).Point1)), Angle.AngleMeasurements.Radians, False)
                MidAngle = Angle.D(90, False) - tmpAngle
                Perp1 = Angle.BetweenPoints(Me.mCenter, DirectCast(ObjectUnderConstruction, Line).Point1, True)
                Me.CheckSnapAnglePoint(Point, SnappedPoints, Proximity, Perp1 + MidAngle, ObjectUnderConstruction, Leniancy, SnapTypes.Tangent)
                Me.CheckSnapAnglePoint(Point, SnappedPoints, Proximity, Perp1 - MidAngle, ObjectUnderConstruction, Leniancy, SnapTypes.Tangent)
            ElseIf TypeOf ObjectUnderConstruction Is Circle AndAlso DirectCast(ObjectUnderConstruction, Circle).Center <> Me.mCenter Then
                Perp1 = Angle.BetweenPoints(Me.mCenter, DirectCast(ObjectUnderConstruction, Circle).Center, True)
                TanPoint = PointD.ByStartAngleLength(Me.mCenter, Perp1, Me.mRadius)
                Me.CheckSnapAnglePoint(Point, SnappedPoints, Proximity, Perp1, ObjectUnderConstruction, Leniancy, SnapTypes.Tangent)
                Me.CheckSnapAnglePoint(Point, SnappedPoints, Proximity, Perp1 + Angle.D(180, False), ObjectUnderConstruction, Leniancy, SnapTypes.Tangent)
            End If
        End If

        'Angle
        If SnapTo(SnapTypes.Angle) Then
            If TypeOf ObjectUnderConstruction Is Line AndAlso Not DirectCast(ObjectUnderConstruction, Line).Point1 = Me.mCenter Then
                tmpLine = DirectCast(ObjectUnderConstruction, Line)
                ' With AngleSetting 0, sin(90°) is 1, so this ratio is r/d and TanAngle equals the
                ' tangent MidAngle.
                asin = Me.mRadius * Math.Sin(CDbl((Angle.D(90, False) + SnapTo.AngleSetting).Radians)) / LineLen(Me.mCenter, tmpLine.Point1)
                ' A ratio above 1 has no arcsine, so no angle snap exists. Exit Sub skips nothing
                ' else only because this is the last check in the method.
                If asin > 1 Then Exit Sub
                TanAngle = Angle.D(90, False) - New Angle(Math.Asin(asin), Angle.AngleMeasurements.Radians, False)
                TanAngle1 = TanAngle - SnapTo.AngleSetting
                TanAngle2 = TanAngle + SnapTo.AngleSetting
                TanAngle1.Simplify(False)
                TanAngle2.Simplify(False)
                Perp1 = Angle.BetweenPoints(Me.mCenter, tmpLine.Point1, True)
                ' There are four candidates: TanAngle1 and TanAngle2, each on both sides of the
                ' direction toward the start point.
                Me.CheckSnapAnglePoint(Point, SnappedPoints, Proximity, Perp1 + TanAngle2, ObjectUnderConstruction, Leniancy, SnapTypes.Angle)
                Me.CheckSnapAnglePoint(Point, SnappedPoints, Proximity, Perp1 - TanAngle2, ObjectUnderConstruction, Leniancy, SnapTypes.Angle)
                Me.CheckSnapAnglePoint(Point, SnappedPoints, Proximity, Perp1 + TanAngle1, ObjectUnderConstruction, Leniancy, SnapTypes.Angle)
                Me.CheckSnapAnglePoint(Point, SnappedPoints, Proximity, Perp1 - TanAngle1, ObjectUnderConstruction, Leniancy, SnapTypes.Angle)
            End If
        End If
    End Sub
    Private Sub CheckSnapPoint(ByVal Point As PointD, ByVal SnappedPoints As MyCollections.TypedArrayList(Of Geometry.Objects.Handlers.Snap.SnapPoint), ByVal Proximity As Decimal, ByVal SnapPoint As PointD, ByVal Type As Geometry.Objects.Handlers.Snap.SnapTypes)
        Dim Distance As Decimal = Functions.LineLen(Point, SnapPoint)
        ' Only points within Proximity are added, each stored with its distance.
        If Distance <= Proximity Then SnappedPoints.Add(New Geometry.Objects.Handlers.Snap.SnapPoint(Type, SnapPoint, Distance, Me))
    End Sub
    Protected Overridable Sub CheckSnapAnglePoint(ByVal Point As PointD, ByVal SnappedPoints As MyCollections.TypedArrayList(Of Geometry.Objects.Handlers.Snap.SnapPoint), _
                                                  ByVal Proximity As Decimal, ByVal Angle As Angle, Optional ByVal OUC As Object = Nothing, _
                                                  Optional ByVal Leniancy As Decimal = 0, Optional ByVal Type As Geometry.Objects.Handlers.Snap.SnapTypes = Geometry.Objects.Handlers.Snap.SnapTypes.Angle)
        Angle.Simplify(False)
        Dim tmpPoint As PointD = PointD.ByStartAngleLength(Me.mCenter, Angle, Me.mRadius)
        ' Candidates that coincide with the start point of the line under construction, within
        ' Leniancy, are dropped.
        If TypeOf OUC Is Line Then If AE(tmpPoint, DirectCast(OUC, Line).Point1, Leniancy) Then Exit Sub
        Me.CheckSnapPoint(Point, SnappedPoints, Proximity, tmpPoint, Type)
    End Sub
    'Returns all Points that should be marked by the IGrip Interface (ISnapMarker)
    Public Sub CheckForSnapMarker(ByVal SnapTo As Geometry.Objects.Handlers.Snap.SnapTo, ByVal MarkerPoints As MyCollections.TypedArrayList(Of PointD)) Implements Geometry.Objects.Handlers.Snap.ISnapMarker.CheckForSnapMarker
        ' The Contains check keeps concentric circles from adding the same center marker twice.
        If SnapTo(SnapTypes.Center) AndAlso Not MarkerPoints.Contains(Me.mCenter) Then MarkerPoints.Add(Me.mCenter)
    End Sub

    'Checks if the point provided is in the Vicinity of the object with a provided Proximity (IAbstractSnapPoint)
    Public Function IsInVicinityOfAbstractSnapPoint(ByVal Point As PointD, ByVal Proximity As Decimal) As Boolean Implements Geometry.Objects.Handlers.Snap.IAbstractSnapPoint.IsInVicinityOfAbstractSnapPoint
        ' This is measured to the center, not the rim, since the center is the abstract snap
        ' point.
        Return Functions.LineLen(Me.mCenter, Point) <= Proximity
    End Function

    'Checks for Snaps on, and around the object (IAbstractSnapPoint)
    Public Sub CheckForAbstractSnap( _
        ByVal Point As PointD, _
        ByVal Proximity As Single, _
        ByVal SnapTo As Geometry.Objects.Handlers.Snap.SnapTo, _
        ByRef SnappedPoints As MyCollections.TypedArrayList(Of Geometry.Objects.Handlers.Snap.SnapPoint), _
        Optional ByVal ObjectUnderConstruction As Object = Nothing, _
        Optional ByVal Leniancy As Decimal = 0) Implements Geometry.Objects.Handlers.Snap.IAbstractSnapPoint.CheckForAbstractSnap

        'Center
        If SnapTo(Geometry.Objects.Handlers.Snap.SnapTypes.Center) Then Me.CheckSnapPoint(Point, SnappedPoints, Proximity, Me.mCenter, Geometry.Objects.Handlers.Snap.SnapTypes.Center)
    End Sub

    Public Overridable Function GetIndicatorSign(ByVal IndicatorPoint As PointD, Optional ByVal Leniancy As Decimal = 0) As Short Implements IIndicatorSign.GetIndicatorSign
        Dim Distance As Decimal
        Distance = LineLen(IndicatorPoint, mCenter)
        ' This is an exact comparison: 0 only when the distance equals the radius exactly, 1
        ' outside, -1 inside.
        If Distance = mRadius Then Return 0
        If Distance > mRadius Then
            Return 1
        Else
            Return -1
        End If
    End Function

    Public Overridable Sub Offset(ByVal SignedDistance As Decimal) Implements IOffsettable.Offset
        ' This goes through the Radius setter, so a result below zero flips sign: radius 3 offset
        ' by -5 gives 2. The tangent builders in Circle rely on this for their inner offsets.
        Radius += SignedDistance
    End Sub
#End Region
End Class
End Namespace
