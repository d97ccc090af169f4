'---------------------------------------------------------------------------
' ColorPickerCommon.vb
' -- Fills a color list with the named colors, builds, finds and draws its
'    rows.
'---------------------------------------------------------------------------


Imports System
Imports System.Collections
Imports System.Drawing
Imports System.Windows.Forms
Imports MyCollections


'---------------------------------------------------------------------------
' ColorPickerCommon
'---------------------------------------------------------------------------
Public Class ColorPickerCommon

    ' Adds every known color in KnownColor order, named by its own name. The
    ' system colors (those of window parts, such as Control) and Transparent
    ' are left out.
    Public Shared Sub FillWithKnownColors(ByVal ColorItems As EventRaisingCollection(Of ColorPickerItem))
        For Each kc As KnownColor In [Enum].GetValues(GetType(KnownColor))
            Dim col As Color = Color.FromKnownColor(kc)
            If Not col.IsSystemColor AndAlso kc <> KnownColor.Transparent Then
                ColorItems.Add(New ColorPickerItem(col, col.Name))
            End If
        Next kc
    End Sub

    ' Refills a list's rows: the colors, then the custom entry text when
    ' custom colors are allowed. An index in Items is also one in ColorItems.
    Public Shared Sub GenerateItems(ByVal Items As IList, ByVal ColorItems As EventRaisingCollection(Of ColorPickerItem), ByVal AllowCustom As Boolean, ByVal CustomItemText As String)
        Items.Clear()

        For Each cpi As ColorPickerItem In ColorItems
            Items.Add(cpi)
        Next cpi

        If AllowCustom Then
            Items.Add(CustomItemText)
        End If
    End Sub

    ' Returns the row of the first color of the same ARGB value. With none,
    ' the color goes into a single "Custom" row at the end of ColorItems and
    ' that row comes back, or -1 when custom colors are not allowed.
    Public Shared Function IndexOfColor(ByVal Color As Color, ByVal ColorItems As EventRaisingCollection(Of ColorPickerItem), ByVal AllowCustom As Boolean, ByRef ContainsCustomColor As Boolean) As Integer
        For i As Integer = 0 To (ColorItems.Count - 1)
            If ColorItems(i).Color.ToArgb = Color.ToArgb Then Return i
        Next i

        If Not AllowCustom Then Return -1

        Dim cpi As New ColorPickerItem(Color, "Custom")

        If Not ContainsCustomColor Then
            ColorItems.Add(cpi)

            ContainsCustomColor = True
        Else
            ' Relies on the custom item still being the last element.
            ColorItems.Item(ColorItems.Count - 1) = cpi
        End If

        Return ColorItems.Count - 1
    End Function

    ' Draws a list row: a ColorPickerItem as a swatch of the color with its
    ' name to the right of it, anything else (the custom entry) as its text.
    Public Shared Sub DrawItem(ByVal Item As Object, ByVal e As DrawItemEventArgs)
        Dim strItem As String
        Dim intTextLeft As Integer = e.Bounds.X

        If TypeOf Item Is ColorPickerItem Then
            Dim rectSwatch As New Rectangle(e.Bounds.X + 2, e.Bounds.Y + 2, 20, e.Bounds.Height - 4)
            Using br As New SolidBrush(CType(Item, ColorPickerItem).Color)
                e.Graphics.FillRectangle(br, rectSwatch)
            End Using
            e.Graphics.DrawRectangle(Pens.Black, rectSwatch)

            intTextLeft = rectSwatch.Right + 4
            strItem = CType(Item, ColorPickerItem).Name
        Else
            strItem = CType(Item, String)
        End If

        Using br As New SolidBrush(e.ForeColor)
            e.Graphics.DrawString(strItem, e.Font, br, intTextLeft, e.Bounds.Y)
        End Using
    End Sub

End Class
