''' <summary>
''' Defines the value a property grid edits for a line-style property, a string converter for it,
''' and a drop-down editor that picks it. LineStyleProperty holds a default and a current dash
''' pattern, where a Nothing current pattern means the default is in effect, plus Ignore and
''' emptiness flags kept by its setters. LineStylePropertyConverter maps the value to and from
''' "(Default)" or a style name through LineStylePickerCommon. UILineStylePicker fills a
''' LineStylePickerUITypeEditor with the common styles and a leading "(Default)" entry, shows it,
''' and builds a new value from the outcome, flagged Ignore when nothing was chosen.
''' </summary>
Public Structure LineStyleProperty
    Public Property DefaultDashPattern() As Single()
        Get
            Return mDefaultDashPattern
        End Get
        Set(ByVal value As Single())
            ' Each of these first three setters marks the value as not empty.
            mNotEmpty = True

            mDefaultDashPattern = value
        End Set
    End Property
    Public Property CurrentDashPattern() As Single()
        Get
            Return mCurrentDashPattern
        End Get
        Set(ByVal value As Single())
            mNotEmpty = True

            mCurrentDashPattern = value
        End Set
    End Property

    Public Property Ignore() As Boolean
        Get
            Return mblnIgnore
        End Get
        Set(ByVal value As Boolean)
            mNotEmpty = True

            mblnIgnore = value
        End Set
    End Property
    Public Property IsDefault() As Boolean
        Get
            ' A value counts as default whenever it has no current pattern, whatever
            ' DefaultDashPattern holds.
            Return (mCurrentDashPattern Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            ' Setting True clears the current pattern and marks the value empty. Setting False
            ' marks it non-empty but leaves the pattern unchanged.
            mNotEmpty = Not value

            If value Then mCurrentDashPattern = Nothing
        End Set
    End Property
    Public Property IsEmpty() As Boolean
        Get
            Return Not mNotEmpty
        End Get
        Set(ByVal value As Boolean)
            mNotEmpty = Not value
        End Set
    End Property

    Private mDefaultDashPattern() As Single
    Private mCurrentDashPattern() As Single

    Private mblnIgnore As Boolean

    Private mNotEmpty As Boolean

    ''' <summary>
    ''' Returns the pattern to draw with, falling back to the default while no current pattern is
    ''' set.
    ''' </summary>
    Public Function GetAppropriateDashPattern() As Object
        If IsDefault Then Return mDefaultDashPattern
        Return mCurrentDashPattern
    End Function
End Structure

''' <summary>
''' Converts between LineStyleProperty and the text shown in the property grid.
''' </summary>
Public Class LineStylePropertyConverter
    Inherits System.ComponentModel.TypeConverter

    Public Overrides Function CanConvertFrom( _
    ByVal context As System.ComponentModel.ITypeDescriptorContext, _
    ByVal sourceType As System.Type) As Boolean

        If sourceType Is GetType(String) Then
            Return True
        End If

        Return MyBase.CanConvertFrom(context, sourceType)
    End Function

    Public Overrides Function ConvertFrom( _
    ByVal context As System.ComponentModel.ITypeDescriptorContext, _
    ByVal culture As System.Globalization.CultureInfo, _
    ByVal value As Object) As Object

        If TypeOf value Is String Then

            Dim p As New LineStyleProperty

            ' "(Default)" and the empty string both give a fresh structure, which is default and
            ' empty.
            If (CStr(value) = "(Default)" OrElse _
            CStr(value) = "") Then
                p = New LineStyleProperty
            Else
                p.CurrentDashPattern = _
                LineStylePickerCommon.DashPatternFromName(CStr(value))
                ' An unrecognised name leaves no current pattern, so the value reads as default
                ' and is also flagged Ignore.
                If (p.CurrentDashPattern Is Nothing) Then p.Ignore = True
            End If

            Return p
        End If

        Return MyBase.ConvertFrom(context, culture, value)

    End Function

    Public Overrides Function CanConvertTo( _
    ByVal context As System.ComponentModel.ITypeDescriptorContext, _
    ByVal destinationType As System.Type) As Boolean

        ' Conversion to its own type is advertised here; ConvertTo handles it by returning the
        ' value unchanged.
        If destinationType Is GetType(LineStyleProperty) Then
            Return True
        End If

        Return MyBase.CanConvertTo(context, destinationType)

    End Function

    Public Overrides Function ConvertTo( _
    ByVal context As System.ComponentModel.ITypeDescriptorContext, _
    ByVal culture As System.Globalization.CultureInfo, _
    ByVal value As Object, _
    ByVal destinationType As System.Type) As Object

        If destinationType Is GetType(String) AndAlso _
        TypeOf value Is LineStyleProperty Then

            ' Default values show as "(Default)", which ConvertFrom reads back into a default
            ' value.
            If (DirectCast(value, LineStyleProperty)).IsDefault Then
                Return "(Default)"
            Else
                Return LineStylePickerCommon.NameFromDashPattern( _
                (DirectCast(value, LineStyleProperty)).CurrentDashPattern)
            End If
        End If

        If destinationType Is GetType(LineStyleProperty) AndAlso _
        TypeOf value Is LineStyleProperty Then
            Return value
        End If

        Return MyBase.ConvertTo(context, culture, value, destinationType)

    End Function

End Class

''' <summary>
''' Drop-down editor and value painter for LineStyleProperty.
''' </summary>
Public Class UILineStylePicker
    Inherits System.Drawing.Design.UITypeEditor

    Public Overrides Function GetEditStyle( _
    ByVal context As System.ComponentModel.ITypeDescriptorContext) _
    As System.Drawing.Design.UITypeEditorEditStyle

        Return System.Drawing.Design.UITypeEditorEditStyle.DropDown

    End Function

    Public Overrides Function EditValue( _
    ByVal context As System.ComponentModel.ITypeDescriptorContext, _
    ByVal provider As System.IServiceProvider, ByVal value As Object) _
    As Object

        ' The grid's editor service hosts the list, and the list keeps it so it can close itself.
        Dim wfes As System.Windows.Forms.Design.IWindowsFormsEditorService = _
        DirectCast(provider.GetService(GetType(System. _
        Windows.Forms.Design.IWindowsFormsEditorService)), System.Windows. _
        Forms.Design.IWindowsFormsEditorService)

        Dim lspuite As New LineStylePickerUITypeEditor(wfes)
        With lspuite
            ' At this point the list holds only the common styles, so its indices are collection
            ' indices before the default entry is added.
            LineStylePickerCommon.FillWithCommonLineStyles(.LineStyleItems)
        End With

        Dim defaultDashPatternIndex As Integer


        ' For a non-default value, selecting its pattern either finds a common style or appends a
        ' "Custom" item for it.
        If Not DirectCast(value, LineStyleProperty).IsDefault Then
            lspuite.SelectedDashPattern = DirectCast(value, LineStyleProperty). _
            CurrentDashPattern
            defaultDashPatternIndex = lspuite.SelectedIndex
        End If
        ' Putting "(Default)" first pushes every other entry down by one.
        lspuite.LineStyleItems.Insert(0, _
        New LineStylePickerItem(DirectCast(value, LineStyleProperty). _
        DefaultDashPattern, "(Default)"))
        If DirectCast(value, LineStyleProperty).IsDefault Then
            defaultDashPatternIndex = 0
        Else
            ' For example, a current pattern matching the style at index 2 sits at index 3 after
            ' the insert.
            defaultDashPatternIndex += 1
        End If
        lspuite.SelectedIndex = defaultDashPatternIndex

        ' Blocks until the drop-down closes.
        wfes.DropDownControl(lspuite)

        Dim lsp As New LineStyleProperty

        ' Only a committed choice builds a new value from the list; a dismissal returns a value
        ' flagged Ignore.
        If lspuite.LineStyleWasSelected Then
            ' Index 0 is the "(Default)" entry, which maps to a fresh default value.
            If lspuite.SelectedIndex = 0 Then
                lsp = New LineStyleProperty
            Else
                lsp.CurrentDashPattern = lspuite.SelectedDashPattern
                ' This marks the value non-empty and keeps the pattern just set.
                lsp.IsDefault = False
            End If
        Else
            lsp.Ignore = True
        End If

        Return lsp

    End Function

    Public Overrides ReadOnly Property IsDropDownResizable() As Boolean
        Get
            ' The list fixes its own size.
            Return False
        End Get
    End Property

    Public Overrides Function GetPaintValueSupported(ByVal context As System. _
    ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Sub PaintValue(ByVal e As System.Drawing.Design. _
    PaintValueEventArgs)
        ' A Nothing value gets no preview.
        If e.Value Is Nothing Then Exit Sub

        Dim p As New Pen(Color.Black)

        ' A missing current pattern, or one with fewer than two entries, gives a solid sample
        ' line.
        If Not (DirectCast(e.Value, LineStyleProperty). _
        CurrentDashPattern Is Nothing) Then
            If UBound(DirectCast(e.Value, LineStyleProperty). _
            CurrentDashPattern) > 0 Then p.DashPattern = _
            DirectCast(e.Value, LineStyleProperty).CurrentDashPattern
        End If

        ' The line runs across the middle of the preview box, 1 pixel in from each side. Integer
        ' division keeps y whole; for example, a height of 13 puts it 6 pixels down.
        e.Graphics.DrawLine(p, e.Bounds.X + 1, e.Bounds.Y + _
        (e.Bounds.Height \ 2), e.Bounds.X + e.Bounds.Width - _
        1, e.Bounds.Y + (e.Bounds.Height \ 2))
        p.Dispose()
    End Sub

End Class
