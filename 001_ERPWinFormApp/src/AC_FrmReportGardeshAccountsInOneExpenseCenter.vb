' A report form that lists, for one chosen expense centre, the debit and credit turnover and
' balance of each account, optionally limited to a date range or a document-number range. Every
' refresh goes through Fill_Grid, which reads the filter controls and the shared WhereCondition_
' string, queries the reports layer, binds the result to the grid and hands a captioned copy plus
' a one-row parameter table to the toolbar for printing and charting. Callers set the public
' fields before Show, because FormLoadEvents reads them once at load.
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer.Accounting
Imports MelriRia
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary
Imports DORSATOR.ConvertLib
Imports Janus.Windows.GridEX
Imports Janus.Windows

Public Class AC_FrmReportGardeshAccountsInOneExpenseCenter
    Private current_RowID As Long = -1
    Dim dt_ As New DataTable
    ''' <summary>
    ''' Default start date; a caller may overwrite it before the form loads, when it is copied into
    ''' UcFarsiDate1.
    ''' </summary>
    Public FarsiDate_1 As String = FarsiDate.strFarsiDate
    Public FarsiDate_2 As String = FarsiDate.strFarsiDate
    ''' <summary>
    ''' When False, the first fill at load uses an always-false condition so the grid opens empty
    ''' until the user searches.
    ''' </summary>
    Public IsLoadData_On_FormLoad_ As Boolean = False

    ''' <summary>
    ''' Expense centre preselected in the search control at load; -1 is the default when the caller
    ''' sets nothing.
    ''' </summary>
    Public AC_ExpenseCenter_ID_ As Long = -1

    Private IsShowMaximized_ As Boolean = True
    Public Property IsShowMaximized() As Boolean
        Get
            Return Me.IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            Me.IsShowMaximized_ = value
        End Set
    End Property

    ''' <summary>
    ''' Extra SQL-style condition appended by the reports layer; each search panel replaces it
    ''' wholesale rather than combining with the previous one.
    ''' </summary>
    Private WhereCondition_ As String
    Public Property WhereCondition() As String
        Get
            Return Me.WhereCondition_
        End Get
        Set(ByVal value As String)
            Me.WhereCondition_ = value
        End Set
    End Property

#Region "Events"
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            ' Escape works in two stages: the first press hides an open search panel, and a later
            ' press closes the form.
            Case Keys.Escape
                If ucWhere2.Visible = True Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
        End Select
    End Sub
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                ' The guard avoids moving on an empty grid.
                If GridEX1.RowCount <= 0 Then Exit Sub
                GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount <= 0 Then Exit Sub
                GridEX1.MoveLast()
        End Select
    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick

    End Sub
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible

    End Sub

    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub
    ''' <summary>
    ''' Same as ucWhere1's search, but this panel is a pop-up toggled from the toolbar, so it hides
    ''' itself after applying the condition.
    ''' </summary>
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ucWhere2.Visible = False
    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub
    ''' <summary>
    ''' Opens the detail report for the account and expense centre on the current row, copying this
    ''' form's date or document filter so both reports cover the same range.
    ''' </summary>
    Private Sub btnShowDaftarRozname_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowDaftarRozname.Click
        ' All three checks are needed before reading cells: an empty grid, no current row, or a
        ' non-data row such as a group header with a negative index.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim AC_AccountTree_ID_C As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("AC_AccountTree_ID_C").Value, "")
        Dim AC_ExpenseCenter_ID_C As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("AC_ExpenseCenter_ID_C").Value, "")

        Dim frmRep As New AC_FrmReportDaftarRozname
        With frmRep
            .FarsiDate_1 = UcFarsiDate1.Value
            .FarsiDate_2 = UcFarsiDate2.Value
            .txtDocNo1.Text = txtDocNo1.Text
            .txtDocNo2.Text = txtDocNo2.Text
            .chkFilter_FDateOrDocNo.Checked = chkFilter_FDateOrDocNo.Checked
            .optFDate.Checked = optFDate.Checked
            .optDocNo.Checked = optDocNo.Checked
            .AC_AccountTree_ID_C_Filter_ = AC_AccountTree_ID_C
            .AC_ExpenseCenter_ID_C_Filter_ = AC_ExpenseCenter_ID_C
            ' The detail form is told to load immediately, so it shows data at once instead of an
            ' empty grid.
            .IsShowMaximized = False
            .IsLoadData_On_FormLoad_ = True
            .Show()
            .Focus()
        End With
    End Sub

    Private Sub AC_ucExpenseCenterLastLevelSearch1_SelectedExpenseCenter_Changed() Handles AC_ucExpenseCenterLastLevelSearch1.SelectedExpenseCenter_Changed
        Try
            ' Selecting an expense centre moves focus to the next control; a failure to send the
            ' key is ignored.
            System.Windows.Forms.SendKeys.Send("{TAB}")
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shared by the filter checkbox and both options: everything is disabled first, then only the
    ''' group matching the checked option is enabled and focused. If the checkbox is off, both
    ''' groups stay disabled.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optFDate.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged, optDocNo.CheckedChanged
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

    Private Sub AC_ucDocNumberAccounting1_Action_Completed() Handles AC_ucDocNumberAccounting1.Action_Completed
        Fill_Grid()
    End Sub

    Private Sub AC_ucFarsiDateAccounting1_Action_Completed() Handles AC_ucFarsiDateAccounting1.Action_Completed
        Fill_Grid()
    End Sub
#End Region

#Region "Methods"
    Private Sub FormLoadEvents()
        ' Order matters here: the expense centre and dates must be set before Fill_Grid, because
        ' the query reads FullRowCode and the date controls.
        If IsShowMaximized_ = True Then Me.WindowState = FormWindowState.Maximized
        With UcGridToolBar1
            ' The toolbar name includes the user's row id so saved layouts are per user, while the
            ' report name is shared by all users of this form.
            .UniqName = Me.Name & CurrentUserInfo_.RowID.ToString()
            .UniqNameReport = Me.Name
            .ConnectionString = CnString
        End With
        With AC_ucExpenseCenterLastLevelSearch1
            .UserControl_Load()
            .ID = AC_ExpenseCenter_ID_
        End With
        If IsLoadData_On_FormLoad_ = True Then
            WhereCondition_ = "and (1=1)"
        Else
            WhereCondition_ = "and (0=1)"
        End If
        UcFarsiDate1.Value = FarsiDate_1
        UcFarsiDate2.Value = FarsiDate_2
        Fill_Grid()
        ' Reset after the first fill so later refreshes from the date or number controls are not
        ' blocked by the load-time "0=1" condition.
        WhereCondition_ = "and (1=1)"


        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        SetUserAccess()
        LoadSettings()
    End Sub
    ''' <summary>
    ''' Builds all query inputs from the current control state on every call, so any filter change
    ''' takes effect on the next refresh.
    ''' </summary>
    Sub Fill_Grid()
        Dim AC_Reports_DB As New ERP_DatabaseLayer.Accounting.AC_Reports

        ' Blank or non-numeric text becomes -1, e.g. "120" and "" give 120 and -1; these bounds
        ' are passed on even when the search mode ignores them.
        Dim DocNo_1 As Long = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1D))
        Dim DocNo_2 As Long = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1D))


        ' Stays None when the checkbox is off; otherwise the checked option chooses between
        ' document-number and date filtering.
        Dim SearchDocValue As ERP_Common.Enums.SearchDocs = ERP_Common.Enums.SearchDocs.None


        If chkFilter_FDateOrDocNo.Checked = True Then
            If optDocNo.Checked = True Then
                SearchDocValue = ERP_Common.Enums.SearchDocs.DocNumber
            ElseIf optFDate.Checked = True Then
                SearchDocValue = ERP_Common.Enums.SearchDocs.FarsiDate
            End If
        End If


        dt_ = AC_Reports_DB.GardeshAccountsInOneExpenseCenter( _
            UcFarsiDate1.Value, _
            UcFarsiDate2.Value, _
            DocNo_1, _
            DocNo_2, _
            SearchDocValue, _
            AC_ucExpenseCenterLastLevelSearch1.FullRowCode, _
            WhereCondition_)

        GridEX1.DataSource = dt_

        ' Must follow binding, since it copies dt_ for the toolbar.
        SetFastReportDataTable()

    End Sub
    Private Sub Set_current_RowID()


    End Sub
    Private Sub SetFastReportDataTable()
        ' A copy is captioned so the grid's own table keeps its column names. Each of the eight
        ' columns must exist in the query result, otherwise Item returns Nothing and setting
        ' Caption throws.
        Dim dtX As DataTable = dt_.Copy
        With dtX.Columns
            .Item("AC_ExpenseCenter_ID_C").Caption = "کد مرکز هزینه"
            .Item("AC_ExpenseCenter_ID_N").Caption = "نام مرکزهزینه"
            .Item("AC_AccountTree_ID_C").Caption = "کد حساب"
            .Item("AC_AccountTree_ID_N").Caption = "نام حساب"
            .Item("SumBed").Caption = "گردش بدهکار"
            .Item("SumBes").Caption = "گردش بستانکار"
            .Item("MonBed").Caption = "مانده بدهکار"
            .Item("MonBes").Caption = "مانده بستانکار"
        End With
        UcGridToolBar1.DataTableFastReport = dtX
        UcGridToolBar1.DataTableChart = dtX
        UcGridToolBar1.DataTableFastReportParams = ReportParameters()
    End Sub

    ''' <summary>
    ''' Returns a single-row table describing the active filter for the printed report: unused range
    ''' fields are written as empty strings, and the expense centre code and name are always filled.
    ''' </summary>
    Private Function ReportParameters() As DataTable
        Dim dt As DataTable = New DataTable
        Try
            With dt
                .Columns.Add("FDate_1")
                .Columns.Add("FDate_2")
                .Columns.Add("DocNo_1")
                .Columns.Add("DocNo_2")
                .Columns.Add("AccountParent_C")
                .Columns.Add("AccountParent_N")

                .Columns("FDate_1").Caption = "از تاریخ"
                .Columns("FDate_2").Caption = "تا تاریخ"
                .Columns("DocNo_1").Caption = "از شماره"
                .Columns("DocNo_2").Caption = "تا شماره"
                .Columns("AccountParent_C").Caption = "کد مرکزهزینه"
                .Columns("AccountParent_N").Caption = "نام مرکزهزینه"

                ' With the checkbox on, only the range of the checked option is printed. A failure
                ' while building returns whatever the table already holds.
                If chkFilter_FDateOrDocNo.Checked = True Then
                    If optFDate.Checked = True Then
                        .Rows.Add(UcFarsiDate1.Value, UcFarsiDate2.Value, "", "", AC_ucExpenseCenterLastLevelSearch1.FullRowCode, AC_ucExpenseCenterLastLevelSearch1.FullRowName)
                    ElseIf optDocNo.Checked = True Then
                        .Rows.Add("", "", txtDocNo1.Text, txtDocNo2.Text, AC_ucExpenseCenterLastLevelSearch1.FullRowCode, AC_ucExpenseCenterLastLevelSearch1.FullRowName)
                    End If

                Else
                    .Rows.Add("", "", "", "", AC_ucExpenseCenterLastLevelSearch1.FullRowCode, AC_ucExpenseCenterLastLevelSearch1.FullRowName)
                End If
            End With
        Catch ex As Exception
        End Try

        Return dt
    End Function

    Private Sub LoadSettings()
        Try
            ' Style errors are ignored so a styling problem cannot stop the form from opening.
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
#End Region

    
End Class
