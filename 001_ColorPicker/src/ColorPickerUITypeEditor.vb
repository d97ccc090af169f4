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
        Items.Clear()

        For Each cpi As ColorPickerItem In mColorItems
            Items.Add(cpi)
        Next cpi

        If mblnAllowCustom Then
            Items.Add(mstrCustomItemText)
        End If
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
            cd.Color = mColorItems.Item(mintLastSelectedIndex).Color
            If (cd.ShowDialog() = DialogResult.OK) Then
                SelectColor(cd.Color)

                ' OK commits the custom color and closes the drop-down. Cancel
                ' restores the previous row and leaves the drop-down open.
                mblnColorWasSelected = True
                mWFES.CloseDropDown()
            Else
                SelectedIndex = mintLastSelectedIndex
            End If
        End If

        mintLastSelectedIndex = SelectedIndex
    End Sub

    Private Sub mColorItems_Changed() Handles mColorItems.Changed
        GenerateItems()
    End Sub

#End Region

    ' Selects the first row of the same ARGB value. With none, the color goes
    ' into a single "Custom" row at the end of ColorItems.
    Private Sub SelectColor(ByVal Color As Color)
        Dim i As Integer

        For i = 0 To (mColorItems.Count - 1)
            If mColorItems(i).Color.ToArgb = Color.ToArgb Then
                SelectedIndex = i

                Exit For
            End If
        Next i
        If i = mColorItems.Count Then
            If Not mblnAllowCustom Then
                Exit Sub
            End If

            Dim cpi As New ColorPickerItem(Color, "Custom")

            If Not mblnContainsCustomColor Then
                mColorItems.Add(cpi)

                mblnContainsCustomColor = True
            Else
                ' Relies on the custom item still being the last element.
                mColorItems.Item(mColorItems.Count - 1) = cpi
            End If

            ' Items ends with the custom entry text, so the custom color is
            ' second to last.
            SelectedIndex = Items.Count - 2
        End If
    End Sub

End Class
