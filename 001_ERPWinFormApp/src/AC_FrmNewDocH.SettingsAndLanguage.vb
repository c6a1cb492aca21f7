Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports ERP_Common.Enums
Imports WelmeviaLibrary
Imports System.Data.SqlClient

Partial Public Class AC_FrmNewDocH
    Inherits System.Windows.Forms.Form


#Region " Functions "

    ''' <summary>
    ''' Looks for the first working voucher line whose account does not take projects but which
    ''' still carries a project. It returns a table with at most one row holding that line's
    ''' AC_AccountTree_ID, and zero rows when every line is consistent.
    ''' </summary>
    Private Function Select_First_AC_AccountTree_ID_Not_Valid_HasProject_2() As DataTable

        Dim ds As New DataSet
        Dim da As New SqlClient.SqlDataAdapter
        Dim cmd As New SqlClient.SqlCommand

        ' strSQL holds the check query itself, and FullStrSQL wraps it with the session setting
        ' that must run ahead of it in the same batch.
        Dim strSQL As String
        Dim FullStrSQL As String

        Try

            strSQL = ""

            ' TOP(1) is enough because callers only need to know whether any offending line exists
            ' and which account to report, not the full list.
            strSQL += "SELECT TOP(1) A.AC_AccountTree_ID" & vbCrLf
            ' #AC_DocD is a local temporary table, which SQL Server shows only to the session that
            ' created it. That is why the query runs on cn_Temp, the connection that holds the
            ' working lines.
            strSQL += "FROM #AC_DocD A" & vbCrLf
            strSQL += "INNER JOIN AC_AccountTree AT ON A.AC_AccountTree_ID = AT.RowID" & vbCrLf
            ' A NULL HasProject counts as 0 through ISNULL. So an account whose flag was never set
            ' is treated as one that takes no projects, and a line on it with AC_Project_ID = 5 is
            ' returned.
            strSQL += "WHERE (ISNULL(AT.HasProject,0) = 0)" & vbCrLf
            ' Lines with no project always pass, whatever the account's flag, so only the
            ' combination of a non-project account and a set project is reported.
            strSQL += "AND (A.AC_Project_ID IS NOT NULL)" & vbCrLf
            strSQL += "" & vbCrLf

            FullStrSQL = ""
            ' READ UNCOMMITTED lets the join read AC_AccountTree without waiting on locks held by
            ' other sessions, at the cost of possibly seeing uncommitted account rows.
            FullStrSQL += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            FullStrSQL += strSQL & vbCrLf
            FullStrSQL += "" & vbCrLf

            With cmd
                ' No transaction is attached here, so this check must run while cn_Temp has no
                ' open transaction, or SqlClient will reject the command.
                .Connection = cn_Temp
                .CommandType = CommandType.Text

                .CommandText = FullStrSQL
            End With
            da.SelectCommand = cmd
            ' Fill opens and closes cn_Temp only if it is closed. If it is already open, it stays
            ' open, and so does the temp table that lives in its session.
            da.Fill(ds)

        Catch ex As SqlClient.SqlException
            ' A SQL error is shown to the user in Persian and then rethrown, so the caller gets
            ' the original exception. Other exception types are not caught and still propagate after
            ' the Finally block runs.
            Msg.ErrSql(Msg.GetFarsiException(ex))
            Throw
        Finally
            ' Disposing the command and adapter does not close cn_Temp, so the session and its
            ' #AC_DocD survive for the later copy into AC_DocD.
            cmd.Dispose()
            da.Dispose()
        End Try

        ' Callers decide by row count: Rows.Count = 0 means no offending line, and Rows(0)(0)
        ' gives the account to warn about.
        Return ds.Tables(0)

    End Function

    ''' <summary>
    ''' Replaces all saved lines of voucher AC_DocH_ID_ with the working lines from #AC_DocD inside
    ''' the caller's transaction. It returns True only when the combined delete and insert batch ran
    ''' without a SQL error.
    ''' </summary>
    Private Function Insert_INTO_DocD_From_TempDocD( _
                                                ByVal tran_ As SqlClient.SqlTransaction, _
                                                ByVal AC_DocH_ID_ As Long _
                                                   ) As Boolean

        ' Starts as False so that any SQL failure reports failure to the caller. The caller then
        ' decides whether to roll back tran_.
        Dim result As Boolean = False
        Dim cmd As New SqlClient.SqlCommand

        Dim strSQL As String

        Try

            ' Company and financial year come from the current session's settings rather than from
            ' the temp table. Every copied line is therefore stamped with the company and year the
            ' user is working in, whatever the working rows held.
            Dim GN_Company_ID As Integer = CInt(CurrentCompanyInfo_.RowID)
            Dim AC_FinancialYear_ID As Integer = CInt(CurrentFinancialYearInfo_.RowID)

            strSQL = ""

            ' The delete runs first so that saving again replaces lines instead of appending. For
            ' example, if voucher 120 had 4 saved lines and #AC_DocD now holds 3, voucher 120 ends
            ' with exactly those 3.
            strSQL += "DELETE FROM [AC_DocD] WHERE (AC_DocH_ID = @AC_DocH_ID)" & vbCrLf
            strSQL += "" & vbCrLf

            ' Delete and insert go in one batch and one ExecuteNonQuery call. Combined with tran_,
            ' a failure in the insert can be rolled back along with the delete, so the saved lines
            ' are not lost.
            strSQL += "INSERT INTO [AC_DocD]" & vbCrLf
            strSQL += "([GN_Company_ID],[AC_FinancialYear_ID],[AC_DocH_ID],[AC_AccountTree_ID],[AC_AccountFloat_ID]" & vbCrLf
            strSQL += ",[AC_ExpenseCenter_ID],[AC_Project_ID],[Tot],[BedTot],[BesTot],[SortInDocH],[RowDesc],[GN_Fix_Systems_ID],[AC_Fix_AutoDoc_ID],[AutoDoc_Recognition],[AutoDocID])" & vbCrLf
            strSQL += "SELECT " & vbCrLf
            ' Only the three header values are parameters. Every other column is copied as is from
            ' the working row, including SortInDocH, which keeps the line order the user arranged.
            strSQL += "@GN_Company_ID,@AC_FinancialYear_ID ,@AC_DocH_ID ,[AC_AccountTree_ID],[AC_AccountFloat_ID]" & vbCrLf
            strSQL += ",[AC_ExpenseCenter_ID],[AC_Project_ID],[Tot],[BedTot],[BesTot],[SortInDocH],[RowDesc],[GN_Fix_Systems_ID],[AC_Fix_AutoDoc_ID],[AutoDoc_Recognition],[AutoDocID]" & vbCrLf
            ' An empty #AC_DocD still succeeds: the delete runs, nothing is inserted, and the
            ' voucher is left with no lines.
            strSQL += "FROM [#AC_DocD]" & vbCrLf
            strSQL += "" & vbCrLf

            With cmd
                ' This uses the same cn_Temp session as the check query, because only that session
                ' can see #AC_DocD.
                .Connection = cn_Temp
                ' tran_ must belong to cn_Temp. SqlClient refuses a command whose connection has
                ' an open transaction unless that transaction is assigned here.
                .Transaction = tran_
                .CommandType = CommandType.Text

                .CommandText = strSQL
                ' AddWithValue infers Int32 for the company and year and Int64 for the header id,
                ' matching the Integer and Long locals passed in.
                .Parameters.AddWithValue("@GN_Company_ID", GN_Company_ID)
                .Parameters.AddWithValue("@AC_FinancialYear_ID", AC_FinancialYear_ID)
                .Parameters.AddWithValue("@AC_DocH_ID", AC_DocH_ID_)
            End With
            cmd.ExecuteNonQuery()
            ' Reached only when ExecuteNonQuery did not throw. Zero inserted rows still counts as
            ' success.
            result = True

        Catch ex As SqlClient.SqlException
            ' The error is reported to the user here, so callers that get False should not show a
            ' second message for the same failure.
            Msg.ErrSql(Msg.GetFarsiException(ex))
        Finally
            ' The command is dropped without Dispose. The connection and transaction stay open
            ' because the caller owns them and must commit or roll back.
            cmd = Nothing
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Restores the window size saved by SaveSettings and applies the shared grid style to GridEX1.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            Select Case FormMode_
                Case FrmNewEditModes.Add

                Case FrmNewEditModes.Edit

                Case FrmNewEditModes.View

            End Select
            ' FormSize comes from the user-scoped settings class, so each user reopens the form at
            ' the size they last left it.
            Me.Size = Settings_AC_FrmNewDocH.Default.FormSize
            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Stores the current window size so that LoadSettings can restore it the next time the form
    ''' opens.
    ''' </summary>
    Private Sub SaveSettings()
        Try
            Select Case FormMode_
                Case FrmNewEditModes.Add

                Case FrmNewEditModes.Edit

                Case FrmNewEditModes.View

            End Select
            Settings_AC_FrmNewDocH.Default.FormSize = Me.Size
            ' Save writes the user settings to disk. Without it, the new FormSize would last only
            ' until the application exits.
            Settings_AC_FrmNewDocH.Default.Save()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SetUserAccess()

    End Sub

    ''' <summary>
    ''' Sets captions, tooltips, grid headings, reading direction and, for English, control
    ''' positions and anchors, according to CurrentLanguage. It can be called again after a language
    ''' change because every branch assigns its values outright.
    ''' </summary>
    Public Sub ApplyLanguage()
        Try

            ' Any exception in a branch silently skips the rest of that branch. For example, if a
            ' grid column named here is missing, the captions, locations and anchors after it keep
            ' their previous values.
            Select Case CurrentLanguage
                Case Language.Farsi
                    ' The two lookup controls get the language too, so their own internal captions
                    ' follow the form.
                    ucfAC_Fix_DocHType_ID.CurrentLanguage = MelriRia.Enums.Language.Farsi
                    ucfAC_AccountFloat.CurrentLanguage = MelriRia.Enums.Language.Farsi

                    ' The Persian branch sets only the direction and grid texts. All other
                    ' captions keep the values already on the controls.
                    RightToLeft = Windows.Forms.RightToLeft.Yes
                    GridEX1.GroupByBoxInfoText = "با کشیدن و رها کردن فیلدها در این قسمت بصورت اتوماتیک دسته بندی اطلاعات انجام می شود"
                    ' The navigator text holds two words separated by a pipe, which the grid
                    ' places around the record position and the total.
                    GridEX1.RecordNavigatorText = "رکورد|از"

                Case Language.English
                    ucfAC_Fix_DocHType_ID.CurrentLanguage = MelriRia.Enums.Language.English
                    ucfAC_AccountFloat.CurrentLanguage = MelriRia.Enums.Language.English

                    ' Turning off right-to-left mirrors the form's text flow. The controls'
                    ' positions are not mirrored by this alone, which is why the location and
                    ' anchor assignments below are needed.
                    RightToLeft = Windows.Forms.RightToLeft.No

                    Me.Text = "Document"

                    lblDocNo.Text = "Number"
                    lblRowDesc.Text = "Description"
                    lblFarsiDate1.Text = "Date"
                    lblucfAC_Fix_DocHType_ID.Text = "Type"

                    ucfAC_Fix_DocHType_ID.FieldDescCaption = "Name"

                    ' The batch button shows no text in either English or Arabic and relies on its
                    ' image.
                    btnAddArticles_Batch.Text = ""
                    chkShowArticles.Text = "View Detail"

                    chkAccountNotClear.Text = "Account"
                    chkArticleDesNotClear.Text = "Description"
                    chkBedTotNotClear.Text = "Debtor"
                    chkBesTotNotClear.Text = "Creditor"

                    chkAC_Project.Text = "Project"
                    chkAC_ExpenseCenter.Text = "Cost center"
                    chkAC_AccountFloat.Text = "Account float"

                    btnSaveTempDocD.Text = "Save detail"
                    btnCancelEditMode.Text = "Cancel"

                    ucfAC_AccountFloat.FieldCodeCaption = "Account float code"
                    ucfAC_AccountFloat.FieldDescCaption = "Account float name"

                    lblBedAndBesVariance.Text = "The document is not balance"

                    btnEdit_TempDocD.Tooltip = "Edit"
                    btnView_TempDocD.Tooltip = "View"
                    btnDelete_TempDocD.Tooltip = "Delete"

                    btnChangeSortInDocH_Up.Tooltip = "Move up"
                    btnChangeSortInDocH_Down.Tooltip = "Move down"

                    btnSelectArticles.Tooltip = "Select All Records"
                    btnCopy.Tooltip = "Copy"
                    btnPaste.Tooltip = "Paste"
                    btnFind.Tooltip = "Find"
                    btnAddViaExcel.Tooltip = "Transfer Details from Excel file"
                    btnSaveExcel.Tooltip = "As Excel"

                    btnSaveAndNew.Text = "Save and New"
                    btnSaveAndClose.Text = "Save and Close"
                    btnExit.Text = "Close"


                    '------------------------------------------

                    GridEX1.CurrentTable.Columns("AC_AccountTree_ID_C").Caption = "Account code"
                    ' Grid column keys end in _C for code and _N for the display name of a
                    ' referenced id. The keys must match the grid's column set exactly, or the
                    ' lookup fails and the rest of this branch is skipped.
                    GridEX1.CurrentTable.Columns("AC_AccountTree_ID_N").Caption = "Account name"
                    GridEX1.CurrentTable.Columns("RowDesc").Caption = "Description"
                    GridEX1.CurrentTable.Columns("Tot").Caption = "Amount"
                    GridEX1.CurrentTable.Columns("BedTot").Caption = "Debtor"
                    GridEX1.CurrentTable.Columns("BesTot").Caption = "Creditor"

                    GridEX1.CurrentTable.Columns("AC_AccountFloat_ID_N").Caption = "Account float"
                    GridEX1.CurrentTable.Columns("GN_Fix_Systems_ID_N").Caption = "System"
                    GridEX1.CurrentTable.Columns("AC_Fix_AutoDoc_ID_N").Caption = "Factor"

                    ' These grid texts are replaced in every language branch, so switching back to
                    ' Persian restores the Persian wording.
                    GridEX1.GroupByBoxInfoText = "Drag a column header here to group by that column."
                    GridEX1.RecordNavigatorText = "Record|Of"

                    '------------------------------------------

                    lblDocNo.Location = lblDocNo_Left_Location
                    ' Each control is moved to its stored left-to-right position from the matching
                    ' _Left_Location field, so the layout reads from the left in English.
                    lblRowDesc.Location = lblRowDesc_Left_Location
                    lblFarsiDate1.Location = lblFarsiDate1_Left_Location
                    lblucfAC_Fix_DocHType_ID.Location = lblucfAC_Fix_DocHType_ID_Left_Location
                    ucfAC_Fix_DocHType_ID.Location = ucfAC_Fix_DocHType_ID_Left_Location
                    btnAddArticles_Batch.Location = btnAddArticles_Batch_Left_Location
                    chkShowArticles.Location = chkShowArticles_Left_Location
                    chkAccountNotClear.Location = chkAccountNotClear_Left_Location
                    chkArticleDesNotClear.Location = chkArticleDesNotClear_Left_Location
                    chkBedTotNotClear.Location = chkBedTotNotClear_Left_Location
                    chkBesTotNotClear.Location = chkBesTotNotClear_Left_Location
                    chkAC_Project.Location = chkAC_Project_Left_Location
                    chkAC_ExpenseCenter.Location = chkAC_ExpenseCenter_Left_Location
                    chkAC_AccountFloat.Location = chkAC_AccountFloat_Left_Location
                    btnSaveTempDocD.Location = btnSaveTempDocD_Left_Location
                    btnCancelEditMode.Location = btnCancelEditMode_Left_Location
                    lblBedAndBesVariance.Location = lblBedAndBesVariance_Left_Location
                    txtBedAndBesVariance.Location = txtBedAndBesVariance_Left_Location
                    ucfAC_AccountFloat.Location = ucfAC_AccountFloat_Left_Location
                    btnEdit_TempDocD.Location = btnEdit_TempDocD_Left_Location
                    btnView_TempDocD.Location = btnView_TempDocD_Left_Location
                    btnDelete_TempDocD.Location = btnDelete_TempDocD_Left_Location
                    btnChangeSortInDocH_Up.Location = btnChangeSortInDocH_Up_Left_Location
                    btnChangeSortInDocH_Down.Location = btnChangeSortInDocH_Down_Left_Location
                    btnSelectArticles.Location = btnSelectArticles_Left_Location
                    btnCopy.Location = btnCopy_Left_Location
                    btnPaste.Location = btnPaste_Left_Location
                    btnFind.Location = btnFind_Left_Location
                    btnAddViaExcel.Location = btnAddViaExcel_Left_Location
                    btnSaveExcel.Location = btnSaveExcel_Left_Location
                    txtDocNo.Location = txtDocNo_Left_Location
                    UcFarsiDate1.Location = UcFarsiDate1_Left_Location
                    lblDocNoStar.Location = lblDocNoStar_Left_Location
                    lblFarsiDate1Star.Location = lblFarsiDate1Star_Left_Location
                    lblucfAC_Fix_DocHType_IDStar.Location = lblucfAC_Fix_DocHType_IDStar_Left_Location
                    txtRowDesc.Location = txtRowDesc_Left_Location
                    txtSearch_AC_AccountTree.Location = txtSearch_AC_AccountTree_Left_Location
                    txtRowDesc_DocD.Location = txtRowDesc_DocD_Left_Location
                    ucBedTot.Location = ucBedTot_Left_Location
                    ucBesTot.Location = ucBesTot_Left_Location
                    txtFullRowCode.Location = txtFullRowCode_Left_Location
                    txtFullRowName.Location = txtFullRowName_Left_Location
                    txtSearch_AC_Project.Location = txtSearch_AC_Project_Left_Location
                    txtAC_ProjectFullRowCode.Location = txtAC_ProjectFullRowCode_Left_Location
                    txtAC_ProjectFullRowName.Location = txtAC_ProjectFullRowName_Left_Location
                    txtSearchAC_ExpenseCenter.Location = txtSearchAC_ExpenseCenter_Left_Location
                    txtAC_ExpenseCenterFullRowCode.Location = txtAC_ExpenseCenterFullRowCode_Left_Location
                    txtAC_ExpenseCenterFullRowName.Location = txtAC_ExpenseCenterFullRowName_Left_Location
                    ProgressBar_TempDocD.Location = ProgressBar_TempDocD_Left_Location
                    btnGN_Appendix.Location = btnGN_Appendix_Left_Location
                    btnSaveAndNew.Location = btnSaveAndNew_Left_Location
                    btnSaveAndClose.Location = btnSaveAndClose_Left_Location
                    btnExit.Location = btnExit_Left_Location

                    ' The anchors are swapped to suit the left-to-right layout. Controls placed
                    ' near the left edge stay there when the form is resized, and those on the
                    ' right, such as the date and amounts, move with the right edge.
                    lblDocNo.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    lblRowDesc.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    lblFarsiDate1.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    lblucfAC_Fix_DocHType_ID.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    ucfAC_Fix_DocHType_ID.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    btnAddArticles_Batch.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    chkShowArticles.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    chkAccountNotClear.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    chkArticleDesNotClear.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    chkBedTotNotClear.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    chkBesTotNotClear.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    chkAC_Project.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    chkAC_ExpenseCenter.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    chkAC_AccountFloat.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    btnSaveTempDocD.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    btnCancelEditMode.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    ' The balance-difference label and its box are anchored to the bottom right,
                    ' so they stay in the lower corner when the form grows.
                    lblBedAndBesVariance.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
                    txtBedAndBesVariance.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
                    ucfAC_AccountFloat.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    btnEdit_TempDocD.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    btnView_TempDocD.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    btnDelete_TempDocD.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    btnChangeSortInDocH_Up.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    btnChangeSortInDocH_Down.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    btnSelectArticles.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    btnCopy.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    btnPaste.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    btnFind.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    btnAddViaExcel.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    btnSaveExcel.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    txtDocNo.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    UcFarsiDate1.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    lblDocNoStar.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    lblFarsiDate1Star.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    lblucfAC_Fix_DocHType_IDStar.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    ' Text boxes anchored both left and right stretch with the form width, giving
                    ' long descriptions and names more room.
                    txtRowDesc.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                    txtSearch_AC_AccountTree.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    txtRowDesc_DocD.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                    ucBedTot.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    ucBesTot.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    txtFullRowCode.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    txtFullRowName.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                    txtSearch_AC_Project.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    txtAC_ProjectFullRowCode.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    txtAC_ProjectFullRowName.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                    txtSearchAC_ExpenseCenter.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    txtAC_ExpenseCenterFullRowCode.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    txtAC_ExpenseCenterFullRowName.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                    ProgressBar_TempDocD.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    ' The three last-level search controls get only anchors and no location, so
                    ' they keep their current positions.
                    AC_ucExpenseCenterLastLevelSearch1.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    AC_ucProjectLastLevelSearch1.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    AC_ucAccLastLevelSearch1.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    btnGN_Appendix.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    ' The save and close buttons stick to the bottom left, so they remain in the
                    ' bottom row as the form height changes.
                    btnSaveAndNew.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
                    btnSaveAndClose.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
                    btnExit.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left

                    ' In left-to-right mode the full account code is aligned to the left edge of
                    ' its box.
                    txtFullRowCode.TextAlign = HorizontalAlignment.Left

                ' Arabic keeps right-to-left, so no location or anchor changes are made. Controls
                ' keep the positions and anchors they already have.
                Case Language.Arabi
                    ucfAC_Fix_DocHType_ID.CurrentLanguage = MelriRia.Enums.Language.Arabi
                    ucfAC_AccountFloat.CurrentLanguage = MelriRia.Enums.Language.Arabi

                    RightToLeft = Windows.Forms.RightToLeft.Yes

                    Me.Text = "وثيقة"

                    lblDocNo.Text = "رقم"
                    lblRowDesc.Text = "وصف"
                    lblFarsiDate1.Text = "موعد"
                    lblucfAC_Fix_DocHType_ID.Text = "نوع"

                    ucfAC_Fix_DocHType_ID.FieldDescCaption = "اسم"

                    btnAddArticles_Batch.Text = ""
                    chkShowArticles.Text = "عرض التفاصيل"

                    chkAccountNotClear.Text = "حساب"
                    chkArticleDesNotClear.Text = "وصف"
                    chkBedTotNotClear.Text = "مدين"
                    chkBesTotNotClear.Text = "دائن"

                    chkAC_Project.Text = "مشروع"
                    chkAC_ExpenseCenter.Text = "مركز التكلفة"
                    chkAC_AccountFloat.Text = "تعويم حساب"

                    btnSaveTempDocD.Text = "حفظ التفاصيل"
                    btnCancelEditMode.Text = "إلغاء"

                    ucfAC_AccountFloat.FieldCodeCaption = "رمز تعويم حساب"
                    ucfAC_AccountFloat.FieldDescCaption = "اسم تعويم حساب"

                    lblBedAndBesVariance.Text = "وثيقة لم يتم التوازن"

                    btnEdit_TempDocD.Tooltip = "تحرير"
                    btnView_TempDocD.Tooltip = "عرض"
                    btnDelete_TempDocD.Tooltip = "حذف"

                    btnChangeSortInDocH_Up.Tooltip = "تحريك للأعلى"
                    btnChangeSortInDocH_Down.Tooltip = "تحريك للأسفل"

                    btnSelectArticles.Tooltip = "تحديد كافة السجلات"
                    ' The copy and paste tooltips keep their English wording in the Arabic branch.
                    btnCopy.Tooltip = "Copy"
                    btnPaste.Tooltip = "Paste"
                    btnFind.Tooltip = "البحث عن"
                    btnAddViaExcel.Tooltip = "نقل تفاصيل من ملف إكسل"
                    btnSaveExcel.Tooltip = "كما إكسل"

                    btnSaveAndNew.Text = "حفظ وجديد"
                    btnSaveAndClose.Text = "حفظ وأغلق"
                    btnExit.Text = "خروج"


                    '------------------------------------------

                    GridEX1.CurrentTable.Columns("AC_AccountTree_ID_C").Caption = "رمز الحساب"
                    ' The same column keys as in the English branch get Arabic headings, so both
                    ' branches depend on the same grid column set.
                    GridEX1.CurrentTable.Columns("AC_AccountTree_ID_N").Caption = "اسم الحساب"
                    GridEX1.CurrentTable.Columns("RowDesc").Caption = "وصف"
                    GridEX1.CurrentTable.Columns("Tot").Caption = "كمية"
                    GridEX1.CurrentTable.Columns("BedTot").Caption = "مدين"
                    GridEX1.CurrentTable.Columns("BesTot").Caption = "دائن"

                    GridEX1.CurrentTable.Columns("AC_AccountFloat_ID_N").Caption = "تعويم حساب"
                    GridEX1.CurrentTable.Columns("GN_Fix_Systems_ID_N").Caption = "نظام"
                    GridEX1.CurrentTable.Columns("AC_Fix_AutoDoc_ID_N").Caption = "عامل"

                    ' Any other CurrentLanguage value matches no Case, so nothing on the form
                    ' changes.
                    GridEX1.GroupByBoxInfoText = "اسحب رأس العمود إلى هنا مجموعة حسب هذا العمود."
                    GridEX1.RecordNavigatorText = "سجل|من"
                End Select
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
