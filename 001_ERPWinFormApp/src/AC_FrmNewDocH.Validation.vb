Imports WelmeviaLibrary.Msg
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports ERP_DatabaseLayer.Accounting
Imports ERP_DatabaseLayer.General
Imports WelmeviaLibrary.FarsiDate
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary
Imports Janus.Windows.GridEX
Imports ERP_DatabaseLayer.Base
Imports ERP_WinFormApp.General

Partial Public Class AC_FrmNewDocH
    Inherits System.Windows.Forms.Form


#Region "TempDocD Grid"
    ''' <summary>
    ''' Saves the line-item inputs to the temporary grid, inserting or updating depending on
    ''' FormMode_TempDocD_. It returns early, leaving the inputs untouched, if Validating_TempDocD
    ''' fails or if Insert_TempDocD or Update_TempDocD returns False, so the user can correct the
    ''' entry and retry. On success the inputs are cleared and the grid reloaded through Fill_Grid.
    ''' If the mode is neither insert nor edit, nothing is written but the inputs are still cleared
    ''' and the grid refilled.
    ''' </summary>
    Private Sub SaveData_TempDocD()

        If Validating_TempDocD() = False Then
            Exit Sub
        End If

        ' Records which branch ran, so the grid moves to the last row only after an insert and
        ' keeps its position after an update.
        Dim SaveMode As String = ""
        Select Case FormMode_TempDocD_
            Case Enums.FrmNewEditModes.InsertMode
                ' The line gets the account, float account, cost centre and project from the
                ' selectors, plus the debit and credit amounts and the trimmed description.
                ' Enums.GN_Fix_Systems.Accounting and three -1 values are passed as fixed
                ' arguments.
                If Insert_TempDocD(AC_ucAccLastLevelSearch1.AC_AccountTree_ID, ucfAC_AccountFloat.ReturnId, AC_ucExpenseCenterLastLevelSearch1.AC_ExpenseCenter_ID, AC_ucProjectLastLevelSearch1.AC_Project_ID, ucBedTot.Value, ucBesTot.Value, txtRowDesc_DocD.Text.Trim, Enums.GN_Fix_Systems.Accounting, -1, -1, -1) = False Then Exit Sub
                SaveMode = "INSERT"
            Case Enums.FrmNewEditModes.EditMode
                If Update_TempDocD(RowID_TempDocD_, AC_ucAccLastLevelSearch1.AC_AccountTree_ID, ucfAC_AccountFloat.ReturnId, AC_ucExpenseCenterLastLevelSearch1.AC_ExpenseCenter_ID, AC_ucProjectLastLevelSearch1.AC_Project_ID, ucBedTot.Value, ucBesTot.Value, txtRowDesc_DocD.Text.Trim) = False Then Exit Sub
                SaveMode = "UPDATE"
        End Select

        ' Clearing must come before Fill_Grid so the form is ready for a new line. The edit-mode
        ' line state is reset here as well.
        CLEAR_DATA_TempDocD()
        Me.Fill_Grid()

        ' After an insert, the selection moves to the last grid row. For an update, the grid keeps
        ' the position Fill_Grid leaves it at.
        If SaveMode = "INSERT" Then
            GridEX1.MoveLast()
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Header validation run before saving the voucher. It returns False at the first failing rule,
    ''' shows a message in the current language and usually focuses the offending control. The order
    ''' is: permission, pending line edit, financial year, number, type, date, balance, acceptance,
    ''' uniqueness, opening and closing type, empty voucher, then the per-line account rules checked
    ''' against the temporary data, and finally the database CanEdit check. It also normalises
    ''' txtDocNo and txtRowDesc in place, so the form shows trimmed text even when validation fails.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim _db_AC_DocH As New AC_DocH()
        Dim _db_AC_AcceptDocH As New AC_AcceptDocH()
        Dim _db_GN_AppSetting As New GN_AppSetting()

        ' Reads the stored header to learn which financial year it belongs to. If no row is
        ' returned, _FinancialYearID stays -1, and in edit mode that value then fails the
        ' current-year comparison below.
        Dim _TMPDT1 As DataTable = _db_AC_DocH.Select_By_RowID(RowID_)
        Dim _FinancialYearID As Long = -1
        If _TMPDT1.Rows.Count > 0 Then
            _FinancialYearID = GetNumericValue(_TMPDT1.Rows(0)("AC_FinancialYear_ID"), -1)
        End If

        txtDocNo.Text = txtDocNo.Text.Trim
        ' Trims the description, removes extra blanks and then applies GetFarsi. These steps
        ' change the text box itself, not a copy.
        txtRowDesc.Text = GetRemoveExtraBlank(txtRowDesc.Text.Trim)
        txtRowDesc.Text = GetFarsi(txtRowDesc.Text)

        Select Case FormMode_
            Case Enums.FrmNewEditModes.InsertMode
                If GN_Validation.CanInsert(True) = False Then Return False

            Case Enums.FrmNewEditModes.EditMode
                ' In edit mode the general edit permission check is skipped when RowID_ equals the
                ' row returned by Get_RowID_Ekhtetamieh for the current financial year. All the
                ' other rules below still apply to that row.
                Dim _RowID_Ekhtetamieh As Long = _db_AC_DocH.Get_RowID_Ekhtetamieh(PublicVariables.CurrentFinancialYearInfo_.RowID)
                If RowID_ <> _RowID_Ekhtetamieh Then
                    If GN_Validation.CanEdit(True) = False Then Return False
                End If
        End Select

        ' A header cannot be saved while a line item is still open for editing, because its
        ' changes are not yet in the grid. Focus moves to the cancel button so the user can drop
        ' the pending edit.
        If FormMode_TempDocD_ = Enums.FrmNewEditModes.EditMode Then
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi
                    Err("وضعیت آرتیکل در حال ویرایش را مشخص سازید" + vbCrLf + "در صورت عدم تمایل به ویرایش آرتیکل دکمه انصراف را کلیک کنید", "خطا")
                Case Enums.Language.English
                    Err("Specify the state of the record being edited." + vbCrLf + "If you do not want to edit the record button click Cancel.", "Error")
                Case Enums.Language.Arabic
                    Err("حديد الدولة من السجل الذي يتم تحريره" + vbCrLf + "إذا كنت لا تريد تحرير زر التسجيل انقر فوق إلغاء الأمر", "خطأ")
            End Select
            btnCancelEditMode.Focus()
            Return False
        End If

        If FormMode_ = Enums.FrmNewEditModes.EditMode Then
            ' A header can only be edited while its own financial year is the current one. For
            ' example, a header stored with year id 5 fails when the current year id is 6.
            If _FinancialYearID <> PublicVariables.CurrentFinancialYearInfo_.RowID Then
                Select Case PublicVariables.CurrentLanguage
                    Case Enums.Language.Farsi
                        Err("سند مربوطه به دوره مالی جاری نمی باشد" + vbCrLf + "امکان ویرایش سند فقط در دوره مالی مربوط به خودش ممکن است", "خطا")
                    Case Enums.Language.English
                        Err("The document is not relevant to the current financial period.", "Error")
                    Case Enums.Language.Arabic
                        Err("الوثيقة ليست ذات الصلة بالفترة المالية الحالية", "خطأ")
                End Select
                Return False
            End If
        End If

        If txtDocNo.Text.Trim = "" Then
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi
                    Err("شماره سند را وارد کنید", "خطا")
                Case Enums.Language.English
                    Err("Enter document number.", "Error")
                Case Enums.Language.Arabic
                    Err("أدخل رقم الوثيقة", "خطأ")
            End Select
            txtDocNo.Focus()
            Return False
        End If

        ' The document number is checked in three steps: it must be numeric, greater than zero and
        ' free of a decimal point. For example, "0" and "-4" fail the second step, and "12.0"
        ' passes the first two steps but fails the third.
        If IsNumeric(txtDocNo.Text) = False Then
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi
                    Err("شماره سند صحیح نمی باشد", "خطا")
                Case Enums.Language.English
                    Err("Document number is not correct.", "Error")
                Case Enums.Language.Arabic
                    Err("رقم الوثيقة ليست صحيحة", "خطأ")
            End Select
            txtDocNo.Focus()
            Return False
        Else
            ' The text is compared with the number 0 numerically. Because IsNumeric already
            ' passed, the conversion succeeds here.
            If txtDocNo.Text <= 0 Then
                Select Case PublicVariables.CurrentLanguage
                    Case Enums.Language.Farsi
                        Err("شماره سند صحیح نمی باشد", "خطا")
                    Case Enums.Language.English
                        Err("Document number is not correct.", "Error")
                    Case Enums.Language.Arabic
                        Err("رقم الوثيقة ليست صحيحة", "خطأ")
                End Select
                txtDocNo.Focus()
                Return False
            End If
            If txtDocNo.Text.Contains(".") Then
                Select Case PublicVariables.CurrentLanguage
                    Case Enums.Language.Farsi
                        Err("شماره سند صحیح نمی باشد", "خطا")
                    Case Enums.Language.English
                        Err("Document number is not correct.", "Error")
                    Case Enums.Language.Arabic
                        Err("رقم الوثيقة ليست صحيحة", "خطأ")
                End Select
                txtDocNo.Focus()
                Return False
            End If
        End If

        ' A ReturnId of -1 means no voucher type has been chosen.
        If ucfAC_Fix_DocHType_ID.ReturnId = -1 Then
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi
                    Err("نوع سند را مشخص سازید", "خطا")
                Case Enums.Language.English
                    Err("Specify the type of document.", "Error")
                Case Enums.Language.Arabic
                    Err("تحديد نوع المستند", "خطأ")
            End Select
            ucfAC_Fix_DocHType_ID.Focus()
            Return False
        End If

        ' Test_Date returns an empty string for a valid date. In Farsi its own message is shown,
        ' while the other languages show fixed text.
        If Test_Date(UcFarsiDate1.Value) <> "" Then
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi
                    Err(Test_Date(UcFarsiDate1.Value), "خطا")
                Case Enums.Language.English
                    Err("Date is not correct.", "Error")
                Case Enums.Language.Arabic
                    Err("تاريخ غير صحيح", "خطأ")
            End Select
            UcFarsiDate1.Focus()
            Return False
        End If
        ' The date must fall within the current financial year, with both bounds inclusive, so a
        ' date equal to FDateStart or FDateEnd passes.
        If (UcFarsiDate1.Value < PublicVariables.CurrentFinancialYearInfo_.FDateStart) Or (UcFarsiDate1.Value > PublicVariables.CurrentFinancialYearInfo_.FDateEnd) Then
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi
                    Err("تاریخ سند در محدوده تاریخ دوره مالی نمی باشد", "خطا")
                Case Enums.Language.English
                    Err("Document on the date range is not a fiscal period.", "Error")
                Case Enums.Language.Arabic
                    Err("وثيقة على مدى التاريخ ليس الفترة المالية", "خطأ")
            End Select
            UcFarsiDate1.Focus()
            Return False
        End If

        ' Balance is enforced here only when the application setting forbids unbalanced vouchers.
        ' GetNumericValue defaults to -1, so variance text that is not numeric also counts as
        ' unbalanced.
        If _db_GN_AppSetting.Get_CanInsertNotBalancedAccountingDoc = False Then
            If GetNumericValue(txtBedAndBesVariance.Text, -1) <> 0 Then
                Select Case PublicVariables.CurrentLanguage
                    Case Enums.Language.Farsi
                        Err("سند تراز نیست", "خطا")
                    Case Enums.Language.English
                        Err("", "Error")
                    Case Enums.Language.Arabic
                        Err("", "خطأ")
                End Select
                Return False
            End If
        End If

        ' An accepted voucher must balance even when the setting above allows unbalanced vouchers.
        ' The variance text is read the same way as above.
        If _db_AC_AcceptDocH.Is_Accepted(RowID_) Then
            If GetNumericValue(txtBedAndBesVariance.Text, -1) <> 0 Then
                Select Case PublicVariables.CurrentLanguage
                    Case Enums.Language.Farsi
                        Err("سند تراز نیست" + vbCrLf + "این سند تایید شده است ، حتمآ باید تراز باشد", "خطا")
                    Case Enums.Language.English
                        Err("The document is not level.", "Error")
                    Case Enums.Language.Arabic
                        Err("الوثيقة ليست على مستوى", "خطأ")
                End Select
                Return False
            End If
        End If

        ' The number and RowID_ are both passed to the uniqueness check. A duplicate rejects the
        ' save and returns focus to the number box.
        If _db_AC_DocH.IsUnique_DocNo(txtDocNo.Text, RowID_) = False Then
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi
                    Err("شماره سند تکراری می باشد", "خطا")
                Case Enums.Language.English
                    Err("Document number is a duplicate.", "Error")
                Case Enums.Language.Arabic
                    Err("رقم الوثيقة هي مكررة", "خطأ")
            End Select
            txtDocNo.Focus()
            Return False
        End If

        ' At most one header of the opening type is allowed. IsUnique_AC_Fix_DocHType_ID is given
        ' RowID_ together with the type, and the same rule is applied to the closing type below.
        If ucfAC_Fix_DocHType_ID.ReturnId = Enums.AC_Fix_DocHType.Opening Then
            If _db_AC_DocH.IsUnique_AC_Fix_DocHType_ID(Enums.AC_Fix_DocHType.Opening, RowID_) = False Then
                Select Case PublicVariables.CurrentLanguage
                    Case Enums.Language.Farsi
                        Err("سند افتتاحیه قبلآ ثبت شده است" + vbCrLf + "هر دوره مالی فقط میتواند یک سند افتتاحیه داشته باشد", "خطا")
                    Case Enums.Language.English
                        Err("Opening a document is already registered.", "Error")
                    Case Enums.Language.Arabic
                        Err("فتح مستند مسجل مسبقا", "خطأ")
                End Select
                ucfAC_Fix_DocHType_ID.Focus()
                Return False
            End If
        End If
        If ucfAC_Fix_DocHType_ID.ReturnId = Enums.AC_Fix_DocHType.Closing Then
            If _db_AC_DocH.IsUnique_AC_Fix_DocHType_ID(Enums.AC_Fix_DocHType.Closing, RowID_) = False Then
                Select Case PublicVariables.CurrentLanguage
                    Case Enums.Language.Farsi
                        Err("سند اختتامیه قبلآ ثبت شده است" + vbCrLf + "هر دوره مالی فقط میتواند یک سند اختتامیه داشته باشد", "خطا")
                    Case Enums.Language.English
                        Err("Closing the document is already registered.", "Error")
                    Case Enums.Language.Arabic
                        Err("إغلاق المستند مسجل مسبقا", "خطأ")
                End Select
                ucfAC_Fix_DocHType_ID.Focus()
                Return False
            End If
        End If

        ' A voucher with no lines is not an error. The user is asked to confirm, and only a No
        ' answer stops the save. If the language is none of the three handled, no question is
        ' shown and the save continues.
        If GridEX1.RowCount = 0 Then
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi
                    If Question("این سند هیچ آرتیکلی ندارد" + vbCrLf + "آیا از ادامه عملیات مطمئن هستید", "ثبت سند خالی") = MsgBoxResult.No Then
                        Return False
                    End If
                Case Enums.Language.English
                    If Question("This document does not have any items." + vbCrLf + "Are you sure you proceed?", "Registered blank document") = MsgBoxResult.No Then
                        Return False
                    End If
                Case Enums.Language.Arabic
                    If Question("لا يملك هذه الوثيقة أي من السلع" + vbCrLf + "هل أنت متأكد من المتابعة", "تسجيل مستند فارغ") = MsgBoxResult.No Then
                        Return False
                    End If
            End Select
        End If

        ' From here on, each Select_First_ call returns the first line that breaks one account
        ' rule. Before the error is shown, GridEX1.Find moves the grid to a row with that
        ' AC_AccountTree_ID so the user can see which line is wrong. Only the first offending
        ' account is reported per save attempt. This first check rejects lines whose account is
        ' not at the last level of the account tree.
        Dim _TMPDT As DataTable = Select_First_AC_AccountTree_ID_Not_In_Last_Level()
        If _TMPDT.Rows.Count > 0 Then
            Dim _AC_AccountTree_ID As Long = GetNumericValue(_TMPDT.Rows(0)("AC_AccountTree_ID"), -1)
            GridEX1.Find(GridEX1.CurrentTable.Columns("AC_AccountTree_ID"), ConditionOperator.Equal, _AC_AccountTree_ID, -1, 1)
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi
                    Err("این حساب دارای زیر حساب می باشد" + vbCrLf + "امکان ثبت آرتیکل فقط برای آخرین سطح تعریف شده حساب مجاز میباشد", "خطا")
                Case Enums.Language.English
                    Err("This account has a sub account.", "Error")
                Case Enums.Language.Arabic
                    Err("هذا الحساب لديه حساب فرعي", "خطأ")
            End Select
            Return False
        End If


        ' The float account rule comes in a pair. This variant (_1) reports a line with no float
        ' account when its account is defined as having one, and the next variant (_2) reports a
        ' line with a float account when its account is defined without one.
        Dim _TMPDT000 As DataTable = Select_First_AC_AccountTree_ID_Not_Valid_HasAccountFloat_1()
        If _TMPDT000.Rows.Count > 0 Then
            Dim _AC_AccountTree_ID As Long = GetNumericValue(_TMPDT000.Rows(0)("AC_AccountTree_ID"), -1)
            GridEX1.Find(GridEX1.CurrentTable.Columns("AC_AccountTree_ID"), ConditionOperator.Equal, _AC_AccountTree_ID, -1, 1)
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi
                    Err("برای این حساب حتمآ باید حساب شناور تعیین شود" + vbCrLf + "برای حسابهایی که در تعاریف حسابها دارای شناور تعریف شده اند تعیین حساب شناور الزامی است", "خطا")
                Case Enums.Language.English
                    Err("This account must be set to float account.", "Error")
                Case Enums.Language.Arabic
                    Err("يجب تعيين هذا الحساب لتعويم حساب", "خطأ")
            End Select
            Return False
        End If

        Dim _TMPDT001 As DataTable = Select_First_AC_AccountTree_ID_Not_Valid_HasAccountFloat_2()
        If _TMPDT001.Rows.Count > 0 Then
            Dim _AC_AccountTree_ID As Long = GetNumericValue(_TMPDT001.Rows(0)("AC_AccountTree_ID"), -1)
            GridEX1.Find(GridEX1.CurrentTable.Columns("AC_AccountTree_ID"), ConditionOperator.Equal, _AC_AccountTree_ID, -1, 1)
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi
                    Err("برای این حساب نباید حساب شناور تعیین شود" + vbCrLf + "برای حسابهایی که در تعاریف حسابها بدون شناور تعریف شده اند تعیین حساب شناور ممکن نیست", "خطا")
                Case Enums.Language.English
                    Err("This account should be set to float account.", "Error")
                Case Enums.Language.Arabic
                    Err("يجب تعيين هذا الحساب لتعويم حساب", "خطأ")
            End Select
            Return False
        End If


        ' The same required and forbidden pair of checks is applied to the cost centre.
        Dim _TMPDT010 As DataTable = Select_First_AC_AccountTree_ID_Not_Valid_HasExpenseCenter_1()
        If _TMPDT010.Rows.Count > 0 Then
            Dim _AC_AccountTree_ID As Long = GetNumericValue(_TMPDT010.Rows(0)("AC_AccountTree_ID"), -1)
            GridEX1.Find(GridEX1.CurrentTable.Columns("AC_AccountTree_ID"), ConditionOperator.Equal, _AC_AccountTree_ID, -1, 1)
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi
                    Err("برای این حساب حتمآ باید مرکزهزینه تعیین شود" + vbCrLf + "برای حسابهایی که در تعاریف حسابها دارای مرکزهزینه تعریف شده اند تعیین مرکزهزینه الزامی است", "خطا")
                Case Enums.Language.English
                    Err("This account must be assigned to cost centers.", "Error")
                Case Enums.Language.Arabic
                    Err("يجب تعيين هذا الحساب لمراكز التكلفة.", "خطأ")
            End Select
            Return False
        End If

        Dim _TMPDT011 As DataTable = Select_First_AC_AccountTree_ID_Not_Valid_HasExpenseCenter_2()
        If _TMPDT011.Rows.Count > 0 Then
            Dim _AC_AccountTree_ID As Long = GetNumericValue(_TMPDT011.Rows(0)("AC_AccountTree_ID"), -1)
            GridEX1.Find(GridEX1.CurrentTable.Columns("AC_AccountTree_ID"), ConditionOperator.Equal, _AC_AccountTree_ID, -1, 1)
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi
                    Err("برای این حساب نباید مرکزهزینه تعیین شود" + vbCrLf + "برای حسابهایی که در تعاریف حسابها بدون مرکزهزینه تعریف شده اند تعیین مرکزهزینه ممکن نیست", "خطا")
                Case Enums.Language.English
                    Err("This account shall be determined by the cost center.", "Error")
                Case Enums.Language.Arabic
                    Err("يحدد هذا الحساب من قبل مركز تكلفة", "خطأ")
            End Select
            Return False
        End If


        ' The same required and forbidden pair of checks is applied to the project.
        Dim _TMPDT020 As DataTable = Select_First_AC_AccountTree_ID_Not_Valid_HasProject_1()
        If _TMPDT020.Rows.Count > 0 Then
            Dim _AC_AccountTree_ID As Long = GetNumericValue(_TMPDT020.Rows(0)("AC_AccountTree_ID"), -1)
            GridEX1.Find(GridEX1.CurrentTable.Columns("AC_AccountTree_ID"), ConditionOperator.Equal, _AC_AccountTree_ID, -1, 1)
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi
                    Err("برای این حساب حتمآ باید پروژه تعیین شود" + vbCrLf + "برای حسابهایی که در تعاریف حسابها دارای پروژه تعریف شده اند تعیین پروژه الزامی است", "خطا")
                Case Enums.Language.English
                    Err("This account must be set for the project.", "Error")
                Case Enums.Language.Arabic
                    Err("يجب تعيين هذا الحساب للمشروع", "خطأ")
            End Select
            Return False
        End If

        Dim _TMPDT021 As DataTable = Select_First_AC_AccountTree_ID_Not_Valid_HasProject_2()
        If _TMPDT021.Rows.Count > 0 Then
            Dim _AC_AccountTree_ID As Long = GetNumericValue(_TMPDT021.Rows(0)("AC_AccountTree_ID"), -1)
            GridEX1.Find(GridEX1.CurrentTable.Columns("AC_AccountTree_ID"), ConditionOperator.Equal, _AC_AccountTree_ID, -1, 1)
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi
                    Err("برای این حساب نباید پروژه تعیین شود" + vbCrLf + "برای حسابهایی که در تعاریف حسابها بدون پروژه تعریف شده اند تعیین پروژه ممکن نیست", "خطا")
                Case Enums.Language.English
                    Err("This account should be set for the project.", "Error")
                Case Enums.Language.Arabic
                    Err("يجب تعيين هذا الحساب للمشروع", "خطأ")
            End Select
            Return False
        End If

        ' The database-level edit check runs only after every form rule has passed, and only in
        ' edit mode.
        If FormMode_ = Enums.FrmNewEditModes.EditMode Then
            If _db_AC_DocH.CanEdit(RowID_, True) = False Then Return False
        End If


        ' When PublicVariables.Count_DocH_For_FreeVersionMaximumCheck is above 2000, validation
        ' always fails with a generic message, whatever the other checks found.
        If PublicVariables.Count_DocH_For_FreeVersionMaximumCheck > 2000 Then
            MsgBox("Unknown error.Contact Ixbelia Soft.")
            Return False
        End If

        Return True

    End Function

End Class
