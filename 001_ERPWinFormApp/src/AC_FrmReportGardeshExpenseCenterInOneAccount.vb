' Builds a report of account and expense-centre totals for one account with
' AC_Reports.GardeshExpenseCenterInOneAccountTree, shows it in GridEX1, and hands copies to the
' grid toolbar for printing and charting. On load, FormLoadEvents sets up the toolbar and the
' account search, runs a first Fill_Grid, then resets the where condition so later fills are not
' blocked by it. Later fills come from ucWhere1, ucWhere2 or the two accounting user controls
' finishing an action. Callers must set the public fields before Show, because they are read only
' during load. The current row can open AC_FrmReportDaftarRozname with the same filters.
Imports ERP_Common
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.Accounting
Imports ERP_Common.Enums
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation


Public Class AC_FrmReportGardeshExpenseCenterInOneAccount

    Dim current_RowID As Long = -1
    ''' <summary>
    ''' Holds the table from the last Fill_Grid and is bound to GridEX1; SetFastReportDataTable
    ''' works on a copy of it.
    ''' </summary>
    Dim dt_ As New DataTable

    ''' <summary>
    ''' Both dates default to FarsiDate.strFarsiDate and are copied into UcFarsiDate1/2 only in
    ''' FormLoadEvents, so changing them after load has no effect.
    ''' </summary>
    Public FarsiDate_1 As String = FarsiDate.strFarsiDate
    Public FarsiDate_2 As String = FarsiDate.strFarsiDate
    ''' <summary>
    ''' When False, the first Fill_Grid at load passes "and (0=1)" as the where condition instead of
    ''' "and (1=1)".
    ''' </summary>
    Public IsLoadData_On_FormLoad_ As Boolean = False
    ''' <summary>
    ''' Given to the account search as its ID at load; the search's FullRowCode is then the account
    ''' filter passed to every Fill_Grid.
    ''' </summary>
    Public AC_AccountTree_ID_ As Long = -1


    Sub New()
        InitializeComponent()
    End Sub

    Private IsShowMaximized_ As Boolean = True
    Public Property IsShowMaximized As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property

    ''' <summary>
    ''' Condition fragment passed straight to the report query; the search handlers and
    ''' FormLoadEvents write the backing field directly.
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

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        ' Escape first hides the ucWhere2 panel if it is showing; only a press with the panel
        ' hidden closes the form.
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Escape
                If ucWhere2.Visible = True Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Else
        End Select

    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown

        Select Case e.KeyCode
            Case Keys.Home
                ' Home and End are guarded by RowCount so the move is only attempted on a
                ' non-empty grid.
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()

            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()

        End Select

    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick

    End Sub

#End Region

    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
    End Sub

    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub

    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ' Unlike ucWhere1, the ucWhere2 panel is hidden again once its search has run.
        ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub

#Region "Click On btnShowDaftarRozname"
    Private Sub btnShowDaftarRozname_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowDaftarRozname.Click

        ' These three guards ensure a real current row exists before its cells are read below.
        If GridEX1.RowCount = 0 Then Return
        If IsNothing(GridEX1.CurrentRow) Then Return
        If GridEX1.CurrentRow.RowIndex < 0 Then Return

        ' A null cell becomes an empty string, so the new form receives "" rather than Nothing as
        ' its filter.
        Dim AC_AccountTree_ID_C_Filter_ As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("AC_AccountTree_ID_C").Value, "")
        Dim AC_ExpenseCenter_ID_C_Filter_ As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("AC_ExpenseCenter_ID_C").Value, "")

        ' The new form receives this form's dates, document numbers and filter choices plus the
        ' row's account and expense-centre codes, and loads its data on its own load because
        ' IsLoadData_On_FormLoad_ is True.
        Dim frm As New AC_FrmReportDaftarRozname

        With frm

            .FarsiDate_1 = UcFarsiDate1.Value
            .FarsiDate_2 = UcFarsiDate2.Value

            .txtDocNo1.Text = txtDocNo1.Text
            .txtDocNo2.Text = txtDocNo2.Text

            .chkFilter_FDateOrDocNo.Checked = chkFilter_FDateOrDocNo.Checked
            .optFDate.Checked = optFDate.Checked
            .optDocNo.Checked = optDocNo.Checked

            .AC_AccountTree_ID_C_Filter_ = AC_AccountTree_ID_C_Filter_
            .AC_ExpenseCenter_ID_C_Filter_ = AC_ExpenseCenter_ID_C_Filter_
            .IsShowMaximized = False
            .IsLoadData_On_FormLoad_ = True
            .Show()
            .Focus()

        End With
    End Sub
#End Region

#Region "AC_ucAccLastLevelSearch1"

    Private Sub AC_ucAccLastLevelSearch1_SelectedAccount_Changed() Handles AC_ucAccLastLevelSearch1.SelectedAccount_Changed
        Try
            ' Moves focus on by sending a Tab once an account is picked; any exception from
            ' SendKeys is ignored.
            SendKeys.Send("{TAB}")
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "optFDate_CheckedChanged"
    ''' <summary>
    ''' Shared by all three controls: every date and number input is disabled first, then only the
    ''' group matching the checked option is enabled. If the filter box is unchecked, both groups
    ''' stay disabled.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optFDate.CheckedChanged, optDocNo.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged


        UcFarsiDate1.Enabled = False : UcFarsiDate2.Enabled = False

        txtDocNo1.Enabled = False : txtDocNo2.Enabled = False
        lblDocNo1.Enabled = False : lblDocNo2.Enabled = False

        lblFDate1.Enabled = False : lblFDate2.Enabled = False

        AC_ucFarsiDateAccounting1.Enabled = False : AC_ucDocNumberAccounting1.Enabled = False


        If optFDate.Checked = True And chkFilter_FDateOrDocNo.Checked = True Then
            UcFarsiDate1.Enabled = True : UcFarsiDate2.Enabled = True
            lblFDate1.Enabled = True : lblFDate2.Enabled = True
            AC_ucFarsiDateAccounting1.Enabled = True

            UcFarsiDate1.Focus()
        ElseIf optDocNo.Checked = True And chkFilter_FDateOrDocNo.Checked = True Then
            txtDocNo1.Enabled = True : txtDocNo2.Enabled = True
            lblDocNo1.Enabled = True : lblDocNo2.Enabled = True
            AC_ucDocNumberAccounting1.Enabled = True

            txtDocNo1.Focus()
        End If


    End Sub

#Region "AC_ucDocNumberAccounting1"
    Private Sub AC_ucDocNumberAccounting1_Action_Completed() Handles AC_ucDocNumberAccounting1.Action_Completed
        Fill_Grid()
    End Sub
#End Region

#Region "AC_ucFarsiDateAccounting1"
    Private Sub AC_ucFarsiDateAccounting1_Action_Completed() Handles AC_ucFarsiDateAccounting1.Action_Completed
        Fill_Grid()
    End Sub
#End Region

#End Region

#Region "Methods"

    Private Sub FormLoadEvents()

        If IsShowMaximized_ = True Then
            Me.WindowState = FormWindowState.Maximized
        End If

        With UcGridToolBar1
            ' The toolbar's unique name joins the form name with the current user's RowID, while
            ' the report name uses the form name alone.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString()
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With

        With AC_ucAccLastLevelSearch1
            ' UserControl_Load runs before ID is assigned, so the account is set on an already
            ' loaded control.
            .UserControl_Load()
            .ID = AC_AccountTree_ID_

        End With

        ' The first fill either loads everything for the account or passes the always-false "and
        ' (0=1)" condition.
        If IsLoadData_On_FormLoad_ = True Then
            WhereCondition_ = "and (1=1)"
        Else
            WhereCondition_ = "and (0=1)"
        End If

        UcFarsiDate1.Value = FarsiDate_1
        UcFarsiDate2.Value = FarsiDate_2

        Fill_Grid()


        ' Reset right after the first fill, so fills started by the accounting controls use "and
        ' (1=1)" even when the form opened with "and (0=1)".
        WhereCondition_ = "and (1=1)"
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()

        UcGridToolBar1.UserControl_Load()

        SetUserAccess()
        LoadSettings()

    End Sub

    Sub Fill_Grid()
        Dim objReport As New AC_Reports
        ' Non-numeric text becomes -1; for example "120" gives 120 and "" gives -1.
        Dim DocNo_1 As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1)
        Dim DocNo_2 As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1)
        ' The mode stays All unless the filter box is checked; for example, checked with optDocNo
        ' selected gives ByDocNumber. Dates and numbers are passed in every mode.
        Dim SearchDocs_ As SearchDocs = SearchDocs.All
        If chkFilter_FDateOrDocNo.Checked = True Then
            If optDocNo.Checked = True Then
                SearchDocs_ = SearchDocs.ByDocNumber
            ElseIf optFDate.Checked = True Then
                SearchDocs_ = SearchDocs.ByDate
            End If
        End If
        dt_ = objReport.GardeshExpenseCenterInOneAccountTree(UcFarsiDate1.Value, UcFarsiDate2.Value, DocNo_1, DocNo_2, SearchDocs_ _
                                                    , AC_ucAccLastLevelSearch1.FullRowCode, WhereCondition_)

        GridEX1.DataSource = dt_
        ' Refreshed after each bind so the toolbar's report and chart tables match what the grid
        ' shows.
        SetFastReportDataTable()
    End Sub

    Private Sub Set_current_RowID()
    End Sub

    Private Sub SetFastReportDataTable()
        ' Captions are set on a copy, so the grid's table keeps its own captions. Each of the
        ' eight named columns must exist: Item returns Nothing for a missing name and setting
        ' Caption would then throw.
        Dim dt As DataTable = dt_.Copy
        With dt.Columns
            .Item("AC_AccountTree_ID_C").Caption = "کد حساب"
            .Item("AC_AccountTree_ID_N").Caption = "نام حساب"
            .Item("AC_ExpenseCenter_ID_C").Caption = "کد مرکز هزینه"
            .Item("AC_ExpenseCenter_ID_N").Caption = "نام مرکز هزینه"
            .Item("SumBed").Caption = "گردش بدهکار"
            .Item("SumBes").Caption = "گردش بستانکار"
            .Item("MonBed").Caption = "مانده بدهکار"
            .Item("MonBes").Caption = "مانده بستانکار"
        End With


        UcGridToolBar1.DataTableFastReport = dt
        UcGridToolBar1.DataTableChart = dt
        UcGridToolBar1.DataTableFastReportParams = ReportParameters()


    End Sub

    Private Function ReportParameters() As DataTable

        Dim dtFastReportParams As New DataTable

        Try

            With dtFastReportParams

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
                .Columns("AccountParent_C").Caption = "کد حساب"
                .Columns("AccountParent_N").Caption = "نام حساب"

                ' Adds one row and leaves the unused range as empty strings; a date filter fills
                ' FDate_1/2 and leaves DocNo_1/2 empty. With the box checked but neither option
                ' selected, no row is added.
                If chkFilter_FDateOrDocNo.Checked = True Then
                    If optFDate.Checked = True Then
                        .Rows.Add(UcFarsiDate1.Value, UcFarsiDate2.Value, "", "", AC_ucAccLastLevelSearch1.FullRowCode, AC_ucAccLastLevelSearch1.FullRowName)
                    ElseIf optDocNo.Checked = True Then
                        .Rows.Add("", "", txtDocNo1.Text, txtDocNo2.Text, AC_ucAccLastLevelSearch1.FullRowCode, AC_ucAccLastLevelSearch1.FullRowName)
                    End If
                Else
                    .Rows.Add("", "", "", "", AC_ucAccLastLevelSearch1.FullRowCode, AC_ucAccLastLevelSearch1.FullRowName)
                End If

            End With

        Catch ex As Exception

        End Try

        Return dtFastReportParams

    End Function

    Private Sub LoadSettings()
        Try
            ' Styling errors are ignored, so the form still opens with the grid's default look.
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
