' Lists accounting document headers in a grid and launches the actions that work on them.
' Fill_Grid builds a SQL filter from three parts: the condition set by the ucWhere search panels,
' a date or document-number range chosen by optFDate, and the balance combo. It loads the result
' into dt_, binds it to GridEX1, and then moves back to the row that was current before the
' reload. Most actions first check that the grid has a usable current row, then read its RowID
' cell and either open another form or call AC_DocH. Delete and renumber run all their database
' calls inside one SqlTransaction on a new connection. FormLoadEvents must run before the first
' fill, because it sets the default condition and the default dates.
Imports ERP_Common.Enums
Imports System.Data.SqlClient
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports ERP_DatabaseLayer.Accounting
Imports ERP_DatabaseLayer.General
Imports DevComponents.DotNetBar
Imports ERP_Common
Imports Janus.Windows.GridEX

Public Class AC_FrmSelectDocH
    ''' <summary>
    ''' Holds the RowID of the focused row so it survives a reload. -1 means no row, and Fill_Grid's
    ''' Find then matches nothing.
    ''' </summary>
    Dim current_RowID As Int64 = -1
    ''' <summary>
    ''' Holds the last result of Fill_Grid. The grid binds to it directly, and
    ''' SetFastReportDataTable works on a copy of it.
    ''' </summary>
    Dim dt_ As New DataTable
    ''' <summary>
    ''' The default is True, so FormLoadEvents maximizes the form unless a caller sets this to False
    ''' before Show.
    ''' </summary>
    Dim IsShowMaximized_ As Boolean = True
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property

    ''' <summary>
    ''' Holds a SQL fragment that must start with "and", because Fill_Grid appends it to the query's
    ''' existing conditions. FormLoadEvents sets it to a neutral value, and each search panel
    ''' replaces it whole.
    ''' </summary>
    Dim WhereCondition_ As String
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes an open floating search panel first, so a second Escape is needed to close
        ' the form. Insert is caught but does nothing. F2 and F3 act only while the matching
        ' toolbar button is visible, so the shortcuts follow the toolbar's state.
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                    Exit Sub
                Else
                    Me.Close()
                End If
            Case Keys.Insert
            Case Keys.F2
                If UcGridToolBar1.btnEdit_Visible Then UcGridToolBar1_Edit_Click()
            Case Keys.F3
                If UcGridToolBar1.btnView_Visible Then UcGridToolBar1_View_Click()
        End Select
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ' A double-click goes through the same path as the Edit button, so the access, lock and
        ' CanEdit checks in ShowEditForm still apply.
        UcGridToolBar1_Edit_Click()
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
        ' Shows or hides the floating search panel. Its Search and Close events below hide it
        ' again.
        ucWhere2.Visible = Not ucWhere2.Visible
    End Sub

    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        ' The panel's clause replaces the stored condition, and Fill_Grid still adds the range and
        ' balance filters on top of it.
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

    Private Sub optFDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optFDate.CheckedChanged
        ' Every range control is disabled first and then only one group is enabled again. This
        ' keeps exactly one of the two ranges (date or document number) active, and focus moves to
        ' the first field of that group.
        UcFarsiDate1.Enabled = False
        UcFarsiDate2.Enabled = False
        txtDocNo1.Enabled = False
        txtDocNo2.Enabled = False
        lblDocNo1.Enabled = False
        lblDocNo2.Enabled = False
        lblFDate1.Enabled = False
        lblFDate2.Enabled = False
        AC_ucFarsiDateAccounting1.Enabled = False
        AC_ucDocNumberAccounting1.Enabled = False
        If optFDate.Checked Then
            UcFarsiDate1.Enabled = True
            UcFarsiDate2.Enabled = True
            lblFDate1.Enabled = True
            lblFDate2.Enabled = True
            AC_ucFarsiDateAccounting1.Enabled = True

            UcFarsiDate1.Focus()
        Else
            txtDocNo1.Enabled = True
            txtDocNo2.Enabled = True
            lblDocNo1.Enabled = True
            lblDocNo2.Enabled = True
            AC_ucDocNumberAccounting1.Enabled = True

            txtDocNo1.Focus()
        End If
    End Sub

    Private Sub btnGN_Appendix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGN_Appendix.Click
        ' The access check runs first. The three guards that follow appear throughout this form:
        ' an empty grid, no current row, and a row with a negative RowIndex all end the handler
        ' quietly.
        If IsAccess(CodeAccessRecordEnum.GN_ACCESS_VIEW_Appendix, True) = False Then Exit Sub

        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub 'اگر روی شبکه جدولی در حال اضافه کردن رکورد جدید هستیم
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim DocNo As String
        Dim frm As GN_FrmSelectAppendix
        ' A missing RowID becomes -1 and a missing DocNo becomes an empty string. DocNo is used
        ' only in the caption shown by the appendix form.
        Dim RowID As Int64 = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        DocNo = GetStringValue(GridEX1.CurrentRow.Cells("DocNo").Value, "")

        ' The appendix list opens modeless and is tied to this document through the AC appendix
        ' type and the document's RowID.
        frm = New GN_FrmSelectAppendix
        With frm
            .IsShowMaximized = False
            .GN_Fix_AppendixType_ID_ = Enums.GN_Fix_AppendixType.AC
            .DocumentID_ = RowID
            .DocumentInfo_ = "ضمائم مربوط به سند حسابداری به شماره : " & DocNo
            .Show()
            .Focus()
        End With
    End Sub

    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            ' The button stays disabled while rows are added to the selection. Any exception is
            ' ignored, and Finally re-enables the button in every case.
            btnSelectAll.Enabled = False
            ' Selects rows by position from 0 to RowCount - 1. On an empty grid the loop body
            ' never runs.
            For i As Integer = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(i)
            Next
        Catch ex As Exception
        Finally
            btnSelectAll.Enabled = True
        End Try
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        If IsAccess(CodeAccessRecordEnum.AC_ACCESS_VIEW_DocH_Print, True) = False Then Exit Sub
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub 'اگر روی شبکه جدولی در حال اضافه کردن رکورد جدید هستیم
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim DocH_ID_ As Int64 = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        ' Prints only the current document, even when several rows are selected.
        General.GN_Fix_Report.Print_AC_Doc_1(DocH_ID_, "")
    End Sub

    Private Sub btnViewDocH_LastLevel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewDocH_LastLevel.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub 'اگر روی شبکه جدولی در حال اضافه کردن رکورد جدید هستیم
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' All three account views follow one pattern: a modeless, non-maximized viewer that
        ' receives the current row's RowID.
        Dim frm As New AC_FrmViewDocH_AccountsLastLevel
        With frm
            .IsShowMaximized = False
            .RowID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub

    Private Sub btnViewDocH_AccountKol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewDocH_AccountKol.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub 'اگر روی شبکه جدولی در حال اضافه کردن رکورد جدید هستیم
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim frm As New AC_FrmViewDocH_AccountsKol
        With frm
            .IsShowMaximized = False
            .RowID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub

    Private Sub btnViewDocH_LastLevelGrouped_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewDocH_LastLevelGrouped.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub 'اگر روی شبکه جدولی در حال اضافه کردن رکورد جدید هستیم
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim frm As New AC_FrmViewDocH_AccountsLastLevelGrouped
        With frm
            .IsShowMaximized = False
            .RowID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub

    Private Sub AC_ucDocNumberAccounting1_Action_Completed() Handles AC_ucDocNumberAccounting1.Action_Completed
        Fill_Grid()
    End Sub

    Private Sub AC_ucFarsiDateAccounting1_Action_Completed() Handles AC_ucFarsiDateAccounting1.Action_Completed
        Fill_Grid()
    End Sub

    Private Sub btnAddViaExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddViaExcel.Click
        ' Only expands the button's submenu. The two sub-buttons below do the import, both behind
        ' the same access code, and each opens a modal transfer form that is given this form as
        ' CalledForm_.
        btnAddViaExcel.Expanded = True
    End Sub

    Private Sub btnAddViaExcel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddViaExcel1.Click
        If IsAccess(CodeAccessRecordEnum.AC_ACCESS_ADD_DocH_ViaExcel, True) = False Then Exit Sub
        Dim clsfrm As New AC_FrmTransferDocH_ViaExcel
        clsfrm.CalledForm_ = Me
        clsfrm.ShowDialog()
    End Sub

    Private Sub btnAddViaExcel2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddViaExcel2.Click
        If IsAccess(CodeAccessRecordEnum.AC_ACCESS_ADD_DocH_ViaExcel, True) = False Then Exit Sub
        Dim clsfrm As New AC_FrmTransferDocD_ViaExcel
        clsfrm.CalledForm_ = Me
        clsfrm.ShowDialog()
    End Sub

    Private Sub btnAC_AcceptDocH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_AcceptDocH.Click
        btnAC_AcceptDocH.Expanded = True
    End Sub

    Private Sub btnAC_AcceptDocH_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_AcceptDocH_1.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub 'اگر روی شبکه جدولی در حال اضافه کردن رکورد جدید هستیم
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' Opens the acceptance form for the current document. The form that follows opens the
        ' delete counterpart with the same ID.
        Dim frm As AC_FrmNewAcceptDocH
        frm = New AC_FrmNewAcceptDocH()
        With frm
            .AC_DocH_ID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
        frm = Nothing
    End Sub

    Private Sub btnAC_AcceptDocH_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_AcceptDocH_2.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub 'اگر روی شبکه جدولی در حال اضافه کردن رکورد جدید هستیم
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim frm As AC_FrmNewAcceptDocH_Delete
        frm = New AC_FrmNewAcceptDocH_Delete
        With frm
            .AC_DocH_ID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
        frm = Nothing
    End Sub

    Private Sub btnFindingMissingDocNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindingMissingDocNo.Click
        ' Uses the form's default instance, so repeated clicks show and focus the same window.
        AC_FrmFindingMissingDocNo.Show()
        AC_FrmFindingMissingDocNo.Focus()
    End Sub

    Private Sub btnMergeDocH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMergeDocH.Click
        ' Checks run in this order: access, the current-row guards, at least two selected rows,
        ' then general edit permission. After that each selected document is checked for lock,
        ' fixed state, existing acceptance and CanEdit, and the first failure stops the merge.
        If Not IsAccess(CodeAccessRecordEnum.AC_ACCESS_MERGE_DocH, True) Then Return

        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub 'اگر روی شبکه جدولی در حال اضافه کردن رکورد جدید هستیم
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        If GridEX1.SelectedItems.Count < 2 Then
            Msg.Err("جهت یکی کردن اسناد حداقل دو سند باید انتخاب شده باشد", "خطا")
            Exit Sub
        End If

        If Not General.GN_Validation.CanEdit(True) Then Exit Sub

        Dim DocH As New AC_DocH
        Dim DocAcceptH As New AC_AcceptDocH

        Dim dt As DataTable
        Dim Fixed As Boolean
        Dim row As GridEXSelectedItem
        Dim DocH_ID As Int64

        For Each row In GridEX1.SelectedItems
            DocH_ID = GetNumericValue(row.GetRow.Cells("RowID").Value, -1)
            If IsLocked(GN_Fix_LockedRecordsType.AC_DocH, DocH_ID, True) Then
                ' Moving the grid to the refused row shows the user which document blocked the
                ' merge.
                GridEX1.MoveTo(row.GetRow)
                Exit Sub
            End If

            dt = DocH.Select_By_RowID(DocH_ID)
            Fixed = False
            ' If no header row is found, the document is treated as not fixed.
            If dt.Rows.Count > 0 Then Fixed = GetBooleanValue(dt.Rows(0)("Fixed"), False)
            If Fixed Then
                Msg.Err("سند انتخاب شده قطعی شده است ، امکان ادامه عملیات وجود ندارد", "خطا")
                GridEX1.MoveTo(row.GetRow)
                Exit Sub
            End If
            ' Any acceptance record at all for the document blocks the merge.
            If DocAcceptH.Get_COUNT_RowID(DocH_ID) > 0 Then
                Msg.Err("سند انتخاب شده تایید شده است ، امکان ادامه عملیات وجود ندارد", "خطا")
                GridEX1.MoveTo(row.GetRow)
                Exit Sub
            End If
            If Not DocH.CanEdit(DocH_ID, True) Then
                GridEX1.MoveTo(row.GetRow)
                Exit Sub
            End If
        Next

        ' The merge form opens modally with this form as CalledForm_, and only after every
        ' selected row has passed.
        Dim frm As New AC_FrmMergeDocH
        With frm
            .CalledForm_ = Me
            .ShowDialog()
        End With
    End Sub

    Private Sub btnRenumberDocNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRenumberDocNo.Click
        Dim c As New AC_DocH
        ' Renumbering is refused if any fixed document exists. A count of 1 is enough to stop it,
        ' before permissions are checked or the user is asked.
        Dim t As Int64 = c.Get_Count_Fixed

        If t > 0 Then
            Msg.Err("دوره مالی جاری دارای تعدادی سند قطعی شده می باشد" & vbNewLine & "امکان ادامه عملیات وجود ندارد", "خطا")
            Exit Sub
        End If
        If Not General.GN_Validation.CanEdit(True) Then Exit Sub
        ' The user must confirm twice, and answering No to either prompt cancels.
        If Msg.Question("آیا شماره کلیه اسناد بر اساس تاریخ بازسازی گردد", "تایید عملیات مرتب سازی شماره اسناد") = MsgBoxResult.No Then Exit Sub

        If Msg.Question("با انجام این عملیات کلیه اسناد دوره مالی جاری از نو شماره دهی میگردند" & vbNewLine & "آیا از ادامه عملیات مطمئن هستید", "تایید عملیات مرتب سازی شماره اسناد") = MsgBoxResult.No Then Exit Sub
        ' A False result means UPDATE_DocNo_Renumbering has already shown its error, so the
        ' handler just leaves.
        If UPDATE_DocNo_Renumbering() = False Then Exit Sub
        Msg.Info("عملیات با موفقیت انجام شد")
        Fill_Grid()
    End Sub


#Region " توابع عمومی و متداول در تمام فرمها "

    Private Sub FormLoadEvents()
        If IsShowMaximized_ = True Then Me.WindowState = FormWindowState.Maximized

        With UcGridToolBar1
            ' Adding the user's RowID makes the toolbar's stored layout per user and per form. The
            ' report name stays per form only.
            .UniqName = Me.Name & CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = CnString
        End With

        ' "and (1=1)" is always true, so the joined WHERE text stays valid before any search has
        ' been made.
        WhereCondition_ = "and (1=1)"
        ' Both ends of the date range start at the same date, so the first load shows one day's
        ' documents.
        UcFarsiDate1.Value = FarsiDate.strFarsiDate
        UcFarsiDate2.Value = FarsiDate.strFarsiDate
        cboBalanceFilter.SelectedIndex = 0

        ' The grid is filled before the search panels and toolbar run UserControl_Load, and
        ' LoadSettings styles it last.
        Fill_Grid()
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        SetUserAccess()
        LoadSettings()
    End Sub

    Public Sub Fill_Grid()
        ' The current row is read before the data source is replaced, because rebinding loses it.
        Set_current_RowID()
        Dim clsDocH As New AC_DocH

        ' Text that is not a number becomes -1. For example, "5" and an empty box give "DocNo
        ' between '5' and '-1'", and a BETWEEN whose lower bound is above its upper bound returns
        ' no rows.
        Dim DocNo1 As Int64 = GetNumericValue(txtDocNo1.Text, -1)
        Dim DocNo2 As Int64 = GetNumericValue(txtDocNo2.Text, -1)
        Dim piwhere As String = ""

        If optFDate.Checked Then
            ' Single quotes in the date values are doubled before they are placed inside the SQL
            ' string literals.
            piwhere &= _
            "and (FDate between '" & UcFarsiDate1.Value.Replace("'", "''") & "' and '" & UcFarsiDate2.Value.Replace("'", "''") & "' )" & vbNewLine
        Else
            piwhere &= _
            "and (DocNo between '" & DocNo1.ToString & "' and '" & DocNo2.ToString & "' )" & vbNewLine
        End If

        ' Index 0 adds no filter. Index 1 keeps documents whose debit total equals their credit
        ' total, and index 2 keeps those where the two differ.
        Select Case cboBalanceFilter.SelectedIndex
            Case 0
            Case 1
                piwhere &= "and (Sum_BedTot = Sum_BesTot )" & vbNewLine
            Case 2
                piwhere &= "and (Sum_BedTot <> Sum_BesTot )" & vbNewLine
        End Select

        ' The final condition is the stored condition, a line break, then piwhere. For example:
        ' "and (1=1)", then "and (FDate between 'd1' and 'd2' )", then the balance clause when one
        ' is chosen.
        dt_ = clsDocH.Select_All(WhereCondition_ & vbNewLine & piwhere)
        GridEX1.DataSource = dt_
        SetFastReportDataTable()

        ' Searches the RowID column for the remembered value so the same document stays current
        ' after a reload. With -1 no row matches.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    Private Sub Set_current_RowID()
        ' The value is reset first, so each early exit below leaves "no row" rather than an old
        ' ID.
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub 'اگر روی شبکه جدولی در حال اضافه کردن رکورد جدید هستیم
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub

    Private Sub SetFastReportDataTable()
        ' A copy is used so that removing columns leaves the grid's bound table untouched. Each
        ' name given to Remove or Item must exist in Select_All's result, otherwise
        ' DataColumnCollection throws.
        Dim _dt As DataTable = dt_.Copy
        With _dt.Columns
            'مخفی کردن ستونهای اضافی در گزارشات فست ريپورت  
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("AC_FinancialYear_ID")
            .Remove("AC_Fix_DocHType_ID")
            .Remove("GN_Fix_Systems_ID")
            .Item("DocNo").Caption = "شماره سند"
            .Item("FDate").Caption = "تاریخ سند"
            .Item("Fixed").Caption = "قطعی"
            .Remove("FixedBy")
            .Item("GN_Fix_Systems_ID_N").Caption = "نام سیستم"
            .Item("Sum_BedTot").Caption = "جمع بدهکار"
            .Item("Sum_BesTot").Caption = "جمع بستانکار"
            .Item("Count_DocD").Caption = "تعداد آرتیکلها"
            .Item("AC_Fix_DocHType_ID_N").Caption = "نوع سند"
            .Remove("IsLocked")
            .Item("AC_AcceptDocLevel_ID_N").Caption = "سطح تایید"
            .Item("ADH_FDateInsert").Caption = "تاریخ تایید"
            .Item("ADH_FTimeInsert").Caption = "زمان تایید"
            .Item("ADH_InsertedBy_N").Caption = "تایید کننده"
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
            .Item("FixedBy_N").Caption = "کاربر قطعی کننده"
            .Remove("UniqueIdentifierValue")
        End With
        ' The report and the chart share one trimmed table, and the report parameters reflect the
        ' range currently chosen.
        UcGridToolBar1.DataTableFastReport = _dt
        UcGridToolBar1.DataTableChart = _dt
        UcGridToolBar1.DataTableFastReportParams = ReportParameters()
    End Sub

    Private Function ReportParameters() As DataTable
        ' Builds a one-row table holding either the date pair or the number pair, with empty
        ' strings in the other pair. If neither option is checked, no row is added, and any
        ' exception returns the table as it stands.
        Dim Result As New DataTable
        Try
            With Result
                .Columns.Add("FDate_1")
                .Columns.Add("FDate_2")
                .Columns.Add("DocNo_1")
                .Columns.Add("DocNo_2")
                .Columns("FDate_1").Caption = "از تاریخ"
                .Columns("FDate_2").Caption = "تا تاریخ"
                .Columns("DocNo_1").Caption = "از شماره"
                .Columns("DocNo_2").Caption = "تا شماره"
                If optFDate.Checked Then
                    .Rows.Add(UcFarsiDate1.Value, UcFarsiDate2.Value, "", "")
                ElseIf optDocNo.Checked Then
                    .Rows.Add("", "", txtDocNo1.Text, txtDocNo2.Text)
                End If
            End With
        Catch ex As Exception

        End Try
        Return Result
    End Function

    Private Sub ShowEditForm()
        ' Checks run in this order: access, the current-row guards, record lock, then
        ' AC_DocH.CanEdit. Only after all of them does the edit form open modeless with this
        ' form's name and the RowID.
        If IsAccess(CodeAccessRecordEnum.AC_ACCESS_EDIT_DocH, True) = False Then Exit Sub
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub 'اگر روی شبکه جدولی در حال اضافه کردن رکورد جدید هستیم
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        Dim RowID As Int64 = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        If IsLocked(GN_Fix_LockedRecordsType.AC_DocH, RowID, True) Then Exit Sub
        Dim DocH As New AC_DocH
        If Not DocH.CanEdit(RowID, True) Then Exit Sub

        Dim frm As AC_FrmNewDocH
        frm = New AC_FrmNewDocH()
        With frm
            .CalledFormName_ = Me.Name
            .FormMode_ = FrmNewEditModes.EditMode
            .RowID_ = RowID
            .Show()
        End With
        frm = Nothing
    End Sub

    Private Sub ShowViewForm()
        ' Opens the same document form in ViewMode for the current row.
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub 'اگر روی شبکه جدولی در حال اضافه کردن رکورد جدید هستیم
        Dim frm As AC_FrmNewDocH
        frm = New AC_FrmNewDocH()
        With frm
            .CalledFormName_ = Me.Name
            .FormMode_ = FrmNewEditModes.ViewMode
            .RowID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
        frm = Nothing
    End Sub

    Private Sub DeleteRecord()
        ' Access and general delete permission come first. Then every selected row is checked with
        ' CanDelete before any prompt, and the first refused row becomes current and stops the
        ' delete.
        If IsAccess(CodeAccessRecordEnum.AC_ACCESS_DELETE_DocH, True) = False Then Exit Sub
        If General.GN_Validation.CanDelete(True) = False Then Exit Sub

        For Each row As GridEXSelectedItem In GridEX1.SelectedItems
            Dim RowID As Int64 = GetNumericValue(row.GetRow.Cells("RowID").Value, -1)
            Dim clsC As New AC_DocH
            If clsC.CanDelete(RowID, True) = False Then
                GridEX1.MoveTo(row.GetRow)
                Exit Sub
            End If
        Next

        ' With nothing selected the handler leaves before asking for confirmation.
        Dim countSelected As Int32 = GridEX1.SelectedItems.Count
        If countSelected = 0 Then Exit Sub
        If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub

        ' The shared error holder is cleared so that MsgErr at the end reports only errors from
        ' this delete.
        PublicVariables.Err_.ClearErr()
        Dim cn As New SqlConnection(PublicVariables.CnString)
        Dim RecordEffected As Int32 = 0
        Dim ErrorRaised As Boolean = False

        cn.Open()
        Dim tr As SqlTransaction = cn.BeginTransaction()
        ' AC_DocH is built on this transaction and connection, so every delete in the loop commits
        ' or rolls back as a unit.
        Dim caller As New AC_DocH(tr, cn)
        Try
            For Each row As GridEXSelectedItem In GridEX1.SelectedItems
                Dim RowID As Int64 = GetNumericValue(row.GetRow.Cells("RowID").Value, -1)
                ' A False result marks the error, makes the failing row current, and leaves
                ' through Exit Try, so Finally rolls back every earlier delete.
                If caller.Delete_(GetNumericValue(RowID, -1)) = True Then
                    RecordEffected += 1
                Else
                    ErrorRaised = True
                    GridEX1.MoveTo(row.GetRow)
                    Exit Try
                End If
            Next
        Catch ex As Exception
            ErrorRaised = True
        Finally
            ' Commits only when no delete failed and no exception occurred. The grid reloads and
            ' the count is shown only if at least one row was removed.
            If ErrorRaised = False Then
                tr.Commit()
                If RecordEffected > 0 Then
                    Fill_Grid()
                    Msg.Info("تعداد " & RecordEffected.ToString & " رکورد حذف گردید ")
                End If
            Else
                tr.Rollback()
            End If

            cn.Close()
            cn = Nothing
            tr = Nothing
            caller = Nothing

            ' The error is shown only after the connection has been closed.
            If ErrorRaised Then PublicVariables.Err_.MsgErr()
        End Try
    End Sub

    ''' <summary>
    ''' Renumbers in two passes inside one transaction and returns True only after the commit. The
    ''' first pass handles each row, then shifts its DocNo up by 100000. For example, document 3
    ''' becomes 100003, which keeps the temporary numbers apart from the final values 1..n unless n
    ''' reaches 100000.
    ''' </summary>
    Private Function UPDATE_DocNo_Renumbering() As Boolean
        Dim result As Boolean = False
        PublicVariables.Err_.ClearErr()

        Dim cn As New SqlConnection(PublicVariables.CnString)
        Try
            cn.Open()
            Dim tr As SqlTransaction = cn.BeginTransaction()
            Dim caller As New AC_DocH(tr, cn)

            Dim dt As DataTable = caller.Select_For_Renumbering_DocNo

            Dim RowID As Int64
            Dim DocNo As Int64

            For i As Int32 = 0 To dt.Rows.Count - 1
                RowID = GetNumericValue(dt.Rows(i).Item("RowID"), -1)
                DocNo = GetNumericValue(dt.Rows(i).Item("DocNo"), -1)

                If caller.Update_DocNo_BeforeRenumbering(RowID, DocNo) = False Then
                    ' GoTo lblExit skips the commit. result stays False, so the error is shown.
                    GoTo lblExit
                End If
                If caller.Update_DocNo(RowID, DocNo + 100000) = False Then
                    GoTo lblExit
                End If
            Next

            dt = Nothing
            ' The same query is run again, and the rows get 1, 2, 3 and so on in the order it
            ' returns them.
            dt = caller.Select_For_Renumbering_DocNo

            For i As Int32 = 0 To dt.Rows.Count - 1
                RowID = GetNumericValue(dt.Rows(i).Item("RowID"), -1)

                If caller.Update_DocNo(RowID, i + 1) = False Then
                    GoTo lblExit
                End If
            Next

            tr.Commit()
            result = True
        Catch ex As Exception

        End Try

lblExit:
        ' Closes the connection only if it is open, which also covers a failure inside Open.
        If cn.State = ConnectionState.Open Then cn.Close()
        If result = False Then
            PublicVariables.Err_.MsgErr()
        End If
        Return result

    End Function

    Private Sub LoadSettings()
        Try
            ' The stored grid style is applied after the data is bound, and any failure is
            ' ignored.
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

#End Region

End Class
