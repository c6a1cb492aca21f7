' Shows a report grid of pre-invoice detail rows from PR_Reports.PR_BeforeInvoiceD, filtered by a
' date range or a document number range, good category, one good and its technical number, vendor,
' supplier, and a free where condition from the ucWhere panels. Picker buttons store the chosen
' IDs in fields, and remove buttons reset them to -1, which means no filter. Fill_Grid is the one
' query path: it remembers the current row, queries, binds the grid, hands a captioned copy and a
' one-row filter description to the toolbar for reports and charts, then moves back to the
' remembered row. Double click or F3 opens the parent header form in view mode.
#Region "Imports"
Imports System.Data.SqlClient
Imports ERP_Common
Imports ERP_DatabaseLayer
Imports WelmeviaLibrary.WelmeviaValidation
Imports Janus.Windows.GridEX
#End Region
Public Class PR_FrmReportBeforeInvoiceD

#Region "Properties"
    ''' <summary>
    ''' RowID of the row that was current before a refill, or -1 for none; Set_current_RowID
    ''' captures it and the end of Fill_Grid searches for it again.
    ''' </summary>
    Dim current_RowID As Int64 = -1
    ''' <summary>
    ''' Last result bound to GridEX1; SetFastReportDataTable works on a copy of it, so removing
    ''' columns there does not touch the grid.
    ''' </summary>
    Dim dt_ As New DataTable
    ''' <summary>
    ''' Selected good, or -1 for no good filter; it goes to the report query and into the technical
    ''' number lookup's where clause.
    ''' </summary>
    Dim CM_Good_ID_ As Int64 = -1
    ''' <summary>
    ''' Vendor person-type row chosen in the picker, or -1 for no vendor filter.
    ''' </summary>
    Dim GN_Person_GN_Fix_PersonType_ID_Vendor_ As Int64 = -1
    ''' <summary>
    ''' Supplier person-type row chosen in the picker, or -1 for no supplier filter.
    ''' </summary>
    Dim GN_Person_GN_Fix_PersonType_ID_Supplier_ As Int64 = -1

    ''' <summary>
    ''' Read only in FormLoadEvents, so it has an effect only if it is set before the form loads.
    ''' </summary>
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal Value As Boolean)
            IsShowMaximized_ = Value
        End Set
    End Property
    Dim IsShowMaximized_ As Boolean = True

    ''' <summary>
    ''' Extra condition passed as the last argument of the report query; the most recent ucWhere
    ''' search replaces it, and load sets it to "and (0=1)".
    ''' </summary>
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal Value As String)
            WhereCondition_ = Value
        End Set
    End Property
    Dim WhereCondition_ As String
#End Region

#Region "Handles"
    Private Sub ThisForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Escape first hides an open search panel and closes the form only when the panel is already
    ''' hidden; F2 and Insert are caught but do nothing; F3 opens the view only while the toolbar
    ''' shows its View button.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Keys.F2, Keys.Insert
            Case Keys.F3
                If UcGridToolBar1.btnView_Visible Then UcGridToolBar1_View_Click()
        End Select
    End Sub
    ''' <summary>
    ''' Home and End jump to the first or last row only when the grid has rows.
    ''' </summary>
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub

    ''' <summary>
    ''' Double click follows the same path as the toolbar View button.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_View_Click()
    End Sub

    Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
        ShowViewForm()
    End Sub

    ''' <summary>
    ''' Toggles the floating search panel; BringToFront keeps it above the grid when it reappears.
    ''' </summary>
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub

    ''' <summary>
    ''' ucWhere1 stays visible after a search, unlike ucWhere2, which hides itself.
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
    ''' One handler for the checkbox and both options: it disables every date and number input, then
    ''' enables one pair only when the checkbox is on. With the checkbox off, both pairs stay
    ''' disabled, which matches Fill_Grid searching with SearchDocs.Both.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFilter_FDateOrDocNo.CheckedChanged, _
                                                                                                             optDocNo.CheckedChanged, _
                                                                                                             optFDate.CheckedChanged
        UcFarsiDate1.Enabled = False
        UcFarsiDate2.Enabled = False
        txtDocNo1.Enabled = False
        txtDocNo2.Enabled = False
        lblDocNo1.Enabled = False
        lblDocNo2.Enabled = False
        lblFDate1.Enabled = False
        lblFDate2.Enabled = False

        If optFDate.Checked And chkFilter_FDateOrDocNo.Checked Then
            UcFarsiDate1.Enabled = True
            UcFarsiDate2.Enabled = True
            lblFDate1.Enabled = True
            lblFDate2.Enabled = True
            UcFarsiDate1.Focus()
        ElseIf optDocNo.Checked And chkFilter_FDateOrDocNo.Checked Then
            txtDocNo1.Enabled = True
            txtDocNo2.Enabled = True
            lblDocNo1.Enabled = True
            lblDocNo2.Enabled = True
            txtDocNo1.Focus()
        End If

    End Sub

    ''' <summary>
    ''' The dialog lists all goods; on a selection the ID is stored and the barcode, name and
    ''' technical number lookup are refreshed. An exception is swallowed, so the earlier selection
    ''' stays.
    ''' </summary>
    Private Sub btnSelect_CM_Good_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_CM_Good.Click
        Try
            Using frm As New CM_FrmReturnGood
            With frm
                .FilterGoods_ = CommodityManagement.CM_Good.FilterGoods.All
                .ShowDialog()
                If .IsSelected Then
                    CM_Good_ID_ = .ReturnRowID()
                    ShowSelectedGood_Info()
                End If
            End With
            End Using
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Clearing the good also clears the technical number choice and re-scopes its lookup, whose
    ''' clause then reads CM_Good_ID = -1.
    ''' </summary>
    Private Sub btnRemove_CM_Good_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_CM_Good.Click
        CM_Good_ID_ = -1
        txtBarcode.Text = ""
        txtCM_Good_ID_N.Text = ""

        ucfCM_GoodTechnicalNoH.ID = -1
        Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
    End Sub

    ''' <summary>
    ''' The dialog is limited to the Vendor person type; the returned ID drives two lookups, one for
    ''' the row code and one for the person name shown in the text boxes.
    ''' </summary>
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Vendor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Click
        Try
            Using frm As New GN_FrmReturnPerson_PersonType
            With frm
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Vendor
                .ShowDialog()
                If .IsSelected Then
                    GN_Person_GN_Fix_PersonType_ID_Vendor_ = .ReturnRowID()
                    Dim GN_Person_GN_Fix_PersonType_ As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = GN_Person_GN_Fix_PersonType_.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Vendor_)
                    txtGN_Person_ID_N_Vendor.Text = GN_Person_GN_Fix_PersonType_.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Vendor_)
                End If
            End With
            End Using
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Resetting to -1 removes the vendor filter from the next Fill_Grid.
    ''' </summary>
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Vendor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Click
        GN_Person_GN_Fix_PersonType_ID_Vendor_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = ""
        txtGN_Person_ID_N_Vendor.Text = ""
    End Sub

    ''' <summary>
    ''' Same flow as the vendor picker, but limited to the Supplier person type and stored in the
    ''' supplier field and boxes.
    ''' </summary>
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Supplier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Click
        Try
            Using frm As New GN_FrmReturnPerson_PersonType
            With frm
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Supplier
                .ShowDialog()
                If .IsSelected Then
                    GN_Person_GN_Fix_PersonType_ID_Supplier_ = .ReturnRowID()
                    Dim GN_Person_GN_Fix_PersonType_ As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text = GN_Person_GN_Fix_PersonType_.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Supplier_)
                    txtGN_Person_ID_N_Supplier.Text = GN_Person_GN_Fix_PersonType_.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Supplier_)
                End If
            End With
            End Using
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Resetting to -1 removes the supplier filter from the next Fill_Grid.
    ''' </summary>
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Supplier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Supplier.Click
        GN_Person_GN_Fix_PersonType_ID_Supplier_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text = ""
        txtGN_Person_ID_N_Supplier.Text = ""
    End Sub

#End Region

#Region "Form Functions"
    ''' <summary>
    ''' The lookup controls get their connection and where clauses before Fill_Grid, because
    ''' Fill_Grid reads their selected IDs.
    ''' </summary>
    Private Sub FormLoadEvents()
        If IsShowMaximized_ = True Then
            WindowState = FormWindowState.Maximized
        End If

        Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        Set_ucf_Properties_ucfCM_GoodCategory()
        With Me.UcGridToolBar1
            ' The user's RowID is appended so each user gets a separate name; for example, user 7
            ' gives "PR_FrmReportBeforeInvoiceD7".
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString()
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With
        ' 0=1 is never true, so the first Fill_Grid matches no rows until the user runs a search.
        WhereCondition_ = "and (0=1)"
        ' Both ends are today's Farsi date, so the default date range covers one day.
        UcFarsiDate1.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        UcFarsiDate2.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        Fill_Grid()
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        SetUserAccess()
        LoadSettings()
    End Sub

    ''' <summary>
    ''' Limits technical numbers to the current company and the selected good; company 3 and good 15
    ''' give "(GN_Company_ID = 3) AND (CM_Good_ID = 15)". It has to run again after every change to
    ''' CM_Good_ID_, which the select and remove paths both do.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        With ucfCM_GoodTechnicalNoH
            .ConnectionString = PublicVariables.CnString
            Dim WhereClause_str As String = ""
            WhereClause_str = WhereClause_str & "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString() & ") " & vbCrLf
            WhereClause_str = WhereClause_str & "AND (CM_Good_ID = " & CM_Good_ID_ & ") " & vbCrLf
            .WhereClause = WhereClause_str
        End With
    End Sub
    ''' <summary>
    ''' Categories are limited only by the current company.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfCM_GoodCategory()
        With ucfCM_GoodCategory
            .ConnectionString = PublicVariables.CnString
            Dim WhereClause_str As String = ""
            WhereClause_str = WhereClause_str & "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString() & ") " & vbCrLf
            .WhereClause = WhereClause_str
        End With
    End Sub

    ''' <summary>
    ''' Public, so it can be called from outside the form as well as from the search handlers and
    ''' load.
    ''' </summary>
    Public Sub Fill_Grid()
        Set_current_RowID()
        Dim PR_Reports_ As New Purchase.PR_Reports

        ' -1 is given as the fallback for box text that is not a number.
        Dim DocNo1 As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1)
        Dim DocNo2 As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1)
        ' Starts as Both; only with the checkbox on does an option narrow it, for example optDocNo
        ' gives OnlyDocNo. With the checkbox on and neither option checked, it stays Both.
        Dim SearchDocs_ As Enums.SearchDocs = Enums.SearchDocs.Both
        If chkFilter_FDateOrDocNo.Checked Then
            If optDocNo.Checked Then
                SearchDocs_ = Enums.SearchDocs.OnlyDocNo
            ElseIf optFDate.Checked Then
                SearchDocs_ = Enums.SearchDocs.OnlyFDate
            End If
        End If
        ' Arguments are positional, so their order must match the report method's parameters; the
        ' selected category and technical number IDs are converted to Long.
        dt_ = PR_Reports_.PR_BeforeInvoiceD(UcFarsiDate1.Value, UcFarsiDate2.Value, DocNo1, DocNo2, SearchDocs_, CLng(ucfCM_GoodCategory.ReturnId()), CM_Good_ID_, CLng(ucfCM_GoodTechnicalNoH.ReturnId()), GN_Person_GN_Fix_PersonType_ID_Vendor_, GN_Person_GN_Fix_PersonType_ID_Supplier_, WhereCondition_)
        GridEX1.DataSource = dt_
        SetFastReportDataTable()
        ' Looks for the row whose RowID equals the value saved before the query, so the user's
        ' place survives a refresh; with -1 saved, no real row is expected to match.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub
    ''' <summary>
    ''' Resets to -1 first, so any early exit leaves "no row" rather than a stale ID.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub
    ''' <summary>
    ''' Each named column must exist in the query result: Remove throws for a missing name, and Item
    ''' returns Nothing, so setting its Caption fails.
    ''' </summary>
    Private Sub SetFastReportDataTable()
        Dim dt As DataTable = dt_.Copy()
        With dt.Columns
            .Remove("RowID")
            ' Captions give the report and chart readable Persian headings in place of field
            ' names.
            .Item("Quantity").Caption = "مقدار"
            .Item("DiscountPercent").Caption = "درصد تخفیف"
            .Item("DiscountTot").Caption = "مبلغ تخفیف"
            .Item("TaxPercent").Caption = "درصد مالیات"
            .Item("TaxTot").Caption = "مبلغ مالیات"
            .Item("UnitPrice").Caption = "بهای واحد"
            .Item("TotalPrice").Caption = "جمع مبلغ"
            .Item("PayableTot").Caption = "مبلغ قابل پرداخت"
            .Item("RowDesc").Caption = "شرح آیتم"
            .Item("Barcode").Caption = "بارکد کالا"
            .Item("CM_Good_ID_N").Caption = "نام کالا"
            .Item("CM_MeasureUnit_ID_N").Caption = "واحد"
            .Item("TechnicalNo").Caption = "شماره فنی"
            .Item("CM_GoodCategory_ID_C").Caption = "کد طبقه بندی کالا"
            .Item("CM_GoodCategory_ID_N").Caption = "نام طبقه بندی کالا"
            .Item("DocNo").Caption = "شماره"
            .Item("FDate").Caption = "تاریخ"
            .Item("Conditions").Caption = "شرایط خرید"
            .Item("BIH_RowDesc").Caption = "شرح پیش فاکتور"
            .Item("GN_Person_GN_Fix_PersonType_ID_Vendor_C").Caption = "کد فروشنده"
            .Item("GN_Person_GN_Fix_PersonType_ID_Vendor_N").Caption = "نام فروشنده"
            .Item("GN_Person_GN_Fix_PersonType_ID_Supplier_C").Caption = "کد کارپرداز"
            .Item("GN_Person_GN_Fix_PersonType_ID_Supplier_N").Caption = "نام کارپرداز"
            .Item("Count_DocD").Caption = "تعداد اجزاء"
        End With
        ' The report and the chart share the same captioned table.
        UcGridToolBar1.DataTableFastReport = dt
        UcGridToolBar1.DataTableChart = dt
        UcGridToolBar1.DataTableFastReportParams = ReportParameters()
    End Sub

    ''' <summary>
    ''' Builds a single-row table that describes the active filters for the report. Values in
    ''' Rows.Add are positional and must follow the Columns.Add order. Any exception is swallowed,
    ''' so the table may come back with columns but no row.
    ''' </summary>
    Private Function ReportParameters() As DataTable
        Dim dt As New DataTable
        Try
            With dt
                .Columns.Add("FDate_1")
                .Columns.Add("FDate_2")
                .Columns.Add("DocNo_1")
                .Columns.Add("DocNo_2")
                .Columns.Add("Barcode")
                .Columns.Add("CM_Good_ID_N")
                .Columns.Add("TechnicalNo")
                .Columns.Add("CM_GoodCategory_ID_C")
                .Columns.Add("CM_GoodCategory_ID_N")
                .Columns.Add("GN_Person_GN_Fix_PersonType_ID_Vendor_C")
                .Columns.Add("GN_Person_GN_Fix_PersonType_ID_Vendor_N")
                .Columns.Add("GN_Person_GN_Fix_PersonType_ID_Supplier_C")
                .Columns.Add("GN_Person_GN_Fix_PersonType_ID_Supplier_N")
                .Columns.Item("FDate_1").Caption = "از تاریخ"
                .Columns.Item("FDate_2").Caption = "تا تاریخ"
                .Columns.Item("DocNo_1").Caption = "از شماره"
                .Columns.Item("DocNo_2").Caption = "تا شماره"
                .Columns.Item("Barcode").Caption = "بارکد کالا"
                .Columns.Item("CM_Good_ID_N").Caption = "نام کالا"
                .Columns.Item("TechnicalNo").Caption = "شماره فنی"
                .Columns.Item("CM_GoodCategory_ID_C").Caption = "کد طبقه بندی کالا"
                .Columns.Item("CM_GoodCategory_ID_N").Caption = "نام طبقه بندی کالا"
                .Columns.Item("GN_Person_GN_Fix_PersonType_ID_Vendor_C").Caption = "کد فروشنده"
                .Columns.Item("GN_Person_GN_Fix_PersonType_ID_Vendor_N").Caption = "نام فروشنده"
                .Columns.Item("GN_Person_GN_Fix_PersonType_ID_Supplier_C").Caption = "کد کارپرداز"
                .Columns.Item("GN_Person_GN_Fix_PersonType_ID_Supplier_N").Caption = "نام کارپرداز"
                ' Date fields are filled only in date mode and number fields only in number mode;
                ' with the checkbox on and neither option checked, no row is added.
                If chkFilter_FDateOrDocNo.Checked Then
                    If optFDate.Checked Then
                        .Rows.Add(UcFarsiDate1.Value, _
                                  UcFarsiDate2.Value, _
                                  "", _
                                  "", _
                                  txtBarcode.Text, _
                                  txtCM_Good_ID_N.Text, _
                                  ucfCM_GoodTechnicalNoH.ReturnDesc(), _
                                  ucfCM_GoodCategory.ReturnCode(), _
                                  ucfCM_GoodCategory.ReturnDesc(), _
                                  txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text, _
                                  txtGN_Person_ID_N_Vendor.Text, _
                                  txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text, _
                                  txtGN_Person_ID_N_Supplier.Text)
                    ElseIf optDocNo.Checked Then
                        .Rows.Add("", _
                                  "", _
                                  txtDocNo1.Text, _
                                  txtDocNo2.Text, _
                                  txtBarcode.Text, _
                                  txtCM_Good_ID_N.Text, _
                                  ucfCM_GoodTechnicalNoH.ReturnDesc(), _
                                  ucfCM_GoodCategory.ReturnCode(), _
                                  ucfCM_GoodCategory.ReturnDesc(), _
                                  txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text, _
                                  txtGN_Person_ID_N_Vendor.Text, _
                                  txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text, _
                                  txtGN_Person_ID_N_Supplier.Text)
                    End If
                Else
                    ' With the checkbox off, both range pairs are blank, which matches searching
                    ' with SearchDocs.Both.
                    .Rows.Add("", _
                              "", _
                              "", _
                              "", _
                              txtBarcode.Text, _
                              txtCM_Good_ID_N.Text, _
                              ucfCM_GoodTechnicalNoH.ReturnDesc(), _
                              ucfCM_GoodCategory.ReturnCode(), _
                              ucfCM_GoodCategory.ReturnDesc(), _
                              txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text, _
                              txtGN_Person_ID_N_Vendor.Text, _
                              txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text, _
                              txtGN_Person_ID_N_Supplier.Text)
                End If

            End With
        Catch ex As Exception
        End Try
        Return dt
    End Function
    ''' <summary>
    ''' Each grid row is a detail line, so the header ID is looked up from the detail RowID before
    ''' opening the header form. The form opens modeless in View mode, with this form passed as
    ''' CalledForm_.
    ''' </summary>
    Private Sub ShowViewForm()
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim BeforeInvoiceD_RowID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        Dim PR_BeforeInvoiceD As New Purchase.PR_BeforeInvoiceD
        Dim BeforeInvoiceH_RowID As Int64 = PR_BeforeInvoiceD.Get_PR_BeforeInvoiceH_ID(BeforeInvoiceD_RowID)

        Dim frm As New PR_FrmNewBeforeInvoiceH
        With frm
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.View
            .RowID_ = BeforeInvoiceH_RowID
            .Show()
        End With

    End Sub

    ''' <summary>
    ''' Fills the barcode box for the current CM_Good_ID_; a failing lookup leaves the old text.
    ''' </summary>
    Private Sub ShowBarcode()
        Try
            Dim CM_GoodCodes_ As New CommodityManagement.CM_GoodCodes()
            txtBarcode.Text = CM_GoodCodes_.Get_Barcode(CM_Good_ID_)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Clears the technical number first, because a choice made for the previous good no longer
    ''' applies, then re-scopes the lookup to the new good. The name comes from the RowName column;
    ''' if no row is found, the old name text stays.
    ''' </summary>
    Private Sub ShowSelectedGood_Info()
        Try
            ucfCM_GoodTechnicalNoH.ID = -1
            Set_ucf_Properties_ucfCM_GoodTechnicalNoH()

            ShowBarcode()
            Dim CM_Good_ As New CommodityManagement.CM_Good()
            Dim dt As DataTable = CM_Good_.Select_By_RowID(CM_Good_ID_)
            If dt.Rows.Count > 0 Then
                txtCM_Good_ID_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("RowName"), "")
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Applies the shared grid styling from ClsGeneral after the grid is first filled in
    ''' FormLoadEvents.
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
#End Region
End Class
