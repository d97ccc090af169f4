Namespace ImportExport.HPGL

    ''' <summary>
    ''' An object that can be written as HPGL plotter commands.
    ''' </summary>
    Public Interface IHPGL

        ReadOnly Property HPGLCommands(Optional ByVal ScaleFactor As Integer = 40) As String
        ' Returns the HPGL commands that draw this object, ScaleFactor plotter units to a drawing unit.

    End Interface

End Namespace
