' Shows a multi-column account balance report in a Janus grid for one account level, filtered by a
' date range or a document-number range, and lets the user drill down from a selected row. Load
' builds the level list in Fill_Combo and then calls Fill_Grid, which chooses one of two
' AC_Reports queries from the selected level and rebinds the grid while keeping the current row.
' Each rebind also gives the toolbar a captioned copy of the data and a one-row parameter table
' for printing and charting. Drill-down opens either another instance of this form, preset to the
' next level under the selected account, or other report forms that receive the same filters.
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation.Validating

Public Class AC_FrmReportTarazHesabha8Sotoni

    ''' <summary>
    ''' RowID of the row that was current before the last rebind. Fill_Grid searches for it
    ''' afterwards so the selection survives a refresh; -1 means there is no row to restore.
    ''' </summary>
    Dim current_RowID As Int64 = -1
    ''' <summary>
    ''' Result of the last report query. It is bound to the grid as it is and only copied, never
    ''' changed, for the toolbar.
    ''' </summary>
    Dim dt_ As New DataTable

    ''' <summary>
    ''' Maps each combo index to an account level. Index 0 holds 0, which Fill_Grid treats as the
    ''' last-level query, and Fill_Combo adds one entry per level row, so the array length and the
    ''' combo item count stay equal.
    ''' </summary>
    Dim AccountLevel_Array(0) As Integer '  حتماٌ بزرگتر از سطح آخر فرض میشود

    ''' <summary>
    ''' Parent account RowID passed to the per-level query. It is -1 for a top-level form, and
    ''' ShowTaraz_SubAccounts sets it to the selected row's RowID in a drill-down child.
    ''' </summary>
    Public AC_AccountTree_ID_ As Int64 = -1
    ''' <summary>
    ''' Combo index that Fill_Combo applies during load. The default -1 leaves nothing selected, so
    ''' Fill_Grid returns at once until a level is selected.
    ''' </summary>
    Public cboAccountLevel_SelectedIndex As Int64 = -1

    ''' <summary>
    ''' Starting values for the two date pickers, copied into them during load. Callers set these
    ''' before Show to replace the default taken from FarsiDate.strFarsiDate.
    ''' </summary>
    Public FarsiDate_1 As String = FarsiDate.strFarsiDate
    Public FarsiDate_2 As String = FarsiDate.strFarsiDate

    Public IsLoadData_On_FormLoad_ As Boolean = False '  مشخص میکند که فرم بصورت خودکار اطلاعات خود را بارگذاری و نمایش دهد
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
    ''' Where-clause fragment, beginning with "and", that is passed to both report queries. The
    ''' search controls replace it whole.
    ''' </summary>
    Private WhereCondition_ As String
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

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' The first Escape hides the search panel if it is open; only a second Escape closes the
        ' form.
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
        End Select
    End Sub
    Private Sub GridEX1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        ' Home and End jump to the first and last row; the count check skips an empty grid.
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ShowTaraz_SubAccounts()
    End Sub

    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
    End Sub
    ''' <summary>
    ''' Stores the clause built by the search control and requeries with it.
    ''' </summary>
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub
    ''' <summary>
    ''' Works like ucWhere1, but this panel also hides itself after running the search.
    ''' </summary>
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub

    Private Sub btnShowTarazSubLevels_Click(sender As Object, e As EventArgs) Handles btnShowTarazSubLevels.Click
        ShowTaraz_SubAccounts()
    End Sub
    Private Sub btnShowDaftarRozname_Click(sender As Object, e As EventArgs) Handles btnShowDaftarRozname.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' The journal report is filtered by the account code text, not by the RowID.
        Dim AC_AccountTree_ID_C_ As String = WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("AC_AccountTree_ID_C").Value, "")

        Dim FrmNew As New AC_FrmReportDaftarRozname
        With FrmNew
            .FarsiDate_1 = UcFarsiDate1.Value
            .FarsiDate_2 = UcFarsiDate2.Value
            .txtDocNo1.Text = txtDocNo1.Text
            .txtDocNo2.Text = txtDocNo2.Text
            .chkFilter_FDateOrDocNo.Checked = chkFilter_FDateOrDocNo.Checked
            .optFDate.Checked = optFDate.Checked
            .optDocNo.Checked = optDocNo.Checked
            .AC_AccountTree_ID_C_Filter_ = AC_AccountTree_ID_C_
            .IsShowMaximized = False
            .IsLoadData_On_FormLoad_ = True
            .Show()
            .Focus()
        End With
    End Sub
    Private Sub btnShowGradeshAccountTafkikProjects_Click(sender As Object, e As EventArgs) Handles btnShowGradeshAccountTafkikProjects.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' The RowID is read as a number (-1 when missing), turned into a string and then back with
        ' CLng, so the target form receives -1 for an empty cell.
        Dim AC_AccountTree_ID_ As String = CStr(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))

        Dim FrmNew As New AC_FrmReportGardeshProjectInOneAccount
        With FrmNew
            .FarsiDate_1 = UcFarsiDate1.Value
            .FarsiDate_2 = UcFarsiDate2.Value
            .AC_AccountTree_ID_ = CLng(AC_AccountTree_ID_)
            .IsShowMaximized = False
            .IsLoadData_On_FormLoad_ = True
            .Show()
            .Focus()
        End With
    End Sub
    Private Sub btnShowGradeshAccountTafkikExpenseCenters_Click(sender As Object, e As EventArgs) Handles btnShowGradeshAccountTafkikExpenseCenters.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' Same RowID conversion as the project breakdown button; only the target form differs.
        Dim AC_AccountTree_ID_ As String = CStr(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))

        Dim FrmNew As New AC_FrmReportGardeshExpenseCenterInOneAccount
        With FrmNew
            .FarsiDate_1 = UcFarsiDate1.Value
            .FarsiDate_2 = UcFarsiDate2.Value
            .AC_AccountTree_ID_ = CLng(AC_AccountTree_ID_)
            .IsShowMaximized = False
            .IsLoadData_On_FormLoad_ = True
            .Show()
            .Focus()
        End With
    End Sub
    Private Sub btnShowGradeshAccountTafkikAccountFloats_Click(sender As Object, e As EventArgs) Handles btnShowGradeshAccountTafkikAccountFloats.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' Same RowID conversion again, this time for the float breakdown form.
        Dim AC_AccountTree_ID_ As String = CStr(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))

        Dim FrmNew As New AC_FrmReportGardeshAccountFloatInOneAccount
        With FrmNew
            .FarsiDate_1 = UcFarsiDate1.Value
            .FarsiDate_2 = UcFarsiDate2.Value
            .AC_AccountTree_ID_ = CLng(AC_AccountTree_ID_)
            .IsShowMaximized = False
            .IsLoadData_On_FormLoad_ = True
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Handles both option buttons and the filter check box. Every filter input is disabled first.
    ''' Then only the group that matches the checked option is re-enabled and focused, and only when
    ''' the check box is on; with the box off, both groups stay disabled.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(sender As Object, e As EventArgs) Handles optFDate.CheckedChanged, optDocNo.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged
        UcFarsiDate1.Enabled = False
        UcFarsiDate2.Enabled = False
        txtDocNo1.Enabled = False
        txtDocNo2.Enabled = False
        lblDocNo1.Enabled = False
        lblDocNo2.Enabled = False
        lblFDate1.Enabled = False
        lblFDate2.Enabled = False
        AC_ucFarsiDateAccounting1.Enabled = False
        AC_ucDocNumberAccounting1.Enabled = False

        If optFDate.Checked And chkFilter_FDateOrDocNo.Checked Then
            UcFarsiDate1.Enabled = True
            UcFarsiDate2.Enabled = True
            lblFDate1.Enabled = True
            lblFDate2.Enabled = True
            AC_ucFarsiDateAccounting1.Enabled = True
            UcFarsiDate1.Focus()
        ElseIf optDocNo.Checked And chkFilter_FDateOrDocNo.Checked Then
            txtDocNo1.Enabled = True
            txtDocNo2.Enabled = True
            lblDocNo1.Enabled = True
            lblDocNo2.Enabled = True
            AC_ucDocNumberAccounting1.Enabled = True
            txtDocNo1.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Both accounting helper controls refresh the report once they finish their action.
    ''' </summary>
    Private Sub AC_ucDocNumberAccounting1_Action_Completed() Handles AC_ucDocNumberAccounting1.Action_Completed
        Fill_Grid()
    End Sub
    Private Sub AC_ucFarsiDateAccounting1_Action_Completed() Handles AC_ucFarsiDateAccounting1.Action_Completed
        Fill_Grid()
    End Sub

    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized

        With UcGridToolBar1
            ' The toolbar name joins the form name and the current user's RowID, so each user gets
            ' a separate name. The report name is shared by all users.
            .UniqName = Me.Name & CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = CnString
        End With

        ' Without auto-load, 0=1 makes the first query return no rows, so the grid gets its
        ' columns but no data. The clause is then reset to 1=1, so later refreshes are unfiltered
        ' until a search sets a clause. With no level selected, Fill_Grid skips the query
        ' altogether.
        If IsLoadData_On_FormLoad_ Then
            WhereCondition_ = "and (1=1)"
        Else
            WhereCondition_ = "and (0=1)"
        End If

        ' The dates must reach the pickers before Fill_Grid runs, because the queries read the
        ' pickers and not these fields.
        UcFarsiDate1.Value = FarsiDate_1
        UcFarsiDate2.Value = FarsiDate_2

        ' Fill_Combo must run before Fill_Grid, because Fill_Grid looks up the level in
        ' AccountLevel_Array by combo index.
        Fill_Combo()
        Fill_Grid()

        WhereCondition_ = "and (1=1)"

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        SetUserAccess()
        LoadSettings()
    End Sub
    ''' <summary>
    ''' Public so that other code can refresh the report. SelectType starts as all documents and
    ''' narrows to document numbers or dates only when the filter check box is on. With the box on
    ''' but neither option checked, it stays as all documents. Document-number text that is not
    ''' numeric becomes -1.
    ''' </summary>
    Public Sub Fill_Grid()

        If cboAccountLevel.SelectedIndex = -1 Then Exit Sub

        Set_current_RowID()
        Dim SelectType As Enums.SearchDocs
        Dim AC_Report_ As New ERP_DatabaseLayer.Accounting.AC_Reports
        Dim DocNo1 As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1)
        Dim DocNo2 As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1)

        SelectType = Enums.SearchDocs.svAll

        If chkFilter_FDateOrDocNo.Checked Then
            If optDocNo.Checked Then
                SelectType = Enums.SearchDocs.svOnlyDocNo
            ElseIf optFDate.Checked Then
                SelectType = Enums.SearchDocs.svOnlyFDate
            End If
        End If

        Dim AccountLevel As Integer = AccountLevel_Array(cboAccountLevel.SelectedIndex)

        ' Level 0 (combo index 0) runs the last-level query without a parent. Any other level runs
        ' the per-level query limited to AC_AccountTree_ID_. Example: a child opened from a level
        ' 2 row uses index 3, which holds level 3 when the levels are 1, 2, 3 in order, and its
        ' parent is that row's RowID.
        If AccountLevel = 0 Then

            dt_ = AC_Report_.Taraz_Azmayeshi_LastLevel(UcFarsiDate1.Value, UcFarsiDate2.Value, DocNo1, DocNo2, SelectType, WhereCondition_)
        Else
            dt_ = AC_Report_.Taraz_Azmayeshi_Accounts(UcFarsiDate1.Value, UcFarsiDate2.Value, DocNo1, DocNo2, SelectType, AccountLevel_Array(cboAccountLevel.SelectedIndex), AC_AccountTree_ID_, WhereCondition_)

        End If

        GridEX1.DataSource = dt_
        SetFastReportDataTable()
        ' Searches the new data for the RowID remembered before the query, so the cursor returns
        ' to the same account if it is still in the result.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    Private Sub Set_current_RowID()
        ' Reset to -1 first, so a grid with no current row leaves nothing to restore.
        current_RowID = -1

        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub
    Private Sub SetFastReportDataTable()
        ' Works on a copy, so removing RowID and setting captions leave the grid's bound table
        ' unchanged.
        Dim dt As DataTable = dt_.Copy

        With dt.Columns
            ' Every column named here must be in the query result. DataColumnCollection.Remove
            ' throws on a missing name, and Item returns Nothing, so the Caption assignment would
            ' fail.
            .Remove("RowID")

            .Item("AC_AccountTree_ID_C").Caption = "کد حساب"
            .Item("AC_AccountTree_ID_N").Caption = "نام حساب"

            .Item("MonBed1").Caption = "مانده ابتدای دوره - بدهکار"
            .Item("MonBes1").Caption = "مانده ابتدای دوره - بستانکار"

            .Item("SumBed1").Caption = "گردش طی دوره - بدهکار"
            .Item("SumBes1").Caption = "گردش طی دوره - بستانکار"

            .Item("SumBed").Caption = "جمع گردش - بدهکار"
            .Item("SumBes").Caption = "جمع گردش - بستانکار"

            .Item("MonBed").Caption = "مانده انتهای دوره - بدهکار"
            .Item("MonBes").Caption = "مانده انتهای دوره - بستانکار"

            .Item("AccountLevel").Caption = "شماره سطح حساب"
        End With

#Region "Fast Report"
        ' The same captioned copy feeds both the printed report and the chart.
        UcGridToolBar1.DataTableFastReport = dt
#End Region

#Region "Create Chart DataTable"
        UcGridToolBar1.DataTableChart = dt
#End Region
        ' The filter values go with the data so the printed report can show them.
        UcGridToolBar1.DataTableFastReportParams = ReportParameters()
    End Sub
    ''' <summary>
    ''' Builds a one-row table of the filters for the printed report; this local dt_ hides the field
    ''' of the same name. Date columns are filled only for a date filter and number columns only for
    ''' a number filter; the others get empty strings. With the box on but neither option checked,
    ''' no row is added. Any exception is swallowed, and whatever was built so far is returned.
    ''' </summary>
    Private Function ReportParameters() As DataTable
        Dim dt_ As New DataTable
        Try
#Region "Parameters for FastReport"

            With dt_
                .Columns.Add("FDate_1")
                .Columns.Add("FDate_2")
                .Columns.Add("DocNo_1")
                .Columns.Add("DocNo_2")
                .Columns.Add("AccountLevel")
                .Columns.Add("AccountParent_C")
                .Columns.Add("AccountParent_N")

                .Columns("FDate_1").Caption = "از تاریخ"
                .Columns("FDate_2").Caption = "تا تاریخ"
                .Columns("DocNo_1").Caption = "از شماره"
                .Columns("DocNo_2").Caption = "تا شماره"
                .Columns("AccountLevel").Caption = "سطح حساب"
                .Columns("AccountParent_C").Caption = "کد حساب اصلی"
                .Columns("AccountParent_N").Caption = "نام حساب اصلی"


                If chkFilter_FDateOrDocNo.Checked Then
                    If optFDate.Checked Then

                        .Rows.Add(UcFarsiDate1.Value, UcFarsiDate2.Value, "", "", cboAccountLevel.Text, txtAC_AccountTree_ID_C.Text, txtAC_AccountTree_ID_N.Text)

                    ElseIf optDocNo.Checked Then

                        .Rows.Add("", "", txtDocNo1.Text, txtDocNo2.Text, cboAccountLevel.Text, txtAC_AccountTree_ID_C.Text, txtAC_AccountTree_ID_N.Text)

                    End If
                Else
                    .Rows.Add("", "", "", "", cboAccountLevel.Text, txtAC_AccountTree_ID_C.Text, txtAC_AccountTree_ID_N.Text)

                End If
            End With

#End Region
        Catch ex As Exception

        End Try
        Return dt_
    End Function
    ''' <summary>
    ''' Opens a new instance of this form that lists the children of the selected account. It
    ''' carries over the dates, document numbers and filter options, and shows the parent's code and
    ''' name.
    ''' </summary>
    Private Sub ShowTaraz_SubAccounts()
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim RowID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        Dim AC_AccountTree_ID_C As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("AC_AccountTree_ID_C").Value, "")
        Dim AC_AccountTree_ID_N As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("AC_AccountTree_ID_N").Value, "")
        Dim AccountLevel As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("AccountLevel").Value, -1)

        ' Rows at level 0, and rows already at the last array entry, have nothing below them. The
        ' second check treats the last entry as the deepest level, which holds when
        ' Get_AccountLevel returns levels in ascending order.
        If AccountLevel = 0 Then Exit Sub
        If AccountLevel >= AccountLevel_Array(UBound(AccountLevel_Array)) Then Exit Sub

        Dim FrmNew As New AC_FrmReportTarazHesabha8Sotoni
        With FrmNew
            .Text = "تراز آزمایشی زیر حسابهای حساب انتخاب شده"
            .FarsiDate_1 = UcFarsiDate1.Value
            .FarsiDate_2 = UcFarsiDate2.Value
            .txtDocNo1.Text = txtDocNo1.Text
            .txtDocNo2.Text = txtDocNo2.Text
            .chkFilter_FDateOrDocNo.Checked = chkFilter_FDateOrDocNo.Checked
            .optFDate.Checked = optFDate.Checked
            .optDocNo.Checked = optDocNo.Checked


            .txtAC_AccountTree_ID_C.Text = AC_AccountTree_ID_C
            .txtAC_AccountTree_ID_N.Text = AC_AccountTree_ID_N

            .lblAC_AccountTree_ID_C.Visible = True
            .lblAC_AccountTree_ID_N.Visible = True
            .txtAC_AccountTree_ID_C.Visible = True
            .txtAC_AccountTree_ID_N.Visible = True

            .AC_AccountTree_ID_ = RowID
            ' The child's combo index is the row's level plus one. With levels 1, 2, 3 stored at
            ' indexes 1, 2, 3, a level 2 row gives index 3, the next level down. The combo is
            ' locked so the child stays on that level.
            .cboAccountLevel_SelectedIndex = AccountLevel + 1
            .cboAccountLevel.Enabled = False
            .IsShowMaximized = False
            ' Auto-load makes the child run its query with 1=1 at once instead of showing an empty
            ' grid.
            .IsLoadData_On_FormLoad_ = True
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Runs once during load. A second call would add the same items again and extend the array
    ''' past them.
    ''' </summary>
    Private Sub Fill_Combo()
        Dim dt_ As DataTable
        Dim c As Int32
        Dim s As String

        ' Index 0 is kept for the last-level entry, so the real levels start at index 1.
        AccountLevel_Array(0) = 0
        cboAccountLevel.Items.Add("سطح آخر")

        Dim AC_AccountTree_ As New ERP_DatabaseLayer.Accounting.AC_AccountTree

        dt_ = AC_AccountTree_.Get_AccountLevel

        For i As Int32 = 0 To dt_.Rows.Count - 1
            ' Levels 1 and 2 get their own labels. Higher levels are numbered c - 2, so level 4 is
            ' shown with 2. A missing level reads as -1, gets an empty label, and still takes a
            ' slot.
            c = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_.Rows(i)("AccountLevel"), -1)
            s = ""
            Select Case c
                Case 1
                    s = "کل"
                Case 2
                    s = "معین"
                Case Is > 2
                    s = "تفصیلی سطح " & (c - 2).ToString
            End Select
            ' The array grows by one per row in step with the combo items, which keeps each index
            ' matched to its level.
            ReDim Preserve AccountLevel_Array(UBound(AccountLevel_Array) + 1)
            AccountLevel_Array(UBound(AccountLevel_Array)) = c
            cboAccountLevel.Items.Add(s)
        Next i

        ' A value of -1 leaves nothing selected; a value past the last item makes ComboBox throw.
        cboAccountLevel.SelectedIndex = cboAccountLevel_SelectedIndex

        AC_AccountTree_ = Nothing
        dt_ = Nothing
    End Sub

    Private Sub LoadSettings()
        Try
            ' Applies the shared grid style; any failure is ignored so the form still opens.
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
