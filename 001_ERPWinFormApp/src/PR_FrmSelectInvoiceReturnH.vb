' Lists purchase-invoice-return headers in a grid, filtered by vendor, supplier, a date or
' document-number range, and a free where clause, and acts on the selected rows. Fill_Grid is the
' single refresh path. It reads the filter controls and the fields holding the chosen vendor and
' supplier IDs, gets a DataTable from the database layer's Select_All, binds it, rebuilds the
' report tables from a copy and returns to the previously current row. Edit, view, attachment and
' linked-receipt actions open other forms non-modally for the current row. DeleteRecord removes
' every selected row, with its linked warehouse and accounting records, inside one SQL
' transaction. FormLoadEvents sets the default where condition before the first Fill_Grid, and
' each later refresh reuses the clause from the last search.
Imports ERP_Common.Enums
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation

Public Class PR_FrmSelectInvoiceReturnH
    ''' <summary>
    ''' RowID of the row that was current before the last refresh, or -1 when there was none;
    ''' Fill_Grid uses it to move back to that row after rebinding.
    ''' </summary>
    Dim current_RowID As Long = -1
    ''' <summary>
    ''' Result of the last Select_All call and the grid's data source; SetFastReportDataTable builds
    ''' the report table from a copy of it, so the grid keeps every column.
    ''' </summary>
    Dim dt_ As New DataTable
    ''' <summary>
    ''' Selected vendor filter passed to Select_All; -1 means no vendor was chosen, and the remove
    ''' button resets it to that value.
    ''' </summary>
    Dim GN_Person_GN_Fix_PersonType_ID_Vendor_ As Long = -1
    ''' <summary>
    ''' Selected supplier filter, kept the same way as the vendor field, with -1 for none.
    ''' </summary>
    Dim GN_Person_GN_Fix_PersonType_ID_Supplier_ As Long = -1

    Dim IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' Read only in FormLoadEvents, so it has to be set before the form is shown to have any
    ''' effect.
    ''' </summary>
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property


    Dim WhereCondition_ As String
    ''' <summary>
    ''' FormLoadEvents overwrites the backing field with the default clause, so a value set before
    ''' loading is replaced; after that only the two search controls change it.
    ''' </summary>
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(value As String)
            WhereCondition_ = value
        End Set
    End Property

    Private Sub ThisForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Escape first hides the advanced search panel if it is open and closes the form only on a
    ''' second press. F2 and F3 act only when the toolbar shows the matching button, so the
    ''' toolbar's visibility settings also govern the shortcuts.
    ''' </summary>
    Private Sub ThisForm_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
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

    ''' <summary>
    ''' Home and End are guarded by RowCount so they do nothing on an empty grid.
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
    ''' Double-clicking goes through the same permission and CanEdit checks as the toolbar edit
    ''' button.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(sender As Object, e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_Edit_Click()
    End Sub

    ''' <summary>
    ''' The three guards ensure a real data row is current before its RowID cell is read.
    ''' </summary>
    Private Sub GridEX1_ColumnButtonClick(sender As Object, e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Select Case e.Column.Key.ToUpper
            ' For the receipt-number column, the linked receipt/payment header is looked up from
            ' the return's ID and opened read-only; -1 from the lookup means no link exists, and
            ' nothing opens.
            Case "RPH_DocNo".ToUpper
                Dim PR_InvoiceReturnH_ID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

                Dim obj As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnH
                Dim TR_PR_RecPayH_ID As Long = obj.Get_TR_RecPayH_ID(PR_InvoiceReturnH_ID)

                If TR_PR_RecPayH_ID = -1 Then Exit Sub

                Dim frm As New TR_FrmNewRecPayH
                With frm
                    .FormMode_ = ERP_Common.Enums.FrmNewEditModes.View
                    .RowID_ = TR_PR_RecPayH_ID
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
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub

    ''' <summary>
    ''' Both search controls replace the whole stored clause rather than adding to it, then refresh;
    ''' only the floating panel hides itself after a search.
    ''' </summary>
    Private Sub ucWhere1_Search_Click(WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub
    Private Sub ucWhere2_Search_Click(WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub

    ''' <summary>
    ''' Shared handler for the filter checkbox and both option buttons. It first disables every date
    ''' and document-number control, then enables only the group whose option is checked, and only
    ''' while the filter checkbox is on. With the checkbox off, both groups stay disabled.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkFilter_FDateOrDocNo.CheckedChanged, optFDate.CheckedChanged, optDocNo.CheckedChanged
        UcFarsiDate1.Enabled = False
        UcFarsiDate2.Enabled = False
        txtDocNo1.Enabled = False
        txtDocNo2.Enabled = False
        lblDocNo1.Enabled = False
        lblDocNo2.Enabled = False
        lblFDate1.Enabled = False
        lblFDate2.Enabled = False

        If (optFDate.Checked And chkFilter_FDateOrDocNo.Checked = True) = True Then
            UcFarsiDate1.Enabled = True
            UcFarsiDate2.Enabled = True
            lblFDate1.Enabled = True
            lblFDate2.Enabled = True

            UcFarsiDate1.Focus()

        ElseIf (optDocNo.Checked And chkFilter_FDateOrDocNo.Checked = True) = True Then
            txtDocNo1.Enabled = True
            txtDocNo2.Enabled = True
            lblDocNo1.Enabled = True
            lblDocNo2.Enabled = True
            txtDocNo1.Focus()

        End If
    End Sub

    ''' <summary>
    ''' Opens the attachment list for the current return, non-modally, keyed by the return's RowID
    ''' and its appendix type; the header text shown there includes the row's document number.
    ''' </summary>
    Private Sub btnGN_Appendix_Click(sender As Object, e As EventArgs) Handles btnGN_Appendix.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim RowID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        Dim RowCode As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("DocNo").Value, "")

        Dim frm As New GN_FrmSelectAppendix()

        With frm
            .IsShowMaximized = False
            .GN_Fix_AppendixType_ID_ = ERP_Common.Enums.GN_Fix_AppendixType.PR_InvoiceReturnH
            .DocumentID_ = RowID
            .DocumentInfo_ = "ضمائم مربوط به فاکتور برگشت از خرید به شماره : " & RowCode


            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Adds each grid row index to the selection one at a time; the button stays disabled during
    ''' the loop, and any exception is ignored, leaving the rows added so far selected.
    ''' </summary>
    Private Sub btnSelectAll_Click(sender As Object, e As EventArgs) Handles btnSelectAll.Click
        Try
            btnSelectAll.Enabled = False
            For i As Integer = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(i)
            Next

        Catch ex As Exception
        Finally
            btnSelectAll.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Opens a modal person picker limited to the vendor person type. On a pick, it stores the
    ''' returned ID and shows that person's code and name. The grid is not refreshed here; the new
    ''' filter applies at the next Fill_Grid.
    ''' </summary>
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Vendor_Click(sender As Object, e As EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Click
        Try

            Using frm As New GN_FrmReturnPerson_PersonType
            With frm
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Vendor
                .ShowDialog()

                If .IsSelected Then
                    GN_Person_GN_Fix_PersonType_ID_Vendor_ = .ReturnRowID
                    Dim ObjPersonType As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType()
                    txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = ObjPersonType.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Vendor_)
                    txtGN_Person_ID_N_Vendor.Text = ObjPersonType.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Vendor_)

                End If
            End With
            End Using
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Clears the vendor filter back to -1 so Select_All stops filtering by vendor at the next
    ''' refresh.
    ''' </summary>
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Click(sender As Object, e As EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Click
        GN_Person_GN_Fix_PersonType_ID_Vendor_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = ""
        txtGN_Person_ID_N_Vendor.Text = ""
    End Sub


    ''' <summary>
    ''' Same flow as the vendor picker, but limited to the supplier person type and stored in the
    ''' supplier field.
    ''' </summary>
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Supplier_Click(sender As Object, e As EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Click
        Try

            Using frm As New GN_FrmReturnPerson_PersonType
            With frm
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Supplier
                .ShowDialog()

                If .IsSelected Then
                    GN_Person_GN_Fix_PersonType_ID_Supplier_ = .ReturnRowID
                    Dim ObjPersonType As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType()
                    txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text = ObjPersonType.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Supplier_)
                    txtGN_Person_ID_N_Supplier.Text = ObjPersonType.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Supplier_)

                End If
            End With
            End Using
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Clears the supplier filter back to -1.
    ''' </summary>
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Supplier_Click(sender As Object, e As EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Supplier.Click
        GN_Person_GN_Fix_PersonType_ID_Supplier_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text = ""
        txtGN_Person_ID_N_Supplier.Text = ""
    End Sub

#Region "Form Functions"

    ''' <summary>
    ''' The toolbar's unique name combines the form name and the current user's RowID, while the
    ''' report name uses the form name alone. Both date boxes start at today's date. The first
    ''' Fill_Grid runs before the search and toolbar controls are loaded, and styling is applied
    ''' last through LoadSettings.
    ''' </summary>
    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If

        With UcGridToolBar1
            .UniqName = Me.Name & CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = CnString
        End With


        ' The default clause starts with "and", so the query layer appends it after its own
        ' conditions; the constant-true test adds no restriction.
        WhereCondition_ = "and (1=1)"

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
    ''' The date and number boxes are always passed to Select_All; SelectSearchMode_ decides which
    ''' pair, if either, is used. Unparsable document numbers become -1.
    ''' </summary>
    Public Sub Fill_Grid()

        '------------------------------------
        Set_current_RowID()
        '------------------------------------

        '-------------------------------
        Dim obj As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnH
        '-------------------------------

        Dim DocNo1 As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1)
        Dim DocNo2 As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1)

        ' The mode stays none unless the filter checkbox is on and one of the two options is
        ' checked.
        Dim SelectSearchMode_ As SearchDocs = SearchDocs.none
        If chkFilter_FDateOrDocNo.Checked Then
            If optDocNo.Checked = True Then
                SelectSearchMode_ = SearchDocs.DocNo

            ElseIf optFDate.Checked = True Then
                SelectSearchMode_ = SearchDocs.FDate

            End If
        End If

        dt_ = obj.Select_All(GN_Person_GN_Fix_PersonType_ID_Vendor_, GN_Person_GN_Fix_PersonType_ID_Supplier_, UcFarsiDate1.Value, UcFarsiDate2.Value, DocNo1, DocNo2, SelectSearchMode_, WhereCondition_)

        ' Rebinding resets the grid position, which is why the current RowID was captured first.
        GridEX1.DataSource = dt_

        ' Every column named in SetFastReportDataTable must exist in the new table, or an
        ' exception stops Fill_Grid before the row is restored.
        SetFastReportDataTable()

        ' Moves back to the row whose RowID matches the remembered value. For example, if row 57
        ' was current and still exists after the refresh, it becomes current again. After a
        ' delete, the removed row is not found.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)

    End Sub

    ''' <summary>
    ''' Resets to -1 first so any early exit leaves "no row" rather than a stale ID.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1

        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub


    ''' <summary>
    ''' Builds the table used for printing and charts from a copy of dt_, so removing columns here
    ''' leaves the grid's bound table unchanged. ID and audit columns are removed, and the visible
    ''' ones get display captions.
    ''' </summary>
    Private Sub SetFastReportDataTable()
        'FastReport Data 
        Dim dt__ As DataTable = dt_.Copy

        With dt__.Columns
            '------------------------------
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("GN_Person_GN_Fix_PersonType_ID_Vendor")
            .Remove("GN_Person_GN_Fix_PersonType_ID_Supplier")
            .Remove("PR_Fix_PercentOrPrice_ID_Discount")
            .Remove("PR_Fix_PercentOrPrice_ID_Tax")
            .Remove("PR_InvoiceH_ID")
            .Remove("TR_RecPayH_ID")

            '------------------------------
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

            .Item("RPH_DocNo").Caption = "شماره رسید دریافت"
            .Item("RowDesc").Caption = "توضیحات"

            '------------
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
            '------------
        End With


        ' The report and the chart share one table instance.
        UcGridToolBar1.DataTableFastReport = dt__
        UcGridToolBar1.DataTableChart = dt__

        UcGridToolBar1.DataTableFastReportParams = ReportParameters()
    End Sub

    ''' <summary>
    ''' Returns a one-row table describing the active filters for the report header. The date or
    ''' number pair is filled according to the chosen option, with the other pair left blank. Vendor
    ''' and supplier code and name are always included. If the filter checkbox is on but neither
    ''' option is checked, no row is added. Exceptions are ignored and the table is returned as
    ''' built so far.
    ''' </summary>
    Private Function ReportParameters() As DataTable
        Dim dt As New DataTable
        Try
            With dt
                '--------------------------------------------------
                .Columns.Add("FDate_1")
                .Columns.Add("FDate_2")
                .Columns.Add("DocNo_1")
                .Columns.Add("DocNo_2")
                .Columns.Add("GN_Person_GN_Fix_PersonType_ID_Vendor_C")
                .Columns.Add("GN_Person_ID_Vendor_N")
                .Columns.Add("GN_Person_GN_Fix_PersonType_ID_Supplier_C")
                .Columns.Add("GN_Person_ID_Supplier_N")

                '--------
                .Columns("FDate_1").Caption = "از تاریخ"
                .Columns("FDate_2").Caption = "تا تاریخ"
                .Columns("DocNo_1").Caption = "از شماره"
                .Columns("DocNo_2").Caption = "تا شماره"
                .Columns("GN_Person_GN_Fix_PersonType_ID_Vendor_C").Caption = "کد فروشنده"
                .Columns("GN_Person_ID_Vendor_N").Caption = "نام فروشنده"
                .Columns("GN_Person_GN_Fix_PersonType_ID_Supplier_C").Caption = "کد کارپرداز"
                .Columns("GN_Person_ID_Supplier_N").Caption = "نام کارپرداز"


                If chkFilter_FDateOrDocNo.Checked Then
                    If optFDate.Checked = True Then
                        .Rows.Add(UcFarsiDate1.Value, UcFarsiDate2.Value, "", "", txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text, txtGN_Person_ID_N_Vendor.Text, txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text, txtGN_Person_ID_N_Supplier.Text)
                    ElseIf optDocNo.Checked Then
                        .Rows.Add("", "", txtDocNo1.Text, txtDocNo2.Text, txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text, txtGN_Person_ID_N_Vendor.Text, txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text, txtGN_Person_ID_N_Supplier.Text)
                    End If

                Else
                    '-- همه
                    .Rows.Add("", "", "", "", txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text, txtGN_Person_ID_N_Vendor.Text, txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text, txtGN_Person_ID_N_Supplier.Text)
                End If


                '--------------------------------------------------
            End With
        Catch ex As Exception
        End Try
        Return dt
    End Function



    ''' <summary>
    ''' Requires permission code 60014 and a current data row, then asks the database layer whether
    ''' this return may be edited; that call's second argument is true. The edit form opens
    ''' non-modally with this form as its caller.
    ''' </summary>
    Private Sub ShowEditForm()
        If ERP_DatabaseLayer.General.Functions.IsAccess(60014, True) = False Then Exit Sub
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub


        Dim PR_InvoiceReturnH_ID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)


        Dim obj As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnH

        If obj.CanEdit(PR_InvoiceReturnH_ID, True) = False Then Exit Sub


        Dim frm As New PR_FrmNewInvoiceReturnH
        With frm
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit

            '---------------
            .RowID_ = PR_InvoiceReturnH_ID
            '---------------

            .Show()

        End With
    End Sub

    ''' <summary>
    ''' Unlike editing, viewing checks no permission and no CanEdit, only that a data row is
    ''' current.
    ''' </summary>
    Private Sub ShowViewForm()
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub


        Dim frm As New PR_FrmNewInvoiceReturnH
        With frm
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.View
            '---------------
            .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            '---------------

            .Show()

        End With
    End Sub

    ''' <summary>
    ''' Works in two passes. The first checks CanDelete for every selected row and stops at the
    ''' first refusal, moving the grid to that row. Then, after the user confirms, a single
    ''' transaction deletes for each row its linked warehouse output document, its accounting rows
    ''' and the return header, in that order.
    ''' </summary>
    Private Sub DeleteRecord()
        If ERP_DatabaseLayer.General.Functions.IsAccess(61014, True) = False Then Exit Sub
        If General.GN_Validation.CanDelete(True) = False Then Exit Sub

        ' This loop deletes nothing; it only checks each row, so a refusal leaves every row in
        ' place.
        For Each SelectedRow As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
            'برگشت ندارد
            Dim PR_InvoiceReturnH_ID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(SelectedRow.GetRow.Cells("RowID").Value, -1)

            Dim obj As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnH

            If obj.CanDelete(PR_InvoiceReturnH_ID, True) = False Then
                GridEX1.MoveTo(SelectedRow.GetRow)
                Exit Sub
            End If
        Next

        '----- Selected Row Count ---------
        Dim SelectedRowCount As Integer = GridEX1.SelectedItems.Count
        ' Also stops when nothing is selected, before the confirmation prompt.
        If SelectedRowCount = 0 Then Exit Sub
        '----- Selected Row Count ---------

        If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub


        Dim DeleteRes As Boolean = False
        ' Clears the shared error holder so the message shown on failure comes from this run.
        Err_.ClearErr()

        Dim cn As New SqlClient.SqlConnection(CnString)
        Dim delete_count As Integer = 0

        With ProgressBarItem1
            .Visible = True
            ' The bar's maximum equals the selected count, so one step per deleted row fills it
            ' exactly.
            .Maximum = SelectedRowCount
            .Minimum = 0
            .Value = 0
        End With

        ' These controls are disabled so the selection cannot change while DoEvents lets other
        ' messages run inside the loop; Finally re-enables them.
        UcGridToolBar1.Enabled = False
        btnSelectAll.Enabled = False
        GridEX1.Enabled = False

        Try
            cn.Open()
            Dim trn As SqlClient.SqlTransaction
            trn = cn.BeginTransaction

            ' All three data objects share the same connection and transaction, so their deletes
            ' are committed or left uncommitted together.
            Dim obj As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnH(trn, cn)
            Dim objSUS_InvoiceSale As New ERP_DatabaseLayer.Warehouse.WH_OutputDocH(trn, cn)

            Dim objAC_DocD As New ERP_DatabaseLayer.Accounting.AC_DocD(trn, cn)
            Dim AC_Fix_AutoDoc_ID As AC_Fix_AutoDoc

            For Each SelectedRow As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                '---------------------------------------
                Dim PR_InvoiceReturnH_ID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(SelectedRow.GetRow.Cells("RowID").Value, -1)
                '------------------------
                Dim WH_PR_OutputDocH_ID As Long = objSUS_InvoiceSale.Get_RowID(2, PR_InvoiceReturnH_ID, True)

                ' -1 means no warehouse output document is linked to this return, so that step is
                ' skipped. A failed delete leaves the Try through Exit Try, which skips Commit, so
                ' nothing from the batch is committed.
                If WH_PR_OutputDocH_ID <> -1 Then
                    If objSUS_InvoiceSale.Delete_(WH_PR_OutputDocH_ID) = False Then
                        Exit Try
                    End If
                End If

                '==============================================
                '------------------------
                AC_Fix_AutoDoc_ID = AC_Fix_AutoDoc.none

                '------------------------
                'برگشت از خرید
                AC_Fix_AutoDoc_ID = 31

                '------------------------
                If objAC_DocD.Delete_2(AC_Fix_AutoDoc_ID, PR_InvoiceReturnH_ID) = False Then
                    ' Each failure moves the grid to the row that failed before leaving, so the
                    ' user sees which return stopped the batch.
                    GridEX1.MoveTo(SelectedRow.GetRow)
                    Exit Try
                End If


                '------------------------
                If obj.Delete_(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(PR_InvoiceReturnH_ID, -1)) = False Then
                    GridEX1.MoveTo(SelectedRow.GetRow)
                    Exit Try
                Else
                    ' Counts only headers actually deleted; the count is reported only after a
                    ' successful commit.
                    delete_count += 1


                End If
                '==============================================

                ProgressBarItem1.Value += 1
                Bar1.Refresh()

                ' Lets the progress bar repaint between rows while the loop keeps running on the
                ' UI thread.
                My.Application.DoEvents()

            Next

            ' Reached only if every row succeeded; DeleteRes stays False after any Exit Try or
            ' exception.
            trn.Commit()

            DeleteRes = True

        Catch ex As Exception
            ' Only the exception message is kept; it is shown later by Err_.MsgErr.
            Err_.ErrDesc = ex.Message
        Finally
            UcGridToolBar1.Enabled = True
            btnSelectAll.Enabled = True
            GridEX1.Enabled = True
        End Try

        ' Runs on both success and failure, because the Catch reports the exception and execution
        ' continues here.
        If cn.State = ConnectionState.Open Then
            cn.Close()
        End If


        ' On success with at least one deletion, the grid is refilled and the count is reported.
        ' Any failure shows the stored error instead, without refreshing.
        If DeleteRes Then
            If delete_count > 0 Then
                Fill_Grid()
                Msg.Info("تعداد " & delete_count.ToString & " رکورد حذف گردید ")
            End If
        Else
            Err_.MsgErr()
        End If


        ' The progress bar is hidden on every path that reached the delete phase.
        ProgressBarItem1.Visible = False

    End Sub


    ''' <summary>
    ''' Applies the shared grid style; any error is ignored so loading still completes.
    ''' </summary>
    Private Sub LoadSettings()
        '===================================
        Try
            ClsGeneral.SetDatagridviewStyle(GridEX1)

        Catch ex As Exception
        End Try

    End Sub

    Private Sub SaveSettings()

        '===================================
        Try
        Catch ex As Exception
        End Try

    End Sub


    Private Sub SetUserAccess()

    End Sub


#End Region

End Class
