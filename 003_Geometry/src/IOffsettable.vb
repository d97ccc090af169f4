Public Interface IOffsettable

    Sub Offset(ByVal SignedDistance As Decimal)
    ' offsets this object by the given distance.

End Interface
