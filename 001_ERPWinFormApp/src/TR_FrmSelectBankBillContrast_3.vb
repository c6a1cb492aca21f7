' Lists the bank bill rows of one bank account, optionally limited to a date range and filtered by
' a where condition from two search controls, and shows in a second grid the contrast lines of the
' current bill. Fill_Grid reloads the top grid through TR_Reports, hands a trimmed copy of the
' table to the toolbar's report and chart, and tries to reselect the previously current row by
' RowID. Every current-cell change in the top grid calls Fill_Grid_2, which reloads the lower grid
' for that bill. Deletion removes the linked contrast rows of all selected bills inside one SQL
' transaction. WhereCondition_ is shared by the search handlers and Fill_Grid, and FormLoadEvents
' must set up the account picker before its first Fill_Grid.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer.Treasury
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer.General
Imports WelmeviaLibrary

Public Class TR_FrmSelectBankBillContrast_3

#Region "Properties"

    ''' <summary>
    ''' Read only in FormLoadEvents, so setting it after the form has loaded does not change the
    ''' window state.
    ''' </summary>
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property
    ''' <summary>
    ''' Passed unchanged to the report query; FormLoadEvents overwrites it with "and (1=1)" on load,
    ''' so a value set before Load is replaced.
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

#Region "Fields"

    ''' <summary>
    ''' RowID of the top-grid row that was current before a reload, or -1 when there was none;
    ''' Fill_Grid uses it to find that row again after rebinding.
    ''' </summary>
    Private current_RowID As Int64 = -1I
    ''' <summary>
    ''' Last table bound to GridEX1; SetFastReportDataTable works on a copy of it.
    ''' </summary>
    Private dt_ As New DataTable
    Private IsShowMaximized_ As Boolean = True
    Private WhereCondition_ As String

#End Region

#Region "Forms Events"

    Private Sub ThisForm_FormClosed(sender As System.Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Escape first hides the search popup if it is open, so a second Escape closes the form. F3
    ''' opens the view form only while the toolbar's view button is visible, so the key cannot reach
    ''' a hidden action.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible = True Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
                Return
            Case Keys.Insert
            Case Keys.F2
            Case Keys.F3
                If UcGridToolBar1.btnView_Visible = True Then
                    UcGridToolBar1_View_Click()
                End If
        End Select

    End Sub
    ''' <summary>
    ''' Runs a database query for the lower grid on every current-cell change, including moves
    ''' between cells of the same row.
    ''' </summary>
    Private Sub GridEX1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.CurrentCellChanged
        Fill_Grid_2()
    End Sub
    Private Sub GridEX1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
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
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ShowViewForm()
    End Sub
    Private Sub UcGridToolBar1_Delete_Click() Handles UcGridToolBar1.Delete_Click
        DeleteRecord()
    End Sub
    Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
        ShowViewForm()
    End Sub
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not (ucWhere2.Visible)
    End Sub
    ''' <summary>
    ''' Both search controls write the same field; ucWhere2 is the popup toggled by the toolbar's
    ''' Search button and is hidden again after its search runs.
    ''' </summary>
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Call Fill_Grid()
    End Sub
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Call Fill_Grid()
        ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub
    ''' <summary>
    ''' Adds every row index to the selection; any exception is swallowed, and Finally always
    ''' re-enables the button.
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
    Private Sub btnView_D_Click(sender As System.Object, e As System.EventArgs) Handles btnView_D.Click
        ShowViewForm_D()
    End Sub
    ''' <summary>
    ''' The same Checked value is also passed to the report query as a flag, together with both date
    ''' values.
    ''' </summary>
    Private Sub chkFilterFDate_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkFilterFDate.CheckedChanged
        AC_ucFarsiDateAccounting1.Enabled = chkFilterFDate.Checked
        lblFDate1.Enabled = chkFilterFDate.Checked
        lblFDate2.Enabled = chkFilterFDate.Checked
        UcFarsiDate1.Enabled = chkFilterFDate.Checked
        UcFarsiDate2.Enabled = chkFilterFDate.Checked
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Order matters: dates default to today's Farsi date, the toolbar gets a name unique per form
    ''' and user, the account picker is limited to the current company, and only then does the first
    ''' Fill_Grid run with an always-true condition. User controls, access and grid styling follow.
    ''' </summary>
    Private Sub FormLoadEvents()
        If IsShowMaximized_ = True Then Me.WindowState = FormWindowState.Maximized
        UcFarsiDate1.Value = FarsiDate.strFarsiDate
        UcFarsiDate2.Value = FarsiDate.strFarsiDate
        Call Fill_Combo()
        With UcGridToolBar1
            .UniqName = Me.Name & CurrentUserInfo_.RowID.ToString()
            .UniqNameReport = Me.Name
            .ConnectionString = CnString
        End With
        With ucfTR_BankAccount
            .ConnectionString = CnString
            Dim WhereClasue = ""
            ' For a company RowID of 5 this builds "(GN_Company_ID = 5) " followed by a newline.
            WhereClasue = WhereClasue & "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine
            .WhereClause = WhereClasue
        End With
        WhereCondition_ = "and (1=1)"
        Call Fill_Grid()
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        SetUserAccess()
        LoadSettings()
    End Sub
    Sub Fill_Grid()
        ' The current RowID must be captured before DataSource is replaced, because rebinding
        ' loses the current row.
        Call Set_current_RowID()
        Dim ac As New TR_Reports
        ' The account id comes from the picker's ReturnId; the checkbox, both dates and
        ' WhereCondition_ are passed as they stand.
        dt_ = ac.AghlamBankBill_In_BankBillContrast(CLng(ucfTR_BankAccount.ReturnId), chkFilterFDate.Checked, UcFarsiDate1.Value, UcFarsiDate2.Value, WhereCondition_)
        GridEX1.DataSource = dt_
        Call SetFastReportDataTable()
        ' Searches the RowID column for current_RowID; when it is -1 or the row is gone, the
        ' position is not restored by this call.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub
    Private Sub Set_current_RowID()
        current_RowID = -1I
        If GridEX1.RowCount < 0 Then Return
        If IsNothing(GridEX1.CurrentRow) Then Return
        ' Rows with a negative RowIndex leave current_RowID at -1.
        If GridEX1.CurrentRow.RowIndex < 0 Then Return

        ' GetNumericValue is given -1 as its fallback value.
        current_RowID = CLng(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
    End Sub
    ''' <summary>
    ''' Works on a copy so that removing columns leaves the grid's own table intact. Id and user
    ''' columns are dropped and the rest receive display captions. Every named column must exist:
    ''' Remove throws for a missing column, and the indexer returns Nothing, which makes setting
    ''' Caption fail.
    ''' </summary>
    Private Sub SetFastReportDataTable()
        Dim dt As DataTable = dt_.Copy
        Dim colList As DataColumnCollection = dt.Columns

        colList.Remove("RowID")
        colList.Remove("GN_Company_ID")
        colList.Remove("TR_BankAccount_ID")
        colList("BillDate").Caption = "تاریخ تراکنش"
        colList("BillTime").Caption = "زمان تراکنش"
        colList("DocNumber").Caption = "شماره سند"
        colList("FDate").Caption = "تاریخ"
        colList("BedTot").Caption = "مبلغ بدهکار"
        colList("BesTot").Caption = "مبلغ بستانکار"
        colList("Remained").Caption = "باقیمانده"
        colList("RowDesc").Caption = "توضیحات"
        colList.Remove("InsertedBy")
        colList.Remove("UpdatedBy")
        colList("FDateInsert").Caption = "تاریخ ثبت رکورد"
        colList("FDateUpdate").Caption = "تاریخ ویرایش رکورد"
        colList("FTimeInsert").Caption = "زمان ثبت رکورد"
        colList("FTimeUpdate").Caption = "زمان ویرایش رکورد"
        colList("InsertServerDateTime").Caption = "تاریخ و زمان ثبت رکورد در سرور"
        colList("UpdateServerDateTime").Caption = "تاریخ و زمان ویرایش رکورد در سرور"
        colList("RowUpdateVersion").Caption = "نسخه رکورد"
        colList.Remove("UniqueIdentifierValue")

        ' The report and the chart receive the same table instance.
        UcGridToolBar1.DataTableFastReport = dt
        UcGridToolBar1.DataTableChart = dt
    End Sub
    Sub Fill_Grid_2()
        Dim dt2 As DataTable
        Dim TR_BankBillContrast_ As TR_BankBillContrast
        Dim RowID As Int64 = -1
        ' With no usable current row, RowID stays -1 and the query still runs, so the lower grid
        ' is rebound to whatever that id returns.
        If GridEX1.RowCount > 0 AndAlso Not IsNothing(GridEX1.CurrentRow) AndAlso GridEX1.CurrentRow.RowIndex > -1 Then
            RowID = CLng(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
        End If
        TR_BankBillContrast_ = New TR_BankBillContrast
        dt2 = TR_BankBillContrast_.Select_All_2(RowID, "")
        GridEX2.DataSource = dt2
    End Sub
    Private Sub ShowViewForm_D()
        If GridEX2.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX2.CurrentRow) Then Exit Sub
        If GridEX2.CurrentRow.RowIndex < 0 Then Exit Sub
        ' RowID_Khazane is the id handed to the editor that the type id selects below.
        Dim rID As Int64 = CLng(WelmeviaValidation.Validating.GetNumericValue(GridEX2.CurrentRow.Cells("RowID_Khazane").Value, -1))
        Dim TR_Fix_AffectedInBankType_ID As Int64 = CLng(WelmeviaValidation.Validating.GetNumericValue(GridEX2.CurrentRow.Cells("TR_Fix_AffectedInBankType_ID").Value, -1))

        ' The type id picks the editor. For example, 201 opens the bank-to-bank form with rID in
        ' edit mode. Ids not listed here do nothing.
        Select Case TR_Fix_AffectedInBankType_ID
            Case 102 'TR_ChequeRecD
                Dim frm As New TR_FrmEditChequeRecD
                With frm
                    .CalledForm_ = Me
                    .FormMode_ = FrmNewEditModes.EditMode
                    .RowID_ = rID
                    .Show()
                    .Focus()
                End With
            Case 200, 100 'TR_BankTransaction-تراکنش بانکی
                Dim frm As New TR_FrmNewBankTransaction
                With frm
                    .CalledForm_ = Me
                    .FormMode_ = FrmNewEditModes.EditMode
                    .RowID_ = rID
                    .Show()
                End With
            Case 103, 201 'TR_BankToBank
                Dim frm As New TR_FrmNewBankToBank
                With frm
                    .CalledForm_ = Me
                    .FormMode_ = FrmNewEditModes.EditMode
                    .RowID_ = rID
                    .Show()
                End With
            Case 202, 101 'TR_BankTransaction_2-تراکنش بانکی
                Dim frm As New TR_FrmNewBankTransaction_2
                With frm
                    .CalledForm_ = Me
                    .FormMode_ = FrmNewEditModes.EditMode
                    .RowID_ = rID
                    .Show()
                End With
            Case 203 'TR_ChequePayD
                Dim frm As New TR_FrmEditChequePayD
                With frm
                    .CalledForm_ = Me
                    .FormMode_ = FrmNewEditModes.EditMode
                    .RowID_ = rID
                    .Show()
                    .Focus()
                End With
            Case 104 'TR_Draft
                Dim frm As New TR_FrmNewDraft
                With frm
                    .CalledForm_ = Me
                    .FormMode_ = FrmNewEditModes.EditMode
                    .RowID_ = rID
                    .Show()
                End With
        End Select
    End Sub
    ''' <summary>
    ''' Opens the bank bill editor for the current top-grid row in edit mode, passing this form as
    ''' CalledForm_.
    ''' </summary>
    Private Sub ShowViewForm()
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim rID As Int64 = CLng(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
        Dim frm As New TR_FrmNewBankBill

        With frm
            .CalledForm_ = Me
            .FormMode_ = FrmNewEditModes.EditMode
            .RowID_ = rID
            .Show()
            .Focus()
        End With
    End Sub
    Private Sub DeleteRecord()
        ' The access check and the confirmation both come before any connection is opened, so a
        ' refusal touches nothing.
        If Not Functions.IsAccess(13022, True) Then Exit Sub

        Dim TCount As Integer = GridEX1.SelectedItems.Count
        If TCount = 0 Then Exit Sub
        If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub
        Err_.ClearErr()
        Dim cn As New SqlConnection(CnString)
        Dim NCount As Integer = 0
        Dim IsErr As Boolean = False
        cn.Open()

        ' ac shares this connection and transaction, so all deletes commit or roll back together.
        Dim tn As SqlTransaction = cn.BeginTransaction
        Dim ac As New TR_BankBillContrast(tn, cn)

        With ProgressBarItem1
            .Visible = True
            .Maximum = TCount
            .Minimum = 0
            .Value = 0
        End With
        Try
            ' For each selected bill: Select_All_2 returns its contrast lines, each line's six
            ' linked ids feed Select_All_1, and every row that call returns is deleted through
            ' Delete_.
            For Each row As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim rid_ As Int64 = CLng(WelmeviaValidation.Validating.GetNumericValue(row.GetRow.Cells("RowID").Value, -1))
                Dim dt As DataTable = ac.Select_All_2(rid_, "")
                For i As Integer = 0 To dt.Rows.Count - 1
                    Dim TR_BankTransaction_ID As Int64 = CLng(WelmeviaValidation.Validating.GetNumericValue(dt.Rows(i).Item("TR_BankTransaction_ID"), -1))
                    Dim TR_Draft_ID As Int64 = CLng(WelmeviaValidation.Validating.GetNumericValue(dt.Rows(i).Item("TR_Draft_ID"), -1))
                    Dim TR_ChequeRecD_ID As Int64 = CLng(WelmeviaValidation.Validating.GetNumericValue(dt.Rows(i).Item("TR_ChequeRecD_ID"), -1))
                    Dim TR_BankToBank_ID As Int64 = CLng(WelmeviaValidation.Validating.GetNumericValue(dt.Rows(i).Item("TR_BankToBank_ID"), -1))
                    Dim TR_ChequePayD_ID As Int64 = CLng(WelmeviaValidation.Validating.GetNumericValue(dt.Rows(i).Item("TR_ChequePayD_ID"), -1))
                    Dim TR_BankTransaction_2_ID As Int64 = CLng(WelmeviaValidation.Validating.GetNumericValue(dt.Rows(i).Item("TR_BankTransaction_2_ID"), -1))
                    Dim TR_Fix_AffectedInBankType_ID As Int32 = CInt(WelmeviaValidation.Validating.GetNumericValue(dt.Rows(i).Item("TR_Fix_AffectedInBankType_ID"), -1))

                    ' This local dt_ shadows the form's field inside the loop; the field itself is
                    ' untouched.
                    Dim dt_ As DataTable = ac.Select_All_1(TR_BankTransaction_ID, TR_Draft_ID, TR_ChequeRecD_ID, TR_BankToBank_ID, TR_ChequePayD_ID, TR_BankTransaction_2_ID, "")

                    For j As Integer = 0 To dt_.Rows.Count - 1
                        Dim RowID As Int64 = CLng(WelmeviaValidation.Validating.GetNumericValue(dt_.Rows(j).Item("RowID"), -1))

                        If ac.Delete_(RowID) = False Then
                            IsErr = True
                            ' Moves the top grid to the bill whose delete failed, so that bill is
                            ' current when the error is shown.
                            Me.GridEX1.MoveTo(row.GetRow)

                            ' Exit Try skips the remaining bills and goes straight to Finally,
                            ' where IsErr causes a rollback.
                            Exit Try
                        End If
                    Next
                Next

                ' NCount counts selected bills, not deleted rows, and the final message reports
                ' this count.
                NCount += 1
                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                ' DoEvents lets the progress bar repaint while the loop keeps the UI thread busy.
                My.Application.DoEvents()

            Next

        Catch ex As Exception
            Err_.ErrDesc = ex.Message
            IsErr = True
        Finally

            ' Commits only when no Delete_ returned False and nothing threw. The grid is reloaded only when at least
            ' one line was counted.
            If IsErr = False Then
                tn.Commit()
                If NCount > 0 Then
                    Call Fill_Grid()
                    Msg.Info("تعداد " & NCount.ToString() & " رکورد حذف گردید ")
                End If
            Else
                tn.Rollback()
            End If
            ' The connection is closed on every path, after either commit or rollback.
            cn.Close()
            cn = Nothing
            tn = Nothing
            ac = Nothing
            ProgressBarItem1.Visible = False
            ' The error message is shown only after the rollback, using the Err_ state cleared at
            ' the start.
            If IsErr = True Then Err_.MsgErr()
        End Try
    End Sub
    Private Sub Fill_Combo()
    End Sub
    Private Sub LoadSettings()
        Try
            ' Applies the shared grid style to both grids; any failure is ignored, so the form
            ' still opens.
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

#End Region

End Class
