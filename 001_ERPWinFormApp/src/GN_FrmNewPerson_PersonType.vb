' Provides a dialog that adds, edits or views one link between a person and a person type,
' together with that link's category choices shown in a grid. On load, the form reads the mode and
' row fields set by the caller, resolves the person type, configures the person picker, sets up
' the controls for the mode and fills the grid with one row per category type. Saving validates,
' then writes the link row and replaces each category link inside one SQL transaction. After
' saving, it either closes or clears for the next entry, and refreshes the calling list form if it
' is still visible.
Imports WelmeviaLibrary
Imports ERP_Common
Imports ERP_DatabaseLayer

Public Class GN_FrmNewPerson_PersonType

    ''' <summary>
    ''' Set by the caller before Show. Insert is the default, so a caller that sets nothing gets an
    ''' empty add form.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.Insert
    ''' <summary>
    ''' Key of the link row being edited or viewed. It stays -1 in Insert mode and is passed as-is
    ''' to the uniqueness checks and to the grid lookups.
    ''' </summary>
    Public RowID_ As Long = -1
    ''' <summary>
    ''' Optional list form to refresh after a save. Only a GN_FrmSelectPerson_PersonType instance
    ''' gets refreshed; any other form is ignored.
    ''' </summary>
    Public CalledForm_ As System.Windows.Forms.Form = Nothing
    ''' <summary>
    ''' Supplied by the caller for Insert. In Edit and View it is overwritten from the stored row,
    ''' so the caller's value does not matter there.
    ''' </summary>
    Public GN_Fix_PersonType_ID_ As Long = -1
    ''' <summary>
    ''' Fragment used to build the window title, chosen from the person type id in
    ''' SET_FormMode_GN_Fix_PersonType_ID. It stays empty for an id that no case matches.
    ''' </summary>
    Private PartOfFormName_ As String = ""

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' Shortcuts go through PerformClick, so a disabled button ignores its key. In View mode, for
    ''' example, F2 and F3 do nothing.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()
            Case Keys.F2
                btnSaveAndNew.PerformClick()
            Case Keys.F3
                btnSaveAndClose.PerformClick()
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Enter is swallowed so it does not beep, and a TAB is sent instead, which moves focus to the
    ''' next control.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowCode.KeyDown, txtRowDesc.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

    ''' <summary>
    ''' The guards stop the handler when the grid has no usable current row, for example when it is
    ''' empty or only the new-row placeholder is current.
    ''' </summary>
    Private Sub GridEX1_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' The grid's RowID is the category type of the clicked row. It restricts the selector to
        ' that type's active categories, despite the local variable's name.
        Dim GN_Fix_PersonType_ID As Long = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D))

        ' Both picker branches write FullRowCode to the _C cell and FullRowName to the _N cell,
        ' because their code and description fields are swapped. Only the column the selector
        ' shows first changes. So clicking _N with a category whose code is 12 and name is X still
        ' gives _C=12 and _N=X.
        Select Case e.Column.Key.ToUpper
            Case "GN_PersonCategory_ID_C".ToUpper
                If FormMode_ = Enums.FrmNewEditModes.View Then Exit Sub

                Dim FrmForienKeySelector As New MelriRia.FrmForienKeySelector
                With FrmForienKeySelector
                    .ConnectionString = PublicVariables.CnString
                    .TableName = "GN_PersonCategory"
                    .FieldCode = "FullRowName"
                    .FieldDesc = "FullRowCode"
                    .FieldCodeCaption = "نام طبقه بندی"
                    .FieldDescCaption = "کد طبقه بندی"
                    .FieldId = "RowID"
                    .WhereClause = "(GN_PersonCategoryType_ID = " & GN_Fix_PersonType_ID & " ) and (IsActive=1)" & vbCrLf
                    '----------------------------------
                    .OrderByField = "FullRowCode"
                    '----------------------------------
                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                        GridEX1.CurrentRow.BeginEdit()
                        GridEX1.CurrentRow.Cells("GN_PersonCategory_ID").Value = .ReturnId
                        GridEX1.CurrentRow.Cells("GN_PersonCategory_ID_C").Value = .ReturnDesc
                        GridEX1.CurrentRow.Cells("GN_PersonCategory_ID_N").Value = .ReturnCode
                        GridEX1.CurrentRow.EndEdit()
                    End If
                End With
            Case "GN_PersonCategory_ID_N".ToUpper
                If FormMode_ = Enums.FrmNewEditModes.View Then Exit Sub

                Dim FrmForienKeySelector As New MelriRia.FrmForienKeySelector
                With FrmForienKeySelector
                    .ConnectionString = PublicVariables.CnString
                    .TableName = "GN_PersonCategory"
                    .FieldCode = "FullRowCode"
                    .FieldDesc = "FullRowName"
                    .FieldCodeCaption = "کد طبقه بندی"
                    .FieldDescCaption = "نام طبقه بندی"
                    .FieldId = "RowID"
                    .WhereClause = "(GN_PersonCategoryType_ID = " & GN_Fix_PersonType_ID & " ) and (IsActive=1)" & vbCrLf
                    '----------------------------------
                    .OrderByField = "FullRowCode"
                    '----------------------------------
                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                        GridEX1.CurrentRow.BeginEdit()
                        GridEX1.CurrentRow.Cells("GN_PersonCategory_ID").Value = .ReturnId
                        GridEX1.CurrentRow.Cells("GN_PersonCategory_ID_C").Value = .ReturnCode
                        GridEX1.CurrentRow.Cells("GN_PersonCategory_ID_N").Value = .ReturnDesc
                        GridEX1.CurrentRow.EndEdit()
                    End If
                End With
            ' A category id of -1 marks "no category". On save, the old link for this type is
            ' deleted and nothing new is inserted, which removes the choice.
            Case "btnRemoveGN_PersonCategory".ToUpper
                If FormMode_ = Enums.FrmNewEditModes.View Then Exit Sub

                GridEX1.CurrentRow.BeginEdit()
                GridEX1.CurrentRow.Cells("GN_PersonCategory_ID").Value = -1
                GridEX1.CurrentRow.Cells("GN_PersonCategory_ID_C").Value = ""
                GridEX1.CurrentRow.Cells("GN_PersonCategory_ID_N").Value = ""
                GridEX1.CurrentRow.EndEdit()
        End Select
    End Sub

#Region "ThisForm_Methods"
    ''' <summary>
    ''' Saving stops silently at the first failed validation or database step. The failing step has
    ''' already shown its own message.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Validating_() = False Then Exit Sub

        Select Case FormMode_
            Case Enums.FrmNewEditModes.Insert
                If INSERT_() = False Then Exit Sub
            Case Enums.FrmNewEditModes.Edit
                If UPDATE_() = False Then Exit Sub
        End Select

        ' Me.Close runs before the refresh below, so the calling list is refreshed even on
        ' save-and-close.
        If IsCloseAfterSave_ = True Then Me.Close() Else CLEAR_DATA_()

        '----------------------------------------------------
        If IsNothing(CalledForm_) = False Then
            If TypeOf CalledForm_ Is GN_FrmSelectPerson_PersonType Then
                Dim FrmSelectPerson_PersonType As GN_FrmSelectPerson_PersonType = CalledForm_

                If FrmSelectPerson_PersonType.Visible Then
                    FrmSelectPerson_PersonType.Fill_Grid()
                    ' After Fill_Grid rebuilds the list, the edited row is located again by RowID_
                    ' so the caller's selection stays on it. Inserts skip this because RowID_ is
                    ' still -1.
                    If FormMode_ = Enums.FrmNewEditModes.Edit Then
                        FrmSelectPerson_PersonType.GridEX1.Find(FrmSelectPerson_PersonType.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Normalizes the two text boxes in place, so the user sees the cleaned text whether or not
    ''' validation passes. Checks stop at the first failure, which shows a message and focuses the
    ''' offending control.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim GN_Person_GN_Fix_PersonType As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType

        txtRowCode.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowCode.Text.Trim)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)

        txtRowCode.Text = WelmeviaValidation.Validating.GetFarsi(txtRowCode.Text)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)

        If ucfGN_Person.ReturnId = -1 Then
            Msg.Err("شخص را انتخاب کنید", "خطا") : ucfGN_Person.Focus() : Return False
        End If
        If txtRowCode.Text.Trim = "" Then
            Msg.Err("کد را وارد کنید", "خطا") : txtRowCode.Focus() : Return False
        End If
        ' The code must pass, in order: numeric, greater than zero, and digits only. For example,
        ' "1.5" passes IsNumeric but fails the regex check, while "007" passes all three.
        If IsNumeric(txtRowCode.Text) = False Then
            Msg.Err("کد صحیح نمی باشد", "خطا") : txtRowCode.Focus() : Return False
        End If
        If txtRowCode.Text <= 0 Then
            Msg.Err("کد صحیح نمی باشد", "خطا") : txtRowCode.Focus() : Return False
        End If
        If txtRowCode.Text.Trim.Contains(".") OrElse Not System.Text.RegularExpressions.Regex.IsMatch(txtRowCode.Text.Trim, "^\d+$") Then
            Msg.Err("کد صحیح نمی باشد", "خطا") : txtRowCode.Focus() : Return False
        End If


        ' Uniqueness of the code is checked within the current person type. RowID_ is passed as
        ' well (-1 on insert).
        If GN_Person_GN_Fix_PersonType.IsUnique_RowCode(txtRowCode.Text, GN_Fix_PersonType_ID_, RowID_) = False Then
            Msg.Err("کد تکراری می باشد", "خطا") : txtRowCode.Focus() : Return False
        End If

        ' A person may appear only once per person type. In Edit the picker button is disabled, so
        ' this mainly guards inserts.
        If GN_Person_GN_Fix_PersonType.IsUnique_GN_Person_ID(ucfGN_Person.ReturnId, GN_Fix_PersonType_ID_, RowID_) = False Then
            Msg.Err("شخص تکراری می باشد", "خطا") : ucfGN_Person.Focus() : Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' The link row and all category links are written inside one transaction. If any step fails, a
    ''' jump to Err_Sql skips Commit, and closing the connection ends the transaction uncommitted.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim Result As Boolean = False
        PublicVariables.Err_.ClearErr()

        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Tr As SqlClient.SqlTransaction

        Try
            Cn.Open()
            Tr = Cn.BeginTransaction

            Dim GN_Person_GN_Fix_PersonType As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType(Tr, Cn)
            Dim GN_PFPT_PC As New ERP_DatabaseLayer.General.GN_PFPT_PC(Tr, Cn)

            ' A fresh unique identifier is stored with the new row so that its generated RowID can
            ' be read back afterwards.
            Dim NewUniqueIdentifier As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            If GN_Person_GN_Fix_PersonType.Insert_(ucfGN_Person.ReturnId, GN_Fix_PersonType_ID_, txtRowCode.Text, txtRowDesc.Text, NewUniqueIdentifier) = False Then GoTo Err_Sql

            Dim RowID As Long = ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("GN_Person_GN_Fix_PersonType", NewUniqueIdentifier)

            Dim Temp_iRow As Integer
            Dim Temp_GN_PersonCategoryType_ID As Long
            Dim Temp_GN_PersonCategory_ID As Long
            ' For each category type row in the grid, any existing link for that type is deleted
            ' first. A new link is then inserted only when a category was picked (id not -1).
            For Temp_iRow = 0 To GridEX1.RowCount - 1
                Temp_GN_PersonCategoryType_ID = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(GridEX1.GetRow(Temp_iRow).Cells("RowID").Value, -1D))
                Temp_GN_PersonCategory_ID = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(GridEX1.GetRow(Temp_iRow).Cells("GN_PersonCategory_ID").Value, -1D))

                'مشخص کردن اطلاعات قدیمی در در دست ویرایش که از لیست باید حذف شوند
                Dim GN_PFPT_PC_RowID As Long = GN_PFPT_PC.Get_RowID(RowID, Temp_GN_PersonCategoryType_ID)
                '------------------------------------------------------
                'پاک کردن اطلاعات قدیمی
                If GN_PFPT_PC.Delete_(GN_PFPT_PC_RowID) = False Then GoTo Err_Sql
                '------------------------------------------------------
                'ثبت اطلاعات جدید
                If Temp_GN_PersonCategory_ID <> -1 Then
                    Dim NewUniqueIdentifier2 As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                    If GN_PFPT_PC.Insert_(RowID, Temp_GN_PersonCategory_ID, "", NewUniqueIdentifier2) = False Then GoTo Err_Sql
                End If
            Next

            Tr.Commit()
            Result = True
        Catch ex As Exception
            ' Only the message text is kept. Err_Sql still runs afterwards, closing the connection
            ' and reporting the error.
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try

Err_Sql:
        If Cn.State = ConnectionState.Open Then Cn.Close()
        If Result = False Then PublicVariables.Err_.MsgErr()

        Return Result
    End Function

    ''' <summary>
    ''' Mirrors INSERT_ but updates the existing row, including the active flag. It rewrites every
    ''' category type's link from the current grid contents, so the grid must hold the loaded values
    ''' before saving.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim Result As Boolean = False
        PublicVariables.Err_.ClearErr()

        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Tr As SqlClient.SqlTransaction

        Try
            Cn.Open()
            Tr = Cn.BeginTransaction

            Dim GN_Person_GN_Fix_PersonType As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType(Tr, Cn)
            Dim GN_PFPT_PC As New ERP_DatabaseLayer.General.GN_PFPT_PC(Tr, Cn)

            If GN_Person_GN_Fix_PersonType.Update_(RowID_, txtRowCode.Text, txtRowDesc.Text, chkIsActive.Checked) = False Then GoTo Err_Sql

            Dim RowID As Long = RowID_

            Dim Temp_iRow As Integer
            Dim Temp_GN_PersonCategoryType_ID As Long
            Dim Temp_GN_PersonCategory_ID As Long
            For Temp_iRow = 0 To GridEX1.RowCount - 1
                Temp_GN_PersonCategoryType_ID = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(GridEX1.GetRow(Temp_iRow).Cells("RowID").Value, -1D))
                Temp_GN_PersonCategory_ID = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(GridEX1.GetRow(Temp_iRow).Cells("GN_PersonCategory_ID").Value, -1D))

                '------------------------------------------------------
                'مشخص کردن اطلاعات قدیمی در در دست ویرایش که از لیست باید حذف شوند
                Dim GN_PFPT_PC_RowID As Long = GN_PFPT_PC.Get_RowID(RowID, Temp_GN_PersonCategoryType_ID)
                '------------------------------------------------------
                'پاک کردن اطلاعات قدیمی
                If GN_PFPT_PC.Delete_(GN_PFPT_PC_RowID) = False Then GoTo Err_Sql
                '------------------------------------------------------
                'ثبت اطلاعات جدید
                If Temp_GN_PersonCategory_ID <> -1 Then
                    Dim NewUniqueIdentifier2 As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                    If GN_PFPT_PC.Insert_(RowID, Temp_GN_PersonCategory_ID, "", NewUniqueIdentifier2) = False Then GoTo Err_Sql
                End If
            Next

            Tr.Commit()
            Result = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try

Err_Sql:
        If Cn.State = ConnectionState.Open Then Cn.Close()
        If Result = False Then PublicVariables.Err_.MsgErr()

        Return Result
    End Function

    ''' <summary>
    ''' Loads the row for RowID_ into the controls. If no row is found, the controls keep their
    ''' values and no error is shown, because Result is still set to True.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim Result As Boolean = False
        PublicVariables.Err_.ClearErr()

        Try
            Dim dt_Temp As DataTable
            Dim GN_Person_GN_Fix_PersonType As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType

            dt_Temp = New DataTable
            dt_Temp = GN_Person_GN_Fix_PersonType.Select_By_RowID(RowID_)

            If dt_Temp.Rows.Count > 0 Then
                txtRowCode.Text = WelmeviaValidation.Validating.GetStringValue(dt_Temp.Rows(0).Item("RowCode"), "")
                txtRowDesc.Text = WelmeviaValidation.Validating.GetStringValue(dt_Temp.Rows(0).Item("RowDesc"), "")
                chkIsActive.Checked = WelmeviaValidation.Validating.GetBooleanValue(dt_Temp.Rows(0).Item("IsActive"), False)
                ' Setting ID on the picker is what shows the stored person. Validating_ later
                ' reads it back through ReturnId.
                ucfGN_Person.ID = WelmeviaValidation.Validating.GetNumericValue(dt_Temp.Rows(0).Item("GN_Person_ID"), -1D)
            End If

            Result = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try

        If Result = False Then PublicVariables.Err_.MsgErr()
    End Sub

    ''' <summary>
    ''' Order matters here. The person type must be resolved before the title, the grid and the
    ''' picker filter use it. MinimumSize is taken after the mode setup, so the form cannot shrink
    ''' below its loaded size.
    ''' </summary>
    Private Sub FormLoadEvents()
        txtRowCode.MaxLength = 10
        txtRowDesc.MaxLength = 500
        '----------------------------------------------------
        SET_FormMode_GN_Fix_PersonType_ID()
        Set_ucf_Properties_ucfCM_MeasureGroup()
        '----------------------------------------------------
        Select Case FormMode_
            Case Enums.FrmNewEditModes.Insert
                Me.Text = "افزودن " & PartOfFormName_
                chkIsActive.Visible = False
            Case Enums.FrmNewEditModes.Edit
                Me.Text = "ویرایش " & PartOfFormName_
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True
                ' The person of an existing link cannot be changed, so the picker button is locked
                ' in both Edit and View.
                ucfGN_Person.ButtonEnabled = False


                SHOW_INFO_()

            Case Enums.FrmNewEditModes.View
                Me.Text = "مشاهده " & PartOfFormName_
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False
                ucfGN_Person.ButtonEnabled = False
                chkIsActive.Visible = True
                txtRowCode.ReadOnly = True
                txtRowCode.BackColor = SystemColors.Info
                txtRowCode.TabStop = False
                txtRowDesc.ReadOnly = True
                txtRowDesc.BackColor = SystemColors.Info
                txtRowDesc.TabStop = False
                chkIsActive.Enabled = False

                ' In View the grid's picker buttons and remove column are hidden.
                ' ColumnButtonClick also returns early for View, so grid values cannot change
                ' there.
                GridEX1.CurrentTable.Columns("GN_PersonCategory_ID_C").ButtonStyle = Janus.Windows.GridEX.ButtonStyle.NoButton
                GridEX1.CurrentTable.Columns("GN_PersonCategory_ID_N").ButtonStyle = Janus.Windows.GridEX.ButtonStyle.NoButton
                GridEX1.CurrentTable.Columns("btnRemoveGN_PersonCategory").Visible = False

                SHOW_INFO_()

        End Select

        ' The grid is filled in every mode. In Insert, RowID_ is -1 when the existing category
        ' links are looked up.
        Call Fill_Grid()

        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()
    End Sub

    Private Sub Set_ucf_Properties_ucfCM_MeasureGroup()
        With ucfGN_Person
            .ConnectionString = PublicVariables.CnString
            Dim WhereClause As String = ""
            ' Every mode limits the picker to the current company's persons. The Insert-only
            ' conditions are appended after this one.
            WhereClause &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf

            Select Case FormMode_
                ' Only the insert case restricts the
                ' list to active rows with GN_Fix_PersonOrCompany_ID=1; other modes filter by
                ' company alone, so an inactive person already linked still matches.
                Case Enums.FrmNewEditModes.Insert 'Insert Mode
                    WhereClause &= "AND (IsActive=1)" & vbCrLf
                    WhereClause &= "AND (GN_Fix_PersonOrCompany_ID=1)" & vbCrLf
                Case Enums.FrmNewEditModes.Edit 'Edit Mode
            End Select

            .WhereClause = WhereClause
        End With
    End Sub

    ''' <summary>
    ''' Any exception is swallowed, which leaves GN_Fix_PersonType_ID_, the title fragment and the
    ''' label unchanged.
    ''' </summary>
    Private Sub SET_FormMode_GN_Fix_PersonType_ID()
        Try

            If FormMode_ = Enums.FrmNewEditModes.Edit Or FormMode_ = Enums.FrmNewEditModes.View Then
                Dim GN_Person_GN_Fix_PersonType As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                Dim dt_Temp As DataTable

                dt_Temp = GN_Person_GN_Fix_PersonType.Select_By_RowID(RowID_)

                If dt_Temp.Rows.Count > 0 Then
                    GN_Fix_PersonType_ID_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(dt_Temp.Rows(0).Item("GN_Fix_PersonType_ID"), -1D))
                End If
            End If

            ' Each listed type id sets both the title fragment and the code label's text. An
            ' unlisted id leaves the title with just the mode word and keeps the label's designer
            ' text.
            Select Case GN_Fix_PersonType_ID_
                Case 2
                    PartOfFormName_ = "مشتری"
                    lblRowCode.Text = "کد مشتری"

                Case 5
                    PartOfFormName_ = "کارپرداز"
                    lblRowCode.Text = "کد کارپرداز"

                Case 3
                    PartOfFormName_ = "فروشنده"
                    lblRowCode.Text = "کد فروشنده"

                Case 4
                    PartOfFormName_ = "پرسنل"
                    lblRowCode.Text = "کد پرسنلی"

                Case 6
                    PartOfFormName_ = "واسطه فروش"
                    lblRowCode.Text = "کد واسطه فروش"
            End Select

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Only the person and the text boxes are reset. The grid keeps its category choices, so the
    ''' next Save-and-New reuses them unless the user changes them.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        ucfGN_Person.ID = -1
        txtRowCode.Text = ""
        txtRowDesc.Text = ""
        ucfGN_Person.Focus()
    End Sub

    ''' <summary>
    ''' Builds one grid row per category type of the current person type. It then fills each row's
    ''' selected category id, code and name from the stored links of RowID_.
    ''' </summary>
    Private Sub Fill_Grid()
        Try
            Dim GN_PersonCategoryType As New ERP_DatabaseLayer.General.GN_PersonCategoryType
            Dim dt_Temp As DataTable

            dt_Temp = GN_PersonCategoryType.Select_For_GN_PFPT_PC(GN_Fix_PersonType_ID_, CType(0, Enums.IsActive), "")

            GridEX1.DataSource = dt_Temp

            For i As Integer = 0 To GridEX1.RowCount - 1
                ' A new data-layer object is created for each row, and three separate lookups are
                ' made per row for the id, _C and _N cells.
                Dim GN_PFPT_PC As New ERP_DatabaseLayer.General.GN_PFPT_PC
                Dim GN_PersonCategoryType_ID As Long = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(GridEX1.GetRow(i).Cells("RowID").Value, -1D))
                GridEX1.GetRow(i).BeginEdit()
                GridEX1.GetRow(i).Cells("GN_PersonCategory_ID").Value = GN_PFPT_PC.Get_GN_PersonCategory_ID(RowID_, GN_PersonCategoryType_ID)
                GridEX1.GetRow(i).Cells("GN_PersonCategory_ID_C").Value = GN_PFPT_PC.Get_GN_PersonCategory_ID_C(RowID_, GN_PersonCategoryType_ID)
                GridEX1.GetRow(i).Cells("GN_PersonCategory_ID_N").Value = GN_PFPT_PC.Get_GN_PersonCategory_ID_N(RowID_, GN_PersonCategoryType_ID)
                GridEX1.GetRow(i).EndEdit()
            Next

        Catch ex As Exception
            Msg.Err(ex.Message, "خطا")
            ' If loading fails in Edit, saving is disabled. UPDATE_ would otherwise delete each
            ' type's stored link and re-insert only what the incompletely filled grid holds.
            If FormMode_ = Enums.FrmNewEditModes.Edit Then
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False
            End If
        End Try
    End Sub

    Private Sub LoadSettings()
        Try

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Called from FormClosing, so it runs on every close, including the close inside SaveData.
    ''' </summary>
    Private Sub SaveSettings()
        Try

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Called last in FormLoadEvents, after the mode has set which buttons are enabled.
    ''' </summary>
    Private Sub SetUserAccess()

    End Sub
#End Region

End Class
