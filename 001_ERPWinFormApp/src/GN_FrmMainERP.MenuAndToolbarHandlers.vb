Imports System.Data.SqlClient
Imports DevComponents.DotNetBar
Imports ERP_Common

Partial Public Class GN_FrmMainERP
    Inherits System.Windows.Forms.Form

#Region "TR"
    'TR_FrmSelectBankTransaction_Pay
    Private Sub mnuTR_FrmSelectBankTransaction_Pay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmSelectBankTransaction_Pay.Click
        ' Like every handler in these subsystem regions, this click only forwards to
        ' GN_FormManager. The choice between creating a new window and reusing an open one is
        ' never made here, so changes to how a screen opens belong in the manager method. This
        ' handler and the others down to the SL invoice list have no Handles clause, so each one
        ' runs only for the events it is attached to with AddHandler.
        General.GN_FormManager.TR_FrmSelectBankTransaction_Pay_Show()
    End Sub

    'TR_FrmNewBankTransaction_Rec
    Private Sub mnuTR_FrmNewBankTransaction_Rec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmNewBankTransaction_Rec.Click
        ' Receive and pay screens go through separate manager methods. Renaming one side therefore
        ' never affects the other.
        General.GN_FormManager.TR_FrmNewBankTransaction_Rec_Show()
    End Sub

    'TR_FrmNewBankTransaction_Pay
    Private Sub mnuTR_FrmNewBankTransaction_Pay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmNewBankTransaction_Pay.Click
        General.GN_FormManager.TR_FrmNewBankTransaction_Pay_Show()
    End Sub

    'TR_FrmSelectBankToBank
    Private Sub mnuTR_FrmSelectBankToBank_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmSelectBankToBank.Click
        General.GN_FormManager.TR_FrmSelectBankToBank_Show()
    End Sub

    'TR_FrmNewBankToBank
    Private Sub mnuTR_FrmNewBankToBank_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmNewBankToBank.Click
        General.GN_FormManager.TR_FrmNewBankToBank_Show()
    End Sub

    'TR_FrmSelectCofferToCoffer
    Private Sub mnuTR_FrmSelectCofferToCoffer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmSelectCofferToCoffer.Click
        General.GN_FormManager.TR_FrmSelectCofferToCoffer_Show()
    End Sub

    'TR_FrmNewCofferToCoffer
    Private Sub mnuTR_FrmNewCofferToCoffer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmNewCofferToCoffer.Click
        General.GN_FormManager.TR_FrmNewCofferToCoffer_Show()
    End Sub

    'TR_FrmSelectDraft
    Private Sub mnuTR_FrmSelectDraft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmSelectDraft.Click
        General.GN_FormManager.TR_FrmSelectDraft_Show()
    End Sub

    'TR_FrmNewDraft
    Private Sub mnuTR_FrmNewDraft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmNewDraft.Click
        General.GN_FormManager.TR_FrmNewDraft_Show()
    End Sub

    'TR_FrmNewBankTransaction_2_Pay
    Private Sub mnuTR_FrmNewBankTransaction_2_Pay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmNewBankTransaction_2_Pay.Click
        ' The "_2" variants have their own manager methods, apart from the plain bank-transaction
        ' ones above. A change to one set does not carry over to the other.
        General.GN_FormManager.TR_FrmNewBankTransaction_2_Pay_Show()
    End Sub

    'TR_FrmNewBankTransaction_2_Rec
    Private Sub mnuTR_FrmNewBankTransaction_2_Rec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmNewBankTransaction_2_Rec.Click
        General.GN_FormManager.TR_FrmNewBankTransaction_2_Rec_Show()
    End Sub

    'TR_FrmSelectBankTransaction_2_Rec
    Private Sub mnuTR_FrmSelectBankTransaction_2_Rec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmSelectBankTransaction_2_Rec.Click
        General.GN_FormManager.TR_FrmSelectBankTransaction_2_Rec_Show()
    End Sub

    'TR_FrmSelectBankTransaction_2_Pay
    Private Sub mnuTR_FrmSelectBankTransaction_2_Pay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmSelectBankTransaction_2_Pay.Click
        General.GN_FormManager.TR_FrmSelectBankTransaction_2_Pay_Show()
    End Sub

    'TR_FrmSelectBankBill
    Private Sub mnuTR_FrmSelectBankBill_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmSelectBankBill.Click
        ' The bank bill list and its three contrast screens each call a distinct manager method.
        ' Adding a fourth variant means adding both a handler here and a manager method.
        General.GN_FormManager.TR_FrmSelectBankBill_Show()
    End Sub

    'TR_FrmSelectBankBillContrast
    Private Sub mnuTR_FrmSelectBankBillContrast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmSelectBankBillContrast.Click
        General.GN_FormManager.TR_FrmSelectBankBillContrast_Show()
    End Sub

    'TR_FrmSelectBankBillContrast_2
    Private Sub mnuTR_FrmSelectBankBillContrast_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmSelectBankBillContrast_2.Click
        General.GN_FormManager.TR_FrmSelectBankBillContrast_2_Show()
    End Sub

    'TR_FrmSelectBankBillContrast_3
    Private Sub mnuTR_FrmSelectBankBillContrast_3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmSelectBankBillContrast_3.Click
        General.GN_FormManager.TR_FrmSelectBankBillContrast_3_Show()
    End Sub

#End Region
#Region "WH"
    'WH_FrmNewInputDocH
    Private Sub mnuWH_FrmNewInputDocH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWH_FrmNewInputDocH.Click
        ' The warehouse handlers follow the same delegation pattern. None of them passes an
        ' argument, so each screen opens with no context from this window.
        General.GN_FormManager.WH_FrmNewInputDocH_Show()
    End Sub

    'WH_FrmSelectInputDocH
    Private Sub mnuWH_FrmSelectInputDocH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWH_FrmSelectInputDocH.Click
        General.GN_FormManager.WH_FrmSelectInputDocH_Show()
    End Sub

    'WH_FrmNewOutputDocH
    Private Sub mnuWH_FrmNewOutputDocH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWH_FrmNewOutputDocH.Click
        General.GN_FormManager.WH_FrmNewOutputDocH_Show()
    End Sub

    'WH_FrmSelectOutputDocH
    Private Sub mnuWH_FrmSelectOutputDocH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWH_FrmSelectOutputDocH.Click
        General.GN_FormManager.WH_FrmSelectOutputDocH_Show()
    End Sub

    'WH_FrmNewRequestFromWarehouseH
    Private Sub mnuWH_FrmNewRequestFromWarehouseH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWH_FrmNewRequestFromWarehouseH.Click
        General.GN_FormManager.WH_FrmNewRequestFromWarehouseH_Show()
    End Sub

    'WH_FrmSelectRequestFromWarehouseH
    Private Sub mnuWH_FrmSelectRequestFromWarehouseH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWH_FrmSelectRequestFromWarehouseH.Click
        General.GN_FormManager.WH_FrmSelectRequestFromWarehouseH_Show()
    End Sub

#End Region
#Region "PR"
    'PR_FrmNewRequestForPurchaseH
    Private Sub mnuPR_FrmNewRequestForPurchaseH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPR_FrmNewRequestForPurchaseH.Click
        ' The purchasing handlers delegate in the same way. The accept screen for request lines
        ' below has its own manager method and is not reached through the request list.
        General.GN_FormManager.PR_FrmNewRequestForPurchaseH_Show()
    End Sub

    'PR_FrmSelectRequestForPurchaseH
    Private Sub mnuPR_FrmSelectRequestForPurchaseH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPR_FrmSelectRequestForPurchaseH.Click
        General.GN_FormManager.PR_FrmSelectRequestForPurchaseH_Show()
    End Sub

    'PR_FrmNewRequestForPurchaseD_Accept
    Private Sub mnuPR_FrmNewRequestForPurchaseD_Accept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPR_FrmNewRequestForPurchaseD_Accept.Click
        General.GN_FormManager.PR_FrmNewRequestForPurchaseD_Accept_Show()
    End Sub

    'PR_FrmNewPurchaseOrderH
    Private Sub mnuPR_FrmNewPurchaseOrderH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPR_FrmNewPurchaseOrderH.Click
        General.GN_FormManager.PR_FrmNewPurchaseOrderH_Show()
    End Sub

    'PR_FrmSelectPurchaseOrderH
    Private Sub mnuPR_FrmSelectPurchaseOrderH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPR_FrmSelectPurchaseOrderH.Click
        General.GN_FormManager.PR_FrmSelectPurchaseOrderH_Show()
    End Sub

    'PR_FrmNewBeforeInvoiceH
    Private Sub mnuPR_FrmNewBeforeInvoiceH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPR_FrmNewBeforeInvoiceH.Click
        General.GN_FormManager.PR_FrmNewBeforeInvoiceH_Show()
    End Sub

    'PR_FrmSelectBeforeInvoiceH
    Private Sub mnuPR_FrmSelectBeforeInvoiceH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPR_FrmSelectBeforeInvoiceH.Click
        General.GN_FormManager.PR_FrmSelectBeforeInvoiceH_Show()
    End Sub

    'PR_FrmNewOrderToBuyH
    Private Sub mnuPR_FrmNewOrderToBuyH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPR_FrmNewOrderToBuyH.Click
        General.GN_FormManager.PR_FrmNewOrderToBuyH_Show()
    End Sub

    'PR_FrmSelectOrderToBuyH
    Private Sub mnuPR_FrmSelectOrderToBuyH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPR_FrmSelectOrderToBuyH.Click
        General.GN_FormManager.PR_FrmSelectOrderToBuyH_Show()
    End Sub

    'PR_FrmNewInvoiceH
    Private Sub mnuPR_FrmNewInvoiceH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPR_FrmNewInvoiceH.Click
        General.GN_FormManager.PR_FrmNewInvoiceH_Show()
    End Sub

    'PR_FrmSelectInvoiceH
    Private Sub mnuPR_FrmSelectInvoiceH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPR_FrmSelectInvoiceH.Click
        General.GN_FormManager.PR_FrmSelectInvoiceH_Show()
    End Sub

    'PR_FrmNewInvoiceReturnH
    Private Sub mnuPR_FrmNewInvoiceReturnH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPR_FrmNewInvoiceReturnH.Click
        General.GN_FormManager.PR_FrmNewInvoiceReturnH_Show()
    End Sub

    'PR_FrmSelectInvoiceReturnH
    Private Sub mnuPR_FrmSelectInvoiceReturnH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPR_FrmSelectInvoiceReturnH.Click
        General.GN_FormManager.PR_FrmSelectInvoiceReturnH_Show()
    End Sub

#End Region
#Region "SL"
    'SL_FrmNewPriceListH
    Private Sub mnuSL_FrmNewPriceListH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSL_FrmNewPriceListH.Click
        ' The sales handlers delegate in the same way as the purchasing ones, with separate
        ' methods for price lists, pre-invoices, invoices and returns.
        General.GN_FormManager.SL_FrmNewPriceListH_Show()
    End Sub

    'SL_FrmSelectPriceListH
    Private Sub mnuSL_FrmSelectPriceListH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSL_FrmSelectPriceListH.Click
        General.GN_FormManager.SL_FrmSelectPriceListH_Show()
    End Sub

    'SL_FrmNewBeforeInvoiceH
    Private Sub mnuSL_FrmNewBeforeInvoiceH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSL_FrmNewBeforeInvoiceH.Click
        General.GN_FormManager.SL_FrmNewBeforeInvoiceH_Show()
    End Sub

    'SL_FrmSelectBeforeInvoiceH
    Private Sub mnuSL_FrmSelectBeforeInvoiceH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSL_FrmSelectBeforeInvoiceH.Click
        General.GN_FormManager.SL_FrmSelectBeforeInvoiceH_Show()
    End Sub

    'SL_FrmNewInvoiceH
    Private Sub mnuSL_FrmNewInvoiceH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSL_FrmNewInvoiceH.Click
        General.GN_FormManager.SL_FrmNewInvoiceH_Show()
    End Sub

    'SL_FrmSelectInvoiceH
    Private Sub mnuSL_FrmSelectInvoiceH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSL_FrmSelectInvoiceH.Click
        ' From here down, most handlers carry a Handles clause and bind to their menu item
        ' automatically when the form's WithEvents fields are assigned. Those above bind only
        ' through AddHandler.
        General.GN_FormManager.SL_FrmSelectInvoiceH_Show()
    End Sub

    'SL_FrmNewInvoiceReturnH
    Private Sub mnuSL_FrmNewInvoiceReturnH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSL_FrmNewInvoiceReturnH.Click
        General.GN_FormManager.SL_FrmNewInvoiceReturnH_Show()
    End Sub

    'SL_FrmSelectInvoiceReturnH
    Private Sub mnuSL_FrmSelectInvoiceReturnH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSL_FrmSelectInvoiceReturnH.Click
        General.GN_FormManager.SL_FrmSelectInvoiceReturnH_Show()
    End Sub

#End Region
#Region "BN"
    'BN_FrmNewCustomer_1
    Private Sub mnuBN_FrmNewCustomer_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBN_FrmNewCustomer_1.Click
        ' The same manager call runs from btnBN_FrmNewCustomer_1_Click. The menu item and the
        ' toolbar button therefore always open this screen the same way.
        General.GN_FormManager.BN_FrmNewCustomer_1_Show()
    End Sub

    'BN_FrmNewAccountTransaction_1
    Private Sub mnuBN_FrmNewAccountTransaction_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBN_FrmNewAccountTransaction_1.Click
        ' Also reached from btnBN_FrmNewAccountTransaction_1_Click through the same manager
        ' method.
        General.GN_FormManager.BN_FrmNewAccountTransaction_1_Show()
    End Sub

    'BN_FrmSelectChequeRecH_1
    Private Sub mnuBN_FrmSelectChequeRecH_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBN_FrmSelectChequeRecH_1.Click
        General.GN_FormManager.BN_FrmSelectChequeRecH_1_Show()
    End Sub

    'BN_FrmSelectCustomersRelations
    Private Sub mnuBN_FrmSelectCustomersRelations_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBN_FrmSelectCustomersRelations.Click
        General.GN_FormManager.BN_FrmSelectCustomersRelations_Show()
    End Sub

    'BN_FrmSelectLoanRequestH
    Private Sub mnuBN_FrmSelectLoanRequestH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBN_FrmSelectLoanRequestH.Click
        General.GN_FormManager.BN_FrmSelectLoanRequestH_Show()
    End Sub
#End Region
#Region "AC"
    'AC_FrmReportTarazHesabha
    Private Sub mnuTarazHesabha_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTarazHesabha.Click
        ' The report handlers pass no arguments. Nothing about the current selection in this
        ' window reaches the report, so any filter it needs has to be chosen after it opens.
        General.GN_FormManager.AC_FrmReportTarazHesabha_Show()
    End Sub

    'AC_FrmReportTarazAccountGroup
    Private Sub mnuTarazAccountGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTarazAccountGroup.Click
        General.GN_FormManager.AC_FrmReportTarazAccountGroup_Show()
    End Sub

    'AC_FrmReportDaftarRozname
    Private Sub mnuDaftarRozname_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDaftarRozname.Click
        General.GN_FormManager.AC_FrmReportDaftarRozname_Show()
    End Sub

    'AC_FrmReportDaftarHesab
    Private Sub mnuAC_FrmReportDaftarHesab_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAC_FrmReportDaftarHesab.Click
        General.GN_FormManager.AC_FrmReportDaftarHesab_Show()
    End Sub

    'AC_FrmReportTarazAccountFloat
    Private Sub mnuTarazAccountFloat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTarazAccountFloat.Click
        ' Opens the report through AC_FrmReportTarazShenavar_Show, a manager method with a
        ' different suffix from the menu item's name.
        General.GN_FormManager.AC_FrmReportTarazShenavar_Show()
    End Sub

    'AC_FrmReportTarazProject
    Private Sub mnuTarazProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTarazProject.Click
        General.GN_FormManager.AC_FrmReportTarazProject_Show()
    End Sub

    'AC_FrmReportTarazExpenseCenter
    Private Sub mnuTarazExpenseCenter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTarazExpenseCenter.Click
        General.GN_FormManager.AC_FrmReportTarazExpenseCenter_Show()
    End Sub

    'AC_FrmReportGardeshProjectInOneAccount
    Private Sub mnuGardeshProjectsForOneAccount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGardeshProjectsForOneAccount.Click
        ' The turnover reports from here on cross one dimension with another. Each pairing has its
        ' own manager method, so adding a pairing requires a new handler and a new method.
        General.GN_FormManager.AC_FrmReportGardeshProjectInOneAccount_Show()
    End Sub

    'AC_FrmReportGardeshExpenseCenterInOneAccount
    Private Sub mnuGardeshExpenseCenterInOneAccount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGardeshExpenseCenterInOneAccount.Click
        General.GN_FormManager.AC_FrmReportGardeshExpenseCenterInOneAccount_Show()
    End Sub

    'AC_FrmReportGardeshAccountFloatInOneAccount
    Private Sub mnuGardeshAccountFloatInOneAccount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGardeshAccountFloatInOneAccount.Click
        General.GN_FormManager.AC_FrmReportGardeshAccountFloatInOneAccount_Show()
    End Sub

    'AC_FrmReportGardeshAccountsInOneProject
    Private Sub mnuGardeshAccountsForOneProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGardeshAccountsForOneProject.Click
        General.GN_FormManager.AC_FrmReportGardeshAccountsInOneProject_Show()
    End Sub

    'AC_FrmReportGardeshExpenseCentersInOneProject
    Private Sub mnuGardeshExpenseCentersForOneProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGardeshExpenseCentersForOneProject.Click
        General.GN_FormManager.AC_FrmReportGardeshExpenseCentersInOneProject_Show()
    End Sub

    'AC_FrmReportGardeshAccountFloatsInOneProject 
    Private Sub mnuGardeshAccountFloatsForOneProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGardeshAccountFloatsForOneProject.Click
        General.GN_FormManager.AC_FrmReportGardeshAccountFloatsInOneProject_Show()
    End Sub

    'AC_FrmReportGardeshAccountsInOneExpenseCenter
    Private Sub mnuGardeshAccountsForOneExpenseCenter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGardeshAccountsForOneExpenseCenter.Click
        General.GN_FormManager.AC_FrmReportGardeshAccountsInOneExpenseCenter_Show()
    End Sub

    'AC_FrmReportGardeshProjectsInOneExpenseCenter
    Private Sub mnuGardeshProjectsForOneExpenseCenter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGardeshProjectsForOneExpenseCenter.Click
        General.GN_FormManager.AC_FrmReportGardeshProjectsInOneExpenseCenter_Show()
    End Sub

    'AC_FrmReportGardeshAccountFloatsInOneExpenseCenter
    Private Sub mnuGardeshAccountFloatsForOneExpenseCenter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGardeshAccountFloatsForOneExpenseCenter.Click
        General.GN_FormManager.AC_FrmReportGardeshAccountFloatsInOneExpenseCenter_Show()
    End Sub

    'AC_FrmReportGardeshAccountsInOneAccountFloat
    Private Sub mnuGardeshAccountsForOneAccountFloat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGardeshAccountsForOneAccountFloat.Click
        General.GN_FormManager.AC_FrmReportGardeshAccountsInOneAccountFloat_Show()
    End Sub

    'AC_FrmReportGardeshProjectsInOneAccountFloat
    Private Sub mnuGardeshProjectsForOneAccountFloat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGardeshProjectsForOneAccountFloat.Click
        General.GN_FormManager.AC_FrmReportGardeshProjectsInOneAccountFloat_Show()
    End Sub

    'AC_FrmReportGardeshExpenseCentersInOneAccountFloat
    Private Sub mnuGardeshExpenseCentersForOneAccountFloat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGardeshExpenseCentersForOneAccountFloat.Click
        General.GN_FormManager.AC_FrmReportGardeshExpenseCentersInOneAccountFloat_Show()
    End Sub

    'AC_FrmReportTarazHesabha8Sotoni
    Private Sub mnuTaraz8Sotoni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTaraz8Sotoni.Click
        ' This is the last accounting report handler. The Handles clause ties it to
        ' mnuTaraz8Sotoni.
        General.GN_FormManager.AC_FrmReportTarazHesabha8Sotoni_Show()
    End Sub

#End Region
#Region "TR"
    'TR_FrmReportMojodiBank
    Private Sub mnuTR_FrmReportMojodiBank_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmReportMojodiBank.Click
        ' This second TR region holds report entries. Like the first TR region, its handlers have
        ' no Handles clause.
        General.GN_FormManager.TR_FrmReportMojodiBank_Show()
    End Sub

    'TR_FrmReportMojodiCoffer
    Private Sub mnuTR_FrmReportMojodiCoffer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmReportMojodiCoffer.Click
        General.GN_FormManager.TR_FrmReportMojodiCoffer_Show()
    End Sub

    'TR_FrmReportBillPerson
    Private Sub mnuTR_FrmReportBillPerson_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTR_FrmReportBillPerson.Click
        General.GN_FormManager.TR_FrmReportBillPerson_Show()
    End Sub
#End Region
#Region "WH"

    'WH_FrmReportStock
    Private Sub mnuWH_FrmReportStock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWH_FrmReportStock.Click
        ' The warehouse report handlers are bound through Handles clauses, unlike the warehouse
        ' entry handlers earlier, which are not.
        General.GN_FormManager.WH_FrmReportStock_Show()
    End Sub

    'WH_FrmReportKardexKala
    Private Sub mnuWH_FrmReportKardexKala_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWH_FrmReportKardexKala.Click
        General.GN_FormManager.WH_FrmReportKardexKala_Show()
    End Sub

    'WH_FrmReportInputDocD
    Private Sub mnuWH_FrmReportInputDocD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWH_FrmReportInputDocD.Click
        General.GN_FormManager.WH_FrmReportInputDocD_Show()
    End Sub

    'WH_FrmReportOutputDocD
    Private Sub mnuWH_FrmReportOutputDocD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWH_FrmReportOutputDocD.Click
        General.GN_FormManager.WH_FrmReportOutputDocD_Show()
    End Sub

    'WH_FrmReportRequestFromWarehouseD
    Private Sub mnuWH_FrmReportRequestFromWarehouseD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWH_FrmReportRequestFromWarehouseD.Click
        General.GN_FormManager.WH_FrmReportRequestFromWarehouseD_Show()
    End Sub
#End Region
#Region "PR"
    'PR_FrmReportRequestForPurchaseD
    Private Sub mnuPR_FrmReportRequestForPurchaseD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPR_FrmReportRequestForPurchaseD.Click
        ' The purchasing report handlers follow the same pattern, one manager method per report.
        General.GN_FormManager.PR_FrmReportRequestForPurchaseD_Show()
    End Sub

    'PR_FrmReportPurchaseOrderD
    Private Sub mnuPR_FrmReportPurchaseOrderD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPR_FrmReportPurchaseOrderD.Click
        General.GN_FormManager.PR_FrmReportPurchaseOrderD_Show()
    End Sub

    'PR_FrmReportBeforeInvoiceD
    Private Sub mnuPR_FrmReportBeforeInvoiceD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPR_FrmReportBeforeInvoiceD.Click
        General.GN_FormManager.PR_FrmReportBeforeInvoiceD_Show()
    End Sub

    'PR_FrmReportOrderToBuyD
    Private Sub mnuPR_FrmReportOrderToBuyD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPR_FrmReportOrderToBuyD.Click
        General.GN_FormManager.PR_FrmReportOrderToBuyD_Show()
    End Sub

    'PR_FrmReportInvoiceD
    Private Sub mnuPR_FrmReportInvoiceD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPR_FrmReportInvoiceD.Click
        General.GN_FormManager.PR_FrmReportInvoiceD_Show()
    End Sub

    'PR_FrmReportInvoiceReturnD
    Private Sub mnuPR_FrmReportInvoiceReturnD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPR_FrmReportInvoiceReturnD.Click
        General.GN_FormManager.PR_FrmReportInvoiceReturnD_Show()
    End Sub
#End Region
#Region "SL"
    'SL_FrmReportPriceListD
    Private Sub mnuSL_FrmReportPriceListD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSL_FrmReportPriceListD.Click
        ' The sales report handlers delegate one to one, with no arguments.
        General.GN_FormManager.SL_FrmReportPriceListD_Show()
    End Sub

    'SL_FrmReportBeforeInvoiceD
    Private Sub mnuSL_FrmReportBeforeInvoiceD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSL_FrmReportBeforeInvoiceD.Click
        General.GN_FormManager.SL_FrmReportBeforeInvoiceD_Show()
    End Sub

    'SL_FrmReportInvoiceD
    Private Sub mnuSL_FrmReportInvoiceD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSL_FrmReportInvoiceD.Click
        General.GN_FormManager.SL_FrmReportInvoiceD_Show()
    End Sub

    'SL_FrmReportInvoiceReturnD 
    Private Sub mnuSL_FrmReportInvoiceReturnD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSL_FrmReportInvoiceReturnD.Click
        General.GN_FormManager.SL_FrmReportInvoiceReturnD_Show()
    End Sub
#End Region
#Region "BN"
    'BN_FrmReportAccountTransaction
    Private Sub mnuBN_FrmReportAccountTransaction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBN_FrmReportAccountTransaction.Click
        ' This report is also reachable from btnBN_FrmReportAccountTransaction_Click.
        General.GN_FormManager.BN_FrmReportAccountTransaction_Show()
    End Sub

    'BN_FrmReportAccountTransactionRozname
    Private Sub mnuBN_FrmReportAccountTransactionRozname_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBN_FrmReportAccountTransactionRozname.Click
        General.GN_FormManager.BN_FrmReportAccountTransactionRozname_Show()
    End Sub

    'BN_FrmSelectCustomer
    Private Sub mnuBN_FrmSelectCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBN_FrmSelectCustomer.Click
        General.GN_FormManager.BN_FrmSelectCustomer_Show()
    End Sub

    'BN_FrmReportAccount_1
    Private Sub mnuBN_FrmReportAccount_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBN_FrmReportAccount_1.Click
        General.GN_FormManager.BN_FrmReportAccount_1_Show()
    End Sub

    'BN_FrmReportAccount_2
    Private Sub mnuBN_FrmReportAccount_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBN_FrmReportAccount_2.Click
        General.GN_FormManager.BN_FrmReportAccount_2_Show()
    End Sub

    'BN_MojodiSandoghCurrentUser
    Private Sub mnuBN_MojodiSandoghCurrentUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBN_MojodiSandoghCurrentUser.Click
        ' The toolbar button btnBN_MojodiSandoghCurrentUser_Click uses the same manager method, so
        ' both controls open the same screen.
        General.GN_FormManager.BN_MojodiSandoghCurrentUser_Show()
    End Sub
#End Region

#Region "General"
    'GN_FrmSelectLockedRecords
    Private Sub mnuGN_FrmSelectLockedRecords_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGN_FrmSelectLockedRecords.Click
        ' Opens the locked-records list through the manager, like the subsystem screens.
        General.GN_FormManager.GN_FrmSelectLockedRecords_Show()
    End Sub

    'WF_FrmCartable
    Private Sub mnuWF_FrmCartable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWF_FrmCartable.Click
        ' This route opens the form through GN_FormManager, while tolCartable_Click opens the same
        ' form type directly through My.Forms and sets its MDI parent itself. A change to how this
        ' form opens must be made on both paths.
        General.GN_FormManager.WF_FrmCartable_Show()
    End Sub

#End Region
#Region "Tool"
    'Restart Application
    Private Sub mnuRestartApplication_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRestartApplication.Click
        ' Any exception from the restart is discarded. The flag then stays True and the user sees
        ' no message.
        Try
            ' The flag is set before Restart because Restart closes the open forms as part of
            ' shutting down. Any closing code that checks this field therefore already sees True.
            IsApplicationRestarting_ = True
            System.Windows.Forms.Application.Restart()
        Catch ex As Exception

        End Try
    End Sub

    'Form_ChangePassword
    Private Sub mnuChangePassword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuChangePassword.Click
        ' Each click creates a new dialog instance, so no values carry over from a previous use.
        Dim FRM As New SC_FrmChangePassword
        ' The current user's RowID must be assigned before ShowDialog so the dialog acts on the
        ' signed-in user. CurrentUserInfo_ must already be set, since a Nothing value throws here
        ' and this handler does not catch it.
        FRM.RowID_ = ERP_Common.PublicVariables.CurrentUserInfo_.RowID
        ' ShowDialog is modal. This handler does not return until the password dialog closes, and
        ' the main window cannot be used in the meantime.
        FRM.ShowDialog()
        FRM.Dispose()
    End Sub

    'GN_FrmIxbeliaNews
    Private Sub mnuIxbeliaNews_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIxbeliaNews.Click
        ' Uses the same manager call as btnIxbeliaNews_Click in the Tools Tab region.
        General.GN_FormManager.FrmIxbeliaNews_Show()
    End Sub

#End Region
#Region "Help"
    'Exit
    Private Sub mnuExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        ' Closing this window also closes its MDI children, and each child receives its own
        ' FormClosing first. A child that cancels can keep the main window open.
        Me.Close()
    End Sub

    'About
    Private Sub btnSoftwareName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSoftwareName.Click
        ' ApplyLanguage runs on every click before the dialog is shown. The About text therefore
        ' follows the current language setting, even if it changed after an earlier opening.
        About.ApplyLanguage()
        About.ShowDialog()
    End Sub

    'About
    Private Sub btnSoftwareVersion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSoftwareVersion.Click
        ' Does the same as btnSoftwareName_Click, so both buttons open the same About dialog.
        About.ApplyLanguage()
        About.ShowDialog()
    End Sub

    'btnWebsite
    Private Sub btnWebsite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWebsite.Click
        Try
            ' The page depends on CurrentBrand. A brand value with no matching Case falls through
            ' and nothing opens.
            Select Case ERP_Common.PublicVariables.CurrentBrand
                Case Enums.Brands.Fendebex
                    ' In .NET Framework, Process.Start with a URL string passes it to the shell,
                    ' which opens it in the default browser. If no browser is registered, the
                    ' exception is caught and ignored.
                    System.Diagnostics.Process.Start("http://www.vendor-one.example")
                Case Enums.Brands.Ixbelia
                    System.Diagnostics.Process.Start("http://www.vendor-two.example")
            End Select
        Catch ex As Exception
        End Try
    End Sub

    'btnHelpOnline
    Private Sub btnHelpOnline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelpOnline.Click
        Try
            ' Uses the same brand switch as btnWebsite_Click, but each brand maps to its own help
            ' page rather than its home page.
            Select Case ERP_Common.PublicVariables.CurrentBrand
                Case Enums.Brands.Fendebex
                    System.Diagnostics.Process.Start("http://www.vendor-one.example/index.php/help")
                Case Enums.Brands.Ixbelia
                    System.Diagnostics.Process.Start("http://www.vendor-two.example/index.php/learningandsupport")
            End Select
        Catch ex As Exception
        End Try
    End Sub

#End Region
#Region "Others"

    'GN_Fix_SpecialAccounts
    Private Sub mnuGN_Fix_SpecialAccounts_ForBN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGN_Fix_SpecialAccounts_ForBN.Click
        ' Passes GN_Fix_Systems.BN as the subsystem argument. The same manager method takes a
        ' different enum value to serve another subsystem.
        General.GN_FormManager.GN_FrmSelectFix_SpecialAccounts_Show(ERP_Common.Enums.GN_Fix_Systems.BN)
    End Sub

    ''' <summary>
    ''' The toolbar buttons in this region repeat menu actions. Each calls the exact manager method
    ''' its menu counterpart uses, so the two controls cannot drift apart unless one of them is
    ''' edited alone.
    ''' </summary>
    Private Sub btnBN_FrmSelectFix_AccountType1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBN_FrmSelectFix_AccountType1.Click
        General.GN_FormManager.BN_FrmSelectFix_AccountType1_Show()
    End Sub

    Private Sub btnBN_FrmNewCustomer_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBN_FrmNewCustomer_1.Click
        General.GN_FormManager.BN_FrmNewCustomer_1_Show()
    End Sub

    Private Sub btnBN_FrmNewAccountTransaction_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBN_FrmNewAccountTransaction_1.Click
        General.GN_FormManager.BN_FrmNewAccountTransaction_1_Show()
    End Sub

    Private Sub btnBN_FrmReportAccountTransaction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBN_FrmReportAccountTransaction.Click
        General.GN_FormManager.BN_FrmReportAccountTransaction_Show()
    End Sub

    Private Sub btnBN_FrmReportAccountTransactionRozname_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBN_FrmReportAccountTransactionRozname.Click
        General.GN_FormManager.BN_FrmReportAccountTransactionRozname_Show()
    End Sub

    Private Sub btnBN_FrmSelectChequeRecH_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBN_FrmSelectChequeRecH_1.Click
        General.GN_FormManager.BN_FrmSelectChequeRecH_1_Show()
    End Sub

    Private Sub btnBN_FrmSelectCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBN_FrmSelectCustomer.Click
        General.GN_FormManager.BN_FrmSelectCustomer_Show()
    End Sub

    Private Sub btnBN_FrmSelectCustomersRelations_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBN_FrmSelectCustomersRelations.Click
        General.GN_FormManager.BN_FrmSelectCustomersRelations_Show()
    End Sub

    Private Sub btnBN_FrmReportAccount_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBN_FrmReportAccount_1.Click
        General.GN_FormManager.BN_FrmReportAccount_1_Show()
    End Sub

    Private Sub btnBN_FrmReportAccount_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBN_FrmReportAccount_2.Click
        General.GN_FormManager.BN_FrmReportAccount_2_Show()
    End Sub

    'AC_FrmReportDaftarHesab
    Private Sub btnAC_FrmReportDaftarHesab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_FrmReportDaftarHesab.Click
        ' Uses the same manager call as mnuAC_FrmReportDaftarHesab_Click.
        General.GN_FormManager.AC_FrmReportDaftarHesab_Show()
    End Sub


    Private Sub btnBN_MojodiSandoghCurrentUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBN_MojodiSandoghCurrentUser.Click
        General.GN_FormManager.BN_MojodiSandoghCurrentUser_Show()
    End Sub

    Private Sub btnTR_FrmNewCofferToCoffer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmNewCofferToCoffer.Click
        General.GN_FormManager.TR_FrmNewCofferToCoffer_Show()
    End Sub
    Private Sub btnTR_FrmNewChequeRecD_4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmNewChequeRecD_4.Click
        ' Each numbered received-cheque variant has its own manager method. The number in the
        ' button name matches the suffix of the method it calls.
        General.GN_FormManager.TR_FrmNewChequeRecD_4_Show()
    End Sub
    Private Sub btnTR_FrmNewChequeRecD_7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmNewChequeRecD_7.Click
        General.GN_FormManager.TR_FrmNewChequeRecD_7_Show()
    End Sub
    Private Sub btnTR_FrmNewChequePayD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmNewChequePayD.Click
        ' The button name has no numeric suffix, but it calls the "_1" pay-cheque manager method.
        General.GN_FormManager.TR_FrmNewChequePayD_1_Show()
    End Sub
    Private Sub btnTR_FrmNewChequeRecD_6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmNewChequeRecD_6.Click
        General.GN_FormManager.TR_FrmNewChequeRecD_6_Show()
    End Sub
    Private Sub btnTR_FrmNewChequeRecD_8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmNewChequeRecD_8.Click
        General.GN_FormManager.TR_FrmNewChequeRecD_8_Show()
    End Sub

    Private Sub btnBN_FrmSelectLoanRequestH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBN_FrmSelectLoanRequestH.Click
        General.GN_FormManager.BN_FrmSelectLoanRequestH_Show()
    End Sub

#End Region
#Region "Window Menu"

    Private Sub tolArrangeIcons_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tolArrangeIcons.Click
        ' ArrangeIcons only lines up minimized children along the bottom of the MDI area. Open
        ' child windows do not move.
        Me.LayoutMdi(MdiLayout.ArrangeIcons)
    End Sub

    Private Sub tolTileVertical_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tolTileVertical.Click
        ' TileVertical places the child windows side by side, each taking the full height of the
        ' MDI area.
        Me.LayoutMdi(MdiLayout.TileVertical)
    End Sub
    Private Sub tolTileHorizontal_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tolTileHorizontal.Click
        ' TileHorizontal stacks the child windows top to bottom, each taking the full width.
        Me.LayoutMdi(MdiLayout.TileHorizontal)
    End Sub

    Private Sub tolCascade_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tolCascade.Click
        ' Cascade overlaps the child windows with offset title bars so each one stays reachable.
        Me.LayoutMdi(MdiLayout.Cascade)
    End Sub

    Private Sub tolWindows_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Setting Expanded to True on the DotNetBar ButtonItem opens its popup of sub-items in
        ' code, as if the user had opened it.
        tolWindows.Expanded = True
    End Sub

    Private Sub tolCloseAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tolCloseAll.Click
        ' MdiChildren returns an array built at the moment of the call. Forms that close during
        ' the loop therefore do not change the sequence being walked.
        Dim ChildForm As Form
        For Each ChildForm In Me.MdiChildren
            ' Each child receives its own closing events and can cancel, so some children may
            ' still be open after the loop.
            ChildForm.Close()
        Next

    End Sub

#End Region
#Region "Tools Tab"

    Private Sub tolAppGraphicalSetting_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tolAppGraphicalSetting.Click
        ' My.Forms returns the project's default instance. Repeated clicks reuse the same window
        ' while it is open, and a new one is created only after the previous one has been closed
        ' and disposed.
        Dim FRM As GN_FrmAppGraphicalSettings = My.Forms.GN_FrmAppGraphicalSettings
        ' ApplyLanguage runs before Show so the labels match the current language, including when
        ' an existing instance is reused.
        FRM.ApplyLanguage()
        ' No MdiParent is set, so the settings window appears as its own top-level, non-modal
        ' window rather than inside the main window.
        FRM.Show()
        FRM.Focus()
        ' Clears only the local variable. The default instance stays held by My.Forms.
        FRM = Nothing
    End Sub

    Private Sub tolCalculator_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tolCalculator.Click

        Try
            ' A bare program name is resolved by the shell through its normal search, which
            ' includes the system folder. If the program is missing or fails to start, the error
            ' is swallowed silently.
            System.Diagnostics.Process.Start("Calc.exe")
        Catch ex As Exception
        End Try

    End Sub

    Private Sub tolOnScreenKeyboard_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tolOnScreenKeyboard.Click
        Try
            ' Starts the on-screen keyboard the same way as the calculator, with errors ignored.
            System.Diagnostics.Process.Start("osk.exe")
        Catch ex As Exception
        End Try
    End Sub

    Private Sub tolMagnifier_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tolMagnifier.Click
        Try
            ' Starts the magnifier the same way, with errors ignored.
            System.Diagnostics.Process.Start("magnify.exe")
        Catch ex As Exception
        End Try
    End Sub

    Private Sub tolCartable_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tolCartable.Click
        ' Uses the My.Forms default instance, so a second click brings the existing cartable
        ' forward instead of opening another one.
        Dim FRM As WF_FrmCartable = My.Forms.WF_FrmCartable
        ' MdiParent is set before Show so the cartable opens inside the main window's MDI area,
        ' not as a separate top-level window.
        FRM.MdiParent = Me
        FRM.Show()
        FRM.Focus()
        FRM = Nothing
    End Sub

    Private Sub btnIxbeliaNews_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnIxbeliaNews.Click
        ' Uses the same manager call as mnuIxbeliaNews_Click, so the menu item and the button open
        ' the same news screen.
        General.GN_FormManager.FrmIxbeliaNews_Show()
    End Sub

    Private Sub btnFroum_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFroum.Click
        Try
            ' The forum address is chosen by brand, like the website and help buttons.
            Select Case ERP_Common.PublicVariables.CurrentBrand
                Case Enums.Brands.Fendebex
                    System.Diagnostics.Process.Start("http://forum.vendor-one.example")
                ' This Case has an empty body. For this brand value, and for any value not listed,
                ' the click does nothing.
                Case Enums.Brands.Ixbelia
            End Select
        Catch ex As Exception
        End Try
    End Sub


    Private Sub tolShowDockBar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tolShowDockBar.Click
        ' Each click inverts the current visibility, so the result depends only on whether the
        ' panel was visible before the click.
        Panel_TreeView.Visible = Not Panel_TreeView.Visible
    End Sub

#End Region
End Class
