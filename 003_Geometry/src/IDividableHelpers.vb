''' <summary>
''' Validates division arguments before a division point is computed, throwing ArgumentException
''' when Divisions is zero or negative, when DivisionPoint is negative or above Divisions + 1, or,
''' for a closed loop, when it equals Divisions + 1. For example, with Divisions = 4, points 0 to 5
''' pass for an open object and 0 to 4 for a closed loop.
''' </summary>
Module IDividableHelpers
    Friend Sub CheckForGetDivisionPointArgumentErrors(ByVal Divisions As Integer, ByVal DivisionPoint As Integer, Optional ByVal FormsClosedLoop As Boolean = False)
        If Divisions <= 0 Then Throw New ArgumentException("Divisions may not be smaller than or equal to zero")
        If DivisionPoint < 0 Then Throw New ArgumentException("DivisionPoint may not be smaller than zero")
        If FormsClosedLoop = True AndAlso DivisionPoint = Divisions + 1 Then Throw New ArgumentException("DivisionPoint may not be greater than Divisions for this object as it forms a closed loop")
        If DivisionPoint > Divisions + 1 Then Throw New ArgumentException("DivisionPoint may not be greater than Divisions + 1")
    End Sub
End Module
