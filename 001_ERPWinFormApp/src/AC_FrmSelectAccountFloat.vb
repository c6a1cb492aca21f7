#Region "Option Statements"

Option Explicit On

#End Region

#Region "Imports Region"


Imports ERP_Common
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports ERP_DatabaseLayer
Imports MelriRia
Imports ERP_DatabaseLayer.Accounting
Imports ERP_DatabaseLayer.General
Imports Janus.Windows.GridEX
Imports System.Data.SqlClient
#End Region

''' <summary>
''' Lists floating accounts in GridEX1, filtered by the active-state combo, the group selector and a
''' where clause from either search builder. Every change made through this form (add, edit, delete,
''' copy from another year) ends by calling Fill_Grid, which reloads dt_ and reselects the row that
''' was current before the reload.
''' </summary>
Public Class AC_FrmSelectAccountFloat


#Region "Variable Declarations"

    ''' <summary>
    ''' RowID of the grid row that was current just before Fill_Grid reloads, or -1 when there was
    ''' none. It is used to put the cursor back on the same record after the reload.
    ''' </summary>
    Private current_RowID As Long

    ''' <summary>
    ''' The table last loaded by Fill_Grid. It is bound to the grid and copied for fast reports and
    ''' charts.
    ''' </summary>
    Private dt_ As DataTable
    ''' <summary>
    ''' Set by the caller before the form loads. FormLoadEvents passes it to the group selector, so
    ''' the grid opens filtered to that group.
    ''' </summary>
    Public AC_AccountFloatGroup_ID_ As Long

    ''' <summary>
    ''' Read only in FormLoadEvents, so changing it after the form has loaded has no effect.
    ''' </summary>
    Private IsShowMaximized_ As Boolean

    ''' <summary>
    ''' SQL fragment that Select_All adds to its query. Each fragment built here starts with a
    ''' connective such as "and", so the neutral value is "and (1=1)".
    ''' </summary>
    Private WhereCondition_ As String

    ''' <summary>
    ''' Positions that the English branch of ApplyLanguage applies when the layout switches to
    ''' left-to-right.
    ''' </summary>
    Private ucWhere1_Left_Location As Point
    Private ucWhere2_Left_Location As Point
    Private cboIsActive_AC_AccountTree_Left_Location As Point
    Private lblucfAC_AccountFloatGroup_Left_Location As Point
    Private ucfAC_AccountFloatGroup_Left_Location As Point

#End Region

#Region "Properties"

    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal Value As Boolean)
            IsShowMaximized_ = Value
        End Set
    End Property
    ''' <summary>
    ''' FormLoadEvents overwrites the backing field with "and (1=1)", so a value set before the form
    ''' loads is not used by the first Fill_Grid.
    ''' </summary>
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal Value As String)
            WhereCondition_ = Value
        End Set
    End Property
#End Region

#Region "Form Events"
 
    ''' <summary>
    ''' Saves the active-state choice so that LoadSettings can restore it the next time the form
    ''' opens.
    ''' </summary>
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Call SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Call FormLoadEvents()
    End Sub

    ''' <summary>
    ''' KeyPreview is on, so these shortcuts reach the form even when a child control has focus.
    ''' Escape first closes the open search panel and closes the form only when the panel is hidden.
    ''' Insert, F2 and F3 act only when the matching toolbar button is visible, so hiding a button
    ''' also disables its shortcut.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible = True Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Keys.Insert
                If UcGridToolBar1.btnNew_Visible = True Then
                    Call UcGridToolBar1_Add_Click()
                End If
            Case Keys.F2
                If UcGridToolBar1.btnEdit_Visible = True Then
                    Call UcGridToolBar1_Edit_Click()
                End If
            Case Keys.F3
                If UcGridToolBar1.btnView_Visible = True Then
                    Call UcGridToolBar1_View_Click()
                End If
        End Select
    End Sub
     
    ''' <summary>
    ''' Every filter change reloads from the database, including the change LoadSettings makes at
    ''' startup.
    ''' </summary>
    Private Sub cboIsActive_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboIsActive_AC_AccountFloat.SelectedIndexChanged
        Call Fill_Grid()
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            ' Home and End are guarded by RowCount > 0 so that an empty grid is never asked to
            ' move.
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
    ''' Double-click goes through the same edit path, so the edit permission and the CanEdit check
    ''' still apply.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_Edit_Click()
    End Sub

#End Region

#Region "UcGridToolBar Event"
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
    ''' ucWhere2 is the larger search panel and overlaps the grid. BringToFront keeps it above the
    ''' grid while it is shown.
    ''' </summary>
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click

        ucWhere2.Visible = Not (ucWhere2.Visible)
        ucWhere2.BringToFront()

    End Sub
#End Region

#Region "ucWhereBuilder2 Event"

    ''' <summary>
    ''' Either builder replaces the whole condition instead of adding to it, so only the last search
    ''' used is in effect.
    ''' </summary>
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Call Fill_Grid()
    End Sub
    ''' <summary>
    ''' ucWhere2 hides itself after a search, while ucWhere1 stays on the form.
    ''' </summary>
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Call Fill_Grid()
        ucWhere2.Visible = False

    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub

#End Region

#Region "Insert Event"

    ''' <summary>
    ''' The dialog is limited to financial years other than the current one, using a fragment that
    ''' starts with AND. The company filter is left empty. The grid reloads only if a year was
    ''' picked and the copy reported success.
    ''' </summary>
    Private Sub btnInsertDataFromOtherFinancialYears_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInsertDataFromOtherFinancialYears.Click
        Dim frm As AC_FrmReturnFinancialYear_ID
        Dim WhereCondition_Company As String = ""
        Dim WhereCondition_FinancialYear As String = ""

        WhereCondition_FinancialYear += "AND (RowID <> " & PublicVariables.CurrentFinancialYearInfo_.RowID.ToString & ")" & vbCrLf

        frm = New AC_FrmReturnFinancialYear_ID
        With frm
            .ApplyLanguage()
            .WhereCondition_Company = WhereCondition_Company
            .WhereCondition_FinancialYear = WhereCondition_FinancialYear
            .ShowDialog()
            If .IsSelected Then
                If Insert_From_Other_FinancialYears(.GN_Company_ID, .AC_FinancialYear_ID) Then
                    Call Fill_Grid()
                End If
            End If
        End With

        frm = Nothing
    End Sub
    ''' <summary>
    ''' Adds each row index to the selection so that DeleteRecord acts on every row. The button is
    ''' disabled during the loop and re-enabled in Finally, even if adding a row fails.
    ''' </summary>
    Private Sub btnSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try

            btnSelectAll.Enabled = False

            For c As Integer = 0 To GridEX1.RowCount - 1

                GridEX1.SelectedItems.Add(c)

            Next

        Catch ex As Exception

        Finally
            btnSelectAll.Enabled = True
        End Try
    End Sub
    ''' <summary>
    ''' Opens the Excel import modally, so this handler waits until that form closes.
    ''' </summary>
    Private Sub btnAddViaExcel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddViaExcel.Click
        Dim frm As AC_FrmNewAccountFloat_ViaExcel

        frm = New AC_FrmNewAccountFloat_ViaExcel
        frm.ShowDialog()

        frm = Nothing

    End Sub


#End Region


#Region "Methods"

    ''' <summary>
    ''' The order of steps matters. The toolbar and group selector get their connection string and
    ''' where clause before Fill_Grid, which reads ucfAC_AccountFloatGroup.ReturnId. The search
    ''' builders and toolbar initialise after the grid has its data. LoadSettings runs last: setting
    ''' the saved combo index fires SelectedIndexChanged, which reloads the grid a second time if
    ''' the index changed.
    ''' </summary>
    Private Sub FormLoadEvents()

        If IsShowMaximized_ = True Then
            Me.WindowState = FormWindowState.Maximized
        End If

        Dim Where_Condition As String

        With UcGridToolBar1
            ' Adding the current user's RowID keeps saved grid settings separate for each user.
            ' The report key is shared by every user of this form.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name

            .ConnectionString = PublicVariables.CnString

        End With

        With ucfAC_AccountFloatGroup

            .ConnectionString = PublicVariables.CnString

            Where_Condition = ""
            ' Only groups that belong to the current company are offered in the selector.
            Where_Condition += "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf

            .WhereClause = Where_Condition

            .ID = AC_AccountFloatGroup_ID_
        End With


        ' A neutral filter, so the first load shows everything the combo and the group selector
        ' allow.
        WhereCondition_ = "and (1=1)"
        Call Fill_Grid()


        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()


        Call SetUserAccess()
        Call LoadSettings()

    End Sub

    ''' <summary>
    ''' Remembers the current RowID, then reloads dt_ using the combo index cast directly to
    ''' IsActive, the selected group ID and WhereCondition_. It rebinds the grid, refreshes the
    ''' report and chart table, and searches the RowID column for the remembered ID so the cursor
    ''' stays on the same record. Because the index is cast directly, the combo items must stay in
    ''' the order of the IsActive values. When the remembered ID is -1 or the record is gone, Find
    ''' simply finds no match.
    ''' </summary>
    Public Sub Fill_Grid()

        Call Set_current_RowID()

        Dim AccountFloat As ERP_DatabaseLayer.Accounting.AC_AccountFloat

        AccountFloat = New ERP_DatabaseLayer.Accounting.AC_AccountFloat
        dt_ = AccountFloat.Select_All(CType(cboIsActive_AC_AccountFloat.SelectedIndex, IsActive), ucfAC_AccountFloatGroup.ReturnId, WhereCondition_)
        GridEX1.DataSource = dt_


        Call SetFastReportDataTable()

        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    ''' <summary>
    ''' Leaves -1 when there is no current row or the current row is not a data row (negative
    ''' RowIndex). GetNumericValue also falls back to -1 when the cell is empty.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1

        If GridEX1.RowCount < 0 Then
            Exit Sub
        End If

        If IsNothing(GridEX1.CurrentRow) = True Then
            Exit Sub
        End If

        If GridEX1.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If

        current_RowID = CType(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Long)
    End Sub
    ''' <summary>
    ''' Works on a copy, so removing columns for the report does not remove them from the grid's
    ''' bound table. Every column named here must exist in the result of Select_All: Remove throws
    ''' on an unknown name, and Item returns Nothing, so setting .Caption would fail.
    ''' </summary>
    Private Sub SetFastReportDataTable()

        Dim dt As DataTable

        dt = dt_.Copy

        With dt.Columns

            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("AC_AccountFloatGroup_ID")

            .Item("RowCode").Caption = "کد حساب شناور"
            .Remove("RowCodeSort")
            .Item("RowName").Caption = "نام حساب شناور"
            .Item("AC_AccountFloatGroup_ID_N").Caption = "گروه حساب شناور"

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

        UcGridToolBar1.DataTableFastReport = dt
        UcGridToolBar1.DataTableChart = dt

    End Sub
    ''' <summary>
    ''' Returns without opening anything when IsAccess fails. The new-record form is modeless, so
    ''' this method returns at once. The current group is passed so that new entries start in the
    ''' group being viewed.
    ''' </summary>
    Private Sub ShowNewForm()

        If Functions.IsAccess(1006, True) = False Then Exit Sub

        Dim frm As AC_FrmNewAccountFloat

        frm = New AC_FrmNewAccountFloat
        With frm
            .ApplyLanguage()
            .CalledForm_ = Me
            .AC_AccountFloatGroup_ID_ = ucfAC_AccountFloatGroup.ReturnId
            .Show()
        End With
        frm = Nothing
    End Sub

    ''' <summary>
    ''' The checks run cheapest first: permission, then an empty grid, then a current data row, then
    ''' CanEdit against the database for that RowID. Only when all pass is the modeless form opened
    ''' in edit mode.
    ''' </summary>
    Private Sub ShowEditForm()

        If Functions.IsAccess(2006, True) = False Then Exit Sub

        Dim RowID As Long

        Dim frm As AC_FrmNewAccountFloat
        Dim AccountFloat As ERP_DatabaseLayer.Accounting.AC_AccountFloat

        If GridEX1.RowCount = 0 Then
            Exit Sub
        End If

        If (IsNothing(GridEX1.CurrentRow) = True) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        RowID = CType(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Long)


        AccountFloat = New ERP_DatabaseLayer.Accounting.AC_AccountFloat
        If AccountFloat.CanEdit(RowID, True) = False Then Exit Sub

        frm = New AC_FrmNewAccountFloat
        With frm
            .ApplyLanguage()
            .CalledForm_ = Me
            .FormMode_ = FrmNewEditModes.EditCurrentRecord
            .RowID_ = RowID

            .Show()
        End With
        frm = Nothing
    End Sub

    ''' <summary>
    ''' Opens the same form in view mode. The only requirement here is a current row.
    ''' </summary>
    Private Sub ShowViewForm()

        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub

        Dim frm As AC_FrmNewAccountFloat

        frm = New AC_FrmNewAccountFloat
        With frm
            .ApplyLanguage()
            .CalledForm_ = Me
            .FormMode_ = FrmNewEditModes.ViewCurrentRecord
            .RowID_ = CType(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Long)
            .Show()
        End With
        frm = Nothing
    End Sub

    ''' <summary>
    ''' Makes two passes over the selection. The first pass asks CanDelete for every selected row
    ''' before anything changes; on the first refusal it moves the grid to that row and stops. The
    ''' second pass deletes inside one transaction and stops at the first failed Delete_, which
    ''' rolls back every deletion made so far. Example: with five rows selected and the third
    ''' Delete_ failing, ItemsDeleted is 2 and the transaction is rolled back. Nothing is removed,
    ''' no count message appears, and the grid sits on the third row.
    ''' </summary>
    Private Sub DeleteRecord()

        If Functions.IsAccess(3006, True) = False Then Exit Sub

        Dim con As SqlConnection
        Dim tran As SqlTransaction
        Dim AccountFloat As ERP_DatabaseLayer.Accounting.AC_AccountFloat

        Dim RowID As Long
        Dim clM As ERP_DatabaseLayer.Accounting.AC_AccountFloat
        Dim rowGridI As GridEXSelectedItem

        For Each rowGridI In GridEX1.SelectedItems

            RowID = CType(GetNumericValue(rowGridI.GetRow.Cells("RowID").Value, -1), Long)

            clM = New ERP_DatabaseLayer.Accounting.AC_AccountFloat

            If clM.CanDelete(RowID, True) = False Then
                GridEX1.MoveTo(rowGridI.GetRow)
                Exit Sub
            End If

        Next


        Dim TotalItemsToDelete As Integer
        Dim ItemsDeleted As Integer

        ' With no rows selected, the method returns before any connection is opened.
        TotalItemsToDelete = GridEX1.SelectedItems.Count

        If TotalItemsToDelete = 0 Then
            Exit Sub
        End If

        ' The connection and transaction are opened before the confirmation prompt. Answering No
        ' exits from inside the Try, so Finally still runs: it commits the empty transaction,
        ' closes the connection and hides the progress bar.
        con = New SqlConnection(PublicVariables.CnString)

        ItemsDeleted = 0

        Dim ErrorOccured As Boolean = False


        con.Open()

        tran = con.BeginTransaction
        AccountFloat = New ERP_DatabaseLayer.Accounting.AC_AccountFloat(tran, con)


        With ProgressBarItem1
            .Visible = True
            .Maximum = TotalItemsToDelete
            .Minimum = 0
            .Value = 0
        End With

        Try

            ' Persian uses Msg.Delete for the prompt, while English and Arabic use Msg.Question.
            Select Case PublicVariables.CurrentLanguage

                Case Language.Persian
                    If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub

                Case Language.English

                    If Msg.Question("Are you sure to delete the selected records", "Confirm removal") = MsgBoxResult.No Then Exit Sub

                Case Language.Arabic

                    If Msg.Question("هل أنت متأكد من حذف السجلات المحددة", "تأكيد الإزالة") = MsgBoxResult.No Then Exit Sub

            End Select



            For Each rowGridI In GridEX1.SelectedItems
                RowID = CType(GetNumericValue(rowGridI.GetRow.Cells("RowID").Value, -1), Long)

                If AccountFloat.Delete_(CType(GetNumericValue(RowID, -1), Long)) = True Then
                    ItemsDeleted += 1
                Else
                    ErrorOccured = True

                    GridEX1.MoveTo(rowGridI.GetRow)


                    Exit For
                End If

                ' Refresh and DoEvents let the progress bar repaint while the loop runs on the UI
                ' thread.
                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                My.Application.DoEvents()

            Next


        Catch ex As Exception
            ErrorOccured = True
            Msg.Err(ex.Message, "خطا")

        Finally


            ' The grid is reloaded and the count is shown only after a commit that removed at
            ' least one row.
            If ErrorOccured = False Then
                tran.Commit()
                If ItemsDeleted > 0 Then
                    Fill_Grid() ' load the datagrid with data

                    Select Case PublicVariables.CurrentLanguage

                        Case Language.Persian
                            Msg.Info("تعداد " & ItemsDeleted.ToString & " رکورد حذف گردید ", "توجه")

                        Case Language.English

                            Msg.Info(ItemsDeleted.ToString & " rows affected. ", "Attention")


                        Case Language.Arabic

                            Msg.Info(ItemsDeleted.ToString & " الصفوف المتأثرة ", "اهتمام")

                    End Select

                End If


            Else
                tran.Rollback()
            End If

            con.Close()
            con = Nothing
            tran = Nothing
            AccountFloat = Nothing

            ProgressBarItem1.Visible = False


            End Try
    End Sub

    ''' <summary>
    ''' Reads every floating account, active and inactive, of the chosen company and financial year,
    ''' and inserts them through AccountFloat in one transaction for the whole run. A row is skipped
    ''' without error when its trimmed code or name is not unique. A failed Insert_ exits the Try
    ''' with ErrorOccured set, which rolls back every insert from this run. Result becomes True only
    ''' when the loop finishes. Example: with three source rows, one of whose codes already exists,
    ''' two rows are inserted, progress goes from 0 to 3, Result is True and the transaction
    ''' commits.
    ''' </summary>
    Private Function Insert_From_Other_FinancialYears(ByVal GN_Company_ID_ As Integer, ByVal AC_FinancialYear_ID_ As Integer) As Boolean


        Dim Result As Boolean = False
        Dim ErrorOccured As Boolean = False
        Dim con As SqlConnection
        Dim tran As SqlTransaction
        Dim AccountFloat As ERP_DatabaseLayer.Accounting.AC_AccountFloat
        Dim dt As DataTable


        con = New SqlConnection(PublicVariables.CnString)

        con.Open()

        tran = con.BeginTransaction
        ' The one object that holds the transaction and connection serves the source query, the
        ' uniqueness checks and the inserts.
        AccountFloat = New ERP_DatabaseLayer.Accounting.AC_AccountFloat(tran, con)
        Try
        dt = AccountFloat.Select_All(IsActive.All, GN_Company_ID_, AC_FinancialYear_ID_, "")

        With ProgressBarItem1
            .Visible = True
            ' Maximum is the number of source rows, skipped rows included, because Value advances
            ' for every row.
            .Maximum = dt.Rows.Count
            .Minimum = 0
            .Value = 0
        End With

            Dim row As DataRow

            Dim AC_AccountFloatGroup_ID_ As Integer
            Dim RowCode As String
            Dim RowDesc As String
            Dim RowName As String
            Dim RowGuid As String
            For Each row In dt.Rows

                ' Missing values fall back to -1 for the group and to empty strings for the text
                ' fields.
                AC_AccountFloatGroup_ID_ = CType(GetNumericValue(row("AC_AccountFloatGroup_ID"), -1), Integer)
                RowCode = GetStringValue(row("RowCode"), "")
                RowName = GetStringValue(row("RowName"), "")
                RowDesc = GetStringValue(row("RowDesc"), "")



                If AccountFloat.IsUnique_RowCode(RowCode.Trim, -1) AndAlso AccountFloat.IsUnique_RowName(RowName.Trim, -1) Then
                    ' Each copied row gets a fresh unique identifier.
                    RowGuid = Functions.Get_UniqueIdentifier.ToString

                    If AccountFloat.Insert_(AC_AccountFloatGroup_ID_, RowCode, RowName, RowDesc, RowGuid) = False Then
                        ErrorOccured = True
                        Exit Try
                    End If
                End If

                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                My.Application.DoEvents()

            Next


            Result = True

        Catch ex As Exception
            ErrorOccured = True

        Finally


            If ErrorOccured = False Then
                tran.Commit()
            Else
                tran.Rollback()
            End If

            con.Close()
            con = Nothing
            tran = Nothing
            AccountFloat = Nothing
            dt = Nothing

            ProgressBarItem1.Visible = False

        End Try

        Return Result


    End Function

    ''' <summary>
    ''' Failures here are swallowed so that a missing setting or a styling error does not stop the
    ''' form from loading.
    ''' </summary>
    Private Sub LoadSettings()
        Try

            cboIsActive_AC_AccountFloat.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_AC_AccountFloat

            ClsGeneral.SetDatagridviewStyle(GridEX1)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Errors are swallowed so that saving settings cannot block the form from closing.
    ''' </summary>
    Private Sub SaveSettings()
        Try

            Settings_cboIsActive.Default.cboIsActive_AC_AccountFloat = cboIsActive_AC_AccountFloat.SelectedIndex

            Settings_cboIsActive.Default.Save()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub SetUserAccess()


    End Sub
#End Region

#Region "Language"
    ''' <summary>
    ''' Sets the language of the custom controls and the captions of grid columns, combo items,
    ''' labels and tooltips. Combo texts are set by index, so the items must stay in the order
    ''' active, inactive, all. Only English switches to left-to-right: it moves the filter controls
    ''' to the stored left-side positions and re-anchors them. Persian and Arabic keep the
    ''' designer's right-anchored layout. Any exception, such as a missing grid column, is
    ''' swallowed, and the captions after that point are left unchanged.
    ''' </summary>
    Public Sub ApplyLanguage()
        Try
            Select Case PublicVariables.CurrentLanguage
                Case Language.Persian

                    UcGridToolBar1.CurrentLanguage = Enums.Language.Persian
                    ucWhere1.CurrentLanguage = Enums.Language.Persian
                    ucWhere2.CurrentLanguage = Enums.Language.Persian
                    ucfAC_AccountFloatGroup.CurrentLanguage = Enums.Language.Persian

                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes
                    Me.Text = "حساب شناور"

                    lblucfAC_AccountFloatGroup.Text = "گروه حساب شناور"

                    btnSelectAll.Tooltip = "انتخاب همه رکوردها"
                    btnInsertDataFromOtherFinancialYears.Tooltip = "انتقال اطلاعات از سایر دوره های مالی"
                    btnAddViaExcel.Tooltip = "انتقال اطلاعات از فایل اکسل"

                    GridEX1.CurrentTable.Columns("RowCode").Caption = "کد حساب شناور"
                    GridEX1.CurrentTable.Columns("RowName").Caption = "نام حساب شناور"
                    GridEX1.CurrentTable.Columns("AC_AccountFloatGroup_ID_N").Caption = "گروه حساب شناور"
                    GridEX1.CurrentTable.Columns("RowDesc").Caption = "توضیحات"
                    GridEX1.CurrentTable.Columns("IsActive").Caption = "فعال"

                    ucfAC_AccountFloatGroup.FieldCodeCaption = "کد گروه شناور"
                    ucfAC_AccountFloatGroup.FieldDescCaption = "نام گروه شناور"

                    cboIsActive_AC_AccountFloat.Items(0).Text = "فعال"
                    cboIsActive_AC_AccountFloat.Items(1).Text = "غیرفعال"
                    cboIsActive_AC_AccountFloat.Items(2).Text = "همه"


                    GridEX1.GroupByBoxInfoText = "با کشیدن و رها کردن فیلدها در این قسمت بصورت اتوماتیک دسته بندی اطلاعات انجام می شود"
                    GridEX1.RecordNavigatorText = "رکورد|از"

                Case Language.English

                    UcGridToolBar1.CurrentLanguage = Enums.Language.English
                    ucWhere1.CurrentLanguage = Enums.Language.English
                    ucWhere2.CurrentLanguage = Enums.Language.English
                    ucfAC_AccountFloatGroup.CurrentLanguage = Enums.Language.English


                    Me.RightToLeft = Windows.Forms.RightToLeft.No
                    Me.Text = "Account float"

                    lblucfAC_AccountFloatGroup.Text = "Account float Group"


                    btnSelectAll.Tooltip = "Select all records"
                    btnInsertDataFromOtherFinancialYears.Tooltip = "Transferring data from other financial periods"
                    btnAddViaExcel.Tooltip = "Transfer data from Excel file"

                    GridEX1.CurrentTable.Columns("RowCode").Caption = "Account float code"
                    GridEX1.CurrentTable.Columns("RowName").Caption = "Account float name"
                    GridEX1.CurrentTable.Columns("AC_AccountFloatGroup_ID_N").Caption = "Account float group name"
                    GridEX1.CurrentTable.Columns("RowDesc").Caption = "Description"
                    GridEX1.CurrentTable.Columns("IsActive").Caption = "Active"

                    ucfAC_AccountFloatGroup.FieldCodeCaption = "Account float group code"
                    ucfAC_AccountFloatGroup.FieldDescCaption = "Account float group name"

                    cboIsActive_AC_AccountFloat.Items(0).Text = "Active"
                    cboIsActive_AC_AccountFloat.Items(1).Text = "Inactive"
                    cboIsActive_AC_AccountFloat.Items(2).Text = "All"

                    GridEX1.GroupByBoxInfoText = "Drag a column header here to group by that column."
                    GridEX1.RecordNavigatorText = "Record|Of"


                    ucWhere1.Location = ucWhere1_Left_Location
                    ucWhere2.Location = ucWhere2_Left_Location
                    cboIsActive_AC_AccountFloat.Location = cboIsActive_AC_AccountTree_Left_Location
                    lblucfAC_AccountFloatGroup.Location = lblucfAC_AccountFloatGroup_Left_Location
                    ucfAC_AccountFloatGroup.Location = ucfAC_AccountFloatGroup_Left_Location

                    ucWhere1.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    ucWhere2.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    cboIsActive_AC_AccountFloat.Anchor = AnchorStyles.Right Or AnchorStyles.Top
                    lblucfAC_AccountFloatGroup.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    ucfAC_AccountFloatGroup.Anchor = AnchorStyles.Left Or AnchorStyles.Top

                Case Language.Arabic

                    UcGridToolBar1.CurrentLanguage = Enums.Language.Arabic
                    ucWhere1.CurrentLanguage = Enums.Language.Arabic
                    ucWhere2.CurrentLanguage = Enums.Language.Arabic
                    ucfAC_AccountFloatGroup.CurrentLanguage = Enums.Language.Arabic

                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes
                    Me.Text = "تعويم حساب"

                    lblucfAC_AccountFloatGroup.Text = "حساب تعويم المجموعة"


                    btnSelectAll.Tooltip = "تحديد كافة السجلات"
                    btnInsertDataFromOtherFinancialYears.Tooltip = "نقل البيانات من فترات مالية أخرى"
                    btnAddViaExcel.Tooltip = "نقل البيانات من ملف إكسل"

                    GridEX1.CurrentTable.Columns("RowCode").Caption = "رمز تعويم حساب"
                    GridEX1.CurrentTable.Columns("RowName").Caption = "اسم تعويم حساب"
                    GridEX1.CurrentTable.Columns("AC_AccountFloatGroup_ID_N").Caption = "اسم حساب المجموعة تعويم"
                    GridEX1.CurrentTable.Columns("RowDesc").Caption = "وصف"
                    GridEX1.CurrentTable.Columns("IsActive").Caption = "فعال"

                    ucfAC_AccountFloatGroup.FieldCodeCaption = "رمز مجموعة تعويم حساب"
                    ucfAC_AccountFloatGroup.FieldDescCaption = "اسم مجموعة تعويم حساب"

                    cboIsActive_AC_AccountFloat.Items(0).Text = "فعال"
                    cboIsActive_AC_AccountFloat.Items(1).Text = "غیرفعال"
                    cboIsActive_AC_AccountFloat.Items(2).Text = "كل"

                    GridEX1.GroupByBoxInfoText = "اسحب رأس العمود إلى هنا مجموعة حسب هذا العمود."
                    GridEX1.RecordNavigatorText = "سجل|من"


            End Select


        Catch ex As Exception

        End Try


    End Sub
#End Region

End Class
