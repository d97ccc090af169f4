''' <summary>
''' One row of a line style list: a dash pattern and the name shown beside it.
''' </summary>
Public Class LineStylePickerItem

    Private mDashPattern() As Single
    Private mstrName As String

    Public Sub New(ByVal DashPattern As Single(), ByVal Name As String)
        mDashPattern = DashPattern
        mstrName = Name
    End Sub

    Public ReadOnly Property DashPattern() As Single()
        Get
            Return mDashPattern
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return mstrName
        End Get
    End Property

End Class
