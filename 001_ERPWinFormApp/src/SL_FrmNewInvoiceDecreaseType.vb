' Provides a dialog for adding, editing or viewing one sale-invoice decrease type: a name, a
' description, an active flag, and the account links held by the embedded account-tree control.
' The caller sets FormMode_, RowID_ and optionally CalledForm_ before showing the form, and
' FormLoadEvents configures the controls from them. Saving goes from Validating_ to INSERT_ or
' UPDATE_. Each of those writes the type row and the account-tree data inside one SQL transaction.
' If the caller is the selection form, its grid is then refreshed.
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common
Imports System.Windows.Forms
Imports System.Data.SqlClient
Public Class SL_FrmNewInvoiceDecreaseType

    ''' <summary>
    ''' Chooses the behaviour of FormLoadEvents and SaveData; it must be set before Load, because
    ''' FormLoadEvents reads it only once.
    ''' </summary>
    Public FormMode_ As ERP_Common.Enums.FrmNewEditModes = Enums.FrmNewEditModes.New_
    ''' <summary>
    ''' In Edit and View modes this is the row to load and update; it stays -1 unless the caller
    ''' sets it, and INSERT_ never changes it.
    ''' </summary>
    Public RowID_ As Long = -1
    ''' <summary>
    ''' When this is a visible SL_FrmSelectInvoiceDecreaseType, SaveData refills its grid after
    ''' every successful save.
    ''' </summary>
    Public CalledForm_ As Form = Nothing

#Region "Events & CheckBoxes"

    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(sender As Object, e As EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub

    Private Sub btnSaveAndClose_Click(sender As Object, e As EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub

    Private Sub ThisForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' Maps Escape, F2 and F3 to the buttons through PerformClick, so the shortcuts follow the same
    ''' path as a mouse click and do nothing when that button is disabled.
    ''' </summary>
    Private Sub ThisForm_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()
            Case Keys.F2
                btnSaveAndNew.PerformClick()
            Case Keys.F3
                btnSaveAndClose.PerformClick()
            Case Else

        End Select

    End Sub

    Private Sub ThisForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Turns Enter into Tab so the user moves between the two text boxes; suppressing the key press
    ''' keeps Enter from reaching the box itself.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(sender As Object, e As KeyEventArgs) Handles txtRowDesc.KeyDown, txtRowName.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                System.Windows.Forms.SendKeys.Send("{TAB}")
            Case Else
        End Select
    End Sub

#End Region

#Region "Methods"

    'ذخیره اطلاعات
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        ' Validating_ also normalizes the text boxes in place, so the values saved afterwards are
        ' the cleaned ones.
        If Validating_() = False Then Exit Sub
        Select Case FormMode_
            Case Enums.FrmNewEditModes.New_
                If INSERT_() = False Then Exit Sub
            Case Enums.FrmNewEditModes.Edit_
                If UPDATE_() = False Then Exit Sub
        End Select

        ' After a save-and-new, the fields are cleared but FormMode_ is unchanged, so the next
        ' save inserts again.
        If IsCloseAfterSave_ = True Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If

        ' Runs even after Me.Close, so the caller's grid is refreshed whether or not this form
        ' stays open.
        If (Not IsNothing(Me.CalledForm_)) AndAlso TypeOf CalledForm_ Is SL_FrmSelectInvoiceDecreaseType Then
            With CType(Me.CalledForm_, SL_FrmSelectInvoiceDecreaseType)
                If .Visible = True Then
                    .Fill_Grid()
                    ' Only in Edit mode is RowID_ a real row, so only then is the grid moved back
                    ' to the edited record.
                    If Me.FormMode_ = Enums.FrmNewEditModes.Edit_ Then
                        .GridEX1.Find(.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, Me.RowID_, -1, 1)
                    End If
                End If

            End With
        End If

    End Sub

    'اعتبار سنجی اطلاعات
    Private Function Validating_() As Boolean
        Dim InvoiceDecrease_ As New ERP_DatabaseLayer.Sale.SL_InvoiceDecreaseType
        ' Trims and removes extra blanks, then applies GetFarsi, writing each result back to its
        ' text box before the checks run.
        txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowName.Text.Trim)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)

        txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowName.Text)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)


        If txtRowName.Text.Trim = "" Then
            Msg.Err("نوع کسورات فاکتور فروش را وارد کنید", "خطا")
            txtRowName.Focus()
            Return False
        End If

        ' The uniqueness check receives RowID_ together with the name; a duplicate name shows an
        ' error and puts focus back on the name box.
        If InvoiceDecrease_.IsUnique_RowName(txtRowName.Text.Trim, RowID_) = False Then
            Msg.Err("نام تکراری می باشد", "خطا")
            txtRowName.Focus()
            Return False
        End If


        Return True
    End Function

    'ثبت اطلاعاتجدید
    Private Function INSERT_() As Boolean
        Dim cn_ As SqlConnection
        Dim Res_ As Boolean = False
        Dim Item_RowID As Long
        ' Clears the shared error holder so that MsgErr reports only errors from this save.
        ERP_Common.PublicVariables.Err_.ClearErr()
        cn_ = New SqlConnection(ERP_Common.PublicVariables.CnString)
        Try
            cn_.Open()
            Dim tr_ As SqlTransaction = cn_.BeginTransaction
            Dim InvoiceDecrease_ As New ERP_DatabaseLayer.Sale.SL_InvoiceDecreaseType(tr_, cn_)
            Dim UniqueIdentifier_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString

            ' Generates a fresh identifier and stores it with the row so the new RowID can be read
            ' back right after the insert.
            If InvoiceDecrease_.Insert_(txtRowName.Text, txtRowDesc.Text, UniqueIdentifier_) = False Then GoTo Exit_Try
            ' The new RowID is fetched by that identifier, falling back to -1, and given to the
            ' account tree so its links are saved against the new row in the same transaction.
            Item_RowID = WelmeviaValidation.Validating.GetNumericValue(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("SL_InvoiceDecreaseType", UniqueIdentifier_), -1)
            AC_ucAccountTreeForOtherParts1.OtherParts_RowID = Item_RowID

            ' A failure in either write jumps past Commit, which leaves Res_ False and makes
            ' MsgErr show the stored error.
            If AC_ucAccountTreeForOtherParts1.Save_Data(cn_, tr_) = False Then GoTo Exit_Try

            tr_.Commit()
            Res_ = True
Exit_Try:
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        ' The connection is closed on both the success and the failure path; the transaction is
        ' committed only on the success path.
        If cn_.State = ConnectionState.Open Then
            cn_.Close()
        End If
        If Res_ = False Then
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If
        Return Res_
    End Function

    'ذخیره ویرایش اطلاعات
    Private Function UPDATE_() As Boolean
        Dim cn_ As SqlConnection
        Dim Res_ As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()
        cn_ = New SqlConnection(ERP_Common.PublicVariables.CnString)
        Try
            cn_.Open()
            Dim tr_ As SqlTransaction = cn_.BeginTransaction
            Dim InvoiceDecrease_ As New ERP_DatabaseLayer.Sale.SL_InvoiceDecreaseType(tr_, cn_)

            ' Edit mode is the only path that writes the active flag; in New mode the checkbox is
            ' hidden and is not passed to Insert_.
            If InvoiceDecrease_.Update_(Me.RowID_, txtRowName.Text, txtRowDesc.Text, Me.chkIsActive.Checked) = False Then GoTo Exit_Try

            ' Points the account tree at the edited row before saving its links in the same
            ' transaction as the row update.
            AC_ucAccountTreeForOtherParts1.OtherParts_RowID = Me.RowID_
            If AC_ucAccountTreeForOtherParts1.Save_Data(cn_, tr_) = False Then GoTo Exit_Try

            tr_.Commit()
            Res_ = True
Exit_Try:
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        If cn_.State = ConnectionState.Open Then
            cn_.Close()
        End If
        If Res_ = False Then
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If
        Return Res_
    End Function

    Private Sub SHOW_INFO_()
        Dim Res_ As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()
        Try
            Dim InvoiceDecrease_ As New ERP_DatabaseLayer.Sale.SL_InvoiceDecreaseType
            Dim tbl_ As New DataTable

            ' If no row matches RowID_, the fields stay empty and no error is shown.
            tbl_ = InvoiceDecrease_.Select_By_RowID(Me.RowID_)
            If tbl_.Rows.Count > 0 Then
                txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(tbl_.Rows(0).Item("RowName"), "")
                txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(tbl_.Rows(0).Item("RowDesc"), "")
                chkIsActive.Checked = WelmeviaValidation.Validating.GetBooleanValue(tbl_.Rows(0).Item("IsActive"), False)
            End If

            Res_ = True
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
            ' A load failure disables save-and-close, so that empty or partial fields cannot be
            ' saved over the row.
            btnSaveAndClose.Enabled = False
        End Try

        If Res_ = False Then
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If

    End Sub

    Private Sub FormLoadEvents()
        txtRowName.MaxLength = 100
        txtRowDesc.MaxLength = 500
        Dim FormName_ As String = "نوع کسورات فاکتور فروش"

        ' New mode hides the active flag. Edit disables save-and-new and loads the row. View loads
        ' the row, makes every input read-only and disables both save buttons.
        Select Case FormMode_
            Case Enums.FrmNewEditModes.New_
                Me.Text = "افزودن " & FormName_
                chkIsActive.Visible = False
                AC_ucAccountTreeForOtherParts1.AllowEditInGrid = True
            Case Enums.FrmNewEditModes.Edit_
                Me.Text = "ویرایش " & FormName_

                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True
                SHOW_INFO_()

                AC_ucAccountTreeForOtherParts1.AllowEditInGrid = True
            Case Enums.FrmNewEditModes.View_
                Me.Text = "مشاهده " & FormName_
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True
                txtRowName.ReadOnly = True
                txtRowName.BackColor = SystemColors.Info
                txtRowName.TabStop = False

                txtRowDesc.ReadOnly = True
                txtRowDesc.BackColor = SystemColors.Info
                txtRowDesc.TabStop = False

                chkIsActive.Enabled = False
                SHOW_INFO_()
                AC_ucAccountTreeForOtherParts1.AllowEditInGrid = False
        End Select
        ' Configured after the mode switch, so the tree loads with the final edit permission and
        ' with RowID_ as its row.
        With AC_ucAccountTreeForOtherParts1
            .AC_Fix_AutoDocAccountTypeCategory_ID = Enums.AC_Fix_AutoDocAccountTypeCategory.InvoiceDecrease
            .OtherParts_RowID = Me.RowID_
            .UserControl_Load()
        End With
        ' Uses the size at load time as the minimum, so the user cannot shrink the form below its
        ' designed layout.
        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()
    End Sub

    Private Sub CLEAR_DATA_()

        txtRowName.Text = ""
        txtRowDesc.Text = ""
        ' Reloads the account tree for RowID_, which is still -1 in New mode, so the next entry
        ' starts without the links that were just saved.
        AC_ucAccountTreeForOtherParts1.OtherParts_RowID = Me.RowID_
        AC_ucAccountTreeForOtherParts1.UserControl_Load()
        txtRowName.Focus()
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
