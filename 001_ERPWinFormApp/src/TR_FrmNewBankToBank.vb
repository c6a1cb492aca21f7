' Lets a user create, edit or view one transfer of money between two bank accounts of the current
' company. It saves the transfer together with its accounting document and workflow links. The
' caller sets the public fields (mode, RowID_, parent header, workflow parameters) before showing
' the form. FormLoadEvents then sets up the account pickers and loads the record. SaveData runs
' Validating_, then INSERT_ or UPDATE_ inside one SQL transaction, and then refreshes the calling
' form's grid. When TR_RecPayH_Mode is on, the transfer belongs to a parent receipt/payment header
' whose bank accounts it must match. AC_ucAutoDoc1 shows the accounting rows only in edit or view
' mode, with automatic documents off and a document already present.
Imports ERP_Common.Enums
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary

Public Class TR_FrmNewBankToBank
    ''' <summary>
    ''' Chooses the whole behaviour of the form: permission checks, which save path runs, which
    ''' controls are read-only, and how the bank pickers are filtered.
    ''' </summary>
    Public FormMode_ As FrmNewEditModes = FrmNewEditModes.NEW_
    ''' <summary>
    ''' Key of the transfer record being edited or viewed. It stays -1 in NEW mode, which also lets
    ''' the doc-number uniqueness check exclude no record.
    ''' </summary>
    Public RowID_ As Long = -1
    ''' <summary>
    ''' Form that opened this one. After a save its grid is refreshed, but only if it is a
    ''' bank-to-bank selection form or a receipt/payment header form.
    ''' </summary>
    Public CalledForm_ As Form = Nothing
    ''' <summary>
    ''' Key of the parent receipt/payment header. It is read only when TR_RecPayH_Mode is True.
    ''' </summary>
    Public TR_RecPayH_ID_ As Long = -1
    ''' <summary>
    ''' When True, the transfer is created for the parent header in TR_RecPayH_ID_. Its accounts are
    ''' then locked to the parent's, a link row is inserted, and the accounting document is built
    ''' for the parent instead.
    ''' </summary>
    Public TR_RecPayH_Mode As Boolean = False

    Public WorkflowMode As Boolean = False
    ''' <summary>
    ''' Must be set whenever WorkflowMode is True, because INSERT_, UPDATE_ and SaveData all read
    ''' WF_ProcessStep_ID from it.
    ''' </summary>
    Public WF_WorkParams_ As Workflow.WF_WorkParams = Nothing

    Private Sub btnExit_Click(sender As System.Object, e As System.EventArgs) Handles btnExit.Click
        ' دکمه خروج
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveAndNew.Click
        '   دکمه ثبت و جدید
        SaveData(False)
    End Sub

    Private Sub btnSaveAndClose_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveAndClose.Click
        '   دکمه ثبت و خروج
        SaveData(True)
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Called on every close, including the close done by save-and-close.
        SaveSettings()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Shortcuts go through PerformClick, so each one behaves like the button itself. A
        ' disabled button, such as save-and-new in edit mode, does not react.
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()
            Case Keys.F2
                btnSaveAndNew.PerformClick()
            Case Keys.F3
                btnSaveAndClose.PerformClick()
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '' This function is used to load default events requested when initializing
        FormLoadEvents()
    End Sub

    Private Sub TextBoxes_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDocNo.KeyDown, txtBabat.KeyDown, txtRowDesc.KeyDown
        '' این تابع برای هر کلید فشرده شده در همه تکست باکسها اجرا میشود
        Select Case e.KeyCode
            Case Keys.Enter
                ' Marking the key handled and suppressing it stops the Enter press from reaching
                ' the text box. The sent TAB then moves focus to the next control, so Enter works
                ' like Tab for data entry.
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

    Private Sub ucTot_TextChenged() Handles ucTot.TextChenged
        ''   تغییر مقدار
        Try
            ' Keeps the amounts of the existing accounting rows equal to the form amount while
            ' editing. Rows whose AutoDoc_Recognition is 1 get the amount in BedTot, and rows with
            ' 2 get it in BesTot. For example, an amount of 5000 gives one row BedTot 5000 /
            ' BesTot 0 and the other BedTot 0 / BesTot 5000. Rows with any other value, or with a
            ' missing value (read as -1), are left untouched.
            If AC_ucAutoDoc1.Visible = True And FormMode_ = FrmNewEditModes.EDIT Then
                For i As Integer = 0 To AC_ucAutoDoc1.GridEX1.RowCount - 1
                    If WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(AC_ucAutoDoc1.GridEX1.GetRow(i).Cells("AutoDoc_Recognition").Value, -1) = 1 Then
                        ' BeginEdit/EndEdit around the two cell writes commit both values to the
                        ' grid row together.
                        AC_ucAutoDoc1.GridEX1.GetRow(i).BeginEdit()
                        AC_ucAutoDoc1.GridEX1.GetRow(i).Cells("BedTot").Value = ucTot.Value
                        AC_ucAutoDoc1.GridEX1.GetRow(i).Cells("BesTot").Value = 0
                        AC_ucAutoDoc1.GridEX1.GetRow(i).EndEdit()
                    End If
                    If WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(AC_ucAutoDoc1.GridEX1.GetRow(i).Cells("AutoDoc_Recognition").Value, -1) = 2 Then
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

    Private Sub txtDocNo_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtDocNo.TextChanged
        ''   تغییر شماره برگه
        Change_RowDesc_Articles()
    End Sub

    Private Sub AC_ucAutoDoc1_PreferAccountTreesBySystem_Click() Handles AC_ucAutoDoc1.PreferAccountTreesBySystem_Click
        ''   میانبر انتخاب شیوه دریافت/پرداخت خودکار
        PreferAccountTreesBySystem()
    End Sub

#Region "Main functions"

    ''' <summary>
    ''' Saves the form in the order permission, validation, write, then clean-up. Any failure before
    ''' the write returns early and leaves the form as it is. A failed write shows the error
    ''' collected in Err_ and also skips the refresh of the calling forms.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        '' ذخیره اطلاعات
        If FormMode_ = FrmNewEditModes.NEW_ Then
            ' Only new records are gated by this access check. Edits rely on the CanEdit check
            ' inside Validating_.
            If ERP_DatabaseLayer.General.Functions.IsAccess(11017, True) = False Then Exit Sub
        End If

        If Validating_() = False Then Exit Sub
        ' The error holder is cleared first, so MsgErr shows only the text set during this INSERT_
        ' or UPDATE_ attempt.
        Err_.ClearErr()

        Select Case FormMode_
            Case FrmNewEditModes.NEW_
                If INSERT_() = False Then
                    Err_.MsgErr()
                    Exit Sub
                End If
            Case FrmNewEditModes.EDIT
                If UPDATE_() = False Then
                    Err_.MsgErr()
                    Exit Sub
                End If
        End Select
        ' Save-and-new keeps the form open and resets it for the next entry, which also fetches a
        ' fresh document number.
        If IsCloseAfterSave_ = True Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If

        '   تعیین اطلاعات برای انتخاب مستقیم در فرمهای فراخوان کننده
        If IsNothing(CalledForm_) = False Then
            If TypeOf CalledForm_ Is TR_FrmSelectBankToBank Then
                Dim CalledForm_2 As TR_FrmSelectBankToBank = CalledForm_
                If CalledForm_2.Visible = True Then
                    CalledForm_2.Fill_Grid()
                    ' Only an edited record has a known RowID_ to reselect. After an insert RowID_
                    ' is still -1, so the grid is refreshed without moving the selection.
                    If FormMode_ = FrmNewEditModes.EDIT Then
                        CalledForm_2.GridEX1.Find(CalledForm_2.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
            End If

            If TypeOf CalledForm_ Is TR_FrmNewRecPayH Then
                Dim CalledForm_3 As TR_FrmNewRecPayH = CalledForm_
                If CalledForm_3.Visible = True Then
                    CalledForm_3.Fill_Grid()
                    If FormMode_ = FrmNewEditModes.EDIT Then
                        ' The header form lists its detail rows by RecordRowID, so that column,
                        ' not RowID, matches this transfer's key.
                        CalledForm_3.GridEX1.Find(CalledForm_3.GridEX1.CurrentTable.Columns("RecordRowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
            End If
        End If

        '   اگر به حالت جریان کار باشد
        If WorkflowMode = True Then
            If WF_FrmCartable.Visible = True Then
                WF_FrmCartable.Fill_Grid()
                ' The cartable grid is keyed by workflow step, so the row to reselect is the step
                ' this form was opened for.
                WF_FrmCartable.GridEX1.Find(WF_FrmCartable.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, WF_WorkParams_.WF_ProcessStep_ID, -1, 1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns False at the first failing check, after showing a message and usually focusing the
    ''' faulty control. The text fields are normalised first, so later checks and the save see the
    ''' cleaned text.
    ''' </summary>
    Private Function Validating_() As Boolean
        '' اعتبار سنجی اطلاعات
        Dim TR_BankToBank_ As New ERP_DatabaseLayer.Treasury.TR_BankToBank
        Dim AppSetting_ As New ERP_DatabaseLayer.General.GN_AppSetting
        ' Read once here and used by two checks below. When this setting is on, accounting
        ' documents are regenerated on save instead of being edited in the grid.
        Dim IsAC_AutoDoc_TR As Boolean = AppSetting_.Get_IsAC_AutoDoc_TR

        '   حذف فاصله های اضافی
        txtDocNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtDocNo.Text.Trim)
        txtBabat.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtBabat.Text.Trim)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)

        '   جایگزینی حروف عربی به فارسی
        txtDocNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtDocNo.Text.Trim)
        txtBabat.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtBabat.Text.Trim)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text.Trim)

        ' VIEW mode matches neither case, so it skips the insert/edit permission checks. Saving is
        ' reached only through buttons that are disabled in VIEW mode.
        Select Case FormMode_
            Case FrmNewEditModes.NEW_
                If General.GN_Validation.CanInsert(True) = False Then Return False
            Case FrmNewEditModes.EDIT
                If General.GN_Validation.CanEdit(True) = False Then Return False
        End Select

        ' کنترل حساب بانکی
        If ucfTR_BankAccount_1.ReturnId = -1 Then
            Msg.Err("حساب بانکی را انتخاب کنید", "خطا")
            ucfTR_BankAccount_1.Focus()
            Return False
        End If

        '   کنترل حساب بانکی
        If ucfTR_BankAccount_2.ReturnId = -1 Then
            Msg.Err("حساب بانکی را انتخاب کنید", "خطا")
            ucfTR_BankAccount_2.Focus()
            Return False
        End If

        ' A transfer needs two different accounts, so picking the same account as source and
        ' destination is rejected.
        If ucfTR_BankAccount_1.ReturnId = ucfTR_BankAccount_2.ReturnId Then
            Msg.Err("حساب بانکی مبدا و مقصد نمی توانند یکی باشند", "خطا")
            ucfTR_BankAccount_2.Focus()
            Return False
        End If

        '   کنترل  شماره سند
        If txtDocNo.Text.Trim = "" Then
            Msg.Err("شماره برگه را وارد کنید", "خطا")
            txtDocNo.Focus()
            Return False
        End If

        '   کنترل شماره سند
        If Not IsNumeric(txtDocNo.Text) Then
            Msg.Err("شماره برگه صحیح نمی باشد", "خطا")
            txtDocNo.Focus()
            Return False
        Else
            If CDec(txtDocNo.Text) <= 0 OrElse CDec(txtDocNo.Text) > Long.MaxValue Then
                Msg.Err("شماره برگه صحیح نمی باشد", "خطا")
                txtDocNo.Focus()
                Return False
            End If
        End If

        '   تاریخ
        If FarsiDate.Test_Date(ucFDate.Value) <> "" Then
            Msg.Err(FarsiDate.Test_Date(ucFDate.Value), "خطا")
            ucFDate.Focus()
            Return False
        End If

        '   کنترل مقدار
        If ucTot.Value <= 0 Then
            Msg.Err("مبلغ صحیح نمی باشد", "خطا")
            ucTot.Focus()
            Return False
        End If

        '   کنترل اعتبار سند حسابداری
        If AC_ucAutoDoc1.Visible = True And FormMode_ = FrmNewEditModes.EDIT And IsAC_AutoDoc_TR = False Then
            If AC_ucAutoDoc1.IsValid_DocData = False Then Return False
        End If

        '   کنترل شماره سند (منحصر بفرد و غیر خالی و غیر صفر بودن)
        If TR_BankToBank_.IsUnique_DocNo(CLng(txtDocNo.Text), RowID_) = False Then
            Msg.Err("شماره برگه تکراری می باشد", "خطا")
            txtDocNo.Focus()
            Return False
        End If

        '   کنترل عدم دسترسی کاربر به ویرایش
        If AC_ucAutoDoc1.Visible = False And FormMode_ = FrmNewEditModes.EDIT And IsAC_AutoDoc_TR = False Then
            Dim AC_DocD_ As New ERP_DatabaseLayer.Accounting.AC_DocD
            Dim AC_DocH_ID As Long = -1
            AC_DocH_ID = AC_DocD_.Get_AC_DocH_ID(AC_Fix_AutoDoc.TR_BankToBank, RowID_)
            If AC_DocH_ID <> -1 Then
                Msg.Err("در حین ویرایش برای برگه انتخاب شده سند حسابداری صادره شده است ،در حال حاضر امکان ویرایش وجود ندارد" & vbCrLf & "جهت ویرایش این برگه مجددآ آنرا برای ویرایش انتخاب نمایید", "خطا")
                Return False
            End If
        End If

        '   اگر برای یک اعلامیه پرداخت یا رسید دریافت ایجاد میشود بررسی اینکه اطلاعات برگه مشابه برگه والد باشد
        If TR_RecPayH_Mode = True Then
            Dim TR_RecPayH_ As New ERP_DatabaseLayer.Treasury.TR_RecPayH
            Dim dt_TR_RecPayH As DataTable = Nothing
            Dim TR_Fix_RecPayHType_ID As Integer = -1
            Dim TR_BankAccount_ID_From As Long = -1
            Dim TR_BankAccount_ID_To As Long = -1

            dt_TR_RecPayH = TR_RecPayH_.Select_By_RowID(TR_RecPayH_ID_)
            If dt_TR_RecPayH.Rows.Count > 0 Then
                TR_Fix_RecPayHType_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_TR_RecPayH.Rows.Item(0).Item("TR_Fix_RecPayHType_ID"), -1)
                TR_BankAccount_ID_From = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_TR_RecPayH.Rows.Item(0).Item("TR_BankAccount_ID_From"), -1)
                TR_BankAccount_ID_To = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_TR_RecPayH.Rows.Item(0).Item("TR_BankAccount_ID_To"), -1)
            End If
            Select Case TR_Fix_RecPayHType_ID
                Case ERP_Common.Enums.TR_Fix_RecPayHType.BankPayment
                    If ucfTR_BankAccount_1.ReturnId <> TR_BankAccount_ID_From Then
                        Msg.Err("حساب بانکی انتخاب شده با حساب بانکی مربوط به اعلامیه پرداخت متفاوت می باشد" & vbCrLf & "امکان ادامه عملیات وجود ندارد", "خطا")
                        Return False
                    End If
                    If ucfTR_BankAccount_2.ReturnId <> TR_BankAccount_ID_To Then
                        Msg.Err("حساب بانکی انتخاب شده با حساب بانکی مربوط به اعلامیه پرداخت متفاوت می باشد" & vbCrLf & "امکان ادامه عملیات وجود ندارد", "خطا")
                        Return False
                    End If
            End Select

        End If

        '   کنترل عدم ویرایش برگه ای که از طریق اعلامیه های پرداخت یا رسید دریافت ثبت شده است
        If FormMode_ = FrmNewEditModes.EDIT Then
            If TR_RecPayH_Mode = False Then
                Dim TR_RecPayH_ID As Long = TR_BankToBank_.Get_TR_RecPayH(RowID_)
                If TR_RecPayH_ID <> -1 Then
                    Msg.Err("این برگه از طریق اعلامیه های پرداخت یا رسیدهای دریافت ثبت شده است" & vbCrLf & "امکان ویرایش از این قسمت وجود ندارد", "خطا")
                    Return False
                End If
            End If
        End If


        Return True
    End Function

    ''' <summary>
    ''' Writes the new transfer and all dependent rows on one connection and transaction. Commit is
    ''' reached only when every step succeeds. Every failure or exception jumps to Finally_, which
    ''' closes the connection without committing and returns False.
    ''' </summary>
    Private Function INSERT_() As Boolean
        ''   درج اطلاعات
        Dim Result_ As Boolean = False
        Dim ConnectionString_ As String = ERP_Common.PublicVariables.CnString
        Dim Cn_ As New SqlClient.SqlConnection(ConnectionString_)
        Dim T_ As SqlClient.SqlTransaction
        Try

            Cn_.Open()
            T_ = Cn_.BeginTransaction()
            ' A fresh identifier is stored with the row so that the new key can be found again
            ' right after the insert.
            Dim UniqueIdentifier_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            Dim TR_BankToBank_ As New ERP_DatabaseLayer.Treasury.TR_BankToBank(T_, Cn_)
            If TR_BankToBank_.Insert_(ucfTR_BankAccount_1.ReturnId, ucfTR_BankAccount_2.ReturnId, ucTot.Value, txtBabat.Text, ucFDate.Value, CLng(txtDocNo.Text), txtRowDesc.Text, TR_RecPayH_ID_, UniqueIdentifier_) = True Then
                Dim TR_BankToBank_ID As Long = ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("TR_BankToBank", UniqueIdentifier_)
                '' اگر برای اعلامیه پرداخت یا رسید دریافت ایجاد میشود رکورد مربوطه بدرستی بروز شود
                If TR_RecPayH_Mode = True Then

                    Dim UniqueIdentifier__ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString()
                    '   ثبت در جدول واسط
                    Dim TR_RecPayD_ As New ERP_DatabaseLayer.Treasury.TR_RecPayD(T_, Cn_)
                    Dim TR_Fix_RecPayDType_ID As Integer = -1

                    '  تعیین نوع داده
                    TR_Fix_RecPayDType_ID = ERP_Common.Enums.TR_Fix_RecPayDType.BankToBank

                    ' The link row ties the parent header to the new transfer, using the
                    ' BankToBank detail type and an empty text argument.
                    If TR_RecPayD_.Insert_(TR_Fix_RecPayDType_ID, TR_RecPayH_ID_, TR_BankToBank_ID, "", UniqueIdentifier__) = False Then
                        GoTo Finally_
                    End If
                End If

                '' اگر به حالت جریان کار بود رکورد مربوط به آن در جدول اقدامات بروز شود
                If WorkflowMode = True Then
                    Dim WF_ProcessStep_ As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(T_, Cn_)
                    Dim dt_ As DataTable = WF_ProcessStep_.Select_By_RowID(WF_WorkParams_.WF_ProcessStep_ID)
                    ' A step whose RecordRowID is already filled has produced its record before.
                    ' The insert is then refused, with a message telling the user to edit that
                    ' record from the cartable.
                    If dt_.Rows.Count > 0 Then
                        Dim LastRowID_ As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_.Rows(0).Item("RecordRowID"), -1)
                        If LastRowID_ <> -1 Then
                            Err_.ErrDesc = "این کار قبلآ انجام شده است" & vbCrLf & "در صورت نیاز از طریق کارتابل کار مورد نظر را ویرایش کنید"
                            Result_ = False
                            GoTo Finally_
                        End If
                    End If

                    '   بروزرسانی رکورد اقدام و پر کردن شناسه ردیف عملیات
                    If WF_ProcessStep_.Update_RecordRowID(WF_WorkParams_.WF_ProcessStep_ID, TR_BankToBank_ID) = False Then
                        Result_ = False
                        GoTo Finally_
                    End If


                    '   بروزرسانی نتیجه اقدام
                    If WF_ProcessStep_.Update_WF_Fix_ProcessStepResult_ID(WF_WorkParams_.WF_ProcessStep_ID, ERP_Common.Enums.WF_Fix_ProcessStepResult.DoEditing) = False Then
                        Result_ = False
                        GoTo Finally_
                    End If

                End If

                Dim AppSetting_ As New ERP_DatabaseLayer.General.GN_AppSetting
                Dim IsAC_AutoDoc_TR As Boolean = AppSetting_.Get_IsAC_AutoDoc_TR

                If IsAC_AutoDoc_TR = True Then
                    Dim AC_AutoDoc_ As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(T_, Cn_)
                    ' In parent mode the accounting document belongs to the parent header, built
                    ' with the parent's date and document type. Otherwise it is built for this
                    ' transfer with the form's date.
                    If TR_RecPayH_Mode = True Then
                        Dim TR_RecPayH_ As New ERP_DatabaseLayer.Treasury.TR_RecPayH
                        Dim FDate_ As String = TR_RecPayH_.Get_FDate(TR_RecPayH_ID_)
                        Dim AC_Fix_AutoDoc_ID As Integer = TR_RecPayH_.Get_AC_Fix_AutoDoc(TR_RecPayH_ID_)
                        If AC_AutoDoc_.Create_AutoDoc(TR_RecPayH_ID_, FDate_, AC_Fix_AutoDoc_ID, ERP_Common.Enums.GN_Fix_Systems.Treasury_) = False Then GoTo Finally_
                    Else
                        If AC_AutoDoc_.Create_AutoDoc(TR_BankToBank_ID, ucFDate.Value, AC_Fix_AutoDoc.TR_BankToBank, ERP_Common.Enums.GN_Fix_Systems.Treasury_) = False Then GoTo Finally_
                    End If

                End If
                T_.Commit()
                Result_ = True
            Else
                GoTo Finally_
            End If
        Catch ex As Exception
            GoTo Finally_
        Finally
        End Try
Finally_:
        If Cn_.State = ConnectionState.Open Then Cn_.Close()
        T_ = Nothing
        Cn_ = Nothing
        Return Result_
    End Function

    ''' <summary>
    ''' Updates the transfer and its workflow step and accounting data in one transaction. As in
    ''' INSERT_, Commit is reached only when every step succeeds, and every failure jumps to
    ''' Finally_.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        ''   ویرایش رکورد
        Dim Result_ As Boolean = False
        Dim ConnectionString_ As String = ERP_Common.PublicVariables.CnString
        Dim Cn_ As New SqlClient.SqlConnection(ConnectionString_)
        Dim T_ As SqlClient.SqlTransaction

        Try

            Cn_.Open()

            T_ = Cn_.BeginTransaction()

            Dim TR_BankToBank_ As New ERP_DatabaseLayer.Treasury.TR_BankToBank(T_, Cn_)
            If TR_BankToBank_.Update_(RowID_, ucfTR_BankAccount_1.ReturnId, ucfTR_BankAccount_2.ReturnId, ucTot.Value, txtBabat.Text, ucFDate.Value, CLng(txtDocNo.Text), txtRowDesc.Text) = True Then

                '   اگر به حالت جریان کار باشد
                If WorkflowMode = True Then

                    Dim WF_ProcessStep_ As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(T_, Cn_)

                    ' The step result starts as DoAcceptMode and changes only for a Start_ step.
                    ' So an Edit step, and any other function type, ends as DoAcceptMode, while
                    ' the start step stays DoEditing.
                    Dim WF_Fix_ProcessStepResult_ID_ As ERP_Common.Enums.WF_Fix_ProcessStepResult = ERP_Common.Enums.WF_Fix_ProcessStepResult.DoAcceptMode

                    Select Case WF_WorkParams_.WF_Fix_FunctionType_ID
                        Case ERP_Common.Enums.WF_Fix_FunctionType.Start_
                            WF_Fix_ProcessStepResult_ID_ = ERP_Common.Enums.WF_Fix_ProcessStepResult.DoEditing
                        Case ERP_Common.Enums.WF_Fix_FunctionType.Edit
                            WF_Fix_ProcessStepResult_ID_ = ERP_Common.Enums.WF_Fix_ProcessStepResult.DoAcceptMode
                    End Select


                    '   بروزرسانی 
                    If WF_ProcessStep_.Update_WF_Fix_ProcessStepResult_ID(WF_WorkParams_.WF_ProcessStep_ID, WF_Fix_ProcessStepResult_ID_) = False Then
                        Result_ = False
                        GoTo Finally_
                    End If
                End If

                Dim AppSetting_ As New ERP_DatabaseLayer.General.GN_AppSetting
                Dim IsAC_AutoDoc_TR As Boolean = AppSetting_.Get_IsAC_AutoDoc_TR

                ' With automatic documents on, the document is rebuilt from the saved data. With
                ' them off, the rows edited by hand in AC_ucAutoDoc1 are saved through the same
                ' connection and transaction, so they commit or fail together with the transfer.
                If IsAC_AutoDoc_TR = True Then

                    Dim AC_AutoDoc_ As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(T_, Cn_)
                    If TR_RecPayH_Mode = True Then
                        Dim TR_RecPayH_ As New ERP_DatabaseLayer.Treasury.TR_RecPayH
                        Dim FDate_ As String = TR_RecPayH_.Get_FDate(TR_RecPayH_ID_)
                        Dim AC_Fix_AutoDoc_ID As Integer = TR_RecPayH_.Get_AC_Fix_AutoDoc(TR_RecPayH_ID_)
                        If AC_AutoDoc_.Create_AutoDoc(TR_RecPayH_ID_, FDate_, AC_Fix_AutoDoc_ID, ERP_Common.Enums.GN_Fix_Systems.Treasury_) = False Then GoTo Finally_
                    Else
                        If AC_AutoDoc_.Create_AutoDoc(RowID_, ucFDate.Value, AC_Fix_AutoDoc.TR_BankToBank, ERP_Common.Enums.GN_Fix_Systems.Treasury_) = False Then GoTo Finally_
                    End If
                Else
                    If AC_ucAutoDoc1.Save_Data(Cn_, T_) = False Then GoTo Finally_
                End If
                T_.Commit()
                Result_ = True
            Else
                GoTo Finally_
            End If
        Catch ex As Exception
            GoTo Finally_
        Finally
        End Try
Finally_:
        If Cn_.State = ConnectionState.Open Then Cn_.Close()
        T_ = Nothing
        Cn_ = Nothing
        Return Result_
    End Function

    ''' <summary>
    ''' Copies the stored transfer into the controls. Missing columns fall back to empty text, 0 or
    ''' -1. If no row is found, every control keeps its current value.
    ''' </summary>
    Private Sub SHOW_INFO_()
        ''   نمایش اطلاعات
        Dim TR_BankToBank_ As New ERP_DatabaseLayer.Treasury.TR_BankToBank
        Dim LastRowID As Long = -1
        Dim dt_ As New DataTable
        dt_ = TR_BankToBank_.Select_By_RowID(RowID_)
        If dt_.Rows.Count > 0 Then
            txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt_.Rows(0).Item("RowDesc"), "")
            txtBabat.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt_.Rows(0).Item("Babat"), "")
            ucTot.Value = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_.Rows(0).Item("Tot"), 0)
            ucfTR_BankAccount_1.ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_.Rows(0).Item("TR_BankAccount_ID_From"), -1)
            ucfTR_BankAccount_2.ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_.Rows(0).Item("TR_BankAccount_ID_To"), -1)
            ucFDate.Value = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt_.Rows(0).Item("FDate"), "")
            txtDocNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt_.Rows(0).Item("DocNo"), "")
        End If
        dt_ = Nothing
        TR_BankToBank_ = Nothing
    End Sub

#End Region

#Region "Sub functions "

    ''' <summary>
    ''' Order matters here. The picker filters are set before SHOW_INFO_ assigns account IDs, so an
    ''' inactive account saved on the record can still be shown. MinimumSize is taken only after any
    ''' height reduction for the hidden accounting grid.
    ''' </summary>
    Private Sub FormLoadEvents()
        ''   تابع زیر برای انجام اعمال لود کردن این فرم بکار میرود
        '  تعیین حد اکثر مقدار ورودی برای تکست باکسها
        txtBabat.MaxLength = 500
        txtRowDesc.MaxLength = 500
        txtDocNo.MaxLength = 20

        '   حساب بانکی
        Call Set_ucf_Properties_ucfTR_BankAccount_1()

        '   حساب بانکی
        Call Set_ucf_Properties_ucfTR_BankAccount_2()

        lblTR_RecPayH_Desc.Text = ""
        '   اگر برای رسید دریافت یا اعلامیه پرداخت ایجاد میشود اطلاعات مربوطه نمایش داده شود
        If TR_RecPayH_Mode = True Then

            Dim TR_RecPayH_ As New ERP_DatabaseLayer.Treasury.TR_RecPayH
            Dim dt_TR_RecPayH As DataTable = Nothing
            Dim DocNo_Parent As String = ""
            Dim TR_Fix_RecPayType_ID As Integer = -1
            Dim TR_Fix_RecPayHType_ID As Integer = -1
            Dim TR_BankAccount_ID_From As Long = -1
            Dim TR_BankAccount_ID_To As Long = -1

            dt_TR_RecPayH = TR_RecPayH_.Select_By_RowID(TR_RecPayH_ID_)
            If dt_TR_RecPayH.Rows.Count > 0 Then
                DocNo_Parent = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt_TR_RecPayH.Rows(0).Item("DocNo"), "")
                TR_Fix_RecPayType_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_TR_RecPayH.Rows(0).Item("TR_Fix_RecPayType_ID"), -1)
                TR_Fix_RecPayHType_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_TR_RecPayH.Rows(0).Item("TR_Fix_RecPayHType_ID"), -1)
                TR_BankAccount_ID_From = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_TR_RecPayH.Rows(0).Item("TR_BankAccount_ID_From"), -1)
                TR_BankAccount_ID_To = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_TR_RecPayH.Rows(0).Item("TR_BankAccount_ID_To"), -1)
            End If

            ' The type value 1 is labelled as a receipt and 2 as a payment. Any other value leaves
            ' the caption empty.
            Select Case TR_Fix_RecPayType_ID
                Case 1 'دریافت
                    lblTR_RecPayH_Desc.Text = "مربوط به رسید دریافت شماره " & DocNo_Parent
                Case 2 'پرداخت
                    lblTR_RecPayH_Desc.Text = "مربوط به اعلامیه پرداخت شماره " & DocNo_Parent
            End Select


            Select Case TR_Fix_RecPayHType_ID
                Case ERP_Common.Enums.TR_Fix_RecPayHType.BankPayment
                    ucfTR_BankAccount_1.ID = TR_BankAccount_ID_From
                    ucfTR_BankAccount_1.Enabled = False
                    ucfTR_BankAccount_2.ID = TR_BankAccount_ID_To
                    ucfTR_BankAccount_2.Enabled = False
            End Select

        End If

        Select Case FormMode_
            Case FrmNewEditModes.NEW_
                Me.Text = "افزودن انتقال وجه بین حسابهای بانکی"
                ucFDate.Value = FarsiDate.strFarsiDate

                ' A new transfer has no accounting document yet, so the grid is hidden and the
                ' form shrinks by the grid's height.
                AC_ucAutoDoc1.Visible = False
                Me.Height -= AC_ucAutoDoc1.Height
                Call Show_New_DocNo()
            Case FrmNewEditModes.EDIT
                Me.Text = "ویرایش انتقال وجه بین حسابهای بانکی"

                btnSaveAndNew.Enabled = False
                Call SHOW_INFO_()

                Dim AppSetting_ As New ERP_DatabaseLayer.General.GN_AppSetting
                Dim IsAC_AutoDoc_TR As Boolean = AppSetting_.Get_IsAC_AutoDoc_TR

                If IsAC_AutoDoc_TR = False Then
                    AC_ucAutoDoc1.AC_Fix_AutoDoc_ID = ERP_Common.Enums.AC_Fix_AutoDoc.TR_BankToBank
                    AC_ucAutoDoc1.AutoDocID = RowID_
                    ' Account, floating account, expense centre and project may be changed by
                    ' hand. Description and amounts may not, because ucTot_TextChenged and
                    ' Change_RowDesc_Articles derive them from the form.
                    AC_ucAutoDoc1.AllowEditAC_AccountFloat_ID = True
                    AC_ucAutoDoc1.AllowEditAC_AccountTree_ID = True
                    AC_ucAutoDoc1.AllowEditAC_ExpenseCenter_ID = True
                    AC_ucAutoDoc1.AllowEditAC_Project_ID = True
                    AC_ucAutoDoc1.AllowEditRowDesc = False
                    AC_ucAutoDoc1.AllowEditBedTot = False
                    AC_ucAutoDoc1.AllowEditBesTot = False
                    AC_ucAutoDoc1.AllowEditInGrid = True
                    AC_ucAutoDoc1.UserControl_Load()
                    ' AC_DocH_ID of -1 after loading means no document exists for this transfer.
                    ' The grid is hidden, which later turns on the issued-while-editing check in
                    ' Validating_.
                    If (AC_ucAutoDoc1.AC_DocH_ID = -1) Then
                        AC_ucAutoDoc1.Visible = False
                        Me.Height -= AC_ucAutoDoc1.Height
                    End If
                Else
                    AC_ucAutoDoc1.Visible = False
                    Me.Height -= AC_ucAutoDoc1.Height
                End If
            Case FrmNewEditModes.VIEW
                Me.Text = "مشاهده انتقال وجه بین حسابهای بانکی"
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False

                ucfTR_BankAccount_1.ButtonEnabled = False
                ucfTR_BankAccount_2.ButtonEnabled = False
                ucFDate.ButtonEnabled = False

                ucTot.txtMoneyTabStop = False
                ucTot.txtMoneyBackColor = SystemColors.Info
                ucTot.txtMoneyReadOnly = True
                ucTot.TabStop = False


                txtBabat.ReadOnly = True
                txtBabat.BackColor = SystemColors.Info
                txtBabat.TabStop = False

                txtRowDesc.ReadOnly = True
                txtRowDesc.TabStop = False
                txtRowDesc.BackColor = SystemColors.Info

                txtDocNo.ReadOnly = True
                txtDocNo.TabStop = False
                txtDocNo.BackColor = SystemColors.Info

                Call SHOW_INFO_()

                Dim AppSetting_ As New ERP_DatabaseLayer.General.GN_AppSetting
                Dim IsAC_AutoDoc_TR As Boolean = AppSetting_.Get_IsAC_AutoDoc_TR

                If IsAC_AutoDoc_TR = False Then
                    ' In view mode the control is loaded without the button for automatic account
                    ' choice, so it only displays the document.
                    AC_ucAutoDoc1.btnPreferAccountTreesBySystem_Visible = False
                    AC_ucAutoDoc1.AC_Fix_AutoDoc_ID = ERP_Common.Enums.AC_Fix_AutoDoc.TR_BankToBank
                    AC_ucAutoDoc1.AutoDocID = RowID_
                    AC_ucAutoDoc1.UserControl_Load()
                    If (AC_ucAutoDoc1.AC_DocH_ID = -1) Then
                        AC_ucAutoDoc1.Visible = False
                        Me.Height -= AC_ucAutoDoc1.Height
                    End If
                Else
                    AC_ucAutoDoc1.Visible = False
                    Me.Height -= AC_ucAutoDoc1.Height
                End If
        End Select


        Me.MinimumSize = Me.Size
        Call SetUserAccess()
        Me.LoadSettings()

        ' Runs after SetUserAccess and LoadSettings, so the workflow restriction is applied last.
        If WorkflowMode = True Then
            Call Set_WorkflowMode()
        End If
    End Sub

    Private Sub Set_ucf_Properties_ucfTR_BankAccount_1()
        ''   تعیین خواص کنترل 
        With ucfTR_BankAccount_1
            ' Builds a WHERE clause limited to the current company. New records may use only
            ' active accounts. For example, editing a transfer whose stored source account is 42,
            ' now inactive, gives "AND ((IsActive=1) OR (RowID = 42))". If the record is missing,
            ' the clause uses RowID = -1. In VIEW mode only the company condition applies.
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim WhereClause_ As String = ""
            WhereClause_ &= "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            Select Case FormMode_
                Case FrmNewEditModes.NEW_
                    WhereClause_ &= "AND (IsActive=1)" & vbCrLf
                Case FrmNewEditModes.EDIT
                    Dim TR_BankAccount_ID_From As Long = -1

                    Dim TR_BankToBank_ As New ERP_DatabaseLayer.Treasury.TR_BankToBank
                    Dim dt_ As DataTable = TR_BankToBank_.Select_By_RowID(RowID_)
                    If (dt_.Rows.Count > 0) Then
                        TR_BankAccount_ID_From = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_.Rows(0).Item("TR_BankAccount_ID_From"), -1)
                    End If
                    WhereClause_ &= "AND ((IsActive=1) OR (RowID = " & TR_BankAccount_ID_From & "))" & vbCrLf
            End Select
            .WhereClause = WhereClause_
        End With
    End Sub

    ''' <summary>
    ''' Same filter as the source picker, built from the stored destination account
    ''' TR_BankAccount_ID_To.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfTR_BankAccount_2()
        ''   تعیین خواص کنترل 
        With ucfTR_BankAccount_2
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim WhereClause_ As String = ""
            WhereClause_ &= "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            Select Case FormMode_
                Case FrmNewEditModes.NEW_
                    WhereClause_ &= "AND (IsActive=1)" & vbCrLf
                Case FrmNewEditModes.EDIT
                    Dim TR_BankAccount_ID_To As Long = -1

                    Dim TR_BankToBank_ As New ERP_DatabaseLayer.Treasury.TR_BankToBank
                    Dim dt_ As DataTable = TR_BankToBank_.Select_By_RowID(RowID_)
                    If (dt_.Rows.Count > 0) Then
                        TR_BankAccount_ID_To = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_.Rows(0).Item("TR_BankAccount_ID_To"), -1)
                    End If
                    WhereClause_ &= "AND ((IsActive=1) OR (RowID = " & TR_BankAccount_ID_To & "))" & vbCrLf
            End Select
            .WhereClause = WhereClause_
        End With
    End Sub

    ''' <summary>
    ''' Resets the form for another entry after save-and-new. In parent mode the accounts taken from
    ''' the parent are kept, and focus goes to the amount. Otherwise both accounts are cleared and
    ''' focus returns to the source account.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        ''   پاک کردن اطلاعات فرم
        txtBabat.Text = ""
        txtRowDesc.Text = ""
        If FormMode_ = FrmNewEditModes.NEW_ Then
            Call Show_New_DocNo()
        End If
        ucTot.Value = 0
        If TR_RecPayH_Mode = False Then
            ucfTR_BankAccount_1.ID = -1
            ucfTR_BankAccount_2.ID = -1
        End If
        If TR_RecPayH_Mode = False Then
            ucfTR_BankAccount_1.Focus()
        Else
            ucTot.Focus()
        End If
    End Sub

    Private Sub Change_RowDesc_Articles()
        ''   تغییر شرح ردیفهای سند حسابداری
        Try
            ' Runs on every document-number change. It touches the grid only in edit mode while
            ' the accounting rows are shown, and overwrites each row's description with a fixed
            ' text that ends in the current number.
            If AC_ucAutoDoc1.Visible = True And FormMode_ = FrmNewEditModes.EDIT Then
                Dim RowDesc_ As String = ""
                RowDesc_ = "انتقال وجه بین حسابهای بانکی به شماره برگه " & txtDocNo.Text
                For i As Integer = 0 To AC_ucAutoDoc1.GridEX1.RowCount - 1
                    AC_ucAutoDoc1.GridEX1.GetRow(i).BeginEdit()
                    AC_ucAutoDoc1.GridEX1.GetRow(i).Cells("RowDesc").Value = RowDesc_
                    AC_ucAutoDoc1.GridEX1.GetRow(i).EndEdit()
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' If fetching the next number throws, the exception is swallowed and the text box keeps its
    ''' previous value.
    ''' </summary>
    Private Sub Show_New_DocNo()
        ''   نمایش شماره برگه جدید
        Try
            Dim TR_BankToBank_ As New ERP_DatabaseLayer.Treasury.TR_BankToBank
            txtDocNo.Text = TR_BankToBank_.Get_New_DocNo().ToString
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Fills the two accounting rows from the selected bank accounts. Grid row 1 gets the tree
    ''' entry of the destination account and row 2 that of the source account. Any exception text is
    ''' put into Err_ and shown, and nothing is shown on success.
    ''' </summary>
    Private Sub PreferAccountTreesBySystem()
        ''   انتخاب خودکار حسابهای سند
        Dim Result_ As Boolean = False
        Try
            Err_.ClearErr()

            Dim CoffersAccountTree_ID As Long
            Dim BankAccountsAccountTree_ID As Long
            Dim TR_BankAccount_ID_From As Long = ucfTR_BankAccount_1.ReturnId
            Dim TR_BankAccount_ID_To As Long = ucfTR_BankAccount_2.ReturnId
            Dim AC_AccountTree_ForOtherParts_ As New ERP_DatabaseLayer.Accounting.AC_AccountTree_ForOtherParts

            CoffersAccountTree_ID = AC_AccountTree_ForOtherParts_.Get_AC_AccountTree_ID(1, TR_BankAccount_ID_From)
            BankAccountsAccountTree_ID = AC_AccountTree_ForOtherParts_.Get_AC_AccountTree_ID(1, TR_BankAccount_ID_To)

            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(1, BankAccountsAccountTree_ID)
            AC_ucAutoDoc1.Update_AC_AccountTree_ID_ForOneRow(2, CoffersAccountTree_ID)

            Result_ = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        If Result_ = False Then
            Err_.MsgErr()
        End If
    End Sub

    ''' <summary>
    ''' Save-and-new is disabled in workflow mode because a step takes only one record. INSERT_
    ''' would reject a second insert for the same step.
    ''' </summary>
    Private Sub Set_WorkflowMode()
        ''   تعیین موارد مربوط به زمانی که این پنجره برای گردش کار فراخوانی میشود
        If WorkflowMode = True Then btnSaveAndNew.Enabled = False
    End Sub

#Region "Load and close form"

    ''' <summary>
    ''' Called at the end of form load.
    ''' </summary>
    Private Sub LoadSettings()
        Try

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Called from the FormClosing handler.
    ''' </summary>
    Private Sub SaveSettings()
        Try

        Catch ex As Exception
        End Try
    End Sub

#End Region

    Private Sub SetUserAccess()
    End Sub

#End Region


End Class
