' Records which end, start or end, of each of two connected objects meets at a shared point. The
' constructor sets the two flags, and the point-type properties read them back. Invert swaps the
' flags so that object 1 and object 2 trade roles. OffsetSignChange derives a sign from whether
' both ends are of the same kind, and InvertSignChange can flip that sign.
Imports Geometry.Objects
Imports Geometry.ConnectedObjects

Namespace ConnectedObjects
    ''' <summary>
    ''' This class delineates the relation between two objects
    ''' </summary>
    Public Class Connection
        Dim mblnObject1PointIsStart As Boolean
        Dim mblnObject2PointIsStart As Boolean
        Dim mPoint As Geometry.Objects.PointD
        Public InvertSignChange As Boolean = False
        Public ReadOnly Property Object1PointType As ConnectionPointTypes
            Get
                If mblnObject1PointIsStart Then Return ConnectionPointTypes.StartPoint Else Return ConnectionPointTypes.EndPoint
            End Get
        End Property
        Public ReadOnly Property Object2PointType As ConnectionPointTypes
            Get
                If mblnObject2PointIsStart Then Return ConnectionPointTypes.StartPoint Else Return ConnectionPointTypes.EndPoint
            End Get
        End Property
        Public ReadOnly Property OffsetSignChange As Short
            Get
                Dim lReturn As Short
                ' A start-start or end-end meeting gives -1, and a start-end meeting gives 1. For
                ' example, start/start with InvertSignChange True yields -1 * -1 = 1.
                If mblnObject1PointIsStart = mblnObject2PointIsStart Then
                    lReturn = -1
                Else
                    lReturn = 1
                End If
                If InvertSignChange Then lReturn *= -1
                Return lReturn
            End Get
        End Property
        Public ReadOnly Property Point As Geometry.Objects.PointD
            Get
                Return Me.mPoint
            End Get
        End Property
        Sub New(ByVal nObject1ConnectionType As ConnectionPointTypes, ByVal nObject2ConnectionType As ConnectionPointTypes, ByVal nPoint As Geometry.Objects.PointD)
            ' Any type other than StartPoint is stored as False, and the getters report False back
            ' as EndPoint.
            mblnObject1PointIsStart = (nObject1ConnectionType = ConnectionPointTypes.StartPoint)
            mblnObject2PointIsStart = (nObject2ConnectionType = ConnectionPointTypes.StartPoint)
            mPoint = nPoint
        End Sub
        ''' <summary>
        ''' Only the flags are swapped, and Point and InvertSignChange stay as they were.
        ''' OffsetSignChange keeps its value because it only compares the two flags for equality.
        ''' </summary>
        Sub Invert()
            Dim lTemp = mblnObject1PointIsStart
            mblnObject1PointIsStart = mblnObject2PointIsStart
            mblnObject2PointIsStart = lTemp
        End Sub
    End Class
End Namespace
