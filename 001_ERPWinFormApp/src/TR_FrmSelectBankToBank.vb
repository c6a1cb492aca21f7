' A Windows Forms list of bank-to-bank transfer records, filtered by source account, destination
' account, a Farsi date range and an extra where clause, from which the user can view, edit or
' delete records. On load it sets defaults, limits both account pickers to the current company,
' fills the grid, and only then loads the filter and toolbar controls. Fill_Grid remembers the
' current RowID, queries TR_BankToBank.Select_All into dt_, selects the same record again, and
' gives the toolbar a trimmed, captioned copy. Delete runs every selected row in one SQL
' transaction and commits only if each row passes all checks.
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common
Imports Janus.Windows.GridEX
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.General
Imports System.Data
Imports System.Data.SqlClient
Imports DevComponents.DotNetBar
Imports ERP_DatabaseLayer.Treasury
Imports ERP_WinFormApp.General
Public Class TR_FrmSelectBankToBank

    ''' <summary>
    ''' RowID of the row that was current before the last refill, or -1 when there was none;
    ''' Fill_Grid uses it to find that record again.
    ''' </summary>
    Private current_RowID As Long = -1
    ''' <summary>
    ''' Latest result of Select_All; it is bound to the grid and copied for reports and charts.
    ''' </summary>
    Private dt_ As DataTable = New DataTable
    Private IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' Read only in FormLoadEvents, so it must be set before the form loads to have any effect.
    ''' </summary>
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property
    Private WhereCondition_ As String
    ''' <summary>
    ''' Extra SQL fragment passed to Select_All; FormLoadEvents overwrites any value set before load
    ''' with the no-op "and (1=1)".
    ''' </summary>
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property

#Region " Form Events "

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the popup search panel first and closes the form only when that panel is
        ' hidden; F2 and F3 act only when the matching toolbar button is visible, so the keys
        ' follow the same rule as the toolbar.
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Escape
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case System.Windows.Forms.Keys.Insert
            Case System.Windows.Forms.Keys.F2
                If Me.UcGridToolBar1.btnEdit_Visible Then
                    UcGridToolBar1_Edit_Click()
                End If
            Case System.Windows.Forms.Keys.F3
                If Me.UcGridToolBar1.btnView_Visible Then
                    UcGridToolBar1_View_Click()
                End If
            Case Else

        End Select

    End Sub

#End Region

#Region " GridEX and ToolBar Events "

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                ' The RowCount check keeps Home and End from moving in an empty grid.
                If Me.GridEX1.RowCount > 0 Then
                    Me.GridEX1.MoveFirst()
                End If
            Case Keys.End
                If Me.GridEX1.RowCount > 0 Then
                    Me.GridEX1.MoveLast()
                End If
        End Select
    End Sub
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ' Double-click goes through the Edit handler, so it gets the same access and link checks
        ' as the Edit button.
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
    ''' The inline filter refreshes the grid and stays in place; the popup filter below also hides
    ''' itself after searching.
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

    ''' <summary>
    ''' Adds every row index to SelectedItems so that DeleteRecord sees them all; the button is
    ''' disabled during the loop, errors are ignored, and Finally always re-enables it.
    ''' </summary>
    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            btnSelectAll.Enabled = False
            Dim i As Integer
            For i = 0 To Me.GridEX1.RowCount - 1
                Me.GridEX1.SelectedItems.Add(i)
            Next i
        Catch ex As Exception
        Finally
            btnSelectAll.Enabled = True
        End Try
    End Sub

#Region " Private Functions "

    Private Sub FormLoadEvents()

        If IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If
        ' Both dates default to today's Farsi date, so the first query covers a single-day range.
        Me.UcFarsiDate1.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        Me.UcFarsiDate2.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        Call Fill_Combo()
        With Me.UcGridToolBar1
            ' The toolbar's unique name combines the form name with the current user's RowID,
            ' while the report name uses the form name alone.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With

        With Me.ucfTR_BankAccount_1
            .ConnectionString = PublicVariables.CnString
            Dim str1 As String = ""
            ' Limits each account picker to accounts of the current company through a where
            ' clause.
            str1 += "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = str1
        End With
        With Me.ucfTR_BankAccount_2
            .ConnectionString = PublicVariables.CnString
            Dim str1 As String = ""
            str1 += "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = str1
        End With
        Me.WhereCondition_ = "and (1=1)"

        ' Fill_Grid runs before the filter and toolbar controls are loaded, so the first query
        ' uses the default dates, the pickers' initial ReturnId values and the default condition.
        Call Fill_Grid()
        Me.ucWhere1.UserControl_Load()
        Me.ucWhere2.UserControl_Load()
        Me.UcGridToolBar1.UserControl_Load()

        Call SetUserAccess()
        Call LoadSettings()
    End Sub

    ''' <summary>
    ''' Public refresh of the grid; it is also called after a successful delete.
    ''' </summary>
    Public Sub Fill_Grid()

        Call Set_current_RowID()

        Dim obj As New ERP_DatabaseLayer.Treasury.TR_BankToBank
        ' The two account ids, the date range and WhereCondition_ are all passed to Select_All
        ' together.
        dt_ = obj.Select_All(Me.ucfTR_BankAccount_1.ReturnId, Me.ucfTR_BankAccount_2.ReturnId, Me.UcFarsiDate1.Value, Me.UcFarsiDate2.Value, Me.WhereCondition_)
        GridEX1.DataSource = dt_
        SetFastReportDataTable()

        ' Tries to put the cursor back on the record that was current before the refill; after
        ' that record has been deleted, no row has that RowID.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, current_RowID, -1, 1)


    End Sub
    ''' <summary>
    ''' Resets current_RowID to -1 and leaves it there when there is no current row or its RowIndex
    ''' is negative; GetNumericValue also gives -1 for a non-numeric RowID.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D)
    End Sub
    Private Sub SetFastReportDataTable()
        ' Works on a copy so that removing columns does not change the grid's source; Select_All
        ' must return every column named here, because Remove and Item fail on a missing column.
        Dim dt As DataTable = dt_.Copy
        With dt.Columns
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("TR_BankAccount_ID_From")
            .Remove("TR_BankAccount_ID_To")
            .Remove("TR_RecPayH_ID")
            ' The remaining columns get Persian captions for the report and chart, while id,
            ' foreign-key and audit-user columns are dropped.
            .Item("DocNo").Caption = "شماره برگه"
            .Item("Tot").Caption = "مبلغ"
            .Item("FDate").Caption = "تاریخ ثبت"
            .Item("Babat").Caption = "بابت"
            .Item("TR_BankAccount_ID_From_C").Caption = "شماره حساب از"
            .Item("TR_BankAccount_ID_From_N").Caption = "نام حساب از"
            .Item("TR_BankAccount_ID_To_C").Caption = "شماره حساب به"
            .Item("TR_BankAccount_ID_To_N").Caption = "نام حساب به"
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
        With Me.UcGridToolBar1
            ' The same trimmed table feeds both the fast report and the chart.
            .DataTableFastReport = dt
            .DataTableChart = dt

        End With

    End Sub

    Private Sub ShowEditForm()
        ' Order: access right, a valid current row, TR_BankToBank.CanEdit, then the
        ' payment/receipt link, and only then the edit form opens.
        If ERP_DatabaseLayer.General.Functions.IsAccess(Enums.GN_Fix_Access_Items.حوالجات_انتقال_وجه_بین_حسابهای_بستب_کردن_برای_ویرایش, True) = False Then Exit Sub


        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        Dim lng As Long = GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1D)

        Dim obj As New TR_BankToBank
        If obj.CanEdit(lng, True) = False Then Exit Sub

        Dim lngTR_RecPayH As Long
        lngTR_RecPayH = obj.Get_TR_RecPayH(lng)
        ' A value other than -1 means the transfer was created from a payment notice or receipt,
        ' so editing it here is refused.
        If lngTR_RecPayH <> -1 Then
            WelmeviaLibrary.Msg.Err("این برگه از طریق اعلامیه های پرداخت یا رسیدهای دریافت ثبت شده است" & vbCrLf & "امکان ویرایش از این قسمت وجود ندارد", "خطا")
            Exit Sub
        End If
        Dim frm As New TR_FrmNewBankToBank
        With frm
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.Edit
            .RowID_ = lng
            ' Shown without a modal loop, with this form passed as CalledForm_.
            .Show()
        End With
    End Sub

    Private Sub ShowViewForm()
        ' Viewing needs only a valid current row; unlike edit and delete, it checks no access
        ' right.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        Dim frm As New TR_FrmNewBankToBank
        With frm
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.View
            .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1D)
            .Show()
        End With
    End Sub

    Private Sub DeleteRecord()
        If ERP_DatabaseLayer.General.Functions.IsAccess(Enums.GN_Fix_Access_Items.حوالجات_انتقال_وجه_بین_حسابهای_بستب_کردن_برای_حذف, True) = False Then Exit Sub

        Dim iCount As Integer
        iCount = Me.GridEX1.SelectedItems.Count
        ' With nothing selected, the method returns before asking the user to confirm.
        If iCount = 0 Then Exit Sub
        If General.GN_Validation.CanDelete(True) = False Then Exit Sub

        Dim msgRes As MsgBoxResult = WelmeviaLibrary.Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف")
        ' Only an explicit No stops the delete.
        If msgRes = MsgBoxResult.No Then Exit Sub

        ' Clears the shared error so that MsgErr at the end reports only this run.
        ERP_Common.PublicVariables.Err_.ClearErr()
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim TotalDeletedRecordsCount As Integer = 0
        Dim b As Boolean = False
        Cn.Open()
        ' One connection and one transaction are shared by the transfer, document-line and
        ' document-header objects, so all their deletes commit or roll back together.
        Dim Tr As SqlTransaction = Cn.BeginTransaction
        Dim objDB As New TR_BankToBank(Tr, Cn)
        Dim objACDocD As New ERP_DatabaseLayer.Accounting.AC_DocD(Tr, Cn)
        Dim objACDocH As New ERP_DatabaseLayer.Accounting.AC_DocH(Tr, Cn)

        With ProgressBarItem1
            .Visible = True
            .Maximum = iCount
            .Minimum = 0
            .Value = 0
        End With

        Try
            Dim row As Janus.Windows.GridEX.GridEXSelectedItem
            Dim lngRowID As Long
            Dim lngAC_DocH_ID As Long = -1
            Dim lngTR_RecPayH As Long
            Dim lngAC_FinancialYear_ID As Long
            ' For each row: lock check, financial-year check, payment/receipt link check, then
            ' deletion of the automatic document lines and then the record. Any failure sets b,
            ' moves the grid to that row and leaves the loop, and the rollback also undoes rows
            ' already deleted.
            For Each row In GridEX1.SelectedItems
                lngRowID = GetNumericValue(row.GetRow.Cells("RowID").Value, -1D)

                lngAC_DocH_ID = -1
                ' Looks up the header of this record's automatic accounting document; -1 means the
                ' record has none, and both document checks are skipped.
                lngAC_DocH_ID = objACDocD.Get_AC_DocH_ID(Enums.AC_Fix_AutoDoc.حواله_های_انتقال_وجه_بین_حساهای_بانکی, lngRowID)
                If lngAC_DocH_ID <> -1 Then
                    If ERP_DatabaseLayer.General.Functions.IsLocked(Enums.GN_Fix_LockedRecordsType.اسناد_حسابداری, lngAC_DocH_ID, False) = True Then
                        ERP_Common.PublicVariables.Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان حذف وجود ندارد"
                        b = True
                        GridEX1.MoveTo(row.GetRow)
                        Exit Try
                    End If

                    Dim dt As DataTable = objACDocH.Select_By_RowID(lngAC_DocH_ID)
                    ' If the header row is not found, the year stays -1 and the next check fails.
                    ' Example: a document in year 3 while the current year is 4 rolls back the
                    ' whole delete.
                    lngAC_FinancialYear_ID = -1
                    If dt.Rows.Count > 0 Then
                        lngAC_FinancialYear_ID = GetNumericValue(dt.Rows(0).Item("AC_FinancialYear_ID"), -1D)
                    End If
                    If lngAC_FinancialYear_ID <> PublicVariables.CurrentFinancialYearInfo_.RowID Then
                        ERP_Common.PublicVariables.Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان حذف وجود ندارد"
                        b = True
                        GridEX1.MoveTo(row.GetRow)
                        Exit Try
                    End If
                End If

                lngTR_RecPayH = objDB.Get_TR_RecPayH(lngRowID)
                If lngTR_RecPayH <> -1 Then
                    ERP_Common.PublicVariables.Err_.ErrDesc = "این برگه از طریق اعلامیه های پرداخت یا رسیدهای دریافت ثبت شده است" & vbCrLf & "امکان حذف از این قسمت وجود ندارد"
                    b = True
                    GridEX1.MoveTo(row.GetRow)
                    Exit Try
                End If

                Dim auto As Enums.AC_Fix_AutoDoc = Nothing

                auto = Enums.AC_Fix_AutoDoc.حواله_های_انتقال_وجه_بین_حساهای_بانکی
                ' Document lines are deleted before the transfer record, inside the same
                ' transaction.
                If objACDocD.Delete_2(auto, lngRowID) = False Then
                    b = True
                    GridEX1.MoveTo(row.GetRow)
                    Exit Try
                End If

                ' Only successful deletes are counted, and the count is shown after commit.
                If objDB.Delete_(lngRowID) = True Then
                    TotalDeletedRecordsCount += 1
                Else
                    b = True
                    GridEX1.MoveTo(row.GetRow)
                    Exit Try
                End If

                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                ' DoEvents keeps the progress bar painting, but it lets other UI events run while
                ' the transaction is still open.
                My.Application.DoEvents()

            Next row
        Catch ex As Exception
            ' Any exception is treated like a failed row: the transaction rolls back and the
            ' message goes through Err_.
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
            b = True
        Finally
            Try
            ' Example: with 3 rows selected and all passing, the transaction commits, the grid
            ' refills and the count 3 is shown; if the third row fails, all three roll back and
            ' only the error appears.
            If b = False Then
                Tr.Commit()
                If TotalDeletedRecordsCount > 0 Then
                    Fill_Grid()
                    WelmeviaLibrary.Msg.Info("تعداد " & TotalDeletedRecordsCount.ToString & " رکورد حذف گردید ")
                End If
            Else
                Tr.Rollback()
            End If
            Finally
            ' The inner Finally closes the connection even if Commit or Rollback throws.
            Cn.Close()
            End Try
            Cn = Nothing
            Tr = Nothing
            objDB = Nothing
            Me.ProgressBarItem1.Visible = False
            If b = True Then
                ' The collected error is shown once, after the progress bar is hidden.
                PublicVariables.Err_.MsgErr()
            End If
        End Try
    End Sub
    Private Sub Fill_Combo()
    End Sub
    Private Sub LoadSettings()
        Try
            ' Applies the shared grid style and ignores any error from it.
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
#End Region

End Class
