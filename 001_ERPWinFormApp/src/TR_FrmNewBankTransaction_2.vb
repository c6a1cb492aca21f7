' Adds, edits or shows one bank transaction of the Variz or Bardasht kind, picked by
' TR_Fix_BankTransactionType_ID_, and can keep its accounting document in step. On load,
' FormLoadEvents reads the kind (from the saved row when editing or showing), sets up the lookups
' and decides whether the AC_ucAutoDoc1 panel stays. Saving runs access checks, then Validating_,
' then INSERT_ or UPDATE_, each in one SQL transaction that also covers workflow step updates and
' the accounting document. After a save the form closes or clears, and then refreshes the calling
' list or the workflow cartable grid.
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports ERP_Common.General.EventLogger
Imports ERP_Common.General.UserMessages
Imports ERP_Common.Enums
Imports ERP_WinFormApp.Workflow
Imports ERP_Common.General.Classes
Imports ERP_Common.General.Common
Imports WELMEVIA_V = WelmeviaLibrary.WelmeviaValidation.Validating

''' <summary>
''' The caller sets the public fields before showing the form; FormLoadEvents reads them once, so
''' changing them after Load has no effect on the layout or lookups.
''' </summary>
Public Class TR_FrmNewBankTransaction_2
    ''' <summary>
    ''' Chooses the branch taken in load, validation and save: NewRow inserts, EditRow updates, Show
    ''' makes every input read-only.
    ''' </summary>
    Public FormMode_ As ERP_Common.Enums.FrmNewEditModes = Enums.FrmNewEditModes.NewRow
    ''' <summary>
    ''' Key of the row being edited or shown; stays -1 for a new row and is passed as such to the
    ''' uniqueness check of the slip number.
    ''' </summary>
    Public RowID_ As Int64 = -1
    ''' <summary>
    ''' After a successful save, if this is a visible TR_FrmSelectBankTransaction_2, its grid is
    ''' refilled; for edits it is also moved back to RowID_.
    ''' </summary>
    Public CalledForm_ As Form = Nothing
    ''' <summary>
    ''' For new rows the caller must set this; in EditRow and Show it is replaced by the value
    ''' stored on the row. If it stays NotSpecified, no title, label or AC_Fix_AutoDoc_ID_ is set
    ''' and the access check in SaveData is skipped.
    ''' </summary>
    Public TR_Fix_BankTransactionType_ID_ As TR_Fix_BankTransactionType = Enums.TR_Fix_BankTransactionType.NotSpecified
    ''' <summary>
    ''' Derived from the transaction kind in FormLoadEvents and passed to Create_AutoDoc and to
    ''' AC_ucAutoDoc1.
    ''' </summary>
    Private AC_Fix_AutoDoc_ID_ As Enums.AC_Fix_AutoDoc = Nothing


    'WorkFlow Params
    Public WorkflowMode As Boolean = False
    ''' <summary>
    ''' Needed only when WorkflowMode is True; its WF_ProcessStep_ID is linked to the saved row and
    ''' used to reselect the cartable row.
    ''' </summary>
    Public WF_WorkParams_ As ERP_WinFormApp.Workflow.WF_WorkParams


    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Saving keeps the form open and clears it for the next entry; this button is disabled in
    ''' EditRow, Show and workflow mode.
    ''' </summary>
    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click

        SaveData(False)

    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click

        SaveData(True)

    End Sub

    ''' <summary>
    ''' Runs for every close, including the Me.Close call in SaveData after Save and Close.
    ''' </summary>
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        SaveSettings()

    End Sub

    ''' <summary>
    ''' Escape, F2 and F3 go through PerformClick, so a disabled button (for example F2 while
    ''' editing) does nothing.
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

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        FormLoadEvents()

    End Sub

    ''' <summary>
    ''' Enter acts as Tab in these text boxes; suppressing the key press stops the Enter from
    ''' reaching the box itself.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBabat.KeyDown, txtRowDesc.KeyDown, txtFishNo.KeyDown, txtDocNo.KeyDown
        Select Case e.KeyCode

            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")

        End Select
    End Sub

    ''' <summary>
    ''' Keeps the amount columns of the accounting grid equal to the total while editing. A row
    ''' whose AutoDoc_Recognition is 1 gets the total in BedTot and 0 in BesTot; a row with 2 gets
    ''' the reverse; any other value, or a missing one read as -1, is left as it is. Example: total
    ''' 500 gives row 1 BedTot 500, BesTot 0 and row 2 BedTot 0, BesTot 500.
    ''' </summary>
    Private Sub ucTot_TextChenged() Handles ucTot.TextChenged
        Try
            If AC_ucAutoDoc1.Visible And FormMode_ = Enums.FrmNewEditModes.EditRow Then
                For I As Int32 = 0 To AC_ucAutoDoc1.GridEX1.RowCount - 1

                    If WELMEVIA_V.GetNumericValue(AC_ucAutoDoc1.GridEX1.GetRow(I).Cells("AutoDoc_Recognition").Value, -1) = 1 Then
                        AC_ucAutoDoc1.GridEX1.GetRow(I).BeginEdit()
                        AC_ucAutoDoc1.GridEX1.GetRow(I).Cells("BedTot").Value = ucTot.Value
                        AC_ucAutoDoc1.GridEX1.GetRow(I).Cells("BesTot").Value = 0
                        AC_ucAutoDoc1.GridEX1.GetRow(I).EndEdit()
                    End If

                    If WELMEVIA_V.GetNumericValue(AC_ucAutoDoc1.GridEX1.GetRow(I).Cells("AutoDoc_Recognition").Value, -1) = 2 Then
                        AC_ucAutoDoc1.GridEX1.GetRow(I).BeginEdit()
                        AC_ucAutoDoc1.GridEX1.GetRow(I).Cells("BedTot").Value = 0
                        AC_ucAutoDoc1.GridEX1.GetRow(I).Cells("BesTot").Value = ucTot.Value
                        AC_ucAutoDoc1.GridEX1.GetRow(I).EndEdit()
                    End If

                Next
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Validating_ rewrites txtDocNo.Text, so this also fires during a save, updating the grid row
    ''' descriptions with the normalised number.
    ''' </summary>
    Private Sub txtDocNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDocNo.TextChanged

        Change_RowDesc_Articles()

    End Sub

    Private Sub AC_ucAutoDoc1_PreferAccountTreesBySystem_Click() Handles AC_ucAutoDoc1.PreferAccountTreesBySystem_Click

        PreferAccountTreesBySystem()

    End Sub


    ''' <summary>
    ''' Order matters: access check (new rows only), validation, then insert or update. Any failure
    ''' returns early with the form left as it was; only success closes or clears it and refreshes
    ''' other forms.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)

        '------------------------ Access Control --------------------------------
        If FormMode_ = Enums.FrmNewEditModes.NewRow Then
            Select Case TR_Fix_BankTransactionType_ID_

                Case Enums.TR_Fix_BankTransactionType.Variz
                    If ERP_DatabaseLayer.General.Functions.IsAccess(11023, True) = False Then Return

                Case Enums.TR_Fix_BankTransactionType.Bardasht
                    If ERP_DatabaseLayer.General.Functions.IsAccess(11024, True) = False Then Return

            End Select
        End If

        ' Validating_ shows its own message, so nothing more is shown here.
        If Validating_() = False Then Exit Sub

        ' Err_ is shared; clearing it first means MsgErr shows only the text set by this INSERT_
        ' or UPDATE_.
        Err_.ClearErr()

        Select Case FormMode_
            Case Enums.FrmNewEditModes.NewRow
                If INSERT_() = False Then

                    Err_.MsgErr()
                    Exit Sub
                End If

            Case Enums.FrmNewEditModes.EditRow
                If UPDATE_() = False Then
                    Err_.MsgErr()
                    Exit Sub
                End If

            Case Else

        End Select

        ' The form is closed or cleared before other grids are refreshed; fields such as RowID_
        ' and FormMode_ stay readable after Me.Close, so the refresh below still works.
        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If

        If IsNothing(CalledForm_) = False Then
            If TypeOf CalledForm_ Is TR_FrmSelectBankTransaction_2 Then
                With DirectCast(CalledForm_, TR_FrmSelectBankTransaction_2)
                    If .Visible = True Then
                        .Fill_Grid()

                        If FormMode_ = Enums.FrmNewEditModes.EditRow Then
                            ' After Fill_Grid the list loses its position, so the edited row is
                            ' found again by RowID.
                            .GridEX1.Find(.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                        End If
                    End If
                End With

            End If
        End If

        ' In workflow mode the cartable is refreshed and moved back to the process step that
        ' opened this form.
        If WorkflowMode = True Then
            If WF_FrmCartable.Visible = True Then
                WF_FrmCartable.Fill_Grid()
                WF_FrmCartable.GridEX1.Find(WF_FrmCartable.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, Me.WF_WorkParams_.WF_ProcessStep_ID, -1, 1)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Normalises the four text boxes in place (extra blanks removed, then GetFarsi) before any
    ''' test, so the checked and saved values are the cleaned ones. Tests stop at the first failure,
    ''' show a message, focus the control and return False.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim TR_BankTransaction_2_ As New ERP_DatabaseLayer.Treasury.TR_BankTransaction_2
        Dim AppSetting_ As New ERP_DatabaseLayer.General.GN_AppSetting
        Dim _IsAC_AutoDoc_TR As Boolean

        _IsAC_AutoDoc_TR = AppSetting_.Get_IsAC_AutoDoc_TR()

        txtDocNo.Text = WELMEVIA_V.GetRemoveExtraBlank(txtDocNo.Text.Trim)
        txtFishNo.Text = WELMEVIA_V.GetRemoveExtraBlank(txtFishNo.Text.Trim)
        txtBabat.Text = WELMEVIA_V.GetRemoveExtraBlank(txtBabat.Text.Trim)
        txtRowDesc.Text = WELMEVIA_V.GetRemoveExtraBlank(txtRowDesc.Text.Trim)

        txtDocNo.Text = WELMEVIA_V.GetFarsi(txtDocNo.Text.Trim)
        txtFishNo.Text = WELMEVIA_V.GetFarsi(txtFishNo.Text.Trim)
        txtBabat.Text = WELMEVIA_V.GetFarsi(txtBabat.Text.Trim)
        txtRowDesc.Text = WELMEVIA_V.GetFarsi(txtRowDesc.Text.Trim)

        Select Case FormMode_

            Case Enums.FrmNewEditModes.NewRow
                ' Insert or edit permission is checked after the text has already been normalised.
                If ERP_WinFormApp.General.GN_Validation.CanInsert(True) = False Then Return False
            Case Enums.FrmNewEditModes.EditRow
                If ERP_WinFormApp.General.GN_Validation.CanEdit(True) = False Then Return False
            Case Else

        End Select

        ' The type lookup is required for both Variz and Bardasht; ReturnId -1 means nothing
        ' chosen.
        If TR_Fix_BankTransactionType_ID_ = Enums.TR_Fix_BankTransactionType.Variz Then
            If ucfTR_BankTransactionType.ReturnId = -1 Then
                WelmeviaLibrary.Msg.Err("نوع واریز را انتخاب کنید", "خطا") : ucfTR_BankTransactionType.Focus() : Return False
            End If
        End If

        If TR_Fix_BankTransactionType_ID_ = Enums.TR_Fix_BankTransactionType.Bardasht Then
            If ucfTR_BankTransactionType.ReturnId = -1 Then
                WelmeviaLibrary.Msg.Err("نوع برداشت را انتخاب کنید", "خطا") : ucfTR_BankTransactionType.Focus() : Return False
            End If
        End If

        If ucfTR_BankAccount.ReturnId = -1 Then
            WelmeviaLibrary.Msg.Err("حساب بانکی را انتخاب کنید", "خطا") : ucfTR_BankAccount.Focus() : Return False
        End If

        If txtDocNo.Text.Trim = "" Then
            WelmeviaLibrary.Msg.Err("شماره برگه را وارد کنید", "خطا") : txtDocNo.Focus() : Return False
        End If

        ' IsNumeric alone would accept values such as "1.5" or "-3"; the range test below rejects
        ' zero and negatives.
        If IsNumeric(txtDocNo.Text) = False Then
            WelmeviaLibrary.Msg.Err("شماره برگه صحیح نمی باشد", "خطا") : txtDocNo.Focus() : Return False
        End If

        ' Zero, negative and out-of-Int64-range slip numbers are rejected. The value is converted
        ' to Int64 again for the uniqueness check and when saving.
        If CType(txtDocNo.Text, Decimal) <= 0 OrElse CType(txtDocNo.Text, Decimal) > Int64.MaxValue Then
            WelmeviaLibrary.Msg.Err("شماره برگه صحیح نمی باشد", "خطا") : txtDocNo.Focus() : Return False
        End If

        ' Test_Date returns an empty string for a valid date and otherwise the message that is
        ' shown.
        If WelmeviaLibrary.FarsiDate.Test_Date(ucFDate.Value) <> "" Then
            WelmeviaLibrary.Msg.Err(WelmeviaLibrary.FarsiDate.Test_Date(ucFDate.Value), "خطا") : ucFDate.Focus() : Return False
        End If

        ' Zero and negative amounts are rejected; the same value feeds the BedTot and BesTot cells
        ' of the grid.
        If ucTot.Value <= 0 Then
            WelmeviaLibrary.Msg.Err("مبلغ صحیح نمی باشد", "خطا") : ucTot.Focus() : Return False
        End If


        ' The grid is checked only when the user can edit it: editing, panel shown and documents
        ' not built automatically.
        If AC_ucAutoDoc1.Visible And FormMode_ = Enums.FrmNewEditModes.EditRow And _IsAC_AutoDoc_TR = False Then
            If AC_ucAutoDoc1.IsValid_DocData = False Then

                Return False
            End If
        End If

        ' Slip numbers must be unique within the same transaction kind; RowID_ is passed with the
        ' number.
        If TR_BankTransaction_2_.IsUnique_DocNo(TR_Fix_BankTransactionType_ID_, CType(txtDocNo.Text, Int64), RowID_) = False Then
            WelmeviaLibrary.Msg.Err("شماره برگه تکراری می باشد", "خطا") : txtDocNo.Focus() : Return False
        End If

        ' The panel is hidden at load only when no document header was found for this row, so
        ' finding one now means a document was issued after the form opened; saving is then
        ' refused and the user must reopen the row.
        If AC_ucAutoDoc1.Visible = False And FormMode_ = Enums.FrmNewEditModes.EditRow And _IsAC_AutoDoc_TR = False Then

            Dim AC_DocD_ As New ERP_DatabaseLayer.Accounting.AC_DocD
            Dim AC_DocH_ID As Int64 = -1

            Select Case TR_Fix_BankTransactionType_ID_
                Case Enums.TR_Fix_BankTransactionType.Variz
                    AC_DocH_ID = AC_DocD_.Get_AC_DocH_ID(Enums.AC_Fix_AutoDoc.AC_Sanad_Vorod_Bank, RowID_)

                Case Enums.TR_Fix_BankTransactionType.Bardasht
                    AC_DocH_ID = AC_DocD_.Get_AC_DocH_ID(Enums.AC_Fix_AutoDoc.AC_Sanad_Khoroj_Bank, RowID_)

            End Select

            If AC_DocH_ID <> -1 Then
                WelmeviaLibrary.Msg.Err("در حین ویرایش برای برگه انتخاب شده سند حسابداری صادره شده است ،در حال حاضر امکان ویرایش وجود ندارد" & vbCrLf & "جهت ویرایش این برگه مجددآ آنرا برای ویرایش انتخاب نمایید", "خطا") : Return False
            End If

        End If


        Return True

    End Function

    ''' <summary>
    ''' Inserts the row, links it to the workflow step and builds the accounting document in one
    ''' transaction. Each Exit Try skips Commit and leaves INSERT_OK_ False; closing the connection
    ''' without Commit rolls the work back.
    ''' </summary>
    Private Function INSERT_() As Boolean

        Dim cn_ As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)

        Dim tr_ As SqlClient.SqlTransaction

        Dim INSERT_OK_ As Boolean = False
        Dim _Max_RowID As Int64 = Nothing

        Try

            cn_.Open()
            tr_ = cn_.BeginTransaction

            ' A new unique identifier is stored with the row so its generated RowID can be looked
            ' up right after the insert.
            Dim MySET_RowGuidField As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            Dim MyObj As New ERP_DatabaseLayer.Treasury.TR_BankTransaction_2(tr_, cn_)

            ' Insert_ takes the transaction type before the bank account; Update_ takes them in
            ' the reverse order.
            If MyObj.Insert_(ucfTR_BankTransactionType.ReturnId, ucfTR_BankAccount.ReturnId, _
                             ucTot.Value, _
                             txtBabat.Text, ucFDate.Value, _
                             CType(txtDocNo.Text, Int64), ucFDate2.Value, txtFishNo.Text, txtRowDesc.Text, _
                             MySET_RowGuidField) = False Then Exit Try

            _Max_RowID = CType(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("TR_BankTransaction_2", MySET_RowGuidField), Int64)


            If WorkflowMode = True Then

                Dim WF_ProcessStep_ As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(tr_, cn_)
                Dim _Table As DataTable = WF_ProcessStep_.Select_By_RowID(Me.WF_WorkParams_.WF_ProcessStep_ID)

                ' A step whose RecordRowID is already set (not -1) has been done, so a second
                ' insert is refused with a message in Err_.
                If _Table.Rows.Count > 0 Then
                    Dim _RecordRowID As Int64 = CType(WELMEVIA_V.GetNumericValue(_Table.Rows(0)("RecordRowID"), -1), System.Int64)
                    If _RecordRowID <> -1 Then
                        Err_.ErrDesc = "این کار قبلآ انجام شده است" & vbCrLf & "در صورت نیاز از طریق کارتابل کار مورد نظر را ویرایش کنید"
                        INSERT_OK_ = False
                        Exit Try
                    End If
                End If


                If WF_ProcessStep_.Update_RecordRowID(Me.WF_WorkParams_.WF_ProcessStep_ID, _Max_RowID) = False Then INSERT_OK_ = False : Exit Try
                ' The step is marked done and still waiting for its accounting document.
                If WF_ProcessStep_.Update_WF_Fix_ProcessStepResult_ID(Me.WF_WorkParams_.WF_ProcessStep_ID, WF_Fix_ProcessStepResult.Done_IsWaitingAutoDocNotCreated) = False Then INSERT_OK_ = False : Exit Try

            End If
            '------------------- Create AutoDoc ---------------------
            Dim AppSetting_ As New ERP_DatabaseLayer.General.GN_AppSetting
            Dim _IsAC_AutoDoc_TR As Boolean
            _IsAC_AutoDoc_TR = AppSetting_.Get_IsAC_AutoDoc_TR()
            ' When automatic documents are on, the document is built for the new row inside the
            ' same transaction, so a failure here undoes the insert too.
            If _IsAC_AutoDoc_TR = True Then

                Dim AC_AutoDoc_ As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(tr_, cn_)
                If AC_AutoDoc_.Create_AutoDoc(_Max_RowID, ucFDate.Value, AC_Fix_AutoDoc_ID_, GN_Fix_Systems.TR) = False Then Exit Try
            End If
            '------------------- Create AutoDoc ---------------------

            tr_.Commit()

            INSERT_OK_ = True

        Catch ex As Exception
            Err_.ErrDesc = ex.Message

        Finally

        End Try
        ' Runs on every path; if Commit was not reached, closing the connection discards the open
        ' transaction.
        If cn_.State = ConnectionState.Open Then cn_.Close()
        tr_ = Nothing
        cn_ = Nothing

        Return INSERT_OK_
    End Function

    ''' <summary>
    ''' Updates the row, the workflow step result and the accounting document in one transaction,
    ''' with the same Exit Try and rollback rules as INSERT_.
    ''' </summary>
    Private Function UPDATE_() As Boolean

        Dim cn_ As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)

        Dim tr_ As SqlClient.SqlTransaction

        Dim UPDATE_OK_ As Boolean = False

        Try

            cn_.Open()
            tr_ = cn_.BeginTransaction

            Dim MyObj As New ERP_DatabaseLayer.Treasury.TR_BankTransaction_2(tr_, cn_)

            If MyObj.Update_(CType(RowID_, Int64), ucfTR_BankAccount.ReturnId, ucfTR_BankTransactionType.ReturnId, _
                          ucTot.Value, txtBabat.Text, ucFDate.Value, _
                          CType(txtDocNo.Text, Int64), ucFDate2.Value, txtFishNo.Text, txtRowDesc.Text) = False Then Exit Try


            If WorkflowMode = True Then
                Dim WF_ProcessStep_ As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(tr_, cn_)
                ' DoneAndFinished is kept for Rad and for any function type not listed; only Taeed
                ' leaves the step waiting for its document.
                Dim _WF_Fix_ProcessStepResult As WF_Fix_ProcessStepResult = WF_Fix_ProcessStepResult.DoneAndFinished

                Select Case WF_WorkParams_.WF_Fix_FunctionType_ID
                    Case Enums.WF_Fix_FunctionType.Taeed
                        _WF_Fix_ProcessStepResult = WF_Fix_ProcessStepResult.Done_IsWaitingAutoDocNotCreated

                    Case Enums.WF_Fix_FunctionType.Rad
                        _WF_Fix_ProcessStepResult = WF_Fix_ProcessStepResult.DoneAndFinished
                End Select

                If WF_ProcessStep_.Update_WF_Fix_ProcessStepResult_ID(Me.WF_WorkParams_.WF_ProcessStep_ID, _WF_Fix_ProcessStepResult) = False Then Exit Try
            End If

            '------------------- Create AutoDoc ---------------------
            Dim AppSetting_ As New ERP_DatabaseLayer.General.GN_AppSetting
            Dim _IsAC_AutoDoc_TR As Boolean
            _IsAC_AutoDoc_TR = AppSetting_.Get_IsAC_AutoDoc_TR()
            ' With automatic documents on, the document is rebuilt from the saved row; otherwise
            ' the grid edits in AC_ucAutoDoc1 are saved with this connection and transaction.
            If _IsAC_AutoDoc_TR = True Then
                Dim AC_AutoDoc_ As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(tr_, cn_)
                If AC_AutoDoc_.Create_AutoDoc(CType(RowID_, Int64), ucFDate.Value, AC_Fix_AutoDoc_ID_, GN_Fix_Systems.TR) = False Then Exit Try

            Else
                If AC_ucAutoDoc1.Save_Data(cn_, tr_) = False Then Exit Try
            End If
            '------------------- Create AutoDoc ---------------------


            tr_.Commit()

            UPDATE_OK_ = True

        Catch ex As Exception
            Err_.ErrDesc = ex.Message

        Finally

        End Try
        If cn_.State = ConnectionState.Open Then cn_.Close()
        tr_ = Nothing
        cn_ = Nothing

        Return UPDATE_OK_
    End Function

    ''' <summary>
    ''' Fills the controls from the stored row; if the row is missing, the controls keep their
    ''' current values. Setting txtDocNo.Text here also fires Change_RowDesc_Articles.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim MyObj As New ERP_DatabaseLayer.Treasury.TR_BankTransaction_2
        Dim _Table As New DataTable

        _Table = MyObj.Select_By_RowID(RowID_)

        If _Table.Rows.Count > 0 Then

            txtRowDesc.Text = WELMEVIA_V.GetStringValue(_Table.Rows(0)("RowDesc"), "")
            txtBabat.Text = WELMEVIA_V.GetStringValue(_Table.Rows(0)("Babat"), "")
            ' A missing amount becomes 0, and missing lookup keys become -1, the same value used
            ' for nothing chosen.
            ucTot.Value = WELMEVIA_V.GetNumericValue(_Table.Rows(0)("Tot"), CDec(0))

            ucfTR_BankAccount.ID = WELMEVIA_V.GetNumericValue(_Table.Rows(0)("TR_BankAccount_ID"), -1)
            ucfTR_BankTransactionType.ID = WELMEVIA_V.GetNumericValue(_Table.Rows(0)("TR_BankTransactionType_ID"), -1)

            ucFDate.Value = WELMEVIA_V.GetStringValue(_Table.Rows(0)("FDate"), "")

            txtDocNo.Text = WELMEVIA_V.GetStringValue(_Table.Rows(0)("DocNo"), "")
            txtFishNo.Text = WELMEVIA_V.GetStringValue(_Table.Rows(0)("FishNo"), "")
            ucFDate2.Value = WELMEVIA_V.GetStringValue(_Table.Rows(0)("FDate2"), "")

        End If

        _Table = Nothing
        MyObj = Nothing

    End Sub

    ''' <summary>
    ''' Order matters: the kind must be known before the title, AC_Fix_AutoDoc_ID_ and lookup
    ''' filters are set, and every height change must come before MinimumSize is taken from the
    ''' current size.
    ''' </summary>
    Private Sub FormLoadEvents()


        txtBabat.MaxLength = 500
        txtRowDesc.MaxLength = 500
        txtFishNo.MaxLength = 100
        ' Twenty digits can exceed Int64, which is why Validating_ also checks the upper range.
        txtDocNo.MaxLength = 20

        If FormMode_ = Enums.FrmNewEditModes.EditRow Or FormMode_ = Enums.FrmNewEditModes.Show Then
            Dim FKObj As New ERP_DatabaseLayer.Treasury.TR_BankTransaction_2
            ' The stored kind overrides whatever the caller passed, so an edited or shown row
            ' always uses its own kind.
            TR_Fix_BankTransactionType_ID_ = FKObj.Get_TR_Fix_BankTransactionType_ID(RowID_)
        End If

        Dim title_ As String = ""
        Select Case TR_Fix_BankTransactionType_ID_

            Case Enums.TR_Fix_BankTransactionType.Variz
                title_ = "واریز به حساب بانکی"
                lblucfTR_BankTransactionType.Text = "نوع واریز"
                AC_Fix_AutoDoc_ID_ = Enums.AC_Fix_AutoDoc.AC_Sanad_Vorod_Bank

            Case Enums.TR_Fix_BankTransactionType.Bardasht
                title_ = "برداشت از حساب بانکی"
                lblucfTR_BankTransactionType.Text = "نوع برداشت"
                AC_Fix_AutoDoc_ID_ = Enums.AC_Fix_AutoDoc.AC_Sanad_Khoroj_Bank

        End Select


        Set_ucf_Properties_ucfTR_BankAccount()
        Set_ucf_Properties_ucfTR_BankTransactionType()

        lblTR_RecPayH_Desc.Text = ""

        Select Case FormMode_

            Case Enums.FrmNewEditModes.NewRow
                Me.Text = "افزودن " & title_
                ucFDate.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
                AC_ucAutoDoc1.Visible = False
                ' Each branch that hides the accounting panel shrinks the form by the panel
                ' height, so the form keeps no empty space for it.
                Me.Height = Me.Height - AC_ucAutoDoc1.Height
                Show_New_DocNo()


            Case Enums.FrmNewEditModes.EditRow
                Me.Text = "ویرایش " & title_
                btnSaveAndNew.Enabled = False


                SHOW_INFO_()

                Dim AppSetting_ As New ERP_DatabaseLayer.General.GN_AppSetting
                Dim _IsAC_AutoDoc_TR As Boolean
                _IsAC_AutoDoc_TR = AppSetting_.Get_IsAC_AutoDoc_TR()
                ' With automatic documents off, the panel shows the row's document for editing
                ' accounts, floats, expense centres and projects, while the descriptions and
                ' amounts stay locked (this form fills those itself). If UserControl_Load finds no
                ' document header (AC_DocH_ID -1), the panel is hidden.
                If _IsAC_AutoDoc_TR = False Then

                    AC_ucAutoDoc1.AC_Fix_AutoDoc_ID = AC_Fix_AutoDoc_ID_
                    AC_ucAutoDoc1.AutoDocID = RowID_
                    AC_ucAutoDoc1.AllowEditAC_AccountFloat_ID = True
                    AC_ucAutoDoc1.AllowEditAC_AccountTree_ID = True
                    AC_ucAutoDoc1.AllowEditAC_ExpenseCenter_ID = True
                    AC_ucAutoDoc1.AllowEditAC_Project_ID = True
                    AC_ucAutoDoc1.AllowEditRowDesc = False
                    AC_ucAutoDoc1.AllowEditBedTot = False
                    AC_ucAutoDoc1.AllowEditBesTot = False
                    AC_ucAutoDoc1.AllowEditInGrid = True
                    AC_ucAutoDoc1.UserControl_Load()
                    If AC_ucAutoDoc1.AC_DocH_ID = -1 Then
                        AC_ucAutoDoc1.Visible = False
                        Me.Height = Me.Height - AC_ucAutoDoc1.Height
                    End If
                Else
                    AC_ucAutoDoc1.Visible = False
                    Me.Height = Me.Height - AC_ucAutoDoc1.Height
                End If

            Case Enums.FrmNewEditModes.Show
                Me.Text = "مشاهده " & title_
                btnSaveAndClose.Enabled = False : btnSaveAndNew.Enabled = False
                ucfTR_BankTransactionType.ButtonEnabled = False
                ucfTR_BankAccount.ButtonEnabled = False
                ucFDate.ButtonEnabled = False
                ucFDate2.ButtonEnabled = False
                ucTot.txtMoneyTabStop = False : ucTot.txtMoneyBackColor = SystemColors.Info : ucTot.txtMoneyReadOnly = True : ucTot.TabStop = False
                txtBabat.ReadOnly = True : txtBabat.BackColor = SystemColors.Info : txtBabat.TabStop = False
                txtRowDesc.ReadOnly = True : txtRowDesc.TabStop = False : txtRowDesc.BackColor = SystemColors.Info
                txtDocNo.ReadOnly = True : txtDocNo.TabStop = False : txtDocNo.BackColor = SystemColors.Info
                txtFishNo.ReadOnly = True : txtFishNo.TabStop = False : txtFishNo.BackColor = SystemColors.Info

                SHOW_INFO_()

                Dim AppSetting_ As New ERP_DatabaseLayer.General.GN_AppSetting
                Dim _IsAC_AutoDoc_TR As Boolean
                _IsAC_AutoDoc_TR = AppSetting_.Get_IsAC_AutoDoc_TR()
                ' Same loading as in EditRow but without the allow flags, and the
                ' PreferAccountTreesBySystem button is hidden.
                If _IsAC_AutoDoc_TR = False Then

                    AC_ucAutoDoc1.btnPreferAccountTreesBySystem_Visible = False
                    AC_ucAutoDoc1.AC_Fix_AutoDoc_ID = AC_Fix_AutoDoc_ID_
                    AC_ucAutoDoc1.AutoDocID = RowID_
                    AC_ucAutoDoc1.UserControl_Load()
                    If AC_ucAutoDoc1.AC_DocH_ID = -1 Then
                        AC_ucAutoDoc1.Visible = False
                        Me.Height = Me.Height - AC_ucAutoDoc1.Height
                    End If
                Else
                    AC_ucAutoDoc1.Visible = False
                    Me.Height = Me.Height - AC_ucAutoDoc1.Height
                End If


        End Select

        ' Taken after the height changes, so the user cannot make the form smaller than its fitted
        ' size.
        Me.MinimumSize = Me.Size

        SetUserAccess()

        LoadSettings()
        ' Runs after LoadSettings, so the workflow restriction on Save and New is applied last.
        If WorkflowMode = True Then Set_WorkflowMode()

    End Sub

    ''' <summary>
    ''' Limits the bank account lookup to the current company. New rows see only active accounts; an
    ''' edited row also sees the account it already uses, so an inactive one still loads. Example:
    ''' saved account 7 gives "AND ((IsActive=1) OR (RowID = 7))"; if the row is not found, 7
    ''' becomes -1. Show mode adds no activity filter.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfTR_BankAccount()
        With ucfTR_BankAccount

            .ConnectionString = CnString

            Dim _WhereClause As String = ""


            _WhereClause &= "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            Select Case FormMode_

                Case Enums.FrmNewEditModes.NewRow
                    _WhereClause &= "AND (IsActive=1)" & vbCrLf

                Case Enums.FrmNewEditModes.EditRow
                    '----------------------------------------------------------
                    Dim _RowID As Int64 = -1
                    Dim MyObj As New ERP_DatabaseLayer.Treasury.TR_BankTransaction_2
                    Dim _Table As DataTable
                    _Table = MyObj.Select_By_RowID(RowID_)
                    If _Table.Rows.Count > 0 Then
                        _RowID = CType(WELMEVIA_V.GetNumericValue(_Table.Rows(0)("TR_BankAccount_ID"), -1), System.Int64)
                    End If
                    '----------------------------------------------------------
                    _WhereClause &= "AND ((IsActive=1) OR (RowID = " & _RowID & "))" & vbCrLf

            End Select

            .WhereClause = _WhereClause

        End With

    End Sub

    ''' <summary>
    ''' Same filtering as the bank account lookup, and it also keeps only types of the current
    ''' transaction kind, so Variz and Bardasht types never mix.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfTR_BankTransactionType()
        With ucfTR_BankTransactionType

            .ConnectionString = CnString

            Dim _WhereClause As String = ""


            _WhereClause &= "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            _WhereClause &= "AND (TR_Fix_BankTransactionType_ID = " & TR_Fix_BankTransactionType_ID_ & ") " & vbCrLf

            Select Case FormMode_

                Case Enums.FrmNewEditModes.NewRow
                    _WhereClause &= "AND (IsActive=1)" & vbCrLf

                Case Enums.FrmNewEditModes.EditRow
                    '----------------------------------------------------------
                    Dim _RowID As Int64 = -1
                    Dim MyObj As New ERP_DatabaseLayer.Treasury.TR_BankTransaction_2
                    Dim _Table As DataTable
                    _Table = MyObj.Select_By_RowID(RowID_)
                    If _Table.Rows.Count > 0 Then
                        _RowID = CType(WELMEVIA_V.GetNumericValue(_Table.Rows(0)("TR_BankTransactionType_ID"), -1), System.Int64)
                    End If
                    '----------------------------------------------------------
                    _WhereClause &= "AND ((IsActive=1) OR (RowID = " & _RowID & "))" & vbCrLf

            End Select

            .WhereClause = _WhereClause

        End With

    End Sub

    ''' <summary>
    ''' Keeps the bank account, type and first date for the next entry and resets the other inputs;
    ''' a fresh slip number is fetched only in NewRow. Focus moves to the amount.
    ''' </summary>
    Private Sub CLEAR_DATA_()

        txtBabat.Text = ""
        txtRowDesc.Text = ""
        txtFishNo.Text = ""
        ucFDate2.Value = ""

        If FormMode_ = Enums.FrmNewEditModes.NewRow Then
            Show_New_DocNo()
        End If

        ucTot.Value = 0
        ucTot.Focus()


    End Sub

    ''' <summary>
    ''' While editing with the panel shown, every grid row gets the same description, built from the
    ''' kind and the current slip number; for any other kind the description is empty.
    ''' </summary>
    Private Sub Change_RowDesc_Articles()

        Try

            If AC_ucAutoDoc1.Visible And FormMode_ = Enums.FrmNewEditModes.EditRow Then

                Dim RowDesc As String = ""
                Select Case TR_Fix_BankTransactionType_ID_

                    Case Enums.TR_Fix_BankTransactionType.Variz
                        RowDesc = "واریز به بانک به شماره برگه " & txtDocNo.Text

                    Case Enums.TR_Fix_BankTransactionType.Bardasht
                        RowDesc = "برداشت از بانک به شماره برگه " & txtDocNo.Text

                End Select

                For I As Int32 = 0 To AC_ucAutoDoc1.GridEX1.RowCount - 1

                    AC_ucAutoDoc1.GridEX1.GetRow(I).BeginEdit()
                    AC_ucAutoDoc1.GridEX1.GetRow(I).Cells("RowDesc").Value = RowDesc
                    AC_ucAutoDoc1.GridEX1.GetRow(I).EndEdit()

                Next
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Asks for the next slip number of the current kind; if the call fails, the text box keeps its
    ''' old value.
    ''' </summary>
    Private Sub Show_New_DocNo()
        Try

            Dim MyObj As New ERP_DatabaseLayer.Treasury.TR_BankTransaction_2
            '------------------------------------------------------------
            txtDocNo.Text = MyObj.Get_New_DocNo(TR_Fix_BankTransactionType_ID_).ToString
            '------------------------------------------------------------
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Fills the first two grid rows with account trees looked up from the chosen bank account and
    ''' transaction type. For Variz the account's tree goes to row 1 and the type's tree to row 2;
    ''' Bardasht reverses them. Unselected lookups pass -1 as the key.
    ''' </summary>
    Private Sub PreferAccountTreesBySystem()

        Dim Res As Boolean = False

        Try
            ERP_Common.PublicVariables.Err_.ClearErr()

            Dim FK_GN_Person_ID As Int64 = CType(ucfTR_BankAccount.ReturnId, Int64)
            Dim FK_ID As Int64 = CType(ucfTR_BankTransactionType.ReturnId, Int64)

            Dim FKObj As New ERP_DatabaseLayer.Accounting.AC_AccountTree_ForOtherParts

            Select Case TR_Fix_BankTransactionType_ID_

                Case Enums.TR_Fix_BankTransactionType.Variz
                    Dim _ValueTree_ID As Int64 = FKObj.Get_AC_AccountTree_ID(10, FK_ID)
                    Dim _NazerTree_ID As Int64 = FKObj.Get_AC_AccountTree_ID(1, FK_GN_Person_ID)

                    AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(1, _NazerTree_ID)
                    AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(2, _ValueTree_ID)


                Case Enums.TR_Fix_BankTransactionType.Bardasht
                    Dim _ValueTree_ID As Int64 = FKObj.Get_AC_AccountTree_ID(11, FK_ID)
                    Dim _NazerTree_ID As Int64 = FKObj.Get_AC_AccountTree_ID(1, FK_GN_Person_ID)

                    AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(1, _ValueTree_ID)
                    AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(2, _NazerTree_ID)


            End Select

            Res = True

        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try

        ' Err_ is cleared at the start, so MsgErr shows only the exception text caught here.
        If Res = False Then
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If


    End Sub

    ''' <summary>
    ''' Save and New is disabled because a workflow step is linked to a single record and INSERT_
    ''' refuses a second one.
    ''' </summary>
    Private Sub Set_WorkflowMode()
        If WorkflowMode = True Then
            Me.btnSaveAndNew.Enabled = False
        End If
    End Sub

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

    Private Sub SetUserAccess()

    End Sub
End Class
