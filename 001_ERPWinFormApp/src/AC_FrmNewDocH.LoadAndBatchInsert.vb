Imports WelmeviaLibrary
Imports WelmeviaLibrary.Msg
Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.General.Operations
Imports ERP_DatabaseLayer.Accounting
Imports ERP_Common
Imports ERP_Common.Enums
Imports WelmeviaLibrary.WelmeviaValidation.Validating

Partial Public Class AC_FrmNewDocH
    Inherits System.Windows.Forms.Form

#Region "Frm Events Code"

    Private Sub FormLoadEvents()
        cn_Temp = New SqlClient.SqlConnection(PublicVariables.CnString)
        cn_Temp.Open()
        Create_TempTable_AC_DocD()

        ' The line description limit of 500 matches the nvarchar(500) RowDesc column of #AC_DocD,
        ' so a typed line description always fits the temp table.
        txtDocNo.MaxLength = 10
        txtRowDesc.MaxLength = 500
        txtRowDesc_DocD.MaxLength = 500

        'جهت اعمال امکان بهینه سازی نمایش ستونها
        JanusGridEX.Ghange_WordRap_MaxLine(GridEX1)


        'تنظیمات کنترل شناور حسابها
        With AC_ucAccLastLevelSearch1
            ' Farsi and Arabic share one position for the account search control; only English
            ' moves it, to the left edge.
            Select Case PublicVariables.CurrentLanguage
                Case Language.Farsi
                    .Location = New Point(270, 122)
                Case Language.English
                    .Location = New Point(3, 122)
                Case Language.Arabic
                    .Location = New Point(270, 122)
            End Select
            .UserControl_Load()
            ' In new mode the account search offers only active accounts. In edit and view mode it
            ' uses All, so lines of an existing voucher that point at accounts deactivated since
            ' then still resolve and display.
            If FormMode_ = FrmNewEditModes.NewMode Then
                .IsActive = IsActive.Yes
            Else
                .IsActive = IsActive.All
            End If
        End With

        'تنظیمات کنترل شناور پروژه ها
        With AC_ucProjectLastLevelSearch1
            Select Case PublicVariables.CurrentLanguage
                Case Language.Farsi
                    .Location = New Point(270, 145)
                Case Language.English
                    .Location = New Point(168, 145)
                Case Language.Arabic
                    .Location = New Point(270, 145)
            End Select

            .UserControl_Load()
            ' The project search follows the same rule as the account search: active-only for a
            ' new voucher, all projects otherwise.
            If FormMode_ = FrmNewEditModes.NewMode Then
                .IsActive = IsActive.Yes
            Else
                .IsActive = IsActive.All
            End If
        End With

        'تنظیمات کنترل شناور مراکز هزینه
        With AC_ucExpenseCenterLastLevelSearch1
            Select Case PublicVariables.CurrentLanguage
                Case Language.Farsi
                    .Location = New Point(270, 170)
                Case Language.English
                    .Location = New Point(168, 170)
                Case Language.Arabic
                    .Location = New Point(270, 170)
            End Select

            .UserControl_Load()
            ' The expense centre search uses the same active-only rule in new mode.
            If FormMode_ = FrmNewEditModes.NewMode Then
                .IsActive = IsActive.Yes
            Else
                .IsActive = IsActive.All
            End If
        End With

        'تنظیمات کنترل گرفتن تفصیلی
        With ucfAC_AccountFloat
            .ConnectionString = PublicVariables.CnString
            Dim whereClause_ As String = ""
            ' The float account lookup is limited to the current company. In new mode a second
            ' clause is appended, so for a company RowID of 7 the filter reads "(GN_Company_ID =
            ' 7)" and then "and (IsActive=1)" on the next line.
            whereClause_ &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString() & ") " & vbNewLine
            If FormMode_ = FrmNewEditModes.NewMode Then
                whereClause_ &= "and (IsActive=1)" & vbNewLine
            End If
            .WhereClause = whereClause_
        End With

        'تنظیمات کنترل نوع سند
        With ucfAC_Fix_DocHType_ID
            .ConnectionString = PublicVariables.CnString
        End With

        LoadSettings()

        'مدیریت حالتهای ازدکرن فرم در حالتهای درجِ، ویرایش و مشاهده پویا 
        Select Case FormMode_
            Case FrmNewEditModes.NewMode

                Select Case PublicVariables.CurrentLanguage
                    Case Language.Farsi
                        Me.Text = "افزودن سند حسابداری جدید"
                    Case Language.English
                        Me.Text = "Add new accounting document"
                    Case Language.Arabic
                        Me.Text = "إضافة وثيقة محاسبية"
                End Select

                ' A new voucher starts with today's Persian date, document type ID 1 and the
                ' number that Show_New_DocNo fetches.
                UcFarsiDate1.Value = FarsiDate.strFarsiDate

                ucfAC_Fix_DocHType_ID.ID = 1

                btnGN_Appendix.Visible = False

                Show_New_DocNo()

            Case FrmNewEditModes.EditMode

                Select Case PublicVariables.CurrentLanguage
                    Case Language.Farsi
                        Me.Text = "ویرایش سند حسابداری"
                    Case Language.English
                        Me.Text = "Edit accounting document"
                    Case Language.Arabic
                        Me.Text = "تحرير وثيقة محاسبية"
                End Select

                btnSaveAndNew.Enabled = False

                ' The voucher's record is locked by RowID_ before its data is loaded. A locking
                ' error is shown, but loading still continues, so the form opens anyway.
                Lock_Recod(GN_Fix_LockedRecordsType.AC_DocH, RowID_)
                If PublicVariables.Err_.IsErr Then
                    PublicVariables.Err_.MsgErr()
                End If

                SHOW_INFO_()

            Case FrmNewEditModes.ViewMode

                Select Case PublicVariables.CurrentLanguage
                    Case Language.Farsi
                        Me.Text = "مشاهده سند حسابداری"
                    Case Language.English
                        Me.Text = "View accounting document"
                    Case Language.Arabic
                        Me.Text = "عرض وثيقة محاسبية"
                End Select

                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False
                btnSaveTempDocD.Visible = False
                btnCancelEditMode.Visible = False
                btnEdit_TempDocD.Visible = False
                btnDelete_TempDocD.Visible = False
                txtSearch_AC_AccountTree.Enabled = False
                txtSearch_AC_Project.Enabled = False
                txtSearchAC_ExpenseCenter.Enabled = False
                ucfAC_AccountFloat.ButtonEnabled = False
                ucfAC_AccountFloat.txtCodeEnabled = False
                ' The click is raised while btnView_TempDocD is still visible, and then the button
                ' is hidden. Its handler therefore runs once on load, and the viewer cannot
                ' trigger it again.
                btnView_TempDocD.PerformClick()
                btnView_TempDocD.Visible = False
                chkAC_Project.Checked = True
                chkAC_Project.Enabled = False
                chkAC_AccountFloat.Checked = True
                chkAC_AccountFloat.Enabled = False
                chkAC_ExpenseCenter.Checked = True
                chkAC_ExpenseCenter.Enabled = False
                ucfAC_Fix_DocHType_ID.ButtonEnabled = False
                chkAccountNotClear.Enabled = False
                chkArticleDesNotClear.Enabled = False
                chkBedTotNotClear.Enabled = False
                chkBesTotNotClear.Enabled = False

                UcFarsiDate1.ButtonEnabled = False

                ' View mode turns each editable field read-only, gives it the Info background and
                ' removes it from the tab order, so header and amount fields only display values.
                txtDocNo.ReadOnly = True
                txtDocNo.BackColor = System.Drawing.SystemColors.Info
                txtDocNo.TabStop = False

                txtRowDesc.ReadOnly = True
                txtRowDesc.BackColor = System.Drawing.SystemColors.Info
                txtRowDesc.TabStop = False

                txtRowDesc_DocD.ReadOnly = True
                txtRowDesc_DocD.BackColor = System.Drawing.SystemColors.Info
                txtRowDesc_DocD.TabStop = False

                ucBedTot.txtMoneyReadOnly = True
                ucBedTot.txtMoneyBackColor = System.Drawing.SystemColors.Info
                ucBedTot.txtMoneyTabStop = False

                ucBesTot.txtMoneyReadOnly = True
                ucBesTot.txtMoneyBackColor = System.Drawing.SystemColors.Info
                ucBesTot.txtMoneyTabStop = False


                SHOW_INFO_()

        End Select


        Me.MinimumSize = New Size(800, 600)


        ' Fill_Grid runs in every mode and also recomputes the debit/credit difference. When the
        ' form is opened to show one particular line, RowID_DocD_ForFind_ holds its RowID (-1
        ' means none), and the grid cursor moves to that line.
        Fill_Grid()
        If RowID_DocD_ForFind_ > -1 Then
            GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_DocD_ForFind_)
        End If

        'access
        SetUserAccess()


        'شرایط اجرای گردش کار سند حسابداری
        If WorkflowMode Then
            ' Set_WorkflowMode is called only when WorkflowMode is set, and it checks the same
            ' flag again itself.
            Set_WorkflowMode()
        End If

        chkShowArticles.Checked = True
    End Sub

#End Region

#Region "Methods & Procedures Private"

    ''' <summary>
    ''' Resets the whole form for the next voucher. It first clears the line editor and header text.
    ''' Closing and reopening cn_Temp ends the session that owned #AC_DocD, so the previous
    ''' voucher's lines are gone, and Create_TempTable_AC_DocD builds an empty table. If the
    ''' connection stayed open, the CREATE TABLE would fail because the name already exists in that
    ''' session. The empty grid is then shown and a fresh number fetched.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        CLEAR_DATA_TempDocD()
        txtDocNo.Text = ""
        txtRowDesc.Text = ""
        If cn_Temp.State = ConnectionState.Open Then
            cn_Temp.Close()
        End If
        cn_Temp.Open()
        Create_TempTable_AC_DocD()
        Fill_Grid()
        Show_New_DocNo()
        txtDocNo.Focus()
    End Sub

    Private Sub CLEAR_DATA_TempDocD()
        Select Case FormMode_TempDocD_
            Case FrmNewEditModes.NewMode
                ' In new-line mode each "not clear" checkbox keeps its field for the next line.
                ' For example, with chkAccountNotClear checked, several lines can be entered
                ' against one account by typing only the amounts. Expense centre, project and
                ' float account are always reset.
                If Not chkAccountNotClear.Checked Then
                    txtSearch_AC_AccountTree.Text = ""
                    AC_ucAccLastLevelSearch1.ID = -1
                End If
                If Not chkArticleDesNotClear.Checked Then
                    txtRowDesc_DocD.Text = ""
                End If
                If Not chkBedTotNotClear.Checked Then
                    ucBedTot.Value = 0
                End If
                If Not chkBesTotNotClear.Checked Then
                    ucBesTot.Value = 0
                End If
                AC_ucExpenseCenterLastLevelSearch1.ID = -1
                AC_ucProjectLastLevelSearch1.ID = -1
                ucfAC_AccountFloat.ID = -1
                ucfAC_AccountFloat.TextCode = ""
                FormMode_TempDocD_ = FrmNewEditModes.NewMode
                Set_FormMode_TempDocD()
                ' Focus goes to the first cleared field, in entry order: account, description,
                ' debit, credit. If all four were kept, focus falls back to the account search
                ' box.
                If Not chkAccountNotClear.Checked Then
                    txtSearch_AC_AccountTree.Focus()
                ElseIf Not chkArticleDesNotClear.Checked Then
                    txtRowDesc_DocD.Focus()
                ElseIf Not chkBedTotNotClear.Checked Then
                    ucBedTot.Focus()
                ElseIf Not chkBesTotNotClear.Checked Then
                    ucBesTot.Focus()
                Else
                    txtSearch_AC_AccountTree.Focus()
                End If

            ' After a line has been edited, every field is cleared regardless of the checkboxes.
            ' The line editor then returns to new mode, which ends the edit.
            Case FrmNewEditModes.EditMode
                txtSearch_AC_AccountTree.Text = ""
                txtRowDesc_DocD.Text = ""
                AC_ucAccLastLevelSearch1.ID = -1
                AC_ucExpenseCenterLastLevelSearch1.ID = -1
                AC_ucProjectLastLevelSearch1.ID = -1
                ucfAC_AccountFloat.ID = -1
                ucfAC_AccountFloat.TextCode = ""
                ucBedTot.Value = 0
                ucBesTot.Value = 0
                FormMode_TempDocD_ = FrmNewEditModes.NewMode
                Set_FormMode_TempDocD()
                txtSearch_AC_AccountTree.Focus()

        End Select
    End Sub

    ''' <summary>
    ''' Reloads the grid from the temp lines without losing the user's place. The current line's
    ''' RowID is captured first, the DataSource is replaced, and Find moves the cursor back to that
    ''' RowID; with no current row, current_RowID is -1 and nothing matches. Totals are computed
    ''' last because they read the total row of the freshly bound data.
    ''' </summary>
    Sub Fill_Grid()
        Set_current_RowID()
        Dim AC_AccountTree_ As New AC_AccountTree
        dt_ = Select_All_TempDocD()
        GridEX1.DataSource = dt_
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID)
        Show_BedAndBesVariance()
    End Sub

    ''' <summary>
    ''' current_RowID stays -1 when there is no current row, when the row is not a data row
    ''' (negative RowIndex), or when its RowID cell is empty. Callers can therefore treat -1 as
    ''' "nothing selected".
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = CType(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Int64)
    End Sub

    ''' <summary>
    ''' Shows the number returned by AC_DocH.Get_New_DocNo in the number box.
    ''' </summary>
    Private Sub Show_New_DocNo()
        Dim AC_DocH_ As New AC_DocH
        txtDocNo.Text = AC_DocH_.Get_New_DocNo().ToString()
        AC_DocH_ = Nothing
    End Sub

    ''' <summary>
    ''' Compares the debit and credit sums taken from the grid's total row; a missing sum counts as
    ''' 0. For example, debit 1,500,000 and credit 1,200,000 select the first message and show
    ''' "300,000", while equal sums hide both controls. The "#,##0" format drops decimals, so a
    ''' difference of 0.4 shows "0", yet the controls stay visible because the test uses the
    ''' unrounded value.
    ''' </summary>
    Private Sub Show_BedAndBesVariance()
        Dim BedTot_, BesTot_, Variance_ As Decimal
        BedTot_ = GetNumericValue(GridEX1.GetTotalRow.Cells("BedTot").Value, 0)
        BesTot_ = GetNumericValue(GridEX1.GetTotalRow.Cells("BesTot").Value, 0)
        If (BedTot_ > BesTot_) Then
            Select Case PublicVariables.CurrentLanguage
                Case Language.Farsi
                    lblBedAndBesVariance.Text = "جمع بدهکار از جمع بستانکار بیشتر میباشد"
                Case Language.English
                    lblBedAndBesVariance.Text = "More creditor is owed " & ChrW(&H200B) & ChrW(&H200B) & "the sum collected."
                Case Language.Arabic
                    lblBedAndBesVariance.Text = "هو مستحق الدائن أكثر من مبلغ جمعها"
            End Select
        ElseIf (BesTot_ > BedTot_) Then
            Select Case PublicVariables.CurrentLanguage
                Case Language.Farsi
                    lblBedAndBesVariance.Text = "جمع بستانکار از جمع بدهکار بیشتر میباشد"
                Case Language.English
                    lblBedAndBesVariance.Text = "The sum of the aggregate creditor is owed " & ChrW(&H200B) & ChrW(&H200B) & "more."
                Case Language.Arabic
                    lblBedAndBesVariance.Text = "هو مستحق مجموع الدائن الكلي أكثر من ذلك"
            End Select
        Else
            lblBedAndBesVariance.Text = ""
        End If
        Variance_ = Math.Abs(BedTot_ - BesTot_)
        txtBedAndBesVariance.Text = Variance_.ToString("#,##0")
        If Variance_ > 0 Then
            txtBedAndBesVariance.Visible = True
            lblBedAndBesVariance.Visible = True
        Else
            txtBedAndBesVariance.Visible = False
            lblBedAndBesVariance.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Adds one temp line per row returned by Select_Mondeh_Fore_CloseFinancialYear for the given
    ''' account group type and account type, all with the same description. Each row carries an
    ''' amount in Mon and its side in MonType. "BED" in any case goes to debit and "BES" to credit;
    ''' for example, Mon 2,500,000 with MonType "bes" gives credit 2,500,000 and debit 0. Any other
    ''' MonType still inserts a line with both amounts 0, and missing IDs become -1.
    ''' </summary>
    Private Sub InsertBatch_CloseFinancialYear(ByVal AC_Fix_AccountGroupType_ID_ As Integer, ByVal AC_Fix_AccountType_ID_ As Integer, ByVal RowDesc_ As String)
        Dim AddedCount_ As Integer = 0
        Dim Count_ As Integer
        Dim dt_ As DataTable
        Dim AC_DocD_ As AC_DocD
        Dim AC_AccountFloat_ID_, AC_AccountTree_ID_, AC_ExpenseCenter_ID_, AC_Project_ID_ As Int64
        Dim Mon_BesTot, Mon_BedTot As Decimal
        Dim i As Integer, Mon_ As Decimal
        Dim MonType_ As String
        Try
            AC_DocD_ = New AC_DocD
            dt_ = AC_DocD_.Select_Mondeh_Fore_CloseFinancialYear(AC_Fix_AccountGroupType_ID_, AC_Fix_AccountType_ID_, "")
            ' Count_ is the last row index, so an empty result gives -1 and the loop body never
            ' runs.
            Count_ = dt_.Rows.Count - 1
            With ProgressBar_TempDocD
                .Value = 0
                .Maximum = Count_
                .Visible = True
            End With
            For i = 0 To Count_
                AC_AccountTree_ID_ = CType(GetNumericValue(dt_.Rows(i)("AC_AccountTree_ID"), -1), Int64)
                AC_AccountFloat_ID_ = CType(GetNumericValue(dt_.Rows(i)("AC_AccountFloat_ID"), -1), Int64)
                AC_ExpenseCenter_ID_ = CType(GetNumericValue(dt_.Rows(i)("AC_ExpenseCenter_ID"), -1), Int64)
                AC_Project_ID_ = CType(GetNumericValue(dt_.Rows(i)("AC_Project_ID"), -1), Int64)
                Mon_ = CType(GetNumericValue(dt_.Rows(i)("Mon"), 0), Decimal)
                MonType_ = GetStringValue(dt_.Rows(i)("MonType"), "")
                Mon_BesTot = 0
                Mon_BedTot = 0
                Select Case MonType_.ToUpper
                    Case "BED"
                        Mon_BedTot = Mon_
                    Case "BES"
                        Mon_BesTot = Mon_
                End Select
                ' Every batch line is tagged with GN_Fix_Systems.AC and -1 for the last three
                ' arguments.
                Insert_TempDocD(AC_AccountTree_ID_, AC_AccountFloat_ID_, AC_ExpenseCenter_ID_, AC_Project_ID_, _
                                Mon_BesTot, Mon_BedTot, RowDesc_, _
                                Enums.GN_Fix_Systems.AC, -1, -1, -1)
                AddedCount_ += 1
                ProgressBar_TempDocD.Value += 1
                ' DoEvents lets the progress bar repaint between inserts. It also lets other
                ' queued UI events, such as button clicks, run before the loop ends.
                My.Application.DoEvents()
            Next
        Catch ex As Exception

            WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
        End Try
        ' Any exception ends the loop with a message. Lines inserted before it stay in the temp
        ' table, and the grid is refreshed if at least one line was added.
        If AddedCount_ > 0 Then Fill_Grid()
        ProgressBar_TempDocD.Visible = False
    End Sub

    ''' <summary>
    ''' Builds opening lines by copying the lines of the closing voucher of the given financial
    ''' year. Each line's account is matched by FullRowCode against the current account tree and
    ''' gets that tree's RowID. A first pass checks every code. If any code is missing, the codes
    ''' are listed in GN_FrmBatchError and nothing is inserted; only when all codes exist does the
    ''' second pass insert the lines.
    ''' </summary>
    Private Sub InsertBatch_Eftetahieh(ByVal AC_FinancialYear_ID_Ekhtetamieh_ As Int64, ByVal RowDesc_ As String)
        Dim AddedCount_ As Integer = 0
        Dim Count_ As Integer, FinancialYearID_, RowID_ As Int64
        Dim i As Integer
        Dim dt_, dt_ErrorList_ As DataTable
        Dim HasError_ As Boolean
        Dim AC_AccountTree_ As AC_AccountTree
        Dim AC_DocD_ As AC_DocD
        Dim AC_DocH_ As AC_DocH
        Dim FullRowCode_, FullRowName_ As String
        Dim AC_AccountFloat_ID_, AC_ExpenseCenter_ID_, AC_Project_ID_ As Int64
        Try
            AC_DocD_ = New AC_DocD
            AC_DocH_ = New AC_DocH
            AC_AccountTree_ = New AC_AccountTree
            FinancialYearID_ = AC_DocH_.Get_RowID_Ekhtetamieh(AC_FinancialYear_ID_Ekhtetamieh_)
            ' -1 means no closing voucher was found. Exit Try jumps past the Catch, so AddedCount_
            ' stays 0 and the grid is not refreshed.
            If FinancialYearID_ = -1 Then
                Select Case PublicVariables.CurrentLanguage
                    Case Language.Farsi
                        WelmeviaLibrary.Msg.Err("سنداختتامیه یافت نشد", "خطا")
                    Case Language.English
                        WelmeviaLibrary.Msg.Err("Closing documents were found.", "Error")
                    Case Language.Arabic
                        WelmeviaLibrary.Msg.Err("تم العثور على وثائق الإغلاق", "خطأ")
                End Select
                Exit Try
            End If
            dt_ = AC_DocD_.Select_All_2(FinancialYearID_, "")
            Count_ = dt_.Rows.Count - 1
            HasError_ = False
            ' The error list holds one code/name pair per failing line, so a missing code used on
            ' three lines appears three times.
            dt_ErrorList_ = New DataTable
            With dt_ErrorList_
                .Columns.Add("FullRowCode")
                .Columns.Add("FullRowName")
            End With
            For i = 0 To Count_
                FullRowCode_ = GetStringValue(dt_.Rows(i)("FullRowCode"), "")
                FullRowName_ = GetStringValue(dt_.Rows(i)("FullRowName"), "")
                If Not AC_AccountTree_.IsExist_FullRowCode(FullRowCode_) Then
                    HasError_ = True
                    dt_ErrorList_.Rows.Add(FullRowCode_, FullRowName_)
                End If
            Next
            If HasError_ Then
                WelmeviaLibrary.Msg.Err("برخی حسابهای سند اختتامیه در دوره مالی جاری یافت نشدند" & vbNewLine & _
                                   "جهت رفع این اشکال راه حلهای زیر را میتوانید انجام دهید" & vbNewLine & vbNewLine & _
                                   "اگر حسابهای دوره مالی قبل را انتقال نداده اید ابتدا از قسمت گروه حسابها  گروههای دوره مالی قبل را به دوره جدید منتقل کنید و سپس از قسمت حسابها، حسابهای دوره مالی قبل را به دوره مالی جدید منتقل کنید " & vbNewLine & _
                                   "همچنین اگر قصد تغییر حسابی را در دوره مالی جاری دارید که در سند اختتامیه آمده است از قسمت سرفصلهای جایگزین ، حساب جایگزینی را برای آن حساب انتخاب نمایید", "خطا")
                Dim frm_ErrorList As New GN_FrmBatchError
                With frm_ErrorList
                    .Text = "لیست حسابهای یافت نشده"

                    Dim colFullRowCode As New Janus.Windows.GridEX.GridEXColumn
                    colFullRowCode.DataMember = "FullRowCode"
                    colFullRowCode.Key = "FullRowCode"
                    colFullRowCode.Caption = "کد حساب"
                    colFullRowCode.Width = 200
                    .GridEX1.CurrentTable.Columns.Add(colFullRowCode)

                    Dim colFullRowName As New Janus.Windows.GridEX.GridEXColumn
                    colFullRowName.DataMember = "FullRowName"
                    colFullRowName.Key = "FullRowName"
                    colFullRowName.Caption = "نام حساب"
                    colFullRowName.Width = 400
                    .GridEX1.CurrentTable.Columns.Add(colFullRowName)

                    .GridEX1.DataSource = dt_ErrorList_
                    ' UniqName and UniqNameReport join the dialog's name with this form's name,
                    ' giving the toolbar a key specific to this use of the dialog.
                    .UcGridToolBar1.UniqName = .Name & Me.Name
                    .UcGridToolBar1.UniqNameReport = .Name & Me.Name
                    .UcGridToolBar1.ConnectionString = PublicVariables.CnString
                    .UcGridToolBar1.UserControl_Load()
                    ' ShowDialog blocks until the list is closed. Exit Try then leaves without
                    ' inserting any line.
                    .ShowDialog()
                    .Dispose()
                End With
                Exit Try
            End If
            With ProgressBar_TempDocD
                .Value = 0
                .Maximum = Count_
                .Visible = True
            End With
            For i = 0 To Count_
                FullRowCode_ = GetStringValue(dt_.Rows(i)("FullRowCode"), "")
                ' This is the RowID of the code in the current tree; the first pass has already
                ' confirmed that every code exists.
                RowID_ = AC_AccountTree_.Get_RowID_By_FullRowCode(FullRowCode_)
                AC_AccountFloat_ID_ = CType(GetNumericValue(dt_.Rows(i)("AC_AccountFloat_ID"), -1), Int64)
                AC_ExpenseCenter_ID_ = CType(GetNumericValue(dt_.Rows(i)("AC_ExpenseCenter_ID"), -1), Int64)
                AC_Project_ID_ = CType(GetNumericValue(dt_.Rows(i)("AC_Project_ID"), -1), Int64)
                Dim BedTot_, BesTot_ As Decimal
                ' Amounts keep the side they had on the closing voucher. They are passed credit
                ' first, in the same order InsertBatch_CloseFinancialYear uses.
                BedTot_ = GetNumericValue(dt_.Rows(i)("BedTot"), 0)
                BesTot_ = GetNumericValue(dt_.Rows(i)("BesTot"), 0)
                Insert_TempDocD(RowID_, AC_AccountFloat_ID_, AC_ExpenseCenter_ID_, AC_Project_ID_, _
                                BesTot_, BedTot_, RowDesc_, _
                                Enums.GN_Fix_Systems.AC, -1, -1, -1)
                AddedCount_ += 1
                ProgressBar_TempDocD.Value += 1
                My.Application.DoEvents()
            Next
        Catch ex As Exception

            WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
        End Try
        ' As in the closing batch, an exception stops the loop with a message, and the grid
        ' shows whatever lines were added up to that point.
        If AddedCount_ > 0 Then Fill_Grid()
        ProgressBar_TempDocD.Visible = False
    End Sub

    Private Sub Set_WorkflowMode()
        If WorkflowMode Then
            ' In workflow mode Save and New stays disabled, so the form can only save and close.
            btnSaveAndNew.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' ایجاد جدول موقت برای سند 
    ''' </summary>
    Private Function Create_TempTable_AC_DocD() As Boolean
        ' Runs CREATE TABLE #AC_DocD on cn_Temp, which must already be open. The # prefix makes it
        ' a SQL Server session-local table, invisible to other connections and dropped when that
        ' session ends. Returns True on success. A SqlException, such as the table already
        ' existing, is shown through Msg.ErrSql and returns False; other exceptions propagate.
        ' Callers here ignore the result.
        Dim cmd As New SqlClient.SqlCommand
        Dim returnValue As Boolean = False
        Try
            Dim sql As String = ""
            sql &= "CREATE TABLE #AC_DocD(" & vbNewLine
            ' RowID is the primary key, so every inserted line needs its own RowID.
            ' GN_Fix_Systems_ID is the only other NOT NULL column; all remaining columns accept
            ' NULL.
            sql &= "[RowID] bigint primary key NOT NULL," & vbNewLine
            sql &= "[AC_AccountTree_ID] bigint  NULL," & vbNewLine
            sql &= "[AC_AccountFloat_ID] bigint NULL," & vbNewLine
            sql &= "[AC_ExpenseCenter_ID] bigint NULL," & vbNewLine
            sql &= "[AC_Project_ID] bigint NULL," & vbNewLine
            ' The amount columns use the money type, which keeps four decimal places, more than
            ' the "#,##0" difference display shows.
            sql &= "[Tot] money NULL," & vbNewLine
            sql &= "[BedTot] money  NULL," & vbNewLine
            sql &= "[BesTot] money  NULL," & vbNewLine
            sql &= "[SortInDocH] bigint NULL," & vbNewLine
            sql &= "[GN_Fix_Systems_ID] TINYINT NOT NULL," & vbNewLine
            sql &= "[AC_Fix_AutoDoc_ID] SMALLINT NULL," & vbNewLine
            sql &= "[AutoDocID] bigint NULL," & vbNewLine
            sql &= "[AutoDoc_Recognition] SMALLINT NULL," & vbNewLine
            sql &= "[RowDesc] nvarchar(500) NULL)" & vbNewLine
            sql &= "" & vbNewLine
            With cmd
                .Connection = cn_Temp
                .CommandType = CommandType.Text
                .CommandText = sql
            End With
            cmd.ExecuteNonQuery()
            returnValue = True
        Catch ex As System.Data.SqlClient.SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
        Finally
            cmd = Nothing
        End Try
        Return returnValue
    End Function

#End Region


End Class
