''' <summary>
''' PointObject has a single grip at index 0 and throws ArgumentException for any other index.
''' </summary>
Public Interface IGrippable
    ' Allows an object to be editable with grips.

    Default ReadOnly Property Grip(ByVal Index As Integer) As GripEditing.Grip
    ' returns the grip at Index.

    ReadOnly Property GripCount() As Integer
    ' returns grip count.

    Sub SetGripLocation(ByVal Index As Integer, ByVal Location As Objects.PointD, _
                        Optional ByVal Leniancy As Decimal = 0)
    ' sets the location of grip at Index to Location.

End Interface
