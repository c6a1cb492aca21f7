Imports ERP_Common
Imports System.Windows.Forms
Imports Janus.Windows.GridEX
Imports Microsoft.VisualBasic
Imports WelmeviaLibrary
Imports System.Data.SqlClient
Imports MelriRia
Imports DevComponents.DotNetBar
Imports ERP_DatabaseLayer.Accounting
Public Class AC_FrmReportTarazExpenseCenter
    ''' <summary>
    ''' RowID of the row that was current before the last refresh; Set_current_RowID sets it to -1
    ''' when there is no usable row, and Fill_Grid searches for it after rebinding so the selection
    ''' survives a reload.
    ''' </summary>
    Dim current_RowID As Long
    ''' <summary>
    ''' Table returned by the last report query; it is the grid's data source and the source that
    ''' SetFastReportDataTable copies for printing and charting.
    ''' </summary>
    Dim dt_ As DataTable
    ''' <summary>
    ''' Parallel to the items of cboRowLevel: element i holds the level number for combo index i.
    ''' Element 0 is always 0, the fixed last-level entry, and Fill_Combo appends one element per
    ''' level row it loads.
    ''' </summary>
    Dim RowLevel_Array(0) As Integer
    ''' <summary>
    ''' Parent cost centre whose sub-levels are listed. It is passed to Taraz_ExpenseCenter only
    ''' when a numbered level is selected, and it stays -1 (all) unless a caller such as
    ''' ShowTaraz_SubAccounts sets it before Show.
    ''' </summary>
    Public AC_ExpenseCenter_ID_ As Long = -1
    ''' <summary>
    ''' Combo index to select once Fill_Combo has filled the levels; 0 picks the last-level entry. A
    ''' caller must set it before the form loads.
    ''' </summary>
    Public cboRowLevel_SelectedIndex As Long
    ''' <summary>
    ''' Date range copied into UcFarsiDate1 and UcFarsiDate2 during load, before the first query
    ''' runs.
    ''' </summary>
    Public FarsiDate_1 As String = WelmeviaLibrary.FarsiDate.strFarsiDate
    Public FarsiDate_2 As String = WelmeviaLibrary.FarsiDate.strFarsiDate
    ''' <summary>
    ''' When False, the first query at load runs with an always-false condition, so the grid opens
    ''' empty until the user searches or changes a filter.
    ''' </summary>
    Public IsLoadData_On_FormLoad_ As Boolean
    ''' <summary>
    ''' Read once at load; when True, the form opens maximized.
    ''' </summary>
    Private IsShowMaximized_ As Boolean

    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property
    ''' <summary>
    ''' SQL fragment that is appended to every report query. It is set by the where-builders and by
    ''' FormLoadEvents, and it always starts with "and" so it can follow an existing condition.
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

    ''' <summary>
    ''' Positions used by the English layout in ApplyLanguage: it moves each filter control to the
    ''' location held in its matching field below and anchors it to the left.
    ''' </summary>
    Private ucWhere1_Left_Location As System.Drawing.Point
    Private ucWhere2_Left_Location As System.Drawing.Point
    Private chkFilter_FDateOrDocNo_Left_Location As System.Drawing.Point
    Private PanelEx1_Left_Location As System.Drawing.Point
    Private AC_ucFarsiDateAccounting1_Left_Location As System.Drawing.Point
    Private AC_ucDocNumberAccounting1_Left_Location As System.Drawing.Point
    Private lblFDate1_Left_Location As System.Drawing.Point
    Private lblDocNo1_Left_Location As System.Drawing.Point
    Private UcFarsiDate1_Left_Location As System.Drawing.Point
    Private txtDocNo1_Left_Location As System.Drawing.Point
    Private lblFDate2_Left_Location As System.Drawing.Point
    Private lblDocNo2_Left_Location As System.Drawing.Point
    Private UcFarsiDate2_Left_Location As System.Drawing.Point
    Private txtDocNo2_Left_Location As System.Drawing.Point
    Private lblAC_ExpenseCenter_ID_C_Left_Location As System.Drawing.Point
    Private lblAC_ExpenseCenter_ID_N_Left_Location As System.Drawing.Point
    Private txtAC_ExpenseCenter_ID_C_Left_Location As System.Drawing.Point
    Private txtAC_ExpenseCenter_ID_N_Left_Location As System.Drawing.Point
    Private lblRowLevel_Left_Location As System.Drawing.Point
    Private cboRowLevel_Left_Location As System.Drawing.Point

    ''' <summary>
    ''' SaveSettings currently has an empty body, so closing the form persists nothing.
    ''' </summary>
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' The designer sets KeyPreview, so the form sees Escape before the focused control does. The
    ''' first press hides the advanced search panel if it is open, and only a later press closes the
    ''' form.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible = True Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Home and End jump to the first and last grid rows. The RowCount check skips the move when
    ''' the grid is empty.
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
    ''' Double-clicking a row drills into that row's sub-levels, exactly like the toolbar button.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ShowTaraz_SubAccounts()
    End Sub
    ''' <summary>
    ''' Toggles the advanced search panel. BringToFront keeps it above the grid, which it overlaps.
    ''' </summary>
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub
    ''' <summary>
    ''' Each where-builder hands back a complete clause. It replaces the previous one rather than
    ''' being combined with it, and the grid is then re-queried.
    ''' </summary>
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Call Fill_Grid()
    End Sub
    ''' <summary>
    ''' The panel is hidden only after the refresh has run, so the panel stays open if Fill_Grid
    ''' throws.
    ''' </summary>
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Call Fill_Grid()
        ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub
    Private Sub btnShowTarazSubLevels_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShowTarazSubLevels.Click
        ShowTaraz_SubAccounts()
    End Sub
    ''' <summary>
    ''' Opens the journal report for the selected cost centre. The centre is identified by its code,
    ''' not by its RowID, and the full date, document-number and filter-mode state is copied so the
    ''' journal shows the same range.
    ''' </summary>
    Private Sub btnShowDaftarRozname_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShowDaftarRozname.Click
        ' These three guards run in order: an empty grid, no current row, or a current row with a
        ' negative RowIndex each end the handler before any cell is read.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim AC_ExpenseCenter_ID_C_ As String
        AC_ExpenseCenter_ID_C_ = WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("AC_ExpenseCenter_ID_C").Value, "")

        Dim Fr As New AC_FrmReportDaftarRozname
        With Fr
            ' ApplyLanguage runs before the values are copied, because it rewrites the texts and,
            ' in English, the layout of the new form's controls.
            Call .ApplyLanguage()

            .FarsiDate_1 = UcFarsiDate1.Value
            .FarsiDate_2 = UcFarsiDate2.Value
            .txtDocNo1.Text = txtDocNo1.Text
            .txtDocNo2.Text = txtDocNo2.Text
            .chkFilter_FDateOrDocNo.Checked = chkFilter_FDateOrDocNo.Checked
            .optFDate.Checked = optFDate.Checked
            .optDocNo.Checked = optDocNo.Checked

            .AC_ExpenseCenter_ID_C_Filter_ = AC_ExpenseCenter_ID_C_

            .IsShowMaximized = False
            .IsLoadData_On_FormLoad_ = True
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Opens the per-account turnover of the selected centre, identified by its RowID, which
    ''' defaults to -1 when the cell is empty. Only the date range is passed; the document-number
    ''' range and the filter mode are not carried over.
    ''' </summary>
    Private Sub btnShowGradeshExpenseCenterTafkikAccounts_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShowGradeshExpenseCenterTafkikAccounts.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim AC_ExpenseCenter_ID_ As String
        AC_ExpenseCenter_ID_ = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

        Dim Fr As New AC_FrmReportGardeshAccountsInOneExpenseCenter
        With Fr
            .FarsiDate_1 = UcFarsiDate1.Value
            .FarsiDate_2 = UcFarsiDate2.Value
            .AC_ExpenseCenter_ID_ = AC_ExpenseCenter_ID_
            .IsShowMaximized = False
            .IsLoadData_On_FormLoad_ = True
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Same hand-off as the per-account breakdown, but it opens the per-project report.
    ''' </summary>
    Private Sub btnShowGradeshExpenseCenterTafkikProjects_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShowGradeshExpenseCenterTafkikProjects.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim AC_ExpenseCenter_ID_ As String
        AC_ExpenseCenter_ID_ = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

        Dim Fr As New AC_FrmReportGardeshProjectsInOneExpenseCenter
        With Fr
            .FarsiDate_1 = UcFarsiDate1.Value
            .FarsiDate_2 = UcFarsiDate2.Value
            .AC_ExpenseCenter_ID_ = AC_ExpenseCenter_ID_
            .IsShowMaximized = False
            .IsLoadData_On_FormLoad_ = True
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Same hand-off as the per-account breakdown, but it opens the per-floating-account report.
    ''' </summary>
    Private Sub btnShowGradeshExpenseCenterTafkikAccountFloats_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShowGradeshExpenseCenterTafkikAccountFloats.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim AC_ExpenseCenter_ID_ As String
        AC_ExpenseCenter_ID_ = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

        Dim Fr As New AC_FrmReportGardeshAccountFloatsInOneExpenseCenter
        With Fr
            .FarsiDate_1 = UcFarsiDate1.Value
            .FarsiDate_2 = UcFarsiDate2.Value
            .AC_ExpenseCenter_ID_ = AC_ExpenseCenter_ID_
            .IsShowMaximized = False
            .IsLoadData_On_FormLoad_ = True
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' One handler serves both radio options and the filter check box. Every range control is
    ''' disabled first, and then only the date controls or only the document-number controls are
    ''' re-enabled, and only while the filter box is checked. Focus moves to the first enabled
    ''' input.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optFDate.CheckedChanged, optDocNo.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged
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

        If optFDate.Checked = True And chkFilter_FDateOrDocNo.Checked = True Then
            UcFarsiDate1.Enabled = True
            UcFarsiDate2.Enabled = True
            lblFDate1.Enabled = True
            lblFDate2.Enabled = True
            AC_ucFarsiDateAccounting1.Enabled = True
            UcFarsiDate1.Focus()
        ElseIf optDocNo.Checked = True And chkFilter_FDateOrDocNo.Checked = True Then
            txtDocNo1.Enabled = True
            txtDocNo2.Enabled = True
            lblDocNo1.Enabled = True
            lblDocNo2.Enabled = True
            AC_ucDocNumberAccounting1.Enabled = True
            txtDocNo1.Focus()
        End If
    End Sub
    ''' <summary>
    ''' The document-number helper control raises this event when it finishes, and the grid is then
    ''' refreshed with the current filters.
    ''' </summary>
    Private Sub AC_ucDocNumberAccounting1_Action_Completed() Handles AC_ucDocNumberAccounting1.Action_Completed
        Me.Fill_Grid()
    End Sub
    Private Sub AC_ucFarsiDateAccounting1_Action_Completed() Handles AC_ucFarsiDateAccounting1.Action_Completed
        Me.Fill_Grid()
    End Sub
    ''' <summary>
    ''' Startup order matters: the dates are set before the first query, and Fill_Combo must run
    ''' before Fill_Grid, because Fill_Grid exits when no level is selected. After the first query
    ''' the condition is reset to match everything, so later refreshes from the date or
    ''' document-number controls return rows.
    ''' </summary>
    Private Sub FormLoadEvents()
        If IsShowMaximized_ = True Then Me.WindowState = FormWindowState.Maximized
        With UcGridToolBar1
            ' The toolbar's unique name joins the form name with the current user's RowID, so the
            ' toolbar gets a different name for each user.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With

        If IsLoadData_On_FormLoad_ = True Then
            ' "and (1=1)" keeps every row, while "and (0=1)" matches none, so the first query
            ' returns no rows.
            WhereCondition_ = "and (1=1)"
        Else
            WhereCondition_ = "and (0=1)"
        End If

        UcFarsiDate1.Value = FarsiDate_1
        UcFarsiDate2.Value = FarsiDate_2
        Call Fill_Combo()
        Call Fill_Grid()

        WhereCondition_ = "and (1=1)"
        Call ucWhere1.UserControl_Load()
        Call ucWhere2.UserControl_Load()
        Call UcGridToolBar1.UserControl_Load()

        Call SetUserAccess()

        Call LoadSettings()
    End Sub
    ''' <summary>
    ''' Re-runs the balance query with the current filters and rebinds the grid, then tries to
    ''' reselect the previously current centre. It exits without a query while cboRowLevel has no
    ''' selection.
    ''' </summary>
    Public Sub Fill_Grid()
        If cboRowLevel.SelectedIndex = -1 Then Exit Sub

        ' The current RowID has to be read before DataSource changes, because rebinding resets the
        ' current row.
        Call Set_current_RowID()

        Dim Rep As New AC_Reports, DocNo_1 As Long, DocNo_2 As Long, SearchDocOption As ERP_Common.Enums.SearchDocs

        ' An empty or non-numeric box yields -1. The numbers are always passed, and
        ' SearchDocOption decides whether the query uses them.
        DocNo_1 = WelmeviaValidation.Validating.GetNumericValue(Me.txtDocNo1.Text, -1)
        DocNo_2 = WelmeviaValidation.Validating.GetNumericValue(Me.txtDocNo2.Text, -1)

        ' With the filter box unchecked, all documents are searched and the date and number inputs
        ' are ignored. When it is checked, the checked radio option picks the mode.
        SearchDocOption = ERP_Common.Enums.SearchDocs.All

        If chkFilter_FDateOrDocNo.Checked = True Then
            If optDocNo.Checked = True Then
                SearchDocOption = ERP_Common.Enums.SearchDocs.DocNo
            ElseIf optFDate.Checked = True Then
                SearchDocOption = ERP_Common.Enums.SearchDocs.FDate
            End If
        End If

        Dim RowLevel As Integer
        ' Translates the combo index into a level number. For example, with levels 1, 2 and 3
        ' loaded, index 2 maps to level 2 and index 0 maps to 0.
        RowLevel = RowLevel_Array(cboRowLevel.SelectedIndex)

        ' Level 0 runs the last-level query, which takes no level or parent. Any other level runs
        ' the query that takes that level and AC_ExpenseCenter_ID_.
        If RowLevel = 0 Then
            dt_ = Rep.Taraz_ExpenseCenter_LastLevel(UcFarsiDate1.Value, UcFarsiDate2.Value, DocNo_1, DocNo_2, SearchDocOption, WhereCondition_)
        Else
            dt_ = Rep.Taraz_ExpenseCenter(UcFarsiDate1.Value, UcFarsiDate2.Value, DocNo_1, DocNo_2, SearchDocOption, RowLevel_Array(cboRowLevel.SelectedIndex), AC_ExpenseCenter_ID_, WhereCondition_)
        End If

        GridEX1.DataSource = dt_
        ' The print and chart tables are rebuilt after every query so that they match what the
        ' grid shows.
        Call SetFastReportDataTable()

        ' Moves to the row whose RowID equals the remembered value, searching from the first row.
        ' When it was -1 or the centre is gone, the grid keeps the position it got from rebinding.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub
    ''' <summary>
    ''' Works on a copy so that removing RowID leaves the grid's table intact; Fill_Grid's reselect
    ''' and the drill-down buttons still read RowID from the grid.
    ''' </summary>
    Private Sub SetFastReportDataTable()
        Dim FastReportDataTable As DataTable, dt As DataTable
        dt = dt_
        FastReportDataTable = dt.Copy

        With FastReportDataTable.Columns
            .Remove("RowID")
            .Item("AC_ExpenseCenter_ID_C").Caption = "کد مرکزهزینه"
            .Item("AC_ExpenseCenter_ID_N").Caption = "نام مرکزهزینه"
            .Item("SumBed").Caption = "گردش بدهکار"
            .Item("SumBes").Caption = "گردش بستانکار"
            .Item("MonBed").Caption = "مانده بدهکار"
            .Item("MonBes").Caption = "مانده بستانکار"
            ' These captions become the column titles in the printed report. Every named column
            ' must exist in the query result, or Item throws.
            .Item("RowLevel").Caption = "شماره سطح مرکزهزینه"
        End With

        UcGridToolBar1.DataTableFastReport = FastReportDataTable
        UcGridToolBar1.DataTableChart = FastReportDataTable
        ' The chart uses the same copy as the printed report, and the parameter table describes
        ' the filters behind it.
        UcGridToolBar1.DataTableFastReportParams = ReportParameters()

    End Sub
    ''' <summary>
    ''' Builds a one-row table of the filters behind the current report for the printed header. Only
    ''' the active range is filled, and the other range columns get empty strings.
    ''' </summary>
    Private Function ReportParameters() As DataTable
        Dim ParamsDataTable As New DataTable
        Try


            With ParamsDataTable
                .Columns.Add("FDate_1")
                .Columns.Add("FDate_2")
                .Columns.Add("DocNo_1")
                .Columns.Add("DocNo_2")

                ' Despite the Account names, these three columns carry the cost-centre level text
                ' and the parent centre's code and name. The parent values are set only on a
                ' drill-down form and are empty otherwise.
                .Columns.Add("AccountLevel")
                .Columns.Add("AccountParent_C")
                .Columns.Add("AccountParent_N")

                .Columns("FDate_1").Caption = "از تاریخ"
                .Columns("FDate_2").Caption = "تا تاریخ"
                .Columns("DocNo_1").Caption = "از شماره"
                .Columns("DocNo_2").Caption = "تا شماره"

                .Columns("AccountLevel").Caption = "سطح مرکز هزینه"
                .Columns("AccountParent_C").Caption = "کد مرکزهزینه اصلی"
                .Columns("AccountParent_N").Caption = "نام مرکزهزینه اصلی"

                ' With the filter box checked but neither radio option checked, no row is added
                ' and the returned table is empty.
                If chkFilter_FDateOrDocNo.Checked = True Then
                    If optFDate.Checked = True Then
                        .Rows.Add(UcFarsiDate1.Value, UcFarsiDate2.Value, "", "", cboRowLevel.Text, txtAC_ExpenseCenter_ID_C.Text, txtAC_ExpenseCenter_ID_N.Text)
                    ElseIf optDocNo.Checked = True Then
                        .Rows.Add("", "", txtDocNo1.Text, txtDocNo2.Text, cboRowLevel.Text, txtAC_ExpenseCenter_ID_C.Text, txtAC_ExpenseCenter_ID_N.Text)
                    End If
                Else
                    .Rows.Add("", "", "", "", cboRowLevel.Text, txtAC_ExpenseCenter_ID_C.Text, txtAC_ExpenseCenter_ID_N.Text)
                End If
            End With

        Catch Ex As Exception

        End Try

        Return ParamsDataTable
    End Function
    ''' <summary>
    ''' Opens a new copy of this form that lists the children of the selected centre one level
    ''' deeper. It uses the same date or number range and locks the level combo.
    ''' </summary>
    Private Sub ShowTaraz_SubAccounts()
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim AC_ExpenseCenter_ID_ As Long, current_AC_ExpenseCenter_ID_C As String, current_AC_ExpenseCenter_ID_N As String, current_RowLevel As Long

        AC_ExpenseCenter_ID_ = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        current_AC_ExpenseCenter_ID_C = WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("AC_ExpenseCenter_ID_C").Value, "")
        current_AC_ExpenseCenter_ID_N = WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("AC_ExpenseCenter_ID_N").Value, "")

        ' A missing level reads as -1 and is not caught by the two exits below.
        current_RowLevel = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowLevel").Value, -1)
        ' Level 0 and the last level loaded by Fill_Combo have nothing below them, so no child
        ' form opens.
        If current_RowLevel = 0 Then Exit Sub
        If current_RowLevel >= RowLevel_Array(UBound(RowLevel_Array)) Then Exit Sub

        Dim Fr As New AC_FrmReportTarazExpenseCenter
        With Fr
            Call .ApplyLanguage()

            ' The title is set after ApplyLanguage, because ApplyLanguage would otherwise
            ' overwrite it with the standard title.
            .Text = "تراز زیر مجموعه های مرکزهزینه انتخاب شده"
            .FarsiDate_1 = UcFarsiDate1.Value
            .FarsiDate_2 = UcFarsiDate2.Value
            .txtDocNo1.Text = txtDocNo1.Text
            .txtDocNo2.Text = txtDocNo2.Text
            .chkFilter_FDateOrDocNo.Checked = chkFilter_FDateOrDocNo.Checked
            .optFDate.Checked = optFDate.Checked
            .optDocNo.Checked = optDocNo.Checked
            ' The parent's code and name are shown read-only on the child form and also end up in
            ' its report parameters.
            .txtAC_ExpenseCenter_ID_C.Text = current_AC_ExpenseCenter_ID_C
            .txtAC_ExpenseCenter_ID_N.Text = current_AC_ExpenseCenter_ID_N
            .lblAC_ExpenseCenter_ID_C.Visible = True
            .lblAC_ExpenseCenter_ID_N.Visible = True
            .txtAC_ExpenseCenter_ID_C.Visible = True
            .txtAC_ExpenseCenter_ID_N.Visible = True

            .AC_ExpenseCenter_ID_ = AC_ExpenseCenter_ID_
            ' Selects the combo index for the next level. This gives level n+1 only when
            ' Get_RowLevel returns consecutive levels from 1; for example, with levels 1, 2 and 3,
            ' a level-2 row maps to index 3, which holds level 3.
            .cboRowLevel_SelectedIndex = current_RowLevel + 1
            ' Disabling the combo keeps every refresh on the child form at that one level under
            ' the fixed parent.
            .cboRowLevel.Enabled = False
            .IsShowMaximized = False
            .IsLoadData_On_FormLoad_ = True
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Fills the level combo and RowLevel_Array together so that their indexes stay aligned: first
    ''' the fixed last-level entry at index 0, then one entry per row returned by Get_RowLevel. For
    ''' example, rows 1, 2 and 3 give the array 0, 1, 2, 3 and four combo items.
    ''' </summary>
    Private Sub Fill_Combo()
        RowLevel_Array(0) = 0
        cboRowLevel.Items.Add("سطح آخر")

        Dim dt As DataTable
        Dim Obj As New AC_ExpenseCenter
        dt = Obj.Get_RowLevel()

        Dim Level As Integer, RowLevelStr As String

        For i As Integer = 0 To dt.Rows.Count - 1
            ' A row with no level reads as -1 and is still added, so the array and the combo stay
            ' the same length.
            Level = WelmeviaValidation.Validating.GetNumericValue(dt.Rows(i).Item("RowLevel"), -1)
            RowLevelStr = ""
            RowLevelStr = "سطح " & Level.ToString
            ' The array grows by one element per row, so its upper bound always equals the index
            ' of the combo item just added.
            ReDim Preserve RowLevel_Array(UBound(RowLevel_Array) + 1)
            RowLevel_Array(UBound(RowLevel_Array)) = Level
            cboRowLevel.Items.Add(RowLevelStr)
        Next
        ' An index past the item count makes the combo throw here, so a caller's
        ' cboRowLevel_SelectedIndex must be below the number of loaded levels plus one.
        cboRowLevel.SelectedIndex = Me.cboRowLevel_SelectedIndex

        Obj = Nothing
        dt = Nothing
    End Sub
    ''' <summary>
    ''' Applies the shared grid style. Any error it raises is ignored, so a styling failure never
    ''' blocks the form from opening.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch Ex As Exception

        End Try
    End Sub
    Private Sub SaveSettings()
        Try
        Catch Ex As Exception

        End Try
    End Sub
    Private Sub SetUserAccess()

    End Sub
    ''' <summary>
    ''' Sets the texts for the current application language. Callers that open this form invoke it
    ''' before Show, and the whole body is wrapped so that a missing grid column does not stop the
    ''' caller.
    ''' </summary>
    Public Sub ApplyLanguage()
        Try
            Select Case PublicVariables.CurrentLanguage
                Case ERP_Common.Enums.Language.Persian
                    UcGridToolBar1.CurrentLanguage = MelriRia.Enums.Language.Persian
                    ucWhere1.CurrentLanguage = MelriRia.Enums.Language.Persian
                    ucWhere2.CurrentLanguage = MelriRia.Enums.Language.Persian

                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes
                    Me.Text = "تراز مرکزهزینه ها"

                    chkFilter_FDateOrDocNo.Text = "فیلتر"
                    optFDate.Text = "تاریخ"
                    optDocNo.Text = "شماره"
                    lblFDate1.Text = "از تاریخ"
                    lblFDate2.Text = "تا تاریخ"
                    lblDocNo1.Text = "از شماره"
                    lblDocNo2.Text = "تا شماره"
                    lblAC_ExpenseCenter_ID_C.Text = "کد مرکزهزینه"
                    lblAC_ExpenseCenter_ID_N.Text = "نام مرکزهزینه"
                    lblRowLevel.Text = "سطح مرکزهزینه"

                    ' The grid column captions are set here, but the print copy gets its own
                    ' captions in SetFastReportDataTable.
                    Me.GridEX1.CurrentTable.Columns("AC_ExpenseCenter_ID_C").Caption = "کد مرکز هزینه"
                    Me.GridEX1.CurrentTable.Columns("AC_ExpenseCenter_ID_N").Caption = "نام مرکز هزینه"
                    Me.GridEX1.CurrentTable.Columns("SumBed").Caption = "گردش بدهکار"
                    Me.GridEX1.CurrentTable.Columns("SumBes").Caption = "گردش بستانکار"
                    Me.GridEX1.CurrentTable.Columns("MonBed").Caption = "مانده بدهکار"
                    Me.GridEX1.CurrentTable.Columns("MonBes").Caption = "مانده بستانکار"

                    GridEX1.GroupByBoxInfoText = "با کشیدن و رها کردن فیلدها در این قسمت بصورت اتوماتیک دسته بندی اطلاعات انجام می شود"
                    GridEX1.RecordNavigatorText = "رکورد|از"

                    Call AC_ucFarsiDateAccounting1.ApplyLanguage()
                    Call AC_ucDocNumberAccounting1.ApplyLanguage()


                Case ERP_Common.Enums.Language.English
                    UcGridToolBar1.CurrentLanguage = MelriRia.Enums.Language.English
                    ucWhere1.CurrentLanguage = MelriRia.Enums.Language.English
                    ucWhere2.CurrentLanguage = MelriRia.Enums.Language.English

                    ' English is the only left-to-right case. Besides the texts, it moves every
                    ' filter control to its left-layout position and re-anchors it to the left,
                    ' because the designer anchors these controls to the right.
                    Me.RightToLeft = Windows.Forms.RightToLeft.No
                    Me.Text = "Cost centers Balance"

                    chkFilter_FDateOrDocNo.Text = "Filter"
                    optFDate.Text = "Date"
                    optDocNo.Text = "No."
                    lblFDate1.Text = "From"
                    lblFDate2.Text = "To"
                    lblDocNo1.Text = "From"
                    lblDocNo2.Text = "To"
                    lblAC_ExpenseCenter_ID_C.Text = "Cost center code"
                    lblAC_ExpenseCenter_ID_N.Text = "Cost center name"
                    lblRowLevel.Text = "Cost center level"

                    Me.GridEX1.CurrentTable.Columns("AC_ExpenseCenter_ID_C").Caption = "Cost center code"
                    Me.GridEX1.CurrentTable.Columns("AC_ExpenseCenter_ID_N").Caption = "Cost center name"
                    Me.GridEX1.CurrentTable.Columns("SumBed").Caption = "Debtor circulating"
                    Me.GridEX1.CurrentTable.Columns("SumBes").Caption = "Creditor circulating"
                    Me.GridEX1.CurrentTable.Columns("MonBed").Caption = "Debtor Balances"
                    Me.GridEX1.CurrentTable.Columns("MonBes").Caption = "Creditor Balances"

                    GridEX1.GroupByBoxInfoText = "Drag a column header here to group by that column."
                    GridEX1.RecordNavigatorText = "Record|Of"

                    ucWhere1.Location = ucWhere1_Left_Location
                    ucWhere2.Location = ucWhere2_Left_Location
                    chkFilter_FDateOrDocNo.Location = chkFilter_FDateOrDocNo_Left_Location
                    PanelEx1.Location = PanelEx1_Left_Location
                    AC_ucFarsiDateAccounting1.Location = AC_ucFarsiDateAccounting1_Left_Location
                    AC_ucDocNumberAccounting1.Location = AC_ucDocNumberAccounting1_Left_Location
                    lblFDate1.Location = lblFDate1_Left_Location
                    lblDocNo1.Location = lblDocNo1_Left_Location
                    UcFarsiDate1.Location = UcFarsiDate1_Left_Location
                    txtDocNo1.Location = txtDocNo1_Left_Location
                    lblFDate2.Location = lblFDate2_Left_Location
                    lblDocNo2.Location = lblDocNo2_Left_Location
                    UcFarsiDate2.Location = UcFarsiDate2_Left_Location
                    txtDocNo2.Location = txtDocNo2_Left_Location
                    lblAC_ExpenseCenter_ID_C.Location = lblAC_ExpenseCenter_ID_C_Left_Location
                    lblAC_ExpenseCenter_ID_N.Location = lblAC_ExpenseCenter_ID_N_Left_Location
                    txtAC_ExpenseCenter_ID_C.Location = txtAC_ExpenseCenter_ID_C_Left_Location
                    txtAC_ExpenseCenter_ID_N.Location = txtAC_ExpenseCenter_ID_N_Left_Location
                    lblRowLevel.Location = lblRowLevel_Left_Location
                    cboRowLevel.Location = cboRowLevel_Left_Location

                    ucWhere1.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top
                    ucWhere2.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top
                    chkFilter_FDateOrDocNo.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top
                    PanelEx1.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top
                    AC_ucFarsiDateAccounting1.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top
                    AC_ucDocNumberAccounting1.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top
                    lblFDate1.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top
                    lblDocNo1.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top
                    UcFarsiDate1.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top
                    txtDocNo1.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top
                    lblFDate2.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top
                    lblDocNo2.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top
                    UcFarsiDate2.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top
                    txtDocNo2.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top
                    lblAC_ExpenseCenter_ID_C.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top
                    lblAC_ExpenseCenter_ID_N.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top
                    txtAC_ExpenseCenter_ID_C.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top
                    ' Unlike the other controls, the parent-name box keeps its right anchor as
                    ' well, so it still stretches when the form is resized.
                    txtAC_ExpenseCenter_ID_N.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
                    lblRowLevel.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top
                    cboRowLevel.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top

                    ' The two helper controls handle their own texts, so their ApplyLanguage is
                    ' called in each of the three cases.
                    Call AC_ucFarsiDateAccounting1.ApplyLanguage()
                    Call AC_ucDocNumberAccounting1.ApplyLanguage()

                ' Arabic keeps the right-to-left layout from the designer, so only the texts
                ' change and nothing is moved.
                Case ERP_Common.Enums.Language.Arabic
                    UcGridToolBar1.CurrentLanguage = MelriRia.Enums.Language.Arabic
                    ucWhere1.CurrentLanguage = MelriRia.Enums.Language.Arabic
                    ucWhere2.CurrentLanguage = MelriRia.Enums.Language.Arabic

                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes
                    Me.Text = "مراكز التكلفة التوازن"

                    chkFilter_FDateOrDocNo.Text = "فلتر"
                    optFDate.Text = "موعد"
                    optDocNo.Text = "رقم"
                    lblFDate1.Text = "من"
                    lblFDate2.Text = "إلى"
                    lblDocNo1.Text = "من"
                    lblDocNo2.Text = "إلى"
                    lblAC_ExpenseCenter_ID_C.Text = "رمز مركز التكلفة"
                    lblAC_ExpenseCenter_ID_N.Text = "اسم مركز التكلفة"
                    lblRowLevel.Text = "مستوى مركز التكلفة"

                    Me.GridEX1.CurrentTable.Columns("AC_ExpenseCenter_ID_C").Caption = "رمز مركز التكلفة"
                    Me.GridEX1.CurrentTable.Columns("AC_ExpenseCenter_ID_N").Caption = "اسم مركز التكلفة"
                    Me.GridEX1.CurrentTable.Columns("SumBed").Caption = "تداول المدين"
                    Me.GridEX1.CurrentTable.Columns("SumBes").Caption = "تداول الدائن"
                    Me.GridEX1.CurrentTable.Columns("MonBed").Caption = "الأرصدة المدين"
                    Me.GridEX1.CurrentTable.Columns("MonBes").Caption = "الأرصدة الدائن"

                    GridEX1.GroupByBoxInfoText = "اسحب رأس العمود إلى هنا مجموعة حسب هذا العمود."
                    GridEX1.RecordNavigatorText = "سجل|من"

                    Call AC_ucFarsiDateAccounting1.ApplyLanguage()
                    Call AC_ucDocNumberAccounting1.ApplyLanguage()

            End Select
        Catch ex As Exception

        End Try
    End Sub
End Class
