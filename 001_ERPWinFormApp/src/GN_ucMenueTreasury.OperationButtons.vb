' Routes clicks on the treasury menu's buttons to other screens: each Click handler asks the
' shared General.GN_FormManager to show one screen and then calls HideCalledForm to hide the form
' held in CalledForm_. The handlers share no state with each other. The only state they touch is
' the CalledForm_ reference, and only HideCalledForm reads it. The order inside every handler is
' fixed: show first, then hide, so the caller disappears only after the show call returns. The
' Handles clause on each Sub binds it to one button's Click event, which requires that button to
' be a WithEvents field of the class. The handlers are grouped in regions by treasury area.
Imports System.Data.SqlClient
Imports ERP.ConstantValues
Imports ERP.Enumerations

Partial Public Class GN_ucMenueTreasury
    Inherits System.Windows.Forms.UserControl

#Region "Dim"
#End Region

#Region "فرم های حواله"

    ''' <summary>
    ''' The sender and e arguments are never read, so the handler acts the same however Click is
    ''' raised, including through the button's PerformClick.
    ''' </summary>
    Private Sub btnTR_FrmSelectChequeRecH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmSelectChequeRecH.Click
        ' The new screen is opened before the caller is hidden. If the Show call throws,
        ' HideCalledForm is not reached and the calling form stays on screen. Every handler in
        ' this control keeps this same order.
        General.GN_FormManager.TR_FrmSelectChequeRecH_Show()
        ' Call is optional syntax in Visual Basic, and a bare HideCalledForm() would run the same
        ' way.
        Call HideCalledForm()
    End Sub

    ''' <summary>
    ''' Each numbered cheque button opens its own numbered screen through its own handler. Adding
    ''' another one needs both a matching _Show member on GN_FormManager and a new handler here,
    ''' because no handler is shared between buttons.
    ''' </summary>
    Private Sub btnTR_FrmNewChequeRecD_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmNewChequeRecD_1.Click
        General.GN_FormManager.TR_FrmNewChequeRecD_1_Show()
        Call HideCalledForm()
    End Sub

    Private Sub btnTR_FrmNewChequeRecD_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmNewChequeRecD_2.Click
        ' Each numbered handler differs only in the number in its Handles clause and in its _Show
        ' member. If a button is wired to the wrong numbered handler, it opens the wrong screen
        ' and raises no error.
        General.GN_FormManager.TR_FrmNewChequeRecD_2_Show()
        Call HideCalledForm()
    End Sub

    Private Sub btnTR_FrmNewChequeRecD_3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmNewChequeRecD_3.Click
        General.GN_FormManager.TR_FrmNewChequeRecD_3_Show()
        Call HideCalledForm()
    End Sub

    Private Sub btnTR_FrmNewChequeRecD_4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmNewChequeRecD_4.Click
        General.GN_FormManager.TR_FrmNewChequeRecD_4_Show()
        Call HideCalledForm()
    End Sub

    Private Sub btnTR_FrmNewChequeRecD_5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmNewChequeRecD_5.Click
        General.GN_FormManager.TR_FrmNewChequeRecD_5_Show()
        Call HideCalledForm()
    End Sub

    Private Sub btnTR_FrmNewChequeRecD_6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmNewChequeRecD_6.Click
        General.GN_FormManager.TR_FrmNewChequeRecD_6_Show()
        Call HideCalledForm()
    End Sub

    Private Sub btnTR_FrmNewChequeRecD_7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmNewChequeRecD_7.Click
        General.GN_FormManager.TR_FrmNewChequeRecD_7_Show()
        Call HideCalledForm()
    End Sub

    Private Sub btnTR_FrmNewChequeRecD_8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmNewChequeRecD_8.Click
        General.GN_FormManager.TR_FrmNewChequeRecD_8_Show()
        Call HideCalledForm()
    End Sub

    Private Sub btnTR_FrmNewChequeRecD_9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmNewChequeRecD_9.Click
        General.GN_FormManager.TR_FrmNewChequeRecD_9_Show()
        Call HideCalledForm()
    End Sub

#End Region

#Region "فرم های صندوق"

    ''' <summary>
    ''' This region pairs Pay and Rec forms of the header screens, each opened by its own handler.
    ''' The two numbered D screens sit between those pairs and open their own members.
    ''' </summary>
    Private Sub btnTR_FrmNewSafteH_Pay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmNewSafteH_Pay.Click
        General.GN_FormManager.TR_FrmNewSafteH_Pay_Show()
        Call HideCalledForm()
    End Sub

    Private Sub btnTR_FrmSelectSafteH_Pay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmSelectSafteH_Pay.Click
        General.GN_FormManager.TR_FrmSelectSafteH_Pay_Show()
        Call HideCalledForm()
    End Sub

    ''' <summary>
    ''' This handler sits between the Pay pair and the Rec pair but is tied to neither. The _1 in
    ''' its member name alone decides which screen opens.
    ''' </summary>
    Private Sub btnTR_FrmNewSafteD_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmNewSafteD_1.Click
        General.GN_FormManager.TR_FrmNewSafteD_1_Show()
        Call HideCalledForm()
    End Sub

    Private Sub btnTR_FrmNewSafteH_Rec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmNewSafteH_Rec.Click
        General.GN_FormManager.TR_FrmNewSafteH_Rec_Show()
        Call HideCalledForm()
    End Sub

    Private Sub btnTR_FrmSelectSafteH_Rec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmSelectSafteH_Rec.Click
        General.GN_FormManager.TR_FrmSelectSafteH_Rec_Show()
        Call HideCalledForm()
    End Sub

    ''' <summary>
    ''' This is the second numbered D screen, placed after the Rec pair. Its position in the file
    ''' does not link it to Rec, because only the Handles clause decides which button runs it.
    ''' </summary>
    Private Sub btnTR_FrmNewSafteD_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmNewSafteD_2.Click
        General.GN_FormManager.TR_FrmNewSafteD_2_Show()
        Call HideCalledForm()
    End Sub

#End Region

#Region "فرم های صندوق پرداخت نقدی"

    ''' <summary>
    ''' The four handlers here split two ways, Select versus New and Pay versus Rec, with exactly
    ''' one handler for each combination.
    ''' </summary>
    Private Sub btnTR_FrmSelectCash_Pay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmSelectCash_Pay.Click
        General.GN_FormManager.TR_FrmSelectCash_Pay_Show()
        Call HideCalledForm()
    End Sub

    Private Sub btnTR_FrmSelectCash_Rec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmSelectCash_Rec.Click
        General.GN_FormManager.TR_FrmSelectCash_Rec_Show()
        Call HideCalledForm()
    End Sub

    Private Sub btnTR_FrmNewCash_Pay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmNewCash_Pay.Click
        ' The New and Select handlers for the same direction call different members, so a New
        ' button and a Select button never open the same screen.
        General.GN_FormManager.TR_FrmNewCash_Pay_Show()
        Call HideCalledForm()
    End Sub

    Private Sub btnTR_FrmNewCash_Rec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmNewCash_Rec.Click
        General.GN_FormManager.TR_FrmNewCash_Rec_Show()
        Call HideCalledForm()
    End Sub

#End Region

#Region "فرم های هزینه متفرقه"

    ''' <summary>
    ''' This region follows the same two-by-two split as the cash region, using RecPayH members in
    ''' place of Cash members.
    ''' </summary>
    Private Sub btnTR_FrmSelectRecPayH_Pay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmSelectRecPayH_Pay.Click
        General.GN_FormManager.TR_FrmSelectRecPayH_Pay_Show()
        Call HideCalledForm()
    End Sub

    Private Sub btnTR_FrmSelectRecPayH_Rec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmSelectRecPayH_Rec.Click
        General.GN_FormManager.TR_FrmSelectRecPayH_Rec_Show()
        Call HideCalledForm()
    End Sub

    Private Sub btnTR_FrmNewRecPayH_Pay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmNewRecPayH_Pay.Click
        General.GN_FormManager.TR_FrmNewRecPayH_Pay_Show()
        Call HideCalledForm()
    End Sub

    Private Sub btnTR_FrmNewRecPayH_Rec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmNewRecPayH_Rec.Click
        General.GN_FormManager.TR_FrmNewRecPayH_Rec_Show()
        Call HideCalledForm()
    End Sub

#End Region

#Region "Bank"

    ''' <summary>
    ''' The Bank region holds Select and New transaction screens in Rec and Pay forms, plus a
    ''' bank-to-bank pair that has no Rec or Pay split.
    ''' </summary>
    Private Sub btnTR_FrmSelectBankTransaction_Rec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmSelectBankTransaction_Rec.Click
        General.GN_FormManager.TR_FrmSelectBankTransaction_Rec_Show()
        Call HideCalledForm()
    End Sub

    Private Sub btnTR_FrmSelectBankTransaction_Pay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmSelectBankTransaction_Pay.Click
        General.GN_FormManager.TR_FrmSelectBankTransaction_Pay_Show()
        Call HideCalledForm()
    End Sub

    Private Sub btnTR_FrmNewBankTransaction_Rec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmNewBankTransaction_Rec.Click
        General.GN_FormManager.TR_FrmNewBankTransaction_Rec_Show()
        Call HideCalledForm()
    End Sub

    Private Sub btnTR_FrmNewBankTransaction_Pay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmNewBankTransaction_Pay.Click
        General.GN_FormManager.TR_FrmNewBankTransaction_Pay_Show()
        Call HideCalledForm()
    End Sub

    ''' <summary>
    ''' The bank-to-bank screens have one Select member and one New member, with no direction
    ''' suffix.
    ''' </summary>
    Private Sub btnTR_FrmSelectBankToBank_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmSelectBankToBank.Click
        General.GN_FormManager.TR_FrmSelectBankToBank_Show()
        Call HideCalledForm()
    End Sub

    Private Sub btnTR_FrmNewBankToBank_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmNewBankToBank.Click
        General.GN_FormManager.TR_FrmNewBankToBank_Show()
        Call HideCalledForm()
    End Sub

#End Region

#Region "CofferToCoffer"

    ''' <summary>
    ''' The coffer-to-coffer pair follows the same Select and New pattern as the bank-to-bank pair.
    ''' </summary>
    Private Sub btnTR_FrmSelectCofferToCoffer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmSelectCofferToCoffer.Click
        General.GN_FormManager.TR_FrmSelectCofferToCoffer_Show()
        Call HideCalledForm()
    End Sub

    Private Sub btnTR_FrmNewCofferToCoffer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmNewCofferToCoffer.Click
        General.GN_FormManager.TR_FrmNewCofferToCoffer_Show()
        Call HideCalledForm()
    End Sub


#End Region

#Region "Draft"

    ''' <summary>
    ''' The draft screens likewise have one Select handler and one New handler and no direction
    ''' suffix.
    ''' </summary>
    Private Sub btnTR_FrmSelectDraft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmSelectDraft.Click
        General.GN_FormManager.TR_FrmSelectDraft_Show()
        Call HideCalledForm()
    End Sub

    Private Sub btnTR_FrmNewDraft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmNewDraft.Click
        General.GN_FormManager.TR_FrmNewDraft_Show()
        Call HideCalledForm()
    End Sub

#End Region

#Region "Decontrol"

    ''' <summary>
    ''' These handlers call the _2 bank transaction screens, not the ones in the Bank region. The
    ''' names differ only by the _2 part, so keep the two sets apart when editing.
    ''' </summary>
    Private Sub btnTR_FrmNewBankTransaction_2_Pay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmNewBankTransaction_2_Pay.Click
        ' Here Pay comes before Rec, the reverse of the Select pair below. The order of the Subs
        ' in the file has no effect on which button runs which Sub.
        General.GN_FormManager.TR_FrmNewBankTransaction_2_Pay_Show()
        Call HideCalledForm()
    End Sub

    ''' <summary>
    ''' This is the Rec counterpart of the _2 Pay handler above. Both rely on HideCalledForm after
    ''' the show call returns.
    ''' </summary>
    Private Sub btnTR_FrmNewBankTransaction_2_Rec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmNewBankTransaction_2_Rec.Click
        General.GN_FormManager.TR_FrmNewBankTransaction_2_Rec_Show()
        Call HideCalledForm()
    End Sub

    Private Sub btnTR_FrmSelectBankTransaction_2_Rec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmSelectBankTransaction_2_Rec.Click
        General.GN_FormManager.TR_FrmSelectBankTransaction_2_Rec_Show()
        Call HideCalledForm()
    End Sub

    Private Sub btnTR_FrmSelectBankTransaction_2_Pay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmSelectBankTransaction_2_Pay.Click
        General.GN_FormManager.TR_FrmSelectBankTransaction_2_Pay_Show()
        Call HideCalledForm()
    End Sub

#End Region

#Region "مشاهده صورتحساب تراکنش"

    ''' <summary>
    ''' Only a Select member is called for the bill view in this region, through this single
    ''' handler.
    ''' </summary>
    Private Sub btnTR_FrmSelectBankBill_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmSelectBankBill.Click
        General.GN_FormManager.TR_FrmSelectBankBill_Show()
        Call HideCalledForm()
    End Sub

#End Region

#Region "مشاهده صورتحساب مغایرت گیری"

    ''' <summary>
    ''' The three reconciliation screens are each reached through their own button and _Show member.
    ''' They follow the same show-then-hide order as the rest of the menu.
    ''' </summary>
    Private Sub btnTR_FrmSelectBankBillContrast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmSelectBankBillContrast.Click
        General.GN_FormManager.TR_FrmSelectBankBillContrast_Show()
        Call HideCalledForm()
    End Sub

    ''' <summary>
    ''' The suffixes run unsuffixed, then _2, then _3. The first reconciliation screen's member has
    ''' no number, so _2 names the second screen, not a second copy of the first.
    ''' </summary>
    Private Sub btnTR_FrmSelectBankBillContrast_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmSelectBankBillContrast_2.Click
        General.GN_FormManager.TR_FrmSelectBankBillContrast_2_Show()
        Call HideCalledForm()
    End Sub

    Private Sub btnTR_FrmSelectBankBillContrast_3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmSelectBankBillContrast_3.Click
        ' As with every handler, if CalledForm_ holds nothing at this point, the new screen
        ' appears and nothing is hidden.
        General.GN_FormManager.TR_FrmSelectBankBillContrast_3_Show()
        Call HideCalledForm()
    End Sub

#End Region


    ''' <summary>
    ''' Hides the calling form if one is held. With none held this does nothing, so every button
    ''' handler can call it without its own check.
    ''' </summary>
    Private Sub HideCalledForm()
        '----------------------------------
        'Hide the form that be called
        '----------------------------------
        If CalledForm_ IsNot Nothing Then
            ' Hide only makes the form invisible. It is not closed or disposed, so its state stays
            ' in memory and it can be shown again through the same reference.
            CalledForm_.Hide()
        End If
    End Sub

    Sub UserControl_Load()

    End Sub

End Class
