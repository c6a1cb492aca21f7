' Records additional charges against one sales invoice header, identified by SL_InvoiceH_ID_,
' either as a percentage of the invoice's item total or as a fixed amount. On load it shows the
' stored item total, binds the grid to the invoice's existing charge rows and sets up the inputs
' according to FormMode_. Saving validates the inputs, inserts a row inside a SQL transaction, may
' create an accounting auto-document in that same transaction, then rebinds the grid and clears
' the inputs. Deleting removes the selected grid rows in one transaction in the same way. The
' caller must set SL_InvoiceH_ID_, FormMode_ and CalledForm_ before the form loads, because
' loading reads them, and after changes a visible SL_FrmNewInvoiceH caller has its summary
' refreshed.
Imports ERP_Common.PublicVariables
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.Sale
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports Janus.Windows.GridEX

Public Class SL_FrmNewInvoiceIncrease

    ''' <summary>
    ''' Controls setup at load. InsertMode enables switching between percent and amount, and
    ''' ReadOnlyMode locks every input and hides saving; SaveData writes only in InsertMode.
    ''' </summary>
    Public FormMode_ As FrmNewEditModes = FrmNewEditModes.InsertMode
    ''' <summary>
    ''' When this is a visible SL_FrmNewInvoiceH, its SHOW_INFO_Summurize is called after a save or
    ''' a successful delete.
    ''' </summary>
    Public CalledForm_ As Form = Nothing

    ''' <summary>
    ''' RowID of the grid's current row, captured before a rebind so Fill_Grid can reselect it; -1
    ''' means no row.
    ''' </summary>
    Private current_RowID As Int64 = -1
    ''' <summary>
    ''' Key of the invoice header; every read, insert, delete and auto-document call in this form
    ''' uses it.
    ''' </summary>
    Public SL_InvoiceH_ID_ As Int64 = -1

#Region "Form & Controls Events"
    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    Private Sub btnSaveHeader_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveHeader.Click
        SaveData()
    End Sub
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub
    ''' <summary>
    ''' Escape and F2 click the buttons, so the keyboard goes through the same exit and save paths
    ''' as the mouse; F3 and Insert do nothing.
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
    ''' Enter is suppressed and replaced by a Tab keystroke, moving focus to the next control
    ''' instead of inserting a line break.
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

    ''' <summary>
    ''' Enter on an option button jumps to the input that the chosen mode uses.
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
                Me.ucmIncreaseTot.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Both option buttons share this handler, so a change on either one reapplies the input
    ''' locking.
    ''' </summary>
    Private Sub optPercent_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optPercent.CheckedChanged, optTot.CheckedChanged
        Set_Percent_Or_Tot_Mode()
    End Sub

    ''' <summary>
    ''' Recomputes the amount on every text change, so in percent mode the amount control always
    ''' shows the derived value.
    ''' </summary>
    Private Sub txtIncreasePercent_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIncreasePercent.TextChanged
        Calc_And_Show_Percent()
    End Sub

#End Region

#Region "Save Data"
    ''' <summary>
    ''' Validation comes first; nothing is written unless every check passes.
    ''' </summary>
    Private Sub SaveData()
        If Not Validating_() Then Exit Sub

        Select Case Me.FormMode_
            Case FrmNewEditModes.InsertMode
                If INSERT_() Then
                    Fill_Grid()
                    CLEAR_DATA_()
                End If

            Case FrmNewEditModes.EditMode
        End Select

        ' Runs whenever validation passes, whether or not the insert succeeded.
        If Not IsNothing(Me.CalledForm_) Then
            If TypeOf Me.CalledForm_ Is SL_FrmNewInvoiceH Then
                Dim frm As SL_FrmNewInvoiceH = DirectCast(Me.CalledForm_, SL_FrmNewInvoiceH)

                If frm.Visible Then
                    frm.SHOW_INFO_Summurize()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Normalizes the description first (extra blanks removed, then GetFarsi), so the stored text
    ''' is normalized. Checks then run in order, and the first failure shows an error, focuses the
    ''' offending control and returns False.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim db As New Sale.SL_InvoiceH

        txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text.Trim)

        If ucfSL_InvoiceIncreaseType.ReturnId = -1 Then
            Msg.Err("نوع اضافات را تعیین نمایید", "خطا")
            ucfSL_InvoiceIncreaseType.Focus()
            Return False
        End If
        ' The percent must be numeric, greater than 0 and at most 100. For example "0" and "100.5"
        ' are rejected and "100" is accepted.
        If Me.optPercent.Checked Then
            If Not IsNumeric(txtIncreasePercent.Text) Then
                Msg.Err("درصد صحیح نمی باشد", "خطا")
                txtIncreasePercent.Focus()
                Return False
            Else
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

                ' Compares the item total stored in the database with the one on screen. On Yes
                ' the total is reloaded, the amount is recomputed and validation continues, so the
                ' save goes ahead with the new figures. On No the save stops.
                If db.Get_SumItemTot(SL_InvoiceH_ID_) <> WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtSumItemTot.Text, 0) Then
                    If WelmeviaLibrary.Msg.Question("جمع مبالغ کالاهای فاکتور تغییر یافته است" & vbCrLf & "آیا مبلغ جدید نمایش داده شود", "هشدار") = Microsoft.VisualBasic.MsgBoxResult.Yes Then
                        Me.txtSumItemTot.Text = db.Get_SumItemTot(SL_InvoiceH_ID_).ToString("#,##0")
                        Calc_And_Show_Percent()
                    Else
                        txtSumItemTot.Focus()
                        Return False
                    End If
                End If

            End If
        End If
        ' Only amount mode checks the amount here; in percent mode the amount comes from
        ' Calc_And_Show_Percent.
        If Me.optTot.Checked Then
            If ucmIncreaseTot.Value <= 0 Then
                Msg.Err("مبلغ صحیح نمی باشد", "خطا")
                ucmIncreaseTot.Focus()
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Both data objects share the same connection and transaction, so the charge row and the
    ''' auto-document are committed together or not at all.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim ret As Boolean = False

        Err_.ClearErr()

        Dim cn As New SqlClient.SqlConnection(CnString)
        Try
            cn.Open()
            Dim Tr As SqlClient.SqlTransaction = cn.BeginTransaction
            Dim RowUniqueId As String = Functions.Get_UniqueIdentifier.ToString
            Dim Db As New Sale.SL_InvoiceIncrease(Tr, cn)

            Dim dbH As New Sale.SL_InvoiceH(Tr, cn)

            ' 1 marks a percent-based charge and 2 a fixed amount; the value stays 2 if neither
            ' option is checked.
            Dim InvoiceIncreaseType As Integer = 2
            If Me.optPercent.Checked Then
                InvoiceIncreaseType = 1
            ElseIf Me.optTot.Checked Then
                InvoiceIncreaseType = 2
            End If

            ' INSERT
            If Not Db.Insert_(SL_InvoiceH_ID_, CLng(ucfSL_InvoiceIncreaseType.ReturnId), InvoiceIncreaseType, CDec(txtIncreasePercent.Text), ucmIncreaseTot.Value, txtRowDesc.Text, RowUniqueId) Then GoTo Line_Exit

            ' An application setting decides whether the invoice's accounting auto-document is
            ' created, using the invoice date read inside the same transaction.
            Dim AppSetting As New ERP_DatabaseLayer.General.GN_AppSetting
            Dim IsAC_AutoDoc_SL As Boolean = AppSetting.Get_IsAC_AutoDoc_SL()

            If IsAC_AutoDoc_SL Then
                Dim Db2 As New Accounting.AC_AutoDoc(Tr, cn)
                Dim InvoiceDate As String = dbH.Get_FDate(SL_InvoiceH_ID_)
                If Not Db2.Create_AutoDoc(SL_InvoiceH_ID_, InvoiceDate, AC_Fix_AutoDoc.SLDoc, ERP_Common.Enums.GN_Fix_Systems.SL) Then GoTo Line_Exit
            End If

            ' Reached only if the insert and any auto-document succeeded; every failure leaves ret
            ' False and skips the commit.
            Tr.Commit()
            ret = True

        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try

' The connection is closed on every path. The error message appears whenever ret is False, whether
' the cause was an exception or a False return from a data call.
Line_Exit:
        If cn.State = ConnectionState.Open Then cn.Close()
        If Not ret Then Err_.MsgErr()


        Return ret
    End Function
    ''' <summary>
    ''' Shows the header's SumItemTot with thousands separators, for example 1250000 as "1,250,000".
    ''' -1 is the fallback passed to GetNumericValue.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim ret As Boolean = False

        Err_.ClearErr()

        Try
            Dim Db As New Sale.SL_InvoiceH

            Dim dt As New DataTable
            dt = Db.Select_By_RowID(Me.SL_InvoiceH_ID_)

            If dt.Rows.Count > 0 Then
                Me.txtSumItemTot.Text = WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("SumItemTot"), -1).ToString("#,##0")
            End If
            ret = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message

        End Try

        If Not ret Then Err_.MsgErr()
    End Sub
    ''' <summary>
    ''' The current RowID is captured before rebinding, and Find then puts the cursor back on that
    ''' row in the new data.
    ''' </summary>
    Public Sub Fill_Grid()
        Dim dt As New DataTable
        Set_current_RowID()
        Dim Db As New Sale.SL_InvoiceIncrease

        dt = Db.Select_All(SL_InvoiceH_ID_, "")
        Me.GridEX1.DataSource = dt

        Me.GridEX1.Find(Me.GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, Me.current_RowID, -1, 1)

    End Sub
    ''' <summary>
    ''' Each guard leaves current_RowID at -1 when there is no usable current row.
    ''' </summary>
    Private Sub Set_current_RowID()
        Me.current_RowID = -1

        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Me.current_RowID = CLng(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
    End Sub

    ''' <summary>
    ''' The lookup is configured before anything is read, and SHOW_INFO_ fills the item total before
    ''' the grid is bound. MaxLength 5 still fits inputs such as "99.99" or "100".
    ''' </summary>
    Private Sub FormLoadEvents()
        txtRowDesc.MaxLength = 500
        txtIncreasePercent.MaxLength = 5

        Set_ucf_Properties_ucfSL_InvoiceIncreaseType()

        SHOW_INFO_()
        Fill_Grid()

        Select Case FormMode_
            Case FrmNewEditModes.InsertMode

                Set_Percent_Or_Tot_Mode()


            Case FrmNewEditModes.EditMode
            Case FrmNewEditModes.ReadOnlyMode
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


        ' Using the designed size as the minimum stops the user from shrinking the form below its
        ' layout.
        MinimumSize = Size
        SetUserAccess()
        LoadSettings()
    End Sub
    ''' <summary>
    ''' Limits the charge-type lookup to active types of the current company. The company RowID is
    ''' concatenated into the filter text.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfSL_InvoiceIncreaseType()
        With Me.ucfSL_InvoiceIncreaseType
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim WhereClause As String = ""
            WhereClause &= "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            WhereClause &= "AND (IsActive=1)" & vbCrLf

            .WhereClause = WhereClause
        End With
    End Sub

    ''' <summary>
    ''' Resets the inputs for the next entry and focuses the charge-type lookup. Setting the percent
    ''' to "0" also fires TextChanged, which recomputes the amount to 0. The option buttons keep
    ''' their state, so the mode carries over.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtRowDesc.Text = ""
        txtIncreasePercent.Text = "0"
        ucmIncreaseTot.Value = 0
        ucfSL_InvoiceIncreaseType.ID = -1
        ucfSL_InvoiceIncreaseType.Focus()
    End Sub
    ''' <summary>
    ''' Acts only in InsertMode. It zeroes both values, then unlocks the input for the checked mode
    ''' and locks the other one with the Info background. Exceptions are ignored.
    ''' </summary>
    Private Sub Set_Percent_Or_Tot_Mode()
        Try
            If Me.FormMode_ = FrmNewEditModes.InsertMode Then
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
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Amount = percent × item total / 100. For example, 10 and "1,250,000" give 125,000.
    ''' Unparsable text counts as 0, and any exception leaves the amount unchanged.
    ''' </summary>
    Private Sub Calc_And_Show_Percent()
        Try
            Dim IncreasePercent As Decimal = WelmeviaValidation.Validating.GetNumericValue(Me.txtIncreasePercent.Text, 0)
            Dim SumItemTot As Decimal = WelmeviaValidation.Validating.GetNumericValue(Me.txtSumItemTot.Text, 0)

            Dim CalcIncTot As Decimal = 0

            CalcIncTot = IncreasePercent * SumItemTot / 100
            ucmIncreaseTot.Value = CalcIncTot

        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Other Events"
    ''' <summary>
    ''' Applies the shared grid style; any failure is ignored, so the form still opens.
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
    Private Sub SetUserAccess()
    End Sub

#End Region

#Region "DELETE RECORD"
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        DeleteRecord()
    End Sub
    ''' <summary>
    ''' Asks for confirmation, then sizes the progress bar to the selection. All rows are deleted in
    ''' one transaction. On the first failed delete the grid moves to that row and control jumps
    ''' past the commit. DoEvents keeps the progress bar repainting during the loop.
    ''' </summary>
    Private Sub DeleteRecord()
        Dim SelectedCount As Integer = GridEX1.SelectedItems.Count

        If SelectedCount = 0 Then Exit Sub
        If WelmeviaLibrary.Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub

        Dim ret As Boolean = False
        Err_.ClearErr()

        Dim cn As New SqlClient.SqlConnection(CnString)
        Dim RowACC As Integer = 0

        With Me.ProgressBarItem1
            .Visible = True
            .Maximum = SelectedCount
            .Minimum = 0
            .Value = 0

        End With
        Try
            cn.Open()

            Dim tr As SqlClient.SqlTransaction = cn.BeginTransaction
            Dim Db As New Sale.SL_InvoiceIncrease(tr, cn)

            Dim dbH As New Sale.SL_InvoiceH(tr, cn)
            Dim drow As Janus.Windows.GridEX.GridEXSelectedItem

            For Each drow In Me.GridEX1.SelectedItems
                Dim RowId As Int64 = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(drow.GetRow.Cells("RowID").Value, -1))

                If Not Db.Delete_(CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(RowId, -1))) Then
                    Me.GridEX1.MoveTo(drow.GetRow)

                    GoTo Line_Exit
                End If

                Me.ProgressBarItem1.Value += 1
                My.Application.DoEvents()
                RowACC += 1

            Next

            ' Deleting charges changes the invoice, so the auto-document is created again under
            ' the same setting and transaction as in INSERT_.
            Dim AppSetting As New ERP_DatabaseLayer.General.GN_AppSetting
            Dim IsAC_AutoDoc_SL As Boolean = AppSetting.Get_IsAC_AutoDoc_SL()

            If IsAC_AutoDoc_SL Then
                Dim Db2 As New Accounting.AC_AutoDoc(tr, cn)
                Dim InvoiceDate As String = dbH.Get_FDate(SL_InvoiceH_ID_)
                If Not Db2.Create_AutoDoc(SL_InvoiceH_ID_, InvoiceDate, AC_Fix_AutoDoc.SLDoc, ERP_Common.Enums.GN_Fix_Systems.SL) Then GoTo Line_Exit
            End If

            tr.Commit()
            ret = True

        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try

Line_Exit:
        If cn.State = ConnectionState.Open Then cn.Close()

        ' The grid, the count message and the caller's summary are refreshed only after a commit
        ' that deleted at least one row.
        If ret Then
            If RowACC > 0 Then
                Fill_Grid()
                WelmeviaLibrary.Msg.Info("تعداد " & RowACC.ToString & " رکورد حذف گردید ")
                If Not IsNothing(CalledForm_) Then
                    If TypeOf CalledForm_ Is SL_FrmNewInvoiceH Then
                        Dim frm As SL_FrmNewInvoiceH = DirectCast(CalledForm_, SL_FrmNewInvoiceH)
                        If frm.Visible Then
                            frm.SHOW_INFO_Summurize()
                        End If
                    End If
                End If
            End If
        Else
            Err_.MsgErr()
        End If
        ' The progress bar is hidden on every path, including failures.
        Me.ProgressBarItem1.Visible = False

    End Sub

#End Region


End Class
