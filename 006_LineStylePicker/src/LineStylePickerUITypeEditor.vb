' An owner-drawn list box, hosted by a property-grid drop-down editor, for picking a line style.
' It draws each style as a sample dashed line under its name, with a trailing entry that opens a
' custom-pattern dialog. Items is rebuilt in collection order on every change, so list and
' collection indices match. Mouse clicks, the Enter key and a confirmed custom dialog set
' mblnLineStyleWasSelected, which the caller reads after the drop-down closes to tell a real
' choice from a dismissal. Clicks and confirmed dialogs also close the drop-down through the
' stored editor service.
Imports MyCollections

Imports System.Drawing.Drawing2D

Public Class LineStylePickerUITypeEditor
    Inherits ListBox

#Region " Variables "

    ' Gotta wrap this in order to attach event handler.
    Private WithEvents mLineStyleItems As New EventRaisingCollection(Of LineStylePickerItem)

    ''' <summary>
    ''' No member of this class changes this flag, so the last entry is always the custom text.
    ''' </summary>
    Private mblnAllowCustom As Boolean = True
    Private mstrCustomItemText As String = "Other..."

    Private mintLastSelectedIndex As Integer
    Private mblnContainsCustomLineStyle As Boolean = False

    ''' <summary>
    ''' Editor service taken from the constructor; it is used to close the drop-down once a choice
    ''' is made.
    ''' </summary>
    Private mWFES As System.Windows.Forms.Design. _
    IWindowsFormsEditorService

    ''' <summary>
    ''' Stays False unless the user commits a choice by click, Enter or a confirmed dialog.
    ''' </summary>
    Private mblnLineStyleWasSelected As Boolean = False

#End Region

#Region " Properties "

    Public Property LineStyleItems() As EventRaisingCollection(Of LineStylePickerItem)
        Get
            Return mLineStyleItems
        End Get
        Set(ByVal value As EventRaisingCollection(Of LineStylePickerItem))
            mLineStyleItems = value
            ' The new collection holds no custom item added by this control, and the WithEvents
            ' field moves the Changed handler to it.
            mblnContainsCustomLineStyle = False

            GenerateItems()
        End Set
    End Property

    Public Property SelectedDashPattern() As Single()
        Get
            If SelectedIndex = -1 Then Return Nothing
            ' List and collection indices line up because GenerateItems adds the styles first and
            ' in order.
            Return mLineStyleItems.Item(SelectedIndex).DashPattern
        End Get
        Set(ByVal value As Single())
            If value Is Nothing Then Exit Property
            SelectDashPattern(value)
        End Set
    End Property

    Public ReadOnly Property SelectedLineStyleItem() As LineStylePickerItem
        Get
            If SelectedIndex = -1 Then Return Nothing
            Return mLineStyleItems.Item(SelectedIndex)
        End Get
    End Property

    Public ReadOnly Property LineStyleWasSelected() As Boolean
        Get
            Return mblnLineStyleWasSelected
        End Get
    End Property

#End Region
#Region " Initialization Code "

    ''' <summary>
    ''' The service must be supplied here, since clicks and a confirmed dialog call CloseDropDown on
    ''' it.
    ''' </summary>
    Public Sub New(ByVal IWindowsFormsEditorService As System.Windows.Forms. _
    Design.IWindowsFormsEditorService)
        MyBase.New()

        mWFES = IWindowsFormsEditorService

        DrawMode = DrawMode.OwnerDrawVariable

        ' Fixed size in pixels, matching the editor's report that the drop-down is not resizable.
        Width = 170
        Height = 225
    End Sub

#End Region

    ''' <summary>
    ''' Adds every style in collection order, then the custom text.
    ''' </summary>
    Protected Sub GenerateItems()
        Items.Clear()

        For Each lspi As LineStylePickerItem In mLineStyleItems
            Items.Add(lspi)
        Next lspi

        If mblnAllowCustom Then
            Items.Add(mstrCustomItemText)
        End If
    End Sub

#Region " Event Handlers "

    Private Sub LineStylePickerComboBox_MeasureItem( _
    ByVal sender As Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs) _
    Handles Me.MeasureItem
        ' Taller rows leave space for the sample line below each name.
        e.ItemHeight += 5
    End Sub

    Private Sub LineStylePicker_DrawItem( _
    ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) _
    Handles Me.DrawItem
        e.DrawBackground()

        If e.Index = -1 Then
            Exit Sub
        ElseIf e.Index > (mLineStyleItems.Count - _
        (IIf(mblnAllowCustom, 0, 1))) Then
            ' Beyond the last valid index (Count with the custom entry) Items is stale, so it is
            ' rebuilt and nothing is drawn.
            GenerateItems()
            Exit Sub
        End If

        Dim strItem As String

        If (TypeOf (Items(e.Index)) Is LineStylePickerItem) Then
            Dim p As New Pen(Color.Black)

            If Not ((CType(Items(e.Index), LineStylePickerItem). _
            DashPattern Is Nothing)) Then
                SyncLock CType(Items(e.Index), LineStylePickerItem). _
                DashPattern.SyncRoot
                    ' Dash patterns need two or more entries; shorter arrays draw a solid line.
                    If UBound(CType(Items(e.Index), _
                    LineStylePickerItem).DashPattern) > 0 Then _
                    p.DashPattern = CType(Items(e.Index), _
                    LineStylePickerItem).DashPattern
                End SyncLock
            End If

            ' The line sits 3 pixels above the row's bottom, inset 2 pixels on each side.
            e.Graphics.DrawLine(p, e.Bounds.X + 2, e.Bounds.Y + _
            e.Bounds.Height - 3, e.Bounds.X + e.Bounds.Width - _
            2, e.Bounds.Y + e.Bounds.Height - 3)
            p.Dispose()

            strItem = CType(Items(e.Index), LineStylePickerItem).Name
        Else
            strItem = CType(Items(e.Index), String)
        End If

        Using br As New SolidBrush(e.ForeColor)
            e.Graphics.DrawString(strItem, e.Font, br, e.Bounds.X, e.Bounds.Y)
        End Using
    End Sub

    Private Sub LineStylePickerUITypeEditor_MouseClick( _
    ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
    Handles Me.MouseClick
        ' A click on the custom entry is left to SelectedIndexChanged and its dialog. Any other
        ' click commits the current selection and closes the drop-down, even if the click did not
        ' change the selection.
        If Not (SelectedIndex = (Items.Count - 1)) Then
            mblnLineStyleWasSelected = True

            mWFES.CloseDropDown()
        End If
    End Sub

    Private Sub LineStylePickerUITypeEditor_PreviewKeyDown( _
    ByVal sender As System.Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) _
    Handles Me.PreviewKeyDown
        ' Enter only flags the choice; it does not close the drop-down here.
        If e.KeyCode = Keys.Enter Then _
        mblnLineStyleWasSelected = True
    End Sub

    Private Sub ColorPicker_SelectedIndexChanged( _
    ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles Me.SelectedIndexChanged
        ' Skipping -1 also keeps mintLastSelectedIndex pointing at the last real selection.
        If SelectedIndex = -1 Then Exit Sub
        If mblnAllowCustom AndAlso (SelectedIndex = (Items.Count - 1)) Then
            Dim lsfd As New CustomLineStyleDialog

            ' Seed the dialog with the earlier style's pattern when that index is a real style.
            If mintLastSelectedIndex >= 0 AndAlso _
            mintLastSelectedIndex < mLineStyleItems.Count Then _
            lsfd.DashPattern = mLineStyleItems.Item(mintLastSelectedIndex). _
            DashPattern
            If (lsfd.ShowDialog() = DialogResult.OK) Then
                SelectDashPattern(lsfd.DashPattern)

                ' A confirmed custom pattern counts as a choice and ends the drop-down.
                mblnLineStyleWasSelected = True
                mWFES.CloseDropDown()
            Else
                ' Cancel returns to the earlier entry and leaves the drop-down open.
                SelectedIndex = mintLastSelectedIndex
            End If
            lsfd.Dispose()
        End If

        mintLastSelectedIndex = SelectedIndex
    End Sub

    Private Sub mLineStyleItems_Changed() _
    Handles mLineStyleItems.Changed
        ' The custom flag is left alone here, so the flag set by SelectDashPattern survives the
        ' rebuild.
        GenerateItems()
    End Sub

#End Region


    ''' <summary>
    ''' Selects a matching style, or appends a "Custom" item and selects it; later calls replace
    ''' that item.
    ''' </summary>
    Private Sub SelectDashPattern(ByVal DashPattern As Single())
        Dim i As Integer

        For i = 0 To (mLineStyleItems.Count - 1)
            If LineStylePickerCommon.DashPatternsAreSame(mLineStyleItems(i).DashPattern, DashPattern) Then
                SelectedIndex = i

                Exit For
            End If
        Next i
        ' i equals Count only when the loop finished without a match.
        If i = mLineStyleItems.Count Then
            ' No line style is the same as that selected from the color picker,
            ' so check if custom line styles are allowed.
            If Not mblnAllowCustom Then
                Exit Sub
            End If

            Dim lspi As New LineStylePickerItem(DashPattern, "Custom")

            If Not mblnContainsCustomLineStyle Then
                mLineStyleItems.Add(lspi)

                mblnContainsCustomLineStyle = True
            Else
                ' Overwrites the earlier custom item, which was appended last.
                mLineStyleItems.Item(mLineStyleItems.Count - 1) = lspi
            End If

            ' The custom style sits just before the custom text. For example, seven styles plus
            ' the text give index 6.
            SelectedIndex = Items.Count - 2
        End If
    End Sub

End Class
