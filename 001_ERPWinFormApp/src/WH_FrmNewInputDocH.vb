' Edits the header of a warehouse input document (WH_InputDocH) and lists its detail lines
' (WH_InputDocD) in GridEX1. GridEX2 shows the sub-rows of whichever line is current. RowID_ holds
' the header's database ID and is -1 until a header is inserted; FormMode_ and CancelMode_ decide
' whether header fields are locked and whether btnExit cancels or closes. New and Edit unlock the
' header through Set_FormMode_Header, and SaveData validates, then inserts or updates inside a
' SqlTransaction before relocking it. A header can be linked to a source document (AutoDocID)
' whose lines are copied into the detail table, and in workflow mode each save also updates the
' current WF_ProcessStep.
#Region "Imports"
Imports DevComponents.DotNetBar

Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_Common.PublicVariables
Imports Janus.Windows.GridEX
Imports System.Data.SqlClient
Imports ERP_DatabaseLayer.General.Functions
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports WelmeviaLibrary.FarsiDate
Imports ERP_WinFormApp.General

#End Region

Public Class WH_FrmNewInputDocH

#Region "Properties Area"

    ''' <summary>
    ''' Mode the caller opens the form in, and the mode FormLoadEvents branches on. It stays Add
    ''' even after the first insert, so later saves in Add mode go through UPDATE_ once RowID_ is
    ''' set.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = 0 'New
    ''' <summary>
    ''' Database ID of the header. -1 means nothing is saved yet: SaveData then inserts, and the
    ''' detail grid loads for ID -1.
    ''' </summary>
    Public RowID_ As Int64 = -1
    ''' <summary>
    ''' Form that opened this one. After a save, if it is a visible WH_FrmSelectInputDocH, its grid
    ''' is refilled.
    ''' </summary>
    Public CalledForm_ As System.Windows.Forms.Form = Nothing
    ''' <summary>
    ''' True while the header is being added or edited. btnExit then cancels back to the view state
    ''' instead of closing the form.
    ''' </summary>
    Dim CancelMode_ As Boolean = False
    ''' <summary>
    ''' Detail RowID that was selected before a grid refresh, so Fill_Grid can find the same row
    ''' again after rebinding.
    ''' </summary>
    Dim current_RowID As Int64 = -1

    'Workflow
    Public WorkflowMode As Boolean = False
    ''' <summary>
    ''' Must be set whenever WorkflowMode is True, because INSERT_, UPDATE_ and SaveData read its
    ''' process step ID and function type.
    ''' </summary>
    Public WF_WorkParams_ As Workflow.WF_WorkParams = Nothing

#End Region

#Region " Form Handling Route Events"

    ''' <summary>
    ''' Starts a blank header. RowID_ is reset first so the grid reloads for -1 and the later save
    ''' takes the insert path. The detail panel stays disabled until the header exists.
    ''' </summary>
    Private Sub btnNewHeader_Click(sender As System.Object, e As System.EventArgs) Handles btnNewHeader.Click
        CLEAR_DATA_()
        RowID_ = -1
        Fill_Grid()
        btnNewHeader.Enabled = False : btnEditHeader.Enabled = False : PanelDetail.Enabled = False : btnSaveHeader.Enabled = True
        CancelMode_ = True : btnExit.Text = "انصراف"
        Set_FormMode_Header(FrmNewEditModes.Add)
        ' The date defaults to FarsiDate.strFarsiDate and is taken out of the tab order.
        ucFDate.Value = FarsiDate.strFarsiDate : ucFDate.TabStop = False
        ucfWH_Warehouse.Focus()
    End Sub

    ''' <summary>
    ''' Rebuilds the lookup filters from the saved header first, so inactive values the header
    ''' already uses stay selectable.
    ''' </summary>
    Private Sub btnEditHeader_Click(sender As System.Object, e As System.EventArgs) Handles btnEditHeader.Click
        Set_ucf_Properties_ucfWH_Warehouse()
        Set_ucf_Properties_ucfGN_Person()
        Set_ucf_Properties_ucfWH_Fix_InputDocHType()
        Set_ucf_Properties_ucfWH_Fix_InputDocHType_2()
        Set_ucf_Properties_ucfWH_Warehouse_ID_From()

        btnNewHeader.Enabled = False : btnEditHeader.Enabled = False : PanelDetail.Enabled = False : btnSaveHeader.Enabled = True
        CancelMode_ = True : btnExit.Text = "انصراف"
        ' Set_FormMode_Header(Edit) enables every lookup button, so the locks below must come
        ' after it or they would be undone.
        Set_FormMode_Header(FrmNewEditModes.Edit) : ucFDate.TabStop = False
        ucfWH_Fix_InputDocHType.Focus()

        Dim WH_InputDocD_ As New ERP_DatabaseLayer.Warehouse.WH_InputDocD
        ' Once detail lines exist the warehouse is locked. Validating_ repeats this check against
        ' the stored warehouse at save time.
        If WH_InputDocD_.Get_Count_RowID(RowID_) > 0 Then
            'امکان ویرایش انبار وجود ندارد
            ucfWH_Warehouse.ButtonEnabled = False
        End If

        Dim WH_InputDocH_ As New ERP_DatabaseLayer.Warehouse.WH_InputDocH
        Dim AutoDocID As Int64 = WH_InputDocH_.Get_AutoDocID(RowID_)
        ' -1 means no source document is linked. A linked one fixes the receipt type and source
        ' warehouse, since UPDATE_AutoDocID chose which source table to copy lines from by that
        ' type.
        If AutoDocID <> -1 Then
            'امکان ویرایش نحوه تحویل وجود ندارد
            ucfWH_Fix_InputDocHType.ButtonEnabled = False

            'امکان ویرایش انبار مبدا وجود ندارد
            ucfWH_Warehouse_ID_From.ButtonEnabled = False
        End If

    End Sub

    ''' <summary>
    ''' Closes only when nothing is being edited. Otherwise the branch goes by FormMode_, the mode
    ''' the form was opened in, not by the header's current state.
    ''' </summary>
    Private Sub btnExit_Click(sender As System.Object, e As System.EventArgs) Handles btnExit.Click
        If CancelMode_ = False Then Me.Close() : Exit Sub
        Select Case FormMode_
            Case FrmNewEditModes.Add
                btnSaveHeader.Enabled = False : btnNewHeader.Enabled = True
                CancelMode_ = False : btnExit.Text = "خروج"
                Set_FormMode_Header(FrmNewEditModes.Show)

                ' RowID_ tells whether the cancelled entry was a never-saved header, which is
                ' cleared, or one already inserted in this session, which is reloaded from the
                ' database.
                If RowID_ = -1 Then
                    'Add mode
                    PanelDetail.Enabled = False : btnEditHeader.Enabled = False
                    CLEAR_DATA_()
                    ucFDate.Value = "" : txtDocNo.Text = ""
                ElseIf RowID_ <> -1 Then
                    'Edit mode
                    PanelDetail.Enabled = True : btnEditHeader.Enabled = True
                    SHOW_INFO_()
                End If


            ' Cancelling an edit discards unsaved input by reloading the stored header through
            ' SHOW_INFO_.
            Case FrmNewEditModes.Edit
                btnSaveHeader.Enabled = False : btnEditHeader.Enabled = True : PanelDetail.Enabled = True : CancelMode_ = False
                btnExit.Text = "خروج" : Set_FormMode_Header(FrmNewEditModes.Show)
                SHOW_INFO_()
        End Select
    End Sub

    Private Sub btnSaveHeader_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveHeader.Click
        Me.SaveData()
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Me.SaveSettings()
    End Sub

    ''' <summary>
    ''' Escape goes through btnExit, so it cancels an open header edit or closes the form. Insert
    ''' adds a detail line only when btnAdd is visible.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()
                Exit Select

            Case Keys.F2

            Case Keys.F3

            Case Keys.Insert
                If btnAdd.Visible = True Then btnAdd.PerformClick()

            Case Else
                Exit Select
        End Select

    End Sub

    Private Sub ThisForm_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Me.FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Enter in these text boxes is swallowed and sent on as Tab, so the user moves to the next
    ''' field.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtDocNo.KeyDown, txtRowDesc.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True : e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select

    End Sub

    ''' <summary>
    ''' Enter on the stock clerk combo jumps straight to the receipt type lookup instead of
    ''' following the tab order.
    ''' </summary>
    Private Sub cboWH_StockClerk_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles cboWH_StockClerk.KeyDown

        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True : e.SuppressKeyPress = True
                ucfWH_Fix_InputDocHType.Focus()
        End Select

    End Sub

    ''' <summary>
    ''' Each move in the detail grid reloads GridEX2 for the new current row.
    ''' </summary>
    Private Sub GridEX1_CurrentCellChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridEX1.CurrentCellChanged
        Fill_Grid_2()
    End Sub

    Private Sub GridEX1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub

    ''' <summary>
    ''' Double-click opens the line for editing via btnEdit. In Show mode btnEdit is disabled, and
    ''' PerformClick raises no Click on a disabled button.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(sender As Object, e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        btnEdit.PerformClick()
    End Sub


#End Region

#Region " Form Routine Events"

    ''' <summary>
    ''' Changing the warehouse refills the clerk list, because clerks are fetched per warehouse, and
    ''' picks the document number to show.
    ''' </summary>
    Private Sub ucfWH_Warehouse_selectedID_Changed() Handles ucfWH_Warehouse.selectedID_Changed

        Try
            'نمایش انباردار های انبار انتخاب شده
            Fill_Combo_cboWH_StockClerk()

            ' Document numbers are kept per warehouse (IsUnique_DocNo checks number and warehouse
            ' together), so a new header gets the chosen warehouse's next number.
            If RowID_ = -1 Then
                Show_New_DocNo()
            Else
                'نمایش شماره برگه جدید مقابل شماره برگه قدیم
                Dim WH_InputDocH_ As New ERP_DatabaseLayer.Warehouse.WH_InputDocH
                Dim dt As DataTable = WH_InputDocH_.Select_By_RowID(RowID_)
                If dt.Rows.Count > 0 Then
                    ' For a saved header, switching warehouse proposes that warehouse's next
                    ' number, and switching back restores the stored DocNo. For example, with
                    ' stored warehouse 4 and DocNo 120, choosing 7 shows 7's next number and
                    ' choosing 4 again shows 120.
                    If ucfWH_Warehouse.ReturnId <> CDbl(GetNumericValue(dt.Rows(0)("WH_Warehouse_ID"), -1)) Then
                        Show_New_DocNo()
                    Else
                        txtDocNo.Text = GetStringValue(dt.Rows(0)("DocNo"), "")
                    End If
                End If
            End If

        Catch ex As Exception
            Msg.Err(ex.Message, "خطا")
        End Try

    End Sub

    ''' <summary>
    ''' Opens the appendix list non-modally for this header. With RowID_ at -1 it receives -1, and
    ''' the caption carries whatever is in txtDocNo.
    ''' </summary>
    Private Sub btnGN_Appendix_Click(sender As System.Object, e As System.EventArgs) Handles btnGN_Appendix.Click
        Dim RowID As Int64 = RowID_
        Dim DocNo As String = txtDocNo.Text

        Dim frmSelectGrid As New GN_FrmSelectAppendix
        With frmSelectGrid
            .IsShowMaximized = False
            .GN_Fix_AppendixType_ID_ = Enums.GN_Fix_AppendixType.WH_InputDocH
            .DocumentID_ = RowID
            .DocumentInfo_ = "ضمائم مربوط به رسید انبار به شماره : " + DocNo
            .FormMode_ = Me.FormMode_
            .Show() : .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Links a source document. The type comes from the saved header in the database, not from the
    ''' lookup on screen, so an unsaved type change does not alter which picker opens.
    ''' </summary>
    Private Sub btnSelectAutoDocID_Click(sender As System.Object, e As System.EventArgs) Handles btnSelectAutoDocID.Click
        Try
            If GN_Validation.CanEdit(True) = False Then Exit Sub

            Dim WH_InputDocH_ As New ERP_DatabaseLayer.Warehouse.WH_InputDocH
            Dim WH_Fix_InputDocHType_ID As Integer = WH_InputDocH_.Get_WH_Fix_InputDocHType_ID(RowID_)

            ' Only types 3, 10 and 8 have a picker; every other case does nothing.
            Select Case WH_Fix_InputDocHType_ID
                Case 1 'اظهارنامه

                Case 2 'حکم حمل

                Case 3 'فاکتور خرید
                    Dim frmSelectGrid As New PR_FrmReturnInvoiceH_ForWH_InputDocH
                    With frmSelectGrid
                        .ShowDialog()
                        If .IsSelected = True Then
                            ' On a successful link the info text is rebuilt, the grid is reloaded
                            ' to show the copied lines, and the cursor moves to the last row.
                            If Me.UPDATE_AutoDocID(.ReturnRowID) = True Then
                                Me.Show_AutoDocID_Info(.ReturnRowID)
                                Fill_Grid()

                                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
                            End If
                        End If
                        .Dispose()
                    End With
                Case 10 'فاکتور برگشت از فروش
                    Dim frmSelectGrid As New SL_FrmReturnInvoiceReturnH_ForWH_InputDocH
                    With frmSelectGrid
                        .ShowDialog()
                        If .IsSelected = True Then
                            If Me.UPDATE_AutoDocID(.ReturnRowID) = True Then
                                Me.Show_AutoDocID_Info(.ReturnRowID)
                                Fill_Grid()

                                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
                            End If
                        End If
                        .Dispose()
                    End With


                Case 8 'حواله انبار
                    Dim frmSelectGrid As New WH_FrmReturnOutputDocH_ForWH_InputDocH
                    With frmSelectGrid
                        ' For type 8 the picker also receives this header's ID, unlike the other
                        ' two pickers.
                        .WH_InputDocH_ID_ = RowID_
                        .ShowDialog()
                        If .IsSelected = True Then
                            If Me.UPDATE_AutoDocID(.ReturnRowID) = True Then
                                Me.Show_AutoDocID_Info(.ReturnRowID)
                                Fill_Grid()

                                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
                            End If
                        End If
                        .Dispose()
                    End With


                Case 4 'برگشت از کار کارپرداخت

                Case 5 'واسط پرداخت موسسات فیزیکی

                Case 6 'حق سکوت معدن

                Case 7 'نت بیل - خروج محصول از تراشه

                Case 9 'رسید مالی فیزیکی

            End Select

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens the linked source document read-only in its own form, chosen by the saved receipt
    ''' type. It does nothing when the link is -1.
    ''' </summary>
    Private Sub btnViewAutoDocID_Click(sender As System.Object, e As System.EventArgs) Handles btnViewAutoDocID.Click
        Try
            Dim WH_InputDocH_ As New ERP_DatabaseLayer.Warehouse.WH_InputDocH
            Dim WH_Fix_InputDocHType_ID As Integer = WH_InputDocH_.Get_WH_Fix_InputDocHType_ID(RowID_)

            Dim AutoDocID_ As Int64 = WH_InputDocH_.Get_AutoDocID(RowID_)
            If AutoDocID_ = -1 Then Exit Sub


            Select Case WH_Fix_InputDocHType_ID
                Case 1 'اظهارنامه

                Case 2 'حکم حمل

                Case 3 'فاکتور خرید
                    Dim frmNew As New PR_FrmNewInvoiceH
                    With frmNew
                        .RowID_ = AutoDocID_
                        .FormMode_ = Enums.FrmNewEditModes.Show
                        .Show()
                    End With
                Case 10 'فاکتور برگشت از فروش
                    Dim frmNew As New SL_FrmNewInvoiceReturnH
                    With frmNew
                        .RowID_ = AutoDocID_
                        .FormMode_ = Enums.FrmNewEditModes.Show
                        .Show()
                    End With


                Case 8 'حواله انبار
                    Dim frmNew As New WH_FrmNewOutputDocH
                    With frmNew
                        .RowID_ = AutoDocID_
                        .FormMode_ = Enums.FrmNewEditModes.Show
                        .Show()
                    End With


                Case 4 'برگشت از کار کارپرداخت

                Case 5 'واسط پرداخت موسسات فیزیکی

                Case 6 'حق سکوت معدن

                Case 7 'نت بیل - خروج محصول از تراشه

                Case 9 'رسید مالی فیزیکی

            End Select

        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnRemoveAutoDocID_Click(sender As System.Object, e As System.EventArgs) Handles btnRemoveAutoDocID.Click
        Try
            If GN_Validation.CanEdit(True) = False Then Exit Sub
            ' Unlinking writes -1 as AutoDocID through the same transactional path used for
            ' linking. The info text is cleared only if that succeeds.
            If UPDATE_AutoDocID(-1) = True Then txtAutoDocID_Info.Text = ""
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Hides and resets the source-warehouse lookup on every type change, then shows it again only
    ''' for type 8. A value chosen under type 8 therefore does not linger after switching away.
    ''' </summary>
    Private Sub ucfWH_Fix_InputDocHType_selectedID_Changed() Handles ucfWH_Fix_InputDocHType.selectedID_Changed

        Try
            lblWH_Warehouse_ID_From.Visible = False
            lblStartWH_Warehouse_ID_From.Visible = False
            ucfWH_Warehouse_ID_From.Visible = False
            ucfWH_Warehouse_ID_From.ID = -1


            Select Case ucfWH_Fix_InputDocHType.ReturnId
                Case 8 'حواله انبار
                    lblWH_Warehouse_ID_From.Visible = True
                    lblStartWH_Warehouse_ID_From.Visible = True
                    ucfWH_Warehouse_ID_From.Visible = True

            End Select

        Catch ex As Exception

        End Try
    End Sub


#End Region

#Region "Database Route Events"

    ''' <summary>
    ''' Steps run in order: the access check (new headers only), then Validating_, then the database
    ''' write. Any failure leaves the header unlocked for correction.
    ''' </summary>
    Private Sub SaveData()
        If Me.FormMode_ = Enums.FrmNewEditModes.Add Then
            If IsAccess(55004, True) = False Then Exit Sub
        End If

        'Validating
        If Me.Validating_() = False Then Exit Sub

        Select Case FormMode_
            Case FrmNewEditModes.Add
                ' FormMode_ stays Add after the first insert. An edit started later with
                ' btnEditHeader is therefore saved here through UPDATE_, because RowID_ is no
                ' longer -1.
                If RowID_ = -1 Then
                    'Insert Mode
                    If INSERT_() = False Then Exit Sub
                ElseIf RowID_ <> -1 Then
                    'Update Mode
                    If UPDATE_() = False Then Exit Sub
                End If

                btnSaveHeader.Enabled = False : btnNewHeader.Enabled = True : btnEditHeader.Enabled = True : PanelDetail.Enabled = True : CancelMode_ = False
                btnExit.Text = "خروج" : Set_FormMode_Header(FrmNewEditModes.Show)
                ' In workflow mode a step is tied to one record, so New is hidden after the first
                ' save; INSERT_ also refuses a second record for the same step.
                If WorkflowMode = True Then btnNewHeader.Visible = False

            Case FrmNewEditModes.Edit
                If UPDATE_() = False Then Exit Sub
                btnSaveHeader.Enabled = False : btnEditHeader.Enabled = True : PanelDetail.Enabled = True : CancelMode_ = False
                btnExit.Text = "خروج" : Set_FormMode_Header(FrmNewEditModes.Show)
        End Select

        'نمایش در لیست
        If IsNothing(CalledForm_) = False Then
            ' Refreshes the list that opened this form if it is still visible. In Edit mode it
            ' also reselects this header's row by RowID.
            If TypeOf CalledForm_ Is WH_FrmSelectInputDocH Then
                Dim myCalledForm As WH_FrmSelectInputDocH = CalledForm_
                If myCalledForm.Visible = True Then
                    myCalledForm.Fill_Grid()
                    If FormMode_ = Enums.FrmNewEditModes.Edit Then myCalledForm.GridEX1.Find(myCalledForm.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                End If
            End If
        End If

        'workflow refresh cartable
        If WorkflowMode = True Then
            ' Refreshes the workflow cartable and reselects the current step, so the step's
            ' updated result shows at once.
            If WF_FrmCartable.Visible = True Then
                WF_FrmCartable.Fill_Grid()
                WF_FrmCartable.GridEX1.Find(WF_FrmCartable.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, WF_WorkParams_.WF_ProcessStep_ID, -1, 1)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Normalizes the text fields first, then checks the fields in screen order. It focuses the
    ''' first bad field and stops there.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim WH_InputDocH_ As New ERP_DatabaseLayer.Warehouse.WH_InputDocH
        Dim WH_InputDocD_ As New ERP_DatabaseLayer.Warehouse.WH_InputDocD


        ' Trimmed text goes through GetRemoveExtraBlank and then GetFarsi. The results are written
        ' back, so the saved text is the text that was checked.
        txtDocNo.Text = GetRemoveExtraBlank(txtDocNo.Text.Trim)
        txtRowDesc.Text = GetRemoveExtraBlank(txtRowDesc.Text.Trim)
        txtDocNo.Text = GetFarsi(txtDocNo.Text.Trim)
        txtRowDesc.Text = GetFarsi(txtRowDesc.Text.Trim)
        ' The source warehouse only matters for type 8. It is forced to -1 otherwise so a stale
        ' value is not saved.
        If ucfWH_Fix_InputDocHType.ReturnId <> 8 Then ucfWH_Warehouse_ID_From.ID = -1

        'Check Previlages
        Select Case FormMode_
            Case FrmNewEditModes.Add
                If GN_Validation.CanInsert(True) = False Then Return False
            Case FrmNewEditModes.Edit
                If GN_Validation.CanEdit(True) = False Then Return False
        End Select

        If ucfWH_Warehouse.ReturnId = -1 Then
            Msg.Err("انبار را انتخاب کنید", "خطا") : ucfWH_Warehouse.Focus() : Return False
        End If

        If cboWH_StockClerk.SelectedIndex = -1 Then
            Msg.Err("انباردار را انتخاب کنید", "خطا") : cboWH_StockClerk.Focus() : Return False
        End If
        If ucfWH_Fix_InputDocHType.ReturnId = -1 Then
            Msg.Err("نوع رسید را انتخاب کنید", "خطا") : ucfWH_Fix_InputDocHType.Focus() : Return False
        End If

        If ucfWH_Fix_InputDocHType.ReturnId = 8 Then
            If ucfWH_Warehouse_ID_From.ReturnId = -1 Then
                Msg.Err("انبار مبدا را انتخاب کنید", "خطا") : ucfWH_Warehouse_ID_From.Focus() : Return False
            End If
            ' For type 8 the source and destination warehouses must differ.
            If ucfWH_Warehouse_ID_From.ReturnId = ucfWH_Warehouse.ReturnId Then
                Msg.Err("انبار مقصد و انبار مبدا نمیتوانند یکی باشند", "خطا") : ucfWH_Warehouse_ID_From.Focus() : Return False
            End If
        End If

        If ucfWH_Fix_InputDocHType_2.ReturnId = -1 Then
            Msg.Err("نحوه تحویل را انتخاب کنید", "خطا") : ucfWH_Fix_InputDocHType_2.Focus() : Return False
        End If

        If txtDocNo.Text.Trim = "" Then
            Msg.Err("شماره برگه را وارد کنید", "خطا") : txtDocNo.Focus() : Return False
        End If
        ' DocNo must be a positive whole number that fits Int64, and the checks run in this order.
        ' "0" fails the range test, "9999999999999999999" exceeds Long.MaxValue, and "12.0" passes
        ' IsNumeric and the range test but is caught by the "." test. Only after all of these is
        ' CLng applied to it below.
        If IsNumeric(txtDocNo.Text) = False Then
            Msg.Err("شماره برگه صحیح نمی باشد", "خطا") : txtDocNo.Focus() : Return False
        End If
        If CDec(txtDocNo.Text) <= 0 OrElse CDec(txtDocNo.Text) > Long.MaxValue Then
            Msg.Err("شماره برگه صحیح نمی باشد", "خطا") : txtDocNo.Focus() : Return False
        End If
        If txtDocNo.Text.Contains(".") = True Then
            Msg.Err("شماره برگه صحیح نمی باشد", "خطا") : txtDocNo.Focus() : Return False
        End If

        ' Test_Date returns an empty string for an acceptable date and otherwise the message to
        ' show.
        If FarsiDate.Test_Date(ucFDate.Value) <> "" Then
            Msg.Err(FarsiDate.Test_Date(ucFDate.Value), "خطا") : ucFDate.Focus() : Return False
        End If

        'Check IsUnique DocNo
        If WH_InputDocH_.IsUnique_DocNo(CLng(txtDocNo.Text), CLng(ucfWH_Warehouse.ReturnId), RowID_) = False Then
            Msg.Err("شماره برگه تکراری می باشد", "خطا") : txtDocNo.Focus() : Return False
        End If

        ' Same lock as in btnEditHeader, but compared against the stored warehouse, so it also
        ' catches a warehouse changed before saving.
        If WH_InputDocD_.Get_Count_RowID(RowID_) > 0 Then
            If ucfWH_Warehouse.ReturnId <> WH_InputDocH_.Get_WH_Warehouse_ID(RowID_) Then
                Msg.Err("این برگه دارای جزئیات می باشد امکان ویرایش انبار وجود ندارد", "خطا") : ucfWH_Warehouse.Focus() : Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Runs the header insert and the workflow link in one transaction. Any failed call exits the
    ''' Try before Commit, and the uncommitted transaction is rolled back when the connection closes
    ''' at exit_.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim flag As Boolean = False
        Err_.ClearErr()
        Dim Cn As New SqlConnection(CnString)
        Try
            Cn.Open()
            Dim tr As SqlTransaction = Cn.BeginTransaction

            'Insert
            '----------------------------------------------------------------------------------
            Dim MaxUniqueI As String = Get_UniqueIdentifier().ToString
            Dim WH_InputDocH_ As New ERP_DatabaseLayer.Warehouse.WH_InputDocH(tr, Cn)
            ' The new row is tagged with MaxUniqueI, a fresh unique identifier.
            ' Get_RowID_By_UniqueIdentifier then finds the row's RowID by that tag.
            If WH_InputDocH_.Insert_(ucfWH_Fix_InputDocHType.ReturnId, _
                                     ucfWH_Fix_InputDocHType_2.ReturnId, _
                                     ucfWH_Warehouse.ReturnId, _
                                     ucfWH_Warehouse_ID_From.ReturnId, _
                                     cboWH_StockClerk.SelectedValue, _
                                     ucfGN_Person.ReturnId, _
                                     False, _
                                     -1, _
                                     txtDocNo.Text, _
                                     ucFDate.Value, _
                                     txtRowDesc.Text, _
                                     MaxUniqueI) = False Then Exit Try
            '----------------------------------------------------------------------------------
            Dim RowID_ As Int64 = Get_RowID_By_UniqueIdentifier("WH_InputDocH", MaxUniqueI)


            'Workflow
            If WorkflowMode = True Then
                ' A step that already has a RecordRowID was completed earlier. Rather than give it
                ' a second record, the insert is abandoned with a message pointing to the
                ' cartable.
                Dim WF_ProcessStep_ As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(tr, Cn)
                Dim dt As DataTable = WF_ProcessStep_.Select_By_RowID(WF_WorkParams_.WF_ProcessStep_ID)

                If dt.Rows.Count > 0 Then
                    Dim RecordRowID As Int64 = CLng(GetNumericValue(dt.Rows(0)("RecordRowID"), -1))
                    If RecordRowID <> -1 Then
                        Err_.ErrDesc = "این کار قبلآ انجام شده است" + vbNewLine + "در صورت نیاز از طریق کارتابل کار مورد نظر را ویرایش کنید"
                        Exit Try
                    End If
                End If

                ' Links the step to the new header and marks it Succeed in the same transaction,
                ' so the header and the step commit or fail together.
                If WF_ProcessStep_.Update_RecordRowID(WF_WorkParams_.WF_ProcessStep_ID, RowID_) = False Then Exit Try
                If WF_ProcessStep_.Update_WF_Fix_ProcessStepResult_ID(WF_WorkParams_.WF_ProcessStep_ID, Enums.WF_Fix_ProcessStepResult.Succeed) = False Then
                    Exit Try
                End If

            End If


            tr.Commit() : flag = True
            ' Me.RowID_ is set only after Commit, because the local RowID_ above shadows the
            ' field. A failed insert leaves it at -1, so the next save tries to insert again.
            Me.RowID_ = RowID_
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try

exit_:
        ' Reached on every path, including Exit Try. Err_.MsgErr shows whatever ErrDesc the
        ' failing call or exception left.
        If Cn.State = ConnectionState.Open Then Cn.Close()
        If flag = False Then Err_.MsgErr()
        Return flag
    End Function

    ''' <summary>
    ''' Same transaction pattern as INSERT_. RowID_ must already identify a saved header.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim flag As Boolean = False
        Err_.ClearErr()
        Dim Cn As New SqlConnection(CnString)
        Try
            Cn.Open()
            Dim tr As SqlTransaction = Cn.BeginTransaction


            'Update
            '----------------------------------------------------------------------------------
            Dim WH_InputDocH_ As New ERP_DatabaseLayer.Warehouse.WH_InputDocH(tr, Cn)
            If WH_InputDocH_.Update_(Me.RowID_, _
                                     ucfWH_Fix_InputDocHType.ReturnId, _
                                     ucfWH_Fix_InputDocHType_2.ReturnId, _
                                     ucfWH_Warehouse.ReturnId, _
                                     ucfWH_Warehouse_ID_From.ReturnId, _
                                     cboWH_StockClerk.SelectedValue, _
                                     ucfGN_Person.ReturnId, _
                                     txtDocNo.Text, _
                                     ucFDate.Value, _
                                     txtRowDesc.Text) = False Then Exit Try
            '----------------------------------------------------------------------------------

            If WorkflowMode = True Then
                Dim WF_ProcessStep_ As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(tr, Cn)
                ' The result defaults to NeedsReview. Only FunctionOK maps to Succeed, so any
                ' other function type records NeedsReview.
                Dim WF_Fix_ProcessStepResult_ID_temp_Input As Enums.WF_Fix_ProcessStepResult = Enums.WF_Fix_ProcessStepResult.NeedsReview

                Select Case WF_WorkParams_.WF_Fix_FunctionType_ID
                    Case Enums.WF_Fix_FunctionType.FunctionOK
                        WF_Fix_ProcessStepResult_ID_temp_Input = Enums.WF_Fix_ProcessStepResult.Succeed
                    Case Enums.WF_Fix_FunctionType.NeedsReview
                        WF_Fix_ProcessStepResult_ID_temp_Input = Enums.WF_Fix_ProcessStepResult.NeedsReview
                End Select

                If WF_ProcessStep_.Update_WF_Fix_ProcessStepResult_ID(WF_WorkParams_.WF_ProcessStep_ID, WF_Fix_ProcessStepResult_ID_temp_Input) = False Then
                    Exit Try
                End If
            End If


            tr.Commit() : flag = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try

exit_:
        If Cn.State = ConnectionState.Open Then Cn.Close()
        If flag = False Then Err_.MsgErr()
        Return flag
    End Function

#End Region

#Region "Routine Functions"

    ''' <summary>
    ''' Loads the stored header into the controls and reloads the detail grid. If no row has RowID_,
    ''' the fields keep their current values.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim flag As Boolean = False
        Err_.ClearErr()
        Try
            Dim WH_InputDocH_ As New ERP_DatabaseLayer.Warehouse.WH_InputDocH
            Dim dt As New DataTable
            dt = WH_InputDocH_.Select_By_RowID(RowID_)

            If dt.Rows.Count > 0 Then
                ' The warehouse is assigned before the clerk, since
                ' ucfWH_Warehouse_selectedID_Changed rebuilds the clerk list for the chosen
                ' warehouse.
                ucfWH_Warehouse.ID = CDbl(GetNumericValue(dt.Rows(0)("WH_Warehouse_ID"), -1))
                cboWH_StockClerk.SelectedValue = GetNumericValue(dt.Rows(0)("WH_StockClerk_ID"), -1)
                ucfWH_Fix_InputDocHType.ID = CDbl(GetNumericValue(dt.Rows(0)("WH_Fix_InputDocHType_ID"), -1))
                ucfWH_Fix_InputDocHType_2.ID = CDbl(GetNumericValue(dt.Rows(0)("WH_Fix_InputDocHType_2_ID"), -1))
                ucfGN_Person.ID = CDbl(GetNumericValue(dt.Rows(0)("GN_Person_ID"), -1))
                ucFDate.Value = GetStringValue(dt.Rows(0)("FDate"), "")
                txtDocNo.Text = GetStringValue(dt.Rows(0)("DocNo"), "")
                txtRowDesc.Text = GetStringValue(dt.Rows(0)("RowDesc"), "")

                Me.Show_AutoDocID_Info(CLng(GetNumericValue(dt.Rows(0)("AutoDocID"), -1)))
                ' The source warehouse is assigned after the receipt type, because
                ' ucfWH_Fix_InputDocHType_selectedID_Changed resets it to -1.
                ucfWH_Warehouse_ID_From.ID = CDbl(GetNumericValue(dt.Rows(0)("WH_Warehouse_ID_From"), -1))
            End If
            dt = Nothing : WH_InputDocH_ = Nothing
            Me.Fill_Grid()
            flag = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try

exit_:
        If flag = False Then Err_.MsgErr()
    End Sub

    Public Sub Fill_Grid()
        Dim dt As New DataTable
        Me.Set_current_RowID()
        Dim WH_InputDocD_ As New ERP_DatabaseLayer.Warehouse.WH_InputDocD
        dt = WH_InputDocD_.Select_All(RowID_, "")
        GridEX1.DataSource = dt

        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    ''' <summary>
    ''' Leaves -1 when there is no current row or the current row is not a data row (RowIndex below
    ''' zero).
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = CLng(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
    End Sub

    ''' <summary>
    ''' Lookup filters and the clerk list are prepared before the mode branch loads or clears any
    ''' values.
    ''' </summary>
    Private Sub FormLoadEvents()

        txtRowDesc.MaxLength = 500
        txtDocNo.MaxLength = 20

        'Set Properties
        Set_ucf_Properties_ucfWH_Warehouse()
        Set_ucf_Properties_ucfGN_Person()
        Set_ucf_Properties_ucfWH_Fix_InputDocHType()
        Set_ucf_Properties_ucfWH_Fix_InputDocHType_2()
        Fill_Combo_cboWH_StockClerk()
        Set_ucf_Properties_ucfWH_Warehouse_ID_From()

        Dim MainTitle As String = "رسید انبار"

        '--FormMode------------------------------------------------------------------
        Select Case Me.FormMode_
            Case FrmNewEditModes.Add
                Me.Text = "افزودن " + MainTitle
                PanelDetail.Enabled = False
                btnNewHeader.Enabled = True
                btnEditHeader.Enabled = False
                btnSaveHeader.Enabled = False

                Set_FormMode_Header(Enums.FrmNewEditModes.Show)
                ' Add mode starts header entry at once by running the New button handler.
                btnNewHeader.PerformClick()

            Case FrmNewEditModes.Edit
                Me.Text = "ویرایش " + MainTitle
                btnSaveHeader.Enabled = False
                ' Edit mode loads the header but keeps it locked; the user must press
                ' btnEditHeader to change it.
                SHOW_INFO_()

                PanelDetail.Enabled = True
                btnNewHeader.Enabled = False
                btnNewHeader.Visible = False
                btnEditHeader.Enabled = True
                btnSaveHeader.Enabled = False

                Set_FormMode_Header(Enums.FrmNewEditModes.Show)

            ' Show mode is read-only: the header is locked, the header buttons are hidden, and
            ' detail add, edit and delete plus the AutoDocID link buttons are disabled. Viewing
            ' detail lines stays possible.
            Case FrmNewEditModes.Show
                Me.Text = "مشاهده " + MainTitle
                btnSaveHeader.Enabled = False
                btnEditHeader.Enabled = False

                'Header Properties
                ucfGN_Person.ButtonEnabled = False : ucFDate.ButtonEnabled = False
                txtRowDesc.ReadOnly = True : txtRowDesc.TabStop = False : txtRowDesc.BackColor = SystemColors.Info
                txtDocNo.ReadOnly = True : txtDocNo.TabStop = False : txtDocNo.BackColor = SystemColors.Info


                SHOW_INFO_()        'Get Show Values

                'Header Buttons
                PanelDetail.Enabled = True
                btnNewHeader.Enabled = False
                btnNewHeader.Visible = False
                btnEditHeader.Visible = False
                btnSaveHeader.Visible = False
                btnEditHeader.Enabled = False : btnSaveHeader.Enabled = False
                Set_FormMode_Header(Enums.FrmNewEditModes.Show)

                'Set grid enable false
                btnAdd.Enabled = False : btnEdit.Enabled = False : btnDelete.Enabled = False
                cboWH_StockClerk.Enabled = False
                btnSelectAutoDocID.Enabled = False
                btnRemoveAutoDocID.Enabled = False
        End Select
        '----------------------------------------------------------------------------

        Me.MinimumSize = Me.Size 'Set FormSize
        SetUserAccess()	 'Set user Accesses
        LoadSettings()
        ' This runs last, after the mode branch; in Add mode it leaves Save as btnNewHeader
        ' enabled it.
        If WorkflowMode = True Then Me.Set_WorkflowMode()
    End Sub

    ''' <summary>
    ''' The filter limits warehouses to the current company and to active ones, plus the one the
    ''' saved header already uses even if it is now inactive. For example, company 3 with stored
    ''' warehouse 12 gives "(GN_Company_ID = 3) AND ((IsActive=1) OR (RowID = 12))". With no saved
    ''' row the extra clause is RowID = -1.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfWH_Warehouse()
        With ucfWH_Warehouse
            .ConnectionString = CnString

            Dim WhereClause_value As String = ""
            WhereClause_value = WhereClause_value + "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine
            '--
            Dim RowID As Int64 = -1
            Dim WH_InputDocH_ As New ERP_DatabaseLayer.Warehouse.WH_InputDocH
            Dim dt As DataTable = WH_InputDocH_.Select_By_RowID(RowID_)
            If dt.Rows.Count > 0 Then
                RowID = CLng(GetNumericValue(dt.Rows(0)("WH_Warehouse_ID"), -1))
            End If

            WhereClause_value = WhereClause_value & "AND ((IsActive=1) OR (RowID = " & RowID & "))" & vbNewLine

            .WhereClause = WhereClause_value
        End With
    End Sub

    ''' <summary>
    ''' Same company and active filter for persons, keeping the header's stored person selectable.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfGN_Person()
        With ucfGN_Person
            .ConnectionString = CnString

            Dim WhereClause_value As String = ""
            WhereClause_value = WhereClause_value + "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine
            '--
            Dim RowID As Int64 = -1
            Dim WH_InputDocH_ As New ERP_DatabaseLayer.Warehouse.WH_InputDocH
            Dim dt As DataTable = WH_InputDocH_.Select_By_RowID(RowID_)
            If dt.Rows.Count > 0 Then
                RowID = CLng(GetNumericValue(dt.Rows(0)("GN_Person_ID"), -1))
            End If

            WhereClause_value = WhereClause_value & "AND ((IsActive=1) OR (RowID = " & RowID & "))" & vbNewLine

            .WhereClause = WhereClause_value
        End With
    End Sub

    ''' <summary>
    ''' No filter is applied, so every receipt type is listed.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfWH_Fix_InputDocHType()

        With ucfWH_Fix_InputDocHType
            .ConnectionString = CnString

            Dim WhereClause_value As String = ""
            .WhereClause = WhereClause_value
        End With
    End Sub

    Private Sub Set_ucf_Properties_ucfWH_Fix_InputDocHType_2()

        With ucfWH_Fix_InputDocHType_2
            .ConnectionString = CnString

            Dim WhereClause_value As String = ""
            .WhereClause = WhereClause_value
        End With
    End Sub

    ''' <summary>
    ''' Same filter as the warehouse lookup, keeping the stored source warehouse selectable.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfWH_Warehouse_ID_From()
        With ucfWH_Warehouse_ID_From
            .ConnectionString = CnString

            Dim WhereClause_value As String = ""
            WhereClause_value = WhereClause_value + "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine
            '--
            Dim RowID As Int64 = -1
            Dim WH_InputDocH_ As New ERP_DatabaseLayer.Warehouse.WH_InputDocH
            Dim dt As DataTable = WH_InputDocH_.Select_By_RowID(RowID_)
            If dt.Rows.Count > 0 Then
                RowID = CLng(GetNumericValue(dt.Rows(0)("WH_Warehouse_ID_From"), -1))
            End If

            WhereClause_value = WhereClause_value & "AND ((IsActive=1) OR (RowID = " & RowID & "))" & vbNewLine

            .WhereClause = WhereClause_value
        End With


    End Sub

    ''' <summary>
    ''' Rebuilds the clerk list for the currently chosen warehouse. In Add and Edit it lists active
    ''' clerks plus the stored one; in Show it lists only the stored clerk. DataSource is cleared
    ''' first so the old list is dropped before the members are set again.
    ''' </summary>
    Private Sub Fill_Combo_cboWH_StockClerk()

        cboWH_StockClerk.DataSource = Nothing

        Dim WH_StockClerk_ As New ERP_DatabaseLayer.Warehouse.WH_StockClerk
        Dim WhereClause_value As String = ""

        'مقدار دهی انباردار های انبار انتخاب شده
        Dim dt As DataTable

        Select Case FormMode_
            Case FrmNewEditModes.Add, FrmNewEditModes.Edit
                Dim RowID As Int64 = -1
                Dim WH_InputDocH_ As New ERP_DatabaseLayer.Warehouse.WH_InputDocH
                Dim dt_ As DataTable = WH_InputDocH_.Select_By_RowID(RowID_)
                If dt_.Rows.Count > 0 Then
                    RowID = CLng(GetNumericValue(dt_.Rows(0)("WH_StockClerk_ID"), -1))
                End If

                WhereClause_value = WhereClause_value & "AND ((IsActive=1) OR (RowID = " & RowID & "))" & vbNewLine

            Case FrmNewEditModes.Show
                Dim RowID As Int64 = -1
                Dim WH_InputDocH_ As New ERP_DatabaseLayer.Warehouse.WH_InputDocH
                Dim dt_ As DataTable = WH_InputDocH_.Select_By_RowID(RowID_)
                If dt_.Rows.Count > 0 Then
                    RowID = CLng(GetNumericValue(dt_.Rows(0)("WH_StockClerk_ID"), -1))
                End If

                WhereClause_value = WhereClause_value & "AND (RowID = " & RowID & ")" & vbNewLine
        End Select


        dt = WH_StockClerk_.Select_All_2(CLng(ucfWH_Warehouse.ReturnId), WhereClause_value)

        With cboWH_StockClerk
            .ValueMember = "RowID"
            .DisplayMember = "GN_Person_ID_N"
            .DataSource = dt
        End With
    End Sub

    ''' <summary>
    ''' Locks or unlocks the header controls for the given mode without changing FormMode_. Add also
    ''' hides the source-warehouse lookup until type 8 is picked, while Edit leaves its visibility
    ''' as it was.
    ''' </summary>
    Private Sub Set_FormMode_Header(ByVal _FormModeHeader As FrmNewEditModes)
        Select Case _FormModeHeader
            Case FrmNewEditModes.Add
                ucFDate.ButtonEnabled = True
                ucfGN_Person.ButtonEnabled = True
                ucfWH_Warehouse.ButtonEnabled = True
                ucfWH_Warehouse_ID_From.ButtonEnabled = True
                ucfWH_Fix_InputDocHType.ButtonEnabled = True
                ucfWH_Fix_InputDocHType_2.ButtonEnabled = True

                txtRowDesc.ReadOnly = False : txtRowDesc.TabStop = True : txtRowDesc.BackColor = SystemColors.Window
                txtDocNo.ReadOnly = False : txtDocNo.BackColor = SystemColors.Window
                cboWH_StockClerk.Enabled = True

                'WF_WH_Warehouse_ID_From
                lblWH_Warehouse_ID_From.Visible = False
                lblStartWH_Warehouse_ID_From.Visible = False
                ucfWH_Warehouse_ID_From.Visible = False

            Case FrmNewEditModes.Edit
                ucFDate.ButtonEnabled = True
                ucfGN_Person.ButtonEnabled = True
                ucfWH_Warehouse.ButtonEnabled = True
                ucfWH_Warehouse_ID_From.ButtonEnabled = True
                ucfWH_Fix_InputDocHType.ButtonEnabled = True
                ucfWH_Fix_InputDocHType_2.ButtonEnabled = True

                txtRowDesc.ReadOnly = False : txtRowDesc.TabStop = True : txtRowDesc.BackColor = SystemColors.Window
                txtDocNo.ReadOnly = False : txtDocNo.BackColor = SystemColors.Window
                cboWH_StockClerk.Enabled = True

            Case FrmNewEditModes.Show
                ucFDate.ButtonEnabled = False
                ucfGN_Person.ButtonEnabled = False
                ucfWH_Warehouse.ButtonEnabled = False
                ucfWH_Warehouse_ID_From.ButtonEnabled = False
                ucfWH_Fix_InputDocHType.ButtonEnabled = False
                ucfWH_Fix_InputDocHType_2.ButtonEnabled = False

                txtRowDesc.ReadOnly = True : txtRowDesc.TabStop = False : txtRowDesc.BackColor = SystemColors.Info
                txtDocNo.ReadOnly = True : txtDocNo.TabStop = False : txtDocNo.BackColor = SystemColors.Info
                cboWH_StockClerk.Enabled = False

        End Select

    End Sub

    ''' <summary>
    ''' Resets header fields to empty and drops the clerk list. The date is not touched here;
    ''' callers set it.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtRowDesc.Text = ""
        ucfGN_Person.ID = -1
        ucfWH_Fix_InputDocHType.ID = -1
        ucfWH_Fix_InputDocHType_2.ID = -1

        ucfWH_Warehouse.ID = -1
        cboWH_StockClerk.DataSource = Nothing
        txtDocNo.Text = ""
        txtAutoDocID_Info.Text = ""

    End Sub

    ''' <summary>
    ''' Shows the chosen warehouse's next number from Get_New_DocNo. If that fails, the text box
    ''' keeps its previous value.
    ''' </summary>
    Private Sub Show_New_DocNo()
        Try
            Dim WH_InputDocH_ As New ERP_DatabaseLayer.Warehouse.WH_InputDocH
            txtDocNo.Text = WH_InputDocH_.Get_New_DocNo(CLng(ucfWH_Warehouse.ReturnId)).ToString

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Loads GridEX2 with Select_All_2 rows for the current detail line, or for -1 when no line is
    ''' current.
    ''' </summary>
    Public Sub Fill_Grid_2()
        Try
            'Fill اقلام کالائی
            Dim dt As New DataTable
            Dim RowID_2 As Int64 = -1
            If GridEX1.RowCount > 0 Then
                If IsNothing(GridEX1.CurrentRow) = False Then
                    If GridEX1.CurrentRow.RowIndex >= 0 Then
                        RowID_2 = CLng(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
                    End If
                End If
            End If

            Dim Wh_InputDocD_ As New ERP_DatabaseLayer.Warehouse.WH_InputDocD
            dt = Wh_InputDocD_.Select_All_2(RowID_2, "")
            GridEX2.DataSource = dt

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Sets or clears the header's AutoDocID. For types 3, 10 and 8 it also copies every line of
    ''' the source document into WH_InputDocD, all in one transaction, so a failed line insert also
    ''' undoes the link.
    ''' </summary>
    Private Function UPDATE_AutoDocID(ByVal AutoDocID_ As Int64) As Boolean
        Dim flag As Boolean = False
        Err_.ClearErr()
        Dim Cn As New SqlConnection(CnString)
        Try
            Cn.Open()
            Dim tr As SqlTransaction = Cn.BeginTransaction


            'Query
            '------------------------------------------------------------------
            Dim WH_InputDocH_ As New ERP_DatabaseLayer.Warehouse.WH_InputDocH(tr, Cn)
            ' The type is read from the saved header through the transaction's connection.
            Dim WH_Fix_InputDocHType_ID As Integer = WH_InputDocH_.Get_WH_Fix_InputDocHType_ID(RowID_)
            'update
            If WH_InputDocH_.Update_AutoDocID(RowID_, AutoDocID_) = False Then Exit Try

            Select Case WH_Fix_InputDocHType_ID
                Case 1 'اظهارنامه

                Case 2 'حکم حمل

                Case 3 'فاکتور خرید
                    Dim WH_InputDocD_ As New ERP_DatabaseLayer.Warehouse.WH_InputDocD(tr, Cn)
                    Dim PR_InvoiceD_ As New ERP_DatabaseLayer.Purchase.PR_InvoiceD(tr, Cn)
                    Dim dt_PR_InvoiceD As DataTable = PR_InvoiceD_.Select_All(AutoDocID_, "")
                    ' Each source line becomes a detail line of this header with the same
                    ' CM_Good_ID, CM_GoodTechnicalNoH_ID, CM_MeasureUnit_ID, Quantity and
                    ' UnitPrice, plus its own new unique identifier. A missing value is passed as
                    ' -1.
                    For i As Integer = 0 To dt_PR_InvoiceD.Rows.Count - 1
                        'insert to WH_InputDocD
                        If WH_InputDocD_.Insert_(RowID_, _
                                                 CLng(GetNumericValue(dt_PR_InvoiceD.Rows(i)("CM_Good_ID"), -1)), _
                                                 GetNumericValue(dt_PR_InvoiceD.Rows(i)("CM_GoodTechnicalNoH_ID"), -1), _
                                                 CLng(GetNumericValue(dt_PR_InvoiceD.Rows(i)("CM_MeasureUnit_ID"), -1)), _
                                                 -1, _
                                                 GetNumericValue(dt_PR_InvoiceD.Rows(i)("Quantity"), -1), _
                                                 GetNumericValue(dt_PR_InvoiceD.Rows(i)("UnitPrice"), -1), _
                                                 -1, _
                                                 "", _
                                                 Get_UniqueIdentifier().ToString) = False Then Exit Try
                    Next

                ' Same copy as type 3, but from the SL_InvoiceReturnD lines.
                Case 10 'فاکتور برگشت از فروش
                    Dim WH_InputDocD_ As New ERP_DatabaseLayer.Warehouse.WH_InputDocD(tr, Cn)
                    Dim SL_InvoiceReturnD_ As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnD(tr, Cn)
                    Dim dt_SL_InvoiceReturnD As DataTable = SL_InvoiceReturnD_.Select_All(AutoDocID_, "")
                    For i As Integer = 0 To dt_SL_InvoiceReturnD.Rows.Count - 1
                        'insert to WH_InputDocD
                        If WH_InputDocD_.Insert_(RowID_, _
                                                 CLng(GetNumericValue(dt_SL_InvoiceReturnD.Rows(i)("CM_Good_ID"), -1)), _
                                                 GetNumericValue(dt_SL_InvoiceReturnD.Rows(i)("CM_GoodTechnicalNoH_ID"), -1), _
                                                 CLng(GetNumericValue(dt_SL_InvoiceReturnD.Rows(i)("CM_MeasureUnit_ID"), -1)), _
                                                 -1, _
                                                 GetNumericValue(dt_SL_InvoiceReturnD.Rows(i)("Quantity"), -1), _
                                                 GetNumericValue(dt_SL_InvoiceReturnD.Rows(i)("UnitPrice"), -1), _
                                                 -1, _
                                                 "", _
                                                 Get_UniqueIdentifier().ToString) = False Then Exit Try
                    Next


                ' Same copy, from the WH_OutputDocD lines of the chosen output document.
                Case 8 'حواله انبار
                    Dim WH_InputDocD_ As New ERP_DatabaseLayer.Warehouse.WH_InputDocD(tr, Cn)
                    Dim WH_OutputDocD_ As New ERP_DatabaseLayer.Warehouse.WH_OutputDocD(tr, Cn)
                    Dim dt_WH_OutputDocD As DataTable = WH_OutputDocD_.Select_All(AutoDocID_, "")
                    For i As Integer = 0 To dt_WH_OutputDocD.Rows.Count - 1
                        'insert to WH_InputDocD
                        If WH_InputDocD_.Insert_(RowID_, _
                                                 CLng(GetNumericValue(dt_WH_OutputDocD.Rows(i)("CM_Good_ID"), -1)), _
                                                 GetNumericValue(dt_WH_OutputDocD.Rows(i)("CM_GoodTechnicalNoH_ID"), -1), _
                                                 CLng(GetNumericValue(dt_WH_OutputDocD.Rows(i)("CM_MeasureUnit_ID"), -1)), _
                                                 -1, _
                                                 GetNumericValue(dt_WH_OutputDocD.Rows(i)("Quantity"), -1), _
                                                 GetNumericValue(dt_WH_OutputDocD.Rows(i)("UnitPrice"), -1), _
                                                 -1, _
                                                 "", _
                                                 Get_UniqueIdentifier().ToString) = False Then Exit Try
                    Next


                Case 4 'برگشت از کار کارپرداخت

                Case 5 'واسط پرداخت موسسات فیزیکی

                Case 6 'حق سکوت معدن

                Case 7 'نت بیل - خروج محصول از تراشه

                Case 9 'رسید مالی فیزیکی

            End Select

            tr.Commit() : flag = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try

exit_:
        If Cn.State = ConnectionState.Open Then Cn.Close()
        If flag = False Then Err_.MsgErr()
        Return flag
    End Function

    ''' <summary>
    ''' Writes a one-line description of the linked document, with its DocNo and FDate, into
    ''' txtAutoDocID_Info; the type comes from the saved header. For other types, or when no source
    ''' row is found, the text is left unchanged.
    ''' </summary>
    Private Sub Show_AutoDocID_Info(ByVal AutoDocID_ As Int64)
        Dim flag As Boolean = False
        Err_.ClearErr()

        Dim WH_InputDocH_ As New ERP_DatabaseLayer.Warehouse.WH_InputDocH
        Dim WH_Fix_InputDocHType_ID As Integer = WH_InputDocH_.Get_WH_Fix_InputDocHType_ID(RowID_)

        Try
            Select Case WH_Fix_InputDocHType_ID
                Case 1 'اظهارنامه

                Case 2 'حکم حمل

                Case 3 'فاکتور خرید
                    Dim PR_InvoiceH_ As New ERP_DatabaseLayer.Purchase.PR_InvoiceH
                    Dim dt As New DataTable
                    dt = PR_InvoiceH_.Select_By_RowID(AutoDocID_)

                    If dt.Rows.Count > 0 Then
                        Dim FDate As String = GetStringValue(dt.Rows(0)("FDate"), "")
                        Dim DocNo As String = GetStringValue(dt.Rows(0)("DocNo"), "")
                        txtAutoDocID_Info.Text = "فاکتور خرید شماره " + DocNo + " بتاریخ " + FDate
                    End If

                Case 10 'فاکتور برگشت از فروش
                    Dim SL_InvoiceReturnH_ As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnH
                    Dim dt As New DataTable
                    dt = SL_InvoiceReturnH_.Select_By_RowID(AutoDocID_)

                    If dt.Rows.Count > 0 Then
                        Dim FDate As String = GetStringValue(dt.Rows(0)("FDate"), "")
                        Dim DocNo As String = GetStringValue(dt.Rows(0)("DocNo"), "")
                        txtAutoDocID_Info.Text = "فاکتور برگشت از فروش شماره " + DocNo + " بتاریخ " + FDate
                    End If


                Case 8 'حواله انبار
                    Dim WH_OutputDocH_ As New ERP_DatabaseLayer.Warehouse.WH_OutputDocH
                    Dim dt As New DataTable
                    dt = WH_OutputDocH_.Select_By_RowID(AutoDocID_)

                    If dt.Rows.Count > 0 Then
                        Dim FDate As String = GetStringValue(dt.Rows(0)("FDate"), "")
                        Dim DocNo As String = GetStringValue(dt.Rows(0)("DocNo"), "")
                        txtAutoDocID_Info.Text = "حواله شماره " + DocNo + " بتاریخ " + FDate
                    End If

                Case 4 'برگشت از کار کارپرداخت

                Case 5 'واسط پرداخت موسسات فیزیکی

                Case 6 'حق سکوت معدن

                Case 7 'نت بیل - خروج محصول از تراشه

                Case 9 'رسید مالی فیزیکی
            End Select

            flag = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try

exit_:
        If flag = False Then Err_.MsgErr()
    End Sub

    ''' <summary>
    ''' Set Special Properties on WorkFlow Mode
    ''' </summary>
    Private Sub Set_WorkflowMode()
        ' In workflow mode only Add keeps Save usable; Edit and Show have it disabled.
        If WorkflowMode = True Then
            If Me.FormMode_ <> FrmNewEditModes.Add Then btnSaveHeader.Enabled = False

        End If
    End Sub

    ''' <summary>
    ''' Applies the shared grid style to both grids. A failure here is ignored, so the form still
    ''' opens.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            'GridEX
            ClsGeneral.SetDatagridviewStyle(GridEX1)
            ClsGeneral.SetDatagridviewStyle(GridEX2)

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

    ''' <summary>
    ''' Opens the detail entry form modally, passing RowID_ as the header ID and this form as its
    ''' caller.
    ''' </summary>
    Private Sub btnAdd_Click(sender As System.Object, e As System.EventArgs) Handles btnAdd.Click

        Dim frmNew As New WH_FrmNewInputDocD
        With frmNew
            .CalledForm_ = Me
            .WH_InputDocH_ID_ = Me.RowID_

            .ShowDialog()
        End With
    End Sub

    ''' <summary>
    ''' Needs a current data row; the detail form receives that line's RowID and opens in Edit mode.
    ''' </summary>
    Private Sub btnEdit_Click(sender As System.Object, e As System.EventArgs) Handles btnEdit.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim frmNew As New WH_FrmNewInputDocD
        With frmNew
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.Edit
            .RowID_ = CLng(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))

            .ShowDialog()
        End With
    End Sub

    ''' <summary>
    ''' Same guards as btnEdit, but the line opens read-only.
    ''' </summary>
    Private Sub btnView_Click(sender As System.Object, e As System.EventArgs) Handles btnView.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim frmNew As New WH_FrmNewInputDocD
        With frmNew
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.Show
            .RowID_ = CLng(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))

            .ShowDialog()
        End With
    End Sub

    Private Sub btnDelete_Click(sender As System.Object, e As System.EventArgs) Handles btnDelete.Click
        Me.DeleteRecord()
    End Sub

    ''' <summary>
    ''' Deletes all selected detail lines in one transaction. The first failed delete moves the grid
    ''' to that row and jumps to exit_ without Commit, so none of the selection is removed.
    ''' </summary>
    Private Sub DeleteRecord()
        'Checkings......................................................................
        If GN_Validation.CanDelete(True) = False Then Exit Sub

        Dim Cn As SqlConnection
        Dim count As Integer

        ' The selection count becomes the progress bar's maximum. With nothing selected, the
        ' method stops before asking for confirmation.
        count = GridEX1.SelectedItems.Count
        If count = 0 Then Exit Sub

        If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub

        Dim flag As Boolean = False
        Err_.ClearErr()
        Cn = New SqlConnection(CnString)

        Dim i As Integer = 0

        With ProgressBarItem1
            .Visible = True : .Maximum = count : .Minimum = 0 : .Value = 0
        End With

        Try
            Cn.Open()
            Dim tr As SqlTransaction = Cn.BeginTransaction

            Dim WH_InputDocD_ As New ERP_DatabaseLayer.Warehouse.WH_InputDocD(tr, Cn)
            For Each item As GridEXSelectedItem In GridEX1.SelectedItems
                Dim RowID_ As Int64 = CLng(GetNumericValue(item.GetRow.Cells("RowID").Value, -1))
                If WH_InputDocD_.Delete_(GetNumericValue(RowID_, -1)) = True Then
                    i += 1
                Else
                    'Err
                    GridEX1.MoveTo(item.GetRow) : GoTo exit_
                End If
                ProgressBarItem1.Value += 1
                ' DoEvents lets the progress bar repaint while the loop runs.
                My.Application.DoEvents()
            Next

            tr.Commit()
            flag = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        Finally
        End Try

exit_:
        If Cn.State = ConnectionState.Open Then Cn.Close()

        'Result & Message
        If flag = True Then
            ' The grid is refilled and the count reported only after a full commit that removed at
            ' least one line.
            If i > 0 Then
                Me.Fill_Grid()
                Msg.Info("تعداد " + i.ToString + " رکورد حذف گردید ")
            End If
        Else
            Err_.MsgErr()
        End If

        ProgressBarItem1.Visible = False

    End Sub


#End Region


End Class
