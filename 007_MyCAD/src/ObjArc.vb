#Region " ObjArc "
''' <summary>
''' Wraps a Geometry.Arc object to allow for additional information and functionality to be associated with it.
''' </summary>
<CLSCompliant(False)> _
<Serializable()> _
Public Class ObjArc
    Inherits Geometry.Objects.Arc
    Implements IObj, GraphicsHandler.IDrawable, GroupHandler.IGroupable

    'The info object
    Private WithEvents mInfo As ObjInfo
    ''' <summary>
    ''' Group membership is not serialized, so a deserialized arc has Nothing here until a group
    ''' assigns itself again.
    ''' </summary>
    <NonSerialized()> _
    Private mGroup As GroupHandler.Group
    Public Property Info() As ObjInfo Implements IObj.Info
        Get
            Return mInfo
        End Get
        Set(ByVal Value As ObjInfo)
            mInfo = Value
        End Set
    End Property
    <Xml.Serialization.XmlIgnore()> _
    Public Property Group() As GroupHandler.Group Implements GroupHandler.IGroupable.Group
        Get
            Return mGroup
        End Get
        Set(ByVal Value As GroupHandler.Group)
            mGroup = Value
        End Set
    End Property

#Region " Constructors "

    ''' <summary>
    ''' Makes a new ObjArc
    ''' </summary>
    Public Sub New(ByVal MainClass As clsMain)
        ' Chaining to the parameterless constructor creates mInfo first; without it, the next line
        ' would dereference Nothing.
        Me.New()
        Me.mInfo.MainClass = MainClass
    End Sub

    Public Sub New(ByVal MainClass As clsMain, ByVal Arc As Geometry.Objects.Arc)
        Me.New()
        Me.mInfo.MainClass = MainClass
        Me.CopyArcData(Arc)
    End Sub

    Public Sub New(ByVal ObjInfo As ObjInfo, ByVal Arc As Geometry.Objects.Arc)
        Me.New()
        ' Because mInfo is WithEvents, assigning a different ObjInfo moves the GetObject handler
        ' to it, so that info still reports this arc as its containing object.
        Me.mInfo = ObjInfo
        CopyArcData(Arc)
    End Sub

    Public Sub New()
        MyBase.New()
        Me.mInfo = New ObjInfo
    End Sub

    ''' <summary>
    ''' Only center, radius and the two angles are copied; SweepAngle is then derived by the base
    ''' class.
    ''' </summary>
    Private Sub CopyArcData(ByVal Arc As Geometry.Objects.Arc)
        Me.Center = Arc.Center
        Me.Radius = Arc.Radius
        Me.StartAngle = Arc.StartAngle
        Me.EndAngle = Arc.EndAngle
    End Sub

#End Region

#Region " Draw "

    Public Sub Draw(ByVal Canvas As Graphics, Optional ByVal ZoomPan As GraphicsHandler.ZoomPanHandler = Nothing) Implements GraphicsHandler.IDrawable.Draw
        Dim objArc As Geometry.Objects.Arc

        Dim penObject As Pen = mInfo.GetAppropriatePen(ZoomPan)
        ' The rectangle bounds the whole circle, since DrawArc takes an ellipse plus angles; its
        ' corner is mapped to screen and its size scaled, so a width of 10 at zoom 2 becomes 20.
        Dim rectObject As RectangleF = Me.CircleBoundingRectangle
        rectObject.Location = ZoomPan.APOut(rectObject.Location)
        rectObject.Width *= ZoomPan.Zoom
        rectObject.Height *= ZoomPan.Zoom
        ' The mirroring below works on a clone so the stored arc's angles stay unchanged.
        objArc = CType(Me.Clone, Geometry.Objects.Arc)

        If ZoomPan.InvertY Then
            objArc.Mirror(New Geometry.Objects.Line(0, Me.Center.Y))
            ' With Y inverted the mapped corner is the rectangle's lower screen edge, so it moves
            ' up by the height to become the top-left.
            rectObject.Location = New PointF(rectObject.Location.X, rectObject.Location.Y - rectObject.Height)
        End If

        ' A failing DrawArc is only logged, so one bad arc does not stop the rest of the drawing.
        Try
            Canvas.DrawArc(penObject, rectObject, CSng(objArc.StartAngle.Degrees), CSng(objArc.SweepAngle.Degrees))
        Catch ex As Exception
            Debug.Print("ObjArc.Draw: " & ex.Message)
        End Try
        ' GetAppropriatePen always returns a new pen, so this method owns it and disposes it.
        penObject.Dispose()
    End Sub

#End Region

#Region " Clone "

    ''' <summary>
    ''' The info is deep-copied through ObjInfo.Clone; the group is not carried over.
    ''' </summary>
    Public Overrides Function Clone() As Object
        Return New ObjArc(CType(Me.mInfo.Clone, ObjInfo), CType(MyBase.Clone, Geometry.Objects.Arc))
    End Function

#End Region

#Region " Info Events "

    ''' <summary>
    ''' Supplies ObjInfo.ContainingObject, which GetAppropriatePen uses to check whether this arc is
    ''' selected.
    ''' </summary>
    Private Sub mInfo_GetObject(ByRef ObjectReturn As Object) Handles mInfo.GetObject
        ObjectReturn = Me
    End Sub

#End Region

End Class

#End Region
