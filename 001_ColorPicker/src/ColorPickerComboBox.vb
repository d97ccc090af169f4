'---------------------------------------------------------------------------
' ColorPickerComboBox.vb
' -- Drop-down list of colors, each drawn as a swatch and a name. When custom
'    colors are allowed, the custom entry text follows the colors and opens
'    a color dialog. An index in Items is also an index in ColorItems.
'---------------------------------------------------------------------------


Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports MyCollections


'---------------------------------------------------------------------------
' ColorPickerComboBox
'---------------------------------------------------------------------------
<DefaultProperty("ColorItems")> _
Public Class ColorPickerComboBox
    Inherits ComboBox

#Region " Variables "

    ' Wrapped so that a change to the collection rebuilds Items.
    Private WithEvents mColorItems As New EventRaisingCollection(Of ColorPickerItem)

    Private mblnAllowCustom As Boolean = True
    Private mstrCustomItemText As String = "Other..."

    ' Lets a cancelled color dialog restore the previous row. It also seeds
    ' the dialog with that row's color.
    Private mintLastSelectedIndex As Integer
    ' Once set, later custom colors replace the last item instead of adding
    ' another, so at most one "Custom" item exists.
    Private mblnContainsCustomColor As Boolean = False

#End Region

#Region " Properties "

    Public Property AllowCustomColor() As Boolean
        Get
            Return mblnAllowCustom
        End Get
        Set(ByVal value As Boolean)
            mblnAllowCustom = value

            GenerateItems()
        End Set
    End Property

    Public Property CustomColorItemText() As String
        Get
            Return mstrCustomItemText
        End Get
        Set(ByVal value As String)
            mstrCustomItemText = value

            GenerateItems()
        End Set
    End Property

    ' Content makes the designer serialize the items inside the collection.
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property ColorItems() As EventRaisingCollection(Of ColorPickerItem)
        Get
            Return mColorItems
        End Get
    End Property

    ' Color.Empty when no row is selected; setting Color.Empty changes nothing.
    Public Property SelectedColor() As Color
        Get
            If SelectedIndex = -1 Then Return Color.Empty
            Return mColorItems.Item(SelectedIndex).Color
        End Get
        Set(ByVal value As Color)
            If value.IsEmpty Then Exit Property
            SelectColor(value)
        End Set
    End Property

#End Region

#Region " Initialization Code "

    Public Sub New()
        MyBase.New()

        ' Owner drawn so that DrawItem draws the swatches.
        DrawMode = DrawMode.OwnerDrawFixed
        DropDownStyle = ComboBoxStyle.DropDownList
    End Sub

#End Region

    Protected Sub GenerateItems()
        ColorPickerCommon.GenerateItems(Items, mColorItems, mblnAllowCustom, mstrCustomItemText)
    End Sub

#Region " Event Handlers "

    Private Sub ColorPicker_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles Me.DrawItem
        e.DrawBackground()

        If e.Index = -1 OrElse e.Index >= Items.Count Then Exit Sub

        ColorPickerCommon.DrawItem(Items(e.Index), e)
    End Sub

    Private Sub ColorPicker_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SelectedIndexChanged
        ' Clearing Items leaves no selection; that is not a pick of the custom entry.
        If mblnAllowCustom AndAlso SelectedIndex <> -1 AndAlso (SelectedIndex = (Items.Count - 1)) Then
            Dim cd As New ColorDialog

            If mintLastSelectedIndex >= 0 AndAlso mintLastSelectedIndex < mColorItems.Count Then cd.Color = mColorItems.Item(mintLastSelectedIndex).Color
            If (cd.ShowDialog() = DialogResult.OK) Then
                SelectColor(cd.Color)
            Else
                ' This raises SelectedIndexChanged again; the nested call sees an
                ' ordinary row and only records it.
                SelectedIndex = mintLastSelectedIndex
            End If
            cd.Dispose()
        End If

        ' Runs after the dialog, so it records the row chosen or restored, never
        ' the custom entry.
        mintLastSelectedIndex = SelectedIndex
    End Sub

    Private Sub mColorItems_Changed() Handles mColorItems.Changed
        GenerateItems()
    End Sub

#End Region

    Private Sub SelectColor(ByVal Color As Color)
        Dim i As Integer = ColorPickerCommon.IndexOfColor(Color, mColorItems, mblnAllowCustom, mblnContainsCustomColor)

        ' Selected after the collection changes, since a Changed event rebuilds
        ' Items and clears the selection.
        If i <> -1 Then SelectedIndex = i
    End Sub

End Class
