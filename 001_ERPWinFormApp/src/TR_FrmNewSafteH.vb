' Adds, edits or views one promissory note ("Safte"): a header row in TR_SafteH plus its first
' detail row in TR_SafteD. The row can be standalone or tied to a receipt/payment header in
' TR_RecPayH. FormLoadEvents runs from Load and prepares the form from FormMode_,
' TR_Fix_SafteType_ID_ and TR_RecPayH_Mode, which the caller must set beforehand. The save buttons
' and F2/F3 call SaveData, which runs Validating_ and then INSERT_ or UPDATE_, each of which does
' all its writes on one SQL transaction. After a successful save, SaveData refreshes the calling
' form or the workflow cartable. In Edit mode the accounting panel AC_ucAutoDoc1 is kept in step
' with the amount and serial fields by change handlers, and UPDATE_ saves it.
Imports System.Data.SqlClient
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary
Imports ERP_DatabaseLayer
Imports ERP_Common.PublicVariables
Imports ERP_Common

Public Class TR_FrmNewSafteH

    ''' <summary>
    ''' FormMode_ must be set before the form loads, because FormLoadEvents, the picker filters,
    ''' Validating_ and SaveData all branch on it; Visual mode is view-only.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = 0 '0,1,2
    ''' <summary>
    ''' RowID_ is the header key in Edit and Visual modes and must be set before Load. INSERT_ never
    ''' writes the new key back, so after an Add it stays -1.
    ''' </summary>
    Public RowID_ As Int64 = -1 'SafteH
    ''' <summary>
    ''' SaveData refreshes CalledForm_'s grid after a successful save only when it is a
    ''' TR_FrmSelectSafteH or a TR_FrmNewRecPayH; any other form is ignored.
    ''' </summary>
    Public CalledForm_ As Form = Nothing
    ''' <summary>
    ''' In Add mode the caller must set TR_Fix_SafteType_ID_, since it picks the access code,
    ''' labels, picker categories, stored action and autodoc kind. In Edit and Visual,
    ''' FormLoadEvents overwrites it with the stored note's type.
    ''' </summary>
    Public TR_Fix_SafteType_ID_ As Enums.TR_Fix_SafteType = 0
    Public TR_RecPayH_ID_ As Int64 = -1 'کلید جدول اعلامیه پرداخت یا آیتم های رسید دریافت
    ''' <summary>
    ''' When True, the note belongs to the TR_RecPayH_ID_ header. Coffer and person are preset and
    ''' locked, INSERT_ writes a TR_RecPayD link row, and automatic documents are built for that
    ''' header rather than for the note.
    ''' </summary>
    Public TR_RecPayH_Mode As Boolean = False
    ''' <summary>
    ''' FormLoadEvents fills this from the note type. The accounting panel and Create_AutoDoc
    ''' outside RecPayH mode both use it as the autodoc kind.
    ''' </summary>
    Private AC_Fix_AutoDoc_ID_ As Enums.AC_Fix_AutoDoc = 0 '15,16
    '-------------------------------------------------------------------------------------------
    '-------------------------------------------------------------------------------------------
    '-------------------------------------------------------------------------------------------
    'Workflow
    Public WorkflowMode As Boolean = False
    ''' <summary>
    ''' WF_WorkParams_ supplies the process step ID and function type used while WorkflowMode is
    ''' True. INSERT_ links the new header to that step, and UPDATE_ records a result on it.
    ''' </summary>
    Public WF_WorkParams_ As New Workflow.WF_WorkParams
    '-------------------------------------------------------------------------------------------
    '-------------------------------------------------------------------------------------------
    '-------------------------------------------------------------------------------------------

#Region "Form Controlling"
    '----------------------------------------------------------------
    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        ' Passing False keeps the form open, and SaveData then clears the entry fields for the
        ' next note.
        SaveData(False)
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        SaveSettings()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' The shortcuts go through PerformClick rather than calling SaveData directly, so a
        ' disabled button, such as Save-and-New in Edit, Visual or workflow mode, does not fire.
        Select Case e.KeyCode
            Case Keys.Escape : btnExit.PerformClick()
            Case Keys.F2 : btnSaveAndNew.PerformClick()
            Case Keys.F3 : btnSaveAndClose.PerformClick()
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSeri.KeyDown, txtBabat.KeyDown, txtRowDesc.KeyDown, txtSerial.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Marking the key handled and suppressed stops the TextBox from processing Enter
                ' itself, so Enter only moves focus as Tab would.
                e.Handled = True : e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

    Private Sub ucPrice_TextChenged() Handles ucPrice.TextChenged
        Try
            ' The amount follows the value only in Add mode. In Edit, a stored Tot is kept when
            ' the value changes. Any error here is swallowed.
            If FormMode_ = Enums.FrmNewEditModes.Add Then
                ucTot.Value = ucPrice.Value
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub ucTot_TextChenged() Handles ucTot.TextChenged
        'در نظر داشتن حالت 16 که بر عکس حالت 15 می باشد
        Try
            ' In Edit with the panel shown, each grid row whose AutoDoc_Recognition is 1 gets the
            ' amount on BedTot and zero on BesTot, and each row with 2 gets the reverse. Rows with
            ' other or empty values (read as -1) are untouched. Example: Tot 2,500,000 gives a
            ' recognition-1 row BedTot 2,500,000, BesTot 0, and a recognition-2 row BedTot 0,
            ' BesTot 2,500,000.
            If AC_ucAutoDoc1.Visible And FormMode_ = Enums.FrmNewEditModes.Edit Then
                For i = 0 To AC_ucAutoDoc1.GridEX1.RowCount - 1
                    If WelmeviaValidation.Validating.GetNumericValue(AC_ucAutoDoc1.GridEX1.GetRow(i).Cells("AutoDoc_Recognition").Value, -1) = 1 Then
                        ' BeginEdit and EndEdit wrap the two cell writes so the grid commits them
                        ' as one row edit.
                        AC_ucAutoDoc1.GridEX1.GetRow(i).BeginEdit()
                        AC_ucAutoDoc1.GridEX1.GetRow(i).Cells("BedTot").Value = ucTot.Value
                        AC_ucAutoDoc1.GridEX1.GetRow(i).Cells("BesTot").Value = 0
                        AC_ucAutoDoc1.GridEX1.GetRow(i).EndEdit()
                    End If

                    If WelmeviaValidation.Validating.GetNumericValue(AC_ucAutoDoc1.GridEX1.GetRow(i).Cells("AutoDoc_Recognition").Value, -1) = 2 Then
                        AC_ucAutoDoc1.GridEX1.GetRow(i).BeginEdit()
                        AC_ucAutoDoc1.GridEX1.GetRow(i).Cells("BedTot").Value = 0
                        AC_ucAutoDoc1.GridEX1.GetRow(i).Cells("BesTot").Value = ucTot.Value
                        AC_ucAutoDoc1.GridEX1.GetRow(i).EndEdit()
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub txtSerial_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSeri.TextChanged, txtSerial.TextChanged
        ' A change in either serial box rewrites every row description in the accounting panel
        ' through Change_RowDesc_Articles.
        Change_RowDesc_Articles()
    End Sub

    '--------------------------------------------------------------------------------------------------------

    Private Sub AC_ucAutoDoc1_PreferAccountTreesBySystem_Click() Handles AC_ucAutoDoc1.PreferAccountTreesBySystem_Click
        ' The panel's button asks this form to fill in account trees from the current guaranty
        ' types and person; see PreferAccountTreesBySystem.
        PreferAccountTreesBySystem()
    End Sub

#End Region
    '----------------------------------------------------------------
#Region "Form Functions"
    'نکته: در جلسه ویرایش  بایستی Rowid سفته انتقال داده شود

    '----------------------------------------------------------------
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)

        ' SaveData checks access (Add only), validates, writes through INSERT_ or UPDATE_, then
        ' clears or closes and refreshes the caller. Access codes differ by note type, and a type
        ' matching neither case skips the access check.
        If FormMode_ = Enums.FrmNewEditModes.Add Then
            Select Case TR_Fix_SafteType_ID_
                Case Enums.TR_Fix_SafteType.Saftes_Daryafti
                    If Not ERP_DatabaseLayer.General.Functions.IsAccess(11011, True) Then Exit Sub
                Case Enums.TR_Fix_SafteType.Saftes_Pardakhti
                    If Not ERP_DatabaseLayer.General.Functions.IsAccess(11010, True) Then Exit Sub
            End Select
        End If

        If Not Validating_() Then Exit Sub
        ' Err_ is cleared just before the write, so a failure message comes only from this
        ' attempt.
        Err_.ClearErr()

        ' Visual mode matches neither case, but its save buttons are disabled at load, so SaveData
        ' is not reached from the UI.
        Select Case FormMode_
            Case Enums.FrmNewEditModes.Add
                If Not INSERT_() Then Err_.MsgErr() : Exit Sub
            Case Enums.FrmNewEditModes.Edit
                If Not UPDATE_() Then Err_.MsgErr() : Exit Sub
        End Select

        ' Close does not end this method, so the refreshes below still run after the form has
        ' closed. Save-and-New clears the fields but keeps the guaranty types, coffer and first
        ' date.
        If IsCloseAfterSave_ Then Close() Else CLEAR_DATA_()

        'Set Parent Form
        If Not IsNothing(CalledForm_) Then
            If TypeOf CalledForm_ Is TR_FrmSelectSafteH Then
                Dim _Form As TR_FrmSelectSafteH = CalledForm_
                If _Form.Visible Then
                    _Form.Fill_Grid()
                    ' Only Edit re-selects the saved row, because INSERT_ leaves RowID_ at -1 and
                    ' an Add has no key to search for.
                    If FormMode_ = Enums.FrmNewEditModes.Edit Then
                        _Form.GridEX1.Find(_Form.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
            End If

            If TypeOf CalledForm_ Is TR_FrmNewRecPayH Then
                Dim _Form As TR_FrmNewRecPayH = CalledForm_
                If _Form.Visible Then
                    _Form.Fill_Grid()

                    Dim _RecordRowID As Int64
                    Dim _TR_SafteD As New Treasury.TR_SafteD
                    ' The receipt/payment grid identifies rows by detail record, so the header key
                    ' is mapped to its lowest-RowID TR_SafteD row before searching. In Add this
                    ' lookup runs with -1 but its result is unused.
                    _RecordRowID = _TR_SafteD.Get_Min_RowID(RowID_)
                    If FormMode_ = Enums.FrmNewEditModes.Edit Then
                        _Form.GridEX1.Find(_Form.GridEX1.CurrentTable.Columns("RecordRowID"), Janus.Windows.GridEX.ConditionOperator.Equal, _RecordRowID, -1, 1)
                    End If
                End If
            End If
        End If

        ' In workflow mode the cartable is refreshed and the row for the current process step is
        ' selected, whether or not a caller form was given.
        If WorkflowMode Then
            If WF_FrmCartable.Visible Then
                WF_FrmCartable.Fill_Grid()
                WF_FrmCartable.GridEX1.Find(WF_FrmCartable.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, WF_WorkParams_.WF_ProcessStep_ID, -1, 1)
            End If
        End If

    End Sub
    '--------------------------------------------------------------------------------------------------------
    Private Function Validating_() As Boolean
        ' Checks run in a fixed order. The first failure shows a message, focuses the control at
        ' fault and returns False, and True is returned only when every check passes. Database
        ' reads here run outside any transaction.
        Dim _TR_SafteH As New Treasury.TR_SafteH
        Dim _TR_SafteD As New Treasury.TR_SafteD
        Dim _GN_AppSetting As New ERP_DatabaseLayer.General.GN_AppSetting
        Dim _IsAC_AutoDoc_TR As Boolean
        _IsAC_AutoDoc_TR = _GN_AppSetting.Get_IsAC_AutoDoc_TR

        ' Each text is trimmed, runs of blanks are collapsed, and GetFarsi then normalises it. The
        ' results are written back into the boxes, so what gets saved is what the user sees.
        txtSeri.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtSeri.Text.Trim)
        txtSerial.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtSerial.Text.Trim)
        txtBabat.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtBabat.Text.Trim)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)

        txtSeri.Text = WelmeviaValidation.Validating.GetFarsi(txtSeri.Text.Trim)
        txtSerial.Text = WelmeviaValidation.Validating.GetFarsi(txtSerial.Text.Trim)
        txtBabat.Text = WelmeviaValidation.Validating.GetFarsi(txtBabat.Text.Trim)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text.Trim)

        Select Case FormMode_
            ' Exit Function here returns False, the default Boolean value, with no message from
            ' this form.
            Case Enums.FrmNewEditModes.Add : If Not General.GN_Validation.CanInsert(True) Then Exit Function
            Case Enums.FrmNewEditModes.Edit : If Not General.GN_Validation.CanEdit(True) Then Exit Function
        End Select
        If ucfTR_GuarantyType.ReturnId = -1 Then
            Msg.Err("نوع تضمین را انتخاب کنید", "خطا") : ucfTR_GuarantyType.Focus() : Return False
        End If
        If ucfTR_GuarantyTypeObverse.ReturnId = -1 Then
            Msg.Err("نوع طرف تضمین را انتخاب کنید", "خطا") : ucfTR_GuarantyTypeObverse.Focus() : Return False
        End If
        If ucfTR_Coffer.ReturnId = -1 Then
            Msg.Err("صندوق را انتخاب کنید", "خطا") : ucfTR_Coffer.Focus() : Return False
        End If
        ' The message wording depends on the note type, but the check fails and focuses the person
        ' picker for any type.
        If ucfGN_Person.ReturnId = -1 Then
            Select Case TR_Fix_SafteType_ID_
                Case Enums.TR_Fix_SafteType.Saftes_Daryafti : Msg.Err("پرداخت کننده را انتخاب کنید", "خطا")
                Case Enums.TR_Fix_SafteType.Saftes_Pardakhti : Msg.Err("دریافت کننده را انتخاب کنید", "خطا")
            End Select
            ucfGN_Person.Focus() : Return False
        End If
        ' The serial must be a positive number. "" fails here, "12a" fails IsNumeric, and "0" or
        ' "-5" fail the next test. MaxLength 20 keeps any accepted serial within CDec's range,
        ' which holds 28 digits.
        If txtSerial.Text.Trim = "" Then
            Msg.Err("سریال سفته را وارد کنید", "خطا") : txtSerial.Focus() : Return False
        End If
        If Not IsNumeric(txtSerial.Text) Then
            Msg.Err("سریال سفته صحیح نمی باشد", "خطا") : txtSerial.Focus() : Return False
        End If
        If CDec(txtSerial.Text) <= 0 Then
            Msg.Err("سریال سفته صحیح نمی باشد", "خطا") : txtSerial.Focus() : Return False
        End If
        ' Test_Date returns an empty string for a valid date and otherwise the error text, which
        ' becomes the message.
        If FarsiDate.Test_Date(ucFDate1.Value) <> "" Then
            Msg.Err(FarsiDate.Test_Date(ucFDate1.Value), "خطا") : ucFDate1.Focus() : Return False
        End If
        ' The value may be zero, but the amount must be above zero and no more than the value, so
        ' a value of 0 always fails at the amount checks. Example: value 1,000,000 with amount
        ' 1,200,000 is rejected, while amount 1,000,000 passes.
        If ucPrice.Value < 0 Then
            Msg.Err("ارزش سفته صحیح نمی باشد", "خطا") : ucPrice.Focus() : Return False
        End If
        If ucTot.Value <= 0 Then
            Msg.Err("مبلغ سفته صحیح نمی باشد", "خطا") : ucTot.Focus() : Return False
        End If
        If ucTot.Value > ucPrice.Value Then
            Msg.Err("مبلغ سفته نمیتواند از ارزش سفته بیشتر باشد", "خطا") : ucTot.Focus() : Return False
        End If

        'Check Exist SafteD
        If FormMode_ = Enums.FrmNewEditModes.Edit Then
            ' INSERT_ writes one TR_SafteD row per note, so more than one row means later
            ' operations were recorded on it, and editing is refused.
            If _TR_SafteD.Get_Count_RowID(RowID_) > 1 Then
                Msg.Err("بر روی این سفته عملیات صورت پذیرفته است، امکان ویرایش وجود ندارد", "خطا")
                Return False
            End If
        End If

        ' With automatic documents off, a visible panel's rows must pass the panel's own check
        ' here, because UPDATE_ saves them in the same transaction.
        If AC_ucAutoDoc1.Visible And FormMode_ = Enums.FrmNewEditModes.Edit And Not _IsAC_AutoDoc_TR Then
            If Not AC_ucAutoDoc1.IsValid_DocData Then Return False
        End If

        'Chek Exist AutoDoc Child
        If Not AC_ucAutoDoc1.Visible And FormMode_ = Enums.FrmNewEditModes.Edit And Not _IsAC_AutoDoc_TR Then
            Dim _AC_DocD As New Accounting.AC_DocD
            Dim _AC_DocH_ID As Int64 = -1
            Select Case TR_Fix_SafteType_ID_
                Case Enums.TR_Fix_SafteType.Saftes_Daryafti
                    _AC_DocH_ID = _AC_DocD.Get_AC_DocH_ID(15, RowID_)
                Case Enums.TR_Fix_SafteType.Saftes_Pardakhti
                    _AC_DocH_ID = _AC_DocD.Get_AC_DocH_ID(16, RowID_)
            End Select
            If _AC_DocH_ID <> -1 Then
                Msg.Err("در حین ویرایش برای سفته انتخاب شده سند حسابداری صادره شده است ،در حال حاضر امکان ویرایش وجود ندارد" & ControlChars.NewLine & "جهت ویرایش این سفته مجددآ آنرا برای ویرایش انتخاب نمایید", "خطا")
                Return False
            End If
        End If
        '
        'چک کردن پرداخت کننده و دریافت کننده و صندوق بر اساس پارامتر
        If TR_RecPayH_Mode Then
            ' In RecPayH mode, for header types 20 and 1, the chosen coffer and person must equal
            ' the header's TR_Coffer_ID_From and GN_Person_ID_To. Any other type, or a missing
            ' header row (read as -1), skips the comparison. The pickers were already locked to
            ' these values at load; this repeats the rule at save time.
            Dim _TR_RecPayH As New Treasury.TR_RecPayH
            Dim _Tbl As DataTable = _TR_RecPayH.Select_By_RowID(TR_RecPayH_ID_)

            Dim _TR_Coffer_ID_From As Int64 = -1
            Dim _TR_Fix_RecPayHType_ID As Integer = -1
            Dim _GN_Person_ID_To As Int64 = -1

            If _Tbl.Rows.Count > 0 Then
                _TR_Coffer_ID_From = WelmeviaValidation.Validating.GetNumericValue(_Tbl.Rows(0).Item("TR_Coffer_ID_From"), -1)
                _TR_Fix_RecPayHType_ID = WelmeviaValidation.Validating.GetNumericValue(_Tbl.Rows(0).Item("TR_Fix_RecPayHType_ID"), -1)
                _GN_Person_ID_To = WelmeviaValidation.Validating.GetNumericValue(_Tbl.Rows(0).Item("GN_Person_ID_To"), -1)

            End If
            Select Case _TR_Fix_RecPayHType_ID
                Case 20 'اعلامیه پرداخت
                    If ucfTR_Coffer.ReturnId <> _TR_Coffer_ID_From Then
                        Msg.Err("صندوق انتخاب شده با صندوق مربوط به اعلامیه پرداخت متفاوت می باشد" & ControlChars.NewLine & "امکان ادامه عملیات وجود ندارد", "خطا") : Return False
                    End If
                    If ucfGN_Person.ReturnId <> _GN_Person_ID_To Then
                        Msg.Err("دریافت کننده انتخاب شده با دریافت کننده مربوط به اعلامیه پرداخت متفاوت می باشد" & ControlChars.NewLine & "امکان ادامه عملیات وجود ندارد", "خطا") : Return False
                    End If
                Case 1 'رسید دریافت
                    If ucfTR_Coffer.ReturnId <> _TR_Coffer_ID_From Then
                        Msg.Err("صندوق انتخاب شده با صندوق مربوط به رسید دریافت متفاوت می باشد" & ControlChars.NewLine & "امکان ادامه عملیات وجود ندارد", "خطا") : Return False
                    End If
                    If ucfGN_Person.ReturnId <> _GN_Person_ID_To Then
                        Msg.Err("پرداخت کننده انتخاب شده با پرداخت کننده مربوط به رسید دریافت متفاوت می باشد" & ControlChars.NewLine & "امکان ادامه عملیات وجود ندارد", "خطا") : Return False
                    End If
            End Select
        End If

        'چک کردن اینکه سفته مذکور شامل اعلامیه های پرداخت یا رسیدهای دریافت می باشد یا خیر
        If FormMode_ = Enums.FrmNewEditModes.Edit Then
            ' Outside RecPayH mode, an Edit is refused for a note that Get_TR_RecPayH links to a
            ' receipt/payment header, so such notes cannot be edited from this standalone form.
            If Not TR_RecPayH_Mode Then
                Dim _TR_RecPayH_ID As Int64
                _TR_RecPayH_ID = _TR_SafteH.Get_TR_RecPayH(RowID_)
                If _TR_RecPayH_ID <> -1 Then
                    Msg.Err("این سفته از طریق اعلامیه های پرداخت یا رسیدهای دریافت ثبت شده است" & ControlChars.NewLine & "امکان ویرایش از این قسمت وجود ندارد", "خطا")
                    Return False
                End If
            End If
        End If
        Return True
    End Function
    '----------------------------------------------------------------
    Private Function INSERT_() As Boolean
        ' All writes share one connection and one transaction: header, detail, optional TR_RecPayD
        ' link, workflow link and automatic document. The transaction commits only at the end. Any
        ' Exit Try or exception skips Commit and returns False, and Err_ holds a reason when one
        ' was set.
        Dim Success_ As Boolean = False
        Dim CN As New SqlConnection(CnString)

        Dim Dbtran As SqlClient.SqlTransaction

        Try
            CN.Open()
            Dbtran = CN.BeginTransaction
            'Transaction---------------------------------------------------------------------------------
            Dim UniqueIdentifier_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            'SafteH--------------------------------------------------------------------------------------
            Dim _TR_SafteH As New Treasury.TR_SafteH(Dbtran, CN)
            Dim TR_SafteH_ID As Int64
            ' The action is chosen by note type and stored on both the header and the detail row.
            ' A type matching neither case leaves it 0.
            Dim TR_Fix_SafteAction_ID As Enums.TR_Fix_SafteAction = 0
            Select Case TR_Fix_SafteType_ID_
                Case Enums.TR_Fix_SafteType.Saftes_Daryafti : TR_Fix_SafteAction_ID = Enums.TR_Fix_SafteAction.Daryafte_Sefte_Az_Moshtari
                Case Enums.TR_Fix_SafteType.Saftes_Pardakhti : TR_Fix_SafteAction_ID = Enums.TR_Fix_SafteAction.Pardakhte_Sefte_Be_Forush_Konandeh
            End Select
            ' Each insert carries a fresh unique identifier, which is then used to read back the
            ' RowID the database assigned. The header key is needed for the detail row, and the
            ' detail key for the link row.
            If Not _TR_SafteH.Insert_(TR_Fix_SafteType_ID_, _
                                      ucfTR_GuarantyType.ReturnId, _
                                      ucfTR_GuarantyTypeObverse.ReturnId, _
                                      ucfGN_Person.ReturnId, _
                                      ucfTR_Coffer.ReturnId, _
                                      TR_Fix_SafteAction_ID, _
                                      ucPrice.Value, _
                                      ucTot.Value, _
                                      txtBabat.Text, _
                                      ucFDate1.Value, _
                                      ucFDate2.Value, _
                                      txtSeri.Text, _
                                      txtSerial.Text, _
                                      txtRowDesc.Text, _
                                      UniqueIdentifier_) Then Exit Try
            TR_SafteH_ID = ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("TR_SafteH", UniqueIdentifier_)
            'SafteD--------------------------------------------------------------------------------------
            Dim UniqueIdentifier_D As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            Dim TR_SafteD_ID As Int64
            Dim SafteD_Desc As String = ""
            Select Case TR_Fix_SafteType_ID_
                Case Enums.TR_Fix_SafteType.Saftes_Daryafti : SafteD_Desc = "دریافت سفته"
                Case Enums.TR_Fix_SafteType.Saftes_Pardakhti : SafteD_Desc = "پرداخت سفته"
            End Select
            Dim _TR_SafteD As New Treasury.TR_SafteD(Dbtran, CN)
            ' The detail row records the initial action, dated with the first date. Outside
            ' RecPayH mode TR_RecPayH_ID_ is still passed, holding its default of -1.
            If Not _TR_SafteD.Insert_(TR_SafteH_ID, _
                                      TR_Fix_SafteAction_ID, _
                                      ucFDate1.Value, _
                                      SafteD_Desc, _
                                      TR_RecPayH_ID_, _
                                      UniqueIdentifier_D) Then Exit Try
            TR_SafteD_ID = ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("TR_SafteD", UniqueIdentifier_D)
            '--------------------------------------------------------------------------------------------
            '--------------------------------------------------------------------------------------------
            If TR_RecPayH_Mode Then
                Dim UniqueIdentifier_RD As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                Dim _TR_RecPayD As New Treasury.TR_RecPayD(Dbtran, CN)
                Dim TR_Fix_RecPayDType_ID As Integer = -1
                Select Case TR_Fix_SafteType_ID_
                    ' The link row type is 2 or 21 depending on the note type; a type matching
                    ' neither case leaves -1.
                    Case Enums.TR_Fix_SafteType.Saftes_Daryafti : TR_Fix_RecPayDType_ID = 2
                    Case Enums.TR_Fix_SafteType.Saftes_Pardakhti : TR_Fix_RecPayDType_ID = 21
                End Select
                If Not _TR_RecPayD.Insert_(TR_Fix_RecPayDType_ID, TR_RecPayH_ID_, TR_SafteD_ID, "", UniqueIdentifier_RD) Then Exit Try
            End If
            '--------------------------------------------------------------------------------------------
            '--------------------------------------------------------------------------------------------
            If WorkflowMode Then
                Dim _WF_ProcessStep As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(Dbtran, CN)
                ' A step whose RecordRowID is already set has been done before. The insert is then
                ' abandoned with a message rather than linking a second record to the step.
                Dim _Tbl As DataTable = _WF_ProcessStep.Select_By_RowID(WF_WorkParams_.WF_ProcessStep_ID)
                If _Tbl.Rows.Count > 0 Then
                    Dim _RecordRowID As Int64 = WelmeviaValidation.Validating.GetNumericValue(_Tbl.Rows(0).Item("RecordRowID"), -1)
                    If _RecordRowID <> -1 Then
                        Err_.ErrDesc = "این کار قبلآ انجام شده است" & ControlChars.NewLine & "در صورت نیاز از طریق کارتابل کار مورد نظر را ویرایش کنید"
                        Success_ = False
                        Exit Try
                    End If
                End If
                ' Otherwise the step is pointed at the new header and marked ApplyUserAction
                ' inside the same transaction, so a later failure undoes both.
                If Not _WF_ProcessStep.Update_RecordRowID(WF_WorkParams_.WF_ProcessStep_ID, TR_SafteH_ID) Then Success_ = False : Exit Try
                If Not _WF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(WF_WorkParams_.WF_ProcessStep_ID, Enums.WF_Fix_ProcessStepResult.ApplyUserAction) Then Success_ = False : Exit Try
            End If

            'AutoDoc--------------------------------------------------------------------------------------
            Dim _GN_AppSetting As New ERP_DatabaseLayer.General.GN_AppSetting
            Dim _IsAC_AutoDoc_TR As Boolean
            ' The automatic-document setting is read outside the transaction. With it off, insert
            ' writes no accounting document, since only UPDATE_ saves the accounting panel.
            _IsAC_AutoDoc_TR = _GN_AppSetting.Get_IsAC_AutoDoc_TR

            If _IsAC_AutoDoc_TR Then
                Dim _AC_AutoDoc As New Accounting.AC_AutoDoc(Dbtran, CN)

                ' In RecPayH mode the document is built for the receipt/payment header instead of
                ' the note, using that header's date and its own autodoc kind.
                If TR_RecPayH_Mode Then
                    Dim _TR_RecPayH As New Treasury.TR_RecPayH
                    Dim _FDate As String = _TR_RecPayH.Get_FDate(TR_RecPayH_ID_)

                    Dim _AC_Fix_AutoDoc As Integer = _TR_RecPayH.Get_AC_Fix_AutoDoc(TR_RecPayH_ID_)

                    If Not _AC_AutoDoc.Create_AutoDoc(TR_RecPayH_ID_, _FDate, _AC_Fix_AutoDoc, Enums.GN_Fix_Systems.TR_Treasury) Then Exit Try
                Else
                    ' Otherwise the note itself is the document source, dated with the first date
                    ' and using the kind FormLoadEvents chose.
                    If Not _AC_AutoDoc.Create_AutoDoc(TR_SafteH_ID, ucFDate1.Value, AC_Fix_AutoDoc_ID_, Enums.GN_Fix_Systems.TR_Treasury) Then Exit Try
                End If
            End If
            '---------------------------------------------------------------------------------------------

            Dbtran.Commit()
            Success_ = True

        Catch ex As Exception
            ' The exception text goes into Err_.ErrDesc, which SaveData shows through MsgErr.
            Err_.ErrDesc = ex.Message
        End Try

        ' A failure also arrives here with Success_ still False. SaveData then shows whatever
        ' Err_ holds.
        If CN.State = ConnectionState.Open Then CN.Close()
        Dbtran = Nothing
        CN = Nothing

        Return Success_
    End Function
    '--------------------------------------------------------------------------------------------------------
    Private Function UPDATE_() As Boolean
        ' UPDATE_ follows INSERT_'s transaction pattern: the header update, the first detail row's
        ' date, the workflow result and the accounting data commit together or not at all.
        Dim Success_ As Boolean = False
        Dim CN As New SqlConnection(CnString)

        Dim Dbtran As SqlClient.SqlTransaction

        Try
            CN.Open()
            Dbtran = CN.BeginTransaction
            'Transaction---------------------------------------------------------------------------------

            Dim _TR_SafteH As New Treasury.TR_SafteH(Dbtran, CN)

            ' The note type, action and RecPayH link are not passed, so an edit cannot change
            ' them.
            If Not _TR_SafteH.Update_(RowID_, _
                                      ucfTR_GuarantyType.ReturnId, _
                                      ucfTR_GuarantyTypeObverse.ReturnId, _
                                      ucfGN_Person.ReturnId, _
                                      ucfTR_Coffer.ReturnId, _
                                      ucPrice.Value, _
                                      ucTot.Value, _
                                      txtBabat.Text, _
                                      ucFDate1.Value, _
                                      ucFDate2.Value, _
                                      txtSeri.Text, _
                                      txtSerial.Text, _
                                      txtRowDesc.Text) Then Exit Try

            Dim _TR_SafteD As New Treasury.TR_SafteD(Dbtran, CN)
            Dim _Min_RowID_TR_SafteD As Int64
            ' Only the lowest-RowID detail row for this header gets the new first date.
            ' Validating_ has already refused edits when more than one detail row exists.
            _Min_RowID_TR_SafteD = _TR_SafteD.Get_Min_RowID(RowID_)
            If Not _TR_SafteD.Update_(_Min_RowID_TR_SafteD, ucFDate1.Value) Then Exit Try

            If WorkflowMode Then
                Dim _WF_ProcessStep As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(Dbtran, CN)
                'ApplyRuleAction,SetUpdateRow
                Dim _WF_Fix_ProcessStepResult_ID As Enums.WF_Fix_ProcessStepResult = Enums.WF_Fix_ProcessStepResult.UpdateRow
                ' The result defaults to UpdateRow; only the ApplyRuleAction function type records
                ' ApplyUserAction instead.
                Select Case WF_WorkParams_.WF_Fix_FunctionType_ID
                    Case Enums.WF_Fix_FunctionType.ApplyRuleAction
                        _WF_Fix_ProcessStepResult_ID = Enums.WF_Fix_ProcessStepResult.ApplyUserAction
                    Case Enums.WF_Fix_FunctionType.SetUpdateRow
                        _WF_Fix_ProcessStepResult_ID = Enums.WF_Fix_ProcessStepResult.UpdateRow
                End Select
                If Not _WF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(WF_WorkParams_.WF_ProcessStep_ID, _WF_Fix_ProcessStepResult_ID) Then Success_ = False : Exit Try
            End If

            Dim _GN_AppSetting As New ERP_DatabaseLayer.General.GN_AppSetting
            Dim _IsAC_AutoDoc_TR As Boolean
            _IsAC_AutoDoc_TR = _GN_AppSetting.Get_IsAC_AutoDoc_TR

            ' With automatic documents on, the document is rebuilt through Create_AutoDoc with the
            ' same choices as INSERT_. With them off, the panel writes its edited rows on this
            ' connection and transaction.
            If _IsAC_AutoDoc_TR Then
                Dim _AC_AutoDoc As New Accounting.AC_AutoDoc(Dbtran, CN)
                If TR_RecPayH_Mode Then
                    Dim _TR_RecPayH As New Treasury.TR_RecPayH
                    Dim _FDate As String = _TR_RecPayH.Get_FDate(TR_RecPayH_ID_)

                    Dim _AC_Fix_AutoDoc As Integer = _TR_RecPayH.Get_AC_Fix_AutoDoc(TR_RecPayH_ID_)

                    If Not _AC_AutoDoc.Create_AutoDoc(TR_RecPayH_ID_, _FDate, _AC_Fix_AutoDoc, Enums.GN_Fix_Systems.TR_Treasury) Then Exit Try
                Else
                    If Not _AC_AutoDoc.Create_AutoDoc(RowID_, ucFDate1.Value, AC_Fix_AutoDoc_ID_, Enums.GN_Fix_Systems.TR_Treasury) Then Exit Try
                End If
            Else
                If Not AC_ucAutoDoc1.Save_Data(CN, Dbtran) Then Exit Try
            End If
            '---------------------------------------------------------------------------------------------

            Dbtran.Commit()
            Success_ = True

        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try

        If CN.State = ConnectionState.Open Then CN.Close()
        Dbtran = Nothing
        CN = Nothing

        Return Success_
    End Function
    '--------------------------------------------------------------------------------------------------------
    Private Sub SHOW_INFO_()
        '---------------------------------------------------------------------------  
        Dim _TR_SafteH As New Treasury.TR_SafteH
        Dim RecordRowID_ As Int64 = -1
        Dim _Tbl As New DataTable

        ' Fields are filled from the header row, and null columns become "", 0 or -1. If no row is
        ' found, the controls keep their current values. Setting txtSerial here fires
        ' Change_RowDesc_Articles, and setting ucTot fires ucTot_TextChenged.
        _Tbl = _TR_SafteH.Select_By_RowID(RowID_)
        If _Tbl.Rows.Count > 0 Then
            txtRowDesc.Text = WelmeviaValidation.Validating.GetStringValue(_Tbl.Rows(0).Item("RowDesc"), "")
            txtBabat.Text = WelmeviaValidation.Validating.GetStringValue(_Tbl.Rows(0).Item("Babat"), "")

            ' ucPrice is set before ucTot. Its handler copies only in Add mode, so in Edit the
            ' stored Tot is what remains.
            ucPrice.Value = WelmeviaValidation.Validating.GetNumericValue(_Tbl.Rows(0).Item("Price"), 0)
            ucTot.Value = WelmeviaValidation.Validating.GetNumericValue(_Tbl.Rows(0).Item("Tot"), 0)

            ucfGN_Person.ID = WelmeviaValidation.Validating.GetNumericValue(_Tbl.Rows(0).Item("GN_Person_ID"), -1)
            ucfTR_Coffer.ID = WelmeviaValidation.Validating.GetNumericValue(_Tbl.Rows(0).Item("TR_Coffer_ID"), -1)
            ucfTR_GuarantyType.ID = WelmeviaValidation.Validating.GetNumericValue(_Tbl.Rows(0).Item("TR_GuarantyType_ID"), -1)
            ucfTR_GuarantyTypeObverse.ID = WelmeviaValidation.Validating.GetNumericValue(_Tbl.Rows(0).Item("TR_GuarantyTypeObverse_ID"), -1)

            ucFDate1.Value = WelmeviaValidation.Validating.GetStringValue(_Tbl.Rows(0).Item("FDate1"), "")
            ucFDate2.Value = WelmeviaValidation.Validating.GetStringValue(_Tbl.Rows(0).Item("FDate2"), "")

            txtSeri.Text = WelmeviaValidation.Validating.GetStringValue(_Tbl.Rows(0).Item("Seri"), "")
            txtSerial.Text = WelmeviaValidation.Validating.GetStringValue(_Tbl.Rows(0).Item("Serial"), "")
            '---------------------------------------------------------------------------
        End If
        _Tbl = Nothing
        _TR_SafteH = Nothing
    End Sub

#End Region
    '----------------------------------------------------------------
#Region "Set & Get Form Controls"
    Private Sub FormLoadEvents()
        '-------------------------------------------------------
        txtBabat.MaxLength = 500
        txtRowDesc.MaxLength = 500
        txtSerial.MaxLength = 20
        txtSeri.MaxLength = 50
        '-------------------------------------------------------
        '------------------------------------------------------- 
        If FormMode_ = Enums.FrmNewEditModes.Edit Or FormMode_ = Enums.FrmNewEditModes.Visual Then
            Dim _TR_SafteH As New Treasury.TR_SafteH
            TR_Fix_SafteType_ID_ = _TR_SafteH.Get_TR_Fix_SafteType_ID(RowID_)
        End If
        '-------------------------------------------------------
        Dim SafteTitle As String = ""
        Select Case TR_Fix_SafteType_ID_
            Case Enums.TR_Fix_SafteType.Saftes_Daryafti
                SafteTitle = "سفته دریافتی"
                lblucFDate1.Text = "تاریخ دریافت"
                lblucfGN_Person.Text = "پرداخت کننده"
                lblucfTR_Coffer.Text = "محل دریافت (صندوق)"
                ' The autodoc kind chosen here is what the accounting panel loads and what
                ' Create_AutoDoc uses outside RecPayH mode.
                AC_Fix_AutoDoc_ID_ = Enums.AC_Fix_AutoDoc.TR_TreasuryReceipt_Saftes_Daryafti

            Case Enums.TR_Fix_SafteType.Saftes_Pardakhti
                SafteTitle = "سفته پرداختی"
                lblucFDate1.Text = "تاریخ پرداخت"
                lblucfGN_Person.Text = "دریافت کننده"
                lblucfTR_Coffer.Text = "محل پرداخت (صندوق)"
                AC_Fix_AutoDoc_ID_ = Enums.AC_Fix_AutoDoc.TR_TreasuryPayment_Saftes_Pardakhti

        End Select
        '-------------------------------------------------------
        Set_ucf_Properties_ucfGN_Person()
        Set_ucf_Properties_ucfTR_Coffer()
        Set_ucf_Properties_ucfTR_GuarantyType()
        Set_ucf_Properties_ucfTR_GuarantyTypeObverse()
        '-------------------------------------------------------
        lblTR_RecPayH_Desc.Text = ""
        ' Two different header columns are used here. TR_Fix_RecPayType_ID (1 or 2) chooses the
        ' caption. TR_Fix_RecPayHType_ID (20 or 1) decides whether coffer and person are preset
        ' from TR_Coffer_ID_From and GN_Person_ID_To and then disabled. Other values leave the
        ' caption empty and the pickers free.
        If TR_RecPayH_Mode Then
            Dim _TR_RecPayH As New Treasury.TR_RecPayH
            Dim _Tbl As DataTable = _TR_RecPayH.Select_By_RowID(TR_RecPayH_ID_)

            Dim _DocNo As String = ""
            Dim _TR_Fix_RecPayType_ID As Integer = -1
            Dim _TR_Coffer_ID_From As Int64 = -1
            Dim _TR_Fix_RecPayHType_ID As Integer = -1
            Dim _GN_Person_ID_To As Int64 = -1

            If _Tbl.Rows.Count > 0 Then
                _DocNo = WelmeviaValidation.Validating.GetStringValue(_Tbl.Rows(0).Item("DocNo"), "")
                _TR_Fix_RecPayType_ID = WelmeviaValidation.Validating.GetNumericValue(_Tbl.Rows(0).Item("TR_Fix_RecPayType_ID"), -1)
                _TR_Coffer_ID_From = WelmeviaValidation.Validating.GetNumericValue(_Tbl.Rows(0).Item("TR_Coffer_ID_From"), -1)
                _TR_Fix_RecPayHType_ID = WelmeviaValidation.Validating.GetNumericValue(_Tbl.Rows(0).Item("TR_Fix_RecPayHType_ID"), -1)
                _GN_Person_ID_To = WelmeviaValidation.Validating.GetNumericValue(_Tbl.Rows(0).Item("GN_Person_ID_To"), -1)
            End If
            Select Case _TR_Fix_RecPayType_ID
                Case 1 : lblTR_RecPayH_Desc.Text = "مربوط به رسید دریافت شماره " & _DocNo
                Case 2 : lblTR_RecPayH_Desc.Text = "مربوط به اعلامیه پرداخت شماره " & _DocNo
            End Select
            Select Case _TR_Fix_RecPayHType_ID
                Case 20, 1
                    ucfTR_Coffer.ID = _TR_Coffer_ID_From : ucfTR_Coffer.Enabled = False
                    ucfGN_Person.ID = _GN_Person_ID_To : ucfGN_Person.Enabled = False
            End Select
        End If

        Select Case FormMode_
            Case Enums.FrmNewEditModes.Add
                Me.Text = "افزودن " & SafteTitle

                ' A new note's first date defaults to today's Farsi date string. The accounting
                ' panel is hidden in Add, and the form shrinks by the panel's height.
                ucFDate1.Value = FarsiDate.strFarsiDate
                AC_ucAutoDoc1.Visible = False
                Me.Height = Me.Height - AC_ucAutoDoc1.Height

            Case Enums.FrmNewEditModes.Edit
                Me.Text = "ویرایش " & SafteTitle
                btnSaveAndNew.Enabled = False
                SHOW_INFO_()
                Dim _GN_AppSetting As New ERP_DatabaseLayer.General.GN_AppSetting
                Dim _IsAC_AutoDoc_TR As Boolean
                _IsAC_AutoDoc_TR = _GN_AppSetting.Get_IsAC_AutoDoc_TR
                ' With automatic documents off, the panel is loaded for this note's autodoc kind
                ' and key. Account, float, expense center and project are editable, but
                ' descriptions and amounts are not, since this form drives those from the serial
                ' and amount fields. If no document exists (AC_DocH_ID = -1), the panel is hidden
                ' and the form shortened.
                If Not _IsAC_AutoDoc_TR Then
                    AC_ucAutoDoc1.AC_Fix_AutoDoc_ID = AC_Fix_AutoDoc_ID_
                    AC_ucAutoDoc1.AutoDocID = RowID_

                    AC_ucAutoDoc1.AllowEditAC_AccountFloat_ID = True
                    AC_ucAutoDoc1.AllowEditAC_AccountTree_ID = True
                    AC_ucAutoDoc1.AllowEditAC_ExpenseCenter_ID = True
                    AC_ucAutoDoc1.AllowEditAC_Project_ID = True
                    AC_ucAutoDoc1.AllowEditRowDesc = False
                    AC_ucAutoDoc1.AllowEditBedTot = False
                    AC_ucAutoDoc1.AllowEditBesTot = False
                    AC_ucAutoDoc1.AllowEditInGrid = True
                    AC_ucAutoDoc1.UserControl_Load()
                    If AC_ucAutoDoc1.AC_DocH_ID = -1 Then
                        AC_ucAutoDoc1.Visible = False
                        Me.Height = Me.Height - AC_ucAutoDoc1.Height
                    End If
                Else
                    AC_ucAutoDoc1.Visible = False
                    Me.Height = Me.Height - AC_ucAutoDoc1.Height
                End If

            Case Enums.FrmNewEditModes.Visual
                Me.Text = "مشاهده " & SafteTitle
                ' Visual mode disables both save buttons, removes picker buttons and makes every
                ' text and money field read-only with the info colour, then loads the data.
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False

                ucfTR_Coffer.ButtonEnabled = False
                ucfGN_Person.ButtonEnabled = False
                ucfTR_GuarantyType.ButtonEnabled = False
                ucfTR_GuarantyTypeObverse.ButtonEnabled = False
                ucFDate1.ButtonEnabled = False
                ucFDate2.ButtonEnabled = False
                txtBabat.ReadOnly = True
                ucPrice.txtMoneyTabStop = False : ucPrice.txtMoneyBackColor = SystemColors.Info : ucPrice.txtMoneyReadOnly = True : ucPrice.TabStop = False
                ucTot.txtMoneyTabStop = False : ucTot.txtMoneyBackColor = SystemColors.Info : ucTot.txtMoneyReadOnly = True : ucTot.TabStop = False
                txtBabat.BackColor = SystemColors.Info : txtBabat.TabStop = False
                txtRowDesc.ReadOnly = True : txtRowDesc.TabStop = False : txtRowDesc.BackColor = SystemColors.Info
                txtSeri.ReadOnly = True : txtSeri.TabStop = False : txtSeri.BackColor = SystemColors.Info
                txtSerial.ReadOnly = True : txtSerial.TabStop = False : txtSerial.BackColor = SystemColors.Info
                SHOW_INFO_()

                Dim _GN_AppSetting As New ERP_DatabaseLayer.General.GN_AppSetting
                Dim _IsAC_AutoDoc_TR As Boolean
                _IsAC_AutoDoc_TR = _GN_AppSetting.Get_IsAC_AutoDoc_TR
                ' In Visual the panel is shown without its account-tree button, and only when a
                ' document exists; otherwise it is hidden and the form shortened as in Edit.
                If Not _IsAC_AutoDoc_TR Then
                    AC_ucAutoDoc1.btnPreferAccountTreesBySystem_Visible = False
                    AC_ucAutoDoc1.AC_Fix_AutoDoc_ID = AC_Fix_AutoDoc_ID_
                    AC_ucAutoDoc1.AutoDocID = RowID_
                    AC_ucAutoDoc1.UserControl_Load()
                    If AC_ucAutoDoc1.AC_DocH_ID = -1 Then
                        AC_ucAutoDoc1.Visible = False
                        Me.Height = Me.Height - AC_ucAutoDoc1.Height
                    End If
                Else
                    AC_ucAutoDoc1.Visible = False
                    Me.Height = Me.Height - AC_ucAutoDoc1.Height
                End If

        End Select
        '-------------------------------------------------------

        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()
        '-------------------------------------------------------
        If WorkflowMode Then
            Set_WorkflowMode()
        End If
    End Sub

    Private Sub Set_ucf_Properties_ucfGN_Person()
        '----------------------------------------------------------------
        Dim _WhereClause As String
        ' The picker's SQL filter starts with the current company. In Add it keeps only active
        ' people. In Edit it keeps active people plus the one stored on the note, so an inactive
        ' person already in use still displays. Example: company 3 and stored person 42 give
        ' "(GN_Company_ID = 3) AND ((IsActive=1) OR (RowID = 42))". Visual adds no activity
        ' filter.
        With ucfGN_Person
            .ConnectionString = CnString
            _WhereClause = ""
            _WhereClause = _WhereClause & "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine
            Select Case FormMode_
                Case Enums.FrmNewEditModes.Add
                    _WhereClause = _WhereClause & "AND (IsActive=1)" & vbNewLine

                Case Enums.FrmNewEditModes.Edit
                    Dim _GN_Person_ID As Int64 = -1
                    Dim _TR_SafteH As New Treasury.TR_SafteH
                    Dim _Tbl As DataTable = _TR_SafteH.Select_By_RowID(RowID_)
                    If _Tbl.Rows.Count > 0 Then
                        _GN_Person_ID = WelmeviaValidation.Validating.GetNumericValue(_Tbl.Rows(0).Item("GN_Person_ID"), -1)
                    End If
                    _WhereClause = _WhereClause & "AND ((IsActive=1) OR (RowID = " & _GN_Person_ID & "))" & vbNewLine

            End Select
            .WhereClause = _WhereClause
        End With
        '----------------------------------------------------------------
    End Sub

    Private Sub Set_ucf_Properties_ucfTR_Coffer()
        '----------------------------------------------------------------
        Dim _WhereClause As String
        ' Coffers follow the same filter pattern: company, then active only in Add, or active plus
        ' the stored coffer in Edit.
        With ucfTR_Coffer
            .ConnectionString = CnString
            _WhereClause = ""
            _WhereClause = _WhereClause & "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine
            Select Case FormMode_
                Case Enums.FrmNewEditModes.Add
                    _WhereClause = _WhereClause & "AND (IsActive=1)" & vbNewLine

                Case Enums.FrmNewEditModes.Edit
                    Dim _TR_coffer_ID As Int64 = -1
                    Dim _TR_SafteH As New Treasury.TR_SafteH
                    Dim _Tbl As DataTable = _TR_SafteH.Select_By_RowID(RowID_)
                    If _Tbl.Rows.Count > 0 Then
                        _TR_coffer_ID = WelmeviaValidation.Validating.GetNumericValue(_Tbl.Rows(0).Item("TR_Coffer_ID"), -1)
                    End If
                    _WhereClause = _WhereClause & "AND ((IsActive=1) OR (RowID = " & _TR_coffer_ID & "))" & vbNewLine

            End Select
            .WhereClause = _WhereClause
        End With
        '----------------------------------------------------------------
    End Sub

    Private Sub Set_ucf_Properties_ucfTR_GuarantyType()
        '----------------------------------------------------------------
        Dim _WhereClause As String
        With ucfTR_GuarantyType
            .ConnectionString = CnString
            _WhereClause = ""
            _WhereClause = _WhereClause & "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine
            ' Guaranty types are also restricted to category 1 or 2 by note type, added before the
            ' activity filter. A type matching neither case adds no category filter.
            Select Case TR_Fix_SafteType_ID_
                Case Enums.TR_Fix_SafteType.Saftes_Daryafti : _WhereClause = _WhereClause & "AND (TR_Fix_GuarantyTypeCategory_ID = 1) " & vbNewLine
                Case Enums.TR_Fix_SafteType.Saftes_Pardakhti : _WhereClause = _WhereClause & "AND (TR_Fix_GuarantyTypeCategory_ID = 2) " & vbNewLine
            End Select
            Select Case FormMode_
                Case Enums.FrmNewEditModes.Add
                    _WhereClause = _WhereClause & "AND (IsActive=1)" & vbNewLine

                Case Enums.FrmNewEditModes.Edit
                    Dim _TR_GuarantyType_ID As Int64 = -1
                    Dim _TR_SafteH As New Treasury.TR_SafteH
                    Dim _Tbl As DataTable = _TR_SafteH.Select_By_RowID(RowID_)
                    If _Tbl.Rows.Count > 0 Then
                        _TR_GuarantyType_ID = WelmeviaValidation.Validating.GetNumericValue(_Tbl.Rows(0).Item("TR_GuarantyType_ID"), -1)
                    End If
                    _WhereClause = _WhereClause & "AND ((IsActive=1) OR (RowID = " & _TR_GuarantyType_ID & "))" & vbNewLine

            End Select
            .WhereClause = _WhereClause
        End With
        '----------------------------------------------------------------
    End Sub

    Private Sub Set_ucf_Properties_ucfTR_GuarantyTypeObverse()
        '----------------------------------------------------------------
        Dim _WhereClause As String
        With ucfTR_GuarantyTypeObverse
            .ConnectionString = CnString
            _WhereClause = ""
            _WhereClause = _WhereClause & "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine
            ' The obverse type picker uses the same category and activity rules as
            ' ucfTR_GuarantyType, with the stored obverse ID kept visible in Edit.
            Select Case TR_Fix_SafteType_ID_
                Case Enums.TR_Fix_SafteType.Saftes_Daryafti : _WhereClause = _WhereClause & "AND (TR_Fix_GuarantyTypeCategory_ID = 1) " & vbNewLine
                Case Enums.TR_Fix_SafteType.Saftes_Pardakhti : _WhereClause = _WhereClause & "AND (TR_Fix_GuarantyTypeCategory_ID = 2) " & vbNewLine
            End Select
            Select Case FormMode_
                Case Enums.FrmNewEditModes.Add
                    _WhereClause = _WhereClause & "AND (IsActive=1)" & vbNewLine

                Case Enums.FrmNewEditModes.Edit
                    Dim _TR_GuarantyTypeObverse_ID As Int64 = -1
                    Dim _TR_SafteH As New Treasury.TR_SafteH
                    Dim _Tbl As DataTable = _TR_SafteH.Select_By_RowID(RowID_)
                    If _Tbl.Rows.Count > 0 Then
                        _TR_GuarantyTypeObverse_ID = WelmeviaValidation.Validating.GetNumericValue(_Tbl.Rows(0).Item("TR_GuarantyTypeObverse_ID"), -1)
                    End If
                    _WhereClause = _WhereClause & "AND ((IsActive=1) OR (RowID = " & _TR_GuarantyTypeObverse_ID & "))" & vbNewLine

            End Select
            .WhereClause = _WhereClause
        End With
        '----------------------------------------------------------------
    End Sub

    Private Sub CLEAR_DATA_()
        ' CLEAR_DATA_ keeps the guaranty types, coffer and first date for the next note. In Add,
        ' setting ucPrice to 0 also zeroes ucTot through its handler, which the explicit line
        ' repeats.
        txtBabat.Text = ""
        txtRowDesc.Text = ""
        txtSeri.Text = ""
        txtSerial.Text = ""
        ucFDate2.Value = ""
        ucPrice.Value = 0
        ucTot.Value = 0
        ' The person is cleared only outside RecPayH mode, where it is not locked to the header.
        ' Focus goes to the first field to re-enter: the person, or the serial in RecPayH mode.
        If Not TR_RecPayH_Mode Then ucfGN_Person.ID = -1
        If Not TR_RecPayH_Mode Then
            ucfGN_Person.Focus()
        Else
            txtSerial.Focus()
        End If
    End Sub

    Private Sub Change_RowDesc_Articles()
        Try
            ' Runs only in Edit with the panel visible. Every panel row gets the same description:
            ' a prefix chosen by note type, then the serial and the seri. Example: serial "12345"
            ' and seri "B" end in "12345 B". A type matching neither case writes an empty
            ' description, and errors are swallowed.
            If AC_ucAutoDoc1.Visible And FormMode_ = Enums.FrmNewEditModes.Edit Then
                Dim RowDesc_ As String = ""
                Select Case TR_Fix_SafteType_ID_
                    Case Enums.TR_Fix_SafteType.Saftes_Daryafti : RowDesc_ = "دریافت سفته به سریال " & txtSerial.Text & " " & txtSeri.Text
                    Case Enums.TR_Fix_SafteType.Saftes_Pardakhti : RowDesc_ = "پرداخت سفته به سریال " & txtSerial.Text & " " & txtSeri.Text
                End Select
                For i = 0 To AC_ucAutoDoc1.GridEX1.RowCount - 1
                    AC_ucAutoDoc1.GridEX1.GetRow(i).BeginEdit()
                    AC_ucAutoDoc1.GridEX1.GetRow(i).Cells("RowDesc").Value = RowDesc_
                    AC_ucAutoDoc1.GridEX1.GetRow(i).EndEdit()
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub PreferAccountTreesBySystem()
        ' The person's floating account is looked up first and stays -1 when the person is not
        ' found. Two account trees then come from Get_AC_AccountTree_ID: argument 8 with the
        ' guaranty type, and argument 9 with the obverse type.
        Dim Success_ As Boolean = False
        Try
            Err_.ClearErr()


            Dim Fix_GuarantyType_ID_ As Int64 = ucfTR_GuarantyType.ReturnId
            Dim Fix_GuarantyTypeObverse_ID_ As Int64 = ucfTR_GuarantyTypeObverse.ReturnId
            Dim GN_Person_ID_ As Int64 = ucfGN_Person.ReturnId

            Dim AC_AccountFloat_ID As Int64 = -1
            Dim _Tbl As DataTable
            Dim _GN_Person As New ERP_DatabaseLayer.General.GN_Person
            _Tbl = _GN_Person.Select_By_RowID(GN_Person_ID_)
            If _Tbl.Rows.Count > 0 Then
                AC_AccountFloat_ID = WelmeviaValidation.Validating.GetNumericValue(_Tbl.Rows(0).Item("AC_AccountFloat_ID"), -1)
            End If


            Dim _AC_AccountTree_ForOtherParts As New Accounting.AC_AccountTree_ForOtherParts
            ' For Saftes_Daryafti, slot 1 gets the tree from argument 8, and slot 2 gets the tree
            ' from argument 9 plus the person's float. For Saftes_Pardakhti the trees swap slots
            ' and the float goes with slot 1. Any exception is shown through Err_.MsgErr.
            Select Case TR_Fix_SafteType_ID_
                Case Enums.TR_Fix_SafteType.Saftes_Daryafti
                    Dim AC_AccountTree_ID_Bed As Int64
                    Dim AC_AccountTree_ID_Bes As Int64
                    AC_AccountTree_ID_Bed = _AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(8, Fix_GuarantyType_ID_)
                    AC_AccountTree_ID_Bes = _AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(9, Fix_GuarantyTypeObverse_ID_)
                    AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(1, AC_AccountTree_ID_Bed)
                    AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(2, AC_AccountTree_ID_Bes)
                    AC_ucAutoDoc1.Update_AC_AccountFloat_ID_ForOneRow(2, AC_AccountFloat_ID)

                Case Enums.TR_Fix_SafteType.Saftes_Pardakhti
                    Dim AC_AccountTree_ID_Bed As Int64
                    Dim AC_AccountTree_ID_Bes As Int64
                    AC_AccountTree_ID_Bed = _AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(8, Fix_GuarantyType_ID_)
                    AC_AccountTree_ID_Bes = _AC_AccountTree_ForOtherParts.Get_AC_AccountTree_ID(9, Fix_GuarantyTypeObverse_ID_)
                    AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(1, AC_AccountTree_ID_Bes)
                    AC_ucAutoDoc1.Update_AC_AccountFloat_ID_ForOneRow(1, AC_AccountFloat_ID)
                    AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(2, AC_AccountTree_ID_Bed)
            End Select

            Success_ = True

        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        If Not Success_ Then Err_.MsgErr()

    End Sub

    '----------------------------------------------------------------
    Private Sub Set_WorkflowMode()
        ' Save-and-New is turned off in workflow mode; INSERT_ would also refuse a second insert
        ' for a step that already has a record.
        If WorkflowMode Then
            btnSaveAndNew.Enabled = False
        End If
    End Sub

    Private Sub LoadSettings()
        Try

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

  
End Class
