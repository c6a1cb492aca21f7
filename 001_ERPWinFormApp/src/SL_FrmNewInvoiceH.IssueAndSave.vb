' Runs the save path of the invoice header form. SaveData checks insert permission, runs
' Validating_, then calls INSERT_ or UPDATE_ depending on FormMode_ and on whether RowID_ already
' holds a saved row. After a save it locks the header, enables the detail panel and refreshes the
' calling list or workflow cartable. INSERT_ and UPDATE_ each open their own SqlConnection and
' transaction and hand both to every data-layer object, so the invoice header, the optional
' warehouse output document, the workflow step and the optional accounting document commit
' together. The warehouse document values are gathered earlier through the button handlers into
' WH_OutputDocH_INFO_, and errors are reported through the shared ERP_Common.PublicVariables.Err_
' object.
Imports System.Data.SqlClient
Imports ERP_DatabaseLayer.Sale

Partial Public Class SL_FrmNewInvoiceH
    Inherits System.Windows.Forms.Form

#Region "WH_OutputDocH"
    ''' <summary>
    ''' Handles btnWH_OutputDocH.Click despite its name. It opens the warehouse output document
    ''' dialog in a mode matched to the header state: while the save button is enabled the dialog
    ''' may change WH_OutputDocH_INFO_, and otherwise it only shows the data. Nothing is written to
    ''' the database here; accepted values are kept in WH_OutputDocH_INFO_ for INSERT_ or UPDATE_.
    ''' </summary>
    Private Sub btnWH_InputDocH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWH_OutputDocH.Click
        Try
            Dim WH_OutputDocH_ As New ERP_DatabaseLayer.Warehouse.WH_OutputDocH
            ' Looked up before the mode checks so every branch that opens an existing document can
            ' pass it as RowID_; the unsaved-header branch does not use it.
            Dim RowID_WH_OutputDocH_ As Int64 = WH_OutputDocH_.Get_RowID(ERP_Common.Enums.WH_Fix_DocumentsType.OutputDocH, RowID_, True)
            If CType(Me.btnSaveHeader.Enabled, Boolean) = True Then
                Select Case FormMode_
                    Case ERP_Common.Enums.FrmNewEditModes.Insert
                        ' A RowID_ of -1 means the header has not been saved yet, so the dialog
                        ' opens in Insert mode seeded only with the currently held
                        ' WH_OutputDocH_INFO_.
                        If RowID_ = -1 Then
                            Using CFORM As New WH_FrmNewOutputDocH_Temp With {.FormMode_ = ERP_Common.Enums.FrmNewEditModes.Insert, .Return_INFO = WH_OutputDocH_INFO_}
                            CFORM.ShowDialog()
                            ' Only an accepted dialog replaces the held info, and the label made
                            ' visible records that the data was supplied, which Validating_
                            ' requires before any save.
                            If CFORM.IsSelected = True Then
                                WH_OutputDocH_INFO_ = CFORM.Return_INFO
                                Me.lblWH_OutputDocH_SelectionMode.Visible = True
                                Me.ucfSL_DeliveryPlace.Focus()
                            End If
                            End Using
                        ElseIf RowID_ <> -1 Then
                            ' A header already saved earlier in this Insert session is treated
                            ' like Edit, so the dialog is given the linked document's row id.
                            Using CFORM As New WH_FrmNewOutputDocH_Temp With {.FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit, .Return_INFO = WH_OutputDocH_INFO_, .RowID_ = RowID_WH_OutputDocH_}
                            CFORM.ShowDialog()
                            If CFORM.IsSelected = True Then
                                WH_OutputDocH_INFO_ = CFORM.Return_INFO
                                Me.lblWH_OutputDocH_SelectionMode.Visible = True
                                Me.ucfSL_DeliveryPlace.Focus()
                            End If
                            End Using
                        End If
                    Case ERP_Common.Enums.FrmNewEditModes.Edit
                        Using CFORM As New WH_FrmNewOutputDocH_Temp With {.FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit, .Return_INFO = WH_OutputDocH_INFO_, .RowID_ = RowID_WH_OutputDocH_}
                        CFORM.ShowDialog()
                        If CFORM.IsSelected = True Then
                            WH_OutputDocH_INFO_ = CFORM.Return_INFO
                            Me.lblWH_OutputDocH_SelectionMode.Visible = True
                            Me.ucfSL_DeliveryPlace.Focus()
                        End If
                        End Using
                    ' In read-only mode the dialog's result is ignored and WH_OutputDocH_INFO_
                    ' stays as it was.
                    Case ERP_Common.Enums.FrmNewEditModes.ReadOnlyMode
                        Using CFORM As New WH_FrmNewOutputDocH_Temp With {.FormMode_ = ERP_Common.Enums.FrmNewEditModes.ReadOnlyMode, .Return_INFO = WH_OutputDocH_INFO_, .RowID_ = RowID_WH_OutputDocH_}
                        CFORM.ShowDialog()
                        End Using
                End Select
            Else
                ' A disabled save button means the header is locked, so the dialog can only show
                ' the document.
                Using CFORM As New WH_FrmNewOutputDocH_Temp With {.FormMode_ = ERP_Common.Enums.FrmNewEditModes.ReadOnlyMode, .Return_INFO = WH_OutputDocH_INFO_, .RowID_ = RowID_WH_OutputDocH_}
                CFORM.ShowDialog()
                End Using
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Opens the full output document form rather than the temporary dialog, read-only and
    ''' modeless. It looks the document up with Get_RowID_2 instead of Get_RowID.
    ''' </summary>
    Private Sub btnViewWH_InputDocH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewWH_OutputDocH.Click
        Try
            Dim WH_OutputDocH_ As New ERP_DatabaseLayer.Warehouse.WH_OutputDocH
            Dim RowID_WH_OutputDocH_ As Int64 = WH_OutputDocH_.Get_RowID_2(ERP_Common.Enums.WH_Fix_DocumentsType.OutputDocH, RowID_)
            ' With no linked document found the click does nothing.
            If RowID_WH_OutputDocH_ = -1 Then Exit Sub
            ' Show instead of ShowDialog lets the user keep working on the invoice while the
            ' document stays open.
            Dim CFORM As New WH_FrmNewOutputDocH With {.FormMode_ = ERP_Common.Enums.FrmNewEditModes.ReadOnlyMode, .RowID_ = RowID_WH_OutputDocH_}
            CFORM.Show()
            CFORM.Focus()
        Catch ex As Exception
        End Try
    End Sub
#End Region

    Private Sub SaveData()

        If FormMode_ = ERP_Common.Enums.FrmNewEditModes.Insert Then
            ' Only inserts are gated by this access check; edits are checked later through CanEdit
            ' inside Validating_.
            If ERP_DatabaseLayer.General.Functions.IsAccess(ERP_Common.Enums.GN_Access.SL_FrmNewInvoiceH_Insert, True) = False Then
                Exit Sub
            End If
        End If

        ' Validating_ has already shown its own message and focused the control when it returns
        ' False.
        If Validating_() = False Then
            Exit Sub
        End If

        Select Case FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.Insert

                ' In Insert mode a RowID_ other than -1 means INSERT_ already succeeded in this
                ' session, because INSERT_ stores the new row id in RowID_. Saving again therefore
                ' updates that row instead of inserting a duplicate.
                If RowID_ = -1 Then
                    If INSERT_() = False Then
                        Exit Sub
                    End If
                ElseIf RowID_ <> -1 Then
                    If UPDATE_() = False Then
                        Exit Sub
                    End If
                End If

                ' After a successful save the header is locked and the detail panel enabled, so
                ' detail rows can only be entered once the header row exists; CancelMode_ is
                ' cleared and the exit button relabelled.
                Me.btnSaveHeader.Enabled = False
                Me.btnNewHeader.Enabled = True
                Me.btnEditHeader.Enabled = True
                Me.PanelDetail.Enabled = True
                CancelMode_ = False
                Me.btnExit.Text = "خروج"

                Set_FormMode_Header(ERP_Common.Enums.FrmNewEditModes.ReadOnlyMode)

                If WorkflowMode = True Then
                    Me.btnNewHeader.Visible = False
                End If
            ' Edit mode never inserts, and the new-header button keeps its current state.
            Case ERP_Common.Enums.FrmNewEditModes.Edit
                If UPDATE_() = False Then
                    Exit Sub
                End If

                Me.btnSaveHeader.Enabled = False
                Me.btnEditHeader.Enabled = True
                Me.PanelDetail.Enabled = True
                CancelMode_ = False
                Me.btnExit.Text = "خروج"

                Set_FormMode_Header(ERP_Common.Enums.FrmNewEditModes.ReadOnlyMode)
        End Select


        ' Refreshes the invoice list that opened this form, but only while it is still shown.
        ' After an edit the saved row is reselected by matching the grid's RowID column to RowID_;
        ' after an insert the list is only refilled.
        If IsNothing(CalledForm_) = False Then
            If TypeOf (CalledForm_) Is SL_FrmSelectInvoiceH Then
                Dim CForm As SL_FrmSelectInvoiceH = CType(CalledForm_, SL_FrmSelectInvoiceH)
                If CForm.Visible = True Then
                    CForm.Fill_Grid()
                    If FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit Then
                        Dim col As Janus.Windows.GridEX.GridEXColumn
                        col = CForm.GridEX1.CurrentTable.Columns("RowID")
                        CForm.GridEX1.Find(col, Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
            End If
        End If

        ' In workflow mode the cartable grid is refilled and the row of the current process step
        ' is reselected by WF_ProcessStep_ID.
        If WorkflowMode = True Then
            If WF_FrmCartable.Visible = True Then
                WF_FrmCartable.Fill_Grid()
                Dim col As Janus.Windows.GridEX.GridEXColumn
                col = WF_FrmCartable.GridEX1.CurrentTable.Columns("RowID")
                WF_FrmCartable.GridEX1.Find(col, Janus.Windows.GridEX.ConditionOperator.Equal, WF_WorkParams_.WF_ProcessStep_ID, -1, 1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Cleans the three text boxes in place, then checks fields in a fixed order and stops at the
    ''' first failure, showing an error and focusing the offending control. It returns True only
    ''' when every check passes; the cleaned text stays in the controls even when a check fails.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim SL_InvoiceH_ As New SL_InvoiceH
        Dim SL_InvoiceD_ As New SL_InvoiceD

        ' Extra blanks are removed before GetFarsi runs, and both results are written back to the
        ' controls, so INSERT_ and UPDATE_ save the cleaned text.
        Me.txtDocNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtDocNo.Text.Trim)
        Me.txtConditions.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtConditions.Text.Trim)
        Me.txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtRowDesc.Text.Trim)

        Me.txtDocNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(Me.txtDocNo.Text.Trim)
        Me.txtConditions.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(Me.txtConditions.Text.Trim)
        Me.txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(Me.txtRowDesc.Text.Trim)

        ' -1 is the unselected value both for the customer id field and for each lookup control's
        ' ReturnId.
        If GN_Person_GN_Fix_PersonType_ID_Customer_ = -1 Then
            Global.WelmeviaLibrary.Msg.Err("مشتری را انتخاب کنید", "خطا")
            Me.btnSelect_GN_Person_GN_Fix_PersonType_Customer.Focus()
            Return False
        End If

        If ucfSL_AccDocPatternType_InvoiceH.ReturnId = -1 Then
            Global.WelmeviaLibrary.Msg.Err("نوع فاکتور را انتخاب کنید", "خطا")
            Me.ucfSL_AccDocPatternType_InvoiceH.Focus()
            Return False
        End If

        If Me.txtDocNo.Text.Trim = "" Then
            Global.WelmeviaLibrary.Msg.Err("شماره برگه را وارد کنید", "خطا")
            Me.txtDocNo.Focus()
            Return False
        End If

        ' The document number checks run from weakest to strictest: not empty, numeric, greater
        ' than zero, then no decimal point. For example, "-3" fails the third check, and a value
        ' such as 12.5 is rejected before CLng below could round it.
        If IsNumeric(Me.txtDocNo.Text) = False Then
            Global.WelmeviaLibrary.Msg.Err("شماره برگه صحیح نمی باشد", "خطا")
            Me.txtDocNo.Focus()
            Return False
        End If

        If CDec(Me.txtDocNo.Text) <= 0 Then
            Global.WelmeviaLibrary.Msg.Err("شماره برگه صحیح نمی باشد", "خطا")
            Me.txtDocNo.Focus()
            Return False
        End If

        If Me.txtDocNo.Text.Contains(".") = True Then
            Global.WelmeviaLibrary.Msg.Err("شماره برگه صحیح نمی باشد", "خطا")
            Me.txtDocNo.Focus()
            Return False
        End If

        ' A non-empty result from Test_Date counts as an error, and the same text is shown as the
        ' message, so it is called a second time to fetch it.
        If Global.WelmeviaLibrary.FarsiDate.Test_Date(ucFDate.Value) <> "" Then
            Global.WelmeviaLibrary.Msg.Err(Global.WelmeviaLibrary.FarsiDate.Test_Date(ucFDate.Value), "خطا")
            Me.ucFDate.Focus()
            Return False
        End If


        If ucfSL_SaleCenter.ReturnId = -1 Then
            Global.WelmeviaLibrary.Msg.Err("مرکز فروش را انتخاب کنید", "خطا")
            Me.ucfSL_SaleCenter.Focus()
            Return False
        End If

        ' RowID_ is passed with the number; it is -1 before the first insert and the saved row id
        ' afterwards.
        If SL_InvoiceH_.IsUnique_DocNo(CLng(Me.txtDocNo.Text), RowID_) = False Then
            Global.WelmeviaLibrary.Msg.Err("شماره برگه تکراری می باشد", "خطا")
            Me.txtDocNo.Focus()
            Return False
        End If

        ' Only Edit mode asks CanEdit, and a False result returns without a message from this
        ' method.
        If FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit Then
            If SL_InvoiceH_.CanEdit(RowID_, True) = False Then
                Return False
            End If
        End If

        ' When the warehouse button is visible, the output document dialog must have been accepted
        ' first, which the label's visibility records.
        If Me.btnWH_OutputDocH.Visible = True And Me.lblWH_OutputDocH_SelectionMode.Visible = False Then
            Global.WelmeviaLibrary.Msg.Err("اطلاعات حواله انبار را وارد نمایید", "خطا")
            Me.btnWH_OutputDocH.Focus()
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Inserts the header and then, depending on app settings and workflow mode, the warehouse
    ''' output document, the workflow step updates and the accounting document, all in one
    ''' transaction committed only at the end. Any False from a data-layer call leaves through Exit
    ''' Try before Commit, so the function result stays False, RowID_ goes back to -1 and the shared
    ''' error is shown.
    ''' </summary>
    Private Function INSERT_() As Boolean
        INSERT_ = False
        ' Clearing the shared error first ties any message shown at the end to this attempt.
        ERP_Common.PublicVariables.Err_.ClearErr()

        Dim Cn As New SqlConnection(ERP_Common.PublicVariables.CnString)
        Try
            Cn.Open()

            Dim Tran As SqlTransaction
            Tran = Cn.BeginTransaction

            ' A fresh identifier is saved with the header so the new row can be found again right
            ' after the insert by Get_RowID_By_UniqueIdentifier.
            Dim TmpUniqueIdentifier As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString

            '╔═══════════════════════════════════════════════════════════════╗
            '║ SL_InvoiceH                                                   ║
            '╚═══════════════════════════════════════════════════════════════╝
            Dim SL_InvoiceH_ As New SL_InvoiceH(Tran, Cn)
            If SL_InvoiceH_.Insert_( _
                                        ucfSL_AccDocPatternType_InvoiceH.ReturnId, _
                                        GN_Person_GN_Fix_PersonType_ID_Customer_, _
                                        GN_Person_GN_Fix_PersonType_ID_Marketer_, _
                                        ucfSL_SaleCenter.ReturnId, _
                                        ucfSL_DeliveryPlace.ReturnId, _
                                        Me.txtDocNo.Text, _
                                        Me.ucFDate.Value, _
                                        Me.txtConditions.Text, _
                                        Me.txtRowDesc.Text, _
                                        TmpUniqueIdentifier) = False Then Exit Try

            Dim RowID_SL_InvoiceH As Int64 = ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("SL_InvoiceH", TmpUniqueIdentifier)
            ' RowID_ is set before the commit because the output document and the accounting
            ' document below need the invoice id. The end of the method resets it to -1 if the
            ' transaction is not committed.
            RowID_ = RowID_SL_InvoiceH

            Dim GN_AppSetting_ As New ERP_DatabaseLayer.General.GN_AppSetting
            Dim IsWH_AutoDocWith_SL_InvoiceH As Boolean = GN_AppSetting_.Get_IsWH_AutoDocWith_SL_InvoiceH
            ' With this setting on, the output document is created from WH_OutputDocH_INFO_
            ' gathered by the warehouse dialog and tied to the invoice through RowID_.
            If IsWH_AutoDocWith_SL_InvoiceH = True Then
                '╔═══════════════════════════════════════════════════════════════╗
                '║ WH_OutputDocH                                                 ║
                '╚═══════════════════════════════════════════════════════════════╝
                Dim TmpUniqueIdentifier_WH_OutputDocH As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                Dim WH_OutputDocH_ As New ERP_DatabaseLayer.Warehouse.WH_OutputDocH(Tran, Cn)
                If WH_OutputDocH_.Insert_( _
                                            ERP_Common.Enums.WH_Fix_DocumentsType.OutputDocH, _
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
                                            TmpUniqueIdentifier_WH_OutputDocH) = False Then Exit Try
            End If

            '╔═══════════════════════════════════════════════════════════════╗
            '║  خواندن مرحله جاری از تابلوی کار                                ║
            '╚═══════════════════════════════════════════════════════════════╝
            If WorkflowMode = True Then
                ' The current cartable step is read first. If its RecordRowID is already set, an
                ' earlier save completed the step, so the insert is abandoned with a message
                ' pointing the user to the cartable. A missing value falls back to -1 through
                ' GetNumericValue.
                Dim WF_ProcessStep_ As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(Tran, Cn)
                Dim dt As DataTable = WF_ProcessStep_.Select_By_RowID(WF_WorkParams_.WF_ProcessStep_ID)
                If dt.Rows.Count > 0 Then
                    Dim RecordRowID = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("RecordRowID"), -1))
                    If RecordRowID <> -1 Then
                        ERP_Common.PublicVariables.Err_.ErrDesc = "این کار قبلآ انجام شده است" & vbCrLf & "در صورت نیاز از طریق کارتابل کار مورد نظر را ویرایش کنید"
                        Exit Try
                    End If
                End If
                ' The step is then pointed at the new invoice and marked Complete in the same
                ' transaction as the invoice itself.
                If WF_ProcessStep_.Update_RecordRowID(
                                                        WF_WorkParams_.WF_ProcessStep_ID,
                                                        RowID_SL_InvoiceH
                                                        ) = False Then Exit Try
                If WF_ProcessStep_.Update_WF_Fix_ProcessStepResult_ID(WF_WorkParams_.WF_ProcessStep_ID,
                                                                        ERP_Common.Enums.WF_Fix_ProcessStepResult.Complete) = False Then Exit Try
            End If

            '╔═══════════════════════════════════════════════════════════════╗
            '║ AC_AutoDoc                                                    ║
            '╚═══════════════════════════════════════════════════════════════╝
            Dim IsAC_AutoDoc_SL As Boolean = GN_AppSetting_.Get_IsAC_AutoDoc_SL
            ' The accounting document is built last, from the invoice id and date, inside the same
            ' transaction.
            If IsAC_AutoDoc_SL = True Then
                Dim AC_AutoDoc_ As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(Tran, Cn)
                If AC_AutoDoc_.Create_AutoDoc( _
                                                RowID_, _
                                                Me.ucFDate.Value, _
                                                ERP_Common.Enums.AC_Fix_AutoDoc.SL_InvoiceH, _
                                                ERP_Common.Enums.GN_Fix_Systems.Sale) = False Then Exit Try
            End If

            ' Commit is the only place where INSERT_ becomes True.
            Tran.Commit()
            INSERT_ = True

        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message

        End Try
        ' The connection is closed on every path, and a transaction that was never committed is
        ' discarded when its connection closes.
        If Cn.State = ConnectionState.Open Then
            Cn.Close()
        End If
        ' Resetting RowID_ keeps SaveData from treating a failed insert as a saved header, so the
        ' next save tries an insert again.
        If INSERT_ = False Then
            RowID_ = -1
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If
    End Function
    ''' <summary>
    ''' Updates an existing header in the same way INSERT_ builds one: the invoice row, the linked
    ''' output document if there is one, the workflow step result and the accounting document, all
    ''' in one transaction. Unlike INSERT_, a failure leaves RowID_ unchanged, because the row
    ''' already exists.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        UPDATE_ = False
        ERP_Common.PublicVariables.Err_.ClearErr()

        Dim Cn As New SqlConnection(ERP_Common.PublicVariables.CnString)
        Try
            Cn.Open()

            Dim Tran As SqlTransaction
            Tran = Cn.BeginTransaction

            '╔═══════════════════════════════════════════════════════════════╗
            '║ SL_InvoiceH                                                   ║
            '╚═══════════════════════════════════════════════════════════════╝
            Dim SL_InvoiceH_ As New SL_InvoiceH(Tran, Cn)
            If SL_InvoiceH_.Update_(RowID_, _
                                    ucfSL_AccDocPatternType_InvoiceH.ReturnId, _
                                    GN_Person_GN_Fix_PersonType_ID_Customer_, _
                                    GN_Person_GN_Fix_PersonType_ID_Marketer_, _
                                    ucfSL_SaleCenter.ReturnId, _
                                    ucfSL_DeliveryPlace.ReturnId, _
                                    Me.txtDocNo.Text, _
                                    Me.ucFDate.Value, _
                                    Me.txtConditions.Text, _
                                    Me.txtRowDesc.Text) = False Then Exit Try

            '╔═══════════════════════════════════════════════════════════════╗
            '║ WH_OutputDocH                                                 ║
            '╚═══════════════════════════════════════════════════════════════╝
            Dim WH_OutputDocH_ As New ERP_DatabaseLayer.Warehouse.WH_OutputDocH(Tran, Cn)
            Dim RowID_WH_OutputDocH_ As Int64 = WH_OutputDocH_.Get_RowID(ERP_Common.Enums.WH_Fix_DocumentsType.OutputDocH, RowID_, True)
            'اگر ردیفی یافت نشده است نباید سپری شود
            If RowID_WH_OutputDocH_ <> -1 Then
                ' The output document is rewritten from whatever WH_OutputDocH_INFO_ currently
                ' holds; no output document is created here when none is linked.
                If WH_OutputDocH_.Update_(RowID_WH_OutputDocH_, _
                                        ERP_Common.Enums.WH_Fix_DocumentsType.OutputDocH, _
                                        WH_OutputDocH_INFO_.WH_Warehouse_ID, _
                                        -1, _
                                        WH_OutputDocH_INFO_.WH_StockClerk_ID, _
                                        WH_OutputDocH_INFO_.GN_Person_ID, _
                                        WH_OutputDocH_INFO_.WH_Fix_OutputDocHDestination_ID, _
                                        WH_OutputDocH_INFO_.HO_OrganizationChart_ID, _
                                        WH_OutputDocH_INFO_.GN_Person_GN_Fix_PersonType_ID, _
                                        WH_OutputDocH_INFO_.DocNo, _
                                        WH_OutputDocH_INFO_.FDate, _
                                        WH_OutputDocH_INFO_.RowDesc) = False Then Exit Try
            End If

            If WorkflowMode = True Then
                Dim WF_ProcessStep_ As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(Tran, Cn)
                ' The step result depends on the step's function type. An Insert step is marked
                ' Complete by any successful update, an Edit step is set Incomplete, and other
                ' types keep the Incomplete default. RecordRowID is not touched here.
                Dim ProcessStepResult As ERP_Common.Enums.WF_Fix_ProcessStepResult = ERP_Common.Enums.WF_Fix_ProcessStepResult.Incomplete
                Select Case WF_WorkParams_.WF_Fix_FunctionType_ID
                    Case ERP_Common.Enums.WF_Fix_FunctionType.Insert
                        ProcessStepResult = ERP_Common.Enums.WF_Fix_ProcessStepResult.Complete
                    Case ERP_Common.Enums.WF_Fix_FunctionType.Edit
                        ProcessStepResult = ERP_Common.Enums.WF_Fix_ProcessStepResult.Incomplete
                End Select
                If WF_ProcessStep_.Update_WF_Fix_ProcessStepResult_ID(WF_WorkParams_.WF_ProcessStep_ID,
                                                                        ProcessStepResult) = False Then Exit Try
            End If

            '╔═══════════════════════════════════════════════════════════════╗
            '║ AC_AutoDoc                                                    ║
            '╚═══════════════════════════════════════════════════════════════╝
            Dim GN_AppSetting_ As New ERP_DatabaseLayer.General.GN_AppSetting
            ' When the setting is on, the accounting document is created again on every update,
            ' with the same arguments as in INSERT_.
            Dim IsAC_AutoDoc_SL As Boolean = GN_AppSetting_.Get_IsAC_AutoDoc_SL
            If IsAC_AutoDoc_SL = True Then
                Dim AC_AutoDoc_ As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(Tran, Cn)
                If AC_AutoDoc_.Create_AutoDoc( _
                                                RowID_, _
                                                Me.ucFDate.Value, _
                                                ERP_Common.Enums.AC_Fix_AutoDoc.SL_InvoiceH, _
                                                ERP_Common.Enums.GN_Fix_Systems.Sale) = False Then Exit Try
            End If
            ' As in INSERT_, Commit is the only place where the result becomes True.
            Tran.Commit()
            UPDATE_ = True

        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message

        End Try
        If Cn.State = ConnectionState.Open Then
            Cn.Close()
        End If
        ' On failure only the shared error is shown; RowID_ keeps the existing row id.
        If UPDATE_ = False Then
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If
    End Function

End Class
