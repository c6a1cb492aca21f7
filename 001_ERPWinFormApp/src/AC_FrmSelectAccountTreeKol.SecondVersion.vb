' Shows the top-level ("Kol") accounts of the account tree in a Janus grid, filtered by account
' group, active state and a user-built where clause. The grid can be refreshed from outside, and
' it opens child forms to add, edit, view, import from Excel or delete rows. Each reload saves the
' current row's RowID, refills dt_ through the database layer, hands a trimmed and captioned copy
' to the toolbar for reports and charts, and then finds the saved row again. Copying the account
' tree from an earlier financial year runs inside one transaction held in two fields. A recursive
' method walks each copied account's sub-accounts, and it must only be called while that
' transaction is open.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports ERP_Common
Imports ERP_DatabaseLayer
Imports WelmeviaLibrary

Public Class AC_FrmSelectAccountTreeKol

#Region " Window Form Designer generated code "
    ''' <summary>
    ''' RowID of the row that was current before the last reload, or -1 when there was none;
    ''' Fill_Grid uses it to select the same record again after the data source is replaced.
    ''' </summary>
    Dim current_RowID As Int64 = -1
    ''' <summary>
    ''' Table last returned by Select_All_Kol and bound to GridEX1; SetFastReportDataTable copies it
    ''' so that removing columns for reports does not touch the grid.
    ''' </summary>
    Private dt_ As New DataTable
    ''' <summary>
    ''' Group ID a caller can set before the form loads; FormLoadEvents uses it to preselect the
    ''' account-group filter.
    ''' </summary>
    Public AC_AccountGroup_ID_ As Int64 = -1
    ''' <summary>
    ''' Transaction and connection shared by Insert_From_Other_FinancialYears and its recursive
    ''' sub-account helper, so that every insert of one copy operation commits or rolls back
    ''' together.
    ''' </summary>
    Private tranInsertFromOtherFinancialYears_ As SqlTransaction
    Private cnInsertFromOtherFinancialYears_ As New SqlConnection(PublicVariables.CnString)

    ''' <summary>
    ''' When True (the default), the form opens maximized; callers opening it as a secondary window
    ''' set it to False before Show.
    ''' </summary>
    Private IsShowMaximized_ As Boolean = True
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property

    ''' <summary>
    ''' SQL fragment passed unchanged to Select_All_Kol; the search controls replace it as a whole.
    ''' </summary>
    Private WhereCondition_ As String
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
#End Region

#Region "Events"

    Private Sub ThisForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Escape first closes the floating search panel when it is open and only closes the form on a
    ''' second press; Insert, F2 and F3 act only when the matching toolbar button is visible.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Keys.Insert
                If (UcGridToolBar1.btnNew_Visible) Then UcGridToolBar1_Add_Click()
            Case Keys.F2
                If (UcGridToolBar1.btnEdit_Visible) Then UcGridToolBar1_Edit_Click()
            Case Keys.F3
                If (UcGridToolBar1.btnView_Visible) Then UcGridToolBar1_View_Click()
        End Select

    End Sub

    ''' <summary>
    ''' Any change of the active-state filter reloads the grid, including the change made by
    ''' LoadSettings when it restores the saved index.
    ''' </summary>
    Private Sub cboIsActive_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboIsActive_AC_AccountTree.SelectedIndexChanged
        Fill_Grid()
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub

    ''' <summary>
    ''' A double click goes through ShowEditForm, so it is subject to the same access check as the
    ''' Edit button.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_Edit_Click()
    End Sub

    ''' <summary>
    ''' The three guards make sure a real data row is current before its RowID cell is read.
    ''' </summary>
    Private Sub GridEX1_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim RowID_ As Int64 = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value)

        ' Column keys are compared in upper case, so the match does not depend on the letter case
        ' of the key defined in the grid layout.
        Select Case e.Column.Key.ToUpper

            Case "btnViewDetails".ToUpper
                ' The detail form opens modeless and not maximized, so several can stay open
                ' beside this list.
                Dim frm1 As New AC_FrmSelectAccountTree
                With frm1
                    .AC_AccountTree_ID_ = RowID_
                    .IsShowMaximized = False
                    .Show()
                    .Focus()
                End With

        End Select
    End Sub

    Private Sub UcGridToolBar1_Add_Click() Handles UcGridToolBar1.Add_Click
        ShowNewForm()
    End Sub

    Private Sub UcGridToolBar1_Delete_Click() Handles UcGridToolBar1.Delete_Click
        DeleteRecord()
    End Sub

    Private Sub UcGridToolBar1_Edit_Click() Handles UcGridToolBar1.Edit_Click
        ShowEditForm()
    End Sub

    Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
        ShowViewForm()
    End Sub

    ''' <summary>
    ''' Only toggles the panel; the filter is applied when the panel raises Search_Click.
    ''' </summary>
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
    End Sub

    ''' <summary>
    ''' The inline search control reloads at once and stays visible, unlike ucWhere2 below, which
    ''' hides itself after searching.
    ''' </summary>
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Me.Fill_Grid()
    End Sub

    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Me.Fill_Grid()
        ucWhere2.Visible = False
    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub

    Private Sub btnInsertDataFromOtherFinancialYears_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInsertDataFromOtherFinancialYears.Click
        If Not General.Functions.IsAccess(4001, True) Then Exit Sub


        Dim WhereCondition_Company As String = ""

        Dim WhereCondition_FinancialYear As String = ""
        ' Restricts the choice to financial years whose RowID is lower than the current one. For
        ' example, with a current year RowID of 7, only years 1 to 6 are offered as a source.
        WhereCondition_FinancialYear &= "AND (RowID < " & PublicVariables.CurrentFinancialYearInfo_.RowID.ToString & ")" & vbNewLine

        Dim frm As New AC_FrmReturnFinancialYear_ID
        With frm
            .WhereCondition_Company = WhereCondition_Company
            .WhereCondition_FinancialYear = WhereCondition_FinancialYear

            .ShowDialog()
            ' The grid is refreshed only when the whole copy committed; on failure the transaction
            ' has already been rolled back, so nothing new is shown.
            If .IsSelected Then
                If Insert_From_Other_FinancialYears(.GN_Company_ID, .AC_FinancialYear_ID) Then
                    Fill_Grid()
                End If
            End If
        End With

    End Sub


    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            btnSelectAll.Enabled = False

            ' Adds every row index to the selection, which DeleteRecord then iterates.
            For i As Integer = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(i)
            Next i

        Catch ex As Exception

        Finally
            btnSelectAll.Enabled = True
        End Try
    End Sub

    Private Sub btnAddViaExcel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddViaExcel.Click
        ' Only opens the dropdown; the four sub-buttons below open the actual import forms.
        btnAddViaExcel.Expanded = True
    End Sub

    Private Sub btnAddViaExcel1_Click(sender As Object, e As EventArgs) Handles btnAddViaExcel1.Click
        ' All four Excel import forms check the same access code and run modally, so this list
        ' cannot change while an import is open.
        If Not General.Functions.IsAccess(4002, True) Then Exit Sub

        Dim frm As New AC_FrmTransferAccountKol_ViaExcel
        frm.CalledForm_ = Me
        frm.ShowDialog()
    End Sub

    Private Sub btnAddViaExcel2_Click(sender As Object, e As EventArgs) Handles btnAddViaExcel2.Click
        If Not General.Functions.IsAccess(4002, True) Then Exit Sub

        Dim frm As New AC_FrmTransferAccountMoeen_ViaExcel
        frm.CalledForm_ = Me
        frm.ShowDialog()
    End Sub

    Private Sub btnAddViaExcel3_Click(sender As Object, e As EventArgs) Handles btnAddViaExcel3.Click
        If Not General.Functions.IsAccess(4002, True) Then Exit Sub

        Dim frm As New AC_FrmTransferAccountTafsili1_ViaExcel
        frm.CalledForm_ = Me
        frm.ShowDialog()
    End Sub


    Private Sub btnAddViaExcel4_Click(sender As Object, e As EventArgs) Handles btnAddViaExcel4.Click
        If Not General.Functions.IsAccess(4002, True) Then Exit Sub

        Dim frm As New AC_FrmTransferAccountTafsili2_ViaExcel
        frm.CalledForm_ = Me
        frm.ShowDialog()
    End Sub


#End Region

#Region "Methods"

    ''' <summary>
    ''' The order matters: the group filter must have its connection, where clause and ID before
    ''' Fill_Grid reads ReturnId, and LoadSettings runs last so that restoring the combo index
    ''' triggers one more reload with the saved filter.
    ''' </summary>
    Private Sub FormLoadEvents()

        If IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If


        With UcGridToolBar1
            ' Adding the user's RowID makes the toolbar's stored layout separate for each user of
            ' this form.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With
        With ucfAC_AccountGroup
            .ConnectionString = PublicVariables.CnString
            Dim WhereClause_AC_AccountGroup As String = ""
            ' The group picker only lists groups of the current company and current financial
            ' year.
            WhereClause_AC_AccountGroup &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine
            WhereClause_AC_AccountGroup &= "and (AC_FinancialYear_ID = " & PublicVariables.CurrentFinancialYearInfo_.RowID.ToString & " ) " & vbNewLine
            .WhereClause = WhereClause_AC_AccountGroup

            .ID = AC_AccountGroup_ID_

        End With

        ' Neutral starting filter, so the query receives a valid fragment before the user
        ' searches.
        Me.WhereCondition_ = "and (1=1)"
        Me.Fill_Grid()

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        SetUserAccess()

        LoadSettings()
    End Sub

    ''' <summary>
    ''' Public, so other forms holding a reference to this one can reload it.
    ''' </summary>
    Public Sub Fill_Grid()
        Set_current_RowID()

        Dim ACT As New ERP_DatabaseLayer.Accounting.AC_AccountTree
        ' The combo's SelectedIndex is cast directly to IsActive, so the order of its items must
        ' match the enum values.
        dt_ = ACT.Select_All_Kol(CType(cboIsActive_AC_AccountTree.SelectedIndex, ERP_Common.Enums.IsActive), CLng(ucfAC_AccountGroup.ReturnId), WhereCondition_)

        GridEX1.DataSource = dt_
        Me.SetFastReportDataTable()

        ' Re-selects the record that was current before the reload; when current_RowID is -1, no
        ' RowID equals it.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)

    End Sub

    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value)
    End Sub

    ''' <summary>
    ''' DataColumnCollection.Remove throws on a missing column and Item returns Nothing for one, so
    ''' every column named here must exist in the result of Select_All_Kol.
    ''' </summary>
    Private Sub SetFastReportDataTable()
        Dim DtTmp As DataTable = dt_.Copy
        With DtTmp.Columns

            ' Drops key and foreign-key columns so that reports show only readable fields.
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("AC_FinancialYear_ID")
            .Remove("AC_AccountGroup_ID")
            .Remove("AC_AccountTree_ID")

            ' The captions are the column titles used by the report and chart tools.
            .Item("RowCode").Caption = "کد حساب"
            .Remove("RowCodeSort")
            .Item("RowName").Caption = "نام حساب"
            .Item("Count_SubItems").Caption = "تعداد زیر حسابها"
            .Item("AC_AccountGroup_ID_N").Caption = "گروه حساب"
            .Item("FullRowCode").Caption = "کد کامل حساب"
            .Item("FullRowName").Caption = "نام کامل حساب"
            .Item("RowLevel").Caption = "سطح حساب"
            .Item("IsActive").Caption = "فعال"
            .Item("RowDesc").Caption = "توضیحات"

            .Remove("InsertedBy")
            .Remove("UpdatedBy")
            .Item("FDateInsert").Caption = "تاریخ ثبت رکورد"
            .Item("FDateUpdate").Caption = "تاریخ ویرایش رکورد"
            .Item("FTimeInsert").Caption = "زمان ثبت رکورد"
            .Item("FTimeUpdate").Caption = "زمان ویرایش رکورد"
            .Item("InsertServerDateTime").Caption = "تاریخ و زمان ثبت رکورد در سرور"
            .Item("UpdateServerDateTime").Caption = "تاریخ و زمان ویرایش رکورد در سرور"
            .Item("RowUpdateVersion").Caption = "نسخه رکورد"
            .Item("InsertedBy_N").Caption = "کاربر ثبت کننده"
            .Item("UpdatedBy_N").Caption = "کاربر ویرایش کننده"

            .Remove("UniqueIdentifierValue")
        End With

        ' The same trimmed copy feeds both the report and the chart tools.
        UcGridToolBar1.DataTableFastReport = DtTmp
        UcGridToolBar1.DataTableChart = DtTmp
    End Sub

    Private Sub ShowNewForm()
        If Not General.Functions.IsAccess(1002, True) Then Exit Sub

        Dim frm As New AC_FrmNewAccountTreeKol
        With frm
            .CalledForm_ = Me
            ' A new Kol account is created in the group currently chosen in the filter.
            .AC_AccountGroup_ID_ = CLng(ucfAC_AccountGroup.ReturnId)
            .Show()
        End With
    End Sub

    Private Sub ShowEditForm()
        If Not General.Functions.IsAccess(2002, True) Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub

        Dim frm As New AC_FrmNewAccountTreeKol
        With frm
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.FrmEdit
            ' Edit and view open the same form as New, told apart only by FormMode_ and the RowID
            ' of the current grid row.
            .RowID_ = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value)
            .Show()
        End With
    End Sub

    Private Sub ShowViewForm()
        ' View has no access check, unlike New, Edit and Delete.
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        Dim frm As New AC_FrmNewAccountTreeKol
        With frm
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.FrmView
            .RowID_ = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value)
            .Show()
        End With
    End Sub

    Private Sub DeleteRecord()
        If Not General.Functions.IsAccess(3002, True) Then Exit Sub

        ' Deletes every selected grid item, not only the current row; nothing happens when none is
        ' selected.
        Dim n As Integer = GridEX1.SelectedItems.Count
        If n = 0 Then Exit Sub



        Dim cn As New SqlConnection(PublicVariables.CnString)
        Dim ResultCount As Integer = 0
        Dim OperationHasError As Boolean = False
        cn.Open()
        ' All deletes share one transaction, so one failed delete undoes the others.
        Dim tran As SqlTransaction = cn.BeginTransaction
        Dim DB As ERP_DatabaseLayer.Accounting.AC_AccountTree = New ERP_DatabaseLayer.Accounting.AC_AccountTree(tran, cn)
        With ProgressBarItem1
            .Visible = True
            .Maximum = n
            .Minimum = 0
            .Value = 0
        End With
        Try

            ' Returning here still runs Finally, which commits the empty transaction and closes
            ' the connection; ResultCount stays 0, so no reload or message follows.
            If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = Microsoft.VisualBasic.MsgBoxResult.No Then Return

            Dim drv As Janus.Windows.GridEX.GridEXSelectedItem
            For Each drv In GridEX1.SelectedItems
                Dim RowID_ As Int64 = WelmeviaValidation.Validating.GetNumericValue(drv.GetRow.Cells("RowID").Value)
                If (DB.Delete_(WelmeviaValidation.Validating.GetNumericValue(RowID_))) Then
                    ResultCount += 1
                Else
                    OperationHasError = True
                    ' Stops at the first failed delete and moves the grid to that row, so the user
                    ' sees which record blocked the batch.
                    GridEX1.MoveTo(drv.GetRow())
                    Exit For
                End If
                ' DoEvents lets the progress bar repaint while the loop runs on the UI thread.
                ProgressBarItem1.Value += 1 : Bar1.Refresh() : My.Application.DoEvents()

            Next

        Catch ex As Exception
            OperationHasError = True
        Finally
            ' Success means every selected row was deleted; a reload and a count message follow
            ' only then. For example, with 5 rows selected and the 3rd failing, all are rolled
            ' back and no message appears.
            If OperationHasError Then
                tran.Rollback()
            Else
                tran.Commit()
                If ResultCount > 0 Then
                    Me.Fill_Grid()
                    Msg.Info("تعداد " & ResultCount.ToString & " رکورد حذف گردید ")
                End If
            End If
            cn.Close()
            cn = Nothing
            tran = Nothing
            DB = Nothing
            ProgressBarItem1.Visible = False
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when every Kol account of the source year and all its sub-accounts were
    ''' processed without error; otherwise the shared transaction is rolled back.
    ''' </summary>
    Private Function Insert_From_Other_FinancialYears(GN_Company_ID_ As Integer, AC_FinancialYear_ID_ As Integer) As Boolean
        Dim ResultSuccess As Boolean = False

        Dim OperationHasError As Boolean = False

        cnInsertFromOtherFinancialYears_.Open()

        ' The transaction is stored in the field so that
        ' Insert_From_Other_FinancialYears_SubAccounts can build its own AC_AccountTree on the
        ' same connection and transaction.
        tranInsertFromOtherFinancialYears_ = cnInsertFromOtherFinancialYears_.BeginTransaction


        Dim dbACT As New ERP_DatabaseLayer.Accounting.AC_AccountTree(tranInsertFromOtherFinancialYears_, cnInsertFromOtherFinancialYears_)
        ' The group lookup object is not given the transaction; it only maps source groups to
        ' groups of the target year.
        Dim dbACG As New ERP_DatabaseLayer.Accounting.AC_AccountGroup

        Dim dtSelectedItems As DataTable = Nothing
        Try
        ' This overload selects all Kol accounts, active or not, of the chosen company and
        ' financial year, rather than of one account group.
        dtSelectedItems = dbACT.Select_All_Kol(CType(Enums.IsActive.All, Enums.IsActive), GN_Company_ID_, AC_FinancialYear_ID_, "")

        With ProgressBarItem1
            .Visible = True
            .Maximum = dtSelectedItems.Rows.Count
            .Minimum = 0
            .Value = 0
        End With



            For Each dtrow As DataRow In dtSelectedItems.Rows
                Dim RowID_ As Int64 = WelmeviaValidation.Validating.GetNumericValue(dtrow.Item("RowID"), -1)
                Dim AC_AccountGroup_ID_C_ As String = WelmeviaValidation.Validating.GetStringValue(dtrow.Item("AC_AccountGroup_ID_C"), "")
                Dim AC_AccountGroup_ID_N_ As String = WelmeviaValidation.Validating.GetStringValue(dtrow.Item("AC_AccountGroup_ID_N"), "")
                Dim RowCode_ As String = WelmeviaValidation.Validating.GetStringValue(dtrow.Item("RowCode"), "")
                Dim RowName_ As String = WelmeviaValidation.Validating.GetStringValue(dtrow.Item("RowName"), "")
                Dim RowDesc_ As String = WelmeviaValidation.Validating.GetStringValue(dtrow.Item("RowDesc"), "")

                ' The source row's group is matched by its code and name, because group RowIDs
                ' differ between financial years.
                Dim ACG_ID_ As Int64 = dbACG.Get_RowID(AC_AccountGroup_ID_C_, AC_AccountGroup_ID_N_)

                ' Rows whose group has no match (-1) are skipped together with their whole
                ' subtree, but the progress bar still advances.
                If ACG_ID_ > -1 Then
                    ' The expression equals "code is unique and name is unique", so the Kol
                    ' account is inserted only when neither already exists; otherwise the existing
                    ' account is reused below.
                    If (Not dbACT.IsUnique_RowCode_Kol(RowCode_.Trim, -1) OrElse Not dbACT.IsUnique_RowName_Kol(RowName_.Trim, -1)) = False Then
                        Dim UniqueIdentifierValue_ As String = General.Functions.Get_UniqueIdentifier.ToString
                        ' Here the group ID and -1 take the first two argument positions; the
                        ' sub-account insert uses -1 and the new parent ID instead.
                        If Not dbACT.Insert_(ACG_ID_, -1, RowCode_, RowName_, RowDesc_, UniqueIdentifierValue_) Then
                            OperationHasError = True
                            ' Exit Try goes straight to Finally with ResultSuccess still False, so
                            ' the rollback branch runs.
                            Exit Try
                        End If
                    End If
                    ' Looks up the target row by code and name, whether it was just inserted or
                    ' already existed, so the sub-accounts hang under the right parent.
                    Dim ACT_KOL_ID_ As Int64 = dbACT.Get_RowID(RowCode_, RowName_, -1)
                    ' The source RowID selects the children to read, and the new RowID becomes
                    ' their parent. For example, source 15 mapped to 230 copies 15's children
                    ' under 230.
                    If Not Me.Insert_From_Other_FinancialYears_SubAccounts(GN_Company_ID_, AC_FinancialYear_ID_, RowID_, ACT_KOL_ID_) Then
                        OperationHasError = True
                        Exit Try
                    End If
                End If

                ProgressBarItem1.Value += 1 : Bar1.Refresh() : My.Application.DoEvents()

            Next

            ' Reached only when the loop finished without Exit Try or an exception.
            ResultSuccess = True

        Catch ex As Exception
            ResultSuccess = False
            OperationHasError = True
        Finally
            ' One commit or rollback covers all inserts, including those done in the recursive
            ' calls.
            If Not OperationHasError Then
                tranInsertFromOtherFinancialYears_.Commit()
            Else
                tranInsertFromOtherFinancialYears_.Rollback()
            End If
            cnInsertFromOtherFinancialYears_.Close()
            dbACT = Nothing
            dbACG = Nothing
            dtSelectedItems = Nothing
            ProgressBarItem1.Visible = False
        End Try
        Return ResultSuccess
    End Function

    ''' <summary>
    ''' Recursively copies the children of a source account under a new parent and then descends
    ''' into each new child, depth first, within the transaction opened by the caller.
    ''' </summary>
    Private Function Insert_From_Other_FinancialYears_SubAccounts(GN_Company_ID_ As Integer, AC_FinancialYear_ID_ As Integer, AC_AccountTree_ID_ As Int64, New_AC_AccountTree_ID_ As Int64) As Boolean
        Dim ResultSuccess As Boolean = False
        Dim OperationHasError As Boolean = False


        Dim dbACT As New ERP_DatabaseLayer.Accounting.AC_AccountTree(tranInsertFromOtherFinancialYears_, cnInsertFromOtherFinancialYears_)

        ' Reads the children of the source parent from the source financial year, active and
        ' inactive alike.
        Dim dtSelectedItems As DataTable = dbACT.Select_All_SubAccounts(CType(Enums.IsActive.All, Enums.IsActive), GN_Company_ID_, AC_FinancialYear_ID_, AC_AccountTree_ID_, "")



        Try


            For Each dtrow As DataRow In dtSelectedItems.Rows
                Dim RowID_ As Int64 = WelmeviaValidation.Validating.GetNumericValue(dtrow.Item("RowID"), -1)
                Dim RowCode_ As String = WelmeviaValidation.Validating.GetStringValue(dtrow.Item("RowCode"), "")
                Dim RowName_ As String = WelmeviaValidation.Validating.GetStringValue(dtrow.Item("RowName"), "")
                Dim RowDesc_ As String = WelmeviaValidation.Validating.GetStringValue(dtrow.Item("RowDesc"), "")
                Dim HasAccountFloat_ As Boolean = WelmeviaValidation.Validating.GetBooleanValue(dtrow.Item("HasAccountFloat"), False)

                ' Uniqueness is checked within the new parent only; when a code or name already
                ' exists there, that child and its whole subtree are skipped.
                If (dbACT.IsUnique_RowCode(RowCode_.Trim, -1, New_AC_AccountTree_ID_) AndAlso dbACT.IsUnique_RowName(RowName_.Trim, -1, New_AC_AccountTree_ID_)) Then
                    Dim UniqueIdentifierValue_ As String = General.Functions.Get_UniqueIdentifier.ToString
                    If Not dbACT.Insert_(-1, New_AC_AccountTree_ID_, RowCode_, RowName_, RowDesc_, UniqueIdentifierValue_) Then
                        OperationHasError = True
                        Exit Try
                    End If

                    Dim NewRowID_ As Int64 = dbACT.Get_RowID(RowCode_, RowName_, New_AC_AccountTree_ID_)
                    ' The copied HasAccountFloat flag is set in a second step; if that fails, the
                    ' method returns False, and the caller treats this as an error.
                    If Not dbACT.Update_HasAccountFloat(NewRowID_, HasAccountFloat_) Then Exit Try

                    ' Any failure deeper in the tree bubbles up as False through each level, up to
                    ' the top-level rollback.
                    If Not Me.Insert_From_Other_FinancialYears_SubAccounts(GN_Company_ID_, AC_FinancialYear_ID_, RowID_, NewRowID_) Then
                        OperationHasError = True
                        Exit Try
                    End If

                    My.Application.DoEvents()
                End If

            Next

            ResultSuccess = True

        Catch ex As Exception
            ' Returning False is enough: the caller sets its own error flag and rolls back.
            ResultSuccess = False
        Finally
            dbACT = Nothing
            dtSelectedItems = Nothing
        End Try
        Return ResultSuccess
    End Function


    Private Sub LoadSettings()
        Try
            ' Restores the active-state filter saved at close; errors are ignored so the form
            ' still opens with defaults.
            cboIsActive_AC_AccountTree.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_AC_AccountTree
            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Saves the filter index so that the next opening of the form restores it.
    ''' </summary>
    Private Sub SaveSettings()
        Try
            Settings_cboIsActive.Default.cboIsActive_AC_AccountTree = cboIsActive_AC_AccountTree.SelectedIndex
            Settings_cboIsActive.Default.Save()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SetUserAccess()
    End Sub
#End Region

End Class
