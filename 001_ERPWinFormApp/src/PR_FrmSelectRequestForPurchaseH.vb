' Lists purchase request headers in GridEX1 and lets the user refine, edit, view, attach
' appendices to and delete them. Fill_Grid is the single refresh path: it remembers the current
' RowID, queries PR_RequestForPurchaseH.Select_All with the warehouse and organization-chart
' lookups, the optional date or document-number range and WhereCondition_, rebinds the grid,
' passes a trimmed copy to the toolbar for reports and charts, and then reselects the remembered
' row. Edit and view open PR_FrmNewRequestForPurchaseH with this form as CalledForm_. Delete
' checks every selected row first, then removes them inside one SQL transaction and refills the
' grid.
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer.General.Functions
Imports DevComponents.DotNetBar

Public Class PR_FrmSelectRequestForPurchaseH
    ''' <summary>
    ''' RowID of the row that was current before the last refill, or -1 when there was none.
    ''' Fill_Grid sets it before querying and searches for it after rebinding.
    ''' </summary>
    Dim current_RowID As Long = -1
    ''' <summary>
    ''' Table last returned by Select_All and bound to the grid. SetFastReportDataTable works on a
    ''' copy, so the grid keeps its ID columns.
    ''' </summary>
    Dim dt_ As DataTable = New DataTable
    ''' <summary>
    ''' Read only in FormLoadEvents, so it must be set before the form loads to change the window
    ''' state.
    ''' </summary>
    Private IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' Extra condition text passed unchanged to Select_All. FormLoadEvents starts it at "and
    ''' (1=1)", and each ucWhere search replaces it whole.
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

    ''' <summary>
    ''' FormLoadEvents overwrites this value on load, so a condition assigned before Show does not
    ''' reach the first query.
    ''' </summary>
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property


    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape first hides the ucWhere2 panel if it is shown and closes the form only when the
        ' panel is already hidden. F2 and F3 act only when the matching toolbar button is visible.
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible = True Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Keys.Insert
            Case Keys.F2
                If UcGridToolBar1.btnEdit_Visible = True Then UcGridToolBar1_Edit_Click()
            Case Keys.F3
                If UcGridToolBar1.btnView_Visible = True Then UcGridToolBar1_View_Click()
        End Select
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            ' Home and End jump only when the grid has rows.
            Case Keys.Home
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveFirst()
                End If
            Case Keys.End
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveLast()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' A double-click takes the same path as the Edit button, so the access and lock checks in
    ''' ShowEditForm still apply.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_Edit_Click()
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
        ' Toggles the floating search panel. BringToFront keeps it drawn above the grid.
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub

    ''' <summary>
    ''' A search from ucWhere1 leaves its control as it is, while ucWhere2 below also hides its
    ''' panel after refilling.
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

    Private Sub optFDate_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _
optFDate.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged, optDocNo.CheckedChanged
        UcFarsiDate1.Enabled = False
        UcFarsiDate2.Enabled = False
        txtDocNo1.Enabled = False
        txtDocNo2.Enabled = False
        lblDocNo1.Enabled = False
        lblDocNo2.Enabled = False
        lblFDate1.Enabled = False
        lblFDate2.Enabled = False
        If optFDate.Checked = True And chkFilter_FDateOrDocNo.Checked = True Then
            UcFarsiDate1.Enabled = True
            UcFarsiDate2.Enabled = True
            lblFDate1.Enabled = True
            lblFDate2.Enabled = True
            UcFarsiDate1.Focus()
        ElseIf optDocNo.Checked = True And chkFilter_FDateOrDocNo.Checked = True Then
            txtDocNo1.Enabled = True
            txtDocNo2.Enabled = True
            lblDocNo1.Enabled = True
            lblDocNo2.Enabled = True
            txtDocNo1.Focus()
        End If
    End Sub


    Private Sub btnGN_Appendix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGN_Appendix.Click
        ' The three guards skip the call when the grid is empty or has no valid current row.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If (GridEX1.CurrentRow.RowIndex < 0) Then Exit Sub
        ' Falls back to -1 when the RowID cell cannot be read as a number.
        Dim RowID_ As Long = CType(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Int64)
        Dim DocNo As String = GetStringValue(GridEX1.CurrentRow.Cells("DocNo").Value, "")
        Dim Frm As GN_FrmSelectAppendix = New GN_FrmSelectAppendix
        With Frm
            .IsShowMaximized = False
            ' The appendix form is tied to this document type and the selected RowID. Its caption
            ' text ends with the row's DocNo.
            .GN_Fix_AppendixType_ID_ = ERP_Common.Enums.GN_Fix_AppendixType.PR_RequestForPurchaseH
            .DocumentID_ = RowID_
            .DocumentInfo_ = "ضمائم مربوط به درخواست خرید به شماره : " & DocNo
            .Show()
            .Focus()
        End With

    End Sub

    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            ' The button stays disabled while every row index is added to the selection. Errors
            ' are ignored, and Finally always re-enables the button.
            btnSelectAll.Enabled = False
            For i As Integer = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(i)
            Next
        Catch ex As Exception
        Finally
            btnSelectAll.Enabled = True
        End Try

    End Sub

    ' ================================ 
    ' this function will be called after constructor and form load
    Private Sub FormLoadEvents()
        ' Order matters: the lookups get their company filter before Fill_Grid reads their
        ' ReturnId, and the toolbar gets its names and connection before it is loaded.
        If IsShowMaximized_ Then Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Set_ucf_Properties_ucfWH_Warehouse()
        Set_ucf_Properties_ucfHO_OrganizationChart()

        With UcGridToolBar1
            ' Appending the current user's RowID makes the toolbar's unique name differ per user,
            ' while the report name is the same for all users.
            .UniqName = Me.Name & CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = CnString
        End With


        ' A neutral condition, so the first fill is limited only by the lookups and the filter
        ' box.
        WhereCondition_ = "and (1=1)"
        '=============== Show datas in gridEx
        UcFarsiDate1.Value = FarsiDate.strFarsiDate
        UcFarsiDate2.Value = FarsiDate.strFarsiDate

        Fill_Grid()

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        SetUserAccess()
        LoadSettings()
    End Sub
    Private Sub Set_ucf_Properties_ucfWH_Warehouse()
        With Me.ucfWH_Warehouse
            .ConnectionString = CnString
            Dim Wh As String
            Wh = ""
            ' Limits the lookup to the current company's rows. The company id is concatenated into
            ' the clause text.
            Wh = Wh & "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = Wh
        End With
    End Sub


    Private Sub Set_ucf_Properties_ucfHO_OrganizationChart()
        With Me.ucfHO_OrganizationChart
            .ConnectionString = CnString
            Dim Wh As String
            Wh = ""
            Wh = Wh & "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = Wh
        End With
    End Sub
    Public Sub Fill_Grid()
        ' Must run before DataSource changes, while the current row still belongs to the old data.
        Set_current_RowID()

        Dim objDB As New ERP_DatabaseLayer.Purchase.PR_RequestForPurchaseH
        Dim StartDocNo, EndDocNo As Int64
        Dim SearchDoc As ERP_Common.Enums.SearchDocs

        ' Document-number text is converted with -1 as the fallback passed to GetNumericValue.
        StartDocNo = GetNumericValue(txtDocNo1.Text, -1)
        EndDocNo = GetNumericValue(txtDocNo2.Text, -1)
        ' The mode stays "all" when the checkbox is off, or when it is on but neither option is
        ' checked.
        SearchDoc = ERP_Common.Enums.SearchDocs.all

        If chkFilter_FDateOrDocNo.Checked = True Then
            If optDocNo.Checked Then
                SearchDoc = Enums.SearchDocs.byDocNo
            ElseIf optFDate.Checked Then
                SearchDoc = Enums.SearchDocs.byFDate
            End If
        End If

        ' Dates and document numbers are always passed. SearchDoc decides which of them the query
        ' should apply.
        dt_ = objDB.Select_All(ucfWH_Warehouse.ReturnId, ucfHO_OrganizationChart.ReturnId, UcFarsiDate1.Value, UcFarsiDate2.Value, StartDocNo, EndDocNo, SearchDoc, WhereCondition_)
        GridEX1.DataSource = dt_

        ' Must follow the new binding, because it copies the freshly loaded dt_.
        Call SetFastReportDataTable()

        ' Reselects the row whose RowID matches the one remembered before the refill. When
        ' current_RowID is -1, no row is expected to match.
        GridEX1.Find(GridEX1.CurrentTable.Columns.Item("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)

    End Sub

    Private Sub Set_current_RowID()
        ' Reset first so that any early exit below leaves -1.
        current_RowID = -1 'RowID value to find row in grid after fill_grid that then row was last row before fill_grid
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If (GridEX1.CurrentRow.RowIndex < 0) Then Exit Sub

        current_RowID = CType(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Int64)
    End Sub

    Private Sub SetFastReportDataTable()
        Dim dt_fast As DataTable
        ' Copying keeps the bound table intact. Each named column must exist in the Select_All
        ' result: Remove throws for a missing name, and Item returns Nothing, so setting .Caption
        ' would fail.
        dt_fast = dt_.Copy
        With dt_fast.Columns
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("WH_Warehouse_ID")
            .Remove("HO_OrganizationChart_ID")
            .Remove("WH_StockClerk_ID")


            ' These captions become the headings in the toolbar's report and chart output.
            .Item("DocNo").Caption = "شماره"
            .Item("FDate").Caption = "تاریخ"
            .Item("WH_Warehouse_ID_N").Caption = "انبار"
            .Item("HO_OrganizationChart_ID_C").Caption = "کد واحد درخواست کننده"
            .Item("HO_OrganizationChart_ID_N").Caption = "نام واحد درخواست کننده"
            .Item("WH_StockClerk_ID_N").Caption = "انباردار"
            .Item("Count_DocD").Caption = "تعداد اقلام"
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
        ' The same trimmed table object feeds both the report and the chart.
        UcGridToolBar1.DataTableFastReport = dt_fast
        UcGridToolBar1.DataTableChart = dt_fast
        UcGridToolBar1.DataTableFastReportParams = ReportParameters()
    End Sub

    Private Function ReportParameters() As DataTable
        ' Builds a one-row table of the filter values shown on the report. Fields for a range that
        ' is not in use are left blank.
        Dim dt_params As New DataTable

        Try
            With dt_params
                .Columns.Add("FDate_1")
                .Columns.Add("FDate_2")
                .Columns.Add("DocNo_1")
                .Columns.Add("DocNo_2")
                .Columns.Add("WH_Warehouse_N")
                .Columns.Add("HO_OrganizationChart_ID_N")

                .Columns("FDate_1").Caption = "از تاریخ"
                .Columns("FDate_2").Caption = "تا تاریخ"
                .Columns("DocNo_1").Caption = "از شماره"
                .Columns("DocNo_2").Caption = "تا شماره"
                .Columns("WH_Warehouse_N").Caption = "نام انبار"
                .Columns("HO_OrganizationChart_ID_N").Caption = "واحد درخواست کننده"

                ' When the checkbox is on but neither option is checked, no row is added and the
                ' table has columns but no rows.
                If chkFilter_FDateOrDocNo.Checked Then
                    If optFDate.Checked Then
                        .Rows.Add(UcFarsiDate1.Value, UcFarsiDate2.Value, "", "", ucfWH_Warehouse.ReturnDesc, ucfHO_OrganizationChart.ReturnDesc)
                    ElseIf optDocNo.Checked Then
                        .Rows.Add("", "", txtDocNo1.Text, txtDocNo2.Text, ucfWH_Warehouse.ReturnDesc, ucfHO_OrganizationChart.ReturnDesc)
                    End If
                Else
                    .Rows.Add("", "", "", "", ucfWH_Warehouse.ReturnDesc, ucfHO_OrganizationChart.ReturnDesc)
                End If
            End With

        Catch ex As Exception
        End Try
        Return dt_params
    End Function


    Private Sub ShowEditForm()
        ' Permission 60009 is checked before anything else.
        If IsAccess(60009, True) = False Then Exit Sub
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub


        Dim RowID As Int64 = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        ' A locked record stops the edit before the form is created.
        If IsLocked(Enums.GN_Fix_LockedRecordsType.PR_RequestForPurchaseH, RowID, True) Then
            Exit Sub
        End If
        Dim Frm As PR_FrmNewRequestForPurchaseH = New PR_FrmNewRequestForPurchaseH
        With Frm
            ' Gives the edit form a reference to this list. Fill_Grid is Public, so that form can
            ' call it.
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.Edit
            .RowID_ = RowID
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' Unlike edit, viewing does not check access or locks.
    ''' </summary>
    Private Sub ShowViewForm()
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim Frm As PR_FrmNewRequestForPurchaseH = New PR_FrmNewRequestForPurchaseH
        With Frm
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.View
            .RowID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub

    Private Sub DeleteRecord()
        ' Deletion has two passes. First, permission 61009, the general CanDelete rule and a
        ' per-row CanDelete check run for every selected row. The first row that fails becomes
        ' current, and the method exits before any prompt or transaction.
        If IsAccess(61009, True) = False Then Exit Sub
        If General.GN_Validation.CanDelete(True) = False Then Exit Sub

        For Each Item As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
            Dim RowID__ As Int64 = GetNumericValue(Item.GetRow().Cells("RowID").Value, -1)
            Dim CanFindIt As New ERP_DatabaseLayer.Purchase.PR_RequestForPurchaseH
            If CanFindIt.CanDelete(RowID__, True) = False Then
                GridEX1.MoveTo(Item.GetRow)
                Exit Sub
            End If
        Next


        ' With nothing selected, the checks above pass trivially and the method stops here without
        ' asking.
        Dim Selected_Records_Count As Integer = GridEX1.SelectedItems.Count
        If Selected_Records_Count = 0 Then Exit Sub

        If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub

        'تراکنش
        Dim success As Boolean = False
        Err_.ClearErr()


        Dim sqlCN As New System.Data.SqlClient.SqlConnection(CnString)
        Dim Deleted_Records_Count As Integer = 0

        '***************************
        With Me.ProgressBarItem1
            ' The bar's maximum is the number of selected rows, so it advances by one per deleted
            ' row.
            .Visible = True
            .Maximum = Selected_Records_Count
            .Minimum = 0
            .Value = 0
        End With
        '***************************

        Try

            sqlCN.Open()
            ' Start a local transaction.
            Dim sqlTrans As System.Data.SqlClient.SqlTransaction = sqlCN.BeginTransaction()


            'حذف تفصیلی ها 
            Dim DeleteQueyObj As New ERP_DatabaseLayer.Purchase.PR_RequestForPurchaseH(sqlTrans, sqlCN)

            ' Every delete shares one transaction and connection. On the first row that Delete_
            ' rejects, that row becomes current and control jumps to EndTrans, skipping Commit, so
            ' success stays False.
            For Each Item As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim RowID__ As Int64 = GetNumericValue(Item.GetRow().Cells("RowID").Value, -1)
                If DeleteQueyObj.Delete_(GetNumericValue(RowID__, -1)) = True Then
                    Deleted_Records_Count += 1
                Else
                    GridEX1.MoveTo(Item.GetRow)

                    GoTo EndTrans
                End If

                ' DoEvents lets the progress bar repaint while the loop runs on the UI thread.
                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                My.Application.DoEvents()
            Next

            '********************************************************************************* 'Delete

            sqlTrans.Commit()
            ' Set only after Commit succeeds, so any exception or early jump leaves it False.
            success = True

        Catch ex As Exception
            ' The message is kept for Err_.MsgErr, which shows it below.
            Err_.ErrDesc = ex.Message
        End Try

EndTrans:
        ' Reached both after the Try block and through the GoTo. The connection is closed here
        ' whenever it is still open.
        If sqlCN.State = ConnectionState.Open Then
            sqlCN.Close()
        End If

        Dim msg_ As String
        ' The grid is refilled and the count reported only after a commit that removed at least
        ' one row. For example, three selected rows all deleted leads to Fill_Grid and a message
        ' with 3.
        If success = True Then
            If Deleted_Records_Count > 0 Then
                Call Fill_Grid()
                msg_ = "تعداد " & Deleted_Records_Count.ToString & " رکورد حذف گردید "
                Msg.Info(msg_)
            End If
        Else
            Err_.MsgErr()
        End If

        ' The progress bar is hidden on every path that reaches the end.
        ProgressBarItem1.Visible = False
    End Sub

    Private Sub LoadSettings()
        Try
            ' Called last in FormLoadEvents, so the style is applied after the grid already holds
            ' data. Errors are ignored.
            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SaveSettings()
        Try
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SetUserAccess()

    End Sub

End Class
