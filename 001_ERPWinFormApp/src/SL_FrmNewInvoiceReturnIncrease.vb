' Adds and deletes increase rows for one sale invoice return header, identified by
' SL_InvoiceReturnH_ID_, which the caller sets along with FormMode_ and CalledForm_ before the
' form loads. On load it shows the header's item total, fills the grid with the header's existing
' increase rows and, in view mode, locks every input. The user picks either a percent, from which
' the amount is computed against the item total, or a fixed amount. Save validates and inserts the
' row inside a SQL transaction, and Delete removes the selected grid rows inside one. When the
' sale auto-document setting is on, each operation rebuilds the header's accounting document in
' that same transaction, and afterwards a visible calling header form is asked to refresh its
' summary.
Imports ERP_Common
Imports System.Data.DataRowExtensions
Imports System.Data.SqlClient
Imports ERP_DatabaseLayer.Sale
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports MelriRia
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.General
Imports DevComponents.DotNetBar
Imports Janus.Windows.GridEX

Public Class SL_FrmNewInvoiceReturnIncrease
    ''' <summary>
    ''' Controls behaviour: NewMode lets Save insert and enables the percent/amount switching,
    ''' ViewMode makes every input read-only, and EditMode has no save action here.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.NewMode
    ''' <summary>
    ''' When this is a visible SL_FrmNewInvoiceReturnH, its SHOW_INFO_Summurize is called after a
    ''' save and after a successful delete so its totals match the rows edited here.
    ''' </summary>
    Public CalledForm_ As System.Windows.Forms.Form = Nothing

    ''' <summary>
    ''' RowID of the grid's current row, captured just before the grid is refilled so the same row
    ''' can be selected again; -1 means no row.
    ''' </summary>
    Private current_RowID As Int64 = -1
    ''' <summary>
    ''' Header whose rows are listed, inserted and deleted and whose auto document is rebuilt; it
    ''' must be set before Load because FormLoadEvents queries it right away.
    ''' </summary>
    Public SL_InvoiceReturnH_ID_ As Int64 = -1


#Region "Buttons & Forms Events"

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
    ''' Escape and F2 reuse the button handlers so keyboard and mouse go through the same code; F3
    ''' and Insert are caught but do nothing.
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
    ''' Enter acts as Tab in these boxes; suppressing the key press stops the Enter from reaching
    ''' the text box itself.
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

    ''' <summary>
    ''' Home and End jump to the first or last grid row, only when the grid has rows.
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
    ''' Enter on the percent option moves straight to the percent box it enables.
    ''' </summary>
    Private Sub optPercent_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles optPercent.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                txtIncreasePercent.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Enter on the amount option moves straight to the amount box it enables.
    ''' </summary>
    Private Sub optTot_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles optTot.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                ucmIncreaseTot.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Both options share this handler, so switching either way resets both values to zero and
    ''' swaps which box is editable.
    ''' </summary>
    Private Sub optPercent_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optPercent.CheckedChanged, optTot.CheckedChanged
        Set_Percent_Or_Tot_Mode()
    End Sub

    ''' <summary>
    ''' Each keystroke in the percent box recomputes the amount, so the amount box always shows
    ''' percent × item total.
    ''' </summary>
    Private Sub txtIncreasePercent_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIncreasePercent.TextChanged
        Calc_And_Show_Percent()
    End Sub

#End Region

    ''' <summary>
    ''' Only validated input is inserted; the grid is refilled and the inputs cleared only after a
    ''' successful insert, while the caller's summary is refreshed once validation passes, whatever
    ''' the insert returned.
    ''' </summary>
    Private Sub SaveData()

        If Validating_() = False Then Exit Sub
        Select Case FormMode_
            Case Enums.FrmNewEditModes.NewMode
                If INSERT_() Then
                    Fill_Grid()
                    CLEAR_DATA_()
                End If
            Case Enums.FrmNewEditModes.EditMode
        End Select

        If IsNothing(CalledForm_) = False Then
            If TypeOf CalledForm_ Is SL_FrmNewInvoiceReturnH Then
                Dim CallerForm As SL_FrmNewInvoiceReturnH = CType(CalledForm_, SL_FrmNewInvoiceReturnH)
                If CallerForm.Visible Then
                    CallerForm.SHOW_INFO_Summurize()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns False at the first failed check after showing a message and focusing the offending
    ''' control. The description is normalised first, so the cleaned text is what gets saved.
    ''' Percent must be numeric and in the range above 0 up to 100: "0" and "100.5" fail, "100"
    ''' passes.
    ''' </summary>
    Private Function Validating_() As Boolean

        Dim InvoiceH_Obj As New SL_InvoiceReturnH
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim())
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text.Trim())

        If ucfSL_InvoiceIncreaseType.ReturnId = -1 Then
            Msg.Err("نوع اضافات را تعیین نمایید", "خطا")
            ucfSL_InvoiceIncreaseType.Focus() : Return False
        End If

        If optPercent.Checked Then
            If IsNumeric(txtIncreasePercent.Text) = False Then
                Msg.Err("درصد صحیح نمی باشد", "خطا")
                txtIncreasePercent.Focus() : Return False
            End If
            If CDec(txtIncreasePercent.Text) <= 0 Then
                Msg.Err("درصد صحیح نمی باشد", "خطا")
                txtIncreasePercent.Focus() : Return False
            End If
            If CDec(txtIncreasePercent.Text) > 100 Then
                Msg.Err("درصد صحیح نمی باشد", "خطا")
                txtIncreasePercent.Focus() : Return False
            End If
            ' The item total read from the database is compared with the one shown at load; if it
            ' changed, answering Yes redisplays it and recomputes the amount so the saved amount
            ' uses the current total, and any other answer stops the save.
            If InvoiceH_Obj.Get_SumItemTot(SL_InvoiceReturnH_ID_) <> WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtSumItemTot.Text, 0) Then
                If Msg.Question("جمع مبالغ کالاهای فاکتور تغییر یافته است" + ControlChars.NewLine + _
                                "آیا مبلغ جدید نمایش داده شود", "هشدار") = MsgBoxResult.Yes Then
                    txtSumItemTot.Text = InvoiceH_Obj.Get_SumItemTot(SL_InvoiceReturnH_ID_).ToString("#,##0")
                    Calc_And_Show_Percent()
                Else
                    txtSumItemTot.Focus() : Return False
                End If
            End If
        End If

        ' In amount mode only the amount is checked; the percent box holds the "0" written when
        ' the mode was switched, so the CDec in INSERT_ still gets a number.
        If optTot.Checked Then
            If ucmIncreaseTot.Value <= 0 Then
                Msg.Err("مبلغ صحیح نمی باشد", "خطا")
                ucmIncreaseTot.Focus() : Return False
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Both data objects and the auto-document builder share one connection and transaction, so the
    ''' new row and the rebuilt document are committed together. Each Exit Try skips the Commit, and
    ''' closing the connection then drops the uncommitted work. On any failure the stored error is
    ''' shown and False is returned.
    ''' </summary>
    Private Function INSERT_() As Boolean

        Dim result As Boolean = False
        ' Cleared first so the message shown on failure belongs to this attempt only.
        PublicVariables.Err_.ClearErr()

        Dim cn As New SqlConnection(PublicVariables.CnString)

        Try

            cn.Open()
            Dim trn As SqlTransaction = cn.BeginTransaction()
            Dim unique_identifier As String = Functions.Get_UniqueIdentifier().ToString()

            Dim InvoiceIncrease_Obj As New SL_InvoiceReturnIncrease(trn, cn)
            Dim InvoiceH_Obj As New SL_InvoiceReturnH(trn, cn)

            ' Type 1 means percent and 2 means fixed amount; 2 is kept when neither option is
            ' checked. Both the percent and the amount are passed, and in percent mode the amount
            ' is the computed one, e.g. 5 and 60,000 for an item total of 1,200,000.
            Dim increasetype As Integer = 2
            If optPercent.Checked Then
                increasetype = 1
            ElseIf optTot.Checked Then
                increasetype = 2
            End If

            If InvoiceIncrease_Obj.Insert_(SL_InvoiceReturnH_ID_, _
                                        CLng(ucfSL_InvoiceIncreaseType.ReturnId), _
                                        increasetype, _
                                        CDec(txtIncreasePercent.Text), _
                                        ucmIncreaseTot.Value, _
                                        txtRowDesc.Text, _
                                        unique_identifier) = False Then Exit Try

            'Auto Doc --------------------------
            Dim settingBLL As New GN_AppSetting
            ' The setting object is built without the transaction's connection, so the flag is
            ' read outside the transaction.
            Dim IsAutoDoc As Boolean = settingBLL.Get_IsAC_AutoDoc_SL()
            If IsAutoDoc = True Then
                Dim AutoDoc As New Accounting.AC_AutoDoc(trn, cn)
                ' The accounting document takes the header's date, read through the transaction's
                ' connection.
                Dim AutoDocDate As String = InvoiceH_Obj.Get_FDate(SL_InvoiceReturnH_ID_)
                If AutoDoc.Create_AutoDoc(SL_InvoiceReturnH_ID_, _
                                AutoDocDate, _
                                Enums.AC_Fix_AutoDoc.SL_InvoiceReturnH, _
                                Enums.GN_Fix_Systems.Sale) = False Then Exit Try
            End If

            trn.Commit()
            result = True

        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try

        ' The connection is closed on success and on failure alike.
        If cn.State = ConnectionState.Open Then cn.Close()

        If result = False Then PublicVariables.Err_.MsgErr()

        Return result

    End Function

    ''' <summary>
    ''' Fills the item total box from the header row, formatted with thousand separators and no
    ''' decimals; when no row is found the box keeps its previous text. Errors are reported through
    ''' the shared error object.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim result As Boolean = False
        PublicVariables.Err_.ClearErr()

        Try

            Dim invoiceH_Obj As New SL_InvoiceReturnH()
            Dim dt As New DataTable
            dt = invoiceH_Obj.Select_By_RowID(SL_InvoiceReturnH_ID_)
            If dt.Rows.Count > 0 Then
                txtSumItemTot.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("SumItemTot"), -1).ToString("#,##0")
            End If

            result = True

        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message

        End Try

        If result = False Then PublicVariables.Err_.MsgErr()

    End Sub

    ''' <summary>
    ''' Remembers the current RowID, rebinds the grid to the header's rows, then searches the RowID
    ''' column so the same row stays selected; a deleted or -1 RowID simply finds nothing.
    ''' </summary>
    Sub Fill_Grid()

        Dim dt As New DataTable

        Set_current_RowID()

        Dim BLL As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnIncrease
        dt = BLL.Select_All(SL_InvoiceReturnH_ID_, "")

        GridEX1.DataSource = dt
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, current_RowID, -1, 1)

    End Sub

    ''' <summary>
    ''' Always starts from -1 and leaves it there when the grid has no current row or the current
    ''' row has a negative RowIndex.
    ''' </summary>
    Private Sub Set_current_RowID()

        current_RowID = -1

        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

    End Sub

    ''' <summary>
    ''' Order matters: the type lookup is configured before use, the item total is shown before
    ''' anything can compute a percent, and option-based locking runs only in NewMode. The window's
    ''' designed size becomes its minimum size.
    ''' </summary>
    Private Sub FormLoadEvents()

        txtRowDesc.MaxLength = 500
        ' Five characters are enough for values such as "100" or "12.75".
        txtIncreasePercent.MaxLength = 5
        Set_ucf_Properties_ucfSL_InvoiceIncreaseType()

        SHOW_INFO_()
        Fill_Grid()

        Select Case FormMode_
            Case Enums.FrmNewEditModes.NewMode

                Set_Percent_Or_Tot_Mode()

            Case Enums.FrmNewEditModes.EditMode

            Case Enums.FrmNewEditModes.ViewMode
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
                ucfSL_InvoiceIncreaseType.ButtonEnabled = False

                btnSaveHeader.Visible = False
                btnSaveHeader.Enabled = False

                btnDelete.Enabled = False

        End Select

        Me.MinimumSize = Me.Size

        SetUserAccess()
        LoadSettings()
    End Sub

    Private Sub Set_ucf_Properties_ucfSL_InvoiceIncreaseType()

        ' Limits the increase type lookup to active types of the current company; the filter is
        ' SQL text built from the company's numeric RowID.
        With ucfSL_InvoiceIncreaseType
            .ConnectionString = PublicVariables.CnString
            Dim WhereClause As String = ""
            WhereClause &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & ControlChars.NewLine
            WhereClause &= "AND (IsActive=1)" & ControlChars.NewLine
            .WhereClause = WhereClause

        End With

    End Sub

    ''' <summary>
    ''' Readies the form for the next row after an insert; writing "0" to the percent box fires
    ''' TextChanged, which recomputes the amount as 0 as well.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtRowDesc.Text = "" : txtIncreasePercent.Text = "0" : ucmIncreaseTot.Value = 0
        ucfSL_InvoiceIncreaseType.ID = -1 : ucfSL_InvoiceIncreaseType.Focus()
    End Sub

    ''' <summary>
    ''' Runs only in NewMode: the box for the checked option becomes editable with a window
    ''' background, the other becomes read-only with an info background and is skipped by Tab. Any
    ''' exception is ignored.
    ''' </summary>
    Private Sub Set_Percent_Or_Tot_Mode()
        Try
            If FormMode_ = Enums.FrmNewEditModes.NewMode Then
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
    ''' Amount = percent × item total / 100; for example 5 and "1,200,000" give 60,000. Text that
    ''' cannot be read as a number counts as 0, so the amount becomes 0.
    ''' </summary>
    Private Sub Calc_And_Show_Percent()
        Try
            Dim Percent As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtIncreasePercent.Text, 0)
            Dim SumItemTot As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtSumItemTot.Text, 0)
            Dim IncreaseTot As Decimal = 0
            IncreaseTot = (Percent * SumItemTot) / 100
            ucmIncreaseTot.Value = IncreaseTot
        Catch ex As Exception
        End Try
    End Sub

#Region "Settings & Access"

    ''' <summary>
    ''' Grid styling is applied last, after the data is bound; a styling error is ignored so the
    ''' form still opens.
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

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        DeleteRecord()
    End Sub
    ''' <summary>
    ''' Deletes every selected grid row inside one transaction, stopping at the first failure: the
    ''' grid moves to the row that failed and nothing is committed. The auto document is rebuilt
    ''' afterwards in the same transaction. The progress bar counts the deleted rows and is hidden
    ''' again at the end.
    ''' </summary>
    Private Sub DeleteRecord()

        Dim RowsCount As Integer = GridEX1.SelectedItems.Count
        If RowsCount = 0 Then Exit Sub

        ' Only a No answer cancels; any other answer goes on with the delete.
        If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub

        Dim result As Boolean = False
        PublicVariables.Err_.ClearErr()

        Dim cn As New SqlConnection(PublicVariables.CnString)

        Dim DeletedCount As Integer = 0

        With ProgressBarItem1
            .Visible = True
            .Maximum = RowsCount
            .Minimum = 0
            .Value = 0
        End With

        Try
            cn.Open()
            Dim trn As SqlTransaction = cn.BeginTransaction()

            Dim InvoiceIncrease_Obj As New SL_InvoiceReturnIncrease(trn, cn)
            Dim InvoiceH_Obj As New SL_InvoiceReturnH(trn, cn)

            For Each Row As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems

                Dim RowID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Row.GetRow.Cells("RowID").Value, -1)

                If InvoiceIncrease_Obj.Delete_(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(RowID, -1)) = False Then
                    GridEX1.MoveTo(Row.GetRow)
                    Exit Try
                End If
                ProgressBarItem1.Value += 1
                ' Lets the progress bar repaint while the loop is still running.
                My.Application.DoEvents()

                DeletedCount += 1
            Next

            'Auto Doc --------------------------
            Dim settingBLL As New GN_AppSetting
            Dim IsAutoDoc As Boolean = settingBLL.Get_IsAC_AutoDoc_SL()
            If IsAutoDoc = True Then
                Dim AutoDoc As New Accounting.AC_AutoDoc(trn, cn)
                Dim AutoDocDate As String = InvoiceH_Obj.Get_FDate(SL_InvoiceReturnH_ID_)
                If AutoDoc.Create_AutoDoc(SL_InvoiceReturnH_ID_, _
                                AutoDocDate, _
                                Enums.AC_Fix_AutoDoc.SL_InvoiceReturnH, _
                                Enums.GN_Fix_Systems.Sale) = False Then Exit Try
            End If

            trn.Commit()
            result = True

        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        Finally

        End Try
        ' Closed whether or not the Commit ran.
        If cn.State = ConnectionState.Open Then cn.Close()

        If result = True Then

            ' After a commit the grid is refilled, the count is reported and the caller's summary
            ' refreshed; nothing of this happens when no row was selected for deletion.
            If DeletedCount > 0 Then
                Fill_Grid()
                Msg.Info("تعداد " & DeletedCount.ToString() & " رکورد حذف گردید ")

                If IsNothing(CalledForm_) = False Then
                    If TypeOf CalledForm_ Is SL_FrmNewInvoiceReturnH Then
                        Dim callerForm As SL_FrmNewInvoiceReturnH = CType(CalledForm_, SL_FrmNewInvoiceReturnH)
                        If callerForm.Visible Then
                            callerForm.SHOW_INFO_Summurize()
                        End If
                    End If
                End If

            End If
        Else
            PublicVariables.Err_.MsgErr()
        End If
        ' Hidden on success and on failure, so the bar only shows while a delete is running.
        ProgressBarItem1.Visible = False

    End Sub
End Class
