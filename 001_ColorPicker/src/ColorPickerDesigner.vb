'---------------------------------------------------------------------------
' ColorPickerDesigner.vb
' -- Type converter and the property grid drop down editor for ColorProperty.
'
' Version: 20060220
'---------------------------------------------------------------------------


Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Design
Imports Microsoft.VisualBasic
Imports System.Windows.Forms.Design
Imports System.Windows.Forms


'---------------------------------------------------------------------------
' ColorPropertyConverter
'---------------------------------------------------------------------------
Public Class ColorPropertyConverter
    Inherits TypeConverter

    Public Overrides Function CanConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal sourceType As System.Type) As Boolean
        If sourceType Is GetType(String) Then
            Return True
        Else
            Return MyBase.CanConvertFrom(context, sourceType)
        End If
    End Function

    ''' <summary>
    ''' Only string input is handled here, and it always yields a ColorProperty; any other input
    ''' type goes to the base converter.
    ''' </summary>
    Public Overrides Function ConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object) As Object
        If TypeOf value Is String Then
            Dim colP As New ColorProperty

            ' "(Default)" is the text ConvertTo writes for a default value, so it and empty text
            ' both give a new ColorProperty instead of a parsed color.
            If CType(value, String) = "(Default)" OrElse CType(value, String) = "" Then
                colP = New ColorProperty
            Else
                ' just a you chance if it's plain text or a hex color.
                colP.CurrentColor = System.Drawing.Color.FromName(CType(value, String))
                ' FromName returns a Color even for names it does not know, with IsKnownColor
                ' False, so the text is then tried as a hex ARGB value, e.g. "FFFF0000" parses to
                ' -65536 and gives opaque red, while "FF0000" leaves the top byte zero and gives
                ' red with alpha 0.
                If colP.CurrentColor.IsKnownColor = False Then
                    Try
                        colP.CurrentColor = Color.FromArgb(Int32.Parse(CType(value, String), Globalization.NumberStyles.HexNumber))
                    Catch  ' ignore error
                        ' Text that is neither a known name nor hex falls back to a new
                        ' ColorProperty instead of raising.
                        colP = New ColorProperty
                    End Try
                End If
            End If

            Return colP
        Else
            Return MyBase.ConvertFrom(context, culture, value)
        End If
    End Function

    Public Overrides Function CanConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal destinationType As System.Type) As Boolean
        If destinationType Is GetType(String) Then
            Return True
        Else
            Return MyBase.CanConvertTo(context, destinationType)
        End If
    End Function


    Public Overrides Function ConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As System.Type) As Object
        If destinationType Is GetType(String) AndAlso TypeOf value Is ColorProperty Then
            Dim collP As ColorProperty = CType(value, ColorProperty)
            ' Color.Name gives the name for known colors and hex digits for others (opaque red
            ' made from ARGB reads "ffff0000"), and ConvertFrom parses either form back.
            If collP.IsDefault Then
                Return "(Default)"
            Else
                Return collP.CurrentColor.Name
            End If
        End If
        Return MyBase.ConvertTo(context, culture, value, destinationType)
    End Function

End Class

'---------------------------------------------------------------------------
' UIColorPicker
'---------------------------------------------------------------------------
Public Class UIColorPicker
    Inherits UITypeEditor

    Public Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
        ' A drop-down style makes the property grid show an arrow button that calls EditValue.
        Return UITypeEditorEditStyle.DropDown
    End Function

    Public Overrides Function EditValue(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object
        Dim svc As IWindowsFormsEditorService = _
            CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)

        Dim selectedIndex As Integer
        Dim ui As New ColorPickerUITypeEditor(svc)  ' link to the svc

        ' The known colors are listed first, so setting SelectedColor and reading SelectedIndex
        ' back finds the current color's position before the default entry exists.
        ColorPickerCommon.FillWithKnownColors(ui.ColorItems)
        If Not CType(value, ColorProperty).IsDefault Then
            ui.SelectedColor = CType(value, ColorProperty).CurrentColor
            selectedIndex = ui.SelectedIndex
        End If

        ' Inserting "(Default)" at position 0 shifts every known color down by one, so a color
        ' found at 5 is selected at 6.
        ui.ColorItems.Insert(0, New ColorPickerItem(CType(value, ColorProperty).DefaultColor, "(Default)"))
        If CType(value, ColorProperty).IsDefault Then
            selectedIndex = 0
        Else
            selectedIndex += 1
        End If

        ui.SelectedIndex = selectedIndex
        ' DropDownControl blocks until the drop-down closes, so the selection is read only after
        ' the user is done.
        svc.DropDownControl(ui)

        Dim colP As New ColorProperty
        If ui.ColorWasSelected Then
            ' Position 0 is the default entry, so choosing it returns a new ColorProperty rather
            ' than its color.
            If ui.SelectedIndex = 0 Then
                colP = New ColorProperty
            Else
                colP.CurrentColor = ui.SelectedColor
            End If
        Else
            ' With no selection made, a new ColorProperty is returned with Ignore set instead of
            ' the value passed in.
            colP.Ignore = True
        End If
        Return colP
    End Function

    Public Overrides ReadOnly Property IsDropDownResizable() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function GetPaintValueSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Paints a swatch beside the text in the property grid, filling the given bounds with the
    ''' color from GetAppropriateColor; a Nothing value paints nothing.
    ''' </summary>
    Public Overrides Sub PaintValue(ByVal e As System.Drawing.Design.PaintValueEventArgs)
        If e.Value Is Nothing Then Return

        Dim colP As ColorProperty = CType(e.Value, ColorProperty)
        Dim col As Color = CType(colP.GetAppropriateColor(), Color)

        Using br As New SolidBrush(col)
            e.Graphics.FillRectangle(br, e.Bounds)
        End Using
    End Sub

End Class
