' Lists coffer-to-coffer transfer records in a Janus grid and lets the user view, edit, search and
' delete them. Load sets default dates and company-scoped coffer lookups, then calls Fill_Grid.
' Fill_Grid queries TR_CofferToCoffer with the two selected coffers, the two Farsi dates and
' WhereCondition_, binds the result, and hands a trimmed copy to the toolbar for reports and
' charts. Edit and delete refuse records that came from a receipt/payment header. Delete also
' removes each record's automatic accounting document, all inside one transaction that is rolled
' back as a whole on the first failure.
Imports WelmeviaLibrary.WelmeviaValidation

Public Class TR_FrmSelectCofferToCoffer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' RowID of the focused grid row, saved just before a refill so Fill_Grid can refocus the same
    ''' record afterwards; -1 means no row was focused.
    ''' </summary>
    Private current_RowID As Int64 = -1

    ''' <summary>
    ''' Latest Select_All result, bound to the grid with all its columns. The report copy is made
    ''' from it.
    ''' </summary>
    Private dt_ As New DataTable
    ''' <summary>
    ''' Read only in FormLoadEvents, so it must be set before the form is shown to take effect.
    ''' </summary>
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

    ''' <summary>
    ''' FormLoadEvents overwrites this with "and (1=1)", so a value assigned before the form loads
    ''' does not survive to the first query.
    ''' </summary>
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

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Escape  'Close
                ' Escape first hides an open ucWhere2 search panel; only a second Escape closes
                ' the form.
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Windows.Forms.Keys.Insert
            Case Windows.Forms.Keys.F2 'Edit Current Rec
                ' F2 and F3 follow the toolbar: if a button is hidden, its shortcut does nothing.
                If Me.UcGridToolBar1.btnEdit_Visible = True Then
                    UcGridToolBar1_Edit_Click()
                End If
            Case Windows.Forms.Keys.F3 'View Current Rec
                If Me.UcGridToolBar1.btnView_Visible = True Then
                    UcGridToolBar1_View_Click()
                End If
        End Select
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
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
    ''' Double-click goes straight to the edit path without checking toolbar visibility.
    ''' ShowEditForm still applies its own access and record checks.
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
        ' ucWhere2 works as a toggled search panel, while ucWhere1 stays on the form.
        ucWhere2.Visible = Not ucWhere2.Visible
    End Sub

    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        ' Each search replaces the whole condition rather than adding to the previous one. The
        ' coffer and date filters are reread from their controls on every Fill_Grid.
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

    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Dim i As Integer
        Try
            ' The button is disabled while every row index is added to SelectedItems, which
            ' DeleteRecord later works on. Finally re-enables it even if adding fails.
            btnSelectAll.Enabled = False
            For i = 0 To Me.GridEX1.RowCount - 1
                Me.GridEX1.SelectedItems.Add(i)
            Next
        Catch ex As Exception
        Finally
            Me.btnSelectAll.Enabled = True
        End Try
    End Sub

#Region "Form Methods"
    'Form Load Events 
    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then
            Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        End If

        ' Both dates default to today's Farsi date, so the first Fill_Grid shows one day's
        ' records.
        Me.UcFarsiDate1.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        Me.UcFarsiDate2.Value = WelmeviaLibrary.FarsiDate.strFarsiDate

        Fill_Combo()

        With UcGridToolBar1
            ' The toolbar key joins the form name with the user's RowID, so each user gets their
            ' own toolbar state. The report name uses only the form name.
            .UniqName = Me.Name & ERP_Common.PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = ERP_Common.PublicVariables.CnString
        End With

        ' Both coffer lookups are limited to the current company and need their connection before
        ' Fill_Grid reads ReturnId.
        With Me.ucfTR_Coffer_ID_1
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim str_ As String = ""
            str_ &= "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = str_
        End With

        With Me.ucfTR_Coffer_ID_2
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim str_ As String = ""
            str_ &= "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = str_
        End With

        ' "(1=1)" is always true, so the first load adds no filter beyond coffers and dates.
        Me.WhereCondition_ = "and (1=1)"
        Me.Fill_Grid()

        ' The search and toolbar controls are initialised only after the first fill, and
        ' LoadSettings styles the grid last.
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        SetUserAccess()
        LoadSettings()
    End Sub

    Public Sub Fill_Grid()
        ' The focused RowID is captured before DataSource is replaced, because rebinding loses the
        ' current row.
        Set_current_RowID()

        Dim o As New ERP_DatabaseLayer.Treasury.TR_CofferToCoffer
        dt_ = o.Select_All(ucfTR_Coffer_ID_1.ReturnId, ucfTR_Coffer_ID_2.ReturnId, Me.UcFarsiDate1.Value, Me.UcFarsiDate2.Value, Me.WhereCondition_)
        GridEX1.DataSource = dt_

        ' The report table is rebuilt on every refill so reports and charts match what the grid
        ' shows.
        Me.SetFastReportDataTable()

        ' Searches the refilled grid for the saved RowID to restore focus. For example, if RowID
        ' 57 was focused and still exists after filtering, it is focused again. If no row was
        ' focused, the search is for -1.
        Me.GridEX1.Find(Me.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, _
        current_RowID, -1, 1)
    End Sub

    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(Me.GridEX1.CurrentRow) Then Exit Sub
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        ' GetNumericValue falls back to -1 when the cell is not numeric.
        current_RowID = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1))
    End Sub

    Private Sub SetFastReportDataTable()
        ' A copy is used so the bound dt_ keeps RowID and the other ID columns that Find, edit,
        ' view and delete read. The Select_All result must contain every column named below.
        ' Columns.Remove throws on a missing name, and Item returns Nothing, so setting Caption
        ' fails.
        Dim dt_source As DataTable = Me.dt_.Copy
        With dt_source.Columns
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("TR_Coffer_ID_From")
            .Remove("TR_Coffer_ID_To")
            .Remove("TR_RecPayH_ID")
            ' Internal ID and audit columns are dropped, and the remaining ones get Persian
            ' captions for reports and charts.
            .Item("DocNo").Caption = "شماره برگه"
            .Item("Tot").Caption = "مبلغ"
            .Item("FDate").Caption = "تاریخ ثبت"
            .Item("Babat").Caption = "بابت"
            .Item("TR_Coffer_ID_From_N").Caption = "صندوق از"
            .Item("TR_Coffer_ID_To_N").Caption = "صندوق به"
            .Item("TR_RecPayH_DocNo").Caption = "شماره اعلامیه پرداحت/رسید دریافت"
            .Remove("AC_DocH_ID")
            .Item("AC_FinancialYear_ID_N").Caption = "دوره مالی"
            .Remove("AC_FinancialYear_ID")
            .Item("DocH_DocNo").Caption = "شماره سند حسابداری"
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
        Me.UcGridToolBar1.DataTableFastReport = dt_source
        Me.UcGridToolBar1.DataTableChart = dt_source
    End Sub

    Private Sub ShowEditForm()
        ' Access code 12016 gates editing. The True argument is passed to each check here, which
        ' then stops the method on failure.
        If ERP_DatabaseLayer.General.Functions.IsAccess(12016, True) = False Then Exit Sub
        If Me.GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(Me.GridEX1.CurrentRow) Then Exit Sub
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub


        Dim RowID_ As Long = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1))
        Dim o As New ERP_DatabaseLayer.Treasury.TR_CofferToCoffer
        If o.CanEdit(RowID_, True) = False Then
            Exit Sub
        End If

        'چک می کنیم که آیا این تراکنش سر جمع یک اعلامیه پرداخت نشده باشه 
        Dim TR_RecPayH_ID As Long = o.Get_TR_RecPayH(RowID_)
        ' Get_TR_RecPayH returns -1 when the record is not tied to a receipt/payment header. A
        ' tied record must be changed through that document, so editing is refused with an error
        ' message.
        If TR_RecPayH_ID <> -1 Then
            WelmeviaLibrary.Msg.Err("این برگه از طریق اعلامیه های پرداخت یا رسیدهای دریافت ثبت شده است" & vbCrLf & _
            "امکان ویرایش از این قسمت وجود ندارد", "خطا")
            Exit Sub
        End If

        ' The edit form opens non-modally with this form as CalledForm_, so nothing here refreshes
        ' the grid after it closes.
        Dim o_frm As New TR_FrmNewCofferToCoffer
        With o_frm
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit
            .RowID_ = RowID_
            .Show()
        End With
    End Sub

    Private Sub ShowViewForm()
        If IsNothing(Me.GridEX1.CurrentRow) Then Exit Sub
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim o_frm As New TR_FrmNewCofferToCoffer
        With o_frm
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.View
            ' View needs no access check or CanEdit, only a focused data row.
            .RowID_ = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1))
            .Show()
        End With
    End Sub

    Private Sub DeleteRecord()
        ' Access code 13016 gates deletion.
        If ERP_DatabaseLayer.General.Functions.IsAccess(13016, True) = False Then Exit Sub

        Dim SelectedCount As Integer = Me.GridEX1.SelectedItems.Count
        If SelectedCount = 0 Then Exit Sub

        If ERP_WinFormApp.General.GN_Validation.CanDelete(True) = False Then Exit Sub
        If (WelmeviaLibrary.Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = vbNo) Then Exit Sub
        ERP_Common.PublicVariables.Err_.ClearErr()
        '----------------
        Dim _Connection As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim DeletedRowCount_ As Integer = 0
        Dim HaveErr_ As Boolean = False
        Dim RowID_ As Long
        _Connection.Open()
        ' One transaction covers every selected row, and all data-layer objects share it. Either
        ' all selected deletions commit or none do.
        Dim _Transaction = _Connection.BeginTransaction
        Dim o_trCofferToCoffer As New ERP_DatabaseLayer.Treasury.TR_CofferToCoffer(_Transaction, _Connection)
        Dim o_AC_DocD As New ERP_DatabaseLayer.Accounting.AC_DocD(_Transaction, _Connection)
        Dim o_AC_DocH As New ERP_DatabaseLayer.Accounting.AC_DocH(_Transaction, _Connection)

        With Me.ProgressBarItem1
            .Visible = True
            .Maximum = SelectedCount
            .Minimum = 0
            .Value = 0
        End With
        Try
            ' Each row is checked in order: its automatic accounting document must not be locked
            ' and must belong to the current financial year, and the record must not come from a
            ' receipt/payment header. Then the document details are deleted, followed by the
            ' record. Any failure moves the grid to that row and exits the loop.
            For Each row As Janus.Windows.GridEX.GridEXSelectedItem In Me.GridEX1.SelectedItems
                RowID_ = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(row.GetRow.Cells("RowID").Value, -1))
                ' 1 - بررسی وجود سند حسابداری و قفل بودن آن
                Dim AC_DocH_ID As Long = -1
                AC_DocH_ID = o_AC_DocD.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.TR_CofferToCoffer_, RowID_)
                If AC_DocH_ID <> -1 Then
                    If ERP_DatabaseLayer.General.Functions.IsLocked(ERP_Common.Enums.GN_Fix_LockedRecordsType.AC_DocH, AC_DocH_ID, False) Then
                        ERP_Common.PublicVariables.Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان حذف وجود ندارد"
                        HaveErr_ = True
                        Me.GridEX1.MoveTo(row.GetRow)
                        Exit For
                    End If
                    Dim dt_AC_DocH_Selected As DataTable = o_AC_DocH.Select_By_RowID(AC_DocH_ID)
                    Dim int_AC_FinancialYear_ID As Long = -1
                    If dt_AC_DocH_Selected.Rows.Count > 0 Then
                        int_AC_FinancialYear_ID = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_AC_DocH_Selected.Rows(0).Item("AC_FinancialYear_ID"), -1))
                    End If
                    ' If the header row is not found, the year stays -1 and fails this comparison,
                    ' so the delete is refused.
                    If int_AC_FinancialYear_ID <> ERP_Common.PublicVariables.CurrentFinancialYearInfo_.RowID Then
                        ERP_Common.PublicVariables.Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان حذف وجود ندارد"
                        HaveErr_ = True
                        Me.GridEX1.MoveTo(row.GetRow)
                        Exit For
                    End If
                End If

                'چک می کنیم که آیا این تراکنش سر جمع یک اعلامیه پرداخت نشده باشه 
                Dim TR_RecPayH_ID As Long = o_trCofferToCoffer.Get_TR_RecPayH(RowID_)
                If TR_RecPayH_ID <> -1 Then
                    ERP_Common.PublicVariables.Err_.ErrDesc = "این برگه از طریق اعلامیه های پرداخت یا رسیدهای دریافت ثبت شده است" & vbCrLf & _
                    "امکان حذف از این قسمت وجود ندارد"
                    HaveErr_ = True
                    Me.GridEX1.MoveTo(row.GetRow)
                    Exit For
                End If

                ' 4 - حذف از جدول سند حسابداری
                Dim AC_Document_Type_ As ERP_Common.Enums.AC_Fix_AutoDoc
                AC_Document_Type_ = 0
                AC_Document_Type_ = ERP_Common.Enums.AC_Fix_AutoDoc.TR_CofferToCoffer_
                ' No ErrDesc is set on this path. MsgErr shows whatever Err_ holds, which ClearErr
                ' emptied before the loop.
                If o_AC_DocD.Delete_2(AC_Document_Type_, RowID_) = False Then
                    HaveErr_ = True
                    Me.GridEX1.MoveTo(row.GetRow)
                    Exit For
                End If

                ' 6 - Delete parent from parent table
                If o_trCofferToCoffer.Delete_(RowID_) Then
                    DeletedRowCount_ += 1
                Else
                    HaveErr_ = True
                    Me.GridEX1.MoveTo(row.GetRow)
                    Exit For
                End If

                ' The progress bar advances once per deleted row, up to SelectedCount.
                Me.ProgressBarItem1.Value += 1
                Me.Bar1.Refresh()
                My.Application.DoEvents()
            Next
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
            HaveErr_ = True
        Finally
            ' For example, with three rows selected and the second one's document locked: the
            ' first row is deleted inside the transaction, the loop stops at the second, and
            ' Rollback restores the first. DeletedRowCount_ is 1, but neither the refill nor the
            ' count message runs.
            If HaveErr_ = False Then
                _Transaction.Commit()
                If DeletedRowCount_ > 0 Then
                    ' The grid is refilled only after a commit that removed rows.
                    Fill_Grid()
                    WelmeviaLibrary.Msg.Info("تعداد " & DeletedRowCount_.ToString & " رکورد حذف گردید ")
                End If
            Else
                _Transaction.Rollback()
            End If
            _Connection.Close()
            _Connection = Nothing
            _Transaction = Nothing
            o_trCofferToCoffer = Nothing
            Me.ProgressBarItem1.Visible = False
            If HaveErr_ Then
                ERP_Common.PublicVariables.Err_.MsgErr()
            End If
        End Try
    End Sub

    Private Sub Fill_Combo()
    End Sub

    ' Load user settings
    Private Sub LoadSettings()
        Try
            ' A styling failure is ignored so it cannot stop the form from loading.
            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception
        End Try
    End Sub

    'Save user settings
    Private Sub SaveSettings()
        Try
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SetUserAccess()

    End Sub
#End Region


End Class
