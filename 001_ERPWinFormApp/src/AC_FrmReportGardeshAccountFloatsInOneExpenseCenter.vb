' Shows a grid that, for one selected expense center, lists rows carrying float-account and
' expense-center codes and names with SumBed, SumBes, MonBed and MonBes columns, optionally
' limited by a date or document-number range. On load the form applies its public fields and runs
' Fill_Grid once. Afterwards the search panels, the date or number helper controls and the filter
' options re-run Fill_Grid. Each fill replaces dt_ and passes a captioned copy and a parameter row
' to the grid toolbar for reports and charts. Double-clicking the button opens a detail form
' pre-filtered on the current row.
Imports ERP_DatabaseLayer.Accounting
Imports ERP_Common.Enums
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Public Class AC_FrmReportGardeshAccountFloatsInOneExpenseCenter

#Region "Delegates"

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Escape closes the floating ucWhere2 panel first if it is open, so a second Escape is needed
    ''' to close the form.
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

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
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

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
    End Sub

    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
    End Sub

    Private WhereCondition_ As String

    ''' <summary>
    ''' The where clause from either search control is kept in WhereCondition_ and sent by every
    ''' later Fill_Grid, including fills started by the date or number controls.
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
    ''' Returns quietly when there is no usable current row. Otherwise it copies this form's date,
    ''' number and option state into a new AC_FrmReportDaftarRozname, together with the row's two
    ''' codes ("" when the cell is empty). IsLoadData_On_FormLoad_ is set to True so that form fills
    ''' itself on load.
    ''' </summary>
    Private Sub btnShowDaftarRozname_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowDaftarRozname.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If (GridEX1.CurrentRow.RowIndex < 0) Then Exit Sub

        Dim AC_AccountFloat_ID_C As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("AC_AccountFloat_ID_C").Value, "")
        Dim AC_ExpenseCenter_ID_C As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("AC_ExpenseCenter_ID_C").Value, "")

        With New AC_FrmReportDaftarRozname
            .FarsiDate_1 = UcFarsiDate1.Value
            .FarsiDate_2 = UcFarsiDate2.Value
            .txtDocNo1.Text = txtDocNo1.Text
            .txtDocNo2.Text = txtDocNo2.Text

            .chkFilter_FDateOrDocNo.Checked = chkFilter_FDateOrDocNo.Checked
            .optFDate.Checked = optFDate.Checked
            .optDocNo.Checked = optDocNo.Checked

            .AC_AccountFloat_ID_C_Filter_ = AC_AccountFloat_ID_C
            .AC_ExpenseCenter_ID_C_Filter_ = AC_ExpenseCenter_ID_C

            .IsShowMaximized = False
            .IsLoadData_On_FormLoad_ = True
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Moves focus on to the next control once an expense center is picked; any SendKeys failure is
    ''' ignored.
    ''' </summary>
    Private Sub AC_ucExpenseCenterLastLevelSearch1_SelectedExpenseCenter_Changed() Handles AC_ucExpenseCenterLastLevelSearch1.SelectedExpenseCenter_Changed
        Try
            SendKeys.Send("{TAB}")
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shared by the checkbox and both options. Every range control is disabled first, then only
    ''' the group for the checked option is re-enabled, and only while the checkbox is ticked. For
    ''' example, ticking the checkbox with optDocNo selected enables the number boxes and focuses
    ''' txtDocNo1, while the date boxes stay disabled.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFilter_FDateOrDocNo.CheckedChanged, optDocNo.CheckedChanged, optFDate.CheckedChanged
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

    Private Sub AC_ucDocNumberAccounting1_Action_Completed() Handles AC_ucDocNumberAccounting1.Action_Completed
        Fill_Grid()
    End Sub

    Private Sub AC_ucFarsiDateAccounting1_Action_Completed() Handles AC_ucFarsiDateAccounting1.Action_Completed
        Fill_Grid()
    End Sub

#End Region

#Region "Constants"

#End Region

#Region "Variables"
    Private current_RowID As Int64 = -1
    Private dt_ As New DataTable

    ''' <summary>
    ''' Initial values for the two date boxes, copied into them in FormLoadEvents, so callers must
    ''' set them before the form loads.
    ''' </summary>
    Public FarsiDate_1 As String = FarsiDate.strFarsiDate
    Public FarsiDate_2 As String = FarsiDate.strFarsiDate

    ''' <summary>
    ''' Chosen by the caller before Show; decides whether the first fill in FormLoadEvents returns
    ''' data or an empty result.
    ''' </summary>
    Public IsLoadData_On_FormLoad_ As Boolean = False
    Public AC_ExpenseCenter_ID_ As Int64 = -1


    ''' <summary>
    ''' Read only in FormLoadEvents, so changing it after the form has loaded has no effect.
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
    ''' Any value set before load is overwritten by FormLoadEvents, which always assigns
    ''' WhereCondition_ itself.
    ''' </summary>
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property
#End Region

#Region "Constructors"
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
#End Region

#Region "Functions And Subs"

#Region "Form"
    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized
        With UcGridToolBar1
            ' The toolbar name combines the form name with the current user's RowID, so it differs
            ' per user, while UniqNameReport is the same for every user.
            .UniqName = Me.Name & CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = CnString
        End With
        With AC_ucExpenseCenterLastLevelSearch1
            .UserControl_Load()
            ' The expense center must be set before Fill_Grid, because Fill_Grid reads FullRowCode
            ' from this control.
            .ID = AC_ExpenseCenter_ID_
        End With
        If IsLoadData_On_FormLoad_ Then
            ' The fragment starts with "and" and is passed on as a condition. "(0=1)" makes the
            ' first fill return no rows unless the caller asked for data on load.
            WhereCondition_ = "and (1=1)"
        Else
            WhereCondition_ = "and (0=1)"
        End If

        UcFarsiDate1.Value = Me.FarsiDate_1
        UcFarsiDate2.Value = Me.FarsiDate_2
        Fill_Grid()

        ' Reset after the first fill so that later fills are no longer held to an empty result.
        WhereCondition_ = "and (1=1)"
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()

        UcGridToolBar1.UserControl_Load()

        SetUserAccess()
        LoadSettings()

    End Sub


    ''' <summary>
    ''' Unparsable document numbers become -1. SearchDocs stays All unless the checkbox is ticked,
    ''' in which case the checked option picks number or date search. The dates and numbers are sent
    ''' in every case, and the mode decides which of them apply.
    ''' </summary>
    Public Sub Fill_Grid()
        Dim obj As New AC_Reports
        Dim DocNo_1 As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1)
        Dim DocNo_2 As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1)
        Dim SearchDocs As ERP_Common.Enums.SearchDocs = ERP_Common.Enums.SearchDocs.All
        If chkFilter_FDateOrDocNo.Checked Then
            If optDocNo.Checked Then
                SearchDocs = ERP_Common.Enums.SearchDocs.DocNoSearch
            ElseIf optFDate.Checked Then
                SearchDocs = ERP_Common.Enums.SearchDocs.DocDateSearch
            End If
        End If
        ' The result replaces dt_ entirely. SetFastReportDataTable then expects it to contain the
        ' eight columns it captions.
        dt_ = obj.GardeshAccountFloatsInOneExpenseCenter(UcFarsiDate1.Value, UcFarsiDate2.Value, DocNo_1, DocNo_2, SearchDocs, AC_ucExpenseCenterLastLevelSearch1.FullRowCode, WhereCondition_)

        Me.GridEX1.DataSource = dt_
        SetFastReportDataTable()
    End Sub

    Private Sub Set_current_RowID()
    End Sub

    Private Sub SetFastReportDataTable()
        ' A copy is captioned so the display captions go to the report and chart table without
        ' changing the DataTable bound to the grid.
        Dim dt_temp As DataTable = dt_.Copy
        With dt_temp.Columns
            .Item("AC_ExpenseCenter_ID_C").Caption = "کد مرکز هزینه"
            .Item("AC_ExpenseCenter_ID_N").Caption = "نام مرکزهزینه"
            .Item("AC_AccountFloat_ID_C").Caption = "کد حساب شناور"
            .Item("AC_AccountFloat_ID_N").Caption = "نام حساب شناور"
            .Item("SumBed").Caption = "گردش بدهکار"
            .Item("SumBes").Caption = "گردش بستانکار"
            .Item("MonBed").Caption = "مانده بدهکار"
            .Item("MonBes").Caption = "مانده بستانکار"
        End With
        UcGridToolBar1.DataTableFastReport = dt_temp

        UcGridToolBar1.DataTableChart = dt_temp
        UcGridToolBar1.DataTableFastReportParams = ReportParameters()
    End Sub

    ''' <summary>
    ''' Builds a single-row table describing the current filter for the report. Columns for the
    ''' unused range are left as "". If the checkbox is ticked but neither option is checked, no row
    ''' is added. Any exception is ignored, and the table built so far is returned.
    ''' </summary>
    Private Function ReportParameters() As DataTable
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
                        .Rows.Add(UcFarsiDate1.Value, UcFarsiDate2.Value, "", "", Me.AC_ucExpenseCenterLastLevelSearch1.FullRowCode, Me.AC_ucExpenseCenterLastLevelSearch1.FullRowName)
                    ElseIf optDocNo.Checked Then
                        .Rows.Add("", "", Me.txtDocNo1.Text, Me.txtDocNo2.Text, Me.AC_ucExpenseCenterLastLevelSearch1.FullRowCode, Me.AC_ucExpenseCenterLastLevelSearch1.FullRowName)
                    End If
                Else
                    .Rows.Add("", "", "", "", Me.AC_ucExpenseCenterLastLevelSearch1.FullRowCode, Me.AC_ucExpenseCenterLastLevelSearch1.FullRowName)
                End If

            End With
        Catch ex As Exception

        End Try
        Return dt
    End Function

    Private Sub LoadSettings()

        Try
            ' Grid styling failures are ignored so that loading still completes.
            Call ClsGeneral.SetDatagridviewStyle(GridEX1)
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


#End Region
End Class
