''' <summary>
''' Parses typed point input. Absolute points are handed to Geometry.Functions.Is2DPoint. Input
''' beginning with @ is resolved against a reference point, either as an x,y offset or as a length
''' and an angle.
''' </summary>
Module ComCommon
    Public Function Is2DPoint(ByVal Text As String, ByRef Point As Geometry.Objects.PointD) As Boolean
        Return Geometry.Functions.Is2DPoint(Text, Point)
    End Function

    Public Function Is2DConstructor(ByVal Constructor As String, ByVal RefPoint As Geometry.Objects.PointD, ByRef ReturnPoint As Geometry.Objects.PointD) As Boolean
        ' Requires a leading @ and at least one comma, < or >; the @ is then stripped.
        If Constructor Like "@*[<>,]*" Then
            Constructor = Right(Constructor, Len(Constructor) - 1)
            Dim ConstructorArray As Array
            ' A comma takes precedence: @3,4 from (1,1) gives (4,5), and anything other than
            ' exactly two numeric parts returns False.
            If Constructor Like "*,*" Then
                ConstructorArray = Split(Constructor, ",")
                If UBound(ConstructorArray) <> 1 Then Return False
                If Not (IsNumeric(ConstructorArray(0)) And IsNumeric(ConstructorArray(1))) Then Return False
                ReturnPoint = RefPoint
                ReturnPoint.X += CDec(ConstructorArray(0))
                ReturnPoint.Y += CDec(ConstructorArray(1))
            Else
                If Constructor Like "*<*" Then ConstructorArray = Split(Constructor, "<") Else ConstructorArray = Split(Constructor, ">")
                If UBound(ConstructorArray) <> 1 Then Return False
                If Not (IsNumeric(ConstructorArray(0)) And IsNumeric(ConstructorArray(1))) Then Return False
                ' The polar form puts the length first and the angle second, so in @10<90 the
                ' length is 10 and the angle is 90.
                ReturnPoint = Geometry.Objects.PointD.ByStartAngleLength(RefPoint, Geometry.Angle.D(CDec(ConstructorArray(1)), False), CDec(ConstructorArray(0)))
            End If
            Return True
        Else
            Return False
        End If
    End Function

    Public Function Is2DPointOrConstructor(ByVal Constructor As String, ByVal RefPoint As Geometry.Objects.PointD, ByRef ReturnPoint As Geometry.Objects.PointD) As Boolean
        ' The absolute form is tried before the relative one.
        If Is2DPoint(Constructor, ReturnPoint) Then Return True
        If Is2DConstructor(Constructor, RefPoint, ReturnPoint) Then Return True
        Return False

    End Function
End Module
