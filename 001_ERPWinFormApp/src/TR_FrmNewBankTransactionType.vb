' Shows a dialog for adding, editing or viewing one bank transaction type (a deposit or a
' withdrawal kind) together with the account links held in an embedded account-tree control. The
' caller sets the public fields before showing the form, and the load routine uses them to pick
' titles, labels, read-only state and the account category. Saving runs validation, then an insert
' or update in one SQL transaction that also saves the account-tree control, then closes or clears
' the form. Last, it refreshes the selection form that opened this one.
Imports ERP_Common
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.Treasury
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Runtime
Imports System.Windows

Public Class TR_FrmNewBankTransactionType
    ''' <summary>
    ''' Set by the caller before Load; it decides whether saving inserts or updates and how the
    ''' controls are locked.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.NewMode
    ''' <summary>
    ''' Primary key of the row being edited or viewed; -1 means no row yet, which is the case in new
    ''' mode.
    ''' </summary>
    Public RowID_ As Long = -1
    ''' <summary>
    ''' Optional form that opened this one; when it is the selection form and still visible,
    ''' SaveData refreshes its grid.
    ''' </summary>
    Public CalledForm_ As System.Windows.Forms.Form = Nothing
    ''' <summary>
    ''' Deposit or withdrawal kind; in edit and view mode FormLoadEvents reloads it from the
    ''' database, replacing whatever the caller set.
    ''' </summary>
    Public TR_Fix_BankTransactionType_ID_ As Enums.TR_Fix_BankTransactionType = Enums.TR_Fix_BankTransactionType.NothingNormal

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
    ''' Shortcut keys act through PerformClick, which does nothing on a disabled button, so F2 is
    ''' ignored in edit mode and F2/F3 are ignored in view mode.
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

    ''' <summary>
    ''' Enter moves focus to the next control; suppressing the key press keeps the Enter from also
    ''' reaching the text box.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowName.KeyDown, _
                                                                                                                       txtRowDesc.KeyDown

        Select Case e.KeyCode

            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")

        End Select
    End Sub

    ''' <summary>
    ''' Order matters: validation first, then the database write, and only after a successful write
    ''' the close or clear and the caller refresh. A failed step returns early, so the form stays
    ''' open with its input kept.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Not Validating_() Then
            Exit Sub
        End If

        Select Case FormMode_

            Case Enums.FrmNewEditModes.NewMode
                If Not INSERT_() Then
                    Exit Sub
                End If

            Case Enums.FrmNewEditModes.EditMode
                If Not UPDATE_() Then
                    Exit Sub
                End If

        End Select

        If IsCloseAfterSave_ Then
            Close()
        Else
            CLEAR_DATA_()
        End If

        ' In edit mode the refreshed grid is searched for RowID_ so the edited row stays selected;
        ' a new row is not searched for because RowID_ is still -1.
        If Not IsNothing(CalledForm_) Then
            If TypeOf CalledForm_ Is TR_FrmSelectBankTransactionType Then
                With CType(CalledForm_, TR_FrmSelectBankTransactionType)
                    If .Visible Then
                        .Fill_Grid()

                        If FormMode_ = Enums.FrmNewEditModes.EditMode Then
                            .GridEX1.Find(.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                        End If
                    End If
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Trims and collapses blanks and normalizes both text boxes before any check, so the text that
    ''' is saved is the cleaned text. For either kind, the name must not be empty and must pass the
    ''' uniqueness check for that kind, with RowID_ passed along. A kind that is neither deposit nor
    ''' withdrawal skips both checks and returns True.
    ''' </summary>
    Private Function Validating_() As Boolean

        Dim TR_BankTransactionType_ As New TR_BankTransactionType()

        txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowName.Text.Trim())
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim())

        txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowName.Text)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)

        '---------------------------------------------------------------------------------
        If TR_Fix_BankTransactionType_ID_ = Enums.TR_Fix_BankTransactionType.BankDeposit Then
            If txtRowName.Text.Trim = "" Then
                WelmeviaLibrary.Msg.Err("نوع واریز را وارد کنید", "خطا")
                txtRowName.Focus()
                Return False
            End If

            If Not TR_BankTransactionType_.IsUnique_RowName(TR_Fix_BankTransactionType_ID_, txtRowName.Text.Trim, RowID_) Then
                WelmeviaLibrary.Msg.Err("نوع واریز تکراری می باشد", "خطا")
                txtRowName.Focus()
                Return False
            End If
        End If
        '---------------------------------------------------------------------------------
        If TR_Fix_BankTransactionType_ID_ = Enums.TR_Fix_BankTransactionType.BankWithdrawal Then
            If txtRowName.Text.Trim = "" Then
                WelmeviaLibrary.Msg.Err("نوع برداشت را وارد کنید", "خطا")
                txtRowName.Focus()
                Return False
            End If


            If Not TR_BankTransactionType_.IsUnique_RowName(TR_Fix_BankTransactionType_ID_, txtRowName.Text.Trim, RowID_) Then
                WelmeviaLibrary.Msg.Err("نوع برداشت تکراری می باشد", "خطا")
                txtRowName.Focus()
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Generates a unique identifier for the new row and inserts it. It then looks up the new RowID
    ''' by that identifier, because the account-tree control needs the row's key before it can save
    ''' its links. Commit runs only after both the insert and the control's save succeed. Any
    ''' failure leaves Ok False and shows the collected error.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim Ok As Boolean = False
        Dim ResultInsert As Boolean = False
        Dim NewUniqueIdentifier As String

        PublicVariables.Err_.ClearErr()
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Tr As SqlTransaction

        Try
            Cn.Open()
            Tr = Cn.BeginTransaction

            NewUniqueIdentifier = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString

            Dim TR_BankTransactionType_ As New TR_BankTransactionType(Tr, Cn)

            ResultInsert = TR_BankTransactionType_.Insert_(TR_Fix_BankTransactionType_ID_, txtRowName.Text, txtRowDesc.Text, NewUniqueIdentifier)

            If ResultInsert = False Then
                Exit Try
            End If

            ' If the lookup gives nothing numeric, the default -1 is handed to the account-tree
            ' control.
            Dim OtherParts_RowID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("TR_BankTransactionType", NewUniqueIdentifier), -1)

            AC_ucAccountTreeForOtherParts1.OtherParts_RowID = OtherParts_RowID

            If Not AC_ucAccountTreeForOtherParts1.Save_Data(Cn, Tr) Then
                Exit Try
            End If

            ' Every Exit Try above jumps past this commit, so a partial save is never committed
            ' here.
            Tr.Commit()

            Ok = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        Finally
        End Try

        If Cn.State = ConnectionState.Open Then Cn.Close()

        Tr = Nothing
        Cn = Nothing

        If Not Ok Then PublicVariables.Err_.MsgErr()

        Return Ok

    End Function

    ''' <summary>
    ''' Same flow as INSERT_, but the key is already known, so RowID_ goes straight to the
    ''' account-tree control. The update also writes the IsActive checkbox, which is shown only in
    ''' edit and view mode.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim Ok As Boolean = False
        Dim ResultUpdate As Boolean = False
        PublicVariables.Err_.ClearErr()
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Tr As SqlTransaction

        Try
            Cn.Open()
            Tr = Cn.BeginTransaction

            Dim TR_BankTransactionType_ As New TR_BankTransactionType(Tr, Cn)

            ResultUpdate = TR_BankTransactionType_.Update_(RowID_, txtRowName.Text, txtRowDesc.Text, chkIsActive.Checked)

            If ResultUpdate = False Then
                Exit Try
            End If



            AC_ucAccountTreeForOtherParts1.OtherParts_RowID = RowID_

            If Not AC_ucAccountTreeForOtherParts1.Save_Data(Cn, Tr) Then
                Exit Try
            End If

            Tr.Commit()

            Ok = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        Finally
        End Try

        If Cn.State = ConnectionState.Open Then Cn.Close()

        Tr = Nothing
        Cn = Nothing

        If Not Ok Then PublicVariables.Err_.MsgErr()

        Return Ok
    End Function

    ''' <summary>
    ''' Loads the first row returned for RowID_; if no row comes back, the fields keep their current
    ''' values. Null columns fall back to an empty string or False.
    ''' </summary>
    Private Sub SHOW_INFO_()

        Dim TR_BankTransactionType_ As New TR_BankTransactionType()
        Dim dt_ As New DataTable
        dt_ = TR_BankTransactionType_.Select_By_RowID(RowID_)

        If dt_.Rows.Count > 0 Then


            txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt_.Rows(0)("RowName"), "")
            txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt_.Rows(0)("RowDesc"), "")
            chkIsActive.Checked = WelmeviaLibrary.WelmeviaValidation.Validating.GetBooleanValue(dt_.Rows(0)("IsActive"), False)

        End If

        dt_ = Nothing
        TR_BankTransactionType_ = Nothing
    End Sub

    ''' <summary>
    ''' The kind must be known before the Select below, so in edit and view mode it is read from the
    ''' database first. A kind other than deposit or withdrawal leaves the title empty and the
    ''' category NothingNormal.
    ''' </summary>
    Private Sub FormLoadEvents()
        txtRowName.MaxLength = 100
        txtRowDesc.MaxLength = 500

        ' VeiwMode is the enum member's actual spelling.
        If FormMode_ = Enums.FrmNewEditModes.EditMode Or FormMode_ = Enums.FrmNewEditModes.VeiwMode Then
            Dim TR_BankTransactionType_ As New TR_BankTransactionType()
            TR_Fix_BankTransactionType_ID_ = TR_BankTransactionType_.Get_TR_Fix_BankTransactionType_ID(RowID_)
        End If


        Dim FrmTitle As String = ""
        Dim TR_Fix_BankTransactionType_ID_AC As Enums.AC_Fix_AutoDocAccountTypeCategory = Enums.AC_Fix_AutoDocAccountTypeCategory.NothingNormal
        Select Case TR_Fix_BankTransactionType_ID_

            Case Enums.TR_Fix_BankTransactionType.BankDeposit
                TR_Fix_BankTransactionType_ID_AC = Enums.AC_Fix_AutoDocAccountTypeCategory.BankTransactionType_Report_Limb_Deposit
                FrmTitle = "نوع واریز به بانک"
                lblRowName.Text = "نوع واریز"

            Case Enums.TR_Fix_BankTransactionType.BankWithdrawal
                TR_Fix_BankTransactionType_ID_AC = Enums.AC_Fix_AutoDocAccountTypeCategory.BankTransactionType_Report_Limb_Withdrawal
                FrmTitle = "نوع برداشت از بانک"
                lblRowName.Text = "نوع برداشت"
        End Select

        Fill_Combo()


        ' Edit and view mode fill the fields through SHOW_INFO_; view mode also makes the text
        ' boxes read-only, takes them out of the tab order and locks the account grid.
        Select Case FormMode_
            Case Enums.FrmNewEditModes.NewMode
                Me.Text = "افزودن " & FrmTitle
                chkIsActive.Visible = False

                AC_ucAccountTreeForOtherParts1.AllowEditInGrid = True

            Case Enums.FrmNewEditModes.EditMode
                Me.Text = "ویرایش " & FrmTitle

                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True

                SHOW_INFO_()

                AC_ucAccountTreeForOtherParts1.AllowEditInGrid = True

            Case Enums.FrmNewEditModes.VeiwMode
                Me.Text = "مشاهده " & FrmTitle
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True

                txtRowName.ReadOnly = True
                txtRowName.TabStop = False
                txtRowName.BackColor = SystemColors.Info

                txtRowDesc.ReadOnly = True
                txtRowDesc.TabStop = False
                txtRowDesc.BackColor = SystemColors.Info

                chkIsActive.Enabled = False


                SHOW_INFO_()

                AC_ucAccountTreeForOtherParts1.AllowEditInGrid = False
        End Select

        ' The category and RowID must be set before UserControl_Load, since the control loads its
        ' account links for that pair.
        With AC_ucAccountTreeForOtherParts1
            .AC_Fix_AutoDocAccountTypeCategory_ID = TR_Fix_BankTransactionType_ID_AC
            .OtherParts_RowID = RowID_
            .UserControl_Load()
        End With

        ' Set after the mode-specific layout so the form cannot be shrunk below its loaded size.
        Me.MinimumSize = Me.Size

        SetUserAccess()

        LoadSettings()

    End Sub

    Private Sub Fill_Combo()
    End Sub

    ''' <summary>
    ''' Used only after Save and New, which can run only in new mode, so RowID_ is still -1.
    ''' Reloading the account-tree control with it resets the control for the next entry.
    ''' </summary>
    Private Sub CLEAR_DATA_()

        txtRowName.Text = ""
        txtRowDesc.Text = ""

        AC_ucAccountTreeForOtherParts1.OtherParts_RowID = RowID_
        AC_ucAccountTreeForOtherParts1.UserControl_Load()

        txtRowName.Focus()
    End Sub

#Region "AddUsersControlls"

#End Region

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
