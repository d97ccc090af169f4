Namespace Objects.Handlers.Snap

    ''' <summary>
    ''' Declared without an access modifier, so it is Friend and visible only inside this assembly.
    ''' PointObject appends to SnappedPoints rather than replacing it.
    ''' </summary>
    Interface ISnappable

        ' Provides snapping ability for an object.

        Sub CheckForSnap(ByVal Point As PointD, ByVal Proximity As Single, _
                         ByVal SnapTo As Handlers.Snap.SnapTo, _
                         ByRef SnappedPoints As MyCollections.TypedArrayList(Of SnapPoint), _
                         Optional ByVal ObjectUnderConstruction As Object = Nothing, _
                         Optional ByVal Leniancy As Decimal = 0)
        ' checks for snap with given point. any snap candidates are returned in SnapPoints list.
        ' Proximity specifies the radius of snap from given point. SnapTo specifies what to snap to.
        ' ObjectUnderConstruction should be set to the object that is currently under construction.
        ' leniancy specifies the tolerance for comparing different decimal values.

    End Interface

End Namespace
