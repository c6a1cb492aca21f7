' Cancels treasury records behind the detail lines of the form: the latest action recorded on a
' received cheque, on a promissory note or on a paid cheque, or a whole bank transaction or
' bank-to-bank transfer, each together with its TR_RecPayD row. Each of the five methods opens its
' own connection and transaction and passes them to the data-layer objects it creates up front. It
' then runs checks, deletes and updates in a fixed order, and leaves through Exit Sub with IsErr
' set at the first failure. The Finally block commits and calls Fill_Grid only when nothing
' failed; otherwise it closes without committing and shows the message held in the shared Err_
' object. When the treasury auto-document setting is on, every method ends by rebuilding the
' automatic accounting document for the form's RowID_ inside the same transaction.
Imports ERP_Common.Enums
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary.WelmeviaValidation

Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.Treasury
Imports ERP_DatabaseLayer.Accounting

Partial Public Class TR_FrmNewRecPayH
    Inherits Form


#Region "Delete Last Operation from TR_ChequeRecD"
    ''' <summary>
    ''' Removes the newest action row of a received cheque together with its linked accounting lines
    ''' and TR_RecPayD row. It then resets the cheque header's current action to the action of the
    ''' row that is now newest. It refuses when the row is not the newest, when it is the only row,
    ''' or when its accounting document is locked or belongs to another financial year.
    ''' </summary>
    Private Sub Cancel_Last_Operation_TR_ChequeRecD(ByVal TR_ChequeRecD_ID_ As Int64, ByVal TR_RecPayD_ID_ As Int64)

        ' Clears any earlier message so that MsgErr in Finally reports only what this call sets.
        Err_.ClearErr()


        Dim Record_Cnstr As New SqlClient.SqlConnection(CnString)
        Dim IsErr As Boolean = False
        ' The connection is opened before the Try, so an exception from Open reaches the caller
        ' instead of the Catch and Finally below.
        Record_Cnstr.Open()

        Dim Record_Trans As SqlClient.SqlTransaction = Record_Cnstr.BeginTransaction
        ' Every object below shares Record_Trans, so the deletes and updates they make are either
        ' committed together in Finally or discarded together when the connection closes
        ' uncommitted.
        Dim TR_ChequeRecH_DBO As New ERP_DatabaseLayer.Treasury.TR_ChequeRecH(Record_Trans, Record_Cnstr)
        Dim TR_ChequeRecD_DBO As New ERP_DatabaseLayer.Treasury.TR_ChequeRecD(Record_Trans, Record_Cnstr)
        Dim AC_DocD_DBO As New ERP_DatabaseLayer.Accounting.AC_DocD(Record_Trans, Record_Cnstr)
        Dim AC_DocH_DBO As New ERP_DatabaseLayer.Accounting.AC_DocH(Record_Trans, Record_Cnstr)
        Dim TR_RecPayD_DBO As New ERP_DatabaseLayer.Treasury.TR_RecPayD(Record_Trans, Record_Cnstr)


        Try


            ' Both stay -1 when the detail row is not found, and the later checks then run against
            ' header -1.
            Dim TargetRowID As Int64 = -1
            Dim TR_Fix_ChequeRecAction_ID_1 As Int32 = -1
            Dim dt As DataTable = TR_ChequeRecD_DBO.Select_By_RowID(TR_ChequeRecD_ID_)
            If dt.Rows.Count > 0 Then
                TargetRowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("TR_ChequeRecH_ID"), -1)
                TR_Fix_ChequeRecAction_ID_1 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("TR_Fix_ChequeRecAction_ID"), -1)
            End If

            ' Only the newest action of a cheque may be cancelled. For example, with detail rows
            ' 10, 14 and 17 under one header, asking to cancel 14 fails here because Max_RowID is
            ' 17, while 17 passes.
            Dim Max_RowID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(TR_ChequeRecD_DBO.Get_Max_RowID(TargetRowID), -1)
            If TR_ChequeRecD_ID_ <> Max_RowID Then
                IsErr = True
                Err_.ErrDesc = "عملیات انتخاب شده آخرین عملیات چک نمی باشد، امکان حذف وجود ندارد"
                Exit Sub
            End If

            ''''''************************************************************************************************
            If (TR_ChequeRecD_DBO.Get_Count_RowID(TargetRowID) <= 1) Then
                ' Reached when the header has one detail row or none. The single remaining row is
                ' never removed, so a cheque always keeps at least one action.
                IsErr = True
                Err_.ErrDesc = "عملیاتی جهت لغو یافت نشد"
                Exit Sub
            End If

            ''''''************************************************************************************************
            Dim AC_Fix_AutoDoc_ID_ As ERP_Common.Enums.AC_Fix_AutoDoc = ERP_Common.Enums.AC_Fix_AutoDoc.NULL_0
            Select Case TR_Fix_ChequeRecAction_ID_1
                Case ERP_Common.Enums.TR_Fix_ChequeRecAction.RecInit_1
                Case ERP_Common.Enums.TR_Fix_ChequeRecAction.HavaleToAnotherBank_2
                    AC_Fix_AutoDoc_ID_ = ERP_Common.Enums.AC_Fix_AutoDoc.CRAction_HavaleToAnotherBank_4
                Case ERP_Common.Enums.TR_Fix_ChequeRecAction.HavaleToAnotherGuaranty_3
                    AC_Fix_AutoDoc_ID_ = ERP_Common.Enums.AC_Fix_AutoDoc.CRAction_HavaleToAnotherGuaranty_5
                Case ERP_Common.Enums.TR_Fix_ChequeRecAction.ReturnToCustomer_4
                    AC_Fix_AutoDoc_ID_ = ERP_Common.Enums.AC_Fix_AutoDoc.CRAction_ReturnToCustomer_6
                Case ERP_Common.Enums.TR_Fix_ChequeRecAction.BackTo_Moshtari_5
                    AC_Fix_AutoDoc_ID_ = ERP_Common.Enums.AC_Fix_AutoDoc.CRAction_BackTo_Moshtari_12

                    ''***************************************
                Case ERP_Common.Enums.TR_Fix_ChequeRecAction.PayToCreditor_6
                    AC_Fix_AutoDoc_ID_ = ERP_Common.Enums.AC_Fix_AutoDoc.CRAction_PayToCreditor_7
                Case ERP_Common.Enums.TR_Fix_ChequeRecAction.BargashtBeKhazane_7
                    AC_Fix_AutoDoc_ID_ = ERP_Common.Enums.AC_Fix_AutoDoc.CRAction_BargashtKhazane_8
                Case ERP_Common.Enums.TR_Fix_ChequeRecAction.BackTo_Bede_8
                    AC_Fix_AutoDoc_ID_ = ERP_Common.Enums.AC_Fix_AutoDoc.CRAction_BackTo_Bede_9
                Case ERP_Common.Enums.TR_Fix_ChequeRecAction.BackTo_SayyadBank_9
                    AC_Fix_AutoDoc_ID_ = ERP_Common.Enums.AC_Fix_AutoDoc.CRAction_BackTo_SayyadBank_13
                Case ERP_Common.Enums.TR_Fix_ChequeRecAction.PassToNextGuaranty_10
                    AC_Fix_AutoDoc_ID_ = ERP_Common.Enums.AC_Fix_AutoDoc.CRAction_PassToNextGuaranty_14

            End Select

            ' The lock and financial-year checks run only when the lookup gives something other
            ' than -1.
            Dim AC_DocH_ID_ As Int64 = -1
            AC_DocH_ID_ = AC_DocD_DBO.Get_AC_DocH_ID(AC_Fix_AutoDoc_ID_, TR_ChequeRecD_ID_)

            ''**************************************************
            If AC_DocH_ID_ <> -1 Then
                ' Stops if another user holds the accounting document open for editing, so its
                ' lines are not removed underneath that edit.
                If Functions.IsLocked(GN_Fix_LockedRecordsType.AC_DocH_1, AC_DocH_ID_, False) = True Then
                    Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد"
                    IsErr = True
                    Exit Sub
                End If

                ''**************************************
                Dim ActiveFY_ID As Int64
                ' If the document header row is missing, ActiveFY_ID stays -1 and is compared with
                ' the current year as -1.
                Dim dt_AC_DocH As DataTable = AC_DocH_DBO.Select_By_RowID(AC_DocH_ID_)

                ActiveFY_ID = -1
                If dt_AC_DocH.Rows.Count > 0 Then
                    ActiveFY_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_AC_DocH.Rows(0).Item("AC_FinancialYear_ID"), -1)
                End If

                ' Documents of a closed or other financial year must not change, so their lines
                ' are kept and the cancel is refused.
                If ActiveFY_ID <> CurrentFinancialYearInfo_.RowID Then
                    Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان ویرایش وجود ندارد"
                    IsErr = True
                    Exit Sub
                End If

            End If

            ''''''************************************************************************************************
            If TR_ChequeRecD_DBO.Delete_(TR_ChequeRecD_ID_) = False Then
                IsErr = True
                Exit Sub
            End If

            ' The detail row is deleted first and then its accounting lines, which are matched by
            ' document type and this detail ID. A failure in either leaves IsErr set, so the
            ' earlier delete is never committed.
            If AC_DocD_DBO.Delete_2(AC_Fix_AutoDoc_ID_, TR_ChequeRecD_ID_) = False Then
                IsErr = True
                Exit Sub
            End If

            ' Re-reads the newest row only after the delete, so it finds the previous action. In
            ' the example above, after deleting 17 the newest row is 14, and its action becomes
            ' the header's action.
            Dim dt_MaxRow As DataTable = TR_ChequeRecD_DBO.Select_By_RowID(TR_ChequeRecD_DBO.Get_Max_RowID(TargetRowID))

            Dim Fix_ChequeAction_ID As Int32 = -1
            If dt_MaxRow.Rows.Count > 0 Then
                Fix_ChequeAction_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_MaxRow.Rows(0).Item("TR_Fix_ChequeRecAction_ID"), -1)
            End If

            ' Writes the restored action back to the cheque header. If no row was found, -1 is
            ' written.
            If TR_ChequeRecH_DBO.Update_(TargetRowID, Fix_ChequeAction_ID) = False Then
                IsErr = True
                Exit Sub
            End If

            ''**************************
            If TR_RecPayD_DBO.Delete_(TR_RecPayD_ID_) = False Then
                IsErr = True
                Exit Sub
            End If


            ' Deleting the TR_RecPayD line changes the header's content, so when automatic
            ' treasury documents are enabled the header's document is rebuilt from its date and
            ' stored document type.
            Dim AppSetting_DBO As New ERP_DatabaseLayer.General.GN_AppSetting
            Dim IsAC_AutoDoc_TR As Boolean = AppSetting_DBO.Get_IsAC_AutoDoc_TR
            If IsAC_AutoDoc_TR = True Then
                Dim AC_AutoDoc_DBO As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(Record_Trans, Record_Cnstr)

                Dim TR_RecPayH_DBO As New TR_RecPayH

                Dim FDate As String = TR_RecPayH_DBO.Get_FDate(RowID_)
                Dim AC_Fix_AutoDoc_ID As Int32 = TR_RecPayH_DBO.Get_AC_Fix_AutoDoc(RowID_)

                ' A failed rebuild sets IsErr, which discards every delete above as well.
                Dim ret As Boolean = AC_AutoDoc_DBO.Create_AutoDoc(RowID_, FDate, AC_Fix_AutoDoc_ID, ERP_Common.Enums.GN_Fix_Systems.Treasury_2)
                If ret = False Then
                    IsErr = True
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            ' Any exception is turned into the error message shown by MsgErr, and the transaction
            ' stays uncommitted.
            IsErr = True
            Err_.ErrDesc = ex.Message
        Finally

            ' Finally also runs after each Exit Sub inside the Try, so every early exit ends here
            ' with IsErr deciding between commit and error message.
            If IsErr = False Then
                Record_Trans.Commit()

                Call Fill_Grid()
            End If

            ' Closing a connection whose transaction was never committed rolls that transaction
            ' back, which is how the error paths undo their partial work.
            Record_Cnstr.Close()
            If IsErr = True Then
                Err_.MsgErr()
            End If
        End Try

    End Sub
#End Region


#Region "Delete Last Operation from TR_SafteD"
    ''' <summary>
    ''' Same flow as the received-cheque cancel, applied to promissory-note action rows under
    ''' TR_SafteH, using the TR_Fix_SafteAction action values.
    ''' </summary>
    Private Sub Cancel_Last_Operation_TR_SafteD(ByVal TR_SafteD_ID_ As Int64, ByVal TR_RecPayD_ID_ As Int64)

        Err_.ClearErr()


        Dim Record_Cnstr As New SqlClient.SqlConnection(CnString)
        Dim IsErr As Boolean = False
        Record_Cnstr.Open()

        Dim Record_Trans As SqlClient.SqlTransaction = Record_Cnstr.BeginTransaction
        Dim TR_SafteH_DBO As New TR_SafteH(Record_Trans, Record_Cnstr)
        Dim TR_SafteD_DBO As New TR_SafteD(Record_Trans, Record_Cnstr)
        Dim AC_DocD_DBO As New AC_DocD(Record_Trans, Record_Cnstr)
        Dim AC_DocH_DBO As New AC_DocH(Record_Trans, Record_Cnstr)
        Dim TR_RecPayD_DBO As New TR_RecPayD(Record_Trans, Record_Cnstr)


        Try

            Dim TargetRowID As Int64 = -1
            Dim TR_Fix_ChequeRecAction_ID_1 As Int32 = -1
            Dim dt As DataTable = TR_SafteD_DBO.Select_By_RowID(TR_SafteD_ID_)
            If dt.Rows.Count > 0 Then
                TargetRowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("TR_SafteH_ID"), -1)
                ' The note's action is read from TR_Fix_SafteAction_ID but kept in a variable
                ' named for cheque actions. It is compared against TR_Fix_SafteAction values
                ' below.
                TR_Fix_ChequeRecAction_ID_1 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("TR_Fix_SafteAction_ID"), -1)
            End If


            Dim AC_Fix_AutoDoc_ID_ As ERP_Common.Enums.AC_Fix_AutoDoc = ERP_Common.Enums.AC_Fix_AutoDoc.NULL_0

            ' As with cheques, only the newest action row of the note header may be cancelled.
            Dim Max_RowID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(TR_SafteD_DBO.Get_Max_RowID(TargetRowID), -1)
            If TR_SafteD_ID_ <> Max_RowID Then
                IsErr = True
                Err_.ErrDesc = "عملیات انتخاب شده آخرین عملیات سفته نمی باشد، امکان حذف وجود ندارد"
                Exit Sub
            End If

            ''''''************************************************************************************************
            If (TR_SafteD_DBO.Get_Count_RowID(TargetRowID) <= 1) Then
                ' Reached when the note header has at most one action row, which is its first
                ' action and is kept.
                IsErr = True
                Err_.ErrDesc = "عملیاتی جهت لغو یافت نشد"
                Exit Sub
            End If

            ' RecInit_1 and ReturnToBE_3 have empty branches, so both keep NULL_0. Only
            ' BackToCreditor_4 maps to type 18 and BackToCustomer_2 to type 17.
            Select Case TR_Fix_ChequeRecAction_ID_1
                Case ERP_Common.Enums.TR_Fix_SafteAction.RecInit_1
                ''''''''''*********************************************************************
                Case ERP_Common.Enums.TR_Fix_SafteAction.ReturnToBE_3
                Case ERP_Common.Enums.TR_Fix_SafteAction.BackToCreditor_4
                    AC_Fix_AutoDoc_ID_ = ERP_Common.Enums.AC_Fix_AutoDoc.Safte_Pay_By_SafteBE_18
                Case ERP_Common.Enums.TR_Fix_SafteAction.BackToCustomer_2
                    AC_Fix_AutoDoc_ID_ = ERP_Common.Enums.AC_Fix_AutoDoc.Saftecreditor_PayToCustomer_17
            End Select

            ''''''************************************************************************************************
            Dim AC_DocH_ID_ As Int64 = -1
            ' The document lookup and the later Delete_2 both use the type chosen above together
            ' with the note detail ID.
            AC_DocH_ID_ = AC_DocD_DBO.Get_AC_DocH_ID(AC_Fix_AutoDoc_ID_, TR_SafteD_ID_)

            If AC_DocH_ID_ <> -1 Then
                ' Refuses when the accounting document is open for editing elsewhere.
                If Functions.IsLocked(GN_Fix_LockedRecordsType.AC_DocH_1, AC_DocH_ID_, False) = True Then
                    Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد"
                    IsErr = True
                    Exit Sub
                End If


                ''******************************************

                Dim ActiveFY_ID As Int64
                ' The document's financial year must match the current one before any of its lines
                ' are deleted.
                Dim dt_AC_DocH As DataTable = AC_DocH_DBO.Select_By_RowID(AC_DocH_ID_)

                ActiveFY_ID = -1
                If dt_AC_DocH.Rows.Count > 0 Then
                    ActiveFY_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_AC_DocH.Rows(0).Item("AC_FinancialYear_ID"), -1)
                End If

                If ActiveFY_ID <> CurrentFinancialYearInfo_.RowID Then
                    Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان ویرایش وجود ندارد"
                    IsErr = True
                    Exit Sub
                End If

            End If

            ''''''************************************************************************************************
            If TR_SafteD_DBO.Delete_(TR_SafteD_ID_) = False Then
                IsErr = True
                Exit Sub
            End If

            ' Runs after the note detail row has been deleted. Both deletes are committed or
            ' discarded together.
            If AC_DocD_DBO.Delete_2(AC_Fix_AutoDoc_ID_, TR_SafteD_ID_) = False Then
                IsErr = True
                Exit Sub
            End If

            ' After the delete, the newest remaining row supplies the action that the note header
            ' returns to.
            Dim dt_MaxRow As DataTable = TR_SafteD_DBO.Select_By_RowID(TR_SafteD_DBO.Get_Max_RowID(TargetRowID))

            Dim Fix_ChequeAction_ID As Int32 = -1
            If dt_MaxRow.Rows.Count > 0 Then
                Fix_ChequeAction_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_MaxRow.Rows(0).Item("TR_Fix_SafteAction_ID"), -1)
            End If

            ' Restores the note header's action. The value is -1 if the re-read found no row.
            If TR_SafteH_DBO.Update_(TargetRowID, Fix_ChequeAction_ID) = False Then
                IsErr = True
                Exit Sub
            End If

            ''**************************
            If TR_RecPayD_DBO.Delete_(TR_RecPayD_ID_) = False Then
                IsErr = True
                Exit Sub
            End If


            ' Rebuilds the header's automatic accounting document when the treasury auto-document
            ' setting is on, as in the cheque cancel.
            Dim AppSetting_DBO As New ERP_DatabaseLayer.General.GN_AppSetting
            Dim IsAC_AutoDoc_TR As Boolean = AppSetting_DBO.Get_IsAC_AutoDoc_TR
            If IsAC_AutoDoc_TR = True Then
                Dim AC_AutoDoc_DBO As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(Record_Trans, Record_Cnstr)

                Dim TR_RecPayH_DBO As New TR_RecPayH

                Dim FDate As String = TR_RecPayH_DBO.Get_FDate(RowID_)
                Dim AC_Fix_AutoDoc_ID As Int32 = TR_RecPayH_DBO.Get_AC_Fix_AutoDoc(RowID_)

                Dim ret As Boolean = AC_AutoDoc_DBO.Create_AutoDoc(RowID_, FDate, AC_Fix_AutoDoc_ID, ERP_Common.Enums.GN_Fix_Systems.Treasury_2)
                If ret = False Then
                    IsErr = True
                    Exit Sub
                End If
            End If

        Catch ex As Exception
            IsErr = True
            Err_.ErrDesc = ex.Message
        Finally

            ' Commits and refreshes the grid only when no step set IsErr.
            If IsErr = False Then
                Record_Trans.Commit()

                Call Fill_Grid()
            End If

            ' An uncommitted transaction is dropped with the connection here.
            Record_Cnstr.Close()
            If IsErr = True Then
                Err_.MsgErr()
            End If

        End Try

    End Sub
#End Region


#Region "Delete Last Operation from TR_ChequePayD"
    ''' <summary>
    ''' Cancels the newest action of a paid cheque. Unlike the received-cheque version, it picks the
    ''' accounting document per action for both the lookup and the deletion. It also restores the
    ''' header's cheque type, guaranty types, date, amount and person from the row that becomes
    ''' newest.
    ''' </summary>
    Private Sub Cancel_Last_Operation_TR_ChequePayD(ByVal TR_ChequePayD_ID_ As Int64, ByVal TR_RecPayD_ID_ As Int64)

        Err_.ClearErr()


        Dim Record_Cnstr As New SqlClient.SqlConnection(CnString)
        Dim IsErr As Boolean = False
        Record_Cnstr.Open()

        Dim Record_Trans As SqlClient.SqlTransaction = Record_Cnstr.BeginTransaction
        Dim TR_ChequePayH_DBO As New ERP_DatabaseLayer.Treasury.TR_ChequePayH(Record_Trans, Record_Cnstr)
        Dim TR_ChequePayD_DBO As New ERP_DatabaseLayer.Treasury.TR_ChequePayD(Record_Trans, Record_Cnstr)
        Dim AC_DocD_DBO As New ERP_DatabaseLayer.Accounting.AC_DocD(Record_Trans, Record_Cnstr)
        Dim AC_DocH_DBO As New ERP_DatabaseLayer.Accounting.AC_DocH(Record_Trans, Record_Cnstr)
        Dim TR_RecPayD_DBO As New ERP_DatabaseLayer.Treasury.TR_RecPayD(Record_Trans, Record_Cnstr)


        Try

            Dim TargetRowID As Int64 = -1
            Dim TR_Fix_ChequePayAction_ID_1 As Int32 = -1
            Dim dt As DataTable = TR_ChequePayD_DBO.Select_By_RowID(TR_ChequePayD_ID_)
            If dt.Rows.Count > 0 Then
                TargetRowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("TR_ChequePayH_ID"), -1)
                TR_Fix_ChequePayAction_ID_1 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("TR_Fix_ChequePayAction_ID"), -1)
            End If


            ' Only the newest action row of the paid cheque header may be cancelled.
            Dim Max_RowID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(TR_ChequePayD_DBO.Get_Max_RowID(TargetRowID), -1)
            If TR_ChequePayD_ID_ <> Max_RowID Then
                IsErr = True
                Err_.ErrDesc = "عملیات انتخاب شده آخرین عملیات چک نمی باشد، امکان حذف وجود ندارد"
                Exit Sub
            End If

            ''''''************************************************************************************************
            If (TR_ChequePayD_DBO.Get_Count_RowID(TargetRowID) <= 1) Then
                ' Reached when only one action row, or none, exists for the header, so there is
                ' nothing to cancel.
                IsErr = True
                Err_.ErrDesc = "عملیاتی جهت لغو یافت نشد"
                Exit Sub
            End If

            ''''''************************************************************************************************
            Dim AC_DocH_ID_ As Int64 = -1
            ' Picks the accounting document for the checks below by action: BedehiPay_1 and
            ' HavaleToAnotherBank_3 both look up ChequePay_1, PayToAnotherBank_4 looks up type 10
            ' and BackTo_SayyadBank_5 looks up type 11. BackTo_Person_6 and unmatched actions
            ' leave -1, which skips the checks.
            Select Case TR_Fix_ChequePayAction_ID_1
                Case ERP_Common.Enums.TR_Fix_ChequePayAction.BedehiPay_1
                    AC_DocH_ID_ = AC_DocD_DBO.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.ChequePay_1, TR_ChequePayD_ID_)

                Case ERP_Common.Enums.TR_Fix_ChequePayAction.HavaleToPerson_2
                    AC_DocH_ID_ = AC_DocD_DBO.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.ChequePay_2, TR_ChequePayD_ID_)

                Case ERP_Common.Enums.TR_Fix_ChequePayAction.HavaleToAnotherBank_3
                    AC_DocH_ID_ = AC_DocD_DBO.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.ChequePay_1, TR_ChequePayD_ID_)

                Case ERP_Common.Enums.TR_Fix_ChequePayAction.PayToAnotherBank_4
                    AC_DocH_ID_ = AC_DocD_DBO.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.ChequePay_Pay_In_OtherBank_10, TR_ChequePayD_ID_)

                Case ERP_Common.Enums.TR_Fix_ChequePayAction.BackTo_SayyadBank_5
                    AC_DocH_ID_ = AC_DocD_DBO.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.ChequePay_Out_Bank_11, TR_ChequePayD_ID_)

                Case ERP_Common.Enums.TR_Fix_ChequePayAction.BackTo_Person_6
            End Select
            ''''''************************************************************************************************
            If AC_DocH_ID_ <> -1 Then
                ' A locked accounting document stops the cancel before anything is deleted.
                If Functions.IsLocked(GN_Fix_LockedRecordsType.AC_DocH_1, AC_DocH_ID_, False) = True Then
                    Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد"
                    IsErr = True
                    Exit Sub
                End If

                '****************************************************

                Dim ActiveFY_ID As Int64
                ' The document's financial year is read so it can be compared with the current
                ' one.
                Dim dt_AC_DocH As DataTable = AC_DocH_DBO.Select_By_RowID(AC_DocH_ID_)

                ActiveFY_ID = -1
                If dt_AC_DocH.Rows.Count > 0 Then
                    ActiveFY_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_AC_DocH.Rows(0).Item("AC_FinancialYear_ID"), -1)
                End If

                If ActiveFY_ID <> CurrentFinancialYearInfo_.RowID Then
                    Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان ویرایش وجود ندارد"
                    IsErr = True
                    Exit Sub
                End If

            End If

            ''''''************************************************************************************************
            If TR_ChequePayD_DBO.Delete_(TR_ChequePayD_ID_) = False Then
                IsErr = True
                Exit Sub
            End If

            ' Accounting lines are deleted only for HavaleToPerson_2, PayToAnotherBank_4 and
            ' BackTo_SayyadBank_5. BedehiPay_1, HavaleToAnotherBank_3 and BackTo_Person_6 delete
            ' none here, even where a document was checked above.
            Select Case TR_Fix_ChequePayAction_ID_1
                Case ERP_Common.Enums.TR_Fix_ChequePayAction.BedehiPay_1

                Case ERP_Common.Enums.TR_Fix_ChequePayAction.HavaleToPerson_2
                    If AC_DocD_DBO.Delete_2(ERP_Common.Enums.AC_Fix_AutoDoc.ChequePay_2, TR_ChequePayD_ID_) = False Then
                        IsErr = True
                        Exit Sub
                    End If
                Case ERP_Common.Enums.TR_Fix_ChequePayAction.HavaleToAnotherBank_3


                Case ERP_Common.Enums.TR_Fix_ChequePayAction.PayToAnotherBank_4
                    If AC_DocD_DBO.Delete_2(ERP_Common.Enums.AC_Fix_AutoDoc.ChequePay_Pay_In_OtherBank_10, TR_ChequePayD_ID_) = False Then
                        IsErr = True
                        Exit Sub
                    End If


                Case ERP_Common.Enums.TR_Fix_ChequePayAction.BackTo_SayyadBank_5
                    If AC_DocD_DBO.Delete_2(ERP_Common.Enums.AC_Fix_AutoDoc.ChequePay_Out_Bank_11, TR_ChequePayD_ID_) = False Then
                        IsErr = True
                        Exit Sub
                    End If

                Case ERP_Common.Enums.TR_Fix_ChequePayAction.BackTo_Person_6

            End Select

            ''''**********************************************************************************************************
            Dim dt_MaxRow As DataTable = TR_ChequePayD_DBO.Select_By_RowID(TR_ChequePayD_DBO.Get_Max_RowID(TargetRowID))

            ' Each value defaults to a sentinel and keeps it when the header has no remaining row.
            Dim Fix_ChequeAction_ID As Int32 = -1
            Dim Fix_ChequeType_ID_ As Int32 = -1

            Dim TR_GuarantyType_ID_ As Int64 = -1
            Dim TR_GuarantyTypeObverse_ID_ As Int64 = -1


            ' Assigning Nothing to a Decimal gives 0, so Tot_ is 0 unless a row is found.
            Dim Tot_ As Decimal = Nothing
            Dim FDate_ As String = ""
            Dim GN_PersonType_ID_ As Int64 = -1

            If dt_MaxRow.Rows.Count > 0 Then
                ' Reads from the row that is newest after the delete, so the header returns to the
                ' state recorded by the previous action.
                Fix_ChequeAction_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_MaxRow.Rows(0).Item("TR_Fix_ChequePayAction_ID"), -1)
                Fix_ChequeType_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_MaxRow.Rows(0).Item("TR_Fix_ChequeType_ID"), -1)

                TR_GuarantyType_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_MaxRow.Rows(0).Item("TR_GuarantyType_ID"), -1)
                TR_GuarantyTypeObverse_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_MaxRow.Rows(0).Item("TR_GuarantyTypeObverse_ID"), -1)

                ' The amount uses -1 as its fallback value. The date comes from the FDate2 column
                ' with an empty string as its fallback.
                Tot_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_MaxRow.Rows(0)("Tot"), -1)
                FDate_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt_MaxRow.Rows(0).Item("FDate2"), "")
                ' The value is read from the GN_Person_ID column, although the variable is named
                ' GN_PersonType_ID_.
                GN_PersonType_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_MaxRow.Rows(0)("GN_Person_ID"), -1)

            End If


            ' Updates the header's action first, then its type, guaranty, date, amount and person
            ' fields in a second call. Both must succeed for the commit.
            If TR_ChequePayH_DBO.Update_(TargetRowID, Fix_ChequeAction_ID) = False Then
                IsErr = True
                Exit Sub
            End If

            ' Restores the header's cheque type, guaranty types, date, amount and person to the
            ' values taken from the previous action row.
            If TR_ChequePayH_DBO.Update_TR_Fix_ChequeType_ID(TargetRowID, Fix_ChequeType_ID_,
                                                            TR_GuarantyType_ID_,
                                                            TR_GuarantyTypeObverse_ID_,
                                                            FDate_,
                                                            Tot_, GN_PersonType_ID_) = False Then
                IsErr = True
                Exit Sub
            End If

            ''**************************
            If TR_RecPayD_DBO.Delete_(TR_RecPayD_ID_) = False Then
                IsErr = True
                Exit Sub
            End If


            ' Rebuilds the header's automatic document after the TR_RecPayD line is gone, when the
            ' treasury auto-document setting is on.
            Dim AppSetting_DBO As New ERP_DatabaseLayer.General.GN_AppSetting
            Dim IsAC_AutoDoc_TR As Boolean = AppSetting_DBO.Get_IsAC_AutoDoc_TR
            If IsAC_AutoDoc_TR = True Then
                Dim AC_AutoDoc_DBO As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(Record_Trans, Record_Cnstr)

                Dim TR_RecPayH_DBO As New ERP_DatabaseLayer.Treasury.TR_RecPayH

                Dim FDate As String = TR_RecPayH_DBO.Get_FDate(RowID_)
                Dim AC_Fix_AutoDoc_ID As Int32 = TR_RecPayH_DBO.Get_AC_Fix_AutoDoc(RowID_)

                Dim ret As Boolean = AC_AutoDoc_DBO.Create_AutoDoc(RowID_, FDate, AC_Fix_AutoDoc_ID, ERP_Common.Enums.GN_Fix_Systems.Treasury_2)
                If ret = False Then
                    IsErr = True
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            IsErr = True
            Err_.ErrDesc = ex.Message
        Finally

            ' The grid is reloaded only after a successful commit, so it never shows rows from a
            ' discarded transaction.
            If IsErr = False Then
                Record_Trans.Commit()

                Call Fill_Grid()
            End If

            Record_Cnstr.Close()
            If IsErr = True Then
                Err_.MsgErr()
            End If
        End Try
    End Sub
#End Region


#Region "Delete Record from TR_BankTransaction"
    ''' <summary>
    ''' Deletes a bank transaction outright, not just its last action: first its accounting lines,
    ''' then the transaction row, then the linked TR_RecPayD row. The auto-document rebuild comes
    ''' last.
    ''' </summary>
    Private Sub DeleteRecord_TR_BankTransaction(ByVal TR_BankTransaction_ID_ As Int64, ByVal TR_RecPayD_ID_ As Int64)
        Err_.ClearErr()

        Dim Record_Cnstr As New SqlClient.SqlConnection(CnString)
        Dim IsErr As Boolean = False
        Record_Cnstr.Open()

        Dim Record_Trans As SqlClient.SqlTransaction = Record_Cnstr.BeginTransaction
        Dim TR_BankTransaction_DBO As New ERP_DatabaseLayer.Treasury.TR_BankTransaction(Record_Trans, Record_Cnstr)
        Dim AC_DocD_DBO As New ERP_DatabaseLayer.Accounting.AC_DocD(Record_Trans, Record_Cnstr)
        Dim AC_DocH_DBO As New ERP_DatabaseLayer.Accounting.AC_DocH(Record_Trans, Record_Cnstr)
        Dim TR_RecPayD_DBO As New ERP_DatabaseLayer.Treasury.TR_RecPayD(Record_Trans, Record_Cnstr)

        Try
            ' CanDelete decides whether the transaction may be removed. A False result ends the
            ' method with IsErr set before anything is deleted.
            If TR_BankTransaction_DBO.CanDelete(TR_BankTransaction_ID_, False) = False Then
                IsErr = True
                Exit Sub
            End If

            ' Deposit type Variz_1 maps to document type 23 and withdrawal type Bardasht_2 to type
            ' 24. Any other type keeps NULL_0.
            Dim Fix_BankTrans_ID As Int32 = TR_BankTransaction_DBO.Get_TR_Fix_BankTransactionType_ID(TR_BankTransaction_ID_)
            Dim AC_Fix_AutoDoc_ID_ As ERP_Common.Enums.AC_Fix_AutoDoc = ERP_Common.Enums.AC_Fix_AutoDoc.NULL_0
            Select Case Fix_BankTrans_ID
                Case TR_Fix_BankTransactionType.Variz_1
                    AC_Fix_AutoDoc_ID_ = ERP_Common.Enums.AC_Fix_AutoDoc.TR_BankTransaction_23
                Case TR_Fix_BankTransactionType.Bardasht_2
                    AC_Fix_AutoDoc_ID_ = ERP_Common.Enums.AC_Fix_AutoDoc.TR_BankTransaction_24
            End Select

            ' Here the accounting lines are deleted before the bank transaction row, the reverse
            ' of the order used in the three cancels above.
            If AC_DocD_DBO.Delete_2(AC_Fix_AutoDoc_ID_, TR_BankTransaction_ID_) = False Then
                IsErr = True
                Exit Sub
            End If

            ' Deletes the bank transaction row itself.
            If TR_BankTransaction_DBO.Delete_(TR_BankTransaction_ID_) = False Then
                IsErr = True
                Exit Sub
            End If

            ' Removes the form's detail line that referred to the deleted transaction.
            If TR_RecPayD_DBO.Delete_(TR_RecPayD_ID_) = False Then
                IsErr = True
                Exit Sub
            End If

            ' When automatic treasury documents are enabled, the header's document is regenerated
            ' so it no longer includes the removed line.
            Dim AppSetting_DBO As New ERP_DatabaseLayer.General.GN_AppSetting
            Dim IsAC_AutoDoc_TR As Boolean = AppSetting_DBO.Get_IsAC_AutoDoc_TR
            If IsAC_AutoDoc_TR = True Then
                Dim AC_AutoDoc_DBO As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(Record_Trans, Record_Cnstr)

                Dim TR_RecPayH_DBO As New TR_RecPayH

                Dim FDate As String = TR_RecPayH_DBO.Get_FDate(RowID_)
                Dim AC_Fix_AutoDoc_ID As Int32 = TR_RecPayH_DBO.Get_AC_Fix_AutoDoc(RowID_)

                Dim ret As Boolean = AC_AutoDoc_DBO.Create_AutoDoc(RowID_, FDate, AC_Fix_AutoDoc_ID, ERP_Common.Enums.GN_Fix_Systems.Treasury_2)
                If ret = False Then
                    IsErr = True
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            IsErr = True
            Err_.ErrDesc = ex.Message
        Finally

            ' Commit, grid refresh and error reporting follow the same pattern as in the other
            ' methods.
            If IsErr = False Then
                Record_Trans.Commit()

                Call Fill_Grid()
            End If

            Record_Cnstr.Close()
            If IsErr = True Then
                Err_.MsgErr()
            End If
        End Try
    End Sub
#End Region

#Region "Delete Record from TR_BankToBank"
    ''' <summary>
    ''' Deletes a bank-to-bank transfer with its accounting lines and its TR_RecPayD row, in the
    ''' same order as the bank transaction delete.
    ''' </summary>
    Private Sub DeleteRecord_TR_BankToBank(ByVal TR_BankToBank_ID_ As Int64, ByVal TR_RecPayD_ID_ As Int64)
        Err_.ClearErr()

        Dim Record_Cnstr As New SqlClient.SqlConnection(CnString)
        Dim IsErr As Boolean = False
        Record_Cnstr.Open()

        Dim Record_Trans As SqlClient.SqlTransaction = Record_Cnstr.BeginTransaction
        Dim TR_BankToBank_DBO As New ERP_DatabaseLayer.Treasury.TR_BankToBank(Record_Trans, Record_Cnstr)
        Dim AC_DocD_DBO As New ERP_DatabaseLayer.Accounting.AC_DocD(Record_Trans, Record_Cnstr)
        Dim AC_DocH_DBO As New ERP_DatabaseLayer.Accounting.AC_DocH(Record_Trans, Record_Cnstr)
        Dim TR_RecPayD_DBO As New ERP_DatabaseLayer.Treasury.TR_RecPayD(Record_Trans, Record_Cnstr)

        Try
            ' A False result from CanDelete stops the method with IsErr set, before any delete
            ' runs.
            If TR_BankToBank_DBO.CanDelete(TR_BankToBank_ID_, False) = False Then
                IsErr = True
                Exit Sub
            End If

            Dim AC_Fix_AutoDoc_ID_ As ERP_Common.Enums.AC_Fix_AutoDoc = ERP_Common.Enums.AC_Fix_AutoDoc.NULL_0
            ' A transfer has a single automatic-document type, 25, so no mapping by kind is
            ' needed.
            AC_Fix_AutoDoc_ID_ = ERP_Common.Enums.AC_Fix_AutoDoc.TR_BankToBank_25

            ' Removes the transfer's accounting lines before the transfer row, all inside the
            ' shared transaction.
            If AC_DocD_DBO.Delete_2(AC_Fix_AutoDoc_ID_, TR_BankToBank_ID_) = False Then
                IsErr = True
                Exit Sub
            End If

            ' Deletes the transfer row. A failure here also discards the accounting-line delete
            ' above, because nothing is committed.
            If TR_BankToBank_DBO.Delete_(TR_BankToBank_ID_) = False Then
                IsErr = True
                Exit Sub
            End If

            If TR_RecPayD_DBO.Delete_(TR_RecPayD_ID_) = False Then
                IsErr = True
                Exit Sub
            End If

            ' Regenerates the header's automatic document when the setting is on. A failure
            ' discards all three deletes.
            Dim AppSetting_DBO As New ERP_DatabaseLayer.General.GN_AppSetting
            Dim IsAC_AutoDoc_TR As Boolean = AppSetting_DBO.Get_IsAC_AutoDoc_TR
            If IsAC_AutoDoc_TR = True Then
                Dim AC_AutoDoc_DBO As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(Record_Trans, Record_Cnstr)

                Dim TR_RecPayH_DBO As New TR_RecPayH

                Dim FDate As String = TR_RecPayH_DBO.Get_FDate(RowID_)
                Dim AC_Fix_AutoDoc_ID As Int32 = TR_RecPayH_DBO.Get_AC_Fix_AutoDoc(RowID_)

                Dim ret As Boolean = AC_AutoDoc_DBO.Create_AutoDoc(RowID_, FDate, AC_Fix_AutoDoc_ID, ERP_Common.Enums.GN_Fix_Systems.Treasury_2)
                If ret = False Then
                    IsErr = True
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            IsErr = True
            Err_.ErrDesc = ex.Message
        Finally

            If IsErr = False Then
                Record_Trans.Commit()

                Call Fill_Grid()
            End If

            Record_Cnstr.Close()
            If IsErr = True Then
                Err_.MsgErr()
            End If
        End Try
    End Sub
#End Region
End Class
