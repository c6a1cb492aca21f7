' Lists invoice decrease type records in a grid and handles their upkeep: filtering, opening the
' detail form for new, edit and view, bulk delete, bulk activate or deactivate, and batch account
' tree updates. Fill_Grid is the one reload path. It reads the active-status combo and the stored
' WhereCondition_ filter, rebinds the grid, builds a trimmed copy for the toolbar's report and
' chart, and reselects the previously current row by RowID. Each bulk operation checks access,
' asks for confirmation, then runs one SQL transaction over the selected rows and commits only if
' every row succeeds.
Imports ERP_WinFormApp.ClsGeneral
Imports ERP_DatabaseLayer.General
Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation.Validating

Public Class PR_FrmSelectInvoiceDecreaseType

#Region "Properties"
    ''' <summary>
    ''' RowID of the grid row that was current before the last reload, used by Fill_Grid to reselect
    ''' it; -1 means no row was current.
    ''' </summary>
    Private current_RowID As Int64 = -1
    ''' <summary>
    ''' Table returned by the last Select_All; bound directly to the grid and copied for report and
    ''' chart output.
    ''' </summary>
    Private dt_ As New DataTable
    Private IsShowMaximized_ As Boolean = True
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal Value As Boolean)
            IsShowMaximized_ = Value
        End Set
    End Property
    ''' <summary>
    ''' SQL filter fragment passed to Select_All; the search controls replace it and FormLoadEvents
    ''' resets it.
    ''' </summary>
    Private WhereCondition_ As String = ""
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal Value As String)
            WhereCondition_ = Value
        End Set
    End Property

#End Region

#Region "Form Events"

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                ' Escape first hides the pop-up search panel if it is open, and closes the form
                ' only on a second press.
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Keys.Insert
                ' Each shortcut works only when the matching toolbar button is visible, so hiding
                ' a button also disables its key.
                If UcGridToolBar1.btnNew_Visible Then
                    UcGridToolBar1_Add_Click()
                End If
            Case Keys.F2
                If UcGridToolBar1.btnEdit_Visible Then
                    UcGridToolBar1_Edit_Click()
                End If
            Case Keys.F3
                If UcGridToolBar1.btnView_Visible Then
                    UcGridToolBar1_View_Click()
                End If
        End Select
    End Sub
    Private Sub cboIsActive_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboIsActive_PR_InvoiceDecreaseType.SelectedIndexChanged
        Fill_Grid()
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                ' The move is skipped on an empty grid.
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveFirst()
                End If
            Case Keys.End
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveLast()
                End If
        End Select
    End Sub
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_Edit_Click()
    End Sub
    Private Sub GridEX1_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick
    End Sub
#End Region

#Region "UcGridToolBar"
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
        ' Toggles the pop-up search panel; BringToFront keeps it above the grid when shown.
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub
#End Region

#Region "ucWhere1"
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        ' This search control stays visible after searching, unlike ucWhere2 below, which hides
        ' itself once the grid is refilled.
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub
#End Region

#Region "ucWhere2"
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub
#End Region

#Region "Bar1"
    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            ' Disabled while the loop runs so it can't be clicked again mid-loop; any exception is
            ' swallowed and Finally re-enables it.
            btnSelectAll.Enabled = False
            For i As Int32 = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(i)
            Next
        Catch ex As Exception
        Finally
            btnSelectAll.Enabled = True
        End Try
    End Sub

    Private Sub btnBatchUpdateAccountTree_ForOtherParts_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBatchUpdateAccountTree_ForOtherParts.Click
        ' The batch dialog opens only with access granted, at least one row, a selection and a
        ' valid current row.
        If Functions.IsAccess(62001, True) = False Then Exit Sub
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.SelectedItems.Count = 0 Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        With New AC_FrmBatchUpdateAccountTree_ForOtherParts
            ' Tells the shared batch dialog which record category's account tree entries to
            ' update, the same category DeleteRecord uses when removing account tree links.
            .AC_Fix_AutoDocAccountTypeCategory_ID = Enums.AC_Fix_AutoDocAccountTypeCategory.PR_InvoiceDecreaseType
            .CalledForm_ = Me
            .ShowDialog()
            ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
            .Dispose()
        End With
    End Sub
    Private Sub btnUpdate_IsActive_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate_IsActive_1.Click
        Update_IsActive(True)
    End Sub
    Private Sub btnUpdate_IsActive_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate_IsActive_2.Click
        Update_IsActive(False)
    End Sub
#End Region

#Region "General Procedures"
    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If
        With UcGridToolBar1
            ' The name joins the form name with the current user's RowID, so each user gets a
            ' distinct name, while the report name is the same for all users.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With

        ' An always-true condition, so the first load applies no extra filter beyond the
        ' active-status combo.
        WhereCondition_ = "and (1=1)"
        Fill_Grid()

        ' Runs after the first Fill_Grid, so the grid already holds data when the toolbar and
        ' search controls initialise.
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        SetUserAccess()
        ' Setting the saved combo index raises SelectedIndexChanged when the index differs, which
        ' calls Fill_Grid again with the restored filter.
        LoadSettings()
    End Sub
    ''' <summary>
    ''' Public, so a form given this one as CalledForm_ can call it.
    ''' </summary>
    Public Sub Fill_Grid()
        Set_current_RowID()
        Dim o As New ERP_DatabaseLayer.Purchase.PR_InvoiceDecreaseType
        ' The combo's SelectedIndex is cast straight to Enums.IsActive, so the combo items must
        ' stay in the enum's order; index 0 becomes the enum member with value 0.
        dt_ = o.Select_All(CType(cboIsActive_PR_InvoiceDecreaseType.SelectedIndex, Enums.IsActive), WhereCondition_)
        GridEX1.DataSource = dt_

        SetFastReportDataTable()

        ' Reselects the row remembered by Set_current_RowID; with current_RowID at -1, no RowID
        ' matches and no row is picked.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        ' A missing or non-numeric RowID cell gives -1 through GetNumericValue.
        current_RowID = CType(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Int64)
    End Sub
    Private Sub SetFastReportDataTable()
        ' The columns are removed from a copy so that the grid's own table keeps its RowID and
        ' audit columns.
        Dim dt As DataTable = dt_.Copy
        With dt.Columns
            ' Remove throws if a column is absent, so these names must match what Select_All
            ' returns or Fill_Grid fails at this point.
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Item("RowName").Caption = "نوع کسورات فاکتور"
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
        UcGridToolBar1.DataTableFastReport = dt
        ' Report and chart get the same trimmed table.
        UcGridToolBar1.DataTableChart = dt
    End Sub
    Private Sub ShowNewForm()
        If Functions.IsAccess(59006, True) = False Then Exit Sub
        With New PR_FrmNewInvoiceDecreaseType
            .CalledForm_ = Me
            ' Opened non-modal with this form as CalledForm_, so the list stays usable while the
            ' detail form is open.
            .Show()
        End With
    End Sub
    Private Sub ShowEditForm()
        If Functions.IsAccess(60006, True) = False Then Exit Sub
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        With New PR_FrmNewInvoiceDecreaseType
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.Edit
            ' The detail form gets the current row's RowID; if the cell isn't numeric it gets -1.
            .RowID_ = CType(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Int64)
            .Show()
        End With
    End Sub
    ''' <summary>
    ''' Unlike edit, viewing needs no access check, only a valid current row.
    ''' </summary>
    Private Sub ShowViewForm()
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        With New PR_FrmNewInvoiceDecreaseType
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.View
            .RowID_ = CType(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Int64)
            .Show()
        End With
    End Sub
    Private Sub DeleteRecord()
        If Functions.IsAccess(61006, True) = False Then Exit Sub

        Dim n As Int32 = GridEX1.SelectedItems.Count
        ' Acts on selected rows, not the current row; with nothing selected nothing happens.
        If n = 0 Then Exit Sub

        If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub
        Dim b As Boolean = False
        ' Clears any earlier error text so the message shown on failure is from this run only.
        PublicVariables.Err_.ClearErr()

        Dim cn As New SqlClient.SqlConnection(CnString)
        Dim i As Int32 = 0

        With ProgressBarItem1
            .Visible = True
            .Maximum = n
            .Minimum = 0
            .Value = 0
        End With
        Try
            cn.Open()
            Dim tr As SqlClient.SqlTransaction = cn.BeginTransaction
            Dim c_Entities As New ERP_DatabaseLayer.Purchase.PR_InvoiceDecreaseType(tr, cn)
            For Each row As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim RowID As Int64 = CType(GetNumericValue(row.GetRow.Cells("RowID").Value, -1), Int64)
                ' Each row needs two deletes in the same transaction: the record, then its account
                ' tree link. If either returns False, the grid moves to that row and the GoTo
                ' skips Commit.
                If c_Entities.Delete_(CType(GetNumericValue(RowID, -1), Int64)) = False Then
                    GridEX1.MoveTo(row.GetRow)
                    GoTo Exit_Try
                End If

                Dim o_ac_AccountTree As New ERP_DatabaseLayer.Accounting.AC_AccountTree_ForOtherParts(tr, cn)
                If o_ac_AccountTree.Delete_(Enums.AC_Fix_AutoDocAccountTypeCategory.PR_InvoiceDecreaseType, RowID) = False Then
                    GridEX1.MoveTo(row.GetRow)
                    GoTo Exit_Try
                End If
                ' i counts only rows where both deletes succeeded. With three rows selected and
                ' the second failing, i ends at 1, b stays False and the error is shown instead of
                ' a count.
                i += 1

                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                ' Lets the UI repaint the progress bar between rows, because the loop runs on the
                ' UI thread.
                My.Application.DoEvents()
            Next
            tr.Commit()
            b = True
' Both a failed delete and a completed Commit end here; b is True only in the second case.
Exit_Try:
        Catch ex As Exception
            ' An exception also leaves b False, and its message becomes the text that MsgErr
            ' shows.
            PublicVariables.Err_.ErrDesc = ex.Message
        Finally
        End Try
        If cn.State = ConnectionState.Open Then cn.Close()
        If b Then
            ' The grid refreshes and the count is shown only after a successful commit.
            If i > 0 Then
                Fill_Grid()
                Msg.Info("تعداد " & i.ToString & " رکورد حذف گردید ")
            End If
        Else
            PublicVariables.Err_.MsgErr()
        End If
        ProgressBarItem1.Visible = False

    End Sub
    Private Sub Update_IsActive(ByVal IsActive__ As Boolean)
        ' Uses the same access code as ShowEditForm.
        If Functions.IsAccess(60006, True) = False Then Exit Sub
        Dim n As Int32 = GridEX1.SelectedItems.Count
        If n = 0 Then Exit Sub
        Dim msg_ As String = ""
        If IsActive__ Then
            msg_ = "آیا از فعال کردن رکوردهای انتخاب شده مطمئن هستید"
        Else
            msg_ = "آیا از غیر فعال کردن رکوردهای انتخاب شده مطمئن هستید"
        End If

        If Msg.Question(msg_, "تغییر وضعیت فعال") = MsgBoxResult.No Then Exit Sub
        Dim b As Boolean = False
        PublicVariables.Err_.ClearErr()
        Dim cn As New SqlClient.SqlConnection(CnString)
        Dim i As Int32 = 0
        With ProgressBarItem1
            .Visible = True
            .Maximum = n
            .Minimum = 0
            .Value = 0
        End With
        Try
            cn.Open()
            Dim tr As SqlClient.SqlTransaction = cn.BeginTransaction
            Dim c_Entities As New ERP_DatabaseLayer.SharedSQL.SharedSQL(tr, cn)
            For Each row As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim RowID As Int64 = CType(GetNumericValue(row.GetRow.Cells("RowID").Value, -1), Int64)
                ' Updates the active flag by table name and RowID through the shared SQL helper,
                ' inside the same transaction as the other selected rows.
                If c_Entities.Update_IsActive("PR_InvoiceDecreaseType", RowID, IsActive__) Then
                    i += 1
                Else
                    GridEX1.MoveTo(row.GetRow)
                    ' The first failure moves the grid to that row and jumps past Commit, so b
                    ' stays False and the error message is shown.
                    GoTo Exit_Try
                End If
                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                My.Application.DoEvents()
            Next
            tr.Commit()
            b = True
Exit_Try:
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        Finally
        End Try
        If cn.State = ConnectionState.Open Then cn.Close()
        If b Then
            If i > 0 Then
                Fill_Grid()
                Msg.Info("تعداد " & i.ToString & " رکورد بروزرسانی گردید ")
            End If
        Else
            PublicVariables.Err_.MsgErr()
        End If
        ProgressBarItem1.Visible = False


    End Sub
    Private Sub LoadSettings()
        Try
            ' Any exception is swallowed, for example a saved index outside the combo's range, so
            ' a bad setting cannot stop the form from loading.
            cboIsActive_PR_InvoiceDecreaseType.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_PR_InvoiceDecreaseType
            SetDatagridviewStyle(GridEX1)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub SaveSettings()
        Try
            ' Runs on FormClosed, so the next LoadSettings restores the last filter choice; save
            ' failures are ignored.
            Settings_cboIsActive.Default.cboIsActive_PR_InvoiceDecreaseType = cboIsActive_PR_InvoiceDecreaseType.SelectedIndex
            Settings_cboIsActive.Default.Save()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub SetUserAccess()
    End Sub


#End Region


End Class
