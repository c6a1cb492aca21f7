' Lets the receipt/payment header form rebuild its accounting voucher, open entry forms that add
' detail lines of a chosen kind, and open the matching form read-only for a line picked in
' GridEX1. Every child form gets CalledForm_ = Me, TR_RecPayH_Mode = True and TR_RecPayH_ID_ =
' RowID_, which ties it to the current header. RowID_, FormMode_, CnString and Err_ are state
' shared with the rest of the partial class. Adding does nothing until RowID_ holds a value other
' than -1. The voucher rebuild deletes and recreates the voucher lines inside one SQL transaction,
' so either both steps persist or neither does.
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary.WelmeviaValidation

Partial Public Class TR_FrmNewRecPayH
    Inherits System.Windows.Forms.Form


#Region "Event Handling"

    ''' <summary>
    ''' Rebuilds the voucher lines for this header. The IsValid_DocData check runs only when the
    ''' voucher control is visible and the form is in EDIT mode; in any other case the rebuild goes
    ''' straight to the user prompt.
    ''' </summary>
    Private Sub AC_ucAutoDoc1_ReCreateAutoDoc_Click() Handles AC_ucAutoDoc1.ReCreateAutoDoc_Click
        If AC_ucAutoDoc1.Visible = True Then
            If FormMode_ = ERP_Common.Enums.FrmNewEditModes.EDIT Then
                If AC_ucAutoDoc1.IsValid_DocData = False Then
                    Exit Sub
                End If
            End If
        End If

        ' The prompt asks whether the accounting voucher should be issued again. Answering No
        ' leaves before any connection is opened.
        If WelmeviaLibrary.Msg.Question("آیا سند حسابداری از نو صادر شود", "صدور مجدد سند حسابداری") = MsgBoxResult.No Then
            Exit Sub
        End If


        '-----------------------------
        Err_.ClearErr()
        ' The connection is declared outside the Try so the close after End Try can reach it. IsOK
        ' stays False unless the commit line is reached, and it alone decides between refreshing
        ' and showing the error.
        Dim Sqlcn As Data.SqlClient.SqlConnection
        Dim IsOK As Boolean = False
        Sqlcn = New Data.SqlClient.SqlConnection(CnString)
        Try
            Sqlcn.Open()
            Dim SqlTrans As Data.SqlClient.SqlTransaction

            ' Both data-layer objects receive the same transaction and connection. The delete and
            ' the regeneration therefore commit or roll back together.
            SqlTrans = Sqlcn.BeginTransaction

            Dim AC_AutoDoc_DB As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(SqlTrans, Sqlcn)
            Dim AC_DocD_DB As New ERP_DatabaseLayer.Accounting.AC_DocD(SqlTrans, Sqlcn)

            ' Maps the header's receipt/payment type to the voucher kind. Any type other than Pay
            ' or Rec leaves NotDefined, and that value is passed on to Delete_3 as is.
            Dim AC_Fix_AutoDoc_ As ERP_Common.Enums.AC_Fix_AutoDoc = ERP_Common.Enums.AC_Fix_AutoDoc.NotDefined
            Select Case TR_Fix_RecPayType_ID_
                Case ERP_Common.Enums.TR_Fix_RecPayType.Pay
                    AC_Fix_AutoDoc_ = ERP_Common.Enums.AC_Fix_AutoDoc.TR_RecPayH_DPay '22
                Case ERP_Common.Enums.TR_Fix_RecPayType.Rec
                    AC_Fix_AutoDoc_ = ERP_Common.Enums.AC_Fix_AutoDoc.TR_RecPayH_DRec '21
            End Select

            ' Removes the existing voucher lines of this kind for header RowID_ before they are
            ' regenerated. A False return leaves through Exit Try with no commit, so IsOK stays
            ' False.
            If AC_DocD_DB.Delete_3(AC_Fix_AutoDoc_, RowID_) = False Then Exit Try


            'صدور سند حسابداری مجدد
            If AC_AutoDoc_DB.TR_RecPayH_1(RowID_, AC_ucAutoDoc1.AC_DocH_ID, ERP_DatabaseLayer.Accounting.AC_AutoDoc.AutoDocMode.ReCreateAutoDoc) = False Then Exit Try


            ' The commit is reached only after both calls returned True. If the flow left early,
            ' the uncommitted transaction is rolled back when the connection is closed below.
            SqlTrans.Commit()
            IsOK = True

        Catch ex As System.Exception
            ' Only the exception text is kept here; it is shown later by Err_.MsgErr because IsOK
            ' is still False.
            Err_.ErrDesc = ex.Message
        Finally
        End Try


        ' This close runs on success, on a False return and on an exception alike. If Open itself
        ' threw, the state is not Open and the close is skipped.
        If Sqlcn.State = ConnectionState.Open Then Sqlcn.Close()

        '-----------------------------
        If IsOK = True Then
            ' Reloads the voucher control after the commit. If the control then reports AC_DocH_ID
            ' = -1, the re-create button is hidden because no voucher header is linked.
            AC_ucAutoDoc1.RefreshData()
            If (AC_ucAutoDoc1.AC_DocH_ID = -1) Then AC_ucAutoDoc1.btnReCreateAutoDoc_Visible = False
        Else
            Err_.MsgErr()
        End If


    End Sub

    ''' <summary>
    ''' Opens the entry form that matches the detail kind selected in cboTR_Fix_RecPayDType. Each
    ''' form is shown modeless, so the handler returns right away and the child form works with the
    ''' header through CalledForm_ and TR_RecPayH_ID_.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        ' Any exception raised while building or showing a child form is caught and dropped, so
        ' the click ends with no message.
        Try
            ' A header with RowID_ = -1 has nothing for new lines to attach to, so nothing opens.
            ' CanInsert(True) is checked next, and a False result also stops the handler.
            If RowID_ = -1 Then Exit Sub
            If General.GN_Validation.CanInsert(True) = False Then Exit Sub

            ' SelectedValue is compared with the TR_Fix_RecPayDType values. A value that matches
            ' no Case, including Nothing, falls through without opening a form.
            Select Case cboTR_Fix_RecPayDType.SelectedValue
                Case ERP_Common.Enums.TR_Fix_RecPayDType.ChequePay
                    Dim ObjForm As New TR_FrmNewChequePayH
                    With ObjForm
                        .CalledForm_ = Me
                        .TR_RecPayH_Mode = True
                        .TR_RecPayH_ID_ = RowID_
                        .Show()
                    End With
                    Exit Sub
                Case ERP_Common.Enums.TR_Fix_RecPayDType.ChequeRec
                    Dim ObjForm As New TR_FrmNewChequeRecH
                    With ObjForm
                        .CalledForm_ = Me
                        .TR_RecPayH_Mode = True
                        .TR_RecPayH_ID_ = RowID_
                        .Show()
                    End With
                    Exit Sub
                ' Both promissory-note kinds share TR_FrmNewSafteH. SafteRec passes
                ' TR_Fix_SafteType.Saftet_Pay and SafteRev passes Saftet_Rec, and the form
                ' receives nothing else that tells the two apart.
                Case ERP_Common.Enums.TR_Fix_RecPayDType.SafteRec
                    Dim ObjForm As New TR_FrmNewSafteH
                    With ObjForm
                        .CalledForm_ = Me
                        .TR_RecPayH_Mode = True
                        .TR_RecPayH_ID_ = RowID_
                        .TR_Fix_SafteType_ID_ = ERP_Common.Enums.TR_Fix_SafteType.Saftet_Pay
                        .Show()
                    End With
                    Exit Sub
                Case ERP_Common.Enums.TR_Fix_RecPayDType.SafteRev
                    Dim ObjForm As New TR_FrmNewSafteH
                    With ObjForm
                        .CalledForm_ = Me
                        .TR_RecPayH_Mode = True
                        .TR_RecPayH_ID_ = RowID_
                        .TR_Fix_SafteType_ID_ = ERP_Common.Enums.TR_Fix_SafteType.Saftet_Rec
                        .Show()
                    End With
                    Exit Sub
                ' CashPay and CashRec share TR_FrmNewCash and differ only in the TR_Fix_CashType
                ' value it receives.
                Case ERP_Common.Enums.TR_Fix_RecPayDType.CashPay
                    Dim ObjForm As New TR_FrmNewCash
                    With ObjForm
                        .CalledForm_ = Me
                        .TR_RecPayH_Mode = True
                        .TR_RecPayH_ID_ = RowID_
                        .TR_Fix_CashType_ID_ = ERP_Common.Enums.TR_Fix_CashType.Pay
                        .Show()
                    End With
                    Exit Sub
                Case ERP_Common.Enums.TR_Fix_RecPayDType.CashRec
                    Dim ObjForm As New TR_FrmNewCash
                    With ObjForm
                        .CalledForm_ = Me
                        .TR_RecPayH_Mode = True
                        .TR_RecPayH_ID_ = RowID_
                        .TR_Fix_CashType_ID_ = ERP_Common.Enums.TR_Fix_CashType.Rec
                        .Show()
                    End With
                    Exit Sub
                Case ERP_Common.Enums.TR_Fix_RecPayDType.ChequeRev
                    Dim ObjForm As New TR_FrmNewChequeRecD_8
                    With ObjForm
                        .CalledForm_ = Me
                        .TR_RecPayH_Mode = True
                        .TR_RecPayH_ID_ = RowID_
                        .Show()
                    End With
                    Exit Sub
                Case ERP_Common.Enums.TR_Fix_RecPayDType.SafteRev_IN
                    Dim ObjForm As New TR_FrmNewSafteD_2
                    With ObjForm
                        .CalledForm_ = Me
                        .TR_RecPayH_Mode = True
                        .TR_RecPayH_ID_ = RowID_
                        .Show()
                    End With
                    Exit Sub

                Case ERP_Common.Enums.TR_Fix_RecPayDType.Pos
                    Dim ObjForm As New TR_FrmNewChequeRecD_3
                    With ObjForm
                        .CalledForm_ = Me
                        .TR_RecPayH_Mode = True
                        .TR_RecPayH_ID_ = RowID_
                        .Show()
                    End With
                    Exit Sub
                Case ERP_Common.Enums.TR_Fix_RecPayDType.VisaCard_Send
                    Dim ObjForm As New TR_FrmNewChequePayD_3
                    With ObjForm
                        .CalledForm_ = Me
                        .TR_RecPayH_Mode = True
                        .TR_RecPayH_ID_ = RowID_
                        .Show()
                    End With
                    Exit Sub


                    '---------------
                Case ERP_Common.Enums.TR_Fix_RecPayDType.RecFromPerson
                    Dim ObjForm As New TR_FrmNewChequeRecD_5
                    With ObjForm
                        .CalledForm_ = Me
                        .TR_RecPayH_Mode = True
                        .TR_RecPayH_ID_ = RowID_
                        .Show()
                    End With
                    Exit Sub

                Case ERP_Common.Enums.TR_Fix_RecPayDType.PayToPerson
                    Dim ObjForm As New TR_FrmNewChequePayD_2
                    With ObjForm
                        .CalledForm_ = Me
                        .TR_RecPayH_Mode = True
                        .TR_RecPayH_ID_ = RowID_
                        .Show()
                    End With
                    Exit Sub


                Case ERP_Common.Enums.TR_Fix_RecPayDType.SafteFromPerson
                    Dim ObjForm As New TR_FrmNewSafteD_1
                    With ObjForm
                        .CalledForm_ = Me
                        .TR_RecPayH_Mode = True
                        .TR_RecPayH_ID_ = RowID_
                        .Show()
                    End With
                    Exit Sub

                ' bank_cwd and bank_dpst share TR_FrmNewBankTransaction. Withdraw or Deposit is
                ' the only value that differs between them.
                Case ERP_Common.Enums.TR_Fix_RecPayDType.bank_cwd
                    Dim ObjForm As New TR_FrmNewBankTransaction
                    With ObjForm
                        .CalledForm_ = Me
                        .TR_RecPayH_Mode = True
                        .TR_RecPayH_ID_ = RowID_
                        .TR_Fix_BankTransactionType_ID_ = ERP_Common.Enums.TR_Fix_BankTransactionType.Withdraw
                        .Show()
                    End With
                    Exit Sub


                Case ERP_Common.Enums.TR_Fix_RecPayDType.bank_dpst
                    Dim ObjForm As New TR_FrmNewBankTransaction
                    With ObjForm
                        .CalledForm_ = Me
                        .TR_RecPayH_Mode = True
                        .TR_RecPayH_ID_ = RowID_
                        .TR_Fix_BankTransactionType_ID_ = ERP_Common.Enums.TR_Fix_BankTransactionType.Deposit
                        .Show()
                    End With
                    Exit Sub

                Case ERP_Common.Enums.TR_Fix_RecPayDType.ChequeRecFromPerson
                    Dim ObjForm As New TR_FrmNewChequeRecD_4
                    With ObjForm
                        .CalledForm_ = Me
                        .TR_RecPayH_Mode = True
                        .TR_RecPayH_ID_ = RowID_
                        .Show()
                    End With
                    Exit Sub

                Case ERP_Common.Enums.TR_Fix_RecPayDType.BankToBank
                    Dim ObjForm As New TR_FrmNewBankToBank
                    With ObjForm
                        .CalledForm_ = Me
                        .TR_RecPayH_Mode = True
                        .TR_RecPayH_ID_ = RowID_
                        .Show()
                    End With
                    Exit Sub

                Case ERP_Common.Enums.TR_Fix_RecPayDType.CofferToCoffer
                    Dim ObjForm As New TR_FrmNewCofferToCoffer
                    With ObjForm
                        .CalledForm_ = Me
                        .TR_RecPayH_Mode = True
                        .TR_RecPayH_ID_ = RowID_
                        .Show()
                    End With
                    Exit Sub


            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens the form for the selected grid line in VIEW mode. Two ids are read from the row:
    ''' RecordRowID is the detail record and RowID is the line entry. The kind of line comes from
    ''' the database, not from the grid.
    ''' </summary>
    Private Sub btnView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnView.Click
        Try
            '-------------
            If GridEX1.RowCount = 0 Then Exit Try
            If GridEX1.CurrentRow Is Nothing Then Exit Try
            If GridEX1.CurrentRow.RowIndex < 0 Then Exit Try
            '-------------
            Dim TR_RecPayD_ID As Int64 = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RecordRowID").Value, -1))
            Dim TR_RecPayE_ID As Int64 = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))

            Dim ctrlTR_RecPayD As New ERP_DatabaseLayer.Treasury.TR_RecPayD
            ' The kind is looked up by the entry id. If it matches no Case below, nothing opens.
            Dim TR_Fix_RecPayDType_ID As Integer = ctrlTR_RecPayD.Get_TR_Fix_RecPayDType_ID(TR_RecPayE_ID)


            '--------------
            Select Case TR_Fix_RecPayDType_ID
                ' Cheque-pay forms open a cheque header, not a single cheque. The detail id is
                ' therefore translated first: RecordRowID 57 gives Select_By_RowID(57), and if
                ' that row holds TR_ChequePayH_ID 12, header 12 is opened. With no row found,
                ' RowID_ is set to -1.
                Case ERP_Common.Enums.TR_Fix_RecPayDType.ChequePay
                    Dim ctrlTR_ChequePayD As New ERP_DatabaseLayer.Treasury.TR_ChequePayD
                    Dim dtChequePayD As DataTable
                    dtChequePayD = ctrlTR_ChequePayD.Select_By_RowID(TR_RecPayD_ID)

                    Dim TR_ChequePayH_ID As Int64 = -1
                    If dtChequePayD.Rows.Count > 0 Then
                        TR_ChequePayH_ID = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dtChequePayD.Rows(0).Item("TR_ChequePayH_ID"), -1))
                    End If

                    Dim ObjForm As New TR_FrmNewChequePayH
                    With ObjForm
                        .CalledForm_ = Me
                        .TR_RecPayH_Mode = True
                        .TR_RecPayH_ID_ = RowID_
                        .FormMode_ = ERP_Common.Enums.FrmNewEditModes.VIEW
                        .RowID_ = TR_ChequePayH_ID
                        .Show()
                    End With
                    Exit Sub




                ' Both promissory-note kinds resolve the detail id to its TR_SafteH_ID in the same
                ' way as cheque pay, then open that header in TR_FrmNewSafteH.
                Case ERP_Common.Enums.TR_Fix_RecPayDType.SafteRec, ERP_Common.Enums.TR_Fix_RecPayDType.SafteRev
                    Dim ctrlTR_SafteD As New ERP_DatabaseLayer.Treasury.TR_SafteD
                    Dim dtSafteD As DataTable
                    dtSafteD = ctrlTR_SafteD.Select_By_RowID(TR_RecPayD_ID)

                    Dim TR_SafteH_ID As Int64 = -1
                    If dtSafteD.Rows.Count > 0 Then
                        TR_SafteH_ID = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dtSafteD.Rows(0).Item("TR_SafteH_ID"), -1))
                    End If


                    Dim ObjForm As New TR_FrmNewSafteH
                    With ObjForm
                        .CalledForm_ = Me
                        .TR_RecPayH_Mode = True
                        .TR_RecPayH_ID_ = RowID_
                        .FormMode_ = ERP_Common.Enums.FrmNewEditModes.VIEW
                        .RowID_ = TR_SafteH_ID
                        .Show()
                    End With
                    Exit Sub


                ' The cash form takes the detail id directly, so no header lookup is needed here.
                Case ERP_Common.Enums.TR_Fix_RecPayDType.CashRec, ERP_Common.Enums.TR_Fix_RecPayDType.CashPay
                    Dim ObjForm As New TR_FrmNewCash
                    With ObjForm
                        .CalledForm_ = Me
                        .TR_RecPayH_Mode = True
                        .TR_RecPayH_ID_ = RowID_
                        .FormMode_ = ERP_Common.Enums.FrmNewEditModes.VIEW
                        .RowID_ = TR_RecPayD_ID
                        .Show()
                    End With
                    Exit Sub

                ' Cheque-receive lines open their TR_ChequeRecH header, found from the detail row.
                ' The value is -1 when no detail row exists.
                Case ERP_Common.Enums.TR_Fix_RecPayDType.ChequeRec
                    Dim ctrlTR_ChequeRecD As New ERP_DatabaseLayer.Treasury.TR_ChequeRecD
                    Dim dtChequeRecD As DataTable
                    dtChequeRecD = ctrlTR_ChequeRecD.Select_By_RowID(TR_RecPayD_ID)

                    Dim TR_ChequeRecH_ID As Int64 = -1
                    If dtChequeRecD.Rows.Count > 0 Then
                        TR_ChequeRecH_ID = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dtChequeRecD.Rows(0).Item("TR_ChequeRecH_ID"), -1))
                    End If

                    Dim ObjForm As New TR_FrmNewChequeRecH
                    With ObjForm
                        .CalledForm_ = Me
                        .TR_RecPayH_Mode = True
                        .TR_RecPayH_ID_ = RowID_
                        .FormMode_ = ERP_Common.Enums.FrmNewEditModes.VIEW
                        .RowID_ = TR_ChequeRecH_ID
                        .Show()
                    End With
                    Exit Sub

                ' These four kinds are all viewed per single line through TR_FrmEditChequeRecD,
                ' using the detail id. Focus after Show brings the new window in front of this
                ' one.
                Case ERP_Common.Enums.TR_Fix_RecPayDType.ChequeRev, ERP_Common.Enums.TR_Fix_RecPayDType.RecFromPerson, ERP_Common.Enums.TR_Fix_RecPayDType.Pos, ERP_Common.Enums.TR_Fix_RecPayDType.ChequeRecFromPerson
                    Dim ObjForm As New TR_FrmEditChequeRecD
                    With ObjForm
                        .CalledForm_ = Me
                        .TR_RecPayH_Mode = True
                        .TR_RecPayH_ID_ = RowID_
                        .FormMode_ = ERP_Common.Enums.FrmNewEditModes.VIEW
                        .RowID_ = TR_RecPayD_ID
                        .Show()
                        .Focus()
                    End With

                    Exit Sub

                ' Note lines that came from a person and incoming reversal lines share
                ' TR_FrmEditSafteD, keyed by the detail id.
                Case ERP_Common.Enums.TR_Fix_RecPayDType.SafteFromPerson, ERP_Common.Enums.TR_Fix_RecPayDType.SafteRev_IN
                    Dim ObjForm As New TR_FrmEditSafteD
                    With ObjForm
                        .CalledForm_ = Me
                        .TR_RecPayH_Mode = True
                        .TR_RecPayH_ID_ = RowID_
                        .FormMode_ = ERP_Common.Enums.FrmNewEditModes.VIEW
                        .RowID_ = TR_RecPayD_ID
                        .Show()
                        .Focus()
                    End With

                    Exit Sub

                ' Pay-to-person and card-send lines share TR_FrmEditChequePayD. This mirrors the
                ' receive side above.
                Case ERP_Common.Enums.TR_Fix_RecPayDType.PayToPerson, ERP_Common.Enums.TR_Fix_RecPayDType.VisaCard_Send
                    Dim ObjForm As New TR_FrmEditChequePayD
                    With ObjForm
                        .CalledForm_ = Me
                        .TR_RecPayH_Mode = True
                        .TR_RecPayH_ID_ = RowID_
                        .FormMode_ = ERP_Common.Enums.FrmNewEditModes.VIEW
                        .RowID_ = TR_RecPayD_ID
                        .Show()
                        .Focus()
                    End With

                    Exit Sub

                ' Both bank movement kinds open TR_FrmNewBankTransaction with the detail id.
                ' Unlike when adding, no transaction type is passed here.
                Case ERP_Common.Enums.TR_Fix_RecPayDType.bank_cwd, ERP_Common.Enums.TR_Fix_RecPayDType.bank_dpst
                    Dim ObjForm As New TR_FrmNewBankTransaction
                    With ObjForm
                        .CalledForm_ = Me
                        .TR_RecPayH_Mode = True
                        .TR_RecPayH_ID_ = RowID_
                        .FormMode_ = ERP_Common.Enums.FrmNewEditModes.VIEW
                        .RowID_ = TR_RecPayD_ID
                        .Show()
                    End With

                    Exit Sub


                ' Bank-to-bank and coffer-to-coffer transfers also receive the detail id directly
                ' as RowID_.
                Case ERP_Common.Enums.TR_Fix_RecPayDType.BankToBank
                    Dim ObjForm As New TR_FrmNewBankToBank
                    With ObjForm
                        .CalledForm_ = Me
                        .TR_RecPayH_Mode = True
                        .TR_RecPayH_ID_ = RowID_
                        .FormMode_ = ERP_Common.Enums.FrmNewEditModes.VIEW
                        .RowID_ = TR_RecPayD_ID
                        .Show()
                    End With

                    Exit Sub

                Case ERP_Common.Enums.TR_Fix_RecPayDType.CofferToCoffer
                    Dim ObjForm As New TR_FrmNewCofferToCoffer
                    With ObjForm
                        .CalledForm_ = Me
                        .TR_RecPayH_Mode = True
                        .TR_RecPayH_ID_ = RowID_
                        .FormMode_ = ERP_Common.Enums.FrmNewEditModes.VIEW
                        .RowID_ = TR_RecPayD_ID
                        .Show()
                    End With

                    Exit Sub


            End Select
            '--------------


        Catch ex As Exception
        End Try
    End Sub


#End Region

#Region "Form Handling"


    ''' <summary>
    ''' Applies workflow restrictions only when WorkflowMode is True, by disabling header saving.
    ''' When it is False, the button's current state is left untouched rather than re-enabled.
    ''' </summary>
    Private Sub Set_WorkflowMode()
        If WorkflowMode = False Then Exit Sub
        btnSaveHeader.Enabled = False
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

#End Region
End Class
