' Builds the text of one LTYPE entry for a DXF tables section from a line type's name, description
' and dash pattern. CalculateDXFDashPatternAndTotalPatternLenthFromDashPattern derives the signed
' DXFDashPattern and TotalPatternLength from DashPattern. DXFData then serializes those fields, so
' DXFDashPattern must be set before it is read.
Namespace ImportExport.DXF.TablesSections
    Public Class LineType
        Public Name As String
        Public DescriptiveText As String
        Public TotalPatternLength As Single
        Public DXFDashPattern As Single()
        Public DashPattern As Single()
        Public ScaleValue As Single = 1

        Public ReadOnly Property DXFData() As String
            Get
                ' Output is group-code/value pairs, each on its own line, and numbers use the
                ' invariant culture so decimals always use a dot.
                Dim _DXFData As String = ""
                _DXFData &= " 0" & vbNewLine & "LTYPE" & vbNewLine
                _DXFData &= " 2" & vbNewLine & Name & vbNewLine
                _DXFData &= " 3" & vbNewLine & DescriptiveText & vbNewLine 'Seems to only work if empty "" (with space beside it)
                _DXFData &= " 72" & vbNewLine & "65" & vbNewLine
                ' The element count is the array length, UBound plus one.
                _DXFData &= " 73" & vbNewLine & UBound(DXFDashPattern) + 1 & vbNewLine
                _DXFData &= " 40" & vbNewLine & TotalPatternLength.ToString(System.Globalization.CultureInfo.InvariantCulture) & vbNewLine
                For i As Integer = 0 To UBound(DXFDashPattern)
                    _DXFData &= " 49" & vbNewLine & DXFDashPattern(i).ToString(System.Globalization.CultureInfo.InvariantCulture) & vbNewLine
                Next i
                ' Scale is written only when it differs from the default of 1.
                If ScaleValue <> 1 Then
                    _DXFData &= " 46" & vbNewLine & ScaleValue.ToString(System.Globalization.CultureInfo.InvariantCulture) & vbNewLine
                End If
                Return _DXFData
            End Get
        End Property

        ''' <summary>
        ''' Odd indexes are negated as gaps, so {5,2,1,2} becomes {5,-2,1,-2} with a total of 10.
        ''' </summary>
        Public Sub CalculateDXFDashPatternAndTotalPatternLenthFromDashPattern()
            ' With no DashPattern, both fields keep their earlier values.
            If DashPattern Is Nothing Then Exit Sub
            ReDim DXFDashPattern(UBound(DashPattern))
            Dim TotalPLen As Single = 0
            Dim Value As Single
            For i As Integer = 0 To UBound(DashPattern)
                Value = DashPattern(i)
                If i Mod 2 = 1 Then
                    Value *= (-1)
                End If
                DXFDashPattern(i) = Value
                TotalPLen += System.Math.Abs(Value)
            Next i
            TotalPatternLength = TotalPLen
        End Sub
    End Class
End Namespace
