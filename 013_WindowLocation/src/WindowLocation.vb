Imports System.Drawing
Imports System.Windows.Forms

Public Module WindowLocation
    ' Save a form's size and location in the registry.
    Public Sub SaveLocation(ByVal Form As System.Windows.Forms.Form)
        ' Get the form's location.
        Dim form_values As String

        ' A minimized form leaves any earlier entry untouched.
        If Form.WindowState = FormWindowState.Minimized Then Exit Sub

        If Form.WindowState = FormWindowState.Maximized Then
            ' Don't record minimized or maximized size and position.
            form_values = GetSetting(Application.ProductName, "FormLocations", Form.Name, "")
            ' With no earlier entry, the maximized bounds are stored as the only bounds available.
            If form_values = "" Then
                form_values = Form.Left & " " & Form.Top &
                    " " & Form.Width & " " & Form.Height & " " & Form.WindowState
            Else
                ' Update the WindowState portion of form_values.
                Dim pieces As Object = Split(form_values, " ")
                ' Only the state field changes, so the stored normal bounds survive and the form
                ' un-maximizes to its last normal size. Example: "100 50 800 600 0" becomes "100
                ' 50 800 600 2".
                pieces(4) = Form.WindowState
                form_values = Join(pieces)
            End If
        Else
            ' Save the normal size and position.
            form_values = Form.Left & " " & Form.Top &
                " " & Form.Width & " " & Form.Height & " " & Form.WindowState
        End If

        ' The entry is keyed by Form.Name, so forms with the same Name share one entry.
        SaveSetting(Application.ProductName,
            "FormLocations", Form.Name, form_values)
    End Sub

    ' Get a form's size and location from the registry.
    Public Sub GetLocation(
                ByVal Form As System.Windows.Forms.Form,
                Optional ByVal MakeSureOnScreen As Boolean = False)
        ' Get the form's location.
        Dim form_values As String =
            GetSetting(Application.ProductName, "FormLocations", Form.Name, "")
        ' See if the values were defined.
        If form_values <> "" Then
            ' The entry must hold five space-separated integers; otherwise CInt or pieces(4)
            ' throws.
            Dim pieces As Object = Split(form_values, " ")
            Form.Left = CInt(pieces(0))
            Form.Top = CInt(pieces(1))
            Form.Width = CInt(pieces(2))
            Form.Height = CInt(pieces(3))
            Form.WindowState = CType(pieces(4), FormWindowState)

            ' Make sure the window is on the screen.
            If MakeSureOnScreen Then
                Dim form_on_screen As Boolean = False

                Dim scr As Screen
                For Each scr In Screen.AllScreens
                    ' A form counts as visible if its top-left or top-right corner lies in some
                    ' working area.
                    If scr.WorkingArea.Contains(Form.Location) OrElse
                       scr.WorkingArea.Contains(
                        New Point(Form.Location.X + Form.Width, Form.Location.Y)) Then
                        form_on_screen = True
                    End If
                Next scr
                If Not form_on_screen Then
                    Form.Location = New Point(0, 0)
                End If
            End If
        End If
    End Sub

End Module
