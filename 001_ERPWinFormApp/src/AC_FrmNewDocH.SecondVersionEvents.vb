' Event handlers for the accounting document entry form. They cover saving the header, keyboard
' shortcuts, cleanup on close, entering article rows through the account, project and
' expense-center search controls, and the grid of TempDocD rows with view, edit, delete and
' reorder. The save buttons hand off to SaveData and SaveData_TempDocD. Grid actions that change
' rows finish with Fill_Grid so the grid is reloaded from storage. FormMode_TempDocD_ is shared
' state: the view toggle sets it, and grid navigation reads it to decide whether the entry fields
' follow the selected row. Closing the form releases the record lock held in edit mode, closes
' cn_Temp and saves settings.
Imports System.Data.SqlClient
Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.Accounting
Imports DevComponents.DotNetBar.Controls
Imports Janus.Windows.GridEX
Imports WelmeviaLibrary

Partial Public Class AC_FrmNewDocH
    Inherits System.Windows.Forms.Form

#Region "Events"

    ''' <summary>
    ''' Close raises FormClosing, so the lock release, connection cleanup and settings save in
    ''' ThisForm_FormClosing also run for this button.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click

        ' The button is disabled while SaveData runs, so a repeated click cannot start a second
        ' save before the first returns. It is enabled again once SaveData comes back. The False
        ' argument is the one difference from Save-and-close, which passes True.
        btnSaveAndNew.Enabled = False
        SaveData(False)
        btnSaveAndNew.Enabled = True

    End Sub


    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click

        ' Same disable/save/enable pattern as Save-and-new, but SaveData receives True.
        btnSaveAndClose.Enabled = False
        SaveData(True)
        btnSaveAndClose.Enabled = True

    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only edit mode releases the AC_DocH lock for RowID_, so forms opened in other modes
        ' leave locks alone.
        If Me.FormMode_ = FrmNewEditModes.EditMode Then
            General.Operations.Unlock_Recod(GN_Fix_LockedRecordsType.AC_DocH, Me.RowID_)
        End If

        ' The connection is closed and dropped only when it is open. SaveSettings runs on every
        ' close regardless.
        If Me.cn_Temp.State = ConnectionState.Open Then
            Me.cn_Temp.Close()
            Me.cn_Temp = Nothing
        End If

        Me.SaveSettings()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Escape
                ' Escape is consumed only while the cancel-edit button is visible; otherwise the
                ' key passes through untouched.
                If btnCancelEditMode.Visible Then
                    e.Handled = True
                    e.SuppressKeyPress = True
                    btnCancelEditMode.PerformClick()
                End If
            ' F2, F3 and F8 go through PerformClick, so the shortcuts run exactly the same
            ' handlers as the buttons, including their disable/enable steps.
            Case System.Windows.Forms.Keys.F2
                btnSaveAndNew.PerformClick()
            Case System.Windows.Forms.Keys.F3
                btnSaveAndClose.PerformClick()
            Case System.Windows.Forms.Keys.F8
                btnSaveTempDocD.PerformClick()

        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
    Handles txtRowDesc.KeyDown, txtDocNo.KeyDown, txtRowDesc_DocD.KeyDown

        Select Case e.KeyCode

            ' Enter in these three text boxes becomes a Tab, moving focus to the next control.
            ' Handled and SuppressKeyPress stop the Enter itself from reaching the box.
            Case System.Windows.Forms.Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")

        End Select

    End Sub


#Region "            AC_ucAccLastLevelSearch1"


    Private Sub AC_ucAccLastLevelSearch1_SelectedAccount_Changed() Handles AC_ucAccLastLevelSearch1.SelectedAccount_Changed
        Try
            ' When an account is picked, three flags are read from AC_AccountTree for its ID and
            ' copied into the checkboxes. The project and expense-center handlers below use those
            ' checkboxes to decide where focus goes next. If a lookup throws, the message is shown
            ' and any checkboxes not yet set keep their previous values.
            Dim SecDoc As New AC_AccountTree

            Me.chkAC_AccountFloat.Checked = SecDoc.Get_HasAccountFloat(Me.AC_ucAccLastLevelSearch1.AC_AccountTree_ID)
            Me.chkAC_ExpenseCenter.Checked = SecDoc.Get_HasExpenseCenter(Me.AC_ucAccLastLevelSearch1.AC_AccountTree_ID)
            Me.chkAC_Project.Checked = SecDoc.Get_HasProject(Me.AC_ucAccLastLevelSearch1.AC_AccountTree_ID)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

        ' Focus jumps to the article description only when the selection was made from the search
        ' text box or its grid, so a selection changed while the user is elsewhere does not pull
        ' focus away.
        If Me.txtSearch_AC_AccountTree.Focused Or AC_ucAccLastLevelSearch1.GridEX1.Focused Then
            Me.txtRowDesc_DocD.Focus()
        End If


    End Sub

#End Region


#Region "            AC_ucProjectLastLevelSearch1"


    Private Sub AC_ucProjectLastLevelSearch1_SelectedProject_Changed() Handles AC_ucProjectLastLevelSearch1.SelectedProject_Changed

        ' Focus walks the chain project, then expense center, then floating account, then the save
        ' button, skipping steps whose checkbox is off. Example: an account with an expense center
        ' and a floating account sends focus to the expense-center search here, then to the
        ' floating field, then to the save button.
        If Me.chkAC_ExpenseCenter.Checked Then
            Me.txtSearchAC_ExpenseCenter.Focus()
            Return
        End If
        If Me.chkAC_AccountFloat.Checked Then
            Me.ucfAC_AccountFloat.Focus()
            Return
        End If

        Me.btnSaveTempDocD.Focus()

    End Sub

#End Region


#Region "            AC_ucExpenseCenterLastLevelSearch1"


    Private Sub AC_ucExpenseCenterLastLevelSearch1_SelectedExpenseCenter_Changed() Handles AC_ucExpenseCenterLastLevelSearch1.SelectedExpenseCenter_Changed

        ' Continues the focus chain after an expense center is chosen: to the floating-account
        ' field if the account needs one, else straight to the save button.
        If Me.chkAC_AccountFloat.Checked Then
            Me.ucfAC_AccountFloat.Focus()
            Return
        End If

        Me.btnSaveTempDocD.Focus()

    End Sub

#End Region


    Private Sub btnSaveTempDocD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveTempDocD.Click
        SaveData_TempDocD()
    End Sub
    Private Sub btnCancelEditMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelEditMode.Click

        ' Clears the article entry fields and disables this button until something enables it
        ' again.
        Me.CLEAR_DATA_TempDocD()
        Me.btnCancelEditMode.Enabled = False

    End Sub

    Private Sub GridEX1_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick

        ' These three checks stop the handler when there is no usable current row, so the cell
        ' reads below always have a row to read from.
        If GridEX1.RowCount = 0 Then Return
        If IsNothing(GridEX1.CurrentRow) Then Return
        If GridEX1.CurrentRow.RowIndex < 0 Then Return

        Dim RowID As Long

        RowID = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

        ' Both sides are upper-cased, so the column key matches regardless of letter case. Any
        ' other column button does nothing.
        Select Case e.Column.Key.ToUpper
            Case "AC_Fix_AutoDoc_ID_N".ToUpper
                Dim AC_Fix_AutoDoc_ID As Integer
                Dim AC_Fix_DocH_ID As Long

                ' GetNumericValue returns -1 for a missing or non-numeric cell, and either value
                ' being -1 aborts the handler. AC_Fix_AutoDoc_ID selects which kind of source
                ' document the row came from. AutoDocID is the ID of that document.
                AC_Fix_AutoDoc_ID = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("AC_Fix_AutoDoc_ID").Value, -1)
                AC_Fix_DocH_ID = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("AutoDocID").Value, -1)

                If AC_Fix_AutoDoc_ID = -1 Then Exit Sub
                If AC_Fix_DocH_ID = -1 Then Exit Sub

                ' Each code opens its matching document form non-modally in ViewMode, with RowID_
                ' set to AutoDocID and CalledForm_ pointing back here. Example: code 3 with
                ' AutoDocID 120 opens TR_FrmNewChequeRecH showing record 120. Codes not listed,
                ' such as 34, open nothing.
                Select Case AC_Fix_AutoDoc_ID
                    Case 1, 2, 10, 11
                        Dim MyFormEdit As New TR_FrmEditChequePayD
                        With MyFormEdit
                            .CalledForm_ = Me
                            .FormMode_ = FrmNewEditModes.ViewMode
                            .RowID_ = AC_Fix_DocH_ID
                            .Show()
                        End With

                    Case 3
                        Dim MyFrmNewChequeRecH As New TR_FrmNewChequeRecH
                        With MyFrmNewChequeRecH
                            .CalledForm_ = Me
                            .FormMode_ = FrmNewEditModes.ViewMode
                            .RowID_ = AC_Fix_DocH_ID
                            .Show()
                        End With

                    Case 4, 5, 6, 7, 8, 9, 12, 13, 14
                        Dim MyFormEdit As New TR_FrmEditChequeRecD
                        With MyFormEdit
                            .CalledForm_ = Me
                            .FormMode_ = FrmNewEditModes.ViewMode
                            .RowID_ = AC_Fix_DocH_ID
                            .Show()
                        End With

                    Case 15, 16
                        Dim MyFrmNewSafteH As New TR_FrmNewSafteH
                        With MyFrmNewSafteH
                            .CalledForm_ = Me
                            .FormMode_ = FrmNewEditModes.ViewMode
                            .RowID_ = AC_Fix_DocH_ID
                            .Show()
                        End With

                    Case 17, 18
                        Dim MyFormEdit As New TR_FrmEditSafteD
                        With MyFormEdit
                            .CalledForm_ = Me
                            .FormMode_ = FrmNewEditModes.ViewMode
                            .RowID_ = AC_Fix_DocH_ID
                            .Show()
                        End With

                    Case 19, 20
                        Dim MyFrmNewCash As New TR_FrmNewCash
                        With MyFrmNewCash
                            .CalledForm_ = Me
                            .FormMode_ = FrmNewEditModes.ViewMode
                            .RowID_ = AC_Fix_DocH_ID
                            .Show()
                        End With

                    Case 23, 24
                        Dim MyFrmNewBankTransaction As New TR_FrmNewBankTransaction
                        With MyFrmNewBankTransaction
                            .CalledForm_ = Me
                            .FormMode_ = FrmNewEditModes.ViewMode
                            .RowID_ = AC_Fix_DocH_ID
                            .Show()
                        End With

                    Case 25
                        Dim MyFrmNewBankToBank As New TR_FrmNewBankToBank
                        With MyFrmNewBankToBank
                            .CalledForm_ = Me
                            .FormMode_ = FrmNewEditModes.ViewMode
                            .RowID_ = AC_Fix_DocH_ID
                            .Show()
                        End With

                    Case 26
                        Dim MyFrmNewCofferToCoffer As New TR_FrmNewCofferToCoffer
                        With MyFrmNewCofferToCoffer
                            .CalledForm_ = Me
                            .FormMode_ = FrmNewEditModes.ViewMode
                            .RowID_ = AC_Fix_DocH_ID
                            .Show()
                        End With

                    Case 27
                        Dim MyFrmNewDraft As New TR_FrmNewDraft
                        With MyFrmNewDraft
                            .CalledForm_ = Me
                            .FormMode_ = FrmNewEditModes.ViewMode
                            .RowID_ = AC_Fix_DocH_ID
                            .Show()
                        End With

                    Case 21, 22
                        Dim MyFrmNewRecPayH As New TR_FrmNewRecPayH
                        With MyFrmNewRecPayH
                            .CalledForm_ = Me
                            .FormMode_ = FrmNewEditModes.ViewMode
                            .RowID_ = AC_Fix_DocH_ID
                            .Show()
                        End With

                    Case 28, 29
                        Dim MyFrmNewBankTransaction_2 As New TR_FrmNewBankTransaction_2
                        With MyFrmNewBankTransaction_2
                            .CalledForm_ = Me
                            .FormMode_ = FrmNewEditModes.ViewMode
                            .RowID_ = AC_Fix_DocH_ID
                            .Show()
                        End With

                    Case 30
                        Dim Form As New PR_FrmNewInvoiceH
                        With Form
                            .CalledForm_ = Me
                            .FormMode_ = FrmNewEditModes.ViewMode
                            .RowID_ = AC_Fix_DocH_ID
                            .Show()
                        End With

                    Case 31
                        Dim Form As New PR_FrmNewInvoiceReturnH
                        With Form
                            .CalledForm_ = Me
                            .FormMode_ = FrmNewEditModes.ViewMode
                            .RowID_ = AC_Fix_DocH_ID
                            .Show()
                        End With

                    Case 32
                        Dim Form As New SL_FrmNewInvoiceH
                        With Form
                            .CalledForm_ = Me
                            .FormMode_ = FrmNewEditModes.ViewMode
                            .RowID_ = AC_Fix_DocH_ID
                            .Show()
                        End With

                    Case 33
                        Dim Form As New SL_FrmNewInvoiceReturnH
                        With Form
                            .CalledForm_ = Me
                            .FormMode_ = FrmNewEditModes.ViewMode
                            .RowID_ = AC_Fix_DocH_ID
                            .Show()
                        End With

                End Select


        End Select


    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ' Double-clicking a row acts exactly like the edit button.
        Me.btnEdit_TempDocD.PerformClick()
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Home
                ' Home and End jump to the first or last row, but only when the grid has rows,
                ' since the move calls need a row to land on.
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveFirst()
                End If
            Case System.Windows.Forms.Keys.End
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveLast()
                End If
        End Select

    End Sub

    Private Sub GridEX1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.CurrentCellChanged
        ' In view mode the entry fields track the grid selection on every cell change. In add or
        ' edit mode they are left alone so that input in progress is not overwritten.
        If FormMode_TempDocD_ = ERP_Common.Enums.FrmNewEditModes.ViewMode Then
            SHOW_INFO_TempDocD()
        End If

    End Sub

    Private Sub btnEdit_TempDocD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit_TempDocD.Click
        Goto_EditMode_TempDocD()
    End Sub

    Private Sub btnView_TempDocD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnView_TempDocD.Click
        ' The checked state is toggled by hand here. Checked means view mode: the current row is
        ' shown and the articles checkbox is forced on. Unchecked means add mode with cleared
        ' fields. Goto_ViewMode_TempDocD runs in both cases.
        Me.btnView_TempDocD.Checked = Not Me.btnView_TempDocD.Checked

        If Me.btnView_TempDocD.Checked Then
            FormMode_TempDocD_ = FrmNewEditModes.ViewMode
            If GridEX1.RowCount > 0 Then
                If Not IsNothing(GridEX1.CurrentRow) Then
                    ' Row info is shown only for a real current row; with an empty grid or no
                    ' valid row, view mode is set but the fields keep their contents.
                    If GridEX1.CurrentRow.RowIndex >= 0 Then
                        SHOW_INFO_TempDocD()
                        If chkShowArticles.Checked = False Then
                            chkShowArticles.Checked = True
                        End If
                    End If

                End If
            End If

        Else
            FormMode_TempDocD_ = FrmNewEditModes.AddMode
            CLEAR_DATA_TempDocD()

        End If

        Goto_ViewMode_TempDocD()
    End Sub


    Private Sub btnDelete_TempDocD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete_TempDocD.Click

        Dim eCount As Integer
        Dim st As String

        Dim CurItem As GridEXSelectedItem
        Dim CountOfDel As Integer

        Dim RowID As Long

        Dim ex As Exception

        Dim piPro As ProgressBarX

        ' The selection count is taken before the prompt and sets the progress bar's maximum.
        ' Returning early for zero items still passes through Finally, which then only hides the
        ' bar.
        eCount = GridEX1.SelectedItems.Count
        CountOfDel = 0

        Try

            If eCount = 0 Then Return

            st = ""
            st = st & "آیا از حذف رکوردهای انتخاب شده مطمئن هستید" & vbCrLf & vbCrLf
            st = st & "توجه" & vbCrLf
            st = st & "فقط آرتیکلهایی که از سیستم حسابداری ایجاد شده اند امکان حذف خواهند داشت"

            ' The confirmation warns that only some articles can be deleted. Answering No returns
            ' before any row is touched.
            If Msg.Delete(st, "تائید حذف") = MsgBoxResult.No Then Return

            piPro = ProgressBar_TempDocD
            With piPro
                .Visible = True
                .Maximum = eCount
                .Minimum = 0
                .Value = 0
            End With

            For Each CurItem In GridEX1.SelectedItems

                RowID = WelmeviaValidation.Validating.GetNumericValue(CurItem.GetRow().Cells("RowID").Value, -1)

                ' Only rows that Delete_TempDocD reports as deleted are counted and advance the
                ' bar. Example: with 5 selected and 3 deleted, the bar stops at 3 of 5 and the
                ' message reports 3. DoEvents lets the bar repaint during the loop.
                If Delete_TempDocD(RowID) Then

                    CountOfDel = CountOfDel + 1
                    piPro.Value = piPro.Value + 1
                    Application.DoEvents()

                End If

            Next

        Catch ex
            MsgBox(ex.Message, MsgBoxStyle.Critical)

        Finally

            ' Finally runs after success, No, or an exception part-way through. The bar is always
            ' hidden, and the grid is reloaded and the count reported whenever at least one row
            ' was removed before the stop.
            Me.ProgressBar_TempDocD.Visible = False

            If CountOfDel > 0 Then
                Fill_Grid()
                Msg.Info("تعداد " & CountOfDel.ToString & " رکورد حذف گردید ")
            End If

        End Try


    End Sub

    Private Sub btnChangeSortInDocH_Up_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChangeSortInDocH_Up.Click

        If GridEX1.RowCount = 0 Then Return
        If IsNothing(GridEX1.CurrentRow) Then Return
        If GridEX1.CurrentRow.RowIndex < 0 Then Return
        ' The top row cannot move up, so the handler returns without touching the database.
        If GridEX1.CurrentRow.RowIndex = 0 Then Return

        Dim CurRowID As Long
        Dim NextRowID As Long

        Dim CurSortInDocH As Long
        Dim NextSortInDocH As Long

        Dim CurPosInGrid As Integer
        Dim NextPosInGrid As Integer

        CurPosInGrid = GridEX1.CurrentRow.RowIndex
        NextPosInGrid = CurPosInGrid - 1

        ' Rows are reordered by swapping their SortInDocH values with the row directly above.
        ' Example: current row sort 5 and the row above sort 4 end with 4 and 5, and Fill_Grid
        ' reloads them in the new order.
        CurRowID = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        NextRowID = WelmeviaValidation.Validating.GetNumericValue(GridEX1.GetRow(NextPosInGrid).Cells("RowID").Value, -1)

        CurSortInDocH = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("SortInDocH").Value, -1)
        NextSortInDocH = WelmeviaValidation.Validating.GetNumericValue(GridEX1.GetRow(NextPosInGrid).Cells("SortInDocH").Value, -1)

        ' The two updates run one after the other. If the second fails, the first row gets its old
        ' value back so the two rows do not share one sort value, and the grid is not reloaded.
        If Update_TempDocD_SortInDocH(CurRowID, NextSortInDocH) Then
            If Update_TempDocD_SortInDocH(NextRowID, CurSortInDocH) Then
                Fill_Grid()
            Else
                Update_TempDocD_SortInDocH(CurRowID, CurSortInDocH)
            End If
        End If
    End Sub

    Private Sub btnChangeSortInDocH_Down_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChangeSortInDocH_Down.Click

        If GridEX1.RowCount = 0 Then Return
        If IsNothing(GridEX1.CurrentRow) Then Return
        If GridEX1.CurrentRow.RowIndex < 0 Then Return
        ' Returns when the current row is already the last one, by comparing it with the Position
        ' of the last grid row.
        If GridEX1.CurrentRow.RowIndex = GridEX1.GetRow(GridEX1.RowCount - 1).Position Then Return

        Dim CurRowID As Long
        Dim NextRowID As Long

        Dim CurSortInDocH As Long
        Dim NextSortInDocH As Long

        Dim CurPosInGrid As Integer
        Dim NextPosInGrid As Integer

        ' Mirror of the Up handler: the current row swaps SortInDocH values with the row below,
        ' found by Position + 1.
        CurPosInGrid = GridEX1.CurrentRow.Position
        NextPosInGrid = CurPosInGrid + 1

        CurRowID = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        NextRowID = WelmeviaValidation.Validating.GetNumericValue(GridEX1.GetRow(NextPosInGrid).Cells("RowID").Value, -1)

        CurSortInDocH = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("SortInDocH").Value, -1)
        NextSortInDocH = WelmeviaValidation.Validating.GetNumericValue(GridEX1.GetRow(NextPosInGrid).Cells("SortInDocH").Value, -1)

        ' Same two-step swap as Up. If the second update fails, the first row's original value is
        ' written back and the grid is left unchanged.
        If Update_TempDocD_SortInDocH(CurRowID, NextSortInDocH) Then
            If Update_TempDocD_SortInDocH(NextRowID, CurSortInDocH) Then
                Fill_Grid()
            Else
                Update_TempDocD_SortInDocH(CurRowID, CurSortInDocH)
            End If
        End If
    End Sub

#End Region


End Class
