' Validates, saves and loads an accounting document made of a header and article lines edited on a
' form. Article lines are edited in a temporary working set: SHOW_INFO_ copies stored lines into
' it, while SHOW_INFO_TempDocD and Goto_EditMode_TempDocD move one working line into the editor
' controls. Validating_TempDocD checks a single line before it is kept. Validating_ must pass
' before INSERT_ or UPDATE_ run, and both of those write the header and copy the working lines
' back inside one transaction on cn_Temp, committing only when every step succeeded. The shared
' modes FormMode_ and FormMode_TempDocD_ decide which checks apply.
Partial Public Class AC_FrmNewDocH
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checks the whole document before saving and returns False at the first failed rule, after
    ''' showing its message and usually focusing the offending control. Form-level checks run first,
    ''' then database lookups for uniqueness and the article rules, and the stored-document CanEdit
    ''' check runs last.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim AC_DocH As New ERP_DatabaseLayer.Accounting.AC_DocH
        Dim AC_AcceptDocH As New ERP_DatabaseLayer.Accounting.AC_AcceptDocH
        Dim GN_AppSetting As New ERP_DatabaseLayer.General.GN_AppSetting

        ' Reads the stored header only to learn its financial year; for a new document no row is
        ' found and the year stays -1.
        Dim DT_Temp As DataTable = AC_DocH.Select_By_RowID(Me.RowID_)
        Dim Old_AC_FinancialYear_ID As Long = -1
        If DT_Temp.Rows.Count > 0 Then
            Old_AC_FinancialYear_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT_Temp.Rows(0).Item("AC_FinancialYear_ID"), -1)
        End If

        ' Normalizes the entered texts in place, so the values validated and saved are the cleaned
        ' ones the user now sees.
        txtDocNo.Text = txtDocNo.Text.Trim
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim())
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)

        ' New documents need insert permission. Edited documents need edit permission, unless this
        ' is the row that Get_RowID_Ekhtetamieh returns for the current financial year, in which
        ' case the permission check is skipped.
        Select Case Me.FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.FrmMode_New
                If General.GN_Validation.CanInsert(True) = False Then Return False
            Case ERP_Common.Enums.FrmNewEditModes.FrmMode_Edit
                Dim RowID_Ekhtetamieh As Long = AC_DocH.Get_RowID_Ekhtetamieh(ERP_Common.PublicVariables.CurrentFinancialYearInfo_.RowID)
                If RowID_ <> RowID_Ekhtetamieh Then
                    If General.GN_Validation.CanEdit(True) = False Then Return False
                End If
        End Select

        ' A header cannot be saved while an article line is still open in the editor; the user
        ' must first finish or cancel that line.
        If Me.FormMode_TempDocD_ = ERP_Common.Enums.FrmNewEditModes.FrmMode_Edit Then
            WelmeviaLibrary.Msg.Err("وضعیت آرتیکل در حال ویرایش را مشخص سازید" & vbCrLf & "در صورت عدم تمایل به ویرایش آرتیکل دکمه انصراف را کلیک کنید", "خطا")
            Me.btnCancelEditMode.Focus()
            Return False
        End If

        ' Only stored documents are compared with the current financial year; the -1 year of a new
        ' document never reaches this comparison because the mode test comes first.
        If Me.FormMode_ = ERP_Common.Enums.FrmNewEditModes.FrmMode_Edit _
             AndAlso Old_AC_FinancialYear_ID <> ERP_Common.PublicVariables.CurrentFinancialYearInfo_.RowID Then
            WelmeviaLibrary.Msg.Err("سند مربوطه به دوره مالی جاری نمی باشد" & vbCrLf & "امکان ویرایش سند فقط در دوره مالی مربوط به خودش ممکن است", "خطا")
            Return False
        End If

        ' Document number rules run in order: not empty, numeric, greater than zero, no decimal
        ' point. For example "-3" passes IsNumeric but fails the zero test, and "12.5" passes both
        ' and is stopped only by the decimal point test.
        If txtDocNo.Text.Trim = "" Then
            WelmeviaLibrary.Msg.Err("شماره سند را وارد کنید", "خطا") : Me.txtDocNo.Focus() : Return False
        End If
        If IsNumeric(txtDocNo.Text) = False Then
            WelmeviaLibrary.Msg.Err("شماره سند صحیح نمی باشد", "خطا") : Me.txtDocNo.Focus() : Return False
        End If
        ' The text is converted implicitly to a number for this comparison; it is numeric by now
        ' because the previous check returned otherwise.
        If txtDocNo.Text <= CDbl(0) Then
            WelmeviaLibrary.Msg.Err("شماره سند صحیح نمی باشد", "خطا") : Me.txtDocNo.Focus() : Return False
        End If
        If txtDocNo.Text.Contains(".") Then
            WelmeviaLibrary.Msg.Err("شماره سند صحیح نمی باشد", "خطا") : Me.txtDocNo.Focus() : Return False
        End If
        If ucfAC_Fix_DocHType_ID.ReturnId = -1 Then
            WelmeviaLibrary.Msg.Err("نوع سند را مشخص سازید", "خطا") : Me.ucfAC_Fix_DocHType_ID.Focus() : Return False
        End If
        ' Test_Date returns an empty string for a valid date and otherwise the message that is
        ' shown.
        If WelmeviaLibrary.FarsiDate.Test_Date(UcFarsiDate1.Value) <> "" Then WelmeviaLibrary.Msg.Err(WelmeviaLibrary.FarsiDate.Test_Date(UcFarsiDate1.Value), "خطا") : Me.UcFarsiDate1.Focus() : Return False
        ' The date must fall within the start and end dates of the current financial year, both
        ' ends included.
        If UcFarsiDate1.Value < ERP_Common.PublicVariables.CurrentFinancialYearInfo_.FDateStart Or UcFarsiDate1.Value > ERP_Common.PublicVariables.CurrentFinancialYearInfo_.FDateEnd Then
            WelmeviaLibrary.Msg.Err("تاریخ سند در محدوده تاریخ دوره مالی نمی باشد", "خطا") : Me.UcFarsiDate1.Focus() : Return False
        End If


        ' When the setting forbids unbalanced documents, the debit-credit difference must be
        ' exactly zero; text that is not numeric reads as -1 and so also counts as unbalanced.
        If GN_AppSetting.Get_CanInsertNotBalancedAccountingDoc = False Then
            If WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.txtBedAndBesVariance.Text, -1) <> 0 Then
                WelmeviaLibrary.Msg.Err("سند تراز نیست", "خطا")
                Return False
            End If
        End If
        ' An already accepted document must stay balanced even when the setting allows unbalanced
        ' documents.
        If AC_AcceptDocH.Is_Accepted(Me.RowID_) Then
            If WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.txtBedAndBesVariance.Text, -1) <> 0 Then
                WelmeviaLibrary.Msg.Err("سند تراز نیست" & vbCrLf & "این سند تایید شده است ، حتمآ باید تراز باشد", "خطا")
                Return False
            End If
        End If

        ' Passing the own row id lets an edited document keep its own number, while a clash with
        ' any other document fails.
        If AC_DocH.IsUnique_DocNo(txtDocNo.Text, Me.RowID_) = False Then WelmeviaLibrary.Msg.Err("شماره سند تکراری می باشد", "خطا") : Me.txtDocNo.Focus() : Return False
        ' Only one opening and one closing document are allowed; the own row id again excludes the
        ' document being edited from the count.
        If ucfAC_Fix_DocHType_ID.ReturnId = ERP_Common.Enums.AC_Fix_DocHType.Opening Then
            If AC_DocH.IsUnique_AC_Fix_DocHType_ID(ERP_Common.Enums.AC_Fix_DocHType.Opening, Me.RowID_) = False Then
                WelmeviaLibrary.Msg.Err("سند افتتاحیه قبلآ ثبت شده است" & vbCrLf & "هر دوره مالی فقط میتواند یک سند افتتاحیه داشته باشد", "خطا") : Me.ucfAC_Fix_DocHType_ID.Focus() : Return False
            End If
        End If
        If ucfAC_Fix_DocHType_ID.ReturnId = ERP_Common.Enums.AC_Fix_DocHType.Closing Then
            If AC_DocH.IsUnique_AC_Fix_DocHType_ID(ERP_Common.Enums.AC_Fix_DocHType.Closing, Me.RowID_) = False Then
                WelmeviaLibrary.Msg.Err("سند اختتامیه قبلآ ثبت شده است" & vbCrLf & "هر دوره مالی فقط میتواند یک سند اختتامیه داشته باشد", "خطا") : Me.ucfAC_Fix_DocHType_ID.Focus() : Return False
            End If
        End If

        ' A document without lines is saved only after the user confirms it.
        If Me.GridEX1.RowCount = 0 Then
            If WelmeviaLibrary.Msg.Question("این سند هیچ آرتیکلی ندارد" & vbCrLf & "آیا از ادامه عملیات مطمئن هستید", "ثبت سند خالی") = MsgBoxResult.No Then
                Return False
            End If
        End If

        'عدم امکان ثبت رکوردهای نامناسب در بخش ترفیعی آرتیکل ها

        'چک میکنیم که تمام حسابهای استفاده شده در آرتیکل ها باید برگ پایانی باشند
        Dim DT_Temp_1 As DataTable = Me.Select_First_AC_AccountTree_ID_Not_In_Last_Level
        ' Each article rule below uses a query that returns the first offending working line. Its
        ' account is located in the grid so the user sees the line, and then the save stops. The
        ' rules come in pairs: one for a required float, expense center or project that is
        ' missing, and one for such a value set on an account that does not allow it.
        If DT_Temp_1.Rows.Count > 0 Then
            Dim AC_AccountTree_ID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT_Temp_1.Rows(0).Item("AC_AccountTree_ID"), -1)
            ' Find moves the grid's current row to the first line whose account matches.
            Me.GridEX1.Find(Me.GridEX1.CurrentTable.Columns("AC_AccountTree_ID"), Janus.Windows.GridEX.ConditionOperator.Equal, AC_AccountTree_ID, -1, 1)
            WelmeviaLibrary.Msg.Err("این حساب دارای زیر حساب می باشد" & vbCrLf & "امکان ثبت آرتیکل فقط برای آخرین سطح تعریف شده حساب مجاز میباشد", "خطا")
            Return False
        End If

        'چک میکنیم که برای حساب هایی که در تعریف حساب -شناور دارند حتمآ شناور تعیین شده باشد
        Dim DT_Temp_2 As DataTable = Me.Select_First_AC_AccountTree_ID_Not_Valid_HasAccountFloat_1()
        If DT_Temp_2.Rows.Count > 0 Then
            Dim AC_AccountTree_ID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT_Temp_2.Rows(0).Item("AC_AccountTree_ID"), -1)
            Me.GridEX1.Find(Me.GridEX1.CurrentTable.Columns("AC_AccountTree_ID"), Janus.Windows.GridEX.ConditionOperator.Equal, AC_AccountTree_ID, -1, 1)
            WelmeviaLibrary.Msg.Err("برای این حساب حتمآ باید حساب شناور تعیین شود" & vbCrLf & "برای حسابهایی که در تعاریف حسابها دارای شناور تعریف شده اند تعیین حساب شناور الزامی است", "خطا")
            Return False
        End If
        ' Second rule of the pair: an account defined without floats must not carry a float on any
        ' line.
        Dim DT_Temp_3 As DataTable = Me.Select_First_AC_AccountTree_ID_Not_Valid_HasAccountFloat_2()
        If DT_Temp_3.Rows.Count > 0 Then
            Dim AC_AccountTree_ID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT_Temp_3.Rows(0).Item("AC_AccountTree_ID"), -1)
            Me.GridEX1.Find(Me.GridEX1.CurrentTable.Columns("AC_AccountTree_ID"), Janus.Windows.GridEX.ConditionOperator.Equal, AC_AccountTree_ID, -1, 1)
            WelmeviaLibrary.Msg.Err("برای این حساب نباید حساب شناور تعیین شود" & vbCrLf & "برای حسابهایی که در تعاریف حسابها بدون شناور تعریف شده اند تعیین حساب شناور ممکن نیست", "خطا")
            Return False
        End If

        'چک میکنیم که برای حساب هایی که در تعریف حساب -مرکزهزینه دارند حتمآ مرکزهزینه تعیین شده باشد
        Dim DT_Temp_5 As DataTable = Me.Select_First_AC_AccountTree_ID_Not_Valid_HasExpenseCenter_1()
        If DT_Temp_5.Rows.Count > 0 Then
            Dim AC_AccountTree_ID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT_Temp_5.Rows(0).Item("AC_AccountTree_ID"), -1)
            Me.GridEX1.Find(Me.GridEX1.CurrentTable.Columns("AC_AccountTree_ID"), Janus.Windows.GridEX.ConditionOperator.Equal, AC_AccountTree_ID, -1, 1)
            WelmeviaLibrary.Msg.Err("برای این حساب حتمآ باید مرکزهزینه تعیین شود" & vbCrLf & "برای حسابهایی که در تعاریف حسابها دارای مرکزهزینه تعریف شده اند تعیین مرکزهزینه الزامی است", "خطا")
            Return False
        End If
        Dim DT_Temp_6 As DataTable = Me.Select_First_AC_AccountTree_ID_Not_Valid_HasExpenseCenter_2()
        If DT_Temp_6.Rows.Count > 0 Then
            Dim AC_AccountTree_ID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT_Temp_6.Rows(0).Item("AC_AccountTree_ID"), -1)
            Me.GridEX1.Find(Me.GridEX1.CurrentTable.Columns("AC_AccountTree_ID"), Janus.Windows.GridEX.ConditionOperator.Equal, AC_AccountTree_ID, -1, 1)
            WelmeviaLibrary.Msg.Err("برای این حساب نباید مرکزهزینه تعیین شود" & vbCrLf & "برای حسابهایی که در تعاریف حسابها بدون مرکزهزینه تعریف شده اند تعیین مرکزهزینه ممکن نیست", "خطا")
            Return False
        End If

        'چک میکنیم که برای حساب هایی که در تعریف حساب -پروژه دارند حتمآ پروژه تعیین شده باشد
        Dim DT_Temp_7 As DataTable = Me.Select_First_AC_AccountTree_ID_Not_Valid_HasProject_1()
        If DT_Temp_7.Rows.Count > 0 Then
            Dim AC_AccountTree_ID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT_Temp_7.Rows(0).Item("AC_AccountTree_ID"), -1)
            Me.GridEX1.Find(Me.GridEX1.CurrentTable.Columns("AC_AccountTree_ID"), Janus.Windows.GridEX.ConditionOperator.Equal, AC_AccountTree_ID, -1, 1)
            WelmeviaLibrary.Msg.Err("برای این حساب حتمآ باید پروژه تعیین شود" & vbCrLf & "برای حسابهایی که در تعاریف حسابها دارای پروژه تعریف شده اند تعیین پروژه الزامی است", "خطا")
            Return False
        End If
        Dim DT_Temp_8 As DataTable = Me.Select_First_AC_AccountTree_ID_Not_Valid_HasProject_2()
        If DT_Temp_8.Rows.Count > 0 Then
            Dim AC_AccountTree_ID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT_Temp_8.Rows(0).Item("AC_AccountTree_ID"), -1)
            Me.GridEX1.Find(Me.GridEX1.CurrentTable.Columns("AC_AccountTree_ID"), Janus.Windows.GridEX.ConditionOperator.Equal, AC_AccountTree_ID, -1, 1)
            WelmeviaLibrary.Msg.Err("برای این حساب نباید پروژه تعیین شود" & vbCrLf & "برای حسابهایی که در تعاریف حسابها بدون پروژه تعریف شده اند تعیین پروژه ممکن نیست", "خطا")
            Return False
        End If

        ' The stored-document check runs last, so the database-side editing rules are consulted
        ' only once the form content is valid.
        If FormMode_ = ERP_Common.Enums.FrmNewEditModes.FrmMode_Edit Then
            If AC_DocH.CanEdit(Me.RowID_, True) = False Then
                Return False
            End If
        End If

        ' A document count held in shared state above 2000 stops every save with a generic
        ' message.
        If ERP_Common.PublicVariables.Count_DocH_For_FreeVersionMaximumCheck > 2000 Then
            MsgBox("Unknown error.Contact Ixbelia Soft.", MsgBoxStyle.OkOnly)
            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' Checks one article line in the editor before it enters the working set; Validating_ later
    ''' repeats the account-related rules across all lines.
    ''' </summary>
    Private Function Validating_TempDocD() As Boolean
        Dim AC_AccountTree As New ERP_DatabaseLayer.Accounting.AC_AccountTree

        txtRowDesc_DocD.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc_DocD.Text.Trim())
        txtRowDesc_DocD.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowDesc_DocD.Text)

        ' -1 means no account was picked in the search control; the same -1 convention holds for
        ' float, expense center and project below.
        If Me.AC_ucAccLastLevelSearch1.AC_AccountTree_ID = -1 Then
            WelmeviaLibrary.Msg.Err("حسابی انتخاب نشده است", "خطا")
            Me.txtSearch_AC_AccountTree.Focus()
            Return False
        End If

        ' Exactly one of debit and credit must be positive. For example, debit 0 and credit -5
        ' passes the first two tests, since the amounts are neither both zero nor both positive,
        ' and is stopped by the negative-credit test.
        If Me.ucBedTot.Value = 0 And Me.ucBesTot.Value = 0 Then
            WelmeviaLibrary.Msg.Err("مبلغ بدهکار یا بستانکار مشخص نیست", "خطا")
            Me.ucBedTot.Focus()
            Return False
        End If

        If Me.ucBedTot.Value > 0 And Me.ucBesTot.Value > 0 Then
            WelmeviaLibrary.Msg.Err("فقط یکی از مبالغ بدهکار یا بستانکار را وارد کنید" & vbCrLf & "همزمان نمیتوانید هر دو مبلغ را وارد نمائید", "خطا")
            Me.ucBedTot.Focus()
            Return False
        End If

        If Me.ucBedTot.Value < 0 Then
            WelmeviaLibrary.Msg.Err("مبلغ نمیتواند عددی منفی باشد", "خطا")
            Me.ucBedTot.Focus()
            Return False
        End If
        If Me.ucBesTot.Value < 0 Then
            WelmeviaLibrary.Msg.Err("مبلغ نمیتواند عددی منفی باشد", "خطا")
            Me.ucBesTot.Focus()
            Return False
        End If


        ' Each of float, expense center and project must be chosen exactly when the account
        ' definition has it. Choosing one without the flag fails, and leaving it out when the flag
        ' is set also fails.
        If AC_AccountTree.Get_HasAccountFloat(Me.AC_ucAccLastLevelSearch1.AC_AccountTree_ID) Then
            If Me.ucfAC_AccountFloat.ReturnId = -1 Then
                WelmeviaLibrary.Msg.Err("برای این حساب باید حساب شناور انتخاب نمایید", "خطا")
                Me.ucfAC_AccountFloat.Focus()
                Return False
            End If
        End If
        If AC_AccountTree.Get_HasAccountFloat(Me.AC_ucAccLastLevelSearch1.AC_AccountTree_ID) = False Then
            If Me.ucfAC_AccountFloat.ReturnId <> -1 Then
                WelmeviaLibrary.Msg.Err("برای این حساب نمیتوانید حساب شناور انتخاب نمایید", "خطا")
                Me.ucfAC_AccountFloat.Focus()
                Return False
            End If
        End If

        If AC_AccountTree.Get_HasExpenseCenter(Me.AC_ucAccLastLevelSearch1.AC_AccountTree_ID) Then
            If Me.AC_ucExpenseCenterLastLevelSearch1.AC_ExpenseCenter_ID = -1 Then
                WelmeviaLibrary.Msg.Err("برای این حساب باید مرکز هزینه انتخاب نمایید", "خطا")
                Me.txtSearchAC_ExpenseCenter.Focus()
                Return False
            End If
        End If
        If AC_AccountTree.Get_HasExpenseCenter(Me.AC_ucAccLastLevelSearch1.AC_AccountTree_ID) = False Then
            If Me.AC_ucExpenseCenterLastLevelSearch1.AC_ExpenseCenter_ID <> -1 Then
                WelmeviaLibrary.Msg.Err("برای این حساب نمیتوانید مرکز هزینه انتخاب نمایید", "خطا")
                Me.txtSearchAC_ExpenseCenter.Focus()
                Return False
            End If
        End If

        If AC_AccountTree.Get_HasProject(Me.AC_ucAccLastLevelSearch1.AC_AccountTree_ID) Then
            If Me.AC_ucProjectLastLevelSearch1.AC_Project_ID = -1 Then
                WelmeviaLibrary.Msg.Err("برای این حساب باید پروژه انتخاب نمایید", "خطا")
                Me.txtSearch_AC_Project.Focus()
                Return False
            End If
        End If
        If AC_AccountTree.Get_HasProject(Me.AC_ucAccLastLevelSearch1.AC_AccountTree_ID) = False Then
            If Me.AC_ucProjectLastLevelSearch1.AC_Project_ID <> -1 Then
                WelmeviaLibrary.Msg.Err("برای این حساب نمیتوانید پروژه انتخاب نمایید", "خطا")
                Me.txtSearch_AC_Project.Focus()
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Creates a new document in one transaction on cn_Temp: it inserts the header, finds its row
    ''' id, copies the working lines into stored lines and, in workflow mode, links the process
    ''' step. Returns True only after the commit; on failure the shared error is shown.
    ''' </summary>
    Private Function INSERT_() As Boolean
        ' Clears the shared error first, so the IsErr test after fetching the unique identifier
        ' reacts only to that call.
        ERP_Common.PublicVariables.Err_.ClearErr()
        Dim RecordOK As Boolean = True
        Dim AC_DocH_RowID As Long = -1
        Dim Tran_Main As SqlClient.SqlTransaction
        Tran_Main = cn_Temp.BeginTransaction()
        Try
            ' The header is tagged with a fresh unique identifier so its generated row id can be
            ' looked up right after the insert.
            Dim UniqueIdentifier As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString

            If ERP_Common.PublicVariables.Err_.IsErr Then
                RecordOK = False : GoTo continue_
            End If

            Dim AC_DocH As New ERP_DatabaseLayer.Accounting.AC_DocH(Tran_Main, cn_Temp)
            If AC_DocH.Insert_(txtDocNo.Text,
                             Me.UcFarsiDate1.Value,
                             Me.ucfAC_Fix_DocHType_ID.ReturnId,
                             ERP_Common.Enums.GN_Fix_Systems.Accounting,
                             txtRowDesc.Text.Trim,
                           UniqueIdentifier) = False Then

                ' Jumping to the label outside Try still runs Finally, so every early exit with
                ' RecordOK False rolls the transaction back.
                RecordOK = False : GoTo continue_
            End If

            ' -1 means no header row carries the identifier, which is treated as a failure.
            AC_DocH_RowID = ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("AC_DocH", UniqueIdentifier)
            If AC_DocH_RowID = -1 Then RecordOK = False : GoTo continue_

            If Insert_INTO_DocD_From_TempDocD(Tran_Main, AC_DocH_RowID) = False Then RecordOK = False : GoTo continue_

            If Me.WorkflowMode Then
                Dim WF_ProcessStep As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(Tran_Main, cn_Temp)
                '-------------------------------------------------------چک میکنیم که آیا این فرایند قبلأ در این برگه ثبت شده است
                Dim DT_Temp As DataTable = WF_ProcessStep.Select_By_RowID(Me.WF_WorkParams_.WF_ProcessStep_ID)
                ' A step whose RecordRowID is already set has produced a document before, so a
                ' second insert for it is refused and rolled back.
                If DT_Temp.Rows.Count > 0 Then
                    Dim tmpRecordRowID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT_Temp.Rows(0).Item("RecordRowID"), -1)
                    If tmpRecordRowID <> -1 Then
                        ERP_Common.PublicVariables.Err_.ErrDesc = "این کار قبلآ انجام شده است" & vbCrLf & "در صورت نیاز از طریق کارتابل کار مورد نظر را ویرایش کنید"
                        RecordOK = False : GoTo continue_
                    End If
                End If
                ' Stores the new header's row id on the process step and marks the step accepted.
                If WF_ProcessStep.Update_RecordRowID(Me.WF_WorkParams_.WF_ProcessStep_ID, AC_DocH_RowID) = False Then RecordOK = False : GoTo continue_
                If WF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(Me.WF_WorkParams_.WF_ProcessStep_ID, ERP_Common.Enums.WF_Fix_ProcessStepResult.Acceptance) = False Then RecordOK = False : GoTo continue_
            End If

        Catch ex As Exception
            ' Exceptions are recorded in the shared error with this routine name, so the message
            ' shown after the Finally block describes them.
            ERP_Common.PublicVariables.Err_.ErrDesc = Err.Description
            ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number
            ERP_Common.PublicVariables.Err_.ErrRutine = "ERP_WinFormApp.AC_FrmNewDocH.INSERT_"
            RecordOK = False
        Finally
            ' RecordOK decides the outcome: commit only if every step succeeded, otherwise roll
            ' back everything, header included.
            If RecordOK Then
                Tran_Main.Commit()
            Else
                Tran_Main.Rollback()
            End If
            Tran_Main = Nothing
        End Try
' Both the normal path and every GoTo land here, and MsgErr shows whatever the shared error holds.
continue_:  If RecordOK = False Then
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If
        Return RecordOK
    End Function
    ''' <summary>
    ''' Saves an edited document in one transaction: it updates header RowID_, rewrites its stored
    ''' lines from the working set and, in workflow mode, sets the step result. Only exceptions show
    ''' a message here; a False from the data layer just returns False.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim RecordOK As Boolean = True
        Dim Tran_Main As SqlClient.SqlTransaction
        Tran_Main = cn_Temp.BeginTransaction()
        Try
            'ابتدا در جدول هدر سند ثبت میکنیم
            Dim AC_DocH As New ERP_DatabaseLayer.Accounting.AC_DocH(Tran_Main, cn_Temp)
            If AC_DocH.Update_(Me.RowID_,
                               txtDocNo.Text,
                               UcFarsiDate1.Value,
                               Me.ucfAC_Fix_DocHType_ID.ReturnId,
                               txtRowDesc.Text.Trim()) = False Then
                RecordOK = False : GoTo continue_
            End If

            If Insert_INTO_DocD_From_TempDocD(Tran_Main, Me.RowID_) = False Then RecordOK = False : GoTo continue_

            If Me.WorkflowMode Then
                Dim WF_ProcessStep As New ERP_DatabaseLayer.Workflow.WF_ProcessStep(Tran_Main, cn_Temp)
                ' Maps the step's function type to its result: an UnAcceptance step ends as
                ' Acceptance, an Acceptance step ends as Rejct, and any other type keeps the
                ' default Rejct.
                Dim WF_Fix_ProcessStepResult As ERP_Common.Enums.WF_Fix_ProcessStepResult = ERP_Common.Enums.WF_Fix_ProcessStepResult.Rejct
                Select Case Me.WF_WorkParams_.WF_Fix_FunctionType_ID
                    Case ERP_Common.Enums.WF_Fix_FunctionType.UnAcceptance : WF_Fix_ProcessStepResult = ERP_Common.Enums.WF_Fix_ProcessStepResult.Acceptance
                    Case ERP_Common.Enums.WF_Fix_FunctionType.Acceptance : WF_Fix_ProcessStepResult = ERP_Common.Enums.WF_Fix_ProcessStepResult.Rejct
                End Select
                If WF_ProcessStep.Update_WF_Fix_ProcessStepResult_ID(Me.WF_WorkParams_.WF_ProcessStep_ID, WF_Fix_ProcessStepResult) = False Then RecordOK = False : GoTo continue_
            End If

        Catch ex As Exception
            WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
            RecordOK = False
        Finally
            If RecordOK Then
                Tran_Main.Commit()
            Else
                Tran_Main.Rollback()
            End If
            Tran_Main = Nothing
        End Try
continue_:  Return RecordOK
    End Function
    ''' <summary>
    ''' Loads a stored document for display. Header fields go into the controls, and then its lines
    ''' are copied into the working set that the grid and the article editor use.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim AC_DocH As New ERP_DatabaseLayer.Accounting.AC_DocH
        Dim DT_AC_DocH As New DataTable
        DT_AC_DocH = AC_DocH.Select_By_RowID(Me.RowID_)
        If DT_AC_DocH.Rows.Count > 0 Then
            txtDocNo.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT_AC_DocH.Rows(0).Item("DocNo"), "")
            txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT_AC_DocH.Rows(0).Item("RowDesc"), "")
            ' Null database values become an empty string or -1 rather than raising.
            UcFarsiDate1.Value = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT_AC_DocH.Rows(0).Item("FDate"), "")
            Me.ucfAC_Fix_DocHType_ID.ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT_AC_DocH.Rows(0).Item("AC_Fix_DocHType_ID"), -1)
        End If
        DT_AC_DocH = Nothing
        AC_DocH = Nothing

        ' Runs even when no header row was found, so the working set is filled from whatever lines
        ' exist for RowID_.
        Insert_INTO_TempDocD_From_DocD(Me.RowID_)

    End Sub
    ''' <summary>
    ''' Copies the grid's current working line into the article editor controls and keeps its row id
    ''' in RowID_TempDocD_. The guards leave everything unchanged when the grid is empty, has no
    ''' current row or reports a negative row index.
    ''' </summary>
    Private Sub SHOW_INFO_TempDocD()
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Me.RowID_TempDocD_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

        Dim DT_TempDocD As New DataTable
        DT_TempDocD = Select_By_RowID_TempDocD(Me.RowID_TempDocD_)
        If DT_TempDocD.Rows.Count > 0 Then
            AC_ucAccLastLevelSearch1.ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT_TempDocD.Rows(0).Item("AC_AccountTree_ID"), -1)
            AC_ucExpenseCenterLastLevelSearch1.ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT_TempDocD.Rows(0).Item("AC_ExpenseCenter_ID"), -1)
            AC_ucProjectLastLevelSearch1.ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT_TempDocD.Rows(0).Item("AC_Project_ID"), -1)
            Me.ucfAC_AccountFloat.ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT_TempDocD.Rows(0).Item("AC_AccountFloat_ID"), -1)
            ' Without a float, the float control's code text is cleared too, so no leftover code
            ' stays visible.
            If Me.ucfAC_AccountFloat.ID = -1 Then Me.ucfAC_AccountFloat.TextCode = ""
            txtRowDesc_DocD.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT_TempDocD.Rows(0).Item("RowDesc"), "")
            ' Missing amounts default to 0, which matches the rule that one side of a line is
            ' zero.
            ucBedTot.Value = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT_TempDocD.Rows(0).Item("BedTot"), 0)
            ucBesTot.Value = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT_TempDocD.Rows(0).Item("BesTot"), 0)
        End If
        DT_TempDocD = Nothing
    End Sub
    ''' <summary>
    ''' Opens the grid's current working line for editing. It does nothing when there is no current
    ''' row or when the document or the article editor is view-only.
    ''' </summary>
    Private Sub Goto_EditMode_TempDocD()
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        If Me.FormMode_ = ERP_Common.Enums.FrmNewEditModes.FrmMode_View Then Exit Sub
        If Me.FormMode_TempDocD_ = ERP_Common.Enums.FrmNewEditModes.FrmMode_View Then Exit Sub

        ' The mode is set before the line is loaded and Set_FormMode_TempDocD runs, so that call
        ' sees Edit; while the mode stays Edit, Validating_ refuses to save the header.
        Me.FormMode_TempDocD_ = ERP_Common.Enums.FrmNewEditModes.FrmMode_Edit
        SHOW_INFO_TempDocD()
        Set_FormMode_TempDocD()
        Me.txtSearch_AC_AccountTree.Focus()

    End Sub

End Class
