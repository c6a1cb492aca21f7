' Sets up and runs the accounting document entry form for adding, editing and viewing a document,
' and keeps the document's article lines in a temporary table that the grid displays.
' FormLoadEvents opens cn_Temp, creates the temporary table, sets up the lookup controls and the
' controls for FormMode_, and then calls Fill_Grid. The two batch routines add one temporary line
' per source row through Insert_TempDocD and then refresh the grid with Fill_Grid. Fill_Grid keeps
' the current row selected across the rebind and updates the debit/credit variance display.
' FormMode_ governs the whole document, while FormMode_TempDocD_ separately governs the article
' editor, through Set_FormMode_TempDocD and CLEAR_DATA_TempDocD.
Imports WelmeviaLibrary
Imports ERP_Common.Enums
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.Accounting
Imports Janus.Windows.GridEX
Imports DevComponents.DotNetBar
Imports ERP_WinFormApp.ASANContainerClass
Imports System.Data.SqlClient

Partial Public Class AC_FrmNewDocH
    Inherits System.Windows.Forms.Form


#Region "Variables"

#End Region

#Region "Procedures"

    ''' <summary>
    ''' رفتن به مود ثبت و ویرایش ارتیکل جدید
    ''' </summary>
    Private Sub Goto_ViewMode_TempDocD()
        ' Shows or hides all ten article-editing buttons together: View hides them, and any other
        ' mode, Add or Edit, shows them.
        If FormMode_TempDocD_ = FrmNewEditModes.View Then
            Me.btnEdit_TempDocD.Visible = False
            Me.btnDelete_TempDocD.Visible = False
            Me.btnSaveTempDocD.Visible = False
            Me.btnCancelEditMode.Visible = False
            Me.btnCopy.Visible = False
            Me.btnPaste.Visible = False
            Me.btnSelectArticles.Visible = False
            Me.btnChangeSortInDocH_Down.Visible = False
            Me.btnChangeSortInDocH_Up.Visible = False
            Me.btnAddViaExcel.Visible = False
        Else
            Me.btnEdit_TempDocD.Visible = True
            Me.btnDelete_TempDocD.Visible = True
            Me.btnSaveTempDocD.Visible = True
            Me.btnCancelEditMode.Visible = True
            Me.btnCopy.Visible = True
            Me.btnPaste.Visible = True
            Me.btnSelectArticles.Visible = True
            Me.btnChangeSortInDocH_Down.Visible = True
            Me.btnChangeSortInDocH_Up.Visible = True
            Me.btnAddViaExcel.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' تنظیم حالت فرم نوشتن ارتیکل جدید
    ''' </summary>
    Private Sub Set_FormMode_TempDocD()

        ' The View case never touches PanelToolBar or GridEX1, so they keep whatever Enabled state
        ' the previous mode left.
        Select Case FormMode_TempDocD_

            ' Add re-enables the toolbar and the grid, which Edit disables. This is why
            ' CLEAR_DATA_TempDocD switches back to Add to leave an edit.
            Case FrmNewEditModes.Add
                Me.PanelToolBar.Enabled = True
                Me.GridEX1.Enabled = True
                Me.btnCancelEditMode.Enabled = False
                Me.btnSaveTempDocD.Text = "ثبت آرتیکل جدید"

                Me.txtSearch_AC_AccountTree.Enabled = True
                Me.ucBedTot.Enabled = True
                Me.ucBesTot.Enabled = True
                Me.ucfAC_AccountFloat.ButtonEnabled = True

                Me.txtSearch_AC_Project.Enabled = True
                Me.txtSearchAC_ExpenseCenter.Enabled = True


                Me.txtRowDesc_DocD.ReadOnly = False
                Me.txtRowDesc_DocD.BackColor = Color.White
            Case FrmNewEditModes.Edit

                ' While an article is being edited, the toolbar and grid are locked so the user
                ' cannot move to another row before saving or cancelling.
                If Me.chkShowArticles.Checked = False Then Me.chkShowArticles.Checked = True

                Me.PanelToolBar.Enabled = False
                Me.GridEX1.Enabled = False
                Me.btnCancelEditMode.Enabled = True
                Me.btnSaveTempDocD.Text = "ثبت تغییرات"
                Me.txtSearch_AC_Project.Enabled = True
                Me.txtSearchAC_ExpenseCenter.Enabled = True


                Me.txtRowDesc_DocD.ReadOnly = False
                Me.txtRowDesc_DocD.BackColor = Color.White

                ' A missing system id reads as -1 and so counts as not HesabDari. Example: a line
                ' whose GN_Fix_Systems_ID is another subsystem, or null, keeps its debit and
                ' credit fields disabled, while the project, expense center and description stay
                ' editable.
                If Convert.ToInt32(WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("GN_Fix_Systems_ID").Value, -1)) <> GN_Fix_Systems.HesabDari Then
                    Me.ucBedTot.Enabled = False
                    Me.ucBesTot.Enabled = False
                End If

            ' View only makes the article input fields read-only. Button visibility is handled
            ' separately by Goto_ViewMode_TempDocD.
            Case FrmNewEditModes.View

                Me.txtSearch_AC_AccountTree.Enabled = False
                Me.ucBedTot.Enabled = False
                Me.ucBesTot.Enabled = False
                Me.ucfAC_AccountFloat.ButtonEnabled = False

                Me.txtSearch_AC_Project.Enabled = False
                Me.txtSearchAC_ExpenseCenter.Enabled = False



                Me.txtRowDesc_DocD.ReadOnly = True
                Me.txtRowDesc_DocD.BackColor = SystemColors.Info



        End Select
    End Sub

    ''' <summary>
    ''' متدهایی که در بارگذاری فرم باید فراخوانی شوند
    ''' </summary>
    Private Sub FormLoadEvents()

        ' اتصال به بانک
        Me.cn_Temp = New SqlConnection(CnString)
        ' The connection is stored in cn_Temp and stays open for the form's lifetime. It is opened
        ' before Create_TempTable_AC_DocD, which runs next, and CLEAR_DATA_ later resets it.
        Me.cn_Temp.Open()

        Create_TempTable_AC_DocD()

        ' The length limits match for both description boxes, and the document number is capped at
        ' 10 characters.
        Me.txtDocNo.MaxLength = 10
        Me.txtRowDesc.MaxLength = 500
        Me.txtRowDesc_DocD.MaxLength = 500

        Dim WhereClause As String
        Call JanusGridEX.Ghange_WordRap_MaxLine(Me.GridEX1)

        With Me.AC_ucAccLastLevelSearch1
            .Location = New Point(270, 122)
            .UserControl_Load()
            ' In Add mode only active accounts can be picked. In Edit and View all accounts are
            ' allowed, so accounts already on a saved line can still be shown. The same rule is
            ' applied to projects and expense centers below.
            If Me.FormMode_ = FrmNewEditModes.Add Then
                .IsActive = IsActive.Active
            Else
                .IsActive = IsActive.All
            End If
        End With

        With Me.AC_ucProjectLastLevelSearch1
            .Location = New Point(270, 145)
            .UserControl_Load()
            If Me.FormMode_ = FrmNewEditModes.Add Then
                .IsActive = IsActive.Active
            Else
                .IsActive = IsActive.All
            End If
        End With

        With Me.AC_ucExpenseCenterLastLevelSearch1
            .Location = New Point(270, 170)
            .UserControl_Load()
            If Me.FormMode_ = FrmNewEditModes.Add Then
                .IsActive = IsActive.Active
            Else
                .IsActive = IsActive.All
            End If
        End With


        With Me.ucfAC_AccountFloat
            .ConnectionString = CnString

            WhereClause = ""
            ' The filter is built as text from the company RowID. Example: with RowID 5 in Add
            ' mode the clause is "(GN_Company_ID = 5) and (IsActive=1)", and in other modes only
            ' the company condition applies.
            WhereClause &= "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString() & ") " & vbCrLf
            If Me.FormMode_ = FrmNewEditModes.Add Then
                WhereClause &= "and (IsActive=1)" & vbCrLf
            End If

            .WhereClause = WhereClause
        End With

        With Me.ucfAC_Fix_DocHType_ID
            .ConnectionString = CnString
        End With

        ' Settings are loaded before the mode-specific block, so the mode settings are applied
        ' after them.
        LoadSettings()


        Select Case FormMode_
            Case FrmNewEditModes.Add
                Me.Text = "افزودن سند حسابداری جدید"
                ' A new document gets today's Persian date, the Basic document type and a fresh
                ' number from Show_New_DocNo. The appendix button is hidden because nothing has
                ' been saved yet.
                Me.UcFarsiDate1.Value = FarsiDate.strFarsiDate

                Me.ucfAC_Fix_DocHType_ID.ID = ERP_Common.Enums.AC_Fix_DocHType.Basic


                Me.btnGN_Appendix.Visible = False

                Show_New_DocNo()
            Case FrmNewEditModes.Edit
                Me.Text = "ویرایش سند حسابداری"

                Me.btnSaveAndNew.Enabled = False

                ' قفل کرد رکورد مورد نظر در بانک
                Call Operations.Lock_Recod(GN_Fix_LockedRecordsType.Docs, RowID_)
                If Err_.IsErr Then
                    Err_.MsgErr()
                End If

                Me.SHOW_INFO_()

            Case FrmNewEditModes.View

                Me.Text = "مشاهده سند حسابداری"
                Me.btnSaveAndClose.Enabled = False
                Me.btnSaveAndNew.Enabled = False

                Me.btnSaveTempDocD.Visible = False
                Me.btnCancelEditMode.Visible = False
                Me.btnEdit_TempDocD.Visible = False
                Me.btnDelete_TempDocD.Visible = False


                Me.txtSearch_AC_AccountTree.Enabled = False
                Me.txtSearch_AC_Project.Enabled = False
                Me.txtSearchAC_ExpenseCenter.Enabled = False


                Me.ucfAC_AccountFloat.ButtonEnabled = False
                Me.ucfAC_AccountFloat.txtCodeEnabled = False

                ' Runs the view button's handler once and then hides the button, so article
                ' viewing starts automatically and cannot be triggered again.
                Me.btnView_TempDocD.PerformClick()
                Me.btnView_TempDocD.Visible = False

                ' The option check boxes are forced on and disabled, so all optional columns stay
                ' shown in View mode.
                Me.chkAC_Project.Checked = True
                Me.chkAC_Project.Enabled = False

                Me.chkAC_AccountFloat.Checked = True
                Me.chkAC_AccountFloat.Enabled = False

                Me.chkAC_ExpenseCenter.Checked = True
                Me.chkAC_ExpenseCenter.Enabled = False

                Me.ucfAC_Fix_DocHType_ID.ButtonEnabled = False


                Me.chkAccountNotClear.Enabled = False
                Me.chkArticleDesNotClear.Enabled = False
                Me.chkBedTotNotClear.Enabled = False
                Me.chkBesTotNotClear.Enabled = False

                Me.UcFarsiDate1.ButtonEnabled = False


                Me.txtDocNo.ReadOnly = True
                Me.txtDocNo.BackColor = SystemColors.Info
                Me.txtDocNo.TabStop = False

                Me.txtRowDesc.ReadOnly = True
                Me.txtRowDesc.BackColor = SystemColors.Info
                Me.txtRowDesc.TabStop = False

                Me.txtRowDesc_DocD.ReadOnly = True
                Me.txtRowDesc_DocD.BackColor = SystemColors.Info
                Me.txtRowDesc_DocD.TabStop = False


                ' Amount controls expose their inner text box through the txtMoney properties, so
                ' they are made read-only there instead of being disabled.
                Me.ucBedTot.txtMoneyReadOnly = True
                Me.ucBedTot.txtMoneyBackColor = SystemColors.Info
                Me.ucBedTot.txtMoneyTabStop = False

                Me.ucBesTot.txtMoneyReadOnly = True
                Me.ucBesTot.txtMoneyBackColor = SystemColors.Info
                Me.ucBesTot.txtMoneyTabStop = False

                Me.SHOW_INFO_()
        End Select

        '-----min form size
        Me.MinimumSize = New Size(800, 600)


        ' The grid is filled only after the mode-specific setup and after SHOW_INFO_ has run for
        ' Edit and View.
        Call Fill_Grid()

        ' RowID_DocD_ForFind_ selects a specific article when the form opens, and -1 means no
        ' preselection. This Find runs after Fill_Grid, which has its own Find to restore the
        ' previous row.
        If RowID_DocD_ForFind_ > -1 Then
            Me.GridEX1.Find(Me.GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, RowID_DocD_ForFind_, -1, 1)
        End If

        SetUserAccess()

        ' Workflow restrictions run after SetUserAccess, so they can disable controls that the
        ' access rules left enabled.
        If WorkflowMode Then
            Call Set_WorkflowMode()
        End If

        ' Checking chkShowArticles is the last step of loading.
        Me.chkShowArticles.Checked = True
    End Sub

    ''' <summary>
    ''' clear کردن کلیه فیلدهای فرم
    ''' </summary>
    Private Sub CLEAR_DATA_()

        '---------------------clear temp_docD data
        Call CLEAR_DATA_TempDocD()
        '---------------------

        Me.txtDocNo.Text = ""
        ' The article inputs are cleared first, then the document header fields, and then the
        ' temporary lines themselves.
        Me.txtRowDesc.Text = ""


        '---------------------clear temp_DocD data
        If cn_Temp.State = ConnectionState.Open Then cn_Temp.Close()
        ' The connection is reset before the temporary table is recreated, and the grid is then
        ' refilled from that table. After this the form starts a new document with the next number
        ' from Show_New_DocNo.
        cn_Temp.Open()
        Create_TempTable_AC_DocD()
        Call Fill_Grid()


        Show_New_DocNo()

        Me.txtDocNo.Focus()

    End Sub

    ''' <summary>
    ''' clear کردن اطلاعات مربوط به فرم ثبت ارتیکل جدید سند داری
    ''' </summary>
    Private Sub CLEAR_DATA_TempDocD()
        ' Does nothing when FormMode_TempDocD_ is View.
        Select Case FormMode_TempDocD_

            Case FrmNewEditModes.Add
                ' In Add mode each NotClear check box keeps its field's value for the next
                ' article, so repeated entries need less typing. The expense center, project and
                ' floating account are always reset.
                If Me.chkAccountNotClear.Checked = False Then
                    Me.txtSearch_AC_AccountTree.Text = ""
                    Me.AC_ucAccLastLevelSearch1.ID = -1
                End If

                If Me.chkArticleDesNotClear.Checked = False Then Me.txtRowDesc_DocD.Text = ""

                If Me.chkBedTotNotClear.Checked = False Then Me.ucBedTot.Value = 0

                If Me.chkBesTotNotClear.Checked = False Then Me.ucBesTot.Value = 0
                Me.AC_ucExpenseCenterLastLevelSearch1.ID = -1
                Me.AC_ucProjectLastLevelSearch1.ID = -1
                Me.ucfAC_AccountFloat.ID = -1
                Me.ucfAC_AccountFloat.TextCode = ""


                FormMode_TempDocD_ = FrmNewEditModes.Add
                Call Set_FormMode_TempDocD()

                ' Focus goes to the first field that was actually cleared, in the order account,
                ' description, debit, credit. If every field was kept, focus returns to the
                ' account search.
                If Me.chkAccountNotClear.Checked = False Then
                    Me.txtSearch_AC_AccountTree.Focus()
                ElseIf Me.chkArticleDesNotClear.Checked = False Then
                    Me.txtRowDesc_DocD.Focus()
                ElseIf Me.chkBedTotNotClear.Checked = False Then
                    Me.ucBedTot.Focus()
                ElseIf Me.chkBesTotNotClear.Checked = False Then
                    Me.ucBesTot.Focus()
                Else
                    Me.txtSearch_AC_AccountTree.Focus()
                End If

            ' Leaving an edit clears every field regardless of the NotClear boxes, then switches
            ' back to Add. Set_FormMode_TempDocD then re-enables the toolbar and grid.
            Case FrmNewEditModes.Edit

                Me.txtSearch_AC_AccountTree.Text = ""
                Me.txtRowDesc_DocD.Text = ""

                Me.AC_ucAccLastLevelSearch1.ID = -1
                Me.AC_ucExpenseCenterLastLevelSearch1.ID = -1
                Me.AC_ucProjectLastLevelSearch1.ID = -1
                Me.ucfAC_AccountFloat.ID = -1
                Me.ucfAC_AccountFloat.TextCode = ""


                Me.ucBedTot.Value = 0
                Me.ucBesTot.Value = 0


                FormMode_TempDocD_ = FrmNewEditModes.Add
                Call Set_FormMode_TempDocD()
                Me.txtSearch_AC_AccountTree.Focus()

        End Select

    End Sub

    ''' <summary>
    ''' فرخوانی تمام داده های موجود در سند حسابداری در گرید
    ''' </summary>
    Public Sub Fill_Grid()
        ' Records the selected RowID before the rebind, so the same line can be re-selected
        ' afterwards.
        Call Set_current_RowID()

        Dim cls As New AC_AccountTree

        ' The grid is bound to dt_, which holds the temporary table's lines. The Find below is a
        ' no-op when current_RowID is -1.
        dt_ = Select_All_TempDocD()


        Me.GridEX1.DataSource = dt_

        'انتقال ردیف گرید به ردیف قبلی
        Me.GridEX1.Find(Me.GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, current_RowID, -1, 1)
        ' Totals change after every refill, so the variance is recalculated here each time.
        Call Show_BedAndBesVariance()

    End Sub

    ''' <summary>
    ''' Leaves current_RowID at -1 when there is no current row or the current row has a negative
    ''' index, such as a header or new-row position. A missing RowID cell value also reads as -1.
    ''' </summary>
    Private Sub Set_current_RowID()

        current_RowID = -1

        If GridEX1.RowCount < 0 Then
            Exit Sub
        End If

        If IsNothing(GridEX1.CurrentRow) Then
            Exit Sub
        End If

        If GridEX1.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If

        current_RowID = CType(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Long)

    End Sub

    ''' <summary>
    ''' درج شماره سند جدید
    ''' </summary>
    Private Sub Show_New_DocNo()
        ' The number is only displayed here, with no reservation, so two open forms can show the
        ' same next number.
        Dim cls As New AC_DocH
        Me.txtDocNo.Text = cls.Get_New_DocNo().ToString()
        cls = Nothing
    End Sub

    ''' <summary>
    ''' Uses the grid's total row, so the figures cover every line bound to the grid. A missing
    ''' total counts as 0.
    ''' </summary>
    Private Sub Show_BedAndBesVariance()

        Dim TotBed As Decimal = WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.GetTotalRow.Cells("BedTot").Value(), 0)
        Dim TotBes As Decimal = WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.GetTotalRow.Cells("BesTot").Value(), 0)

        ' Example: debit total 1,500,000 and credit total 1,200,000 give a variance of 300,000,
        ' shown as "300,000" with the debit-larger message. Equal totals clear the message.
        If TotBed > TotBes Then
            Me.lblBedAndBesVariance.Text = "جمع بدهکار از جمع بستانکار بیشتر میباشد"
        ElseIf TotBes > TotBed Then
            Me.lblBedAndBesVariance.Text = "جمع بستانکار از جمع بدهکار بیشتر میباشد"
        Else

            Me.lblBedAndBesVariance.Text = ""

        End If

        Dim Variance As Decimal = Math.Abs(TotBed - TotBes)
        ' The "#,##0" format drops fractions, so a variance of 0.4 shows as "0" but still counts
        ' as nonzero for visibility.
        Me.txtBedAndBesVariance.Text = Variance.ToString("#,##0")


        ' The variance box and its label appear only while the document is out of balance.
        If Variance > 0 Then
            Me.txtBedAndBesVariance.Visible = True
            Me.lblBedAndBesVariance.Visible = True
        Else
            Me.txtBedAndBesVariance.Visible = False
            Me.lblBedAndBesVariance.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Fills the article list from the balances returned by Select_Mondeh_Fore_CloseFinancialYear
    ''' for the given group and account types. Each balance becomes one line in the HesabDari
    ''' system, and every line uses the same description, RowDesc_.
    ''' </summary>
    Private Sub InsertBatch_CloseFinancialYear(ByVal AC_Fix_AccountGroupType_ID_ As Integer, ByVal AC_Fix_AccountType_ID_ As Integer, _
                                               ByVal RowDesc_ As String)
        ' c counts the lines actually inserted. It decides whether the grid needs refreshing after
        ' the loop, including when an exception stops the loop partway.
        Dim c As Integer = 0

        Try
            Dim clsDocD As New AC_DocD
            Dim dt As DataTable = clsDocD.Select_Mondeh_Fore_CloseFinancialYear(AC_Fix_AccountGroupType_ID_, AC_Fix_AccountType_ID_, "")
            ' RecordsCount is the last row index, not the number of rows. It is used both as the
            ' loop bound and as the progress maximum.
            Dim RecordsCount As Integer = dt.Rows.Count - 1

            With Me.ProgressBar_TempDocD
                .Value = 0
                .Maximum = RecordsCount
                .Visible = True
            End With


            ' Missing tree, float, expense center or project ids become -1, and a missing amount
            ' becomes 0.
            Dim AC_AccountTree_ID_, AC_AccountFloat_ID_, AC_ExpenseCenter_ID_, AC_Project_ID_, MonAmount As Long
            Dim MonType As String
            Dim BesTot_, BedTot_ As Decimal
            For i As Integer = 0 To RecordsCount

                AC_AccountTree_ID_ = WelmeviaValidation.Validating.GetNumericValue(dt.Rows(i).Item("AC_AccountTree_ID"), -1)
                AC_AccountFloat_ID_ = WelmeviaValidation.Validating.GetNumericValue(dt.Rows(i).Item("AC_AccountFloat_ID"), -1)
                AC_ExpenseCenter_ID_ = WelmeviaValidation.Validating.GetNumericValue(dt.Rows(i).Item("AC_ExpenseCenter_ID"), -1)
                AC_Project_ID_ = WelmeviaValidation.Validating.GetNumericValue(dt.Rows(i).Item("AC_Project_ID"), -1)
                MonAmount = WelmeviaValidation.Validating.GetNumericValue(dt.Rows(i).Item("Mon"), 0)
                MonType = WelmeviaValidation.Validating.GetStringValue(dt.Rows(i).Item("MonType"), "")

                BesTot_ = 0
                BedTot_ = 0

                ' The balance goes to exactly one side: "BED" (in any letter case) to debit and
                ' "BES" to credit. Any other MonType leaves both at 0, and the line is still
                ' inserted.
                Select Case MonType.ToUpper
                    Case "BED"
                        BedTot_ = MonAmount
                    Case "BES"
                        BesTot_ = MonAmount

                End Select


                Me.Insert_TempDocD(AC_AccountTree_ID_, AC_AccountFloat_ID_, AC_ExpenseCenter_ID_, AC_Project_ID_, BesTot_, BedTot_, RowDesc_, GN_Fix_Systems.HesabDari, -1, -1, -1)

                c += 1
                Me.ProgressBar_TempDocD.Value += 1
                ' DoEvents lets the progress bar repaint and the form respond during long batches.
                ' It also lets other UI events run while the insert loop is still in progress.
                My.Application.DoEvents()

            Next i


        Catch ex As Exception
            Msg.Err(ex.Message, "خطا")
        End Try

        ' Exceptions in the batch are shown to the user. Lines inserted before a failure remain and are
        ' still loaded into the grid.
        If c > 0 Then
            Me.Fill_Grid()
        End If

        ' The progress bar is hidden whether the batch succeeded, failed or inserted nothing.
        Me.ProgressBar_TempDocD.Visible = False

    End Sub

    ''' <summary>
    ''' Builds an opening document from the closing document of the financial year whose id is
    ''' given. Each closing line is copied into the current year, and its account is matched by full
    ''' code instead of by RowID.
    ''' </summary>
    Private Sub InsertBatch_Eftetahieh(ByVal AC_FinancialYear_ID_Ekhtetamieh_ As Long, ByVal RowDesc_ As String)

        Dim c As Integer = 0

        Try
            Dim cls As New AC_DocD
            Dim clsDocH As New AC_DocH
            Dim clsAccountTree As New AC_AccountTree

            ' A result of -1 means there is no closing document. Exit Try skips to after End Try
            ' with c at 0, so nothing is inserted and the grid is not refreshed.
            Dim AC_DocH_ID_Ekhtetamieh_ As Long = clsDocH.Get_RowID_Ekhtetamieh(AC_FinancialYear_ID_Ekhtetamieh_)
            If AC_DocH_ID_Ekhtetamieh_ = -1 Then
                Msg.Err("سنداختتامیه یافت نشد", "خطا")
                Exit Try
            End If

            Dim dt As DataTable = cls.Select_All_2(AC_DocH_ID_Ekhtetamieh_, "")
            Dim RecordsCount As Integer = dt.Rows.Count - 1
            Dim IsErr As Boolean = False

            Dim dtErr As New DataTable
            With dtErr
                .Columns.Add("FullRowCode")
                .Columns.Add("FullRowName")
            End With

            ' First pass: every closing line's full account code is checked against the current
            ' account tree. Each code that is not found is collected in dtErr with its name.
            Dim FullRowCode_, FullRowName_ As String
            For i As Integer = 0 To RecordsCount
                FullRowCode_ = WelmeviaValidation.Validating.GetStringValue(dt.Rows(i).Item("FullRowCode"), "")
                FullRowName_ = WelmeviaValidation.Validating.GetStringValue(dt.Rows(i).Item("FullRowName"), "")
                If clsAccountTree.IsExist_FullRowCode(FullRowCode_) = False Then
                    IsErr = True
                    dtErr.Rows.Add(FullRowCode_, FullRowName_)
                End If
            Next

            ' If any code is missing, no line at all is inserted. The user gets an explanatory
            ' message and a dialog listing the missing accounts, and Exit Try ends the batch.
            If IsErr Then
                Msg.Err("برخی حسابهای سند اختتامیه در دوره مالی جاری یافت نشدند" & vbCrLf & _
                           "جهت رفع این اشکال راه حلهای زیر را میتوانید انجام دهید" & vbCrLf & vbCrLf & _
                           "اگر حسابهای دوره مالی قبل را انتقال نداده اید ابتدا از قسمت گروه حسابها " & _
                        " گروههای دوره مالی قبل را به دوره جدید منتقل کنید و سپس از قسمت حسابها، حسابهای دوره مالی قبل را" & _
                        " به دوره مالی جدید منتقل کنید " & vbCrLf & _
                        "همچنین اگر قصد تغییر حسابی را در دوره مالی جاری دارید که در سند اختتامیه آمده است از قسمت" & _
                        " سرفصلهای جایگزین ، حساب جایگزینی را برای آن حساب انتخاب نمایید", "خطا")
                Dim frm As New GN_FrmBatchError
                With frm
                    .Text = "لیست حسابهای یافت نشده"

                    Dim GridEx1_DetailDocCol0 As New GridEXColumn
                    With GridEx1_DetailDocCol0
                        .DataMember = "FullRowCode"
                        .Key = "FullRowCode"
                        .Caption = "کد حساب"
                        .Width = 200
                    End With

                    Dim GridEx1_DetailDocCol1 As New GridEXColumn
                    With GridEx1_DetailDocCol1
                        .DataMember = "FullRowName"
                        .Key = "FullRowName"
                        .Caption = "نام حساب"
                        .Width = 400
                    End With

                    .GridEX1.CurrentTable.Columns.Add(GridEx1_DetailDocCol0)
                    .GridEX1.CurrentTable.Columns.Add(GridEx1_DetailDocCol1)
                    .GridEX1.DataSource = dtErr
                    ' The toolbar's unique names combine the dialog and form names, so its stored
                    ' settings are kept apart from other forms that use GN_FrmBatchError.
                    .UcGridToolBar1.UniqName = .Name & Me.Name
                    .UcGridToolBar1.UniqNameReport = .Name & Me.Name
                    .UcGridToolBar1.ConnectionString = CnString
                    .UcGridToolBar1.UserControl_Load()

                    .ShowDialog()
                End With

                Exit Try
            End If

            ' Reached only when every account exists, so the second pass can resolve each code to
            ' a current RowID.
            With Me.ProgressBar_TempDocD
                .Value = 0
                .Maximum = RecordsCount
                .Visible = True
            End With


            Dim FullRowCode As String
            Dim AC_AccountTree_ID_, AC_AccountFloat_ID_, AC_ExpenseCenter_ID_, AC_Project_ID_ As Long
            Dim BesTot_, BedTot_ As Decimal

            For i As Integer = 0 To RecordsCount
                FullRowCode = WelmeviaValidation.Validating.GetStringValue(dt.Rows(i).Item("FullRowCode"), "")
                ' The account RowID comes from the current tree by full code. The float, expense
                ' center and project ids are copied unchanged, with -1 when missing.
                AC_AccountTree_ID_ = clsAccountTree.Get_RowID_By_FullRowCode(FullRowCode)
                AC_AccountFloat_ID_ = WelmeviaValidation.Validating.GetNumericValue(dt.Rows(i).Item("AC_AccountFloat_ID"), -1)
                AC_ExpenseCenter_ID_ = WelmeviaValidation.Validating.GetNumericValue(dt.Rows(i).Item("AC_ExpenseCenter_ID"), -1)
                AC_Project_ID_ = WelmeviaValidation.Validating.GetNumericValue(dt.Rows(i).Item("AC_Project_ID"), -1)
                ' Debit and credit are copied exactly as they are on the closing line. A missing
                ' amount becomes 0.
                BedTot_ = WelmeviaValidation.Validating.GetNumericValue(dt.Rows(i).Item("BedTot"), 0)
                BesTot_ = WelmeviaValidation.Validating.GetNumericValue(dt.Rows(i).Item("BesTot"), 0)


                Me.Insert_TempDocD(AC_AccountTree_ID_, AC_AccountFloat_ID_, AC_ExpenseCenter_ID_, AC_Project_ID_, _
                                   BesTot_, BedTot_, RowDesc_, GN_Fix_Systems.HesabDari, -1, -1, -1)

                c += 1

                Me.ProgressBar_TempDocD.Value += 1
                My.Application.DoEvents()

            Next i


        Catch ex As Exception
            Msg.Err(ex.Message, "خطا")
        End Try

        ' Refreshes only when at least one line was inserted, so an early exit leaves the grid as
        ' it was.
        If c > 0 Then
            Me.Fill_Grid()
        End If

        Me.ProgressBar_TempDocD.Visible = False

    End Sub

    ''' <summary>
    ''' Called only when WorkflowMode is set. In workflow mode the user cannot save and start
    ''' another document from this form.
    ''' </summary>
    Private Sub Set_WorkflowMode()

        If WorkflowMode Then

            Me.btnSaveAndNew.Enabled = False
        End If

    End Sub

#End Region


End Class

#Region "Outlook Bar"

#End Region
