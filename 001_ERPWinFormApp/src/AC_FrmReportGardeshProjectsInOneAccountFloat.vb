' Shows a report grid for a single float account chosen in a picker. Rows come from
' AC_Reports.GardeshProjectsInOneAccountFloat, filtered by a Farsi date range or a document-number
' range plus a SQL where fragment. On load, FormLoadEvents sets up the controls, runs a first
' Fill_Grid that returns either all rows or none, then resets the fragment to match all. After
' that, the search panels and the two accounting helper controls refill the grid. Each fill also
' gives the toolbar a captioned copy of the data and a one-row parameter table. A button opens
' AC_FrmReportDaftarRozname filtered to the selected row.
Imports System.Data.SqlClient
Imports MelriRia
Imports ERP_Common
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports ERP_DatabaseLayer.Accounting


Public Class AC_FrmReportGardeshProjectsInOneAccountFloat
    Private current_RowID As Int64 = -1
    ''' <summary>
    ''' Holds the last result of Fill_Grid and is the grid's data source; SetFastReportDataTable
    ''' works on a copy of it.
    ''' </summary>
    Private dt_ As New DataTable
    ''' <summary>
    ''' The caller sets these two dates before Show; FormLoadEvents copies them into UcFarsiDate1/2
    ''' once, so changing them after load has no effect.
    ''' </summary>
    Public FarsiDate_1 As String = FarsiDate.strFarsiDate
    Public FarsiDate_2 As String = FarsiDate.strFarsiDate
    ''' <summary>
    ''' When False, the first Fill_Grid runs with "and (0=1)", so the grid opens empty until the
    ''' user searches.
    ''' </summary>
    Public IsLoadData_On_FormLoad_ As Boolean = False
    ''' <summary>
    ''' Applied to the float account picker in FormLoadEvents, so it must be set before the form
    ''' loads.
    ''' </summary>
    Public AC_AccountFloat_ID_ As Long = -1


    Private IsShowMaximized_ As Boolean = True
    Public Property IsShowMaximized() As Boolean
        Get
            Return (IsShowMaximized_)
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property

    ''' <summary>
    ''' SQL fragment passed to the report query; every value assigned in this form begins with
    ''' "and".
    ''' </summary>
    Private WhereCondition_ As String
    Public Property WhereCondition() As String
        Get
            Return (WhereCondition_)
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property


    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        SaveSettings()

    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Escape first hides the floating search panel if it is open; only a second Escape closes the
    ''' form.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Escape
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
        End Select
    End Sub


    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Home
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveFirst()
                End If
            Case Windows.Forms.Keys.End
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveLast()
                End If
        End Select

    End Sub
    Private Sub GridEX1_RowDoubleClick(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
    End Sub

    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not (ucWhere2.Visible)
    End Sub

    ''' <summary>
    ''' Both search panels replace the stored fragment rather than adding to it, then refill the
    ''' grid.
    ''' </summary>
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        Me.WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub

    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        Me.WhereCondition_ = WhereClasue
        Fill_Grid()
        ucWhere2.Visible = False
    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub


    ''' <summary>
    ''' Exits quietly when there is no valid current row. Cell values are read as strings, with ""
    ''' when a value is null.
    ''' </summary>
    Private Sub btnShowDaftarRozname_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowDaftarRozname.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim AC_Project_ID_C_Filter_ As String = GetStringValue(GridEX1.CurrentRow.Cells("AC_Project_ID_C").Value, "")

        Dim AC_AccountFloat_ID_C_Filter_ As String = GetStringValue(GridEX1.CurrentRow.Cells("AC_AccountFloat_ID_C").Value, "")
        Dim frm_ As New AC_FrmReportDaftarRozname


        ' Hands over the current date and number filters as they appear on screen, not
        ' FarsiDate_1/2. The child form opens in a normal window and loads its data at once.
        With frm_
            .FarsiDate_1 = UcFarsiDate1.Value
            .FarsiDate_2 = UcFarsiDate2.Value
            .txtDocNo1.Text = txtDocNo1.Text
            .txtDocNo2.Text = txtDocNo2.Text
            .chkFilter_FDateOrDocNo.Checked = chkFilter_FDateOrDocNo.Checked
            .optFDate.Checked = optFDate.Checked
            .optDocNo.Checked = optDocNo.Checked
            .AC_Project_ID_C_Filter_ = AC_Project_ID_C_Filter_
            .AC_AccountFloat_ID_C_Filter_ = AC_AccountFloat_ID_C_Filter_
            .IsShowMaximized = False
            .IsLoadData_On_FormLoad_ = True
            .Show()
            .Focus()
        End With
    End Sub


    ''' <summary>
    ''' One handler for the check box and both option buttons. It disables both filter groups, then
    ''' enables only the group whose option is checked while the check box is on, so an unchecked
    ''' box leaves both disabled.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optFDate.CheckedChanged _
    , optDocNo.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged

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
    ''' The accounting helper controls signal completion, and the grid is refilled with the current
    ''' filter state.
    ''' </summary>
    Private Sub AC_ucDocNumberAccounting1_Action_Completed() Handles AC_ucDocNumberAccounting1.Action_Completed
        Fill_Grid()
    End Sub

    Private Sub AC_ucFarsiDateAccounting1_Action_Completed() Handles AC_ucFarsiDateAccounting1.Action_Completed
        Fill_Grid()
    End Sub
    Private Sub FormLoadEvents()
        If Me.IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized

        With UcGridToolBar1
            ' The toolbar key combines the form name with the current user's RowID, while the
            ' report name uses the form name alone.
            .UniqName = (Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString)
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With

        With ucfAC_AccountFloat
            .ConnectionString = PublicVariables.CnString
            Dim wh As String = ""
            ' Limits the picker to rows of the current company.
            wh &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = wh
            .ID = AC_AccountFloat_ID_
        End With

        ' Chooses between loading everything and loading nothing on the first fill.
        If Me.IsLoadData_On_FormLoad_ Then
            Me.WhereCondition_ = "and (1=1)"
        Else
            Me.WhereCondition_ = "and (0=1)"
        End If
        UcFarsiDate1.Value = Me.FarsiDate_1
        UcFarsiDate2.Value = Me.FarsiDate_2

        Fill_Grid()

        ' Reset after the first fill so that refreshes from the accounting controls return all
        ' rows, even when the form opened empty.
        Me.WhereCondition_ = "and (1=1)"
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        SetUserAccess()
        LoadSettings()
    End Sub

    ''' <summary>
    ''' Builds the filter arguments from the controls, queries the report, binds the result and
    ''' rebuilds the toolbar's report tables. TypeSel stays None when the check box is off, or when
    ''' neither option is checked. In that case dates and numbers are still passed, but TypeSel
    ''' marks neither one as active.
    ''' </summary>
    Public Sub Fill_Grid()
        Dim AC_reports As New AC_Reports
        ' An empty or non-numeric box is passed as -1. Convert.ToInt64 on a decimal rounds to the
        ' nearest even integer, so "12.5" becomes 12 and "13.5" becomes 14.
        Dim DocNo_1 As Int64 = System.Convert.ToInt64(GetNumericValue(txtDocNo1.Text, -1D))
        Dim DocNo_2 As Int64 = System.Convert.ToInt64(GetNumericValue(txtDocNo2.Text, -1D))
        Dim TypeSel As Enums.SearchDocs = Enums.SearchDocs.None
        If chkFilter_FDateOrDocNo.Checked Then
            If optDocNo.Checked Then
                TypeSel = Enums.SearchDocs.DocNo
            ElseIf optFDate.Checked Then
                TypeSel = Enums.SearchDocs.FDate
            End If
        End If
        dt_ = AC_reports.GardeshProjectsInOneAccountFloat(UcFarsiDate1.Value, UcFarsiDate2.Value, _
                                             DocNo_1, DocNo_2, TypeSel, _
                                             ucfAC_AccountFloat.ReturnCode, Me.WhereCondition_)

        GridEX1.DataSource = dt_
        SetFastReportDataTable()
    End Sub

    Private Sub Set_current_RowID()

    End Sub
    Private Sub SetFastReportDataTable()
        ' Copied so the captions never change the grid's table; the same copy feeds both the
        ' report and the chart. Every column named below must be in the query result, or the
        ' lookup gives Nothing and setting Caption throws.
        Dim DT1 As DataTable = dt_.Copy()
        With DT1.Columns
            .Item("AC_AccountFloat_ID_C").Caption = "کد حساب شناور"
            .Item("AC_AccountFloat_ID_N").Caption = "نام حساب شناور"
            .Item("AC_Project_ID_C").Caption = "کد پروژه"
            .Item("AC_Project_ID_N").Caption = "نام پروژه"
            .Item("SumBed").Caption = "گردش بدهکار"
            .Item("SumBes").Caption = "گردش بستانکار"
            .Item("MonBed").Caption = "مانده بدهکار"
            .Item("MonBes").Caption = "مانده بستانکار"

        End With
        UcGridToolBar1.DataTableFastReport = DT1
        UcGridToolBar1.DataTableChart = DT1


        UcGridToolBar1.DataTableFastReportParams = ReportParameters()

    End Sub
    ''' <summary>
    ''' Builds a one-row table describing the active filter for the report header. Only the fields
    ''' of the chosen filter are filled and the rest are "". The float account code and description
    ''' are always included. If the check box is on but no option is checked, no row is added.
    ''' </summary>
    Private Function ReportParameters() As DataTable
        Dim DT As New DataTable
        Try

            With DT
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
                .Columns("AccountParent_C").Caption = "کد حساب شناور"
                .Columns("AccountParent_N").Caption = "نام حساب شناور"

                If chkFilter_FDateOrDocNo.Checked Then
                    If optFDate.Checked Then
                        .Rows.Add(New Object() _
                        {UcFarsiDate1.Value, UcFarsiDate2.Value, _
                        "", "", _
                        ucfAC_AccountFloat.ReturnCode, ucfAC_AccountFloat.ReturnDesc})
                    ElseIf optDocNo.Checked Then
                        .Rows.Add(New Object() _
                            {"", "", _
                            txtDocNo1.Text, txtDocNo2.Text, _
                            ucfAC_AccountFloat.ReturnCode, ucfAC_AccountFloat.ReturnDesc})
                    End If
                Else
                    .Rows.Add(New Object() {"", "", "", "", _
                                    ucfAC_AccountFloat.ReturnCode, ucfAC_AccountFloat.ReturnDesc})

                End If

            End With
        Catch ex As Exception

        End Try
        Return (DT)
    End Function

    ''' <summary>
    ''' Applies the shared grid style; it runs last in FormLoadEvents, after the grid has been
    ''' bound.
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
