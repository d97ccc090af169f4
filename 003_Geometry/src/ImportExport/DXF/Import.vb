' Turns parsed DXF entity records into geometry objects by reading fixed group codes from each
' DXFSection. ImportEntity picks a converter from the record's Type, and each converter takes the
' first pair of every code it needs and parses its text with InvariantDecimal.
Imports Geometry.ImportExport.DXF
Imports Geometry.Objects
Namespace ImportExport.DXF
    Public Module Import
        ''' <summary>
        ''' No return type is declared, so the result is an Object; any Type other than LINE, ARC,
        ''' CIRCLE or POINT gives Nothing.
        ''' </summary>
        Public Function ImportEntity(ByVal DXFSection As DXFSection)
            Select Case DXFSection.Type
                Case "LINE" : Return ImportLine(DXFSection)
                Case "ARC" : Return ImportArc(DXFSection)
                Case "CIRCLE" : Return ImportCircle(DXFSection)
                Case "POINT" : Return ImportPoint(DXFSection)
                Case Else : Return Nothing
            End Select
        End Function
        ''' <summary>
        ''' Codes 10/20 give the start point and 11/21 the end point; if a code is absent,
        ''' ItemByGroupCode returns Nothing and reading its Data throws.
        ''' </summary>
        Public Function ImportLine(ByVal DXFSection As DXFSection) As Line
            Dim Line As New Geometry.Objects.Line
            Line.Point1 = New Geometry.Objects.PointD( _
                InvariantDecimal(DXFSection.GroupCodeDataPairs.ItemByGroupCode(10).Data), _
                InvariantDecimal(DXFSection.GroupCodeDataPairs.ItemByGroupCode(20).Data))
            Line.Point2 = New Geometry.Objects.PointD( _
                InvariantDecimal(DXFSection.GroupCodeDataPairs.ItemByGroupCode(11).Data), _
                InvariantDecimal(DXFSection.GroupCodeDataPairs.ItemByGroupCode(21).Data))
            Return Line
        End Function
        ''' <summary>
        ''' Center comes from 10/20 and radius from 40, while the raw values of codes 50 and 51 pass
        ''' through Angle.D for the start and end angles.
        ''' </summary>
        Public Function ImportArc(ByVal DXFSection As DXFSection) As Arc
            Dim Arc As New Arc
            Arc.Center = New Geometry.Objects.PointD( _
                InvariantDecimal(DXFSection.GroupCodeDataPairs.ItemByGroupCode(10).Data), _
                InvariantDecimal(DXFSection.GroupCodeDataPairs.ItemByGroupCode(20).Data))
            Arc.Radius = InvariantDecimal(DXFSection.GroupCodeDataPairs.ItemByGroupCode(40).Data)
            Arc.StartAngle = Angle.D(InvariantDecimal(DXFSection.GroupCodeDataPairs.ItemByGroupCode(50).Data), False)
            Arc.EndAngle = Angle.D(InvariantDecimal(DXFSection.GroupCodeDataPairs.ItemByGroupCode(51).Data), False)
            Return Arc
        End Function
        ''' <summary>
        ''' Uses the same center and radius codes as ImportArc, with no angles.
        ''' </summary>
        Public Function ImportCircle(ByVal DXFSection As DXFSection) As Circle
            Dim Circle As New Circle
            Circle.Center = New Geometry.Objects.PointD( _
                InvariantDecimal(DXFSection.GroupCodeDataPairs.ItemByGroupCode(10).Data), _
                InvariantDecimal(DXFSection.GroupCodeDataPairs.ItemByGroupCode(20).Data))
            Circle.Radius = InvariantDecimal(DXFSection.GroupCodeDataPairs.ItemByGroupCode(40).Data)
            Return Circle
        End Function
        Public Function ImportPoint(ByVal DXFSection As DXFSection) As PointObject
            ' Codes 10 and 20 hold the location.
            Return New PointObject(New Geometry.Objects.PointD( _
                InvariantDecimal(DXFSection.GroupCodeDataPairs.ItemByGroupCode(10).Data), _
                InvariantDecimal(DXFSection.GroupCodeDataPairs.ItemByGroupCode(20).Data)))
        End Function
    End Module
End Namespace
