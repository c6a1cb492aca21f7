Option Strict On
Imports System.Data.SqlClient
Imports Janus.Windows.GridEX
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer
Imports ERP_Common
Imports WelmeviaLibrary


Partial Public Class AC_FrmNewDocH
    Inherits System.Windows.Forms.Form

#Region "---------- Fields "

#End Region


    ''' <summary>
    ''' Close raises FormClosing, so exiting also runs the unlock, connection close and settings
    ''' save.
    ''' </summary>
    Private Sub btnExit_Click(sender As System.Object, e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveAndNew.Click
        btnSaveAndNew.Enabled = False
        ' False keeps the form open for another voucher, while btnSaveAndClose passes True. The
        ' button is disabled while SaveData runs and enabled again when it returns.
        SaveData(False)
        btnSaveAndNew.Enabled = True
    End Sub

    Private Sub btnSaveAndClose_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveAndClose.Click
        btnSaveAndClose.Enabled = False
        SaveData(True)
        btnSaveAndClose.Enabled = True
    End Sub

    ''' <summary>
    ''' Order on closing: release the edit lock on the voucher header, then close the temporary
    ''' connection, then persist form settings. View and Add modes take no unlock step.
    ''' </summary>
    Private Sub ThisForm_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Me.FormMode_ = Enums.FrmNewEditModes.Edit Then
            ERP_DatabaseLayer.General.Operations.Unlock_Recod(Enums.GN_Fix_LockedRecordsType.AC_DocH, RowID_)
        End If

        ' A connection that is not open is left as it is and stays assigned.
        If cn_Temp.State = ConnectionState.Open Then
            cn_Temp.Close()
            cn_Temp = Nothing
        End If

        Me.SaveSettings()
    End Sub

    ''' <summary>
    ''' Keyboard shortcuts are routed through the buttons so each key runs the same code as a click:
    ''' F2 saves and starts a new voucher, F3 saves and closes, F8 saves the current line.
    ''' </summary>
    Private Sub ThisForm_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape        '---------------------------------------------------------- Escape
                ' Escape is consumed only while the cancel-edit button is visible. Otherwise the
                ' key is left unhandled and passes on normally.
                If btnCancelEditMode.Visible = True Then
                    e.Handled = True
                    e.SuppressKeyPress = True
                    btnCancelEditMode.PerformClick()
                End If

            Case Keys.F2        '-------------------------------------------------------------- F2 
                btnSaveAndNew.PerformClick()

            Case Keys.F3        '-------------------------------------------------------------- F3
                btnSaveAndClose.PerformClick()

            Case Keys.F8
                btnSaveTempDocD.PerformClick()
        End Select
    End Sub

    Private Sub ThisForm_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

#Region "---------- Command Events"

    ''' <summary>
    ''' Enter acts as Tab in these boxes, moving focus to the next control in tab order.
    ''' SuppressKeyPress stops the Enter key from also reaching the text box itself.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(sender As Object, e As KeyEventArgs) Handles txtDocNo.KeyDown, txtRowDesc.KeyDown, _
                                                                            txtRowDesc_DocD.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")

            Case Else

        End Select
    End Sub

    ''' <summary>
    ''' When a new account is picked, its float, expense-center and project flags are loaded into
    ''' the checkboxes, which then steer the focus chain used by the project and expense-center
    ''' handlers. If any lookup throws, the checkboxes are cleared and the error is shown.
    ''' </summary>
    Private Sub AC_ucAccLastLevelSearch1_SelectedAccount_Changed() Handles AC_ucAccLastLevelSearch1.SelectedAccount_Changed
        Try
            Dim obj As New Accounting.AC_AccountTree
            chkAC_AccountFloat.Checked = obj.Get_HasAccountFloat(AC_ucAccLastLevelSearch1.AC_AccountTree_ID)
            chkAC_ExpenseCenter.Checked = obj.Get_HasExpenseCenter(AC_ucAccLastLevelSearch1.AC_AccountTree_ID)
            chkAC_Project.Checked = obj.Get_HasProject(AC_ucAccLastLevelSearch1.AC_AccountTree_ID)

        Catch ex As Exception
            chkAC_AccountFloat.Checked = False
            chkAC_ExpenseCenter.Checked = False
            chkAC_Project.Checked = False
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try

        ' Focus jumps to the line description only when the change came while the user was in the
        ' account search box or its grid. A selection changed while focus is elsewhere leaves
        ' focus where it is.
        If txtSearch_AC_AccountTree.Focused = True Or _
            AC_ucAccLastLevelSearch1.GridEX1.Focused = True Then
            txtRowDesc_DocD.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Focus chain after a project pick: the expense center box if the account uses one, else the
    ''' account float selector if it uses one, else the line save button.
    ''' </summary>
    Private Sub AC_ucProjectLastLevelSearch1_SelectedProject_Changed() Handles AC_ucProjectLastLevelSearch1.SelectedProject_Changed
        If chkAC_ExpenseCenter.Checked = True Then
            txtSearchAC_ExpenseCenter.Focus()
        Else
            If chkAC_AccountFloat.Checked = True Then
                ucfAC_AccountFloat.Focus()
            Else
                btnSaveTempDocD.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same chain one step later: the account float selector if the account has one, otherwise
    ''' straight to the line save button.
    ''' </summary>
    Private Sub AC_ucExpenseCenterLastLevelSearch1_SelectedExpenseCenter_Changed() Handles AC_ucExpenseCenterLastLevelSearch1.SelectedExpenseCenter_Changed
        If chkAC_AccountFloat.Checked Then
            ucfAC_AccountFloat.Focus()
        Else
            btnSaveTempDocD.Focus()
        End If
    End Sub

    Private Sub btnSaveTempDocD_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveTempDocD.Click
        SaveData_TempDocD()
    End Sub

    Private Sub btnCancelEditMode_Click(sender As System.Object, e As System.EventArgs) Handles btnCancelEditMode.Click
        ' Resets the line entry fields and leaves edit mode for the line. The button stays
        ' disabled until something enables it again.
        CLEAR_DATA_TempDocD()
        btnCancelEditMode.Enabled = False
    End Sub

    ''' <summary>
    ''' A column button on an automatic line opens, in View mode, the source document that produced
    ''' it. AC_Fix_AutoDoc_ID selects the form type, and AutoDocID becomes that form's RowID_.
    ''' </summary>
    Private Sub GridEX1_ColumnButtonClick(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick
        ' These guards stop the handler on an empty grid, with no current row, or on a non-data
        ' row (negative index).
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        Dim DocHRowID_ As Long = CLng(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
        Select Case e.Column.Key.ToUpper
            Case "AC_Fix_AutoDoc_ID_N".ToUpper
                ' GetNumericValue returns -1 when a cell is empty or not numeric. The source form
                ' opens only when both the type code and the document ID are present.
                Dim AC_Fix_AutoDoc_ID_ As Integer = CInt(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("AC_Fix_AutoDoc_ID").Value, -1))
                Dim AutoDocID_ As Long = CLng(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("AutoDocID").Value, -1))

                If AC_Fix_AutoDoc_ID_ <> -1 AndAlso AutoDocID_ <> -1 Then
                    ' Several codes share one form. For example, code 12 falls in "4 To 9, 12 To
                    ' 14" and opens TR_FrmEditChequeRecD. Each form gets this form as CalledForm_
                    ' and is shown modeless, so the voucher stays usable.
                    Select Case AC_Fix_AutoDoc_ID_

                        Case 1, 2, 10, 11
                            With New TR_FrmEditChequePayD
                                .CalledForm_ = Me
                                .FormMode_ = Enums.FrmNewEditModes.View
                                .RowID_ = AutoDocID_
                                .Show()
                            End With

                        Case 3
                            With New TR_FrmNewChequeRecH
                                .CalledForm_ = Me
                                .FormMode_ = Enums.FrmNewEditModes.View
                                .RowID_ = AutoDocID_
                                .Show()
                            End With

                        Case 4 To 9, 12 To 14
                            With New TR_FrmEditChequeRecD
                                .CalledForm_ = Me
                                .FormMode_ = Enums.FrmNewEditModes.View
                                .RowID_ = AutoDocID_
                                .Show()
                            End With

                        Case 15, 16
                            With New TR_FrmNewSafteH
                                .CalledForm_ = Me
                                .FormMode_ = Enums.FrmNewEditModes.View
                                .RowID_ = AutoDocID_
                                .Show()
                            End With

                        Case 17, 18
                            With New TR_FrmEditSafteD
                                .CalledForm_ = Me
                                .FormMode_ = Enums.FrmNewEditModes.View
                                .RowID_ = AutoDocID_
                                .Show()
                            End With

                        Case 19, 20
                            With New TR_FrmNewCash
                                .CalledForm_ = Me
                                .FormMode_ = Enums.FrmNewEditModes.View
                                .RowID_ = AutoDocID_
                                .Show()
                            End With

                        Case 23, 24
                            With New TR_FrmNewBankTransaction
                                .CalledForm_ = Me
                                .FormMode_ = Enums.FrmNewEditModes.View
                                .RowID_ = AutoDocID_
                                .Show()
                            End With

                        Case 25
                            With New TR_FrmNewBankToBank
                                .CalledForm_ = Me
                                .FormMode_ = Enums.FrmNewEditModes.View
                                .RowID_ = AutoDocID_
                                .Show()
                            End With

                        Case 26
                            With New TR_FrmNewCofferToCoffer
                                .CalledForm_ = Me
                                .FormMode_ = Enums.FrmNewEditModes.View
                                .RowID_ = AutoDocID_
                                .Show()
                            End With

                        Case 27
                            With New TR_FrmNewDraft
                                .CalledForm_ = Me
                                .FormMode_ = Enums.FrmNewEditModes.View
                                .RowID_ = AutoDocID_
                                .Show()
                            End With

                        Case 21, 22
                            With New TR_FrmNewRecPayH
                                .CalledForm_ = Me
                                .FormMode_ = Enums.FrmNewEditModes.View
                                .RowID_ = AutoDocID_
                                .Show()
                            End With

                        Case 28, 29
                            With New TR_FrmNewBankTransaction_2
                                .CalledForm_ = Me
                                .FormMode_ = Enums.FrmNewEditModes.View
                                .RowID_ = AutoDocID_
                                .Show()
                            End With

                        ' Codes 30 to 33 open purchase and sales invoice forms instead of treasury
                        ' forms.
                        Case 30
                            With New PR_FrmNewInvoiceH
                                .CalledForm_ = Me
                                .FormMode_ = Enums.FrmNewEditModes.View
                                .RowID_ = AutoDocID_
                                .Show()
                            End With

                        Case 31
                            With New PR_FrmNewInvoiceReturnH
                                .CalledForm_ = Me
                                .FormMode_ = Enums.FrmNewEditModes.View
                                .RowID_ = AutoDocID_
                                .Show()
                            End With

                        Case 32
                            With New SL_FrmNewInvoiceH
                                .CalledForm_ = Me
                                .FormMode_ = Enums.FrmNewEditModes.View
                                .RowID_ = AutoDocID_
                                .Show()
                            End With

                        Case 33
                            With New SL_FrmNewInvoiceReturnH
                                .CalledForm_ = Me
                                .FormMode_ = Enums.FrmNewEditModes.View
                                .RowID_ = AutoDocID_
                                .Show()
                            End With

                        ' A code not listed, for example 34, does nothing and gives no message.
                        Case Else

                    End Select
                End If
        End Select

    End Sub

    Private Sub GridEX1_RowDoubleClick(sender As Object, e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ' Double-clicking a line is the same as pressing the line edit button.
        btnEdit_TempDocD.PerformClick()
    End Sub

    ''' <summary>
    ''' Home and End jump to the first and last grid row. The RowCount check keeps them from acting
    ''' on an empty grid.
    ''' </summary>
    Private Sub GridEX1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub

    Private Sub GridEX1_CurrentCellChanged(sender As Object, e As EventArgs) Handles GridEX1.CurrentCellChanged
        ' Only in View mode does moving the cursor reload the entry panel. In Add or Edit mode,
        ' cursor moves leave typed-in data untouched.
        If FormMode_TempDocD_ = Enums.FrmNewEditModes.View Then SHOW_INFO_TempDocD()
    End Sub

    Private Sub btnEdit_TempDocD_Click(sender As System.Object, e As System.EventArgs) Handles btnEdit_TempDocD.Click
        Goto_EditMode_TempDocD()
    End Sub

    Private Sub btnView_TempDocD_Click(sender As System.Object, e As System.EventArgs) Handles btnView_TempDocD.Click

        ' The checked state is toggled here by code, so each click flips between viewing the
        ' current line and adding a new one.
        btnView_TempDocD.Checked = Not btnView_TempDocD.Checked

        ' Entering View loads the current line into the panel, provided a valid data row is
        ' current, and turns on chkShowArticles.
        If btnView_TempDocD.Checked = True Then

            FormMode_TempDocD_ = Enums.FrmNewEditModes.View

            If GridEX1.RowCount > 0 Then
                If IsNothing(GridEX1.CurrentRow) = False Then
                    If GridEX1.CurrentRow.RowIndex >= 0 Then
                        SHOW_INFO_TempDocD()

                        If Me.chkShowArticles.Checked = False Then Me.chkShowArticles.Checked = True

                    End If
                End If
            End If

        Else

            ' Leaving View switches the panel back to ADD and clears it.
            FormMode_TempDocD_ = Enums.FrmNewEditModes.ADD
            CLEAR_DATA_TempDocD()

        End If

        ' Runs in both branches, after FormMode_TempDocD_ has been set, so it sees the new mode.
        Goto_ViewMode_TempDocD()
    End Sub

    ''' <summary>
    ''' Deletes every selected line after confirmation, one row at a time through Delete_TempDocD,
    ''' then refills the grid and reports how many rows went. The Farsi prompt adds a note that only
    ''' lines created by the accounting system can be deleted.
    ''' </summary>
    Private Sub btnDelete_TempDocD_Click(sender As System.Object, e As System.EventArgs) Handles btnDelete_TempDocD.Click
        Dim SelCnt As Integer = GridEX1.SelectedItems.Count
        Dim iRowCount As Integer = 0

        Try
            If SelCnt = 0 Then Exit Sub

            Dim MsgText As String = ""
            MsgText &= "آیا از حذف رکوردهای انتخاب شده مطمئن هستید" & vbCrLf & vbCrLf
            MsgText &= "توجه" & vbCrLf
            MsgText &= "فقط آرتیکلهایی که از سیستم حسابداری ایجاد شده اند امکان حذف خواهند داشت"

            ' Each language gets its own confirmation. For a CurrentLanguage other than these
            ' three, no prompt is shown and deletion goes ahead.
            Select Case CurrentLanguage
                Case Enums.Language.Farsi
                    If Msg.Delete(MsgText, "تائید حذف") = MsgBoxResult.No Then Exit Sub

                Case Enums.Language.English
                    If Msg.Question("Are you sure to delete the selected records", "Confirm removal") = MsgBoxResult.No Then Exit Sub

                Case Enums.Language.Arabic
                    If Msg.Question("هل أنت متأكد من حذف السجلات المحددة", "تأكيد الإزالة") = MsgBoxResult.No Then Exit Sub
            End Select

            With ProgressBar_TempDocD
                .Visible = True
                ' The maximum is the number of selected rows, but the bar advances only on
                ' successful deletes. If some rows are refused, it stops short of full.
                .Maximum = SelCnt
                .Minimum = 0
                .Value = 0
            End With

            For Each Sel As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                ' A row without a readable RowID passes -1 to Delete_TempDocD.
                Dim RowID As Long = CLng(WelmeviaValidation.Validating.GetNumericValue(Sel.GetRow.Cells("RowID").Value, -1))

                If Delete_TempDocD(RowID) = True Then
                    iRowCount += 1
                    ProgressBar_TempDocD.Value += 1
                    ' DoEvents lets the progress bar repaint between deletes on the UI thread.
                    System.Windows.Forms.Application.DoEvents()
                End If
            Next

        Catch ex As Exception
            ' An exception stops the loop at that row. The Finally block still runs, so rows
            ' already deleted are still reported.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Exit Sub

        Finally
            ProgressBar_TempDocD.Visible = False

            ' The grid is refilled and the count shown only if at least one row was deleted. For
            ' example, with 5 selected and 3 deleted, the message reports 3 rows.
            If iRowCount > 0 Then
                Fill_Grid()
                Select Case CurrentLanguage
                    Case Enums.Language.Farsi
                        Msg.Info("تعداد " & iRowCount.ToString & " رکورد حذف گردید ", "توجه")

                    Case Enums.Language.English
                        Msg.Info(iRowCount.ToString & " rows affected. ", "Attention")

                    Case Enums.Language.Arabic
                        Msg.Info(iRowCount.ToString & " الصفوف المتأثرة ", "اهتمام")
                End Select
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Moves the current line up one place by swapping its SortInDocH with the row above. For
    ''' example, if the current row has 20 and the row above has 10, the current row gets 10, the
    ''' other gets 20, and Fill_Grid reloads the new order.
    ''' </summary>
    Private Sub btnChangeSortInDocH_Up_Click(sender As System.Object, e As System.EventArgs) Handles btnChangeSortInDocH_Up.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        ' The first row cannot move up, so the handler stops here.
        If GridEX1.CurrentRow.RowIndex = 0 Then Exit Sub

        Dim Index_CurrentRow As Integer = GridEX1.CurrentRow.RowIndex
        Dim Index_NewIndex As Integer = Index_CurrentRow - 1

        Dim RowID_CurrentRow As Long = CLng(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
        Dim RowID_NewIndex As Long = CLng(WelmeviaValidation.Validating.GetNumericValue(GridEX1.GetRow(Index_NewIndex).Cells("RowID").Value, -1))

        Dim Sort_CurrentRow As Long = CLng(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("SortInDocH").Value, -1))
        Dim Sort_NewIndex As Long = CLng(WelmeviaValidation.Validating.GetNumericValue(GridEX1.GetRow(Index_NewIndex).Cells("SortInDocH").Value, -1))

        ' The second update is tried only after the first succeeds. If it fails, the first row
        ' gets its old sort value back. The grid is refilled whenever the first update succeeded.
        If Update_TempDocD_SortInDocH(RowID_CurrentRow, Sort_NewIndex) = True Then
            If Update_TempDocD_SortInDocH(RowID_NewIndex, Sort_CurrentRow) = False Then
                Update_TempDocD_SortInDocH(RowID_CurrentRow, Sort_CurrentRow)
            End If
            Fill_Grid()
        End If

    End Sub

    ''' <summary>
    ''' Mirror of the up button: swaps SortInDocH with the row below and reloads the grid.
    ''' </summary>
    Private Sub btnChangeSortInDocH_Down_Click(sender As System.Object, e As System.EventArgs) Handles btnChangeSortInDocH_Down.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        ' Stops when the current row is already the last row in the grid.
        If GridEX1.CurrentRow.RowIndex = GridEX1.GetRow(GridEX1.RowCount - 1).Position Then Exit Sub

        ' The row's grid Position is used as the index, so GetRow(Position + 1) is the row shown
        ' directly below.
        Dim Index_CurrentRow As Integer = GridEX1.CurrentRow.Position
        Dim Index_NewIndex As Integer = Index_CurrentRow + 1

        Dim RowID_CurrentRow As Long = CLng(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
        Dim RowID_NewIndex As Long = CLng(WelmeviaValidation.Validating.GetNumericValue(GridEX1.GetRow(Index_NewIndex).Cells("RowID").Value, -1))

        Dim Sort_CurrentRow As Long = CLng(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("SortInDocH").Value, -1))
        Dim Sort_NewIndex As Long = CLng(WelmeviaValidation.Validating.GetNumericValue(GridEX1.GetRow(Index_NewIndex).Cells("SortInDocH").Value, -1))

        ' As in the up handler, a failed second update gives the first row its old sort value back.
        If Update_TempDocD_SortInDocH(RowID_CurrentRow, Sort_NewIndex) = True Then
            If Update_TempDocD_SortInDocH(RowID_NewIndex, Sort_CurrentRow) = False Then
                Update_TempDocD_SortInDocH(RowID_CurrentRow, Sort_CurrentRow)
            End If
            Fill_Grid()
        End If
    End Sub

#End Region

End Class
