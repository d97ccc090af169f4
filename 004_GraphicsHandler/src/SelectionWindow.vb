''' <summary>
''' Holds two corner points of a selection, given in any order, and turns them into a rectangle
''' whose origin is the smaller X and Y and whose size is never negative. Both points can first be
''' passed through a caller's PointAdjuster delegate. Draw does no painting of its own: it only
''' raises IDrawable_Draw, so the event's handler does the drawing.
''' </summary>
Public Class SelectionWindow
    Implements IDrawable

    Public Event IDrawable_Draw(ByVal Canvas As System.Drawing.Graphics, ByVal ZoomPan As ZoomPanHandler)

    Public Point1 As PointF
    Public Point2 As PointF

    Public Sub New(ByVal nPoint1 As PointF, ByVal nPoint2 As PointF)
        Point1 = nPoint1
        Point2 = nPoint2
    End Sub

    Public Sub New()

    End Sub

    Public Function ToRectangleF(Optional ByVal PointAdjustMethod As PointAdjuster = Nothing) As RectangleF

        Dim lPoint1 As PointF = Point1
        Dim lPoint2 As PointF = Point2
        
        If PointAdjustMethod IsNot Nothing Then
            lPoint1 = PointAdjustMethod(lPoint1)
            lPoint2 = PointAdjustMethod(lPoint2)
        End If

        ' Each axis is swapped on its own, so (10,5) and (4,20) give origin (4,5) and size 6 by
        ' 15.
        If lPoint1.X > lPoint2.X Then
            Dim lBuffer = lPoint1.X
            lPoint1.X = lPoint2.X
            lPoint2.X = lBuffer
        End If
        If lPoint1.Y > lPoint2.Y Then
            Dim lBuffer = lPoint1.Y
            lPoint1.Y = lPoint2.Y
            lPoint2.Y = lBuffer
        End If

        Dim lSize As New SizeF(lPoint2.X - lPoint1.X, lPoint2.Y - lPoint1.Y)
        Return New RectangleF(lPoint1, lSize)

    End Function

    Public Function ToRectangle(Optional ByVal PointAdjustMethod As PointAdjuster = Nothing) As Rectangle

        Dim lRect As RectangleF = ToRectangleF(PointAdjustMethod)
        ' CInt rounds each field separately, half to even, so the edges can land a pixel off the
        ' rounded corners.
        Return New Rectangle(CInt(lRect.X), CInt(lRect.Y), CInt(lRect.Width), CInt(lRect.Height))

    End Function

    Public Sub Draw(ByVal Canvas As System.Drawing.Graphics, Optional ByVal ZoomPan As ZoomPanHandler = Nothing) Implements IDrawable.Draw

        RaiseEvent IDrawable_Draw(Canvas, ZoomPan)

    End Sub

End Class
