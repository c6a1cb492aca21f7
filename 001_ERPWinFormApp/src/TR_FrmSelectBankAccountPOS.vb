' Lists the company's card terminals in a grid and edits one terminal at a time in the fields
' above it. The grid is narrowed by the active-state combo and by a condition from two search
' controls. Edit_RowID_ decides whether SaveData inserts or updates; only CLEAR_DATA_ and
' SHOW_INFO_ change it, so one of them must run before a save. Fill_Grid remembers the current row
' before reloading and looks for it again afterwards, so a reload after a save, delete or filter
' change keeps the cursor on the same terminal where it can. The active-filter choice is kept in
' application settings between sessions.
Imports Janus.Windows.GridEX
Imports System.Data.SqlClient
Imports ERP_Common

''' <summary>
''' The bank card readers (POS terminals) of the company, each tied to one of its bank accounts
''' (TR_BankAccountPOS); the teller's card-terminal deposit picks one of them. The list works as
''' TR_FrmSelectBankAccount does; a row is added or edited in the fields above the grid: New (or
''' Insert) empties them, Edit (F2 or a double click) loads the current row, Save writes it.
''' </summary>
Public Class TR_FrmSelectBankAccountPOS

#Region " Properties Area - Begin "
    ''' <summary>
    ''' Row ID captured by Set_current_RowID just before each reload and searched for after it; it
    ''' stays -1 when no data row was current.
    ''' </summary>
    Private current_RowID As Long = -1
    Private dt_ As New DataTable
    Private IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' FormLoadEvents starts this as "and (1=1)", a condition every row meets; the two search
    ''' controls replace it with the condition the user builds.
    ''' </summary>
    Private WhereCondition_ As String
    ''' <summary>
    ''' The row shown in the fields; -1 while a new one is typed.
    ''' </summary>
    Private Edit_RowID_ As Long = -1

    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal Value As Boolean)
            IsShowMaximized_ = Value
        End Set
    End Property

    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal Value As String)
            WhereCondition_ = Value
        End Set
    End Property

#End Region

#Region " Form Area - Begin "

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                ' Escape first hides the pop-up search panel if it is open, so closing the form
                ' takes a second Escape.
                If ucWhere2.Visible = True Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If

            Case Keys.Insert
                CLEAR_DATA_()

            Case Keys.F2
                SHOW_INFO_()
        End Select
    End Sub

    ''' <summary>
    ''' LoadSettings sets this combo's index during load, which fires this handler and reloads the
    ''' grid a second time when the stored index differs from the designer's.
    ''' </summary>
    Private Sub cboIsActive_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboIsActive_TR_BankAccountPOS.SelectedIndexChanged
        Fill_Grid()
    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        SHOW_INFO_()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        SaveData()
    End Sub

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        CLEAR_DATA_()
    End Sub

    Private Sub UcGridToolBar1_Add_Click() Handles UcGridToolBar1.Add_Click
        CLEAR_DATA_()
    End Sub

    Private Sub UcGridToolBar1_Edit_Click() Handles UcGridToolBar1.Edit_Click
        SHOW_INFO_()
    End Sub

    Private Sub UcGridToolBar1_Delete_Click() Handles UcGridToolBar1.Delete_Click
        DeleteRecord()
    End Sub

    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not (ucWhere2.Visible)
    End Sub

    ''' <summary>
    ''' ucWhere1 stays on the form, so its search only reloads; ucWhere2 below is the pop-up panel
    ''' and is hidden after its search.
    ''' </summary>
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub

    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ucWhere2.Visible = False
    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub

#End Region

#Region " SubProcedures & Functions Area - Begin "

    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If

        With UcGridToolBar1
            ' Appending the current user's row ID gives each user a distinct toolbar name, while
            ' the report name stays the same for all users.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With

        WhereCondition_ = "and (1=1)"

        ' The combo is filled before CLEAR_DATA_ runs, because clearing sets its selection to -1
        ' on the loaded list.
        Fill_Combo()
        Fill_Grid()
        CLEAR_DATA_()

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        LoadSettings()
    End Sub

    Private Sub Fill_Combo()
        Dim obj As New ERP_DatabaseLayer.Treasury.TR_BankAccount
        With cboTR_BankAccount
            .ValueMember = "RowID"
            .DisplayMember = "RowName"
            ' All bank accounts, active or not, are listed so that SHOW_INFO_ can still select the
            ' account of a terminal tied to an inactive one.
            .DataSource = obj.Select_All(Enums.IsActive.All, "")
        End With
    End Sub

    Sub Fill_Grid()
        Set_current_RowID()
        Dim obj As New ERP_DatabaseLayer.Treasury.TR_BankAccountPOS
        ' The active combo's SelectedIndex goes to Select_All as the active-state filter, so the
        ' order of its items must match the values Select_All expects.
        dt_ = obj.Select_All(-1, cboIsActive_TR_BankAccountPOS.SelectedIndex, WhereCondition_)

        GridEX1.DataSource = dt_
        SetFastReportDataTable()

        ' Looks for the remembered RowID in the new data so the cursor returns to the same
        ' terminal after the reload.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    Private Sub Set_current_RowID()
        ' Each guard below leaves the value at -1, for example when the grid has no current row or
        ' the current row has a negative index.
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
    End Sub

    Private Sub SetFastReportDataTable()
        ' A copy is used so that removing and renaming columns for reports and charts leaves dt_,
        ' the grid's data source, untouched. DataColumnCollection.Remove throws on an unknown
        ' name, so this list must match the columns Select_All returns.
        Dim dtClone As DataTable = dt_.Copy()

        With dtClone.Columns
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("TR_BankAccount_ID")

            .Item("TR_BankAccount_ID_N").Caption = "حساب بانکی"
            .Item("RowName").Caption = "نام پوز بانکی"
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

        UcGridToolBar1.DataTableFastReport = dtClone
        UcGridToolBar1.DataTableChart = dtClone
    End Sub

    ''' <summary>
    ''' Empties the fields for a new terminal; a new row is active (the table's default), so the
    ''' box is shown only while a row is edited.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        Edit_RowID_ = -1
        cboTR_BankAccount.SelectedIndex = -1
        txtRowName.Text = ""
        txtRowDesc.Text = ""
        chkIsActive.Checked = True
        chkIsActive.Visible = False
        cboTR_BankAccount.Focus()
    End Sub

    Private Sub SHOW_INFO_()
        If IsNothing(GridEX1.CurrentRow) = True Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        Dim RowID_ As Long = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))

        ' The row is read again from the database by ID instead of from the grid cells, so the
        ' fields show the stored values. If the row no longer exists nothing is loaded and
        ' Edit_RowID_ keeps its earlier value.
        Dim dt As DataTable = New ERP_DatabaseLayer.Treasury.TR_BankAccountPOS().Select_By_RowID(RowID_)
        If dt.Rows.Count = 0 Then Exit Sub
        Edit_RowID_ = RowID_
        cboTR_BankAccount.SelectedValue = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("TR_BankAccount_ID"), -1))
        txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowName"), "")
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowDesc"), "")
        chkIsActive.Checked = WelmeviaLibrary.WelmeviaValidation.Validating.GetBooleanValue(dt.Rows(0).Item("IsActive"), False)
        chkIsActive.Visible = True
        txtRowName.Focus()
    End Sub

    Private Function Validating_() As Boolean
        ' The trimmed, blank-collapsed and GetFarsi-converted text is written back into the boxes,
        ' so the uniqueness check and the save both use the same normalized text the user now
        ' sees.
        txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowName.Text.Trim))
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim))

        If cboTR_BankAccount.SelectedIndex < 0 Then
            WelmeviaLibrary.Msg.Err("حساب بانکی را انتخاب کنید", "خطا")
            cboTR_BankAccount.Focus()
            Return False
        End If
        If txtRowName.Text = "" Then
            WelmeviaLibrary.Msg.Err("نام پوز بانکی را وارد کنید", "خطا")
            txtRowName.Focus()
            Return False
        End If
        ' Passing Edit_RowID_ lets the row being edited keep its own name; for a new terminal it
        ' is -1.
        If Not New ERP_DatabaseLayer.Treasury.TR_BankAccountPOS().IsUnique_RowName(txtRowName.Text, Edit_RowID_) Then
            WelmeviaLibrary.Msg.Err("نام پوز بانکی تکراری می باشد", "خطا")
            txtRowName.Focus()
            Return False
        End If
        Return True
    End Function

    Private Sub SaveData()
        If Not Validating_() Then Exit Sub

        PublicVariables.Err_.ClearErr()
        ' No transaction is used for a single save. The Finally block closes the connection even
        ' when Insert_ or Update_ throws, and the exception then leaves this method before the
        ' grid is refreshed.
        Dim obj As New ERP_DatabaseLayer.Treasury.TR_BankAccountPOS(Nothing, New SqlConnection(PublicVariables.CnString))
        Dim Saved_ As Boolean
        Try
            obj.Connection.Open()
            ' Edit_RowID_ picks the path: -1 inserts with a new unique identifier, any other value
            ' updates that row.
            If Edit_RowID_ = -1 Then
                Saved_ = obj.Insert_(CLng(cboTR_BankAccount.SelectedValue), txtRowName.Text, txtRowDesc.Text, ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString)
            Else
                current_RowID = Edit_RowID_
                Saved_ = obj.Update_(Edit_RowID_, txtRowName.Text, txtRowDesc.Text, chkIsActive.Checked)
            End If
        Finally
            obj.Connection.Close()
        End Try
        ' After a failed save the fields keep what the user typed, so it can be corrected and
        ' saved again.
        If Not Saved_ Then
            PublicVariables.Err_.MsgErr()
            Exit Sub
        End If

        Fill_Grid()
        CLEAR_DATA_()
    End Sub

    Private Sub DeleteRecord()
        ' Every selected row is deleted in one transaction. When Delete_ returns False for a row,
        ' the grid moves to that row, the loop stops and the whole transaction is rolled back, so
        ' the earlier deletes in the batch are undone too.
        Dim SelectedCount As Integer = GridEX1.SelectedItems.Count
        If SelectedCount = 0 Then Exit Sub
        If WelmeviaLibrary.Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub

        PublicVariables.Err_.ClearErr()
        Dim cn As New SqlConnection(PublicVariables.CnString)
        Dim DeletedRowCount As Integer = 0
        Dim IsError_ As Boolean = False
        cn.Open()
        Dim tr As SqlTransaction = cn.BeginTransaction
        Dim obj As New ERP_DatabaseLayer.Treasury.TR_BankAccountPOS(tr, cn)
        Try
            For Each gridRow As GridEXSelectedItem In GridEX1.SelectedItems
                Dim RowID As Long = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(gridRow.GetRow.Cells("RowID").Value, -1))
                If obj.Delete_(RowID) = True Then
                    DeletedRowCount += 1
                Else
                    IsError_ = True
                    GridEX1.MoveTo(gridRow.GetRow)
                    Exit For
                End If
            Next
        Finally
            If IsError_ = False Then
                tr.Commit()
            Else
                tr.Rollback()
            End If
            cn.Close()
        End Try

        ' The grid is reloaded and the fields cleared only after a successful delete, because the
        ' terminal shown in the fields may have been one of the deleted rows.
        If IsError_ Then
            PublicVariables.Err_.MsgErr()
        ElseIf DeletedRowCount > 0 Then
            Fill_Grid()
            CLEAR_DATA_()
            WelmeviaLibrary.Msg.Info("تعداد " & DeletedRowCount.ToString & " رکورد حذف گردید ")
        End If
    End Sub

    Private Sub LoadSettings()
        Try
            ' The stored index restores the user's last active-filter choice; any exception is
            ' ignored, so the form still opens with the designer's choice.
            cboIsActive_TR_BankAccountPOS.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_TR_BankAccountPOS
            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SaveSettings()
        Try
            ' Runs from FormClosed, so the filter choice is kept however the form was closed.
            Settings_cboIsActive.Default.cboIsActive_TR_BankAccountPOS = cboIsActive_TR_BankAccountPOS.SelectedIndex
            Settings_cboIsActive.Default.Save()
        Catch ex As Exception

        End Try
    End Sub

#End Region

End Class
