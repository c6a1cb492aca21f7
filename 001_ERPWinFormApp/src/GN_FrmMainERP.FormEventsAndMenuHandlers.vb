Imports ERP_Common

Partial Public Class GN_FrmMainERP
    Inherits System.Windows.Forms.Form

#Region "Form Closing Events"

    ''' <summary>
    ''' Application.Exit ends the application's message loops and asks every other open form to
    ''' close, so closing the main window ends the program instead of leaving child forms running.
    ''' </summary>
    Private Sub FrmMain_FormClosed(sender As System.Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Application.Exit()
    End Sub

    Private Sub FrmMain_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Settings are saved before any prompt, so they are written even when the user then
        ' answers No and the window stays open, and each new close attempt saves them again.
        SaveSettings()

        ' During a restart the prompt is skipped and e.Cancel stays False, so the form closes
        ' without asking and FormClosed then calls Application.Exit.
        If IsApplicationRestarting_ Then
            Exit Sub
        End If

        Dim Msg1 As String = ""
        Dim Msg2 As String = ""
        ' Only the three listed languages get a prompt; with no Case Else, any other
        ' CurrentLanguage value leaves e.Cancel False and the window closes unasked.
        Select Case PublicVariables.CurrentLanguage
            Case Enums.Language.Farsi
                Msg1 = "آیا از برنامه خارج می شوید"
                Msg2 = "خروج از برنامه"
                ' MsgBoxRight right-aligns the box for the right-to-left Persian text. Answering
                ' No sets e.Cancel, which keeps the form open and stops FormClosed, and so
                ' Application.Exit, from running; Yes leaves e.Cancel False and the close goes
                ' ahead.
                If MsgBox(Msg1, MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.MsgBoxRight, Msg2) = MsgBoxResult.No Then
                    e.Cancel = True
                    Exit Sub
                End If
            Case Enums.Language.English
                Msg1 = "Are you exit?"
                Msg2 = "Exit the program"
                ' The English prompt leaves out MsgBoxRight, so its text keeps the default left
                ' alignment; the Yes and No handling matches the other branches.
                If MsgBox(Msg1, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Msg2) = MsgBoxResult.No Then
                    e.Cancel = True
                    Exit Sub
                End If
            Case Enums.Language.Arabic
                Msg1 = "هل خروج؟"
                Msg2 = "الخروج من البرنامج"
                ' Same check as the Persian branch, again right-aligned because Arabic is also
                ' written right to left.
                If MsgBox(Msg1, MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.MsgBoxRight, Msg2) = MsgBoxResult.No Then
                    e.Cancel = True
                    Exit Sub
                End If
        End Select

    End Sub
#End Region

    ''' <summary>
    ''' A form's own KeyDown sees keys pressed while a child control has focus only when KeyPreview
    ''' is True; every key except F1 passes through here with no effect.
    ''' </summary>
    Private Sub GN_FrmMainERP_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Any exception from the three steps below is caught and discarded, so a failure leaves
        ' the screen partly changed with no message to the user.
        Try
            Select Case e.KeyCode
                Case Keys.F1
                    ' The panel is shown before the tab switch and the Focus call, because a
                    ' control inside a hidden container cannot take focus and Focus would simply
                    ' return False.
                    Panel_TreeView.Visible = True
                    TabControl1.SelectedTab = TabItem_TreeView
                    ' Focus goes last so the user can type a search term straight after pressing
                    ' F1.
                    txtSearch.Focus()
            End Select
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Load fires once per window instance, before it is first shown, so FormLoadEvents runs a
    ''' single time for this form.
    ''' </summary>
    Private Sub FrmMain_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

#Region "Menu"

    ''' <summary>
    ''' Every handler in this region makes one call and keeps no state. A handler without a Handles
    ''' clause, as here, runs only after AddHandler attaches it to a Click event.
    ''' </summary>
    Private Sub mnuAccountGroup_Click(sender As System.Object, e As System.EventArgs) Handles mnuAccountGroup.Click
        General.GN_FormManager.AC_FrmSelectAccountGroup_Show()
    End Sub

    ''' <summary>
    ''' This calls AC_FrmSelectAccountTreeKol_Show, while mnuAccountTree2_Click calls
    ''' AC_FrmAccountTree_Show, so the two similarly named items open different forms.
    ''' </summary>
    Private Sub mnuAccountTree_Click(sender As System.Object, e As System.EventArgs) Handles mnuAccountTree.Click
        General.GN_FormManager.AC_FrmSelectAccountTreeKol_Show()
    End Sub

    Private Sub mnuAccountTree2_Click(sender As System.Object, e As System.EventArgs) Handles mnuAccountTree2.Click
        General.GN_FormManager.AC_FrmAccountTree_Show()
    End Sub

    ''' <summary>
    ''' This and mnuExpenseCenter2_Click open two different forms, the Select one and the plain one;
    ''' the project handlers below repeat the same pairing.
    ''' </summary>
    Private Sub mnuExpenseCenter_Click(sender As System.Object, e As System.EventArgs) Handles mnuExpenseCenter.Click
        General.GN_FormManager.AC_FrmSelectExpenseCenter_Show()
    End Sub

    Private Sub mnuExpenseCenter2_Click(sender As System.Object, e As System.EventArgs) Handles mnuExpenseCenter2.Click
        General.GN_FormManager.AC_FrmExpenseCenter_Show()
    End Sub

    Private Sub mnuProject_Click(sender As System.Object, e As System.EventArgs) Handles mnuProject.Click
        General.GN_FormManager.AC_FrmSelectProject_Show()
    End Sub

    Private Sub mnuProject2_Click(sender As System.Object, e As System.EventArgs) Handles mnuProject2.Click
        General.GN_FormManager.AC_FrmProject_Show()
    End Sub

    ''' <summary>
    ''' The Handles clause binds this method straight to mnuAccountFloatGroup.Click, so no
    ''' AddHandler call is needed for it, unlike the handlers above.
    ''' </summary>
    Private Sub mnuAccountFloatGroup_Click(sender As System.Object, e As System.EventArgs) Handles mnuAccountFloatGroup.Click
        General.GN_FormManager.AC_FrmSelectAccountFloatGroup_Show()
    End Sub

    Private Sub mnuAccountFloat_Click(sender As System.Object, e As System.EventArgs) Handles mnuAccountFloat.Click
        General.GN_FormManager.AC_FrmSelectAccountFloat_Show()
    End Sub

    Private Sub mnuAC_FrmSelectAcceptDocLevel_Click(sender As System.Object, e As System.EventArgs) Handles mnuAC_FrmSelectAcceptDocLevel.Click
        General.GN_FormManager.AC_FrmSelectAcceptDocLevel_Show()
    End Sub

    ''' <summary>
    ''' From here the treasury handlers call TR_ Show methods on the same manager, and their Handles
    ''' clauses are mixed: some present, some absent.
    ''' </summary>
    Private Sub mnuBankAccount_Click(sender As System.Object, e As System.EventArgs) Handles mnuBankAccount.Click
        General.GN_FormManager.TR_FrmSelectBankAccount_Show()
    End Sub

    Private Sub mnuTR_FrmSelectBankAccountPOS_Click(sender As System.Object, e As System.EventArgs) Handles mnuTR_FrmSelectBankAccountPOS.Click
        General.GN_FormManager.TR_FrmSelectBankAccountPOS_Show()
    End Sub

    Private Sub mnuChequeBook_Click(sender As System.Object, e As System.EventArgs) Handles mnuChequeBook.Click
        General.GN_FormManager.TR_FrmSelectChequeBook_Show()
    End Sub

    Private Sub mnuTR_FrmSelectCoffer_Click(sender As System.Object, e As System.EventArgs) Handles mnuTR_FrmSelectCoffer.Click
        General.GN_FormManager.TR_FrmSelectCoffer_Show()
    End Sub

    Private Sub mnuTR_FrmSelectGuarantyType_Click(sender As System.Object, e As System.EventArgs) Handles mnuTR_FrmSelectGuarantyType.Click
        General.GN_FormManager.TR_FrmSelectGuarantyType_Show()
    End Sub

    Private Sub mnuTR_FrmSelectGuarantyTypeObverse_Click(sender As System.Object, e As System.EventArgs) Handles mnuTR_FrmSelectGuarantyTypeObverse.Click
        General.GN_FormManager.TR_FrmSelectGuarantyTypeObverse_Show()
    End Sub

    ''' <summary>
    ''' The bank transaction types come as _1 and _2, each with its own Show method rather than one
    ''' method taking a number.
    ''' </summary>
    Private Sub mnuTR_FrmSelectBankTransactionType_1_Click(sender As System.Object, e As System.EventArgs) Handles mnuTR_FrmSelectBankTransactionType_1.Click
        General.GN_FormManager.TR_FrmSelectBankTransactionType_1_Show()
    End Sub

    Private Sub mnuTR_FrmSelectBankTransactionType_2_Click(sender As System.Object, e As System.EventArgs) Handles mnuTR_FrmSelectBankTransactionType_2.Click
        General.GN_FormManager.TR_FrmSelectBankTransactionType_2_Show()
    End Sub

    Private Sub mnuTR_FrmSelectChequePrintPattern_Click(sender As System.Object, e As System.EventArgs) Handles mnuTR_FrmSelectChequePrintPattern.Click
        General.GN_FormManager.TR_FrmSelectChequePrintPattern_Show()
    End Sub

    ''' <summary>
    ''' GN_, WF_ and SC_ handlers follow the same one-call pattern; which forms a user may actually
    ''' open is not checked here.
    ''' </summary>
    Private Sub mnuGN_FrmSelectPerson_Click(sender As System.Object, e As System.EventArgs) Handles mnuGN_FrmSelectPerson.Click
        General.GN_FormManager.GN_FrmSelectPerson_Show()
    End Sub

    Private Sub mnuWF_FrmSelectWorkflow_Click(sender As System.Object, e As System.EventArgs) Handles mnuWF_FrmSelectWorkflow.Click
        General.GN_FormManager.WF_FrmSelectWorkflow_Show()
    End Sub

    Private Sub mnuSC_FrmSelectUserInfo_Click(sender As System.Object, e As System.EventArgs) Handles mnuSC_FrmSelectUserInfo.Click
        General.GN_FormManager.SC_FrmSelectUserInfo_Show()
    End Sub

    Private Sub mnuSC_FrmSelectRoles_Click(sender As System.Object, e As System.EventArgs) Handles mnuSC_FrmSelectRoles.Click
        General.GN_FormManager.SC_FrmSelectRoles_Show()
    End Sub

    Private Sub mnuGN_Fix_Report_Click(sender As System.Object, e As System.EventArgs) Handles mnuGN_Fix_Report.Click
        General.GN_FormManager.GN_FrmSelectFix_Report_Show()
    End Sub

    ''' <summary>
    ''' The CM_ handlers open measure, coding system and goods forms, with a Select form and a tree
    ''' form for good categories reached through separate items.
    ''' </summary>
    Private Sub mnuCM_FrmSelectMeasureGroup_Click(sender As System.Object, e As System.EventArgs) Handles mnuCM_FrmSelectMeasureGroup.Click
        General.GN_FormManager.CM_FrmSelectMeasureGroup_Show()
    End Sub

    Private Sub mnuCM_FrmSelectMeasureUnit_Click(sender As System.Object, e As System.EventArgs) Handles mnuCM_FrmSelectMeasureUnit.Click
        General.GN_FormManager.CM_FrmSelectMeasureUnit_Show()
    End Sub

    Private Sub mnuCM_FrmSelectMeasureConvert_Click(sender As System.Object, e As System.EventArgs) Handles mnuCM_FrmSelectMeasureConvert.Click
        General.GN_FormManager.CM_FrmSelectMeasureConvert_Show()
    End Sub

    Private Sub mnuCM_FrmSelectCodingSystems_Click(sender As System.Object, e As System.EventArgs) Handles mnuCM_FrmSelectCodingSystems.Click
        General.GN_FormManager.CM_FrmSelectCodingSystems_Show()
    End Sub

    Private Sub mnuCM_FrmSelectGoodCategory_Click(sender As System.Object, e As System.EventArgs) Handles mnuCM_FrmSelectGoodCategory.Click
        General.GN_FormManager.CM_FrmSelectGoodCategory_Show()
    End Sub

    Private Sub mnuCM_FrmGoodCategoryTree_Click(sender As System.Object, e As System.EventArgs) Handles mnuCM_FrmGoodCategoryTree.Click
        General.GN_FormManager.CM_FrmGoodCategoryTree_Show()
    End Sub

    Private Sub mnuCM_FrmSelectGood_Click(sender As System.Object, e As System.EventArgs) Handles mnuCM_FrmSelectGood.Click
        General.GN_FormManager.CM_FrmSelectGood_Show()
    End Sub

    ''' <summary>
    ''' Warehouse handlers call WH_ Show methods and differ only in which one they call.
    ''' </summary>
    Private Sub mnuWH_FrmSelectWarehouseType_Click(sender As System.Object, e As System.EventArgs) Handles mnuWH_FrmSelectWarehouseType.Click
        General.GN_FormManager.WH_FrmSelectWarehouseType_Show()
    End Sub

    Private Sub mnuWH_FrmSelectWarehouse_Click(sender As System.Object, e As System.EventArgs) Handles mnuWH_FrmSelectWarehouse.Click
        General.GN_FormManager.WH_FrmSelectWarehouse_Show()
    End Sub

    Private Sub mnuWH_FrmSelectStockClerk_Click(sender As System.Object, e As System.EventArgs) Handles mnuWH_FrmSelectStockClerk.Click
        General.GN_FormManager.WH_FrmSelectStockClerk_Show()
    End Sub

    ''' <summary>
    ''' Each person group, Personal, Vendor, Supplier, Customer and Marketer, has two handlers: one
    ''' for its category type form and one for its person list, each with its own Show method.
    ''' </summary>
    Private Sub mnuGN_FrmSelectPersonCategoryType_Personal_Click(sender As System.Object, e As System.EventArgs) Handles mnuGN_FrmSelectPersonCategoryType_Personal.Click
        General.GN_FormManager.GN_FrmSelectPersonCategoryType_Personal_Show()
    End Sub

    Private Sub mnuGN_FrmSelectPerson_PersonType_Personal_Click(sender As System.Object, e As System.EventArgs) Handles mnuGN_FrmSelectPerson_PersonType_Personal.Click
        General.GN_FormManager.GN_FrmSelectPerson_PersonType_Personal_Show()
    End Sub

    Private Sub mnuHO_FrmSelectOrganizationChart_Click(sender As System.Object, e As System.EventArgs) Handles mnuHO_FrmSelectOrganizationChart.Click
        General.GN_FormManager.HO_FrmSelectOrganizationChart_Show()
    End Sub

    Private Sub mnuHO_FrmOrganizationChartTree_Click(sender As System.Object, e As System.EventArgs) Handles mnuHO_FrmOrganizationChartTree.Click
        General.GN_FormManager.HO_FrmOrganizationChartTree_Show()
    End Sub

    Private Sub mnuHO_FrmSelectPost_Click(sender As System.Object, e As System.EventArgs) Handles mnuHO_FrmSelectPost.Click
        General.GN_FormManager.HO_FrmSelectPost_Show()
    End Sub

    ''' <summary>
    ''' Vendor and Supplier handlers sit together here, the category types first and then the person
    ''' lists.
    ''' </summary>
    Private Sub mnuGN_FrmSelectPersonCategoryType_Vendor_Click(sender As System.Object, e As System.EventArgs) Handles mnuGN_FrmSelectPersonCategoryType_Vendor.Click
        General.GN_FormManager.GN_FrmSelectPersonCategoryType_Vendor_Show()
    End Sub

    Private Sub mnuGN_FrmSelectPersonCategoryType_Supplier_Click(sender As System.Object, e As System.EventArgs) Handles mnuGN_FrmSelectPersonCategoryType_Supplier.Click
        General.GN_FormManager.GN_FrmSelectPersonCategoryType_Supplier_Show()
    End Sub

    Private Sub mnuGN_FrmSelectPerson_PersonType_Vendor_Click(sender As System.Object, e As System.EventArgs) Handles mnuGN_FrmSelectPerson_PersonType_Vendor.Click
        General.GN_FormManager.GN_FrmSelectPerson_PersonType_Vendor_Show()
    End Sub

    Private Sub mnuGN_FrmSelectPerson_PersonType_Supplier_Click(sender As System.Object, e As System.EventArgs) Handles mnuGN_FrmSelectPerson_PersonType_Supplier.Click
        General.GN_FormManager.GN_FrmSelectPerson_PersonType_Supplier_Show()
    End Sub

    ''' <summary>
    ''' The PR_ increase and decrease types have SL_ counterparts further down with the same names,
    ''' so purchase and sales settings open separate forms.
    ''' </summary>
    Private Sub mnuPR_FrmSelectInvoiceIncreaseType_Click(sender As System.Object, e As System.EventArgs) Handles mnuPR_FrmSelectInvoiceIncreaseType.Click
        General.GN_FormManager.PR_FrmSelectInvoiceIncreaseType_Show()
    End Sub

    Private Sub mnuPR_FrmSelectInvoiceDecreaseType_Click(sender As System.Object, e As System.EventArgs) Handles mnuPR_FrmSelectInvoiceDecreaseType.Click
        General.GN_FormManager.PR_FrmSelectInvoiceDecreaseType_Show()
    End Sub

    ''' <summary>
    ''' Both accounting document pattern handlers here use Handles clauses, one for invoices and one
    ''' for invoice returns.
    ''' </summary>
    Private Sub mnuPR_FrmSelectAccDocPatternType_InvoiceH_Click(sender As System.Object, e As System.EventArgs) Handles mnuPR_FrmSelectAccDocPatternType_InvoiceH.Click
        General.GN_FormManager.PR_FrmSelectAccDocPatternType_InvoiceH_Show()
    End Sub

    Private Sub mnuPR_FrmSelectAccDocPatternType_InvoiceReturnH_Click(sender As System.Object, e As System.EventArgs) Handles mnuPR_FrmSelectAccDocPatternType_InvoiceReturnH.Click
        General.GN_FormManager.PR_FrmSelectAccDocPatternType_InvoiceReturnH_Show()
    End Sub

    ''' <summary>
    ''' The Customer and Marketer handlers repeat the pairing used for the other person groups.
    ''' </summary>
    Private Sub mnuGN_FrmSelectPersonCategoryType_Customer_Click(sender As System.Object, e As System.EventArgs) Handles mnuGN_FrmSelectPersonCategoryType_Customer.Click
        General.GN_FormManager.GN_FrmSelectPersonCategoryType_Customer_Show()
    End Sub

    Private Sub mnuGN_FrmSelectPerson_PersonType_Customer_Click(sender As System.Object, e As System.EventArgs) Handles mnuGN_FrmSelectPerson_PersonType_Customer.Click
        General.GN_FormManager.GN_FrmSelectPerson_PersonType_Customer_Show()
    End Sub

    Private Sub mnuGN_FrmSelectPersonCategoryType_Marketer_Click(sender As System.Object, e As System.EventArgs) Handles mnuGN_FrmSelectPersonCategoryType_Marketer.Click
        General.GN_FormManager.GN_FrmSelectPersonCategoryType_Marketer_Show()
    End Sub

    Private Sub mnuGN_FrmSelectPerson_PersonType_Marketer_Click(sender As System.Object, e As System.EventArgs) Handles mnuGN_FrmSelectPerson_PersonType_Marketer.Click
        General.GN_FormManager.GN_FrmSelectPerson_PersonType_Marketer_Show()
    End Sub

    ''' <summary>
    ''' The SL_ sales center and delivery place handlers open sales settings forms and keep no
    ''' state.
    ''' </summary>
    Private Sub mnuSL_FrmSelectSaleCenter_Click(sender As System.Object, e As System.EventArgs) Handles mnuSL_FrmSelectSaleCenter.Click
        General.GN_FormManager.SL_FrmSelectSaleCenter_Show()
    End Sub

    Private Sub mnuSL_FrmSelectDeliveryPlace_Click(sender As System.Object, e As System.EventArgs) Handles mnuSL_FrmSelectDeliveryPlace.Click
        General.GN_FormManager.SL_FrmSelectDeliveryPlace_Show()
    End Sub

    ''' <summary>
    ''' Same names as the PR_ handlers above, but calling SL_ Show methods.
    ''' </summary>
    Private Sub mnuSL_FrmSelectInvoiceIncreaseType_Click(sender As System.Object, e As System.EventArgs) Handles mnuSL_FrmSelectInvoiceIncreaseType.Click
        General.GN_FormManager.SL_FrmSelectInvoiceIncreaseType_Show()
    End Sub

    Private Sub mnuSL_FrmSelectInvoiceDecreaseType_Click(sender As System.Object, e As System.EventArgs) Handles mnuSL_FrmSelectInvoiceDecreaseType.Click
        General.GN_FormManager.SL_FrmSelectInvoiceDecreaseType_Show()
    End Sub

    Private Sub mnuSL_FrmSelectAccDocPatternType_InvoiceH_Click(sender As System.Object, e As System.EventArgs) Handles mnuSL_FrmSelectAccDocPatternType_InvoiceH.Click
        General.GN_FormManager.SL_FrmSelectAccDocPatternType_InvoiceH_Show()
    End Sub

    ''' <summary>
    ''' The method and the item it handles both start with mn rather than mnu; searches for mnu
    ''' names will miss this pair, and a rename must keep the Handles clause matched.
    ''' </summary>
    Private Sub mnSL_FrmSelectAccDocPatternType_InvoiceReturnH_Click(sender As System.Object, e As System.EventArgs) Handles mnSL_FrmSelectAccDocPatternType_InvoiceReturnH.Click
        General.GN_FormManager.SL_FrmSelectAccDocPatternType_InvoiceReturnH_Show()
    End Sub

    Private Sub mnuBN_FrmSelectFix_AccountType1_Click(sender As System.Object, e As System.EventArgs) Handles mnuBN_FrmSelectFix_AccountType1.Click
        General.GN_FormManager.BN_FrmSelectFix_AccountType1_Show()
    End Sub

    ''' <summary>
    ''' Opening a new accounting document goes through AC_FrmNewDocH_Show, bound by a Handles
    ''' clause.
    ''' </summary>
    Private Sub mnuDocH_New_Click(sender As System.Object, e As System.EventArgs) Handles mnuDocH_New.Click
        General.GN_FormManager.AC_FrmNewDocH_Show()
    End Sub

    ''' <summary>
    ''' The Edit item calls AC_FrmSelectDocH_Show; this file has no separate edit Show method.
    ''' </summary>
    Private Sub mnuDocH_Edit_Click(sender As System.Object, e As System.EventArgs) Handles mnuDocH_Edit.Click
        General.GN_FormManager.AC_FrmSelectDocH_Show()
    End Sub

    Private Sub mnuAC_FrmAutoDoc_Click(sender As System.Object, e As System.EventArgs) Handles mnuAC_FrmAutoDoc.Click
        General.GN_FormManager.AC_FrmAutoDoc_Show()
    End Sub

    ''' <summary>
    ''' Closing the financial year is reached through the same one-call pattern; any checks happen
    ''' inside the form that opens.
    ''' </summary>
    Private Sub mnuAC_FrmCloseFinancialYear_Click(sender As System.Object, e As System.EventArgs) Handles mnuAC_FrmCloseFinancialYear.Click
        General.GN_FormManager.AC_FrmCloseFinancialYear_Show()
    End Sub

    Private Sub mnuChequePayH_New_Click(sender As System.Object, e As System.EventArgs) Handles mnuChequePayH_New.Click
        General.GN_FormManager.TR_FrmNewChequePayH_Show()
    End Sub

    ''' <summary>
    ''' The method name ends in PasNashode, but its Handles clause ties it to
    ''' mnuChequePayHSelect.Click and it opens TR_FrmSelectChequePayH, so search by the Handles
    ''' clause when tracing this item.
    ''' </summary>
    Private Sub mnuChequePayHSelectPasNashode_Click(sender As System.Object, e As System.EventArgs) Handles mnuChequePayHSelect.Click
        General.GN_FormManager.TR_FrmSelectChequePayH_Show()
    End Sub

    ''' <summary>
    ''' The method name has no number, yet it calls the _1 variant; the numbered handlers after it
    ''' map _2 to _2, _3 to _3 and _4 to _4.
    ''' </summary>
    Private Sub mnuTR_FrmNewChequePayD_Click(sender As System.Object, e As System.EventArgs) Handles mnuTR_FrmNewChequePayD.Click
        General.GN_FormManager.TR_FrmNewChequePayD_1_Show()
    End Sub

    Private Sub mnuTR_FrmNewChequePayD_2_Click(sender As System.Object, e As System.EventArgs) Handles mnuTR_FrmNewChequePayD_2.Click
        General.GN_FormManager.TR_FrmNewChequePayD_2_Show()
    End Sub

    Private Sub mnuTR_FrmNewChequePayD_3_Click(sender As System.Object, e As System.EventArgs) Handles mnuTR_FrmNewChequePayD_3.Click
        General.GN_FormManager.TR_FrmNewChequePayD_3_Show()
    End Sub

    Private Sub mnuTR_FrmNewChequePayD_4_Click(sender As System.Object, e As System.EventArgs) Handles mnuTR_FrmNewChequePayD_4.Click
        General.GN_FormManager.TR_FrmNewChequePayD_4_Show()
    End Sub

    Private Sub mnuTR_FrmSelectChequeRecH_Click(sender As System.Object, e As System.EventArgs) Handles mnuTR_FrmSelectChequeRecH.Click
        General.GN_FormManager.TR_FrmSelectChequeRecH_Show()
    End Sub

    Private Sub mnuTR_FrmNewChequeRecH_Click(sender As System.Object, e As System.EventArgs) Handles mnuTR_FrmNewChequeRecH.Click
        General.GN_FormManager.TR_FrmNewChequeRecH_Show()
    End Sub

    ''' <summary>
    ''' The nine receive-cheque detail handlers map one to one onto Show methods _1 to _9; the
    ''' btnTR_FrmNewChequeRecD fields declared above share some of these suffixes.
    ''' </summary>
    Private Sub mnuTR_FrmNewChequeRecD_1_Click(sender As System.Object, e As System.EventArgs) Handles mnuTR_FrmNewChequeRecD_1.Click
        General.GN_FormManager.TR_FrmNewChequeRecD_1_Show()
    End Sub

    Private Sub mnuTR_FrmNewChequeRecD_2_Click(sender As System.Object, e As System.EventArgs) Handles mnuTR_FrmNewChequeRecD_2.Click
        General.GN_FormManager.TR_FrmNewChequeRecD_2_Show()
    End Sub

    Private Sub mnuTR_FrmNewChequeRecD_3_Click(sender As System.Object, e As System.EventArgs) Handles mnuTR_FrmNewChequeRecD_3.Click
        General.GN_FormManager.TR_FrmNewChequeRecD_3_Show()
    End Sub

    Private Sub mnuTR_FrmNewChequeRecD_4_Click(sender As System.Object, e As System.EventArgs) Handles mnuTR_FrmNewChequeRecD_4.Click
        General.GN_FormManager.TR_FrmNewChequeRecD_4_Show()
    End Sub

    Private Sub mnuTR_FrmNewChequeRecD_5_Click(sender As System.Object, e As System.EventArgs) Handles mnuTR_FrmNewChequeRecD_5.Click
        General.GN_FormManager.TR_FrmNewChequeRecD_5_Show()
    End Sub

    Private Sub mnuTR_FrmNewChequeRecD_6_Click(sender As System.Object, e As System.EventArgs) Handles mnuTR_FrmNewChequeRecD_6.Click
        General.GN_FormManager.TR_FrmNewChequeRecD_6_Show()
    End Sub

    Private Sub mnuTR_FrmNewChequeRecD_7_Click(sender As System.Object, e As System.EventArgs) Handles mnuTR_FrmNewChequeRecD_7.Click
        General.GN_FormManager.TR_FrmNewChequeRecD_7_Show()
    End Sub

    Private Sub mnuTR_FrmNewChequeRecD_8_Click(sender As System.Object, e As System.EventArgs) Handles mnuTR_FrmNewChequeRecD_8.Click
        General.GN_FormManager.TR_FrmNewChequeRecD_8_Show()
    End Sub

    Private Sub mnuTR_FrmNewChequeRecD_9_Click(sender As System.Object, e As System.EventArgs) Handles mnuTR_FrmNewChequeRecD_9.Click
        General.GN_FormManager.TR_FrmNewChequeRecD_9_Show()
    End Sub

    ''' <summary>
    ''' Pay and Rec handlers form matching pairs here and again for cash and RecPayH below, each
    ''' calling its own Show method.
    ''' </summary>
    Private Sub mnuTR_FrmSelectSafteH_Pay_Click(sender As System.Object, e As System.EventArgs) Handles mnuTR_FrmSelectSafteH_Pay.Click
        General.GN_FormManager.TR_FrmSelectSafteH_Pay_Show()
    End Sub

    Private Sub mnuTR_FrmSelectSafteH_Rec_Click(sender As System.Object, e As System.EventArgs) Handles mnuTR_FrmSelectSafteH_Rec.Click
        General.GN_FormManager.TR_FrmSelectSafteH_Rec_Show()
    End Sub

    Private Sub mnuTR_FrmNewSafteH_Pay_Click(sender As System.Object, e As System.EventArgs) Handles mnuTR_FrmNewSafteH_Pay.Click
        General.GN_FormManager.TR_FrmNewSafteH_Pay_Show()
    End Sub

    Private Sub mnuTR_FrmNewSafteH_Rec_Click(sender As System.Object, e As System.EventArgs) Handles mnuTR_FrmNewSafteH_Rec.Click
        General.GN_FormManager.TR_FrmNewSafteH_Rec_Show()
    End Sub

    ''' <summary>
    ''' The two SafteD handlers open the _1 and _2 forms and take no Pay or Rec suffix.
    ''' </summary>
    Private Sub mnuTR_FrmNewSafteD_1_Click(sender As System.Object, e As System.EventArgs) Handles mnuTR_FrmNewSafteD_1.Click
        General.GN_FormManager.TR_FrmNewSafteD_1_Show()
    End Sub

    Private Sub mnuTR_FrmNewSafteD_2_Click(sender As System.Object, e As System.EventArgs) Handles mnuTR_FrmNewSafteD_2.Click
        General.GN_FormManager.TR_FrmNewSafteD_2_Show()
    End Sub

    ''' <summary>
    ''' The cash handlers keep the same Select and New, Pay and Rec split as the Safte ones.
    ''' </summary>
    Private Sub mnuTR_FrmSelectCash_Pay_Click(sender As System.Object, e As System.EventArgs) Handles mnuTR_FrmSelectCash_Pay.Click
        General.GN_FormManager.TR_FrmSelectCash_Pay_Show()
    End Sub

    Private Sub mnuTR_FrmSelectCash_Rec_Click(sender As System.Object, e As System.EventArgs) Handles mnuTR_FrmSelectCash_Rec.Click
        General.GN_FormManager.TR_FrmSelectCash_Rec_Show()
    End Sub

    Private Sub mnuTR_FrmNewCash_Pay_Click(sender As System.Object, e As System.EventArgs) Handles mnuTR_FrmNewCash_Pay.Click
        General.GN_FormManager.TR_FrmNewCash_Pay_Show()
    End Sub

    Private Sub mnuTR_FrmNewCash_Rec_Click(sender As System.Object, e As System.EventArgs) Handles mnuTR_FrmNewCash_Rec.Click
        General.GN_FormManager.TR_FrmNewCash_Rec_Show()
    End Sub

    ''' <summary>
    ''' RecPayH handlers follow the same four-way split of Select or New and Pay or Rec.
    ''' </summary>
    Private Sub mnuTR_FrmSelectRecPayH_Pay_Click(sender As System.Object, e As System.EventArgs) Handles mnuTR_FrmSelectRecPayH_Pay.Click
        General.GN_FormManager.TR_FrmSelectRecPayH_Pay_Show()
    End Sub

    Private Sub mnuTR_FrmSelectRecPayH_Rec_Click(sender As System.Object, e As System.EventArgs) Handles mnuTR_FrmSelectRecPayH_Rec.Click
        General.GN_FormManager.TR_FrmSelectRecPayH_Rec_Show()
    End Sub

    Private Sub mnuTR_FrmNewRecPayH_Pay_Click(sender As System.Object, e As System.EventArgs) Handles mnuTR_FrmNewRecPayH_Pay.Click
        General.GN_FormManager.TR_FrmNewRecPayH_Pay_Show()
    End Sub

    Private Sub mnuTR_FrmNewRecPayH_Rec_Click(sender As System.Object, e As System.EventArgs) Handles mnuTR_FrmNewRecPayH_Rec.Click
        General.GN_FormManager.TR_FrmNewRecPayH_Rec_Show()
    End Sub

    ''' <summary>
    ''' This opens the Rec list of bank transactions and, like the handlers near it, has no Handles
    ''' clause.
    ''' </summary>
    Private Sub mnuTR_FrmSelectBankTransaction_Rec_Click(sender As System.Object, e As System.EventArgs) Handles mnuTR_FrmSelectBankTransaction_Rec.Click
        General.GN_FormManager.TR_FrmSelectBankTransaction_Rec_Show()
    End Sub

#End Region

End Class
