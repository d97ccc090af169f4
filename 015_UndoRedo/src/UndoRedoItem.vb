''' <summary>
''' One entry of the undo/redo history: a description to show, the data the owner needs to undo
''' or redo it, and the owner itself as Tag.
''' </summary>
Public Class UndoRedoItem

    Private mstrDescription As String
    Private mData As Object
    Private mTag As Object

    Public Sub New(ByVal Description As String, ByVal Data As Object, ByVal Owner As Object)
        mstrDescription = Description
        mData = Data
        mTag = Owner
    End Sub

    Public ReadOnly Property Description() As String
        Get
            Return mstrDescription
        End Get
    End Property

    Public ReadOnly Property Data() As Object
        Get
            Return mData
        End Get
    End Property

    Public ReadOnly Property Tag() As Object
        Get
            Return mTag
        End Get
    End Property

End Class
