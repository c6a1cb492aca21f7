' Provides a dialog that adds, edits or shows one account group record. The caller sets FormMode_,
' RowID_ and CalledForm_ before the form loads, because FormLoadEvents reads them to pick captions
' and editable controls, and to decide whether the record is read into the fields. Saving runs
' Validating_ first, then INSERT_ or UPDATE_, each in its own SQL transaction. On success the form
' closes or clears for the next entry, and then refreshes the grid of the selection form that
' opened it. Escape, F2 and F3 are mapped onto the exit and two save buttons.
Imports ERP_Common
Imports DevComponents.DotNetBar
Imports ERP_DatabaseLayer.Security
Imports ERP_DatabaseLayer
Imports System.Data.SqlClient

Public Class AC_FrmNewAccountGroup

#Region "General"
    ''' <summary>
    ''' Defaults to New_, so a form shown without setting a mode starts as an empty add dialog.
    ''' </summary>
    Public FormMode_ As ERP_Common.Enums.FrmNewEditModes = Enums.FrmNewEditModes.New_
    ''' <summary>
    ''' Key of the record being edited or viewed. It stays -1 in New mode and is also passed to the
    ''' uniqueness checks.
    ''' </summary>
    Public RowID_ As Long = -1
    ''' <summary>
    ''' Optional opener. SaveData refreshes it only when it is an AC_FrmSelectAccountGroup that is
    ''' still visible.
    ''' </summary>
    Public CalledForm_ As Windows.Forms.Form = Nothing

#End Region
#Region "General Events"

    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(sender As Object, e As EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub

    Private Sub btnSaveAndClose_Click(sender As Object, e As EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' Routes the shortcuts through PerformClick, so each key runs the same handler as clicking its
    ''' button.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                Me.btnExit.PerformClick()
            Case Keys.F2
                Me.btnSaveAndNew.PerformClick()
            Case Keys.F3
                Me.btnSaveAndClose.PerformClick()
        End Select
    End Sub

    Private Sub ThisForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub


    ''' <summary>
    ''' Enter in any of the three text boxes is swallowed and replaced by a Tab keystroke, so focus
    ''' moves to the next control instead of the key reaching the box.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object,
                                  ByVal e As System.Windows.Forms.KeyEventArgs) _
    Handles txtRowName.KeyDown, txtRowDesc.KeyDown, txtRowCode.KeyDown

        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
            Case Else
        End Select
    End Sub

#End Region
#Region "General Functions"
    ''' <summary>
    ''' Res starts True and only INSERT_ or UPDATE_ set it, so a mode matching neither case goes
    ''' straight to the close-or-clear step.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        Dim Res As Boolean = True

        If Not Validating_() Then Exit Sub

        Select Case FormMode_
            Case Enums.FrmNewEditModes.New_
                Res = INSERT_()

            Case Enums.FrmNewEditModes.Edit_
                Res = UPDATE_()

        End Select

        If Res = True Then

            ' Close does not stop this method, so the refresh of CalledForm_ below still runs
            ' after the dialog closes.
            If IsCloseAfterSave_ Then

                Me.Close()
            Else
                CLEAR_DATA_()
            End If

            If Not IsNothing(CalledForm_) Then
                If TypeOf CalledForm_ Is AC_FrmSelectAccountGroup Then
                    Dim F As AC_FrmSelectAccountGroup = CalledForm_
                    If F.Visible Then
                        F.Fill_Grid()
                        ' After an edit the grid is refilled, then the cursor is moved back to the
                        ' row whose RowID column equals RowID_, so the user stays on the changed
                        ' record.
                        If FormMode_ = Enums.FrmNewEditModes.Edit_ Then
                            F.GridEX1.Find(F.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                        End If
                    End If
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Normalises the three text boxes in place first, so the saved values match what the checks
    ''' saw. It then tests in a fixed order; the first failure shows an error, focuses the offending
    ''' control and returns False.
    ''' </summary>
    Private Function Validating_() As Boolean

        Dim dalAC_AccountGroup_ As New ERP_DatabaseLayer.Accounting.AC_AccountGroup

        Me.txtRowCode.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtRowCode.Text.Trim)
        Me.txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtRowName.Text.Trim)
        Me.txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtRowDesc.Text.Trim)

        Me.txtRowCode.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(Me.txtRowCode.Text)
        Me.txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(Me.txtRowName.Text)
        Me.txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(Me.txtRowDesc.Text)

        If ucfAC_Fix_AccountType_ID.ReturnId = -1 Then
            WelmeviaLibrary.Msg.Err("نوع حساب را انتخاب کنید", "خطا")
            Me.ucfAC_Fix_AccountType_ID.Focus()
            Return False
        End If

        If Me.txtRowCode.Text.Trim = "" Then
            WelmeviaLibrary.Msg.Err("کد گروه حساب را وارد کنید", "خطا")
            Me.txtRowCode.Focus()
            Return False
        End If

        ' Code rules traced: "12" passes all checks; "0" and "-5" fail the <= 0 test; "1.5" is
        ' numeric and positive but fails the "." test.
        If IsNumeric(Me.txtRowCode.Text) = False Then
            WelmeviaLibrary.Msg.Err("کد گروه حساب صحیح نمی باشد", "خطا")
            Me.txtRowCode.Focus()
            Return False
        End If

        If CType(Me.txtRowCode.Text, Double) <= 0 Then
            WelmeviaLibrary.Msg.Err("کد گروه حساب صحیح نمی باشد", "خطا")
            Me.txtRowCode.Focus()
            Return False
        End If

        If Me.txtRowCode.Text.Trim.Contains(".") = True Then
            WelmeviaLibrary.Msg.Err("کد گروه حساب صحیح نمی باشد", "خطا")
            Me.txtRowCode.Focus()
            Return False
        End If

        If Me.txtRowName.Text.Trim = "" Then
            WelmeviaLibrary.Msg.Err("نام گروه حساب را وارد کنید", "خطا")
            Me.txtRowName.Focus()
            Return False
        End If

        ' The uniqueness checks hit the database with the trimmed values and RowID_. They run
        ' before the group type check, so a duplicate code is reported even when no group type is
        ' chosen.
        If dalAC_AccountGroup_.IsUnique_RowCode(Me.txtRowCode.Text.Trim, RowID_) = False Then
            WelmeviaLibrary.Msg.Err("کد تکراری می باشد", "خطا")
            Me.txtRowCode.Focus()
            Return False
        End If

        If dalAC_AccountGroup_.IsUnique_RowName(Me.txtRowName.Text.Trim, RowID_) = False Then
            WelmeviaLibrary.Msg.Err("نام تکراری می باشد", "خطا")
            Me.txtRowName.Focus()
            Return False
        End If

        If ucfAC_Fix_AccountGroupType.ReturnId = -1 Then
            WelmeviaLibrary.Msg.Err("نوع گروه را انتخاب کنید", "خطا")
            Me.ucfAC_Fix_AccountGroupType.Focus()
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Opens a private connection and transaction and hands both to the data layer, so the insert
    ''' runs inside that transaction. A fresh unique identifier, as a string, is sent as the last
    ''' argument.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim Res As Boolean = False
        Dim Open_Connection_ As New SqlConnection(CnString)
        Dim Trans_ As SqlTransaction
        Try
            Open_Connection_.Open()
            Trans_ = Open_Connection_.BeginTransaction()
            Dim dal As New Accounting.AC_AccountGroup(Trans_, Open_Connection_)
            Dim Nextid As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString

            ' Commits only when Insert_ returns True and otherwise rolls back. An exception shows
            ' its message and leaves Res False, so SaveData neither closes nor clears.
            If dal.Insert_(Me.ucfAC_Fix_AccountType_ID.ReturnId, _
                          Me.txtRowCode.Text.Trim, _
                          Me.txtRowName.Text.Trim, _
                          Me.txtRowDesc.Text.Trim, _
                          Me.ucfAC_Fix_AccountGroupType.ReturnId, _
                          Nextid) Then

                Trans_.Commit()
                Res = True
            Else
                Trans_.Rollback()
                Res = False
            End If
        Catch ex As Exception
            WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
        Finally
            ' Runs on success, failure and exception alike, so the connection is closed on every
            ' path.
            Open_Connection_.Close()
            Trans_ = Nothing
            Open_Connection_ = Nothing
        End Try
        Return Res
    End Function

    ''' <summary>
    ''' Same transaction pattern as INSERT_, but keyed by RowID_, and it also sends the IsActive
    ''' check box, which INSERT_ does not pass.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim Res As Boolean = False
        Dim Open_Connection_ As New SqlConnection(CnString)
        Dim Trans_ As SqlTransaction
        Try
            Open_Connection_.Open()
            Trans_ = Open_Connection_.BeginTransaction()
            Dim dal As New Accounting.AC_AccountGroup(Trans_, Open_Connection_)

            If dal.Update_(Me.RowID_, _
                          Me.ucfAC_Fix_AccountType_ID.ReturnId, _
                          Me.txtRowCode.Text.Trim, _
                          Me.txtRowName.Text.Trim, _
                          Me.txtRowDesc.Text.Trim, _
                          Me.ucfAC_Fix_AccountGroupType.ReturnId, _
                          Me.chkIsActive.Checked) Then

                Trans_.Commit()
                Res = True
            Else
                Trans_.Rollback()
                Res = False
            End If

        Catch ex As Exception
            WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
        Finally
            Open_Connection_.Close()
            Trans_ = Nothing
            Open_Connection_ = Nothing
        End Try
        Return Res
    End Function

    ''' <summary>
    ''' Reads the record by RowID_ and uses only the first row. Null columns fall back to "" for
    ''' text, -1 for the two lookup IDs and False for IsActive. When no row comes back, the fields
    ''' keep whatever they held.
    ''' </summary>
    Private Sub SHOW_INFO_()

        Dim dal As New Accounting.AC_AccountGroup
        Dim dt As New DataTable
        dt = dal.Select_By_RowID(Me.RowID_)
        If dt.Rows.Count > 0 Then
            Me.txtRowCode.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowCode"), "")
            Me.txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowName"), "")
            Me.txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowDesc"), "")
            Me.ucfAC_Fix_AccountType_ID.ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("AC_Fix_AccountType_ID"), -1D)
            Me.ucfAC_Fix_AccountGroupType.ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("AC_Fix_AccountGroupType_ID"), -1D)
            Me.chkIsActive.Checked = WelmeviaLibrary.WelmeviaValidation.Validating.GetBooleanValue(dt.Rows(0).Item("IsActive"), False)

        End If
        dt = Nothing
        dal = Nothing
    End Sub

    ''' <summary>
    ''' The text length limits are 10, 100 and 500 characters. Both lookups get the connection
    ''' string before SHOW_INFO_ assigns their IDs.
    ''' </summary>
    Private Sub FormLoadEvents()

        Me.txtRowCode.MaxLength = 10
        Me.txtRowName.MaxLength = 100
        Me.txtRowDesc.MaxLength = 500

        Me.ucfAC_Fix_AccountType_ID.ConnectionString = CnString
        Me.ucfAC_Fix_AccountGroupType.ConnectionString = CnString

        Select Case FormMode_
            Case Enums.FrmNewEditModes.New_
                Me.Text = "افزودن گروه حساب"
                ' New mode hides the active flag, matching INSERT_, which sends none.
                Me.chkIsActive.Visible = False

            Case Enums.FrmNewEditModes.Edit_
                Me.Text = "ویرایش گروه حساب"
                ' Edit mode disables Save and New, so a successful edit can only end by closing
                ' through Save and Close.
                Me.btnSaveAndNew.Enabled = False
                Me.chkIsActive.Visible = True
                SHOW_INFO_()


            ' View mode disables both save buttons, both lookup buttons and the check box. It
            ' makes the text boxes read-only with the Info back colour and removes them from the
            ' tab order.
            Case Enums.FrmNewEditModes.View_
                Me.Text = "مشاهده گروه حساب"
                Me.btnSaveAndClose.Enabled = False
                Me.btnSaveAndNew.Enabled = False
                Me.chkIsActive.Visible = True
                Me.ucfAC_Fix_AccountType_ID.ButtonEnabled = False
                Me.ucfAC_Fix_AccountGroupType.ButtonEnabled = False
                Me.txtRowCode.ReadOnly = True
                Me.txtRowCode.BackColor = SystemColors.Info
                Me.txtRowCode.TabStop = False
                Me.txtRowName.ReadOnly = True
                Me.txtRowName.BackColor = SystemColors.Info
                Me.txtRowName.TabStop = False
                Me.txtRowDesc.ReadOnly = True
                Me.txtRowDesc.BackColor = SystemColors.Info
                Me.txtRowDesc.TabStop = False
                Me.chkIsActive.Enabled = False
                SHOW_INFO_()
        End Select

        ' Taken after the mode setup, so the form can grow beyond its design size but never shrink
        ' below it.
        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()
    End Sub

    ''' <summary>
    ''' Resets the code, name, description and group type, but keeps the account type selection and
    ''' RowID_. Consecutive entries therefore share the account type, and focus returns to the code
    ''' box.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        Me.txtRowCode.Text = ""
        Me.txtRowName.Text = ""
        Me.txtRowDesc.Text = ""
        Me.ucfAC_Fix_AccountGroupType.ID = -1
        Me.txtRowCode.Focus()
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

    ''' <summary>
    ''' Called by AC_FrmSelectAccountGroup before Show. The captions are set in FormLoadEvents;
    ''' only the reading direction follows the current language here.
    ''' </summary>
    Public Sub ApplyLanguage()
        ' English gives left-to-right layout; every other language value gives right-to-left.
        If PublicVariables.CurrentLanguage = Enums.Language.English Then
            Me.RightToLeft = Windows.Forms.RightToLeft.No
        Else
            Me.RightToLeft = Windows.Forms.RightToLeft.Yes
        End If
    End Sub

#End Region

End Class
