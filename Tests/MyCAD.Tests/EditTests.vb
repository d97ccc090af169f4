Imports MyCAD
Imports Geometry.Objects

''' <summary>
''' Most tests start from two horizontal lines at y 0 and y 50. The points 50,0 and 50,50 each pick
''' one of them.
''' </summary>
Public Class EditTests

    Private Shared Function TwoLines() As TestDrawing
        Dim d As New TestDrawing
        d.Type("line", "0,0", "100,0", "line", "0,50", "100,50")
        Return d
    End Function

    ''' <summary>
    ''' One step each way, then several at once as the Undo drop-down does it.
    ''' </summary>
    <Fact>
    Public Sub UndoAndRedoOneStepAndSeveral()
        Dim d As TestDrawing = TwoLines()

        ' One undo removes only the second line, so each line command is a separate step.
        d.Type("undo")
        Assert.Single(d.Lines())
        d.Type("redo")
        Assert.Equal(2, d.Lines().Count)

        ' The multiple forms return their report text instead of writing it to the output.
        Assert.Equal("Undid 2 actions.", ComUndo.UndoMultiple(d.Main, 2))
        Assert.Empty(d.Lines())
        Assert.Equal("Redid 2 actions.", ComRedo.RedoMultiple(d.Main, 2))
        Assert.Equal(2, d.Lines().Count)
    End Sub

    <Fact>
    Public Sub UndoOnTopOfARunningCommandLeavesItRunning()
        Dim d As TestDrawing = TwoLines()

        ' The apostrophe runs undo on top of the line command waiting at 0,0. Undo removes one
        ' existing line, and 20,20 then completes the pending line.
        d.Type("line", "0,0", "'undo")
        Assert.Single(d.Lines())
        d.Type("20,20")
        Assert.Equal(2, d.Lines().Count)
    End Sub

    <Fact>
    Public Sub CutThenPasteBringsTheObjectBack()
        Dim d As TestDrawing = TwoLines()

        ' The copy takes the line at y 0, and the cut takes the line at y 50. The paste brings
        ' back a line at y 50, so the clipboard holds the later cut.
        d.Type("ccopy", "50,0", "")
        Assert.Contains("1 objects copied to clipboard.", d.Output)
        d.Type("ccut", "50,50", "")
        Assert.Single(d.Lines())
        d.Type("cpaste")
        Assert.Equal(2, d.Lines().Count)
        Assert.Contains(d.Lines(), Function(l) l.Point1.Y = 50)
    End Sub

    <Fact>
    Public Sub GroupSelectsAsOneThenUngroupAndUndo()
        Dim d As TestDrawing = TwoLines()

        d.Type("group", "50,0", "50,50", "")
        Assert.Contains("Objects grouped.", d.Output)
        ' Picking one grouped line selects both of them.
        d.Type("so", "D", "50,0", "")
        Assert.Equal(2, d.Main.SelectedObjects.Count)

        d.Type("ungroup", "50,0", "")
        Assert.Contains("Objects ungrouped.", d.Output)
        Assert.All(d.Lines(), Sub(l) Assert.Null(l.Group))
        d.Type("undo")
        ' Undo restores the grouping that was removed.
        Assert.All(d.Lines(), Sub(l) Assert.NotNull(l.Group))
    End Sub

    <Fact>
    Public Sub GroupNeedsAtLeastOneObject()
        Dim d As TestDrawing = TwoLines()

        d.Type("group", "")
        ' An empty selection is refused with this message, and no group is made.
        Assert.Contains("At least 1 objects required.", d.Output)
    End Sub

    <Fact>
    Public Sub UngroupRefusesASelectionSpanningTwoGroups()
        Dim d As TestDrawing = TwoLines()
        d.Type("line", "0,100", "100,100", "line", "0,150", "100,150")
        ' The lines at y 0 and y 50 form one group, and the lines at y 100 and y 150 form another.
        d.Type("group", "50,0", "50,50", "", "group", "D", "50,100", "50,150", "")

        d.Type("ungroup", "D", "50,0", "50,100", "")
        Assert.Contains("Selected objects do not all belong to the same group.", d.Output)
        ' After the refusal, every line still belongs to its group.
        Assert.All(d.Lines(), Sub(l) Assert.NotNull(l.Group))
    End Sub

    <Fact>
    Public Sub UngroupAllClearsNestedGroupsAndUndoRestoresThem()
        Dim d As TestDrawing = TwoLines()
        d.Type("line", "0,100", "100,100")
        ' The second pick at 50,0 takes the whole first group. That group is grouped again with
        ' the third line, nesting it.
        d.Type("group", "50,0", "50,50", "", "group", "50,0", "50,100", "")

        d.Type("uga", "50,0", "")
        Assert.All(d.Lines(), Sub(l) Assert.Null(l.Group))
        d.Type("undo", "so", "D", "50,100", "")
        ' After undo, picking the third line selects all three, so the nested grouping is back.
        Assert.Equal(3, d.Main.SelectedObjects.Count)
    End Sub

    <Fact>
    Public Sub SelectByPointWindowCrossingAllAndDeselect()
        Dim d As TestDrawing = TwoLines()

        d.Type("so", "50,0")
        Assert.Single(d.Main.SelectedObjects)
        ' The box from -10,-10 to 110,10 covers only the lower line, which is already selected, so
        ' the selection is unchanged.
        d.Type("D", "-10,-10", "110,10")
        Assert.Same(d.Lines()(0), Assert.Single(d.Main.SelectedObjects))
        ' This box spans x 50 to 60 and encloses neither line, yet both end up selected.
        d.Type("D", "60,60", "50,-10")
        Assert.Equal(2, d.Main.SelectedObjects.Count)
        ' A selects all, and the empty entry ends the selection.
        d.Type("D", "A", "")
        Assert.Equal(2, d.Main.SelectedObjects.Count)
    End Sub

    <Fact>
    Public Sub AdvancedSelectionFiltersByType()
        Dim d As TestDrawing = TwoLines()
        d.Type("circle", "0,0", "5.0")
        d.Type("so", "V")
        ' V opens the object selector form. Single fails unless exactly one such form is open.
        Dim f As frmObjectSelector = Application.OpenForms.OfType(Of frmObjectSelector)().Single()

        CType(f.Controls.Find("chkLine", True)(0), CheckBox).Checked = False
        ' With lines unchecked, select all takes only the circle, and the empty entry then ends
        ' the selection.
        CType(f.Controls.Find("cmdSelectAll", True)(0), Button).PerformClick()
        d.Type("")

        Assert.IsType(Of ObjCircle)(Assert.Single(d.Main.SelectedObjects))
    End Sub

    <Fact>
    Public Sub EraseThenUndo()
        Dim d As TestDrawing = TwoLines()

        d.Type("erase", "50,0", "")
        Assert.Single(d.Lines())
        d.Type("undo")
        Assert.Equal(2, d.Lines().Count)
    End Sub

    ''' <summary>
    ''' Esc on the quick-select that a click on empty canvas starts must not leave the next selector skipping its command.
    ''' </summary>
    <Fact>
    Public Sub EraseAfterAnEscapedQuickSelect()
        Dim d As TestDrawing = TwoLines()

        d.Main.MouseDown(d.Canvas, New MouseEventArgs(MouseButtons.Left, 1, 390, 10, 0))
        d.Main.ComCancel()
        ' The erase selector must take the pick at 50,0 and erase that line.
        d.Type("erase", "50,0", "")
        Assert.Single(d.Lines())
        Assert.Contains("1 objects erased.", d.Output)
    End Sub

    ''' <summary>
    ''' The property grid writes through the wrapper's property descriptor; the change must be undoable.
    ''' </summary>
    <Fact>
    Public Sub PropertyGridEditIsUndoable()
        Dim d As TestDrawing = TwoLines()
        Dim l As ObjLine = d.Lines()(0)
        ' The wrapper factory is found by reflection on clsMain's assembly. Invoke with Nothing
        ' calls it as a shared method.
        Dim wrapper As Object = GetType(clsMain).Assembly.GetType("MyCAD.PWCommon").GetMethod("CreatePropertyWrapper").Invoke(Nothing, {l})

        ' The value is set through the type descriptor, the same path a property grid uses.
        ComponentModel.TypeDescriptor.GetProperties(wrapper)("Point1").SetValue(wrapper, New PointD(5, 5))
        Assert.Equal(New PointD(5, 5), l.Point1)
        d.Type("undo")
        Assert.Equal(New PointD(0, 0), l.Point1)
    End Sub
End Class
