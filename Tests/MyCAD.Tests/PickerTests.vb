Imports ColorPicker
Imports LineStylePicker
Imports MyCollections

Public Class PickerTests

    <Fact>
    Public Sub CommonLineStylesRoundTripThroughTheirNames()
        Dim items As New EventRaisingCollection(Of LineStylePickerItem)
        ' The list is filled with the common styles, and each is checked below both from pattern
        ' to name and from name back to pattern.
        LineStylePickerCommon.FillWithCommonLineStyles(items)

        For Each item As LineStylePickerItem In items
            Assert.Equal(item.Name, LineStylePickerCommon.NameFromDashPattern(item.DashPattern))
            Assert.True(LineStylePickerCommon.DashPatternsAreSame(item.DashPattern, LineStylePickerCommon.DashPatternFromName(item.Name)))
        Next
    End Sub

    <Fact>
    Public Sub CustomPatternRoundTripsThroughItsNameAndDxfText()
        Dim pattern As Single() = {4, 2.5F}
        ' The pattern {4, 2.5} is not one of the common styles, so its text must carry the numbers
        ' themselves.
        Dim text As String = LineStylePickerCommon.DashPatternToString(pattern)

        Assert.False(LineStylePickerCommon.IsCommonLineStyle(text))
        Assert.True(LineStylePickerCommon.DashPatternsAreSame(pattern, LineStylePickerCommon.ExtractDashPattern(text)))
        ' Even without a common name, the name made from the pattern leads back to the same
        ' dashes.
        Assert.True(LineStylePickerCommon.DashPatternsAreSame(pattern, LineStylePickerCommon.DashPatternFromName(LineStylePickerCommon.NameFromDashPattern(pattern))))
    End Sub

    ''' <summary>
    ''' The DXF export keeps each pattern's text in an ArrayList and names a common one from it.
    ''' </summary>
    <Fact>
    Public Sub CommonPatternTextFromTheDxfExportGivesTheStyleName()
        ' {3, 1, 1, 1} is the pattern the test expects to be named DashDot.
        Dim saved As New ArrayList From {LineStylePickerCommon.DashPatternToString(New Single() {3, 1, 1, 1})}

        Assert.True(LineStylePickerCommon.IsCommonLineStyle(CStr(saved(0))))
        ' The entry is passed as the Object the ArrayList returns, as the export passes it.
        Assert.Equal("DashDot", LineStylePickerCommon.NameFromDashPattern(saved(0)))
    End Sub

    <Fact>
    Public Sub UnknownLineStyleNameIsIgnoredByTheConverter()
        ' A name with no matching style converts to a property marked as ignored and left at its
        ' default.
        Dim p As LineStyleProperty = CType(New LineStylePropertyConverter().ConvertFrom("Wavy"), LineStyleProperty)

        Assert.True(p.Ignore)
        Assert.True(p.IsDefault)
    End Sub

    <Fact>
    Public Sub ColorPropertyShowsTheDefaultColorUntilACurrentColorIsSet()
        Dim converter As New ColorPropertyConverter
        Dim colP As New ColorProperty
        colP.DefaultColor = Color.White

        Assert.Equal(Color.White, colP.GetAppropriateColor())
        Assert.Equal("(Default)", converter.ConvertTo(colP, GetType(String)))

        colP.CurrentColor = Color.Red
        Assert.Equal(Color.Red, colP.GetAppropriateColor())
        Assert.Equal("Red", converter.ConvertTo(colP, GetType(String)))
        ' Converting the "(Default)" text back gives an empty property, with no colour set.
        Assert.True(CType(converter.ConvertFrom("(Default)"), ColorProperty).IsEmpty)
    End Sub

    <Fact>
    Public Sub ComboBoxKeepsOneCustomRowForUnlistedColors()
        Dim cpc As New ColorPickerComboBox
        cpc.ColorItems.Add(New ColorPickerItem(Color.Black, "Black"))

        ' Neither colour is listed, so the second takes over the custom row the first added
        ' instead of adding another, and the count stays at 2.
        cpc.SelectedColor = Color.FromArgb(1, 2, 3)
        cpc.SelectedColor = Color.FromArgb(4, 5, 6)

        Assert.Equal(2, cpc.ColorItems.Count)
        Assert.Equal(Color.FromArgb(4, 5, 6), cpc.SelectedColor)
        ' FromArgb(0,0,0) is not equal to the known Color.Black under Color's own equality, so the
        ' match is made on the colour value and gives back the listed Black item's colour.
        cpc.SelectedColor = Color.FromArgb(0, 0, 0)
        Assert.Equal(Color.Black, cpc.SelectedColor)
    End Sub

End Class
