' Shows, in a Janus GridEX on the auto-document form, the source records for the kind of automatic
' accounting document picked in cboAC_Fix_AutoDoc. Fill_Grid first calls CreateGridColumns to
' reset and re-map the fifteen fixed column slots Info1 to Info15. It then creates the treasury,
' purchase or sale object that matches the selected kind and calls its Select_For_AutoDoc. The
' returned DataTable is bound as the grid's data source. Both methods branch on the same
' SelectedValue, so a kind's column layout and its data stay paired only while their two Select
' Case lists cover the same kinds.
Imports ERP_Common
Imports ERP_DatabaseLayer
Imports Janus.Windows.GridEX

Partial Public Class AC_FrmAutoDoc
    Inherits System.Windows.Forms.Form

#Region "Method"

    ''' <summary>
    ''' Rebuilds the grid for the current combo selection: the column layout first, then the data.
    ''' The work is done by the business class that matches each kind, and every call ends with an
    ''' empty string argument.
    ''' </summary>
    Private Sub Fill_Grid()

        ' Stays Nothing when the selected value matches none of the Case branches, so the grid is
        ' then bound to Nothing and shows no rows.
        Dim _Dt As DataTable = Nothing
        ' Columns are hidden and re-mapped before the new table is bound, so the DataMember
        ' mappings for the new kind are already in place when the data arrives.
        Call CreateGridColumns()

        ' Each branch creates a fresh business object just for this call. The filter arguments
        ' differ by class: a code string, an enum value, or an enum type plus an action.
        Select Case cboAC_Fix_AutoDoc.SelectedValue

            Case Enums.AC_Fix_AutoDoc.Spend
                Dim obj As New Treasury.TR_ChequePayD
                ' Spend passes two codes in one comma-separated string, while the other three
                ' cheque-pay kinds below pass a single code. All four use TR_ChequePayD and share
                ' layout 1.
                _Dt = obj.Select_For_AutoDoc("1,3", "")

            Case Enums.AC_Fix_AutoDoc.Disposal
                Dim obj As New Treasury.TR_ChequePayD
                _Dt = obj.Select_For_AutoDoc("2", "")

            Case Enums.AC_Fix_AutoDoc.ChangingChequePay
                Dim obj As New Treasury.TR_ChequePayD
                _Dt = obj.Select_For_AutoDoc("4", "")

            Case Enums.AC_Fix_AutoDoc.EndorseDisposal
                Dim obj As New Treasury.TR_ChequePayD
                _Dt = obj.Select_For_AutoDoc("5", "")

                'دریافت
            Case Enums.AC_Fix_AutoDoc.receipt
                ' The receipt kind reads from the header class TR_ChequeRecH with only the
                ' trailing string argument, unlike the nine TR_ChequeRecD kinds that follow.
                Dim obj As New Treasury.TR_ChequeRecH
                _Dt = obj.Select_For_AutoDoc("")

            ' The nine TR_ChequeRecD kinds each pass one TR_Fix_ChequeRecAction value. Several
            ' names differ between the two enums, for example Damage to CollectionInDoubt, DerbAz
            ' to AllReject and Return to EndorsementDisposal, so the mapping must be read here and
            ' not inferred from names.
            Case Enums.AC_Fix_AutoDoc.Receive
                Dim obj As New Treasury.TR_ChequeRecD
                _Dt = obj.Select_For_AutoDoc(Enums.TR_Fix_ChequeRecAction.Receive, "")

            Case Enums.AC_Fix_AutoDoc.CollectionCheque
                Dim obj As New Treasury.TR_ChequeRecD
                _Dt = obj.Select_For_AutoDoc(Enums.TR_Fix_ChequeRecAction.CollectionCheque, "")

            Case Enums.AC_Fix_AutoDoc.selves
                Dim obj As New Treasury.TR_ChequeRecD
                _Dt = obj.Select_For_AutoDoc(Enums.TR_Fix_ChequeRecAction.FromSelf, "")

            Case Enums.AC_Fix_AutoDoc.SuccessiveSelf
                Dim obj As New Treasury.TR_ChequeRecD
                _Dt = obj.Select_For_AutoDoc(Enums.TR_Fix_ChequeRecAction.EndorsementFromSelf, "")

            Case Enums.AC_Fix_AutoDoc.Discount
                Dim obj As New Treasury.TR_ChequeRecD
                _Dt = obj.Select_For_AutoDoc(Enums.TR_Fix_ChequeRecAction.Discount, "")

            Case Enums.AC_Fix_AutoDoc.Damage
                Dim obj As New Treasury.TR_ChequeRecD
                _Dt = obj.Select_For_AutoDoc(Enums.TR_Fix_ChequeRecAction.CollectionInDoubt, "")

            Case Enums.AC_Fix_AutoDoc.FinalDamage
                Dim obj As New Treasury.TR_ChequeRecD
                _Dt = obj.Select_For_AutoDoc(Enums.TR_Fix_ChequeRecAction.FinaleCollectionInDoubt, "")

            Case Enums.AC_Fix_AutoDoc.DerbAz
                Dim obj As New Treasury.TR_ChequeRecD
                _Dt = obj.Select_For_AutoDoc(Enums.TR_Fix_ChequeRecAction.AllReject, "")

            Case Enums.AC_Fix_AutoDoc.Return
                Dim obj As New Treasury.TR_ChequeRecD
                _Dt = obj.Select_For_AutoDoc(Enums.TR_Fix_ChequeRecAction.EndorsementDisposal, "")

            Case Enums.AC_Fix_AutoDoc.SafteReceipt
                ' Both TR_SafteH kinds use the same class and differ only in the TR_Fix_SafteType
                ' passed: Receipt here, Pay for SafteH_Pay.
                Dim obj As New Treasury.TR_SafteH
                _Dt = obj.Select_For_AutoDoc(Enums.TR_Fix_SafteType.Receipt, "")

            Case Enums.AC_Fix_AutoDoc.SafteH_Pay
                Dim obj As New Treasury.TR_SafteH
                _Dt = obj.Select_For_AutoDoc(Enums.TR_Fix_SafteType.Pay, "")

            Case Enums.AC_Fix_AutoDoc.Transfer
                Dim obj As New Treasury.TR_SafteD
                ' TR_SafteD takes a type and an action together. Transfer pairs Pay with Transfer,
                ' and ReceiptFromAnotherCoffer pairs receipt with ReceiptFromAnotherCoffer. Visual
                ' Basic names are case-insensitive, so receipt and Receipt are the same enum
                ' member.
                _Dt = obj.Select_For_AutoDoc(Enums.TR_Fix_SafteType.Pay, Enums.TR_Fix_SafteAction.Transfer, "")

            Case Enums.AC_Fix_AutoDoc.ReceiptFromAnotherCoffer
                Dim obj As New Treasury.TR_SafteD
                _Dt = obj.Select_For_AutoDoc(Enums.TR_Fix_SafteType.receipt, Enums.TR_Fix_SafteAction.ReceiptFromAnotherCoffer, "")

            Case Enums.AC_Fix_AutoDoc.cashIncome
                ' cashIncome and Cashexpenses both query TR_Cash and differ only in the
                ' TR_Fix_CashType value.
                Dim obj As New Treasury.TR_Cash
                _Dt = obj.Select_For_AutoDoc(Enums.TR_Fix_CashType.Income, "")

            Case Enums.AC_Fix_AutoDoc.Cashexpenses
                Dim obj As New Treasury.TR_Cash
                _Dt = obj.Select_For_AutoDoc(Enums.TR_Fix_CashType.expenses, "")

            Case Enums.AC_Fix_AutoDoc.BankProfit
                ' BankProfit and BankCosts query TR_BankTransaction, while BankIncome and bankCost
                ' further down pass the same two type values to TR_BankTransaction_2. The two
                ' pairs therefore read from different classes despite their similar filters.
                Dim obj As New Treasury.TR_BankTransaction
                _Dt = obj.Select_For_AutoDoc(Enums.TR_Fix_BankTransactionType.Income, "")

            Case Enums.AC_Fix_AutoDoc.BankCosts
                Dim obj As New Treasury.TR_BankTransaction
                _Dt = obj.Select_For_AutoDoc(Enums.TR_Fix_BankTransactionType.expenses, "")

            Case Enums.AC_Fix_AutoDoc.transport
                ' The bank-to-bank, coffer-to-coffer and draft kinds take no filter beyond the
                ' trailing string.
                Dim obj As New Treasury.TR_BankToBank
                _Dt = obj.Select_For_AutoDoc("")

            Case Enums.AC_Fix_AutoDoc.transportCoffer
                Dim obj As New Treasury.TR_CofferToCoffer
                _Dt = obj.Select_For_AutoDoc("")

            Case Enums.AC_Fix_AutoDoc.DraftPay
                Dim obj As New Treasury.TR_Draft
                _Dt = obj.Select_For_AutoDoc("")

            Case Enums.AC_Fix_AutoDoc.Indebted
                Dim obj As New Treasury.TR_RecPayH
                ' The pairing is crossed by name: Indebted passes the pay type and debtor passes
                ' the receipt type to the same TR_RecPayH class.
                _Dt = obj.Select_For_AutoDoc(Enums.TR_Fix_RecPayType.pay, "")

            Case Enums.AC_Fix_AutoDoc.debtor
                Dim obj As New Treasury.TR_RecPayH
                _Dt = obj.Select_For_AutoDoc(Enums.TR_Fix_RecPayType.receipt, "")


            Case Enums.AC_Fix_AutoDoc.BankIncome
                Dim obj As New Treasury.TR_BankTransaction_2
                _Dt = obj.Select_For_AutoDoc(Enums.TR_Fix_BankTransactionType.Income, "")

            Case Enums.AC_Fix_AutoDoc.bankCost
                Dim obj As New Treasury.TR_BankTransaction_2
                _Dt = obj.Select_For_AutoDoc(Enums.TR_Fix_BankTransactionType.expenses, "")

            Case Enums.AC_Fix_AutoDoc.PurchaseInvoice
                ' The purchase and sale invoice kinds and their return kinds each call a header
                ' class with only the trailing string argument.
                Dim obj As New Purchase.PR_InvoiceH
                _Dt = obj.Select_For_AutoDoc("")

            Case Enums.AC_Fix_AutoDoc.PurchaseReturnInvoice
                Dim obj As New Purchase.PR_InvoiceReturnH
                _Dt = obj.Select_For_AutoDoc("")

            Case Enums.AC_Fix_AutoDoc.SaleInvoice
                Dim obj As New Sale.SL_InvoiceH
                _Dt = obj.Select_For_AutoDoc("")

            Case Enums.AC_Fix_AutoDoc.SaleReturnInvoice
                Dim obj As New Sale.SL_InvoiceReturnH
                _Dt = obj.Select_For_AutoDoc("")
        End Select

        ' Binding happens after the columns were set up, so only the slots that CreateGridColumns
        ' made visible show the new table's columns.
        Me.GridEX1.DataSource = _Dt
    End Sub
#End Region

#Region "CreateGridColumns"

    ''' <summary>
    ''' Puts every slot back to hidden, then hands off to the layout method for the selected kind,
    ''' which re-shows only the slots it uses.
    ''' </summary>
    Private Sub CreateGridColumns()
        ' Hiding all fifteen slots first keeps a column left visible by the previous kind from
        ' staying on screen under the new kind. Each slot is looked up by name, so all fifteen
        ' Info columns must already exist in the grid's current table.
        With Me.GridEX1.CurrentTable.Columns
            .Item("Info1").Visible = False
            .Item("Info2").Visible = False
            .Item("Info3").Visible = False
            .Item("Info4").Visible = False
            .Item("Info5").Visible = False
            .Item("Info6").Visible = False
            .Item("Info7").Visible = False
            .Item("Info8").Visible = False
            .Item("Info9").Visible = False
            .Item("Info10").Visible = False
            .Item("Info11").Visible = False
            .Item("Info12").Visible = False
            .Item("Info13").Visible = False
            .Item("Info14").Visible = False
            .Item("Info15").Visible = False

        End With
        ' This dispatch must list the same kinds as Fill_Grid. A kind that appears only in
        ' Fill_Grid would be bound with every column hidden.
        Select Case cboAC_Fix_AutoDoc.SelectedValue

            ' The four kinds served by TR_ChequePayD in Fill_Grid share one layout, which relies
            ' on their tables having the same column names.
            Case Enums.AC_Fix_AutoDoc.Spend, _
            Enums.AC_Fix_AutoDoc.Disposal, _
             Enums.AC_Fix_AutoDoc.ChangingChequePay, Enums.AC_Fix_AutoDoc.EndorseDisposal
                CreateGridColumns_Treasury_1()
                'دریافت
            Case Enums.AC_Fix_AutoDoc.receipt
                CreateGridColumns_Treasury_2()
            ' The nine TR_ChequeRecD kinds likewise share layout 3. The order of kinds here
            ' differs from Fill_Grid, but the set of kinds is the same.
            Case Enums.AC_Fix_AutoDoc.Receive, Enums.AC_Fix_AutoDoc.CollectionCheque, Enums.AC_Fix_AutoDoc.selves, Enums.AC_Fix_AutoDoc.FinalDamage, Enums.AC_Fix_AutoDoc.Discount, Enums.AC_Fix_AutoDoc.Damage, Enums.AC_Fix_AutoDoc.SuccessiveSelf, Enums.AC_Fix_AutoDoc.DerbAz, Enums.AC_Fix_AutoDoc.Return
                CreateGridColumns_Treasury_3()


            Case Enums.AC_Fix_AutoDoc.SafteReceipt
                CreateGridColumns_Treasury_4()

            Case Enums.AC_Fix_AutoDoc.SafteH_Pay
                CreateGridColumns_Treasury_5()

            Case Enums.AC_Fix_AutoDoc.Transfer
                CreateGridColumns_Treasury_6()

            Case Enums.AC_Fix_AutoDoc.ReceiptFromAnotherCoffer
                CreateGridColumns_Treasury_7()

            ' The layout numbers do not follow Fill_Grid's order: Cashexpenses gets layout 8 and
            ' cashIncome gets layout 9, although Fill_Grid lists cashIncome first.
            Case Enums.AC_Fix_AutoDoc.Cashexpenses
                CreateGridColumns_Treasury_8()

            Case Enums.AC_Fix_AutoDoc.cashIncome
                CreateGridColumns_Treasury_9()

            Case Enums.AC_Fix_AutoDoc.BankProfit
                CreateGridColumns_Treasury_10()

            Case Enums.AC_Fix_AutoDoc.BankCosts
                CreateGridColumns_Treasury_11()

            Case Enums.AC_Fix_AutoDoc.transport
                CreateGridColumns_Treasury_12()

            Case Enums.AC_Fix_AutoDoc.transportCoffer
                CreateGridColumns_Treasury_13()

            Case Enums.AC_Fix_AutoDoc.DraftPay
                CreateGridColumns_Treasury_14()

            Case Enums.AC_Fix_AutoDoc.Indebted
                CreateGridColumns_Treasury_15()

            Case Enums.AC_Fix_AutoDoc.debtor
                CreateGridColumns_Treasury_16()

            Case Enums.AC_Fix_AutoDoc.BankIncome
                CreateGridColumns_Treasury_17()

            Case Enums.AC_Fix_AutoDoc.bankCost
                CreateGridColumns_Treasury_18()

            Case Enums.AC_Fix_AutoDoc.PurchaseInvoice
                CreateGridColumns_Treasury_19()

            Case Enums.AC_Fix_AutoDoc.PurchaseReturnInvoice
                CreateGridColumns_Treasury_20()

            Case Enums.AC_Fix_AutoDoc.SaleInvoice
                CreateGridColumns_Treasury_21()

            Case Enums.AC_Fix_AutoDoc.SaleReturnInvoice
                CreateGridColumns_Treasury_22()

        End Select

    End Sub

    ''' <summary>
    ''' Layout for the cheque-pay kinds. It maps all fifteen slots to the columns returned by
    ''' TR_ChequePayD.Select_For_AutoDoc and sets the visibility of each slot explicitly.
    ''' </summary>
    Private Sub CreateGridColumns_Treasury_1()

        ' For every slot this sets the same seven properties: caption, DataMember (the source
        ' column name), total aggregate, total and cell formats, width, visibility and column
        ' type. A DataMember that names no column in the bound table leaves that slot with no
        ' data.
        With GridEX1.CurrentTable.Columns

            '------------------------------------------------------
            '------تاریخ پرداخت-----------------------------------------
            '------------------------------------------------------
            .Item("Info1").Caption = "تاریخ پرداخت"
            .Item("Info1").DataMember = "FDate1"
            ' Counting on the payment-date column makes the totals row show the number of listed
            ' cheques. For example, 12 rows show 12 whatever the dates are.
            .Item("Info1").AggregateFunction = AggregateFunction.Count
            .Item("Info1").TotalFormatString = ""
            .Item("Info1").FormatString = ""
            .Item("Info1").Width = 70
            .Item("Info1").Visible = True
            .Item("Info1").ColumnType = ColumnType.Text

            '------------------------------------------------------
            '------سررسید-----------------------------------------
            '------------------------------------------------------
            .Item("Info2").Caption = "سررسید"
            .Item("Info2").DataMember = "FDate2"
            ' Only Info1 counts and Info6 sums. Every other slot sets None, so the totals row
            ' stays empty under them.
            .Item("Info2").AggregateFunction = AggregateFunction.None
            .Item("Info2").TotalFormatString = ""
            .Item("Info2").FormatString = ""
            .Item("Info2").Width = 70
            .Item("Info2").Visible = True
            .Item("Info2").ColumnType = ColumnType.Text

            '------------------------------------------------------
            '------شماره حساب تجاری-------------------------------
            '------------------------------------------------------
            .Item("Info3").Caption = "شماره حساب"
            ' The caption reads account number. This slot and the next show the number and the
            ' name of the account in two adjacent columns.
            .Item("Info3").DataMember = "TR_BankAccount_ID_C"
            .Item("Info3").AggregateFunction = AggregateFunction.None
            .Item("Info3").TotalFormatString = ""
            .Item("Info3").FormatString = ""
            .Item("Info3").Width = 80
            .Item("Info3").Visible = True
            .Item("Info3").ColumnType = ColumnType.Text

            '------------------------------------------------------
            '------نام حساب تجاری-----------------------------------
            '------------------------------------------------------
            .Item("Info4").Caption = "نام حساب"
            .Item("Info4").DataMember = "TR_BankAccount_ID_N"
            .Item("Info4").AggregateFunction = AggregateFunction.None
            .Item("Info4").TotalFormatString = ""
            .Item("Info4").FormatString = ""
            .Item("Info4").Width = 110
            .Item("Info4").Visible = True
            .Item("Info4").ColumnType = ColumnType.Text

            '------------------------------------------------------
            '------کد  چک --------------------------------------------------
            '------------------------------------------------------
            .Item("Info5").Caption = "شماره چک"
            .Item("Info5").DataMember = "Serial"
            .Item("Info5").AggregateFunction = AggregateFunction.None
            .Item("Info5").TotalFormatString = ""
            .Item("Info5").FormatString = ""
            .Item("Info5").Width = 80
            .Item("Info5").Visible = True
            .Item("Info5").ColumnType = ColumnType.Text

            '------------------------------------------------------
            '------مبلغ چک----------------------------------------
            '------------------------------------------------------
            .Item("Info6").Caption = "مبلغ چک"
            .Item("Info6").DataMember = "Tot"
            ' Summing the cheque amount with N0 shows the total as a whole number with group
            ' separators, for example amounts 500000 and 1000000 total as 1,500,000, with the
            ' separator following the current culture.
            .Item("Info6").AggregateFunction = AggregateFunction.Sum
            .Item("Info6").TotalFormatString = "N0"
            ' The same N0 format on the cells keeps each row's amount in the same style as the
            ' total beneath it.
            .Item("Info6").FormatString = "N0"
            .Item("Info6").Width = 100
            .Item("Info6").Visible = True
            .Item("Info6").ColumnType = ColumnType.Text

            '--------------------------------------------------------------------
            '------کد پرسنلي گيرنده---------------------------------------------
            '--------------------------------------------------------------------
            .Item("Info7").Caption = "کد گیرنده"
            ' The recipient's code and name are taken from two separate source columns and shown
            ' side by side.
            .Item("Info7").DataMember = "GN_Person_ID_C"
            .Item("Info7").AggregateFunction = AggregateFunction.None
            .Item("Info7").TotalFormatString = ""
            .Item("Info7").FormatString = ""
            .Item("Info7").Width = 70
            .Item("Info7").Visible = True
            .Item("Info7").ColumnType = ColumnType.Text

            '--------------------------------------------------------------------
            '------نام  گيرنده---------------------------------------------
            '--------------------------------------------------------------------
            .Item("Info8").Caption = "نام گیرنده"
            .Item("Info8").DataMember = "GN_Person_ID_N"
            .Item("Info8").AggregateFunction = AggregateFunction.None
            .Item("Info8").TotalFormatString = ""
            .Item("Info8").FormatString = ""
            .Item("Info8").Width = 110
            .Item("Info8").Visible = True
            .Item("Info8").ColumnType = ColumnType.Text

            '------------------------------------------------------
            '------محل صدور-----------------------------------------
            '------------------------------------------------------
            .Item("Info9").Caption = "محل صدور"
            .Item("Info9").DataMember = "TR_Coffer_ID_N"
            .Item("Info9").AggregateFunction = AggregateFunction.None
            .Item("Info9").TotalFormatString = ""
            .Item("Info9").FormatString = ""
            .Item("Info9").Width = 110
            .Item("Info9").Visible = True
            .Item("Info9").ColumnType = ColumnType.Text

            '------------------------------------------------------
            '------بابت-----------------------------------------
            '------------------------------------------------------
            .Item("Info10").Caption = "بابت"
            .Item("Info10").DataMember = "Babat"
            .Item("Info10").AggregateFunction = AggregateFunction.None
            .Item("Info10").TotalFormatString = ""
            .Item("Info10").FormatString = ""
            .Item("Info10").Width = 120
            .Item("Info10").Visible = True
            .Item("Info10").ColumnType = ColumnType.Text

            '------------------------------------------------------
            '------چک روز-----------------------------------------
            '------------------------------------------------------
            .Item("Info11").Caption = "چک روز"
            ' The slot is mapped to IsTodayCheque and set up as a check box, but it is left
            ' hidden, so the mapping takes effect only if Visible is later set to True.
            .Item("Info11").DataMember = "IsTodayCheque"
            .Item("Info11").AggregateFunction = AggregateFunction.None
            .Item("Info11").TotalFormatString = ""
            .Item("Info11").FormatString = ""
            .Item("Info11").Width = 45
            .Item("Info11").Visible = False
            .Item("Info11").ColumnType = ColumnType.CheckBox

            '------------------------------------------------------
            '------توضیحات-----------------------------------------
            '------------------------------------------------------
            .Item("Info12").Caption = "توضیحات"
            ' The description is taken from a column tied to the cheque-pay header, kept separate
            ' from the RowDesc operation description in Info14.
            .Item("Info12").DataMember = "TR_ChequePayH_RowDesc"
            .Item("Info12").AggregateFunction = AggregateFunction.None
            .Item("Info12").TotalFormatString = ""
            .Item("Info12").FormatString = ""
            .Item("Info12").Width = 120
            .Item("Info12").Visible = True
            .Item("Info12").ColumnType = ColumnType.Text

            '------------------------------------------------------
            '------FDate-----------------------------------------
            '------------------------------------------------------
            .Item("Info13").Caption = "تاریخ عملیات"
            ' FDate holds the operation date and is shown apart from the payment date (FDate1) and
            ' due date (FDate2) in the first two slots.
            .Item("Info13").DataMember = "FDate"
            .Item("Info13").AggregateFunction = AggregateFunction.None
            .Item("Info13").TotalFormatString = ""
            .Item("Info13").FormatString = ""
            .Item("Info13").Width = 85
            .Item("Info13").Visible = True
            .Item("Info13").ColumnType = ColumnType.Text

            '------------------------------------------------------
            '------ شرح عمليات -----------------------------------------
            '------------------------------------------------------
            .Item("Info14").Caption = "شرح عملیات"
            .Item("Info14").DataMember = "RowDesc"
            .Item("Info14").AggregateFunction = AggregateFunction.None
            .Item("Info14").TotalFormatString = ""
            .Item("Info14").FormatString = ""
            .Item("Info14").Width = 100
            .Item("Info14").Visible = True
            .Item("Info14").ColumnType = ColumnType.Text

            ' The last slot is unused in this layout: it gets an empty caption and no DataMember,
            ' and stays hidden. Each property is still reset so nothing from an earlier
            ' configuration remains on it.
            .Item("Info15").Caption = ""
            .Item("Info15").DataMember = ""
            .Item("Info15").AggregateFunction = AggregateFunction.None
            .Item("Info15").TotalFormatString = ""
            .Item("Info15").FormatString = ""
            .Item("Info15").Width = 100
            .Item("Info15").Visible = False
            .Item("Info15").ColumnType = ColumnType.Text

        End With

    End Sub


#End Region

End Class
