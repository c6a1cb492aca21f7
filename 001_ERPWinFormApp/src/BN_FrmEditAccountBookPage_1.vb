''' <summary>
''' Before showing the form, the caller sets FormMode_, RowID_, UpdateMode_ and CalledForm_, because
''' Load reads them once through FormLoadEvents. FormLoadEvents sets the title and, in edit or view
''' mode, fills the fields from the stored row through SHOW_INFO_. Saving runs Validating_ first,
''' then the update function chosen by UpdateMode_. Each update function opens its own connection
''' and transaction. Only if that update succeeds does SaveData go on to close the form and refresh
''' the calling list.
''' </summary>
Public Class BN_FrmEditAccountBookPage_1

    ''' <summary>
    ''' None matches neither branch in SaveData, so in edit mode nothing is written, yet the form
    ''' still closes and the caller still refreshes.
    ''' </summary>
    Public Enum UpdateMode
        None
        برگشت_زدن_چک
        رفع_سوء_اثر_چک_برگشتی
    End Enum

    Public FormMode_ As ERP_Common.Enums.FrmNewEditModes = 0
    ''' <summary>
    ''' Identifies the page row for loading, for both updates and for reselecting the row in the
    ''' caller's grid; if the caller never sets it, -1 is passed through unchanged.
    ''' </summary>
    Public RowID_ As Long = -1

    ''' <summary>
    ''' Only a visible BN_FrmSelectAccountBook is refreshed after saving; Nothing or any other form
    ''' type is ignored.
    ''' </summary>
    Public CalledForm_ As Form = Nothing
    Public UpdateMode_ As UpdateMode = UpdateMode.None

#Region "Form Event"

    'Event Handlers ...

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SaveData(False)
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        SaveSettings()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        Select Case e.KeyCode

            ' The designer sets KeyPreview, so Escape and F3 reach this handler even while a text
            ' box has focus.
            Case Is = Keys.Escape

                btnExit.PerformClick()

            Case Is = Keys.F2

            Case Is = Keys.F3

                btnSaveAndClose.PerformClick()

        End Select

    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        FormLoadEvents()

    End Sub

    ''' <summary>
    ''' Enter acts as Tab between fields; SuppressKeyPress stops the Enter key from also reaching
    ''' the control itself.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles maskFDate.KeyDown, txtSerial.KeyDown, txtRowDesc.KeyDown

        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

#End Region

#Region "Private Functions Of Form... (Save,Edit,Del)"

    'Private Functions of this form ...
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)

        ' Validating_ also rewrites txtRowDesc, so the saved description is the normalised text
        ' rather than what was typed.
        If Me.Validating_() = False Then Exit Sub

        Select Case FormMode_

            Case Is = ERP_Common.Enums.FrmNewEditModes.NewMode

            Case Is = ERP_Common.Enums.FrmNewEditModes.EditMode

                Select Case UpdateMode_

                    Case UpdateMode.برگشت_زدن_چک

                        ' If the update fails, SaveData returns here before closing or refreshing,
                        ' so the dialog stays open with the input intact; no message is shown at
                        ' this point.
                        If Not Me.UPDATE_IsReturned() Then Exit Sub

                    Case UpdateMode.رفع_سوء_اثر_چک_برگشتی

                        If Not Me.UPDATE_IsEliminateAdverseEffect() Then Exit Sub
                End Select

        End Select

        If IsCloseAfterSave_ Then

            Me.Close()

        Else

            Me.CLEAR_DATA_()

        End If

        ' This still runs after Me.Close, because closing does not stop the rest of this method;
        ' the fields it reads remain available.
        If Not IsNothing(Me.CalledForm_) Then
            If TypeOf CalledForm_ Is BN_FrmSelectAccountBook Then
                With CType(Me.CalledForm_, BN_FrmSelectAccountBook)
                    If .Visible Then
                        .Fill_Grid_2()

                        'in edit mode, find the edited row again
                        If Me.FormMode_ = ERP_Common.Enums.FrmNewEditModes.EditMode Then
                            ' Fill_Grid_2 reloads the list first, so the edited row is found again
                            ' by matching the RowID column to RowID_.
                            .GridEX2.Find(.GridEX2.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, Me.RowID_, -1, 1)
                        End If
                    End If
                End With
            End If
        End If

    End Sub
    Private Function Validating_() As Boolean

        Dim BN_AccountBookPage_ As New ERP_DatabaseLayer.Banking.BN_AccountBookPage

        ' The trimmed description goes through two WelmeviaLibrary normalisers, and each result is
        ' written back into the text box.
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)

        ' Test_Date returns an error message for an invalid date and an empty string for a valid
        ' one; any non-empty result is shown and blocks the save.
        If WelmeviaLibrary.FarsiDate.Test_Date(maskFDate.Text) <> "" Then
            WelmeviaLibrary.Msg.Err(WelmeviaLibrary.FarsiDate.Test_Date(maskFDate.Text), "خطا")
            maskFDate.Focus()
            Return False
        End If

        Return True

    End Function
    ''' <summary>
    ''' Writes the returned flag as True, with the masked date text and the description. The commit
    ''' happens only when the data layer reports success. Otherwise, and on any exception, which is
    ''' caught and shown as an error message, no commit is made and False is returned.
    ''' </summary>
    Private Function UPDATE_IsReturned() As Boolean
        Dim Success_ As Boolean = False
        Dim SqlCn As SqlClient.SqlConnection = New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim SqlTr As SqlClient.SqlTransaction
        Try
            SqlCn.Open()
            SqlTr = SqlCn.BeginTransaction

            Dim BN_AccountBookPage_ As New ERP_DatabaseLayer.Banking.BN_AccountBookPage(SqlTr, SqlCn)

            If BN_AccountBookPage_.Update_IsReturned(Me.RowID_, True, maskFDate.Text, txtRowDesc.Text) Then
                SqlTr.Commit()
                Success_ = True
            End If

        Catch ex As Exception
            WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
        Finally
        End Try
        ' This sits outside the Try, so the connection is closed on both success and failure.
        ' Closing it with an uncommitted transaction discards that work. If Open failed, the state
        ' is not Open and the close is skipped.
        If SqlCn.State = ConnectionState.Open Then SqlCn.Close()
        SqlTr = Nothing
        SqlCn = Nothing

        Return Success_
    End Function
    ''' <summary>
    ''' Same pattern as UPDATE_IsReturned, but it writes the adverse-effect-cleared flag and its own
    ''' date and description.
    ''' </summary>
    Private Function UPDATE_IsEliminateAdverseEffect() As Boolean
        Dim Success_ As Boolean = False
        Dim SqlCn As SqlClient.SqlConnection = New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim SqlTr As SqlClient.SqlTransaction
        Try
            SqlCn.Open()
            SqlTr = SqlCn.BeginTransaction
            Dim BN_AccountBookPage_ As New ERP_DatabaseLayer.Banking.BN_AccountBookPage(SqlTr, SqlCn)

            If BN_AccountBookPage_.Update_IsEliminateAdverseEffect(Me.RowID_, True, maskFDate.Text, txtRowDesc.Text) Then
                SqlTr.Commit()
                Success_ = True
            End If

        Catch ex As Exception
            WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
        Finally
        End Try
        If SqlCn.State = ConnectionState.Open Then SqlCn.Close()
        SqlTr = Nothing
        SqlCn = Nothing

        Return Success_

    End Function

#End Region

#Region "Private Functions Of Form... (FormLoad,...)"

    ''' <summary>
    ''' The serial is always filled when the row exists. The description and date are replaced only
    ''' if the matching flag is already set, so a first-time entry keeps the server date default set
    ''' in FormLoadEvents.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim BN_AccountBookPage_ As New ERP_DatabaseLayer.Banking.BN_AccountBookPage
        Dim dt As New DataTable
        dt = BN_AccountBookPage_.Select_By_RowID(Me.RowID_)

        If dt.Rows.Count > 0 Then

            txtSerial.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("Serial"), "")

            Select Case UpdateMode_

                Case UpdateMode.برگشت_زدن_چک

                    If BN_AccountBookPage_.Get_IsReturned(Me.RowID_) Then
                        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("ReturnDesc"), "")
                        maskFDate.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("ReturnFDate"), "")
                    End If

                Case UpdateMode.رفع_سوء_اثر_چک_برگشتی

                    If BN_AccountBookPage_.Get_IsEliminateAdverseEffect(Me.RowID_) Then
                        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("EliminateAdverseEffectDesc"), "")
                        maskFDate.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("IsEliminateAdverseEffectFDate"), "")
                    End If
            End Select

        End If

        dt = Nothing
        BN_AccountBookPage_ = Nothing

    End Sub
    ''' <summary>
    ''' The server date is assigned before the mode branch so that SHOW_INFO_ can overwrite it with
    ''' a stored date; MinimumSize is taken from the designer size.
    ''' </summary>
    Private Sub FormLoadEvents()
        '----------------------
        txtRowDesc.MaxLength = 500

        txtSerial.MaxLength = 15
        '----------------------
        maskFDate.Text = ERP_Common.PublicVariables.FDate_Server

        Select Case FormMode_
            ' New mode loads nothing, and SaveData writes nothing for it.
            Case Is = ERP_Common.Enums.FrmNewEditModes.NewMode

            Case Is = ERP_Common.Enums.FrmNewEditModes.EditMode
                Select Case UpdateMode_

                    Case UpdateMode.برگشت_زدن_چک
                        Me.Text = "اعلام برگشتی چک"

                    Case UpdateMode.رفع_سوء_اثر_چک_برگشتی
                        Me.Text = "رفع سوء اثر چک برگشتی"
                End Select
                Me.SHOW_INFO_()

            ' View mode disables the save button and locks the serial and description boxes; the
            ' date box is not locked.
            Case Is = ERP_Common.Enums.FrmNewEditModes.ViewMode
                Me.Text = "مشاهده برگه"
                btnSaveAndClose.Enabled = False

                txtSerial.ReadOnly = True
                txtSerial.BackColor = SystemColors.Info
                txtSerial.TabStop = False

                txtRowDesc.ReadOnly = True
                txtRowDesc.BackColor = SystemColors.Info
                txtRowDesc.TabStop = False

                Me.SHOW_INFO_()
        End Select
        '----------------------
        Me.MinimumSize = Me.Size
        '----------------------
        SetUserAccess()
        '----------------------
        Me.LoadSettings()
        '----------------------
    End Sub
    Private Sub CLEAR_DATA_()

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
