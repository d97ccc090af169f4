' Lists snap modes as separate power-of-two bits, so several modes combine into one value with Or
' and are tested with And.
Namespace Objects.Handlers.Snap

    Public Enum SnapTypes As Integer
        ' uses bit mask to determine active snap modes.
        None = 0
        Endpoint = 1
        Midpoint = 2
        Center = 4
        Node = 8
        Quadrant = 16
        Intersection = 32
        Perpendicular = 64
        Parallel = 128
        Angle = 256
        Tangent = 512
        Nearest = 1024
        ObjectExtension = 2048
        SnapPointExtension = 4096
        RadiusAroundSnapPoint = 8192
        ''' <summary>
        ''' Every bit except the sign bit is set, so All includes each mode above.
        ''' </summary>
        All = &H7FFFFFFF
    End Enum

End Namespace
