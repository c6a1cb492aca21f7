' Lists the links between persons and a single fixed person type (customers, vendors, marketers,
' personnel or suppliers) and lets the user add, view, edit, delete and bulk activate or
' deactivate them. The caller sets GN_Fix_PersonType_ID_ before the form loads. FormLoadEvents
' then sets the title and code caption for that type, binds an empty grid and restores the saved
' active filter. Fill_Grid is the one refresh path: the search panels, the active combo, and
' successful deletes or updates all go through it, and it keeps the current row selected across
' reloads. Bulk deletes and bulk updates each run in one SQL transaction, so a single failed row
' means nothing is committed.
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.Msg
Imports ERP_Common.Enums

Imports ERP_WinFormApp.ClsGeneral

Public Class GN_FrmSelectPerson_PersonType
    ''' <summary>
    ''' Holds the RowID of the grid row that was current just before the last rebind. Fill_Grid uses
    ''' it to put the cursor back on the same record; -1 means there was no current row to restore.
    ''' </summary>
    Private current_RowID As Int64 = -1
    ''' <summary>
    ''' The table bound to GridEX1. Fill_Grid replaces it on every refresh, and
    ''' SetFastReportDataTable copies it for the report and chart.
    ''' </summary>
    Private dt_ As New DataTable
    ''' <summary>
    ''' Person type this form is fixed to, set by the caller before Show. It is passed to Select_All
    ''' as the filter. It also picks the title, the caption and the settings slot in the Select Case
    ''' blocks. Values outside the five listed cases leave all three untouched.
    ''' </summary>
    Public GN_Fix_PersonType_ID_ As Int64 = -1

    ''' <summary>
    ''' Read only in FormLoadEvents, so changing it after the form has loaded has no effect.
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
    ''' SQL fragment appended to the Select_All query. It starts with "and", so each value must be a
    ''' complete extra condition, for example "and (1=1)".
    ''' </summary>
    Private WhereCondition_ As String = ""
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property


    ''' <summary>
    ''' Saves the active-combo index into the settings slot of this form's person type.
    ''' </summary>
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Each shortcut acts only while its toolbar button is visible, so hiding a button also
    ''' disables its key.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                ' Escape first hides the floating search panel if it is open; only a second Escape
                ' closes the form.
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If

            Case Keys.Insert
                If UcGridToolBar1.btnNew_Visible Then
                    UcGridToolBar1_Add_Click()
                End If

            Case Keys.F2
                If UcGridToolBar1.btnEdit_Visible Then
                    UcGridToolBar1_Edit_Click()
                End If

            Case Keys.F3
                If UcGridToolBar1.btnView_Visible Then
                    UcGridToolBar1_View_Click()
                End If

        End Select

    End Sub

    Private Sub cboIsActive_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboIsActive_GN_Person_GN_Fix_PersonType.SelectedIndexChanged
        Fill_Grid()

    End Sub

    ''' <summary>
    ''' The RowCount guard keeps MoveFirst and MoveLast from running on an empty grid.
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
    ''' A double-click opens the editor rather than the read-only view.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_Edit_Click()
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
    ''' Toggles the floating search panel; BringToFront keeps it above the grid when it is shown.
    ''' </summary>
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub


    ''' <summary>
    ''' ucWhere1 is the inline search. Its clause replaces the stored condition entirely and the
    ''' grid reloads.
    ''' </summary>
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub

    ''' <summary>
    ''' Same as the inline search, but the floating panel also hides itself once the results are
    ''' loaded.
    ''' </summary>
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ucWhere2.Visible = False
    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub

    ''' <summary>
    ''' Selects every grid row by index, 0 to RowCount-1, so delete and the active updates can act
    ''' on all rows. The button is disabled during the loop so it cannot be clicked again mid-run.
    ''' </summary>
    Private Sub btnSelectAll_Click(sender As Object, e As EventArgs) Handles btnSelectAll.Click
        Try
            btnSelectAll.Enabled = False

            For iRowIndex As Int32 = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(iRowIndex)
            Next

        Catch ex As Exception
        Finally
            btnSelectAll.Enabled = True
        End Try
    End Sub

    Private Sub btnUpdate_IsActive_1_Click(sender As Object, e As EventArgs) Handles btnUpdate_IsActive_1.Click
        Update_IsActive(True)
    End Sub

    Private Sub btnUpdate_IsActive_2_Click(sender As Object, e As EventArgs) Handles btnUpdate_IsActive_2.Click
        Update_IsActive(False)
    End Sub


    ''' <summary>
    ''' A grid row is a person-to-type link, so its RowID is first turned into the person's own ID
    ''' through Get_GN_Person_ID. The person form is then opened read-only.
    ''' </summary>
    Private Sub btnMoreInfo_Click(sender As Object, e As EventArgs) Handles btnMoreInfo.Click
        Try

            If GridEX1.RowCount = 0 Then Return
            If GridEX1.CurrentRow Is Nothing Then Return
            If GridEX1.CurrentRow.RowIndex < 0 Then Return

            ' A missing or non-numeric RowID becomes -1.
            Dim GN_Person_GN_Fix_PersonType_RowID As Int64 = CType(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D), Int64)
            Dim S As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
            Dim GN_Person_ID As Int64 = S.Get_GN_Person_ID(GN_Person_GN_Fix_PersonType_RowID)
            Dim F As New GN_FrmNewPerson
            With F
                .FormMode_ = FrmNewEditModes.View_
                .RowID_ = GN_Person_ID
                .Show()
            End With

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub


    ''' <summary>
    ''' The order matters. The toolbar must know its names and connection before UserControl_Load,
    ''' and the caption columns must exist before Fill_Grid binds data.
    ''' </summary>
    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then Me.WindowState = Windows.Forms.FormWindowState.Maximized

        With UcGridToolBar1
            ' Adding the current user's RowID gives the toolbar a separate name for each user on
            ' the same form.
            .UniqName = Me.Name & CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = CnString
        End With

        SET_FormMode_GN_Fix_PersonType_ID()

        ' "0=1" is always false, so this first bind returns the column layout with no rows and
        ' avoids loading the full list before the filter is restored.
        WhereCondition_ = "and (0=1)"
        Fill_Grid()

        ' From here on every search starts from the always-true condition, which returns all rows
        ' of the type.
        WhereCondition_ = "and (1=1)"
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        SetUserAccess()
        ' LoadSettings runs last. When restoring the saved combo index changes it, the
        ' SelectedIndexChanged handler calls Fill_Grid, and that loads the real rows under "and
        ' (1=1)".
        LoadSettings()
    End Sub

    ''' <summary>
    ''' Sets the window title and the RowCode column caption to match the fixed person type.
    ''' </summary>
    Private Sub SET_FormMode_GN_Fix_PersonType_ID()
        Select Case CType(GN_Fix_PersonType_ID_, GN_Fix_PersonType)
            Case GN_Fix_PersonType.Customer_
                Me.Text = "مشتریها"
                GridEX1.CurrentTable.Columns("RowCode").Caption = "کد مشتری"

            Case GN_Fix_PersonType.Vendor_
                Me.Text = "فروشندگان"
                GridEX1.CurrentTable.Columns("RowCode").Caption = "کد فروشنده"

            Case GN_Fix_PersonType.Marketer_
                Me.Text = "واسطه های فروش"
                GridEX1.CurrentTable.Columns("RowCode").Caption = "کد واسطه فروش"

            Case GN_Fix_PersonType.Personal_
                Me.Text = "پرسنل"
                GridEX1.CurrentTable.Columns("RowCode").Caption = "کد پرسنلی"

            Case GN_Fix_PersonType.Supplier_
                Me.Text = "کارپردازها"
                GridEX1.CurrentTable.Columns("RowCode").Caption = "کد کارپرداز"

        End Select

    End Sub

    ''' <summary>
    ''' Public so an opened detail form can ask this list to refresh. The combo's SelectedIndex is
    ''' passed through unchanged as the active filter argument.
    ''' </summary>
    Public Sub Fill_Grid()
        ' Capture the current record before DataSource is replaced, because rebinding resets the
        ' grid position.
        Set_current_RowID()

        Dim S As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
        dt_ = S.Select_All(GN_Fix_PersonType_ID_, cboIsActive_GN_Person_GN_Fix_PersonType.SelectedIndex, WhereCondition_)

        GridEX1.DataSource = dt_
        SetFastReportDataTable()

        ' Moves back to the row whose RowID equals the saved value. With -1, or an ID that is now
        ' filtered out or deleted, no row is expected to match.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, , 1)
    End Sub
    ''' <summary>
    ''' Reads the RowID of the current row into current_RowID, falling back to -1 when there is no
    ''' usable current row.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Return
        If IsNothing(GridEX1.CurrentRow) Then Return
        If GridEX1.CurrentRow.RowIndex < 0 Then Return

        current_RowID = CType(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D), Int64)
    End Sub

    ''' <summary>
    ''' Builds the table given to the toolbar's report and chart. It drops internal ID, sort,
    ''' user-ID and unique-identifier columns and gives the rest display captions. Remove and Item
    ''' fail if Select_All stops returning any of these column names.
    ''' </summary>
    Private Sub SetFastReportDataTable()
        ' Works on a copy so that removing columns does not take RowID away from the grid, which
        ' Find and the row actions need.
        Dim dt As DataTable = dt_.Copy
        With dt.Columns
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("GN_Person_ID")
            .Remove("GN_Fix_PersonType_ID")
            .Remove("RowCodeSort")

            .Item("RowCode").Caption = "کد"
            .Item("GN_Person_ID_C").Caption = "کد شخص"
            .Item("GN_Person_ID_N").Caption = "نام شخص"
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

        ' The report and the chart share the same copied table.
        UcGridToolBar1.DataTableFastReport = dt
        UcGridToolBar1.DataTableChart = dt
    End Sub


    ''' <summary>
    ''' Opens the detail form for a new link, passing this form as CalledForm_ and the fixed person
    ''' type.
    ''' </summary>
    Private Sub ShowNewForm()
        Dim F As New GN_FrmNewPerson_PersonType
        With F
            .CalledForm_ = Me
            .GN_Fix_PersonType_ID_ = GN_Fix_PersonType_ID_
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' Edit and view both need a real current row. They pass the mode and the link's RowID, not the
    ''' person's ID.
    ''' </summary>
    Private Sub ShowEditForm()
        If GridEX1.RowCount = 0 Then Return
        If GridEX1.CurrentRow Is Nothing Then Return
        If GridEX1.CurrentRow.RowIndex < 0 Then Return

        Dim F As New GN_FrmNewPerson_PersonType
        With F
            .CalledForm_ = Me
            .FormMode_ = FrmNewEditModes.Edit_
            .RowID_ = CType(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D), Int64)
            .Show()
        End With
    End Sub
    Private Sub ShowViewForm()
        If GridEX1.RowCount = 0 Then Return
        If GridEX1.CurrentRow Is Nothing Then Return
        If GridEX1.CurrentRow.RowIndex < 0 Then Return

        Dim F As New GN_FrmNewPerson_PersonType
        With F
            .CalledForm_ = Me
            .FormMode_ = FrmNewEditModes.View_
            .RowID_ = CType(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D), Int64)
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' Deletes every selected link in one transaction. It stops at the first row whose Delete_
    ''' returns False, moves the grid to that row and commits nothing.
    ''' </summary>
    Private Sub DeleteRecord()
        Dim RowCount As Int32 = GridEX1.SelectedItems.Count
        If RowCount = 0 Then Return

        ' Answering No leaves the data unchanged and the progress bar hidden.
        If Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub
        Dim IsOK As Boolean = False
        Err_.ClearErr()
        ' A dedicated connection is used so that every Delete_ call runs in the transaction opened
        ' below.
        Dim SourceCon As New SqlClient.SqlConnection(CnString)

        Dim DeletedCount As Int32 = 0

        With ProgressBarItem1
            .Visible = True
            .Maximum = RowCount
            .Minimum = 0
            .Value = 0
        End With


        Try
            SourceCon.Open()
            Dim SourceTrans As SqlClient.SqlTransaction

            SourceTrans = SourceCon.BeginTransaction
            Dim GN_Person_GN_Fix_PersonType_ As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType(SourceTrans, SourceCon)

            ' Example: with 3 rows selected and the second delete failing, DeletedCount is 1. Exit
            ' Try skips the Commit and IsOK stays False, so the error is shown and the grid is not
            ' reloaded.
            For Each row As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems

                Dim RowID As Int64 = CType(GetNumericValue(row.GetRow.Cells("RowID").Value, -1D), Int64)
                If GN_Person_GN_Fix_PersonType_.Delete_(CType(GetNumericValue(RowID, -1D), Int64)) Then
                    DeletedCount += 1
                Else
                    ' Leaves the cursor on the row that could not be deleted so the user can see
                    ' which one it was.
                    GridEX1.MoveTo(row.GetRow)
                    Exit Try
                End If

                With ProgressBarItem1
                    .Value += 1

                    Bar1.Refresh()
                    ' DoEvents lets the progress bar repaint between rows, since this loop runs on
                    ' the UI thread.
                    My.Application.DoEvents()
                End With
            Next

            SourceTrans.Commit()
            IsOK = True

        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        Finally
        End Try
        ' Closing the connection while the transaction is still uncommitted rolls it back, so a
        ' failed run removes nothing.
        If SourceCon.State = ConnectionState.Open Then SourceCon.Close()

        ' The grid is reloaded and a count is shown only after a successful commit that deleted at
        ' least one row.
        If IsOK Then
            If DeletedCount > 0 Then
                Fill_Grid()
                Info("تعداد " & DeletedCount.ToString & " رکورد حذف گردید ")
            End If
        Else
            Err_.MsgErr()
        End If

        ProgressBarItem1.Visible = False
    End Sub

    ''' <summary>
    ''' Sets IsActive to True or False on each selected link in one transaction, using the shared
    ''' update on the GN_Person_GN_Fix_PersonType table. Confirmation, stop on first failure,
    ''' rollback on close and refresh follow the same steps as DeleteRecord.
    ''' </summary>
    Private Sub Update_IsActive(ByVal IsActive__ As Boolean)

        Dim RowCount As Int32 = GridEX1.SelectedItems.Count
        If RowCount = 0 Then Return

        Dim Msg__ As String = ""
        If IsActive__ Then
            Msg__ = "آیا از فعال کردن رکوردهای انتخاب شده مطمئن هستید"
        Else
            Msg__ = "آیا از غیر فعال کردن رکوردهای انتخاب شده مطمئن هستید"
        End If

        If Question(Msg__, "تغییر وضعیت فعال") = MsgBoxResult.No Then Exit Sub

        Dim IsOK As Boolean = False
        Err_.ClearErr()

        Dim SourceCon As New SqlClient.SqlConnection(CnString)
        Dim TotalEffectedRows As Int32 = 0

        With ProgressBarItem1
            .Visible = True
            .Maximum = RowCount
            .Minimum = 0
            .Value = 0
        End With


        Try
            SourceCon.Open()
            Dim SourceTrans As SqlClient.SqlTransaction

            SourceTrans = SourceCon.BeginTransaction
            Dim SharedSQL As New ERP_DatabaseLayer.SharedSQL.SharedSQL(SourceTrans, SourceCon)

            For Each row As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems

                Dim RowID As Int64 = CType(GetNumericValue(row.GetRow.Cells("RowID").Value, -1D), Int64)
                ' The table name is passed as text, so it must match the database table exactly.
                If SharedSQL.Update_IsActive("GN_Person_GN_Fix_PersonType", RowID, IsActive__) Then
                    TotalEffectedRows += 1
                Else
                    GridEX1.MoveTo(row.GetRow)
                    Exit Try
                End If

                With ProgressBarItem1
                    .Value += 1

                    Bar1.Refresh()
                    My.Application.DoEvents()
                End With
            Next

            SourceTrans.Commit()
            IsOK = True

        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        Finally
        End Try
        If SourceCon.State = ConnectionState.Open Then SourceCon.Close()

        If IsOK Then
            If TotalEffectedRows > 0 Then
                Fill_Grid()
                Info("تعداد " & TotalEffectedRows.ToString & " رکورد بروزرسانی گردید ")
            End If
        Else
            Err_.MsgErr()
        End If

        ProgressBarItem1.Visible = False
    End Sub

    ''' <summary>
    ''' Restores the active-combo index saved for this form's person type, then applies the shared
    ''' grid style. Any exception is swallowed, so a missing or out-of-range setting leaves the
    ''' combo as designed.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            Select Case CType(GN_Fix_PersonType_ID_, GN_Fix_PersonType)
                Case GN_Fix_PersonType.Customer_
                    cboIsActive_GN_Person_GN_Fix_PersonType.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_GN_Person_GN_Fix_PersonType_Customer

                Case GN_Fix_PersonType.Vendor_
                    cboIsActive_GN_Person_GN_Fix_PersonType.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_GN_Person_GN_Fix_PersonType_Vendor

                Case GN_Fix_PersonType.Marketer_
                    cboIsActive_GN_Person_GN_Fix_PersonType.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_GN_Person_GN_Fix_PersonType_Marketer

                Case GN_Fix_PersonType.Personal_
                    cboIsActive_GN_Person_GN_Fix_PersonType.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_GN_Person_GN_Fix_PersonType_Personal

                Case GN_Fix_PersonType.Supplier_
                    cboIsActive_GN_Person_GN_Fix_PersonType.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_GN_Person_GN_Fix_PersonType_Supplier

            End Select

            SetDatagridviewStyle(GridEX1)

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Stores the combo index in the slot for this person type. Keeping a separate slot per type
    ''' lets, say, the customer and vendor lists remember different filters.
    ''' </summary>
    Private Sub SaveSettings()
        Try
            Select Case CType(GN_Fix_PersonType_ID_, GN_Fix_PersonType)
                Case GN_Fix_PersonType.Customer_
                    Settings_cboIsActive.Default.cboIsActive_GN_Person_GN_Fix_PersonType_Customer = cboIsActive_GN_Person_GN_Fix_PersonType.SelectedIndex

                Case GN_Fix_PersonType.Vendor_
                    Settings_cboIsActive.Default.cboIsActive_GN_Person_GN_Fix_PersonType_Vendor = cboIsActive_GN_Person_GN_Fix_PersonType.SelectedIndex

                Case GN_Fix_PersonType.Marketer_
                    Settings_cboIsActive.Default.cboIsActive_GN_Person_GN_Fix_PersonType_Marketer = cboIsActive_GN_Person_GN_Fix_PersonType.SelectedIndex

                Case GN_Fix_PersonType.Personal_
                    Settings_cboIsActive.Default.cboIsActive_GN_Person_GN_Fix_PersonType_Personal = cboIsActive_GN_Person_GN_Fix_PersonType.SelectedIndex

                Case GN_Fix_PersonType.Supplier_
                    Settings_cboIsActive.Default.cboIsActive_GN_Person_GN_Fix_PersonType_Supplier = cboIsActive_GN_Person_GN_Fix_PersonType.SelectedIndex

            End Select

            ' Save persists all slots; without it the values would be kept only for the current
            ' run.
            Settings_cboIsActive.Default.Save()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SetUserAccess()

    End Sub

End Class
