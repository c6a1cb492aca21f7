' Shows account totals for a chosen level of the account tree in a grid, optionally limited to a
' date range or a document-number range, and lets the user drill into the sub-accounts of a row or
' step back up. Fill_Grid is the single loading path: it reads the filter controls, maps the
' selected combo index through AccountLevel_Array to a level, calls Taraz_1 or Taraz_2 in the
' database layer, binds the result and hands a captioned copy to the toolbar for reports and
' charts. Drilling down either opens another instance of this form, preset through its public
' fields, or rewrites this instance's parent id and level index and refills. FormLoadEvents must
' run Fill_Combo before the first Fill_Grid, because the level array and the combo selection are
' built there. Other buttons open related report forms for the current row with the same date
' range.
Imports ERP_Common
Imports WelmeviaLibrary

Public Class AC_FrmReportTarazHesabha

    ''' <summary>
    ''' RowID of the row that was current before the last refill, so Fill_Grid can select it again
    ''' once the new table is bound; -1 when there was none.
    ''' </summary>
    Dim current_RowID As Long = -1
    Dim dt_ As New DataTable
    ''' <summary>
    ''' Kept parallel to the cboAccountLevel items, so combo item i stands for level
    ''' AccountLevel_Array(i). Slot 0 holds 0 for the first item, and Fill_Combo appends one slot
    ''' for each level row from the database.
    ''' </summary>
    Dim AccountLevel_Array(0) As Integer

    ''' <summary>
    ''' Parent account whose sub-accounts are listed. It stays -1 at the top level, where
    ''' FormLoadEvents disables the drill-back button and the drill-back routine exits at once.
    ''' </summary>
    Public AC_AccountTree_ID_ As Long = -1
    ''' <summary>
    ''' Applied to the combo at the end of Fill_Combo. At the default of -1 no level is selected, so
    ''' Fill_Grid returns without loading anything.
    ''' </summary>
    Public cboAccountLevel_SelectedIndex As Long = -1
    ''' <summary>
    ''' Default range bounds. FormLoadEvents copies both into the date controls before the first
    ''' fill, so a caller must set them before Show for them to take effect.
    ''' </summary>
    Public FarsiDate_1 As String = FarsiDate.strFarsiDate
    Public FarsiDate_2 As String = FarsiDate.strFarsiDate
    ''' <summary>
    ''' Decides the where fragment used by the first Fill_Grid in FormLoadEvents. When False, "0=1"
    ''' is false for every row, so the form opens with an empty grid until the user searches or
    ''' changes a filter.
    ''' </summary>
    Public IsLoadData_On_FormLoad_ As Boolean = False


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
    ''' SQL fragment beginning with "and", passed unchanged to Taraz_1 or Taraz_2. It is replaced by
    ''' both search panels and by FormLoadEvents.
    ''' </summary>
    Private WhereCondition_ As String
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal Value As String)
            WhereCondition_ = Value
        End Set
    End Property

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' The first Escape only hides the floating search panel if it is open; a second Escape closes
    ''' the form.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Home and End jump to the first or last grid row, and are ignored when the grid is empty.
    ''' </summary>
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub

    ''' <summary>
    ''' A double-click drills down into a new window. The detail column button below drills down in
    ''' this same window instead.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ShowTaraz_SubAccounts(True)
    End Sub

    ''' <summary>
    ''' Column keys are compared in upper case, so the check does not depend on the casing of the
    ''' key set in the designer.
    ''' </summary>
    Private Sub GridEX1_ColumnButtonClick(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        Dim ColName As String : ColName = e.Column.Key.ToUpper
        Select Case ColName
            Case ("btnViewDetails2".ToUpper)
                ShowTaraz_SubAccounts(False)
        End Select
    End Sub

    ''' <summary>
    ''' Toggles the second search panel. Its own search and close events hide it again.
    ''' </summary>
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
    End Sub

    ''' <summary>
    ''' Both search panels replace the whole where fragment rather than adding to it, then reload
    ''' the grid.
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
        Exit Sub
    End Sub

    Private Sub btnShowTarazSubLevels_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowTarazSubLevels.Click
        ShowTaraz_SubAccounts(True)
    End Sub

    ''' <summary>
    ''' Opens the Daftar Rozname report, carrying over this form's date and document-number filter
    ''' settings. The current row's account code becomes its filter, or an empty string if the cell
    ''' is empty.
    ''' </summary>
    Private Sub btnShowDaftarRozname_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnShowDaftarRozname.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        Dim AC_AccountTree_ID_C_ As String
        AC_AccountTree_ID_C_ = WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("AC_AccountTree_ID_C").Value, "")

        Dim frm As New AC_FrmReportDaftarRozname
        With frm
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
        Exit Sub
    End Sub

    ''' <summary>
    ''' Opens the project report for the current row's account id, which is -1 if the cell is empty
    ''' or not numeric, with the same date range.
    ''' </summary>
    Private Sub btnShowGradeshAccountTafkikProjects_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnShowGradeshAccountTafkikProjects.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        Dim RowID As String
        RowID = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

        Dim frm As New AC_FrmReportGardeshProjectInOneAccount
        With frm
            .FarsiDate_1 = UcFarsiDate1.Value
            .FarsiDate_2 = UcFarsiDate2.Value
            .AC_AccountTree_ID_ = RowID

            .IsShowMaximized = False
            .IsLoadData_On_FormLoad_ = True

            .Show()
            .Focus()
        End With
        Exit Sub
    End Sub

    ''' <summary>
    ''' Opens the expense-center report in the same way as the project report, keyed by the current
    ''' row's account id.
    ''' </summary>
    Private Sub btnShowGradeshAccountTafkikExpenseCenters_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnShowGradeshAccountTafkikExpenseCenters.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        Dim RowID As String
        RowID = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

        Dim frm As New AC_FrmReportGardeshExpenseCenterInOneAccount
        With frm
            .FarsiDate_1 = UcFarsiDate1.Value
            .FarsiDate_2 = UcFarsiDate2.Value
            .AC_AccountTree_ID_ = RowID

            .IsShowMaximized = False
            .IsLoadData_On_FormLoad_ = True

            .Show()
            .Focus()
        End With
        Exit Sub
    End Sub

    ''' <summary>
    ''' Unlike the two handlers above, this does not stop when no row is selected. It falls back to
    ''' this form's parent account id, so the report still opens, even at the top level where that
    ''' id is -1.
    ''' </summary>
    Private Sub btnShowGradeshAccountTafkikAccountFloats_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnShowGradeshAccountTafkikAccountFloats.Click
        Dim RowID As Long
        RowID = AC_AccountTree_ID_
        If GridEX1.RowCount > 0 Then
            If Not IsNothing(GridEX1.CurrentRow) Then
                If GridEX1.CurrentRow.RowIndex >= 0 Then
                    RowID = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
                End If
            End If
        End If

        Dim frm As New AC_FrmReportGardeshAccountFloatInOneAccount
        With frm
            .FarsiDate_1 = UcFarsiDate1.Value
            .FarsiDate_2 = UcFarsiDate2.Value
            .AC_AccountTree_ID_ = RowID

            .IsShowMaximized = False
            .IsLoadData_On_FormLoad_ = True

            .Show()
            .Focus()
        End With
        Exit Sub
    End Sub

    Private Sub btnDrillBack_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDrillBack.Click
        ShowTaraz_SubAccounts_DrillDownBack()
    End Sub

    ''' <summary>
    ''' Shared by the filter check box and both option buttons. Every range control is first
    ''' disabled, then only the date set or only the number set is enabled and focused. Nothing is
    ''' enabled when the filter box is unchecked.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optFDate.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged, optDocNo.CheckedChanged
        UcFarsiDate1.Enabled = False : UcFarsiDate2.Enabled = False
        txtDocNo1.Enabled = False : txtDocNo2.Enabled = False
        lblDocNo1.Enabled = False : lblDocNo2.Enabled = False
        lblFDate1.Enabled = False : lblFDate2.Enabled = False
        AC_ucFarsiDateAccounting1.Enabled = False
        AC_ucDocNumberAccounting1.Enabled = False

        If optFDate.Checked And chkFilter_FDateOrDocNo.Checked Then
            UcFarsiDate1.Enabled = True : UcFarsiDate2.Enabled = True
            lblFDate1.Enabled = True : lblFDate2.Enabled = True
            AC_ucFarsiDateAccounting1.Enabled = True
            UcFarsiDate1.Focus()
            Exit Sub
        End If
        If optDocNo.Checked And chkFilter_FDateOrDocNo.Checked Then
            txtDocNo1.Enabled = True : txtDocNo2.Enabled = True
            lblDocNo1.Enabled = True : lblDocNo2.Enabled = True
            AC_ucDocNumberAccounting1.Enabled = True
            txtDocNo1.Focus()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' The date and document-number helper controls signal completion by refilling the grid with
    ''' the current filter values.
    ''' </summary>
    Private Sub AC_ucDocNumberAccounting1_Action_Completed() Handles AC_ucDocNumberAccounting1.Action_Completed
        Fill_Grid()
    End Sub

    Private Sub AC_ucFarsiDateAccounting1_Action_Completed() Handles AC_ucFarsiDateAccounting1.Action_Completed
        Fill_Grid()
    End Sub

    ''' <summary>
    ''' Sets the form's layout and the toolbar before any data is loaded.
    ''' </summary>
    Private Sub FormLoadEvents()
        If IsShowMaximized_ = True Then Me.WindowState = FormWindowState.Maximized
        With UcGridToolBar1
            ' Appending the current user's RowID keeps the toolbar's stored settings separate for
            ' each user of this form.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With

        If IsLoadData_On_FormLoad_ = True Then
            WhereCondition_ = "and (1=1)"
        Else
            WhereCondition_ = "and (0=1)"
        End If

        ' The public date fields are read only here, so later changes to them have no effect until
        ' the form is loaded again.
        UcFarsiDate1.Value = FarsiDate_1
        UcFarsiDate2.Value = FarsiDate_2

        ' Must come before Fill_Grid, which needs a selected combo index and the matching entry in
        ' AccountLevel_Array.
        Fill_Combo()

        Fill_Grid()

        ' Restored to the match-all fragment after the first fill, so later refills from the
        ' filter controls return rows even when the form opened empty.
        WhereCondition_ = "and (1=1)"

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        SetUserAccess()
        LoadSettings()

        If AC_AccountTree_ID_ = -1 Then btnDrillBack.Enabled = False
    End Sub

    ''' <summary>
    ''' Reloads the grid from the current filter and level and tries to reselect the row that was
    ''' current before the reload.
    ''' </summary>
    Public Sub Fill_Grid()
        ' Without a selected level there is no index into AccountLevel_Array, so nothing is
        ' loaded.
        If cboAccountLevel.SelectedIndex = -1 Then Exit Sub

        Set_current_RowID()

        Dim AC_Reports_ As New ERP_DatabaseLayer.Accounting.AC_Reports
        Dim DocNo_1_ As Long
        ' Empty or non-numeric document numbers become -1. Both are passed even when the filter
        ' mode is not document number.
        DocNo_1_ = WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1)
        Dim DocNo_2_ As Long
        DocNo_2_ = WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1)
        Dim SearchBy_ As Enums.SearchDocs
        ' The mode is All unless the filter box is checked. It is DocNumber or FDate only when the
        ' matching option button is also checked.
        SearchBy_ = Enums.SearchDocs.All
        If chkFilter_FDateOrDocNo.Checked = True Then
            If optDocNo.Checked = True Then
                SearchBy_ = Enums.SearchDocs.DocNumber
            ElseIf optFDate.Checked = True Then
                SearchBy_ = Enums.SearchDocs.FDate
            End If
        End If

        ' For example, with levels 1, 2 and 3 from the database, combo index 2 gives level 2 and
        ' calls Taraz_2 with this form's parent id. Index 0 gives 0 and calls Taraz_1, which takes
        ' no level and no parent.
        Dim AccountLevel_ As Integer = AccountLevel_Array(cboAccountLevel.SelectedIndex)
        If AccountLevel_ = 0 Then
            dt_ = AC_Reports_.Taraz_1(UcFarsiDate1.Value, UcFarsiDate2.Value, DocNo_1_, DocNo_2_, SearchBy_, WhereCondition_)
        Else
            dt_ = AC_Reports_.Taraz_2(UcFarsiDate1.Value, UcFarsiDate2.Value, DocNo_1_, DocNo_2_, SearchBy_, AccountLevel_Array(cboAccountLevel.SelectedIndex), AC_AccountTree_ID_, WhereCondition_)
        End If
        ' dt_ is replaced rather than refilled, so the report copy made next always reflects this
        ' load.
        GridEX1.DataSource = dt_
        SetFastReportDataTable()

        ' Searches the new rows for the remembered RowID; with -1 no matching row is expected.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, CType(current_RowID, Object), -1, 1)
    End Sub

    ''' <summary>
    ''' Resets to -1 first, so any early exit leaves no remembered row.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub

    ''' <summary>
    ''' Works on a copy, so removing RowID and changing captions do not affect the table bound to
    ''' the grid. The same copy feeds both the fast report and the chart.
    ''' </summary>
    Private Sub SetFastReportDataTable()
        Dim dt_fastReport As DataTable = dt_.Copy
        With dt_fastReport.Columns
            .Remove("RowID")
            .Item("AC_AccountTree_ID_C").Caption = "کد حساب"
            .Item("AC_AccountTree_ID_N").Caption = "نام حساب"
            .Item("SumBed").Caption = "گردش بدهکار"
            .Item("SumBes").Caption = "گردش بستانکار"
            .Item("MonBed").Caption = "مانده بدهکار"
            .Item("MonBes").Caption = "مانده بستانکار"
            .Item("AccountLevel").Caption = "شماره سطح حساب"
        End With
        UcGridToolBar1.DataTableFastReport = dt_fastReport
        UcGridToolBar1.DataTableChart = dt_fastReport
        UcGridToolBar1.DataTableFastReportParams = ReportParameters()
    End Sub

    ''' <summary>
    ''' Builds a single row of header values for the printed report. Fields that do not belong to
    ''' the active filter mode are sent as empty strings, and the account code and name come from
    ''' the header text boxes, which are empty at the top level.
    ''' </summary>
    Private Function ReportParameters() As DataTable
        Dim dt_fastReportParams As New DataTable
        Try
            With dt_fastReportParams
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
                ' When the filter box is checked but neither option is checked, no row is added
                ' and the report gets an empty parameter table.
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
        Catch ex As Exception
        End Try
        Return dt_fastReportParams
    End Function

    ''' <summary>
    ''' Drills into the sub-accounts of the current row, either in a new form (True) or by reloading
    ''' this one (False).
    ''' </summary>
    Private Sub ShowTaraz_SubAccounts(ByVal DrillInNewForm_ As Boolean)
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' This local hides the public field of the same name; it holds the clicked row's id, which
        ' becomes the new parent.
        Dim AC_AccountTree_ID_ As Long
        AC_AccountTree_ID_ = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

        Dim AC_AccountTree_ID_C As String
        AC_AccountTree_ID_C = WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("AC_AccountTree_ID_C").Value, "")

        Dim AC_AccountTree_ID_N As String
        AC_AccountTree_ID_N = WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("AC_AccountTree_ID_N").Value, "")

        Dim AccountLevel As Long
        AccountLevel = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("AccountLevel").Value, -1)
        ' Rows at level 0 and rows at or below the deepest level in AccountLevel_Array have no
        ' deeper level to show, so nothing happens.
        If AccountLevel = 0 Then Exit Sub

        ' UBound gives the last slot, which Fill_Combo filled from the last level row returned by
        ' the database.
        If AccountLevel >= AccountLevel_Array(UBound(AccountLevel_Array)) Then Exit Sub

        If DrillInNewForm_ = True Then
            ' The new instance is configured only through public fields and controls before Show,
            ' because its load handler reads them to run its first fill.
            Dim AC_FrmReportTarazHesabha_ As New AC_FrmReportTarazHesabha
            With AC_FrmReportTarazHesabha_
                .Text = "تراز زیر حسابهای حساب انتخاب شده"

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

                .AC_AccountTree_ID_ = AC_AccountTree_ID_
                ' The new combo index is the row's level plus one. This selects the next level
                ' when combo index k holds level k, as it does when the database returns levels 1,
                ' 2, 3 in order; a level-2 row then opens at index 3.
                .cboAccountLevel_SelectedIndex = AccountLevel + 1
                ' The level is fixed while viewing one parent, so the grid cannot be switched to a
                ' level that does not belong to it.
                .cboAccountLevel.Enabled = False

                .IsShowMaximized = False
                ' Loading on open makes the child form use the match-all fragment for its first
                ' fill.
                .IsLoadData_On_FormLoad_ = True

                .Show()
                .Focus()
            End With
        Else
            With Me
                .Text = "تراز زیر حسابهای حساب انتخاب شده"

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

                .AC_AccountTree_ID_ = AC_AccountTree_ID_
                ' Here the index moves one step from the current selection rather than from the
                ' row's level; drill-back later undoes it with a matching decrement.
                .cboAccountLevel.SelectedIndex += 1
                .cboAccountLevel.Enabled = False

                ' Drill-back becomes possible now that this form shows a parent other than the top
                ' level.
                .btnDrillBack.Enabled = True
                .Fill_Grid()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Moves one level up. The grandparent becomes the parent, the header shows its code and name,
    ''' and the grid is refilled and repositioned on the account that was the parent.
    ''' </summary>
    Private Sub ShowTaraz_SubAccounts_DrillDownBack()
        If AC_AccountTree_ID_ = -1 Then Exit Sub
        ' Saved so the account just left can be selected again after the refill.
        Dim AC_AccountTree_ID_Temp_ As Long = AC_AccountTree_ID_
        Dim AC_AccountTree_ID_Parent_ As Long = -1
        Dim AC_AccountTree_DB_ As New ERP_DatabaseLayer.Accounting.AC_AccountTree
        ' Local table that hides the form's dt_ field, so the grid's table is not touched by these
        ' lookups.
        Dim dt_ As DataTable
        dt_ = AC_AccountTree_DB_.Select_By_RowID(AC_AccountTree_ID_)
        If dt_.Rows.Count > 0 Then
            ' The AC_AccountTree_ID column of the current parent's row gives its own parent. A
            ' missing or non-numeric value becomes -1, which marks the top level.
            AC_AccountTree_ID_Parent_ = WelmeviaValidation.Validating.GetNumericValue(dt_.Rows(0).Item("AC_AccountTree_ID"), -1)
            Dim AC_AccountTree_ID_C_Filter_ As String = ""
            Dim AC_AccountTree_ID_N_Filter_ As String = ""
            Dim AccountLevel As Long = 0
            dt_ = Nothing
            dt_ = AC_AccountTree_DB_.Get_FullPathInfo(AC_AccountTree_ID_Parent_)
            If dt_.Rows.Count > 0 Then
                AC_AccountTree_ID_C_Filter_ = WelmeviaValidation.Validating.GetStringValue(dt_.Rows(0).Item("FullRowCode"), "")
                AC_AccountTree_ID_N_Filter_ = WelmeviaValidation.Validating.GetStringValue(dt_.Rows(0).Item("FullRowName"), "")
                AccountLevel = WelmeviaValidation.Validating.GetNumericValue(dt_.Rows(0).Item("RowLevel"), -1)
            End If

            With Me
                ' When the new parent is -1, the header is left unchanged here; the index check
                ' below clears it once the combo is back at index 1.
                If AC_AccountTree_ID_Parent_ <> -1 Then
                    .Text = "تراز زیر حسابهای حساب انتخاب شده"
                    .txtAC_AccountTree_ID_C.Text = AC_AccountTree_ID_C_Filter_
                    .txtAC_AccountTree_ID_N.Text = AC_AccountTree_ID_N_Filter_
                    .lblAC_AccountTree_ID_C.Visible = True
                    .lblAC_AccountTree_ID_N.Visible = True
                    .txtAC_AccountTree_ID_C.Visible = True
                    .txtAC_AccountTree_ID_N.Visible = True
                    .cboAccountLevel.Enabled = False
                End If

                .FarsiDate_1 = UcFarsiDate1.Value
                .FarsiDate_2 = UcFarsiDate2.Value
                .AC_AccountTree_ID_ = AC_AccountTree_ID_Parent_
                ' For example, after drilling from index 1 to 2 and then to 3, going back leads to
                ' 2 with the header kept, then to 1, where the top-level state is restored: combo
                ' enabled, title reset, header hidden and drill-back disabled.
                .cboAccountLevel.SelectedIndex -= 1
                If .cboAccountLevel.SelectedIndex = 1 Then
                    .cboAccountLevel.Enabled = True
                    .Text = "تراز حسابها"
                    .btnDrillBack.Enabled = False

                    .txtAC_AccountTree_ID_C.Text = ""
                    .txtAC_AccountTree_ID_N.Text = ""
                    .lblAC_AccountTree_ID_C.Visible = False
                    .lblAC_AccountTree_ID_N.Visible = False
                    .txtAC_AccountTree_ID_C.Visible = False
                    .txtAC_AccountTree_ID_N.Visible = False
                End If

                .Fill_Grid()
            End With

            Try
                ' Any failure to find the previous parent is ignored, so it never stops the
                ' drill-back.
                GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, CType(AC_AccountTree_ID_Temp_, Object), -1, 1)
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Fills the level combo and AccountLevel_Array together, so item i and slot i always describe
    ''' the same level.
    ''' </summary>
    Private Sub Fill_Combo()
        AccountLevel_Array(0) = 0
        ' The first item, at index 0, maps to level 0, which Fill_Grid sends to Taraz_1.
        cboAccountLevel.Items.Add("سطح آخر")

        Dim dt_ As DataTable
        Dim AccountLevel_DB_ As New ERP_DatabaseLayer.Accounting.AC_AccountTree
        dt_ = AccountLevel_DB_.Get_AccountLevel()
        Dim i As Integer
        For i = 0 To dt_.Rows.Count - 1
            Dim Level As Integer
            Level = WelmeviaValidation.Validating.GetNumericValue(dt_.Rows(i).Item("AccountLevel"), -1)
            Dim Text As String : Text = ""
            ' Levels 1 and 2 get fixed names, and deeper levels are numbered from 1. For example,
            ' level 4 is shown with the number 2. Values of 0 or below, including the -1 default,
            ' get an empty caption but still take a slot.
            Select Case Level
                Case 1
                    Text = "کل"
                Case 2
                    Text = "معین"
                Case Is > 2
                    Text = "تفصیلی سطح " & (Level - 2).ToString
            End Select
            ' Grows the array by one slot while keeping earlier values, keeping it the same length
            ' as the item list.
            ReDim Preserve AccountLevel_Array(UBound(AccountLevel_Array) + 1)
            AccountLevel_Array(UBound(AccountLevel_Array)) = Level
            cboAccountLevel.Items.Add(Text)
        Next i
        ' Applies the index set by a caller before load; at the default of -1 nothing is selected.
        cboAccountLevel.SelectedIndex = cboAccountLevel_SelectedIndex

        AccountLevel_DB_ = Nothing
        dt_ = Nothing
    End Sub

    ''' <summary>
    ''' Applies the shared grid style, and ignores any exception so a styling failure does not stop
    ''' the form from loading.
    ''' </summary>
    Private Sub LoadSettings()
        Try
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

#Region "Apply Language"
    ''' <summary>
    ''' Texts and direction of the form in the current language; GN_FormManager calls it before Show.
    ''' </summary>
    Public Sub ApplyLanguage()
        ' Each supported language sets the language of the toolbar and both search panels, the
        ' form's reading direction, and every label's text. Persian and Arabic use right-to-left.
        ' Any other language value leaves the form unchanged, and exceptions are ignored.
        Try
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Persian
                    UcGridToolBar1.CurrentLanguage = MelriRia.Enums.Language.Pharsi
                    ucWhere1.CurrentLanguage = MelriRia.Enums.Language.Pharsi
                    ucWhere2.CurrentLanguage = MelriRia.Enums.Language.Pharsi
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes
                    Me.Text = "تراز حسابها"
                    chkFilter_FDateOrDocNo.Text = "فیلتر"
                    optFDate.Text = "تاریخ"
                    optDocNo.Text = "شماره"
                    lblFDate1.Text = "از تاریخ"
                    lblFDate2.Text = "تا تاریخ"
                    lblDocNo1.Text = "از شماره"
                    lblDocNo2.Text = "تا شماره"
                    lblAC_AccountTree_ID_C.Text = "کد حساب"
                    lblAC_AccountTree_ID_N.Text = "نام حساب"
                    LabelX1.Text = "سطح حساب"

                    AC_ucFarsiDateAccounting1.ApplyLanguage()
                    AC_ucDocNumberAccounting1.ApplyLanguage()

                Case Enums.Language.English
                    UcGridToolBar1.CurrentLanguage = MelriRia.Enums.Language.English
                    ucWhere1.CurrentLanguage = MelriRia.Enums.Language.English
                    ucWhere2.CurrentLanguage = MelriRia.Enums.Language.English
                    Me.RightToLeft = Windows.Forms.RightToLeft.No
                    Me.Text = "Trial Balance of Accounts"
                    chkFilter_FDateOrDocNo.Text = "Filter"
                    optFDate.Text = "Date"
                    optDocNo.Text = "No."
                    lblFDate1.Text = "From"
                    lblFDate2.Text = "To"
                    lblDocNo1.Text = "From"
                    lblDocNo2.Text = "To"
                    lblAC_AccountTree_ID_C.Text = "Account code"
                    lblAC_AccountTree_ID_N.Text = "Account name"
                    LabelX1.Text = "Account level"

                    AC_ucFarsiDateAccounting1.ApplyLanguage()
                    AC_ucDocNumberAccounting1.ApplyLanguage()

                Case Enums.Language.Arabic
                    UcGridToolBar1.CurrentLanguage = MelriRia.Enums.Language.Arabic
                    ucWhere1.CurrentLanguage = MelriRia.Enums.Language.Arabic
                    ucWhere2.CurrentLanguage = MelriRia.Enums.Language.Arabic
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes
                    Me.Text = "ميزان الحسابات"
                    chkFilter_FDateOrDocNo.Text = "فلتر"
                    optFDate.Text = "موعد"
                    optDocNo.Text = "رقم"
                    lblFDate1.Text = "من"
                    lblFDate2.Text = "إلى"
                    lblDocNo1.Text = "من"
                    lblDocNo2.Text = "إلى"
                    lblAC_AccountTree_ID_C.Text = "رمز الحساب"
                    lblAC_AccountTree_ID_N.Text = "اسم الحساب"
                    LabelX1.Text = "مستوى الحساب"

                    AC_ucFarsiDateAccounting1.ApplyLanguage()
                    AC_ucDocNumberAccounting1.ApplyLanguage()
            End Select
        Catch ex As Exception

        End Try
    End Sub
#End Region

End Class
