' Shows a dialog that places copies of a set of objects around a center point. It links three
' numeric fields (sweep angle, number of objects and offset angle), and the method combo box
' disables one of them so CalcValues can compute it from the other two. Each edit rebuilds a
' preview as overlay objects in the main class's shared overlay list, first subtracting the
' previous preview so copies never pile up. OK builds the array again with a grouping-copy
' callback and leaves it in ReturnObjects, and FormClosed always removes the preview.
Imports Geometry
Imports Buffer
Imports GH = GraphicsHandler
Imports MyCollections.MyCollections

<CLSCompliant(False)> _
Public Class frmRadialArray

    Private mMainClass As clsMain
    Private marlObjects As ArrayList
    Private mpntCenter As PointD
    ''' <summary>
    ''' Copies currently shown as the preview, or Nothing before the first preview and after
    ''' closing; kept so exactly these can be subtracted from the shared overlay list.
    ''' </summary>
    Private marlOverlayObjects As ArrayList = Nothing

    ''' <summary>
    ''' Set only by OK; stays Nothing when the dialog is cancelled.
    ''' </summary>
    Public ReturnObjects As ArrayList

    Private Enum Fields As Integer
        SweepAngle = 1
        NumberOfObjects = 2
        OffsetAngle = 4
    End Enum

    Public Sub New(ByVal MainClass As clsMain, ByVal Objects As ArrayList, ByVal Center As PointD)
        MyBase.New()

        Me.InitializeComponent()
        mMainClass = MainClass
        marlObjects = Objects
        mpntCenter = Center
    End Sub

    Private Sub frmRadialArray_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Forces a method on first load, which runs the combo handler and disables the sweep field
        ' by default.
        If cboMethod.SelectedIndex = -1 Then cboMethod.SelectedIndex = 0
        GeneratePreview()
    End Sub

    Private Sub ntbSweepAngle_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ntbSweepAngle.TextChanged
        ' The Focused check means only user typing recalculates; values that CalcValues writes
        ' into the disabled field cannot start another round.
        If Not Me.Visible Then Exit Sub
        If Not ntbSweepAngle.Focused Then Exit Sub
        SetOffsetAngleMinMax()
        CalcValues()
    End Sub

    Private Sub ntbNumObjects_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ntbNumObjects.TextChanged
        If Not Me.Visible Then Exit Sub
        If Not ntbNumObjects.Focused Then Exit Sub
        CalcValues()
    End Sub

    Private Sub ntbOffsetAngle_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ntbOffsetAngle.TextChanged
        If Not Me.Visible Then Exit Sub
        If Not ntbOffsetAngle.Focused Then Exit Sub
        CalcValues()
    End Sub

    ''' <summary>
    ''' Keeps the offset on the same side as the sweep: a sweep of -90 allows -90..0, and a sweep of
    ''' 120 allows 0..120. A computed sweep allows ±360.
    ''' </summary>
    Private Sub SetOffsetAngleMinMax()
        If Not ntbSweepAngle.Enabled Then
            ntbOffsetAngle.MinimumValue = -360
            ntbOffsetAngle.MaximumValue = 360
        Else
            If ntbSweepAngle.Value < 0 Then
                ntbOffsetAngle.MinimumValue = ntbSweepAngle.Value
                ntbOffsetAngle.MaximumValue = 0
            Else
                ntbOffsetAngle.MinimumValue = 0
                ntbOffsetAngle.MaximumValue = ntbSweepAngle.Value
            End If
        End If
    End Sub

    Private Sub CalcValues()
        If Not ntbSweepAngle.Enabled Then
            ' N copies span N-1 gaps, so 5 copies at 30 degrees give a sweep of 120.
            ntbSweepAngle.Value = (ntbNumObjects.Value - 1) * ntbOffsetAngle.Value
        ElseIf Not ntbNumObjects.Enabled Then
            If ntbOffsetAngle.Value = 0 Then
                ntbNumObjects.Value = 1
            Else
                ' Sweep 90 and offset 30 give floor(3)+1 = 4 copies, at 0, 30, 60 and 90. Sweep
                ' 360 and offset 45 give 8 with no +1, because a ninth copy would land on the
                ' first.
                ntbNumObjects.Value = Math.Abs( _
                    Math.Floor(ntbSweepAngle.Value / ntbOffsetAngle.Value) + _
                    CInt(IIf(Math.Abs(ntbSweepAngle.Value) = 360 AndAlso 360 Mod Math.Abs(ntbOffsetAngle.Value) = 0, 0, 1)) _
                )
            End If
        ElseIf Not ntbOffsetAngle.Enabled Then
            ' A single copy would divide by zero below, so the offset simply takes the whole
            ' sweep.
            If ntbNumObjects.Value = 1 Then
                ntbOffsetAngle.Value = ntbSweepAngle.Value
            Else
                ' A full circle divides by N (360 over 6 copies gives 60), while a partial sweep
                ' divides by N-1 (90 over 4 copies gives 30).
                ntbOffsetAngle.Value = _
                    ntbSweepAngle.Value / _
                    (ntbNumObjects.Value - CInt(IIf(Math.Abs(ntbSweepAngle.Value) = 360, 0, 1)))
            End If
        End If
        GeneratePreview()
    End Sub

    Private Sub GeneratePreview()
        ' The count is recomputed from sweep and offset with the same formula as CalcValues,
        ' whichever field is computed. A zero offset gives one copy.
        Dim intNumObjects As Integer = 1
        If ntbOffsetAngle.Value <> 0 Then
            intNumObjects = Math.Abs( _
                Math.Floor(ntbSweepAngle.Value / ntbOffsetAngle.Value) + _
                CInt(IIf(Math.Abs(ntbSweepAngle.Value) = 360 AndAlso 360 Mod Math.Abs(ntbOffsetAngle.Value) = 0, 0, 1)) _
            )
        End If
        If Not marlOverlayObjects Is Nothing Then
            ArrayListSubtract(mMainClass.OverlayObjects, marlOverlayObjects)
        End If
        ' Passes no copy callback, so the preview does not clone grouping.
        marlOverlayObjects = Functions.GenerateRadialArray(marlObjects, mpntCenter, intNumObjects, Geometry.Angle.D(ntbOffsetAngle.Value, False), chkRotate.Checked, Nothing)
        For Each obj As IObj In marlOverlayObjects
            obj.Info.Overlay = True
        Next
        ArrayListAdd(mMainClass.OverlayObjects, marlOverlayObjects)
        mMainClass.GraphicsHandler.Present()
    End Sub

    ''' <summary>
    ''' Index 0 computes the sweep, 1 the count and 2 the offset. Exactly that one field is
    ''' disabled.
    ''' </summary>
    Private Sub cboMethod_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMethod.SelectedIndexChanged
        ntbSweepAngle.Enabled = cboMethod.SelectedIndex <> 2
        ntbNumObjects.Enabled = cboMethod.SelectedIndex <> 1
        ntbOffsetAngle.Enabled = cboMethod.SelectedIndex <> 0
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Closing fires FormClosed, which removes the preview before the caller reads
        ' ReturnObjects.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Dim intNumObjects As Integer = 1
        If ntbOffsetAngle.Value <> 0 Then
            intNumObjects = Math.Abs( _
                    Math.Floor(ntbSweepAngle.Value / ntbOffsetAngle.Value) + _
                    CInt(IIf(Math.Abs(ntbSweepAngle.Value) = 360 AndAlso 360 Mod Math.Abs(ntbOffsetAngle.Value) = 0, 0, 1)) _
                )
        End If
        ' OnCopy is invoked with originals and their copies so group membership is cloned onto the
        ' result.
        ReturnObjects = Functions.GenerateRadialArray(marlObjects, mpntCenter, intNumObjects, Geometry.Angle.D(ntbOffsetAngle.Value, False), chkRotate.Checked, AddressOf OnCopy)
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
    Private Sub frmRadialArray_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        If Not marlOverlayObjects Is Nothing Then
            ArrayListSubtract(mMainClass.OverlayObjects, marlOverlayObjects)
            marlOverlayObjects = Nothing
            mMainClass.GraphicsHandler.Present()
        End If
    End Sub

    Private Sub cmdZoomFit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdZoomFit.Click
        ' The zoom radius is the distance from the center to the selection's box center plus half
        ' the box diagonal. For example, a 6 by 8 box whose center is 10 from the pivot gives 10 +
        ' 5 = 15, a circle that holds every copy.
        Dim rect As RectangleF = Functions.GetBoundingRectangle(marlObjects)
        Dim pnt As PointD = CType(rect.Location, PointD)
        pnt.X += rect.Width / 2
        pnt.Y += rect.Height / 2
        Dim len As Decimal = Functions.LineLen(mpntCenter, pnt)
        len += Functions.LineLen(CType(rect.Location, PointD), pnt)
        Dim circ As New Circle(mpntCenter, len)
        mMainClass.ZP.ZoomWindow(circ.BoundingRectangle, 10)
        mMainClass.RedrawGraphics()
    End Sub

    Private Sub chkRotate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRotate.CheckedChanged
        ' Skips changes made before the form is shown; the load handler draws the first preview.
        If Not Me.Visible Then Exit Sub
        GeneratePreview()
    End Sub

End Class
