' Loads accounting rows from AC_Reports.Rozname_1 into a Janus grid, filtered by a date range or a
' document-number range, by optional code filters set by the caller, and by a clause from the two
' ucWhere controls. Fill_Grid is the only path that loads data. It saves the current row's RowID,
' builds the code filters, queries, rebinds the grid, hands a trimmed copy to the toolbar for
' reports and charts, and then finds the saved row again. Callers set the public filter fields,
' dates and IsLoadData_On_FormLoad_ before Show, because FormLoadEvents reads them on Load. Edit
' and view open AC_FrmNewDocH on the row's document header.
Option Explicit On
Option Strict On
Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.Accounting
Imports ERP_DatabaseLayer.General
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Public Class AC_FrmReportDaftarRozname
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Holds the RowID of the row that was current before a reload, or -1 when no data row was
    ''' current.
    ''' </summary>
    Private current_RowID As Long = -1
    ''' <summary>
    ''' Stays bound to the grid. Report and chart work goes through a copy, so this table keeps
    ''' every column.
    ''' </summary>
    Private dt_ As New DataTable

    ''' <summary>
    ''' Both dates start with strFarsiDate as read when the form is created. FormLoadEvents copies
    ''' them into UcFarsiDate1 and UcFarsiDate2.
    ''' </summary>
    Public FarsiDate_1 As String = WelmeviaLibrary.FarsiDate.strFarsiDate
    Public FarsiDate_2 As String = WelmeviaLibrary.FarsiDate.strFarsiDate
    ''' <summary>
    ''' A blank or empty filter adds no condition. Tree, project and expense center codes match as
    ''' hyphen-bounded prefixes, and the float code matches as a LIKE pattern.
    ''' </summary>
    Public AC_AccountTree_ID_C_Filter_ As String = ""
    Public AC_AccountFloat_ID_C_Filter_ As String = ""
    Public AC_Project_ID_C_Filter_ As String = ""
    Public AC_ExpenseCenter_ID_C_Filter_ As String = ""
    ''' <summary>
    ''' When False, the first fill uses 0=1, so the grid opens with no rows until the user searches
    ''' or changes a range.
    ''' </summary>
    Public IsLoadData_On_FormLoad_ As Boolean = False
    Private IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' Clauses in this form start with "and", matching the code-filter pieces that Fill_Grid
    ''' appends after it.
    ''' </summary>
    Private WhereCondition_ As String

    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(Value As Boolean)
            IsShowMaximized_ = Value
        End Set
    End Property
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(Value As String)
            WhereCondition_ = Value
        End Set
    End Property

#Region "ThisForm"
    Private Sub ThisForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    Private Sub ThisForm_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' Escape hides an open search panel first and closes the form only when that panel is
        ' hidden.
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If

            ' Insert has no action on this form.
            Case Keys.Insert

            Case Keys.F2
                ' F2 and F3 work only while the matching toolbar button is visible.
                If UcGridToolBar1.btnEdit_Visible Then UcGridToolBar1_Edit_Click()

            Case Keys.F3
                If UcGridToolBar1.btnView_Visible Then UcGridToolBar1_View_Click()

        End Select
    End Sub
#End Region

#Region "GridEX1"


    Private Sub GridEX1_KeyDown(sender As Object, e As KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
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
    Private Sub GridEX1_RowDoubleClick(sender As Object, e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ' Double-click takes the edit path, including its access and lock checks.
        UcGridToolBar1_Edit_Click()
    End Sub
#End Region

#Region "UcGridToolBar1"


    Private Sub UcGridToolBar1_Edit_Click() Handles UcGridToolBar1.Edit_Click
        ShowEditForm()
    End Sub
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
    End Sub
    Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
        ShowViewForm()
    End Sub
#End Region

#Region "ucWhere1"


    Private Sub ucWhere1_Search_Click(WhereClasue As String) Handles ucWhere1.Search_Click
        ' The new clause replaces the previous condition, while the public code filters are still
        ' added by Fill_Grid.
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub
#End Region

#Region "ucWhere2"


    Private Sub ucWhere2_Search_Click(WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub
#End Region

#Region "optFdate, optDocNo"


    ''' <summary>
    ''' Shared by both options and the checkbox. Every range input is disabled first, then only the
    ''' set for the checked option is enabled, and only while the checkbox is ticked.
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
#End Region

#Region "AC_ucDocNumberAccounting1"
    Private Sub AC_ucDocNumberAccounting1_Action_Completed() Handles AC_ucDocNumberAccounting1.Action_Completed
        ' Each of the two range helper controls refills the grid when its action completes.
        Fill_Grid()
    End Sub
#End Region

#Region "AC_ucFarsiDateAccounting1"
    Private Sub AC_ucFarsiDateAccounting1_Action_Completed() Handles AC_ucFarsiDateAccounting1.Action_Completed
        Fill_Grid()
    End Sub
#End Region

    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If

        With UcGridToolBar1
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With


        If IsLoadData_On_FormLoad_ Then
            WhereCondition_ = "and (1=1)"
        Else
            ' 0=1 matches no row, so this first fill returns an empty result.
            WhereCondition_ = "and (0=1)"
        End If

        UcFarsiDate1.Value = FarsiDate_1
        UcFarsiDate2.Value = FarsiDate_2
        Fill_Grid()
        ' Reset after the first fill so that later refills from the range controls are not held at
        ' 0=1.
        WhereCondition_ = "and (1=1)"


        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        SetUserAccess()

        LoadSettings()
    End Sub

    Sub Fill_Grid()
        Set_current_RowID()


        Dim Db As New AC_Reports
        Dim search_doc As SearchDocs

        Dim Where_ As String = ""
        ' Quotes are doubled for the SQL literal. Filter 12 gives LIKE N'12-%', which matches 12
        ' (tested as 12-) and 12-5 but not 123.
        If AC_AccountTree_ID_C_Filter_.Trim.Length > 0 Then
            Where_ = "and ((AC_AccountTree_ID_C + '-') LIKE N'" & AC_AccountTree_ID_C_Filter_.Replace("'", "''") & "-%') "
        End If
        If AC_AccountFloat_ID_C_Filter_.Trim.Length > 0 Then
            ' No hyphen suffix is added here, so the float code must match whole unless the caller
            ' supplies wildcards.
            Where_ &= "and (AC_AccountFloat_ID_C  LIKE N'" & AC_AccountFloat_ID_C_Filter_.Replace("'", "''") & "') "
        End If
        If AC_Project_ID_C_Filter_.Trim.Length > 0 Then
            Where_ &= "and ((AC_Project_ID_C + '-') LIKE N'" & AC_Project_ID_C_Filter_.Replace("'", "''") & "-%') "
        End If
        If AC_ExpenseCenter_ID_C_Filter_.Trim.Length > 0 Then
            Where_ &= "and ((AC_ExpenseCenter_ID_C + '-') LIKE N'" & AC_ExpenseCenter_ID_C_Filter_.Replace("'", "''") & "-%') "

        End If

        ' Text that is not numeric becomes -1.
        Dim DocNo1 As Long = CLng(GetNumericValue(txtDocNo1.Text, -1))
        Dim DocNo2 As Long = CLng(GetNumericValue(txtDocNo2.Text, -1))

        ' fDateAny is used while the checkbox is off. Dates and numbers are always passed, and
        ' search_doc tells Rozname_1 which of them to apply.
        search_doc = SearchDocs.fDateAny
        If chkFilter_FDateOrDocNo.Checked = True Then
            If optDocNo.Checked Then
                search_doc = SearchDocs.DocNoFromTo
            ElseIf optFDate.Checked Then
                search_doc = SearchDocs.fDateForEach
            End If
        End If
        ' The search clause comes first, then a newline, then the code filters, so both apply
        ' together.
        dt_ = Db.Rozname_1(UcFarsiDate1.Value, UcFarsiDate2.Value, DocNo1, DocNo2, search_doc, WhereCondition_ & vbNewLine & Where_)

        GridEX1.DataSource = dt_
        SetFastReportDataTable()
        ' Moves back to the row saved by Set_current_RowID. When that row is gone, or -1 was
        ' saved, no row matches.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub
    Private Sub Set_current_RowID()
        current_RowID = -1

        If GridEX1.RowCount < 0 Then
            Exit Sub
        End If
        If IsNothing(GridEX1.CurrentRow) Then
            Exit Sub
        End If
        If GridEX1.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If
        ' Stays -1 when the RowID cell holds no numeric value.
        current_RowID = CLng(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
    End Sub
    Private Sub SetFastReportDataTable()

        ' Columns.Remove and Item fail on a missing column, so Rozname_1 must return every column
        ' named below.
        Dim dt As DataTable = dt_.Copy
        With dt.Columns

            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("AC_FinancialYear_ID")
            .Remove("AC_DocH_ID")
            .Remove("AC_AccountTree_ID")
            .Remove("AC_AccountFloat_ID")
            .Remove("AC_ExpenseCenter_ID")
            .Remove("AC_Project_ID")

            .Item("Tot").Caption = "مبلغ جزء"
            .Item("BedTot").Caption = "بدهکار"
            .Item("BesTot").Caption = "بستانکار"

            .Item("SortInDocH").Caption = "شماره ترتیب آرتیکل"
            .Remove("AC_Fix_AutoDoc_ID")
            .Remove("AutoDocID")

            .Item("RowDesc").Caption = "شرح آرتیکل"
            .Item("DocNo").Caption = "شماره سند"
            .Item("FDate").Caption = "تاریخ سند"
            .Item("DocH_RowDesc").Caption = "شرح سند"
            .Item("AC_AccountTree_ID_C").Caption = "کد حساب"
            .Item("AC_AccountTree_ID_N").Caption = "نام حساب"
            .Item("AC_ExpenseCenter_ID_C").Caption = "کد مرکز هزینه"
            .Item("AC_ExpenseCenter_ID_N").Caption = "نام مرکز هزینه"

            .Item("AC_Project_ID_C").Caption = "کد پروژه"
            .Item("AC_Project_ID_N").Caption = "نام پروژه"

            .Item("AC_AccountFloat_ID_C").Caption = "کد حساب شناور"
            .Item("AC_AccountFloat_ID_N").Caption = "نام حساب شناور"

            .Remove("UniqueIdentifierValue")
            .Remove("GN_Fix_Systems_ID")
            .Remove("AutoDoc_Recognition")

        End With

        ' The same trimmed table serves both the report and the chart.
        UcGridToolBar1.DataTableFastReport = dt
        UcGridToolBar1.DataTableChart = dt
        UcGridToolBar1.DataTableFastReportParams = ReportParameters()
    End Sub
    ''' <summary>
    ''' Builds one row that mirrors the active range: with dates on it holds the two dates and blank
    ''' numbers, with numbers on it holds the two number texts and blank dates, and otherwise all
    ''' four are blank.
    ''' </summary>
    Private Function ReportParameters() As DataTable
        ' Fast Report Params
        Dim dt_Params As New DataTable
        Try
            With dt_Params
                .Columns.Add("FDate_1")
                .Columns.Add("FDate_2")
                .Columns.Add("DocNo_1")
                .Columns.Add("DocNo_2")
                .Columns.Item("FDate_1").Caption = "از تاریخ"
                .Columns.Item("FDate_2").Caption = "تا تاریخ"
                .Columns.Item("DocNo_1").Caption = "از شماره"
                .Columns.Item("DocNo_2").Caption = "تا شماره"
                If optFDate.Checked And chkFilter_FDateOrDocNo.Checked Then
                    .Rows.Add({UcFarsiDate1.Value, UcFarsiDate2.Value, "", ""})
                ElseIf optDocNo.Checked And chkFilter_FDateOrDocNo.Checked Then
                    .Rows.Add({"", "", txtDocNo1.Text, txtDocNo2.Text})
                Else
                    .Rows.Add({"", "", "", ""})
                End If
            End With
        Catch ex As Exception
        End Try
        Return dt_Params
    End Function
    Private Sub ShowEditForm()
        ' Access code 2008 is checked before anything else. A locked document header then stops
        ' the edit.
        If Functions.IsAccess(2008, True) = False Then Exit Sub

        If GridEX1.RowCount = 0 Then
            Exit Sub
        End If
        If IsNothing(GridEX1.CurrentRow) Then
            Exit Sub
        End If
        If GridEX1.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If
        Dim AC_DocH_ID As Long = CLng(GetNumericValue(GridEX1.CurrentRow.Cells("AC_DocH_ID").Value, -1))
        If Functions.IsLocked(GN_Fix_LockedRecordsType.ACDocH, AC_DocH_ID, True) Then
            Exit Sub
        End If


        Dim form As New AC_FrmNewDocH
        With form
            .CalledFormName_ = Me.Name
            .FormMode_ = FrmNewEditModes.Edit
            .RowID_ = CLng(GetNumericValue(GridEX1.CurrentRow.Cells("AC_DocH_ID").Value, -1))
            ' Passes the detail row's RowID, so the opened document can find that line.
            .RowID_DocD_ForFind_ = CLng(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
            .Show()
        End With
    End Sub
    ''' <summary>
    ''' View runs without the access and lock checks that edit uses.
    ''' </summary>
    Private Sub ShowViewForm()
        If GridEX1.RowCount = 0 Then
            Exit Sub
        End If
        If IsNothing(GridEX1.CurrentRow) Then
            Exit Sub
        End If
        If GridEX1.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If


        Dim form As New AC_FrmNewDocH
        With form
            .CalledFormName_ = Me.Name
            .FormMode_ = FrmNewEditModes.View
            .RowID_ = CLng(GetNumericValue(GridEX1.CurrentRow.Cells("AC_DocH_ID").Value, -1))
            .RowID_DocD_ForFind_ = CLng(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
            .Show()
        End With
    End Sub

#Region "LoadSettings and SaveSettings"


    Private Sub LoadSettings()
        Try
            ' Styles the grid after the first fill in FormLoadEvents.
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


End Class
