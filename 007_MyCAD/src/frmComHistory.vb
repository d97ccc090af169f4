Public Class frmComHistory

    ''' <summary>
    ''' Items are copied into this form's own list, so removals here leave the caller's list
    ''' unchanged.
    ''' </summary>
    Public Sub New(ByVal ListItems As ListBox.ObjectCollection)
        Me.InitializeComponent()

        '.Fill listbox
        lst.Items.Clear()
        For iIndex As Integer = 0 To ListItems.Count - 1
            lst.Items.Add(ListItems(iIndex))
        Next iIndex
    End Sub

    Private Sub cmdRemoveOS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveOS.Click
        'Removes all duplicate 'select objects' entries
        Dim alRemoveList As New ArrayList
        'The previous object was select objects
        Dim bolIsOS As Boolean = False
        'The an empty entry has been found
        Dim bolIsSpace As Boolean = True

        ' A "Select objects." entry right after a blank, or at the top, starts a block that is
        ' marked up to and including the next blank. Example: "", "Select objects.", "3 found",
        ' "", "Line" marks indices 1 to 3.
        For sIndex As Integer = 0 To lst.Items.Count - 1
            'If there is a select objects mark for deletion
            If (lst.Items(sIndex) = "Select objects.") AndAlso bolIsSpace Then
                bolIsSpace = False
                bolIsOS = True
            ElseIf lst.Items(sIndex) = "" Then
                bolIsSpace = True
                'If there is an OS on the item before, mark it for deletion
                If bolIsOS Then alRemoveList.Add(sIndex)
                bolIsOS = False
            Else
                bolIsSpace = False
            End If
            'If there is an OS on the item before the space, mark it for deletion
            If bolIsOS Then alRemoveList.Add(sIndex)
        Next sIndex
        '
        For sIndex As Integer = alRemoveList.Count - 1 To 0 Step -1
            ' Removing from the end keeps the earlier marked indices valid.
            lst.Items.RemoveAt(CInt(alRemoveList(sIndex)))
        Next sIndex
    End Sub
End Class
