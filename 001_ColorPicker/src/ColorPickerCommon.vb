'---------------------------------------------------------------------------
' ColorPickerCommon.vb
' -- Fills a color list with the named colors.
'---------------------------------------------------------------------------


Imports System
Imports System.Drawing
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

End Class
