' Window for adding and deleting the deduction rows of one sales return invoice header, whose ID
' the caller puts in SL_InvoiceReturnH_ID_ before the form loads. On load it shows the header's
' item total, lists its existing deductions in the grid and, in Insert mode, unlocks either the
' percent box or the amount box. SaveData checks the input, inserts the row and, when the
' accounting auto-document setting is on, rebuilds the header's voucher in the same SQL
' transaction. DeleteRecord does the same for the selected grid rows. After either change, the
' grid is reloaded and a visible calling header form refreshes its summary.
Imports Janus.Windows.GridEX

Public Class SL_FrmNewInvoiceReturnDecrease
    Public FormMode_ As ERP_Common.Enums.FrmNewEditModes = ERP_Common.Enums.FrmNewEditModes.Insert
    Public CalledForm_ As Form = Nothing
    ''' <summary>
    ''' RowID of the grid row that was current before the last reload, so Fill_Grid can select it
    ''' again; -1 means no row.
    ''' </summary>
    Dim current_RowID As Int64 = -1
    ''' <summary>
    ''' Header every query and insert on this form is scoped to; the caller sets it before the form
    ''' loads.
    ''' </summary>
    Public SL_InvoiceReturnH_ID_ As Int64 = -1
    Private Sub btnExit_Click(sender As System.Object, e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    Private Sub btnSaveHeader_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveHeader.Click
        SaveData()
    End Sub
    Private Sub ThisForm_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Call SaveSettings()
    End Sub
    ''' <summary>
    ''' Esc closes the form and F2 saves by clicking the buttons, so the same code runs as for a
    ''' mouse click; F3 and Insert are caught but do nothing.
    ''' </summary>
    Private Sub ThisForm_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()
            Case Keys.F2
                btnSaveHeader.PerformClick()
            Case Keys.F3

            Case Keys.Insert

        End Select

    End Sub
    Private Sub ThisForm_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Enter acts as Tab in these boxes. SuppressKeyPress stops the key from also reaching the text
    ''' box.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles txtRowDesc.KeyDown, txtDecreasePercent.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub
    Private Sub GridEX1_CurrentCellChanged(ByVal sender As Object, ByVal e As EventArgs) Handles GridEX1.CurrentCellChanged

    End Sub
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles GridEX1.KeyDown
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
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As RowActionEventArgs) Handles GridEX1.RowDoubleClick
    End Sub
    Private Sub GridEX1_ColumnButtonClick(ByVal sender As Object, ByVal e As ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick
    End Sub
    ''' <summary>
    ''' Enter on a mode option jumps straight to that mode's input box and skips the tab order.
    ''' </summary>
    Private Sub optPercent_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles optPercent.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                txtDecreasePercent.Focus()
        End Select

    End Sub
    Private Sub optTot_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles optTot.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                ucmDecreaseTot.Focus()
        End Select
    End Sub
    Private Sub optPercent_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optPercent.CheckedChanged, optTot.CheckedChanged
        Call Set_Percent_Or_Tot_Mode()
    End Sub
    ''' <summary>
    ''' Typing a percent recalculates the amount at once, so the read-only amount box always shows
    ''' the percent applied to the item total.
    ''' </summary>
    Private Sub txtIncreasePercent_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDecreasePercent.TextChanged
        Call Calc_And_Show_Percent()
    End Sub
    ''' <summary>
    ''' Saving does nothing in Edit mode. After any input that passes validation, a visible calling
    ''' header form recomputes its summary, whether or not the insert succeeded.
    ''' </summary>
    Private Sub SaveData()
        Dim result As Boolean = Validating_()
        If Not result Then Exit Sub

        Select Case FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.Insert
                ' On success the grid is reloaded before the inputs are cleared, and the form
                ' stays open for the next deduction.
                If INSERT_() Then
                    Fill_Grid()
                    Call CLEAR_DATA_()
                End If

            Case ERP_Common.Enums.FrmNewEditModes.Edit

        End Select

        If Not IsNothing(CalledForm_) Then
            If TypeOf CalledForm_ Is SL_FrmNewInvoiceReturnH Then
                Dim MyCalled_Form As SL_FrmNewInvoiceReturnH = CType(CalledForm_, SL_FrmNewInvoiceReturnH)
                If MyCalled_Form.Visible Then
                    MyCalled_Form.SHOW_INFO_Summurize()
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Trims and normalizes the description in place, then checks the inputs in order and stops at
    ''' the first failure: a deduction type must be picked, and the active mode's value must be
    ''' valid. The percent must be numeric and in the range (0, 100]. The amount must be above zero.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim ds As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnH
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text.Trim)

        If ucfSL_InvoiceDecreaseType.ReturnId = -1 Then
            WelmeviaLibrary.Msg.Err("نوع کسورات را تعیین نمایید", "خطا")
            ucfSL_InvoiceDecreaseType.Focus()
            Return False
        End If
        If optPercent.Checked Then
            If Not IsNumeric(txtDecreasePercent.Text) Then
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

            ' The item total shown on screen may be stale if the header's items changed after
            ' load. If the stored sum differs, the user can take the new sum (the amount is then
            ' recalculated) or cancel the save.
            If ds.Get_SumItemTot(SL_InvoiceReturnH_ID_) <> WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtSumItemTot.Text, 0) Then
                Dim dr As MsgBoxResult = WelmeviaLibrary.Msg.Question("جمع مبالغ کالاهای فاکتور تغییر یافته است" & vbCrLf & "آیا مبلغ جدید نمایش داده شود", "هشدار")
                If dr = MsgBoxResult.Yes Then
                    txtSumItemTot.Text = ds.Get_SumItemTot(SL_InvoiceReturnH_ID_).ToString("#,##0")
                    Calc_And_Show_Percent()
                Else
                    txtSumItemTot.Focus()
                    Return False
                End If
            End If

        End If
        If optTot.Checked Then
            If (ucmDecreaseTot.Value <= 0) Then
                WelmeviaLibrary.Msg.Err("مبلغ صحیح نمی باشد", "خطا")
                ucmDecreaseTot.Focus()
                Return False
            End If
        End If

        Return True
    End Function
    ''' <summary>
    ''' Returns True only after the commit. Every other path reaches endline and falls off the end,
    ''' so the function returns its default False and shows the recorded error.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim result As Boolean = False
        ' Clears the shared error holder first, so MsgErr reports only what this insert recorded.
        ERP_Common.PublicVariables.Err_.ClearErr()
        Dim cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)

        Try
            cn.Open()
            Dim tr As SqlClient.SqlTransaction = cn.BeginTransaction
            Dim MyUnique As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString

            ' Both data objects share the one transaction and connection, so the deduction row and
            ' the voucher are committed together or not at all.
            Dim ds As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnDecrease(tr, cn)
            Dim Inv As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnH(tr, cn)

            ' Mode code stored with the row: 1 for percent, 2 for a fixed amount. It also falls
            ' back to 2 when neither option is checked.
            Dim DecreasePercenOrTot As Integer = 1
            If optPercent.Checked Then
                DecreasePercenOrTot = 1
            ElseIf optTot.Checked Then
                DecreasePercenOrTot = 2
            Else
                DecreasePercenOrTot = 2
            End If
            ' Both the percent and the amount are stored whatever the mode; in percent mode the
            ' amount is the value computed by Calc_And_Show_Percent.
            If Not ds.Insert_(SL_InvoiceReturnH_ID_, ucfSL_InvoiceDecreaseType.ReturnId, DecreasePercenOrTot, WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDecreasePercent.Text, 0), ucmDecreaseTot.Value, txtRowDesc.Text, MyUnique) Then
                ' Leaving without a commit, so the Finally block closes the connection and the
                ' insert is not kept.
                GoTo endline
            End If

            Dim MyGN_AppSetting As New ERP_DatabaseLayer.General.GN_AppSetting
            Dim Is_Create_AutoDoc As Boolean = MyGN_AppSetting.Get_IsAC_AutoDoc_SL

            ' When the sales auto-document setting is on, the header's voucher is rebuilt dated
            ' with the header's date. A failure here also abandons the inserted row.
            If Is_Create_AutoDoc Then
                Dim MyAc_AutoDoc As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(tr, cn)
                Dim MyFDate As String = Inv.Get_FDate(SL_InvoiceReturnH_ID_)
                If Not MyAc_AutoDoc.Create_AutoDoc(SL_InvoiceReturnH_ID_, MyFDate, ERP_Common.Enums.AC_Fix_AutoDoc._133_Sale_InovieRetrnH_TotFactor, ERP_Common.Enums.GN_Fix_Systems.Sale) Then
                    GoTo endline
                End If
            End If


            tr.Commit()
            result = True
            Return True
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        Finally

            If cn.State = ConnectionState.Open Then cn.Close()
        End Try

endline:
        If Not result Then
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If

    End Function
    ''' <summary>
    ''' Loads the header's item total into the read-only box, formatted with thousands separators.
    ''' Validating_ and Calc_And_Show_Percent use it as the base for the percent.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim result As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()
        Try
            Dim ds As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnH
            Dim dt As New DataTable
            dt = ds.Select_By_RowID(SL_InvoiceReturnH_ID_)

            If dt.Rows.Count > 0 Then
                txtSumItemTot.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("SumItemTot"), -1).ToString("#,##0")
            End If
            result = True
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try

        If Not result Then
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If

    End Sub
    ''' <summary>
    ''' Remembers the current row's RowID, rebinds the grid to this header's deductions, then
    ''' searches the RowID column to select the same row again.
    ''' </summary>
    Public Sub Fill_Grid()
        Dim dt As New DataTable
        Set_current_RowID()
        Dim ds As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnDecrease
        dt = ds.Select_All(SL_InvoiceReturnH_ID_, "")
        GridEX1.DataSource = dt
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub
    ''' <summary>
    ''' Resets to -1 first, so a grid with no current row or a non-data row leaves nothing to
    ''' reselect.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
    End Sub
    ''' <summary>
    ''' Order matters here. The picker filter is set before use, and the item total is loaded before
    ''' the grid and before any percent calculation. View mode locks every input and hides saving
    ''' and deleting.
    ''' </summary>
    Private Sub FormLoadEvents()
        txtRowDesc.MaxLength = 500
        txtDecreasePercent.MaxLength = 5

        Call Set_ucf_Properties_ucfSL_InvoiceDecreaseType()

        SHOW_INFO_()

        Fill_Grid()
        Select Case FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.Insert
                Call Set_Percent_Or_Tot_Mode()
            Case ERP_Common.Enums.FrmNewEditModes.Edit
            Case ERP_Common.Enums.FrmNewEditModes.View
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
                ucfSL_InvoiceDecreaseType.ButtonEnabled = False

                btnSaveHeader.Visible = False
                btnSaveHeader.Enabled = False

                btnDelete.Enabled = False

        End Select

        ' The form's size at load time becomes its minimum, so it cannot be shrunk below its
        ' designed layout.
        MinimumSize = Size

        Call SetUserAccess()
        Call LoadSettings()

    End Sub
    ''' <summary>
    ''' Limits the deduction type picker to active types of the current company by building a SQL
    ''' filter from the company's RowID.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfSL_InvoiceDecreaseType()
        With ucfSL_InvoiceDecreaseType
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim result As String = ""
            result &= "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            result &= "AND (IsActive=1)" & vbCrLf
            .WhereClause = result
        End With
    End Sub
    ''' <summary>
    ''' Resets the inputs after a successful insert and returns focus to the type picker, so the
    ''' next deduction can be entered at once.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtRowDesc.Text = ""
        txtDecreasePercent.Text = ""
        ucmDecreaseTot.Value = 0
        ucfSL_InvoiceDecreaseType.ID = -1
        ucfSL_InvoiceDecreaseType.Focus()

    End Sub
    ''' <summary>
    ''' Only acts in Insert mode. Each switch zeroes both values, then makes the chosen mode's box
    ''' editable and tabbable and the other one read-only with the Info background. Setting the
    ''' percent text also fires TextChanged, which recomputes the amount.
    ''' </summary>
    Private Sub Set_Percent_Or_Tot_Mode()
        Try
            If FormMode_ = ERP_Common.Enums.FrmNewEditModes.Insert Then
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
    ''' Amount = percent × item total / 100. For example, 12.5 percent of 2,000,000 sets the amount
    ''' to 250,000. Any error is swallowed and leaves the amount unchanged.
    ''' </summary>
    Private Sub Calc_And_Show_Percent()
        Try
            Dim Decrease_Percent As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDecreasePercent.Text, 0)
            Dim SumTot As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtSumItemTot.Text, 0)
            Dim Decrease_Tot As Decimal = 0
            Decrease_Tot = ((Decrease_Percent * SumTot) / 100)
            ucmDecreaseTot.Value = Decrease_Tot
        Catch ex As Exception

        End Try
    End Sub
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
    Private Sub SetUserAccess()

    End Sub
    Private Sub btnDelete_Click(sender As System.Object, e As System.EventArgs) Handles btnDelete.Click
        DeleteRecord()
    End Sub
    ''' <summary>
    ''' Deletes every selected grid row in one transaction and shows progress. Only a No answer to
    ''' the confirmation cancels.
    ''' </summary>
    Private Sub DeleteRecord()
        Dim mySelectedItems As Integer = GridEX1.SelectedItems.Count

        If mySelectedItems = 0 Then Exit Sub
        Dim dr As MsgBoxResult = WelmeviaLibrary.Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف")
        If dr = MsgBoxResult.No Then Return

        Dim result As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()
        Dim cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Rows As Integer = 0

        With ProgressBarItem1
            .Visible = True
            .Maximum = mySelectedItems
            .Minimum = 0
            .Value = 0
        End With

        Try
            cn.Open()
            Dim tr As SqlClient.SqlTransaction = cn.BeginTransaction
            Dim DsSL_InvoiceReturnDecrease As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnDecrease(tr, cn)
            Dim dsSL_InvoiceReturnH As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnH(tr, cn)

            ' Stops at the first row that fails to delete and moves the grid to that row. Nothing
            ' is committed, so the rows already deleted in this run are not kept either.
            For Each i As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim MyRowID As Int64 = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(i.GetRow.Cells("RowID").Value, -1))
                If Not DsSL_InvoiceReturnDecrease.Delete_(Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(MyRowID, -1))) Then
                    GridEX1.MoveTo(i.GetRow)
                    GoTo endline
                Else

                    ProgressBarItem1.Value += 1
                    ' Lets the progress bar repaint while the loop holds the UI thread.
                    My.Application.DoEvents()

                    Rows += 1
                End If
            Next

            Dim MyGN_AppSetting As New ERP_DatabaseLayer.General.GN_AppSetting
            Dim Is_Create_AutoDoc As Boolean = MyGN_AppSetting.Get_IsAC_AutoDoc_SL

            ' After the deletions the header's voucher is rebuilt inside the same transaction, as
            ' on insert, so it reflects the remaining deductions.
            If Is_Create_AutoDoc Then
                Dim MyAc_AutoDoc As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(tr, cn)
                Dim MyFDate As String = dsSL_InvoiceReturnH.Get_FDate(SL_InvoiceReturnH_ID_)
                If Not MyAc_AutoDoc.Create_AutoDoc(SL_InvoiceReturnH_ID_, MyFDate, ERP_Common.Enums.AC_Fix_AutoDoc._133_Sale_InovieRetrnH_TotFactor, ERP_Common.Enums.GN_Fix_Systems.Sale) Then
                    GoTo endline
                End If
            End If

            tr.Commit()
            result = True
            GoTo endline
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        Finally

        End Try
' Every path lands here. The connection is closed; on success with at least one deleted row, the
' grid reloads, the count is shown and the caller's summary refreshes. Otherwise the recorded
' error is shown.
endline:

        If cn.State = ConnectionState.Open Then cn.Close()

        If result Then
            If Rows > 0 Then
                Call Fill_Grid()
                WelmeviaLibrary.Msg.Info("تعداد " & Rows.ToString & " رکورد حذف گردید ")

                If Not IsNothing(CalledForm_) Then
                    If TypeOf CalledForm_ Is SL_FrmNewInvoiceReturnH Then
                        Dim MyCalled_Form As SL_FrmNewInvoiceReturnH = CType(CalledForm_, SL_FrmNewInvoiceReturnH)

                        If MyCalled_Form.Visible Then
                            MyCalled_Form.SHOW_INFO_Summurize()
                        End If
                    End If
                End If
            End If
        Else
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If

        ProgressBarItem1.Visible = False
    End Sub
End Class
