''' <summary>
''' Lists bank bill rows for one bank account and date range in the upper grid, and shows the
''' contrast records linked to the current upper row in the lower grid. On load, FormLoadEvents sets
''' defaults, limits the account lookup to the current company and fills the upper grid, which then
''' re-queries the lower grid whenever the current cell moves. A type code in each upper row chooses
''' which of six ID parameters carries the row's RowID; Fill_Grid_2, ShowViewForm and DeleteRecord
''' each repeat that mapping, so they must stay in step. DeleteRecord removes the contrast records
''' for all selected rows inside one SQL transaction and then reloads the grid.
''' </summary>
Public Class TR_FrmSelectBankBillContrast_2

    ''' <summary>
    ''' RowID of the upper grid's current row, captured just before a reload so that Fill_Grid can
    ''' move back to it afterwards; -1 means no row was current.
    ''' </summary>
    Private current_RowID As Long = -1
    ''' <summary>
    ''' Result of the last upper-grid query and the grid's data source; SetFastReportDataTable works
    ''' on a copy of it.
    ''' </summary>
    Dim dt_ As New DataTable
    Private IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' Extra filter text passed to the report query; FormLoadEvents sets it to "and (1=1)", and
    ''' each where control's search replaces it.
    ''' </summary>
    Private WhereCondition_ As String

    ''' <summary>
    ''' Read only in FormLoadEvents, so it takes effect only when set before the form loads.
    ''' </summary>
    Public Property IsShowMaximized As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property
    ''' <summary>
    ''' A value set before the form loads is overwritten by the default in FormLoadEvents and is
    ''' never used.
    ''' </summary>
    Public Property WhereCondition As String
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
    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Escape closes the search panel if it is open and closes the form only when it is hidden, so
    ''' with the panel open two presses are needed. Insert and F2 do nothing, and F3 opens a row
    ''' only while the toolbar's view button is visible.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible = True Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Keys.Insert
            Case Keys.F2
            Case Keys.F3
                If UcGridToolBar1.btnView_Visible = True Then
                    UcGridToolBar1_View_Click()
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Runs on every current-cell change, including moves between cells of the same row, and
    ''' re-queries the lower grid each time.
    ''' </summary>
    Private Sub GridEX1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.CurrentCellChanged
        Fill_Grid_2()
    End Sub
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                ' The RowCount check keeps Home and End from moving within an empty grid.
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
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
        ucWhere2.Visible = Not ucWhere2.Visible
    End Sub

    ''' <summary>
    ''' Search from ucWhere1 replaces the filter and reloads, and ucWhere1 stays visible; ucWhere2
    ''' is a toggled panel that hides itself after its own search.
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
    ''' Adds every row index to the selection for DeleteRecord; the button is disabled during the
    ''' loop and re-enabled in Finally even if adding fails, and any exception is ignored.
    ''' </summary>
    Private Sub btnSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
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
    ''' <summary>
    ''' Opens the bank bill editor for the lower grid's current row using its TR_BankBill_ID column;
    ''' it exits when the grid is empty, has no current row, or the current row index is negative.
    ''' </summary>
    Private Sub btnView_D_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnView_D.Click

        If GridEX2.RowCount = 0 Then Exit Sub
        If IsNothing((GridEX2.CurrentRow)) Then Exit Sub
        If GridEX2.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim TR_BankBill_ID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue((GridEX2.CurrentRow.Cells("TR_BankBill_ID").Value()))

        With New TR_FrmNewBankBill
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.EditData
            .RowID_ = TR_BankBill_ID
            .Show()
            .Focus()
        End With

    End Sub


    ''' <summary>
    ''' The filter is set and the grid filled before the where controls and toolbar run
    ''' UserControl_Load; LoadSettings applies the grid styles last.
    ''' </summary>
    Private Sub FormLoadEvents()

        If IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized

        ' Both date pickers start from the same library date string, so the first query covers a
        ' range that begins and ends on one date.
        UcFarsiDate1.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        UcFarsiDate2.Value = WelmeviaLibrary.FarsiDate.strFarsiDate

        Fill_Combo()

        Dim strWhere As String
        With UcGridToolBar1
            ' The toolbar's unique name adds the current user's RowID, so it differs per user,
            ' while the report name is the same for all users of this form.
            .UniqName = Me.Name & ERP_Common.PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = ERP_Common.PublicVariables.CnString
        End With

        With ucfTR_BankAccount
            .ConnectionString = ERP_Common.PublicVariables.CnString
            strWhere = ""
            ' Restricts the bank account lookup to rows of the current company.
            strWhere &= "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = strWhere
        End With

        ' "and (1=1)" is a condition that is always true, so the appended text stays valid SQL and
        ' filters nothing.
        WhereCondition_ = "and (1=1)"
        Fill_Grid()

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        SetUserAccess()

        LoadSettings()

    End Sub
    ''' <summary>
    ''' Captures the current RowID first because rebinding resets the position, then queries by
    ''' account ID, both dates and the filter, rebinds, refreshes the report table and finds the
    ''' saved RowID. For example, if row 57 was current it becomes current again if it is still in
    ''' the result.
    ''' </summary>
    Sub Fill_Grid()
        Set_current_RowID()
        Dim obj_ As New ERP_DatabaseLayer.Treasury.TR_Reports
        dt_ = obj_.AghlamKhazane_In_BankBillContrast(ucfTR_BankAccount.ReturnId, UcFarsiDate1.Value, UcFarsiDate2.Value, WhereCondition_)
        GridEX1.DataSource = dt_
        SetFastReportDataTable()

        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    Private Sub Set_current_RowID()

        current_RowID = -1

        ' Leaves current_RowID at -1 when there is no current row or the current row index is
        ' negative.
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing((GridEX1.CurrentRow)) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value())
    End Sub

    ''' <summary>
    ''' Works on a copy so that removing the ID columns does not change the columns bound to
    ''' GridEX1; the report and the chart receive the same table instance.
    ''' </summary>
    Private Sub SetFastReportDataTable()

        Dim dt As DataTable = dt_.Copy

        With dt.Columns
            ' Each named column must be in the query result, because Remove and Item throw on a
            ' missing name.
            .Remove("RowID")
            .Remove("TR_Fix_AffectedInBankType_ID")
            .Remove("TR_Fix_AffectedInBankCategory_ID")

            ' The captions replace the column names as display headers in the report and the
            ' chart.
            .Item("TR_Fix_AffectedInBankCategory_ID_N").Caption = "تاثیر در بانک"
            .Item("TR_Fix_AffectedInBankType_N").Caption = "عملیات"
            .Item("FDate").Caption = "تاریخ"
            .Item("DocumentNumber").Caption = "شماره"
            .Item("BedTot").Caption = "مبلغ بدهکار"
            .Item("BesTot").Caption = "مبلغ بستانکار"


        End With

        UcGridToolBar1.DataTableFastReport = dt
        UcGridToolBar1.DataTableChart = dt

    End Sub
    ''' <summary>
    ''' With no current data row, every ID stays -1 and TrType -1 matches no case, so Select_All_1
    ''' is still called, with all six IDs at -1.
    ''' </summary>
    Sub Fill_Grid_2()
        Dim dt As DataTable
        Dim TR_BankBill_ID As Int64 = -1
        Dim obj_ As ERP_DatabaseLayer.Treasury.TR_BankBillContrast



        Dim TR_BankTransaction_WithdrawId As Int64 = -1
        Dim TR_BankTransaction_DepositId As Int64 = -1
        Dim TR_BankTransfer_InId As Int64 = -1
        Dim TR_BankTransfer_OutId As Int64 = -1
        Dim TR_ChequePayDId As Int64 = -1
        Dim TR_ChequeRecDId As Int64 = -1
        Dim TrType As Integer = -1

        If GridEX1.RowCount > 0 Then
            If Not IsNothing(GridEX1.CurrentRow) AndAlso GridEX1.CurrentRow.RowIndex > -1 Then

                TR_BankBill_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value())
                TrType = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("TR_Fix_AffectedInBankType_ID").Value())

            End If
        End If
        ' Each listed type code puts the RowID into exactly one slot. For example, type 201 with
        ' RowID 57 sets TR_BankTransfer_InId to 57 and leaves the other five at -1, and an
        ' unlisted code leaves all six at -1.
        Select Case TrType
            Case 102
                TR_ChequeRecDId = TR_BankBill_ID

            Case 200, 100
                TR_BankTransaction_WithdrawId = TR_BankBill_ID

            Case 103, 201
                TR_BankTransfer_InId = TR_BankBill_ID

            Case 202, 101
                TR_BankTransfer_OutId = TR_BankBill_ID

            Case 203
                TR_ChequePayDId = TR_BankBill_ID

            Case 104
                TR_BankTransaction_DepositId = TR_BankBill_ID

        End Select


        obj_ = New ERP_DatabaseLayer.Treasury.TR_BankBillContrast

        ' The argument order differs from the declaration order: the received-cheque ID is third,
        ' transfer-in fourth, paid-cheque fifth and transfer-out sixth, and it must match
        ' Select_All_1's parameter list.
        dt = obj_.Select_All_1(TR_BankTransaction_WithdrawId, TR_BankTransaction_DepositId, TR_ChequeRecDId, TR_BankTransfer_InId, TR_ChequePayDId, TR_BankTransfer_OutId, "")

        GridEX2.DataSource = dt

    End Sub


    ''' <summary>
    ''' Opens the edit form that matches the row's type code in edit mode, passing this form as the
    ''' caller and the RowID as the record; only the two cheque editors also get focus, and an
    ''' unlisted code opens nothing.
    ''' </summary>
    Private Sub ShowViewForm()

        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing((GridEX1.CurrentRow)) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim TR_BankBill_ID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value())
        Dim TrType As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("TR_Fix_AffectedInBankType_ID").Value())

        Select Case TrType
            Case 102

                With New TR_FrmEditChequeRecD
                    .CalledForm_ = Me
                    .FormMode_ = ERP_Common.Enums.FrmNewEditModes.EditData
                    .RowID_ = TR_BankBill_ID
                    .Show()
                    .Focus()
                End With


            Case 200, 100

                With New TR_FrmNewBankTransaction
                    .CalledForm_ = Me
                    .FormMode_ = ERP_Common.Enums.FrmNewEditModes.EditData
                    .RowID_ = TR_BankBill_ID
                    .Show()
                End With



            Case 103, 201

                With New TR_FrmNewBankToBank
                    .CalledForm_ = Me
                    .FormMode_ = ERP_Common.Enums.FrmNewEditModes.EditData
                    .RowID_ = TR_BankBill_ID
                    .Show()
                End With

            Case 202, 101

                With New TR_FrmNewBankTransaction_2
                    .CalledForm_ = Me
                    .FormMode_ = ERP_Common.Enums.FrmNewEditModes.EditData
                    .RowID_ = TR_BankBill_ID
                    .Show()
                End With

            Case 203
                With New TR_FrmEditChequePayD
                    .CalledForm_ = Me
                    .FormMode_ = ERP_Common.Enums.FrmNewEditModes.EditData
                    .RowID_ = TR_BankBill_ID
                    .Show()
                    .Focus()
                End With


            Case 104

                With New TR_FrmNewDraft
                    .CalledForm_ = Me
                    .FormMode_ = ERP_Common.Enums.FrmNewEditModes.EditData
                    .RowID_ = TR_BankBill_ID
                    .Show()
                End With

        End Select

    End Sub
    ''' <summary>
    ''' After the permission check and a confirmation, uses one connection and one transaction for
    ''' all selected rows. A failed Delete_ or any exception rolls back every deletion; otherwise it
    ''' commits, reloads the grid and reports the count.
    ''' </summary>
    Private Sub DeleteRecord()

        If Not ERP_DatabaseLayer.General.Functions.IsAccess(13022, True) Then Exit Sub

        Dim CntSelected As Integer = GridEX1.SelectedItems.Count
        If CntSelected = 0 Then Exit Sub

        If WelmeviaLibrary.Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub

        ' Clears the shared error holder so that MsgErr at the end reports only errors from this
        ' run.
        ERP_Common.PublicVariables.Err_.ClearErr()

        Dim On_Error_HappernedInTrans_ As Boolean = False
        ' The connection is opened outside the Try, so a failure to open throws before the
        ' progress bar is shown or a transaction exists.
        Dim cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim DeletedCount As Integer = 0

        On_Error_HappernedInTrans_ = False
        cn.Open()

        Dim Tran As SqlClient.SqlTransaction = cn.BeginTransaction
        ' Built on the transaction, so its selects and deletes share it, and later reads see rows
        ' deleted earlier in the same run.
        Dim obj As New ERP_DatabaseLayer.Treasury.TR_BankBillContrast(Tran, cn)

        With ProgressBarItem1
            .Visible = True
            .Maximum = CntSelected
            .Minimum = 0
            .Value = 0
        End With

        Try

            ' For each selected row, finds its contrast records through the same type-to-slot
            ' mapping used for the lower grid.
            For Each SelItem As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems


                Dim RowID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(SelItem.GetRow.Cells("RowID").Value)
                Dim TrType As Integer = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(SelItem.GetRow.Cells("TR_Fix_AffectedInBankType_ID").Value())

                Dim TR_BankTransaction_WithdrawId As Int64 = -1
                Dim TR_BankTransaction_DepositId As Int64 = -1
                Dim TR_BankTransfer_InId As Int64 = -1
                Dim TR_BankTransfer_OutId As Int64 = -1
                Dim TR_ChequePayDId As Int64 = -1
                Dim TR_ChequeRecDId As Int64 = -1
                Dim dt As DataTable
                Dim dt_D As DataTable
                Dim TR_BankBill_ID As Int64


                Select Case TrType
                    Case 102
                        TR_ChequeRecDId = RowID

                    Case 200, 100
                        TR_BankTransaction_WithdrawId = RowID

                    Case 103, 201
                        TR_BankTransfer_InId = RowID

                    Case 202, 101
                        TR_BankTransfer_OutId = RowID

                    Case 203
                        TR_ChequePayDId = RowID

                    Case 104
                        TR_BankTransaction_DepositId = RowID

                End Select


                dt = obj.Select_All_1(TR_BankTransaction_WithdrawId, TR_BankTransaction_DepositId, TR_ChequeRecDId, TR_BankTransfer_InId, TR_ChequePayDId, TR_BankTransfer_OutId, "")

                For i As Integer = 0 To dt.Rows.Count - 1

                    Dim TR_BankBillContrast_ID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(i)("RowID"))

                    ' Reads the record's TR_BankBill_ID before deleting it, because the row is
                    ' gone afterwards; it stays -1 when the lookup returns no row.
                    dt_D = obj.Select_By_RowID(TR_BankBillContrast_ID)
                    TR_BankBill_ID = -1
                    If dt_D.Rows.Count > 0 Then TR_BankBill_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_D.Rows(0)("TR_BankBill_ID"))

                    ' On failure, moves the grid to the selected row being processed, and Exit Try
                    ' jumps to Finally, where the flag causes a rollback.
                    If obj.Delete_(TR_BankBillContrast_ID) = False Then
                        On_Error_HappernedInTrans_ = True
                        Me.GridEX1.MoveTo(SelItem.GetRow)
                        Exit Try
                    Else
                        ' Then deletes every contrast record of that bank bill. For example, if
                        ' contrast 9 pointed to bank bill 40, all records returned for bill 40 are
                        ' deleted too.
                        dt_D = obj.Select_All_2(TR_BankBill_ID, "")

                        For j As Integer = 0 To dt_D.Rows.Count - 1

                            Dim RowID_D As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_D.Rows(j)("RowID"))
                            If obj.Delete_(RowID_D) = False Then
                                On_Error_HappernedInTrans_ = True
                                Me.GridEX1.MoveTo(SelItem.GetRow)
                                Exit Try
                            End If

                        Next

                    End If

                Next

                ' Counts selected rows processed, not records deleted: three rows with two
                ' contrast records each are reported as 3.
                DeletedCount += 1

                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                ' DoEvents lets the progress bar repaint during the loop, but it also handles
                ' other user input while the transaction is still open.
                My.Application.DoEvents()

            Next

        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
            On_Error_HappernedInTrans_ = True
        Finally
            ' Commit or rollback depends only on the flag set by a failed Delete_ or an exception.
            If On_Error_HappernedInTrans_ = False Then
                Tran.Commit()
                ' The grid is reloaded and the count shown only after a commit in which at least
                ' one row was processed.
                If DeletedCount > 0 Then
                    Fill_Grid()
                    WelmeviaLibrary.Msg.Info("تعداد " & DeletedCount.ToString & " رکورد حذف گردید ")
                End If
            Else
                Tran.Rollback()
            End If

            ' Cleanup runs on both paths, and the error message is shown only after the progress
            ' bar is hidden.
            cn.Close()
            cn = Nothing
            Tran = Nothing
            obj = Nothing
            ProgressBarItem1.Visible = False
            If On_Error_HappernedInTrans_ Then ERP_Common.PublicVariables.Err_.MsgErr()

        End Try

    End Sub

    Private Sub Fill_Combo()
    End Sub
    ''' <summary>
    ''' Applies the shared grid style to both grids; a styling error is ignored so that it cannot
    ''' stop the form from loading.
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
