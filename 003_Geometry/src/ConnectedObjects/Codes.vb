Namespace ConnectedObjects

    ''' <summary>
    ''' Backed by Byte and starting at 1, so a default value of 0 matches no member.
    ''' </summary>
    Public Enum ConnectionPointTypes As Byte
        ' Specifies the connection point's type.
        ' Pattern: see object points list. start of string is connection point type of that point.

        StartPoint = 1 ' "SP"
        EndPoint = 2 ' "EP"

    End Enum

End Namespace

Namespace GripEditing

    ''' <summary>
    ''' Backed by Byte and starting at 1, so a default value of 0 matches no member.
    ''' </summary>
    Public Enum GripTypes As Byte
        ' Specifies the type of a grip.

        Deformation = 1
        Move = 2

    End Enum

End Namespace

Namespace ImportExport.DXF

    ''' <summary>
    ''' Coordinate n uses X at 9 + n, Y at 19 + n and Z at 29 + n. Z stops at Z8 because 38 is
    ''' Elevation.
    ''' </summary>
    Public Enum DXFCommonGroupCodes As Integer
        EntityType = 0
        Name = 2
        LineType = 6
        TextStyle = 7
        LayerName = 8
        VariableNameIdentifier = 9
        X1 = 10
        X2 = 11
        X3 = 12
        X4 = 13
        X5 = 14
        X6 = 15
        X7 = 16
        X8 = 17
        X9 = 18
        Y1 = 20
        Y2 = 21
        Y3 = 22
        Y4 = 23
        Y5 = 24
        Y6 = 25
        Y7 = 26
        Y8 = 27
        Y9 = 28
        Z1 = 30
        Z2 = 31
        Z3 = 32
        Z4 = 33
        Z5 = 34
        Z6 = 35
        Z7 = 36
        Z8 = 37
        Elevation = 38
        Thickness = 39
        Angle1 = 50
        Angle2 = 51
        Angle3 = 52
        Angle4 = 53
        Angle5 = 54
        Angle6 = 55
        Angle7 = 56
        Angle8 = 57
        Angle9 = 58
        Visibility = 60
        Color = 62
    End Enum

End Namespace

Namespace Objects.Handlers.Snap

    ''' <summary>
    ''' Several names repeat names in SnapTypes with different values. SnapTypes.Parallel is the bit
    ''' 128, while this Parallel is 1, so the two enums cannot be cast into each other.
    ''' </summary>
    Public Enum RelativeObjectTypes As Byte
        ' Specifies the relative object's type.
        ' Pattern: both "Object" string and "SnapPoint" string are the acronym of the object type.
        ' and the parent type object's type + "Object" or "SnapPoint" string is the return value.

        Parallel = 1        ' "PO"
        ObjectExtension = 2 ' "OEO"
        SnapPointExtension = 3 ' "OESP"
        RadiusAroundSnapPoint = 4 ' "RASP"
        Tangent = 5         ' "TO"
        InfiniteLine = 6
        Perpendicular = 7
        Perpendicular_Point = 8
        Intersect = 9
        SelectedObject = 10
        Points = 16         ' snap to the guide's points; flag, combined with Lines
        Lines = 32          ' snap to the guide itself; flag, combined with Points
        Custom = 99         ' "CO"

    End Enum

End Namespace
