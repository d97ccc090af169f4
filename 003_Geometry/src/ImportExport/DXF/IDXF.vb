Namespace ImportExport.DXF

    ''' <summary>
    ''' PointObject writes group code 0 followed by DXFEntityName at the start of DXFData.
    ''' </summary>
    Public Interface IDXF

        ReadOnly Property DXFEntityName() As String
        ' Returns the name of this DXF entity.

        ReadOnly Property DXFData() As String
        ' Returns the DXF data of this object.

    End Interface

End Namespace
