'---------------------------------------------------------------------------
' ColorPickerUITypeEditor.vb
' -- Drop-down list shown by UIColorPicker in the property grid. Its rows are
'    laid out like ColorPickerComboBox, and it closes the drop-down through
'    the editor service once a color is chosen.
'---------------------------------------------------------------------------


Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports MyCollections


'---------------------------------------------------------------------------
' ColorPickerUITypeEditor
'---------------------------------------------------------------------------
Public Class ColorPickerUITypeEditor
    Inherits ListBox

#Region " Variables "

    ' Wrapped so that a change to the collection rebuilds Items.
    Private WithEvents mColorItems As New EventRaisingCollection(Of ColorPickerItem)

    ' No member changes this, so the custom entry is always the last row.
    Private mblnAllowCustom As Boolean = True
    Private mstrCustomItemText As String = "Other..."

    Private mintLastSelectedIndex As Integer
    Private mblnContainsCustomColor As Boolean = False

    ' Supplied by the caller and used only to close the drop-down.
    Private mWFES As System.Windows.Forms.Design.IWindowsFormsEditorService

    ' Stays False when the drop-down closes without a click on a color, an
    ' Enter, or an OK from the color dialog.
    Private mblnColorWasSelected As Boolean = False

#End Region

#Region " Properties "

    Public ReadOnly Property ColorItems() As EventRaisingCollection(Of ColorPickerItem)
        Get
            Return mColorItems
        End Get
    End Property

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

    Public ReadOnly Property ColorWasSelected() As Boolean
        Get
            Return mblnColorWasSelected
        End Get
    End Property

#End Region

#Region " Initialization Code "

    Public Sub New(ByVal IWindowsFormsEditorService As System.Windows.Forms.Design.IWindowsFormsEditorService)
        MyBase.New()

        mWFES = IWindowsFormsEditorService

        DrawMode = DrawMode.OwnerDrawFixed

        ' Fixed size, since the editor reports the drop-down as not resizable.
        Width = 170
        Height = 225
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

    Private Sub ColorPickerUITypeEditor_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick
        ' Clicking the custom entry does not close the drop-down, because
        ' SelectedIndexChanged opens the color dialog for it.
        If Not (SelectedIndex = (Items.Count - 1)) Then
            mblnColorWasSelected = True

            mWFES.CloseDropDown()
        End If
    End Sub

    Private Sub ColorPickerUITypeEditor_PreviewKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles Me.PreviewKeyDown
        ' Enter only marks the current row as chosen; it does not close the
        ' drop-down here.
        If e.KeyCode = Keys.Enter Then mblnColorWasSelected = True
    End Sub

    Private Sub ColorPicker_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SelectedIndexChanged
        ' Clearing Items leaves no selection; that is not a pick of the custom entry.
        If mblnAllowCustom AndAlso SelectedIndex <> -1 AndAlso (SelectedIndex = (Items.Count - 1)) Then
            Dim cd As New ColorDialog

            ' The dialog starts from the color of the row selected before the
            ' custom entry.
            If mintLastSelectedIndex >= 0 AndAlso mintLastSelectedIndex < mColorItems.Count Then cd.Color = mColorItems.Item(mintLastSelectedIndex).Color
            If (cd.ShowDialog() = DialogResult.OK) Then
                SelectColor(cd.Color)

                ' OK commits the custom color and closes the drop-down. Cancel
                ' restores the previous row and leaves the drop-down open.
                mblnColorWasSelected = True
                mWFES.CloseDropDown()
            Else
                SelectedIndex = mintLastSelectedIndex
            End If
            cd.Dispose()
        End If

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
