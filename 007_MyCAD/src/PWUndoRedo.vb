''' <summary>
''' Records single property changes on drawing objects as undo/redo items and replays them.
''' AddUndoRedo packs the changed object, the property name, the old value and the new value into a
''' four-slot array. It adds that array to the main class's undo/redo list, with itself as the
''' handler. Undo and Redo unpack the array and pass slot 2 or slot 3 to DoUndoRedo. DoUndoRedo
''' picks one setter by property name and object type.
''' </summary>
<CLSCompliant(False)> Public Class PWUndoRedo
    Implements UndoRedo.IUndoRedo

    Public Sub AddUndoRedo(ByVal ChangedObject As Object, ByVal ChangedProperty As String, ByVal OldValue As Object, ByVal NewValue As Object, ByVal Description As String)
        Dim Data(3) As Object
        Data(0) = ChangedObject 'not deep-copied!
        Data(1) = ChangedProperty
        Data(2) = OldValue 'not deep-copied!
        Data(3) = NewValue 'not deep-copied!
        ' The main class is reached through the object's ObjInfo, taken either from an IObj or
        ' from an ObjInfo passed directly.
        Dim Info As ObjInfo = Nothing
        If TypeOf ChangedObject Is IObj Then
            Info = DirectCast(ChangedObject, IObj).Info
        ElseIf TypeOf ChangedObject Is ObjInfo Then
            Info = DirectCast(ChangedObject, ObjInfo)
        End If
        Info.MainClass.UndoRedo.Add(New UndoRedo.UndoRedoItem(Description, Data, Me))
    End Sub
    Public Sub Redo(ByVal Item As UndoRedo.UndoRedoItem) Implements UndoRedo.IUndoRedo.Redo
        Dim Data(3) As Object
        ' Relies on the slot layout from AddUndoRedo: slot 0 is the object, slot 1 the property
        ' name and slot 3 the new value.
        Data = Item.Data
        DoUndoRedo(Data(0), CStr(Data(1)), Data(3))
    End Sub
    Public Sub Undo(ByVal Item As UndoRedo.UndoRedoItem) Implements UndoRedo.IUndoRedo.Undo
        Dim Data(3) As Object
        Data = Item.Data
        ' Same layout, but slot 2, the old value, is applied.
        DoUndoRedo(Data(0), CStr(Data(1)), Data(2))
    End Sub
    ''' <summary>
    ''' Style properties are matched by name alone and applied through an ObjInfo cast, so for these
    ''' ChangedObject must be the ObjInfo itself. Geometry properties are routed by the object's
    ''' type.
    ''' </summary>
    Private Sub DoUndoRedo(ByVal ChangedObject As Object, ByVal ChangedProperty As String, ByVal Value As Object)
        If ChangedProperty = "Color" Then
            DirectCast(ChangedObject, ObjInfo).Color = CType(Value, System.Drawing.Color)
        ElseIf ChangedProperty = "LineWidth" Then
            DirectCast(ChangedObject, ObjInfo).DrawWidth = CSng(Value)
        ElseIf ChangedProperty = "DashPattern" Then
            DirectCast(ChangedObject, ObjInfo).DashPattern = DirectCast(Value, Single())
        ElseIf ChangedProperty = "ScaleLineWidth" Then
            DirectCast(ChangedObject, ObjInfo).ScaleDrawWidth = CBool(Value)
        ElseIf ChangedProperty = "ScaleLineStyle" Then
            DirectCast(ChangedObject, ObjInfo).ScaleLineStyle = CBool(Value)
        ElseIf TypeOf ChangedObject Is Geometry.Objects.Line Then
            DoLine(CType(ChangedObject, Geometry.Objects.Line), ChangedProperty, Value)
        ElseIf TypeOf ChangedObject Is Geometry.Objects.PointObject Then
            DoPoint(CType(ChangedObject, Geometry.Objects.PointObject), ChangedProperty, Value)
        ElseIf TypeOf ChangedObject Is Geometry.Objects.CircleArcBase Then
            If ChangedProperty = "Center" OrElse _
            ChangedProperty = "Radius" Then
                DoCircle(CType(ChangedObject, Geometry.Objects.CircleArcBase), ChangedProperty, Value)
            ElseIf TypeOf ChangedObject Is Geometry.Objects.Arc Then
                DoArc(DirectCast(ChangedObject, Geometry.Objects.Arc), ChangedProperty, Value)
            End If
        End If
    End Sub

    Private Sub DoLine(ByVal Obj As Geometry.Objects.Line, ByVal ChangedProperty As String, ByVal Value As Object)
        ' Property names other than Point1 and Point2 change nothing.
        If ChangedProperty = "Point1" Then
            Obj.Point1 = CType(Value, Geometry.Objects.PointD)
        ElseIf ChangedProperty = "Point2" Then
            Obj.Point2 = CType(Value, Geometry.Objects.PointD)
        End If
    End Sub
    Private Sub DoPoint(ByVal Obj As Geometry.Objects.PointObject, ByVal ChangedProperty As String, ByVal Value As Object)
        If ChangedProperty = "Location" Then
            Obj.Location = CType(Value, Geometry.Objects.PointD)
        End If
    End Sub
    Private Sub DoCircle(ByVal Obj As Geometry.Objects.CircleArcBase, ByVal ChangedProperty As String, ByVal Value As Object)
        If ChangedProperty = "Center" Then
            Obj.Center = CType(Value, Geometry.Objects.PointD)
        ElseIf ChangedProperty = "Radius" Then
            ' Radius is set through CDec, so the recorded value must convert to Decimal.
            Obj.Radius = CDec(Value)
        End If
    End Sub
    Private Sub DoArc(ByVal Obj As Geometry.Objects.Arc, ByVal ChangedProperty As String, ByVal Value As Object)
        If ChangedProperty = "StartAngle" Then
            Obj.StartAngle = CType(Value, Geometry.Angle)
        ElseIf ChangedProperty = "EndAngle" Then
            Obj.EndAngle = CType(Value, Geometry.Angle)
        End If
    End Sub
End Class
