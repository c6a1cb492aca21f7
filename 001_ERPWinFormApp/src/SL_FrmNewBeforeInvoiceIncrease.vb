' Adds and deletes increase rows for one before-invoice header, whose key SL_BeforeInvoiceH_ID_
' the caller sets before the form loads. On load the form configures the increase-type lookup,
' shows the header's item total, fills the grid and adjusts the controls to FormMode_. Saving
' validates the input, inserts one row inside a transaction, then refills the grid and clears the
' entry fields. Deleting removes every selected grid row in a single transaction. An increase is
' entered either as a percentage of the item total, which is turned into an amount as it is typed,
' or directly as an amount. After a save or delete, a visible calling SL_FrmNewBeforeInvoiceH has
' its summary refreshed.
Imports Janus.Windows.GridEX
Imports WelmeviaLibrary
Imports ERP_Common
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.Sale
Imports System.Data.SqlClient
Public Class SL_FrmNewBeforeInvoiceIncrease

    ''' <summary>
    ''' Read during Load, so it must be set before the form is shown. Only Add_ lets SaveData
    ''' insert, and View_ locks every input.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.Add_
    ''' <summary>
    ''' Used only when it is an SL_FrmNewBeforeInvoiceH, to refresh that form's summary after
    ''' changes here.
    ''' </summary>
    Public CalledForm_ As Windows.Forms.Form = Nothing
    ''' <summary>
    ''' Grid RowID remembered across a refill so Fill_Grid can reselect the same row; -1 means no
    ''' row.
    ''' </summary>
    Dim current_RowID As Int64 = -1
    ''' <summary>
    ''' Header key used to read the item total, filter the grid and tie each inserted row to its
    ''' header.
    ''' </summary>
    Public SL_BeforeInvoiceH_ID_ As Int64 = -1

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
    ''' The F3 and Insert cases do nothing.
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
    ''' Enter in these text boxes acts like Tab, moving to the next control.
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
    ''' Home and End jump to the first or last row, only when the grid has rows.
    ''' </summary>
    Private Sub GridEX1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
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
    ''' Enter on a mode option moves straight to the input field that this mode unlocks.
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
    ''' Shared by both options, so switching mode in Add mode always zeroes the percent and the
    ''' amount.
    ''' </summary>
    Private Sub optPercent_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optPercent.CheckedChanged, optTot.CheckedChanged
        Set_Percent_Or_Tot_Mode()
    End Sub
    ''' <summary>
    ''' Every edit of the percent recomputes the amount, which keeps the two consistent before
    ''' saving.
    ''' </summary>
    Private Sub txtIncreasePercent_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIncreasePercent.TextChanged
        Calc_And_Show_Percent()
    End Sub

    Private Sub SaveData()
        If Not Validating_() Then
            Exit Sub
        End If

        ' Only Add_ inserts; in Edit_ nothing is saved.
        Select Case Me.FormMode_
            Case Enums.FrmNewEditModes.Add_

                If INSERT_() Then
                    Me.Fill_Grid()
                    CLEAR_DATA_()

                End If

            Case Enums.FrmNewEditModes.Edit_
        End Select

        'Update Summarize
        If Not IsNothing(Me.CalledForm_) Then
            ' This runs whenever validation passed, whatever the mode or the insert result.
            If TypeOf (Me.CalledForm_) Is SL_FrmNewBeforeInvoiceH Then
                Dim F As SL_FrmNewBeforeInvoiceH = CalledForm_
                If F.Visible Then
                    F.SHOW_INFO_Summurize()
                End If
            End If

        End If
    End Sub
    ''' <summary>
    ''' Normalizes the description first, then checks fields in order: the increase type, then the
    ''' percent or amount for the chosen mode. It stops at the first failure, focusing the offending
    ''' control.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim OBJ_SL_BeforeInvoiceH As New SL_BeforeInvoiceH

        txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text.Trim)

        ' A ReturnId of -1 means no increase type was chosen.
        If ucfSL_InvoiceIncreaseType.ReturnId = -1 Then
            Msg.Err("نوع اضافات را تعیین نمایید", "خطا")
            ucfSL_InvoiceIncreaseType.Focus()
            Return False
        End If
        If (optPercent.Checked = True) Then
            If IsNumeric(txtIncreasePercent.Text) Then
                ' IsNumeric guards this conversion. The accepted range is greater than 0 and at
                ' most 100, so 0 and 100.5 are rejected and 100 is accepted.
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
            Else
                Msg.Err("درصد صحیح نمی باشد", "خطا")
                txtIncreasePercent.Focus()
                Return False
            End If

            'Calculate
            If OBJ_SL_BeforeInvoiceH.Get_SumItemTot(Me.SL_BeforeInvoiceH_ID_) <> WelmeviaValidation.Validating.GetNumericValue(txtSumItemTot.Text, 0) Then
                ' The stored item total may have changed since SHOW_INFO_ filled the box.
                ' Accepting reloads it and recomputes the amount so the insert uses the new base;
                ' declining cancels the save.
                If Msg.Question("جمع مبالغ کالاهای فاکتور تغییر یافته است" & vbCrLf _
                            & "آیا مبلغ جدید نمایش داده شود", "هشدار") = MsgBoxResult.Yes Then
                    txtSumItemTot.Text = (OBJ_SL_BeforeInvoiceH.Get_SumItemTot(Me.SL_BeforeInvoiceH_ID_)).ToString("#,##0")
                    Calc_And_Show_Percent()
                Else
                    txtSumItemTot.Focus()
                    Return False
                End If
            End If

            
        End If

        ' In amount mode the typed amount must be positive.
        If (optTot.Checked = True) Then
            If ucmIncreaseTot.Value <= 0 Then
                Msg.Err("مبلغ صحیح نمی باشد", "خطا")
                ucmIncreaseTot.Focus()
                Return False
            End If
        End If


        Return True
    End Function
    ''' <summary>
    ''' Runs the insert in its own connection and transaction. If Insert_ returns False, the GoTo
    ''' skips the commit, and closing the connection drops the uncommitted work. Any failure is
    ''' reported once, through Err_, at the end.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim result As Boolean = False
        PublicVariables.Err_.ClearErr()
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Tr As SqlTransaction
        Try
            Cn.Open()
            Tr = Cn.BeginTransaction

            ' A fresh identifier is generated for each insert.
            Dim UniqueIdentifier_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString

            Dim OBJ As New SL_BeforeInvoiceIncrease(Tr, Cn)

            ' Mode 1 means percent and mode 2 means amount. The mode stays 2 if neither option is
            ' checked.
            Dim IncreaseCalcMode_ As Integer = 2
            If optPercent.Checked = True Then
                IncreaseCalcMode_ = 1
            ElseIf optTot.Checked = True Then
                IncreaseCalcMode_ = 2
            End If

            ' The percent and the amount are both always passed. In amount mode the percent text
            ' is the "0" left by Set_Percent_Or_Tot_Mode.
            If Not OBJ.Insert_(Me.SL_BeforeInvoiceH_ID_, CLng(ucfSL_InvoiceIncreaseType.ReturnId), _
                                    IncreaseCalcMode_, CDec(txtIncreasePercent.Text), _
                                       ucmIncreaseTot.Value, _
                                       txtRowDesc.Text, UniqueIdentifier_) Then
                GoTo OutOfTry
            End If

            Tr.Commit()
            result = True

        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
OutOfTry:
        ' Reached both after a commit and through the GoTo, so the connection is closed on every
        ' path out of the Try.
        If Cn.State = ConnectionState.Open Then Cn.Close()
        If result = False Then PublicVariables.Err_.MsgErr()

        Return result

    End Function
    ''' <summary>
    ''' Shows the header's item total with group separators and no decimals, for example 1234567.8
    ''' displays as 1,234,568. This displayed value is the base for the percent calculation.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim result As Boolean = False
        PublicVariables.Err_.ClearErr()

        Try

            'Get Header Information
            Dim OBJ_SL_BeforeInvoiceH As New SL_BeforeInvoiceH
            Dim DT As New DataTable
            DT = OBJ_SL_BeforeInvoiceH.Select_By_RowID(Me.SL_BeforeInvoiceH_ID_)

            ' If the header row is missing, the box keeps its previous text.
            If DT.Rows.Count > 0 Then
                Me.txtSumItemTot.Text = WelmeviaValidation.Validating.GetNumericValue(DT.Rows(0).Item("SumItemTot"), -1).ToString("#,##0")
            End If
            
            result = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try

        If result = False Then PublicVariables.Err_.MsgErr()
    End Sub
    ''' <summary>
    ''' Records the current row before rebinding, then uses Find to move the cursor back to the row
    ''' with the same RowID. This keeps the selection after an insert or delete.
    ''' </summary>
    Public Sub Fill_Grid()
        Dim DT As New DataTable
        Set_current_RowID()
        Dim OBJ As New SL_BeforeInvoiceIncrease

        'Select
        DT = OBJ.Select_All(Me.SL_BeforeInvoiceH_ID_, "")

        'Filling GridEx
        GridEX1.DataSource = DT


        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, Me.current_RowID, -1, 1)
    End Sub
    ''' <summary>
    ''' Leaves -1 when there is no current row, or when the current row is not a data row (negative
    ''' RowIndex).
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Return
        If Microsoft.VisualBasic.IsNothing(GridEX1.CurrentRow) Then Return
        If GridEX1.CurrentRow.RowIndex < 0 Then Return

        current_RowID = WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub
    ''' <summary>
    ''' The lookup filter is set before any data is shown. Mode-specific locking follows the grid
    ''' fill, and the grid style is applied last by LoadSettings.
    ''' </summary>
    Private Sub FormLoadEvents()
        txtRowDesc.MaxLength = 500
        txtIncreasePercent.MaxLength = 5
       

        Set_ucf_Properties_ucfSL_InvoiceIncreaseType()
        SHOW_INFO_()
        Fill_Grid()

        
        Select Case Me.FormMode_
            Case Enums.FrmNewEditModes.Add_
                ' In Add mode this applies the initial percent/amount locking for whichever option
                ' starts checked.
                Set_Percent_Or_Tot_Mode()

            Case Enums.FrmNewEditModes.Edit_

            Case Enums.FrmNewEditModes.View_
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

        ' The size at load becomes the smallest the user can shrink the form to.
        MinimumSize = Size

        SetUserAccess()
        LoadSettings()
    End Sub

    ''' <summary>
    ''' Limits the increase-type lookup to active types of the current company.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfSL_InvoiceIncreaseType()
        With ucfSL_InvoiceIncreaseType
            .ConnectionString = PublicVariables.CnString
            Dim myWhere As String = ""
            myWhere += "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            myWhere += "AND (IsActive=1)" & vbCrLf
            .WhereClause = myWhere
        End With
    End Sub

    ''' <summary>
    ''' Keeps the chosen mode but resets the values. Setting ID to -1 forces a new type choice
    ''' before the next save passes validation.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        Me.txtRowDesc.Text = ""
        Me.txtIncreasePercent.Text = "0"
        Me.ucmIncreaseTot.Value = 0

        ucfSL_InvoiceIncreaseType.ID = -1
        ucfSL_InvoiceIncreaseType.Focus()
    End Sub
    ''' <summary>
    ''' Does nothing outside Add mode, and swallows any exception. Setting the percent text fires
    ''' TextChanged, which recomputes the amount from a zero percent.
    ''' </summary>
    Private Sub Set_Percent_Or_Tot_Mode()
        Try
            If FormMode_ = Enums.FrmNewEditModes.Add_ Then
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
    ''' Amount = percent × item total / 100. For example, a percent of 5 and a total of 2000000 give
    ''' 100000. Any exception is swallowed, leaving the amount unchanged.
    ''' </summary>
    Private Sub Calc_And_Show_Percent()
        Try
            Dim P As Decimal = WelmeviaValidation.Validating.GetNumericValue(txtIncreasePercent.Text, 0)
            Dim I_ As Decimal
            Dim T As Decimal = WelmeviaValidation.Validating.GetNumericValue(txtSumItemTot.Text, 0)
            I_ = 0

            I_ = P * T / 100

            ucmIncreaseTot.Value = I_
        Catch ex As Exception

        End Try
       

    End Sub
    ''' <summary>
    ''' Applies the shared grid style and ignores any error it raises.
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
    ''' Deletes all selected rows in one transaction. The first Delete_ that returns False moves the
    ''' grid to that row and jumps past the commit, so none of the deletions persist.
    ''' </summary>
    Private Sub DeleteRecord()
        Dim total_selected_rows As Integer = GridEX1.SelectedItems.Count
        ' With nothing selected it returns before asking for confirmation.
        If total_selected_rows = 0 Then Exit Sub

        If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then
            Exit Sub
        End If

        Dim result As Boolean = False
        PublicVariables.Err_.ClearErr()
        Dim Cn As New System.Data.SqlClient.SqlConnection(PublicVariables.CnString)

        Dim counter As Integer = 0

        ' The progress bar counts one step per selected row.
        With ProgressBarItem1
            .Visible = True
            .Maximum = total_selected_rows
            .Minimum = 0
            .Value = 0
        End With

        Try
            Cn.Open()
            Dim Tr As SqlTransaction = Cn.BeginTransaction

            Dim OBJ As New SL_BeforeInvoiceIncrease(Tr, Cn)

            For Each c As GridEXSelectedItem In GridEX1.SelectedItems
                Dim RowID As Int64 = WelmeviaValidation.Validating.GetNumericValue(c.GetRow.Cells("RowID").Value, -1)

                If Not OBJ.Delete_(WelmeviaValidation.Validating.GetNumericValue(RowID, -1)) Then

                    GridEX1.MoveTo(c.GetRow)
                    GoTo outOfTry
                Else

                    ProgressBarItem1.Value += 1
                    ' Lets the progress bar repaint while the loop runs on the UI thread.
                    My.Application.DoEvents()
                    counter += 1

                End If
            Next

            Tr.Commit()
            result = True

        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        Finally

        End Try
' Reached on success, on a failed Delete_, and after an exception. Closing without a commit
' discards every pending delete.
outOfTry:
        If Cn.State = ConnectionState.Open Then Cn.Close()

        ' The grid is refilled, the count shown and the caller's summary refreshed only after a
        ' commit that deleted at least one row.
        If result = True Then
            If counter > 0 Then

                Fill_Grid()
                Msg.Info("تعداد " & counter.ToString & " رکورد حذف گردید ")

                'Update Summarize
                If Not IsNothing(Me.CalledForm_) Then
                    If TypeOf (Me.CalledForm_) Is SL_FrmNewBeforeInvoiceH Then
                        Dim F As SL_FrmNewBeforeInvoiceH = CalledForm_
                        If F.Visible Then
                            F.SHOW_INFO_Summurize()
                        End If
                    End If
                    
                End If
            End If
        Else
            PublicVariables.Err_.MsgErr()
        End If
        ' The progress bar is hidden on every path, including failures.
        ProgressBarItem1.Visible = False
    End Sub
End Class
