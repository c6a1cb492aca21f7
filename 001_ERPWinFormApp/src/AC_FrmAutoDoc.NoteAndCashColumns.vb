' Configures the fifteen generic columns Info1 through Info15 of the form's GridEX1 grid for four
' treasury layouts. Two layouts are for promissory-note payments and receipts, and two are for
' slip-numbered payments and receipts. Each method walks the same fixed column keys and rewrites
' each column's caption, bound field, aggregate, format strings, width, visibility and column
' type, so one set of grid columns is reused and only its settings change between layouts. Columns
' a layout does not use are unbound with an empty DataMember and hidden. No method here creates
' columns, so GridEX1's current table must already hold all fifteen keys, and the bound data must
' expose the field names used here.
Imports ERP_Common
Imports WelmeviaLibrary
Imports ERP_DatabaseLayer

Partial Public Class AC_FrmAutoDoc
    Inherits System.Windows.Forms.Form

#Region "Treasury PayGiro"
    ''' <summary>
    ''' Lays out the grid for promissory-note payments: Info1 to Info11 are visible and Info12 to
    ''' Info15 are hidden. Apart from captions, it binds every column to the same field as
    ''' CreateGridColumns_Treasury_7, and its aggregates, widths and visibility also match. A change
    ''' to a binding or total here usually needs the same change there, so the two grids keep
    ''' showing the same data.
    ''' </summary>
    Private Sub CreateGridColumns_Treasury_6()
        With GridEX1.CurrentTable.Columns
            ' Captioned "payment date" and bound to FDate1. The note layouts take their two
            ' visible dates from FDate1 and FDate2, while plain FDate is bound but hidden in
            ' Info12.
            .Item("Info1").Caption = "تاریخ پرداخت"
            .Item("Info1").DataMember = "FDate1"
            ' A Count aggregate on the first column puts an item count in the totals row. With no
            ' total format string, that count appears as a plain number.
            .Item("Info1").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.Count
            .Item("Info1").TotalFormatString = ""
            ' Empty format strings leave the value as the bound field supplies it. No date
            ' formatting is applied even though this column holds a date.
            .Item("Info1").FormatString = ""
            .Item("Info1").Width = 70
            .Item("Info1").Visible = True
            .Item("Info1").ColumnType = Janus.Windows.GridEX.ColumnType.Text


            ' Due-date column bound to FDate2. It has no aggregate, so its cell in the totals row
            ' stays empty.
            .Item("Info2").Caption = "سررسید"
            .Item("Info2").DataMember = "FDate2"
            .Item("Info2").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info2").TotalFormatString = ""
            .Item("Info2").FormatString = ""
            .Item("Info2").Width = 70
            .Item("Info2").Visible = True
            .Item("Info2").ColumnType = Janus.Windows.GridEX.ColumnType.Text


            ' Series and serial of the note (Seri and Serial) are shown as text columns. Their
            ' widths are 80 and 100 so the serial gets more room.
            .Item("Info3").Caption = "سری سفته"
            .Item("Info3").DataMember = "Seri"
            .Item("Info3").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info3").TotalFormatString = ""
            .Item("Info3").FormatString = ""
            .Item("Info3").Width = 80
            .Item("Info3").Visible = True
            .Item("Info3").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            .Item("Info4").Caption = "سریال سفته"
            .Item("Info4").DataMember = "Serial"
            .Item("Info4").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info4").TotalFormatString = ""
            .Item("Info4").FormatString = ""
            .Item("Info4").Width = 100
            .Item("Info4").Visible = True
            .Item("Info4").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' Note value, bound to Price, is the first of the two summed columns in this layout.
            .Item("Info5").Caption = "ارزش سفته"
            .Item("Info5").DataMember = "Price"
            ' Sum totals Price across the grid's rows, and TotalFormatString "N0" formats that
            ' total the same way as each cell.
            .Item("Info5").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.Sum
            ' "N0" is the standard .NET numeric format with group separators and no decimals. For
            ' example, with a comma as the group separator, 1500000 shows as "1,500,000" and
            ' 2500.7 shows as "2,501".
            .Item("Info5").TotalFormatString = "N0"
            .Item("Info5").FormatString = "N0"
            .Item("Info5").Width = 100
            .Item("Info5").Visible = True
            .Item("Info5").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' Note amount, bound to Tot, is summed independently of Price. The totals row
            ' therefore carries two separate sums, for example 3,000,000 under value and 2,400,000
            ' under amount.
            .Item("Info6").Caption = "مبلغ سفته"
            .Item("Info6").DataMember = "Tot"
            .Item("Info6").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.Sum
            .Item("Info6").TotalFormatString = "N0"
            .Item("Info6").FormatString = "N0"
            .Item("Info6").Width = 100
            .Item("Info6").Visible = True
            ' ColumnType stays Text even for the summed money columns. Totals and "N0" formatting
            ' are driven by AggregateFunction and the format strings, not by the column type.
            .Item("Info6").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' Code and name of the receiving person come from GN_Person_ID_C and GN_Person_ID_N,
            ' two fields for the same person. In the receipt layout these same two fields are
            ' captioned as the payer instead.
            .Item("Info7").Caption = "کد دریافت کننده"
            .Item("Info7").DataMember = "GN_Person_ID_C"
            .Item("Info7").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info7").TotalFormatString = ""
            .Item("Info7").FormatString = ""
            .Item("Info7").Width = 85
            .Item("Info7").Visible = True
            .Item("Info7").ColumnType = Janus.Windows.GridEX.ColumnType.Text


            .Item("Info8").Caption = "نام دریافت کننده"
            .Item("Info8").DataMember = "GN_Person_ID_N"
            .Item("Info8").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info8").TotalFormatString = ""
            .Item("Info8").FormatString = ""
            .Item("Info8").Width = 110
            .Item("Info8").Visible = True
            .Item("Info8").ColumnType = Janus.Windows.GridEX.ColumnType.Text


            ' Place of payment (cash box) shows the TR_Coffer_ID_N field. Only this caption's
            ' wording and the person captions differ from the receipt layout.
            .Item("Info9").Caption = "محل پرداخت-صندوق"
            .Item("Info9").DataMember = "TR_Coffer_ID_N"
            .Item("Info9").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info9").TotalFormatString = ""
            .Item("Info9").FormatString = ""
            .Item("Info9").Width = 110
            .Item("Info9").Visible = True
            .Item("Info9").ColumnType = Janus.Windows.GridEX.ColumnType.Text


            ' The "for" (Babat) column and the description column both get width 120, the widest
            ' visible columns in this layout.
            .Item("Info10").Caption = "بابت"
            .Item("Info10").DataMember = "Babat"
            .Item("Info10").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info10").TotalFormatString = ""
            .Item("Info10").FormatString = ""
            .Item("Info10").Width = 120
            .Item("Info10").Visible = True
            .Item("Info10").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' In the note layouts the visible description comes from TR_SafteH_RowDesc, not
            ' RowDesc. RowDesc is still bound, but hidden, in Info13.
            .Item("Info11").Caption = "توضیحات"
            .Item("Info11").DataMember = "TR_SafteH_RowDesc"
            .Item("Info11").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info11").TotalFormatString = ""
            .Item("Info11").FormatString = ""
            .Item("Info11").Width = 120
            .Item("Info11").Visible = True
            .Item("Info11").ColumnType = Janus.Windows.GridEX.ColumnType.Text


            ' Operation date (FDate) and operation description (RowDesc) stay bound but hidden.
            ' Switching Visible to True is enough to show them, with no rebinding needed.
            .Item("Info12").Caption = "تاریخ عملیات"
            .Item("Info12").DataMember = "FDate"
            .Item("Info12").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info12").TotalFormatString = ""
            .Item("Info12").FormatString = ""
            .Item("Info12").Width = 100
            .Item("Info12").Visible = False
            .Item("Info12").ColumnType = Janus.Windows.GridEX.ColumnType.Text


            .Item("Info13").Caption = "شرح عملیات"
            .Item("Info13").DataMember = "RowDesc"
            .Item("Info13").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info13").TotalFormatString = ""
            .Item("Info13").FormatString = ""
            .Item("Info13").Width = 120
            .Item("Info13").Visible = False
            .Item("Info13").ColumnType = Janus.Windows.GridEX.ColumnType.Text


            ' Info14 and Info15 are unused here. Caption and DataMember are set to empty strings
            ' and the column is hidden, so nothing bound by an earlier layout remains attached.
            .Item("Info14").Caption = ""
            .Item("Info14").DataMember = ""
            .Item("Info14").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info14").TotalFormatString = ""
            .Item("Info14").FormatString = ""
            .Item("Info14").Width = 100
            .Item("Info14").Visible = False
            .Item("Info14").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' The last unused slot is cleared the same way. Every one of the fifteen keys is
            ' written, so this layout fully replaces whatever configuration the columns held
            ' before.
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

#Region "Treasury ReceiveSaf"
    ''' <summary>
    ''' Lays out the grid for promissory-note receipts using exactly the bindings, aggregates,
    ''' widths and visibility of CreateGridColumns_Treasury_6. Only four captions differ: Info1
    ''' reads "receive date", Info7 and Info8 name the payer instead of the receiver, and Info9
    ''' reads "place of receipt (cash box)".
    ''' </summary>
    Private Sub CreateGridColumns_Treasury_7()
        With GridEX1.CurrentTable.Columns
            ' Receive date is bound to FDate1, the same field the payment layout shows as its
            ' payment date.
            .Item("Info1").Caption = "تاریخ دریافت"
            .Item("Info1").DataMember = "FDate1"
            ' The count aggregate sits on the first column here as in every layout in this class,
            ' so the totals row's count always appears in the leftmost bound column.
            .Item("Info1").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.Count
            .Item("Info1").TotalFormatString = ""
            .Item("Info1").FormatString = ""
            .Item("Info1").Width = 70
            .Item("Info1").Visible = True
            .Item("Info1").ColumnType = Janus.Windows.GridEX.ColumnType.Text


            ' Due date from FDate2, unchanged from the payment layout.
            .Item("Info2").Caption = "سررسید"
            .Item("Info2").DataMember = "FDate2"
            .Item("Info2").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info2").TotalFormatString = ""
            .Item("Info2").FormatString = ""
            .Item("Info2").Width = 70
            .Item("Info2").Visible = True
            .Item("Info2").ColumnType = Janus.Windows.GridEX.ColumnType.Text


            ' Series and serial columns match the payment layout in binding and width.
            .Item("Info3").Caption = "سری سفته"
            .Item("Info3").DataMember = "Seri"
            .Item("Info3").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info3").TotalFormatString = ""
            .Item("Info3").FormatString = ""
            .Item("Info3").Width = 80
            .Item("Info3").Visible = True
            .Item("Info3").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            .Item("Info4").Caption = "سریال سفته"
            .Item("Info4").DataMember = "Serial"
            .Item("Info4").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info4").TotalFormatString = ""
            .Item("Info4").FormatString = ""
            .Item("Info4").Width = 100
            .Item("Info4").Visible = True
            .Item("Info4").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' Note value (Price) with Sum and "N0". For example, rows of 1,000,000 and 500,000
            ' produce a total of "1,500,000".
            .Item("Info5").Caption = "ارزش سفته"
            .Item("Info5").DataMember = "Price"
            .Item("Info5").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.Sum
            .Item("Info5").TotalFormatString = "N0"
            .Item("Info5").FormatString = "N0"
            .Item("Info5").Width = 100
            .Item("Info5").Visible = True
            .Item("Info5").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' Note amount (Tot) is summed separately from Price. Each total only reflects its own
            ' field.
            .Item("Info6").Caption = "مبلغ سفته"
            .Item("Info6").DataMember = "Tot"
            .Item("Info6").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.Sum
            .Item("Info6").TotalFormatString = "N0"
            .Item("Info6").FormatString = "N0"
            .Item("Info6").Width = 100
            .Item("Info6").Visible = True
            .Item("Info6").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' Captioned "payer code" but bound to GN_Person_ID_C, the same field the payment
            ' layout labels as the receiver. The data decides who that person is, and only the
            ' wording changes.
            .Item("Info7").Caption = "کد پرداخت کننده"
            .Item("Info7").DataMember = "GN_Person_ID_C"
            .Item("Info7").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info7").TotalFormatString = ""
            .Item("Info7").FormatString = ""
            .Item("Info7").Width = 85
            .Item("Info7").Visible = True
            .Item("Info7").ColumnType = Janus.Windows.GridEX.ColumnType.Text


            ' Payer name from GN_Person_ID_N. It pairs with the code column above, so the two
            ' widths (85 and 110) together take the person's space.
            .Item("Info8").Caption = "نام پرداخت کننده"
            .Item("Info8").DataMember = "GN_Person_ID_N"
            .Item("Info8").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info8").TotalFormatString = ""
            .Item("Info8").FormatString = ""
            .Item("Info8").Width = 110
            .Item("Info8").Visible = True
            .Item("Info8").ColumnType = Janus.Windows.GridEX.ColumnType.Text


            ' Place of receipt (cash box), bound to TR_Coffer_ID_N as in the payment layout.
            .Item("Info9").Caption = "محل دریافت-صندوق"
            .Item("Info9").DataMember = "TR_Coffer_ID_N"
            .Item("Info9").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info9").TotalFormatString = ""
            .Item("Info9").FormatString = ""
            .Item("Info9").Width = 110
            .Item("Info9").Visible = True
            .Item("Info9").ColumnType = Janus.Windows.GridEX.ColumnType.Text


            ' "For" text from Babat, shown in both note layouts at width 120.
            .Item("Info10").Caption = "بابت"
            .Item("Info10").DataMember = "Babat"
            .Item("Info10").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info10").TotalFormatString = ""
            .Item("Info10").FormatString = ""
            .Item("Info10").Width = 120
            .Item("Info10").Visible = True
            .Item("Info10").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            .Item("Info11").Caption = "توضیحات"
            ' The note-specific description field TR_SafteH_RowDesc is shown, and RowDesc is kept
            ' hidden in Info13 below.
            .Item("Info11").DataMember = "TR_SafteH_RowDesc"
            .Item("Info11").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info11").TotalFormatString = ""
            .Item("Info11").FormatString = ""
            .Item("Info11").Width = 120
            .Item("Info11").Visible = True
            .Item("Info11").ColumnType = Janus.Windows.GridEX.ColumnType.Text


            ' Operation date and description are bound but not visible. They match the hidden
            ' columns of the payment layout, so toggling visibility affects both layouts alike
            ' only if made in both methods.
            .Item("Info12").Caption = "تاریخ عملیات"
            .Item("Info12").DataMember = "FDate"
            .Item("Info12").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info12").TotalFormatString = ""
            .Item("Info12").FormatString = ""
            .Item("Info12").Width = 100
            .Item("Info12").Visible = False
            .Item("Info12").ColumnType = Janus.Windows.GridEX.ColumnType.Text


            .Item("Info13").Caption = "شرح عملیات"
            .Item("Info13").DataMember = "RowDesc"
            .Item("Info13").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info13").TotalFormatString = ""
            .Item("Info13").FormatString = ""
            .Item("Info13").Width = 120
            .Item("Info13").Visible = False
            .Item("Info13").ColumnType = Janus.Windows.GridEX.ColumnType.Text


            ' Info14 and Info15 are cleared and hidden, leaving thirteen bound columns, eleven of
            ' them visible.
            .Item("Info14").Caption = ""
            .Item("Info14").DataMember = ""
            .Item("Info14").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info14").TotalFormatString = ""
            .Item("Info14").FormatString = ""
            .Item("Info14").Width = 100
            .Item("Info14").Visible = False
            .Item("Info14").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' Clearing the last slot completes the rewrite of all fifteen keys for this layout.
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

#Region "Treasury PayTel"
    ''' <summary>
    ''' Lays out the grid for slip-numbered payments: Info1 to Info8 are visible and bound, while
    ''' Info9 to Info15 are unbound and hidden. It matches CreateGridColumns_Treasury_9 in every
    ''' binding, width and aggregate, differing only in the payment-versus-receipt wording of Info1,
    ''' Info4, Info5 and Info6.
    ''' </summary>
    Private Sub CreateGridColumns_Treasury_8()
        With GridEX1.CurrentTable.Columns

            ' Unlike the note layouts, the date here comes from FDate, not FDate1. A data source
            ' built for the note layouts would need this field as well.
            .Item("Info1").Caption = "تاریخ پرداخت"
            .Item("Info1").DataMember = "FDate"
            ' The Count total on Info1 again gives the number of items in the totals row,
            ' unformatted.
            .Item("Info1").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.Count
            .Item("Info1").TotalFormatString = ""
            .Item("Info1").FormatString = ""
            .Item("Info1").Width = 70
            .Item("Info1").Visible = True
            .Item("Info1").ColumnType = Janus.Windows.GridEX.ColumnType.Text


            ' Slip number is bound to DocNo and sits in the second slot, where the note layouts
            ' put their due date.
            .Item("Info2").Caption = "شماره برگه"
            .Item("Info2").DataMember = "DocNo"
            .Item("Info2").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info2").TotalFormatString = ""
            .Item("Info2").FormatString = ""
            .Item("Info2").Width = 70
            .Item("Info2").Visible = True
            .Item("Info2").ColumnType = Janus.Windows.GridEX.ColumnType.Text


            ' Only one money column exists in this layout. Tot is summed and shown with "N0", so
            ' amounts of 250,000 and 750,000 give a total of "1,000,000".
            .Item("Info3").Caption = "مبلغ"
            .Item("Info3").DataMember = "Tot"
            .Item("Info3").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.Sum
            ' With TotalFormatString set alongside FormatString, the total matches the cells'
            ' grouping. An empty TotalFormatString would show the sum without group separators.
            .Item("Info3").TotalFormatString = "N0"
            .Item("Info3").FormatString = "N0"
            .Item("Info3").Width = 100
            .Item("Info3").Visible = True
            .Item("Info3").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' Receiver code and name move up to Info4 and Info5. The same fields sit in Info7 and
            ' Info8 in the note layouts, so the slot numbers are not stable across layouts.
            .Item("Info4").Caption = "کد دریافت کننده"
            .Item("Info4").DataMember = "GN_Person_ID_C"
            .Item("Info4").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info4").TotalFormatString = ""
            .Item("Info4").FormatString = ""
            .Item("Info4").Width = 85
            .Item("Info4").Visible = True
            .Item("Info4").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            .Item("Info5").Caption = "نام دریافت کننده"
            .Item("Info5").DataMember = "GN_Person_ID_N"
            .Item("Info5").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info5").TotalFormatString = ""
            .Item("Info5").FormatString = ""
            .Item("Info5").Width = 110
            .Item("Info5").Visible = True
            .Item("Info5").ColumnType = Janus.Windows.GridEX.ColumnType.Text


            ' Place of payment (cash box) from TR_Coffer_ID_N, in Info6 here instead of Info9.
            .Item("Info6").Caption = "محل پرداخت-صندوق"
            .Item("Info6").DataMember = "TR_Coffer_ID_N"
            .Item("Info6").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info6").TotalFormatString = ""
            .Item("Info6").FormatString = ""
            .Item("Info6").Width = 110
            .Item("Info6").Visible = True
            .Item("Info6").ColumnType = Janus.Windows.GridEX.ColumnType.Text


            ' The "for" text (Babat) follows the person and cash-box columns.
            .Item("Info7").Caption = "بابت"
            .Item("Info7").DataMember = "Babat"
            .Item("Info7").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info7").TotalFormatString = ""
            .Item("Info7").FormatString = ""
            .Item("Info7").Width = 120
            .Item("Info7").Visible = True
            .Item("Info7").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' The visible description here is RowDesc. This layout has no note-specific
            ' description field.
            .Item("Info8").Caption = "توضیحات"
            .Item("Info8").DataMember = "RowDesc"
            .Item("Info8").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info8").TotalFormatString = ""
            .Item("Info8").FormatString = ""
            .Item("Info8").Width = 120
            .Item("Info8").Visible = True
            .Item("Info8").ColumnType = Janus.Windows.GridEX.ColumnType.Text


            ' From Info9 on, every column is emptied and hidden. These keys still carry bindings
            ' from a note layout if one ran before, so resetting them is what detaches those
            ' fields.
            .Item("Info9").Caption = ""
            .Item("Info9").DataMember = ""
            .Item("Info9").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info9").TotalFormatString = ""
            .Item("Info9").FormatString = ""
            .Item("Info9").Width = 110
            .Item("Info9").Visible = False
            .Item("Info9").ColumnType = Janus.Windows.GridEX.ColumnType.Text


            ' Info10 is unbound and hidden, like the other spare slots.
            .Item("Info10").Caption = ""
            .Item("Info10").DataMember = ""
            .Item("Info10").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info10").TotalFormatString = ""
            .Item("Info10").FormatString = ""
            .Item("Info10").Width = 120
            .Item("Info10").Visible = False
            .Item("Info10").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' Info11 previously held the note description in the note layouts and is cleared here.
            .Item("Info11").Caption = ""
            .Item("Info11").DataMember = ""
            .Item("Info11").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info11").TotalFormatString = ""
            .Item("Info11").FormatString = ""
            .Item("Info11").Width = 120
            .Item("Info11").Visible = False
            .Item("Info11").ColumnType = Janus.Windows.GridEX.ColumnType.Text


            ' Info12 and Info13 held the hidden operation date and description in the note
            ' layouts. Here they are unbound as well as hidden.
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


            ' The remaining two slots are cleared, leaving eight bound, visible columns.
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
#End Region

#Region "Treasury ReceiveTel"
    ''' <summary>
    ''' Lays out the grid for slip-numbered receipts with the same bindings, aggregates, widths and
    ''' visibility as CreateGridColumns_Treasury_8. Only the captions of Info1, Info4, Info5 and
    ''' Info6 change from payment wording to receipt wording.
    ''' </summary>
    Private Sub CreateGridColumns_Treasury_9()
        With GridEX1.CurrentTable.Columns

            ' Receive date from FDate, the same field the payment layout shows as its payment
            ' date.
            .Item("Info1").Caption = "تاریخ دریافت"
            .Item("Info1").DataMember = "FDate"
            .Item("Info1").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.Count
            .Item("Info1").TotalFormatString = ""
            .Item("Info1").FormatString = ""
            .Item("Info1").Width = 70
            .Item("Info1").Visible = True
            .Item("Info1").ColumnType = Janus.Windows.GridEX.ColumnType.Text


            ' Slip number from DocNo, width 70 like the date column before it.
            .Item("Info2").Caption = "شماره برگه"
            .Item("Info2").DataMember = "DocNo"
            .Item("Info2").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info2").TotalFormatString = ""
            .Item("Info2").FormatString = ""
            .Item("Info2").Width = 70
            .Item("Info2").Visible = True
            .Item("Info2").ColumnType = Janus.Windows.GridEX.ColumnType.Text


            .Item("Info3").Caption = "مبلغ"
            ' Tot is the only summed column. Its total in the totals row uses "N0", the same
            ' format as its cells.
            .Item("Info3").DataMember = "Tot"
            .Item("Info3").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.Sum
            .Item("Info3").TotalFormatString = "N0"
            .Item("Info3").FormatString = "N0"
            .Item("Info3").Width = 100
            .Item("Info3").Visible = True
            .Item("Info3").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' Payer code, bound to GN_Person_ID_C. It is the same field the payment layout
            ' captions as the receiver code.
            .Item("Info4").Caption = "کد پرداخت کننده"
            .Item("Info4").DataMember = "GN_Person_ID_C"
            .Item("Info4").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info4").TotalFormatString = ""
            .Item("Info4").FormatString = ""
            .Item("Info4").Width = 85
            .Item("Info4").Visible = True
            .Item("Info4").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' Payer name from GN_Person_ID_N, width 110.
            .Item("Info5").Caption = "نام پرداخت کننده"
            .Item("Info5").DataMember = "GN_Person_ID_N"
            .Item("Info5").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info5").TotalFormatString = ""
            .Item("Info5").FormatString = ""
            .Item("Info5").Width = 110
            .Item("Info5").Visible = True
            .Item("Info5").ColumnType = Janus.Windows.GridEX.ColumnType.Text


            ' Place of receipt (cash box) from TR_Coffer_ID_N.
            .Item("Info6").Caption = "محل دریافت-صندوق"
            .Item("Info6").DataMember = "TR_Coffer_ID_N"
            .Item("Info6").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info6").TotalFormatString = ""
            .Item("Info6").FormatString = ""
            .Item("Info6").Width = 110
            .Item("Info6").Visible = True
            .Item("Info6").ColumnType = Janus.Windows.GridEX.ColumnType.Text


            ' The "for" text from Babat, width 120.
            .Item("Info7").Caption = "بابت"
            .Item("Info7").DataMember = "Babat"
            .Item("Info7").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info7").TotalFormatString = ""
            .Item("Info7").FormatString = ""
            .Item("Info7").Width = 120
            .Item("Info7").Visible = True
            .Item("Info7").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' Description from RowDesc, the last visible and bound column in this layout.
            .Item("Info8").Caption = "توضیحات"
            .Item("Info8").DataMember = "RowDesc"
            .Item("Info8").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info8").TotalFormatString = ""
            .Item("Info8").FormatString = ""
            .Item("Info8").Width = 120
            .Item("Info8").Visible = True
            .Item("Info8").ColumnType = Janus.Windows.GridEX.ColumnType.Text


            ' Info9 onward are emptied and hidden, which removes any binding left by a note layout
            ' that used these slots.
            .Item("Info9").Caption = ""
            .Item("Info9").DataMember = ""
            .Item("Info9").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info9").TotalFormatString = ""
            .Item("Info9").FormatString = ""
            .Item("Info9").Width = 110
            .Item("Info9").Visible = False
            .Item("Info9").ColumnType = Janus.Windows.GridEX.ColumnType.Text


            ' Info10 is cleared, and its caption is empty so nothing shows even if visibility is
            ' later turned on.
            .Item("Info10").Caption = ""
            .Item("Info10").DataMember = ""
            .Item("Info10").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info10").TotalFormatString = ""
            .Item("Info10").FormatString = ""
            .Item("Info10").Width = 120
            .Item("Info10").Visible = False
            .Item("Info10").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' Info11 is cleared and hidden.
            .Item("Info11").Caption = ""
            .Item("Info11").DataMember = ""
            .Item("Info11").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info11").TotalFormatString = ""
            .Item("Info11").FormatString = ""
            .Item("Info11").Width = 120
            .Item("Info11").Visible = False
            .Item("Info11").ColumnType = Janus.Windows.GridEX.ColumnType.Text


            ' Info12 and Info13 are cleared. In this layout they carry no hidden fields, unlike in
            ' the note layouts.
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


            ' Info14 is cleared and hidden.
            .Item("Info14").Caption = ""
            .Item("Info14").DataMember = ""
            .Item("Info14").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info14").TotalFormatString = ""
            .Item("Info14").FormatString = ""
            .Item("Info14").Width = 100
            .Item("Info14").Visible = False
            .Item("Info14").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' The final slot is reset, so all fifteen keys end in a known state for this layout.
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
End Class
