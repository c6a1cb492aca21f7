' Maintains one purchase order header and lets its detail lines be added, edited, batch-updated
' and deleted against it. FormLoadEvents shapes the form from FormMode_, which callers set before
' showing it; the header buttons then toggle the header fields between view and entry, and
' CancelMode_ turns the exit button into a cancel that restores the last saved state. SaveData
' runs Validating_ and then INSERT_ or UPDATE_, each inside its own SQL transaction, and
' afterwards refreshes the calling list or the workflow cartable. RowID_ is the shared key: while
' it is -1 no header exists and the detail panel stays disabled, and once it is set it is the
' parent id handed to every detail form. Moving through the detail grid reloads the two lower
' grids for the selected line.
Imports System.Data.SqlClient
Imports DevComponents.DotNetBar
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer.Warehouse
Imports ERP_WinFormApp.General.GN_Validation
Imports ERP_WinFormApp.ClsGeneral
Imports ERP_DatabaseLayer

Public Class PR_FrmNewPurchaseOrderH

    ''' <summary>
    ''' Chosen by the caller before the form loads and never changed by the form itself; the header
    ''' buttons only change whether the fields can be edited. In Add mode SaveData picks insert or
    ''' update from RowID_, so a header saved once and then edited again in the same session is
    ''' updated rather than inserted twice.
    ''' </summary>
    Public FormMode_ As FrmNewEditModes = FrmNewEditModes.Add
    ''' <summary>
    ''' Key of the header being shown. -1 means nothing is saved yet. INSERT_ sets it after a
    ''' successful insert, SHOW_INFO_ and Fill_Grid read by it, and the detail forms receive it as
    ''' their parent id.
    ''' </summary>
    Public RowID_ As Long = -1
    ''' <summary>
    ''' When this is a visible PR_FrmSelectPurchaseOrderH, SaveData reloads its grid after each
    ''' save.
    ''' </summary>
    Public CalledForm_ As Form = Nothing

    ''' <summary>
    ''' True while the header fields are open for entry or editing. It makes btnExit, and Escape,
    ''' which clicks it, undo the entry instead of closing the form.
    ''' </summary>
    Dim CancelMode_ As Boolean = False
    ''' <summary>
    ''' Detail row key that Fill_Grid remembers so the same line is selected again after the grid is
    ''' rebound; -1 when no line was current.
    ''' </summary>
    Dim current_RowID As Long = -1

    ''' <summary>
    ''' Selected vendor link key; -1 means none, and Validating_ refuses to save while it is -1. The
    ''' picker sets it, the remove button and CLEAR_DATA_ clear it, and SHOW_INFO_ reloads it.
    ''' </summary>
    Dim GN_Person_GN_Fix_PersonType_ID_Vendor_ As Long = -1
    ''' <summary>
    ''' Follows the same rules as the vendor key, for the supplier picker.
    ''' </summary>
    Dim GN_Person_GN_Fix_PersonType_ID_Supplier_ As Long = -1

    ''' <summary>
    ''' When True, WF_WorkParams_ must be set before the form is used, because INSERT_, UPDATE_ and
    ''' SaveData read its process step id and function type directly.
    ''' </summary>
    Public WorkflowMode As Boolean = False
    Public WF_WorkParams_ As Workflow.WF_WorkParams = Nothing

#Region "Form Control Events"
    ''' <summary>
    ''' Starts a fresh header. The fields are cleared and RowID_ is reset before Fill_Grid, so the
    ''' detail grid reloads for the empty key instead of the previous order. The detail panel stays
    ''' off until SaveData has a real RowID_.
    ''' </summary>
    Private Sub btnNewHeader_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNewHeader.Click
        CLEAR_DATA_()
        RowID_ = -1
        Fill_Grid()

        btnNewHeader.Enabled = False
        btnEditHeader.Enabled = False
        PanelDetail.Enabled = False

        btnSaveHeader.Enabled = True
        CancelMode_ = True
        btnExit.Text = "انصراف"

        Set_FormMode_Header(FormModeHeader:=FrmNewEditModes.Add)
        ' Proposes the next document number. The user may overwrite it, and Validating_ still
        ' checks it for uniqueness.
        Show_New_DocNo()

        ' Defaults the date to today's Persian calendar date. TabStop is cleared so Tab skips the
        ' date box.
        ucFDate.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        ucFDate.TabStop = False

        btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Focus()
    End Sub
    ''' <summary>
    ''' Only opens the header fields for editing and leaves FormMode_ as it is. In an Add-mode form
    ''' the next save therefore goes through the Add branch and updates, because RowID_ is already
    ''' set.
    ''' </summary>
    Private Sub btnEditHeader_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEditHeader.Click
        btnNewHeader.Enabled = False
        btnEditHeader.Enabled = False
        PanelDetail.Enabled = False

        btnSaveHeader.Enabled = True
        CancelMode_ = True
        btnExit.Text = "انصراف"

        Set_FormMode_Header(FormModeHeader:=FrmNewEditModes.Edit)
        ucFDate.TabStop = False
        txtRowDesc.Focus()

        Dim objOUTH As New WH_OutputDocD
        If objOUTH.Get_Count_RowID(RowID_) > 0 Then
        End If
    End Sub
    ''' <summary>
    ''' Outside cancel mode the form simply closes. In cancel mode the header is put back to its
    ''' saved state according to FormMode_; the View case makes no change.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        If CancelMode_ = False Then
            Me.Close()
        Else
            Select Case FormMode_
                Case FrmNewEditModes.View
                Case FrmNewEditModes.Add
                    btnSaveHeader.Enabled = False
                    btnNewHeader.Enabled = True

                    CancelMode_ = False
                    btnExit.Text = "خروج"

                    ' No header was ever saved, so there is nothing to reload. Every field,
                    ' including the date and document number, is emptied and the detail side stays
                    ' locked.
                    If RowID_ = -1 Then
                        PanelDetail.Enabled = False
                        btnEditHeader.Enabled = False

                        CLEAR_DATA_()
                        ucFDate.Value = ""
                        txtDocNo.Text = ""

                    Else
                        ' A saved header exists, so SHOW_INFO_ reloads it from the database and
                        ' discards whatever was typed since the edit began.
                        If RowID_ <> -1 Then
                            PanelDetail.Enabled = True
                            btnEditHeader.Enabled = True

                            SHOW_INFO_()
                        End If
                    End If

                    Set_FormMode_Header(FormModeHeader:=FrmNewEditModes.View)
                Case FrmNewEditModes.Edit
                    btnSaveHeader.Enabled = False
                    btnEditHeader.Enabled = True

                    PanelDetail.Enabled = True

                    CancelMode_ = False
                    btnExit.Text = "خروج"

                    ' Reloading discards unsaved changes to the header fields and to the person
                    ' picks.
                    SHOW_INFO_()
                    Set_FormMode_Header(FormModeHeader:=FrmNewEditModes.View)
            End Select
        End If
    End Sub
    Private Sub btnSaveHeader_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveHeader.Click
        SaveData()
    End Sub
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub
    ''' <summary>
    ''' Escape goes through btnExit, so it behaves exactly like the button and closes or cancels
    ''' depending on CancelMode_. Insert adds a detail line only while btnAdd is shown.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()

            Case Keys.F2

            Case Keys.F3

            Case Keys.Insert
                If btnAdd.Visible = True Then
                    btnAdd.PerformClick()
                End If
        End Select
    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Enter acts like Tab in these boxes. Marking the key handled and suppressed keeps it from
    ''' reaching the text box, so the sent Tab is its only effect.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowDesc.KeyDown, txtDocNo.KeyDown, txtConditions.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub
    ''' <summary>
    ''' Each change of the current cell in the detail grid reloads both lower grids for the newly
    ''' selected line.
    ''' </summary>
    Private Sub GridEX1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.CurrentCellChanged
        Fill_Grid_2()
        Fill_Grid_3()
    End Sub
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
            Case Else

        End Select
    End Sub
    ''' <summary>
    ''' A double-click goes through btnEdit, so its empty-grid and current-row guards apply.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        btnEdit.PerformClick()
    End Sub
    Private Sub GridEX1_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick

    End Sub
    ''' <summary>
    ''' Only the RFPH_DocNo column button acts: it opens the linked request-for-purchase header
    ''' read-only and modeless. The guards skip empty grids and rows whose RowIndex is below zero.
    ''' </summary>
    Private Sub GridEX3_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX3.ColumnButtonClick
        If GridEX3.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX3.CurrentRow) Then Exit Sub

        If GridEX3.CurrentRow.RowIndex < 0 Then Exit Sub

        Select Case e.Column.Key.ToUpper
            Case "RFPH_DocNo".ToUpper
                ' An empty or non-numeric cell becomes -1 through the fallback, and then nothing
                ' is opened.
                Dim PR_RequestForPurchaseH_ID As Long = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX3.CurrentRow.Cells("PR_RequestForPurchaseH_ID").Value, decimal.MinusOne), Long)
                If PR_RequestForPurchaseH_ID = -1 Then Exit Sub

                Dim obj As New PR_FrmNewRequestForPurchaseH
                With obj
                    .RowID_ = PR_RequestForPurchaseH_ID
                    .CalledForm_ = Me
                    .FormMode_ = FrmNewEditModes.View

                    .Show()
                    .Focus()
                End With
            Case Else

        End Select
    End Sub
    ''' <summary>
    ''' Opens the person chooser limited to the vendor person type. Only when the user confirms a
    ''' choice are the key, code and name updated; focus then moves on to the supplier picker.
    ''' Exceptions are caught with no message.
    ''' </summary>
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Vendor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Click
        Try
            With New GN_FrmReturnPerson_PersonType
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Vendor
                .ShowDialog()
                If .IsSelected Then
                    GN_Person_GN_Fix_PersonType_ID_Vendor_ = .ReturnRowID
                    Dim ObjGN_Person_GN_Fix_PersonType As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType

                    txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = ObjGN_Person_GN_Fix_PersonType.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Vendor_)
                    txtGN_Person_ID_N_Vendor.Text = ObjGN_Person_GN_Fix_PersonType.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Vendor_)

                    btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Focus()
                End If
                ' A form shown with ShowDialog is not disposed when it closes, so it is disposed
                ' here.
                .Dispose()
            End With
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Setting -1 makes Validating_ require a new vendor before the next save.
    ''' </summary>
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Vendor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Click
        GN_Person_GN_Fix_PersonType_ID_Vendor_ = -1

        txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = ""
        txtGN_Person_ID_N_Vendor.Text = ""
    End Sub
    ''' <summary>
    ''' Same flow as the vendor picker, for the supplier person type; focus then goes to the
    ''' conditions box.
    ''' </summary>
    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Supplier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Click
        Try
            With New GN_FrmReturnPerson_PersonType
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Supplier
                .ShowDialog()
                If .IsSelected Then
                    GN_Person_GN_Fix_PersonType_ID_Supplier_ = .ReturnRowID
                    Dim ObjGN_Person_GN_Fix_PersonType As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType

                    txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text = ObjGN_Person_GN_Fix_PersonType.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Supplier_)
                    txtGN_Person_ID_N_Supplier.Text = ObjGN_Person_GN_Fix_PersonType.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Supplier_)

                    txtConditions.Focus()
                End If
                .Dispose()
            End With
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Setting -1 makes Validating_ require a new supplier before the next save.
    ''' </summary>
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Supplier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Supplier.Click
        GN_Person_GN_Fix_PersonType_ID_Supplier_ = -1

        txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text = ""
        txtGN_Person_ID_N_Supplier.Text = ""
    End Sub
#End Region

#Region "Sub Routines"
    ''' <summary>
    ''' An Add-mode save first needs the access check for 59010 to pass. After Validating_, Add mode
    ''' inserts when RowID_ is -1 and otherwise updates the header saved earlier in this session;
    ''' Edit mode always updates. On success the header is locked again and the detail panel is
    ''' enabled, since detail lines need the saved RowID_. Any failure returns before the caller or
    ''' the cartable is refreshed.
    ''' </summary>
    Private Sub SaveData()
        If FormMode_ = FrmNewEditModes.Add Then
            If ERP_DatabaseLayer.General.Functions.IsAccess(59010, True) = False Then
                Exit Sub
            End If
        End If

        If Validating_() = False Then Exit Sub

        Select Case FormMode_
            Case FrmNewEditModes.Add
                If RowID_ = -1 Then
                    If INSERT_() = False Then Exit Sub
                Else
                    If RowID_ <> -1 Then
                        If UPDATE_() = False Then Exit Sub
                    End If
                End If

                btnSaveHeader.Enabled = False
                btnNewHeader.Enabled = True
                btnEditHeader.Enabled = True
                PanelDetail.Enabled = True

                CancelMode_ = False
                btnExit.Text = "خروج"

                Set_FormMode_Header(FormModeHeader:=FrmNewEditModes.View)

                ' In workflow mode the new-header button is hidden after the first save, so this
                ' form cannot start a second header for the same step.
                If WorkflowMode Then
                    btnNewHeader.Visible = False
                End If
            Case FrmNewEditModes.Edit
                If UPDATE_() = False Then Exit Sub

                btnSaveHeader.Enabled = False
                btnEditHeader.Enabled = True
                PanelDetail.Enabled = True

                CancelMode_ = False
                btnExit.Text = "خروج"

                Set_FormMode_Header(FormModeHeader:=FrmNewEditModes.View)
        End Select

        ' Refreshes the calling list only while it is still visible. In Edit mode the saved row is
        ' found again by RowID_, so the list keeps pointing at the edited order.
        If IsNothing(CalledForm_) = False Then
            If TypeOf (Me.CalledForm_) Is PR_FrmSelectPurchaseOrderH Then
                With CType(Me.CalledForm_, PR_FrmSelectPurchaseOrderH)
                    If .Visible = True Then
                        .Fill_Grid()
                        If FormMode_ = FrmNewEditModes.Edit Then
                            .GridEX1.Find(.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                        End If
                    End If
                End With
            End If
        End If

        ' If the workflow cartable is open, refreshes it and reselects the row of the current
        ' process step.
        If WorkflowMode Then
            If WF_FrmCartable.Visible Then
                WF_FrmCartable.Fill_Grid()
                WF_FrmCartable.GridEX1.Find(WF_FrmCartable.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, WF_WorkParams_.WF_ProcessStep_ID, -1, 1)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Trims the three text boxes, collapses extra blanks and applies GetFarsi, writing the results
    ''' back so that what is saved is what the user sees. Missing insert or edit rights leave
    ''' through Exit Function, which returns the default False. The remaining checks run in order,
    ''' and the first failure shows its message, focuses the control at fault and returns False.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim obj_MH As New Purchase.PR_PurchaseOrderH
        Dim obj_MD As New Purchase.PR_PurchaseOrderD

        txtDocNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtDocNo.Text.Trim)
        txtConditions.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtConditions.Text.Trim)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)

        txtDocNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtDocNo.Text.Trim)
        txtConditions.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtConditions.Text.Trim)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text.Trim)

        If FormMode_ = FrmNewEditModes.Add Then
            If General.GN_Validation.CanInsert(True) = False Then Exit Function
        Else
            If FormMode_ = FrmNewEditModes.Edit Then
                If General.GN_Validation.CanEdit(True) = False Then Exit Function
            End If
        End If

        If GN_Person_GN_Fix_PersonType_ID_Vendor_ = -1 Then
            WelmeviaLibrary.Msg.Err("فروشنده را انتخاب کنید", "خطا")
            btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Focus()
            Return False
        End If

        If GN_Person_GN_Fix_PersonType_ID_Supplier_ = -1 Then
            WelmeviaLibrary.Msg.Err("کارپرداز را انتخاب کنید", "خطا")
            btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Focus()
            Return False
        End If

        If txtDocNo.Text.Trim = "" Then
            WelmeviaLibrary.Msg.Err("شماره برگه را وارد کنید", "خطا")
            txtDocNo.Focus()
            Return False
        End If

        ' The document number must be a whole number from 1 to Long.MaxValue. For example "0" and
        ' "-5" fail the range test, while "12.5" passes IsNumeric and the range test but is
        ' rejected for containing a point. Passing here also keeps the CLng calls in the
        ' uniqueness check, INSERT_ and UPDATE_ valid.
        If Not IsNumeric(txtDocNo.Text) Then
            WelmeviaLibrary.Msg.Err("شماره برگه صحیح نمی باشد", "خطا")
            txtDocNo.Focus()
            Return False
        Else
            If CType(txtDocNo.Text, Decimal) <= 0 OrElse CType(txtDocNo.Text, Decimal) > Long.MaxValue Then
                WelmeviaLibrary.Msg.Err("شماره برگه صحیح نمی باشد", "خطا")
                txtDocNo.Focus()
                Return False
            ElseIf txtDocNo.Text.Contains(".") Then
                WelmeviaLibrary.Msg.Err("شماره برگه صحیح نمی باشد", "خطا")
                txtDocNo.Focus()
                Return False
            End If
        End If

        ' Test_Date returns an empty string for a valid date and otherwise the error text, which
        ' is then shown as the message.
        If Not WelmeviaLibrary.FarsiDate.Test_Date(ucFDate.Value) = "" Then
            WelmeviaLibrary.Msg.Err(WelmeviaLibrary.FarsiDate.Test_Date(ucFDate.Value), "خطا")
            ucFDate.Focus()
            Return False
        End If

        ' RowID_ is passed so the header's own row is left out of the comparison. An update may
        ' keep its number, while a new header (RowID_ -1) is compared with all rows.
        If obj_MH.IsUnique_DocNo(CLng(txtDocNo.Text), RowID_) = False Then
            WelmeviaLibrary.Msg.Err("شماره برگه تکراری می باشد", "خطا")
            txtDocNo.Focus()
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Inserts the header inside one transaction and, in workflow mode, ties it to the process step
    ''' in the same transaction. Insert_ reports only success, so a fresh unique identifier is
    ''' stored with the row and then used to look up the new row's key. Any failing step leaves
    ''' through Exit Try with res still False, so nothing is committed. The collected error is shown
    ''' after the connection is closed, and SqlConnection.Close rolls back a pending transaction.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim res As Boolean = False
        Err_.ClearErr()

        Dim CN_ As New SqlConnection(PublicVariables.CnString)
        Try
            CN_.Open()
            Dim Tr_ As SqlTransaction = CN_.BeginTransaction

            Dim UniqueIdentifier_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString

            Dim ObjMH As New Purchase.PR_PurchaseOrderH(Tr_, CN_)
            If ObjMH.Insert_(GN_Person_GN_Fix_PersonType_ID_Vendor_,
                             GN_Person_GN_Fix_PersonType_ID_Supplier_,
                             CLng(txtDocNo.Text),
                             ucFDate.Value,
                             txtConditions.Text,
                             txtRowDesc.Text,
                             UniqueIdentifier_) Then

                ' This local RowID_ hides the form field, so Me.RowID_ is needed to copy the new
                ' key into the field that Fill_Grid and the detail forms use.
                Dim RowID_ As Long = CLng(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("PR_PurchaseOrderH",
                                                                              UniqueIdentifier_))
                Me.RowID_ = RowID_

                If WorkflowMode Then
                    Dim objWF_ProcessStep As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(Tr_, CN_)
                    Dim dt_WF_ProcessStep As DataTable = objWF_ProcessStep.Select_By_RowID(
                        WF_WorkParams_.WF_ProcessStep_ID)
                    ' A step whose RecordRowID is already set (not -1) has already produced its
                    ' record, so a second insert for it is refused with an explanation.
                    If dt_WF_ProcessStep.Rows.Count > 0 Then
                        Dim WF_ProcessStep_RecordRowID As Long = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_WF_ProcessStep.Rows(0).Item("RecordRowID"), decimal.MinusOne), Long)
                        If WF_ProcessStep_RecordRowID <> -1 Then
                            Err_.ErrDesc = "این کار قبلآ انجام شده است" &
                                vbCrLf & "در صورت نیاز از طریق کارتابل کار مورد نظر را ویرایش کنید"

                            Exit Try
                        End If
                    End If

                    ' Records the new header's key on the step and then marks the step Submited;
                    ' both writes must succeed before the commit.
                    If objWF_ProcessStep.Update_RecordRowID(WF_WorkParams_.WF_ProcessStep_ID,
                                                    RowID_) = False Then
                        Exit Try
                    End If


                    If objWF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(
                        WF_WorkParams_.WF_ProcessStep_ID,
                        Enums.WF_Fix_ProcessStepResult.Submited) = False Then
                        Exit Try
                    End If
                End If

                Tr_.Commit()
                res = True
            End If

        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try

        If CN_.State = ConnectionState.Open Then CN_.Close()
        If res = False Then Err_.MsgErr()

        Return res

    End Function
    ''' <summary>
    ''' Updates header row RowID_ in one transaction. In workflow mode the step result comes from
    ''' the function type: PrimaryEdit gives Submited, Accept gives Reject, and any other type keeps
    ''' the initial Reject. For example, an edit opened from a PrimaryEdit step marks the step
    ''' Submited. A failed update or step write leaves res False, skips the commit and shows the
    ''' error.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim res As Boolean = False
        Err_.ClearErr()

        Dim CN_ As New SqlConnection(PublicVariables.CnString)
        Try
            CN_.Open()
            Dim Tr_ As SqlTransaction = CN_.BeginTransaction

            Dim ObjMH As New Purchase.PR_PurchaseOrderH(Tr_, CN_)

            If ObjMH.Update_(RowID_,
                             GN_Person_GN_Fix_PersonType_ID_Vendor_,
                             GN_Person_GN_Fix_PersonType_ID_Supplier_,
                             CLng(txtDocNo.Text),
                             ucFDate.Value,
                             txtConditions.Text,
                             txtRowDesc.Text) Then


                If WorkflowMode Then
                    Dim objWF_ProcessStep As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(Tr_, CN_)
                    Dim WF_Fix_ProcessStepResult As Enums.WF_Fix_ProcessStepResult =
                        Enums.WF_Fix_ProcessStepResult.Reject
                    Select Case WF_WorkParams_.WF_Fix_FunctionType_ID
                        Case Enums.WF_Fix_FunctionType.PrimaryEdit
                            WF_Fix_ProcessStepResult = Enums.WF_Fix_ProcessStepResult.Submited
                        Case Enums.WF_Fix_FunctionType.Accept
                            WF_Fix_ProcessStepResult = Enums.WF_Fix_ProcessStepResult.Reject
                    End Select
                    If objWF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(
                        WF_WorkParams_.WF_ProcessStep_ID,
                        WF_Fix_ProcessStepResult) = False Then
                        Exit Try
                    End If
                End If

                Tr_.Commit()
                res = True
            End If
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try

        If CN_.State = ConnectionState.Open Then CN_.Close()
        If res = False Then
            Err_.MsgErr()
        End If

        Return res
    End Function
    ''' <summary>
    ''' Loads header RowID_ into the fields. Null keys fall back to -1 and null texts to an empty
    ''' string, and if no row is found the fields keep their current values. The code and name boxes
    ''' are then refreshed from the two person keys, and the detail grid is reloaded.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim res As Boolean = False
        Err_.ClearErr()

        Try

            Dim ObjMH As New Purchase.PR_PurchaseOrderH
            Dim dt As New DataTable
            dt = ObjMH.Select_By_RowID(RowID_)

            If dt.Rows.Count > 0 Then
                GN_Person_GN_Fix_PersonType_ID_Vendor_ = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("GN_Person_GN_Fix_PersonType_ID_Vendor"), decimal.MinusOne), Long)
                GN_Person_GN_Fix_PersonType_ID_Supplier_ = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("GN_Person_GN_Fix_PersonType_ID_Supplier"), decimal.MinusOne), Long)

                ucFDate.Value = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("FDate"), "")
                txtDocNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("DocNo"), "")
                txtConditions.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("Conditions"), "")
                txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowDesc"), "")
            End If

            Dim objGN_Person_GN_Fix_PersonType As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
            txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = objGN_Person_GN_Fix_PersonType.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Vendor_)
            txtGN_Person_ID_N_Vendor.Text = objGN_Person_GN_Fix_PersonType.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Vendor_)

            Dim objGN_Person_GN_Fix_PersonType_Supplier As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
            txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text = objGN_Person_GN_Fix_PersonType_Supplier.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_Supplier_)
            txtGN_Person_ID_N_Supplier.Text = objGN_Person_GN_Fix_PersonType_Supplier.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_Supplier_)

            Fill_Grid()
            res = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try

        If res = False Then Err_.MsgErr()
    End Sub

    ''' <summary>
    ''' Rebinding the data source resets the grid position, so the current line's key is saved first
    ''' and searched for afterwards. When that key was -1, or the line no longer exists, the search
    ''' finds no row.
    ''' </summary>
    Public Sub Fill_Grid()
        Dim dt As New DataTable
        Set_current_RowID()

        Dim Obj As New Purchase.PR_PurchaseOrderD
        dt = Obj.Select_All(RowID_, "")
        GridEX1.DataSource = dt
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub
    ''' <summary>
    ''' Resets to -1 first, so any early exit yields -1, such as when there is no current row or the
    ''' current row is a group row with RowIndex below zero.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, decimal.MinusOne), Long)
    End Sub
    ''' <summary>
    ''' Sets the text limits, then shapes the form for FormMode_. Add mode starts from the view
    ''' state and clicks btnNewHeader, so the form opens ready for a new header. Edit mode loads the
    ''' record and hides the new-header button. View mode makes everything read-only and disables
    ''' every header and detail action, but leaves the panel enabled so the grids can still be
    ''' browsed.
    ''' </summary>
    Private Sub FormLoadEvents()
        txtRowDesc.MaxLength = 500
        txtConditions.MaxLength = 500
        txtDocNo.MaxLength = 20

        Dim Header_Text As String = "سفارش خرید"

        Select Case FormMode_
            Case FrmNewEditModes.Add
                Me.Text = "افزودن " & Header_Text
                PanelDetail.Enabled = False

                btnNewHeader.Enabled = True
                btnEditHeader.Enabled = False
                btnSaveHeader.Enabled = False
                Set_FormMode_Header(FormModeHeader:=FrmNewEditModes.View)

                ' PerformClick runs the whole new-header path: clearing, a new number, today's
                ' date and save enabled.
                btnNewHeader.PerformClick()
            Case FrmNewEditModes.Edit
                Me.Text = "ویرایش " & Header_Text
                btnSaveHeader.Enabled = False
                SHOW_INFO_()
                PanelDetail.Enabled = True

                btnNewHeader.Enabled = False
                btnNewHeader.Visible = False
                btnEditHeader.Enabled = True
                btnSaveHeader.Enabled = False
                Set_FormMode_Header(FormModeHeader:=FrmNewEditModes.View)

            Case FrmNewEditModes.View
                Me.Text = "مشاهده " & Header_Text
                btnSaveHeader.Enabled = False
                btnEditHeader.Enabled = False

                ucFDate.ButtonEnabled = False
                txtRowDesc.ReadOnly = True
                txtRowDesc.TabStop = False
                txtRowDesc.BackColor = SystemColors.Info

                txtDocNo.ReadOnly = True
                txtDocNo.TabStop = False
                txtDocNo.BackColor = SystemColors.Info

                txtConditions.ReadOnly = True
                txtConditions.TabStop = False
                txtConditions.BackColor = SystemColors.Info


                SHOW_INFO_()
                PanelDetail.Enabled = True

                btnNewHeader.Enabled = False
                btnNewHeader.Visible = False

                btnEditHeader.Visible = False
                btnSaveHeader.Visible = False

                btnEditHeader.Enabled = False
                btnSaveHeader.Enabled = False
                Set_FormMode_Header(FormModeHeader:=FrmNewEditModes.View)

                btnAdd.Enabled = False
                btnAdd_Batch.Enabled = False
                btnEdit.Enabled = False
                btnEdit_Batch.Enabled = False
                btnDelete.Enabled = False
                btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Enabled = False
                btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Enabled = False
                btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Enabled = False
                btnRemove_GN_Person_GN_Fix_PersonType_Supplier.Enabled = False
        End Select

        ' Taken after the mode setup, so the form cannot be shrunk below its opening size.
        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()
        ' Runs last, after the mode setup above; in Add mode it leaves on the save button that
        ' btnNewHeader just enabled.
        If WorkflowMode Then
            Set_WorkflowMode()
        End If
    End Sub

    ''' <summary>
    ''' Changes only the editability and colours of the header fields and person buttons; it never
    ''' changes FormMode_. Add and Edit set the same state. View makes the fields read-only with the
    ''' Info background and takes them out of the tab order.
    ''' </summary>
    Private Sub Set_FormMode_Header(ByVal FormModeHeader As FrmNewEditModes)
        Select Case FormModeHeader
            Case FrmNewEditModes.Add
                ucFDate.ButtonEnabled = True
                btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Enabled = True
                btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Enabled = True
                btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Enabled = True
                btnRemove_GN_Person_GN_Fix_PersonType_Supplier.Enabled = True

                txtRowDesc.ReadOnly = False
                txtRowDesc.TabStop = True
                txtRowDesc.BackColor = SystemColors.Window

                txtDocNo.ReadOnly = False
                txtDocNo.BackColor = SystemColors.Window

                txtConditions.ReadOnly = False
                txtConditions.TabStop = True
                txtConditions.BackColor = SystemColors.Window
            Case FrmNewEditModes.Edit
                ucFDate.ButtonEnabled = True
                btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Enabled = True
                btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Enabled = True
                btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Enabled = True
                btnRemove_GN_Person_GN_Fix_PersonType_Supplier.Enabled = True

                txtRowDesc.ReadOnly = False
                txtRowDesc.TabStop = True
                txtRowDesc.BackColor = SystemColors.Window

                txtDocNo.ReadOnly = False
                txtDocNo.BackColor = SystemColors.Window

                txtConditions.ReadOnly = False
                txtConditions.TabStop = True
                txtConditions.BackColor = SystemColors.Window
            Case FrmNewEditModes.View
                ucFDate.ButtonEnabled = False
                btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Enabled = False
                btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Enabled = False
                btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Enabled = False
                btnRemove_GN_Person_GN_Fix_PersonType_Supplier.Enabled = False

                txtRowDesc.ReadOnly = True
                txtRowDesc.TabStop = False
                txtRowDesc.BackColor = SystemColors.Info

                txtDocNo.ReadOnly = True
                txtDocNo.TabStop = False
                txtDocNo.BackColor = SystemColors.Info

                txtConditions.ReadOnly = True
                txtConditions.TabStop = False
                txtConditions.BackColor = SystemColors.Info
        End Select
    End Sub

    ''' <summary>
    ''' Resets the person keys to -1 and empties the header text boxes. The date and RowID_ are left
    ''' to the callers, which set them explicitly.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtRowDesc.Text = ""

        GN_Person_GN_Fix_PersonType_ID_Vendor_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = ""
        txtGN_Person_ID_N_Vendor.Text = ""

        GN_Person_GN_Fix_PersonType_ID_Supplier_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text = ""
        txtGN_Person_ID_N_Supplier.Text = ""

        txtConditions.Text = ""
        txtDocNo.Text = ""
    End Sub
    ''' <summary>
    ''' Fills in the next document number from Get_New_DocNo. On an exception the box keeps its
    ''' current, cleared text, and Validating_ then asks for a number.
    ''' </summary>
    Private Sub Show_New_DocNo()
        Try
            Dim obj_MH As New Purchase.PR_PurchaseOrderH
            txtDocNo.Text = obj_MH.Get_New_DocNo.ToString
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Rebinds the second grid to Select_All_2 for the selected detail line. With no usable current
    ''' row the key stays -1. Exceptions are caught without a message.
    ''' </summary>
    Public Sub Fill_Grid_2()
        Try
            Dim dt As DataTable
            Dim PR_PurchaseOrderD_ID As Long = -1

            If GridEX1.RowCount > 0 AndAlso IsNothing(GridEX1.CurrentRow) = False AndAlso _
                GridEX1.CurrentRow.RowIndex >= 0 Then

                PR_PurchaseOrderD_ID = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, decimal.MinusOne), Long)
            End If

            Dim Obj As New Purchase.PR_PurchaseOrderD
            dt = Obj.Select_All_2(PR_PurchaseOrderD_ID, "")

            GridEX2.DataSource = dt

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Rebinds the third grid through PR_POD_PR_RFPD for the selected detail line, using -1 when
    ''' none is current. Its rows carry the PR_RequestForPurchaseH_ID that the RFPH_DocNo column
    ''' button reads.
    ''' </summary>
    Public Sub Fill_Grid_3()
        Try
            Dim dt As DataTable
            Dim PR_PurchaseOrderD_ID As Long = -1

            If GridEX1.RowCount > 0 AndAlso IsNothing(GridEX1.CurrentRow) = False AndAlso _
                GridEX1.CurrentRow.RowIndex >= 0 Then

                PR_PurchaseOrderD_ID = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, decimal.MinusOne), Long)
            End If

            Dim Obj As New Purchase.PR_POD_PR_RFPD
            dt = Obj.Select_All(PR_PurchaseOrderD_ID, "")

            GridEX3.DataSource = dt

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens the appendix list for this header modeless, keyed by RowID_ and labelled with the
    ''' current document number. FormMode_ is passed on so that form follows the same mode.
    ''' </summary>
    Private Sub btnGN_Appendix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGN_Appendix.Click
        Dim DocumentID_ As Long = RowID_
        Dim DocNo_ As String = txtDocNo.Text

        With New GN_FrmSelectAppendix
            .IsShowMaximized = False
            .GN_Fix_AppendixType_ID_ = Enums.GN_Fix_AppendixType.PurchaseOrderH
            .DocumentID_ = DocumentID_
            .DocumentInfo_ = "ضمائم مربوط به " & _
                "سفارش خرید" & " به شماره : " & DocNo_

            .FormMode_ = FormMode_

            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' In workflow mode only an Add-mode form keeps its save button enabled.
    ''' </summary>
    Private Sub Set_WorkflowMode()
        If WorkflowMode Then
            If FormMode_ <> FrmNewEditModes.Add Then btnSaveHeader.Enabled = False
        End If
    End Sub

#End Region

#Region "اطلاعات گرید و فرم"
    ''' <summary>
    ''' Applies the shared grid style to all three grids. A styling failure is ignored so the form
    ''' still opens.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            SetDatagridviewStyle(GridEX1)
            SetDatagridviewStyle(GridEX2)
            SetDatagridviewStyle(GridEX3)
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

#Region " گريد 1 "
#Region " دکمه های عمليات گريد 1 "
    ''' <summary>
    ''' Adds a detail line modally, with the current header key as its parent.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        With New PR_FrmNewPurchaseOrderD
            .CalledForm_ = Me
            .PR_PurchaseOrderH_ID_ = RowID_

            .ShowDialog()
            .Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Opens the batch form modally, with the current header key as its parent.
    ''' </summary>
    Private Sub btnAdd_Batch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd_Batch.Click
        With New PR_FrmNewRequestForPurchaseD_Batch_PO
            .CalledForm_ = Me
            .PR_PurchaseOrderH_ID_ = RowID_

            .ShowDialog()
            .Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Opens the current detail line for editing. The local RowID_ here is the detail line's key,
    ''' not the header's.
    ''' </summary>
    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim RowID_ As Long = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, decimal.MinusOne), Long)

        With New PR_FrmNewPurchaseOrderD
            .CalledForm_ = Me
            .FormMode_ = FrmNewEditModes.Edit
            .RowID_ = RowID_

            .ShowDialog()
            .Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Sets one need date on all selected detail lines through Update_FDateNeed.
    ''' </summary>
    Private Sub btnEdit_Batch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit_Batch.Click
        Update_FDateNeed()
    End Sub
    Private Sub btnView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnView.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        With New PR_FrmNewPurchaseOrderD
            .CalledForm_ = Me
            .FormMode_ = FrmNewEditModes.View
            .RowID_ = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, decimal.MinusOne), Long)

            .ShowDialog()
            .Dispose()
        End With
    End Sub
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        DeleteRecord()
    End Sub

    ''' <summary>
    ''' Deletes every selected detail line in one transaction, after the delete right and a
    ''' confirmation. The first row whose Delete_ returns False is made current and the loop leaves
    ''' without a commit, so none of the deletions is kept. For example, with five rows selected and
    ''' the third failing, the grid moves to the third row and the error is shown with no count
    ''' message. On success the grid is reloaded and the count is reported.
    ''' </summary>
    Private Sub DeleteRecord()
        If General.GN_Validation.CanDelete(True) = False Then
            Exit Sub
        End If

        Dim SelectedCount As Integer = GridEX1.SelectedItems.Count
        If SelectedCount = 0 Then Exit Sub

        If WelmeviaLibrary.Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub

        Dim res As Boolean = False
        Err_.ClearErr()

        Dim CN_ As New SqlConnection(PublicVariables.CnString)
        Dim DeleteCount As Integer = 0

        Dim Prg_ As DevComponents.DotNetBar.Controls.ProgressBarX = Me.ProgressBarItem1
        With Prg_
            .Visible = True
            .Maximum = SelectedCount
            .Minimum = 0
            .Value = 0
        End With

        Try
            CN_.Open()
            Dim Tr_ As SqlTransaction = CN_.BeginTransaction

            Dim ObjD As New Purchase.PR_PurchaseOrderD(Tr_, CN_)

            For Each Item As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim RowID_ As Long = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Item.GetRow.Cells("RowID").Value, decimal.MinusOne), Long)
                If ObjD.Delete_(CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(RowID_, decimal.MinusOne), Long)) = True Then
                    DeleteCount += 1
                Else
                    GridEX1.MoveTo(Item.GetRow)
                    Exit Try
                End If

                ' DoEvents lets the progress bar repaint between rows.
                Prg_.Value += 1
                My.Application.DoEvents()
            Next

            Tr_.Commit()
            res = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try

        If CN_.State = ConnectionState.Open Then CN_.Close()

        If res Then
            If DeleteCount > 0 Then
                Fill_Grid()
                WelmeviaLibrary.Msg.Info("تعداد " & DeleteCount.ToString & " رکورد حذف گردید ")
            End If
        Else
            Err_.MsgErr()
        End If

        Prg_.Visible = False
    End Sub

    ''' <summary>
    ''' Follows the same pattern as DeleteRecord, writing one need date to each selected line. The
    ''' date comes from a calendar dialog; closing it without a pick returns an empty string, and
    ''' the method stops before any database work. A failing row is made current and nothing is
    ''' committed.
    ''' </summary>
    Private Sub Update_FDateNeed()
        If General.GN_Validation.CanEdit(True) = False Then
            Exit Sub
        End If

        Dim SelectedCount As Integer = GridEX1.SelectedItems.Count
        If SelectedCount = 0 Then Exit Sub

        Dim FDate_ As String = ""
        Using FrmCalendar As New MelriRia.FrmFarsiCalendar
        With FrmCalendar
            .ShowDialog()
            ' Leaving through Exit Sub still disposes the calendar form, because it sits inside
            ' Using.
            If .FarsiDateForReturn = "" Then Exit Sub
            FDate_ = .FarsiDateForReturn
        End With
        End Using

        Dim res As Boolean = False
        Err_.ClearErr()

        Dim CN_ As New SqlConnection(PublicVariables.CnString)
        Dim EditCount As Integer = 0

        Dim Prg_ As DevComponents.DotNetBar.Controls.ProgressBarX = Me.ProgressBarItem1
        With Prg_
            .Visible = True
            .Maximum = SelectedCount
            .Minimum = 0
            .Value = 0
        End With

        Try
            CN_.Open()
            Dim Tr_ As SqlTransaction = CN_.BeginTransaction

            Dim ObjD As New Purchase.PR_PurchaseOrderD(Tr_, CN_)

            For Each Item As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim RowID_ As Long = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Item.GetRow.Cells("RowID").Value, decimal.MinusOne), Long)
                If ObjD.Update_FDateNeed(RowID_,
                                         FDate_) = True Then
                    EditCount += 1
                Else
                    GridEX1.MoveTo(Item.GetRow)
                    Exit Try
                End If

                Prg_.Value += 1
                My.Application.DoEvents()
            Next

            Tr_.Commit()
            res = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try

        If CN_.State = ConnectionState.Open Then CN_.Close()

        ' Only a committed run with at least one changed row reloads the grid and reports the
        ' count.
        If res Then
            If EditCount > 0 Then
                Fill_Grid()
                WelmeviaLibrary.Msg.Info("تعداد " & EditCount.ToString & " رکورد بروزرسانی گردید ")
            End If

        Else
            Err_.MsgErr()
        End If

        Prg_.Visible = False
    End Sub
#End Region


#End Region

End Class
