' Shows debit/credit sums and balances per account for one floating account, optionally limited by
' a Farsi date range or a document number range. On load the form sets up the toolbar and the
' account picker and runs Fill_Grid once, with a condition that matches either every row or none,
' depending on IsLoadData_On_FormLoad_. Fill_Grid is the one data path: it reads the filter
' controls, calls AC_Reports.GardeshAccountsInOneAccountFloat, binds the result to GridEX1, and
' gives UcGridToolBar1 a captioned copy and a one-row parameter table. The current row can be
' opened in AC_FrmReportDaftarRozname with the same filters.
Imports ERP_Common
Imports ERP_DatabaseLayer.Accounting
Imports WelmeviaLibrary.WelmeviaValidation

Public Class AC_FrmReportGardeshAccountsInOneAccountFloat

#Region " DATA Loading "
    Private current_RowID As Long = -1
    ''' <summary>
    ''' Holds the last result of Fill_Grid; SetFastReportDataTable works on a copy of it.
    ''' </summary>
    Private dt_ As New DataTable
    ''' <summary>
    ''' Both dates default to the current Farsi date string. FormLoadEvents copies them into
    ''' UcFarsiDate1/2, so a caller must set them before the form loads.
    ''' </summary>
    Public FarsiDate_1 As String = WelmeviaLibrary.FarsiDate.strFarsiDate
    Public FarsiDate_2 As String = WelmeviaLibrary.FarsiDate.strFarsiDate
    ''' <summary>
    ''' When False, the first Fill_Grid runs with "and (0=1)", so the grid opens empty until the
    ''' user searches.
    ''' </summary>
    Public IsLoadData_On_FormLoad_ As Boolean = False
    ''' <summary>
    ''' Preselects the floating account in ucfAC_AccountFloat at load; -1 leaves the picker unset.
    ''' </summary>
    Public AC_AccountFloat_ID_ As Long = -1

#End Region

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
    ''' A SQL fragment that starts with "and", passed unchanged to GardeshAccountsInOneAccountFloat;
    ''' the ucWhere controls replace it on each search.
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


    '-----------------------------------------------------------------------------------------------------
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Runs SaveSettings on close, whichever way the form was closed.
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Escape first hides an open ucWhere2 panel, so closing the form then takes a second press.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Close()
                End If


        End Select
    End Sub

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
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub
    ''' <summary>
    ''' Same as ucWhere1, except that this panel hides itself once the grid has been refilled.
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
    ''' Exits unless a current row with a non-negative index exists. Null codes become "" through
    ''' GetStringValue, and the journal form opens non-maximized and loads its data at once with
    ''' these filters.
    ''' </summary>
    Private Sub btnShowDaftarRozname_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowDaftarRozname.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        Dim AC_AccountTree_ID_C As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("AC_AccountTree_ID_C").Value, "")
        Dim AC_AccountFloat_ID_C As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("AC_AccountFloat_ID_C").Value, "")

        Dim Frm As New AC_FrmReportDaftarRozname
        With Frm
            .FarsiDate_1 = UcFarsiDate1.Value
            .FarsiDate_2 = UcFarsiDate2.Value
            .txtDocNo1.Text = txtDocNo1.Text
            .txtDocNo2.Text = txtDocNo2.Text
            .chkFilter_FDateOrDocNo.Checked = chkFilter_FDateOrDocNo.Checked
            .optFDate.Checked = optFDate.Checked
            .optDocNo.Checked = optDocNo.Checked

            .AC_AccountTree_ID_C_Filter_ = AC_AccountTree_ID_C
            .AC_AccountFloat_ID_C_Filter_ = AC_AccountFloat_ID_C

            .IsShowMaximized = False
            .IsLoadData_On_FormLoad_ = True
            .Show()
            .Focus()
        End With


    End Sub

    ''' <summary>
    ''' Shared by the checkbox and both option buttons. Everything is disabled first, and then only
    ''' the controls for the chosen mode are re-enabled. With the checkbox cleared, both the date
    ''' and the number inputs stay disabled.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optDocNo.CheckedChanged, optFDate.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged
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
    ''' The accounting helper controls only signal completion; the grid is refreshed here with the
    ''' current filter values.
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
            ' Adding the user RowID makes the toolbar's stored state per user and per form, while
            ' the report name stays shared.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With

        With ucfAC_AccountFloat
            .ConnectionString = PublicVariables.CnString
            Dim str As String = ""
            ' Limits the picker to floating accounts of the current company.
            str &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = str

            .ID = AC_AccountFloat_ID_

        End With

        If IsLoadData_On_FormLoad_ Then
            WhereCondition_ = "and (1=1)"
        Else
            WhereCondition_ = "and (0=1)"
        End If

        UcFarsiDate1.Value = FarsiDate_1
        UcFarsiDate2.Value = FarsiDate_2

        Fill_Grid()

        ' Reset after the first fill, so later refreshes from the date or number controls match
        ' all rows instead of keeping the empty start condition.
        WhereCondition_ = "and (1=1)"
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        SetUserAccess()
        LoadSettings()
    End Sub

    Public Sub Fill_Grid()
        Dim dbTree As New AC_Reports

        ' Non-numeric or empty text gives -1 rather than failing.
        Dim DocNo1 As Long = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1))
        Dim DocNo2 As Long = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1))
        ' The mode stays All unless the checkbox is set. For example, checkbox set with optDocNo
        ' chosen gives Doc_Segment; checkbox set with neither option chosen stays All.
        Dim SearchDocs_ As Enums.SearchDocs = Enums.SearchDocs.All

        If chkFilter_FDateOrDocNo.Checked Then
            If optDocNo.Checked Then
                SearchDocs_ = Enums.SearchDocs.Doc_Segment

            ElseIf optFDate.Checked Then
                SearchDocs_ = Enums.SearchDocs.FDate_segment

            End If
        End If


        ' Both ranges are always passed, together with the mode, the picker's code and the current
        ' where fragment.
        dt_ = dbTree.GardeshAccountsInOneAccountFloat(UcFarsiDate1.Value, UcFarsiDate2.Value,
                                                      DocNo1, DocNo2, SearchDocs_, ucfAC_AccountFloat.ReturnCode, WhereCondition_)

        GridEX1.DataSource = dt_

        ' Must follow the binding so the toolbar gets the new result and not the previous one.
        SetFastReportDataTable()
    End Sub

    Private Sub Set_current_RowID()

    End Sub

    Private Sub SetFastReportDataTable()

        ' Captions are set on a copy, leaving dt_, which stays bound to the grid, untouched. The
        ' result must contain all eight named columns, or Item returns Nothing and setting Caption
        ' throws.
        Dim dt As DataTable = dt_.Copy

        With dt.Columns
            .Item("AC_AccountFloat_ID_C").Caption = "کد حساب شناور"
            .Item("AC_AccountFloat_ID_N").Caption = "نام حساب شناور"

            .Item("AC_AccountTree_ID_C").Caption = "کد حساب"
            .Item("AC_AccountTree_ID_N").Caption = "نام حساب"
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
    ''' Builds a one-row table of the active filters for the printed report. Only the active range
    ''' is filled and the other is left blank. If the checkbox is set but neither option is, no row
    ''' is added. Exceptions are swallowed, so the table may come back partly built.
    ''' </summary>
    Private Function ReportParameters() As DataTable

        Dim dt As New DataTable
        Try
            With dt
                .Columns.Add("FDate_1") : .Columns.Add("FDate_2")
                .Columns.Add("DocNo_1") : .Columns.Add("DocNo_2")
                .Columns.Add("AccountParent_C") : .Columns.Add("AccountParent_N")

                .Columns("FDate_1").Caption = "از تاریخ" : .Columns("FDate_2").Caption = "تا تاریخ"
                .Columns("DocNo_1").Caption = "از شماره" : .Columns("DocNo_2").Caption = "تا شماره"
                .Columns("AccountParent_C").Caption = "کد حساب شناور"
                .Columns("AccountParent_N").Caption = "نام حساب شناور"

                If chkFilter_FDateOrDocNo.Checked Then
                    If optFDate.Checked Then
                        .Rows.Add(UcFarsiDate1.Value, UcFarsiDate2.Value, _
                                  "", "", ucfAC_AccountFloat.ReturnCode, ucfAC_AccountFloat.ReturnDesc)

                    ElseIf optDocNo.Checked Then
                        .Rows.Add("", "", _
                                  txtDocNo1.Text, txtDocNo2.Text, ucfAC_AccountFloat.ReturnCode, ucfAC_AccountFloat.ReturnDesc)
                    End If
                Else
                    .Rows.Add("", "", _
                              "", "", ucfAC_AccountFloat.ReturnCode, ucfAC_AccountFloat.ReturnDesc)
                End If

            End With

        Catch ex As Exception

        End Try
        Return dt
    End Function

    ''' <summary>
    ''' Errors while styling the grid are ignored, so a styling failure never blocks the form from
    ''' loading.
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
