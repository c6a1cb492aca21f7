' Lists the header rows of one kind of Safte, chosen by TR_Fix_SafteType_ID_, in GridEX1 and shows
' the detail (operation) rows of the current header in GridEX2. From these grids the user can
' view, edit or delete headers, edit or view details, and cancel a header's latest operation.
' Fill_Grid builds the header query from the action filter combo, the date-column combo, the two
' date boxes, the person picker and the stored where text. Moving the current cell in GridEX1
' calls Fill_Grid_2, which reloads the details. Deleting and cancelling share one SqlConnection
' and SqlTransaction among the TR_SafteH, TR_SafteD, AC_DocD and AC_DocH objects, and commit only
' when every step succeeds. Before changing data they refuse rows whose automatic accounting
' document is locked or outside the current financial year, and rows linked to a TR_RecPayH
' record.
Imports ERP_Common
Imports ERP_Common.Enums
Imports WelmeviaLibrary.WelmeviaValidation
Imports System.Data.SqlClient
Imports ERP_DatabaseLayer.Treasury
Imports ERP_DatabaseLayer.Accounting

Public Class TR_FrmSelectSafteH

#Region "Properties"
    ''' <summary>
    ''' RowID of the GridEX1 row that was current before Fill_Grid rebinds the grid, so the same
    ''' header can be found and made current again; -1 means no row was current.
    ''' </summary>
    Private current_RowID As Int64 = -1
    ''' <summary>
    ''' Latest header result from TR_SafteH.Select_All. GridEX1 binds to it and
    ''' SetFastReportDataTable copies it, so it must contain every column that method removes or
    ''' captions.
    ''' </summary>
    Private dt_ As New DataTable
    ''' <summary>
    ''' Starting person for the ucfGN_Person picker, copied into it on load. Fill_Grid filters by
    ''' the picker's ReturnId, not by this field, so later changes here have no effect.
    ''' </summary>
    Public GN_Person_ID_ As Int64 = -1
    ''' <summary>
    ''' Chooses the Safte type the form works on. It drives the window text, the captions, the
    ''' filter combo items, the access codes and the AutoDoc kinds used when deleting. Load reads
    ''' it, so it must be set before the form is shown.
    ''' </summary>
    Public TR_Fix_SafteType_ID_ As Enums.TR_Fix_SafteType = 0

#Region "Properties : IsShowMaximized "
    ''' <summary>
    ''' When True, the default, Load maximizes the window.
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
#End Region

#Region "Properties : Where "
    ''' <summary>
    ''' Extra filter text passed as the last argument of TR_SafteH.Select_All. Each search control
    ''' replaces it whole. Load overwrites it with "and (1=1)", so a value set before loading never
    ''' reaches the first query.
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
#End Region

#End Region

#Region "Constructors"

    Public Sub New()
        InitializeComponent()
    End Sub

#End Region

#Region "Events"

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Escape first hides an open ucWhere2 search panel and closes the form only when the panel is
    ''' already hidden. F2 and F3 run edit and view only while the matching toolbar button is
    ''' visible, so a key can't reach an action the toolbar hides. Insert is caught but does
    ''' nothing.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                If Me.ucWhere2.Visible = True Then
                    Me.ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Keys.Insert
            Case Keys.F2
                If Me.UcGridToolBar1.btnEdit_Visible Then UcGridToolBar1_Edit_Click()
            Case Keys.F3
                If Me.UcGridToolBar1.btnView_Visible Then UcGridToolBar1_View_Click()
        End Select
    End Sub
#Region "GridEX1"
    ''' <summary>
    ''' Any change of the current cell, including a move within the same row, reloads GridEX2 for
    ''' GridEX1's current header.
    ''' </summary>
    Private Sub GridEX1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.CurrentCellChanged
        Fill_Grid_2()
    End Sub

    ''' <summary>
    ''' The RowCount guard keeps Home and End from moving in an empty grid.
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
    ''' A double-click takes the same path as the toolbar's edit button, including its access and
    ''' CanEdit checks.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_Edit_Click()

    End Sub

#End Region
#Region "UcGridToolBar1"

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
    ''' Toggles the search panel. Escape, a search from the panel and the panel's own close event
    ''' also hide it.
    ''' </summary>
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        Me.ucWhere2.Visible = Not Me.ucWhere2.Visible
    End Sub
#End Region
#Region "ucWhere1"
    ''' <summary>
    ''' The search result replaces the whole where text and reloads the headers. Unlike ucWhere2,
    ''' this control stays visible afterwards.
    ''' </summary>
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        Me.WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub
#End Region
#Region "ucWhere2"
    ''' <summary>
    ''' Same as ucWhere1's search, but the panel hides itself once the grid is reloaded.
    ''' </summary>
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        Me.WhereCondition_ = WhereClasue
        Fill_Grid()

        Me.ucWhere2.Visible = False
    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        Me.ucWhere2.Visible = False
    End Sub

#End Region

    ''' <summary>
    ''' Adds each row index from 0 to RowCount - 1 to SelectedItems, so DeleteRecord acts on every
    ''' listed header. Exceptions are ignored, and Finally re-enables the button even after a
    ''' failure.
    ''' </summary>
    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            btnSelectAll.Enabled = False
            For i As Integer = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(i)
            Next
        Catch ex As Exception

        Finally
            btnSelectAll.Enabled = True
        End Try

    End Sub

#Region "Transactions"
    Private Sub btnCancelLastOperation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelLastOperation.Click
        Cancel_Last_Operation()
    End Sub

    ''' <summary>
    ''' Opens GridEX2's current detail row for editing after an access check whose code depends on
    ''' the Safte type. The detail's TR_Fix_SafteAction_ID chooses which AutoDoc kind and which key
    ''' find its accounting document. Actions _01 and _03 look it up by the header's TR_SafteH_ID,
    ''' while _04 and _02 use the detail RowID. Example: detail 57 of header 9 with action _04 looks
    ''' up kind _18 with key 57; action _01 would use kind _15 with key 9.
    ''' </summary>
    Private Sub btnEdit_D_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit_D.Click
        Select Case Me.TR_Fix_SafteType_ID_
            Case Enums.TR_Fix_SafteType._01_Daryafty
                If ERP_DatabaseLayer.General.Functions.IsAccess(12027, True) = False Then Return
            Case Enums.TR_Fix_SafteType._02_Pardakhty
                If ERP_DatabaseLayer.General.Functions.IsAccess(12026, True) = False Then Return
        End Select
        '--------------------------------- 
        If GridEX2.RowCount = 0 Then Return
        If IsNothing(Me.GridEX2.CurrentRow) Then Return
        If Me.GridEX2.CurrentRow.RowIndex < 0 Then Return
        Dim RowID As Int64 = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX2.CurrentRow.Cells("RowID").Value, -1D))
        Dim TR_SafteD As New TR_SafteD
        Dim dt As DataTable = TR_SafteD.Select_By_RowID(RowID)
        Dim TR_Fix_SafteAction_ID As Integer = -1
        Dim TR_SafteH_ID As Int64 = -1
        ' If the detail row can't be read back from the database, an error is shown and the method
        ' leaves through L0 without opening the editor.
        If dt.Rows.Count > 0 Then
            TR_Fix_SafteAction_ID = CInt(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("TR_Fix_SafteAction_ID"), -1D))
            TR_SafteH_ID = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("TR_SafteH_ID"), -1D))
        Else
            WelmeviaLibrary.Msg.Err("عملیات انتخاب شده در پایگاه داده یافت نشد، امکان ویرایش وجود ندارد", "خطا")
            GoTo L0
        End If
        Dim AC_DocD As New AC_DocD
        Dim AC_DocH As New AC_DocH
        Dim AC_DocH_ID As Int64 = -1
        ' Any other action leaves AC_DocH_ID at -1, and the lock and financial-year checks are
        ' then skipped.
        Select Case TR_Fix_SafteAction_ID
            Case Enums.TR_Fix_SafteAction._01_DaryaftyEzafeShodeBeMojudi
                AC_DocH_ID = AC_DocD.Get_AC_DocH_ID(Enums.AC_Fix_AutoDoc._15_SafteDaryaftykard, TR_SafteH_ID)
            Case Enums.TR_Fix_SafteAction._03_PardakhtyBargashteNaqdi
                AC_DocH_ID = AC_DocD.Get_AC_DocH_ID(Enums.AC_Fix_AutoDoc._16_SafteDaryaftyBargashteNaqdi, TR_SafteH_ID)
            Case Enums.TR_Fix_SafteAction._04_IncreasedDebt
                AC_DocH_ID = AC_DocD.Get_AC_DocH_ID(Enums.AC_Fix_AutoDoc._18_SaftepardakhtyAfzayeshBedehiKart, RowID)
            Case Enums.TR_Fix_SafteAction._02_DarayftyPasAzVosolOrMasrafShodeBankiMotafer
                AC_DocH_ID = AC_DocD.Get_AC_DocH_ID(Enums.AC_Fix_AutoDoc._17_SaftePardakhtybelaAsarShodankiMotafer, RowID)
        End Select
        '----------------------------------------
        If AC_DocH_ID <> -1 Then
            Dim AC_DocH_ As DataTable = AC_DocH.Select_By_RowID(AC_DocH_ID)
            Dim AC_FinancialYear_ID As Int64 = -1
            ' If the document row is missing, the year stays -1 and fails the comparison below,
            ' unless the current year's RowID is also -1.
            If AC_DocH_.Rows.Count > 0 Then
                AC_FinancialYear_ID = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(AC_DocH_.Rows(0).Item("AC_FinancialYear_ID"), -1D))
            End If
            ' The lock check runs before the year check, so a locked document is refused whichever
            ' year it is in.
            If ERP_DatabaseLayer.General.Functions.IsLocked(GN_Fix_LockedRecordsType._01_AC_Doc, AC_DocH_ID, False) = True Then
                WelmeviaLibrary.Msg.Err("سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد", "خطا")
                GoTo L0
            End If
            If AC_FinancialYear_ID <> PublicVariables.CurrentFinancialYearInfo_.RowID Then
                WelmeviaLibrary.Msg.Err("سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان ویرایش وجود ندارد", "خطا")
                GoTo L0
            End If
        End If
        '----------------------------------------
        Dim TR_SafteD_Edit As New TR_FrmEditSafteD
        With TR_SafteD_Edit
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.Edit
            .RowID_ = RowID
            .Show()
            .Focus()
        End With
' Shared exit for every refusal above.
L0:
    End Sub

    ''' <summary>
    ''' Viewing a detail needs no access, lock or year check, only a current GridEX2 row. It opens
    ''' the same editor in View mode.
    ''' </summary>
    Private Sub btnView_D_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnView_D.Click
        If GridEX2.RowCount = 0 Then Return
        If IsNothing(Me.GridEX2.CurrentRow) Then Return
        If Me.GridEX2.CurrentRow.RowIndex < 0 Then Return
        Dim RowID As Int64 = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX2.CurrentRow.Cells("RowID").Value, -1D))
        Dim TR_SafteD_View As New TR_FrmEditSafteD
        With TR_SafteD_View
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.View
            .RowID_ = RowID
            .Show()
            .Focus()
        End With
    End Sub
#End Region

#End Region

#Region "Methods"
    ''' <summary>
    ''' The order matters here: window text and captions first, then today's dates and both combos,
    ''' then the person picker, and only then Fill_Grid, which reads all of them. The user controls
    ''' load and LoadSettings styles the grids after the first data is bound.
    ''' </summary>
    Private Sub FormLoadEvents()
        If IsShowMaximized_ = True Then
            Me.WindowState = FormWindowState.Maximized
        End If
        ' Sets the window text, the person label and the header column captions for the two known
        ' Safte types. Any other value leaves the designer's text.
        Select Case TR_Fix_SafteType_ID_
            Case Enums.TR_Fix_SafteType._01_Daryafty
                Me.Text = "سفته های دریافتی"
                Me.lblucfGN_Person.Text = "پرداخت کننده"
                Me.GridEX1.CurrentTable.Columns("FDate1").Caption = "تاریخ دریافت"
                Me.GridEX1.CurrentTable.Columns("GN_Person_ID_C").Caption = "کد پرداخت کننده"
                Me.GridEX1.CurrentTable.Columns("GN_Person_ID_N").Caption = "نام پرداخت کننده"
            Case Enums.TR_Fix_SafteType._02_Pardakhty
                Me.Text = "سفته های پرداختی"
                Me.lblucfGN_Person.Text = "دریافت کننده"
                Me.GridEX1.CurrentTable.Columns("FDate1").Caption = "تاریخ پرداخت"
                Me.GridEX1.CurrentTable.Columns("GN_Person_ID_C").Caption = "کد دریافت کننده"
                Me.GridEX1.CurrentTable.Columns("GN_Person_ID_N").Caption = "نام دریافت کننده"

        End Select

        ' Both ends of the date range start at the current Farsi date string.
        Me.UcFarsiDate1.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        Me.UcFarsiDate2.Value = WelmeviaLibrary.FarsiDate.strFarsiDate

        ' The filter combo is filled and cboFDate gets index 0 before Fill_Grid runs, because
        ' Fill_Grid maps both SelectedIndex values into query arguments.
        FillCombo_cboFilterTR_Fix_SafteAction_ID()
        cboFDate.SelectedIndex = 0


        Fill_Combo()
        '***************************************************
        With UcGridToolBar1
            ' UniqName joins the form name and the current user's RowID, so the toolbar's key
            ' differs per user. The report key uses the form name only.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With
        '******************************************************
        With ucfGN_Person
            ' Limits the person picker to the current company through its WhereClause, then sets
            ' its ID to GN_Person_ID_ before Fill_Grid reads ReturnId.
            .ConnectionString = PublicVariables.CnString
            Dim str As String = ""
            str &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine
            .WhereClause = str
            .ID = GN_Person_ID_
        End With


        '******************************************************
        WhereCondition_ = "and (1=1)"
        Fill_Grid()
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        SetUserAccess()
        LoadSettings()
    End Sub
    ''' <summary>
    ''' Reloads the header grid and keeps the same header current. It saves the current RowID, turns
    ''' the combos into an action filter and a date column name, queries TR_SafteH.Select_All,
    ''' rebinds GridEX1, rebuilds the report table and finds the saved RowID again.
    ''' </summary>
    Public Sub Fill_Grid()

        ' The current row has to be captured before the DataSource changes, because rebinding
        ' replaces the grid's rows.
        Set_current_RowID()
        '------------------------------
        Dim TR_Fix_SafteAction_ID_Mode As String = ""
        ' Turns the filter combo index into the action argument. Indexes 0 and 1 pick a
        ' TR_Fix_SafteAction that depends on the type, and index 2 passes an empty string. The
        ' enum is assigned to a String, so its numeric value travels as text. Example: for type
        ' _02 with index 1, the value of _04_IncreasedDebt is passed as text. An unknown type also
        ' leaves the string empty.
        Select Case TR_Fix_SafteType_ID_
            Case Enums.TR_Fix_SafteType._01_Daryafty
                Select Case cboFilterTR_Fix_SafteAction_ID.SelectedIndex
                    Case 0
                        TR_Fix_SafteAction_ID_Mode = Enums.TR_Fix_SafteAction._01_DaryaftyEzafeShodeBeMojudi
                    Case 1
                        TR_Fix_SafteAction_ID_Mode = Enums.TR_Fix_SafteAction._02_DarayftyPasAzVosolOrMasrafShodeBankiMotafer
                    Case 2
                        TR_Fix_SafteAction_ID_Mode = ""
                End Select
            Case Enums.TR_Fix_SafteType._02_Pardakhty
                Select Case cboFilterTR_Fix_SafteAction_ID.SelectedIndex
                    Case 0
                        TR_Fix_SafteAction_ID_Mode = Enums.TR_Fix_SafteAction._03_PardakhtyBargashteNaqdi
                    Case 1
                        TR_Fix_SafteAction_ID_Mode = Enums.TR_Fix_SafteAction._04_IncreasedDebt
                    Case 2
                        TR_Fix_SafteAction_ID_Mode = ""
                End Select
            Case Else

        End Select
        '------------------------------
        Dim FD As String = "FDate1"
        ' Chooses which date column, FDate1 or FDate2, the date range applies to. Any other index
        ' keeps FDate1.
        Select Case cboFDate.SelectedIndex
            Case 0
                FD = "FDate1"
            Case 1
                FD = "FDate2"

        End Select
        '------------------------------
        Dim TR_SafteH As New TR_SafteH
        dt_ = TR_SafteH.Select_All(TR_Fix_SafteType_ID_, CLng(ucfGN_Person.ReturnId), TR_Fix_SafteAction_ID_Mode, FD, Me.UcFarsiDate1.Value, UcFarsiDate2.Value, WhereCondition_)
        GridEX1.DataSource = dt_
        SetFastReportDataTable()
        ' Searches the RowID column for the saved value so the header the user was on stays
        ' current after a refresh.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub
    ''' <summary>
    ''' Resets to -1 first, so each early return below leaves the "no row" value.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Return
        If IsNothing(Me.GridEX1.CurrentRow) Then Return
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Return

        current_RowID = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1D))
    End Sub
    ''' <summary>
    ''' Works on a copy, so removing the ID and audit columns for reports and charts doesn't change
    ''' dt_ or GridEX1. DataColumnCollection.Remove throws for a missing column, and Item returns
    ''' Nothing for one, so a query result without any of these columns makes this method fail. The
    ''' same table feeds both the report and the chart.
    ''' </summary>
    Private Sub SetFastReportDataTable()
        Dim dt As DataTable = dt_.Copy
        With dt.Columns
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("GN_Person_ID")
            .Remove("TR_Coffer_ID")
            .Remove("TR_Fix_SafteType_ID")
            .Remove("TR_Fix_SafteAction_ID")
            .Remove("TR_GuarantyType_ID")
            .Remove("TR_GuarantyTypeObverse_ID")
            .Item("Price").Caption = "ارزش سفته"
            .Item("Tot").Caption = "مبلغ سفته"
            .Item("FDate1").Caption = "تاریخ"
            .Item("FDate2").Caption = "سررسید"
            .Item("Serial").Caption = "سریال سفته"
            .Item("Seri").Caption = "سری سفته"
            .Item("Babat").Caption = "بابت"
            .Item("TR_Coffer_ID_N").Caption = "صندوق"
            .Item("GN_Person_ID_C").Caption = "کد شخص/شرکت"
            .Item("GN_Person_ID_N").Caption = "نام شخص/شرکت"
            .Item("StatusName").Caption = "وضعیت سفته"
            .Item("TR_GuarantyType_ID_N").Caption = "نوع تضمین"
            .Item("TR_GuarantyTypeObverse_ID_N").Caption = "نوع طرف تضمین"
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
    ''' Fills three filter choices for the current type and selects the first. Items.Add appends, so
    ''' a second call would duplicate the list. Its index order must match the mapping in Fill_Grid.
    ''' </summary>
    Private Sub FillCombo_cboFilterTR_Fix_SafteAction_ID()
        Select Case TR_Fix_SafteType_ID_
            Case Enums.TR_Fix_SafteType._01_Daryafty
                With cboFilterTR_Fix_SafteAction_ID

                    .Items.Add("سفته های دریافتی")
                    .Items.Add("سفته های عودت شده")
                    .Items.Add("همه سفته ها")
                    .SelectedIndex = 0

                End With

            Case Enums.TR_Fix_SafteType._02_Pardakhty
                With cboFilterTR_Fix_SafteAction_ID

                    .Items.Add("سفته های پرداختی")
                    .Items.Add("سفته های استرداد شده")
                    .Items.Add("همه سفته ها")
                    .SelectedIndex = 0

                End With
            Case Else

        End Select
    End Sub

    ''' <summary>
    ''' Reloads GridEX2 with the details of GridEX1's current header. TR_SafteH_ID stays -1 when no
    ''' header is current. The cancel button is disabled first and enabled again only when more than
    ''' one detail row exists, the same rule Cancel_Last_Operation checks. Example: 1 detail leaves
    ''' it disabled; 3 details enable it.
    ''' </summary>
    Public Sub Fill_Grid_2()
        '-----------------------------------
        btnCancelLastOperation.Enabled = False
        '-----------------------------------
        Dim TR_SafteH_ID As Int64 = -1
        If GridEX1.RowCount > 0 AndAlso _
                Not IsNothing(Me.GridEX1.CurrentRow) AndAlso _
            Me.GridEX1.CurrentRow.RowIndex > -1 Then
            TR_SafteH_ID = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1D))
        End If
        '-----------------------------------
        Dim TR_SafteD As New TR_SafteD
        Dim dt As DataTable = TR_SafteD.Select_All(TR_SafteH_ID, "")
        GridEX2.DataSource = dt
        If GridEX2.RowCount > 1 Then btnCancelLastOperation.Enabled = True
        '-----------------------------------
    End Sub
    ''' <summary>
    ''' Opens the current header for editing after an access check for its type and
    ''' TR_SafteH.CanEdit. A header linked to a TR_RecPayH record, where Get_TR_RecPayH returns
    ''' anything but -1, is refused with a message instead.
    ''' </summary>
    Private Sub ShowEditForm()

        Select Case TR_Fix_SafteType_ID_
            Case Enums.TR_Fix_SafteType._01_Daryafty
                If ERP_DatabaseLayer.General.Functions.IsAccess(12011, True) = False Then Return
            Case Enums.TR_Fix_SafteType._02_Pardakhty
                If ERP_DatabaseLayer.General.Functions.IsAccess(12010, True) = False Then Return
        End Select

        If GridEX1.RowCount = 0 Then Return
        If IsNothing(Me.GridEX1.CurrentRow) Then Return
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Return
        Dim RowID As Int64 = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1D))
        Dim TR_SafteH As New TR_SafteH
        If TR_SafteH.CanEdit(RowID, True) = False Then
            Exit Sub
        End If
        '------------------------------------------------
        Dim TR_RecPayH_ID As Int64 = TR_SafteH.Get_TR_RecPayH(RowID)
        If TR_RecPayH_ID <> -1 Then
            WelmeviaLibrary.Msg.Err("این سفته از طریق اعلامیه های پرداخت یا رسیدهای دریافت ثبت شده است" & vbNewLine & _
            "امکان ویرایش از این قسمت وجود ندارد", "خطا")
        Else
            ' The editor opens without waiting, with this form as CalledForm_, and the method
            ' returns at once.
            Dim TR_SafteH_Edit As New TR_FrmNewSafteH
            With TR_SafteH_Edit
                .CalledForm_ = Me
                .FormMode_ = Enums.FrmNewEditModes.Edit
                .RowID_ = RowID
                .Show()
            End With
        End If

    End Sub
    ''' <summary>
    ''' Viewing needs no access check and only a current GridEX1 row. It opens TR_FrmNewSafteH in
    ''' View mode for that RowID.
    ''' </summary>
    Private Sub ShowViewForm()
        If IsNothing(Me.GridEX1.CurrentRow) Then Return
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Return
        Dim TR_SafteH_View As New TR_FrmNewSafteH
        With TR_SafteH_View
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.View
            .RowID_ = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1D))
            .Show()
        End With
    End Sub
    ''' <summary>
    ''' Deletes every selected header inside one transaction. For each header it checks the
    ''' accounting document, the detail count and any TR_RecPayH link, then deletes the first
    ''' detail, the AutoDoc lines and the header, in that order. The first refusal or failure stops
    ''' the loop and rolls back the whole run.
    ''' </summary>
    Private Sub DeleteRecord()
        Select Case TR_Fix_SafteType_ID_
            Case Enums.TR_Fix_SafteType._01_Daryafty
                If ERP_DatabaseLayer.General.Functions.IsAccess(13011, True) = False Then Return
            Case Enums.TR_Fix_SafteType._02_Pardakhty
                If ERP_DatabaseLayer.General.Functions.IsAccess(13010, True) = False Then Return
        End Select


        '----------------------------------------------------
        If General.GN_Validation.CanDelete(True) = False Then Return
        Dim SelectedItemsCount As Int32 = Me.GridEX1.SelectedItems.Count
        If SelectedItemsCount = 0 Then Exit Sub
        If WelmeviaLibrary.Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub


        PublicVariables.Err_.ClearErr()
        ' The connection, transaction and all four data objects are shared, so every delete below
        ' commits or rolls back together.
        Dim dbConn As New SqlConnection(PublicVariables.CnString)
        Dim I As Integer = 0
        Dim bErr As Boolean = False

        dbConn.Open()
        Dim dbTrans As SqlTransaction = dbConn.BeginTransaction
        Dim TR_SafteH As New TR_SafteH(dbTrans, dbConn)
        Dim TR_SafteD As New TR_SafteD(dbTrans, dbConn)
        Dim AC_DocD As New AC_DocD(dbTrans, dbConn)
        Dim AC_DocH As New AC_DocH(dbTrans, dbConn)

        ' The progress bar counts headers, with its maximum set to the number selected.
        With ProgressBarItem1
            .Visible = True
            .Maximum = SelectedItemsCount
            .Minimum = 0
            .Value = 0
        End With

        Try

            For Each row As Janus.Windows.GridEX.GridEXSelectedItem In Me.GridEX1.SelectedItems
                Dim RowID As Int64 = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(row.GetRow.Cells("RowID").Value, -1D))
                '----------------------------------------------------
                Dim TR_SafteD_ID As Int64 = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(TR_SafteD.Get_Min_RowID(RowID), -1D))
                '----------------------------------------------------
                Dim AC_DocH_ID As Int64 = -1
                ' The AutoDoc kind depends on the Safte type (_15 for _01, _16 for _02) and is
                ' keyed by the header RowID. These same two kinds are passed to Delete_2 below.
                Select Case TR_Fix_SafteType_ID_
                    Case Enums.TR_Fix_SafteType._01_Daryafty
                        AC_DocH_ID = AC_DocD.Get_AC_DocH_ID(Enums.AC_Fix_AutoDoc._15_SafteDaryaftykard, RowID)
                    Case Enums.TR_Fix_SafteType._02_Pardakhty
                        AC_DocH_ID = AC_DocD.Get_AC_DocH_ID(Enums.AC_Fix_AutoDoc._16_SafteDaryaftyBargashteNaqdi, RowID)
                End Select
                '----------------------------------------
                If AC_DocH_ID <> -1 Then
                    If ERP_DatabaseLayer.General.Functions.IsLocked(GN_Fix_LockedRecordsType._01_AC_Doc, AC_DocH_ID, False) = True Then
                        PublicVariables.Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان حذف وجود ندارد"
                        bErr = True
                        ' Each refusal moves GridEX1 to the offending header, so it is current
                        ' when the error message appears.
                        Me.GridEX1.MoveTo(row.GetRow)
                        ' GoTo L0 leaves the loop for a label still inside the Try. Finally then
                        ' rolls back everything, including headers deleted earlier in the same
                        ' run. Example: with 5 selected and the 3rd refused, the first two
                        ' deletions are undone and nothing is removed.
                        GoTo L0
                    End If
                    Dim AC_DocH_ As DataTable = AC_DocH.Select_By_RowID(AC_DocH_ID)
                    Dim AC_FinancialYear_ID As Int64 = -1
                    If AC_DocH_.Rows.Count > 0 Then
                        AC_FinancialYear_ID = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(AC_DocH_.Rows(0).Item("AC_FinancialYear_ID"), -1D))
                    End If
                    If AC_FinancialYear_ID <> PublicVariables.CurrentFinancialYearInfo_.RowID Then
                        PublicVariables.Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان حذف وجود ندارد"
                        bErr = True
                        Me.GridEX1.MoveTo(row.GetRow)
                        GoTo L0
                    End If
                End If
                '------------------------------------ 
                If TR_SafteD.Get_Count_RowID(CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(RowID, -1D))) > 1 Then
                    PublicVariables.Err_.ErrDesc = "بر روی سفته انتخاب شده عملیات صورت پذیرفته است، امکان حذف وجود ندارد"
                    bErr = True
                    Me.GridEX1.MoveTo(row.GetRow)
                    GoTo L0
                End If
                '----------------------------------------------------
                Dim TR_RecPayH_ID As Int64 = TR_SafteH.Get_TR_RecPayH(RowID)
                If TR_RecPayH_ID <> -1 Then
                    PublicVariables.Err_.ErrDesc = "این سفته از طریق اعلامیه های پرداخت یا رسیدهای دریافت ثبت شده است" & vbNewLine & _
                    "امکان حذف از این قسمت وجود ندارد"
                    bErr = True
                    Me.GridEX1.MoveTo(row.GetRow)
                    GoTo L0
                End If
                '----------------------------------------------------
                If TR_SafteD.Delete_(TR_SafteD_ID) = False Then
                    bErr = True
                    Me.GridEX1.MoveTo(row.GetRow)
                    GoTo L0
                End If
                '----------------------------------------------------
                Dim AC_Fix_AutoDoc As ERP_Common.Enums.AC_Fix_AutoDoc = Nothing
                Select Case TR_Fix_SafteType_ID_
                    Case Enums.TR_Fix_SafteType._01_Daryafty
                        AC_Fix_AutoDoc = Enums.AC_Fix_AutoDoc._15_SafteDaryaftykard
                    Case Enums.TR_Fix_SafteType._02_Pardakhty
                        AC_Fix_AutoDoc = Enums.AC_Fix_AutoDoc._16_SafteDaryaftyBargashteNaqdi
                End Select
                If AC_DocD.Delete_2(AC_Fix_AutoDoc, RowID) = False Then
                    bErr = True
                    Me.GridEX1.MoveTo(row.GetRow)
                    GoTo L0
                End If
                If TR_SafteH.Delete_(RowID) = True Then
                    I += 1
                Else
                    bErr = True
                    Me.GridEX1.MoveTo(row.GetRow)
                    GoTo L0
                End If

                ' Refresh and DoEvents let the progress bar repaint during the loop.
                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                My.Application.DoEvents()
            Next
L0:
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
            bErr = True
        Finally
            ' Commits only when no step set bErr. The grid reloads and the count message shows
            ' only when at least one header was deleted.
            If bErr = False Then
                dbTrans.Commit()
                If I > 0 Then
                    Fill_Grid()
                    WelmeviaLibrary.Msg.Info("تعداد " & I.ToString & " رکورد حذف گردید ")
                End If
            Else
                dbTrans.Rollback()
            End If
            dbConn.Close()
            dbConn = Nothing
            dbTrans = Nothing
            TR_SafteH = Nothing
            ProgressBarItem1.Visible = False
            ' ErrDesc is shown after the connection is closed and the progress bar hidden.
            If bErr = True Then
                PublicVariables.Err_.MsgErr()
            End If
        End Try
    End Sub
    Private Sub Fill_Combo()

    End Sub

    ''' <summary>
    ''' Removes a header's latest detail operation and its AutoDoc lines in one transaction. It then
    ''' writes the action of the detail that is now latest back to the header.
    ''' </summary>
    Private Sub Cancel_Last_Operation()
        Select Case TR_Fix_SafteType_ID_
            Case Enums.TR_Fix_SafteType._01_Daryafty
                If ERP_DatabaseLayer.General.Functions.IsAccess(14018, True) = False Then Return
            Case Enums.TR_Fix_SafteType._02_Pardakhty
                If ERP_DatabaseLayer.General.Functions.IsAccess(14017, True) = False Then Return
        End Select

        '=================================
        If GridEX1.RowCount = 0 Then Return
        If IsNothing(Me.GridEX1.CurrentRow) Then Return
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Return
        ' The first detail can't be cancelled this way. This UI-side count is checked again
        ' against the database inside the transaction.
        If GridEX2.RowCount <= 1 Then Exit Sub
        If General.GN_Validation.CanEdit(True) = False Then Return
        If WelmeviaLibrary.Msg.Delete("آیا از لغو آخرین عملیات انجام گرفته بر روی سفته انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub

        '------------------------------
        PublicVariables.Err_.ClearErr()
        Dim dbConn As New SqlConnection(PublicVariables.CnString)
        Dim bErr As Boolean = False
        dbConn.Open()
        Dim dbTrans As SqlTransaction = dbConn.BeginTransaction
        Dim TR_SafteH As New TR_SafteH(dbTrans, dbConn)
        Dim TR_SafteD As New TR_SafteD(dbTrans, dbConn)
        Dim AC_DocD As New AC_DocD(dbTrans, dbConn)
        Dim AC_DocH As New AC_DocH(dbTrans, dbConn)
        Try
            Dim TR_SafteH_ID As Int64 = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1D))
            ' Exit Try jumps straight to Finally, where bErr skips the commit and shows ErrDesc.
            If TR_SafteD.Get_Count_RowID(TR_SafteH_ID) <= 1 Then
                bErr = True
                PublicVariables.Err_.ErrDesc = "عملیاتی جهت لغو یافت نشد"
                Exit Try
            End If
            ' The detail with the largest RowID is treated as the latest operation and is the one
            ' removed.
            Dim TR_SafteD_ID As Int64 = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(TR_SafteD.Get_Max_RowID(TR_SafteH_ID), -1D))
            If TR_SafteD_ID = -1 Then
                bErr = True
                PublicVariables.Err_.ErrDesc = "عملیاتی جهت لغو یافت نشد"
                Exit Try
            End If

            Dim dt As DataTable = TR_SafteD.Select_By_RowID(TR_SafteD_ID)
            Dim TR_Fix_SafteAction_ID As Integer = -1
            If dt.Rows.Count > 0 Then
                TR_Fix_SafteAction_ID = CInt(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("TR_Fix_SafteAction_ID"), -1D))
            End If

            Dim AC_Fix_AutoDoc As ERP_Common.Enums.AC_Fix_AutoDoc = Nothing
            ' Only _04 and _02 set an AutoDoc kind (_18 and _17). Actions _01 and _03 have empty
            ' cases, so the variable keeps the enum's zero value from Nothing.
            Select Case TR_Fix_SafteAction_ID
                Case Enums.TR_Fix_SafteAction._01_DaryaftyEzafeShodeBeMojudi
                Case Enums.TR_Fix_SafteAction._03_PardakhtyBargashteNaqdi
                Case Enums.TR_Fix_SafteAction._04_IncreasedDebt
                    AC_Fix_AutoDoc = Enums.AC_Fix_AutoDoc._18_SaftepardakhtyAfzayeshBedehiKart
                Case Enums.TR_Fix_SafteAction._02_DarayftyPasAzVosolOrMasrafShodeBankiMotafer
                    AC_Fix_AutoDoc = Enums.AC_Fix_AutoDoc._17_SaftePardakhtybelaAsarShodankiMotafer


            End Select
            Dim AC_DocH_ID As Int64 = -1
            ' Here the document is keyed by the detail RowID, unlike DeleteRecord, which uses the
            ' header RowID.
            AC_DocH_ID = AC_DocD.Get_AC_DocH_ID(AC_Fix_AutoDoc, TR_SafteD_ID)
            If AC_DocH_ID <> -1 Then
                If ERP_DatabaseLayer.General.Functions.IsLocked(GN_Fix_LockedRecordsType._01_AC_Doc, AC_DocH_ID, False) = True Then
                    PublicVariables.Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد"
                    bErr = True
                    Exit Try
                End If
                Dim _AC_DocH_ As DataTable = AC_DocH.Select_By_RowID(AC_DocH_ID)
                Dim AC_FinancialYear_ID As Int64 = -1
                If _AC_DocH_.Rows.Count > 0 Then
                    AC_FinancialYear_ID = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(_AC_DocH_.Rows(0).Item("AC_FinancialYear_ID"), -1D))
                End If
                If AC_FinancialYear_ID <> PublicVariables.CurrentFinancialYearInfo_.RowID Then
                    PublicVariables.Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان ویرایش وجود ندارد"
                    bErr = True
                    Exit Try
                End If
            End If
            ' A detail linked to a TR_RecPayH record is refused rather than removed.
            Dim TR_RecPayH_ID As Int64 = TR_SafteD.Get_TR_RecPayH(TR_SafteD_ID)
            If TR_RecPayH_ID <> -1 Then
                PublicVariables.Err_.ErrDesc = "این عملیات از طریق اعلامیه های پرداخت یا رسیدهای دریافت ثبت شده است" & vbNewLine & _
                "امکان حذف از این قسمت وجود ندارد"
                bErr = True
                Exit Try
            Else
                ' The detail goes first and then its AutoDoc lines. Only then is the new latest
                ' detail read, so the header gets the action of the operation that remains.
                If TR_SafteD.Delete_(TR_SafteD_ID) = False Then
                    bErr = True
                    Exit Try
                End If
                If AC_DocD.Delete_2(AC_Fix_AutoDoc, TR_SafteD_ID) = False Then
                    bErr = True
                    Exit Try
                End If
                ' Example: details 10, 11 and 12; 12 is deleted, Get_Max_RowID now returns 11, and
                ' Update_ sets the header to detail 11's action. If that row can't be read, -1 is
                ' cast to the enum and passed on.
                Dim _dt As DataTable = TR_SafteD.Select_By_RowID(TR_SafteD.Get_Max_RowID(TR_SafteH_ID))
                Dim _TR_Fix_SafteAction_ID As Integer = -1
                If _dt.Rows.Count > 0 Then
                    _TR_Fix_SafteAction_ID = CInt(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(_dt.Rows(0).Item("TR_Fix_SafteAction_ID"), -1D))
                End If
                If TR_SafteH.Update_(TR_SafteH_ID, CType(_TR_Fix_SafteAction_ID, Enums.TR_Fix_SafteAction)) = False Then
                    bErr = True
                    Exit Try
                End If
            End If
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
            bErr = True
        Finally
            ' Commits and reloads the grids only when every step succeeded. The connection is
            ' closed in every case.
            If bErr = False Then
                dbTrans.Commit()
                Fill_Grid()
            End If
            dbConn.Close()
            dbConn = Nothing
            dbTrans = Nothing
            If bErr = True Then
                PublicVariables.Err_.MsgErr()
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Applies the shared grid style to both grids after data is bound. Any exception is ignored.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            ClsGeneral.SetDatagridviewStyle(GridEX1)
            ClsGeneral.SetDatagridviewStyle(GridEX2)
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
