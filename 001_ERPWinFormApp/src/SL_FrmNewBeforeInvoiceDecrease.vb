' A dialog that records deduction rows against one pre-invoice header, identified by
' SL_BeforeInvoiceH_ID_. On load it reads the header's item total, fills the grid with that
' header's existing deduction rows and sets up percent or amount entry. Saving validates the
' input, inserts one row inside its own SQL transaction, reloads the grid at the previously
' selected RowID and clears the entry fields. Deleting removes every selected grid row in a single
' transaction. After a save or delete, a visible calling SL_FrmNewBeforeInvoiceH is told to
' refresh its summary.
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports ERP_Common.General
Imports System.Data.SqlClient
Imports Janus.Windows.GridEX
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaDateTime
Imports WelmeviaLibrary.WelmeviaTools
Imports WelmeviaLibrary.WelmeviaValidation
Imports MelriRia
Imports WelmeviaLibrary.WelmeviaControlValidation
Public Class SL_FrmNewBeforeInvoiceDecrease

#Region " متغیرهای مورد نیاز فرم "
    ''' <summary>
    ''' The caller sets this before showing the form. New is the only mode in which SaveData
    ''' inserts; Edit has no save branch, and View locks every input control during load.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.New
    ''' <summary>
    ''' When this is a visible SL_FrmNewBeforeInvoiceH, its SHOW_INFO_Summurize is called after a
    ''' save or a delete so its totals follow the deduction rows.
    ''' </summary>
    Public CalledForm_ As Windows.Forms.Form = Nothing
    ''' <summary>
    ''' Holds the RowID of the grid row that was current before a reload, so Fill_Grid can select it
    ''' again; -1 means no row.
    ''' </summary>
    Dim current_RowID As Int64 = -1
    ''' <summary>
    ''' Must be set before Load, because SHOW_INFO_, Fill_Grid, Validating_ and INSERT_ all read and
    ''' write rows for this header ID.
    ''' </summary>
    Public SL_BeforeInvoiceH_ID_ As Int64 = -1

#End Region

#Region " رویدادهای فرم "

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveHeader.Click
        SaveData()
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' Escape closes the form and F2 saves. F3 and Insert are caught here but do nothing.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode

            Case Windows.Forms.Keys.Escape
                btnExit.PerformClick()

            Case Windows.Forms.Keys.F2
                btnSaveHeader.PerformClick()

            Case Windows.Forms.Keys.F3

            Case Windows.Forms.Keys.Insert

        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Enter is swallowed and replaced by a TAB keystroke, so pressing Enter moves focus to the
    ''' next control instead of typing into the box.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
         Handles txtRowDesc.KeyDown, txtDecreasePercent.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                System.Windows.Forms.SendKeys.Send("{TAB}")
        End Select
    End Sub

#End Region

#Region " رویدادهای GridEX "

    Private Sub GridEX1_CurrentCellChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridEX1.CurrentCellChanged
    End Sub

    ''' <summary>
    ''' Home and End jump to the first or last row, but only when the grid holds at least one row.
    ''' </summary>
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Home
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveFirst()
                End If

            Case Windows.Forms.Keys.End
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveLast()
                End If
        End Select
    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
    End Sub

    Private Sub GridEX1_ColumnButtonClick(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick
    End Sub
#End Region

#Region " رویدادهای آپشن های درصدی یا مبلغی "

    ''' <summary>
    ''' Enter on the percent option sends focus straight to the percent box that this option makes
    ''' editable.
    ''' </summary>
    Private Sub optPercent_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles optPercent.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                txtDecreasePercent.Focus()

        End Select
    End Sub

    ''' <summary>
    ''' Enter on the amount option sends focus to the amount control, which is editable in this
    ''' mode.
    ''' </summary>
    Private Sub optTot_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles optTot.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                ucmDecreaseTot.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Both options share this handler, so switching in either direction resets the values and
    ''' swaps which field can be edited.
    ''' </summary>
    Private Sub optPercent_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optPercent.CheckedChanged, optTot.CheckedChanged
        Set_Percent_Or_Tot_Mode()
    End Sub


#End Region

#Region " رویدادهای کنترل های ورود اطلاعات "

    ''' <summary>
    ''' Each change to the percent text recomputes the deduction amount, so in percent mode the
    ''' amount always follows the typed percent.
    ''' </summary>
    Private Sub txtIncreasePercent_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDecreasePercent.TextChanged
        Calc_And_Show_Percent()
    End Sub

#End Region

#Region "روال های ثبت اطلاعات "
    ''' <summary>
    ''' An insert is attempted only in New mode. The caller refresh below runs whenever validation
    ''' passes, even if the insert then failed.
    ''' </summary>
    Private Sub SaveData()
        If Validating_() = False Then Exit Sub
        Select Case FormMode_
            Case Enums.FrmNewEditModes.New
                If INSERT_() Then
                    Fill_Grid()
                    CLEAR_DATA_()

                End If

            Case Enums.FrmNewEditModes.Edit

        End Select
        If Not IsNothing(CalledForm_) Then
            If TypeOf (CalledForm_) Is SL_FrmNewBeforeInvoiceH Then
                Dim frm As SL_FrmNewBeforeInvoiceH
                frm = CType(CalledForm_, SL_FrmNewBeforeInvoiceH)
                If frm.Visible Then
                    frm.SHOW_INFO_Summurize()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' درستی ورود اطلاعات و معتبر بو دن آنها را کنترل می کند
    ''' </summary>
    Private Function Validating_() As Boolean
        ' Used to read the header's current item total from the database, so it can be compared
        ' with the total shown on the form.
        Dim Temp_ As New ERP_DatabaseLayer.Sale.SL_BeforeInvoiceH

        ' The description is trimmed, its extra blanks removed and the result passed through
        ' GetFarsi. Writing it back to the text box means the cleaned text is what gets saved.
        txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text.Trim)

        '-------------------------------------------------------------------------------
        'RowName
        If ucfSL_InvoiceDecreaseType.ReturnId = -1 Then
            Msg.Err("نوع کسورات را تعیین نمایید", "خطا")
            ucfSL_InvoiceDecreaseType.Focus()
            Return False
        End If
        '-------------------------------------------------------------------------------
        If optPercent.Checked Then
            If Not IsNumeric(txtDecreasePercent.Text) Then
                Msg.Err("درصد صحیح نمی باشد", "خطا")
                txtDecreasePercent.Focus()
                Return False
            ElseIf CType(txtDecreasePercent.Text, Decimal) <= 0 Then
                Msg.Err("درصد صحیح نمی باشد", "خطا")
                txtDecreasePercent.Focus()
                Return False
            ElseIf CType(txtDecreasePercent.Text, Decimal) > 100 Then
                Msg.Err("درصد صحیح نمی باشد", "خطا")
                txtDecreasePercent.Focus()
                Return False
        
            ElseIf Temp_.Get_SumItemTot(SL_BeforeInvoiceH_ID_) <> _
                WelmeviaValidation.Validating.GetNumericValue(txtSumItemTot.Text, 0) Then

                ' The stored item total is read again and compared with the displayed figure. If
                ' it changed since load, the user can take the new total, which also recomputes
                ' the amount, or cancel the save and be sent to the total field.
                If Msg.Question("جمع مبالغ کالاهای فاکتور تغییر یافته است" & vbNewLine & _
                               "آیا مبلغ جدید نمایش داده شود", "هشدار") = MsgBoxResult.Yes Then

                    txtSumItemTot.Text = (Temp_.Get_SumItemTot(SL_BeforeInvoiceH_ID_)).ToString("#,##0")


                    Calc_And_Show_Percent()

                Else
                    txtSumItemTot.Focus()
                    Return False

                End If

            End If

        End If

        ' Amount mode only requires a positive amount. In percent mode the amount is not checked
        ' here because it is derived from the percent.
        If optTot.Checked Then
            If ucmDecreaseTot.Value <= 0 Then
                Msg.Err("مبلغ صحیح نمی باشد", "خطا")
                ucmDecreaseTot.Focus()
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Opens its own connection and transaction. If Insert_ returns False, Exit Try skips the
    ''' commit and the method returns False. A thrown exception has its message stored in Err_,
    ''' which is shown after the connection is closed.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim res As Boolean = False
        Err_.ClearErr()

        Dim cn As New SqlConnection(CnString)
        Dim trn As SqlTransaction

        Try
            cn.Open()
            trn = cn.BeginTransaction
            ' A fresh unique identifier is passed to Insert_ as the row's code.
            Dim code As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString

            Dim tmp_IH As New ERP_DatabaseLayer.Sale.SL_BeforeInvoiceDecrease(trn, cn)

            ' The row type is 1 for percent and 2 for a fixed amount; it stays 2 if neither option
            ' is checked.
            Dim IsRowPercent As Integer = 2

            If optPercent.Checked Then
                IsRowPercent = 1
            ElseIf optTot.Checked Then
                IsRowPercent = 2
            End If

            ' Both the percent and the amount are sent whatever the mode. In amount mode the
            ' percent text was reset to "0" by Set_Percent_Or_Tot_Mode, so the conversion
            ' succeeds.
            If Not tmp_IH.Insert_(SL_BeforeInvoiceH_ID_, _
                                  CLng(ucfSL_InvoiceDecreaseType.ReturnId), _
                                  IsRowPercent, _
                                  CType(txtDecreasePercent.Text, Decimal), _
                                  ucmDecreaseTot.Value, _
                                  txtRowDesc.Text, _
                                  code) Then
                Exit Try
            End If

            trn.Commit()
            res = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try

        ' The connection is closed on both the success and the failure paths. The stored error is
        ' shown only when the insert was not committed.
        If cn.State = ConnectionState.Open Then cn.Close()

        If Not res Then Err_.MsgErr()

        Return res
    End Function

    ''' <summary>
    ''' Puts the header's SumItemTot into the total field. A missing value shows as -1, and if no
    ''' header row is found the field is left unchanged.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim res As Boolean = False
        Err_.ClearErr()
        Try
            Dim SL_BeforeH As New ERP_DatabaseLayer.Sale.SL_BeforeInvoiceH
            Dim dt As New DataTable
            dt = SL_BeforeH.Select_By_RowID(SL_BeforeInvoiceH_ID_)
            If dt.Rows.Count > 0 Then
                With dt.Rows(0)
                    txtSumItemTot.Text = _
                            WelmeviaValidation.Validating.GetNumericValue(.Item("SumItemTot"), -1).ToString("#,##0")
                End With
            End If

            res = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try

        If Not res Then Err_.MsgErr()
    End Sub

    ''' <summary>
    ''' The current RowID is captured before the data source is replaced, then Find selects that row
    ''' again. With -1 no row matches and the grid keeps its default position.
    ''' </summary>
    Public Sub Fill_Grid()
        Dim dtInfo As New DataTable
        Set_current_RowID()
        Dim SL_BeforeInvoiceDecrease As New ERP_DatabaseLayer.Sale.SL_BeforeInvoiceDecrease
        dtInfo = SL_BeforeInvoiceDecrease.Select_All(SL_BeforeInvoiceH_ID_, "")
        GridEX1.DataSource = dtInfo

        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, _
                 (current_RowID), -1, 1)
    End Sub

    ''' <summary>
    ''' Falls back to -1 when there is no current row or the current row has a negative index, and
    ''' also when the RowID cell holds no number.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = Convert.ToInt64( _
            WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, _
            -1))
    End Sub

#End Region

#Region " روال های بار گذاری فرم "

    ''' <summary>
    ''' Order matters: the lookup is configured, the header total is loaded and the grid is filled
    ''' before mode setup. Set_Percent_Or_Tot_Mode then overwrites the percent and amount with 0.
    ''' </summary>
    Private Sub FormLoadEvents()
        txtRowDesc.MaxLength = 500
        ' Five characters are enough for values such as "100" or "12.50".
        txtDecreasePercent.MaxLength = 5
        Set_ucf_Properties_ucfSL_InvoiceDecreaseType()
        SHOW_INFO_()
        Fill_Grid()


        Select Case FormMode_
            Case Enums.FrmNewEditModes.New
                Set_Percent_Or_Tot_Mode()


            Case Enums.FrmNewEditModes.Edit

            ' View mode makes every input read-only, disables the options, the lookup button, save
            ' and delete, and hides the save button.
            Case Enums.FrmNewEditModes.View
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

        ' The size at load becomes the minimum size, so the window can grow but never shrink below
        ' its starting layout.
        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()
    End Sub

    ''' <summary>
    ''' Restricts the deduction-type lookup to the current company's active types. For example,
    ''' company RowID 7 gives "(GN_Company_ID = 7) AND (IsActive=1)".
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfSL_InvoiceDecreaseType()
        Dim Tmp_ As String

        With ucfSL_InvoiceDecreaseType
            .ConnectionString = PublicVariables.CnString
            Tmp_ = ""

            Tmp_ += "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & _
                vbNewLine
            Tmp_ += "AND (IsActive=1)" & vbNewLine

            .WhereClause = Tmp_

        End With

    End Sub

    ''' <summary>
    ''' Runs after a successful insert, ready for the next row. The chosen option is kept and focus
    ''' returns to the type lookup. Setting the percent to "0" also fires the recompute, which sets
    ''' the amount to 0.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtRowDesc.Text = ""
        txtDecreasePercent.Text = "0"
        ucmDecreaseTot.Value = 0
        ucfSL_InvoiceDecreaseType.ID = -1
        ucfSL_InvoiceDecreaseType.Focus()
    End Sub


#End Region

#Region " روال های تنظیمات فرم "

    ''' <summary>
    ''' Takes effect only in New mode and zeroes both values before swapping editability. Any
    ''' exception raised by the controls is swallowed.
    ''' </summary>
    Private Sub Set_Percent_Or_Tot_Mode()
        Try
            If FormMode_ = Enums.FrmNewEditModes.New Then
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
            End If

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Computes the amount as percent × total / 100. For example, 12.5 percent of a total that
    ''' reads as 2000000 gives 250000. Unparsable text counts as 0, so the amount becomes 0.
    ''' </summary>
    Private Sub Calc_And_Show_Percent()
        Try
            Dim Percent As Decimal = WelmeviaValidation.Validating.GetNumericValue(txtDecreasePercent.Text, 0)
            Dim SumItemTot As Decimal = WelmeviaValidation.Validating.GetNumericValue(txtSumItemTot.Text, 0)
            Dim NewPriceTot As Decimal = 0
            NewPriceTot = (Percent * SumItemTot) / 100
            ucmDecreaseTot.Value = NewPriceTot
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Called last in FormLoadEvents, so the grid style is applied after the data is bound;
    ''' failures are ignored.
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

#End Region

#Region " روال های حذف اطلاعات "

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        DeleteRecord()
    End Sub

    ''' <summary>
    ''' Deletes every selected row in one transaction. The first Delete_ that fails moves the grid
    ''' to that row and skips the commit, so none of the deletions are committed. DoEvents keeps the
    ''' progress bar painting during the loop.
    ''' </summary>
    Private Sub DeleteRecord()
        Dim SelectedRowCount As Integer = GridEX1.SelectedItems.Count

        If SelectedRowCount = 0 Then Exit Sub
        If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub

        Dim res As Boolean = False

        Err_.ClearErr()
        Dim cn As New SqlConnection(CnString)
        Dim trn As SqlTransaction
        Dim DelCount As Integer = 0

        With ProgressBarItem1
            .Visible = True

            .Maximum = SelectedRowCount
            .Minimum = 0
            .Value = 0

        End With


        Try
            cn.Open()
            trn = cn.BeginTransaction
            Dim tmp_IH As New ERP_DatabaseLayer.Sale.SL_BeforeInvoiceDecrease(trn, cn)
            Dim RowID_ As Int64

            For Each Selected_Row As GridEXSelectedItem In GridEX1.SelectedItems
                ' A row without a numeric RowID is passed to Delete_ as -1.
                RowID_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(Selected_Row.GetRow.Cells("RowID").Value, _
                    -1))

                If Not tmp_IH.Delete_(Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(RowID_, -1))) Then
                    GridEX1.MoveTo(Selected_Row.GetRow)
                    Exit Try
                End If

                With ProgressBarItem1
                    .Value += 1
                    My.Application.DoEvents()
                End With
                DelCount += 1
            Next

            trn.Commit()
            res = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try

        If cn.State = ConnectionState.Open Then cn.Close()

        ' The reload, the count message and the caller refresh happen only when the transaction
        ' committed and at least one row was removed.
        If res Then
            If DelCount > 0 Then
                Fill_Grid()
                Msg.Info("تعداد " & DelCount.ToString & " رکورد حذف گردید ")

                If Not IsNothing(CalledForm_) Then
                    If TypeOf (CalledForm_) Is SL_FrmNewBeforeInvoiceH Then
                        Dim frm As SL_FrmNewBeforeInvoiceH
                        frm = CType(CalledForm_, SL_FrmNewBeforeInvoiceH)
                        If frm.Visible Then
                            frm.SHOW_INFO_Summurize()
                        End If
                    End If
                End If

            End If
        Else
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If

        ' The progress bar is hidden whether the deletion succeeded or failed.
        ProgressBarItem1.Visible = False

    End Sub

#End Region

End Class
