' Shows a report of purchase invoice lines and lets the user filter it. The filter controls, the
' selected good, technical number, category, vendor and supplier, and the text from the ucWhere
' builders all feed Fill_Grid. Fill_Grid passes them to PR_Reports.PR_InvoiceD, binds the
' resulting table to GridEX1 and hands a relabelled copy, plus a one-row table of the active
' filters, to the grid toolbar for reports and charts. Selected IDs live in form fields, where -1
' means no selection. At load, the where text is a condition that is false for every row, so real
' rows arrive only after a search. Double-click or F3 opens the invoice header that owns the
' focused line.
Imports ERP_Common

Public Class PR_FrmReportInvoiceD

    ''' <summary>
    ''' Holds the RowID of the focused line across a refill so that Fill_Grid can put focus back on
    ''' the same line after rebinding; -1 means no line.
    ''' </summary>
    Private current_RowID As Int64 = -1
    ''' <summary>
    ''' Latest result of PR_InvoiceD; SetFastReportDataTable works on a copy of it, so the grid's
    ''' own table keeps its RowID column.
    ''' </summary>
    Dim dt_ As New DataTable

    ''' <summary>
    ''' Selected filter IDs, with -1 meaning no selection; all three go unchanged to PR_InvoiceD,
    ''' and CM_Good_ID_ also goes into the technical-number picker's where clause.
    ''' </summary>
    Dim CM_Good_ID_ As Int64 = -1
    Dim GN_Person_GN_Fix_PersonType_ID_Vendor_ As Int64 = -1
    Dim GN_Person_GN_Fix_PersonType_ID_Supplier_ As Int64 = -1

    ''' <summary>
    ''' Read only in FormLoadEvents, so a caller must set it before the form loads for a
    ''' non-maximized window.
    ''' </summary>
    Dim IsShowMaximized_ As Boolean = True
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property
    ''' <summary>
    ''' Replaced whole, not appended to, by either where builder; setting it from outside takes
    ''' effect only on the next Fill_Grid.
    ''' </summary>
    Dim WhereCondition_ As String
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property


#Region "Form Events"
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                ' Escape first hides the floating search panel, and only a second Escape closes
                ' the form.
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Keys.F3
                ' F3 follows the toolbar's view button, so hiding that button also disables the
                ' shortcut.
                If UcGridToolBar1.btnView_Visible Then UcGridToolBar1_View_Click()
        End Select
    End Sub

#End Region


#Region "GridEx Events"
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                ' The RowCount guard keeps Home and End from moving on an empty grid.
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub
    ''' <summary>
    ''' Double-clicking a row does the same as the view button: it opens the invoice header of that
    ''' line.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_View_Click()
    End Sub
#End Region

#Region "ucGridToolBar1 Events"
    Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
        ShowViewForm()
    End Sub
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ' Toggles the floating builder; BringToFront keeps it drawn above the grid when shown.
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub

#End Region

#Region "ucWhereBuilder Events"
    ''' <summary>
    ''' Both builders replace the whole where text and refill at once; ucWhere2 also hides itself
    ''' afterwards, as it floats over the grid.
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
#End Region


#Region "filters event"

    ''' <summary>
    ''' One handler serves both option buttons and the checkbox: it disables every date and number
    ''' input, then enables only the group matching the chosen option. When the checkbox is off,
    ''' both groups stay disabled, which matches Fill_Grid sending SearchDocs.ALL in that case.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optFDate.CheckedChanged, _
                                                                                               optDocNo.CheckedChanged, _
                                                                                               chkFilter_FDateOrDocNo.CheckedChanged
        'filter by FDate or DocNo
        UcFarsiDate1.Enabled = False : UcFarsiDate2.Enabled = False
        txtDocNo1.Enabled = False : txtDocNo2.Enabled = False
        lblDocNo1.Enabled = False : lblDocNo2.Enabled = False
        lblFDate1.Enabled = False : lblFDate2.Enabled = False
        If optFDate.Checked And chkFilter_FDateOrDocNo.Checked = True Then
            UcFarsiDate1.Enabled = True : UcFarsiDate2.Enabled = True
            lblFDate1.Enabled = True : lblFDate2.Enabled = True
            UcFarsiDate1.Focus()
        ElseIf optDocNo.Checked And chkFilter_FDateOrDocNo.Checked = True Then
            txtDocNo1.Enabled = True : txtDocNo2.Enabled = True
            lblDocNo1.Enabled = True : lblDocNo2.Enabled = True
            txtDocNo1.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Any exception from the picker or the info lookup is swallowed. If the dialog is cancelled,
    ''' CM_Good_ID_ and the shown text keep their previous values.
    ''' </summary>
    Private Sub btnSelect_CM_Good_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_CM_Good.Click
        Try
            Using frm As New CM_FrmReturnGood
            With frm
                .FilterGoods_ = ERP_DatabaseLayer.CommodityManagement.CM_Good.FilterGoods.GoodsAndServices
                .ShowDialog()
                If .IsSelected Then
                    ' ShowSelectedGood_Info resets the technical-number picker, since its list is
                    ' filtered by this good.
                    CM_Good_ID_ = .ReturnRowID
                    ShowSelectedGood_Info()
                End If
            End With
            End Using
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Clearing the good also clears the technical number and rebuilds that picker's where clause
    ''' with CM_Good_ID = -1.
    ''' </summary>
    Private Sub btnRemove_CM_Good_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_CM_Good.Click
        CM_Good_ID_ = -1
        txtBarcode.Text = ""
        txtCM_Good_ID_N.Text = ""

        ucfCM_GoodTechnicalNoH.ID = -1
        Me.Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
    End Sub

    ''' <summary>
    ''' ReturnRowID is the row linking a person to the Vendor type, not the person itself; the code
    ''' and name shown are both looked up through that link row.
    ''' </summary>
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Vendor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Click
        Try
            Using frm As New GN_FrmReturnPerson_PersonType
            With frm
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Vendor
                .ShowDialog()

                If .IsSelected Then
                    GN_Person_GN_Fix_PersonType_ID_Vendor_ = .ReturnRowID
                    Dim objGN_Person_GN_Fix_PersonType As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = objGN_Person_GN_Fix_PersonType.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Vendor_)
                    txtGN_Person_ID_N_Vendor.Text = objGN_Person_GN_Fix_PersonType.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Vendor_)
                End If
            End With
            End Using
        Catch ex As Exception

        End Try
    End Sub
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Vendor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Click
        GN_Person_GN_Fix_PersonType_ID_Vendor_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = ""
        txtGN_Person_ID_N_Vendor.Text = ""
    End Sub

    ''' <summary>
    ''' Same flow as the vendor picker, but limited to the Supplier person type and stored in the
    ''' supplier field.
    ''' </summary>
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Supplier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Click
        Try
            Using frm As New GN_FrmReturnPerson_PersonType
            With frm
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Supplier '5-->Supplier (بگذار کارپرداز نام دارد)
                .ShowDialog()

                If .IsSelected Then
                    GN_Person_GN_Fix_PersonType_ID_Supplier_ = .ReturnRowID
                    Dim objGN_Person_GN_Fix_PersonType As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text = objGN_Person_GN_Fix_PersonType.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Supplier_)
                    txtGN_Person_ID_N_Supplier.Text = objGN_Person_GN_Fix_PersonType.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Supplier_)
                End If
            End With
            End Using
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Back to -1, so PR_InvoiceD gets no supplier filter on the next fill.
    ''' </summary>
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Supplier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Supplier.Click
        GN_Person_GN_Fix_PersonType_ID_Supplier_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text = ""
        txtGN_Person_ID_N_Supplier.Text = ""
    End Sub
#End Region


#Region "Declare Functions"
    ''' <summary>
    ''' Order matters here. Both pickers get their connection and where clause before the first
    ''' Fill_Grid reads their ReturnId values, and the toolbar gets its names and connection string
    ''' before UserControl_Load. Grid styling from LoadSettings comes last, after the grid has data.
    ''' </summary>
    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized

        Me.Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        Me.Set_ucf_Properties_ucfCM_GoodCategory()

        With UcGridToolBar1
            ' UniqName includes the current user's RowID, so it differs per user, while
            ' UniqNameReport is the same for all users.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With

        ' Starting where text that is false for every row; it stays in force until a where builder
        ' replaces it.
        WhereCondition_ = "and (0=1)"

        ' Both ends of the date range start at the current Farsi date, so choosing the date filter
        ' alone narrows the report to today.
        UcFarsiDate1.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        UcFarsiDate2.Value = WelmeviaLibrary.FarsiDate.strFarsiDate

        ' The first fill runs before the where builders load, using the initial where text.
        Me.Fill_Grid()
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        Me.SetUserAccess()
        LoadSettings()
    End Sub

    ''' <summary>
    ''' Limits technical numbers to the current company and the selected good. For example, company
    ''' 3 and good 42 give "(GN_Company_ID = 3)" then "AND (CM_Good_ID = 42)" on separate lines;
    ''' with no good selected the clause reads CM_Good_ID = -1.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        With ucfCM_GoodTechnicalNoH
            .ConnectionString = PublicVariables.CnString
            'Set Where Clause
            Dim strWhereClause As String = ""
            strWhereClause = strWhereClause & "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine
            strWhereClause = strWhereClause & "AND (CM_Good_ID = " & CM_Good_ID_ & ") " & vbNewLine

            .WhereClause = strWhereClause
        End With
    End Sub
    ''' <summary>
    ''' Categories are limited only by company; unlike technical numbers, they do not depend on the
    ''' selected good.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfCM_GoodCategory()
        With ucfCM_GoodCategory
            .ConnectionString = PublicVariables.CnString
            'Set Where Clause
            Dim strWhereClause As String = ""
            strWhereClause = strWhereClause & "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine

            .WhereClause = strWhereClause
        End With
    End Sub

    ''' <summary>
    ''' Saves the focused RowID, works out the filter arguments, queries, rebinds the grid, rebuilds
    ''' the report tables and then refocuses the saved row. It is Public, so other code can call it
    ''' to refresh the report.
    ''' </summary>
    Public Sub Fill_Grid()
        Me.Set_current_RowID()

        Dim objView As New ERP_DatabaseLayer.Purchase.PR_Reports

        ' Empty or non-numeric text gives -1. Both numbers are always passed, and the SearchDocs
        ' mode decides whether they apply.
        Dim DocNo1 As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1)
        Dim DocNo2 As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1)
        ' Stays ALL when the checkbox is off, or when it is on but neither option is checked. The
        ' dates and doc numbers are then passed but the mode says neither applies.
        Dim DocNoOrFDate As ERP_Common.Enums.SearchDocs = ERP_Common.Enums.SearchDocs.ALL
        If chkFilter_FDateOrDocNo.Checked = True Then
            If optDocNo.Checked Then
                DocNoOrFDate = ERP_Common.Enums.SearchDocs.DocNo
            ElseIf optFDate.Checked Then
                DocNoOrFDate = ERP_Common.Enums.SearchDocs.FDate
            End If
        End If

        dt_ = objView.PR_InvoiceD(UcFarsiDate1.Value, _
                                  UcFarsiDate2.Value, _
                                  DocNo1, _
                                  DocNo2, _
                                  DocNoOrFDate, _
                                  ucfCM_GoodCategory.ReturnId, _
                                  CM_Good_ID_, _
                                  ucfCM_GoodTechnicalNoH.ReturnId, _
                                  GN_Person_GN_Fix_PersonType_ID_Vendor_, _
                                  GN_Person_GN_Fix_PersonType_ID_Supplier_, _
                                  WhereCondition_)
        ' Rebinding resets the grid's current row, which is why Set_current_RowID ran first.
        GridEX1.DataSource = dt_
        Me.SetFastReportDataTable()

        ' Looks for the saved RowID in the new data. If it is -1 or the line was filtered out, no
        ' match is found and the grid keeps its default position.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub
    Private Sub Set_current_RowID()
        current_RowID = -1
        ' Each guard leaves current_RowID at -1, so a grid with no usable current row refocuses
        ' nothing after the refill.
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub
    Private Sub SetFastReportDataTable()
        ' Works on a copy, so dropping RowID and changing captions leave the grid's table
        ' untouched. Every column below is fetched by name, and Item returns Nothing for a missing
        ' column, so setting its Caption would then throw out of Fill_Grid.
        Dim dt As DataTable = dt_.Copy()
        With dt.Columns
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
            .Item("Conditions").Caption = "شرایط خرید"

            .Item("IH_RowDesc").Caption = "شرح فاکتور"

            .Item("GN_Person_GN_Fix_PersonType_ID_Vendor_C").Caption = "کد فروشنده"
            .Item("GN_Person_GN_Fix_PersonType_ID_Vendor_N").Caption = "نام فروشنده"

            .Item("GN_Person_GN_Fix_PersonType_ID_Supplier_C").Caption = "کد کارپرداز"
            .Item("GN_Person_GN_Fix_PersonType_ID_Supplier_N").Caption = "نام کارپرداز"

            .Item("Count_DocD").Caption = "تعداد اجزاء"
        End With

        ' The same relabelled copy feeds both the fast report and the chart, and the parameter
        ' table is rebuilt on every fill.
        UcGridToolBar1.DataTableFastReport = dt
        UcGridToolBar1.DataTableChart = dt
        UcGridToolBar1.DataTableFastReportParams = Me.ReportParameters
    End Sub
    ''' <summary>
    ''' Builds a one-row table that describes the active filters for the report header. Only the
    ''' chosen range is filled, the other range's cells are empty strings, and the good, technical
    ''' number, category and person values always come from their display boxes. Any exception is
    ''' swallowed, so the table may come back with columns but no row.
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

                .Columns("FDate_1").Caption = "از تاریخ"
                .Columns("FDate_2").Caption = "تا تاریخ"
                .Columns("DocNo_1").Caption = "از شماره"
                .Columns("DocNo_2").Caption = "تا شماره"

                .Columns("Barcode").Caption = "بارکد کالا"
                .Columns("CM_Good_ID_N").Caption = "نام کالا"
                .Columns("TechnicalNo").Caption = "شماره فنی"
                .Columns("CM_GoodCategory_ID_C").Caption = "کد طبقه بندی کالا"
                .Columns("CM_GoodCategory_ID_N").Caption = "نام طبقه بندی کالا"
                .Columns("GN_Person_GN_Fix_PersonType_ID_Vendor_C").Caption = "کد فروشنده"
                .Columns("GN_Person_GN_Fix_PersonType_ID_Vendor_N").Caption = "نام فروشنده"
                .Columns("GN_Person_GN_Fix_PersonType_ID_Supplier_C").Caption = "کد کارپرداز"
                .Columns("GN_Person_GN_Fix_PersonType_ID_Supplier_N").Caption = "نام کارپرداز"

                ' If the checkbox is on but neither option is checked, no branch adds a row and
                ' the table has zero rows.
                If chkFilter_FDateOrDocNo.Checked Then
                    If optFDate.Checked Then

                        ' Rows.Add maps array items by position, so each array must keep the exact
                        ' order of the Columns.Add calls above.
                        .Rows.Add(New Object() _
                                              {UcFarsiDate1.Value, _
                                               UcFarsiDate2.Value, _
                                               "", _
                                               "", _
                                               txtBarcode.Text, _
                                               txtCM_Good_ID_N.Text, _
                                               ucfCM_GoodTechnicalNoH.ReturnDesc, _
                                               ucfCM_GoodCategory.ReturnCode, _
                                               ucfCM_GoodCategory.ReturnDesc, _
                                               txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text, _
                                               txtGN_Person_ID_N_Vendor.Text, _
                                               txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text, _
                                               txtGN_Person_ID_N_Supplier.Text})

                    ElseIf optDocNo.Checked Then
                        .Rows.Add(New Object() _
                                              {"", _
                                               "", _
                                               txtDocNo1.Text, _
                                               txtDocNo2.Text, _
                                               txtBarcode.Text, _
                                               txtCM_Good_ID_N.Text, _
                                               ucfCM_GoodTechnicalNoH.ReturnDesc, _
                                               ucfCM_GoodCategory.ReturnCode, _
                                               ucfCM_GoodCategory.ReturnDesc, _
                                               txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text, _
                                               txtGN_Person_ID_N_Vendor.Text, _
                                               txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text, _
                                               txtGN_Person_ID_N_Supplier.Text})
                    End If
                Else
                    .Rows.Add(New Object() _
                                          {"", _
                                           "", _
                                           "", _
                                           "", _
                                           txtBarcode.Text, _
                                               txtCM_Good_ID_N.Text, _
                                               ucfCM_GoodTechnicalNoH.ReturnDesc, _
                                               ucfCM_GoodCategory.ReturnCode, _
                                               ucfCM_GoodCategory.ReturnDesc, _
                                               txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text, _
                                               txtGN_Person_ID_N_Vendor.Text, _
                                               txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text, _
                                               txtGN_Person_ID_N_Supplier.Text})
                End If
            End With
        Catch ex As Exception

        End Try

        Return dt
    End Function

    ''' <summary>
    ''' Guards leave silently on an empty grid or when no data row is focused.
    ''' </summary>
    Private Sub ShowViewForm()
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' The grid's RowID is the invoice line; Get_PR_InvoiceH_ID turns it into the header ID
        ' that the header form loads.
        Dim c_key_ As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

        'گرفتن شماره ردیف خطی
        Dim objDocD As New ERP_DatabaseLayer.Purchase.PR_InvoiceD
        Dim PR_InvoiceH_ID_ As Int64 = objDocD.Get_PR_InvoiceH_ID(c_key_)

        'رفتن به صفحه ردیف خطی سند
        Dim frm As New PR_FrmNewInvoiceH
        With frm
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.ShowDialog
            .RowID_ = PR_InvoiceH_ID_
            ' Opened with Show, so it is modeless and this report stays usable while the header
            ' form is open; CalledForm_ gives that form a reference back to this one.
            .Show()
        End With
    End Sub
    ''' <summary>
    ''' A failed barcode lookup is ignored and leaves the barcode box as it was.
    ''' </summary>
    Private Sub ShowBarcode()
        Try
            Dim objCM_GoodCodes As New ERP_DatabaseLayer.CommodityManagement.CM_GoodCodes
            txtBarcode.Text = objCM_GoodCodes.Get_Barcode(CM_Good_ID_)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The technical number is reset and its where clause rebuilt with the new good before anything
    ''' else, so the picker lists only that good's numbers. The name comes from RowName of the first
    ''' returned row; with no row, the name box keeps its previous text.
    ''' </summary>
    Private Sub ShowSelectedGood_Info()
        Try
            ucfCM_GoodTechnicalNoH.ID = -1
            Me.Set_ucf_Properties_ucfCM_GoodTechnicalNoH()

            Me.ShowBarcode()

            Dim objCM_Good As New ERP_DatabaseLayer.CommodityManagement.CM_Good
            Dim dt As DataTable = objCM_Good.Select_By_RowID(CM_Good_ID_)
            If dt.Rows.Count > 0 Then
                txtCM_Good_ID_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowName"), "")
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Applies the shared grid style to GridEX1; errors are ignored so a styling failure cannot
    ''' stop the form from loading.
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
