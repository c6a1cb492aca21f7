' Lets the user add percentage or fixed-amount deduction rows to one pre-invoice header, list them
' in GridEX1, and delete selected rows. The caller sets PR_BeforeInvoiceH_ID_, FormMode_ and
' optionally CalledForm_ before the form loads. On load, the header's item total goes into
' txtSumItemTot, and the grid is filled. The chosen mode then decides which inputs are editable.
' Saving runs Validating_ and then INSERT_ in its own transaction. After that the grid is
' reloaded, the inputs are cleared, and a visible PR_FrmNewBeforeInvoiceH caller is told to
' refresh its summary. In percent mode, the amount is kept as percent × txtSumItemTot / 100 by
' Calc_And_Show_Percent.
Imports ERP_Common
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_DatabaseLayer.Purchase
Imports ERP_WinFormApp.General
Public Class PR_FrmNewBeforeInvoiceDecrease


    ''' <summary>
    ''' NEW_ enables the percent/amount switch and inserting, and VIEW_ locks every input and the
    ''' save and delete buttons. EDIT_ has no branch of its own in load or save.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.NEW_
    ''' <summary>
    ''' After a save or delete, this form is refreshed only if it is a PR_FrmNewBeforeInvoiceH and
    ''' is visible.
    ''' </summary>
    Public CalledForm_ As Form = Nothing

    ''' <summary>
    ''' RowID of the grid's current row, captured before a reload so Fill_Grid can reselect the same
    ''' record; -1 means none.
    ''' </summary>
    Private current_RowID As Int64 = -1
    ''' <summary>
    ''' Header key used to read the item total, list the deduction rows and insert new ones.
    ''' </summary>
    Public PR_BeforeInvoiceH_ID_ As Int64 = -1

#Region "Events"

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveHeader.Click
        SaveData()
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' Keys are routed through the buttons so the same Click handlers run as for a mouse click. F3
    ''' and Insert are matched but do nothing.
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

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Enter acts like Tab in these boxes; suppressing the key stops the default Enter handling of
    ''' the text box.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
    txtDecreasePercent.KeyDown, _
   txtRowDesc.KeyDown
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
    ''' The RowCount check keeps Home/End from moving in an empty grid.
    ''' </summary>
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

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick

    End Sub

    Private Sub GridEX1_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick

    End Sub


    ''' <summary>
    ''' Enter on the percent option jumps straight to its input box.
    ''' </summary>
    Private Sub optPercent_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles optPercent.KeyDown

        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                txtDecreasePercent.Focus()

        End Select
    End Sub


    ''' <summary>
    ''' Enter on the amount option jumps straight to the money input.
    ''' </summary>
    Private Sub optTot_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles optTot.KeyDown

        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                ucmDecreaseTot.Focus()

        End Select
    End Sub


    ''' <summary>
    ''' Both options share this handler, so every toggle resets the percent and amount to zero
    ''' through Set_Percent_Or_Tot_Mode.
    ''' </summary>
    Private Sub optPercent_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optPercent.CheckedChanged, optTot.CheckedChanged
        Set_Percent_Or_Tot_Mode()
    End Sub

    ''' <summary>
    ''' Each edit of the percent recomputes the amount, so the amount box follows the typed percent.
    ''' </summary>
    Private Sub txtIncreasePercent_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDecreasePercent.TextChanged
        Calc_And_Show_Percent()
    End Sub

#End Region

#Region "Save"
    ''' <summary>
    ''' The grid reload and clearing run only after a successful insert in NEW_ mode. The caller
    ''' refresh below runs whenever validation passed, even if the insert failed.
    ''' </summary>
    Private Sub SaveData()
        If Not Validating_() Then Exit Sub

        Select Case FormMode_
            Case Enums.FrmNewEditModes.NEW_
                If Not INSERT_() Then Exit Select
                Fill_Grid()
                CLEAR_DATA_()
            Case Enums.FrmNewEditModes.EDIT_
        End Select

        'اگر فاکتور نمایش داده شده باشد باید مجددا لود شود
        If Not IsNothing(CalledForm_) AndAlso (TypeOf (CalledForm_) Is PR_FrmNewBeforeInvoiceH) Then
            Dim f As PR_FrmNewBeforeInvoiceH = CalledForm_
            If f.Visible Then
                f.SHOW_INFO_Summurize()
            End If
        End If
    End Sub

#Region "Validation"
    ''' <summary>
    ''' The description is normalized first, with extra blanks removed and the text passed through
    ''' GetFarsi, so the box holds the normalized text even when a later check fails. Checks run in
    ''' order, and the first failure shows a message, focuses its control and returns False.
    ''' </summary>
    Private Function Validating_() As Boolean

        Dim PR_BeforeInvoiceH_ As PR_BeforeInvoiceH = New PR_BeforeInvoiceH

        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text.Trim)

        If Not GN_Validation.CanEdit(True) Then
            Return False
        End If

        ' ReturnId of -1 means no deduction type was picked in the lookup.
        If ucfPR_InvoiceDecreaseType.ReturnId = -1 Then
            Msg.Err("نوع کسورات را تعیین نمایید", "خطا")
            ucfPR_InvoiceDecreaseType.Focus()
            Return False
        End If

        ' The percent must be numeric and in the range (0, 100]. For example, "0" and "100.5" are
        ' rejected, while "100" passes.
        If optPercent.Checked Then


            If Not IsNumeric(txtDecreasePercent.Text) Then
                Msg.Err("درصد صحیح نمی باشد", "خطا")
                txtDecreasePercent.Focus()
                Return False
            End If

            If CType(txtDecreasePercent.Text, Decimal) <= 0 Then
                Msg.Err("درصد صحیح نمی باشد", "خطا")
                txtDecreasePercent.Focus()
                Return False
            End If

            If CType(txtDecreasePercent.Text, Decimal) > 100 Then
                Msg.Err("درصد صحیح نمی باشد", "خطا")
                txtDecreasePercent.Focus()
                Return False
            End If

            ' Compares the total stored for the header with the one shown on the form. If they
            ' differ, the user can take the new total or cancel the save. For example, with
            ' 1,000,000 shown, 1,200,000 stored and 10%, accepting sets the total to 1,200,000 and
            ' the amount to 120,000.
            If PR_BeforeInvoiceH_.Get_SumItemTot(PR_BeforeInvoiceH_ID_) <> WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtSumItemTot.Text, 0) Then
                If Msg.Question("جمع مبالغ کالاهای فاکتور تغییر یافته است" & vbCrLf & "آیا مبلغ جدید نمایش داده شود", "هشدار") = _
                MsgBoxResult.Yes Then
                    txtSumItemTot.Text = PR_BeforeInvoiceH_.Get_SumItemTot(PR_BeforeInvoiceH_ID_).ToString("#,##0")
                    Calc_And_Show_Percent()
                Else
                    txtSumItemTot.Focus()
                    Return False
                End If

            End If

        End If

        ' In amount mode only a positive amount is required. In percent mode the amount is
        ' whatever Calc_And_Show_Percent produced.
        If optTot.Checked AndAlso ucmDecreaseTot.Value <= 0 Then
            Msg.Err("مبلغ صحیح نمی باشد", "خطا")
            ucmDecreaseTot.Focus()
            Return False
        End If

        Return True
    End Function
#End Region

    ''' <summary>
    ''' درج اطلاعات جدید
    ''' در صورت عدم موفقیت False برمیگرداند
    ''' </summary>
    Private Function INSERT_() As Boolean
        ' Uses its own connection and transaction. Err_ is cleared here and shown once at the end
        ' if result is still False.
        Dim result As Boolean = False
        PublicVariables.Err_.ClearErr()
        Dim cn As SqlClient.SqlConnection = New SqlClient.SqlConnection(PublicVariables.CnString)

        Try
            cn.Open()
            Dim trn As SqlClient.SqlTransaction
            trn = cn.BeginTransaction

            ' A fresh unique identifier is generated for each inserted row.
            Dim UDID As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString

            Dim PR_BeforeInvoiceDecrease_ As PR_BeforeInvoiceDecrease
            PR_BeforeInvoiceDecrease_ = New PR_BeforeInvoiceDecrease(trn, cn)
            ' Type 1 is percent and type 2 is fixed amount. The value stays 2 if neither option is
            ' checked.
            Dim PR_DType_ID As Int32 = 2
            If optPercent.Checked Then
                PR_DType_ID = 1
            ElseIf optTot.Checked Then
                PR_DType_ID = 2
            End If

            ' A non-numeric percent is stored as 0. Both the percent and the amount are stored, so
            ' a percent row also carries its computed amount.
            If Not PR_BeforeInvoiceDecrease_.Insert_(PR_BeforeInvoiceH_ID_, CLng(ucfPR_InvoiceDecreaseType.ReturnId), _
                                            PR_DType_ID, _
                                            CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDecreasePercent.Text, 0), Decimal), _
                                            ucmDecreaseTot.Value, txtRowDesc.Text, UDID) Then

                ' Jumping here skips Commit, so result stays False and nothing is committed before
                ' the connection is closed.
                GoTo End_
            End If


            trn.Commit()
            result = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try


' Reached on success, on Insert_ failure and after an exception, so the connection is closed and
' any error is reported in each case.
End_:
        If cn.State = ConnectionState.Open Then cn.Close()
        If Not result Then PublicVariables.Err_.MsgErr()

        Return result
    End Function

    ''' <summary>
    ''' نمایش اطلاعات در کادرهای متنی
    ''' </summary>
    Private Sub SHOW_INFO_()
        ' Shows the header's SumItemTot with thousands separators; -1 is used when the stored
        ' value is not numeric. If no header row is found, the box is left as it was.
        Dim result As Boolean = False
        PublicVariables.Err_.ClearErr()
        Try
            Dim PR_BeforeInvoiceH_ As PR_BeforeInvoiceH = New PR_BeforeInvoiceH
            Dim dt As DataTable = New DataTable
            dt = PR_BeforeInvoiceH_.Select_By_RowID(PR_BeforeInvoiceH_ID_)

            If dt.Rows.Count > 0 Then
                txtSumItemTot.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("SumItemTot"), -1).ToString("#,##0")
            End If

            result = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try

        If Not result Then PublicVariables.Err_.MsgErr()
    End Sub


#End Region

    ''' <summary>
    ''' ایجاد تغییراتی در گرید
    ''' </summary>
    Public Sub Fill_Grid()
        ' Remembers the current RowID, rebinds the grid to the header's rows, then searches for
        ' that RowID. After an insert or delete, the cursor stays on the same record if it still
        ' exists.
        Dim dt As DataTable = New DataTable

        Set_current_RowID()

        Dim PR_BeforeInvoiceDecrease_ As PR_BeforeInvoiceDecrease = New PR_BeforeInvoiceDecrease

        dt = PR_BeforeInvoiceDecrease_.Select_All(PR_BeforeInvoiceH_ID_, "")

        GridEX1.DataSource = dt
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    ''' <summary>
    ''' Leaves -1 when the grid has no current row or the current row has a negative index, so
    ''' Fill_Grid finds nothing to reselect.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub

#Region "FormLoad"
    ''' <summary>
    ''' The lookup filter is set before any data is shown. SHOW_INFO_ runs before the mode setup, so
    ''' the item total is already in place for percent calculations. MaxLength 5 allows values such
    ''' as "12.50".
    ''' </summary>
    Private Sub FormLoadEvents()
        txtRowDesc.MaxLength = 500
        txtDecreasePercent.MaxLength = 5
        Set_ucf_Properties_ucfPR_InvoiceDecreaseType()

        SHOW_INFO_()
        Fill_Grid()


        Select Case FormMode_
            Case Enums.FrmNewEditModes.NEW_
                Set_Percent_Or_Tot_Mode()
            Case Enums.FrmNewEditModes.EDIT_
            Case Enums.FrmNewEditModes.VIEW_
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

                ucfPR_InvoiceDecreaseType.ButtonEnabled = False

                btnSaveHeader.Visible = False
                btnSaveHeader.Enabled = False
                btnDelete.Enabled = False
        End Select

        ' Stops the form from being shrunk below its loaded size.
        MinimumSize = Size
        SetUserAccess()
        LoadSettings()
    End Sub

#Region "ucf_Properties"

    ''' <summary>
    ''' The deduction-type lookup lists only active types of the current company, using a filter
    ''' built from the company's RowID.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfPR_InvoiceDecreaseType()
        With ucfPR_InvoiceDecreaseType
            .ConnectionString = PublicVariables.CnString
            Dim s As String = ""
            s &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            s &= "AND (IsActive=1)" & vbCrLf
            .WhereClause = s
        End With
    End Sub
#End Region

#End Region


    ''' <summary>
    ''' Resets the inputs after an insert but keeps txtSumItemTot, so the next percent row uses the
    ''' same total. Clearing the percent text fires TextChanged, which sets the amount to 0. Focus
    ''' returns to the type lookup for the next row.
    ''' </summary>
    Private Sub CLEAR_DATA_()

        txtRowDesc.Text = ""
        txtDecreasePercent.Text = ""
        ucmDecreaseTot.Value = 0
        ucfPR_InvoiceDecreaseType.ID = -1

        ucfPR_InvoiceDecreaseType.Focus()
    End Sub

    ''' <summary>
    ''' Runs only in NEW_ mode. It zeroes both values and makes only the input of the checked option
    ''' editable, greying the other with SystemColors.Info and removing it from the tab order. Any
    ''' exception is ignored.
    ''' </summary>
    Private Sub Set_Percent_Or_Tot_Mode()
        Try
            If FormMode_ <> Enums.FrmNewEditModes.NEW_ Then Exit Sub

            ' Setting the text fires TextChanged, so the amount is recalculated from a 0 percent.
            txtDecreasePercent.Text = "0"
            ucmDecreaseTot.Value = 0
            If optPercent.Checked Then
                ucmDecreaseTot.txtMoneyReadOnly = True
                ucmDecreaseTot.txtMoneyBackColor = SystemColors.Info
                ucmDecreaseTot.txtMoneyTabStop = False
                ucmDecreaseTot.TabStop = False

                txtDecreasePercent.ReadOnly = False
                txtDecreasePercent.BackColor = SystemColors.Window
                txtDecreasePercent.TabStop = True

            ElseIf optTot.Checked Then

                ucmDecreaseTot.txtMoneyReadOnly = False
                ucmDecreaseTot.txtMoneyBackColor = SystemColors.Window
                ucmDecreaseTot.txtMoneyTabStop = True
                ucmDecreaseTot.TabStop = True

                txtDecreasePercent.ReadOnly = True
                txtDecreasePercent.BackColor = SystemColors.Info
                txtDecreasePercent.TabStop = False
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Non-numeric text in either box counts as 0. For example, 12.5% of 2,000,000 gives 250,000,
    ''' which is written to ucmDecreaseTot. Any exception leaves the amount unchanged.
    ''' </summary>
    Private Sub Calc_And_Show_Percent()
        Try
            Dim Percent As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtDecreasePercent.Text, 0)
            Dim RetTot As Decimal
            Dim Tot As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtSumItemTot.Text, 0)
            RetTot = Nothing
            RetTot = Percent * Tot / 100
            ucmDecreaseTot.Value = RetTot
        Catch ex As Exception

        End Try
    End Sub


#Region "LoadSettings"
    ''' <summary>
    ''' Applies the application's common grid style to GridEX1; a failure is ignored so loading
    ''' continues.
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

    Private Sub SetUserAccess()
    End Sub

#Region "Delete"

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        DeleteRecord()
    End Sub

    ''' <summary>
    ''' Needs delete permission, at least one selected row and the user's confirmation. Every delete
    ''' runs in one transaction that is committed only if each Delete_ succeeds. The progress bar
    ''' counts the deleted rows, and DoEvents lets it repaint during the loop.
    ''' </summary>
    Private Sub DeleteRecord()
        If Not GN_Validation.CanDelete(True) Then Exit Sub

        Dim RowsCount As Int32 = GridEX1.SelectedItems.Count
        If RowsCount = 0 Then Exit Sub

        If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then
            Exit Sub
        End If

        Dim result As Boolean = False
        PublicVariables.Err_.ClearErr()
        Dim cn As SqlClient.SqlConnection = New SqlClient.SqlConnection(PublicVariables.CnString)

        Dim delCount As Int32 = 0
        With ProgressBarItem1
            .Visible = True
            .Maximum = RowsCount
            .Minimum = 0
            .Value = 0
        End With
        Try
            cn.Open()
            Dim trn As SqlClient.SqlTransaction
            trn = cn.BeginTransaction

            Dim PR_BeforeInvoiceDecrease_ As PR_BeforeInvoiceDecrease
            PR_BeforeInvoiceDecrease_ = New PR_BeforeInvoiceDecrease(trn, cn)
            Dim RowID As Int64

            For Each row As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems


                ' A RowID cell that is not numeric yields -1, which is passed to Delete_ as is.
                RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(row.GetRow.Cells("RowID").Value, -1)

                If Not PR_BeforeInvoiceDecrease_.Delete_(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(RowID, -1)) Then
                    ' On the first failed delete, the grid moves to the failing row and the loop
                    ' stops before Commit.
                    GridEX1.MoveTo(row.GetRow)
                    GoTo End_
                End If
                ProgressBarItem1.Value += 1
                My.Application.DoEvents()
                delCount += 1
            Next

            trn.Commit()
            result = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try


' Only a committed delete of at least one row reloads the grid, reports the count and refreshes
' the caller. Failures show the stored error, and the progress bar is hidden in every case.
End_:   If cn.State = ConnectionState.Open Then cn.Close()
        If result Then
            If delCount > 0 Then
                Fill_Grid()
                Msg.Info("تعداد " & delCount.ToString & " رکورد حذف گردید ")
                'اگر فاکتور نمایش داده شده باشد باید مجددا لود شود
                If Not IsNothing(CalledForm_) AndAlso (TypeOf (CalledForm_) Is PR_FrmNewBeforeInvoiceH) Then
                    Dim f As PR_FrmNewBeforeInvoiceH = CalledForm_
                    If f.Visible Then
                        f.SHOW_INFO_Summurize()
                    End If
                End If
            End If
        Else
            PublicVariables.Err_.MsgErr()
        End If

        ProgressBarItem1.Visible = False

    End Sub

#End Region


End Class
