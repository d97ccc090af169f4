' Shows a dialog that builds an array of copies of the given objects from row and column counts,
' spacings and an angle, with a live preview on the main canvas. Each edit removes the previous
' preview from the main class's overlay list, generates a new set with
' Functions.GeneratePolarArray, flags it as overlay, adds it and redraws. OK generates the array
' again with a grouping-copy callback and stores it in ReturnObjects. Closing the form by any
' route removes the preview.
Imports Geometry
Imports MyCollections.MyCollections

<System.CLSCompliant(False)> _
Public Class frmPolarArray

#Region "Declarations"
    Private mMainClass As clsMain
    Private marlObjects As ArrayList
    ''' <summary>
    ''' Holds the preview objects currently in mMainClass.OverlayObjects, or Nothing when no preview
    ''' is shown.
    ''' </summary>
    Private marlOverlayObjects As ArrayList = Nothing
    ''' <summary>
    ''' Set only by OK, so it stays Nothing after Cancel or any other close.
    ''' </summary>
    Public ReturnObjects As ArrayList
#End Region

#Region "Constructor"
    Public Sub New(ByVal MainClass As clsMain, ByVal Objects As ArrayList)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        mMainClass = MainClass
        marlObjects = Objects
    End Sub
#End Region

#Region "Public Methods"
    Private Sub frmPolarArray_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GeneratePreview()
    End Sub

    Private Sub ntbRows_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ntbRows.TextChanged
        ' Text events can fire while the form is being built. The Load handler draws the first
        ' preview, so edits before the form is visible are ignored.
        If Not Me.Visible Then Exit Sub
        GeneratePreview()
    End Sub

    Private Sub ntbColumns_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ntbColumns.TextChanged
        If Not Me.Visible Then Exit Sub
        GeneratePreview()
    End Sub

    Private Sub ntbRowSpacing_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ntbRowSpacing.TextChanged
        If Not Me.Visible Then Exit Sub
        GeneratePreview()
    End Sub

    Private Sub ntbColumnSpacing_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ntbColumnSpacing.TextChanged
        If Not Me.Visible Then Exit Sub
        GeneratePreview()
    End Sub

    Private Sub ntbArrayAngle_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ntbArrayAngle.TextChanged
        If Not Me.Visible Then Exit Sub
        GeneratePreview()
    End Sub

    Private Sub optSpacingRowsColumns_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optSpacingRowsColumns.CheckedChanged
        If Not Me.Visible Then Exit Sub
        ' Switching options raises CheckedChanged on both buttons, so only the newly checked one
        ' regenerates. This avoids building the preview twice.
        If Not optSpacingRowsColumns.Checked Then Exit Sub
        GeneratePreview()
    End Sub

    Private Sub optSpacingObjects_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optSpacingObjects.CheckedChanged
        If Not Me.Visible Then Exit Sub
        If Not optSpacingObjects.Checked Then Exit Sub
        GeneratePreview()
    End Sub

    Private Sub GeneratePreview()
        ' The old preview must leave the overlay list before it is replaced, or it would stay
        ' drawn.
        If marlOverlayObjects IsNot Nothing Then ArrayListSubtract(mMainClass.OverlayObjects, marlOverlayObjects)
        ' No copy callback is passed, so preview copies do not get grouping cloned.
        marlOverlayObjects = Functions.GeneratePolarArray(marlObjects, CInt(ntbRows.Value), CInt(ntbColumns.Value), RowOffset, ColumnOffset, Angle.D(ntbArrayAngle.Value, False), Nothing)
        For Each Obj As IObj In marlOverlayObjects
            Obj.Info.Overlay = True
        Next
        ArrayListAdd(mMainClass.OverlayObjects, marlOverlayObjects)
        mMainClass.GraphicsHandler.Present()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        ' Builds fresh objects rather than reusing the overlay-flagged preview set. OnCopy clones
        ' the originals' grouping onto the copies.
        ReturnObjects = Functions.GeneratePolarArray(marlObjects, CInt(ntbRows.Value), CInt(ntbColumns.Value), RowOffset, ColumnOffset, Angle.D(ntbArrayAngle.Value, False), AddressOf OnCopy)
        Finish()
    End Sub

    Private Sub OnCopy(ByVal OriginalObjects As ArrayList, ByVal CopiedObjects As ArrayList)
        GroupHandler.GroupHandler.CloneGrouping(OriginalObjects, CopiedObjects, False)
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Finish()
    End Sub

    Private Sub Finish()
        Me.Close()
    End Sub

    ''' <summary>
    ''' OK, Cancel and any other close come here, so the preview never stays on the canvas.
    ''' </summary>
    Private Sub frmPolarArray_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' The guard and the reset to Nothing make a second close a no-op.
        If marlOverlayObjects IsNot Nothing Then
            ArrayListSubtract(mMainClass.OverlayObjects, marlOverlayObjects)
            marlOverlayObjects = Nothing
            mMainClass.GraphicsHandler.Present()
        End If
    End Sub

    Private Sub cmdZoomFit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdZoomFit.Click
        ' Works on a clone so that adding the originals does not grow the preview list itself.
        Dim alAllObjects As ArrayList = CType(marlOverlayObjects.Clone, ArrayList)
        ArrayListAdd(alAllObjects, marlObjects)
        Dim rect As RectangleF = Geometry.Functions.GetBoundingRectangle(alAllObjects)
        mMainClass.ZP.ZoomWindow(rect, 10D)
        mMainClass.RedrawGraphics()
    End Sub

    Private Function RowOffset() As Decimal
        Dim Offset As Decimal = ntbRowSpacing.Value
        ' In objects mode the entered value is a gap between copies, so the selection's bounding
        ' height is added. For example, spacing 5 and height 20 give an offset of 25. The sum
        ' passes through Single.
        If optSpacingObjects.Checked Then Offset = CDec(CSng(Offset) + Geometry.Functions.GetBoundingRectangle(marlObjects).Height)
        Return Offset
    End Function

    Private Function ColumnOffset() As Decimal
        Dim Offset As Decimal = ntbColumnSpacing.Value
        ' Same as RowOffset, but adds the bounding width.
        If optSpacingObjects.Checked Then Offset = CDec(CSng(Offset) + Geometry.Functions.GetBoundingRectangle(marlObjects).Width)
        Return Offset
    End Function
#End Region

End Class
