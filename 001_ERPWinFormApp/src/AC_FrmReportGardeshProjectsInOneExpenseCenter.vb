' A report form that lists, for one expense center, each project's debit and credit turnover and
' debit and credit balance, as the column captions below label them. Fill_Grid is the single query
' path: it gathers the date or document-number range, the selected expense center's code and
' WhereCondition_, calls AC_Reports.GardeshProjectsInOneExpenseCenter, binds the result to GridEX1
' and hands a captioned copy to the toolbar for reporting and charting. Form load, the two
' where-builders and the date and doc-number helper controls all end in Fill_Grid. The button
' opens the journal report filtered to the selected row's project and center.
Imports ERP_Common
Imports ERP_DatabaseLayer
Public Class AC_FrmReportGardeshProjectsInOneExpenseCenter
    Private current_RowID As Long = -1
    ''' <summary>
    ''' Last result of Fill_Grid; it is bound to GridEX1, and each refresh replaces it with a new
    ''' table.
    ''' </summary>
    Private dt_ As New DataTable

    ''' <summary>
    ''' Both dates are copied into UcFarsiDate1 and UcFarsiDate2 only in FormLoadEvents, so a caller
    ''' must set them before Show for them to take effect.
    ''' </summary>
    Public FarsiDate_1 As String = WelmeviaLibrary.FarsiDate.strFarsiDate
    Public FarsiDate_2 As String = WelmeviaLibrary.FarsiDate.strFarsiDate
    ''' <summary>
    ''' Chooses the first query's condition: True gives "and (1=1)", so rows load at once; False
    ''' gives "and (0=1)", so the grid opens empty.
    ''' </summary>
    Public IsLoadData_On_FormLoad_ As Boolean = False
    ''' <summary>
    ''' Given to the expense center search control during load, before the first Fill_Grid reads
    ''' that control's FullRowCode.
    ''' </summary>
    Public AC_ExpenseCenter_ID_ As Long = -1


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
    ''' A SQL fragment beginning with "and", appended to the report query; each search replaces it
    ''' whole rather than combining with the previous value.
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

#Region "Form Events"
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                ' Escape first dismisses the floating where panel, and closes the form only when
                ' that panel is already hidden.
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
        End Select
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.End
                ' MoveLast and MoveFirst are skipped on an empty grid.
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveLast()
                End If
            Case Keys.Home
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveFirst()
                End If
        End Select
    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick

    End Sub

    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
    End Sub
    Private Sub ucWhere1_Search_Click(WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub
    ''' <summary>
    ''' Same as ucWhere1, except this panel is a pop-up, so it hides itself after running the
    ''' search.
    ''' </summary>
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub
    Private Sub btnShowDaftarRozname_Click(sender As Object, e As EventArgs) Handles btnShowDaftarRozname.Click
        ' Stops when there is no current data row, so the cell reads below always have a row to
        ' use.
        If GridEX1.RowCount = 0 Then Return
        If IsNothing(GridEX1.CurrentRow) Then Return
        If GridEX1.CurrentRow.RowIndex < 0 Then Return
        Dim AC_Project_ID_C As String
        Dim AC_ExpenseCenter_ID_C As String

        ' Empty cells fall back to "", which is passed on unchanged as the filter value.
        AC_Project_ID_C = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("AC_Project_ID_C").Value, "")
        AC_ExpenseCenter_ID_C = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("AC_ExpenseCenter_ID_C").Value, "")

        Dim frm As AC_FrmReportDaftarRozname
        frm = New AC_FrmReportDaftarRozname
        With frm
            ' Copies this form's range settings so the journal report uses the same dates or
            ' document numbers. It opens non-maximized and loads its data immediately.
            .FarsiDate_1 = UcFarsiDate1.Value
            .FarsiDate_2 = UcFarsiDate2.Value
            .txtDocNo1.Text = txtDocNo1.Text
            .txtDocNo2.Text = txtDocNo2.Text
            .chkFilter_FDateOrDocNo.Checked = chkFilter_FDateOrDocNo.Checked
            .optFDate.Checked = optFDate.Checked
            .optDocNo.Checked = optDocNo.Checked

            .AC_Project_ID_C_Filter_ = AC_Project_ID_C
            .AC_ExpenseCenter_ID_C_Filter_ = AC_ExpenseCenter_ID_C
            .IsShowMaximized = False
            .IsLoadData_On_FormLoad_ = True
            .Show()
            .Focus()
        End With

    End Sub
#End Region
#Region "AC_ucFarsiDateAccounting1"
    Private Sub AC_ucExpenseCenterLastLevelSearch1_SelectedExpenseCenter_Changed() Handles AC_ucExpenseCenterLastLevelSearch1.SelectedExpenseCenter_Changed
        Try
            ' Moves focus to the next control after a center is picked; any SendKeys failure is
            ' ignored.
            SendKeys.Send("{TAB}")
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Shared by both options and the checkbox. Every range control is disabled first, then only
    ''' the group matching the checked option is re-enabled and focused. With the checkbox cleared,
    ''' both groups stay disabled, which matches Fill_Grid using SearchDocs.All.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDocNo.CheckedChanged, optFDate.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged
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
    ''' When the helper finishes filling a range, the report is re-run with it.
    ''' </summary>
    Private Sub AC_ucDocNumberAccounting1_Action_Completed() Handles AC_ucDocNumberAccounting1.Action_Completed
        Fill_Grid()
    End Sub
    Private Sub AC_ucFarsiDateAccounting1_Action_Completed() Handles AC_ucFarsiDateAccounting1.Action_Completed
        Fill_Grid()
    End Sub
#End Region

#Region "Form Methods"
    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If


        With UcGridToolBar1
            ' Appending the current user's RowID makes the toolbar's stored layout name separate
            ' for each user.
            .UniqName = Me.Name & ERP_Common.PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name

            .ConnectionString = ERP_Common.PublicVariables.CnString
        End With
        With AC_ucExpenseCenterLastLevelSearch1
            ' The control is loaded before its ID is set. The ID must be in place before
            ' Fill_Grid, which reads FullRowCode.
            .UserControl_Load()
            .ID = AC_ExpenseCenter_ID_
        End With


        If IsLoadData_On_FormLoad_ Then
            WhereCondition_ = "and (1=1)"
        Else
            WhereCondition_ = "and (0=1)"
        End If

        UcFarsiDate1.Value = FarsiDate_1
        UcFarsiDate2.Value = FarsiDate_2


        ' The first query runs with the load-time condition. It is then reset to "and (1=1)", so
        ' later refreshes from the date or doc-number helpers return rows even when the form
        ' opened empty.
        Fill_Grid()
        WhereCondition_ = "and (1=1)"

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        ' Access and grid styling are applied after the first fill, so the styling is set on the
        ' grid after it has its first data.
        SetUserAccess()
        LoadSettings()
    End Sub
    Public Sub Fill_Grid()

        Dim AccountMaster As New ERP_DatabaseLayer.Accounting.AC_Reports
        ' Text that is not numeric becomes -1. For example, an empty txtDocNo2 gives DocNo_2 = -1.
        Dim DocNo_1 As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1)
        Dim DocNo_2 As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1)

        ' Stays All when the checkbox is off, or when it is on but neither option is checked.
        Dim SearchDocs As ERP_Common.Enums.SearchDocs = ERP_Common.Enums.SearchDocs.All
        If chkFilter_FDateOrDocNo.Checked Then
            If optDocNo.Checked Then
                SearchDocs = ERP_Common.Enums.SearchDocs.Docs_GroupByDocNo
            ElseIf optFDate.Checked Then
                SearchDocs = ERP_Common.Enums.SearchDocs.Docs_GroupByFDate
            End If
        End If


        ' Both the date range and the doc-number range are always passed; SearchDocs is the only
        ' argument reflecting which one the user enabled.
        dt_ = AccountMaster.GardeshProjectsInOneExpenseCenter(UcFarsiDate1.Value, UcFarsiDate2.Value, DocNo_1, DocNo_2, SearchDocs, AC_ucExpenseCenterLastLevelSearch1.FullRowCode, WhereCondition_)

        GridEX1.DataSource = dt_


        ' Must follow the assignment to dt_, because the toolbar's report and chart tables are
        ' copied from it.
        SetFastReportDataTable()
    End Sub
    Private Sub Set_current_RowID()

    End Sub
    Private Sub SetFastReportDataTable()
        ' Works on a copy so the Persian captions do not alter the table bound to GridEX1. Each
        ' named column must exist in the query result, or setting its Caption fails.
        Dim dt As DataTable = dt_.Copy
        With dt.Columns
            .Item("AC_ExpenseCenter_ID_C").Caption = "کد مرکز هزینه"
            .Item("AC_ExpenseCenter_ID_N").Caption = "نام مرکزهزینه"
            .Item("AC_Project_ID_C").Caption = "کد پروژه"
            .Item("AC_Project_ID_N").Caption = "نام پروژه"
            .Item("SumBed").Caption = "گردش بدهکار"
            .Item("SumBes").Caption = "گردش بستانکار"
            .Item("MonBed").Caption = "مانده بدهکار"
            .Item("MonBes").Caption = "مانده بستانکار"
        End With
        UcGridToolBar1.DataTableFastReport = dt
        UcGridToolBar1.DataTableChart = dt
        UcGridToolBar1.DataTableFastReportParams = ReportParameters()

    End Sub
    ''' <summary>
    ''' Builds a one-row table of the filter values for the printed report, leaving blank the range
    ''' that is not in use. For example, with the checkbox and optDocNo checked and numbers 10 and
    ''' 20, the row is ("", "", "10", "20", code, name). With the checkbox checked but neither
    ''' option checked, no row is added. An exception returns whatever has been built so far.
    ''' </summary>
    Private Function ReportParameters() As DataTable
        Dim err As Exception
        Dim dt As New DataTable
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

                If chkFilter_FDateOrDocNo.Checked Then
                    If optFDate.Checked Then
                        .Rows.Add(UcFarsiDate1.Value, UcFarsiDate2.Value, "", "", AC_ucExpenseCenterLastLevelSearch1.FullRowCode, AC_ucExpenseCenterLastLevelSearch1.FullRowName)
                    ElseIf optDocNo.Checked Then
                        .Rows.Add("", "", txtDocNo1.Text, txtDocNo2.Text, AC_ucExpenseCenterLastLevelSearch1.FullRowCode, AC_ucExpenseCenterLastLevelSearch1.FullRowName)
                    End If
                Else
                    .Rows.Add("", "", "", "", AC_ucExpenseCenterLastLevelSearch1.FullRowCode, AC_ucExpenseCenterLastLevelSearch1.FullRowName)
                End If


            End With

        Catch ex As Exception
            err = ex
        End Try
        Return dt

    End Function
#End Region
#Region "Temporary methods"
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
#End Region

#Region "SetUserAccess"
    Private Sub SetUserAccess()

    End Sub
#End Region

End Class
