' Builds sampled point lists: evenly spaced points along a segment, and points around a circle at
' a fixed angular step. LinePointList places each point with PointD.ByStartAngleLength.
' CirclePointList fills the upper half around the origin, mirrors it to close the loop and then
' shifts every point to Center.
Option Explicit On

Imports Geometry.Objects

Namespace PointLists

    Module PointLists

#Region " Functions "

        Public Function LinePointList(ByVal p1 As Geometry.Objects.PointD, _
                                      ByVal p2 As Geometry.Objects.PointD, _
                                      Optional ByVal DesiredPointCount As Integer = 0) _
         As MyCollections.TypedArrayList(Of Geometry.Objects.PointD)
            ' returns an array of points representing the given line uniformly divided into you desired
            ' linear distance.

            Dim pa As New MyCollections.TypedArrayList(Of Geometry.Objects.PointD)
            Dim ang As Angle = Angle.BetweenPoints(p1, p2)     ' angle from p1 to p2.
            Dim tLineLen As Decimal = Functions.LineLen(p1, p2)
            Dim Interval As Decimal
            ' A count of zero or a length of zero falls back to a step of 1, so a zero-length
            ' segment yields just p1. Otherwise (0,0) to (10,0) with a count of 4 steps by 2.5 and
            ' gives points at 0, 2.5, 5, 7.5 and 10, which is count + 1 points including both
            ' ends.
            If DesiredPointCount = 0 OrElse tLineLen = 0 Then
                Interval = 1
            Else
                Interval = tLineLen / DesiredPointCount
            End If

            ' A negative count gives a negative step, so the loop does not run and the list comes
            ' back empty.
            For dst As Decimal = 0 To tLineLen Step Interval
                pa.Add(Geometry.Objects.PointD.ByStartAngleLength(p1, ang, dst))
            Next
            Return pa

        End Function

        Public Function CirclePointList(ByVal Center As Geometry.Objects.PointD, _
                                        ByVal Radius As Decimal, _
                                        Optional ByVal Resolution As Decimal = 1.0@) _
         As MyCollections.TypedArrayList(Of Geometry.Objects.PointD)
            ' Returns an array of points representing the given circle.

            Dim tPointD As New Geometry.Objects.PointD
            Dim tDec As Decimal
            Dim tTypedArrayList As New MyCollections.TypedArrayList(Of Geometry.Objects.PointD)

            ' first calc the upper half.
            For tDec = CDec(0) To 180 Step Resolution
                tPointD.X = Math.Round(Radius * Math.Cos(tDec * Math.PI / 180), 5)
                tPointD.Y = Math.Round(Radius * Math.Sin(tDec * Math.PI / 180), 5)
                tTypedArrayList.Add(tPointD)
            Next

            ' now reverse and mirror over the x axis to fill in the bottom half.
            For tDec = tTypedArrayList.Count - 1 To 0 Step -1
                tPointD = CType(tTypedArrayList(CInt(tDec)), Geometry.Objects.PointD)
                If Not tPointD.Y = 0.0@ Then
                    tPointD.Y *= -1
                    tTypedArrayList.Add(tPointD)
                End If
            Next

            ' add center location.
            For tDec = 0 To tTypedArrayList.Count - 1
                ' Each element is a structure copy, so it is shifted and then written back by
                ' index.
                tPointD = tTypedArrayList(CInt(tDec))
                tPointD.X += Center.X
                tPointD.Y += Center.Y
                tTypedArrayList(CInt(tDec)) = tPointD
            Next

            Return tTypedArrayList

        End Function

#End Region

    End Module

End Namespace
