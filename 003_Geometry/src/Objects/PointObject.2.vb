#Region " Imports "

Imports System.ComponentModel
Imports System.Drawing

Imports Geometry.Objects.Handlers.Snap
Imports Geometry.PointLists
Imports Geometry.Functions
Imports Geometry.GripEditing
Imports Geometry.ImportExport.DXF
Imports Geometry.ImportExport.HPGL


#End Region

Namespace Objects

    ''' <summary>
    ''' A point marker that wraps a single PointD. All geometry is delegated to Location.
    ''' </summary>
    <Serializable()> Public Class PointObject
        Implements IMoveRotateScaleMirror, INearestPointTo, IIsInVicinityOf, ISnappable, IBoundingRectangle
        Implements IRectangleContains, IDXF, IHPGL, ICloneable, IIntersectsPoint
        Implements IGrippable

        ' Represents tiny circles for mimic point markers.

#Region " Variables "

        ' members
        Public Location As PointD                 ' location of point.

#End Region

#Region " Class Constructors "

        Public Sub New(ByVal Point As PointD)
            Location = Point
        End Sub

        ''' <summary>
        ''' Location stays a default PointD at (0, 0) with IsEmpty True.
        ''' </summary>
        Public Sub New()
        End Sub

#End Region

#Region " IIntersectsPoint "

        Public Function IntersectsPoint(ByVal Point As PointD, Optional ByVal Leniancy As Decimal = 0&) As Boolean _
         Implements IIntersectsPoint.IntersectsPoint
            ' returns true if the given point is within object's polygon. leniancy specifies
            ' the tolerance for determining if point is on the boundaries.

            Return AE(Point, Location, Leniancy)

        End Function

#End Region

#Region " IMoveRotateScaleMirror "

        ''' <summary>
        ''' Location must stay a field. Calling Move on a structure returned by a property would
        ''' change only a copy.
        ''' </summary>
        Public Sub Move(ByVal Shift As PointD) Implements IMoveRotateScaleMirror.Move
            ' Moves this point object.

            Location.Move(Shift)

        End Sub

        Public Sub Rotate(ByVal Center As PointD, ByVal Angle As Angle) Implements IMoveRotateScaleMirror.Rotate
            ' Rotates this point object.

            Location.Rotate(Center, Angle)

        End Sub

        Public Sub Scale(ByVal Center As PointD, _
                         ByVal Factor As Decimal, Optional ByVal DistributeMode As Boolean = False) _
         Implements IMoveRotateScaleMirror.Scale
            ' scales this point object.

            Location.Scale(Center, Factor)

        End Sub

        Public Sub Mirror(ByVal Line As Line) Implements IMoveRotateScaleMirror.Mirror
            ' creates a mirror image of this point object across the given line maintaining relative
            ' proportions.

            Location.Mirror(Line)

        End Sub

#End Region

#Region " INearestPointTo "

        Public Function NearestPointTo(ByVal Point As PointD) As PointD Implements INearestPointTo.NearestPointTo
            ' returns the nearest point to this object from the given point.

            Return Location.NearestPointTo(Point)

        End Function

#End Region

#Region " IIsInVicinityOf "

        Public Function IsInVicinityOf(ByVal Point As PointD, ByVal Proximity As Decimal) As Boolean _
         Implements IIsInVicinityOf.IsInVicinityOf
            ' returns true if the distance from this object to Point is not greater than Proximity.
            ' this does not actually check if the object lays within a rectangle of
            ' size of 2 * Proximity and having the given point in its center, it checks if
            ' the distance from point to point is more than Proximity and returns true if
            ' that is not the case. this decision is due to performance issues.

            Return Location.IsInVicinityOf(Point, Proximity)

        End Function

#End Region

#Region " ISnappable "

        ''' <summary>
        ''' Node and Nearest both measure the distance to Location. With both enabled, one marker
        ''' adds two candidates at the same spot.
        ''' </summary>
        Public Sub CheckForSnap(ByVal Point As PointD, ByVal Proximity As Single, _
                                ByVal SnapTo As Handlers.Snap.SnapTo, _
                                ByRef SnappedPoints As MyCollections.TypedArrayList(Of SnapPoint), _
                                Optional ByVal ObjectUnderConstruction As Object = Nothing, _
                                Optional ByVal Leniancy As Decimal = 0) _
             Implements Handlers.Snap.ISnappable.CheckForSnap
            ' checks for snap with given point. any snap candidates are returned in SnapPoints list.
            ' Proximity specifies the radius of snap from given point. SnapTo specifies what to snap to.
            ' ObjectUnderConstruction should be set to the object that is currently under construction.
            ' leniancy specifies the tolerance for comparing different decimal values.

            Dim len As Decimal

            ' Snap to node.
            If SnapTo(SnapTypes.Node) Then
                len = LineLen(Point, Location)
                ' The boundary is inclusive. Proximity is a Single and is widened for the
                ' comparison with the Decimal length.
                If len <= Proximity Then
                    ' Candidates are appended. Entries already in SnappedPoints are kept.
                    SnappedPoints.Add(New SnapPoint(SnapTypes.Node, Location, len, Me))
                End If
            End If

            ' Snap to nearest.
            If SnapTo(SnapTypes.Nearest) Then
                Dim tLen As Decimal = LineLen(Point, Location)
                If tLen <= Proximity Then
                    SnappedPoints.Add(New SnapPoint(SnapTypes.Nearest, Location, tLen, Me))
                End If
            End If

        End Sub

#End Region

#Region " IBoundingRectangle "

        Public ReadOnly Property BoundingRectangle() As RectangleF Implements IBoundingRectangle.BoundingRectangle
            ' returns bouding rectangle of this object.

            Get
                ' A one-element array, because the marker's extent is its single location.
                Dim tPointsArray(0) As PointD
                tPointsArray(0) = Location
                Return GetBoundingRectangle(tPointsArray)
            End Get

        End Property

#End Region

#Region " IRectangleContains "

        Public Function RectangleContains(ByVal Rectangle As RectangleF, _
                                          Optional ByVal ReturnTrueEvenIfOnlyContainsPart As Boolean = False, _
                                          Optional ByVal Leniancy As Decimal = 0) As Boolean _
         Implements IRectangleContains.RectangleContains

            ' RectangleF.Contains includes the left and top edges but not the right and bottom
            ' ones, so a marker lying on those two edges is not contained. The coordinates pass
            ' through Single.
            Return Rectangle.Contains(CType(Location, PointF))

        End Function

#End Region

#Region " IGrippable "

        ''' <summary>
        ''' Grip is not part of IGrippable, so callers reach it through PointObject. Only index 0 is
        ''' valid; any other index throws ArgumentException.
        ''' </summary>
        Public ReadOnly Property Grip(ByVal Index As Integer) As Grip Implements IGrippable.Grip
            ' returns grip with index "index".

            Get
                Select Case Index
                    Case 0 : Return New Grip(Me, Index, Location, GripTypes.Move)
                    Case Else : Throw New ArgumentException("Index is out of range.")
                End Select
            End Get

        End Property

        ''' <summary>
        ''' Must agree with the indices that Grip and SetGripLocation accept.
        ''' </summary>
        Public ReadOnly Property GripCount() As Integer Implements IGrippable.GripCount
            ' returns grip count.

            Get
                Return 1
            End Get

        End Property

        Public Sub SetGripLocation(ByVal Index As Integer, ByVal nLocation As PointD, _
                                   Optional ByVal Leniancy As Decimal = 0) _
         Implements IGrippable.SetGripLocation
            ' sets the location of grip at Index to nLocation.

            Select Case Index
                ' Replaces Location wholesale, so IsEmpty follows nLocation.
                Case 0 : Location = nLocation
                Case Else : Throw New ArgumentException("Index is out of range.")
            End Select

        End Sub

#End Region

#Region " IDXF "

        ''' <summary>
        ''' Group codes 0, 10 and 20 match EntityType, X1 and Y1 in DXFCommonGroupCodes. No Z value
        ''' is written.
        ''' </summary>
        Public ReadOnly Property DXFData() As String Implements ImportExport.DXF.IDXF.DXFData
            ' Returns the DXF data of this point.

            Get
                Dim result As String = ""
                result &= " 0" & vbNewLine
                result &= Me.DXFEntityName & vbNewLine
                result &= " 10" & vbNewLine
                ' The Decimal is formatted with the invariant culture.
                result &= Location.X.ToString(System.Globalization.CultureInfo.InvariantCulture) & vbNewLine
                result &= " 20" & vbNewLine
                result &= Location.Y.ToString(System.Globalization.CultureInfo.InvariantCulture) & vbNewLine
                Return result
            End Get

        End Property

        Public ReadOnly Property DXFEntityName() As String Implements ImportExport.DXF.IDXF.DXFEntityName
            ' Returns the name of this DXF entity.

            Get
                Return "POINT"
            End Get

        End Property

#End Region

#Region " IHPGL "

        ''' <summary>
        ''' PU moves to the scaled location and PD then lowers the pen there to mark the point.
        ''' Decimal keeps its scale: X 1.5 with factor 40 gives "PU60.0".
        ''' </summary>
        Public ReadOnly Property HPGLCommands(Optional ByVal ScaleFactor As Integer = 40) As String Implements IHPGL.HPGLCommands
            ' Returns the HPGL commands of this point.

            Get
                Dim result As String = ""
                result &= "PU" & (Location.X * ScaleFactor).ToString(System.Globalization.CultureInfo.InvariantCulture) & " " & _
                          (Location.Y * ScaleFactor).ToString(System.Globalization.CultureInfo.InvariantCulture) & vbNewLine
                result &= "PD" & vbNewLine
                Return result
            End Get

        End Property

#End Region

#Region " ICloneable "

        ''' <summary>
        ''' Location is a structure, so the clone's location is independent of this one.
        ''' </summary>
        Public Overridable Function Clone() As Object Implements ICloneable.Clone
            ' Returns the clone of this object.

            Return New PointObject(Location)
        End Function

#End Region

    End Class

End Namespace
