' Lets the user mark received cheques as collected into a bank account. The user picks a cheque
' type to filter the grid, selects rows, and saves. For each selected row, one shared transaction
' adds a detail entry with the collected-in-account action, updates the header's status and, when
' the accounting setting is on, creates an automatic accounting document. Load order matters: the
' combo must be bound before the first grid fill, and only after that are combo changes allowed to
' refill the grid.
Imports ERP_DatabaseLayer
Imports WelmeviaLibrary
Imports ERP_Common
Public Class TR_FrmNewChequeRecD_7
    ''' <summary>
    ''' Only New_Mode reaches INSERT_ in SaveData, and only New_Mode gets a default date on load.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.New_Mode
    Public CalledForm_ As Form = Nothing
    ''' <summary>
    ''' Stays False until FormLoadEvents has bound the combo and filled the grid, so the
    ''' SelectedIndexChanged events raised while binding the combo's DataSource do not trigger extra
    ''' grid loads.
    ''' </summary>
    Private Is_Fill_Grid_On_ComboBox_Selection_Change As Boolean = False

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' Esc and F2 go through PerformClick so the keys share the button handlers, including the
    ''' access and validation checks; F3 currently does nothing.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()

            Case Keys.F2
                btnSaveAndNew.PerformClick()

            Case Keys.F3


        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Turns Enter into a Tab so focus moves to the next control; suppressing the key press stops
    ''' Enter from also reaching the focused control.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            e.SuppressKeyPress = True
            SendKeys.Send("{TAB}")
        End If
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Fill_Grid()
    End Sub

    Private Sub cboTR_Fix_ChequeType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTR_Fix_ChequeType.SelectedIndexChanged
        If Is_Fill_Grid_On_ComboBox_Selection_Change Then Fill_Grid()
    End Sub

#Region "PrivateSubs"

    ''' <summary>
    ''' Runs the access check, validation and write in that order; any failure exits and leaves the
    ''' form and grid unchanged.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If FormMode_ = Enums.FrmNewEditModes.New_Mode Then
            ' The permission check runs before validation, so a user without permission never sees
            ' date errors.
            If Not ERP_DatabaseLayer.General.Functions.IsAccess(14014, True) Then Exit Sub
        End If

        If Not Validating_() Then Exit Sub

        Select Case FormMode_
            Case Enums.FrmNewEditModes.New_Mode
                If INSERT_() Then

                Else
                    Exit Sub
                End If

            Case Enums.FrmNewEditModes.Edit_Mode

        End Select

        ' The Save-and-New path passes False, so the form stays open and the grid reloads from the
        ' database.
        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If

    End Sub

    ''' <summary>
    ''' Test_Date returns a message, and any non-empty text blocks the save and puts focus back on
    ''' the date.
    ''' </summary>
    Private Function Validating_() As Boolean
        If Not General.GN_Validation.CanEdit(True) Then Return False

        If FarsiDate.Test_Date(ucFDate.Value) <> "" Then
            Msg.Err(FarsiDate.Test_Date(ucFDate.Value), "خطا")
            ucFDate.Focus()
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns True only after every selected row has been written and the transaction committed;
    ''' leaving the Try early skips Commit, so RES_ stays False.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim RES_ As Boolean = False
        Err_.ClearErr()
        ' The connection and transaction are shared by every data object in the loop, so all
        ' selected cheques are committed together in one step.
        Dim cn_ As New System.Data.SqlClient.SqlConnection(CnString)
        Dim tr_ As System.Data.SqlClient.SqlTransaction
        ' Counts the rows fully processed; it is used only for the success message.
        Dim I As Integer = 0
        Try
            cn_.Open()
            tr_ = CType(cn_.BeginTransaction(), System.Data.SqlClient.SqlTransaction)
            Dim t_TR_ChequeRecD As New Treasury.TR_ChequeRecD(tr_, cn_)
            Dim t_TR_ChequeRecH As New Treasury.TR_ChequeRecH(tr_, cn_)
            For Each Row_ As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                ' The grid's RowID is the cheque header ID; a missing or non-numeric value becomes
                ' -1.
                Dim TR_ChequeRecH_ID As Long = CType(WelmeviaValidation.Validating.GetNumericValue(Row_.GetRow.Cells("RowID").Value, -1), Long)
                Dim TR_ChequeRecD_ID As Long = Nothing
                Dim TR_ChequeRecAction_ID As Long = -1
                Dim TR_BankAccount_ID As Long = -1
                ' The cheque's current state is taken from its detail row with the highest RowID.
                ' If no detail exists, the action and bank account stay at -1.
                Dim LastRowID As Long = t_TR_ChequeRecD.Get_Max_RowID(TR_ChequeRecH_ID)
                Dim dt_ChequeRecD As DataTable = t_TR_ChequeRecD.Select_By_RowID(LastRowID)
                If dt_ChequeRecD.Rows.Count > 0 Then
                    TR_ChequeRecAction_ID = CType(WelmeviaValidation.Validating.GetNumericValue(dt_ChequeRecD.Rows(0)("TR_Fix_ChequeRecAction_ID"), -1), Long)
                    TR_BankAccount_ID = CType(WelmeviaValidation.Validating.GetNumericValue(dt_ChequeRecD.Rows(0)("TR_BankAccount_ID"), -1), Long)
                End If
                ' Action values 1, 2, 3, 4, 6, 7, 8, 9 and 10 stop the whole batch with a message
                ' specific to that value, and the grid moves to the offending row. Any other
                ' value, such as 5 or -1, continues.
                If TR_ChequeRecAction_ID = 1 Then
                    Err_.ErrDesc = "چک انتخاب شده در وضعیت وصول نشده می باشد، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(Row_.GetRow)
                    Exit Try
                ElseIf TR_ChequeRecAction_ID = 2 Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ وصول شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(Row_.GetRow)
                    Exit Try
                ElseIf TR_ChequeRecAction_ID = 3 Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ برگشت خورده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(Row_.GetRow)
                    Exit Try
                ElseIf TR_ChequeRecAction_ID = 4 Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ واگذار شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(Row_.GetRow)
                    Exit Try
                ElseIf TR_ChequeRecAction_ID = 6 Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ استرداد شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(Row_.GetRow)
                    Exit Try
                ElseIf TR_ChequeRecAction_ID = 7 Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ در حساب بانکی اعلام وصول شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(Row_.GetRow)
                    Exit Try
                ElseIf TR_ChequeRecAction_ID = 8 Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ در حساب بانکی برگشت خورده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(Row_.GetRow)
                    Exit Try
                ElseIf TR_ChequeRecAction_ID = 9 Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ عودت داده شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(Row_.GetRow)
                    Exit Try
                ElseIf TR_ChequeRecAction_ID = 10 Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ سوخت شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(Row_.GetRow)
                    Exit Try
                End If

                ' The row's RowDesc_D cell becomes the description of the new detail entry.
                Dim RowDesc_D As String = WelmeviaValidation.Validating.GetStringValue(Row_.GetRow.Cells("RowDesc_D").Value, "")
                ' A fresh identifier is stored with the insert so the new detail's RowID can be
                ' looked up afterwards.
                Dim UniqueIdentifier As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                ' The bank account is carried over from the previous detail, and the date comes
                ' from the form.
                If t_TR_ChequeRecD.Insert_(TR_ChequeRecH_ID, _
                                           1, _
                                           -1, _
                                           -1, _
                                           Enums.TR_Fix_ChequeRecAction.Vosol_Shode_Dar_Hesab, _
                                           ucFDate.Value, _
                                           -1, _
                                           TR_BankAccount_ID, _
                                           -1, _
                                           RowDesc_D, _
                                           -1, _
                                           UniqueIdentifier) Then

                Else
                    GridEX1.MoveTo(Row_.GetRow)
                    Exit Try
                End If

                TR_ChequeRecD_ID = ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("TR_ChequeRecD", UniqueIdentifier)
                ' The header status is set to the same action as the new detail, so the next
                ' status check sees the cheque as collected.
                If t_TR_ChequeRecH.Update_(TR_ChequeRecH_ID, Enums.TR_Fix_ChequeRecAction.Vosol_Shode_Dar_Hesab) Then

                Else
                    GridEX1.MoveTo(Row_.GetRow)
                    Exit Try
                End If

                Dim t_appsetting As New ERP_DatabaseLayer.General.GN_AppSetting
                ' The setting is read again for each row, inside the loop.
                Dim IsAC_AutoDoc_TR As Boolean = t_appsetting.Get_IsAC_AutoDoc_TR
                If IsAC_AutoDoc_TR Then
                    Dim t_AC_AutoDoc As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(tr_, cn_)
                    ' The accounting document is keyed to the new detail ID and the form's date.
                    If t_AC_AutoDoc.Create_AutoDoc( _
                                                TR_ChequeRecD_ID, _
                                                ucFDate.Value, _
                                                Enums.AC_Fix_AutoDoc.TR_VoslShode, _
                                                Enums.GN_Fix_Systems.TR_Treasury) Then

                    Else
                        GridEX1.MoveTo(Row_.GetRow)
                        Exit Try
                    End If
                End If

                I += 1
            Next

            tr_.Commit()
            RES_ = True
        Catch ex As Exception
            ' Exception messages go into the same error slot that MsgErr displays below.
            Err_.ErrDesc = ex.Message
        Finally

        End Try

        ' Closes the connection whatever the outcome.
        If cn_.State = ConnectionState.Open Then cn_.Close()
        tr_ = Nothing
        cn_ = Nothing

        If RES_ And I > 0 Then
            Msg.Info("تعداد " & I.ToString & " چک با موفقیت اعلام وصول شد ")
        End If

        If Not RES_ Then Err_.MsgErr()
        Return RES_
    End Function


    ''' <summary>
    ''' The combo must already be bound, because its SelectedValue goes through CInt to pick the
    ''' cheque type.
    ''' </summary>
    Private Sub Fill_Grid()
        Dim t_TR_ChequeRecH As New Treasury.TR_ChequeRecH
        Dim dt_ As New DataTable
        dt_ = t_TR_ChequeRecH.Select_For_Operation(CType(CInt(cboTR_Fix_ChequeType.SelectedValue), Enums.TR_Fix_ChequeType), "5", "")
        GridEX1.DataSource = dt_
    End Sub

    Private Sub FormLoadEvents()
        ' The combo is filled first because Fill_Grid reads its selected value; the flag is set
        ' last so later combo changes refill the grid.
        Fill_Combo()
        Fill_Grid()
        Is_Fill_Grid_On_ComboBox_Selection_Change = True

        Select Case FormMode_
            Case Enums.FrmNewEditModes.New_Mode
                ' A new entry defaults to today's Farsi date.
                ucFDate.Value = FarsiDate.strFarsiDate
            Case Enums.FrmNewEditModes.Edit_Mode

            Case Enums.FrmNewEditModes.View_Mode

        End Select

        ' The current size becomes the minimum, so the window can only grow.
        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()
    End Sub

    Private Sub Fill_Combo()
        Dim t_TR_Fix_ChequeType As New Treasury.TR_Fix_ChequeType
        Dim dt_ As DataTable = t_TR_Fix_ChequeType.Select_All("")
        With cboTR_Fix_ChequeType
            .ValueMember = "RowID"
            .DisplayMember = "RowName"
            .DataSource = dt_
        End With
    End Sub
    Private Sub CLEAR_DATA_()
        ' Clearing is just a grid reload; rebinding the grid drops the previous selection.
        Fill_Grid()
    End Sub

    Private Sub LoadSettings()
        Try

            ' Styling errors are swallowed so the form still opens.
            ClsGeneral.SetDatagridviewStyle(GridEX1)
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
