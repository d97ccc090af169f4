' Wrapper objects that show a drawing object's editable properties through ComponentModel
' attributes, with a category, description, type converter and editor for each property.
' CreatePropertyWrapper picks the wrapper class from the object's runtime type. PWBase supplies
' the draw-style properties shared by every wrapper and reaches the object's style through the
' abstract ObjInfo accessor that each subclass implements. Every setter first records an undo
' entry with MainClass.PWUndoRedo, passing the target, a property name, the current value and the
' new value, and only then assigns. That order is why the old value is captured correctly. Getters
' read the wrapped object live, so the wrapper always shows the object's current state.
Option Strict On
Option Explicit On

Imports Geometry
Imports Geometry.Objects

Friend Module PWCommon
    ''' <summary>
    ''' Only ObjLine, ObjCircle, ObjArc and ObjPoint get a wrapper. Any other type, and Nothing (for
    ''' which every TypeOf test is False), returns Nothing.
    ''' </summary>
    Function CreatePropertyWrapper(ByVal ObjectToWrap As Object) As Object
        If TypeOf (ObjectToWrap) Is ObjLine Then
            Return New PWLine(CType(ObjectToWrap, ObjLine))
        ElseIf TypeOf (ObjectToWrap) Is ObjCircle Then
            Return New PWCircle(CType(ObjectToWrap, ObjCircle))
        ElseIf TypeOf (ObjectToWrap) Is ObjArc Then
            Return New PWArc(CType(ObjectToWrap, ObjArc))
        ElseIf TypeOf (ObjectToWrap) Is ObjPoint Then
            Return New PWPoint(CType(ObjectToWrap, ObjPoint))
        Else
            Return Nothing
        End If
    End Function
End Module

''' <summary>
''' Converts line widths between Single and the text shown in the grid. Any negative width stands
''' for "(Default)".
''' </summary>
Friend Class LineWidthConverter
    Inherits System.ComponentModel.TypeConverter

    Public Overrides Function CanConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal sourceType As System.Type) As Boolean
        If sourceType Is GetType(String) Then
            Return True
        End If
        Return (MyBase.CanConvertFrom(context, sourceType))
    End Function

    ''' <summary>
    ''' "(Default)", empty text and non-numeric text all become -1. Numeric text is made positive
    ''' with Math.Abs, so "-2.5" becomes 2.5. Typing a negative number therefore never selects the
    ''' default; only the three text cases do.
    ''' </summary>
    Public Overrides Function ConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object) As Object
        If TypeOf value Is String Then
            If CStr(value) = "(Default)" OrElse CStr(value) = "" Then
                Return -1
            End If

            If IsNumeric(value) Then
                Return Math.Abs(CSng(value))
            Else
                Return -1
            End If
        Else
            Return (MyBase.ConvertFrom(context, culture, value))
        End If
    End Function

    Public Overrides Function CanConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal destinationType As System.Type) As Boolean
        If destinationType Is GetType(String) Then
            Return True
        End If
        Return (MyBase.CanConvertTo(context, destinationType))
    End Function

    ''' <summary>
    ''' Only Single values get the custom text. A negative value such as -1 shows as "(Default)",
    ''' and 2.5 shows as "2.5" through CStr. Any other value or destination type goes to the base
    ''' converter.
    ''' </summary>
    Public Overrides Function ConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As System.Type) As Object
        If (destinationType Is GetType(String)) AndAlso (TypeOf value Is Single) Then
            If CSng(value) < 0 Then
                Return "(Default)"
            Else
                Return CStr(Math.Abs(CSng(value)))
            End If
        Else
            Return (MyBase.ConvertTo(context, culture, value, destinationType))
        End If
    End Function

End Class

Friend MustInherit Class PWBase 'base class of the wrappers which basically just wraps the obj drawing properties
    ''' <summary>
    ''' Each subclass returns the ObjInfo of the object it wraps. Every PWBase property reads and
    ''' writes through this call, and the setters also reach MainClass.PWUndoRedo through it.
    ''' </summary>
    Protected MustOverride Function ObjInfo() As ObjInfo

    <System.ComponentModel.DefaultValue(GetType(ColorPicker.ColorProperty), Nothing)> _
    <System.ComponentModel.Description("The color of the object")> _
    <ComponentModel.Category("Draw Style")> _
    <ComponentModel.Editor(GetType(ColorPicker.UIColorPicker), GetType(System.Drawing.Design.UITypeEditor))> _
    <ComponentModel.TypeConverter(GetType(ColorPicker.ColorPropertyConverter))> _
    Public Property Color() As ColorPicker.ColorProperty
        Get
            ' A new ColorProperty is built on every read. It pairs the object's current color with
            ' My.Settings.ObjectColor as the default, so changing the returned instance does
            ' nothing until it is assigned back.
            Dim ReturnColor As New ColorPicker.ColorProperty
            ReturnColor.CurrentColor = ObjInfo.Color
            ReturnColor.DefaultColor = My.Settings.ObjectColor
            Return ReturnColor
        End Get
        Set(ByVal Value As ColorPicker.ColorProperty)
            Dim NewColor As System.Drawing.Color

            ' There are three outcomes. Empty stores Nothing, which for a Color structure is its
            ' default value. Ignore leaves the color as it is and records no undo entry. Anything
            ' else stores CurrentColor.
            If Value.IsEmpty Then
                NewColor = Nothing
            ElseIf Value.Ignore Then
                Exit Property
            Else
                NewColor = Value.CurrentColor
            End If

            ' The undo record reads ObjInfo.Color before the assignment below. Swapping the two
            ' lines would record the new color as the old one.
            ObjInfo.MainClass.PWUndoRedo.AddUndoRedo(ObjInfo, "Color", ObjInfo.Color, NewColor, "Change Object Color")

            ObjInfo.Color = NewColor
        End Set
    End Property

    ''' <summary>
    ''' The default of -1 matches LineWidthConverter, so an object using the default width shows
    ''' "(Default)" in the grid.
    ''' </summary>
    <System.ComponentModel.DefaultValue(GetType(Single), "-1")> _
    <System.ComponentModel.Description("The line width of the object")> _
    <ComponentModel.Category("Draw Style")> _
    <ComponentModel.TypeConverter(GetType(LineWidthConverter))> _
    Public Property LineWidth() As Single
        Get
            Return ObjInfo.DrawWidth
        End Get
        Set(ByVal Value As Single)
            ' Unlike Color and LineStyle, this setter has no empty or ignore case: every assigned
            ' value is recorded and stored, including -1.
            ObjInfo.MainClass.PWUndoRedo.AddUndoRedo(ObjInfo, "LineWidth", ObjInfo.DrawWidth, Value, "Change Object Line Width")

            ObjInfo.DrawWidth = Value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(GetType(LineStylePicker.LineStyleProperty), Nothing)> _
    <System.ComponentModel.Description("The dash pattern of the object")> _
    <ComponentModel.Category("Draw Style")> _
    <ComponentModel.Editor(GetType(LineStylePicker.UILineStylePicker), GetType(System.Drawing.Design.UITypeEditor))> _
    <ComponentModel.TypeConverter(GetType(LineStylePicker.LineStylePropertyConverter))> _
    Public Property LineStyle() As LineStylePicker.LineStyleProperty
        Get
            ' The default dash pattern is reported as Nothing, unlike Color, which reports a
            ' default taken from settings.
            Dim ReturnProperty As New LineStylePicker.LineStyleProperty
            ReturnProperty.CurrentDashPattern = ObjInfo.DashPattern
            ReturnProperty.DefaultDashPattern = Nothing
            Return ReturnProperty
        End Get
        Set(ByVal Value As LineStylePicker.LineStyleProperty)
            Dim NewDashPattern() As Single

            ' Same three-way choice as Color: empty clears the pattern to Nothing, Ignore exits
            ' without recording undo, and anything else takes CurrentDashPattern.
            If Value.IsEmpty Then
                NewDashPattern = Nothing
            ElseIf Value.Ignore Then
                Exit Property
            Else
                NewDashPattern = Value.CurrentDashPattern
            End If

            ' The array reference stored here is the one held by Value, so the undo entry and
            ' ObjInfo refer to the same array that the editor produced.
            ObjInfo.MainClass.PWUndoRedo.AddUndoRedo(ObjInfo, "DashPattern", ObjInfo.DashPattern, NewDashPattern, "Change Object Line Style")

            ObjInfo.DashPattern = NewDashPattern
        End Set
    End Property

    <System.ComponentModel.DefaultValue(GetType(Boolean), "False")> _
    <System.ComponentModel.Description("Determines whether the object's line width will scale with zoom")> _
    <ComponentModel.Category("Draw Style")> _
    Public Property ScaleLineWidth() As Boolean
        Get
            Return ObjInfo.ScaleDrawWidth
        End Get
        Set(ByVal Value As Boolean)
            ' Records the old and new flag before the change, as the other style setters do.
            ObjInfo.MainClass.PWUndoRedo.AddUndoRedo(ObjInfo, "ScaleLineWidth", ObjInfo.ScaleDrawWidth, Value, "Change whether Object's Line Width Scales with Zoom")

            ObjInfo.ScaleDrawWidth = Value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(GetType(Boolean), "False")> _
    <System.ComponentModel.Description("Determines whether the object's line style will scale with zoom")> _
    <ComponentModel.Category("Draw Style")> _
    Public Property ScaleLineStyle() As Boolean
        Get
            Return ObjInfo.ScaleLineStyle
        End Get
        Set(ByVal Value As Boolean)
            ObjInfo.MainClass.PWUndoRedo.AddUndoRedo(ObjInfo, "ScaleLineStyle", ObjInfo.ScaleLineStyle, Value, "Change whether Object's Line Style Scales with Zoom")

            ObjInfo.ScaleLineStyle = Value
        End Set
    End Property
End Class

<CLSCompliant(False)> _
Friend Class PWLine
    Inherits PWBase

    ''' <summary>
    ''' The ObjLine being edited. The constructor stores this reference without copying it, so each
    ''' setter changes the live document object.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Private mLineObject As ObjLine

    Protected Overrides Function ObjInfo() As ObjInfo
        Return mLineObject.Info
    End Function

    <System.ComponentModel.Description("The start point of the line.")> _
    <ComponentModel.Category("Geometry (Main)")> _
    <ComponentModel.TypeConverter(GetType(Objects.PointDConverter))> _
    Public Property Point1() As Objects.PointD
        Get
            Return mLineObject.Point1
        End Get
        Set(ByVal Value As Objects.PointD)
            ' An empty point is treated as "no edit": the setter leaves without recording undo or
            ' moving the endpoint.
            If Value.IsEmpty Then
                Exit Property
            End If

            ' Unlike the PWBase setters, the undo target here is the shape itself rather than its
            ' ObjInfo, because Point1 belongs to the geometry.
            mLineObject.Info.MainClass.PWUndoRedo.AddUndoRedo(mLineObject, "Point1", mLineObject.Point1, Value, "Set Line Point1")
            mLineObject.Point1 = Value
        End Set
    End Property

    <System.ComponentModel.Description("The end point of the line.")> _
    <ComponentModel.Category("Geometry (Main)")> _
    <ComponentModel.TypeConverter(GetType(Objects.PointDConverter))> _
    Public Property Point2() As Objects.PointD
        Get
            Return mLineObject.Point2
        End Get
        Set(ByVal Value As Objects.PointD)
            If Value.IsEmpty Then
                Exit Property
            End If

            mLineObject.Info.MainClass.PWUndoRedo.AddUndoRedo(mLineObject, "Point2", mLineObject.Point2, Value, "Set Line Point2")
            mLineObject.Point2 = Value
        End Set
    End Property

    ''' <summary>
    ''' Length is not stored on its own; setting it moves Point2 and leaves Point1 and the direction
    ''' alone.
    ''' </summary>
    <System.ComponentModel.Description("The distance of Point2 from Point1.")> _
    <ComponentModel.Category("Geometry (Secondary)")> _
    Public Property Length() As Decimal
        Get
            Return mLineObject.Length
        End Get
        Set(ByVal Value As Decimal)
            Dim NewPoint2 As PointD

            ' Point2 is rebuilt from the fixed Point1, the current Angle and the new length.
            ' Shortening a line therefore pulls Point2 back toward Point1 along the same
            ' direction.
            NewPoint2 = PointD.ByStartAngleLength(mLineObject.Point1, mLineObject.Angle, Value)

            ' The undo entry is stored under "Point2" because that is the only value this setter
            ' changes, so undo puts the old endpoint back.
            mLineObject.Info.MainClass.PWUndoRedo.AddUndoRedo(mLineObject, "Point2", mLineObject.Point2, NewPoint2, "Set Line Length")
            mLineObject.Point2 = NewPoint2
        End Set
    End Property

    <System.ComponentModel.Description("The angle between Point1 and Point2.")> _
    <ComponentModel.Category("Geometry (Secondary)")> _
    <ComponentModel.TypeConverter(GetType(AngleConverter))> _
    Public Property Angle() As Angle
        Get
            Return mLineObject.Angle
        End Get
        Set(ByVal Value As Angle)
            Dim NewPoint2 As PointD

            If Value.IsEmpty Then
                Exit Property
            End If

            ' Rotation keeps Point1 and the current Length and rebuilds Point2 at the new angle.
            ' As with Length, the undo entry is stored under "Point2".
            NewPoint2 = PointD.ByStartAngleLength(mLineObject.Point1, Value, mLineObject.Length)

            mLineObject.Info.MainClass.PWUndoRedo.AddUndoRedo(mLineObject, "Point2", mLineObject.Point2, NewPoint2, "Set Line Angle")
            mLineObject.Point2 = NewPoint2
        End Set
    End Property

    ''' <summary>
    ''' Read-only and taken from the line on every read. With no setter, the grid cannot edit dX or
    ''' dY; change the endpoints instead.
    ''' </summary>
    <System.ComponentModel.Description("The difference between Point1's X value and Point2's X value.")> _
    <ComponentModel.Category("Geometry (Secondary)")> _
    Public ReadOnly Property dX() As Decimal
        Get
            Return mLineObject.dX
        End Get
    End Property

    <System.ComponentModel.Description("The difference between Point1's Y value and Point2's Y value.")> _
    <ComponentModel.Category("Geometry (Secondary)")> _
    Public ReadOnly Property dY() As Decimal
        Get
            Return mLineObject.dY
        End Get
    End Property

    Public Sub New(ByVal nLineObject As ObjLine)
        mLineObject = nLineObject
    End Sub
End Class

<CLSCompliant(False)> _
Friend Class PWPoint
    Inherits PWBase

    <System.ComponentModel.Browsable(False)> _
    Private mPointObject As ObjPoint

    ''' <summary>
    ''' Returns the wrapped point's ObjInfo, so the inherited style properties edit this point's
    ''' style.
    ''' </summary>
    Protected Overrides Function ObjInfo() As ObjInfo
        Return mPointObject.Info
    End Function

    <System.ComponentModel.Description("The location of the point.")> _
    <ComponentModel.Category("Geometry (Main)")> _
    <ComponentModel.TypeConverter(GetType(Objects.PointDConverter))> _
    Public Property Location() As Objects.PointD
        Get
            Return mPointObject.Location
        End Get
        Set(ByVal Value As Objects.PointD)
            ' An empty location is ignored, leaving the point unchanged and the undo history
            ' untouched.
            If Value.IsEmpty Then
                Exit Property
            End If

            mPointObject.Info.MainClass.PWUndoRedo.AddUndoRedo(mPointObject, "Location", mPointObject.Location, Value, "Set Point Location")
            mPointObject.Location = Value
        End Set
    End Property

    Public Sub New(ByVal nPointObject As ObjPoint)
        mPointObject = nPointObject
    End Sub
End Class

<CLSCompliant(False)> _
Friend Class PWCircle
    Inherits PWBase

    <System.ComponentModel.Browsable(False)> _
    Private mCircleObject As ObjCircle

    Protected Overrides Function ObjInfo() As ObjInfo
        Return mCircleObject.Info
    End Function

    <System.ComponentModel.Description("The center point of the circle.")> _
    <ComponentModel.Category("Geometry (Main)")> _
    <ComponentModel.TypeConverter(GetType(Objects.PointDConverter))> _
    Public Property Center() As Objects.PointD
        Get
            Return mCircleObject.Center
        End Get
        Set(ByVal Value As Objects.PointD)
            ' An empty center is ignored. Otherwise the old center is recorded for undo before the
            ' circle moves.
            If Value.IsEmpty Then
                Exit Property
            End If

            mCircleObject.Info.MainClass.PWUndoRedo.AddUndoRedo(mCircleObject, "Center", mCircleObject.Center, Value, "Set Circle Center")
            mCircleObject.Center = Value
        End Set
    End Property

    <System.ComponentModel.Description("The radius of the circle.")> _
    <ComponentModel.Category("Geometry (Main)")> _
    Public Property Radius() As Decimal
        Get
            Return mCircleObject.Radius
        End Get
        Set(ByVal Value As Decimal)
            ' There is no empty or range check here: any Decimal is recorded and passed straight
            ' to the circle.
            mCircleObject.Info.MainClass.PWUndoRedo.AddUndoRedo(mCircleObject, "Radius", mCircleObject.Radius, Value, "Set Circle Radius")
            mCircleObject.Radius = Value
        End Set
    End Property

    Public Sub New(ByVal nCircleObject As ObjCircle)
        mCircleObject = nCircleObject
    End Sub
End Class

<CLSCompliant(False)> _
Friend Class PWArc
    Inherits PWBase

    <System.ComponentModel.Browsable(False)> _
    Private mArcObject As ObjArc

    ''' <summary>
    ''' Gives PWBase the arc's ObjInfo, so color, width and dash edits apply to this arc.
    ''' </summary>
    Protected Overrides Function ObjInfo() As ObjInfo
        Return mArcObject.Info
    End Function

    <System.ComponentModel.Description("The center point of the arc.")> _
    <ComponentModel.Category("Geometry (Main)")> _
    <ComponentModel.TypeConverter(GetType(Objects.PointDConverter))> _
    Public Property Center() As Objects.PointD
        Get
            Return mArcObject.Center
        End Get
        Set(ByVal Value As Objects.PointD)
            If Value.IsEmpty Then
                Exit Property
            End If

            mArcObject.Info.MainClass.PWUndoRedo.AddUndoRedo(mArcObject, "Center", mArcObject.Center, Value, "Set Arc Center")
            mArcObject.Center = Value
        End Set
    End Property

    <System.ComponentModel.Description("The radius of the arc.")> _
    <ComponentModel.Category("Geometry (Main)")> _
    Public Property Radius() As Decimal
        Get
            Return mArcObject.Radius
        End Get
        Set(ByVal Value As Decimal)
            ' Like the circle's radius, this is passed through without a check, after the old
            ' value is recorded.
            mArcObject.Info.MainClass.PWUndoRedo.AddUndoRedo(mArcObject, "Radius", mArcObject.Radius, Value, "Set Arc Radius")
            mArcObject.Radius = Value
        End Set
    End Property

    <System.ComponentModel.Description("The start angle of the arc.")> _
    <ComponentModel.Category("Geometry (Main)")> _
    <ComponentModel.TypeConverter(GetType(AngleConverter))> _
    Public Property StartAngle() As Angle
        Get
            Return mArcObject.StartAngle
        End Get
        Set(ByVal Value As Angle)
            If Value.IsEmpty Then
                Exit Property
            End If

            ' Setting StartAngle alone leaves EndAngle in place, so the sweep shown by SweepAngle
            ' changes as a result.
            mArcObject.Info.MainClass.PWUndoRedo.AddUndoRedo(mArcObject, "StartAngle", mArcObject.StartAngle, Value, "Set Arc Start Angle")
            mArcObject.StartAngle = Value
        End Set
    End Property

    <System.ComponentModel.Description("The end angle of the arc.")> _
    <ComponentModel.Category("Geometry (Main)")> _
    <ComponentModel.TypeConverter(GetType(AngleConverter))> _
    Public Property EndAngle() As Angle
        Get
            Return mArcObject.EndAngle
        End Get
        Set(ByVal Value As Angle)
            If Value.IsEmpty Then
                Exit Property
            End If

            mArcObject.Info.MainClass.PWUndoRedo.AddUndoRedo(mArcObject, "EndAngle", mArcObject.EndAngle, Value, "Set Arc End Angle")
            mArcObject.EndAngle = Value
        End Set
    End Property

    <System.ComponentModel.Description("The difference between the StartAngle and EndAngle.")> _
    <ComponentModel.Category("Geometry (Secondary)")> _
    <ComponentModel.TypeConverter(GetType(AngleConverter))> _
    Public Property SweepAngle() As Angle
        Get
            Return mArcObject.SweepAngle
        End Get
        Set(ByVal Value As Angle)
            ' The sweep is not stored. Setting it keeps StartAngle and moves EndAngle, and the
            ' undo entry is stored under "EndAngle" to match.
            Dim NewEndAngle As Angle

            If Value.IsEmpty Then
                Exit Property
            End If

            ' The new end is StartAngle plus the requested sweep, using Angle's addition operator.
            ' If that addition is plain, a start of 30 and a sweep of 90 give an end of 120.
            NewEndAngle = mArcObject.StartAngle + Value

            mArcObject.Info.MainClass.PWUndoRedo.AddUndoRedo(mArcObject, "EndAngle", mArcObject.EndAngle, NewEndAngle, "Set Arc Sweep Angle")
            mArcObject.EndAngle = NewEndAngle
        End Set
    End Property

    <System.ComponentModel.Description("The start point of the arc.")> _
    <ComponentModel.Category("Geometry (Secondary)")> _
    <ComponentModel.TypeConverter(GetType(Objects.PointDConverter))> _
    Public ReadOnly Property StartPoint() As Objects.PointD
        Get
            ' Read-only values derived from the arc. They change only through Center, Radius or
            ' the angles.
            Return mArcObject.StartPoint
        End Get
    End Property

    <System.ComponentModel.Description("The end point of the arc.")> _
    <ComponentModel.Category("Geometry (Secondary)")> _
    <ComponentModel.TypeConverter(GetType(Objects.PointDConverter))> _
    Public ReadOnly Property EndPoint() As Objects.PointD
        Get
            Return mArcObject.EndPoint
        End Get
    End Property

    <System.ComponentModel.Description("The length along the sweep angle of the arc.")> _
    <ComponentModel.Category("Geometry (Secondary)")> _
    Public ReadOnly Property Length() As Decimal
        Get
            ' Arc length along the sweep, read from the arc on every access and not editable here.
            Return mArcObject.Length
        End Get
    End Property

    ''' <summary>
    ''' Holds the arc by reference, so edits made through the wrapper act directly on the document's
    ''' arc.
    ''' </summary>
    Public Sub New(ByVal nArcObject As ObjArc)
        mArcObject = nArcObject
    End Sub
End Class
