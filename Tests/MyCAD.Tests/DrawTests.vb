Imports MyCAD
Imports Geometry.Objects

Public Class DrawTests
    <Fact>
    Public Sub LineFromTwoTypedPoints()
        Dim d As New TestDrawing
        d.Type("line", "0,0", "100,50")
        Dim l As ObjLine = Assert.Single(d.Lines())
        Assert.Equal(New PointD(0, 0), l.Point1)
        Assert.Equal(New PointD(100, 50), l.Point2)
    End Sub
End Class
