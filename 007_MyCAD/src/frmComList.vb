Public Class frmComList

    ''' <summary>
    ''' This is the caller's list itself, not a copy, so later changes to it show on the next fill.
    ''' </summary>
    Private mCommands As ArrayList 'ArrayList<ICom>

    Private mConsolidatedActuators As New ComActuatorArray 'Consolidated Actuator Collection

    Sub New(ByVal Commands As ArrayList)
        InitializeComponent()

        'Set Commands
        mCommands = Commands

    End Sub

    Private Sub frmComList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'Fill the categories and default to (All) so we have the right amount of commands

        'Fill Combo List
        FillCategories()

        ' Setting SelectedIndex in FillCategories already raised SelectedIndexChanged, so this
        ' fills the list a second time.
        FillCommandList()

    End Sub

    Private Sub FillCommandList()
        'This sub fills the listview with the textual data contained in the various Actuator data sources.

        Dim mGroup As ListViewGroup = Nothing
        ' Starts at NUL so the first actuator opens a group.
        Dim mCurrentGroupLetter As Char = ChrW(0)

        'Consolidate all commands (category filter)
        ConsolidateActuators()

        lv.Items.Clear()

        ' A group opens only when the letter changes, so this depends on the sort in
        ' ConsolidateActuators keeping same-letter commands together.
        For Each mAct As ComActuator In mConsolidatedActuators

            'Retrieve the First Letter of the Command (upper case) as the group letter
            Dim mGL As Char = Char.ToUpper(mAct.Command(0))

            'Check to see if a new group is needed
            If mCurrentGroupLetter <> mGL Then
                mCurrentGroupLetter = mGL

                'Create a new group
                mGroup = New ListViewGroup(mCurrentGroupLetter)
                lv.Groups.Add(mGroup)

            End If

            'Create the listview item
            Dim mLVI As New ListViewItem(New String() _
            { _
                mAct.Command, _
                GetCommand(mAct).Name, _
                GetCommand(mAct).Description, _
                mAct.Priority _
            })
            lv.Items.Add(mLVI)
            mLVI.Group = mGroup

        Next

        lblNumItems.Text = "(" & lv.Items.Count & " Items)"

    End Sub

    Private Sub ConsolidateActuators()
        'This procedure consolidates the actuators for all commands
        'into one actuator list (filtered on the required category).
        'populates the mConsolidatedActuators field.

        mConsolidatedActuators.Clear()

        For Each mCom As ICom In mCommands
            ' "(All)" must match the item added in FillCategories; a category with that very name
            ' would show all commands too.
            If cboCats.Text <> "(All)" AndAlso (mCom.Category <> cboCats.Text) Then
                'Skip this command as it does not meet the category filter
                Continue For
            End If

            For Each mAct As ComActuator In mCom.Actuators
                'Add to the collection
                mConsolidatedActuators.Add(mAct)
            Next
        Next

        mConsolidatedActuators.Sort()

    End Sub

    Private Sub FillCategories()
        'This procedure fills the cboCats combobox with all of the 
        'categories associated with the commands contained in the
        'mCommands collection.

        'Create a temporary arraylist to store the categories
        Dim mCats As New ArrayList 'ArrayList<string>
        For Each mCom As ICom In mCommands
            'Add the category associated with each command to the List
            '(Checks first to avoid duplicate attempts to avoid duplication)
            If mCats.Contains(mCom.Category) = False Then
                mCats.Add(mCom.Category)
            End If
        Next

        'Once gathered, sort the ArrayList
        mCats.Sort()

        'Add to the combobox along with the (All) item
        cboCats.Items.Add("(All)")
        For mCount As Integer = 0 To mCats.Count - 1
            cboCats.Items.Add(mCats(mCount))
        Next

        'Set the default selection to the (All) option
        cboCats.SelectedIndex = 0

    End Sub

    Private Function GetCommand(ByVal Actuator As ComActuator) As ICom
        'This function returns the command (as ICom) that
        'reports the specified Actuator command. If no 
        'commands are found, this function will return nothing

        For Each mCom As ICom In mCommands
            If mCom.Actuators.Contains(Actuator) Then
                Return mCom
            End If
        Next

        Return Nothing

    End Function


    Private Sub cboCats_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCats.SelectedIndexChanged
        'This refills the command list when the category is changed

        FillCommandList()

    End Sub


End Class
