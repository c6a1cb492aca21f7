' Adds and deletes extra charges on one purchase invoice header, keyed by PR_InvoiceH_ID_, and
' lists the existing charges in GridEX1. Each charge is either a percentage of the invoice's item
' total or a fixed amount. On load the form reads the header's item total into txtSumItemTot, and
' typing a percentage recalculates the amount from that total. A save or a delete runs in one SQL
' transaction. When the automatic-accounting setting is on, that transaction also regenerates the
' invoice's accounting document. Afterwards the grid is refilled and a visible calling
' PR_FrmNewInvoiceH refreshes its summary, so callers must set PR_InvoiceH_ID_, FormMode_ and
' CalledForm_ before the form loads.
Imports WelmeviaLibrary
Imports ERP_Common

Public Class PR_FrmNewInvoiceIncrease

    ''' <summary>
    ''' Selects what SaveData does and which layout FormLoadEvents applies, so it must be set before
    ''' the form is shown.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.NewRecord
    ''' <summary>
    ''' The form that opened this one; when it is a PR_FrmNewInvoiceH, it is told to refresh its
    ''' summary after a save or a delete.
    ''' </summary>
    Public CalledForm_ As Form = Nothing
    ''' <summary>
    ''' Holds the RowID of the grid row that was selected before a refill, so Fill_Grid can select
    ''' it again; it is -1 when no row was selected.
    ''' </summary>
    Dim current_RowID As Long = -1
    ''' <summary>
    ''' Header key that every query, insert and accounting document call here is scoped to; it stays
    ''' -1 until the caller sets it.
    ''' </summary>
    Public PR_InvoiceH_ID_ As Long = -1

#Region "Form Close Event"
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
    ''' F2 saves and Escape closes by clicking the matching buttons; F3 and Insert are caught but do
    ''' nothing.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()
            Case Keys.F2
                btnSaveHeader.PerformClick()
            Case Keys.F3
            Case Keys.Insert
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Enter moves focus to the next control as Tab would, and suppressing the key press keeps the
    ''' Enter out of the text box.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowDesc.KeyDown, txtIncreasePercent.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub
#End Region

#Region "GridEx Events"

    Private Sub GridEX1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.CurrentCellChanged

    End Sub

    ''' <summary>
    ''' Home and End jump to the first and last row; the RowCount check keeps the grid from moving
    ''' when it is empty.
    ''' </summary>
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
    End Sub

    Private Sub GridEX1_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick
    End Sub

#End Region

#Region "Increase Percent Or Tot Events"
    ''' <summary>
    ''' Enter on the option goes straight to its matching input rather than to the next tab stop.
    ''' </summary>
    Private Sub optPercent_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles optPercent.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                Me.txtIncreasePercent.Focus()
        End Select
    End Sub

    Private Sub optTot_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles optTot.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                ucmIncreaseTot.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Both radio buttons share this handler, so one switch fires it for the button turning off and
    ''' for the one turning on; reapplying the mode twice gives the same layout.
    ''' </summary>
    Private Sub optPercent_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optPercent.CheckedChanged, optTot.CheckedChanged
        Set_Percent_Or_Tot_Mode()
    End Sub

    ''' <summary>
    ''' Every edit to the percentage recalculates the amount, so ucmIncreaseTot always reflects the
    ''' typed percentage.
    ''' </summary>
    Private Sub txtIncreasePercent_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIncreasePercent.TextChanged
        Calc_And_Show_Percent()
    End Sub
#End Region

#Region "Save Data"
    ''' <summary>
    ''' Validates first, and in NewRecord mode a successful insert refills the grid and clears the
    ''' inputs for the next entry. The caller's summary is refreshed after any save attempt that
    ''' passed validation.
    ''' </summary>
    Private Sub SaveData()
        Dim flag_ As Boolean = False

        flag_ = Validating_()
        If flag_ = False Then Exit Sub

        Select Case FormMode_
            Case Enums.FrmNewEditModes.NewRecord
                flag_ = INSERT_()
                If flag_ = True Then
                    Fill_Grid()
                    CLEAR_DATA_()
                End If
            Case Enums.FrmNewEditModes.EditRecord

        End Select

        If (Not IsNothing(CalledForm_)) AndAlso TypeOf CalledForm_ Is PR_FrmNewInvoiceH Then
            Dim frm As PR_FrmNewInvoiceH = DirectCast(CalledForm_, PR_FrmNewInvoiceH)
            If frm.Visible = True Then
                frm.SHOW_INFO_Summurize()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks the permission for the current mode, that a charge type is chosen, that the
    ''' percentage is in (0, 100] or the amount is above 0, and that the header is still editable.
    ''' In percent mode it also compares the stored item total with the one on screen.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim PR_InvoicetH As New ERP_DatabaseLayer.Purchase.PR_InvoiceH
        ' Collapses repeated blanks and then applies GetFarsi, so the description is normalised
        ' before it is stored.
        txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text.Trim)

        Select Case FormMode_
            Case Enums.FrmNewEditModes.NewRecord
                If General.GN_Validation.CanInsert(True) = False Then Return False
            Case Enums.FrmNewEditModes.EditRecord
                If General.GN_Validation.CanEdit(True) = False Then Return False
        End Select

        ' A ReturnId of -1 means no charge type has been picked.
        If ucfPR_InvoiceIncreaseType.ReturnId = -1 Then
            Msg.Err("نوع اضافات را تعیین نمایید", "خطا")
            ucfPR_InvoiceIncreaseType.Focus()
            Return False
        End If


        If optPercent.Checked = True Then
            If IsNumeric(txtIncreasePercent.Text) = False Then
                Msg.Err("درصد صحیح نمی باشد", "خطا")
                txtIncreasePercent.Focus()
                Return False
            End If
            ' Each failed check shows the same error and focuses the box: 0 is rejected, 100 is
            ' accepted and 100.5 is rejected.
            If CDec(txtIncreasePercent.Text) <= 0 Then
                Msg.Err("درصد صحیح نمی باشد", "خطا")
                txtIncreasePercent.Focus()
                Return False
            End If
            If CDec(txtIncreasePercent.Text) > 100 Then
                Msg.Err("درصد صحیح نمی باشد", "خطا")
                txtIncreasePercent.Focus()
                Return False
            End If
            ' If the screen shows 1,000,000 but the invoice items now total 1,200,000, answering
            ' yes shows 1,200,000 and recalculates the amount (5% gives 60,000); answering no
            ' cancels the save.
            If PR_InvoicetH.Get_SumItemTot(PR_InvoiceH_ID_) <> WelmeviaValidation.Validating.GetNumericValue(txtSumItemTot.Text, 0) Then
                If Msg.Question("جمع مبالغ کالاهای فاکتور تغییر یافته است" & vbCrLf & "آیا مبلغ جدید نمایش داده شود", "هشدار") = MsgBoxResult.Yes Then
                    txtSumItemTot.Text = PR_InvoicetH.Get_SumItemTot(PR_InvoiceH_ID_).ToString("#,##0")
                    Calc_And_Show_Percent()
                Else
                    txtSumItemTot.Focus()
                    Return False
                End If
            End If
        End If

        If optTot.Checked = True Then
            If ucmIncreaseTot.Value <= 0 Then
                Msg.Err("مبلغ صحیح نمی باشد", "خطا")
                ucmIncreaseTot.Focus()
                Return False
            End If
        End If


        ' The last check is the header's own CanEdit for this invoice, and its result becomes the
        ' result of validation.
        If PR_InvoicetH.CanEdit(PR_InvoiceH_ID_, True) = False Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Opens its own connection so that the charge insert and the optional accounting document
    ''' commit together or not at all. FixRefNo is a fresh unique identifier for each insert.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim flag_ As Boolean = False
        Dim sql_c As System.Data.SqlClient.SqlConnection
        Dim sql_Tr As System.Data.SqlClient.SqlTransaction
        Dim FixRefNo As String
        Dim UsePlanCostCenter_ As Boolean
        PublicVariables.Err_.ClearErr()

        sql_c = New SqlClient.SqlConnection(PublicVariables.CnString)
        Try
            sql_c.Open()
            sql_Tr = sql_c.BeginTransaction

            FixRefNo = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            Dim PR_InvoiceIncrease As New ERP_DatabaseLayer.Purchase.PR_InvoiceIncrease(sql_Tr, sql_c)
            Dim PR_InvoiceH As New ERP_DatabaseLayer.Purchase.PR_InvoiceH(sql_Tr, sql_c)
            ' 1 marks a percentage charge and 2 a fixed amount; both the percentage text and the
            ' amount are stored, so a percentage row also records the amount computed by
            ' Calc_And_Show_Percent.
            Dim IncreasePercentOrTot As Integer = 2
            If optPercent.Checked = True Then
                IncreasePercentOrTot = 1
            ElseIf optTot.Checked = True Then
                IncreasePercentOrTot = 2
            End If
            ' In fixed-amount mode the percentage box holds "0", set by Set_Percent_Or_Tot_Mode or
            ' CLEAR_DATA_, so CDec still succeeds.
            flag_ = PR_InvoiceIncrease.Insert_(PR_InvoiceH_ID_, CLng(ucfPR_InvoiceIncreaseType.ReturnId), IncreasePercentOrTot, CDec(txtIncreasePercent.Text), ucmIncreaseTot.Value, txtRowDesc.Text, FixRefNo)
            ' A failed insert jumps past Commit, so nothing is committed, and flag_ stays False so
            ' the error is shown.
            If flag_ = False Then GoTo Err_Handler
            Dim GeneralSetting As New ERP_DatabaseLayer.General.GN_AppSetting()
            ' The setting is read through a GN_AppSetting that is not bound to this transaction.
            UsePlanCostCenter_ = GeneralSetting.Get_IsAC_AutoDoc_PR()

            If UsePlanCostCenter_ = True Then
                Dim AccountingAutoDoc As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(sql_Tr, sql_c)
                Dim FDate As String
                FDate = PR_InvoiceH.Get_FDate(PR_InvoiceH_ID_)
                ' Rebuilds the invoice's Purchase_And_Increase accounting document, dated with the
                ' header's FDate, inside the same transaction as the new charge.
                flag_ = AccountingAutoDoc.Create_AutoDoc(PR_InvoiceH_ID_, FDate, Enums.AC_Fix_AutoDoc.Purchase_And_Increase, Enums.GN_Fix_Systems.PR)
                If flag_ = False Then GoTo Err_Handler
            End If

            sql_Tr.Commit()
            ' flag_ becomes True only after a commit. The Catch sets it to False, so any
            ' exception ends in the error message below.
            flag_ = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
            flag_ = False
        End Try
Err_Handler:
        ' Both the normal path and the GoTo jumps arrive here, so the connection is closed in
        ' every case.
        If sql_c.State = ConnectionState.Open Then sql_c.Close()
        If flag_ = False Then PublicVariables.Err_.MsgErr()
        Return flag_
    End Function

    ''' <summary>
    ''' Shows the header's SumItemTot with thousands separators, or -1 when the value is not
    ''' numeric; if no header row is found the box is left as it was. Errors are reported through
    ''' MsgErr.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim flag_ As Boolean = False

        PublicVariables.Err_.ClearErr()
        Try
            Dim PR_Invoicet_DL As New ERP_DatabaseLayer.Purchase.PR_InvoiceH
            Dim dt_ As New System.Data.DataTable
            dt_ = PR_Invoicet_DL.Select_By_RowID(PR_InvoiceH_ID_)
            If dt_.Rows.Count > 0 Then
                txtSumItemTot.Text = WelmeviaValidation.Validating.GetNumericValue(dt_.Rows(0).Item("SumItemTot"), -1).ToString("#,##0")
            End If
            flag_ = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        If flag_ = False Then PublicVariables.Err_.MsgErr()
    End Sub

    ''' <summary>
    ''' Records the selected RowID before rebinding, reloads this header's charges, then searches
    ''' the RowID column for that ID so the same row is selected again.
    ''' </summary>
    Public Sub Fill_Grid()
        Dim dt_ As New System.Data.DataTable

        Set_current_RowID()
        Dim PR_InvoiceIncrease_DL As New ERP_DatabaseLayer.Purchase.PR_InvoiceIncrease
        dt_ = PR_InvoiceIncrease_DL.Select_All(PR_InvoiceH_ID_, "")
        GridEX1.DataSource = dt_
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    ''' <summary>
    ''' Resets to -1 first, so any early exit means no row was selected.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub

#End Region

#Region "FormLoadEvents"
    ''' <summary>
    ''' The type lookup is configured before any data loads, and SHOW_INFO_ runs before Fill_Grid so
    ''' the item total is in place. The mode layout follows, then the size is fixed as the minimum,
    ''' and grid styling comes last.
    ''' </summary>
    Private Sub FormLoadEvents()
        txtRowDesc.MaxLength = 500
        ' Five characters allow values such as "99.99" or "100".
        txtIncreasePercent.MaxLength = 5
        Set_ucf_Properties_ucfPR_InvoiceIncreaseType()

        SHOW_INFO_()
        Fill_Grid()
        Select Case FormMode_
            Case Enums.FrmNewEditModes.NewRecord
                Set_Percent_Or_Tot_Mode()
            Case Enums.FrmNewEditModes.EditRecord
            ' ViewRecord makes every input read-only, disables and hides Save and disables Delete;
            ' EditRecord keeps the designed layout.
            Case Enums.FrmNewEditModes.ViewRecord

                btnSaveHeader.Enabled = False
                txtRowDesc.ReadOnly = True
                txtRowDesc.TabStop = False
                txtRowDesc.BackColor = SystemColors.Info

                txtIncreasePercent.ReadOnly = True
                txtIncreasePercent.TabStop = False
                txtIncreasePercent.BackColor = SystemColors.Info

                ucmIncreaseTot.txtMoneyReadOnly = True
                ucmIncreaseTot.txtMoneyTabStop = False
                ucmIncreaseTot.txtMoneyBackColor = SystemColors.Info
                ucmIncreaseTot.TabStop = False

                optPercent.Enabled = False
                optTot.Enabled = False

                ucfPR_InvoiceIncreaseType.ButtonEnabled = False


                btnSaveHeader.Visible = False
                btnSaveHeader.Enabled = False

                btnDelete.Enabled = False
        End Select

        ' The form cannot shrink below the size it opened with.
        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()
    End Sub

    ''' <summary>
    ''' Limits the lookup to active charge types of the current company, whose RowID is concatenated
    ''' into the filter text.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfPR_InvoiceIncreaseType()
        Dim TmpWhere As String
        With Me.ucfPR_InvoiceIncreaseType
            .ConnectionString = PublicVariables.CnString

            'WhereClause
            TmpWhere = ""
            TmpWhere += "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " + vbCrLf
            TmpWhere += "AND (IsActive=1)" + vbCrLf
            .WhereClause = TmpWhere
        End With
    End Sub
#End Region

#Region "Private Sectáá"
    ''' <summary>
    ''' Resets the inputs for the next entry. Setting the percentage to "0" fires TextChanged, which
    ''' already recalculates the amount to 0, and focus returns to the type lookup.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtRowDesc.Text = ""
        txtIncreasePercent.Text = "0"
        ucmIncreaseTot.Value = 0
        ucfPR_InvoiceIncreaseType.ID = -1
        ucfPR_InvoiceIncreaseType.Focus()
    End Sub

    ''' <summary>
    ''' Applies only in NewRecord mode. Both values are zeroed, then only the input for the chosen
    ''' mode is editable and the other takes the Info colour; in percent mode the amount is
    ''' read-only because it is computed. Exceptions are ignored.
    ''' </summary>
    Private Sub Set_Percent_Or_Tot_Mode()
        Try
            If FormMode_ = Enums.FrmNewEditModes.NewRecord Then
                ' This assignment fires TextChanged, so the amount is recalculated from 0 before
                ' it is also set to 0 explicitly.
                txtIncreasePercent.Text = "0"
                ucmIncreaseTot.Value = 0
                If optPercent.Checked = True Then
                    ucmIncreaseTot.txtMoneyReadOnly = True
                    ucmIncreaseTot.txtMoneyBackColor = SystemColors.Info
                    ucmIncreaseTot.txtMoneyTabStop = False
                    ucmIncreaseTot.TabStop = False

                    txtIncreasePercent.ReadOnly = False
                    txtIncreasePercent.BackColor = SystemColors.Window
                    txtIncreasePercent.TabStop = True

                ElseIf optTot.Checked = True Then
                    ucmIncreaseTot.txtMoneyReadOnly = False
                    ucmIncreaseTot.txtMoneyBackColor = SystemColors.Window
                    ucmIncreaseTot.txtMoneyTabStop = True
                    ucmIncreaseTot.TabStop = True

                    txtIncreasePercent.ReadOnly = True
                    txtIncreasePercent.BackColor = SystemColors.Info
                    txtIncreasePercent.TabStop = False
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Text that is not numeric counts as 0. For example, 2.5 percent of a 4,000,000 item total
    ''' gives (2.5 × 4,000,000) / 100 = 100,000.
    ''' </summary>
    Private Sub Calc_And_Show_Percent()
        Try
            Dim PercentValue As Decimal = WelmeviaValidation.Validating.GetNumericValue(txtIncreasePercent.Text, 0)
            Dim SumItemTot As Decimal = WelmeviaValidation.Validating.GetNumericValue(txtSumItemTot.Text, 0)
            Dim c_ As Decimal = 0
            c_ = (PercentValue * SumItemTot) / 100
            ucmIncreaseTot.Value = c_
        Catch ex As Exception

        End Try
    End Sub

    Private Sub LoadSettings()
        Try
            Call ClsGeneral.SetDatagridviewStyle(GridEX1)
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

#Region "Delete Record"
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        DeleteRecord()

    End Sub

    ''' <summary>
    ''' Checks the delete permission, that rows are selected and that the user confirms. It then
    ''' deletes every selected row in one transaction, updating the progress bar, and rebuilds the
    ''' accounting document once for the whole batch.
    ''' </summary>
    Private Sub DeleteRecord()
        Dim SelectedCount As Integer
        Dim sql_c As System.Data.SqlClient.SqlConnection
        Dim sql_Tr As System.Data.SqlClient.SqlTransaction
        Dim flag_ As Boolean = False
        Dim cnt As Integer
        Dim item As Janus.Windows.GridEX.GridEXSelectedItem
        Dim RowID_ As Long
        Dim UsePlanCostCenter_ As Boolean

        If General.GN_Validation.CanDelete(True) = False Then Exit Sub
        SelectedCount = GridEX1.SelectedItems.Count
        If SelectedCount = 0 Then Exit Sub
        If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub

        flag_ = False
        PublicVariables.Err_.ClearErr()

        sql_c = New SqlClient.SqlConnection(PublicVariables.CnString)
        cnt = 0

        With ProgressBarItem1
            .Visible = True
            .Maximum = SelectedCount
            .Minimum = 0
            .Value = 0
        End With

        Try
            sql_c.Open()
            sql_Tr = sql_c.BeginTransaction
            Dim PR_InvoiceIncrease As New ERP_DatabaseLayer.Purchase.PR_InvoiceIncrease(sql_Tr, sql_c)
            Dim PR_InvoiceH As New ERP_DatabaseLayer.Purchase.PR_InvoiceH(sql_Tr, sql_c)
            For Each item In GridEX1.SelectedItems
                ' Reads each selected row's RowID, using -1 when the value is not numeric.
                RowID_ = WelmeviaValidation.Validating.GetNumericValue(item.GetRow.Cells("RowID").Value, -1)

                flag_ = PR_InvoiceIncrease.Delete_(WelmeviaValidation.Validating.GetNumericValue(RowID_, -1))
                If flag_ = False Then
                    ' The row whose delete failed becomes the current row, and the jump skips
                    ' Commit, so none of the deletes in the batch are kept.
                    GridEX1.MoveTo(item.GetRow)
                    GoTo Err_Handler
                End If
                ProgressBarItem1.Value += 1
                ' DoEvents lets the progress bar repaint during the loop.
                My.Application.DoEvents()
                ' cnt counts the successful deletes; the refresh and the count message happen only
                ' when it is above 0.
                cnt = cnt + 1
            Next

            Dim GeneralSetting As New ERP_DatabaseLayer.General.GN_AppSetting()
            UsePlanCostCenter_ = GeneralSetting.Get_IsAC_AutoDoc_PR()

            If UsePlanCostCenter_ = True Then
                Dim AccountingAutoDoc As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(sql_Tr, sql_c)

                Dim FDate As String
                FDate = PR_InvoiceH.Get_FDate(PR_InvoiceH_ID_)
                flag_ = AccountingAutoDoc.Create_AutoDoc(PR_InvoiceH_ID_, FDate, Enums.AC_Fix_AutoDoc.Purchase_And_Increase, Enums.GN_Fix_Systems.PR)
                If flag_ = False Then GoTo Err_Handler
            End If

            sql_Tr.Commit()
            flag_ = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
            flag_ = False
        End Try
Err_Handler:
        If sql_c.State = ConnectionState.Open Then sql_c.Close()
        ' On success the grid is refilled, the count is reported and the caller's summary is
        ' refreshed; on failure the error is shown. The progress bar is hidden in both cases.
        If flag_ = True Then
            If cnt > 0 Then
                Fill_Grid()
                Msg.Info("تعداد " & cnt.ToString & " رکورد حذف گردید ")
                If (Not IsNothing(CalledForm_)) AndAlso TypeOf CalledForm_ Is PR_FrmNewInvoiceH Then
                    Dim frm As PR_FrmNewInvoiceH = DirectCast(CalledForm_, PR_FrmNewInvoiceH)
                    If frm.Visible = True Then
                        frm.SHOW_INFO_Summurize()
                    End If
                End If

            End If
        Else
            PublicVariables.Err_.MsgErr()
        End If
        ProgressBarItem1.Visible = False
    End Sub

#End Region

#End Region

End Class
