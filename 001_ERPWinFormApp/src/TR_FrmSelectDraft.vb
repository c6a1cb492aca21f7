' Lists treasury drafts in a Janus grid and lets the user search, select, view, edit and delete
' them. On load, the form points the bank-account and person lookups at the current company and
' fills the grid. Fill_Grid is the single reload path: it reads the lookups, the date-type combo,
' the two date controls and WhereCondition_, and loads the rows through TR_Draft.Select_All. It
' also hands a trimmed, captioned copy of the rows to the toolbar for reports and charts. Deletion
' runs in one SQL transaction together with the linked accounting documents, so a selection is
' deleted entirely or not at all.
Imports System.Data
Imports System.Data.SqlClient
Imports Janus.Windows.GridEX
Imports ERP_Common.Enums
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary
Public Class TR_FrmSelectDraft

#Region "Properties & Fields"

    ''' <summary>
    ''' RowID of the grid row that was current before the last reload; -1 means no row is
    ''' remembered.
    ''' </summary>
    Private current_RowID As Int64 = -1
    ''' <summary>
    ''' Rows from the last Select_All call; the grid binds to this table, and SetFastReportDataTable
    ''' works on a copy of it.
    ''' </summary>
    Private dt_ As New DataTable
    ''' <summary>
    ''' Read only in FormLoadEvents, so it has to be set before the form is shown.
    ''' </summary>
    Private IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' Condition fragment passed to Select_All; it starts as "and (1=1)" and is replaced by the
    ''' text from either search control.
    ''' </summary>
    Private WhereCondition_ As String
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property
#End Region

#Region "FormEvents"

    Private Sub ThisForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Esc works in two steps: the first press hides the pop-up search panel, and a press with the
    ''' panel already hidden closes the form. F2 and F3 follow the toolbar buttons' visibility, so
    ''' hiding a button also turns off its shortcut. Key presses from child controls reach this
    ''' handler only when the form's KeyPreview is enabled.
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
            Case Keys.F2
                If UcGridToolBar1.btnEdit_Visible = True Then UcGridToolBar1_Edit_Click()
            Case Keys.F3
                If UcGridToolBar1.btnView_Visible = True Then UcGridToolBar1_View_Click()
            Case Else
        End Select
    End Sub
#End Region

#Region "GridEvents"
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
    ''' Double-click goes straight to editing without the button-visibility check that F2 uses;
    ''' ShowEditForm still checks the access code and CanEdit.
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
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
    End Sub
#End Region

#Region "ucWhereBuilder"
    ''' <summary>
    ''' ucWhere1 stays on the form, while ucWhere2 is the toggled panel and hides itself after a
    ''' search. Both replace the whole condition and reload.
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

    ''' <summary>
    ''' Adds every row index to the selection so DeleteRecord can act on all loaded rows. The button
    ''' is disabled during the loop so a second click cannot start another pass.
    ''' </summary>
    Private Sub btnSelectAll_Click(sender As System.Object, e As System.EventArgs) Handles btnSelectAll.Click
        Try
            btnSelectAll.Enabled = False
            Dim i As Integer
            For i = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(i)
            Next
        Catch ex As Exception

        Finally
            btnSelectAll.Enabled = True
        End Try
    End Sub

#Region "Methods"

    ''' <summary>
    ''' Order matters here. The date controls and lookups must be set before Fill_Grid, because it
    ''' reads their values. The toolbar and search controls are initialised after the first fill,
    ''' and the grid style is applied last.
    ''' </summary>
    Private Sub FormLoadEvents()

        ' ''بازیابی اندازه فرم
        If IsShowMaximized_ = True Then
            Me.WindowState = FormWindowState.Maximized
        End If

        ' Both ends of the date range start at the current Farsi date.
        UcFarsiDate1.Value = FarsiDate.strFarsiDate
        UcFarsiDate2.Value = FarsiDate.strFarsiDate

        Fill_Combo()
        ' Selects index 0, which Fill_Grid maps to the FDate1 column.
        cboFDate.SelectedIndex = 0

        '' '' ''Set some properties for UcGridToolBar1
        With UcGridToolBar1
            .UniqName = Me.Name & CurrentUserInfo_.RowID.ToString() ''Unique Name must set , becouse it is link to record locked section
            .UniqNameReport = Me.Name
            .ConnectionString = CnString
        End With

        ''Set some properties for Controls in this form
        Dim _Where As String
        With ucfTR_BankAccount
            .ConnectionString = CnString

            _Where = ""
            ' Limits the lookup to the current company; with a company RowID of 5 this gives
            ' "(GN_Company_ID = 5) " followed by a newline.
            _Where = _Where & "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & ControlChars.NewLine

            .WhereClause = _Where
        End With
        ''

        With ucfGN_Person
            .ConnectionString = CnString

            _Where = ""
            _Where = _Where & "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & ControlChars.NewLine

            .WhereClause = _Where
        End With

        ' The fragment begins with "and" and matches every row, so the first load is narrowed only
        ' by the lookups and dates.
        WhereCondition_ = "and (1=1)"
        Fill_Grid()

        ''ucWhere1 , ucWhere2  &  UcGridToolBar1  Events need to be handled in this form
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()

        UcGridToolBar1.UserControl_Load()
        SetUserAccess()
        LoadSettings()
    End Sub
    ''' <summary>
    ''' The cursor position is captured before DataSource is replaced, because the old current row
    ''' is lost once the new table is bound.
    ''' </summary>
    Public Sub Fill_Grid()
        Set_current_RowID()
        Dim _ver As New ERP_DatabaseLayer.Treasury.TR_Draft
        Dim NewType As String = "FDate1"

        ' Index 0 gives FDate1 and index 1 gives FDate2; any other index, including -1 for no
        ' selection, keeps the default FDate1.
        Select Case cboFDate.SelectedIndex
            Case 0
                NewType = "FDate1"
            Case 1
                NewType = "FDate2"
        End Select
        dt_ = _ver.Select_All(ucfTR_BankAccount.ReturnId, ucfGN_Person.ReturnId, NewType, UcFarsiDate1.Value, UcFarsiDate2.Value, WhereCondition_)
        GridEX1.DataSource = dt_
        SetFastReportDataTable()

        ' Tries to move the cursor back to the row that had the remembered RowID. A deleted row or
        ' -1 finds no match.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub

    Private Sub Set_current_RowID()
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        ' A RowID cell that is not numeric gives -1.
        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub
    Private Sub SetFastReportDataTable()
        ' The copy lets the report table lose columns and get new captions without changing the
        ' table the grid is bound to. Every column named below must be in the Select_All result,
        ' because DataColumnCollection.Remove throws for an unknown name and Item returns Nothing.
        ' Fill_Grid has no handler for either case.
        Dim dt As DataTable = dt_.Copy
        With dt.Columns
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("TR_BankAccount_ID")
            .Remove("GN_Person_ID")
            .Item("Serial").Caption = "شماره حواله"
            .Item("Tot").Caption = "مبلغ"
            .Item("FDate1").Caption = "تاریخ ثبت"
            .Item("FDate2").Caption = "تاریخ حواله"
            .Item("Babat").Caption = "بابت"
            .Item("TR_BankAccount_ID_C").Caption = "شماره حساب"
            .Item("TR_BankAccount_ID_N").Caption = "نام حساب"
            .Item("GN_Person_ID_C").Caption = "کد واریز کننده"
            .Item("GN_Person_ID_N").Caption = "نام واریز کننده"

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

        ' The same trimmed table serves both the report and the chart.
        UcGridToolBar1.DataTableFastReport = dt
        UcGridToolBar1.DataTableChart = dt
    End Sub

    Private Sub ShowEditForm()
        ' 12018 is the edit access code. Edit also requires a real current row and a
        ' TR_Draft.CanEdit pass for its RowID before the draft form opens.
        If ERP_DatabaseLayer.General.Functions.IsAccess(12018, True) = False Then Exit Sub
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim _RowID As Int64
        Dim _draft As ERP_DatabaseLayer.Treasury.TR_Draft
        _RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        _draft = New ERP_DatabaseLayer.Treasury.TR_Draft
        If _draft.CanEdit(_RowID, True) = False Then
            Exit Sub
        End If

        Dim _frm As TR_FrmNewDraft
        _frm = New TR_FrmNewDraft
        With _frm
            .CalledForm_ = Me
            .FormMode_ = FrmNewEditModes.Edit_
            .RowID_ = _RowID
            ' Show is non-modal, so this list stays usable while the draft form is open.
            .Show()
        End With
    End Sub
    ''' <summary>
    ''' View skips the access-code and CanEdit checks. A RowID that is not numeric is passed on as
    ''' -1.
    ''' </summary>
    Private Sub ShowViewForm()
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        Dim _frm As TR_FrmNewDraft
        _frm = New TR_FrmNewDraft
        With _frm
            .CalledForm_ = Me
            .FormMode_ = FrmNewEditModes.View_
            .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' 13018 is the delete access code. Selected rows are processed in order. A draft that has an
    ''' accounting document is refused if that document is locked or belongs to another financial
    ''' year. Otherwise its automatic document lines are deleted first, then the draft.
    ''' </summary>
    Private Sub DeleteRecord()
        If ERP_DatabaseLayer.General.Functions.IsAccess(13018, True) = False Then Exit Sub

        Dim SelectedItem As GridEXSelectedItem
        Dim selectedRow As GridEXRow
        Dim SelectedRowID As Int64
        Dim SelectedRowsCount As Integer = GridEX1.SelectedItems.Count
        If SelectedRowsCount = 0 Then Exit Sub


        If General.GN_Validation.CanDelete(True) = False Then Exit Sub

        If MsgBoxResult.No = Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") Then Exit Sub
        Err_.ClearErr()
        Dim _con As New SqlConnection(CnString)
        Dim CountDelRow As Integer = 0
        Dim ExistsError As Boolean = False

        _con.Open()
        ' Every data-layer object below is built on this one connection and transaction, so all
        ' deletions commit or roll back together.
        Dim _trn As SqlTransaction = _con.BeginTransaction
        Dim _ver As New ERP_DatabaseLayer.Treasury.TR_Draft(_trn, _con)
        Dim _AC_DocD As New ERP_DatabaseLayer.Accounting.AC_DocD(_trn, _con)
        Dim _AC_DocH As New ERP_DatabaseLayer.Accounting.AC_DocH(_trn, _con)
        Dim _AC_DocH_ID As Int64
        Dim _AC_FixAutoDoc As AC_Fix_AutoDoc
        Dim _AC_FinancialYear_ID As Int64
        Dim dt As DataTable


        With ProgressBarItem1
            .Visible = True
            .Maximum = SelectedRowsCount
            .Minimum = 0
            .Value = 0
        End With

        Try
            For Each SelectedItem In GridEX1.SelectedItems
                selectedRow = SelectedItem.GetRow
                SelectedRowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(selectedRow.Cells("RowID").Value, -1)

                _AC_DocH_ID = -1
                ' Looks up the accounting document header created for this draft; -1 means the
                ' draft has no document.
                _AC_DocH_ID = _AC_DocD.Get_AC_DocH_ID(AC_Fix_AutoDoc.Tr_Draft, SelectedRowID)
                If _AC_DocH_ID <> -1 Then

                    If ERP_DatabaseLayer.General.Functions.IsLocked(GN_Fix_LockedRecordsType.AC_DocH, _AC_DocH_ID, False) = True Then
                        Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان حذف وجود ندارد"
                        ExistsError = True
                        ' Moves the cursor to the row that blocked the batch so the user can see
                        ' which draft caused the error.
                        GridEX1.MoveTo(SelectedItem.GetRow)
                        Exit For
                    End If

                    dt = _AC_DocH.Select_By_RowID(_AC_DocH_ID)
                    _AC_FinancialYear_ID = -1
                    If dt.Rows.Count > 0 Then
                        _AC_FinancialYear_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("AC_FinancialYear_ID"), -1)
                    End If

                    ' A header that is not found leaves -1 here, which fails this test unless the
                    ' current year's RowID is also -1.
                    If _AC_FinancialYear_ID <> CurrentFinancialYearInfo_.RowID Then
                        Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان حذف وجود ندارد"
                        ExistsError = True
                        GridEX1.MoveTo(SelectedItem.GetRow)
                        Exit For
                    End If

                End If

                _AC_FixAutoDoc = 0
                _AC_FixAutoDoc = AC_Fix_AutoDoc.Tr_Draft
                ' Removes the automatic accounting lines of type Tr_Draft for this draft before
                ' the draft row itself is deleted.
                If _AC_DocD.Delete_2(_AC_FixAutoDoc, SelectedRowID) = False Then
                    ExistsError = True
                    GridEX1.MoveTo(SelectedItem.GetRow)
                    Exit For
                End If

                If _ver.Delete_(SelectedRowID) = True Then
                    CountDelRow = CountDelRow + 1
                Else
                    ExistsError = True
                    GridEX1.MoveTo(SelectedItem.GetRow)
                    Exit For

                End If

                ' The bar advances once per fully deleted draft. DoEvents lets it repaint while
                ' the loop is still running.
                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                My.Application.DoEvents()

            Next

        Catch ex As Exception
            Err_.ErrDesc = ex.Message
            ExistsError = True
        Finally
            ' Commits only if every selected row succeeded. For example, with three rows selected
            ' and the second failing in Delete_, CountDelRow is 1 but ExistsError is true. The
            ' first deletion is rolled back, the grid is not reloaded, and the error is shown.
            If Not ExistsError Then
                _trn.Commit()
                If CountDelRow > 0 Then
                    Fill_Grid()
                    Msg.Info("تعداد " & CountDelRow.ToString & " رکورد حذف گردید ")
                End If
            Else
                ' Err_ holds the text set in the loop or the exception message. When Delete_2 or
                ' Delete_ return False, any message comes from Err_ as those calls left it, after
                ' ClearErr reset it.
                _trn.Rollback()
            End If
            _con.Close()
            _con = Nothing

            _trn = Nothing
            _ver = Nothing

            ProgressBarItem1.Visible = False
            If ExistsError Then
                Err_.MsgErr()
            End If
        End Try

    End Sub

    Private Sub Fill_Combo()


    End Sub

    Private Sub LoadSettings()
        Try

            ' Styles the grid after the first fill, so the style applies to the bound columns.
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
