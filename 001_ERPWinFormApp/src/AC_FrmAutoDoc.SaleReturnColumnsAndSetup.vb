' Configures a Janus GridEX grid and the selection combos of the automatic-document form.
' CreateGridColumns_Treasury_22 rebinds the fixed column slots Info1 to Info15: the first eight
' get captions, data fields, widths and totals, and the remaining slots are hidden. FormLoadEvents
' sets up the form in this order: it calls Fill_Grid, fills the system combo, locks the minimum
' size, then calls SetUserAccess and LoadSettings. The automatic-document combo is filled from the
' system combo's selected value. CLEAR_DATA_ reloads the grid and, for a new document, reselects
' the first header entry.
Imports ERP_DatabaseLayer.Accounting
Partial Public Class AC_FrmAutoDoc
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reuses generic slot columns rather than creating new ones, so each slot keeps its position
    ''' and only its caption, DataMember, aggregate, format, width and visibility change for this
    ''' layout.
    ''' </summary>
    Private Sub CreateGridColumns_Treasury_22()
        With GridEX1.CurrentTable.Columns

            .Item("Info1").Caption = "تاریخ"
            .Item("Info1").DataMember = "FDate"
            ' A Count aggregate makes the total row show how many rows are listed, using the date
            ' column as the counter.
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

            .Item("Info3").Caption = "جمع مبلغ کالاها"
            .Item("Info3").DataMember = "SumItemTot"
            ' Sums the item totals in the total row, and both cells and total use N0, which groups
            ' thousands and rounds away decimals, so 1234567.6 displays as 1,234,568.
            .Item("Info3").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.Sum
            .Item("Info3").TotalFormatString = "N0"
            .Item("Info3").FormatString = "N0"
            .Item("Info3").Width = 100
            .Item("Info3").Visible = True
            .Item("Info3").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            .Item("Info4").Caption = "کد مشتری"
            ' Customer code and name come from two separate fields, SumItemTot-style joined
            ' columns, so each slot binds to its own DataMember.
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

            .Item("Info6").Caption = "کد واسطه فروش"
            ' The marketer pair mirrors the customer pair in slots 4 and 5, binding code and name
            ' separately.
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

            .Item("Info8").Caption = "توضیحات"
            .Item("Info8").DataMember = "RowDesc"
            .Item("Info8").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.None
            .Item("Info8").TotalFormatString = ""
            .Item("Info8").FormatString = ""
            .Item("Info8").Width = 120
            .Item("Info8").Visible = True
            .Item("Info8").ColumnType = Janus.Windows.GridEX.ColumnType.Text

            ' Slots Info9 to Info15 are unused by this layout and get empty caption and DataMember
            ' plus Visible False, so they do not show columns left over from another layout.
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
    ''' Fill_Combo runs before SetUserAccess and LoadSettings, so the system list exists before
    ''' access rules and grid styling are applied.
    ''' </summary>
    Private Sub FormLoadEvents()
        Fill_Grid()
        Fill_Combo()
        ' Uses the size at load time as the floor, so the user can enlarge the form but never
        ' shrink it below its designed layout.
        Me.MinimumSize = Me.Size

        SetUserAccess()
        LoadSettings()


    End Sub
    ''' <summary>
    ''' Reloads the grid first, then resets the header selector only when it is in new-document
    ''' mode, and leaves other modes untouched.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        Fill_Grid()
        Select Case ucDocHSelector1.CreateDocMode
            Case AC_ucDocHSelector.DocMode.سند_جدید
                ' Moving the selection to -1 before 0 makes the assignment of 0 a real change even
                ' when index 0 was already selected.
                ucDocHSelector1.cboDocH_SelectedIndex = -1
                ucDocHSelector1.cboDocH_SelectedIndex = 0
        End Select
    End Sub
    Private Sub Fill_Combo()
        Dim Obj As New ERP_DatabaseLayer.General.GN_Fix_Systems
        ' The filter fragment passed to Select_All drops the system whose RowID is 1 from the
        ' list.
        Dim Str_Filter As String = "AND (RowID <> 1)" & vbCrLf
        Dim DT As DataTable = Obj.Select_All(Str_Filter)


        With cboGN_Fix_Systems
            ' ValueMember and DisplayMember are set before DataSource, so the combo binds once
            ' with the right columns instead of first showing the raw row objects.
            .ValueMember = "RowID"
            .DisplayMember = "RowName"
            .DataSource = DT
        End With
    End Sub
    Private Sub Fill_Combo_AC_AutoDoc()
        ' Any exception, such as a SelectedValue that CInt cannot convert, is caught and
        ' discarded, which leaves the combo with its previous source.
        Try
            Dim Obj As New ERP_DatabaseLayer.Accounting.AC_Fix_AutoDoc
            Dim Str_Filter As String = vbCrLf
            ' The selected system's RowID selects which automatic-document types are loaded, and
            ' the Caption column becomes the visible text.
            Dim DT As DataTable = Obj.Select_All(CInt(cboGN_Fix_Systems.SelectedValue), Str_Filter)


            With cboAC_Fix_AutoDoc
                .ValueMember = "RowID"
                .DisplayMember = "Caption"
                .DataSource = DT
            End With
        Catch ex As Exception

        End Try

    End Sub
    Private Sub LoadSettings()
        Try

            ' The shared ClsGeneral style is applied to the grid here, and any failure while
            ' styling is ignored, so the form still opens.
            ClsGeneral.SetDatagridviewStyle(GridEX1)


        Catch ex As Exception

        End Try

    End Sub
    Private Sub SaveSettings()
        Try

        Catch ex As Exception

        End Try

    End Sub
    Private Sub SetUserAccess()
    End Sub
End Class
