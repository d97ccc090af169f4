Imports MyCollections

''' <summary>
''' The common line styles and the conversions between a dash pattern, its name and its text.
''' A pattern's text is its values separated by ", " (for example "3, 1"), written and read in
''' the invariant culture. A pattern that is not a common style is named by its text, so every
''' pattern has a name that converts back to it. Solid is the empty pattern, as a DXF line type
''' with no dash elements reads in.
''' </summary>
Public Class LineStylePickerCommon

    Private Shared ReadOnly mstrCommonNames() As String = _
    {"Solid", "Dash", "Dot", "DashDot", "DashDotDot"}

    ''' <summary>
    ''' Returns a new array each time, so callers may keep or change what they get.
    ''' </summary>
    Private Shared Function CommonDashPattern(ByVal Index As Integer) As Single()
        Select Case Index
            Case 0
                Return New Single() {}
            Case 1
                Return New Single() {3, 1}
            Case 2
                Return New Single() {1, 1}
            Case 3
                Return New Single() {3, 1, 1, 1}
            Case Else
                Return New Single() {3, 1, 1, 1, 1, 1}
        End Select
    End Function

    ''' <summary>
    ''' Adds the common styles in order: Solid, Dash, Dot, DashDot, DashDotDot.
    ''' </summary>
    Public Shared Sub FillWithCommonLineStyles(ByVal LineStyleItems As EventRaisingCollection(Of LineStylePickerItem))
        For i As Integer = 0 To UBound(mstrCommonNames)
            LineStyleItems.Add(New LineStylePickerItem(CommonDashPattern(i), mstrCommonNames(i)))
        Next i
    End Sub

    ''' <summary>
    ''' Two Nothing patterns are the same; Nothing and an array, even an empty one, are not.
    ''' </summary>
    Public Shared Function DashPatternsAreSame(ByVal DashPattern1 As Single(), ByVal DashPattern2 As Single()) As Boolean
        If DashPattern1 Is Nothing OrElse DashPattern2 Is Nothing Then
            Return (DashPattern1 Is Nothing) AndAlso (DashPattern2 Is Nothing)
        End If
        If DashPattern1.Length <> DashPattern2.Length Then Return False

        For i As Integer = 0 To UBound(DashPattern1)
            If DashPattern1(i) <> DashPattern2(i) Then Return False
        Next i

        Return True
    End Function

    ''' <summary>
    ''' Returns the common style's name, the pattern's text for any other pattern, or "" for
    ''' Nothing.
    ''' </summary>
    Public Shared Function NameFromDashPattern(ByVal DashPattern As Single()) As String
        If DashPattern Is Nothing Then Return ""

        For i As Integer = 0 To UBound(mstrCommonNames)
            If DashPatternsAreSame(CommonDashPattern(i), DashPattern) Then Return mstrCommonNames(i)
        Next i

        Return DashPatternToString(DashPattern)
    End Function

    ''' <summary>
    ''' The same for a pattern given as its text, as the DXF export holds it.
    ''' </summary>
    Public Shared Function NameFromDashPattern(ByVal DashPatternText As String) As String
        Return NameFromDashPattern(ExtractDashPattern(DashPatternText))
    End Function

    ''' <summary>
    ''' Takes a common style's name (in any case) or a pattern's text. Returns Nothing for an
    ''' empty name or text that is neither.
    ''' </summary>
    Public Shared Function DashPatternFromName(ByVal Name As String) As Single()
        If Name = "" Then Return Nothing

        For i As Integer = 0 To UBound(mstrCommonNames)
            If String.Compare(mstrCommonNames(i), Name.Trim, True) = 0 Then Return CommonDashPattern(i)
        Next i

        Return ExtractDashPattern(Name)
    End Function

    Public Shared Function DashPatternToString(ByVal DashPattern As Single()) As String
        Dim strValues(UBound(DashPattern)) As String

        For i As Integer = 0 To UBound(DashPattern)
            strValues(i) = DashPattern(i).ToString("R", Globalization.CultureInfo.InvariantCulture)
        Next i

        Return String.Join(", ", strValues)
    End Function

    ''' <summary>
    ''' Reads the text DashPatternToString writes; blank text gives the empty (solid) pattern.
    ''' Returns Nothing when a value is not a number.
    ''' </summary>
    Public Shared Function ExtractDashPattern(ByVal DashPatternText As String) As Single()
        If DashPatternText.Trim = "" Then Return New Single() {}

        Dim strValues() As String = DashPatternText.Split(","c)
        Dim sngValues(UBound(strValues)) As Single

        For i As Integer = 0 To UBound(strValues)
            If Not Single.TryParse(strValues(i).Trim, Globalization.NumberStyles.Float, _
            Globalization.CultureInfo.InvariantCulture, sngValues(i)) Then Return Nothing
        Next i

        Return sngValues
    End Function

    ''' <summary>
    ''' True when the pattern text is that of one of the common styles.
    ''' </summary>
    Public Shared Function IsCommonLineStyle(ByVal DashPatternText As String) As Boolean
        Dim DashPattern() As Single = ExtractDashPattern(DashPatternText)

        For i As Integer = 0 To UBound(mstrCommonNames)
            If DashPatternsAreSame(CommonDashPattern(i), DashPattern) Then Return True
        Next i

        Return False
    End Function

End Class
