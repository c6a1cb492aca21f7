' Adds, edits or displays one coding-system record. The caller sets FormMode_, RowID_ and
' optionally CalledForm_ before showing the form, and Load uses them to set up the controls and,
' for edit or view, to fill the fields from the database. The save buttons and the F2 and F3 keys
' all go through SaveData, which runs validation and then INSERT_ or UPDATE_. Each of those opens
' its own connection and transaction, commits only when the data layer returns True, and reports
' any failure through PublicVariables.Err_. After a successful save, a visible
' CM_FrmSelectCodingSystems caller has its grid refreshed.
Imports WelmeviaLibrary.AmirDatabase.DataTools
Imports ERP_DatabaseLayer
Imports WelmeviaLibrary.Msg
Imports ERP_Common
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports System.Data.SqlClient
Imports WelmeviaLibrary
Imports ERP_DatabaseLayer.CommodityManagement

Public Class CM_FrmNewCodingSystems

    ''' <summary>
    ''' Read at Load to choose the title and which controls are shown, and again in SaveData to
    ''' choose between insert and update. View_Only has no branch in SaveData.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.Add_New
    ''' <summary>
    ''' Stays -1 when adding. It is passed to the uniqueness check with the name, and is used as the
    ''' key by Update_, Select_By_RowID and the grid search after an edit.
    ''' </summary>
    Public RowID_ As Long = -1
    ''' <summary>
    ''' Used only when it is a CM_FrmSelectCodingSystems; any other form type is ignored.
    ''' </summary>
    Public CalledForm_ As Windows.Forms.Form = Nothing

#Region "Form Events"

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub

    ''' <summary>
    ''' Runs on every close, including the one that Save &amp; Close triggers.
    ''' </summary>
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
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

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Enter moves focus to the next control. SuppressKeyPress keeps the key itself from reaching
    ''' the text box.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowName.KeyDown, txtRowDesc.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

#End Region

#Region "Save Data"

    ''' <summary>
    ''' Stops at the first failed step, so a validation or database failure leaves the form open
    ''' with its data in place.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)

        If Not Validating_() Then Exit Sub

        Select Case FormMode_
            Case Enums.FrmNewEditModes.Add_New
                If Not INSERT_() Then Exit Sub
            Case Enums.FrmNewEditModes.Edit_Current
                If Not UPDATE_() Then Exit Sub
        End Select

        ' Me.Close does not end this method, so the caller's grid is still refreshed afterwards.
        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If

        If Not IsNothing(CalledForm_) AndAlso TypeOf CalledForm_ Is CM_FrmSelectCodingSystems Then
            With CType(CalledForm_, CM_FrmSelectCodingSystems)
                If .Visible Then
                    .Fill_Grid()
                    ' After an edit, the row with RowID_ is found again in the refreshed grid.
                    ' After an add, RowID_ is still -1, so no search is made.
                    If FormMode_ = Enums.FrmNewEditModes.Edit_Current Then
                        .GridEX1.Find(.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
            End With
        End If
    End Sub

#End Region

#Region "Validating"

    ''' <summary>
    ''' The normalized text is written back into the text boxes, so what gets saved and compared
    ''' matches what the user sees. Each field is trimmed, passed through GetRemoveExtraBlank and
    ''' then through GetFarsi.
    ''' </summary>
    Private Function Validating_() As Boolean

        Dim CodingSystems_ As New CM_CodingSystems

        Me.txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtRowName.Text.Trim)
        Me.txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtRowDesc.Text.Trim)

        Me.txtRowName.Text = GetFarsi(Me.txtRowName.Text)
        Me.txtRowDesc.Text = GetFarsi(Me.txtRowDesc.Text)

        ' This check runs after normalization, so a name made only of spaces is rejected as empty.
        If Me.txtRowName.Text.Trim = "" Then
            Msg.Err("نام سیستم کدینگ کالا را وارد کنید", "خطا")
            Me.txtRowName.Focus()
            Return False
        End If

        '------------------------------------------------------- Check Repeate Name
        If Not CodingSystems_.IsUnique_RowName(Me.txtRowName.Text.Trim, RowID_) Then
            Msg.Err("نام تکراری می باشد", "خطا")
            Me.txtRowName.Focus()
            Return False
        End If

        Return True
    End Function

#End Region

#Region "Insert"

    ''' <summary>
    ''' When Insert_ returns False, nothing is committed, and closing the connection drops the open
    ''' transaction. Both that case and an exception end in Err_.MsgErr.
    ''' </summary>
    Private Function INSERT_() As Boolean

        Dim IsSaved_ As Boolean = False
        PublicVariables.Err_.ClearErr()

        Dim cn As New SqlClient.SqlConnection(PublicVariables.CnString)

        Try
            cn.Open()
            Dim tr As SqlTransaction = cn.BeginTransaction
            Dim CodingSystems_ As New CM_CodingSystems(tr, cn)

            ' A new identifier is created for each insert, so repeated Save & New inserts get
            ' distinct values.
            Dim RowGuid_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString

            If CodingSystems_.Insert_(Me.txtRowName.Text, Me.txtRowDesc.Text, RowGuid_) Then
                tr.Commit()
                IsSaved_ = True
            End If

        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try

        ' Reached whether or not an exception occurred, because the catch keeps it in Err_.
        If cn.State = ConnectionState.Open Then cn.Close()
        ' Shown both for a caught exception and for a False return from the data layer.
        If Not IsSaved_ Then PublicVariables.Err_.MsgErr()

        Return IsSaved_
    End Function

#End Region

#Region "Update"

    ''' <summary>
    ''' Unlike the insert, this also writes IsActive from the check box, which is visible only in
    ''' edit and view modes.
    ''' </summary>
    Private Function UPDATE_() As Boolean

        Dim IsSaved_ As Boolean = False
        PublicVariables.Err_.ClearErr()

        Dim cn As New SqlClient.SqlConnection(PublicVariables.CnString)

        Try
            cn.Open()
            Dim tr As SqlTransaction = cn.BeginTransaction
            Dim CodingSystems_ As New CM_CodingSystems(tr, cn)

            If CodingSystems_.Update_(RowID_, Me.txtRowName.Text, Me.txtRowDesc.Text, Me.chkIsActive.Checked) Then
                tr.Commit()
                IsSaved_ = True
            End If
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try

        If cn.State = ConnectionState.Open Then cn.Close()
        If Not IsSaved_ Then PublicVariables.Err_.MsgErr()

        Return IsSaved_
    End Function

#End Region

#Region "Show Info"

    ''' <summary>
    ''' Only the first returned row is read, and null columns fall back to empty text or False. If
    ''' no row is found, the fields keep their current values and no message is shown.
    ''' </summary>
    Private Sub SHOW_INFO_()

        Dim IsSaved_ As Boolean = False
        PublicVariables.Err_.ClearErr()
        Try
            Dim CodingSystems_ As New CM_CodingSystems
            Dim dt As New DataTable
            dt = CodingSystems_.Select_By_RowID(RowID_)
            If dt.Rows.Count > 0 Then
                Me.txtRowName.Text = GetStringValue(dt.Rows(0)("RowName"), "")
                Me.txtRowDesc.Text = GetStringValue(dt.Rows(0)("RowDesc"), "")
                Me.chkIsActive.Checked = GetBooleanValue(dt.Rows(0)("IsActive"), False)
            End If
            ' Set even when no row was found, so only an exception produces the error message.
            IsSaved_ = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        If Not IsSaved_ Then PublicVariables.Err_.MsgErr()

    End Sub

#End Region

#Region "Other Functions"

    Private Sub FormLoadEvents()
        ' These limits cap the typed length at 100 characters for the name and 500 for the
        ' description.
        Me.txtRowName.MaxLength = 100
        Me.txtRowDesc.MaxLength = 500

        Dim Title_ As String = "سیستم کدینگ کالا"
        Select Case FormMode_
            Case Enums.FrmNewEditModes.Add_New
                Me.Text = "افزودن " & Title_
                Me.chkIsActive.Visible = False
            Case Enums.FrmNewEditModes.Edit_Current
                Me.Text = "ویرایش " & Title_
                ' Save & New is disabled in edit mode because clearing the form after an update
                ' would leave RowID_ pointing at the record just edited.
                Me.btnSaveAndNew.Enabled = False
                Me.chkIsActive.Visible = True
                SHOW_INFO_()
            Case Enums.FrmNewEditModes.View_Only
                Me.Text = "مشاهده " & Title_
                Me.btnSaveAndClose.Enabled = False
                Me.btnSaveAndNew.Enabled = False
                Me.chkIsActive.Visible = True

                Me.txtRowName.ReadOnly = True
                Me.txtRowName.BackColor = Drawing.SystemColors.Info
                Me.txtRowName.TabStop = False

                Me.txtRowDesc.ReadOnly = True
                Me.txtRowDesc.BackColor = Drawing.SystemColors.Info
                Me.txtRowDesc.TabStop = False

                Me.chkIsActive.Enabled = False

                SHOW_INFO_()
        End Select
        ' Runs after the mode setup, so the user cannot shrink the window below its designed size.
        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()
    End Sub

    ''' <summary>
    ''' Only the two text fields are reset. The check box and RowID_ are left as they were, and
    ''' focus returns to the name field for the next entry.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        Me.txtRowName.Text = ""
        Me.txtRowDesc.Text = ""

        Me.txtRowName.Focus()
    End Sub

#Region "Settings"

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

#End Region

End Class
