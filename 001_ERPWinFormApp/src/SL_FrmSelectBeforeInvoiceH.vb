' Lists sale pre-invoice header rows in a grid and lets the user filter, report on, open, attach
' files to, and delete them. Fill_Grid is the central path. It reads the customer and marketer
' IDs, the sale-center and delivery-place lookups, a date range or a document-number range, and
' WhereCondition_, then passes them all to SL_BeforeInvoiceH.Select_All and binds the resulting
' table. Each reload also rebuilds the report table and parameter table held by the grid toolbar,
' and tries to keep the previously selected row current. Edit and view open
' SL_FrmNewBeforeInvoiceH with this form as CalledForm_, and delete removes every selected row
' inside one database transaction.
Imports ERP_Common

Public Class SL_FrmSelectBeforeInvoiceH

#Region "Field Definitions..."
    ''' <summary>
    ''' RowID of the row that was current before the last reload; Set_current_RowID fills it and
    ''' Fill_Grid searches for it after rebinding. Several handlers declare a local with the same
    ''' name, which hides this field inside those methods.
    ''' </summary>
    Private current_RowID As Int64 = -1
    ''' <summary>
    ''' Table last returned by Select_All and bound to the grid; SetFastReportDataTable copies it,
    ''' so the grid keeps every column.
    ''' </summary>
    Private dt_ As New DataTable
    ''' <summary>
    ''' Selected customer and marketer person-type rows, -1 when none is picked; set by the select
    ''' buttons, reset by the remove buttons and passed unchanged to Select_All.
    ''' </summary>
    Private GN_Person_GN_Fix_PersonType_ID_Customer_ As Int64 = -1
    Private GN_Person_GN_Fix_PersonType_ID_Marketer_ As Int64 = -1
#End Region

#Region "Property Definitions..."
    Private IsShowMaximized_ As Boolean = True
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal Value As Boolean)
            IsShowMaximized_ = Value
        End Set
    End Property

    ''' <summary>
    ''' Extra condition text passed to Select_All on each reload; FormLoadEvents starts it as "and
    ''' (1=1)" and either where panel replaces it on search.
    ''' </summary>
    Private WhereCondition_ As String
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal Value As String)
            WhereCondition_ = Value
        End Set
    End Property
#End Region


#Region "Form Events..."
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub
    Private Sub ThisForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' Escape first hides the floating where panel if it is showing, and closes the form only
        ' when it is already hidden. Insert has no action. F2 and F3 act only while the matching
        ' toolbar button is visible.
        Select Case e.KeyCode

            Case Windows.Forms.Keys.Escape
                If ucWhere2.Visible = True Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If

            Case Windows.Forms.Keys.Insert


            Case Windows.Forms.Keys.F2
                If UcGridToolBar1.btnEdit_Visible Then
                    UcGridToolBar1_Edit_Click()
                End If


            Case Windows.Forms.Keys.F3
                If UcGridToolBar1.btnView_Visible Then
                    UcGridToolBar1_View_Click()
                End If

        End Select


    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        'Home
        'End
        Select Case e.KeyCode

            Case Windows.Forms.Keys.Home
                ' The row count guard keeps MoveFirst and MoveLast from running on an empty grid.
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()

            Case Windows.Forms.Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()

        End Select
    End Sub
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ' Double-click goes through the same path as the Edit button, so the edit access check
        ' still applies.
        UcGridToolBar1_Edit_Click()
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
        ' Toggles the floating where panel; BringToFront keeps it drawn above the grid when it
        ' becomes visible.
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        ' The docked panel stays as it is after a search, whereas the floating ucWhere2 below
        ' hides itself once its condition is applied.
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
    ''' Shared by both radio options and the filter checkbox. Every date and number control is
    ''' disabled first, then only the group for the checked option is enabled, and only while the
    ''' checkbox is ticked. Focus moves to the first control of that group.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optFDate.CheckedChanged, optDocNo.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged
        UcFarsiDate1.Enabled = False : UcFarsiDate2.Enabled = False
        txtDocNo1.Enabled = False : txtDocNo2.Enabled = False
        lblDocNo1.Enabled = False : lblDocNo2.Enabled = False
        lblFDate1.Enabled = False : lblFDate2.Enabled = False
        If optFDate.Checked And chkFilter_FDateOrDocNo.Checked Then
            UcFarsiDate1.Enabled = True : UcFarsiDate2.Enabled = True
            lblFDate1.Enabled = True : lblFDate2.Enabled = True
            UcFarsiDate1.Focus()
        ElseIf optDocNo.Checked And chkFilter_FDateOrDocNo.Checked Then
            txtDocNo1.Enabled = True : txtDocNo2.Enabled = True
            lblDocNo1.Enabled = True : lblDocNo2.Enabled = True
            txtDocNo1.Focus()
        End If
    End Sub
    Private Sub btnGN_Appendix_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGN_Appendix.Click
        ' Three guards ensure there is a real current data row before reading its RowID and DocNo.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim current_RowID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        Dim DocNo As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("DocNo").Value, "")

        ' Opens the attachment form non-modally. The appendix type, the document RowID and a
        ' caption built with DocNo tell it which pre-invoice's attachments to show.
        Dim f_Appendix As New GN_FrmSelectAppendix()
        With f_Appendix
            .IsShowMaximized = False
            .GN_Fix_AppendixType_ID_ = Enums.GN_Fix_AppendixType.SL_BeforeInvoiceH_Document
            .DocumentID_ = current_RowID
            .DocumentInfo_ = "ضمائم مربوط به پیش فاکتور فروش به شماره : " & DocNo
            .Show()
            .Focus()
        End With

    End Sub
    Private Sub btnSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        ' The button is disabled while rows are added to the selection by index. Any exception is
        ' swallowed and Finally always re-enables the button.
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
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Customer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Customer.Click
        Try
            ' Using disposes the modal picker after ShowDialog returns. The ID is stored before
            ' the code and name lookups run, so a lookup that throws is silently caught and leaves
            ' the ID updated while the text boxes keep their old values.
            Using o As New GN_FrmReturnPerson_PersonType
            With o
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Customer
                .ShowDialog()
                If .IsSelected Then

                    ' These text boxes also feed the customer code and name columns of
                    ' ReportParameters.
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
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Customer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Customer.Click
        ' Clearing to -1 and blanking the text boxes removes the customer from the next Fill_Grid
        ' and from the report parameters.
        GN_Person_GN_Fix_PersonType_ID_Customer_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text = ""
        txtGN_Person_ID_N_Customer.Text = ""
    End Sub

    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Marketer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Marketer.Click
        Try
            Using o As New GN_FrmReturnPerson_PersonType
            With o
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
    ''' Clears the marketer selection, the same way the customer remove button does.
    ''' </summary>
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Supplier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Marketer.Click
        GN_Person_GN_Fix_PersonType_ID_Marketer_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text = ""
        txtGN_Person_ID_N_Marketer.Text = ""
    End Sub
#End Region

#Region "Constructor..."
    Public Sub New()
        InitializeComponent()
    End Sub
#End Region

#Region "Methods..."
    ''' <summary>
    ''' Order matters here. The lookup where clauses and the toolbar connection are set before
    ''' Fill_Grid reads the lookups' ReturnId values and feeds the toolbar report tables. Both dates
    ''' default to today's date string from the library, and WhereCondition_ starts as a condition
    ''' that matches every row.
    ''' </summary>
    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized

        Set_ucf_Properties_ucfSL_DeliveryPlace()
        Set_ucf_Properties_ucfSL_SaleCenter()


        'ucGridToolBar setting
        With UcGridToolBar1
            ' The toolbar's UniqName joins the form name with the current user's RowID, so it
            ' differs per user. UniqNameReport uses only the form name.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With


        WhereCondition_ = "and (1=1)"
        UcFarsiDate1.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        UcFarsiDate2.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        Fill_Grid()


        ' The where panels and the toolbar get their UserControl_Load calls only after the first
        ' Fill_Grid has bound data.
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        SetUserAccess()
        LoadSettings()
    End Sub

    Private Sub Set_ucf_Properties_ucfSL_SaleCenter()
        With ucfSL_SaleCenter
            .ConnectionString = PublicVariables.CnString
            Dim s_WhereClause As String = ""
            ' Limits the lookup to the current company; for company RowID 3 the clause becomes
            ' "(GN_Company_ID = 3) " followed by a newline.
            s_WhereClause &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine
            .WhereClause = s_WhereClause
        End With
    End Sub

    Private Sub Set_ucf_Properties_ucfSL_DeliveryPlace()
        With ucfSL_DeliveryPlace
            .ConnectionString = PublicVariables.CnString
            Dim s_WhereClause As String = ""
            s_WhereClause &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine
            .WhereClause = s_WhereClause
        End With
    End Sub

    ''' <summary>
    ''' Reloads the grid from the database using every filter on the form, then rebuilds the toolbar
    ''' report data and re-selects the previous row.
    ''' </summary>
    Public Sub Fill_Grid()
        ' Must run before rebinding, because the new DataSource replaces the current row.
        Set_current_RowID()

        Dim obj As New ERP_DatabaseLayer.Sale.SL_BeforeInvoiceH
        ' Text that is empty or not numeric becomes -1; for example "12a" gives -1.
        Dim DocNo1 As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1)
        Dim DocNo2 As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1)
        Dim SrcSearchDocs As Enums.SearchDocs = Enums.SearchDocs.NoSearch

        ' The search mode stays NoSearch unless the checkbox is ticked and one of the options is
        ' checked. The dates and numbers are still passed in every case.
        If chkFilter_FDateOrDocNo.Checked Then
            If optDocNo.Checked Then
                SrcSearchDocs = Enums.SearchDocs.SearchDocNo
            ElseIf optFDate.Checked Then
                SrcSearchDocs = Enums.SearchDocs.SearchFDate
            End If
        End If


        dt_ = obj.Select_All(GN_Person_GN_Fix_PersonType_ID_Customer_, GN_Person_GN_Fix_PersonType_ID_Marketer_, CLng(ucfSL_SaleCenter.ReturnId), CLng(ucfSL_DeliveryPlace.ReturnId), UcFarsiDate1.Value, UcFarsiDate2.Value, DocNo1, DocNo2, SrcSearchDocs, WhereCondition_)
        GridEX1.DataSource = dt_

        ' Called after each rebind so the toolbar's report and chart tables always match the rows
        ' just loaded.
        SetFastReportDataTable()
        ' Looks up the saved RowID in the new data; -1 is stored when no row was current
        ' beforehand.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' A missing or non-numeric RowID cell is stored as -1.
        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

    End Sub

    Private Sub SetFastReportDataTable()
        ' Works on a copy so removing columns here does not change the grid's table.
        ' Columns.Remove raises an ArgumentException for a name the table lacks, so Select_All has
        ' to return every column listed. A missing name in Item would likewise fail when its
        ' Caption is set.
        Dim dtReport As DataTable = dt_.Copy
        With dtReport.Columns
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("GN_Person_GN_Fix_PersonType_ID_Customer")
            .Remove("GN_Person_GN_Fix_PersonType_ID_Marketer")
            .Remove("SL_Fix_PercentOrPrice_ID_Discount")
            .Remove("SL_Fix_PercentOrPrice_ID_Tax")
            .Remove("SL_SaleCenter_ID")
            .Remove("SL_DeliveryPlace_ID")

            .Item("DocNo").Caption = "شماره"
            .Item("FDate").Caption = "تاریخ"

            .Item("Conditions").Caption = "شرایط"
            .Item("DiscountPercent").Caption = "درصد تخفیف کلی"
            .Item("DiscountTot").Caption = "مبلغ تخفیف کلی"
            .Item("TaxPercent").Caption = "درصد مالیات کلی"
            .Item("TaxTot").Caption = "مبلغ مالیات کلی"
            .Item("ExpirationDays").Caption = "مهلت اعتبار به روز"
            .Item("ExpirationDate").Caption = "مهلت اعتبار تا"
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
            .Item("RowDesc").Caption = "توضیحات"

            ' The user ID columns are dropped while their _N name columns keep captions, so
            ' reports show user names rather than IDs.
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
        ' The same trimmed table serves both the report and the chart, and a fresh parameter table
        ' is built on each reload.
        UcGridToolBar1.DataTableFastReport = dtReport
        UcGridToolBar1.DataTableChart = dtReport
        UcGridToolBar1.DataTableFastReportParams = ReportParameters()
    End Sub
    ''' <summary>
    ''' Builds a one-row table of the current filter values for report headers. Every column is
    ''' added by name only, which makes it a string column. Only the active range is filled; the
    ''' other pair gets empty strings, and both pairs are empty when the filter checkbox is off. If
    ''' the checkbox is ticked but neither option is checked, no row is added. Exceptions are
    ''' swallowed, and whatever table was built so far is returned.
    ''' </summary>
    Private Function ReportParameters() As DataTable
        'Parameters
        Dim dt_Params As New DataTable
        Try
            With dt_Params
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
                        .Rows.Add(UcFarsiDate1.Value, UcFarsiDate2.Value, "", "", txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text, txtGN_Person_ID_N_Customer.Text, txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text, txtGN_Person_ID_N_Marketer.Text, ucfSL_SaleCenter.ReturnCode, ucfSL_SaleCenter.ReturnDesc, ucfSL_DeliveryPlace.ReturnDesc)
                    ElseIf optDocNo.Checked Then
                        .Rows.Add("", "", txtDocNo1.Text, txtDocNo2.Text, txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text, txtGN_Person_ID_N_Customer.Text, txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text, txtGN_Person_ID_N_Marketer.Text, ucfSL_SaleCenter.ReturnCode, ucfSL_SaleCenter.ReturnDesc, ucfSL_DeliveryPlace.ReturnDesc)
                    End If
                Else
                    .Rows.Add("", "", "", "", txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text, txtGN_Person_ID_N_Customer.Text, txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text, txtGN_Person_ID_N_Marketer.Text, ucfSL_SaleCenter.ReturnCode, ucfSL_SaleCenter.ReturnDesc, ucfSL_DeliveryPlace.ReturnDesc)
                End If
            End With
        Catch ex As Exception
        End Try
        Return dt_Params
    End Function
    Private Sub ShowEditForm()
        ' The access check must pass before any grid state is read.
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(64012, True) Then Exit Sub

        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        Dim current_RowID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

        ' The edit form opens non-modally and receives this form as CalledForm_ along with the
        ' row's RowID.
        Dim o As New SL_FrmNewBeforeInvoiceH()
        With o
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.EditMode
            .RowID_ = current_RowID
            .Show()
        End With
    End Sub
    ''' <summary>
    ''' Same row guards as edit, but opens in ViewMode and has no access check.
    ''' </summary>
    Private Sub ShowViewForm()
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim o As New SL_FrmNewBeforeInvoiceH()
        With o
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.ViewMode
            .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub
    ''' <summary>
    ''' Deletes every selected row in one transaction, all or nothing. On the first failed Delete_
    ''' the grid moves to that row and Exit Try skips Commit. Closing the connection then rolls the
    ''' pending transaction back. For example, with 5 rows selected and the third failing, 2 deletes
    ''' are counted, none is kept, and the error message is shown.
    ''' </summary>
    Private Sub DeleteRecord()
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(65012, True) Then Exit Sub

        Dim Selected_Rows_Count As Integer = GridEX1.SelectedItems.Count
        ' Nothing happens without a selection, and no confirmation is asked.
        If Selected_Rows_Count = 0 Then Exit Sub


        If WelmeviaLibrary.Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub

        Dim bol_Commit As Boolean = False

        ' Clears any earlier error so the MsgErr call below reports only this run.
        PublicVariables.Err_.ClearErr()
        Dim cnSource As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim deleteSuccessCount As Integer = 0
        With ProgressBarItem1
            .Visible = True
            .Maximum = Selected_Rows_Count
            .Minimum = 0
            .Value = 0
        End With

        Try
            cnSource.Open()
            Dim oTrans As SqlClient.SqlTransaction
            oTrans = cnSource.BeginTransaction

            ' Built with the transaction and connection, so each Delete_ call runs inside the same
            ' transaction.
            Dim o As New ERP_DatabaseLayer.Sale.SL_BeforeInvoiceH(oTrans, cnSource)
            For Each oItem As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim current_RowID_del As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(oItem.GetRow.Cells("RowID").Value, -1)
                If o.Delete_(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(current_RowID_del, -1)) Then
                    deleteSuccessCount += 1
                Else
                    GridEX1.MoveTo(oItem.GetRow)
                    Exit Try
                End If
                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                ' DoEvents lets the progress bar repaint between deletes while the loop holds the
                ' UI thread.
                My.Application.DoEvents()
            Next

            oTrans.Commit()
            bol_Commit = True
        Catch ex As Exception
            ' The exception text is kept for MsgErr, and bol_Commit stays False so the message is
            ' shown.
            PublicVariables.Err_.ErrDesc = ex.Message
        Finally

        End Try

        ' The connection is closed after the Try in every path, including after an exception.
        If cnSource.State = ConnectionState.Open Then
            cnSource.Close()
        End If

        ' After a commit the grid is reloaded and the deleted count is reported.
        If bol_Commit Then
            If deleteSuccessCount > 0 Then
                Fill_Grid()
                WelmeviaLibrary.Msg.Info("تعداد " & deleteSuccessCount.ToString & " رکورد حذف گردید ")
            End If
        Else
            PublicVariables.Err_.MsgErr()
        End If
        ProgressBarItem1.Visible = False
    End Sub
    Private Sub LoadSettings()
        Try
            ' Applies the shared grid style; any failure is ignored so loading continues.
            Call ClsGeneral.SetDatagridviewStyle(GridEX1)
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
