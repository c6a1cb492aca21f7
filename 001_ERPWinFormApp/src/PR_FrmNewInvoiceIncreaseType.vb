' Provides a dialog for adding, editing or viewing one purchase-invoice increase type: a name, a
' description, an active flag and its account-tree settings. The caller sets FormMode_, RowID_ and
' CalledForm_ before the form loads. FormLoadEvents then sets up the controls for the mode and,
' when editing or viewing, loads the stored row. Saving validates and normalizes the text, then
' writes the row and the account-tree control's data in one SQL transaction. Afterwards it either
' closes or clears the form, and refreshes the calling list form if that form is still visible.
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.General
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation

Public Class PR_FrmNewInvoiceIncreaseType

    ''' <summary>
    ''' Chosen by the caller before Load; it decides which controls are usable, whether the stored
    ''' row is loaded, and whether SaveData inserts or updates.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.Add_
    ''' <summary>
    ''' -1 means no stored row. Otherwise it names the row to load and update, and it is excluded
    ''' from the duplicate-name check.
    ''' </summary>
    Public RowID_ As Long = -1
    ''' <summary>
    ''' Only a visible PR_FrmSelectInvoiceIncreaseType here gets its grid refreshed after a save;
    ''' any other form is ignored.
    ''' </summary>
    Public CalledForm_ As Form = Nothing

#Region "Events"

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' Shortcuts go through PerformClick, which raises Click only when the button can be selected,
    ''' so a disabled save button also ignores its key.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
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

    ''' <summary>
    ''' Turns Enter into Tab to move focus to the next control; Handled and SuppressKeyPress keep
    ''' the Enter itself from reaching the text box.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowName.KeyDown, txtRowDesc.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

#End Region ' Events

#Region "Methods"

    ''' <summary>
    ''' A failed insert or update exits before the close or clear, so the user keeps what they
    ''' typed. In Watch_ mode neither case matches, but both save buttons are disabled there.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Validating_() Then
            Select Case FormMode_
                Case Enums.FrmNewEditModes.Add_
                    If Not INSERT_() Then Exit Sub
                Case Enums.FrmNewEditModes.Edit_
                    If Not UPDATE_() Then Exit Sub
            End Select

            If IsCloseAfterSave_ Then : Me.Close()
            Else : CLEAR_DATA_()
            End If

            ' Still runs after Me.Close() above, because Close does not end this method.
            If Not IsNothing(CalledForm_) Then
                If TypeOf (CalledForm_) Is PR_FrmSelectInvoiceIncreaseType Then
                    Dim FrmListForm_ As PR_FrmSelectInvoiceIncreaseType = CType(CalledForm_, PR_FrmSelectInvoiceIncreaseType)
                    If FrmListForm_.Visible Then
                        FrmListForm_.Fill_Grid()
                        If FormMode_ = Enums.FrmNewEditModes.Edit_ Then
                            ' After the refill, the grid is searched for a RowID equal to the
                            ' edited row so that row becomes current again.
                            FrmListForm_.GridEX1.Find(FrmListForm_.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rewrites both text boxes in place (trim, extra blanks removed, GetFarsi) before checking, so
    ''' what is saved is the normalized text the user now sees. Returns False, with a message and
    ''' focus on the name, for an empty name or one already used.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim ObjBank As New Purchase.PR_InvoiceIncreaseType()
        txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowName.Text.Trim())
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim())

        txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowName.Text)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)

        If txtRowName.Text.Trim() = "" Then
            Msg.Err("نوع اضافات فاکتور خرید را وارد کنید", "خطا")
            txtRowName.Focus()
            Return False
        End If

        ' Passing RowID_ excludes the row being edited, so saving an edited row under its
        ' unchanged name passes. The check uses its own object outside the save transaction.
        If ObjBank.IsUnique_RowName(txtRowName.Text.Trim(), RowID_) = False Then
            Msg.Err("نام تکراری می باشد", "خطا")
            txtRowName.Focus()
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Inserts the row, finds its new RowID, and saves the account-tree data for that RowID, all in
    ''' one transaction. Commit is reached only if every step succeeds; an exception's message goes
    ''' into Err_.ErrDesc and is shown by MsgErr.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim Succeed_ As Boolean = False

        Err_.ClearErr()
        Dim Cnn_ As New SqlClient.SqlConnection(CnString)
        Try
            Cnn_.Open()
            Dim Tr_ As SqlClient.SqlTransaction = Cnn_.BeginTransaction()

            Dim Obj_ As New Purchase.PR_InvoiceIncreaseType(Tr_, Cnn_)

            ' A fresh unique identifier is stored with the row and then used to look the row up,
            ' since Insert_ returns only success or failure.
            Dim UniqueIdentifier_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString()
            If Obj_.Insert_(txtRowName.Text, txtRowDesc.Text, UniqueIdentifier_) = False Then GoTo Err_
            ' GetNumericValue is given -1 as the value to use when the lookup yields no number.
            Dim RowID_ As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("PR_InvoiceIncreaseType", UniqueIdentifier_), -1)

            AC_ucAccountTreeForOtherParts1.OtherParts_RowID = RowID_
            ' GoTo Err_ jumps over Commit to the cleanup label, so Succeed_ stays False and the
            ' error message is shown.
            If AC_ucAccountTreeForOtherParts1.Save_Data(Cnn_, Tr_) = False Then GoTo Err_

            Tr_.Commit()

            Succeed_ = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
' Reached by normal flow, after a caught exception, or by GoTo; the connection is closed here in
' every case.
Err_:
        If Cnn_.State = ConnectionState.Open Then : Cnn_.Close()
        End If
        If Succeed_ = False Then : Err_.MsgErr()
        End If

        Return Succeed_
    End Function

    ''' <summary>
    ''' Same transaction pattern as INSERT_, but it updates the row named by the RowID_ field,
    ''' including the active flag, before saving the account-tree data.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim Succeed_ As Boolean = False
        Err_.ClearErr()

        Dim Cnn_ As New SqlClient.SqlConnection(CnString)
        Try
            Cnn_.Open()
            Dim Tr_ As SqlClient.SqlTransaction = Cnn_.BeginTransaction()
            Dim Obj_ As New Purchase.PR_InvoiceIncreaseType(Tr_, Cnn_)

            If Obj_.Update_(Me.RowID_, _
                            txtRowName.Text, _
                            txtRowDesc.Text, _
                            chkIsActive.Checked) = False Then GoTo Err_
            Dim RowID_ As Long = Me.RowID_

            AC_ucAccountTreeForOtherParts1.OtherParts_RowID = RowID_
            If AC_ucAccountTreeForOtherParts1.Save_Data(Cnn_, Tr_) = False Then GoTo Err_

            Tr_.Commit()

            Succeed_ = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
Err_:
        If Cnn_.State = ConnectionState.Open Then : Cnn_.Close()
        End If

        If Succeed_ = False Then : Err_.MsgErr()
        End If

        Return Succeed_
    End Function

    ''' <summary>
    ''' Loads the row named by RowID_ into the controls. Null or missing values become "" or False,
    ''' and when no row comes back the controls keep their current contents.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim Succeed_ As Boolean = False
        Err_.ClearErr()
        Try
            Dim Obj_ As New Purchase.PR_InvoiceIncreaseType()
            Dim DT As New DataTable()
            DT = Obj_.Select_By_RowID(RowID_)
            If DT.Rows.Count > 0 Then
                txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT.Rows(0).Item("RowName"), "")
                txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT.Rows(0).Item("RowDesc"), "")
                chkIsActive.Checked = WelmeviaLibrary.WelmeviaValidation.Validating.GetBooleanValue(DT.Rows(0).Item("IsActive"), False)
            End If

            Succeed_ = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        If Succeed_ = False Then
            Err_.MsgErr()
        End If
    End Sub

    ''' <summary>
    ''' The per-mode setup must come first, because SHOW_INFO_ fills the controls before the
    ''' account-tree control is loaded for the same RowID_.
    ''' </summary>
    Private Sub FormLoadEvents()
        Me.txtRowName.MaxLength = 100
        Me.txtRowDesc.MaxLength = 500

        Dim RowFormModeName_ As String = "نوع اضافات فاکتور خرید"

        Select Case FormMode_
            Case Enums.FrmNewEditModes.Add_
                Me.Text = "افزودن " & RowFormModeName_
                Me.chkIsActive.Visible = False

                AC_ucAccountTreeForOtherParts1.AllowEditInGrid = True

            Case Enums.FrmNewEditModes.Edit_
                Me.Text = "ویرایش " & RowFormModeName_
                Me.btnSaveAndNew.Enabled = False
                Me.chkIsActive.Visible = True

                SHOW_INFO_()

                AC_ucAccountTreeForOtherParts1.AllowEditInGrid = True

            Case Enums.FrmNewEditModes.Watch_
                Me.Text = "مشاهده " & RowFormModeName_
                Me.btnSaveAndClose.Enabled = False
                Me.btnSaveAndNew.Enabled = False
                Me.chkIsActive.Visible = True

                Me.txtRowName.ReadOnly = True
                Me.txtRowName.BackColor = SystemColors.Info
                Me.txtRowName.TabStop = False
                Me.txtRowDesc.ReadOnly = True
                Me.txtRowDesc.BackColor = SystemColors.Info
                Me.txtRowDesc.TabStop = False
                Me.chkIsActive.Enabled = False

                SHOW_INFO_()

                AC_ucAccountTreeForOtherParts1.AllowEditInGrid = False
        End Select

        With AC_ucAccountTreeForOtherParts1
            ' The category and OtherParts_RowID must be set before UserControl_Load so the control
            ' loads data for this row; in Add mode that is the initial RowID_ of -1.
            .AC_Fix_AutoDocAccountTypeCategory_ID = Enums.AC_Fix_AutoDocAccountTypeCategory.IsSpecial_IsConstTafsili_IsCurrency
            .OtherParts_RowID = RowID_
            .UserControl_Load()
        End With

        ' The current size becomes the minimum, so the user can enlarge the form but not shrink it
        ' below its opening size.
        Me.MinimumSize = Me.Size

        SetUserAccess()

        LoadSettings()
    End Sub

    ''' <summary>
    ''' Prepares the form for another entry after Save and New. The account tree is reloaded with
    ''' the form's RowID_ field, which INSERT_ leaves unchanged because it only sets a local
    ''' variable of the same name.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        Me.txtRowName.Text = ""
        Me.txtRowDesc.Text = ""

        AC_ucAccountTreeForOtherParts1.OtherParts_RowID = RowID_
        AC_ucAccountTreeForOtherParts1.UserControl_Load()

        Me.txtRowName.Focus()
    End Sub

#End Region ' Methods

#Region "Settings"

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

#End Region ' Settings

#Region "User Access"

    Private Sub SetUserAccess()
    End Sub

#End Region

End Class
