' Models an ellipse by its center, its two semi-axis lengths and the tilt of its major axis, and
' lets the drawing framework move, snap to, grip, test and export it. Each point on the curve
' comes from PointByAngle, which takes a parameter t, and ParameterOf turns a point's direction
' from the center back into that t. NearestPointTo, IntersectsPoint and GetIndicatorSign therefore
' all work by projecting along the ray from the center. The center and the two foci, which lie
' along the tilt direction at the linear eccentricity, serve as marker and abstract snap points,
' while the four axis vertices serve as quadrant snaps and deformation grips. Transformations
' change only the four fields, and the derived points are recomputed on each read.
#Region "Imports"

Imports Geometry.Functions
Imports Geometry.Constants
Imports System.ComponentModel
Imports Geometry.GripEditing
Imports Geometry.Objects.Handlers.Snap
Imports Geometry.ImportExport.HPGL
Imports Geometry.ImportExport.DXF
Imports MyCollections

#End Region

Namespace Objects
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Represents a geometrical ellipse.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    <Serializable()> _
    Public Class Ellipse
        Implements IMoveRotateScaleMirror, INearestPointTo, IIsInVicinityOf, _
        ISnappable, ISnapMarker, IAbstractSnapPoint, IBoundingRectangle, IRectangleContains, _
        ICloneable, IIntersectsPoint, IOffsettable, IIndicatorSign, IDXF, _
        IHPGL, IGrippable, IDivideable

#Region "Member Variables"

        ''' <summary>
        ''' Center of the ellipse, and the pivot for the foci, vertices and grips.
        ''' </summary>
        Dim mCenter As PointD
        ''' <summary>
        ''' Half-length of the axis pointing in the direction mAngle; the point at parameter 0 lies
        ''' this far from the center along that direction.
        ''' </summary>
        Dim mSemiMajorAxis As Decimal
        ''' <summary>
        ''' Half-length of the perpendicular axis. The eccentricity formulas assume it is not larger
        ''' than mSemiMajorAxis.
        ''' </summary>
        Dim mSemiMinorAxis As Decimal
        ''' <summary>
        ''' Tilt of the major axis, used by PointByAngle as the rotation phi applied to the
        ''' ellipse's local coordinates.
        ''' </summary>
        Dim mAngle As Angle

#End Region

#Region "Parameters"

        ''' <summary>
        ''' Typed Object, so reads box the field and writes convert the value back implicitly; a
        ''' value that cannot convert to PointD throws at run time.
        ''' </summary>
        Public Property Center() As Object
            Get
                Return mCenter
            End Get
            Set(ByVal Value As Object)
                mCenter = Value
            End Set
        End Property

        ''' <summary>
        ''' Typed Object like Center, so the assigned value is converted to Decimal on write.
        ''' </summary>
        Public Property SemiMajorAxis() As Object
            Get
                Return mSemiMajorAxis
            End Get
            Set(ByVal Value As Object)
                mSemiMajorAxis = Value
            End Set
        End Property

        Public Property SemiMinorAxis() As Object
            Get
                Return mSemiMinorAxis
            End Get
            Set(ByVal Value As Object)
                mSemiMinorAxis = Value
            End Set
        End Property

        Public Property Angle() As Angle
            Get
                Return mAngle
            End Get
            Set(ByVal Value As Angle)
                mAngle = Value
            End Set
        End Property

        ''' <summary>
        ''' e = sqrt(1 - b²/a²), computed in Double and converted to Decimal. For a = 5 and b = 3
        ''' this gives sqrt(1 - 9/25) = 0.8. A zero or smaller semi-major axis gives a value that
        ''' cannot become a Decimal.
        ''' </summary>
        Public ReadOnly Property Eccentricity() As Decimal
            Get
                Return Math.Sqrt(1 - Math.Pow(mSemiMinorAxis, 2) / Math.Pow(mSemiMajorAxis, 2))
            End Get
        End Property

        ''' <summary>
        ''' c = sqrt(a² - b²), the distance from the center to each focus. For a = 5 and b = 3, c =
        ''' 4, and for a circle c = 0, so both foci coincide with the center.
        ''' </summary>
        Public ReadOnly Property LinearEccentricity() As Decimal
            Get
                Return Math.Sqrt(Math.Pow(mSemiMajorAxis, 2) - Math.Pow(mSemiMinorAxis, 2))
            End Get
        End Property

        ''' <summary>
        ''' Steps c along the tilt direction. For center (0,0), a = 5, b = 3 and mAngle = 0, this is
        ''' (4,0).
        ''' </summary>
        Public ReadOnly Property FocusPoint1() As PointD
            Get
                Return PointD.ByStartAngleLength(mCenter, mAngle, LinearEccentricity)
            End Get
        End Property

        ''' <summary>
        ''' Steps c in the opposite direction, mAngle + 180°. With the numbers above this gives
        ''' (-4,0).
        ''' </summary>
        Public ReadOnly Property FocusPoint2() As PointD
            Get
                Return PointD.ByStartAngleLength(mCenter, mAngle + Angle.D(180), LinearEccentricity)
            End Get
        End Property

#End Region

#Region "Constructor"

        ''' <summary>
        ''' Stores the four defining values as given, without checking their order or sign.
        ''' </summary>
        Public Sub New(ByVal nCenter As PointD, ByVal nSemiMajorAxis As Decimal, _
                       ByVal nSemiMinorAxis As Decimal, ByVal nAngle As Angle)
            mCenter = nCenter
            mSemiMajorAxis = nSemiMajorAxis
            mSemiMinorAxis = nSemiMinorAxis
            mAngle = nAngle
        End Sub

        ''' <summary>
        ''' Leaves all fields at their type defaults, so they must be set through the properties
        ''' before any geometry is computed.
        ''' </summary>
        Public Sub New()
        End Sub

#End Region

#Region "Ellipse Specific Functions"

        ''' <summary>
        ''' Uses the argument as the parameter t of (a cos t, b sin t) in the ellipse's own axes,
        ''' then rotates that point by mAngle about the center. For a = 4, b = 2, mAngle = 0 and t
        ''' = 90°, the result is (cx, cy + 2).
        ''' </summary>
        Public Function PointByAngle(ByVal Angle As Angle) As PointD
            ' The parameter named Angle shadows the Angle property, so .Radians here is the curve
            ' parameter t, while mAngle supplies the tilt.
            With Angle
                Dim CosAng As Double = Math.Cos(.Radians)
                Dim SinAng As Double = Math.Sin(.Radians)

                Dim CosPhi As Double = Math.Cos(mAngle.Radians)

                Dim SinPhi As Double = Math.Sin(mAngle.Radians)

                ' Applies the rotation (x cos phi - y sin phi, x sin phi + y cos phi) to the local
                ' point (a cos t, b sin t), then adds the center. The Double products are
                ' converted to Decimal with CDec.
                Dim Pt1 As New _
                PointD(CDec(mCenter.X + (mSemiMajorAxis * CosAng * CosPhi - _
                mSemiMinorAxis * SinAng * SinPhi)), _
                CDec(mCenter.Y + (mSemiMajorAxis * CosAng * SinPhi + _
                mSemiMinorAxis * SinAng * CosPhi)))

                PointByAngle = Pt1
            End With
        End Function

        ''' <summary>
        ''' Returns the parameter t for which PointByAngle lies on the ray from the center through
        ''' Point.
        ''' </summary>
        Private Function ParameterOf(ByVal Point As PointD) As Angle
            ' Offset of the point from the center, in world coordinates.
            Dim dx As Double = Point.X - mCenter.X
            Dim dy As Double = Point.Y - mCenter.Y
            Dim CosPhi As Double = Math.Cos(mAngle.Radians)
            Dim SinPhi As Double = Math.Sin(mAngle.Radians)
            ' Rotates the offset by -phi into local coordinates (u, v). A curve point on the same
            ' ray needs (a cos t, b sin t) proportional to (u, v), so t = atan2(v·a, u·b).
            ' Example: a = 4, b = 2, phi = 0 and offset (1,1) give atan2(4, 2) ≈ 63.43°, and
            ' PointByAngle then returns about (1.789, 1.789), which lies on y = x. The center
            ' itself gives atan2(0, 0) = 0, so it maps to the vertex at parameter 0.
            Return Angle.D(Math.Atan2((dy * CosPhi - dx * SinPhi) * mSemiMajorAxis, _
            (dx * CosPhi + dy * SinPhi) * mSemiMinorAxis) * 180 / Math.PI)
        End Function

#End Region

#Region "Transformation Functions"

        Public Sub Move(ByVal Shift As PointD) Implements IMoveRotateScaleMirror.Move
            ' Only the center moves; the axes and the tilt are unchanged.
            mCenter = mCenter + Shift
        End Sub

        ''' <summary>
        ''' Turns the center about the given pivot and adds the same angle to the tilt, so the whole
        ''' curve rotates rigidly.
        ''' </summary>
        Public Sub Rotate(ByVal Center As PointD, ByVal Angle As Angle) Implements IMoveRotateScaleMirror.Rotate
            mCenter.Rotate(Center, Angle)
            mAngle = mAngle + Angle
        End Sub

        ''' <summary>
        ''' When DistributeMode is True, only the center's position is scaled and the ellipse keeps
        ''' its size. Otherwise both semi-axes are multiplied by Factor as well, so a = 4, b = 2
        ''' with Factor 0.5 becomes a = 2, b = 1.
        ''' </summary>
        Public Sub Scale(ByVal Center As PointD, ByVal Factor As Decimal, _
        Optional ByVal DistributeMode As Boolean = False) Implements IMoveRotateScaleMirror.Scale

            mCenter.Scale(Center, Factor)
            If DistributeMode = False Then
                mSemiMajorAxis = mSemiMajorAxis * Factor
                mSemiMinorAxis = mSemiMinorAxis * Factor
            End If
        End Sub

        Public Sub Mirror(ByVal Line As Line) Implements IMoveRotateScaleMirror.Mirror
            mCenter.Mirror(Line)
            ' Reflecting a direction phi across a line of direction theta gives 2·theta - phi. For
            ' example, theta = 45° and phi = 0° give 90°. The semi-axes stay the same because an
            ' ellipse is symmetric about its own axes.
            mAngle = Line.Angle - (mAngle - Line.Angle)
        End Sub

#End Region

#Region "Point specific Functions"

        Public Function NearestPointTo(ByVal Point As PointD) As PointD Implements INearestPointTo.NearestPointTo
            ' The ellipse point on the ray from the center through Point is taken, so the result
            ' always lies on the ellipse.
            NearestPointTo = PointByAngle(ParameterOf(Point))
        End Function

        ''' <summary>
        ''' Measures the distance to the radial projection from NearestPointTo. When that distance
        ''' exceeds Proximity, the Function ends without a Return and yields the Boolean default,
        ''' False.
        ''' </summary>
        Public Function IsInVicinityOf(ByVal Point As PointD, _
        ByVal Proximity As Decimal) As Boolean Implements IIsInVicinityOf.IsInVicinityOf
            If LineLen(NearestPointTo(Point), Point) <= Proximity _
            Then Return True
        End Function

#End Region

#Region "ISnappable Member"

        Public Overridable Overloads Sub CheckForSnap( _
        ByVal Point As PointD, ByVal Proximity As Single, _
        ByVal SnapTo As SnapTo, ByRef SnappedPoints As TypedArrayList(Of SnapPoint), _
        Optional ByVal ObjectUnderConstruction As Object = Nothing, _
        Optional ByVal Leniancy As Decimal = 0) Implements ISnappable.CheckForSnap

            ' Each enabled snap type may add an entry to SnappedPoints; entries from other snap
            ' types are kept as they are, so several may be added in one call.
            If SnapTo(SnapTypes.Nearest) Then
                CheckSnapPoint(Point, SnappedPoints, Proximity, NearestPointTo(Point), SnapTypes.Nearest)
            End If

            If SnapTo(SnapTypes.Quadrant) Then
                ' The four quadrant candidates sit at parameters 0, 90, 180 and 270
                ' degrees. No object under construction is passed, so none of them is suppressed.
                CheckSnapAnglePoint(Point, SnappedPoints, Proximity, Angle.D(0), , _
                Leniancy, SnapTypes.Quadrant)
                CheckSnapAnglePoint(Point, SnappedPoints, Proximity, Angle.D(90), , _
                Leniancy, SnapTypes.Quadrant)
                CheckSnapAnglePoint(Point, SnappedPoints, Proximity, Angle.D(180), , _
                Leniancy, SnapTypes.Quadrant)
                CheckSnapAnglePoint(Point, SnappedPoints, Proximity, Angle.D(270), , _
                Leniancy, SnapTypes.Quadrant)
            End If

        End Sub

        ''' <summary>
        ''' Adds a SnapPoint carrying its type, its location, its distance from the cursor and this
        ''' ellipse as owner, but only when the candidate is within Proximity. The list is not
        ''' checked for duplicates.
        ''' </summary>
        Private Overloads Sub CheckSnapPoint(ByVal Point As PointD, _
        ByVal SnappedPoints As TypedArrayList(Of SnapPoint), ByVal Proximity As Decimal, _
        ByVal SnapPoint As PointD, ByVal Type As SnapTypes)
            Dim Distance As Decimal = LineLen(Point, SnapPoint)
            If Distance <= Proximity Then
                SnappedPoints.Add(New SnapPoint(Type, SnapPoint, Distance, Me))
            End If
        End Sub

        Protected Overridable Overloads Sub CheckSnapAnglePoint(ByVal Point As PointD, _
        ByVal SnappedPoints As TypedArrayList(Of SnapPoint), ByVal Proximity As Decimal, _
        ByVal Angle As Angle, _
        Optional ByVal OUC As Object = Nothing, _
        Optional ByVal Leniancy As Decimal = 0, Optional ByVal Type As SnapTypes = SnapTypes.Angle)
            ' The angle is simplified before the curve point is computed, and PointByAngle treats
            ' it as the parameter t, not as a polar direction.
            Angle.Simplify()
            Dim SnapPoint As PointD = PointByAngle(Angle)
            ' When a Line is under construction and its Point1 matches the candidate within
            ' Leniancy, the candidate is dropped, so the start point of the line being drawn is
            ' not offered back as a snap target.
            If TypeOf OUC Is Line Then
                If AE(SnapPoint, DirectCast(OUC, Line).Point1, Leniancy) Then
                    Exit Sub
                End If
            End If
            CheckSnapPoint(Point, SnappedPoints, Proximity, SnapPoint, Type)
        End Sub

        Public Overloads Sub CheckForSnapMarker(ByVal SnapTo As SnapTo, _
        ByVal MarkerPoints As TypedArrayList(Of PointD)) Implements ISnapMarker.CheckForSnapMarker

            ' Markers are plain points collected for display. Contains is checked first, so a
            ' point the list already treats as equal is not added twice.
            If SnapTo(SnapTypes.Center) AndAlso Not MarkerPoints.Contains(mCenter) Then
                MarkerPoints.Add(mCenter)
            End If

            ' The two foci are shown as node markers. For a circle they equal the center, and the
            ' Contains checks then keep them from being added again.
            If SnapTo(SnapTypes.Node) Then
                If Not MarkerPoints.Contains(FocusPoint1) Then
                    MarkerPoints.Add(FocusPoint1)
                End If
                If Not MarkerPoints.Contains(FocusPoint2) Then
                    MarkerPoints.Add(FocusPoint2)
                End If
            End If

        End Sub

#End Region

#Region "HandlersNew"

#Region "ISnapPoint"

        Public Function IsInVicinityOfAbstractSnapPoint( _
        ByVal Point As PointD, ByVal Proximity As Decimal) _
        As Boolean Implements IAbstractSnapPoint.IsInVicinityOfAbstractSnapPoint
            ' Checks the center, then FocusPoint1, then FocusPoint2, and returns True on the first
            ' one within Proximity. If none matches, the Function falls through to False.
            If LineLen(mCenter, Point) <= Proximity Then
                Return True
            ElseIf LineLen(FocusPoint1, Point) <= Proximity Then
                Return True
            ElseIf LineLen(FocusPoint2, Point) <= Proximity Then
                Return True
            End If
        End Function

        Public Overloads Sub CheckForAbstractSnap( _
        ByVal Point As PointD, ByVal Proximity As Single, _
        ByVal SnapTo As SnapTo, ByRef SnappedPoints As TypedArrayList(Of SnapPoint), _
        Optional ByVal ObjectUnderConstruction As Object = Nothing, _
        Optional ByVal Leniancy As Decimal = 0) Implements IAbstractSnapPoint.CheckForAbstractSnap

            ' Mirrors CheckForSnapMarker: the center snaps as Center type and both foci as Node
            ' type, each through the same proximity filter in CheckSnapPoint.
            If SnapTo(SnapTypes.Center) Then
                CheckSnapPoint(Point, SnappedPoints, Proximity, mCenter, _
                SnapTypes.Center)
            End If

            If SnapTo(SnapTypes.Node) Then
                CheckSnapPoint(Point, SnappedPoints, Proximity, FocusPoint1, _
                SnapTypes.Node)
                CheckSnapPoint(Point, SnappedPoints, Proximity, FocusPoint2, _
                SnapTypes.Node)
            End If

        End Sub

#End Region

#End Region

#Region "BoundingRectangle"

        Public Overridable ReadOnly Property BoundingRectangle() As _
        System.Drawing.RectangleF Implements IBoundingRectangle.BoundingRectangle
            Get

            End Get

        End Property

#End Region

#Region "Rectangle Contains"

        Public Function RectangleContains(ByVal Rectangle As System.Drawing.RectangleF, _
        Optional ByVal ReturnTrueEvenIfOnlyContainsPart As Boolean = False, _
        Optional ByVal Leniancy As Decimal = 0) As Boolean _
        Implements IRectangleContains.RectangleContains

        End Function

#End Region

#Region "ICloneable Members"

        Public Overridable Overloads Function Clone() As Object _
        Implements ICloneable.Clone
            ' Reads the center through the Object-typed property and casts it back, then builds a
            ' new ellipse from the current field values.
            Return New Ellipse(CType(Center, PointD), mSemiMajorAxis, mSemiMinorAxis, mAngle)
        End Function

#End Region

#Region "Intersects Point"

        Public Overridable Function IntersectsPoint(ByVal Point As PointD, _
        Optional ByVal Leniancy As Decimal = 0) As Boolean _
        Implements IIntersectsPoint.IntersectsPoint

            ' Uses the same radial projection as NearestPointTo and compares the result with the
            ' point using AE with the given Leniancy.
            Dim Nearest As PointD = PointByAngle(ParameterOf(Point))
            If AE(Nearest, Point, Leniancy) Then
                Return True
            Else
                Return False
            End If
        End Function
#End Region

#Region "Indicator Sign"

        Public Overridable Function GetIndicatorSign(ByVal IndicatorPoint As PointD, _
        Optional ByVal Leniancy As Decimal = 0) As Short _
        Implements IIndicatorSign.GetIndicatorSign

            ' Compares the point's distance from the center with that of the ellipse point on the
            ' same ray. The result is 1 when the point is farther (outside), -1 when it is
            ' nearer, and 0 only on exact Decimal equality.
            Dim len1 As Decimal = LineLen(mCenter, IndicatorPoint)
            ' ParameterOf puts PointByAngle on the same ray as IndicatorPoint, so len2 is the
            ' curve's radius in that direction. Example: a = 4, b = 2, phi = 0 and a point at (cx
            ' + 3, cy) give len1 = 3 and len2 = 4, so the result is -1.
            Dim ang As Angle = ParameterOf(IndicatorPoint)
            Dim len2 As Decimal = LineLen(mCenter, PointByAngle(ang))
            If len1 = len2 Then
                Return 0
            ElseIf len1 > len2 Then
                Return 1
            Else
                Return -1
            End If

        End Function

#End Region

#Region "Offset"

        Public Overridable Sub Offset(ByVal SignedDistance As Decimal) _
        Implements IOffsettable.Offset
            ' Adds the same signed amount to both semi-axes. For example, a = 4, b = 2 with +1
            ' becomes a = 5, b = 3.
            mSemiMajorAxis += SignedDistance
            mSemiMinorAxis += SignedDistance
        End Sub

#End Region

#Region "IGrippable"

        Public ReadOnly Property Grip(ByVal Index As Integer) As Grip Implements IGrippable.Grip
            Get
                ' Index 0 is the center grip, which moves the ellipse. Indices 1 to 4 are the axis
                ' vertices at parameters 0°, 90°, 180° and 270°, which lie at ±a along the tilt
                ' direction and ±b across it.
                If Index = 0 Then
                    Return New Grip(Me, Index, mCenter, GripTypes.Move)
                ElseIf Index = 1 Then
                    Return New Grip(Me, Index, PointByAngle(Angle.D(0)), GripTypes.Deformation)
                ElseIf Index = 2 Then
                    Return New Grip(Me, Index, PointByAngle(Angle.D(90)), GripTypes.Deformation)
                ElseIf Index = 3 Then
                    Return New Grip(Me, Index, PointByAngle(Angle.D(180)), GripTypes.Deformation)
                ElseIf Index = 4 Then
                    Return New Grip(Me, Index, PointByAngle(Angle.D(270)), GripTypes.Deformation)
                Else
                    Throw New ArgumentException("Index is out of range.")
                End If
            End Get
        End Property

        Public ReadOnly Property GripCount() As Integer Implements IGrippable.GripCount
            Get
                ' Matches the indices 0 to 4 that Grip accepts.
                Return 5
            End Get
        End Property

        Public Sub SetGripLocation(ByVal Index As Integer, ByVal Location As PointD, _
        Optional ByVal Leniancy As Decimal = 0) Implements IGrippable.SetGripLocation

            ' Index 0 replaces the center directly. Indices outside 0 to 4 throw the same
            ' ArgumentException as Grip.
            If Index = 0 Then
                mCenter = Location
            ElseIf Index = 1 Then
            ElseIf Index = 2 Then
            ElseIf Index = 3 Then
            ElseIf Index = 4 Then
            Else
                Throw New ArgumentException("Index is out of range.")
            End If

        End Sub

#End Region

#Region "IDivisable"

        Public Function GetDivisionPoint(ByVal Divisions As Integer, _
        ByVal DivisionPoint As Integer) As PointD Implements IDivideable.GetDivisionPoint

        End Function

        Public Function FormsClosedLoop() As Boolean Implements IDivideable.FormsClosedLoop

            ' An ellipse is one closed curve, so True is returned unconditionally.
            Return True

        End Function

#End Region

#Region "DXF"

        Public ReadOnly Property DXFData() As String Implements IDXF.DXFData
            Get
                ' The major axis vector, relative to the center, is written as group codes 11/21.
                Dim ToExportAs As PointD = PointD.ByStartAngleLength(New PointD(0, 0), mAngle, mSemiMajorAxis)

                ' The string is built by appending, with each group code and each value on its own
                ' CRLF-terminated line.
                Dim Data As String = ""

                ' Writes DXF group code/value pairs on alternate lines: 0 is the entity type,
                ' 10/20 the center and 40 the ratio. Numbers are formatted with the invariant
                ' culture.
                Data = Data & " 0" & vbCrLf
                ' The entity name comes from DXFEntityName, so the type written here matches what
                ' the IDXF interface reports.
                Data = Data & DXFEntityName & vbCrLf
                Data = Data & " 10" & vbCrLf
                Data = Data & mCenter.X.ToString(System.Globalization.CultureInfo.InvariantCulture) & vbCrLf
                Data = Data & " 20" & vbCrLf
                Data = Data & mCenter.Y.ToString(System.Globalization.CultureInfo.InvariantCulture) & vbCrLf
                Data = Data & " 11" & vbCrLf
                Data = Data & ToExportAs.X.ToString(System.Globalization.CultureInfo.InvariantCulture) & vbCrLf
                Data = Data & " 21" & vbCrLf
                Data = Data & ToExportAs.Y.ToString(System.Globalization.CultureInfo.InvariantCulture) & vbCrLf
                Data = Data & " 40" & vbCrLf
                ' Group 40 is the minor-to-major axis ratio. For a = 4 and b = 2 it is 0.5, and a
                ' zero semi-major axis makes the Decimal division throw.
                Data = Data & (mSemiMinorAxis / mSemiMajorAxis).ToString(System.Globalization.CultureInfo.InvariantCulture) & vbCrLf

                Return Data
            End Get
        End Property

        Public ReadOnly Property DXFEntityName() As String Implements IDXF.DXFEntityName
            Get
                ' The DXF entity type written after group code 0.
                Return "ELLIPSE"
            End Get
        End Property

#End Region

#Region "HPGL"

        Public ReadOnly Property HPGLCommands(Optional ByVal ScaleFactor As Integer = 40) As String Implements IHPGL.HPGLCommands
            Get

            End Get
        End Property

#End Region

    End Class
End Namespace
