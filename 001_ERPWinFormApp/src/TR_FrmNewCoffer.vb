' Enters, edits or views one TR_Coffer record, depending on FormMode_ and RowID_, which the caller
' sets before showing the form. On load, FormLoadEvents fills the remained-type combo and sets the
' title and read-only state for the mode. In update or view mode it also loads the record through
' SHOW_INFO_, then starts the account-tree control for this row. Saving runs Validating_ and then
' INSERT_ or UPDATE_, each of which writes the TR_Coffer row and the account-tree data inside one
' SQL transaction. After a successful save the form either closes or clears for the next entry,
' and a visible TR_FrmSelectCoffer is refreshed when CalledFormName_ names it.
Imports ERP_Common
Public Class TR_FrmNewCoffer
    ''' <summary>
    ''' Decides which controls are editable and whether SaveData inserts or updates; with any other
    ''' mode SaveData writes nothing to the database.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.InsertMode
    ''' <summary>
    ''' Key of the record being edited or viewed; it stays -1 in insert mode and is also handed to
    ''' the uniqueness check and the account-tree control.
    ''' </summary>
    Public RowID_ As Long = -1
    ''' <summary>
    ''' Only the value "TR_FrmSelectCoffer" makes SaveData refresh another form's grid after a save.
    ''' </summary>
    Public CalledFormName_ As String = ""

#Region "Buttons & KeyDowns Events"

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
    ''' Keys typed inside child controls reach this handler only when the form's KeyPreview is on.
    ''' Esc, F2 and F3 go through PerformClick, so the same handlers run as for a mouse click.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Escape
                btnExit.PerformClick()
            Case System.Windows.Forms.Keys.F2
                btnSaveAndNew.PerformClick()
            Case System.Windows.Forms.Keys.F3
                btnSaveAndClose.PerformClick()
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    Private Sub TextBoxes_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowDesc.KeyDown, txtRowName.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Enter
                ' Enter is swallowed and replaced by a Tab keystroke, so it moves focus to the
                ' next control instead of reaching the text box.
                e.Handled = True : e.SuppressKeyPress = True : System.Windows.Forms.SendKeys.Send("{TAB}")
        End Select
    End Sub

#End Region

#Region "DataBase Related"

    ''' <summary>
    ''' A failed validation or write exits before any closing, clearing or caller refresh. True
    ''' closes the form after success, and False clears the fields for another entry.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)

        If Not Validating_() Then Exit Sub

        Select Case FormMode_

            Case Enums.FrmNewEditModes.InsertMode
                If Not INSERT_() Then Exit Sub

            Case Enums.FrmNewEditModes.UpdateMode
                If Not UPDATE_() Then Exit Sub

        End Select

        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If
        ' This runs after Me.Close too, so the caller's grid is reloaded either way. In update
        ' mode the grid is then searched for the row whose RowID equals RowID_.
        Select Case CalledFormName_
            Case "TR_FrmSelectCoffer"
                If TR_FrmSelectCoffer.Visible Then
                    TR_FrmSelectCoffer.Fill_Grid()
                    If FormMode_ = Enums.FrmNewEditModes.UpdateMode Then TR_FrmSelectCoffer.GridEX1.Find(TR_FrmSelectCoffer.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Both text boxes are cleaned in place before checking, so the cleaned text is what gets
    ''' saved. Checks run in order and stop at the first failure, which shows a message and focuses
    ''' the matching control.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim TR_Coffer As New ERP_DatabaseLayer.Treasury.TR_Coffer
        'بررسی لزوم وارد کردن فیلدهای ضروری
        txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowName.Text.Trim) : txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)
        txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowName.Text) : txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)
        If txtRowName.Text.Trim = "" Then WelmeviaLibrary.Msg.Err("نام صندوق را وارد کنید", "خطا") : txtRowName.Focus() : Return False
        If Not TR_Coffer.IsUnique_RowName(txtRowName.Text.Trim, RowID_) Then WelmeviaLibrary.Msg.Err("نام صندوق تکراری می باشد", "خطا") : txtRowName.Focus() : Return False
        If ucmRemainedTot.Value < 0 Then WelmeviaLibrary.Msg.Err("مانده اول دوره صحیح نمی باشد", "خطا") : ucmRemainedTot.Focus() : Return False
        ' A positive balance needs a non-Zero remained type; for example, 5000 with Zero selected
        ' is rejected here.
        If ucmRemainedTot.Value > 0 And cboAC_Fix_RemainedType.SelectedValue = Enums.AC_Fix_RemainedType.Zero Then WelmeviaLibrary.Msg.Err("نوع مانده اول دوره را مشخص سازید", "خطا") : cboAC_Fix_RemainedType.Focus() : Return False
        ' A zero balance forces the type to Zero, so a balance of 0 is never saved with another
        ' type.
        If ucmRemainedTot.Value = 0 Then cboAC_Fix_RemainedType.SelectedValue = Enums.AC_Fix_RemainedType.Zero
        Return True
    End Function

    ''' <summary>
    ''' Inserts the row and then the account-tree data in one transaction, and commits only when
    ''' both succeed. Any failure or exception skips the commit, closes the connection and shows the
    ''' error stored in Err_. Returns True only after the commit.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim DBConnection As SqlClient.SqlConnection
        Dim DBTransaction As SqlClient.SqlTransaction
        Dim IsNoErr As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()

        DBConnection = New SqlClient.SqlConnection(PublicVariables.CnString)

        Try
            DBConnection.Open()
            DBTransaction = DBConnection.BeginTransaction

            ' A fresh unique identifier is stored with the new row so that its database-assigned
            ' RowID can be looked up afterwards.
            Dim UniqIdentifier_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString

            Dim TR_Coffer As New ERP_DatabaseLayer.Treasury.TR_Coffer((DBTransaction), DBConnection)

            If Not TR_Coffer.Insert_(txtRowName.Text, cboAC_Fix_RemainedType.SelectedValue, ucmRemainedTot.Value, txtRowDesc.Text, UniqIdentifier_) Then
                Exit Try
            End If

            ' The new key is read back through that identifier, and a non-numeric result becomes
            ' -1. It is held in a local variable, so the form's RowID_ field keeps its value.
            Dim RowID_ As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("TR_Coffer", UniqIdentifier_), -1)

            ' The account tree needs the row's key before Save_Data. It writes on the same
            ' connection and transaction, so both parts commit together.
            AC_ucAccountTreeForOtherParts1.OtherParts_RowID = RowID_
            If Not AC_ucAccountTreeForOtherParts1.Save_Data(DBConnection, DBTransaction) Then Exit Try

            DBTransaction.Commit()
            IsNoErr = True
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        Finally

        End Try
        If DBConnection.State = ConnectionState.Open Then DBConnection.Close()
        DBTransaction = Nothing : DBConnection = Nothing

        If Not IsNoErr Then ERP_Common.PublicVariables.Err_.MsgErr()
        Return IsNoErr
    End Function

    ''' <summary>
    ''' Follows the same flow as INSERT_, but updates the existing row keyed by RowID_. It also
    ''' saves the active flag, whose checkbox is hidden in insert mode.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim DBConnection As SqlClient.SqlConnection
        Dim DBTransaction As SqlClient.SqlTransaction
        Dim IsNoErr As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()

        DBConnection = New SqlClient.SqlConnection(PublicVariables.CnString)
        Try
            DBConnection.Open()
            DBTransaction = DBConnection.BeginTransaction

            Dim TR_Coffer As New ERP_DatabaseLayer.Treasury.TR_Coffer((DBTransaction), DBConnection)
            If Not TR_Coffer.Update_(RowID_, txtRowName.Text, cboAC_Fix_RemainedType.SelectedValue, ucmRemainedTot.Value, txtRowDesc.Text, chkIsActive.Checked) Then
                Exit Try
            End If

            AC_ucAccountTreeForOtherParts1.OtherParts_RowID = RowID_
            If Not AC_ucAccountTreeForOtherParts1.Save_Data(DBConnection, DBTransaction) Then Exit Try

            DBTransaction.Commit()
            IsNoErr = True
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        Finally

        End Try
        If DBConnection.State = ConnectionState.Open Then DBConnection.Close()
        DBTransaction = Nothing : DBConnection = Nothing

        If Not IsNoErr Then ERP_Common.PublicVariables.Err_.MsgErr()
        Return IsNoErr
    End Function

    ''' <summary>
    ''' Fills the controls from the first row returned for RowID_; if no row comes back, the
    ''' controls keep their current values. Null fields fall back to empty text, inactive, a zero
    ''' balance and remained type 1.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim TR_Coffer As New ERP_DatabaseLayer.Treasury.TR_Coffer
        Dim DT_ As New DataTable
        DT_ = TR_Coffer.Select_By_RowID(RowID_)

        If DT_.Rows.Count > 0 Then
            txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT_.Rows(0).Item("RowName"), "") : txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT_.Rows(0).Item("RowDesc"), "")
            chkIsActive.Checked = WelmeviaLibrary.WelmeviaValidation.Validating.GetBooleanValue(DT_.Rows(0).Item("IsActive"), False)
            ucmRemainedTot.Value = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT_.Rows(0).Item("RemainedTot"), 0)
            cboAC_Fix_RemainedType.SelectedValue = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT_.Rows(0).Item("AC_Fix_RemainedType_ID"), 1)
        End If

        DT_ = Nothing : TR_Coffer = Nothing
    End Sub

#End Region

#Region "Form Related"

    ''' <summary>
    ''' Fill_Combo runs before SHOW_INFO_ so that the combo is bound when SHOW_INFO_ sets its
    ''' SelectedValue.
    ''' </summary>
    Private Sub FormLoadEvents()
        txtRowName.MaxLength = 100 : txtRowDesc.MaxLength = 500
        Fill_Combo()
        Select Case FormMode_
            Case Enums.FrmNewEditModes.InsertMode
                Me.Text = "افزودن صندوق" : chkIsActive.Visible = False
                AC_ucAccountTreeForOtherParts1.AllowEditInGrid = True
            Case Enums.FrmNewEditModes.UpdateMode
                Me.Text = "ویرایش صندوق" : btnSaveAndNew.Enabled = False : chkIsActive.Visible = True
                SHOW_INFO_()
                AC_ucAccountTreeForOtherParts1.AllowEditInGrid = True
            Case Enums.FrmNewEditModes.ViewMode
                Me.Text = "مشاهده صندوق"
                btnSaveAndClose.Enabled = False : btnSaveAndNew.Enabled = False : chkIsActive.Visible = True
                txtRowName.ReadOnly = True : txtRowName.BackColor = SystemColors.Info : txtRowName.TabStop = False
                txtRowDesc.ReadOnly = True : txtRowDesc.BackColor = SystemColors.Info : txtRowDesc.TabStop = False
                ucmRemainedTot.txtMoneyReadOnly = True : ucmRemainedTot.txtMoneyBackColor = SystemColors.Info : ucmRemainedTot.txtMoneyTabStop = False : ucmRemainedTot.TabStop = False
                chkIsActive.Enabled = False : cboAC_Fix_RemainedType.Enabled = False
                SHOW_INFO_()
                AC_ucAccountTreeForOtherParts1.AllowEditInGrid = False
        End Select
        ' Runs after the mode-specific setup, so the account tree loads with the final RowID_ and
        ' edit permission.
        With AC_ucAccountTreeForOtherParts1
            .AC_Fix_AutoDocAccountTypeCategory_ID = Enums.AC_Fix_AutoDocAccountTypeCategory.TR_Coffer
            .OtherParts_RowID = RowID_
            .UserControl_Load()
        End With
        ' The size at load time becomes the minimum, so the user can enlarge the form but not
        ' shrink it below that.
        MinimumSize = Size
        SetUserAccess()
        LoadSettings()
    End Sub

    ''' <summary>
    ''' Resets the inputs after Save and New. The account tree is reloaded with RowID_, which in
    ''' insert mode is still -1.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtRowName.Text = "" : txtRowDesc.Text = ""
        AC_ucAccountTreeForOtherParts1.OtherParts_RowID = RowID_
        AC_ucAccountTreeForOtherParts1.UserControl_Load()
        cboAC_Fix_RemainedType.SelectedValue = Enums.AC_Fix_RemainedType.Zero : ucmRemainedTot.Value = 0
        txtRowName.Focus()
    End Sub

    ''' <summary>
    ''' Binds the remained-type list with RowID as the value and RowName as the display text; both
    ''' members are set before DataSource.
    ''' </summary>
    Private Sub Fill_Combo()
        Dim AC_Fix_RemainedType As New ERP_DatabaseLayer.Accounting.AC_Fix_RemainedType
        Dim DT_ As DataTable = AC_Fix_RemainedType.Select_All("")
        With cboAC_Fix_RemainedType
            .ValueMember = "RowID" : .DisplayMember = "RowName" : .DataSource = DT_
        End With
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

#End Region

End Class
