' Matches lines of a bank account's statement against the treasury transactions that should
' correspond to them, and stores each match as a contrast row. GridEX1 holds treasury items and
' GridEX2 holds bank bill lines. Fill_Grid_A and Fill_Grid_B reload them from the report layer
' using the where-condition fields, which both grids share with the search panels and select
' buttons. A select button fixes one row on one side and filters the other grid to its amount. The
' matching save button validates the totals, inserts the links in one transaction and refills both
' grids. The item type column drives several parallel Select Case blocks that must stay in step.
Imports ERP_Common
Imports MelriRia
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports Janus.Windows.GridEX
Imports System.Data.SqlClient

''' <summary>
''' The form works in two modes. In browsing mode both grids use single selection. In matching mode,
''' entered from a select button, one grid is disabled so its current row stays fixed while rows are
''' chosen in the other grid, and only that side's save and cancel buttons are active.
''' </summary>
Public Class TR_FrmSelectBankBillContrast
    ''' <summary>
    ''' RowID of GridEX1's current row, captured just before a reload so the cursor can be put back
    ''' on the same record; -1 means no row was current.
    ''' </summary>
    Private current_RowID_A As Long = -1
    ''' <summary>
    ''' Same role as current_RowID_A, for the bank bill grid GridEX2.
    ''' </summary>
    Private current_RowID_B As Long = -1
    ''' <summary>
    ''' Latest treasury result set bound to GridEX1; each Fill_Grid_A replaces it rather than
    ''' merging into it.
    ''' </summary>
    Private dt_A As New DataTable
    ''' <summary>
    ''' Latest bank bill result set bound to GridEX2; each Fill_Grid_B replaces it.
    ''' </summary>
    Private dt_B As New DataTable
    ''' <summary>
    ''' Read only in FormLoadEvents, so a caller must set it before the form loads for it to have
    ''' any effect.
    ''' </summary>
    Private IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' SQL fragment handed to the treasury report query; every value assigned in this form starts
    ''' with AND so it can follow another condition.
    ''' </summary>
    Private WhereCondition_A_ As String
    ''' <summary>
    ''' SQL fragment for the bank bill query; a search panel or btnSelectForInsert_A_Click replaces
    ''' it.
    ''' </summary>
    Private WhereCondition_B_ As String
    ''' <summary>
    ''' Defaults to True, which makes FormLoadEvents maximize the window.
    ''' </summary>
    Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property
    ''' <summary>
    ''' FormLoadEvents overwrites the backing field with a neutral condition, so a value assigned
    ''' before loading is replaced; assign after load and call Fill_Grid_A to apply it.
    ''' </summary>
    Property WhereCondition_A() As String
        Get
            Return WhereCondition_A_
        End Get
        Set(ByVal value As String)
            WhereCondition_A_ = value
        End Set
    End Property

    ''' <summary>
    ''' Same as WhereCondition_A: replaced on load and only applied by the next Fill_Grid_B.
    ''' </summary>
    Property WhereCondition_B() As String
        Get
            Return WhereCondition_B_
        End Get
        Set(ByVal value As String)
            WhereCondition_B_ = value
        End Set
    End Property
#Region " Form Events"

    ''' <summary>
    ''' SaveSettings catches its own exceptions, so nothing it does can stop the close from
    ''' completing.
    ''' </summary>
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub


    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Escape closes the pop-up search panels first, treasury panel before bank panel, and closes
    ''' the form only when neither is open. Insert, F2 and F3 are caught but do nothing.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode

            Case Keys.Escape
                If ucWhere2_A.Visible Then
                    ucWhere2_A.Visible = False
                ElseIf ucWhere2_B.Visible Then
                    ucWhere2_B.Visible = False
                Else
                    Me.Close()
                End If

            Case Keys.Insert

            Case Keys.F2

            Case Keys.F3

        End Select
    End Sub

#End Region


    ''' <summary>
    ''' Home and End jump to the first or last row; the RowCount check avoids moving in an empty
    ''' grid.
    ''' </summary>
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveFirst()
                End If
            Case Keys.End
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveLast()
                End If

        End Select
    End Sub
    ''' <summary>
    ''' A double-click opens the treasury row's own source form in view mode; which form opens
    ''' depends on the row's type.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ShowViewForm_A()
    End Sub

    ''' <summary>
    ''' Same Home/End navigation for the bank bill grid.
    ''' </summary>
    Private Sub GridEX2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX2.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX2.RowCount > 0 Then
                    GridEX2.MoveFirst()
                End If
            Case Keys.End
                If GridEX2.RowCount > 0 Then
                    GridEX2.MoveLast()
                End If
        End Select
    End Sub
    ''' <summary>
    ''' A double-click opens the bank bill in view mode.
    ''' </summary>
    Private Sub GridEX2_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX2.RowDoubleClick
        ShowViewForm_B()
    End Sub

    Private Sub UcGridToolBar1_A_View_Click() Handles UcGridToolBar1_A.View_Click
        ShowViewForm_A()
    End Sub
    ''' <summary>
    ''' Toggles the pop-up treasury search panel and hides the bank panel, so at most one pop-up is
    ''' open at a time; BringToFront keeps it above the grid.
    ''' </summary>
    Private Sub UcGridToolBar1_A_Search_Click() Handles UcGridToolBar1_A.Search_Click
        ucWhere2_A.Visible = Not ucWhere2_A.Visible
        ucWhere2_B.Visible = False
        ucWhere2_A.BringToFront()
    End Sub
    Private Sub UcGridToolBar1_B_View_Click() Handles UcGridToolBar1_B.View_Click
        ShowViewForm_B()
    End Sub
    ''' <summary>
    ''' Mirror of the treasury toggle: shows or hides the bank panel and always hides the treasury
    ''' one.
    ''' </summary>
    Private Sub UcGridToolBar1_B_Search_Click() Handles UcGridToolBar1_B.Search_Click
        ucWhere2_B.Visible = Not ucWhere2_B.Visible
        ucWhere2_A.Visible = False
        ucWhere2_B.BringToFront()
    End Sub

    ''' <summary>
    ''' Docked search panel for the treasury side: it stores the clause and reloads at once, and the
    ''' panel stays where it is.
    ''' </summary>
    Private Sub ucWhere1_A_Search_Click(ByVal WhereClasue As String) Handles ucWhere1_A.Search_Click
        WhereCondition_A_ = WhereClasue
        Fill_Grid_A()
    End Sub
    ''' <summary>
    ''' Pop-up search panel for the treasury side: it behaves like the docked panel but hides itself
    ''' after the search.
    ''' </summary>
    Private Sub ucWhere2_A_Search_Click(ByVal WhereClasue As String) Handles ucWhere2_A.Search_Click
        WhereCondition_A_ = WhereClasue
        Fill_Grid_A()
        ucWhere2_A.Visible = False
    End Sub
    ''' <summary>
    ''' Wired to the pop-up treasury panel's close button; it hides the panel and leaves
    ''' WhereCondition_A_ and the grid unchanged.
    ''' </summary>
    Private Sub ucWhere1_A_Close_Click() Handles ucWhere2_A.Close_Click
        ucWhere2_A.Visible = False
    End Sub

    ''' <summary>
    ''' Docked search panel for the bank side; it stores the clause and reloads GridEX2.
    ''' </summary>
    Private Sub ucWhere1_B_Search_Click(ByVal WhereClasue As String) Handles ucWhere1_B.Search_Click
        WhereCondition_B_ = WhereClasue
        Fill_Grid_B()
    End Sub
    ''' <summary>
    ''' Pop-up bank search; after reloading it hides itself.
    ''' </summary>
    Private Sub ucWhere2_B_Search_Click(ByVal WhereClasue As String) Handles ucWhere2_B.Search_Click
        WhereCondition_B_ = WhereClasue
        Fill_Grid_B()
        ucWhere2_B.Visible = False
    End Sub
    ''' <summary>
    ''' Wired to the pop-up bank panel's close button; the condition is kept.
    ''' </summary>
    Private Sub ucWhere1_B_Close_Click() Handles ucWhere2_B.Close_Click
        ucWhere2_B.Visible = False
    End Sub

    ''' <summary>
    ''' The bank-side date range controls follow the check box. The grid is not reloaded here;
    ''' Fill_Grid_B passes the Checked value together with both dates on its next run.
    ''' </summary>
    Private Sub chkFilterFDate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFilterFDate.CheckedChanged
        AC_ucFarsiDateAccounting2.Enabled = chkFilterFDate.Checked
        lblFarsiDate3.Enabled = chkFilterFDate.Checked
        lblFarsiDate4.Enabled = chkFilterFDate.Checked
        UcFarsiDate3.Enabled = chkFilterFDate.Checked
        UcFarsiDate4.Enabled = chkFilterFDate.Checked
    End Sub


#Region "Form Load Events"
    ''' <summary>
    ''' Order matters here. The dates and the bank account filter are set before the first fills
    ''' because Fill_Grid_A and Fill_Grid_B read them. The toolbars get their names and connection
    ''' string before their UserControl_Load calls.
    ''' </summary>
    Private Sub FormLoadEvents()

        ' Applied during Load, before the form is first displayed.
        If IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If

        ' Both ends of the treasury range start from the same value, so the first load covers a
        ' single date.
        UcFarsiDate1.Value = FarsiDate.strFarsiDate
        UcFarsiDate2.Value = FarsiDate.strFarsiDate

        ' The bank range is initialised the same way, even while its controls are disabled by the
        ' unchecked date filter.
        UcFarsiDate3.Value = FarsiDate.strFarsiDate
        UcFarsiDate4.Value = FarsiDate.strFarsiDate

        Fill_Combo()

        Dim w As String

        With UcGridToolBar1_A
            ' UniqName joins the form name, the current user's RowID and the side letter; for
            ' example, a user with RowID 7 gets the form name followed by 7A. UniqNameReport
            ' leaves the user out, so it is the same for every user.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString & "A"
            .UniqNameReport = Me.Name & "A"
            .ConnectionString = PublicVariables.CnString
        End With

        With UcGridToolBar1_B
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString & "B"
            .UniqNameReport = Me.Name & "B"
            .ConnectionString = PublicVariables.CnString
        End With

        ' The bank account picker supplies ReturnId, which both grid queries use as their account
        ' filter.
        With ucfTR_BankAccount
            .ConnectionString = ERP_Common.PublicVariables.CnString
            w = ""
            ' Limits the account picker to the current company; for example, company RowID 3 gives
            ' the clause (GN_Company_ID = 3).
            w = w & "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = w
        End With


        ' Neutral conditions so the first load is unfiltered; they keep the leading and that every
        ' other value of these fields also has.
        WhereCondition_A_ = "and (1=1)"
        WhereCondition_B_ = "and (1=1)"
        ' Grids are filled before the search panels and toolbars run UserControl_Load; access
        ' rules and saved settings are applied last.
        Fill_Grid_A()
        Fill_Grid_B()
        ucWhere1_A.UserControl_Load()
        ucWhere2_A.UserControl_Load()
        UcGridToolBar1_A.UserControl_Load()

        ucWhere1_B.UserControl_Load()
        ucWhere2_B.UserControl_Load()
        UcGridToolBar1_B.UserControl_Load()

        SetUserAccess()
        LoadSettings()

    End Sub


#End Region

#Region "Fill_Grid_A"
    ''' <summary>
    ''' Reloads the treasury grid for the chosen bank account and treasury date range, adds
    ''' WhereCondition_A_, and keeps the cursor on the same RowID when that row is still present.
    ''' </summary>
    Public Sub Fill_Grid_A()
        ' Must run before DataSource changes, while the old current row still exists.
        Set_current_RowID_A()
        ' A new report-layer object is created for each call; it receives the account id, both
        ' treasury dates and the condition fragment.
        Dim dll_Table As New ERP_DatabaseLayer.Treasury.TR_Reports
        dt_A = dll_Table.AghlamBaz_Khazane_For_One_BankAccount(Me.ucfTR_BankAccount.ReturnId _
                                                   , UcFarsiDate1.Value _
                                                , UcFarsiDate2.Value, WhereCondition_A_)
        ' Rebinding discards any selection in GridEX1, which is one reason the select buttons
        ' clear selections before each matching session.
        GridEX1.DataSource = dt_A
        ' Report and chart tables are rebuilt from every new dt_A, so they never show an older
        ' result.
        SetFastReportDataTable_A()
        ' Looks up the remembered RowID in the new data to restore the cursor; when the value is
        ' -1, or that record is no longer returned, no row matches.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, current_RowID_A, -1, 1)
    End Sub
    ''' <summary>
    ''' Stores the current row's RowID in current_RowID_A, or leaves -1 when there is no current row
    ''' or its RowIndex is negative.
    ''' </summary>
    Private Sub Set_current_RowID_A()
        current_RowID_A = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' The -1 fallback matches the no-row value set at the top of this method.
        current_RowID_A = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub
    ''' <summary>
    ''' Works on a copy, so removing id columns for the report and chart does not remove them from
    ''' dt_A. The matching code still reads RowID and TR_Fix_AffectedInBankType_ID from the grid.
    ''' </summary>
    Private Sub SetFastReportDataTable_A()
        Dim dt_ As DataTable = dt_A.Copy
        Dim cls As DataColumnCollection = dt_.Columns
        ' DataColumnCollection.Remove throws when a column is absent, so this list must match the
        ' columns returned by the treasury report query.
        cls.Remove("RowID")
        cls.Remove("TR_Fix_AffectedInBankType_ID")
        cls.Remove("TR_Fix_AffectedInBankCategory_ID")
        ' Caption only changes headers; the column names used by the grid code stay the same.
        cls("TR_Fix_AffectedInBankCategory_ID_N").Caption = "تاثیر در بانک"
        cls("TR_Fix_AffectedInBankType_N").Caption = "عملیات"
        cls("FDate").Caption = "تاریخ"
        cls("DocumentNumber").Caption = "شماره"
        cls("BedTot").Caption = "مبلغ بدهکار"
        cls("BesTot").Caption = "مبلغ بستانکار"
        cls = Nothing
        UcGridToolBar1_A.DataTableFastReport = dt_
        ' One copy feeds both the report and the chart.
        UcGridToolBar1_A.DataTableChart = dt_
    End Sub
    ''' <summary>
    ''' Checks a many-treasury-to-one-bank match before INSERT_A. GridEX2's current bill gives the
    ''' target amount and its side, and each selected GridEX1 item must be a type allowed on that
    ''' side. Together the items must add up to exactly that amount. It shows an error and returns
    ''' False at the first problem.
    ''' </summary>
    Private Function Validating_A() As Boolean

        Dim Amount As Decimal = 0
        Dim Amount2 As Decimal = 0

        Dim TR_BankBillTransfer_ID As Long
        Dim dt_BankBill As DataTable
        Dim dll_BankBill As ERP_DatabaseLayer.Treasury.TR_BankBill

        ' First holds the id of GridEX2's current bank bill; the loop below reuses it for each
        ' treasury item id.
        TR_BankBillTransfer_ID = GetNumericValue(GridEX2.CurrentRow.Cells("RowID").Value, -1)

        dll_BankBill = New ERP_DatabaseLayer.Treasury.TR_BankBill()
        ' Amounts are reread from the database rather than taken from the grid, so changes made
        ' since the last fill are seen.
        dt_BankBill = dll_BankBill.Select_By_RowID(TR_BankBillTransfer_ID)
        Dim Pos As String = ""
        If dt_BankBill.Rows.Count > 0 Then
            Dim Amo_1 As Decimal = GetNumericValue(dt_BankBill.Rows(0).Item("BedTot"), 0)
            Dim Amo_2 As Decimal = GetNumericValue(dt_BankBill.Rows(0).Item("BesTot"), 0)

            ' A bill with a positive debit is treated as a debit line. Anything else, including
            ' both totals zero, counts as credit with BesTot as the target. For example, BedTot 0
            ' and BesTot 2,500,000 give Pos BES and Amount 2,500,000.
            If Amo_1 > 0 Then
                Amount = Amo_1
                Pos = "BED"
            Else
                Amount = Amo_2
                Pos = "BES"
            End If
        Else
            Msg.Err("رکورد انتخاب شده در سمت بانک در پایگاه داده یافت نشد", "خطا")
            Return False
        End If


        ' Each selected treasury item is looked up in its source table by type, and its Tot is
        ' added to Amount2 when the type suits Pos. A type not listed in the cases adds nothing
        ' and raises no error.
        For Each SelectedItem As GridEXSelectedItem In GridEX1.SelectedItems
            Dim Pos_ As Long

            TR_BankBillTransfer_ID = GetNumericValue(SelectedItem.GetRow.Cells("RowID").Value, -1)
            Pos_ = GetNumericValue(SelectedItem.GetRow.Cells("TR_Fix_AffectedInBankType_ID").Value, -1)

            Select Case Pos_

                ' Received cheques: the grid id points to a detail row, but the amount comes from
                ' Tot of its header, reached through TR_ChequeRecH_ID.
                Case ERP_Common.Enums.TR_Fix_AffectedInBankType.BankCheq_Rec_4_Bank
                    Dim dt_H, dt_D As DataTable
                    Dim dll_Table_D As ERP_DatabaseLayer.Treasury.TR_ChequeRecD
                    Dim dll_Table_H As ERP_DatabaseLayer.Treasury.TR_ChequeRecH
                    Dim Treasury_ChequeRecH_ID As Long
                    Dim Amo_4 As Decimal = 0

                    dll_Table_D = New ERP_DatabaseLayer.Treasury.TR_ChequeRecD
                    dt_D = dll_Table_D.Select_By_RowID(TR_BankBillTransfer_ID)
                    Treasury_ChequeRecH_ID = -1
                    If dt_D.Rows.Count > 0 Then
                        Treasury_ChequeRecH_ID = GetNumericValue(dt_D.Rows(0).Item("TR_ChequeRecH_ID"), -1)
                    Else
                        Msg.Err("رکورد انتخاب شده در سمت خزانه در پایگاه داده یافت نشد", "خطا")
                        Return False
                    End If

                    dll_Table_H = New ERP_DatabaseLayer.Treasury.TR_ChequeRecH
                    dt_H = dll_Table_H.Select_By_RowID(Treasury_ChequeRecH_ID)
                    If dt_H.Rows.Count > 0 Then
                        Amo_4 = GetNumericValue(dt_H.Rows(0).Item("Tot"), 0)
                    Else
                        Msg.Err("رکورد انتخاب شده در سمت خزانه در پایگاه داده یافت نشد", "خطا")
                        Return False
                    End If

                    ' Received cheques are accepted only against a debit line. On a credit line
                    ' the offending row is made current so the user can see which one failed.
                    If Pos = "BED" Then
                        Amount2 += Amo_4
                    ElseIf Pos = "BES" Then
                        Msg.Err("رکورد انتخاب شده در سمت خزانه قابل قبول نمی باشد", "خطا")
                        GridEX1.MoveTo(SelectedItem.GetRow)
                        Return False
                    End If


                ' Sent and checked payments are read from TR_BankTransaction and belong on the
                ' debit side.
                Case ERP_Common.Enums.TR_Fix_AffectedInBankType.BankSend_Payment_2_Bank_Checked
                    Dim dt_ As DataTable
                    Dim dll_Table As ERP_DatabaseLayer.Treasury.TR_BankTransaction
                    Dim Amo_4 As Decimal = 0

                    dll_Table = New ERP_DatabaseLayer.Treasury.TR_BankTransaction
                    dt_ = dll_Table.Select_By_RowID(TR_BankBillTransfer_ID)
                    If dt_.Rows.Count > 0 Then
                        Amo_4 = GetNumericValue(dt_.Rows(0).Item("Tot"), 0)
                    Else
                        Msg.Err("رکورد انتخاب شده در سمت خزانه در پایگاه داده یافت نشد", "خطا")
                        Return False
                    End If

                    If Pos = "BED" Then
                        Amount2 += Amo_4
                    ElseIf Pos = "BES" Then
                        Msg.Err("رکورد انتخاب شده در سمت خزانه قابل قبول نمی باشد", "خطا")
                        GridEX1.MoveTo(SelectedItem.GetRow)
                        Return False
                    End If

                ' Same table as the previous case, but accepted only against a credit line.
                Case ERP_Common.Enums.TR_Fix_AffectedInBankType.BankRec_Pay_2_Bank
                    Dim dt_ As DataTable
                    Dim dll_Table As ERP_DatabaseLayer.Treasury.TR_BankTransaction
                    Dim Amo_4 As Decimal = 0

                    dll_Table = New ERP_DatabaseLayer.Treasury.TR_BankTransaction
                    dt_ = dll_Table.Select_By_RowID(TR_BankBillTransfer_ID)
                    If dt_.Rows.Count > 0 Then
                        Amo_4 = GetNumericValue(dt_.Rows(0).Item("Tot"), 0)
                    Else
                        Msg.Err("رکورد انتخاب شده در سمت خزانه در پایگاه داده یافت نشد", "خطا")
                        Return False
                    End If

                    If Pos = "BED" Then
                        Msg.Err("رکورد انتخاب شده در سمت خزانه قابل قبول نمی باشد", "خطا")
                        GridEX1.MoveTo(SelectedItem.GetRow)
                        Return False
                    ElseIf Pos = "BES" Then
                        Amount2 += Amo_4
                    End If

                ' Outgoing bank-to-bank transfers come from TR_BankToBank and are credit side
                ' only.
                Case ERP_Common.Enums.TR_Fix_AffectedInBankType.OutChequeAccVahed_Complete_Transfer
                    Dim dt_ As DataTable
                    Dim dll_Table As ERP_DatabaseLayer.Treasury.TR_BankToBank
                    Dim Amo_4 As Decimal = 0

                    dll_Table = New ERP_DatabaseLayer.Treasury.TR_BankToBank
                    dt_ = dll_Table.Select_By_RowID(TR_BankBillTransfer_ID)
                    If dt_.Rows.Count > 0 Then
                        Amo_4 = GetNumericValue(dt_.Rows(0).Item("Tot"), 0)
                    Else
                        Msg.Err("رکورد انتخاب شده در سمت خزانه در پایگاه داده یافت نشد", "خطا")
                        Return False
                    End If

                    If Pos = "BED" Then
                        Msg.Err("رکورد انتخاب شده در سمت خزانه قابل قبول نمی باشد", "خطا")
                        GridEX1.MoveTo(SelectedItem.GetRow)
                        Return False
                    ElseIf Pos = "BES" Then
                        Amount2 += Amo_4
                    End If

                ' Incoming bank-to-bank transfers use the same table and are debit side only.
                Case ERP_Common.Enums.TR_Fix_AffectedInBankType.InChequeAccVahedTransfeComplete
                    Dim dt_ As DataTable
                    Dim dll_Table As ERP_DatabaseLayer.Treasury.TR_BankToBank
                    Dim Amo_4 As Decimal = 0

                    dll_Table = New ERP_DatabaseLayer.Treasury.TR_BankToBank
                    dt_ = dll_Table.Select_By_RowID(TR_BankBillTransfer_ID)
                    If dt_.Rows.Count > 0 Then
                        Amo_4 = GetNumericValue(dt_.Rows(0).Item("Tot"), 0)
                    Else
                        Msg.Err("رکورد انتخاب شده در سمت خزانه در پایگاه داده یافت نشد", "خطا")
                        Return False
                    End If

                    If Pos = "BED" Then
                        Amount2 += Amo_4
                    ElseIf Pos = "BES" Then
                        Msg.Err("رکورد انتخاب شده در سمت خزانه قابل قبول نمی باشد", "خطا")
                        GridEX1.MoveTo(SelectedItem.GetRow)
                        Return False
                    End If

                ' Read from TR_BankTransaction_2; debit side only.
                Case ERP_Common.Enums.TR_Fix_AffectedInBankType.BankSend_Payment_2_Bank
                    Dim dt_ As DataTable
                    Dim dll_Table As ERP_DatabaseLayer.Treasury.TR_BankTransaction_2
                    Dim Amo_4 As Decimal = 0

                    dll_Table = New ERP_DatabaseLayer.Treasury.TR_BankTransaction_2
                    dt_ = dll_Table.Select_By_RowID(TR_BankBillTransfer_ID)
                    If dt_.Rows.Count > 0 Then
                        Amo_4 = GetNumericValue(dt_.Rows(0).Item("Tot"), 0)
                    Else
                        Msg.Err("رکورد انتخاب شده در سمت خزانه در پایگاه داده یافت نشد", "خطا")
                        Return False
                    End If

                    If Pos = "BED" Then
                        Amount2 += Amo_4
                    ElseIf Pos = "BES" Then
                        Msg.Err("رکورد انتخاب شده در سمت خزانه قابل قبول نمی باشد", "خطا")
                        GridEX1.MoveTo(SelectedItem.GetRow)
                        Return False
                    End If
                ' Also read from TR_BankTransaction_2, but credit side only.
                Case ERP_Common.Enums.TR_Fix_AffectedInBankType.BankRec_Pay_2_Bank_Checked
                    Dim dt_ As DataTable
                    Dim dll_Table As ERP_DatabaseLayer.Treasury.TR_BankTransaction_2
                    Dim Amo_4 As Decimal = 0

                    dll_Table = New ERP_DatabaseLayer.Treasury.TR_BankTransaction_2
                    dt_ = dll_Table.Select_By_RowID(TR_BankBillTransfer_ID)
                    If dt_.Rows.Count > 0 Then
                        Amo_4 = GetNumericValue(dt_.Rows(0).Item("Tot"), 0)
                    Else
                        Msg.Err("رکورد انتخاب شده در سمت خزانه در پایگاه داده یافت نشد", "خطا")
                        Return False
                    End If

                    If Pos = "BED" Then
                        Msg.Err("رکورد انتخاب شده در سمت خزانه قابل قبول نمی باشد", "خطا")
                        GridEX1.MoveTo(SelectedItem.GetRow)
                        Return False
                    ElseIf Pos = "BES" Then
                        Amount2 += Amo_4
                    End If

                ' Paid cheques work like received cheques: the amount is Tot of the TR_ChequePayH
                ' header reached through the detail row, and only a credit line accepts them.
                Case ERP_Common.Enums.TR_Fix_AffectedInBankType.CashCheq_Pay_4_BankChecked
                    Dim Amo_3 As Decimal = 0
                    Dim dll_Table_D As ERP_DatabaseLayer.Treasury.TR_ChequePayD
                    Dim dll_Table_H As ERP_DatabaseLayer.Treasury.TR_ChequePayH
                    Dim dt_D, dt_H As DataTable
                    Dim Treasury_ChequePayH_ID As Long

                    dll_Table_D = New ERP_DatabaseLayer.Treasury.TR_ChequePayD()
                    dt_D = dll_Table_D.Select_By_RowID(TR_BankBillTransfer_ID)
                    Treasury_ChequePayH_ID = -1
                    If dt_D.Rows.Count > 0 Then
                        Treasury_ChequePayH_ID = GetNumericValue(dt_D.Rows(0).Item("TR_ChequePayH_ID"), -1)
                    Else
                        Msg.Err("رکورد انتخاب شده در سمت خزانه در پایگاه داده یافت نشد", "خطا")
                        Return False
                    End If

                    dll_Table_H = New ERP_DatabaseLayer.Treasury.TR_ChequePayH()
                    dt_H = dll_Table_H.Select_By_RowID(Treasury_ChequePayH_ID)
                    If dt_H.Rows.Count > 0 Then
                        Amo_3 = GetNumericValue(dt_H.Rows(0).Item("Tot"), 0)
                    Else
                        Msg.Err("رکورد انتخاب شده در سمت خزانه در پایگاه داده یافت نشد", "خطا")
                        Return False
                    End If

                    If Pos = "BED" Then
                        Msg.Err("رکورد انتخاب شده در سمت خزانه قابل قبول نمی باشد", "خطا")
                        GridEX1.MoveTo(SelectedItem.GetRow)
                        Return False
                    ElseIf Pos = "BES" Then
                        Amount2 += Amo_3
                    End If

                ' Drafts are read from TR_Draft; debit side only.
                Case ERP_Common.Enums.TR_Fix_AffectedInBankType.LoanPayChequeDraft
                    Dim Amo_4 As Decimal = 0
                    Dim dll_Table As ERP_DatabaseLayer.Treasury.TR_Draft
                    Dim dt_ As DataTable
                    dll_Table = New ERP_DatabaseLayer.Treasury.TR_Draft()
                    dt_ = dll_Table.Select_By_RowID(TR_BankBillTransfer_ID)
                    If dt_.Rows.Count > 0 Then
                        Amo_4 = GetNumericValue(dt_.Rows(0).Item("Tot"), 0)
                    Else
                        Msg.Err("رکورد انتخاب شده در سمت خزانه در پایگاه داده یافت نشد", "خطا")
                        Return False
                    End If

                    If Pos = "BED" Then
                        Amount2 += Amo_4
                    ElseIf Pos = "BES" Then
                        Msg.Err("رکورد انتخاب شده در سمت خزانه قابل قبول نمی باشد", "خطا")
                        GridEX1.MoveTo(SelectedItem.GetRow)
                        Return False
                    End If

            End Select
        Next

        ' Exact Decimal comparison with no tolerance. A bank debit of 5,000,000 against a received
        ' cheque whose header Tot is 3,000,000 and a draft of 2,000,000 gives Amount2 5,000,000
        ' and passes; any difference fails.
        If Amount <> Amount2 Then
            Msg.Err("جمع مبالغ رکوردهای انتخاب شده در سمت خزانه با رکورد انتخاب شده در بانک برابر نمی باشد", "خطا")
            Return False

        End If

        Return True
    End Function
    ''' <summary>
    ''' Checks a one-treasury-to-many-bank match before INSERT_B. GridEX1's current item gives the
    ''' target amount, and its type decides whether the selected GridEX2 bills are summed by BedTot
    ''' or by BesTot. That sum must equal the item amount exactly.
    ''' </summary>
    Private Function Validating_B() As Boolean

        Dim Pos As Long
        Dim Amount As Decimal = 0
        Dim Amount2 As Decimal = 0

        Dim TR_ChequeRecD_ID As Long
        ' Holds the current treasury row's id for every type, not only cheque receipts; Pos holds
        ' that row's type code.
        TR_ChequeRecD_ID = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        Pos = GetNumericValue(GridEX1.CurrentRow.Cells("TR_Fix_AffectedInBankType_ID").Value, -1)

        Select Case Pos
            ' The lookups mirror Validating_A, including the header Tot for cheques. Here only the
            ' amount is taken; the side is handled in the loop below.
            Case ERP_Common.Enums.TR_Fix_AffectedInBankType.BankCheq_Rec_4_Bank
                Dim dt_H, dt_D As DataTable
                Dim dll_Table_D As ERP_DatabaseLayer.Treasury.TR_ChequeRecD
                Dim dll_Table_H As ERP_DatabaseLayer.Treasury.TR_ChequeRecH
                Dim Treasury_ChequeRecH_ID As Long
                Dim Amo_4 As Decimal = 0

                dll_Table_D = New ERP_DatabaseLayer.Treasury.TR_ChequeRecD
                dt_D = dll_Table_D.Select_By_RowID(TR_ChequeRecD_ID)
                Treasury_ChequeRecH_ID = -1
                If dt_D.Rows.Count > 0 Then
                    Treasury_ChequeRecH_ID = GetNumericValue(dt_D.Rows(0).Item("TR_ChequeRecH_ID"), -1)
                Else
                    Msg.Err("رکورد انتخاب شده در سمت خزانه در پایگاه داده یافت نشد", "خطا")
                    Return False
                End If

                dll_Table_H = New ERP_DatabaseLayer.Treasury.TR_ChequeRecH
                dt_H = dll_Table_H.Select_By_RowID(Treasury_ChequeRecH_ID)
                If dt_H.Rows.Count > 0 Then
                    Amo_4 = GetNumericValue(dt_H.Rows(0).Item("Tot"), 0)
                Else
                    Msg.Err("رکورد انتخاب شده در سمت خزانه در پایگاه داده یافت نشد", "خطا")
                    Return False
                End If

                Amount = Amo_4
            ' Both types stored in TR_BankTransaction share one lookup; INSERT_A, INSERT_B and
            ' ShowViewForm_A use the same grouping.
            Case ERP_Common.Enums.TR_Fix_AffectedInBankType.BankRec_Pay_2_Bank _
            , ERP_Common.Enums.TR_Fix_AffectedInBankType.BankSend_Payment_2_Bank_Checked

                Dim dt_ As DataTable
                Dim dll_Table As ERP_DatabaseLayer.Treasury.TR_BankTransaction
                Dim Amo_4 As Decimal = 0

                dll_Table = New ERP_DatabaseLayer.Treasury.TR_BankTransaction
                dt_ = dll_Table.Select_By_RowID(TR_ChequeRecD_ID)
                If dt_.Rows.Count > 0 Then
                    Amo_4 = GetNumericValue(dt_.Rows(0).Item("Tot"), 0)
                Else
                    Msg.Err("رکورد انتخاب شده در سمت خزانه در پایگاه داده یافت نشد", "خطا")
                    Return False
                End If
                Amount = Amo_4

            ' Both bank-to-bank transfer directions read TR_BankToBank.
            Case ERP_Common.Enums.TR_Fix_AffectedInBankType.InChequeAccVahedTransfeComplete _
            , ERP_Common.Enums.TR_Fix_AffectedInBankType.OutChequeAccVahed_Complete_Transfer


                Dim dt_ As DataTable
                Dim dll_Table As ERP_DatabaseLayer.Treasury.TR_BankToBank
                Dim Amo_4 As Decimal = 0

                dll_Table = New ERP_DatabaseLayer.Treasury.TR_BankToBank
                dt_ = dll_Table.Select_By_RowID(TR_ChequeRecD_ID)
                If dt_.Rows.Count > 0 Then
                    Amo_4 = GetNumericValue(dt_.Rows(0).Item("Tot"), 0)
                Else
                    Msg.Err("رکورد انتخاب شده در سمت خزانه در پایگاه داده یافت نشد", "خطا")
                    Return False
                End If
                Amount = Amo_4
            ' Both types stored in TR_BankTransaction_2 share this lookup.
            Case ERP_Common.Enums.TR_Fix_AffectedInBankType.BankRec_Pay_2_Bank_Checked _
            , ERP_Common.Enums.TR_Fix_AffectedInBankType.BankSend_Payment_2_Bank

                Dim dt_ As DataTable
                Dim dll_Table As ERP_DatabaseLayer.Treasury.TR_BankTransaction_2
                Dim Amo_4 As Decimal = 0

                dll_Table = New ERP_DatabaseLayer.Treasury.TR_BankTransaction_2
                dt_ = dll_Table.Select_By_RowID(TR_ChequeRecD_ID)
                If dt_.Rows.Count > 0 Then
                    Amo_4 = GetNumericValue(dt_.Rows(0).Item("Tot"), 0)
                Else
                    Msg.Err("رکورد انتخاب شده در سمت خزانه در پایگاه داده یافت نشد", "خطا")
                    Return False
                End If
                Amount = Amo_4

            ' Paid cheque: the detail row leads to the TR_ChequePayH header, whose Tot is the
            ' target.
            Case ERP_Common.Enums.TR_Fix_AffectedInBankType.CashCheq_Pay_4_BankChecked

                Dim Amo_3 As Decimal = 0
                Dim dll_Table_D As ERP_DatabaseLayer.Treasury.TR_ChequePayD
                Dim dll_Table_H As ERP_DatabaseLayer.Treasury.TR_ChequePayH
                Dim dt_D, dt_H As DataTable
                Dim Treasury_ChequePayH_ID As Long

                dll_Table_D = New ERP_DatabaseLayer.Treasury.TR_ChequePayD()
                dt_D = dll_Table_D.Select_By_RowID(TR_ChequeRecD_ID)
                Treasury_ChequePayH_ID = -1
                If dt_D.Rows.Count > 0 Then
                    Treasury_ChequePayH_ID = GetNumericValue(dt_D.Rows(0).Item("TR_ChequePayH_ID"), -1)
                Else
                    Msg.Err("رکورد انتخاب شده در سمت خزانه در پایگاه داده یافت نشد", "خطا")
                    Return False
                End If

                dll_Table_H = New ERP_DatabaseLayer.Treasury.TR_ChequePayH()
                dt_H = dll_Table_H.Select_By_RowID(Treasury_ChequePayH_ID)
                If dt_H.Rows.Count > 0 Then
                    Amo_3 = GetNumericValue(dt_H.Rows(0).Item("Tot"), 0)
                Else
                    Msg.Err("رکورد انتخاب شده در سمت خزانه در پایگاه داده یافت نشد", "خطا")
                    Return False
                End If

                Amount = Amo_3

            ' Draft amount comes straight from TR_Draft.
            Case ERP_Common.Enums.TR_Fix_AffectedInBankType.LoanPayChequeDraft

                Dim Amo_4 As Decimal = 0
                Dim dll_Table As ERP_DatabaseLayer.Treasury.TR_Draft
                Dim dt_ As DataTable
                dll_Table = New ERP_DatabaseLayer.Treasury.TR_Draft()
                dt_ = dll_Table.Select_By_RowID(TR_ChequeRecD_ID)
                If dt_.Rows.Count > 0 Then
                    Amo_4 = GetNumericValue(dt_.Rows(0).Item("Tot"), 0)
                Else
                    Msg.Err("رکورد انتخاب شده در سمت خزانه در پایگاه داده یافت نشد", "خطا")
                    Return False
                End If
                Amount = Amo_4
        End Select

        ' Each selected bank bill is reread, and a missing one stops validation with an error.
        For Each SelectedItem As GridEXSelectedItem In GridEX2.SelectedItems
            Dim TR_BankBill_ID As Long
            TR_BankBill_ID = GetNumericValue(SelectedItem.GetRow.Cells("RowID").Value, -1)
            Dim dll_Table As New ERP_DatabaseLayer.Treasury.TR_BankBill
            Dim dt As DataTable = dll_Table.Select_By_RowID(TR_BankBill_ID)
            If dt.Rows.Count > 0 Then
                ' The side per type matches what Validating_A accepts: debit types add BedTot,
                ' credit types add BesTot. For example, a BankRec_Pay_2_Bank item of 1,200,000
                ' with bills whose BesTot are 700,000 and 500,000 gives Amount2 1,200,000 and
                ' passes.
                Select Case Pos
                    Case ERP_Common.Enums.TR_Fix_AffectedInBankType.BankCheq_Rec_4_Bank _
                    , ERP_Common.Enums.TR_Fix_AffectedInBankType.BankSend_Payment_2_Bank_Checked _
                    , ERP_Common.Enums.TR_Fix_AffectedInBankType.LoanPayChequeDraft _
                    , ERP_Common.Enums.TR_Fix_AffectedInBankType.BankSend_Payment_2_Bank _
                    , ERP_Common.Enums.TR_Fix_AffectedInBankType.InChequeAccVahedTransfeComplete
                        Amount2 += GetNumericValue(dt.Rows(0).Item("BedTot"), 0)
                    Case ERP_Common.Enums.TR_Fix_AffectedInBankType.BankRec_Pay_2_Bank _
                    , ERP_Common.Enums.TR_Fix_AffectedInBankType.OutChequeAccVahed_Complete_Transfer _
                    , ERP_Common.Enums.TR_Fix_AffectedInBankType.BankRec_Pay_2_Bank_Checked _
                    , ERP_Common.Enums.TR_Fix_AffectedInBankType.CashCheq_Pay_4_BankChecked
                        Amount2 += GetNumericValue(dt.Rows(0).Item("BesTot"), 0)

                End Select
            Else
                Msg.Err("رکورد انتخاب شده در سمت بانک در پایگاه داده یافت نشد", "خطا")
                Return False
            End If
        Next

        ' Same exact comparison as on the other side; the message names the bank side as the
        ' selection that does not add up.
        If Amount <> Amount2 Then
            Msg.Err("جمع مبالغ رکوردهای انتخاب شده در سمت بانک با رکورد انتخاب شده در خزانه برابر نمی باشد", "خطا")
            Return False
        End If

        Return True
    End Function
#End Region
#Region "INSERT_A"
    ''' <summary>
    ''' Writes one TR_BankBillContrast row for each selected treasury item, each linking that item
    ''' to GridEX2's current bank bill, all inside one transaction. It returns True only after
    ''' Commit and then reports how many rows were added.
    ''' </summary>
    Private Function INSERT_A() As Boolean
        Dim Result As Boolean = False
        ' Clears the shared error object so MsgErr shows only errors from this call.
        PublicVariables.Err_.ClearErr()

        Dim cn As New SqlConnection(PublicVariables.CnString)
        Dim InsertedCount As Integer = 0
        Dim Tr As SqlTransaction

        Try
            cn.Open()
            Tr = cn.BeginTransaction()
            ' The data-layer object receives the transaction and the connection, so every Insert_
            ' joins the same transaction.
            Dim dll_Table As New ERP_DatabaseLayer.Treasury.TR_BankBillContrast(Tr, cn)
            ' ----------------------------------------------- select BankBill
            Dim TR_BankBill_ID As Long
            ' The single bank bill that every new row points to; GridEX2 is disabled and
            ' single-select in this mode, so its current row cannot change.
            TR_BankBill_ID = GetNumericValue(GridEX2.CurrentRow.Cells("RowID").Value, -1)
            ' -----------------------------------------------
            For Each SelectedItem As GridEXSelectedItem In GridEX1.SelectedItems
                ' Declared inside the loop, so each item starts with all typed ids at -1. The type
                ' then puts the item id into exactly one of them.
                Dim TR_BankBillTransfer_ID As Long
                Dim ChildTR_Fix_AffectedInBankType_ID As Long
                Dim TR_BankTransaction_ID As Long = -1
                Dim TR_Draft_ID As Long = -1
                Dim TR_ChequeRecD_ID As Long = -1
                Dim TR_BankToBank_ID As Long = -1
                Dim TR_ChequePayD_ID As Long = -1
                Dim TR_BankTransaction_2_ID As Long = -1

                TR_BankBillTransfer_ID = GetNumericValue(SelectedItem.GetRow.Cells("RowID").Value, -1)
                ChildTR_Fix_AffectedInBankType_ID = GetNumericValue(SelectedItem.GetRow.Cells("TR_Fix_AffectedInBankType_ID").Value, -1)

                ' The type-to-column mapping matches the source tables used in Validating_A and
                ' the forms opened by ShowViewForm_A.
                Select Case ChildTR_Fix_AffectedInBankType_ID

                    Case ERP_Common.Enums.TR_Fix_AffectedInBankType.BankCheq_Rec_4_Bank
                        TR_ChequeRecD_ID = TR_BankBillTransfer_ID

                    Case ERP_Common.Enums.TR_Fix_AffectedInBankType.BankRec_Pay_2_Bank, ERP_Common.Enums.TR_Fix_AffectedInBankType.BankSend_Payment_2_Bank_Checked
                        TR_BankTransaction_ID = TR_BankBillTransfer_ID

                    Case ERP_Common.Enums.TR_Fix_AffectedInBankType.InChequeAccVahedTransfeComplete, ERP_Common.Enums.TR_Fix_AffectedInBankType.OutChequeAccVahed_Complete_Transfer
                        TR_BankToBank_ID = TR_BankBillTransfer_ID

                    Case ERP_Common.Enums.TR_Fix_AffectedInBankType.BankRec_Pay_2_Bank_Checked, ERP_Common.Enums.TR_Fix_AffectedInBankType.BankSend_Payment_2_Bank
                        TR_BankTransaction_2_ID = TR_BankBillTransfer_ID

                    Case ERP_Common.Enums.TR_Fix_AffectedInBankType.CashCheq_Pay_4_BankChecked
                        TR_ChequePayD_ID = TR_BankBillTransfer_ID

                    Case ERP_Common.Enums.TR_Fix_AffectedInBankType.LoanPayChequeDraft
                        TR_Draft_ID = TR_BankBillTransfer_ID

                End Select

                ' Each contrast row gets a fresh unique identifier string as its RowDesc.
                Dim RowDesc As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                ' When Insert_ returns False, the failing item is made current and the GoTo skips
                ' Commit. The transaction is then never committed, so none of this batch's rows
                ' are kept.
                If Not dll_Table.Insert_(ChildTR_Fix_AffectedInBankType_ID, TR_BankBill_ID, TR_BankTransaction_ID, TR_Draft_ID, TR_ChequeRecD_ID, TR_BankToBank_ID, TR_ChequePayD_ID, TR_BankTransaction_2_ID, RowDesc) Then
                    GridEX1.MoveTo(SelectedItem.GetRow)
                    GoTo Go1
                Else
                    InsertedCount += 1
                End If
            Next

            Tr.Commit()
            Result = True
        Catch ex As Exception
            ' The exception text goes to Err_ for MsgErr, and Result stays False.
            PublicVariables.Err_.ErrDesc = ex.Message

        Finally

        End Try
' Reached after success, after an exception, or from the GoTo on a failed Insert_; in every case
' the connection is closed here.
Go1:
        ' -----------------------------------------------
        If cn.State = ConnectionState.Open Then cn.Close()
        Tr = Nothing
        cn = Nothing
        ' -----------------------------------------------
        If Result And InsertedCount > 0 Then
            ' Uses the running count; three selected items that all insert give a count of 3.
            Msg.Info("تعداد " & InsertedCount.ToString & " رکورد با موفقیت افزوده شد ")
        End If
        ' Shows the text recorded in Err_ by this call or by the data layer.
        If Not Result Then
            PublicVariables.Err_.MsgErr()
        End If
        Return Result
    End Function
#End Region
#Region "INSERT_B"
    ''' <summary>
    ''' Mirror of INSERT_A: GridEX1's current treasury item is linked to each selected GridEX2 bank
    ''' bill, one contrast row per bill, all in one transaction.
    ''' </summary>
    Private Function INSERT_B() As Boolean
        Dim Result As Boolean = False
        PublicVariables.Err_.ClearErr()

        Dim Cn As SqlConnection = New SqlConnection(PublicVariables.CnString)
        Dim InsertedCount As Integer = 0
        Dim Tr As SqlTransaction

        Try
            Cn.Open()
            Tr = Cn.BeginTransaction()
            Dim dll_Table As New ERP_DatabaseLayer.Treasury.TR_BankBillContrast(Tr, Cn)
            ' -----------------------------------------------
            Dim TR_BankBillTransfer_ID As Long
            ' These ids are declared once, outside the loop, because every row in this batch
            ' shares the same treasury item.
            Dim ChildTR_Fix_AffectedInBankType_ID As Long
            Dim TR_BankTransaction_ID As Long = -1
            Dim TR_Draft_ID As Long = -1
            Dim TR_ChequeRecD_ID As Long = -1
            Dim TR_BankToBank_ID As Long = -1
            Dim TR_ChequePayD_ID As Long = -1
            Dim TR_BankTransaction_2_ID As Long = -1

            TR_BankBillTransfer_ID = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            ChildTR_Fix_AffectedInBankType_ID = GetNumericValue(GridEX1.CurrentRow.Cells("TR_Fix_AffectedInBankType_ID").Value, -1)

            ' Same type-to-column mapping as INSERT_A, done once before the loop.
            Select Case ChildTR_Fix_AffectedInBankType_ID

                Case ERP_Common.Enums.TR_Fix_AffectedInBankType.BankCheq_Rec_4_Bank
                    TR_ChequeRecD_ID = TR_BankBillTransfer_ID

                Case ERP_Common.Enums.TR_Fix_AffectedInBankType.BankRec_Pay_2_Bank, ERP_Common.Enums.TR_Fix_AffectedInBankType.BankSend_Payment_2_Bank_Checked
                    TR_BankTransaction_ID = TR_BankBillTransfer_ID

                Case ERP_Common.Enums.TR_Fix_AffectedInBankType.InChequeAccVahedTransfeComplete, ERP_Common.Enums.TR_Fix_AffectedInBankType.OutChequeAccVahed_Complete_Transfer
                    TR_BankToBank_ID = TR_BankBillTransfer_ID

                Case ERP_Common.Enums.TR_Fix_AffectedInBankType.BankRec_Pay_2_Bank_Checked, ERP_Common.Enums.TR_Fix_AffectedInBankType.BankSend_Payment_2_Bank
                    TR_BankTransaction_2_ID = TR_BankBillTransfer_ID

                Case ERP_Common.Enums.TR_Fix_AffectedInBankType.CashCheq_Pay_4_BankChecked
                    TR_ChequePayD_ID = TR_BankBillTransfer_ID

                Case ERP_Common.Enums.TR_Fix_AffectedInBankType.LoanPayChequeDraft
                    TR_Draft_ID = TR_BankBillTransfer_ID

            End Select
            ' ----------------------------------------

            For Each SelectedItem As GridEXSelectedItem In GridEX2.SelectedItems
                ' Only the bank bill id changes from row to row; the typed treasury ids set above
                ' are reused unchanged.
                Dim TR_BankBill_ID As Long
                TR_BankBill_ID = GetNumericValue(SelectedItem.GetRow.Cells("RowID").Value, -1)
                ' --------------------------------------

                Dim RowDesc As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                ' On failure the bill is made current and Commit is skipped, as in INSERT_A.
                If Not dll_Table.Insert_(ChildTR_Fix_AffectedInBankType_ID, TR_BankBill_ID, TR_BankTransaction_ID, TR_Draft_ID, TR_ChequeRecD_ID, TR_BankToBank_ID, TR_ChequePayD_ID, TR_BankTransaction_2_ID, RowDesc) Then
                    GridEX2.MoveTo(SelectedItem.GetRow)
                    GoTo Go1
                Else
                    InsertedCount += 1
                End If

            Next

            ' ----------------------------------------

            Tr.Commit()
            Result = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message

        Finally

        End Try
Go1:
        ' -----------------------------------------------
        If Cn.State = ConnectionState.Open Then Cn.Close()
        Tr = Nothing
        Cn = Nothing
        ' -----------------------------------------------
        If Result And InsertedCount > 0 Then
            ' Count of contrast rows written, which equals the number of selected bills when all
            ' succeed.
            Msg.Info("تعداد " & InsertedCount.ToString & " رکورد با موفقیت افزوده شد ")
        End If
        If Not Result Then
            PublicVariables.Err_.MsgErr()
        End If
        Return Result
    End Function
#End Region


#Region "Fill_Grid_B"
    ''' <summary>
    ''' Reloads the bank bill grid for the chosen account. The date-filter flag, the bank date range
    ''' and WhereCondition_B_ are passed together, and the cursor is restored by RowID as in
    ''' Fill_Grid_A.
    ''' </summary>
    Public Sub Fill_Grid_B()
        Set_current_RowID_B()
        Dim dll_Table As New ERP_DatabaseLayer.Treasury.TR_Reports
        dt_B = dll_Table.AghlamBaz_BankBill_For_One_BankAccount(Me.ucfTR_BankAccount.ReturnId _
                                                   , chkFilterFDate.Checked _
                                                , UcFarsiDate3.Value _
                                                , UcFarsiDate4.Value _
                , WhereCondition_B_)
        ' Rebinding clears GridEX2's selection.
        GridEX2.DataSource = dt_B
        SetFastReportDataTable_B()
        ' Restores the cursor to the remembered bill when it is still listed.
        GridEX2.Find(GridEX2.CurrentTable.Columns("RowID"), ConditionOperator.Equal, current_RowID_B, -1, 1)
    End Sub
    ''' <summary>
    ''' Captures GridEX2's current RowID with the same guards as Set_current_RowID_A.
    ''' </summary>
    Private Sub Set_current_RowID_B()
        current_RowID_B = -1
        If GridEX2.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX2.CurrentRow) Then Exit Sub
        If GridEX2.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID_B = GetNumericValue(GridEX2.CurrentRow.Cells("RowID").Value, -1)
    End Sub
    ''' <summary>
    ''' Builds a copy for the report and chart, as on the treasury side. Besides the ids it drops
    ''' the user columns and UniqueIdentifierValue, and gives captions to the record audit columns.
    ''' </summary>
    Private Sub SetFastReportDataTable_B()
        Dim dt_ As DataTable = dt_B.Copy
        Dim cls As DataColumnCollection = dt_.Columns
        ' As with Remove on the treasury copy, each name removed here must exist in the bank bill
        ' query result.
        cls.Remove("RowID")
        cls.Remove("GN_Company_ID")
        cls.Remove("TR_BankAccount_ID")
        cls("BillDate").Caption = "تاریخ تراکنش"
        cls("BillTime").Caption = "زمان تراکنش"
        cls("DocNumber").Caption = "شماره سند"
        cls("FDate").Caption = "تاریخ"
        cls("BedTot").Caption = "مبلغ بدهکار"
        cls("BesTot").Caption = "مبلغ بستانکار"
        cls("Remained").Caption = "باقیمانده"
        cls("RowDesc").Caption = "توضیحات"

        'Record Holders_____________________________________________
        cls.Remove("InsertedBy")
        cls.Remove("UpdatedBy")
        cls("FDateInsert").Caption = "تاریخ ثبت رکورد"
        cls("FDateUpdate").Caption = "تاریخ ویرایش رکورد"
        cls("FTimeInsert").Caption = "زمان ثبت رکورد"
        cls("FTimeUpdate").Caption = "زمان ویرایش رکورد"
        cls("InsertServerDateTime").Caption = "تاریخ و زمان ثبت رکورد در سرور"
        cls("UpdateServerDateTime").Caption = "تاریخ و زمان ویرایش رکورد در سرور"
        cls("RowUpdateVersion").Caption = "نسخه رکورد"
        cls.Remove("UniqueIdentifierValue")
        '______________________________________________________________
        cls = Nothing
        UcGridToolBar1_B.DataTableFastReport = dt_
        UcGridToolBar1_B.DataTableChart = dt_
    End Sub
    ''' <summary>
    ''' Opens the treasury item's own form in view mode, chosen by type, passing this form as
    ''' CalledForm_ and the item id as RowID_. A type not listed opens nothing.
    ''' </summary>
    Private Sub ShowViewForm_A()
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim TR_BankBillTransfer_ID As Long
        Dim Pos_ As Long

        TR_BankBillTransfer_ID = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        Pos_ = GetNumericValue(GridEX1.CurrentRow.Cells("TR_Fix_AffectedInBankType_ID").Value, -1)

        ' Uses the same type grouping as the INSERT methods, so each form receives an id from the
        ' table it reads.
        Select Case Pos_
            Case ERP_Common.Enums.TR_Fix_AffectedInBankType.BankCheq_Rec_4_Bank
                Dim frm As New TR_FrmEditChequeRecD() With {.CalledForm_ = Me _
                , .FormMode_ = Enums.FrmNewEditModes.View_ _
                , .RowID_ = TR_BankBillTransfer_ID}
                frm.Show()
                ' Only the two cheque detail forms are also focused after Show.
                frm.Focus()
            Case ERP_Common.Enums.TR_Fix_AffectedInBankType.BankRec_Pay_2_Bank, ERP_Common.Enums.TR_Fix_AffectedInBankType.BankSend_Payment_2_Bank_Checked
                Dim frm As New TR_FrmNewBankTransaction() _
                        With {.CalledForm_ = Me _
                        , .FormMode_ = Enums.FrmNewEditModes.View_ _
                        , .RowID_ = TR_BankBillTransfer_ID}
                frm.Show()
            Case ERP_Common.Enums.TR_Fix_AffectedInBankType.InChequeAccVahedTransfeComplete, ERP_Common.Enums.TR_Fix_AffectedInBankType.OutChequeAccVahed_Complete_Transfer
                Dim frm As New TR_FrmNewBankToBank() _
                  With {.CalledForm_ = Me _
                  , .FormMode_ = Enums.FrmNewEditModes.View_ _
                  , .RowID_ = TR_BankBillTransfer_ID}
                frm.Show()
            Case ERP_Common.Enums.TR_Fix_AffectedInBankType.BankRec_Pay_2_Bank_Checked, ERP_Common.Enums.TR_Fix_AffectedInBankType.BankSend_Payment_2_Bank
                Dim frm As New TR_FrmNewBankTransaction_2() _
            With {.CalledForm_ = Me _
            , .FormMode_ = Enums.FrmNewEditModes.View_ _
            , .RowID_ = TR_BankBillTransfer_ID}
                frm.Show()
            Case ERP_Common.Enums.TR_Fix_AffectedInBankType.CashCheq_Pay_4_BankChecked
                Dim frm As New TR_FrmEditChequePayD() With {.CalledForm_ = Me _
                , .FormMode_ = Enums.FrmNewEditModes.View_ _
                , .RowID_ = TR_BankBillTransfer_ID}
                frm.Show()
                frm.Focus()
            Case ERP_Common.Enums.TR_Fix_AffectedInBankType.LoanPayChequeDraft
                Dim frm As New TR_FrmNewDraft() With {.CalledForm_ = Me _
                , .FormMode_ = Enums.FrmNewEditModes.View_ _
                , .RowID_ = TR_BankBillTransfer_ID}
                frm.Show()
        End Select

    End Sub
    ''' <summary>
    ''' Every bank bill row opens in TR_FrmNewBankBill in view mode, with the guards matching
    ''' ShowViewForm_A.
    ''' </summary>
    Private Sub ShowViewForm_B()
        If GridEX2.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX2.CurrentRow) Then Exit Sub
        If GridEX2.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim frm As New TR_FrmNewBankBill() With {.CalledForm_ = Me _
        , .FormMode_ = Enums.FrmNewEditModes.View_ _
        , .RowID_ = GetNumericValue(GridEX2.CurrentRow.Cells("RowID").Value, -1)}
        frm.Show()

    End Sub

#End Region

#Region " Sub Procedures "


    Private Sub Fill_Combo()

    End Sub
#End Region

#Region " Save/Load Form Setting"
    ''' <summary>
    ''' Applies the shared grid style to the treasury grid only; exceptions are ignored so styling
    ''' cannot stop the load.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            ClsGeneral.SetDatagridviewStyle(GridEX1)

        Catch ex As Exception

        End Try
    End Sub
    Private Sub SaveSettings()
        Try

        Catch ex As Exception

        End Try
    End Sub
#End Region


    Private Sub SetUserAccess()

    End Sub

    ''' <summary>
    ''' Starts a one-treasury-to-many-bank match. GridEX1's current row is frozen by disabling that
    ''' grid and its tools, GridEX2 switches to multiple selection, and only btnSave_B and
    ''' btnCancel_B stay usable until one of them restores browsing mode.
    ''' </summary>
    Private Sub btnSelectForInsert_A_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSelectForInsert_A.Click
        ' Permission check through IsAccess; when it returns False the form's state is left
        ' unchanged.
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(11022, True) Then Exit Sub

        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        Try

            ' Both select buttons are disabled so a second matching session cannot start while
            ' this one is open.
            btnSelectForInsert_A.Enabled = False
            btnSelectForInsert_B.Enabled = False

            btnSave_B.Enabled = True
            btnCancel_B.Enabled = True

            Bar_A.Refresh()
            Bar_B.Refresh()

            ' Multiple selection is turned on only for the side being chosen; GridEX1 is set to
            ' single selection and is also disabled below.
            GridEX2.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
            GridEX1.SelectionMode = Janus.Windows.GridEX.SelectionMode.SingleSelection
            ' Clears any earlier selection so that only rows picked in this session are linked.
            GridEX2.SelectedItems.Clear()
            GridEX1.Enabled = False
            UcGridToolBar1_A.Enabled = False
            ucWhere1_A.Enabled = False

            Dim marg As Decimal
            Dim TR_Fix_AffectedInBankType_ID As Long

            ' The type and both totals are read from the frozen treasury row before the bank grid
            ' is refiltered.
            TR_Fix_AffectedInBankType_ID = GetNumericValue(GridEX1.CurrentRow.Cells("TR_Fix_AffectedInBankType_ID").Value, -1)
            marg = GetNumericValue(GridEX1.CurrentRow.Cells("BedTot").Value, 0)
            Dim marg_ = GetNumericValue(GridEX1.CurrentRow.Cells("BesTot").Value, 0)
            ' Filters the bank grid to lines of the same amount on the side this type belongs to;
            ' for example, a LoanPayChequeDraft row with BedTot 800,000 compares BedTot with
            ' 800,000. This replaces any user search condition and stays in effect after save or
            ' cancel until a search panel sets a new one.
            Select Case TR_Fix_AffectedInBankType_ID

                Case ERP_Common.Enums.TR_Fix_AffectedInBankType.BankCheq_Rec_4_Bank
                    WhereCondition_B_ = "AND (BedTot = " & marg & ")" & vbCrLf
                Case ERP_Common.Enums.TR_Fix_AffectedInBankType.BankSend_Payment_2_Bank_Checked
                    WhereCondition_B_ = "AND (BedTot = " & marg & ")" & vbCrLf
                Case ERP_Common.Enums.TR_Fix_AffectedInBankType.BankRec_Pay_2_Bank
                    WhereCondition_B_ = "AND (BesTot = " & marg_ & ")" & vbCrLf
                Case ERP_Common.Enums.TR_Fix_AffectedInBankType.OutChequeAccVahed_Complete_Transfer
                    WhereCondition_B_ = "AND (BesTot = " & marg_ & ")" & vbCrLf
                Case ERP_Common.Enums.TR_Fix_AffectedInBankType.InChequeAccVahedTransfeComplete
                    WhereCondition_B_ = "AND (BedTot = " & marg & ")" & vbCrLf
                Case ERP_Common.Enums.TR_Fix_AffectedInBankType.BankSend_Payment_2_Bank
                    WhereCondition_B_ = "AND (BedTot = " & marg & ")" & vbCrLf
                Case ERP_Common.Enums.TR_Fix_AffectedInBankType.BankRec_Pay_2_Bank_Checked
                    WhereCondition_B_ = "AND (BesTot = " & marg_ & ")" & vbCrLf
                Case ERP_Common.Enums.TR_Fix_AffectedInBankType.CashCheq_Pay_4_BankChecked
                    WhereCondition_B_ = "AND (BesTot = " & marg_ & ")" & vbCrLf
                Case ERP_Common.Enums.TR_Fix_AffectedInBankType.LoanPayChequeDraft
                    WhereCondition_B_ = "AND (BedTot = " & marg & ")" & vbCrLf
            End Select
            ' Only the bank grid is refilled; the frozen treasury grid keeps its rows and current
            ' position.
            Fill_Grid_B()

        Catch ex As Exception

        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Saves the match started by btnSelectForInsert_A. It needs a current treasury row and at
    ''' least one selected bank bill, then validates, inserts and reloads both grids.
    ''' </summary>
    Private Sub btnSave_B_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave_B.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        If GridEX2.SelectedItems.Count = 0 Then Exit Sub
        If GridEX2.CurrentRow Is Nothing Then Exit Sub
        If GridEX2.CurrentRow.RowIndex < 0 Then Exit Sub

        ' A failed validation returns before the Try, so the form stays in matching mode and the
        ' user can correct the selection.
        If Not Validating_B() Then Exit Sub

        Try

            ' A failed insert exits the Try, and the Finally still restores browsing mode.
            If Not INSERT_B() Then
                Exit Sub
            End If

            ' Reloads run only after a successful insert, so both grids show the state after the
            ' new links.
            Fill_Grid_A()
            Fill_Grid_B()
        Catch ex As Exception

        Finally
            ' The Finally puts the form back in browsing mode whether the insert succeeded or
            ' failed.
            btnSelectForInsert_A.Enabled = True
            btnSelectForInsert_B.Enabled = True

            btnSave_B.Enabled = False
            btnCancel_B.Enabled = False

            Bar_A.Refresh()
            Bar_B.Refresh()

            GridEX2.SelectionMode = Janus.Windows.GridEX.SelectionMode.SingleSelection
            GridEX1.SelectionMode = Janus.Windows.GridEX.SelectionMode.SingleSelection
            GridEX2.SelectedItems.Clear()

            GridEX1.Enabled = True
            UcGridToolBar1_A.Enabled = True
            ucWhere1_A.Enabled = True
        End Try

    End Sub

    ''' <summary>
    ''' Leaves bank-side matching mode without saving, with the same restore steps as
    ''' btnSave_B_Click; the amount filter set on GridEX2 is kept.
    ''' </summary>
    Private Sub btnCancel_B_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel_B.Click
        Try

        Catch ex As Exception

        Finally
            btnSelectForInsert_A.Enabled = True
            btnSelectForInsert_B.Enabled = True

            btnSave_B.Enabled = False
            btnCancel_B.Enabled = False

            Bar_A.Refresh()
            Bar_B.Refresh()

            GridEX2.SelectionMode = Janus.Windows.GridEX.SelectionMode.SingleSelection
            GridEX1.SelectionMode = Janus.Windows.GridEX.SelectionMode.SingleSelection
            GridEX2.SelectedItems.Clear()

            GridEX1.Enabled = True
            UcGridToolBar1_A.Enabled = True
            ucWhere1_A.Enabled = True

        End Try

    End Sub

    ''' <summary>
    ''' Starts a many-treasury-to-one-bank match. The current bank bill is frozen by disabling
    ''' GridEX2 and its tools, GridEX1 switches to multiple selection, and btnSave_A and btnCancel_A
    ''' become active.
    ''' </summary>
    Private Sub btnSelectForInsert_B_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSelectForInsert_B.Click

        If Not ERP_DatabaseLayer.General.Functions.IsAccess(11022, True) Then Exit Sub

        If GridEX2.RowCount = 0 Then Exit Sub
        If GridEX2.CurrentRow Is Nothing Then Exit Sub
        If GridEX2.CurrentRow.RowIndex < 0 Then Exit Sub

        Try
            btnSelectForInsert_A.Enabled = False
            btnSelectForInsert_B.Enabled = False

            ' Only the treasury-side save and cancel are enabled, so this session can end only
            ' through btnSave_A_Click or btnCancel_A_Click.
            btnSave_A.Enabled = True
            btnCancel_A.Enabled = True

            Bar_A.Refresh()
            Bar_B.Refresh()

            ' Selection modes are the reverse of btnSelectForInsert_A: many treasury items against
            ' one bill.
            GridEX2.SelectionMode = Janus.Windows.GridEX.SelectionMode.SingleSelection
            GridEX1.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
            ' Clears any leftover treasury selection so that only items picked now are linked.
            GridEX1.SelectedItems.Clear()
            GridEX2.Enabled = False
            UcGridToolBar1_B.Enabled = False
            ucWhere1_B.Enabled = False

            ' Both totals are read from the frozen bill before GridEX1 is refiltered.
            Dim marg = GetNumericValue(GridEX2.CurrentRow.Cells("BedTot").Value, 0)
            Dim marg_ = GetNumericValue(GridEX2.CurrentRow.Cells("BesTot").Value, 0)
            ' Treasury items are filtered by the bill's non-zero amount, checking the debit first;
            ' BedTot 0 and BesTot 450,000 filter on BesTot. When both are zero, the previous
            ' WhereCondition_A_ stays in place.
            If marg > 0 Then
                WhereCondition_A_ = "AND (BedTot = " & marg & ")" & vbCrLf
            ElseIf marg_ > 0 Then
                WhereCondition_A_ = "AND (BesTot = " & marg_ & ")" & vbCrLf
            End If

            Fill_Grid_A()

        Catch ex As Exception

        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Saves the match started by btnSelectForInsert_B through Validating_A and INSERT_A, then
    ''' restores browsing mode in the Finally.
    ''' </summary>
    Private Sub btnSave_A_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave_A.Click
        If GridEX2.RowCount = 0 Then Exit Sub
        If GridEX2.CurrentRow Is Nothing Then Exit Sub
        If GridEX2.CurrentRow.RowIndex < 0 Then Exit Sub

        If GridEX1.SelectedItems.Count = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' As on the other side, a failed validation leaves matching mode on so the selection can
        ' be changed.
        If Not Validating_A() Then Exit Sub

        Try


            ' Validating_A and INSERT_A both read GridEX2's current row and GridEX1's selection,
            ' so neither may change between these two calls.
            If Not INSERT_A() Then
                Exit Sub
            End If

            Fill_Grid_A()
            Fill_Grid_B()
        Catch ex As Exception

        Finally
            ' Re-enables the bank grid and tools that btnSelectForInsert_B disabled, whatever the
            ' insert result.
            btnSelectForInsert_A.Enabled = True
            btnSelectForInsert_B.Enabled = True

            btnSave_A.Enabled = False
            btnCancel_A.Enabled = False

            Bar_A.Refresh()
            Bar_B.Refresh()

            GridEX2.SelectionMode = Janus.Windows.GridEX.SelectionMode.SingleSelection
            GridEX1.SelectionMode = Janus.Windows.GridEX.SelectionMode.SingleSelection
            GridEX1.SelectedItems.Clear()

            GridEX2.Enabled = True
            UcGridToolBar1_B.Enabled = True
            ucWhere1_B.Enabled = True

        End Try

    End Sub

    ''' <summary>
    ''' Leaves treasury-side matching mode without saving and re-enables the bank grid; the amount
    ''' filter in WhereCondition_A_ stays until a search replaces it.
    ''' </summary>
    Private Sub btnCancel_A_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel_A.Click
        Try

        Catch ex As Exception

        Finally
            btnSelectForInsert_A.Enabled = True
            btnSelectForInsert_B.Enabled = True

            btnSave_A.Enabled = False
            btnCancel_A.Enabled = False

            Bar_A.Refresh()
            Bar_B.Refresh()

            GridEX2.SelectionMode = Janus.Windows.GridEX.SelectionMode.SingleSelection
            GridEX1.SelectionMode = Janus.Windows.GridEX.SelectionMode.SingleSelection
            GridEX1.SelectedItems.Clear()

            GridEX2.Enabled = True
            UcGridToolBar1_B.Enabled = True
            ucWhere1_B.Enabled = True

        End Try
    End Sub
End Class
