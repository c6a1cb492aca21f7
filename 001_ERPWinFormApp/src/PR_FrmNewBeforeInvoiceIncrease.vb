' Lets the user add and delete increase rows that belong to one before-invoice header, identified
' by PR_BeforeInvoiceH_ID_. On load it reads the header's item total into txtSumItemTot, fills the
' grid with that header's existing rows, and makes either the percent box or the amount box
' editable. Saving validates the inputs, inserts one row in its own transaction, reloads the grid
' and clears the inputs. Deleting removes the selected grid rows in one transaction. After a save
' or delete, a visible calling PR_FrmNewBeforeInvoiceH is asked to redraw its summary, so callers
' set PR_BeforeInvoiceH_ID_, FormMode_ and CalledForm_ before the form loads.
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary
Imports ERP_WinFormApp.General.GN_Validation
Public Class PR_FrmNewBeforeInvoiceIncrease
    ''' <summary>
    ''' Chooses which permission check Validating_ runs and how FormLoadEvents lays out the
    ''' controls; View makes every input read-only.
    ''' </summary>
    Public FormMode_ As ERP_Common.Enums.FrmNewEditModes = ERP_Common.Enums.FrmNewEditModes.AddNew
    ''' <summary>
    ''' Only a PR_FrmNewBeforeInvoiceH is acted on here, and only while it is visible.
    ''' </summary>
    Public CalledForm_ As Form = Nothing

    ''' <summary>
    ''' RowID of the grid's current row, captured just before a reload so Fill_Grid can select the
    ''' same row again; -1 means no row.
    ''' </summary>
    Dim current_RowID As Int64 = -1
    ''' <summary>
    ''' Parent key used three ways: to read the header's item total, to filter the grid, and as the
    ''' owner of each inserted row.
    ''' </summary>
    Public PR_BeforeInvoiceH_ID_ As Int64 = -1

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveHeader.Click
        SaveData()
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' Escape and F2 go through PerformClick, so they follow exactly the same path as clicking Exit
    ''' or Save.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Escape
                btnExit.PerformClick()
            Case System.Windows.Forms.Keys.F2
                btnSaveHeader.PerformClick()
            Case System.Windows.Forms.Keys.F3
            Case System.Windows.Forms.Keys.Insert
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Enter acts like Tab; SuppressKeyPress keeps the Enter from reaching the box itself.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowDesc.KeyDown, txtIncreasePercent.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

    Private Sub GridEX1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.CurrentCellChanged

    End Sub

    ''' <summary>
    ''' Home and End jump to the first or last row, but only when the grid has rows to move to.
    ''' </summary>
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Home
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveFirst()
                End If
            Case System.Windows.Forms.Keys.End
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveLast()
                End If

        End Select
    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick

    End Sub

    Private Sub GridEX1_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick

    End Sub

    ''' <summary>
    ''' Enter on an option button goes straight to the input that the option enables.
    ''' </summary>
    Private Sub optPercent_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles optPercent.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                txtIncreasePercent.Focus()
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
    ''' Both option buttons share this handler, so every switch of mode clears both the percent and
    ''' the amount.
    ''' </summary>
    Private Sub optPercent_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optPercent.CheckedChanged, optTot.CheckedChanged
        Set_Percent_Or_Tot_Mode()
    End Sub

    ''' <summary>
    ''' In percent mode the amount is never typed; it is recomputed here from the percent on every
    ''' edit.
    ''' </summary>
    Private Sub txtIncreasePercent_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIncreasePercent.TextChanged
        Calc_And_Show_Percent()
    End Sub

    ''' <summary>
    ''' The caller's summary is refreshed once validation passes, whether or not the insert
    ''' succeeded. A successful insert also reloads the grid and clears the inputs for the next row.
    ''' </summary>
    Private Sub SaveData()
        If Not Validating_() Then Exit Sub
        Select Case FormMode_
            Case Enums.FrmNewEditModes.AddNew
                If INSERT_() Then
                    Fill_Grid()
                    CLEAR_DATA_()
                End If
            Case Enums.FrmNewEditModes.Edit
        End Select
        If Not IsNothing(CalledForm_) AndAlso TypeOf CalledForm_ Is PR_FrmNewBeforeInvoiceH Then
            Dim FRM_ As PR_FrmNewBeforeInvoiceH = DirectCast(CalledForm_, PR_FrmNewBeforeInvoiceH)
            If FRM_.Visible Then
                FRM_.SHOW_INFO_Summurize()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns False after showing an error and focusing the offending control, so the first
    ''' failing rule wins. The description is normalized and written back first, so what is saved
    ''' matches what is shown.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim BL_ As New ERP_DatabaseLayer.Purchase.PR_BeforeInvoiceH()
        ' Trims the text and collapses extra blanks, then applies GetFarsi to the cleaned result.
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text.Trim)
        Select Case FormMode_
            Case Enums.FrmNewEditModes.AddNew
                If Not CanInsert(True) Then Return False
            Case Enums.FrmNewEditModes.Edit
                If Not CanEdit(True) Then Return False
        End Select
        ' A ReturnId of -1 means no increase type has been chosen.
        If ucfPR_InvoiceIncreaseType.ReturnId = -1 Then Msg.Err("نوع اضافات را تعیین نمایید", "خطا") : ucfPR_InvoiceIncreaseType.Focus() : Return False

        If optPercent.Checked = True Then
            ' Accepts a percent p only when 0 < p <= 100: "0" and "100.5" are rejected, "100"
            ' passes.
            If Not IsNumeric(txtIncreasePercent.Text) Then Msg.Err("درصد صحیح نمی باشد", "خطا") : txtIncreasePercent.Focus() : Return False
            If CDec(txtIncreasePercent.Text) <= 0 Then Msg.Err("درصد صحیح نمی باشد", "خطا") : txtIncreasePercent.Focus() : Return False
            If CDec(txtIncreasePercent.Text) > 100 Then Msg.Err("درصد صحیح نمی باشد", "خطا") : txtIncreasePercent.Focus() : Return False
            ' Guards against a stale item total. If the screen shows 1,000,000 but the database
            ' now holds 1,200,000 and the percent is 10, answering Yes shows the new total and
            ' recomputes the amount to 120,000. Answering No aborts the save.
            If BL_.Get_SumItemTot(PR_BeforeInvoiceH_ID_) <> WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtSumItemTot.Text, 0) Then
                Dim ans_ As Long
                ans_ = Msg.Question("جمع مبالغ کالاهای فاکتور تغییر یافته است" + vbCrLf + "آیا مبلغ جدید نمایش داده شود", "هشدار")
                If ans_ = MsgBoxResult.Yes Then
                    txtSumItemTot.Text = BL_.Get_SumItemTot(PR_BeforeInvoiceH_ID_).ToString("#,##0")
                    Calc_And_Show_Percent()
                Else
                    txtSumItemTot.Focus()
                    Return False
                End If
            End If
        End If
        ' In amount mode only the amount must be positive; the percent box holds "0" there.
        If optTot.Checked = True Then
            If ucmIncreaseTot.Value <= 0 Then Msg.Err("مبلغ صحیح نمی باشد", "خطا") : ucmIncreaseTot.Focus() : Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Inserts one row inside its own transaction and returns True only after commit. If Insert_
    ''' returns False, Exit Try skips the commit and the stored error message is shown. The
    ''' connection is closed on every path.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim result As Boolean = False
        Err_.ClearErr()
        Dim SqlCn As New SqlClient.SqlConnection(CnString)
        Dim SqlTrn As SqlClient.SqlTransaction
        Dim BL_ As ERP_DatabaseLayer.Purchase.PR_BeforeInvoiceIncrease
        ' 1 means percent and 2 means amount; the default of 2 also covers the case where neither
        ' option is checked.
        Dim PercentOrTot_ As Integer = 2
        'PercentOrTot_ = 1 => Percent
        'PercentOrTot_ = 2 => Tot
        Try
            SqlCn.Open()
            SqlTrn = SqlCn.BeginTransaction
            ' A new unique identifier is generated for each insert and passed to the row as its
            ' newID argument.
            Dim newID As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString()
            BL_ = New ERP_DatabaseLayer.Purchase.PR_BeforeInvoiceIncrease(SqlTrn, SqlCn)

            PercentOrTot_ = 2
            If optPercent.Checked = True Then
                PercentOrTot_ = 1
            ElseIf optTot.Checked = True Then
                PercentOrTot_ = 2
            End If

            ' Both the percent and the amount are sent whatever the mode; an unparsable percent is
            ' sent as 0.
            If BL_.Insert_(PR_BeforeInvoiceH_ID_, _
                           CLng(ucfPR_InvoiceIncreaseType.ReturnId), _
                           PercentOrTot_, _
                           WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtIncreasePercent.Text, 0), _
                           ucmIncreaseTot.Value, _
                           txtRowDesc.Text, _
                           newID) = False Then Exit Try

            SqlTrn.Commit()
            result = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        If SqlCn.State = ConnectionState.Open Then SqlCn.Close()
        If Not result Then Err_.MsgErr()
        Return result

    End Function

    ''' <summary>
    ''' Copies the header's SumItemTot into txtSumItemTot as a whole number with thousands
    ''' separators; a missing value is shown as -1. If no header row is found, the box is left
    ''' unchanged.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim result As Boolean = False
        Err_.ClearErr()
        Try
            Dim BL_ As New ERP_DatabaseLayer.Purchase.PR_BeforeInvoiceH()
            Dim DT_ As New DataTable

            DT_ = BL_.Select_By_RowID(PR_BeforeInvoiceH_ID_)
            If DT_.Rows.Count > 0 Then
                txtSumItemTot.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT_.Rows(0)("SumItemTot"), -1).ToString("#,##0")
            End If

            result = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        If Not result Then Err_.MsgErr()
    End Sub

    ''' <summary>
    ''' Replaces the grid's data with the header's rows, then searches the RowID column for the row
    ''' that was current before the reload. If that row is gone, as after a delete, nothing matches.
    ''' </summary>
    Sub Fill_Grid()

        Dim DT_ As New DataTable
        Set_current_RowID()
        Dim BL_ As New ERP_DatabaseLayer.Purchase.PR_BeforeInvoiceIncrease
        DT_ = BL_.Select_All(PR_BeforeInvoiceH_ID_, "")

        GridEX1.DataSource = DT_

        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)

    End Sub

    ''' <summary>
    ''' Starts from -1, so each early exit leaves "no current row" as the result.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
    End Sub

    ''' <summary>
    ''' Order matters here: the lookup filter is set before the lookup is used, and the header total
    ''' is read before the grid is filled. The percent box allows five characters, enough for
    ''' "100.0" or "12.50".
    ''' </summary>
    Private Sub FormLoadEvents()
        txtRowDesc.MaxLength = 500
        txtIncreasePercent.MaxLength = 5

        Set_ucf_Properties_ucfPR_InvoiceIncreaseType()

        SHOW_INFO_()
        Fill_Grid()

        Select Case FormMode_
            Case Enums.FrmNewEditModes.AddNew
                Set_Percent_Or_Tot_Mode()
            ' Edit mode leaves the designer layout as it is.
            Case Enums.FrmNewEditModes.Edit

            Case Enums.FrmNewEditModes.View
                btnSaveHeader.Enabled = False

                txtRowDesc.ReadOnly = True
                txtRowDesc.TabStop = False
                txtRowDesc.BackColor = System.Drawing.SystemColors.Info

                txtIncreasePercent.ReadOnly = True
                txtIncreasePercent.TabStop = False
                txtIncreasePercent.BackColor = System.Drawing.SystemColors.Info

                ucmIncreaseTot.txtMoneyReadOnly = True
                ucmIncreaseTot.txtMoneyTabStop = False
                ucmIncreaseTot.txtMoneyBackColor = System.Drawing.SystemColors.Info
                ucmIncreaseTot.TabStop = False

                optPercent.Enabled = False
                optTot.Enabled = False

                ucfPR_InvoiceIncreaseType.ButtonEnabled = False

                btnSaveHeader.Visible = False
                btnSaveHeader.Enabled = False
                btnDelete.Enabled = False

        End Select

        ' The form cannot be resized smaller than its loaded size.
        Me.MinimumSize = Me.Size

        SetUserAccess()
        LoadSettings()

    End Sub

    ''' <summary>
    ''' Limits the increase-type lookup to active types of the current company.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfPR_InvoiceIncreaseType()
        Dim strWhere As String
        With ucfPR_InvoiceIncreaseType

            .ConnectionString = CnString
            strWhere = ""
            strWhere += "(GN_Company_ID = " + CurrentCompanyInfo_.RowID.ToString + ") " + vbCrLf
            strWhere += "AND (IsActive=1)" + vbCrLf
            .WhereClause = strWhere
        End With
    End Sub

    ''' <summary>
    ''' Resets the inputs after a successful insert and returns focus to the type lookup for the
    ''' next entry. The option buttons are left alone, so the chosen mode carries over.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtRowDesc.Text = ""
        txtIncreasePercent.Text = ""
        ucmIncreaseTot.Value = 0
        ucfPR_InvoiceIncreaseType.ID = -1
        ucfPR_InvoiceIncreaseType.Focus()
    End Sub

    ''' <summary>
    ''' Acts only in AddNew mode. It zeroes both values, then makes exactly one of the percent and
    ''' amount inputs editable, according to the checked option. Any exception is swallowed.
    ''' </summary>
    Private Sub Set_Percent_Or_Tot_Mode()
        Try
            If FormMode_ = ERP_Common.Enums.FrmNewEditModes.AddNew Then
                txtIncreasePercent.Text = "0"
                ucmIncreaseTot.Value = 0

                If optPercent.Checked Then
                    ucmIncreaseTot.txtMoneyReadOnly = True
                    ucmIncreaseTot.txtMoneyBackColor = System.Drawing.SystemColors.Info
                    ucmIncreaseTot.txtMoneyTabStop = False
                    ucmIncreaseTot.TabStop = False

                    txtIncreasePercent.ReadOnly = False
                    txtIncreasePercent.BackColor = System.Drawing.SystemColors.Window
                    txtIncreasePercent.TabStop = True

                ElseIf optTot.Checked Then
                    ucmIncreaseTot.txtMoneyReadOnly = False
                    ucmIncreaseTot.txtMoneyBackColor = System.Drawing.SystemColors.Window
                    ucmIncreaseTot.txtMoneyTabStop = True
                    ucmIncreaseTot.TabStop = True

                    txtIncreasePercent.ReadOnly = True
                    txtIncreasePercent.BackColor = System.Drawing.SystemColors.Info
                    txtIncreasePercent.TabStop = False

                End If


            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Amount = percent × item total / 100; for example, 12.5 and 2,000,000 give 250,000. Text that
    ''' cannot be parsed counts as 0, and any exception is ignored.
    ''' </summary>
    Private Sub Calc_And_Show_Percent()
        Try
            Dim percent_ As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtIncreasePercent.Text, 0)
            Dim Tot As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtSumItemTot.Text, 0)
            Dim FinalTot As Decimal = 0
            FinalTot = percent_ * Tot / 100
            ucmIncreaseTot.Value = FinalTot
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Applies the shared grid style; a failure leaves the default look.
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

    Private Sub SetUserAccess()

    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        DeleteRecord()
    End Sub

    ''' <summary>
    ''' Deletes every selected grid row inside one transaction and commits only if every Delete_
    ''' succeeds. If one fails, the grid moves to that row and the loop stops without a commit. The
    ''' grid and the Delete button are disabled while the loop runs and re-enabled afterwards on
    ''' every path.
    ''' </summary>
    Private Sub DeleteRecord()

        If Not ERP_WinFormApp.General.GN_Validation.CanDelete(True) Then Exit Sub

        Dim IntSelectedRows As Integer = GridEX1.SelectedItems.Count
        If IntSelectedRows = 0 Then Exit Sub

        ' Nothing is deleted unless the user confirms.
        If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub

        Dim result As Boolean = False
        Err_.ClearErr()
        Dim SqlCn As New SqlClient.SqlConnection(CnString)
        Dim SqlTrn As SqlClient.SqlTransaction
        Dim BL_ As ERP_DatabaseLayer.Purchase.PR_BeforeInvoiceIncrease

        Dim deletedRows As Integer = 0

        With ProgressBarItem1
            .Visible = True
            .Maximum = IntSelectedRows
            .Minimum = 0
            .Value = 0
        End With

        btnDelete.Enabled = False
        GridEX1.Enabled = False

        Try

            SqlCn.Open()
            SqlTrn = SqlCn.BeginTransaction
            BL_ = New ERP_DatabaseLayer.Purchase.PR_BeforeInvoiceIncrease(SqlTrn, SqlCn)

            Dim grdRow As Janus.Windows.GridEX.GridEXSelectedItem
            Dim recordID As Int64
            For Each grdRow In GridEX1.SelectedItems

                recordID = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(grdRow.GetRow.Cells("RowID").Value, -1))

                If BL_.Delete_(Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(recordID, -1))) = False Then
                    GridEX1.MoveTo(grdRow.GetRow)
                    Exit Try
                End If
                ProgressBarItem1.Value += 1
                ' Lets the progress bar repaint between deletes while the grid stays disabled.
                My.Application.DoEvents()

                deletedRows = deletedRows + 1

            Next
            SqlTrn.Commit()
            result = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        Finally

        End Try
        If SqlCn.State = ConnectionState.Open Then SqlCn.Close()

        GridEX1.Enabled = True
        btnDelete.Enabled = True

        ' On success with at least one row removed, the grid is reloaded, the count is reported
        ' and the caller's summary is refreshed. On failure the stored error is shown.
        If result Then
            If deletedRows > 0 Then
                Fill_Grid()
                Msg.Info("تعداد " + deletedRows.ToString + " رکورد حذف گردید ")

                If Not IsNothing(CalledForm_) AndAlso TypeOf CalledForm_ Is PR_FrmNewBeforeInvoiceH Then
                    Dim FRM_ As PR_FrmNewBeforeInvoiceH = DirectCast(CalledForm_, PR_FrmNewBeforeInvoiceH)
                    If FRM_.Visible = True Then
                        FRM_.SHOW_INFO_Summurize()
                    End If
                End If

            End If
        Else
            Err_.MsgErr()
        End If

        ' The progress bar is hidden whatever the outcome.
        ProgressBarItem1.Visible = False

    End Sub



End Class
