Option Strict On
Imports DevComponents.DotNetBar
Imports Janus.Windows.GridEX
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common.Enums

''' <summary>
''' Holds the chosen account, the filter mode and the last loaded table. Every path that refreshes
''' the grid goes through Fill_Grid: the search button and the two helper controls' Action_Completed
''' events.
''' </summary>
Public Class AC_FrmReportDaftarHesab

    ''' <summary>
    ''' Holds the RowID of the row that was current before the last refill, or -1 when there was
    ''' none. Set_current_RowID saves it before Fill_Grid replaces the grid's data source.
    ''' </summary>
    Dim current_RowID As Long = -1
    ''' <summary>
    ''' Holds the last table returned by DaftarHesab. It is bound to the grid, and
    ''' SetFastReportDataTable copies it to build the report and chart tables.
    ''' </summary>
    Dim dt_ As New DataTable

    ''' <summary>
    ''' A value of -1 means no account is chosen. The account dialog sets it and the remove button
    ''' resets it. It is public, so a caller can preset it before the form is shown.
    ''' </summary>
    Public AC_AccountTree_ID_ As Long = -1
    ''' <summary>
    ''' FarsiDate_1 and FarsiDate_2 are pushed into the two date pickers only once, in
    ''' FormLoadEvents. Both default to the same library value, so changes made after load have no
    ''' effect.
    ''' </summary>
    Public FarsiDate_1 As String = WelmeviaLibrary.FarsiDate.strFarsiDate
    Public FarsiDate_2 As String = WelmeviaLibrary.FarsiDate.strFarsiDate
    ''' <summary>
    ''' Decides whether the first Fill_Grid at load uses "and (1=1)" or "and (0=1)" as its where
    ''' condition.
    ''' </summary>
    Public IsLoadData_On_FormLoad_ As Boolean = False
    Private IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' Holds an SQL fragment passed to both report queries. FormLoadEvents always overwrites it, so
    ''' a value set through WhereCondition before the form loads is replaced.
    ''' </summary>
    Private WhereCondition_ As String

    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property

    Private Sub ThisForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' The designer sets KeyPreview to True, so Escape closes the form even while a child control
    ''' has focus.
    ''' </summary>
    Private Sub ThisForm_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Checking RowCount first keeps MoveFirst and MoveLast from running on an empty grid.
    ''' </summary>
    Private Sub GridEX1_KeyDown(sender As Object, e As KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub

    Private Sub GridEX1_RowDoubleClick(sender As Object, e As RowActionEventArgs) Handles GridEX1.RowDoubleClick

    End Sub

    Private Sub GridEX1_ColumnButtonClick(sender As Object, e As ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick

    End Sub

    ''' <summary>
    ''' One handler serves both mode radios and the filter checkbox. It first disables every filter
    ''' input, then re-enables only the group for the checked mode. When the filter checkbox is
    ''' cleared, everything stays disabled and focus is left where it was.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(sender As Object, e As EventArgs) Handles optFDate.CheckedChanged, optDocNo.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged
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

        If Me.optFDate.Checked And Me.chkFilter_FDateOrDocNo.Checked Then
            Me.UcFarsiDate1.Enabled = True
            Me.UcFarsiDate2.Enabled = True
            Me.lblFDate1.Enabled = True
            Me.lblFDate2.Enabled = True
            Me.AC_ucFarsiDateAccounting1.Enabled = True
            Me.UcFarsiDate1.Focus()
        ElseIf Me.optDocNo.Checked And Me.chkFilter_FDateOrDocNo.Checked Then
            Me.txtDocNo1.Enabled = True
            Me.txtDocNo2.Enabled = True
            Me.lblDocNo1.Enabled = True
            Me.lblDocNo2.Enabled = True
            Me.AC_ucDocNumberAccounting1.Enabled = True
            Me.txtDocNo1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' The helper is linked in the designer to txtDocNo1 and txtDocNo2, and its Action_Completed
    ''' event refreshes the grid right away.
    ''' </summary>
    Private Sub AC_ucDocNumberAccounting1_Action_Completed() Handles AC_ucDocNumberAccounting1.Action_Completed
        Fill_Grid()
    End Sub

    ''' <summary>
    ''' The helper is linked in the designer to UcFarsiDate1 and UcFarsiDate2, and its event
    ''' refreshes the grid in the same way.
    ''' </summary>
    Private Sub AC_ucFarsiDateAccounting1_Action_Completed() Handles AC_ucFarsiDateAccounting1.Action_Completed
        Fill_Grid()
    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        Fill_Grid()
    End Sub

    ''' <summary>
    ''' Setting OnlyShowLastNodes to False lets the user pick non-leaf accounts as well. The fields
    ''' are updated only when IsSelected is True, and the grid is not refilled until a search or a
    ''' helper event runs.
    ''' </summary>
    Private Sub btnSelect_Account_Click(sender As Object, e As EventArgs) Handles btnSelect_Account.Click
        Try
            Using CFrm_AC_Account As New AC_FrmReturnAccountLastLevel
            With CFrm_AC_Account
                .OnlyShowLastNodes = False
                .ShowDialog()
                If .IsSelected = True Then
                    Me.AC_AccountTree_ID_ = .AC_AccountTree_ID
                    Me.txtAC_AccountTree_ID_C.Text = .FullRowCode
                    Me.txtAC_AccountTree_ID_N.Text = .FullRowName
                End If
            End With
            End Using
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Setting the ID back to -1 matches the field's initial "no account" value.
    ''' </summary>
    Private Sub btnRemove_Account_Click(sender As Object, e As EventArgs) Handles btnRemove_Account.Click
        Me.AC_AccountTree_ID_ = -1
        Me.txtAC_AccountTree_ID_C.Text = ""
        Me.txtAC_AccountTree_ID_N.Text = ""
    End Sub

#Region "user defined functions"

    ''' <summary>
    ''' The order of steps matters. The where condition is gated for the first Fill_Grid and then
    ''' reset to "and (1=1)", so later searches return rows. For example, when
    ''' IsLoadData_On_FormLoad_ is False, the load-time fill appends "and (0=1)" and shows no rows.
    ''' The toolbar is loaded only after that first fill has given it report tables.
    ''' </summary>
    Private Sub FormLoadEvents()
        If Me.IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized

        With UcGridToolBar1
            ' UniqName joins the form name with the current user's RowID, while UniqNameReport
            ' uses the form name alone.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With

        If Me.IsLoadData_On_FormLoad_ Then
            Me.WhereCondition_ = "and (1=1)"
        Else
            Me.WhereCondition_ = "and (0=1)"
        End If

        Me.UcFarsiDate1.Value = FarsiDate_1
        Me.UcFarsiDate2.Value = FarsiDate_2

        Fill_Grid()

        Me.WhereCondition_ = "and (1=1)"
        Me.UcGridToolBar1.UserControl_Load()
        Me.SetUserAccess()

        LoadSettings()
    End Sub

    ''' <summary>
    ''' The steps run in this order: save the selection, work out the search mode, fetch the
    ''' previous balance, load the entries, rebind, rebuild the report tables, then reposition the
    ''' current row.
    ''' </summary>
    Public Sub Fill_Grid()

        Set_current_RowID()

        Dim BL_AC_Reports As New Accounting.AC_Reports()
        ' -1 is passed as the default, so an empty or non-numeric box sends -1 to the reports
        ' layer.
        Dim DocNo_Start As Int64 = CLng(GetNumericValue(Me.txtDocNo1.Text, -1))
        Dim DocNo_End As Int64 = CLng(GetNumericValue(Me.txtDocNo2.Text, -1))
        ' SearchBy stays None_Date_DocNumber when the filter is off, or when neither radio is
        ' checked.
        Dim SearchBy As SearchDocs = SearchDocs.None_Date_DocNumber
        If Me.chkFilter_FDateOrDocNo.Checked Then
            If Me.optDocNo.Checked Then
                SearchBy = SearchDocs.DocNumber
            ElseIf Me.optFDate.Checked Then
                SearchBy = SearchDocs.Date
            End If
        End If

        ' The previous balance is queried only while the filter is on, and otherwise stays 0,
        ' which shows as no balance. Only the start date and start number are sent, because the
        ' balance is the one before the range begins.
        Dim Mondeh_Prev_Date As Decimal = 0

        If Me.chkFilter_FDateOrDocNo.Checked Then
            Mondeh_Prev_Date = BL_AC_Reports.MonbedDaftarHesab(Me.AC_AccountTree_ID_, Me.UcFarsiDate1.Value, DocNo_Start, SearchBy, Me.WhereCondition_)
        End If

        ' A positive sign means debit and a negative sign means credit. For example, -1500000
        ' gives the credit label, and txtMondeh shows "1,500,000" because of Math.Abs and the
        ' "#,##0" format. The last ElseIf is always true whenever it is reached.
        If Mondeh_Prev_Date > 0 Then
            Me.lblMondehType.Text = "بدهکار"
        ElseIf Mondeh_Prev_Date < 0 Then
            Me.lblMondehType.Text = "بستانکار"
        ElseIf Mondeh_Prev_Date = 0 Then
            Me.lblMondehType.Text = "بدون مانده"
        End If
        Me.txtMondeh.Text = Math.Abs(Mondeh_Prev_Date).ToString("#,##0")

        ' DaftarHesab receives the computed previous balance together with both the date range and
        ' the number range. SearchBy decides which range applies.
        dt_ = BL_AC_Reports.DaftarHesab(Me.AC_AccountTree_ID_, _
                                        Mondeh_Prev_Date, _
                                        Me.UcFarsiDate1.Value, _
                                        Me.UcFarsiDate2.Value, _
                                        DocNo_Start, _
                                        DocNo_End, _
                                        SearchBy, _
                                        Me.WhereCondition_)

        GridEX1.DataSource = dt_
        SetFastReportDataTable()
        ' Find looks up the saved RowID in the RowID column. MoveLast runs only when it is not
        ' found and there are rows, so the current row then ends up on the last row.
        If Not GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, current_RowID, -1, 1) Then
            If Me.GridEX1.RowCount > 0 Then Me.GridEX1.MoveLast()
        End If
    End Sub

    ''' <summary>
    ''' A null CurrentRow or a negative RowIndex leaves current_RowID at -1, so RowID is read only
    ''' from a real data row.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = CLng(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
    End Sub

    ''' <summary>
    ''' The table is copied so that removing ID columns and setting captions do not change the table
    ''' bound to the grid. The report and the chart share this one copy. Every column named here
    ''' must exist in dt_, or Remove or Item fails.
    ''' </summary>
    Private Sub SetFastReportDataTable()
        Dim dt As DataTable = dt_.Copy
        With dt.Columns
            .Remove("RowID")
            .Remove("AC_AccountTree_ID")
            .Remove("AC_AccountTree_ID_RowLevel")
            .Item("BedTot").Caption = "بدهکار"
            .Item("BesTot").Caption = "بستانکار"
            .Item("Mondeh").Caption = "مانده"
            .Item("MondehType").Caption = "نوع مانده"
            .Item("FDate").Caption = "تاریخ"
            .Item("DocNo").Caption = "شماره سند"
            .Item("AC_DocH_RowDesc").Caption = "شرح سند"
            .Item("RowDesc").Caption = "شرح آرتیکل"
            .Item("FullRowCode").Caption = "کد حساب"
            .Item("FullRowName").Caption = "نام حساب"
        End With
        Me.UcGridToolBar1.DataTableFastReport = dt
        Me.UcGridToolBar1.DataTableChart = dt
        Me.UcGridToolBar1.DataTableFastReportParams = Me.ReportParameters()
    End Sub

    ''' <summary>
    ''' Builds a single-row table of the filter values for the report. The range that is not in use
    ''' is sent as empty strings, and the account code and name are always filled. If the filter is
    ''' on but neither radio is checked, no row is added.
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
                .Columns.Item("FDate_1").Caption = "از تاریخ"
                .Columns.Item("FDate_2").Caption = "تا تاریخ"
                .Columns.Item("DocNo_1").Caption = "از شماره"
                .Columns.Item("DocNo_2").Caption = "تا شماره"
                .Columns.Item("AccountParent_C").Caption = "کد حساب"
                .Columns.Item("AccountParent_N").Caption = "نام حساب"

                If Me.chkFilter_FDateOrDocNo.Checked Then
                    If Me.optFDate.Checked Then
                        .Rows.Add(Me.UcFarsiDate1.Value, _
                                  Me.UcFarsiDate2.Value, _
                                  "", _
                                  "", _
                                  Me.txtAC_AccountTree_ID_C.Text, _
                                  Me.txtAC_AccountTree_ID_N.Text)
                    ElseIf Me.optDocNo.Checked Then
                        .Rows.Add("", _
                                  "", _
                                  Me.txtDocNo1.Text, _
                                  Me.txtDocNo2.Text, _
                                  Me.txtAC_AccountTree_ID_C.Text, _
                                  Me.txtAC_AccountTree_ID_N.Text)
                    End If
                Else
                    .Rows.Add("", _
                              "", _
                              "", _
                              "", _
                              Me.txtAC_AccountTree_ID_C.Text, _
                              Me.txtAC_AccountTree_ID_N.Text)
                End If

            End With
        Catch ex As Exception

        End Try
        Return dt

    End Function

    ''' <summary>
    ''' Runs after the first Fill_Grid, so the shared grid style is applied on top of the bound
    ''' data. Any failure is ignored.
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

    Public Sub ApplyLanguage()

    End Sub

#End Region

End Class
