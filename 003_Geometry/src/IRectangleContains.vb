Imports System.Drawing

''' <summary>
''' RectangleF uses Single, so implementations compare Decimal geometry after a conversion to
''' Single.
''' </summary>
Public Interface IRectangleContains

    Function RectangleContains(ByVal Rectangle As RectangleF, _
                               Optional ByVal ReturnTrueEvenIfOnlyContainsPart As Boolean = False, _
                               Optional ByVal Leniancy As Decimal = 0D) _
     As Boolean
    ' checks if given rectangle contains this object.
    ' if ReturnTrueEvenIfOnlyContainsPart is true then this function will return true if an
    ' object only partially lies within the given rectangle.
    ' if leniancy is greater or less than zero then sides of rectangle will extend or reduce by it.

End Interface
