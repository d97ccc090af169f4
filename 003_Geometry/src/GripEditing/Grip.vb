' Each grip stands for one handle of an IGrippable owner, found by its index. Relocate moves that
' handle through the owner and returns a GripUndoRedo holding the old and new positions so the
' move can be reversed. NearestPointTo lets grips be hit-tested like other geometry objects.
Imports Geometry.Objects

Namespace GripEditing
<CLSCompliant(False)> _
Public Class Grip
    Implements INearestPointTo

    Public Location As PointD
    Public Owner As IGrippable
    Public Index As Integer
    Public Type As GripTypes

    Public Sub New(ByVal nOwner As IGrippable, ByVal nIndex As Integer, ByVal nLocation As PointD, Optional ByVal nType As GripTypes = GripTypes.Deformation)
        Owner = nOwner
        Index = nIndex
        Location = nLocation
        Type = nType
    End Sub

	Public Overridable Overloads Function Relocate(ByVal NewPosition As PointD, Optional ByVal Leniancy As Decimal = Nothing) As GripUndoRedo
		Dim undoredo As New GripUndoRedo
		undoredo.Owner = Owner
		undoredo.Index = Index
		' This is read from the owner before SetGripLocation runs, so it keeps the position from
		' before the move. Relocate never updates this grip's own Location field.
		undoredo.OldValue = Owner(Index).Location
		undoredo.NewValue = NewPosition
        Owner.SetGripLocation(Index, NewPosition, Leniancy)
        Return undoredo
    End Function

    Public Function NearestPointTo(ByVal Point As PointD) As PointD Implements INearestPointTo.NearestPointTo
        Return Location.NearestPointTo(Point)
    End Function
End Class

<CLSCompliant(False)> _
Public Class GripUndoRedo
    Public Owner As IGrippable
    Public Index As Integer
    Public OldValue As PointD
    Public NewValue As PointD
End Class
End Namespace
