' Lists sale invoice headers in a Janus grid and drives viewing, editing and deleting them, plus
' opening their appendices and linked receipt documents. Fill_Grid is the central path: it gathers
' the customer and marketer ids, sale center, delivery place, date or document-number range and
' the free where-condition, calls SL_InvoiceH.Select_All, binds the result, rebuilds the report
' tables and refocuses the previously current row. Filter state is held in fields where -1 means
' "not chosen", and WhereCondition_ is replaced by either ucWhere search control. DeleteRecord
' validates every selected row first, then deletes warehouse, accounting and invoice rows for all
' of them inside one SQL transaction.
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common
Imports ERP_DatabaseLayer
Public Class SL_FrmSelectInvoiceH


    ''' <summary>
    ''' RowID of the focused grid row, captured just before a reload so Fill_Grid can return to it;
    ''' -1 means no row was focused.
    ''' </summary>
    Private current_RowID As Int64 = -1
    ''' <summary>
    ''' Last result of Select_All, bound to the grid and copied for reports; replaced on every
    ''' Fill_Grid.
    ''' </summary>
    Private dt_ As New DataTable
    ''' <summary>
    ''' Customer and marketer person-type link ids used as filters; -1 means no filter, set by the
    ''' select dialogs and reset to -1 by the remove buttons.
    ''' </summary>
    Private GN_Person_GN_Fix_PersonType_ID_Customer_ As Int64 = -1
    Private GN_Person_GN_Fix_PersonType_ID_Marketer_ As Int64 = -1

    ''' <summary>
    ''' Read only in FormLoadEvents, so it must be set before the form loads to take effect.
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

    ''' <summary>
    ''' Extra condition text handed to Select_All; FormLoadEvents overwrites it with "and (1=1)", so
    ''' a value set before load is lost, and each ucWhere search replaces it entirely.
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

#Region "Form Events"


#Region "ThisForm_FormClosed"
    ''' <summary>
    ''' Settings are saved on close; the matching LoadSettings runs last in FormLoadEvents.
    ''' </summary>
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
#End Region

#Region "ThisForm_Load"
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
#End Region

#Region "ThisForm_KeyDown"
    ''' <summary>
    ''' Escape closes the floating ucWhere2 panel first if it is open and only closes the form on a
    ''' second press; F2 and F3 act only when the toolbar shows the matching button, so hidden
    ''' buttons also disable their shortcuts.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Keys.Insert
            Case Keys.F2
                If UcGridToolBar1.btnEdit_Visible Then UcGridToolBar1_Edit_Click()
            Case Keys.F3
                If UcGridToolBar1.btnView_Visible Then UcGridToolBar1_View_Click()
        End Select
    End Sub
#End Region

#Region "GridEX1_KeyDown"
    ''' <summary>
    ''' Home and End jump to the first or last grid row; the RowCount guard avoids moving on an
    ''' empty grid.
    ''' </summary>
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveFirst()
                End If
            Case Keys.End
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveLast()
                End If
        End Select
    End Sub
#End Region

#Region "GridEX1_RowDoubleClick"
    ''' <summary>
    ''' Double-click goes through the toolbar edit path, so the same access and CanEdit checks apply
    ''' as for the Edit button.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_Edit_Click()
    End Sub
#End Region

#Region "GridEX1_ColumnButtonClick"
    ''' <summary>
    ''' Button cells in the RPH_DocNo column open the receipt/payment document linked to the invoice
    ''' in view mode; keys are compared in upper case so the match ignores letter case.
    ''' </summary>
    Private Sub GridEX1_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick
        If GridEX1.RowCount = 0 Then Return
        If IsNothing(GridEX1.CurrentRow) Then Return
        If GridEX1.CurrentRow.RowIndex < 0 Then Return

        Dim TR_RecPayH_ID As Int64
        Select Case e.Column.Key.ToUpper
            Case "RPH_DocNo".ToUpper
                Dim SL_InvoiceH_ID As Int64 = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value)

                Dim SL_InvoiceH As New ERP_DatabaseLayer.Sale.SL_InvoiceH
                TR_RecPayH_ID = SL_InvoiceH.Get_TR_RecPayH_ID(SL_InvoiceH_ID)
                ' -1 from Get_TR_RecPayH_ID means the invoice has no linked receipt, so nothing
                ' opens.
                If TR_RecPayH_ID = -1 Then
                    Return
                End If

                Dim Frm As New TR_FrmNewRecPayH
                With Frm
                    .FormMode_ = Enums.FrmNewEditModes.ShowViewForm
                    .RowID_ = TR_RecPayH_ID
                    .CalledForm_ = Me
                    .Show()
                    .Focus()
                End With

        End Select

    End Sub
#End Region

#Region "GridToolBar"
    Private Sub UcGridToolBar1_Delete_Click() Handles UcGridToolBar1.Delete_Click
        DeleteRecord()
    End Sub
    Private Sub UcGridToolBar1_Edit_Click() Handles UcGridToolBar1.Edit_Click
        ShowEditForm()
    End Sub

    Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
        ShowViewForm()
    End Sub

    ''' <summary>
    ''' Toggles the floating search panel and brings it to the front so it lies over the grid.
    ''' </summary>
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible()
        ucWhere2.BringToFront()
    End Sub
#End Region

#Region "ucWhere"
    ''' <summary>
    ''' Both search controls replace the where-condition and reload; ucWhere2, being the floating
    ''' panel, also hides itself after a search.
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

#Region "Filter"
    ''' <summary>
    ''' Shared by both options and the filter checkbox: all range inputs are disabled first, then
    ''' only the pair for the chosen option is re-enabled, and only while the checkbox is ticked.
    ''' For example, checkbox unchecked with optDocNo chosen leaves every input disabled, matching
    ''' Fill_Grid, which then uses ShowAll.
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
#End Region

#Region "btnGN_Appendix_Click"
    ''' <summary>
    ''' Opens the appendix list for the current invoice, passing its RowID and showing its DocNo in
    ''' the caption text.
    ''' </summary>
    Private Sub btnGN_Appendix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGN_Appendix.Click
        If GridEX1.RowCount = 0 Then Return
        If IsNothing(GridEX1.CurrentRow) Then Return
        If GridEX1.CurrentRow.RowIndex < 0 Then Return

        Dim DocumentID As Int64 = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value)
        Dim DocNo As String = GetStringValue(GridEX1.CurrentRow.Cells("DocNo").Value)

        Dim Frm As New GN_FrmSelectAppendix
        With Frm
            .IsShowMaximized = False
            .GN_Fix_AppendixType_ID_ = Enums.GN_Fix_AppendixType.Invoice_Sale
            .DocumentID_ = DocumentID
            .DocumentInfo_ = "ضمائم مربوط به فاکتور فروش به شماره : " & DocNo
            .Show()
            .Focus()
        End With
    End Sub
#End Region

#Region "btnSelectAll_Click"
    ''' <summary>
    ''' Selects every row by index; the button is disabled while looping and re-enabled in Finally
    ''' even if an exception is swallowed.
    ''' </summary>
    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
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
#End Region

#Region "GN_Person_GN_Fix_PersonType"
    ''' <summary>
    ''' Opens a modal picker limited to sale customers; on a selection it stores the link id and
    ''' fills the code and name boxes through data-layer lookups. Those boxes also feed
    ''' ReportParameters, and Using disposes the dialog afterwards.
    ''' </summary>
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Customer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Customer.Click
        Try
            Using FrmInq As New GN_FrmReturnPerson_PersonType
            With FrmInq
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Customer_Sale
                .ShowDialog()
                If .IsSelected Then
                    GN_Person_GN_Fix_PersonType_ID_Customer_ = .ReturnRowID
                    Dim obj As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text = obj.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Customer_)
                    txtGN_Person_ID_N_Customer.Text = obj.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Customer_)
                End If
            End With
            End Using
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Clears the customer filter back to -1 and empties its display boxes; the next Fill_Grid then
    ''' ignores the customer.
    ''' </summary>
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Customer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Customer.Click
        GN_Person_GN_Fix_PersonType_ID_Customer_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text = ""
        txtGN_Person_ID_N_Customer.Text = ""
    End Sub

    ''' <summary>
    ''' Same flow as the customer picker, but limited to marketers and writing the marketer id and
    ''' boxes.
    ''' </summary>
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Marketer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Marketer.Click
        Try
            Using FrmInq As New GN_FrmReturnPerson_PersonType
            With FrmInq
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Marketer
                .ShowDialog()
                If .IsSelected Then
                    GN_Person_GN_Fix_PersonType_ID_Marketer_ = .ReturnRowID
                    Dim obj As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text = obj.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Marketer_)
                    txtGN_Person_ID_N_Marketer.Text = obj.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Marketer_)
                End If
            End With
            End Using
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Clears the marketer filter to -1 and empties its display boxes.
    ''' </summary>
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Supplier_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Marketer.Click
        GN_Person_GN_Fix_PersonType_ID_Marketer_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text = ""
        txtGN_Person_ID_N_Marketer.Text = ""
    End Sub
#End Region

#End Region


#Region "Methods"


#Region "FormLoadEvents"
    ''' <summary>
    ''' The two lookups get their connection and company filter before the first Fill_Grid, which
    ''' reads their ReturnId; the user controls load, access is applied and the grid style is set
    ''' only after the first data load.
    ''' </summary>
    Private Sub FormLoadEvents()

        If IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If

        Set_ucf_Properties_ucfSL_DeliveryPlace()
        Set_ucf_Properties_ucfSL_SaleCenter()


        With UcGridToolBar1
            ' UniqName adds the current user's RowID to the form name (form name plus 12 for user
            ' 12), while UniqNameReport uses the form name alone.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With

        ' Starts with "and" and holds the always-true term (1=1), so the first load is not
        ' narrowed by it.
        WhereCondition_ = "and (1=1)"
        ' Both date boxes default to today, so switching on the date filter without editing gives
        ' a one-day range.
        UcFarsiDate1.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        UcFarsiDate2.Value = WelmeviaLibrary.FarsiDate.strFarsiDate

        Fill_Grid()

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        SetUserAccess()
        LoadSettings()
    End Sub
#End Region

#Region "Set_ucf_Properties_ucfSL_SaleCenter"
    ''' <summary>
    ''' Limits the sale-center lookup to rows of the current company; vbNewLine only affects the
    ''' text's layout.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfSL_SaleCenter()
        With ucfSL_SaleCenter
            .ConnectionString = PublicVariables.CnString

            Dim Where__ As String = ""
            Where__ &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine
            .WhereClause = Where__

        End With
    End Sub
#End Region

#Region "Set_ucf_Properties_ucfSL_DeliveryPlace"
    ''' <summary>
    ''' Same company restriction for the delivery-place lookup.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfSL_DeliveryPlace()
        With ucfSL_DeliveryPlace
            .ConnectionString = PublicVariables.CnString

            Dim Where__ As String = ""
            Where__ &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine
            .WhereClause = Where__

        End With
    End Sub
#End Region

#Region "Fill_Grid"
    ''' <summary>
    ''' Reloads the grid from the current filter controls and keeps the user on the same invoice
    ''' when it is still in the result. Also called after a successful delete.
    ''' </summary>
    Sub Fill_Grid()


        ' Must run before DataSource is replaced, because it reads the current row of the old
        ' binding.
        Set_current_RowID()

        Dim obj As New ERP_DatabaseLayer.Sale.SL_InvoiceH

        ' Text boxes are parsed with -1 as the second argument, the same "none" value the person
        ' filters use.
        Dim DocNo1 As Int64 = GetNumericValue(txtDocNo1.Text, -1)
        Dim DocNo2 As Int64 = GetNumericValue(txtDocNo2.Text, -1)
        ' Mode stays ShowAll unless the filter checkbox is ticked; ticked with optDocNo gives
        ' SearchByDocNo, ticked with optFDate gives SearchByFDate, and ticked with neither option
        ' still gives ShowAll.
        Dim SearchMode_ As Enums.SearchDocs = Enums.SearchDocs.ShowAll

        If chkFilter_FDateOrDocNo.Checked Then
            If optDocNo.Checked Then
                SearchMode_ = Enums.SearchDocs.SearchByDocNo
            ElseIf optFDate.Checked Then
                SearchMode_ = Enums.SearchDocs.SearchByFDate
            End If
        End If

        ' Dates and numbers are passed whatever the mode, with SearchMode_ alongside; unselected
        ' lookups contribute their ReturnId converted with CLng.
        dt_ = obj.Select_All(GN_Person_GN_Fix_PersonType_ID_Customer_, GN_Person_GN_Fix_PersonType_ID_Marketer_, CLng(ucfSL_SaleCenter.ReturnId), CLng(ucfSL_DeliveryPlace.ReturnId), UcFarsiDate1.Value, UcFarsiDate2.Value, DocNo1, DocNo2, SearchMode_, WhereCondition_)

        GridEX1.DataSource = dt_

        ' Report and chart tables are rebuilt from each new result, so exports always match what
        ' the grid shows.
        SetFastReportDataTable()

        ' Looks up the RowID saved at the start; when that invoice is gone, such as after a
        ' delete, no row matches.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)

    End Sub
#End Region

#Region "Set_current_RowID"
    ''' <summary>
    ''' Reset to -1 first so every early return leaves "no row" recorded.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1

        If GridEX1.RowCount < 0 Then Return
        If IsNothing(GridEX1.CurrentRow) Then Return
        If GridEX1.CurrentRow.RowIndex < 0 Then Return

        current_RowID = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value)
    End Sub
#End Region

#Region "SetFastReportDataTable"
    ''' <summary>
    ''' Builds the table used by reports and charts from a copy, so the grid's dt_ keeps its id
    ''' columns. Every column named here must exist in the Select_All result: Remove throws for a
    ''' missing name, and Item returns Nothing, so setting Caption fails.
    ''' </summary>
    Private Sub SetFastReportDataTable()

        Dim dtReports As DataTable = dt_.Copy
        With dtReports.Columns
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("GN_Person_GN_Fix_PersonType_ID_Customer")
            .Remove("GN_Person_GN_Fix_PersonType_ID_Marketer")
            .Remove("SL_Fix_PercentOrPrice_ID_Discount")
            .Remove("SL_Fix_PercentOrPrice_ID_Tax")
            .Remove("SL_SaleCenter_ID")
            .Remove("SL_DeliveryPlace_ID")
            .Remove("SL_BeforeInvoiceH_ID")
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
            .Item("RPH_DocNo").Caption = "شماره رسید دریافت"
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

        ' Chart and report share one table; the parameter table describes the filters currently in
        ' the controls.
        UcGridToolBar1.DataTableFastReport = dtReports
        UcGridToolBar1.DataTableChart = dtReports
        UcGridToolBar1.DataTableFastReportParams = ReportParameters()

    End Sub
#End Region

#Region "ReportParameters"
    ''' <summary>
    ''' Returns a one-row table describing the active filters for report headers. Date columns are
    ''' filled only in date mode and doc-number columns only in doc-number mode, with empty strings
    ''' otherwise; customer, marketer, sale center and delivery place are always taken from their
    ''' display values. If anything throws, the table is returned possibly without a row.
    ''' </summary>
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
                If chkFilter_FDateOrDocNo.Checked Then
                    If optFDate.Checked Then
                        .Rows.Add(UcFarsiDate1.Value, UcFarsiDate2.Value, "", "", txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text, txtGN_Person_ID_N_Customer.Text, _
                                  txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text, txtGN_Person_ID_N_Marketer.Text, ucfSL_SaleCenter.ReturnCode, ucfSL_SaleCenter.ReturnDesc, ucfSL_DeliveryPlace.ReturnDesc)
                    ElseIf optDocNo.Checked Then
                        .Rows.Add("", "", txtDocNo1.Text, txtDocNo2.Text, txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text, txtGN_Person_ID_N_Customer.Text, _
                                  txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text, txtGN_Person_ID_N_Marketer.Text, ucfSL_SaleCenter.ReturnCode, ucfSL_SaleCenter.ReturnDesc, ucfSL_DeliveryPlace.ReturnDesc)
                    End If
                Else
                    .Rows.Add("", "", "", "", txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text, txtGN_Person_ID_N_Customer.Text, _
                                  txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text, txtGN_Person_ID_N_Marketer.Text, ucfSL_SaleCenter.ReturnCode, ucfSL_SaleCenter.ReturnDesc, ucfSL_DeliveryPlace.ReturnDesc)

                End If
            End With
        Catch ex As Exception

        End Try
        Return dt
    End Function
#End Region

#Region "ShowEditForm"
    ''' <summary>
    ''' Editing needs the access check to pass and SL_InvoiceH.CanEdit to allow the row; the edit
    ''' form opens modeless with this form passed as CalledForm_.
    ''' </summary>
    Private Sub ShowEditForm()
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(64013, True) Then Return

        If GridEX1.RowCount = 0 Then Return
        If IsNothing(GridEX1.CurrentRow) Then Return
        If GridEX1.CurrentRow.RowIndex < 0 Then Return

        Dim RowID As Int64 = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value)

        Dim SL_InvoiceH As New ERP_DatabaseLayer.Sale.SL_InvoiceH
        If SL_InvoiceH.CanEdit(RowID, True) Then

            Dim Frm As New SL_FrmNewInvoiceH
            With Frm
                .CalledForm_ = Me
                .FormMode_ = Enums.FrmNewEditModes.ShowEditForm
                .RowID_ = RowID
                .Show()
            End With
        End If
    End Sub
#End Region

#Region "ShowViewForm"
    ''' <summary>
    ''' Viewing has no access or CanEdit check; it only needs a valid current row.
    ''' </summary>
    Private Sub ShowViewForm()
        If GridEX1.RowCount = 0 Then Return
        If IsNothing(GridEX1.CurrentRow) Then Return
        If GridEX1.CurrentRow.RowIndex < 0 Then Return

        Dim Frm As New SL_FrmNewInvoiceH
        With Frm
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.ShowViewForm
            .RowID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value)
            .Show()
        End With
    End Sub
#End Region

#Region "DeleteRecord"
    ''' <summary>
    ''' Runs in three phases. Every selected invoice is checked with CanDelete first; at the first
    ''' refusal the grid moves to that row and nothing is deleted. Then the user confirms, and
    ''' finally all rows are deleted in one transaction.
    ''' </summary>
    Private Sub DeleteRecord()
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(65013, True) Then Return


        For Each gridSelectedItem As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
            Dim SL_InvoiceH_ID As Int64 = GetNumericValue(gridSelectedItem.GetRow.Cells("RowID").Value)
            Dim SL_InvoiceH As New ERP_DatabaseLayer.Sale.SL_InvoiceH
            If Not SL_InvoiceH.CanDelete(SL_InvoiceH_ID, True) Then
                GridEX1.MoveTo(gridSelectedItem.GetRow)
                Exit Sub
            End If
        Next


        ' Counted after validation; with nothing selected the method returns before asking for
        ' confirmation.
        Dim CountSelected As Integer = GridEX1.SelectedItems.Count

        If CountSelected = 0 Then Return

        If WelmeviaLibrary.Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub


        Dim Result As Boolean = False
        ' Clears the shared error holder so MsgErr reports only what happens in this run.
        PublicVariables.Err_.ClearErr()

        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)

        Dim CountDeleted As Integer = 0

        ' The bar runs from 0 to the selected count; with 5 rows selected it advances to 5 after
        ' the last successful delete.
        With ProgressBarItem1
            .Visible = True
            .Maximum = CountSelected
            .Minimum = 0
            .Value = 0
        End With


        ' The form stays disabled while the transaction is open; Finally re-enables it even after
        ' an exception.
        Me.Enabled = False
        Try
            Cn.Open()

            Dim Tr As SqlClient.SqlTransaction
            Tr = Cn.BeginTransaction()

            ' All three data-layer objects share this connection and transaction, so the
            ' warehouse, accounting and invoice deletes commit or fail together.
            Dim SL_InvoiceH As New ERP_DatabaseLayer.Sale.SL_InvoiceH(Tr, Cn)
            Dim WH_OutputDocH As New ERP_DatabaseLayer.Warehouse.WH_OutputDocH(Tr, Cn)
            Dim AC_DocD As New ERP_DatabaseLayer.Accounting.AC_DocD(Tr, Cn)

            Dim AC_Fix_AutoDoc As Enums.AC_Fix_AutoDoc

            ' For each invoice, its linked warehouse output document (if any) and its automatic
            ' accounting rows are removed before the invoice header itself.
            For Each gridSelectedItem As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim SL_InvoiceH_ID As Int64 = GetNumericValue(gridSelectedItem.GetRow.Cells("RowID").Value)
                ' -1 means the invoice has no warehouse output document, so that step is skipped.
                Dim WH_OutputDocH_ID As Int64 = WH_OutputDocH.Get_RowID(Enums.WH_Fix_ObjectType.SL_InvoiceH, SL_InvoiceH_ID, True)
                If WH_OutputDocH_ID <> -1 Then
                    If Not WH_OutputDocH.Delete_(WH_OutputDocH_ID) Then
                        ' Exit Try leaves the loop without reaching Commit, so Result stays False
                        ' and the error path runs; SqlConnection.Close rolls back a pending
                        ' transaction, so no row from this run is kept.
                        Exit Try
                    End If
                End If

                AC_Fix_AutoDoc = Enums.AC_Fix_AutoDoc.Empty
                AC_Fix_AutoDoc = Enums.AC_Fix_AutoDoc.SL_InvoiceH_DocF

                ' Removes the accounting detail rows created automatically for this invoice,
                ' identified by the SL_InvoiceH_DocF kind and the invoice id.
                If Not AC_DocD.Delete_2(AC_Fix_AutoDoc, SL_InvoiceH_ID) Then
                    GridEX1.MoveTo(gridSelectedItem.GetRow)
                    Exit Try
                End If

                If Not SL_InvoiceH.Delete_(GetNumericValue(SL_InvoiceH_ID)) Then
                    GridEX1.MoveTo(gridSelectedItem.GetRow)
                    Exit Try
                End If
                CountDeleted += 1


                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                ' DoEvents lets the progress bar repaint during a long loop. The form is disabled
                ' meanwhile, so user input cannot reach other handlers while the transaction is open.
                My.Application.DoEvents()
            Next

            ' Commit is reached only after every selected invoice went through all three deletes.
            Tr.Commit()
            Result = True

        Catch ex As Exception
            ' Stores the message so the MsgErr call below can show it.
            PublicVariables.Err_.ErrDesc = ex.Message
        Finally
            Me.Enabled = True
        End Try

        ' Checked because Open itself may have failed, leaving the connection closed.
        If Cn.State = ConnectionState.Open Then Cn.Close()

        ' On success the grid reloads and the count is shown; CountDeleted equals the selected
        ' count here, since any failure leaves the loop early.
        If Result Then
            If CountDeleted > 0 Then
                Fill_Grid()
                WelmeviaLibrary.Msg.Info("تعداد " & CountDeleted.ToString & " رکورد حذف گردید ")
            End If
        Else
            PublicVariables.Err_.MsgErr()
        End If
        ' Hidden on both success and failure.
        ProgressBarItem1.Visible = False

    End Sub
#End Region

#Region "LoadSettings"
    ''' <summary>
    ''' Applies the shared grid style; any error is ignored, so a styling failure never stops the
    ''' form from opening.
    ''' </summary>
    Private Sub LoadSettings()
        Try


            ClsGeneral.SetDatagridviewStyle(GridEX1)


        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "SaveSettings"
    Private Sub SaveSettings()
        Try

        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "SetUserAccess"
    Private Sub SetUserAccess()

    End Sub
#End Region

#End Region


End Class
