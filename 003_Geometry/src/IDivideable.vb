''' <summary>
''' Divisions is the number of parts and DivisionPoint selects one point among them.
''' </summary>
Public Interface IDivideable

    Function GetDivisionPoint(ByVal Divisions As Integer, _
                              ByVal DivisionPoint As Integer) _
     As Objects.PointD
    ' Returns point specified by division point "DivisionPoint" in divisions of "Divisions".

    Function FormsClosedLoop() As Boolean
    ' Indicates if this object can form a closed loop on its own or not.

End Interface
