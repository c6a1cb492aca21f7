''' <summary>
''' Lists paid-cheque headers in the upper grid, filtered by cheque type, bank account, action
''' state, a date range and a where fragment, and shows the detail operations of the current header
''' in the lower grid. Fill_Grid reloads the headers and puts the cursor back on the same header,
''' and each current-cell change calls Fill_Grid_2 to reload the details. Edit, view and print open
''' child forms without waiting for them and pass this form as CalledForm_. Deleting headers and
''' cancelling a header's last operation each run on one SQL transaction shared by several
''' data-layer objects. Each commits only when every step succeeded and reports failures through the
''' shared error object after cleanup.
''' </summary>
Public Class TR_FrmSelectChequePayH

#Region "Properties"
#Region "Private"
    ''' <summary>
    ''' RowID of the header that was current before a reload. Set_current_RowID fills it and
    ''' Fill_Grid searches for it after rebinding. -1 means no row was current.
    ''' </summary>
    Private current_RowID As Long = -1
    ''' <summary>
    ''' Header table last returned by Select_All. It is the upper grid's data source, and
    ''' SetFastReportDataTable builds its report table from a copy of it.
    ''' </summary>
    Private dt_ As New DataTable
    ''' <summary>
    ''' Initial bank account for the account filter, handed to ucfTR_BankAccount.ID in
    ''' FormLoadEvents. It is read only there, so a caller must set it before the form loads.
    ''' </summary>
    Public TR_BankAccount_ID_ As Long = -1
#End Region

#Region "Public"
    ''' <summary>
    ''' Read only once, in FormLoadEvents, so changing it after the form has loaded has no effect.
    ''' </summary>
    Private IsShowMaximized_ As Boolean = True
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property

    ''' <summary>
    ''' Passed as the last argument to Select_All. The value set on load starts with "and", so any
    ''' value stored here must be a fragment that continues a condition. Each search from either
    ''' panel replaces it whole.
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
#End Region

#Region "Form Events"
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape first hides the pop-up search panel if it is open, so the form closes only when
        ' the panel is already hidden. F2 and F3 run only when the matching toolbar button is
        ' visible, so the keys cannot reach an action the toolbar hides.
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible = True Then
                    ucWhere2.Visible = False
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

#Region "GridEX1 Events"
    Private Sub GridEX1_CurrentCellChanged(sender As Object, e As System.EventArgs) Handles GridEX1.CurrentCellChanged
        ' Every move in the header grid reloads the detail grid from the database, so the lower
        ' grid follows the current header.
        Fill_Grid_2()
    End Sub

    Private Sub GridEX1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                ' Home and End are ignored on an empty grid instead of moving.
                If GridEX1.RowCount <= 0 Then Exit Sub
                GridEX1.MoveFirst()

            Case Keys.End
                If GridEX1.RowCount <= 0 Then Exit Sub
                GridEX1.MoveLast()

        End Select
    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ' A double-click takes the same path as F2, including the access and edit checks in
        ' ShowEditForm.
        UcGridToolBar1_Edit_Click()
    End Sub

    Private Sub GridEX1_ColumnButtonClick(sender As Object, e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick
    End Sub
#End Region

#Region "UcGridToolBar1 Events"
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
        ' Toggles only the pop-up panel ucWhere2. ucWhere1 stays on the form, while ucWhere2 also
        ' hides after a search or on its own close button.
        ucWhere2.Visible = Not ucWhere2.Visible
    End Sub
#End Region

#Region "ucWhere Events"
    Private Sub ucWhere1_Search_Click(WhereClasue As String) Handles ucWhere1.Search_Click
        ' The new fragment replaces the previous one entirely before the headers are reloaded with
        ' it.
        Me.WhereCondition = WhereClasue

        Fill_Grid()
    End Sub

    Private Sub ucWhere2_Search_Click(WhereClasue As String) Handles ucWhere2.Search_Click
        ' Same as the ucWhere1 search, except that the panel is hidden once the reload has
        ' finished.
        Me.WhereCondition = WhereClasue

        Fill_Grid()
        ucWhere2.Visible = False
    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub
#End Region

#Region "Private Methods"
    '//-----------------------------------------------------------------------------------
    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        '//---------------------------------------------------------------
        Try
            ' The button is disabled while rows are added and re-enabled in Finally. An exception
            ' during the loop is swallowed, which leaves whatever rows were already selected.
            btnSelectAll.Enabled = False

            Dim i As Integer
            ' Adds every index from 0 to RowCount-1, so a grid of 3 rows selects indices 0, 1 and
            ' 2. On an empty grid the loop does not run.
            For i = 0 To (GridEX1.RowCount - 1) Step 1
                GridEX1.SelectedItems.Add(i)
            Next i
        Catch ex As Exception

        Finally
            btnSelectAll.Enabled = True

        End Try
        '//---------------------------------------------------------------
    End Sub

    '//-----------------------------------------------------------------------------------
    Private Sub btnCancelLastOperation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelLastOperation.Click
        Cancel_Last_Operation()
    End Sub

    '//-----------------------------------------------------------------------------------
    Private Sub btnEdit_D_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit_D.Click 'ویرایش ردیف انتخاب شده
        '//---------------------------------------------------------------
        If ERP_DatabaseLayer.General.Functions.IsAccess(12024, True) = False Then Exit Sub 'Access of "Edit Record"

        ' Edits one detail operation of the current header. The checks run in this order, and each
        ' failure ends the click: access right 12024, a current detail row, the row still existing
        ' in the database, then, when the operation has an accounting document, that document
        ' being unlocked and in the current financial year.
        If GridEX2.RowCount = 0 Then Exit Sub

        If IsNothing(GridEX2.CurrentRow) Then Exit Sub
        If GridEX2.CurrentRow.RowIndex < 0 Then Exit Sub

        '------ get TR_ChequePayD_ID
        Dim TR_ChequePayD_ID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX2.CurrentRow.Cells("RowID").Value, -1)

        Dim TR_ChequePayD As New ERP_DatabaseLayer.Treasury.TR_ChequePayD

        '-----------------------------------------------------------------------------------------------------------
        '-------------------  Check Can Edit
        Dim DT As DataTable = TR_ChequePayD.Select_By_RowID(TR_ChequePayD_ID)
        Dim TR_Fix_ChequePayAction_ID As Integer = -1 'Pardakht / Vosool / Vagozari / Ebtal / Estemrar / ...
        Dim TR_ChequePayH_ID As Long = -1
        ' The detail is reloaded from the database rather than taken from the grid, so a row
        ' deleted after the grid was filled is refused with a message.
        If DT.Rows.Count > 0 Then
            TR_Fix_ChequePayAction_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT.Rows(0).Item("TR_Fix_ChequePayAction_ID"), -1)
            TR_ChequePayH_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT.Rows(0).Item("TR_ChequePayH_ID"), -1)
        Else
            WelmeviaLibrary.Msg.Err("عملیات انتخاب شده در پایگاه داده یافت نشد، امکان ویرایش وجود ندارد", "خطا")
            Exit Sub
        End If
        '-----------------------------------------------------------------------------------------------------------
        Dim AcDocD As New ERP_DatabaseLayer.Accounting.AC_DocD
        Dim AcDocH As New ERP_DatabaseLayer.Accounting.AC_DocH
        '------ check AC_DocH_ID
        Dim AC_DocH_ID As Long = -1
        ' The action decides which auto-document kind links the detail to an accounting header.
        ' Actions 1 and 3 both use TR_ChequePayD_New, and 2, 4 and 5 each have their own kind.
        ' Action 6, or any other value, leaves AC_DocH_ID at -1, so the lock and year checks are
        ' skipped.
        Select Case TR_Fix_ChequePayAction_ID
            Case 1, 3 '----- Pardakht New
                AC_DocH_ID = AcDocD.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.TR_ChequePayD_New, TR_ChequePayD_ID)
            Case 2 '----- Vosool Cheque
                AC_DocH_ID = AcDocD.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.TR_ChequePayD_VosoolCheque, TR_ChequePayD_ID)
            Case 4 '----- Gharardad Okalat
                AC_DocH_ID = AcDocD.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.TR_ChequePayD_OkalatBankGarar, TR_ChequePayD_ID)
            Case 5 '----- Ebtal Cheque
                AC_DocH_ID = AcDocD.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.TR_ChequePayD_EbtalCheque, TR_ChequePayD_ID)
            Case 6 '----- Estemrar
                '----- NO AC_DOcD
        End Select
        ' If the accounting header row is not found, AC_FinancialYear_ID stays -1, and the year
        ' comparison below decides with that value. The lock check runs before the year check.
        If AC_DocH_ID <> -1 Then
            Dim dtAC_DocH As DataTable = AcDocH.Select_By_RowID(AC_DocH_ID)
            '----- Get AC_FinancialYear_ID
            Dim AC_FinancialYear_ID As Long = -1
            If dtAC_DocH.Rows.Count > 0 Then
                AC_FinancialYear_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dtAC_DocH.Rows(0).Item("AC_FinancialYear_ID"), -1)
            End If
            '----- Is Locked
            If ERP_DatabaseLayer.General.Functions.IsLocked(ERP_Common.Enums.GN_Fix_LockedRecordsType.AC_DocH, AC_DocH_ID, False) = True Then
                WelmeviaLibrary.Msg.Err("سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد", "خطا")
                Exit Sub
            End If

            '----- Check Curent AC_FinancialYear
            If AC_FinancialYear_ID <> ERP_Common.PublicVariables.CurrentFinancialYearInfo_.RowID Then
                WelmeviaLibrary.Msg.Err("سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان ویرایش وجود ندارد", "خطا")
                Exit Sub
            End If
        End If
        '-----------------------------------------------------------------------------------------------------------

        Dim childForm As New TR_FrmEditChequePayD
        ' The detail form is shown modeless. This method returns right after Show and reloads
        ' neither grid itself.
        With childForm
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit
            .RowID_ = TR_ChequePayD_ID
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Opens the same detail form as btnEdit_D_Click, but in View mode. It has only the current-row
    ''' guards and no access, lock or financial-year checks.
    ''' </summary>
    Private Sub btnView_D_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnView_D.Click
        '//---------------------------------------------------------------

        If GridEX2.RowCount = 0 Then Exit Sub

        If IsNothing(GridEX2.CurrentRow) Then Exit Sub
        If GridEX2.CurrentRow.RowIndex < 0 Then Exit Sub

        '------ get TR_ChequePayD_ID
        Dim TR_ChequePayD_ID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX2.CurrentRow.Cells("RowID").Value, -1)

        '-----------------------------------------------------------------------------------------------------------
        Dim childForm As New TR_FrmEditChequePayD
        With childForm
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.View
            .RowID_ = TR_ChequePayD_ID
            .Show()
            .Focus()
        End With
    End Sub
    Private Sub btnPrintCheque_Click(sender As Object, e As System.EventArgs) Handles btnPrintCheque.Click
        ' Needs a current header, and the print form receives a detail RowID rather than the
        ' header id.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        '//---------------- Get Current   
        Dim TR_ChequePayH_ID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        '_______________________________________________________
        Dim TR_ChequePayD As New ERP_DatabaseLayer.Treasury.TR_ChequePayD
        ' Takes the header's detail with the lowest RowID, the same row that DeleteRecord deletes
        ' together with its header.
        Dim TR_ChequePayD_ID As Long = TR_ChequePayD.Get_Min_RowID(TR_ChequePayH_ID)
        '//---------------
        Dim ChildForm As New TR_FrmPrintChequePay
        With ChildForm
            .RowID_ = TR_ChequePayD_ID
            .CalledForm_ = Me
            .Show()
            .Focus()
        End With
    End Sub
    '//-----------------------------------------------------------------------------------
    Private Sub FormLoadEvents()
        '//---------------------------------------------------------------

        '//---------------
        If IsShowMaximized_ = True Then
            ' Maximizes the form only when IsShowMaximized was left True or set True before
            ' loading.
            Me.WindowState = FormWindowState.Maximized
        End If

        '//---------------
        UcFarsiDate1.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        UcFarsiDate2.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        cboFilterTR_Fix_ChequePayAction_ID.SelectedIndex = 0
        cboFDate.SelectedIndex = 0
        '//---------------
        Fill_Combo()
        '//---------------
        With UcGridToolBar1
            ' The toolbar key appends the current user's RowID to the form name, so it differs per
            ' user. The report key is the form name alone and is the same for every user.
            .UniqName = Me.Name & ERP_Common.PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = ERP_Common.PublicVariables.CnString
        End With
        '//---------------
        '//---------------
        With ucfTR_BankAccount
            .ConnectionString = ERP_Common.PublicVariables.CnString '"Connection String from application
            Dim whr As String = ""
            ' Limits the bank-account picker to accounts whose GN_Company_ID is the current
            ' company's RowID.
            whr &= "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf

            .WhereClause = whr
            .ID = TR_BankAccount_ID_
        End With

        '//---------------
        Me.WhereCondition_ = "and (1=1)"
        ' The starting fragment "and (1=1)" is always true, so the first load applies only the
        ' combo, bank-account and date filters. Fill_Combo has already set the cheque type that
        ' Fill_Grid reads.
        Fill_Grid()
        '//------ ucWhereEx1
        ucWhere1.UserControl_Load()
        ' The search panels and the toolbar are loaded after the first grid fill, followed by
        ' access setup and grid styling.
        ucWhere2.UserControl_Load()
        '//---------------
        UcGridToolBar1.UserControl_Load()

        '-------------------------- Set Access To Form Items
        SetUserAccess()

        '-------------------------- LoadSettings
        LoadSettings()
        '//---------------------------------------------------------------
    End Sub

    '//-----------------------------------------------------------------------------------
    Public Sub Fill_Grid()
        ' Remembers the current header before the data source is replaced, so the Find at the end
        ' can put the cursor back on the same RowID.
        Set_current_RowID()

        Dim Date_Index As String
        Dim TR_Fix_ChequePayAction_ID As String = ""
        '//--------------------------------------------------
        Select Case cboFilterTR_Fix_ChequePayAction_ID.SelectedIndex
            Case 0 '----- چکهای پاس نشده
                TR_Fix_ChequePayAction_ID = "1"
            Case 1 '----- چکهای پاس شده
                TR_Fix_ChequePayAction_ID = "2,3"
            Case 2 '----- چکهای استرداد شده
                TR_Fix_ChequePayAction_ID = "4"
            Case 3 '----- چکهای واگذار شده
                TR_Fix_ChequePayAction_ID = "5"
            Case 4 '----- چکهای ابطال شده
                TR_Fix_ChequePayAction_ID = "6"
            Case 5 '----- همه چکها
                TR_Fix_ChequePayAction_ID = ""
        End Select
        '//--------------------------------------------------
        Date_Index = "FDate1"
        Select Case cboFDate.SelectedIndex
            Case 0
                Date_Index = "FDate1"
            Case 1
                Date_Index = "FDate2"
        End Select
        '//--------------------------------------------------
        Select Case cboTR_Fix_ChequeType.SelectedValue
            Case ERP_Common.Enums.TR_Fix_ChequeType.Sefidameh
                GridEX1.CurrentTable.Columns("TR_GuarantyType_ID_N").Visible = False
                GridEX1.CurrentTable.Columns("TR_GuarantyTypeObverse_ID_N").Visible = False
            Case ERP_Common.Enums.TR_Fix_ChequeType.Zemanati
                GridEX1.CurrentTable.Columns("TR_GuarantyType_ID_N").Visible = True
                GridEX1.CurrentTable.Columns("TR_GuarantyTypeObverse_ID_N").Visible = True
        End Select
        '---------------------------------------------
        Dim TR_ChequePayH As New ERP_DatabaseLayer.Treasury.TR_ChequePayH
        '---------------------------------------------------------------
        dt_ = TR_ChequePayH.Select_All(cboTR_Fix_ChequeType.SelectedValue, _
                                       Me.ucfTR_BankAccount.ReturnId, _
                                       TR_Fix_ChequePayAction_ID, _
                                       Date_Index, _
                                       UcFarsiDate1.Value, _
                                       UcFarsiDate2.Value, _
                                       Me.WhereCondition_)
        ' Rebinding replaces the rows the cursor was on, which is why current_RowID was saved
        ' first and is searched for just below.
        GridEX1.DataSource = dt_

        ' This call must come after dt_ is assigned, because the report table is copied from dt_.
        SetFastReportDataTable()

        '-----------------------------------------
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, Me.current_RowID, -1, 1) 'set current position
    End Sub

    ''' <summary>
    ''' Resets current_RowID to -1 first, so every early exit leaves "no row" rather than a stale id
    ''' from an earlier load. Otherwise it reads the RowID cell of the current header.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        '//------------------------------------------
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        '//------------------------------------------
        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub

    Private Sub SetFastReportDataTable()
        ' Works on a copy, so removing and renaming columns for reports does not touch dt_ or the
        ' grid bound to it.
        Dim dt As DataTable = dt_.Copy
        ' Every column named below must exist in the Select_All result. Remove throws on a missing
        ' name, and Item returns Nothing so setting Caption fails. Either way Fill_Grid stops with
        ' an exception.
        With dt.Columns
            .Item("RowID").Caption = "کد سیستمی"

            ' Raw id columns are dropped. Where a readable pair exists, such as GN_Person_ID_C and
            ' GN_Person_ID_N, the pair is kept and captioned below.
            .Remove("GN_Company_ID")
            .Remove("TR_ChequeBookPage_ID")
            .Remove("GN_Person_ID")
            .Remove("TR_Fix_ChequePayAction_ID")
            .Remove("TR_Coffer_ID")
            .Remove("TR_Fix_ChequeType_ID")
            .Remove("TR_GuarantyType_ID")
            .Remove("TR_GuarantyTypeObverse_ID")

            .Item("GN_Person_ID_C").Caption = "کد گیرنده"
            .Item("GN_Person_ID_N").Caption = "نام گیرنده"
            .Item("TR_Coffer_ID_N").Caption = "محل صدور"

            .Item("Tot").Caption = "مبلغ چک"
            .Item("FDate1").Caption = "تاریخ پرداخت"
            .Item("FDate2").Caption = "سررسید"
            .Item("Babat").Caption = "بابت"
            .Item("Serial").Caption = "شماره چک"

            .Item("TR_BankAccount_ID_C").Caption = "شماره حساب"
            .Item("TR_BankAccount_ID_N").Caption = "نام حساب"

            .Item("StatusName").Caption = "وضعیت چک"
            .Item("TR_Fix_ChequeType_ID_N").Caption = "نوع چک"
            .Item("TR_GuarantyType_ID_N").Caption = "نوع تضمین"
            .Item("TR_GuarantyTypeObverse_ID_N").Caption = "نوع طرف تضمین"
            .Item("RowDesc").Caption = "توضیحات"
            '//---------------------------------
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
        '//------------------------------------------------
        UcGridToolBar1.DataTableFastReport = dt
        ' The same trimmed table feeds both the toolbar's report and its chart.
        UcGridToolBar1.DataTableChart = dt
    End Sub

    Public Sub Fill_Grid_2()
        ' Cancel starts disabled and is re-enabled only when the reloaded detail grid has more
        ' than one row. This matches the GridEX2 check at the start of Cancel_Last_Operation.
        btnCancelLastOperation.Enabled = False

        Dim TR_CHequePayH_ID As Long = -1
        ' With no current header, each guard jumps to EndSub with the id still -1, and the detail
        ' query then runs with -1.
        If GridEX1.RowCount <= 0 Then GoTo EndSub
        If IsNothing(GridEX1.CurrentRow) Then GoTo EndSub
        If GridEX1.CurrentRow.RowIndex < 0 Then GoTo EndSub

        TR_CHequePayH_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

EndSub:
        '_______________________________________________________
        Dim TR_ChequePayD As New ERP_DatabaseLayer.Treasury.TR_ChequePayD
        Dim dt As DataTable = TR_ChequePayD.Select_All(TR_CHequePayH_ID, "")
        GridEX2.DataSource = dt

        ' Cancel_Last_Operation refuses a header with only one detail, so the button follows the
        ' same count. For example, 2 details enable it and 1 leaves it disabled.
        If GridEX2.RowCount > 1 Then btnCancelLastOperation.Enabled = True
    End Sub

    '//-----------------------------------------------------------------------------------
    Private Sub ShowEditForm()
        '//---------------------------------------------------------------
        If ERP_DatabaseLayer.General.Functions.IsAccess(12008, True) = False Then Exit Sub 'Access of "Edit Record"

        ' Edit checks run in this order: access right 12008, a current header,
        ' TR_ChequePayH.CanEdit, and then whether Get_TR_RecPayH finds a linked receipt/payment
        ' header. A linked cheque is refused with a message.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        '-----------------------------------------------------------------------------------------------------------
        Dim TR_ChequePayH_ID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        '_______________________________________________________
        Dim TR_ChequePayH As New ERP_DatabaseLayer.Treasury.TR_ChequePayH
        '-------------------  Check Can Edit
        If TR_ChequePayH.CanEdit(TR_ChequePayH_ID, True) = False Then Exit Sub
        '-------------------  For Validate
        Dim TR_RecPayH_ID As Long = TR_ChequePayH.Get_TR_RecPayH(TR_ChequePayH_ID)
        If TR_RecPayH_ID <> -1 Then
            WelmeviaLibrary.Msg.Err("این چک از طریق اعلامیه های پرداخت یا رسیدهای دریافت ثبت شده است" & vbCrLf & _
                                "امکان ویرایش از این قسمت وجود ندارد", "خطا")
            Exit Sub
        End If
        '-----------------------------------------------------------------------------------------------------------

        Dim childForm As New TR_FrmNewChequePayH
        ' The header form opens modeless with the header RowID, and this method does not wait for
        ' it.
        With childForm
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit
            .RowID_ = TR_ChequePayH_ID
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' View opens the same header form in View mode after only the current-row guards, with no
    ''' access or CanEdit check.
    ''' </summary>
    Private Sub ShowViewForm()
        '//---------------------------------------------------------------
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        '-----------------------------------------------------------------------------------------------------------

        Dim childForm As New TR_FrmNewChequePayH
        With childForm
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.View
            .RowID_ = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
            .Show()
        End With
    End Sub

    Private Sub DeleteRecord()
        '//---------------------------------------------------------------
        If ERP_DatabaseLayer.General.Functions.IsAccess(13008, True) = False Then Exit Sub 'Access Of "Delete Record"

        ' Deletion covers every selected header, not only the current one. With nothing selected
        ' it ends before any prompt.
        Dim cnt As Integer = GridEX1.SelectedItems.Count
        If cnt = 0 Then Exit Sub

        ' The general CanDelete check runs after the access check and before the user is asked to
        ' confirm.
        If General.GN_Validation.CanDelete(True) = False Then Exit Sub

        If WelmeviaLibrary.Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then
            Exit Sub
        End If

        '//----------------------------------------------------------------
        ERP_Common.PublicVariables.Err_.ClearErr()
        '//---------------------------------------------
        Dim cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Cnt_Delete As Integer = 0

        Dim Error_Occured As Boolean = False
        ' One connection and one transaction are shared by all four data-layer objects, so the
        ' whole batch commits or rolls back together in Finally.
        cn.Open()

        Dim TrnM As SqlClient.SqlTransaction = cn.BeginTransaction
        Dim TR_ChequePayH As New ERP_DatabaseLayer.Treasury.TR_ChequePayH(TrnM, cn)
        Dim TR_ChequePayD As New ERP_DatabaseLayer.Treasury.TR_ChequePayD(TrnM, cn)

        Dim AC_DocD As New ERP_DatabaseLayer.Accounting.AC_DocD(TrnM, cn)
        Dim AC_DocH As New ERP_DatabaseLayer.Accounting.AC_DocH(TrnM, cn)

        '//------ prepare progressbar
        With ProgressBarItem1
            ' The progress bar counts selected headers, from 0 to cnt.
            .Visible = True
            .Maximum = cnt
            .Minimum = 0
            .Value = 0
        End With

        Try
            '//------------------------------------------

            For Each gridExRow As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                ' For each selected header, the detail with the lowest RowID is treated as the
                ' cheque's own record. Its accounting document is looked up under
                ' TR_ChequePayD_New.
                Dim TR_ChequePayH_ID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(gridExRow.GetRow.Cells("RowID").Value, -1)
                Dim TR_ChequePayD_ID_Min As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(TR_ChequePayD.Get_Min_RowID(TR_ChequePayH_ID), -1)

                '-----------------------------------------------------------------------------------------------------------
                Dim AC_DocH_ID As Long = -1
                AC_DocH_ID = AC_DocD.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.TR_ChequePayD_New, TR_ChequePayD_ID_Min)
                ' A document that is locked, or that belongs to another financial year, stops the
                ' whole batch and moves the grid to that header. Because Error_Occured is set,
                ' headers already deleted in this run are rolled back as well.
                If AC_DocH_ID <> -1 Then
                    If ERP_DatabaseLayer.General.Functions.IsLocked(ERP_Common.Enums.GN_Fix_LockedRecordsType.AC_DocH, AC_DocH_ID, False) = True Then
                        ERP_Common.PublicVariables.Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان حذف وجود ندارد"
                        Error_Occured = True
                        GridEX1.MoveTo(gridExRow.GetRow)
                        Exit For
                    End If

                    '----- Check Curent AC_FinancialYear
                    Dim dtAC_DocH As DataTable = AC_DocH.Select_By_RowID(AC_DocH_ID)

                    '----- Get AC_FinancialYear_ID
                    Dim AC_FinancialYear_ID As Long = -1
                    ' If the accounting header row is not found, the year stays -1 and the
                    ' comparison below decides with that value.
                    If dtAC_DocH.Rows.Count > 0 Then
                        AC_FinancialYear_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dtAC_DocH.Rows(0).Item("AC_FinancialYear_ID"), -1)
                    End If

                    If AC_FinancialYear_ID <> ERP_Common.PublicVariables.CurrentFinancialYearInfo_.RowID Then
                        ERP_Common.PublicVariables.Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان حذف وجود ندارد"
                        Error_Occured = True
                        GridEX1.MoveTo(gridExRow.GetRow)
                        Exit For
                    End If
                End If

                ' More than one detail means operations were recorded after the original, so the
                ' header is refused. For example, a header with details for actions 1 and 2 stops
                ' the batch here.
                If TR_ChequePayD.Get_Count_RowID(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(TR_ChequePayH_ID, -1)) > 1 Then '-----------  There are another TR_ChequePayD, so Can't delete
                    ERP_Common.PublicVariables.Err_.ErrDesc = "بر روی چک انتخاب شده عملیات صورت پذیرفته است، امکان حذف وجود ندارد"
                    Error_Occured = True
                    GridEX1.MoveTo(gridExRow.GetRow)
                    Exit For
                End If

                '-------------------  For Validate
                Dim TR_RecPayH_ID As Long = TR_ChequePayH.Get_TR_RecPayH(TR_ChequePayH_ID)
                ' A cheque linked to a receipt/payment header through Get_TR_RecPayH cannot be
                ' deleted from this form, and it stops the batch.
                If TR_RecPayH_ID <> -1 Then
                    ERP_Common.PublicVariables.Err_.ErrDesc = "این چک از طریق اعلامیه های پرداخت یا رسیدهای دریافت ثبت شده است" & vbCrLf & _
                        "امکان حذف از این قسمت وجود ندارد"
                    Error_Occured = True
                    GridEX1.MoveTo(gridExRow.GetRow)
                    Exit For
                End If

                ' Deletes in this order: the original detail, then its TR_ChequePayD_New
                ' accounting rows, then the header. A False result at any step ends the loop with
                ' Error_Occured set.
                If TR_ChequePayD.Delete_(TR_ChequePayD_ID_Min) = False Then
                    Error_Occured = True
                    GridEX1.MoveTo(gridExRow.GetRow)
                    Exit For
                End If
                If AC_DocD.Delete_2(ERP_Common.Enums.AC_Fix_AutoDoc.TR_ChequePayD_New, TR_ChequePayD_ID_Min) = False Then
                    Error_Occured = True
                    GridEX1.MoveTo(gridExRow.GetRow)
                    Exit For
                End If
                If TR_ChequePayH.Delete_(TR_ChequePayH_ID) = True Then
                    ' Only headers whose three deletes all succeeded are counted for the final
                    ' message.
                    Cnt_Delete += 1
                Else
                    Error_Occured = True
                    GridEX1.MoveTo(gridExRow.GetRow)
                    Exit For

                End If
                ProgressBarItem1.Value += 1

                ' Refreshing the bar and pumping messages lets the progress bar repaint while the
                ' loop still holds the open transaction.
                Bar1.Refresh()
                My.Application.DoEvents()
            Next
            '//-------------------------------------------
        Catch ex As Exception
            ' An exception is turned into the shared error text, so it is reported the same way as
            ' the checks above.
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
            Error_Occured = True
        Finally
            ' Commits only when no step flagged an error. Fill_Grid then reloads and keeps the
            ' current header, and the count message appears only when at least one header was
            ' deleted. Otherwise everything done in this run is rolled back.
            If Error_Occured = False Then
                TrnM.Commit()
                If Cnt_Delete > 0 Then
                    Me.Fill_Grid()

                    WelmeviaLibrary.Msg.Info("تعداد " & Cnt_Delete.ToString & " رکورد حذف گردید ")
                End If
            Else
                TrnM.Rollback()
            End If
            cn.Close()
            cn = Nothing
            TrnM = Nothing

            TR_ChequePayH = Nothing

            ' The error message is shown only after the connection is closed and the progress bar
            ' is hidden.
            ProgressBarItem1.Visible = False
            '//-----------------------------specific code for this form
            If Error_Occured = True Then
                ERP_Common.PublicVariables.Err_.MsgErr()
            End If
        End Try
        '//---------------------------------------------------------------
    End Sub

    '//-----------------------------------------------------------------------------------
    Private Sub Fill_Combo()
        '//---------------------------------------------------------------
        '//------ Fill cboTR_Fix_ChequeType
        Dim TR_Fix_ChequeType As New ERP_DatabaseLayer.Treasury.TR_Fix_ChequeType
        ' The cheque-type combo is bound by RowID with RowName as the text and defaults to
        ' Sefidameh. Fill_Grid uses its SelectedValue both for the query and for the guaranty
        ' columns' visibility.
        Dim dt As DataTable = TR_Fix_ChequeType.Select_All("")
        With Me.cboTR_Fix_ChequeType
            .ValueMember = "RowID"
            .DisplayMember = "RowName"
            .DataSource = dt
            .SelectedValue = ERP_Common.Enums.TR_Fix_ChequeType.Sefidameh
        End With
        '//---------------------------------------------------------------
    End Sub

    Private Sub Cancel_Last_Operation()
        '//---------------------------------------------------------------
        If ERP_DatabaseLayer.General.Functions.IsAccess(14002, True) = False Then Exit Sub 'Access Of "Cancel Last Operation"

        ' Undoes the newest operation of the current header, which is the detail with the highest
        ' RowID. The guards before the transaction need a current header and more than one detail
        ' row, so the lowest, original detail is never the one removed.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' This count comes from the detail grid as last loaded. It is checked again against the
        ' database inside the transaction.
        If GridEX2.RowCount <= 1 Then Exit Sub
        '-----------------------------------------------------------------------------------------------------------
        '-------------------  Check Can Edit
        If General.GN_Validation.CanEdit(True) = False Then Exit Sub
        '-----------------------------------------------------------------------------------------------------------

        If WelmeviaLibrary.Msg.Delete("آیا از لغو آخرین عملیات انجام گرفته بر روی چک انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then
            Exit Sub
        End If

        '//----------------------------------------------------------------
        ERP_Common.PublicVariables.Err_.ClearErr()

        ' One connection and transaction are shared by the header, detail and accounting objects,
        ' as in DeleteRecord.
        Dim cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)

        Dim Error_Occured As Boolean = False
        cn.Open()

        Dim TrnM As SqlClient.SqlTransaction = cn.BeginTransaction
        Dim TR_ChequePayH As New ERP_DatabaseLayer.Treasury.TR_ChequePayH(TrnM, cn)
        Dim TR_ChequePayD As New ERP_DatabaseLayer.Treasury.TR_ChequePayD(TrnM, cn)

        Dim AC_DocD As New ERP_DatabaseLayer.Accounting.AC_DocD(TrnM, cn)
        Dim AC_DocH As New ERP_DatabaseLayer.Accounting.AC_DocH(TrnM, cn)

        ' Each Exit Sub inside this Try still runs Finally, which commits only when Error_Occured
        ' is False. Every early exit below sets it first.
        Try
            '//-------------------------------------------
            Dim TR_ChequePayH_ID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

            ' Recounted inside the transaction, because the detail grid may no longer match the
            ' database.
            If TR_ChequePayD.Get_Count_RowID(TR_ChequePayH_ID) <= 1 Then
                Error_Occured = True
                ERP_Common.PublicVariables.Err_.ErrDesc = "عملیاتی جهت لغو یافت نشد"
                Exit Sub
            End If
            Dim TR_ChequePayD_ID_Max As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(TR_ChequePayD.Get_Max_RowID(TR_ChequePayH_ID), -1)
            If TR_ChequePayD_ID_Max = -1 Then
                Error_Occured = True
                ERP_Common.PublicVariables.Err_.ErrDesc = "عملیاتی جهت لغو یافت نشد"
                Exit Sub
            End If
            '-------------------------- load MAX row of TR_ChequePayD
            Dim DT As DataTable = TR_ChequePayD.Select_By_RowID(TR_ChequePayD_ID_Max)

            '----------------------- Check IsVogozari
            Dim TR_Fix_ChequePayAction_ID_Current As Integer = -1
            Dim TR_ChequePayH_ID_New As Long = -1
            ' If the newest detail cannot be read, the action stays -1, no accounting document is
            ' looked up, and the steps below run with that value.
            If DT.Rows.Count > 0 Then
                TR_Fix_ChequePayAction_ID_Current = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT.Rows(0).Item("TR_Fix_ChequePayAction_ID"), -1)
                TR_ChequePayH_ID_New = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT.Rows(0).Item("TR_ChequePayH_ID"), -1)
            End If
            '-----------------------------------------------------------------------------------------------------------
            Dim AC_DocH_Pardakht As Long = -1
            ' Uses the same action-to-auto-document mapping as btnEdit_D_Click: actions 1 and 3
            ' use TR_ChequePayD_New, and action 6 has no document.
            Select Case TR_Fix_ChequePayAction_ID_Current
                Case 1 '----- Pardakht
                    AC_DocH_Pardakht = AC_DocD.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.TR_ChequePayD_New, TR_ChequePayD_ID_Max)
                Case 2 '----- Vosool Cheque
                    AC_DocH_Pardakht = AC_DocD.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.TR_ChequePayD_VosoolCheque, TR_ChequePayD_ID_Max)
                Case 3
                    AC_DocH_Pardakht = AC_DocD.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.TR_ChequePayD_New, TR_ChequePayD_ID_Max)
                Case 4 '----- Gharardad Okalat
                    AC_DocH_Pardakht = AC_DocD.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.TR_ChequePayD_OkalatBankGarar, TR_ChequePayD_ID_Max)
                Case 5 '----- Ebtal Cheque
                    AC_DocH_Pardakht = AC_DocD.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.TR_ChequePayD_EbtalCheque, TR_ChequePayD_ID_Max)
                Case 6 '----- Estemrar
                    '----- No AC_DocD
            End Select
            ' When a document exists, a lock is checked first and then the financial year. If the
            ' document row is not found, the year stays -1.
            If AC_DocH_Pardakht <> -1 Then
                '----- Check Curent AC_FinancialYear AND Locked
                If ERP_DatabaseLayer.General.Functions.IsLocked(ERP_Common.Enums.GN_Fix_LockedRecordsType.AC_DocH, AC_DocH_Pardakht, False) = True Then
                    ERP_Common.PublicVariables.Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد"
                    Error_Occured = True
                    Exit Sub
                End If
                Dim dtAC_DocH As DataTable = AC_DocH.Select_By_RowID(AC_DocH_Pardakht)

                '----- Get AC_FinancialYear_ID
                Dim AC_FinancialYear_ID As Long = -1
                If dtAC_DocH.Rows.Count > 0 Then
                    AC_FinancialYear_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dtAC_DocH.Rows(0).Item("AC_FinancialYear_ID"), -1)
                End If

                If AC_FinancialYear_ID <> ERP_Common.PublicVariables.CurrentFinancialYearInfo_.RowID Then
                    ERP_Common.PublicVariables.Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان ویرایش وجود ندارد"
                    Error_Occured = True
                    Exit Sub
                End If
            End If

            '-------------------  For Validate
            Dim TR_RecPayH_ID As Long = TR_ChequePayD.Get_TR_RecPayH(TR_ChequePayD_ID_Max)
            ' An operation entered through a receipt/payment header is refused here, before
            ' anything is deleted.
            If TR_RecPayH_ID <> -1 Then
                ERP_Common.PublicVariables.Err_.ErrDesc = "این عملیات از طریق اعلامیه های پرداخت یا رسیدهای دریافت ثبت شده است" & vbCrLf & _
                    "امکان حذف از این قسمت وجود ندارد"
                Error_Occured = True
                Exit Sub
            End If
            '-----------------------------------------------------------------------------------------------------------
            '// Delete current ChequePayD
            If TR_ChequePayD.Delete_(TR_ChequePayD_ID_Max) = False Then
                Error_Occured = True
                Exit Sub
            End If
            ' After the detail row is deleted, only actions 2, 4 and 5 delete the accounting rows
            ' of their own auto-document kind. Actions 1, 3 and 6 delete no accounting rows here.
            Select Case TR_Fix_ChequePayAction_ID_Current
                Case 1 '----- Pardakht
                Case 2 '----- Vosool Cheque
                    If AC_DocD.Delete_2(ERP_Common.Enums.AC_Fix_AutoDoc.TR_ChequePayD_VosoolCheque, TR_ChequePayD_ID_Max) = False Then
                        Error_Occured = True
                        Exit Sub
                    End If
                Case 3
                Case 4 '----- Gharardad Okalat
                    If AC_DocD.Delete_2(ERP_Common.Enums.AC_Fix_AutoDoc.TR_ChequePayD_OkalatBankGarar, TR_ChequePayD_ID_Max) = False Then
                        Error_Occured = True
                        Exit Sub
                    End If
                Case 5 '----- Ebtal Cheque
                    If AC_DocD.Delete_2(ERP_Common.Enums.AC_Fix_AutoDoc.TR_ChequePayD_EbtalCheque, TR_ChequePayD_ID_Max) = False Then
                        Error_Occured = True
                        Exit Sub
                    End If
                Case 6 '----- Estemrar
            End Select
            '// Update Header
            Dim dtLastD As DataTable = TR_ChequePayD.Select_By_RowID(TR_ChequePayD.Get_Max_RowID(TR_ChequePayH_ID))
            ' The header is then rewritten from the detail that is now the newest. For example,
            ' with details 101 (action 1) and 105 (action 2), deleting 105 and its VosoolCheque
            ' rows makes Get_Max_RowID return 101. The header then gets action 1 and the type,
            ' guaranty, FDate2, Tot and person of detail 101.
            Dim TR_Fix_ChequePayAction_ID As Integer = -1
            Dim TR_Fix_ChequeType_ID As Integer = -1
            Dim TR_GuarantyType_ID As Long = -1
            Dim TR_GuarantyTypeObverse_ID As Long = -1
            Dim Tot As Decimal
            Dim FDate2 As String = ""
            Dim GN_Person_ID As Long = -1

            ' If that detail cannot be read, the -1 defaults, an empty FDate2 and a Tot of 0 are
            ' written to the header.
            If dtLastD.Rows.Count > 0 Then
                TR_Fix_ChequePayAction_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dtLastD.Rows(0).Item("TR_Fix_ChequePayAction_ID"), -1)
                TR_Fix_ChequeType_ID = CInt(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dtLastD.Rows(0).Item("TR_Fix_ChequeType_ID"), -1))
                TR_GuarantyType_ID = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dtLastD.Rows(0).Item("TR_GuarantyType_ID"), -1))
                TR_GuarantyTypeObverse_ID = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dtLastD.Rows(0).Item("TR_GuarantyTypeObverse_ID"), -1))
                Tot = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dtLastD.Rows(0).Item("Tot"), -1)
                FDate2 = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dtLastD.Rows(0).Item("FDate2"), "")
                GN_Person_ID = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dtLastD.Rows(0).Item("GN_Person_ID"), -1))
            End If
            ' Both header updates must succeed. Either returning False ends the work with nothing
            ' committed.
            If TR_ChequePayH.Update_(TR_ChequePayH_ID, _
                                     TR_Fix_ChequePayAction_ID) = False Then
                Error_Occured = True
                Exit Sub
            End If
            '// Update Header Edit Information
            If TR_ChequePayH.Update_TR_Fix_ChequeType_ID(TR_ChequePayH_ID, _
                                                         TR_Fix_ChequeType_ID, _
                                                         TR_GuarantyType_ID, _
                                                         TR_GuarantyTypeObverse_ID, _
                                                         FDate2, _
                                                         Tot, _
                                                         GN_Person_ID) = False Then
                Error_Occured = True
                Exit Sub
            End If
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
            Error_Occured = True
        Finally
            ' Commits and reloads the headers only on success. Fill_Grid keeps the same header
            ' current, and its cell change refreshes the detail grid and the cancel button.
            If Error_Occured = False Then
                TrnM.Commit()
                Me.Fill_Grid()
            End If
            cn.Close()
            cn = Nothing
            TrnM = Nothing

            '//-----------------------------specific code for this form
            If Error_Occured = True Then
                ERP_Common.PublicVariables.Err_.MsgErr()
            End If
        End Try
        '//---------------------------------------------------------------
    End Sub

    Private Sub LoadSettings()
        ' Applies the shared grid style to both grids. Any exception, such as one from a broken
        ' style file, is ignored.
        Try
            '-----------------------------------    Load GridEx1 Settings
            ClsGeneral.SetDatagridviewStyle(GridEX1)
            ClsGeneral.SetDatagridviewStyle(GridEX2)
        Catch ex As Exception
            '//------------ Error When Change GridExStyleBuilder.xml File
        End Try
    End Sub

    Private Sub SaveSettings()
        Try

        Catch ex As Exception
        End Try
    End Sub

    Private Sub SetUserAccess()
    End Sub
    '//-----------------------------------------------------------------------------------
#End Region

End Class
