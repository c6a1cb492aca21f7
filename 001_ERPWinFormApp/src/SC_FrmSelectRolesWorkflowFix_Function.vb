' Lets the user assign workflow fix functions to one role, whose ID the caller puts in Roles_ID_
' before the form loads. GridEX1 lists functions not yet linked to the role and GridEX2 lists
' those already linked. Both grids are filtered by the workflow chosen in cboWF_Workflow, or cover
' every workflow when chkAllWF_Workflow is checked. Add and Delete (buttons or a double-click)
' write all selected rows in one transaction, then reload both grids so each row moves to the
' other list. Grid reloads on combo changes wait until FormLoadEvents has finished its setup.
Imports ERP_Common.Enums
Imports System.Data.SqlClient
Imports ERP_Common
Imports DevComponents.DotNetBar
Imports Janus.Windows.GridEX

Public Class SC_FrmSelectRolesWorkflowFix_Function

#Region "Form Property"
    Const ClassFullName_ As String = "ERP_WinFormApp\" & _
                                     "Public Class SC_FrmSelectRolesWorkflowFix_Function\"

    ''' <summary>
    ''' Read by every query on the form, so it must be set before Load. With the default -1,
    ''' SHOW_INFO_ finds no row and leaves the name box as it is.
    ''' </summary>
    Public Roles_ID_ As Long = -1
    ''' <summary>
    ''' Stays False while the combo is being bound, so SelectedIndexChanged does not reload the
    ''' grids before setup is done. FormLoadEvents sets it True even when setup throws.
    ''' </summary>
    Dim Is_Fill_Grid_On_ComboBox_Selection_Change As Boolean = False
    ''' <summary>
    ''' True by default, so the form opens maximized unless the caller sets IsShowMaximized to False
    ''' before Load.
    ''' </summary>
    Dim IsShowMaximized_ As Boolean = True
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property

#End Region
#Region "Form Events"
    ''' <summary>
    ''' Errors from SaveSettings are swallowed so they can never stop the form from closing.
    ''' </summary>
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            Call SaveSettings()

        Catch ex As Exception

        End Try
    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Call FormLoadEvents()

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Only Escape has an action; Insert, F2 and F3 are caught but do nothing.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.Escape
                    Me.Close()
                Case Keys.Insert

                Case Keys.F2

                Case Keys.F3
            End Select
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Reloads both grids only after load has set the flag; binding the combo in Fill_Combo raises
    ''' this event earlier.
    ''' </summary>
    Private Sub cboWF_Workflow_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboWF_Workflow.SelectedIndexChanged
        If Is_Fill_Grid_On_ComboBox_Selection_Change = True Then
            Call Fill_Grid()
            Call Fill_Grid_2()
        End If
    End Sub
    ''' <summary>
    ''' This handler does not check the load flag. When "all" is checked, the grids hold rows from
    ''' several workflows, so the workflow column is shown in both and the fill methods pass -1 as
    ''' the workflow ID.
    ''' </summary>
    Private Sub chkAllWF_Workflow_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkAllWF_Workflow.CheckedChanged
        cboWF_Workflow.Enabled = Not chkAllWF_Workflow.Checked
        GridEX1.CurrentTable.Columns("WF_Workflow_ID_N").Visible = chkAllWF_Workflow.Checked
        GridEX2.CurrentTable.Columns("WF_Workflow_ID_N").Visible = chkAllWF_Workflow.Checked

        Call Fill_Grid()
        Call Fill_Grid_2()
    End Sub
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub
    ''' <summary>
    ''' A double-click runs Add on the current selection, so the row moves to the linked grid.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        btnAdd.PerformClick()
    End Sub
    Private Sub GridEX2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX2.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX2.RowCount > 0 Then GridEX2.MoveFirst()
            Case Keys.End
                If GridEX2.RowCount > 0 Then GridEX2.MoveLast()
        End Select
    End Sub
    Private Sub GridEX2_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX2.RowDoubleClick
        btnDelete.PerformClick()
    End Sub

    ''' <summary>
    ''' The button stays disabled until Finally, so a second click cannot start another transaction.
    ''' Each selected RowID that is not numeric becomes -1. Rows already linked to the role are
    ''' skipped and do not count as failures. The first insert that returns False stops the loop and
    ''' rolls back every earlier insert. Example: three rows selected, the second already linked:
    ''' the first and third are inserted and committed. The grids reload only on commit.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        btnAdd.Enabled = False
        Dim cn As New SqlConnection(PublicVariables.CnString)
        Dim Result As Boolean = True
        Dim tr As SqlTransaction

        Try
            cn.Open()
            tr = cn.BeginTransaction
            Dim DB As New ERP_DatabaseLayer.Security.SC_Roles_WF_WorkflowFix_Function(tr, cn)

            ' Only GridEX1 rows are read here; their RowID is the fix function's ID.
            For Each itm As GridEXSelectedItem In GridEX1.SelectedItems
                If Result = True Then
                    Dim SC_Roles_WF_WorkflowFix_Function_ID_ As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue( _
                        itm.GetRow.Cells("RowID").Value, -1)
                    If DB.IsUnique_Roles_ID(-1, Roles_ID_, SC_Roles_WF_WorkflowFix_Function_ID_) Then
                        If DB.Insert_(Roles_ID_, SC_Roles_WF_WorkflowFix_Function_ID_) = False Then
                            Result = False
                            Exit For
                        End If
                    End If
                End If
            Next

            If Result Then
                tr.Commit()
                Call Fill_Grid_2()
                Call Fill_Grid()

            Else
                tr.Rollback()

            End If
        Catch ex As Exception
            ' Any exception shows its message without a commit. Closing the connection in Finally
            ' discards the open transaction.
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            If cn.State = ConnectionState.Open Then cn.Close()
            tr = Nothing
            cn = Nothing
            btnAdd.Enabled = True
        End Try

    End Sub
    ''' <summary>
    ''' Works like btnAdd_Click on GridEX2. There, RowID is the ID of the link record itself, so
    ''' Delete_ removes that row. A single failed delete rolls back every delete in the batch.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        btnDelete.Enabled = False
        Dim cn As New SqlConnection(PublicVariables.CnString)
        Dim Result As Boolean = True
        Dim tr As SqlTransaction

        Try
            cn.Open()
            tr = cn.BeginTransaction
            Dim DB As New ERP_DatabaseLayer.Security.SC_Roles_WF_WorkflowFix_Function(tr, cn)

            For Each itm As GridEXSelectedItem In GridEX2.SelectedItems
                If Result = True Then
                    Dim SC_Roles_WF_WorkflowFix_Function_ID_ As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue( _
                        itm.GetRow.Cells("RowID").Value, -1)
                    If DB.Delete_(SC_Roles_WF_WorkflowFix_Function_ID_) = False Then
                        Result = False
                        Exit For
                    End If
                End If
            Next

            If Result Then
                tr.Commit()
                Call Fill_Grid_2()
                Call Fill_Grid()

            Else
                tr.Rollback()

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            If cn.State = ConnectionState.Open Then cn.Close()
            tr = Nothing
            cn = Nothing
            btnDelete.Enabled = True
        End Try
    End Sub
    ''' <summary>
    ''' Adds every row index to the selection, so a following Add acts on the whole grid. The
    ''' selection is not cleared first.
    ''' </summary>
    Private Sub btnSelectAll1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectAll1.Click
        Try
            btnSelectAll1.Enabled = False
            For i As Integer = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(i)
            Next
        Catch ex As Exception

        Finally
            btnSelectAll1.Enabled = True
        End Try
    End Sub
    ''' <summary>
    ''' Selects every linked row, ready for a bulk Delete.
    ''' </summary>
    Private Sub btnSelectAll2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectAll2.Click
        Try
            btnSelectAll2.Enabled = False
            For i As Integer = 0 To GridEX2.RowCount - 1
                GridEX2.SelectedItems.Add(i)
            Next
        Catch ex As Exception

        Finally
            btnSelectAll2.Enabled = True
        End Try
    End Sub
#End Region
#Region "User Defined Events"
    ''' <summary>
    ''' Order matters here. The name, combo and grids are filled while the flag is still False. The
    ''' flag is then enabled, and styling runs last, after the grids are bound.
    ''' </summary>
    Private Sub FormLoadEvents()
        Try
            If Me.IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized

            Call SHOW_INFO_()

            Call Fill_Combo()

            Call Fill_Grid()
            Call Fill_Grid_2()

            Is_Fill_Grid_On_ComboBox_Selection_Change = True
            Call SetUserAccess()
            Call LoadSettings()

        Catch ex As Exception
            Is_Fill_Grid_On_ComboBox_Selection_Change = True
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub
    ''' <summary>
    ''' Lists functions of the chosen workflow (or all workflows, via -1) that have no link to the
    ''' role yet. The subquery filter takes Roles_ID_ as a number. Example: role 5 with workflow 3
    ''' selected lists the unlinked functions of workflow 3.
    ''' </summary>
    Public Sub Fill_Grid()

        Dim strWhere As String = ""

        strWhere &= "AND (RowID NOT IN(SELECT A.WF_WorkflowFix_Function_ID FROM SC_Roles_WF_WorkflowFix_Function A WHERE (A.SC_Roles_ID = " & Roles_ID_ & ")))" & vbCrLf

        Dim itmDB As New ERP_DatabaseLayer.Workflow.WF_WorkflowFix_Function
        Dim WF_Workflow_ID_ As Long = -1
        If chkAllWF_Workflow.Checked = False Then
            ' SelectedValue is converted to Long, so an empty combo with "all" unchecked would
            ' throw here.
            WF_Workflow_ID_ = cboWF_Workflow.SelectedValue
        End If

        Dim dt_Grid As DataTable = itmDB.Select_All_2( _
                                        WF_Workflow_ID_, _
                                        strWhere)
        GridEX1.DataSource = dt_Grid

    End Sub
    ''' <summary>
    ''' Lists the role's existing links under the same workflow filter as Fill_Grid, with no extra
    ''' condition, so the two grids together cover the filtered functions.
    ''' </summary>
    Public Sub Fill_Grid_2()
        Dim DB As New ERP_DatabaseLayer.Security.SC_Roles_WF_WorkflowFix_Function
        Dim WF_Workflow_ID_ As Long = -1
        If chkAllWF_Workflow.Checked = False Then
            WF_Workflow_ID_ = cboWF_Workflow.SelectedValue
        End If

        Dim dt_Grid As DataTable = DB.Select_All( _
                                        Roles_ID_, _
                                        WF_Workflow_ID_, _
                                        "")

        GridEX2.DataSource = dt_Grid
    End Sub
    Private Sub DeleteRecord()

    End Sub
    ''' <summary>
    ''' Only active workflows are offered. The value is RowID, which Fill_Grid and Fill_Grid_2 pass
    ''' on as the workflow ID, and the text shown is RowName.
    ''' </summary>
    Private Sub Fill_Combo()

        Dim itmDB As New ERP_DatabaseLayer.Workflow.WF_Workflow
        Dim dt_Combo As DataTable
        dt_Combo = itmDB.Select_All(IsActive.Active, "")
        With cboWF_Workflow
            .DataSource = dt_Combo
            .ValueMember = "RowID"
            .DisplayMember = "RowName"
        End With

    End Sub
    ''' <summary>
    ''' Shows the role's name in txtRoles_ID_N when the role is found. Lookup errors are ignored, so
    ''' a missing role does not stop the form from loading.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Try

            Dim DB As New ERP_DatabaseLayer.Security.SC_Roles
            Dim Row As DataTable = New System.Data.DataTable
            Row = DB.Select_By_RowID(Roles_ID_)

            If Row.Rows.Count > 0 Then

                txtRoles_ID_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Row.Rows(0)("RowName"), "")

            End If
            Row.Dispose()
            DB = Nothing
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Applies the shared grid styling to both grids. Any failure leaves them with their default
    ''' look.
    ''' </summary>
    Private Sub LoadSettings()

        Try

            ClsGeneral.SetDatagridviewStyle(GridEX1)
            ClsGeneral.SetDatagridviewStyle(GridEX2)

        Catch ex As Exception

        End Try


    End Sub
    Private Sub SaveSettings()

        Try


        Catch ex As Exception

        End Try


    End Sub
    Private Sub SetUserAccess()
        Try

        Catch ex As Exception

        End Try
    End Sub
#End Region

End Class
