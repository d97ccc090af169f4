''' <summary>
''' Calibrates a zoom scale: the form draws a centred line of at most 20 cm and takes a number from
''' the user, and CalibrationValue becomes the line's pixel length divided by that number. The
''' caller must set CalibrationValue before Load, which shows length divided by it as the starting
''' value.
''' </summary>
Public Class frmCalibrateZoomPercent

    Public CalibrationValue As Double

    Private Sub frmCalibrateZoomPercent_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        With Me
            .Width = Screen.PrimaryScreen.Bounds.Width
            .Left = 0
        End With
        ' For example, a 600 px line and a CalibrationValue of 30 show 20.
        txtValue.Text = Math.Round(CalibrationLineLen() / CalibrationValue, 2)
        txtValue.SelectAll()
        lblPrompt.Text = Replace(lblPrompt.Text, "<number>", txtValue.Text)

    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Zero is rejected because the entry is the divisor below.
        If Not IsNumeric(txtValue.Text) OrElse CDbl(txtValue.Text) = 0 Then
            MsgBox("Please enter a numerical value.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, Me.Text)
            Exit Sub
        End If
        CalibrationValue = CalibrationLineLen() / CDbl(txtValue.Text)
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub picCanvas_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picCanvas.Paint

        Using linePen As New Pen(Color.Navy, 2)
            e.Graphics.DrawLine(linePen, CalibrationLinePadding(), 15, picCanvas.Width - CalibrationLinePadding(), 15)
        End Using

    End Sub

    Private Function CalibrationLineLen() As Single

        Dim cLen As Single = picCanvas.Width - 20
        Using g As Graphics = Me.CreateGraphics
            ' 20 / 2.54 is the inches in 20 cm, so at 96 DPI the cap is about 755.9 px.
            If cLen > g.DpiX * (20 / 2.54) Then cLen = g.DpiX * (20 / 2.54)
        End Using
        Return cLen

    End Function

    Private Function CalibrationLinePadding() As Single

        ' Half the leftover width goes on each side; a 1000 px box with a 755.9 px line gives
        ' about 122 px.
        Return (picCanvas.Width - CalibrationLineLen()) / 2

    End Function

End Class
