' Runs an accounting dialog for adding, editing or viewing one expense center under a parent
' center. The caller sets the public fields before showing the form, and the Load handler reads
' them to set the mode, preload the record and lock the parent selector. The save buttons and
' shortcut keys all lead to SaveData, which validates, runs INSERT_ or UPDATE_ in its own
' transaction, then closes or clears the form. After saving it refreshes the calling selection
' grid. While the user types, the code box and the parent selection keep a read-only full code
' preview up to date.
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports WelmeviaLibrary.Msg
Imports System.Data.SqlClient
Imports System.Math
Imports System.Windows.Forms.SendKeys
Imports DevComponents.DotNetBar
Imports ERP_Common.PublicVariables
Imports DevComponents.DotNetBar.ControlDesigner
Imports MelriRia
Imports ERP_DatabaseLayer.Accounting
Imports System.Data
Imports System.Data.DataTable
Imports ERP_Common.Enums

Public Class AC_FrmNewExpenseCenter

#Region "Variables"

    ''' <summary>
    ''' Callers set these fields before Load, because FormLoadEvents reads them only once. RowID_
    ''' keeps -1 for a new record.
    ''' </summary>
    Public FormMode_ As FrmNewEditModes = FrmNewEditModes.Insert
    Public RowID_ As Long = -1
    ''' <summary>
    ''' When this is not -1, FormLoadEvents preselects this center as the parent.
    ''' </summary>
    Public AC_ExpenseCenter_ID_ As Long = -1
    ''' <summary>
    ''' SaveData refreshes this form afterwards only when it is a visible AC_FrmSelectExpenseCenter.
    ''' </summary>
    Public CalledForm_ As Form = Nothing
#End Region

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As System.Object, _
            ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' This handles keys sent to the form itself. Keys typed in child controls reach it only when
    ''' the form's KeyPreview is on. PerformClick keeps each shortcut on the same path as its
    ''' button.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As System.Object, _
                ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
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
    ''' Enter moves focus to the next control by sending a TAB. SuppressKeyPress stops the Enter
    ''' from also reaching the text box.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowCode.KeyDown, txtRowName.KeyDown, txtRowDesc.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                Send("{TAB}")
            Case Else

        End Select
    End Sub

    Private Sub ucfAC_ExpenseCenter_selectedID_Changed() Handles ucfAC_ExpenseCenter.selectedID_Changed
        Show_FullRowCode()
    End Sub

#Region "Subs and Functions"

    ''' <summary>
    ''' This also fires when code assigns txtRowCode.Text, for example during normalization,
    ''' SHOW_INFO_ and CLEAR_DATA_, so the preview follows every change.
    ''' </summary>
    Private Sub txtRowCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRowCode.TextChanged
        Show_FullRowCode()
    End Sub

    ''' <summary>
    ''' The steps stop at the first failure, so a rejected or failed save leaves the form open with
    ''' its input intact.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        ' Validating form
        If Validating_() = False Then
            Exit Sub
        End If

        ' Insert or Update data
        Select Case FormMode_
            Case FrmNewEditModes.Insert
                If INSERT_() = False Then
                    Exit Sub
                End If
            Case FrmNewEditModes.Update
                If UPDATE_() = False Then
                    Exit Sub
                End If
        End Select

        ' Close or Clear data
        If IsCloseAfterSave_ Then
            ' Close does not end this method, so the caller refresh below still runs after the
            ' form closes.
            Me.Close()
        Else
            CLEAR_DATA_()
        End If
        If IsNothing(CalledForm_) = False Then
            If TypeOf CalledForm_ Is AC_FrmSelectExpenseCenter Then
                Dim FC As AC_FrmSelectExpenseCenter = DirectCast(CalledForm_, AC_FrmSelectExpenseCenter)
                If FC.Visible = True Then
                    FC.Fill_Grid()
                    ' In Update mode the grid is reloaded and then repositioned on the edited row
                    ' by its RowID. A new row is not searched for.
                    If FormMode_ = FrmNewEditModes.Update Then
                        FC.GridEX1.Find(FC.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Normalizing writes the cleaned text back into the boxes before any check runs, so the saved
    ''' values match what the checks saw.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim oAC_ExpenseCenter As New AC_ExpenseCenter

        ' Removing extra blank spaces
        txtRowCode.Text = GetRemoveExtraBlank(txtRowCode.Text.Trim)
        txtRowName.Text = GetRemoveExtraBlank(txtRowName.Text.Trim)
        txtRowDesc.Text = GetRemoveExtraBlank(txtRowDesc.Text.Trim)

        ' Farsi-Arabic chars Correction
        txtRowCode.Text = GetFarsi(txtRowCode.Text)
        txtRowName.Text = GetFarsi(txtRowName.Text)
        txtRowDesc.Text = GetFarsi(txtRowDesc.Text)

        ' Emptyness
        If txtRowCode.Text.Trim = "" Then
            Err("کد مرکز هزینه را وارد کنید", "خطا")
            txtRowCode.Focus()
            Return False
        End If
        ' The code must pass four checks in order: numeric, greater than zero, and free of a dot.
        ' For example, "0" fails the greater-than-zero test, and "2.5" passes the first three
        ' checks but fails the dot check.
        If IsNumeric(txtRowCode.Text) = False Then
            Err("کد مرکز هزینه صحیح نمی باشد", "خطا")
            txtRowCode.Focus()
            Return False
        End If

        If CDbl(txtRowCode.Text) <= 0 Then
            Err("کد مرکز هزینه صحیح نمی باشد", "خطا")
            txtRowCode.Focus()
            Return False
        End If


        If txtRowCode.Text.Trim.Contains(".") = True Then
            Err("کد مرکز هزینه صحیح نمی باشد", "خطا")
            txtRowCode.Focus()
            Return False
        End If

        If txtRowName.Text.Trim = "" Then
            Err("نام مرکز هزینه را وارد کنید", "خطا")
            txtRowName.Focus()
            Return False
        End If

        '---------------------------------------------------------
        If oAC_ExpenseCenter.IsUnique_RowCode(txtRowCode.Text.Trim, RowID_, CLng(ucfAC_ExpenseCenter.ReturnId)) = False Then
            Err("کد تکراری می باشد", "خطا")
            txtRowCode.Focus()
            Return False
        End If

        If oAC_ExpenseCenter.IsUnique_RowName(txtRowName.Text.Trim, RowID_, CLng(ucfAC_ExpenseCenter.ReturnId)) = False Then
            Err("نام تکراری می باشد", "خطا")
            txtRowName.Focus()
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Any exception is shown to the user and the result stays False. Closing the connection without a
    ''' commit rolls back the open transaction.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim IsSuccess As Boolean = False
        Dim cn As New SqlConnection(CnString)
        Dim cmd As SqlTransaction
        Try
            cn.Open()
            cmd = cn.BeginTransaction
            ' A fresh identifier string is generated for each insert and passed with the field
            ' values.
            Dim unique As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            Dim o As New AC_ExpenseCenter(cmd, cn)
            If o.Insert_(ucfAC_ExpenseCenter.ReturnId, txtRowCode.Text.Trim, txtRowName.Text.Trim, txtRowDesc.Text.Trim, unique) = True Then

                ' The commit happens only when Insert_ reports success. Otherwise the rollback
                ' runs and False goes back to SaveData.
                cmd.Commit()
                IsSuccess = True
            Else
                cmd.Rollback()
                IsSuccess = False
            End If
        Catch ex As Exception
            Err(ex.Message, "خطا")
        Finally
            cn.Close()
            cmd = Nothing
            cn = Nothing
        End Try

        Return IsSuccess
    End Function

    ''' <summary>
    ''' This mirrors INSERT_ but targets the row in RowID_ and also saves the active flag. An
    ''' exception is shown to the user and the result stays False.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim IsSuccess As Boolean = False
        Dim cn As New SqlConnection(CnString)
        Dim cmd As SqlTransaction
        Try
            cn.Open()
            cmd = cn.BeginTransaction

            Dim o As New AC_ExpenseCenter(cmd, cn)
            If o.Update_(RowID_, ucfAC_ExpenseCenter.ReturnId, txtRowCode.Text.Trim, txtRowName.Text.Trim, txtRowDesc.Text.Trim, chkIsActive.Checked) = True Then
                cmd.Commit()
                IsSuccess = True
            Else
                cmd.Rollback()
                IsSuccess = False
            End If
        Catch ex As Exception
            Err(ex.Message, "خطا")
        Finally
            cn.Close()
            cmd = Nothing
            cn = Nothing
        End Try

        Return IsSuccess
    End Function

    ''' <summary>
    ''' Fields stay unchanged when no row matches RowID_. Null columns fall back to empty text, a
    ''' parent id of -1 and inactive.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim o As New AC_ExpenseCenter
        Dim Dt As New DataTable
        Dt = o.Select_By_RowID(RowID_)
        If Dt.Rows.Count > 0 Then

            txtRowCode.Text = GetStringValue(Dt.Rows(0).Item("RowCode"), "")
            txtRowName.Text = GetStringValue(Dt.Rows(0).Item("RowName"), "")
            txtRowDesc.Text = GetStringValue(Dt.Rows(0).Item("RowDesc"), "")
            ucfAC_ExpenseCenter.ID = GetNumericValue(Dt.Rows(0).Item("AC_ExpenseCenter_ID"), -1)
            chkIsActive.Checked = GetBooleanValue(Dt.Rows(0).Item("IsActive"), False)
        End If

        Dt = Nothing
        o = Nothing
    End Sub

    ''' <summary>
    ''' This must run at Load, after the caller has set the public fields, because SHOW_INFO_ and
    ''' the parent preselection depend on them.
    ''' </summary>
    Private Sub FormLoadEvents()
        txtRowCode.MaxLength = 10
        txtRowName.MaxLength = 100
        txtRowDesc.MaxLength = 500

        With ucfAC_ExpenseCenter
            .ConnectionString = CnString

            Dim whr As String = ""

            ' The parent lookup is limited to centers of the current company by passing a raw SQL
            ' condition to the selector.
            whr = whr & "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf

            .WhereClause = whr

            If AC_ExpenseCenter_ID_ <> -1 Then
                .ID = AC_ExpenseCenter_ID_
            End If
        End With

        Select Case FormMode_
            Case FrmNewEditModes.Insert
                Me.Text = "افزودن مرکز هزینه"
                ' New records never show the active box, and INSERT_ does not send the active
                ' flag.
                chkIsActive.Visible = False


                ' In every mode shown here the parent selector is locked, so the parent comes only
                ' from AC_ExpenseCenter_ID_ or the loaded record.
                ucfAC_ExpenseCenter.ButtonEnabled = False
                ucfAC_ExpenseCenter.txtCodeEnabled = False
            Case FrmNewEditModes.Update
                Me.Text = "ویرایش مرکز هزینه"
                ' Save-and-new is disabled while editing, so CLEAR_DATA_ is reached only after an
                ' insert.
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True

                SHOW_INFO_()
                ucfAC_ExpenseCenter.ButtonEnabled = False
                ucfAC_ExpenseCenter.txtCodeEnabled = False
            Case FrmNewEditModes.View
                Me.Text = "مشاهده مرکز هزینه"

                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False

                chkIsActive.Visible = True


                ucfAC_ExpenseCenter.ButtonEnabled = False
                ucfAC_ExpenseCenter.txtCodeEnabled = False

                txtRowCode.ReadOnly = True
                txtRowCode.BackColor = System.Drawing.SystemColors.Info
                txtRowCode.TabStop = False

                txtRowName.ReadOnly = True
                txtRowName.BackColor = System.Drawing.SystemColors.Info
                txtRowName.TabStop = False

                txtRowDesc.ReadOnly = True
                txtRowDesc.BackColor = System.Drawing.SystemColors.Info
                txtRowDesc.TabStop = False

                chkIsActive.Enabled = False

                SHOW_INFO_()

            Case Else
                ' do nothing
        End Select

        ' With no parent selected the full code preview is hidden, because it would only show the
        ' "-" separator and the code.
        If ucfAC_ExpenseCenter.ReturnId = -1 Then
            lblStart1.Visible = False
            txtFullRowCode.Visible = False
        End If

        ' The form can grow but cannot shrink below its opening size.
        Me.MinimumSize = Me.Size


        SetUserAccess()
        LoadSettings()
    End Sub

    ''' <summary>
    ''' The parent selection and RowID_ are kept, so the next record goes under the same parent.
    ''' Clearing the code updates the preview to the parent code followed by "-".
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtRowCode.Text = ""
        txtRowName.Text = ""
        txtRowDesc.Text = ""

        txtRowCode.Focus()
    End Sub

    ''' <summary>
    ''' The preview joins the parent's stored full code, a "-", and the typed code only if it is
    ''' numeric. For example, parent "12" with code "5" gives "12-5", and with code "5a" it gives
    ''' "12-". Any lookup error leaves the previous preview unchanged.
    ''' </summary>
    Private Sub Show_FullRowCode()
        Try
            Dim FullRowCode As String = ""
            Dim o As New AC_ExpenseCenter
            Dim Dt As DataTable
            Dt = o.Select_By_RowID(CLng(ucfAC_ExpenseCenter.ReturnId))
            If Dt.Rows.Count > 0 Then
                FullRowCode = GetStringValue(Dt.Rows(0).Item("FullRowCode"), "")
            End If


            Dim Rowcode As String = ""
            If IsNumeric(txtRowCode.Text) = True Then
                Rowcode = txtRowCode.Text
            End If


            txtFullRowCode.Text = FullRowCode & "-" & Rowcode.Trim
        Catch ex As Exception

        End Try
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
