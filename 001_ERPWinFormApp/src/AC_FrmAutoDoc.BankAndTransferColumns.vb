' Configures the fifteen generic grid columns keyed Info1 through Info15 on GridEX1's current
' table so that the same grid can list one of four treasury document types: receipts, payments,
' bank-account transfers and transfers between coffers. Each method maps the visible columns to
' that document type's data fields. It also sets the captions, widths, aggregates and formats, and
' hides the remaining columns by clearing their captions and bindings. All eight column properties
' are written for all fifteen columns in every method, so whichever method runs last fully
' determines the layout. Nothing from an earlier layout carries over, and the methods can be
' called in any order. The columns must already exist in GridEX1.CurrentTable under these exact
' keys, because every method looks them up by key and never creates them.
Partial Class AC_FrmAutoDoc
    Inherits System.Windows.Forms.Form

#Region "خزانه داری"
#Region "اختیار دار - گردش وجه"
#Region "صدور اسناد خزانه داری 10-دریافت"
    ''' <summary>
    ''' Builds the layout for treasury document type 10, which its region names as receipts. Eight
    ''' columns are shown: date, document number, amount, bank account number and name, coffer,
    ''' Babat and row description. Info9 through Info15 are hidden.
    ''' </summary>
    Private Sub CreateGridColumns_Treasury_10()
        ' Every column is fetched through Columns.Item by its string key, so renaming a column key
        ' in the grid designer breaks all four layout methods at once.
        With GridEX1.CurrentTable.Columns
            ' The first column is bound to FDate and carries a Count aggregate, so the grid's
            ' total row shows the number of listed documents beneath the date column, for example
            ' 12 when twelve rows are listed.
            .Item("Info1").Caption = "تاریخ ثبت"
            .Item("Info1").DataMember = "FDate"
            .Item("Info1").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.Count
            ' Empty format strings reset any format left by a previously applied layout, so the
            ' date value is shown with the grid's default formatting rather than a leftover
            ' numeric pattern.
            .Item("Info1").TotalFormatString = ""
            .Item("Info1").FormatString = ""
            .Item("Info1").Width = 70
            .Item("Info1").Visible = True
            .Item("Info1").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' The document number column is the second column in all four layouts, so Info1 to
            ' Info3 keep the same meaning whichever document type is displayed.
            .Item("Info2").Caption = "شماره برگه"
            .Item("Info2").DataMember = "DocNo"
            .Item("Info2").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info2").TotalFormatString = ""
            .Item("Info2").FormatString = ""
            .Item("Info2").Width = 70
            .Item("Info2").Visible = True
            .Item("Info2").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' The amount column sums the Tot field in the total row. Both the cells and the total
            ' use the .NET "N0" format, which means no decimals plus group separators. For
            ' example, rows of 1500000 and 250000 show a total of 1,750,000 under an
            ' invariant-style culture; the actual separator depends on the current culture.
            .Item("Info3").Caption = "مبلغ"
            .Item("Info3").DataMember = "Tot"
            .Item("Info3").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.Sum
            .Item("Info3").TotalFormatString = "N0"
            .Item("Info3").FormatString = "N0"
            .Item("Info3").Width = 100
            .Item("Info3").Visible = True
            .Item("Info3").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' Info4 and Info5 form a pair captioned as account number and account name, bound to
            ' TR_BankAccount_ID_C and TR_BankAccount_ID_N. The number column is kept narrower at
            ' 85 than the name column at 110.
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

            ' Info6 shows the coffer bound to TR_Coffer_ID_N. Its caption is the only text that
            ' differs between this layout and type 11, which binds the same field under a
            ' different caption.
            .Item("Info6").Caption = "محل پرداخت-صندوق"
            .Item("Info6").DataMember = "TR_Coffer_ID_N"
            .Item("Info6").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info6").TotalFormatString = ""
            .Item("Info6").FormatString = ""
            .Item("Info6").Width = 110
            .Item("Info6").Visible = True
            .Item("Info6").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' Babat and RowDesc occupy Info7 and Info8 here and in type 11. Type 12 shifts them
            ' one place right, and type 13 shifts them two places left. Any code that reads these
            ' fields through a fixed column key has to account for the active layout.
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

            ' The unneeded columns get an empty caption and an empty DataMember as well as Visible
            ' = False. Clearing the binding removes any field a previous layout attached; type 12,
            ' for instance, binds Info9 to RowDesc.
            .Item("Info9").Caption = ""
            .Item("Info9").DataMember = ""
            .Item("Info9").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info9").TotalFormatString = ""
            .Item("Info9").FormatString = ""
            ' Widths are still assigned to hidden columns. They take effect only if a column is
            ' later made visible without its width being set again.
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

            ' Info11 through Info15 are reset identically in all four layouts, because no document
            ' type uses more than nine columns.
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
#End Region

#Region "صدور اسناد خزانه داری 11-پرداخت"
    ''' <summary>
    ''' Builds the layout for treasury document type 11, which its region names as payments. Every
    ''' binding, width, aggregate, format and visibility matches type 10. Only the caption of the
    ''' coffer column in Info6 differs.
    ''' </summary>
    Private Sub CreateGridColumns_Treasury_11()
        With GridEX1.CurrentTable.Columns
            ' The date column again carries the Count aggregate, so the row count stays in the
            ' same total-row position when switching between types 10 and 11.
            .Item("Info1").Caption = "تاریخ ثبت"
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

            ' The amount column repeats the Sum aggregate with the "N0" format, so the total row
            ' keeps summing Tot under this layout.
            .Item("Info3").Caption = "مبلغ"
            .Item("Info3").DataMember = "Tot"
            .Item("Info3").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.Sum
            .Item("Info3").TotalFormatString = "N0"
            .Item("Info3").FormatString = "N0"
            .Item("Info3").Width = 100
            .Item("Info3").Visible = True
            .Item("Info3").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' The account number and name columns are bound to the same TR_BankAccount_ID_C and
            ' TR_BankAccount_ID_N fields as in the receipt layout, with the same 85 and 110
            ' widths.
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

            ' This caption is the one point where type 11 departs from type 10. The binding stays
            ' TR_Coffer_ID_N, so changing it here alone alters only the header text.
            .Item("Info6").Caption = "محل دریافت-صندوق"
            .Item("Info6").DataMember = "TR_Coffer_ID_N"
            .Item("Info6").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info6").TotalFormatString = ""
            .Item("Info6").FormatString = ""
            .Item("Info6").Width = 110
            .Item("Info6").Visible = True
            .Item("Info6").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' Babat and RowDesc keep the same Info7 and Info8 positions and widths as in type 10.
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

            ' Info9 is cleared and hidden here as in type 10, so moving from type 12, where Info9
            ' shows RowDesc, leaves no stale description column.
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

            ' The remaining hidden columns repeat the type 10 reset unchanged.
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
#End Region

#Region "صدور اسناد خزانه داری 12-انتقال وجه"
    ''' <summary>
    ''' Builds the layout for treasury document type 12, which its region names as fund transfers. A
    ''' transfer involves two bank accounts, so the single account pair is replaced by a source pair
    ''' and a destination pair. That pushes the text fields to Info8 and Info9, leaving nine visible
    ''' columns and six hidden ones.
    ''' </summary>
    Private Sub CreateGridColumns_Treasury_12()
        With GridEX1.CurrentTable.Columns
            ' The first three columns are identical to the other layouts: date with a row count,
            ' document number, and the summed amount in "N0".
            .Item("Info1").Caption = "تاریخ ثبت"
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

            ' Each transfer row contributes its Tot once to the sum. The total therefore counts
            ' each transfer's amount once rather than once for the source and once for the
            ' destination.
            .Item("Info3").Caption = "مبلغ"
            .Item("Info3").DataMember = "Tot"
            .Item("Info3").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.Sum
            .Item("Info3").TotalFormatString = "N0"
            .Item("Info3").FormatString = "N0"
            .Item("Info3").Width = 100
            .Item("Info3").Visible = True
            .Item("Info3").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' Info4 and Info5 hold the source account, bound to TR_BankAccount_ID_From_C and
            ' TR_BankAccount_ID_From_N. They reuse the widths of the single account pair in types
            ' 10 and 11.
            .Item("Info4").Caption = "شماره حساب از"
            .Item("Info4").DataMember = "TR_BankAccount_ID_From_C"
            .Item("Info4").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info4").TotalFormatString = ""
            .Item("Info4").FormatString = ""
            .Item("Info4").Width = 85
            .Item("Info4").Visible = True
            .Item("Info4").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            .Item("Info5").Caption = "نام حساب از"
            .Item("Info5").DataMember = "TR_BankAccount_ID_From_N"
            .Item("Info5").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info5").TotalFormatString = ""
            .Item("Info5").FormatString = ""
            .Item("Info5").Width = 110
            .Item("Info5").Visible = True
            .Item("Info5").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' Info6 and Info7 hold the destination account, bound to TR_BankAccount_ID_To_C and
            ' TR_BankAccount_ID_To_N. The destination number column is set to 110 and the
            ' destination name column to 120, wider than the 85 and 110 of the source pair.
            .Item("Info6").Caption = "شماره حساب به"
            .Item("Info6").DataMember = "TR_BankAccount_ID_To_C"
            .Item("Info6").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info6").TotalFormatString = ""
            .Item("Info6").FormatString = ""
            .Item("Info6").Width = 110
            .Item("Info6").Visible = True
            .Item("Info6").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            .Item("Info7").Caption = "نام حساب به"
            .Item("Info7").DataMember = "TR_BankAccount_ID_To_N"
            .Item("Info7").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info7").TotalFormatString = ""
            .Item("Info7").FormatString = ""
            .Item("Info7").Width = 120
            .Item("Info7").Visible = True
            .Item("Info7").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' Babat moves to Info8 in this layout. Info8 showed RowDesc in types 10 and 11, so the
            ' same column key carries a different field depending on which layout was applied
            ' last.
            .Item("Info8").Caption = "بابت"
            .Item("Info8").DataMember = "Babat"
            .Item("Info8").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info8").TotalFormatString = ""
            .Item("Info8").FormatString = ""
            .Item("Info8").Width = 120
            .Item("Info8").Visible = True
            .Item("Info8").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' RowDesc occupies Info9 and sets Visible = True explicitly, because types 10, 11 and
            ' 13 leave Info9 hidden.
            .Item("Info9").Caption = "توضیحات"
            .Item("Info9").DataMember = "RowDesc"
            .Item("Info9").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info9").TotalFormatString = ""
            .Item("Info9").FormatString = ""
            .Item("Info9").Width = 120
            .Item("Info9").Visible = True
            .Item("Info9").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' Only Info10 through Info15 are hidden here, each with its caption and DataMember
            ' cleared like the hidden columns of the other layouts.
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

            ' Info12 through Info15 keep a width of 100 across all four layouts, so their sizes
            ' are stable even though they are never shown.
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
#End Region
#End Region

#Region "والدین - گردش وجه"
#Region "صدور اسناد خزانه داری 13-انتقال بین صندوقها"
    ''' <summary>
    ''' Builds the layout for treasury document type 13, which its region names as transfers between
    ''' coffers. The two endpoints are coffers rather than bank accounts, so only their names are
    ''' shown and no account number columns appear. This leaves seven visible columns and Info8
    ''' through Info15 hidden.
    ''' </summary>
    Private Sub CreateGridColumns_Treasury_13()
        With GridEX1.CurrentTable.Columns
            ' The shared first three columns repeat exactly, so the count and the Tot sum sit
            ' under the same keys in every layout.
            .Item("Info1").Caption = "تاریخ ثبت"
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

            .Item("Info3").Caption = "مبلغ"
            .Item("Info3").DataMember = "Tot"
            .Item("Info3").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.Sum
            .Item("Info3").TotalFormatString = "N0"
            .Item("Info3").FormatString = "N0"
            .Item("Info3").Width = 100
            .Item("Info3").Visible = True
            .Item("Info3").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' Info4 and Info5 show the source and destination coffer names, bound to
            ' TR_Coffer_ID_From_N and TR_Coffer_ID_To_N. No account number column is shown, unlike
            ' the pairs in types 10 to 12.
            .Item("Info4").Caption = "از صندوق"
            .Item("Info4").DataMember = "TR_Coffer_ID_From_N"
            .Item("Info4").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info4").TotalFormatString = ""
            .Item("Info4").FormatString = ""
            .Item("Info4").Width = 85
            .Item("Info4").Visible = True
            .Item("Info4").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' Info5 is widened to 110 while Info4 stays at 85, matching the widths these keys have
            ' in types 10 and 11 rather than sizing both coffer names equally.
            .Item("Info5").Caption = "به صندوق"
            .Item("Info5").DataMember = "TR_Coffer_ID_To_N"
            .Item("Info5").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info5").TotalFormatString = ""
            .Item("Info5").FormatString = ""
            .Item("Info5").Width = 110
            .Item("Info5").Visible = True
            .Item("Info5").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' Babat moves left to Info6. Info6 showed the coffer in types 10 and 11 and the
            ' destination account number in type 12, so its content changes with every layout.
            .Item("Info6").Caption = "بابت"
            .Item("Info6").DataMember = "Babat"
            .Item("Info6").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info6").TotalFormatString = ""
            .Item("Info6").FormatString = ""
            .Item("Info6").Width = 110
            .Item("Info6").Visible = True
            .Item("Info6").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' RowDesc sits at Info7. In type 12 Info7 held the destination account name, so both
            ' its caption and binding are overwritten here.
            .Item("Info7").Caption = "توضیحات"
            .Item("Info7").DataMember = "RowDesc"
            .Item("Info7").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info7").TotalFormatString = ""
            .Item("Info7").FormatString = ""
            .Item("Info7").Width = 120
            .Item("Info7").Visible = True
            .Item("Info7").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' Info8 and Info9 are cleared and hidden even though type 12 shows Babat and RowDesc
            ' there. Without this reset, a type 12 layout followed by this one would keep those
            ' two columns visible and bound.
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

            ' Info11 through Info15 follow the same hidden reset as every other layout, with empty
            ' captions, empty bindings, no aggregate and no format.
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

            ' Info15 is the last column any layout touches. A document type that needs more than
            ' fifteen columns would require an extra keyed column in the grid, not just another
            ' block in these methods.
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
