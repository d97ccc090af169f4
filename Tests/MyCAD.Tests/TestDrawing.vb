Imports MyCAD
Imports Geometry.Objects

' WinForms and GDI+ under Mono are not safe to drive from several test threads at once.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A drawing as frmMain sets it up: clsMain on a GraphicsHandler over a PictureBox, fed typed input.
''' </summary>
Public Class TestDrawing
    Public ReadOnly Canvas As New PictureBox With {.Size = New Size(400, 300)}
    Public ReadOnly Main As clsMain
    Public ReadOnly Output As New List(Of String)

    Public Sub New()
        Main = New clsMain(New GraphicsHandler.GraphicsHandler(Canvas, 5))
        AddHandler Main.TextOut, Sub(Text As String) Output.Add(Text)
    End Sub

    ''' <summary>Types each entry at the command line, as Enter does.</summary>
    Public Sub Type(ParamArray Entries() As String)
        For Each Entry As String In Entries
            Main.ComIn(Entry)
        Next
    End Sub

    Public Function Lines() As List(Of ObjLine)
        Return Main.Objects.OfType(Of ObjLine)().ToList()
    End Function
End Class
