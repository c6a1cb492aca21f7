' Configures four column layouts for the GridEX1 grid. Each layout writes caption, bound data
' field, aggregate, format strings, width, visibility and column type onto the same fifteen
' existing columns, keyed Info1 through Info15. The methods only relabel and rebind these fixed
' slots and never add or remove columns, so the grid must already hold all fifteen keys before any
' layout is applied. Every method assigns every property of every slot, so applying a layout fully
' replaces whatever an earlier layout left behind. Slots a layout does not need get an empty
' caption and an empty data field, and are hidden.
Partial Class AC_FrmAutoDoc
    Inherits System.Windows.Forms.Form


#Region "CreatGridColumns_Treasury"
    ''' <summary>
    ''' Layout with nine bound slots: registration date, draft number, amount, account number,
    ''' account name, depositor code, depositor name, a hidden purpose field and the description.
    ''' Slots 10 to 15 are unbound and hidden. This layout and Treasury_17 are the only two shown
    ''' here that carry an amount column with a Sum total.
    ''' </summary>
    Private Sub CreateGridColumns_Treasury_14()
        ' Every assignment goes to the columns of CurrentTable, so only the table the grid is
        ' showing at that moment is reconfigured. Each .Item call looks up a column by its key,
        ' which assumes the keys Info1 to Info15 exist in that table.
        With GridEX1.CurrentTable.Columns
            ' Caption reads "registration date", the same wording Treasury_17 uses for its first
            ' slot.
            .Item("Info1").Caption = "تاریخ ثبت"
            ' Binds to FDate1, while the other three layouts bind slot 1 to FDate. The data given
            ' to the grid with this layout has to supply a field of exactly this name for the
            ' column to show values.
            .Item("Info1").DataMember = "FDate1"
            ' Slot 1 carries the Count aggregate in all four layouts, so the total row shows a
            ' count under the first column. For example, twelve loaded rows show 12 there.
            .Item("Info1").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.Count
            ' Empty format strings leave values in their default text form. Within this layout,
            ' only the amount slot sets a format.
            .Item("Info1").TotalFormatString = ""
            .Item("Info1").FormatString = ""
            .Item("Info1").Width = 70
            .Item("Info1").Visible = True
            .Item("Info1").ColumnType = Janus.Windows.GridEX.ColumnType.Text
            ' Caption "draft number", bound to Serial. Its aggregate is None, so no total is
            ' computed for it.
            .Item("Info2").Caption = "شماره حواله"
            .Item("Info2").DataMember = "Serial"
            .Item("Info2").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info2").TotalFormatString = ""
            .Item("Info2").FormatString = ""
            .Item("Info2").Width = 70
            .Item("Info2").Visible = True
            .Item("Info2").ColumnType = Janus.Windows.GridEX.ColumnType.Text
            ' Caption "amount", bound to Tot. This slot is the only one in this layout that
            ' produces a numeric total.
            .Item("Info3").Caption = "مبلغ"
            .Item("Info3").DataMember = "Tot"
            ' Sum totals Tot across the rows. For example, rows of 1500000 and 250000 give a total
            ' of 1750000 in the total row.
            .Item("Info3").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.Sum
            ' N0 is the standard .NET numeric format with group separators and no decimals,
            ' applied here to the total and on the next line to each cell. With it, 1750000 shows
            ' as 1,750,000, and the separator character depends on the current culture.
            .Item("Info3").TotalFormatString = "N0"
            .Item("Info3").FormatString = "N0"
            .Item("Info3").Width = 100
            .Item("Info3").Visible = True
            .Item("Info3").ColumnType = Janus.Windows.GridEX.ColumnType.Text
            ' Caption "account number", bound to TR_BankAccount_ID_C. Slot 5 pairs it with
            ' TR_BankAccount_ID_N under "account name", and Treasury_17 uses the same pair in the
            ' same two slots.
            .Item("Info4").Caption = "شماره حساب"
            .Item("Info4").DataMember = "TR_BankAccount_ID_C"
            .Item("Info4").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info4").TotalFormatString = ""
            .Item("Info4").FormatString = ""
            .Item("Info4").Width = 85
            .Item("Info4").Visible = True
            .Item("Info4").ColumnType = Janus.Windows.GridEX.ColumnType.Text
            ' Account name slot, 110 wide, following the account number slot.
            .Item("Info5").Caption = "نام حساب"
            .Item("Info5").DataMember = "TR_BankAccount_ID_N"
            .Item("Info5").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info5").TotalFormatString = ""
            .Item("Info5").FormatString = ""
            .Item("Info5").Width = 110
            .Item("Info5").Visible = True
            .Item("Info5").ColumnType = Janus.Windows.GridEX.ColumnType.Text
            ' Caption "depositor code", bound to GN_Person_ID_C, with the matching name field
            ' GN_Person_ID_N in slot 7. Among the layouts shown, only this one binds the depositor
            ' fields; Treasury_17 puts a deposit type in slot 6 instead.
            .Item("Info6").Caption = "کد واریز کننده"
            .Item("Info6").DataMember = "GN_Person_ID_C"
            .Item("Info6").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info6").TotalFormatString = ""
            .Item("Info6").FormatString = ""
            .Item("Info6").Width = 110
            .Item("Info6").Visible = True
            .Item("Info6").ColumnType = Janus.Windows.GridEX.ColumnType.Text
            .Item("Info7").Caption = "نام واریز کننده"
            .Item("Info7").DataMember = "GN_Person_ID_N"
            .Item("Info7").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info7").TotalFormatString = ""
            .Item("Info7").FormatString = ""
            .Item("Info7").Width = 120
            .Item("Info7").Visible = True
            .Item("Info7").ColumnType = Janus.Windows.GridEX.ColumnType.Text
            .Item("Info8").Caption = "بابت"
            .Item("Info8").DataMember = "Babat"
            .Item("Info8").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info8").TotalFormatString = ""
            .Item("Info8").FormatString = ""
            .Item("Info8").Width = 120
            .Item("Info8").Visible = False
            .Item("Info8").ColumnType = Janus.Windows.GridEX.ColumnType.Text
            ' Caption "description", bound to RowDesc. This is the last visible slot in this
            ' layout.
            .Item("Info9").Caption = "توضیحات"
            .Item("Info9").DataMember = "RowDesc"
            .Item("Info9").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info9").TotalFormatString = ""
            .Item("Info9").FormatString = ""
            .Item("Info9").Width = 120
            .Item("Info9").Visible = True
            .Item("Info9").ColumnType = Janus.Windows.GridEX.ColumnType.Text
            ' Slots 10 to 15 are cleared and hidden. Setting an empty caption and an empty
            ' DataMember leaves them unbound, and writing these values again here removes any
            ' binding that a previously applied layout placed on these keys.
            .Item("Info10").Caption = ""
            .Item("Info10").DataMember = ""
            .Item("Info10").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info10").TotalFormatString = ""
            .Item("Info10").FormatString = ""
            ' Widths are still assigned although the slot is hidden: 120 for slots 10 and 11, and
            ' 100 for slots 12 to 15.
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
    ''' Layout with five visible bound slots: date, sheet number, sheet type, purpose and
    ''' description. It has no amount column, so only the Count on slot 1 appears in the total row.
    ''' Slots 6 to 15 are unbound and hidden.
    ''' </summary>
    Private Sub CreateGridColumns_Treasury_15()
        ' As in the other layouts, only the current table of GridEX1 is touched. If another table
        ' becomes current, it keeps its own column settings.
        With GridEX1.CurrentTable.Columns
            ' Caption "date", bound to FDate. Slot 1 again carries the Count aggregate, so the
            ' total row gives the number of rows shown.
            .Item("Info1").Caption = "تاریخ"
            .Item("Info1").DataMember = "FDate"
            .Item("Info1").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.Count
            .Item("Info1").TotalFormatString = ""
            .Item("Info1").FormatString = ""
            .Item("Info1").Width = 70
            .Item("Info1").Visible = True
            .Item("Info1").ColumnType = Janus.Windows.GridEX.ColumnType.Text
            ' Caption "sheet number", bound to DocNo. Treasury_16 and Treasury_17 bind slot 2 in
            ' the same way.
            .Item("Info2").Caption = "شماره برگه"
            .Item("Info2").DataMember = "DocNo"
            .Item("Info2").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info2").TotalFormatString = ""
            .Item("Info2").FormatString = ""
            .Item("Info2").Width = 70
            .Item("Info2").Visible = True
            .Item("Info2").ColumnType = Janus.Windows.GridEX.ColumnType.Text
            ' Caption "sheet type", bound to TR_Fix_RecPayHType_ID_N. At 150 it is the widest slot
            ' in this layout.
            .Item("Info3").Caption = "نوع برگه"
            .Item("Info3").DataMember = "TR_Fix_RecPayHType_ID_N"
            .Item("Info3").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info3").TotalFormatString = ""
            .Item("Info3").FormatString = ""
            .Item("Info3").Width = 150
            .Item("Info3").Visible = True
            .Item("Info3").ColumnType = Janus.Windows.GridEX.ColumnType.Text
            ' Purpose text (Babat) is visible here, whereas in Treasury_14 it sits hidden in slot
            ' 8.
            .Item("Info4").Caption = "بابت"
            .Item("Info4").DataMember = "Babat"
            .Item("Info4").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info4").TotalFormatString = ""
            .Item("Info4").FormatString = ""
            .Item("Info4").Width = 120
            .Item("Info4").Visible = True
            .Item("Info4").ColumnType = Janus.Windows.GridEX.ColumnType.Text
            ' Description slot bound to RowDesc. From slot 6 onward, this layout binds nothing.
            .Item("Info5").Caption = "توضیحات"
            .Item("Info5").DataMember = "RowDesc"
            .Item("Info5").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info5").TotalFormatString = ""
            .Item("Info5").FormatString = ""
            .Item("Info5").Width = 120
            .Item("Info5").Visible = True
            .Item("Info5").ColumnType = Janus.Windows.GridEX.ColumnType.Text
            ' Slot 6 is a depositor code in Treasury_14 and a deposit type in Treasury_17.
            ' Clearing its Caption and DataMember here stops either binding from carrying over
            ' when the grid switches to this layout.
            .Item("Info6").Caption = ""
            .Item("Info6").DataMember = ""
            .Item("Info6").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info6").TotalFormatString = ""
            .Item("Info6").FormatString = ""
            .Item("Info6").Width = 110
            .Item("Info6").Visible = False
            .Item("Info6").ColumnType = Janus.Windows.GridEX.ColumnType.Text
            .Item("Info7").Caption = ""
            .Item("Info7").DataMember = ""
            .Item("Info7").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info7").TotalFormatString = ""
            .Item("Info7").FormatString = ""
            .Item("Info7").Width = 120
            .Item("Info7").Visible = False
            .Item("Info7").ColumnType = Janus.Windows.GridEX.ColumnType.Text
            .Item("Info8").Caption = ""
            .Item("Info8").DataMember = ""
            .Item("Info8").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info8").TotalFormatString = ""
            .Item("Info8").FormatString = ""
            .Item("Info8").Width = 120
            .Item("Info8").Visible = False
            .Item("Info8").ColumnType = Janus.Windows.GridEX.ColumnType.Text
            .Item("Info9").Caption = ""
            .Item("Info9").DataMember = ""
            .Item("Info9").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info9").TotalFormatString = ""
            .Item("Info9").FormatString = ""
            .Item("Info9").Width = 120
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
            ' Info15 is the highest key any layout addresses. Every layout here writes all fifteen
            ' slots, from Info1 to Info15.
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
    ''' Assigns exactly the same caption, field, aggregate, format, width and visibility to all
    ''' fifteen slots as Treasury_15, checked slot by slot, so the two methods produce identical
    ''' grids. Editing one method leaves the other unchanged.
    ''' </summary>
    Private Sub CreateGridColumns_Treasury_16()
        ' Targets the current table of GridEX1, as the other three layouts do.
        With GridEX1.CurrentTable.Columns
            ' Same date caption, FDate binding and Count aggregate as slot 1 of Treasury_15.
            .Item("Info1").Caption = "تاریخ"
            .Item("Info1").DataMember = "FDate"
            .Item("Info1").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.Count
            .Item("Info1").TotalFormatString = ""
            .Item("Info1").FormatString = ""
            .Item("Info1").Width = 70
            .Item("Info1").Visible = True
            .Item("Info1").ColumnType = Janus.Windows.GridEX.ColumnType.Text
            .Item("Info2").Caption = "شماره برگه"
            .Item("Info2").DataMember = "DocNo"
            .Item("Info2").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info2").TotalFormatString = ""
            .Item("Info2").FormatString = ""
            .Item("Info2").Width = 70
            .Item("Info2").Visible = True
            .Item("Info2").ColumnType = Janus.Windows.GridEX.ColumnType.Text
            ' Sheet type slot, 150 wide, bound to the same field as in Treasury_15.
            .Item("Info3").Caption = "نوع برگه"
            .Item("Info3").DataMember = "TR_Fix_RecPayHType_ID_N"
            .Item("Info3").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info3").TotalFormatString = ""
            .Item("Info3").FormatString = ""
            .Item("Info3").Width = 150
            .Item("Info3").Visible = True
            .Item("Info3").ColumnType = Janus.Windows.GridEX.ColumnType.Text
            ' Purpose slot is visible, as in Treasury_15 and Treasury_17.
            .Item("Info4").Caption = "بابت"
            .Item("Info4").DataMember = "Babat"
            .Item("Info4").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info4").TotalFormatString = ""
            .Item("Info4").FormatString = ""
            .Item("Info4").Width = 120
            .Item("Info4").Visible = True
            .Item("Info4").ColumnType = Janus.Windows.GridEX.ColumnType.Text
            .Item("Info5").Caption = "توضیحات"
            .Item("Info5").DataMember = "RowDesc"
            .Item("Info5").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info5").TotalFormatString = ""
            .Item("Info5").FormatString = ""
            .Item("Info5").Width = 120
            .Item("Info5").Visible = True
            .Item("Info5").ColumnType = Janus.Windows.GridEX.ColumnType.Text
            ' Slots 6 to 15 are emptied and hidden with the same widths Treasury_15 uses: 110 for
            ' slot 6, 120 for slots 7 to 11, and 100 for slots 12 to 15.
            .Item("Info6").Caption = ""
            .Item("Info6").DataMember = ""
            .Item("Info6").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info6").TotalFormatString = ""
            .Item("Info6").FormatString = ""
            .Item("Info6").Width = 110
            .Item("Info6").Visible = False
            .Item("Info6").ColumnType = Janus.Windows.GridEX.ColumnType.Text
            .Item("Info7").Caption = ""
            .Item("Info7").DataMember = ""
            .Item("Info7").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info7").TotalFormatString = ""
            .Item("Info7").FormatString = ""
            .Item("Info7").Width = 120
            .Item("Info7").Visible = False
            .Item("Info7").ColumnType = Janus.Windows.GridEX.ColumnType.Text
            .Item("Info8").Caption = ""
            .Item("Info8").DataMember = ""
            .Item("Info8").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info8").TotalFormatString = ""
            .Item("Info8").FormatString = ""
            .Item("Info8").Width = 120
            .Item("Info8").Visible = False
            .Item("Info8").ColumnType = Janus.Windows.GridEX.ColumnType.Text
            .Item("Info9").Caption = ""
            .Item("Info9").DataMember = ""
            .Item("Info9").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info9").TotalFormatString = ""
            .Item("Info9").FormatString = ""
            .Item("Info9").Width = 120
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
    ''' Layout with eight visible bound slots: registration date, sheet number, amount, account
    ''' number, account name, deposit type, purpose and description. Slots 9 to 15 are unbound and
    ''' hidden. It combines the FDate and DocNo fields used by Treasury_15 with the amount and
    ''' account fields of Treasury_14.
    ''' </summary>
    Private Sub CreateGridColumns_Treasury_17()
        ' Writes to the current table only, overwriting whatever the previous layout set on these
        ' keys.
        With GridEX1.CurrentTable.Columns
            ' Caption "registration date", as in Treasury_14, but bound on the next line to FDate
            ' rather than FDate1.
            .Item("Info1").Caption = "تاریخ ثبت"
            .Item("Info1").DataMember = "FDate"
            ' Count on slot 1, as in every layout. For example, five rows show 5 in the total row
            ' under the date.
            .Item("Info1").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.Count
            .Item("Info1").TotalFormatString = ""
            .Item("Info1").FormatString = ""
            .Item("Info1").Width = 70
            .Item("Info1").Visible = True
            .Item("Info1").ColumnType = Janus.Windows.GridEX.ColumnType.Text
            ' Sheet number from DocNo, where Treasury_14 used Serial in slot 2.
            .Item("Info2").Caption = "شماره برگه"
            .Item("Info2").DataMember = "DocNo"
            .Item("Info2").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info2").TotalFormatString = ""
            .Item("Info2").FormatString = ""
            .Item("Info2").Width = 70
            .Item("Info2").Visible = True
            .Item("Info2").ColumnType = Janus.Windows.GridEX.ColumnType.Text
            ' Amount slot set up the same way as in Treasury_14: Tot field, Sum aggregate, N0
            ' format and width 100.
            .Item("Info3").Caption = "مبلغ"
            .Item("Info3").DataMember = "Tot"
            ' Sum adds Tot over the rows. For example, three rows of 10000 give a total of 30000,
            ' shown as 30,000 under N0.
            .Item("Info3").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.Sum
            .Item("Info3").TotalFormatString = "N0"
            .Item("Info3").FormatString = "N0"
            .Item("Info3").Width = 100
            .Item("Info3").Visible = True
            .Item("Info3").ColumnType = Janus.Windows.GridEX.ColumnType.Text
            ' Account number and account name pair in slots 4 and 5, identical to Treasury_14.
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
            ' Caption "deposit type", bound to TR_BankTransactionType_ID_N. This replaces the
            ' depositor code and name that Treasury_14 shows in slots 6 and 7.
            .Item("Info6").Caption = "نوع واریز"
            .Item("Info6").DataMember = "TR_BankTransactionType_ID_N"
            .Item("Info6").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info6").TotalFormatString = ""
            .Item("Info6").FormatString = ""
            .Item("Info6").Width = 110
            .Item("Info6").Visible = True
            .Item("Info6").ColumnType = Janus.Windows.GridEX.ColumnType.Text
            ' Purpose and description sit one slot earlier than in Treasury_14, in slots 7 and 8
            ' instead of 8 and 9. Purpose is visible here.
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
            ' Slot 9 holds RowDesc in Treasury_14. If that layout was applied earlier, leaving
            ' this slot untouched would keep a second visible description column next to slot 8,
            ' so it is cleared and hidden here.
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
            ' Last slot, empty and hidden like slots 9 to 14, so all fifteen keys end in a defined
            ' state after this layout is applied.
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
