' Shows the floating accounts of the current company in a Janus grid and lets the user add, edit,
' view, delete or import them. The list is filtered by the active-status combo, the account-group
' picker and a SQL fragment from either search control. Fill_Grid is the single refresh path: it
' remembers the focused RowID, reloads dt_, hands a captioned copy to the toolbar for reports and
' charts, then re-finds that row. Deletion and copying from another financial year each run in one
' SQL transaction that commits only if every step succeeds. The active-status choice is saved when
' the form closes and restored on load.
Imports ERP_Common
Imports WelmeviaLibrary

Public Class AC_FrmSelectAccountFloat


#Region "PrivateMembers"

    ''' <summary>
    ''' RowID of the row that was focused before the last reload; -1 means no row, so the Find in
    ''' Fill_Grid matches nothing.
    ''' </summary>
    Private current_RowID As Int64 = -1

    ''' <summary>
    ''' Latest Select_All result, bound directly to GridEX1; SetFastReportDataTable works on a copy
    ''' of it.
    ''' </summary>
    Private dt_ As New DataTable

    ''' <summary>
    ''' Set by the caller before the form loads; FormLoadEvents copies it into the group picker and
    ''' reads it nowhere else, so changing it later has no effect.
    ''' </summary>
    Public AC_AccountFloatGroup_ID_ As Int64 = -1

    ''' <summary>
    ''' Read only in FormLoadEvents, so it must be set before the form is shown.
    ''' </summary>
    Private IsShowMaximized_ As Boolean = True


    ''' <summary>
    ''' SQL fragment passed to Select_All; FormLoadEvents always resets it to "and (1=1)", so a
    ''' value set through WhereCondition before load is lost.
    ''' </summary>
    Private WhereCondition_ As String

#End Region

#Region "PublicMethods"

    Public Property IsShowMaximized As Boolean
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
        Get
            Return IsShowMaximized_
        End Get
    End Property
    ''' <summary>
    ''' Setting this does not reload the grid; the new condition is used at the next Fill_Grid.
    ''' </summary>
    Public Property WhereCondition As String
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
        Get
            Return WhereCondition_
        End Get
    End Property

#End Region

#Region "FormControlEvents"

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        'ذخیره تنظیمات فرم جاری
        SaveSettings()
    End Sub


    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Escape closes an open search panel first and only closes the form on a second press; Insert,
    ''' F2 and F3 run only while the matching toolbar button is visible, so the keys follow the
    ''' toolbar's visibility.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode

            Case Keys.Escape
                'بستن صفحه جستجو
                If Me.ucWhere2.Visible Then
                    Me.ucWhere2.Visible = False
                    Exit Sub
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


    ''' <summary>
    ''' Any change of the active-status filter reloads at once, including the change LoadSettings
    ''' makes during load when the saved index differs from the current one.
    ''' </summary>
    Private Sub cboIsActive_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboIsActive_AC_AccountFloat.SelectedIndexChanged
        'نمایش اطلاعات در گرید
        Fill_Grid()
    End Sub

    ''' <summary>
    ''' Home and End move only when the grid has rows, which avoids moving in an empty grid.
    ''' </summary>
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            'برای رفتن به اول گرید
            Case Keys.Home
                If Me.GridEX1.RowCount > 0 Then
                    Me.GridEX1.MoveFirst()
                End If

                'برای رفتن به آخر گرید
            Case Keys.End
                If Me.GridEX1.RowCount > 0 Then
                    Me.GridEX1.MoveLast()
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Double-click takes the same path as the Edit button, so the edit permission check still
    ''' applies.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_Edit_Click()
    End Sub


    Private Sub UcGridToolBar1_Add_Click() Handles UcGridToolBar1.Add_Click
        'فراخوانی فرم جدید
        ShowNewForm()
    End Sub
    Private Sub UcGridToolBar1_Delete_Click() Handles UcGridToolBar1.Delete_Click
        ' حذف رکوردها
        DeleteRecord()
    End Sub
    Private Sub UcGridToolBar1_Edit_Click() Handles UcGridToolBar1.Edit_Click
        'فراخوانی فرم ويرایش
        ShowEditForm()
    End Sub
    Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
        'فراخوانی فرم مشاهده
        ShowViewForm()
    End Sub
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        Me.ucWhere2.Visible = Not Me.ucWhere2.Visible
    End Sub


    ''' <summary>
    ''' Both search controls write the same WhereCondition_, so whichever searched last decides the
    ''' filter.
    ''' </summary>
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub
    ''' <summary>
    ''' Unlike ucWhere1, this panel hides itself after applying the search.
    ''' </summary>
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        Me.ucWhere2.Visible = False
    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        Me.ucWhere2.Visible = False
    End Sub


    ''' <summary>
    ''' The year picker is limited to years other than the current one by "RowID &lt;&gt; current
    ''' year"; the company condition is left empty. The grid reloads only when the copy reports
    ''' success.
    ''' </summary>
    Private Sub btnInsertDataFromOtherFinancialYears_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsertDataFromOtherFinancialYears.Click
        'انتخاب دوره مالی
        Dim where_Condition_Company As String = ""
        Dim where_Condition_FinancialYear As String = ""

        ' The fragment starts with AND, so it is joined after whatever condition the picker form
        ' already uses.
        where_Condition_FinancialYear &= "AND (RowID <> " & PublicVariables.CurrentFinancialYearInfo_.RowID.ToString & ")" & vbCrLf


        Dim frm As New AC_FrmReturnFinancialYear_ID
        With frm
            .WhereCondition_Company = where_Condition_Company
            .WhereCondition_FinancialYear = where_Condition_FinancialYear
            .ShowDialog()

            If .IsSelected Then
                'فراخوانی روتین درج اطلاعات
                If Insert_From_Other_FinancialYears(.GN_Company_ID, .AC_FinancialYear_ID) Then
                    'نمایش اطلاعات در گرید
                    Fill_Grid()
                End If
            End If
        End With

    End Sub
    ''' <summary>
    ''' Selects rows one by one by index; exceptions are ignored, and Finally always re-enables the
    ''' button.
    ''' </summary>
    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            btnSelectAll.Enabled = False
            For n As Integer = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(n)
            Next
        Catch ex As Exception
        Finally
            btnSelectAll.Enabled = True
        End Try
    End Sub
    ''' <summary>
    ''' The Excel import form is modal, but the grid is not reloaded after it closes.
    ''' </summary>
    Private Sub btnAddViaExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddViaExcel.Click

        Dim frm As New AC_FrmNewAccountFloat_ViaExcel
        frm.ShowDialog()

    End Sub

#End Region

#Region "GeneralEvents"

    ''' <summary>
    ''' Order matters: the toolbar and group picker are configured and WhereCondition_ is reset to
    ''' "and (1=1)" before the first Fill_Grid, because Fill_Grid reads the picker's ReturnId and
    ''' the condition. LoadSettings runs last, so the saved combo index is applied after the first
    ''' load.
    ''' </summary>
    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If

        With Me.UcGridToolBar1
            ' Adding the user's RowID gives each user separate toolbar settings, while report
            ' names use only the form name.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With

        With Me.ucfAC_AccountFloatGroup
            .ConnectionString = PublicVariables.CnString
            Dim where_Condition As String = ""
            ' Limits the group picker to groups of the current company.
            where_Condition &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = where_Condition
            .ID = AC_AccountFloatGroup_ID_
        End With

        'اجرای اولیه شور فیلتر
        WhereCondition_ = "and (1=1)"

        ' پر کردن گرید از اطلاعات دیتابیس
        Fill_Grid()


        'کنترل نمایش کاربر کنترل
        Me.ucWhere1.UserControl_Load()
        Me.ucWhere2.UserControl_Load()

        Me.UcGridToolBar1.UserControl_Load()

        'تنظیم مجوزهای دسترسی
        SetUserAccess()

        'بارگیری تنظیمات برای فرم جاری از رجیستری سیستم
        LoadSettings()
    End Sub

    ''' <summary>
    ''' The combo's SelectedIndex is cast straight to IsActive, so the item order must match the
    ''' enum values. After rebinding, the grid looks for the remembered RowID. If it is -1 or the
    ''' row is gone, no match is found and the grid keeps the position the rebinding gave it.
    ''' </summary>
    Sub Fill_Grid()
        Set_current_RowID()
        Dim dl As New ERP_DatabaseLayer.Accounting.AC_AccountFloat
        dt_ = dl.Select_All(CType(Me.cboIsActive_AC_AccountFloat.SelectedIndex, ERP_Common.Enums.IsActive), CLng(Me.ucfAC_AccountFloatGroup.ReturnId), WhereCondition_)
        Me.GridEX1.DataSource = dt_

        'تنظیم ستون های فست ریپورت
        SetFastReportDataTable()
        ' Uses the current_RowID captured before DataSource was replaced; reading the current row
        ' afterwards would return the new table's first row.
        Me.GridEX1.Find(Me.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub
    ''' <summary>
    ''' Starts from -1 so that any early exit leaves "no row" rather than a stale id; a missing or
    ''' non-numeric RowID cell also yields -1.
    ''' </summary>
    Private Sub Set_current_RowID()

        current_RowID = -1
        If Me.GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(Me.GridEX1.CurrentRow) Then Exit Sub
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1)

    End Sub
    ''' <summary>
    ''' Works on a copy so that removing columns does not change the table bound to the grid.
    ''' Internal key and audit columns are removed and the rest get Persian captions. Each Remove
    ''' and Item call needs that column in the Select_All result, otherwise this throws and the
    ''' whole Fill_Grid fails.
    ''' </summary>
    Private Sub SetFastReportDataTable()
        Dim dt2 As DataTable = dt_.Copy
        With dt2.Columns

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

        ' The same trimmed table serves both the FastReport output and the chart.
        Me.UcGridToolBar1.DataTableFastReport = dt2
        Me.UcGridToolBar1.DataTableChart = dt2

    End Sub

    ''' <summary>
    ''' Permission 1006 is checked first. The new form gets this form as CalledForm_ and the
    ''' currently picked group, so a new account starts in the group the user is viewing. It opens
    ''' modeless, so nothing here reloads the grid.
    ''' </summary>
    Private Sub ShowNewForm()

        If ERP_DatabaseLayer.General.Functions.IsAccess(1006, True) = False Then Exit Sub

        Dim frm As New AC_FrmNewAccountFloat
        With frm
            .CalledForm_ = Me
            .AC_AccountFloatGroup_ID_ = CLng(Me.ucfAC_AccountFloatGroup.ReturnId)
            .Show()
        End With

    End Sub
    ''' <summary>
    ''' Uses permission 2006 and needs a current row; a non-numeric RowID cell is passed on as -1.
    ''' </summary>
    Private Sub ShowEditForm()

        If ERP_DatabaseLayer.General.Functions.IsAccess(2006, True) = False Then Exit Sub
        If IsNothing(Me.GridEX1.CurrentRow) Then Exit Sub

        Dim frm As New AC_FrmNewAccountFloat
        With frm
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit
            .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value(), -1)
            .Show()
        End With

    End Sub
    ''' <summary>
    ''' Unlike new, edit and delete, viewing has no IsAccess check; it only needs a current row.
    ''' </summary>
    Private Sub ShowViewForm()

        If IsNothing(Me.GridEX1.CurrentRow) Then Exit Sub

        Dim frm As New AC_FrmNewAccountFloat
        With frm
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.View
            .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value(), -1)
            .Show()
        End With

    End Sub
    ''' <summary>
    ''' Permission 3006 is checked and an empty selection exits before anything else. The connection
    ''' and transaction are opened before the confirmation, so answering No leaves With_Error False,
    ''' and Finally commits an empty transaction with no message because Deleted_RowsCount is 0. All
    ''' deletes share one transaction. The first Delete_ that returns False stops the loop, moves
    ''' the grid to that row and rolls everything back. For example, with 5 rows selected and the
    ''' third failing, 2 are counted but undone, and no message is shown.
    ''' </summary>
    Private Sub DeleteRecord()

        If ERP_DatabaseLayer.General.Functions.IsAccess(3006, True) = False Then Exit Sub

        Dim SelectedRowCount As Integer = Me.GridEX1.SelectedItems.Count
        If SelectedRowCount = 0 Then Exit Sub


        Dim cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim tr As SqlClient.SqlTransaction
        Dim dl As ERP_DatabaseLayer.Accounting.AC_AccountFloat

        Dim Deleted_RowsCount As Integer = 0
        Dim With_Error As Boolean = False
        'باز کردن کانکشن
        cn.Open()

        'ایجاد دستور ثبت
        tr = cn.BeginTransaction()
        dl = New ERP_DatabaseLayer.Accounting.AC_AccountFloat(tr, cn)

        With ProgressBarItem1
            .Visible = True
            .Maximum = SelectedRowCount
            .Minimum = 0
            .Value = 0
        End With

        Try
            If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then
                Exit Try
            End If

            Dim Selected_RowID As Int64
            For Each ris As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Selected_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(ris.GetRow.Cells("RowID").Value, -1)
                If dl.Delete_(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Selected_RowID, -1)) Then
                    Deleted_RowsCount += 1
                Else
                    With_Error = True
                    Me.GridEX1.MoveTo(ris.GetRow)
                    Exit For
                End If

                ' Advancing the bar, refreshing Bar1 and DoEvents keep the UI painting during a
                ' long loop.
                Me.ProgressBarItem1.Value = Me.ProgressBarItem1.Value + 1
                Me.Bar1.Refresh()
                My.Application.DoEvents()

            Next

        Catch ex As Exception
            With_Error = True
            Exit Try
        Finally
            ' The grid is reloaded and the count reported only after a full commit; a rollback
            ' leaves the grid as it was.
            If With_Error = False Then

                tr.Commit()

                If Deleted_RowsCount > 0 Then
                    Fill_Grid()
                    Msg.Info("تعداد " & Deleted_RowsCount.ToString & " رکورد حذف گردید ")
                End If

            Else
                tr.Rollback()
            End If

            'بستن کانکشن
            cn.Close()
            cn = Nothing
            tr = Nothing
            dl = Nothing

            Me.ProgressBarItem1.Visible = False

        End Try

    End Sub

    ''' <summary>
    ''' Reads every row, active or not, of the chosen company and year. Each row is inserted into
    ''' the current context only when its trimmed code and its trimmed name both pass the uniqueness
    ''' checks; duplicates are skipped without notice. For example, 10 source rows with 3 codes
    ''' already present give 7 inserts and True. An Insert_ that returns False, or any exception,
    ''' rolls back all inserts and returns False.
    ''' </summary>
    Private Function Insert_From_Other_FinancialYears(ByVal GN_Company_ID_ As Integer, ByVal AC_FinancialYear_ID_ As Integer) As Boolean
        Dim Is_Inserted As Boolean = False
        Dim With_Error As Boolean = False

        ' دریافت اطلاعات از جدول
        Dim cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        cn.Open()

        'ایجاد دستور ثبت
        Dim tr As SqlClient.SqlTransaction = cn.BeginTransaction()
        Dim dl As New ERP_DatabaseLayer.Accounting.AC_AccountFloat(tr, cn)

        Dim dt As DataTable = Nothing
        Try
        ' This four-argument Select_All takes the source company and year explicitly, with an
        ' empty extra condition.
        dt = dl.Select_All(ERP_Common.Enums.IsActive.HamePrm, GN_Company_ID_, AC_FinancialYear_ID_, "")

        With ProgressBarItem1
            .Visible = True
            ' Select_All runs inside the Try, so if it throws, dt stays Nothing, this line is
            ' never reached and the bar stays hidden.
            .Maximum = dt.Rows.Count
            .Minimum = 0
            .Value = 0
        End With

            Dim AC_AccountFloatGroup_ID As Integer, RowCode As String, RowName As String, RowDesc As String

            For Each Row As DataRow In dt.Rows

                ' The group id is copied unchanged from the source year's row.
                AC_AccountFloatGroup_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Row("AC_AccountFloatGroup_ID"), -1)
                RowCode = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Row("RowCode"), "")
                RowName = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Row("RowName"), "")
                RowDesc = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Row("RowDesc"), "")

                'بررسی وجود کد تکراری
                If dl.IsUnique_RowCode((RowCode).Trim, -1) AndAlso dl.IsUnique_RowName((RowName).Trim, -1) Then
                    'ثبت اطلاعات
                    If dl.Insert_(AC_AccountFloatGroup_ID, RowCode, RowName, RowDesc) = False Then
                        With_Error = True
                        Exit Try
                    End If
                End If

                Me.ProgressBarItem1.Value = Me.ProgressBarItem1.Value + 1
                Me.Bar1.Refresh()
                My.Application.DoEvents()

            Next


            ' Reached only when the loop finishes; Exit Try on a failed insert skips it, so the
            ' result stays False.
            Is_Inserted = True
        Catch ex As Exception
            With_Error = True
            Exit Try
        Finally
            If With_Error = False Then
                tr.Commit()
            Else
                tr.Rollback()
            End If

            'بستن کانکشن
            cn.Close()
            cn = Nothing
            tr = Nothing
            dl = Nothing
            dt = Nothing

            Me.ProgressBarItem1.Visible = False

        End Try

        Return Is_Inserted

    End Function

#End Region


    ''' <summary>
    ''' Errors are ignored, so missing settings leave the combo and grid style as they are.
    ''' </summary>
    Private Sub LoadSettings()
        'بارگیری اطلاعات فرم جاری
        Try
            ' Setting the index fires SelectedIndexChanged, which can reload the grid a second
            ' time during load.
            Me.cboIsActive_AC_AccountFloat.SelectedIndex = Settings_cboIsActive.Default.cboIsActive_AC_AccountFloat
            ClsGeneral.SetDatagridviewStyle(Me.GridEX1)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Called from FormClosed; only the active-status combo index is saved, and save errors are
    ''' ignored.
    ''' </summary>
    Private Sub SaveSettings()

        'ذخیره اطلاعات فرم جاری
        Try
            Settings_cboIsActive.Default.cboIsActive_AC_AccountFloat = Me.cboIsActive_AC_AccountFloat.SelectedIndex
            Settings_cboIsActive.Default.Save()
        Catch ex As Exception
        End Try
    End Sub


    Private Sub SetUserAccess()
    End Sub
End Class
