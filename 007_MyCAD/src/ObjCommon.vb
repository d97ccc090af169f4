' Turns plain geometry objects into their drawable Obj wrappers bound to the main class, and gives
' a whole list of wrapped objects one shared custom pen.
#Region " Imports "

Imports System.Reflection

#End Region

#Region " Common Functions "

Module ObjCommon
    Public Function MakeObj(ByVal MainClass As clsMain, ByVal GeometryObject As Object) As Object
        ' Each branch builds a new wrapper that copies the geometry's data; any other type,
        ' including Nothing, falls through to return Nothing.
        If TypeOf GeometryObject Is Geometry.Objects.PointObject Then
            Return New ObjPoint(MainClass, CType(GeometryObject, Geometry.Objects.PointObject))

        ElseIf TypeOf GeometryObject Is Geometry.Objects.Line Then
            Return New ObjLine(MainClass, CType(GeometryObject, Geometry.Objects.Line))

        ElseIf TypeOf GeometryObject Is Geometry.Objects.Circle Then
            Return New ObjCircle(MainClass, CType(GeometryObject, Geometry.Objects.Circle))

        ElseIf TypeOf GeometryObject Is Geometry.Objects.Arc Then
            Return New ObjArc(MainClass, CType(GeometryObject, Geometry.Objects.Arc))

        End If

        Return Nothing
    End Function

    Public Sub SetObjCustomPen(ByVal Objects As ArrayList, ByVal CustomPen As Pen)
        ' Every element must implement IObj or the loop throws; all objects get the same Pen
        ' instance, which GetAppropriatePen clones before each draw.
        For Each obj As IObj In Objects
            obj.Info.CustomPen = CustomPen
        Next
    End Sub
End Module

#End Region
