Public Module General

    'Functions to determine whether an object inherits or is of a certain
    'qtype or types.
    Public Function IsOrInheritsType(ByVal ObjectToCheck As Object, ByVal Type As Type) As Boolean
        Dim CheckType As Type = ObjectToCheck.GetType
        ' The walk stops before Object and follows only base classes, so asking for Object or an
        ' interface always returns False.
        Do Until CheckType Is GetType(Object) OrElse CheckType Is Nothing
            If CheckType Is Type Then
                Return True
            Else
                CheckType = CheckType.BaseType
            End If
        Loop
        Return False
    End Function

    Public Function IsOrInheritsType(ByVal ObjectToCheck As Object, ByVal Types() As Type) As Boolean
        Dim CheckType As Type
        ' An empty array returns False.
        For I As Integer = 0 To UBound(Types)
            ' Restart from the object's own type for each entry, since the inner loop leaves
            ' CheckType at the end of the chain.
            CheckType = ObjectToCheck.GetType
            Do Until CheckType Is GetType(Object) OrElse CheckType Is Nothing
                If CheckType Is Types(I) Then
                    Return True
                Else
                    CheckType = CheckType.BaseType
                End If
            Loop
        Next I
        Return False
    End Function

    Public Function IsOrInheritsType(ByVal TypeToCheck As Type, ByVal DesiredType As Type) As Boolean
        Dim CheckType As Type = TypeToCheck
        ' A Nothing TypeToCheck returns False.
        Do Until CheckType Is GetType(Object) OrElse CheckType Is Nothing
            If CheckType Is DesiredType Then
                Return True
            Else
                CheckType = CheckType.BaseType
            End If
        Loop
        Return False
    End Function

    'Checks whether the object can be serialised in run time.
    'This fixes the problem where the runtime serialiser would throw an 
    'uncaught exception.
    'This code will allow the serialising call to throw an exceptio, which
    'can be caught.
    Public Function TrySerialize(ByVal Data As Object) As Boolean
        Dim Success As Boolean = True
        Dim Serialise As New IO.MemoryStream()
        Dim S As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter

        Try
            S.Serialize(Serialise, Data)
        Catch e As Exception
            ' Any exception from the formatter counts as not serializable; the written bytes are
            ' thrown away.
            Success = False
        Finally
            Serialise.Close()
        End Try
        Return Success
    End Function
End Module
