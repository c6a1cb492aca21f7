' Lists people from GN_Person in a Janus GridEX, filtered by an active-state combo box and a SQL
' fragment from two where-clause controls, and starts add, edit, view, delete and batch
' account-tree actions on the rows. Fill_Grid is the central refresh: it remembers the current
' row's RowID, reloads dt_, rebinds the grid, gives a recaptioned copy to the toolbar for reports
' and charts, then finds the remembered row again. Load sets up the toolbar and WhereCondition_
' before the first fill, restores the combo's saved index after it, and the index is saved again
' on close. Deleting runs each person delete and its account-tree cleanup inside one SQL
' transaction for the whole selection.
#Region "Option Statements"

Option Strict On
Option Explicit On
Option Infer Off

#End Region

#Region "Imports Statements"

Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.Accounting
Imports ERP_Common.PublicVariables
Imports ERP_Common.Enums
Imports ERP_WinFormApp.ClsGeneral
Imports System.Data.SqlClient
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports Janus.Windows.GridEX
Imports WelmeviaLibrary

#End Region
Public Class GN_FrmSelectPerson

#Region "Private Members"
    ''' <summary>
    ''' RowID of the row that was current before the last reload, or -1 when there was none;
    ''' Fill_Grid searches for it after rebinding so the cursor stays on the same record.
    ''' </summary>
    Private current_RowID As Int64 = -1
    ''' <summary>
    ''' Last table returned by Select_All; it is bound to the grid and is the source of the report
    ''' copy.
    ''' </summary>
    Private dt_ As New DataTable
#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Defaults to True; FormLoadEvents reads it, so it must be set before the form loads to have
    ''' any effect.
    ''' </summary>
    Private IsShowMaximized_ As Boolean = True
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal Value As Boolean)
            IsShowMaximized_ = Value
        End Set
    End Property

    ''' <summary>
    ''' Filter fragment passed to GN_Person.Select_All; each search from either where control
    ''' replaces it whole, and FormLoadEvents overwrites any value set through the property before
    ''' Load.
    ''' </summary>
    Private WhereCondition_ As String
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

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Escape first hides the ucWhere2 search panel when it is open, and only closes the form when
    ''' the panel is already hidden.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode

            Case Keys.Escape
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
        End Select
    End Sub

#End Region

#Region "Form Controls Events"

    ''' <summary>
    ''' Any change of the active-state filter reloads the grid; this can also fire when LoadSettings
    ''' restores the saved index, giving a second fill right after the one in FormLoadEvents.
    ''' </summary>
    Private Sub cboIsActive_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboIsActive_GN_Person.SelectedIndexChanged
        Fill_Grid()
    End Sub

    ''' <summary>
    ''' The RowCount checks keep Home and End from moving the cursor on an empty grid.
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
    ''' Double-click goes through the Edit toolbar handler, so it gets the same permission check as
    ''' the Edit button.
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

    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
    End Sub

    ''' <summary>
    ''' Both where controls set the filter the same way; ucWhere2 is the panel toggled by the Search
    ''' button and is hidden again after its search runs.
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

    ''' <summary>
    ''' Adds every row index from 0 to RowCount - 1 to the selection; the button stays disabled
    ''' during the loop and is re-enabled in Finally, and any exception is ignored.
    ''' </summary>
    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            btnSelectAll.Enabled = False

            Dim i As Integer

            For i = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(i)
            Next i
        Catch ex As Exception

        Finally
            btnSelectAll.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Runs only with the permission code granted, at least one row, a non-empty selection and a
    ''' current row at a non-negative index; the dialog is opened modally with the Person category
    ''' and a reference to this form.
    ''' </summary>
    Private Sub btnBatchUpdateAccountTree_ForOtherParts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBatchUpdateAccountTree_ForOtherParts.Click
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(34001, True) Then
            Exit Sub
        End If

        If GridEX1.RowCount = 0 Then
            Exit Sub
        End If

        If GridEX1.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        If GridEX1.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If

        With New AC_FrmBatchUpdateAccountTree_ForOtherParts()
            .AC_Fix_AutoDocAccountTypeCategory_ID = Enums.AC_Fix_AutoDocAccountTypeCategory.Person
            .CalledForm_ = Me
            .ShowDialog()
        End With
    End Sub

#End Region

#Region "Form and Controls Methods"

    ''' <summary>
    ''' The toolbar's UniqName joins the form name with the current user's RowID, so its stored
    ''' layout is per user, and the connection string is set before UserControl_Load runs.
    ''' </summary>
    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then
            WindowState = System.Windows.Forms.FormWindowState.Maximized
        End If

        With UcGridToolBar1
            .UniqName = Name & CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Name
            .ConnectionString = CnString
        End With
        
        WhereCondition_ = "and (1=1)"

        Fill_Grid()
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        SetUserAccess()

        LoadSettings()
    End Sub

    ''' <summary>
    ''' Example: if the current row has RowID 57, Set_current_RowID stores 57, the grid is rebound
    ''' to fresh data, and Find searches the RowID column for 57 so that record is current again;
    ''' with no current row it searches for -1.
    ''' </summary>
    Public Sub Fill_Grid()
        Set_current_RowID()
        Dim oGN_Person As New GN_Person()

        ' The combo's SelectedIndex is cast straight to the IsActive enum, so the item order in
        ' the combo must match the enum's values.
        dt_ = oGN_Person.Select_All(CType(cboIsActive_GN_Person.SelectedIndex, IsActive), WhereCondition_)

        GridEX1.DataSource = dt_

        SetFastReportDataTable()

        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    ''' <summary>
    ''' Must run before the data source is replaced, because rebinding drops the current row; an
    ''' empty RowID cell is read as -1 through GetNumericValue.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1

        If GridEX1.RowCount < 0 Then
            Exit Sub
        End If

        If IsNothing(GridEX1.CurrentRow) Then
            Exit Sub
        End If

        If GridEX1.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If

        current_RowID = CType(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Int64)
    End Sub

    ''' <summary>
    ''' Works on a copy so removing columns and changing captions leave dt_ and the grid untouched;
    ''' the same copy feeds both the report and the chart.
    ''' </summary>
    Private Sub SetFastReportDataTable()
        Dim dt As DataTable = dt_.Copy

        ' Every name here must exist in the Select_All result: Remove throws for a missing column,
        ' and Item returns Nothing, so setting its Caption throws.
        With dt.Columns
            .Item("RowID").Caption = "کد سیستمی"
            .Remove("GN_Company_ID")
            .Remove("GN_Fix_PersonOrCompany_ID")
            .Remove("AC_Fix_RemainedType_ID")
            .Remove("AC_AccountFloat_ID")

            .Item("RowCode").Caption = "کد شخص/شرکت"
            .Item("RowName").Caption = "نام شخص/شرکت"
            .Item("RemainedTot").Caption = "مانده اول دوره"
            .Item("AC_Fix_RemainedType_ID_N").Caption = "نوع مانده اول دوره"
            .Item("GN_Fix_PersonOrCompany_ID_N").Caption = "شخص یا شرکت"
            .Remove("RowCodeSort")
            .Item("FirstName").Caption = "نام شخص"
            .Item("LastName").Caption = "نام خانوادگی شخص"
            .Item("AC_AccountFloat_ID_C").Caption = "کد حساب شناور"
            .Item("AC_AccountFloat_ID_N").Caption = "نام حساب شناور"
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
            .Remove("UniqueIdentifierValue")

            .Item("InsertedBy_N").Caption = "کاربر ثبت کننده"
            .Item("UpdatedBy_N").Caption = "کاربر ویرایش کننده"
        End With

        UcGridToolBar1.DataTableFastReport = dt
        UcGridToolBar1.DataTableChart = dt
    End Sub

    ''' <summary>
    ''' Opens the person form without a modal loop, passing this form's Name as CalledFormName_;
    ''' FormMode_ and RowID_ are left unset here.
    ''' </summary>
    Private Sub ShowNewForm()
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(31001, True) Then
            Exit Sub
        End If
        'اگر فقط با دسترسی مجاز باشد	
        With New GN_FrmNewPerson
            .CalledFormName_ = Me.Name
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' Edit uses the RowID of the current grid row, which becomes -1 when the cell is empty.
    ''' </summary>
    Private Sub ShowEditForm()
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(32001, True) Then
            Exit Sub
        End If
        'اگر فقط با دسترسی مجاز باشد	
        With New GN_FrmNewPerson
            .CalledFormName_ = Me.Name
            .FormMode_ = FrmNewEditModes.Edit
            .RowID_ = CType(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Int64)
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' Opens the same person form in View mode for the current row's RowID.
    ''' </summary>
    Private Sub ShowViewForm()
        With New GN_FrmNewPerson
            .CalledFormName_ = Me.Name
            .FormMode_ = FrmNewEditModes.View
            .RowID_ = CType(GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1), Int64)
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' All deletes share one transaction: the first failure stops the loop, moves the grid to the
    ''' failing row, and Finally rolls back everything, including rows already deleted. Example:
    ''' with 5 rows selected and the 4th person delete returning False, nothing is removed and no
    ''' count message appears.
    ''' </summary>
    Private Sub DeleteRecord()
        If Not ERP_DatabaseLayer.General.Functions.IsAccess(33001, True) Then
            Exit Sub
        End If
        'اگر فقط با دسترسی مجاز باشد	
        Dim SelectedCount As Integer = GridEX1.SelectedItems.Count

        If SelectedCount = 0 Then
            Exit Sub
        End If

        Dim A As MsgBoxResult = Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف")
        If A = MsgBoxResult.No Then
            Exit Sub
        End If

        Dim cn As New SqlConnection(CnString)
        Dim delete_count As Integer = 0
        Dim DeleteGridEXSelectedItemsRowID As Int64
        Dim Have_error As Boolean = False

        cn.Open()

        Dim SQLTrans As SqlTransaction = cn.BeginTransaction

        Dim oGN_Person As New GN_Person(SQLTrans, cn)
        Dim oAC_AccountTree_ForOtherParts As AC_AccountTree_ForOtherParts

        ' The bar's range equals the selected count and goes up once per fully processed row.
        With ProgressBarItem1
            .Visible = True
            .Maximum = CInt(SelectedCount)
            .Minimum = 0
            .Value = 0
        End With

        Try
            For Each GridEXSelectedItem As GridEXSelectedItem In GridEX1.SelectedItems
                DeleteGridEXSelectedItemsRowID = CType(GetNumericValue(GridEXSelectedItem.GetRow.Cells("RowID").Value, -1), Int64)

                If oGN_Person.Delete_(CType(GetNumericValue(DeleteGridEXSelectedItemsRowID, -1), Int64)) Then
                    delete_count += 1
                Else
                    Have_error = True
                    GridEX1.MoveTo(GridEXSelectedItem.GetRow)
                    Exit For
                End If

                ' Removes the Person-category account-tree entries for the same RowID inside the
                ' same transaction, so a person is never committed as deleted while its tree rows
                ' remain.
                oAC_AccountTree_ForOtherParts = New AC_AccountTree_ForOtherParts(SQLTrans, cn)

                If Not oAC_AccountTree_ForOtherParts.Delete_(Enums.AC_Fix_AutoDocAccountTypeCategory.Person, DeleteGridEXSelectedItemsRowID) Then
                    Have_error = True
                    GridEX1.MoveTo(GridEXSelectedItem.GetRow)
                    Exit For
                End If

                ProgressBarItem1.Value += 1

                Bar1.Refresh()

                ' DoEvents lets the progress bar repaint during a long loop.
                My.Application.DoEvents()
            Next

        Catch ex As Exception
            Have_error = True
            Msg.Err(ex.Message, "خطا")

        Finally
            ' Have_error also becomes True when an exception is caught, so after the error message
            ' the transaction is rolled back instead of committed.
            If Not Have_error Then
                SQLTrans.Commit()

                ' The grid is refilled and the count shown only when at least one row was deleted
                ' and committed.
                If delete_count > 0 Then
                    Fill_Grid()
                    Msg.Info("تعداد " & delete_count.ToString & " رکورد حذف گردید ")
                End If
            Else
                SQLTrans.Rollback()
            End If

            cn.Close()
            cn = Nothing
            SQLTrans = Nothing
            oGN_Person = Nothing

            ProgressBarItem1.Visible = False
        End Try
    End Sub

    ''' <summary>
    ''' Any exception is ignored, so an unusable saved index leaves the combo as the designer set
    ''' it.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            cboIsActive_GN_Person.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_GN_Person
            SetDatagridviewStyle(GridEX1)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Saves the combo index on close so the next opening of the form starts with the same
    ''' active-state filter.
    ''' </summary>
    Private Sub SaveSettings()
        Try
            Settings_cboIsActive.Default.cboIsActive_GN_Person = cboIsActive_GN_Person.SelectedIndex
            Settings_cboIsActive.Default.Save()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SetUserAccess()
    End Sub

#End Region

End Class
