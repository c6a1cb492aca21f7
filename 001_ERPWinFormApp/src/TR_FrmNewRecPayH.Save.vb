' Saves the header record of a treasury form. SaveData checks insert permission and runs
' Validating_, then calls INSERT_ or UPDATE_ according to FormMode_ and RowID_. Only after a
' successful write does it switch the header to view mode and refresh the forms that opened this
' one. Validating_ cleans the text boxes, checks the required fields for each header type, locks
' fields once detail rows exist, and checks the document number and accounting-document state.
' INSERT_ and UPDATE_ each open their own connection and transaction and commit only when every
' step succeeds. RowID_ is shared state: -1 means nothing is stored yet, INSERT_ sets it, and
' UPDATE_ relies on it.
Imports DevComponents.DotNetBar

Imports ERP_Common.Enums
Imports ERP_Common.PublicVariables

Imports ERP_DatabaseLayer.General.Functions

Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports WelmeviaLibrary.FarsiDate

Imports System.Data.SqlClient


Partial Public Class TR_FrmNewRecPayH
    Inherits System.Windows.Forms.Form

#Region "Save - INSERT - UPDATE"

    ''' <summary>
    ''' Runs the permission check, validation and then the write, in that order. Button state and
    ''' other forms change only after a successful write, so any failure exits with the form
    ''' unchanged and the user can correct the input and retry.
    ''' </summary>
    Private Sub SaveData()
        ' Permission is checked only for new records, and the access ID depends on
        ' TR_Fix_RecPayType_ID_. A type not listed in the Select passes without any check.
        If FormMode_ = FrmNewEditModes.Insert Then
            Select Case TR_Fix_RecPayType_ID_
                Case ERP_Common.Enums.TR_Fix_RecPayType.Riz
                    If Not IsAccess(11020, True) Then Exit Sub
                Case ERP_Common.Enums.TR_Fix_RecPayType.Neqd
                    If Not IsAccess(11019, True) Then Exit Sub
            End Select
        End If

        ' Validating_ also writes cleaned text back into the text boxes, so INSERT_ and UPDATE_
        ' save the normalised values.
        If Not Validating_() Then Exit Sub

        Select Case FormMode_
            Case FrmNewEditModes.Insert
                ' In insert mode a RowID_ other than -1 means the header is already stored,
                ' because INSERT_ sets RowID_ on success. The row is therefore updated rather than
                ' inserted a second time.
                If RowID_ = -1 Then
                    If Not INSERT_() Then Exit Sub
                ElseIf RowID_ <> -1 Then
                    If Not UPDATE_() Then Exit Sub
                End If
                btnSaveHeader.Enabled = False
                btnNewHeader.Enabled = True
                btnEditHeader.Enabled = True

                ' Detail entry opens only once the header has a stored row.
                PanelDetail.Enabled = True

                CancelMode_ = False
                btnExit.Text = "خروج"

                Set_FormMode_Header(FrmNewEditModes.View)
                If WorkflowMode Then
                    btnNewHeader.Visible = False
                End If
                ' When opened from one of the four invoice forms, INSERT_ has already written the
                ' link into that invoice inside its transaction; here the caller is asked to show
                ' the linked header, and creating another header is hidden.
                If CalledForm_ IsNot Nothing AndAlso TypeOf CalledForm_ Is PR_FrmNewInvoiceH Then
                    btnNewHeader.Visible = False
                    Dim _Frm As PR_FrmNewInvoiceH = CType(CalledForm_, PR_FrmNewInvoiceH)
                    _Frm.Show_TR_RecPayH_Info()
                End If
                If CalledForm_ IsNot Nothing AndAlso TypeOf CalledForm_ Is PR_FrmNewInvoiceReturnH Then
                    btnNewHeader.Visible = False
                    Dim _Frm As PR_FrmNewInvoiceReturnH = CType(CalledForm_, PR_FrmNewInvoiceReturnH)
                    _Frm.Show_TR_RecPayH_Info()
                End If
                If CalledForm_ IsNot Nothing AndAlso TypeOf CalledForm_ Is SL_FrmNewInvoiceH Then
                    btnNewHeader.Visible = False
                    Dim _Frm As SL_FrmNewInvoiceH = CType(CalledForm_, SL_FrmNewInvoiceH)
                    _Frm.Show_TR_RecPayH_Info()
                End If
                If CalledForm_ IsNot Nothing AndAlso TypeOf CalledForm_ Is SL_FrmNewInvoiceReturnH Then
                    btnNewHeader.Visible = False
                    Dim _Frm As SL_FrmNewInvoiceReturnH = CType(CalledForm_, SL_FrmNewInvoiceReturnH)
                    _Frm.Show_TR_RecPayH_Info()
                End If

            ' A failed UPDATE_ leaves the buttons and the mode as they were, so the edit can be
            ' retried.
            Case FrmNewEditModes.ViewEdit
                If UPDATE_() Then

                    btnSaveHeader.Enabled = False
                    btnEditHeader.Enabled = True

                    PanelDetail.Enabled = True

                    CancelMode_ = False
                    btnExit.Text = "خروج"

                    Set_FormMode_Header(FrmNewEditModes.View)
                Else
                    Exit Sub
                End If
        End Select

        ' A visible selection list that opened this form is refilled. After an edit, its grid is
        ' moved to the edited row through the RowID column.
        If Not IsNothing(CalledForm_) AndAlso TypeOf CalledForm_ Is TR_FrmSelectRecPayH Then
            Dim _Frm As TR_FrmSelectRecPayH = CType(CalledForm_, TR_FrmSelectRecPayH)
            If _Frm.Visible Then
                _Frm.Fill_Grid()
                If FormMode_ = FrmNewEditModes.ViewEdit Then
                    _Frm.GridEX1.Find(_Frm.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                End If
            End If
        End If

        ' In workflow mode the cartable grid is refreshed and positioned on the current process
        ' step, not on this record.
        If WorkflowMode Then
            If WF_FrmCartable.Visible Then
                WF_FrmCartable.Fill_Grid()
                WF_FrmCartable.GridEX1.Find(WF_FrmCartable.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, WF_WorkParams_.WF_ProcessStep_ID, -1, 1)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns False at the first broken rule, after showing an error and focusing the offending
    ''' control. The stored row is loaded first so that the rules can compare the current control
    ''' values with the saved ones.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim _ClsRecPayH As New ERP_DatabaseLayer.Treasury.TR_RecPayH
        Dim _DTb As DataTable = _ClsRecPayH.Select_By_RowID(RowID_)

        ' These -1 defaults match the "nothing selected" value of ReturnId. They stay in place
        ' when the lookup returns no row, for example for a record not yet inserted.
        Dim _TR_Fix_RecPayHType_ID As Integer = -1
        Dim _TR_Coffer_ID_From As Long = -1

        Dim _TR_BankAccount_ID_From As Long = -1
        Dim _TR_BankAccount_ID_To As Long = -1

        Dim _TR_Coffer_ID_To As Long = -1

        Dim _GN_Person_ID_To As Long = -1

        ' GetNumericValue falls back to -1, so a null column compares like an unselected field.
        If _DTb.Rows.Count > 0 Then
            _TR_Coffer_ID_From = CLng(GetNumericValue(_DTb.Rows(0)("TR_Coffer_ID_From"), -1))

            _TR_Fix_RecPayHType_ID = CInt(GetNumericValue(_DTb.Rows(0)("TR_Fix_RecPayHType_ID"), -1))

            _GN_Person_ID_To = CLng(GetNumericValue(_DTb.Rows(0)("GN_Person_ID_To"), -1))

            _TR_BankAccount_ID_From = CLng(GetNumericValue(_DTb.Rows(0)("TR_BankAccount_ID_From"), -1))
            _TR_BankAccount_ID_To = CLng(GetNumericValue(_DTb.Rows(0)("TR_BankAccount_ID_To"), -1))

            _TR_Coffer_ID_To = CLng(GetNumericValue(_DTb.Rows(0)("TR_Coffer_ID_To"), -1))

        End If

        If FormMode_ = FrmNewEditModes.Insert Then
            If Not General.GN_Validation.CanInsert(True) Then Return False

        ElseIf FormMode_ = FrmNewEditModes.ViewEdit Then
            If Not General.GN_Validation.CanEdit(True) Then Return False
        End If

        ' When the header already has detail rows, its type and its source and target fields are
        ' frozen, and any change to them is rejected further down.
        Dim Cls As New ERP_DatabaseLayer.Treasury.TR_RecPayD
        Dim _Check_Exist_TR_RecPayH_ID_In_Details As Boolean
        _Check_Exist_TR_RecPayH_ID_In_Details = False
        If Cls.Get_Count_RowID(RowID_) > 0 Then _Check_Exist_TR_RecPayH_ID_In_Details = True

        ' Normalisation runs before any check, so a value made only of blanks ends up empty and
        ' fails the required-field test below.
        txtDocNo.Text = GetRemoveExtraBlank(txtDocNo.Text.Trim)
        txtBabat.Text = GetRemoveExtraBlank(txtBabat.Text.Trim)
        txtPersonName.Text = GetRemoveExtraBlank(txtPersonName.Text.Trim)
        txtRowDesc.Text = GetRemoveExtraBlank(txtRowDesc.Text.Trim)

        txtDocNo.Text = GetFarsi(txtDocNo.Text.Trim)
        txtBabat.Text = GetFarsi(txtBabat.Text.Trim)
        txtPersonName.Text = GetFarsi(txtPersonName.Text.Trim)
        txtRowDesc.Text = GetFarsi(txtRowDesc.Text.Trim)

        ''''''''''''''''''''''''''''''

        If _Check_Exist_TR_RecPayH_ID_In_Details AndAlso cboTR_Fix_RecPayHType.SelectedValue <> _TR_Fix_RecPayHType_ID Then
            Msg.Err("برای این برگه جزئیات ثبت شده است امکان ویرایش نوع برگه وجود ندارد", "خطا")
            cboTR_Fix_RecPayHType.Focus()
            Return False
        End If

        ' Each header type requires its own pair of source and target fields, where a ReturnId of
        ' -1 means empty. Once details exist, those fields must still equal the stored values.
        ' Fields not used by the selected type are not checked, and a type value not listed here
        ' skips these checks entirely.
        Select Case cboTR_Fix_RecPayHType.SelectedValue
            Case TR_Fix_RecPayHType.Riz_ToBank
                If ucfTR_Coffer_ID_From.ReturnId = -1 Then
                    Msg.Err("صندوق را انتخاب کنید", "خطا")
                    ucfTR_Coffer_ID_From.Focus()
                    Return False
                End If
                If ucfGN_Person_ID_To.ReturnId = -1 Then
                    Msg.Err("دریافت کننده را انتخاب کنید", "خطا")
                    ucfGN_Person_ID_To.Focus()
                    Return False
                End If

                If _Check_Exist_TR_RecPayH_ID_In_Details Then
                    If ucfTR_Coffer_ID_From.ReturnId <> _TR_Coffer_ID_From Then
                        Msg.Err("برای این برگه جزئیات ثبت شده است امکان ویرایش صندوق وجود ندارد", "خطا")
                        ucfTR_Coffer_ID_From.Focus()
                        Return False
                    End If
                    If ucfGN_Person_ID_To.ReturnId <> _GN_Person_ID_To Then
                        Msg.Err("برای این برگه جزئیات ثبت شده است امکان ویرایش دریافت کننده وجود ندارد", "خطا")
                        ucfGN_Person_ID_To.Focus()
                        Return False
                    End If
                End If


            Case TR_Fix_RecPayHType.Bank_Transfer
                If ucfTR_BankAccount_ID_From.ReturnId = -1 Then
                    Msg.Err("حساب بانکی را انتخاب کنید", "خطا")
                    ucfTR_BankAccount_ID_From.Focus()
                    Return False
                End If
                If ucfTR_BankAccount_ID_To.ReturnId = -1 Then
                    Msg.Err("حساب بانکی را انتخاب کنید", "خطا")
                    ucfTR_BankAccount_ID_To.Focus()
                    Return False
                End If
                ' Source and target must differ; picking the same account in both selectors is
                ' rejected.
                If ucfTR_BankAccount_ID_From.ReturnId = ucfTR_BankAccount_ID_To.ReturnId Then
                    Msg.Err("بانک مبدا و مقصد نمی توانند یکی باشند", "خطا")
                    ucfTR_BankAccount_ID_To.Focus()
                    Return False
                End If

                If _Check_Exist_TR_RecPayH_ID_In_Details Then
                    If ucfTR_BankAccount_ID_From.ReturnId <> _TR_BankAccount_ID_From Then
                        Msg.Err("برای این برگه جزئیات ثبت شده است امکان ویرایش حساب بانکی وجود ندارد", "خطا")
                        ucfTR_BankAccount_ID_From.Focus()
                        Return False
                    End If
                    If ucfTR_BankAccount_ID_To.ReturnId <> _TR_BankAccount_ID_To Then
                        Msg.Err("برای این برگه جزئیات ثبت شده است امکان ویرایش حساب بانکی وجود ندارد", "خطا")
                        ucfTR_BankAccount_ID_To.Focus()
                        Return False
                    End If
                End If


            Case TR_Fix_RecPayHType.Bank_ToCoffer
                If ucfTR_BankAccount_ID_From.ReturnId = -1 Then
                    Msg.Err("حساب بانکی را انتخاب کنید", "خطا")
                    ucfTR_BankAccount_ID_From.Focus()
                    Return False
                End If
                If ucfTR_Coffer_ID_To.ReturnId = -1 Then
                    Msg.Err("صندوق را انتخاب کنید", "خطا")
                    ucfTR_Coffer_ID_To.Focus()
                    Return False
                End If

                If _Check_Exist_TR_RecPayH_ID_In_Details Then
                    If ucfTR_BankAccount_ID_From.ReturnId <> _TR_BankAccount_ID_From Then
                        Msg.Err("برای این برگه جزئیات ثبت شده است امکان ویرایش حساب بانکی وجود ندارد", "خطا")
                        ucfTR_BankAccount_ID_From.Focus()
                        Return False
                    End If
                    If ucfTR_Coffer_ID_To.ReturnId <> _TR_Coffer_ID_To Then
                        Msg.Err("برای این برگه جزئیات ثبت شده است امکان ویرایش صندوق وجود ندارد", "خطا")
                        ucfTR_Coffer_ID_To.Focus()
                        Return False
                    End If
                End If

            ' Bank_ToPerson requires the source coffer selector and the target bank account
            ' selector.
            Case TR_Fix_RecPayHType.Bank_ToPerson
                If ucfTR_Coffer_ID_From.ReturnId = -1 Then
                    Msg.Err("صندوق را انتخاب کنید", "خطا")
                    ucfTR_Coffer_ID_From.Focus()
                    Return False
                End If
                If ucfTR_BankAccount_ID_To.ReturnId = -1 Then
                    Msg.Err("حساب بانکی را انتخاب کنید", "خطا")
                    ucfTR_BankAccount_ID_To.Focus()
                    Return False
                End If

                If _Check_Exist_TR_RecPayH_ID_In_Details Then
                    If ucfTR_Coffer_ID_From.ReturnId <> _TR_Coffer_ID_From Then
                        Msg.Err("برای این برگه جزئیات ثبت شده است امکان ویرایش صندوق وجود ندارد", "خطا")
                        ucfTR_Coffer_ID_From.Focus()
                        Return False
                    End If
                    If ucfTR_BankAccount_ID_To.ReturnId <> _TR_BankAccount_ID_To Then
                        Msg.Err("برای این برگه جزئیات ثبت شده است امکان ویرایش حساب بانکی وجود ندارد", "خطا")
                        ucfTR_BankAccount_ID_To.Focus()
                        Return False
                    End If
                End If

            Case TR_Fix_RecPayHType.Coffer_ToCoffer
                If ucfTR_Coffer_ID_From.ReturnId = -1 Then
                    Msg.Err("صندوق را انتخاب کنید", "خطا")
                    ucfTR_Coffer_ID_From.Focus()
                    Return False
                End If
                If ucfTR_Coffer_ID_To.ReturnId = -1 Then
                    Msg.Err("صندوق را انتخاب کنید", "خطا")
                    ucfTR_Coffer_ID_To.Focus()
                    Return False
                End If
                If ucfTR_Coffer_ID_From.ReturnId = ucfTR_Coffer_ID_To.ReturnId Then
                    Msg.Err("صندوق مبدا و مقصد نمی توانند یکی باشند", "خطا")
                    ucfTR_Coffer_ID_To.Focus()
                    Return False
                End If

                If _Check_Exist_TR_RecPayH_ID_In_Details Then
                    If ucfTR_Coffer_ID_From.ReturnId <> _TR_Coffer_ID_From Then
                        Msg.Err("برای این برگه جزئیات ثبت شده است امکان ویرایش صندوق وجود ندارد", "خطا")
                        ucfTR_Coffer_ID_From.Focus()
                        Return False
                    End If
                    If ucfTR_Coffer_ID_To.ReturnId <> _TR_Coffer_ID_To Then
                        Msg.Err("برای این برگه جزئیات ثبت شده است امکان ویرایش صندوق وجود ندارد", "خطا")
                        ucfTR_Coffer_ID_To.Focus()
                        Return False
                    End If
                End If

            ' Coffer_ToPerson requires the source coffer and the person selector; the message text
            ' differs from the Riz_ToBank case.
            Case TR_Fix_RecPayHType.Coffer_ToPerson
                If ucfTR_Coffer_ID_From.ReturnId = -1 Then
                    Msg.Err("صندوق را انتخاب کنید", "خطا")
                    ucfTR_Coffer_ID_From.Focus()
                    Return False
                End If
                If ucfGN_Person_ID_To.ReturnId = -1 Then
                    Msg.Err("پرداخت کننده را انتخاب کنید", "خطا")
                    ucfGN_Person_ID_To.Focus()
                    Return False
                End If

                If _Check_Exist_TR_RecPayH_ID_In_Details Then
                    If ucfTR_Coffer_ID_From.ReturnId <> _TR_Coffer_ID_From Then
                        Msg.Err("برای این برگه جزئیات ثبت شده است امکان ویرایش صندوق وجود ندارد", "خطا")
                        ucfTR_Coffer_ID_From.Focus()
                        Return False
                    End If
                    If ucfGN_Person_ID_To.ReturnId <> _GN_Person_ID_To Then
                        Msg.Err("برای این برگه جزئیات ثبت شده است امکان ویرایش پرداخت کننده وجود ندارد", "خطا")
                        ucfGN_Person_ID_To.Focus()
                        Return False
                    End If
                End If

        End Select

        '''''''''''''

        If txtDocNo.Text.Trim = "" Then
            Msg.Err("شماره برگه را وارد کنید", "خطا")
            txtDocNo.Focus()
            Return False
        End If

        ' IsNumeric accepts decimal entries, so a value such as 12.6 passes here and is turned
        ' into 13 by the later CLng conversions.
        If Not IsNumeric(txtDocNo.Text) Then
            Msg.Err("شماره برگه صحیح نمی باشد", "خطا")
            txtDocNo.Focus()
            Return False
        End If
        ' Zero and negative numbers are rejected, for example "0" or "-3".
        If CDec(txtDocNo.Text) <= 0 Then
            Msg.Err("شماره برگه صحیح نمی باشد", "خطا")
            txtDocNo.Focus()
            Return False
        End If

        ''''''''''''''''''''''''''''

        If Test_Date(ucFDate.Value) <> "" Then
            ' Any non-empty result from Test_Date is taken as the error text and shown unchanged.
            Msg.Err(Test_Date(ucFDate.Value), "خطا")
            ucFDate.Focus()
            Return False
        End If
        ' The accounting-document control validates its own data only in edit mode and only while
        ' it is visible.
        If AC_ucAutoDoc1.Visible = True And FormMode_ = FrmNewEditModes.ViewEdit Then
            If Not AC_ucAutoDoc1.IsValid_DocData Then Return False
        End If

        '''''

        If Not _ClsRecPayH.IsUnique_DocNo(TR_Fix_RecPayType_ID_, CLng(txtDocNo.Text), RowID_) Then
            ' Uniqueness is checked by type, number and the RowID_ of the record being saved.
            Msg.Err("شماره برگه تکراری می باشد", "خطا")
            txtDocNo.Focus()
            Return False
        End If

        ' While the document control is hidden during an edit, the save is refused if an
        ' accounting document has meanwhile been issued for this header. A result of -1 is treated
        ' as "no document", and the user has to reopen the record before editing it.
        If AC_ucAutoDoc1.Visible = False And FormMode_ = FrmNewEditModes.ViewEdit Then
            Dim _ClsAutoDoc As New ERP_DatabaseLayer.Accounting.AC_DocD
            Dim _AC_DocH_ID As Long = -1

            ' A type not listed here leaves _AC_DocH_ID at -1, so the check passes.
            Select Case TR_Fix_RecPayType_ID_
                Case ERP_Common.Enums.TR_Fix_RecPayType.Riz
                    _AC_DocH_ID = _ClsAutoDoc.Get_AC_DocH_ID(AC_Fix_AutoDoc.TR_RecPayH_Riz, RowID_)
                Case ERP_Common.Enums.TR_Fix_RecPayType.Neqd
                    _AC_DocH_ID = _ClsAutoDoc.Get_AC_DocH_ID(AC_Fix_AutoDoc.TR_RecPayH_Neqd, RowID_)
            End Select

            If _AC_DocH_ID <> -1 Then
                Msg.Err("در حین ویرایش برای برگه انتخاب شده سند حسابداری صادره شده است ،در حال حاضر امکان ویرایش وجود ندارد" & Chr(13) & Chr(10) & "جهت ویرایش این برگه مجددآ آنرا برای ویرایش انتخاب نمایید", "خطا")
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Writes the header and all its links in one transaction and returns True only after Commit.
    ''' Any Exit Try before Commit skips the commit, and the open transaction is then rolled back
    ''' when the connection is closed below.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim _Cn As New SqlClient.SqlConnection(CnString)
        Dim _Tr As SqlClient.SqlTransaction
        INSERT_ = False
        Try
            _Cn.Open()
            _Tr = _Cn.BeginTransaction
            ' A new unique identifier is stored with the row and then used to look up its RowID,
            ' so the new ID is found without relying on the insert call to return it.
            Dim _UniqueIdentifier As String = Get_UniqueIdentifier.ToString
            Dim _ClsTR_RecPayH As New ERP_DatabaseLayer.Treasury.TR_RecPayH(_Tr, _Cn)
            ' Every selector value is passed whatever the header type, so fields the type does not
            ' use are written with the control's value, -1 when nothing is selected.
            If Not _ClsTR_RecPayH.Insert_(TR_Fix_RecPayType_ID_, CInt(cboTR_Fix_RecPayHType.SelectedValue), ucfGN_Person_ID_To.ReturnId, ucfTR_Coffer_ID_From.ReturnId, ucfTR_BankAccount_ID_From.ReturnId, ucfTR_BankAccount_ID_To.ReturnId, ucfTR_Coffer_ID_To.ReturnId, txtPersonName.Text, txtBabat.Text, ucFDate.Value, CLng(txtDocNo.Text), txtRowDesc.Text, _UniqueIdentifier) Then Exit Try

            ' The new ID is stored in RowID_ at once because the invoice links and the workflow
            ' step below need it.
            Dim _NewRowID As Long = CLng(Get_RowID_By_UniqueIdentifier("TR_RecPayH", _UniqueIdentifier))
            RowID_ = _NewRowID

            ' The new header is linked to the calling invoice inside the same transaction, so a
            ' failed link also discards the header.
            If CalledForm_ IsNot Nothing AndAlso TypeOf CalledForm_ Is PR_FrmNewInvoiceH Then
                Dim _Cls As New ERP_DatabaseLayer.Purchase.PR_InvoiceH(_Tr, _Cn)
                If Not _Cls.Update_TR_RecPayH_ID(PR_InvoiceH_ID_, RowID_) Then Exit Try
            End If
            If CalledForm_ IsNot Nothing AndAlso TypeOf CalledForm_ Is PR_FrmNewInvoiceReturnH Then
                Dim _Cls As New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnH(_Tr, _Cn)
                If Not _Cls.Update_TR_RecPayH_ID(PR_InvoiceReturnH_ID_, RowID_) Then Exit Try
            End If
            If CalledForm_ IsNot Nothing AndAlso TypeOf CalledForm_ Is SL_FrmNewInvoiceH Then
                Dim _Cls As New ERP_DatabaseLayer.Sale.SL_InvoiceH(_Tr, _Cn)
                If Not _Cls.Update_TR_RecPayH_ID(SL_InvoiceH_ID_, RowID_) Then Exit Try
            End If
            If CalledForm_ IsNot Nothing AndAlso TypeOf CalledForm_ Is SL_FrmNewInvoiceReturnH Then
                Dim _Cls As New ERP_DatabaseLayer.Sale.SL_InvoiceReturnH(_Tr, _Cn)
                If Not _Cls.Update_TR_RecPayH_ID(SL_InvoiceReturnH_ID_, RowID_) Then Exit Try
            End If


            ' A workflow step may hold only one record. If RecordRowID is already set, the insert
            ' is abandoned with a message in Err_.ErrDesc. Otherwise the step receives the new row
            ' ID and is marked Done_BySystem.
            If WorkflowMode Then
                Dim _Cls As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(_Tr, _Cn)
                Dim _DTb As DataTable = _Cls.Select_By_RowID(WF_WorkParams_.WF_ProcessStep_ID)
                If _DTb.Rows.Count > 0 Then
                    Dim _RecordRowID As Long = CLng(GetNumericValue(_DTb.Rows(0)("RecordRowID"), -1))
                    If _RecordRowID <> -1 Then
                        Err_.ErrDesc = "این کار قبلآ انجام شده است" & Chr(13) & Chr(10) & "در صورت نیاز از طریق کارتابل کار مورد نظر را ویرایش کنید"
                        INSERT_ = False
                        Exit Try
                    End If
                End If
                If Not _Cls.Update_RecordRowID(WF_WorkParams_.WF_ProcessStep_ID, _NewRowID) Then
                    INSERT_ = False
                    Exit Try
                End If
                If Not _Cls.Update_WF_Fix_ProcessStepResult_ID(WF_WorkParams_.WF_ProcessStep_ID, WF_Fix_ProcessStepResult.Done_BySystem) Then
                    INSERT_ = False
                    Exit Try
                End If

            End If

            ' Commit is reached only after every write above has succeeded.
            _Tr.Commit()

            INSERT_ = True
        Catch ex As Exception
            ' Exceptions are shown to the user, and the function result stays False.
            Msg.Err(ex.Message, "خطا")
        Finally
        End Try

        ' Resetting RowID_ after a failed insert keeps SaveData on the INSERT_ path next time,
        ' instead of updating a row that was never committed.
        If Not INSERT_ Then RowID_ = -1

        ' Closing happens after the Try block, so it runs on both the success and the failure
        ' paths.
        If _Cn.State = ConnectionState.Open Then
            _Cn.Close()
        End If
        _Tr = Nothing
        _Cn = Nothing
    End Function

    ''' <summary>
    ''' Uses the same transaction pattern as INSERT_. The header update, the workflow result and the
    ''' accounting document are committed together or not at all. RowID_ must already point to a
    ''' stored row.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim _Cn As New SqlClient.SqlConnection(CnString)
        Dim _Tr As SqlClient.SqlTransaction
        UPDATE_ = False
        Try
            _Cn.Open()
            _Tr = _Cn.BeginTransaction

            Dim _ClsTR_RecPayH As New ERP_DatabaseLayer.Treasury.TR_RecPayH(_Tr, _Cn)
            If Not _ClsTR_RecPayH.Update_(RowID_, CInt(cboTR_Fix_RecPayHType.SelectedValue), ucfGN_Person_ID_To.ReturnId, ucfTR_Coffer_ID_From.ReturnId, ucfTR_BankAccount_ID_From.ReturnId, ucfTR_BankAccount_ID_To.ReturnId, ucfTR_Coffer_ID_To.ReturnId, txtPersonName.Text, txtBabat.Text, ucFDate.Value, CLng(txtDocNo.Text), txtRowDesc.Text) Then
                Exit Try
            End If

            ' Maps the workflow function type to a step result. Any type other than __Success ends
            ' as Failed_BySystem, because that is the starting value.
            If WorkflowMode Then
                Dim _WF_ProcessStep As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(_Tr, _Cn)
                Dim _WF_Fix_ProcessStepResult_ID As WF_Fix_ProcessStepResult = WF_Fix_ProcessStepResult.Failed_BySystem
                Select Case WF_WorkParams_.WF_Fix_FunctionType_ID
                    Case WF_Fix_FunctionType.__Success
                        _WF_Fix_ProcessStepResult_ID = WF_Fix_ProcessStepResult.Done_BySystem
                    Case WF_Fix_FunctionType.__Faild
                        _WF_Fix_ProcessStepResult_ID = WF_Fix_ProcessStepResult.Failed_BySystem
                End Select
                If Not _WF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(WF_WorkParams_.WF_ProcessStep_ID, _WF_Fix_ProcessStepResult_ID) Then
                    UPDATE_ = False
                    Exit Try
                End If

            End If

            ' A company setting decides between generating the accounting document automatically
            ' and saving the data entered in AC_ucAutoDoc1. Both paths run on the same connection
            ' and transaction as the header update.
            Dim _CompanySetting As New ERP_DatabaseLayer.General.GN_AppSetting
            Dim _IsAC_AutoDoc_TR As Boolean = _CompanySetting.Get_IsAC_AutoDoc_TR

            If _IsAC_AutoDoc_TR Then
                Dim _ClsSaveAutoDoc As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(_Tr, _Cn)
                ' The date and the Get_AC_Fix_AutoDoc value are read by RowID_ through an instance
                ' built without the transaction objects. Both are then passed to Create_AutoDoc
                ' together with the Treasury system code.
                Dim _ClsRecPayH As New ERP_DatabaseLayer.Treasury.TR_RecPayH
                Dim _FDate As String = _ClsRecPayH.Get_FDate(RowID_)
                Dim _TR_Fix_RecPayType_ID As Integer = _ClsRecPayH.Get_AC_Fix_AutoDoc(RowID_)
                If Not _ClsSaveAutoDoc.Create_AutoDoc(RowID_, _FDate, _TR_Fix_RecPayType_ID, GN_Fix_Systems.Treasury) Then
                    Exit Try
                End If
            Else
                If Not AC_ucAutoDoc1.Save_Data(_Cn, _Tr) Then
                    Exit Try
                End If
            End If

            ' Reached only when the header update, the workflow step and the document step have
            ' all succeeded.
            _Tr.Commit()
            UPDATE_ = True
        Catch ex As Exception
            Msg.Err(ex.Message, "خطا")
        Finally
        End Try

        If _Cn.State = ConnectionState.Open Then
            _Cn.Close()
        End If
        _Tr = Nothing
        _Cn = Nothing
    End Function

#End Region

End Class
