Imports WelmeviaLibrary
Imports Janus.Windows.GridEX
Imports ERP_Common.PublicVariables
Imports ERP_Common
Imports ERP_DatabaseLayer.Accounting

''' <summary>
''' Builds and shows a trial balance grid with opening, period, total and closing debit and credit
''' per account, then opens drill-down reports for the selected row. A caller sets the public fields
''' (dates, level index, parent account, load flag) before Show. FormLoadEvents then fills the level
''' combo, runs a first query and wires up the toolbar and search controls. Fill_Grid is the single
''' refresh path: load, the two search builders and the date and document-number helper controls all
''' feed it, and it reads the combo, the filter options and WhereCondition_ each time.
''' ShowTaraz_SubAccounts opens a new instance of this same form, one level deeper, filtered to the
''' selected account. The other drill buttons open separate report forms seeded with the current
''' date range.
''' </summary>
Public Class AC_FrmReportTarazHesabha8Sotoni

    ''' <summary>
    ''' RowID of the row that was current before the last refresh, or -1 when there was none.
    ''' Fill_Grid uses it to put the cursor back on the same account after reloading.
    ''' </summary>
    Private current_RowID As Long
    ''' <summary>
    ''' Result of the last report query. It is bound to the grid, and SetFastReportDataTable copies
    ''' it for the toolbar's report and chart.
    ''' </summary>
    Private dt_ As DataTable

    ''' <summary>
    ''' Runs parallel to cboAccountLevel.Items, so the combo's SelectedIndex reads the level number
    ''' from here. Slot 0 always holds 0, which Fill_Grid treats as "last level".
    ''' </summary>
    Dim AccountLevel_Array(0) As Integer
    ''' <summary>
    ''' Parent account RowID passed to Taraz_Azmayeshi_Accounts. It stays -1 (all accounts of the
    ''' level) unless a drill-down sets it before Show.
    ''' </summary>
    Public AC_AccountTree_ID_ As Long = -1
    ''' <summary>
    ''' Combo index applied in Fill_Combo. The default 0 selects "last level". ShowTaraz_SubAccounts
    ''' sets it to a deeper level before showing the child form.
    ''' </summary>
    Public cboAccountLevel_SelectedIndex As Long

#Region "Public Veriables that is inheritable from forms that calls this form"
    ''' <summary>
    ''' The two date bounds are copied into UcFarsiDate1/2 during load, so they must be set before
    ''' Show.
    ''' </summary>
    Public FarsiDate_1 As String = WelmeviaLibrary.FarsiDate.strFarsiDate
    Public FarsiDate_2 As String = WelmeviaLibrary.FarsiDate.strFarsiDate
    ''' <summary>
    ''' When False, the first query at load runs with "and (0=1)" and the grid opens empty until the
    ''' user searches.
    ''' </summary>
    Public IsLoadData_On_FormLoad_ As Boolean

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
    ''' Extra SQL condition text appended by the report queries. The search builders replace it, and
    ''' FormLoadEvents switches it between the empty-result and all-rows forms.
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

#End Region

    ''' <summary>
    ''' Target positions for the left-to-right English layout, applied in ApplyLanguage together
    ''' with left anchoring. The fields named ExpenseCenter and RowLevel hold the positions for the
    ''' account code and name controls and for the level label and combo.
    ''' </summary>
    Private ucWhere1_Left_Location As Point
    Private ucWhere2_Left_Location As Point
    Private chkFilter_FDateOrDocNo_Left_Location As Point
    Private PanelEx1_Left_Location As Point
    Private AC_ucFarsiDateAccounting1_Left_Location As Point
    Private AC_ucDocNumberAccounting1_Left_Location As Point
    Private lblFDate1_Left_Location As Point
    Private lblDocNo1_Left_Location As Point
    Private UcFarsiDate1_Left_Location As Point
    Private txtDocNo1_Left_Location As Point
    Private lblFDate2_Left_Location As Point
    Private lblDocNo2_Left_Location As Point
    Private UcFarsiDate2_Left_Location As Point
    Private txtDocNo2_Left_Location As Point
    Private lblAC_ExpenseCenter_ID_C_Left_Location As Point
    Private lblAC_ExpenseCenter_ID_N_Left_Location As Point
    Private txtAC_ExpenseCenter_ID_C_Left_Location As Point
    Private txtAC_ExpenseCenter_ID_N_Left_Location As Point
    Private lblRowLevel_Left_Location As Point
    Private cboRowLevel_Left_Location As Point

    ''' <summary>
    ''' SaveSettings has an empty Try body, so closing the form persists nothing.
    ''' </summary>
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    ''' <summary>
    ''' Load fires on the first Show, so any field a caller sets after Show is not read.
    ''' </summary>
    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub


#Region "KeyDown"
    ''' <summary>
    ''' KeyPreview is True in the designer, so the form sees keys before the focused control. Escape
    ''' first hides the ucWhere2 panel if it is open, and only closes the form when the panel is
    ''' already hidden.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Dim KeyCode As Keys = e.KeyCode
        Select Case KeyCode
            Case Keys.Escape
                If ucWhere2.Visible = True Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
        End Select

    End Sub
    ''' <summary>
    ''' Home and End jump to the first and last row. The RowCount check keeps the moves from running
    ''' on an empty grid.
    ''' </summary>
    Private Sub GridEX1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown

        Dim KeyCode As Keys = e.KeyCode
        Select Case KeyCode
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

#End Region

    ''' <summary>
    ''' Double-clicking a row drills into its sub-accounts, the same as btnShowTarazSubLevels.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick

        ShowTaraz_SubAccounts()

    End Sub
    ''' <summary>
    ''' The toolbar's search button only toggles the advanced search panel. BringToFront keeps the
    ''' panel above the grid it overlaps.
    ''' </summary>
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click

        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()

    End Sub
    ''' <summary>
    ''' The quick-search builder's clause replaces WhereCondition_ outright rather than adding to
    ''' it, and the grid reloads at once.
    ''' </summary>
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click

        WhereCondition_ = WhereClasue
        Fill_Grid()

    End Sub
    ''' <summary>
    ''' The panel hides after the refresh, so the new rows are visible when it closes.
    ''' </summary>
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click

        WhereCondition_ = WhereClasue

        Fill_Grid()
        ucWhere2.Visible = False

    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click

        ucWhere2.Visible = False

    End Sub

    ''Reports
    Private Sub btnShowTarazSubLevels_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowTarazSubLevels.Click

        ShowTaraz_SubAccounts()

    End Sub
    ''' <summary>
    ''' The three guards skip the call when there is no usable current row, for example an empty
    ''' grid or the total row. The journal form receives the account code text rather than the
    ''' RowID, and also gets the full date, number and filter-mode state.
    ''' </summary>
    Private Sub btnShowDaftarRozname_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowDaftarRozname.Click

        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim AC_AccountTree_ID_C_ As String = WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("AC_AccountTree_ID_C").Value, "")

        Dim frm As New AC_FrmReportDaftarRozname
        frm.ApplyLanguage()
        frm.FarsiDate_1 = UcFarsiDate1.Value
        frm.FarsiDate_2 = UcFarsiDate2.Value
        frm.txtDocNo1.Text = txtDocNo1.Text
        frm.txtDocNo2.Text = txtDocNo2.Text
        frm.chkFilter_FDateOrDocNo.Checked = chkFilter_FDateOrDocNo.Checked
        frm.optFDate.Checked = optFDate.Checked
        frm.optDocNo.Checked = optDocNo.Checked

        frm.AC_AccountTree_ID_C_Filter_ = AC_AccountTree_ID_C_
        frm.IsShowMaximized = False
        frm.IsLoadData_On_FormLoad_ = True

        frm.Show()
        frm.Focus()

    End Sub
    ''' <summary>
    ''' These three drill-downs pass the row's RowID (or -1 if unreadable) and only the date range.
    ''' The document-number and filter-mode settings are not carried over.
    ''' </summary>
    Private Sub btnShowGradeshAccountTafkikProjects_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowGradeshAccountTafkikProjects.Click

        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim Accounttree_ID_ As String = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

        Dim frm As New AC_FrmReportGardeshProjectInOneAccount
        frm.FarsiDate_1 = UcFarsiDate1.Value
        frm.FarsiDate_2 = UcFarsiDate2.Value
        frm.AC_AccountTree_ID_ = Accounttree_ID_
        frm.IsShowMaximized = False
        frm.IsLoadData_On_FormLoad_ = True

        frm.Show()
        frm.Focus()

    End Sub
    Private Sub btnShowGradeshAccountTafkikExpenseCenters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowGradeshAccountTafkikExpenseCenters.Click

        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim Accounttree_ID_ As String = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

        Dim frm As New AC_FrmReportGardeshExpenseCenterInOneAccount
        frm.FarsiDate_1 = UcFarsiDate1.Value
        frm.FarsiDate_2 = UcFarsiDate2.Value
        frm.AC_AccountTree_ID_ = Accounttree_ID_
        frm.IsShowMaximized = False
        frm.IsLoadData_On_FormLoad_ = True

        frm.Show()
        frm.Focus()

    End Sub
    Private Sub btnShowGradeshAccountTafkikAccountFloats_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowGradeshAccountTafkikAccountFloats.Click

        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim Accounttree_ID_ As String = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

        Dim frm As New AC_FrmReportGardeshAccountFloatInOneAccount
        frm.FarsiDate_1 = UcFarsiDate1.Value
        frm.FarsiDate_2 = UcFarsiDate2.Value
        frm.AC_AccountTree_ID_ = Accounttree_ID_
        frm.IsShowMaximized = False
        frm.IsLoadData_On_FormLoad_ = True

        frm.Show()
        frm.Focus()

    End Sub


    ''' <summary>
    ''' Shared by both radio options and the filter check box. It first disables every date and
    ''' number input and helper, then re-enables only the group the checked option selects, and only
    ''' while the filter box is ticked. With the filter unticked, all inputs stay disabled and
    ''' Fill_Grid searches all documents.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optFDate.CheckedChanged, optDocNo.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged

        ''-------------------------------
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

        ''-------------------------------
        If optFDate.Checked And chkFilter_FDateOrDocNo.Checked Then
            ' Focus moves to the first input of the enabled group so the user can type the range
            ' at once.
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
        ''-------------------------------

    End Sub

    ''' <summary>
    ''' The document-number and date helper controls raise Action_Completed after they change their
    ''' linked inputs, and each change triggers a refresh.
    ''' </summary>
    Private Sub AC_ucDocNumberAccounting1_Action_Completed() Handles AC_ucDocNumberAccounting1.Action_Completed

        Fill_Grid()

    End Sub
    Private Sub AC_ucFarsiDateAccounting1_Action_Completed() Handles AC_ucFarsiDateAccounting1.Action_Completed

        Fill_Grid()

    End Sub


#Region "Load And Save Settings"
    ''' <summary>
    ''' Order matters here. Fill_Combo must run before Fill_Grid, because Fill_Grid exits while the
    ''' combo has no selection and reads AccountLevel_Array by its index. The search and toolbar
    ''' controls load after the first query.
    ''' </summary>
    Private Sub FormLoadEvents()

        If (IsShowMaximized_) Then
            Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        End If

        With UcGridToolBar1
            ' The toolbar key combines the form name with the current user's RowID, while the
            ' report key uses the form name alone.
            .UniqName = Me.Name & CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = CnString
        End With

        If (IsLoadData_On_FormLoad_) Then
            WhereCondition_ = "and (1=1)"
        Else
            WhereCondition_ = "and (0=1)"
        End If
        UcFarsiDate1.Value = FarsiDate_1
        UcFarsiDate2.Value = FarsiDate_2

        Fill_Combo()

        Fill_Grid()


        ' The load-time "and (0=1)" must only apply to the first query. Resetting it here lets the
        ' date and number helpers and later refreshes return rows without a search first.
        WhereCondition_ = "and (1=1)"
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        SetUserAccess()

        LoadSettings()

    End Sub
    ''' <summary>
    ''' Called from load, both search builders and both helper controls. It remembers the current
    ''' row, runs the query that matches the chosen level and filter mode, rebinds the grid,
    ''' refreshes the report tables and restores the cursor.
    ''' </summary>
    Public Sub Fill_Grid()
        ' During load this exits until Fill_Combo has set SelectedIndex. An unset index would also
        ' be out of range for AccountLevel_Array.
        If cboAccountLevel.SelectedIndex = -1 Then Exit Sub

        Set_current_RowID()

        Dim AC_Reports As New AC_Reports

        ''------------------------
        Dim DocNo1_ As Long = WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1)
        Dim DocNo2_ As Long = WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1)

        ' All is kept unless the filter box is ticked, and then one of the two options picks DocNo
        ' or FDate. Date values are still passed in every mode.
        Dim SearchDocs_ As Enums.SearchDocs = Enums.SearchDocs.All
        If chkFilter_FDateOrDocNo.Checked = True Then
            If optDocNo.Checked Then
                SearchDocs_ = Enums.SearchDocs.DocNo
            ElseIf optFDate.Checked Then
                SearchDocs_ = Enums.SearchDocs.FDate
            End If
        End If
        ''------------------------
        Select Case AccountLevel_Array(cboAccountLevel.SelectedIndex)
            ' Combo index 0 maps to level 0, which queries the last level without a parent
            ' account. Any other index passes its level number and AC_AccountTree_ID_, which is -1
            ' on a top-level form and the drilled-into account on a child form.
            Case 0  'Last Level
                dt_ = AC_Reports.Taraz_Azmayeshi_LastLevel( _
                UcFarsiDate1.Value, UcFarsiDate2.Value, DocNo1_, DocNo2_, SearchDocs_, WhereCondition_)
            Case Else 'Kol Or Moin Or ...
                dt_ = AC_Reports.Taraz_Azmayeshi_Accounts( _
            UcFarsiDate1.Value, UcFarsiDate2.Value, DocNo1_, DocNo2_, SearchDocs_, AccountLevel_Array(cboAccountLevel.SelectedIndex), AC_AccountTree_ID_, WhereCondition_)
        End Select

        GridEX1.DataSource = dt_
        SetFastReportDataTable()

        ' Finds the remembered RowID in the new data and moves the cursor to it. When
        ' current_RowID is -1 or the account is gone, no row matches.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)

    End Sub
    ''' <summary>
    ''' Reads the current row's RowID before the grid is rebound. Missing or unreadable values leave
    ''' it at -1.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

    End Sub
    ''' <summary>
    ''' Works on a copy, so dropping RowID for the printed report does not remove it from the grid's
    ''' table, where Find and the drill-downs rely on it. Captions are set in Farsi whatever
    ''' language the form uses.
    ''' </summary>
    Private Sub SetFastReportDataTable()

        Dim dt_4_Report As DataTable = dt_.Copy

        With dt_4_Report.Columns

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

        UcGridToolBar1.DataTableFastReport = dt_4_Report
        UcGridToolBar1.DataTableChart = dt_4_Report
        UcGridToolBar1.DataTableFastReportParams = ReportParameters()

    End Sub
    ''' <summary>
    ''' Builds a one-row table of the report header values. Only the active filter's bounds are
    ''' filled, and the other pair is left as empty strings. When the filter is ticked but neither
    ''' option is checked, no row is added. Any exception returns the table as far as it was built.
    ''' </summary>
    Private Function ReportParameters() As DataTable

        Dim dt_FastReportParams As New DataTable

        Try


            With dt_FastReportParams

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

                If (chkFilter_FDateOrDocNo.Checked = True) Then
                    If optFDate.Checked Then
                        .Rows.Add(UcFarsiDate1.Value, UcFarsiDate2.Value, "", "", _
                                  cboAccountLevel.Text, _
                                  txtAC_AccountTree_ID_C.Text, txtAC_AccountTree_ID_N.Text)
                    ElseIf optDocNo.Checked Then
                        .Rows.Add("", "", txtDocNo1.Text, txtDocNo2.Text, _
                                  cboAccountLevel.Text, _
                                  txtAC_AccountTree_ID_C.Text, txtAC_AccountTree_ID_N.Text)
                    End If
                Else
                    .Rows.Add("", "", "", "", _
                                cboAccountLevel.Text, _
                                txtAC_AccountTree_ID_C.Text, txtAC_AccountTree_ID_N.Text)
                End If

            End With

        Catch ex As Exception

        End Try

        Return dt_FastReportParams

    End Function

    ''' <summary>
    ''' Opens a new instance of this form showing the children of the selected account. The child is
    ''' fully configured before Show, because its Load handler reads these values.
    ''' </summary>
    Private Sub ShowTaraz_SubAccounts()
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim Accounttree_ID As Long = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        Dim Accounttree_ID_C As String = WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("AC_AccountTree_ID_C").Value, "")
        Dim Accounttree_ID_N As String = WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("AC_AccountTree_ID_N").Value, "")
        Dim AccountLevel As Long = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("AccountLevel").Value, -1)

        ' Level 0 rows come from the last-level view and have no children. A row at or above the
        ' deepest level in AccountLevel_Array has nothing below it. For example, with the array
        ' {0,1,2,3}, a level-3 row exits here.
        If AccountLevel = 0 Then
            'Nothing to Do
            Exit Sub
        ElseIf AccountLevel >= AccountLevel_Array(UBound(AccountLevel_Array)) Then
            'Nothing to do
            Exit Sub
        Else
            ' ApplyLanguage is called before the title is set, so the sub-account title below
            ' replaces the one ApplyLanguage writes.
            Dim frm As New AC_FrmReportTarazHesabha8Sotoni
            frm.ApplyLanguage()
            frm.Text = "تراز آزمایشی زیر حسابهای حساب انتخاب شده"
            frm.FarsiDate_1 = UcFarsiDate1.Value
            frm.FarsiDate_2 = UcFarsiDate2.Value
            frm.txtDocNo1.Text = txtDocNo1.Text
            frm.txtDocNo2.Text = txtDocNo2.Text
            frm.chkFilter_FDateOrDocNo.Checked = chkFilter_FDateOrDocNo.Checked
            frm.optFDate.Checked = optFDate.Checked
            frm.optDocNo.Checked = optDocNo.Checked

            ' The parent code and name boxes are hidden by default and are shown only on
            ' drill-down forms. ReportParameters also prints them as the parent account.
            frm.txtAC_AccountTree_ID_C.Text = Accounttree_ID_C
            frm.txtAC_AccountTree_ID_N.Text = Accounttree_ID_N
            frm.lblAC_AccountTree_ID_C.Visible = True
            frm.lblAC_AccountTree_ID_N.Visible = True
            frm.txtAC_AccountTree_ID_C.Visible = True
            frm.txtAC_AccountTree_ID_N.Visible = True

            frm.AC_AccountTree_ID_ = Accounttree_ID
            ' This assumes combo index L holds level L, which is true when Get_AccountLevel
            ' returns levels 1, 2, 3 and so on in order. For example, a level-1 row opens its
            ' child at index 2, which is level 2. The combo is locked so the child stays at that
            ' level.
            frm.cboAccountLevel_SelectedIndex = AccountLevel + 1
            frm.cboAccountLevel.Enabled = False
            frm.IsShowMaximized = False
            frm.IsLoadData_On_FormLoad_ = True

            frm.Show()
            frm.Focus()

        End If

    End Sub

    ''' <summary>
    ''' Adds "last level" at index 0, then one item per row from Get_AccountLevel. Each item grows
    ''' AccountLevel_Array by one, so combo index and array index stay aligned. It appends without
    ''' clearing, so every call adds the items again.
    ''' </summary>
    Private Sub Fill_Combo()

        Me.AccountLevel_Array(0) = 0
        Me.cboAccountLevel.Items.Add("سطح آخر")
        Dim dtTmp As DataTable

        Dim AC_AccountTree As New AC_AccountTree
        dtTmp = AC_AccountTree.Get_AccountLevel

        For i As Integer = 0 To dtTmp.Rows.Count - 1
            ' Level 1 is labelled کل, level 2 معین, and higher levels are numbered from 1 after
            ' those two. For example, level 4 gives "تفصیلی سطح 2". A level of 0 or less,
            ' including the -1 used for unreadable values, gets an empty label but still takes a
            ' combo slot.
            Dim AccountLevel As Integer = WelmeviaValidation.Validating.GetNumericValue(dtTmp.Rows(i).Item("AccountLevel"), -1)
            Dim str As String = ""
            Select Case AccountLevel
                Case 1
                    str = "کل"
                Case 2
                    str = "معین"
                Case Is > 2
                    str = "تفصیلی سطح " & (AccountLevel - 2).ToString
            End Select
            ' ReDim Preserve grows the array by one while keeping the existing entries. For
            ' example, {0} becomes {0,1} after the first row.
            ReDim Preserve Me.AccountLevel_Array(UBound(Me.AccountLevel_Array) + 1)
            Me.AccountLevel_Array(UBound(Me.AccountLevel_Array)) = AccountLevel
            Me.cboAccountLevel.Items.Add(str)

        Next
        ' Setting SelectedIndex here is what lets the first Fill_Grid call run. An index greater
        ' than the number of items added makes this assignment fail.
        Me.cboAccountLevel.SelectedIndex = cboAccountLevel_SelectedIndex

        AC_AccountTree = Nothing
        dtTmp = Nothing

    End Sub

    ''' <summary>
    ''' Applies the shared grid style after the search and toolbar controls have loaded. Any error
    ''' is ignored.
    ''' </summary>
    Private Sub LoadSettings()
        Try

            ClsGeneral.SetDatagridviewStyle(Me.GridEX1)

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
#End Region

#Region "Apply Language"
    ''' <summary>
    ''' Callers call this before Show. It sets captions for the controls, the grid columns and the
    ''' five column sets, in order: account, opening balance, period turnover, total turnover and
    ''' closing balance. An exception, such as a missing column name, stops the remaining captions
    ''' in that branch.
    ''' </summary>
    Public Sub ApplyLanguage()
        Try
            Select Case CurrentLanguage
                Case ERP_Common.Enums.Language.FarsiIran
                    UcGridToolBar1.CurrentLanguage = MelriRia.Enums.Language.FarsiIran
                    Me.ucWhere1.CurrentLanguage = MelriRia.Enums.Language.FarsiIran
                    Me.ucWhere2.CurrentLanguage = MelriRia.Enums.Language.FarsiIran

                    ' Farsi and Arabic keep the right-to-left designer layout, with controls
                    ' anchored right. Only English flips the direction and moves the controls.
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes

#Region "Set Title In All Lang's"
                    Me.Text = "تراز آزمایشی"

                    chkFilter_FDateOrDocNo.Text = "فیلتر"
                    optFDate.Text = "تاریخ"
                    optDocNo.Text = "شماره"
                    lblFDate1.Text = "از تاریخ"
                    lblFDate2.Text = "تا تاریخ"
                    lblDocNo1.Text = "از شماره"
                    lblDocNo2.Text = "تا شماره"

                    lblAC_AccountTree_ID_C.Text = "کد حساب"
                    lblAC_AccountTree_ID_N.Text = "نام حساب"
                    lblAccountLevel.Text = "سطح حساب"

                    GridEX1.CurrentTable.Columns("AC_AccountTree_ID_C").Caption = "کد حساب"
                    GridEX1.CurrentTable.Columns("AC_AccountTree_ID_N").Caption = "نام حساب"

                    GridEX1.CurrentTable.Columns("SumBed1").Caption = "بدهکار"
                    GridEX1.CurrentTable.Columns("SumBes1").Caption = "بستانکار"

                    GridEX1.CurrentTable.Columns("MonBed1").Caption = "بدهکار"
                    GridEX1.CurrentTable.Columns("MonBes1").Caption = "بستانکار"

                    GridEX1.CurrentTable.Columns("SumBed").Caption = "بدهکار"
                    GridEX1.CurrentTable.Columns("SumBes").Caption = "بستانکار"

                    GridEX1.CurrentTable.Columns("MonBed").Caption = "بدهکار"
                    GridEX1.CurrentTable.Columns("MonBes").Caption = "بستانکار"

                    GridEX1.CurrentTable.ColumnSets.Item(0).Caption = "حساب"
                    GridEX1.CurrentTable.ColumnSets.Item(1).Caption = "مانده ابتدای دوره"
                    GridEX1.CurrentTable.ColumnSets.Item(2).Caption = "گردش طی دوره"
                    GridEX1.CurrentTable.ColumnSets.Item(3).Caption = "جمع گردش"
                    GridEX1.CurrentTable.ColumnSets.Item(4).Caption = "مانده انتهای دوره"

                    GridEX1.GroupByBoxInfoText = "با کشیدن و رها کردن فیلدها در این قسمت بصورت اتوماتیک دسته بندی اطلاعات انجام می شود"
                    GridEX1.RecordNavigatorText = "رکورد|از"

                    ' The helper controls translate their own texts, so they are called at the end
                    ' of each branch.
                    AC_ucFarsiDateAccounting1.ApplyLanguage()
                    AC_ucDocNumberAccounting1.ApplyLanguage()

#End Region

                Case ERP_Common.Enums.Language.English
                    UcGridToolBar1.CurrentLanguage = MelriRia.Enums.Language.English
                    Me.ucWhere1.CurrentLanguage = MelriRia.Enums.Language.English
                    Me.ucWhere2.CurrentLanguage = MelriRia.Enums.Language.English

                    ' Left-to-right mirrors the text, but not the hand-placed positions. The block
                    ' below moves each filter control to its stored left-hand position.
                    Me.RightToLeft = Windows.Forms.RightToLeft.No

#Region "Set Title In All Lang's"
                    Me.Text = "Trial Balance"

                    chkFilter_FDateOrDocNo.Text = "Filter"
                    optFDate.Text = "Date"
                    optDocNo.Text = "No."
                    lblFDate1.Text = "From"
                    lblFDate2.Text = "To"
                    lblDocNo1.Text = "From"
                    lblDocNo2.Text = "To"

                    lblAC_AccountTree_ID_C.Text = "Account code"
                    lblAC_AccountTree_ID_N.Text = "Account name"
                    lblAccountLevel.Text = "Account level"

                    GridEX1.CurrentTable.Columns("AC_AccountTree_ID_C").Caption = "Account code"
                    GridEX1.CurrentTable.Columns("AC_AccountTree_ID_N").Caption = "Account name"

                    GridEX1.CurrentTable.Columns("SumBed1").Caption = "Debtor"
                    GridEX1.CurrentTable.Columns("SumBes1").Caption = "Creditor"

                    GridEX1.CurrentTable.Columns("MonBed1").Caption = "Debtor"
                    GridEX1.CurrentTable.Columns("MonBes1").Caption = "Creditor"

                    GridEX1.CurrentTable.Columns("SumBed").Caption = "Debtor"
                    GridEX1.CurrentTable.Columns("SumBes").Caption = "Creditor"

                    GridEX1.CurrentTable.Columns("MonBed").Caption = "Debtor"
                    GridEX1.CurrentTable.Columns("MonBes").Caption = "Creditor"

                    GridEX1.CurrentTable.ColumnSets.Item(0).Caption = "Account"
                    GridEX1.CurrentTable.ColumnSets.Item(1).Caption = "Starting balance"
                    GridEX1.CurrentTable.ColumnSets.Item(2).Caption = "Circulation during"
                    GridEX1.CurrentTable.ColumnSets.Item(3).Caption = "Aggregated circulation"
                    GridEX1.CurrentTable.ColumnSets.Item(4).Caption = "End balance"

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

                    lblAC_AccountTree_ID_C.Location = lblAC_ExpenseCenter_ID_C_Left_Location
                    lblAC_AccountTree_ID_N.Location = lblAC_ExpenseCenter_ID_N_Left_Location
                    txtAC_AccountTree_ID_C.Location = txtAC_ExpenseCenter_ID_C_Left_Location
                    txtAC_AccountTree_ID_N.Location = txtAC_ExpenseCenter_ID_N_Left_Location
                    lblAccountLevel.Location = lblRowLevel_Left_Location
                    cboAccountLevel.Location = cboRowLevel_Left_Location
                    'For Lang and Alignment
                    ucWhere1.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    ucWhere2.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    chkFilter_FDateOrDocNo.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    PanelEx1.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    AC_ucFarsiDateAccounting1.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    AC_ucDocNumberAccounting1.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    lblFDate1.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    lblDocNo1.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    UcFarsiDate1.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    txtDocNo1.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    lblFDate2.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    lblDocNo2.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    UcFarsiDate2.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    txtDocNo2.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    lblAC_AccountTree_ID_C.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    lblAC_AccountTree_ID_N.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    txtAC_AccountTree_ID_C.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    ' The account name box alone also keeps its Right anchor, so it still
                    ' stretches with the filter panel, as it does in the designer layout.
                    txtAC_AccountTree_ID_N.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                    lblAccountLevel.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    cboAccountLevel.Anchor = AnchorStyles.Top Or AnchorStyles.Left


                    AC_ucFarsiDateAccounting1.ApplyLanguage()
                    AC_ucDocNumberAccounting1.ApplyLanguage()

#End Region

                Case ERP_Common.Enums.Language.Arabic
                    UcGridToolBar1.CurrentLanguage = MelriRia.Enums.Language.Arabic
                    Me.ucWhere1.CurrentLanguage = MelriRia.Enums.Language.Arabic
                    Me.ucWhere2.CurrentLanguage = MelriRia.Enums.Language.Arabic

                    ' Arabic reuses the designer's right-to-left positions and anchors unchanged,
                    ' so only the texts are replaced.
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes

#Region "Set Title In All Lang's"
                    Me.Text = "الميزان المحاكمة"

                    chkFilter_FDateOrDocNo.Text = "فلتر"
                    optFDate.Text = "موعد"
                    optDocNo.Text = "رقم"
                    lblFDate1.Text = "من"
                    lblFDate2.Text = "إلى"
                    lblDocNo1.Text = "من"
                    lblDocNo2.Text = "إلى"

                    lblAC_AccountTree_ID_C.Text = "رمز الحساب"
                    lblAC_AccountTree_ID_N.Text = "اسم الحساب"
                    lblAccountLevel.Text = "مستوى الحساب"

                    GridEX1.CurrentTable.Columns("AC_AccountTree_ID_C").Caption = "رمز الحساب"
                    GridEX1.CurrentTable.Columns("AC_AccountTree_ID_N").Caption = "اسم الحساب"

                    GridEX1.CurrentTable.Columns("SumBed1").Caption = "المدين"
                    GridEX1.CurrentTable.Columns("SumBes1").Caption = "الدائن"

                    GridEX1.CurrentTable.Columns("MonBed1").Caption = "المدين"
                    GridEX1.CurrentTable.Columns("MonBes1").Caption = "الدائن"

                    GridEX1.CurrentTable.Columns("SumBed").Caption = "المدين"
                    GridEX1.CurrentTable.Columns("SumBes").Caption = "الدائن"

                    GridEX1.CurrentTable.Columns("MonBed").Caption = "المدين"
                    GridEX1.CurrentTable.Columns("MonBes").Caption = "الدائن"

                    GridEX1.CurrentTable.ColumnSets.Item(0).Caption = "الحساب"
                    GridEX1.CurrentTable.ColumnSets.Item(1).Caption = "بدءا التوازن"
                    GridEX1.CurrentTable.ColumnSets.Item(2).Caption = "تبادلها خلال"
                    GridEX1.CurrentTable.ColumnSets.Item(3).Caption = "الدورة المجمعة"
                    GridEX1.CurrentTable.ColumnSets.Item(4).Caption = "رصيد نهاية"

                    GridEX1.GroupByBoxInfoText = "اسحب رأس العمود إلى هنا مجموعة حسب هذا العمود."
                    GridEX1.RecordNavigatorText = "سجل|من"

                    AC_ucFarsiDateAccounting1.ApplyLanguage()
                    AC_ucDocNumberAccounting1.ApplyLanguage()
#End Region

            End Select
        Catch ex As Exception

        End Try

    End Sub
#End Region

End Class
