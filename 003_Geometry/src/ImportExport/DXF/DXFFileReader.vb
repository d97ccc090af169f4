' Parses a DXF text file into a tree of DXFSection records, then builds LineType objects from the
' LTYPE table. The constructor runs GetSections first, which fills mMainSection, and then
' GetLineTypes, which reads that tree through Sections, so the two calls must stay in that order.
' Each record holds its group code/data pairs, sorted by code when the reader leaves it, plus its
' child records in a DXFSections list that can be searched by name or by type. Callers read the
' tree through Sections and the line types through LineTypes or LineTypeByName.
Option Explicit On
Namespace ImportExport.DXF
    Public Class DXFFileReader
        Private mMainSection As DXFSection
        Private mLineTypes As New MyCollections.TypedArrayList(Of Geometry.ImportExport.DXF.TablesSections.LineType)
        Public ReadOnly Property Sections() As DXFSections
            Get
                Return mMainSection.SubSections
            End Get
        End Property
        Public ReadOnly Property LineTypes() As MyCollections.TypedArrayList(Of Geometry.ImportExport.DXF.TablesSections.LineType)
            Get
                Return mLineTypes
            End Get
        End Property
        Public Sub New(ByVal FileName As String)
            GetSections(FileName)
            GetLineTypes()
        End Sub
        Private Sub GetSections(ByVal FileName As String)
            Dim sr As New IO.StreamReader(FileName)
            Dim DXFStr As String = sr.ReadToEnd
            ' Cuts the text just after the last EOF marker: InStrRev gives the 1-based position of
            ' its E, and adding 2 keeps the O and F, so anything trailing the marker is dropped
            ' before splitting.
            DXFStr = Left(DXFStr, InStrRev(DXFStr, "EOF") + 2)
            sr.Close()
            Dim strArr As Array = Split(DXFStr, ControlChars.CrLf)
            Dim newLine As String
            ' A single element means no CrLf was found, so the text is split again as Lf-separated
            ' lines.
            If UBound(strArr) = 0 Then
                strArr = Split(DXFStr, ControlChars.Lf)
                newLine = ControlChars.Lf
            Else
                newLine = ControlChars.CrLf
            End If
            ' DXF alternates a group-code line and a data line, so each array gets half the line
            ' count; for 8 lines UBound is 7 and both arrays get indices 0 to 3.
            Dim groupcodes(CInt((UBound(strArr) + 1) / 2 - 1)) As String
            Dim data(CInt((UBound(strArr) + 1) / 2 - 1)) As String
            ' Even lines are codes, trimmed because codes may be space-padded; odd lines are data,
            ' kept untrimmed, so index 5 lands in data((5+1)/2-1) = data(2).
            For i As Integer = 0 To UBound(strArr)
                If (i Mod 2 = 0) Then
                    groupcodes(CInt(i / 2)) = Trim(CStr(strArr(i)))
                Else
                    data(CInt((i + 1) / 2 - 1)) = CStr(strArr(i))
                End If
            Next
            Dim MainSection As New DXFSection
            Dim CurrentSection As DXFSection = MainSection
            ' NewSectionReady is True while the current record is a container (the root, SECTION,
            ' TABLE or BLOCK), so the next record nests inside it; FoundEnd makes the loop skip
            ' pairs after an END marker until the next code 0 or 9.
            Dim NewSectionReady As Boolean = True
            Dim FoundEnd As Boolean = False
            For i As Integer = 0 To UBound(groupcodes)
                ' Code 0 starts an entity or structure record and code 9 starts a header variable,
                ' so both open a new DXFSection whose Type is the data, such as LINE or $ACADVER.
                If groupcodes(i) = "0" Or groupcodes(i) = "9" Then
                    FoundEnd = False
                    If data(i) = "EOF" Then Exit For
                    ' ENDSEC, ENDTAB and ENDBLK all match. The record being left is sorted and the
                    ' reader climbs one level; since that record is normally the container's last
                    ' child, this lands on the container, and because the child left
                    ' NewSectionReady False, the next record is added beside the container. The
                    ' END pair itself is not stored.
                    If data(i) Like "END*" Then
                        StableSortPairs(CurrentSection.GroupCodeDataPairs)
                        CurrentSection = CurrentSection.Parent
                        FoundEnd = True
                        Continue For
                    Else
                        Dim tmp As DXFSection = CurrentSection
                        StableSortPairs(tmp.GroupCodeDataPairs)
                        CurrentSection = New DXFSection(data(i))
                        If NewSectionReady = True Then
                            'Add section inside
                            CurrentSection.Parent = tmp
                            tmp.SubSections.Add(CurrentSection)
                        Else
                            'add section beside
                            CurrentSection.Parent = tmp.Parent
                            tmp.Parent.SubSections.Add(CurrentSection)
                        End If
                        NewSectionReady = SectionHasEnd(CurrentSection.Type)
                    End If
                ElseIf FoundEnd = True Then
                    Continue For
                ElseIf groupcodes(i) = "2" Then
                    ' Code 2 names the record, which is what Sections(name) searches, for example
                    ' a SECTION named TABLES or a TABLE named LTYPE.
                    CurrentSection.Name = data(i)
                End If
                CurrentSection.GroupCodeDataPairs.Add(New DXFGroupCodeDataPair(CInt(groupcodes(i)), data(i)))
            Next
            mMainSection = MainSection
        End Sub
        Private Sub GetLineTypes()
            ' Both lookups go by Name, so a file without a TABLES section or an LTYPE table leaves
            ' LineTypes empty.
            If Sections("TABLES") Is Nothing Then Exit Sub
            If Sections("TABLES").SubSections("LTYPE") Is Nothing Then Exit Sub
            Dim gcdp As DXFGroupCodeDataPair = Nothing
            For Each DXFSection As DXFSection In Sections("TABLES").SubSections("LTYPE").SubSections
                Dim tmpLineType As New TablesSections.LineType
                tmpLineType.Name = DXFSection.Name
                gcdp = DXFSection.GroupCodeDataPairs(3)
                If gcdp IsNot Nothing Then
                    tmpLineType.DescriptiveText = gcdp.Data
                End If
                gcdp = DXFSection.GroupCodeDataPairs(40)
                If gcdp IsNot Nothing Then
                    tmpLineType.TotalPatternLength = Single.Parse(gcdp.Data, Globalization.CultureInfo.InvariantCulture)
                End If
                ' Code 49 repeats once per dash element, and the stable sort kept them in file
                ' order; with no 49 pairs both gcdpa and s are zero-length.
                Dim gcdpa() As DXFGroupCodeDataPair = DXFSection.GroupCodeDataPairs.ItemsByGroupCode(49)
                Dim s(UBound(gcdpa)) As Single
                For i As Integer = 0 To UBound(gcdpa)
                    s(i) = Single.Parse(gcdpa(i).Data, Globalization.CultureInfo.InvariantCulture)
                Next
                ' The signed values are kept as read; in DXF a positive element is a dash, a
                ' negative one a gap and zero a dot.
                tmpLineType.DXFDashPattern = CType(s.Clone, Single())
                ' DashPattern gets only positive lengths: signs are dropped and dots become length
                ' 1, so 0.5, -0.25, 0 becomes 0.5, 0.25, 1.
                For i As Integer = 0 To UBound(s)
                    s(i) = Math.Abs(s(i))
                    If s(i) <= 0 Then
                        s(i) = 1
                    End If
                Next
                If UBound(s) <> -1 Then
                    tmpLineType.DashPattern = s
                End If
                gcdp = DXFSection.GroupCodeDataPairs(46)
                If gcdp IsNot Nothing Then
                    tmpLineType.ScaleValue = Single.Parse(gcdp.Data, Globalization.CultureInfo.InvariantCulture)
                End If
                mLineTypes.Add(tmpLineType)
            Next
        End Sub

        ''' <summary>
        ''' Only these record types hold child records closed by an END marker; every other record
        ''' holds just its own pairs.
        ''' </summary>
        Private Function SectionHasEnd(ByVal Type As String) As Boolean
            Select Case Type
                Case "SECTION" : Return True
                Case "TABLE" : Return True
                Case "BLOCK" : Return True
                Case Else : Return False
            End Select
        End Function
        Private Sub StableSortPairs(ByVal pairs As DXFGroupCodeDataPairs)
            ' OrderBy keeps pairs with the same code in their order, which ArrayList.Sort does not.
            Dim Sorted() As DXFGroupCodeDataPair = pairs.Cast(Of DXFGroupCodeDataPair)().OrderBy(Function(gcdp) gcdp.GroupCode).ToArray()
            For i As Integer = 0 To UBound(Sorted)
                pairs.Item(i) = Sorted(i)
            Next
        End Sub
        Public Function LineTypeByName(ByVal Name As String) As Geometry.ImportExport.DXF.TablesSections.LineType
            For Each lt As Geometry.ImportExport.DXF.TablesSections.LineType In mLineTypes
                If lt.Name = Name Then
                    Return lt
                End If
            Next
            Return Nothing
        End Function
    End Class
    Public Class DXFGroupCodeDataPair
        Implements IComparable

        Public GroupCode As Integer
        Public Data As String

        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            If TypeOf obj Is DXFGroupCodeDataPair Then
                Return GroupCode.CompareTo(DirectCast(obj, DXFGroupCodeDataPair).GroupCode)
            Else
                Throw New ArgumentException("Object is not as DXFGroupCodeDataPair")
            End If
        End Function

        Public Sub New()
        End Sub
        Public Sub New(ByVal nGroupCode As Integer, ByVal nData As String)
            GroupCode = nGroupCode
            Data = nData
        End Sub
    End Class
    Public Class DXFGroupCodeDataPairs
        Inherits MyCollections.TypedArrayList(Of DXFGroupCodeDataPair)
        ''' <summary>
        ''' Returns the first pair with the code, or Nothing; after sorting that is the earliest one
        ''' in file order, so callers check for Nothing.
        ''' </summary>
        Default Public ReadOnly Property ItemByGroupCode(ByVal groupcode As Integer) As DXFGroupCodeDataPair
            Get
                For Each gcdp As DXFGroupCodeDataPair In Me
                    If gcdp.GroupCode = groupcode Then
                        Return gcdp
                    End If
                Next
                Return Nothing
            End Get
        End Property
        Public ReadOnly Property ItemsByGroupCode(ByVal groupcode As Integer) As DXFGroupCodeDataPair()
            Get
                ' t(-1) declares a zero-length array, so no match returns an empty array rather
                ' than Nothing; each match grows it by one.
                Dim t(-1) As DXFGroupCodeDataPair
                For Each gcdp As DXFGroupCodeDataPair In Me
                    If gcdp.GroupCode = groupcode Then
                        ReDim Preserve t(UBound(t) + 1)
                        t(UBound(t)) = gcdp
                    End If
                Next
                Return t
            End Get
        End Property
    End Class
    ''' <summary>
    ''' One DXF record: Type from its opening code 0 or 9, Name from code 2 (Nothing if absent), and
    ''' Parent so the reader can climb on END markers.
    ''' </summary>
    Public Class DXFSection
        Public Name As String
        Public Type As String
        Public GroupCodeDataPairs As New DXFGroupCodeDataPairs
        Public SubSections As New DXFSections
        Public Parent As DXFSection
        Public Sub New()
        End Sub
        Public Sub New(ByVal nType As String)
            Type = nType
        End Sub
    End Class
    Public Class DXFSections
        Inherits MyCollections.TypedArrayList(Of DXFSection)

        Public Default Shadows Property Item(ByVal index As Integer) As DXFSection
            Get
                Return MyBase.Item(index)
            End Get
            Set(ByVal value As DXFSection)
                MyBase.Item(index) = value
            End Set
        End Property
        Public Default Shadows ReadOnly Property Item(ByVal name As String) As DXFSection
            Get
                For Each section As DXFSection In Me
                    If section.Name = name Then
                        Return section
                    End If
                Next
                Return Nothing
            End Get
        End Property
        Public ReadOnly Property ItemByType(ByVal type As String) As DXFSection
            Get
                For Each section As DXFSection In Me
                    If section.Type = type Then
                        Return section
                    End If
                Next
                Return Nothing
            End Get
        End Property

    End Class
End Namespace
