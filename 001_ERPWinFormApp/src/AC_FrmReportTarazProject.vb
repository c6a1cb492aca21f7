Imports ERP_Common
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.Accounting

''' <summary>
''' Shows a trial balance of projects in the grid, filtered by a date or document-number range and
''' by a project level chosen in the combo. On load, FormLoadEvents reads the public fields a caller
''' set before Show, builds the level combo with Fill_Combo, then runs Fill_Grid. Fill_Grid maps the
''' combo index through RowLevel_Array to choose between the last-level query and the per-level
''' query. It also hands a captioned copy of the result to the toolbar for printing and charting.
''' The toolbar buttons and a double-click open other report forms for the current row, copying this
''' form's filter state onto them; sub-project drill-down opens a new instance of this same form.
''' </summary>
Public Class AC_FrmReportTarazProject

    ''' <summary>
    ''' RowID of the row that was current before the last refill, so Fill_Grid can select it again
    ''' after rebinding; -1 means no row was current.
    ''' </summary>
    Private current_RowID As Int64
    ''' <summary>
    ''' Result of the last query; it is the grid's data source and the table SetFastReportDataTable
    ''' copies.
    ''' </summary>
    Private dt_ As DataTable

    ''' <summary>
    ''' Maps each combo index to a level number and is kept parallel to cboRowLevel.Items by
    ''' Fill_Combo. Index 0 always holds 0, which means "last level". For example, if Get_RowLevel
    ''' returns levels 1, 2 and 3, the array becomes {0,1,2,3}.
    ''' </summary>
    Private RowLevel_Array(0) As Integer

    ''' <summary>
    ''' RowID of the parent project passed to Taraz_Project. A drill-down caller sets it before
    ''' Show; a form opened directly keeps -1 (all).
    ''' </summary>
    Public AC_Project_ID_ As Int64 = -1
    ''' <summary>
    ''' Combo index that Fill_Combo selects during load, so it must be set before Show. The default
    ''' 0 selects the last level. A value beyond the item count makes the SelectedIndex assignment
    ''' throw ArgumentOutOfRangeException.
    ''' </summary>
    Public cboRowLevel_SelectedIndex As Int64

    ''' <summary>
    ''' Initial range dates, copied into UcFarsiDate1 and UcFarsiDate2 during load.
    ''' </summary>
    Public FarsiDate_1 As String = WelmeviaLibrary.FarsiDate.strFarsiDate
    Public FarsiDate_2 As String = WelmeviaLibrary.FarsiDate.strFarsiDate
    ''' <summary>
    ''' When False, the first Fill_Grid runs with "and (0=1)", so the grid is bound with no rows
    ''' until the user searches or refreshes.
    ''' </summary>
    Public IsLoadData_On_FormLoad_ As Boolean

    Private IsShowMaximized_ As Boolean
    ''' <summary>
    ''' Read only in FormLoadEvents, so setting it after the form has loaded has no effect.
    ''' </summary>
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property

    Private WhereCondition_ As String
    ''' <summary>
    ''' SQL fragment appended to the report queries; every value assigned in this form starts with
    ''' "and", so the queries add it after their own conditions.
    ''' </summary>
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property

    ''' <summary>
    ''' Positions the English branch of ApplyLanguage moves the filter and search controls to,
    ''' paired with the left anchors it sets there.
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
    ''' <summary>
    ''' These four ExpenseCenter locations are the ones applied to the project code and name labels
    ''' and text boxes.
    ''' </summary>
    Private lblAC_ExpenseCenter_ID_C_Left_Location As Point
    Private lblAC_ExpenseCenter_ID_N_Left_Location As Point
    Private txtAC_ExpenseCenter_ID_C_Left_Location As Point
    Private txtAC_ExpenseCenter_ID_N_Left_Location As Point
    Private lblRowLevel_Left_Location As Point
    Private cboRowLevel_Left_Location As Point


    ''' <summary>
    ''' Calls SaveSettings whenever the form closes, by any path.
    ''' </summary>
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' The designer sets KeyPreview, so Escape reaches this handler even when a child control has
    ''' focus. It first hides an open advanced search panel and closes the form only when that panel
    ''' is already hidden.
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
    ''' Both keys check the row count first, so an empty grid does not try to move to a row.
    ''' </summary>
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If Me.GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If Me.GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub

    ''' <summary>
    ''' Double-clicking a row does the same as the sub-project button.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ShowTaraz_SubAccounts()
    End Sub

    ''' <summary>
    ''' Toggles the advanced search panel. BringToFront is needed because the panel overlaps the
    ''' grid in the layout.
    ''' </summary>
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub

    ''' <summary>
    ''' The new condition stays in WhereCondition_, so later refills from the date or
    ''' document-number helpers keep applying it.
    ''' </summary>
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub

    ''' <summary>
    ''' Same as the quick search, but it also hides the panel after the grid is refilled.
    ''' </summary>
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ucWhere2.Visible = False
    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub

    Private Sub btnShowTarazSubLevels_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShowTarazSubLevels.Click
        ShowTaraz_SubAccounts()
    End Sub

    ''' <summary>
    ''' The three guards stop on an empty grid, on no current row and on a negative RowIndex, such
    ''' as a total or group row. This report receives the project code rather than the RowID. It
    ''' also gets the full date and document-number filter state, and all of it is set before Show.
    ''' </summary>
    Private Sub btnShowDaftarRozname_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowDaftarRozname.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim AC_Project_ID_C As String = WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("AC_Project_ID_C").Value, "")

        Dim frm As New AC_FrmReportDaftarRozname
        With frm
            .ApplyLanguage()

            .FarsiDate_1 = UcFarsiDate1.Value
            .FarsiDate_2 = UcFarsiDate2.Value
            .txtDocNo1.Text = txtDocNo1.Text
            .txtDocNo2.Text = txtDocNo2.Text
            .chkFilter_FDateOrDocNo.Checked = chkFilter_FDateOrDocNo.Checked
            .optFDate.Checked = optFDate.Checked
            .optDocNo.Checked = optDocNo.Checked

            .AC_Project_ID_C_Filter_ = AC_Project_ID_C
            .IsShowMaximized = False
            .IsLoadData_On_FormLoad_ = True
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' The project RowID goes through GetNumericValue with -1 as the default, then CStr and CLng,
    ''' so an empty cell passes -1. Only the two dates are carried over; the document-number range
    ''' and the filter checkbox are not.
    ''' </summary>
    Private Sub btnShowGradeshProjectTafkikAccounts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowGradeshProjectTafkikAccounts.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim AC_Project_ID_ As String = CStr(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))

        Dim frm As New AC_FrmReportGardeshAccountsInOneProject
        With frm
            .FarsiDate_1 = UcFarsiDate1.Value
            .FarsiDate_2 = UcFarsiDate2.Value
            .AC_Project_ID_ = CLng(AC_Project_ID_)
            .IsShowMaximized = False
            .IsLoadData_On_FormLoad_ = True
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Same hand-over as the per-account turnover: the RowID as the project id and the two dates
    ''' only.
    ''' </summary>
    Private Sub btnShowGradeshProjectTafkikExpenseCenters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowGradeshProjectTafkikExpenseCenters.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim AC_Project_ID_ As String = CStr(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
        Dim frm As New AC_FrmReportGardeshExpenseCentersInOneProject
        With frm
            .FarsiDate_1 = UcFarsiDate1.Value
            .FarsiDate_2 = UcFarsiDate2.Value
            .AC_Project_ID_ = CLng(AC_Project_ID_)
            .IsShowMaximized = False
            .IsLoadData_On_FormLoad_ = True
            .Show()
            .Focus()
        End With

    End Sub

    ''' <summary>
    ''' Same hand-over again, for turnover by floating account.
    ''' </summary>
    Private Sub btnShowGradeshProjectTafkikAccountFloats_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowGradeshProjectTafkikAccountFloats.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim AC_Project_ID_ As String = CStr(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
        Dim frm As New AC_FrmReportGardeshAccountFloatsInOneProject
        With frm
            .FarsiDate_1 = UcFarsiDate1.Value
            .FarsiDate_2 = UcFarsiDate2.Value
            .AC_Project_ID_ = CLng(AC_Project_ID_)
            .IsShowMaximized = False
            .IsLoadData_On_FormLoad_ = True
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Shared by both option buttons and the filter checkbox. Every range control is disabled
    ''' first, and then only the group for the checked option is enabled, and only while the filter
    ''' box is ticked. For example, with the filter unticked, both groups stay disabled whichever
    ''' option is chosen. Focus moves to the first field of the enabled group.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optFDate.CheckedChanged, optDocNo.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged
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
    ''' The document-number helper raises this after it changes the range, and the grid is refilled
    ''' with the new values.
    ''' </summary>
    Private Sub AC_ucDocNumberAccounting1_Action_Completed() Handles AC_ucDocNumberAccounting1.Action_Completed
        Fill_Grid()
    End Sub

    ''' <summary>
    ''' Same for the date helper after it changes the date range.
    ''' </summary>
    Private Sub AC_ucFarsiDateAccounting1_Action_Completed() Handles AC_ucFarsiDateAccounting1.Action_Completed
        Fill_Grid()
    End Sub

    ''' <summary>
    ''' The order matters. Fill_Combo must run before Fill_Grid, because Fill_Grid exits while no
    ''' combo item is selected and it indexes RowLevel_Array. After the first fill, WhereCondition_
    ''' is reset to "and (1=1)", so a suppressed initial load still returns rows on the next
    ''' refresh.
    ''' </summary>
    Private Sub FormLoadEvents()
        If IsShowMaximized_ = True Then
            Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        End If

        With UcGridToolBar1
            ' Key made from the form name and the current user's RowID, so each user has a
            ' separate key for this form.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With

        If IsLoadData_On_FormLoad_ = True Then
            WhereCondition_ = "and (1=1)"
        Else
            WhereCondition_ = "and (0=1)"
        End If
        UcFarsiDate1.Value = FarsiDate_1
        UcFarsiDate2.Value = FarsiDate_2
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
    ''' Refills the grid from the current filter controls, the chosen level and WhereCondition_. It
    ''' is called on load, after searches and after the range helpers finish.
    ''' </summary>
    Public Sub Fill_Grid()
        If cboRowLevel.SelectedIndex = -1 Then Exit Sub
        ' Captured before the data source is replaced, because rebinding loses the current row.
        Set_current_RowID()

        Dim DB As New AC_Reports
        ' An empty or non-numeric box becomes -1.
        Dim DocNo_1 As Int64 = CLng(WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1))
        Dim DocNo_2 As Int64 = CLng(WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1))
        ' With the filter off, FullDocs is used. With the filter on, the document-number option
        ' gives PermanentDocs and the date option gives TemporaryDocs. Both ranges are passed in
        ' every case.
        Dim Docs As ERP_Common.Enums.SearchDocs = ERP_Common.Enums.SearchDocs.FullDocs

        If chkFilter_FDateOrDocNo.Checked = True Then
            If optDocNo.Checked = True Then
                Docs = ERP_Common.Enums.SearchDocs.PermanentDocs
            ElseIf optFDate.Checked = True Then
                Docs = ERP_Common.Enums.SearchDocs.TemporaryDocs
            End If
        End If

        ' Level 0 runs the last-level query, which takes no parent project id. Any other level
        ' runs Taraz_Project with AC_Project_ID_. For example, combo index 2 with the array
        ' {0,1,2,3} queries level 2.
        Dim RowLevel_ As Integer = RowLevel_Array(cboRowLevel.SelectedIndex)
        If RowLevel_ = 0 Then
            dt_ = DB.Taraz_Project_LastLevel(UcFarsiDate1.Value, UcFarsiDate2.Value, DocNo_1, DocNo_2, Docs, WhereCondition_)
        Else
            dt_ = DB.Taraz_Project(UcFarsiDate1.Value, UcFarsiDate2.Value, RowLevel_Array(cboRowLevel.SelectedIndex), AC_Project_ID_, DocNo_1, DocNo_2, Docs, WhereCondition_)
        End If
        GridEX1.DataSource = dt_

        SetFastReportDataTable()

        ' Selects the row whose RowID matches the one saved before the refill. If it was -1, or
        ' that row is no longer in the result, nothing matches.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    ''' <summary>
    ''' Resets to -1 first, so every early exit leaves "no row" as the value.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1

        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = CLng(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
    End Sub

    ''' <summary>
    ''' Works on a copy, so removing RowID and changing captions does not affect the grid's bound
    ''' table. The same copy serves both the report and the chart.
    ''' </summary>
    Private Sub SetFastReportDataTable()
        Dim dt1 As DataTable = dt_.Copy
        With dt1.Columns
            .Remove("RowID")

            .Item("AC_Project_ID_C").Caption = "کد پروژه"
            .Item("AC_Project_ID_N").Caption = "نام پروژه"

            .Item("SumBed").Caption = "گردش بدهکار"
            .Item("SumBes").Caption = "گردش بستانکار"

            .Item("MonBed").Caption = "مانده بدهکار"
            .Item("MonBes").Caption = "مانده بستانکار"

            .Item("RowLevel").Caption = "شماره سطح پروژه"

        End With

        UcGridToolBar1.DataTableFastReport = dt1
        UcGridToolBar1.DataTableChart = dt1
        UcGridToolBar1.DataTableFastReportParams = ReportParameters()
    End Sub



    ''' <summary>
    ''' Builds a one-row table of the filter values shown on the printed report. The date columns or
    ''' the number columns are filled according to the filter mode, and both are empty when the
    ''' filter is off. The level and parent project values come from the combo text and the project
    ''' boxes, which stay empty in a form opened directly. Any exception returns the table as built
    ''' so far.
    ''' </summary>
    Private Function ReportParameters() As DataTable
        Dim dtParams As New DataTable()
        Try
            With dtParams
                .Columns.Add("FDate_1")
                .Columns.Add("FDate_2")
                .Columns.Add("DocNo_1")
                .Columns.Add("DocNo_2")
                .Columns.Add("AccountLevel")
                .Columns.Add("AccountParent_C")
                .Columns.Add("AccountParent_N")

                .Columns.Item("FDate_1").Caption = "از تاریخ"
                .Columns.Item("FDate_2").Caption = "تا تاریخ"

                .Columns.Item("DocNo_1").Caption = "از شماره"
                .Columns.Item("DocNo_2").Caption = "تا شماره"

                .Columns.Item("AccountLevel").Caption = "سطح پروژه"
                .Columns.Item("AccountParent_C").Caption = "کد پروژه اصلی"
                .Columns.Item("AccountParent_N").Caption = "نام پروژه اصلی"

                If chkFilter_FDateOrDocNo.Checked = True Then
                    If optFDate.Checked = True Then
                        .Rows.Add(UcFarsiDate1.Value, UcFarsiDate2.Value, "", "", cboRowLevel.Text, txtAC_Project_ID_C.Text, txtAC_Project_ID_N.Text)

                    ElseIf optDocNo.Checked = True Then
                        .Rows.Add("", "", txtDocNo1.Text, txtDocNo2.Text, cboRowLevel.Text, txtAC_Project_ID_C.Text, txtAC_Project_ID_N.Text)

                    End If
                Else
                    .Rows.Add("", "", "", "", cboRowLevel.Text, txtAC_Project_ID_C.Text, txtAC_Project_ID_N.Text)
                End If
            End With

        Catch ex As Exception

        End Try

        Return dtParams
    End Function

    ''' <summary>
    ''' Opens a new instance of this form that lists the children of the current row's project. It
    ''' exits for last-level rows (RowLevel 0) and for rows at or below the deepest level in
    ''' RowLevel_Array. Both the project and the next level come from the selected row.
    ''' </summary>
    Private Sub ShowTaraz_SubAccounts()
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim RowID As Int64 = CLng(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
        Dim AC_Project_ID_C As String = WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("AC_Project_ID_C").Value, "")
        Dim AC_Project_ID_N As String = WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("AC_Project_ID_N").Value, "")
        Dim RowLevel As Int64 = CLng(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowLevel").Value, -1))

        If RowLevel = 0 Then Exit Sub
        ' The last array element is the last level Get_RowLevel returned, so a row at that level
        ' has no deeper level to show.
        If RowLevel >= RowLevel_Array(UBound(RowLevel_Array)) Then Exit Sub

        Dim frm As New AC_FrmReportTarazProject
        With frm
            .ApplyLanguage()

            .Text = "تراز زیر پروژه های پروژه انتخاب شده"

            .FarsiDate_1 = UcFarsiDate1.Value
            .FarsiDate_2 = UcFarsiDate2.Value
            .txtDocNo1.Text = txtDocNo1.Text
            .txtDocNo2.Text = txtDocNo2.Text
            .chkFilter_FDateOrDocNo.Checked = chkFilter_FDateOrDocNo.Checked
            .optFDate.Checked = optFDate.Checked
            .optDocNo.Checked = optDocNo.Checked
            .txtAC_Project_ID_C.Text = AC_Project_ID_C
            .txtAC_Project_ID_N.Text = AC_Project_ID_N
            .lblAC_Project_ID_C.Visible = True
            .lblAC_Project_ID_N.Visible = True
            .txtAC_Project_ID_C.Visible = True
            .txtAC_Project_ID_N.Visible = True
            .AC_Project_ID_ = RowID
            ' This assumes combo index k holds level k. For example, a level-1 row gives index 2,
            ' which is level 2 in {0,1,2,3}. The combo is then disabled, so the child form stays
            ' at that level.
            .cboRowLevel_SelectedIndex = RowLevel + 1
            .cboRowLevel.Enabled = False

            .IsShowMaximized = False
            .IsLoadData_On_FormLoad_ = True
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Adds the fixed "last level" entry at index 0, then one entry per row from Get_RowLevel. Each
    ''' level number is appended to RowLevel_Array at the same index as its combo item.
    ''' </summary>
    Private Sub Fill_Combo()
        RowLevel_Array(0) = 0
        cboRowLevel.Items.Add("سطح آخر")

        Dim DB As New AC_Project
        Dim dt As DataTable = DB.Get_RowLevel

        Dim i As Integer
        Dim RowLevel_ As Int32
        Dim RowLevel_Farsi As String
        For i = 0 To dt.Rows.Count - 1
            ' A row with an empty level becomes -1 and still gets an entry, keeping the array and
            ' the combo items aligned.
            RowLevel_ = CInt(WelmeviaValidation.Validating.GetNumericValue(dt.Rows(i).Item("RowLevel"), -1))
            RowLevel_Farsi = ""
            RowLevel_Farsi = "سطح " & RowLevel_.ToString

            ' Grows the array by one element while keeping its contents, so the new level lands at
            ' the same index as the combo item added just below.
            ReDim Preserve RowLevel_Array(0 To UBound(RowLevel_Array) + 1)
            RowLevel_Array(UBound(RowLevel_Array)) = RowLevel_

            cboRowLevel.Items.Add(RowLevel_Farsi)
        Next

        ' Setting SelectedIndex here, before Fill_Grid, is what lets the first refill run at all.
        cboRowLevel.SelectedIndex = CInt(cboRowLevel_SelectedIndex)

        DB = Nothing
        dt = Nothing
    End Sub

    ''' <summary>
    ''' Applies the shared grid style; any error is ignored.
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


    ''' <summary>
    ''' Sets the texts and grid captions for the current language. Drill-down handlers call it on a
    ''' new instance before Show. Farsi and Arabic keep the designer's right-to-left layout. English
    ''' also moves and re-anchors the filter controls for left-to-right reading. One Try wraps
    ''' everything, so an exception leaves the rest of the assignments undone without any message.
    ''' </summary>
    Public Sub ApplyLanguage()
        Try
            Select Case PublicVariables.CurrentLanguage
                Case ERP_Common.Enums.Language.Farsi
                    UcGridToolBar1.CurrentLanguage = MelriRia.Enums.Language.Farsi
                    ucWhere1.CurrentLanguage = MelriRia.Enums.Language.Farsi
                    ucWhere2.CurrentLanguage = MelriRia.Enums.Language.Farsi

                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes
                    Me.Text = "تراز پروژه ها"

                    chkFilter_FDateOrDocNo.Text = "فیلتر"
                    optFDate.Text = "تاریخ"
                    optDocNo.Text = "شماره"

                    lblFDate1.Text = "از تاریخ"
                    lblFDate2.Text = "تا تاریخ"

                    lblDocNo1.Text = "از شماره"
                    lblDocNo2.Text = "تا شماره"

                    lblAC_Project_ID_C.Text = "کد پروژه"
                    lblAC_Project_ID_N.Text = "نام پروژه"
                    lblRowLevel.Text = "سطح پروژه"


                    ' These captions are set on the grid's layout columns, so they need those
                    ' columns to exist in CurrentTable.
                    GridEX1.CurrentTable.Columns("AC_Project_ID_C").Caption = "کد پروژه"
                    GridEX1.CurrentTable.Columns("AC_Project_ID_N").Caption = "نام پروژه"

                    GridEX1.CurrentTable.Columns("SumBed").Caption = "گردش بدهکار"
                    GridEX1.CurrentTable.Columns("SumBes").Caption = "گردش بستانکار"

                    GridEX1.CurrentTable.Columns("MonBed").Caption = "مانده بدهکار"
                    GridEX1.CurrentTable.Columns("MonBes").Caption = "مانده بستانکار"

                    GridEX1.GroupByBoxInfoText = "با کشیدن و رها کردن فیلدها در این قسمت بصورت اتوماتیک دسته بندی اطلاعات انجام می شود"
                    GridEX1.RecordNavigatorText = "رکورد|از"

                    ' The two range helpers apply their own language texts.
                    AC_ucFarsiDateAccounting1.ApplyLanguage()
                    AC_ucDocNumberAccounting1.ApplyLanguage()

                Case ERP_Common.Enums.Language.English
                    UcGridToolBar1.CurrentLanguage = MelriRia.Enums.Language.English
                    ucWhere1.CurrentLanguage = MelriRia.Enums.Language.English
                    ucWhere2.CurrentLanguage = MelriRia.Enums.Language.English


                    Me.RightToLeft = Windows.Forms.RightToLeft.No
                    Me.Text = "Projects Balance"

                    chkFilter_FDateOrDocNo.Text = "Filter"
                    optFDate.Text = "Date"
                    optDocNo.Text = "No."

                    lblFDate1.Text = "From"
                    lblFDate2.Text = "To"

                    lblDocNo1.Text = "From"
                    lblDocNo2.Text = "To"

                    lblAC_Project_ID_C.Text = "code"
                    lblAC_Project_ID_N.Text = "name"
                    lblRowLevel.Text = "Level"

                    GridEX1.CurrentTable.Columns("AC_Project_ID_C").Caption = "Project code"
                    GridEX1.CurrentTable.Columns("AC_Project_ID_N").Caption = "Project name"

                    GridEX1.CurrentTable.Columns("SumBed").Caption = "Debtor circulating"
                    GridEX1.CurrentTable.Columns("SumBes").Caption = "Creditor circulating"

                    GridEX1.CurrentTable.Columns("MonBed").Caption = "Debtor Balances"
                    GridEX1.CurrentTable.Columns("MonBes").Caption = "Creditor Balances"

                    GridEX1.GroupByBoxInfoText = "Drag a column header here to group by that column."
                    GridEX1.RecordNavigatorText = "Record|Of"

                    ' Only the English branch repositions controls, to the stored left-side
                    ' points.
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


                    lblAC_Project_ID_C.Location = lblAC_ExpenseCenter_ID_C_Left_Location
                    lblAC_Project_ID_N.Location = lblAC_ExpenseCenter_ID_N_Left_Location
                    txtAC_Project_ID_C.Location = txtAC_ExpenseCenter_ID_C_Left_Location
                    txtAC_Project_ID_N.Location = txtAC_ExpenseCenter_ID_N_Left_Location

                    lblRowLevel.Location = lblRowLevel_Left_Location
                    cboRowLevel.Location = cboRowLevel_Left_Location

                    ' Anchoring to the left keeps these controls in place under a left-to-right
                    ' layout when the form is resized.
                    ucWhere1.Anchor = Windows.Forms.AnchorStyles.Top Or Windows.Forms.AnchorStyles.Left
                    ucWhere2.Anchor = Windows.Forms.AnchorStyles.Top Or Windows.Forms.AnchorStyles.Left

                    chkFilter_FDateOrDocNo.Anchor = Windows.Forms.AnchorStyles.Top Or Windows.Forms.AnchorStyles.Left
                    PanelEx1.Anchor = Windows.Forms.AnchorStyles.Top Or Windows.Forms.AnchorStyles.Left

                    AC_ucFarsiDateAccounting1.Anchor = Windows.Forms.AnchorStyles.Top Or Windows.Forms.AnchorStyles.Left
                    AC_ucDocNumberAccounting1.Anchor = Windows.Forms.AnchorStyles.Top Or Windows.Forms.AnchorStyles.Left

                    lblFDate1.Anchor = Windows.Forms.AnchorStyles.Top Or Windows.Forms.AnchorStyles.Left
                    lblDocNo1.Anchor = Windows.Forms.AnchorStyles.Top Or Windows.Forms.AnchorStyles.Left

                    UcFarsiDate1.Anchor = Windows.Forms.AnchorStyles.Top Or Windows.Forms.AnchorStyles.Left
                    txtDocNo1.Anchor = Windows.Forms.AnchorStyles.Top Or Windows.Forms.AnchorStyles.Left

                    lblFDate2.Anchor = Windows.Forms.AnchorStyles.Top Or Windows.Forms.AnchorStyles.Left
                    lblDocNo2.Anchor = Windows.Forms.AnchorStyles.Top Or Windows.Forms.AnchorStyles.Left

                    UcFarsiDate2.Anchor = Windows.Forms.AnchorStyles.Top Or Windows.Forms.AnchorStyles.Left
                    txtDocNo2.Anchor = Windows.Forms.AnchorStyles.Top Or Windows.Forms.AnchorStyles.Left

                    lblAC_Project_ID_C.Anchor = Windows.Forms.AnchorStyles.Top Or Windows.Forms.AnchorStyles.Left
                    lblAC_Project_ID_N.Anchor = Windows.Forms.AnchorStyles.Top Or Windows.Forms.AnchorStyles.Left

                    txtAC_Project_ID_C.Anchor = Windows.Forms.AnchorStyles.Top Or Windows.Forms.AnchorStyles.Left
                    ' This name box alone is anchored on both sides, so it stretches with the
                    ' panel's width.
                    txtAC_Project_ID_N.Anchor = Windows.Forms.AnchorStyles.Top Or Windows.Forms.AnchorStyles.Left Or Windows.Forms.AnchorStyles.Right

                    lblRowLevel.Anchor = Windows.Forms.AnchorStyles.Top Or Windows.Forms.AnchorStyles.Left
                    cboRowLevel.Anchor = Windows.Forms.AnchorStyles.Top Or Windows.Forms.AnchorStyles.Left

                    AC_ucFarsiDateAccounting1.ApplyLanguage()
                    AC_ucDocNumberAccounting1.ApplyLanguage()

                Case ERP_Common.Enums.Language.Arabic
                    UcGridToolBar1.CurrentLanguage = MelriRia.Enums.Language.Arabic
                    ucWhere1.CurrentLanguage = MelriRia.Enums.Language.Arabic
                    ucWhere2.CurrentLanguage = MelriRia.Enums.Language.Arabic


                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes
                    Me.Text = "ميزان المشاريع"

                    chkFilter_FDateOrDocNo.Text = "فلتر"
                    optFDate.Text = "موعد"
                    optDocNo.Text = "رقم"

                    lblFDate1.Text = "من"
                    lblFDate2.Text = "إلى"

                    lblDocNo1.Text = "من"
                    lblDocNo2.Text = "إلى"

                    lblAC_Project_ID_C.Text = "رمز"
                    lblAC_Project_ID_N.Text = "اسم"
                    lblRowLevel.Text = "مستوى"

                    GridEX1.CurrentTable.Columns("AC_Project_ID_C").Caption = "رمز المشروع"
                    GridEX1.CurrentTable.Columns("AC_Project_ID_N").Caption = "اسم المشروع"

                    GridEX1.CurrentTable.Columns("SumBed").Caption = "تداول المدين"
                    GridEX1.CurrentTable.Columns("SumBes").Caption = "تداول الدائن"

                    GridEX1.CurrentTable.Columns("MonBed").Caption = "الأرصدة المدين"
                    GridEX1.CurrentTable.Columns("MonBes").Caption = "الأرصدة الدائن"

                    GridEX1.GroupByBoxInfoText = "اسحب رأس العمود إلى هنا مجموعة حسب هذا العمود."
                    GridEX1.RecordNavigatorText = "سجل|من"

                    AC_ucFarsiDateAccounting1.ApplyLanguage()
                    AC_ucDocNumberAccounting1.ApplyLanguage()

            End Select

        Catch ex As Exception

        End Try
    End Sub

End Class
