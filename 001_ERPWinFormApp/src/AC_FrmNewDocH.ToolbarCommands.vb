Imports WelmeviaLibrary
Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_Common.PublicVariables

Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.Accounting

Imports Janus.Windows.GridEX

Imports FastReport
Imports FastReport.Data
Imports ERP_WinFormApp.DotNetBarMng
Imports DevComponents.DotNetBar
Partial Public Class AC_FrmNewDocH
    Inherits System.Windows.Forms.Form

#Region "GridEX1 / Copy,Paste"

    ''' <summary>
    ''' Copies the selected voucher lines into the AC_Copy_Paste_DocD_ array so btnPaste_Click can
    ''' insert them again later. Each line is re-read from the temp table by its RowID rather than
    ''' taken from the grid cells, so the stored values are the saved ones and not just what the
    ''' grid displays.
    ''' </summary>
    Private Sub btnCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        ' With no selection there is nothing to copy, and the array from the last copy is kept as
        ' it was.
        If GridEX1.SelectedItems.Count = 0 Then Exit Sub

        Dim SelectItemsCount = GridEX1.SelectedItems.Count
        Dim EcoRowID As Long
        Dim dt As DataTable

        Dim i As Integer

        Try
            ' The form is disabled during the loop because Application.DoEvents below lets queued
            ' clicks run; a second copy or a paste could otherwise start while the array is only
            ' half filled.
            btnCopy.Enabled = False
            Me.Enabled = False

            With ProgressBar_TempDocD
                .Visible = True
                .Maximum = SelectItemsCount
                .Minimum = 0
                .Value = 0
            End With

            ' ReDim with an upper bound of Count gives Count + 1 slots. For example, 3 selected
            ' rows give slots 0 to 3, and slot 3 is always left as Nothing. Any earlier copy is
            ' discarded here.
            ReDim ClsGeneral.AC_Copy_Paste_DocD_(GridEX1.SelectedItems.Count)

            i = 0
            For Each row As GridEXSelectedItem In GridEX1.SelectedItems
                ' GetNumericValue turns an empty or non-numeric RowID cell into a number before
                ' the conversion to Long, so the lookup gets an ID even for odd cell values.
                EcoRowID = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(row.GetRow.Cells("RowID").Value))
                dt = Select_By_RowID_TempDocD(EcoRowID)

                ' When the lookup returns no row, the slot stays Nothing. btnPaste_Click skips
                ' Nothing slots, so a line that has vanished from the temp table is silently left
                ' out.
                If dt.Rows.Count > 0 Then
                    ClsGeneral.AC_Copy_Paste_DocD_(i) = New AC_Copy_Paste_DocD
                    With ClsGeneral.AC_Copy_Paste_DocD_(i)

                        .RowID = EcoRowID
                        .AC_AccountFloat_ID = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("AC_AccountFloat_ID"), -1))
                        .AC_AccountTree_ID = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("AC_AccountTree_ID"), -1))
                        .AC_ExpenseCenter_ID = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("AC_ExpenseCenter_ID"), -1))
                        .AC_Project_ID = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("AC_Project_ID"), -1))
                        .BedTot = WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("BedTot"))
                        .BesTot = WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("BesTot"))
                        .RowDesc = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("RowDesc"))
                        .Tot = WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("Tot"))

                    End With
                End If

                ' i moves on whether or not the row was found, so slot positions follow the order
                ' of the selection and may contain gaps.
                i += 1
                dt = Nothing

                With ProgressBar_TempDocD
                    .Value += 1
                End With
                ' DoEvents repaints the progress bar between database reads; without it the bar
                ' would only show its final state.
                Application.DoEvents()
            Next

        Catch ex As Exception
            ReDim ClsGeneral.AC_Copy_Paste_DocD_(SelectItemsCount)
            Msg.Err(ex.Message, "خطا")
        Finally
            ' Runs on success and on error alike, so the form never stays disabled and the
            ' progress bar never stays visible.
            ProgressBar_TempDocD.Visible = False
            btnCopy.Enabled = True
            Me.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Inserts every copied line from AC_Copy_Paste_DocD_ as a new temp voucher line. The grid is
    ''' refilled only if at least one insert reports success.
    ''' </summary>
    Private Sub btnPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPaste.Click
        Dim RefreshData As Boolean = False

        Try
            btnPaste.Enabled = False
            Me.Enabled = False

            With ProgressBar_TempDocD
                .Visible = True
                ' The maximum is the array's upper bound, which is one more than the number of
                ' copied lines because of the extra slot that btnCopy_Click leaves.
                .Maximum = UBound(ClsGeneral.AC_Copy_Paste_DocD_)
                .Minimum = 0
                .Value = 0
            End With

            For i As Integer = 0 To UBound(ClsGeneral.AC_Copy_Paste_DocD_)
                ' Skips the trailing empty slot and any slot whose source row was not found during
                ' the copy.
                If Not IsNothing(ClsGeneral.AC_Copy_Paste_DocD_(i)) Then
                    With ClsGeneral.AC_Copy_Paste_DocD_(i)
                        ' Only the account, float, expense centre, project, debit, credit and
                        ' description values are passed. The copied RowID and Tot are not used,
                        ' and the fixed system is always Accounting with -1 for the last three
                        ' arguments.
                        If Insert_TempDocD(.AC_AccountTree_ID, _
                                           .AC_AccountFloat_ID, _
                                           .AC_ExpenseCenter_ID, _
                                           .AC_Project_ID, _
                                           .BedTot, _
                                           .BesTot, _
                                           .RowDesc, _
                                           Enums.GN_Fix_Systems.Accounting, -1, -1, -1) = True Then
                            RefreshData = True
                        End If
                    End With
                End If

                With ProgressBar_TempDocD
                    .Value += 1
                End With
                Application.DoEvents()
            Next

        Catch ex As Exception
            Msg.Err(ex.Message, "خطا")
        Finally
            ProgressBar_TempDocD.Visible = False
            ' Refilling the grid only when something was inserted avoids a needless reload after
            ' an empty or failed paste.
            If RefreshData = True Then
                Fill_Grid()

                If GridEX1.RowCount > 0 Then
                    ' Moves to the last row so the user can see the pasted lines.
                    GridEX1.MoveLast()
                End If
            End If

            btnPaste.Enabled = True
            Me.Enabled = True
        End Try

    End Sub

    ''' <summary>
    ''' Selects every grid row by index, from 0 to RowCount - 1, so that a following copy takes the
    ''' whole voucher. With zero rows the loop does not run.
    ''' </summary>
    Private Sub btnSelectArticles_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectArticles.Click
        Try
            btnSelectArticles.Enabled = False

            For i As Integer = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(i)
            Next


        Catch ex As Exception

        Finally
            btnSelectArticles.Enabled = True
        End Try
    End Sub

#End Region

#Region "GridEX1 / Find"

    ''' <summary>
    ''' Opens the search dialog modally and gives it this form as TargetForm_, so the dialog can
    ''' work on this form's grid while the form itself waits.
    ''' </summary>
    Private Sub btnFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFind.Click
        Dim F As New AC_FrmFindInNewDocH
        With F
            .TargetForm_ = Me
            .ShowDialog()
            .Dispose()
        End With

    End Sub

#End Region

#Region "PanelTop / chk"

    ''' <summary>
    ''' TabStop is tied to Visible in each of these handlers, so the project fields are shown and
    ''' hidden together and leave the tab order while they are hidden.
    ''' </summary>
    Private Sub chkAC_Project_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAC_Project.CheckedChanged
        txtSearch_AC_Project.TabStop = chkAC_Project.Checked
        txtSearch_AC_Project.Visible = chkAC_Project.Checked
        txtAC_ProjectFullRowCode.Visible = chkAC_Project.Checked
        txtAC_ProjectFullRowName.Visible = chkAC_Project.Checked
    End Sub

    Private Sub chkAC_ExpenseCenter_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAC_ExpenseCenter.CheckedChanged
        txtSearchAC_ExpenseCenter.TabStop = chkAC_ExpenseCenter.Checked
        txtSearchAC_ExpenseCenter.Visible = chkAC_ExpenseCenter.Checked
        txtAC_ExpenseCenterFullRowCode.Visible = chkAC_ExpenseCenter.Checked
        txtAC_ExpenseCenterFullRowName.Visible = chkAC_ExpenseCenter.Checked
    End Sub

    ''' <summary>
    ''' The float account selector follows the same pattern as the project and expense centre fields
    ''' above.
    ''' </summary>
    Private Sub chkAC_AccountFloat_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAC_AccountFloat.CheckedChanged
        ucfAC_AccountFloat.TabStop = chkAC_AccountFloat.Checked
        ucfAC_AccountFloat.Visible = chkAC_AccountFloat.Checked
    End Sub

#End Region

#Region "Excel"

    ''' <summary>
    ''' Opens the Excel import form without blocking and gives it a reference to this form as
    ''' AC_FrmNewDocH_. Because Show is used instead of ShowDialog, the user can keep working here
    ''' while the import form is open.
    ''' </summary>
    Private Sub btnAddViaExcel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddViaExcel.Click
        Dim FrmNewDocD_ViaExcel As New AC_FrmNewDocD_ViaExcel
        FrmNewDocD_ViaExcel.AC_FrmNewDocH_ = Me
        FrmNewDocD_ViaExcel.Show()

    End Sub

    Private Sub btnSaveExcel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveExcel.Click
        Try
            JanusGridEX.Save_In_XLS(GridEX1)
        Catch ex As Exception
            Msg.Err(ex.Message, "خطا")
        End Try
    End Sub

#End Region

#Region "Print/GN_Appendix"

    ''' <summary>
    ''' Opens the attachment list for the current voucher, keyed by RowID_ and the appendix type
    ''' Accounting_DocH. Access right 4006 is checked first, and the form exits when that check
    ''' returns False.
    ''' </summary>
    Private Sub btnGN_Appendix_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGN_Appendix.Click
        If Not Functions.IsAccess(Enums.Forms.AC_FrmNewDocH_Appendix, True) Then Exit Sub

        ' The ID and number are read once before the dialog is built, so the dialog shows the
        ' values as they were when it was opened.
        Dim DocID = RowID_
        Dim DocNo = txtDocNo.Text

        Dim F As New GN_FrmSelectAppendix
        With F
            .IsShowMaximized = False
            .GN_Fix_AppendixType_ID_ = GN_Fix_AppendixType.Accounting_DocH
            .DocumentID_ = DocID
            ' The caption is set only for Farsi, English and Arabic; for any other language
            ' DocumentInfo_ keeps whatever value the dialog starts with.
            Select Case CurrentLanguage
                Case Language.Farsi
                    .DocumentInfo_ = "ضمائم مربوط به سند حسابداری به شماره : " & DocNo
                Case Language.English
                    .DocumentInfo_ = "Appendices relating to the accounting document number : " & DocNo
                Case Language.Arabic
                    .DocumentInfo_ = "الملاحق المتعلقة بعدد ثيقة محاسبية : " & DocNo
            End Select
            ' Passes the form mode on to the attachment dialog.
            .FormMode_ = FormMode_
            .Show()
            .Focus()
        End With
    End Sub

#End Region


#Region "Batch Operation"
    ''' <summary>
    ''' Runs whenever the voucher header type changes. The batch button is always hidden and blanked
    ''' first, so any type other than Other, Closing or Opening leaves it hidden.
    ''' </summary>
    Private Sub ucfAC_Fix_DocHType_ID_selectedID_Changed() Handles ucfAC_Fix_DocHType_ID.selectedID_Changed
        Try
            btnAddArticles_Batch.Visible = False
            btnAddArticles_Batch.Text = ""

            Select Case ucfAC_Fix_DocHType_ID.ReturnId
                Case GN_Fix_DocHType.Other    'Kind=4 : سند سایر
                    ' The batch button is shown only in New or Edit mode; in any other mode it
                    ' stays hidden even for these three voucher types.
                    If FormMode_ = FrmNewEditModes.NewMode Or _
                       FormMode_ = FrmNewEditModes.EditMode Then
                        btnAddArticles_Batch.Visible = True
                        Select Case CurrentLanguage
                            Case Language.Farsi : btnAddArticles_Batch.Text = "انتقال مانده حسابهای موقت به سند جاری"
                            Case Language.English : btnAddArticles_Batch.Text = "Been transferred to the provisional accounts"
                            Case Language.Arabic : btnAddArticles_Batch.Text = "تم نقلها إلى حسابات المؤقت"
                        End Select
                    End If
                Case GN_Fix_DocHType.Closing    'Kind=3 : سند اختتامیه
                    If FormMode_ = FrmNewEditModes.NewMode Or _
                  FormMode_ = FrmNewEditModes.EditMode Then
                        btnAddArticles_Batch.Visible = True
                        Select Case CurrentLanguage
                            Case Language.Farsi : btnAddArticles_Batch.Text = "انتقال مانده حسابهای دائمی به سند جاری"
                            Case Language.English : btnAddArticles_Batch.Text = "Permanent accounts balance transfer"
                            Case Language.Arabic : btnAddArticles_Batch.Text = "حسابات دائمة تحويل الرصيد"
                        End Select
                    End If

                Case GN_Fix_DocHType.Openning  'Kind=2 : سند افتتاحیه
                    If FormMode_ = FrmNewEditModes.NewMode Or _
                  FormMode_ = FrmNewEditModes.EditMode Then
                        btnAddArticles_Batch.Visible = True
                        Select Case CurrentLanguage
                            Case Language.Farsi : btnAddArticles_Batch.Text = "ثبت آرتیکلهای سند افتتاحیه"
                            Case Language.English : btnAddArticles_Batch.Text = "Add Opening document details"
                            Case Language.Arabic : btnAddArticles_Batch.Text = "إضافة افتتاح تفاصيل الوثيقة"
                        End Select
                    End If
            End Select

        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Shows only the sub-buttons that belong to the selected voucher type: Other gives T1, T2 and
    ''' T3, Closing gives F1, and Opening gives E1. It then expands the button so its drop-down list
    ''' opens.
    ''' </summary>
    Private Sub btnAddArticles_Batch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddArticles_Batch.Click
        Try
            ' All five sub-buttons are hidden first, so none are left over from a previously
            ' selected type.
            btnAddArticles_Batch_T1.Visible = False
            btnAddArticles_Batch_T2.Visible = False
            btnAddArticles_Batch_T3.Visible = False
            btnAddArticles_Batch_F1.Visible = False
            btnAddArticles_Batch_E1.Visible = False

            Select Case ucfAC_Fix_DocHType_ID.ReturnId
                Case GN_Fix_DocHType.Other    'Kind=4 : سند سایر
                    btnAddArticles_Batch_T1.Visible = True
                    btnAddArticles_Batch_T2.Visible = True
                    btnAddArticles_Batch_T3.Visible = True

                Case GN_Fix_DocHType.Closing    'Kind=3 : سند اختتامیه
                    btnAddArticles_Batch_F1.Visible = True

                Case GN_Fix_DocHType.Openning  'Kind=2 : سند افتتاحیه
                    btnAddArticles_Batch_E1.Visible = True
            End Select

            btnAddArticles_Batch.Expanded = True

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Asks for confirmation, then for a description, and calls InsertBatch_CloseFinancialYear with
    ''' header type Closing and doc kind DocH_Misc_Trades. T2 and T3 follow the same steps with a
    ''' different doc kind.
    ''' </summary>
    Private Sub btnAddArticles_Batch_T1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddArticles_Batch_T1.Click
        Try
            Dim ArticlesText = ""
            Select Case CurrentLanguage
                Case Language.Farsi
                    If Msg.Question("آیا مانده حسابها منتقل شوند", "عملیات بستن حسابها") = MsgBoxResult.No Then Exit Sub
                    ' InputBox returns an empty string when it is cancelled, so cancelling here
                    ' still goes ahead with an empty description. Only the No answer to the
                    ' question above stops the operation.
                    ArticlesText = WelmeviaValidation.Validating.GetStringValue(InputBox("شرح آرتیکلها را وارد کنید", "شرح آرتیکلها", ""))
                Case Language.English
                    If Msg.Question("Account balances are transferred to you?", "Closing operations") = MsgBoxResult.No Then Exit Sub
                    ArticlesText = WelmeviaValidation.Validating.GetStringValue(InputBox("Enter detailed description.", "Description of Items", ""))
                Case Language.Arabic
                    If Msg.Question("يتم نقل أرصدة الحسابات بالنسبة لك", "عمليات إغلاق") = MsgBoxResult.No Then Exit Sub
                    ArticlesText = WelmeviaValidation.Validating.GetStringValue(InputBox("أدخل صفا مفصلا", "وصف الأصناف", ""))
            End Select

            ' The Closing header type is passed even though this button is offered on vouchers of
            ' type Other.
            InsertBatch_CloseFinancialYear(GN_Fix_DocHType.Closing, _
                                           GN_Fix_DocKind.DocH_Misc_Trades, ArticlesText)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnAddArticles_Batch_T2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddArticles_Batch_T2.Click
        Try
            Dim ArticlesText = ""
            Select Case CurrentLanguage
                Case Language.Farsi
                    If Msg.Question("آیا مانده حسابها منتقل شوند", "عملیات بستن حسابها") = MsgBoxResult.No Then Exit Sub
                    ArticlesText = WelmeviaValidation.Validating.GetStringValue(InputBox("شرح آرتیکلها را وارد کنید", "شرح آرتیکلها", ""))
                Case Language.English
                    If Msg.Question("Account balances are transferred to you?", "Closing operations") = MsgBoxResult.No Then Exit Sub
                    ArticlesText = WelmeviaValidation.Validating.GetStringValue(InputBox("Enter detailed description.", "Description of Items", ""))
                Case Language.Arabic
                    If Msg.Question("يتم نقل أرصدة الحسابات بالنسبة لك", "عمليات إغلاق") = MsgBoxResult.No Then Exit Sub
                    ArticlesText = WelmeviaValidation.Validating.GetStringValue(InputBox("أدخل صفا مفصلا", "وصف الأصناف", ""))
            End Select

            ' Same as T1, but with doc kind DocH_Cash_Trades.
            InsertBatch_CloseFinancialYear(GN_Fix_DocHType.Closing, _
                                           GN_Fix_DocKind.DocH_Cash_Trades, ArticlesText)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnAddArticles_Batch_T3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddArticles_Batch_T3.Click
        Try
            Dim ArticlesText = ""
            Select Case CurrentLanguage
                Case Language.Farsi
                    If Msg.Question("آیا مانده حسابها منتقل شوند", "عملیات بستن حسابها") = MsgBoxResult.No Then Exit Sub
                    ArticlesText = WelmeviaValidation.Validating.GetStringValue(InputBox("شرح آرتیکلها را وارد کنید", "شرح آرتیکلها", ""))
                Case Language.English
                    If Msg.Question("Account balances are transferred to you?", "Closing operations") = MsgBoxResult.No Then Exit Sub
                    ArticlesText = WelmeviaValidation.Validating.GetStringValue(InputBox("Enter detailed description.", "Description of Items", ""))
                Case Language.Arabic
                    If Msg.Question("يتم نقل أرصدة الحسابات بالنسبة لك", "عمليات إغلاق") = MsgBoxResult.No Then Exit Sub
                    ArticlesText = WelmeviaValidation.Validating.GetStringValue(InputBox("أدخل صفا مفصلا", "وصف الأصناف", ""))
            End Select

            ' Passes -1 as the doc kind instead of a specific GN_Fix_DocKind value.
            InsertBatch_CloseFinancialYear(GN_Fix_DocHType.Closing, _
                                           -1, ArticlesText)

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' This button is offered on Closing vouchers, yet it passes Openning as the header type and -1
    ''' as the doc kind.
    ''' </summary>
    Private Sub btnAddArticles_Batch_F1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddArticles_Batch_F1.Click
        Try
            Dim ArticlesText = ""
            Select Case CurrentLanguage
                Case Language.Farsi
                    If Msg.Question("آیا مانده حسابها منتقل شوند", "عملیات بستن حسابها") = MsgBoxResult.No Then Exit Sub
                    ArticlesText = WelmeviaValidation.Validating.GetStringValue(InputBox("شرح آرتیکلها را وارد کنید", "شرح آرتیکلها", ""))
                Case Language.English
                    If Msg.Question("Account balances are transferred to you?", "Closing operations") = MsgBoxResult.No Then Exit Sub
                    ArticlesText = WelmeviaValidation.Validating.GetStringValue(InputBox("Enter detailed description.", "Description of Items", ""))
                Case Language.Arabic
                    If Msg.Question("يتم نقل أرصدة الحسابات بالنسبة لك", "عمليات إغلاق") = MsgBoxResult.No Then Exit Sub
                    ArticlesText = WelmeviaValidation.Validating.GetStringValue(InputBox("أدخل صفا مفصلا", "وصف الأصناف", ""))
            End Select

            InsertBatch_CloseFinancialYear(GN_Fix_DocHType.Openning, _
                                           -1, ArticlesText)

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Lets the user pick an earlier financial year, asks for a description and calls
    ''' InsertBatch_Eftetahieh with the chosen year's ID. Unlike the T and F buttons, it asks no
    ''' Yes/No question first.
    ''' </summary>
    Private Sub btnAddArticles_Batch_E1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddArticles_Batch_E1.Click
        Try
            Dim WhereCondition_Company = ""
            Dim WhereCondition_FinancialYear = ""

            ' Limits the year picker to years whose RowID is below the current year's RowID. For
            ' example, a current RowID of 7 gives the filter "AND (RowID < 7)". The company filter
            ' is left empty, so it adds no restriction.
            WhereCondition_FinancialYear += "AND (RowID < " & CurrentFinancialYearInfo_.RowID.ToString & ")" & vbCrLf

            Dim frmReturnFinancialYear_ID As New AC_FrmReturnFinancialYear_ID
            With frmReturnFinancialYear_ID
                .ApplyLanguage()
                .WhereCondition_Company = WhereCondition_Company
                .WhereCondition_FinancialYear = WhereCondition_FinancialYear
                .ShowDialog()
                ' Nothing is inserted unless a year was actually chosen in the dialog.
                If .IsSelected = True Then
                    Dim InitText = ""
                    Select Case CurrentLanguage
                        Case Language.Farsi
                            InitText = WelmeviaValidation.Validating.GetStringValue(InputBox("شرح آرتیکلها را وارد کنید", "شرح آرتیکلها", ""))
                        Case Language.English
                            InitText = WelmeviaValidation.Validating.GetStringValue(InputBox("Enter detailed description.", "Description of Items", ""))
                        Case Language.Arabic
                            InitText = WelmeviaValidation.Validating.GetStringValue(InputBox("أدخل صفا مفصلا", "وصف الأصناف", ""))
                    End Select

                    InsertBatch_Eftetahieh(.AC_FinancialYear_ID, InitText)
                End If
                .Dispose()
            End With

        Catch ex As Exception

        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Hides or shows the voucher line entry panel and rearranges the toolbar and grid to match.
    ''' Panel_GridEX1_MaxSize, Panel_GridEX1_MinSize and PanelToolBar_DefaultLocation are used only
    ''' as templates for heights and positions.
    ''' </summary>
    Private Sub chkShowArticles_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowArticles.CheckedChanged
        If chkShowArticles.Checked = False Then

            PanelDocD.Visible = False
            ' The toolbar takes the place of the hidden panel, and the grid is placed 2 pixels
            ' below it and given the taller height, so the grid fills the freed space.
            PanelToolBar.Location = PanelDocD.Location
            GridEX1.Location = New Point(PanelToolBar.Left, PanelToolBar.Bottom + 2)
            GridEX1.Size = New Size(GridEX1.Width, Panel_GridEX1_MaxSize.Height)

        Else

            PanelDocD.Visible = True
            ' Restores the default toolbar position and the shorter grid height so the grid fits
            ' below the panel again.
            PanelToolBar.Location = PanelToolBar_DefaultLocation.Location
            GridEX1.Location = New Point(PanelToolBar.Left, PanelToolBar.Bottom + 2)
            GridEX1.Size = New Size(GridEX1.Width, Panel_GridEX1_MinSize.Height)

        End If
    End Sub

#Region "SaveData"

    ''' <summary>
    ''' Checks access, validates, then inserts or updates the voucher. It then closes or clears the
    ''' form and refreshes whichever form opened it. Any failed step exits before the form is closed
    ''' or any other list is refreshed.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If FormMode_ = FrmNewEditModes.NewMode Then
            ' Access right 1008 is checked only for new vouchers; editing does not check it here.
            If Functions.IsAccess(Enums.Forms.AC_FrmNewDocH_New, True) = False Then Exit Sub
        End If

        ' Validation runs before any write, so a voucher that fails validation is neither inserted
        ' nor updated.
        If Validating_() = False Then Exit Sub

        Select Case FormMode_
            Case FrmNewEditModes.NewMode
                ' When INSERT_ or UPDATE_ returns False the method stops, so the form stays open
                ' with its data and the caller is not refreshed.
                If INSERT_() = False Then Exit Sub
            Case FrmNewEditModes.EditMode
                If UPDATE_() = False Then Exit Sub
        End Select

        ' Saving and closing ends the form; otherwise CLEAR_DATA_ is called so another voucher can
        ' be entered.
        If IsCloseAfterSave_ = True Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If

        ' CalledFormName_ decides which list is refreshed; any other name refreshes none. Each
        ' list is refreshed only if it is still visible.
        Select Case CalledFormName_
            Case "AC_FrmSelectDocH"
                If AC_FrmSelectDocH.Visible = True Then
                    AC_FrmSelectDocH.Fill_Grid()
                    ' After an edit, the edited voucher is found again by RowID_ so it stays
                    ' selected. New vouchers are not searched for.
                    If FormMode_ = FrmNewEditModes.EditMode Then
                        AC_FrmSelectDocH.GridEX1.Find(AC_FrmSelectDocH.GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If

            Case "AC_FrmReportDaftarRozname"
                If AC_FrmReportDaftarRozname.Visible = True Then
                    ' Here the user is asked before the journal report is reloaded, because
                    ' refilling a large report may take time. The column searched is AC_DocH_ID
                    ' instead of RowID.
                    If Msg.Question("اطلاعات دفتر روزنامه تغییر یافته است، آیا اطلاعات جدید بازیابی شوند", "توجه") = MsgBoxResult.Yes Then
                        AC_FrmReportDaftarRozname.Fill_Grid()
                        If FormMode_ = FrmNewEditModes.EditMode Then
                            AC_FrmReportDaftarRozname.GridEX1.Find(AC_FrmReportDaftarRozname.GridEX1.CurrentTable.Columns("AC_DocH_ID"), ConditionOperator.Equal, RowID_, -1, 1)
                        End If
                    End If
                End If
        End Select

        ' In workflow mode the cartable is refreshed too, and its current process step is found
        ' again by WF_ProcessStep_ID rather than by the voucher ID.
        If WorkflowMode Then
            If WF_FrmCartable.Visible = True Then
                WF_FrmCartable.Fill_Grid()
                WF_FrmCartable.GridEX1.Find(WF_FrmCartable.GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, WF_WorkParams_.WF_ProcessStep_ID, -1, 1)
            End If
        End If
    End Sub

#End Region


End Class
