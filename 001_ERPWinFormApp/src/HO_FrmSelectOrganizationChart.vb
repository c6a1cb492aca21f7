' Lists the current company's organization chart rows in a Janus grid and lets the user add, edit,
' view, delete, activate or deactivate them. The list is filtered three ways: by the active-state
' combo, by the parent chosen in ucfHO_OrganizationChart, and by a where clause from the search
' controls. Fill_Grid is the single reload path. Filter changes, drill steps, deletes, status
' updates and pastes all end by calling it, and it keeps the current row by RowID across reloads.
' Navigation changes the parent in ucfHO_OrganizationChart, either in this window or in a new
' instance of this form, and going back reads the parent's own parent. Copy stores only the
' selected RowIDs in ClsGeneral, and paste later re-reads those rows and inserts them, with their
' descendants, under the parent shown at that moment, inside one transaction.
Imports DevComponents.DotNetBar
Imports Janus.Windows.GridEX
Imports ERP_Common.PublicVariables
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.General
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary


Public Class HO_FrmSelectOrganizationChart

    ''' <summary>
    ''' RowID of the grid's current row, captured before a reload so Fill_Grid can move back to it;
    ''' -1 means there is no row to restore.
    ''' </summary>
    Private current_RowID As Long = -1
    ''' <summary>
    ''' Result of the last Select_All_ call; it is bound to the grid and copied to build the report
    ''' table.
    ''' </summary>
    Private dt_ As DataTable = New DataTable

    ''' <summary>
    ''' Parent chart whose children are listed. Callers set it before showing the form, and
    ''' FormLoadEvents hands it to ucfHO_OrganizationChart. The value -1 starts at the top level.
    ''' DrillDown and DrillDown_Back keep it in step with the picker.
    ''' </summary>
    Public HO_OrganizationChart_ID_ As Long = -1
    ''' <summary>
    ''' When True, FormLoadEvents maximizes the window; windows opened by DrillDown set it to False.
    ''' </summary>
    Private IsShowMaximized_ As Boolean = True

    ''' <summary>
    ''' Extra condition passed to Select_All_. FormLoadEvents gives it a neutral value and both
    ''' search controls replace it.
    ''' </summary>
    Private WhereCondition_ As String
    ''' <summary>
    ''' RowIDs of the records created during the current paste. It starts as a single zero slot so
    ''' the first insert can reuse that slot. Insert_From_Copied_Data_SubItems checks it to skip
    ''' rows that the same paste just created.
    ''' </summary>
    Private Inserted_RowIds As Long() = New Long(0) {}

#Region " Public Property "
    Public Property IsShowMaximized() As Boolean
        Get
            Return Me.IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            Me.IsShowMaximized_ = value
        End Set
    End Property

    Public Property WhereCondition() As String
        Get
            Return Me.WhereCondition_
        End Get
        Set(ByVal value As String)
            Me.WhereCondition_ = value
        End Set
    End Property
#End Region

#Region " LoadForm/CloseForm Events "
    ' نام فرم را در خط فرمان کلیک راست و سپس گزینه جایگزینی و نام فرم را حتما در این قسمت چک می کنیم 
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        '' save control settings
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Escape first closes the floating search panel and closes the form only when the panel is
    ''' already hidden. Insert, F2 and F3 act only when the matching toolbar button is visible, so
    ''' the shortcuts follow the buttons' visibility.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                If Me.ucWhere2.Visible = True Then
                    Me.ucWhere2.Visible = False
                Else : Me.Close()
                End If
            Case Keys.Insert
                If UcGridToolBar1.btnNew_Visible Then UcGridToolBar1_Add_Click()
            Case Keys.F2
                If UcGridToolBar1.btnEdit_Visible Then UcGridToolBar1_Edit_Click()
            Case Keys.F3
                If UcGridToolBar1.btnView_Visible Then UcGridToolBar1_View_Click()
        End Select
    End Sub
#End Region

#Region " cboIsActive S Event "
    ''' <summary>
    ''' Any change of the active-state filter reloads the grid, including the change LoadSettings
    ''' makes during load.
    ''' </summary>
    Private Sub cboIsActive_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboIsActive_HO_OrganizationChart.SelectedIndexChanged
        Fill_Grid()
    End Sub
#End Region

#Region " GridEX1 Event "
    ''' <summary>
    ''' Home and End jump to the first or last row; the RowCount guard keeps an empty grid from
    ''' being moved.
    ''' </summary>
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If Me.GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If Me.GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub
    ''' <summary>
    ''' Double-clicking a row opens it for editing, behind the same permission check as F2.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_Edit_Click()
    End Sub
    Private Sub GridEX1_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick
        If Me.GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(Me.GridEX1.CurrentRow) Then Exit Sub
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' -1 is the fallback handed to GetNumericValue when reading the RowID cell.
        Dim RowID_ As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        ' Column keys are compared in upper case, so the match ignores case. btnViewDetails opens
        ' the row's children in a new window, while btnViewDetails2 drills into them in this
        ' window.
        Select Case e.Column.Key.ToUpper
            Case "btnViewDetails".ToUpper
                DrillDown(RowID_, True)
            Case "btnViewDetails2".ToUpper
                DrillDown(RowID_, False)
        End Select
    End Sub
#End Region

#Region " UcGridToolBar : View / Edit / Search / Print / Report / Add / Delete / Close Event "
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
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ' Toggles the floating search panel and brings it above the grid so it is not hidden
        ' behind other controls.
        Me.ucWhere2.Visible = Not (Me.ucWhere2.Visible)
        Me.ucWhere2.BringToFront()
    End Sub
#End Region

#Region "ucWhereBuilder1 Event"
    ''' <summary>
    ''' The docked search control only replaces the condition and reloads; the floating one in
    ''' ucWhere2_Search_Click also hides itself afterwards.
    ''' </summary>
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub
#End Region

#Region "ucWhereBuilder2 Event's"
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        Me.ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        Me.ucWhere2.Visible = False
    End Sub
#End Region

#Region " Coding Part "
    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            Me.btnSelectAll.Enabled = False

            ' Adds each row index to the selection; Finally re-enables the button even if adding
            ' fails.
            For i As Integer = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(i)
            Next
        Catch ex As Exception
        Finally
            Me.btnSelectAll.Enabled = True
        End Try
    End Sub
    Private Sub btnUpdate_IsActive_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate_IsActive_1.Click
        Update_IsActive(True)
    End Sub
    Private Sub btnUpdate_IsActive_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate_IsActive_2.Click
        Update_IsActive(False)
    End Sub
    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        ' توضیح 
        ' برای کپی لازم است تا چارت سازمانی را جهت کپی انتخاب نماییم 
        ' چارت سازمانی سطح یک قابل کپی کردن نمی باشد
        ' لذا جهت کپی کردن می بایست چارت سازمانی سطح یک را انتخاب نماییم تا چارت های زیرمجموعه نمایش داده شوند
        ' بعد از نمایش چارت سازمانی های زیرمجموعه آژانس انتخاب شده، می توانیم از داخل لیست نمایش داده شده، چارت سازمانی های دلخواه را انتخاب کنیم

        If ERP_DatabaseLayer.General.Functions.IsAccess(71001, True) = False Then Exit Sub
        ' Copying needs a selection and uses the same permission code as adding, since pasting
        ' creates new records.
        If Me.GridEX1.SelectedItems.Count = 0 Then Exit Sub

        If Me.ucfHO_OrganizationChart.ReturnId = -1 Then
            Msg.Err("امکان کپی کردن چارت سازمانی های سطح یک وجود ندارد", "خطا")
        End If

        Dim GridEXSelectedItem_ As Janus.Windows.GridEX.GridEXSelectedItem
        Dim HO_OrganizationChart_ID_ As Long
        Dim index_ As Integer
        Dim max_ As Integer = Me.GridEX1.SelectedItems.Count
        Try
            Me.btnCopy.Enabled = False

            With Me.ProgressBarItem1
                .Visible = True
                .Maximum = max_
                .Minimum = 0
                .Value = 0
            End With

            ' The copy buffer is held on ClsGeneral rather than on this form instance, so a later
            ' paste sees it, whether in this window or in another one opened by DrillDown. Only
            ' RowIDs are stored. Codes, names and descriptions are read again at paste time, so
            ' edits made in between are picked up.
            ReDim ClsGeneral.HO_Copy_Paste_OrganizationChart_(0 To Me.GridEX1.SelectedItems.Count - 1)

            index_ = 0
            ' Items are stored in selection order, with index_ filling the array from 0. DoEvents
            ' keeps the progress bar painted during the loop.
            For Each GridEXSelectedItem_ In Me.GridEX1.SelectedItems
                HO_OrganizationChart_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEXSelectedItem_.GetRow.Cells("RowID").Value, -1)

                ClsGeneral.HO_Copy_Paste_OrganizationChart_(index_) = New HumanAndOrganization.HO_Copy_Paste_OrganizationChart
                With ClsGeneral.HO_Copy_Paste_OrganizationChart_(index_)
                    .RowID = HO_OrganizationChart_ID_
                End With

                index_ += 1

                Me.ProgressBarItem1.Value += 1
                Application.DoEvents()
            Next

        Catch ex As Exception
        Finally
            Me.ProgressBarItem1.Visible = False
            Me.btnCopy.Enabled = True
        End Try
    End Sub
    Private Sub btnPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPaste.Click
        If ERP_DatabaseLayer.General.Functions.IsAccess(71001, True) = False Then Exit Sub

        ' Nothing here means no copy has been made yet.
        If ClsGeneral.HO_Copy_Paste_OrganizationChart_ Is Nothing Then
            Msg.Err("اطلاعاتی کپی نشده است", "خطا")
            Exit Sub
        End If
        If Me.ucfHO_OrganizationChart.ReturnId = -1 Then
            Msg.Err("امکان کپی کردن چارت سازمانی های سطح یک وجود ندارد", "خطا")
        End If

        ' The grid is reloaded only when the whole paste committed.
        If Insert_From_Copied_Data() = True Then Fill_Grid()
    End Sub
    Private Sub btnDrillBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDrillBack.Click
        DrillDown_Back()
    End Sub
#End Region

#Region "  General Sub And functions "

    ''' <summary>
    ''' The picker gets its company filter and starting ID before Fill_Grid runs, because Fill_Grid
    ''' reads the parent from the picker's ReturnId. The search controls, the toolbar and the saved
    ''' settings are loaded afterwards.
    ''' </summary>
    Private Sub FormLoadEvents()
        If IsShowMaximized_ = True Then
            Me.WindowState = FormWindowState.Maximized
        End If

        With Me.UcGridToolBar1
            ' Appending the current user's RowID gives each user a separate toolbar name, while
            ' reports use the plain form name.
            .UniqName = Me.Name & CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = CnString
        End With

        With Me.ucfHO_OrganizationChart
            .ConnectionString = CnString
            Dim WhereClause_ As String = ""
            ' Restricts the picker to charts of the current company, so only those can be chosen
            ' as the parent.
            WhereClause_ &= "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = WhereClause_

            .ID = HO_OrganizationChart_ID_
        End With

        '' Initial values for variables 
        WhereCondition_ = "and (1=1)"

        ' WhereCondition_ has just been set to a condition that matches every row, so the first
        ' load is filtered only by active state and parent.
        Fill_Grid()

        '' Initial values for SearchBoxes
        Me.ucWhere1.UserControl_Load()
        Me.ucWhere2.UserControl_Load()

        '' Initial values for toolbars
        Me.UcGridToolBar1.UserControl_Load()

        '' Set User Permission For All Buttons
        SetUserAccess()

        '' load control settings
        LoadSettings()

        ' At the top level there is no parent to copy from, paste under or go back from, so these
        ' buttons start disabled; DrillDown enables them.
        If Me.ucfHO_OrganizationChart.ReturnId = -1 Then
            Me.btnCopy.Enabled = False
            Me.btnPaste.Enabled = False
            Me.btnDrillBack.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' Public, so other code holding this form can reload it. It records the current RowID and
    ''' queries again with the active-state index, the picker's parent and WhereCondition_. It then
    ''' rebinds the grid, rebuilds the report table and searches the RowID column for the recorded
    ''' ID. For example, if row 42 was current before a status update, row 42 is current again
    ''' afterwards as long as it is still listed.
    ''' </summary>
    Public Sub Fill_Grid()
        '' This function fills Grid Data
        Set_current_RowID()


        Dim HO_OrganizationChart_ As ERP_DatabaseLayer.HumanAndOrganization.HO_OrganizationChart = New ERP_DatabaseLayer.HumanAndOrganization.HO_OrganizationChart

        ' The combo's SelectedIndex is passed as the active-state selector, so the order of the
        ' combo's items must match what Select_All_ expects.
        dt_ = HO_OrganizationChart_.Select_All_(cboIsActive_HO_OrganizationChart.SelectedIndex, Me.ucfHO_OrganizationChart.ReturnId, WhereCondition_)

        GridEX1.DataSource = dt_

        SetFastReportDataTable()

        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(Me.GridEX1.CurrentRow) Then Exit Sub
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub
    ''' <summary>
    ''' Works on a copy so that removing columns does not change the table bound to the grid. Remove
    ''' throws for a missing column and Item returns Nothing for one, so every name below must be
    ''' present in Select_All_'s result.
    ''' </summary>
    Private Sub SetFastReportDataTable()
        Dim dt As DataTable = dt_.Copy
        With dt.Columns
            ' Internal keys and sort helpers are dropped; the remaining columns get Persian
            ' captions for the report and chart views.
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("HO_OrganizationChart_ID")

            .Item("RowCode").Caption = "کد چارت سازمانی"
            .Remove("RowCodeSort")
            .Item("RowName").Caption = "نام چارت سازمانی"
            .Item("Count_SubItems").Caption = "تعداد زیر مجموعه"

            .Item("HO_OrganizationChart_ID_C").Caption = "کد چارت سازمانی اصلی"
            .Item("HO_OrganizationChart_ID_N").Caption = "نام چارت سازمانی اصلی"

            .Item("FullRowCode").Caption = "کد کامل چارت سازمانی"
            .Item("FullRowName").Caption = "نام کامل چارت سازمانی"
            .Item("RowLevel").Caption = "سطح چارت سازمانی"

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

        ' Report and chart share the same table instance.
        Me.UcGridToolBar1.DataTableFastReport = dt
        Me.UcGridToolBar1.DataTableChart = dt
    End Sub

    ''' <summary>
    ''' The new record's parent is the chart currently chosen in the picker, so it appears under the
    ''' list being viewed. The dialog is modal and is disposed as soon as it closes.
    ''' </summary>
    Private Sub ShowNewForm()
        If ERP_DatabaseLayer.General.Functions.IsAccess(71001, True) = False Then Exit Sub
        Dim frm As New HO_FrmNewOrganizationChart
        With frm
            .CalledForm_ = Me
            .HO_OrganizationChart_ID_ = Me.ucfHO_OrganizationChart.ReturnId
            .ShowDialog()
            .Dispose()
        End With
    End Sub
    Private Sub ShowEditForm()
        ' Access code 72001 guards editing; the same code guards Update_IsActive.
        If ERP_DatabaseLayer.General.Functions.IsAccess(72001, True) = False Then Exit Sub

        If Me.GridEX1.RowCount = 0 Then Exit Sub
        If (Me.GridEX1.CurrentRow Is Nothing) Then Exit Sub
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim frm As New HO_FrmNewOrganizationChart
        With frm
            .CalledForm_ = Me
            .FormMode_ = FrmNewEditModes.Edit
            .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .ShowDialog()
            .Dispose()
        End With
    End Sub
    ''' <summary>
    ''' View mode opens modelessly with Show, so the user can keep working in this list; unlike the
    ''' edit dialog, it is not disposed here.
    ''' </summary>
    Private Sub ShowViewForm()
        If Me.GridEX1.RowCount = 0 Then Exit Sub
        If (Me.GridEX1.CurrentRow Is Nothing) Then Exit Sub
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        Dim frm As New HO_FrmNewOrganizationChart
        With frm
            .CalledForm_ = Me
            .FormMode_ = FrmNewEditModes.View
            .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' All selected rows are deleted in one transaction. On the first row that Delete_ rejects, the
    ''' grid moves to that row and GoTo skips the Commit. isSucceed_ therefore stays False and the
    ''' error path runs, and closing the connection with the transaction still open rolls back the
    ''' work done on it. An exception takes the same path through the Catch, which stores the
    ''' message.
    ''' </summary>
    Private Sub DeleteRecord()
        If ERP_DatabaseLayer.General.Functions.IsAccess(73001, True) = False Then Exit Sub
        Dim TotalRows_ As Integer = GridEX1.SelectedItems.Count

        '------------------------------------------ 
        If TotalRows_ = 0 Then Exit Sub
        If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub

        Dim isSucceed_ As Boolean = False

        Err_.ClearErr()
        Dim cn As New SqlClient.SqlConnection(CnString)
        Dim row_affected_ As Integer = 0
        With Me.ProgressBarItem1
            .Visible = True
            .Maximum = TotalRows_
            .Minimum = 0
            .Value = 0
        End With
        Try
            cn.Open()
            Dim tran As SqlClient.SqlTransaction = cn.BeginTransaction
            Dim HO_OrganizationChart_ As New HumanAndOrganization.HO_OrganizationChart(tran, cn)

            For Each GridEXSelectedItem_ As GridEXSelectedItem In Me.GridEX1.SelectedItems
                Dim RowID_ As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEXSelectedItem_.GetRow.Cells("RowID").Value, -1)

                If HO_OrganizationChart_.Delete_(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(RowID_, -1)) = True Then
                    row_affected_ += 1
                Else
                    GridEX1.MoveTo(GridEXSelectedItem_.GetRow)
                    GoTo Line1
                End If
                Me.ProgressBarItem1.Value += 1
                Me.Bar1.Refresh()
                My.Application.DoEvents()
            Next

            tran.Commit()
            isSucceed_ = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        Finally

        End Try
' Both the normal path and the GoTo land here, and the connection is closed whatever happened.
Line1:
        If cn.State = ConnectionState.Open Then cn.Close()

        If isSucceed_ = True Then
            If row_affected_ > 0 Then
                ' The reload and the count message follow only a commit that removed at least one
                ' row.
                Fill_Grid()
                Msg.Info("تعداد " & row_affected_.ToString & " رکورد حذف گردید ")
            Else
            End If
        Else
            Err_.MsgErr()
        End If

        Me.ProgressBarItem1.Visible = False
    End Sub

    ''' <summary>
    ''' Pastes each copied RowID under the picker's current chart inside one transaction, and copies
    ''' every descendant through Insert_From_Copied_Data_SubItems. A copied row that no longer
    ''' exists is skipped. So is one whose trimmed code or name is already used under the target
    ''' parent, together with its subtree. Exit Function after a failed insert still runs Finally,
    ''' which rolls back because isFailed_ is set, and the function returns False because isSucceed_
    ''' was never set.
    ''' </summary>
    Private Function Insert_From_Copied_Data() As Boolean
        ' Resets the list of inserted IDs to one zero slot for this paste.
        ReDim Inserted_RowIds(0)
        Dim isSucceed_ As Boolean = False
        Dim isFailed_ As Boolean = False

        Dim cn As New SqlClient.SqlConnection(CnString)
        cn.Open()
        Dim tran As SqlClient.SqlTransaction = cn.BeginTransaction
        Dim HO_OrganizationChart_ As New HumanAndOrganization.HO_OrganizationChart(tran, cn)
        With Me.ProgressBarItem1
            .Visible = True
            .Maximum = ClsGeneral.HO_Copy_Paste_OrganizationChart_.Length
            .Minimum = 0
            .Value = 0
        End With
        Try
            Dim New_OrganizationChart_ID_ As Object

            '---------------------
            New_OrganizationChart_ID_ = DBNull.Value
            ' A positive ReturnId becomes the new parent; otherwise DBNull is passed, and the
            ' variable is an Object so it can hold either.
            If Me.ucfHO_OrganizationChart.ReturnId > 0 Then
                New_OrganizationChart_ID_ = Me.ucfHO_OrganizationChart.ReturnId
            End If

            Dim dt As DataTable
            Dim i As Integer
            Dim OrganizationChart_ID_, New_RowID As Long
            Dim RowCode_, RowDesc_, RowName_, UniqueIdentifierTemp_ As String

            For i = LBound(ClsGeneral.HO_Copy_Paste_OrganizationChart_) To UBound(ClsGeneral.HO_Copy_Paste_OrganizationChart_)
                OrganizationChart_ID_ = ClsGeneral.HO_Copy_Paste_OrganizationChart_(i).RowID

                dt = HO_OrganizationChart_.Select_By_RowID(OrganizationChart_ID_)
                If dt.Rows.Count > 0 Then
                    RowCode_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowCode"), "")
                    RowName_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowName"), "")
                    RowDesc_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowDesc"), "")

                    ' A fresh unique identifier is stored with the new row so its RowID can be
                    ' looked up afterwards through Get_RowID_By_UniqueIdentifier.
                    UniqueIdentifierTemp_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                    If HO_OrganizationChart_.IsUnique_RowCode(RowCode_.Trim, -1, New_OrganizationChart_ID_) = True Then
                        If HO_OrganizationChart_.IsUnique_RowName(RowName_.Trim, -1, New_OrganizationChart_ID_) = True Then
                            '' Insert Record 
                            If HO_OrganizationChart_.Insert_(New_OrganizationChart_ID_, RowCode_, RowName_, RowDesc_, UniqueIdentifierTemp_) = False Then
                                isFailed_ = True
                                Exit Function
                            End If

                            New_RowID = ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("HO_OrganizationChart", UniqueIdentifierTemp_)

                            ' The first insert fills the zero slot left by the reset, and later
                            ' ones extend the array by one. For example, after rows 50 and 51 are
                            ' inserted, the array is {50, 51}.
                            If Inserted_RowIds(0) <> 0 Then
                                ReDim Preserve Inserted_RowIds(UBound(Inserted_RowIds) + 1)
                            End If
                            Inserted_RowIds(UBound(Inserted_RowIds)) = New_RowID

                            ' The copy's children are read from the original row and placed under
                            ' the new one, recursively.
                            If Insert_From_Copied_Data_SubItems(tran, cn, OrganizationChart_ID_, New_RowID) = False Then
                                isFailed_ = True
                                Exit Function
                            End If
                        End If
                    End If

                    ' The bar advances for every copied row that still exists, whether it was
                    ' inserted or skipped as a duplicate.
                    Me.ProgressBarItem1.Value += 1
                    Me.Bar1.Refresh()
                    My.Application.DoEvents()
                End If
            Next

            isSucceed_ = True

        Catch ex As Exception
            ' Any exception is shown to the user and forces a rollback in Finally.
            isFailed_ = True
            Msg.Err(ex.Message, "خطا")
        Finally
            If isFailed_ = False Then
                tran.Commit()
            Else
                tran.Rollback()
            End If

            cn.Close()
            HO_OrganizationChart_ = Nothing
            Me.ProgressBarItem1.Visible = False
        End Try
        '------------------------------------------
        Return isSucceed_
    End Function
    ''' <summary>
    ''' Copies every child of HO_OrganizationChart_ID_ under New_HO_OrganizationChart_ID_, then
    ''' recurses into each inserted child. It uses the caller's transaction and connection, so the
    ''' whole tree commits or rolls back together. It returns False when an insert or a recursive
    ''' call fails, or when any exception occurs, because the Catch leaves isSucceed_ False; the
    ''' caller then rolls back.
    ''' </summary>
    Private Function Insert_From_Copied_Data_SubItems(ByVal tran_ As SqlClient.SqlTransaction, _
                                                      ByVal cn_ As SqlClient.SqlConnection, _
                                                      ByVal HO_OrganizationChart_ID_ As Long, _
                                                      ByVal New_HO_OrganizationChart_ID_ As Long) As Boolean
        Dim isSucceed_ As Boolean = False
        Dim isFailed_ As Boolean = False

        Dim HO_OrganizationChart_ As New HumanAndOrganization.HO_OrganizationChart(tran_, cn_)
        Dim dt As DataTable

        ' Uses the same children query as Fill_Grid, with all active states and no extra
        ' condition, so inactive children are copied too.
        dt = HO_OrganizationChart_.Select_All_(ERP_Common.Enums.IsActive.All_, HO_OrganizationChart_ID_, "")
        Try

            Dim OrganizationChart_ID_, New_OrganizationChart_ID_ As Long
            Dim RowCode_, RowDesc_, RowName_, UniqueIdentifierTemp_ As String
            Dim flag_ As Boolean
            Dim dr As DataRow
            Dim i As Integer

            For Each dr In dt.Rows
                OrganizationChart_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dr.Item("RowID"), -1)

                flag_ = False

                ' Skips any child created earlier in this paste. For example, pasting chart 10
                ' under chart 10 inserts copy 50 under 10. When 50 then turns up among the listed
                ' children of 10, it is found here and is not copied into itself again.
                For i = 0 To Inserted_RowIds.Length - 1
                    If Inserted_RowIds(i) = OrganizationChart_ID_ Then
                        flag_ = True
                        Exit For
                    End If
                Next

                If flag_ = False Then
                    RowCode_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dr.Item("RowCode"), "")
                    RowName_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dr.Item("RowName"), "")
                    RowDesc_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dr.Item("RowDesc"), "")

                    UniqueIdentifierTemp_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                    If HO_OrganizationChart_.IsUnique_RowCode(RowCode_.Trim, -1, New_HO_OrganizationChart_ID_) = True Then
                        If HO_OrganizationChart_.IsUnique_RowName(RowName_.Trim, -1, New_HO_OrganizationChart_ID_) = True Then
                            '' Insert Record 
                            If HO_OrganizationChart_.Insert_(New_HO_OrganizationChart_ID_, RowCode_, RowName_, RowDesc_, UniqueIdentifierTemp_) = False Then
                                isFailed_ = True
                                Exit Function
                            End If
                        Else
                            ' A duplicate code or name under the new parent skips this child and
                            ' its whole subtree without failing the paste.
                            Continue For
                        End If
                    Else
                        Continue For
                    End If

                    New_OrganizationChart_ID_ = ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("HO_OrganizationChart", UniqueIdentifierTemp_)
                    ' Every insert here appends, because the top-level insert has already filled
                    ' the first slot.
                    ReDim Preserve Inserted_RowIds(UBound(Inserted_RowIds) + 1)
                    Inserted_RowIds(UBound(Inserted_RowIds)) = New_OrganizationChart_ID_

                    If Insert_From_Copied_Data_SubItems(tran_, cn_, OrganizationChart_ID_, New_OrganizationChart_ID_) = False Then
                        isFailed_ = True
                        Exit Function
                    End If
                End If

                My.Application.DoEvents()
            Next

            isSucceed_ = True
        Catch ex As Exception

        Finally
            HO_OrganizationChart_ = Nothing
            dt = Nothing
        End Try
        '------------------------------------------
        Return isSucceed_
    End Function

    ''' <summary>
    ''' In place, the clicked row becomes the parent shown here, and the navigation and copy buttons
    ''' are enabled because a parent now exists. Otherwise a separate, non-maximized window of this
    ''' form opens with that row as its parent, and this window is left as it was.
    ''' </summary>
    Private Sub DrillDown(ByVal CurrentRowID_ As Long, ByVal DrillInNewForm_ As Boolean)
        If DrillInNewForm_ = False Then
            HO_OrganizationChart_ID_ = CurrentRowID_
            Me.ucfHO_OrganizationChart.ID = CurrentRowID_
            Fill_Grid()

            Me.btnDrillBack.Enabled = True
            Me.btnCopy.Enabled = True
            Me.btnPaste.Enabled = True
        Else
            '------------------------------------------
            Dim frm As New HO_FrmSelectOrganizationChart
            With frm
                .HO_OrganizationChart_ID_ = CurrentRowID_
                .IsShowMaximized = False
                .Show()
                .Focus()
            End With
            '------------------------------------------
        End If
    End Sub
    ''' <summary>
    ''' Moves up one level by reading the current parent's own row and taking its
    ''' HO_OrganizationChart_ID as the new parent. For example, if the children of chart 12 are
    ''' shown and its parent column holds 5, the list switches to the children of 5. When the column
    ''' yields the -1 fallback, the top level is shown and the buttons are disabled by the check
    ''' below.
    ''' </summary>
    Private Sub DrillDown_Back()
        If Me.ucfHO_OrganizationChart.ReturnId = -1 Then
            Me.btnDrillBack.Enabled = False
            Me.btnCopy.Enabled = False
            Me.btnPaste.Enabled = False
            Exit Sub
        End If
        '------------------------------------------
        Dim HO_OrganizationChart_ As New HumanAndOrganization.HO_OrganizationChart
        Dim dt As DataTable
        dt = HO_OrganizationChart_.Select_By_RowID(Me.ucfHO_OrganizationChart.ReturnId)
        Dim HO_OrganizationChart_ID_ As Long = -1
        ' If the current parent's row is not found, nothing changes except the button check below.
        If dt.Rows.Count > 0 Then
            HO_OrganizationChart_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("HO_OrganizationChart_ID"), -1)
            Me.HO_OrganizationChart_ID_ = HO_OrganizationChart_ID_

            Me.ucfHO_OrganizationChart.ID = HO_OrganizationChart_ID_
            Fill_Grid()
        End If
        '------------------------------------------
        If Me.ucfHO_OrganizationChart.ReturnId = -1 Then
            Me.btnDrillBack.Enabled = False
            Me.btnCopy.Enabled = False
            Me.btnPaste.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Sets the active flag of every selected row through SharedSQL in one transaction, following
    ''' the same commit, GoTo and rollback pattern as DeleteRecord. Success reloads the grid and
    ''' reports how many rows changed.
    ''' </summary>
    Private Sub Update_IsActive(ByVal IsActive__ As Boolean)
        If ERP_DatabaseLayer.General.Functions.IsAccess(72001, True) = False Then Exit Sub

        Dim TotalRows_ As Integer = GridEX1.SelectedItems.Count
        '------------------------------------------
        If TotalRows_ = 0 Then Exit Sub
        Dim ms As String = ""
        If IsActive__ = True Then
            ms = "آیا از فعال کردن رکوردهای انتخاب شده مطمئن هستید"
        Else
            ms = "آیا از غیر فعال کردن رکوردهای انتخاب شده مطمئن هستید"
        End If
        If Msg.Question(ms, "تغییر وضعیت فعال") = MsgBoxResult.No Then Exit Sub

        Dim isSucceed_ As Boolean = False

        Err_.ClearErr()
        Dim cn As New SqlClient.SqlConnection(CnString)
        Dim row_affected_ As Integer = 0
        With Me.ProgressBarItem1
            .Visible = True
            .Maximum = TotalRows_
            .Minimum = 0
            .Value = 0
        End With
        Try
            '---------------------
            cn.Open()
            Dim tran As SqlClient.SqlTransaction = cn.BeginTransaction
            Dim SharedSQL_ As SharedSQL.SharedSQL = New SharedSQL.SharedSQL(tran, cn)

            For Each GridEXSelectedItem_ As GridEXSelectedItem In Me.GridEX1.SelectedItems
                Dim RowID_ As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEXSelectedItem_.GetRow.Cells("RowID").Value, -1)

                If SharedSQL_.Update_IsActive("HO_OrganizationChart", RowID_, IsActive__) = True Then
                    row_affected_ += 1
                Else
                    GridEX1.MoveTo(GridEXSelectedItem_.GetRow)
                    GoTo Line1
                End If
                Me.ProgressBarItem1.Value += 1
                Me.Bar1.Refresh()
                My.Application.DoEvents()
            Next

            tran.Commit()
            isSucceed_ = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        Finally

        End Try
Line1:
        If cn.State = ConnectionState.Open Then cn.Close()

        If isSucceed_ = True Then
            If row_affected_ > 0 Then
                Fill_Grid()
                Msg.Info("تعداد " & row_affected_.ToString & " رکورد بروزرسانی گردید ")
            Else
            End If
        Else
            Err_.MsgErr()
        End If

        Me.ProgressBarItem1.Visible = False
    End Sub

    ''' <summary>
    ''' Restoring the saved combo index raises SelectedIndexChanged, so the grid can be reloaded a
    ''' second time during load. Failures are ignored and the defaults stay in place.
    ''' </summary>
    Private Sub LoadSettings()
        ''Load setting For All Controles

        Try
            Me.cboIsActive_HO_OrganizationChart.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_HO_OrganizationChart

            ClsGeneral.SetDatagridviewStyle(Me.GridEX1)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Runs from FormClosed and persists the active-state filter for the next time the form opens;
    ''' failures are ignored.
    ''' </summary>
    Private Sub SaveSettings()
        '' save settings for All Controls
        Try
            Settings_cboIsActive.Default.cboIsActive_HO_OrganizationChart = Me.cboIsActive_HO_OrganizationChart.SelectedIndex

            Settings_cboIsActive.Default.Save()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SetUserAccess()

    End Sub
#End Region

End Class
