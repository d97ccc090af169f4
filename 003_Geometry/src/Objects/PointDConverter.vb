' Lets a property grid show a PointD as editable "X, Y" text, while the inherited
' ExpandableObjectConverter still exposes X and Y as sub-properties. Text is parsed in through
' Is2DPoint and built on the way out by concatenation; any other type is passed to the base class.
Imports System.ComponentModel

Imports Geometry.Objects
Imports Geometry.Functions

Namespace Objects

    Public Class PointDConverter : Inherits ExpandableObjectConverter

        Public Overrides Function CanConvertTo(ByVal context As ITypeDescriptorContext, ByVal destinationType As System.Type) As Boolean
            If destinationType Is GetType(String) Then Return True
            Return MyBase.CanConvertTo(context, destinationType)
        End Function

        Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As System.Type) As Object
            If destinationType Is GetType(String) AndAlso TypeOf value Is PointD Then
                Dim pnt As PointD = DirectCast(value, PointD)
                ' The & operator formats each Decimal with the current culture rather than the
                ' culture argument.
                Return pnt.X & ", " & pnt.Y
            End If
            Return MyBase.ConvertTo(context, culture, value, destinationType)
        End Function

        Public Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, ByVal sourceType As System.Type) As Boolean
            If sourceType Is GetType(String) Then Return True
            Return MyBase.CanConvertFrom(context, sourceType)
        End Function

        Public Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object) As Object
            If TypeOf value Is String Then
                Dim tPoint As PointD
                ' Text that Is2DPoint does not accept yields Nothing instead of an exception.
                If Is2DPoint(CStr(value), tPoint) Then
                    Return tPoint
                Else
                    Return Nothing
                End If
            End If
            Return MyBase.ConvertFrom(context, culture, value)
        End Function

    End Class

End Namespace
