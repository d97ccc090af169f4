''' <summary>
''' Gives the inherited list typed indexing, adding, inserting and array export for t; because these
''' members shadow rather than override, calls made through a base-typed reference still use the
''' untyped versions.
''' </summary>
Public Class TypedArrayList(Of t)
    Inherits TypeAwareArrayList

    Default Public Shadows Property Item(ByVal index As Integer) As t
        Get
            ' Items stored through a base-typed reference may not be t, and then this cast throws.
            Return CType(MyBase.Item(index), t)
        End Get
        Set(ByVal Value As t)
            MyBase.Item(index) = Value
        End Set
    End Property
    Public Shadows Function Add(ByVal value As t) As Integer
        Return MyBase.Add(value)
    End Function
    Public Shadows Sub Insert(ByVal index As Integer, ByVal value As t)
        MyBase.Insert(index, value)
    End Sub
    Public Overloads Function ToArray() As t()
        ' The base copy builds an array of element type t, so it fails if any element is not a t.
        Return CType(MyBase.ToArray(GetType(t)), t())
    End Function

End Class
