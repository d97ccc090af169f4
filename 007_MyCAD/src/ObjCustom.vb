' ObjLine and ObjPoint turn Geometry primitives into document objects that can be drawn and
' grouped. Each one keeps an ObjInfo that holds its draw style and owner. Each answers ObjInfo's
' GetObject event with itself, so code that holds only the ObjInfo can reach the shape. Draw maps
' the geometry through the supplied ZoomPan, strokes it with the pen ObjInfo builds, then disposes
' that pen. Clone copies both the ObjInfo and the geometry, so the copy shares neither with the
' original. The Group link is excluded from both binary and XML serialization.
Option Strict On
Option Explicit On

Imports Geometry
Imports Geometry.Objects

Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Drawing.Imaging

Imports System.Runtime.Serialization.Formatters.Binary


Imports GraphicsHandler
Imports MyCollections
Imports GroupHandler

<Serializable(), CLSCompliant(False)> _
Public Class ObjLine
    Inherits Line
    Implements IObj, IDrawable, IGroupable

    'MCObject Implementation
    Private WithEvents mInfo As ObjInfo
    ''' <summary>
    ''' Marked NonSerialized, so after binary deserialization this field is Nothing until something
    ''' assigns a group again.
    ''' </summary>
    <NonSerialized()> Private mGroup As Group

    Public Property Info() As ObjInfo Implements IObj.Info
        Get
            Return mInfo
        End Get
        Set(ByVal Value As ObjInfo)
            mInfo = Value
        End Set
    End Property

    <Xml.Serialization.XmlIgnore()> _
    Public Property Group() As Group Implements IGroupable.Group
        Get
            Return mGroup
        End Get
        Set(ByVal Value As Group)
            mGroup = Value
        End Set
    End Property

    ''' <summary>
    ''' Handles ObjInfo's GetObject event by writing this instance into the ByRef argument; this is
    ''' how an ObjInfo finds the shape that owns it.
    ''' </summary>
    Private Sub mInfo_GetObject(ByRef ObjectReturn As Object) Handles mInfo.GetObject
        ObjectReturn = Me
    End Sub

    Public Sub New(ByVal MainClass As clsMain)
        mInfo = New ObjInfo
        mInfo.MainClass = MainClass
    End Sub

    Public Sub New(ByVal MainClass As clsMain, ByVal Line As Line)
        mInfo = New ObjInfo
        mInfo.MainClass = MainClass
        CopyLineData(Line)
    End Sub

    ''' <summary>
    ''' The ObjInfo created first is replaced at once by the one passed in, so the new line shares
    ''' that exact instance. Because mInfo is WithEvents, the assignment also moves the GetObject
    ''' handler onto the passed ObjInfo.
    ''' </summary>
    Public Sub New(ByVal ObjInfo As ObjInfo, ByVal Line As Line)
        mInfo = New ObjInfo
        mInfo = ObjInfo
        CopyLineData(Line)
    End Sub

    Public Sub New()
        mInfo = New ObjInfo
    End Sub

    ''' <summary>
    ''' Copies both endpoints and the segment flag from the source Line into this instance; the
    ''' source object itself is not kept.
    ''' </summary>
    Private Sub CopyLineData(ByVal Line As Line)
        Me.Point1 = Line.Point1
        Me.Point2 = Line.Point2
        Me.IsSegment = Line.IsSegment
    End Sub

    Public Sub Draw(ByVal Canvas As System.Drawing.Graphics, Optional ByVal ZoomPan As _
                GraphicsHandler.ZoomPanHandler = Nothing) Implements IDrawable.Draw
        Dim Pt1 As PointF, Pt2 As PointF
        Dim LineColor As Drawing.Pen

        ' Both endpoints go through ZoomPan.APOut before drawing, and the same ZoomPan is handed
        ' to GetAppropriatePen, so callers supply a ZoomPan even though the parameter is optional.
        Pt1 = ZoomPan.APOut(CType(Me.Point1, PointF))
        Pt2 = ZoomPan.APOut(CType(Me.Point2, PointF))
        LineColor = mInfo.GetAppropriatePen(ZoomPan)

        Canvas.DrawLine(LineColor, Pt1, Pt2)
        ' The pen returned by GetAppropriatePen is disposed right after the single DrawLine, so
        ' each Draw call uses up the pen it was given.
        LineColor.Dispose()

        If Me.IsSegment = False Then
            Debug.Print("Line is not segment!!")
        End If
    End Sub

    ''' <summary>
    ''' Builds the copy through the ObjInfo constructor from a cloned ObjInfo and the base Line
    ''' clone, so style edits on the copy leave the original alone. mGroup is not passed on, so the
    ''' clone starts with no group.
    ''' </summary>
    Public Overrides Function Clone() As Object
        Return New ObjLine(CType(mInfo.Clone(), ObjInfo), CType(MyBase.Clone(), Line))
    End Function
End Class

<Serializable(), CLSCompliant(False)> _
Public Class ObjPoint
    Inherits PointObject
    Implements IObj, IDrawable, IGroupable

    'MCObject Implementation
    Private WithEvents mInfo As ObjInfo
    <NonSerialized()> Private mGroup As Group

    Public Property Info() As ObjInfo Implements IObj.Info
        Get
            Return mInfo
        End Get
        Set(ByVal Value As ObjInfo)
            mInfo = Value
        End Set
    End Property

    <Xml.Serialization.XmlIgnore()> _
    Public Property Group() As Group Implements IGroupable.Group
        Get
            Return mGroup
        End Get
        Set(ByVal Value As Group)
            mGroup = Value
        End Set
    End Property

    ''' <summary>
    ''' Same owner lookup as in ObjLine: the ObjInfo's GetObject event is answered with this point.
    ''' </summary>
    Private Sub mInfo_GetObject(ByRef ObjectReturn As Object) Handles mInfo.GetObject
        ObjectReturn = Me
    End Sub

    Public Sub New(ByVal MainClass As clsMain)
        mInfo = New ObjInfo
        mInfo.MainClass = MainClass
    End Sub

    Public Sub New(ByVal MainClass As clsMain, ByVal PointObject As PointObject)
        mInfo = New ObjInfo
        mInfo.MainClass = MainClass
        Me.Location = PointObject.Location
    End Sub

    ''' <summary>
    ''' As in ObjLine, the new ObjInfo is discarded for the one passed in, which then raises
    ''' GetObject to this instance.
    ''' </summary>
    Public Sub New(ByVal ObjInfo As ObjInfo, ByVal PointObject As PointObject)
        mInfo = New ObjInfo
        mInfo = ObjInfo
        Me.Location = PointObject.Location
    End Sub

    Public Sub New()
        mInfo = New ObjInfo
    End Sub

    Public Sub Draw(ByVal Canvas As System.Drawing.Graphics, Optional ByVal ZoomPan As _
            GraphicsHandler.ZoomPanHandler = Nothing) Implements IDrawable.Draw
        Dim Pt1 As PointF
        Dim Pen As Pen

        Pen = mInfo.GetAppropriatePen(ZoomPan)
        Pt1 = ZoomPan.APOut(CType(Me.Location, PointF))

        ' The marker is fixed in canvas units after the APOut mapping, so it does not grow with
        ' zoom. It is a circle of diameter 8 with a cross whose arms reach 6 each way. For a
        ' mapped point (100,50), the ellipse box is at (96,46) with size 8x8, and the lines run
        ' from (100,44) to (100,56) and from (94,50) to (106,50).
        Canvas.DrawEllipse(Pen, Pt1.X - 4, Pt1.Y - 4, 8, 8)
        Canvas.DrawLine(Pen, Pt1.X, Pt1.Y - 6, Pt1.X, Pt1.Y + 6)
        Canvas.DrawLine(Pen, Pt1.X - 6, Pt1.Y, Pt1.X + 6, Pt1.Y)
        Pen.Dispose()
    End Sub

    Public Overrides Function Clone() As Object
        ' Builds a new PointObject from Location rather than cloning the base, and pairs it with a
        ' cloned ObjInfo.
        Return New ObjPoint(CType(mInfo.Clone(), ObjInfo), New PointObject(Me.Location))
    End Function
End Class
