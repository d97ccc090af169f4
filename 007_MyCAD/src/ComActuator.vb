''' <summary>
''' Pairs an actuator command text with a priority and defines the order ComActuatorArray sorts by
''' before prefix matching: first letter ignoring case, then ascending Priority.
''' </summary>
Public Class ComActuator
    Implements IComparable
    Public Command As String
    Public Priority As Integer = 0

    ''' <summary>
    ''' The input a command starts with; it serves as the actuator's priority.
    ''' </summary>
    Public Enum enmInputType
        None
        Point
        PointOrConstructor
    End Enum

    Public Sub New(ByVal nCommand As String, Optional ByVal nPriority As Integer = 0)
        Command = nCommand
        Priority = nPriority
    End Sub
    Public Sub New()
    End Sub
    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        If TypeOf obj Is ComActuator Then
            ' Both sides need a first character, so empty text on either side throws.
            If Command = "" Or CType(obj, ComActuator).Command = "" Then Throw New Exception("'Command' property of ComActuator should not be zero-length")
            ' Only the first letter is compared, so Copy and Circle tie here and fall back to
            ' Priority, where the lower number sorts first.
            Dim res As Integer = Char.ToLower(Command(0)).CompareTo(Char.ToLower(CType(obj, ComActuator).Command(0)))
            If res = 0 Then
                Return Priority.CompareTo(CType(obj, ComActuator).Priority)
            Else
                Return res
            End If
        Else
            Throw New ArgumentException("Object is not a ComActuator")
        End If

    End Function
End Class
