' Provides a WinForms dialog for adding, editing or viewing one bank account record together with
' its account-tree links held in AC_ucAccountTreeForOtherParts1. FormMode_ and RowID_ must be set
' before the form loads, because FormLoadEvents reads them to configure the controls and, for
' Update and View, to load the record. Saving runs Validating_ first, then INSERT_ or UPDATE_.
' Each of those writes the bank row and the tree data in one SQL transaction. Afterwards SaveData
' either closes or clears the form and refreshes the calling select form when CalledFormName_
' names it.
Imports ERP_Common
Public Class TR_FrmNewBankAccount

#Region "Form Variables"

    ''' <summary>
    ''' Read once in FormLoadEvents to set up the controls and again in SaveData to choose between
    ''' INSERT_ and UPDATE_.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.Insert
    ''' <summary>
    ''' Stays -1 unless the caller sets it; with -1 the record lookup and the tree control's row id
    ''' both receive -1.
    ''' </summary>
    Public RowID_ As Int64 = -1 '------------- RowID of RowID_ for Updating
    ''' <summary>
    ''' Only the value "TR_FrmSelectBankAccount" has an effect, in SaveData; any other value skips
    ''' the grid refresh.
    ''' </summary>
    Public CalledFormName_ As String = ""

#End Region

#Region "Form Events"

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub

    ''' <summary>
    ''' Runs on every close, including the Me.Close calls from Exit and Save &amp; Close.
    ''' </summary>
    Private Sub ThisForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' PerformClick raises no Click on a disabled button, so F2 does nothing in Update and View
    ''' modes and F3 does nothing in View mode.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()
            Case Keys.F2
                btnSaveAndNew.PerformClick()
            Case Keys.F3
                btnSaveAndClose.PerformClick()
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Suppressing the key press stops Enter from reaching the text box, and the sent TAB moves
    ''' focus to the next control in tab order.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowCode.KeyDown, _
    txtRowName.KeyDown, _
    txtRowDesc.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

#End Region

#Region "Private Methods"

    ''' <param name="IsCloseAfterSave_">
    ''' Is Close The Form After Save
    ''' </param>
    ''' <remarks>
    ''' IsCloseAfterSave_ = True -> Close Form
    ''' IsCloseAfterSave_ = False -> New Save
    ''' </remarks>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        ' Nothing is written unless every field check passes, and a failed insert or update leaves
        ' the form open with its data intact.
        If Not Validating_() Then Exit Sub ' Validating

        Select Case Me.FormMode_
            Case Enums.FrmNewEditModes.Insert
                If Not INSERT_() Then Exit Sub

            Case Enums.FrmNewEditModes.Update
                If Not UPDATE_() Then Exit Sub

        End Select

        ' Close does not end this method, so the select-form refresh below still runs after Save &
        ' Close.
        If IsCloseAfterSave_ Then
            Me.Close()  'After Save Close Form
        Else
            ' Reached only from Save & New, which is disabled outside Insert mode, so FormMode_
            ' and RowID_ keep their insert values for the next entry.
            Me.CLEAR_DATA_()
        End If

        Select Case Me.CalledFormName_
            Case "TR_FrmSelectBankAccount"
                If TR_FrmSelectBankAccount.Visible Then
                    TR_FrmSelectBankAccount.Fill_Grid()

                    ' برای کنترل گرید سلکت فرم
                    If Me.FormMode_ = ERP_Common.Enums.FrmNewEditModes.Update Then
                        ' Puts the select grid back on the edited row after Fill_Grid reloads it;
                        ' inserts are not located because RowID_ was not updated with the new id.
                        TR_FrmSelectBankAccount.GridEX1.Find(TR_FrmSelectBankAccount.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, Me.RowID_, -1, 1)
                    End If
                End If

        End Select
    End Sub

    ''' <returns>
    ''' ترو: اطلاعات معتبر می باشد و میتوان آن را ذخیره نمود
    ''' </returns>
    Private Function Validating_() As Boolean

        ' The text boxes are normalised in place before any check, so the uniqueness tests and the
        ' later save both use the cleaned values the user now sees.
        Dim Bank As New ERP_DatabaseLayer.Treasury.TR_BankAccount

        ' Validating Text Values
        txtRowCode.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowCode.Text.Trim)
        txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowName.Text.Trim)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)

        ' Changing Text To Farsi
        txtRowCode.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowCode.Text)
        txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowName.Text)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)

        ' Validating
        If txtRowCode.Text.Trim = "" Then
            ' Checks run in order and stop at the first failure, focusing the offending control so
            ' only one message appears per attempt.
            WelmeviaLibrary.Msg.Err("شماره حساب را وارد کنید", "خطا")
            txtRowCode.Focus()
            Return False
        ElseIf txtRowName.Text.Trim = "" Then
            WelmeviaLibrary.Msg.Err("نام حساب را وارد کنید", "خطا")
            txtRowName.Focus()
            Return False
        ElseIf Not Bank.IsUnique_RowCode(txtRowCode.Text.Trim, Me.RowID_) Then
            ' RowID_ is passed along with the code (-1 when inserting); the same pattern is used
            ' for the name check below.
            WelmeviaLibrary.Msg.Err("شماره حساب تکراری می باشد", "خطا")
            txtRowCode.Focus()
            Return False
        ElseIf Not Bank.IsUnique_RowName(txtRowName.Text.Trim, Me.RowID_) Then
            WelmeviaLibrary.Msg.Err("نام حساب تکراری می باشد", "خطا")
            txtRowName.Focus()
            Return False
        ElseIf ucmRemainedTot.Value < 0 Then
            ' Remainder rules: negative is rejected; a positive amount needs a type other than
            ' None.
            WelmeviaLibrary.Msg.Err("مانده اول دوره صحیح نمی باشد", "خطا")
            ucmRemainedTot.Focus()
            Return False
        ElseIf ucmRemainedTot.Value > 0 And cboAC_Fix_RemainedType.SelectedValue = ERP_Common.Enums.AC_Fix_RemainedType.None Then
            WelmeviaLibrary.Msg.Err("نوع مانده اول دوره را مشخص سازید", "خطا")
            cboAC_Fix_RemainedType.Focus()
            Return False
        ElseIf ucmRemainedTot.Value = 0 Then
            ' Zero forces the type to None, e.g. amount 0 with a type picked is saved with None
            ' rather than rejected.
            cboAC_Fix_RemainedType.SelectedValue = ERP_Common.Enums.AC_Fix_RemainedType.None
        End If

        Return True ' All Data Validated
    End Function

    ''' <summary>
    ''' ثبت اطلاعات
    ''' </summary>
    ''' <returns>
    ''' تروو
    ''' درست: ثبت اطلاعات با موفقیت انجام شده
    ''' غلط: امکان ثبت وجود ندارد
    ''' </returns>
    Private Function INSERT_() As Boolean
        ' Despite its name, this flag becomes True only after the commit, so the function returns
        ' True on success.
        Dim HasError As Boolean = False
        Dim CurrentRowID As Long
        Dim UniqueIdentifier_ As String

        ' Initial Values
        ERP_Common.PublicVariables.Err_.ClearErr()

        ' The bank row and the tree data share this one connection and transaction, so either both
        ' are committed or neither is.
        Dim Cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Tx As SqlClient.SqlTransaction

        Try
            Cn.Open()
            Tx = Cn.BeginTransaction

            '******* Save Data In Table *********
            UniqueIdentifier_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString
            ' The constructor taking Tx and Cn makes the data-layer calls join this transaction.
            Dim Bank As New ERP_DatabaseLayer.Treasury.TR_BankAccount(Tx, Cn)
            If Bank.Insert_(txtRowCode.Text.Trim, _
                            txtRowName.Text.Trim, _
                            cboAC_Fix_RemainedType.SelectedValue, _
                            ucmRemainedTot.Value, _
                            txtRowDesc.Text.Trim, _
                            UniqueIdentifier_) = True Then

                ' The new RowID is fetched back by the GUID-style identifier stored with the row;
                ' a missing or non-numeric result becomes -1.
                CurrentRowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("TR_BankAccount", UniqueIdentifier_), -1)

                ' The tree control must know the new RowID before Save_Data so its rows point at
                ' the inserted account.
                AC_ucAccountTreeForOtherParts1.OtherParts_RowID = CurrentRowID

                ' Commit happens only here; if Insert_ or Save_Data returns False, or an exception
                ' occurs, nothing is committed and closing the connection discards the open
                ' transaction.
                If AC_ucAccountTreeForOtherParts1.Save_Data(Cn, Tx) Then
                    '******* Commit On Inseting Data *********
                    Tx.Commit()

                    ' Executed True Sucessfully
                    HasError = True
                Else
                    ' Save AC Tree Have Problem*************
                End If

            End If

        Catch ex As Exception
            ' The message is stored in the shared error holder rather than shown, and MsgErr below
            ' displays it.
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
            Exit Try
        Finally
            ' Close Connection
        End Try

        ' Close Connection
        If Cn.State = ConnectionState.Open Then Cn.Close()
        Tx = Nothing
        Cn = Nothing

        ' Any failure, not only an exception, shows the shared error through MsgErr.
        If Not HasError Then
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If

        Return HasError
    End Function

    Private Function UPDATE_() As Boolean
        ' True only after the commit, so it doubles as the success result.
        Dim HasError As Boolean = False

        Dim Cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Tx As SqlClient.SqlTransaction

        Try
            Cn.Open()
            Tx = Cn.BeginTransaction

            '******* Save Data In Table *********
            Dim Bank As New ERP_DatabaseLayer.Treasury.TR_BankAccount(Tx, Cn)
            ' Unlike Insert_, the update also writes chkIsActive, which is visible only outside
            ' Insert mode.
            If Bank.Update_(Me.RowID_, _
                            txtRowCode.Text.Trim, _
                            txtRowName.Text.Trim, _
                            cboAC_Fix_RemainedType.SelectedValue, _
                            ucmRemainedTot.Value, _
                            txtRowDesc.Text.Trim, _
                            chkIsActive.Checked) = True Then

                ' The tree data is saved against the existing RowID_ inside the same transaction.
                AC_ucAccountTreeForOtherParts1.OtherParts_RowID = Me.RowID_

                If AC_ucAccountTreeForOtherParts1.Save_Data(Cn, Tx) Then
                    '******* Commit On Inseting Data *********
                    Tx.Commit()

                    ' Executed True Sucessfully
                    HasError = True
                Else
                    ' Save AC Tree Have Problem*************
                End If

            End If

        Catch ex As Exception
            ' Exceptions are shown here at once; a False result from Update_ or Save_Data shows
            ' nothing from this method.
            WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
            Exit Try
        Finally
            ' Close Connection
        End Try

        ' Close Connection
        If Cn.State = ConnectionState.Open Then Cn.Close()
        Tx = Nothing
        Cn = Nothing

        Return HasError
    End Function

    Private Sub SHOW_INFO_()
        ' Loads the record for Update and View; when no row matches RowID_ the controls keep their
        ' current values.
        Dim Bank As New ERP_DatabaseLayer.Treasury.TR_BankAccount
        Dim dt As New DataTable
        dt = Bank.Select_By_RowID(Me.RowID_)

        If dt.Rows.Count > 0 Then
            txtRowCode.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowCode"), "")
            txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowName"), "")
            txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowDesc"), "")
            chkIsActive.Checked = WelmeviaLibrary.WelmeviaValidation.Validating.GetBooleanValue(dt.Rows(0).Item("IsActive"), False)
            ucmRemainedTot.Value = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("RemainedTot"), 0)
            ' Fill_Combo must already have bound the combo, or this SelectedValue has no item to
            ' select; a null type falls back to None.
            cboAC_Fix_RemainedType.SelectedValue = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("AC_Fix_RemainedType_ID"), ERP_Common.Enums.AC_Fix_RemainedType.None)
        End If

        dt = Nothing
        Bank = Nothing
    End Sub

    Private Sub FormLoadEvents()
        ' Initial Values
        Me.txtRowCode.MaxLength = 50
        Me.txtRowName.MaxLength = 100
        Me.txtRowDesc.MaxLength = 500

        ' Filled before the mode switch because SHOW_INFO_ sets the combo's SelectedValue.
        Fill_Combo()

        ' Insert mode hides the active flag, Update loads the record and allows only Save & Close,
        ' and View makes every input read-only and disables both save buttons.
        Select Case Me.FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.Insert
                ' Form State
                Me.Text = "افزودن حساب بانکی"

                ' Controls State
                chkIsActive.Visible = False

                ' کنترل گرید مرکز سود و هزینه در فرم جاری
                Me.AC_ucAccountTreeForOtherParts1.AllowEditInGrid = True

            Case ERP_Common.Enums.FrmNewEditModes.Update
                ' Form State
                Me.Text = "ویرایش حساب بانکی"

                ' Controls State
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True

                SHOW_INFO_()

                ' کنترل گرید مرکز سود و هزینه در فرم جاری
                Me.AC_ucAccountTreeForOtherParts1.AllowEditInGrid = True

            ' Read-only boxes also drop out of the tab order, and the Info colour marks them as
            ' display only.
            Case ERP_Common.Enums.FrmNewEditModes.View
                ' Form State
                Me.Text = "مشاهده حساب بانکی"

                ' Controls State
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True

                txtRowCode.ReadOnly = True
                txtRowCode.TabStop = False
                txtRowCode.BackColor = SystemColors.Info

                txtRowName.ReadOnly = True
                txtRowName.TabStop = False
                txtRowName.BackColor = SystemColors.Info

                txtRowDesc.ReadOnly = True
                txtRowDesc.TabStop = False
                txtRowDesc.BackColor = SystemColors.Info

                ' MONEY
                ucmRemainedTot.TabStop = False
                ucmRemainedTot.txtMoneyReadOnly = True
                ucmRemainedTot.txtMoneyTabStop = False
                ucmRemainedTot.txtMoneyBackColor = SystemColors.Info

                cboAC_Fix_RemainedType.Enabled = False

                chkIsActive.Enabled = False
                ' Called after the controls are locked, so the loaded values are shown but cannot
                ' be edited.
                SHOW_INFO_()

                ' کنترل گرید مرکز سود و هزینه در فرم جاری
                Me.AC_ucAccountTreeForOtherParts1.AllowEditInGrid = False
        End Select

        ' The tree is configured after the mode switch so that AllowEditInGrid is already set when
        ' UserControl_Load runs with the current RowID_.
        With Me.AC_ucAccountTreeForOtherParts1
            .AC_Fix_AutoDocAccountTypeCategory_ID = ERP_Common.Enums.AC_Fix_AutoDocAccountTypeCategory.AmalBank
            .OtherParts_RowID = Me.RowID_
            .UserControl_Load()
        End With

        ' Keeps the user from shrinking the form below its designed size.
        Me.MinimumSize = Me.Size

        ' Set User Access
        SetUserAccess()

        ' Load Desk Top Settings
        LoadSettings()
    End Sub

    Private Sub CLEAR_DATA_()

        ' Prepares the form for the next insert after Save & New.
        txtRowCode.Text = ""
        txtRowName.Text = ""
        txtRowDesc.Text = ""

        ' Reloading with the unchanged RowID_, -1 by default in Insert mode, resets the tree grid
        ' for the next entry.
        Me.AC_ucAccountTreeForOtherParts1.OtherParts_RowID = Me.RowID_
        Me.AC_ucAccountTreeForOtherParts1.UserControl_Load()

        ' Together these satisfy the zero-remainder rule in Validating_.
        Me.cboAC_Fix_RemainedType.SelectedValue = ERP_Common.Enums.AC_Fix_RemainedType.None
        Me.ucmRemainedTot.Value = 0

        txtRowCode.Focus()
    End Sub

    Private Sub Fill_Combo()
        Dim dt As DataTable
        ' Supplies the remainder types listed in cboAC_Fix_RemainedType, whose RowID values are
        ' compared with Enums.AC_Fix_RemainedType.
        Dim BankType As New ERP_DatabaseLayer.Accounting.AC_Fix_RemainedType

        '*********************** Column AC_Fix_RemainedType_ID
        dt = BankType.Select_All("")

        ' ValueMember and DisplayMember are set before DataSource, so the list binds once with the
        ' right columns.
        With Me.cboAC_Fix_RemainedType
            .ValueMember = "RowID"
            .DisplayMember = "RowName"
            .DataSource = dt
        End With
    End Sub

    ''' <summary>
    ''' Load Desk Top Settings
    ''' </summary>
    Private Sub LoadSettings()
        ' Called last in FormLoadEvents, after the size limit and access settings are applied.
        Try

        Catch ex As Exception
            Exit Try
        End Try
    End Sub

    ''' <summary>
    ''' Save Desk Top Settings
    ''' </summary>
    Private Sub SaveSettings()
        ' Called from the FormClosing handler on every close.
        Try

        Catch ex As Exception
            Exit Try
        End Try
    End Sub

    ''' <summary>
    ''' Called in FormLoadEvents after the tree control has loaded and before LoadSettings.
    ''' </summary>
    Private Sub SetUserAccess()

    End Sub
#End Region

End Class
