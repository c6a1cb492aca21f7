' Provides a dialog for adding, editing or viewing one project record, filed under a parent
' project chosen in the ucfAC_Project picker. On load, FormLoadEvents limits the picker to the
' current company, applies FormMode_, and in Edit and View modes fills the fields through
' SHOW_INFO_. Saving runs Validating_ and then INSERT_ or UPDATE_, each in its own SQL
' transaction, and then either closes the form or clears it for the next entry. After a successful
' save, an opener of type AC_FrmSelectProject that is still visible has its grid refilled. Callers
' set the public fields before the form loads, because Load reads them.
Imports ERP_Common.PublicVariables
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer
Imports System.Data.SqlClient
Imports WelmeviaLibrary

Public Class AC_FrmNewProject

#Region "Defines"
    ''' <summary>
    ''' Read both at load, to shape the UI, and at save, to choose between insert and update, so it
    ''' must be set before the form is shown.
    ''' </summary>
    Public FormMode_ As ERP_Common.Enums.FrmNewEditModes = FrmNewEditModes.Add_New
    ''' <summary>
    ''' Key of the record being edited or viewed. In add mode the -1 is still passed to the
    ''' uniqueness checks as the record to exclude.
    ''' </summary>
    Public RowID_ As Int64 = -1
    ''' <summary>
    ''' When not -1, preselects this parent project in the picker at load.
    ''' </summary>
    Public AC_Project_ID_ As Int64 = -1
    ''' <summary>
    ''' Opening form; after a save it is refreshed only if it is an AC_FrmSelectProject.
    ''' </summary>
    Public CalledForm_ As Form = Nothing
#End Region
   
    '-----------------------
    '---- FORM EVENTS ---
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
    ''' Form-level shortcuts. PerformClick does nothing on a disabled button, so F2 and F3 cannot
    ''' save in modes where those buttons are turned off.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()
            Case Keys.F2
                btnSaveAndNew.PerformClick()
            Case Keys.F3
                btnSaveAndClose.PerformClick()
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Enter moves focus as Tab would; marking the key handled and suppressed keeps it from
    ''' reaching the text box.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowCode.KeyDown, txtRowName.KeyDown, txtRowDesc.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                System.Windows.Forms.SendKeys.Send("{TAB}")
        End Select
    End Sub
   
    ''' <summary>
    ''' Changing the parent or the typed code recomputes the full-code preview.
    ''' </summary>
    Private Sub ucfAC_Project_selectedID_Changed() Handles ucfAC_Project.selectedID_Changed
        Show_FullRowCode()
    End Sub

    Private Sub txtRowCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRowCode.TextChanged
        Show_FullRowCode()
    End Sub
   
    ''' <summary>
    ''' A failed validation or a failed database write exits early and leaves the form untouched.
    ''' Me.Close does not end this method, so the opener refresh below still runs after
    ''' save-and-close.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Not Validating_() Then Exit Sub
        Select Case Me.FormMode_
            Case FrmNewEditModes.Add_New
                If Not INSERT_() Then Exit Sub
            Case FrmNewEditModes.Edit
                If Not UPDATE_() Then Exit Sub
        End Select
        If IsCloseAfterSave_ = True Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If

        If Not IsNothing(Me.CalledForm_) Then
            ' The grid is refilled only if the opener is still on screen.
            If TypeOf Me.CalledForm_ Is AC_FrmSelectProject Then
                Dim CalledForm_Temp As AC_FrmSelectProject
                CalledForm_Temp = CType(Me.CalledForm_, AC_FrmSelectProject)
                If CalledForm_Temp.Visible = True Then
                    CalledForm_Temp.Fill_Grid()
                    If Me.FormMode_ = FrmNewEditModes.Edit Then
                        ' In Edit mode, reselects the edited row in the refilled grid by matching
                        ' its RowID column.
                        CalledForm_Temp.GridEX1.Find(CalledForm_Temp.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
            End If
           
        End If
    End Sub

    ''' <summary>
    ''' Cleans the three fields in place before any check runs, so the uniqueness queries and the
    ''' later save see the same normalised text. Each failure shows an error, focuses the offending
    ''' box and returns False. Example codes: "0" and "-5" fail the &lt;= 0 test, and "3.5" passes
    ''' IsNumeric and the sign test but fails the "." test.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim p As New ERP_DatabaseLayer.Accounting.AC_Project
        '-------------------- Remove extra blank 
        txtRowCode.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowCode.Text.Trim)
        txtRowName.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowName.Text.Trim)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)
        '-------------------- Change Arabic letter to Farsi letter
        txtRowCode.Text = WelmeviaValidation.Validating.GetFarsi(txtRowCode.Text)
        txtRowName.Text = WelmeviaValidation.Validating.GetFarsi(txtRowName.Text)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)
        '-------------------- RowCode 
        If txtRowCode.Text.Trim = "" Then
            Msg.Err("کد پروژه را وارد کنید", "خطا")
            txtRowCode.Focus()
            Return False
        End If
        If Not IsNumeric(txtRowCode.Text) Then
            Msg.Err("کد پروژه صحیح نمی باشد", "خطا")
            txtRowCode.Focus()
            Return False
        End If
        ' CDbl cannot fail here, because IsNumeric has already passed.
        If CDbl(txtRowCode.Text) <= 0 Then
            Msg.Err("کد پروژه صحیح نمی باشد", "خطا")
            txtRowCode.Focus()
            Return False
        End If
        If txtRowCode.Text.Trim.Contains(".") Then
            Msg.Err("کد پروژه صحیح نمی باشد", "خطا")
            txtRowCode.Focus()
            Return False
        End If
        '-------------------- RowName
        If txtRowName.Text.Trim = "" Then
            Msg.Err("نام پروژه را وارد کنید", "خطا")
            txtRowName.Focus()
            Return False
        End If
        '-------------------- Check RowCode
        If p.IsUnique_RowCode(txtRowCode.Text.Trim, RowID_, CLng(ucfAC_Project.ReturnId)) = False Then
            Msg.Err("کد تکراری می باشد", "خطا")
            txtRowCode.Focus()
            Return False
        End If
        '-------------------- Check RowName
        If p.IsUnique_RowName(txtRowName.Text.Trim, RowID_, CLng(ucfAC_Project.ReturnId)) = False Then
            Msg.Err("نام تکراری می باشد", "خطا")
            txtRowName.Focus()
            Return False
        End If

        '-------------------- 
        Return True
    End Function

    ''' <summary>
    ''' Opens its own connection and hands the transaction to AC_Project. It commits only when
    ''' Insert_ reports True and rolls back otherwise.
    ''' </summary>
    Private Function INSERT_() As Boolean

        INSERT_ = False

        Dim cn As New SqlConnection(CnString)
        Dim sq As SqlTransaction
        ' Any exception is shown to the user and the function keeps the False it was given, so
        ' SaveData neither closes nor clears the form.
        Try
            cn.Open()
            sq = cn.BeginTransaction

            Dim aTable_ As New ERP_DatabaseLayer.Accounting.AC_Project(sq, cn)
            ' A new unique identifier is generated for each inserted row.
            Dim GUI_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString

            If aTable_.Insert_(ucfAC_Project.ReturnId, txtRowCode.Text.Trim, txtRowName.Text.Trim, txtRowDesc.Text.Trim, GUI_) = True Then
                sq.Commit()
                INSERT_ = True
            Else
                sq.Rollback()
                Return False
            End If

        Catch ex As Exception
            Msg.Err(ex.Message, "خطا")
        Finally
            ' Runs on every path, including the early Return after a rollback, so the connection
            ' is always closed.
            cn.Close()
            sq = Nothing
            cn = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Uses the same transaction pattern as INSERT_, but also sends the active flag, whose checkbox
    ''' is shown only in Edit and View modes.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        UPDATE_ = False
        Dim cn As New SqlConnection(CnString)
        Dim sq As SqlTransaction
        Try
            cn.Open()
            sq = cn.BeginTransaction
            Dim aTable_ As New ERP_DatabaseLayer.Accounting.AC_Project(sq, cn)

            If aTable_.Update_(RowID_, ucfAC_Project.ReturnId, txtRowCode.Text.Trim, txtRowName.Text.Trim, txtRowDesc.Text.Trim, chkIsActive.Checked) = True Then
                sq.Commit()
                UPDATE_ = True
            Else
                sq.Rollback()
                UPDATE_ = False
            End If

        Catch ex As Exception
            Msg.Err(ex.Message, "خطا")
        Finally
            cn.Close()
            sq = Nothing
            cn = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Loads the record RowID_ into the controls; if no row is found, the fields stay as they were.
    ''' The getters substitute the given default for null columns, so a missing parent becomes -1 in
    ''' the picker.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim p As New ERP_DatabaseLayer.Accounting.AC_Project
        Dim t As New DataTable
        t = p.Select_By_RowID(RowID_)
        If t.Rows.Count > 0 Then
            txtRowCode.Text = WelmeviaValidation.Validating.GetStringValue(t.Rows(0).Item("RowCode"), "")
            txtRowName.Text = WelmeviaValidation.Validating.GetStringValue(t.Rows(0).Item("RowName"), "")
            txtRowDesc.Text = WelmeviaValidation.Validating.GetStringValue(t.Rows(0).Item("RowDesc"), "")
            ucfAC_Project.ID = CDbl(WelmeviaValidation.Validating.GetNumericValue(t.Rows(0).Item("AC_Project_ID"), -1D))
            chkIsActive.Checked = WelmeviaValidation.Validating.GetBooleanValue(t.Rows(0).Item("IsActive"), False)
        End If
        '-----------------
        t = Nothing
        p = Nothing
    End Sub

    ''' <summary>
    ''' Must run before the user interacts with the form, since it decides which controls are
    ''' editable and what data is shown.
    ''' </summary>
    Private Sub FormLoadEvents()

        '-----------------
        txtRowCode.MaxLength = 10
        txtRowName.MaxLength = 100
        txtRowDesc.MaxLength = 500
        '-----------------
     
            Dim WhereClause As String
            With ucfAC_Project
                .ConnectionString = CnString

                WhereClause = ""
                ' Limits the picker to projects of the current company by embedding its numeric
                ' RowID in the filter text.
                WhereClause = WhereClause & "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString() & ") " & vbCrLf
                .WhereClause = WhereClause


                If Me.AC_Project_ID_ <> -1 Then
                    .ID = Me.AC_Project_ID_
                End If

            End With


        '-----------------
        Select Case Me.FormMode_
            ' In every mode the picker is locked, so the parent stays whatever was passed in or
            ' loaded.
            Case FrmNewEditModes.Add_New
                Me.Text = "افزودن پروژه"
                chkIsActive.Visible = False
                ucfAC_Project.ButtonEnabled = False
                ucfAC_Project.txtCodeEnabled = False
            Case FrmNewEditModes.Edit
                Me.Text = "ویرایش پروژه"
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True
                SHOW_INFO_()
                ucfAC_Project.ButtonEnabled = False
                ucfAC_Project.txtCodeEnabled = False
            ' Read-only mode: the fields are locked and tinted, and both save buttons are
            ' disabled.
            Case FrmNewEditModes.View
                Me.Text = "مشاهده پروژه"
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True
                ucfAC_Project.ButtonEnabled = False
                ucfAC_Project.txtCodeEnabled = False
                '-----------
                txtRowCode.ReadOnly = True : txtRowCode.BackColor = SystemColors.Info : txtRowCode.TabStop = False
                txtRowName.ReadOnly = True : txtRowName.BackColor = SystemColors.Info : txtRowName.TabStop = False
                txtRowDesc.ReadOnly = True : txtRowDesc.BackColor = SystemColors.Info : txtRowDesc.TabStop = False
                '---------
                chkIsActive.Enabled = False
                SHOW_INFO_()
        End Select

        '-----------------
        If ucfAC_Project.ReturnId = -1 Then
            lblStart1.Visible = False
            txtFullRowCode.Visible = False
        End If
        ' The size at load becomes the smallest size the user can shrink the form to.
        Me.MinimumSize = Me.Size()
        SetUserAccess()

        LoadSettings()
    End Sub

    ''' <summary>
    ''' Used by save-and-new. The picker keeps its selection, so the next project goes under the
    ''' same parent.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtRowCode.Text = ""
        txtRowName.Text = ""
        txtRowDesc.Text = ""
        txtRowCode.Focus()
    End Sub

    ''' <summary>
    ''' Builds the preview as the parent's FullRowCode, a dash, and the typed code if it is numeric.
    ''' For example, parent "5" with typed "12" gives "5-12", and typed "ab" gives "5-". It queries
    ''' the database on every keystroke. Errors are swallowed so typing is never interrupted.
    ''' </summary>
    Private Sub Show_FullRowCode()
        Try
            Dim FullRowCode As String = ""
            Dim t As DataTable
            Dim p As New ERP_DatabaseLayer.Accounting.AC_Project
            t = p.Select_By_RowID(CLng(ucfAC_Project.ReturnId))

            If t.Rows.Count > 0 Then
                FullRowCode = WelmeviaValidation.Validating.GetStringValue(t.Rows(0).Item("FullRowCode"), "")
            End If

            Dim RowCode As String = ""
            If IsNumeric(txtRowCode.Text) Then
                RowCode = CStr(txtRowCode.Text)
            End If

            txtFullRowCode.Text = FullRowCode & "-" & RowCode.Trim
        Catch ex As Exception

        End Try
    End Sub

    '----------------
    '----- SAVE_AND_LOAD_SETTINGS -----
    '----------------
    Private Sub LoadSettings()

        Try

        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Called from FormClosing, so it runs for Esc, the exit button and save-and-close alike.
    ''' </summary>
    Private Sub SaveSettings()
        Try

        Catch ex As Exception
        End Try
    End Sub

    '----------------
    '----- SetUserAccess -----
    '----------------
    Private Sub SetUserAccess()
    End Sub

End Class
