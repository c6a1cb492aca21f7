' Loads and saves a purchase invoice header, together with an optional linked warehouse receipt, a
' workflow step and an automatic accounting document. SaveData checks access and runs Validating_,
' then calls INSERT_ or UPDATE_ depending on FormMode_ and RowID_, and finally switches the header
' to view mode and refreshes any open calling grids. INSERT_ and UPDATE_ do every write on one
' SqlConnection transaction and commit only after the last step succeeds. WH_InputDocH_INFO_ holds
' the receipt data shared across these methods: SHOW_INFO_ or the receipt dialog fills it, and
' INSERT_ and UPDATE_ write it. RowID_ of -1 marks a header that has not been saved yet.
Imports System.Data.SqlClient
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer.Warehouse
Imports ERP_DatabaseLayer.Workflow
Imports ERP_DatabaseLayer.Accounting
Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.Purchase


Partial Public Class PR_FrmNewInvoiceH
    Inherits Form

    ''' <summary>
    ''' Opens the receipt dialog in a mode that follows this form's state. It only collects receipt
    ''' data into WH_InputDocH_INFO_, and nothing is written until the header is saved. Any
    ''' exception is shown as an error message.
    ''' </summary>
    Private Sub btnWH_InputDocH_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btnWH_InputDocH.Click
        Try

            Dim _WH_InputDocH As New WH_InputDocH
            ' The receipt row linked to this invoice is looked up once, before the branches. The
            ' edit and view dialogs use it; the new-header path opens the dialog without it.
            Dim _WH_InputDocH_RowID As Long = _WH_InputDocH.Get_RowID(3, RowID_, True)

            ' A disabled save button means the header is not being entered or edited, so the
            ' dialog below is opened read-only.
            If btnSaveHeader.Enabled Then
                Select Case FormMode_
                    Case Enums.FrmNewEditModes.NewMode
                        ' RowID_ of -1 means the header has no database row yet, so the receipt
                        ' dialog starts empty in NewMode. Otherwise a header exists and the dialog
                        ' edits its receipt row.
                        If RowID_ = -1 Then
                            Using _frm As New WH_FrmNewInputDocH_Temp
                            With _frm
                                .FormMode_ = Enums.FrmNewEditModes.NewMode
                                ' The current data is handed in so the dialog opens prefilled. It
                                ' is copied back only when the user confirms, so cancelling keeps
                                ' the earlier data.
                                .Return_INFO = WH_InputDocH_INFO_
                                .ShowDialog()
                                If .IsSelected = True Then
                                    WH_InputDocH_INFO_ = .Return_INFO
                                    ' The visible label marks that receipt data has been entered;
                                    ' Validating_ refuses to save while the receipt button is
                                    ' shown and this label is hidden.
                                    lblWH_InputDocH_SelectionMode.Visible = True
                                    btnSaveHeader.Focus()
                                End If
                            End With
                            End Using
                        ElseIf RowID_ <> -1 Then
                            Using _frm As New WH_FrmNewInputDocH_Temp
                            With _frm
                                .FormMode_ = Enums.FrmNewEditModes.EditMode
                                .Return_INFO = WH_InputDocH_INFO_
                                .RowID_ = _WH_InputDocH_RowID
                                .ShowDialog()
                                If .IsSelected Then
                                    WH_InputDocH_INFO_ = .Return_INFO
                                    lblWH_InputDocH_SelectionMode.Visible = True
                                    btnSaveHeader.Focus()
                                End If
                            End With
                            End Using
                        End If

                    Case Enums.FrmNewEditModes.EditMode
                        Using _frm As New WH_FrmNewInputDocH_Temp
                        With _frm
                            .FormMode_ = Enums.FrmNewEditModes.EditMode
                            .Return_INFO = WH_InputDocH_INFO_
                            .RowID_ = _WH_InputDocH_RowID
                            .ShowDialog()
                            If .IsSelected Then
                                WH_InputDocH_INFO_ = .Return_INFO
                                lblWH_InputDocH_SelectionMode.Visible = True
                                btnSaveHeader.Focus()
                            End If
                        End With
                        End Using

                    ' In view mode the dialog's result is not read back, so nothing it returns can
                    ' change WH_InputDocH_INFO_.
                    Case Enums.FrmNewEditModes.ViewMode

                        Using _frm As New WH_FrmNewInputDocH_Temp
                        With _frm
                            .FormMode_ = Enums.FrmNewEditModes.ViewMode
                            .Return_INFO = WH_InputDocH_INFO_
                            .RowID_ = _WH_InputDocH_RowID
                            .ShowDialog()
                        End With
                        End Using
                End Select
            Else
                ' When the header is not editable, the dialog is always opened read-only, whatever
                ' FormMode_ is.
                Using _frm As New WH_FrmNewInputDocH_Temp
                With _frm
                    .FormMode_ = Enums.FrmNewEditModes.ViewMode
                    .Return_INFO = WH_InputDocH_INFO_
                    .RowID_ = _WH_InputDocH_RowID
                    .ShowDialog()
                End With
                End Using

            End If

        Catch ex As Exception
            Msg.Err(ex.Message, "خطا")
        End Try
    End Sub
    ''' <summary>
    ''' Opens the saved receipt of this invoice in a separate, non-modal form in view mode. It uses
    ''' Get_RowID_2 rather than the Get_RowID lookup used elsewhere in this file.
    ''' </summary>
    Private Sub btnViewWH_InputDocH_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btnViewWH_InputDocH.Click
        Try
            Dim _WH_InputDocH As New WH_InputDocH
            Dim _WH_InputDocH_RowID As Long = _WH_InputDocH.Get_RowID_2(3, RowID_)
            ' With no receipt row found there is nothing to show, so the click does nothing.
            If _WH_InputDocH_RowID = -1 Then Exit Sub
            Dim _frm As New WH_FrmNewInputDocH

            With _frm
                .FormMode_ = Enums.FrmNewEditModes.ViewMode
                .RowID_ = _WH_InputDocH_RowID
                .Show()
                .Focus()
            End With
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Saves the header: access and field checks run first, then the insert or update. On success
    ''' the buttons switch to the saved state and the calling grids are refreshed. INSERT_ and
    ''' UPDATE_ already report their own errors, so this method just stops when either of them
    ''' fails.
    ''' </summary>
    Private Sub SaveData()

        If FormMode_ = Enums.FrmNewEditModes.NewMode Then
            ' The access check applies only to new invoices; edits rely on the CanEdit checks
            ' inside Validating_.
            If Not ERP_DatabaseLayer.General.Functions.IsAccess(59013, True) Then Exit Sub
        End If
        If Not Validating_() Then Exit Sub

        Err_.ClearErr()
        Select Case FormMode_
            Case Enums.FrmNewEditModes.NewMode
                ' In new mode a RowID_ other than -1 means the header row already exists, so it is
                ' updated instead of being inserted a second time.
                If RowID_ = -1 Then

                    If Not INSERT_() Then
                        Exit Sub
                    End If

                ElseIf RowID_ <> -1 Then

                    If Not UPDATE_() Then
                        Exit Sub
                    End If
                End If

                ' After a successful save the header is locked and the detail panel is enabled, so
                ' detail rows can be entered only once the header has a saved row.
                btnSaveHeader.Enabled = False
                btnNewHeader.Enabled = True
                btnEditHeader.Enabled = True
                PanelDetail.Enabled = True


                CancelMode_ = False
                btnExit.Text = "خروج"
                Set_FormMode_Header(Enums.FrmNewEditModes.ViewMode)
                ' In workflow mode a single invoice belongs to the current process step, so
                ' starting another header from this form is hidden.
                If WorkflowMode Then
                    btnNewHeader.Visible = False
                End If
            Case Enums.FrmNewEditModes.EditMode
                If Not UPDATE_() Then
                    Exit Sub
                End If

                btnSaveHeader.Enabled = False
                btnEditHeader.Enabled = True
                PanelDetail.Enabled = True

                CancelMode_ = False
                btnExit.Text = "خروج"
                Set_FormMode_Header(Enums.FrmNewEditModes.ViewMode)

        End Select

        'اگر فرم انتخاب سرگروه صورتحساب اشیاء بازبود شماره بلافصل انتخاب شود
        If IsNothing(CalledForm_) = False Then
            ' If this form was opened from the invoice selection form and that form is still
            ' visible, its grid is reloaded so the saved header appears in it.
            If TypeOf CalledForm_ Is PR_FrmSelectInvoiceH Then
                Dim _frm As PR_FrmSelectInvoiceH = CalledForm_
                If _frm.Visible = True Then
                    _frm.Fill_Grid()
                    If FormMode_ = Enums.FrmNewEditModes.EditMode Then
                        ' In edit mode the grid cursor is moved to the row whose RowID column
                        ' equals the saved header's id.
                        _frm.GridEX1.Find(_frm.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If

                End If
            End If
        End If
        'کارتابل
        If WorkflowMode Then
            ' The cartable is refreshed, and its cursor is placed on the current process step so
            ' the user sees the updated step result.
            If WF_FrmCartable.Visible = True Then
                WF_FrmCartable.Fill_Grid()
                WF_FrmCartable.GridEX1.Find(WF_FrmCartable.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, WF_WorkParams_.WF_ProcessStep_ID, -1, 1)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Returns True only when every header field passes its check. Text fields are normalized
    ''' first, and each failure shows a message and focuses the control to fix. The cheaper field
    ''' checks run before the database checks.
    ''' </summary>
    Private Function Validating_() As Boolean

        Dim _PR_InvoiceH As New PR_InvoiceH
        Dim _PR_InvoiceD As New PR_InvoiceD

        ' The normalized text is written back into the text boxes, so the later checks and INSERT_
        ' or UPDATE_ all see the same cleaned values.
        txtDocNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtDocNo.Text.Trim)
        txtConditions.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtConditions.Text.Trim)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)
        txtDocNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtDocNo.Text.Trim)
        txtConditions.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtConditions.Text.Trim)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text.Trim)

        Select Case FormMode_
            Case Enums.FrmNewEditModes.NewMode
                ' The general insert or edit permission is checked before any field, so a user
                ' without rights gets no field messages.
                If General.GN_Validation.CanInsert(True) = False Then Return False
            Case Enums.FrmNewEditModes.EditMode
                If General.GN_Validation.CanEdit(True) = False Then Return False
        End Select

        ' -1 is the sentinel for "not chosen" used throughout this form for the selected ids.
        If GN_Person_GN_Fix_PersonType_ID_Vendor_ = -1 Then
            Msg.Err("فروشنده را انتخاب کنید", "خطا")
            btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Focus()
            Return False
        End If

        If GN_Person_GN_Fix_PersonType_ID_Supplier_ = -1 Then
            Msg.Err("کارپرداز را انتخاب کنید", "خطا")
            btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Focus()
            Return False
        End If

        If ucfPR_AccDocPatternType_InvoiceH.ReturnId = -1 Then
            Msg.Err("نوع فاکتور را انتخاب کنید", "خطا")
            ucfPR_AccDocPatternType_InvoiceH.Focus()
            Return False
        End If

        If txtDocNo.Text.Trim = "" Then
            Msg.Err("شماره برگه را وارد کنید", "خطا")
            txtDocNo.Focus()
            Return False
        End If

        ' The document number checks run in order: not empty, numeric, above zero, and no decimal
        ' point. For example, "-5" fails the third check and "12.0" fails only the fourth.
        If IsNumeric(txtDocNo.Text) = False Then
            Msg.Err("شماره برگه صحیح نمی باشد", "خطا")
            txtDocNo.Focus()
            Return False
        End If

        If CDec(txtDocNo.Text) <= 0 Then
            Msg.Err("شماره برگه صحیح نمی باشد", "خطا")
            txtDocNo.Focus()
            Return False
        End If

        If txtDocNo.Text.Contains(".") Then
            Msg.Err("شماره برگه صحیح نمی باشد", "خطا")
            txtDocNo.Focus()
            Return False
        End If

        If FarsiDate.Test_Date(ucFDate.Value) <> "" Then
            Msg.Err(FarsiDate.Test_Date(ucFDate.Value), "خطا")
            ucFDate.Focus()
            Return False
        End If

        ' Uniqueness is checked only after the format checks, because CLng needs a valid whole
        ' number. RowID_ is passed along with the number.
        If _PR_InvoiceH.IsUnique_DocNo(CLng(txtDocNo.Text), RowID_) = False Then
            Msg.Err("شماره برگه تکراری می باشد", "خطا")
            txtDocNo.Focus()
            Return False
        End If

        ' An existing header can still be refused here when PR_InvoiceH.CanEdit returns False,
        ' even though the field checks passed.
        If RowID_ <> -1 Then
            Dim _CanEdit As Boolean = _PR_InvoiceH.CanEdit(RowID_, True)
            If _CanEdit = False Then
                Return False
            End If
        End If

        ' When a receipt is part of this invoice (the button is visible), saving requires that
        ' receipt data has been confirmed in the dialog.
        If btnWH_InputDocH.Visible And lblWH_InputDocH_SelectionMode.Visible = False Then
            Msg.Err("اطلاعات رسید انبار را وارد نمایید", "خطا")
            btnWH_InputDocH.Focus()
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Inserts the header and, depending on app settings and workflow mode, a linked receipt, the
    ''' process step link and an accounting document, all in one transaction. It returns True only
    ''' after Commit. On failure it shows the error and resets RowID_.
    ''' </summary>
    Private Function INSERT_() As Boolean

        INSERT_ = False
        Err_.ClearErr()

        Dim _Cn As New SqlConnection(CnString)
        Try

            _Cn.Open()
            Dim _Tr As SqlTransaction
            _Tr = _Cn.BeginTransaction
            ' Insert_ returns only a Boolean, so a fresh unique identifier is stored with the row
            ' and is then used to find the new row's id.
            Dim _NewUniqueIdentifier As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            Dim _PR_InvoiceH As New PR_InvoiceH(_Tr, _Cn)

            If _PR_InvoiceH.Insert_(ucfPR_AccDocPatternType_InvoiceH.ReturnId,
                                  GN_Person_GN_Fix_PersonType_ID_Vendor_,
                                  GN_Person_GN_Fix_PersonType_ID_Supplier_,
                                  CLng(txtDocNo.Text),
                                  ucFDate.Value,
                                  txtConditions.Text,
                                  txtRowDesc.Text,
                                  _NewUniqueIdentifier) = False Then GoTo A1

            Dim _Return_PR_InvoiceH_Id As Long = ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("PR_InvoiceH", _NewUniqueIdentifier)
            ' RowID_ is set before the receipt insert because that insert takes RowID_ to link the
            ' receipt to this header.
            RowID_ = _Return_PR_InvoiceH_Id

            Dim _GN_AppSetting As New GN_AppSetting
            Dim _Type_IsWH_AutoDocWith_PR_InvoiceH As Boolean = _GN_AppSetting.Get_IsWH_AutoDocWith_PR_InvoiceH

            ' The receipt is written only when the app setting for automatic warehouse documents
            ' is on; otherwise WH_InputDocH_INFO_ is ignored.
            If _Type_IsWH_AutoDocWith_PR_InvoiceH Then
                Dim _NewUniqueIdentifier_WH_InputDocH As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                Dim _WH_InputDocH As New WH_InputDocH(_Tr, _Cn)

                If _WH_InputDocH.Insert_(3,
                                 WH_InputDocH_INFO_.WH_Fix_InputDocHType_2_ID,
                                 WH_InputDocH_INFO_.WH_Warehouse_ID,
                                 -1,
                                 WH_InputDocH_INFO_.WH_StockClerk_ID,
                                 WH_InputDocH_INFO_.GN_Person_ID,
                                 True,
                                 RowID_,
                                 WH_InputDocH_INFO_.DocNo,
                                 WH_InputDocH_INFO_.FDate,
                                 WH_InputDocH_INFO_.RowDesc,
                                _NewUniqueIdentifier_WH_InputDocH) = False Then GoTo A1


            End If
            Dim _workstep_RecordRowID As Long
            If WorkflowMode Then
                Dim _WF_ProcessStep As New WF_ProcessStep(_Tr, _Cn)
                Dim _DT_WF_ProcessStep As DataTable
                _DT_WF_ProcessStep = _WF_ProcessStep.Select_By_RowID(WF_WorkParams_.WF_ProcessStep_ID)
                If _DT_WF_ProcessStep.Rows.Count > 0 Then
                    _workstep_RecordRowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(_DT_WF_ProcessStep.Rows(0)("RecordRowID"), -1)
                    ' A process step whose RecordRowID is already set has produced a record, so
                    ' the insert is aborted rather than linking a second invoice to the same step.
                    If _workstep_RecordRowID <> -1 Then
                        Err_.ErrDesc = "این کار قبلآ انجام شده است" & vbCrLf & "در صورت نیاز از طریق کارتابل کار مورد نظر را ویرایش کنید"
                        GoTo A1
                    End If
                End If
                ' The step is pointed at the new invoice and marked AddToRelated. Either update
                ' failing aborts everything before Commit.
                If _WF_ProcessStep.Update_RecordRowID(WF_WorkParams_.WF_ProcessStep_ID, _Return_PR_InvoiceH_Id) = False Then GoTo A1
                If _WF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(WF_WorkParams_.WF_ProcessStep_ID, Enums.WF_Fix_ProcessStepResult.AddToRelated) = False Then GoTo A1
            End If


            Dim _Type_IsAC_AutoDoc_PR As Boolean = _GN_AppSetting.Get_IsAC_AutoDoc_PR

            ' The accounting document is built from the saved header id and the invoice date,
            ' inside the same transaction.
            If _Type_IsAC_AutoDoc_PR = True Then
                Dim _AC_AutoDoc As New AC_AutoDoc(_Tr, _Cn)
                If _AC_AutoDoc.Create_AutoDoc(RowID_, ucFDate.Value, Enums.AC_Fix_AutoDoc.PR_Invoice, Enums.GN_Fix_Systems.Purchase) = False Then GoTo A1
            End If

            ' Commit is the only place where the writes become permanent. Every GoTo A1 before it
            ' skips Commit.
            _Tr.Commit()
            INSERT_ = True

        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
' Both the GoTo jumps and the normal path reach this point. The connection is closed either way,
' and an uncommitted transaction on a closed SqlConnection is rolled back.
A1:
        If _Cn.State = ConnectionState.Open Then _Cn.Close()
        If INSERT_ = False Then
            ' Resetting RowID_ to -1 keeps the form in the "not saved" state, so the next SaveData
            ' tries INSERT_ again rather than UPDATE_.
            RowID_ = -1
            Err_.MsgErr()
        End If

        Return INSERT_

    End Function

    ''' <summary>
    ''' Updates the header and its existing receipt, sets the workflow step result and rebuilds the
    ''' accounting document, all in one transaction. RowID_ is left unchanged on failure, since the
    ''' header row already exists.
    ''' </summary>
    Private Function UPDATE_() As Boolean

        UPDATE_ = False
        Err_.ClearErr()
        Dim _Cn As New SqlConnection(CnString)
        Try

            _Cn.Open()
            Dim _Tr As SqlTransaction
            _Tr = _Cn.BeginTransaction
            Dim _PR_InvoiceH As New PR_InvoiceH(_Tr, _Cn)

            If _PR_InvoiceH.Update_(RowID_,
                                  ucfPR_AccDocPatternType_InvoiceH.ReturnId,
                                  GN_Person_GN_Fix_PersonType_ID_Vendor_,
                                  GN_Person_GN_Fix_PersonType_ID_Supplier_,
                                  CLng(txtDocNo.Text),
                                  ucFDate.Value,
                                  txtConditions.Text,
                                  txtRowDesc.Text) = False Then GoTo A1

            Dim _WH_InputDocH As New WH_InputDocH(_Tr, _Cn)
            ' Only an existing receipt is updated; unlike INSERT_, no receipt is created here when
            ' none is linked.
            Dim _WH_InputDocH_RowID As Long = _WH_InputDocH.Get_RowID(3, RowID_, True)
            If _WH_InputDocH_RowID <> -1 Then
                If _WH_InputDocH.Update_(_WH_InputDocH_RowID,
                                        3,
                                 WH_InputDocH_INFO_.WH_Fix_InputDocHType_2_ID,
                                 WH_InputDocH_INFO_.WH_Warehouse_ID,
                                 -1,
                                 WH_InputDocH_INFO_.WH_StockClerk_ID,
                                 WH_InputDocH_INFO_.GN_Person_ID,
                                 WH_InputDocH_INFO_.DocNo,
                                 WH_InputDocH_INFO_.FDate,
                                 WH_InputDocH_INFO_.RowDesc) = False Then GoTo A1
            End If
            If WorkflowMode Then
                Dim _WF_ProcessStep As New WF_ProcessStep(_Tr, _Cn)
                ' The step result follows the workflow function type: Add gives AddToRelated, and
                ' Edit or any other value gives EditInRelated.
                Dim _WF_Fix_ProcessStepResult As Enums.WF_Fix_ProcessStepResult = Enums.WF_Fix_ProcessStepResult.EditInRelated
                Select Case WF_WorkParams_.WF_Fix_FunctionType_ID
                    Case Enums.WF_Fix_FunctionType.Add
                        _WF_Fix_ProcessStepResult = Enums.WF_Fix_ProcessStepResult.AddToRelated
                    Case Enums.WF_Fix_FunctionType.Edit
                        _WF_Fix_ProcessStepResult = Enums.WF_Fix_ProcessStepResult.EditInRelated
                End Select
                If _WF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(WF_WorkParams_.WF_ProcessStep_ID, _WF_Fix_ProcessStepResult) = False Then GoTo A1
            End If

            Dim _GN_AppSetting As New GN_AppSetting

            Dim _Type_IsAC_AutoDoc_PR As Boolean = _GN_AppSetting.Get_IsAC_AutoDoc_PR

            ' As in INSERT_, the accounting document is created only when the setting is on, using
            ' the current RowID_ and date.
            If _Type_IsAC_AutoDoc_PR = True Then
                Dim _AC_AutoDoc As New AC_AutoDoc(_Tr, _Cn)
                If _AC_AutoDoc.Create_AutoDoc(RowID_, ucFDate.Value, Enums.AC_Fix_AutoDoc.PR_Invoice, Enums.GN_Fix_Systems.Purchase) = False Then GoTo A1
            End If

            _Tr.Commit()
            UPDATE_ = True

        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
' Shared exit for success and failure: the connection is closed, and the error is shown only when
' UPDATE_ is still False.
A1:
        If _Cn.State = ConnectionState.Open Then _Cn.Close()
        If UPDATE_ = False Then
            Err_.MsgErr()
        End If

        Return UPDATE_

    End Function

    ''' <summary>
    ''' Fills the form from the saved header, then from the vendor and supplier records and the
    ''' linked receipt, and reloads the grid. Any exception stops the loading and is shown once at
    ''' the end.
    ''' </summary>
    Private Sub SHOW_INFO_()

        Dim _Success As Boolean = False
        Err_.ClearErr()
        Try
            Dim _PR_InvoiceH As New PR_InvoiceH
            Dim _DtPR_InvoiceH As New DataTable
            _DtPR_InvoiceH = _PR_InvoiceH.Select_By_RowID(RowID_)

            If _DtPR_InvoiceH.Rows.Count > 0 Then
                ' Missing or null numeric columns become -1, the same "not chosen" sentinel that
                ' Validating_ checks.
                GN_Person_GN_Fix_PersonType_ID_Vendor_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(_DtPR_InvoiceH.Rows(0)("GN_Person_GN_Fix_PersonType_ID_Vendor"), -1)
                GN_Person_GN_Fix_PersonType_ID_Supplier_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(_DtPR_InvoiceH.Rows(0)("GN_Person_GN_Fix_PersonType_ID_Supplier"), -1)
                ucfPR_AccDocPatternType_InvoiceH.ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(_DtPR_InvoiceH.Rows(0)("PR_AccDocPatternType_InvoiceH_ID"), -1)
                ucFDate.Value = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(_DtPR_InvoiceH.Rows(0)("FDate"), "")
                txtDocNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(_DtPR_InvoiceH.Rows(0)("DocNo"), "")
                txtConditions.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(_DtPR_InvoiceH.Rows(0)("Conditions"), "")
                txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(_DtPR_InvoiceH.Rows(0)("RowDesc"), "")
                ' Totals are shown with thousands separators and no decimals; for example 1234567
                ' is shown as "1,234,567", and a null total appears as "-1".
                txtSumItemTot.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(_DtPR_InvoiceH.Rows(0)("SumItemTot"), -1).ToString("#,##0")
                txtSumDiscountItemTot.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(_DtPR_InvoiceH.Rows(0)("SumDiscountItemTot"), -1).ToString("#,##0")
                txtSumTaxItemTot.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(_DtPR_InvoiceH.Rows(0)("SumTaxItemTot"), -1).ToString("#,##0")
                txtDiscountPercent.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(_DtPR_InvoiceH.Rows(0)("DiscountPercent"), "")
                txtDiscountTot.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(_DtPR_InvoiceH.Rows(0)("DiscountTot"), -1).ToString("#,##0")
                txtTaxPercent.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(_DtPR_InvoiceH.Rows(0)("TaxPercent"), "")
                txtTaxTot.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(_DtPR_InvoiceH.Rows(0)("TaxTot"), -1).ToString("#,##0")
                txtSumInvoiceIncreaseTot.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(_DtPR_InvoiceH.Rows(0)("SumInvoiceIncreaseTot"), -1).ToString("#,##0")
                txtSumInvoiceDecreaseTot.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(_DtPR_InvoiceH.Rows(0)("SumInvoiceDecreaseTot"), -1).ToString("#,##0")
                txtPayableTot.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(_DtPR_InvoiceH.Rows(0)("PayableTot"), -1).ToString("#,##0")

                ' The header's order id, or -1 when it is null, is passed on so the order
                ' information can be displayed.
                Show_PR_OrderToBuyH_Info(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(_DtPR_InvoiceH.Rows(0)("PR_OrderToBuyH_ID"), -1))
            End If
            Dim _GN_Person_GN_Fix_PersonType As New GN_Person_GN_Fix_PersonType

            ' The code and name lookups use the ids just read; if no header row was found, they
            ' use the values the fields already held.
            txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = _GN_Person_GN_Fix_PersonType.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Vendor_)
            txtGN_Person_ID_N_Vendor.Text = _GN_Person_GN_Fix_PersonType.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Vendor_)

            Dim _GN_Person_GN_Fix_PersonType1 As New GN_Person_GN_Fix_PersonType
            txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text = _GN_Person_GN_Fix_PersonType1.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Supplier_)
            txtGN_Person_ID_N_Supplier.Text = _GN_Person_GN_Fix_PersonType1.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Supplier_)

            Dim _WH_InputDocH As New WH_InputDocH
            ' The receipt data is loaded into WH_InputDocH_INFO_ so that the receipt dialog opens
            ' prefilled and UPDATE_ writes back the same values if the dialog is never opened.
            Dim _WH_InputDocH_RowID As Long = _WH_InputDocH.Get_RowID(3, RowID_, True)
            If _WH_InputDocH_RowID <> -1 Then
                Dim _DT_WH_InputDocH As New DataTable
                _DT_WH_InputDocH = _WH_InputDocH.Select_By_RowID(_WH_InputDocH_RowID)
                If _DT_WH_InputDocH.Rows.Count > 0 Then
                    WH_InputDocH_INFO_.DocNo = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(_DT_WH_InputDocH.Rows(0)("DocNo"), -1)
                    WH_InputDocH_INFO_.FDate = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(_DT_WH_InputDocH.Rows(0)("FDate"), "")
                    WH_InputDocH_INFO_.GN_Person_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(_DT_WH_InputDocH.Rows(0)("GN_Person_ID"), -1)
                    WH_InputDocH_INFO_.WH_Fix_InputDocHType_2_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(_DT_WH_InputDocH.Rows(0)("WH_Fix_InputDocHType_2_ID"), -1)
                    WH_InputDocH_INFO_.WH_StockClerk_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(_DT_WH_InputDocH.Rows(0)("WH_StockClerk_ID"), -1)
                    WH_InputDocH_INFO_.WH_Warehouse_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(_DT_WH_InputDocH.Rows(0)("WH_Warehouse_ID"), -1)
                    WH_InputDocH_INFO_.RowDesc = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(_DT_WH_InputDocH.Rows(0)("RowDesc"), "")

                End If
            End If


            ' The grid is refreshed only after all header fields are loaded; an exception above
            ' skips it.
            Fill_Grid()

            _Success = True

        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try

        ' _Success stays False when any step above threw, so the stored error is shown once.
        If _Success = False Then
            Err_.MsgErr()
        End If

    End Sub
End Class
