Imports System
Imports System.Drawing
Imports System.Data
Imports System.Windows.Forms
Imports Janus.Windows
Imports Janus.Windows.GridEX
Imports MelriRia
Imports ERP_Common.Enums
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common
Imports ERP_DatabaseLayer.Banking
Imports WelmeviaLibrary
Public Class BN_FrmSelectLoanRequestH


    ''' <summary>
    ''' RowID of the main-grid row that was current just before a reload, or -1 when there was none;
    ''' Fill_Grid uses it to put the cursor back on the same request after rebinding.
    ''' </summary>
    Private current_RowID As Long = -1
    ''' <summary>
    ''' Table behind GridEX1. Each Fill_Grid replaces it, and btnCalcAllocatedLoan writes computed
    ''' values into its rows in place.
    ''' </summary>
    Private dt_ As New DataTable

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
    ''' Extra filter text passed through to Select_For_AcceptOrReject. Either search box replaces it
    ''' wholesale, and FormLoadEvents seeds it.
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

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Escape first closes the advanced search panel if it is open, and only closes the form when
    ''' the panel is already hidden.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                If (ucWhere2.Visible = True) Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Keys.Insert
            Case Keys.F2
            Case Keys.F3
        End Select
    End Sub

#End Region

    ''' <summary>
    ''' Every change of current cell reloads the history grid for the request in the new current
    ''' row.
    ''' </summary>
    Private Sub GridEX1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.CurrentCellChanged
        Fill_Grid_2()
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If (GridEX1.RowCount > 0) Then GridEX1.MoveFirst()
            Case Keys.End
                If (GridEX1.RowCount > 0) Then GridEX1.MoveLast()
        End Select
    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
    End Sub

#Region "UcGridToolBar1 Events"

    Private Sub UcGridToolBar1_Delete_Click() Handles UcGridToolBar1.Delete_Click
        DeleteRecord()
    End Sub

    Private Sub UcGridToolBar1_Edit_Click() Handles UcGridToolBar1.Edit_Click
    End Sub

    Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
    End Sub

    ''' <summary>
    ''' Toggles the advanced search panel and brings it to the front, because it is laid over the
    ''' grids.
    ''' </summary>
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub

#End Region

    ''' <summary>
    ''' Both search boxes overwrite the whole condition rather than combining with the previous one,
    ''' then reload the main grid.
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
    ''' Adds every row index to the selection. The button is disabled while looping so a second
    ''' click cannot start another pass.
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

    Private Sub btnView_D_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnView_D.Click
    End Sub

    Private Sub btnCalcAllocatedLoan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalcAllocatedLoan.Click
        Try
            ' Fill_Grid hides this column on every reload, because a fresh table carries no
            ' computed amounts; it reappears here.
            GridEX1.CurrentTable.Columns("AllocatedLoan").Visible = True

            ' Last row index, not the row count. The loop below runs from 0 to it, so an empty
            ' table runs no iterations.
            Dim dtRowsCount As Integer = dt_.Rows.Count - 1
            With ProgressBarItem1
                .Maximum = dtRowsCount
                .Value = 0
                .Visible = True
            End With

            Dim O_BN_LoanRequestH As New BN_LoanRequestH
            Dim O_BN_AccountTransaction As New BN_AccountTransaction
            Dim O_BN_Account As New BN_Account


            ' For each request, the owning account is looked up, then the allocated amount is
            ' computed over the span from the account's open date to the server's current date.
            ' That makes one round of database calls per row.
            For i As Integer = 0 To dtRowsCount
                Dim BN_LoanRequestH_ID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_.Rows(i)("RowID"), -1)
                Dim AllocatedLoan As Decimal = 0
                Dim BN_Account_ID As Long = O_BN_LoanRequestH.Get_BN_Account_ID(BN_LoanRequestH_ID)
                Dim FDateOpen As String = ""
                Dim FDateClose As String = ""
                FDateOpen = O_BN_Account.Get_FDateOpen(BN_Account_ID)
                FDateClose = PublicVariables.FDate_Server
                AllocatedLoan = O_BN_AccountTransaction.Get_AllocatedLoan(BN_Account_ID, FDateOpen, FDateClose)

                ' Written into dt_ itself, so the bound grid shows the amount without rebinding.
                dt_.Rows(i).BeginEdit()
                dt_.Rows(i)("AllocatedLoan") = AllocatedLoan
                dt_.Rows(i).EndEdit()

                ProgressBarItem1.Value += 1
                ' Lets the progress bar repaint and the window respond between the per-row
                ' database calls.
                My.Application.DoEvents()
            Next

            ' Marks the computed values as unchanged row state.
            dt_.AcceptChanges()
            ' Rebuilds the report copy so fast reports and charts include the new AllocatedLoan
            ' values.
            SetFastReportDataTable()

        Catch ex As Exception
            Msg.Err(ex.Message, "خطا")
        Finally
            ProgressBarItem1.Visible = False
        End Try
    End Sub

    Private Sub btnDaftarMoein_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDaftarMoein.Click
        ' Needs a real current row; with an empty grid or no current row there is no request to
        ' resolve to an account.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        Dim RowID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

        Dim O_BN_LoanRequestH As New BN_LoanRequestH
        Dim BN_Account_ID As Long = O_BN_LoanRequestH.Get_BN_Account_ID(RowID)

        Dim O_BN_Account As New BN_Account
        Dim AccountNo As String = O_BN_Account.Get_AccountNo(BN_Account_ID)


        ' The ledger opens modeless, pointed at the account number resolved from the request's
        ' RowID through its account ID.
        Dim O_BN_FrmReportAccountTransaction As New BN_FrmReportAccountTransaction
        With O_BN_FrmReportAccountTransaction
            .IsShowMaximized = False
            .AccountNo_From_Other_Forms_ = AccountNo
            .Show()
            .Focus()
        End With
    End Sub

    Private Sub btnAcceptRequest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAcceptRequest.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        Dim RowID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        ' The last history ID as loaded into the grid, compared below with the value now in the
        ' database.
        Dim BN_LoanRequestD_ID_Last As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("BN_LoanRequestD_ID_Last").Value, -1)

        Dim O_BN_LoanRequestH As New BN_LoanRequestH
        Dim BN_LoanRequestD_ID_Last2 As Long = O_BN_LoanRequestH.Get_BN_LoanRequestD_ID_Last(RowID)

        ' A mismatch means another user added a history step since this grid was filled, so
        ' approval stops rather than act on stale status.
        If BN_LoanRequestD_ID_Last <> BN_LoanRequestD_ID_Last2 Then
            Msg.Err("وضعیت این درخواست توسط کاربر دیگری تغییر کرده است امکان ادامه عملیات وجود ندارد", "خطا")
            Exit Sub
        End If

        Dim O_BN_LoanRequestD As New BN_LoanRequestD
        Dim BN_Fix_LoanRequestDType_ID As Long = O_BN_LoanRequestD.Get_BN_Fix_LoanRequestDType_ID(BN_LoanRequestD_ID_Last)
        ' Type 2 is the same ID that Fill_Grid's status list marks as approved, so an already
        ' approved request is refused here.
        If BN_Fix_LoanRequestDType_ID = 2 Then
            Msg.Err("این درخواست هم اکنون در وضعیت تایید شده می باشد  امکان ادامه عملیات وجود ندارد", "خطا")
            Exit Sub
        End If

        ' Shown modally, with a reference to this form and the request's RowID.
        Dim o_BN_FrmNewLoanRequestD_1 As New BN_FrmNewLoanRequestD_1
        With o_BN_FrmNewLoanRequestD_1
            .CalledForm_ = Me
            .BN_LoanRequestH_ID_ = RowID
            .ShowDialog()
            .Focus()
            .Dispose()
        End With
    End Sub

    Private Sub FormLoadEvents()
        ' Only applies when a caller has not set IsShowMaximized to False before the form loads.
        If IsShowMaximized_ = True Then Me.WindowState = FormWindowState.Maximized


        Fill_Combo()

        With UcGridToolBar1
            ' Toolbar key built from the form name plus the user's RowID, for example form name
            ' plus user 7 gives the name followed by "7", so each user gets a separate key. The
            ' report name is shared by all users.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With

        With ucfBN_Fix_LoanRequestDType
            .ConnectionString = PublicVariables.CnString
        End With

        With ucfBN_Fix_LoanRequestTo
            .ConnectionString = PublicVariables.CnString
        End With

        ' The first load uses an always-false condition, so the grid gets its columns but no rows.
        ' The condition is then reset so later reloads are limited only by the two selectors until
        ' a search replaces it.
        WhereCondition_ = "and (1=0)"
        Fill_Grid()
        WhereCondition_ = "and (1=1)"


        ' The search boxes and toolbar are initialised after that empty fill, once GridEX1 has its
        ' columns.
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        SetUserAccess()
        LoadSettings()
    End Sub

    Public Sub Fill_Grid()
        GridEX1.CurrentTable.Columns("AllocatedLoan").Visible = False


        ' Approval is enabled only for the status IDs listed here. For 2, for -1 (nothing chosen)
        ' and for any other ID the button stays disabled.
        btnAcceptRequest.Enabled = False
        Select Case ucfBN_Fix_LoanRequestDType.ReturnId
            Case 1 'درخواست جدید
                btnAcceptRequest.Enabled = True
            Case 2 'تایید شده
            Case 3 'رد شده-لغو شده
                btnAcceptRequest.Enabled = True
            Case 4 'لغو شده
                btnAcceptRequest.Enabled = True
            Case 5 'درخواست تمدید
                btnAcceptRequest.Enabled = True
        End Select


        ' Must run before DataSource is replaced, while CurrentRow still points into the old
        ' table.
        Set_current_RowID()


        Dim O As New BN_LoanRequestH
        ' Filters by the chosen status and referral IDs; -1 is their unselected value as set in
        ' the designer.
        dt_ = O.Select_For_AcceptOrReject(IsActive.All, CLng(ucfBN_Fix_LoanRequestDType.ReturnId), CLng(ucfBN_Fix_LoanRequestTo.ReturnId), WhereCondition_)
        GridEX1.DataSource = dt_

        SetFastReportDataTable()

        ' Restores the previous current row by RowID. If it was -1 or the request is no longer in
        ' the result, no row matches.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    Private Sub Set_current_RowID()
        current_RowID = -1

        ' Leaves current_RowID at -1 when there is no valid current row.
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub

    Private Sub SetFastReportDataTable()

        ' Works on a copy so removing columns and changing captions leave the grid's own table
        ' untouched. Every column named below must exist in the query result, or Remove and Item
        ' throw.
        Dim dtReport As DataTable = dt_.Copy

        With dtReport.Columns

            ' The two internal ID columns are dropped so reports show only the captioned columns.
            .Remove("RowID")
            .Remove("BN_LoanRequestD_ID_Last")


            .Item("LoanRequestHNo").Caption = "شماره درخواست"
            .Item("Tot").Caption = "مبلغ"
            .Item("FDate").Caption = "تاریخ"
            .Item("PaymentCount").Caption = "تعداد اقساط"
            .Item("FDateAnswer").Caption = "نوع درخواست"
            .Item("SuspenseDaysCount").Caption = "تعداد روز تعلیق"
            .Item("FDateFinishSuspense").Caption = "تاریخ اتمام تعلیق"
            .Item("BN_Fix_LoanRequestDType_ID_N").Caption = "نوع"
            .Item("BN_Fix_LoanRequestTo_ID_N").Caption = "محل ارجاع"
            .Item("AccountNo").Caption = "شماره حساب"
            .Item("BN_Fix_AccountType1_ID_N").Caption = "نوع حساب"
            .Item("GN_Person_ID_C").Caption = "کد مشتری"
            .Item("GN_Person_ID_N").Caption = "نام مشتری"
            .Item("RowDesc").Caption = "توضیحات"
            .Item("InsertedBy_N").Caption = "کاربر ثبت کننده"
            .Item("UpdatedBy_N").Caption = "کاربر ویرایش کننده"

        End With

        UcGridToolBar1.DataTableFastReport = dtReport
        UcGridToolBar1.DataTableChart = dtReport
    End Sub

    Public Sub Fill_Grid_2()
        btnCancelLastOperation.Enabled = False
        Dim BN_LoanRequestH_ID As Long = -1
        ' Without a valid current row the history query is run with -1 as the request ID.
        If GridEX1.RowCount > 0 AndAlso IsNothing(GridEX1.CurrentRow) = False AndAlso GridEX1.CurrentRow.RowIndex > -1 Then
            BN_LoanRequestH_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        End If

        ' This local dt_ hides the field of the same name, so loading history never touches the
        ' main grid's table.
        Dim dt_ As DataTable
        Dim O As New BN_LoanRequestD
        dt_ = O.Select_All(IsActive.All, -1, -1, -1, BN_LoanRequestH_ID, "")
        GridEX2.DataSource = dt_
        ' Enabled only when the history has at least two rows.
        If GridEX2.RowCount > 1 Then
            btnCancelLastOperation.Enabled = True
        End If
    End Sub

    Private Sub ShowEditForm()
    End Sub

    Private Sub ShowViewForm()
    End Sub

    Private Sub DeleteRecord()

    End Sub

    Private Sub Fill_Combo()
    End Sub
#Region "Standard Form Functions"

    Private Sub LoadSettings()
        Try
            ' Applied after the first data binding in FormLoadEvents; errors are swallowed so
            ' styling problems do not block the form.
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
