' Saves the header of a purchase invoice return together with its linked warehouse output
' document. SaveData drives the flow: it checks access, runs Validating_, calls INSERT_ while
' RowID_ is -1 and UPDATE_ otherwise, then switches the header to info mode and refreshes the
' calling selection form or the workflow cartable. INSERT_ and UPDATE_ write the invoice return,
' the output document, the workflow step result and the automatic accounting document inside one
' SQL transaction, committing only after every step succeeds. The two button handlers let the user
' enter or view the output document data cached in WH_OutputDocH_INFO_, which INSERT_ and UPDATE_
' later write.
Imports ERP_DatabaseLayer
Imports WelmeviaLibrary
Imports ERP_WinFormApp.General
Imports ERP_Common

Partial Public Class PR_FrmNewInvoiceReturnH
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens the temporary output document dialog in a mode chosen from the header state. While the
    ''' save button is enabled the mode follows FormMode_; otherwise the dialog opens read-only.
    ''' Data is copied back into WH_OutputDocH_INFO_ only when the dialog reports IsSelected.
    ''' </summary>
    Private Sub btnWH_InputDocH_Click(sender As System.Object, e As System.EventArgs) Handles btnWH_OutputDocH.Click
        Try
            Dim InputDocH_DB As New ERP_DatabaseLayer.Warehouse.WH_OutputDocH
            ' Looks up the output document linked to this invoice return with the same type value
            ' 2 that UPDATE_ uses, so both find the same row. When RowID_ is -1 the first New
            ' branch below does not use the result.
            Dim InputDocH_RowID As Long = InputDocH_DB.Get_RowID(2, RowID_, True)


            ' An enabled save button means the header is still being entered or edited, so the
            ' dialog may change the cached data; otherwise it only displays it.
            If btnSaveHeader.Enabled Then
                Select Case FormMode_
                    Case ERP_Common.Enums.FrmNewEditModes.[New]
                        ' Nothing has been inserted yet, so the dialog opens in New mode with only
                        ' the cached info and no row to load.
                        If (RowID_ = -1) Then
                            With New WH_FrmNewOutputDocH_Temp()
                                .FormMode_ = ERP_Common.Enums.FrmNewEditModes.[New]
                                .Return_INFO = WH_OutputDocH_INFO_
                                .ShowDialog()
                                ' IsSelected keeps a cancelled dialog from overwriting the cached
                                ' info; the visible label is what Validating_ later requires
                                ' before a save.
                                If .IsSelected Then
                                    WH_OutputDocH_INFO_ = .Return_INFO
                                    lblWH_OutputDocH_SelectionMode.Visible = True
                                    btnSaveHeader.Focus()
                                End If
                                ' A form shown with ShowDialog is not disposed when it closes, so
                                ' it is disposed explicitly.
                                .Dispose()
                            End With
                        ElseIf RowID_ <> -1 Then
                            ' RowID_ is set in New mode after an earlier successful INSERT_, and
                            ' SaveData then routes through UPDATE_, so the dialog edits the linked
                            ' row found above.
                            With New WH_FrmNewOutputDocH_Temp()
                                .FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit
                                .Return_INFO = WH_OutputDocH_INFO_
                                .RowID_ = InputDocH_RowID
                                .ShowDialog()
                                If .IsSelected Then
                                    WH_OutputDocH_INFO_ = .Return_INFO
                                    lblWH_OutputDocH_SelectionMode.Visible = True
                                    btnSaveHeader.Focus()
                                End If
                                .Dispose()
                            End With
                        End If
                        Exit Select
                    Case ERP_Common.Enums.FrmNewEditModes.Edit
                        With New WH_FrmNewOutputDocH_Temp()
                            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit
                            .Return_INFO = WH_OutputDocH_INFO_
                            .RowID_ = InputDocH_RowID
                            .ShowDialog()
                            If .IsSelected Then
                                WH_OutputDocH_INFO_ = .Return_INFO
                                lblWH_OutputDocH_SelectionMode.Visible = True
                                btnSaveHeader.Focus()
                            End If
                            .Dispose()
                        End With
                        Exit Select
                    ' Info mode only displays the document; nothing is copied back.
                    Case ERP_Common.Enums.FrmNewEditModes.GET_Info
                        With New WH_FrmNewOutputDocH_Temp()
                            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.GET_Info
                            .Return_INFO = WH_OutputDocH_INFO_
                            .RowID_ = InputDocH_RowID
                            .ShowDialog()
                            .Dispose()
                        End With
                        Exit Select
                End Select
            Else
                ' With saving disabled the dialog is view-only whatever FormMode_ holds.
                With New WH_FrmNewOutputDocH_Temp()
                    .FormMode_ = ERP_Common.Enums.FrmNewEditModes.GET_Info
                    .Return_INFO = WH_OutputDocH_INFO_
                    .RowID_ = InputDocH_RowID
                    .ShowDialog()
                    .Dispose()
                End With

            End If


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Opens the stored output document in the regular form for viewing only. It uses Get_RowID_2
    ''' instead of Get_RowID, and a result of -1 means no linked document, so nothing opens.
    ''' </summary>
    Private Sub btnViewWH_InputDocH_Click(sender As System.Object, e As System.EventArgs) Handles btnViewWH_OutputDocH.Click
        Try
            Dim InputDocH_DB As New ERP_DatabaseLayer.Warehouse.WH_OutputDocH
            Dim InputDocH_RowID As Long = InputDocH_DB.Get_RowID_2(2, RowID_)

            If InputDocH_RowID = -1 Then
                Exit Sub
            End If

            ' Show rather than ShowDialog keeps the viewer modeless, so both forms stay usable;
            ' Focus brings it to the front.
            With New WH_FrmNewOutputDocH()

                .FormMode_ = ERP_Common.Enums.FrmNewEditModes.GET_Info
                .RowID_ = InputDocH_RowID
                .Show()
                .Focus()
            End With

        Catch ex As Exception

        End Try
    End Sub

    Private Sub SaveData()
        ' Access code 59014 is checked only in New mode; Edit mode relies on the permission checks
        ' inside Validating_.
        If FormMode_ = ERP_Common.Enums.FrmNewEditModes.[New] AndAlso ERP_DatabaseLayer.General.Functions.IsAccess(59014, True) = False Then
            Exit Sub
        End If

        If Validating_() = False Then
            Exit Sub
        End If

        Select Case FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.[New]
                ' INSERT_ leaves RowID_ at the new row on success and sets it back to -1 on
                ' failure, so a New-mode save that already succeeded goes to UPDATE_ instead of
                ' inserting again.
                If RowID_ = -1 Then
                    If INSERT_() = False Then Exit Sub
                ElseIf RowID_ <> -1 Then
                    If UPDATE_() = False Then Exit Sub
                End If

                ' These state changes run only after a successful write, because each failed write
                ' exits above and leaves the buttons unchanged.
                btnSaveHeader.Enabled = False
                btnNewHeader.Enabled = True
                btnEditHeader.Enabled = True
                PanelDetail.Enabled = True
                CancelMode_ = False
                btnExit.Text = "خروج"
                Set_FormMode_Header(ERP_Common.Enums.FrmNewEditModes.GET_Info)
                ' In workflow mode the New button is hidden after the first save.
                If WorkflowMode Then
                    btnNewHeader.Visible = False
                End If
                Exit Select
            Case ERP_Common.Enums.FrmNewEditModes.Edit
                If UPDATE_() = False Then Exit Sub

                btnSaveHeader.Enabled = False
                btnEditHeader.Enabled = True
                PanelDetail.Enabled = True
                CancelMode_ = False
                btnExit.Text = "خروج"
                Set_FormMode_Header(ERP_Common.Enums.FrmNewEditModes.GET_Info)
                Exit Select
        End Select

        ' Refreshes the selection list that opened this form if it is still visible; in Edit mode
        ' the row with this RowID_ is located again so the edited record stays current.
        If Information.IsNothing(CalledForm_) = False Then
            If TypeOf CalledForm_ Is PR_FrmSelectInvoiceReturnH Then
                Dim FrmParent As PR_FrmSelectInvoiceReturnH = CType(CalledForm_, PR_FrmSelectInvoiceReturnH)
                If FrmParent.Visible Then
                    FrmParent.Fill_Grid()
                    If FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit Then
                        FrmParent.GridEX1.Find(FrmParent.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
            End If
        End If

        ' In workflow mode the cartable grid is refilled and positioned on the current process
        ' step, whose result INSERT_ or UPDATE_ has just written.
        If WorkflowMode Then
            If WF_FrmCartable.Visible Then
                WF_FrmCartable.Fill_Grid()
                WF_FrmCartable.GridEX1.Find(WF_FrmCartable.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, WF_WorkParams_.WF_ProcessStep_ID, -1, 1)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Cleans the text boxes in place before any check (extra blanks removed, then GetFarsi
    ''' applied), so the stored values are the cleaned ones. Each check shows a message, focuses the
    ''' offending control and returns False at the first failure.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim InvoiceReturnH_DB As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnH
        Dim InvoiceReturn_D_DB As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnD()

        txtDocNo.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtDocNo.Text.Trim)
        txtConditions.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtConditions.Text.Trim)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)

        txtDocNo.Text = WelmeviaValidation.Validating.GetFarsi(txtDocNo.Text.Trim)
        txtConditions.Text = WelmeviaValidation.Validating.GetFarsi(txtConditions.Text.Trim)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text.Trim)

        ' Permission checks depend on the mode; any other mode skips them.
        Select Case FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.[New]
                If Not GN_Validation.CanInsert(True) Then Return False
                Exit Select
            Case ERP_Common.Enums.FrmNewEditModes.Edit
                If Not GN_Validation.CanEdit(True) Then Return False
                Exit Select
        End Select

        ' -1 marks an unselected person or pattern type.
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

        If ucfPR_AccDocPatternType_InvoiceReturnH.ReturnId = -1 Then
            Msg.Err("نوع فاکتور را انتخاب کنید", "خطا")
            ucfPR_AccDocPatternType_InvoiceReturnH.Focus()
            Return False
        End If

        ' The document number must be non-empty, numeric, positive and free of a decimal point.
        ' For example "12.0" passes IsNumeric and the positive test but fails on the point, and
        ' "-5" fails at <= 0. Passing all four lets CLng convert it here and in INSERT_ and
        ' UPDATE_.
        If txtDocNo.Text.Trim = "" Then
            Msg.Err("شماره برگه را وارد کنید", "خطا")
            txtDocNo.Focus()
            Return False
        End If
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
        If txtDocNo.Text.Contains(".") = True Then
            Msg.Err("شماره برگه صحیح نمی باشد", "خطا")
            txtDocNo.Focus()
            Return False
        End If
        ' Test_Date returns an empty string for a valid date and otherwise the error text, which
        ' is shown as it is.
        If FarsiDate.Test_Date(ucFDate.Value) <> "" Then
            Msg.Err(FarsiDate.Test_Date(ucFDate.Value), "خطا")
            ucFDate.Focus()
            Return False
        End If
        ' RowID_ is passed along with the number; it is -1 before the first insert.
        If InvoiceReturnH_DB.IsUnique_DocNo(CLng(txtDocNo.Text), RowID_) = False Then
            Msg.Err("شماره برگه تکراری می باشد", "خطا")
            txtDocNo.Focus()
            Return False
        End If

        ' Edit mode also asks the data layer whether this row may still be edited.
        If FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit Then
            If InvoiceReturnH_DB.CanEdit(RowID_, True) = False Then
                Return False
            End If
        End If

        ' When the output document button is shown, the selection label must be visible. The
        ' button handler sets it after a confirmed dialog, so WH_OutputDocH_INFO_ holds entered
        ' data before it is written.
        If btnWH_OutputDocH.Visible And lblWH_OutputDocH_SelectionMode.Visible = False Then
            Msg.Err("اطلاعات حواله انبار را وارد نمایید", "خطا")
            btnWH_OutputDocH.Focus()
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Inserts the header and its dependent records in one transaction and returns True only after
    ''' Commit. Err_ is cleared first, so the message shown on failure belongs to this call.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim oRet As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()
        Dim CN As New SqlClient.SqlConnection(PublicVariables.CnString)
        Try
            CN.Open()
            Dim TRAN As SqlClient.SqlTransaction = CN.BeginTransaction
            ' A fresh unique identifier is stored with the header so that the new RowID can be
            ' read back by it below.
            Dim UniqueIdentifier_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString

            Dim InvoiceReturnH_DB As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnH(TRAN, CN)
            If InvoiceReturnH_DB.Insert_(CLng(ucfPR_AccDocPatternType_InvoiceReturnH.ReturnId), _
                                       GN_Person_GN_Fix_PersonType_ID_Vendor_, _
                                         GN_Person_GN_Fix_PersonType_ID_Supplier_, _
                                   CLng(txtDocNo.Text), _
           ucFDate.Value, _
           txtConditions.Text, _
           txtRowDesc.Text, _
           UniqueIdentifier_) = False Then
                ' Exit Try skips Commit. Closing the connection with the transaction still open
                ' rolls it back, so nothing from this call persists.
                Exit Try
            End If
            Dim RowID As Long
            RowID = CLng(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("PR_InvoiceReturnH", UniqueIdentifier_))
            ' RowID_ is set before Commit so the later steps can reference the new header; it is
            ' reset to -1 below if any step fails.
            RowID_ = RowID

            Dim GN_AppSetting_DB As New ERP_DatabaseLayer.General.GN_AppSetting()
            Dim IsWH_AutoDocWith_PR_InvoiceReturnH As Boolean = GN_AppSetting_DB.Get_IsWH_AutoDocWith_PR_InvoiceReturnH()

            ' The output document is created only when this setting is on. It is linked to the
            ' invoice return through RowID_, uses the cached dialog info and the same type value
            ' 2, and is written in the same transaction.
            If IsWH_AutoDocWith_PR_InvoiceReturnH = True Then
                Dim UniqueIdentifier_2 As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                Dim WH_OutputDocH_DB As New ERP_DatabaseLayer.Warehouse.WH_OutputDocH(TRAN, CN)
                If WH_OutputDocH_DB.Insert_(2, _
                                        WH_OutputDocH_INFO_.WH_Warehouse_ID, _
                                          -1, _
                                        WH_OutputDocH_INFO_.WH_StockClerk_ID, _
                                        WH_OutputDocH_INFO_.GN_Person_ID, _
                                         WH_OutputDocH_INFO_.WH_Fix_OutputDocHDestination_ID, _
                                         WH_OutputDocH_INFO_.HO_OrganizationChart_ID, _
                                         WH_OutputDocH_INFO_.GN_Person_GN_Fix_PersonType_ID, _
                                         True, _
                                         RowID_, _
                                         WH_OutputDocH_INFO_.DocNo, _
                                         WH_OutputDocH_INFO_.FDate, _
                                         WH_OutputDocH_INFO_.RowDesc, _
                                         UniqueIdentifier_2) = False Then
                    Exit Try
                End If
            End If

            ' A workflow step holds one record. If its RecordRowID is already set, the insert is
            ' refused with an explanatory message. Otherwise the new RowID is stored on the step
            ' and the step is marked with the send-forward result.
            If WorkflowMode Then

                Dim WF_ProcessStep_DB As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(TRAN, CN)
                Dim dt As DataTable = WF_ProcessStep_DB.Select_By_RowID(WF_WorkParams_.WF_ProcessStep_ID)
                If dt.Rows.Count > 0 Then
                    Dim RecID As Long = CLng(WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("RecordRowID"), -1D))
                    If RecID <> -1 Then
                        PublicVariables.Err_.ErrDesc = "این کار قبلآ انجام شده است" & vbCrLf & _
                    "در صورت نیاز از طریق کارتابل کار مورد نظر را ویرایش کنید"
                        Exit Try
                    End If
                End If

                If WF_ProcessStep_DB.Update_RecordRowID(WF_WorkParams_.WF_ProcessStep_ID, RowID) = False Then
                    Exit Try
                End If
                If WF_ProcessStep_DB.Update_WF_Fix_ProcessStepResult_ID(WF_WorkParams_.WF_ProcessStep_ID, ERP_Common.Enums.WF_Fix_ProcessStepResult.تایید_ارسال_به_مرحله_بعد) = False Then
                    Exit Try
                End If
            End If

            ' When the setting is on, the automatic accounting document for this invoice return is
            ' created in the same transaction, so a failure there also undoes the header.
            Dim IsAC_AutoDoc_PR As Boolean
            IsAC_AutoDoc_PR = GN_AppSetting_DB.Get_IsAC_AutoDoc_PR
            If IsAC_AutoDoc_PR Then
                Dim AC_AutoDoc_DB As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(TRAN, CN)
                If AC_AutoDoc_DB.Create_AutoDoc(RowID_, ucFDate.Value, ERP_Common.Enums.AC_Fix_AutoDoc.AC_AutoDoc_PR_InvoiceReturnH, ERP_Common.Enums.GN_Fix_Systems.Purchase) = False Then
                    Exit Try
                End If
            End If

            TRAN.Commit()
            oRet = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        ' The connection is closed on every path; without a Commit this discards the transaction.
        If CN.State = ConnectionState.Open Then
            CN.Close()
        End If

        ' Resetting RowID_ to -1 keeps SaveData on the insert path next time, since the inserted
        ' row was rolled back.
        If oRet = False Then
            RowID_ = -1
            PublicVariables.Err_.MsgErr()
        End If

        Return oRet
    End Function

    ''' <summary>
    ''' Uses the same transactional pattern as INSERT_, but for the existing row in RowID_.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim oRet As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()
        Dim CN As New SqlClient.SqlConnection(PublicVariables.CnString)
        Try
            CN.Open()
            Dim TRAN As SqlClient.SqlTransaction = CN.BeginTransaction

            Dim InvoiceReturnH_DB As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnH(TRAN, CN)

            If InvoiceReturnH_DB.Update_(RowID_, CLng(ucfPR_AccDocPatternType_InvoiceReturnH.ReturnId), _
                                       GN_Person_GN_Fix_PersonType_ID_Vendor_, _
                                         GN_Person_GN_Fix_PersonType_ID_Supplier_, _
                                   CLng(txtDocNo.Text), _
           ucFDate.Value, _
           txtConditions.Text, _
           txtRowDesc.Text) = False Then
                Exit Try
            End If

            Dim InputH_DB As New ERP_DatabaseLayer.Warehouse.WH_OutputDocH(TRAN, CN)
            ' The output document is updated only when one is already linked, found by the same
            ' lookup as the button handler. No new one is created here, even when the
            ' auto-document setting is on.
            Dim InputH_RowID As Long = InputH_DB.Get_RowID(2, RowID_, True)
            If InputH_RowID <> -1 Then
                If InputH_DB.Update_(InputH_RowID, _
                                         2, _
                                        WH_OutputDocH_INFO_.WH_Warehouse_ID, _
                                          -1, _
                                        WH_OutputDocH_INFO_.WH_StockClerk_ID, _
                                        WH_OutputDocH_INFO_.GN_Person_ID, _
                                         WH_OutputDocH_INFO_.WH_Fix_OutputDocHDestination_ID, _
                                         WH_OutputDocH_INFO_.HO_OrganizationChart_ID, _
                                         WH_OutputDocH_INFO_.GN_Person_GN_Fix_PersonType_ID, _
                                         WH_OutputDocH_INFO_.DocNo, _
                                         WH_OutputDocH_INFO_.FDate, _
                                         WH_OutputDocH_INFO_.RowDesc) = False Then
                    Exit Try
                End If
            End If


            If WorkflowMode Then
                Dim WF_ProcessStep_DB As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(TRAN, CN)
                ' The result defaults to the return-to-previous value. Approving work sets the
                ' send-forward result, rejection keeps the backward one, and any other function
                ' type also keeps the default.
                Dim Fix_ProcessStepResult As ERP_Common.Enums.WF_Fix_ProcessStepResult = ERP_Common.Enums.WF_Fix_ProcessStepResult.تایید_عودت_به_مرحله_قبل

                Select Case WF_WorkParams_.WF_Fix_FunctionType_ID
                    Case ERP_Common.Enums.WF_Fix_FunctionType.تایید_کار
                        Fix_ProcessStepResult = ERP_Common.Enums.WF_Fix_ProcessStepResult.تایید_ارسال_به_مرحله_بعد
                    Case ERP_Common.Enums.WF_Fix_FunctionType.عدم_تایید
                        Fix_ProcessStepResult = ERP_Common.Enums.WF_Fix_ProcessStepResult.تایید_عودت_به_مرحله_قبل
                End Select
                If WF_ProcessStep_DB.Update_WF_Fix_ProcessStepResult_ID(WF_WorkParams_.WF_ProcessStep_ID, Fix_ProcessStepResult) = False Then
                    Exit Try
                End If
            End If


            ' Create_AutoDoc is called again on every update, with the current date value, inside
            ' the same transaction.
            Dim GN_AppSetting_DB As New ERP_DatabaseLayer.General.GN_AppSetting()
            Dim IsAC_AutoDoc_PR As Boolean
            IsAC_AutoDoc_PR = GN_AppSetting_DB.Get_IsAC_AutoDoc_PR()
            If IsAC_AutoDoc_PR Then
                Dim AC_AutoDoc_DB As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(TRAN, CN)
                If AC_AutoDoc_DB.Create_AutoDoc(RowID_, ucFDate.Value, ERP_Common.Enums.AC_Fix_AutoDoc.AC_AutoDoc_PR_InvoiceReturnH, ERP_Common.Enums.GN_Fix_Systems.Purchase) = False Then
                    Exit Try
                End If
            End If

            TRAN.Commit()
            oRet = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        ' As in INSERT_, closing without a Commit rolls back every write made in this call.
        If CN.State = ConnectionState.Open Then
            CN.Close()
        End If

        ' Unlike INSERT_, RowID_ is left unchanged on failure because the header row already
        ' existed before this call.
        If oRet = False Then
            PublicVariables.Err_.MsgErr()
        End If

        Return oRet
    End Function


End Class
