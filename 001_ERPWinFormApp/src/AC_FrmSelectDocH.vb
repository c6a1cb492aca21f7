' Lists accounting document headers in a Janus grid and routes the current or selected rows to
' editing, viewing, printing, approval, merging, deletion, appendix and renumbering actions.
' Fill_Grid is the refresh path. It joins the criteria text from the two search controls with a
' date-or-number range and a balance filter, loads rows through AC_DocH.Select_All, binds them,
' hands a trimmed copy to the toolbar for reports and charts, and reselects the row that was
' current before. Many actions read the RowID cell of the current grid row, check a numeric access
' code, and open another form with that id. Deletion and renumbering open their own connection and
' run all their changes in one SqlTransaction.
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.AmirDatabase
Imports WelmeviaLibrary.ShamsiDateTime
Imports MelriRia.Enums
Imports System.Data.SqlClient
Imports WelmeviaLibrary.AmirNumbers
Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.Accounting
Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_Common.Enums.Language
Imports ERP_WinFormApp.General.ClsGeneral
Imports ERP_WinFormApp.General

Public Class AC_FrmSelectDocH
    ''' <summary>
    ''' RowID saved by Set_current_RowID just before a refresh, so Fill_Grid can move the cursor
    ''' back to the same document after rebinding; -1 means none, and the Find call then matches no
    ''' row.
    ''' </summary>
    Private current_RowID As Int64
    ''' <summary>
    ''' The table last returned by Select_All and bound to the grid; SetFastReportDataTable works on
    ''' a copy of it, so the grid keeps every column.
    ''' </summary>
    Private dt_ As DataTable
    ''' <summary>
    ''' Read only once, in FormLoadEvents; changing it after the form has loaded does not change the
    ''' window state.
    ''' </summary>
    Private IsShowMaximized_ As Boolean
    ''' <summary>
    ''' Criteria text from the search controls, beginning with "and" so it can follow the fixed
    ''' conditions; FormLoadEvents resets it to the no-op "and (1=1)".
    ''' </summary>
    Private WhereCondition_ As String
    ''' <summary>
    ''' These points are where the English layout moves the control named in each field's prefix,
    ''' while Farsi and Arabic keep the designer positions.
    ''' </summary>
    Private ucWhere1_Left_Location As Point
    Private ucWhere2_Left_Location As Point
    Private PanelEx1_Left_Location As Point
    Private AC_ucFarsiDateAccounting1_Left_Location As Point
    Private AC_ucDocNumberAccounting1_Left_Location As Point
    Private lblFDate1_Left_Location As Point
    Private lblDocNo1_Left_Location As Point
    Private UcFarsiDate1_Left_Location As Point
    Private txtDocNo1_Left_Location As Point
    Private lblFDate2_Left_Location As Point
    Private lblDocNo2_Left_Location As Point
    Private UcFarsiDate2_Left_Location As Point
    Private txtDocNo2_Left_Location As Point
    Private cboBalanceFilter_Left_Location As Point

#Region " Properties "

    ''' <summary>
    ''' Must be set before Show, because the load handler is the only place that reads it.
    ''' </summary>
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property

    ''' <summary>
    ''' A value set before the form loads is replaced by "and (1=1)" in FormLoadEvents, and every
    ''' search click overwrites it, so a caller can only influence it after load, followed by a call
    ''' to Fill_Grid.
    ''' </summary>
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property

#End Region

#Region " Form Events "

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Escape works in two steps: the first press only hides the floating search panel ucWhere2
    ''' when it is open, and a later press closes the form. Insert is listed with no action. F2 and
    ''' F3 follow the toolbar's button visibility, so the keys cannot reach edit or view when the
    ''' toolbar hides those buttons.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
            Case Keys.Insert
            Case Keys.F2
                If Me.UcGridToolBar1.btnEdit_Visible Then
                    UcGridToolBar1_Edit_Click()
                End If
            Case Keys.F3
                If Me.UcGridToolBar1.btnView_Visible Then
                    UcGridToolBar1_View_Click()
                End If
        End Select
    End Sub


    ''' <summary>
    ''' Home and End jump to the first or last grid row; the RowCount check avoids moving on an
    ''' empty grid.
    ''' </summary>
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If Me.GridEX1.RowCount > 0 Then
                    Me.GridEX1.MoveFirst()
                End If
            Case Keys.End
                If Me.GridEX1.RowCount > 0 Then
                    Me.GridEX1.MoveLast()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Double-click goes through the edit path, so it carries the same access, lock and CanEdit
    ''' checks as the toolbar Edit button.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        UcGridToolBar1_Edit_Click()
    End Sub

#End Region

#Region " General PublicVariables "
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
    ''' Toggles the floating search panel and raises it to the top of the z-order so it draws above
    ''' neighbouring controls.
    ''' </summary>
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
        ucWhere2.BringToFront()
    End Sub

    ''' <summary>
    ''' The clause from the search control replaces the previous criteria entirely rather than
    ''' adding to them; Fill_Grid still adds the date/number range and the balance filter on top.
    ''' </summary>
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub

    ''' <summary>
    ''' Same as the ucWhere1 search, except the panel hides itself after the reload.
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

#Region " Components Events "

    ''' <summary>
    ''' Date range and number range are mutually exclusive: every range control is disabled first,
    ''' then only the group for the chosen option is enabled and focused. Fill_Grid reads
    ''' optFDate.Checked to pick which range goes into the query; toggling here does not reload the
    ''' grid.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optFDate.CheckedChanged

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

    ''' <summary>
    ''' Opens the appendix list for the current document without blocking this form. It stops on a
    ''' missing access code 4006, an empty grid, no current row, or a negative RowIndex.
    ''' DocumentInfo_ is built from DocNo in the current language and stays unset for any other
    ''' language value.
    ''' </summary>
    Private Sub btnGN_Appendix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGN_Appendix.Click
        If Not Functions.IsAccess(4006, True) Then Exit Sub
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub


        Dim DocumentID_ As Int64
        Dim DocNo As String
        ' RowID falls back to -1 and DocNo to an empty string when the cell is empty.
        DocumentID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        DocNo = GetStringValue(GridEX1.CurrentRow.Cells("DocNo").Value, "")

        Dim frm As New GN_FrmSelectAppendix
        With frm
            .IsShowMaximized = False
            .GN_Fix_AppendixType_ID_ = Enums.GN_Fix_AppendixType.DocH
            .DocumentID_ = DocumentID_
            Select Case CurrentLanguage
                Case Enums.Language.Farsi
                    .DocumentInfo_ = "ضمائم مربوط به سند حسابداری به شماره : " & DocNo
                Case Enums.Language.English
                    .DocumentInfo_ = "Appendices relating to the accounting document number : " & DocNo
                Case Enums.Language.Arabic
                    .DocumentInfo_ = "الملاحق المتعلقة بعدد ثيقة محاسبية : " & DocNo
            End Select

            .Show()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Adds every row index from 0 to RowCount-1 to the grid selection, so merge and delete then
    ''' act on all listed documents. The button is disabled during the loop and re-enabled in
    ''' Finally; an exception is swallowed, leaving the rows selected so far.
    ''' </summary>
    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            btnSelectAll.Enabled = False

            Dim I As Integer
            For I = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(I)
            Next

        Catch ex As System.Exception
        Finally
            btnSelectAll.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Prints only the current row, not the selection, after access code 4007 passes; the second
    ''' argument to Print_AC_Doc_1 is passed empty.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        If Not Functions.IsAccess(4007, True) Then Exit Sub
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub


        Dim AC_DocH_ID_ As Int64

        AC_DocH_ID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)

        ERP_WinFormApp.General.GN_Fix_Report.Print_AC_Doc_1(AC_DocH_ID_, "")

    End Sub

    ''' <summary>
    ''' This and the next two view buttons share the same guard and open a non-modal viewer for the
    ''' current RowID; none of them checks an access code here.
    ''' </summary>
    Private Sub btnViewDocH_LastLevel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewDocH_LastLevel.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub


        Dim frm As New AC_FrmViewDocH_AccountsLastLevel
        With frm
            .IsShowMaximized = False
            .RowID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub

    Private Sub btnViewDocH_AccountKol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewDocH_AccountKol.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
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
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim frm As New AC_FrmViewDocH_AccountsLastLevelGrouped
        With frm
            .IsShowMaximized = False
            .RowID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' Either accounting helper control reloads the grid when it reports a completed action.
    ''' </summary>
    Private Sub AC_ucDocNumberAccounting1_Action_Completed() Handles AC_ucDocNumberAccounting1.Action_Completed
        Fill_Grid()
    End Sub

    Private Sub AC_ucFarsiDateAccounting1_Action_Completed() Handles AC_ucFarsiDateAccounting1.Action_Completed
        Fill_Grid()
    End Sub


    ''' <summary>
    ''' Clicking the parent button only expands its drop-down; the transfers themselves run from the
    ''' two sub-items.
    ''' </summary>
    Private Sub btnAddViaExcel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddViaExcel.Click
        btnAddViaExcel.Expanded = True
    End Sub

    ''' <summary>
    ''' Both Excel transfers need access code 4003, open modally with this form passed as
    ''' CalledForm_, and dispose the dialog once ShowDialog returns.
    ''' </summary>
    Private Sub btnAddViaExcel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddViaExcel1.Click
        If Not Functions.IsAccess(4003, True) Then Exit Sub

        Dim frm As New AC_FrmTransferDocH_ViaExcel
        frm.CalledForm_ = Me
        frm.ShowDialog()
        frm.Dispose()
    End Sub

    Private Sub btnAddViaExcel2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddViaExcel2.Click
        If Not Functions.IsAccess(4003, True) Then Exit Sub

        Dim frm As New AC_FrmTransferDocD_ViaExcel
        frm.CalledForm_ = Me
        frm.ShowDialog()
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Expands the approval drop-down; its sub-items approve the current document or withdraw its
    ''' approval.
    ''' </summary>
    Private Sub btnAC_AcceptDocH_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAC_AcceptDocH.Click
        btnAC_AcceptDocH.Expanded = True
    End Sub

    ''' <summary>
    ''' Opens the approval form non-modally for the current RowID; no access code is checked here,
    ''' and the same holds for the withdrawal item below.
    ''' </summary>
    Private Sub btnAC_AcceptDocH_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_AcceptDocH_1.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim frm As New AC_FrmNewAcceptDocH
        With frm
            .AC_DocH_ID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub

    Private Sub btnAC_AcceptDocH_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_AcceptDocH_2.Click
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim frm As New AC_FrmNewAcceptDocH_Delete
        With frm
            .AC_DocH_ID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' Uses the Visual Basic default instance of the form, so repeated clicks show and focus the
    ''' same window instead of opening new ones.
    ''' </summary>
    Private Sub btnFindingMissingDocNo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFindingMissingDocNo.Click
        AC_FrmFindingMissingDocNo.Show()
        AC_FrmFindingMissingDocNo.Focus()
    End Sub

    ''' <summary>
    ''' Merge needs access code 4004, at least two selected rows and general edit permission. Each
    ''' selected document is then checked in turn for a lock, the Fixed flag, an existing approval
    ''' and AC_DocH.CanEdit. The first failure moves the grid to that row and stops, so the merge
    ''' dialog opens only when every selected document passes.
    ''' </summary>
    Private Sub btnMergeDocH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMergeDocH.Click
        If Not Functions.IsAccess(4004, True) Then Exit Sub
        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        If GridEX1.SelectedItems.Count < 2 Then
            Select Case CurrentLanguage
                Case Farsi
                    Msg.Err("جهت یکی کردن اسناد حداقل دو سند باید انتخاب شده باشد", "خطا")
                Case English
                    Msg.Err("Documentation for a minimum of two documents should be selected.", "Error")
                Case Arabic
                    Msg.Err("يجب أن يكون محددا وثائق مدة لا تقل عن وثيقتين", "خطأ")
            End Select
            Exit Sub
        End If

        ' General edit permission is checked once, after the selection count and before the
        ' per-document checks.
        If Not General.GN_Validation.CanEdit(True) Then Exit Sub


        Dim AC_DocH As New AC_DocH
        Dim AC_AcceptDocH As New AC_AcceptDocH

        Dim dt_DocH As DataTable
        Dim Fixed As Boolean

        For Each GridEXSelectedItem As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems

            Dim AC_DocH_RowID_ As Int64 = GetNumericValue(GridEXSelectedItem.GetRow.Cells("RowID").Value, -1)

            If Functions.IsLocked(Enums.GN_Fix_LockedRecordsType.AC_DocH, AC_DocH_RowID_, True) Then
                GridEX1.MoveTo(GridEXSelectedItem.GetRow)
                Exit Sub
            End If

            dt_DocH = AC_DocH.Select_By_RowID(AC_DocH_RowID_)


            ' Fixed is reset for each document so the previous row's value cannot carry over; a
            ' RowID with no header row counts as not fixed.
            Fixed = False
            If dt_DocH.Rows.Count > 0 Then Fixed = GetBooleanValue(dt_DocH.Rows(0).Item("Fixed"), False)

            If Fixed Then
                Select Case CurrentLanguage
                    Case Farsi
                        Msg.Err("سند انتخاب شده قطعی شده است ، امکان ادامه عملیات وجود ندارد", "خطا")
                    Case English
                        Msg.Err("The selected document is Confirmed, there is no possibility to continue operations.", "Error")
                    Case Arabic
                        Msg.Err("وأكدت وثيقة المحددة، ليس هناك إمكانية لمواصلة العمليات.", "خطأ")
                End Select
                GridEX1.MoveTo(GridEXSelectedItem.GetRow)
                Exit Sub
            End If

            ' Any approval record for the document blocks the merge, whatever its level.
            If AC_AcceptDocH.Get_COUNT_RowID(AC_DocH_RowID_) > 0 Then
                Select Case CurrentLanguage
                    Case Farsi
                        Msg.Err("سند انتخاب شده تایید شده است ، امکان ادامه عملیات وجود ندارد", "خطا")
                    Case English
                        Msg.Err("The selected document is approved, it can not proceed.", "Error")
                    Case Arabic
                        Msg.Err("الموافقة على وثيقة المحددة، فإنه لا يمكن المضي قدما.", "خطأ")
                End Select
                GridEX1.MoveTo(GridEXSelectedItem.GetRow)
                Exit Sub
            End If

            If Not AC_DocH.CanEdit(AC_DocH_RowID_, True) Then
                GridEX1.MoveTo(GridEXSelectedItem.GetRow)
                Exit Sub
            End If

        Next

        ' The dialog receives this form as CalledForm_ and is disposed after ShowDialog returns;
        ' this method itself does not reload the grid.
        Dim frm As New AC_FrmMergeDocH
        With frm
            .CalledForm_ = Me
            .ShowDialog()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Renumbering rewrites document numbers, so it is refused when Get_Count_Fixed reports any
    ''' fixed document. It then needs general edit permission and two confirmations. Answering No to
    ''' either question exits without changes, and the grid is reloaded only after a successful run.
    ''' </summary>
    Private Sub btnRenumberDocNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRenumberDocNo.Click
        Dim AC_DocH As New AC_DocH

        If AC_DocH.Get_Count_Fixed() > 0 Then
            Select Case CurrentLanguage
                Case Farsi
                    Msg.Err("دوره مالی جاری دارای تعدادی سند قطعی شده می باشد" & vbCrLf & _
                            "امکان ادامه عملیات وجود ندارد", "خطا")
                Case English
                    Msg.Err("The current fiscal period is the number of documents have been Confirmed, there is no possibility to continue operations.", "Error")
                Case Arabic
                    Msg.Err("فترة المالية الحالية قد أكدت عدد من الوثائق، وليس هناك إمكانية لمواصلة العمليات", "خطأ")
            End Select
            Exit Sub
        End If

        If Not General.GN_Validation.CanEdit(True) Then Exit Sub

        Select Case CurrentLanguage
            Case Farsi
                ' Both questions must be answered Yes; the English and Arabic branches ask the
                ' same two steps in their own language.
                If Msg.Question("آیا شماره کلیه اسناد بر اساس تاریخ بازسازی گردد", "تایید عملیات مرتب سازی شماره اسناد") = MsgBoxResult.No Then Exit Sub
                If Msg.Question("با انجام این عملیات کلیه اسناد دوره مالی جاری از نو شماره دهی میگردند" & vbCrLf & "آیا از ادامه عملیات مطمئن هستید", "تایید عملیات مرتب سازی شماره اسناد") = MsgBoxResult.No Then Exit Sub
            Case English
                If Msg.Question("Based on the number of documents to be rebuilt.", "Approved Document Number sorting operations") = MsgBoxResult.No Then Exit Sub
                If Msg.Question("With this operation, all documents of the current fiscal period are raising a new issue." & vbCrLf & "Are you sure you proceed?", "Approved Document Number sorting operations") = MsgBoxResult.No Then Exit Sub
            Case Arabic
                If Msg.Question("استنادا إلى عدد من وثائق ليعاد بناؤها.", "وافقت رقم الوثيقة عمليات الفرز") = MsgBoxResult.No Then Exit Sub
                If Msg.Question("مع هذه العملية، وجميع الوثائق للفترة المالية الحالية تثير قضية جديدة." & vbCrLf & "هل أنت متأكد من المتابعة", "وافقت رقم الوثيقة عمليات الفرز") = MsgBoxResult.No Then Exit Sub
        End Select

        ' On failure UPDATE_DocNo_Renumbering shows the error itself, so nothing more is shown
        ' here.
        If UPDATE_DocNo_Renumbering() Then
            Select Case CurrentLanguage
                Case Farsi
                    Msg.Info("عملیات با موفقیت انجام شد", "توجه")
                Case English
                    Msg.Info("Operation was successful.", "Attention")
                Case Arabic
                    Msg.Info("وكانت عملية ناجحة", "اهتمام")
            End Select
            Fill_Grid()
        End If

    End Sub

#End Region

#Region " Form Events(Private) "

    ''' <summary>
    ''' Order matters: the balance combo index and the criteria must be set before the first
    ''' Fill_Grid, since Fill_Grid reads SelectedIndex and WhereCondition_. The search and toolbar
    ''' controls are loaded after that first fill. UniqName adds the current user's RowID to the
    ''' form name, so it differs per user while UniqNameReport is the same for all users.
    ''' </summary>
    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized

        With UcGridToolBar1
            .UniqName = Me.Name & CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = CnString
        End With


        WhereCondition_ = "and (1=1)"
        ' Both bounds start at the same value, so the first load filters to a single date.
        UcFarsiDate1.Value = FarsiDate.strFarsiDate
        UcFarsiDate2.Value = FarsiDate.strFarsiDate
        ' Index 0 adds no balance condition, so the first list shows balanced and unbalanced
        ' documents alike.
        cboBalanceFilter.SelectedIndex = 0

        Fill_Grid()

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        SetUserAccess()
        LoadSettings()
    End Sub

#End Region

#Region " Form Events(Public) "

    ''' <summary>
    ''' Rebuilds the list. The current RowID is saved first because rebinding resets the cursor.
    ''' Range text that is not numeric becomes -1. Every filter fragment starts with "and" and ends
    ''' with a line break, so fragments append in any order. Example: number option with "10" and
    ''' "20" and the Balanced choice gives "and (DocNo between '10' and '20' )" followed by "and
    ''' (Sum_BedTot = Sum_BesTot )", appended after WhereCondition_.
    ''' </summary>
    Public Sub Fill_Grid()
        Set_current_RowID()

        Dim DocNo1 As Int64
        Dim DocNo2 As Int64
        DocNo1 = GetNumericValue(txtDocNo1.Text, -1)
        DocNo2 = GetNumericValue(txtDocNo2.Text, -1)

        Dim ExtraFilter As String 'فیلتر اضافی به شرطهای ثابتی که برای گرید مشخص می شود
        ExtraFilter = ""

        If Me.optFDate.Checked = True Then
            ' Single quotes in the date values are doubled so each value stays inside its quoted
            ' SQL literal.
            ExtraFilter = ExtraFilter & "and (FDate between '" & Replace(UcFarsiDate1.Value, "'", "''") & "' and '" & Replace(UcFarsiDate2.Value, "'", "''") & "' )" & vbCrLf
        Else
            ' The bounds come from Int64 values, so only digits and a possible minus sign reach
            ' the SQL text.
            ExtraFilter = ExtraFilter & "and (DocNo between '" & DocNo1.ToString & "' and '" & DocNo2.ToString & "' )" & vbCrLf
        End If

        ' Balanced means the document's total debit equals its total credit.
        Select Case cboBalanceFilter.SelectedIndex
            Case 0 'List all Doc
            Case 1 'List Balanced Doc
                ExtraFilter = ExtraFilter & "and (Sum_BedTot = Sum_BesTot )" & vbCrLf
            Case 2 'List unBalanced
                ExtraFilter = ExtraFilter & "and (Sum_BedTot <> Sum_BesTot )" & vbCrLf
        End Select

        Dim App As New AC_DocH
        ' WhereCondition_ comes first, so the search criteria and the range filters all join with
        ' "and".
        dt_ = App.Select_All(WhereCondition_ & vbCrLf & ExtraFilter)
        GridEX1.DataSource = dt_

        ' The report data is rebuilt on every fill, so reports match the rows just loaded.
        SetFastReportDataTable()

        ' Moves the cursor back to the document that was current before the refresh; if that
        ' document was filtered out or current_RowID is -1, no row matches and the cursor stays
        ' where binding left it.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub


    ''' <summary>
    ''' Records the RowID of the current grid row, or -1 when there is no current row or its
    ''' RowIndex is negative.
    ''' </summary>
    Private Sub Set_current_RowID()
        current_RowID = -1

        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        current_RowID = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub

#End Region

#Region " Specific Routins "

    ''' <summary>
    ''' Works on a copy of dt_, so removing columns for the report leaves the grid's data source
    ''' intact. Internal ids, user ids and lock or key helper columns are dropped, and the rest
    ''' receive Farsi captions whatever the current language. Every listed column must exist in the
    ''' Select_All result: Remove throws for an unknown name, and Item returns Nothing, so the
    ''' caption assignment fails.
    ''' </summary>
    Private Sub SetFastReportDataTable()
        Dim dt As DataTable = dt_.Copy


        With dt.Columns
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


        ' The same trimmed table feeds both the report and the chart, and the parameters describe
        ' the range used for this fill.
        UcGridToolBar1.DataTableFastReport = dt
        UcGridToolBar1.DataTableChart = dt
        UcGridToolBar1.DataTableFastReportParams = ReportParameters()
    End Sub

    ''' <summary>
    ''' Builds a one-row table of the active range for reports: date bounds with empty number
    ''' bounds, or the reverse. If neither option is checked no row is added, and any exception is
    ''' swallowed, returning the table as far as it was built.
    ''' </summary>
    Private Function ReportParameters() As DataTable
        Dim dt_Params As New DataTable

        Try

            With dt_Params
                .Columns.Add("FDate_1")
                .Columns.Add("FDate_2")
                .Columns.Add("DocNo_1")
                .Columns.Add("DocNo_2")

                .Columns("FDate_1").Caption = "از تاریخ"
                .Columns("FDate_2").Caption = "تا تاریخ"
                .Columns("DocNo_1").Caption = "از شماره"
                .Columns("DocNo_2").Caption = "تا شماره"


                If Me.optFDate.Checked = True Then
                    .Rows.Add( _
                        UcFarsiDate1.Value, _
                        UcFarsiDate2.Value, _
                        "", "" _
                    )
                ElseIf Me.optDocNo.Checked = True Then
                    .Rows.Add( _
                        "", "", _
                        txtDocNo1.Text, _
                        txtDocNo2.Text _
                        )
                End If

            End With
        Catch ex As System.Exception
        End Try

        Return dt_Params
    End Function

    ''' <summary>
    ''' Checks run in this order: access code 2008, a valid current row, the lock on the document,
    ''' then AC_DocH.CanEdit; any failure exits without opening the editor. The editor opens
    ''' non-modally in Edit mode with this form's name, and the list is not reloaded here.
    ''' </summary>
    Private Sub ShowEditForm()
        If Not Functions.IsAccess(2008, True) Then Exit Sub
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub


        Dim AC_DocH_RowID_ As Int64 = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
        If Functions.IsLocked(Enums.GN_Fix_LockedRecordsType.AC_DocH, AC_DocH_RowID_, True) Then
            Exit Sub
        End If

        Dim AC_DocH As New AC_DocH
        If Not AC_DocH.CanEdit(AC_DocH_RowID_, True) Then
            Exit Sub
        End If


        Dim frm As New AC_FrmNewDocH

        With frm
            .ApplyLanguage()
            .CalledFormName_ = Me.Name
            .FormMode_ = FrmNewEditModes.Edit
            .RowID_ = AC_DocH_RowID_
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' View needs only a current row; unlike edit, it checks no access code, lock or CanEdit, and
    ''' the editor opens in View mode.
    ''' </summary>
    Private Sub ShowViewForm()
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub

        Dim frm As New AC_FrmNewDocH
        With frm
            .ApplyLanguage()
            .CalledFormName_ = Me.Name
            .FormMode_ = FrmNewEditModes.View
            .RowID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' Deletes all selected documents in one transaction. Access code 3008 and general delete
    ''' permission come first. Every selected row is then checked with CanDelete before the user is
    ''' asked, and the first refusal moves the grid to that row and exits. The confirmation uses
    ''' Msg.Delete for Farsi and Msg.Question for the other languages.
    ''' </summary>
    Private Sub DeleteRecord()
        If Not Functions.IsAccess(3008, True) Then Exit Sub
        If Not General.GN_Validation.CanDelete(True) Then Exit Sub


        Dim SelectedItemsCount As Integer
        For Each GridEXSelectedItem As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
            Dim AC_DocH_RowID_ As Int64 = GetNumericValue(GridEXSelectedItem.GetRow.Cells("RowID").Value, -1)
            Dim AC_DocH As New AC_DocH
            If Not AC_DocH.CanDelete(AC_DocH_RowID_, True) Then
                GridEX1.MoveTo(GridEXSelectedItem.GetRow)
                Exit Sub
            End If
        Next

        ' Counted after the CanDelete pass; with nothing selected the loop above does nothing, and
        ' the method exits here without asking.
        SelectedItemsCount = GridEX1.SelectedItems.Count
        If SelectedItemsCount = 0 Then Exit Sub

        Select Case CurrentLanguage
            Case Farsi
                If Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub
            Case English
                If Msg.Question("Are you sure to delete the selected records", "Confirm removal") = MsgBoxResult.No Then Exit Sub
            Case Arabic
                If Msg.Question("هل أنت متأكد من حذف السجلات المحددة", "تأكيد الإزالة") = MsgBoxResult.No Then Exit Sub
        End Select


        PublicVariables.Err_.ClearErr() 'دریافت پیغام خطا از نوع کلاس

        ' A separate connection and transaction let every Delete_ call share one unit of work, so
        ' one failure undoes the deletions already made in this loop.
        Dim Cn As New SqlConnection(CnString)
        Dim DeleteCount As Integer = 0
        Dim RollBack_ As Boolean = False

        Cn.Open()

        Dim Tx As SqlClient.SqlTransaction
        Tx = Cn.BeginTransaction

        ' This AC_DocH is built on the transaction, so its Delete_ calls run inside Tx.
        Dim Del As New AC_DocH(Tx, Cn)

        Try
            For Each GridEXSelectedItem As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim AC_DocH_RowID_ As Int64 = GetNumericValue(GridEXSelectedItem.GetRow.Cells("RowID").Value, -1)

                ' A False result from Delete_ stops the loop, marks rollback and moves the grid to
                ' the failing row; the count of earlier deletions no longer matters, because their
                ' work is rolled back.
                If Del.Delete_(GetNumericValue(AC_DocH_RowID_, -1)) Then
                    DeleteCount += 1
                Else
                    RollBack_ = True
                    GridEX1.MoveTo(GridEXSelectedItem.GetRow)
                    Exit For
                End If
            Next

            ' Exit Sub still runs Finally, so the normal path commits there.
            Exit Sub
        Catch ex As System.Exception
            RollBack_ = True
            PublicVariables.Err_.ErrDesc = ex.Message
        Finally
            ' Commit or rollback happens once here. The grid is refreshed and the count shown only
            ' when at least one row was deleted, and any error message appears after the
            ' connection is closed.
            If RollBack_ = False Then
                Tx.Commit()
                If DeleteCount > 0 Then
                    Fill_Grid()
                    Select Case CurrentLanguage
                        Case Farsi
                            Msg.Info("تعداد " & DeleteCount.ToString & " رکورد حذف گردید ", "توجه")
                        Case English
                            Msg.Info(DeleteCount.ToString & " rows affected. ", "Attention")
                        Case Arabic
                            Msg.Info(DeleteCount.ToString & " الصفوف المتأثرة ", "اهتمام")
                    End Select
                End If
            Else
                Tx.Rollback()
            End If

            Cn.Close()
            Cn = Nothing
            Tx = Nothing
            Del = Nothing

            If RollBack_ Then PublicVariables.Err_.MsgErr() 'نمایش پیغام خطا اکر خطایی در کلاس رخ داه باشد
        End Try

    End Sub

    ''' <summary>
    ''' Runs two passes in one transaction. The first pass calls Update_DocNo_BeforeRenumbering with
    ''' each old number, then moves that number up by 100000. The second pass can then assign 1, 2,
    ''' 3 and so on without meeting an old number still held by a row not yet renumbered, as long as
    ''' old numbers stay below 100000. Example: numbers 7 and 3 become 100007 and 100003, then 1 and
    ''' 2 in the order the second query returns.
    ''' </summary>
    Private Function UPDATE_DocNo_Renumbering() As Boolean
        Dim Cn As SqlConnection

        Dim Result As Boolean = False

        PublicVariables.Err_.ClearErr() 'دریافت پیغام خطا از نوع کلاس

        Cn = New SqlConnection(CnString)

        Dim Tx As SqlClient.SqlTransaction
        Dim dt As DataTable


        Try
            Cn.Open()
            Tx = Cn.BeginTransaction

            Dim upd_ArticleNo As New AC_DocH(Tx, Cn)
            dt = upd_ArticleNo.Select_For_Renumbering_DocNo

            Dim RowID As Int64
            Dim DocNo As Int64

            For y As Integer = 0 To dt.Rows.Count - 1
                RowID = GetNumericValue(dt.Rows(y).Item("RowID"), -1)
                DocNo = GetNumericValue(dt.Rows(y).Item("DocNo"), -1)

                ' Exit Try skips the rest of both passes and the Commit, so the method returns
                ' False and shows the error.
                If Not upd_ArticleNo.Update_DocNo_BeforeRenumbering(RowID, DocNo) Then Exit Try

                If Not upd_ArticleNo.Update_DocNo(RowID, DocNo + 100000) Then Exit Try
            Next

            'سپس برای مرتب نمودن شماره سند ها اینبار دوباره اطلاعات را واکشی می کنیم
            dt = Nothing
            dt = upd_ArticleNo.Select_For_Renumbering_DocNo

            For y As Integer = 0 To dt.Rows.Count - 1
                RowID = GetNumericValue(dt.Rows(y).Item("RowID"), -1)

                ' Each new number is the row's position plus one, so the numbers run from 1 with
                ' no gaps in the query's order.
                If Not upd_ArticleNo.Update_DocNo(RowID, y + 1) Then Exit Try
            Next

            ' The commit is reached only when every update in both passes returned True.
            Tx.Commit()

            Result = True

        Catch ex As System.Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try

        ' On the failure paths Commit was never reached, and closing a connection that holds an
        ' uncommitted SqlTransaction rolls that transaction back.
        If Cn.State = ConnectionState.Open Then
            Cn.Close()
        End If

        If Result = False Then
            PublicVariables.Err_.MsgErr()
        End If

        Return Result
    End Function

    ''' <summary>
    ''' Applies the shared grid style; any exception is ignored so a styling problem does not stop
    ''' form load.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            ClsGeneral.SetDatagridviewStyle(GridEX1)

        Catch ex As System.Exception
        End Try
    End Sub

    Private Sub SaveSettings()
        Try

        Catch ex As System.Exception
        End Try
    End Sub

    Private Sub SetUserAccess()
    End Sub

#End Region

#Region " Language Part "

    ''' <summary>
    ''' FormLoadEvents does not call this method, so it has to be called separately for the texts to
    ''' change. Farsi and Arabic set right-to-left; only English also moves the filter controls to
    ''' their stored left-side positions and anchors them top-left. Any exception, such as a column
    ''' key missing from CurrentTable, ends the method silently and leaves the remaining texts
    ''' unchanged.
    ''' </summary>
    Public Sub ApplyLanguage()
        Try
            Select Case CurrentLanguage
                Case Farsi
                    UcGridToolBar1.CurrentLanguage = MelriRia.Enums.Language.Farsi
                    ucWhere1.CurrentLanguage = MelriRia.Enums.Language.Farsi
                    ucWhere2.CurrentLanguage = MelriRia.Enums.Language.Farsi
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes
                    Me.Text = "اسناد حسابداری"
                    btnSelectAll.Tooltip = "انتخاب همه رکوردها"
                    btnGN_Appendix.Tooltip = "مشاهده ضمائم"
                    btnPrint.Tooltip = "چاپ سند انتخاب شده"
                    btnViewDocH_LastLevel.Tooltip = "مشاهده سند - سطح آخر حسابها"
                    btnViewDocH_AccountKol.Tooltip = "مشاهده سند - سطح حسابهای کل"
                    btnViewDocH_LastLevelGrouped.Tooltip = "مشاهده سند - خلاصه سند حسابداری"
                    btnAddViaExcel.Tooltip = "انتقال اطلاعات از فایل اکسل"
                    btnAC_AcceptDocH.Tooltip = "تایید یا رد تایید سند"
                    btnFindingMissingDocNo.Tooltip = "شماره سندهای از قلم افتاده"
                    btnMergeDocH.Tooltip = "یکی کردن اسناد انتخاب شده"
                    btnRenumberDocNo.Tooltip = "مرتب سازی شماره کلیه اسناد بر اساس تاریخ"

                    btnAddViaExcel1.Text = "انتقال اطلاعات اسناد سایر سیستمها از طریق فایل اکسل"
                    btnAddViaExcel2.Text = "انتقال اطلاعات آرتیکلهای اسناد سایر سیستمها از طریق فایل اکسل"

                    btnAC_AcceptDocH_1.Text = "تایید سند حسابداری"
                    btnAC_AcceptDocH_2.Text = "رد تایید سند حسابداری"


                    optFDate.Text = "تاریخ"
                    optDocNo.Text = "شماره"
                    lblFDate1.Text = "از تاریخ"
                    lblFDate2.Text = "تا تاریخ"
                    lblDocNo1.Text = "از شماره"
                    lblDocNo2.Text = "تا شماره"

                    ' Captions are set by column key on the grid's current table, so these keys
                    ' must match the grid layout.
                    GridEX1.CurrentTable.Columns("FDate").Caption = "تاریخ"
                    GridEX1.CurrentTable.Columns("DocNo").Caption = "شماره سند"
                    GridEX1.CurrentTable.Columns("DocNoFixed").Caption = "شماره قطعی"
                    GridEX1.CurrentTable.Columns("RowDesc").Caption = "شرح سند"
                    GridEX1.CurrentTable.Columns("Sum_BedTot").Caption = "جمع بدهکار"
                    GridEX1.CurrentTable.Columns("Sum_BesTot").Caption = "جمع بستانکار"
                    GridEX1.CurrentTable.Columns("Count_DocD").Caption = "تعداد آرتیکلها"
                    GridEX1.CurrentTable.Columns("AC_Fix_DocHType_ID_N").Caption = "نوع سند"
                    GridEX1.CurrentTable.Columns("InsertedBy_N").Caption = "ثبت کننده"
                    GridEX1.CurrentTable.Columns("UpdatedBy_N").Caption = "ویرایش کننده"
                    GridEX1.CurrentTable.Columns("FixedBy_N").Caption = "قطعی کننده"
                    GridEX1.CurrentTable.Columns("GN_Fix_Systems_ID_N").Caption = "نام سیستم"

                    GridEX1.CurrentTable.Columns("AC_AcceptDocLevel_ID_N").Caption = "سطح تایید"
                    GridEX1.CurrentTable.Columns("ADH_InsertedBy_N").Caption = "تایید کننده"
                    GridEX1.CurrentTable.Columns("ADH_FDateInsert").Caption = "تاریخ تایید"
                    GridEX1.CurrentTable.Columns("ADH_FTimeInsert").Caption = "زمان تایید"

                    ' Item positions match the indexes Fill_Grid tests: 0 for all documents, 1 for
                    ' balanced, 2 for unbalanced.
                    cboBalanceFilter.Items(0).Text = "همه اسناد"
                    cboBalanceFilter.Items(1).Text = "اسناد تراز"
                    cboBalanceFilter.Items(2).Text = "اسناد ناتراز"

                    GridEX1.GroupByBoxInfoText = "با کشیدن و رها کردن فیلدها در این قسمت بصورت اتوماتیک دسته بندی اطلاعات انجام می شود"
                    GridEX1.RecordNavigatorText = "رکورد|از"

                    AC_ucFarsiDateAccounting1.ApplyLanguage()
                    AC_ucDocNumberAccounting1.ApplyLanguage()

                Case English
                    UcGridToolBar1.CurrentLanguage = MelriRia.Enums.Language.English
                    ucWhere1.CurrentLanguage = MelriRia.Enums.Language.English
                    ucWhere2.CurrentLanguage = MelriRia.Enums.Language.English
                    Me.RightToLeft = Windows.Forms.RightToLeft.No

                    Me.Text = "Accounting documents"
                    btnSelectAll.Tooltip = "Select all records"
                    btnGN_Appendix.Tooltip = "See Appendices"
                    btnPrint.Tooltip = "Print the selected document"
                    btnViewDocH_LastLevel.Tooltip = "View the document - the level of accounts"
                    btnViewDocH_AccountKol.Tooltip = "View the document - the total accounts"
                    btnViewDocH_LastLevelGrouped.Tooltip = "View the document - Summary of accounting documents"
                    btnAddViaExcel.Tooltip = "Transfer data from Excel file"
                    btnAC_AcceptDocH.Tooltip = "Approve or reject the document is approved"
                    btnFindingMissingDocNo.Tooltip = "Number of missing documents"
                    btnMergeDocH.Tooltip = "One of the selected documents"
                    btnRenumberDocNo.Tooltip = "Number of sorting documents by date"

                    btnAddViaExcel1.Text = "Transfer data from Excel documents from other systems"
                    btnAddViaExcel2.Text = "Documents and other items of information transfer system via an Excel file"

                    btnAC_AcceptDocH_1.Text = "Approved accounting document"
                    btnAC_AcceptDocH_2.Text = "Deny approval of accounting documents"


                    optFDate.Text = "Date"
                    optDocNo.Text = "No."
                    lblFDate1.Text = "From"
                    lblFDate2.Text = "To"
                    lblDocNo1.Text = "From"
                    lblDocNo2.Text = "To"

                    GridEX1.CurrentTable.Columns("FDate").Caption = "Date"
                    GridEX1.CurrentTable.Columns("DocNo").Caption = "No."
                    GridEX1.CurrentTable.Columns("DocNoFixed").Caption = "No. definitive"
                    GridEX1.CurrentTable.Columns("RowDesc").Caption = "Description of Document"
                    GridEX1.CurrentTable.Columns("Sum_BedTot").Caption = "Sum debtor"
                    GridEX1.CurrentTable.Columns("Sum_BesTot").Caption = "Sum creditor"
                    GridEX1.CurrentTable.Columns("Count_DocD").Caption = "Number of Items"
                    GridEX1.CurrentTable.Columns("AC_Fix_DocHType_ID_N").Caption = "Type"
                    GridEX1.CurrentTable.Columns("InsertedBy_N").Caption = "Registered by"
                    GridEX1.CurrentTable.Columns("UpdatedBy_N").Caption = "Edited by"
                    GridEX1.CurrentTable.Columns("FixedBy_N").Caption = "Confirmed by"
                    GridEX1.CurrentTable.Columns("GN_Fix_Systems_ID_N").Caption = "System name"
                    GridEX1.CurrentTable.Columns("AC_AcceptDocLevel_ID_N").Caption = "Approved level"
                    GridEX1.CurrentTable.Columns("ADH_InsertedBy_N").Caption = "Approved by"
                    GridEX1.CurrentTable.Columns("ADH_FDateInsert").Caption = "Confirm date"
                    GridEX1.CurrentTable.Columns("ADH_FTimeInsert").Caption = "Confirm time"

                    cboBalanceFilter.Items(0).Text = "All Documents"
                    cboBalanceFilter.Items(1).Text = "Balanced"
                    cboBalanceFilter.Items(2).Text = "Not Balanced"

                    GridEX1.GroupByBoxInfoText = "Drag a column header here to group by that column."
                    GridEX1.RecordNavigatorText = "Record|Of"

                    ' The English layout reads left to right, so these controls move to the stored
                    ' left-side points.
                    ucWhere1.Location = ucWhere1_Left_Location
                    ucWhere2.Location = ucWhere2_Left_Location

                    PanelEx1.Location = PanelEx1_Left_Location
                    AC_ucFarsiDateAccounting1.Location = AC_ucFarsiDateAccounting1_Left_Location
                    AC_ucDocNumberAccounting1.Location = AC_ucDocNumberAccounting1_Left_Location
                    lblFDate1.Location = lblFDate1_Left_Location
                    lblDocNo1.Location = lblDocNo1_Left_Location
                    UcFarsiDate1.Location = UcFarsiDate1_Left_Location
                    txtDocNo1.Location = txtDocNo1_Left_Location
                    lblFDate2.Location = lblFDate2_Left_Location
                    lblDocNo2.Location = lblDocNo2_Left_Location
                    UcFarsiDate2.Location = UcFarsiDate2_Left_Location
                    txtDocNo2.Location = txtDocNo2_Left_Location
                    cboBalanceFilter.Location = cboBalanceFilter_Left_Location

                    ' Top-left anchoring keeps the moved controls at those points when the form is
                    ' resized.
                    ucWhere1.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    ucWhere2.Anchor = AnchorStyles.Left Or AnchorStyles.Top

                    PanelEx1.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    AC_ucFarsiDateAccounting1.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    AC_ucDocNumberAccounting1.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    lblFDate1.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    lblDocNo1.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    UcFarsiDate1.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    txtDocNo1.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    lblFDate2.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    lblDocNo2.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    UcFarsiDate2.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    txtDocNo2.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    cboBalanceFilter.Anchor = AnchorStyles.Left Or AnchorStyles.Top

                    AC_ucFarsiDateAccounting1.ApplyLanguage()
                    AC_ucDocNumberAccounting1.ApplyLanguage()

                ' Arabic, like Farsi, keeps the designer locations and anchors and changes only
                ' texts and reading direction.
                Case Arabic
                    UcGridToolBar1.CurrentLanguage = MelriRia.Enums.Language.Arabic
                    ucWhere1.CurrentLanguage = MelriRia.Enums.Language.Arabic
                    ucWhere2.CurrentLanguage = MelriRia.Enums.Language.Arabic
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes

                    Me.Text = "الوثائق المحاسبية"
                    btnSelectAll.Tooltip = "تحديد كافة السجلات"
                    btnGN_Appendix.Tooltip = "انظر الملاحق"
                    btnPrint.Tooltip = "طباعة وثيقة المحددة"
                    btnViewDocH_LastLevel.Tooltip = "عرض الوثيقة - مستوى الحسابات"
                    btnViewDocH_AccountKol.Tooltip = "عرض الوثيقة - مجموع الحسابات"
                    btnViewDocH_LastLevelGrouped.Tooltip = "عرض الوثيقة - ملخص وثائق المحاسبة"
                    btnAddViaExcel.Tooltip = "نقل البيانات من ملف إكسل"
                    btnAC_AcceptDocH.Tooltip = "قبول أو رفض الموافقة على الوثيقة"
                    btnFindingMissingDocNo.Tooltip = "عدد من الوثائق المفقودة"
                    btnMergeDocH.Tooltip = "واحدة من الوثائق المختارة"
                    btnRenumberDocNo.Tooltip = "عدد من فرز الوثائق حسب التاريخ"

                    btnAddViaExcel1.Text = "نقل البيانات من وثائق إكسل من الأنظمة الأخرى"
                    btnAddViaExcel2.Text = "وثائق ومواد أخرى من نظام نقل المعلومات عبر ملف إكسل"

                    btnAC_AcceptDocH_1.Text = "وافق ثيقة محاسبية"
                    btnAC_AcceptDocH_2.Text = "نفي الموافقة على وثائق المحاسبة"

                    optFDate.Text = "موعد"
                    optDocNo.Text = "رقم"
                    lblFDate1.Text = "من"
                    lblFDate2.Text = "إلى"
                    lblDocNo1.Text = "من"
                    lblDocNo2.Text = "إلى"

                    GridEX1.CurrentTable.Columns("FDate").Caption = "موعد"
                    GridEX1.CurrentTable.Columns("DocNo").Caption = "رقم"
                    GridEX1.CurrentTable.Columns("DocNoFixed").Caption = "رقم نهائي"
                    GridEX1.CurrentTable.Columns("RowDesc").Caption = "وصف الوثيقة"
                    GridEX1.CurrentTable.Columns("Sum_BedTot").Caption = "المبلغ المدين"
                    GridEX1.CurrentTable.Columns("Sum_BesTot").Caption = "المبلغ الدائن"
                    GridEX1.CurrentTable.Columns("Count_DocD").Caption = "عدد من العناصر"
                    GridEX1.CurrentTable.Columns("AC_Fix_DocHType_ID_N").Caption = "نوع"
                    GridEX1.CurrentTable.Columns("InsertedBy_N").Caption = "مسجلة من قبل"
                    GridEX1.CurrentTable.Columns("UpdatedBy_N").Caption = "حرره"
                    GridEX1.CurrentTable.Columns("FixedBy_N").Caption = "أكدته"
                    GridEX1.CurrentTable.Columns("GN_Fix_Systems_ID_N").Caption = "اسم النظام"
                    GridEX1.CurrentTable.Columns("AC_AcceptDocLevel_ID_N").Caption = "المستوى المعتمد"
                    GridEX1.CurrentTable.Columns("ADH_InsertedBy_N").Caption = "التي وافقت عليها"
                    GridEX1.CurrentTable.Columns("ADH_FDateInsert").Caption = "موعد تأكيد"
                    GridEX1.CurrentTable.Columns("ADH_FTimeInsert").Caption = "تؤكد مرة"

                    cboBalanceFilter.Items(0).Text = "جميع الوثائق"
                    cboBalanceFilter.Items(1).Text = "متوازن"
                    cboBalanceFilter.Items(2).Text = "لا المتوازن"

                    GridEX1.GroupByBoxInfoText = "اسحب رأس العمود إلى هنا مجموعة حسب هذا العمود."
                    GridEX1.RecordNavigatorText = "سجل|من"

                    AC_ucFarsiDateAccounting1.ApplyLanguage()
                    AC_ucDocNumberAccounting1.ApplyLanguage()

            End Select
        Catch ex As System.Exception
        End Try
    End Sub

#End Region

End Class
