' A menu user control whose buttons each open one treasury base-information or cheque form through
' General.GN_FormManager and then call HideCalledForm. Every click handler follows the same two
' steps in the same order. The target form is shown first, and only afterwards does HideCalledForm
' run. CalledForm holds whatever form reference the host assigns, kept in CalledForm_.
Partial Public Class GN_ucMenueTreasury
    Inherits System.Windows.Forms.UserControl

#Region " Control Members & Properties "

    ''' <summary>
    ''' The setter stores any value, including Nothing, without validation, and the getter returns
    ''' that stored reference unchanged.
    ''' </summary>
    Public Property CalledForm() As Form
        Set(ByVal value As Form)
            CalledForm_ = value
        End Set
        Get
            Return CalledForm_
        End Get
    End Property

#End Region ' Control Members & Properties

#Region " Control Forms "

    ''' <summary>
    ''' This is the template for every handler in this region. To add a menu entry, add a button, a
    ''' Handles clause naming it, and the matching GN_FormManager show call, keeping the
    ''' show-then-hide order.
    ''' </summary>
    Private Sub btnTR_FrmSelectBankAccount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmSelectBankAccount.Click
        General.GN_FormManager.TR_FrmSelectBankAccount_Show()
        HideCalledForm()
    End Sub

    Private Sub btnTR_FrmSelectChequeBook_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmSelectChequeBook.Click
        General.GN_FormManager.TR_FrmSelectChequeBook_Show()
        HideCalledForm()
    End Sub

    Private Sub btnTR_FrmSelectCoffer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmSelectCoffer.Click
        General.GN_FormManager.TR_FrmSelectCoffer_Show()
        HideCalledForm()
    End Sub

    Private Sub btnTR_FrmSelectGuarantyType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmSelectGuarantyType.Click
        General.GN_FormManager.TR_FrmSelectGuarantyType_Show()
        HideCalledForm()
    End Sub

    Private Sub btnTR_FrmSelectGuarantyTypeObverse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmSelectGuarantyTypeObverse.Click
        General.GN_FormManager.TR_FrmSelectGuarantyTypeObverse_Show()
        HideCalledForm()
    End Sub

    ''' <summary>
    ''' The numbered transaction-type variants have separate show methods rather than one method
    ''' taking a number, so each button is wired to its own method.
    ''' </summary>
    Private Sub btnTR_FrmSelectBankTransactionType_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmSelectBankTransactionType_1.Click
        General.GN_FormManager.TR_FrmSelectBankTransactionType_1_Show()
        HideCalledForm()
    End Sub

    Private Sub btnTR_FrmSelectBankTransactionType_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmSelectBankTransactionType_2.Click
        General.GN_FormManager.TR_FrmSelectBankTransactionType_2_Show()
        HideCalledForm()
    End Sub


    ''' <summary>
    ''' Cheque payment entries are split into a "New" and a "Select" form for the header, each with
    ''' its own button.
    ''' </summary>
    Private Sub btnTR_FrmNewChequePayH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmNewChequePayH.Click
        General.GN_FormManager.TR_FrmNewChequePayH_Show()
        HideCalledForm()
    End Sub

    Private Sub btnTR_FrmSelectChequePayH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmSelectChequePayH.Click
        General.GN_FormManager.TR_FrmSelectChequePayH_Show()
        HideCalledForm()
    End Sub


    ''' <summary>
    ''' Each of the four numbered payment-detail variants has its own button and show method, and
    ''' all follow the same show-then-hide sequence.
    ''' </summary>
    Private Sub btnTR_FrmNewChequePayD_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmNewChequePayD_1.Click
        General.GN_FormManager.TR_FrmNewChequePayD_1_Show()
        HideCalledForm()
    End Sub

    Private Sub btnTR_FrmNewChequePayD_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmNewChequePayD_2.Click
        General.GN_FormManager.TR_FrmNewChequePayD_2_Show()
        HideCalledForm()
    End Sub

    Private Sub btnTR_FrmNewChequePayD_3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmNewChequePayD_3.Click
        General.GN_FormManager.TR_FrmNewChequePayD_3_Show()
        HideCalledForm()
    End Sub

    Private Sub btnTR_FrmNewChequePayD_4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmNewChequePayD_4.Click
        General.GN_FormManager.TR_FrmNewChequePayD_4_Show()
        HideCalledForm()
    End Sub


    ''' <summary>
    ''' Only the "New" header form for received cheques has a button here, unlike the payment side,
    ''' which also has a "Select" button.
    ''' </summary>
    Private Sub btnTR_FrmNewChequeRecH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTR_FrmNewChequeRecH.Click
        General.GN_FormManager.TR_FrmNewChequeRecH_Show()
        HideCalledForm()
    End Sub

#End Region ' Control Forms

End Class
