''' <summary>
''' Lists and edits the deductions attached to one purchase invoice return, named by
''' PR_InvoiceReturnH_ID_. A deduction is entered either as a percentage of the return's item total
''' or as a fixed amount. Validating_ must succeed before INSERT_ runs. INSERT_ and DeleteRecord
''' each do their row changes in one SQL transaction, and when the application setting asks for it
''' they rebuild the return's automatic accounting document inside that same transaction. After a
''' successful insert or delete the grid is reloaded and a visible calling header form is asked to
''' refresh its summary. Load order matters: the type lookup is configured, the header total is
''' shown, the grid is filled, and only then are the mode locks applied.
''' </summary>
Public Class PR_FrmNewInvoiceReturnDecrease
    ''' <summary>
    ''' Chosen by the opener before the form loads. Insert_Mode enables the percent/amount
    ''' switching, and Readonly_Mode locks every input in FormLoadEvents.
    ''' </summary>
    Public FormMode_ As ERP_Common.Enums.FrmNewEditModes = ERP_Common.Enums.FrmNewEditModes.Insert_Mode
    ''' <summary>
    ''' Optional opener. When it is a PR_FrmNewInvoiceReturnH that is still visible, it is told to
    ''' refresh its summary after each save or delete.
    ''' </summary>
    Public CalledForm_ As Form = Nothing
    ''' <summary>
    ''' RowID of the grid row that was current before the last reload, so Fill_Grid can reselect it.
    ''' It is -1 when there was none.
    ''' </summary>
    Private current_RowID As Long = -1

    ''' <summary>
    ''' Header ID that scopes every read and write on this form. It must be set before Load, because
    ''' SHOW_INFO_ and Fill_Grid use it at once.
    ''' </summary>
    Public PR_InvoiceReturnH_ID_ As Long = -1


    Private Sub btnExit_Click(sender As System.Object, e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveHeader_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveHeader.Click
        SaveData()
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub


    ''' <summary>
    ''' Escape and F2 go through the buttons' PerformClick, so the same handlers and enabled checks
    ''' apply as for a mouse click. F3 and Insert are caught but do nothing.
    ''' </summary>
    Private Sub ThisForm_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        '****************************************
        '     Standard code for form keydown
        '****************************************
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()
            Case Keys.F2
                btnSaveHeader.PerformClick()
            Case Keys.F3

            Case Keys.Insert

        End Select
    End Sub

    Private Sub ThisForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Enter is swallowed and turned into a Tab, so data entry moves to the next control without a
    ''' beep or a new line.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtRowDesc.KeyDown, txtDecreasePercent.KeyDown
        '****************************************
        '     Standard code for Enter KeyDown
        '****************************************

        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

    Private Sub GridEX1_CurrentCellChanged(sender As Object, e As System.EventArgs) Handles GridEX1.CurrentCellChanged

    End Sub

    ''' <summary>
    ''' Home and End jump to the first or last grid row. The RowCount guard stops a move on an empty
    ''' grid.
    ''' </summary>
    Private Sub GridEX1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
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

    Private Sub GridEX1_RowDoubleClick(sender As Object, e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick

    End Sub

    Private Sub GridEX1_ColumnButtonClick(sender As System.Object, e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick

    End Sub


    ''' <summary>
    ''' Enter on the percent option jumps straight to the percent box, skipping the controls in
    ''' between.
    ''' </summary>
    Private Sub optPercent_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles optPercent.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True

                txtDecreasePercent.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Enter on the amount option jumps straight to the amount control.
    ''' </summary>
    Private Sub optTot_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles optTot.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True

                ucmDecreaseTot.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Handles both options. Toggling one option raises CheckedChanged on both, so the reset in
    ''' Set_Percent_Or_Tot_Mode runs twice, which does no harm.
    ''' </summary>
    Private Sub optPercent_CheckedChanged(sender As Object, e As System.EventArgs) Handles optTot.CheckedChanged, optPercent.CheckedChanged
        Set_Percent_Or_Tot_Mode()
    End Sub

    ''' <summary>
    ''' Each edit of the percent recomputes the amount, so the read-only amount control always shows
    ''' the derived value while in percent mode.
    ''' </summary>
    Private Sub txtIncreasePercent_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtDecreasePercent.TextChanged
        Calc_And_Show_Percent()
    End Sub

    ''' <summary>
    ''' Only Insert_Mode writes anything. After a successful insert the grid is reloaded before the
    ''' inputs are cleared, so the new row shows up. The caller refresh at the end runs whatever the
    ''' insert's result was.
    ''' </summary>
    Private Sub SaveData()

        If Validating_() = False Then Exit Sub

        Select Case FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.Insert_Mode
                If INSERT_() = True Then
                    Fill_Grid()
                    CLEAR_DATA_()
                End If

            Case ERP_Common.Enums.FrmNewEditModes.Edit_Mode
        End Select

        If IsNothing(CalledForm_) = False Then
            If TypeOf (CalledForm_) Is PR_FrmNewInvoiceReturnH Then
                Dim CalledForm_Ex As PR_FrmNewInvoiceReturnH = CType(CalledForm_, PR_FrmNewInvoiceReturnH)
                If CalledForm_Ex.Visible = True Then
                    CalledForm_Ex.SHOW_INFO_Summurize()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Cleans the description first, then checks the permission for the mode, the deduction type,
    ''' and the value for the active option, in that order. It returns False at the first failure
    ''' after focusing the offending control.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim PR_InvoiceReturnH_ As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnH


        ' Extra blanks are removed and the text is normalised before any check, so the description
        ' that is saved is the cleaned text.
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text.Trim)

        Select Case FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.Insert_Mode
                If General.GN_Validation.CanInsert(True) = False Then Return False
            Case ERP_Common.Enums.FrmNewEditModes.Edit_Mode
                If General.GN_Validation.CanEdit(True) = False Then Return False
        End Select

        ' -1 is the lookup's value for nothing chosen.
        If ucfPR_InvoiceDecreaseType.ReturnId = -1 Then
            WelmeviaLibrary.Msg.Err("نوع کسورات را تعیین نمایید", "خطا")
            ucfPR_InvoiceDecreaseType.Focus()
            Return False
        End If

        ' In percent mode the value must be numeric and in the range greater than 0 up to 100. For
        ' example "0" and "100.5" fail and "100" passes.
        If optPercent.Checked = True Then
            If IsNumeric(txtDecreasePercent.Text) = False Then
                WelmeviaLibrary.Msg.Err("درصد صحیح نمی باشد", "خطا")
                txtDecreasePercent.Focus()
                Return False
            End If

            If CDec(txtDecreasePercent.Text) <= 0 Then
                WelmeviaLibrary.Msg.Err("درصد صحیح نمی باشد", "خطا")
                txtDecreasePercent.Focus()
                Return False
            End If

            If CDec(txtDecreasePercent.Text) > 100 Then
                WelmeviaLibrary.Msg.Err("درصد صحیح نمی باشد", "خطا")
                txtDecreasePercent.Focus()
                Return False
            End If


            ' The stored item total may have changed since the form loaded. If the user accepts
            ' the new total, the box is refreshed and the amount is recomputed before validation
            ' goes on. Refusing cancels the save.
            If PR_InvoiceReturnH_.Get_SumItemTot(PR_InvoiceReturnH_ID_) <> WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtSumItemTot.Text, 0) Then
                If WelmeviaLibrary.Msg.Question("جمع مبالغ کالاهای فاکتور تغییر یافته است" & ControlChars.NewLine & _
                                            "آیا مبلغ جدید نمایش داده شود", "هشدار") = MsgBoxResult.Yes Then
                    txtSumItemTot.Text = PR_InvoiceReturnH_.Get_SumItemTot(PR_InvoiceReturnH_ID_).ToString("#,##0")
                    Calc_And_Show_Percent()
                Else
                    txtSumItemTot.Focus()
                    Return False
                End If
            End If
        End If

        ' In amount mode only the amount is checked. It must be strictly positive.
        If optTot.Checked = True Then
            If ucmDecreaseTot.Value <= 0 Then
                WelmeviaLibrary.Msg.Err("مبلغ صحیح نمی باشد", "خطا")
                ucmDecreaseTot.Focus()
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns True only after Commit. Every failure returns False, and a GoTo to LabelExit skips
    ''' Commit, so the transaction is never committed.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim Res_ As Boolean = False

        ERP_Common.PublicVariables.Err_.ClearErr()
        Dim Cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Try
            Cn.Open()
            ' Both data-layer objects share this transaction and connection, so the deduction row
            ' and the automatic document are committed together or not at all.
            Dim Tr As SqlClient.SqlTransaction = Cn.BeginTransaction
            Dim RowIdentifier_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            Dim PR_InvoiceReturnDecrease_ As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnDecrease(Tr, Cn)
            Dim PR_InvoiceReturnH_ As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnH(Tr, Cn)

            ' Saved as 1 for percent and 2 for a fixed amount. It stays 2 if neither option is
            ' checked.
            Dim DecreaseType_ As Integer = 2
            If optPercent.Checked = True Then
                DecreaseType_ = 1
            ElseIf optTot.Checked = True Then
                DecreaseType_ = 2
            End If


            ' Both the percent and the amount are passed whichever mode is active. A blank or
            ' non-numeric percent is sent as 0.
            If PR_InvoiceReturnDecrease_.Insert_(PR_InvoiceReturnH_ID_, ucfPR_InvoiceDecreaseType.ReturnId, DecreaseType_, _
                                                WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDecreasePercent.Text, 0), ucmDecreaseTot.Value, _
                                                txtRowDesc.Text, RowIdentifier_) = False Then
                GoTo LabelExit
            End If

            '******************************************************************
            '     بررسی در تنظیمات بودن ایجاد سند خودکار
            '******************************************************************

            Dim GN_AppSetting_ As New ERP_DatabaseLayer.General.GN_AppSetting
            ' The setting is read through its own object, outside the transaction. When it is on,
            ' the automatic document for the whole return is rebuilt using the header's date, so
            ' it reflects every deduction, including the one just inserted.
            Dim IsAC_AutoDoc_PR_ As Boolean = GN_AppSetting_.Get_IsAC_AutoDoc_PR


            If IsAC_AutoDoc_PR_ = True Then
                Dim AC_AutoDoc_ As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(Tr, Cn)
                '******************************************************************
                '     Update داکیومنت های مربوطه در پایگاه داده
                '******************************************************************

                Dim Doc_Date As String = PR_InvoiceReturnH_.Get_FDate(PR_InvoiceReturnH_ID_)
                If AC_AutoDoc_.Create_AutoDoc(PR_InvoiceReturnH_ID_, Doc_Date, ERP_Common.Enums.AC_Fix_AutoDoc.Purchase_BuyReturn, ERP_Common.Enums.GN_Fix_Systems.Purchase) = False Then
                    GoTo LabelExit
                End If

            End If
            Tr.Commit()

            Res_ = True

        Catch ex As Exception
            ' The connection is closed here without Commit, so the insert is not kept. The
            ' exception text is shown directly instead of the stored error.
            If Cn.State = ConnectionState.Open Then Cn.Close()
            WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
            Return Res_
        End Try
' Both failure paths arrive here with Res_ still False, so the stored error is
' shown once.
LabelExit:
        If Cn.State = ConnectionState.Open Then Cn.Close()
        If Res_ = False Then ERP_Common.PublicVariables.Err_.MsgErr()

        Return Res_
    End Function

    ''' <summary>
    ''' Shows the header's item total with thousand separators. A missing value shows as -1, and
    ''' when no header row is found the box is left unchanged.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim Result As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()
        Try
            Dim PR_InvoiceReturnH_ As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnH
            Dim DT_Header As New DataTable

            DT_Header = PR_InvoiceReturnH_.Select_By_RowID(PR_InvoiceReturnH_ID_)
            If DT_Header.Rows.Count > 0 Then
                txtSumItemTot.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT_Header.Rows(0).Item("SumItemTot"), -1).ToString("#,##0")
            End If

            Result = True
        Catch ex As Exception
            WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
            Exit Sub
        End Try

        If Result = False Then ERP_Common.PublicVariables.Err_.MsgErr()
    End Sub

    ''' <summary>
    ''' Remembers the current row, rebinds the grid to all deductions of the header, then searches
    ''' for the remembered RowID so the user's position survives the reload.
    ''' </summary>
    Public Sub Fill_Grid()
        Dim DT_ As New DataTable

        Set_current_RowID()

        Dim PR_InvoiceReturnDecrease As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnDecrease
        DT_ = PR_InvoiceReturnDecrease.Select_All(PR_InvoiceReturnH_ID_, "")
        GridEX1.DataSource = DT_

        ' Searches the RowID column for current_RowID, starting at the first row. When
        ' current_RowID is -1 it looks for a row whose ID is -1.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    ''' <summary>
    ''' Resets to -1 first, so every early exit leaves "no row" rather than a stale ID from the last
    ''' reload.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' A non-numeric RowID cell becomes -1.
        current_RowID = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
    End Sub

    ''' <summary>
    ''' The lookup is configured before anything is shown, and the header total is loaded before the
    ''' grid. The later mode switch then locks or unlocks the inputs.
    ''' </summary>
    Private Sub FormLoadEvents()
        txtRowDesc.MaxLength = 500
        ' Five characters allow values such as "100" or "12.75".
        txtDecreasePercent.MaxLength = 5


        Set_ucf_Properties_ucfPR_InvoiceDecreaseType()
        SHOW_INFO_()

        Fill_Grid()


        Select Case FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.Insert_Mode
                Set_Percent_Or_Tot_Mode()
            Case ERP_Common.Enums.FrmNewEditModes.Edit_Mode
            ' Edit_Mode changes nothing here. Readonly_Mode disables the buttons and options and
            ' shows every text input read-only in the Info colour, out of the tab order.
            Case ERP_Common.Enums.FrmNewEditModes.Readonly_Mode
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

                btnSaveHeader.Visible = False
                btnSaveHeader.Enabled = False
                btnDelete.Enabled = False
        End Select

        ' Uses the size at load as the floor, so the user can enlarge the form but not shrink it
        ' below its designed layout.
        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()

    End Sub

    ''' <summary>
    ''' Limits the deduction-type lookup to the current company's active rows.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfPR_InvoiceDecreaseType()
        With ucfPR_InvoiceDecreaseType
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim WhereClause_ As String = ""
            ' The company RowID is appended to the clause as text, and the two conditions are
            ' joined with AND.
            WhereClause_ &= "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & ControlChars.NewLine
            WhereClause_ &= "AND (IsActive=1)" & ControlChars.NewLine
            .WhereClause = WhereClause_
        End With
    End Sub

    ''' <summary>
    ''' Empties the inputs after a successful insert and puts focus back on the type lookup, ready
    ''' for the next deduction.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtRowDesc.Text = ""
        txtDecreasePercent.Text = ""
        ucmDecreaseTot.Value = 0
        ucfPR_InvoiceDecreaseType.ID = -1

        ucfPR_InvoiceDecreaseType.Focus()
    End Sub

    ''' <summary>
    ''' Acts only in Insert_Mode. Both values are zeroed, then the input for the checked option
    ''' becomes editable and in the tab order, while the other becomes read-only in the Info colour.
    ''' </summary>
    Private Sub Set_Percent_Or_Tot_Mode()
        Try
            If FormMode_ = ERP_Common.Enums.FrmNewEditModes.Insert_Mode Then
                ' Setting the percent text raises TextChanged, which recomputes the amount.
                ' Together with the next line, the amount is 0 after any option switch.
                txtDecreasePercent.Text = "0"
                ucmDecreaseTot.Value = 0


                If optPercent.Checked = True Then
                    ucmDecreaseTot.txtMoneyReadOnly = True
                    ucmDecreaseTot.txtMoneyBackColor = System.Drawing.SystemColors.Info
                    ucmDecreaseTot.txtMoneyTabStop = False
                    ucmDecreaseTot.TabStop = False


                    txtDecreasePercent.ReadOnly = False
                    txtDecreasePercent.BackColor = System.Drawing.SystemColors.Window
                    txtDecreasePercent.TabStop = True

                ElseIf optTot.Checked = True Then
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
    ''' Amount = percent × item total / 100. For example 10 and 5000 give 500. Unreadable input
    ''' counts as 0, and any exception leaves the amount unchanged.
    ''' </summary>
    Private Sub Calc_And_Show_Percent()
        Try
            Dim Percent_ As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDecreasePercent.Text, 0)
            Dim PriceTot_ As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtSumItemTot.Text, 0)
            Dim res As Decimal = 0

            res = (Percent_ * PriceTot_) / 100
            ucmDecreaseTot.Value = res
        Catch ex As Exception

        End Try
    End Sub

    '****************** Load Settings ********************
    Private Sub LoadSettings()
        Try
            ' Applies the shared grid style. Any failure is ignored so loading still goes on.
            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception

        End Try
    End Sub
    '******************************************************

    '******************* Save Settings ********************
    Private Sub SaveSettings()
        Try
        Catch ex As Exception

        End Try
    End Sub
    '******************************************************

    Private Sub SetUserAccess()

    End Sub

    Private Sub btnDelete_Click(sender As System.Object, e As System.EventArgs) Handles btnDelete.Click
        DeleteRecord()
    End Sub

    ''' <summary>
    ''' Stops if delete permission is missing, if nothing is selected, or if the user declines the
    ''' confirmation. Only after those checks does it open the connection and show progress.
    ''' </summary>
    Private Sub DeleteRecord()
        If General.GN_Validation.CanDelete(True) = False Then Exit Sub

        Dim SelectedItems_Cnt As Integer = GridEX1.SelectedItems.Count
        If SelectedItems_Cnt = 0 Then Exit Sub
        If WelmeviaLibrary.Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub

        Dim Result As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()
        Dim Cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)

        Dim RecordCount As Integer = 0
        ' The bar's range equals the number of selected rows, and it moves one step per deleted
        ' row.
        With ProgressBarItem1
            .Visible = True
            .Maximum = SelectedItems_Cnt
            .Minimum = 0
            .Value = 0
        End With

        Try
            Cn.Open()
            Dim Tr As SqlClient.SqlTransaction = Cn.BeginTransaction

            Dim PR_InvoiceReturnDecrease_ As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnDecrease(Tr, Cn)
            Dim PR_InvoiceReturnH_ As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnH(Tr, Cn)

            ' All deletions run in one transaction. The first failed delete moves the grid to that
            ' row and jumps to LabelExit without Commit, so none of the deletions are kept.
            For Each Row_ As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim EntityID_ As Long = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Row_.GetRow.Cells("RowID").Value, -1))

                If PR_InvoiceReturnDecrease_.Delete_(Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(EntityID_, -1))) = False Then
                    GridEX1.MoveTo(Row_.GetRow)
                    GoTo LabelExit
                End If

                ProgressBarItem1.Value += 1
                ' Lets the progress bar repaint while the loop runs on the UI thread.
                My.Application.DoEvents()
                RecordCount += 1
            Next

            '******************************************************************
            '     بررسی در تنظیمات بودن ایجاد سند خودکار
            '******************************************************************

            Dim GN_AppSetting_ As New ERP_DatabaseLayer.General.GN_AppSetting
            Dim IsAC_AutoDoc_PR_ As Boolean = GN_AppSetting_.Get_IsAC_AutoDoc_PR


            ' As in INSERT_, the automatic document is rebuilt inside the same transaction after
            ' the rows are gone, so it reflects only the remaining deductions.
            If IsAC_AutoDoc_PR_ = True Then
                Dim AC_AutoDoc_ As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(Tr, Cn)
                '******************************************************************
                '     Update داکیومنت های مربوطه در پایگاه داده
                '******************************************************************

                Dim Doc_Date As String = PR_InvoiceReturnH_.Get_FDate(PR_InvoiceReturnH_ID_)
                If AC_AutoDoc_.Create_AutoDoc(PR_InvoiceReturnH_ID_, Doc_Date, ERP_Common.Enums.AC_Fix_AutoDoc.Purchase_BuyReturn, ERP_Common.Enums.GN_Fix_Systems.Purchase) = False Then
                    GoTo LabelExit
                End If

            End If

            Tr.Commit()
            Result = True

        Catch ex As Exception
            ' The exception path closes the connection without Commit, hides the bar and returns
            ' directly. It shows the exception text rather than the stored error.
            If Cn.State = ConnectionState.Open Then Cn.Close()
            ProgressBarItem1.Visible = False
            WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
            Exit Sub
        Finally
        End Try
LabelExit:

        If Cn.State = ConnectionState.Open Then Cn.Close()

        ' The grid reload, count message and caller refresh happen only after a commit that
        ' deleted at least one row. Any failure shows the stored error instead.
        If Result = True Then
            If RecordCount > 0 Then
                Fill_Grid()
                WelmeviaLibrary.Msg.Info("تعداد " & RecordCount.ToString & " رکورد حذف گردید ")


                If IsNothing(CalledForm_) = False Then
                    If TypeOf (CalledForm_) Is PR_FrmNewInvoiceReturnH Then
                        Dim CalledForm_Ex As PR_FrmNewInvoiceReturnH = CType(CalledForm_, PR_FrmNewInvoiceReturnH)
                        If CalledForm_Ex.Visible = True Then
                            CalledForm_Ex.SHOW_INFO_Summurize()
                        End If
                    End If
                End If

            End If
        Else
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If

        ' The bar is hidden on every path that reaches LabelExit, whether the delete succeeded or
        ' failed.
        ProgressBarItem1.Visible = False

    End Sub


End Class
