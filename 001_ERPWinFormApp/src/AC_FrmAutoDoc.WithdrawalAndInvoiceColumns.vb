' Configures the fifteen generic columns, keyed Info1 to Info15, of the Janus GridEX grid
' GridEX1's current table into one of four fixed layouts: one lists bank withdrawal slips and
' three list invoices. Each method reassigns the caption, bound field, aggregate, format strings,
' width, visibility and column type of every one of those fifteen columns. Whichever method runs
' last therefore decides the whole layout of those columns, and the methods share no state beyond
' the grid itself. In every layout Info1 counts rows and Info3 sums an amount formatted as N0.
' Info2 through Info8 are bound and visible, and Info9 through Info15 are hidden and unbound. The
' grid's current table must already hold columns with these keys before any of the methods is
' called.
Partial Public Class AC_FrmAutoDoc
    Inherits System.Windows.Forms.Form

#Region "Treasury"

#Region "CanRecive_K"

#Region "CanRecive_K L1"

    ''' <summary>
    ''' Lays out the grid for a list of bank withdrawal slips. The visible columns are registration
    ''' date, slip number, amount, bank account number and name, withdrawal type, a "for" text and a
    ''' row description, and the remaining seven columns are hidden. The eight visible widths add up
    ''' to 70+70+100+85+110+110+120+120 = 785 pixels, so widening one column widens the whole
    ''' visible row by the same amount. Each DataMember must name a field of the data source bound
    ''' to the grid for that column to show values.
    ''' </summary>
    Private Sub CreateGridColumns_Treasury_18()

        ' The With block resolves Me.GridEX1.CurrentTable.Columns once. Every .Item(key) lookup
        ' below relies on a column with that key existing in whichever table is current at call
        ' time, so this method has to run after the grid's table and its Info columns have been
        ' set up.
        With Me.GridEX1.CurrentTable.Columns

            ' Info1 carries the Count aggregate, so the grid's total row shows how many rows are
            ' listed: with 12 withdrawal rows it shows 12. Both format strings are cleared here,
            ' so no format applied by another layout carries over to this date column.
            .Item("Info1").Caption = "تاریخ ثبت"
            .Item("Info1").DataMember = "FDate"
            .Item("Info1").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.Count
            .Item("Info1").TotalFormatString = ""
            .Item("Info1").FormatString = ""
            .Item("Info1").Width = 70
            .Item("Info1").Visible = True
            .Item("Info1").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' Info2 binds DocNo, captioned as the slip number, and has no aggregate. Each row
            ' shows its own number, and nothing is totalled for this column.
            .Item("Info2").Caption = "شماره برگه"
            .Item("Info2").DataMember = "DocNo"
            .Item("Info2").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info2").TotalFormatString = ""
            .Item("Info2").FormatString = ""
            .Item("Info2").Width = 70
            .Item("Info2").Visible = True
            .Item("Info2").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' Info3 is the only summed column in this layout. Tot is totalled in the total row,
            ' and both the cell and the total use N0, which rounds to whole numbers and adds group
            ' separators. For example, rows of 1,500,000 and 2,250,000.4 give a total shown as
            ' 3,750,000, with the separator character depending on the current culture.
            .Item("Info3").Caption = "مبلغ"
            .Item("Info3").DataMember = "Tot"
            .Item("Info3").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.Sum
            .Item("Info3").TotalFormatString = "N0"
            .Item("Info3").FormatString = "N0"
            .Item("Info3").Width = 100
            .Item("Info3").Visible = True
            .Item("Info3").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' Info4 and Info5 form a pair bound to TR_BankAccount_ID_C and TR_BankAccount_ID_N,
            ' captioned as account number and account name. If the account binding changes, the
            ' two columns need to be changed together so the number and name stay on the same
            ' account.
            .Item("Info4").Caption = "شماره حساب"
            .Item("Info4").DataMember = "TR_BankAccount_ID_C"
            .Item("Info4").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info4").TotalFormatString = ""
            .Item("Info4").FormatString = ""
            .Item("Info4").Width = 85
            .Item("Info4").Visible = True
            .Item("Info4").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            .Item("Info5").Caption = "نام حساب"
            .Item("Info5").DataMember = "TR_BankAccount_ID_N"
            .Item("Info5").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info5").TotalFormatString = ""
            .Item("Info5").FormatString = ""
            .Item("Info5").Width = 110
            .Item("Info5").Visible = True
            .Item("Info5").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' Info6 shows the withdrawal type from TR_BankTransactionType_ID_N for display only,
            ' with no aggregate and no format string.
            .Item("Info6").Caption = "نوع برداشت"
            .Item("Info6").DataMember = "TR_BankTransactionType_ID_N"
            .Item("Info6").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info6").TotalFormatString = ""
            .Item("Info6").FormatString = ""
            .Item("Info6").Width = 110
            .Item("Info6").Visible = True
            .Item("Info6").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' Babat in Info7 and RowDesc in Info8 are both free-text fields. They get the widest
            ' visible width in this layout, 120 pixels each.
            .Item("Info7").Caption = "بابت"
            .Item("Info7").DataMember = "Babat"
            .Item("Info7").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info7").TotalFormatString = ""
            .Item("Info7").FormatString = ""
            .Item("Info7").Width = 120
            .Item("Info7").Visible = True
            .Item("Info7").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            .Item("Info8").Caption = "توضیحات"
            .Item("Info8").DataMember = "RowDesc"
            .Item("Info8").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info8").TotalFormatString = ""
            .Item("Info8").FormatString = ""
            .Item("Info8").Width = 120
            .Item("Info8").Visible = True
            .Item("Info8").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' Info9 through Info15 are not used by this layout. Each one is hidden and has its
            ' caption and DataMember cleared, so a binding or header set by a previously applied
            ' layout cannot show up here.
            .Item("Info9").Caption = ""
            .Item("Info9").DataMember = ""
            .Item("Info9").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info9").TotalFormatString = ""
            .Item("Info9").FormatString = ""
            .Item("Info9").Width = 110
            .Item("Info9").Visible = False
            .Item("Info9").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' Widths are still assigned to the hidden columns. They only take effect if other code
            ' later makes these columns visible again.
            .Item("Info10").Caption = ""
            .Item("Info10").DataMember = ""
            .Item("Info10").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info10").TotalFormatString = ""
            .Item("Info10").FormatString = ""
            .Item("Info10").Width = 120
            .Item("Info10").Visible = False
            .Item("Info10").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            .Item("Info11").Caption = ""
            .Item("Info11").DataMember = ""
            .Item("Info11").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info11").TotalFormatString = ""
            .Item("Info11").FormatString = ""
            .Item("Info11").Width = 120
            .Item("Info11").Visible = False
            .Item("Info11").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            .Item("Info12").Caption = ""
            .Item("Info12").DataMember = ""
            .Item("Info12").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info12").TotalFormatString = ""
            .Item("Info12").FormatString = ""
            .Item("Info12").Width = 100
            .Item("Info12").Visible = False
            .Item("Info12").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            .Item("Info13").Caption = ""
            .Item("Info13").DataMember = ""
            .Item("Info13").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info13").TotalFormatString = ""
            .Item("Info13").FormatString = ""
            .Item("Info13").Width = 100
            .Item("Info13").Visible = False
            .Item("Info13").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            .Item("Info14").Caption = ""
            .Item("Info14").DataMember = ""
            .Item("Info14").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info14").TotalFormatString = ""
            .Item("Info14").FormatString = ""
            .Item("Info14").Width = 100
            .Item("Info14").Visible = False
            .Item("Info14").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' Info15 is the last column this method touches. Any column beyond it keeps whatever
            ' settings it already had.
            .Item("Info15").Caption = ""
            .Item("Info15").DataMember = ""
            .Item("Info15").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info15").TotalFormatString = ""
            .Item("Info15").FormatString = ""
            .Item("Info15").Width = 100
            .Item("Info15").Visible = False
            .Item("Info15").ColumnType = Janus.Windows.GridEX.ColumnType.Text


        End With

    End Sub

    ''' <summary>
    ''' Lays out the grid for an invoice list that shows, per invoice, the date, invoice number,
    ''' goods total, vendor code and name, purchasing agent code and name, and a description. Info1,
    ''' Info2 and Info8 keep the same fields and widths as the withdrawal layout, but Info3 is bound
    ''' to SumItemTot instead of Tot. Every assignment here matches CreateGridColumns_Treasury_20
    ''' exactly, so a change to one of these two layouts has to be repeated in the other to keep
    ''' them alike.
    ''' </summary>
    Private Sub CreateGridColumns_Treasury_19()

        ' Same precondition as the withdrawal layout: the current table must already contain the
        ' Info1 to Info15 keys when this runs.
        With Me.GridEX1.CurrentTable.Columns

            ' The caption here is just "date" rather than "registration date", but the column
            ' still binds FDate and still counts rows in the total row.
            .Item("Info1").Caption = "تاریخ"
            .Item("Info1").DataMember = "FDate"
            .Item("Info1").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.Count
            .Item("Info1").TotalFormatString = ""
            .Item("Info1").FormatString = ""
            .Item("Info1").Width = 70
            .Item("Info1").Visible = True
            .Item("Info1").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' Info2 reads the invoice number from the same DocNo field that the withdrawal layout
            ' uses for slip numbers, so both kinds of data source must expose that field name.
            .Item("Info2").Caption = "شماره فاکتور"
            .Item("Info2").DataMember = "DocNo"
            .Item("Info2").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info2").TotalFormatString = ""
            .Item("Info2").FormatString = ""
            .Item("Info2").Width = 70
            .Item("Info2").Visible = True
            .Item("Info2").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' SumItemTot is summed and captioned as the goods total. For example, invoices of
            ' 400,000, 250,000 and 1,000,000 show 1,650,000 in the total row, formatted with N0
            ' like the cells.
            .Item("Info3").Caption = "جمع مبلغ کالاها"
            .Item("Info3").DataMember = "SumItemTot"
            .Item("Info3").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.Sum
            .Item("Info3").TotalFormatString = "N0"
            .Item("Info3").FormatString = "N0"
            .Item("Info3").Width = 100
            .Item("Info3").Visible = True
            .Item("Info3").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' The vendor code field is named GN_Person_GN_Fix_PersonType_ID_Vendor_C, while the
            ' vendor name in Info5 comes from GN_Person_ID_Vendor_N. Because the two names follow
            ' different patterns, renaming a source field has to be matched column by column
            ' rather than by a shared rule.
            .Item("Info4").Caption = "کد فروشنده"
            .Item("Info4").DataMember = "GN_Person_GN_Fix_PersonType_ID_Vendor_C"
            .Item("Info4").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info4").TotalFormatString = ""
            .Item("Info4").FormatString = ""
            .Item("Info4").Width = 85
            .Item("Info4").Visible = True
            .Item("Info4").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            .Item("Info5").Caption = "نام فروشنده"
            .Item("Info5").DataMember = "GN_Person_ID_Vendor_N"
            .Item("Info5").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info5").TotalFormatString = ""
            .Item("Info5").FormatString = ""
            .Item("Info5").Width = 110
            .Item("Info5").Visible = True
            .Item("Info5").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' The purchasing agent pair in Info6 and Info7 follows the same code and name naming
            ' split as the vendor pair, at 110 and 120 pixels.
            .Item("Info6").Caption = "کد کارپرداز"
            .Item("Info6").DataMember = "GN_Person_GN_Fix_PersonType_ID_Supplier_C"
            .Item("Info6").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info6").TotalFormatString = ""
            .Item("Info6").FormatString = ""
            .Item("Info6").Width = 110
            .Item("Info6").Visible = True
            .Item("Info6").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            .Item("Info7").Caption = "نام کارپرداز"
            .Item("Info7").DataMember = "GN_Person_ID_Supplier_N"
            .Item("Info7").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info7").TotalFormatString = ""
            .Item("Info7").FormatString = ""
            .Item("Info7").Width = 120
            .Item("Info7").Visible = True
            .Item("Info7").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' RowDesc is shown in Info8 in every layout, always captioned as the description and
            ' always 120 pixels wide.
            .Item("Info8").Caption = "توضیحات"
            .Item("Info8").DataMember = "RowDesc"
            .Item("Info8").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info8").TotalFormatString = ""
            .Item("Info8").FormatString = ""
            .Item("Info8").Width = 120
            .Item("Info8").Visible = True
            .Item("Info8").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' As in the withdrawal layout, Info9 through Info15 are hidden with empty captions and
            ' bindings, so only eight columns appear.
            .Item("Info9").Caption = ""
            .Item("Info9").DataMember = ""
            .Item("Info9").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info9").TotalFormatString = ""
            .Item("Info9").FormatString = ""
            .Item("Info9").Width = 110
            .Item("Info9").Visible = False
            .Item("Info9").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            .Item("Info10").Caption = ""
            .Item("Info10").DataMember = ""
            .Item("Info10").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info10").TotalFormatString = ""
            .Item("Info10").FormatString = ""
            .Item("Info10").Width = 120
            .Item("Info10").Visible = False
            .Item("Info10").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            .Item("Info11").Caption = ""
            .Item("Info11").DataMember = ""
            .Item("Info11").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info11").TotalFormatString = ""
            .Item("Info11").FormatString = ""
            .Item("Info11").Width = 120
            .Item("Info11").Visible = False
            .Item("Info11").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            .Item("Info12").Caption = ""
            .Item("Info12").DataMember = ""
            .Item("Info12").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info12").TotalFormatString = ""
            .Item("Info12").FormatString = ""
            .Item("Info12").Width = 100
            .Item("Info12").Visible = False
            .Item("Info12").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            .Item("Info13").Caption = ""
            .Item("Info13").DataMember = ""
            .Item("Info13").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info13").TotalFormatString = ""
            .Item("Info13").FormatString = ""
            .Item("Info13").Width = 100
            .Item("Info13").Visible = False
            .Item("Info13").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            .Item("Info14").Caption = ""
            .Item("Info14").DataMember = ""
            .Item("Info14").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info14").TotalFormatString = ""
            .Item("Info14").FormatString = ""
            .Item("Info14").Width = 100
            .Item("Info14").Visible = False
            .Item("Info14").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            .Item("Info15").Caption = ""
            .Item("Info15").DataMember = ""
            .Item("Info15").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info15").TotalFormatString = ""
            .Item("Info15").FormatString = ""
            .Item("Info15").Width = 100
            .Item("Info15").Visible = False
            .Item("Info15").ColumnType = Janus.Windows.GridEX.ColumnType.Text


        End With

    End Sub

    ''' <summary>
    ''' Builds the same invoice layout as CreateGridColumns_Treasury_19, column for column: the
    ''' captions, fields, aggregates, formats, widths and visibility all match. Calling either one
    ''' leaves the grid in the same state.
    ''' </summary>
    Private Sub CreateGridColumns_Treasury_20()

        ' Depends on the Info keys already existing in the current table, like the other layouts.
        With Me.GridEX1.CurrentTable.Columns

            .Item("Info1").Caption = "تاریخ"
            .Item("Info1").DataMember = "FDate"
            .Item("Info1").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.Count
            .Item("Info1").TotalFormatString = ""
            .Item("Info1").FormatString = ""
            .Item("Info1").Width = 70
            .Item("Info1").Visible = True
            .Item("Info1").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            .Item("Info2").Caption = "شماره فاکتور"
            .Item("Info2").DataMember = "DocNo"
            .Item("Info2").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info2").TotalFormatString = ""
            .Item("Info2").FormatString = ""
            .Item("Info2").Width = 70
            .Item("Info2").Visible = True
            .Item("Info2").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' The goods total is summed with N0 formatting, so fractional amounts are rounded for
            ' display only; the bound values themselves are not changed.
            .Item("Info3").Caption = "جمع مبلغ کالاها"
            .Item("Info3").DataMember = "SumItemTot"
            .Item("Info3").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.Sum
            .Item("Info3").TotalFormatString = "N0"
            .Item("Info3").FormatString = "N0"
            .Item("Info3").Width = 100
            .Item("Info3").Visible = True
            .Item("Info3").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' Vendor and purchasing agent columns are bound here exactly as in
            ' CreateGridColumns_Treasury_19.
            .Item("Info4").Caption = "کد فروشنده"
            .Item("Info4").DataMember = "GN_Person_GN_Fix_PersonType_ID_Vendor_C"
            .Item("Info4").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info4").TotalFormatString = ""
            .Item("Info4").FormatString = ""
            .Item("Info4").Width = 85
            .Item("Info4").Visible = True
            .Item("Info4").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            .Item("Info5").Caption = "نام فروشنده"
            .Item("Info5").DataMember = "GN_Person_ID_Vendor_N"
            .Item("Info5").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info5").TotalFormatString = ""
            .Item("Info5").FormatString = ""
            .Item("Info5").Width = 110
            .Item("Info5").Visible = True
            .Item("Info5").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            .Item("Info6").Caption = "کد کارپرداز"
            .Item("Info6").DataMember = "GN_Person_GN_Fix_PersonType_ID_Supplier_C"
            .Item("Info6").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info6").TotalFormatString = ""
            .Item("Info6").FormatString = ""
            .Item("Info6").Width = 110
            .Item("Info6").Visible = True
            .Item("Info6").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            .Item("Info7").Caption = "نام کارپرداز"
            .Item("Info7").DataMember = "GN_Person_ID_Supplier_N"
            .Item("Info7").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info7").TotalFormatString = ""
            .Item("Info7").FormatString = ""
            .Item("Info7").Width = 120
            .Item("Info7").Visible = True
            .Item("Info7").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            .Item("Info8").Caption = "توضیحات"
            .Item("Info8").DataMember = "RowDesc"
            .Item("Info8").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info8").TotalFormatString = ""
            .Item("Info8").FormatString = ""
            .Item("Info8").Width = 120
            .Item("Info8").Visible = True
            .Item("Info8").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' The unused columns are cleared and hidden, so switching from any other layout to
            ' this one leaves no leftover headers.
            .Item("Info9").Caption = ""
            .Item("Info9").DataMember = ""
            .Item("Info9").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info9").TotalFormatString = ""
            .Item("Info9").FormatString = ""
            .Item("Info9").Width = 110
            .Item("Info9").Visible = False
            .Item("Info9").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            .Item("Info10").Caption = ""
            .Item("Info10").DataMember = ""
            .Item("Info10").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info10").TotalFormatString = ""
            .Item("Info10").FormatString = ""
            .Item("Info10").Width = 120
            .Item("Info10").Visible = False
            .Item("Info10").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            .Item("Info11").Caption = ""
            .Item("Info11").DataMember = ""
            .Item("Info11").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info11").TotalFormatString = ""
            .Item("Info11").FormatString = ""
            .Item("Info11").Width = 120
            .Item("Info11").Visible = False
            .Item("Info11").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            .Item("Info12").Caption = ""
            .Item("Info12").DataMember = ""
            .Item("Info12").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info12").TotalFormatString = ""
            .Item("Info12").FormatString = ""
            .Item("Info12").Width = 100
            .Item("Info12").Visible = False
            .Item("Info12").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            .Item("Info13").Caption = ""
            .Item("Info13").DataMember = ""
            .Item("Info13").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info13").TotalFormatString = ""
            .Item("Info13").FormatString = ""
            .Item("Info13").Width = 100
            .Item("Info13").Visible = False
            .Item("Info13").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            .Item("Info14").Caption = ""
            .Item("Info14").DataMember = ""
            .Item("Info14").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info14").TotalFormatString = ""
            .Item("Info14").FormatString = ""
            .Item("Info14").Width = 100
            .Item("Info14").Visible = False
            .Item("Info14").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            .Item("Info15").Caption = ""
            .Item("Info15").DataMember = ""
            .Item("Info15").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info15").TotalFormatString = ""
            .Item("Info15").FormatString = ""
            .Item("Info15").Width = 100
            .Item("Info15").Visible = False
            .Item("Info15").ColumnType = Janus.Windows.GridEX.ColumnType.Text


        End With

    End Sub

    ''' <summary>
    ''' Lays out the grid for a sales-side invoice list. It keeps the date, invoice number, goods
    ''' total and description columns of the other invoice layouts, and binds Info4 to Info7 to
    ''' customer and sales intermediary code and name pairs instead of vendor and purchasing agent
    ''' ones. Widths, aggregates and formats match CreateGridColumns_Treasury_19 column by column,
    ''' so only the person-related bindings and captions distinguish the two.
    ''' </summary>
    Private Sub CreateGridColumns_Treasury_21()

        ' The same keyed columns are reused, so the grid's column count and order do not change
        ' between the purchase and sales layouts.
        With Me.GridEX1.CurrentTable.Columns

            ' The row count in the total row comes from Info1, the same as in every other layout
            ' here.
            .Item("Info1").Caption = "تاریخ"
            .Item("Info1").DataMember = "FDate"
            .Item("Info1").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.Count
            .Item("Info1").TotalFormatString = ""
            .Item("Info1").FormatString = ""
            .Item("Info1").Width = 70
            .Item("Info1").Visible = True
            .Item("Info1").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            .Item("Info2").Caption = "شماره فاکتور"
            .Item("Info2").DataMember = "DocNo"
            .Item("Info2").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info2").TotalFormatString = ""
            .Item("Info2").FormatString = ""
            .Item("Info2").Width = 70
            .Item("Info2").Visible = True
            .Item("Info2").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' Info3 again sums SumItemTot, so the sales and purchase invoice sources must both
            ' supply this field for the total to be filled.
            .Item("Info3").Caption = "جمع مبلغ کالاها"
            .Item("Info3").DataMember = "SumItemTot"
            .Item("Info3").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.Sum
            .Item("Info3").TotalFormatString = "N0"
            .Item("Info3").FormatString = "N0"
            .Item("Info3").Width = 100
            .Item("Info3").Visible = True
            .Item("Info3").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' The customer code comes from GN_Person_GN_Fix_PersonType_ID_Customer_C at 85 pixels,
            ' the same width used for the vendor and account codes in the other layouts.
            .Item("Info4").Caption = "کد مشتری"
            .Item("Info4").DataMember = "GN_Person_GN_Fix_PersonType_ID_Customer_C"
            .Item("Info4").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info4").TotalFormatString = ""
            .Item("Info4").FormatString = ""
            .Item("Info4").Width = 85
            .Item("Info4").Visible = True
            .Item("Info4").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            .Item("Info5").Caption = "نام مشتری"
            .Item("Info5").DataMember = "GN_Person_ID_Customer_N"
            .Item("Info5").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info5").TotalFormatString = ""
            .Item("Info5").FormatString = ""
            .Item("Info5").Width = 110
            .Item("Info5").Visible = True
            .Item("Info5").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' Info6 and Info7 bind the sales intermediary code and name. They follow the same _C
            ' and _N field pattern as the person columns in the other invoice layouts.
            .Item("Info6").Caption = "کد واسطه فروش"
            .Item("Info6").DataMember = "GN_Person_GN_Fix_PersonType_ID_Marketer_C"
            .Item("Info6").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info6").TotalFormatString = ""
            .Item("Info6").FormatString = ""
            .Item("Info6").Width = 110
            .Item("Info6").Visible = True
            .Item("Info6").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            .Item("Info7").Caption = "نام واسطه فروش"
            .Item("Info7").DataMember = "GN_Person_ID_Marketer_N"
            .Item("Info7").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info7").TotalFormatString = ""
            .Item("Info7").FormatString = ""
            .Item("Info7").Width = 120
            .Item("Info7").Visible = True
            .Item("Info7").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' The description column is the last visible one. Any column shown after it would need
            ' its Visible flag turned on here.
            .Item("Info8").Caption = "توضیحات"
            .Item("Info8").DataMember = "RowDesc"
            .Item("Info8").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info8").TotalFormatString = ""
            .Item("Info8").FormatString = ""
            .Item("Info8").Width = 120
            .Item("Info8").Visible = True
            .Item("Info8").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' Info9 through Info15 are hidden and unbound, leaving eight visible columns totalling
            ' 785 pixels, the same as the other three layouts.
            .Item("Info9").Caption = ""
            .Item("Info9").DataMember = ""
            .Item("Info9").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info9").TotalFormatString = ""
            .Item("Info9").FormatString = ""
            .Item("Info9").Width = 110
            .Item("Info9").Visible = False
            .Item("Info9").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            .Item("Info10").Caption = ""
            .Item("Info10").DataMember = ""
            .Item("Info10").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info10").TotalFormatString = ""
            .Item("Info10").FormatString = ""
            .Item("Info10").Width = 120
            .Item("Info10").Visible = False
            .Item("Info10").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            .Item("Info11").Caption = ""
            .Item("Info11").DataMember = ""
            .Item("Info11").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info11").TotalFormatString = ""
            .Item("Info11").FormatString = ""
            .Item("Info11").Width = 120
            .Item("Info11").Visible = False
            .Item("Info11").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            .Item("Info12").Caption = ""
            .Item("Info12").DataMember = ""
            .Item("Info12").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info12").TotalFormatString = ""
            .Item("Info12").FormatString = ""
            .Item("Info12").Width = 100
            .Item("Info12").Visible = False
            .Item("Info12").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            .Item("Info13").Caption = ""
            .Item("Info13").DataMember = ""
            .Item("Info13").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info13").TotalFormatString = ""
            .Item("Info13").FormatString = ""
            .Item("Info13").Width = 100
            .Item("Info13").Visible = False
            .Item("Info13").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            .Item("Info14").Caption = ""
            .Item("Info14").DataMember = ""
            .Item("Info14").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info14").TotalFormatString = ""
            .Item("Info14").FormatString = ""
            .Item("Info14").Width = 100
            .Item("Info14").Visible = False
            .Item("Info14").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' Info15 closes the layout. Nothing outside these fifteen keys is changed by this
            ' method.
            .Item("Info15").Caption = ""
            .Item("Info15").DataMember = ""
            .Item("Info15").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info15").TotalFormatString = ""
            .Item("Info15").FormatString = ""
            .Item("Info15").Width = 100
            .Item("Info15").Visible = False
            .Item("Info15").ColumnType = Janus.Windows.GridEX.ColumnType.Text


        End With

    End Sub

#End Region

#End Region

#End Region

End Class
