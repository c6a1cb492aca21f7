' Enters a sale price-list header and manages that header's detail rows. The New and Edit buttons
' unlock the header fields and turn the exit button into a cancel button. SaveData then validates
' the fields and inserts or updates the header inside its own SQL transaction. The saved RowID_
' then drives SHOW_INFO_, Fill_Grid and the detail add, edit, view and delete buttons, and the
' detail panel stays locked until a header is saved. When the form is opened from a workflow, a
' save also updates the process step in the same transaction, and afterwards the opening list or
' the workflow cartable is reloaded and repositioned.
Imports ERP_Common
Imports ERP_Common.PublicVariables

Imports ERP_WinFormApp.ClsGeneral
Imports ERP_DatabaseLayer
Imports WelmeviaLibrary

Public Class SL_FrmNewPriceListH
    ''' <summary>
    ''' Mode the form was opened in, which decides load behaviour and which save path runs.
    ''' Set_FormMode_Header only changes control states and never writes this field, so a form
    ''' opened as New_ stays New_ even after its first save.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = 0 'Add = 0 , Edit = 1 , View = 2
    ''' <summary>
    ''' Database RowID of the header being shown; -1 means no header has been saved yet. INSERT_
    ''' sets it after commit, and it keys the detail query, the uniqueness check, the attachments
    ''' and the detail forms.
    ''' </summary>
    Public RowID_ As Long = -1

    ''' <summary>
    ''' Form that opened this one; after a save, if it is a visible SL_FrmSelectPriceListH, its grid
    ''' is reloaded.
    ''' </summary>
    Public CalledForm_ As Form = Nothing

#Region "Cancel Mode"
    '================================
    ' Cancel Mode
    '================================
    Dim CancelMode_ As Boolean = False
#End Region

    ''' <summary>
    ''' RowID of the detail row selected before a grid reload, so Fill_Grid can select it again; -1
    ''' when nothing was selected.
    ''' </summary>
    Dim current_RowID As Long = -1

#Region "Workflow mode"
    '=====================================================
    ' Workflow variables
    '=====================================================
    Public WorkflowMode As Boolean = False
    ''' <summary>
    ''' Workflow context: WF_ProcessStep_ID names the step updated on save, and
    ''' WF_Fix_FunctionType_ID picks the step result in UPDATE_.
    ''' </summary>
    Public WF_WorkParams_ As Workflow.WF_WorkParams = New Workflow.WF_WorkParams
#End Region

#Region "Header Box"
    '===============================================
    ' New Header Box
    '===============================================
    Private Sub btnNewHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewHeader.Click
        ' Starts a blank header: the fields are cleared and RowID_ is reset to -1, so the next
        ' save inserts rather than updates.
        CLEAR_DATA_()
        Me.RowID_ = -1
        ' With RowID_ at -1 the detail query is keyed to no saved header, which clears the
        ' previous header's rows from the grid.
        Fill_Grid()
        Me.btnNewHeader.Enabled = False
        Me.btnEditHeader.Enabled = False
        ' Detail rows need a saved header, so the detail panel stays locked until SaveData
        ' succeeds.
        Me.PanelDetail.Enabled = False
        Me.btnSaveHeader.Enabled = True
        ' While CancelMode_ is true the exit button cancels the header edit instead of closing the
        ' form; see btnExit_Click.
        CancelMode_ = True
        Me.btnExit.Text = "انصراف"
        Set_FormMode_Header(Enums.FrmNewEditModes.New_)
        ' Proposes the next document number from the database; a failure there leaves the box
        ' empty, and Validating_ then stops the save.
        Show_New_DocNo()
        ' Both dates default to today's date; TabStop is turned off on them so Tab moves between
        ' the text fields.
        Me.ucFDate.Value = FarsiDate.strFarsiDate
        Me.ucFDateStart.Value = FarsiDate.strFarsiDate
        Me.ucFDate.TabStop = False
        Me.ucFDateStart.TabStop = False
        '-----------------------
        Me.ucfSL_SaleCenter.Focus()
        '-----------------------
    End Sub
#End Region

#Region "Headre Box"
    '================================================
    ' Edit Header Box
    '================================================
    Private Sub btnEditHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditHeader.Click
        ' Rebuilds the sale-center filter now that RowID_ points at a saved header, so that
        ' header's center stays selectable even if it was deactivated.
        Set_ucf_Properties_ucfSL_SaleCenter()
        Me.btnNewHeader.Enabled = False
        Me.btnEditHeader.Enabled = False
        Me.PanelDetail.Enabled = False
        Me.btnSaveHeader.Enabled = True
        CancelMode_ = True
        Me.btnExit.Text = "انصراف"
        ' Only the controls change here; FormMode_ keeps its value, so SaveData still runs the
        ' branch for the mode the form was opened in.
        Set_FormMode_Header(Enums.FrmNewEditModes.Edit)
        Me.ucFDate.TabStop = False
        Me.txtRowDesc.Focus()
    End Sub
#End Region

#Region "Exit Box"
    '================================================
    ' Exit Box
    '================================================
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' Outside cancel mode the button simply closes the form.
        If CancelMode_ = False Then
            Me.Close()
        Else
            ' In cancel mode the branch follows the mode the form was opened in, which also covers
            ' a header that was added and then re-edited in a form opened as New_.
            Select Case Me.FormMode_
                Case Enums.FrmNewEditModes.View
                    ' View mode never enters cancel mode, so nothing is done.
                    Exit Sub

                Case Enums.FrmNewEditModes.New_
                    Me.btnSaveHeader.Enabled = False
                    Me.btnNewHeader.Enabled = True
                    CancelMode_ = False
                    Me.btnExit.Text = "خروج"
                    ' A RowID_ of -1 means the header being cancelled was never saved, so the
                    ' fields are wiped; otherwise the saved header is reloaded, which discards the
                    ' unsaved edits.
                    If Me.RowID_ = -1 Then
                        '-----------------------
                        Me.PanelDetail.Enabled = False
                        Me.btnEditHeader.Enabled = False
                        CLEAR_DATA_()
                        Me.ucFDate.Value = ""
                        Me.ucFDateStart.Value = ""
                        Me.txtDocNo.Text = ""
                        '-----------------------

                    Else
                        '-----------------------
                        Me.PanelDetail.Enabled = True
                        Me.btnEditHeader.Enabled = True
                        SHOW_INFO_()
                        '-----------------------
                    End If

                    ' The header controls are locked again after either outcome.
                    Set_FormMode_Header(Enums.FrmNewEditModes.View)

                Case Enums.FrmNewEditModes.Edit
                    Me.btnSaveHeader.Enabled = False
                    Me.btnEditHeader.Enabled = True
                    Me.PanelDetail.Enabled = True
                    CancelMode_ = False
                    Me.btnExit.Text = "خروج"
                    ' Reloading from the database throws away the changes made since Edit was
                    ' pressed.
                    SHOW_INFO_()
                    Set_FormMode_Header(Enums.FrmNewEditModes.View)
            End Select

        End If
    End Sub
#End Region

#Region "Save Box"
    '================================================
    ' Save Box
    '================================================
    Private Sub btnSaveHeader_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveHeader.Click
        SaveData()
    End Sub
#End Region

#Region "ThisForm"
    '=================================================
    ' ThisForm
    '=================================================
    Private Sub ThisForm_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    Private Sub ThisForm_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                ' Escape acts like the exit button, so it cancels an open header edit and
                ' otherwise closes the form.
                Me.btnExit.PerformClick()

            Case Keys.F2

            Case Keys.F3

            Case Keys.Insert
                ' Insert adds a detail row, but only while the add button is visible.
                If Me.btnAdd.Visible = True Then
                    Me.btnAdd.PerformClick()
                End If
        End Select
    End Sub

    Private Sub ThisForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Load setup reads FormMode_, RowID_ and WorkflowMode, so the caller must set these public
        ' fields before showing the form.
        FormLoadEvents()
    End Sub

    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowDesc.KeyDown, txtDocNo.KeyDown
        Select Case e.KeyCode
            '-----------------------------------------
            Case Keys.Enter
                ' The Enter key is swallowed and a Tab is sent instead, so Enter moves focus to
                ' the next control.
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
            Case Else
        End Select
    End Sub
#End Region

#Region "GridEX1"
    '================================================================================================
    ' GridEX1
    '================================================================================================
    Private Sub GridEX1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.CurrentCellChanged

    End Sub

    Private Sub GridEX1_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Home
                ' Home and End jump to the first or last row; the row-count guard leaves an empty
                ' grid alone.
                If Me.GridEX1.RowCount > 0 Then
                    Me.GridEX1.MoveFirst()
                End If
            Case System.Windows.Forms.Keys.End
                If Me.GridEX1.RowCount > 0 Then
                    Me.GridEX1.MoveLast()
                End If
        End Select
    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ' A double-click reuses the edit button's handler, including its checks for a current row.
        btnEdit.PerformClick()
    End Sub

    Private Sub GridEX1_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick

    End Sub
#End Region

#Region "Appendix Box"
    Private Sub btnGN_Appendix_Click(sender As System.Object, e As System.EventArgs) Handles btnGN_Appendix.Click
        ' The attachment list is keyed by this header's RowID and by the appendix type for
        ' price-list headers; the document number only labels the window.
        Dim RowID As Long = Me.RowID_
        Dim DocNo As String = Me.txtDocNo.Text
        Dim __GN_FrmSelectAppendix As New GN_FrmSelectAppendix
        With __GN_FrmSelectAppendix
            .IsShowMaximized = False
            .GN_Fix_AppendixType_ID_ = Enums.GN_Fix_AppendixType.AttachedToFrm_SL_FrmNewPriceListH
            .DocumentID_ = RowID
            .DocumentInfo_ = "ضمائم مربوط به اعلامیه قیمت فروش به شماره : " + DocNo
            ' The attachments form receives this form's mode.
            .FormMode_ = Me.FormMode_
            ' The attachments form is shown modeless, so this form stays usable while it is open.
            .Show()
            .Focus()
        End With
    End Sub
#End Region

#Region "SaveData"
    '================================
    ' Add , Update Data  
    '================================
    Private Sub SaveData()
        ' The IsAccess permission check is made only when adding; editing an existing header is
        ' not checked here.
        If Me.FormMode_ = Enums.FrmNewEditModes.New_ Then
            If Not ERP_DatabaseLayer.General.Functions.IsAccess(63011, True) Then Exit Sub
        End If

        ' Validating_ also normalizes txtDocNo and txtRowDesc in place, so the saved values are
        ' the normalized ones.
        If Not Validating_() Then Exit Sub

        Select Case FormMode_
            Case Enums.FrmNewEditModes.New_
                ' In a form opened as New_, the first save inserts and sets RowID_; a later save
                ' after Edit finds RowID_ set and updates instead.
                If Me.RowID_ = -1 Then
                    If Not INSERT_() Then Exit Sub
                Else
                    If Me.RowID_ <> -1 Then
                        If Not UPDATE_() Then Exit Sub
                    End If
                End If

                ' Reached only after a committed insert or update; the detail panel is unlocked
                ' now that the header exists.
                Me.btnSaveHeader.Enabled = False
                Me.btnNewHeader.Enabled = True
                Me.btnEditHeader.Enabled = True
                Me.PanelDetail.Enabled = True
                CancelMode_ = False
                Me.btnExit.Text = "خروج"
                Set_FormMode_Header(Enums.FrmNewEditModes.View)

                ' In workflow mode a step gets one record, so the button for starting another
                ' header is hidden after the save.
                If WorkflowMode Then
                    Me.btnNewHeader.Visible = False
                End If

            ' A form opened in Edit mode always updates the existing RowID_.
            Case Enums.FrmNewEditModes.Edit
                If Not Me.UPDATE_() Then Exit Sub

                Me.btnSaveHeader.Enabled = False
                Me.btnEditHeader.Enabled = True
                Me.PanelDetail.Enabled = True
                CancelMode_ = False
                Me.btnExit.Text = "خروج"
                Set_FormMode_Header(Enums.FrmNewEditModes.View)

        End Select

        ' Reloads the selection list that opened this form if it is still visible; in Edit mode
        ' its cursor is moved back to the row whose RowID equals this header's RowID_.
        If Not IsNothing(CalledForm_) Then
            If TypeOf CalledForm_ Is SL_FrmSelectPriceListH Then
                Dim LocalFrm As SL_FrmSelectPriceListH = CalledForm_
                If LocalFrm.Visible Then
                    LocalFrm.Fill_Grid()
                    If Me.FormMode_ = Enums.FrmNewEditModes.Edit Then
                        LocalFrm.GridEX1.Find(LocalFrm.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, Me.RowID_, -1, 1)
                    End If
                End If
            End If
        End If

        ' The workflow cartable is reloaded and positioned on the process step just updated.
        If WorkflowMode Then
            If WF_FrmCartable.Visible Then
                WF_FrmCartable.Fill_Grid()
                WF_FrmCartable.GridEX1.Find(WF_FrmCartable.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, WF_WorkParams_.WF_ProcessStep_ID, -1, 1)
            End If
        End If
    End Sub
    '--------------------
    Private Function Validating_() As Boolean
        Dim DBTable_SL_PriceListH As New ERP_DatabaseLayer.Sale.SL_PriceListH
        Dim DBTable_SL_PriceListD As New ERP_DatabaseLayer.Sale.SL_PriceListD

        ' Extra blanks are removed and the text is passed through GetFarsi before any check is
        ' made.
        Me.txtDocNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtDocNo.Text.Trim)
        Me.txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtRowDesc.Text.Trim)

        Me.txtDocNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(Me.txtDocNo.Text.Trim)
        Me.txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(Me.txtRowDesc.Text.Trim)

        ' The document number must be non-empty, numeric, between 1 and Long.MaxValue, and free of
        ' any decimal point.
        If Me.txtDocNo.Text.Trim = "" Then
            Msg.Err("شماره برگه را وارد کنید", "خطا")
            Me.txtDocNo.Focus()
            Return False
        End If

        If Not IsNumeric(Me.txtDocNo.Text) Then
            Msg.Err("شماره برگه صحیح نمی باشد", "خطا")
            Me.txtDocNo.Focus()
            Return False
        End If

        ' CDec lets the range test handle numbers too large for Long; for example 0 or -5 fail
        ' here.
        If CDec(Me.txtDocNo.Text) <= 0 OrElse CDec(Me.txtDocNo.Text) > Long.MaxValue Then
            Msg.Err("شماره برگه صحیح نمی باشد", "خطا")
            Me.txtDocNo.Focus()
            Return False
        End If

        ' IsNumeric accepts decimals, so a value like 12.0 passes the range test and is rejected
        ' only here.
        If Me.txtDocNo.Text.Contains(".") Then
            Msg.Err("شماره برگه صحیح نمی باشد", "خطا")
            Me.txtDocNo.Focus()
            Return False
        End If


        ' Test_Date returns an empty string for a valid date and an error message otherwise, and
        ' that message is shown as is.
        If FarsiDate.Test_Date(ucFDate.Value) <> "" Then
            Msg.Err(FarsiDate.Test_Date(ucFDate.Value), "خطا")
            Me.ucFDate.Focus()
            Return False
        End If

        If FarsiDate.Test_Date(ucFDateStart.Value) <> "" Then
            Msg.Err(FarsiDate.Test_Date(ucFDateStart.Value), "خطا")
            Me.ucFDateStart.Focus()
            Return False
        End If

        ' The uniqueness check excludes the row with RowID_, so an edited header may keep its own
        ' number; for a new header RowID_ is -1.
        If Not DBTable_SL_PriceListH.IsUnique_DocNo(CLng(Me.txtDocNo.Text), Me.RowID_) Then
            Msg.Err("شماره برگه تکراری می باشد", "خطا")
            Me.txtDocNo.Focus()
            Return False
        End If

        Return True
    End Function
    '--------------------
    Private Function INSERT_() As Boolean
        Dim _return As Boolean = False
        ' Clears the shared error holder, so a later MsgErr shows only this call's error.
        PublicVariables.Err_.ClearErr()
        Dim cn As SqlClient.SqlConnection = New SqlClient.SqlConnection(PublicVariables.CnString)
        Try
            cn.Open()
            ' The header insert and the workflow updates share this transaction, so they all
            ' commit together or none does.
            Dim tr As SqlClient.SqlTransaction = cn.BeginTransaction
            '---------------------------------------------
            Dim RowGUI As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString()

            Dim DBTable_SL_PriceListH As New ERP_DatabaseLayer.Sale.SL_PriceListH(tr, cn)
            If Not DBTable_SL_PriceListH.Insert_(Me.ucfSL_SaleCenter.ReturnId,
                                                 CLng(Me.txtDocNo.Text),
                                                 Me.ucFDate.Value,
                                                 Me.ucFDateStart.Value,
                                                 Me.txtRowDesc.Text,
                                                 RowGUI) Then
                ' GoTo Err_ skips the commit and the success flag; Finally closes the connection
                ' with the transaction uncommitted, and closing an SqlConnection rolls back its
                ' pending transaction.
                GoTo Err_
            End If

            ' Looks up the new row's RowID through the identifier stored above.
            Dim RowID As Long = CLng(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("SL_PriceListH", RowGUI))
            ' RowID_ is assigned only after Commit.
            '--------------------------------------------------------
            If WorkflowMode Then
                ' The process step is read and updated through the same transaction.
                Dim DBTable_WF_ProcessStep As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(tr, cn)
                Dim DT_WF_ProcessStep As DataTable = DBTable_WF_ProcessStep.Select_By_RowID(WF_WorkParams_.WF_ProcessStep_ID)
                If DT_WF_ProcessStep.Rows.Count > 0 Then
                    Dim RecordRowID As Long = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT_WF_ProcessStep.Rows(0)("RecordRowID"), -1), Long)
                    ' A step whose RecordRowID is already set has had its work done, so a second
                    ' insert for it is refused with a message.
                    If RecordRowID <> -1 Then
                        PublicVariables.Err_.ErrDesc = "این کار قبلآ انجام شده است" + vbCrLf + _
                                                       "در صورت نیاز از طریق کارتابل کار مورد نظر را ویرایش کنید"
                        GoTo Err_
                    End If
                End If

                ' Links the new header to the step, then marks the step ProcessEnd.
                If Not DBTable_WF_ProcessStep.Update_RecordRowID(WF_WorkParams_.WF_ProcessStep_ID, RowID) Then
                    GoTo Err_
                End If

                If Not DBTable_WF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(WF_WorkParams_.WF_ProcessStep_ID, Enums.WF_Fix_ProcessStepResult.ProcessEnd) Then
                    GoTo Err_
                End If
            End If
            '--------------------------------------------------------
            tr.Commit()
            ' RowID_ is set only after commit, so a failed insert leaves it at -1 and the next
            ' save tries an insert again.
            Me.RowID_ = RowID
            _return = True
Err_:
        Catch ex As Exception
            ' Exceptions are stored in the shared error holder, and Finally shows them because the
            ' success flag is still false.
            PublicVariables.Err_.ErrDesc = ex.Message

        Finally
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
            If _return = False Then
                ' The error is shown here, so callers only need to check the returned flag.
                PublicVariables.Err_.MsgErr()
            End If
        End Try

        Return _return
    End Function
    '--------------------
    Private Function UPDATE_() As Boolean
        Dim _return As Boolean = False
        PublicVariables.Err_.ClearErr()
        Dim cn As SqlClient.SqlConnection = New SqlClient.SqlConnection(PublicVariables.CnString)
        Try
            cn.Open()
            Dim tr As SqlClient.SqlTransaction = cn.BeginTransaction

            Dim DBTable_SL_PriceListH As New ERP_DatabaseLayer.Sale.SL_PriceListH(tr, cn)
            ' Unlike INSERT_, this also saves the IsVoid flag, whose checkbox is shown only in
            ' Edit and View.
            If Not DBTable_SL_PriceListH.Update_(Me.RowID_,
                                                 Me.ucfSL_SaleCenter.ReturnId,
                                                 CLng(Me.txtDocNo.Text),
                                                 Me.ucFDate.Value,
                                                 Me.ucFDateStart.Value,
                                                 Me.txtRowDesc.Text,
                                                 Me.chkIsVoid.Checked) Then
                GoTo Err_
            End If
            '--------------------------------------------------------
            If WorkflowMode Then
                Dim DBTable_WF_ProcessStep As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(tr, cn)
                ' The step result defaults to ProcessRejected; SubmitWork gives ProcessEnd, and
                ' ReturnWork or any other function type leaves it rejected.
                Dim WF_Fix_ProcessStepResult_ID As Enums.WF_Fix_ProcessStepResult = Enums.WF_Fix_ProcessStepResult.ProcessRejected
                Select Case WF_WorkParams_.WF_Fix_FunctionType_ID
                    Case Enums.WF_Fix_FunctionType.SubmitWork
                        WF_Fix_ProcessStepResult_ID = Enums.WF_Fix_ProcessStepResult.ProcessEnd

                    Case Enums.WF_Fix_FunctionType.ReturnWork
                        WF_Fix_ProcessStepResult_ID = Enums.WF_Fix_ProcessStepResult.ProcessRejected
                End Select

                ' Unlike INSERT_, the step's RecordRowID is not touched here; only its result is
                ' set.
                If Not DBTable_WF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(WF_WorkParams_.WF_ProcessStep_ID, WF_Fix_ProcessStepResult_ID) Then
                    GoTo Err_
                End If
            End If
            '--------------------------------------------------------
            tr.Commit()
            _return = True
Err_:
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message

        Finally
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
            If _return = False Then
                PublicVariables.Err_.MsgErr()
            End If
        End Try

        Return _return
    End Function
#End Region

#Region "SHOW_INFO_"
    '=================================
    ' Show info
    '=================================
    Private Sub SHOW_INFO_()
        ' ErrorYN becomes True only once loading completes; if it stays False the stored error is
        ' shown.
        Dim ErrorYN As Boolean = False
        PublicVariables.Err_.ClearErr()
        Try
            Dim DBTable_SL_PriceListH As New ERP_DatabaseLayer.Sale.SL_PriceListH
            Dim DT_SL_PriceListH As New DataTable
            ' If no row matches RowID_ the header fields keep their current values, but the detail
            ' grid is still reloaded.
            DT_SL_PriceListH = DBTable_SL_PriceListH.Select_By_RowID(Me.RowID_)
            If DT_SL_PriceListH.Rows.Count > 0 Then
                ' Null database values fall back to -1, empty strings and False.
                Me.ucfSL_SaleCenter.ID = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT_SL_PriceListH.Rows(0)("SL_SaleCenter_ID"), -1), Double)
                Me.ucFDate.Value = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT_SL_PriceListH.Rows(0)("FDate"), "")
                Me.ucFDateStart.Value = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT_SL_PriceListH.Rows(0)("FDateStart"), "")
                Me.txtDocNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT_SL_PriceListH.Rows(0)("DocNo"), "")
                Me.txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT_SL_PriceListH.Rows(0)("RowDesc"), "")
                Me.chkIsVoid.Checked = WelmeviaLibrary.WelmeviaValidation.Validating.GetBooleanValue(DT_SL_PriceListH.Rows(0)("IsVoid"), False)
            End If

            Fill_Grid()

            ErrorYN = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        If ErrorYN = False Then
            PublicVariables.Err_.MsgErr()
        End If
    End Sub
#End Region

#Region "Fill Grid"
    '=================================
    ' Fill Grid
    '=================================
    Public Sub Fill_Grid()
        Dim DT_Main As New DataTable

        ' The selected detail row is captured before the data source is replaced, because
        ' rebinding loses the grid's position.
        Set_current_RowID()

        Dim DBTable_SL_PriceListD As New ERP_DatabaseLayer.Sale.SL_PriceListD
        ' Details are fetched by header RowID_; with -1 no saved header is matched.
        DT_Main = DBTable_SL_PriceListD.Select_All(Me.RowID_, "")

        Me.GridEX1.DataSource = DT_Main

        ' Selects again the row captured by Set_current_RowID, matched on its RowID column.
        Me.GridEX1.Find(Me.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, Me.current_RowID, -1, 1)
    End Sub

    'Set Current RowID
    Private Sub Set_current_RowID()
        ' Starts at -1 so each early exit below leaves no row to select again.
        Me.current_RowID = -1
        If Me.GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(Me.GridEX1.CurrentRow) Then Exit Sub
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' A missing or non-numeric RowID cell also yields -1.
        Me.current_RowID = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1), Long)
    End Sub
#End Region

#Region "FormLoadEvents"
    '===========================================================
    ' Form Load Events
    '===========================================================
    Private Sub FormLoadEvents()
        Me.txtRowDesc.MaxLength = 500
        Me.txtDocNo.MaxLength = 20
        '-----------------------
        Set_ucf_Properties_ucfSL_SaleCenter()
        '-----------------------
        Dim PageTitle As String = "اعلامیه قیمت فروش"
        '------------------------------------------
        Select Case FormMode_
            ' New_: the header controls start locked, then clicking New Header unlocks them with a
            ' proposed number and today's dates.
            Case Enums.FrmNewEditModes.New_
                Me.Text = "افزودن " + PageTitle
                Me.PanelDetail.Enabled = False
                '----------------------
                Me.btnNewHeader.Enabled = True
                Me.btnEditHeader.Enabled = False
                Me.btnSaveHeader.Enabled = False
                Set_FormMode_Header(Enums.FrmNewEditModes.View)
                Me.btnNewHeader.PerformClick()
            ' Edit: the header is loaded locked while detail rows are editable, and the user
            ' presses Edit to change the header; starting another header is hidden.
            Case Enums.FrmNewEditModes.Edit
                Me.Text = "ویرایش " + PageTitle
                Me.btnSaveHeader.Enabled = False
                SHOW_INFO_()
                '----------------------
                Me.PanelDetail.Enabled = True
                Me.btnNewHeader.Enabled = False
                Me.btnNewHeader.Visible = False
                Me.btnEditHeader.Enabled = True
                Me.btnSaveHeader.Enabled = False
                Set_FormMode_Header(Enums.FrmNewEditModes.View)
            ' View: the header controls and the add, edit and delete buttons are disabled or
            ' hidden, while the detail panel stays enabled so rows can still be browsed.
            Case Enums.FrmNewEditModes.View
                Me.Text = "مشاهده " + PageTitle
                '----------------------
                Me.btnSaveHeader.Enabled = False
                Me.btnEditHeader.Enabled = False

                Me.ucFDate.ButtonEnabled = False
                Me.txtRowDesc.ReadOnly = True
                Me.txtRowDesc.TabStop = False
                Me.txtRowDesc.BackColor = SystemColors.Info
                Me.txtDocNo.ReadOnly = True
                Me.txtDocNo.TabStop = False
                Me.txtDocNo.BackColor = SystemColors.Info
                '----------------------
                SHOW_INFO_()
                '----------------------
                Me.PanelDetail.Enabled = True
                Me.btnNewHeader.Enabled = False
                Me.btnNewHeader.Visible = False
                Me.btnEditHeader.Visible = False
                Me.btnSaveHeader.Visible = False
                Me.btnEditHeader.Enabled = False
                Me.btnSaveHeader.Enabled = False
                Set_FormMode_Header(Enums.FrmNewEditModes.View)
                Me.btnAdd.Enabled = False
                Me.btnEdit.Enabled = False
                Me.btnDelete.Enabled = False
        End Select

        ' The size at load becomes the minimum, so the window cannot shrink below its designed
        ' layout.
        Me.MinimumSize = Me.Size

        SetUserAccess()

        LoadSettings()

        ' Workflow setup runs last, so its button changes override the mode-specific states set
        ' above.
        If WorkflowMode Then
            Set_WorkflowMode()
        End If
    End Sub
    '--------------------------
    Private Sub Set_ucf_Properties_ucfSL_SaleCenter()
        ' Configures the sale-center picker's connection and filter; the filter limits it to the
        ' current company's centers.
        With Me.ucfSL_SaleCenter
            .ConnectionString = PublicVariables.CnString
            Dim WhereClause As String = ""
            WhereClause &= "(GN_Company_ID = " + PublicVariables.CurrentCompanyInfo_.RowID.ToString + ") " + vbCrLf

            Dim SL_SaleCenter_ID As Long = -1
            Dim DBTable_SL_PriceListH As New ERP_DatabaseLayer.Sale.SL_PriceListH
            Dim DT_SL_PriceListH As DataTable
            DT_SL_PriceListH = DBTable_SL_PriceListH.Select_By_RowID(Me.RowID_)
            If DT_SL_PriceListH.Rows.Count > 0 Then
                SL_SaleCenter_ID = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT_SL_PriceListH.Rows(0)("SL_SaleCenter_ID"), -1), Long)
            End If
            ' Allows active centers plus the one already stored on this header; for example
            ' company 3 and center 7 give (GN_Company_ID = 3) AND ((IsActive=1) OR (RowID = 7)),
            ' while with no saved header the ID stays -1.
            WhereClause &= "AND ((IsActive=1) OR (RowID = " & SL_SaleCenter_ID & "))" & vbCrLf

            .WhereClause = WhereClause
        End With
    End Sub
    '--------------------------
    Private Sub Set_FormMode_Header(ByVal _FormModeHeader As Enums.FrmNewEditModes)
        ' Applies the editable or locked look to the header controls; FormMode_ itself is not
        ' changed.
        Select Case _FormModeHeader
            ' The IsVoid checkbox is hidden for a new header, and INSERT_ does not save it.
            Case Enums.FrmNewEditModes.New_
                Me.ucFDate.ButtonEnabled = True
                Me.ucFDateStart.ButtonEnabled = True
                Me.txtRowDesc.ReadOnly = False
                Me.txtRowDesc.TabStop = True
                Me.txtRowDesc.BackColor = SystemColors.Window
                Me.txtDocNo.ReadOnly = False
                Me.txtDocNo.BackColor = SystemColors.Window
                '-----------------------
                Me.chkIsVoid.Visible = False
                Me.chkIsVoid.Enabled = False
                '-----------------------
                Me.ucfSL_SaleCenter.ButtonEnabled = True

            ' Edit shows IsVoid enabled so a saved header can be voided.
            Case Enums.FrmNewEditModes.Edit
                Me.ucFDate.ButtonEnabled = True
                Me.ucFDateStart.ButtonEnabled = True
                Me.txtRowDesc.ReadOnly = False
                Me.txtRowDesc.TabStop = True
                Me.txtRowDesc.BackColor = SystemColors.Window
                Me.txtDocNo.ReadOnly = False
                Me.txtDocNo.BackColor = SystemColors.Window
                '-----------------------
                Me.chkIsVoid.Visible = True
                Me.chkIsVoid.Enabled = True
                '-----------------------
                Me.ucfSL_SaleCenter.ButtonEnabled = True

            ' View shows IsVoid disabled and gives the read-only text boxes the Info background
            ' colour.
            Case Enums.FrmNewEditModes.View
                Me.ucFDate.ButtonEnabled = False
                Me.ucFDateStart.ButtonEnabled = False
                Me.txtRowDesc.ReadOnly = True
                Me.txtRowDesc.TabStop = False
                Me.txtRowDesc.BackColor = SystemColors.Info
                Me.txtDocNo.ReadOnly = True
                Me.txtDocNo.TabStop = False
                Me.txtDocNo.BackColor = SystemColors.Info
                '-----------------------
                Me.chkIsVoid.Visible = True
                Me.chkIsVoid.Enabled = False
                '-----------------------
                Me.ucfSL_SaleCenter.ButtonEnabled = False

        End Select
    End Sub
    '--------------------------
    Private Sub CLEAR_DATA_()
        ' The dates are not cleared here; callers set or clear them.
        Me.txtRowDesc.Text = ""
        Me.txtDocNo.Text = ""
        Me.chkIsVoid.Checked = False
        ' An ID of -1 leaves the sale-center picker with no selection.
        Me.ucfSL_SaleCenter.ID = -1
    End Sub
    '--------------------------
    Private Sub Show_New_DocNo()
        Try
            Dim DBTable_SL_PriceListH As New ERP_DatabaseLayer.Sale.SL_PriceListH
            ' Any database failure is ignored and leaves the number box as it was.
            Me.txtDocNo.Text = DBTable_SL_PriceListH.Get_New_DocNo.ToString
        Catch ex As Exception

        End Try
    End Sub
    '--------------------------
    Private Sub Set_WorkflowMode()
        ' In workflow mode the save button starts disabled; the New and Edit buttons enable it
        ' again.
        If WorkflowMode Then
            Me.btnSaveHeader.Enabled = False

        End If
    End Sub
    '--------------------------
    Private Sub LoadSettings()
        Try
            ' Failures in grid styling are ignored, so the form still opens.
            SetDatagridviewStyle(GridEX1)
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
#End Region

#Region "GridD1D2 Box"
    '=================================================================================
    ' روال دکمه های مربوط به  GridD1D2 
    '=================================================================================
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        ' The detail form is modal and is disposed after it closes; it receives this header's
        ' RowID and this form as its caller.
        Using __SL_FrmNewPriceListD As New SL_FrmNewPriceListD
        With __SL_FrmNewPriceListD
            .CalledForm_ = Me
            .SL_PriceListH_ID_ = Me.RowID_
            .ShowDialog()
        End With
        End Using
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        ' Requires a current data row; inside this method the local RowID_ holds the detail row's
        ' ID and hides the form's field.
        If Me.GridEX1.RowCount = 0 Then Exit Sub
        If Me.GridEX1.CurrentRow Is Nothing Then Exit Sub
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim RowID_ As Long = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1), Long)
        Using __SL_FrmNewPriceListD As New SL_FrmNewPriceListD
        With __SL_FrmNewPriceListD
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.Edit
            .RowID_ = RowID_
            .ShowDialog()
        End With
        End Using
    End Sub

    Private Sub btnView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnView.Click
        If Me.GridEX1.RowCount = 0 Then Exit Sub
        If Me.GridEX1.CurrentRow Is Nothing Then Exit Sub
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' Same checks as edit, but the detail form opens in View mode.
        Using __SL_FrmNewPriceListD As New SL_FrmNewPriceListD
        With __SL_FrmNewPriceListD
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.View
            .RowID_ = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1), Long)
            .ShowDialog()
        End With
        End Using
    End Sub

    Private Sub btnDelete_Click(sender As System.Object, e As System.EventArgs) Handles btnDelete.Click
        DeleteRecord()
    End Sub
    '------------------------
    Private Sub DeleteRecord()
        ' Nothing is done without a selection or if the user answers No; otherwise every selected
        ' row is deleted in one transaction.
        Dim Cnt_ As Integer = Me.GridEX1.SelectedItems.Count
        If Cnt_ = 0 Then Exit Sub
        If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = Microsoft.VisualBasic.MsgBoxResult.No Then Exit Sub
        Dim ErrorYN As Boolean = False
        PublicVariables.Err_.ClearErr()
        Dim cn As SqlClient.SqlConnection = New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Cnt As Integer = 0
        ' The progress bar counts one step per selected row.
        With Me.ProgressBarItem1
            .Visible = True
            .Maximum = Cnt_
            .Minimum = 0
            .Value = 0
        End With
        Try
            '------------------------
            cn.Open()
            Dim tr As SqlClient.SqlTransaction = cn.BeginTransaction
            Dim DBTable_SL_PriceListD As New ERP_DatabaseLayer.Sale.SL_PriceListD(tr, cn)
            '------------------------
            For Each GridEXSelectedItem_ As Janus.Windows.GridEX.GridEXSelectedItem In Me.GridEX1.SelectedItems
                Dim RowID As Long = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEXSelectedItem_.GetRow.Cells("RowID").Value, -1), Long)
                '________________________________________________________________
                If DBTable_SL_PriceListD.Delete_(CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(RowID, -1), Long)) Then
                    Cnt += 1
                Else
                    ' On the first failed delete the grid moves to that row and the loop stops;
                    ' the transaction is left uncommitted, so earlier deletes in this batch are
                    ' discarded too.
                    Me.GridEX1.MoveTo(GridEXSelectedItem_.GetRow())
                    GoTo Err_
                End If
                '________________________________________________________________
                Me.ProgressBarItem1.Value += 1
                ' Lets the progress bar repaint while the deletes run.
                My.Application.DoEvents()
            Next
            tr.Commit()
            ' Here ErrorYN being True means success, as in SHOW_INFO_.
            ErrorYN = True
Err_:
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        Finally
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
        End Try
        ' The grid reload and the count message come only after a committed delete of at least one
        ' row; for example, 3 selected rows all deleted report a count of 3.
        If ErrorYN = True Then
            If Cnt > 0 Then
                Fill_Grid()
                Msg.Info("تعداد " + Cnt.ToString + " رکورد حذف گردید ")
            End If
        Else
            PublicVariables.Err_.MsgErr()
        End If
        ' The progress bar is hidden on both the success and the failure path.
        Me.ProgressBarItem1.Visible = False
    End Sub
#End Region
End Class
