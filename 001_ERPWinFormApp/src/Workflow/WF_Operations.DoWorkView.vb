' Routes a workflow request to the view routine for the document type it concerns, as one part of
' the partial WF_Operations class. DoWork_View reads the fixed function id from the WF_WorkParams
' it is given and passes that same parameter object to at most one VIEW_ routine. Ids grouped
' under one Case all open the same view, whatever the operation. Ids not listed fall through with
' no action and no error. Exceptions raised here or inside the called view are not rethrown; they
' are recorded in the Err_ fields, so callers must read Err_ to learn of a failure.
Option Strict On

Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports DevComponents.DotNetBar
Imports ERP_WinFormApp.Repostery
Imports ERP_Common
Imports Janus.Windows.EditControls
Imports Janus.Windows.GridEX

Namespace Workflow
Partial Public Class WF_Operations


#Region "Procedure DoWork_View"

    ''' <summary>
    ''' Entry point for showing the document behind a workflow step. The only input read here is
    ''' WF_Fix_Function_ID; the whole parameter object goes on to the chosen VIEW_ routine, which
    ''' takes whatever else it needs from it. With no Case Else, an id outside every group leaves
    ''' the routine with nothing shown and Err_ untouched.
    ''' </summary>
    Public Sub DoWork_View(ByVal _WF_WorkParams As ERP_WinFormApp.Workflow.WF_WorkParams)
        ' The Try covers the dispatch and the whole body of each called VIEW_ routine, so their
        ' failures end up in the Catch below.
        Try

            ' Select Case stops at the first Case whose list holds the id. Moving an id to another
            ' group, or listing it in two groups, changes which view opens for it.
            Select Case _WF_WorkParams.WF_Fix_Function_ID

                ' ======== Customers Orders System ======== 100 - 199 
                Case Enums.WF_Fix_Function.CurrentCustomerBalance_Insert, _
                     Enums.WF_Fix_Function.CurrentCustomerBalance_Update, _
                     Enums.WF_Fix_Function.CurrentCustomerBalance_Deleted, _
                     Enums.WF_Fix_Function.CurrentCustomerBalance_AfterDeleted, _
                     Enums.WF_Fix_Function.CustomerOrderPayment_Insert, _
                     Enums.WF_Fix_Function.CustomerOrderPayment_Update, _
                     Enums.WF_Fix_Function.CustomerOrderPayment_Deleted
                    ' All seven customer-balance and customer-order-payment ids, including the
                    ' delete and after-delete ones, open the same account-document view.
                    VIEW_AC_DocH(_WF_WorkParams)

                    ' ======== Cheques Payment System ======== 
                Case Enums.WF_Fix_Function.TR_ChequePayH_Insert, _
                     Enums.WF_Fix_Function.TR_ChequePayH_Update, _
                     Enums.WF_Fix_Function.TR_ChequePayH_Del, _
                     Enums.WF_Fix_Function.TR_ChequePayH_AfterDel, _
                     Enums.WF_Fix_Function.TR_ChequePayH_Rec_Insert, _
                     Enums.WF_Fix_Function.TR_ChequePayH_Rec_Update
                    ' Cheque payment ids, including the two receipt-side ids that belong to it,
                    ' open the cheque payment header view.
                    VIEW_TR_ChequePayH(_WF_WorkParams)

                    ' ======== Cheques Receipt System ======== 
                Case Enums.WF_Fix_Function.TR_ChequeRecH_Insert, _
                     Enums.WF_Fix_Function.TR_ChequeRecH_Update, _
                     Enums.WF_Fix_Function.TR_ChequeRecH_Del, _
                     Enums.WF_Fix_Function.TR_ChequeRecH_AfterDel, _
                     Enums.WF_Fix_Function.TR_ChequeRecH_Pay_Insert, _
                     Enums.WF_Fix_Function.TR_ChequeRecH_Pay_Update
                    ' Cheque receipt ids, including the two payment-side ids listed with them,
                    ' open the cheque receipt header view.
                    VIEW_TR_ChequeRecH(_WF_WorkParams)

                    ' ======== Cash System  Pay ======== 
                Case Enums.WF_Fix_Function.TR_SafteH_Pay_Insert, _
                     Enums.WF_Fix_Function.TR_SafteH_Pay_Update, _
                     Enums.WF_Fix_Function.TR_SafteH_Pay_Del, _
                     Enums.WF_Fix_Function.TR_SafteH_Pay_AfterDel, _
                     Enums.WF_Fix_Function.TR_SafteH_Pay_Rec_Insert, _
                     Enums.WF_Fix_Function.TR_SafteH_Pay_Rec_Update
                    ' Cash payment ids, including the two receipt-side ids listed with them, open
                    ' the payment view.
                    VIEW_TR_SafteH_Pay(_WF_WorkParams)

                    ' ======== Cash System Rec ======== 
                Case Enums.WF_Fix_Function.TR_SafteH_Rec_Insert, _
                     Enums.WF_Fix_Function.TR_SafteH_Rec_Update, _
                     Enums.WF_Fix_Function.TR_SafteH_Rec_Del, _
                     Enums.WF_Fix_Function.TR_SafteH_Rec_AfterDel, _
                     Enums.WF_Fix_Function.TR_SafteH_Rec_Pay_Insert, _
                     Enums.WF_Fix_Function.TR_SafteH_Rec_Pay_Update
                    ' Cash receipt ids go to the receipt view. The two payment-side ids here
                    ' belong to the receipt document, so they route to its view and not to the
                    ' payment one.
                    VIEW_TR_SafteH_Rec(_WF_WorkParams)

                    ' ======== Cash Receipt Document ======== 
                Case Enums.WF_Fix_Function.TR_Cash_Rec_Insert, _
                     Enums.WF_Fix_Function.TR_Cash_Rec_Update, _
                     Enums.WF_Fix_Function.TR_Cash_Rec_Del, _
                     Enums.WF_Fix_Function.TR_Cash_Rec_AfterDel, _
                     Enums.WF_Fix_Function.TR_Cash_Rec_Pay_Insert, _
                     Enums.WF_Fix_Function.TR_Cash_Rec_Pay_Update
                    ' Each group pairs Insert, Update, Del and AfterDel with two linked-operation
                    ' ids. All six route together, so a new operation for this document must be
                    ' added to this list to reach the view.
                    VIEW_TR_Cash_Rec(_WF_WorkParams)

                    ' ======== Cash Payment Document ======== 
                Case Enums.WF_Fix_Function.TR_Cash_Pay_Insert, _
                     Enums.WF_Fix_Function.TR_Cash_Pay_Update, _
                     Enums.WF_Fix_Function.TR_Cash_Pay_Del, _
                     Enums.WF_Fix_Function.TR_Cash_Pay_AfterDel, _
                     Enums.WF_Fix_Function.TR_Cash_Pay_Rec_Insert, _
                     Enums.WF_Fix_Function.TR_Cash_Pay_Rec_Update
                    ' Cash payment document ids, including the two receipt-side ids listed with
                    ' them, open the payment view.
                    VIEW_TR_Cash_Pay(_WF_WorkParams)

                    ' ======== Bank Transaction for Receipt Document ======== 
                Case Enums.WF_Fix_Function.TR_BankTransaction_Rec_Insert, _
                     Enums.WF_Fix_Function.TR_BankTransaction_Rec_Update, _
                     Enums.WF_Fix_Function.TR_BankTransaction_Rec_Del, _
                     Enums.WF_Fix_Function.TR_BankTransaction_Rec_AfterDel, _
                     Enums.WF_Fix_Function.TR_BankTransaction_Rec_Pay_Insert, _
                     Enums.WF_Fix_Function.TR_BankTransaction_Rec_Pay_Update
                    ' Bank transaction receipt ids open the receipt view. The listed pay-side ids
                    ' are treated as part of the same document.
                    VIEW_TR_BankTransaction_Rec(_WF_WorkParams)

                    ' ======== Bank Transaction for Payment Document ======== 
                Case Enums.WF_Fix_Function.TR_BankTransaction_Pay_Insert, _
                     Enums.WF_Fix_Function.TR_BankTransaction_Pay_Update, _
                     Enums.WF_Fix_Function.TR_BankTransaction_Pay_Del, _
                     Enums.WF_Fix_Function.TR_BankTransaction_Pay_AfterDel, _
                     Enums.WF_Fix_Function.TR_BankTransaction_Pay_Rec_Insert, _
                     Enums.WF_Fix_Function.TR_BankTransaction_Pay_Rec_Update
                    ' Bank transaction payment ids open the payment view, with the two
                    ' receipt-side ids treated the same way.
                    VIEW_TR_BankTransaction_Pay(_WF_WorkParams)

                    ' ======== Bank to Bank ======== 
                Case Enums.WF_Fix_Function.TR_BankToBank_Insert, _
                     Enums.WF_Fix_Function.TR_BankToBank_Update, _
                     Enums.WF_Fix_Function.TR_BankToBank_Del, _
                     Enums.WF_Fix_Function.TR_BankToBank_AfterDel, _
                     Enums.WF_Fix_Function.TR_BankToBank_Rec_Insert, _
                     Enums.WF_Fix_Function.TR_BankToBank_Rec_Update
                    ' Bank-to-bank ids, including the two receipt ids listed with them, all open
                    ' one view.
                    VIEW_TR_BankToBank(_WF_WorkParams)

                    ' ======== Coffer to Coffer ======== 
                Case Enums.WF_Fix_Function.TR_CofferToCoffer_Insert, _
                     Enums.WF_Fix_Function.TR_CofferToCoffer_Update, _
                     Enums.WF_Fix_Function.TR_CofferToCoffer_Del, _
                     Enums.WF_Fix_Function.TR_CofferToCoffer_AfterDel, _
                     Enums.WF_Fix_Function.TR_CofferToCoffer_Rec_Insert, _
                     Enums.WF_Fix_Function.TR_CofferToCoffer_Rec_Update
                    ' Coffer-to-coffer ids, including the two receipt ids listed with them, all
                    ' open one view.
                    VIEW_TR_CofferToCoffer(_WF_WorkParams)

                    ' ======== Draft ======== 
                Case Enums.WF_Fix_Function.TR_Draft_Insert, _
                     Enums.WF_Fix_Function.TR_Draft_Update, _
                     Enums.WF_Fix_Function.TR_Draft_Del, _
                     Enums.WF_Fix_Function.TR_Draft_AfterDel, _
                     Enums.WF_Fix_Function.TR_Draft_Rec_Insert, _
                     Enums.WF_Fix_Function.TR_Draft_Rec_Update
                    ' Draft ids, including the two receipt ids listed with them, open the draft
                    ' view.
                    VIEW_TR_Draft(_WF_WorkParams)

                    ' ======== Receipt and  Payment ======== 
                Case Enums.WF_Fix_Function.TR_RecPayH_Pay_Insert, _
                     Enums.WF_Fix_Function.TR_RecPayH_Pay_Update, _
                     Enums.WF_Fix_Function.TR_RecPayH_Pay_Del, _
                     Enums.WF_Fix_Function.TR_RecPayH_Pay_AfterDel, _
                     Enums.WF_Fix_Function.TR_RecPayH_Pay_CollectCheque, _
                     Enums.WF_Fix_Function.TR_RecPayH_Pay_PayCheque
                    ' Payment-side ids, including the collect-cheque and pay-cheque actions, open
                    ' the payment view.
                    VIEW_TR_RecPayH_Pay(_WF_WorkParams)

                    ' ======== Receipt and  Payment ======== 
                Case Enums.WF_Fix_Function.TR_RecPayH_Rec_Insert, _
                     Enums.WF_Fix_Function.TR_RecPayH_Rec_Update, _
                     Enums.WF_Fix_Function.TR_RecPayH_Rec_Del, _
                     Enums.WF_Fix_Function.TR_RecPayH_Rec_AfterDel, _
                     Enums.WF_Fix_Function.TR_RecPayH_Rec_CollectCheque, _
                     Enums.WF_Fix_Function.TR_RecPayH_Rec_PayCheque
                    ' The receipt-side group mirrors the payment-side group above, with its own
                    ' collect-cheque and pay-cheque ids, and routes to the receipt view.
                    VIEW_TR_RecPayH_Rec(_WF_WorkParams)

                    ' ======== Bank Transaction ======== 
                Case Enums.WF_Fix_Function.TR_BankTransaction_2_Rec_Insert, _
                     Enums.WF_Fix_Function.TR_BankTransaction_2_Rec_Update, _
                     Enums.WF_Fix_Function.TR_BankTransaction_2_Rec_Del, _
                     Enums.WF_Fix_Function.TR_BankTransaction_2_Rec_AfterDel, _
                     Enums.WF_Fix_Function.TR_BankTransaction_2_Rec_Pay_Insert, _
                     Enums.WF_Fix_Function.TR_BankTransaction_2_Rec_Pay_Update
                    ' The _2 receipt ids route separately from the earlier bank transaction
                    ' receipt group, so each set opens its own view.
                    VIEW_TR_BankTransaction_2_Rec(_WF_WorkParams)

                ' The _2 payment group has no section comment, but it sits with the _2 receipt
                ' group above.
                Case Enums.WF_Fix_Function.TR_BankTransaction_2_Pay_Insert, _
                     Enums.WF_Fix_Function.TR_BankTransaction_2_Pay_Update, _
                     Enums.WF_Fix_Function.TR_BankTransaction_2_Pay_Del, _
                     Enums.WF_Fix_Function.TR_BankTransaction_2_Pay_AfterDel, _
                     Enums.WF_Fix_Function.TR_BankTransaction_2_Pay_Rec_Insert, _
                     Enums.WF_Fix_Function.TR_BankTransaction_2_Pay_Rec_Update
                    ' The _2 payment ids open their own view, separate from the earlier bank
                    ' transaction payment group.
                    VIEW_TR_BankTransaction_2_Pay(_WF_WorkParams)

                    ' ======== Warehouse System ======== 400 - 499 
                Case Enums.WF_Fix_Function.WH_InputDoc_Insert, _
                     Enums.WF_Fix_Function.WH_InputDoc_Update, _
                     Enums.WF_Fix_Function.WH_InputDoc_Del, _
                     Enums.WF_Fix_Function.WH_InputDoc_AfterDel, _
                     Enums.WF_Fix_Function.WH_Request_Custody_Insert, _
                     Enums.WF_Fix_Function.WH_Request_Custody_Update
                    ' Warehouse input document ids and the custody-request insert and update ids
                    ' open the input header view.
                    VIEW_WH_InputDocH(_WF_WorkParams)

                ' Output documents share their view with the custody-release ids.
                Case Enums.WF_Fix_Function.WH_OutputDoc_Insert, _
                     Enums.WF_Fix_Function.WH_OutputDoc_Update, _
                     Enums.WF_Fix_Function.WH_OutputDoc_Del, _
                     Enums.WF_Fix_Function.WH_OutputDoc_AfterDel, _
                     Enums.WF_Fix_Function.WH_Free_Custody_Insert, _
                     Enums.WF_Fix_Function.WH_Free_Custody_Update
                    ' Custody-release ids open this same output header view.
                    VIEW_WH_OutputDocH(_WF_WorkParams)

                ' Warehouse request ids and commitment-from-warehouse ids are grouped together.
                Case Enums.WF_Fix_Function.WH_RequestFromWarehouse_Insert, _
                     Enums.WF_Fix_Function.WH_RequestFromWarehouse_Update, _
                     Enums.WF_Fix_Function.WH_RequestFromWarehouse_Del, _
                     Enums.WF_Fix_Function.WH_RequestFromWarehouse_AfterDel, _
                     Enums.WF_Fix_Function.WH_CommitmentFromWarehouse_Insert, _
                     Enums.WF_Fix_Function.WH_CommitmentFromWarehouse_Update


                    ' All six request and commitment ids open the request header view.
                    VIEW_WH_RequestFromWarehouseH(_WF_WorkParams)
                    ' ======== Purchasing  System ======== 600 - 699 

                Case Enums.WF_Fix_Function.PR_RequestForPurchaseH_Insert, _
                     Enums.WF_Fix_Function.PR_RequestForPurchaseH_Update, _
                     Enums.WF_Fix_Function.PR_RequestForPurchaseH_Del, _
                     Enums.WF_Fix_Function.PR_RequestForPurchaseH_AfterDel, _
                     Enums.WF_Fix_Function.PR_RequestForPurchaseH_OrderToBuy_Insert, _
                     Enums.WF_Fix_Function.PR_RequestForPurchaseH_OrderToBuy_Update, _
                     Enums.WF_Fix_Function.PR_CommitmentToSellH_Insert
                    ' The group has seven ids: the six request-for-purchase operations plus
                    ' PR_CommitmentToSellH_Insert, which therefore opens the request view and not
                    ' a view of its own.
                    VIEW_PR_RequestForPurchaseH(_WF_WorkParams)

                ' Purchase order header ids, including invoice insert and update, share one view.
                Case Enums.WF_Fix_Function.PR_PurchaseOrderH_Insert, _
                     Enums.WF_Fix_Function.PR_PurchaseOrderH_Update, _
                     Enums.WF_Fix_Function.PR_PurchaseOrderH_Del, _
                     Enums.WF_Fix_Function.PR_PurchaseOrderH_AfterDel, _
                     Enums.WF_Fix_Function.PR_PurchaseOrderH_Invoice_Insert, _
                     Enums.WF_Fix_Function.PR_PurchaseOrderH_Invoice_Update
                    ' Opens the purchase order header view for all six ids above.
                    VIEW_PR_PurchaseOrderH(_WF_WorkParams)

                ' Purchasing before-invoice header ids, including invoice insert and update, share
                ' one view.
                Case Enums.WF_Fix_Function.PR_BeforeInvoiceH_Insert, _
                     Enums.WF_Fix_Function.PR_BeforeInvoiceH_Update, _
                     Enums.WF_Fix_Function.PR_BeforeInvoiceH_Del, _
                     Enums.WF_Fix_Function.PR_BeforeInvoiceH_AfterDel, _
                     Enums.WF_Fix_Function.PR_BeforeInvoiceH_Invoice_Insert, _
                     Enums.WF_Fix_Function.PR_BeforeInvoiceH_Invoice_Update
                    ' Opens the purchasing before-invoice header view for all six ids above.
                    VIEW_PR_BeforeInvoiceH(_WF_WorkParams)

                ' The only detail-level id in this routine, and the only Case with a single value.
                Case Enums.WF_Fix_Function.PR_RequestForPurchaseD_Insert
                    ' Opens the detail view, not the header view that the other
                    ' request-for-purchase ids use.
                    VIEW_PR_RequestForPurchaseD(_WF_WorkParams)

                ' Order-to-buy header ids, including invoice insert and update, share one view.
                Case Enums.WF_Fix_Function.PR_OrderToBuyH_Insert, _
                     Enums.WF_Fix_Function.PR_OrderToBuyH_Update, _
                     Enums.WF_Fix_Function.PR_OrderToBuyH_Del, _
                     Enums.WF_Fix_Function.PR_OrderToBuyH_AfterDel, _
                     Enums.WF_Fix_Function.PR_OrderToBuyH_Invoice_Insert, _
                     Enums.WF_Fix_Function.PR_OrderToBuyH_Invoice_Update
                    ' Opens the order-to-buy header view for all six ids above.
                    VIEW_PR_OrderToBuyH(_WF_WorkParams)

                ' Purchase invoice ids and the export insert and update ids are routed together.
                Case Enums.WF_Fix_Function.PR_InvoiceH_Insert, _
                     Enums.WF_Fix_Function.PR_InvoiceH_Update, _
                     Enums.WF_Fix_Function.PR_InvoiceH_Del, _
                     Enums.WF_Fix_Function.PR_InvoiceH_AfterDel, _
                     Enums.WF_Fix_Function.PR_Export_Insert, _
                     Enums.WF_Fix_Function.PR_Export_Update
                    ' Both purchase invoice and export ids open the invoice header view.
                    VIEW_PR_InvoiceH(_WF_WorkParams)

                ' Purchase return ids and the return-export ids are routed together.
                Case Enums.WF_Fix_Function.PR_InvoiceReturnH_Insert, _
                     Enums.WF_Fix_Function.PR_InvoiceReturnH_Update, _
                     Enums.WF_Fix_Function.PR_InvoiceReturnH_Del, _
                     Enums.WF_Fix_Function.PR_InvoiceReturnH_AfterDel, _
                     Enums.WF_Fix_Function.PR_Return_Export_Insert, _
                     Enums.WF_Fix_Function.PR_Return_Export_Update
                    ' Opens the purchase return header view for all six ids above.
                    VIEW_PR_InvoiceReturnH(_WF_WorkParams)

                    ' ======== Sales  System ======== 700 - 799 

                Case Enums.WF_Fix_Function.SL_BeforeInvoiceH_Insert, _
                     Enums.WF_Fix_Function.SL_BeforeInvoiceH_Update, _
                     Enums.WF_Fix_Function.SL_BeforeInvoiceH_Del, _
                     Enums.WF_Fix_Function.SL_BeforeInvoiceH_AfterDel, _
                     Enums.WF_Fix_Function.SL_BeforeInvoiceH_Invoice_Insert, _
                     Enums.WF_Fix_Function.SL_BeforeInvoiceH_Invoice_Update
                    ' Sales before-invoice ids, including invoice insert and update, open this
                    ' view.
                    VIEW_SL_BeforeInvoiceH(_WF_WorkParams)

                ' Sales invoice ids and sales export ids are routed together, in the same way as
                ' on the purchasing side.
                Case Enums.WF_Fix_Function.SL_InvoiceH_Insert, _
                     Enums.WF_Fix_Function.SL_InvoiceH_Update, _
                     Enums.WF_Fix_Function.SL_InvoiceH_Del, _
                     Enums.WF_Fix_Function.SL_InvoiceH_AfterDel, _
                     Enums.WF_Fix_Function.SL_Export_Insert, _
                     Enums.WF_Fix_Function.SL_Export_Update
                    ' Opens the sales invoice header view for all six ids above.
                    VIEW_SL_InvoiceH(_WF_WorkParams)

                ' Sales return ids and sales return-export ids are routed together.
                Case Enums.WF_Fix_Function.SL_InvoiceReturnH_Insert, _
                     Enums.WF_Fix_Function.SL_InvoiceReturnH_Update, _
                     Enums.WF_Fix_Function.SL_InvoiceReturnH_Del, _
                     Enums.WF_Fix_Function.SL_InvoiceReturnH_AfterDel, _
                     Enums.WF_Fix_Function.SL_Return_Export_Insert, _
                     Enums.WF_Fix_Function.SL_Return_Export_Update
                    ' Last Case. Any id past this point matches nothing and the routine ends
                    ' silently.
                    VIEW_SL_InvoiceReturnH(_WF_WorkParams)

            End Select


        Catch ex As Exception
            ' Inside a Catch, Visual Basic fills the legacy Err object from the caught exception,
            ' so its Description matches the exception message.
            Err_.ErrDesc = Err.Description
            ' Option Strict On forbids implicit narrowing, so the integer error number is
            ' converted to a string with CStr before it is stored.
            Err_.ErrNumber = CStr(Err.Number)
            ' Records which class raised the error. The exception is not rethrown, so the caller
            ' goes on as if the call had succeeded unless it checks Err_.
            Err_.ErrRutine = ClassFullName_
        End Try

    End Sub

#End Region


End Class

End Namespace
