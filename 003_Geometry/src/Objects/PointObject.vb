' Holds one location that acts as the point's centre, both bounding corners and its default
' rotation pivot. Rotation, cloning, coincidence tests and HPGL output all work from that one
' field.
Namespace Objects
    ''' <summary>
    ''' Class representing a single, infinitly small point.
    ''' </summary>
    ''' <remarks>Equivalent to the single-point HPGL command PU</remarks>
    Public Class PointObject
        Inherits Junctions
        Implements IHPGL

        ''' <summary>
        ''' The copy is built around Location.Clone rather than sharing the same Location reference.
        ''' </summary>
        Public Overrides Function Clone() As Object
            Return New PointObject(Location.Clone)
        End Function

        ''' <summary>
        ''' The location of the object in relation to (0, 0)
        ''' </summary>
        Public Location As PointD

        Public Overrides Property Center() As PointD
            Get
                Return Location
            End Get
            Set(ByVal Value As PointD)
                Location = Value
            End Set
        End Property


        Public Sub New(ByVal nLocation As PointD)
            Location = nLocation
        End Sub
        Public Sub New()
            'nothing should be done here
        End Sub

        Public Overrides Sub Rotate(ByVal Rotation As Angle, Optional ByVal CenterPoint As PointD = Nothing)
            ' With no CenterPoint given, the pivot is Center, which is Location itself.
            If CenterPoint Is Nothing Then
                CenterPoint = Center
            End If
            Location = RotatePointAbout(Location, CenterPoint, Rotation)
        End Sub

        ''' <summary>
        ''' Each coordinate is multiplied by ScaleFactor and rounded to a whole unit by CInt. With
        ''' the default 40, (1.5, 2) gives "PU60,80;" followed by CR LF.
        ''' </summary>
        Private Overloads Function HPGL(Optional ByVal Relative As Boolean = False, Optional ByVal ScaleFactor As Integer = 40) As String Implements IHPGL.HPGL
            If Relative = False Then
                Return "PU" & CInt(Location.X * ScaleFactor) & "," & CInt(Location.Y * ScaleFactor) & ";" & _
                    ChrW(13) & ChrW(10)
            Else
                Return "PR" & CInt(Location.X * ScaleFactor) & "," & CInt(Location.Y * ScaleFactor) & ";" & _
                    ChrW(13) & ChrW(10)
            End If
        End Function

        ''' <summary>
        ''' X and Y are compared separately within Leniancy, so a match may lie anywhere in a square
        ''' around the point, not a circle.
        ''' </summary>
        Public Overrides Function IntersectsPoint(Point As PointD, Optional ByVal Leniancy As Decimal = 0) As Boolean
            Return AE(Point.X, X, Leniancy) AndAlso AE(Point.Y, Y, Leniancy)
        End Function

        ''' <summary>
        ''' Both corners are Location, so the bounds have zero size.
        ''' </summary>
        Public Overrides ReadOnly Property UpperLeft() As PointD
            Get
                Return Location
            End Get
        End Property
        Public Overrides ReadOnly Property LowerRight() As PointD
            Get
                Return Location
            End Get
        End Property
    End Class
End Namespace
