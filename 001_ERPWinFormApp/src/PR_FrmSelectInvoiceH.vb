' Lists purchase invoice headers in a Janus grid and lets the user open, edit, view, attach files
' to or delete the selected rows. Rows can be filtered by a chosen vendor and supplier, by an
' optional date range or document-number range, and by a where clause from the search controls.
' Fill_Grid is the one refresh path for the grid: it remembers the current RowID, gets a table
' from PR_InvoiceH.Select_All, binds it, gives the toolbar a trimmed and captioned copy for
' reports plus a one-row parameter table, and then finds the remembered row again. The fields
' current_RowID, dt_, WhereCondition_ and the two person-type IDs carry state between the filter
' handlers and Fill_Grid. DeleteRecord deletes every selected invoice inside one SQL transaction.
' For each invoice it removes the linked warehouse input document, then the accounting lines, then
' the header.
Imports DevComponents.DotNetBar
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation

Public Class PR_FrmSelectInvoiceH

    '================================================================================
    Private current_RowID As Int64 = -1
    ''' <summary>
    ''' Table last returned by Select_All; it is bound to the grid and is also the source that
    ''' SetFastReportDataTable copies for reports and charts.
    ''' </summary>
    Private dt_ As New DataTable
    ''' <summary>
    ''' Vendor filter passed to Select_All on every refill; -1 means no vendor is chosen. It is set
    ''' by the vendor picker and reset by its remove button.
    ''' </summary>
    Private GN_Person_GN_Fix_PersonType_ID_Vendor_ As Int64 = -1
    ''' <summary>
    ''' Supplier filter passed to Select_All on every refill; -1 means no supplier is chosen. It is
    ''' set by the supplier picker and reset by its remove button.
    ''' </summary>
    Private GN_Person_GN_Fix_PersonType_ID_Supplier_ As Int64 = -1
    '================================================================================
    Private IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' Extra filter text handed to Select_All; each ucWhere search replaces it completely instead
    ''' of adding to it.
    ''' </summary>
    Private WhereCondition_ As String
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal Value As Boolean)
            IsShowMaximized_ = Value
        End Set
    End Property
    ''' <summary>
    ''' FormLoadEvents overwrites the backing field with "and (1=1)", so any value set here before
    ''' the form loads is lost.
    ''' </summary>
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal Value As String)
            WhereCondition_ = Value
        End Set
    End Property

    '================================================================================
    '================================================================================
    '================================================================================
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape first closes the floating search panel if it is open, and closes the form only
        ' when it is not. F2 and F3 act only while the toolbar shows the matching button, so the
        ' keys follow the same visibility rules as the buttons. Insert does nothing.
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Keys.Insert

            Case Keys.F2
                If UcGridToolBar1.btnEdit_Visible Then
                    UcGridToolBar1_Edit_Click()
                End If
            Case Keys.F3
                If UcGridToolBar1.btnView_Visible Then
                    UcGridToolBar1_View_Click()
                End If
        End Select
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            ' The RowCount checks stop Home and End from trying to move on an empty grid.
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ' Double-click goes through the same edit path as the toolbar, so the access check and the
        ' CanEdit check still apply.
        UcGridToolBar1_Edit_Click()
    End Sub
    Private Sub GridEX1_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick
        ' Only a column button on a real current row is handled; on an empty grid or with no row
        ' selected nothing opens.
        If GridEX1.RowCount = 0 OrElse IsNothing(GridEX1.CurrentRow) OrElse GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim Edited_RowID As Int64
        Dim FrmEdit As TR_FrmNewRecPayH
        Dim RowID As Int64
        ' Both sides are upper-cased, so the match does not depend on the case of the column key.
        Select Case e.Column.Key.ToUpper
            Case "RPH_DocNo".ToUpper

                ' A RowID cell that is not numeric becomes -1, which is then passed to
                ' Get_TR_RecPayH_ID.
                RowID = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
                Dim o_PR_InvoiceH As New ERP_DatabaseLayer.Purchase.PR_InvoiceH()
                Edited_RowID = o_PR_InvoiceH.Get_TR_RecPayH_ID(RowID)
                ' -1 means no TR_RecPayH record is linked to this invoice, so no form opens.
                If Edited_RowID = -1 Then Exit Sub

                ' The linked record opens in View mode without a modal wait, with this form as its
                ' caller.
                FrmEdit = New TR_FrmNewRecPayH
                With FrmEdit
                    .FormMode_ = ERP_Common.Enums.FrmNewEditModes.View
                    .RowID_ = Edited_RowID
                    .CalledForm_ = Me
                    .Show()
                    .Focus()
                End With


        End Select
    End Sub
    Private Sub UcGridToolBar1_Delete_Click() Handles UcGridToolBar1.Delete_Click
        DeleteRecord()
    End Sub
    Private Sub UcGridToolBar1_Edit_Click() Handles UcGridToolBar1.Edit_Click
        ShowEditForm()
    End Sub
    Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
        ShowViewForm()
    End Sub
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ' Toggles the floating search panel and brings it to the front so it draws over the grid.
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        ' The docked search replaces the condition and refills the grid, and the panel stays
        ' visible.
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        ' The floating search does the same, then hides itself once the grid is refilled.
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub

    Private Sub optFDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optFDate.CheckedChanged, optDocNo.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged
        ' One handler serves both option buttons and the checkbox. It disables every range input
        ' first, then enables only the pair for the chosen option while the filter checkbox is on.
        ' Fill_Grid makes the same choice when it sets SearchType.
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
    Private Sub btnGN_Appendix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGN_Appendix.Click
        If GridEX1.RowCount = 0 OrElse IsNothing(GridEX1.CurrentRow) OrElse GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        ' The attachment list is keyed by the invoice RowID. DocNo appears only in the caption
        ' text.
        Dim DocId As Int64 = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
        Dim DocNo As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("DocNo").Value, "")
        '=====================================================================
        Dim Frm As New GN_FrmSelectAppendix()
        With Frm
            .IsShowMaximized = False
            ' The attachment form is opened with the purchase-invoice attachment type and without
            ' maximizing.
            .GN_Fix_AppendixType_ID_ = ERP_Common.Enums.GN_Fix_AppendixType.PR_Invoice
            .DocumentID_ = DocId
            .DocumentInfo_ = "ضمائم مربوط به فاکتور خرید به شماره : " & DocNo
            .Show()
            .Focus()
        End With
        '=====================================================================

    End Sub
    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            ' The button stays disabled while every row index is added to the selection. The
            ' Finally block turns it back on even if adding fails. DeleteRecord then acts on all
            ' loaded rows.
            btnSelectAll.Enabled = False


            For i As Integer = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(i)
            Next
        Catch ex As Exception
        Finally
            btnSelectAll.Enabled = True
        End Try
    End Sub
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Vendor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Click
        Try
            ' Modal vendor picker; the Using block disposes the dialog once the handler is done
            ' with it.
            Using Frm As New GN_FrmReturnPerson_PersonType
            With Frm
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Vendor
                .ShowDialog()
                If .IsSelected Then
                    ' Only the returned RowID is stored. The code and name shown beside it are
                    ' looked up again from GN_Person_GN_Fix_PersonType. The grid is not refreshed
                    ' here, so the new vendor filter takes effect on the next Fill_Grid.
                    GN_Person_GN_Fix_PersonType_ID_Vendor_ = .ReturnRowID
                    Dim o_GN_Person_GN_Fix_PersonType As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = o_GN_Person_GN_Fix_PersonType.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Vendor_)
                    txtGN_Person_ID_N_Vendor.Text = o_GN_Person_GN_Fix_PersonType.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Vendor_)
                End If
            End With
            End Using
        Catch ex As Exception
        End Try
    End Sub
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Click
        ' Clearing sets the ID back to -1 and empties both text boxes; the grid keeps its rows
        ' until the next refill.
        GN_Person_GN_Fix_PersonType_ID_Vendor_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = ""
        txtGN_Person_ID_N_Vendor.Text = ""
    End Sub
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Supplier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Click
        Try
            ' Same flow as the vendor picker, but the dialog is limited to the Supplier person
            ' type.
            Using Frm As New GN_FrmReturnPerson_PersonType
            With Frm
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Supplier
                .ShowDialog()
                If .IsSelected Then
                    GN_Person_GN_Fix_PersonType_ID_Supplier_ = .ReturnRowID
                    Dim o_GN_Person_GN_Fix_PersonType As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text = o_GN_Person_GN_Fix_PersonType.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Supplier_)
                    txtGN_Person_ID_N_Supplier.Text = o_GN_Person_GN_Fix_PersonType.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Supplier_)
                End If
            End With
            End Using
        Catch ex As Exception
        End Try
    End Sub
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Supplier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Supplier.Click
        ' Clears the supplier filter; the change takes effect on the next refill.
        GN_Person_GN_Fix_PersonType_ID_Supplier_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text = ""
        txtGN_Person_ID_N_Supplier.Text = ""
    End Sub
    '================================================================================
    '================================================================================
    '================================================================================
    Private Sub FormLoadEvents()

        If IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If

        With UcGridToolBar1
            ' The toolbar's UniqName is made from the form name plus the current user's RowID, so
            ' it differs per user. UniqNameReport uses only the form name and is shared by all
            ' users of the form.
            .UniqName = Me.Name & ERP_Common.PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = ERP_Common.PublicVariables.CnString
        End With

        ' Starts with a condition that holds for every row, so the first load applies no extra
        ' filtering.
        WhereCondition_ = "and (1=1)"

        ' Both dates start at today's Farsi date, so turning on the date filter without changes
        ' selects a single day.
        UcFarsiDate1.Value = FarsiDate.strFarsiDate
        UcFarsiDate2.Value = FarsiDate.strFarsiDate


        ' The first query runs with the defaults above, before the search controls, the toolbar
        ' and the grid style are loaded.
        Fill_Grid()
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        SetUserAccess()

        LoadSettings()
    End Sub

    '=======================================================================================
    '=======================================================================================
    '=======================================================================================

    Sub Fill_Grid()
        ' Must run before DataSource is replaced, because it reads the current row of the grid
        ' that is about to be rebound.
        Set_current_RowID()
        Dim o_PR_InvoiceH As New ERP_DatabaseLayer.Purchase.PR_InvoiceH
        ' Text that is empty or not numeric becomes -1. For example, with the filter on, optDocNo
        ' checked, txtDocNo1 "100" and txtDocNo2 empty, the call gets DocNo1 = 100, DocNo2 = -1
        ' and SearchType DocNo.
        Dim DocNo1 As Int64 = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1))
        Dim DocNo2 As Int64 = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1))
        ' Stays AllDocs when the checkbox is off, and also when it is on but neither option button
        ' is checked.
        Dim SearchType As ERP_Common.Enums.SearchDocs = ERP_Common.Enums.SearchDocs.AllDocs

        If chkFilter_FDateOrDocNo.Checked Then
            If optDocNo.Checked Then
                SearchType = ERP_Common.Enums.SearchDocs.DocNo
            ElseIf optFDate.Checked Then
                SearchType = ERP_Common.Enums.SearchDocs.FDate
            End If
        End If


        ' Every filter value is passed on each call, including the dates and numbers that the
        ' chosen SearchType does not use.
        dt_ = o_PR_InvoiceH.Select_All(GN_Person_GN_Fix_PersonType_ID_Vendor_, GN_Person_GN_Fix_PersonType_ID_Supplier_, UcFarsiDate1.Value, UcFarsiDate2.Value, DocNo1, DocNo2, SearchType, WhereCondition_)
        GridEX1.DataSource = dt_

        ' The report tables are rebuilt on every refill so reports and charts match the rows in
        ' the grid.
        SetFastReportDataTable()
        ' Makes the row whose RowID equals the remembered one current again; when current_RowID is
        ' -1 the search starts with no remembered row.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)

    End Sub
    Private Sub Set_current_RowID()
        ' Reset first so that every early exit below leaves -1.
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
    End Sub
    Private Sub SetFastReportDataTable()
        '========================================================================================
        '========================================================================================
        Dim dt As DataTable
        ' Works on a copy so the bound dt_ keeps every column. Select_All must return each column
        ' named below, because Remove throws on a missing column and Item returns Nothing for one.
        ' ID columns, audit user IDs and UniqueIdentifierValue are dropped, and the remaining
        ' columns get display captions.
        dt = dt_.Copy()
        With dt.Columns
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("GN_Person_GN_Fix_PersonType_ID_Vendor")
            .Remove("GN_Person_GN_Fix_PersonType_ID_Supplier")

            .Remove("PR_Fix_PercentOrPrice_ID_Discount")
            .Remove("PR_Fix_PercentOrPrice_ID_Tax")

            .Item("DocNo").Caption = "شماره"
            .Item("FDate").Caption = "تاریخ"
            .Item("Conditions").Caption = "شرایط"
            .Item("DiscountPercent").Caption = "درصد تخفیف کلی"
            .Item("DiscountTot").Caption = "مبلغ تخفیف کلی"
            .Item("TaxPercent").Caption = "درصد مالیات کلی"
            .Item("TaxTot").Caption = "مبلغ مالیات کلی"
            .Item("CountDetail").Caption = "تعداد اقلام"
            .Item("GN_Person_GN_Fix_PersonType_ID_Vendor_C").Caption = "کد فروشنده"
            .Item("GN_Person_ID_Vendor_N").Caption = "نام فروشنده"
            .Item("GN_Person_GN_Fix_PersonType_ID_Supplier_C").Caption = "کد کارپرداز"
            .Item("GN_Person_ID_Supplier_N").Caption = "نام کارپرداز"
            .Item("SumItemTot").Caption = "جمع مبلغ کالاهای فاکتور"
            .Item("SumDiscountItemTot").Caption = "جمع مبلغ تخفیف اقلام فاکتور"
            .Item("SumTaxItemTot").Caption = "جمع مبلغ مالیات اقلام فاکتور"
            .Item("SumInvoiceIncreaseTot").Caption = "جمع مبلغ اضافات فاکتور"
            .Item("SumInvoiceDecreaseTot").Caption = "جمع مبلغ کسورات فاکتور"
            .Item("PayableTot").Caption = "مبلغ قابل پرداخت فاکتور"
            .Item("RowDesc").Caption = "توضیحات"
            .Remove("InsertedBy")
            .Remove("UpdatedBy")
            .Item("FDateInsert").Caption = "تاریخ ثبت رکورد"
            .Item("FDateUpdate").Caption = "تاریخ ویرایش رکورد"
            .Item("FTimeInsert").Caption = "زمان ثبت رکورد"
            .Item("FTimeUpdate").Caption = "زمان ویرایش رکورد"
            .Item("InsertServerDateTime").Caption = "تاریخ و زمان ثبت رکورد در سرور"
            .Item("UpdateServerDateTime").Caption = "تاریخ و زمان ویرایش رکورد در سرور"
            .Item("RowUpdateVersion").Caption = "نسخه رکورد"
            .Item("InsertedBy_N").Caption = "کاربر ثبت کننده"
            .Item("UpdatedBy_N").Caption = "کاربر ویرایش کننده"
            .Remove("UniqueIdentifierValue")
        End With
        ' The same trimmed table feeds both the report and the chart.
        UcGridToolBar1.DataTableFastReport = dt
        UcGridToolBar1.DataTableChart = dt
        '========================================================================================
        UcGridToolBar1.DataTableFastReportParams = ReportParameters()

    End Sub
    Private Function ReportParameters() As DataTable
        ' Builds a one-row table of the filter values shown on screen, for use as report
        ' parameters.
        ReportParameters = New DataTable

        Try
            With ReportParameters
                .Columns.Add("FDate_1")
                .Columns.Add("FDate_2")
                .Columns.Add("DocNo_1")
                .Columns.Add("DocNo_2")
                .Columns.Add("GN_Person_GN_Fix_PersonType_ID_Vendor_C")
                .Columns.Add("GN_Person_ID_Vendor_N")
                .Columns.Add("GN_Person_GN_Fix_PersonType_ID_Supplier_C")
                .Columns.Add("GN_Person_ID_Supplier_N")

                .Columns("FDate_1").Caption = "از تاریخ"
                .Columns("FDate_2").Caption = "تا تاریخ"
                .Columns("DocNo_1").Caption = "از شماره"
                .Columns("DocNo_2").Caption = "تا شماره"
                .Columns("GN_Person_GN_Fix_PersonType_ID_Vendor_C").Caption = "کد فروشنده"
                .Columns("GN_Person_ID_Vendor_N").Caption = "نام فروشنده"
                .Columns("GN_Person_GN_Fix_PersonType_ID_Supplier_C").Caption = "کد کارپرداز"
                .Columns("GN_Person_ID_Supplier_N").Caption = "نام کارپرداز"
                ' With the range filter on, only the chosen pair of dates or document numbers is
                ' filled and the other pair is left empty. Vendor and supplier text is always
                ' included. If the checkbox is on but neither option is checked, no row is added.
                ' Any exception is caught, so the table may come back with columns but no row.
                If chkFilter_FDateOrDocNo.Checked Then
                    If optFDate.Checked Then
                        .Rows.Add(New Object() {UcFarsiDate1.Value, UcFarsiDate2.Value, "", "", txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text, txtGN_Person_ID_N_Vendor.Text, txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text, txtGN_Person_ID_N_Supplier.Text})
                    ElseIf optDocNo.Checked Then
                        .Rows.Add(New Object() {"", "", txtDocNo1.Text, txtDocNo2.Text, txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text, txtGN_Person_ID_N_Vendor.Text, txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text, txtGN_Person_ID_N_Supplier.Text})

                    End If
                Else
                    .Rows.Add(New Object() {"", "", "", "", txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text, txtGN_Person_ID_N_Vendor.Text, txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text, txtGN_Person_ID_N_Supplier.Text})

                End If
            End With
        Catch ex As Exception
        End Try
    End Function

    Private Sub ShowEditForm()
        ' IsAccess and then CanEdit must both pass before the edit form opens; either one
        ' returning false stops the method silently.
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(60013, True) Then Exit Sub
        If GridEX1.RowCount = 0 OrElse IsNothing(GridEX1.CurrentRow) OrElse GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub


        Dim Edited_RowID As Int64
        Edited_RowID = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
        Dim o_PR_InvoiceH As New ERP_DatabaseLayer.Purchase.PR_InvoiceH()
        If Not o_PR_InvoiceH.CanEdit(Edited_RowID, True) Then Exit Sub


        ' The edit form opens without a modal wait and gets this form as CalledForm_.
        Dim FrmEdit As New PR_FrmNewInvoiceH()
        With FrmEdit
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit
            .RowID_ = Edited_RowID
            .Show()
        End With

    End Sub
    Private Sub ShowViewForm()
        ' Viewing has no access or CanEdit check; only a current row is required.
        If GridEX1.RowCount = 0 OrElse IsNothing(GridEX1.CurrentRow) OrElse GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim FrmView As New PR_FrmNewInvoiceH

        With FrmView
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.View
            .RowID_ = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
            .Show()
        End With
    End Sub
    Private Sub DeleteRecord()
        ' Deletion needs IsAccess plus the general CanDelete check before any row is looked at.
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(61013, True) Then Exit Sub
        If Not General.GN_Validation.CanDelete(True) Then Exit Sub

        '------------------------------------------------------------------------------
        Dim RowID As Int64
        Dim sel_item As Janus.Windows.GridEX.GridEXSelectedItem
        Dim o_PR_InvoiceH As ERP_DatabaseLayer.Purchase.PR_InvoiceH
        ' First pass: every selected invoice must pass CanDelete. The first one that fails becomes
        ' the current row and the method stops before the confirmation prompt, so nothing is
        ' deleted.
        For Each sel_item In GridEX1.SelectedItems
            RowID = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(sel_item.GetRow().Cells("RowID").Value, -1))
            o_PR_InvoiceH = New ERP_DatabaseLayer.Purchase.PR_InvoiceH
            If Not o_PR_InvoiceH.CanDelete(RowID, True) Then
                GridEX1.MoveTo(sel_item.GetRow())
                Exit Sub
            End If
        Next
        '------------------------------------------------------------------------------
        Dim Deleted_Count As Integer = GridEX1.SelectedItems.Count
        If Deleted_Count = 0 Then Exit Sub
        If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub
        '------------------------------------------------------------------------------
        Dim res As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()
        ' One connection and one transaction are shared by all three data-layer objects, so the
        ' warehouse, accounting and invoice deletions for all rows commit together.
        Dim cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim deleted As Integer = 0

        With ProgressBarItem1
            .Visible = True
            .Maximum = Deleted_Count
            .Minimum = 0
            .Value = 0
        End With

        Try
            cn.Open()
            Dim Tran As SqlClient.SqlTransaction = cn.BeginTransaction()

            Dim o_PR_InvoiceH_Tran As New ERP_DatabaseLayer.Purchase.PR_InvoiceH(Tran, cn)
            Dim o_WH_InputDocH As New ERP_DatabaseLayer.Warehouse.WH_InputDocH(Tran, cn)
            Dim o_AC_DocD As New ERP_DatabaseLayer.Accounting.AC_DocD(Tran, cn)

            Dim AC_Fix_AutoDoc As ERP_Common.Enums.AC_Fix_AutoDoc
            Dim PR_InvoiceH As Int64
            Dim WH_InputDocH As Int64
            For Each sel_item In GridEX1.SelectedItems
                PR_InvoiceH = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(sel_item.GetRow().Cells("RowID").Value, -1))

                '--Delete_InputOutPutDoc---------------------------------------------------------------------
                WH_InputDocH = o_WH_InputDocH.Get_RowID(3, PR_InvoiceH, True)
                ' Get_RowID gives -1 when the invoice has no warehouse input document, so that
                ' step is skipped.
                If WH_InputDocH <> -1 Then
                    If Not o_WH_InputDocH.Delete_(WH_InputDocH) Then
                        ' Exit Try skips Commit and leaves res False, so the error path below runs
                        ' and the success message is not shown.
                        Exit Try
                    End If
                End If
                '---------------------------------------------------------------------------------------------
                AC_Fix_AutoDoc = ERP_Common.Enums.AC_Fix_AutoDoc.PR_InvoiceH_1
                AC_Fix_AutoDoc = ERP_Common.Enums.AC_Fix_AutoDoc.PR_InvoiceH_2
                ' The accounting rows for the invoice are removed before the invoice header
                ' itself.
                If Not o_AC_DocD.Delete_2(AC_Fix_AutoDoc, PR_InvoiceH) Then
                    GridEX1.MoveTo(sel_item.GetRow())
                    Exit Try
                End If
                If Not o_PR_InvoiceH_Tran.Delete_(Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(PR_InvoiceH, -1))) Then
                    GridEX1.MoveTo(sel_item.GetRow())
                    Exit Try
                End If
                '---------------------------------------------------------------------------------------------
                deleted += 1
                ' The progress bar advances once per invoice, and Refresh and DoEvents let the bar
                ' repaint during a long loop.
                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                My.Application.DoEvents()
            Next

            ' Commit is reached only after every selected invoice has passed all three delete
            ' steps.
            Tran.Commit()
            res = True
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        Finally
        End Try

        ' The connection is closed whether or not the transaction committed.
        If cn.State = ConnectionState.Open Then
            cn.Close()
        End If

        ' On success with at least one row deleted, the grid is refilled and the count is shown.
        ' Otherwise the collected error is displayed.
        If res Then
            If deleted > 0 Then
                Fill_Grid()
                Msg.Info("تعداد " & deleted.ToString() & " رکورد حذف گردید ")
            End If
        Else
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If

        '------------------------------------------------------------------------------
        ProgressBarItem1.Visible = False
    End Sub
    '================================================================================

    Private Sub LoadSettings()
        Try
            ' Applies the shared grid style; any error is ignored so loading continues.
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
    '================================================================================
End Class
