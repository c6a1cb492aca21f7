' Shows the debit and credit turnover and balances of floating accounts within one selected
' project, filtered by a date range, a document number range or neither, plus a free search
' condition. Loading sets up the toolbar, the project picker and the starting condition, then runs
' Fill_Grid. Fill_Grid queries AC_Reports with the current ranges, filter mode, project code and
' WhereCondition_, binds the result, and gives the toolbar a captioned copy and a parameter table
' for printing and charts. Search panels and the range helper controls store a condition or
' reload. The journal button opens a second report narrowed to the selected row.
Imports ERP_DatabaseLayer.Accounting
Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_Common.PublicVariables

Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports MelriRia

Public Class AC_FrmReportGardeshAccountFloatsInOneProject
    Dim current_RowID As Long = -1
    ''' <summary>
    ''' Holds the last query result; Fill_Grid replaces it before SetFastReportDataTable copies it,
    ''' so that order must be kept.
    ''' </summary>
    Dim dt_ As New DataTable
    ''' <summary>
    ''' Callers may set these before Show; FormLoadEvents copies them into UcFarsiDate1 and
    ''' UcFarsiDate2 before the first Fill_Grid reads those controls.
    ''' </summary>
    Public FarsiDate_1 As String = FarsiDate.strFarsiDate
    Public FarsiDate_2 As String = FarsiDate.strFarsiDate
    ''' <summary>
    ''' Chooses whether the first query at load returns rows: True uses "and (1=1)", False uses "and
    ''' (0=1)", so the grid opens empty.
    ''' </summary>
    Public IsLoadData_On_FormLoad_ As Boolean = False
    ''' <summary>
    ''' Given to the project picker's ID during load; the default -1 is passed unchanged.
    ''' </summary>
    Public AC_Project_ID_ As Long = -1

    ''' <summary>
    ''' Read only in FormLoadEvents, so it must be set before the form loads to have any effect.
    ''' </summary>
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property
    Private IsShowMaximized_ As Boolean = True

    ''' <summary>
    ''' Passed as the last argument of the report query; every condition built in this form begins
    ''' with "and".
    ''' </summary>
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property
    Private WhereCondition_ As String

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Escape first hides the ucWhere2 panel if it is open and only closes the form when the panel
    ''' is already hidden.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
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
    ''' The RowCount checks stop MoveFirst and MoveLast from running on an empty grid.
    ''' </summary>
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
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
    ''' Both search panels replace the stored condition and reload; it then stays in force for later
    ''' reloads triggered by the range controls.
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

    ''' <summary>
    ''' The three checks leave unless a row with a non-negative index is current.
    ''' </summary>
    Private Sub btnShowDaftarRozname_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowDaftarRozname.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' Empty cells fall back to "" so the new form gets an empty filter instead of a null.
        Dim AC_AccountFloat_ID_C_ As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("AC_AccountFloat_ID_C").Value, "")
        Dim AC_Project_ID_C_ As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("AC_Project_ID_C").Value, "")

        ' The journal form receives this form's ranges and filter toggles, so it applies the same
        ' filter plus the row's account and project, and loads data as soon as it opens.
        Dim frm As New AC_FrmReportDaftarRozname
        With frm
            .FarsiDate_1 = UcFarsiDate1.Value
            .FarsiDate_2 = UcFarsiDate2.Value
            .txtDocNo1.Text = txtDocNo1.Text
            .txtDocNo2.Text = txtDocNo2.Text

            .chkFilter_FDateOrDocNo.Checked = chkFilter_FDateOrDocNo.Checked
            .optFDate.Checked = optFDate.Checked
            .optDocNo.Checked = optDocNo.Checked

            .AC_AccountFloat_ID_C_Filter_ = AC_AccountFloat_ID_C_
            .AC_Project_ID_C_Filter_ = AC_Project_ID_C_

            .IsShowMaximized = False
            .IsLoadData_On_FormLoad_ = True
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' After a project is chosen, a Tab keystroke moves focus on; any error from SendKeys is
    ''' ignored.
    ''' </summary>
    Private Sub AC_ucProjectLastLevelSearch1_SelectedProject_Changed() Handles AC_ucProjectLastLevelSearch1.SelectedProject_Changed
        Try
            SendKeys.Send("{TAB}")
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shared by the option buttons and the checkbox: everything is disabled first, then only the
    ''' group for the chosen option is enabled and focused, and only while the checkbox is checked.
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
    ''' When a range helper control finishes, the grid reloads with the stored condition.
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
            .UniqName = Me.Name & CurrentUserInfo_.RowID.ToString()
            .UniqNameReport = Me.Name
            .ConnectionString = CnString
        End With
        With AC_ucProjectLastLevelSearch1
            .UserControl_Load()
            .ID = AC_Project_ID_
        End With

        ' The starting condition applies only to the first Fill_Grid below.
        If IsLoadData_On_FormLoad_ Then
            WhereCondition_ = "and (1=1)"
        Else
            WhereCondition_ = "and (0=1)"
        End If
        UcFarsiDate1.Value = FarsiDate_1
        UcFarsiDate2.Value = FarsiDate_2
        Fill_Grid()
        ' Reset so that later reloads return rows even when the form opened empty.
        WhereCondition_ = "and (1=1)"

        ' The search panels and toolbar are initialised only after the first fill.
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        SetUserAccess()
        LoadSettings()
    End Sub
    Public Sub Fill_Grid()
        'در این روال داده های گردش حساب ها بر اساس محدوده شماره سند و محدوده تاریخ فیلتر میشوند
        Dim RC As New AC_Reports
        ' Text that is not numeric becomes -1, which is passed on unchanged.
        Dim DocNo_1 As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1)
        Dim DocNo_2 As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1)

        ' The mode stays All unless the checkbox is checked; if it is checked but neither option
        ' is selected, it also stays All. The dates and numbers are sent in every mode.
        Dim searchdocs_ As SearchDocs = SearchDocs.All ' همه اسناد
        If chkFilter_FDateOrDocNo.Checked Then
            If optDocNo.Checked Then
                searchdocs_ = SearchDocs.DocNo
            ElseIf optFDate.Checked Then
                searchdocs_ = SearchDocs.FDate
            End If
        End If
        ' The project is identified by the picker's FullRowCode, not by its ID.
        dt_ = RC.GardeshAccountFloatsInOneProject(UcFarsiDate1.Value, UcFarsiDate2.Value, DocNo_1, DocNo_2, searchdocs_, AC_ucProjectLastLevelSearch1.FullRowCode, WhereCondition_)
        GridEX1.DataSource = dt_
        SetFastReportDataTable()
    End Sub
    Private Sub Set_current_RowID()
    End Sub

    Private Sub SetFastReportDataTable()
        ' The copy keeps these captions off the bound grid's table; the same copy feeds both the
        ' report and the chart, and these eight columns must exist in the result.
        Dim dt As DataTable = dt_.Copy
        With dt.Columns
            .Item("AC_Project_ID_C").Caption = "کد پروژه"
            .Item("AC_Project_ID_N").Caption = "نام پروژه"
            .Item("AC_AccountFloat_ID_C").Caption = "کد حساب شناور"
            .Item("AC_AccountFloat_ID_N").Caption = "نام حساب شناور"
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
    ''' Builds a one-row table whose unused range fields are blank; for example, document mode with
    ''' "10" and "20" gives ("", "", "10", "20", project code, project name). If the checkbox is
    ''' checked but no option is selected, no row is added. Any exception is ignored and the table
    ''' built so far is returned.
    ''' </summary>
    Private Function ReportParameters() As DataTable
        Dim dt As New DataTable
        Try
            With dt
                .Columns.Add("FDate_1")
                .Columns.Add("FDate_2")
                .Columns.Add("DocNo_1")
                .Columns.Add("DocNo_2")

                ' The project code and name go into the AccountParent columns, which carry the
                ' project captions.
                .Columns.Add("AccountParent_C")
                .Columns.Add("AccountParent_N")

                .Columns.Item("FDate_1").Caption = "از تاریخ"
                .Columns.Item("FDate_2").Caption = "تا تاریخ"
                .Columns.Item("DocNo_1").Caption = "از شماره"
                .Columns.Item("DocNo_2").Caption = "تا شماره"

                .Columns.Item("AccountParent_C").Caption = "کد پروژه"
                .Columns.Item("AccountParent_N").Caption = "نام پروژه"

                If chkFilter_FDateOrDocNo.Checked Then
                    If optFDate.Checked Then
                        .Rows.Add(UcFarsiDate1.Value, UcFarsiDate2.Value, "", "", AC_ucProjectLastLevelSearch1.FullRowCode, AC_ucProjectLastLevelSearch1.FullRowName)
                    ElseIf optDocNo.Checked Then
                        .Rows.Add("", "", txtDocNo1.Text, txtDocNo2.Text, AC_ucProjectLastLevelSearch1.FullRowCode, AC_ucProjectLastLevelSearch1.FullRowName)
                    End If
                Else
                    .Rows.Add("", "", "", "", AC_ucProjectLastLevelSearch1.FullRowCode, AC_ucProjectLastLevelSearch1.FullRowName)
                End If
            End With
        Catch ex As Exception

        End Try
        Return dt
    End Function

    ''' <summary>
    ''' Applies the shared grid style; any failure is ignored, so the form still opens.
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

End Class
