''' <summary>
''' Describes one option a command accepts at its prompt: the text that selects it, the label shown
''' in the menu, whether it is the default, and whether it appears in the option string. Instances
''' sort by their Command text.
''' </summary>
Public Class ComAvailable
  Implements IComparable
  Public Command As String
  Public Name As String
  Public IsDefault As Boolean = False
  Public IncludeInCommandStringOrOptions As Boolean = True

  Public Sub New()
  End Sub
  Public Sub New(ByVal nCommand As String, ByVal nName As String, Optional ByVal nIsDefault As Boolean = False, Optional ByVal nIncludeInCommandStringOrOptions As Boolean = True)
    Command = nCommand
    Name = nName
    IsDefault = nIsDefault
    IncludeInCommandStringOrOptions = nIncludeInCommandStringOrOptions
  End Sub

  Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
    If TypeOf obj Is ComAvailable Then
      Return Command.CompareTo(CType(obj, ComAvailable).Command)
    Else
      Throw New ArgumentException("Object is not a ComAvailable")
    End If
  End Function
End Class
