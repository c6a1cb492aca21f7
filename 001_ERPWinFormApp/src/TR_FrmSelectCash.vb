' Lists cash receipts or cash payments in a grid and lets the user search, view, edit and delete
' them, with the mode set by TR_Fix_CashType_ID_. On load the form sets its captions, sets up the
' toolbar, person picker and search panels, then calls Fill_Grid. Fill_Grid passes the type,
' person, date range and WhereCondition_ to TR_Cash.Select_All and shares the resulting table with
' the grid and with a trimmed report copy. Edit and view open TR_FrmNewCash. Delete removes the
' selected rows and their accounting details inside one SQL transaction.
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.Accounting
Imports ERP_DatabaseLayer.Treasury
Imports Janus.Windows.GridEX
Imports WelmeviaLibrary.FarsiDate
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports WelmeviaLibrary.Msg
Imports MelriRia
Imports ERP_WinFormApp.General.GN_Validation


Public Class TR_FrmSelectCash

    ''' <summary>
    ''' RowID of the row that was current before the last refill, or -1 when there was none;
    ''' Fill_Grid uses it to reselect the same record after reloading.
    ''' </summary>
    Dim current_RowID As Int64 = -1
    ''' <summary>
    ''' Last table returned by Select_All; it is both the grid's data source and the source that
    ''' SetFastReportDataTable copies.
    ''' </summary>
    Dim dt_ As New DataTable
    ''' <summary>
    ''' Public so the caller can set it before the form loads; FormLoadEvents copies it into the
    ''' person picker, which Fill_Grid then reads through ReturnId.
    ''' </summary>
    Public GN_Person_ID_ As Int64 = -1
    ''' <summary>
    ''' Must be set before Show, because FormLoadEvents, the access checks and the delete path all
    ''' branch on it. Other values leave the default captions and skip the type-specific steps.
    ''' </summary>
    Public TR_Fix_CashType_ID_ As ERP_Common.Enums.TR_Fix_CashType = 0
    Private IsShowMaximized_ As Boolean = True
    Private WhereCondition_ As String
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property

    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub


    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape works in two stages: if the search panel is open it is hidden, and only a second
        ' Escape closes the form.
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible = True Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Keys.Insert

            Case Keys.F2
                ' F2 and F3 act only when the matching toolbar button is visible, so the keyboard
                ' gives no more access than the toolbar does.
                If UcGridToolBar1.btnEdit_Visible = True Then
                    UcGridToolBar1_Edit_Click()
                End If
            Case Keys.F3
                If UcGridToolBar1.btnView_Visible = True Then
                    UcGridToolBar1_View_Click()
                End If
        End Select
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                ' Both guards stop MoveFirst and MoveLast from running on an empty grid.
                If GridEX1.RowCount > 0 Then _
                    GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then _
                    GridEX1.MoveLast()
        End Select
    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ' Double-clicking a row takes the same path as the Edit button, so the same access and
        ' linked-record checks apply.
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
        ' The toolbar's search button shows or hides the floating ucWhere2 panel. ucWhere1 is not
        ' affected.
        ucWhere2.Visible = Not ucWhere2.Visible
    End Sub

    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub

    ''' <summary>
    ''' Same as ucWhere1's search, but this panel then closes itself so it no longer covers the
    ''' grid.
    ''' </summary>
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ucWhere2.Visible = False
    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub

    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            ' The button is disabled while the loop runs and re-enabled in Finally, even if adding
            ' a row fails. With zero rows the loop body never runs.
            btnSelectAll.Enabled = False
            For i As Integer = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(i)
            Next
        Catch ex As Exception
        Finally
            btnSelectAll.Enabled = True
        End Try
    End Sub

    Private Sub FormLoadEvents()
        If IsShowMaximized_ = True Then Me.WindowState = FormWindowState.Maximized
        ' Captions are set before the first fill so the grid columns are labelled for the chosen
        ' mode when data appears.
        Select Case TR_Fix_CashType_ID_
            Case Enums.TR_Fix_CashType.TR_RecPayH_Receive
                Me.Text = "دریافتهای نقدی"
                lblucfGN_Person.Text = "پرداخت کننده"
                GridEX1.CurrentTable.Columns("FDate").Caption = "تاریخ دریافت"
                GridEX1.CurrentTable.Columns("GN_Person_ID_C").Caption = "کد پرداخت کننده"
                GridEX1.CurrentTable.Columns("GN_Person_ID_N").Caption = "نام پرداخت کننده"
            Case Enums.TR_Fix_CashType.TR_RecPayH_Pay
                Me.Text = "پرداختهای نقدی"
                lblucfGN_Person.Text = "دریافت کننده"
                GridEX1.CurrentTable.Columns("FDate").Caption = "تاریخ پرداخت"
                GridEX1.CurrentTable.Columns("GN_Person_ID_C").Caption = "کد دریافت کننده"
                GridEX1.CurrentTable.Columns("GN_Person_ID_N").Caption = "نام دریافت کننده"
        End Select
        ' Both date controls start with the same value.
        UcFarsiDate1.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        UcFarsiDate2.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        Fill_Combo()
        With UcGridToolBar1
            ' The toolbar key combines the form name with the current user's RowID, so each user
            ' gets a separate key. The report key uses only the form name, so it is shared.
            .UniqName = Me.Name & CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = CnString
        End With
        With ucfGN_Person
            .ConnectionString = CnString
            Dim where_ As String = ""
            ' Builds a GN_Company_ID condition for the current company and hands it to the person
            ' picker as its WhereClause.
            where_ = where_ & "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine
            .WhereClause = where_
            .ID = GN_Person_ID_
        End With

        ' Fill_Grid always sends WhereCondition_, so it must be set before the first call. This
        ' always-true condition adds no restriction until a search panel replaces it.
        WhereCondition_ = "and (1=1)"
        Call Fill_Grid()
        ' The search panels and the toolbar are initialised after the first fill, and settings are
        ' loaded last.
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        SetUserAccess()
        LoadSettings()
    End Sub

    ''' <summary>
    ''' Public, so code outside this form can also trigger a refresh. For example, if the current
    ''' row had RowID 57, Set_current_RowID stores 57 before reloading, and Find then moves to the
    ''' row with RowID 57 if it is still in the new table.
    ''' </summary>
    Public Sub Fill_Grid()
        Set_current_RowID()
        Dim tr As New TR_Cash
        dt_ = tr.Select_All(TR_Fix_CashType_ID_, CLng(ucfGN_Person.ReturnId), UcFarsiDate1.Value, UcFarsiDate2.Value, WhereCondition_)
        GridEX1.DataSource = dt_
        SetFastReportDataTable()
        ' Find searches the RowID column for the saved id. When current_RowID is -1, no real row
        ' is expected to match.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    Private Sub Set_current_RowID()
        current_RowID = -1
        ' Each exit leaves current_RowID at -1, meaning there is no row to reselect.
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        ' A missing or non-numeric RowID cell becomes -1 through GetNumericValue's default.
        current_RowID = GetNumericValue((GridEX1.CurrentRow.Cells("RowID").Value), -1)
    End Sub

    Private Sub SetFastReportDataTable()
        ' Works on a copy, so removing columns here does not remove them from dt_, which the grid
        ' still displays.
        Dim dt_Report As DataTable = dt_.Copy()
        Dim d As DataColumnCollection = dt_Report.Columns
        ' Every column named here must exist in the Select_All result. Removing a missing column,
        ' or setting the caption of a missing one, raises an exception and stops the refill.
        d.Remove("RowID")
        d.Remove("GN_Company_ID")
        d.Remove("GN_Person_ID")
        d.Remove("TR_Coffer_ID")
        d.Remove("TR_Fix_CashType_ID")
        d.Remove("TR_RecPayH_ID")
        d("DocNo").Caption = "شماره برگه"
        d("Tot").Caption = "مبلغ"
        d("FDate").Caption = "تاریخ"
        d("Babat").Caption = "بابت"
        d("TR_Coffer_ID_N").Caption = "صندوق"
        d("GN_Person_ID_C").Caption = "کد شخص/شرکت"
        d("GN_Person_ID_N").Caption = "نام شخص/شرکت"
        d("TR_RecPayH_DocNo").Caption = "شماره اعلامیه پرداحت/رسید دریافت"
        d.Remove("AC_DocH_ID")
        d("AC_FinancialYear_ID_N").Caption = "دوره مالی"
        d.Remove("AC_FinancialYear_ID")
        d("DocH_DocNo").Caption = "شماره سند حسابداری"
        d("RowDesc").Caption = "توضیحات"

        d.Remove("InsertedBy")
        d.Remove("UpdatedBy")
        d("FDateInsert").Caption = "تاریخ ثبت رکورد"
        d("FDateUpdate").Caption = "تاریخ ویرایش رکورد"
        d("FTimeInsert").Caption = "زمان ثبت رکورد"
        d("FTimeUpdate").Caption = "زمان ویرایش رکورد"
        d("InsertServerDateTime").Caption = "تاریخ و زمان ثبت رکورد در سرور"
        d("UpdateServerDateTime").Caption = "تاریخ و زمان ویرایش رکورد در سرور"
        d("RowUpdateVersion").Caption = "نسخه رکورد"
        d("InsertedBy_N").Caption = "کاربر ثبت کننده"
        d("UpdatedBy_N").Caption = "کاربر ویرایش کننده"
        d.Remove("UniqueIdentifierValue")
        ' The same trimmed table feeds both the report and the chart, so they show the same
        ' columns and captions.
        UcGridToolBar1.DataTableFastReport = dt_Report
        UcGridToolBar1.DataTableChart = dt_Report
    End Sub


    Private Sub ShowEditForm()
        Select Case TR_Fix_CashType_ID_
            Case Enums.TR_Fix_CashType.TR_RecPayH_Receive
                ' The permission code checked depends on the form's mode; the second argument is
                ' passed as True for both checks.
                If Functions.IsAccess(12013, True) = False Then Exit Sub
            Case Enums.TR_Fix_CashType.TR_RecPayH_Pay
                If Functions.IsAccess(12012, True) = False Then Exit Sub
        End Select
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        Dim row_ID_ As Int64 = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

        Dim tr As New TR_Cash
        ' Editing stops if CanEdit returns False for this row.
        If tr.CanEdit(row_ID_, True) = False Then Exit Sub
        Dim lng_TR_RecPayH_ID_ As Int64 = tr.Get_TR_RecPayH(row_ID_)
        ' Any value other than -1 means the record is tied to a payment or receipt document, so
        ' editing is refused with an error message.
        If lng_TR_RecPayH_ID_ <> -1 Then
            Err("این برگه از طریق اعلامیه های پرداخت یا رسیدهای دریافت ثبت شده است" & vbNewLine & "امکان ویرایش از این قسمت وجود ندارد", "خطا")
            Exit Sub
        End If
        Dim frm As New TR_FrmNewCash
        With frm
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.Edit
            .RowID_ = row_ID_
            ' The edit form opens non-modally and gets a reference to this form through
            ' CalledForm_.
            .Show()
        End With
    End Sub

    Private Sub ShowViewForm()
        ' Viewing runs the same row guards as editing, but no access, CanEdit or linked-document
        ' checks, because the form opens in View mode.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        Dim frm As New TR_FrmNewCash
        With frm
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.View
            .RowID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub

    Private Sub DeleteRecord()
        Select Case TR_Fix_CashType_ID_
            Case Enums.TR_Fix_CashType.TR_RecPayH_Receive
                If Functions.IsAccess(13013, True) = False Then Exit Sub
            Case Enums.TR_Fix_CashType.TR_RecPayH_Pay
                If Functions.IsAccess(13012, True) = False Then Exit Sub
        End Select
        ' The checks run in order: permission, CanDelete, a non-empty selection, then user
        ' confirmation. No connection is opened until all of them pass.
        If CanDelete(True) = False Then Exit Sub
        Dim c As Integer = GridEX1.SelectedItems.Count
        If c = 0 Then Exit Sub
        If Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub
        Err_.ClearErr()
        Dim cn_ As New SqlClient.SqlConnection(CnString)
        Dim intDeletedRecords_ As Integer = 0
        Dim hasErr_ As Boolean = False
        cn_.Open()
        ' The cash rows and the accounting detail rows are handled through one transaction, so a
        ' failure on any row undoes every delete made so far.
        Dim tran As SqlClient.SqlTransaction = cn_.BeginTransaction
        Dim tr_Cash As New TR_Cash(tran, cn_)
        Dim ac_DocDetail As New AC_DocD(tran, cn_)
        Dim ac_DocHeader As New AC_DocH(tran, cn_)
        Dim int64_AC_DocH_ID As Int64
        Dim ac_DocNoType As Enums.AC_Fix_AutoDoc
        With ProgressBarItem1
            .Visible = True
            ' The maximum is the number of selected rows. For example, with 3 selected rows the
            ' value steps 1, 2, 3 as each row is deleted.
            .Maximum = c
            .Minimum = 0
            .Value = 0
        End With
        Try
            For Each itm As GridEXSelectedItem In GridEX1.SelectedItems
                Dim int64_TR_Cash_ID_ As Long = GetNumericValue(itm.GetRow.Cells("RowID").Value, -1)
                '''''''''''
                int64_AC_DocH_ID = -1
                Select Case TR_Fix_CashType_ID_
                    Case Enums.TR_Fix_CashType.TR_RecPayH_Receive
                        ' Looks up the accounting header linked to this cash row, using the
                        ' AutoDoc kind that matches the form's mode. A result of -1 skips the lock
                        ' and financial-year checks.
                        int64_AC_DocH_ID = ac_DocDetail.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.TR_Cash_Receive, int64_TR_Cash_ID_)
                    Case Enums.TR_Fix_CashType.TR_RecPayH_Pay
                        int64_AC_DocH_ID = ac_DocDetail.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.TR_Cash_Pay, int64_TR_Cash_ID_)
                End Select
                If int64_AC_DocH_ID <> -1 Then
                    ' A locked accounting document blocks the whole batch. The failing row is made
                    ' current so the user can see which record stopped the delete.
                    If Functions.IsLocked(Enums.GN_Fix_LockedRecordsType.Accounting, int64_AC_DocH_ID, False) Then
                        Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان حذف وجود ندارد"
                        hasErr_ = True
                        GridEX1.MoveTo(itm.GetRow)
                        Exit Try
                    Else
                        Dim dt_AC_DocH As DataTable = ac_DocHeader.Select_By_RowID(int64_AC_DocH_ID)
                        Dim int64_AC_FinancialYear_ID As Int64 = -1
                        If dt_AC_DocH.Rows.Count > 0 Then
                            int64_AC_FinancialYear_ID = GetNumericValue(dt_AC_DocH.Rows(0)("AC_FinancialYear_ID"), -1)
                        End If
                        ' If the header row is not found, the year stays -1 and fails this
                        ' comparison unless the current year's RowID is also -1.
                        If int64_AC_FinancialYear_ID <> CurrentFinancialYearInfo_.RowID Then
                            Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان حذف وجود ندارد"
                            hasErr_ = True
                            GridEX1.MoveTo(itm.GetRow)
                            Exit Try
                        End If
                    End If
                End If
                '''''''''''
                Dim lng_TR_RecPayH_ID_ As Int64 = tr_Cash.Get_TR_RecPayH(int64_TR_Cash_ID_)
                ' Same rule as in ShowEditForm: cash rows tied to a payment or receipt document
                ' cannot be deleted here.
                If lng_TR_RecPayH_ID_ <> -1 Then
                    Err_.ErrDesc = "این برگه از طریق اعلامیه های پرداخت یا رسیدهای دریافت ثبت شده است" & vbNewLine & "امکان حذف از این قسمت وجود ندارد"
                    hasErr_ = True
                    GridEX1.MoveTo(itm.GetRow)
                    Exit Try
                End If
                ''''''''''''''''''''
                ac_DocNoType = 0
                Select Case TR_Fix_CashType_ID_
                    Case Enums.TR_Fix_CashType.TR_RecPayH_Receive
                        ac_DocNoType = ERP_Common.Enums.AC_Fix_AutoDoc.TR_Cash_Receive
                    Case Enums.TR_Fix_CashType.TR_RecPayH_Pay
                        ac_DocNoType = ERP_Common.Enums.AC_Fix_AutoDoc.TR_Cash_Pay
                End Select
                ' The accounting detail rows are deleted before the cash row itself. Exit Try in
                ' any of these branches jumps straight to Finally, which rolls back.
                If ac_DocDetail.Delete_2(ac_DocNoType, int64_TR_Cash_ID_) = False Then
                    hasErr_ = True
                    GridEX1.MoveTo(itm.GetRow)
                    Exit Try
                End If
                '''''''''''''
                If tr_Cash.Delete_(int64_TR_Cash_ID_) = True Then
                    intDeletedRecords_ += 1
                Else
                    hasErr_ = True
                    GridEX1.MoveTo(itm.GetRow)
                    Exit Try
                End If
                '''''''''''''''''''''''''
                ProgressBarItem1.Value += 1
                ' Bar1.Refresh repaints the progress bar and DoEvents lets the window process
                ' messages during a long batch.
                Bar1.Refresh()
                My.Application.DoEvents()
            Next
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
            hasErr_ = True
        Finally
            ' If the second of three rows fails, the first row's delete is also rolled back. The
            ' counter would read 1, but no refill or count message is shown.
            If Not hasErr_ Then
                tran.Commit()
                ' The grid is refilled only when something was deleted, and after Commit, so the
                ' reload sees the committed state.
                If intDeletedRecords_ > 0 Then
                    Fill_Grid()
                    Info("تعداد " & intDeletedRecords_.ToString & " رکورد حذف گردید ")
                End If
            Else 'has error
                tran.Rollback()
            End If
            '''''''
            cn_.Close()
            cn_ = Nothing
            tran = Nothing
            tr_Cash = Nothing
            ProgressBarItem1.Visible = False
            If hasErr_ Then
                ' The error is shown only after the connection is closed and the progress bar is
                ' hidden.
                Err_.MsgErr()
            End If
        End Try
    End Sub

    Private Sub Fill_Combo()
    End Sub

    Private Sub LoadSettings()
        Try
            ' Any exception while applying the shared grid style is ignored, so a styling failure
            ' does not stop the form from loading.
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
