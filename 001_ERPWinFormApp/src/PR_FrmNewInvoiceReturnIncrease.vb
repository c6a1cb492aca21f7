' Windows form for adding and deleting the increase rows (extra charges) that belong to one
' purchase invoice return header. The caller sets the header ID, mode and owning form before
' showing it. On load, the form reads the header's item total, fills the grid and sets up the
' percent and amount inputs. Saving validates the input and inserts a row in a SQL transaction,
' and may rebuild the header's automatic accounting document in that same transaction. After
' saving or deleting, the form reloads the grid and asks an open PR_FrmNewInvoiceReturnH caller to
' refresh its summary.
Imports System.Data.SqlClient
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.Accounting
Imports ERP_DatabaseLayer.Purchase
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation

Public Class PR_FrmNewInvoiceReturnIncrease

    ''' <summary>
    ''' Only FRM_NEW saves rows, and FRM_VIEW makes every input read-only. FRM_EDIT has no branch of
    ''' its own in SaveData or FormLoadEvents.
    ''' </summary>
    Public FormMode_ As ERP_Common.Enums.FrmNewEditModes = Enums.FrmNewEditModes.FRM_NEW
    ''' <summary>
    ''' The form that opened this one. It is refreshed after a save or delete only when it is a
    ''' visible PR_FrmNewInvoiceReturnH.
    ''' </summary>
    Public CalledForm_ As Form = Nothing

    ''' <summary>
    ''' RowID of the grid's current row, captured before the grid is rebound so the same row can be
    ''' found again; -1 means no row.
    ''' </summary>
    Private current_RowID As Long = -1
    ''' <summary>
    ''' Header that every query, insert, delete and auto document here is keyed on. It must be set
    ''' before the form loads, because FormLoadEvents reads the header at once.
    ''' </summary>
    Public PR_InvoiceReturnH_ID_ As Long = -1

#Region "---------------------------  EVENTS & Key down ---------------------------"
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    Private Sub btnSaveHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveHeader.Click
        SaveData()
    End Sub
    Private Sub ThisForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub
    Private Sub ThisForm_KeyDown(ByVal sender As System.Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape  'CLOSE FORM
                btnExit.PerformClick()
            Case Keys.F2     'SAVE
                btnSaveHeader.PerformClick()
            Case Keys.F3    'CANCEL
            Case Keys.Insert  'ADD FROM GRID
        End Select
    End Sub
    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Enter acts as Tab in these text boxes. Suppressing the key stops the default Enter handling,
    ''' and the sent Tab moves focus to the next control.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowDesc.KeyDown, txtIncreasePercent.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub
    Private Sub GridEX1_CurrentCellChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridEX1.CurrentCellChanged
    End Sub
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            ' The RowCount guards keep Home and End from moving in an empty grid.
            Case Keys.Home
                If GridEX1.RowCount <= 0 Then
                    Return
                End If
                GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount <= 0 Then
                    Return
                End If
                GridEX1.MoveLast()
        End Select

    End Sub
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
    End Sub
    Private Sub GridEX1_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick
    End Sub
    ''' <summary>
    ''' Enter on a mode option jumps straight to the input that the option enables.
    ''' </summary>
    Private Sub optPercent_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles optPercent.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                txtIncreasePercent.Focus()
        End Select
    End Sub
    Private Sub optTot_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles optTot.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                ucmIncreaseTot.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Both options are wired here, so one switch raises this twice. The result depends only on
    ''' which option is checked, so running it twice gives the same state.
    ''' </summary>
    Private Sub optPercent_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optPercent.CheckedChanged, optTot.CheckedChanged
        Set_Percent_Or_Tot_Mode()
    End Sub
    ''' <summary>
    ''' Keeps the amount in step with the percent as it is typed. Programmatic resets of the text to
    ''' "0" also land here and zero the amount.
    ''' </summary>
    Private Sub txtIncreasePercent_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIncreasePercent.TextChanged
        Calc_And_Show_Percent()
    End Sub
#End Region

#Region "---------------------------  Save Main Data & Validating & Show INFO ---------------------------"
    ''' <summary>
    ''' In FRM_NEW a successful insert reloads the grid and clears the inputs for the next row. The
    ''' caller's summary is refreshed whenever validation passed, even if the insert then failed.
    ''' </summary>
    Private Sub SaveData()
        If Validating_() = False Then Exit Sub
        Select Case FormMode_
            Case Enums.FrmNewEditModes.FRM_NEW
                If INSERT_() Then
                    Fill_Grid()
                    CLEAR_DATA_()
                End If
            Case Enums.FrmNewEditModes.FRM_EDIT
        End Select

        'USE FOR BACK FORM FOR SHOW CALC TOTEL
        If IsNothing(CalledForm_) = False Then
            If TypeOf CalledForm_ Is PR_FrmNewInvoiceReturnH Then
                Dim this_form As PR_FrmNewInvoiceReturnH = CalledForm_
                If this_form.Visible Then
                    this_form.SHOW_INFO_Summurize()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns False at the first failing check, after showing an error and focusing the offending
    ''' control. Before checking, it normalises the description by removing extra blanks and
    ''' converting the text to Farsi.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim CLS_H As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnH
        txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text.Trim)

        Select Case FormMode_
            Case Enums.FrmNewEditModes.FRM_NEW
                If General.GN_Validation.CanInsert(True) = False Then Return False
            Case Enums.FrmNewEditModes.FRM_EDIT
                If General.GN_Validation.CanEdit(True) = False Then Return False
        End Select

        ' -1 is the lookup's "nothing chosen" value, which CLEAR_DATA_ also restores.
        If ucfPR_InvoiceIncreaseType.ReturnId = -1 Then
            Msg.Err("نوع اضافات را تعیین نمایید", "خطا")
            ucfPR_InvoiceIncreaseType.Focus()
            Return False
        End If

        ' Percent must be numeric and in the range (0, 100]. For example "100" passes, while "0"
        ' and "100.5" are rejected.
        If optPercent.Checked Then
            If IsNumeric(txtIncreasePercent.Text) = False Then
                Msg.Err("درصد صحیح نمی باشد", "خطا")
                txtIncreasePercent.Focus()
                Return False
            End If
            If CType(txtIncreasePercent.Text, Decimal) <= 0 Then
                Msg.Err("درصد صحیح نمی باشد", "خطا")
                txtIncreasePercent.Focus()
                Return False
            End If
            If CType(txtIncreasePercent.Text, Decimal) > 100 Then
                Msg.Err("درصد صحیح نمی باشد", "خطا")
                txtIncreasePercent.Focus()
                Return False
            End If

            'CHECK CHENGE FacTOR_TOT
            If CLS_H.Get_SumItemTot(PR_InvoiceReturnH_ID_) <> WelmeviaValidation.Validating.GetNumericValue(txtSumItemTot.Text, 0) Then
                If Msg.Question("جمع مبالغ کالاهای فاکتور تغییر یافته است" & vbCrLf & "آیا مبلغ جدید نمایش داده شود", "هشدار") = MsgBoxResult.Yes Then
                    txtSumItemTot.Text = CLS_H.Get_SumItemTot(PR_InvoiceReturnH_ID_).ToString("#,##0")
                    Calc_And_Show_Percent()
                Else
                    txtSumItemTot.Focus()
                    Return False
                End If
            End If
        End If

        ' In amount mode only a positive amount is required, and the percent is not checked.
        If optTot.Checked Then
            If ucmIncreaseTot.Value <= 0 Then
                Msg.Err("مبلغ صحیح نمی باشد", "خطا")
                ucmIncreaseTot.Focus()
                Return False
            End If
        End If

        Return True
    End Function
    ''' <summary>
    ''' The insert and the optional auto document share one transaction, so both are committed
    ''' together or neither is. A failed step jumps past Commit to RoleBack, and an exception is
    ''' caught with its message kept for Err_.MsgErr.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim bResult As Boolean = False
        Err_.ClearErr()

        Dim cn As New SqlClient.SqlConnection(CnString)
        Try
            cn.Open()
            Dim sq_tr As SqlClient.SqlTransaction = cn.BeginTransaction

            Dim U_Id As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            Dim cls As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnIncrease(sq_tr, cn)
            Dim CLS_H As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnH(sq_tr, cn)

            ' 1 is stored for percent mode and 2 for amount mode; 2 is the default if neither
            ' option is checked.
            Dim TypeOfIncreasAmount_ As Integer = 2 'MABLAGHI
            If optPercent.Checked Then
                TypeOfIncreasAmount_ = 1 'DARSADI
            ElseIf optTot.Checked Then
                TypeOfIncreasAmount_ = 2 'MABLAGHI
            End If
            'insert---------------------------
            If cls.Insert_(PR_InvoiceReturnH_ID_, _
                           ucfPR_InvoiceIncreaseType.ReturnId, _
                           TypeOfIncreasAmount_, _
                           txtIncreasePercent.Text, _
                           ucmIncreaseTot.Value, _
                           txtRowDesc.Text, _
                           U_Id) = False Then GoTo RoleBack
            'AUTO DOC CREATION----------------------------
            Dim Fperiod As Boolean = New ERP_DatabaseLayer.General.GN_AppSetting().Get_IsAC_AutoDoc_PR
            If Fperiod = True Then
                Dim CLS_AC As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(sq_tr, cn)
                Dim DocDate As String = CLS_H.Get_FDate(PR_InvoiceReturnH_ID_)
                If CLS_AC.Create_AutoDoc(PR_InvoiceReturnH_ID_, DocDate, _
                                         ERP_Common.Enums.AC_Fix_AutoDoc.PR_InvoiceReturnIncrease, _
                                         ERP_Common.Enums.GN_Fix_Systems.PR) = False Then GoTo RoleBack
            End If

            sq_tr.Commit()
            bResult = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
' This point is reached on success, on a failed step, and after a caught exception. bResult is
' True only if Commit ran.
RoleBack:
        If cn.State = ConnectionState.Open Then cn.Close()

        If bResult = False Then Err_.MsgErr()
        Return bResult
    End Function
    ''' <summary>
    ''' Loads the header's SumItemTot into txtSumItemTot with thousands separators, as the base for
    ''' percent calculations. A missing header leaves the box unchanged, and a non-numeric value
    ''' shows as -1.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim bRes As Boolean = False
        Err_.ClearErr()
        Try
            Dim cls_H As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnH
            Dim dt As New DataTable
            dt = cls_H.Select_By_RowID(PR_InvoiceReturnH_ID_)
            If dt.Rows.Count > 0 Then
                txtSumItemTot.Text = WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("SumItemTot"), -1).ToString("#,##0")
            End If

            bRes = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try

        If bRes = False Then Err_.MsgErr()
    End Sub
#End Region

#Region "---------------------------  Form Events ---------------------------"
    ''' <summary>
    ''' Public so other code can reload the list. The current row's RowID is captured before
    ''' rebinding, and Find then re-selects that row in the new data.
    ''' </summary>
    Public Sub Fill_Grid()
        Dim dt2 As New DataTable
        Set_current_RowID()
        Dim cls As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnIncrease
        dt2 = cls.Select_All(PR_InvoiceReturnH_ID_, "")
        Me.GridEX1.DataSource = dt2
        Me.GridEX1.Find(Me.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub
    ''' <summary>
    ''' Returns -1 when there is no current row or its RowID is not numeric.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Return

        If IsNothing(GridEX1.CurrentRow) Then Return
        If GridEX1.CurrentRow.RowIndex < 0 Then Return
        current_RowID = CType(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Int64)


    End Sub
    ''' <summary>
    ''' Order matters: the lookup filter is set before use, and the header total is loaded before
    ''' any percent calculation. Setting MinimumSize to the current size stops the form from
    ''' shrinking below its designed layout.
    ''' </summary>
    Private Sub FormLoadEvents()
        txtRowDesc.MaxLength = 500
        txtIncreasePercent.MaxLength = 5
        Set_ucf_Properties_ucfPR_InvoiceIncreaseType()
        SHOW_INFO_()
        Fill_Grid()
        Select Case FormMode_
            Case Enums.FrmNewEditModes.FRM_NEW
                Set_Percent_Or_Tot_Mode()
            Case Enums.FrmNewEditModes.FRM_EDIT
            ' View mode locks every input and hides the save button, so the form only displays the
            ' grid.
            Case Enums.FrmNewEditModes.FRM_VIEW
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
            Case Else
        End Select
        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()
    End Sub
    ''' <summary>
    ''' Limits the increase-type lookup to active rows of the current company. The company RowID is
    ''' written into the SQL filter as a number.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfPR_InvoiceIncreaseType()
        With Me.ucfPR_InvoiceIncreaseType
            .ConnectionString = CnString
            Dim WhereClause_ As String = ""
            WhereClause_ = "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            WhereClause_ = WhereClause_ & "AND (IsActive=1)" & vbCrLf
            .WhereClause = WhereClause_
        End With
    End Sub
    ''' <summary>
    ''' Resets the inputs after a successful insert. Setting the percent to "0" also zeroes the
    ''' amount through TextChanged, and ID -1 makes the type count as unchosen again.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtRowDesc.Text = ""
        txtIncreasePercent.Text = "0"
        ucmIncreaseTot.Value = 0
        ucfPR_InvoiceIncreaseType.ID = -1
        ucfPR_InvoiceIncreaseType.Focus()
    End Sub
    ''' <summary>
    ''' Runs only in FRM_NEW. Each switch zeroes both values, then makes the chosen input editable
    ''' and the other read-only with the Info background colour.
    ''' </summary>
    Private Sub Set_Percent_Or_Tot_Mode()
        Try
            If FormMode_ <> Enums.FrmNewEditModes.FRM_NEW Then
                Return
            End If
            txtIncreasePercent.Text = "0"
            ucmIncreaseTot.Value = 0
            If optPercent.Checked Then
                ucmIncreaseTot.txtMoneyReadOnly = True
                ucmIncreaseTot.txtMoneyBackColor = SystemColors.Info
                ucmIncreaseTot.txtMoneyTabStop = False
                ucmIncreaseTot.TabStop = False

                txtIncreasePercent.ReadOnly = False
                txtIncreasePercent.BackColor = SystemColors.Window
                txtIncreasePercent.TabStop = True
            ElseIf optTot.Checked Then
                ucmIncreaseTot.txtMoneyReadOnly = False
                ucmIncreaseTot.txtMoneyBackColor = SystemColors.Window
                ucmIncreaseTot.txtMoneyTabStop = True
                ucmIncreaseTot.TabStop = True

                txtIncreasePercent.ReadOnly = True
                txtIncreasePercent.BackColor = SystemColors.Info
                txtIncreasePercent.TabStop = False
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The amount is percent × item total / 100. For example, 10 percent of 1,500,000 gives
    ''' 150,000. Any failure is swallowed, so the amount keeps its previous value.
    ''' </summary>
    Private Sub Calc_And_Show_Percent()
        Try
            Dim PercentValue As Decimal = WelmeviaValidation.Validating.GetNumericValue(txtIncreasePercent.Text, Decimal.Zero)
            Dim FactorTot As Decimal = WelmeviaValidation.Validating.GetNumericValue(txtSumItemTot.Text, Decimal.Zero)
            Dim TotalPercentIncrease As Decimal = 0
            TotalPercentIncrease = (PercentValue * FactorTot) / 100
            ucmIncreaseTot.Value = TotalPercentIncrease
        Catch ex As Exception
        End Try

    End Sub
    Private Sub LoadSettings()
        Try

            ClsGeneral.SetDatagridviewStyle(Me.GridEX1)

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

#Region "---------------------------  Delete Record & IUD ---------------------------"
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        DeleteRecord()
    End Sub
    ''' <summary>
    ''' Deletes all selected rows in one transaction after a permission check and a confirmation. A
    ''' zero selection or a "No" answer leaves everything unchanged.
    ''' </summary>
    Private Sub DeleteRecord()
        Dim bResult As Boolean = False
        If General.GN_Validation.CanDelete(True) = False Then Exit Sub

        Dim Selecteditems As Integer = GridEX1.SelectedItems.Count
        If Selecteditems = 0 Then
            Exit Sub
        End If
        If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then
            Exit Sub
        End If

        bResult = False
        Err_.ClearErr()
        Dim cn As New SqlClient.SqlConnection(CnString)
        Dim delete_count As Integer = 0
        With ProgressBarItem1
            .Visible = True
            ' The progress bar steps once per selected row.
            .Maximum = Selecteditems
            .Minimum = 0
            .Value = 0
        End With
        Try
            cn.Open()
            Dim sq_tr As SqlClient.SqlTransaction = cn.BeginTransaction
            Dim cls As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnIncrease(sq_tr, cn)
            Dim CLS_H As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnH(sq_tr, cn)

            ' On the first failed delete the grid moves to the failing row and the jump to
            ' RoleBack skips Commit. Rows deleted earlier in the loop were never committed.
            Dim ids As Int64 = -1
            For Each item As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                ids = CType(WelmeviaValidation.Validating.GetNumericValue(item.GetRow.Cells("RowID").Value, -1), Int64)
                If cls.Delete_(CType(WelmeviaValidation.Validating.GetNumericValue(ids, -1), Int64)) = False Then
                    GridEX1.MoveTo(item.GetRow)
                    GoTo RoleBack
                End If
                ProgressBarItem1.Value += 1
                ' DoEvents lets the progress bar repaint during long deletes.
                My.Application.DoEvents()
                delete_count += 1
            Next
            'AUTO DOC CREATION----------------------------
            Dim Fperiod As Boolean = New ERP_DatabaseLayer.General.GN_AppSetting().Get_IsAC_AutoDoc_PR
            If Fperiod = True Then
                Dim CLS_AC As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(sq_tr, cn)
                Dim DocDate As String = CLS_H.Get_FDate(PR_InvoiceReturnH_ID_)
                If CLS_AC.Create_AutoDoc(PR_InvoiceReturnH_ID_, DocDate, _
                                        ERP_Common.Enums.AC_Fix_AutoDoc.PR_InvoiceReturnIncrease, _
                                        ERP_Common.Enums.GN_Fix_Systems.PR) = False Then GoTo RoleBack
            End If

            sq_tr.Commit()
            bResult = True
RoleBack:
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        Finally
        End Try
        If cn.State = ConnectionState.Open Then cn.Close()

        ' The grid, the count message and the caller's summary are updated only after a commit.
        ' delete_count is 0 only when the selection yielded no rows to delete.
        If bResult Then
            If delete_count > 0 Then
                Fill_Grid()
                Msg.Info("تعداد " & delete_count.ToString & " رکورد حذف گردید ")
                If IsNothing(CalledForm_) = False Then
                    If TypeOf CalledForm_ Is PR_FrmNewInvoiceReturnH Then
                        Dim this_form As PR_FrmNewInvoiceReturnH = CalledForm_
                        If this_form.Visible Then
                            this_form.SHOW_INFO_Summurize()
                        End If
                    End If
                End If
            End If
        Else
            Err_.MsgErr()
        End If

        ' The progress bar is hidden on every path after the dialog checks, including failures.
        ProgressBarItem1.Visible = False
    End Sub
#End Region


End Class
