' Lists roles in a grid filtered by an active-state combo and a where clause, and opens child
' forms to add, edit or view a role or to manage the selected role's app objects, workflow
' functions and menus. Fill_Grid is the single refresh path: it reloads dt_ through
' SC_Roles.Select_All, rebinds the grid, gives a trimmed copy to the toolbar for reports and
' charts, and reselects the row that was current by its RowID. Load sets up the toolbar, seeds
' WhereCondition_, fills the grid, then restores the saved combo index, which refills the grid
' again through its change event when the index changes. Deleting runs all selected rows through
' one SQL transaction.
Imports System.Data.SqlClient
Imports DevComponents.DotNetBar
Imports Janus.Windows.GridEX
Imports ERP_DatabaseLayer.Security
Imports ERP_DatabaseLayer
Imports WelmeviaLibrary
Imports ERP_Common
Imports ERP_DatabaseLayer.General
Imports ERP_WinFormApp.Settings_cboIsActive
Imports WelmeviaLibrary.WelmeviaValidation

Public Class SC_FrmSelectRoles

#Region "Variables"
    Private Const ClassFullName_ As String = "ERP_WinFormApp\Public Class FrmSelectRoles\"
    ''' <summary>
    ''' RowID of the row that was current before the last refill; -1 means none, and Fill_Grid
    ''' searches for it afterwards to restore the position.
    ''' </summary>
    Private current_RowID As Int64 = -1
    ''' <summary>
    ''' Last table returned by Select_All and bound to GridEX1; SetFastReportDataTable works on a
    ''' copy of it, so the grid keeps all its columns.
    ''' </summary>
    Private dt_ As New DataTable
    ''' <summary>
    ''' Read only in FormLoadEvents, so it must be set before Show; the child forms opened here set
    ''' it to False.
    ''' </summary>
    Private IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' SQL fragment passed to Select_All; it starts with "and", so it is appended after an existing
    ''' condition rather than standing alone.
    ''' </summary>
    Private WhereCondition_ As String
#End Region

#Region "Constructors"
#End Region

#Region "Properties"

    ''' <summary>
    ''' Changing this after the form has loaded does not change the window state.
    ''' </summary>
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property

    ' WhereCondition
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property

#End Region

#Region "Events"

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Errors while saving settings are swallowed, so closing always goes on.
        Try
            SaveSettings()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            FormLoadEvents()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' nokte: form keypreview must be set to true

        ' Esc          = Close Form / Close Search Panel
        ' F2           = Edit
        ' F3           = View
        ' Insert       = Add

        Try
            ' Each shortcut only runs a toolbar action whose button is visible, so hiding a button
            ' also turns off its key.
            Select Case e.KeyCode
                Case Keys.Escape
                    ' Escape first closes the open search panel; only a second press closes the
                    ' form.
                    If ucWhere2.Visible = True Then
                        ucWhere2.Visible = False
                    Else
                        Me.Close()
                    End If
                Case Keys.Insert
                    If UcGridToolBar1.btnNew_Visible = True Then
                        UcGridToolBar1_Add_Click()
                    End If
                Case Keys.F2
                    If UcGridToolBar1.btnEdit_Visible = True Then
                        UcGridToolBar1_Edit_Click()
                    End If
                Case Keys.F3
                    If UcGridToolBar1.btnView_Visible = True Then
                        UcGridToolBar1_View_Click()
                    End If
            End Select
        Catch ex As Exception
        End Try
    End Sub

    Private Sub cboIsActive_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboIsActive_SC_Roles.SelectedIndexChanged
        ' Every change of the active-state filter reloads the grid, including the change
        ' LoadSettings makes at load.
        Call Fill_Grid()
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                ' Skipped on an empty grid, where there is no row to move to.
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ' Goes through the toolbar handler, so a double-click gets the same access check and
        ' current-row guards as F2.
        UcGridToolBar1_Edit_Click()
    End Sub
    Private Sub GridEX1_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick

    End Sub
    Private Sub UcGridToolBar1_Add_Click() Handles UcGridToolBar1.Add_Click
        ShowNewForm()
    End Sub
    Private Sub UcGridToolBar1_Delete_Click() Handles UcGridToolBar1.Delete_Click
        DeleteRecord()
    End Sub
    Private Sub UcGridToolBar1_Edit_Click() Handles UcGridToolBar1.Edit_Click
        ShowEditForm()
    End Sub
    Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
        ShowViewForm()
    End Sub
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
    End Sub
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        ' ucWhere1 applies its filter and stays on screen, while the ucWhere2 panel hides after a
        ' search.
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub
    Private Sub btnSelectAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSelectAll.Click
        Try
            ' Adds every row index to the selection so DeleteRecord acts on all rows; the button
            ' is disabled during the loop and re-enabled in Finally even if adding fails.
            btnSelectAll.Enabled = False
            For i As Integer = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(i)
            Next
        Catch ex As Exception
        Finally
            btnSelectAll.Enabled = True
        End Try
    End Sub
    Private Sub btnRolesFix_AppObject_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRolesFix_AppObject.Click
        ' Each of the three role buttons checks its own access code, then needs a current data
        ' row; the role's RowID is read with -1 as the default value.
        If Functions.IsAccess(24005, True) = False Then Exit Sub

        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim frm As New SC_FrmSelectRolesFix_AppObject
        With frm
            ' The child opens in normal window state and modeless through Show, so several can
            ' stay open beside this list.
            .IsShowMaximized = False
            .Roles_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
            .Focus()
        End With
    End Sub

    Private Sub btnSC_Roles_WF_WorkflowFix_Function_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSC_Roles_WF_WorkflowFix_Function.Click
        If Functions.IsAccess(24007, True) = False Then Exit Sub

        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim frm As New SC_FrmSelectRolesWorkflowFix_Function
        With frm
            .IsShowMaximized = False
            .Roles_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
            .Focus()
        End With
    End Sub

    Private Sub btnRolesMenues_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRolesMenues.Click
        If Functions.IsAccess(24006, True) = False Then Exit Sub

        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim frm As New SC_FrmSelectRolesMenue
        With frm
            .IsShowMaximized = False
            .Roles_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
            .Focus()
        End With
    End Sub

#End Region

#Region "Functions & Procedures"

    Private Sub FormLoadEvents()
        Try
            If IsShowMaximized_ = True Then
                Me.WindowState = FormWindowState.Maximized
            End If

            ' this part is required for devtools 
            With UcGridToolBar1
                ' this part is Required 
                .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
                .UniqNameReport = Me.Name
                .ConnectionString = PublicVariables.CnString
                .OwenerForm = Me
            End With
            ' A condition that always holds, so the first fill is filtered only by the combo.
            WhereCondition_ = "and (1=1)"
            ' The grid is filled before the where panels and toolbar load and before LoadSettings
            ' restores the saved combo index.
            Fill_Grid()
            ucWhere1.UserControl_Load()
            ucWhere2.UserControl_Load()
            UcGridToolBar1.UserControl_Load()

            LoadSettings()
            SetUserAccess()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Public Sub Fill_Grid()
        ' The current RowID is recorded before rebinding replaces the rows.
        Set_current_RowID()

        Dim clsObj As New SC_Roles
        ' The combo's index itself, not its text, goes to Select_All as the active-state filter,
        ' so the order of the combo's items matters.
        dt_ = clsObj.Select_All(cboIsActive_SC_Roles.SelectedIndex, WhereCondition_)
        ' After rebinding, Find looks for current_RowID in the RowID column; if that row is gone
        ' or filtered out, or the id is -1, no saved row is found.
        GridEX1.DataSource = dt_
        ' summary
        SetFastReportDataTable()

        ' go to the last bookmarked row
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    Private Sub Set_current_RowID()
        ' Reset first so every early exit leaves -1.
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub

    Private Sub SetFastReportDataTable()
        ' Removing RowID and UniqueIdentifierValue on the copy hides them from reports and charts
        ' only; the caption lines need RowName, IsActive and RowDesc to exist, or Item returns
        ' Nothing and setting Caption throws.
        Dim obj_dt As DataTable = dt_.Copy

        With obj_dt.Columns
            .Remove("RowID")

            ' set culumn names
            .Item("RowName").Caption = "نام نقش"
            .Item("IsActive").Caption = "فعال"
            .Item("RowDesc").Caption = "توضیحات"

            .Remove("UniqueIdentifierValue")
        End With

        ' The same table object is given to both the report and the chart.
        UcGridToolBar1.DataTableFastReport = obj_dt
        UcGridToolBar1.DataTableChart = obj_dt
    End Sub

    Private Sub ShowNewForm()
        ' Adding needs access code 21002, editing 22002 and deleting 23002, while ShowViewForm
        ' checks none.
        If Functions.IsAccess(21002, True) = False Then Exit Sub

        Dim frm As New SC_FrmNewRoles
        With frm
            ' For a new record FormMode_ and RowID_ are left unset; Edit and View set both.
            .CalledForm_ = Me
            .Show()
        End With
    End Sub

    Private Sub ShowEditForm()
        If Functions.IsAccess(22002, True) = False Then Exit Sub
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim frm As New SC_FrmNewRoles
        With frm
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.Edit
            .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub

    Private Sub ShowViewForm()
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim frm As New SC_FrmNewRoles
        With frm
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.View
            .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub

    Private Sub DeleteRecord()
        If Functions.IsAccess(23002, True) = False Then Exit Sub

        ' With nothing selected no connection is opened.
        Dim cnt As Integer = GridEX1.SelectedItems.Count
        If cnt = 0 Then Exit Sub

        Dim cn As New SqlConnection(PublicVariables.CnString)
        Dim DeleteCounter As Integer = 0
        Dim HasTransactionError As Boolean = False

        ' The connection and transaction are open before the confirmation, so answering No still
        ' passes through Finally, which commits the empty transaction and closes the connection.
        cn.Open()
        Dim myTransaction As SqlTransaction = cn.BeginTransaction()
        ' SC_Roles is built on this transaction and connection so each Delete_ joins the same
        ' transaction.
        Dim clsObj As New SC_Roles(myTransaction, cn)

        ' initialize progressbaritem1
        With ProgressBarItem1
            .Visible = True
            .Maximum = cnt
            .Minimum = 0
            .Value = 0
        End With


        Try
            ' if not confirmed then exit
            If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub

            ' Stops at the first failed delete and moves the grid to that row; the flag then rolls
            ' back every earlier delete in the loop as well.
            For Each row As GridEXSelectedItem In GridEX1.SelectedItems
                Dim lng_ As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(row.GetRow.Cells("RowID").Value, -1)

                If clsObj.Delete_(lng_) = True Then
                    DeleteCounter += 1
                Else
                    HasTransactionError = True

                    ' go to deleting error row
                    GridEX1.MoveTo(row.GetRow)
                    Exit For
                End If

                ' increase progress bar
                ProgressBarItem1.Value += 1
                ' Refresh and DoEvents let the progress bar repaint during the loop; DoEvents also
                ' lets other UI events run while the transaction is open.
                Bar1.Refresh()
                My.Application.DoEvents()
            Next

        Catch ex As Exception
            HasTransactionError = True
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            ' RollBack if has error
            If HasTransactionError = False Then
                ' For example, with 5 selected rows all deleted, the transaction commits, the
                ' message reports 5 and the grid refills; if the third delete fails, all are
                ' rolled back and the grid is not refilled.
                myTransaction.Commit()
                If DeleteCounter > 0 Then
                    Msg.Info("تعداد " & DeleteCounter.ToString & " رکورد حذف گردید ")
                    Call Fill_Grid()
                End If
            Else
                myTransaction.Rollback()
            End If

            ' The connection is closed and disposed on every path, including a declined
            ' confirmation and an exception.
            cn.Close()
            cn.Dispose()
            myTransaction.Dispose()
            clsObj = Nothing
            ProgressBarItem1.Visible = False
        End Try
    End Sub

    Private Sub LoadSettings()
        Try
            ' load settings
            cboIsActive_SC_Roles.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_SC_Roles

            ' set gridex style
            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SaveSettings()
        Try
            ' save setting
            Settings_cboIsActive.Default.cboIsActive_SC_Roles = cboIsActive_SC_Roles.SelectedIndex
            Settings_cboIsActive.Default.Save()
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
