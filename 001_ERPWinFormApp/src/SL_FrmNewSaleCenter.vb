' Provides the form that adds, edits or views a single sale-center record made of a code, a name,
' a description and an active flag. The caller sets FormMode_, RowID_ and optionally CalledForm_
' before the form loads. FormLoadEvents then reads the mode once to set the caption, the buttons
' and which fields are read-only, and in edit or view mode it fills the fields from the database
' by RowID_. Saving runs in a fixed order: Validating_ normalizes and checks the input, INSERT_ or
' UPDATE_ writes it inside its own transaction, the form closes or clears, and a visible
' SL_FrmSelectSaleCenter caller refreshes its grid. Failures are recorded in the shared
' ERP_Common.PublicVariables.Err_ object and shown through its MsgErr.
Imports ERP_Common
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports WelmeviaLibrary

Public Class SL_FrmNewSaleCenter

    ''' <summary>
    ''' Read once by FormLoadEvents to configure the form and again by SaveData to choose between
    ''' insert and update, so it must be set before Show.
    ''' </summary>
    Public FormMode_ As ERP_Common.Enums.FrmNewEditModes = Enums.FrmNewEditModes.AddMode
    ''' <summary>
    ''' Stays -1 in add mode. It identifies the record to load and update in edit and view modes,
    ''' and it is passed to both uniqueness checks together with the value being tested.
    ''' </summary>
    Public RowID_ As Long = -1
    '----------------------------------------------------------------------------------
    ' call from  every form
    '----------------------------------------------------------------------------------
    Public CalledForm_ As System.Windows.Forms.Form = Nothing

#Region "Control Events"
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        Call SaveData(False)
    End Sub
    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        Call SaveData(True)
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Call SaveSettings()
    End Sub
    ''' <summary>
    ''' Keyboard shortcuts that mirror the buttons. PerformClick raises no Click on a disabled
    ''' button, so F2 and F3 follow the same mode restrictions as the buttons.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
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
        Call FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Makes Enter move to the next field. Setting Handled and SuppressKeyPress keeps the Enter key
    ''' from reaching the text box itself.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtRowDesc.KeyDown, _
                 txtRowCode.KeyDown, txtRowName.KeyDown 'Handles ALL Text Box.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                System.Windows.Forms.SendKeys.Send("{TAB}")
        End Select
    End Sub
#End Region

#Region "Save Data Function"
    ''' <summary>
    ''' Stops at the first failure: a failed validation or a failed write leaves the form open with
    ''' the user's input intact, and the caller's grid is not refreshed.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        '-----------------------------------------------
        If Validating_() = False Then
            Exit Sub
        End If
        '-----------------------------------------------
        Select Case FormMode_
            Case Enums.FrmNewEditModes.AddMode
                If INSERT_() = False Then Exit Sub

            Case Enums.FrmNewEditModes.EditMode
                If UPDATE_() = False Then Exit Sub
        End Select

        '-----------------------------------------------
        If IsCloseAfterSave_ = True Then
            Me.Close()
        Else
            Call CLEAR_DATA_()
        End If
        '-----------------------------------------------
        '----------------------------------------------------------------------------------
        ' call from  every form
        '----------------------------------------------------------------------------------
        If IsNothing(CalledForm_) = False Then
            If TypeOf CalledForm_ Is SL_FrmSelectSaleCenter Then
                With CType(CalledForm_, SL_FrmSelectSaleCenter)
                    If .Visible = True Then
                        .Fill_Grid()
                        If FormMode_ = Enums.FrmNewEditModes.EditMode Then
                            ' Moves the refreshed grid to the row whose RowID column equals the
                            ' record just edited, so the user sees the saved changes.
                            .GridEX1.Find(.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                        End If
                    End If
                End With
            End If
        End If
        '-----------------------------------------------
    End Sub
#End Region

#Region "Validating "
    ''' <summary>
    ''' The normalized text is written back into the text boxes, so the values later saved are
    ''' exactly the checked ones. Extra blanks are removed before digits are converted, and the
    ''' database uniqueness checks run last, only after the cheaper local checks pass.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim oSale As New ERP_DatabaseLayer.Sale.SL_SaleCenter
        '-----------------------------------------------
        txtRowCode.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowCode.Text.Trim) 'Remove Extra Blank
        txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowName.Text.Trim) 'Remove Extra Blank
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim) 'Remove Extra Blank
        '-----------------------------------------------
        txtRowCode.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowCode.Text) 'تبدیل اعداد انگلیسی به فارسی
        txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowName.Text) 'تبدیل اعداد انگلیسی به فارسی
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text) 'تبدیل اعداد انگلیسی به فارسی
        '-----------------------------------------------
        If txtRowCode.Text.Trim = "" Then
            Msg.Err("کد را وارد کنید", "خطا")
            txtRowCode.Focus()
            Return False
        End If
        '-----------------------------------------------
        If IsNumeric(txtRowCode.Text) = False Then
            Msg.Err("کد صحیح نمی باشد", "خطا")
            txtRowCode.Focus()
            Return False
        ElseIf CDbl(txtRowCode.Text) <= 0 Then
            Msg.Err("کد صحیح نمی باشد", "خطا")
            txtRowCode.Focus()
            Return False
        ElseIf txtRowCode.Text.Trim.Contains(".") = True OrElse Not System.Text.RegularExpressions.Regex.IsMatch(txtRowCode.Text.Trim, "^\d+$") Then
            Msg.Err("کد صحیح نمی باشد", "خطا")
            txtRowCode.Focus()
            Return False
        End If
        '-----------------------------------------------
        If txtRowName.Text.Trim = "" Then
            Msg.Err("نام را وارد کنید", "خطا")
            txtRowName.Focus()
            Return False
        End If
        '-----------------------------------------------
        If (oSale.IsUnique_RowCode(txtRowCode.Text.Trim, RowID_) = False) Then
            Msg.Err("کد تکراری می باشد", "خطا")
            txtRowCode.Focus()
            Return False
        End If
        '-----------------------------------------------
        If (oSale.IsUnique_RowName(txtRowName.Text.Trim, RowID_) = False) Then
            Msg.Err("نام تکراری می باشد", "خطا")
            txtRowName.Focus()
            Return False
        End If
        '-----------------------------------------------
        Return True
    End Function
#End Region

#Region "DB Manipulation"
    ''' <summary>
    ''' Opens a fresh connection and transaction and binds the data-layer object to both, so the
    ''' insert commits or is discarded as one unit. If Insert_ returns False, Exit Try skips the
    ''' commit, and the uncommitted transaction is rolled back when the connection closes.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim IsSuccessFull As Boolean
        Dim ex As Exception
        Dim cn As SqlClient.SqlConnection
        '-----------------------------------------------
        IsSuccessFull = False
        ' Resets the shared error state so that a message shown on failure belongs to this call
        ' and not an earlier one.
        ERP_Common.PublicVariables.Err_.ClearErr()
        cn = New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Try
            cn.Open()
            '-----------------------------------------------
            Dim ScopeId As String
            Dim tr As SqlClient.SqlTransaction
            Dim oSale As ERP_DatabaseLayer.Sale.SL_SaleCenter
            '-----------------------------------------------
            tr = cn.BeginTransaction
            oSale = New ERP_DatabaseLayer.Sale.SL_SaleCenter(tr, cn)
            '------------------------------------
            ScopeId = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString 'SqlGuid NewRowID
            '------------------------------------
            ' Insert
            '------------------------------------
            If oSale.Insert_(txtRowCode.Text, txtRowName.Text, txtRowDesc.Text, _
                                                            ScopeId) = False Then Exit Try

            tr.Commit()
            IsSuccessFull = True

        Catch ex
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        '-----------------------------------------------
        If cn.State = ConnectionState.Open Then cn.Close()
        If IsSuccessFull = False Then ERP_Common.PublicVariables.Err_.MsgErr()
        Return IsSuccessFull
        '-----------------------------------------------
    End Function

    ''' <summary>
    ''' Follows the same connection, transaction and error pattern as INSERT_. It also sends the
    ''' active flag, which can only be changed here because the check box is hidden in add mode.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim cn As SqlClient.SqlConnection
        Dim IsSuccessFull As Boolean
        Dim oSale As ERP_DatabaseLayer.Sale.SL_SaleCenter
        '-----------------------------------------------
        IsSuccessFull = False
        ERP_Common.PublicVariables.Err_.ClearErr()
        cn = New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)

        Try
            cn.Open()
            '-----------------------------------------------
            Dim tr As SqlClient.SqlTransaction
            tr = cn.BeginTransaction
            oSale = New ERP_DatabaseLayer.Sale.SL_SaleCenter(tr, cn)
            '-----------------------------------------------
            If oSale.Update_(RowID_, txtRowCode.Text, txtRowName.Text, txtRowDesc.Text, chkIsActive.Checked) = False Then Exit Try

            tr.Commit()
            IsSuccessFull = True

        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        '-----------------------------------------------
        If cn.State = ConnectionState.Open Then cn.Close()
        If IsSuccessFull = False Then ERP_Common.PublicVariables.Err_.MsgErr()
        Return IsSuccessFull
        '-----------------------------------------------
    End Function

    ''' <summary>
    ''' Uses an SL_SaleCenter with no transaction. If no row matches RowID_, the fields keep their
    ''' current contents and no error is shown. Only an exception triggers MsgErr.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim dt As DataTable
        Dim IsSuccessFull As Boolean = False
        Dim oSale As ERP_DatabaseLayer.Sale.SL_SaleCenter
        '-----------------------------------------------
        ERP_Common.PublicVariables.Err_.ClearErr()
        Try

            oSale = New ERP_DatabaseLayer.Sale.SL_SaleCenter
            '-----------------------------------------------
            dt = New DataTable
            '-----------------------------------------------
            dt = oSale.Select_By_RowID(RowID_)
            If dt.Rows.Count > 0 Then
                txtRowCode.Text = GetStringValue(dt.Rows(0)("RowCode"), "")
                txtRowName.Text = GetStringValue(dt.Rows(0)("RowName"), "")
                txtRowDesc.Text = GetStringValue(dt.Rows(0)("RowDesc"), "")
                '-----------------------------------------------
                chkIsActive.Checked = GetBooleanValue(dt.Rows(0)("IsActive"), False)
            End If
            '-----------------------------------------------
            IsSuccessFull = True

        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
            Exit Try
        End Try
        If IsSuccessFull = False Then ERP_Common.PublicVariables.Err_.MsgErr()
    End Sub

#End Region

#Region "Other "
    ''' <summary>
    ''' The MaxLength limits cap what the user can type before validation runs. The mode decides the
    ''' caption prefix, which buttons stay enabled and whether the fields are locked and shaded.
    ''' </summary>
    Private Sub FormLoadEvents()
        Dim strFormName As String
        '-----------------------------------------------
        txtRowCode.MaxLength = 10
        txtRowName.MaxLength = 100
        txtRowDesc.MaxLength = 500
        strFormName = "مرکز فروش"
        '-----------------------------------------------
        Select Case FormMode_
            Case Enums.FrmNewEditModes.AddMode
                Me.Text = "افزودن " & strFormName
                chkIsActive.Visible = False
            Case Enums.FrmNewEditModes.EditMode
                Me.Text = "ویرایش " & strFormName
                ' With Save and New disabled, an edited record can only be saved through Save and
                ' Close.
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True
                SHOW_INFO_()
            Case Enums.FrmNewEditModes.ViewMode
                Me.Text = "مشاهده " & strFormName
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True

                txtRowCode.ReadOnly = True : txtRowCode.BackColor = System.Drawing.SystemColors.Info : txtRowCode.TabStop = False
                txtRowName.ReadOnly = True : txtRowName.BackColor = System.Drawing.SystemColors.Info : txtRowName.TabStop = False
                txtRowDesc.ReadOnly = True : txtRowDesc.BackColor = System.Drawing.SystemColors.Info : txtRowDesc.TabStop = False
                chkIsActive.Enabled = False
                '---------------------------------------------------
                SHOW_INFO_()
        End Select
        ' Uses the current size as the minimum, so the form can be enlarged but never made smaller
        ' than it opened.
        Me.MinimumSize = Me.Size
        '-----------------------------------------------
        Call SetUserAccess()
        Call LoadSettings()
    End Sub
    ''' <summary>
    ''' Clears only the text fields. RowID_ and the active flag are left as they are, so Save and
    ''' New in add mode starts the next entry from the same state.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtRowCode.Text = ""
        txtRowName.Text = ""
        txtRowDesc.Text = ""
        txtRowCode.Focus()
    End Sub
    Private Sub LoadSettings()
        '---------------------------------------------------
        Try
        Catch ex As Exception
            Exit Try
        End Try
    End Sub
    Private Sub SaveSettings()
        '---------------------------------------------------
        Try
        Catch ex As Exception
            Exit Try
        End Try
    End Sub
    Private Sub SetUserAccess()
    End Sub
#End Region

End Class
