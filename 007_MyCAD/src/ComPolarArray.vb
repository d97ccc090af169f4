' Collects a selection and hands it to frmPolarArray, which builds the copies. The command then
' adds whatever the dialog returns and records it for undo. ComIn ignores typed input, so
' RegainedFocus is the only way forward: it captures the selection and opens the dialog. Dialog
' values survive between runs in a space-separated string.
Imports UndoRedo
Imports MyCollections

<CLSCompliant(False)> Public Class ComPolarArray
    Inherits ComInputBase
    Implements IUndoRedo, IComIcon, IComObjectSelector

#Region "Main Command Body"

    Sub New(ByVal MainClass As clsMain)
        MyBase.New(MainClass, "Polar Array", New ComActuatorArray(New ComActuator() {New ComActuator("PolarArray", 5), New ComActuator("PoArray", 6)}), "Arrays objects in a rectangular fashion", "Modification")
    End Sub

#End Region

#Region "Functionality"

    Private marlObjects As ArrayList = Nothing
    ''' <summary>
    ''' Six values joined by spaces, in the order rows, columns, spacing option, row spacing, column
    ''' spacing and angle. It stays empty until a dialog is first confirmed.
    ''' </summary>
    Private mstrLastSettings As String = ""

    Public Overrides Sub Start()
        MainClass.RequestObjectSelect("Select objects to array.", 1, -1, Nothing, True, False, ObjectSelectModes.AddClickedObject)
    End Sub

    Public Overrides Sub ComIn(ByVal Command As String)

    End Sub

    Private Sub ShowArrayDialog()
        Dim arlReturn As New ArrayList
        Dim frm As frmPolarArray
        Dim strSplit() As String

        ' The captured list is a clone, so the highlight can be cleared before the dialog opens.
        MainClass.SelectedObjects.Clear()
        MainClass.RedrawGraphics()

        frm = New frmPolarArray(MainClass, marlObjects)

        If mstrLastSettings <> "" Then
            ' Fields are read by position, so this order must match the writes after OK.
            strSplit = Split(mstrLastSettings, " ")
            frm.ntbRows.Value = CInt(strSplit(0))
            frm.ntbColumns.Value = CInt(strSplit(1))
            frm.optSpacingObjects.Checked = CBool(strSplit(2))
            frm.ntbRowSpacing.Value = CDec(strSplit(3))
            frm.ntbColumnSpacing.Value = CDec(strSplit(4))
            frm.ntbArrayAngle.Value = CDec(strSplit(5))
        End If

        ' Settings are saved only on OK; cancelling keeps the previous values.
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            arlReturn = frm.ReturnObjects
            mstrLastSettings = "" & frm.ntbRows.Value
            mstrLastSettings &= " " & frm.ntbColumns.Value
            mstrLastSettings &= " " & frm.optSpacingObjects.Checked
            mstrLastSettings &= " " & frm.ntbRowSpacing.Value
            mstrLastSettings &= " " & frm.ntbColumnSpacing.Value
            mstrLastSettings &= " " & frm.ntbArrayAngle.Value
            ' An empty result adds nothing and leaves no undo entry or unsaved mark.
            If arlReturn.Count <> 0 Then
                MainClass.IsSaved = False
                ArrayListAdd(MainClass.Objects, arlReturn)
                MainClass.RedrawGraphics()

                MainClass.UndoRedo.Add(New UndoRedoItem("Polar Array", arlReturn, Me))
            End If
            frm.Dispose()
            frm = Nothing
            Say("Polar array performed.")
        Else
            frm.Dispose()
            Say("Cancelled*")
        End If
        ' The command ends whether the dialog was confirmed or cancelled.
        Finished_()
    End Sub

    Public Overrides Sub Cancel()
        ' marlObjects is set only after the selection returns, so before that there is no
        ' highlight to clear.
        If marlObjects IsNot Nothing Then
            MainClass.SelectedObjects.Clear()
            MainClass.RedrawGraphics()
            marlObjects = Nothing
        End If
    End Sub

#End Region

#Region "Mouse Events"

    Public Overrides Sub MouseDown(ByVal e As MouseEventArgs)

    End Sub

    Public Overrides Sub MouseMove(ByVal e As MouseEventArgs)

    End Sub

#End Region

#Region "Focus Related"

    Public Overrides ReadOnly Property AllowComObjectModifierStack() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property IsRequestingPoint() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Sub LostFocus()

    End Sub

    Public Overrides Sub RegainedFocus()
        ' Any return of focus captures the selection and opens the dialog; this command keeps no
        ' other state.
        marlObjects = DirectCast(MainClass.SelectedObjects.Clone, ArrayList)
        ShowArrayDialog()
    End Sub

#End Region

#Region "UndoRedo"

    Public Sub Redo(ByVal Item As UndoRedoItem) Implements IUndoRedo.Redo
        Dim arl As ArrayList

        arl = DirectCast(Item.Data, ArrayList)

        ' Re-adds the same instances the dialog returned.
        ArrayListAdd(MainClass.Objects, arl)
    End Sub

    Public Sub Undo(ByVal Item As UndoRedoItem) Implements IUndoRedo.Undo
        Dim arl As ArrayList

        arl = DirectCast(Item.Data, ArrayList)

        ' Removes those instances from the drawing in one step.
        ArrayListSubtract(MainClass.Objects, arl)
    End Sub

#End Region

#Region "IComIcon"

    Public ReadOnly Property Icon() As Bitmap Implements IComIcon.Icon
        Get
            Return My.Resources.Modify_Polar_Array
        End Get
    End Property

#End Region

End Class
