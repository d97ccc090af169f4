''' <summary>
''' Lets the user show and hide the tool strips of a ToolStripContainer from a menu, and keeps their
''' layout and button states between runs. Each constructor takes either a classic Menu or a
''' ToolStripMenuItem and builds one checked item per strip in that host, starting at HostIndex. A
''' right-click menu on the container's four panels borrows the same items. Before the items are
''' built, GetSettings restores each strip's panel, position, size and visibility, and a hidden
''' strip's Tag gets a trailing space that the menu builders read as unchecked. The shared
''' SaveSettings and SaveToggleStates write the strings that GetSettings and GetToggleStates read
''' back.
''' </summary>
Public Class ToolStripHandler

    Private Class ForBase
        Protected TSC As ToolStripContainer ' Top level control

        ''' <summary>
        ''' Starts empty, so UBound is -1 and the first strip collected lands at index 0. After
        ''' construction its order matches the menu item array index for index.
        ''' </summary>
        Protected ToolStrips() As ToolStrip = {} ' All toolstrips
        ''' <summary>
        ''' Position in the host menu's item list where this handler's items begin.
        ''' </summary>
        Protected HostIndex As Integer

        Protected Sub New(ByVal nTSC As ToolStripContainer, Optional ByVal nHostIndex As Integer = 0)
            TSC = nTSC
            HostIndex = nHostIndex
            ' Runs before any strip is collected, so the panels already hold the restored layout
            ' when InitializeToolStrips reads them.
            GetSettings(TSC)
        End Sub

        ''' <summary>
        ''' Collects strips panel by panel in Top, Left, Right, Bottom order, appending each to
        ''' ToolStrips.
        ''' </summary>
        Protected Sub InitializeToolStrips()
            Call InitializeToolStrips_ProcessPanel(TSC.TopToolStripPanel)
            Call InitializeToolStrips_ProcessPanel(TSC.LeftToolStripPanel)
            Call InitializeToolStrips_ProcessPanel(TSC.RightToolStripPanel)
            Call InitializeToolStrips_ProcessPanel(TSC.BottomToolStripPanel)
        End Sub

        Protected Sub InitializeToolStrips_ProcessPanel(ByVal Panel As ToolStripPanel)
            ' Mono sizes an auto-sized panel as if its strips flowed into rows afresh, not by the rows
            ' it put them in, so strips fell under the content panel or over the menu bar. Not
            ' auto-sized, the panel takes the size of its rows.
            Panel.AutoSize = False
            Dim sizeLastToolStrip As Integer = UBound(ToolStrips)
            Dim ts As ToolStrip
            For Each ts In Panel.Controls
                sizeLastToolStrip += 1
                ReDim Preserve ToolStrips(sizeLastToolStrip)
                ToolStrips(sizeLastToolStrip) = ts
                If Trim(ts.Tag) = "" Then
                    ' An empty Tag is filled from Name without its first two characters, so tsEdit
                    ' gives Edit. Appending the old Tag keeps any trailing space that marks the
                    ' strip hidden.
                    ts.Tag = Microsoft.VisualBasic.Right(ts.Name, Len(ts.Name) - 2) & ts.Tag
                End If
            Next
        End Sub
    End Class

    Private Class ForMenu : Inherits ForBase
        Private mMenuItems() As MenuItem = {} ' One menu item per toolstrip
        Private mHostMenu As Menu
        ''' <summary>
        ''' A single separator object, so Contains can later tell whether it was added to the host.
        ''' </summary>
        Private mMenuSep As New MenuItem("-")

        Public Sub New(ByVal nTSC As ToolStripContainer, ByVal HostMenu As Menu, Optional ByVal nHostIndex As Integer = 0)
            MyBase.New(nTSC, nHostIndex)
            mHostMenu = HostMenu
            InitializeToolStrips()
            ' A right-click on any panel shows the strip list through PopupMenu.
            AddHandler TSC.TopToolStripPanel.MouseDown, AddressOf Me.PopupMenu
            AddHandler TSC.LeftToolStripPanel.MouseDown, AddressOf Me.PopupMenu
            AddHandler TSC.RightToolStripPanel.MouseDown, AddressOf Me.PopupMenu
            AddHandler TSC.BottomToolStripPanel.MouseDown, AddressOf Me.PopupMenu
            GenerateMenuItems()
        End Sub

        Private Sub GenerateMenuItems()
            ' With no strips UBound is -1, which gives an empty array and skips the loop.
            ReDim mMenuItems(UBound(ToolStrips))
            Dim i As Integer
            Dim NamesArray(UBound(ToolStrips)) As String ' Help with sorting
            ' Initalize the menu items
            For i = 0 To UBound(mMenuItems)
                mMenuItems(i) = New MenuItem(Trim(ToolStrips(i).Tag))
                ' A Tag ending in a space, as GetSettings writes for a strip saved hidden, starts
                ' the item unchecked.
                mMenuItems(i).Checked = IIf(Microsoft.VisualBasic.Right(ToolStrips(i).Tag, 1) = " ", False, True)
                AddHandler mMenuItems(i).Click, AddressOf MenuItem_Click
                ' Items enter the menu in collection order at HostIndex + i. The arrays are sorted
                ' only afterwards, so the menu keeps collection order while array indexes follow
                ' the names.
                mHostMenu.MenuItems.Add(HostIndex + i, mMenuItems(i))
                NamesArray(i) = mMenuItems(i).Text
            Next i
            ' Sort items in array so they match the ToolStrips() array
            Array.Sort(NamesArray.Clone, ToolStrips) ' Take a clone so sort isn't recursive
            ' Sorting each array by an identical unsorted copy of the keys applies the same
            ' permutation to both, so index i still pairs a strip with its item.
            Array.Sort(NamesArray.Clone, mMenuItems)
            If UBound(mMenuItems) <> -1 And _
               (mHostMenu.MenuItems.Count > (UBound(mMenuItems) + 1)) Then
                ' Inserted at HostIndex, so the separator sits above the strip items. It is added
                ' only when the host holds other items too.
                mHostMenu.MenuItems.Add(HostIndex, mMenuSep)
            End If
        End Sub

        ''' <summary>
        ''' Finds the clicked item's index, flips its check, and shows or hides the strip at the
        ''' same index.
        ''' </summary>
        Private Sub MenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim i As Integer
            For i = 0 To UBound(mMenuItems)
                If sender Is mMenuItems(i) Then Exit For
            Next i
            mMenuItems(i).Checked = Not mMenuItems(i).Checked
            ToolStrips(i).Visible = mMenuItems(i).Checked
        End Sub

        Private Sub PopupMenu(ByVal sender As Object, ByVal e As MouseEventArgs)
            If e.Button = MouseButtons.Right Then
                Dim mContextMenu As New ContextMenu
                Dim i As Integer
                For i = 0 To UBound(mMenuItems)
                    ' A MenuItem has one parent, so adding it here takes it out of the host menu.
                    ' That is why the items are put back after Show.
                    mContextMenu.MenuItems.Add(mMenuItems(i))
                Next i
                mContextMenu.Show(CType(sender, Control), New Point(e.X, e.Y))
                ' Show returns once the menu closes. The items go back into the host menu,
                ' below the separator if there is one, and the emptied context menu is released.
                Dim Offset As Integer = IIf(mHostMenu.MenuItems.Contains(mMenuSep), 1, 0)
                For i = 0 To UBound(mMenuItems)
                    mHostMenu.MenuItems.Add(HostIndex + Offset + i, mMenuItems(i))
                Next i
                mContextMenu.Dispose()
            End If
        End Sub

    End Class

    Private Class ForMenuStrip : Inherits ForBase

        Private mMenuStripItems() As ToolStripMenuItem = {} ' Top level items
        Private mHostMenuStrip As ToolStripMenuItem
        Private mMenuStripSep As New ToolStripSeparator

        ''' <summary>
        ''' WithEvents lets the Opening and Closed handlers below be wired through Handles.
        ''' </summary>
        Private WithEvents mContextMenuStrip As New ContextMenuStrip

        Public Sub New(ByVal nTSC As ToolStripContainer, ByVal HostMenuStrip As ToolStripMenuItem, Optional ByVal nHostIndex As Integer = 0)
            MyBase.New(nTSC, nHostIndex)
            mHostMenuStrip = HostMenuStrip
            InitializeToolStrips()
            GetSettings(TSC)
            GenerateMenuStripItems()
        End Sub

        Private Sub GenerateMenuStripItems()
            ReDim mMenuStripItems(UBound(ToolStrips))
            Dim i As Integer
            Dim NamesArray(UBound(ToolStrips)) As String ' Help with sorting
            ' Initalize the MenuStrip items
            For i = 0 To UBound(mMenuStripItems)
                mMenuStripItems(i) = New ToolStripMenuItem(Trim(ToolStrips(i).Tag))
                mMenuStripItems(i).Checked = IIf(Microsoft.VisualBasic.Right(ToolStrips(i).Tag, 1) = " ", False, True)
                AddHandler mMenuStripItems(i).Click, AddressOf MenuStripItem_Click
                ' Items for strips of derived types, such as a MenuStrip or StatusStrip, stay in
                ' the arrays but are never shown.
                If TypeName(ToolStrips(i)) <> "ToolStrip" Then mMenuStripItems(i).Visible = False
                NamesArray(i) = mMenuStripItems(i).Text
            Next i
            ' Sort items in array so they match the ToolStrips() array
            Array.Sort(NamesArray.Clone, ToolStrips) ' Take a clone so sort isn't recursive
            Array.Sort(NamesArray.Clone, mMenuStripItems)
            ' Need to update the context menu when it's about to appear
            TSC.TopToolStripPanel.ContextMenuStrip = mContextMenuStrip
            TSC.LeftToolStripPanel.ContextMenuStrip = mContextMenuStrip
            TSC.RightToolStripPanel.ContextMenuStrip = mContextMenuStrip
            TSC.BottomToolStripPanel.ContextMenuStrip = mContextMenuStrip
            ' Add a separator only if there are items and the host menu strip isn't empty
            If UBound(mMenuStripItems) <> -1 And Not (mHostMenuStrip.DropDownItems.Count = 0) Then
                ' Inserted before the items. InsertMenuStripItems then inserts at HostIndex
                ' onward, which pushes the separator below the strip items.
                mHostMenuStrip.DropDownItems.Insert(HostIndex, mMenuStripSep)
            End If
            InsertMenuStripItems()
        End Sub

        ''' <summary>
        ''' Also runs when the context menu closes. Opening moved the items into the context menu,
        ''' and this puts them back at the same positions.
        ''' </summary>
        Private Sub InsertMenuStripItems()
            Dim i As Integer
            For i = 0 To UBound(mMenuStripItems)
                mHostMenuStrip.DropDownItems.Insert(HostIndex + i, mMenuStripItems(i))
            Next i
        End Sub

        Private Sub MenuStripItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim i As Integer
            For i = 0 To UBound(mMenuStripItems)
                If sender Is mMenuStripItems(i) Then Exit For
            Next i
            mMenuStripItems(i).Checked = Not mMenuStripItems(i).Checked
            ToolStrips(i).Visible = mMenuStripItems(i).Checked
        End Sub

        Private Sub mContextMenuStrip_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles mContextMenuStrip.Opening
            ' A ToolStripItem has one owner, so AddRange takes the items out of the host drop-down
            ' until Closed returns them.
            mContextMenuStrip.Items.AddRange(mMenuStripItems)
            e.Cancel = False
        End Sub

        Private Sub mContextMenuStrip_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles mContextMenuStrip.Closed
            InsertMenuStripItems()
        End Sub

    End Class

    ' Instance calls
    Private mForMenu As ForMenu
    ''' <summary>
    ''' Only one of the two is set, by whichever constructor ran; it holds the object that owns the
    ''' event wiring.
    ''' </summary>
    Private mForMenuStrip As ForMenuStrip

    Public Sub New(ByVal TSC As ToolStripContainer, ByVal HostMenuStrip As ToolStripMenuItem, Optional ByVal HostIndex As Integer = 0)
        mForMenuStrip = New ForMenuStrip(TSC, HostMenuStrip, HostIndex)
    End Sub

    Public Sub New(ByVal TSC As ToolStripContainer, ByVal HostMenu As Menu, Optional ByVal HostIndex As Integer = 0)
        mForMenu = New ForMenu(TSC, HostMenu, HostIndex)
    End Sub

    Public Shared Sub SaveSettings(ByVal TSC As ToolStripContainer, Optional ByVal RegKey As String = "")
        ' The default key is the container's parent name plus the container name, for example
        ' Form1\Container1.
        If RegKey = "" Then RegKey = TSC.Parent.Name & "\" & TSC.Name
        Dim SettingsString As String = ""
        Call SaveSettings_ProcessPanel(TSC.TopToolStripPanel, SettingsString, "Top")
        Call SaveSettings_ProcessPanel(TSC.LeftToolStripPanel, SettingsString, "Left")
        Call SaveSettings_ProcessPanel(TSC.RightToolStripPanel, SettingsString, "Right")
        Call SaveSettings_ProcessPanel(TSC.BottomToolStripPanel, SettingsString, "Bottom")
        ' Stored through Visual Basic's SaveSetting, under the product name and section
        ' ToolStripSettings, as one string per container.
        SaveSetting(Application.ProductName, "ToolStripSettings", RegKey, SettingsString)
    End Sub

    Private Shared Sub SaveSettings_ProcessPanel(ByVal Panel As ToolStripPanel, ByRef AppendString As String, ByVal PanelLocation As String)
        Dim ts As ToolStrip
        For Each ts In Panel.Controls
            ' Each strip becomes Left,Top,Width,Height,Name,Panel,Visible, and entries are joined
            ' by semicolons. Left and Top are zero-padded to five digits, so a plain string sort
            ' orders by Left and then Top, putting 00012 before 00100.
            AppendString &= IIf(AppendString = "", "", ";") & _
                            Format(ts.Left, "00000") & "," & Format(ts.Top, "00000") & "," & _
                            ts.Width & "," & ts.Height & "," & _
                            ts.Name & "," & PanelLocation & "," & CStr(ts.Visible)
        Next
    End Sub

    Public Shared Sub GetSettings(ByVal TSC As ToolStripContainer, Optional ByVal RegKey As String = "")
        If RegKey = "" Then RegKey = TSC.Parent.Name & "\" & TSC.Name
        Dim SettingsString As String = GetSetting(Application.ProductName, "ToolStripSettings", RegKey, "")
        Dim ts As ToolStrip
        If SettingsString = "" Then
            ' Nothing saved yet: each panel's strips are put back in the designer's order. Added
            ' again, a strip takes its panel's orientation under Mono (the designer's Dock line,
            ' run after adding, had laid the left ones flat) and is laid out afresh.
            Dim Panel As ToolStripPanel
            For Each Panel In New ToolStripPanel() {TSC.TopToolStripPanel, TSC.LeftToolStripPanel, TSC.RightToolStripPanel, TSC.BottomToolStripPanel}
                Dim PanelStrips As New ArrayList
                Call GetSettings_ProcessPanel(Panel, PanelStrips)
                For Each ts In PanelStrips
                    Panel.Controls.Add(ts)
                Next
            Next
            Exit Sub
        End If

        Dim Settings As Array = Split(SettingsString, ";")
        ' Because of the padding, strips are re-added in order of their saved Left, then Top.
        Array.Sort(Settings)

        ' Collect all the toolstrips
        Dim TSA As New ArrayList
        ' Empties all four panels into TSA; each strip is re-added below.
        Call GetSettings_ProcessPanel(TSC.TopToolStripPanel, TSA)
        Call GetSettings_ProcessPanel(TSC.LeftToolStripPanel, TSA)
        Call GetSettings_ProcessPanel(TSC.RightToolStripPanel, TSA)
        Call GetSettings_ProcessPanel(TSC.BottomToolStripPanel, TSA)

        Dim ToolStripArray As Object
        Dim i As Integer
        Dim ThePanel As ToolStripPanel = Nothing

        For i = 0 To UBound(Settings)
            ToolStripArray = Split(Settings(i), ",")
            For Each ts In TSA
                ' Field 4 holds the name. A saved entry whose name matches no strip is ignored.
                If ToolStripArray(4) = ts.Name Then
                    Select Case ToolStripArray(5)
                        Case "Top" : ThePanel = TSC.TopToolStripPanel
                        Case "Left" : ThePanel = TSC.LeftToolStripPanel
                        Case "Right" : ThePanel = TSC.RightToolStripPanel
                        Case "Bottom" : ThePanel = TSC.BottomToolStripPanel
                    End Select
                    ts.Width = ToolStripArray(2)
                    ts.Height = ToolStripArray(3)
                    ts.Left = ToolStripArray(0)
                    ts.Top = ToolStripArray(1)
                    ts.Visible = ToolStripArray(6)
                    ts.Tag = Trim(ts.Tag)
                    ' A hidden strip gets exactly one trailing space on its Tag, the marker the
                    ' menu builders read as unchecked.
                    If CBool(ToolStripArray(6)) = False Then ts.Tag &= " "
                    ThePanel.Controls.Add(ts)
                    ' Exit For follows the removal at once, so enumeration does not continue over
                    ' the changed list.
                    TSA.Remove(ts)
                    Exit For
                End If
            Next
        Next
        ' Any strip with no saved entry goes to the top panel.
        For Each ts In TSA
            TSC.TopToolStripPanel.Controls.Add(ts)
        Next
    End Sub

    ''' <summary>
    ''' Moves every strip of the panel into the caller's list in control order, leaving the panel
    ''' empty.
    ''' </summary>
    Private Shared Sub GetSettings_ProcessPanel(ByVal Panel As ToolStripPanel, ByVal ToolStripArray As ArrayList)
        Dim ToolStripForRemovalArray As New ArrayList
        Dim ts As ToolStrip
        For Each ts In Panel.Controls
            ' Because we used the collection, can't edit until out of it, so add to arraylist for later processing
            ToolStripArray.Add(ts)
            ToolStripForRemovalArray.Add(ts)
        Next
        For Each ts In ToolStripForRemovalArray
            Panel.Controls.Remove(ts)
        Next
    End Sub

    Public Shared Sub SaveToggleStates(ByVal ToolStrip As ToolStrip, Optional ByVal RegKey As String = "")
        If RegKey = "" Then
            If TypeOf ToolStrip.Parent Is Form Then
                RegKey = ToolStrip.Parent.Name
            Else
                ' In a container panel, Parent is the panel, Parent.Parent the container, and the
                ' next level the container's parent. This gives the same prefix as GetSettings'
                ' default key, followed by the strip name.
                RegKey = ToolStrip.Parent.Parent.Parent.Name & "\" & ToolStrip.Parent.Parent.Name
            End If
            RegKey = RegKey & "\" & ToolStrip.Name
        End If
        Dim ToggleStates As String = ""
        Dim tsi As ToolStripItem
        For Each tsi In ToolStrip.Items
            If TypeOf tsi Is ToolStripButton Then
                ' Only buttons are saved, as name,True or name,False, joined by semicolons.
                ToggleStates &= IIf(ToggleStates = "", "", ";") & _
                                tsi.Name & "," & CType(tsi, ToolStripButton).Checked
            End If
        Next
        SaveSetting(Application.ProductName, "ToolStripSettings", RegKey, ToggleStates)
    End Sub

    Public Shared Sub GetToggleStates(ByVal ToolStrip As ToolStrip, Optional ByVal RegKey As String = "")
        If RegKey = "" Then
            If TypeOf ToolStrip.Parent Is Form Then
                RegKey = ToolStrip.Parent.Name
            Else
                RegKey = ToolStrip.Parent.Parent.Parent.Name & "\" & ToolStrip.Parent.Parent.Name
            End If
            RegKey = RegKey & "\" & ToolStrip.Name
        End If
        Dim ToggleStates As String = GetSetting(Application.ProductName, "ToolStripSettings", RegKey, "")
        If ToggleStates = "" Then Exit Sub

        Dim ToggleData As Object = Split(ToggleStates, ";")
        Dim i As Integer
        For i = 0 To UBound(ToggleData)
            ' Entries whose name matches no button on the strip are skipped.
            Dim Data As Array = Split(ToggleData(i), ",")
            Dim tsi As ToolStripItem
            For Each tsi In ToolStrip.Items
                If TypeOf tsi Is ToolStripButton AndAlso _
                    tsi.Name = Data(0) Then
                    ' Uses PerformClick instead of setting Checked, so the button's own Click
                    ' handling runs. It fires only when the saved state differs from the current
                    ' one.
                    If CType(tsi, ToolStripButton).Checked <> CBool(Data(1)) Then CType(tsi, ToolStripButton).PerformClick()
                    Exit For
                End If
            Next
        Next
    End Sub

End Class
