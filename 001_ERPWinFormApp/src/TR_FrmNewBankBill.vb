' The form adds, edits or shows one bank bill row. The caller picks the mode with FormMode_ and
' the row with RowID_ before showing the form. On load it sets field lengths, filters the bank
' account picker, sets the title and, in Edit or View, fills the fields from the stored row.
' Saving first validates, which also rewrites the text fields. It then inserts or updates inside
' its own connection and transaction, and then either closes the form or clears it for the next
' entry. A successful save refreshes the grid of a visible TR_FrmSelectBankBill caller.
Imports WelmeviaLibrary

Public Class TR_FrmNewBankBill
    ''' <summary>
    ''' Must be set before Load, because FormLoadEvents and the bank account filter both read it.
    ''' SaveData has no View branch, so in View mode nothing is written.
    ''' </summary>
    Public FormMode_ As ERP_Common.Enums.FrmNewEditModes = ERP_Common.Enums.FrmNewEditModes.Add
    ''' <summary>
    ''' Key of the row that Edit and View load and Edit updates. It stays -1 in Add mode, even after
    ''' an insert, so the caller's grid is never searched for a newly added row.
    ''' </summary>
    Public RowID_ As Long = -1
    ''' <summary>
    ''' Only a TR_FrmSelectBankBill caller is refreshed after saving; other form types are ignored.
    ''' </summary>
    Public CalledForm_ As Form = Nothing

#Region "054 GUI Button Handlers"

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub

#End Region

#Region "057 GUI Form Handlers"

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            ' Disabled buttons ignore PerformClick, so F2 and F3 do nothing when the mode has
            ' turned those buttons off (both in View, Save and New in Edit).
            Case Keys.Escape : btnExit.PerformClick()
            Case Keys.F2 : btnSaveAndNew.PerformClick()
            Case Keys.F3 : btnSaveAndClose.PerformClick()
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

#End Region

#Region "058 GUI Textbox Handlers"

    ''' <summary>
    ''' Enter acts like Tab so the user can move through the fields from the keyboard. Handled and
    ''' SuppressKeyPress stop the textbox from receiving the Enter key itself.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBillDate.KeyDown, txtBillTime.KeyDown, txtDocNumber.KeyDown, txtRowDesc.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

#End Region

#Region "062 DB Functions"
    ''' <summary>
    ''' Steps run in a fixed order: validate, then write, then close or clear, then refresh the
    ''' caller. Any failure before the write stops everything, and the user's input stays on screen
    ''' for correction. The refresh still works after Me.Close because this object and its RowID_
    ''' remain in memory.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Not Validating_() Then Exit Sub
        Select Case FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.Add
                If Not INSERT_() Then Exit Sub
            Case ERP_Common.Enums.FrmNewEditModes.Edit
                If Not UPDATE_() Then Exit Sub
        End Select
        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If
        ' The caller is refreshed only while it is visible. Fill_Grid reloads it from the
        ' database, so the just-saved row appears.
        If Not IsNothing(CalledForm_) Then
            If TypeOf CalledForm_ Is TR_FrmSelectBankBill Then
                Dim DstFrm As TR_FrmSelectBankBill
                DstFrm = CType(CalledForm_, TR_FrmSelectBankBill)
                If DstFrm.Visible Then
                    DstFrm.Fill_Grid()
                    If FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit Then
                        ' The grid is searched for the row whose RowID column equals RowID_, so
                        ' the edited row is selected again after the reload.
                        DstFrm.GridEX1.Find(DstFrm.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
            End If
        End If
    End Sub
#End Region

#Region "070 Validating INSERT OR UPDATE"
    ''' <summary>
    ''' Has side effects: each text field is trimmed, extra blanks are collapsed and characters are
    ''' converted, before any check runs. What is saved is the rewritten text. Checks stop at the
    ''' first failure, show an error and focus the failing control. Zero amounts pass. For example,
    ''' ucBedTot = 0, ucBesTot = 0 and ucRemained = 0 with an account chosen returns True.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim Row As New ERP_DatabaseLayer.Treasury.TR_BankBill
        'REMOVE EXTRA BLANKS
        txtBillDate.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtBillDate.Text.Trim)
        txtBillTime.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtBillTime.Text.Trim)
        txtDocNumber.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtDocNumber.Text.Trim)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)

        'CHANGE TO FARSI CHARACTERS
        txtBillDate.Text = WelmeviaValidation.Validating.GetFarsi(txtBillDate.Text.Trim)
        txtBillTime.Text = WelmeviaValidation.Validating.GetFarsi(txtBillTime.Text.Trim)
        txtDocNumber.Text = WelmeviaValidation.Validating.GetFarsi(txtDocNumber.Text.Trim)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text.Trim)

        'ucfTR_BankAccount
        If ucfTR_BankAccount.ReturnId = -1 Then
            WelmeviaLibrary.Msg.Err("حساب بانکی را انتخاب کنید", "خطا")
            ucfTR_BankAccount.Focus()
            Return False
        End If

        'ucBedTot
        If ucBedTot.Value < 0 Then
            WelmeviaLibrary.Msg.Err("مبلغ بدهکار صحیح نمی باشد", "خطا")
            ucBedTot.Focus()
            Return False
        End If

        'ucBesTot
        If ucBesTot.Value < 0 Then
            WelmeviaLibrary.Msg.Err("مبلغ بستانکار صحیح نمی باشد", "خطا")
            ucBesTot.Focus()
            Return False
        End If

        'ucRemained
        If ucRemained.Value < 0 Then
            WelmeviaLibrary.Msg.Err("مبلغ باقیمانده صحیح نمی باشد", "خطا")
            ucRemained.Focus()
            Return False
        End If
        Return True
    End Function
#End Region

#Region "073 DB INSERT"
    ''' <summary>
    ''' Returns True only after a commit. If Insert_ returns False, Exit Try skips the commit.
    ''' Closing the connection in Finally then rolls the open transaction back. An exception is
    ''' shown to the user and also yields False, so SaveData keeps the form open.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim INSERTED As Boolean = False
        Dim CN As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim TRN As SqlClient.SqlTransaction
        Try
            CN.Open()
            TRN = CN.BeginTransaction
            ' A new unique identifier is generated for every insert and passed with the row.
            ' UPDATE_ does not send one.
            Dim NewGuid As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            Dim Row As New ERP_DatabaseLayer.Treasury.TR_BankBill(TRN, CN)
            Dim OK As Boolean = Row.Insert_(ucfTR_BankAccount.ReturnId, txtBillDate.Text, txtBillTime.Text, txtDocNumber.Text, ucFDate.Value, ucBedTot.Value, ucBesTot.Value, ucRemained.Value, txtRowDesc.Text, NewGuid)
            If Not OK Then Exit Try
            TRN.Commit()
            INSERTED = True
        Catch ex As Exception
            WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
        Finally
            If CN.State = ConnectionState.Open Then CN.Close()
            TRN = Nothing
            CN = Nothing
        End Try
        Return INSERTED
    End Function
#End Region

#Region "074 DB UPDATE"
    ''' <summary>
    ''' Same commit-or-rollback pattern as INSERT_, but it targets the existing row RowID_ and
    ''' leaves its identifier unchanged.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim UPDATED As Boolean = False
        Dim CN As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim TRN As SqlClient.SqlTransaction
        Try
            CN.Open()
            TRN = CN.BeginTransaction
            Dim Row As New ERP_DatabaseLayer.Treasury.TR_BankBill(TRN, CN)
            Dim OK As Boolean = Row.Update_(RowID_, ucfTR_BankAccount.ReturnId, txtBillDate.Text, txtBillTime.Text, txtDocNumber.Text, ucFDate.Value, ucBedTot.Value, ucBesTot.Value, ucRemained.Value, txtRowDesc.Text)
            If Not OK Then Exit Try
            TRN.Commit()
            UPDATED = True
        Catch ex As Exception
            WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
        Finally
            If CN.State = ConnectionState.Open Then CN.Close()
            TRN = Nothing
            CN = Nothing
        End Try
        Return UPDATED
    End Function
#End Region

#Region "076 DB SHOW_INFO_"
    ''' <summary>
    ''' Reads the row by RowID_ and fills the controls from the first returned row. Null or missing
    ''' values fall back to the given defaults: empty text, 0 for amounts and -1 for the account. If
    ''' no row exists, the fields keep their current values.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim Row As New ERP_DatabaseLayer.Treasury.TR_BankBill

        Dim UnitId_ As Long = -1
        Dim SHOW_INFO_DT As New DataTable
        SHOW_INFO_DT = Row.Select_By_RowID(RowID_)
        If SHOW_INFO_DT.Rows.Count > 0 Then
            txtRowDesc.Text = WelmeviaValidation.Validating.GetStringValue(SHOW_INFO_DT.Rows(0).Item("RowDesc"), "")
            txtBillDate.Text = WelmeviaValidation.Validating.GetStringValue(SHOW_INFO_DT.Rows(0).Item("BillDate"), "")
            txtBillTime.Text = WelmeviaValidation.Validating.GetStringValue(SHOW_INFO_DT.Rows(0).Item("BillTime"), "")
            txtDocNumber.Text = WelmeviaValidation.Validating.GetStringValue(SHOW_INFO_DT.Rows(0).Item("DocNumber"), "")
            ucBedTot.Value = WelmeviaValidation.Validating.GetNumericValue(SHOW_INFO_DT.Rows(0).Item("BedTot"), 0)
            ucBesTot.Value = WelmeviaValidation.Validating.GetNumericValue(SHOW_INFO_DT.Rows(0).Item("BesTot"), 0)
            ucRemained.Value = WelmeviaValidation.Validating.GetNumericValue(SHOW_INFO_DT.Rows(0).Item("Remained"), 0)
            ' The picker's ID is assigned after its filter was set in FormLoadEvents, so the
            ' stored account falls within the filter it is looked up against.
            ucfTR_BankAccount.ID = Convert.ToDouble(WelmeviaValidation.Validating.GetNumericValue(SHOW_INFO_DT.Rows(0).Item("TR_BankAccount_ID"), -1))
            ucFDate.Value = WelmeviaValidation.Validating.GetStringValue(SHOW_INFO_DT.Rows(0).Item("FDate"), "")
        End If
        SHOW_INFO_DT = Nothing
        Row = Nothing
    End Sub
#End Region

#Region "080 Form Load Events"
    ''' <summary>
    ''' Order matters. The picker filter is set before SHOW_INFO_ assigns its ID, and SetUserAccess
    ''' and LoadSettings run after the mode-specific enabling, so they see the final control state.
    ''' </summary>
    Private Sub FormLoadEvents()
        'SET MAX LENGTH TEXTBOXES
        txtBillDate.MaxLength = 50
        txtBillTime.MaxLength = 50
        txtDocNumber.MaxLength = 50
        txtRowDesc.MaxLength = 500

        'SET ucf PROPERTIES
        Set_ucf_Properties_ucfTR_BankAccount()

        Dim EntityName As String = "صورتحساب بانک"
        Select Case FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.Add
                Me.Text = "افزودن " & EntityName
            Case ERP_Common.Enums.FrmNewEditModes.Edit
                Me.Text = "ویرایش " & EntityName
                ' Save and New stays off in Edit because CLEAR_DATA_ would keep RowID_, and a
                ' second save would overwrite the same row with new data.
                btnSaveAndNew.Enabled = False
                SHOW_INFO_()
            Case ERP_Common.Enums.FrmNewEditModes.View
                Me.Text = "مشاهده " & EntityName
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False
                ucfTR_BankAccount.ButtonEnabled = False

                ucFDate.ButtonEnabled = False

                ucBedTot.txtMoneyTabStop = False
                ucBedTot.txtMoneyBackColor = SystemColors.Info
                ucBedTot.txtMoneyReadOnly = True
                ucBedTot.TabStop = False

                ucBesTot.txtMoneyTabStop = False
                ucBesTot.txtMoneyBackColor = SystemColors.Info
                ucBesTot.txtMoneyReadOnly = True
                ucBesTot.TabStop = False

                ucRemained.txtMoneyTabStop = False
                ucRemained.txtMoneyBackColor = SystemColors.Info
                ucRemained.txtMoneyReadOnly = True
                ucRemained.TabStop = False

                txtBillTime.ReadOnly = True
                txtBillTime.BackColor = SystemColors.Info
                txtBillTime.TabStop = False

                txtRowDesc.ReadOnly = True
                txtRowDesc.TabStop = False
                txtRowDesc.BackColor = SystemColors.Info

                txtBillDate.ReadOnly = True
                txtBillDate.TabStop = False
                txtBillDate.BackColor = SystemColors.Info

                txtDocNumber.ReadOnly = True
                txtDocNumber.TabStop = False
                txtDocNumber.BackColor = SystemColors.Info

                SHOW_INFO_()
        End Select
        ' Locks the current size as the minimum so the layout cannot be shrunk below it.
        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()
    End Sub
#End Region

#Region "081 Form ufc Load Events"
    ''' <summary>
    ''' Builds the picker's WHERE text by concatenation, always limited to the current company. Add
    ''' allows only active accounts. Edit also allows the row's current account, so an account that
    ''' was later deactivated still displays. View adds no clause, so it allows any account of the
    ''' company. Example: company 5, account 12 in Edit gives "(GN_Company_ID = 5) AND ((IsActive=1)
    ''' OR (RowID = 12))". If the row is missing, -1 is used.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfTR_BankAccount()
        With ucfTR_BankAccount
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim WhereString_ As String = ""
            WhereString_ = WhereString_ & "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            Select Case FormMode_
                Case ERP_Common.Enums.FrmNewEditModes.Add
                    WhereString_ = WhereString_ & "AND (IsActive=1)" & vbCrLf
                Case ERP_Common.Enums.FrmNewEditModes.Edit
                    Dim Current_BankAccount_RowID As Long = -1
                    Dim Row As New ERP_DatabaseLayer.Treasury.TR_BankBill
                    Dim dt As DataTable
                    dt = Row.Select_By_RowID(RowID_)
                    If dt.Rows.Count > 0 Then
                        Current_BankAccount_RowID = WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("TR_BankAccount_ID"), -1)
                    End If
                    WhereString_ = WhereString_ & "AND ((IsActive=1) OR (RowID = " & Current_BankAccount_RowID & "))" & vbCrLf
            End Select
            .WhereClause = WhereString_
        End With
    End Sub
#End Region

#Region "082 Clear Form Data"
    ''' <summary>
    ''' Resets only the description, document number and three amounts. The bank account, bill date,
    ''' time and ucFDate are kept for quick entry of the next bill, and focus returns to the time
    ''' field.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtRowDesc.Text = ""
        txtDocNumber.Text = ""
        ucBedTot.Value = 0
        ucBesTot.Value = 0
        ucRemained.Value = 0
        txtBillTime.Focus()
    End Sub
#End Region

#Region "092 Form Setting"

    ''' <summary>
    ''' Runs last in FormLoadEvents. SaveSettings is its counterpart on FormClosing.
    ''' </summary>
    Private Sub LoadSettings()
        Try
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SaveSettings()
        Try
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "102 User Access"
    ''' <summary>
    ''' Called after all mode-specific control setup in FormLoadEvents, so anything set here takes
    ''' precedence over that setup.
    ''' </summary>
    Private Sub SetUserAccess()
    End Sub
#End Region

End Class
