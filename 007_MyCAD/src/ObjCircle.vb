#Region " ObjCircle "
''' <summary>
''' Wraps a Geometry.Circle object to allow for additional information and functionality to be associated with it.
''' </summary>
<CLSCompliant(False), Serializable()> _
Public Class ObjCircle
    Inherits Geometry.Objects.Circle
    Implements IObj, GraphicsHandler.IDrawable, GroupHandler.IGroupable


    'The info object
    Private WithEvents mInfo As ObjInfo
    ''' <summary>
    ''' Not serialized, so after loading, the circle belongs to no group until one is set again.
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
    ''' Makes a new ObjCircle
    ''' </summary>
    Public Sub New(ByVal MainClass As clsMain)
        ' Runs the parameterless constructor first so mInfo exists before MainClass is stored on
        ' it.
        Me.New()
        Me.mInfo.MainClass = MainClass
    End Sub

    Public Sub New(ByVal MainClass As clsMain, ByVal Circle As Geometry.Objects.Circle)
        Me.New()
        Me.mInfo.MainClass = MainClass
        CopyCircleData(Circle)
    End Sub

    Public Sub New(ByVal ObjInfo As ObjInfo, ByVal Circle As Geometry.Objects.Circle)
        Me.New()
        ' Swapping in the supplied info also rebinds the WithEvents handler, keeping
        ' ContainingObject pointed at this circle.
        Me.mInfo = ObjInfo
        CopyCircleData(Circle)
    End Sub

    Public Sub New()
        MyBase.New()
        Me.mInfo = New ObjInfo
    End Sub

    Private Sub CopyCircleData(ByVal Circle As Geometry.Objects.Circle)
        Me.Center = Circle.Center
        Me.Radius = Circle.Radius
    End Sub

#End Region

#Region " Draw "

    Public Overloads Sub Draw(ByVal Canvas As Graphics, Optional ByVal ZoomPan As GraphicsHandler.ZoomPanHandler = Nothing) Implements GraphicsHandler.IDrawable.Draw
        ' This overload owns the pen it gets from GetAppropriatePen and disposes it after drawing.
        Dim penObject As Pen = mInfo.GetAppropriatePen(ZoomPan)
        Draw(Canvas, penObject, ZoomPan)
        penObject.Dispose()
    End Sub

    ''' <summary>
    ''' The caller's pen is used as-is and is not disposed here.
    ''' </summary>
    Public Overloads Sub Draw(ByVal Canvas As Graphics, ByVal Pen As Pen, Optional ByVal ZoomPan As GraphicsHandler.ZoomPanHandler = Nothing)
        ' The world bounding rectangle is moved to screen coordinates by APOut and its size scaled
        ' by the zoom factor.
        Dim rectObject As RectangleF = Me.BoundingRectangle
        rectObject.Location = ZoomPan.APOut(rectObject.Location)
        rectObject.Width *= ZoomPan.Zoom
        rectObject.Height *= ZoomPan.Zoom
        ' With Y inverted the mapped corner lands on the bottom edge, so a corner at screen Y 300
        ' with height 40 moves to 260.
        If ZoomPan.InvertY Then rectObject.Y -= rectObject.Height

        Canvas.DrawEllipse(Pen, rectObject)

    End Sub

#End Region

#Region " Clone "

    ''' <summary>
    ''' The new circle gets a separate ObjInfo copy and the base geometry clone; the group is left
    ''' unset.
    ''' </summary>
    Public Overrides Function Clone() As Object
        Return New ObjCircle(CType(Me.mInfo.Clone, ObjInfo), CType(MyBase.Clone, Geometry.Objects.Circle))
    End Function

#End Region

#Region " Info Events "

    ''' <summary>
    ''' Answers the info's GetObject request so selection checks can find this circle.
    ''' </summary>
    Private Sub mInfo_GetObject(ByRef ObjectReturn As Object) Handles mInfo.GetObject
        ObjectReturn = Me
    End Sub

#End Region

End Class

#End Region
