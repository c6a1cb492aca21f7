Imports WelmeviaLibrary.WelmeviaValidation
Imports System.Data
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.Accounting
Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.Workflow
Imports ERP_Common
Imports ERP_Common.Enums
Imports WelmeviaLibrary
Imports System.ComponentModel

Partial Public Class AC_FrmNewDocH
    Inherits System.Windows.Forms.Form

    ' ----------------------------------------------
    '-----------------------

    ''' <summary>
    ''' Checks the line editor before a line is saved and stops at the first rule that fails. On
    ''' failure it shows a message in the current language, moves focus to the control at fault and
    ''' returns False. The account is checked first, then the amounts, then whether a float account,
    ''' cost center and project are present exactly when the account requires them.
    ''' </summary>
    Private Function Validating_TempDocD() As Boolean
        ' Used only to ask which extra fields the chosen account requires. Each Get_Has call runs
        ' separately in each of its two checks, so a requirement that passes the first check is
        ' asked again in the second.
        Dim a As New AC_AccountTree

        ' The description goes through GetRemoveExtraBlank and then GetFarsi, and the result is
        ' written back to the box before any rule is checked. The user therefore sees the
        ' normalized text even when validation fails.
        txtRowDesc_DocD.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc_DocD.Text.Trim)
        txtRowDesc_DocD.Text = WelmeviaValidation.Validating.GetFarsi(txtRowDesc_DocD.Text)


        If AC_ucAccLastLevelSearch1.AC_AccountTree_ID = -1 Then
            ' This Select Case has no Case Else. For a language outside these three, no message
            ' appears, but the method still returns False.
            Select Case PublicVariables.CurrentLanguage
                Case Language.Farsi
                    Msg.Err("حسابی انتخاب نشده است", "خطا")
                Case Language.English
                    Msg.Err("Select an account yet.", "Error")
                Case Language.Arabic
                    Msg.Err("حدد حسابا حتى الآن", "خطأ")
            End Select
            txtSearch_AC_AccountTree.Focus()
            Return False
        End If
        ' Exactly one of debit and credit must be nonzero. For example, 0 and 0 fails here, 500
        ' and 200 fails at the next check, and 500 and 0 passes both.
        If ucBedTot.Value = 0 And ucBesTot.Value = 0 Then
            Select Case PublicVariables.CurrentLanguage
                Case Global.ERP_Common.Enums.Language.Farsi
                    Msg.Err("مبلغ بدهکار یا بستانکار مشخص نیست", "خطا")
                Case Global.ERP_Common.Enums.Language.English
                    Msg.Err("The amount of the debtor or creditor is unknown.", "Error")
                Case Global.ERP_Common.Enums.Language.Arabic
                    Msg.Err("المبلغ المدين أو الدائن غير معروف", "خطأ")
            End Select

            ucBedTot.Focus()
            Return False
        End If
        ' This only rejects two positive amounts. A debit of -5 with a credit of 10 passes here
        ' and is caught by the negative-amount check that follows.
        If ucBedTot.Value > 0 And ucBesTot.Value > 0 Then
            Select Case PublicVariables.CurrentLanguage
                Case Global.ERP_Common.Enums.Language.Farsi
                    Msg.Err("فقط یکی از مبالغ بدهکار یا بستانکار را وارد کنید" & vbCrLf & "همزمان نمیتوانید هر دو مبلغ را وارد نمائید", "خطا")
                Case Global.ERP_Common.Enums.Language.English
                    Msg.Err("Only one debit or credit the amount to enter.", "Error")
                Case Global.ERP_Common.Enums.Language.Arabic
                    Msg.Err("فقط واحد أو الخصم الائتمان مبلغ للدخول", "خطأ")
            End Select


            ucBedTot.Focus()
            Return False

        End If

        If ucBedTot.Value < 0 Then
            Select Case PublicVariables.CurrentLanguage
                Case Global.ERP_Common.Enums.Language.Farsi
                    Msg.Err("مبلغ نمیتواند عددی منفی باشد", "خطا")
                Case Global.ERP_Common.Enums.Language.English
                    Msg.Err("Amount can not be negative number.", "Error")
                Case Global.ERP_Common.Enums.Language.Arabic
                    Msg.Err("المبلغ لا يمكن أن يكون رقما سالبا", "خطأ")
            End Select

            ucBedTot.Focus()
            Return False
        End If

        If ucBesTot.Value < 0 Then
            Select Case PublicVariables.CurrentLanguage
                Case Global.ERP_Common.Enums.Language.Farsi
                    Msg.Err("مبلغ نمیتواند عددی منفی باشد", "خطا")
                Case Global.ERP_Common.Enums.Language.English
                    Msg.Err("Amount can not be negative number.", "Error")
                Case Global.ERP_Common.Enums.Language.Arabic
                    Msg.Err("المبلغ لا يمكن أن يكون رقما سالبا", "خطأ")
            End Select

            ucBesTot.Focus()
            Return False
        End If

        ' A float account is required exactly when Get_HasAccountFloat is True. If the flag is
        ' True and nothing is chosen, this check fails; if the flag is False and one is chosen,
        ' the next check fails.
        If a.Get_HasAccountFloat(AC_ucAccLastLevelSearch1.AC_AccountTree_ID) = True AndAlso _
            ucfAC_AccountFloat.ReturnId = -1 Then
            Select Case PublicVariables.CurrentLanguage
                Case Global.ERP_Common.Enums.Language.Farsi
                    Msg.Err("برای این حساب باید حساب شناور انتخاب نمایید", "خطا")
                Case Global.ERP_Common.Enums.Language.English
                    Msg.Err("This account should choose to float account.", "Error")
                Case Global.ERP_Common.Enums.Language.Arabic
                    Msg.Err("يجب اختيار هذا الحساب لتعويم حساب", "خطأ")
            End Select

            ucfAC_AccountFloat.Focus()
            Return False
        End If

        If a.Get_HasAccountFloat(AC_ucAccLastLevelSearch1.AC_AccountTree_ID) = False AndAlso _
            ucfAC_AccountFloat.ReturnId <> -1 Then
            Select Case PublicVariables.CurrentLanguage
                Case Global.ERP_Common.Enums.Language.Farsi
                    Msg.Err("برای این حساب نمیتوانید حساب شناور انتخاب نمایید", "خطا")
                Case Global.ERP_Common.Enums.Language.English
                    Msg.Err("Select the account can not account for the float.", "Error")
                Case Global.ERP_Common.Enums.Language.Arabic
                    Msg.Err("حدد الحساب لا يمكن حساب لتعويم", "خطأ")
            End Select

            ucfAC_AccountFloat.Focus()
            Return False
        End If

        ' The same two-way rule applies to the cost center. Focus goes to its search text box
        ' rather than to the search control.
        If a.Get_HasExpenseCenter(AC_ucAccLastLevelSearch1.AC_AccountTree_ID) = True AndAlso _
            AC_ucExpenseCenterLastLevelSearch1.AC_ExpenseCenter_ID = -1 Then
            Select Case PublicVariables.CurrentLanguage
                Case Global.ERP_Common.Enums.Language.Farsi
                    Msg.Err("برای این حساب باید مرکز هزینه انتخاب نمایید", "خطا")
                Case Global.ERP_Common.Enums.Language.English
                    Msg.Err("This account should choose a cost center.", "Error")
                Case Global.ERP_Common.Enums.Language.Arabic
                    Msg.Err("هذا الحساب يجب اختيار مركز التكلفة", "خطأ")
            End Select

            txtSearchAC_ExpenseCenter.Focus()
            Return False
        End If

        If a.Get_HasExpenseCenter(AC_ucAccLastLevelSearch1.AC_AccountTree_ID) = False AndAlso _
            AC_ucExpenseCenterLastLevelSearch1.AC_ExpenseCenter_ID <> -1 Then
            Select Case PublicVariables.CurrentLanguage
                Case Global.ERP_Common.Enums.Language.Farsi
                    Msg.Err("برای این حساب نمیتوانید مرکز هزینه انتخاب نمایید", "خطا")
                Case Global.ERP_Common.Enums.Language.English
                    Msg.Err("Choose not account for this cost center.", "Error")
                Case Global.ERP_Common.Enums.Language.Arabic
                    Msg.Err("اختر لا حساب لهذا المركز من حيث التكلفة", "خطأ")
            End Select

            txtSearchAC_ExpenseCenter.Focus()
            Return False
        End If

        ' The same two-way rule applies to the project. Focus goes to the project search box.
        If a.Get_HasProject(AC_ucAccLastLevelSearch1.AC_AccountTree_ID) = True AndAlso _
            AC_ucProjectLastLevelSearch1.AC_Project_ID = -1 Then
            Select Case PublicVariables.CurrentLanguage
                Case Global.ERP_Common.Enums.Language.Farsi
                    Msg.Err("برای این حساب باید پروژه انتخاب نمایید", "خطا")
                Case Global.ERP_Common.Enums.Language.English
                    Msg.Err("This account should choose for the project.", "Error")
                Case Global.ERP_Common.Enums.Language.Arabic
                    Msg.Err("هذا الحساب يجب اختيار للمشروع", "خطأ")
            End Select

            txtSearch_AC_Project.Focus()
            Return False
        End If

        If a.Get_HasProject(AC_ucAccLastLevelSearch1.AC_AccountTree_ID) = False AndAlso _
            AC_ucProjectLastLevelSearch1.AC_Project_ID <> -1 Then
            Select Case PublicVariables.CurrentLanguage
                Case Global.ERP_Common.Enums.Language.Farsi
                    Msg.Err("برای این حساب نمیتوانید پروژه انتخاب نمایید", "خطا")
                Case Global.ERP_Common.Enums.Language.English
                    Msg.Err("Choose not account for this project.", "Error")
                Case Global.ERP_Common.Enums.Language.Arabic
                    Msg.Err("اختر لا حساب لهذا المشروع", "خطأ")
            End Select

            txtSearch_AC_Project.Focus()
            Return False
        End If

        ' This is reached only when every rule above has passed.
        Return True
    End Function


    ''' <summary>
    ''' Creates a new voucher header and its lines in one transaction on cn_Temp. In workflow mode
    ''' it also links the new header to the process step. Every failing step sets IsOK to False and
    ''' leaves through Exit Try, so the Finally block decides once between commit and rollback. On
    ''' failure the shared error is shown after the transaction has ended.
    ''' </summary>
    Private Function INSERT_() As Boolean
        ' Clears the shared error so that the IsErr test and the final MsgErr reflect only this
        ' call.
        PublicVariables.Err_.ClearErr()

        Dim IsOK As Boolean = True
        Dim AC_DocH_ID As Long = -1

        Dim Tr As SqlClient.SqlTransaction
        ' cn_Temp must be open here. This call sits before the Try, so a failure to begin the
        ' transaction leaves the method by exception and never reaches the Catch or the Finally.
        Tr = cn_Temp.BeginTransaction
        Try


            ' A fresh identifier is stored with the header so the new row can be found again once
            ' it is inserted. The code checks IsErr right afterwards because a failure is reported
            ' through the shared error object.
            Dim UniqueIdentifier_ID As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            If PublicVariables.Err_.IsErr = True Then
                IsOK = False
                Exit Try
            End If

            ' AC_DocH and WF_ProcessStep are both built with Tr and cn_Temp, so all their writes
            ' belong to this single transaction.
            Dim a As New AC_DocH(Tr, cn_Temp)
            ' The date comes from UcFarsiDate1, the type from the selector's ReturnId and the
            ' system value from GN_Fix_Systems.AC. The description is trimmed, but the document
            ' number is passed as typed.
            If a.Insert_(txtDocNo.Text, _
                         UcFarsiDate1.Value, _
                         ucfAC_Fix_DocHType_ID.ReturnId, _
                         Enums.GN_Fix_Systems.AC, _
                         txtRowDesc.Text.Trim, _
                         UniqueIdentifier_ID) = False Then
                IsOK = False
                Exit Try
            End If

            'Get New RowID
            AC_DocH_ID = ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("AC_DocH", UniqueIdentifier_ID)
            ' A key of -1 means no header with this identifier was found, so the whole save is
            ' rolled back.
            If AC_DocH_ID = -1 Then
                IsOK = False
                Exit Try
            End If

            'Insert all DocD Rows from TempDocD
            If Insert_INTO_DocD_From_TempDocD(Tr, AC_DocH_ID) = False Then
                IsOK = False
                Exit Try
            End If

            'Update WF_ProcessStep_ID.RecordRowID & WF_ProcessStep_ID.WF_Fix_ProcessStepResult_ID
            If WorkflowMode = True Then
                Dim WP As New WF_ProcessStep(Tr, cn_Temp)
                Dim Dt As DataTable = WP.Select_By_RowID(WF_WorkParams_.WF_ProcessStep_ID)
                If Dt.Rows.Count > 0 Then
                    Dim RecordRowID_ As Long
                    ' A null or non-numeric RecordRowID becomes -1, which is treated as "not yet
                    ' done".
                    RecordRowID_ = WelmeviaValidation.Validating.GetNumericValue(Dt.Rows(0).Item("RecordRowID"), -1)

                    If RecordRowID_ <> -1 Then
                        With PublicVariables.Err_
                            ' This only sets ErrDesc. The message is shown by MsgErr after the
                            ' rollback, and IsErr is not set here.
                            .ErrDesc = "این کار قبلآ انجام شده است" & vbCrLf & "در صورت نیاز از طریق کارتابل کار مورد نظر را ویرایش کنید"
                        End With
                        IsOK = False
                        Exit Try
                    End If
                End If

                If WP.Update_RecordRowID(WF_WorkParams_.WF_ProcessStep_ID, AC_DocH_ID) = False Then
                    IsOK = False
                    Exit Try
                End If

                If WP.Update_WF_Fix_ProcessStepResult_ID(WF_WorkParams_.WF_ProcessStep_ID, Enums.WF_Fix_ProcessStepResult.WasDoneAndConfirmed) = False Then
                    IsOK = False
                    Exit Try
                End If
            End If

        Catch ex As Exception
            ' Copies the exception details from the VB Err object into the shared error. ErrRutine
            ' names this method so the report shows where the failure happened.
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = "ERP_WinFormApp.AC_FrmNewDocH.INSERT_"
            End With
            IsOK = False
        Finally
            ' This is the single point where the transaction ends. Header, lines and workflow step
            ' are therefore saved together or not at all.
            If IsOK = True Then
                Tr.Commit()
            Else
                Tr.Rollback()
            End If
            Tr = Nothing
        End Try

        ' The error message is shown only after the commit or rollback, so no dialog is open while
        ' the transaction is still running.
        If IsOK = False Then PublicVariables.Err_.MsgErr()

        Return IsOK
    End Function


    ''' <summary>
    ''' Rewrites the header identified by RowID_ and inserts the temporary lines under that same
    ''' key, all in one transaction. It does not clear the shared error. An exception is shown
    ''' directly through Msg.Err. When a data-layer call returns False, the method only rolls back
    ''' and returns False, without showing a message.
    ''' </summary>
    Private Function UPDATE_() As Boolean

        Dim IsOK As Boolean = True


        Dim Tr As SqlClient.SqlTransaction
        Tr = cn_Temp.BeginTransaction
        Try

            Dim a As New AC_DocH(Tr, cn_Temp)
            ' The fields match those in INSERT_, minus the system value and the identifier; the
            ' key stays RowID_.
            If a.Update_(RowID_, _
                        txtDocNo.Text, _
                        UcFarsiDate1.Value, _
                        ucfAC_Fix_DocHType_ID.ReturnId, _
                        txtRowDesc.Text.Trim) = False Then
                IsOK = False
                Exit Try
            End If

            'Insert all DocD Rows from TempDocD
            If Insert_INTO_DocD_From_TempDocD(Tr, RowID_) = False Then
                IsOK = False
                Exit Try
            End If

            ' In workflow mode only the step result changes; RecordRowID is left as it is. The
            ' result starts as WasDoneAndCanceled. A Confirm function type switches it to
            ' WasDoneAndConfirmed, while Cancel or any other type keeps it canceled.
            If WorkflowMode = True Then
                Dim WP As New WF_ProcessStep(Tr, cn_Temp)
                Dim Wf_ProcessStepResult_ID As Enums.WF_Fix_ProcessStepResult = Enums.WF_Fix_ProcessStepResult.WasDoneAndCanceled
                Select Case WF_WorkParams_.WF_Fix_FunctionType_ID
                    Case ERP_Common.Enums.WF_Fix_FunctionType.Confirm
                        Wf_ProcessStepResult_ID = Enums.WF_Fix_ProcessStepResult.WasDoneAndConfirmed
                    Case ERP_Common.Enums.WF_Fix_FunctionType.Cancel
                        Wf_ProcessStepResult_ID = Enums.WF_Fix_ProcessStepResult.WasDoneAndCanceled
                End Select

                If WP.Update_WF_Fix_ProcessStepResult_ID(WF_WorkParams_.WF_ProcessStep_ID, Wf_ProcessStepResult_ID) = False Then
                    IsOK = False
                    Exit Try
                End If
            End If

        Catch ex As Exception
            ' The message is shown inside the Catch, before the Finally rolls back.
            Msg.Err(ex.Message, "خطا")
            IsOK = False
        Finally
            If IsOK = True Then
                Tr.Commit()
            Else
                Tr.Rollback()
            End If
            Tr = Nothing
        End Try
        Return IsOK
    End Function


#Region "Helping  Functions"
    ''' <summary>
    ''' Loads header RowID_ into the header controls, then fills the temporary line store from the
    ''' saved lines. If no header row is found, the controls keep their current values, but the
    ''' lines are still loaded for RowID_.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim a As New AC_DocH
        Dim dt As New DataTable
        dt = a.Select_By_RowID(RowID_)
        If dt.Rows.Count > 0 Then
            txtDocNo.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("DocNo"), "")
            txtRowDesc.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowDesc"), "")
            ' The date is read as a string and becomes empty when FDate is null.
            UcFarsiDate1.Value = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("FDate"), "")
            ' The type becomes -1 when AC_Fix_DocHType_ID is null or not numeric.
            ucfAC_Fix_DocHType_ID.ID = WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("AC_Fix_DocHType_ID"), -1)
        End If
        dt = Nothing
        a = Nothing

        Insert_INTO_TempDocD_From_DocD(RowID_)
    End Sub

    ''' <summary>
    ''' Copies the grid's current temporary line into the line editor. It exits when the grid is
    ''' empty, has no current row, or the current row index is below zero.
    ''' </summary>
    Private Sub SHOW_INFO_TempDocD()
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' Only the key is taken from the grid. The values themselves are read again through
        ' Select_By_RowID_TempDocD, not from the grid's other cells.
        RowID_TempDocD_ = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        Dim dt As New DataTable
        dt = Select_By_RowID_TempDocD(RowID_TempDocD_)
        If dt.Rows.Count > 0 Then
            AC_ucAccLastLevelSearch1.ID = WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("AC_AccountTree_ID"), -1)
            AC_ucExpenseCenterLastLevelSearch1.ID = WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("AC_ExpenseCenter_ID"), -1)
            AC_ucProjectLastLevelSearch1.ID = WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("AC_Project_ID"), -1)
            ucfAC_AccountFloat.ID = WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("AC_AccountFloat_ID"), -1)
            ' When there is no float account, the selector's code text is also cleared explicitly,
            ' so no earlier line's code remains in the box.
            If ucfAC_AccountFloat.ID = -1 Then ucfAC_AccountFloat.TextCode = ""
            txtRowDesc_DocD.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowDesc"), "")
            ' Missing amounts become 0, which the validator treats as "not entered" if both sides
            ' are 0.
            ucBedTot.Value = WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("BedTot"), 0)
            ucBesTot.Value = WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("BesTot"), 0)
        End If
        dt = Nothing
    End Sub

    ''' <summary>
    ''' Switches the line editor into editing for the current grid row. It does nothing when the
    ''' grid has no usable row, or when either the header or the line editor is in Viewing mode. The
    ''' mode is set first, then the values are loaded, then the control states are applied.
    ''' Set_FormMode_TempDocD reads GridEX1.CurrentRow, and the row guards here are what make that
    ''' read possible.
    ''' </summary>
    Private Sub Goto_EditMode_TempDocD()
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        If FormMode_ = FrmNewEditModes.Viewing Then Exit Sub
        If FormMode_TempDocD_ = FrmNewEditModes.Viewing Then Exit Sub

        FormMode_TempDocD_ = FrmNewEditModes.Editting
        SHOW_INFO_TempDocD()
        Set_FormMode_TempDocD()
        txtSearch_AC_AccountTree.Focus()
    End Sub

    ''' <summary>
    ''' Sets only button visibility: every line action is hidden in Viewing mode and shown in Adding
    ''' or Editting mode. Enabled states are set separately in Set_FormMode_TempDocD.
    ''' </summary>
    Private Sub Goto_ViewMode_TempDocD()
        If FormMode_TempDocD_ = FrmNewEditModes.Viewing Then
            btnEdit_TempDocD.Visible = False
            btnDelete_TempDocD.Visible = False
            btnSaveTempDocD.Visible = False
            btnCancelEditMode.Visible = False
            btnCopy.Visible = False
            btnPaste.Visible = False
            btnSelectArticles.Visible = False
            btnChangeSortInDocH_Down.Visible = False
            btnChangeSortInDocH_Up.Visible = False
            btnAddViaExcel.Visible = False
        Else
            btnEdit_TempDocD.Visible = True
            btnDelete_TempDocD.Visible = True
            btnSaveTempDocD.Visible = True
            btnCancelEditMode.Visible = True
            btnCopy.Visible = True
            btnPaste.Visible = True
            btnSelectArticles.Visible = True
            btnChangeSortInDocH_Down.Visible = True
            btnChangeSortInDocH_Up.Visible = True
            btnAddViaExcel.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Applies the line editor's mode to the controls. Adding enables the toolbar, grid and all
    ''' inputs and disables cancel. Editting locks the toolbar and grid and enables cancel. Viewing
    ''' makes the inputs read-only but leaves the toolbar, grid and button text as they were.
    ''' </summary>
    Private Sub Set_FormMode_TempDocD()
        Select Case FormMode_TempDocD_
            Case FrmNewEditModes.Adding
                PanelToolBar.Enabled = True
                GridEX1.Enabled = True
                btnCancelEditMode.Enabled = False
                Select Case PublicVariables.CurrentLanguage
                    Case Language.Farsi
                        btnSaveTempDocD.Text = "ثبت آرتیکل جدید"
                    Case Language.English
                        btnSaveTempDocD.Text = "Register new row"
                    Case Language.Arabic
                        btnSaveTempDocD.Text = "تسجيل صف جديد"
                End Select

                txtSearch_AC_AccountTree.Enabled = True
                ucBedTot.Enabled = True
                ucBesTot.Enabled = True
                ucfAC_AccountFloat.ButtonEnabled = True
                txtSearch_AC_Project.Enabled = True
                txtSearchAC_ExpenseCenter.Enabled = True
                txtRowDesc_DocD.ReadOnly = False
                txtRowDesc_DocD.BackColor = Color.White
            Case FrmNewEditModes.Editting
                ' Makes sure the article list is shown while a line is being edited.
                If chkShowArticles.Checked = False Then chkShowArticles.Checked = True
                ' Disabling the grid keeps the current row, whose key is in RowID_TempDocD_, fixed
                ' until the edit is saved or canceled.
                PanelToolBar.Enabled = False
                GridEX1.Enabled = False
                btnCancelEditMode.Enabled = True

                Select Case PublicVariables.CurrentLanguage
                    Case Language.Farsi
                        btnSaveTempDocD.Text = "ثبت تغییرات"
                    Case Language.English
                        btnSaveTempDocD.Text = "Record changes"
                    Case Language.Arabic
                        btnSaveTempDocD.Text = "سجل التغييرات"
                End Select


                ' Editting does not touch the account search box or the float button, so they keep
                ' whatever enabled state they had before.
                txtSearch_AC_Project.Enabled = True
                txtSearchAC_ExpenseCenter.Enabled = True
                txtRowDesc_DocD.ReadOnly = False
                txtRowDesc_DocD.BackColor = Color.White

                ' A row whose GN_Fix_Systems_ID is not 1, including a missing value read as -1,
                ' gets both amounts locked. When it is 1, the amounts are not re-enabled here and
                ' keep their previous state.
                Dim GN_Fix_Systems_ID As Integer = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("GN_Fix_Systems_ID").Value, -1)
                If GN_Fix_Systems_ID <> Enums.GN_Fix_Systems.AC Then
                    ucBedTot.Enabled = False
                    ucBesTot.Enabled = False
                End If

            ' Viewing locks the inputs and shows the description in the info color, marking it as
            ' read-only.
            Case FrmNewEditModes.Viewing
                txtSearch_AC_AccountTree.Enabled = False
                ucBedTot.Enabled = False
                ucBesTot.Enabled = False
                ucfAC_AccountFloat.ButtonEnabled = False
                txtSearch_AC_Project.Enabled = False
                txtSearchAC_ExpenseCenter.Enabled = False
                txtRowDesc_DocD.ReadOnly = True
                txtRowDesc_DocD.BackColor = SystemColors.Info
        End Select

    End Sub

#End Region

End Class
