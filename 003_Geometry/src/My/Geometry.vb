Namespace My
    Partial Friend Class MyApplication

    End Class
End Namespace

''' <summary>
''' This structure represents an angle between two lines and stores it as a value in Radians
''' </summary>
<System.Serializable()> _
Public Structure Angle
    'Holds the stored value of the angle
    Dim mValue As Decimal
    'Holds the measurement for which the value is stored in
    Dim mValueType As AngleMeasurements
    'Sets the auto-simplification of the angle's value up to 2PI
    Dim mblnAutoSimplify As Boolean
    ''' <summary>
    ''' False in a default-initialised structure, so an Angle made without the constructor
    ''' reports IsEmpty until a value is set.
    ''' </summary>
    Dim mNotEmpty As Boolean
    ''' <summary>
    ''' This property represents the angle in Radians
    ''' </summary>
    ''' <value>Radians - a decimal value interpreted as an angle stored in Radians</value>
    ''' <returns>A decimal value containing the angle in Radians</returns>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Radians As Decimal
        Get
            ' Stored values are returned as they are; degree values are converted on each
            ' read, so 90 stored degrees reads as about 1.5708.
            If mValueType = AngleMeasurements.Radians Then
                Return mValue
            Else
                Return mValue / 180 * Math.PI
            End If
        End Get
        Set(ByVal value As Decimal)
            ' AutoSimplify is read before storing, so it must be set before the value for the
            ' reduction to apply.
            If mblnAutoSimplify Then
                value = Angle.SimplifyRadians(value)
            End If
            ' Setting either unit replaces the stored unit, so StoredType always follows the
            ' last unit set.
            mValue = value
            mValueType = AngleMeasurements.Radians
            mNotEmpty = True
        End Set
    End Property
    ''' <summary>
    ''' This property represents the angle in Degrees
    ''' </summary>
    ''' <value>Degrees - a decimal value interpreted as an angle stored in Degrees</value>
    ''' <returns>A decimal value containing the angle in Degrees</returns>
    Public Property Degrees As Decimal
        Get
            If mValueType = AngleMeasurements.Degrees Then
                Return mValue
            Else
                ' For example, a stored PI radians reads back as about 180, within
                ' Decimal/Double conversion rounding.
                Return mValue * 180 / Math.PI
            End If
        End Get
        Set(ByVal value As Decimal)
            ' The value is reduced to 0 up to but excluding 360 before storing when
            ' AutoSimplify is on.
            If mblnAutoSimplify Then
                value = Angle.SimplifyDegrees(value)
            End If
            mValue = value
            mValueType = AngleMeasurements.Degrees
            mNotEmpty = True
        End Set
    End Property
    ''' <summary>
    ''' This property indicated if the angle will be automatically be kept between 0 and 360° or between 0 and 2PI
    ''' </summary>
    ''' <value>AutoSimplify - a boolean value to indicate if the angle will be maintained but 360°/2PI</value>
    ''' <returns>A boolean value to indicate if the angle will be maintained but 360°/2PI</returns>
    <System.Xml.Serialization.XmlIgnore()> _
    <System.ComponentModel.Browsable(False)> _
    Public Property AutoSimplify As Boolean
        Get
            Return mblnAutoSimplify
        End Get
        Set(ByVal value As Boolean)
            mblnAutoSimplify = value
        End Set
    End Property
    ''' <summary>
    ''' This property gives the measurement type under which this angle was set
    ''' </summary>
    ''' <value>StoredType - gives the measurement type under which this angle was set</value>
    ''' <returns>The measurement type under which this angle was set</returns>
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property StoredType As AngleMeasurements
        Get
            Return mValueType
        End Get
    End Property
    ''' <summary>
    ''' This property holds the value of the Angle which is stored according to the property StoredType
    ''' </summary>
    ''' <value>StoredValue - a decimal value of how the angle was stored according to the property StoredType</value>
    ''' <returns>A decimal value of the angle according to the measurement type shown in StoredType</returns>
    <System.Xml.Serialization.XmlIgnore()> _
    <System.ComponentModel.Browsable(False)> _
    Public Property StoredValue As Decimal
        Get
            ' The value is in whatever unit StoredType reports; read StoredType before using
            ' it.
            Return mValue
        End Get
        Set(ByVal value As Decimal)
            ' Neither StoredType nor the empty flag changes here, and no simplification is
            ' applied even with AutoSimplify on.
            mValue = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore()> _
    <System.ComponentModel.Browsable(False)> _
    Public Property IsEmpty As Boolean
        Get
            ' An Angle counts as set once any value setter or constructor has run.
            Return Not mNotEmpty
        End Get
        Set(ByVal value As Boolean)
            mNotEmpty = Not value
        End Set
    End Property
    ''' <summary>
    ''' This constructor will receive the angle and its measurement type.
    ''' </summary>
    ''' <param name="Angle">A decimal value of the angle</param>
    ''' <param name="AngleMeasurement">The measurement type under which the value stored by Angle is represented</param>
    ''' <param name="nAutoSimplify">A boolean value to indicate if the angle will be maintained but 360°/2PI</param>
    Sub New(ByVal Angle As Decimal, Optional ByVal AngleMeasurement As AngleMeasurements = AngleMeasurements.Radians, Optional ByVal nAutoSimplify As Boolean = False)
        ' Must come before the unit setter below so the incoming value is simplified when
        ' nAutoSimplify is True.
        mblnAutoSimplify = nAutoSimplify
        If AngleMeasurement = AngleMeasurements.Radians Then
            Radians = Angle
        Else
            Degrees = Angle
        End If
        Me.mNotEmpty = True
    End Sub
    ''' <summary>
    ''' This Shared method accepts an angle value in Degrees and returns an instance of Angle with the value set
    ''' </summary>
    ''' <param name="Angle">Symbol representing Degrees and allowing Angles in Degrees to be set smoothly</param>
    ''' <returns>An Angle instance with the inputted angle value set into its Degrees property</returns>
    Public Shared Function D(ByVal Angle As Decimal, Optional ByVal nAutoSimplify As Boolean = False) As Angle
        Dim lReturn As New Angle(Angle, AngleMeasurements.Degrees, nAutoSimplify)
        Return lReturn
    End Function
    ''' <summary>
    ''' This Shared method accepts an angle value in Radians and returns an instance of Angle with the value set
    ''' </summary>
    ''' <param name="Angle">Symbol representing Radians and allowing Angles in Radians to be set smoothly</param>
    ''' <returns>An Angle instance with the inputted angle value set into its Radians property</returns>
    Public Shared Function R(ByVal Angle As Decimal, Optional ByVal nAutoSimplify As Boolean = False) As Angle
        Dim lReturn As New Angle(Angle, AngleMeasurements.Radians, nAutoSimplify)
        Return lReturn
    End Function
    ''' <summary>
    ''' This method simplifies the angle to values between 0°-360° or 0-2PI
    ''' </summary>
    Public Sub Simplify(Optional ByVal To90 As Boolean = False)
        ' Reduction is done in the stored unit, so StoredType is kept; this applies even when
        ' AutoSimplify is False.
        If mValueType = AngleMeasurements.Degrees Then
            mValue = Angle.SimplifyDegrees(mValue, To90)
        Else
            mValue = Angle.SimplifyRadians(mValue, To90)
        End If
    End Sub
    ''' <summary>
    ''' This Shared method returns the value of the Angle inputted with values between 0°-360°/0-2PI
    ''' </summary>
    Public Shared Function Simplify(ByVal Angle As Angle, Optional ByVal To90 As Boolean = False) As Angle
        ' Angle is a structure, so this works on a copy and the argument is left unchanged.
        Dim lReturn As Angle = Angle
        lReturn.Simplify(To90)
        Return lReturn
    End Function
    ''' <summary>
    ''' This shared method simplifies a radians angle to values between 0 and 2PI
    ''' </summary>
    ''' <param name="AngleRadians">Decimal value of the angle in Radians</param>
    ''' <returns>Decimal value of AngleRadians between 0 and 2PI</returns>
    Public Shared Function SimplifyRadians(ByVal AngleRadians As Decimal, Optional ByVal To90 As Boolean = False) As Decimal
        'REduce any negative number by adding 2PI
        While AngleRadians < 0
            ' Loops run once per turn, so the iteration count grows with the size of the
            ' input.
            AngleRadians += 2 * Math.PI
        End While
        'Reduce any number greater than 2P by substracting 2PI
        While Not AngleRadians < 2 * Math.PI
            ' The result lies in 0 up to but excluding 2PI; 2PI itself becomes 0.
            AngleRadians -= 2 * Math.PI
        End While
        'When Angling to being smaller than 90°
        If To90 Then
            'Reduce values greater than PI by subtracting PI
            While Not AngleRadians < Math.PI
                ' Folds onto a half turn first; for example, 4 radians becomes about 0.858.
                AngleRadians -= Math.PI
            End While
            'If larger than 0-90° range then Reduce
            If AngleRadians > Math.PI / 2 Then
                ' Mirrors about PI/2, so the result lies in 0 to PI/2; for example, 2.5
                ' becomes about 0.6416.
                AngleRadians = Math.PI - AngleRadians
            End If
        End If
        Return AngleRadians
    End Function
    ''' <summary>
    ''' This shared method simplifies a degree angle to values between 0° and 360°
    ''' </summary>
    ''' <param name="AngleDegrees">Decimal value of the angle in Degrees</param>
    ''' <returns>Decimal value of AngleDegrees between 0° and 360°</returns>
    Public Shared Function SimplifyDegrees(ByVal AngleDegrees As Decimal, Optional ByVal To90 As Boolean = False) As Decimal
        'REduce any negative number by adding 360°
        While AngleDegrees < 0
            ' For example, -30 becomes 330.
            AngleDegrees += 360
        End While
        'Reduce any number greater than 360° by substracting 360°
        While Not AngleDegrees < 360
            AngleDegrees -= 360
        End While
        'When Angling to being smaller than 90°
        If To90 Then
            ' With To90, the range narrows to 0 to 90; for example, 270 becomes 90 and 135
            ' becomes 45.
            While Not AngleDegrees < 180
                AngleDegrees -= 180
            End While
            'If larger than 0-90° range then Reduce
            If AngleDegrees > 90 Then
                ' Exactly 90 is kept, since only values above 90 are mirrored.
                AngleDegrees = 180 - AngleDegrees
            End If
        End If
        Return AngleDegrees
    End Function
    ''' <summary>
    ''' This shared function will receive the angle stores in an instance of the structure Angle in Radians As a decimal
    ''' </summary>
    Public Shared Function ToDegrees(ByVal AngleRadians As Decimal) As Decimal
        ' For example, PI/2 gives about 90.
        Return AngleRadians * 180 / Math.PI
    End Function
    Public Shared Function ToRadians(ByVal AngleDegrees As Decimal) As Decimal
        ' For example, 45 gives about 0.7854.
        Return AngleDegrees / 180 * Math.PI
    End Function
    ''' <summary>
    ''' Returns the value of the angle between 2 CoordinatePoints
    ''' </summary>
    ''' <param name="p1">A CoordinatePoints representing the angle</param>
    ''' <param name="p2">A CoordinatePoints representing the angle</param>
    ''' <param name="SimplifyAngle">A boolean value indicating if the angle value will be simplified to between 0° and 360°</param>
    ''' <returns>The Angle between two CoordinatePoints instances</returns>
    Public Shared Function BetweenPoints(ByVal p1 As Geometry.Objects.PointD, ByVal p2 As Geometry.Objects.PointD, Optional ByVal SimplifyAngle As Boolean = True) As Angle
        ' The result has AutoSimplify off, so raw values are kept until the optional Simplify
        ' below.
        Dim lReturn As New Angle
        ' Vertical pairs are handled apart to avoid dividing by zero; identical points give
        ' 90°.
        If p1.X = p2.X Then
            lReturn.Degrees = 90
            ' The direction runs from p1 toward p2, so p2 below p1 gives 270°.
            If p1.Y > p2.Y Then
                lReturn.Degrees += 180
            End If
        Else
            ' Atan only covers -PI/2 to PI/2, so the sign check below supplies the left
            ' half-plane.
            lReturn.Radians = Math.Atan((p1.Y - p2.Y) / (p1.X - p2.X))
            If p1.X > p2.X Then
                ' For example, p1 (0,0) to p2 (-1,0) gives Atan(0) plus PI, which is 180°.
                lReturn.Radians += Math.PI
            End If
        End If
        ' Without simplifying, directions below the axis stay negative; for example, -PI/4
        ' becomes 7PI/4 when simplified.
        If SimplifyAngle Then lReturn.Simplify()
        Return lReturn
    End Function
    ''' <summary>
    ''' Gets the Angle between Two points that touch a common point one of the end of two lines
    ''' </summary>
    ''' <param name="CommonPoint">The point where the two line ends meet</param>
    ''' <param name="p1">One of the points representing the end of one line</param>
    ''' <param name="p2">One of the points representing the end of the other line</param>
    ''' <param name="SimplifyAngle">A boolean value indicating if the angle value will be simplified to between 0° and 360°</param>
    ''' <returns>The Angle between CommonPoint and p1 and CommonPoint and p2, on the common point</returns>
    Public Shared Function Between3Points(ByVal CommonPoint As Geometry.Objects.PointD, ByVal p1 As Geometry.Objects.PointD, ByVal p2 As Geometry.Objects.PointD, Optional ByVal SimplifyAngle As Boolean = True) As Angle
        ' Raw directions are subtracted before any reduction, giving the direction to p1 minus
        ' the direction to p2. For example, 90° minus 0° gives 90°, and swapping the points
        ' gives -90°, which simplifies to 270°.
        Dim lReturn As Angle = BetweenPoints(CommonPoint, p1, False) - BetweenPoints(CommonPoint, p2, False)
        If SimplifyAngle Then lReturn.Simplify()
        Return lReturn
    End Function
    ''' <summary>
    ''' This operator overloading allows to directly compare two angles
    ''' </summary>
    Public Shared Operator =(ByVal Angle1 As Angle, ByVal Angle2 As Angle) As Boolean
        ' Both sides are converted to degrees, so differing stored units can be compared; no
        ' tolerance or turn reduction is applied, so 0° and 360° differ.
        Return Angle1.Degrees = Angle2.Degrees
    End Operator
    Public Shared Operator <>(ByVal Angle1 As Angle, ByVal Angle2 As Angle) As Boolean
        Return Angle1.Degrees <> Angle2.Degrees
    End Operator
    Public Shared Operator +(ByVal Angle1 As Angle, ByVal Angle2 As Angle) As Angle
        Dim lReturn As Angle
        ' A result keeps the shared unit; mixed units fall back to degrees. The result always
        ' has AutoSimplify off, whatever the operands had.
        If Angle1.StoredType = Angle2.StoredType Then
            If Angle1.StoredType = Angle.AngleMeasurements.Degrees Then
                lReturn = New Angle(Angle1.Degrees + Angle2.Degrees, Angle.AngleMeasurements.Degrees)
            Else
                lReturn = New Angle(Angle1.Radians + Angle2.Radians)
            End If
        Else
            lReturn = New Angle(Angle1.Degrees + Angle2.Degrees, Angle.AngleMeasurements.Degrees)
        End If
        Return lReturn
    End Operator
    Public Shared Operator -(ByVal Angle1 As Angle, ByVal Angle2 As Angle) As Angle
        Dim lReturn As Angle
        If Angle1.StoredType = Angle2.StoredType Then
            If Angle1.StoredType = Angle.AngleMeasurements.Degrees Then
                lReturn = New Angle(Angle1.Degrees - Angle2.Degrees, Angle.AngleMeasurements.Degrees)
            Else
                lReturn = New Angle(Angle1.Radians - Angle2.Radians)
            End If
        Else
            lReturn = New Angle(Angle1.Degrees - Angle2.Degrees, Angle.AngleMeasurements.Degrees)
        End If
        Return lReturn
    End Operator
    Public Shared Operator *(ByVal Angle As Angle, ByVal Factor As Decimal) As Angle
        ' Scales in the stored unit and keeps the unit, AutoSimplify flag and empty flag; no
        ' reduction is applied.
        Dim lReturn As Angle = Angle
        lReturn.StoredValue *= Factor
        Return lReturn
    End Operator
    Public Shared Operator /(ByVal Angle As Angle, ByVal Factor As Decimal) As Angle
        Dim lReturn As Angle = Angle
        ' Dividing by a zero Factor throws, since Decimal division does not yield infinity.
        lReturn.StoredValue /= Factor
        Return lReturn
    End Operator
    Public Enum AngleMeasurements
        ''' <summary>
        ''' Radians is the zero value, so a default Angle is treated as stored in radians.
        ''' </summary>
        Radians
        Degrees
    End Enum
End Structure
Public Class AngleConverter
    Inherits System.ComponentModel.ExpandableObjectConverter
    Public Overloads Overrides Function CanConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal destinationType As System.Type) As Boolean
        If destinationType Is GetType(String) Then
            Return True
        End If
        Return MyBase.CanConvertTo(context, destinationType)
    End Function
    Public Overloads Overrides Function ConvertTo( _
    ByVal context As System.ComponentModel.ITypeDescriptorContext, _
    ByVal culture As System.Globalization.CultureInfo, _
    ByVal value As Object, _
    ByVal destinationType As System.Type) _
    As Object

        ' Check for the return type.
        If (destinationType Is GetType( _
            System.String) AndAlso TypeOf value Is Angle) Then
            ' Return the Angle's value in degrees as a string.
            Dim lAngle As Angle = DirectCast(value, Angle)

            ' Always shown in degrees with a trailing ° mark, whatever unit is stored; for
            ' example, PI radians shows as about 180°.
            Return lAngle.Degrees & "°"
        End If

        ' Pass unhandled cases to base class ConvertTo.
        Return MyBase.ConvertTo( _
            context, culture, value, destinationType)
    End Function

    Public Overrides Function CanConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal sourceType As System.Type) As Boolean
        If sourceType Is GetType(String) Then
            Return True
        End If
        Return MyBase.CanConvertFrom(context, sourceType)
    End Function
    Public Overrides Function ConvertFrom( _
    ByVal context As System.ComponentModel.ITypeDescriptorContext, _
    ByVal culture As System.Globalization.CultureInfo, _
    ByVal value As Object) As Object

        If TypeOf value Is String Then
            Dim lValueString As String = value
            ' Whitespace is trimmed and one trailing ° is dropped, so " 45° " and "45" both
            ' give 45 degrees.
            lValueString = Trim(lValueString)
            If Right(lValueString, 1) = "°" Then
                lValueString = Left(lValueString, Len(lValueString) - 1)
            End If
            If IsNumeric(lValueString) Then
                ' Text is always read as degrees and AutoSimplify is left off.
                Return Angle.D(lValueString)
            Else
                ' Text that is not numeric, including an empty string, gives Nothing instead
                ' of throwing.
                Return Nothing
            End If

        End If

        ' Pass unhandled cases to base class ConvertFrom.
        Return MyBase.ConvertFrom( _
            context, culture, value)
    End Function
End Class
