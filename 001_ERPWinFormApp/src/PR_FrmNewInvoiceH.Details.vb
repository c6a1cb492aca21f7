' Manages the detail lines of a purchase invoice header form. It shows the linked treasury payment
' and adds, edits, views and deletes lines through a detail dialog. Add, edit and delete first ask
' the header object whether the invoice identified by RowID_ can still be edited, and stop if it
' cannot. The dialog receives this form as CalledForm_ together with a header or line id, and
' FormMode_ picks its mode. Deletion removes the selected lines and their linked warehouse input
' lines inside one SQL transaction, can rebuild the accounting auto-document, and refills the grid
' only after a commit.
Imports System.Data.SqlClient
Imports ERP_Common
Imports ERP_DatabaseLayer
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_WinFormApp.ClsGeneral
Imports Janus.Windows.GridEX
Imports ERP_WinFormApp.General

Partial Public Class PR_FrmNewInvoiceH
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Finds the treasury receipt/payment header tied to this invoice and writes its document
    ''' number and date into lblTR_RecPayH_Info. If no row is found, the label keeps its previous
    ''' text. The shared error object is cleared first and is shown only when an exception was
    ''' caught.
    ''' </summary>
    Public Sub Show_TR_RecPayH_Info()

        Dim Err_Message As Boolean = False
        PublicVariables.Err_.ClearErr()
        Try
            Dim TR_RecPayH_ID As Long = -1
            Dim P_oPR_InvoiceH As New Purchase.PR_InvoiceH
            TR_RecPayH_ID = P_oPR_InvoiceH.Get_TR_RecPayH_ID(Me.RowID_)

            Dim P_oTR_RecPayH As New Treasury.TR_RecPayH
            Dim dt As New DataTable

            dt = P_oTR_RecPayH.Select_By_RowID(TR_RecPayH_ID)
            If dt.Rows.Count > 0 Then
                Dim FDate As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("FDate"), "")
                Dim DocNo As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("DocNo"), "")
                lblTR_RecPayH_Info.Text = "اعلامیه پرداخت شماره " & DocNo & " بتاریخ " & FDate
            End If
            Err_Message = True

        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try

        If Not Err_Message Then
            PublicVariables.Err_.MsgErr()
        End If

    End Sub


    Private Sub Set_WorkflowMode()

        ' In workflow mode saving the header waits for the new or edit header button. In new
        ' mode the load has pressed it already.
        If Me.WorkflowMode Then
            If FormMode_ <> FrmNewEditModes.FormIsForAdding Then Me.btnSaveHeader.Enabled = False
        End If


    End Sub

    Private Sub LoadSettings()
        Try
            ' Exceptions from styling the grid are swallowed, so a styling failure does not stop
            ' the caller.
            Call ClsGeneral.SetDatagridviewStyle(Me.GridEX1)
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


#Region "Details Record"

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim P_oPR_InvoiceH As New Purchase.PR_InvoiceH

        ' Adding is refused when the header can no longer be edited.
        If Not P_oPR_InvoiceH.CanEdit(Me.RowID_, True) Then
            Exit Sub
        End If

        ' FormMode_ is not set here, so the detail dialog keeps its own initial mode and gets only
        ' the header id to attach the new line to.
        Using frm As New PR_FrmNewInvoiceD
        With frm
            .CalledForm_ = Me
            .PR_InvoiceH_ID_ = Me.RowID_
            .ShowDialog()
        End With
        End Using
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        ' These three guards stop the RowID read below when the grid is empty, has no current row,
        ' or the current row has a negative index.
        If Me.GridEX1.RowCount = 0 Then
            Exit Sub
        End If

        If Me.GridEX1.CurrentRow Is Nothing Then
            Exit Sub
        End If

        If Me.GridEX1.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If

        Dim P_oPR_InvoiceH As New Purchase.PR_InvoiceH

        If Not P_oPR_InvoiceH.CanEdit(Me.RowID_, True) Then
            Exit Sub
        End If

        Dim SelectedRowID_ As Long
        ' A missing or non-numeric RowID cell becomes -1, and that value is passed to the dialog
        ' unchanged.
        SelectedRowID_ = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells.Item("RowID").Value, -1))

        Using frm As New PR_FrmNewInvoiceD
        With frm
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.EditRecord
            .RowID_ = SelectedRowID_
            .ShowDialog()
        End With
        End Using
    End Sub


    Private Sub btnView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnView.Click

        If Me.GridEX1.RowCount = 0 Then
            Exit Sub
        End If

        If Me.GridEX1.CurrentRow Is Nothing Then
            Exit Sub
        End If

        If Me.GridEX1.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If

        ' View mode skips the CanEdit check, so lines of an invoice that can no longer be edited
        ' can still be opened.
        Using frm As New PR_FrmNewInvoiceD
        With frm
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.ViewRecord
            .RowID_ = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells.Item("RowID").Value, -1))
            .ShowDialog()
        End With
        End Using

    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        '------------------------------------------
        Call DeleteRecord()
        '------------------------------------------

    End Sub

    Private Sub DeleteRecord()

        ' The generic delete permission is checked before the invoice-specific edit check.
        If Not GN_Validation.CanDelete(True) Then
            Exit Sub
        End If

        'اگر قبلاً در قسمت دیگری ویرایش شده و تصمیم به ذخیره گرفته نشود در اینجا پیغام داده شود
        Dim P_oPR_InvoiceH As New Purchase.PR_InvoiceH
        If Not P_oPR_InvoiceH.CanEdit(Me.RowID_, True) Then
            Exit Sub
        End If

        ' Deletion works on the grid's selected items, not on CurrentRow, so several lines can be
        ' removed in one pass.
        Dim SelectedRowCount As Integer = Me.GridEX1.SelectedItems.Count
        If SelectedRowCount = 0 Then
            Exit Sub
        End If

        If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then
            Exit Sub
        End If

        '--------------------------------------------

        Dim Err_Message As Boolean = False
        PublicVariables.Err_.ClearErr()

        Dim Cn_ As New SqlConnection(PublicVariables.CnString)

        Dim Myrow As Integer = 0

        ' The bar runs from zero to the selection count. For example, with 4 selected lines it
        ' steps 1, 2, 3, 4 as each line is processed.
        With Me.ProgressBarItem1
            .Visible = True
            .Maximum = SelectedRowCount
            .Minimum = 0
            .Value = 0
        End With

        Try
            Cn_.Open()
            Dim Mytransaction As SqlTransaction
            Mytransaction = Cn_.BeginTransaction
            ' Both data objects are built on the same transaction and connection that the loop and
            ' the auto-document step use.
            Dim P_oPR_InvoiceD As New Purchase.PR_InvoiceD(Mytransaction, Cn_)
            Dim oWH_InputDocD As New Warehouse.WH_InputDocD(Mytransaction, Cn_)

            For Each row As GridEXSelectedItem In Me.GridEX1.SelectedItems
                Dim RowID_ As Long = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(row.GetRow.Cells("RowID").Value, -1))

                '------------------------------
                If Not P_oPR_InvoiceD.Delete_(Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(RowID_, -1))) Then
                    ' On failure the grid moves to the line that failed. The jump to EndProc then
                    ' skips Commit, so Err_Message stays False and the recorded error is shown.
                    Me.GridEX1.MoveTo(row.GetRow)
                    GoTo EndProc
                End If
                '----------------------------------------

                Dim WH_InputDocD_ID As Long
                ' Looks up the warehouse input line linked to this invoice line. A result of -1
                ' means there is none, and the warehouse delete is skipped.
                WH_InputDocD_ID = oWH_InputDocD.Get_RowID(3, RowID_, True)
                If WH_InputDocD_ID <> -1 Then
                    If Not oWH_InputDocD.Delete_(WH_InputDocD_ID) Then
                        GoTo EndProc
                    End If

                End If


                '----------------------------------
                Myrow = Myrow + 1
                Me.ProgressBarItem1.Value = Me.ProgressBarItem1.Value + 1
                ' DoEvents lets the progress bar repaint while the loop is running.
                My.Application.DoEvents()
            Next

            Dim AppSetting As New ERP_DatabaseLayer.General.GN_AppSetting
            ' When automatic purchase documents are enabled, the header's accounting document is
            ' rebuilt for ucFDate inside the same transaction, so Commit is reached only if that
            ' rebuild succeeds.
            If AppSetting.Get_IsAC_AutoDoc_PR Then
                Dim P_oAC_AutoDoc As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(Mytransaction, Cn_)
                If Not P_oAC_AutoDoc.Create_AutoDoc(Me.RowID_, Me.ucFDate.Value, _
                                     Enums.AC_Fix_AutoDoc.PR_InvoiceH_, _
                                     Enums.GN_Fix_Systems.PR_) Then
                    GoTo EndProc
                End If
            End If


            Mytransaction.Commit()
            ' Set only after Commit; an exception is recorded by the Catch, so this flag is
            ' what decides whether the error message is shown.
            Err_Message = True
EndProc:

        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        Finally

        End Try


        ' The connection is closed here, outside the Try, so it runs on both the success path and
        ' the failure path.
        If Cn_.State = ConnectionState.Open Then
            Cn_.Close()
        End If


        '--------------------------------------------------

        If Err_Message Then
            ' On success the grid is reloaded and the number of lines deleted is reported. For
            ' example, after three lines the message states 3.
            If Myrow > 0 Then
                Fill_Grid()
                Msg.Info("تعداد " & Myrow.ToString & " رکورد حذف گردید ")
            End If
        Else
            PublicVariables.Err_.MsgErr()
        End If

        Me.ProgressBarItem1.Visible = False

    End Sub

#End Region


End Class
