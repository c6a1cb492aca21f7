' Implements the add, edit and view form for a bank deposit draft, filled from a bank account, a
' payer, an amount, two Farsi dates, a serial and two text fields. Load configures the lookups and
' the accounting grid by FormMode_, and in Edit or View reads the stored row into the controls.
' Saving runs validation, then INSERT_ or UPDATE_ inside one SQL transaction. That transaction
' also updates the workflow step and the accounting document. After a successful save the form
' closes or clears, and then refreshes whichever caller list or workflow cartable opened it. While
' editing, changes to the amount and serial are pushed into the accounting grid rows.
Imports System.Data.SqlClient

Public Class TR_FrmNewDraft

    ''' <summary>
    ''' Chosen by the caller before showing the form; it drives load layout, validation, which save
    ''' path runs and how the lookup filters are built.
    ''' </summary>
    Public FormMode_ As ERP_Common.Enums.FrmNewEditModes = ERP_Common.Enums.FrmNewEditModes.AddNew
    ''' <summary>
    ''' Primary key of the draft being edited or viewed; stays -1 for a new draft, so caller-grid
    ''' reselection after save only happens in Edit mode.
    ''' </summary>
    Public RowID_ As Long = -1
    ''' <summary>
    ''' Form that opened this one; after a save it is refreshed if it is a visible draft list or
    ''' receipt/payment header form.
    ''' </summary>
    Public CalledForm_ As Windows.Forms.Form = Nothing
    Public TR_RecPayH_ID_ As Long = -1
    ''' <summary>
    ''' When True, CLEAR_DATA_ keeps the chosen payer after Save and New and moves focus to the
    ''' amount instead of the payer lookup.
    ''' </summary>
    Public TR_RecPayH_Mode As Boolean = False
    '----------------------------------------------
    Public WorkflowMode As Boolean = False
    Public WF_WorkParams_ As Workflow.WF_WorkParams = Nothing


#Region "Form Events"
    ''' <summary>
    ''' Closing always passes through FormClosing, so SaveSettings runs whichever way the form is
    ''' closed.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' Shortcuts go through PerformClick rather than calling SaveData directly. A button disabled
    ''' for View, Edit or workflow mode therefore also blocks its key.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()
            Case Keys.F2
                btnSaveAndNew.PerformClick()
            Case Keys.F3
                btnSaveAndClose.PerformClick()
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Enter acts as Tab in these text boxes; SuppressKeyPress stops the Enter key itself from
    ''' reaching the box.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBabat.KeyDown, txtRowDesc.KeyDown, txtSerial.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                System.Windows.Forms.SendKeys.Send("{TAB}")
        End Select
    End Sub

    ''' <summary>
    ''' Keeps the accounting grid amounts equal to the draft total while editing, so the voucher
    ''' stays balanced. The grid is only visible in Edit when an accounting document exists and
    ''' automatic posting is off. Example: typing 5,000,000 sets a recognition-1 row to debit
    ''' 5,000,000, credit 0, and a recognition-2 row to debit 0, credit 5,000,000. Rows with any
    ''' other recognition value are left alone. Any grid error is swallowed so typing is never
    ''' interrupted.
    ''' </summary>
    Private Sub ucTot_TextChenged() Handles ucTot.TextChenged
        Try
            If AC_ucAutoDoc1.Visible = True And FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit Then
                Dim i As Integer
                For i = 0 To AC_ucAutoDoc1.GridEX1.RowCount - 1
                    '--------------------------------------------------------------------------------
                    If WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(AC_ucAutoDoc1.GridEX1.GetRow(i).Cells("AutoDoc_Recognition").Value, -1) = 1 Then    'تفضیلی  
                        AC_ucAutoDoc1.GridEX1.GetRow(i).BeginEdit()
                        AC_ucAutoDoc1.GridEX1.GetRow(i).Cells("BedTot").Value = ucTot.Value
                        AC_ucAutoDoc1.GridEX1.GetRow(i).Cells("BesTot").Value = 0
                        AC_ucAutoDoc1.GridEX1.GetRow(i).EndEdit()
                    End If
                    '--------------------------------------------------------------------------------
                    If WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(AC_ucAutoDoc1.GridEX1.GetRow(i).Cells("AutoDoc_Recognition").Value, -1) = 2 Then    'تفضیلی بستانکار
                        AC_ucAutoDoc1.GridEX1.GetRow(i).BeginEdit()
                        AC_ucAutoDoc1.GridEX1.GetRow(i).Cells("BedTot").Value = 0
                        AC_ucAutoDoc1.GridEX1.GetRow(i).Cells("BesTot").Value = ucTot.Value
                        AC_ucAutoDoc1.GridEX1.GetRow(i).EndEdit()
                    End If
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub txtDocNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSerial.TextChanged
        Change_RowDesc_Articles()
    End Sub

    Private Sub AC_ucAutoDoc1_PreferAccountTreesBySystem_Click() Handles AC_ucAutoDoc1.PreferAccountTreesBySystem_Click
        PreferAccountTreesBySystem()
    End Sub

#End Region

#Region "Private Methods"
    ''' <summary>
    ''' The permission check with code 11018 applies only to new drafts; edits rely on the CanEdit
    ''' check inside Validating_. On an insert or update failure the error text collected in Err_ is
    ''' shown and the method stops. The form then stays open and no caller is refreshed.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If FormMode_ = ERP_Common.Enums.FrmNewEditModes.AddNew Then
            If Not ERP_DatabaseLayer.General.Functions.IsAccess(11018, True) Then Exit Sub
        End If
        If Not Validating_() Then Exit Sub
        ' Cleared before the database work so that MsgErr shows only the message set by this save
        ' attempt.
        ERP_Common.PublicVariables.Err_.ClearErr()
        Select Case FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.AddNew
                If Not INSERT_() Then
                    ERP_Common.PublicVariables.Err_.MsgErr()
                    Exit Sub
                End If
            Case ERP_Common.Enums.FrmNewEditModes.Edit
                If Not UPDATE_() Then
                    ERP_Common.PublicVariables.Err_.MsgErr()
                    Exit Sub
                End If
        End Select
        ' Close runs before the caller refresh; the rest of the method still executes after Close,
        ' using this form's fields.
        If IsCloseAfterSave_ = True Then
            Me.Close()
        Else
            ' Save and New keeps FormMode_ as it was; the Save and New button is only enabled in
            ' AddNew mode.
            CLEAR_DATA_()
        End If
        '------------------------------------------------
        If Not IsNothing(CalledForm_) Then
            ' The draft list locates the edited row by its RowID column.
            If TypeOf CalledForm_ Is TR_FrmSelectDraft Then
                Dim Frm_ = DirectCast(CalledForm_, TR_FrmSelectDraft)
                If Frm_.Visible = True Then
                    Frm_.Fill_Grid()
                    If Me.FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit Then
                        Frm_.GridEX1.Find(Frm_.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
            End If
            ' The receipt/payment header form shows drafts by RecordRowID, so the edited draft is
            ' looked up by that column instead.
            If TypeOf CalledForm_ Is TR_FrmNewRecPayH Then
                Dim Frm_ = DirectCast(CalledForm_, TR_FrmNewRecPayH)
                If Frm_.Visible = True Then
                    Frm_.Fill_Grid()
                    If Me.FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit Then
                        Frm_.GridEX1.Find(Frm_.GridEX1.CurrentTable.Columns("RecordRowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
            End If
        End If
        '------------------------------------------------
        If WorkflowMode = True AndAlso WF_FrmCartable.Visible = True Then
            WF_FrmCartable.Fill_Grid()
            WF_FrmCartable.GridEX1.Find(WF_FrmCartable.GridEX1.CurrentTable.Columns("RowID"), _
                                         Janus.Windows.GridEX.ConditionOperator.Equal, _
                                         WF_WorkParams_.WF_ProcessStep_ID, -1, 1)
        End If
        '------------------------------------------------
    End Sub
    ''' <summary>
    ''' Returns False at the first failing rule after showing a message and focusing the offending
    ''' control. The checks run in this order: permission, bank account, payer, serial, both dates,
    ''' amount, then the accounting document checks. Text cleanup is written back into the text
    ''' boxes first, so the saved values are the normalized ones.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim DT As New ERP_DatabaseLayer.Treasury.TR_Draft
        Dim GN_AppSetting As New ERP_DatabaseLayer.General.GN_AppSetting
        ' The global automatic-posting setting decides below whether the grid or the issued
        ' document must be checked in Edit mode.
        Dim IsAC_AutoDoc_TR As Boolean = GN_AppSetting.Get_IsAC_AutoDoc_TR()
        '-------------------------------------------------------
        Me.txtSerial.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtSerial.Text.Trim())
        Me.txtBabat.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtBabat.Text.Trim())
        Me.txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtRowDesc.Text.Trim())
        '-------------------------------------------------------
        Me.txtSerial.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(Me.txtSerial.Text.Trim())
        Me.txtBabat.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(Me.txtBabat.Text.Trim())
        Me.txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(Me.txtRowDesc.Text.Trim())
        '-------------------------------------------------------
        Select Case FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.AddNew
                If Not General.GN_Validation.CanInsert(True) Then Return False
            Case ERP_Common.Enums.FrmNewEditModes.Edit
                If Not General.GN_Validation.CanEdit(True) Then Return False
        End Select
        '-------------------------------------------------------
        If Me.ucfTR_BankAccount.ReturnId = -1 Then
            WelmeviaLibrary.Msg.Err("حساب بانکی را انتخاب کنید", "خطا")
            Me.ucfTR_BankAccount.Focus()
            Return False
        End If
        '-------------------------------------------------------
        If Me.ucfGN_Person.ReturnId = -1 Then
            WelmeviaLibrary.Msg.Err("واریز کننده را انتخاب کنید", "خطا")
            Me.ucfGN_Person.Focus()
            Return False
        End If
        '-------------------------------------------------------
        If Me.txtSerial.Text.Trim() = "" Then
            WelmeviaLibrary.Msg.Err("شماره حواله را وارد کنید", "خطا")
            Me.txtSerial.Focus()
            Return False
        End If
        '-------------------------------------------------------
        If WelmeviaLibrary.FarsiDate.Test_Date(Me.ucFDate1.Value) <> "" Then
            WelmeviaLibrary.Msg.Err(WelmeviaLibrary.FarsiDate.Test_Date(Me.ucFDate1.Value), "خطا")
            Me.ucFDate1.Focus()
            Return False
        End If
        '-------------------------------------------------------
        If WelmeviaLibrary.FarsiDate.Test_Date(Me.ucFDate2.Value) <> "" Then
            WelmeviaLibrary.Msg.Err(WelmeviaLibrary.FarsiDate.Test_Date(Me.ucFDate2.Value), "خطا")
            Me.ucFDate2.Focus()
            Return False
        End If
        '-------------------------------------------------------
        If Me.ucTot.Value <= 0 Then
            WelmeviaLibrary.Msg.Err("مبلغ صحیح نمی باشد", "خطا")
            Me.ucTot.Focus()
            Return False
        End If
        '-------------------------------------------------------
        If Me.AC_ucAutoDoc1.Visible = True And FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit And IsAC_AutoDoc_TR = False Then
            If Me.AC_ucAutoDoc1.IsValid_DocData = False Then Return False
        End If
        '-------------------------------------------------------
        If Me.AC_ucAutoDoc1.Visible = False And FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit And IsAC_AutoDoc_TR = False Then
            Dim AC_DocD As New ERP_DatabaseLayer.Accounting.AC_DocD
            Dim AC_DocH_ID As Long = -1
            AC_DocH_ID = AC_DocD.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.TR_Draft, Me.RowID_)
            If AC_DocH_ID <> -1 Then
                WelmeviaLibrary.Msg.Err("در حین ویرایش برای برگه انتخاب شده سند حسابداری صادره شده است " _
                                    & "،در حال حاضر امکان ویرایش وجود ندارد" _
                                    & vbNewLine _
                                    & "جهت ویرایش این برگه مجددآ آنرا برای ویرایش انتخاب نمایید", "خطا")
                Return False
            End If
        End If
        '--------------------------------------------------------
        Return True
    End Function
    ''' <summary>
    ''' The draft insert, workflow step update and automatic accounting document all share one
    ''' transaction. Commit happens only at the end, so a failure at any step leaves nothing
    ''' committed. Closing the connection at Ok_ discards the open transaction. Returns True only
    ''' after Commit. Any failure leaves its reason in Err_ for SaveData to display.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim CN As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim TR As System.Data.SqlClient.SqlTransaction
        Dim out_ As Boolean = False
        Try
            CN.Open()
            TR = CN.BeginTransaction()
            '-------------------------------------------
            Dim UniqueIdentifier As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString()
            Dim DT As New ERP_DatabaseLayer.Treasury.TR_Draft(TR, CN)
            '--------------------------------------------------------------------------------------------
            If DT.Insert_(Me.ucfTR_BankAccount.ReturnId _
                         , Me.ucfGN_Person.ReturnId _
                         , Me.ucTot.Value _
                         , Me.txtBabat.Text _
                         , Me.ucFDate1.Value _
                         , Me.ucFDate2.Value _
                         , Me.txtSerial.Text _
                         , Me.txtRowDesc.Text _
                         , UniqueIdentifier _
                        ) = False Then GoTo Err_
            '--------------------------------------------------------------------------------------------
            Dim RowID As Long = ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("TR_Draft", UniqueIdentifier)
            '--------------------------------------------------------------------------------------------
            '------------------Workflow------------------------  
            If Me.WorkflowMode = True Then
                Dim WF_ProcessStep As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(TR, CN)
                ' A process step whose RecordRowID is already set has been carried out before. A
                ' second draft is refused, and the user is told to edit the existing one from the
                ' cartable.
                Dim dtProcessStep As DataTable = WF_ProcessStep.Select_By_RowID(WF_WorkParams_.WF_ProcessStep_ID)
                If dtProcessStep.Rows.Count > 0 Then
                    Dim RecordRowID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dtProcessStep.Rows(0).Item("RecordRowID"), -1)
                    If RecordRowID <> -1 Then
                        With ERP_Common.PublicVariables.Err_
                            .ErrDesc = "این کار قبلآ انجام شده است" _
                                         & vbNewLine & "در صورت نیاز از طریق کارتابل کار مورد نظر را ویرایش کنید"
                        End With
                        out_ = False
                        GoTo Ok_
                    End If
                End If
                ' Links the workflow step to the newly inserted draft, then marks the step
                ' Complete; either update failing aborts the save.
                If WF_ProcessStep.Update_RecordRowID(WF_WorkParams_.WF_ProcessStep_ID, RowID) = False Then
                    out_ = False
                    GoTo Ok_
                End If
                If WF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(WF_WorkParams_.WF_ProcessStep_ID, ERP_Common.Enums.WF_Fix_ProcessStepResult.Complete) = False Then
                    out_ = False
                    GoTo Ok_
                End If
            End If
            '---------------------------------------------------------------------------------------------   
            Dim GN_AppSetting As New ERP_DatabaseLayer.General.GN_AppSetting
            Dim IsAC_AutoDoc_TR As Boolean = GN_AppSetting.Get_IsAC_AutoDoc_TR()
            '--------------------------------------------------------------------------------------------
            If IsAC_AutoDoc_TR = True Then
                Dim AC_AutoDoc As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(TR, CN)
                If AC_AutoDoc.Create_AutoDoc(RowID, _
                                             Me.ucFDate1.Value, _
                                             ERP_Common.Enums.AC_Fix_AutoDoc.TR_Draft, _
                                             ERP_Common.Enums.GN_Fix_Systems.Treasury _
                                             ) = False Then GoTo Err_
            End If
            TR.Commit()
            out_ = True
            GoTo Ok_
Err_:
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try
Ok_:
        ' Reached on success, on a handled failure and after an exception, so the connection is
        ' closed on every path.
        If CN.State = ConnectionState.Open Then CN.Close()
        TR = Nothing
        CN = Nothing
        Return out_
    End Function
    ''' <summary>
    ''' Mirrors INSERT_ but updates the existing row RowID_. Every step runs in one transaction with
    ''' commit last, and any False result leaves the transaction uncommitted.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim CN As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim TR As System.Data.SqlClient.SqlTransaction
        Dim out_ As Boolean = False
        Try
            CN.Open()
            TR = CN.BeginTransaction()
            '--------------------------------------------------------------------------
            Dim DT As New ERP_DatabaseLayer.Treasury.TR_Draft(TR, CN)
            If DT.Update_(Me.RowID_ _
                           , Me.ucfTR_BankAccount.ReturnId _
                           , Me.ucfGN_Person.ReturnId _
                           , Me.ucTot.Value _
                           , Me.txtBabat.Text _
                           , Me.ucFDate1.Value _
                           , Me.ucFDate2.Value _
                           , Me.txtSerial.Text _
                           , Me.txtRowDesc.Text _
                        ) = False Then GoTo Err_
            '------------------Workflow------------------------  
            If Me.WorkflowMode = True Then
                Dim WF_ProcessStep As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(TR, CN)
                '--------------------------
                Dim WF_Fix_ProcessStepResult As ERP_Common.Enums.WF_Fix_ProcessStepResult = ERP_Common.Enums.WF_Fix_ProcessStepResult.User_Stopped
                Select Case WF_WorkParams_.WF_Fix_FunctionType_ID
                    Case ERP_Common.Enums.WF_Fix_FunctionType.Request_For_Change_Prepayment
                        WF_Fix_ProcessStepResult = ERP_Common.Enums.WF_Fix_ProcessStepResult.Complete
                    Case ERP_Common.Enums.WF_Fix_FunctionType.Unconfirmation_Prepayment
                        WF_Fix_ProcessStepResult = ERP_Common.Enums.WF_Fix_ProcessStepResult.User_Stopped
                End Select
                '--------------------------
                If WF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(WF_WorkParams_.WF_ProcessStep_ID, WF_Fix_ProcessStepResult) = False Then
                    out_ = False
                    GoTo Ok_
                End If
            End If
            '---------------------------------------------------------------------------------------------
            Dim GN_AppSetting As New ERP_DatabaseLayer.General.GN_AppSetting
            Dim IsAC_AutoDoc_TR As Boolean = GN_AppSetting.Get_IsAC_AutoDoc_TR()
            ' With automatic posting on, the accounting document is regenerated from the edited
            ' draft. Otherwise the grid's manual account edits are saved on this same connection
            ' and transaction, so they commit or fail together with the draft.
            If IsAC_AutoDoc_TR = True Then
                Dim AC_AutoDoc As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(TR, CN)
                If AC_AutoDoc.Create_AutoDoc(Me.RowID_, _
                                             Me.ucFDate1.Value, _
                                             ERP_Common.Enums.AC_Fix_AutoDoc.TR_Draft, _
                                             ERP_Common.Enums.GN_Fix_Systems.Treasury _
                                             ) = False Then GoTo Err_
            Else
                If Me.AC_ucAutoDoc1.Save_Data(CN, TR) = False Then GoTo Err_
            End If
            TR.Commit()
            out_ = True
            GoTo Ok_
Err_:
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try
Ok_:
        If CN.State = ConnectionState.Open Then CN.Close()
        TR = Nothing
        CN = Nothing
        Return out_
    End Function
    ''' <summary>
    ''' Copies the first row for RowID_ into the controls. Null columns become empty text, a zero
    ''' amount or -1 lookup IDs. If no row is found, the controls keep their current values.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim DT_ As New ERP_DatabaseLayer.Treasury.TR_Draft
        Dim SelectedCurrent_State As Long = -1
        Dim dt As New DataTable
        dt = DT_.Select_By_RowID(Me.RowID_)
        If dt.Rows.Count > 0 Then
            Me.txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowDesc"), "")
            Me.txtBabat.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("Babat"), "")
            Me.ucTot.Value = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("Tot"), 0)
            '----------------------------------------------------------------------------------------------
            Me.ucfTR_BankAccount.ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("TR_BankAccount_ID"), -1)
            Me.ucfGN_Person.ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("GN_Person_ID"), -1)
            '----------------------------------------------------------------------------------------------
            Me.ucFDate1.Value = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("FDate1"), "")
            Me.ucFDate2.Value = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("FDate2"), "")
            '----------------------------------------------------------------------------------------------
            Me.txtSerial.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("Serial"), "")
            '----------------------------------------------------------------------------------------------
        End If
        '---------------------------------------------      
        dt = Nothing
        DT_ = Nothing
    End Sub
    ''' <summary>
    ''' Builds the form for FormMode_. The lookups are configured before SHOW_INFO_ assigns their
    ''' IDs, so a stored inactive account or person is still inside the filter. Every branch that
    ''' hides the accounting grid also shrinks the form by the grid's height. MinimumSize is taken
    ''' only after that, and workflow adjustments are applied last.
    ''' </summary>
    Private Sub FormLoadEvents()
        '------------------Max Length----------------
        Me.txtBabat.MaxLength = 500
        Me.txtRowDesc.MaxLength = 500
        Me.txtSerial.MaxLength = 100
        '=================Set ucf Properties=========================
        Set_ucf_Properties_ucfTR_BankAccount()
        Set_ucf_Properties_ucfGN_Person()
        '--------------------------------------    
        Me.lblTR_RecPayH_Desc.Text = ""
        '--------------------------------------------     
        Select Case FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.AddNew
                Me.Text = "افزودن حواله واریزی به بانک"
                ' Both dates default to today's Farsi date for a new draft.
                Me.ucFDate1.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
                Me.ucFDate2.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
                Me.AC_ucAutoDoc1.Visible = False
                ' The accounting grid is always hidden for a new draft; it only becomes relevant
                ' once the draft and its document exist.
                Me.Height -= Me.AC_ucAutoDoc1.Height
                Me.Show_New_DocNo()
            Case ERP_Common.Enums.FrmNewEditModes.Edit
                Me.Text = "ویرایش حواله واریزی به بانک"
                Me.btnSaveAndNew.Enabled = False
                Me.SHOW_INFO_()
                Dim GN_AppSetting As New ERP_DatabaseLayer.General.GN_AppSetting
                Dim IsAC_AutoDoc_TR As Boolean = GN_AppSetting.Get_IsAC_AutoDoc_TR()
                ' Manual posting lets the user change account, float account, expense center and
                ' project in the grid. Row description and amounts stay locked, because the serial
                ' and total handlers rewrite them. The grid is hidden again if this draft has no
                ' accounting document yet.
                If IsAC_AutoDoc_TR = False Then
                    Me.AC_ucAutoDoc1.AC_Fix_AutoDoc_ID = ERP_Common.Enums.AC_Fix_AutoDoc.TR_Draft
                    Me.AC_ucAutoDoc1.AutoDocID = Me.RowID_
                    Me.AC_ucAutoDoc1.AllowEditAC_AccountFloat_ID = True
                    Me.AC_ucAutoDoc1.AllowEditAC_AccountTree_ID = True
                    Me.AC_ucAutoDoc1.AllowEditAC_ExpenseCenter_ID = True
                    Me.AC_ucAutoDoc1.AllowEditAC_Project_ID = True
                    Me.AC_ucAutoDoc1.AllowEditRowDesc = False
                    Me.AC_ucAutoDoc1.AllowEditBedTot = False
                    Me.AC_ucAutoDoc1.AllowEditBesTot = False
                    Me.AC_ucAutoDoc1.AllowEditInGrid = True
                    Me.AC_ucAutoDoc1.UserControl_Load()
                    If Me.AC_ucAutoDoc1.AC_DocH_ID = -1 Then
                        Me.AC_ucAutoDoc1.Visible = False
                        Me.Height -= Me.AC_ucAutoDoc1.Height
                    End If
                Else
                    Me.AC_ucAutoDoc1.Visible = False
                    Me.Height -= Me.AC_ucAutoDoc1.Height
                End If
            ' View mode makes every input read-only or disables its button, and greys the text
            ' boxes with the Info color. Both save buttons are disabled, so their shortcut keys do
            ' nothing.
            Case ERP_Common.Enums.FrmNewEditModes.View
                Me.Text = "مشاهده حواله واریزی به بانک"
                Me.btnSaveAndClose.Enabled = False
                Me.btnSaveAndNew.Enabled = False
                Me.ucfTR_BankAccount.ButtonEnabled = False
                Me.ucfGN_Person.ButtonEnabled = False
                Me.ucFDate1.ButtonEnabled = False
                Me.ucFDate2.ButtonEnabled = False
                Me.ucTot.txtMoneyTabStop = False
                Me.ucTot.txtMoneyBackColor = Color.FromKnownColor(KnownColor.Info)
                Me.ucTot.txtMoneyReadOnly = True
                Me.ucTot.TabStop = False
                Me.txtBabat.ReadOnly = True
                Me.txtBabat.BackColor = Color.FromKnownColor(KnownColor.Info)
                Me.txtBabat.TabStop = False
                Me.txtRowDesc.ReadOnly = True
                Me.txtRowDesc.TabStop = False
                Me.txtRowDesc.BackColor = Color.FromKnownColor(KnownColor.Info)
                Me.txtSerial.ReadOnly = True
                Me.txtSerial.TabStop = False
                Me.txtSerial.BackColor = Color.FromKnownColor(KnownColor.Info)
                Me.SHOW_INFO_()
                Dim GN_AppSetting As New ERP_DatabaseLayer.General.GN_AppSetting
                Dim IsAC_AutoDoc_TR As Boolean = GN_AppSetting.Get_IsAC_AutoDoc_TR()
                If IsAC_AutoDoc_TR = False Then
                    ' In View the system-preference button is hidden and no grid edit permissions
                    ' are granted before loading the document.
                    Me.AC_ucAutoDoc1.btnPreferAccountTreesBySystem_Visible = False
                    Me.AC_ucAutoDoc1.AC_Fix_AutoDoc_ID = ERP_Common.Enums.AC_Fix_AutoDoc.TR_Draft
                    Me.AC_ucAutoDoc1.AutoDocID = Me.RowID_
                    Me.AC_ucAutoDoc1.UserControl_Load()
                    If Me.AC_ucAutoDoc1.AC_DocH_ID = -1 Then
                        Me.AC_ucAutoDoc1.Visible = False
                        Me.Height -= Me.AC_ucAutoDoc1.Height
                    End If
                Else
                    Me.AC_ucAutoDoc1.Visible = False
                    Me.Height -= Me.AC_ucAutoDoc1.Height
                End If
        End Select
        '--------------------------------------------    
        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()
        If Me.WorkflowMode = True Then Set_WorkflowMode()
    End Sub
    ''' <summary>
    ''' Restricts the bank account lookup to the current company. A new draft may pick only active
    ''' accounts. An edited draft may also keep the account it already stores, even if that account
    ''' is now inactive. In View mode only the company filter applies. Example: a stored inactive
    ''' account 7 gives "(GN_Company_ID = n) AND ((IsActive=1) OR (RowID = 7))".
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfTR_BankAccount()
        With Me.ucfTR_BankAccount
            .ConnectionString = ERP_Common.PublicVariables.CnString
            '------------------------------------------------
            Dim WhereCluase_ As String = ""
            WhereCluase_ += "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString() & ") " + vbNewLine
            '------------------------------------------------------------------
            Select Case Me.FormMode_
                Case ERP_Common.Enums.FrmNewEditModes.AddNew
                    WhereCluase_ += "AND (IsActive=1)" + vbNewLine
                Case ERP_Common.Enums.FrmNewEditModes.Edit
                    Dim TR_BankAccount_ID_ As Long = -1
                    Dim DT_ As New ERP_DatabaseLayer.Treasury.TR_Draft
                    ' If the draft row is missing, the ID stays -1 and the filter reduces to
                    ' active accounts.
                    Dim dt As DataTable = DT_.Select_By_RowID(Me.RowID_)
                    If dt.Rows.Count > 0 Then
                        TR_BankAccount_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("TR_BankAccount_ID"), -1)
                    End If
                    WhereCluase_ += "AND ((IsActive=1) OR (RowID = " & TR_BankAccount_ID_ & "))" + vbNewLine
            End Select
            '--------------------------------------------- 
            .WhereClause = WhereCluase_
        End With
    End Sub
    ''' <summary>
    ''' Same filter rules as the bank account lookup, applied to the payer: active persons of the
    ''' current company, plus the stored payer when editing.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfGN_Person()
        With Me.ucfGN_Person
            .ConnectionString = ERP_Common.PublicVariables.CnString
            '------------------------------------------------
            Dim WhereCluase_ As String = ""
            WhereCluase_ += "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString() & ") " + vbNewLine
            '------------------------------------------------------------------
            Select Case Me.FormMode_
                Case ERP_Common.Enums.FrmNewEditModes.AddNew
                    WhereCluase_ += "AND (IsActive=1)" + vbNewLine
                Case ERP_Common.Enums.FrmNewEditModes.Edit
                    Dim GN_Person_ID_ As Long = -1
                    Dim DT_ As New ERP_DatabaseLayer.Treasury.TR_Draft
                    Dim dt As DataTable = DT_.Select_By_RowID(Me.RowID_)
                    If dt.Rows.Count > 0 Then
                        GN_Person_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("GN_Person_ID"), -1)
                    End If
                    WhereCluase_ += "AND ((IsActive=1) OR (RowID = " & GN_Person_ID_ & "))" + vbNewLine
            End Select
            '--------------------------------------------- 
            .WhereClause = WhereCluase_
        End With
    End Sub
    ''' <summary>
    ''' Resets the fields for the next entry after Save and New. The bank account and both dates are
    ''' kept, so consecutive drafts can share them. In TR_RecPayH_Mode the payer is kept as well,
    ''' and focus goes to the amount.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        Me.txtBabat.Text = ""
        Me.txtRowDesc.Text = ""
        Me.txtSerial.Text = ""
        If Me.FormMode_ = ERP_Common.Enums.FrmNewEditModes.AddNew Then
            Me.Show_New_DocNo()
        End If
        Me.ucTot.Value = 0
        If Me.TR_RecPayH_Mode = False Then
            Me.ucfGN_Person.ID = -1
        End If
        If Me.TR_RecPayH_Mode = False Then
            Me.ucfGN_Person.Focus()
        Else
            Me.ucTot.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Triggered by every change of the serial. While editing with the accounting grid visible,
    ''' every grid row's description becomes the fixed deposit text followed by the serial. Example:
    ''' serial 1234 gives the fixed text ending in 1234. Errors are swallowed so typing continues.
    ''' </summary>
    Private Sub Change_RowDesc_Articles()
        Try
            If Me.AC_ucAutoDoc1.Visible = True And FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit Then
                Dim RowDesc_ As String = ""
                RowDesc_ = "حواله واریزی به حساب بانکی به شماره " & Me.txtSerial.Text
                Dim i As Integer
                For i = 0 To AC_ucAutoDoc1.GridEX1.RowCount - 1
                    '--------------------------------------------------------------------------------
                    AC_ucAutoDoc1.GridEX1.GetRow(i).BeginEdit()
                    AC_ucAutoDoc1.GridEX1.GetRow(i).Cells("RowDesc").Value = RowDesc_
                    AC_ucAutoDoc1.GridEX1.GetRow(i).EndEdit()
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub Show_New_DocNo()
        Try
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Fills the grid's account tree IDs with system-preferred values. Row 1 gets the account
    ''' mapped from the chosen bank account with kind 1. Row 2 gets the account mapped from the
    ''' payer with kind 3, plus the payer's own float account. A payer with no record gives float
    ''' -1. Any exception is shown through Err_.
    ''' </summary>
    Private Sub PreferAccountTreesBySystem()
        Dim R As Boolean = False
        Try
            ERP_Common.PublicVariables.Err_.ClearErr()
            '------------------------------------------------------------------------------
            Dim TR_BankAccount_ID As Long = CType(Me.ucfTR_BankAccount.ReturnId, Long)
            Dim GN_Person_ID As Long = CType(Me.ucfGN_Person.ReturnId, Long)
            '----------------------حساب بانک--------------------------------------------
            Dim AC_AccountTree_ID_1 As Long
            Dim AC_AccountTree_ID_2 As Long
            '---------------------------------------------------------
            Dim AC_AccountFloat_ID_ As Long = -1
            Dim GN_Person As New ERP_DatabaseLayer.General.GN_Person
            Dim dt As DataTable = GN_Person.Select_By_RowID(GN_Person_ID)
            If dt.Rows.Count > 0 Then
                AC_AccountFloat_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("AC_AccountFloat_ID"), -1)
            End If
            '---------------------------------------------------------
            Dim AC_AccountTree_ForOtherParts As New ERP_DatabaseLayer.Accounting.AC_AccountTree_ForOtherParts
            '-------------------------
            AC_AccountTree_ID_1 = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(1, TR_BankAccount_ID)
            AC_AccountTree_ID_2 = AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(3, GN_Person_ID)
            '-------------------------
            Me.AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(1, AC_AccountTree_ID_1)
            Me.AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(2, AC_AccountTree_ID_2)
            Me.AC_ucAutoDoc1.Update_AC_AccountFloat_ID_ForOneRow(2, AC_AccountFloat_ID_)
            '-------------------------
            R = True
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        '------------ 
        If R = False Then ERP_Common.PublicVariables.Err_.MsgErr()
    End Sub
    ''' <summary>
    ''' In workflow mode only Save and Close stays enabled, so each save ends the form after
    ''' completing the step.
    ''' </summary>
    Private Sub Set_WorkflowMode()
        If Me.WorkflowMode = True Then
            Me.btnSaveAndNew.Enabled = False
        End If
    End Sub

#Region "Save SFKSys"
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
    ''' <summary>
    ''' Called during load after MinimumSize is fixed and before LoadSettings.
    ''' </summary>
    Private Sub SetUserAccess()

    End Sub
#End Region
End Class
