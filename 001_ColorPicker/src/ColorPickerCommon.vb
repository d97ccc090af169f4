'---------------------------------------------------------------------------
' ColorPickerCommon.vb
' -- Fills a color list with the named colors and draws its rows.
'---------------------------------------------------------------------------


Imports System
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

    ' Draws a list row: a ColorPickerItem as a swatch of the color with its
    ' name to the right of it, anything else (the custom entry) as its text.
    Public Shared Sub DrawItem(ByVal Item As Object, ByVal e As DrawItemEventArgs)
        Dim strItem As String
        Dim intTextLeft As Integer = e.Bounds.X

        If TypeOf Item Is ColorPickerItem Then
            Dim rectSwatch As New Rectangle(e.Bounds.X + 2, e.Bounds.Y + 2, 20, e.Bounds.Height - 4)
            e.Graphics.FillRectangle(New SolidBrush(CType(Item, ColorPickerItem).Color), rectSwatch)
            e.Graphics.DrawRectangle(Pens.Black, rectSwatch)

            intTextLeft = rectSwatch.Right + 4
            strItem = CType(Item, ColorPickerItem).Name
        Else
            strItem = CType(Item, String)
        End If

        e.Graphics.DrawString(strItem, e.Font, New SolidBrush(e.ForeColor), intTextLeft, e.Bounds.Y)
    End Sub

End Class
