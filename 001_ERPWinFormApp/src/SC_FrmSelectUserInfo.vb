' Lists user records in a grid filtered by an active-state combo box and a where-clause fragment.
' It also opens the forms that add, edit, view or delete users and that manage their roles,
' settings, passwords and document acceptance levels. On load, the toolbar is configured, a
' pass-through condition is set, the grid is filled, the search controls are loaded and the saved
' combo index is restored. Fill_Grid is the common refresh path: it remembers the current RowID,
' reloads dt_, hands a trimmed copy to the toolbar for reports and charts, then looks the
' remembered row up again. Deletion runs all selected rows inside one SQL transaction that is
' rolled back on the first failure.
Imports System.Data.SqlClient
Imports Janus.Windows.GridEX

Partial Public Class SC_FrmSelectUserInfo
    Private Const ClassFullName_ As String = "ERP_WinFormApp\Public Class FrmSelectUserInfo\"
    '---------------------------------------------------------------------------------
    Private current_RowID As Int64 = -1
    ''' <summary>
    ''' Latest result of Select_All; it is bound to GridEX1 and copied by SetFastReportDataTable for
    ''' reports.
    ''' </summary>
    Private dt_ As New DataTable
    Private IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' SQL condition fragment passed to Select_All; it is set to "and (1=1)" on load and replaced
    ''' by whichever search control last ran a search.
    ''' </summary>
    Private WhereCondition_ As String
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property
    '---------------------------------------------------------------------------------
#Region "ThisForm_Events"
    ''' <summary>
    ''' Errors while saving the combo setting are swallowed, so a settings failure never blocks
    ''' closing.
    ''' </summary>
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            SaveSettings()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            FormLoadEvents()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Escape first hides the ucWhere2 panel when it is shown, and only a later press closes the
    ''' form. Insert, F2 and F3 act only when the matching toolbar button is visible, so the keys
    ''' follow the same visibility as the toolbar.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            Select Case e.KeyCode
                Case Is = Windows.Forms.Keys.Escape
                    If ucWhere2.Visible = True Then
                        ucWhere2.Visible = False
                    Else
                        Me.Close()
                    End If
                Case Is = Windows.Forms.Keys.Insert
                    If UcGridToolBar1.btnNew_Visible = True Then
                        UcGridToolBar1_Add_Click()
                    End If
                Case Is = Windows.Forms.Keys.F2
                    If UcGridToolBar1.btnEdit_Visible = True Then
                        UcGridToolBar1_Edit_Click()
                    End If
                Case Is = Windows.Forms.Keys.F3
                    If UcGridToolBar1.btnView_Visible = True Then
                        UcGridToolBar1_View_Click()
                    End If
            End Select
        Catch ex As Exception
        End Try
    End Sub
#End Region
#Region "Gridex1_Events"
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            ' The RowCount guard keeps Home and End from moving within an empty grid.
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ' Double-click goes through the edit handler, so it applies the same access check as the
        ' Edit button.
        UcGridToolBar1_Edit_Click()
    End Sub
    Private Sub GridEX1_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick
    End Sub
#End Region
#Region "UcGridToolBar1_Events"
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
        ' Toggles the panel; a search or close in ucWhere2 hides it again.
        ucWhere2.Visible = Not ucWhere2.Visible
    End Sub
#End Region
#Region "ucWhere1_Events"
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As System.String) Handles ucWhere1.Search_Click
        ' ucWhere1 stays visible; its clause replaces the whole current condition rather than
        ' adding to it.
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub
#End Region
#Region "ucWhere2_Events"
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As System.String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ucWhere2.Visible = False 'ممکن است هنگام پیدا کردن نتیجه نباشد در نظر گرفته شود
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub
#End Region
#Region "Button_Click_Events"
    ''' <summary>
    ''' Adds every row index to SelectedItems so that DeleteRecord processes all rows. The button is
    ''' disabled during the loop and re-enabled in Finally even when an error occurs.
    ''' </summary>
    Private Sub btnSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            btnSelectAll.Enabled = False
            For i As Int32 = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(i)
            Next
        Catch ex As Exception
        Finally
            btnSelectAll.Enabled = True
        End Try
    End Sub
    Private Sub btnUserInfoRoles_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUserInfoRoles.Click
        ' This and the three handlers below share one pattern: an IsAccess check with the
        ' handler's own code, then a current data row (RowIndex not negative), then its RowID
        ' passed on, or -1 when the cell is not numeric.
        If ERP_DatabaseLayer.General.Functions.IsAccess(24001, True) = False Then Return
        If GridEX1.RowCount = 0 Then Return
        If GridEX1.CurrentRow Is Nothing Then Return
        If GridEX1.CurrentRow.RowIndex < 0 Then Return
        With New SC_FrmSelectUserInfoRoles
            .IsShowMaximized = False
            .UserInfo_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            ' The roles form opens modeless and not maximized, so several can be open beside this
            ' list.
            .Show()
            .Focus()
        End With
    End Sub
    Private Sub btnUserSettings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUserSettings.Click
        If ERP_DatabaseLayer.General.Functions.IsAccess(24003, True) = False Then Return
        If GridEX1.RowCount = 0 Then Return
        If GridEX1.CurrentRow Is Nothing Then Return
        If GridEX1.CurrentRow.RowIndex < 0 Then Return
        Dim obj As New SC_FrmEditAppUserSettings
        obj.SC_UserInfo_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        ' Opened modally and disposed only after it closes, so this form waits for the settings
        ' edit.
        obj.ShowDialog()
        obj.Dispose()
    End Sub
    Private Sub btnChangePassword_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnChangePassword.Click
        If ERP_DatabaseLayer.General.Functions.IsAccess(24004, True) = False Then Return
        If GridEX1.RowCount = 0 Then Return
        If GridEX1.CurrentRow Is Nothing Then Return
        If GridEX1.CurrentRow.RowIndex < 0 Then Return
        Dim obj As New SC_FrmChangePassword
        obj.RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        ' Modal like the settings form; the RowID goes to the password form through RowID_.
        obj.ShowDialog()
        obj.Dispose()
    End Sub
    Private Sub btnSC_UserInfo_AC_AcceptDocLevel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSC_UserInfo_AC_AcceptDocLevel.Click
        If ERP_DatabaseLayer.General.Functions.IsAccess(24002, True) = False Then Return
        If GridEX1.RowCount = 0 Then Return
        If GridEX1.CurrentRow Is Nothing Then Return
        If GridEX1.CurrentRow.RowIndex < 0 Then Return
        With New SC_FrmSelectUserInfo_AC_AcceptDocLevel
            .IsShowMaximized = False
            .UserInfo_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            ' Modeless, like the roles form.
            .Show()
            .Focus()
        End With
    End Sub


#End Region
#Region "ThisForm_Functions"
    Private Sub FormLoadEvents()
        Try
            If IsShowMaximized_ = True Then
                Me.WindowState = FormWindowState.Maximized
            End If
            With UcGridToolBar1
                ' The UniqName combines the form name with the current user's RowID, so each
                ' logged-in user gets a distinct name.
                .UniqName = Me.Name & ERP_Common.PublicVariables.CurrentUserInfo_.RowID.ToString
                .UniqNameReport = Me.Name
                .ConnectionString = ERP_Common.PublicVariables.CnString
                .OwenerForm = Me
            End With
            ' "(1=1)" is always true, so the first fill is filtered only by the active-state
            ' combo.
            WhereCondition_ = "and (1=1)"
            ' The toolbar is configured above, before this first fill, because Fill_Grid hands it
            ' the report and chart tables.
            Fill_Grid()
            ucWhere1.UserControl_Load()
            ucWhere2.UserControl_Load()
            UcGridToolBar1.UserControl_Load()
            ' Runs after the first fill. Restoring a different combo index raises
            ' SelectedIndexChanged, which fills the grid a second time with the restored filter.
            LoadSettings()
            SetUserAccess()
        Catch ex As Exception
        End Try
    End Sub

#End Region
#Region "Fill_Functions"
    Public Sub Fill_Grid()
        ' Captured before rebinding because assigning a new DataSource replaces the grid rows and
        ' their current position.
        Set_current_RowID()
        With New ERP_DatabaseLayer.Security.SC_UserInfo
            ' The combo's SelectedIndex is cast directly to the IsActive enum, so the order of the
            ' combo items must match the enum values.
            dt_ = .Select_All(CType(cboIsActive_SC_UserInfo.SelectedIndex, ERP_Common.Enums.IsActive), WhereCondition_)
        End With
        GridEX1.DataSource = dt_
        SetFastReportDataTable()
        ' Looks up current_RowID in the RowID column of the rebound grid; when it is -1 or that
        ' user is no longer in the result, nothing matches.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub
    Private Sub Set_current_RowID()
        ' Reset first so that every early return leaves "no row" rather than a stale id.
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Return
        If IsNothing(GridEX1.CurrentRow) = True Then Return
        If GridEX1.CurrentRow.RowIndex < 0 Then Return
        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub
    Private Sub SetFastReportDataTable()
        ' Works on a copy, so removing RowID and renaming captions leaves dt_ and the grid columns
        ' untouched; the same copy serves both report and chart.
        Dim dtReport As DataTable = dt_.Copy
        With dtReport.Columns
            .Remove("RowID")
            .Item("RowName").Caption = "نام و نام خانوادگی"
            .Item("UserLoginName").Caption = "نام کاربری"
            .Item("IsAdmin").Caption = "مدیر"
            .Item("IsActive").Caption = "فعال"
            .Item("RowDesc").Caption = "توضیحات"
        End With
        With UcGridToolBar1
            .DataTableFastReport = dtReport
            .DataTableChart = dtReport
        End With
    End Sub

#End Region
#Region "Data_Functions"
    Private Sub ShowNewForm()
        ' The new-user form opens modeless and receives this form through CalledForm_.
        If ERP_DatabaseLayer.General.Functions.IsAccess(21001, True) = False Then Return
        With New SC_FrmNewUserInfo
            .CalledForm_ = Me
            .Show()
        End With
    End Sub
    Private Sub ShowEditForm()
        If ERP_DatabaseLayer.General.Functions.IsAccess(22001, True) = False Then Return
        If GridEX1.RowCount = 0 Then Return
        If IsNothing(GridEX1.CurrentRow) Then Return
        If GridEX1.CurrentRow.RowIndex < 0 Then Return
        With New SC_FrmNewUserInfo
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit
            .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub
    Private Sub ShowViewForm()
        ' Unlike add, edit and delete, viewing has no IsAccess check.
        If GridEX1.RowCount = 0 Then Return
        If IsNothing(GridEX1.CurrentRow) Then Return
        If GridEX1.CurrentRow.RowIndex < 0 Then Return
        With New SC_FrmNewUserInfo
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.View
            .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub
    Private Sub DeleteRecord()
        If ERP_DatabaseLayer.General.Functions.IsAccess(23001, True) = False Then Return
        Dim SelectedRowCount As Integer = GridEX1.SelectedItems.Count
        If SelectedRowCount = 0 Then Exit Sub
        ' The connection and transaction open before the confirmation prompt, so they exist even
        ' when the user declines.
        Dim cn As New SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim count As Integer = 0
        Dim IsRollBack As Boolean = False
        cn.Open()
        Dim tr As SqlTransaction = cn.BeginTransaction
        Dim _SC_UserInfo As ERP_DatabaseLayer.Security.SC_UserInfo = New ERP_DatabaseLayer.Security.SC_UserInfo(tr, cn)
        With ProgressBarItem1
            .Visible = True
            .Maximum = SelectedRowCount
            .Minimum = 0
            .Value = 0
        End With
        Try
            ' Exit Sub inside Try still runs Finally. If the user answers No, IsRollBack is False
            ' and count is 0, so an empty transaction commits, no message appears and the grid is
            ' not refilled.
            If WelmeviaLibrary.Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub
            Dim row As GridEXSelectedItem
            Dim RecordID As Int64
            For Each row In GridEX1.SelectedItems
                RecordID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(row.GetRow.Cells("RowID").Value, -1)
                ' Delete_ runs on the shared transaction. A False result flags rollback, moves the
                ' grid to the failing row and leaves the loop, so rows deleted earlier are undone
                ' too. For example, with five rows selected and the third failing, the first two
                ' deletes are rolled back and no count message appears.
                If _SC_UserInfo.Delete_(RecordID) = True Then
                    count += 1
                Else
                    IsRollBack = True
                    GridEX1.MoveTo(row.GetRow)
                    Exit Sub
                End If
                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                ' DoEvents lets the progress bar and toolbar repaint between deletes.
                My.Application.DoEvents()
            Next

        Catch ex As Exception
            IsRollBack = True
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            ' The commit happens only when no delete failed and no exception occurred; the grid is
            ' refilled only when at least one row was actually deleted.
            If IsRollBack = False Then
                tr.Commit()
                If count > 0 Then
                    WelmeviaLibrary.Msg.Info("تعداد " & count.ToString & " رکورد حذف گردید ")
                    Me.Fill_Grid()
                End If
            Else
                tr.Rollback()
            End If
            ' The connection and transaction are released on every exit path, including the
            ' declined prompt and a failed delete.
            cn.Close()
            cn.Dispose()
            tr.Dispose()
            _SC_UserInfo = Nothing
            ProgressBarItem1.Visible = False
        End Try
    End Sub
#End Region
#Region "LoadSaveSettings_Functions"
    Private Sub LoadSettings()
        Try
            ' Errors restoring the index or applying the grid style are swallowed, and the grid
            ' then keeps whatever state the first fill left.
            Me.cboIsActive_SC_UserInfo.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_SC_UserInfo
            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub SaveSettings()
        Try
            ' The combo index is stored in the shared setting and saved, and LoadSettings restores
            ' it the next time the form loads.
            Settings_cboIsActive.Default.cboIsActive_SC_UserInfo = Me.cboIsActive_SC_UserInfo.SelectedIndex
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

    Private Sub cboIsActive_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboIsActive_SC_UserInfo.SelectedIndexChanged
        ' Each change of the active-state filter refills the grid, keeping the current
        ' WhereCondition_.
        Fill_Grid()
    End Sub



End Class
