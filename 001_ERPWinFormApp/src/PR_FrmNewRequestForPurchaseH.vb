' Edits one purchase-request header and manages its detail rows in a single window. The header
' fields (warehouse, stock clerk, organization chart entry, document number, date and description)
' are stored through PR_RequestForPurchaseH. GridEX1 lists the detail rows that
' PR_RequestForPurchaseD returns for RowID_, and GridEX2 shows what Select_All_2 returns for the
' detail row under the cursor. The caller sets FormMode_ and RowID_ before the form loads, and
' FormLoadEvents builds the starting state from them. The new, edit, save and exit buttons then
' switch the header between editable and read-only through Set_FormMode_Header, while CancelMode_
' records whether Exit cancels or closes. In WorkflowMode, inserts and updates also write the
' linked workflow step inside the same transaction.
Imports ERP_DatabaseLayer.General.Functions
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary
Imports PurchaseDB = ERP_DatabaseLayer.Purchase
Imports WorkflowDB = ERP_DatabaseLayer.Workflow
Imports WarehouseDB = ERP_DatabaseLayer.Warehouse

Public Class PR_FrmNewRequestForPurchaseH
    Inherits System.Windows.Forms.Form


#Region " Define Varables To Recive From Other Form "
    ''' <summary>
    ''' Open mode chosen by the caller. The header buttons never change it: they only toggle
    ''' controls through Set_FormMode_Header, so SaveData, Validating_ and
    ''' Fill_Combo_cboWH_StockClerk always see the mode the form was opened with.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.Add
    ''' <summary>
    ''' Key of the header being edited; -1 means no header is saved yet. It is set by the caller for
    ''' Edit and Show, assigned by INSERT_ after a successful insert, and reset to -1 by
    ''' btnNewHeader.
    ''' </summary>
    Public RowID_ As Int64 = -1
    ''' <summary>
    ''' When this is a visible PR_FrmSelectRequestForPurchaseH, SaveData reloads its grid after
    ''' every successful save.
    ''' </summary>
    Public CalledForm_ As System.Windows.Forms.Form = Nothing
    ''' <summary>
    ''' True while the header fields are open for entry. btnExit then reverts the fields instead of
    ''' closing the form, and its caption changes to match.
    ''' </summary>
    Private CancelMode_ As Boolean = False

    ''' <summary>
    ''' Detail RowID that was current before Fill_Grid rebinds GridEX1, so the cursor can be put
    ''' back on the same row.
    ''' </summary>
    Private current_RowID As Int64 = -1

    Public WorkflowMode As Boolean = False
    ''' <summary>
    ''' Carries the workflow step ID and function type that INSERT_, UPDATE_, SaveData and
    ''' btnDisjunct_Click read when WorkflowMode is True.
    ''' </summary>
    Public WF_WorkParams_ As Workflow.WF_WorkParams = New Workflow.WF_WorkParams

    Private DisjunctMode_ As Boolean = False
    ''' <summary>
    ''' Setting True forces Show mode and reveals btnDisjunct. FormLoadEvents reads FormMode_, so
    ''' this must be set before the form loads to take effect. Setting False changes only the flag
    ''' and leaves FormMode_ and the button as they are.
    ''' </summary>
    Public Property DisjunctMode() As Boolean
        Get
            Return DisjunctMode_
        End Get
        Set(ByVal value As Boolean)
            DisjunctMode_ = value
            If DisjunctMode_ = True Then
                FormMode_ = Enums.FrmNewEditModes.Show
                btnDisjunct.Visible = True
            End If
        End Set
    End Property

#End Region

#Region " Buttons NEW Header EDIT-Header EXIT SAVE "

    ''' <summary>
    ''' Starts a new header. It clears the fields and sets RowID_ to -1, then reloads the detail
    ''' grid for that key. It proposes the next document number and today's date, and leaves the
    ''' detail panel disabled until the header is saved.
    ''' </summary>
    Private Sub btnNewHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewHeader.Click
        Call CLEAR_DATA_()
        RowID_ = -1
        Call Fill_Grid()
        btnNewHeader.Enabled = False
        btnEditHeader.Enabled = False
        PanelDetail.Enabled = False
        btnSaveHeader.Enabled = True
        CancelMode_ = True
        btnExit.Text = "انصراف"

        Call Set_FormMode_Header(Enums.FrmNewEditModes.Add)
        ' Runs after CLEAR_DATA_, so if the number lookup fails the box simply stays blank.
        Call Show_New_DocNo()
        ucFDate.Value = FarsiDate.strFarsiDate
        ucFDate.TabStop = False
        ucfWH_Warehouse.Focus()

    End Sub

    ''' <summary>
    ''' Rebuilds both picker filters before editing, so that the header's stored warehouse and chart
    ''' entry stay selectable even if they are no longer active.
    ''' </summary>
    Private Sub btnEditHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditHeader.Click
        Call Set_ucf_Properties_ucfWH_Warehouse()
        Call Set_ucf_Properties_ucfHO_OrganizationChart()
        btnNewHeader.Enabled = False
        btnEditHeader.Enabled = False
        PanelDetail.Enabled = False
        btnSaveHeader.Enabled = True
        CancelMode_ = True
        btnExit.Text = "انصراف"

        Call Set_FormMode_Header(Enums.FrmNewEditModes.Edit)
        ucFDate.TabStop = False
        txtRowDesc.Focus()


        ' Once the header has detail rows, the warehouse and chart pickers are locked. Validating_
        ' separately rejects a changed warehouse in this case.
        Dim o As New PurchaseDB.PR_RequestForPurchaseD
        Dim Count_ As Int64 = o.Get_Count_RowID(RowID_)
        If Count_ > 0 Then
            Me.ucfWH_Warehouse.ButtonEnabled = False
            Me.ucfHO_OrganizationChart.ButtonEnabled = False
        End If
    End Sub

    ''' <summary>
    ''' When nothing is being entered, Exit closes the form. Otherwise it reverts according to the
    ''' mode the form was opened with; Show mode has no case and does nothing.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        If CancelMode_ = False Then
            Me.Close()
            Exit Sub
        End If

        Select Case Me.FormMode_
            Case Enums.FrmNewEditModes.Show
            Case Enums.FrmNewEditModes.Add
                btnSaveHeader.Enabled = False
                btnNewHeader.Enabled = True
                CancelMode_ = False
                btnExit.Text = "خروج"

                ' RowID_ -1 means a new header was never saved, so everything is cleared,
                ' including the date and number set by btnNewHeader. Otherwise the saved header is
                ' reloaded from the database.
                If RowID_ = -1 Then
                    PanelDetail.Enabled = False
                    btnEditHeader.Enabled = False
                    CLEAR_DATA_()
                    ucFDate.Value = ""
                    txtDocNo.Text = ""
                ElseIf RowID_ <> -1 Then
                    PanelDetail.Enabled = True
                    btnEditHeader.Enabled = True
                    SHOW_INFO_()
                End If

                Call Set_FormMode_Header(Enums.FrmNewEditModes.Show)
            ' Cancelling an edit discards the typed values by reloading the stored row through
            ' SHOW_INFO_.
            Case Enums.FrmNewEditModes.Edit
                btnSaveHeader.Enabled = False
                btnEditHeader.Enabled = True
                PanelDetail.Enabled = True
                CancelMode_ = False
                btnExit.Text = "خروج"

                SHOW_INFO_()

                Call Set_FormMode_Header(Enums.FrmNewEditModes.Show)
        End Select
    End Sub

    Private Sub btnSaveHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveHeader.Click
        Call SaveData()
    End Sub

#End Region

#Region " Declare DataTable GridEX1 GridEX2 "

#End Region

#Region " FORM FormClosing KeyDown Load           Dragging "

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        SaveSettings()
    End Sub
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Escape routes through btnExit, so it cancels entry or closes just as the button does.
        ' Insert adds a detail row only when btnAdd is visible, and F2 and F3 are ignored
        ' explicitly.
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Escape
                btnExit.PerformClick()

            Case System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.F3
                Exit Sub

            Case System.Windows.Forms.Keys.Insert
                If btnAdd.Visible = True Then btnAdd.PerformClick()

        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call FormLoadEvents()
    End Sub

    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDocNo.KeyDown, txtRowDesc.KeyDown

        ' Enter behaves like Tab. SuppressKeyPress keeps the key from reaching the text box, and
        ' SendKeys then moves focus to the next control.
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                System.Windows.Forms.SendKeys.Send("{TAB}")
            Case Else
        End Select
    End Sub

#End Region

#Region " ComboBox KeyDown "

    ''' <summary>
    ''' Enter in the clerk combo jumps straight to the organization chart picker instead of
    ''' following the tab order.
    ''' </summary>
    Private Sub cboWH_StockClerk_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboWH_StockClerk.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                Me.ucfHO_OrganizationChart.Focus()

            Case Else
        End Select
    End Sub
#End Region

#Region " ListView Grid "

    ''' <summary>
    ''' Every move within the detail grid reloads GridEX2 for the newly current row.
    ''' </summary>
    Private Sub GridEX1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.CurrentCellChanged
        Call Fill_Grid_2()
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Home
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveFirst()
                End If

            Case System.Windows.Forms.Keys.End
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveLast()
                End If

            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' A double-click goes through btnEdit, so it gets the same row checks and the same CanEdit
    ''' permission check.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        btnEdit.PerformClick()
    End Sub

    Private Sub GridEX1_ColumnButtonClick(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick

    End Sub

#End Region

#Region " Fill Combo And ucf "

    ''' <summary>
    ''' The clerk list is filtered by the selected warehouse, so it is rebuilt on each warehouse
    ''' change. Any error while doing so is ignored and leaves the combo as it was.
    ''' </summary>
    Private Sub ucfWH_Warehouse_selectedID_Changed() Handles ucfWH_Warehouse.selectedID_Changed
        Try
            Call Fill_Combo_cboWH_StockClerk()
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region " Save Data "
    ''' <summary>
    ''' Opens the attachment selector without blocking this form. It passes the current RowID_,
    ''' which is -1 for an unsaved header, together with this form's open mode.
    ''' </summary>
    Private Sub btnGN_Appendix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGN_Appendix.Click
        Dim DocumentID_ As Int64 = RowID_
        Dim DocNo_ As String = txtDocNo.Text
        Dim LF_ As New GN_FrmSelectAppendix
        With LF_
            .IsShowMaximized = False
            .GN_Fix_AppendixType_ID_ = Enums.GN_Fix_AppendixType.RequestForPurchase
            .DocumentID_ = DocumentID_
            .DocumentInfo_ = "ضمائم مربوط به درخواست خرید به شماره : " + DocNo_
            .FormMode_ = FormMode_
            .Show()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Checks the insert permission in Add mode only, then validates and writes the header. If the
    ''' write fails, the form stays in entry mode so the user can retry. On success it returns to
    ''' read-only and refreshes whichever caller grid is showing.
    ''' </summary>
    Private Sub SaveData()

        If FormMode_ = Enums.FrmNewEditModes.Add Then
            If IsAccess(59009, True) = False Then Exit Sub
        End If

        If Validating_() = False Then Exit Sub

        Select Case FormMode_
            Case Enums.FrmNewEditModes.Add
                ' In Add mode the first save inserts. Because RowID_ is then set, a later
                ' btnEditHeader followed by Save in the same Add-mode form takes the UPDATE_
                ' branch.
                If RowID_ = -1 Then
                    If INSERT_() = False Then Exit Sub
                ElseIf RowID_ <> -1 Then
                    If UPDATE_() = False Then Exit Sub
                End If

                btnSaveHeader.Enabled = False
                btnNewHeader.Enabled = True
                btnEditHeader.Enabled = True
                PanelDetail.Enabled = True
                CancelMode_ = False
                btnExit.Text = "خروج"

                Call Set_FormMode_Header(Enums.FrmNewEditModes.Show)
                ' In workflow mode a second new header is prevented, because INSERT_ rejects a
                ' step that already has a record linked.
                If WorkflowMode = True Then btnNewHeader.Visible = False

            Case Enums.FrmNewEditModes.Edit
                If UPDATE_() = False Then Exit Sub
                btnSaveHeader.Enabled = False
                btnEditHeader.Enabled = True
                PanelDetail.Enabled = True
                CancelMode_ = False
                btnExit.Text = "خروج"

                Call Set_FormMode_Header(Enums.FrmNewEditModes.Show)
        End Select

        If IsNothing(CalledForm_) = False Then
            If TypeOf CalledForm_ Is PR_FrmSelectRequestForPurchaseH Then
                Dim F As PR_FrmSelectRequestForPurchaseH = CalledForm_
                If F.Visible = True Then
                    Call F.Fill_Grid()
                    ' The caller's grid is repositioned on this header only in Edit mode; in Add
                    ' mode it keeps the position Fill_Grid gives it.
                    If FormMode_ = Enums.FrmNewEditModes.Edit Then F.GridEX1.Find(F.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                End If
            End If
        End If


        ' Reloads the cartable and moves its cursor to this form's workflow step. Its grid is
        ' searched by WF_ProcessStep_ID in the RowID column.
        If WorkflowMode = True Then
            With My.Forms.WF_FrmCartable
                If .Visible = True Then
                    Call .Fill_Grid()
                    .GridEX1.Find(.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, WF_WorkParams_.WF_ProcessStep_ID, -1, 1)
                End If
            End With
        End If

    End Sub

    ''' <summary>
    ''' Normalizes both text boxes and writes the results back, so the saved values match what is
    ''' shown. The checks then run in order and stop at the first failure, which shows a message and
    ''' focuses the offending control.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim o As New PurchaseDB.PR_RequestForPurchaseH
        Dim od As New PurchaseDB.PR_RequestForPurchaseD

        txtDocNo.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtDocNo.Text.Trim)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)

        txtDocNo.Text = WelmeviaValidation.Validating.GetFarsi(txtDocNo.Text.Trim)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text.Trim)

        Select Case FormMode_
            Case Enums.FrmNewEditModes.Add
                If General.GN_Validation.CanInsert(True) = False Then Return False
            Case Enums.FrmNewEditModes.Edit
                If General.GN_Validation.CanEdit(True) = False Then Return False
        End Select

        If ucfWH_Warehouse.ReturnId = -1 Then
            Msg.Err("انبار را انتخاب کنید", "خطا")
            ucfWH_Warehouse.Focus()
            Return False
        End If

        If cboWH_StockClerk.SelectedIndex = -1 Then
            Msg.Err("انباردار را انتخاب کنید", "خطا")
            cboWH_StockClerk.Focus()
            Return False
        End If

        If txtDocNo.Text.Trim = "" Then
            Msg.Err("شماره برگه را وارد کنید", "خطا")
            txtDocNo.Focus()
            Return False
        End If

        ' The three number checks work together. "abc" fails IsNumeric, "0" fails the range check,
        ' and "12.0" passes both but fails the decimal-point test. Because MaxLength is 20, even
        ' twenty nines fit in a Decimal, so the comparison with Long.MaxValue can reject such an
        ' entry.
        If IsNumeric(txtDocNo.Text) = False Then
            Msg.Err("شماره برگه صحیح نمی باشد", "خطا")
            txtDocNo.Focus()
            Return False
        End If
        If CDec(txtDocNo.Text) <= 0 OrElse CDec(txtDocNo.Text) > Long.MaxValue Then
            Msg.Err("شماره برگه صحیح نمی باشد", "خطا")
            txtDocNo.Focus()
            Return False
        End If
        If txtDocNo.Text.Contains(".") Then
            Msg.Err("شماره برگه صحیح نمی باشد", "خطا")
            txtDocNo.Focus()
            Return False
        End If

        ' Test_Date returns an empty string for a valid date; any other text is the error shown to
        ' the user.
        If FarsiDate.Test_Date(ucFDate.Value) <> "" Then
            Msg.Err(FarsiDate.Test_Date(ucFDate.Value), "خطا")
            ucFDate.Focus()
            Return False
        End If

        ' The uniqueness check receives RowID_ along with the number; for a new header that is -1.
        If o.IsUnique_DocNo(txtDocNo.Text, RowID_) = False Then
            Msg.Err("شماره برگه تکراری می باشد", "خطا")
            txtDocNo.Focus()
            Return False
        End If


        ' When detail rows already exist, the warehouse must equal the one stored for this header.
        ' This matches the picker lock in btnEditHeader_Click.
        Dim Count As Int64 = od.Get_Count_RowID(RowID_)
        If Count > 0 Then
            Dim WH_Warehouse_ID As Int64 = o.Get_WH_Warehouse_ID(RowID_)
            If ucfWH_Warehouse.ReturnId <> WH_Warehouse_ID Then
                Msg.Err("این برگه دارای جزئیات می باشد امکان ویرایش انبار وجود ندارد", "خطا")
                ucfWH_Warehouse.Focus()
                Return False
            End If

        End If

        Return True

    End Function

    ''' <summary>
    ''' Inserts the header and, in workflow mode, links the workflow step, all on one connection and
    ''' transaction. Insert_ returns only success or failure, so the new key is found afterwards
    ''' through the unique identifier generated for this insert. Any failure leaves res False, skips
    ''' Commit and shows Err_.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim res As Boolean = False
        Dim _trn As SqlClient.SqlTransaction

        Err_.ClearErr()
        Dim cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)

        Try
            cn.Open()
            _trn = cn.BeginTransaction()

            Dim UniqueIdentifier As String = Get_UniqueIdentifier.ToString

            Dim o As New PurchaseDB.PR_RequestForPurchaseH(_trn, cn)
            If o.Insert_(ucfWH_Warehouse.ReturnId, _
                         cboWH_StockClerk.SelectedValue, _
                         ucfHO_OrganizationChart.ReturnId, _
                         txtDocNo.Text, _
                         ucFDate.Value, _
                         txtRowDesc.Text, _
                         UniqueIdentifier) = False Then Exit Try

            ' The key is found by the identifier inside the same transaction, so the lookup sees
            ' the row that has just been inserted.
            Dim RowID As Int64 = Get_RowID_By_UniqueIdentifier("PR_RequestForPurchaseH", UniqueIdentifier)
            RowID_ = RowID

            '====================================================================
            If WorkflowMode = True Then
                Dim od As New WorkflowDB.WF_ProcessStep(_trn, cn)
                Dim dt As DataTable = od.Select_By_RowID(WF_WorkParams_.WF_ProcessStep_ID)

                If dt.Rows.Count > 0 Then
                    ' A step that already has a RecordRowID has been done before. The insert is
                    ' abandoned with a message pointing the user to the cartable.
                    Dim RecordRowID As Int64 = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("RecordRowID"), -1))

                    If RecordRowID <> -1 Then
                        Err_.ErrDesc = "این کار قبلآ انجام شده است" & vbCrLf _
                                     & "در صورت نیاز از طریق کارتابل کار مورد نظر را ویرایش کنید"
                        Exit Try
                    End If
                End If

                ' Links the step to the new header and marks it Success, both before Commit, so
                ' the header and the step change together.
                If od.Update_RecordRowID(WF_WorkParams_.WF_ProcessStep_ID, RowID) = False Then Exit Try
                If od.Update_WF_Fix_ProcessStepResult_ID(WF_WorkParams_.WF_ProcessStep_ID, Enums.WF_Fix_ProcessStepResult.Success) = False Then Exit Try
            End If
            '====================================================================

            _trn.Commit()
            res = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try

        If cn.State = ConnectionState.Open Then cn.Close()

        ' Err_ holds either the exception text or the message set before Exit Try, and MsgErr
        ' shows it only when the work did not commit.
        If res = False Then Err_.MsgErr()

        Return res
    End Function

    ''' <summary>
    ''' Updates the header on its own connection and transaction. In workflow mode it also records
    ''' the step result, which depends on the step's function type.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim res As Boolean = False

        Err_.ClearErr()
        Dim cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)

        Try
            cn.Open()
            Dim _trn As SqlClient.SqlTransaction = cn.BeginTransaction()

            Dim o As New PurchaseDB.PR_RequestForPurchaseH(_trn, cn)

            '====================================================================
            If o.Update_(RowID_, _
                         ucfWH_Warehouse.ReturnId, _
                         cboWH_StockClerk.SelectedValue, _
                         ucfHO_OrganizationChart.ReturnId, _
                         txtDocNo.Text, _
                         ucFDate.Value, _
                         txtRowDesc.Text) = False Then Exit Try

            If WorkflowMode = True Then
                Dim od As New WorkflowDB.WF_ProcessStep(_trn, cn)
                ' Failuer is the default, so any function type other than Disjunct, including
                ' Sale_Refer, is recorded as Failuer.
                Dim WF_Fix_ProcessStepResult_ID As Enums.WF_Fix_ProcessStepResult = Enums.WF_Fix_ProcessStepResult.Failuer
                Select Case WF_WorkParams_.WF_Fix_FunctionType_ID
                    Case Enums.WF_Fix_FunctionType.Disjunct
                        WF_Fix_ProcessStepResult_ID = Enums.WF_Fix_ProcessStepResult.Success

                    Case Enums.WF_Fix_FunctionType.Sale_Refer
                        WF_Fix_ProcessStepResult_ID = Enums.WF_Fix_ProcessStepResult.Failuer

                End Select

                If od.Update_WF_Fix_ProcessStepResult_ID(WF_WorkParams_.WF_ProcessStep_ID, WF_Fix_ProcessStepResult_ID) = False Then Exit Try
            End If
            '====================================================================

            _trn.Commit()
            res = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try


        If cn.State = ConnectionState.Open Then cn.Close()

        If res = False Then Err_.MsgErr()
        Return res
    End Function
#End Region

#Region " Show Info "

    ''' <summary>
    ''' Loads the stored header into the controls and always reloads the detail grid, even when no
    ''' header row is found. Errors are collected in Err_ and shown once at the end.
    ''' </summary>
    Private Sub SHOW_INFO_()

        Dim res As Boolean = False
        Err_.ClearErr()

        Try
            Dim o As New PurchaseDB.PR_RequestForPurchaseH
            Dim dt As New DataTable
            dt = o.Select_By_RowID(RowID_)

            If dt.Rows.Count > 0 Then
                ucfWH_Warehouse.ID = WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("WH_Warehouse_ID"), -1)
                cboWH_StockClerk.SelectedValue = WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("WH_StockClerk_ID"), -1)

                ucfHO_OrganizationChart.ID = WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("HO_OrganizationChart_ID"), -1)
                ucFDate.Value = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("FDate"), "")
                txtDocNo.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("DocNo"), "")
                txtRowDesc.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("RowDesc"), "")
            End If
            Call Fill_Grid()
            res = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try

        If res = False Then Err_.MsgErr()

    End Sub
#End Region

#Region " Fill Grid "
    ''' <summary>
    ''' Captures the current detail key, rebinds GridEX1 to the details of RowID_ and seeks that key
    ''' again. For example, if detail 42 was current before the refresh, the cursor returns to 42;
    ''' if the key is -1, nothing is matched.
    ''' </summary>
    Public Sub Fill_Grid()
        Dim dt As New DataTable
        Call Set_current_RowID()
        Dim ro As New PurchaseDB.PR_RequestForPurchaseD
        dt = ro.Select_All(RowID_, "")

        GridEX1.DataSource = dt
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)

    End Sub

    ''' <summary>
    ''' Falls back to -1 when the grid has no current row or the current position has a negative
    ''' RowIndex, so that no cell is read from a non-data row.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub

#End Region

#Region " Form Load Properties and SetFormModeHeader "

    ''' <summary>
    ''' Sets text limits and picker filters, then arranges the controls according to FormMode_. The
    ''' 20-character DocNo limit is what keeps the Decimal conversion in Validating_ in range. The
    ''' workflow adjustments come last so they can override the mode setup.
    ''' </summary>
    Private Sub FormLoadEvents()
        txtRowDesc.MaxLength = 500
        txtDocNo.MaxLength = 20

        Call Set_ucf_Properties_ucfWH_Warehouse()
        Call Fill_Combo_cboWH_StockClerk()

        Call Set_ucf_Properties_ucfHO_OrganizationChart()

        Dim str_header As String = "درخواست خرید"

        Select Case Me.FormMode_
            Case Enums.FrmNewEditModes.Add
                Me.Text = "افزودن " & str_header
                PanelDetail.Enabled = False
                btnNewHeader.Enabled = True
                btnEditHeader.Enabled = False
                btnSaveHeader.Enabled = False
                Call Set_FormMode_Header(Enums.FrmNewEditModes.Show)
                ' Add mode first puts the header in read-only state, then simulates a click on
                ' New, which opens the fields for entry and proposes a number and date.
                btnNewHeader.PerformClick()

            Case Enums.FrmNewEditModes.Edit
                Me.Text = "ویرایش " & str_header
                btnSaveHeader.Enabled = False
                SHOW_INFO_()
                PanelDetail.Enabled = True
                btnNewHeader.Enabled = False
                btnNewHeader.Visible = False
                btnEditHeader.Enabled = True
                btnSaveHeader.Enabled = False
                Call Set_FormMode_Header(Enums.FrmNewEditModes.Show)

            ' Show mode locks the header and every detail action but keeps PanelDetail enabled, so
            ' the detail rows can still be browsed and viewed.
            Case Enums.FrmNewEditModes.Show
                Me.Text = "مشاهده " & str_header
                btnSaveHeader.Enabled = False
                btnEditHeader.Enabled = False
                ucFDate.ButtonEnabled = False


                txtRowDesc.ReadOnly = True
                txtRowDesc.TabStop = False
                txtRowDesc.BackColor = System.Drawing.SystemColors.Info

                txtDocNo.ReadOnly = True
                txtDocNo.TabStop = False
                txtDocNo.BackColor = System.Drawing.SystemColors.Info


                SHOW_INFO_()
                PanelDetail.Enabled = True
                btnNewHeader.Enabled = False
                btnNewHeader.Visible = False
                btnEditHeader.Visible = False
                btnSaveHeader.Visible = False
                btnEditHeader.Enabled = False
                btnSaveHeader.Enabled = False

                Call Set_FormMode_Header(Enums.FrmNewEditModes.Show)

                btnAdd.Enabled = False
                btnAdd_Batch.Enabled = False
                btnEdit.Enabled = False
                btnEdit_Batch.Enabled = False
                btnDelete.Enabled = False
                cboWH_StockClerk.Enabled = False
        End Select

        ' The size the form opens at becomes its minimum size.
        Me.MinimumSize = Me.Size
        Me.SetUserAccess()
        Me.LoadSettings()

        ' This runs after the mode setup so that it can override it, for example the caption in
        ' disjunct mode.
        If WorkflowMode = True Then
            Me.Set_WorkflowMode()
        End If
    End Sub

    ''' <summary>
    ''' Limits the warehouse picker to the current company and to active warehouses plus the one
    ''' stored on this header. For example, with company 3 and stored warehouse 17 the filter reads
    ''' (GN_Company_ID = 3) AND ((IsActive=1) OR (RowID = 17)). With no saved header the stored ID
    ''' is -1.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfWH_Warehouse()
        With ucfWH_Warehouse
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim WhereClause As String = ""
            WhereClause &= "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf

            Dim WH_Warehouse_ID As Int64 = -1

            Dim m As New PurchaseDB.PR_RequestForPurchaseH
            Dim dt As DataTable = m.Select_By_RowID(RowID_)
            If dt.Rows.Count > 0 Then
                WH_Warehouse_ID = WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("WH_Warehouse_ID"), -1)
            End If

            WhereClause &= "AND ((IsActive=1) OR (RowID = " & WH_Warehouse_ID & "))" & vbCrLf
            .WhereClause = WhereClause
        End With
    End Sub
    ''' <summary>
    ''' Builds the same company filter, with the same active-or-stored rule, for the organization
    ''' chart picker, using the header's stored chart entry.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfHO_OrganizationChart()
        With ucfHO_OrganizationChart
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim WhereClause As String = ""
            WhereClause &= "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf

            Dim HO_OrganizationChart_ID As Int64 = -1

            Dim m As New PurchaseDB.PR_RequestForPurchaseH
            Dim dt As DataTable = m.Select_By_RowID(RowID_)
            If dt.Rows.Count > 0 Then
                HO_OrganizationChart_ID = WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("HO_OrganizationChart_ID"), -1)
            End If

            WhereClause &= "AND ((IsActive=1) OR (RowID = " & HO_OrganizationChart_ID & "))" & vbCrLf
            .WhereClause = WhereClause
        End With
    End Sub

    ''' <summary>
    ''' Only toggles whether the header controls can be edited; it never changes FormMode_. Add and
    ''' Edit produce the same state, Show makes everything read-only, and any other value changes
    ''' nothing.
    ''' </summary>
    Private Sub Set_FormMode_Header(ByVal _FormModeHeader As ERP_Common.Enums.FrmNewEditModes)
        Select Case _FormModeHeader
            Case Enums.FrmNewEditModes.Add
                ucFDate.ButtonEnabled = True
                ucfWH_Warehouse.ButtonEnabled = True
                txtRowDesc.ReadOnly = False
                txtRowDesc.TabStop = True
                txtRowDesc.BackColor = System.Drawing.SystemColors.Window

                txtDocNo.ReadOnly = False
                txtDocNo.BackColor = System.Drawing.SystemColors.Window

                cboWH_StockClerk.Enabled = True

                ucfHO_OrganizationChart.ButtonEnabled = True

            Case Enums.FrmNewEditModes.Edit
                ucFDate.ButtonEnabled = True
                ucfWH_Warehouse.ButtonEnabled = True
                txtRowDesc.ReadOnly = False
                txtRowDesc.TabStop = True
                txtRowDesc.BackColor = System.Drawing.SystemColors.Window

                txtDocNo.ReadOnly = False
                txtDocNo.BackColor = System.Drawing.SystemColors.Window

                cboWH_StockClerk.Enabled = True

                ucfHO_OrganizationChart.ButtonEnabled = True

            Case Enums.FrmNewEditModes.Show
                ucFDate.ButtonEnabled = False
                ucfWH_Warehouse.ButtonEnabled = False
                txtRowDesc.ReadOnly = True
                txtRowDesc.TabStop = False
                txtRowDesc.BackColor = System.Drawing.SystemColors.Info

                txtDocNo.ReadOnly = True
                txtDocNo.TabStop = False
                txtDocNo.BackColor = System.Drawing.SystemColors.Info

                cboWH_StockClerk.Enabled = False

                ucfHO_OrganizationChart.ButtonEnabled = False

            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Rebuilds the clerk list for the warehouse currently in the picker. In Add and Edit it offers
    ''' active clerks plus the clerk stored on the header. In Show it offers only the stored clerk,
    ''' so the combo can display it but offers no other choice.
    ''' </summary>
    Private Sub Fill_Combo_cboWH_StockClerk()
        ' The old binding is dropped first, so ValueMember and DisplayMember are set before the
        ' new table is bound.
        cboWH_StockClerk.DataSource = Nothing

        Dim o As New WarehouseDB.WH_StockClerk

        Dim strWhere As String = ""

        Select Case FormMode_
            Case Enums.FrmNewEditModes.Add, Enums.FrmNewEditModes.Edit
                Dim WH_StockClerk_ID As Int64 = -1
                Dim oHeader As New PurchaseDB.PR_RequestForPurchaseH
                Dim dtHeader As DataTable = oHeader.Select_By_RowID(RowID_)
                If dtHeader.Rows.Count > 0 Then
                    WH_StockClerk_ID = WelmeviaValidation.Validating.GetNumericValue(dtHeader.Rows(0)("WH_StockClerk_ID"), -1)
                End If
                strWhere &= "AND ((IsActive=1) OR (RowID = " & WH_StockClerk_ID & "))" & vbCrLf

            Case Enums.FrmNewEditModes.Show
                Dim WH_StockClerk_ID As Int64 = -1
                Dim oHeader As New PurchaseDB.PR_RequestForPurchaseH
                Dim dtHeader As DataTable = oHeader.Select_By_RowID(RowID_)
                If dtHeader.Rows.Count > 0 Then
                    WH_StockClerk_ID = WelmeviaValidation.Validating.GetNumericValue(dtHeader.Rows(0)("WH_StockClerk_ID"), -1)
                End If
                strWhere &= "AND (RowID = " & WH_StockClerk_ID & ")" & vbCrLf

        End Select

        Dim dt As DataTable = o.Select_All_2(ucfWH_Warehouse.ReturnId, strWhere)

        With cboWH_StockClerk
            .ValueMember = "RowID"
            .DisplayMember = "GN_Person_ID_N"

            .DataSource = dt
        End With


    End Sub

#End Region

    ''' <summary>
    ''' Resets the header fields and unbinds the clerk combo. The date is not touched here; callers
    ''' set or clear ucFDate themselves.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtRowDesc.Text = ""
        ucfWH_Warehouse.ID = -1
        cboWH_StockClerk.DataSource = Nothing
        txtDocNo.Text = ""
        ucfHO_OrganizationChart.ID = -1
    End Sub

    ''' <summary>
    ''' Fills in the next document number proposed by the header class. Any failure is ignored, so
    ''' the user can type a number instead.
    ''' </summary>
    Private Sub Show_New_DocNo()
        Try
            Dim oHeader As New PurchaseDB.PR_RequestForPurchaseH
            txtDocNo.Text = oHeader.Get_New_DocNo.ToString
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shows in GridEX2 the data Select_All_2 returns for the current detail row, or for -1 when
    ''' there is none. Errors are ignored and leave GridEX2 unchanged.
    ''' </summary>
    Public Sub Fill_Grid_2()
        Try
            Dim dt As DataTable
            Dim RowID As Int64 = -1
            If GridEX1.RowCount > 0 Then
                If IsNothing(GridEX1.CurrentRow) = False Then
                    If GridEX1.CurrentRow.RowIndex >= 0 Then
                        RowID = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
                    End If
                End If
            End If

            Dim o As New PurchaseDB.PR_RequestForPurchaseD
            dt = o.Select_All_2(RowID, "")

            GridEX2.DataSource = dt

        Catch ex As Exception

        End Try
    End Sub


    Private Sub Set_WorkflowMode()
        If WorkflowMode = True Then
            ' Add mode keeps the save button that btnNewHeader.PerformClick enabled.
            If Me.FormMode_ <> Enums.FrmNewEditModes.Add Then btnSaveHeader.Enabled = False

            ' In disjunct mode the caption set by FormLoadEvents is replaced with the workflow
            ' caption.
            If DisjunctMode_ = True Then
                Me.Text = "ارسال اقلام درخواست خرید برای تایید"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Needs a current detail row. It opens a modal dialog set up from the current workflow step:
    ''' the step's right-hand function ID goes in as the dialog's left-hand one, along with its
    ''' accept condition and process. The current step is passed as the previous step and the detail
    ''' RowID as the record. Errors are ignored.
    ''' </summary>
    Private Sub btnDisjunct_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDisjunct.Click

        Try
            If GridEX1.RowCount = 0 Then Exit Sub
            If GridEX1.CurrentRow Is Nothing Then Exit Sub
            If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

            Dim o As New WorkflowDB.WF_ProcessStep
            Using F As New WF_FrmCartableDisjunct
            With F
                .WF_WorkflowFix_Function_ID_Left_ = o.Get_WF_WorkflowFix_Function_ID_Right(WF_WorkParams_.WF_ProcessStep_ID)
                .WF_Fix_AcceptCondition_ID_ = o.Get_WF_Fix_AcceptCondition_ID(WF_WorkParams_.WF_ProcessStep_ID)
                .WF_Process_ID_ = o.Get_WF_Process_ID(WF_WorkParams_.WF_ProcessStep_ID)
                .WF_ProcessStep_ID_Previous_ = WF_WorkParams_.WF_ProcessStep_ID
                .RecordRowID_ = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

                .ShowDialog()

            End With
            End Using

        Catch ex As Exception

        End Try

    End Sub

#Region " LoadMyGridSettings and SaveSettings "
    ''' <summary>
    ''' Applies the shared grid style to both grids after the mode setup; a styling error does not
    ''' stop the form from loading.
    ''' </summary>
    Private Sub LoadSettings()

        Try
            Call ClsGeneral.SetDatagridviewStyle(Me.GridEX1)
            Call ClsGeneral.SetDatagridviewStyle(Me.GridEX2)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub SaveSettings()
        Try



        Catch ex As Exception

        End Try
    End Sub
#End Region
    Private Sub SetUserAccess()
    End Sub

    ''' <summary>
    ''' Opens the detail form modally for the current header and disposes of it when it closes.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        With New PR_FrmNewRequestForPurchaseD
            .CalledForm_ = Me
            .PR_RequestForPurchaseH_ID_ = RowID_
            .ShowDialog()
            .Dispose()
        End With
    End Sub

    Private Sub btnAdd_Batch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd_Batch.Click

    End Sub


    ''' <summary>
    ''' Opens the current detail row for editing only after the detail class's CanEdit check passes;
    ''' a refusal simply ends the click.
    ''' </summary>
    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim RowID As Int64 = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

        If New PurchaseDB.PR_RequestForPurchaseD().CanEdit(RowID, True) = False Then Exit Sub

        With New PR_FrmNewRequestForPurchaseD
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.Edit
            .RowID_ = RowID
            .ShowDialog()
            .Dispose()
        End With

    End Sub

    ''' <summary>
    ''' The batch edit button sets the need date on every selected detail row through
    ''' Update_FDateNeed.
    ''' </summary>
    Private Sub btnEdit_Batch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit_Batch.Click
        Call Update_FDateNeed()
    End Sub

    ''' <summary>
    ''' Opens the current detail row read-only; unlike Edit, no permission check is made first.
    ''' </summary>
    Private Sub btnView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnView.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        With New PR_FrmNewRequestForPurchaseD
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.Show
            .RowID_ = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .ShowDialog()
            .Dispose()
        End With
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        DeleteRecord()
    End Sub

    ''' <summary>
    ''' Deletes all selected detail rows as one unit. Every row is checked with CanDelete before
    ''' anything is deleted, and the first refused row becomes current and stops the operation.
    ''' After confirmation, all deletes run in one transaction; if any Delete_ fails, Commit is
    ''' skipped and closing the connection rolls back the deletes that had already run.
    ''' </summary>
    Private Sub DeleteRecord()

        If General.GN_Validation.CanDelete(True) = False Then Exit Sub

        'آياتمام رکورد هائ که کاربر انتخاب کرده است مجوز حذف دارند
        For Each row As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
            Dim RowID As Int64 = WelmeviaValidation.Validating.GetNumericValue(row.GetRow.Cells("RowID").Value, -1)
            Dim o As New PurchaseDB.PR_RequestForPurchaseD()
            If o.CanDelete(RowID, True) = False Then
                GridEX1.MoveTo(row.GetRow)
                Exit Sub
            End If
        Next

        ' Counted only after the permission loop, so an empty selection passes that loop and then
        ' ends here without asking anything.
        Dim SelectedCount_ As Integer = GridEX1.SelectedItems.Count
        If SelectedCount_ = 0 Then Exit Sub
        If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub

        Dim res As Boolean = False
        Err_.ClearErr()
        Dim cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim LastRecordCount As Integer = 0


        With Me.ProgressBarItem1
            .Visible = True
            .Maximum = SelectedCount_
            .Minimum = 0
            .Value = 0
        End With

        Try
            cn.Open()
            Dim _trn As SqlClient.SqlTransaction = cn.BeginTransaction()
            Dim o As New PurchaseDB.PR_RequestForPurchaseD(_trn, cn)
            For Each row As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim RowID As Int64 = WelmeviaValidation.Validating.GetNumericValue(row.GetRow.Cells("RowID").Value, -1)
                If o.Delete_(WelmeviaValidation.Validating.GetNumericValue(RowID, -1)) = True Then
                    LastRecordCount += 1
                Else
                    GridEX1.MoveTo(row.GetRow)
                    Exit Try
                End If
                ' DoEvents lets the progress bar repaint during the loop, because all work runs on
                ' the UI thread.
                Me.ProgressBarItem1.Value += 1
                My.Application.DoEvents()
            Next

            _trn.Commit()
            res = True

        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        Finally
        End Try

        If cn.State = ConnectionState.Open Then cn.Close()

        ' Refreshes and reports only when something was committed. For example, three selected
        ' rows that all delete give a refreshed grid and a count of 3.
        If res = True Then
            'تعداد 2 رکورد حذف گردید
            If LastRecordCount > 0 Then
                Call Fill_Grid()
                Msg.Info("تعداد " & LastRecordCount.ToString & " رکورد حذف گردید ")
            End If
        Else
            Err_.MsgErr()
        End If

        Me.ProgressBarItem1.Visible = False

    End Sub

    ''' <summary>
    ''' Sets one chosen need date on every selected detail row, using the same pattern as
    ''' DeleteRecord: permission checks first, then one transaction. Closing the calendar without
    ''' picking a date returns an empty string, which ends the operation before any database work.
    ''' </summary>
    Private Sub Update_FDateNeed()

        If General.GN_Validation.CanEdit(True) = False Then Exit Sub

        'آياتمام رکورد هائ که کاربر انتخاب کرده است مجوز ویرایش دارند
        For Each row As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
            Dim RowID As Int64 = WelmeviaValidation.Validating.GetNumericValue(row.GetRow.Cells("RowID").Value, -1)
            Dim o As New PurchaseDB.PR_RequestForPurchaseD()
            If o.CanEdit(RowID, True) = False Then
                GridEX1.MoveTo(row.GetRow)
                Exit Sub
            End If
        Next

        Dim SelectedCount_ As Integer = GridEX1.SelectedItems.Count
        If SelectedCount_ = 0 Then Exit Sub

        Dim FDate As String = ""
        Using FormCalendar As New MelriRia.FrmFarsiCalendar
        FormCalendar.ShowDialog()

        If FormCalendar.FarsiDateForReturn = "" Then Exit Sub
        FDate = FormCalendar.FarsiDateForReturn
        End Using

        Dim res As Boolean = False
        Err_.ClearErr()
        Dim cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim LastRecordCount As Integer = 0


        With Me.ProgressBarItem1
            .Visible = True
            .Maximum = SelectedCount_
            .Minimum = 0
            .Value = 0
        End With

        Try
            cn.Open()
            Dim _trn As SqlClient.SqlTransaction = cn.BeginTransaction()
            Dim o As New PurchaseDB.PR_RequestForPurchaseD(_trn, cn)
            For Each row As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim RowID As Int64 = WelmeviaValidation.Validating.GetNumericValue(row.GetRow.Cells("RowID").Value, -1)
                ' If one row fails, the loop stops, that row becomes current, and Commit is
                ' skipped, so none of the dates are kept.
                If o.Update_FDateNeed(RowID, FDate) = True Then
                    LastRecordCount += 1
                Else
                    GridEX1.MoveTo(row.GetRow)
                    Exit Try
                End If
                Me.ProgressBarItem1.Value += 1
                My.Application.DoEvents()
            Next

            _trn.Commit()
            res = True

        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        Finally
        End Try

        If cn.State = ConnectionState.Open Then cn.Close()

        If res = True Then
            ' A count of zero means nothing was updated, so the grid is not reloaded and no
            ' message is shown.
            If LastRecordCount > 0 Then
                Call Fill_Grid()
                Msg.Info("تعداد " & LastRecordCount.ToString & " رکورد بروزرسانی گردید ")
            End If
        Else
            Err_.MsgErr()
        End If

        Me.ProgressBarItem1.Visible = False
    End Sub
End Class
