' Shows purchase pre-invoice header rows from ERP_DatabaseLayer.Purchase.PR_BeforeInvoiceH in a
' Janus grid, filtered by a chosen vendor and supplier, an optional date or document-number range,
' and a where clause from the search controls. Every change of filter ends in Fill_Grid. Fill_Grid
' reloads dt_, rebuilds the report and chart tables from it, and then returns the cursor to the
' row that was current before. Toolbar buttons, keys and double-clicks open the edit, view and
' appendix forms for the current row. Deletion acts on the selected rows inside one SQL
' transaction and refills the grid only after a commit.
Imports Janus.Windows.GridEX
Imports DevComponents.DotNetBar
Public Class PR_FrmSelectBeforeInvoiceH


#Region " 1- My Public Properties "


#End Region

#Region " 2- My Private Variables "
    ''' <summary>
    ''' RowID of the row that was current just before a refill. Fill_Grid searches for it after
    ''' rebinding, and -1 means no row was current.
    ''' </summary>
    Private current_RowID As Int64 = -1
    ''' <summary>
    ''' The last result of Select_All. It is bound to the grid as is, and SetFastReportDataTable
    ''' copies it before trimming columns for reports.
    ''' </summary>
    Private dt_ As New DataTable

    ''' <summary>
    ''' Vendor and supplier filter IDs passed to Select_All. -1 is both the start value and the
    ''' value the remove buttons restore.
    ''' </summary>
    Private GN_Person_GN_Fix_PersonType_ID_Vendor_ As Int64 = -1
    Private GN_Person_GN_Fix_PersonType_ID_Supplier_ As Int64 = -1


    ''' <summary>
    ''' Read only in FormLoadEvents, so it must be set before the form loads to have any effect.
    ''' </summary>
    Private IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' A value set from outside before Load does not survive, because FormLoadEvents overwrites it
    ''' with the match-all default. Only the ucWhere search handlers change it after that.
    ''' </summary>
    Private WhereCondition_ As String

#End Region

#Region " 3- Public Constructor "


#End Region

#Region " 4- Public Methods "

#End Region

#Region " 5- Public Properties "
    Public Property IsShowMaximized() As Boolean
        Get
            Return Me.IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            Me.IsShowMaximized_ = value
        End Set
    End Property

    Public Property WhereCondition() As String
        Get
            Return Me.WhereCondition_
        End Get
        Set(ByVal value As String)
            Me.WhereCondition_ = value
        End Set
    End Property

#End Region

#Region " 6- Private Methods "

#Region " 6-1- Form Events "
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Escape works in two steps. When the floating search panel is open, the first press only
    ''' hides it and a second press closes the form. F2 and F3 act only while the matching toolbar
    ''' button is visible, so the keys follow the same visibility as the toolbar.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                If Me.ucWhere2.Visible = True Then
                    Me.ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Keys.Insert
            Case Keys.F2
                If (Me.UcGridToolBar1.btnEdit_Visible = True) Then
                    Me.UcGridToolBar1_Edit_Click()
                End If
            Case Keys.F3
                If (Me.UcGridToolBar1.btnView_Visible = True) Then
                    Me.UcGridToolBar1_View_Click()
                End If
        End Select
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                ' Both keys need a row to move to, so an empty grid ignores them.
                If Me.GridEX1.RowCount > 0 Then
                    Me.GridEX1.MoveFirst()
                End If
            Case Keys.End
                If Me.GridEX1.RowCount > 0 Then
                    Me.GridEX1.MoveLast()
                End If
        End Select
    End Sub
    ''' <summary>
    ''' A double-click goes through the same edit path as the toolbar and F2, including its access
    ''' check.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        Me.UcGridToolBar1_Edit_Click()
    End Sub
    Private Sub UcGridToolBar1_Delete_Click() Handles UcGridToolBar1.Delete_Click
        Me.DeleteRecord()
    End Sub
    Private Sub UcGridToolBar1_Edit_Click() Handles UcGridToolBar1.Edit_Click
        Me.ShowEditForm()
    End Sub
    Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
        Me.ShowViewForm()
    End Sub
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ' Toggles the panel, and BringToFront keeps it drawn above the grid when it reappears.
        Me.ucWhere2.Visible = Not (Me.ucWhere2.Visible)
        Me.ucWhere2.BringToFront()
    End Sub

    ''' <summary>
    ''' ucWhere1 stays on screen after a search. ucWhere2 is the floating panel and hides itself
    ''' once the grid has been refilled.
    ''' </summary>
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        Me.WhereCondition_ = WhereClasue
        Me.Fill_Grid()
    End Sub
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        Me.WhereCondition_ = WhereClasue
        Me.Fill_Grid()
        Me.ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        Me.ucWhere2.Visible = False
    End Sub

    ''' <summary>
    ''' One handler serves the two option buttons and the filter checkbox. It first disables every
    ''' date and number input. It then enables only the pair that matches the checked option, and
    ''' only while the filter checkbox is on. This mirrors how Fill_Grid chooses SearchDocs, so an
    ''' input is enabled exactly when it will be used.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optFDate.CheckedChanged, optDocNo.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged
        Me.UcFarsiDate1.Enabled = False
        Me.UcFarsiDate2.Enabled = False
        Me.txtDocNo1.Enabled = False
        Me.txtDocNo2.Enabled = False
        Me.lblDocNo1.Enabled = False
        Me.lblDocNo2.Enabled = False
        Me.lblFDate1.Enabled = False
        Me.lblFDate2.Enabled = False
        If (Me.optFDate.Checked = True) And (Me.chkFilter_FDateOrDocNo.Checked = True) Then
            Me.UcFarsiDate1.Enabled = True
            Me.UcFarsiDate2.Enabled = True
            Me.lblFDate1.Enabled = True
            Me.lblFDate2.Enabled = True
            Me.UcFarsiDate1.Focus()
        ElseIf (Me.optDocNo.Checked = True) And (Me.chkFilter_FDateOrDocNo.Checked = True) Then
            Me.txtDocNo1.Enabled = True
            Me.txtDocNo2.Enabled = True
            Me.lblDocNo1.Enabled = True
            Me.lblDocNo2.Enabled = True
            Me.txtDocNo1.Focus()
        End If
    End Sub

    Private Sub btnGN_Appendix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGN_Appendix.Click
        ' Three guards ensure there is a real current row before its cells are read: an empty
        ' grid, no current row, and a non-data row index.
        If (GridEX1.RowCount = 0) Then
            Return
        End If
        If IsNothing(GridEX1.CurrentRow) = True Then
            Exit Sub
        End If
        If GridEX1.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If

        Dim RowID_ As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        Dim DocNo_ As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("DocNo").Value, "")

        ' The appendix form is opened modelessly for the appendix type of this document kind. It
        ' is keyed by the row's RowID and captioned with its DocNo.
        Dim frm As New GN_FrmSelectAppendix
        With frm
            .IsShowMaximized = False
            .GN_Fix_AppendixType_ID_ = ERP_Common.Enums.GN_Fix_AppendixType.PR_BeforeInvoiceH
            .DocumentID_ = RowID_
            .DocumentInfo_ = "ضمائم مربوط به پیش فاکتور خرید به شماره : " & DocNo_
            .Show()
            .Focus()
        End With

    End Sub

    ''' <summary>
    ''' Adds every row index to the grid selection so that DeleteRecord can act on all of them. The
    ''' button is disabled during the loop and always re-enabled in Finally.
    ''' </summary>
    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            Me.btnSelectAll.Enabled = False
            For i As Integer = 0 To Me.GridEX1.RowCount - 1
                Me.GridEX1.SelectedItems.Add(i)
            Next
        Catch ex As Exception

        Finally
            Me.btnSelectAll.Enabled = True
        End Try

    End Sub

    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Vendor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Click
        Try
            ' The Using block disposes the picker once the modal dialog returns. Fields and text
            ' boxes change only when the user actually picked a row.
            Using f1 As New GN_FrmReturnPerson_PersonType
            With f1
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Vendor
                .ShowDialog()
                If (.IsSelected) Then
                    ' The ID drives the filter in Fill_Grid. The code and name text boxes feed the
                    ' report parameters built in ReportParameters.
                    GN_Person_GN_Fix_PersonType_ID_Vendor_ = .ReturnRowID
                    Dim obj As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = obj.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Vendor_)
                    Me.txtGN_Person_ID_N_Vendor.Text = obj.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Vendor_)
                End If
            End With
            End Using
        Catch ex As Exception

        End Try

    End Sub
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Click
        ' Clearing restores the initial state: the ID goes back to -1 and the text boxes are
        ' emptied, so the report parameters no longer carry a vendor.
        GN_Person_GN_Fix_PersonType_ID_Vendor_ = -1
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = ""
        Me.txtGN_Person_ID_N_Vendor.Text = ""

    End Sub

    ''' <summary>
    ''' Same flow as the vendor picker, but it stores the supplier ID and fills the supplier text
    ''' boxes.
    ''' </summary>
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Supplier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Click
        Try
            Using f1 As New GN_FrmReturnPerson_PersonType
            With f1
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Supplier
                .ShowDialog()
                If (.IsSelected) Then
                    GN_Person_GN_Fix_PersonType_ID_Supplier_ = .ReturnRowID
                    Dim obj As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    Me.txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text = obj.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Supplier_)
                    Me.txtGN_Person_ID_N_Supplier.Text = obj.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Supplier_)
                End If
            End With
            End Using
        Catch ex As Exception

        End Try

    End Sub
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Supplier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Supplier.Click
        ' Same reset as the vendor remove button, applied to the supplier fields.
        GN_Person_GN_Fix_PersonType_ID_Supplier_ = -1
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text = ""
        Me.txtGN_Person_ID_N_Supplier.Text = ""

    End Sub

#End Region

#Region " 6-2- My Methods "
    Private Sub FormLoadEvents()
        If (Me.IsShowMaximized_ = True) Then
            Me.WindowState = FormWindowState.Maximized
        End If

        With Me.UcGridToolBar1
            ' Appending the current user's RowID makes the toolbar name unique per user. The
            ' report name stays per form.
            .UniqName = Me.Name & ERP_Common.PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = ERP_Common.PublicVariables.CnString
        End With

        ' A condition that is true for every row, so no search filter applies until a ucWhere
        ' search replaces it.
        Me.WhereCondition_ = "and (1=1)"
        ' Both date boxes start with the same value from FarsiDate.strFarsiDate, so a date search
        ' starts as a one-value range.
        Me.UcFarsiDate1.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        Me.UcFarsiDate2.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        ' The grid is filled before the search and toolbar controls run UserControl_Load. Grid
        ' styling in LoadSettings comes last, after data is bound.
        Me.Fill_Grid()

        Me.ucWhere1.UserControl_Load()
        Me.ucWhere2.UserControl_Load()
        Me.UcGridToolBar1.UserControl_Load()


        Me.SetUserAccess()

        Me.LoadSettings()

    End Sub

    Public Sub Fill_Grid()
        ' Must run before DataSource is replaced, while the old current row still exists.
        Me.Set_current_RowID()

        Dim obj As New ERP_DatabaseLayer.Purchase.PR_BeforeInvoiceH
        ' Each number box is parsed with -1 as the fallback value. Both values are always passed,
        ' even when the number filter is off.
        Dim DocNo1 As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.txtDocNo1.Text, -1)
        Dim DocNo2 As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.txtDocNo2.Text, -1)

        ' GetAll is used unless the filter checkbox is on. When it is on, the checked option picks
        ' DocNo or FDate. If the checkbox is on but neither option is checked, GetAll remains.
        Dim SearchDocs_ As ERP_Common.Enums.SearchDocs = ERP_Common.Enums.SearchDocs.GetAll
        If Me.chkFilter_FDateOrDocNo.Checked = True Then
            If Me.optDocNo.Checked = True Then
                SearchDocs_ = ERP_Common.Enums.SearchDocs.DocNo
            ElseIf Me.optFDate.Checked = True Then
                SearchDocs_ = ERP_Common.Enums.SearchDocs.FDate
            End If
        End If
        dt_ = obj.Select_All(Me.GN_Person_GN_Fix_PersonType_ID_Vendor_, Me.GN_Person_GN_Fix_PersonType_ID_Supplier_, Me.UcFarsiDate1.Value, Me.UcFarsiDate2.Value, DocNo1, DocNo2, SearchDocs_, Me.WhereCondition_)
        Me.GridEX1.DataSource = Me.dt_

        'Set fastreport datatable properties
        Me.SetFastReportDataTable()

        ' Returns the cursor to the previously current record after the reload. For example, if
        ' the row with RowID 42 was current before a search, the grid moves back to it when it is
        ' still in the result.
        Me.GridEX1.Find(Me.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, Me.current_RowID)
    End Sub
    Private Sub Set_current_RowID()
        Me.current_RowID = -1
        If Me.GridEX1.RowCount < 0 Then
            Exit Sub
        End If
        If IsNothing(Me.GridEX1.CurrentRow) = True Then
            Exit Sub
        End If
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If
        Me.current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub


    ''' <summary>
    ''' Works on a copy so that removing columns leaves dt_, and so the grid, intact. Columns.Remove
    ''' throws for a name that is missing, and Item returns Nothing for a missing name, which fails
    ''' on .Caption. Every column named here must therefore be present in what Select_All returns.
    ''' </summary>
    Private Sub SetFastReportDataTable()
        Dim Clone1 As DataTable = Me.dt_.Copy
        With Clone1.Columns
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
            .Item("ExpirationDays").Caption = "مهلت اعتبار به روز"
            .Item("ExpirationDate").Caption = "مهلت اعتبار تا"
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
        ' The same trimmed, captioned table serves both the report and the chart.
        Me.UcGridToolBar1.DataTableFastReport = Clone1
        Me.UcGridToolBar1.DataTableChart = Clone1
        Me.UcGridToolBar1.DataTableFastReportParams = Me.ReportParameters

    End Sub
    ''' <summary>
    ''' Builds a one-row table of eight columns describing the active filter for report headers. The
    ''' date pair is filled when the date filter is on, the number pair when the number filter is
    ''' on, and the unused pair holds empty strings. Vendor and supplier text is always included. If
    ''' the checkbox is on but neither option is checked, no row is added and the table comes back
    ''' empty.
    ''' </summary>
    Private Function ReportParameters() As DataTable
        Dim dtParams As New DataTable
        Try
            With dtParams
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

                If Me.chkFilter_FDateOrDocNo.Checked = True Then
                    If Me.optFDate.Checked = True Then
                        .Rows.Add(Me.UcFarsiDate1.Value, Me.UcFarsiDate2.Value, "", "", Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text, Me.txtGN_Person_ID_N_Vendor.Text, Me.txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text, Me.txtGN_Person_ID_N_Supplier.Text)
                    ElseIf Me.optDocNo.Checked = True Then
                        .Rows.Add("", "", Me.txtDocNo1.Text, Me.txtDocNo2.Text, Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text, Me.txtGN_Person_ID_N_Vendor.Text, Me.txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text, Me.txtGN_Person_ID_N_Supplier.Text)
                    End If
                Else
                    .Rows.Add("", "", "", "", Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text, Me.txtGN_Person_ID_N_Vendor.Text, Me.txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text, Me.txtGN_Person_ID_N_Supplier.Text)
                End If
            End With
        Catch ex As Exception

        End Try
        Return dtParams
    End Function

    Private Sub ShowEditForm()
        ' The access check comes first, so a denied user is stopped before any row is inspected.
        If (ERP_DatabaseLayer.General.Functions.IsAccess(60011, True) = False) Then
            Exit Sub
        End If
        If (GridEX1.RowCount = 0) Then
            Exit Sub
        End If
        If IsNothing(GridEX1.CurrentRow) = True Then
            Exit Sub
        End If
        If GridEX1.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If
        Dim RecordID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        ' The edit form is shown modelessly and receives this form as CalledForm_, so the list
        ' stays usable while the edit form is open.
        Dim frm As New PR_FrmNewBeforeInvoiceH
        With frm
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit
            .RowID_ = RecordID

            .Show()
        End With
    End Sub
    Private Sub ShowViewForm()
        If (GridEX1.RowCount = 0) Then
            Exit Sub
        End If
        If IsNothing(GridEX1.CurrentRow) = True Then
            Exit Sub
        End If
        If GridEX1.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If

        ' Same row guards and form as ShowEditForm, opened in View mode. This path runs no access
        ' check.
        Dim frm As New PR_FrmNewBeforeInvoiceH
        With frm
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.View
            .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

            .Show()
        End With
    End Sub
    ''' <summary>
    ''' Deletes every selected grid row in one transaction. The first failed Delete_ moves the
    ''' cursor to that row and leaves through Exit Try, so Commit is never reached and IsDone stays
    ''' False. For example, with three rows selected and all deleted, the transaction commits,
    ''' DelRecCount is 3, the grid refills and the count is reported. If the second row fails,
    ''' nothing is committed and the error message is shown instead.
    ''' </summary>
    Private Sub DeleteRecord()
        If (ERP_DatabaseLayer.General.Functions.IsAccess(61011, True) = False) Then
            Exit Sub
        End If
        If ERP_WinFormApp.General.GN_Validation.CanDelete(True) = False Then
            Exit Sub
        End If



        Dim SelectedRowCount As Integer = Me.GridEX1.SelectedItems.Count

        If (SelectedRowCount = 0) Then
            Exit Sub
        End If
        If MsgBoxResult.No = WelmeviaLibrary.Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") Then
            Exit Sub
        End If

        Dim IsDone As Boolean = False
        ' Error state is cleared before the run, so MsgErr later reports only what happened during
        ' this delete.
        ERP_Common.PublicVariables.Err_.ClearErr()

        Dim cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim DelRecCount As Integer = 0
        With Me.ProgressBarItem1
            .Visible = True
            ' The progress maximum equals the selected-row count, and the loop advances by one per
            ' successful delete.
            .Maximum = SelectedRowCount    'end value
            .Minimum = 0    'start value
            .Value = 0      'Current Value
        End With
        ' The form is disabled so the selection cannot change while DoEvents lets the progress bar
        ' repaint.
        Me.Enabled = False
        Try
            cn.Open()
            Dim cm As SqlClient.SqlTransaction = cn.BeginTransaction
            ' The data object is given the transaction and connection, so every Delete_ joins the
            ' single transaction that is committed at the end.
            Dim obj As New ERP_DatabaseLayer.Purchase.PR_BeforeInvoiceH(cm, cn)
            Dim RowID As Int64 = -1
            For Each SelectedItem As GridEXSelectedItem In GridEX1.SelectedItems
                RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(SelectedItem.GetRow.Cells("RowID").Value, -1)
                If obj.Delete_(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(RowID, -1)) Then
                    DelRecCount += 1
                Else
                    Me.GridEX1.MoveTo(SelectedItem.GetRow())
                    Exit Try
                End If
                Me.ProgressBarItem1.Value += 1
                Me.Bar1.Refresh()
                My.Application.DoEvents()
            Next
            cm.Commit()
            IsDone = True
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try

        ' Reached on success, on a failed delete, and after an exception, which is shown
        ' above. The connection is always closed here.
        If cn.State = ConnectionState.Open Then
            cn.Close()
        End If
        Me.Enabled = True
        If (IsDone = True) Then
            ' The grid is refilled and the count reported only after a commit that removed at
            ' least one row.
            If (DelRecCount > 0) Then
                Me.Fill_Grid()
                WelmeviaLibrary.Msg.Info("تعداد " & DelRecCount.ToString & " رکورد حذف گردید ")
            End If
        Else
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If
        Me.ProgressBarItem1.Visible = False
    End Sub
#End Region

#Region " 6-3- Setting Methods "
    Private Sub LoadSettings()
        Try
            ' Applies the shared grid style. It runs last in FormLoadEvents, so the style is set
            ' after the grid has been bound and the controls loaded, and any failure is swallowed
            ' so loading still completes.
            ClsGeneral.SetDatagridviewStyle(Me.GridEX1)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub SaveSettings()
        Try

        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region " 6-4- Access Control "
    Private Sub SetUserAccess()

    End Sub
#End Region

#End Region

End Class
