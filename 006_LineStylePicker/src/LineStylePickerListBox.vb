' An owner-drawn list box that shows each line style in an observable collection as a sample
' dashed line under its name, followed, when allowed, by a text entry that opens a dialog for a
' custom dash pattern. GenerateItems copies the collection into Items in order, so a list index
' doubles as a collection index. The property setters and the collection's Changed event both
' rebuild the list. Choosing the last entry opens CustomLineStyleDialog, and SelectDashPattern
' then either selects a matching style or adds or replaces one custom item at the end of the
' collection, tracked by mblnContainsCustomLineStyle.
Imports MyCollections

<System.ComponentModel.DefaultProperty("LineStyleItems")> _
Public Class LineStylePickerListBox
    Inherits ListBox

#Region " Variables "

    ' Gotta wrap this in order to attach event handler.
    Private WithEvents mLineStyleItems As New EventRaisingCollection(Of LineStylePickerItem)

    Private mblnAllowCustom As Boolean = True
    Private mstrCustomItemText As String = "Other..."

    ''' <summary>
    ''' Index selected before the latest change, starting at 0; it seeds the custom dialog and
    ''' restores the selection when that dialog is cancelled.
    ''' </summary>
    Private mintLastSelectedIndex As Integer
    ''' <summary>
    ''' True once SelectDashPattern has appended its custom item, so later custom picks overwrite
    ''' that item instead of adding more.
    ''' </summary>
    Private mblnContainsCustomLineStyle As Boolean = False

#End Region

#Region " Properties "

    Public Property AllowCustomLineStyle() As Boolean
        Get
            Return mblnAllowCustom
        End Get
        Set(ByVal value As Boolean)
            mblnAllowCustom = value

            ' Rebuild so the custom entry appears or disappears at once.
            GenerateItems()
        End Set
    End Property

    Public Property CustomLineStyleItemText() As String
        Get
            Return mstrCustomItemText
        End Get
        Set(ByVal value As String)
            mstrCustomItemText = value

            ' Rebuild so the entry shows the new text.
            GenerateItems()
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility( _
    System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public Property LineStyleItems() As EventRaisingCollection(Of LineStylePickerItem)
        Get
            Return mLineStyleItems
        End Get
        Set(ByVal value As EventRaisingCollection(Of LineStylePickerItem))
            ' Because the field is WithEvents, this reassignment unhooks the old collection's
            ' Changed event and hooks the new one. The flag is reset because the new collection
            ' holds no custom item added by this control.
            mLineStyleItems = value
            mblnContainsCustomLineStyle = False

            GenerateItems()
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Property SelectedDashPattern() As Single()
        Get
            If SelectedIndex = -1 Then Return Nothing
            ' The list index is used directly on the collection, which works because GenerateItems
            ' adds the styles first and in collection order.
            Return mLineStyleItems.Item(SelectedIndex).DashPattern
        End Get
        Set(ByVal value As Single())
            If value Is Nothing Then Exit Property
            ' Nothing leaves the selection as it is rather than clearing it.
            SelectDashPattern(value)
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property SelectedLineStyleItem() As LineStylePickerItem
        Get
            If SelectedIndex = -1 Then Return Nothing
            Return mLineStyleItems.Item(SelectedIndex)
        End Get
    End Property

#End Region

#Region " Initialization Code "

    Public Sub New()
        MyBase.New()

        ' Variable mode makes the control raise MeasureItem, where each row is made taller.
        DrawMode = DrawMode.OwnerDrawVariable
    End Sub

#End Region

    ''' <summary>
    ''' Rebuilds Items from scratch: every collection entry, then the custom text when allowed. For
    ''' example, three styles with custom allowed give four entries, with the custom text at index
    ''' 3.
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
        ' The extra 5 pixels leave room for the sample line, drawn 3 pixels above the row's bottom
        ' and below the name.
        e.ItemHeight += 5
    End Sub

    Private Sub LineStylePicker_DrawItem( _
    ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) _
    Handles Me.DrawItem
        e.DrawBackground()

        ' An index of -1 (empty list) gets only the background.
        If e.Index = -1 Then
            Exit Sub
        ElseIf e.Index > (mLineStyleItems.Count - _
        (IIf(mblnAllowCustom, 0, 1))) Then
            ' The highest valid index is Count with the custom entry and Count-1 without it. For
            ' example, with four styles and custom allowed, index 5 means Items is out of step
            ' with the collection, so the list is rebuilt and this paint is skipped.
            GenerateItems()
            Exit Sub
        End If

        Dim strItem As String

        If (TypeOf (Items(e.Index)) Is LineStylePickerItem) Then
            Dim p As New Pen(Color.Black)

            If Not ((CType(Items(e.Index), LineStylePickerItem). _
            DashPattern Is Nothing)) Then
                ' Locking the array's SyncRoot guards this read against code that locks the same
                ' root while changing the pattern.
                SyncLock CType(Items(e.Index), LineStylePickerItem). _
                DashPattern.SyncRoot
                    ' A dash pattern needs at least two entries; an empty or one-entry array
                    ' leaves the pen solid.
                    If UBound(CType(Items(e.Index), _
                    LineStylePickerItem).DashPattern) > 0 Then _
                    p.DashPattern = CType(Items(e.Index), _
                    LineStylePickerItem).DashPattern
                End SyncLock
            End If

            ' The sample line spans the row 2 pixels in from each side, 3 pixels above the bottom;
            ' the name is drawn at the row's top-left.
            e.Graphics.DrawLine(p, e.Bounds.X + 2, e.Bounds.Y + _
            e.Bounds.Height - 3, e.Bounds.X + e.Bounds.Width - _
            2, e.Bounds.Y + e.Bounds.Height - 3)
            p.Dispose()

            strItem = CType(Items(e.Index), LineStylePickerItem).Name
        Else
            ' Any entry that is not a style is the custom entry's text.
            strItem = CType(Items(e.Index), String)
        End If

        Using br As New SolidBrush(e.ForeColor)
            e.Graphics.DrawString(strItem, e.Font, br, e.Bounds.X, e.Bounds.Y)
        End Using
    End Sub

    Private Sub ColorPicker_SelectedIndexChanged( _
    ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles Me.SelectedIndexChanged
        ' The last entry is the custom text only while custom styles are allowed.
        If mblnAllowCustom AndAlso SelectedIndex <> -1 AndAlso (SelectedIndex = (Items.Count - 1)) Then
            Dim lsfd As New CustomLineStyleDialog

            ' Seed the dialog with the last selected pattern, but only when that index is a real
            ' style rather than the custom entry.
            If mintLastSelectedIndex >= 0 AndAlso _
            mintLastSelectedIndex < mLineStyleItems.Count Then _
            lsfd.DashPattern = mLineStyleItems.Item(mintLastSelectedIndex). _
            DashPattern
            If (lsfd.ShowDialog() = DialogResult.OK) Then
                SelectDashPattern(lsfd.DashPattern)
            Else
                ' Cancelling restores the previous index, which re-raises this event; that second
                ' pass only records the index.
                SelectedIndex = mintLastSelectedIndex
            End If
            lsfd.Dispose()
        End If

        mintLastSelectedIndex = SelectedIndex
    End Sub

    Private Sub mLineStyleItems_Changed() _
    Handles mLineStyleItems.Changed
        ' Any change may have removed the custom item, so the flag is cleared before rebuilding.
        mblnContainsCustomLineStyle = False
        GenerateItems()
    End Sub

#End Region

    ''' <summary>
    ''' Selects the first style that DashPatternsAreSame judges equal. Otherwise, when custom styles
    ''' are allowed, it stores the pattern as a "Custom" item and selects it.
    ''' </summary>
    Private Sub SelectDashPattern(ByVal DashPattern As Single())
        Dim i As Integer

        For i = 0 To (mLineStyleItems.Count - 1)
            If LineStylePickerCommon.DashPatternsAreSame(mLineStyleItems(i). _
            DashPattern, DashPattern) Then
                SelectedIndex = i

                Exit For
            End If
        Next i
        ' A For loop that runs to its end leaves i at Count, so equality means no match; an empty
        ' collection also lands here.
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
                ' The custom item was appended last, so it is overwritten in place.
                mLineStyleItems.Item(mLineStyleItems.Count - 1) = lspi
            End If
            ' Set again after either branch, because the Changed handler clears the flag if the
            ' collection raises Changed during the Add or the assignment.
            mblnContainsCustomLineStyle = True

            ' Items ends with the custom text, so the custom style is second to last. For example,
            ' five styles plus the text give six entries and index 4.
            SelectedIndex = Items.Count - 2
        End If
    End Sub

End Class
