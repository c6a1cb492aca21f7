' Routes one workflow step to the handler for its document type and action, using the step's
' WF_Fix_Function_ID as the key and passing the whole parameters object on unchanged. The document
' types cover accounting documents, treasury documents (cheques, safe, cash, bank transactions,
' transfers, drafts and RecPayH), warehouse documents, and purchase and sales documents. Control
' goes from the caller into DoWork, through one Select Case match, into at most one handler of
' this partial class, and back. Failures do not propagate from here. They are copied into the
' class's Err_ record, which is the only failure signal this method gives its caller.
Imports System.Data.SqlClient
Imports ERP_Common
Imports ERP_WinFormApp.PublicClass
Imports ERP_Common.Enums
Imports ERP_Common.Expressions
Imports ERP_DatabaseLayer.db
Imports ERP_WinFormApp.Workflow.Forms
Imports Janus.Windows.GridEX
Imports ERP_DatabaseLayer.DBDataContext

Namespace Workflow
    Partial Public Class WF_Operations
        ''' <summary>
        ''' Runs the one action chosen by the step's WF_Fix_Function_ID and passes the same
        ''' parameters object to it. Most document types route up to four actions (insert, edit,
        ''' select, view), one case each. A new action needs both an enum member and a case here, or
        ''' the step does nothing.
        ''' </summary>
        Sub DoWork(ByVal _WF_WorkParams As WF_WorkParams)
            ' Any exception a handler lets escape is absorbed here and never reaches the caller. A
            ' null _WF_WorkParams fails on the ID read below and is recorded the same way.
            Try
                ' There is no Case Else, so an ID not listed here does nothing and writes nothing
                ' to Err_. The caller cannot tell an unknown ID from a step that succeeded. Select
                ' Case takes the first matching case, so if two enum members ever share a value,
                ' only the earlier case runs.
                Select Case _WF_WorkParams.WF_Fix_Function_ID
                    ' Accounting documents are the only header type here with a confirm action
                    ' beside insert, edit, select and view.
                    Case WF_Fix_Function.INSERT_AC_DocH
                        ' Each case makes exactly one call and nothing else, so the Select Case is
                        ' a plain lookup from ID to handler. No two handlers run within one DoWork
                        ' call. DoWork is a Sub, so whatever a handler produces is not returned
                        ' here and must be observed by the caller through other means.
                        Call INSERT_AC_DocH(_WF_WorkParams)
                    Case WF_Fix_Function.EDIT_AC_DocH
                        Call EDIT_AC_DocH(_WF_WorkParams)
                    Case WF_Fix_Function.SELECT_AC_DocH
                        Call SELECT_AC_DocH(_WF_WorkParams)
                    Case WF_Fix_Function.VIEW_AC_DocH
                        Call VIEW_AC_DocH(_WF_WorkParams)
                    Case WF_Fix_Function.CONFIRM_AC_DocH
                        ' With this case, five IDs route to the accounting header. Removing an
                        ' enum member while its case still names it stops the build, so the enum
                        ' and these cases must change together.
                        Call CONFIRM_AC_DocH(_WF_WorkParams)
                    ' Cheque documents come as a pay type and a receive type, each with its own
                    ' four IDs and its own handlers. The two never share a handler, so a receive
                    ' ID always runs a receive handler even if the step concerns a payment.
                    Case WF_Fix_Function.INSERT_TR_ChequePayH
                        Call INSERT_TR_ChequePayH(_WF_WorkParams)
                    Case WF_Fix_Function.EDIT_TR_ChequePayH
                        Call EDIT_TR_ChequePayH(_WF_WorkParams)
                    Case WF_Fix_Function.SELECT_TR_ChequePayH
                        Call SELECT_TR_ChequePayH(_WF_WorkParams)
                    Case WF_Fix_Function.VIEW_TR_ChequePayH
                        Call VIEW_TR_ChequePayH(_WF_WorkParams)
                    Case WF_Fix_Function.INSERT_TR_ChequeRecH
                        Call INSERT_TR_ChequeRecH(_WF_WorkParams)
                    Case WF_Fix_Function.EDIT_TR_ChequeRecH
                        Call EDIT_TR_ChequeRecH(_WF_WorkParams)
                    Case WF_Fix_Function.SELECT_TR_ChequeRecH
                        Call SELECT_TR_ChequeRecH(_WF_WorkParams)
                    Case WF_Fix_Function.VIEW_TR_ChequeRecH
                        Call VIEW_TR_ChequeRecH(_WF_WorkParams)
                    ' Safe documents follow the same pay/receive split as cheques. The type is
                    ' spelled SafteH in both the enum members and the handler names, so a new case
                    ' must match that spelling exactly.
                    Case WF_Fix_Function.INSERT_TR_SafteH_Pay
                        Call INSERT_TR_SafteH_Pay(_WF_WorkParams)
                    Case WF_Fix_Function.EDIT_TR_SafteH_Pay
                        Call EDIT_TR_SafteH_Pay(_WF_WorkParams)
                    Case WF_Fix_Function.SELECT_TR_SafteH_Pay
                        Call SELECT_TR_SafteH_Pay(_WF_WorkParams)
                    Case WF_Fix_Function.VIEW_TR_SafteH_Pay
                        Call VIEW_TR_SafteH_Pay(_WF_WorkParams)
                    Case WF_Fix_Function.INSERT_TR_SafteH_Rec
                        Call INSERT_TR_SafteH_Rec(_WF_WorkParams)
                    Case WF_Fix_Function.EDIT_TR_SafteH_Rec
                        Call EDIT_TR_SafteH_Rec(_WF_WorkParams)
                    Case WF_Fix_Function.SELECT_TR_SafteH_Rec
                        Call SELECT_TR_SafteH_Rec(_WF_WorkParams)
                    Case WF_Fix_Function.VIEW_TR_SafteH_Rec
                        Call VIEW_TR_SafteH_Rec(_WF_WorkParams)
                    ' Cash receive is listed before cash pay, the reverse of the cheque and safe
                    ' blocks. Order among distinct IDs has no effect on which handler runs.
                    Case WF_Fix_Function.INSERT_TR_Cash_Rec
                        Call INSERT_TR_Cash_Rec(_WF_WorkParams)
                    Case WF_Fix_Function.EDIT_TR_Cash_Rec
                        Call EDIT_TR_Cash_Rec(_WF_WorkParams)
                    Case WF_Fix_Function.SELECT_TR_Cash_Rec
                        Call SELECT_TR_Cash_Rec(_WF_WorkParams)
                    Case WF_Fix_Function.VIEW_TR_Cash_Rec
                        Call VIEW_TR_Cash_Rec(_WF_WorkParams)
                    Case WF_Fix_Function.INSERT_TR_Cash_Pay
                        Call INSERT_TR_Cash_Pay(_WF_WorkParams)
                    Case WF_Fix_Function.EDIT_TR_Cash_Pay
                        Call EDIT_TR_Cash_Pay(_WF_WorkParams)
                    Case WF_Fix_Function.SELECT_TR_Cash_Pay
                        Call SELECT_TR_Cash_Pay(_WF_WorkParams)
                    Case WF_Fix_Function.VIEW_TR_Cash_Pay
                        Call VIEW_TR_Cash_Pay(_WF_WorkParams)
                    ' BankTransaction here and BankTransaction_2 further down are separate types
                    ' with separate IDs and handlers. An ID from one never reaches the other's
                    ' handler, so a change to one bank handler does not carry over to the other.
                    Case WF_Fix_Function.INSERT_TR_BankTransaction_Rec
                        Call INSERT_TR_BankTransaction_Rec(_WF_WorkParams)
                    Case WF_Fix_Function.EDIT_TR_BankTransaction_Rec
                        Call EDIT_TR_BankTransaction_Rec(_WF_WorkParams)
                    Case WF_Fix_Function.SELECT_TR_BankTransaction_Rec
                        Call SELECT_TR_BankTransaction_Rec(_WF_WorkParams)
                    Case WF_Fix_Function.VIEW_TR_BankTransaction_Rec
                        Call VIEW_TR_BankTransaction_Rec(_WF_WorkParams)
                    Case WF_Fix_Function.INSERT_TR_BankTransaction_Pay
                        Call INSERT_TR_BankTransaction_Pay(_WF_WorkParams)
                    Case WF_Fix_Function.EDIT_TR_BankTransaction_Pay
                        Call EDIT_TR_BankTransaction_Pay(_WF_WorkParams)
                    Case WF_Fix_Function.SELECT_TR_BankTransaction_Pay
                        Call SELECT_TR_BankTransaction_Pay(_WF_WorkParams)
                    Case WF_Fix_Function.VIEW_TR_BankTransaction_Pay
                        Call VIEW_TR_BankTransaction_Pay(_WF_WorkParams)
                    ' Bank-to-bank and coffer-to-coffer transfers have no pay/receive split, so
                    ' each has a single block of four IDs.
                    Case WF_Fix_Function.INSERT_TR_BankToBank
                        Call INSERT_TR_BankToBank(_WF_WorkParams)
                    Case WF_Fix_Function.EDIT_TR_BankToBank
                        Call EDIT_TR_BankToBank(_WF_WorkParams)
                    Case WF_Fix_Function.SELECT_TR_BankToBank
                        Call SELECT_TR_BankToBank(_WF_WorkParams)
                    Case WF_Fix_Function.VIEW_TR_BankToBank
                        Call VIEW_TR_BankToBank(_WF_WorkParams)
                    Case WF_Fix_Function.INSERT_TR_CofferToCoffer
                        Call INSERT_TR_CofferToCoffer(_WF_WorkParams)
                    Case WF_Fix_Function.EDIT_TR_CofferToCoffer
                        Call EDIT_TR_CofferToCoffer(_WF_WorkParams)
                    Case WF_Fix_Function.SELECT_TR_CofferToCoffer
                        Call SELECT_TR_CofferToCoffer(_WF_WorkParams)
                    Case WF_Fix_Function.VIEW_TR_CofferToCoffer
                        Call VIEW_TR_CofferToCoffer(_WF_WorkParams)
                    ' Draft documents likewise route through one block of four, with no
                    ' pay/receive variant.
                    Case WF_Fix_Function.INSERT_TR_Draft
                        Call INSERT_TR_Draft(_WF_WorkParams)
                    Case WF_Fix_Function.EDIT_TR_Draft
                        Call EDIT_TR_Draft(_WF_WorkParams)
                    Case WF_Fix_Function.SELECT_TR_Draft
                        Call SELECT_TR_Draft(_WF_WorkParams)
                    Case WF_Fix_Function.VIEW_TR_Draft
                        Call VIEW_TR_Draft(_WF_WorkParams)
                    ' RecPayH has its own pay and receive variants, each a separate four-ID block
                    ' like the other treasury pairs.
                    Case WF_Fix_Function.INSERT_TR_RecPayH_Pay
                        Call INSERT_TR_RecPayH_Pay(_WF_WorkParams)
                    Case WF_Fix_Function.EDIT_TR_RecPayH_Pay
                        Call EDIT_TR_RecPayH_Pay(_WF_WorkParams)
                    Case WF_Fix_Function.SELECT_TR_RecPayH_Pay
                        Call SELECT_TR_RecPayH_Pay(_WF_WorkParams)
                    Case WF_Fix_Function.VIEW_TR_RecPayH_Pay
                        Call VIEW_TR_RecPayH_Pay(_WF_WorkParams)
                    Case WF_Fix_Function.INSERT_TR_RecPayH_Rec
                        Call INSERT_TR_RecPayH_Rec(_WF_WorkParams)
                    Case WF_Fix_Function.EDIT_TR_RecPayH_Rec
                        Call EDIT_TR_RecPayH_Rec(_WF_WorkParams)
                    Case WF_Fix_Function.SELECT_TR_RecPayH_Rec
                        Call SELECT_TR_RecPayH_Rec(_WF_WorkParams)
                    Case WF_Fix_Function.VIEW_TR_RecPayH_Rec
                        Call VIEW_TR_RecPayH_Rec(_WF_WorkParams)
                    ' The second bank transaction type repeats the pay/receive pattern with IDs
                    ' and handlers that all carry the _2 marker.
                    Case WF_Fix_Function.INSERT_TR_BankTransaction_2_Rec
                        Call INSERT_TR_BankTransaction_2_Rec(_WF_WorkParams)
                    Case WF_Fix_Function.EDIT_TR_BankTransaction_2_Rec
                        Call EDIT_TR_BankTransaction_2_Rec(_WF_WorkParams)
                    Case WF_Fix_Function.SELECT_TR_BankTransaction_2_Rec
                        Call SELECT_TR_BankTransaction_2_Rec(_WF_WorkParams)
                    Case WF_Fix_Function.VIEW_TR_BankTransaction_2_Rec
                        Call VIEW_TR_BankTransaction_2_Rec(_WF_WorkParams)
                    Case WF_Fix_Function.INSERT_TR_BankTransaction_2_Pay
                        Call INSERT_TR_BankTransaction_2_Pay(_WF_WorkParams)
                    Case WF_Fix_Function.EDIT_TR_BankTransaction_2_Pay
                        Call EDIT_TR_BankTransaction_2_Pay(_WF_WorkParams)
                    Case WF_Fix_Function.SELECT_TR_BankTransaction_2_Pay
                        Call SELECT_TR_BankTransaction_2_Pay(_WF_WorkParams)
                    Case WF_Fix_Function.VIEW_TR_BankTransaction_2_Pay
                        Call VIEW_TR_BankTransaction_2_Pay(_WF_WorkParams)
                    ' Warehouse input, output and request-from-warehouse documents each get the
                    ' plain four actions and nothing more.
                    Case WF_Fix_Function.INSERT_WH_InputDocH
                        Call INSERT_WH_InputDocH(_WF_WorkParams)
                    Case WF_Fix_Function.EDIT_WH_InputDocH
                        Call EDIT_WH_InputDocH(_WF_WorkParams)
                    Case WF_Fix_Function.SELECT_WH_InputDocH
                        Call SELECT_WH_InputDocH(_WF_WorkParams)
                    Case WF_Fix_Function.VIEW_WH_InputDocH
                        Call VIEW_WH_InputDocH(_WF_WorkParams)
                    Case WF_Fix_Function.INSERT_WH_OutputDocH
                        Call INSERT_WH_OutputDocH(_WF_WorkParams)
                    Case WF_Fix_Function.EDIT_WH_OutputDocH
                        Call EDIT_WH_OutputDocH(_WF_WorkParams)
                    Case WF_Fix_Function.SELECT_WH_OutputDocH
                        Call SELECT_WH_OutputDocH(_WF_WorkParams)
                    Case WF_Fix_Function.VIEW_WH_OutputDocH
                        Call VIEW_WH_OutputDocH(_WF_WorkParams)
                    Case WF_Fix_Function.INSERT_WH_RequestFromWarehouseH
                        Call INSERT_WH_RequestFromWarehouseH(_WF_WorkParams)
                    Case WF_Fix_Function.EDIT_WH_RequestFromWarehouseH
                        Call EDIT_WH_RequestFromWarehouseH(_WF_WorkParams)
                    Case WF_Fix_Function.SELECT_WH_RequestFromWarehouseH
                        Call SELECT_WH_RequestFromWarehouseH(_WF_WorkParams)
                    Case WF_Fix_Function.VIEW_WH_RequestFromWarehouseH
                        Call VIEW_WH_RequestFromWarehouseH(_WF_WorkParams)
                    ' Purchase requests have the most routes of any type here: the four header
                    ' actions, the disjunct case just below, and a confirm on their detail rows
                    ' further down.
                    Case WF_Fix_Function.INSERT_PR_RequestForPurchaseH
                        Call INSERT_PR_RequestForPurchaseH(_WF_WorkParams)
                    Case WF_Fix_Function.EDIT_PR_RequestForPurchaseH
                        Call EDIT_PR_RequestForPurchaseH(_WF_WorkParams)
                    Case WF_Fix_Function.SELECT_PR_RequestForPurchaseH
                        Call SELECT_PR_RequestForPurchaseH(_WF_WorkParams)
                    Case WF_Fix_Function.VIEW_PR_RequestForPurchaseH
                        Call VIEW_PR_RequestForPurchaseH(_WF_WorkParams)
                    ' Disjunct exists only for purchase requests; no other document type routes to
                    ' it.
                    Case WF_Fix_Function.DISJUNCT_PR_RequestForPurchaseH
                        Call DISJUNCT_PR_RequestForPurchaseH(_WF_WorkParams)
                    ' Purchase orders and the order-to-buy documents below are distinct types,
                    ' each with its own four IDs.
                    Case WF_Fix_Function.INSERT_PR_PurchaseOrderH
                        Call INSERT_PR_PurchaseOrderH(_WF_WorkParams)
                    Case WF_Fix_Function.EDIT_PR_PurchaseOrderH
                        Call EDIT_PR_PurchaseOrderH(_WF_WorkParams)
                    Case WF_Fix_Function.SELECT_PR_PurchaseOrderH
                        Call SELECT_PR_PurchaseOrderH(_WF_WorkParams)
                    Case WF_Fix_Function.VIEW_PR_PurchaseOrderH
                        Call VIEW_PR_PurchaseOrderH(_WF_WorkParams)
                    ' BeforeInvoice appears twice, once with the PR prefix here and once with the
                    ' SL prefix in the sales block. Only the prefix tells them apart, so copying a
                    ' case between blocks means changing both the enum member and the handler
                    ' name.
                    Case WF_Fix_Function.INSERT_PR_BeforeInvoiceH
                        Call INSERT_PR_BeforeInvoiceH(_WF_WorkParams)
                    Case WF_Fix_Function.EDIT_PR_BeforeInvoiceH
                        Call EDIT_PR_BeforeInvoiceH(_WF_WorkParams)
                    Case WF_Fix_Function.SELECT_PR_BeforeInvoiceH
                        Call SELECT_PR_BeforeInvoiceH(_WF_WorkParams)
                    Case WF_Fix_Function.VIEW_PR_BeforeInvoiceH
                        Call VIEW_PR_BeforeInvoiceH(_WF_WorkParams)
                    ' This confirm acts on purchase request detail (D) rather than a header. The
                    ' other purchase cases all name header (H) types.
                    Case WF_Fix_Function.CONFIRM_PR_RequestForPurchaseD
                        ' Its place between purchase blocks does not affect dispatch, since each
                        ' case tests a distinct ID.
                        Call CONFIRM_PR_RequestForPurchaseD(_WF_WorkParams)
                    Case WF_Fix_Function.INSERT_PR_OrderToBuyH
                        Call INSERT_PR_OrderToBuyH(_WF_WorkParams)
                    Case WF_Fix_Function.EDIT_PR_OrderToBuyH
                        Call EDIT_PR_OrderToBuyH(_WF_WorkParams)
                    Case WF_Fix_Function.SELECT_PR_OrderToBuyH
                        Call SELECT_PR_OrderToBuyH(_WF_WorkParams)
                    Case WF_Fix_Function.VIEW_PR_OrderToBuyH
                        Call VIEW_PR_OrderToBuyH(_WF_WorkParams)
                    ' Purchase invoices and purchase invoice returns are separate types. An edit
                    ' on a return therefore goes through EDIT_PR_InvoiceReturnH and never through
                    ' the invoice handler.
                    Case WF_Fix_Function.INSERT_PR_InvoiceH
                        Call INSERT_PR_InvoiceH(_WF_WorkParams)
                    Case WF_Fix_Function.EDIT_PR_InvoiceH
                        Call EDIT_PR_InvoiceH(_WF_WorkParams)
                    Case WF_Fix_Function.SELECT_PR_InvoiceH
                        Call SELECT_PR_InvoiceH(_WF_WorkParams)
                    Case WF_Fix_Function.VIEW_PR_InvoiceH
                        Call VIEW_PR_InvoiceH(_WF_WorkParams)
                    Case WF_Fix_Function.INSERT_PR_InvoiceReturnH
                        Call INSERT_PR_InvoiceReturnH(_WF_WorkParams)
                    Case WF_Fix_Function.EDIT_PR_InvoiceReturnH
                        Call EDIT_PR_InvoiceReturnH(_WF_WorkParams)
                    Case WF_Fix_Function.SELECT_PR_InvoiceReturnH
                        Call SELECT_PR_InvoiceReturnH(_WF_WorkParams)
                    Case WF_Fix_Function.VIEW_PR_InvoiceReturnH
                        Call VIEW_PR_InvoiceReturnH(_WF_WorkParams)
                    ' The sales block covers pre-invoice, invoice and invoice return, the same
                    ' three kinds as the end of the purchase block, but with SL IDs and handlers.
                    Case WF_Fix_Function.INSERT_SL_BeforeInvoiceH
                        Call INSERT_SL_BeforeInvoiceH(_WF_WorkParams)
                    Case WF_Fix_Function.EDIT_SL_BeforeInvoiceH
                        Call EDIT_SL_BeforeInvoiceH(_WF_WorkParams)
                    Case WF_Fix_Function.SELECT_SL_BeforeInvoiceH
                        Call SELECT_SL_BeforeInvoiceH(_WF_WorkParams)
                    Case WF_Fix_Function.VIEW_SL_BeforeInvoiceH
                        Call VIEW_SL_BeforeInvoiceH(_WF_WorkParams)
                    Case WF_Fix_Function.INSERT_SL_InvoiceH
                        Call INSERT_SL_InvoiceH(_WF_WorkParams)
                    Case WF_Fix_Function.EDIT_SL_InvoiceH
                        Call EDIT_SL_InvoiceH(_WF_WorkParams)
                    Case WF_Fix_Function.SELECT_SL_InvoiceH
                        Call SELECT_SL_InvoiceH(_WF_WorkParams)
                    Case WF_Fix_Function.VIEW_SL_InvoiceH
                        Call VIEW_SL_InvoiceH(_WF_WorkParams)
                    ' Sales invoice returns have only the four standard actions. Unlike accounting
                    ' documents they have no confirm case, so a confirm-style ID for them would
                    ' fall through and do nothing.
                    Case WF_Fix_Function.INSERT_SL_InvoiceReturnH
                        Call INSERT_SL_InvoiceReturnH(_WF_WorkParams)
                    Case WF_Fix_Function.EDIT_SL_InvoiceReturnH
                        Call EDIT_SL_InvoiceReturnH(_WF_WorkParams)
                    Case WF_Fix_Function.SELECT_SL_InvoiceReturnH
                        Call SELECT_SL_InvoiceReturnH(_WF_WorkParams)
                    Case WF_Fix_Function.VIEW_SL_InvoiceReturnH
                        ' This is the last case. If a handler returns normally, control passes End
                        ' Select and End Try with nothing else to do. If it throws, the rest of
                        ' that handler is skipped, and the Catch below does no rollback or
                        ' cleanup, so any changes the handler already made stay as they are.
                        Call VIEW_SL_InvoiceReturnH(_WF_WorkParams)

                End Select
            Catch ex As Exception
                ' Inside a Catch, the VB Err object is filled from the caught exception, so its
                ' description and number come from ex. Only these three fields are kept; nothing
                ' else from ex, such as the stack trace, is recorded. Err_ holds one failure at a
                ' time: each failure here overwrites the previous values, and a successful step
                ' leaves the last failure in place.
                With Err_
                    ' Err.Description is the message text of the caught exception.
                    .ErrDesc = Err.Description
                    ' Err.Number is the number the VB runtime associates with the caught
                    ' exception. It is a handler's own code only when the handler raised the error
                    ' through Err.Raise with that number.
                    .ErrNumber = Err.Number
                    ' The routine recorded is the class name, not the action, so this record alone
                    ' does not show which case or document type failed.
                    .ErrRutine = ClassFullName_
                End With
            End Try
        End Sub
    End Class
End Namespace
