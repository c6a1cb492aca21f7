' Four private methods of the AC_FrmAutoDoc form turn the same fifteen GridEX columns, keyed Info1
' to Info15, into one of four layouts: received cheques, cheque operations, received promissory
' notes and paid promissory notes. None of them adds or removes a column. Each one rewrites the
' caption, bound field, aggregate, both format strings, width, visibility and column type of every
' slot, so the grid's shape after a call depends only on the last method that ran. That means they
' can be called in any order, but the columns must exist first. A field often sits in a different
' slot from one layout to the next, so a slot key alone does not tell you what a column holds.
Option Explicit On
Imports Janus.Windows.GridEX
Partial Public Class AC_FrmAutoDoc
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Layout for received cheques, with 12 visible columns and Info13 to Info15 hidden. Every
    ''' property of all 15 columns is assigned because the other layouts share the same columns, and
    ''' anything left unset would carry over from whichever layout ran before. For example, after
    ''' Treasury_4 Info6 sums "Tot", so without the explicit None here the cheque-number column
    ''' would show a sum.
    ''' </summary>
    Private Sub CreateGridColumns_Treasury_2()
        ' Columns are looked up by key, so Info1 to Info15 must already exist in CurrentTable.
        ' This method only reconfigures them and adds none.
        With Me.GridEX1.CurrentTable.Columns

            ' Info1 is bound to FDate1 in all four layouts, and only Treasury_5 changes its
            ' caption. A change to the date column therefore has to be repeated in each method to
            ' keep the layouts consistent.
            With .Item("Info1")
                .Caption = "تاریخ دریافت"
                .DataMember = "FDate1"
                ' Count on the first column puts the number of rows in the totals row, under a
                ' date column that could not be summed. Every layout keeps this on Info1.
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.Count
                ' Empty format strings clear any N0 that an earlier layout left on this column.
                .TotalFormatString = ""
                .FormatString = ""
                ' Width is reset on every call as well. Info4, for example, is 110 wide in the
                ' cheque layouts but 100 in the note layouts, so dropping a width line would leave
                ' whatever the previous layout set.
                .Width = 70
                .Visible = True
                ' ColumnType is Text on every slot in all four methods, including the summed
                ' amount columns. Assigning it each time keeps every method a full description of
                ' each column.
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            ' Info2 holds FDate2 under the same caption in all four layouts, and none of them sets
            ' an aggregate on it. Its None line only matters if a layout that sums Info2 is ever
            ' added.
            With .Item("Info2")
                .Caption = "سررسید"
                .DataMember = "FDate2"
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 70
                .Visible = True
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With

            ' In the note layouts this slot is bound to Seri instead of BankName. The DataMember
            ' line is what switches the column's content, while the caption line only relabels it.
            With .Item("Info3")
                .Caption = "نام بانک"
                .DataMember = "BankName"
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 80
                .Visible = True
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            ' Info4 holds the branch name here but Serial in the note layouts. The same field
            ' therefore appears in Info4 for notes and in Info6 for cheques.
            With .Item("Info4")
                .Caption = "نام شعبه"
                .DataMember = "ShobeName"
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 110
                .Visible = True
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            ' In both note layouts Info5 sums Price with N0. The None and the empty formats here
            ' are what remove that total and formatting when the grid switches back from a note
            ' layout to cheques.
            With .Item("Info5")
                .Caption = "شماره حساب"
                .DataMember = "BankAccountNo"
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 80
                .Visible = True
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            ' The cheque number comes from Serial, the same field that the note layouts put in
            ' Info4. Only the slot and the caption differ.
            With .Item("Info6")
                .Caption = "شماره چک"
                .DataMember = "Serial"
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 80
                .Visible = True
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            ' Tot feeds this column here, but it feeds Info6 in the note layouts. Code that reads
            ' a row's amount by slot key has to know which layout is active.
            With .Item("Info7")
                .Caption = "مبلغ چک"
                .DataMember = "Tot"
                ' The cheque amount is the only summed column here, so the totals row holds the
                ' row count under Info1 and the total amount under Info7.
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.Sum
                ' N0 shows whole numbers with the culture's group separator, so 1234567.4 appears
                ' as 1,234,567 in an English culture. Fractions are rounded off in both the cells
                ' and the total.
                .TotalFormatString = "N0"
                .FormatString = "N0"
                .Width = 100
                .Visible = True
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            ' From the payer code onward, each field sits one slot later than in the note layouts.
            ' GN_Person_ID_C is in Info8 here and in Info7 there.
            With .Item("Info8")
                .Caption = "کد پرداخت کننده"
                .DataMember = "GN_Person_ID_C"
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 85
                .Visible = True
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            ' The payer name uses GN_Person_ID_N, which is in Info9 for cheques and in Info8 for
            ' notes.
            With .Item("Info9")
                .Caption = "نام پرداخت کننده"
                .DataMember = "GN_Person_ID_N"
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 110
                .Visible = True
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            ' TR_Coffer_ID_N is bound in Info10 for cheques and in Info9 for notes. Only
            ' Treasury_5 labels it as a payment location instead of a receipt location.
            With .Item("Info10")
                .Caption = "محل دریافت-صندوق"
                .DataMember = "TR_Coffer_ID_N"
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 110
                .Visible = True
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            ' Babat sits in Info11 in both cheque layouts and in Info10 in both note layouts,
            ' always 120 wide.
            With .Item("Info11")
                .Caption = "بابت"
                .DataMember = "Babat"
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 120
                .Visible = True
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            ' Plain RowDesc works here because this layout has no operation-description column.
            ' Treasury_3 binds RowDesc to Info14 and moves this slot to TR_ChequeRecH_RowDesc.
            With .Item("Info12")
                .Caption = "توضیحات"
                .DataMember = "RowDesc"
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 120
                .Visible = True
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            ' Unused slots get an empty DataMember as well as being hidden, so no field name from
            ' a previous layout stays bound to them.
            With .Item("Info13")
                ' Clearing the caption as well as hiding the column removes the operation-date
                ' caption that Treasury_3 gives Info13.
                .Caption = ""
                .DataMember = ""
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                ' Hidden slots still get a fixed width of 100, so every property of the column
                ' ends up the same whatever layout came before.
                .Width = 100
                .Visible = False
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            ' Info14 is visible only in Treasury_3, where it shows RowDesc. Clearing its
            ' DataMember here keeps that binding from staying alive alongside Info12.
            With .Item("Info14")
                .Caption = ""
                .DataMember = ""
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 100
                .Visible = False
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            ' Info15 is hidden, with no caption and no field, in all four layouts.
            With .Item("Info15")
                .Caption = ""
                .DataMember = ""
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 100
                .Visible = False
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
        End With
    End Sub

    ''' <summary>
    ''' Layout for cheque operations. It has the same first 11 columns as received cheques, plus the
    ''' operation date and description in Info13 and Info14, which leaves only Info15 hidden.
    ''' </summary>
    Private Sub CreateGridColumns_Treasury_3()
        ' Info1 to Info11 are set exactly as in Treasury_2, field for field and width for width. A
        ' change to any of these shared columns has to be made in both methods, or the two cheque
        ' views will drift apart.
        With Me.GridEX1.CurrentTable.Columns

            With .Item("Info1")
                .Caption = "تاریخ دریافت"
                .DataMember = "FDate1"
                ' Count here counts the rows bound to the grid, so with three rows the totals row
                ' shows 3 under Info1.
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.Count
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 70
                .Visible = True
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            With .Item("Info2")
                .Caption = "سررسید"
                .DataMember = "FDate2"
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 70
                .Visible = True
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With

            With .Item("Info3")
                .Caption = "نام بانک"
                .DataMember = "BankName"
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 80
                .Visible = True
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            With .Item("Info4")
                .Caption = "نام شعبه"
                .DataMember = "ShobeName"
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 110
                .Visible = True
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            With .Item("Info5")
                .Caption = "شماره حساب"
                .DataMember = "BankAccountNo"
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 80
                .Visible = True
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            With .Item("Info6")
                .Caption = "شماره چک"
                .DataMember = "Serial"
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 80
                .Visible = True
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            With .Item("Info7")
                .Caption = "مبلغ چک"
                .DataMember = "Tot"
                ' Sum adds Tot over every row in the grid. Rows of 1,000,000, 2,500,000 and
                ' 500,000 show 4,000,000 under Info7, beside a count of 3 under Info1.
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.Sum
                .TotalFormatString = "N0"
                .FormatString = "N0"
                .Width = 100
                .Visible = True
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            With .Item("Info8")
                .Caption = "کد پرداخت کننده"
                .DataMember = "GN_Person_ID_C"
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 85
                .Visible = True
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            With .Item("Info9")
                .Caption = "نام پرداخت کننده"
                .DataMember = "GN_Person_ID_N"
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 110
                .Visible = True
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            With .Item("Info10")
                .Caption = "محل دریافت-صندوق"
                .DataMember = "TR_Coffer_ID_N"
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 110
                .Visible = True
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            With .Item("Info11")
                .Caption = "بابت"
                .DataMember = "Babat"
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 120
                .Visible = True
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            ' In this layout RowDesc is bound to the operation description in Info14, so the
            ' cheque's own note comes from TR_ChequeRecH_RowDesc instead. Binding both columns to
            ' RowDesc would show the same text twice.
            With .Item("Info12")
                .Caption = "توضیحات"
                .DataMember = "TR_ChequeRecH_RowDesc"
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 120
                .Visible = True
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With

            ' The operation date is bound to FDate, which is separate from FDate1 and FDate2 shown
            ' in Info1 and Info2.
            With .Item("Info13")
                .Caption = "تاریخ عملیات"
                .DataMember = "FDate"
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 100
                ' Info13 is shown only in this layout. The other three methods hide it and clear
                ' its binding, so FDate appears in no other view.
                .Visible = True
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With

            ' In the other layouts RowDesc sits in Info12 or Info11. Here it moves to the last
            ' visible slot, and that move is why Info12 needs a different field.
            With .Item("Info14")
                .Caption = "شرح عملیات"
                .DataMember = "RowDesc"
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 120
                .Visible = True
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With

            ' Info15 is the one slot this layout leaves unused. It is cleared and hidden the same
            ' way as in the other layouts.
            With .Item("Info15")
                .Caption = ""
                .DataMember = ""
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 100
                .Visible = False
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
        End With
    End Sub
    ''' <summary>
    ''' Layout for received promissory notes, with 11 visible columns and Info12 to Info15 hidden.
    ''' The bank, branch and account columns of the cheque layouts are replaced by the note's
    ''' series, serial and value. As a result, everything from the amount onward sits one slot
    ''' earlier than for cheques, and the same key holds a different field here: Info6 is the amount
    ''' and Info7 is the payer code.
    ''' </summary>
    Private Sub CreateGridColumns_Treasury_4()
        ' Info1 and Info2 match the cheque layouts, but from Info3 onward the slots hold note
        ' fields or shifted cheque fields. Every property is therefore set again on all fifteen
        ' columns.
        With Me.GridEX1.CurrentTable.Columns

            With .Item("Info1")
                .Caption = "تاریخ دریافت"
                .DataMember = "FDate1"
                ' The count stays on Info1, so the totals row reads the number of notes, then the
                ' Price total under Info5 and the Tot total under Info6.
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.Count
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 70
                .Visible = True
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            With .Item("Info2")
                .Caption = "سررسید"
                .DataMember = "FDate2"
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 70
                .Visible = True
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With

            ' Seri replaces BankName in this slot. Its None aggregate and empty formats match what
            ' the cheque layouts set for Info3.
            With .Item("Info3")
                .Caption = "سری سفته"
                .DataMember = "Seri"
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 80
                .Visible = True
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            ' Serial is the same field the cheque layouts show as the cheque number in Info6. It
            ' moves here to Info4 and is 100 wide instead of 80.
            With .Item("Info4")
                .Caption = "سریال سفته"
                .DataMember = "Serial"
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 100
                .Visible = True
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            ' Two columns are summed in this layout, Price and Tot, so the totals row carries two
            ' separate sums beside the row count.
            With .Item("Info5")
                .Caption = "ارزش سفته"
                .DataMember = "Price"
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.Sum
                .TotalFormatString = "N0"
                ' Both cells and total use N0. A Price of 2500000.6 shows as 2,500,001 in an
                ' English culture, and the total rounds the same way.
                .FormatString = "N0"
                .Width = 100
                .Visible = True
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            ' This Sum on Tot sets the aggregate that the cheque layouts clear on Info6. For two
            ' notes of 1,000,000 and 3,000,000 the totals row shows 4,000,000 here.
            With .Item("Info6")
                .Caption = "مبلغ سفته"
                .DataMember = "Tot"
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.Sum
                .TotalFormatString = "N0"
                .FormatString = "N0"
                .Width = 100
                .Visible = True
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            ' In the cheque layouts this column summed the cheque amount. Setting None here is
            ' what stops the payer code from being totalled.
            With .Item("Info7")
                .Caption = "کد پرداخت کننده"
                .DataMember = "GN_Person_ID_C"
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 85
                .Visible = True
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            ' GN_Person_ID_N moves from Info9 in the cheque layouts to Info8 here, with the same
            ' 110 width.
            With .Item("Info8")
                .Caption = "نام پرداخت کننده"
                .DataMember = "GN_Person_ID_N"
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 110
                .Visible = True
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            ' The coffer field keeps its receipt caption here. Treasury_5 binds the same field and
            ' changes only the caption.
            With .Item("Info9")
                .Caption = "محل دریافت-صندوق"
                .DataMember = "TR_Coffer_ID_N"
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 110
                .Visible = True
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            ' Babat moves one slot earlier than in the cheque layouts but keeps its 120 width.
            With .Item("Info10")
                .Caption = "بابت"
                .DataMember = "Babat"
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 120
                .Visible = True
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            ' RowDesc is bound only here in this layout, and Info14 is cleared below. Without
            ' that, switching from Treasury_3 would show the description twice.
            With .Item("Info11")
                .Caption = "توضیحات"
                .DataMember = "RowDesc"
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 120
                .Visible = True
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            ' Hidden slots start at Info12 here rather than Info13, because the note layouts have
            ' one column fewer than received cheques.
            With .Item("Info12")
                .Caption = ""
                ' The empty DataMember drops the RowDesc binding of Treasury_2, or
                ' TR_ChequeRecH_RowDesc of Treasury_3, from this slot.
                .DataMember = ""
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 100
                .Visible = False
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            ' This clears the FDate operation date that Treasury_3 shows in Info13.
            With .Item("Info13")
                .Caption = ""
                .DataMember = ""
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 100
                .Visible = False
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            ' This clears the operation description that Treasury_3 binds to RowDesc. Left bound,
            ' it would repeat the text already shown in Info11.
            With .Item("Info14")
                .Caption = ""
                .DataMember = ""
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 100
                .Visible = False
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            ' Info15 is hidden and unbound, as in every layout.
            With .Item("Info15")
                .Caption = ""
                .DataMember = ""
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 100
                .Visible = False
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
        End With
    End Sub

    ''' <summary>
    ''' Layout for paid promissory notes. It uses the same fields in the same slots as Treasury_4,
    ''' with the captions turned round for the paying side: payment date, receiver code and name,
    ''' and payment location.
    ''' </summary>
    Private Sub CreateGridColumns_Treasury_5()
        ' Only the captions of Info1, Info7, Info8 and Info9 differ from Treasury_4. Bindings,
        ' aggregates, format strings and widths are identical, so a change to a note column has to
        ' be made in both methods.
        With Me.GridEX1.CurrentTable.Columns

            With .Item("Info1")
                ' FDate1 is the same field that the other three layouts caption as the receipt
                ' date. Only the label reads as the payment date here.
                .Caption = "تاریخ پرداخت"
                .DataMember = "FDate1"
                ' The row count stays on Info1, as in every layout.
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.Count
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 70
                .Visible = True
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            With .Item("Info2")
                .Caption = "سررسید"
                .DataMember = "FDate2"
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 70
                .Visible = True
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With

            ' Seri and Serial in Info3 and Info4 match Treasury_4 exactly.
            With .Item("Info3")
                .Caption = "سری سفته"
                .DataMember = "Seri"
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 80
                .Visible = True
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            With .Item("Info4")
                .Caption = "سریال سفته"
                .DataMember = "Serial"
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 100
                .Visible = True
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            With .Item("Info5")
                .Caption = "ارزش سفته"
                .DataMember = "Price"
                ' Price is summed with N0 exactly as in Treasury_4, so the totals row still
                ' carries two separate sums.
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.Sum
                .TotalFormatString = "N0"
                .FormatString = "N0"
                .Width = 100
                .Visible = True
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            With .Item("Info6")
                .Caption = "مبلغ سفته"
                .DataMember = "Tot"
                ' Tot is summed in Info6, the same slot as for received notes. Switching between
                ' the two note layouts does not move the amount column.
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.Sum
                .TotalFormatString = "N0"
                .FormatString = "N0"
                .Width = 100
                .Visible = True
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            ' This is the same GN_Person_ID_C field as the payer column in Treasury_4, and only
            ' the caption differs. Whether the grid reads as payer or receiver therefore depends
            ' on which layout method was called, not on the data.
            With .Item("Info7")
                .Caption = "کد دریافت کننده"
                .DataMember = "GN_Person_ID_C"
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 85
                .Visible = True
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            With .Item("Info8")
                ' GN_Person_ID_N is captioned as the receiver's name here. The binding is the same
                ' as the payer-name column in Treasury_4.
                .Caption = "نام دریافت کننده"
                .DataMember = "GN_Person_ID_N"
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 110
                .Visible = True
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            With .Item("Info9")
                ' The TR_Coffer_ID_N binding is unchanged from the received-note layout. Only the
                ' caption switches from receipt location to payment location.
                .Caption = "محل پرداخت-صندوق"
                .DataMember = "TR_Coffer_ID_N"
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 110
                .Visible = True
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            ' Babat and RowDesc stay in Info10 and Info11, unchanged from Treasury_4.
            With .Item("Info10")
                .Caption = "بابت"
                .DataMember = "Babat"
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 120
                .Visible = True
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            With .Item("Info11")
                .Caption = "توضیحات"
                .DataMember = "RowDesc"
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 120
                .Visible = True
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            ' Info12 to Info15 are hidden and unbound, which clears anything a cheque layout left
            ' in them.
            With .Item("Info12")
                .Caption = ""
                .DataMember = ""
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 100
                .Visible = False
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            ' This removes the operation date that Info13 shows after Treasury_3.
            With .Item("Info13")
                .Caption = ""
                .DataMember = ""
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 100
                .Visible = False
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            ' This removes the operation-description binding that Info14 holds after Treasury_3.
            With .Item("Info14")
                .Caption = ""
                .DataMember = ""
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 100
                .Visible = False
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
            ' Info15 ends hidden and unbound, so no layout leaves a visible column in it.
            With .Item("Info15")
                .Caption = ""
                .DataMember = ""
                .AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
                .TotalFormatString = ""
                .FormatString = ""
                .Width = 100
                .Visible = False
                .ColumnType = Janus.Windows.GridEX.ColumnType.Text
            End With
        End With
    End Sub

End Class
