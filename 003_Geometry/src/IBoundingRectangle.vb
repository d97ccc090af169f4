''' <summary>
''' RectangleF stores Single, so Decimal coordinates lose precision beyond about 7 significant
''' digits.
''' </summary>
Public Interface IBoundingRectangle
    ' Provides bounding rectangle features for an object.

    ReadOnly Property BoundingRectangle() As System.Drawing.RectangleF
    ' Returns bounding rectangle of this object.

End Interface
