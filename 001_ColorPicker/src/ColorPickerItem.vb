'---------------------------------------------------------------------------
' ColorPickerItem.vb
' -- One row of a color list: a color and the name shown beside it.
'    Serializable, because a form's designer keeps its items in the .resx.
'---------------------------------------------------------------------------


Imports System
Imports System.Drawing


'---------------------------------------------------------------------------
' ColorPickerItem
'---------------------------------------------------------------------------
<Serializable()> _
Public Class ColorPickerItem

    Private mColor As Color
    Private mstrName As String

    Public Sub New(ByVal Color As Color, ByVal Name As String)
        mColor = Color
        mstrName = Name
    End Sub

    Public ReadOnly Property Color() As Color
        Get
            Return mColor
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return mstrName
        End Get
    End Property

End Class
