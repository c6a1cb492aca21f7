' Shows debit and credit turnover and balances for each expense center inside one selected
' project, with optional filtering by date range or document number range. On load the form
' applies its window and toolbar setup and runs one query whose where fragment depends on
' IsLoadData_On_FormLoad_. It then resets the fragment so later searches return rows. Fill_Grid is
' the single refresh path: the filter controls, the accounting helper controls and the where
' panels all call it. Fill_Grid binds the result to GridEX1 and hands a captioned copy to the
' toolbar for reports and charts. The drill-down button opens the journal report for the selected
' row with the same filters.
Imports ERP_Common
Imports ERP_DatabaseLayer

Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary

Public Class AC_FrmReportGardeshExpenseCentersInOneProject

    Dim current_RowID As Int64 = -1
    ''' <summary>
    ''' Holds the last table returned by Fill_Grid; SetFastReportDataTable copies it, so it must be
    ''' assigned first.
    ''' </summary>
    Dim dt_ As New DataTable

    ''' <summary>
    ''' Defaults to the current Farsi date when the form is constructed; callers may overwrite it
    ''' before Show, and FormLoadEvents copies it into UcFarsiDate1.
    ''' </summary>
    Public FarsiDate_1 As String = FarsiDate.strFarsiDate
    Public FarsiDate_2 As String = FarsiDate.strFarsiDate
    ''' <summary>
    ''' Decides whether the first query in FormLoadEvents returns rows or just an empty result.
    ''' </summary>
    Public IsLoadData_On_FormLoad_ As Boolean = False '----------open data after insert
    ''' <summary>
    ''' Assigned to the project search control's ID during load; -1 is the default when no project
    ''' is passed in.
    ''' </summary>
    Public AC_Project_ID_ As Int64 = -1

    ''' <summary>
    ''' Read only in FormLoadEvents, so changing it after the form has loaded does not change the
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
    ''' A text fragment passed to the reports layer with every query; every value set inside this
    ''' class starts with "and".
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

#Region "One Time Events"

    Private Sub ThisForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' The first Escape only hides the floating ucWhere2 panel; Escape closes the form only when
    ''' that panel is already hidden.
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
    ''' The RowCount check keeps Home and End from moving in an empty grid.
    ''' </summary>
    Private Sub GridEX1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()

            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()

        End Select
    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick

    End Sub

    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
    End Sub

    ''' <summary>
    ''' Both where panels replace the whole condition and refill the grid; the ucWhere2 handler also
    ''' hides its panel after searching.
    ''' </summary>
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Me.Fill_Grid()
    End Sub

    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Me.Fill_Grid()
        ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub

    ''' <summary>
    ''' Each guard exits silently when there is no usable current row: an empty grid, no current
    ''' row, or an index below zero.
    ''' </summary>
    Private Sub btnShowDaftarRozname_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowDaftarRozname.Click

        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' An empty cell becomes an empty string, which is then passed on as the filter code.
        Dim AC_ExpenseCenter_ID_C_Curr As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("AC_ExpenseCenter_ID_C").Value, "")
        Dim AC_Project_ID_C_Curr As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("AC_Project_ID_C").Value, "")

        Dim Frm As AC_FrmReportDaftarRozname

        ' Opens a separate non-modal form that carries this form's date, document number and
        ' filter-mode settings. With IsLoadData_On_FormLoad_ set, it queries at once for the
        ' selected expense center and project.
        Frm = New AC_FrmReportDaftarRozname
        With Frm
            .FarsiDate_1 = UcFarsiDate1.Value
            .FarsiDate_2 = UcFarsiDate2.Value
            .txtDocNo1.Text = txtDocNo1.Text
            .txtDocNo2.Text = txtDocNo2.Text
            .chkFilter_FDateOrDocNo.Checked = chkFilter_FDateOrDocNo.Checked
            .optFDate.Checked = optFDate.Checked
            .optDocNo.Checked = optDocNo.Checked
            .AC_ExpenseCenter_ID_C_Filter_ = AC_ExpenseCenter_ID_C_Curr
            .AC_Project_ID_C_Filter_ = AC_Project_ID_C_Curr
            .IsShowMaximized = False
            .IsLoadData_On_FormLoad_ = True
            .Show()
            .Focus()
        End With
    End Sub

    Private Sub AC_ucProjectLastLevelSearch1_SelectedProject_Changed() Handles AC_ucProjectLastLevelSearch1.SelectedProject_Changed
        Try
            ' Moves focus to the next control after a project is chosen; any exception from
            ' SendKeys is ignored.
            SendKeys.Send("{TAB}")
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Db Events"
    ''' <summary>
    ''' One handler serves both options and the checkbox. It disables every filter control, then
    ''' enables only the set that matches the checked option. Example: checkbox checked and optDocNo
    ''' checked enables and focuses the document number boxes. With the checkbox unchecked,
    ''' everything stays disabled.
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

        If optFDate.Checked And chkFilter_FDateOrDocNo.Checked = True Then
            UcFarsiDate1.Enabled = True
            UcFarsiDate2.Enabled = True
            lblFDate1.Enabled = True
            lblFDate2.Enabled = True
            AC_ucFarsiDateAccounting1.Enabled = True
            UcFarsiDate1.Focus()
        ElseIf optDocNo.Checked And chkFilter_FDateOrDocNo.Checked = True Then
            txtDocNo1.Enabled = True
            txtDocNo2.Enabled = True
            lblDocNo1.Enabled = True
            lblDocNo2.Enabled = True
            AC_ucDocNumberAccounting1.Enabled = True
            txtDocNo1.Focus()
        End If

    End Sub

    ''' <summary>
    ''' The document number helper reports completion, so the grid is refreshed with the new range.
    ''' </summary>
    Private Sub AC_ucDocNumberAccounting1_Action_Completed() Handles AC_ucDocNumberAccounting1.Action_Completed
        Me.Fill_Grid()
    End Sub

    Private Sub AC_ucFarsiDateAccounting1_Action_Completed() Handles AC_ucFarsiDateAccounting1.Action_Completed
        Me.Fill_Grid()
    End Sub
#End Region

#Region "Form Methods"

    Private Sub FormLoadEvents()
        If Me.IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If

        '========================Set ucGridToolBar
        With UcGridToolBar1
            ' Appending the current user's RowID keeps toolbar settings separate per user, while
            ' the report name is shared by everyone.
            .UniqName = Me.Name & ERP_Common.PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = ERP_Common.PublicVariables.CnString

        End With

        With Me.AC_ucProjectLastLevelSearch1
            ' The control is loaded before its ID is set.
            .UserControl_Load()
            .ID = AC_Project_ID_
        End With

        If IsLoadData_On_FormLoad_ Then
            ' "and (1=1)" leaves the query unfiltered, while "and (0=1)" matches no row; either
            ' way the first query runs and the grid gets a data source.
            WhereCondition_ = "and (1=1)"
        Else
            WhereCondition_ = "and (0=1)"
        End If

        With UcFarsiDate1
            .Value = FarsiDate_1
        End With

        With UcFarsiDate2
            .Value = FarsiDate_2
        End With

        Me.Fill_Grid()

        ' Reset after the first fill, so later refreshes from the date and document number
        ' controls are not held to zero rows.
        WhereCondition_ = "and (1=1)"

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        '=================================
        SetUserAccess()
        LoadSettings()
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from the current filter controls and the project search control.
    ''' </summary>
    Sub Fill_Grid()

        Dim AC_Reports_DB As New ERP_DatabaseLayer.Accounting.AC_Reports
        Dim DocNumber_1 As Int64
        Dim DocNumber_2 As Int64
        Dim SearchDocs1 As ERP_Common.Enums.SearchDocs

        ' Non-numeric or blank document numbers become -1.
        DocNumber_1 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1)
        DocNumber_2 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1)
        ' The mode stays AllDocs unless the checkbox is checked. Example: checkbox and optFDate
        ' checked gives FromDate. The date and number ranges are passed every time, and the mode
        ' marks which filter is selected.
        SearchDocs1 = ERP_Common.Enums.SearchDocs.AllDocs

        If chkFilter_FDateOrDocNo.Checked Then
            If optDocNo.Checked Then
                SearchDocs1 = ERP_Common.Enums.SearchDocs.DocNo
            ElseIf optFDate.Checked Then
                SearchDocs1 = ERP_Common.Enums.SearchDocs.FromDate
            End If


        End If

        ' The project filter is the search control's FullRowCode, not AC_Project_ID_.
        dt_ = AC_Reports_DB.GardeshExpenseCentersInOneProject(UcFarsiDate1.Value, UcFarsiDate2.Value, DocNumber_1, DocNumber_2, SearchDocs1, Me.AC_ucProjectLastLevelSearch1.FullRowCode, Me.WhereCondition_)

        GridEX1.DataSource = dt_
        SetFastReportDataTable()

    End Sub

    Private Sub Set_current_RowID()

    End Sub

    Private Sub SetFastReportDataTable()
        ' Captions are set on a copy so the table bound to GridEX1 keeps its own column captions.
        ' The result must contain these eight columns.
        Dim dt_FR_ As DataTable = dt_.Copy

        With dt_FR_.Columns
            .Item("AC_Project_ID_C").Caption = "کد پروژه"
            .Item("AC_Project_ID_N").Caption = "نام پروژه"
            .Item("AC_ExpenseCenter_ID_C").Caption = "کد مرکز هزینه"
            .Item("AC_ExpenseCenter_ID_N").Caption = "نام مرکز هزینه"

            .Item("SumBed").Caption = "گردش بدهکار"
            .Item("SumBes").Caption = "گردش بستانکار"
            .Item("MonBed").Caption = "مانده بدهکار"
            .Item("MonBes").Caption = "مانده بستانکار"

        End With

        ' Datatable را به گرید جهت ست کردن پارامترهای گزارشات اختصاص می دهیم. 
        UcGridToolBar1.DataTableFastReport = dt_FR_
        'Datatable را به گرید جهت ست کردن پارامترهای چارت  اختصاص می دهیم. 
        UcGridToolBar1.DataTableChart = dt_FR_
        'Datatable را به گرید جهت   ست کردن پارامترها جستجو اختصاص می دهیم. 
        UcGridToolBar1.DataTableFastReportParams = ReportParameters()

    End Sub

    ''' <summary>
    ''' Builds a one-row table describing the active filter for report headers; the AccountParent
    ''' columns carry the project code and name. The unused filter's cells are left blank. If the
    ''' checkbox is checked but neither option is, no row is added. Any exception is swallowed and
    ''' the table built so far is returned.
    ''' </summary>
    Private Function ReportParameters() As DataTable
        Dim dt_param As New DataTable

        Try
            With dt_param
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
                .Columns("AccountParent_C").Caption = "کد پروژه"
                .Columns("AccountParent_N").Caption = "نام پروژه"
                If chkFilter_FDateOrDocNo.Checked Then
                    If Me.optFDate.Checked = True Then
                        .Rows.Add(UcFarsiDate1.Value, Me.UcFarsiDate2.Value, "", "", Me.AC_ucProjectLastLevelSearch1.FullRowCode, Me.AC_ucProjectLastLevelSearch1.FullRowName)
                    ElseIf Me.optDocNo.Checked = True Then
                        .Rows.Add("", "", Me.txtDocNo1.Text, Me.txtDocNo2.Text, Me.AC_ucProjectLastLevelSearch1.FullRowCode, Me.AC_ucProjectLastLevelSearch1.FullRowName)
                    End If

                Else
                    .Rows.Add("", "", "", "", Me.AC_ucProjectLastLevelSearch1.FullRowCode, Me.AC_ucProjectLastLevelSearch1.FullRowName)
                End If

            End With

        Catch ex As Exception

        End Try

        Return dt_param
    End Function
    Private Sub LoadSettings()
        Try
            ' Applies the shared grid style after load; styling errors are ignored so the form
            ' still opens.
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

#Region "Admin Auth"
    Private Sub SetUserAccess()

    End Sub
#End Region

End Class
