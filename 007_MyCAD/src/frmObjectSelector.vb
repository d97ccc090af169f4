Option Explicit On
Option Strict On

Imports System.Windows.Forms

''' <summary>
''' Tool window that narrows which geometry types the linked ComObjectSelector may pick, and passes
''' select all and deselect all on to it.
''' </summary>
<System.CLSCompliant(False)> _
Public Class frmObjectSelector
    Private mComObjectSelector As MyCAD.ComObjectSelector
    Private mchkObjectTypes() As CheckBox


    Public Sub New(ByVal AllowedTypes As System.Type(), ByVal ComObjectSelector As ComObjectSelector)
        'we provide an array of types to allow/filter the type selection
        'allowed types could therefore be:
        ' a Geometry.Objects.PointObject - then only point objects will be selectable

        Dim j, jj As Integer
        Dim CurrentType As Type

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        'save a link to the comobjectselector
        mComObjectSelector = ComObjectSelector

        'size the checkboxes array
        ReDim mchkObjectTypes(3)

        ' Each checkbox carries its geometry type in Tag; SetFilteredTypes reads the types back
        ' from there, so Tag and array slot must stay matched.
        chkPoint.Tag = GetType(Geometry.Objects.PointObject)
        mchkObjectTypes(0) = chkPoint
        chkLine.Tag = GetType(Geometry.Objects.Line)
        mchkObjectTypes(1) = chkLine
        chkCircle.Tag = GetType(Geometry.Objects.Circle)
        mchkObjectTypes(2) = chkCircle
        chkArc.Tag = GetType(Geometry.Objects.Arc)
        mchkObjectTypes(3) = chkArc

        For jj = 0 To UBound(mchkObjectTypes)
            AddHandler mchkObjectTypes(jj).CheckedChanged, AddressOf mchkObjectTypes_CheckedChanged
        Next jj

        ' All four checkboxes start disabled and unchecked in the designer, so only types enabled
        ' below can be chosen.
        If AllowedTypes Is Nothing Then
            'no types specified, therefore allow all
            For j = 0 To UBound(mchkObjectTypes)
                mchkObjectTypes(j).Enabled = True
                mchkObjectTypes(j).Checked = True
            Next j
        Else
            'only some allowed
            For Each CurrentType In AllowedTypes
                For j = 0 To UBound(mchkObjectTypes)
                    'loop through the array and see if
                    'the type for this row is in the list of
                    'allowed types

                    'if it is, then re-enable that checkbox
                    'and set to default
                    If General.General.IsOrInheritsType(CType(mchkObjectTypes(j).Tag, Type), CurrentType) Then
                        mchkObjectTypes(j).Enabled = True
                        mchkObjectTypes(j).Checked = True
                    End If
                Next j
            Next
        End If
    End Sub


    Private Sub frmObjectSelector_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'set the reference to nothing to prevent the comobjectselector
        'from working anymore
        mComObjectSelector.mFilteredTypes = Nothing
    End Sub

    ''' <summary>
    ''' Runs on every checkbox change, including the Checked = True set in the constructor; those
    ''' early calls are dropped by the visibility check, so the filter is written only once the
    ''' window is shown.
    ''' </summary>
    Private Sub SetFilteredTypes()
        Dim jj As Integer
        ' Grows by one entry per checked box, in checkbox order: with Points and Arcs checked it
        ' ends as two types, Point then Arc.
        Dim ReturnTypes() As Type

        'dont want to get this event when any checkboxes change
        'unless the form is visible
        If Me.Visible = False Then Exit Sub

        'reset the array
        ReDim ReturnTypes(-1)

        'check each one
        For jj = 0 To UBound(mchkObjectTypes)
            If mchkObjectTypes(jj).Checked Then
                'if checked then add to the array
                ReDim Preserve ReturnTypes(UBound(ReturnTypes) + 1)
                ReturnTypes(UBound(ReturnTypes)) = CType(mchkObjectTypes(jj).Tag, Type)
            End If
        Next

        'if the array is empty then set it to nothing
        'refer to the filter for larger explanation
        If UBound(ReturnTypes) = -1 Then ReturnTypes = Nothing

        'store the results in the comobjectfilter
        mComObjectSelector.mFilteredTypes = ReturnTypes
    End Sub


    ''' <summary>
    ''' The constructor attaches this handler to all four checkboxes.
    ''' </summary>
    Private Sub mchkObjectTypes_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPoint.CheckedChanged
        'someone elses changed their checked state
        SetFilteredTypes()
    End Sub


    ' Component Ui: ------------------------------------------------------
    Private Sub cmdSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click
        'selects all the available objects
        mComObjectSelector.SelectAll()
    End Sub

    Private Sub cmdDeselectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDeselectAll.Click
        'deselects all the currently selected objects
        mComObjectSelector.DeselectAll()
    End Sub
End Class
