' Lists sales invoice returns in a Janus grid, filtered by customer, marketer, sale centre,
' delivery place, and either a Farsi date range or a document number range, plus a free where
' condition. Fill_Grid reads those filters and calls SL_InvoiceReturnH.Select_All. It binds the
' result to the grid and hands a column-trimmed, captioned copy and a one-row parameter table to
' the toolbar for reports and charts. Toolbar buttons, keys and double clicks open
' SL_FrmNewInvoiceReturnH in edit or view mode. Deletion removes each selected return's linked
' warehouse input document, accounting lines and header inside one SQL transaction.
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common

Public Class SL_FrmSelectInvoiceReturnH

#Region "Variables"
    ''' <summary>
    ''' RowID of the grid's current row, captured before each refill so Fill_Grid can find the same
    ''' record again afterwards; -1 means no row was current.
    ''' </summary>
    Private current_RowID As Long = -1
    ''' <summary>
    ''' Last result of Select_All, bound to the grid; SetFastReportDataTable works on a copy so the
    ''' bound table keeps all its columns.
    ''' </summary>
    Private dt_ As New DataTable
    ''' <summary>
    ''' Selected customer and marketer filter IDs for Select_All; -1 is the starting value and the
    ''' value the remove buttons restore.
    ''' </summary>
    Private GN_Person_GN_Fix_PersonType_ID_Customer_ As Long = -1
    Private GN_Person_GN_Fix_PersonType_ID_Marketer_ As Long = -1

#End Region

#Region "Public Properties"
    Private IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' Read only in FormLoadEvents, so a caller must set it before the form loads;
    ''' GN_FrmSelectAppendix is opened with the same property set to False.
    ''' </summary>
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
    ''' Extra condition passed as the last argument of Select_All; each ucWhere search replaces it
    ''' entirely, and FormLoadEvents starts it as "and (1=1)".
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

#Region "Common Form Events"
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the floating ucWhere2 panel first if it is open, so a second Escape is
        ' needed to close the form; F2 and F3 only act when the matching toolbar button is
        ' visible.
        Select Case e.KeyCode
            Case Keys.Escape
                If Me.ucWhere2.Visible = True Then
                    Me.ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Keys.Insert
            Case Keys.F2
                If UcGridToolBar1.btnEdit_Visible = True Then
                    UcGridToolBar1_Edit_Click()
                End If
            Case Keys.F3
                If UcGridToolBar1.btnView_Visible = True Then
                    UcGridToolBar1_View_Click()
                End If
        End Select
    End Sub

#End Region

#Region "Grid Events"
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                ' MoveFirst and MoveLast run only when there is at least one row.
                If Me.GridEX1.RowCount > 0 Then Me.GridEX1.MoveFirst()
            Case Keys.End
                If Me.GridEX1.RowCount > 0 Then Me.GridEX1.MoveLast()
        End Select
    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ' Double click goes through the edit path, so it is still gated by the edit access check
        ' and CanEdit.
        UcGridToolBar1_Edit_Click()
    End Sub

    Private Sub GridEX1_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick
        ' Guards against an empty grid or a group or header row, which has a negative RowIndex and
        ' no RowID cell to read.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' Only the RPH_DocNo button column acts: it opens the linked receive/pay document
        ' read-only, and Get_TR_RecPayH_ID returning -1 means the return has none, so nothing
        ' opens.
        Select Case e.Column.Key.ToUpper
            Case "RPH_DocNo".ToUpper
                Dim RowID As Long = Convert.ToInt64(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
                Dim clsH As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnH
                Dim TR_RecPayH_ID As Long = clsH.Get_TR_RecPayH_ID(RowID)
                If TR_RecPayH_ID = -1 Then Exit Sub
                Dim frm As New TR_FrmNewRecPayH
                With frm
                    .FormMode_ = Enums.FrmNewEditModes.ShowView
                    .RowID_ = TR_RecPayH_ID
                    .CalledForm_ = Me
                    .Show()
                    .Focus()
                End With
        End Select
    End Sub

#End Region

#Region "UcGridToolBar Events"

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
        ' Toggles the ucWhere2 search panel and brings it in front of the grid it overlays.
        Me.ucWhere2.Visible = Not Me.ucWhere2.Visible
        Me.ucWhere2.BringToFront()
    End Sub

#End Region

#Region "ucwhere1 Events"

    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        ' The new clause replaces the previous one rather than being combined with it, then the
        ' grid is reloaded with all other filters as they stand.
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub

#End Region

#Region "ucwhere2 Events"

    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ' The panel is hidden only after Fill_Grid has run with the new clause.
        Me.ucWhere2.Visible = False
    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        Me.ucWhere2.Visible = False
    End Sub
#End Region

#Region "optfdate handler"
    Private Sub optFDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optFDate.CheckedChanged, optDocNo.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged
        ' Every date and number control is disabled first, then at most one group is re-enabled:
        ' with the filter box checked and optFDate selected only the date pickers turn on; with
        ' the box unchecked both groups stay disabled whichever option is selected.
        UcFarsiDate1.Enabled = False
        UcFarsiDate2.Enabled = False
        txtDocNo1.Enabled = False
        txtDocNo2.Enabled = False
        lblDocNo1.Enabled = False
        lblDocNo2.Enabled = False
        lblFDate1.Enabled = False
        lblFDate2.Enabled = False

        If optFDate.Checked = True And chkFilter_FDateOrDocNo.Checked = True Then
            UcFarsiDate1.Enabled = True
            UcFarsiDate2.Enabled = True
            lblFDate1.Enabled = True
            lblFDate2.Enabled = True
            UcFarsiDate1.Focus()
        ElseIf optDocNo.Checked = True And chkFilter_FDateOrDocNo.Checked = True Then
            txtDocNo1.Enabled = True
            txtDocNo2.Enabled = True
            lblDocNo1.Enabled = True
            lblDocNo2.Enabled = True
            txtDocNo1.Focus()
        End If
    End Sub
#End Region

#Region "btnGN_Appendix handlers"
    Private Sub btnGN_Appendix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGN_Appendix.Click
        ' Needs a real current row, because its RowID is the document the appendix list is
        ' attached to and its DocNo goes into the header text.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim DocumentID As Long = Convert.ToInt64(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
        Dim DocNo As String = GetStringValue(GridEX1.CurrentRow.Cells("DocNo").Value, "")
        Dim frm As New GN_FrmSelectAppendix
        With frm
            .IsShowMaximized = False
            .GN_Fix_AppendixType_ID_ = Enums.GN_Fix_AppendixType.SL_InvoiceReturnH
            .DocumentID_ = DocumentID
            .DocumentInfo_ = "ضمائم مربوط به فاکتور برگشت از فروش به شماره : " & DocNo
            .Show()
            .Focus()
        End With
    End Sub

#End Region

#Region "btnSelectAll handlers"
    Private Sub btnSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            btnSelectAll.Enabled = False
            ' Adds every row index 0 to RowCount-1 to the selection; the button is disabled during
            ' the loop and Finally re-enables it even if an add throws.
            For i As Integer = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(i)
            Next
        Catch ex As Exception

        Finally
            btnSelectAll.Enabled = True
        End Try
    End Sub
#End Region

#Region "Select Customer"
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Customer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Customer.Click
        Try
            ' The picker is modal and disposed by Using after it closes; only when IsSelected is
            ' True is the chosen ID stored and the code and name looked up for display.
            Using frm As New GN_FrmReturnPerson_PersonType
            With frm
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Customer
                .ShowDialog()
                If .IsSelected = True Then
                    GN_Person_GN_Fix_PersonType_ID_Customer_ = .ReturnRowID
                    Dim clsPerson As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType()
                    ' The ID drives the grid filter, while these two textboxes supply the customer
                    ' code and name shown in the report parameters.
                    txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text = clsPerson.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Customer_)
                    txtGN_Person_ID_N_Customer.Text = clsPerson.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Customer_)
                End If
            End With
            End Using

        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Customer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Customer.Click
        ' Resetting to -1 and blanking both textboxes clears this filter from the query and from
        ' the report parameters alike.
        GN_Person_GN_Fix_PersonType_ID_Customer_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text = ""
        txtGN_Person_ID_N_Customer.Text = ""
    End Sub

#End Region

#Region "Select Marketer"
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Marketer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Marketer.Click
        Try
            Using frm As New GN_FrmReturnPerson_PersonType
            With frm
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Marketer
                .ShowDialog()
                If .IsSelected = True Then
                    ' Same flow as the customer picker, but with the Marketer person type, storing
                    ' into the marketer ID and textboxes.
                    GN_Person_GN_Fix_PersonType_ID_Marketer_ = .ReturnRowID
                    Dim clsPerson As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType()
                    txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text = clsPerson.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Marketer_)
                    txtGN_Person_ID_N_Marketer.Text = clsPerson.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Marketer_)
                End If
            End With
            End Using

        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Supplier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Marketer.Click
        ' Handles the marketer remove button despite its Supplier name, clearing the marketer ID
        ' and both marketer textboxes.
        GN_Person_GN_Fix_PersonType_ID_Marketer_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text = ""
        txtGN_Person_ID_N_Marketer.Text = ""
    End Sub

#End Region

#Region "Methods"
    Private Sub FormLoadEvents()
        ' Maximizes unless a caller set IsShowMaximized to False before the form was shown.
        If IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If

        ' The two lookup filters get their company restriction before Fill_Grid reads their
        ' ReturnId values.
        Set_ucf_Properties_ucfSL_DeliveryPlace()
        Set_ucf_Properties_ucfSL_SaleCenter()

        With UcGridToolBar1
            ' The toolbar's UniqName joins the form name with the current user's RowID, so the
            ' same form gives each user a different key, while UniqNameReport uses the form name
            ' alone.
            .UniqName = Me.Name & ERP_Common.PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = ERP_Common.PublicVariables.CnString
        End With

        ' Default clause for Select_All until a ucWhere search replaces it.
        WhereCondition_ = "and (1=1)"
        ' Both date pickers start at the current Farsi date, so switching to date filtering with
        ' no edits searches a single day.
        UcFarsiDate1.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        UcFarsiDate2.Value = WelmeviaLibrary.FarsiDate.strFarsiDate

        ' The grid is filled before the toolbar's UserControl_Load and LoadSettings run, so the
        ' toolbar has report tables and the styling applies to a bound grid.
        Fill_Grid()
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        SetUserAccess()
        LoadSettings()
    End Sub

    Private Sub Set_ucf_Properties_ucfSL_SaleCenter()
        With ucfSL_SaleCenter
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim wc As String = ""
            ' Limits the sale centre lookup to the current company; for company RowID 7 the clause
            ' becomes "(GN_Company_ID = 7) " followed by CRLF.
            wc = wc & "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & ControlChars.CrLf
            .WhereClause = wc
        End With
    End Sub
    Private Sub Set_ucf_Properties_ucfSL_DeliveryPlace()
        With ucfSL_DeliveryPlace
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim wc As String = ""
            ' Same company restriction applied to the delivery place lookup.
            wc = wc & "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & ControlChars.CrLf
            .WhereClause = wc
        End With
    End Sub
    Public Sub Fill_Grid()
        ' Must run before DataSource is replaced, because the current row is lost once the grid is
        ' rebound.
        Set_current_RowID()

        Dim dtH As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnH
        Dim DocNo1, DocNo2 As Long
        ' Both number bounds are read on every refill, with -1 passed as the fallback value to
        ' GetNumericValue, even when the number filter is not in use.
        DocNo1 = Convert.ToInt64(GetNumericValue(txtDocNo1.Text, -1))
        DocNo2 = Convert.ToInt64(GetNumericValue(txtDocNo2.Text, -1))
        Dim SearchDocs_ As Enums.SearchDocs = Enums.SearchDocs.All
        ' With the filter box unchecked the mode stays All whichever option is selected; checked
        ' with optDocNo gives ByDocNo, and checked with optFDate gives ByFDate.
        If chkFilter_FDateOrDocNo.Checked = True Then
            If optDocNo.Checked = True Then
                SearchDocs_ = Enums.SearchDocs.ByDocNo
            ElseIf optFDate.Checked = True Then
                SearchDocs_ = Enums.SearchDocs.ByFDate
            End If
        End If


        ' All filters go in together: both person IDs, both lookup IDs, both dates, both numbers,
        ' the mode and the free clause; the dates and numbers are always passed and the mode tells
        ' Select_All which pair applies.
        dt_ = dtH.Select_All(GN_Person_GN_Fix_PersonType_ID_Customer_, GN_Person_GN_Fix_PersonType_ID_Marketer_, CLng(ucfSL_SaleCenter.ReturnId), CLng(ucfSL_DeliveryPlace.ReturnId), UcFarsiDate1.Value, UcFarsiDate2.Value, DocNo1, DocNo2, SearchDocs_, WhereCondition_)
        GridEX1.DataSource = dt_
        SetFastReportDataTable()
        ' Moves the cursor back to the row whose RowID was current before the refill; with
        ' current_RowID at -1 no row is expected to match.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)

    End Sub

    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        ' Reads the RowID cell of the current row, with -1 as the fallback when the value is not
        ' numeric.
        current_RowID = Convert.ToInt64(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
    End Sub

    Private Sub SetFastReportDataTable()
        ' A copy is trimmed so the grid's bound dt_ keeps the key columns that the edit, view,
        ' delete and appendix paths read.
        Dim dt2 As DataTable = dt_.Copy()
        With dt2.Columns
            ' DataColumnCollection.Remove throws when a column is absent, and Item returns Nothing
            ' for an unknown name, so Select_All's result must contain every column named here.
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("GN_Person_GN_Fix_PersonType_ID_Customer")
            .Remove("GN_Person_GN_Fix_PersonType_ID_Marketer")
            .Remove("SL_Fix_PercentOrPrice_ID_Discount")
            .Remove("SL_Fix_PercentOrPrice_ID_Tax")
            .Remove("SL_SaleCenter_ID")
            .Remove("SL_DeliveryPlace_ID")
            .Remove("SL_InvoiceH_ID")
            .Remove("TR_RecPayH_ID")

            .Item("DocNo").Caption = "شماره"
            .Item("FDate").Caption = "تاریخ"
            .Item("Conditions").Caption = "شرایط"
            .Item("DiscountPercent").Caption = "درصد تخفیف کلی"
            .Item("DiscountTot").Caption = "مبلغ تخفیف کلی"
            .Item("TaxPercent").Caption = "درصد مالیات کلی"
            .Item("TaxTot").Caption = "مبلغ مالیات کلی"
            .Item("CountDetail").Caption = "تعداد اقلام"
            .Item("GN_Person_GN_Fix_PersonType_ID_Customer_C").Caption = "کد مشتری"
            .Item("GN_Person_ID_Customer_N").Caption = "نام مشتری"
            .Item("GN_Person_GN_Fix_PersonType_ID_Marketer_C").Caption = "کد واسطه فروش"
            .Item("GN_Person_ID_Marketer_N").Caption = "نام واسطه فروش"
            .Item("SL_SaleCenter_ID_C").Caption = "کد مرکز فروش"
            .Item("SL_SaleCenter_ID_N").Caption = "نام مرکز فروش"
            .Item("SL_DeliveryPlace_ID_N").Caption = "نام مکان تحویل"
            .Item("SumItemTot").Caption = "جمع مبلغ کالاهای فاکتور"
            .Item("SumDiscountItemTot").Caption = "جمع مبلغ تخفیف اقلام فاکتور"
            .Item("SumTaxItemTot").Caption = "جمع مبلغ مالیات اقلام فاکتور"
            .Item("SumInvoiceIncreaseTot").Caption = "جمع مبلغ اضافات فاکتور"
            .Item("SumInvoiceDecreaseTot").Caption = "جمع مبلغ کسورات فاکتور"
            .Item("PayableTot").Caption = "مبلغ قابل پرداخت فاکتور"
            .Item("RPH_DocNo").Caption = "شماره اعلامیه پرداخت"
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
        ' The same trimmed table feeds both the report and the chart, and the parameters are
        ' rebuilt from the current filter controls on every refill.
        UcGridToolBar1.DataTableFastReport = dt2
        UcGridToolBar1.DataTableChart = dt2
        UcGridToolBar1.DataTableFastReportParams = ReportParameters()
    End Sub

    Private Function ReportParameters() As DataTable
        Dim dt As New DataTable
        Try
            With dt
                .Columns.Add("FDate_1")
                .Columns.Add("FDate_2")
                .Columns.Add("DocNo_1")
                .Columns.Add("DocNo_2")
                .Columns.Add("GN_Person_GN_Fix_PersonType_ID_Customer_C")
                .Columns.Add("GN_Person_ID_Customer_N")
                .Columns.Add("GN_Person_GN_Fix_PersonType_ID_Marketer_C")
                .Columns.Add("GN_Person_ID_Marketer_N")
                .Columns.Add("SL_SaleCenter_ID_C")
                .Columns.Add("SL_SaleCenter_ID_N")
                .Columns.Add("SL_DeliveryPlace_ID_N")

                .Columns("FDate_1").Caption = "از تاریخ"
                .Columns("FDate_2").Caption = "تا تاریخ"
                .Columns("DocNo_1").Caption = "از شماره"
                .Columns("DocNo_2").Caption = "تا شماره"
                .Columns("GN_Person_GN_Fix_PersonType_ID_Customer_C").Caption = "کد مشتری"
                .Columns("GN_Person_ID_Customer_N").Caption = "نام مشتری"
                .Columns("GN_Person_GN_Fix_PersonType_ID_Marketer_C").Caption = "کد واسطه فروش"
                .Columns("GN_Person_ID_Marketer_N").Caption = "نام واسطه فروش"
                .Columns("SL_SaleCenter_ID_C").Caption = "کد مرکز فروش"
                .Columns("SL_SaleCenter_ID_N").Caption = "نام مرکز فروش"
                .Columns("SL_DeliveryPlace_ID_N").Caption = "نام مکان تحویل"


                ' Exactly one row is added, and only the active range pair is filled: in date mode
                ' the number fields are blank, in number mode the date fields are blank, and with
                ' the box unchecked both pairs are blank. The person and lookup fields are always
                ' filled.
                If chkFilter_FDateOrDocNo.Checked = True Then
                    If optFDate.Checked = True Then
                        'from date
                        .Rows.Add(UcFarsiDate1.Value, UcFarsiDate2.Value, "", "", txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text, txtGN_Person_ID_N_Customer.Text, txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text, txtGN_Person_ID_N_Marketer.Text, ucfSL_SaleCenter.ReturnCode, ucfSL_SaleCenter.ReturnDesc, ucfSL_DeliveryPlace.ReturnDesc)
                    ElseIf optDocNo.Checked = True Then
                        ' Sends the raw textbox text, not the parsed DocNo1 and DocNo2 values, so
                        ' the report shows what the user typed.
                        .Rows.Add("", "", txtDocNo1.Text, txtDocNo2.Text, txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text, txtGN_Person_ID_N_Customer.Text, txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text, txtGN_Person_ID_N_Marketer.Text, ucfSL_SaleCenter.ReturnCode, ucfSL_SaleCenter.ReturnDesc, ucfSL_DeliveryPlace.ReturnDesc)
                    End If
                Else
                    .Rows.Add("", "", "", "", txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text, txtGN_Person_ID_N_Customer.Text, txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text, txtGN_Person_ID_N_Marketer.Text, ucfSL_SaleCenter.ReturnCode, ucfSL_SaleCenter.ReturnDesc, ucfSL_DeliveryPlace.ReturnDesc)
                End If

            End With
        Catch ex As Exception

        End Try
        ' Returned even if building it threw, in which case it may have columns but no row.
        Return dt
    End Function

    Private Sub ShowEditForm()
        ' Checks, in order, the access code shown, a real current row, and CanEdit for that RowID;
        ' the editor opens only when all pass.
        If ERP_DatabaseLayer.General.Functions.IsAccess(64014, True) = False Then Exit Sub
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        Dim RowID As Long = Convert.ToInt64(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
        Dim cls As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnH
        If cls.CanEdit(RowID, True) = False Then Exit Sub

        ' Opened modeless with CalledForm_ set to this form, so several editors can be open at
        ' once.
        Dim frmMain As New SL_FrmNewInvoiceReturnH
        With frmMain
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.ShowEdit
            .RowID_ = RowID
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' Unlike editing, viewing has no access or CanEdit check, only the current-row guard.
    ''' </summary>
    Private Sub ShowViewForm()
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim frmMain As New SL_FrmNewInvoiceReturnH
        With frmMain
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.ShowView
            .RowID_ = Convert.ToInt64(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
            .Show()
        End With
    End Sub

    Private Sub DeleteRecord()
        If ERP_DatabaseLayer.General.Functions.IsAccess(65014, True) = False Then Exit Sub
        ' First pass: every selected row must pass CanDelete before anything is deleted; the first
        ' failing row becomes current and nothing changes.
        For Each row As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
            Dim RowID As Long = Convert.ToInt64(GetNumericValue(row.GetRow.Cells("RowID").Value, -1))
            Dim cls As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnH
            If cls.CanDelete(RowID, True) = False Then
                GridEX1.MoveTo(row.GetRow)
                Exit Sub
            End If
        Next

        Dim DeletedRows As Integer = GridEX1.SelectedItems.Count
        If DeletedRows = 0 Then Exit Sub
        ' Confirmation is asked only after every selected row has passed the check.
        If WelmeviaLibrary.Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub
        Dim Result_ As Boolean = False
        ' Clears any earlier error so MsgErr below reports only a failure from this run.
        ERP_Common.PublicVariables.Err_.ClearErr()

        Dim con As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim DeletedRecordsCount As Integer = 0

        With Me.ProgressBarItem1
            .Visible = True
            .Maximum = DeletedRows
            .Minimum = 0
            .Value = 0
        End With
        Try
            con.Open()
            Dim command As SqlClient.SqlTransaction
            ' One transaction and connection are shared by the three data classes, so all rows are
            ' deleted together or not at all.
            command = con.BeginTransaction
            Dim cls As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnH(command, con)
            Dim cls_WH_InputDocH As New ERP_DatabaseLayer.Warehouse.WH_InputDocH(command, con)
            Dim cls_AC_DocD As New ERP_DatabaseLayer.Accounting.AC_DocD(command, con)
            For Each row As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim RowID As Long = Convert.ToInt64(GetNumericValue(row.GetRow.Cells("RowID").Value, -1))
                ' Looks up the warehouse input document linked to this return; -1 means there is
                ' none and the step is skipped.
                Dim WH_GN_InputDocH_ID As Long = cls_WH_InputDocH.Get_RowID(10, RowID, True)
                If WH_GN_InputDocH_ID <> -1 Then
                    If cls_WH_InputDocH.Delete_(WH_GN_InputDocH_ID) = False Then
                        Exit Try
                    End If
                End If

                Dim AC_FixAutoDoc As ERP_Common.Enums.AC_Fix_AutoDoc = ERP_Common.Enums.AC_Fix_AutoDoc.General
                AC_FixAutoDoc = ERP_Common.Enums.AC_Fix_AutoDoc.InvoiceReturnH
                ' The linked accounting lines, and then the return header, are deleted after the
                ' warehouse document, so dependent records go before the header.
                If cls_AC_DocD.Delete_2(AC_FixAutoDoc, RowID) = False Then
                    GridEX1.MoveTo(row.GetRow)
                    ' Exit Try skips Commit and leaves Result_ False; closing the connection
                    ' without Commit discards this row's work and every earlier row's. With three
                    ' rows selected, a failure on the second leaves all three in place and shows
                    ' the error.
                    Exit Try
                End If
                If cls.Delete_(Convert.ToInt64(GetNumericValue(RowID, -1))) = False Then
                    GridEX1.MoveTo(row.GetRow)
                    Exit Try
                End If
                DeletedRecordsCount = DeletedRecordsCount + 1
                Me.ProgressBarItem1.Value = Me.ProgressBarItem1.Value + 1
                Me.Bar1.Refresh()
                ' Refreshing the bar and calling DoEvents lets the progress bar repaint during a
                ' long loop on the UI thread.
                My.Application.DoEvents()
            Next
            command.Commit()
            Result_ = True
        Catch ex As Exception
            ' An exception is recorded in Err_ so the shared MsgErr call below shows it the same
            ' way as a failed delete call.
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        Finally
        End Try
        If con.State = ConnectionState.Open Then con.Close()

        ' Grid refresh and the count message happen only after a committed run that removed at
        ' least one row.
        If Result_ = True Then
            If DeletedRecordsCount > 0 Then
                Fill_Grid()
                WelmeviaLibrary.Msg.Info("تعداد " & DeletedRecordsCount.ToString & " رکورد حذف گردید ")

            End If
        Else
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If

        ' Hidden on both success and failure, after any message has been shown.
        Me.ProgressBarItem1.Visible = False
    End Sub

    Private Sub LoadSettings()
        Try
            ' Applies the shared grid styling; it runs after the first Fill_Grid, so it styles a
            ' bound grid.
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
