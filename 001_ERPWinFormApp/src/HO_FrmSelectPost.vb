' Lists the current company's posts in a Janus grid and lets the user add, edit, view, delete,
' activate or deactivate them. Rows are filtered by an active-status combo, an organization-chart
' lookup and a where clause from two search controls. Fill_Grid is the one path that queries
' HO_Post.Select_All_, binds the result, feeds a trimmed copy to the toolbar's report and chart,
' and reselects the previous row by RowID. Bulk delete and activation change every selected row
' inside one SQL transaction and refill the grid only after commit. HO_OrganizationChart_ID_ and
' IsShowMaximized must be set before the form loads to have any effect.
Imports System.Data.SqlClient
Imports DevComponents.DotNetBar
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.General.Functions
Imports ERP_Common.Enums
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports MelriRia
Public Class HO_FrmSelectPost
    ''' <summary>
    ''' RowID of the row that was current before the last refill, or -1 when there was none;
    ''' Fill_Grid uses it to find that row again in the new data.
    ''' </summary>
    Private current_RowID As Long = -1
    ''' <summary>
    ''' Last result of Select_All_, bound to the grid; SetFastReportDataTable copies it, so it must
    ''' be filled before that call.
    ''' </summary>
    Private dt_ As New DataTable
    ''' <summary>
    ''' Read only in Set_ucf_Properties_ucfCM_GoodCategory during load, so it preselects the
    ''' organization chart only when set before the form is shown.
    ''' </summary>
    Public HO_OrganizationChart_ID_ As Long = -1 'به عنوان فیلد فیلتر

    ''' <summary>
    ''' Defaults to True; FormLoadEvents reads it once, so setting it after load does not change the
    ''' window state.
    ''' </summary>
    Private IsShowMaximized_ As Boolean = True
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property
    ''' <summary>
    ''' Extra SQL fragment passed to Select_All_, in the form "and (...)"; the search controls
    ''' overwrite it with the clause they build.
    ''' </summary>
    Private WhereCondition_ As String = ""
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property

#Region "Form Events"
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape first closes an open search panel and only closes the form when the panel is
        ' hidden; the other keys act only if the matching toolbar button is visible.
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Keys.Insert
                If UcGridToolBar1.btnNew_Visible Then UcGridToolBar1_Add_Click()
            Case Keys.F2
                If UcGridToolBar1.btnEdit_Visible Then UcGridToolBar1_Edit_Click()
            Case Keys.F3
                If UcGridToolBar1.btnView_Visible Then UcGridToolBar1_View_Click()
        End Select
    End Sub

    ''' <summary>
    ''' Any change of the active filter, including the one LoadSettings makes when it restores the
    ''' saved index, requeries the grid.
    ''' </summary>
    Private Sub cboIsActive_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboIsActive_HO_Post.SelectedIndexChanged
        Fill_Grid()
    End Sub

#End Region

#Region "Grid Events"
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_Edit_Click()
    End Sub
#End Region

#Region "ToolBar Events"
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
        ' ucWhere2 is a floating search panel; BringToFront keeps it above the grid when shown.
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub

    ''' <summary>
    ''' ucWhere1 stays on screen, so its search only refreshes, while ucWhere2 below also hides
    ''' itself after searching.
    ''' </summary>
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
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

#End Region

#Region "FormToolbar Events"
    Private Sub btnSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            ' The button stays disabled while the rows are added, and the Finally block turns it
            ' back on even if adding a row throws, since the exception is swallowed.
            btnSelectAll.Enabled = False

            For i As Integer = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(i)
            Next
        Catch ex As Exception
        Finally
            btnSelectAll.Enabled = True
        End Try
    End Sub

    Private Sub btnUpdate_IsActive_1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpdate_IsActive_1.Click
        Update_IsActive(True)
    End Sub
    Private Sub btnUpdate_IsActive_2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpdate_IsActive_2.Click
        Update_IsActive(False)
    End Sub
    Private Sub btnHO_PersonnelPost_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHO_PersonnelPost.Click
        Dim frm As HO_FrmSelectPersonnelPost

        ' Needs a current data row; the personnel-post form gets the post's RowID and opens in a
        ' normal window.
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        frm = New HO_FrmSelectPersonnelPost
        With frm
            .IsShowMaximized = False
            .HO_Post_ID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D)
            .Show()
            .Focus()
        End With
    End Sub

#End Region

    ' FormLoadEvents
    ' Fill_Grid
    ' Set_current_RowID
    ' SetFastReportDataTable

    ' ShowNewForm | ShowEditForm | ShowViewForm
    ' DeleteRecord
    ' Update_IsActive


#Region "Form Functions"
    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If

        With UcGridToolBar1
            ' The user's RowID is appended to the form name, so the toolbar keys its grid settings
            ' per user (user 12 gives the form name followed by "12"), while reports are keyed by
            ' the form name alone.
            .UniqName = Me.Name & CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = CnString
        End With

        ' Must run before the first Fill_Grid, because the query reads the lookup's ReturnId.
        Set_ucf_Properties_ucfCM_GoodCategory()

        ' Loading with "and (1=0)" binds an empty result, giving the grid its columns without
        ' fetching rows; the clause is then reset to "and (1=1)" so later refills return all rows
        ' matching the other filters.
        WhereCondition_ = "and (1=0)"
        Fill_Grid()
        WhereCondition_ = "and (1=1)"

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        SetUserAccess()

        LoadSettings()
    End Sub

    ''' <summary>
    ''' Limits the organization-chart lookup to the current company, e.g. company RowID 5 gives
    ''' "(GN_Company_ID = 5) ", and preselects HO_OrganizationChart_ID_.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfCM_GoodCategory()
        Dim ss_whereclause As String
        With ucfHO_OrganizationChart
            .ConnectionString = CnString

            ss_whereclause = ""
            ss_whereclause &= "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf

            .WhereClause = ss_whereclause
            .ID = HO_OrganizationChart_ID_
        End With
    End Sub

    ''' <summary>
    ''' Public, so code outside the form can trigger a refresh; the combo's SelectedIndex is passed
    ''' as the active-status filter together with the lookup's ReturnId and WhereCondition_.
    ''' </summary>
    Public Sub Fill_Grid()
        ' Reads the current RowID before rebinding, because setting DataSource resets the grid's
        ' position.
        Set_current_RowID()

        Dim HO_Post As New ERP_DatabaseLayer.HumanAndOrganization.HO_Post
        dt_ = HO_Post.Select_All_(cboIsActive_HO_Post.SelectedIndex, ucfHO_OrganizationChart.ReturnId, WhereCondition_)
        GridEX1.DataSource = dt_

        SetFastReportDataTable()

        ' Looks up the saved RowID in the new data; with -1 or a deleted row nothing matches and
        ' the grid keeps its default position.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    ''' <summary>
    ''' Leaves current_RowID at -1 when there is no current row or the current row is not a data row
    ''' (negative RowIndex); otherwise takes its RowID, with -1 passed as the fallback value.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1

        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D)
    End Sub

    Private Sub SetFastReportDataTable()
        ' Works on a copy so that dropping technical columns and setting captions does not change
        ' the table bound to the grid. Every named column must exist in Select_All_'s result:
        ' Remove throws ArgumentException on a missing name and Item returns Nothing.
        Dim q As DataTable = dt_.Copy
        With q.Columns
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("HO_OrganizationChart_ID")
            .Remove("RowCodeSort")

            .Item("RowCode").Caption = "کد پست"
            .Item("RowName").Caption = "نام پست"
            .Item("DutiesOfPost").Caption = "شرح وظایف پست"

            .Item("HO_OrganizationChart_ID_C").Caption = "کد چارت سازمانی"
            .Item("HO_OrganizationChart_ID_N").Caption = "نام چارت سازمانی"

            .Item("IsActive").Caption = "فعال"
            .Item("RowDesc").Caption = "توضیحات"

            .Remove("InsertedBy")
            .Remove("UpdatedBy")

            .Item("FDateInsert").Caption = "تاریخ ثبت رکورد"
            .Item("FDateUpdate").Caption = "تاریخ ویرایش رکورد"
            .Item("FTimeInsert").Caption = "زمان ثبت رکورد"
            .Item("FTimeUpdate").Caption = "زمان ویرایش رکورد"
            .Item("InsertServerDateTime").Caption = "تاریخ و زمان ثبت رکورد در سرور"
            .Item("UpdateServerDateTime").Caption = "تاریخ و زمان ویرایش رکورد در سرور"
            .Item("RowUpdateVersion").Caption = "نسخه رکورد"

            .Item("InsertedBy_N").Caption = "کاربر ثبت کننده"
            .Item("UpdatedBy_N").Caption = "کاربر ویرایش کننده"

            .Remove("UniqueIdentifierValue")
        End With

        ' The same trimmed table serves both the report and the chart.
        UcGridToolBar1.DataTableFastReport = q
        UcGridToolBar1.DataTableChart = q
    End Sub

    Private Sub ShowNewForm()
        ' Opens an empty post form preset to the organization chart now chosen in the lookup;
        ' passing Me as the calling form gives the new form a reference back to this one.
        If Not IsAccess(71003, True) Then Exit Sub

        Dim frm As New HO_FrmNewPost
        With frm
            .CalledForm_ = Me
            .HO_OrganizationChart_ID_ = ucfHO_OrganizationChart.ReturnId
            .Show()
        End With
    End Sub

    Private Sub ShowEditForm()
        ' Needs its own access right and a current data row; View below checks no access right,
        ' only that a row is current.
        If Not IsAccess(72003, True) Then Exit Sub
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim frm As New HO_FrmNewPost
        With frm
            .CalledForm_ = Me
            .FormMode_ = FrmNewEditModes.EditMode
            .RowID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D)
            .Show()
        End With
    End Sub

    Private Sub ShowViewForm()
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim frm As New HO_FrmNewPost
        With frm
            .CalledForm_ = Me
            .FormMode_ = FrmNewEditModes.ViewMode
            .RowID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D)
            .Show()
        End With
    End Sub

    Private Sub DeleteRecord()
        If Not IsAccess(73003, True) Then Exit Sub

        Dim ss_rowCount, i As Integer
        ' Acts on the selected rows, not on the current row, so nothing happens when rows are only
        ' focused and not selected.
        ss_rowCount = GridEX1.SelectedItems.Count

        If ss_rowCount = 0 Then Exit Sub
        If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub

        Dim flag_Success As Boolean = False
        Err_.ClearErr()

        Dim sqlConnection As New SqlConnection(CnString)

        i = 0
        Dim SQLTrans As SqlTransaction
        Dim HO_Post As ERP_DatabaseLayer.HumanAndOrganization.HO_Post
        Dim Item As Janus.Windows.GridEX.GridEXSelectedItem
        Dim RowID As Long
        With ProgressBarItem1
            .Visible = True
            .Maximum = ss_rowCount
            .Minimum = 0
            .Value = 0
        End With
        ' All deletes share one transaction. The first failed delete moves the grid to that row
        ' and leaves the Try before Commit, so none of the selected rows are deleted. An exception
        ' also skips Commit and is traced; flag_Success stays False and Err_.MsgErr reports it.
        Me.Enabled = False
        Try
            sqlConnection.Open()
            SQLTrans = sqlConnection.BeginTransaction()

            HO_Post = New ERP_DatabaseLayer.HumanAndOrganization.HO_Post(SQLTrans, sqlConnection)

            For Each Item In GridEX1.SelectedItems
                RowID = GetNumericValue(Item.GetRow.Cells("RowID").Value, -1D)

                If HO_Post.Delete_(GetNumericValue(RowID, -1D)) Then
                    i += 1
                Else
                    GridEX1.MoveTo(Item.GetRow)
                    Exit Try
                End If

                ' The progress bar advances once per successful delete; Refresh and DoEvents
                ' repaint it during the loop.
                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                My.Application.DoEvents()
            Next

            SQLTrans.Commit()
            flag_Success = True

        Catch Ex As Exception
            Err_.ErrDesc = Ex.Message
        Finally
            Me.Enabled = True
        End Try

        If sqlConnection.State = ConnectionState.Open Then sqlConnection.Close()

        ' The grid is refilled and the count shown only after a commit; on failure the grid keeps
        ' the old rows and Err_ shows the stored error.
        If flag_Success Then
            If i > 0 Then
                Fill_Grid()
                Msg.Info("تعداد " & i.ToString & " رکورد حذف گردید ")
            End If
        Else
            Err_.MsgErr()
        End If

        ProgressBarItem1.Visible = False
    End Sub

    ''' <summary>
    ''' Uses the same access right as editing. True activates and False deactivates the selected
    ''' rows, and the flag also chooses the confirmation text.
    ''' </summary>
    Private Sub Update_IsActive(ByVal IsActive__ As Boolean)
        If Not IsAccess(72003, True) Then Exit Sub

        Dim ss_rowCount, i As Integer
        ss_rowCount = GridEX1.SelectedItems.Count

        If ss_rowCount = 0 Then Exit Sub

        Dim ss As String = ""
        If IsActive__ Then
            ss = "آیا از فعال کردن رکوردهای انتخاب شده مطمئن هستید"
        Else
            ss = "آیا از غیر فعال کردن رکوردهای انتخاب شده مطمئن هستید"
        End If
        If Msg.Question(ss, "تغییر وضعیت فعال") = MsgBoxResult.No Then Exit Sub

        Dim flag_Success As Boolean = False
        Err_.ClearErr()

        Dim sqlConnection As New SqlConnection(CnString)

        i = 0
        Dim SQLTrans As SqlTransaction
        Dim SharedSQL As ERP_DatabaseLayer.SharedSQL.SharedSQL
        Dim Item As Janus.Windows.GridEX.GridEXSelectedItem
        Dim RowID As Long
        With ProgressBarItem1
            .Visible = True
            .Maximum = ss_rowCount
            .Minimum = 0
            .Value = 0
        End With
        Try
            sqlConnection.Open()
            SQLTrans = sqlConnection.BeginTransaction()

            SharedSQL = New ERP_DatabaseLayer.SharedSQL.SharedSQL(SQLTrans, sqlConnection)

            For Each Item In GridEX1.SelectedItems
                RowID = GetNumericValue(Item.GetRow.Cells("RowID").Value, -1D)

                ' The SharedSQL helper takes the table name, so the same routine serves other
                ' tables; one failed row moves the grid to it and leaves the Try before Commit, so
                ' no row is changed.
                If SharedSQL.Update_IsActive("HO_Post", RowID, IsActive__) Then
                    i += 1
                Else
                    GridEX1.MoveTo(Item.GetRow)
                    Exit Try
                End If

                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                My.Application.DoEvents()
            Next

            SQLTrans.Commit()
            flag_Success = True

        Catch Ex As Exception
            Err_.ErrDesc = Ex.Message
        Finally
        End Try

        If sqlConnection.State = ConnectionState.Open Then sqlConnection.Close()

        ' Same outcome handling as DeleteRecord: refill and report the count only when the
        ' transaction was committed.
        If flag_Success Then
            If i > 0 Then
                Fill_Grid()
                Msg.Info("تعداد " & i.ToString & " رکورد بروزرسانی گردید ")
            End If
        Else
            Err_.MsgErr()
        End If

        ProgressBarItem1.Visible = False
    End Sub

    Private Sub LoadSettings()
        Try
            ' Restores the active-filter index saved by SaveSettings when the form closed; any
            ' error, such as an out-of-range saved index, is ignored and the grid styling is then
            ' skipped.
            cboIsActive_HO_Post.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_HO_Post

            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch Ex As Exception

        End Try
    End Sub

    Private Sub SaveSettings()
        Try
            ' Saves the filter index to the user settings on every close, so the next open starts
            ' with the same filter.
            Settings_cboIsActive.Default.cboIsActive_HO_Post = cboIsActive_HO_Post.SelectedIndex
            Settings_cboIsActive.Default.Save()
        Catch Ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Runs during load after the toolbar is initialized, but has no body, so nothing is hidden or
    ''' disabled here.
    ''' </summary>
    Private Sub SetUserAccess()
    End Sub
#End Region

End Class
