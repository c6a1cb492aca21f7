' Applies one account-tree setting, edited in the AC_ucAccountTreeForOtherParts1 user control, to
' every row the user selected in the grid of a calling selection form, and saves all of them in a
' single SQL transaction. The caller sets CalledForm_ and the AC_Fix_AutoDocAccountTypeCategory_ID
' property before the form loads, and FormLoadEvents then passes the category to the user control
' and loads it. Save and Close, or F3, runs SaveData, which calls UPDATE_. UPDATE_ picks a branch
' by the runtime type of CalledForm_, gives each selected RowID to the control's Save_Data with
' the shared connection and transaction, and commits only when every call succeeds. IsSaving_ is
' shared between UPDATE_ and the closing handler so the user can't close the window while rows are
' being written.
Imports ERP_Common.PublicVariables
Imports System.Data.SqlClient
Imports ERP_Common
Imports ERP_DatabaseLayer
Imports Janus.Windows.GridEX
Imports WelmeviaLibrary.Msg


Public Class AC_FrmBatchUpdateAccountTree_ForOtherParts
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Selection form whose selected grid rows are to be updated, set by the caller before saving.
    ''' When it stays Nothing, UPDATE_ opens a transaction, writes no rows, commits and returns
    ''' True, so no count message appears and SaveData closes the form.
    ''' </summary>
    Public CalledForm_ As Windows.Forms.Form = Nothing
    ''' <summary>
    ''' Backing field for the category. It is copied into the user control only once, in
    ''' FormLoadEvents, so it must be set before the form's Load event for the control to receive
    ''' it.
    ''' </summary>
    Dim AC_Fix_AutoDocAccountTypeCategory_ID_ As Enums.AC_Fix_AutoDocAccountTypeCategory = Nothing
    ''' <summary>
    ''' True only while UPDATE_ is writing rows. ThisForm_FormClosing reads it to refuse
    ''' user-initiated closes, which can arrive in the middle of the loop because each row's pass
    ''' calls DoEvents.
    ''' </summary>
    Private IsSaving_ As Boolean = False
    ''' <summary>
    ''' Category handed to the account-tree user control at load time. Assigning it after Load
    ''' changes only this field and not the control.
    ''' </summary>
    Public Property AC_Fix_AutoDocAccountTypeCategory_ID() As Enums.AC_Fix_AutoDocAccountTypeCategory
        Get
            Return AC_Fix_AutoDocAccountTypeCategory_ID_
        End Get
        Set(ByVal value As Enums.AC_Fix_AutoDocAccountTypeCategory)
            AC_Fix_AutoDocAccountTypeCategory_ID_ = value
        End Set
    End Property
    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExit.Click
        Me.Close() 
    End Sub

    ''' <summary>
    ''' Saves and closes the window on success. When the save fails, the form stays open with the
    ''' user's edits still in the control.
    ''' </summary>
    Private Sub btnSaveAndClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub

    ''' <summary>
    ''' Cancels a user close while a save is running, so the open transaction and the loop over
    ''' selected rows are not torn down partway through. Other close reasons, and user closes when
    ''' no save is running, go on to SaveSettings.
    ''' </summary>
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If IsSaving_ AndAlso e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Exit Sub
        End If
        SaveSettings()
    End Sub

    ''' <summary>
    ''' Shortcuts call PerformClick on the buttons so they take the same path as a mouse click:
    ''' Escape closes and F3 saves and closes. F2 is matched but does nothing.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()
            Case Keys.F2
            Case Keys.F3
                btnSaveAndClose.PerformClick()
        End Select
    End Sub
    ''' <summary>
    ''' All load work happens in FormLoadEvents, so the category must already be assigned when Load
    ''' fires.
    ''' </summary>
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Validates, then runs UPDATE_. A False result from UPDATE_ leads to Err_.MsgErr(), and this
    ''' includes the case where nothing was written because the selection was empty. The form closes
    ''' only when UPDATE_ returned True and IsCloseAfterSave_ is set.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Not Validating_() Then Exit Sub
        If Not UPDATE_() Then
            Err_.MsgErr()
        ElseIf IsCloseAfterSave_ Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Returns True in every case, so SaveData always goes on to UPDATE_.
    ''' </summary>
    Private Function Validating_() As Boolean
        Validating_ = True
    End Function
    ''' <summary>
    ''' Writes the user control's setting for each selected row of CalledForm_'s grid and returns
    ''' True only when the transaction was committed. Every early exit uses Exit Try, which jumps
    ''' past Commit and leaves UPDATE_ at False. The cleanup after End Try runs in all cases: it
    ''' re-enables the UI and resets IsSaving_.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        UPDATE_ = False
        Dim cn As SqlConnection = New SqlConnection(CnString)
        ' Counts rows whose Save_Data returned True and is used only for the final message. For
        ' example, with three selected rows where the second fails, the count is 1, but nothing is
        ' committed and UPDATE_ is False, so no message appears.
        Dim CountSuccessCall As Integer = 0
        Dim tr As SqlTransaction
        Try
            ' The flag and the disabled controls stop the user from starting a second save or
            ' editing the control while DoEvents lets the UI run during the loop.
            IsSaving_ = True
            btnSaveAndClose.Enabled = False
            btnExit.Enabled = False
            AC_ucAccountTreeForOtherParts1.Enabled = False

            ' One connection and one transaction serve every row, so the whole batch is either
            ' committed together or dropped together.
            cn.Open()
            tr = cn.BeginTransaction

            ' Each type test below is a separate If. The branches differ only in the form type
            ' they cast to, and all of them share the same per-row steps.
            If Not IsNothing(CalledForm_) Then
                If TypeOf (CalledForm_) Is GN_FrmSelectPerson Then
                    Dim frm As GN_FrmSelectPerson = CalledForm_
                    ' When no rows are selected, the method exits before anything is written, and
                    ' UPDATE_ returns False.
                    Dim AllRowCount As Integer = frm.GridEX1.SelectedItems.Count
                    If AllRowCount = 0 Then Exit Try
                    ' The bar runs from 0 to the number of selected rows and advances by one for
                    ' each saved row. After a full pass of 4 rows, Value is 4, which equals
                    ' Maximum.
                    With ProgressBarX1
                        .Visible = True
                        .Maximum = AllRowCount
                        .Minimum = 0
                        .Value = 0
                    End With
                    For Each gRow As GridEXSelectedItem In frm.GridEX1.SelectedItems
                        ' Reads the selected row's RowID cell through the numeric helper, with -1
                        ' as its second argument, and converts it to Int64. This is the key the
                        ' user control saves against.
                        Dim OtherParts_RowID_ As Int64 = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(gRow.GetRow.Cells("RowID").Value, -1))

                        ' Save_Data works on OtherParts_RowID, so the ID is assigned before each
                        ' call. The control itself holds the settings that are applied to every
                        ' row.
                        AC_ucAccountTreeForOtherParts1.OtherParts_RowID = OtherParts_RowID_
                        If Not AC_ucAccountTreeForOtherParts1.Save_Data(cn, tr) Then
                            ' When a row fails, the grid moves to that row so the user can see
                            ' which one stopped the batch. Exit Try then skips Commit, so rows
                            ' saved earlier in this pass are not kept.
                            frm.GridEX1.MoveTo(gRow.GetRow)
                            Exit Try
                        End If

                        With ProgressBarX1
                            .Value += 1
                        End With
                        CountSuccessCall += 1
                        ' Lets the progress bar repaint and the window respond during a long
                        ' batch. This is why IsSaving_ and the disabled controls are needed.
                        My.Application.DoEvents()
                    Next
                End If

                ' Same per-row steps for a TR_FrmSelectBankAccount caller.
                If TypeOf (CalledForm_) Is TR_FrmSelectBankAccount Then
                    Dim frm As TR_FrmSelectBankAccount = CalledForm_
                    Dim AllRowCount As Integer = frm.GridEX1.SelectedItems.Count
                    If AllRowCount = 0 Then Exit Try
                    With ProgressBarX1
                        .Visible = True
                        .Maximum = AllRowCount
                        .Minimum = 0
                        .Value = 0
                    End With
                    For Each gRow As GridEXSelectedItem In frm.GridEX1.SelectedItems
                        Dim OtherParts_RowID_ As Int64 = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(gRow.GetRow.Cells("RowID").Value, -1))

                        AC_ucAccountTreeForOtherParts1.OtherParts_RowID = OtherParts_RowID_
                        If Not AC_ucAccountTreeForOtherParts1.Save_Data(cn, tr) Then
                            frm.GridEX1.MoveTo(gRow.GetRow)
                            Exit Try
                        End If

                        With ProgressBarX1
                            .Value += 1
                        End With
                        CountSuccessCall += 1
                        My.Application.DoEvents()
                    Next
                End If

                ' Same per-row steps for a TR_FrmSelectCoffer caller.
                If TypeOf (CalledForm_) Is TR_FrmSelectCoffer Then
                    Dim frm As TR_FrmSelectCoffer = CalledForm_
                    Dim AllRowCount As Integer = frm.GridEX1.SelectedItems.Count
                    If AllRowCount = 0 Then Exit Try
                    With ProgressBarX1
                        .Visible = True
                        .Maximum = AllRowCount
                        .Minimum = 0
                        .Value = 0
                    End With
                    For Each gRow As GridEXSelectedItem In frm.GridEX1.SelectedItems
                        Dim OtherParts_RowID_ As Int64 = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(gRow.GetRow.Cells("RowID").Value, -1))

                        AC_ucAccountTreeForOtherParts1.OtherParts_RowID = OtherParts_RowID_
                        If Not AC_ucAccountTreeForOtherParts1.Save_Data(cn, tr) Then
                            frm.GridEX1.MoveTo(gRow.GetRow)
                            Exit Try
                        End If

                        With ProgressBarX1
                            .Value += 1
                        End With
                        CountSuccessCall += 1
                        My.Application.DoEvents()
                    Next
                End If

                ' Same per-row steps for a TR_FrmSelectGuarantyType caller.
                If TypeOf (CalledForm_) Is TR_FrmSelectGuarantyType Then
                    Dim frm As TR_FrmSelectGuarantyType = CalledForm_
                    Dim AllRowCount As Integer = frm.GridEX1.SelectedItems.Count
                    If AllRowCount = 0 Then Exit Try
                    With ProgressBarX1
                        .Visible = True
                        .Maximum = AllRowCount
                        .Minimum = 0
                        .Value = 0
                    End With
                    For Each gRow As GridEXSelectedItem In frm.GridEX1.SelectedItems
                        Dim OtherParts_RowID_ As Int64 = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(gRow.GetRow.Cells("RowID").Value, -1))

                        AC_ucAccountTreeForOtherParts1.OtherParts_RowID = OtherParts_RowID_
                        If Not AC_ucAccountTreeForOtherParts1.Save_Data(cn, tr) Then
                            frm.GridEX1.MoveTo(gRow.GetRow)
                            Exit Try
                        End If

                        With ProgressBarX1
                            .Value += 1
                        End With
                        CountSuccessCall += 1
                        My.Application.DoEvents()
                    Next
                End If

                ' Same per-row steps for a TR_FrmSelectGuarantyTypeObverse caller.
                If TypeOf (CalledForm_) Is TR_FrmSelectGuarantyTypeObverse Then
                    Dim frm As TR_FrmSelectGuarantyTypeObverse = CalledForm_
                    Dim AllRowCount As Integer = frm.GridEX1.SelectedItems.Count
                    If AllRowCount = 0 Then Exit Try
                    With ProgressBarX1
                        .Visible = True
                        .Maximum = AllRowCount
                        .Minimum = 0
                        .Value = 0
                    End With
                    For Each gRow As GridEXSelectedItem In frm.GridEX1.SelectedItems
                        Dim OtherParts_RowID_ As Int64 = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(gRow.GetRow.Cells("RowID").Value, -1))

                        AC_ucAccountTreeForOtherParts1.OtherParts_RowID = OtherParts_RowID_
                        If Not AC_ucAccountTreeForOtherParts1.Save_Data(cn, tr) Then
                            frm.GridEX1.MoveTo(gRow.GetRow)
                            Exit Try
                        End If

                        With ProgressBarX1
                            .Value += 1
                        End With
                        CountSuccessCall += 1
                        My.Application.DoEvents()
                    Next
                End If

                ' Same per-row steps for a TR_FrmSelectBankTransactionType caller.
                If TypeOf (CalledForm_) Is TR_FrmSelectBankTransactionType Then
                    Dim frm As TR_FrmSelectBankTransactionType = CalledForm_
                    Dim AllRowCount As Integer = frm.GridEX1.SelectedItems.Count
                    If AllRowCount = 0 Then Exit Try
                    With ProgressBarX1
                        .Visible = True
                        .Maximum = AllRowCount
                        .Minimum = 0
                        .Value = 0
                    End With
                    For Each gRow As GridEXSelectedItem In frm.GridEX1.SelectedItems
                        Dim OtherParts_RowID_ As Int64 = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(gRow.GetRow.Cells("RowID").Value, -1))

                        AC_ucAccountTreeForOtherParts1.OtherParts_RowID = OtherParts_RowID_
                        If Not AC_ucAccountTreeForOtherParts1.Save_Data(cn, tr) Then
                            frm.GridEX1.MoveTo(gRow.GetRow)
                            Exit Try
                        End If

                        With ProgressBarX1
                            .Value += 1
                        End With
                        CountSuccessCall += 1
                        My.Application.DoEvents()
                    Next
                End If


                ' Same per-row steps for the PR_ purchase-side selection forms, starting with
                ' PR_FrmSelectAccDocPatternType_InvoiceH.
                If TypeOf (CalledForm_) Is PR_FrmSelectAccDocPatternType_InvoiceH Then
                    Dim frm As PR_FrmSelectAccDocPatternType_InvoiceH = CalledForm_
                    Dim AllRowCount As Integer = frm.GridEX1.SelectedItems.Count
                    If AllRowCount = 0 Then Exit Try
                    With ProgressBarX1
                        .Visible = True
                        .Maximum = AllRowCount
                        .Minimum = 0
                        .Value = 0
                    End With
                    For Each gRow As GridEXSelectedItem In frm.GridEX1.SelectedItems
                        Dim OtherParts_RowID_ As Int64 = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(gRow.GetRow.Cells("RowID").Value, -1))

                        AC_ucAccountTreeForOtherParts1.OtherParts_RowID = OtherParts_RowID_
                        If Not AC_ucAccountTreeForOtherParts1.Save_Data(cn, tr) Then
                            frm.GridEX1.MoveTo(gRow.GetRow)
                            Exit Try
                        End If

                        With ProgressBarX1
                            .Value += 1
                        End With
                        CountSuccessCall += 1
                        My.Application.DoEvents()
                    Next
                End If

                If TypeOf (CalledForm_) Is PR_FrmSelectInvoiceIncreaseType Then
                    Dim frm As PR_FrmSelectInvoiceIncreaseType = CalledForm_
                    Dim AllRowCount As Integer = frm.GridEX1.SelectedItems.Count
                    If AllRowCount = 0 Then Exit Try
                    With ProgressBarX1
                        .Visible = True
                        .Maximum = AllRowCount
                        .Minimum = 0
                        .Value = 0
                    End With
                    For Each gRow As GridEXSelectedItem In frm.GridEX1.SelectedItems
                        Dim OtherParts_RowID_ As Int64 = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(gRow.GetRow.Cells("RowID").Value, -1))

                        AC_ucAccountTreeForOtherParts1.OtherParts_RowID = OtherParts_RowID_
                        If Not AC_ucAccountTreeForOtherParts1.Save_Data(cn, tr) Then
                            frm.GridEX1.MoveTo(gRow.GetRow)
                            Exit Try
                        End If

                        With ProgressBarX1
                            .Value += 1
                        End With
                        CountSuccessCall += 1
                        My.Application.DoEvents()
                    Next
                End If

                If TypeOf (CalledForm_) Is PR_FrmSelectInvoiceDecreaseType Then
                    Dim frm As PR_FrmSelectInvoiceDecreaseType = CalledForm_
                    Dim AllRowCount As Integer = frm.GridEX1.SelectedItems.Count
                    If AllRowCount = 0 Then Exit Try
                    With ProgressBarX1
                        .Visible = True
                        .Maximum = AllRowCount
                        .Minimum = 0
                        .Value = 0
                    End With
                    For Each gRow As GridEXSelectedItem In frm.GridEX1.SelectedItems
                        Dim OtherParts_RowID_ As Int64 = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(gRow.GetRow.Cells("RowID").Value, -1))

                        AC_ucAccountTreeForOtherParts1.OtherParts_RowID = OtherParts_RowID_
                        If Not AC_ucAccountTreeForOtherParts1.Save_Data(cn, tr) Then
                            frm.GridEX1.MoveTo(gRow.GetRow)
                            Exit Try
                        End If

                        With ProgressBarX1
                            .Value += 1
                        End With
                        CountSuccessCall += 1
                        My.Application.DoEvents()
                    Next
                End If

                If TypeOf (CalledForm_) Is PR_FrmSelectAccDocPatternType_InvoiceReturnH Then
                    Dim frm As PR_FrmSelectAccDocPatternType_InvoiceReturnH = CalledForm_
                    Dim AllRowCount As Integer = frm.GridEX1.SelectedItems.Count
                    If AllRowCount = 0 Then Exit Try
                    With ProgressBarX1
                        .Visible = True
                        .Maximum = AllRowCount
                        .Minimum = 0
                        .Value = 0
                    End With
                    For Each gRow As GridEXSelectedItem In frm.GridEX1.SelectedItems
                        Dim OtherParts_RowID_ As Int64 = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(gRow.GetRow.Cells("RowID").Value, -1))

                        AC_ucAccountTreeForOtherParts1.OtherParts_RowID = OtherParts_RowID_
                        If Not AC_ucAccountTreeForOtherParts1.Save_Data(cn, tr) Then
                            frm.GridEX1.MoveTo(gRow.GetRow)
                            Exit Try
                        End If

                        With ProgressBarX1
                            .Value += 1
                        End With
                        CountSuccessCall += 1
                        My.Application.DoEvents()
                    Next
                End If


                ' Same per-row steps for the SL_ selection forms, starting with
                ' SL_FrmSelectAccDocPatternType_InvoiceH.
                If TypeOf (CalledForm_) Is SL_FrmSelectAccDocPatternType_InvoiceH Then
                    Dim frm As SL_FrmSelectAccDocPatternType_InvoiceH = CalledForm_
                    Dim AllRowCount As Integer = frm.GridEX1.SelectedItems.Count
                    If AllRowCount = 0 Then Exit Try
                    With ProgressBarX1
                        .Visible = True
                        .Maximum = AllRowCount
                        .Minimum = 0
                        .Value = 0
                    End With
                    For Each gRow As GridEXSelectedItem In frm.GridEX1.SelectedItems
                        Dim OtherParts_RowID_ As Int64 = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(gRow.GetRow.Cells("RowID").Value, -1))

                        AC_ucAccountTreeForOtherParts1.OtherParts_RowID = OtherParts_RowID_
                        If Not AC_ucAccountTreeForOtherParts1.Save_Data(cn, tr) Then
                            frm.GridEX1.MoveTo(gRow.GetRow)
                            Exit Try
                        End If

                        With ProgressBarX1
                            .Value += 1
                        End With
                        CountSuccessCall += 1
                        My.Application.DoEvents()
                    Next
                End If

                If TypeOf (CalledForm_) Is SL_FrmSelectInvoiceIncreaseType Then
                    Dim frm As SL_FrmSelectInvoiceIncreaseType = CalledForm_
                    Dim AllRowCount As Integer = frm.GridEX1.SelectedItems.Count
                    If AllRowCount = 0 Then Exit Try
                    With ProgressBarX1
                        .Visible = True
                        .Maximum = AllRowCount
                        .Minimum = 0
                        .Value = 0
                    End With
                    For Each gRow As GridEXSelectedItem In frm.GridEX1.SelectedItems
                        Dim OtherParts_RowID_ As Int64 = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(gRow.GetRow.Cells("RowID").Value, -1))

                        AC_ucAccountTreeForOtherParts1.OtherParts_RowID = OtherParts_RowID_
                        If Not AC_ucAccountTreeForOtherParts1.Save_Data(cn, tr) Then
                            frm.GridEX1.MoveTo(gRow.GetRow)
                            Exit Try
                        End If

                        With ProgressBarX1
                            .Value += 1
                        End With
                        CountSuccessCall += 1
                        My.Application.DoEvents()
                    Next
                End If

                If TypeOf (CalledForm_) Is SL_FrmSelectInvoiceDecreaseType Then
                    Dim frm As SL_FrmSelectInvoiceDecreaseType = CalledForm_
                    Dim AllRowCount As Integer = frm.GridEX1.SelectedItems.Count
                    If AllRowCount = 0 Then Exit Try
                    With ProgressBarX1
                        .Visible = True
                        .Maximum = AllRowCount
                        .Minimum = 0
                        .Value = 0
                    End With
                    For Each gRow As GridEXSelectedItem In frm.GridEX1.SelectedItems
                        Dim OtherParts_RowID_ As Int64 = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(gRow.GetRow.Cells("RowID").Value, -1))

                        AC_ucAccountTreeForOtherParts1.OtherParts_RowID = OtherParts_RowID_
                        If Not AC_ucAccountTreeForOtherParts1.Save_Data(cn, tr) Then
                            frm.GridEX1.MoveTo(gRow.GetRow)
                            Exit Try
                        End If

                        With ProgressBarX1
                            .Value += 1
                        End With
                        CountSuccessCall += 1
                        My.Application.DoEvents()
                    Next
                End If

                ' This branch has no empty-selection check, no progress bar and no MoveTo. With an
                ' empty selection the loop is skipped, Commit runs, and UPDATE_ returns True with
                ' CountSuccessCall at 0, so no message is shown. The RowID cell goes straight
                ' through CLng, which throws on a value it can't convert; the Catch then stores
                ' the message, and UPDATE_ returns False.
                If TypeOf (CalledForm_) Is BN_FrmSelectFix_AccountType1 Then
                    For Each gRow As GridEXSelectedItem In CType(CalledForm_, BN_FrmSelectFix_AccountType1).GridEX1.SelectedItems
                        AC_ucAccountTreeForOtherParts1.OtherParts_RowID = CLng(gRow.GetRow.Cells("RowID").Value)
                        If Not AC_ucAccountTreeForOtherParts1.Save_Data(cn, tr) Then Exit Try
                        CountSuccessCall += 1
                    Next
                End If
                ' Same per-row steps as the other SL_ branches, for
                ' SL_FrmSelectAccDocPatternType_InvoiceReturnH.
                If TypeOf (CalledForm_) Is SL_FrmSelectAccDocPatternType_InvoiceReturnH Then
                    Dim frm As SL_FrmSelectAccDocPatternType_InvoiceReturnH = CalledForm_
                    Dim AllRowCount As Integer = frm.GridEX1.SelectedItems.Count
                    If AllRowCount = 0 Then Exit Try
                    With ProgressBarX1
                        .Visible = True
                        .Maximum = AllRowCount
                        .Minimum = 0
                        .Value = 0
                    End With
                    For Each gRow As GridEXSelectedItem In frm.GridEX1.SelectedItems
                        Dim OtherParts_RowID_ As Int64 = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(gRow.GetRow.Cells("RowID").Value, -1))

                        AC_ucAccountTreeForOtherParts1.OtherParts_RowID = OtherParts_RowID_
                        If Not AC_ucAccountTreeForOtherParts1.Save_Data(cn, tr) Then
                            frm.GridEX1.MoveTo(gRow.GetRow)
                            Exit Try
                        End If

                        With ProgressBarX1
                            .Value += 1
                        End With
                        CountSuccessCall += 1
                        My.Application.DoEvents()
                    Next
                End If


            End If

            ' Reached only when no branch exited early and nothing threw, so every selected row's
            ' Save_Data succeeded.
            tr.Commit()
            UPDATE_ = True
        Catch ex As Exception
            ' Keeps the exception text for SaveData's Err_.MsgErr() call, while UPDATE_ stays
            ' False.
            Err_.ErrDesc = ex.Message
        Finally
        End Try

        ' After a skipped Commit or a caught exception, the transaction is still pending.
        ' Closing the connection makes SqlClient roll it back.
        If cn.State = ConnectionState.Open Then cn.Close()
        tr = Nothing
        cn = Nothing
        ' This cleanup runs on success and failure alike. It restores the controls disabled at the
        ' start and clears IsSaving_ so the form can be closed again.
        ProgressBarX1.Visible = False

        btnSaveAndClose.Enabled = True
        btnExit.Enabled = True
        AC_ucAccountTreeForOtherParts1.Enabled = True
        IsSaving_ = False
        ' The count message appears only after a commit with at least one saved row; for example,
        ' 5 committed rows report 5. A committed pass with nothing written, such as a Nothing
        ' caller or an empty BN_FrmSelectFix_AccountType1 selection, shows no message.
        If UPDATE_ AndAlso CountSuccessCall > 0 Then
            Info("تعداد " & CountSuccessCall.ToString & " رکورد با موفقیت بروزرسانی گردید ")
        End If
        Return UPDATE_
    End Function
    ''' <summary>
    ''' The order of these steps matters: the category and AllowEditInGrid are set on the user
    ''' control before UserControl_Load is called, so the control loads with them already in place.
    ''' </summary>
    Private Sub FormLoadEvents()
        Fill_Combo()
        Set_ucf_Properties_ucfAC_AccountFloat()

        AC_ucAccountTreeForOtherParts1.AllowEditInGrid = True
        With AC_ucAccountTreeForOtherParts1
            .AC_Fix_AutoDocAccountTypeCategory_ID = AC_Fix_AutoDocAccountTypeCategory_ID_
            .UserControl_Load()
        End With

        ' Takes the size after the controls are set up and makes it the floor, so the window can't
        ' be shrunk below it.
        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()
    End Sub

    Private Sub Set_ucf_Properties_ucfAC_AccountFloat()
    End Sub


    Private Sub Fill_Combo()
    End Sub

    Private Sub LoadSettings()
        Try
        Catch ex As Exception
        End Try
    End Sub
    Private Sub SaveSettings()
        Try
        Catch ex As Exception
        End Try
    End Sub
    Private Sub SetUserAccess()
    End Sub
End Class
