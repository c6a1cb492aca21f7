' Shows one line of a purchase request, with its good, units, request header, department,
' warehouse and stock clerk, and lets the user set the accepted quantity, accept the full
' requested quantity or reject the line. The caller sets the public fields before the form loads.
' The load step reads the line by RowID_ through a chain of lookups, and the three save paths each
' write in one SQL transaction. In workflow mode, each save path also records a result on the
' workflow process step inside that same transaction. After a successful write, the calling accept
' form and the workflow cartable are refreshed if they are visible.
Imports WelmeviaLibrary
Imports ERP_Common
Imports ERP_DatabaseLayer.General
Imports ERP_WinFormApp.General
Imports System.Data.SqlClient

Public Class PR_FrmEditRequestForPurchaseD

#Region "Variable"
    ''' <summary>
    ''' When set to Show, FormLoadEvents makes the form read-only and disables all three save
    ''' buttons. Any other value leaves editing enabled.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = 0
    ''' <summary>
    ''' The key of the detail row that is loaded and updated. The caller must set it before the form
    ''' loads, because SHOW_INFO_ reads it during Load.
    ''' </summary>
    Public RowID_ As Long = -1
    ''' <summary>
    ''' Only a PR_FrmNewRequestForPurchaseD_Accept caller is refreshed after a save. Other form
    ''' types are accepted but ignored.
    ''' </summary>
    Public CalledForm_ As Form = Nothing
    ''' <summary>
    ''' When True, every save path also writes a workflow step result and refreshes the cartable,
    ''' and each of those steps reads WF_WorkParams_.
    ''' </summary>
    Public WorkflowMode As Boolean = False
    ''' <summary>
    ''' Must be set whenever WorkflowMode is True. Its step ID selects the process step to update
    ''' and the cartable row to find again after the refresh.
    ''' </summary>
    Public WF_WorkParams_ As Workflow.WF_WorkParams = Nothing
#End Region

#Region "ControlBox Events"
    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndClose_Click(sender As Object, e As EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' Escape closes the form and F3 saves and closes, both by clicking the matching button so the
    ''' same handler runs. The form sees these keys while a child control has focus only when
    ''' KeyPreview is on.
    ''' </summary>
    Private Sub ThisForm_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()
            Case Keys.F2
            Case Keys.F3
                btnSaveAndClose.PerformClick()
        End Select
    End Sub

    Private Sub ThisForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Enter is swallowed, so it does not reach the text box, and is replaced by a Tab keystroke,
    ''' which moves focus to the next control in tab order.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(sender As Object, e As KeyEventArgs) Handles txtQuantityAccepted.KeyDown, txtRowDesc.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

#End Region

#Region "Methods"
    Private Sub btnUpdate_NotAccepted_Click(sender As Object, e As EventArgs) Handles btnUpdate_NotAccepted.Click
        Update_NotAccepted()
    End Sub
    Private Sub btnUpdate_QuantityAccepted_Full_Click(sender As Object, e As EventArgs) Handles btnUpdate_QuantityAccepted_Full.Click
        Update_QuantityAccepted_Full()
    End Sub

    ''' <summary>
    ''' Runs validation and then the transactional update, and stops at the first failure so nothing
    ''' is refreshed. Example: with the accepted quantity blank, Validating_ returns False and the
    ''' form stays open unchanged. The refreshes run after Close or CLEAR_DATA_, so the caller grid
    ''' and cartable reload the committed values.
    ''' </summary>
    Private Sub SaveData(IsCloseAfterSave_ As Boolean)
        If Validating_() = False Then Exit Sub
        If UPDATE_() = False Then Exit Sub
        If IsCloseAfterSave_ = True Then Me.Close() Else CLEAR_DATA_()
        If Not IsNothing(CalledForm_) Then
            If TypeOf (CalledForm_) Is PR_FrmNewRequestForPurchaseD_Accept Then
                Dim objForm As PR_FrmNewRequestForPurchaseD_Accept = CType(CalledForm_, PR_FrmNewRequestForPurchaseD_Accept)
                If objForm.Visible = True Then objForm.Fill_Grid()
            End If
        End If
        If WorkflowMode = True Then
            If WF_FrmCartable.Visible = True Then
                WF_FrmCartable.Fill_Grid()
                ' Reloads the cartable and re-selects the row whose RowID equals this workflow
                ' step ID, so the user stays on the item just handled.
                WF_FrmCartable.GridEX1.Find(WF_FrmCartable.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, WF_WorkParams_.WF_ProcessStep_ID, -1, 1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks that the user can edit, that the accepted quantity is numeric, and that it is above
    ''' zero and not above the requested quantity. Example: with a requested quantity of 10, an
    ''' entry of 12 is rejected, 0 is rejected, and 10 or 7.5 passes. Focus is returned to the field
    ''' on each rejection.
    ''' </summary>
    Private Function Validating_() As Boolean
        If General.GN_Validation.CanEdit(True) = False Then Return False
        If IsNumeric(txtQuantityAccepted.Text) = False Then
            Msg.Err("مقدار صحیح نمی باشد", "خطا")
            txtQuantityAccepted.Focus()
            Return False
        End If
        If CType(txtQuantityAccepted.Text, Decimal) <= 0 Then
            Msg.Err("مقدار صحیح نمی باشد", "خطا")
            txtQuantityAccepted.Focus()
            Return False
        End If
        If CType(txtQuantityAccepted.Text, Decimal) > CType(txtQuantity.Text, Decimal) Then
            Msg.Err("مقدار تایید شده نمیتواند از مقدار درخواستی بیشتر باشد", "خطا")
            txtQuantityAccepted.Focus()
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Writes the typed accepted quantity and, in workflow mode, the step result, then commits both
    ''' together. If either write returns False, the GoTo skips Commit, so neither change is
    ''' committed when the connection closes. Any error text gathered in Err_ is shown only when
    ''' Result stays False.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim Result As Boolean = False
        Err_.ClearErr()
        Dim Cn As New SqlConnection(CnString)
        Try
            Cn.Open()
            Dim Tr As SqlTransaction = Cn.BeginTransaction
            Dim objBLL As New ERP_DatabaseLayer.Purchase.PR_RequestForPurchaseD(Tr, Cn)
            If objBLL.Update_QuantityAccepted(RowID_, CType(txtQuantityAccepted.Text, Decimal)) = False Then GoTo FinishUp
            If WorkflowMode = True Then
                Dim objWF_ProcessStep As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(Tr, Cn)
                ' Uses Confirm only when the workflow function type is Confirm, and
                ' ConfirmTemporary for every other function type.
                Dim Fix_ProcessStepResult_ID As Enums.WF_Fix_ProcessStepResult = Enums.WF_Fix_ProcessStepResult.ConfirmTemporary
                Select Case WF_WorkParams_.WF_Fix_FunctionType_ID
                    Case Enums.WF_Fix_FunctionType.Confirm
                        Fix_ProcessStepResult_ID = Enums.WF_Fix_ProcessStepResult.Confirm
                End Select
                If objWF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(WF_WorkParams_.WF_ProcessStep_ID, Fix_ProcessStepResult_ID) = False Then GoTo FinishUp
            End If
            Tr.Commit()
            Result = True
FinishUp:
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        If Cn.State = ConnectionState.Open Then Cn.Close()
        If Result = False Then
            Err_.MsgErr()
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Fills the screen through dependent lookups, so the order matters. The detail row yields the
    ''' header, good, technical number and unit IDs, and the header yields the department, warehouse
    ''' and stock clerk IDs. The stock clerk then yields the person whose name is shown. An ID that
    ''' is never found stays at -1 and is still passed to the next lookup. Any exception stops the
    ''' chain and shows the error, and the fields already filled are kept.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim Result As Boolean = False
        Err_.ClearErr()
        Try
            Dim PR_RequestForPurchaseH_ID As Long = -1
            Dim CM_Good_ID As Long = -1
            Dim CM_GoodTechnicalNoH_ID As Long = -1
            Dim CM_MeasureUnit_ID As Long = -1

            Dim objBLL As New ERP_DatabaseLayer.Purchase.PR_RequestForPurchaseD
            Dim dt As New DataTable
            dt = objBLL.Select_By_RowID(RowID_)
            If dt.Rows.Count > 0 Then
                ' Each numeric column is read with -1 as the fallback argument, matching the -1
                ' starting values above.
                PR_RequestForPurchaseH_ID = CLng(WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("PR_RequestForPurchaseH_ID"), -1))
                CM_Good_ID = CLng(WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("CM_Good_ID"), -1))
                CM_GoodTechnicalNoH_ID = CLng(WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("CM_GoodTechnicalNoH_ID"), -1))
                CM_MeasureUnit_ID = CLng(WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("CM_MeasureUnit_ID"), -1))
                txtQuantity.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("Quantity"), "")
                txtQuantityAccepted.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("QuantityAccepted"), "")
                txtNotAcceptedReason.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("NotAcceptedReason"), "")
                txtRowDesc.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowDesc"), "")
            End If

            Dim objGood As New ERP_DatabaseLayer.CommodityManagement.CM_Good
            dt = New DataTable
            dt = objGood.Select_By_RowID(CM_Good_ID)
            If dt.Rows.Count > 0 Then
                txtCM_Good_ID_N.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowName"), "")
            End If

            Dim objCM_GoodCodes As New ERP_DatabaseLayer.CommodityManagement.CM_GoodCodes
            txtBarcode.Text = objCM_GoodCodes.Get_Barcode(CM_Good_ID)

            Dim objCM_GoodTechnicalNoH As New ERP_DatabaseLayer.CommodityManagement.CM_GoodTechnicalNoH
            txtTechnicalNo.Text = objCM_GoodTechnicalNoH.Get_TechnicalNo(CM_GoodTechnicalNoH_ID)

            Dim objMeasureUnit As New ERP_DatabaseLayer.CommodityManagement.CM_MeasureUnit
            ' The same unit name goes into both labels, one for the requested quantity and one for
            ' the accepted quantity.
            lblCM_MeasureUnit_ID_N_1.Text = objMeasureUnit.Get_RowName(CM_MeasureUnit_ID)
            lblCM_MeasureUnit_ID_N_2.Text = objMeasureUnit.Get_RowName(CM_MeasureUnit_ID)

            Dim HO_OrganizationChart_ID As Long = -1
            Dim WH_Warehouse_ID As Long = -1
            Dim WH_StockClerk_ID As Long = -1

            Dim objRequest As New ERP_DatabaseLayer.Purchase.PR_RequestForPurchaseH
            dt = objRequest.Select_By_RowID(PR_RequestForPurchaseH_ID)

            If dt.Rows.Count > 0 Then
                txtDocNo.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("DocNo"), "")
                txtFDate.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("FDate"), "")
                HO_OrganizationChart_ID = CLng(WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("HO_OrganizationChart_ID"), -1))
                WH_Warehouse_ID = CLng(WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("WH_Warehouse_ID"), -1))
                WH_StockClerk_ID = CLng(WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("WH_StockClerk_ID"), -1))
            End If

            Dim objHO_OrganizationChart As New ERP_DatabaseLayer.HumanAndOrganization.HO_OrganizationChart
            dt = objHO_OrganizationChart.Select_By_RowID(HO_OrganizationChart_ID)
            If dt.Rows.Count > 0 Then
                txtHO_OrganizationChart_ID_C.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("FullRowCode"), "")
                txtHO_OrganizationChart_ID_N.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("FullRowName"), "")
            End If

            Dim objWH_Warehouse As New ERP_DatabaseLayer.Warehouse.WH_Warehouse
            dt = objWH_Warehouse.Select_By_RowID(WH_Warehouse_ID)
            If dt.Rows.Count > 0 Then
                txtWH_Warehouse_ID_N.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowName"), "")
            End If

            Dim GN_Person_ID As Long = -1
            Dim objWH_StockClerk As New ERP_DatabaseLayer.Warehouse.WH_StockClerk
            dt = objWH_StockClerk.Select_By_RowID(WH_StockClerk_ID)
            If dt.Rows.Count > 0 Then
                GN_Person_ID = CLng(WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("GN_Person_ID"), -1))
            End If
            Dim objPerson As New ERP_DatabaseLayer.General.GN_Person
            dt = objPerson.Select_By_RowID(GN_Person_ID)
            If dt.Rows.Count > 0 Then
                txtWH_StockClerk_ID_N.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowName"), "")
            End If

            Result = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        If Result = False Then
            Err_.MsgErr()
        End If
    End Sub

    ''' <summary>
    ''' The data must load before the read-only setup, and the minimum size is taken from the
    ''' current size, so the window cannot shrink below its designed layout.
    ''' </summary>
    Private Sub FormLoadEvents()
        txtQuantityAccepted.MaxLength = 30
        SHOW_INFO_()
        Me.MinimumSize = Me.Size
        '----------------------------------------------------------------------------------------------------------------------
        If FormMode_ = Enums.FrmNewEditModes.Show Then
            txtQuantityAccepted.ReadOnly = True : txtQuantityAccepted.TabStop = False : txtQuantityAccepted.BackColor = SystemColors.Info
            txtNotAcceptedReason.ReadOnly = True : txtNotAcceptedReason.TabStop = False : txtNotAcceptedReason.BackColor = SystemColors.Info
            btnSaveAndClose.Enabled = False
            btnUpdate_NotAccepted.Enabled = False
            btnUpdate_QuantityAccepted_Full.Enabled = False
        End If
        '----------------------------------------------------------------------------------------------------------------------
        SetUserAccess()
        LoadSettings()
        '----------------------------------------------------------------------------------------------------------------------
        If WorkflowMode = True Then Set_WorkflowMode()
        '----------------------------------------------------------------------------------------------------------------------
    End Sub

    Private Sub CLEAR_DATA_()
    End Sub

    ''' <summary>
    ''' Rejects the line with the cleaned reason text: it is trimmed, repeated blanks are collapsed,
    ''' and the text is passed through GetFarsi. The reason is not validated, so an empty reason is
    ''' saved as is. The row is read first only to confirm it still exists. Unlike SaveData, this
    ''' path closes the form before refreshing the caller and the cartable.
    ''' </summary>
    Private Sub Update_NotAccepted()
        If General.GN_Validation.CanEdit(True) = False Then Exit Sub
        Dim Result As Boolean = False
        Err_.ClearErr()
        Dim Cn As New SqlConnection(CnString)
        Try
            Cn.Open()
            Dim Tr As SqlTransaction = Cn.BeginTransaction
            Dim objPR_RequestForPurchaseD As New ERP_DatabaseLayer.Purchase.PR_RequestForPurchaseD(Tr, Cn)
            ' A local copy shadows the field, so the rest of this method uses this value.
            Dim RowID_ As Long = Me.RowID_
            Dim NotAcceptedReason As String = txtNotAcceptedReason.Text
            NotAcceptedReason = WelmeviaValidation.Validating.GetRemoveExtraBlank(NotAcceptedReason.Trim)
            NotAcceptedReason = WelmeviaValidation.Validating.GetFarsi(NotAcceptedReason)

            Dim dt As DataTable = objPR_RequestForPurchaseD.Select_By_RowID(RowID_)
            Dim ForgeinTableSerials As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            If dt.Rows.Count > 0 Then
            Else
                Err_.ErrDesc = "درخواست انتخاب شده در پایگاه داده یافت نشد" : GoTo FinishUp
            End If

            If objPR_RequestForPurchaseD.Update_NotAccepted(RowID_, NotAcceptedReason) = False Then GoTo FinishUp
            If WorkflowMode = True Then
                Dim objWF_ProcessStep As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(Tr, Cn)
                ' In a Confirm workflow, rejecting the line records NotConfirm. Every other
                ' function type records ConfirmTemporary.
                Dim Fix_ProcessStepResult_ID As Enums.WF_Fix_ProcessStepResult = Enums.WF_Fix_ProcessStepResult.ConfirmTemporary
                Select Case WF_WorkParams_.WF_Fix_FunctionType_ID
                    Case Enums.WF_Fix_FunctionType.Confirm
                        Fix_ProcessStepResult_ID = Enums.WF_Fix_ProcessStepResult.NotConfirm
                End Select
                If objWF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(WF_WorkParams_.WF_ProcessStep_ID, Fix_ProcessStepResult_ID) = False Then GoTo FinishUp
            End If
            Tr.Commit()
            Result = True
            ' The GoTo statements leave the Try for the shared FinishUp label, which both closes
            ' the connection and reports the result.
            GoTo FinishUp
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
            GoTo FinishUp
        Finally
        End Try
FinishUp:
        If Cn.State = ConnectionState.Open Then Cn.Close()
        If Result = True Then
            Me.Close()
            If Not IsNothing(CalledForm_) Then
                If TypeOf (CalledForm_) Is PR_FrmNewRequestForPurchaseD_Accept Then
                    Dim objForm As PR_FrmNewRequestForPurchaseD_Accept = CType(CalledForm_, PR_FrmNewRequestForPurchaseD_Accept)
                    If objForm.Visible = True Then objForm.Fill_Grid()
                End If
            End If
            If WorkflowMode = True Then
                If WF_FrmCartable.Visible = True Then
                    WF_FrmCartable.Fill_Grid()
                    WF_FrmCartable.GridEX1.Find(WF_FrmCartable.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, WF_WorkParams_.WF_ProcessStep_ID, -1, 1)
                End If
            End If
        Else
            Err_.MsgErr()
        End If
    End Sub

    ''' <summary>
    ''' Accepts the full requested quantity. The value shown on screen is written only if it still
    ''' equals the quantity stored in the database. Example: if the screen shows 10 but the row now
    ''' holds 8, the save stops with an error and nothing is committed.
    ''' </summary>
    Private Sub Update_QuantityAccepted_Full()
        If General.GN_Validation.CanEdit(True) = False Then Exit Sub
        Dim Result As Boolean = False
        Err_.ClearErr()
        Dim Cn As New SqlConnection(CnString)
        Try
            Cn.Open()
            Dim Tr As SqlTransaction = Cn.BeginTransaction
            Dim objPR_RequestForPurchaseD As New ERP_DatabaseLayer.Purchase.PR_RequestForPurchaseD(Tr, Cn)
            Dim RowID_ As Long = Me.RowID_
            ' Taken from the requested-quantity box, not the accepted box, with -1 as the fallback
            ' argument.
            Dim QuantityAccepted As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtQuantity.Text, -1)

            Dim dt As DataTable = objPR_RequestForPurchaseD.Select_By_RowID(RowID_)
            Dim ForgeinTableSerials As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            If dt.Rows.Count > 0 Then
                Dim Quantity As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("Quantity"), -1)
                If QuantityAccepted <> Quantity Then
                    Err_.ErrDesc = "مقدار درخواست انتخاب شده تغییر یافته است" : GoTo FinishUp
                End If
            Else
                Err_.ErrDesc = "درخواست انتخاب شده در پایگاه داده یافت نشد" : GoTo FinishUp
            End If

            If objPR_RequestForPurchaseD.Update_QuantityAccepted(RowID_, QuantityAccepted) = False Then GoTo FinishUp
            If WorkflowMode = True Then
                Dim objWF_ProcessStep As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(Tr, Cn)
                ' Same result mapping as UPDATE_: Confirm for a Confirm function type, and
                ' ConfirmTemporary otherwise.
                Dim Fix_ProcessStepResult_ID As Enums.WF_Fix_ProcessStepResult = Enums.WF_Fix_ProcessStepResult.ConfirmTemporary
                Select Case WF_WorkParams_.WF_Fix_FunctionType_ID
                    Case Enums.WF_Fix_FunctionType.Confirm
                        Fix_ProcessStepResult_ID = Enums.WF_Fix_ProcessStepResult.Confirm
                End Select
                If objWF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(WF_WorkParams_.WF_ProcessStep_ID, Fix_ProcessStepResult_ID) = False Then GoTo FinishUp
            End If
            Tr.Commit()
            Result = True
            GoTo FinishUp
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
            GoTo FinishUp
        Finally

        End Try
FinishUp:
        ' The caller and cartable refreshes run inside this check, so they happen only when the
        ' connection was still open at this point, whether or not the write succeeded.
        If Cn.State = ConnectionState.Open Then
            Cn.Close()
            If Not IsNothing(CalledForm_) Then
                If TypeOf (CalledForm_) Is PR_FrmNewRequestForPurchaseD_Accept Then
                    Dim objForm As PR_FrmNewRequestForPurchaseD_Accept = CType(CalledForm_, PR_FrmNewRequestForPurchaseD_Accept)
                    If objForm.Visible = True Then objForm.Fill_Grid()
                End If
            End If
            If WorkflowMode = True Then
                If WF_FrmCartable.Visible = True Then
                    WF_FrmCartable.Fill_Grid()
                    WF_FrmCartable.GridEX1.Find(WF_FrmCartable.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, WF_WorkParams_.WF_ProcessStep_ID, -1, 1)
                End If
            End If
        End If
        ' On success the form closes. Otherwise the error text collected in Err_ is shown and the
        ' form stays open.
        If Result = True Then
            Me.Close()
        Else
            Err_.MsgErr()
        End If
    End Sub

    ''' <summary>
    ''' Called from FormLoadEvents only when WorkflowMode is True, after the settings are loaded.
    ''' </summary>
    Private Sub Set_WorkflowMode()
        If WorkflowMode = True Then
        End If
    End Sub


#End Region

#Region " Load/Save Form Settings : "
    ''' <summary>
    ''' Called at the end of loading, before the workflow setup. Any exception raised inside is
    ''' caught and ignored.
    ''' </summary>
    Private Sub LoadSettings()
        Try
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every close, including the closes after a successful save. Any exception raised
    ''' inside is caught and ignored.
    ''' </summary>
    Private Sub SaveSettings()
        Try
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "SetUserAccess : "

    ''' <summary>
    ''' Called from FormLoadEvents after the Show-mode read-only setup and before the settings are
    ''' loaded.
    ''' </summary>
    Private Sub SetUserAccess()
    End Sub
#End Region
End Class
