' Lists received cheques (header records) in a top grid, filtered by cheque type, person, status
' action, a chosen date column with a date range, and a free-form condition from two
' where-controls. Moving within the top grid loads that cheque's operation rows (detail records)
' into a second grid. Edit and view open separate editor forms after permission, lock and
' financial-year checks on the linked accounting document. Delete and cancel-last-operation each
' run inside one SQL transaction shared by the cheque header, detail and accounting-document data
' objects. The shared state is WhereCondition_ and the remembered current row, both read by
' Fill_Grid on every reload.
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common
Imports ERP_DatabaseLayer

Public Class TR_FrmSelectChequeRecH
    ''' <summary>
    ''' RowID of the top-grid row that was current before a reload. Fill_Grid fills it through
    ''' Set_current_RowID and then searches the new data for it, so the selection follows the same
    ''' cheque across refreshes. -1 means no row.
    ''' </summary>
    Private current_RowID As Long = -1
    ''' <summary>
    ''' Last result set bound to GridEX1. SetFastReportDataTable works from a copy of it, so it must
    ''' be filled before that call.
    ''' </summary>
    Private dt_ As New DataTable
    ''' <summary>
    ''' Set by the caller before the form loads. FormLoadEvents hands it to ucfGN_Person as the
    ''' preselected person, and Fill_Grid then filters by ucfGN_Person.ReturnId.
    ''' </summary>
    Public GN_Person_ID_ As Long = -1
    ''' <summary>
    ''' Read only once, in FormLoadEvents, so changing it after load has no effect.
    ''' </summary>
    Private IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' Extra condition text passed unchanged to TR_ChequeRecH.Select_All. Load resets it to "and
    ''' (1=1)", and each search from ucWhere1 or ucWhere2 replaces it whole.
    ''' </summary>
    Private WhereCondition_ As String
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property

    ''' <summary>
    ''' FormLoadEvents overwrites this with "and (1=1)", so a value set before the form loads does
    ''' not reach the first query.
    ''' </summary>
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property


#Region "Form Events"

    ''' <summary>
    ''' Runs on every close, including a close triggered by Escape.
    ''' </summary>
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Escape first closes the floating ucWhere2 search panel if it is open, and closes the form
    ''' only on a second press. F2 and F3 act only when the matching toolbar button is visible, so
    ''' the keys follow the toolbar's state.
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
    ''' Every change of current cell reloads the detail grid from the database. This includes the
    ''' row move done by the Find at the end of Fill_Grid, so after any reload the detail grid
    ''' matches the reselected header.
    ''' </summary>
    Private Sub GridEX1_CurrentCellChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridEX1.CurrentCellChanged
        Fill_Grid_2()
    End Sub

    ''' <summary>
    ''' The RowCount guard stops MoveFirst or MoveLast from running on an empty grid.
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
    ''' Takes the same path as F2 and the toolbar Edit button, so double-click gets the same
    ''' permission and link checks.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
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
        ucWhere2.Visible = Not ucWhere2.Visible
    End Sub

    ''' <summary>
    ''' The docked ucWhere1 only replaces the condition and reloads. The floating ucWhere2 below
    ''' does the same and then hides itself.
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

    ''' <summary>
    ''' Adds every row index to the selection. The button is disabled while the loop runs and
    ''' re-enabled in Finally even if adding fails, and any exception is swallowed.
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

    Private Sub btnCancelLastOperation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelLastOperation.Click
        Cancel_Last_Operation()
    End Sub
    ''' <summary>
    ''' Edits one operation row of the current cheque. Steps: check permission, read the detail
    ''' row's action and header from the database, find the automatic accounting document linked to
    ''' that action, refuse if that document is locked or belongs to another financial year, then
    ''' open the detail editor.
    ''' </summary>
    Private Sub btnEdit_D_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit_D.Click
        If ERP_DatabaseLayer.General.Functions.IsAccess(12025, True) = False Then Exit Sub

        If GridEX2.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX2.CurrentRow) = True Then Exit Sub
        If GridEX2.CurrentRow.RowIndex < 0 Then Exit Sub

        ' GetNumericValue is given -1 as the fallback for a missing or non-numeric RowID.
        Dim current_RowID_D As Long = CLng(WelmeviaValidation.Validating.GetNumericValue(GridEX2.CurrentRow.Cells("RowID").Value, -1))

        Dim ChequeRecD_ = New Treasury.TR_ChequeRecD
        Dim dt As DataTable = ChequeRecD_.Select_By_RowID(current_RowID_D)
        Dim ChequeRecAction_ID As Integer = -1
        Dim ChequeRecH_ID As Long = -1
        ' The grid can be out of date. If the row is no longer in the database, the method shows
        ' an error and stops before any document lookup.
        If dt.Rows.Count > 0 Then
            ChequeRecAction_ID = CInt(WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("TR_Fix_ChequeRecAction_ID"), -1))
            ChequeRecH_ID = CLng(WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("TR_ChequeRecH_ID"), -1))
        Else
            Msg.Err("عملیات انتخاب شده در پایگاه داده یافت نشد، امکان ویرایش وجود ندارد", "خطا")
            Exit Sub
        End If

        Dim AC_DocD_ = New Accounting.AC_DocD
        Dim AC_DocH_ = New Accounting.AC_DocH
        Dim AC_DocH_ID As Long = -1
        ' For action 1 the document is looked up by the header ID under TR_ChequeRec_Collection.
        ' For actions 2 to 10 it is looked up by the detail RowID under an action-specific
        ' auto-doc type. For example, action 3 on detail row 57 looks up
        ' TR_ChequeRecD_ReturnCheque with 57. Any other action leaves AC_DocH_ID at -1, which
        ' skips the checks below.
        Select Case ChequeRecAction_ID
            Case 1 'وصول چک
                AC_DocH_ID = AC_DocD_.Get_AC_DocH_ID(Enums.AC_Fix_AutoDoc.TR_ChequeRec_Collection, ChequeRecH_ID)
            Case 2 'واگذاری
                AC_DocH_ID = AC_DocD_.Get_AC_DocH_ID(Enums.AC_Fix_AutoDoc.TR_ChequeRecD_Transfer, current_RowID_D)
            Case 3 'برگشتی
                AC_DocH_ID = AC_DocD_.Get_AC_DocH_ID(Enums.AC_Fix_AutoDoc.TR_ChequeRecD_ReturnCheque, current_RowID_D)
            Case 4 'استرد
                AC_DocH_ID = AC_DocD_.Get_AC_DocH_ID(Enums.AC_Fix_AutoDoc.TR_ChequeRecD_Redemption, current_RowID_D)
            Case 5 'جریان وصول
                AC_DocH_ID = AC_DocD_.Get_AC_DocH_ID(Enums.AC_Fix_AutoDoc.TR_ChequeRecD_WorkingInCollection, current_RowID_D)
            Case 6 'عودت
                AC_DocH_ID = AC_DocD_.Get_AC_DocH_ID(Enums.AC_Fix_AutoDoc.TR_ChequeRecD_AgainSupply, current_RowID_D)
            Case 7 'تبدیل به وجه نقد
                AC_DocH_ID = AC_DocD_.Get_AC_DocH_ID(Enums.AC_Fix_AutoDoc.TR_ChequeRecD_ConvertToCash, current_RowID_D)
            Case 8 'بلوکه
                AC_DocH_ID = AC_DocD_.Get_AC_DocH_ID(Enums.AC_Fix_AutoDoc.TR_ChequeRecD_Blocking, current_RowID_D)
            Case 9 'رزرو
                AC_DocH_ID = AC_DocD_.Get_AC_DocH_ID(Enums.AC_Fix_AutoDoc.TR_ChequeRecD_Reserve, current_RowID_D)
            Case 10 'خود عودت
                AC_DocH_ID = AC_DocD_.Get_AC_DocH_ID(Enums.AC_Fix_AutoDoc.TR_ChequeRecD_2ndAgainSupply, current_RowID_D)
        End Select

        ' The checks run only when a linked document exists. If the document header row is not
        ' found, AC_FinancialYear_ID stays -1, never equals the current year's RowID, and the edit
        ' is refused.
        If AC_DocH_ID <> -1 Then

            Dim dt_ac_docH As DataTable = AC_DocH_.Select_By_RowID(AC_DocH_ID)
            Dim AC_FinancialYear_ID As Long = -1
            If dt_ac_docH.Rows.Count > 0 Then
                AC_FinancialYear_ID = CLng(WelmeviaValidation.Validating.GetNumericValue(dt_ac_docH.Rows(0)("AC_FinancialYear_ID"), -1))
            End If

            If ERP_DatabaseLayer.General.Functions.IsLocked(Enums.GN_Fix_LockedRecordsType.AC_DocH, AC_DocH_ID, False) = True Then
                Msg.Err("سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد", "خطا")
                Exit Sub
            End If
            If AC_FinancialYear_ID <> PublicVariables.CurrentFinancialYearInfo_.RowID Then
                Msg.Err("سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان ویرایش وجود ندارد", "خطا")
                Exit Sub
            End If
        End If

        ' The editor is opened modeless with this form set as CalledForm_, in Edit mode for the
        ' chosen detail row.
        Dim TR_FrmEditChequeRecD_ As New TR_FrmEditChequeRecD
        With TR_FrmEditChequeRecD_
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.Edit
            .RowID_ = current_RowID_D
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Unlike edit, this performs no permission, lock or financial-year check before opening the
    ''' detail editor in View mode.
    ''' </summary>
    Private Sub btnView_D_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnView_D.Click
        If GridEX2.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX2.CurrentRow) = True Then Exit Sub
        If GridEX2.CurrentRow.RowIndex < 0 Then Exit Sub
        Dim current_RowID_D As Long = CLng(WelmeviaValidation.Validating.GetNumericValue(GridEX2.CurrentRow.Cells("RowID").Value, -1))

        Dim TR_FrmEditChequeRecD_ As New TR_FrmEditChequeRecD
        With TR_FrmEditChequeRecD_
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.View
            .RowID_ = current_RowID_D
            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Order matters here. The date pickers default to today and the filter combos to index 0, and
    ''' the cheque-type combo is filled before Fill_Grid because Fill_Grid reads its SelectedValue.
    ''' The person lookup is limited to the current company, and the condition is reset. Only after
    ''' the first fill are the where-controls, the toolbar and the grid styles loaded.
    ''' </summary>
    Private Sub FormLoadEvents()
        If Me.IsShowMaximized_ = True Then Me.WindowState = FormWindowState.Maximized
        UcFarsiDate1.Value = FarsiDate.strFarsiDate
        UcFarsiDate2.Value = FarsiDate.strFarsiDate
        cboFilterTR_Fix_ChequeRecAction_ID.SelectedIndex = 0
        cboFDate.SelectedIndex = 0

        Fill_Combo()

        With UcGridToolBar1
            ' The toolbar key combines the form name with the current user's RowID, so toolbar
            ' state is kept per user. The report key uses the form name alone.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With

        With ucfGN_Person
            .ConnectionString = PublicVariables.CnString
            Dim WhereClause As String = ""
            ' Limits the person lookup to the current company by putting its RowID into the clause
            ' text.
            WhereClause &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine
            .WhereClause = WhereClause
            .ID = CDbl(GN_Person_ID_)
        End With


        ' Resets the condition, which discards any value set through WhereCondition before load.
        WhereCondition_ = "and (1=1)"

        Fill_Grid()

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        SetUserAccess()

        LoadSettings()
    End Sub

#End Region
#Region "Methods"
    ''' <summary>
    ''' Remembers the current cheque, turns the status combo into a list of action IDs and the date
    ''' combo into a column name, shows or hides the guaranty columns for the cheque type, queries,
    ''' binds, rebuilds the report table, and reselects the remembered cheque. It is public and is
    ''' also called after deletes and cancels in this form.
    ''' </summary>
    Public Sub Fill_Grid()

        Set_current_RowID()

        ' Each combo index maps to a comma-separated list of TR_Fix_ChequeRecAction IDs. For
        ' example, index 1 gives "2,7" and index 2 gives "3,8". Index 8 gives an empty string for
        ' all cheques, and an index outside 0 to 8 also leaves it empty.
        Dim Action As String = ""
        Select Case cboFilterTR_Fix_ChequeRecAction_ID.SelectedIndex
            Case 0 'وصول نشده
                Action = "1"
            Case 1 'وصول شده
                Action = "2,7"
            Case 2 'برگشت شده
                Action = "3,8"
            Case 3 ' جریان وصول
                Action = "5"
            Case 4 'واگذار شده
                Action = "4"
            Case 5 'استرداد شده
                Action = "6"
            Case 6 'عودت داده شده
                Action = "9"
            Case 7 'سوخت شده
                Action = "10"
            Case 8 'همه چکها
                Action = ""
        End Select

        ' Chooses which result column the UcFarsiDate1 to UcFarsiDate2 range applies to. FDate1
        ' and FDate2 are the same column names captioned in SetFastReportDataTable.
        Dim FDate As String = "FDate1"
        Select Case cboFDate.SelectedIndex
            Case 0
                FDate = "FDate1"
            Case 1
                FDate = "FDate2"
        End Select

        ' The guaranty columns are hidden for Payable and shown for Guaranty. Any other type
        ' leaves them as the previous fill set them.
        Dim TR_Fix_ChequeType_ID = cboTR_Fix_ChequeType.SelectedValue
        If TR_Fix_ChequeType_ID = Enums.TR_Fix_ChequeType.Payable Then
            GridEX1.CurrentTable.Columns("TR_GuarantyType_ID_N").Visible = False
            GridEX1.CurrentTable.Columns("TR_GuarantyTypeObverse_ID_N").Visible = False
        ElseIf TR_Fix_ChequeType_ID = Enums.TR_Fix_ChequeType.Guaranty Then
            GridEX1.CurrentTable.Columns("TR_GuarantyType_ID_N").Visible = True
            GridEX1.CurrentTable.Columns("TR_GuarantyTypeObverse_ID_N").Visible = True
        End If

        Dim ChequeRecH_ As New Treasury.TR_ChequeRecH
        ' dt_ is replaced on every call, and the same SelectedValue read above is cast to the
        ' cheque-type enum for the query.
        dt_ = ChequeRecH_.Select_All(CType(cboTR_Fix_ChequeType.SelectedValue, Enums.TR_Fix_ChequeType), CLng(ucfGN_Person.ReturnId), Action, FDate, UcFarsiDate1.Value, UcFarsiDate2.Value, WhereCondition_)
        GridEX1.DataSource = dt_
        SetFastReportDataTable()


        ' Searches the RowID column of the new data for the remembered ID. With -1, that is no
        ' remembered row, the search has nothing to match.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    ''' <summary>
    ''' Always resets to -1 first, then reads the current row's RowID only when a valid current row
    ''' exists.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = CLng(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
    End Sub

    ''' <summary>
    ''' Works on a copy so that removing columns and changing captions does not touch the table
    ''' bound to GridEX1. Every removed or captioned column must exist in the Select_All result:
    ''' Remove on a missing column throws, and Item returns Nothing. The same table feeds both the
    ''' report and the chart.
    ''' </summary>
    Private Sub SetFastReportDataTable()
        Dim DT_FastReport = dt_.Copy
        With DT_FastReport.Columns
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("GN_Person_ID")
            .Remove("TR_Coffer_ID")
            .Remove("TR_Fix_ChequeRecAction_ID")
            .Remove("TR_Fix_ChequeType_ID")
            .Remove("TR_GuarantyType_ID")
            .Remove("TR_GuarantyTypeObverse_ID")

            .Item("Tot").Caption = "مبلغ چک"
            .Item("Babat").Caption = "بابت"
            .Item("FDate1").Caption = "تاریخ دریافت"
            .Item("FDate2").Caption = "سررسید"
            .Item("BankName").Caption = "نام بانک"
            .Item("ShobeName").Caption = "نام شعبه"
            .Item("BankAccountNo").Caption = "شماره حساب"
            .Item("Serial").Caption = "شماره چک"
            .Item("TR_Coffer_ID_N").Caption = "صندوق"
            .Item("GN_Person_ID_C").Caption = "کد پرداخت کننده"
            .Item("GN_Person_ID_N").Caption = "نام پرداخت کننده"
            .Item("StatusName").Caption = "وضعیت چک"
            .Item("TR_Fix_ChequeType_ID_N").Caption = "نوع چک"
            .Item("TR_GuarantyType_ID_N").Caption = "نوع تضمین"
            .Item("TR_GuarantyTypeObverse_ID_N").Caption = "نوع طرف تضمین"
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

        UcGridToolBar1.DataTableFastReport = DT_FastReport
        UcGridToolBar1.DataTableChart = DT_FastReport
    End Sub

    ''' <summary>
    ''' Loads the operation rows of the current cheque, or queries with -1 when no valid row is
    ''' current. Cancel-last-operation is enabled only with more than one row, because the
    ''' lowest-RowID row is the cheque's initial record. DeleteRecord removes that row together with
    ''' the header, and it refuses to delete once further rows exist.
    ''' </summary>
    Public Sub Fill_Grid_2()
        btnCancelLastOperation.Enabled = False
        Dim ChequeRecH_ID As Long = -1
        If GridEX1.RowCount > 0 AndAlso IsNothing(GridEX1.CurrentRow) = False AndAlso GridEX1.CurrentRow.RowIndex > -1 Then
            ChequeRecH_ID = CLng(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
        End If

        Dim ChequeRecD_ = New Treasury.TR_ChequeRecD
        Dim dt As DataTable = ChequeRecD_.Select_All(ChequeRecH_ID, "")
        GridEX2.DataSource = dt

        If GridEX2.RowCount > 1 Then btnCancelLastOperation.Enabled = True
    End Sub

    ''' <summary>
    ''' Edits the cheque header. Besides the permission and CanEdit checks, it refuses cheques that
    ''' have a TR_RecPayH link, which must not be edited here. It then opens TR_FrmNewChequeRecH in
    ''' Edit mode.
    ''' </summary>
    Private Sub ShowEditForm()
        If ERP_DatabaseLayer.General.Functions.IsAccess(12009, True) = False Then Exit Sub

        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim current_RowID_H As Long = CLng(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))


        Dim ChequeRecH_ As New Treasury.TR_ChequeRecH
        If ChequeRecH_.CanEdit(current_RowID_H, True) = False Then Exit Sub

        Dim TR_RecPayH_ID As Long = ChequeRecH_.Get_TR_RecPayH(current_RowID_H)
        If TR_RecPayH_ID <> -1 Then
            Msg.Err("این چک از طریق اعلامیه های پرداخت یا رسیدهای دریافت ثبت شده است" & vbNewLine & "امکان ویرایش از این قسمت وجود ندارد", "خطا")
            Exit Sub
        End If

        Dim TR_FrmNewChequeRecH_ As New TR_FrmNewChequeRecH
        With TR_FrmNewChequeRecH_
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.Edit
            .RowID_ = current_RowID_H
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' Performs no permission or link checks before opening the header editor in View mode.
    ''' </summary>
    Private Sub ShowViewForm()
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim TR_FrmNewChequeRecH_ As New TR_FrmNewChequeRecH
        With TR_FrmNewChequeRecH_
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.View
            .RowID_ = CLng(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' Deletes all selected cheques inside one transaction. Any failure on any row rolls back every
    ''' delete done so far in the loop and makes the failing row current. For each cheque it finds
    ''' the initial detail row, checks the collection document's lock and financial year, checks for
    ''' a TR_RecPayH link, requires no later operations, and then deletes the detail row, the
    ''' auto-document, and finally the header.
    ''' </summary>
    Private Sub DeleteRecord()
        If ERP_DatabaseLayer.General.Functions.IsAccess(13009, True) = False Then Exit Sub
        Dim iCount As Integer = GridEX1.SelectedItems.Count
        If iCount = 0 Then Exit Sub
        If General.GN_Validation.CanDelete(True) = False Then Exit Sub
        If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub

        PublicVariables.Err_.ClearErr()
        Dim SqlConnection_ As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim iDeleted As Integer = 0
        Dim Err_ As Boolean = False
        SqlConnection_.Open()

        Dim SqlTransaction_ = SqlConnection_.BeginTransaction
        Dim ChequeRecH_ = New Treasury.TR_ChequeRecH(SqlTransaction_, SqlConnection_)
        Dim ChequeRecD_ = New Treasury.TR_ChequeRecD(SqlTransaction_, SqlConnection_)
        Dim AC_DocD_ As New Accounting.AC_DocD(SqlTransaction_, SqlConnection_)
        Dim AC_DocH__ As New Accounting.AC_DocH(SqlTransaction_, SqlConnection_)

        With ProgressBarItem1
            .Visible = True
            .Maximum = iCount
            .Minimum = 0
            .Value = 0
        End With

        Try
            Dim AC_DocH_ID As Long
            For Each RowSelect As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems

                Dim current_ChequeRecH_ID As Long = CLng(WelmeviaValidation.Validating.GetNumericValue(RowSelect.GetRow.Cells("RowID").Value, -1))
                ' Get_Min_RowID gives the cheque's first detail row, the only detail row that may
                ' exist when deletion is allowed.
                Dim current_ChequeRecD_ID As Long = CLng(WelmeviaValidation.Validating.GetNumericValue(ChequeRecD_.Get_Min_RowID(current_ChequeRecH_ID), -1))

                ' Reset on each pass so a document ID from the previous cheque cannot carry over.
                AC_DocH_ID = -1
                AC_DocH_ID = AC_DocD_.Get_AC_DocH_ID(Enums.AC_Fix_AutoDoc.TR_ChequeRec_Collection, current_ChequeRecH_ID)

                If AC_DocH_ID <> -1 Then
                    If ERP_DatabaseLayer.General.Functions.IsLocked(Enums.GN_Fix_LockedRecordsType.AC_DocH, AC_DocH_ID, False) = True Then
                        PublicVariables.Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان حذف وجود ندارد"
                        Err_ = True
                        GridEX1.MoveTo(RowSelect.GetRow())
                        ' Each GoTo leaves the loop with Err_ set, and Finally then rolls back the
                        ' whole transaction.
                        GoTo LabelExitDeleteRecord
                    End If

                    Dim dt_AC_DocH As DataTable = AC_DocH__.Select_By_RowID(AC_DocH_ID)
                    Dim AC_FinancialYear_ID As Long = -1
                    If dt_AC_DocH.Rows.Count > 0 Then
                        AC_FinancialYear_ID = CLng(WelmeviaValidation.Validating.GetNumericValue(dt_AC_DocH.Rows(0)("AC_FinancialYear_ID"), -1))
                    End If
                    If AC_FinancialYear_ID <> PublicVariables.CurrentFinancialYearInfo_.RowID Then
                        PublicVariables.Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان حذف وجود ندارد"
                        Err_ = True
                        GridEX1.MoveTo(RowSelect.GetRow())
                        GoTo LabelExitDeleteRecord
                    End If
                End If


                Dim TR_RecPayH_ID As Long = ChequeRecH_.Get_TR_RecPayH(current_ChequeRecH_ID)
                If TR_RecPayH_ID <> -1 Then
                    PublicVariables.Err_.ErrDesc = "این چک از طریق اعلامیه های پرداخت یا رسیدهای دریافت ثبت شده است" & vbNewLine & "امکان حذف از این قسمت وجود ندارد"
                    Err_ = True
                    GridEX1.MoveTo(RowSelect.GetRow())
                    GoTo LabelExitDeleteRecord
                End If

                ' More than one detail row means operations were recorded after the initial entry.
                ' For example, a count of 2 blocks the delete.
                If ChequeRecD_.Get_Count_RowID(CLng(WelmeviaValidation.Validating.GetNumericValue(current_ChequeRecH_ID, -1))) > 1 Then
                    PublicVariables.Err_.ErrDesc = "بر روی چک انتخاب شده عملیات صورت پذیرفته است، امکان حذف وجود ندارد"
                    Err_ = True
                    GridEX1.MoveTo(RowSelect.GetRow())
                    GoTo LabelExitDeleteRecord
                End If

                If ChequeRecD_.Delete_(current_ChequeRecD_ID) = False Then
                    Err_ = True
                    GridEX1.MoveTo(RowSelect.GetRow())
                    GoTo LabelExitDeleteRecord
                End If

                If (AC_DocD_.Delete_2(Enums.AC_Fix_AutoDoc.TR_ChequeRec_Collection, current_ChequeRecH_ID) = False) Then
                    Err_ = True
                    GridEX1.MoveTo(RowSelect.GetRow())
                    GoTo LabelExitDeleteRecord
                End If

                If ChequeRecH_.Delete_(current_ChequeRecH_ID) = True Then
                    iDeleted += 1
                Else
                    Err_ = True
                    GridEX1.MoveTo(RowSelect.GetRow())
                    GoTo LabelExitDeleteRecord
                End If

                ' The progress bar counts only fully deleted cheques. DoEvents lets it repaint
                ' during a long selection.
                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                My.Application.DoEvents()
            Next
LabelExitDeleteRecord:
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
            Err_ = True
        Finally
            ' Commits only when every selected cheque succeeded. The grid reloads and the count
            ' message shows only if at least one header was deleted, and the error text is shown
            ' after the connection is closed.
            If Err_ = False Then
                SqlTransaction_.Commit()
                If iDeleted > 0 Then
                    Fill_Grid()
                    Msg.Info("تعداد " & iDeleted.ToString & " رکورد حذف گردید ")
                End If
            Else
                SqlTransaction_.Rollback()
            End If
            SqlConnection_.Close()
            SqlConnection_ = Nothing
            SqlTransaction_ = Nothing
            ChequeRecH_ = Nothing
            ProgressBarItem1.Visible = False
            If Err_ = True Then PublicVariables.Err_.MsgErr()
        End Try
    End Sub

    ''' <summary>
    ''' Defaults the type to Payable, so the first Fill_Grid hides the guaranty columns.
    ''' </summary>
    Private Sub Fill_Combo()
        Dim ChequeType_ = New Treasury.TR_Fix_ChequeType
        Dim dt As DataTable = ChequeType_.Select_All("")

        With cboTR_Fix_ChequeType
            .ValueMember = "RowID"
            .DisplayMember = "RowName"
            .DataSource = dt
            .SelectedValue = Enums.TR_Fix_ChequeType.Payable
        End With
    End Sub

    ''' <summary>
    ''' Undoes the newest operation on the current cheque. In one transaction it takes the
    ''' highest-RowID detail row, maps its action to an auto-doc type, checks that document's lock
    ''' and financial year and any TR_RecPayH link, and deletes the row and its document. It then
    ''' writes the action of the new newest row back to the header. For example, rows with actions
    ''' 1, 5 and 2 lose the 2 row, and the header becomes action 5.
    ''' </summary>
    Private Sub Cancel_Last_Operation()
        If ERP_DatabaseLayer.General.Functions.IsAccess(14003, True) = False Then Exit Sub
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        If GridEX2.RowCount <= 1 Then Exit Sub
        If General.GN_Validation.CanEdit(True) = False Then Exit Sub
        If Msg.Delete("آیا از لغو آخرین عملیات انجام گرفته بر روی چک انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub

        PublicVariables.Err_.ClearErr()
        Dim SqlConnection_ As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Err_ As Boolean = False
        SqlConnection_.Open()
        Dim SqlTransaction_ = SqlConnection_.BeginTransaction
        Dim ChequeRecH_ = New Treasury.TR_ChequeRecH(SqlTransaction_, SqlConnection_)
        Dim ChequeRecD_ = New Treasury.TR_ChequeRecD(SqlTransaction_, SqlConnection_)
        Dim AC_DocD_ = New Accounting.AC_DocD(SqlTransaction_, SqlConnection_)
        Dim AC_DocH_ = New Accounting.AC_DocH(SqlTransaction_, SqlConnection_)
        Try
            Dim ChequeRecH_ID As Long = CLng(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
            ' Re-counts inside the transaction, because the check on GridEX2 above reflects only
            ' the grid as last loaded.
            If ChequeRecD_.Get_Count_RowID(ChequeRecH_ID) <= 1 Then
                Err_ = True
                PublicVariables.Err_.ErrDesc = "عملیاتی جهت لغو یافت نشد"
                Exit Sub
            End If

            Dim ChequeRecD_ID As Long = CLng(WelmeviaValidation.Validating.GetNumericValue(ChequeRecD_.Get_Max_RowID(ChequeRecH_ID), -1))
            If ChequeRecD_ID = -1 Then
                Err_ = True
                PublicVariables.Err_.ErrDesc = "عملیاتی جهت لغو یافت نشد"
                Exit Sub
            End If

            Dim dt As DataTable = ChequeRecD_.Select_By_RowID(ChequeRecD_ID)
            Dim Action_ID As Integer = -1
            If dt.Rows.Count > 0 Then Action_ID = CInt(WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("TR_Fix_ChequeRecAction_ID"), -1))
            ' Action 1 and any action outside 2 to 10 leave AutoDoc_ at the enum's zero default.
            Dim AutoDoc_ As Enums.AC_Fix_AutoDoc = Nothing
            Select Case Action_ID
                Case 1
                Case 2
                    AutoDoc_ = Enums.AC_Fix_AutoDoc.TR_ChequeRecD_Transfer
                Case 3
                    AutoDoc_ = Enums.AC_Fix_AutoDoc.TR_ChequeRecD_ReturnCheque
                Case 4
                    AutoDoc_ = Enums.AC_Fix_AutoDoc.TR_ChequeRecD_Redemption
                Case 5
                    AutoDoc_ = Enums.AC_Fix_AutoDoc.TR_ChequeRecD_WorkingInCollection
                Case 6
                    AutoDoc_ = Enums.AC_Fix_AutoDoc.TR_ChequeRecD_AgainSupply
                Case 7
                    AutoDoc_ = Enums.AC_Fix_AutoDoc.TR_ChequeRecD_ConvertToCash
                Case 8
                    AutoDoc_ = Enums.AC_Fix_AutoDoc.TR_ChequeRecD_Blocking
                Case 9
                    AutoDoc_ = Enums.AC_Fix_AutoDoc.TR_ChequeRecD_Reserve
                Case 10
                    AutoDoc_ = Enums.AC_Fix_AutoDoc.TR_ChequeRecD_2ndAgainSupply
            End Select

            Dim AC_DocH_ID As Long = -1
            ' Unlike the action-1 case in btnEdit_D_Click, the lookup here always uses the detail
            ' RowID.
            AC_DocH_ID = AC_DocD_.Get_AC_DocH_ID(AutoDoc_, ChequeRecD_ID)
            If AC_DocH_ID <> -1 Then
                If ERP_DatabaseLayer.General.Functions.IsLocked(Enums.GN_Fix_LockedRecordsType.AC_DocH, AC_DocH_ID, False) = True Then
                    PublicVariables.Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد"
                    Err_ = True
                    Exit Sub
                End If

                Dim dt_AC_DocH As DataTable = AC_DocH_.Select_By_RowID(AC_DocH_ID)
                Dim AC_FinancialYear_ID As Long = -1
                If dt_AC_DocH.Rows.Count > 0 Then
                    AC_FinancialYear_ID = CLng(WelmeviaValidation.Validating.GetNumericValue(dt_AC_DocH.Rows(0)("AC_FinancialYear_ID"), -1))
                End If
                If AC_FinancialYear_ID <> PublicVariables.CurrentFinancialYearInfo_.RowID Then
                    PublicVariables.Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان ویرایش وجود ندارد"
                    Err_ = True
                    Exit Sub
                End If
            End If

            Dim TR_RecPayH_ID As Long = ChequeRecD_.Get_TR_RecPayH(ChequeRecD_ID)
            If TR_RecPayH_ID <> -1 Then
                PublicVariables.Err_.ErrDesc = "این عملیات از طریق اعلامیه های پرداخت یا رسیدهای دریافت ثبت شده است" & vbNewLine & "امکان حذف از این قسمت وجود ندارد"
                Err_ = True
                Exit Sub
            End If

            If ChequeRecD_.Delete_(ChequeRecD_ID) = False Then
                Err_ = True
                Exit Sub
            End If

            If (AC_DocD_.Delete_2(AutoDoc_, ChequeRecD_ID) = False) Then
                Err_ = True
                Exit Sub
            End If

            ' Runs inside the same transaction, so Get_Max_RowID already excludes the deleted row
            ' and returns the new newest operation.
            Dim dt_2 As DataTable = ChequeRecD_.Select_By_RowID(ChequeRecD_.Get_Max_RowID(ChequeRecH_ID))
            Dim TR_Fix_ChequeRecAction_ID As Integer = -1
            If dt_2.Rows.Count > 0 Then TR_Fix_ChequeRecAction_ID = CInt(WelmeviaValidation.Validating.GetNumericValue(dt_2.Rows(0)("TR_Fix_ChequeRecAction_ID"), -1))

            If ChequeRecH_.Update_(ChequeRecH_ID, CType(TR_Fix_ChequeRecAction_ID, Enums.TR_Fix_ChequeRecAction)) = False Then
                Err_ = True
                Exit Sub
            End If
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
            Err_ = True
        Finally
            ' Commits and reloads the grid only when no step set Err_, and the error text is shown
            ' after the connection is closed.
            If Err_ = False Then
                SqlTransaction_.Commit()
                Fill_Grid()
            End If
            SqlConnection_.Close()
            SqlConnection_ = Nothing
            SqlTransaction_ = Nothing
            If Err_ = True Then PublicVariables.Err_.MsgErr()
        End Try
    End Sub

#End Region
    ''' <summary>
    ''' Applies the shared grid style to both grids. A styling failure is ignored so the form still
    ''' opens.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            ClsGeneral.SetDatagridviewStyle(GridEX1)
            ClsGeneral.SetDatagridviewStyle(GridEX2)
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
