' Records deductions against one sales invoice, identified by SL_InvoiceH_ID_, either as a
' percentage of the invoice's item total or as a fixed amount. On load it shows the stored item
' total and lists the invoice's existing deductions in the grid. Saving validates the input and
' inserts a row inside a SQL transaction, which also builds the accounting auto document when the
' application setting enables it; the grid is then reloaded and the inputs cleared. Deleting
' removes the selected rows in one transaction the same way. After a change, a visible invoice
' header form passed in CalledForm_ is told to refresh its summary, and SL_InvoiceH_ID_ and
' FormMode_ must be set before the form loads.
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common.PublicVariables
Imports ERP_Common
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.Accounting
Imports ERP_DatabaseLayer.Sale
Imports Janus.Windows.GridEX
Imports WelmeviaLibrary

Public Class SL_FrmNewInvoiceDecrease
    ''' <summary>
    ''' Chooses the form's behaviour. NewMode enables entry and the percent/amount switching,
    ''' ReadOnlyMode locks every input, and EditMode has no branch of its own, so saving in that
    ''' mode stores nothing.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.NewMode
    ''' <summary>
    ''' Only used when it is an SL_FrmNewInvoiceH, whose summary is then refreshed after a save or
    ''' delete; any other form type is ignored.
    ''' </summary>
    Public CalledForm_ As System.Windows.Forms.Form = Nothing
    ''' <summary>
    ''' Holds the RowID of the grid row that was current before the grid is refilled, so that row
    ''' can be selected again; -1 means no row.
    ''' </summary>
    Dim current_RowID As Long = -1

    ''' <summary>
    ''' شناسه فاکتور
    ''' </summary>
    ''' <remarks></remarks>
    Public SL_InvoiceH_ID_ As Long = -1

#Region "Event Handlers"

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveHeader.Click
        SaveData()
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' Going through PerformClick means F2 does nothing in read-only mode, where the save button is
    ''' disabled. F3 and Insert are caught but have no action.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()
            Case Keys.F2
                btnSaveHeader.PerformClick()
            Case Keys.F3
            Case Keys.Insert
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Enter acts like Tab; suppressing the key press keeps the Enter itself from reaching the text
    ''' box.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowDesc.KeyDown, txtDecreasePercent.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

    Private Sub GridEX1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.CurrentCellChanged
    End Sub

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

    Private Sub GridEX1_RowDoubleClick(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
    End Sub

    Private Sub GridEX1_ColumnButtonClick(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick
    End Sub

    ''' <summary>
    ''' Enter on an option jumps straight to the input that the option enables.
    ''' </summary>
    Private Sub optPercent_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles optPercent.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                txtDecreasePercent.Focus()
        End Select
    End Sub

    Private Sub optTot_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles optTot.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                ucmDecreaseTot.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Both radio buttons share this handler, and a switch raises CheckedChanged on the one being
    ''' cleared and the one being set, so the mode reset runs twice and zeroes both values each
    ''' time.
    ''' </summary>
    Private Sub optPercent_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optPercent.CheckedChanged, optTot.CheckedChanged
        Call Set_Percent_Or_Tot_Mode()
    End Sub

    ''' <summary>
    ''' Every edit of the percentage recomputes the amount, so in percent mode the amount field
    ''' always follows the typed percentage.
    ''' </summary>
    Private Sub txtIncreasePercent_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDecreasePercent.TextChanged
        Call Calc_And_Show_Percent()
    End Sub


#End Region

#Region "DATABASE OPERATIONS FUNCTIONS"

    ''' <summary>
    ''' Validation comes first. Only NewMode inserts, and only after a successful insert is the grid
    ''' reloaded (keeping the previous selection) and the inputs cleared for the next entry.
    ''' </summary>
    Private Sub SaveData()
        If Not Validating_() Then
            Return
        End If

        Select Case FormMode_
            Case Enums.FrmNewEditModes.NewMode
                If INSERT_() Then
                    Fill_Grid()
                    CLEAR_DATA_()
                End If
            Case Enums.FrmNewEditModes.EditMode
        End Select

        ' Runs whenever validation passed, even if the insert failed, so the parent summary is
        ' refreshed from the database either way.
        If Not IsNothing(CalledForm_) Then
            If TypeOf CalledForm_ Is SL_FrmNewInvoiceH Then
                Dim parentFrm As SL_FrmNewInvoiceH
                parentFrm = TryCast(CalledForm_, SL_FrmNewInvoiceH)
                If parentFrm.Visible = True Then
                    parentFrm.SHOW_INFO_Summurize()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Normalizes the description by removing extra blanks and applying GetFarsi, and writes it
    ''' back before checking. A deduction type is required. In percent mode the text must be numeric
    ''' and lie in (0, 100]: "12.5" passes, while "0" and "150" fail.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim O_Inv As New Sale.SL_InvoiceH
        txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text.Trim)
        If (ucfSL_InvoiceDecreaseType.ReturnId = -1) Then
            Msg.Err("نوع کسورات را تعیین نمایید", "خطا")
            ucfSL_InvoiceDecreaseType.Focus()
            Return False
        End If

        If optPercent.Checked Then
            If (Not IsNumeric(txtDecreasePercent.Text)) Then
                Msg.Err("درصد صحیح نمی باشد", "خطا")
                txtDecreasePercent.Focus()
                Return False
            ElseIf (CDec(txtDecreasePercent.Text) <= 0) Then
                Msg.Err("درصد صحیح نمی باشد", "خطا")
                txtDecreasePercent.Focus()
                Return False
            ElseIf (CDec(txtDecreasePercent.Text) > 100) Then
                Msg.Err("درصد صحیح نمی باشد", "خطا")
                txtDecreasePercent.Focus()
                Return False
            Else
                ' Compares the stored item total with the one shown since load. If the invoice
                ' items changed, the user may take the new total, which recomputes the amount and
                ' lets the save continue; declining aborts. Example: shown 1,000,000, stored
                ' 1,200,000, 10% gives a new amount of 120,000.
                If O_Inv.Get_SumItemTot(SL_InvoiceH_ID_) <> WelmeviaValidation.Validating.GetNumericValue(txtSumItemTot.Text, 0) Then
                    If Msg.Question("جمع مبالغ کالاهای فاکتور تغییر یافته است" + vbNewLine + "آیا مبلغ جدید نمایش داده شود", "هشدار") = MsgBoxResult.Yes Then
                        txtSumItemTot.Text = O_Inv.Get_SumItemTot(SL_InvoiceH_ID_).ToString("#,##0")
                        Call Calc_And_Show_Percent()
                    Else
                        txtSumItemTot.Focus()
                        Return False
                    End If
                End If
            End If
        End If

        ' In amount mode the only rule is a positive amount; it is not compared with the item
        ' total.
        If optTot.Checked Then
            If (ucmDecreaseTot.Value <= 0) Then
                Msg.Err("مبلغ صحیح نمی باشد", "خطا")
                ucmDecreaseTot.Focus()
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Opens its own connection and transaction, and both data objects share them, so the deduction
    ''' row and the auto document commit together. An Exit Try skips Commit, and closing the
    ''' connection with a pending transaction rolls it back.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim myConn As SqlClient.SqlConnection
        Dim mySaveTransaction As SqlClient.SqlTransaction

        Dim blnRet As Boolean = False
        Err_.ClearErr()
        myConn = New SqlClient.SqlConnection(CnString)

        Try
            myConn.Open()
            mySaveTransaction = myConn.BeginTransaction

            ' A fresh unique identifier is generated for each inserted row.
            Dim tmpGuid As String = Functions.Get_UniqueIdentifier.ToString
            Dim O_SL_InvDec As New SL_InvoiceDecrease(mySaveTransaction, myConn)
            Dim O_SL_InvoiceH As New SL_InvoiceH(mySaveTransaction, myConn)
            ' Uses 1 for percent and 2 for a fixed amount, and defaults to 2 if neither option is
            ' checked.
            Dim OpType As Integer = 2 '' 1-Percent '' 2-Tot
            If optPercent.Checked Then
                OpType = 1
            ElseIf optTot.Checked Then
                OpType = 2
            End If

            ' Both the percent and the amount are stored whatever the mode. In percent mode the
            ' amount is the computed one; in amount mode the percent is whatever the text holds,
            ' normally "0" after the mode switch.
            If Not O_SL_InvDec.Insert_(SL_InvoiceH_ID_, CLng(ucfSL_InvoiceDecreaseType.ReturnId), OpType, WelmeviaValidation.Validating.GetNumericValue(txtDecreasePercent.Text, 0), ucmDecreaseTot.Value, txtRowDesc.Text, tmpGuid) Then
                Exit Try
            Else    ''''''''''''''''''''''' Check for Auto Doc
                ' The auto-document setting is read without the transaction. When it is on, the
                ' document is rebuilt for the whole invoice using the invoice's date, and a
                ' failure there cancels the insert as well.
                Dim Oset As New GN_AppSetting
                Dim bAutoDoc As Boolean = Oset.Get_IsAC_AutoDoc_SL()
                If bAutoDoc Then
                    Dim auto As New AC_AutoDoc(mySaveTransaction, myConn)
                    Dim FDate As String = O_SL_InvoiceH.Get_FDate(SL_InvoiceH_ID_)
                    If Not auto.Create_AutoDoc(SL_InvoiceH_ID_, FDate, Enums.AC_Fix_AutoDoc._8_فاکتور_فروش_تنزیلات_مبلغی_یا_درصدی, Enums.GN_Fix_Systems.Sale_Sys) Then Exit Try
                End If
            End If


            mySaveTransaction.Commit()
            blnRet = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try

        ' The connection is closed on every path. On failure the error recorded in Err_ is shown,
        ' either an exception message or what the data layer set.
        If myConn.State = ConnectionState.Open Then myConn.Close()
        If Not blnRet Then Err_.MsgErr()
        Return blnRet
    End Function

    ''' <summary>
    ''' Loads the invoice header and shows SumItemTot with thousands separators and no decimals.
    ''' This value is the base for the percentage calculation and for the changed-total check in
    ''' validation.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim blnRet As Boolean = False
        Err_.ClearErr()

        Try
            Dim O As New Sale.SL_InvoiceH
            Dim tbl As New DataTable
            tbl = O.Select_By_RowID(SL_InvoiceH_ID_)
            If tbl.Rows.Count > 0 Then
                txtSumItemTot.Text = WelmeviaValidation.Validating.GetNumericValue(tbl.Rows(0)("SumItemTot")).ToString("#,##0")
            End If
            blnRet = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try

        If Not blnRet Then Err_.MsgErr()
    End Sub

    ''' <summary>
    ''' Remembers the current row, reloads all deductions for the invoice with an empty filter,
    ''' rebinds the grid, then reselects the row with the remembered RowID. With -1 no row matches.
    ''' </summary>
    Public Sub Fill_Grid()
        Dim tbl As New DataTable

        Call Set_current_RowID()
        Dim O_SL_InvoiceDecrease As New Sale.SL_InvoiceDecrease
        tbl = O_SL_InvoiceDecrease.Select_All(SL_InvoiceH_ID_, "")

        GridEX1.DataSource = tbl
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID)
    End Sub

    ''' <summary>
    ''' Resets to -1 first, so any exit before the last line leaves "no row" rather than a stale ID.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1

        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value)
    End Sub

#End Region

#Region "DATABASE COMMAND FUNCTIONS"

    ''' <summary>
    ''' The lookup filter is set before anything else, the item total is loaded before the grid, and
    ''' the mode is applied last. Five characters allow percentages such as "12.25" or "100".
    ''' </summary>
    Private Sub FormLoadEvents()
        txtRowDesc.MaxLength = 500
        txtDecreasePercent.MaxLength = 5

        Call Set_ucf_Properties_ucfSL_InvoiceDecreaseType()

        SHOW_INFO_()
        Fill_Grid()

        Select Case FormMode_
            Case Enums.FrmNewEditModes.NewMode
                Call Set_Percent_Or_Tot_Mode()
            Case Enums.FrmNewEditModes.EditMode
            ' ReadOnlyMode locks every input, hides the save button and disables delete, while
            ' EditMode leaves the form as designed.
            Case Enums.FrmNewEditModes.ReadOnlyMode

                btnSaveHeader.Enabled = False

                txtRowDesc.ReadOnly = True
                txtRowDesc.TabStop = False
                txtRowDesc.BackColor = SystemColors.Info

                txtDecreasePercent.ReadOnly = True
                txtDecreasePercent.TabStop = False
                txtDecreasePercent.BackColor = SystemColors.Info

                ucmDecreaseTot.txtMoneyReadOnly = True
                ucmDecreaseTot.txtMoneyTabStop = False
                ucmDecreaseTot.txtMoneyBackColor = SystemColors.Info

                ucmDecreaseTot.TabStop = False

                optPercent.Enabled = False
                optTot.Enabled = False

                ucfSL_InvoiceDecreaseType.ButtonEnabled = False

                btnSaveHeader.Visible = False
                btnSaveHeader.Enabled = False
                btnDelete.Enabled = False
        End Select

        ' Fixes the designed size as the smallest size, so the form cannot shrink below its
        ' layout.
        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()
    End Sub

    ''' <summary>
    ''' Restricts the deduction-type lookup to active types of the current company.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfSL_InvoiceDecreaseType()
        With ucfSL_InvoiceDecreaseType
            .ConnectionString = CnString
            Dim strWhr As String
            strWhr = ""
            strWhr += "(GN_Company_ID = " + CurrentCompanyInfo_.RowID.ToString + ") " + vbNewLine
            strWhr += "AND (IsActive=1)" + vbNewLine
            '------------------------------------------------------
            .WhereClause = strWhr

        End With
    End Sub

    ''' <summary>
    ''' Clearing the percentage triggers the recalculation, which sets the amount to 0. The ID of -1
    ''' makes validation fail until a type is chosen again, and the selected option is kept.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtRowDesc.Text = ""
        txtDecreasePercent.Text = ""
        ucmDecreaseTot.Value = 0
        ucfSL_InvoiceDecreaseType.ID = -1
        ucfSL_InvoiceDecreaseType.Focus()
    End Sub

    ''' <summary>
    ''' Acts only in NewMode. It zeroes both values, then makes the selected mode's input editable
    ''' with the window colour and locks the other with the Info colour. Errors are ignored.
    ''' </summary>
    Private Sub Set_Percent_Or_Tot_Mode()
        Try
            If FormMode_ = Enums.FrmNewEditModes.NewMode Then
                txtDecreasePercent.Text = "0"
                ucmDecreaseTot.Value = 0

                If optPercent.Checked Then
                    '------------------------------- Tot Mode
                    ucmDecreaseTot.txtMoneyReadOnly = True
                    ucmDecreaseTot.txtMoneyBackColor = SystemColors.Info
                    ucmDecreaseTot.txtMoneyTabStop = False
                    ucmDecreaseTot.TabStop = False
                    '------------------------------- Percent Mode
                    txtDecreasePercent.ReadOnly = False
                    txtDecreasePercent.BackColor = SystemColors.Window
                    txtDecreasePercent.TabStop = True

                ElseIf optTot.Checked Then
                    '------------------------------- Tot Mode
                    ucmDecreaseTot.txtMoneyReadOnly = False
                    ucmDecreaseTot.txtMoneyBackColor = SystemColors.Window
                    ucmDecreaseTot.txtMoneyTabStop = True
                    ucmDecreaseTot.TabStop = True
                    '------------------------------- Percent Mode
                    txtDecreasePercent.ReadOnly = True
                    txtDecreasePercent.BackColor = SystemColors.Info
                    txtDecreasePercent.TabStop = False

                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Amount = percent × item total / 100; for example 2.5% of 4,000,000 gives 100,000.
    ''' Non-numeric text counts as 0, and the result is not rounded here.
    ''' </summary>
    Private Sub Calc_And_Show_Percent()
        Try
            Dim dPercent As Decimal = WelmeviaValidation.Validating.GetNumericValue(txtDecreasePercent.Text, 0)
            Dim dTot As Decimal = WelmeviaValidation.Validating.GetNumericValue(txtSumItemTot.Text, 0)
            Dim dVal As Decimal = 0

            dVal = dPercent * dTot / 100
            ucmDecreaseTot.Value = dVal

        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Savings Configs"

    ''' <summary>
    ''' Applies the application's shared grid styling; errors are ignored.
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

#End Region

#Region "UTILITES FUNCTIONS"

    Private Sub SetUserAccess()

    End Sub

#End Region

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        DeleteRecord()
    End Sub

    ''' <summary>
    ''' Asks for confirmation, then deletes every selected row in one transaction while a progress
    ''' bar advances. The first failed delete moves the grid to that row and abandons the whole
    ''' batch without committing.
    ''' </summary>
    Private Sub DeleteRecord()
        Dim rowsCount As Integer = GridEX1.SelectedItems.Count
        If rowsCount = 0 Then Exit Sub
        If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub

        Dim blnRet As Boolean = False
        Err_.ClearErr()
        Dim myConn As New SqlClient.SqlConnection(CnString)
        Dim rowsDeleted As Integer = 0

        With ProgressBarItem1
            .Visible = True
            .Maximum = rowsCount
            .Minimum = 0
            .Value = 0
        End With

        Try
            myConn.Open()
            Dim mySaveTransaction As SqlClient.SqlTransaction = myConn.BeginTransaction
            Dim O_SL_InvoiceDecrease As New Sale.SL_InvoiceDecrease(mySaveTransaction, myConn)
            Dim O_SL_InvoiceH As New Sale.SL_InvoiceH(mySaveTransaction, myConn)

            For Each oRow As GridEXSelectedItem In GridEX1.SelectedItems
                Dim RowID As Long = WelmeviaValidation.Validating.GetNumericValue(oRow.GetRow.Cells("RowID").Value)
                If Not O_SL_InvoiceDecrease.Delete_(WelmeviaValidation.Validating.GetNumericValue(RowID)) Then
                    GridEX1.MoveTo(oRow.GetRow)
                    Exit Try
                Else
                    ProgressBarItem1.Value += 1
                    ' Lets the progress bar repaint while the deletes run.
                    My.Application.DoEvents()
                End If
                rowsDeleted += 1
            Next

            ''''''''''''''''''''''' Check for Auto Doc
            Dim OSet As New GN_AppSetting
            ' Rebuilds the invoice's auto document after all deletes when the setting is on, and a
            ' failure there cancels the deletions too.
            Dim bAutoDoc As Boolean = OSet.Get_IsAC_AutoDoc_SL()
            If bAutoDoc Then
                Dim auto As New AC_AutoDoc(mySaveTransaction, myConn)
                Dim FDate As String = O_SL_InvoiceH.Get_FDate(SL_InvoiceH_ID_)
                If Not auto.Create_AutoDoc(SL_InvoiceH_ID_, FDate, Enums.AC_Fix_AutoDoc._8_فاکتور_فروش_تنزیلات_مبلغی_یا_درصدی, Enums.GN_Fix_Systems.Sale_Sys) Then Exit Try
            End If


            mySaveTransaction.Commit()
            blnRet = True

        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try

        ' On success with rows removed, the grid is reloaded, the count is reported and the parent
        ' summary refreshed; otherwise the recorded error is shown. The progress bar is hidden in
        ' every case.
        If myConn.State = ConnectionState.Open Then myConn.Close()
        If blnRet Then
            If rowsDeleted > 0 Then
                Fill_Grid()

                Msg.Info("تعداد " + rowsDeleted.ToString + " رکورد حذف گردید ")
                If Not IsNothing(CalledForm_) Then
                    If TypeOf CalledForm_ Is SL_FrmNewInvoiceH Then
                        Dim parentFrm As SL_FrmNewInvoiceH
                        parentFrm = TryCast(CalledForm_, SL_FrmNewInvoiceH)
                        If parentFrm.Visible = True Then
                            parentFrm.SHOW_INFO_Summurize()
                        End If
                    End If
                End If
            End If
        Else
            Err_.MsgErr()
        End If

        ProgressBarItem1.Visible = False
    End Sub

End Class
