' Lets the user add and remove decrease rows for one purchase invoice header, identified by
' PR_InvoiceH_ID_, and keeps related data in step. On load it configures the decrease-type lookup,
' shows the invoice's item total, fills the grid and applies the form mode. A decrease is entered
' either as a percentage, from which the amount is computed against the item total, or as a direct
' amount. Validating_ checks the entry before INSERT_ writes it in one SQL transaction. INSERT_
' and DeleteRecord both rebuild the automatic accounting document in that same transaction when
' the application setting enables it, then refresh the grid and the calling form's summary.
Imports ERP_Common
Imports ERP_DatabaseLayer
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_WinFormApp.General
Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.Purchase
Imports ERP_DatabaseLayer.Accounting
Imports System.Data.SqlClient
Imports DevComponents.DotNetBar
Imports Janus.Windows.GridEX
Imports ERP_WinFormApp.ClsHelper

Public Class PR_FrmNewInvoiceDecrease
    ''' <summary>
    ''' Chooses the load-time setup. NewMode enables the percent/amount toggling, and ReadOnlyMode
    ''' locks every input. EditMode has no branch of its own in the shown code.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.NewMode
    ''' <summary>
    ''' Form that opened this one. When it is a visible PR_FrmNewInvoiceH, its summary is refreshed
    ''' after a save or a delete.
    ''' </summary>
    Public CalledForm_ As Form = Nothing

    ''' <summary>
    ''' RowID of the grid row that was current before the last refill, or -1. Fill_Grid uses it to
    ''' reselect the same record after rebinding.
    ''' </summary>
    Private current_RowID As Long = -1
    ''' <summary>
    ''' Header key that every query, insert, delete and accounting call is scoped to. The caller
    ''' must set it before the form loads, or all lookups run against -1.
    ''' </summary>
    Public PR_InvoiceH_ID_ As Long = -1
#Region " Click "

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveHeader.Click
        Call SaveData()
    End Sub
#End Region

#Region " Form "

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Call SaveSettings()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape and F2 go through PerformClick, so they follow exactly the same path as the Exit
        ' and Save buttons. F3 and Insert are caught but do nothing.
        Select Case e.KeyCode
            Case Keys.Escape
                Me.btnExit.PerformClick()
            Case Keys.F2
                Me.btnSaveHeader.PerformClick()
            Case Keys.F3
            Case Keys.Insert
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call FormLoadEvents()
    End Sub

#End Region

#Region " TextBox "

    ''' <summary>
    ''' Enter is swallowed and turned into a Tab, so the user moves to the next control instead of
    ''' hearing a beep or getting a newline.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowDesc.KeyDown, txtDecreasePercent.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

#End Region

#Region " Grid "

    Private Sub GridEX1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.CurrentCellChanged
    End Sub

    ''' <summary>
    ''' The RowCount guard keeps MoveFirst and MoveLast from running on an empty grid.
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


    ''' <summary>
    ''' Enter on an option jumps straight to the input that option enables: the percent box here,
    ''' and the amount control in optTot_KeyDown.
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
    ''' Both options share this handler, so a switch in either direction resets the inputs and swaps
    ''' which one is editable.
    ''' </summary>
    Private Sub optPercent_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optPercent.CheckedChanged, optTot.CheckedChanged
        Call Set_Percent_Or_Tot_Mode()
    End Sub

    ''' <summary>
    ''' Each edit of the percent recomputes the amount right away, so the amount control always
    ''' mirrors the percent while it is read-only.
    ''' </summary>
    Private Sub txtIncreasePercent_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDecreasePercent.TextChanged
        Call Calc_And_Show_Percent()
    End Sub


    '-------------------------------
    '------ Data Saving
    Private Sub SaveData()
        ' Nothing is written unless every check passes, including the permission and
        ' invoice-editability checks inside Validating_.
        If Not Validating_() Then Exit Sub
        Select Case FormMode_
            Case Enums.FrmNewEditModes.NewMode
                ' Only a successful insert refreshes the grid and clears the inputs, so on failure
                ' the user's entry stays in place for a retry.
                If INSERT_() Then
                    Call Fill_Grid()
                    Call CLEAR_DATA_()
                End If
            Case Enums.FrmNewEditModes.EditMode
        End Select

        ' This caller refresh runs whenever validation passed, whether the insert succeeded or
        ' not.
        If Not IsNothing(CalledForm_) Then
            If TypeOf (CalledForm_) Is PR_FrmNewInvoiceH Then
                Dim F As PR_FrmNewInvoiceH = CType(CalledForm_, PR_FrmNewInvoiceH)
                If F.Visible Then
                    F.SHOW_INFO_Summurize()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns False at the first failing check and focuses the offending control. The order is
    ''' text normalisation, permission, type, then the mode-specific value checks, and finally the
    ''' header's own editability check.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim obj As New PR_InvoiceH

        ' The description is passed through two library normalisers and written back to the box,
        ' so the saved text matches what is shown.
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text.Trim)

        Select Case FormMode_
            Case Enums.FrmNewEditModes.NewMode
                ' Passing True to the permission helpers appears to let them report the refusal
                ' themselves, because this method only returns False without a message.
                If Not General.GN_Validation.CanInsert(True) Then
                    Return False
                End If
            Case Enums.FrmNewEditModes.EditMode
                If Not General.GN_Validation.CanEdit(True) Then
                    Return False
                End If
        End Select

        ' A ReturnId of -1 means no decrease type has been picked in the lookup.
        If ucfPR_InvoiceDecreaseType.ReturnId = -1 Then
            WelmeviaLibrary.Msg.Err("نوع کسورات را تعیین نمایید", "خطا")
            ucfPR_InvoiceDecreaseType.Focus()
            Return False
        End If

        ' A percentage must be numeric and within the range above 0 up to 100. For example, "0"
        ' and "100.5" are rejected, while "0.5" and "100" pass.
        If optPercent.Checked Then
            If Not IsNumeric(txtDecreasePercent.Text) Then
                WelmeviaLibrary.Msg.Err("درصد صحیح نمی باشد", "خطا")
                txtDecreasePercent.Focus()
                Return False
            End If
            If CType(txtDecreasePercent.Text, Decimal) <= 0 Then
                WelmeviaLibrary.Msg.Err("درصد صحیح نمی باشد", "خطا")
                txtDecreasePercent.Focus()
                Return False
            End If
            If CType(txtDecreasePercent.Text, Decimal) > 100 Then
                WelmeviaLibrary.Msg.Err("درصد صحیح نمی باشد", "خطا")
                txtDecreasePercent.Focus()
                Return False
            End If

            ' Compares the stored item total with the one on screen. If the invoice lines changed
            ' after the form opened, the user can accept the new total, which is reformatted and
            ' used to recompute the amount, or decline and stop the save.
            If obj.Get_SumItemTot(PR_InvoiceH_ID_) <> WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtSumItemTot.Text, 0) Then
                If WelmeviaLibrary.Msg.Question("جمع مبالغ کالاهای فاکتور تغییر یافته است" & vbNewLine & "آیا مبلغ جدید نمایش داده شود", "هشدار") = MsgBoxResult.Yes Then
                    txtSumItemTot.Text = obj.Get_SumItemTot(PR_InvoiceH_ID_).ToString("#,##0")
                    Call Calc_And_Show_Percent()
                Else
                    txtSumItemTot.Focus()
                    Return False
                End If
            End If
        End If

        ' In amount mode only a positive amount is accepted. A zero or negative value is refused.
        If optTot.Checked Then
            If ucmDecreaseTot.Value <= 0 Then
                WelmeviaLibrary.Msg.Err("مبلغ صحیح نمی باشد", "خطا")
                ucmDecreaseTot.Focus()
                Return False
            End If
        End If

        ' The header's own editability check runs last, after all field checks have passed.
        If Not obj.CanEdit(PR_InvoiceH_ID_, True) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Inserts the decrease row and, when enabled, rebuilds the accounting document, all on one
    ''' connection and one transaction. Any failure leaves the error text in PublicVariables.Err_,
    ''' and it is shown once after the connection closes.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim _Is_ok As Boolean = False
        PublicVariables.Err_.ClearErr()
        ' The error holder is cleared first so that MsgErr reports only what happens in this call.
        Dim CN As New SqlClient.SqlConnection(PublicVariables.CnString)
        Try
            CN.Open()
            Dim TR As SqlTransaction
            TR = CN.BeginTransaction
            ' Type code written with the row: 1 when the percent option is checked, otherwise 2,
            ' which is also the value kept if neither option is checked.
            Dim _Type As Integer = 2

            '----------------------------------------------------------------
            Dim _GUID_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            Dim obj_InvoiceDecrease As New PR_InvoiceDecrease(TR, CN)
            Dim obj_InvoiceH As New PR_InvoiceH(TR, CN)

            '----------------------------------------------------------------
            If optPercent.Checked Then _Type = 1 Else If optTot.Checked Then _Type = 2

            ' The percent falls back to 0 when its text is not numeric. In amount mode that text
            ' was reset to "0" by Set_Percent_Or_Tot_Mode, so 0 is stored alongside the typed
            ' amount.
            If Not obj_InvoiceDecrease.Insert_(PR_InvoiceH_ID_, CLng(ucfPR_InvoiceDecreaseType.ReturnId), _Type, WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDecreasePercent.Text, 0), ucmDecreaseTot.Value, txtRowDesc.Text, _GUID_) Then GoTo Line_Err
            '----------------------------------------------------------------
            Dim obj_AppSetting As New ERP_DatabaseLayer.General.GN_AppSetting
            ' Reads the automatic-document setting at insert time, so a change to the setting
            ' applies from the next save onward.
            Dim _Is_AC_AutoDoc_PR As Boolean = obj_AppSetting.Get_IsAC_AutoDoc_PR()

            ' The accounting document is regenerated for the whole header using the invoice's
            ' date. Because it joins the same transaction, the new row and the document commit
            ' together.
            If _Is_AC_AutoDoc_PR Then
                Dim OBJ_ As New AC_AutoDoc(TR, CN)
                Dim _FDate As String = obj_InvoiceH.Get_FDate(PR_InvoiceH_ID_)
                If Not OBJ_.Create_AutoDoc(PR_InvoiceH_ID_, _FDate, Enums.AC_Fix_AutoDoc.PR_3, Enums.GN_Fix_Systems.PR) Then GoTo Line_Err
            End If
            '---------------------------------------------
            TR.Commit()
            _Is_ok = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
' Both the GoTo jumps on a failed step and the normal flow end here. _Is_ok is set only after the
' commit, so any earlier exit is reported as an error.
Line_Err:
        If CN.State = ConnectionState.Open Then CN.Close()
        If Not _Is_ok Then PublicVariables.Err_.MsgErr()
        Return _Is_ok
    End Function

    ''' <summary>
    ''' Loads the header row and shows its SumItemTot with thousands separators. This displayed
    ''' value is what the percent calculation and the change check in Validating_ rely on.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim _Is_ok As Boolean = False
        PublicVariables.Err_.ClearErr()
        Try
            Dim obj As New PR_InvoiceH
            Dim dt As New DataTable
            dt = obj.Select_By_RowID(PR_InvoiceH_ID_)
            '--------------------
            If dt.Rows.Count > 0 Then
                txtSumItemTot.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("SumItemTot"), -1).ToString("#,##0")

                '------------------------------------------------
            End If
            '---------------------
            _Is_ok = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        If Not _Is_ok Then PublicVariables.Err_.MsgErr()
    End Sub

    ''' <summary>
    ''' Public, so other code can refresh the list. It reloads every decrease row of the header and
    ''' then tries to return the cursor to the row that was current before.
    ''' </summary>
    Public Sub Fill_Grid()
        Dim DT As New DataTable
        ' The current row is captured before the DataSource is replaced, because rebinding resets
        ' the grid position.
        Set_current_RowID()
        Dim obj As New PR_InvoiceDecrease
        DT = obj.Select_All(PR_InvoiceH_ID_, "")
        Me.GridEX1.DataSource = DT
        ' Searches the RowID column for the saved id. When the row no longer exists, for example
        ' after it was deleted, no row matches.
        Me.GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    ''' <summary>
    ''' Records the RowID of the current grid row, and leaves -1 when there is no valid current row.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
    End Sub

    '--------------------------------------------------------------------------------------
    Private Sub FormLoadEvents()
        ' Limits the percent entry to five characters, which is enough for a value such as 99.99
        ' or 100.
        txtRowDesc.MaxLength = 500
        txtDecreasePercent.MaxLength = 5
        ' The lookup filter is set up before any data is shown, and SHOW_INFO_ runs before
        ' Fill_Grid and the mode setup, so the item total is in place before any percent is
        ' computed.
        Call Set_ucf_Properties_ucfPR_InvoiceDecreaseType()
        '--------
        Call SHOW_INFO_()
        Call Fill_Grid()
        '--------
        Select Case FormMode_
            ' In NewMode the initial option state is applied once, since CheckedChanged may not
            ' fire for the default selection.
            Case Enums.FrmNewEditModes.NewMode
                Call Set_Percent_Or_Tot_Mode()
            Case Enums.FrmNewEditModes.EditMode
            Case Enums.FrmNewEditModes.ReadOnlyMode
                ' ReadOnlyMode disables every input, the options, the lookup button, Save and
                ' Delete, and tints the text inputs with the Info colour so they read as locked.
                btnSaveHeader.Enabled = False
                txtRowDesc.ReadOnly = True
                txtRowDesc.TabStop = False
                txtRowDesc.BackColor = System.Drawing.SystemColors.Info

                txtDecreasePercent.ReadOnly = True
                txtDecreasePercent.TabStop = False
                txtDecreasePercent.BackColor = System.Drawing.SystemColors.Info

                ucmDecreaseTot.txtMoneyReadOnly = True
                ucmDecreaseTot.txtMoneyTabStop = False
                ucmDecreaseTot.txtMoneyBackColor = System.Drawing.SystemColors.Info

                ucmDecreaseTot.TabStop = False

                optPercent.Enabled = False
                optTot.Enabled = False

                ucfPR_InvoiceDecreaseType.ButtonEnabled = False

                Me.btnSaveHeader.Visible = False
                Me.btnSaveHeader.Enabled = False

                Me.btnDelete.Enabled = False
        End Select

        ' The size the form has at load time becomes its minimum size, so it can grow but not
        ' shrink below that.
        Me.MinimumSize = Me.Size
        Call SetUserAccess()
        Call LoadSettings()
    End Sub

    ''' <summary>
    ''' Restricts the decrease-type lookup to active types of the current company through a SQL
    ''' filter on the lookup's own connection.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfPR_InvoiceDecreaseType()
        With ucfPR_InvoiceDecreaseType
            .ConnectionString = PublicVariables.CnString
            '---------
            Dim WhereClause As String = ""

            ' The company RowID is a number converted to text, and that text becomes part of the
            ' filter string.
            WhereClause += "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine
            WhereClause += "AND (IsActive=1)" & vbNewLine
            '-------------------------
            .WhereClause = WhereClause
        End With
    End Sub

    ''' <summary>
    ''' Clears the entry fields after a successful insert and puts focus back on the type lookup,
    ''' ready for the next row. Setting ID to -1 makes the type check in Validating_ fail until a
    ''' new type is chosen.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtRowDesc.Text = ""
        txtDecreasePercent.Text = ""
        ucmDecreaseTot.Value = 0
        ucfPR_InvoiceDecreaseType.ID = -1
        ucfPR_InvoiceDecreaseType.Focus()
    End Sub

    ''' <summary>
    ''' In NewMode it zeroes both values and makes exactly one of the two inputs editable, matching
    ''' the checked option. Any exception is swallowed.
    ''' </summary>
    Private Sub Set_Percent_Or_Tot_Mode()
        Try

            If FormMode_ = Enums.FrmNewEditModes.NewMode Then
                ' Setting the text to "0" fires TextChanged, and Calc_And_Show_Percent then
                ' recomputes the amount as 0.
                txtDecreasePercent.Text = "0"
                ucmDecreaseTot.Value = 0
                If optPercent.Checked Then
                    ucmDecreaseTot.txtMoneyReadOnly = True
                    ucmDecreaseTot.txtMoneyBackColor = System.Drawing.SystemColors.Info
                    ucmDecreaseTot.txtMoneyTabStop = False
                    ucmDecreaseTot.TabStop = False

                    txtDecreasePercent.ReadOnly = False
                    txtDecreasePercent.BackColor = System.Drawing.SystemColors.Window
                    txtDecreasePercent.TabStop = True
                ElseIf optTot.Checked Then
                    ucmDecreaseTot.txtMoneyReadOnly = False
                    ucmDecreaseTot.txtMoneyBackColor = System.Drawing.SystemColors.Window
                    ucmDecreaseTot.txtMoneyTabStop = True
                    ucmDecreaseTot.TabStop = True

                    txtDecreasePercent.ReadOnly = True
                    txtDecreasePercent.BackColor = System.Drawing.SystemColors.Info
                    txtDecreasePercent.TabStop = False
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Derives the amount from the percent and the displayed item total, treating unparsable text
    ''' as 0. Errors are ignored, so a bad value simply leaves the amount unchanged.
    ''' </summary>
    Private Sub Calc_And_Show_Percent()
        Try
            Dim Decrease_Percent As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDecreasePercent.Text, 0)
            Dim SumItemTot As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtSumItemTot.Text, 0)
            ''------------------------------------------------
            Dim TOT_ As Decimal = 0
            ' For example, 12.5 percent of 2,000,000 gives 12.5 * 2,000,000 / 100 = 250,000.
            ' Multiplying before dividing keeps the Decimal result exact for such inputs.
            TOT_ = Decrease_Percent * SumItemTot / 100

            ucmDecreaseTot.Value = TOT_
        Catch ex As Exception
        End Try
    End Sub

    '--------------------------------------------------------------------------------------
#Region " Settings"
    ''' <summary>
    ''' Applies the shared grid style. A failure here is ignored so it cannot stop the form from
    ''' loading.
    ''' </summary>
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
#End Region

#Region " AccessPermissions"
    Private Sub SetUserAccess()
    End Sub
    '--------------------------------------------------------------------------------------


#End Region

    '--------------------------------------------------------------------------------------

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Call DeleteRecord()
    End Sub

    ''' <summary>
    ''' Deletes every selected grid row inside one transaction, then rebuilds the accounting
    ''' document like INSERT_. The grid is refreshed and the caller is updated only when the whole
    ''' batch commits.
    ''' </summary>
    Private Sub DeleteRecord()
        If Not General.GN_Validation.CanDelete(True) Then Exit Sub
        '----------
        Dim SelectedCount As Integer = Me.GridEX1.SelectedItems.Count
        ' With nothing selected, the method returns before asking for confirmation or opening a
        ' connection.
        If SelectedCount = 0 Then Exit Sub
        If WelmeviaLibrary.Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub
        '--------
        Dim _Is_ok As Boolean = False
        PublicVariables.Err_.ClearErr()
        Dim CN As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim DeletedCount As Integer = 0
        ' The progress bar counts one step per selected row and is hidden again at the end,
        ' whatever the outcome.
        With Me.ProgressBarItem1
            .Visible = True
            .Maximum = SelectedCount
            .Minimum = 0
            .Value = 0
        End With
        Try
            CN.Open()
            Dim TR As SqlTransaction
            TR = CN.BeginTransaction
            ' The header object shares the transaction so that the date read for the accounting
            ' document sees the same state as the deletes.
            Dim Obj As New PR_InvoiceDecrease(TR, CN)
            Dim OBJ_Pr_InvoiceH As New PR_InvoiceH(TR, CN)
            '----------
            For Each SelectedItem As GridEXSelectedItem In Me.GridEX1.SelectedItems
                ' A row whose RowID cannot be read becomes -1 and is passed to Delete_ like any
                ' other id.
                Dim _ID As Long = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(SelectedItem.GetRow.Cells("RowID").Value, -1))
                If Not Obj.Delete_(Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(_ID, -1))) Then
                    ' On the first failed delete, the grid moves to the offending row so the user
                    ' can see which record stopped the batch, and the commit is skipped.
                    Me.GridEX1.MoveTo(SelectedItem.GetRow)
                    GoTo Line_Err
                End If
                Me.ProgressBarItem1.Value += 1
                ' DoEvents lets the progress bar repaint during a long loop, because the deletes
                ' run on the UI thread.
                My.Application.DoEvents()
                DeletedCount += 1
            Next
            '---------------------------------------------
            Dim obj_AppSetting As New ERP_DatabaseLayer.General.GN_AppSetting
            Dim _Is_AC_AutoDoc_PR As Boolean = obj_AppSetting.Get_IsAC_AutoDoc_PR()

            ' The accounting document is regenerated once after all deletes, not once per row.
            If _Is_AC_AutoDoc_PR Then
                Dim OBJ_ As New AC_AutoDoc(TR, CN)
                Dim _FDate As String = OBJ_Pr_InvoiceH.Get_FDate(PR_InvoiceH_ID_)
                If Not OBJ_.Create_AutoDoc(PR_InvoiceH_ID_, _FDate, Enums.AC_Fix_AutoDoc.PR_3, Enums.GN_Fix_Systems.PR) Then GoTo Line_Err
            End If
            '-------------------------------------
            TR.Commit()
            _Is_ok = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        Finally
        End Try
' Reached by the normal flow and by either GoTo. The connection is closed before any message box
' is shown.
Line_Err:
        If CN.State = ConnectionState.Open Then CN.Close()
        ' Success alone is not enough for a refresh: DeletedCount must also be above zero, and the
        ' message reports that count, for example 3 rows deleted.
        If _Is_ok Then
            If DeletedCount > 0 Then
                Call Fill_Grid()
                WelmeviaLibrary.Msg.Info("تعداد " & DeletedCount.ToString & " رکورد حذف گردید ")
                '--------------------------------
                If Not IsNothing(CalledForm_) Then
                    If TypeOf (CalledForm_) Is PR_FrmNewInvoiceH Then
                        Dim F As PR_FrmNewInvoiceH = CType(CalledForm_, PR_FrmNewInvoiceH)
                        If F.Visible Then
                            F.SHOW_INFO_Summurize()
                        End If
                    End If
                End If
            End If
        Else
            PublicVariables.Err_.MsgErr()
        End If
        ' Hidden on both the success and the failure path, since every path reaches this line.
        Me.ProgressBarItem1.Visible = False
    End Sub
    '------------------------------------------

End Class
