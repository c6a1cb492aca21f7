' Runs a report on the detail lines of sales invoice returns. Filters include a date range or a
' document number range, a good, a good category, a technical number, a customer, a marketer, a
' sale center and a delivery place. Picker dialogs set the good, customer and marketer IDs held in
' fields, where -1 means not chosen; the other filters come from lookup controls. Fill_Grid
' gathers all filters plus WhereCondition_, asks SL_Reports.SL_InvoiceReturnD for a DataTable and
' binds it. It then gives the toolbar a captioned copy and a one-row table of the filters for
' reports and charts. A double-click or F3 opens the parent return invoice in view mode.
Imports System.Drawing.Imaging
Imports System.Data.SqlClient

Imports ERP_Common
Imports ERP_Common.Enums

Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaLogicLayer
Imports WelmeviaLibrary.FarsiDate
Imports WelmeviaLibrary.WelmeviaVariableType

Imports MelriRia
Imports MelriRia.Grid

Imports Microsoft.VisualBasic.FileIO.FileSystem

Public Class SL_FrmReportInvoiceReturnD

#Region "Declare"
    ''' <summary>
    ''' RowID of the row that was current before the last reload. Set_current_RowID stores it and
    ''' Fill_Grid looks it up again after rebinding; -1 means no row.
    ''' </summary>
    Private current_RowID As Long = -1
    ''' <summary>
    ''' Latest query result. It is bound to GridEX1 and copied by SetFastReportDataTable.
    ''' </summary>
    Private dt_ As New DataTable
    ''' <summary>
    ''' Selected good, or -1. It is passed to the report query and also limits the technical number
    ''' lookup through Set_ucf_Properties_ucfCM_GoodTechnicalNoH.
    ''' </summary>
    Private CM_Good_ID_ As Long = -1
    ''' <summary>
    ''' ID of the customer, or -1. It is the RowID the person-type picker returns, not a plain
    ''' person ID, and is passed to the report query as given.
    ''' </summary>
    Private GN_Person_GN_Fix_PersonType_ID_Customer_ As Long = -1
    Private GN_Person_GN_Fix_PersonType_ID_Marketer_ As Long = -1
#End Region

#Region "LoadForm Options"
    ''' <summary>
    ''' Read only in FormLoadEvents, so it must be set before the form is shown.
    ''' </summary>
    Private IsShowMaximized_ As Boolean = True
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal Value As Boolean)
            IsShowMaximized_ = Value
        End Set
    End Property
    Private WhereCondition_ As String
    ''' <summary>
    ''' Extra clause text passed as the last argument of SL_InvoiceReturnD. FormLoadEvents
    ''' overwrites it, so a value set before Load is lost; after that the ucWhere search events
    ''' replace it.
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

#Region "Form Events"
    Private Sub ThisForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Escape first hides the floating ucWhere2 panel and only closes the form when the panel is
    ''' already hidden. F3 checks btnView_Visible, so hiding the View button also turns off the
    ''' shortcut.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Keys.Insert
            Case Keys.F2
            Case Keys.F3
                If UcGridToolBar1.btnView_Visible Then UcGridToolBar1_View_Click()
        End Select
    End Sub
    ''' <summary>
    ''' The RowCount guards keep Home and End from moving in an empty grid.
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
    ''' Uses the same path as the toolbar View button, so both go through ShowViewForm's guards.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_View_Click()
    End Sub
    Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
        ShowViewForm()
    End Sub
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ' Toggles the panel; BringToFront keeps it above the grid when shown.
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub
    ''' <summary>
    ''' Both search controls write the same WhereCondition_, so the latest search from either one
    ''' replaces the other's clause before the grid reloads.
    ''' </summary>
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ' The floating panel is hidden only after the reload, so it stays on screen while
        ' Fill_Grid runs.
        ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub
    ''' <summary>
    ''' Shared by both radio buttons and the checkbox. Everything is disabled first, then only the
    ''' group picked by the radio is enabled, and only while the checkbox is ticked; unticking
    ''' leaves both groups disabled. Fill_Grid and ReportParameters use the same checkbox and radio
    ''' combination.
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
    ''' Opens the good picker with no goods filter. On a pick, it stores the ID and refreshes
    ''' barcode, name and technical number. Any exception from the dialog is caught and ignored, so
    ''' the earlier selection stays.
    ''' </summary>
    Private Sub btnSelect_CM_Good_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSelect_CM_Good.Click
        Try
            Using ShowForm As New CM_FrmReturnGood
            With ShowForm
                .FilterGoods_ = ERP_DatabaseLayer.CommodityManagement.CM_Good.FilterGoods.نمایش_همه
                .ShowDialog()
                If .IsSelected Then
                    CM_Good_ID_ = .ReturnRowID
                    ShowSelectedGood_Info()
                End If
            End With
            End Using
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Clears the good and also the technical number choice, because that lookup depends on the
    ''' good. Rebuilding its clause with -1 ties the lookup to CM_Good_ID = -1.
    ''' </summary>
    Private Sub btnRemove_CM_Good_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_CM_Good.Click
        CM_Good_ID_ = -1
        txtBarcode.Text = ""
        txtCM_Good_ID_N.Text = ""
        ucfCM_GoodTechnicalNoH.ID = -1
        Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
    End Sub

    ''' <summary>
    ''' Opens the person picker limited to the Customer person type. The returned RowID is stored,
    ''' and its row code and person name are read back through GN_Person_GN_Fix_PersonType for
    ''' display.
    ''' </summary>
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Customer_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Customer.Click
        Try
            Using ShowForm As New GN_FrmReturnPerson_PersonType
            With ShowForm
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Customer
                .ShowDialog()
                If .IsSelected Then
                    GN_Person_GN_Fix_PersonType_ID_Customer_ = .ReturnRowID
                    Dim ObjectClass As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text = ObjectClass.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Customer_)
                    txtGN_Person_ID_N_Customer.Text = ObjectClass.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Customer_)
                End If
            End With
            End Using
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Resetting to -1 removes the customer from the next Fill_Grid; the text boxes are cleared so
    ''' ReportParameters prints blanks.
    ''' </summary>
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Customer_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Customer.Click
        GN_Person_GN_Fix_PersonType_ID_Customer_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text = ""
        txtGN_Person_ID_N_Customer.Text = ""
    End Sub

    ''' <summary>
    ''' Works like the customer picker but with the Marketer person type, filling the marketer
    ''' fields instead.
    ''' </summary>
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Marketer_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Marketer.Click
        Try
            Using ShowForm As New GN_FrmReturnPerson_PersonType
            With ShowForm
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Marketer
                .ShowDialog()
                If .IsSelected Then
                    GN_Person_GN_Fix_PersonType_ID_Marketer_ = .ReturnRowID
                    Dim ObjectClass As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text = ObjectClass.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Marketer_)
                    txtGN_Person_ID_N_Marketer.Text = ObjectClass.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Marketer_)
                End If
            End With
            End Using
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Resetting to -1 removes the marketer from the next Fill_Grid and blanks its report
    ''' parameters.
    ''' </summary>
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Marketer_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Marketer.Click
        GN_Person_GN_Fix_PersonType_ID_Marketer_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text = ""
        txtGN_Person_ID_N_Marketer.Text = ""
    End Sub


#End Region

#Region "Form Methods"
    ''' <summary>
    ''' The order matters. The lookup clauses are set before the first Fill_Grid reads the lookups'
    ''' ReturnId. The toolbar keys are set before UserControl_Load. LoadSettings styles the grid
    ''' after data is bound.
    ''' </summary>
    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized
        Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        Set_ucf_Properties_ucfCM_GoodCategory()
        Set_ucf_Properties_ucfSL_SaleCenter()
        Set_ucf_Properties_ucfSL_DeliveryPlace()
        With UcGridToolBar1
            ' UniqName joins the form name and the current user's RowID, giving a per-user key;
            ' UniqNameReport uses the form name alone, giving one report key per form.
            .UniqName = Me.Name & CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = CnString
        End With
        ' The first Fill_Grid gets the always-false condition 0=1 as its extra clause, until a
        ' ucWhere search supplies another one.
        WhereCondition_ = "and (0=1)"
        ' Both ends of the date range start at the current Farsi date, so turning on the date
        ' filter first covers a single day.
        UcFarsiDate1.Value = FarsiDate.strFarsiDate
        UcFarsiDate2.Value = FarsiDate.strFarsiDate
        Fill_Grid()
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        SetUserAccess()
        LoadSettings()
    End Sub

    ''' <summary>
    ''' Limits technical numbers to the current company and the selected good. It must run again
    ''' each time CM_Good_ID_ changes, because the clause text copies the ID at call time.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        With ucfCM_GoodTechnicalNoH
            .ConnectionString = CnString
            Dim strWhere As String = ""
            strWhere += "(GN_Company_ID = " + CurrentCompanyInfo_.RowID.ToString + ") " + vbNewLine
            strWhere += "AND (CM_Good_ID = " & CM_Good_ID_ & ") " + vbNewLine
            .WhereClause = strWhere
        End With
    End Sub

    ''' <summary>
    ''' Category choices are limited to the current company only; no other filter reaches this
    ''' lookup.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfCM_GoodCategory()
        With ucfCM_GoodCategory
            .ConnectionString = CnString
            Dim strWhere As String = ""
            strWhere += "(GN_Company_ID = " + CurrentCompanyInfo_.RowID.ToString + ") " + vbNewLine
            .WhereClause = strWhere
        End With
    End Sub

    ''' <summary>
    ''' Same company-only clause as the category lookup, applied to sale centers.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfSL_SaleCenter()
        With ucfSL_SaleCenter
            .ConnectionString = CnString
            Dim strWhere As String = ""
            strWhere += "(GN_Company_ID = " + CurrentCompanyInfo_.RowID.ToString + ") " + vbNewLine
            .WhereClause = strWhere
        End With
    End Sub

    ''' <summary>
    ''' Same company-only clause, applied to delivery places.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfSL_DeliveryPlace()
        With ucfSL_DeliveryPlace
            .ConnectionString = CnString
            Dim strWhere As String = ""
            strWhere += "(GN_Company_ID = " + CurrentCompanyInfo_.RowID.ToString + ") " + vbNewLine
            .WhereClause = strWhere
        End With
    End Sub
    ''' <summary>
    ''' Refreshes the grid, the report tables and the chart table from the current filters. Any
    ''' caller must have set up the lookups first, as FormLoadEvents does.
    ''' </summary>
    Public Sub Fill_Grid()
        Set_current_RowID()
        Dim ObjectClass As New ERP_DatabaseLayer.Sale.SL_Reports
        ' GetNumericValue gets -1 as its fallback, so empty or non-numeric document number text is
        ' passed as -1.
        Dim DocNo1 As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1)
        Dim DocNo2 As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1)
        ' With the checkbox unticked the search stays AllDoc, and the dates and document numbers
        ' are ignored even though they are still passed. Example: checkbox ticked with optDocNo
        ' selected gives ByDocNoCondition.
        Dim SearchDoc As ERP_Common.Enums.SearchDocs = ERP_Common.Enums.SearchDocs.AllDoc
        If chkFilter_FDateOrDocNo.Checked Then
            If optDocNo.Checked Then
                SearchDoc = ERP_Common.Enums.SearchDocs.ByDocNoCondition
            ElseIf optFDate.Checked Then
                SearchDoc = ERP_Common.Enums.SearchDocs.ByFDateCondition
            End If
        End If
        dt_ = ObjectClass.SL_InvoiceReturnD(UcFarsiDate1.Value, UcFarsiDate2.Value, DocNo1, DocNo2, SearchDoc, ucfCM_GoodCategory.ReturnId, CM_Good_ID_, ucfCM_GoodTechnicalNoH.ReturnId, GN_Person_GN_Fix_PersonType_ID_Customer_, GN_Person_GN_Fix_PersonType_ID_Marketer_, ucfSL_SaleCenter.ReturnId, ucfSL_DeliveryPlace.ReturnId, WhereCondition_)
        GridEX1.DataSource = dt_
        SetFastReportDataTable()
        ' Brings focus back to the row that was current before the reload, when its RowID is still
        ' in the new result.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub
    ''' <summary>
    ''' Leaves current_RowID at -1 when there is no current row or the current row has a negative
    ''' RowIndex.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub
#Region "Report & FastReport"
    ''' <summary>
    ''' Works on a copy, so removing RowID and changing captions does not touch the table bound to
    ''' the grid. Each named column must exist in the query result. A missing name makes Item return
    ''' Nothing and the Caption assignment throw; Remove throws if RowID is missing. Fill_Grid does
    ''' not catch either exception.
    ''' </summary>
    Private Sub SetFastReportDataTable()
        Dim dt_fastReport As DataTable = dt_.Copy()
        With dt_fastReport.Columns
            .Remove("RowID")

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
            .Item("Conditions").Caption = "شرایط فروش"
            .Item("IRH_RowDesc").Caption = "شرح فاکتور"

            .Item("GN_Person_GN_Fix_PersonType_ID_Customer_C").Caption = "کد مشتری"
            .Item("GN_Person_GN_Fix_PersonType_ID_Customer_N").Caption = "نام مشتری"
            .Item("GN_Person_GN_Fix_PersonType_ID_Marketer_C").Caption = "کد واسطه فروش"
            .Item("GN_Person_GN_Fix_PersonType_ID_Marketer_N").Caption = "نام واسطه فروش"

            .Item("SL_SaleCenter_ID_C").Caption = "کد مرکز فروش"
            .Item("SL_SaleCenter_ID_N").Caption = "نام مرکز فروش"
            .Item("SL_DeliveryPlace_ID_N").Caption = "مکان تحویل"
            .Item("Count_DocD").Caption = "تعداد اجزاء"
        End With

        ' The same captioned copy serves both the report and the chart.
        UcGridToolBar1.DataTableFastReport = dt_fastReport
        UcGridToolBar1.DataTableChart = dt_fastReport
        UcGridToolBar1.DataTableFastReportParams = ReportParameters()
    End Sub
    ''' <summary>
    ''' Builds a one-row table that describes the filters in force, for report headers. Values in
    ''' each Rows.Add array must follow the 16 columns in the order they are added. Exceptions are
    ''' caught, so a partly built table can be returned.
    ''' </summary>
    Private Function ReportParameters() As DataTable
        Dim ReturnValue As New DataTable
        Try
            With ReturnValue
                .Columns.Add("FDate_1")
                .Columns.Add("FDate_2")
                .Columns.Add("DocNo_1")
                .Columns.Add("DocNo_2")
                .Columns.Add("Barcode")
                .Columns.Add("CM_Good_ID_N")

                .Columns.Add("TechnicalNo")
                .Columns.Add("CM_GoodCategory_ID_C")
                .Columns.Add("CM_GoodCategory_ID_N")

                .Columns.Add("GN_Person_GN_Fix_PersonType_ID_Customer_C")
                .Columns.Add("GN_Person_GN_Fix_PersonType_ID_Customer_N")

                .Columns.Add("GN_Person_GN_Fix_PersonType_ID_Marketer_C")
                .Columns.Add("GN_Person_GN_Fix_PersonType_ID_Marketer_N")

                .Columns.Add("SL_SaleCenter_ID_C")
                .Columns.Add("SL_SaleCenter_ID_N")
                .Columns.Add("SL_DeliveryPlace_ID_N")

                .Columns("FDate_1").Caption = "از تاریخ"
                .Columns("FDate_2").Caption = "تا تاریخ"
                .Columns("DocNo_1").Caption = "از شماره"
                .Columns("DocNo_2").Caption = "تا شماره"
                .Columns("Barcode").Caption = "بارکد کالا"
                .Columns("CM_Good_ID_N").Caption = "نام کالا"
                .Columns("TechnicalNo").Caption = "شماره فنی"
                .Columns("CM_GoodCategory_ID_C").Caption = "کد طبقه بندی کالا"
                .Columns("CM_GoodCategory_ID_N").Caption = "نام طبقه بندی کالا"

                .Columns("GN_Person_GN_Fix_PersonType_ID_Customer_C").Caption = "کد مشتری"
                .Columns("GN_Person_GN_Fix_PersonType_ID_Customer_N").Caption = "نام مشتری"
                .Columns("GN_Person_GN_Fix_PersonType_ID_Marketer_C").Caption = "کد واسطه فروش"
                .Columns("GN_Person_GN_Fix_PersonType_ID_Marketer_N").Caption = "نام واسطه فروش"

                .Columns("SL_SaleCenter_ID_C").Caption = "کد مرکز فروش"
                .Columns("SL_SaleCenter_ID_N").Caption = "نام مرکز فروش"
                .Columns("SL_DeliveryPlace_ID_N").Caption = "مکان تحویل"

                'SearchBy OptDate Or OptDocNo
                If chkFilter_FDateOrDocNo.Checked Then
                    If optFDate.Checked Then
                        ' Date mode: both dates are filled and the document number cells stay
                        ' blank. Example: a 01 to 30 date range gives {date1, date2, "", "",
                        ' barcode, ...}.
                        .Rows.Add(New Object() {UcFarsiDate1.Value, UcFarsiDate2.Value, "", "", txtBarcode.Text, txtCM_Good_ID_N.Text, ucfCM_GoodTechnicalNoH.ReturnDesc, ucfCM_GoodCategory.ReturnCode, ucfCM_GoodCategory.ReturnDesc, txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text, txtGN_Person_ID_N_Customer.Text, txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text, txtGN_Person_ID_N_Marketer.Text, ucfSL_SaleCenter.ReturnCode, ucfSL_SaleCenter.ReturnDesc, ucfSL_DeliveryPlace.ReturnDesc})
                    ElseIf optDocNo.Checked Then
                        ' Document number mode: raw text from the boxes is used, not the -1
                        ' fallback Fill_Grid passes for bad input.
                        .Rows.Add(New Object() {"", "", txtDocNo1.Text, txtDocNo2.Text, txtBarcode.Text, txtCM_Good_ID_N.Text, ucfCM_GoodTechnicalNoH.ReturnDesc, ucfCM_GoodCategory.ReturnCode, ucfCM_GoodCategory.ReturnDesc, txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text, txtGN_Person_ID_N_Customer.Text, txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text, txtGN_Person_ID_N_Marketer.Text, ucfSL_SaleCenter.ReturnCode, ucfSL_SaleCenter.ReturnDesc, ucfSL_DeliveryPlace.ReturnDesc})
                    End If
                Else
                    ' With no date or number filter, all four range cells are blank. The other
                    ' filters are still listed, because Fill_Grid applies them regardless.
                    .Rows.Add(New Object() {"", "", "", "", txtBarcode.Text, txtCM_Good_ID_N.Text, ucfCM_GoodTechnicalNoH.ReturnDesc, ucfCM_GoodCategory.ReturnCode, ucfCM_GoodCategory.ReturnDesc, txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text, txtGN_Person_ID_N_Customer.Text, txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text, txtGN_Person_ID_N_Marketer.Text, ucfSL_SaleCenter.ReturnCode, ucfSL_SaleCenter.ReturnDesc, ucfSL_DeliveryPlace.ReturnDesc})
                End If

            End With
        Catch ex As Exception

        End Try
        Return ReturnValue
    End Function
#End Region

#Region "View"
    ''' <summary>
    ''' The grid's RowID is a detail line ID, so it is first mapped to its header ID, and then the
    ''' return invoice form opens modeless in View mode. The guards skip an empty grid, a missing
    ''' current row and a row with a negative index.
    ''' </summary>
    Private Sub ShowViewForm()
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim SL_InvoiceReturnD_ID_ As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        Dim ObjectClass As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnD
        Dim SL_InvoiceReturnH_ID_ As Long = ObjectClass.Get_SL_InvoiceReturnH_ID(SL_InvoiceReturnD_ID_)
        Dim ShowForm As New SL_FrmNewInvoiceReturnH
        With ShowForm
            ' Passes this form as CalledForm_, so the opened form gets a reference back to this
            ' report.
            .CalledForm_ = Me
            .FormMode_ = FrmNewEditModes.View
            .RowID_ = SL_InvoiceReturnH_ID_
            .Show()
        End With
    End Sub
#End Region

#Region "ShowBarcode"
    ''' <summary>
    ''' Shows the selected good's barcode. A failed lookup is caught and leaves the box as it was.
    ''' </summary>
    Private Sub ShowBarcode()
        Try
            Dim ObjectClass As New ERP_DatabaseLayer.CommodityManagement.CM_GoodCodes
            txtBarcode.Text = ObjectClass.Get_Barcode(CM_Good_ID_)
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "ShowSelectedGood_Info"
    ''' <summary>
    ''' Resets the technical number choice, because it belonged to the previous good, then rebuilds
    ''' its clause for the new ID. It then shows the barcode and takes the name from RowName of the
    ''' first row found. When no row comes back, the name box keeps its earlier text.
    ''' </summary>
    Private Sub ShowSelectedGood_Info()
        Try
            ucfCM_GoodTechnicalNoH.ID = -1
            Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
            ShowBarcode()
            Dim ObjectClass As New ERP_DatabaseLayer.CommodityManagement.CM_Good
            Dim dt As DataTable = ObjectClass.Select_By_RowID(CM_Good_ID_)
            If dt.Rows.Count > 0 Then
                txtCM_Good_ID_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("RowName"), "")
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Settings"
    ''' <summary>
    ''' Runs last in FormLoadEvents, after the first bind, and applies the shared grid style; any
    ''' failure is caught and ignored.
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
#End Region
    Private Sub SetUserAccess()
    End Sub
#End Region

End Class
