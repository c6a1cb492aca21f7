' Lets the user edit or delete one line of a treasury receive/pay document, where each grid line
' points at a record in another treasury table. Both button handlers read two IDs from the current
' grid row: RowID is the TR_RecPayD line and RecordRowID is the linked record. They ask TR_RecPayD
' for the line's type and branch on it. Edit opens the matching entry form in edit mode, with this
' form as caller and this form's RowID_ as the owning document. Delete sends header-level types to
' private routines that remove the linked records and the line in one SQL transaction, optionally
' rebuilding the accounting document for RowID_ before commit.
Imports WelmeviaLibrary
Imports ERP_Common.PublicVariables
Imports ERP_Common.PublicFunctions
Imports ERP_Common.Enums
Imports ERP_WinFormApp.General
Imports ERP_DatabaseLayer.HR
Imports System.Data.SqlClient

Partial Public Class TR_FrmNewRecPayH
    Inherits System.Windows.Forms.Form


#Region "buttons"
    ''' <summary>
    ''' Checks the selection and the edit permission, finds the line's type, and opens the editor
    ''' for the record behind it. Every branch first calls the record's own CanEdit with True and
    ''' returns if it refuses, so no form opens for a record that cannot be edited. Show opens the
    ''' editor without blocking, so this handler returns as soon as the form is displayed.
    ''' </summary>
    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        Try
            ' These guards stop on an empty grid, on no current row, or on a current row with a
            ' negative index, before any cell is read.
            If GridEX1.RowCount = 0 Then Exit Sub
            If GridEX1.CurrentRow Is Nothing Then Exit Sub
            If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
            If Not GN_Validation.CanEdit(True) Then Exit Sub

            ' RecordRowID is the ID in the type-specific table; RowID is the TR_RecPayD line whose
            ' type decides the branch. Both are read with -1 given to GetNumericValue as the
            ' default.
            Dim RecordRowID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RecordRowID").Value, -1)
            Dim RowID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

            Dim Tamp_TR_RecPayD As New ERP_DatabaseLayer.Treasury.TR_RecPayD
            ' The type is read from the database by RowID, not from a grid cell. A type with no
            ' matching Case falls through the Select, and nothing opens.
            Dim TR_Fix_RecPayDType_ID_ As TR_Fix_RecPayDType = Tamp_TR_RecPayD.Get_TR_Fix_RecPayDType_ID(RowID)
            Select Case TR_Fix_RecPayDType_ID_
                Case TR_Fix_RecPayDType.ChequePay
                    Dim Tamp_TR_ChequePayD As New ERP_DatabaseLayer.Treasury.TR_ChequePayD
                    ' For cheque-pay lines, RecordRowID names a TR_ChequePayD detail row, and the
                    ' editor works on the header. The header ID is therefore taken from that row.
                    ' If no row comes back, the ID stays -1 and that value goes to CanEdit.
                    Dim dtb As DataTable = Tamp_TR_ChequePayD.Select_By_RowID(RecordRowID)
                    Dim TR_ChequePayH_ID As Long = -1
                    If dtb.Rows.Count > 0 Then
                        TR_ChequePayH_ID = WelmeviaValidation.Validating.GetNumericValue(dtb.Rows(0)("TR_ChequePayH_ID"), -1)
                    End If

                    Dim TampTR_ChequePayH As New ERP_DatabaseLayer.Treasury.TR_ChequePayH
                    If TampTR_ChequePayH.CanEdit(TR_ChequePayH_ID, True) = False Then Exit Sub

                    Dim FrmTR_ChequePayH As New TR_FrmNewChequePayH
                    With FrmTR_ChequePayH
                        ' CalledForm_ hands the child a reference back to this form.
                        ' TR_RecPayH_ID_ carries this form's RowID_ as the owning document. These
                        ' settings, with FormMode_ and RowID_, are repeated in every branch below.
                        .CalledForm_ = Me
                        .TR_RecPayH_Mode = True 'بدلیل اینکه ایا این فرم برای سیستم خزانه داری است با نه نه تنها استفاده می شود 
                        .TR_RecPayH_ID_ = RowID_ 'فقط در صورتی که مربوط به سیستم خزانه داری باشد
                        .FormMode_ = FrmNewEditModes.FrmEdit
                        .RowID_ = TR_ChequePayH_ID
                        .Show()
                    End With


                Case TR_Fix_RecPayDType.SafteReceive, TR_Fix_RecPayDType.SaftePay
                    Dim Tamp_TR_SafteD As New ERP_DatabaseLayer.Treasury.TR_SafteD
                    ' Safte lines are resolved like cheque-pay lines: the TR_SafteD row leads to
                    ' its TR_SafteH_ID header, and -1 is kept when no row is found.
                    Dim dtb As DataTable = Tamp_TR_SafteD.Select_By_RowID(RecordRowID)
                    Dim TR_SafteH_ID As Long = -1
                    If dtb.Rows.Count > 0 Then
                        TR_SafteH_ID = WelmeviaValidation.Validating.GetNumericValue(dtb.Rows(0)("TR_SafteH_ID"), -1)
                    End If

                    Dim TampTR_SafteH As New ERP_DatabaseLayer.Treasury.TR_SafteH
                    If TampTR_SafteH.CanEdit(TR_SafteH_ID, True) = False Then Exit Sub

                    Dim FrmTR_SafteH As New TR_FrmNewSafteH
                    With FrmTR_SafteH
                        .CalledForm_ = Me
                        .TR_RecPayH_Mode = True 'بدلیل اینکه ایا این فرم برای سیستم خزانه داری است با نه تنها استفاده می شود 
                        .TR_RecPayH_ID_ = RowID_ 'فقط در صورتی که مربوط به سیستم خزانه داری باشد
                        .FormMode_ = FrmNewEditModes.FrmEdit
                        .RowID_ = TR_SafteH_ID
                        .Show()
                    End With

                Case TR_Fix_RecPayDType.CashReceive, TR_Fix_RecPayDType.CashPay
                    Dim TampTR_Cash As New ERP_DatabaseLayer.Treasury.TR_Cash
                    ' Cash lines have no header/detail split, so RecordRowID is both the ID
                    ' checked by CanEdit and the ID given to the form.
                    If TampTR_Cash.CanEdit(RecordRowID, True) = False Then Exit Sub

                    Dim FrmTR_Cash As New TR_FrmNewCash
                    With FrmTR_Cash
                        .CalledForm_ = Me
                        .TR_RecPayH_Mode = True  'بدلیل اینکه ایا این فرم برای سیستم خزانه داری است با نه نه تنها استفاده می شود 
                        .TR_RecPayH_ID_ = RowID_  'فقط در صورتی که مربوط به سیستم خزانه داری باشد
                        .FormMode_ = FrmNewEditModes.FrmEdit
                        .RowID_ = RecordRowID
                        .Show()
                    End With

                Case TR_Fix_RecPayDType.ChequeReceive
                    Dim Tamp_TR_ChequeRecD As New ERP_DatabaseLayer.Treasury.TR_ChequeRecD
                    ' Cheque-receive lines resolve their TR_ChequeRecD row to the TR_ChequeRecH
                    ' header before the permission check and the form, as in the cheque-pay
                    ' branch.
                    Dim dtb As DataTable = Tamp_TR_ChequeRecD.Select_By_RowID(RecordRowID)
                    Dim TR_ChequeRecH_ID As Long = -1
                    If dtb.Rows.Count > 0 Then
                        TR_ChequeRecH_ID = WelmeviaValidation.Validating.GetNumericValue(dtb.Rows(0)("TR_ChequeRecH_ID"), -1)
                    End If

                    Dim TampTR_ChequeRecH As New ERP_DatabaseLayer.Treasury.TR_ChequeRecH
                    If TampTR_ChequeRecH.CanEdit(TR_ChequeRecH_ID, True) = False Then Exit Sub

                    Dim FrmTR_ChequeRecH As New TR_FrmNewChequeRecH
                    With FrmTR_ChequeRecH
                        .CalledForm_ = Me
                        .TR_RecPayH_Mode = True 'بدلیل اینکه ایا این فرم برای سیستم خزانه داری است با نه تنها استفاده می شود 
                        .TR_RecPayH_ID_ = RowID_ 'فقط در صورتی که مربوط به سیستم خزانه داری باشد
                        .FormMode_ = FrmNewEditModes.FrmEdit
                        .RowID_ = TR_ChequeRecH_ID
                        .Show()
                    End With

                ' These four cheque operations are edited at detail level. CanEdit and
                ' TR_FrmEditChequeRecD both take RecordRowID directly, unlike the plain
                ' ChequeReceive branch, which opens the header. From here on, Focus follows Show
                ' to bring the new editor forward.
                Case TR_Fix_RecPayDType.ChequeSafteReceive, TR_Fix_RecPayDType.ChequeSafteCosignPay, TR_Fix_RecPayDType.ChequeBackReceive, TR_Fix_RecPayDType.ChequeCheckReceive
                    Dim TampTR_ChequeRecD As New ERP_DatabaseLayer.Treasury.TR_ChequeRecD
                    If TampTR_ChequeRecD.CanEdit(RecordRowID, True) = False Then Exit Sub

                    Dim FrmTR_ChequeRecD As New TR_FrmEditChequeRecD
                    With FrmTR_ChequeRecD
                        .CalledForm_ = Me
                        .TR_RecPayH_Mode = True 'بدلیل اینکه ایا این فرم برای سیستم خزانه داری است با نه تنها استفاده می شود 
                        .TR_RecPayH_ID_ = RowID_ 'فقط در صورتی که مربوط به سیستم خزانه داری باشد
                        .FormMode_ = FrmNewEditModes.FrmEdit
                        .RowID_ = RecordRowID
                        .Show()
                        .Focus()
                    End With

                ' Safte get operations also stay at detail level, passing the TR_SafteD row ID
                ' straight to CanEdit and TR_FrmEditSafteD.
                Case TR_Fix_RecPayDType.SafteReceiveGet, TR_Fix_RecPayDType.SaftePayGet
                    Dim TampTR_SafteD As New ERP_DatabaseLayer.Treasury.TR_SafteD
                    If TampTR_SafteD.CanEdit(RecordRowID, True) = False Then Exit Sub

                    Dim FrmTR_SafteD As New TR_FrmEditSafteD
                    With FrmTR_SafteD
                        .CalledForm_ = Me
                        .TR_RecPayH_Mode = True 'بدلیل اینکه ایا این فرم برای سیستم خزانه داری است با نه تنها استفاده می شود 
                        .TR_RecPayH_ID_ = RowID_ 'فقط در صورتی که مربوط به سیستم خزانه داری باشد
                        .FormMode_ = FrmNewEditModes.FrmEdit
                        .RowID_ = RecordRowID
                        .Show()
                        .Focus()
                    End With

                ' Cheque get-pay and cosign-receive lines are checked and edited as a single
                ' TR_ChequePayD row, keyed by RecordRowID.
                Case TR_Fix_RecPayDType.ChequeGetPay, TR_Fix_RecPayDType.ChequeCosignReceive
                    Dim Tamp_TR_ChequePayD As New ERP_DatabaseLayer.Treasury.TR_ChequePayD
                    If Tamp_TR_ChequePayD.CanEdit(RecordRowID, True) = False Then Exit Sub

                    Dim FrmTR_ChequePayD As New TR_FrmEditChequePayD
                    With FrmTR_ChequePayD
                        .CalledForm_ = Me
                        .TR_RecPayH_Mode = True 'بدلیل اینکه ایا این فرم برای سیستم خزانه داری است با نه تنها استفاده می شود 
                        .TR_RecPayH_ID_ = RowID_ 'فقط در صورتی که مربوط به سیستم خزانه داری باشد
                        .FormMode_ = FrmNewEditModes.FrmEdit
                        .RowID_ = RecordRowID
                        .Show()
                        .Focus()
                    End With

                ' Both directions of a bank move share TR_FrmNewBankTransaction, keyed by
                ' RecordRowID.
                Case TR_Fix_RecPayDType.BankMoveToBankReceive, TR_Fix_RecPayDType.BankMoveToBankPay
                    Dim TampTR_BankTransaction As New ERP_DatabaseLayer.Treasury.TR_BankTransaction
                    If TampTR_BankTransaction.CanEdit(RecordRowID, True) = False Then Exit Sub

                    Dim FrmTR_BankTransaction As New TR_FrmNewBankTransaction
                    With FrmTR_BankTransaction
                        .CalledForm_ = Me
                        .TR_RecPayH_Mode = True 'بدلیل اینکه ایا این فرم برای سیستم خزانه داری است با نه تنها استفاده می شود 
                        .TR_RecPayH_ID_ = RowID_ 'فقط در صورتی که مربوط به سیستم خزانه داری باشد
                        .FormMode_ = FrmNewEditModes.FrmEdit
                        .RowID_ = RecordRowID
                        .Show()
                        .Focus()
                    End With
                Case TR_Fix_RecPayDType.BankToBank
                    Dim TampTR_BankToBank As New ERP_DatabaseLayer.Treasury.TR_BankToBank
                    If TampTR_BankToBank.CanEdit(RecordRowID, True) = False Then Exit Sub

                    Dim FrmTR_BankToBank As New TR_FrmNewBankToBank
                    With FrmTR_BankToBank
                        .CalledForm_ = Me
                        .TR_RecPayH_Mode = True 'بدلیل اینکه ایا این فرم برای سیستم خزانه داری است با نه تنها استفاده می شود 
                        .TR_RecPayH_ID_ = RowID_ 'فقط در صورتی که مربوط به سیستم خزانه داری باشد
                        .FormMode_ = FrmNewEditModes.FrmEdit
                        .RowID_ = RecordRowID
                        .Show()
                        .Focus()
                    End With
                ' This Case has an empty body, so a commission line matches it and the Select ends
                ' with no form and no message.
                Case TR_Fix_RecPayDType.BankToBank_Commission  'دیگر انتخاب نمی شود

                ' Coffer transfers follow the same single-record pattern through TR_CofferToCoffer
                ' and its form.
                Case TR_Fix_RecPayDType.CofferToCoffer
                    Dim TampTR_CofferToCoffer As New ERP_DatabaseLayer.Treasury.TR_CofferToCoffer
                    If TampTR_CofferToCoffer.CanEdit(RecordRowID, True) = False Then Exit Sub

                    Dim FrmTR_CofferToCoffer As New TR_FrmNewCofferToCoffer
                    With FrmTR_CofferToCoffer
                        .CalledForm_ = Me
                        .TR_RecPayH_Mode = True 'بدلیل اینکه ایا این فرم برای سیستم خزانه داری است با نه تنها استفاده می شود 
                        .TR_RecPayH_ID_ = RowID_ 'فقط در صورتی که مربوط به سیستم خزانه داری باشد
                        .FormMode_ = FrmNewEditModes.FrmEdit
                        .RowID_ = RecordRowID
                        .Show()
                        .Focus()
                    End With
            End Select


        Catch ex As Exception
            ' Any exception from the lookups, the CanEdit checks or form construction is shown
            ' here as a critical message box.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' If connection Open throws inside a delete method, the exception is caught by this handler's
    ''' Catch and its message is shown to the user.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Try
            ' Uses the same guards as btnEdit_Click but with the delete permission. The user must
            ' confirm before any database lookup is made.
            If GridEX1.RowCount = 0 Then Exit Sub
            If GridEX1.CurrentRow Is Nothing Then Exit Sub
            If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
            If Not GN_Validation.CanDelete(True) Then Exit Sub
            ' Only an explicit No stops here; any other result from the confirmation dialog lets
            ' the delete go on.
            If WelmeviaLibrary.Msg.Delete("آیا از حذف رکورد انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub

            Dim RecordRowID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RecordRowID").Value, -1)
            Dim RowID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

            Dim Tamp_TR_RecPayD1 As New ERP_DatabaseLayer.Treasury.TR_RecPayD
            ' The type lookup matches the edit handler. RowID is then handed to every delete
            ' routine as the TR_RecPayD line to remove along with the record.
            Dim TR_Fix_RecPayDType_ID_ As TR_Fix_RecPayDType = Tamp_TR_RecPayD1.Get_TR_Fix_RecPayDType_ID(RowID)
            Select Case TR_Fix_RecPayDType_ID_
                Case TR_Fix_RecPayDType.ChequePay
                    Dim Tamp_TR_ChequePayD As New ERP_DatabaseLayer.Treasury.TR_ChequePayD
                    ' Header-level types are deleted through their header. The detail row is
                    ' resolved to its header ID here, before the delete routine opens its own
                    ' transaction.
                    Dim dtb As DataTable = Tamp_TR_ChequePayD.Select_By_RowID(RecordRowID)
                    Dim TR_ChequePayH_ID As Long = -1
                    If dtb.Rows.Count > 0 Then
                        TR_ChequePayH_ID = WelmeviaValidation.Validating.GetNumericValue(dtb.Rows(0)("TR_ChequePayH_ID"), -1)
                    End If
                    DeleteRecord_TR_ChequePayH(TR_ChequePayH_ID, RowID)
                Case TR_Fix_RecPayDType.SafteReceive, TR_Fix_RecPayDType.SaftePay
                    Dim Tamp_TR_SafteD As New ERP_DatabaseLayer.Treasury.TR_SafteD
                    Dim dtb As DataTable = Tamp_TR_SafteD.Select_By_RowID(RecordRowID)
                    Dim TR_SafteH_ID As Long = -1
                    If dtb.Rows.Count > 0 Then
                        TR_SafteH_ID = WelmeviaValidation.Validating.GetNumericValue(dtb.Rows(0)("TR_SafteH_ID"), -1)
                    End If
                    DeleteRecord_TR_SafteH(TR_SafteH_ID, RowID)
                Case TR_Fix_RecPayDType.CashReceive, TR_Fix_RecPayDType.CashPay
                    ' Cash and every type below pass RecordRowID itself, since those routines work
                    ' on that record directly.
                    DeleteRecord_TR_Cash(RecordRowID, RowID)
                Case TR_Fix_RecPayDType.ChequeReceive
                    Dim Tamp_TR_ChequeRecD As New ERP_DatabaseLayer.Treasury.TR_ChequeRecD
                    Dim dtb As DataTable = Tamp_TR_ChequeRecD.Select_By_RowID(RecordRowID)
                    Dim TR_ChequeRecH_ID As Long = -1
                    If dtb.Rows.Count > 0 Then
                        TR_ChequeRecH_ID = WelmeviaValidation.Validating.GetNumericValue(dtb.Rows(0)("TR_ChequeRecH_ID"), -1)
                    End If
                    DeleteRecord_TR_ChequeRecH(TR_ChequeRecH_ID, RowID)
                Case TR_Fix_RecPayDType.ChequeSafteReceive, TR_Fix_RecPayDType.ChequeSafteCosignPay, TR_Fix_RecPayDType.ChequeBackReceive, TR_Fix_RecPayDType.ChequeCheckReceive
                    ' The detail-level cheque, safte and cheque-pay types go to
                    ' Cancel_Last_Operation_* routines rather than a DeleteRecord_* one, with the
                    ' same RecordRowID and RowID pair.
                    Cancel_Last_Operation_TR_ChequeRecD(RecordRowID, RowID)
                Case TR_Fix_RecPayDType.SafteReceiveGet, TR_Fix_RecPayDType.SaftePayGet
                    Cancel_Last_Operation_TR_SafteD(RecordRowID, RowID)
                Case TR_Fix_RecPayDType.ChequeGetPay, TR_Fix_RecPayDType.ChequeCosignReceive
                    Cancel_Last_Operation_TR_ChequePayD(RecordRowID, RowID)
                Case TR_Fix_RecPayDType.BankMoveToBankReceive, TR_Fix_RecPayDType.BankMoveToBankPay
                    DeleteRecord_TR_BankTransaction(RecordRowID, RowID)
                Case TR_Fix_RecPayDType.BankToBank
                    DeleteRecord_TR_BankToBank(RecordRowID, RowID)
                ' The empty Case means a commission line cannot be deleted from this handler; the
                ' click ends silently after the confirmation.
                Case TR_Fix_RecPayDType.BankToBank_Commission  'دیگر انتخاب نمی شود
                Case TR_Fix_RecPayDType.CofferToCoffer
                    DeleteRecord_TR_CofferToCoffer(RecordRowID, RowID)
            End Select

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region

#Region "Private Function's"

    ''' <summary>
    ''' Removes a cheque-pay header and its link line in one transaction, in this order: the
    ''' lowest-ID detail row, the accounting lines tied to that detail row, the header, then the
    ''' TR_RecPayD line. Each step returns False on failure. Any failure or exception leaves the
    ''' transaction uncommitted, so none of the deletes persist.
    ''' </summary>
    Private Sub DeleteRecord_TR_ChequePayH(ByVal TR_ChequePayH_ID_ As Long, ByVal TR_RecPayD_ID_ As Long)
        ' Clears the shared error holder first, so MsgErr at the end reports only this run's
        ' failure.
        ERP_Common.PublicVariables.Err_.ClearErr()
        Dim myconnection As New SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim HaveError As Boolean = False
        ' Open sits outside the Try, so a failed open never reaches the Finally, where SqlTrans
        ' would not yet exist.
        myconnection.Open() 'opens the connection.
        Dim SqlTrans As SqlTransaction = myconnection.BeginTransaction 'begins the transaction.
        ' Each writing data object gets the same transaction and connection, so their deletes are
        ' committed or discarded together.
        Dim Tamp_TR_ChequePayH As New ERP_DatabaseLayer.Treasury.TR_ChequePayH(SqlTrans, myconnection)
        Dim Tamp_TR_ChequePayD As New ERP_DatabaseLayer.Treasury.TR_ChequePayD(SqlTrans, myconnection)
        Dim Tamp_AC_DocD As New ERP_DatabaseLayer.Accounting.AC_DocD(SqlTrans, myconnection)
        Dim Tamp_AC_DocH As New ERP_DatabaseLayer.Accounting.AC_DocH(SqlTrans, myconnection)
        Dim Tamp_TR_RecPayD As New ERP_DatabaseLayer.Treasury.TR_RecPayD(SqlTrans, myconnection)


        Try
            ' The detail ID is found before any delete, while the header still has its rows. -1 is
            ' the default given when nothing is returned.
            Dim TR_ChequePayD_ID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Tamp_TR_ChequePayD.Get_Min_RowID(TR_ChequePayH_ID_), -1)

            Dim TampTR_ChequePayH As New ERP_DatabaseLayer.Treasury.TR_ChequePayH
            ' CanDelete runs on a separate instance built without the transaction. Exit Sub inside
            ' the Try still runs the Finally, and with HaveError set it skips Commit.
            If TampTR_ChequePayH.CanDelete(TR_ChequePayH_ID_, False) = False Then HaveError = True : Exit Sub
            If Tamp_TR_ChequePayD.Delete_(TR_ChequePayD_ID) = False Then HaveError = True : Exit Sub
            ' Accounting lines for a cheque pay are matched by the TR_ChequePayH auto-doc kind and
            ' the detail row ID, not the header ID.
            If Tamp_AC_DocD.Delete_2(AC_Fix_AutoDoc.TR_ChequePayH, TR_ChequePayD_ID) = False Then HaveError = True : Exit Sub
            If Tamp_TR_ChequePayH.Delete_(TR_ChequePayH_ID_) = False Then HaveError = True : Exit Sub
            ' The TR_RecPayD line goes last, after the records it points to have been removed.
            If Tamp_TR_RecPayD.Delete_(TR_RecPayD_ID_) = False Then HaveError = True : Exit Sub


            '--------------------------------------------------------------------------------------
            Dim Tamp_GN_AppSetting As New ERP_DatabaseLayer.General.GN_AppSetting
            ' When the treasury auto-document setting is on, the accounting document for the whole
            ' receive/pay header RowID_ is rebuilt inside the same transaction after the deletes.
            ' Its date and document kind are read from that header.
            Dim IsAC_AutoDoc_TR As Boolean = Tamp_GN_AppSetting.Get_IsAC_AutoDoc_TR
            If IsAC_AutoDoc_TR = True Then
                Dim Tamp_AC_AutoDoc As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(SqlTrans, myconnection)
                Dim Tamp_TR_RecPayH As New ERP_DatabaseLayer.Treasury.TR_RecPayH
                Dim dateTimeString As String = (Tamp_TR_RecPayH.Get_FDate(RowID_))
                Dim AC_Fix_AutoDoc_ As AC_Fix_AutoDoc = Tamp_TR_RecPayH.Get_AC_Fix_AutoDoc(RowID_)
                ' A failed rebuild fails the whole delete, so the rows removed above are not
                ' committed either.
                If Tamp_AC_AutoDoc.Create_AutoDoc(RowID_, dateTimeString, AC_Fix_AutoDoc_, GN_Fix_Systems.Treasury) = False Then
                    HaveError = True : Exit Sub
                End If
            End If

        Catch ex As Exception
            ' The exception text goes into the shared error holder, so MsgErr can show it after
            ' the connection closes.
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
            HaveError = True
        Finally
            ' Commit and the grid refresh happen only on success. On failure the transaction is
            ' never committed, and closing the connection rolls it back, undoing every delete
            ' above.
            If HaveError = False Then
                SqlTrans.Commit() 'commits the transaction.
                Fill_Grid()
            End If
            myconnection.Close()  'closes the connection.
            If HaveError = True Then
                ERP_Common.PublicVariables.Err_.MsgErr()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same transaction and Finally pattern as DeleteRecord_TR_ChequePayH for a safte
    ''' header. Here the accounting lines are found by the header ID, under an auto-doc kind chosen
    ''' from the safte's type.
    ''' </summary>
    Private Sub DeleteRecord_TR_SafteH(ByVal TR_SafteH_ID_ As Long, ByVal TR_RecPayD_ID_ As Long)
        ERP_Common.PublicVariables.Err_.ClearErr()
        Dim myconnection As New SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim HaveError As Boolean = False
        myconnection.Open() 'opens the connection.
        Dim SqlTrans As SqlTransaction = myconnection.BeginTransaction 'begins the transaction.
        Dim Tamp_TR_SafteH As New ERP_DatabaseLayer.Treasury.TR_SafteH(SqlTrans, myconnection)
        Dim Tamp_TR_SafteD As New ERP_DatabaseLayer.Treasury.TR_SafteD(SqlTrans, myconnection)
        Dim Tamp_AC_DocD As New ERP_DatabaseLayer.Accounting.AC_DocD(SqlTrans, myconnection)
        Dim Tamp_AC_DocH As New ERP_DatabaseLayer.Accounting.AC_DocH(SqlTrans, myconnection)
        Dim Tamp_TR_RecPayD As New ERP_DatabaseLayer.Treasury.TR_RecPayD(SqlTrans, myconnection)

        Try
            ' Only the TR_SafteD row with the lowest ID is deleted by this routine. It is located
            ' before the permission check, as in the cheque-pay routine.
            Dim TR_SafteD_ID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Tamp_TR_SafteD.Get_Min_RowID(TR_SafteH_ID_), -1)

            Dim TampTR_SafteH As New ERP_DatabaseLayer.Treasury.TR_SafteH
            If TampTR_SafteH.CanDelete(TR_SafteH_ID_, False) = False Then HaveError = True : Exit Sub
            If Tamp_TR_SafteD.Delete_(TR_SafteD_ID) = False Then HaveError = True : Exit Sub

            ' The type is read after the detail delete but before the header delete, while the
            ' header row still exists.
            Dim TR_Fix_SafteType_ID_ As Integer = TampTR_SafteH.Get_TR_Fix_SafteType_ID(TR_SafteH_ID_)
            Dim AC_Fix_AutoDoc_ As AC_Fix_AutoDoc = Nothing
            ' Type 1 selects the receiving-safte kind and 2 the payment-safte kind. Any other
            ' value leaves AC_Fix_AutoDoc_ at the enum's default, which then goes to Delete_2
            ' unchanged.
            Select Case TR_Fix_SafteType_ID_
                Case 1
                    AC_Fix_AutoDoc_ = AC_Fix_AutoDoc.TR_ReceivingSaft
                Case 2
                    AC_Fix_AutoDoc_ = AC_Fix_AutoDoc.TR_PaymentSaft
            End Select

            ' The accounting lines must be removed before the header row they are keyed to.
            If Tamp_AC_DocD.Delete_2(AC_Fix_AutoDoc_, TR_SafteH_ID_) = False Then HaveError = True : Exit Sub
            If Tamp_TR_SafteH.Delete_(TR_SafteH_ID_) = False Then HaveError = True : Exit Sub
            If Tamp_TR_RecPayD.Delete_(TR_RecPayD_ID_) = False Then HaveError = True : Exit Sub


            '--------------------------------------------------------------------------------------
            Dim Tamp_GN_AppSetting As New ERP_DatabaseLayer.General.GN_AppSetting
            Dim IsAC_AutoDoc_TR As Boolean = Tamp_GN_AppSetting.Get_IsAC_AutoDoc_TR
            If IsAC_AutoDoc_TR = True Then
                Dim Tamp_AC_AutoDoc As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(SqlTrans, myconnection)
                Dim Tamp_TR_RecPayH As New ERP_DatabaseLayer.Treasury.TR_RecPayH
                Dim dateTimeString As String = (Tamp_TR_RecPayH.Get_FDate(RowID_))
                Dim AC_Fix_AutoDoc_RecPayH As AC_Fix_AutoDoc = Tamp_TR_RecPayH.Get_AC_Fix_AutoDoc(RowID_)
                If Tamp_AC_AutoDoc.Create_AutoDoc(RowID_, dateTimeString, AC_Fix_AutoDoc_RecPayH, GN_Fix_Systems.Treasury) = False Then
                    HaveError = True : Exit Sub
                End If
            End If

        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
            HaveError = True
        Finally
            If HaveError = False Then
                SqlTrans.Commit() 'commits the transaction.
                Fill_Grid()
            End If
            myconnection.Close()  'closes the connection.
            If HaveError = True Then
                ERP_Common.PublicVariables.Err_.MsgErr()
            End If
        End Try
     End Sub

    ''' <summary>
    ''' Deletes a cash record and its link line in one transaction. Cash has no detail table, so the
    ''' steps are the permission check, the accounting lines by cash ID, the cash row, then the
    ''' TR_RecPayD line. The optional auto-document rebuild and the Finally handling follow, as in
    ''' the other routines.
    ''' </summary>
    Private Sub DeleteRecord_TR_Cash(ByVal TR_Cash_ID_ As Long, ByVal TR_RecPayD_ID_ As Long)
        ERP_Common.PublicVariables.Err_.ClearErr()
        Dim myconnection As New SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim HaveError As Boolean = False
        myconnection.Open() 'opens the connection.
        Dim SqlTrans As SqlTransaction = myconnection.BeginTransaction 'begins the transaction.
        Dim Tamp_TR_Cash As New ERP_DatabaseLayer.Treasury.TR_Cash(SqlTrans, myconnection)
        Dim Tamp_AC_DocD As New ERP_DatabaseLayer.Accounting.AC_DocD(SqlTrans, myconnection)
        Dim Tamp_AC_DocH As New ERP_DatabaseLayer.Accounting.AC_DocH(SqlTrans, myconnection)
        Dim Tamp_TR_RecPayD As New ERP_DatabaseLayer.Treasury.TR_RecPayD(SqlTrans, myconnection)

        Try

            ' Unlike the header routines, CanDelete here runs on the transaction-bound instance.
            If Tamp_TR_Cash.CanDelete(TR_Cash_ID_, False) = False Then HaveError = True : Exit Sub

            ' The cash type must be read before Delete_ removes the row. Type 1 maps to
            ' receiving-from-cash and 2 to payment-from-cash; other values keep the enum default.
            Dim TR_Fix_CashType_ID_ As Integer = Tamp_TR_Cash.Get_TR_Fix_CashType_ID(TR_Cash_ID_)
            Dim AC_Fix_AutoDoc_ As AC_Fix_AutoDoc = Nothing
            Select Case TR_Fix_CashType_ID_
                Case 1
                    AC_Fix_AutoDoc_ = AC_Fix_AutoDoc.TR_ReceivingFromCash
                Case 2
                    AC_Fix_AutoDoc_ = AC_Fix_AutoDoc.TR_PaymentFromCash
            End Select

            ' Accounting lines are matched by the cash record's own ID under the kind chosen
            ' above.
            If Tamp_AC_DocD.Delete_2(AC_Fix_AutoDoc_, TR_Cash_ID_) = False Then HaveError = True : Exit Sub
            If Tamp_TR_Cash.Delete_(TR_Cash_ID_) = False Then HaveError = True : Exit Sub
            If Tamp_TR_RecPayD.Delete_(TR_RecPayD_ID_) = False Then HaveError = True : Exit Sub


            '--------------------------------------------------------------------------------------
            Dim Tamp_GN_AppSetting As New ERP_DatabaseLayer.General.GN_AppSetting
            Dim IsAC_AutoDoc_TR As Boolean = Tamp_GN_AppSetting.Get_IsAC_AutoDoc_TR
            If IsAC_AutoDoc_TR = True Then
                Dim Tamp_AC_AutoDoc As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(SqlTrans, myconnection)
                Dim Tamp_TR_RecPayH As New ERP_DatabaseLayer.Treasury.TR_RecPayH
                Dim dateTimeString As String = (Tamp_TR_RecPayH.Get_FDate(RowID_))
                Dim AC_Fix_AutoDoc_RecPayH As AC_Fix_AutoDoc = Tamp_TR_RecPayH.Get_AC_Fix_AutoDoc(RowID_)
                If Tamp_AC_AutoDoc.Create_AutoDoc(RowID_, dateTimeString, AC_Fix_AutoDoc_RecPayH, GN_Fix_Systems.Treasury) = False Then
                    HaveError = True : Exit Sub
                End If
            End If

        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
            HaveError = True
        Finally
            If HaveError = False Then
                SqlTrans.Commit() 'commits the transaction.
                Fill_Grid()
            End If
            myconnection.Close()  'closes the connection.
            If HaveError = True Then
                ERP_Common.PublicVariables.Err_.MsgErr()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' This is the cheque-receive counterpart of DeleteRecord_TR_ChequePayH, with the same steps
    ''' and order: the lowest-ID detail row, the accounting lines, the header, the link line, then
    ''' the optional rebuild.
    ''' </summary>
    Private Sub DeleteRecord_TR_ChequeRecH(ByVal TR_ChequeRecH_ID_ As Long, ByVal TR_RecPayD_ID_ As Long)
        ERP_Common.PublicVariables.Err_.ClearErr()
        Dim myconnection As New SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim HaveError As Boolean = False
        myconnection.Open() 'opens the connection.
        Dim SqlTrans As SqlTransaction = myconnection.BeginTransaction 'begins the transaction.
        Dim Tamp_TR_ChequeRecH As New ERP_DatabaseLayer.Treasury.TR_ChequeRecH(SqlTrans, myconnection)
        Dim Tamp_TR_ChequeRecD As New ERP_DatabaseLayer.Treasury.TR_ChequeRecD(SqlTrans, myconnection)
        Dim Tamp_AC_DocD As New ERP_DatabaseLayer.Accounting.AC_DocD(SqlTrans, myconnection)
        Dim Tamp_AC_DocH As New ERP_DatabaseLayer.Accounting.AC_DocH(SqlTrans, myconnection)
        Dim Tamp_TR_RecPayD As New ERP_DatabaseLayer.Treasury.TR_RecPayD(SqlTrans, myconnection)


        Try
            ' The detail ID is read before any delete; -1 is the default given to GetNumericValue
            ' when nothing is found.
            Dim TR_ChequeRecD_ID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Tamp_TR_ChequeRecD.Get_Min_RowID(TR_ChequeRecH_ID_), -1)

            Dim TampTR_ChequeRecH As New ERP_DatabaseLayer.Treasury.TR_ChequeRecH
            If TampTR_ChequeRecH.CanDelete(TR_ChequeRecH_ID_, False) = False Then HaveError = True : Exit Sub
            If Tamp_TR_ChequeRecD.Delete_(TR_ChequeRecD_ID) = False Then HaveError = True : Exit Sub
            ' Here the accounting lines are matched by the header ID, whereas the cheque-pay
            ' routine uses the detail row ID.
            If Tamp_AC_DocD.Delete_2(AC_Fix_AutoDoc.TR_ChequeRecH, TR_ChequeRecH_ID_) = False Then HaveError = True : Exit Sub
            If Tamp_TR_ChequeRecH.Delete_(TR_ChequeRecH_ID_) = False Then HaveError = True : Exit Sub
            If Tamp_TR_RecPayD.Delete_(TR_RecPayD_ID_) = False Then HaveError = True : Exit Sub


            '--------------------------------------------------------------------------------------
            Dim Tamp_GN_AppSetting As New ERP_DatabaseLayer.General.GN_AppSetting
            Dim IsAC_AutoDoc_TR As Boolean = Tamp_GN_AppSetting.Get_IsAC_AutoDoc_TR
            If IsAC_AutoDoc_TR = True Then
                Dim Tamp_AC_AutoDoc As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(SqlTrans, myconnection)
                Dim Tamp_TR_RecPayH As New ERP_DatabaseLayer.Treasury.TR_RecPayH
                Dim dateTimeString As String = (Tamp_TR_RecPayH.Get_FDate(RowID_))
                Dim AC_Fix_AutoDoc_ As AC_Fix_AutoDoc = Tamp_TR_RecPayH.Get_AC_Fix_AutoDoc(RowID_)
                If Tamp_AC_AutoDoc.Create_AutoDoc(RowID_, dateTimeString, AC_Fix_AutoDoc_, GN_Fix_Systems.Treasury) = False Then
                    HaveError = True : Exit Sub
                End If
            End If

        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
            HaveError = True
        Finally
            ' This uses the same commit-or-report logic as the other routines: Fill_Grid reloads
            ' the lines only after a successful commit.
            If HaveError = False Then
                SqlTrans.Commit() 'commits the transaction.
                Fill_Grid()
            End If
            myconnection.Close()  'closes the connection.
            If HaveError = True Then
                ERP_Common.PublicVariables.Err_.MsgErr()
            End If
        End Try

    End Sub

#End Region

End Class
