' Provides the file-system commands: importing DXF, HPGL and MyCAD XML drawings into the current
' drawing, exporting it as DXF or HPGL, starting a new drawing and opening a MyCAD file. Each
' command does its work in Start. It shows a file dialog, reports through Say, and calls Finished_
' on the cancel path and in a Finally block. The import commands append the new objects to
' MainClass.Objects, redraw and mark the drawing unsaved. They then push an UndoRedoItem whose
' Data is the list of added objects; their Undo removes exactly those instances and Redo appends
' them again. Open replaces the whole object list and clears undo history instead of recording a
' step.
Imports System.IO
Imports System.Xml.Serialization
Imports Geometry.ImportExport.DXF

<CLSCompliant(False)> _
Public Class ComDXFIn : Inherits ComBase : Implements UndoRedo.IUndoRedo
    Public Sub New(ByVal nMainClass As clsMain)
        MyBase.New(nMainClass, _
                   "DXF Import", _
                   New ComActuatorArray(New ComActuator() {New ComActuator("DXFIn", 2), _
                                                           New ComActuator("DIn", 4)}), _
                   "Imports a drawing from a DXF file", _
                   "File System")
    End Sub

    Public Overrides Sub Start()
        DoImport()
    End Sub

    ''' <summary>
    ''' Runs the whole import; per-entity failures are reported and skipped, while a failure reading
    ''' the file aborts with one message.
    ''' </summary>
    Private Sub DoImport()
        Dim OFD As New OpenFileDialog
        OFD.Filter = "DXF Files|*.dxf|All Files|*.*"
        OFD.Title = "Import DXF"

        ' Finished_ is called here by hand because the cancel path returns before the Try whose
        ' Finally would otherwise call it.
        If OFD.ShowDialog = Windows.Forms.DialogResult.Cancel Then
            Say("DXF import cancelled.")
            Finished_()
            Exit Sub
        End If

        Try
            Dim DXFFile As New DXFFileReader(OFD.FileName)

            ' Exiting inside the Try still runs the Finally, so Finished_ is called; nothing is
            ' added and no undo step is recorded.
            If DXFFile.Sections("ENTITIES") Is Nothing Then
                Say("No entities in DXF file to import.")
                Exit Sub
            End If

            Dim NewObjects As New ArrayList
            Dim iTot As Integer = 0

            ' Each entity sits in its own Try, so one bad entity is reported by its type and the
            ' rest still import. Each object goes into both NewObjects, the undo record, and the
            ' live drawing as soon as it is made.
            For Each DXFObject As DXFSection In DXFFile.Sections("ENTITIES").SubSections
                Try
                    Dim NewObj = ImportEntity(DXFObject, DXFFile)

                    ' A Nothing result is neither added nor counted, so iTot always equals
                    ' NewObjects.Count.
                    If Not NewObj Is Nothing Then
                        NewObjects.Add(NewObj)
                        MainClass.Objects.Add(NewObj)
                        iTot = iTot + 1
                    End If
                Catch ex As Exception
                    Say("Error importing '" & DXFObject.Type & "'.")
                End Try
            Next

            MainClass.RedrawGraphics()

            Say("DXF file imported. " & iTot & " objects imported.")
            MainClass.IsSaved = False
            ' The undo step is recorded even when zero objects were imported; undoing it then
            ' removes nothing.
            MainClass.UndoRedo.Add(New UndoRedo.UndoRedoItem("Import DXF", NewObjects, Me))
        Catch ex As Exception
            Say("Error occurred whilst importing DXF file: " & ex.Message)
        Finally
            Finished_()
        End Try
    End Sub

    ''' <summary>
    ''' Converts the entity's geometry, wraps it as a drawing object, then applies the optional
    ''' style group codes 6 (line type name), 62 (colour number) and 370 (line width). Each style
    ''' has its own empty Catch, so a bad value leaves that property at its default and keeps the
    ''' object.
    ''' </summary>
    Private Function ImportEntity(ByVal Entity As DXFSection, ByVal DXFFile As DXFFileReader)
        Dim NewObj As IObj = ObjCommon.MakeObj(MainClass, Geometry.ImportExport.DXF.Import.ImportEntity(Entity))

        Dim data = Entity.GroupCodeDataPairs.ItemByGroupCode(6)
        If Not data Is Nothing Then
            Try
                ' The name in code 6 is resolved against the file's line type table; any failure
                ' in that lookup leaves the dash pattern unset.
                NewObj.Info.DashPattern = DXFFile.LineTypeByName(data.Data).DashPattern
                NewObj.Info.ScaleLineStyle = True
            Catch ex As Exception
            End Try
        End If

        data = Entity.GroupCodeDataPairs.ItemByGroupCode(62)
        If Not data Is Nothing Then
            Try
                ' CByte throws for values outside 0 to 255, and the Catch then keeps the default
                ' colour.
                NewObj.Info.Color = Geometry.ImportExport.DXF.Color.Color.ColorFromDXFColorCode(CByte(data.Data))
            Catch ex As Exception
            End Try
        End If

        data = Entity.GroupCodeDataPairs.ItemByGroupCode(370)
        If Not data Is Nothing Then
            Try
                ' Divides by 25, the inverse of the export's multiply by 25, so a width of 2 is
                ' written as 50 and read back as 2. The invariant culture makes "37.5" parse the
                ' same on any locale.
                NewObj.Info.DrawWidth = CSng(Double.Parse(data.Data, System.Globalization.CultureInfo.InvariantCulture) / 25.0)
                NewObj.Info.ScaleDrawWidth = True
            Catch ex As Exception
            End Try
        End If

        Return NewObj
    End Function

    ''' <summary>
    ''' Re-adds the very object instances stored in the undo item, appended after whatever the
    ''' drawing now holds.
    ''' </summary>
    Public Sub Redo(ByVal Item As UndoRedo.UndoRedoItem) Implements UndoRedo.IUndoRedo.Redo
        Dim Objects As ArrayList = CType(Item.Data, ArrayList)

        For Each Obj In Objects
            MainClass.Objects.Add(Obj)
        Next
    End Sub

    ''' <summary>
    ''' Removes by instance, so it only affects objects this import added, even if equal-looking
    ''' objects exist.
    ''' </summary>
    Public Sub Undo(ByVal Item As UndoRedo.UndoRedoItem) Implements UndoRedo.IUndoRedo.Undo
        Dim Objects As ArrayList = CType(Item.Data, ArrayList)

        For Each Obj In Objects
            MainClass.Objects.Remove(Obj)
        Next
    End Sub
End Class

<CLSCompliant(False)> _
Public Class ComDXFOut : Inherits ComBase
    Public Sub New(ByVal nMainClass As clsMain)
        MyBase.New(nMainClass, _
                   "DXF Export", _
                   New ComActuatorArray(New ComActuator() {New ComActuator("DXFOut", 1), _
                                                           New ComActuator("DOut", 3)}), _
                   "Exports the drawing to a DXF file", _
                   "File System")
    End Sub

    Public Overrides Sub Start()
        DoExport()
    End Sub

    ''' <summary>
    ''' Writes a TABLES section, with an LTYPE table only when some object has a dash pattern. It
    ''' then writes an ENTITIES section with each object's DXF data followed by its style codes, and
    ''' ends with EOF. Group codes and values go on alternate lines.
    ''' </summary>
    Private Sub DoExport()
        Dim SFD As New SaveFileDialog
        SFD.Filter = "DXF Files|*.dxf|All Files|*.*"
        SFD.Title = "Export DXF"

        If SFD.ShowDialog = Windows.Forms.DialogResult.Cancel Then
            Say("DXF export cancelled.")
            Finished_()
            Exit Sub
        End If

        ' Declared outside the Try so the Finally can close the file when opening it succeeded.
        Dim SW As StreamWriter = Nothing
        Try
            SW = New StreamWriter(SFD.FileName)
            ' Lines end in CrLf like each entity's DXFData, so DXFFileReader can split the file.
            SW.NewLine = vbNewLine

            SW.WriteLine(" 0")
            SW.WriteLine("SECTION")
            SW.WriteLine(" 2")
            SW.WriteLine("TABLES")

            Dim LineTypes() As TablesSections.LineType = GetLineTypes()
            ' UBound is -1 for the empty array GetLineTypes returns when no object has a dash
            ' pattern, and the LTYPE table is then left out.
            If UBound(LineTypes) <> -1 Then
                SW.WriteLine(" 0")
                SW.WriteLine("TABLE")
                SW.WriteLine(" 2")
                SW.WriteLine("LTYPE")

                For Each LineType In LineTypes
                    SW.Write(LineType.DXFData)
                Next

                SW.WriteLine(" 0")
                SW.WriteLine("ENDTAB")
            End If

            SW.WriteLine(" 0")
            SW.WriteLine("ENDSEC")
            SW.WriteLine(" 0")
            SW.WriteLine("SECTION")
            SW.WriteLine(" 2")
            SW.WriteLine("ENTITIES")

            ' Every object in the drawing is cast to IDXF here and to IObj on the next line, so
            ' each object must implement both; a failed cast ends the export through the outer
            ' Catch.
            For Each Obj As Geometry.ImportExport.DXF.IDXF In MainClass.Objects
                SW.Write(Obj.DXFData)
                ' The style codes follow the entity's own data so that they attach to that entity.
                ' The LineTypes array is passed so code 6 names an entry of the table written
                ' above.
                SW.Write(InfoData(CType(Obj, MyCAD.IObj).Info, LineTypes))
            Next

            SW.WriteLine(" 0")
            SW.WriteLine("ENDSEC")
            SW.WriteLine(" 0")
            ' Write rather than WriteLine leaves the file without a trailing line break after EOF.
            SW.Write("EOF")

            Say("DXF file exported.")
        Catch ex As Exception
            Say("Error occurred whilst exporting DXF file: " & ex.Message)
        Finally
            If Not SW Is Nothing Then SW.Close()
            Finished_()
        End Try
    End Sub

    ''' <summary>
    ''' Collects distinct dash patterns by their string form, in first-seen order, and builds one
    ''' table entry per string. For objects with patterns A (a common style), B (not common) and A
    ''' again, it yields two entries: A named by NameFromDashPattern, and B named "Custom 1".
    ''' </summary>
    Private Function GetLineTypes() As TablesSections.LineType()
        Dim SavingLineTypes As New ArrayList

        For Each Obj As IObj In MainClass.Objects
            If Not Obj.Info.DashPattern Is Nothing Then
                Dim TempString = LineStylePicker.LineStylePickerCommon.DashPatternToString(Obj.Info.DashPattern)
                If Not SavingLineTypes.Contains(TempString) Then
                    SavingLineTypes.Add(TempString)
                End If
            End If
        Next

        ' With no patterns, Count - 1 is -1, which declares an empty array.
        Dim LineTypes(SavingLineTypes.Count - 1) As TablesSections.LineType
        Dim iCustom As Integer = 0
        For i = 0 To UBound(LineTypes)
            LineTypes(i) = New TablesSections.LineType
            LineTypes(i).DashPattern = LineStylePicker.LineStylePickerCommon.ExtractDashPattern(CStr(SavingLineTypes(i)))
            LineTypes(i).CalculateDXFDashPatternAndTotalPatternLenthFromDashPattern()
            Dim TempString As String
            ' Only non-common patterns advance iCustom, so custom names run 1, 2, 3 without gaps.
            If LineStylePicker.LineStylePickerCommon.IsCommonLineStyle(CStr(SavingLineTypes(i))) Then
                TempString = LineStylePicker.LineStylePickerCommon.NameFromDashPattern(SavingLineTypes(i))
            Else
                iCustom += 1
                TempString = "Custom " & iCustom
            End If
            LineTypes(i).Name = TempString
            ' The pattern string is kept as the entry's description.
            LineTypes(i).DescriptiveText = CStr(SavingLineTypes(i))
        Next

        Return LineTypes
    End Function

    ''' <summary>
    ''' Builds the style group-code pairs for one object in the order 6, 370, 62, each line ending
    ''' in CrLf like the rest of the file.
    ''' </summary>
    Private Function InfoData(ByVal Info As ObjInfo, ByVal LineTypes() As TablesSections.LineType) As String
        Dim RetData As String = ""

        ' The name is found by matching the object's DashPattern against the table entries. If
        ' none matches, GetLineTypeName gives Nothing and the name line is empty.
        If Not Info.LineStyle Is Nothing Then
            RetData += " 6" & vbNewLine
            RetData += GetLineTypeName(LineTypes, Info.DashPattern) & vbNewLine
        End If

        ' A width of -1 means none is set, and code 370 is then omitted. Otherwise it is scaled by
        ' 25, so 1.5 becomes "37.5".
        If Info.DrawWidth <> -1 Then
            RetData += " 370" & vbNewLine
            RetData += (Info.DrawWidth * 25).ToString(System.Globalization.CultureInfo.InvariantCulture) & vbNewLine
        End If

        Dim c As Drawing.Color = Info.Color
        ' An empty colour writes no code 62. Any other colour is mapped to the nearest DXF colour
        ' number, so a colour outside that palette comes back changed after re-import.
        If Not c.IsEmpty Then
            RetData += " 62" & vbNewLine
            RetData += CStr(Geometry.ImportExport.DXF.Color.Color.GetNearestDXFColorCode(Info.Color)) & vbNewLine
        End If

        Return RetData
    End Function

    ''' <summary>
    ''' Returns the name of the first entry whose pattern matches, or Nothing if none does.
    ''' </summary>
    Private Function GetLineTypeName(ByVal LineTypes() As TablesSections.LineType, ByVal DashPattern() As Single) As String
        For Each Linetype In LineTypes
            If LineStylePicker.LineStylePickerCommon.DashPatternsAreSame(Linetype.DashPattern, DashPattern) Then
                Return Linetype.Name
            End If
        Next

        Return Nothing
    End Function
End Class

<CLSCompliant(False)> _
Public Class ComHPGLIn : Inherits ComBase : Implements UndoRedo.IUndoRedo
    Public Sub New(ByVal nMainClass As clsMain)
        MyBase.New(nMainClass, _
                   "HPGL Import", _
                   New ComActuatorArray(New ComActuator() {New ComActuator("HPGLIn", 1), _
                                                           New ComActuator("HIn", 3)}), _
                   "Imports a drawing from an HPGL file", _
                   "File System")
    End Sub

    ''' <summary>
    ''' Reads the whole file into one string and hands it to the HPGL parser. It keeps only lines,
    ''' arcs, circles and points, wrapping each in the matching drawing object. The same 40 is
    ''' passed to HPGLCommands on export.
    ''' </summary>
    Public Overrides Sub Start()
        Dim OFD As New OpenFileDialog
        OFD.Filter = "HPGL Files|*.hgl;*.plt|All Files|*.*"
        OFD.Title = "Import HPGL"

        If OFD.ShowDialog = Windows.Forms.DialogResult.Cancel Then
            Say("HPGL import cancelled.")
            Finished_()
            Exit Sub
        End If

        Dim SR As StreamReader = Nothing
        Try
            SR = New StreamReader(OFD.FileName)
            Dim ObjectsDefinition As String = SR.ReadToEnd()

            Dim TotalObjects As ArrayList = _
                Geometry.ImportExport.HPGL.HPGL.GenerateObjects(ObjectsDefinition, 40)

            Dim NewObjects As New ArrayList

            For Each Obj In TotalObjects
                If TypeOf Obj Is Geometry.Objects.Line Then
                    NewObjects.Add(New ObjLine(MainClass, CType(Obj, Geometry.Objects.Line)))
                ElseIf TypeOf Obj Is Geometry.Objects.Arc Then
                    NewObjects.Add(New ObjArc(MainClass, CType(Obj, Geometry.Objects.Arc)))
                ElseIf TypeOf Obj Is Geometry.Objects.Circle Then
                    NewObjects.Add(New ObjCircle(MainClass, CType(Obj, Geometry.Objects.Circle)))
                ElseIf TypeOf Obj Is Geometry.Objects.PointObject Then
                    NewObjects.Add(New ObjPoint(MainClass, CType(Obj, Geometry.Objects.PointObject)))
                Else
                    ' Unsupported objects skip the add below, so NewObjects holds only the wrapped
                    ' objects.
                    Continue For
                End If

                ' The object just wrapped is the last in NewObjects, and it is added to the live
                ' drawing too.
                MainClass.Objects.Add(NewObjects(NewObjects.Count - 1))
            Next

            MainClass.RedrawGraphics()
            Say("HPGL file imported.")
            MainClass.IsSaved = False
            MainClass.UndoRedo.Add(New UndoRedo.UndoRedoItem("Import HPGL", NewObjects, Me))
        Catch ex As Exception
            Say("Error occurred whilst importing HPGL file: " & ex.Message)
        Finally
            ' Closed in the Finally so the file is released whether parsing succeeded or threw.
            If Not SR Is Nothing Then SR.Close()
            Finished_()
        End Try
    End Sub

    Public Sub Redo(ByVal Item As UndoRedo.UndoRedoItem) Implements UndoRedo.IUndoRedo.Redo
        Dim Objects As ArrayList = CType(Item.Data, ArrayList)

        For Each Obj In Objects
            MainClass.Objects.Add(Obj)
        Next
    End Sub

    Public Sub Undo(ByVal Item As UndoRedo.UndoRedoItem) Implements UndoRedo.IUndoRedo.Undo
        Dim Objects As ArrayList = CType(Item.Data, ArrayList)

        For Each Obj In Objects
            MainClass.Objects.Remove(Obj)
        Next
    End Sub
End Class

<CLSCompliant(False)> _
Public Class ComHPGLOut : Inherits ComBase
    Public Sub New(ByVal nMainClass As clsMain)
        MyBase.New(nMainClass, _
                   "HPGL Export", _
                   New ComActuatorArray(New ComActuator() {New ComActuator("HPGLOut", 0), _
                                                           New ComActuator("HOut", 2)}), _
                   "Exports the drawing to an HPGL file ", _
                   "File System")
    End Sub

    ''' <summary>
    ''' Writes the IN command first, then each object's HPGL commands in drawing order. Every object
    ''' must implement IHPGL, or the cast ends the export through the Catch.
    ''' </summary>
    Public Overrides Sub Start()
        Dim SFD As New SaveFileDialog
        SFD.Filter = "HPGL Files|*.plt;*.hgl|All Files|*.*"
        SFD.Title = "Export HPGL"

        If SFD.ShowDialog = Windows.Forms.DialogResult.Cancel Then
            Say("HPGL export cancelled.")
            Finished_()
            Exit Sub
        End If

        Dim SW As StreamWriter = Nothing
        Try
            SW = New StreamWriter(SFD.FileName)
            ' IN ends in CrLf like each object's HPGLCommands.
            SW.NewLine = vbNewLine
            SW.WriteLine("IN")

            For Each Obj As Geometry.ImportExport.HPGL.IHPGL In MainClass.Objects
                SW.Write(Obj.HPGLCommands(40))
            Next

            Say("HPGL file exported.")
        Catch ex As Exception
            Say("Error occurred whilst exporting HPGL file: " & ex.Message)
        Finally
            If Not SW Is Nothing Then SW.Close()
            Finished_()
        End Try
    End Sub
End Class

<CLSCompliant(False)> _
Public Class ComMyCADIn : Inherits ComBase : Implements UndoRedo.IUndoRedo
    Public Sub New(ByVal nMainClass As clsMain)
        MyBase.New(nMainClass, _
                   "MyCAD Import", _
                   New ComActuatorArray(New ComActuator() {New ComActuator("MyCADIn", 20), _
                                                           New ComActuator("MIn", 21)}), _
                   "Imports a drawing from a MyCAD file", _
                   "File System")
    End Sub

    ''' <summary>
    ''' Deserializes a MyCAD XML file and appends its objects to the current drawing, unlike
    ''' ComOpen, which replaces it.
    ''' </summary>
    Public Overrides Sub Start()
        Dim OFD As New OpenFileDialog
        OFD.Filter = "MyCAD XML Files|*.mycad|XML Files|*.xml|All Files|*.*"
        OFD.Title = "Open"

        If OFD.ShowDialog = Windows.Forms.DialogResult.Cancel Then
            Say("MyCAD import cancelled.")
            Finished_()
            Exit Sub
        End If

        Dim FS As FileStream = Nothing
        Try
            Dim MyCADFile As New MyCADFileData
            Dim XS As New XmlSerializer(GetType(MyCADFileData))
            ' FileMode.Open throws when the file does not exist, which the Catch reports.
            FS = New FileStream(OFD.FileName, FileMode.Open)
            MyCADFile = CType(XS.Deserialize(FS), MyCADFileData)

            ' Each loaded object gets its Info.MainClass pointed at this drawing before it is
            ' used.
            For Each Obj As IObj In MyCADFile.Objects.Objects
                Obj.Info.MainClass = MainClass
            Next

            ' Grouping is restored only when the file contains grouping data; it is applied among
            ' the loaded objects alone.
            If Not MyCADFile.Grouping Is Nothing Then
                GroupHandler.GroupHandler.SetGroupingFromXMLSerializableGroupData(MyCADFile.Objects.Objects, _
                                                              MyCADFile.Grouping, _
                                                              Nothing)
            End If

            MyCollections.MyCollections.ArrayListAdd(MainClass.Objects, MyCADFile.Objects.Objects)
            MainClass.RedrawGraphics()
            Say("MyCAD file imported. " & MyCADFile.Objects.Objects.Count & " objects imported.")
            MainClass.IsSaved = False
            ' The undo step's Data is the loaded list itself, so Undo and Redo act on exactly the
            ' objects appended above.
            MainClass.UndoRedo.Add(New UndoRedo.UndoRedoItem("Import MyCAD", MyCADFile.Objects.Objects, Me))
        Catch ex As Exception
            Say("Error occurred whilst importing MyCAD file: " & ex.Message)
        Finally
            If Not FS Is Nothing Then FS.Close()
            Finished_()
        End Try
    End Sub

    Public Sub Redo(ByVal Item As UndoRedo.UndoRedoItem) Implements UndoRedo.IUndoRedo.Redo
        Dim Objects As ArrayList = CType(Item.Data, ArrayList)

        For Each Obj In Objects
            MainClass.Objects.Add(Obj)
        Next
    End Sub

    Public Sub Undo(ByVal Item As UndoRedo.UndoRedoItem) Implements UndoRedo.IUndoRedo.Undo
        Dim Objects As ArrayList = CType(Item.Data, ArrayList)

        For Each Obj In Objects
            MainClass.Objects.Remove(Obj)
        Next
    End Sub
End Class

<CLSCompliant(False)> _
Public Class ComNew : Inherits ComBase : Implements IComIcon
    Public Sub New(ByVal nMainClass As clsMain)
        MyBase.New(nMainClass, _
                   "New", _
                   New ComActuatorArray(New ComActuator() {New ComActuator("New", 0)}), _
                   "Creates a new drawing", _
                   "File System")
    End Sub

    Public ReadOnly Property Icon() As System.Drawing.Bitmap Implements IComIcon.Icon
        Get
            Return My.Resources.File_New
        End Get
    End Property

    ''' <summary>
    ''' Resets to an empty drawing: objects, command history, undo history and selection are
    ''' cleared, the zoom goes to 100 percent with pan at (-10, -10), and the file name is blanked.
    ''' It stops early when CheckSaveCanProceed returns False.
    ''' </summary>
    Public Overrides Sub Start()
        If MainClass.CheckSaveCanProceed = False Then
            Finished_()
            Exit Sub
        End If

        MainClass.Objects.Clear()
        MainClass.CommandHistory.Clear()
        MainClass.UndoRedo.Clear()
        MainClass.SelectedObjects.Clear()
        ' An empty new drawing counts as saved, so a later New or Open will not ask about it.
        MainClass.IsSaved = True
        MainClass.FileName = ""
        MainClass.ZP.ZoomPercent(100)
        MainClass.ZP.Pan = New Point(-10, -10)
        MainClass.RedrawGraphics()
        MainClass.RaiseEvent_ClearPromptHistory()
        ' Finished_ runs before ComCancelAll, so this command has ended before any other running
        ' commands are cancelled.
        Finished_()
        MainClass.ComCancelAll()
    End Sub
End Class

<CLSCompliant(False)> _
Public Class ComOpen : Inherits ComBase : Implements IComIcon
    Public Sub New(ByVal nMainClass As clsMain)
        MyBase.New(nMainClass, _
                   "Open", _
                   New ComActuatorArray(New ComActuator() {New ComActuator("Open", 1)}), _
                   "Opens a drawing from a file", _
                   "File System")
    End Sub

    Public ReadOnly Property Icon() As System.Drawing.Bitmap Implements IComIcon.Icon
        Get
            Return My.Resources.File_Open
        End Get
    End Property

    ''' <summary>
    ''' Checks for unsaved changes, asks for a file, and delegates to OpenFile; any error text it
    ''' returns is shown on the prompt.
    ''' </summary>
    Public Overrides Sub Start()
        If MainClass.CheckSaveCanProceed = False Then
            Finished_()
            Exit Sub
        End If

        Dim OFD As New OpenFileDialog
        OFD.Filter = "MyCAD XML Files|*.mycad|XML Files|*.xml|All Files|*.*"
        OFD.Title = "Open"

        If OFD.ShowDialog = Windows.Forms.DialogResult.Cancel Then
            Say("Open file cancelled.")
            Finished_()
            Exit Sub
        End If

        Dim Err As String = OpenFile(MainClass, OFD.FileName)
        If Err <> "" Then Say(Err)
        Finished_()
        MainClass.ComCancelAll()
    End Sub

    ''' <summary>
    ''' Shared, so the file can be opened without a command instance. Returns "" on success or the
    ''' error text on failure, leaving the caller to display it.
    ''' </summary>
    Public Shared Function OpenFile(ByVal MainClass As clsMain, ByVal File As String) As String
        Dim RetString As String = ""
        Dim FS As FileStream = Nothing

        Try
            Dim MyCADFile As New MyCADFileData
            Dim XS As New XmlSerializer(GetType(MyCADFileData))
            FS = New FileStream(File, FileMode.Open)
            ' Deserialization comes before any change to MainClass, so a file that fails to parse
            ' leaves the current drawing untouched.
            MyCADFile = CType(XS.Deserialize(FS), MyCADFileData)

            ' The loaded list becomes the drawing's object list outright, replacing the previous
            ' objects instead of appending.
            MainClass.Objects = MyCADFile.Objects.Objects
            For Each Obj As MyCAD.IObj In MainClass.Objects
                Obj.Info.MainClass = MainClass
            Next

            If Not MyCADFile.Grouping Is Nothing Then
                GroupHandler.GroupHandler.SetGroupingFromXMLSerializableGroupData(MainClass.Objects, _
                                            MyCADFile.Grouping, _
                                            Nothing)
            End If

            ' The saved pan and zoom are restored first; when ZoomExtentsOnOpen is set,
            ' ZoomExtents below overrides them.
            MainClass.ZP.Pan = MyCADFile.Pan
            MainClass.ZP.Zoom = MyCADFile.Zoom
            ' Undo history is cleared because its steps refer to objects of the previous drawing.
            MainClass.UndoRedo.Clear()
            MainClass.FileName = File
            MainClass.AddToRecentFiles(File)
            ' A freshly opened file counts as saved, with its path remembered as the current file
            ' name and added to recent files.
            MainClass.IsSaved = True
            MainClass.CommandHistory.Clear()
            MainClass.RaiseEvent_ClearPromptHistory()
            If My.Settings.ZoomExtentsOnOpen Then MainClass.ZoomExtents()
            MainClass.RedrawGraphics()
        Catch ex As Exception
            RetString = "Error occurred whilst opening file: " & ex.Message
        Finally
            If Not FS Is Nothing Then FS.Close()
        End Try

        Return RetString
    End Function
End Class
