' Provides a dialog for adding, editing or viewing one sales-invoice increase type, which has a
' name, a description and an active flag, together with its account assignments. On load,
' FormLoadEvents sets up the controls for the current FormMode_, reads the row when editing or
' viewing, and loads the embedded account tree for RowID_. On saving, SaveData validates the
' input, writes the row and the account tree in one SQL transaction, and then either closes the
' form or clears it for another entry. After a successful save, a visible caller selection form
' refreshes its grid.
Imports ERP_Common
Imports ERP_DatabaseLayer
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation

Public Class SL_FrmNewInvoiceIncreaseType
    ''' <summary>
    ''' The caller sets this before showing the form; it defaults to adding a new row.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.INSERT_MODE
    ''' <summary>
    ''' The key of the row being edited or viewed; -1 stands for no row when adding.
    ''' </summary>
    Public RowID_ As Int64 = -1
    ''' <summary>
    ''' An optional opener, refreshed after each save only when it is a select form for the same
    ''' type.
    ''' </summary>
    Public CalledForm_ As Windows.Forms.Form = Nothing

#Region "SaveAndExitOrNew"
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub
    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub
#End Region

#Region "Form Event Handle"
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' The shortcuts go through PerformClick, so a key does nothing when its button is disabled
        ' (for example, F2 in update mode).
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Escape
                btnExit.PerformClick()
            Case Windows.Forms.Keys.F2
                btnSaveAndNew.PerformClick()
            Case Windows.Forms.Keys.F3
                btnSaveAndClose.PerformClick()
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub
#End Region

#Region "TextBoxes Event Handle"
    Private Sub TextBoxes_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowName.KeyDown, txtRowDesc.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Enter
                ' Suppressing the key stops Enter from reaching the text box, and the sent Tab
                ' moves focus to the next control.
                e.Handled = True
                e.SuppressKeyPress = True
                System.Windows.Forms.SendKeys.Send("{TAB}")
        End Select
    End Sub
#End Region

#Region "Save Data"
    ''' <summary>
    ''' A failed validation or write returns before the form closes or clears, so the user's input
    ''' stays in place for correction.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Not Validating_() Then Exit Sub
        Select Case FormMode_
            Case Enums.FrmNewEditModes.INSERT_MODE
                If Not INSERT_() Then Exit Sub
            Case Enums.FrmNewEditModes.UPDATE_MODE
                If Not UPDATE_() Then Exit Sub
        End Select
        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If

        ' These lines still run after Me.Close, so the caller is refreshed in both save modes.
        If Not IsNothing(CalledForm_) Then
            If TypeOf CalledForm_ Is SL_FrmSelectInvoiceIncreaseType Then
                Dim frm As SL_FrmSelectInvoiceIncreaseType = CType(CalledForm_, SL_FrmSelectInvoiceIncreaseType)
                If frm.Visible Then
                    frm.Fill_Grid()
                    ' Only edits reselect a row: INSERT_ never stores the new ID in RowID_, so on
                    ' insert it is still -1.
                    If FormMode_ = Enums.FrmNewEditModes.UPDATE_MODE Then
                        frm.GridEX1.Find(frm.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Cleans both text boxes in place before checking them, so the user sees, and the database
    ''' receives, the normalized text.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim sl_InvoiceIncreaseType_DL As New Sale.SL_InvoiceIncreaseType
        'remove extra blank from str
        txtRowName.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowName.Text.Trim)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)
        'Fix YE KAF Arabic
        txtRowName.Text = WelmeviaValidation.Validating.GetFarsi(txtRowName.Text)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)

        If txtRowName.Text.Trim = "" Then
            Msg.Err("نوع اضافات فاکتور فروش را وارد کنید", "خطا")
            txtRowName.Focus()
            Return False
        End If

        ' RowID_ goes to the data layer with the name, so on insert it receives -1.
        If Not sl_InvoiceIncreaseType_DL.IsUnique_RowName(txtRowName.Text.Trim, RowID_) Then
            Msg.Err("نام تکراری می باشد", "خطا")
            txtRowName.Focus()
            Return False
        End If

        Return True
    End Function

    Private Function INSERT_() As Boolean
        Dim IsDoneSuccessfuly As Boolean = False
        PublicVariables.Err_.ClearErr()
        ' Each save opens its own connection and transaction, and the row and the account tree
        ' share them so they commit together.
        Dim Cn As New Data.SqlClient.SqlConnection(PublicVariables.CnString)
        Try
            Cn.Open()
            Dim Tr As Data.SqlClient.SqlTransaction = Cn.BeginTransaction
            Dim sl_InvoiceIncreaseType_DL As New Sale.SL_InvoiceIncreaseType(Tr, Cn)

            ' A fresh unique identifier is stored with the new row so that its numeric RowID can
            ' be found again straight after the insert.
            Dim uniqueId As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString
            If Not sl_InvoiceIncreaseType_DL.Insert_(txtRowName.Text, txtRowDesc.Text, uniqueId) Then Exit Try
            ' The lookup result is converted with -1 as the fallback value, and that value then
            ' keys the account tree's save.
            Dim R_ID As Int64 = CLng(WelmeviaValidation.Validating.GetNumericValue(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("SL_InvoiceIncreaseType", uniqueId), -1D))

            AC_ucAccountTreeForOtherParts1.OtherParts_RowID = R_ID
            If Not AC_ucAccountTreeForOtherParts1.Save_Data(Cn, Tr) Then Exit Try

            ' Commit is reached only when the insert and the tree save both return True; any other
            ' outcome leaves IsDoneSuccessfuly False.
            Tr.Commit()

            IsDoneSuccessfuly = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        ' The connection is closed on both success and failure before any error is shown.
        If Cn.State = ConnectionState.Open Then Cn.Close()
        If Not IsDoneSuccessfuly Then
            PublicVariables.Err_.MsgErr()
        End If
        Return IsDoneSuccessfuly
    End Function

    Private Function UPDATE_() As Boolean
        Dim IsDoneSuccessfuly As Boolean = False
        PublicVariables.Err_.ClearErr()
        Dim Cn As New Data.SqlClient.SqlConnection(PublicVariables.CnString)
        Try
            Cn.Open()
            Dim Tr As Data.SqlClient.SqlTransaction = Cn.BeginTransaction
            Dim sl_InvoiceIncreaseType_DL As New Sale.SL_InvoiceIncreaseType(Tr, Cn)

            ' Unlike the insert, the update also writes the active flag from the checkbox.
            If Not sl_InvoiceIncreaseType_DL.Update_(RowID_, txtRowName.Text, txtRowDesc.Text, chkIsActive.Checked) Then Exit Try

            ' The tree is saved against the existing row's key.
            AC_ucAccountTreeForOtherParts1.OtherParts_RowID = RowID_
            If Not AC_ucAccountTreeForOtherParts1.Save_Data(Cn, Tr) Then Exit Try

            Tr.Commit()

            IsDoneSuccessfuly = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        If Cn.State = ConnectionState.Open Then Cn.Close()
        If Not IsDoneSuccessfuly Then
            PublicVariables.Err_.MsgErr()
        End If
        Return IsDoneSuccessfuly
    End Function

#End Region

#Region "Form Load Events"
    ''' <summary>
    ''' Loads the stored values into the controls. If no row matches, the fields stay blank and this
    ''' still counts as success.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim IsDoneSuccessfuly As Boolean = False
        PublicVariables.Err_.ClearErr()
        Try
            Dim sl_InvoiceIncreaseType_DL As New Sale.SL_InvoiceIncreaseType
            Dim dt As New DataTable
            dt = sl_InvoiceIncreaseType_DL.Select_By_RowID(RowID_)
            If dt.Rows.Count > 0 Then
                txtRowName.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowName"), "")
                txtRowDesc.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowDesc"), "")
                chkIsActive.Checked = WelmeviaValidation.Validating.GetBooleanValue(dt.Rows(0).Item("IsActive"), False)
            End If
            IsDoneSuccessfuly = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        ' Only an exception disables saving, so a form whose data failed to load cannot write over
        ' the row.
        If Not IsDoneSuccessfuly Then
            PublicVariables.Err_.MsgErr()
            btnSaveAndClose.Enabled = False
            btnSaveAndNew.Enabled = False
        End If
    End Sub

    Private Sub FormLoadEvents()

        ' These limits keep typed input within the lengths set here: 100 characters for the name
        ' and 500 for the description.
        txtRowName.MaxLength = 100
        txtRowDesc.MaxLength = 500

        Dim FormName_ As String = "نوع اضافات فاکتور فروش"
        ' Only the edit and view modes read the stored row. The view mode also locks every input
        ' and disables both save buttons.
        Select Case FormMode_
            Case Enums.FrmNewEditModes.INSERT_MODE
                Me.Text = "افزودن " & FormName_
                chkIsActive.Visible = False
                AC_ucAccountTreeForOtherParts1.AllowEditInGrid = True
            Case Enums.FrmNewEditModes.UPDATE_MODE
                Me.Text = "ویرایش " & FormName_
                ' Save-and-new is disabled while editing, so CLEAR_DATA_ is reached only from the
                ' insert mode.
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True
                SHOW_INFO_()
                AC_ucAccountTreeForOtherParts1.AllowEditInGrid = True
            Case Enums.FrmNewEditModes.READONLY_MODE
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

        ' The tree is set up after the mode-specific block, so it loads with the final RowID_ and
        ' the edit permission chosen for this mode.
        With AC_ucAccountTreeForOtherParts1
            .AC_Fix_AutoDocAccountTypeCategory_ID = Enums.AC_Fix_AutoDocAccountTypeCategory.SL_Increase_RowID
            .OtherParts_RowID = RowID_
            .UserControl_Load()
        End With

        ' The size at this point becomes the smallest size the user can shrink the form to.
        MinimumSize = Size

        SetUserAccess()

        LoadSettings()

    End Sub

    ''' <summary>
    ''' Resets the inputs for another insert. Because RowID_ is still -1 here, reloading the tree
    ''' shows a blank assignment instead of the one just saved.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtRowName.Text = ""
        txtRowDesc.Text = ""
        AC_ucAccountTreeForOtherParts1.OtherParts_RowID = RowID_
        AC_ucAccountTreeForOtherParts1.UserControl_Load()
        txtRowName.Focus()

    End Sub
#End Region

#Region "Load and Save Settings"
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

#End Region

#Region "SetUserAccess"
    Private Sub SetUserAccess()

    End Sub
#End Region

End Class
