' Builds a filterable report of purchase-invoice-return detail lines and opens the parent return
' document for the selected line. Filter state lives in the -1-defaulted ID fields, the date and
' document-number boxes, the two lookup controls and WhereCondition_. Selector dialogs and search
' panels update that state, and Fill_Grid sends all of it to PR_Reports.PR_InvoiceReturnD. The
' result is bound to the grid and also copied, with captions, into the toolbar's report and chart
' tables. FormLoadEvents sets the lookup filters before its first Fill_Grid because the query
' reads the category lookup's ReturnId.
Imports ERP_DatabaseLayer
Imports ERP_Common
Imports WelmeviaLibrary.WelmeviaValidation
Imports DevComponents.DotNetBar


Public Class PR_FrmReportInvoiceReturnD
    ''' <summary>
    ''' Holds the grid's RowID from before a refresh so Fill_Grid can move back to the same line; -1
    ''' means no row was current.
    ''' </summary>
    Private current_RowID As Int64 = -1
    ''' <summary>
    ''' Latest query result and the grid's data source; SetFastReportDataTable works on a copy of
    ''' it, so the grid keeps the RowID column.
    ''' </summary>
    Private dt_ As New DataTable
    ''' <summary>
    ''' Selected good's ID, or -1 when none is chosen; it is sent to the report query and written
    ''' into the technical-number lookup's filter.
    ''' </summary>
    Private CM_Good_ID_ As Int64 = -1
    ''' <summary>
    ''' Row IDs from GN_FrmReturnPerson_PersonType for the vendor (here) and the supplier (next
    ''' line); each is reset to -1 by its Remove button.
    ''' </summary>
    Private GN_Person_GN_Fix_PersonType_ID_Vendor_ As Int64 = -1
    Private GN_Person_GN_Fix_PersonType_ID_Supplier_ As Int64 = -1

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
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal Value As String)
            WhereCondition_ = Value
        End Set
    End Property


#Region "Form Events"
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode

            Case Keys.Escape
                ' Escape first hides the floating search panel if it is open, so a second Escape
                ' is needed to close the form.
                If ucWhere2.Visible = True Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If


            Case Keys.Insert, Keys.F2
            Case Keys.F3
                ' F3 follows the toolbar: it opens the document only when the View button is
                ' shown.
                If UcGridToolBar1.btnView_Visible = True Then UcGridToolBar1_View_Click()

            Case Keys.Delete

        End Select
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                ' Home and End are guarded so an empty grid never gets a move request.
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
        UcGridToolBar1_View_Click()
    End Sub

    Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
        ShowViewForm()
    End Sub

    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ' Toggles the floating search panel; BringToFront keeps it above the grid when it is
        ' shown.
        ucWhere2.Visible = Not (ucWhere2.Visible)
        ucWhere2.BringToFront()
    End Sub

    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        ' A search from either panel replaces the whole extra condition and re-runs the report;
        ' the other filters on the form still apply.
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
    ''' Shared by both radio buttons and the checkbox. Every range control is disabled first, then
    ''' only the group for the checked option is enabled. If the checkbox is off, all stay disabled,
    ''' which matches Fill_Grid searching Both in that case.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optFDate.CheckedChanged, optDocNo.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged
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

    Private Sub btnSelect_CM_Good_Click(sender As System.Object, e As System.EventArgs) Handles btnSelect_CM_Good.Click
        Try
            Dim frm As New CM_FrmReturnGood
            ' FilterGoods.None is passed to the good selector; once a good is picked, its barcode,
            ' name and technical-number filter are refreshed.
            frm.FilterGoods_ = ERP_DatabaseLayer.CommodityManagement.CM_Good.FilterGoods.None
            frm.ShowDialog()
            If frm.IsSelected Then
                CM_Good_ID_ = frm.ReturnRowID
                ShowSelectedGood_Info()
            End If
            frm.Dispose()

        Catch ex As Exception
        End Try

    End Sub

    Private Sub btnRemove_CM_Good_Click(sender As System.Object, e As System.EventArgs) Handles btnRemove_CM_Good.Click
        CM_Good_ID_ = -1
        txtBarcode.Text = ""
        txtCM_Good_ID_N.Text = ""

        ' Clearing the good also clears the chosen technical number, and the lookup is re-filtered
        ' to CM_Good_ID = -1 so it no longer lists the old good's numbers.
        ucfCM_GoodTechnicalNoH.ID = -1
        Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
    End Sub

    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Vendor_Click(sender As System.Object, e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Click
        Try
            Dim frm As New GN_FrmReturnPerson_PersonType
            ' The same person selector serves both roles; the person-type argument picks vendors
            ' here and suppliers in the supplier handler. The code and name boxes are filled from
            ' the returned ID.
            frm.GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Vendor
            frm.ShowDialog()
            If frm.IsSelected Then
                GN_Person_GN_Fix_PersonType_ID_Vendor_ = frm.ReturnRowID
                Dim dbPerson As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = dbPerson.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Vendor_)
                txtGN_Person_ID_N_Vendor.Text = dbPerson.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Vendor_)
            End If
            frm.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Vendor_Click(sender As System.Object, e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Click
        GN_Person_GN_Fix_PersonType_ID_Vendor_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = ""
        txtGN_Person_ID_N_Vendor.Text = ""
    End Sub

    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Supplier_Click(sender As System.Object, e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Click
        Try
            Dim frm As New GN_FrmReturnPerson_PersonType
            frm.GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Supplier
            frm.ShowDialog()
            If frm.IsSelected Then
                GN_Person_GN_Fix_PersonType_ID_Supplier_ = frm.ReturnRowID
                Dim dbPerson As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text = dbPerson.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Supplier_)
                txtGN_Person_ID_N_Supplier.Text = dbPerson.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Supplier_)
            End If
            frm.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Supplier_Click(sender As System.Object, e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Supplier.Click
        GN_Person_GN_Fix_PersonType_ID_Supplier_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text = ""
        txtGN_Person_ID_N_Supplier.Text = ""
    End Sub
#End Region

#Region "Sub, Function"
    Private Sub FormLoadEvents()
        ' Steps run in order: window state and lookup filters, toolbar identity, the first query,
        ' user-control loading, then access and grid styling.
        If IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized
        Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        Set_ucf_Properties_ucfCM_GoodCategory()

        With UcGridToolBar1
            ' The user's RowID is appended to the toolbar's UniqName, giving each user a separate
            ' key. UniqNameReport uses only the form name.
            .UniqName = Me.Name & ERP_Common.PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = ERP_Common.PublicVariables.CnString
        End With
        ' This condition can never be true in SQL, so the first Fill_Grid at load returns no
        ' lines. Real results appear only after a ucWhere search replaces WhereCondition_.
        WhereCondition_ = "and (0=1)" 'بمنظور عدم اجرای اتوماتیک همه رکوردها 
        ' Both date bounds start at today's Farsi date, so switching to date mode without editing
        ' them searches a single day.
        UcFarsiDate1.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        UcFarsiDate2.Value = WelmeviaLibrary.FarsiDate.strFarsiDate

        Fill_Grid()
        '------------------------------------------------
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        '----------------------------------------
        SetUserAccess()
        LoadSettings()
    End Sub

    ''' <summary>
    ''' Limits technical numbers to the current company and the selected good. For company 5 and
    ''' good 12 the clause is "(GN_Company_ID = 5) " and "AND (CM_Good_ID = 12) ", each followed by
    ''' a newline. With no good selected it filters on -1.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        With ucfCM_GoodTechnicalNoH
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim str As String = ""
            str &= "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & ControlChars.NewLine
            str &= "AND (CM_Good_ID = " & CM_Good_ID_ & ") " & ControlChars.NewLine
            .WhereClause = str
        End With
    End Sub

    ''' <summary>
    ''' The category lookup is filtered only by company, so it does not change when the good
    ''' changes.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfCM_GoodCategory()
        With ucfCM_GoodCategory
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim str As String = ""
            str &= "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & ControlChars.NewLine
            .WhereClause = str
        End With
    End Sub

    Public Sub Fill_Grid()
        ' The current RowID must be read before DataSource is replaced, because rebinding resets
        ' the current row.
        Set_current_RowID()
        Dim DbInvoice_Report As New ERP_DatabaseLayer.Purchase.PR_Reports
        ' Non-numeric or empty document-number text becomes -1. For example, "" and "250" give
        ' DocNo_1 = -1 and DocNo_2 = 250.
        Dim DocNo_1 As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1)
        Dim DocNo_2 As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1)
        ' Both dates and both document numbers are always passed; search_docs_ tells the query
        ' which range applies. With the checkbox checked and optDocNo selected it is DocNo; with
        ' the checkbox off it stays Both.
        Dim search_docs_ As Enums.SearchDocs = Enums.SearchDocs.Both
        If chkFilter_FDateOrDocNo.Checked Then
            If optDocNo.Checked Then
                search_docs_ = Enums.SearchDocs.DocNo
            ElseIf optFDate.Checked Then
                search_docs_ = Enums.SearchDocs.FDate
            End If
        End If
        dt_ = DbInvoice_Report.PR_InvoiceReturnD(UcFarsiDate1.Value, UcFarsiDate2.Value, DocNo_1, DocNo_2, search_docs_, ucfCM_GoodCategory.ReturnId, CM_Good_ID_, _
            ucfCM_GoodTechnicalNoH.ReturnId, GN_Person_GN_Fix_PersonType_ID_Vendor_, GN_Person_GN_Fix_PersonType_ID_Supplier_, WhereCondition_)
        GridEX1.DataSource = dt_
        ' Runs after each query so the printed report and the chart always match the grid.
        SetFastReportDataTable()

        ' Reselects the line that was current before the refresh. With current_RowID = -1 or a
        ' line no longer in the result, no row should match.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub
    Private Sub Set_current_RowID()
        current_RowID = -1
        ' All three checks leave current_RowID at -1 when there is no usable current row. A
        ' non-numeric RowID cell also yields -1.
        If GridEX1.RowCount < 0 Then
            Exit Sub
        End If
        If IsNothing(GridEX1.CurrentRow) Then
            Exit Sub
        End If
        If GridEX1.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If
        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub

    Private Sub SetFastReportDataTable()
        ' Works on a copy so removing RowID and changing captions leave the grid's table
        ' unchanged. Each column named below must exist in the query result; otherwise Item
        ' returns Nothing and setting Caption throws.
        Dim dt As DataTable = dt_.Copy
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
            .Item("Conditions").Caption = "شرایط برگشت از خرید"
            .Item("IRH_RowDesc").Caption = "شرح فاکتور"
            .Item("GN_Person_GN_Fix_PersonType_ID_Vendor_C").Caption = "کد فروشنده"
            .Item("GN_Person_GN_Fix_PersonType_ID_Vendor_N").Caption = "نام فروشنده"
            .Item("GN_Person_GN_Fix_PersonType_ID_Supplier_C").Caption = "کد کارپرداز"
            .Item("GN_Person_GN_Fix_PersonType_ID_Supplier_N").Caption = "نام کارپرداز"
            .Item("Count_DocD").Caption = "تعداد اجزاء"

        End With
        UcGridToolBar1.DataTableFastReport = dt
        ' The same captioned copy feeds both the report and the chart.
        UcGridToolBar1.DataTableChart = dt
        UcGridToolBar1.DataTableFastReportParams = ReportParameters()
    End Sub
    ''' <summary>
    ''' Builds a one-row table of the filters shown on the printed report. Values are added by
    ''' position, so their order must match the column order above.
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

                ' Only the active range is printed: dates in date mode, document numbers in number
                ' mode, and neither when the checkbox is off. If the checkbox is on but neither
                ' option is checked, no row is added and the table is empty.
                If chkFilter_FDateOrDocNo.Checked Then
                    If optFDate.Checked Then
                        .Rows.Add(UcFarsiDate1.Value, UcFarsiDate2.Value, "", "", txtBarcode.Text, txtCM_Good_ID_N.Text, _
                                  ucfCM_GoodTechnicalNoH.ReturnDesc, ucfCM_GoodCategory.ReturnCode, ucfCM_GoodCategory.ReturnDesc, _
                                  txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text, txtGN_Person_ID_N_Vendor.Text, _
                                  txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text, txtGN_Person_ID_N_Supplier.Text)
                    ElseIf optDocNo.Checked Then
                        .Rows.Add("", "", txtDocNo1.Text, txtDocNo2.Text, txtBarcode.Text, txtCM_Good_ID_N.Text, _
                                  ucfCM_GoodTechnicalNoH.ReturnDesc, ucfCM_GoodCategory.ReturnCode, ucfCM_GoodCategory.ReturnDesc, _
                                  txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text, txtGN_Person_ID_N_Vendor.Text, _
                                  txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text, txtGN_Person_ID_N_Supplier.Text)
                    End If
                Else
                    .Rows.Add("", "", "", "", txtBarcode.Text, txtCM_Good_ID_N.Text, _
                                  ucfCM_GoodTechnicalNoH.ReturnDesc, ucfCM_GoodCategory.ReturnCode, ucfCM_GoodCategory.ReturnDesc, _
                                  txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text, txtGN_Person_ID_N_Vendor.Text, _
                                  txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text, txtGN_Person_ID_N_Supplier.Text)
                End If

            End With
        Catch ex As Exception
        End Try
        Return dt
    End Function

    Private Sub ShowViewForm()
        ' Guards against an empty grid, no current row, or a non-data row before the RowID cell is
        ' read.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        Dim DocD_ID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        Dim dbInvoiceReturn As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnD
        ' Grid lines are detail rows, so the detail RowID is mapped to its header ID. The header
        ' form opens with that ID in edit mode.
        Dim PR_InvoiceReturnH_ID As Int64 = dbInvoiceReturn.Get_PR_InvoiceReturnH_ID(DocD_ID)

        Dim frm As New PR_FrmNewInvoiceReturnH
        With frm
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.EditMode
            .RowID_ = PR_InvoiceReturnH_ID
            ' Show is modeless, so this report stays usable while the document is open.
            .Show()
        End With
    End Sub
    Private Sub ShowBarcode()
        Try
            Dim db As New ERP_DatabaseLayer.CommodityManagement.CM_GoodCodes
            ' Fills the barcode box for the current CM_Good_ID_; an exception leaves the box as it
            ' was.
            txtBarcode.Text = db.Get_Barcode(CM_Good_ID_)

        Catch ex As Exception
        End Try
    End Sub

    Private Sub ShowSelectedGood_Info()
        Try
            ' The previously chosen technical number belongs to the old good, so the lookup is
            ' cleared and re-filtered before the new good's details load.
            ucfCM_GoodTechnicalNoH.ID = -1
            Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
            ShowBarcode()

            Dim dbGood As New ERP_DatabaseLayer.CommodityManagement.CM_Good
            Dim dt As DataTable = dbGood.Select_By_RowID(CM_Good_ID_)
            ' The name comes from the first row's RowName. When no row is found, the name box
            ' keeps its earlier text.
            If dt.Rows.Count > 0 Then
                txtCM_Good_ID_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowName"), "")
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub LoadSettings()
        Try
            ' Applies the shared grid style; it runs last in FormLoadEvents, after the first bind.
            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub SaveSettings()
        Try
        Catch ex As Exception
        End Try
    End Sub

#Region "دسترسی ها"
    Private Sub SetUserAccess()
    End Sub
#End Region
#End Region


End Class
