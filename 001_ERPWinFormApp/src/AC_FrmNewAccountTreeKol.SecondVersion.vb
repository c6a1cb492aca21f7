' Lets the user add, edit or view one Kol account row in the account tree, with its account group,
' code, name and description. The caller sets FormMode_, RowID_, AC_AccountGroup_ID_ and
' CalledForm_ before showing the form, because Load reads them. FormLoadEvents sets the group
' picker's filter and initial group, then sets up the controls for the mode and, in Edit and View,
' fills them through SHOW_INFO_. Saving runs Validating_, then INSERT_ or UPDATE_, each in its own
' SqlTransaction. It then closes or clears the form and refreshes a visible selection form that
' opened it.
Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.Accounting
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports System.Data.SqlClient
Imports Janus.Windows.GridEX
Imports DevComponents.DotNetBar
Imports ERP_DatabaseLayer.General
Imports Janus.Windows.GridEX.EditControls

Public Class AC_FrmNewAccountTreeKol

    ''' <summary>
    ''' Decides the load-time layout, the group filter and whether SaveData inserts or updates, so
    ''' it must be set before the form loads.
    ''' </summary>
    Public FormMode_ As FrmNewEditModes = FrmNewEditModes.Insert
    ''' <summary>
    ''' Stays -1 for Insert; in Edit and View it picks the row to load and update, and it is always
    ''' passed to both uniqueness checks.
    ''' </summary>
    Public RowID_ As Long = -1
    ''' <summary>
    ''' A value other than -1 preselects that group in the picker when the form loads.
    ''' </summary>
    Public AC_AccountGroup_ID_ As Long = -1

    ''' <summary>
    ''' After a successful save, a visible AC_FrmSelectAccountTreeKol here has its grid reloaded.
    ''' </summary>
    Public CalledForm_ As Form = Nothing

    ' -------------------------------------------- Control Events
    Private Sub btnExit_Click(sender As System.Object, e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub

    Private Sub btnSaveAndClose_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub

    Private Sub ThisForm_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' The shortcuts go through PerformClick, which does nothing on a disabled button, so F2 is
    ''' inert in Edit and F2/F3 are inert in View.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()
            Case Keys.F2
                btnSaveAndNew.PerformClick()
            Case Keys.F3
                btnSaveAndClose.PerformClick()
        End Select
    End Sub

    Private Sub ThisForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Enter acts as Tab in these boxes; SuppressKeyPress keeps the key itself from reaching the
    ''' text box.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
        txtRowCode.KeyDown, txtRowDesc.KeyDown, txtRowName.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub


    ' ----------------------------------------------------------------------------- SaveData
    Private Sub SaveData(IsCloseAfterSave_ As Boolean)
        ' On any failed check or failed write the form stays open with the user's entries intact.
        If Not Validating_() Then Exit Sub
        Select Case FormMode_
            Case FrmNewEditModes.Insert
                If Not INSERT_() Then Exit Sub
            Case FrmNewEditModes.Edit
                If Not UPDATE_() Then Exit Sub
        End Select

        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            ' Save-and-new clears only the text boxes, so the chosen group carries over to the
            ' next account entered.
            CLEAR_DATA_()
        End If

        ' The refresh runs even after Me.Close, so the caller's grid shows the saved row either
        ' way.
        If Not IsNothing(CalledForm_) Then
            If TypeOf CalledForm_ Is AC_FrmSelectAccountTreeKol Then
                Dim Frm_Select As AC_FrmSelectAccountTreeKol = CalledForm_
                If Frm_Select.Visible Then
                    Frm_Select.Fill_Grid()
                    If FormMode_ = FrmNewEditModes.Edit Then
                        ' After the refill, moves the grid back to the edited row by its RowID.
                        Frm_Select.GridEX1.Find(Frm_Select.GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Cleans the three text fields and writes them back, so the save reads exactly what was
    ''' checked. Then it checks in order: group chosen, code present, numeric, above zero, digits
    ''' only, name present, code unique, name unique. The first failure shows a message, focuses
    ''' that control and returns False. The two database lookups run only after every local check
    ''' passes.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim TR As New AC_AccountTree

        txtRowCode.Text = Validating.GetRemoveExtraBlank(txtRowCode.Text.Trim)
        txtRowName.Text = Validating.GetRemoveExtraBlank(txtRowName.Text.Trim)
        txtRowDesc.Text = Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)

        txtRowCode.Text = Validating.GetFarsi(txtRowCode.Text)
        txtRowName.Text = Validating.GetFarsi(txtRowName.Text)
        txtRowDesc.Text = Validating.GetFarsi(txtRowDesc.Text)

        If ucfAC_AccountGroup.ReturnId = -1 Then
            Msg.Err("گروه حساب را انتخاب کنید", "خطا")
            ucfAC_AccountGroup.Focus()
            Return False
        End If

        If txtRowCode.Text.Trim = "" Then
            Msg.Err("کد حساب را وارد کنید", "خطا")
            txtRowCode.Focus()
            Return False
        End If

        If Not IsNumeric(txtRowCode.Text) Then
            Msg.Err("کد حساب صحیح نمی باشد", "خطا")
            txtRowCode.Focus()
            Return False
        End If

        ' Catches codes such as "0" or "000", which are numeric but not positive.
        If CDbl(txtRowCode.Text) <= 0 Then
            Msg.Err("کد حساب صحیح نمی باشد", "خطا")
            txtRowCode.Focus()
            Return False
        End If

        ' IsNumeric accepts decimals, exponents and hexadecimal, so "12.5", "1E3" and "&H1F" pass
        ' both checks above and are only rejected here.
        If txtRowCode.Text.Trim.Contains(".") OrElse Not System.Text.RegularExpressions.Regex.IsMatch(txtRowCode.Text, "^\d+$") Then
            Msg.Err("کد حساب صحیح نمی باشد", "خطا")
            txtRowCode.Focus()
            Return False
        End If

        If txtRowName.Text.Trim = "" Then
            Msg.Err("نام حساب را وارد کنید", "خطا")
            txtRowName.Focus()
            Return False
        End If

        ' RowID_ goes with the code, so in Insert it is -1 and in Edit it is the row being saved.
        If Not TR.IsUnique_RowCode_Kol(txtRowCode.Text.Trim, RowID_) Then
            Msg.Err("کد تکراری می باشد", "خطا")
            txtRowCode.Focus()
            Return False
        End If

        If Not TR.IsUnique_RowName_Kol(txtRowName.Text.Trim, RowID_) Then
            Msg.Err("نام تکراری می باشد", "خطا")
            txtRowName.Focus()
            Return False
        End If

        Return True
    End Function


    ' ----------------------------------------------------------------------------- INSERT_
    Private Function INSERT_() As Boolean
        ' Commits only when Insert_ reports success and rolls back when it reports failure. An
        ' exception is shown to the user and leaves Result False. Finally always closes the
        ' connection.
        Dim Result As Boolean = False
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Tr As SqlTransaction

        Try
            Cn.Open()
            Tr = Cn.BeginTransaction

            Dim TR1 As New AC_AccountTree(Tr, Cn)
            ' Each insert gets a newly generated identifier.
            Dim MyGuid_1 As String = Functions.Get_UniqueIdentifier.ToString

            ' No active flag is passed, so the checkbox, hidden in Insert mode, has no part in new
            ' rows.
            If TR1.Insert_(ucfAC_AccountGroup.ReturnId, _
                           -1, _
                           txtRowCode.Text.Trim, _
                           txtRowName.Text.Trim, _
                           txtRowDesc.Text.Trim, _
                           MyGuid_1) Then
                Tr.Commit()
                Result = True
            Else
                Tr.Rollback()
                Result = False
            End If
        Catch ex As Exception
            Msg.Err(ex.Message, "خطا")
        Finally
            Cn.Close()
            Tr = Nothing
            Cn = Nothing
        End Try

        Return Result
    End Function

    ' ----------------------------------------------------------------------------- UPDATE_
    Private Function UPDATE_() As Boolean
        Dim Result As Boolean = False
        Dim Cn As New SqlConnection(PublicVariables.CnString)

        Try
            Cn.Open()
            Dim Tr As SqlTransaction = Cn.BeginTransaction
            Dim TR1 As New AC_AccountTree(Tr, Cn)

            If Not TR1.Update_Kol(RowID_, _
                                  ucfAC_AccountGroup.ReturnId, _
                                  txtRowCode.Text.Trim, _
                                  txtRowName.Text.Trim, _
                                  txtRowDesc.Text.Trim, _
                                 chkIsActive.Checked) Then Exit Try

            ' Runs only after Update_Kol has succeeded, inside the same transaction.
            If Not TR1.Update_FullRowCode(RowID_) Then Exit Try

            Tr.Commit()
            Result = True

        Catch ex As Exception
            Msg.Err(ex.Message, "خطا")
        Finally
        End Try

        ' Reached on success, failure and exception alike, so the connection is closed on every
        ' path.
        If Cn.State = ConnectionState.Open Then Cn.Close()

        Return Result
    End Function

    ' ----------------------------------------------------------------------------- SHOW_INFO_
    Private Sub SHOW_INFO_()
        Dim TR As New AC_AccountTree
        Dim DT As New DataTable

        DT = TR.Select_By_RowID(RowID_)

        If DT.Rows.Count > 0 Then
            txtRowCode.Text = GetStringValue(DT.Rows(0).Item("RowCode"), "")
            txtRowName.Text = GetStringValue(DT.Rows(0).Item("RowName"), "")
            txtRowDesc.Text = GetStringValue(DT.Rows(0).Item("RowDesc"), "")

            ' A null group id becomes -1, which Validating_ treats as no group chosen.
            ucfAC_AccountGroup.ID = GetNumericValue(DT.Rows(0).Item("AC_AccountGroup_ID"), -1D)

            chkIsActive.Checked = GetBooleanValue(DT.Rows(0).Item("IsActive"), False)
        End If

        DT = Nothing
        TR = Nothing
    End Sub

    ' ----------------------------------------------------------------------------- FormLoadEvents
    Private Sub FormLoadEvents()
        ' With at most ten digits, the code stays well within what CDbl in Validating_ handles
        ' exactly.
        txtRowCode.MaxLength = 10
        txtRowName.MaxLength = 100
        txtRowDesc.MaxLength = 500

        ' -----------------------------------------------------------------------------------------------------------------------
        ' -----------------------------------------------------------------------------------------------------------------------
        Set_ucf_Properties_ucfAC_AccountGroup()

        ' -----------------------------------------------------------------------------------------------------------------------
        ' -----------------------------------------------------------------------------------------------------------------------
        Select Case FormMode_
            Case FrmNewEditModes.Insert
                Me.Text = "افزودن حساب کل"
                chkIsActive.Visible = False
                ' --------------------
            Case FrmNewEditModes.Edit
                Me.Text = "ویرایش حساب کل"
                ' Save-and-new is off because clearing would leave the form in Edit mode still
                ' pointing at the same RowID_.
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True
                SHOW_INFO_()
                ' --------------------
            Case FrmNewEditModes.View
                ' View mode disables both saves, makes every input read-only and drops them from
                ' the tab order.
                Me.Text = "مشاهده حساب کل"
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True

                ucfAC_AccountGroup.ButtonEnabled = False
                ucfAC_AccountGroup.txtCodeEnabled = False

                txtRowCode.ReadOnly = True
                txtRowCode.BackColor = SystemColors.Info
                txtRowCode.TabStop = False

                txtRowName.ReadOnly = True
                txtRowName.BackColor = SystemColors.Info
                txtRowName.TabStop = False

                txtRowDesc.ReadOnly = True
                txtRowDesc.BackColor = SystemColors.Info
                txtRowDesc.TabStop = False

                chkIsActive.Enabled = False

                SHOW_INFO_()
                ' --------------------
        End Select

        ' The form can grow but cannot shrink below the size it has after the mode setup.
        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()
    End Sub
    ''' <summary>
    ''' Limits the group picker to the current company and financial year. Insert offers only active
    ''' groups. Edit also offers the row's current group even if it is inactive. For example, a
    ''' stored group 7 adds "((IsActive = 1) OR (RowID = 7))". If the row is missing, ID_ stays -1.
    ''' View applies no active filter, so an inactive stored group still shows.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfAC_AccountGroup()
        With ucfAC_AccountGroup
            .ConnectionString = PublicVariables.CnString
            ' ------------------ WhereClause
            Dim MyWhere As String = ""
            MyWhere += "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            MyWhere += "and (AC_FinancialYear_ID = " & PublicVariables.CurrentFinancialYearInfo_.RowID.ToString & " ) " & vbCrLf

            If FormMode_ = FrmNewEditModes.Insert Then
                MyWhere += "and (IsActive = 1) " & vbCrLf
            ElseIf FormMode_ = FrmNewEditModes.Edit Then
                Dim ID_ As Long = -1
                Dim TR As New AC_AccountTree
                Dim DT As DataTable = TR.Select_By_RowID(RowID_)
                If DT.Rows.Count > 0 Then
                    ID_ = CLng(GetNumericValue(DT.Rows(0).Item("AC_AccountGroup_ID"), -1D))
                End If

                MyWhere += "and ((IsActive = 1) OR (RowID = " & ID_ & ")) " & vbCrLf
            End If

            .WhereClause = MyWhere
            ' ------------------ SetInitNumber
            If AC_AccountGroup_ID_ <> -1 Then
                ' In Edit and View, SHOW_INFO_ runs after this and replaces it with the stored
                ' group.
                .ID = AC_AccountGroup_ID_
            End If
            ' ------------------ 
        End With
    End Sub

    ' ----------------------------------------------------------------------------- CLEAR_DATA_
    Private Sub CLEAR_DATA_()
        ' The group picker and chkIsActive are left as they are.
        txtRowCode.Text = ""
        txtRowName.Text = ""
        txtRowDesc.Text = ""

        txtRowCode.Focus()
    End Sub

    ' ----------------------------------------------------------------------------- LoadSettings, SaveSettings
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

    ' ----------------------------------------------------------------------------- 
    Private Sub SetUserAccess()
    End Sub


End Class
