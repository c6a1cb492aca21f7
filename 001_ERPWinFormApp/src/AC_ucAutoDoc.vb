' Embeds an editable view of the accounting voucher that an automatic document produced,
' identified by an auto-document type and source ID that the host sets before calling
' UserControl_Load. Loading looks up the voucher header, fills read-only header fields, and fills
' the grid with the voucher lines. It also applies the host's edit permissions and restores the
' saved header-panel layout. Grid edits only change the grid until the host checks IsValid_DocData
' and then calls Save_Data inside its own connection and transaction. Button clicks that need host
' logic are passed on as events.
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common
Imports ERP_DatabaseLayer.Accounting

Public Class AC_ucAutoDoc

    ''' <summary>
    ''' Together with AutoDocID_, selects which voucher and lines are loaded; SHOW_INFO_DocH and
    ''' SHOW_INFO_DocD both read these two fields, so set them before UserControl_Load or
    ''' RefreshData.
    ''' </summary>
    Private AC_Fix_AutoDoc_ID_ As Enums.AC_Fix_AutoDoc = 0
    Private AutoDocID_ As Long = -1
    ''' <summary>
    ''' Header ID found by SHOW_INFO_DocH; -1 means no voucher is loaded, and IsValid_DocData
    ''' rejects that state. Only this class writes it, because the property is read-only.
    ''' </summary>
    Private AC_DocH_ID_ As Long = -1

    ''' <summary>
    ''' Master switch read by Set_AllowEdit: while False, the per-column flags below have no effect.
    ''' The flags are only applied when Set_AllowEdit runs inside UserControl_Load, so changing them
    ''' later does not alter the grid.
    ''' </summary>
    Private AllowEditInGrid_ As Boolean = False
    Private AllowEditAC_AccountTree_ID_ As Boolean = False
    Private AllowEditAC_ExpenseCenter_ID_ As Boolean = False
    Private AllowEditAC_Project_ID_ As Boolean = False
    Private AllowEditAC_AccountFloat_ID_ As Boolean = False
    Private AllowEditBedTot_ As Boolean = False
    Private AllowEditBesTot_ As Boolean = False
    Private AllowEditRowDesc_ As Boolean = False

    Public Property AC_Fix_AutoDoc_ID() As Enums.AC_Fix_AutoDoc
        Get
            Return (Me.AC_Fix_AutoDoc_ID_)
        End Get
        Set(ByVal value As Enums.AC_Fix_AutoDoc)
            Me.AC_Fix_AutoDoc_ID_ = value
        End Set
    End Property

    Public Property AutoDocID() As Long
        Get
            Return (Me.AutoDocID_)
        End Get
        Set(ByVal value As Long)
            Me.AutoDocID_ = value
        End Set
    End Property

    Public ReadOnly Property AC_DocH_ID() As Long
        Get
            Return (Me.AC_DocH_ID_)
        End Get
    End Property

    Public Property AllowEditInGrid() As Boolean
        Get
            Return (Me.AllowEditInGrid_)
        End Get
        Set(ByVal value As Boolean)
            Me.AllowEditInGrid_ = value
        End Set
    End Property

    Public Property AllowEditAC_AccountTree_ID() As Boolean
        Get
            Return (Me.AllowEditAC_AccountTree_ID_)
        End Get
        Set(ByVal value As Boolean)
            Me.AllowEditAC_AccountTree_ID_ = value
        End Set
    End Property

    Public Property AllowEditAC_ExpenseCenter_ID() As Boolean
        Get
            Return (Me.AllowEditAC_ExpenseCenter_ID_)
        End Get
        Set(ByVal value As Boolean)
            Me.AllowEditAC_ExpenseCenter_ID_ = value
        End Set
    End Property

    Public Property AllowEditAC_Project_ID() As Boolean
        Get
            Return (Me.AllowEditAC_Project_ID_)
        End Get
        Set(ByVal value As Boolean)
            Me.AllowEditAC_Project_ID_ = value
        End Set
    End Property

    Public Property AllowEditAC_AccountFloat_ID() As Boolean
        Get
            Return (Me.AllowEditAC_AccountFloat_ID_)
        End Get
        Set(ByVal value As Boolean)
            Me.AllowEditAC_AccountFloat_ID_ = value
        End Set
    End Property

    Public Property AllowEditBedTot() As Boolean
        Get
            Return (Me.AllowEditBedTot_)
        End Get
        Set(ByVal value As Boolean)
            Me.AllowEditBedTot_ = value
        End Set
    End Property

    Public Property AllowEditBesTot() As Boolean
        Get
            Return (Me.AllowEditBesTot_)
        End Get
        Set(ByVal value As Boolean)
            Me.AllowEditBesTot_ = value
        End Set
    End Property

    Public Property AllowEditRowDesc() As Boolean
        Get
            Return (Me.AllowEditRowDesc_)
        End Get
        Set(ByVal value As Boolean)
            Me.AllowEditRowDesc_ = value
        End Set
    End Property

    Public ReadOnly Property IsValid_DocData() As Boolean
        Get
            ' Each failed check calls Exit Property, which returns the Boolean default False. So
            ' only a run that passes every check reaches the True result.
            Dim Dt_ As DataTable
            Dim INT_FinancialYearId As Long
            Dim IsValid As Boolean = False

            ' In the designer no database is available, so the property reports False without
            ' querying.
            If Me.DesignMode Then
                Exit Property
            End If
            Dim DocHClass As AC_DocH = New AC_DocH()
            ' The header is re-read here so the financial-year check uses stored data rather than
            ' the text boxes. If no row comes back, the year stays -1 and fails the next
            ' comparison.
            Dt_ = DocHClass.Select_By_RowID(Me.AC_DocH_ID_)
            INT_FinancialYearId = -1
            If Dt_.Rows.Count > 0 Then
                INT_FinancialYearId = GetNumericValue(Dt_.Rows(0)("AC_FinancialYear_ID"), -1)
            End If
            If Me.AC_DocH_ID_ = -1 Then
                Msg.Err("سندی انتخاب نشده است", "خطا")
                Me.txtDocNo.Focus()
                Exit Property
            End If

            ' Vouchers from a year other than the current one are refused, so edits are limited to
            ' the current financial year.
            If INT_FinancialYearId <> PublicVariables.CurrentFinancialYearInfo_.RowID Then
                Msg.Err("سند انتخاب شده مربوط به دوره مالی جاری نمی باشد امکان ویرایش وجود ندارد", "خطا")
                Me.txtDocNo.Focus()
                Exit Property
            End If

            ' Stops validation while another session holds the lock record on this voucher header.
            If ERP_DatabaseLayer.General.Functions.IsLocked(Enums.GN_Fix_LockedRecordsType.AC_DocH, Me.AC_DocH_ID_, False) Then
                Msg.Err("سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد", "خطا")
                Exit Property
            End If

            Dim INT As Long

            ' Every grid line must carry an account. The first line without one becomes the
            ' current row, so the user sees which line needs fixing.
            For I As Integer = 0 To Me.GridEX1.RowCount - 1
                INT = GetNumericValue(Me.GridEX1.GetRow(I).Cells("AC_AccountTree_ID").Value, -1)
                If INT = -1 Then
                    Me.GridEX1.MoveTo(I)
                    Msg.Err("حسابی انتخاب نشده است", "خطا")
                    Exit Property
                End If
            Next
            IsValid = True

            Return (IsValid)
        End Get
    End Property

    ''' <summary>
    ''' The getter reads the button's live visibility, so the backing field only mirrors the control
    ''' and is never the source of truth.
    ''' </summary>
    Private btnPreferAccountTreesBySystem_Visible_ As Boolean
    Public Property btnPreferAccountTreesBySystem_Visible() As Boolean
        Get
            btnPreferAccountTreesBySystem_Visible_ = Me.btnPreferAccountTreesBySystem.Visible
            Return (btnPreferAccountTreesBySystem_Visible_)
        End Get
        Set(ByVal value As Boolean)
            btnPreferAccountTreesBySystem_Visible_ = value
            Me.btnPreferAccountTreesBySystem.Visible = value
        End Set
    End Property

    Private btnReCreateAutoDoc_Visible_ As Boolean
    Public Property btnReCreateAutoDoc_Visible() As Boolean
        Get
            btnReCreateAutoDoc_Visible_ = Me.btnReCreateAutoDoc.Visible
            Return (btnReCreateAutoDoc_Visible_)
        End Get
        Set(ByVal value As Boolean)
            Me.btnReCreateAutoDoc.Visible = value
            btnReCreateAutoDoc_Visible_ = value
        End Set
    End Property

    ''' <summary>
    ''' Raised to the host without any handling here; the host decides how to fill accounts or
    ''' rebuild the document.
    ''' </summary>
    Public Event PreferAccountTreesBySystem_Click()
    Public Event ReCreateAutoDoc_Click()
    ''' <summary>
    ''' Keeps debit (BedTot) and credit (BesTot) mutually exclusive on a line. The column just
    ''' edited wins, and any negative value, including the -1 fallback, is clamped to 0. Example:
    ''' the line holds BedTot 0 and BesTot 300, and the user types 500 into BedTot. BesTot becomes
    ''' 0, so the line ends up as 500/0.
    ''' </summary>
    Private Sub GridEX1_CellUpdated(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.CellUpdated
        Dim BedTot As Decimal
        Dim BesTot As Decimal
        Dim Key As String

        Key = e.Column.Key.ToUpper
        Select Case Key
            Case "BedTot".ToUpper
                BedTot = GetNumericValue(GridEX1.CurrentRow.Cells("BedTot").Value, -1)
                BesTot = GetNumericValue(GridEX1.CurrentRow.Cells("BesTot").Value, -1)
                If BedTot < 0 Then BedTot = 0
                If BesTot < 0 Then BesTot = 0
                ' Only a positive debit clears the credit. Entering 0 in BedTot keeps the existing
                ' credit, so the user can clear one side without losing the other.
                If BedTot > 0 Then BesTot = 0

                GridEX1.CurrentRow.BeginEdit()
                GridEX1.CurrentRow.Cells("BedTot").Value = BedTot
                GridEX1.CurrentRow.Cells("BesTot").Value = BesTot
                GridEX1.CurrentRow.EndEdit()

            Case "BesTot".ToUpper
                BedTot = GetNumericValue(GridEX1.CurrentRow.Cells("BedTot").Value, -1)
                BesTot = GetNumericValue(GridEX1.CurrentRow.Cells("BesTot").Value, -1)
                If BedTot < 0 Then BedTot = 0
                If BesTot < 0 Then BesTot = 0
                ' Mirror of the debit rule: a positive credit clears the debit.
                If BesTot > 0 Then BedTot = 0

                GridEX1.CurrentRow.BeginEdit()
                GridEX1.CurrentRow.Cells("BedTot").Value = BedTot
                GridEX1.CurrentRow.Cells("BesTot").Value = BesTot
                GridEX1.CurrentRow.EndEdit()

        End Select
    End Sub

    ''' <summary>
    ''' Handles the picker buttons in the grid. Each branch writes the chosen ID together with its
    ''' code (_C) and name (_N) cells in one edit, so the three stay consistent. Cancelling a picker
    ''' leaves the row untouched.
    ''' </summary>
    Private Sub GridEX1_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick

        ' The pickers write into CurrentRow, so there must be a real data row to receive the
        ' selection.
        If Me.GridEX1.RowCount = 0 Then
            Exit Sub
        End If
        If IsNothing(Me.GridEX1.CurrentRow) = True Then
            Exit Sub
        End If
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If

        Dim RowID As Long = GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1)
        If e.Column.Key.ToUpper = "btnAC_AccountTree_ID".ToUpper Then
            ' Restricted to active, last-level nodes, so only leaf accounts can be posted; the
            ' expense-center and project pickers below use the same restriction.
            Dim FrmReturn As AC_FrmReturnAccountLastLevel = New AC_FrmReturnAccountLastLevel()
            With FrmReturn
                .IsActive = Enums.IsActive.Yes
                .OnlyShowLastNodes = True
                .ShowDialog()
                If .IsSelected = True Then
                    GridEX1.CurrentRow.BeginEdit()
                    GridEX1.CurrentRow.Cells("AC_AccountTree_ID").Value = .AC_AccountTree_ID
                    GridEX1.CurrentRow.Cells("AC_AccountTree_ID_C").Value = .FullRowCode
                    GridEX1.CurrentRow.Cells("AC_AccountTree_ID_N").Value = .FullRowName
                    GridEX1.CurrentRow.EndEdit()
                End If
                .Dispose()
            End With
        ElseIf e.Column.Key.ToUpper = "btnAC_ExpenseCenter_ID".ToUpper Then
            Dim FrmReturn As AC_FrmReturnExpenseCenterLastLevel = New AC_FrmReturnExpenseCenterLastLevel()
            With FrmReturn
                .IsActive = Enums.IsActive.Yes
                .OnlyShowLastNodes = True
                .ShowDialog()
                If .IsSelected = True Then
                    GridEX1.CurrentRow.BeginEdit()
                    GridEX1.CurrentRow.Cells("AC_ExpenseCenter_ID").Value = .AC_ExpenseCenter_ID
                    GridEX1.CurrentRow.Cells("AC_ExpenseCenter_ID_C").Value = .FullRowCode
                    GridEX1.CurrentRow.Cells("AC_ExpenseCenter_ID_N").Value = .FullRowName
                    GridEX1.CurrentRow.EndEdit()
                End If
                .Dispose()
            End With
        ElseIf e.Column.Key.ToUpper = "btnAC_Project_ID".ToUpper Then
            Dim FrmReturn As AC_FrmReturnProjectLastLevel = New AC_FrmReturnProjectLastLevel()
            With FrmReturn
                .IsActive = Enums.IsActive.Yes
                .OnlyShowLastNodes = True
                .ShowDialog()
                If .IsSelected = True Then
                    GridEX1.CurrentRow.BeginEdit()
                    GridEX1.CurrentRow.Cells("AC_Project_ID").Value = .AC_Project_ID
                    GridEX1.CurrentRow.Cells("AC_Project_ID_C").Value = .FullRowCode
                    GridEX1.CurrentRow.Cells("AC_Project_ID_N").Value = .FullRowName
                    GridEX1.CurrentRow.EndEdit()
                End If
                .Dispose()
            End With

        ElseIf e.Column.Key.ToUpper = "btnAC_AccountFloat_ID".ToUpper Then
            ' Floating accounts use a generic key selector over the AC_AccountFloat table, ordered
            ' by RowCodeSort. A ReturnId of -1 means nothing was chosen.
            Dim FrmForienKeySelector As MelriRia.FrmForienKeySelector = New MelriRia.FrmForienKeySelector()
            With FrmForienKeySelector
                .ConnectionString = PublicVariables.CnString
                .TableName = "AC_AccountFloat"
                .FieldCode = "RowCode"
                .FieldCodeCaption = "کد حساب"
                .FieldDesc = "RowName"
                .FieldDescCaption = "نام حساب شناور"
                .FieldId = "RowID"
                .OrderByField = "RowCodeSort"
                .ShowDialog()
                If .ReturnId <> -1 Then
                    GridEX1.CurrentRow.BeginEdit()
                    GridEX1.CurrentRow.Cells("AC_AccountFloat_ID").Value = .ReturnId
                    GridEX1.CurrentRow.Cells("AC_AccountFloat_ID_C").Value = .ReturnCode
                    GridEX1.CurrentRow.Cells("AC_AccountFloat_ID_N").Value = .ReturnDesc
                    GridEX1.CurrentRow.EndEdit()
                End If
                .Dispose()
            End With
        End If
    End Sub

    ''' <summary>
    ''' The button's tooltip text doubles as the layout state. When it reads ShowDocHInfo, the
    ''' header area is hidden and the grid is enlarged. Show_Hide_DocH_Info, LoadSettings and
    ''' SaveSettings all compare against these exact strings.
    ''' </summary>
    Private Const ShowDocHInfo As String = "نمایش اطلاعات سند"
    Private Const HideDocHInfo As String = "مخفی کردن اطلاعات سند"

    ''' <summary>
    ''' The tooltip is toggled first because Show_Hide_DocH_Info and SaveSettings both read the new
    ''' tooltip to decide the layout and the stored flag.
    ''' </summary>
    Private Sub btnViewHideDocHInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewHideDocHInfo.Click
        If Me.btnViewHideDocHInfo.Tooltip = ShowDocHInfo Then
            Me.btnViewHideDocHInfo.Tooltip = HideDocHInfo
            Me.btnViewHideDocHInfo.Image = My.Resources.navigate_up
        Else
            Me.btnViewHideDocHInfo.Tooltip = ShowDocHInfo
            Me.btnViewHideDocHInfo.Image = My.Resources.navigate_down
        End If
        Show_Hide_DocH_Info()
        SaveSettings()
    End Sub

    Private Sub btnPreferAccountTreesBySystem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreferAccountTreesBySystem.Click
        RaiseEvent PreferAccountTreesBySystem_Click()
    End Sub

    Private Sub btnReCreateAutoDoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReCreateAutoDoc.Click
        RaiseEvent ReCreateAutoDoc_Click()
    End Sub

    ''' <summary>
    ''' All header boxes are cleared and the ID is reset to -1 before the lookup. If the lookup
    ''' finds nothing or throws, no data from a previously loaded voucher remains, and the exception
    ''' is caught and ignored.
    ''' </summary>
    Private Sub SHOW_INFO_DocH()
        Try
            Me.txtDocNo.Text = ""
            Me.txtRowDesc.Text = ""
            Me.txtFDate.Text = ""
            Me.txtAC_Fix_DocHType_ID_N.Text = ""
            Me.txtCountDocD.Text = ""
            Me.txtSumBedTot.Text = ""
            Me.txtSumBesTot.Text = ""
            Me.txtAC_FinancialYear_ID_N.Text = ""
            AC_DocH_ID_ = -1

            Dim DocDClass As AC_DocD = New AC_DocD()
            ' Finds the voucher header from the auto-document type and source ID. This becomes the
            ' ID that IsValid_DocData later checks.
            AC_DocH_ID_ = DocDClass.Get_AC_DocH_ID(Me.AC_Fix_AutoDoc_ID_, Me.AutoDocID_)

            Dim DocHClass As AC_DocH = New AC_DocH()
            Dim Dt As DataTable = New DataTable()

            Dt = DocHClass.Select_By_RowID_FullInfo(AC_DocH_ID_, "")
            If Dt.Rows.Count > 0 Then
                Me.txtAC_FinancialYear_ID_N.Text = GetStringValue(Dt.Rows(0)("AC_FinancialYear_ID_N"), "")
                Me.txtDocNo.Text = GetStringValue(Dt.Rows(0)("DocNo"), "")
                Me.txtRowDesc.Text = GetStringValue(Dt.Rows(0)("RowDesc"), "")
                Me.txtFDate.Text = GetStringValue(Dt.Rows(0)("FDate"), "")
                Me.txtCountDocD.Text = GetStringValue(Dt.Rows(0)("COUNT_DocD"), "")
                Me.txtAC_Fix_DocHType_ID_N.Text = GetStringValue(Dt.Rows(0)("AC_Fix_DocHType_ID_N"), "")
                ' Totals are shown with thousands separators, e.g. 1234567 shows as "1,234,567"; a
                ' missing value appears as the -1 fallback.
                Me.txtSumBedTot.Text = GetNumericValue(Dt.Rows(0)("SUM_BedTot"), -1).ToString("#,##0")
                Me.txtSumBesTot.Text = GetNumericValue(Dt.Rows(0)("SUM_BesTot"), -1).ToString("#,##0")
            End If

            Dt = Nothing
            DocHClass = Nothing
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SHOW_INFO_DocD()
        Try

            ' The loop bound is fixed when the loop starts. Deleting row 0 that many times empties
            ' the grid, because each delete moves the next row up to index 0.
            For I As Integer = 0 To Me.GridEX1.RowCount - 1
                Me.GridEX1.GetRow(0).Delete()
            Next

            Dim DocDClass As AC_DocD = New AC_DocD()
            Dim Dt As DataTable

            Dt = DocDClass.Select_AutoDoc_Articles(AC_Fix_AutoDoc_ID_, AutoDocID_, "")
            For I As Integer = 0 To Dt.Rows.Count - 1
                Me.GridEX1.AddItem()

                With Me.GridEX1.GetRow(I)
                    .BeginEdit()

                    .Cells("RowID").Value = GetNumericValue(Dt.Rows(I)("RowID"), -1)
                    .Cells("AC_AccountFloat_ID").Value = GetNumericValue(Dt.Rows(I)("AC_AccountFloat_ID"), -1)
                    .Cells("AC_AccountTree_ID").Value = GetNumericValue(Dt.Rows(I)("AC_AccountTree_ID"), -1)
                    .Cells("AC_ExpenseCenter_ID").Value = GetNumericValue(Dt.Rows(I)("AC_ExpenseCenter_ID"), -1)
                    .Cells("AC_Project_ID").Value = GetNumericValue(Dt.Rows(I)("AC_Project_ID"), -1)
                    .Cells("BedTot").Value = GetNumericValue(Dt.Rows(I)("BedTot"), -1)
                    .Cells("BesTot").Value = GetNumericValue(Dt.Rows(I)("BesTot"), -1)
                    .Cells("RowDesc").Value = GetStringValue(Dt.Rows(I)("RowDesc"), "")
                    ' AutoDoc_Recognition, AutoDocID and AC_Fix_AutoDoc_ID are kept in the row
                    ' because Save_Data uses them to locate the stored line. The
                    ' Update_..._ForOneRow methods match rows by AutoDoc_Recognition.
                    .Cells("AutoDoc_Recognition").Value = GetNumericValue(Dt.Rows(I)("AutoDoc_Recognition"), -1)
                    .Cells("AutoDocID").Value = GetNumericValue(Dt.Rows(I)("AutoDocID"), -1)
                    .Cells("AC_Fix_AutoDoc_ID").Value = GetNumericValue(Dt.Rows(I)("AC_Fix_AutoDoc_ID"), -1)
                    .Cells("AC_AccountTree_ID_C").Value = GetStringValue(Dt.Rows(I)("AC_AccountTree_ID_C"), "")
                    .Cells("AC_AccountTree_ID_N").Value = GetStringValue(Dt.Rows(I)("AC_AccountTree_ID_N"), "")
                    .Cells("AC_ExpenseCenter_ID_C").Value = GetStringValue(Dt.Rows(I)("AC_ExpenseCenter_ID_C"), "")
                    .Cells("AC_ExpenseCenter_ID_N").Value = GetStringValue(Dt.Rows(I)("AC_ExpenseCenter_ID_N"), "")
                    .Cells("AC_Project_ID_C").Value = GetStringValue(Dt.Rows(I)("AC_Project_ID_C"), "")
                    .Cells("AC_Project_ID_N").Value = GetStringValue(Dt.Rows(I)("AC_Project_ID_N"), "")
                    .Cells("AC_AccountFloat_ID_C").Value = GetStringValue(Dt.Rows(I)("AC_AccountFloat_ID_C"), "")
                    .Cells("AC_AccountFloat_ID_N").Value = GetStringValue(Dt.Rows(I)("AC_AccountFloat_ID_N"), "")

                    .EndEdit()
                End With

            Next

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' First locks every editable column and hides every picker button, then reopens only what the
    ''' flags allow. Running it again with different flags therefore never leaves old permissions
    ''' behind.
    ''' </summary>
    Private Sub Set_AllowEdit()
        Try

            Me.GridEX1.CurrentTable.Columns("BedTot").EditType = Janus.Windows.GridEX.EditType.NoEdit
            Me.GridEX1.CurrentTable.Columns("BesTot").EditType = Janus.Windows.GridEX.EditType.NoEdit
            Me.GridEX1.CurrentTable.Columns("RowDesc").EditType = Janus.Windows.GridEX.EditType.NoEdit
            Me.GridEX1.CurrentTable.Columns("btnAC_AccountTree_ID").Visible = False
            Me.GridEX1.CurrentTable.Columns("btnAC_ExpenseCenter_ID").Visible = False
            Me.GridEX1.CurrentTable.Columns("btnAC_Project_ID").Visible = False
            Me.GridEX1.CurrentTable.Columns("btnAC_AccountFloat_ID").Visible = False

            If Me.AllowEditInGrid_ = False Then
                Exit Sub
            End If

            Me.GridEX1.CurrentTable.Columns("btnAC_AccountTree_ID").Visible = Me.AllowEditAC_AccountTree_ID_
            Me.GridEX1.CurrentTable.Columns("btnAC_ExpenseCenter_ID").Visible = Me.AllowEditAC_ExpenseCenter_ID
            Me.GridEX1.CurrentTable.Columns("btnAC_Project_ID").Visible = Me.AllowEditAC_Project_ID_
            Me.GridEX1.CurrentTable.Columns("btnAC_AccountFloat_ID").Visible = Me.AllowEditAC_AccountFloat_ID_

            ' Debit, credit and description become text-box editable only when both the master
            ' switch and their own flag are True.
            If Me.AllowEditBedTot_ = True Then
                Me.GridEX1.CurrentTable.Columns("BedTot").EditType = Janus.Windows.GridEX.EditType.TextBox
            End If
            If Me.AllowEditBesTot_ = True Then
                Me.GridEX1.CurrentTable.Columns("BesTot").EditType = Janus.Windows.GridEX.EditType.TextBox
            End If
            If Me.AllowEditRowDesc_ = True Then
                Me.GridEX1.CurrentTable.Columns("RowDesc").EditType = Janus.Windows.GridEX.EditType.TextBox
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The grid is stretched over PanelMax to cover the header fields, or shrunk to PanelMin to
    ''' reveal them. BringToFront is needed only in the enlarged case so the grid sits above the
    ''' header controls.
    ''' </summary>
    Private Sub Show_Hide_DocH_Info()
        Select Case Me.btnViewHideDocHInfo.Tooltip
            Case ShowDocHInfo
                Me.GridEX1.Top = Me.PanelMax.Top
                Me.GridEX1.Height = Me.PanelMax.Height
                Me.GridEX1.BringToFront()
            Case HideDocHInfo
                Me.GridEX1.Top = Me.PanelMin.Top
                Me.GridEX1.Height = Me.PanelMin.Height
        End Select
    End Sub

    ''' <summary>
    ''' Called by the host instead of a Load event, after it has set the document keys and
    ''' permission flags. LoadSettings must come before Show_Hide_DocH_Info so the layout follows
    ''' the restored tooltip state.
    ''' </summary>
    Public Sub UserControl_Load()
        Set_AllowEdit()
        SHOW_INFO_DocH()
        SHOW_INFO_DocD()
        LoadSettings()
        Show_Hide_DocH_Info()
    End Sub

    ''' <summary>
    ''' Reloads header and lines for the current keys. It does not reapply permissions or layout,
    ''' which stay as UserControl_Load set them.
    ''' </summary>
    Public Sub RefreshData()
        SHOW_INFO_DocH()
        SHOW_INFO_DocD()
    End Sub

    ''' <summary>
    ''' Writes every grid line back through the caller's connection and transaction. On the first
    ''' failed update it returns False, with earlier lines already sent within that transaction, so
    ''' committing or rolling back is up to the caller. An exception's message is stored in
    ''' PublicVariables.Err_.ErrDesc for the caller.
    ''' </summary>
    Public Function Save_Data(ByVal cn_ As SqlClient.SqlConnection _
                                        , ByVal tran_ As SqlClient.SqlTransaction _
                                        ) As Boolean
        Dim IsSaved As Boolean = False
        Try
            Dim AC_DocD_ClassLocal As AC_DocD = New AC_DocD(tran_, cn_)

            Dim AC_Fix_AutoDoc_ID__ As Long
            Dim AutoDoc_Recognition__ As Long
            Dim AutoDocID__ As Long
            Dim AC_DocD_ID__ As Long
            For I As Integer = 0 To Me.GridEX1.RowCount - 1
                AC_Fix_AutoDoc_ID__ = GetNumericValue(Me.GridEX1.GetRow(I).Cells("AC_Fix_AutoDoc_ID").Value, -1)
                AutoDoc_Recognition__ = GetNumericValue(Me.GridEX1.GetRow(I).Cells("AutoDoc_Recognition").Value, -1)
                AutoDocID__ = GetNumericValue(Me.GridEX1.GetRow(I).Cells("AutoDocID").Value, -1)
                ' The stored line ID is resolved from the three auto-document keys rather than
                ' taken from the grid's RowID cell.
                AC_DocD_ID__ = AC_DocD_ClassLocal.Get_RowID(AC_Fix_AutoDoc_ID__, AutoDocID__, AutoDoc_Recognition__)
                If AC_DocD_ClassLocal.Update_(AC_DocD_ID__ _
                                              , GetNumericValue(Me.GridEX1.GetRow(I).Cells("AC_AccountTree_ID").Value, -1) _
                                              , GetNumericValue(Me.GridEX1.GetRow(I).Cells("AC_AccountFloat_ID").Value, -1) _
                                              , GetNumericValue(Me.GridEX1.GetRow(I).Cells("AC_ExpenseCenter_ID").Value, -1) _
                                              , GetNumericValue(Me.GridEX1.GetRow(I).Cells("AC_Project_ID").Value, -1) _
                                              , GetNumericValue(Me.GridEX1.GetRow(I).Cells("BedTot").Value, -1) _
                                              , GetNumericValue(Me.GridEX1.GetRow(I).Cells("BesTot").Value, -1) _
                                              , GetStringValue(Me.GridEX1.GetRow(I).Cells("RowDesc").Value, "") _
                                              ) = False Then
                    Exit Function
                End If
            Next

            IsSaved = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try

        Return (IsSaved)
    End Function

    ''' <summary>
    ''' Sets the account on every grid row whose AutoDoc_Recognition matches, so more than one row
    ''' can change. The account's full code and name are looked up once per matching row. If the
    ''' lookup finds nothing, the ID is still set with empty code and name. Only the grid changes;
    ''' the database is written by Save_Data. Returns True unless an exception occurs.
    ''' </summary>
    Public Function Update_AC_AccountTree_ID_ForOneRow(ByVal AutoDoc_Recognition__ As Long _
                                                        , ByVal AC_AccountTree_ID__ As Long _
                                                        ) As Boolean
        Dim IsSaved As Boolean = False
        Try

            For I As Integer = 0 To Me.GridEX1.RowCount - 1
                If GetNumericValue(Me.GridEX1.GetRow(I).Cells("AutoDoc_Recognition").Value, -1) = AutoDoc_Recognition__ Then
                    Dim AC_AccountTree_Class As AC_AccountTree = New AC_AccountTree()
                    Dim Dt As DataTable = AC_AccountTree_Class.Select_By_RowID(AC_AccountTree_ID__)
                    Dim FullRowCode__ As String = ""
                    Dim FullRowName__ As String = ""
                    If Dt.Rows.Count > 0 Then
                        FullRowCode__ = GetStringValue(Dt.Rows(0)("FullRowCode"), "")
                        FullRowName__ = GetStringValue(Dt.Rows(0)("FullRowName"), "")
                    End If
                    Me.GridEX1.GetRow(I).BeginEdit()
                    Me.GridEX1.GetRow(I).Cells("AC_AccountTree_ID").Value = AC_AccountTree_ID__
                    Me.GridEX1.GetRow(I).Cells("AC_AccountTree_ID_C").Value = FullRowCode__
                    Me.GridEX1.GetRow(I).Cells("AC_AccountTree_ID_N").Value = FullRowName__
                    Me.GridEX1.GetRow(I).EndEdit()
                End If
            Next

            IsSaved = True
        Catch ex As Exception
        End Try

        Return (IsSaved)
    End Function

    ''' <summary>
    ''' Same matching rule as the account-tree version, but reads RowCode and RowName from the
    ''' floating-account record for the code and name cells.
    ''' </summary>
    Public Function Update_AC_AccountFloat_ID_ForOneRow(ByVal AutoDoc_Recognition__ As Long _
                                                        , ByVal AC_AccountFloat_ID__ As Long _
                                                        ) As Boolean
        Dim IsSaved As Boolean = False
        Try

            For I As Integer = 0 To Me.GridEX1.RowCount - 1
                If GetNumericValue(Me.GridEX1.GetRow(I).Cells("AutoDoc_Recognition").Value, -1) = AutoDoc_Recognition__ Then
                    Dim AC_AccountFloat_Class As AC_AccountFloat = New AC_AccountFloat()
                    Dim Dt As DataTable = AC_AccountFloat_Class.Select_By_RowID(AC_AccountFloat_ID__)
                    Dim FullRowCode__ As String = ""
                    Dim FullRowName__ As String = ""
                    If Dt.Rows.Count > 0 Then
                        FullRowCode__ = GetStringValue(Dt.Rows(0)("RowCode"), "")
                        FullRowName__ = GetStringValue(Dt.Rows(0)("RowName"), "")
                    End If
                    Me.GridEX1.GetRow(I).BeginEdit()
                    Me.GridEX1.GetRow(I).Cells("AC_AccountFloat_ID").Value = AC_AccountFloat_ID__
                    Me.GridEX1.GetRow(I).Cells("AC_AccountFloat_ID_C").Value = FullRowCode__
                    Me.GridEX1.GetRow(I).Cells("AC_AccountFloat_ID_N").Value = FullRowName__
                    Me.GridEX1.GetRow(I).EndEdit()
                End If
            Next

            IsSaved = True
        Catch ex As Exception
        End Try

        Return (IsSaved)
    End Function

    ''' <summary>
    ''' Restores the tooltip and arrow image from the stored flag. True maps to the ShowDocHInfo
    ''' state, the enlarged-grid layout. This method only sets the state; Show_Hide_DocH_Info
    ''' applies it afterwards.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            ClsGeneral.SetDatagridviewStyle(GridEX1)
            If Settings_Accounting.Default.ShowDocHInfoInUserControlAutoDoc = True Then
                Me.btnViewHideDocHInfo.Tooltip = ShowDocHInfo
                Me.btnViewHideDocHInfo.Image = My.Resources.navigate_down
            Else
                Me.btnViewHideDocHInfo.Tooltip = HideDocHInfo
                Me.btnViewHideDocHInfo.Image = My.Resources.navigate_up
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Persists the current tooltip state immediately, so the layout choice survives restarts; any
    ''' save error is ignored.
    ''' </summary>
    Private Sub SaveSettings()
        Try
            If Me.btnViewHideDocHInfo.Tooltip = ShowDocHInfo Then
                Settings_Accounting.Default.ShowDocHInfoInUserControlAutoDoc = True
            Else
                Settings_Accounting.Default.ShowDocHInfoInUserControlAutoDoc = False
            End If
            Settings_Accounting.Default.Save()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SetUserAccess()
    End Sub

End Class
