''' <summary>
''' Save reuses ComSaveAs's shared SaveFile and GenerateFileData, so both commands write the same
''' file format.
''' </summary>
<CLSCompliant(False)> Public Class ComSave : Inherits ComBase : Implements IComIcon
    'This command saves the currently open drawing to file using the ComSaveAs class functions

#Region " IComIcon "

    Public ReadOnly Property Icon() As System.Drawing.Bitmap Implements MyCAD.IComIcon.Icon
        Get
            Return My.Resources.File_Save
        End Get
    End Property

#End Region

    Public Sub New(ByVal nMainClass As MyCAD.clsMain)

        MyBase.New(nMainClass, "Save", _
            New ComActuatorArray( _
            New ComActuator("Save", ComActuatorPriorities.Central)), _
            "Saves a drawing to file", "File System")

    End Sub

    Public Overrides Sub Start()

        ' An empty FileName marks an untitled drawing, which has no path to write to yet.
        If MainClass.FileName <> "" Then
            'File was previously saved.

            ComSaveAs.SaveFile(MainClass.FileName, _
                ComSaveAs.GenerateFileData(MainClass))

            Say("File saved.")
            ' IsSaved and the recent-files entry are only reached when SaveFile returns without
            ' throwing.
            MainClass.IsSaved = True
            MainClass.AddToRecentFiles(MainClass.FileName)
            Finished_()
        Else
            'File is untitled - Do a save as
            MainClass.ComIn("'SaveAs")
            Finished_()
        End If

    End Sub

End Class

<CLSCompliant(False)> Public Class ComSaveAs : Inherits ComBase
    'This command provides two main functions:
    '1. Prompt the user for a filename and then asks ComSave to save using that filename
    '2. Converts the contents of the MainClass.objects into a standard .mycad text file

    Public Sub New(ByVal nMainClass As MyCAD.clsMain)

        MyBase.New(nMainClass, "Save As", _
            New ComActuatorArray( _
            New ComActuator("SaveAs", ComActuatorPriorities.Centimal)), _
            "Saves the drawing to a file", "File System")

    End Sub

    Public Overrides Sub Start()

        Dim SaveFileDialog1 As New System.Windows.Forms.SaveFileDialog()

        SaveFileDialog1.Filter = "MyCAD XML Files|*.mycad|XML Files|*.xml|All Files|*.*"
        SaveFileDialog1.Title = "Save As"
        ' Prefills the dialog so a repeated Save As starts at the current file.
        If MainClass.FileName <> "" Then SaveFileDialog1.FileName = MainClass.FileName

        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.Cancel Then
            Say("Save As cancelled.")
            Finished_()
            Exit Sub
        End If

        Try


            SaveFile(SaveFileDialog1.FileName, GenerateFileData(MainClass))

            ' FileName changes only after a successful write, so a failed Save As leaves the
            ' earlier path for later Saves.
            MainClass.FileName = SaveFileDialog1.FileName

            Say("File saved.")
            MainClass.IsSaved = True
            MainClass.AddToRecentFiles(SaveFileDialog1.FileName)

        Catch ex As Exception
            Say("Error occurred whilst saving file: " & ex.Message)
        Finally
            ' Runs after success or error alike, so the command always ends once the dialog was
            ' confirmed.
            Finished_()
        End Try

        Exit Sub

    End Sub

    'The following two procedures were split out of the Start() procedure above to improve readability

    Public Shared Sub SaveFile(ByVal Path As String, ByVal Data As MyCADFileData)
        'Saves the Serialized MyCADFileData to the specified Path / File

        Dim mStream As System.IO.StreamWriter = Nothing

        Try

            'Open The Output Stream
            mStream = New System.IO.StreamWriter(Path)

            'Create an XML Serializer to serialize the data
            Dim mSerializer As New System.Xml.Serialization.XmlSerializer( _
                GetType(MyCADFileData))

            'Serialize the data and write to the stream
            mSerializer.Serialize(mStream, Data)

            'Close the Stream
            mStream.Close()

        Catch ex As Exception
            If Not mStream Is Nothing Then mStream.Close()
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' When Objects is given, only those shapes are written, but grouping is still built from every
    ''' object in MainClass.
    ''' </summary>
    Public Shared Function GenerateFileData(ByVal MainClass As MyCAD.clsMain, Optional ByVal Objects As ArrayList = Nothing) As MyCAD.MyCADFileData
        'Generates the MyCADFileData from the drawing

        If Objects Is Nothing Then Objects = MainClass.Objects

        Dim mOut As New MyCADFileData

        'Objects
        mOut.Objects.Objects = Objects

        'Groups
        mOut.Grouping = GroupHandler.GroupHandler.GetXMLSerializableGroupData(MainClass.Objects)

        'Viewport
        mOut.Pan = MainClass.ZP.Pan
        mOut.Zoom = MainClass.ZP.Zoom

        Return mOut

    End Function

End Class

<CLSCompliant(False)> Public Class MyCADFileData

    <Xml.Serialization.XmlAttribute()> Public Version As String
    Public Objects As New MyCADFileDataObjects

    <System.Xml.Serialization.XmlRoot(ElementName:="Objects")> Public Class MyCADFileDataObjects

        ''' <summary>
        ''' Each item must be one of these four types, and its element name is picked by type; any
        ''' other type makes Serialize fail, so a new shape type needs an entry here.
        ''' </summary>
        <System.Xml.Serialization.XmlElement(ElementName:="Line", Type:=GetType(ObjLine)) _
        , System.Xml.Serialization.XmlElement(ElementName:="Circle", Type:=GetType(ObjCircle)) _
        , System.Xml.Serialization.XmlElement(ElementName:="Arc", Type:=GetType(ObjArc)) _
        , System.Xml.Serialization.XmlElement(ElementName:="Point", Type:=GetType(ObjPoint))> _
        Public Objects As ArrayList

    End Class

    Public Grouping As GroupHandler.GroupHandler.XMLSerializableGroupData
    Public Pan As PointF
    Public Zoom As Double

End Class
