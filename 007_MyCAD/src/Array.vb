''' <summary>
''' Typed lists that hold commands, their actuator entries and the options a command accepts, and
''' turn partial user input into one specific entry. ComArray groups commands by category.
''' ComActuatorArray picks the actuator that typed text starts. ComAvailableArray resolves an option
''' typed at a prompt, builds the option hint string, and shows the options as a context menu whose
''' picks come back as events.
''' </summary>
<CLSCompliant(False)> Public Class ComArray
    Inherits ArrayList

    Public ReadOnly Property Categories(Optional ByVal Sort As Boolean = True) As String()
        Get
            Dim arl As New ArrayList()
            For Each i As ICom In Me
                If Not arl.Contains(i.Category) Then arl.Add(i.Category)
            Next
            If Sort Then arl.Sort()
            Return arl.ToArray(GetType(String))
        End Get
    End Property

    Public ReadOnly Property CategoryItems(ByVal Category As String) As ICom()
        Get
            Dim arl As New ArrayList()
            For Each i As ICom In Me
                If i.Category = Category Then arl.Add(i)
            Next
            Return arl.ToArray(GetType(ICom))
        End Get
    End Property

    Public Sub New()
    End Sub
End Class

<CLSCompliant(False)> Public Class ComActuatorArray
    Inherits MyCollections.TypedArrayList(Of ComActuator)
    Public Sub New(ByVal ParamArray Items() As ComActuator)
        MyBase.AddRange(Items)
    End Sub
    Public Sub New()
        MyBase.new()
    End Sub

    Public Function FindMostRelevantActuator(ByVal Actuator As String) As ComActuator
        ' Sorts this list in place, so its order changes for later readers too;
        ' ComActuator.CompareTo orders by first letter ignoring case, then by ascending Priority,
        ' and throws on an empty Command.
        MyBase.Sort()
        For Each ca As ComActuator In Me
            ' The first sorted entry whose command starts with the input wins, ignoring case: with
            ' ClipboardPaste (23) and CPaste (26), typing c returns ClipboardPaste and typing cp
            ' returns CPaste.
            If LCase(ca.Command) Like LCase(Actuator) & "*" Then Return ca
        Next
        Return Nothing
    End Function
End Class

<CLSCompliant(False)> Public Class ComAvailableArray
    Inherits MyCollections.TypedArrayList(Of ComAvailable)
    Private WithEvents mcms As ContextMenuStrip
    Public Event ContextMenuStripItemSelect(ByVal Command As String)
    Public Event ContextMenuStripSelectedCancelItem()
    Public Function FindMostRelevantAvailableCommand(ByVal Command As String) As ComAvailable
        ' The first IsDefault entry in list order wins; with none, the result is Nothing.
        If Command = "" Then
            'If no command, find default item, if any
            For Each ca As ComAvailable In Me
                If ca.IsDefault Then Return ca
            Next
            Return Nothing
        Else
            ' Prefix matching runs over a sorted copy, so the list's own order, which the menu and
            ' option string use, is kept.
            Dim Sorted As ArrayList = CType(Me.Clone(), ArrayList)
            Sorted.Sort()
            For Each ca As ComAvailable In Me       'Exact match
                ' Input matches when, upper-cased, it equals the command's capital letters, so a
                ' command ByCenter is chosen by bc.
                If UCase(Command) = GetUCaseChars(ca.Command) Then Return ca
            Next
            For Each ca As ComAvailable In Sorted      'Find best match; a number is meant as typed
                ' Among several prefix matches, the one lowest in the copy's sort order wins.
                If Not IsNumeric(Command) AndAlso LCase(ca.Command) Like LCase(Command) & "*" Then Return ca
            Next
            Return Nothing
        End If
    End Function

    Private Function GetUCaseChars(ByVal Text As String) As String
        Dim i As Integer
        Dim res As String = ""
        For i = 0 To Text.Length - 1
            If Char.IsUpper(Text(i)) Then res += Text(i)
        Next
        Return res
    End Function
    Public Sub DisplayContextMenuStrip(ByVal Control As Control, ByVal Position As Point)
        ' The previous menu is disposed before being replaced, so only the latest menu raises
        ' ItemClicked.
        If mcms Is Nothing = False Then mcms.Dispose()
        mcms = New ContextMenuStrip()
        Dim tsi As ToolStripItem
        For Each ca As ComAvailable In Me
            tsi = mcms.Items.Add(ca.Name & IIf(ca.IsDefault, " (Default)", ""))
            tsi.Tag = ca.Command
        Next
        If mcms.Items.Count Then mcms.Items.Add(New ToolStripSeparator())
        tsi = mcms.Items.Add("Cancel")
        mcms.Show(Control, Position)
    End Sub
    Private Sub mcms_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles mcms.ItemClicked
        ' The Cancel item has no Tag, and a missing Tag compares equal to an empty string; an
        ' entry whose command is empty also raises the cancel event.
        If e.ClickedItem.Tag = "" Then
            'If cancel item selected
            RaiseEvent ContextMenuStripSelectedCancelItem()
        Else
            RaiseEvent ContextMenuStripItemSelect(e.ClickedItem.Tag)
        End If
    End Sub

    ''' <summary>
    ''' With included A and B and default B, this gives [A/B] &lt;B&gt;; if several entries are
    ''' default, the last one is shown.
    ''' </summary>
    Public Function GenerateAvailableCommandString() As String
        Dim ca As ComAvailable

        Dim str As String = ""
        Dim DefaultStr As String = ""

        For Each ca In Me
            If ca.IncludeInCommandStringOrOptions Then
                If str = "" Then str = "["
                If Len(str) > 1 Then str += "/"
                str += ca.Command
            End If
            If ca.IsDefault Then DefaultStr = " <" & ca.Command & ">"
        Next
        ' With no included entries only the trimmed <B> remains, and with neither kind the result
        ' is empty.
        If str <> "" Then str += "]" Else DefaultStr = Trim(DefaultStr)
        Return str & DefaultStr
    End Function
End Class
