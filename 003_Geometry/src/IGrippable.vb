''' <summary>
''' PointObject has a single grip at index 0 and throws ArgumentException for any other index.
''' </summary>
Public Interface IGrippable
    ' Allows an object to be editable with grips.

    ' Grip property is wildcarded to implementing class.

    ReadOnly Property GripCount() As Integer
    ' returns grip count.

    Sub SetGripLocation(ByVal Index As Integer, ByVal Location As Objects.PointD, _
                        Optional ByVal Leniancy As Decimal = 0)
    ' sets the location of grip at Index to Location.

End Interface
