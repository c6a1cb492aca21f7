' Routes a workflow delete request to the delete routine for the document type it names, and turns
' any exception into an error record instead of letting it propagate. The WF_Fix_Function_ID of
' the supplied WF_WorkParams picks the branch. The same object is passed unchanged to the chosen
' DELETE_ routine, whose Boolean result becomes the answer. Failures are written to the Err_
' fields rather than thrown, so callers must check them after a False result.
Imports ERP_Common.Enums
Imports ERP_Common.PublicVariables

Namespace Workflow
    Partial Public Class WF_Operations

#Region "Class Core Variablse"
#End Region
#Region "Work Functions"
        ''' <summary>
        ''' Returns True only when the selected delete routine itself returns True.
        ''' </summary>
        Public Function DoWork_DeleteRecord(ByVal _WF_WorkParams As WF_WorkParams) As Boolean
            ' Default result, so an ID not listed below, or an exception, leaves this False.
            DoWork_DeleteRecord = False
            Try
                ' Pay and receive variants of one document have separate IDs and routines. For
                ' example, TR_Cash_Pay reaches DELETE_TR_Cash_Pay, never DELETE_TR_Cash_Rec.
                Select Case _WF_WorkParams.WF_Fix_Function_ID
                    Case WF_Fix_Function.AC_DocH : DoWork_DeleteRecord = DELETE_AC_DocH(_WF_WorkParams)
                    Case WF_Fix_Function.TR_ChequePayH : DoWork_DeleteRecord = DELETE_TR_ChequePayH(_WF_WorkParams)
                    Case WF_Fix_Function.TR_ChequeRecH : DoWork_DeleteRecord = DELETE_TR_ChequeRecH(_WF_WorkParams)
                    Case WF_Fix_Function.TR_SafteH_Pay : DoWork_DeleteRecord = DELETE_TR_SafteH_Pay(_WF_WorkParams)
                    Case WF_Fix_Function.TR_SafteH_Rec : DoWork_DeleteRecord = DELETE_TR_SafteH_Rec(_WF_WorkParams)
                    Case WF_Fix_Function.TR_Cash_Rec : DoWork_DeleteRecord = DELETE_TR_Cash_Rec(_WF_WorkParams)
                    Case WF_Fix_Function.TR_Cash_Pay : DoWork_DeleteRecord = DELETE_TR_Cash_Pay(_WF_WorkParams)
                    Case WF_Fix_Function.TR_BankTransaction_Rec : DoWork_DeleteRecord = DELETE_TR_BankTransaction_Rec(_WF_WorkParams)
                    Case WF_Fix_Function.TR_BankTransaction_Pay : DoWork_DeleteRecord = DELETE_TR_BankTransaction_Pay(_WF_WorkParams)
                    Case WF_Fix_Function.TR_BankToBank : DoWork_DeleteRecord = DELETE_TR_BankToBank(_WF_WorkParams)
                    Case WF_Fix_Function.TR_CofferToCoffer : DoWork_DeleteRecord = DELETE_TR_CofferToCoffer(_WF_WorkParams)
                    Case WF_Fix_Function.TR_Draft : DoWork_DeleteRecord = DELETE_TR_Draft(_WF_WorkParams)
                    Case WF_Fix_Function.TR_RecPayH_Pay : DoWork_DeleteRecord = DELETE_TR_RecPayH_Pay(_WF_WorkParams)
                    Case WF_Fix_Function.TR_RecPayH_Rec : DoWork_DeleteRecord = DELETE_TR_RecPayH_Rec(_WF_WorkParams)
                    Case WF_Fix_Function.TR_BankTransaction_2_Rec : DoWork_DeleteRecord = DELETE_TR_BankTransaction_2_Rec(_WF_WorkParams)
                    Case WF_Fix_Function.TR_BankTransaction_2_Pay : DoWork_DeleteRecord = DELETE_TR_BankTransaction_2_Pay(_WF_WorkParams)
                    ' Warehouse, purchase and sales documents are dispatched the same way as the
                    ' accounting and treasury ones above.
                    Case WF_Fix_Function.WH_InputDocH : DoWork_DeleteRecord = DELETE_WH_InputDocH(_WF_WorkParams)
                    Case WF_Fix_Function.WH_OutputDocH : DoWork_DeleteRecord = DELETE_WH_OutputDocH(_WF_WorkParams)
                    Case WF_Fix_Function.WH_RequestFromWarehouseH : DoWork_DeleteRecord = DELETE_WH_RequestFromWarehouseH(_WF_WorkParams)
                    Case WF_Fix_Function.PR_RequestForPurchaseH : DoWork_DeleteRecord = DELETE_PR_RequestForPurchaseH(_WF_WorkParams)
                    Case WF_Fix_Function.PR_PurchaseOrderH : DoWork_DeleteRecord = DELETE_PR_PurchaseOrderH(_WF_WorkParams)
                    Case WF_Fix_Function.PR_BeforeInvoiceH : DoWork_DeleteRecord = DELETE_PR_BeforeInvoiceH(_WF_WorkParams)
                    Case WF_Fix_Function.PR_OrderToBuyH : DoWork_DeleteRecord = DELETE_PR_OrderToBuyH(_WF_WorkParams)
                    Case WF_Fix_Function.PR_InvoiceH : DoWork_DeleteRecord = DELETE_PR_InvoiceH(_WF_WorkParams)
                    Case WF_Fix_Function.PR_InvoiceReturnH : DoWork_DeleteRecord = DELETE_PR_InvoiceReturnH(_WF_WorkParams)
                    Case WF_Fix_Function.SL_BeforeInvoiceH : DoWork_DeleteRecord = DELETE_SL_BeforeInvoiceH(_WF_WorkParams)
                    Case WF_Fix_Function.SL_InvoiceH : DoWork_DeleteRecord = DELETE_SL_InvoiceH(_WF_WorkParams)
                    Case WF_Fix_Function.SL_InvoiceReturnH : DoWork_DeleteRecord = DELETE_SL_InvoiceReturnH(_WF_WorkParams)
                End Select
            Catch ex As Exception
                ' If a delete routine throws, its result is never assigned, so the function still
                ' returns False. The description and number are read from VB's Err object, which
                ' the Catch block fills from the caught exception.
                With Err_
                    .ErrDesc = Err().Description
                    .ErrNumber = CStr(Err().Number)
                    ' Records this class's full name as the place of failure, not the name of the
                    ' delete routine that threw.
                    .ErrRutine = ClassFullName_
                End With
            End Try
        End Function
#End Region

    End Class
End Namespace
