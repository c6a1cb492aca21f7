' Provides the add, edit and view dialog for an invoice-return pattern type record with a name,
' description and active flag, plus an embedded account-tree control tied to the same row. On
' load, the controls are set up according to FormMode_, and in edit or view mode they are filled
' from the database by RowID_. Saving normalizes and validates the text, then inserts or updates
' the row and saves the account tree inside one SQL transaction. The form then either closes or
' clears, and a matching selection form passed as CalledForm_ has its grid refreshed.
Option Strict On
Option Explicit On

Imports ERP_Common
Imports ERP_DatabaseLayer

Public Class PR_FrmNewAccDocPatternType_InvoiceReturnH
    ''' <summary>
    ''' The caller sets these fields before the form loads, because FormLoadEvents reads FormMode_
    ''' and RowID_ once to choose the title and enabled controls and to decide whether to load a
    ''' row.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.Add
    ''' <summary>
    ''' -1 means no stored row. In Add mode it stays -1 even after an insert, because INSERT_ keeps
    ''' the new id in its own local RowID_.
    ''' </summary>
    Public RowID_ As Long = -1
    ''' <summary>
    ''' After a save, only a visible PR_FrmSelectAccDocPatternType_InvoiceReturnH is refreshed.
    ''' Nothing or any other form type is ignored.
    ''' </summary>
    Public CalledForm_ As Form = Nothing

#Region " Handles "

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub 'btnExit_Click

    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub 'btnSaveAndNew_Click

    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub 'btnSaveAndClose_Click

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub 'ThisForm_FormClosing

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                ' PerformClick raises Click only when the button can be selected, so the buttons
                ' disabled in Edit or View mode also make their shortcut keys do nothing.
                btnExit.PerformClick()
            Case Keys.F2
                btnSaveAndNew.PerformClick()
            Case Keys.F3
                btnSaveAndClose.PerformClick()
        End Select
    End Sub 'ThisForm_KeyDown

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub 'ThisForm_Load

    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
     Handles txtRowName.KeyDown, txtRowDesc.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                ' Enter moves focus to the next control instead of reaching the text box itself.
                SendKeys.Send("{TAB}")
        End Select
    End Sub 'TextBoxes_KeyDown

#End Region

#Region " Functions & Sub Procedures "

    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)

        ' Validation runs first and rewrites the text boxes, so the values saved below are the
        ' normalized ones.
        If Validating_() = False Then Exit Sub

        ' View mode matches neither case, but its save buttons are disabled at load, so it does
        ' not arrive here.
        Select Case FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.Add
                If INSERT_() = False Then Exit Sub
            Case ERP_Common.Enums.FrmNewEditModes.Edit
                If UPDATE_() = False Then Exit Sub
        End Select

        If IsCloseAfterSave_ = True Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If

        ' The refresh runs after Close or CLEAR_DATA_, so the caller's grid reflects the committed
        ' row either way.
        If Information.IsNothing(CalledForm_) = False Then
            If TypeOf CalledForm_ Is PR_FrmSelectAccDocPatternType_InvoiceReturnH Then
                Dim Frm_ As PR_FrmSelectAccDocPatternType_InvoiceReturnH = CType(CalledForm_, PR_FrmSelectAccDocPatternType_InvoiceReturnH)
                If Frm_.Visible = True Then
                    Frm_.Fill_Grid()
                    If FormMode_ = Enums.FrmNewEditModes.Edit Then
                        ' In Edit mode the grid is searched for this RowID_ to bring the edited
                        ' row back into view. New rows are not located, because RowID_ stays -1.
                        Frm_.GridEX1.Find(Frm_.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, Me.RowID_, -1, 1)
                    End If
                End If
            End If
        End If

    End Sub 'SaveData

    Private Function Validating_() As Boolean

        Dim FK As New ERP_DatabaseLayer.Purchase.PR_AccDocPatternType_InvoiceReturnH

        ' Extra blanks are removed and the text is converted by GetFarsi before the empty and
        ' uniqueness checks, so names differing only in spacing count as duplicates.
        txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowName.Text.Trim)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)

        txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowName.Text)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)

        If txtRowName.Text.Trim = "" Then
            WelmeviaLibrary.Msg.Err("نوع فاکتور برگشت از خرید را وارد کنید", "خطا")
            txtRowName.Focus()
            Return False
        End If

        ' The current RowID_ (-1 when adding) is passed together with the name to the uniqueness
        ' check.
        If FK.IsUnique_RowName(txtRowName.Text.Trim, Me.RowID_) = False Then
            WelmeviaLibrary.Msg.Err("نام تکراری می باشد", "خطا")
            txtRowName.Focus()
            Return False
        End If

        Return True

    End Function 'Validating_

    Private Function INSERT_() As Boolean

        Dim IsSuccessfull_ As Boolean = False
        PublicVariables.Err_.ClearErr()

        ' One connection and transaction cover both the record and the account tree, so either
        ' both are committed or neither is.
        Dim Cn_ As New SqlClient.SqlConnection(PublicVariables.CnString)

        Try
            Cn_.Open()
            Dim Tr_ As SqlClient.SqlTransaction = Cn_.BeginTransaction

            Dim FK As New ERP_DatabaseLayer.Purchase.PR_AccDocPatternType_InvoiceReturnH(Tr_, Cn_)

            ' A fresh unique identifier is stored with the row so its generated RowID can be
            ' looked up afterwards in the same transaction.
            Dim ID_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString()

            If FK.Insert_(txtRowName.Text, txtRowDesc.Text, ID_) = False Then GoTo ExitForm

            ' If the lookup returns a non-numeric value, the id falls back to -1, and the account
            ' tree is then saved against -1.
            Dim RowID_ As Long = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("PR_AccDocPatternType_InvoiceReturnH", ID_), -1), Long)

            AC_ucAccountTreeForOtherParts1.OtherParts_RowID = RowID_
            ' On either GoTo, Commit is skipped. Closing the connection below then leaves the open
            ' transaction uncommitted, so nothing from this call is persisted.
            If AC_ucAccountTreeForOtherParts1.Save_Data(Cn_, Tr_) = False Then GoTo ExitForm

            Tr_.Commit()
            IsSuccessfull_ = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
ExitForm:
        ' The label is reached on success, on a GoTo failure, and after a caught exception. The
        ' connection is always closed, and the shared error is shown once on failure.
        If Cn_.State = ConnectionState.Open Then Cn_.Close()
        If IsSuccessfull_ = False Then PublicVariables.Err_.MsgErr()
        Return IsSuccessfull_

    End Function 'INSERT_

    Private Function UPDATE_() As Boolean

        Dim IsSuccessfull_ As Boolean = False
        PublicVariables.Err_.ClearErr()

        Dim Cn_ As New SqlClient.SqlConnection(PublicVariables.CnString)

        Try
            Cn_.Open()
            Dim Tr_ As SqlClient.SqlTransaction = Cn_.BeginTransaction

            Dim FK As New ERP_DatabaseLayer.Purchase.PR_AccDocPatternType_InvoiceReturnH(Tr_, Cn_)

            ' Unlike INSERT_, the update also writes the chkIsActive state, which is visible only
            ' in Edit and View modes.
            If FK.Update_(Me.RowID_, txtRowName.Text, txtRowDesc.Text, chkIsActive.Checked) = False Then GoTo ExitForm

            ' The tree is re-pointed at the existing row before saving, in the same transaction as
            ' the update.
            AC_ucAccountTreeForOtherParts1.OtherParts_RowID = Me.RowID_
            If AC_ucAccountTreeForOtherParts1.Save_Data(Cn_, Tr_) = False Then GoTo ExitForm

            Tr_.Commit()
            IsSuccessfull_ = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
ExitForm:
        If Cn_.State = ConnectionState.Open Then Cn_.Close()
        If IsSuccessfull_ = False Then PublicVariables.Err_.MsgErr()
        Return IsSuccessfull_

    End Function 'UPDATE_

    Private Sub SHOW_INFO_()

        Dim IsSuccessfull_ As Boolean = False
        PublicVariables.Err_.ClearErr()

        Try
            Dim FK As New ERP_DatabaseLayer.Purchase.PR_AccDocPatternType_InvoiceReturnH
            Dim dt As New DataTable

            dt = FK.Select_By_RowID(Me.RowID_)

            ' If no row is found, the fields stay as they were and the call still counts as
            ' successful, so no error is shown.
            If dt.Rows.Count > 0 Then
                txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowName"), "")
                txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowDesc"), "")
                ' A null or unreadable IsActive value is read as unchecked.
                chkIsActive.Checked = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetBooleanValue(dt.Rows(0).Item("IsActive"), False), Boolean)
            End If
            IsSuccessfull_ = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try

        If IsSuccessfull_ = False Then PublicVariables.Err_.MsgErr()

    End Sub 'SHOW_INFO_

    Private Sub FormLoadEvents()

        txtRowName.MaxLength = 100
        txtRowDesc.MaxLength = 500
        Dim FormFaraText As String = "نوع فاکتور برگشت از خرید"

        Select Case FormMode_
            Case Enums.FrmNewEditModes.Add
                Me.Text = "افزودن " & FormFaraText
                chkIsActive.Visible = False
                ' Add and Edit allow editing in the account-tree grid, while View turns it off
                ' below.
                AC_ucAccountTreeForOtherParts1.AllowEditInGrid = True
            Case Enums.FrmNewEditModes.Edit
                Me.Text = "ویرایش " & FormFaraText
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True
                SHOW_INFO_()
                AC_ucAccountTreeForOtherParts1.AllowEditInGrid = True
            Case Enums.FrmNewEditModes.View
                Me.Text = "مشاهده " & FormFaraText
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

        With AC_ucAccountTreeForOtherParts1
            ' The control is given its category and row before UserControl_Load, because the load
            ' uses them to fill the tree. In Add mode the row is -1.
            .AC_Fix_AutoDocAccountTypeCategory_ID = ERP_Common.Enums.AC_Fix_AutoDocAccountTypeCategory.PR_InvoiceReturn
            .OtherParts_RowID = Me.RowID_
            .UserControl_Load()
        End With

        ' The size at load becomes the minimum, so the user can enlarge the form but not shrink it
        ' below the designed layout.
        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()

    End Sub 'FormLoadEvents

    Private Sub CLEAR_DATA_()
        txtRowName.Text = ""
        txtRowDesc.Text = ""
        ' The tree is reloaded for the form's RowID_, which is still -1 after an Add, giving an
        ' empty tree ready for the next new record.
        AC_ucAccountTreeForOtherParts1.OtherParts_RowID = Me.RowID_
        AC_ucAccountTreeForOtherParts1.UserControl_Load()
        txtRowName.Focus()
    End Sub 'CLEAR_DATA_

    ''' <summary>
    ''' The try block is empty, so loading settings currently has no effect.
    ''' </summary>
    Private Sub LoadSettings()
        Try
        Catch ex As Exception
        End Try
    End Sub 'LoadSettings

    Private Sub SaveSettings()
        Try
        Catch ex As Exception
        End Try
    End Sub 'SaveSettings

    ''' <summary>
    ''' No access rules are applied here, so the controls keep the state set by the form mode.
    ''' </summary>
    Private Sub SetUserAccess()
    End Sub 'SetUserAccess

#End Region


End Class
