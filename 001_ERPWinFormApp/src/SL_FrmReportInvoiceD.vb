' Shows invoice detail rows in a grid that the user can filter, and hands the same data to the
' toolbar for printed reports and charts. The filter state lives in the form itself: fields hold
' the chosen good, customer and marketer IDs (-1 means no filter), lookup controls hold the
' category, technical number, sale center and delivery place, and an optional date or
' document-number range. Fill_Grid collects all of these plus WhereCondition_ from the
' where-builder controls, calls SL_InvoiceD, binds the result, builds a captioned copy for
' reporting and then tries to reselect the row the user was on. Load configures the lookups and
' toolbar before the first Fill_Grid, and WhereCondition_ starts as a condition no row can
' satisfy. Double-click, F3 or the view button open the invoice header that owns the current
' detail row.
Imports DevComponents.DotNetBar
Imports ERP_Common
Imports System.Data.SqlClient
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary
Public Class SL_FrmReportInvoiceD

    ''' <summary>
    ''' RowID of the row that was current before the last refill, or -1 when there was none.
    ''' Fill_Grid records it first and searches for it after rebinding, so the selection survives a
    ''' refresh.
    ''' </summary>
    Private current_RowID As Int64 = -1
    ''' <summary>
    ''' The last result of SL_InvoiceD. It is bound to the grid and copied by
    ''' SetFastReportDataTable.
    ''' </summary>
    Private dt_ As New DataTable
    ''' <summary>
    ''' The selected good, or -1 for none. It is passed to SL_InvoiceD and also written into the
    ''' technical-number lookup's where clause, so every change to it is followed by
    ''' Set_ucf_Properties_ucfCM_GoodTechnicalNoH.
    ''' </summary>
    Private CM_Good_ID_ As Int64 = -1
    ''' <summary>
    ''' The customer and marketer IDs work the same way: they are set by the pickers, reset to -1 by
    ''' the remove buttons and passed straight to SL_InvoiceD.
    ''' </summary>
    Private GN_Person_GN_Fix_PersonType_ID_Customer_ As Int64 = -1
    Private GN_Person_GN_Fix_PersonType_ID_Marketer_ As Int64 = -1

    ''' <summary>
    ''' Read only in FormLoadEvents, so it must be set before the form is shown to have any effect.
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
    ''' Extra filter text from whichever where control searched last. Each search replaces it whole;
    ''' searches are never combined.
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


#Region "Form Load"
    ''' <summary>
    ''' Calls SaveSettings when the form closes.
    ''' </summary>
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' On Escape, an open ucWhere2 panel is closed first, so a second Escape is needed to close the
    ''' form. Insert and F2 match but do nothing. F3 follows the toolbar: if the view button is
    ''' hidden, the shortcut is off too.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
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
                If UcGridToolBar1.btnView_Visible Then
                    UcGridToolBar1_View_Click()
                End If

        End Select
    End Sub
#End Region

#Region "Grid EX"
    ''' <summary>
    ''' Both moves are guarded by RowCount so that nothing is moved in an empty grid.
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
    ''' <summary>
    ''' Takes the same path as the view button. ShowViewForm does its own checks for an empty grid
    ''' and for no current row.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_View_Click()
    End Sub
#End Region

#Region "UcGrideToolbar&UcWhere"
    Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
        ShowViewForm()
    End Sub

    ''' <summary>
    ''' Toggles the popup search panel. BringToFront puts it above the grid while it is open.
    ''' </summary>
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub
    ''' <summary>
    ''' Both where controls replace WhereCondition_ and refill the grid. Only ucWhere2, the popup,
    ''' is hidden after searching.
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

#Region "btnClick"
    ''' <summary>
    ''' One handler serves the range checkbox and both options. It disables every range input, then
    ''' enables the date pair or the number pair only while the checkbox is checked. For example,
    ''' with the checkbox unchecked everything stays disabled whatever option is chosen. Values left
    ''' in disabled boxes are still passed by Fill_Grid, but SearchDocs.All decides how they are
    ''' used.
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

    'Barcode - CM_Good
    Private Sub btnSelect_CM_Good_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelect_CM_Good.Click
        ' Opens the good picker with its all-goods filter. If nothing is selected, the previous
        ' good stays in place. Any exception is caught and ignored, so the form state stays as it
        ' was before the click.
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
    ''' Clears the good and also resets the technical-number lookup. Its where clause is rebuilt
    ''' with CM_Good_ID = -1, so it no longer lists numbers for the removed good.
    ''' </summary>
    Private Sub btnRemove_CM_Good_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_CM_Good.Click
        CM_Good_ID_ = -1
        txtBarcode.Text = ""
        txtCM_Good_ID_N.Text = ""

        ucfCM_GoodTechnicalNoH.ID = -1
        Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
    End Sub

    'GN_Person_GN_Fix_PersonType - Customer
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Customer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Customer.Click
        ' The picker is limited to the Customer person type. The row code and the person name come
        ' from two separate lookups on the returned ID.
        Try
            Using frm As New GN_FrmReturnPerson_PersonType
            Dim GN_Person_GN_Fix_PersonType As ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType

            With frm
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Customer
                .ShowDialog()
                If .IsSelected Then
                    GN_Person_GN_Fix_PersonType_ID_Customer_ = .ReturnRowID
                    GN_Person_GN_Fix_PersonType = New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text = GN_Person_GN_Fix_PersonType.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Customer_)
                    txtGN_Person_ID_N_Customer.Text = GN_Person_GN_Fix_PersonType.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Customer_)
                End If

            End With
            End Using
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Clears the customer filter. Fill_Grid then passes -1 for it.
    ''' </summary>
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Customer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Customer.Click
        GN_Person_GN_Fix_PersonType_ID_Customer_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text = ""
        txtGN_Person_ID_N_Customer.Text = ""
    End Sub

    'GN_Person_GN_Fix_PersonType - Marketer
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Marketer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Marketer.Click
        ' Same flow as the customer picker, but limited to the Marketer person type and stored in
        ' the marketer field.
        Try
            Using frm As New GN_FrmReturnPerson_PersonType
            Dim GN_Person_GN_Fix_PersonType As ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType

            With frm
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Marketer
                .ShowDialog()
                If .IsSelected Then
                    GN_Person_GN_Fix_PersonType_ID_Marketer_ = .ReturnRowID
                    GN_Person_GN_Fix_PersonType = New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text = GN_Person_GN_Fix_PersonType.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Marketer_)
                    txtGN_Person_ID_N_Marketer.Text = GN_Person_GN_Fix_PersonType.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Marketer_)
                End If

            End With
            End Using
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Clears the marketer filter. Fill_Grid then passes -1 for it.
    ''' </summary>
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Marketer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Marketer.Click
        GN_Person_GN_Fix_PersonType_ID_Marketer_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text = ""
        txtGN_Person_ID_N_Marketer.Text = ""
    End Sub

#End Region

    ''' <summary>
    ''' The order matters. The lookups are configured before Fill_Grid because Fill_Grid reads their
    ''' ReturnId values. The where and toolbar controls are loaded after the first fill, and
    ''' LoadSettings styles the grid last.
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
            ' UniqName adds the current user's RowID to the form name, giving each user a distinct
            ' key. UniqNameReport uses the form name alone.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With
        WhereCondition_ = "and (0=1)"
        ' Both range dates default to the current date from FarsiDate.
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
    ''' The technical-number list is limited to the current company and the selected good. For
    ''' example, company 3 and good 57 give "(GN_Company_ID = 3) AND (CM_Good_ID = 57)", with a CRLF
    ''' after each part. With no good selected, the clause reads CM_Good_ID = -1.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        With ucfCM_GoodTechnicalNoH
            .ConnectionString = PublicVariables.CnString
            Dim where As String = ""
            where += "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            where += "AND (CM_Good_ID = " & CM_Good_ID_ & ") " & vbCrLf
            .WhereClause = where
        End With
    End Sub
    ''' <summary>
    ''' Category, sale center and delivery place lookups are filtered by company only, so they do
    ''' not depend on any other selection.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfCM_GoodCategory()
        With ucfCM_GoodCategory
            .ConnectionString = PublicVariables.CnString
            Dim where As String = ""
            where += "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = where

        End With
    End Sub
    Private Sub Set_ucf_Properties_ucfSL_SaleCenter()
        With ucfSL_SaleCenter
            .ConnectionString = PublicVariables.CnString
            Dim where As String = ""
            where += "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = where

        End With
    End Sub
    Private Sub Set_ucf_Properties_ucfSL_DeliveryPlace()
        With ucfSL_DeliveryPlace
            .ConnectionString = PublicVariables.CnString
            Dim where As String = ""
            where += "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = where
        End With
    End Sub

    ''' <summary>
    ''' Records the current row, reads the range values, decides the search mode, queries the data,
    ''' binds it, refreshes the report data and restores the selection, in that order.
    ''' </summary>
    Public Sub Fill_Grid()
        Set_current_RowID()

        Dim rpt As New ERP_DatabaseLayer.Sale.SL_Reports
        ' Document numbers that GetNumericValue cannot read fall back to -1. This happens even
        ' when document-number search is off.
        Dim DocNo1 As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo1.Text, -1)
        Dim DocNo2 As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDocNo2.Text, -1)
        ' Stays All unless the range checkbox is checked. When it is, the checked option chooses
        ' DocNo or FDate.
        Dim SearchDocs As Enums.SearchDocs = ERP_Common.Enums.SearchDocs.All
        If chkFilter_FDateOrDocNo.Checked = True Then
            If optDocNo.Checked = True Then
                SearchDocs = ERP_Common.Enums.SearchDocs.DocNo
            ElseIf optFDate.Checked = True Then
                SearchDocs = ERP_Common.Enums.SearchDocs.FDate
            End If
        End If

        ' Lookup ReturnId values go through CLng. Good, customer and marketer come from the
        ' fields, and the where-control text is passed last.
        dt_ = rpt.SL_InvoiceD(UcFarsiDate1.Value, UcFarsiDate2.Value, DocNo1, DocNo2, SearchDocs, CLng(ucfCM_GoodCategory.ReturnId), CM_Good_ID_, CLng(ucfCM_GoodTechnicalNoH.ReturnId), _
                              GN_Person_GN_Fix_PersonType_ID_Customer_, GN_Person_GN_Fix_PersonType_ID_Marketer_, _
                              CLng(ucfSL_SaleCenter.ReturnId), CLng(ucfSL_DeliveryPlace.ReturnId), WhereCondition_)
        GridEX1.DataSource = dt_

        ' Must run after dt_ is replaced, because it copies dt_.
        SetFastReportDataTable()

        ' Looks for the previously current RowID in the new data. When that value is -1 or no
        ' longer present, no row is matched.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub
    ''' <summary>
    ''' Must run before the grid's DataSource is replaced, while CurrentRow still refers to the old
    ''' data. Any missing or unreadable RowID leaves current_RowID at -1.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub
    ''' <summary>
    ''' Works on a copy so that removing RowID and changing captions leave the bound grid untouched.
    ''' Every column named here must exist in the SL_InvoiceD result, otherwise this throws. The
    ''' same copy feeds both the report and the chart.
    ''' </summary>
    Private Sub SetFastReportDataTable()
        Dim table_ As DataTable = dt_.Copy()
        With table_.Columns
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
            .Item("IH_RowDesc").Caption = "شرح فاکتور"
            .Item("GN_Person_GN_Fix_PersonType_ID_Customer_C").Caption = "کد مشتری"
            .Item("GN_Person_GN_Fix_PersonType_ID_Customer_N").Caption = "نام مشتری"
            .Item("GN_Person_GN_Fix_PersonType_ID_Marketer_C").Caption = "کد واسطه فروش"
            .Item("GN_Person_GN_Fix_PersonType_ID_Marketer_N").Caption = "نام واسطه فروش"
            .Item("SL_SaleCenter_ID_C").Caption = "کد مرکز فروش"
            .Item("SL_SaleCenter_ID_N").Caption = "نام مرکز فروش"
            .Item("SL_DeliveryPlace_ID_N").Caption = "مکان تحویل"
            .Item("Count_DocD").Caption = "تعداد اجزاء"
        End With
        UcGridToolBar1.DataTableFastReport = table_
        UcGridToolBar1.DataTableChart = table_
        UcGridToolBar1.DataTableFastReportParams = ReportParameters()
    End Sub
    ''' <summary>
    ''' Builds one row of filter values for the report header. The date columns are filled only in
    ''' date mode and the number columns only in number mode; otherwise both are blank. If anything
    ''' fails, the table is returned as far as it was built.
    ''' </summary>
    Private Function ReportParameters() As DataTable
        Dim tbl As New DataTable
        Try
            With tbl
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

                If chkFilter_FDateOrDocNo.Checked = True Then
                    If optFDate.Checked = True Then
                        .Rows.Add(UcFarsiDate1.Value, UcFarsiDate2.Value, "", "", _
                         txtBarcode.Text, txtCM_Good_ID_N.Text, ucfCM_GoodTechnicalNoH.ReturnDesc, ucfCM_GoodCategory.ReturnCode, ucfCM_GoodCategory.ReturnDesc, _
                         txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text, txtGN_Person_ID_N_Customer.Text, _
                         txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text, txtGN_Person_ID_N_Marketer.Text, _
                         ucfSL_SaleCenter.ReturnCode, ucfSL_SaleCenter.ReturnDesc, _
                         ucfSL_DeliveryPlace.ReturnDesc)
                    ElseIf optDocNo.Checked = True Then
                        .Rows.Add("", "", txtDocNo1.Text, txtDocNo2.Text, _
                         txtBarcode.Text, txtCM_Good_ID_N.Text, ucfCM_GoodTechnicalNoH.ReturnDesc, ucfCM_GoodCategory.ReturnCode, ucfCM_GoodCategory.ReturnDesc, _
                         txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text, txtGN_Person_ID_N_Customer.Text, _
                         txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text, txtGN_Person_ID_N_Marketer.Text, _
                         ucfSL_SaleCenter.ReturnCode, ucfSL_SaleCenter.ReturnDesc, _
                         ucfSL_DeliveryPlace.ReturnDesc)
                    End If
                Else

                    .Rows.Add("", "", "", "", _
                     txtBarcode.Text, txtCM_Good_ID_N.Text, ucfCM_GoodTechnicalNoH.ReturnDesc, ucfCM_GoodCategory.ReturnCode, ucfCM_GoodCategory.ReturnDesc, _
                     txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text, txtGN_Person_ID_N_Customer.Text, _
                     txtGN_Person_GN_Fix_PersonType_RowCode_Marketer.Text, txtGN_Person_ID_N_Marketer.Text, _
                     ucfSL_SaleCenter.ReturnCode, ucfSL_SaleCenter.ReturnDesc, _
                     ucfSL_DeliveryPlace.ReturnDesc)

                End If

            End With
        Catch ex As Exception
        End Try

        Return tbl
    End Function

    ''' <summary>
    ''' The grid rows are detail rows, so the detail RowID is first converted to its invoice header
    ''' ID. The header form then opens non-modally in edit mode, with this form passed as
    ''' CalledForm_.
    ''' </summary>
    Private Sub ShowViewForm()
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim RowID_ As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        Dim SL_InvoiceD As New ERP_DatabaseLayer.Sale.SL_InvoiceD
        Dim SL_InvoiceH_ID As Int64 = SL_InvoiceD.Get_SL_InvoiceH_ID(RowID_)

        Dim frm As New SL_FrmNewInvoiceH
        With frm
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.EDIT
            .RowID_ = SL_InvoiceH_ID
            .Show()
        End With

    End Sub

    ''' <summary>
    ''' Fills the barcode box from CM_GoodCodes for the current CM_Good_ID_. A failure is ignored
    ''' and leaves the previous text.
    ''' </summary>
    Private Sub ShowBarcode()
        Try

            Dim CM_GoodCodes As New ERP_DatabaseLayer.CommodityManagement.CM_GoodCodes
            txtBarcode.Text = CM_GoodCodes.Get_Barcode(CM_Good_ID_)
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' The technical-number selection is reset first because it belonged to the previous good. The
    ''' good's name is taken from RowName in the first returned row; if no row comes back, the name
    ''' box keeps its old text.
    ''' </summary>
    Private Sub ShowSelectedGood_Info()
        Try
            ucfCM_GoodTechnicalNoH.ID = -1
            Set_ucf_Properties_ucfCM_GoodTechnicalNoH()

            ShowBarcode()

            Dim CM_Good As New ERP_DatabaseLayer.CommodityManagement.CM_Good
            Dim dt As DataTable = CM_Good.Select_By_RowID(CM_Good_ID_)
            If dt.Rows.Count > 0 Then
                txtCM_Good_ID_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowName"), "")
            End If

        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Applies the shared grid style after the first data binding. Any error is ignored.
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

End Class
