' Lists the detail rows of one kind of sales document (each row has a DocNo, dates and a header
' behind it) and prepares the same rows for the grid toolbar's report and chart. The list comes
' from SL_Reports.SL_BeforeInvoiceD, filtered by a date or document-number range, a good, a
' technical number, a category, a customer, a marketer, a sale center, a delivery place, and a
' free-form condition from the ucWhere builders. FormLoadEvents configures the lookups and toolbar
' and does a first fill. After that, every search goes through Fill_Grid, which binds dt_ to
' GridEX1 and builds the report tables from it. The picker buttons write the module-level IDs (-1
' when cleared) that Fill_Grid reads. A double-click or F3 opens the header of the selected row in
' view mode.
Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer

Imports MelriRia
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common.PublicVariables

Public Class SL_FrmReportBeforeInvoiceD

#Region "Declare Properties"

    ''' <summary>
    ''' RowID of the grid row that was current before a refill, or -1 if there was none.
    ''' Set_current_RowID writes it and Fill_Grid reads it after rebinding to reselect the same row.
    ''' </summary>
    Private current_RowID As Long = -1

    ''' <summary>
    ''' Holds the latest query result and is bound directly to GridEX1. SetFastReportDataTable works
    ''' on a copy, so dropping RowID for the report does not affect the grid.
    ''' </summary>
    Dim dt_ As New DataTable

    ''' <summary>
    ''' Selected good, or -1 after removal. Fill_Grid passes it as a filter, and
    ''' Set_ucf_Properties_ucfCM_GoodTechnicalNoH uses it to restrict the technical-number lookup.
    ''' </summary>
    Private CM_Good_ID_ As Long = -1

    ''' <summary>
    ''' Selected customer and marketer rows, set from the picker dialogs and reset to -1 by the
    ''' remove buttons. Fill_Grid passes both unchanged to SL_BeforeInvoiceD.
    ''' </summary>
    Private GN_Person_GN_Fix_PersonType_ID_Customer_ As Long = -1
    Private GN_Person_GN_Fix_PersonType_ID_Marketer_ As Long = -1

#End Region

#Region "ThisForm Properties"

    ''' <summary>
    ''' Read only in FormLoadEvents, so it must be set before the form is shown to take effect.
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

#End Region

#Region "Report Properties"

    ''' <summary>
    ''' Extra condition text passed as the last argument of SL_BeforeInvoiceD. It is replaced, not
    ''' appended to, by each ucWhere search. Setting the property does not refill the grid.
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


#End Region

#Region "Form Events"

    Private Sub ThisForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Escape works in two steps: it hides the floating ucWhere2 panel if it is open and closes the
    ''' form only when the panel is hidden. F3 follows the toolbar's view button visibility, so it
    ''' is blocked exactly when the button is.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If

            Case Keys.Insert, Keys.F2

            Case Keys.F3
                If UcGridToolBar1.btnView_Visible = True Then
                    UcGridToolBar1_View_Click()
                End If

        End Select
    End Sub

#End Region

#Region "GridEX Events"

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown

        ' Home and End are ignored on an empty grid instead of calling MoveFirst or MoveLast with
        ' no rows.
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()

            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()

        End Select

    End Sub


    ''' <summary>
    ''' Same action as the toolbar view button and F3.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_View_Click()
    End Sub

#End Region

#Region "GridToolbar Events"

    Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
        ShowViewForm()
    End Sub

    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ' Toggles the floating search panel. BringToFront keeps it drawn above the grid when it is
        ' shown.
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub

#End Region

#Region "Where Search Builder Events"

    ''' <summary>
    ''' The embedded builder's clause replaces WhereCondition_ and triggers a refill. The
    ''' date/document and picker filters still apply because Fill_Grid reads them again.
    ''' </summary>
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub

    ''' <summary>
    ''' Same as ucWhere1, but this builder is the floating panel, so it is hidden once the search
    ''' has run.
    ''' </summary>
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ucWhere2.Visible = False
    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub

#End Region

#Region "optDocNo Events"

    ''' <summary>
    ''' Shared by both option buttons and the checkbox. Everything is disabled first, then only the
    ''' pair for the checked option is enabled, and only while the checkbox is ticked. For example,
    ''' with the checkbox cleared all eight controls stay disabled whichever option is selected.
    ''' Focus moves to the first field of the enabled pair.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDocNo.CheckedChanged, optFDate.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged
        UcFarsiDate1.Enabled = False
        UcFarsiDate2.Enabled = False
        txtDocNo1.Enabled = False
        txtDocNo2.Enabled = False
        lblDocNo1.Enabled = False
        lblDocNo2.Enabled = False
        lblFDate1.Enabled = False
        lblFDate2.Enabled = False

        If optFDate.Checked And chkFilter_FDateOrDocNo.Checked = True Then
            UcFarsiDate1.Enabled = True
            UcFarsiDate2.Enabled = True
            lblFDate1.Enabled = True
            lblFDate2.Enabled = True
            UcFarsiDate1.Focus()
        ElseIf optDocNo.Checked And chkFilter_FDateOrDocNo.Checked = True Then
            txtDocNo1.Enabled = True
            txtDocNo2.Enabled = True
            lblDocNo1.Enabled = True
            lblDocNo2.Enabled = True
            txtDocNo1.Focus()
        End If
    End Sub

#End Region

#Region "Apperiance Button Events"

#Region "Select CM_Good"

    ''' <summary>
    ''' Opens the good picker modally. The chosen ID is read inside the With block, before Using
    ''' disposes the dialog. ShowSelectedGood_Info then refreshes the barcode, the name and the
    ''' technical-number lookup. Any exception from the dialog or the lookups is caught and ignored.
    ''' </summary>
    Private Sub btnSelect_CM_Good_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_CM_Good.Click
        Try
            Using frm As New CM_FrmReturnGood
            With frm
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
    ''' Clears the good and resets the technical-number lookup. Its filter is rebuilt so it reflects
    ''' CM_Good_ID = -1 instead of the previous good.
    ''' </summary>
    Private Sub btnRemove_CM_Good_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_CM_Good.Click
        CM_Good_ID_ = -1
        txtBarcode.Text = ""
        txtCM_Good_ID_N.Text = ""
        ucfCM_GoodTechnicalNoH.ID = -1
        Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
    End Sub

#End Region

#Region "Select GN_Person_GN_Fix_PersonType - Customer"

    ''' <summary>
    ''' Opens the person picker limited to GN_Fix_PersonType.Customer. The chosen row's code and
    ''' person name are shown in the text boxes. ReportParameters reads these text boxes, not the
    ''' ID, for the printed header.
    ''' </summary>
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Customer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Customer.Click
        Try
            Using frm As New GN_FrmReturnPerson_PersonType
            With frm
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Customer
                .ShowDialog()
                If .IsSelected Then
                    GN_Person_GN_Fix_PersonType_ID_Customer_ = .ReturnRowID

                    Dim GN_Person_GN_Fix_PersonType_ As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text = GN_Person_GN_Fix_PersonType_.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Customer_)
                    txtGN_Person_ID_N_Customer.Text = GN_Person_GN_Fix_PersonType_.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Customer_)
                End If
            End With
            End Using
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Resets the customer filter to -1 and blanks the texts, so the report parameters show an
    ''' empty customer.
    ''' </summary>
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Customer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Customer.Click
        GN_Person_GN_Fix_PersonType_ID_Customer_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text = ""
        txtGN_Person_ID_N_Customer.Text = ""
    End Sub

#End Region

#Region "Select GN_Person_GN_Fix_PersonType - Marketer"

    ''' <summary>
    ''' Same flow as the customer picker, limited to GN_Fix_PersonType.Marketer, filling the
    ''' marketer text boxes.
    ''' </summary>
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Marketer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Marketer.Click
        Try
            Using frm As New GN_FrmReturnPerson_PersonType
            With frm
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Marketer
                .ShowDialog()
                If .IsSelected Then
                    GN_Person_GN_Fix_PersonType_ID_Marketer_ = .ReturnRowID

                    Dim GN_Person_GN_Fix_PersonType_ As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text = GN_Person_GN_Fix_PersonType_.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Marketer_)
                    txtGN_Person_ID_N_Marketer.Text = GN_Person_GN_Fix_PersonType_.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Marketer_)
                End If
            End With
            End Using
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Resets the marketer filter to -1 and blanks its texts.
    ''' </summary>
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Marketer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Marketer.Click
        GN_Person_GN_Fix_PersonType_ID_Marketer_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text = ""
        txtGN_Person_ID_N_Marketer.Text = ""
    End Sub

#End Region

#End Region

#Region "Functions & Subs"

    ''' <summary>
    ''' Order matters here. The lookups get their connection and filters before Fill_Grid reads
    ''' their ReturnId. The toolbar gets its names and connection before UserControl_Load.
    ''' LoadSettings styles GridEX1 after its first bind.
    ''' </summary>
    Private Sub FormLoadEvents()

        If IsShowMaximized_ = True Then
            Me.WindowState = FormWindowState.Maximized
        End If

        Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        Set_ucf_Properties_ucfCM_GoodCategory()
        Set_ucf_Properties_ucfSL_SaleCenter()
        Set_ucf_Properties_ucfSL_DeliveryPlace()

        With UcGridToolBar1
            ' The toolbar key combines the form name with the user's RowID, for example the form
            ' name followed by 7 for user 7, so each user gets a separate key. UniqNameReport uses
            ' only the form name.
            .UniqName = Me.Name & CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = CnString
        End With

        ' 0=1 is false for every row, so the load-time fill returns no rows until a ucWhere search
        ' supplies a real condition.
        WhereCondition_ = "and (0=1)"
        UcFarsiDate1.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        UcFarsiDate2.Value = WelmeviaLibrary.FarsiDate.strFarsiDate

        Fill_Grid()
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        SetUserAccess()
        LoadSettings()

    End Sub

#Region "Set Properties ucFKSelector & ucFKSelector2"

    ''' <summary>
    ''' Limits technical numbers to the current company and the current good. The IDs are
    ''' concatenated into the text: company 3 and good 42 give "(GN_Company_ID = 3)" and "AND
    ''' (CM_Good_ID = 42)" on separate lines. This must be re-run whenever CM_Good_ID_ changes, as
    ''' the select and remove paths do.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        With ucfCM_GoodTechnicalNoH
            .ConnectionString = CnString
            Dim WhereClause As String
            WhereClause = ""
            WhereClause += "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            WhereClause += "AND (CM_Good_ID = " & CM_Good_ID_ & ") " & vbCrLf
            .WhereClause = WhereClause
        End With
    End Sub

    ''' <summary>
    ''' Category lookup filtered by company only. The sale center and delivery place lookups below
    ''' build the same single condition.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfCM_GoodCategory()
        With ucfCM_GoodCategory
            .ConnectionString = CnString
            Dim WhereClause As String
            WhereClause = ""
            WhereClause += "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = WhereClause
        End With
    End Sub

    Private Sub Set_ucf_Properties_ucfSL_SaleCenter()
        With ucfSL_SaleCenter
            .ConnectionString = CnString
            Dim WhereClause As String
            WhereClause = ""
            WhereClause += "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = WhereClause
        End With
    End Sub

    Private Sub Set_ucf_Properties_ucfSL_DeliveryPlace()
        With ucfSL_DeliveryPlace
            .ConnectionString = CnString
            Dim WhereClause As String
            WhereClause = ""
            WhereClause += "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = WhereClause
        End With
    End Sub

#End Region

    ''' <summary>
    ''' Public entry point for refreshing the report with the current filter controls, the picker
    ''' IDs and WhereCondition_.
    ''' </summary>
    Public Sub Fill_Grid()
        ' Runs before rebinding, because assigning a new DataSource loses the current row.
        Set_current_RowID()

        Dim SL_Reports_ As New ERP_DatabaseLayer.Sale.SL_Reports
        ' Empty or non-numeric text becomes -1 through GetNumericValue's default.
        Dim DocNo_1 As Long = GetNumericValue(txtDocNo1.Text, -1)
        Dim DocNo_2 As Long = GetNumericValue(txtDocNo2.Text, -1)

        ' SearchDocs_ stays None unless the checkbox is ticked, then becomes DocNo or FDate
        ' depending on the option. For example, ticked with optDocNo gives DocNo. Both date values
        ' and both numbers are always passed, and this value is the only thing that says which
        ' range was chosen.
        Dim SearchDocs_ As SearchDocs
        SearchDocs_ = SearchDocs.None
        If chkFilter_FDateOrDocNo.Checked = True Then
            If optDocNo.Checked = True Then
                SearchDocs_ = SearchDocs.DocNo
            ElseIf optFDate.Checked = True Then
                SearchDocs_ = SearchDocs.FDate
            End If
        End If

        ' Each lookup contributes its ReturnId, and the picker buttons contribute the stored IDs.
        ' The argument order must match SL_BeforeInvoiceD's parameters.
        dt_ = SL_Reports_.SL_BeforeInvoiceD(UcFarsiDate1.Value, UcFarsiDate2.Value, DocNo_1, DocNo_2, SearchDocs_,
                                      ucfCM_GoodCategory.ReturnId, CM_Good_ID_, ucfCM_GoodTechnicalNoH.ReturnId,
                                      GN_Person_GN_Fix_PersonType_ID_Customer_, GN_Person_GN_Fix_PersonType_ID_Marketer_,
                                      ucfSL_SaleCenter.ReturnId, ucfSL_DeliveryPlace.ReturnId,
                                      WhereCondition_)

        GridEX1.DataSource = dt_
        ' Runs after dt_ is replaced, so the report and chart always reflect the rows now in the
        ' grid.
        SetFastReportDataTable()

        ' Searches the RowID column for the saved ID to restore the previous selection after the
        ' refill.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    ''' <summary>
    ''' Leaves -1 when there is no current row or when the current row has a negative RowIndex, so
    ''' Fill_Grid only reselects a real data row.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub

    Private Sub SetFastReportDataTable()
        ' Copied so that removing RowID and changing captions affect only the report table. Every
        ' column named below must exist in the query result: Remove throws for a missing column,
        ' and a missing Item is Nothing, so setting its Caption fails.
        Dim dt_Report As DataTable = dt_.Copy

        With dt_Report.Columns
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
            .Item("ExpirationDays").Caption = "مهلت اعتبار - روز"
            .Item("ExpirationDate").Caption = "مهلت اعتبار"

            .Item("BIH_RowDesc").Caption = "شرح پیش فاکتور"

            .Item("GN_Person_GN_Fix_PersonType_ID_Customer_C").Caption = "کد مشتری"
            .Item("GN_Person_GN_Fix_PersonType_ID_Customer_N").Caption = "نام مشتری"
            .Item("GN_Person_GN_Fix_PersonType_ID_Marketer_C").Caption = "کد واسطه فروش"
            .Item("GN_Person_GN_Fix_PersonType_ID_Marketer_N").Caption = "نام واسطه فروش"
            .Item("SL_SaleCenter_ID_C").Caption = "کد مرکز فروش"
            .Item("SL_SaleCenter_ID_N").Caption = "نام مرکز فروش"
            .Item("SL_DeliveryPlace_ID_N").Caption = "مکان تحویل"

            .Item("Count_DocD").Caption = "تعداد اجزاء"

        End With

        ' One table feeds both the report and the chart, so their column captions are identical.
        UcGridToolBar1.DataTableFastReport = dt_Report
        UcGridToolBar1.DataTableChart = dt_Report
        UcGridToolBar1.DataTableFastReportParams = ReportParameters()
    End Sub

    ''' <summary>
    ''' Builds a one-row table of the filters as displayed, using the shown codes and names rather
    ''' than IDs, for the report header. Columns are added untyped, and the 16 values in each
    ''' Rows.Add must follow the column order. The date pair is filled only in date mode and the
    ''' number pair only in number mode. For example, in date mode DocNo_1 and DocNo_2 are empty
    ''' strings.
    ''' </summary>
    Private Function ReportParameters() As DataTable
        Dim dt_Params As New DataTable
        Try
            With dt_Params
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

                ' If the checkbox is ticked but neither option is checked, no row is added and the
                ' table has columns only.
                If chkFilter_FDateOrDocNo.Checked = True Then
                    If optFDate.Checked = True Then

                        .Rows.Add(UcFarsiDate1.Value, UcFarsiDate2.Value,
                                  "", "",
                                  txtBarcode.Text, txtCM_Good_ID_N.Text,
                                  ucfCM_GoodTechnicalNoH.ReturnDesc, ucfCM_GoodCategory.ReturnCode, ucfCM_GoodCategory.ReturnDesc,
                                  txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text, txtGN_Person_ID_N_Customer.Text,
                                  txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text, txtGN_Person_ID_N_Marketer.Text,
                                  ucfSL_SaleCenter.ReturnCode, ucfSL_SaleCenter.ReturnDesc, ucfSL_DeliveryPlace.ReturnDesc)

                    ElseIf optDocNo.Checked = True Then

                        .Rows.Add("", "",
                                  txtDocNo1.Text, txtDocNo2.Text,
                                  txtBarcode.Text, txtCM_Good_ID_N.Text,
                                  ucfCM_GoodTechnicalNoH.ReturnDesc, ucfCM_GoodCategory.ReturnCode, ucfCM_GoodCategory.ReturnDesc,
                                  txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text, txtGN_Person_ID_N_Customer.Text,
                                  txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text, txtGN_Person_ID_N_Marketer.Text,
                                  ucfSL_SaleCenter.ReturnCode, ucfSL_SaleCenter.ReturnDesc, ucfSL_DeliveryPlace.ReturnDesc)

                    End If
                Else
                    .Rows.Add("", "",
                              "", "",
                              txtBarcode.Text, txtCM_Good_ID_N.Text,
                              ucfCM_GoodTechnicalNoH.ReturnDesc, ucfCM_GoodCategory.ReturnCode, ucfCM_GoodCategory.ReturnDesc,
                              txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text, txtGN_Person_ID_N_Customer.Text,
                              txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text, txtGN_Person_ID_N_Marketer.Text,
                              ucfSL_SaleCenter.ReturnCode, ucfSL_SaleCenter.ReturnDesc, ucfSL_DeliveryPlace.ReturnDesc)

                End If
            End With
        Catch ex As Exception
        End Try
        Return dt_Params
    End Function

#Region "Show Forms"

    ''' <summary>
    ''' Only a real current data row can be opened. Its detail RowID is mapped to the owning header
    ''' ID through Get_SL_BeforeInvoiceH_ID.
    ''' </summary>
    Private Sub ShowViewForm()
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim RowID_D As Long = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

        Dim SL_BeforeInvoiceD_ As New ERP_DatabaseLayer.Sale.SL_BeforeInvoiceD
        Dim RowID_H As Long = SL_BeforeInvoiceD_.Get_SL_BeforeInvoiceH_ID(RowID_D)

        ' Opened non-modally and not disposed here, so each view opens a separate window.
        ' CalledForm_ gives that form a reference back to this one.
        Dim FrmView As New SL_FrmNewBeforeInvoiceH
        With FrmView
            .CalledForm_ = Me
            .FormMode_ = FrmNewEditModes.View
            .RowID_ = RowID_H
            .Show()
        End With
    End Sub

#End Region

    Private Sub ShowBarcode()
        Try
            Dim CM_GoodCodes_ As New ERP_DatabaseLayer.CommodityManagement.CM_GoodCodes
            ' Looks up the barcode of the current good. If the lookup throws, the previous text
            ' stays.
            txtBarcode.Text = CM_GoodCodes_.Get_Barcode(CM_Good_ID_)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ShowSelectedGood_Info()
        Try
            ' Clears the technical number first, because one picked for a previous good would not
            ' match the new filter.
            ucfCM_GoodTechnicalNoH.ID = -1
            Set_ucf_Properties_ucfCM_GoodTechnicalNoH()

            ShowBarcode()

            Dim CM_Good_ As New ERP_DatabaseLayer.CommodityManagement.CM_Good
            ' The name comes from the first row's RowName. If no row is found, the name box keeps
            ' its previous text.
            Dim dt As DataTable = CM_Good_.Select_By_RowID(CM_Good_ID_)
            If dt.Rows.Count > 0 Then
                txtCM_Good_ID_N.Text = GetStringValue(dt.Rows(0).Item("RowName"), "")
            End If
        Catch ex As Exception
        End Try
    End Sub

#Region "Custom Functions"

#Region "LoadSettings & SaveSettings"

    Private Sub LoadSettings()
        Try
            ' Applies the shared grid style. Failures are ignored so the form still opens.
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

#End Region

#End Region

#Region "SetUserAccess"

    Private Sub SetUserAccess()
    End Sub

#End Region

End Class
