' Shows, for one float account, each expense center's debit and credit movement and balance,
' filtered by a Farsi date range or a document number range plus a free where clause. Fill_Grid
' reads the filter controls and gets a DataTable from
' AC_Reports.GardeshExpenseCentersInOneAccountFloat. It binds that table to the grid and gives a
' captioned copy and a one-row parameter table to the grid toolbar for printing and charting.
' Callers set FarsiDate_1/2, AC_AccountFloat_ID_, IsLoadData_On_FormLoad_ and IsShowMaximized
' before Show, because FormLoadEvents reads them once at load. The journal button opens
' AC_FrmReportDaftarRozname with the same filters, narrowed to the selected row's codes.
Imports ERP_Common
Public Class AC_FrmReportGardeshExpenseCentersInOneAccountFloat
    Dim current_RowID As Long = -1
    ''' <summary>
    ''' Holds the latest query result; Fill_Grid replaces it and SetFastReportDataTable copies it,
    ''' so the grid and the toolbar's report tables come from the same query.
    ''' </summary>
    Dim dt_ As New DataTable

    ''' <summary>
    ''' Both date bounds start as the current Farsi date string taken when the form object is
    ''' created; FormLoadEvents copies them into UcFarsiDate1/2, so changing them after load has no
    ''' effect.
    ''' </summary>
    Public FarsiDate_1 As String = WelmeviaLibrary.FarsiDate.strFarsiDate
    Public FarsiDate_2 As String = WelmeviaLibrary.FarsiDate.strFarsiDate

    ''' <summary>
    ''' When False, the first Fill_Grid at load runs with "and (0=1)", which matches no rows, so the
    ''' form opens with an empty grid.
    ''' </summary>
    Public IsLoadData_On_FormLoad_ As Boolean = False
    ''' <summary>
    ''' Preselects the float account in ucfAC_AccountFloat at load; the value is assigned to the
    ''' lookup's ID as it is, -1 included.
    ''' </summary>
    Public AC_AccountFloat_ID_ As Long = -1


    Dim IsShowMaximized_ As Boolean = True
    Public Property IsShowMaximized() As Boolean
        Get
            Return Me.IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            Me.IsShowMaximized_ = value
        End Set
    End Property
    ''' <summary>
    ''' Appended after the report's own conditions, so it must begin with "and"; the where-builder
    ''' searches replace it with their clause.
    ''' </summary>
    Dim WhereCondition_ As String
    Public Property WhereCondition() As String
        Get
            Return Me.WhereCondition_
        End Get
        Set(ByVal value As String)
            Me.WhereCondition_ = value
        End Set
    End Property

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' The first Escape hides the popup where builder if it is showing; only an Escape with it
    ''' hidden closes the form.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible = True Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Home and End move to the first and last row only when the grid has rows.
    ''' </summary>
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If Me.GridEX1.RowCount > 0 Then Me.GridEX1.MoveFirst()
            Case Keys.End
                If Me.GridEX1.RowCount > 0 Then Me.GridEX1.MoveLast()


        End Select
    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick

    End Sub

#Region "WhereBuilder Control"
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        Me.ucWhere2.Visible = Not Me.ucWhere2.Visible
    End Sub
    ''' <summary>
    ''' Both where builders store the clause and rerun Fill_Grid; ucWhere2 also hides itself after
    ''' searching.
    ''' </summary>
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        Me.WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        Me.WhereCondition_ = WhereClasue
        Fill_Grid()
        Me.ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        Me.ucWhere2.Visible = False
    End Sub
#End Region

    ''' <summary>
    ''' The three guards exit when the grid is empty or no data row is current, so the cell reads
    ''' below always have a row.
    ''' </summary>
    Private Sub btnShowDaftarRozname_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowDaftarRozname.Click
        Dim AC_ExpenseCenter_ID_C As String
        Dim AC_AccountFloat_ID_C As String
        Dim ChildForm As AC_FrmReportDaftarRozname

        If Me.GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(Me.GridEX1.CurrentRow) Then Exit Sub
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' Missing cell values become empty strings, which are passed to the child form as its
        ' filters unchanged.
        AC_ExpenseCenter_ID_C = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Me.GridEX1.CurrentRow.Cells("AC_ExpenseCenter_ID_C").Value, "")
        AC_AccountFloat_ID_C = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Me.GridEX1.CurrentRow.Cells("AC_AccountFloat_ID_C").Value, "")

        ChildForm = New AC_FrmReportDaftarRozname()
        With ChildForm
            .FarsiDate_1 = Me.UcFarsiDate1.Value
            .FarsiDate_2 = Me.UcFarsiDate2.Value
            .txtDocNo1.Text = Me.txtDocNo1.Text
            .txtDocNo2.Text = Me.txtDocNo2.Text
            .chkFilter_FDateOrDocNo.Checked = Me.chkFilter_FDateOrDocNo.Checked
            .optFDate.Checked = Me.optFDate.Checked
            .optDocNo.Checked = Me.optDocNo.Checked
            .AC_ExpenseCenter_ID_C_Filter_ = AC_ExpenseCenter_ID_C
            .AC_AccountFloat_ID_C_Filter_ = AC_AccountFloat_ID_C
            ' These flags are set before Show, so the child opens non-maximized and loads its data
            ' during its own load; clearing ChildForm afterwards drops only the local reference,
            ' and the shown form stays open.
            .IsShowMaximized = False
            .IsLoadData_On_FormLoad_ = True
            .Show()
            .Focus()
        End With
        ChildForm = Nothing
    End Sub

    ''' <summary>
    ''' One handler serves both options and the checkbox. It disables every date and document number
    ''' input, then enables one group only when the checkbox is ticked. With the checkbox clear,
    ''' both groups stay disabled, matching the Both search mode in Fill_Grid.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optFDate.CheckedChanged, optDocNo.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged
        Me.UcFarsiDate1.Enabled = False
        Me.UcFarsiDate2.Enabled = False
        Me.txtDocNo1.Enabled = False
        Me.txtDocNo2.Enabled = False
        Me.lblDocNo1.Enabled = False
        Me.lblDocNo2.Enabled = False
        Me.lblFDate1.Enabled = False
        Me.lblFDate2.Enabled = False

        Me.AC_ucFarsiDateAccounting1.Enabled = False
        Me.AC_ucDocNumberAccounting1.Enabled = False

        If Me.optFDate.Checked = True And Me.chkFilter_FDateOrDocNo.Checked = True Then
            Me.UcFarsiDate1.Enabled = True
            Me.UcFarsiDate2.Enabled = True
            Me.lblFDate1.Enabled = True
            Me.lblFDate2.Enabled = True
            Me.AC_ucFarsiDateAccounting1.Enabled = True
            Me.UcFarsiDate1.Focus()

        ElseIf Me.optDocNo.Checked = True And Me.chkFilter_FDateOrDocNo.Checked = True Then
            Me.txtDocNo1.Enabled = True
            Me.txtDocNo2.Enabled = True
            Me.lblDocNo1.Enabled = True
            Me.lblDocNo2.Enabled = True
            Me.AC_ucDocNumberAccounting1.Enabled = True
            Me.txtDocNo1.Focus()
        End If

    End Sub

    ''' <summary>
    ''' When either accounting helper control finishes its action, the grid is refreshed with the
    ''' current filter values.
    ''' </summary>
    Private Sub AC_ucDocNumberAccounting1_Action_Completed() Handles AC_ucDocNumberAccounting1.Action_Completed
        Me.Fill_Grid()
    End Sub

    Private Sub AC_ucFarsiDateAccounting1_Action_Completed() Handles AC_ucFarsiDateAccounting1.Action_Completed
        Me.Fill_Grid()
    End Sub
#Region "Form Methods"
    Private Sub FormLoadEvents()
        ' Order matters here: the first Fill_Grid uses the load-time condition, then the condition
        ' is reset to "and (1=1)". That way later refreshes return data even if the initial load
        ' was suppressed.
        If Me.IsShowMaximized_ = True Then Me.WindowState = FormWindowState.Maximized

        With Me.UcGridToolBar1
            ' Appending the current user's RowID to the form name, such as the form name plus
            ' "42", keys the toolbar's saved state per user.
            .UniqName = Me.Name + PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With

        With Me.ucfAC_AccountFloat
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim strWhere As String = ""
            ' Restricts the float account lookup to rows of the current company.
            strWhere = strWhere & "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = strWhere

            .ID = AC_AccountFloat_ID_
        End With

        If Me.IsLoadData_On_FormLoad_ = True Then
            Me.WhereCondition_ = "and (1=1)"
        Else
            Me.WhereCondition_ = "and (0=1)"
        End If

        Me.UcFarsiDate1.Value = Me.FarsiDate_1
        Me.UcFarsiDate2.Value = Me.FarsiDate_2
        Fill_Grid()

        Me.WhereCondition_ = "and (1=1)"
        Me.ucWhere1.UserControl_Load()
        Me.ucWhere2.UserControl_Load()
        Me.UcGridToolBar1.UserControl_Load()
        SetUserAccess()
        LoadSettings()
    End Sub

    Public Sub Fill_Grid()
        Dim _Obj As New ERP_DatabaseLayer.Accounting.AC_Reports
        Dim DocNo_1, DocNo_2 As Long
        Dim strSearchDocs As ERP_Common.Enums.SearchDocs

        ' Empty or non-numeric document number text becomes -1.
        DocNo_1 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.txtDocNo1.Text, -1D)
        DocNo_2 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.txtDocNo2.Text, -1D)

        ' Stays Both when the checkbox is clear, and also when it is ticked but neither option is
        ' checked.
        strSearchDocs = ERP_Common.Enums.SearchDocs.Both
        If Me.chkFilter_FDateOrDocNo.Checked = True Then
            If Me.optDocNo.Checked = True Then
                strSearchDocs = ERP_Common.Enums.SearchDocs.ByDocNo

            ElseIf Me.optFDate.Checked = True Then
                strSearchDocs = ERP_Common.Enums.SearchDocs.ByFDate
            End If
        End If

        ' The lookup's ReturnCode supplies the float account filter; the result replaces dt_ and
        ' becomes the grid's data source.
        dt_ = _Obj.GardeshExpenseCentersInOneAccountFloat(Me.UcFarsiDate1.Value, Me.UcFarsiDate2.Value, DocNo_1, DocNo_2, strSearchDocs, Me.ucfAC_AccountFloat.ReturnCode, Me.WhereCondition_)
        Me.GridEX1.DataSource = dt_
        SetFastReportDataTable()
    End Sub
    Private Sub Set_current_RowID()

    End Sub
    Private Sub SetFastReportDataTable()
        ' Captions are set on a copy so the table bound to the grid keeps its own columns; the
        ' query result must contain every column named below.
        Dim dt As System.Data.DataTable = dt_.Copy
        With dt.Columns
            .Item("AC_AccountFloat_ID_C").Caption = "کد حساب شناور"
            .Item("AC_AccountFloat_ID_N").Caption = "نام حساب شناور"


            .Item("AC_ExpenseCenter_ID_C").Caption = "کد مرکز هزینه"
            .Item("AC_ExpenseCenter_ID_N").Caption = "نام مرکز هزینه"

            .Item("SumBed").Caption = "گردش بدهکار"
            .Item("SumBes").Caption = "گردش بستانکار"
            .Item("MonBed").Caption = "مانده بدهکار"
            .Item("MonBes").Caption = "مانده بستانکار"

        End With

        Me.UcGridToolBar1.DataTableFastReport = dt
        Me.UcGridToolBar1.DataTableChart = dt
        ' The parameter table is rebuilt on every refresh, so printed filter values follow the
        ' last query.
        Me.UcGridToolBar1.DataTableFastReportParams = ReportParameters()

    End Sub
    ''' <summary>
    ''' Builds a one-row table of the filter values for the report header. Filter fields that are
    ''' not in use are empty strings. For example, a date filter leaves both DocNo columns as "". If
    ''' the checkbox is ticked but no option is checked, no row is added.
    ''' </summary>
    Private Function ReportParameters() As System.Data.DataTable
        Dim dt As New System.Data.DataTable()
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
                .Columns("AccountParent_C").Caption = "کد حساب شناور"
                .Columns("AccountParent_N").Caption = "نام حساب شناور"

                If Me.chkFilter_FDateOrDocNo.Checked = True Then
                    If Me.optFDate.Checked = True Then
                        .Rows.Add(Me.UcFarsiDate1.Value, Me.UcFarsiDate2.Value, "", "", Me.ucfAC_AccountFloat.ReturnCode, Me.ucfAC_AccountFloat.ReturnDesc)
                    ElseIf Me.optDocNo.Checked = True Then
                        .Rows.Add("", "", Me.txtDocNo1.Text, Me.txtDocNo2.Text, Me.ucfAC_AccountFloat.ReturnCode, Me.ucfAC_AccountFloat.ReturnDesc)
                    End If
                Else
                    .Rows.Add("", "", "", "", Me.ucfAC_AccountFloat.ReturnCode, Me.ucfAC_AccountFloat.ReturnDesc)
                End If
            End With
        Catch ex As Exception
        End Try

        Return (dt)
    End Function
    ''' <summary>
    ''' Applies the shared grid style to GridEX1 after the grid is first filled at load.
    ''' </summary>
    Private Sub LoadSettings()
        Try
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
