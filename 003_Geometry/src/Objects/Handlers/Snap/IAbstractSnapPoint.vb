Namespace Objects.Handlers.Snap

    ''' <summary>
    ''' Friend to this assembly. The vicinity test takes a Decimal proximity, while
    ''' CheckForAbstractSnap takes a Single.
    ''' </summary>
    Interface IAbstractSnapPoint

        ' provides support for cross-over snapping
        ' (a snap functionality that searches for intersection of any object and any abstract
        ' objects that are snappable).

        Function IsInVicinityOfAbstractSnapPoint(ByVal Point As PointD, _
                                                 ByVal Proximity As Decimal) _
         As Boolean

        ''' <summary>
        ''' Same parameters and behaviour as ISnappable.CheckForSnap, but applied to abstract snap
        ''' points.
        ''' </summary>
        Sub CheckForAbstractSnap(ByVal Point As PointD, ByVal Proximity As Single, _
                                 ByVal SnapTo As Handlers.Snap.SnapTo, _
                                 ByRef SnappedPoints As MyCollections.TypedArrayList(Of SnapPoint), _
                                 Optional ByVal ObjectUnderConstruction As Object = Nothing, _
                                 Optional ByVal Leniancy As Decimal = 0)
        ' checks for snap with given point.any snap candidates are returned in SnapPoints list.
        ' Proximity specifies the radius of snap from given point.SnapTo specifies what to snap to.
        ' ObjectUnderConstruction should be set to the object that is currently under construction.
        ' leniancy specifies the tolerance for comparing different decimal values.

    End Interface

End Namespace
