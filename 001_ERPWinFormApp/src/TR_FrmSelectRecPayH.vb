' Lists receive or pay voucher headers for the current company, filtered by person, a date range
' and an extra SQL fragment, and lets the user view, edit or delete them. FormLoadEvents sets
' captions from the voucher type, seeds the filters and calls Fill_Grid, which loads dt_ through
' TR_RecPayH.Select_All and gives the toolbar a trimmed copy for reports and charts. View and edit
' open TR_FrmNewRecPayH with this form as caller. Edit and delete are refused when the linked
' accounting document is locked or not in the current financial year. Delete runs all selected
' rows in one SQL transaction, so the batch either fully commits or fully rolls back.
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.General
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary

Public Class TR_FrmSelectRecPayH

    ''' <summary>
    ''' RowID of the grid's current row, saved before each reload so Fill_Grid can put the cursor
    ''' back on the same record; -1 means no row to restore.
    ''' </summary>
    Dim current_RowID As Long = -1 'سطر جاری گرید
    ''' <summary>
    ''' Latest result of Select_All, bound directly to the grid; SetFastReportDataTable works on a
    ''' copy so the grid keeps the id columns.
    ''' </summary>
    Dim dt_ As New DataTable
    ''' <summary>
    ''' Person preselected in the person filter at load; -1 by default.
    ''' </summary>
    Public GN_Person_ID_ As Long = -1
    ''' <summary>
    ''' Must be set before the form loads. It picks the captions, the access codes, and which
    ''' automatic accounting document kind is looked up. A value other than Receive or Pay matches
    ''' no Select Case branch, so no access check runs and no accounting document is found.
    ''' </summary>
    Public TR_Fix_RecPayType_ID_ As ERP_Common.Enums.TR_Fix_RecPayType = Nothing
    Private IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' Read only in FormLoadEvents, so it must be set before Show to have any effect.
    ''' </summary>
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property

    Private WhereCondition_ As String
    ''' <summary>
    ''' SQL fragment passed through to Select_All. Load seeds it as "and (1=1)", so replacements
    ''' from the where controls are expected to start with a connector as well.
    ''' </summary>
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property

#Region "رویدادهای فرم"
    '#############################[رویدادهای فرم]###############################
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape first closes the floating search panel, and only closes the form when that panel
        ' is already hidden. F2 and F3 do nothing unless the matching toolbar button is visible,
        ' so keyboard access follows the toolbar's state.
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Keys.Insert

                'اصلاح
            Case Keys.F2
                If UcGridToolBar1.btnEdit_Visible Then
                    UcGridToolBar1_Edit_Click()
                End If
                'مشاهده
            Case Keys.F3
                If UcGridToolBar1.btnView_Visible Then
                    UcGridToolBar1_View_Click()
                End If

        End Select
    End Sub
#End Region

#Region "رویدادهای گرید"

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()
            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub
    ''' <summary>
    ''' Double-click takes the same path as the Edit button, including its access and accounting
    ''' checks.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_Edit_Click()
    End Sub

#End Region

#Region "رویدادهای نوار ابزار"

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
    ''' The docked filter only replaces the condition and reloads.
    ''' </summary>
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub
    ''' <summary>
    ''' The floating filter also hides itself after applying, unlike ucWhere1.
    ''' </summary>
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ucWhere2.Visible = False

    End Sub
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub
#End Region

#Region "رویدادهای دکمه ها"
    ''' <summary>
    ''' انتخاب همه ردیفهای گرید برای حذف گروهی
    ''' </summary>
    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            btnSelectAll.Enabled = False
            ' Each row index is added to SelectedItems, so DeleteRecord's loop then covers the
            ' whole grid. The button is disabled while the loop runs and re-enabled in Finally,
            ' even if adding fails.
            For i As Integer = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(i)

            Next
        Catch ex As Exception

        Finally
            btnSelectAll.Enabled = True

        End Try

    End Sub

#End Region

#Region "توابع"
    Private Sub FormLoadEvents()

        'تنظیمات فرم 
        If IsShowMaximized_ = True Then
            Me.WindowState = FormWindowState.Maximized
        End If

        ' Captions are switched before any data loads, so the first display already uses the
        ' receive or pay wording.
        Select Case TR_Fix_RecPayType_ID_
            Case Enums.TR_Fix_RecPayType.Receive
                Me.Text = "رسیدهای دریافت"
                lblucfGN_Person.Text = "پرداخت کننده"
                GridEX1.CurrentTable.Columns("TR_Fix_RecPayHType_ID_N").Caption = "نوع دریافت"
                GridEX1.CurrentTable.Columns("FDate").Caption = "تاریخ دریافت"
                GridEX1.CurrentTable.Columns("GN_Person_ID_C").Caption = "کد پرداخت کننده"
                GridEX1.CurrentTable.Columns("GN_Person_ID_N").Caption = "نام پرداخت کننده"
                GridEX1.CurrentTable.Columns("PersonName").Caption = "نام تحویل گیرنده"

            Case Enums.TR_Fix_RecPayType.Pay
                Me.Text = "اعلامیه های پرداخت"
                lblucfGN_Person.Text = "دریافت کننده"
                GridEX1.CurrentTable.Columns("TR_Fix_RecPayHType_ID_N").Caption = "نوع پرداخت"
                GridEX1.CurrentTable.Columns("FDate").Caption = "تاریخ پرداخت"

                GridEX1.CurrentTable.Columns("GN_Person_ID_C").Caption = "کد دریافت کننده"
                GridEX1.CurrentTable.Columns("GN_Person_ID_N").Caption = "نام دریافت کننده"
                GridEX1.CurrentTable.Columns("PersonName").Caption = "نام تحویل دهنده"

        End Select

        'مقدار دهی اولیه فیلتر بازه تاریخی
        UcFarsiDate1.Value = FarsiDate.strFarsiDate
        ' Both ends of the date range start at the current Persian date.
        UcFarsiDate2.Value = FarsiDate.strFarsiDate
        Fill_Combo()
        '--- مقدار دهی اولیه تنظیمات بانک اطلاعاتی برای کنترلهای فرم 
        UcGridToolBar1.UniqName = Me.Name & CurrentUserInfo_.RowID.ToString
        UcGridToolBar1.UniqNameReport = Me.Name
        UcGridToolBar1.ConnectionString = CnString
        With ucfGN_Person
            .ConnectionString = CnString
            Dim WhereCondition As String = ""
            ' The person picker is limited to the current company's rows.
            WhereCondition = WhereCondition & "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & ControlChars.NewLine

            .WhereClause = WhereCondition
            .ID = Me.GN_Person_ID_
        End With

        '--- مقدار دهی اولیه فیلتر گرید
        Me.WhereCondition_ = "and (1=1)"
        Me.Fill_Grid()

        '--- نمایش اطلاعات در گرید
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        '--- تنظيمات فرم
        SetUserAccess()
        LoadSettings()
    End Sub
    Public Sub Fill_Grid()
        ' The current row is captured first, because assigning a new DataSource moves the grid
        ' cursor.
        Set_current_RowID()
        Dim A As New ERP_DatabaseLayer.Treasury.TR_RecPayH
        ' Select_All receives the voucher type, the person returned by the picker, both dates and
        ' the extra condition.
        dt_ = A.Select_All(TR_Fix_RecPayType_ID_, CLng(ucfGN_Person.ReturnId), UcFarsiDate1.Value, UcFarsiDate2.Value, WhereCondition_)
        GridEX1.DataSource = dt_
        ' The report and chart table is rebuilt after every reload, so it always matches what the
        ' grid shows.
        SetFastReportDataTable()
        ' Searches for the saved RowID and moves to it if found. With -1, or a record that no
        ' longer matches the filter, no row matches.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' A non-numeric or empty RowID cell falls back to -1.
        current_RowID = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub
    Private Sub SetFastReportDataTable()

        ' Copying keeps dt_, and therefore the grid, intact. Every column named below must exist
        ' in the Select_All result: Remove throws on a missing name, and Item returns Nothing, so
        ' setting its Caption fails.
        Dim dt As DataTable = dt_.Copy
        With dt.Columns
            'فیلدهای لیست پرنت
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("TR_Fix_RecPayType_ID")
            .Remove("TR_Fix_RecPayHType_ID")
            .Remove("TR_Coffer_ID_From")
            .Remove("TR_BankAccount_ID_From")
            .Remove("GN_Person_ID_To")
            .Remove("TR_Coffer_ID_To")
            .Remove("TR_BankAccount_ID_To")
            .Item("DocNo").Caption = "شماره برگه"
            .Item("FDate").Caption = "تاریخ"
            .Item("Babat").Caption = "بابت"
            .Item("CountDetail").Caption = "تعداد اقلام"

            .Item("TR_Coffer_ID_From_N").Caption = "صندوق 1"
            .Item("TR_Coffer_ID_To_N").Caption = "صندوق 2"
            .Item("TR_BankAccount_ID_From_C").Caption = "کد حساب بانکی 1"
            .Item("TR_BankAccount_ID_From_N").Caption = "نام حساب بانکی 1"
            .Item("TR_BankAccount_ID_To_C").Caption = "کد حساب بانکی 2"
            .Item("TR_BankAccount_ID_To_N").Caption = "نام حساب بانکی 2"
            .Item("TR_Fix_RecPayHType_ID_N").Caption = "نوع برگه"

            .Item("GN_Person_ID_C").Caption = "کد شخص/شرکت"
            .Item("GN_Person_ID_N").Caption = "نام شخص/شرکت"
            .Item("PersonName").Caption = "تحویل گیرنده/تحویل دهنده"

            .Remove("AC_DocH_ID")
            .Item("AC_FinancialYear_ID_N").Caption = "دوره مالی"
            .Remove("AC_FinancialYear_ID")
            .Item("DocH_DocNo").Caption = "شماره سند حسابداری"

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

        ' The same trimmed table feeds both the report designer and the chart.
        UcGridToolBar1.DataTableFastReport = dt
        UcGridToolBar1.DataTableChart = dt
    End Sub
    Private Sub ShowEditForm()

        Select Case TR_Fix_RecPayType_ID_
            Case Enums.TR_Fix_RecPayType.Receive
                ' The required permission code depends on the voucher type. IsAccess is called
                ' with True, presumably to notify the user when access is denied.
                If Functions.IsAccess(12020, True) = False Then Exit Sub

            Case Enums.TR_Fix_RecPayType.Pay
                If Functions.IsAccess(12019, True) = False Then Exit Sub

        End Select

        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim EditRowID As Long = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

        Dim dt As DataTable
        ' The record is re-read by RowID because the grid may be stale; a record deleted since the
        ' last reload stops here.
        dt = New ERP_DatabaseLayer.Treasury.TR_RecPayH().Select_By_RowID(EditRowID)
        If dt.Rows.Count <= 0 Then
            Msg.Err("رکورد انتخاب شده در پایگاه داده یافت نشد، امکان ویرایش وجود ندارد", "خطا")
            Exit Sub
        End If


        '------------------------------------------------------------
        'شرط شماره دو -اگر سند حسابداری برای این فاکتور وجود داشته باشد فقط اجازه ویرایش برای شرایط زیر آزاد است
        'دوره مالی سند حسابداری مربوط به دوره مالی جاری باشد -- سند قفل نباشد
        Dim objAC_DocD As New ERP_DatabaseLayer.Accounting.AC_DocD
        Dim objAC_DocH As New ERP_DatabaseLayer.Accounting.AC_DocH
        Dim Old_AC_DocH_ID As Long = -1
        Dim Old_AC_FinancialYear_ID As Long = -1
        Select Case TR_Fix_RecPayType_ID_
            Case Enums.TR_Fix_RecPayType.Receive
                ' Returns the header id of the automatic accounting document generated for this
                ' voucher, or -1 when none exists; -1 skips every check below.
                Old_AC_DocH_ID = objAC_DocD.Get_AC_DocH_ID(Enums.AC_Fix_AutoDoc.TR_Receive__Cat10_Receive, EditRowID)
            Case Enums.TR_Fix_RecPayType.Pay
                Old_AC_DocH_ID = objAC_DocD.Get_AC_DocH_ID(Enums.AC_Fix_AutoDoc.TR_Payment__Cat10_Receive, EditRowID)


        End Select

        If Old_AC_DocH_ID <> -1 Then
            Dim dtDocH As DataTable = objAC_DocH.Select_By_RowID(Old_AC_DocH_ID)
            If dtDocH.Rows.Count > 0 Then
                ' If the header row is missing, the year stays -1 and the year check below refuses
                ' the edit.
                Old_AC_FinancialYear_ID = WelmeviaValidation.Validating.GetNumericValue(dtDocH.Rows(0).Item("AC_FinancialYear_ID"), -1)
            End If
            ' A document that is locked, i.e. open for editing elsewhere, blocks the edit first.
            If (Functions.IsLocked(Enums.GN_Fix_LockedRecordsType.AC_DocH, Old_AC_DocH_ID, False) = True) Then
                Msg.Err("سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد", "خطا")
                Exit Sub
            End If
            ' Example: a voucher posted to a document in financial year 7 can't be edited while
            ' the user works in year 8. Only documents of the current year may change.
            If Old_AC_FinancialYear_ID <> CurrentFinancialYearInfo_.RowID Then
                Msg.Err("سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان ویرایش وجود ندارد", "خطا")
                Exit Sub
            End If
        End If
        '------------------------------------------------------------
        Dim objFrm As New TR_FrmNewRecPayH
        With objFrm
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.EditMode
            .RowID_ = EditRowID
            .Show()
        End With

    End Sub
    ''' <summary>
    ''' Viewing needs only a valid current row: there is no permission check and no accounting
    ''' document check, because the form opens in ViewMode.
    ''' </summary>
    Private Sub ShowViewForm()
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim objFrm As New TR_FrmNewRecPayH
        With objFrm
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.ViewMode
            Dim RowID As Long = WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .RowID_ = RowID
            .Show()
        End With
    End Sub
    Private Sub DeleteRecord()
        Select Case TR_Fix_RecPayType_ID_
            Case Enums.TR_Fix_RecPayType.Receive
                If Functions.IsAccess(13020, True) = False Then Exit Sub

            Case Enums.TR_Fix_RecPayType.Pay
                If Functions.IsAccess(13019, True) = False Then Exit Sub


        End Select

        ' The general CanDelete gate is applied after the type-specific access check and before
        ' the selection is examined.
        If General.GN_Validation.CanDelete(True) = False Then Exit Sub

        Dim Cnt As Integer = GridEX1.SelectedItems.Count
        If Cnt = 0 Then Exit Sub
        If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub
        ' Old error text is cleared so that Err_.MsgErr in Finally reports only this run's
        ' failure.
        Err_.ClearErr()

        Dim cnn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Counter As Integer = 0
        Dim Canceled As Boolean = False
        cnn.Open()

        ' The three data objects share one connection and transaction. Accounting lines and
        ' voucher headers are therefore removed together, or not at all.
        Dim tr As SqlClient.SqlTransaction = cnn.BeginTransaction()
        Dim TR_RecPayH As New ERP_DatabaseLayer.Treasury.TR_RecPayH(tr, cnn)
        Dim objAC_DocD As New ERP_DatabaseLayer.Accounting.AC_DocD(tr, cnn)
        Dim objAC_DocH As New ERP_DatabaseLayer.Accounting.AC_DocH(tr, cnn)

        With ProgressBarItem1
            .Visible = True
            .Maximum = Cnt
            .Minimum = 0
            .Value = 0
        End With

        Try

            ' Rows are processed in selection order. The first failure records a reason, moves the
            ' grid to the offending row, and leaves the loop through Finally.
            For Each GridEXSelectedItem As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                'ID sanad hesabdari
                Dim Row As Janus.Windows.GridEX.GridEXRow = GridEXSelectedItem.GetRow
                Dim ID As Long = WelmeviaValidation.Validating.GetNumericValue(Row.Cells("RowID").Value, -1)
                Dim AC_DocH_ID As Long = -1
                Select Case TR_Fix_RecPayType_ID_
                    Case Enums.TR_Fix_RecPayType.Receive
                        AC_DocH_ID = objAC_DocD.Get_AC_DocH_ID(Enums.AC_Fix_AutoDoc.TR_Receive__Cat10_Receive, ID)

                    Case Enums.TR_Fix_RecPayType.Pay
                        AC_DocH_ID = objAC_DocD.Get_AC_DocH_ID(Enums.AC_Fix_AutoDoc.TR_Payment__Cat10_Receive, ID)
                End Select

                '------------------------------------------------------------
                'شرط شماره دو -اگر سند حسابداری برای این فاکتور وجود داشته باشد فقط اجازه حذف برای شرایط زیر آزاد است
                'دوره مالی سند حسابداری مربوط به دوره مالی جاری باشد -- سند قفل نباشد
                If AC_DocH_ID <> -1 Then
                    If (Functions.IsLocked(Enums.GN_Fix_LockedRecordsType.AC_DocH, AC_DocH_ID, False) = True) Then
                        ERP_Common.PublicVariables.Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان حذف وجود ندارد"
                        Canceled = True
                        GridEX1.MoveTo(Row)
                        Exit For
                    End If

                    Dim dt As DataTable = objAC_DocH.Select_By_RowID(AC_DocH_ID)
                    Dim AC_FinancialYear_ID As Long = -1
                    If dt.Rows.Count > 0 Then

                        AC_FinancialYear_ID = WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("AC_FinancialYear_ID"), -1)

                    End If

                    If AC_FinancialYear_ID <> CurrentFinancialYearInfo_.RowID Then
                        ERP_Common.PublicVariables.Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان حذف وجود ندارد"
                        Canceled = True
                        GridEX1.MoveTo(Row)
                        Exit For
                    End If
                End If

                '------------------------------------------------------------

                Dim GetAC_Fix_AutoDoc As ERP_Common.Enums.AC_Fix_AutoDoc = Nothing

                Select Case TR_Fix_RecPayType_ID_
                    Case Enums.TR_Fix_RecPayType.Receive
                        GetAC_Fix_AutoDoc = Enums.AC_Fix_AutoDoc.TR_Receive__Cat10_Receive


                    Case Enums.TR_Fix_RecPayType.Pay
                        GetAC_Fix_AutoDoc = Enums.AC_Fix_AutoDoc.TR_Payment__Cat10_Receive

                End Select

                ' The voucher's automatic accounting lines are deleted before its header; if that
                ' fails, the header is not touched.
                If objAC_DocD.Delete_2(GetAC_Fix_AutoDoc, ID) = False Then
                    Canceled = True
                    GridEX1.MoveTo(Row)
                    Exit For
                Else

                    ' Counter counts headers actually deleted and is shown only when the
                    ' transaction commits.
                    If TR_RecPayH.Delete_(ID) Then
                        Counter += 1
                    Else
                        Canceled = True
                        GridEX1.MoveTo(Row)
                        Exit For
                    End If


                End If
                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                ' DoEvents lets the progress bar repaint during long batches.
                My.Application.DoEvents()
            Next

        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
            Canceled = True

        Finally

            ' Example: five rows are selected and the third fails. Two deletions were made, but
            ' Canceled causes a rollback, so all five remain and no count is shown. A full success
            ' commits, reloads the grid and reports the count.
            If Canceled = False Then
                tr.Commit()
                If Counter > 0 Then
                    Me.Fill_Grid()
                    Msg.Info("تعداد " & Counter.ToString & " رکورد حذف گردید ")
                End If
            Else
                tr.Rollback()

            End If
            cnn.Close()
            cnn = Nothing
            tr = Nothing
            TR_RecPayH = Nothing

            ProgressBarItem1.Visible = False
            ' The stored error message is shown only after the rollback has run and the connection
            ' has closed.
            If Canceled = True Then Err_.MsgErr()
        End Try

    End Sub
    Private Sub Fill_Combo()
    End Sub
    Private Sub LoadSettings()

        Try
            ' Grid styling is applied last in load; any exception is swallowed so the form still
            ' opens.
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

#Region "توابع امنیتی"
    Private Sub SetUserAccess()

    End Sub
#End Region


End Class
