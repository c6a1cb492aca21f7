' Runs the toolbar actions of the accounting document form. Copy reads the full record of each
' selected grid row through Select_By_RowID_TempDocD and stores it in the
' ClsGeneral.AC_Copy_Paste_DocD_ buffer. Paste walks that buffer and calls Insert_TempDocD for
' each filled slot, then reloads the grid with Fill_Grid. The batch buttons are driven by the
' document type picker: a type change shows the main batch button, and clicking it reveals the
' sub-buttons that call InsertBatch_CloseFinancialYear or InsertBatch_Eftetahieh. SaveData and
' SaveData_TempDocD validate, insert or update according to the header or detail form mode, clear
' the inputs and refresh the grids that show the result.
Imports System.Data
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.General
Imports ERP_WinFormApp.TS_NC_FrmNewDocH
Imports Janus.Windows.GridEX
Imports System.Data.SqlClient
Imports WelmeviaLibrary
Imports WelmeviaLibrary.Msg
Imports MelriRia
Imports ERP_DatabaseLayer.Accounting

Partial Public Class AC_FrmNewDocH
    Inherits System.Windows.Forms.Form

#Region " Variables "


#End Region

#Region " Controls "
#End Region

#Region " Copy & Paste "
    ''' <summary>
    ''' Fills the buffer that btnPaste_Click reads. Slot Index_ follows the order of the selection.
    ''' A slot stays Nothing when its row is not found, and paste skips Nothing slots.
    ''' </summary>
    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        If GridEX1.SelectedItems.Count = 0 Then Return
        Dim SelectedRowCount_, Index_ As Integer
        SelectedRowCount_ = GridEX1.SelectedItems.Count
        Try
            btnCopy.Enabled = False
            ' The whole form is disabled because Application.DoEvents inside the loop pumps
            ' messages. Without this, clicks could run other handlers while the copy is half done.
            Me.Enabled = False
            With ProgressBar_TempDocD
                .Visible = True
                .Maximum = SelectedRowCount_
                .Minimum = 0
                .Value = 0
            End With

            ' ReDim with the selected count gives upper bound Count, so Count + 1 slots. For
            ' example, 3 selected rows give slots 0..3, and slot 3 is never filled and stays
            ' Nothing.
            ReDim ClsGeneral.AC_Copy_Paste_DocD_(GridEX1.SelectedItems.Count)
            Dim DT_ As DataTable
            Dim Row_ As Janus.Windows.GridEX.GridEXSelectedItem
            Dim RowID_ As Int64

            Index_ = 0
            For Each Row_ In GridEX1.SelectedItems
                ' A missing or non-numeric RowID becomes -1 through the fallback argument, and
                ' that value is then used for the lookup.
                RowID_ = WelmeviaValidation.Validating.GetNumericValue(Row_.GetRow.Cells.Item("RowID").Value, -1)
                DT_ = Select_By_RowID_TempDocD(RowID_)
                ' Only a found row is copied. Missing numeric columns are stored as -1 and a
                ' missing description as an empty string, per the fallback arguments.
                If DT_.Rows.Count > 0 Then
                    ClsGeneral.AC_Copy_Paste_DocD_(Index_) = New Accounting.AC_Copy_Paste_DocD
                    With ClsGeneral.AC_Copy_Paste_DocD_(Index_)
                        .RowID = RowID_
                        .AC_AccountFloat_ID = WelmeviaValidation.Validating.GetNumericValue(DT_.Rows(0).Item("AC_AccountFloat_ID"), -1)
                        .AC_AccountTree_ID = WelmeviaValidation.Validating.GetNumericValue(DT_.Rows(0).Item("AC_AccountTree_ID"), -1)
                        .AC_ExpenseCenter_ID = WelmeviaValidation.Validating.GetNumericValue(DT_.Rows(0).Item("AC_ExpenseCenter_ID"), -1)
                        .AC_Project_ID = WelmeviaValidation.Validating.GetNumericValue(DT_.Rows(0).Item("AC_Project_ID"), -1)
                        .BedTot = WelmeviaValidation.Validating.GetNumericValue(DT_.Rows(0).Item("BedTot"), -1)
                        .BesTot = WelmeviaValidation.Validating.GetNumericValue(DT_.Rows(0).Item("BesTot"), -1)
                        .RowDesc = WelmeviaValidation.Validating.GetStringValue(DT_.Rows(0).Item("RowDesc"), "")
                        .Tot = WelmeviaValidation.Validating.GetNumericValue(DT_.Rows(0).Item("Tot"), -1)
                    End With
                End If
                ' Index_ advances even when no row was found. This keeps each slot matched to its
                ' selection position.
                Index_ += 1
                DT_ = Nothing
                With ProgressBar_TempDocD
                    .Value += 1
                End With
                Application.DoEvents()
            Next

        Catch ex As Exception
            ' On failure the buffer is reset to the same size with every slot empty. A later paste
            ' then inserts nothing instead of a partial copy.
            ReDim ClsGeneral.AC_Copy_Paste_DocD_(SelectedRowCount_)
            MessageBox.Show(ex.Message)
        Finally
            ProgressBar_TempDocD.Visible = False
            btnCopy.Enabled = True
            Me.Enabled = True
        End Try

    End Sub

    ''' <summary>
    ''' Any failure during paste is reported. Finally still hides the bar and restores the form.
    ''' </summary>
    Private Sub btnPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPaste.Click
        ' Set to True when at least one insert succeeds. Only then is the grid reloaded in
        ' Finally.
        Dim NoEmpty_ As Boolean = False
        Try
            btnPaste.Enabled = False
            Me.Enabled = False
            With ProgressBar_TempDocD
                .Visible = True
                ' The maximum comes from the buffer's upper bound, which includes the extra
                ' trailing slot made by the copy's ReDim.
                .Maximum = UBound(ClsGeneral.AC_Copy_Paste_DocD_)
                .Minimum = 0
                .Value = 0
            End With
            Dim Index_ As Integer
            For Index_ = 0 To UBound(ClsGeneral.AC_Copy_Paste_DocD_)
                ' Skips empty slots, which come from the trailing slot, from rows not found during
                ' copy, or from a copy that failed.
                If Not IsNothing(ClsGeneral.AC_Copy_Paste_DocD_(Index_)) Then
                    With ClsGeneral.AC_Copy_Paste_DocD_(Index_)

                        ' Each copied row is inserted as a new detail row of the Accounting
                        ' system, with -1 passed for the last three arguments. The stored RowID
                        ' and Tot are not passed on.
                        If Insert_TempDocD(.AC_AccountTree_ID, .AC_AccountFloat_ID, .AC_ExpenseCenter_ID, _
                        .AC_Project_ID, .BedTot, .BesTot, .RowDesc, ERP_Common.Enums.GN_Fix_Systems.Accounting, -1, -1, -1) Then NoEmpty_ = True

                    End With
                End If
                With ProgressBar_TempDocD
                    .Value += 1
                End With
                Application.DoEvents()
            Next

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            ProgressBar_TempDocD.Visible = False
            ' The grid is reloaded and moved to its last row only when something was inserted, so
            ' the user sees the pasted rows at the end.
            If NoEmpty_ = True Then
                Fill_Grid()
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveLast()
                End If
            End If
            btnPaste.Enabled = True
            Me.Enabled = True
        End Try
    End Sub

#End Region

#Region " Select Articles "
    ''' <summary>
    ''' Adds every grid row index to the selection, so a following copy takes all rows.
    ''' </summary>
    Private Sub btnSelectArticles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectArticles.Click
        Try
            btnSelectArticles.Enabled = False
            Dim Index_ As Integer
            For Index_ = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(Index_)
            Next

        Catch ex As Exception

        Finally
            btnSelectArticles.Enabled = True
        End Try
    End Sub
#End Region

#Region " Find New "
    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        ' Passes this form as the target and shows the finder modally, so this form waits until
        ' the finder is closed.
        Dim Frm As New AC_FrmFindInNewDocH
        With Frm
            .TargetForm_ = Me
            .ShowDialog()
        End With
    End Sub
#End Region

#Region " Project , Expence , DocD Free "
    ''' <summary>
    ''' Showing or hiding the project fields also sets whether they take a tab stop, so hidden
    ''' fields are skipped by the keyboard.
    ''' </summary>
    Private Sub chkAC_Project_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAC_Project.CheckedChanged
        txtSearch_AC_Project.TabStop = chkAC_Project.Checked
        txtSearch_AC_Project.Visible = chkAC_Project.Checked
        txtAC_ProjectFullRowCode.Visible = chkAC_Project.Checked
        txtAC_ProjectFullRowName.Visible = chkAC_Project.Checked
    End Sub

    Private Sub chkAC_ExpenseCenter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAC_ExpenseCenter.CheckedChanged
        txtSearchAC_ExpenseCenter.TabStop = chkAC_ExpenseCenter.Checked
        txtSearchAC_ExpenseCenter.Visible = chkAC_ExpenseCenter.Checked
        txtAC_ExpenseCenterFullRowCode.Visible = chkAC_ExpenseCenter.Checked
        txtAC_ExpenseCenterFullRowName.Visible = chkAC_ExpenseCenter.Checked
    End Sub
    Private Sub chkAC_AccountFloat_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkAC_AccountFloat.CheckedChanged
        ucfAC_AccountFloat.TabStop = chkAC_AccountFloat.Checked
        ucfAC_AccountFloat.Visible = chkAC_AccountFloat.Checked
    End Sub


#End Region

#Region " Add DocD via Excel "
    ''' <summary>
    ''' The Excel form gets a reference to this form and opens modeless, so both forms stay usable
    ''' at the same time.
    ''' </summary>
    Private Sub btnAddViaExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddViaExcel.Click
        Dim Frm As New AC_FrmNewDocD_ViaExcel
        With Frm
            .AC_FrmNewDocH_ = Me
            .Show()
        End With
    End Sub


    Private Sub btnSaveExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveExcel.Click
        Try
            ' Export failures are reported to the user.
            JanusGridEX.Save_In_XLS(GridEX1)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
#End Region

#Region " Click Appendix "
    Private Sub btnGN_Appendix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGN_Appendix.Click
        ' Stops unless the user has access to the appendix feature. The True argument is passed to
        ' the access check.
        If Not General.Functions.IsAccess(ERP_Common.Enums.Forms.AC_FrmNewDocH_Appendix, True) Then Return
        ' The appendix is linked to the form's RowID_, which is the header identifier used
        ' elsewhere in this form, together with the document number shown in the caption.
        Dim DocD_ID As Int64 = RowID_
        Dim AC_DocH_No_ As String = txtDocNo.Text
        Dim FormAppendix_ As New GN_FrmSelectAppendix
        Dim FrmAppendix_ As GN_FrmSelectAppendix = FormAppendix_
        With FrmAppendix_
            .IsShowMaximized = False
            .GN_Fix_AppendixType_ID_ = ERP_Common.Enums.GN_Fix_AppendixType.AC_DocH
            .DocumentID_ = DocD_ID
            .DocumentInfo_ = "ضمائم مربوط به سند حسابداری به شماره : " & AC_DocH_No_
            .FormMode_ = FormMode_
            .Show()
            .Focus()
        End With
    End Sub
#End Region

#Region " Batch "

    ''' <summary>
    ''' Hides and blanks the batch button first, so any type other than the three listed leaves it
    ''' hidden.
    ''' </summary>
    Private Sub ucfAC_Fix_DocHType_ID_selectedID_Changed() Handles ucfAC_Fix_DocHType_ID.selectedID_Changed
        Try
            btnAddArticles_Batch.Visible = False
            btnAddArticles_Batch.Text = ""
            Select Case ucfAC_Fix_DocHType_ID.ReturnId
                Case AC_Fix_DocHType.Bastan
                    ' For these three types the button appears only in new or edit mode, so
                    ' documents opened in any other mode get no batch actions.
                    If FormMode_ = ERP_Common.Enums.FrmNewEditModes.NewMode Or FormMode_ = ERP_Common.Enums.FrmNewEditModes.EditMode Then
                        btnAddArticles_Batch.Visible = True
                        btnAddArticles_Batch.Text = "انتقال مانده حسابهای موقت به سند جاری"
                    End If
                Case AC_Fix_DocHType.Bastan2
                    If FormMode_ = ERP_Common.Enums.FrmNewEditModes.NewMode Or FormMode_ = ERP_Common.Enums.FrmNewEditModes.EditMode Then
                        btnAddArticles_Batch.Visible = True
                        btnAddArticles_Batch.Text = "انتقال مانده حسابهای دائمی به سند جاری"
                    End If
                Case AC_Fix_DocHType.Eftetahieh
                    If (FormMode_ = ERP_Common.Enums.FrmNewEditModes.NewMode Or FormMode_ = ERP_Common.Enums.FrmNewEditModes.EditMode) Then
                        btnAddArticles_Batch.Visible = True
                        btnAddArticles_Batch.Text = "ثبت آرتیکلهای سند افتتاحیه"
                    End If
            End Select

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Resets all sub-buttons and then shows only the group for the current type: three for Bastan,
    ''' one for Bastan2, one for Eftetahieh. The dropdown is then opened.
    ''' </summary>
    Private Sub btnAddArticles_Batch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddArticles_Batch.Click
        Try
            btnAddArticles_Batch_T1.Visible = False
            btnAddArticles_Batch_T2.Visible = False
            btnAddArticles_Batch_T3.Visible = False

            btnAddArticles_Batch_F1.Visible = False

            btnAddArticles_Batch_E1.Visible = False

            Select Case ucfAC_Fix_DocHType_ID.ReturnId
                Case AC_Fix_DocHType.Bastan
                    btnAddArticles_Batch_T1.Visible = True
                    btnAddArticles_Batch_T2.Visible = True
                    btnAddArticles_Batch_T3.Visible = True
                Case AC_Fix_DocHType.Bastan2
                    btnAddArticles_Batch_F1.Visible = True
                Case AC_Fix_DocHType.Eftetahieh
                    btnAddArticles_Batch_E1.Visible = True
            End Select

            btnAddArticles_Batch.Expanded = True
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnAddArticles_Batch_T1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddArticles_Batch_T1.Click
        Try
            ' Returns when the user answers No. Otherwise the user's description is used for the
            ' generated articles, with an empty string when nothing usable is entered.
            If Question("آیا مانده حسابها منتقل شوند", "عملیات بستن حسابها") = MsgBoxResult.No Then Return
            Dim Row_Desc As String = WelmeviaValidation.Validating.GetStringValue(InputBox("شرح آرتیکلها را وارد کنید", "شرح آرتیکلها"), "")
            ' Closes with the temporary detail type and the Bastan header type.
            InsertBatch_CloseFinancialYear(AC_Fix_DocDType.Temp, AC_Fix_DocHType.Bastan, Row_Desc)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub btnAddArticles_Batch_T2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddArticles_Batch_T2.Click
        Try
            If Question("آیا مانده حسابها منتقل شوند", "عملیات بستن حسابها") = MsgBoxResult.No Then Return
            Dim Row_Desc As String = WelmeviaValidation.Validating.GetStringValue(InputBox("شرح آرتیکلها را وارد کنید", "شرح آرتیکلها"), "")
            ' Same as T1, except that 5 is passed as the second argument.
            InsertBatch_CloseFinancialYear(AC_Fix_DocDType.Temp, 5, Row_Desc)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnAddArticles_Batch_T3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddArticles_Batch_T3.Click
        Try
            If Question("آیا مانده حسابها منتقل شوند", "عملیات بستن حسابها") = MsgBoxResult.No Then Return
            Dim Row_Desc As String = WelmeviaValidation.Validating.GetStringValue(InputBox("شرح آرتیکلها را وارد کنید", "شرح آرتیکلها"), "")
            ' Same as T1, except that -1 is passed as the second argument.
            InsertBatch_CloseFinancialYear(AC_Fix_DocDType.Temp, -1, Row_Desc)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnAddArticles_Batch_F1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddArticles_Batch_F1.Click
        Try
            If Question("آیا مانده حسابها منتقل شوند", "عملیات بستن حسابها") = MsgBoxResult.No Then Return
            Dim Row_Desc As String = WelmeviaValidation.Validating.GetStringValue(InputBox("شرح آرتیکلها را وارد کنید", "شرح آرتیکلها"), "")
            ' Passes 2 as the detail type and -1 as the second argument.
            InsertBatch_CloseFinancialYear(2, -1, Row_Desc)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnAddArticles_Batch_E1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddArticles_Batch_E1.Click
        Try
            Dim WhereCondition_Company_, WhereCondition_FinancialYear_, Row_Desc As String
            WhereCondition_Company_ = ""
            WhereCondition_FinancialYear_ = ""
            ' Limits the year picker to years before the current one. For example, if the current
            ' year's RowID is 7, the filter is "AND (RowID < 7)".
            WhereCondition_FinancialYear_ &= "AND (RowID < " & PublicVariables.CurrentFinancialYearInfo_.RowID.ToString & ")" & vbCrLf
            Dim Frm As New AC_FrmReturnFinancialYear_ID
            With Frm
                .WhereCondition_Company = WhereCondition_Company_
                .WhereCondition_FinancialYear = WhereCondition_FinancialYear_
                .ShowDialog()
                ' Nothing is inserted unless the user picks a year. The selected year's id and the
                ' entered description then go to InsertBatch_Eftetahieh.
                If .IsSelected Then
                    Row_Desc = WelmeviaValidation.Validating.GetStringValue(InputBox("شرح آرتیکلها را وارد کنید", "شرح آرتیکلها"), "")
                    InsertBatch_Eftetahieh(.AC_FinancialYear_ID, Row_Desc)
                End If
            End With


        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

#End Region

#Region " DocH "

    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        ' The access check runs only in new mode. Edit mode goes straight to validation.
        If FormMode_ = Enums.FrmNewEditModes.NewMode Then If Not General.Functions.IsAccess(ERP_Common.Enums.Forms.AC_FrmNewDocH_New, True) Then Return
        If Not Validating_() Then Return
        Select Case FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.NewMode
                ' A failed insert or update returns early, so the form stays open with its data
                ' and no caller is refreshed.
                If Not INSERT_() Then Return
            Case ERP_Common.Enums.FrmNewEditModes.EditMode
                If Not UPDATE_() Then Return
        End Select
        ' Either closes the form or clears it for the next document, before the calling form is
        ' refreshed.
        If IsCloseAfterSave_ = True Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If
        ' Refreshes only the form this one was opened from, and only when that form is visible. In
        ' edit mode the saved row is then found by RowID_.
        Select Case CalledFormName_
            Case "AC_FrmSelectDocH"
                If AC_FrmSelectDocH.Visible Then
                    AC_FrmSelectDocH.Fill_Grid()
                    If FormMode_ = ERP_Common.Enums.FrmNewEditModes.EditMode Then
                        AC_FrmSelectDocH.GridEX1.Find(AC_FrmSelectDocH.GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
            Case "AC_FrmReportDaftarRozname"
                If AC_FrmReportDaftarRozname.Visible Then
                    ' The journal report is reloaded only if the user agrees, and there the row is
                    ' matched on its AC_DocH_ID column.
                    If Msg.Question("اطلاعات دفتر روزنامه تغییر یافته است، آیا اطلاعات جدید بازیابی شوند", "توجه") = MsgBoxResult.Yes Then
                        AC_FrmReportDaftarRozname.Fill_Grid()
                        If FormMode_ = ERP_Common.Enums.FrmNewEditModes.EditMode Then
                            AC_FrmReportDaftarRozname.GridEX1.Find(AC_FrmReportDaftarRozname.GridEX1.CurrentTable.Columns("AC_DocH_ID"), ConditionOperator.Equal, RowID_, -1, 1)
                        End If
                    End If
                End If
        End Select

        ' In workflow mode the cartable grid is reloaded and positioned on the current process
        ' step.
        If WorkflowMode Then
            If WF_FrmCartable.Visible Then
                WF_FrmCartable.Fill_Grid()
                WF_FrmCartable.GridEX1.Find(WF_FrmCartable.GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, WF_WorkParams_.WF_ProcessStep_ID, -1, 1)
            End If
        End If
    End Sub


#End Region

#Region " DocD "
    ''' <summary>
    ''' Saves the detail row being edited, with the same validate, insert or update, clear and
    ''' refresh order that the header save uses.
    ''' </summary>
    Private Sub SaveData_TempDocD()
        If Not Validating_TempDocD() Then Return
        Dim TypeMode_ As String = ""
        Select Case FormMode_TempDocD_
            Case ERP_Common.Enums.FrmNewEditModes.NewMode
                ' A new detail row takes its values from the lookup controls and amount fields,
                ' with a trimmed description. A failed insert returns before anything is cleared.
                If Not Insert_TempDocD(AC_ucAccLastLevelSearch1.AC_AccountTree_ID, ucfAC_AccountFloat.ReturnId, _
                AC_ucExpenseCenterLastLevelSearch1.AC_ExpenseCenter_ID, AC_ucProjectLastLevelSearch1.AC_Project_ID, _
                ucBedTot.Value, ucBesTot.Value, txtRowDesc_DocD.Text.Trim, ERP_Common.Enums.GN_Fix_Systems.Accounting, -1, -1, -1) Then Return
                TypeMode_ = "INSERT"
            Case ERP_Common.Enums.FrmNewEditModes.EditMode
                ' Edit mode updates the row held in RowID_TempDocD_, using the same control values
                ' as an insert.
                If Not Update_TempDocD(RowID_TempDocD_, AC_ucAccLastLevelSearch1.AC_AccountTree_ID, ucfAC_AccountFloat.ReturnId, _
                AC_ucExpenseCenterLastLevelSearch1.AC_ExpenseCenter_ID, AC_ucProjectLastLevelSearch1.AC_Project_ID, _
                ucBedTot.Value, ucBesTot.Value, txtRowDesc_DocD.Text.Trim) Then Return
                TypeMode_ = "UPDATE"
        End Select
        ' The inputs are cleared before the grid reload, so the form is ready for the next row.
        CLEAR_DATA_TempDocD()

        Fill_Grid()
        ' Moves to the last row only after an insert, so the new row comes into view. After an
        ' update the grid keeps its position.
        If TypeMode_ = "INSERT" Then GridEX1.MoveLast()
    End Sub

#End Region

End Class
