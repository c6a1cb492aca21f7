' Saves the header of a sale invoice return and the warehouse receipt that goes with it. The
' receipt buttons open receipt dialogs, and the details the user picks are held in
' WH_InputDocH_INFO_ until the header is saved. SaveData checks permission, runs Validating_, then
' calls INSERT_ or UPDATE_ according to FormMode_ and RowID_, and finally refreshes the calling
' list or the workflow cartable. INSERT_ and UPDATE_ write the header, the linked receipt, the
' workflow step state and the optional accounting document on one connection and transaction, and
' they commit only if every step succeeds. RowID_ of -1 marks a header that is not yet stored.
Imports System.Data.SqlClient
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer
Imports Janus.Windows.GridEX
Imports System.Linq
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation

Partial Public Class SL_FrmNewInvoiceReturnH
    Inherits System.Windows.Forms.Form

#Region " WH_InputDocH "

    ''' <summary>
    ''' While the header save button is enabled, the receipt dialog opens in a mode that lets the
    ''' user pick or change receipt details. Otherwise the dialog opens read-only. The chosen
    ''' details are kept only in WH_InputDocH_INFO_ and are written to the database later by INSERT_
    ''' or UPDATE_.
    ''' </summary>
    Private Sub btnWH_InputDocH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWH_InputDocH.Click

        Try

            Dim WH_InputDocH_DB As New ERP_DatabaseLayer.Warehouse.WH_InputDocH

            ' Finds the warehouse receipt row linked to this return. In edit and view modes this
            ' row is handed to the dialog as its RowID_.
            Dim RowID As Long = WH_InputDocH_DB.Get_RowID(ERP_Common.Enums.WH_Fix_InputDocHType.Return_from_sale_Invoice, Me.RowID_, True)

            If btnSaveHeader.Enabled = True Then

                Select Case Me.FormMode_

                    Case ERP_Common.Enums.FrmNewEditModes.Insert

                        ' A header that is not yet stored has no receipt row to edit. The dialog
                        ' therefore opens in insert mode, seeded only with any details picked
                        ' earlier.
                        If Me.RowID_ = -1 Then ' only we come from new state

                            Using FrmNew As New WH_FrmNewInputDocH_Temp
                            With FrmNew
                                .FormMode_ = ERP_Common.Enums.FrmNewEditModes.Insert
                                .Return_INFO = Me.WH_InputDocH_INFO_
                                .ShowDialog()

                                If .IsSelected Then
                                    Me.WH_InputDocH_INFO_ = .Return_INFO
                                    ' This visible label also serves as the marker that
                                    ' Validating_ checks to confirm that receipt data was entered.
                                    Me.lblWH_InputDocH_SelectionMode.Visible = True
                                    ucfSL_DeliveryPlace.Focus()
                                End If

                            End With
                            End Using

                            ' Leaving here keeps the read-only dialog at the end of the method
                            ' from opening a second time.
                            Exit Sub

                        Else

                        End If

                        ' Insert mode with a stored RowID_ means the header already exists. The
                        ' receipt is then edited against its existing row.
                        If Me.RowID_ <> -1 Then

                            Using FrmNew As New WH_FrmNewInputDocH_Temp

                            With FrmNew
                                .FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit
                                .Return_INFO = Me.WH_InputDocH_INFO_
                                .RowID_ = RowID
                                .ShowDialog()

                                If .IsSelected Then
                                    Me.WH_InputDocH_INFO_ = .Return_INFO
                                    Me.lblWH_InputDocH_SelectionMode.Visible = True
                                    ucfSL_DeliveryPlace.Focus()
                                End If
                            End With
                            End Using

                            Exit Sub

                        Else
                            Exit Sub

                        End If

                    Case ERP_Common.Enums.FrmNewEditModes.Edit

                        Using FrmNew As New WH_FrmNewInputDocH_Temp
                        With FrmNew
                            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit
                            .Return_INFO = Me.WH_InputDocH_INFO_
                            .RowID_ = RowID
                            .ShowDialog()

                            If .IsSelected Then
                                Me.WH_InputDocH_INFO_ = .Return_INFO
                                Me.lblWH_InputDocH_SelectionMode.Visible = True
                                ucfSL_DeliveryPlace.Focus()
                            End If
                        End With
                        End Using

                        Exit Sub

                    ' View mode reads no result back from the dialog, so WH_InputDocH_INFO_ stays
                    ' unchanged.
                    Case ERP_Common.Enums.FrmNewEditModes.View

                        Using FrmNew As New WH_FrmNewInputDocH_Temp
                        With FrmNew
                            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.View
                            .Return_INFO = Me.WH_InputDocH_INFO_
                            .RowID_ = RowID
                            .ShowDialog()
                        End With
                        End Using

                        Exit Sub

                    Case Else
                        Exit Sub

                End Select

            End If

            ' This is reached only when the save button is disabled, meaning the header is not
            ' being entered or edited, so the receipt is only shown.
            Using FrmNew2 As New WH_FrmNewInputDocH_Temp
            With FrmNew2
                .FormMode_ = ERP_Common.Enums.FrmNewEditModes.View
                .Return_INFO = Me.WH_InputDocH_INFO_
                .RowID_ = RowID
                .ShowDialog()
            End With
            End Using


        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Opens the full receipt form with Show rather than ShowDialog, so this form stays usable.
    ''' When Get_RowID_2 gives -1, nothing is opened.
    ''' </summary>
    Private Sub btnViewWH_InputDocH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewWH_InputDocH.Click

        Try

            Dim WH_InputDocH_DB As New ERP_DatabaseLayer.Warehouse.WH_InputDocH

            Dim RowID As Long = WH_InputDocH_DB.Get_RowID_2(ERP_Common.Enums.WH_Fix_InputDocHType.Return_from_sale_Invoice, Me.RowID_)
            If RowID = -1 Then
                Exit Sub
            End If

            Dim FrmNew As New WH_FrmNewInputDocH
            With FrmNew
                .FormMode_ = ERP_Common.Enums.FrmNewEditModes.View
                .RowID_ = RowID
                .Show()
                .Focus()
            End With

        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region " SaveData "

    ''' <summary>
    ''' The permission check applies only to new headers. Validation runs before any database work,
    ''' and the list refresh at the end runs after a successful save.
    ''' </summary>
    Private Sub SaveData()

        If Me.FormMode_ = ERP_Common.Enums.FrmNewEditModes.Insert Then
            If Not ERP_DatabaseLayer.General.Functions.IsAccess(ERP_Common.Enums.SL_Permissions.NewInvoiceReturnH, True) Then Exit Sub
        End If


        If Not Validating_() Then Exit Sub


        Select Case Me.FormMode_

            Case ERP_Common.Enums.FrmNewEditModes.Insert

                ' RowID_ decides between inserting and updating even while in insert mode. A
                ' header that was already stored is updated rather than inserted a second time.
                If Me.RowID_ = -1 Then ' only we come from new state

                    If Not INSERT_() Then
                        Exit Sub
                    End If

                ElseIf Me.RowID_ <> -1 Then ' we come from any state

                    If Not UPDATE_() Then
                        Exit Sub
                    End If

                End If

                ' After a successful save the header controls are locked and the detail panel is
                ' enabled. Detail rows can therefore only be entered once a stored header exists.
                btnSaveHeader.Enabled = False
                btnNewHeader.Enabled = True
                btnEditHeader.Enabled = True
                PanelDetail.Enabled = True
                ' Clearing CancelMode_ and restoring the exit button caption return the form to
                ' its normal, non-editing state.
                CancelMode_ = False
                btnExit.Text = "خروج"
                Me.Set_FormMode_Header(FrmNewEditModes.View)
                If Me.WorkflowMode Then btnNewHeader.Visible = False

            Case ERP_Common.Enums.FrmNewEditModes.Edit

                If Not UPDATE_() Then
                    Exit Sub
                End If

                btnSaveHeader.Enabled = False
                btnEditHeader.Enabled = True
                PanelDetail.Enabled = True
                CancelMode_ = False
                btnExit.Text = "خروج"
                Me.Set_FormMode_Header(FrmNewEditModes.View)

        End Select

        ' The calling selection list is reloaded only if it is still open. In edit mode the grid
        ' is then moved back to the edited row by matching its RowID column.
        If Not IsNothing(Me.CalledForm_) Then
            If TypeOf (Me.CalledForm_) Is SL_FrmSelectInvoiceReturnH Then

                Dim CalledForm As SL_FrmSelectInvoiceReturnH = CType(Me.CalledForm_, SL_FrmSelectInvoiceReturnH)

                If CalledForm.Visible Then

                    CalledForm.Fill_Grid()

                    If Me.FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit Then
                        CalledForm.GridEX1.Find(CalledForm.GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, RowID_, -1, 1)
                    End If

                End If

            End If
        End If


        ' In workflow mode the cartable list is reloaded and positioned on the current process
        ' step, located by its id in the RowID column.
        If Me.WorkflowMode Then
            If WF_FrmCartable.Visible Then
                WF_FrmCartable.Fill_Grid()
                WF_FrmCartable.GridEX1.Find(WF_FrmCartable.GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, Me.WF_WorkParams_.WF_ProcessStep_ID, -1, 1)
            End If
        End If

    End Sub
    ''' <summary>
    ''' First normalises the text fields, then runs the checks in a fixed order. It stops at the
    ''' first failure, shows its message and focuses the control at fault.
    ''' </summary>
    Private Function Validating_() As Boolean

        Dim InvoiceReturnH_DB As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnH
        Dim InvoiceReturnD_DB As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnD


        ' Each field is trimmed, cleared of extra blanks and passed through GetFarsi. The result
        ' is written back to the textbox, so the saved text matches what the user sees.
        txtDocNo.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtDocNo.Text.Trim)
        txtConditions.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtConditions.Text.Trim)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)
        txtDocNo.Text = WelmeviaValidation.Validating.GetFarsi(txtDocNo.Text.Trim)
        txtConditions.Text = WelmeviaValidation.Validating.GetFarsi(txtConditions.Text.Trim)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text.Trim)


        If GN_Person_GN_Fix_PersonType_ID_Customer_ = -1 Then
            Msg.Err("مشتری را انتخاب کنید", "خطا")
            btnSelect_GN_Person_GN_Fix_PersonType_Customer.Focus()
            Return False
        End If

        If ucfSL_AccDocPatternType_InvoiceReturnH.ReturnId = -1 Then
            Msg.Err("نوع فاکتور را انتخاب کنید", "خطا")
            ucfSL_AccDocPatternType_InvoiceReturnH.Focus()
            Return False
        End If

        If txtDocNo.Text.Trim = "" Then
            Msg.Err("شماره برگه را وارد کنید", "خطا")
            txtDocNo.Focus()
            Return False
        End If

        ' The document number must be numeric, greater than zero and free of a decimal point.
        ' These checks let the later CLng calls convert it. For example, "0" fails the <= 0 test,
        ' and "12.5" passes IsNumeric and the positive test but is rejected by the dot test.
        If Not IsNumeric(txtDocNo.Text) Then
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

        ' Test_Date returns an empty string for a valid date. Any other returned text is itself
        ' shown as the error message.
        If FarsiDate.Test_Date(ucFDate.Value) <> "" Then
            Msg.Err(FarsiDate.Test_Date(ucFDate.Value), "خطا")
            ucFDate.Focus()
            Return False
        End If

        If ucfSL_SaleCenter.ReturnId = -1 Then
            Msg.Err("مرکز فروش را انتخاب کنید", "خطا")
            ucfSL_SaleCenter.Focus()
            Return False
        End If

        '---test unique DocNo
        If Not InvoiceReturnH_DB.IsUnique_DocNo(CLng(txtDocNo.Text), RowID_) Then
            ' The uniqueness check receives RowID_ along with the number, which is -1 for a header
            ' not yet stored.
            Msg.Err("شماره برگه تکراری می باشد", "خطا")
            txtDocNo.Focus()
            Return False
        End If

        ' In edit mode the row must also pass the database layer's CanEdit check before saving
        ' goes ahead.
        If FormMode_ = FrmNewEditModes.Edit Then
            If Not InvoiceReturnH_DB.CanEdit(RowID_, True) Then Return False
        End If

        ' Receipt details are demanded only when the receipt button is shown. The label made
        ' visible by the receipt dialog is the evidence that they were entered.
        If btnWH_InputDocH.Visible And lblWH_InputDocH_SelectionMode.Visible = False Then
            Msg.Err("اطلاعات رسید انبار را وارد نمایید", "خطا")
            btnWH_InputDocH.Focus()
            Return False
        End If

        Return True

    End Function
    Private Function INSERT_() As Boolean


        ' AllIsOk becomes True only after the commit. Any Exit Try or exception leaves it False,
        ' and the failure handling below then runs.
        Dim AllIsOk As Boolean = False

        ' Clearing the shared error first ensures that the message shown on failure belongs to
        ' this attempt.
        ERP_Common.PublicVariables.Err_.ClearErr()
        Dim Cn As New SqlConnection(ERP_Common.PublicVariables.CnString)

        Try

            Cn.Open()
            Dim Tx As SqlTransaction = Cn.BeginTransaction
            ' A fresh identifier is stored with the header so the new row can be found again
            ' straight after the insert.
            Dim UniqueIdentifier As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            Dim InvoiceReturnH_DB As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnH(Tx, Cn)

            If Not InvoiceReturnH_DB.Insert_(ucfSL_AccDocPatternType_InvoiceReturnH.ReturnId, _
                                        GN_Person_GN_Fix_PersonType_ID_Customer_, _
                                        GN_Person_GN_Fix_PersonType_ID_Marketer_, _
                                        ucfSL_SaleCenter.ReturnId, _
                                        ucfSL_DeliveryPlace.ReturnId, _
                                        CLng(txtDocNo.Text), _
                                        ucFDate.Value, _
                                        txtConditions.Text, _
                                        txtRowDesc.Text, _
                                        UniqueIdentifier) Then Exit Try

            ' Reads back the new header's row id by looking up the identifier just inserted.
            Dim RowID As Long = ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("SL_InvoiceReturnH", UniqueIdentifier)

            ' RowID_ is set before the later steps because the receipt, the workflow step and the
            ' accounting document all refer to the new header through it.
            RowID_ = RowID

            '-------Create WH_InputDocH

            Dim GN_AppSetting_DB As New ERP_DatabaseLayer.General.GN_AppSetting
            ' The warehouse receipt is created in the same transaction only when the application
            ' setting enables it. It uses the details picked in the receipt dialog and is tied to
            ' the return through RowID_.
            Dim IsWH_AutoDocWith_SL_InvoiceReturnH As Boolean = GN_AppSetting_DB.Get_IsWH_AutoDocWith_SL_InvoiceReturnH

            If IsWH_AutoDocWith_SL_InvoiceReturnH Then

                Dim WH_InputDocH_UniqueIdentifier As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString

                Dim WH_InputDocH_DB As New ERP_DatabaseLayer.Warehouse.WH_InputDocH(Tx, Cn)

                If WH_InputDocH_DB.Insert_(ERP_Common.Enums.WH_Fix_InputDocHType.Return_from_sale_Invoice, _
                                                WH_InputDocH_INFO_.WH_Fix_InputDocHType_2_ID, _
                                                WH_InputDocH_INFO_.WH_Warehouse_ID, _
                                                -1, _
                                                WH_InputDocH_INFO_.WH_StockClerk_ID, _
                                                WH_InputDocH_INFO_.GN_Person_ID, _
                                                True, _
                                                RowID_, _
                                                WH_InputDocH_INFO_.DocNo, _
                                                WH_InputDocH_INFO_.FDate, _
                                                WH_InputDocH_INFO_.RowDesc, _
                                                WH_InputDocH_UniqueIdentifier) = False Then Exit Try

            End If



            ' A workflow step whose RecordRowID is already set, meaning not -1, has been done
            ' before, so the insert is refused. Otherwise the step records the new row id and is
            ' marked as approved.
            If Me.WorkflowMode Then

                Dim WF_ProcessStep As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(Tx, Cn)
                Dim dtWF_ProcessStep As DataTable = WF_ProcessStep.Select_By_RowID(Me.WF_WorkParams_.WF_ProcessStep_ID)
                If dtWF_ProcessStep.Rows.Count > 0 Then
                    ' GetNumericValue is given -1 as its fallback value. With that fallback, a
                    ' missing RecordRowID reads the same as an unset one.
                    Dim RecordRowID As Long = WelmeviaValidation.Validating.GetNumericValue(dtWF_ProcessStep.Rows(0).Item("RecordRowID"), -1)
                    If RecordRowID <> -1 Then
                        ERP_Common.PublicVariables.Err_.ErrDesc = "این کار قبلآ انجام شده است" & vbCrLf & "در صورت نیاز از طریق کارتابل کار مورد نظر را ویرایش کنید"
                        Exit Try
                    End If
                End If

                If WF_ProcessStep.Update_RecordRowID(Me.WF_WorkParams_.WF_ProcessStep_ID, RowID) = False Then  '---Update RecordRowID 
                    Exit Try
                End If

                If WF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(Me.WF_WorkParams_.WF_ProcessStep_ID, ERP_Common.Enums.WF_Fix_ProcessStepResult.Approve) = False Then  '---Update ProcessStepResult
                    Exit Try
                End If

            End If


            ' When the setting is on, the accounting document for a sale invoice return is created
            ' inside the same transaction. If its creation fails, the whole insert is abandoned.
            Dim IsAC_AutoDoc_SL As Boolean = GN_AppSetting_DB.Get_IsAC_AutoDoc_SL()
            If IsAC_AutoDoc_SL Then
                Dim AC_AutoDoc_DB As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(Tx, Cn)
                If AC_AutoDoc_DB.Create_AutoDoc(Me.RowID_, ucFDate.Value, ERP_Common.Enums.AC_Fix_AutoDoc.Sale_Invoice_Return, ERP_Common.Enums.GN_Fix_Systems.Sale) = False Then Exit Try
            End If

            ' Every earlier failure exits before this line, so the transaction is never committed.
            ' Closing the connection with a pending SqlTransaction rolls its work back.
            Tx.Commit()
            AllIsOk = True

        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try

        If Cn.State = ConnectionState.Open Then Cn.Close()
        ' On failure RowID_ goes back to -1, so the next save attempt inserts again instead of
        ' updating a row that was never committed. MsgErr then shows the collected error text.
        If Not AllIsOk Then
            Me.RowID_ = -1
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If
        Return AllIsOk


    End Function
    ''' <summary>
    ''' Mirrors INSERT_ on a single transaction, but updates an existing header identified by RowID_
    ''' instead of creating one.
    ''' </summary>
    Private Function UPDATE_() As Boolean

        Dim AllIsOk As Boolean = False

        ERP_Common.PublicVariables.Err_.ClearErr()
        Dim Cn As New SqlConnection(ERP_Common.PublicVariables.CnString)

        Try

            Cn.Open()
            Dim Tx As SqlTransaction = Cn.BeginTransaction
            Dim InvoiceReturnH_DB As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnH(Tx, Cn)

            If Not InvoiceReturnH_DB.Update_(RowID_, ucfSL_AccDocPatternType_InvoiceReturnH.ReturnId, _
                                        GN_Person_GN_Fix_PersonType_ID_Customer_, _
                                        GN_Person_GN_Fix_PersonType_ID_Marketer_, _
                                        ucfSL_SaleCenter.ReturnId, _
                                        ucfSL_DeliveryPlace.ReturnId, _
                                        CLng(txtDocNo.Text), _
                                        ucFDate.Value, _
                                        txtConditions.Text, _
                                        txtRowDesc.Text) Then Exit Try


            '-------EditInputTypeDocH

            Dim WH_InputDocH_DB As New ERP_DatabaseLayer.Warehouse.WH_InputDocH(Tx, Cn)

            ' The linked receipt is updated only if one exists. If none is found, no receipt is
            ' created here.
            Dim RowID As Long = WH_InputDocH_DB.Get_RowID(ERP_Common.Enums.WH_Fix_InputDocHType.Return_from_sale_Invoice, Me.RowID_, True)
            If RowID <> -1 Then

                If WH_InputDocH_DB.Update_(RowID, ERP_Common.Enums.WH_Fix_InputDocHType.Return_from_sale_Invoice, _
                                                WH_InputDocH_INFO_.WH_Fix_InputDocHType_2_ID, _
                                                WH_InputDocH_INFO_.WH_Warehouse_ID, _
                                                -1, _
                                                WH_InputDocH_INFO_.WH_StockClerk_ID, _
                                                WH_InputDocH_INFO_.GN_Person_ID, _
                                                WH_InputDocH_INFO_.DocNo, _
                                                WH_InputDocH_INFO_.FDate, _
                                                WH_InputDocH_INFO_.RowDesc) = False Then Exit Try


            End If




            If Me.WorkflowMode Then
                Dim WF_ProcessStep As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(Tx, Cn)
                ' The step result defaults to DisApprove and becomes Approve only when the
                ' workflow function type is Approve. Any other function type is recorded as
                ' DisApprove.
                Dim Result_ As ERP_Common.Enums.WF_Fix_ProcessStepResult = ERP_Common.Enums.WF_Fix_ProcessStepResult.DisApprove
                Select Case WF_WorkParams_.WF_Fix_FunctionType_ID
                    Case ERP_Common.Enums.WF_Fix_FunctionType.Approve : Result_ = ERP_Common.Enums.WF_Fix_ProcessStepResult.Approve
                    Case ERP_Common.Enums.WF_Fix_FunctionType.DisApprove : Result_ = ERP_Common.Enums.WF_Fix_ProcessStepResult.DisApprove
                End Select
                If WF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(Me.WF_WorkParams_.WF_ProcessStep_ID, Result_) = False Then  '---Update ProcessStepResult
                    Exit Try
                End If
            End If

            Dim GN_AppSetting_DB As New ERP_DatabaseLayer.General.GN_AppSetting
            Dim IsAC_AutoDoc_SL As Boolean = GN_AppSetting_DB.Get_IsAC_AutoDoc_SL
            ' When the setting is on, Create_AutoDoc is called again on every update, using the
            ' current date field.
            If IsAC_AutoDoc_SL Then
                Dim AC_AutoDoc_DB As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(Tx, Cn)
                If AC_AutoDoc_DB.Create_AutoDoc(Me.RowID_, ucFDate.Value, ERP_Common.Enums.AC_Fix_AutoDoc.Sale_Invoice_Return, ERP_Common.Enums.GN_Fix_Systems.Sale) = False Then Exit Try
            End If

            Tx.Commit()
            AllIsOk = True

        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try

        ' Unlike INSERT_, RowID_ is kept on failure because the header row already existed before
        ' this update.
        If Cn.State = ConnectionState.Open Then Cn.Close()
        If Not AllIsOk Then
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If
        Return AllIsOk


    End Function

#End Region


End Class
