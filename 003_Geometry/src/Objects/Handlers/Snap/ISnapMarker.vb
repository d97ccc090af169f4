' Declares a check that gathers snap marker points into a caller-supplied list for the given snap
' settings.
Namespace Objects.Handlers.Snap

    Interface ISnapMarker

        Sub CheckForSnapMarker(ByVal SnapTo As Handlers.Snap.SnapTo, ByVal MarkerPoints As MyCollections.TypedArrayList(Of PointD))
        ' returns snap marker points

    End Interface

End Namespace
