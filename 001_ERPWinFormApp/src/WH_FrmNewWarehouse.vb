' Implements the add, edit and view dialog for one warehouse record: a type chosen from a lookup
' control, a name, a description and, when editing, an active flag. On load, FormMode_ decides the
' caption, which controls are locked and whether the stored row is read into the controls. Saving
' first normalises and checks the input, then inserts or updates inside a transaction on a
' connection of its own. After a successful save it clears the form or closes it, and refreshes
' the selection list that opened it if that list is still visible. Callers set the public fields
' before the form is shown, since load reads them.
Imports ERP_Common
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation

Public Class WH_FrmNewWarehouse
    ''' <summary>
    ''' Chosen by the caller before showing the form; it defaults to adding a new record.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.Insert
    ''' <summary>
    ''' Key of the edited or viewed record; -1 while adding.
    ''' </summary>
    Public RowID_ As Int64 = -1
    ''' <summary>
    ''' Form to refresh after a save; only a visible WH_FrmSelectWarehouse is acted on.
    ''' </summary>
    Public CalledForm_ As Form = Nothing
    ''' <summary>
    ''' Type preselected when adding; -1 leaves the lookup empty and selectable.
    ''' </summary>
    Public WH_WarehouseType_ID_ As Int64 = -1


    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' Shortcuts go through PerformClick, so they follow the same path as the mouse and do nothing
    ''' on a disabled button, for example F2 and F3 in view mode.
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

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowName.KeyDown, txtRowDesc.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter is swallowed and turned into Tab, moving to the next control instead of
                ' reaching the form's default handling.
                e.Handled = True : e.SuppressKeyPress = True : System.Windows.Forms.SendKeys.Send("{TAB}")
        End Select
    End Sub

    ''' <summary>
    ''' Work continues after Me.Close(): the caller's grid is still refilled, and on update the row
    ''' matching RowID_ is found again so the edited record stays selected. On insert RowID_ is -1,
    ''' so no row is looked up.
    ''' </summary>
    Private Sub SaveData(ByVal [IsCloseAfterSave_] As Boolean)
        If (Not Validating_()) Then Return
        If FormMode_ = Enums.FrmNewEditModes.Insert Then
            If Not INSERT_() Then Return
        ElseIf FormMode_ = Enums.FrmNewEditModes.Update_ Then
            If Not UPDATE_() Then Return
        End If
        If [IsCloseAfterSave_] Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If
        If Not IsNothing(CalledForm_) Then
            If TypeOf CalledForm_ Is WH_FrmSelectWarehouse Then
                Dim frm As WH_FrmSelectWarehouse = CType(Me.CalledForm_, WH_FrmSelectWarehouse)
                If frm.Visible Then
                    frm.Fill_Grid()
                    If FormMode_ = Enums.FrmNewEditModes.Update_ Then
                        frm.GridEX1.Find(frm.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Cleaned text is written back into the text boxes, so the saved values match what the user
    ''' now sees. Checks run in order (type, empty name, duplicate name); the first failure shows a
    ''' message, focuses the control and stops the save.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim WAR_Obj As New ERP_DatabaseLayer.Warehouse.WH_Warehouse()
        Me.txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtRowName.Text.Trim)
        Me.txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtRowDesc.Text.Trim)
        Me.txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(Me.txtRowName.Text)
        Me.txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(Me.txtRowDesc.Text)
        If Me.ucfWH_WarehouseType.ReturnId = -1 Then
            Msg.Err("نوع انبار را انتخاب کنید", "خطا")
            Me.ucfWH_WarehouseType.Focus()
            Return False
        End If
        If Me.txtRowName.Text.Trim = "" Then
            Msg.Err("نام انبار را وارد کنید", "خطا")
            Me.txtRowName.Focus()
            Return False
        End If
        ' Receives RowID_, which is -1 when adding and the record's own key when editing.
        If Not WAR_Obj.IsUnique_RowName(Me.txtRowName.Text.Trim, Me.RowID_) Then
            Msg.Err("نام تکراری می باشد", "خطا")
            Me.txtRowName.Focus()
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' ClearErr runs first so an older message is not shown. If Insert_ returns False, Exit Try
    ''' skips Commit and leaves IsSuccess False, and whatever error was recorded is displayed. The
    ''' connection is closed on both paths.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim IsSuccess As Boolean = False
        PublicVariables.Err_.ClearErr()
        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Try
            Cn.Open()
            Dim Tn As SqlClient.SqlTransaction = Cn.BeginTransaction
            Dim WAR_Obj_Tr As New ERP_DatabaseLayer.Warehouse.WH_Warehouse(Tn, Cn)
            ' A fresh identifier string is generated for each inserted record.
            Dim UniqueIdentifier As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            If WAR_Obj_Tr.Insert_(CLng(Me.ucfWH_WarehouseType.ReturnId), Me.txtRowName.Text, Me.txtRowDesc.Text, UniqueIdentifier) = False Then Exit Try
            Tn.Commit()
            IsSuccess = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        If Cn.State = ConnectionState.Open Then Cn.Close()
        If Not IsSuccess Then PublicVariables.Err_.MsgErr()
        Return IsSuccess
    End Function

    Private Function UPDATE_() As Boolean
        Dim IsSuccess As Boolean = False
        PublicVariables.Err_.ClearErr()
        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Try
            Cn.Open()
            Dim Tn As SqlClient.SqlTransaction = Cn.BeginTransaction
            Dim WAR_Obj_Tr As New ERP_DatabaseLayer.Warehouse.WH_Warehouse(Tn, Cn)
            ' The active flag comes from chkIsActive, which is shown only in update and view
            ' modes.
            If WAR_Obj_Tr.Update_(Me.RowID_, CLng(Me.ucfWH_WarehouseType.ReturnId), Me.txtRowName.Text, Me.txtRowDesc.Text, Me.chkIsActive.Checked) = False Then Exit Try
            Tn.Commit()
            IsSuccess = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        If Cn.State = ConnectionState.Open Then Cn.Close()
        If Not IsSuccess Then PublicVariables.Err_.MsgErr()
        Return IsSuccess
    End Function

    ''' <summary>
    ''' If no row matches RowID_, the controls stay empty and no message appears; null columns fall
    ''' back to empty text, False or -1.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim IsSuccess As Boolean = False
        PublicVariables.Err_.ClearErr()
        Try
            Dim WAR_Obj As New ERP_DatabaseLayer.Warehouse.WH_Warehouse()
            Dim dT As New DataTable
            dT = WAR_Obj.Select_By_RowID(Me.RowID_)
            If dT.Rows.Count > 0 Then
                Me.txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dT.Rows(0).Item("RowName"), "")
                Me.txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dT.Rows(0).Item("RowDesc"), "")
                Me.chkIsActive.Checked = WelmeviaLibrary.WelmeviaValidation.Validating.GetBooleanValue(dT.Rows(0).Item("IsActive"), False)
                ' Setting .ID here relies on the lookup's filter, which is set earlier in
                ' FormLoadEvents.
                Me.ucfWH_WarehouseType.ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dT.Rows(0).Item("WH_WarehouseType_ID"), -1)
            End If
            IsSuccess = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        If Not IsSuccess Then PublicVariables.Err_.MsgErr()
    End Sub

    ''' <summary>
    ''' Set_ucf_Properties_ucfWH_WarehouseType must run before SHOW_INFO_ so the lookup already has
    ''' its connection and filter when the stored type is assigned.
    ''' </summary>
    Private Sub FormLoadEvents()
        Me.txtRowName.MaxLength = 100
        Me.txtRowDesc.MaxLength = 500
        Set_ucf_Properties_ucfWH_WarehouseType()
        Dim TitleMsg As String = "انبار"
        Select Case FormMode_
            Case Enums.FrmNewEditModes.Insert
                Me.Text = "افزودن " & TitleMsg
                Me.chkIsActive.Visible = False
            Case Enums.FrmNewEditModes.Update_
                Me.Text = "ویرایش " & TitleMsg
                Me.btnSaveAndNew.Enabled = False
                Me.chkIsActive.Visible = True
                SHOW_INFO_()
            Case Enums.FrmNewEditModes.View_
                Me.Text = "مشاهده " & TitleMsg
                Me.btnSaveAndClose.Enabled = False
                Me.btnSaveAndNew.Enabled = False
                Me.ucfWH_WarehouseType.ButtonEnabled = False
                Me.chkIsActive.Visible = True
                Me.txtRowName.ReadOnly = True
                Me.txtRowName.BackColor = SystemColors.Info
                Me.txtRowName.TabStop = False
                Me.txtRowDesc.ReadOnly = True
                Me.txtRowDesc.BackColor = SystemColors.Info
                Me.txtRowDesc.TabStop = False
                Me.chkIsActive.Enabled = False
                SHOW_INFO_()
        End Select
        ' Taken after the mode-specific setup so the window cannot shrink below its opening size.
        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()
    End Sub

    Private Sub Set_ucf_Properties_ucfWH_WarehouseType()
        With Me.ucfWH_WarehouseType
            .ConnectionString = PublicVariables.CnString
            Dim WhereClause As String = ""
            ' Types are always limited to the current company; each mode then adds its own
            ' condition.
            WhereClause &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine
            Select Case Me.FormMode_
                Case Enums.FrmNewEditModes.Insert
                    WhereClause &= "AND (IsActive=1)" & vbNewLine
                    .WhereClause = WhereClause
                    ' The preset type is assigned after the filter. If it resolves to a real type
                    ' (ReturnId not -1), the picker button is disabled so the caller's choice
                    ' stays fixed.
                    .ID = Me.WH_WarehouseType_ID_
                    If Me.ucfWH_WarehouseType.ReturnId <> -1 Then
                        Me.ucfWH_WarehouseType.ButtonEnabled = False
                    End If
                Case Enums.FrmNewEditModes.Update_
                    ' The record's current type is read separately so it stays selectable even if
                    ' it has since been deactivated. If the row is missing, the extra condition
                    ' becomes RowID = -1.
                    Dim intWarType_Id As Int64 = -1
                    Dim TmpWarhouseSelect As New ERP_DatabaseLayer.Warehouse.WH_Warehouse()
                    Dim dTWarhouse As DataTable
                    dTWarhouse = TmpWarhouseSelect.Select_By_RowID(Me.RowID_)
                    If dTWarhouse.Rows.Count > 0 Then intWarType_Id = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dTWarhouse.Rows(0).Item("WH_WarehouseType_ID"), -1))
                    WhereClause &= "AND ((IsActive=1) OR (RowID = " & intWarType_Id & "))" & vbNewLine
            End Select
            .WhereClause = WhereClause
        End With
    End Sub

    Private Sub CLEAR_DATA_()
        ' Only the name and description are cleared; the chosen type stays for the next entry, and
        ' focus returns to the name.
        Me.txtRowName.Text = "" : Me.txtRowDesc.Text = ""
        Me.txtRowName.Focus()
    End Sub

    Private Sub LoadSettings()
        Try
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
End Class
