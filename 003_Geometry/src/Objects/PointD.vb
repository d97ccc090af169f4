' Represents a 2D point with Decimal coordinates plus a flag that tells an unset point apart from
' one at the origin. The shared builder ByStartAngleLength turns a start, an angle and a length
' into a point. Rotate and Mirror both rebuild this point through it, after getting a distance
' from LineLen and a direction from Angle.BetweenPoints. Arithmetic, equality and the X+Y ordering
' work on coordinates only and ignore the flag. Because this is a structure, a transform changes
' only the variable it is called on, so a point read from a list or property must be written back.
#Region " Imports "

Imports System.Drawing
Imports System.ComponentModel

Imports Geometry.Functions
Imports Geometry.Intersections

#End Region

Namespace Objects

    <Serializable()> Public Structure PointD
        Implements IMoveRotateScaleMirror, INearestPointTo, IIsInVicinityOf, IComparable

        ' Used to represent 2D points.
        ' Has standard properties and functions to handle translation, rotation and scaling.

#Region " Variables "

        ' members
        Private mdecX As Decimal
        Private mdecY As Decimal
        ''' <summary>
        ''' Stored inverted so that a default, zero-filled PointD reads as empty; only the X and Y
        ''' setters, the two-argument constructor and the IsEmpty setter change it.
        ''' </summary>
        Private mNotEmpty As Boolean

        ' properties
        Public Property X() As Decimal
            Get
                Return mdecX
            End Get
            Set(ByVal Value As Decimal)
                mdecX = Value
                ' Any assignment, even of zero, marks the point as set; Move, Rotate, Scale and
                ' Mirror write mdecX and mdecY directly and leave the flag as it was.
                mNotEmpty = True
            End Set
        End Property

        Public Property Y() As Decimal
            Get
                Return mdecY
            End Get
            Set(ByVal Value As Decimal)
                mdecY = Value
                mNotEmpty = True
            End Set
        End Property

        ''' <summary>
        ''' Hidden from the property grid and from XML serialization, so a point read back from XML
        ''' gets its flag only from the X and Y setters.
        ''' </summary>
        <Browsable(False)> _
        <Xml.Serialization.XmlIgnore()> _
        Public Property IsEmpty() As Boolean
            Get
                Return Not mNotEmpty
            End Get
            Set(ByVal Value As Boolean)
                mNotEmpty = Not Value
            End Set
        End Property

#End Region

#Region " Class Constructors "

        Public Sub New(ByVal nX As Decimal, ByVal nY As Decimal)

            Me.New()
            mdecX = nX
            mdecY = nY
            mNotEmpty = True

        End Sub

#End Region

#Region " Functions "

        Public Shared Function ByStartAngleLength(ByVal Start As PointD, ByVal Angle As Angle, _
                                                  ByVal Length As Decimal) As PointD
            ' returns the point that is "Length" away from "Start" at "Angle".

            Angle.Simplify()
            Dim result As New PointD
            ' After Simplify, exact 90, 180 and 270 degrees are built with plain addition, so
            ' Start (1,1) at 90 degrees with Length 2 gives exactly (1,3) instead of an X carrying
            ' a tiny cosine residue.
            If Angle.Degrees = 90 Then
                result.X = Start.X
                result.Y = Start.Y + Length
            ElseIf Angle.Degrees = 180 Then
                result.X = Start.X - Length
                result.Y = Start.Y
            ElseIf Angle.Degrees = 270 Then
                result.X = Start.X
                result.Y = Start.Y - Length
            Else
                ' Other angles go through Double trigonometry and back to Decimal, so they carry
                ' floating-point rounding; 0 degrees needs no shortcut because cosine 0 is 1 and
                ' sine 0 is 0 exactly.
                result.X = Start.X + Length * Math.Cos(Angle.Radians)
                result.Y = Start.Y + Length * Math.Sin(Angle.Radians)
            End If
            Return result

        End Function

        ''' <summary>
        ''' Tests only whether this point lies in the axis-aligned box spanned by the two points,
        ''' widened on every side by Leniancy or narrowed if it is negative; the point need not lie
        ''' on the line through them. Example: between (0,0) and (4,2), the point (1,1.9) passes,
        ''' while (3,5) fails the Y test since 5 - 2 &gt; 0.
        ''' </summary>
        Public Function IsBetween(ByVal BetweenPoint1 As PointD, ByVal BetweenPoint2 As PointD, _
                         Optional ByVal Leniancy As Decimal = 0) As Boolean
            ' returns true if this point is between BetweenPoint1 and BetweenPoint2.

            Dim minP As PointD
            Dim maxP As PointD
            If BetweenPoint1.X <= BetweenPoint2.X Then
                minP.X = BetweenPoint1.X
                maxP.X = BetweenPoint2.X
            Else
                minP.X = BetweenPoint2.X
                maxP.X = BetweenPoint1.X
            End If
            If BetweenPoint1.Y <= BetweenPoint2.Y Then
                minP.Y = BetweenPoint1.Y
                maxP.Y = BetweenPoint2.Y
            Else
                minP.Y = BetweenPoint2.Y
                maxP.Y = BetweenPoint1.Y
            End If

            ' Rearranged, this requires minP.X - Leniancy <= X <= maxP.X + Leniancy; the Y test
            ' below does the same.
            If Not (minP.X - X <= Leniancy AndAlso X - maxP.X <= Leniancy) Then
                Return False
            End If

            If Not (minP.Y - Y <= Leniancy AndAlso Y - maxP.Y <= Leniancy) Then
                Return False
            End If

            Return True

        End Function

        Public Shared Function ByMidpoint(ByVal Point1 As PointD, ByVal Point2 As PointD) As PointD
            ' returns a point half way between Point1 and Point2.

            Dim tLine As New Line(Point1, Point2)
            Return tLine.Midpoint

        End Function

#End Region

#Region " Operators "

        ''' <summary>
        ''' Compares coordinates exactly and ignores IsEmpty, so an empty point equals New PointD(0,
        ''' 0).
        ''' </summary>
        Public Shared Operator =(ByVal Point1 As PointD, ByVal Point2 As PointD) As Boolean

            If Point1.X = Point2.X AndAlso Point1.Y = Point2.Y Then
                Return True
            Else
                Return False
            End If

        End Operator

        Public Shared Operator <>(ByVal Point1 As PointD, ByVal Point2 As PointD) As Boolean

            Return Not (Point1 = Point2)

        End Operator

        Public Shared Operator +(ByVal Point1 As PointD, ByVal Point2 As PointD) As PointD

            Dim result As New PointD(Point1.X + Point2.X, Point1.Y + Point2.Y)
            Return result

        End Operator

        Public Shared Operator -(ByVal Point1 As PointD, ByVal Point2 As PointD) As PointD

            Dim result As New PointD(Point1.X - Point2.X, Point1.Y - Point2.Y)
            Return result

        End Operator

        Public Shared Operator +(ByVal Point1 As PointD, ByVal Value As Decimal) As PointD

            Dim result As New PointD(Point1.X + Value, Point1.Y + Value)
            Return result

        End Operator

        Public Shared Operator -(ByVal Point1 As PointD, ByVal Value As Decimal) As PointD

            Dim result As New PointD(Point1.X - Value, Point1.Y - Value)
            Return result

        End Operator

        Public Shared Operator *(ByVal Point As PointD, ByVal Factor As Decimal) As PointD

            Dim result As New PointD(Point.X * Factor, Point.Y * Factor)
            Return result

        End Operator

        Public Shared Operator /(ByVal Point As PointD, ByVal Factor As Decimal) As PointD

            Dim result As New PointD(Point.X / Factor, Point.Y / Factor)
            Return result

        End Operator

        ''' <summary>
        ''' Orders points by the sum X+Y and breaks ties by X, which agrees with =. Examples: (0,5)
        ''' &lt; (3,3) since 5 &lt; 6, and (1,3) &lt; (2,2) since both sums are 4 and 1 &lt; 2.
        ''' </summary>
        Public Shared Operator <(ByVal Point1 As PointD, ByVal Point2 As PointD) As Boolean

            Dim v1 As Decimal = Point1.X + Point1.Y
            Dim v2 As Decimal = Point2.X + Point2.Y
            If v1 = v2 Then
                If Point1.X = Point2.X Then
                    Return False
                ElseIf Point1.X < Point2.X Then
                    Return True
                Else
                    Return False
                End If
            ElseIf v1 < v2 Then
                Return True
            Else
                Return False
            End If

        End Operator

        Public Shared Operator >(ByVal Point1 As PointD, ByVal Point2 As PointD) As Boolean

            Dim v1 As Decimal = Point1.X + Point1.Y
            Dim v2 As Decimal = Point2.X + Point2.Y
            ' With equal sums, equal X forces equal Y, so the points are equal and neither is
            ' greater; in every other case > is the negation of <.
            If v1 = v2 Then
                If Point1.X = Point2.X Then
                    Return False
                Else
                    Return Not Point1 < Point2
                End If
            Else
                Return Not Point1 < Point2
            End If

        End Operator

#End Region

#Region " Conversions "

        Public Shared Widening Operator CType(ByVal Point As PointF) As PointD

            Dim tPoint As New PointD(Point.X, Point.Y)
            Return tPoint

        End Operator

        Public Shared Widening Operator CType(ByVal Point As Point) As PointD

            Dim tPoint As New PointD(Point.X, Point.Y)
            Return tPoint

        End Operator

        ''' <summary>
        ''' Narrowing because Single holds about seven significant digits, so large or finely
        ''' detailed Decimal coordinates lose precision.
        ''' </summary>
        Public Shared Narrowing Operator CType(ByVal Point As PointD) As PointF

            Dim tPoint As New PointF(Point.X, Point.Y)
            Return tPoint

        End Operator

        ''' <summary>
        ''' The Decimal-to-Integer conversion rounds to the nearest integer with ties to even, so X
        ''' 2.5 becomes 2 and 3.5 becomes 4; values outside the Integer range raise
        ''' OverflowException.
        ''' </summary>
        Public Shared Narrowing Operator CType(ByVal Point As PointD) As Point

            Dim tPoint As New Point(Point.X, Point.Y)
            Return tPoint

        End Operator

#End Region

#Region " IMoveRotateScaleMirror "

        Public Sub Move(ByVal Shift As PointD) Implements IMoveRotateScaleMirror.Move
            ' Moves this point object.

            mdecX += Shift.X
            mdecY += Shift.Y

        End Sub

        ''' <summary>
        ''' Keeps the distance to Center and adds Angle to the direction from Center to this point.
        ''' Example: (2,0) about (0,0) by 90 degrees has length 2 and direction 0 + 90, which the
        ''' exact 90-degree branch of ByStartAngleLength turns into (0,2).
        ''' </summary>
        Public Sub Rotate(ByVal Center As PointD, ByVal Angle As Angle) _
         Implements IMoveRotateScaleMirror.Rotate
            ' Rotates this point object.

            Dim tLineLen As Decimal = LineLen(Me, Center)
            Dim tAngle As Angle = Angle.BetweenPoints(Center, Me)
            Dim tPointD As PointD = PointD.ByStartAngleLength(Center, tAngle + Angle, tLineLen)
            mdecX = tPointD.X
            mdecY = tPointD.Y

        End Sub

        ''' <summary>
        ''' Computes Center + Factor * (point - Center) in two steps. Example: (3,1) about (1,1)
        ''' with Factor 2 gives X = 6 - (2 - 1) = 5 and Y = 2 - (2 - 1) = 1, so the result is (5,1).
        ''' </summary>
        Public Sub Scale(ByVal Center As PointD, ByVal Factor As Decimal, _
                         Optional ByVal DistributeMode As Boolean = False) _
         Implements IMoveRotateScaleMirror.Scale
            ' scales this point.

            mdecX *= Factor
            mdecY *= Factor
            mdecX -= Center.X * Factor - Center.X
            mdecY -= Center.Y * Factor - Center.Y

        End Sub

        Public Sub Mirror(ByVal Line As Line) Implements IMoveRotateScaleMirror.Mirror
            ' creates a mirror image of this point object across the given line maintaining relative
            ' proportions.

            Dim tCutLine As New Line(Me, Line.Angle + Angle.D(90), 10)
            ' tCutLine runs from this point perpendicular to Line, so its intersection with Line
            ' (both taken as full lines, as the cut may stop short) is the foot of the perpendicular.
            Dim tPoints As New IntersectionPointList
            tPoints = LineLine(Line, tCutLine, True)
            ' tPoints(0) is the foot of the perpendicular, and going from this point toward it for
            ' twice the distance lands the same distance beyond Line. Example: (0,3) mirrored over
            ' the X axis has foot (0,0) and becomes (0,-3). A point already on Line has distance
            ' zero and stays where it is.
            Dim mir As PointD = PointD.ByStartAngleLength(Me, Angle.BetweenPoints(Me, tPoints(0)), LineLen(Me, tPoints(0)) * 2)
            mdecX = mir.X : mdecY = mir.Y

        End Sub

#End Region

#Region " INearestPointTo "

        ''' <summary>
        ''' A point is its own nearest point, whatever Point is passed.
        ''' </summary>
        Public Function NearestPointTo(ByVal Point As PointD) As PointD Implements INearestPointTo.NearestPointTo
            ' returns the nearest point to this object from the given point.

            Return Me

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

            Return LineLen(Me, Point) <= Proximity

        End Function

#End Region

#Region " IComparable "

        ''' <summary>
        ''' Returns 1 when this point is greater under the ordering of &lt;, -1 when it is smaller
        ''' and 0 when the points are equal; Nothing or any non-PointD object raises
        ''' ArgumentException.
        ''' </summary>
        Public Function CompareTo(obj As Object) As Integer Implements System.IComparable.CompareTo
            ' compares this object to object obj.

            If TypeOf obj Is PointD Then
                If CType(obj, PointD) = Me Then
                    Return 0
                ElseIf CType(obj, PointD) < Me Then
                    Return 1
                Else
                    Return -1
                End If
            Else
                Throw New ArgumentException("Object is not a PointD")
            End If

        End Function

#End Region

    End Structure

End Namespace
