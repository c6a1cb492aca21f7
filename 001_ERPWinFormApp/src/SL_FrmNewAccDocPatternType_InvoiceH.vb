' A dialog that adds, edits or shows one row of the SL_AccDocPatternType_InvoiceH table, with its
' name, description and active flag, plus the data held in an embedded account-tree control. The
' caller sets FormMode_, RowID_ and CalledForm_ before showing the form. On load the controls are
' set up for the mode, and in Edit or View mode the row is read from the database. Saving
' normalizes and validates the text, then writes the row and the tree control's data in one SQL
' transaction. It then closes the form or clears it for another entry, and refreshes the calling
' selection form's grid if that form is still visible.
Imports ERP_Common.PublicVariables
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer.General
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary

Public Class SL_FrmNewAccDocPatternType_InvoiceH

    ''' <summary>
    ''' حالت فرم را به صورت جدید یا ویرایش یا مشاهده مشخص می کند
    ''' </summary>
    Public FormMode_ As FrmNewEditModes = Nothing

    ''' <summary>
    ''' ردیف جدول که ویرایش می شود
    ''' در حالت ورود اطلاعات جدید مقدار آن 1- گذاشته می شود
    ''' </summary>
    Public RowID_ As Long = -1

    ''' <summary>
    ''' فرمی که این فرم را صدا کرده است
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

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' Each shortcut goes through PerformClick, so it runs the same handler as the button. A button
    ''' disabled for the current mode, such as both save buttons in View mode, ignores PerformClick,
    ''' so its shortcut does nothing.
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

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Enter in either text box moves focus to the next control by sending TAB. Suppressing the key
    ''' keeps the Enter from being typed into the box.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowName.KeyDown, txtRowDesc.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                System.Windows.Forms.SendKeys.Send("{TAB}")
        End Select
    End Sub

#End Region

#Region "Sub Procedures"

    ''' <summary>
    ''' Only Add_New and Edit write anything. In View mode no case matches, but View disables both
    ''' save buttons anyway. A failed validation or a failed write exits early, so the form stays
    ''' open and the caller is not refreshed.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)

        If Validating_() = False Then Exit Sub

        Select Case FormMode_
            Case FrmNewEditModes.Add_New
                If INSERT_() = False Then Exit Sub
            Case FrmNewEditModes.Edit
                If UPDATE_() = False Then Exit Sub
        End Select

        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If

        ' The caller is refreshed only if it is the matching selection form and is still visible.
        ' In Edit mode its grid is moved back to the edited row by matching the RowID column. In
        ' Add mode RowID_ stays -1, so no row is searched for.
        If Not IsNothing(CalledForm_) Then
            If TypeOf CalledForm_ Is SL_FrmSelectAccDocPatternType_InvoiceH Then
                Dim frm_ As SL_FrmSelectAccDocPatternType_InvoiceH = CalledForm_
                If frm_.Visible Then
                    frm_.Fill_Grid()
                    If FormMode_ = FrmNewEditModes.Edit Then
                        frm_.GridEX1.Find(frm_.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The trimmed, blank-collapsed and GetFarsi-converted text is written back into the text boxes
    ''' before it is checked. INSERT_ and UPDATE_ read these boxes, so they save exactly the values
    ''' that were validated.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim y_ As New ERP_DatabaseLayer.Sale.SL_AccDocPatternType_InvoiceH()

        Me.txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtRowName.Text.Trim)
        Me.txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtRowDesc.Text.Trim)

        Me.txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(Me.txtRowName.Text)
        Me.txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(Me.txtRowDesc.Text)

        If Me.txtRowName.Text.Trim = "" Then
            Msg.Err("نوع فاکتور فروش را وارد کنید", "خطا")
            Me.txtRowName.Focus()
            Return False
        End If

        ' The uniqueness check is given RowID_ along with the name. In Add mode that id is -1.
        If y_.IsUnique_RowName(Me.txtRowName.Text.Trim, Me.RowID_) = False Then
            Msg.Err("نام تکراری می باشد", "خطا")
            Me.txtRowName.Focus()
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' The new row and the tree control's data share one connection and one transaction. A fresh
    ''' unique identifier is stored with the row and then used to look up the RowID the database
    ''' assigned. If that lookup gives no number, GetNumericValue falls back to -1.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim ReturnValue As Boolean = False
        Err_.ClearErr()

        Dim sqlConn As SqlClient.SqlConnection
        sqlConn = New SqlClient.SqlConnection(CnString)
        Try
            sqlConn.Open()
            Dim trn As SqlClient.SqlTransaction = sqlConn.BeginTransaction()

            Dim y_ As New ERP_DatabaseLayer.Sale.SL_AccDocPatternType_InvoiceH(trn, sqlConn)
            Dim new_guid_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString()
            If y_.Insert_(Me.txtRowName.Text, Me.txtRowDesc.Text, new_guid_) = False Then
                ' Jumping to the label skips Commit. Closing the connection with the transaction
                ' still open rolls that transaction back, so nothing from this attempt is kept.
                GoTo Line_ExitFunction
            End If

            Dim parts_rowid_ As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("SL_AccDocPatternType_InvoiceH", new_guid_), -1)

            ' The tree control must get the new RowID before Save_Data, because that id is what it
            ' is given to save against.
            Me.AC_ucAccountTreeForOtherParts1.OtherParts_RowID = parts_rowid_
            If Me.AC_ucAccountTreeForOtherParts1.Save_Data(sqlConn, trn) = False Then
                GoTo Line_ExitFunction
            End If

            trn.Commit()
            ReturnValue = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
' This label is reached by the GoTo jumps, by normal completion and after a caught exception. On
' every path the connection is closed, and the message from Err_ is shown once whenever the save
' did not commit.
Line_ExitFunction:
        If sqlConn.State = ConnectionState.Open Then
            sqlConn.Close()
        End If

        If ReturnValue = False Then
            Err_.MsgErr()
        End If

        Return ReturnValue
    End Function

    ''' <summary>
    ''' Follows the same pattern as INSERT_, but uses the existing RowID_ instead of looking up a
    ''' new one, and also saves the active checkbox.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim ReturnValue As Boolean = False
        Err_.ClearErr()

        Dim sqlConn As SqlClient.SqlConnection
        sqlConn = New SqlClient.SqlConnection(CnString)
        Try
            sqlConn.Open()
            Dim trn As SqlClient.SqlTransaction = sqlConn.BeginTransaction()

            Dim y_ As New ERP_DatabaseLayer.Sale.SL_AccDocPatternType_InvoiceH(trn, sqlConn)
            If y_.Update_(RowID_, Me.txtRowName.Text, Me.txtRowDesc.Text, Me.chkIsActive.Checked) = False Then
                GoTo Line_ExitFunction
            End If

            Me.AC_ucAccountTreeForOtherParts1.OtherParts_RowID = RowID_
            If Me.AC_ucAccountTreeForOtherParts1.Save_Data(sqlConn, trn) = False Then
                GoTo Line_ExitFunction
            End If

            trn.Commit()
            ReturnValue = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
Line_ExitFunction:
        If sqlConn.State = ConnectionState.Open Then
            sqlConn.Close()
        End If

        If ReturnValue = False Then
            Err_.MsgErr()
        End If

        Return ReturnValue
    End Function

    ''' <summary>
    ''' Reads the row for RowID_ into the controls. If no row is found, the controls keep their
    ''' current values. Null columns become an empty string or False.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim ReturnValue As Boolean = False
        Err_.ClearErr()

        Try
            Dim y_ As New ERP_DatabaseLayer.Sale.SL_AccDocPatternType_InvoiceH
            Dim dt_ As New DataTable
            dt_ = y_.Select_By_RowID(RowID_)
            If dt_.Rows.Count > 0 Then
                Me.txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt_.Rows(0)("RowName"), "")
                Me.txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt_.Rows(0)("RowDesc"), "")
                Me.chkIsActive.Checked = WelmeviaLibrary.WelmeviaValidation.Validating.GetBooleanValue(dt_.Rows(0)("IsActive"), False)

            End If
            ReturnValue = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try

        If ReturnValue = False Then
            Err_.MsgErr()
        End If
    End Sub

    Private Sub FormLoadEvents()
        Me.txtRowName.MaxLength = 100
        Me.txtRowDesc.MaxLength = 500
        Dim EntityTitle As String = "نوع فاکتور فروش"

        ' Add_New hides the active checkbox, since there is no saved row yet. Edit disables
        ' save-and-new so the form stays tied to one row. View makes every input read-only, tints
        ' it and drops it from the tab order.
        Select Case Me.FormMode_
            Case FrmNewEditModes.Add_New
                Me.Text = "افزودن " & EntityTitle
                Me.chkIsActive.Visible = False
                Me.AC_ucAccountTreeForOtherParts1.AllowEditInGrid = True
            Case FrmNewEditModes.Edit
                Me.Text = "ویرایش " & EntityTitle
                Me.btnSaveAndNew.Enabled = False
                Me.chkIsActive.Visible = True
                SHOW_INFO_()
                Me.AC_ucAccountTreeForOtherParts1.AllowEditInGrid = True
            Case FrmNewEditModes.View
                Me.Text = "مشاهده " & EntityTitle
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

                Me.AC_ucAccountTreeForOtherParts1.AllowEditInGrid = False
        End Select

        ' This block runs after the mode switch, so AllowEditInGrid is already set when
        ' UserControl_Load runs.
        With Me.AC_ucAccountTreeForOtherParts1
            .AC_Fix_AutoDocAccountTypeCategory_ID = AC_Fix_AutoDocAccountTypeCategory.SL_AccDocPatternType_InvoiceH
            .OtherParts_RowID = Me.RowID_
            .UserControl_Load()
        End With

        ' The designer size becomes the smallest size the user can shrink the form to.
        Me.MinimumSize = Me.Size

        SetUserAccess()

        LoadSettings()
    End Sub

    ''' <summary>
    ''' The tree control's OtherParts_RowID is reset to RowID_ and the control is reloaded. In Add
    ''' mode that is -1, so the next entry does not reuse the id that INSERT_ gave it for the row
    ''' just saved.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        Me.txtRowName.Text = ""
        Me.txtRowDesc.Text = ""
        Me.AC_ucAccountTreeForOtherParts1.OtherParts_RowID = Me.RowID_
        Me.AC_ucAccountTreeForOtherParts1.UserControl_Load()
        Me.txtRowName.Focus()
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
