' Copies a selection around a centre point through frmRadialArray and records the added copies as
' one undo step. Start asks for objects ("SelectObjects"); RegainedFocus stores them and asks for
' a centre ("Center"); ComIn takes the point, opens the dialog and finishes. LostFocus and
' RegainedFocus hide and restore the selection highlight while the command waits for the centre.
' Dialog values are kept between runs in a space-separated string.
Imports Geometry
Imports Geometry.Objects
Imports UndoRedo
Imports MyCollections

<CLSCompliant(False)> Public Class ComRadialArray
    Inherits ComInputBase
    Implements IUndoRedo, IComIcon, IComObjectSelector

#Region "Main Command Body"

    Sub New(ByVal MainClass As clsMain)
        MyBase.New(MainClass, "Radial Array", New ComActuatorArray(New ComActuator() {New ComActuator("RadialArray", 4), New ComActuator("RArray", 5)}), "Arrays objects around a central point", "Modification")
    End Sub

#End Region

#Region "Functionality"

    ''' <summary>
    ''' Holds "SelectObjects", "Center" or "Form"; ComIn acts only in "Center".
    ''' </summary>
    Private mstrComPos As String
    Private marlObjects As ArrayList = Nothing
    ''' <summary>
    ''' Five values joined by spaces: method index, sweep angle, object count, offset angle and
    ''' rotate flag. It stays empty until a dialog is first confirmed.
    ''' </summary>
    Private mstrLastSettings As String = ""

    Public Overrides Sub Start()
        MainClass.RequestObjectSelect("Select objects to array.", 1, -1, Nothing, True, False, ObjectSelectModes.AddClickedObject)
        mstrComPos = "SelectObjects"
    End Sub

    Public Overrides Sub ComIn(ByVal Command As String)
        Dim pntCenter As PointD
        Dim arlObjects As ArrayList
        Dim frm As frmRadialArray
        Dim strSplit() As String

        If mstrComPos = "Center" Then
            If Is2DPoint(Command, pntCenter) Then
                ' Leaving "Center" first makes IsRequestingPoint false while the dialog is open.
                mstrComPos = "Form"
                MainClass.SelectedObjects.Clear()
                MainClass.RedrawGraphics()
                ' Replaced by the dialog's result on OK; otherwise it stays empty.
                arlObjects = New ArrayList
                frm = New frmRadialArray(MainClass, marlObjects, pntCenter)
                If mstrLastSettings <> "" Then
                    ' Fields are read by position, so this order must match the writes after OK.
                    strSplit = Split(mstrLastSettings, " ")
                    frm.cboMethod.SelectedIndex = CInt(strSplit(0))
                    frm.ntbSweepAngle.Value = CDec(strSplit(1))
                    frm.ntbNumObjects.Value = CDec(strSplit(2))
                    frm.ntbOffsetAngle.Value = CDec(strSplit(3))
                    frm.chkRotate.Checked = CBool(strSplit(4))
                End If
                Prompt_("Enter dialog values...")
                ' Settings are saved only on OK, so a cancelled dialog keeps the last confirmed
                ' values.
                If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                    arlObjects = frm.ReturnObjects
                    mstrLastSettings = "" & frm.cboMethod.SelectedIndex
                    mstrLastSettings &= " " & frm.ntbSweepAngle.Value
                    mstrLastSettings &= " " & frm.ntbNumObjects.Value
                    mstrLastSettings &= " " & frm.ntbOffsetAngle.Value
                    mstrLastSettings &= " " & frm.chkRotate.Checked
                    ' An empty result adds nothing, records no undo entry and leaves the saved
                    ' mark alone.
                    If arlObjects.Count <> 0 Then
                        MainClass.IsSaved = False
                        ArrayListAdd(MainClass.Objects, arlObjects)
                        MainClass.RedrawGraphics()

                        MainClass.UndoRedo.Add(New UndoRedoItem("Radial Array", arlObjects, Me))
                    End If
                    frm.Dispose()
                    frm = Nothing
                    Say("Radial array performed.")
                Else
                    frm.Dispose()
                    Say("Cancelled*")
                End If
                ' Runs after OK or Cancel, so a valid centre point ends the command either way.
                Finished_()
            Else
                ' An unparsable point keeps the "Center" state, so the user can enter it again.
                NotifyInvalidInput()
            End If
        End If
    End Sub

    Public Overrides Sub Cancel()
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
            ' Only the centre step takes a point.
            Return mstrComPos = "Center"
        End Get
    End Property

    Public Overrides Sub LostFocus()
        ' The selection is hidden while another interaction has focus; RegainedFocus restores it
        ' from marlObjects.
        If marlObjects IsNot Nothing Then
            MainClass.SelectedObjects.Clear()
            MainClass.RedrawGraphics()
        End If
    End Sub

    Public Overrides Sub RegainedFocus()
        If mstrComPos = "SelectObjects" Then
            ' The clone keeps later changes to MainClass.SelectedObjects from altering the
            ' captured list.
            marlObjects = DirectCast(MainClass.SelectedObjects.Clone, ArrayList)
            Prompt_("Enter center point for rotation")
            mstrComPos = "Center"
        Else
            ' In this single-line If, both the restore and the redraw depend on the check.
            If marlObjects IsNot Nothing Then _
                MainClass.SelectedObjects = DirectCast(marlObjects.Clone, ArrayList) : MainClass.RedrawGraphics()
            RePrompt()
        End If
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

        ' Removes the same instances the dialog returned, in one step.
        ArrayListSubtract(MainClass.Objects, arl)
    End Sub

#End Region

#Region "IComIcon"

    Public ReadOnly Property Icon() As Bitmap Implements IComIcon.Icon
        Get
            Return My.Resources.Modify_Radial_Array
        End Get
    End Property

#End Region

End Class
