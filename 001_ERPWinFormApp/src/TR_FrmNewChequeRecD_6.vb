' A cheque form that lists cheque headers of the type picked in the combo box and records a
' Back_From_Dirty action for each row the user selects in the grid. On load it fills the combo,
' then the grid, and only then turns on the flag that lets combo changes reload the grid. Saving
' runs SaveData, then the access check, Validating_ and INSERT_, and finally reloads the grid
' through CLEAR_DATA_. INSERT_ handles all selected rows in one SQL transaction. For each row it
' reads the cheque's latest detail row, rejects blocked statuses, inserts a detail row, updates
' the header and may create an accounting document.
Imports System.Data.SqlClient
Imports ERP_Common
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.Treasury
Imports WelmeviaLibrary
Public Class TR_FrmNewChequeRecD_6

    ''' <summary>
    ''' The caller sets this before showing the form. Only None gets the access check and an insert;
    ''' Edit passes validation and then clears or closes without writing anything.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.None
    Public CalledForm_ As Form = Nothing
    ''' <summary>
    ''' This stays False while Fill_Combo binds the combo, so the selection change fired by binding
    ''' does not run Fill_Grid during load.
    ''' </summary>
    Private Is_Fill_Grid_On_ComboBox_Selection_Change As Boolean = False

#Region "Events"

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' Escape and F2 act by clicking the buttons, so they follow the same path as a mouse click. F3
    ''' is caught but does nothing.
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
    ''' Turns Enter into Tab so focus moves to the next control. Setting Handled and
    ''' SuppressKeyPress stops the Enter key from also reaching the focused control.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)


        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select

    End Sub

    Private Sub btnRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Fill_Grid()
    End Sub

    ''' <summary>
    ''' While the flag is False, changing the selection does not reload the grid.
    ''' </summary>
    Private Sub cboTR_Fix_ChequeType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTR_Fix_ChequeType.SelectedIndexChanged
        If Is_Fill_Grid_On_ComboBox_Selection_Change Then
            Fill_Grid()
        End If
    End Sub
#End Region

#Region "Save"

    ''' <summary>
    ''' The F2 button passes False, so the form stays open after a successful save and the grid is
    ''' reloaded. Any failed check or insert exits before that, which leaves the grid and its
    ''' selection as they were.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)

        If FormMode_ = Enums.FrmNewEditModes.None Then
            If Not ERP_DatabaseLayer.General.Functions.IsAccess(14013, True) Then
                Exit Sub
            End If
        End If

        If Not Validating_() Then
            Exit Sub
        End If

        Select Case FormMode_

            Case Enums.FrmNewEditModes.None

                If Not INSERT_() Then
                    Exit Sub
                End If

            Case Enums.FrmNewEditModes.Edit

        End Select

        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If

    End Sub

    Private Function Validating_() As Boolean

        ' CanEdit receives True; its result alone decides whether validation goes on.
        If Not General.GN_Validation.CanEdit(True) Then
            Return False
        End If

        ' Test_Date returns text, and any non-empty result is used as the error message itself.
        ' Focus moves back to the date control so the user can correct it.
        If FarsiDate.Test_Date(ucFDate.Value) <> "" Then
            Msg.Err(FarsiDate.Test_Date(ucFDate.Value), "خطا")
            ucFDate.Focus()
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Every selected row is written through one transaction. Any rejected or failed row leaves the
    ''' loop by Exit Try before Commit, so no row is committed, the method returns False and Err_
    ''' shows the reason. The grid cursor is moved to the row that stopped the run.
    ''' </summary>
    Private Function INSERT_() As Boolean

        Dim INSERT_Rtn As Boolean = False
        Call Err_.ClearErr()

        Dim Cn As New SqlConnection(CnString)
        Dim RecordsCount As Integer = 0
        Dim Tr As SqlTransaction

        Dim TR_ChequeRecD_ As TR_ChequeRecD
        Dim TR_ChequeRecH_ As TR_ChequeRecH
        Dim RowDesc_ As String
        Dim LastRowID As Long
        Dim TR_ChequeRecH_ID_ As Long
        Dim UniqueIdentifier As String
        Dim dt_ As DataTable
        Dim IsAC_AutoDoc_TR As Boolean
        Dim GN_AppSetting_ As ERP_DatabaseLayer.General.GN_AppSetting
        Dim SelectedGridExRow As Janus.Windows.GridEX.GridEXSelectedItem
        Dim TR_Fix_ChequeRecAction_ID As Long
        Dim TR_ChequeRecD_LastRowID As Long
        Dim TR_BankAccountID As Long

        Try

            Cn.Open()
            Tr = Cn.BeginTransaction

            TR_ChequeRecD_ = New TR_ChequeRecD(Tr, Cn)
            TR_ChequeRecH_ = New TR_ChequeRecH(Tr, Cn)

            For Each SelectedGridExRow In GridEX1.SelectedItems

                ' If the RowID cell is not numeric, -1 is used as the header ID.
                TR_ChequeRecH_ID_ = CLng(WelmeviaValidation.Validating.GetNumericValue(SelectedGridExRow.GetRow().Cells("RowID").Value, -1))
                ' The highest detail RowID for the header is taken as the cheque's current state.
                ' If the header has no detail rows, both values below stay at -1.
                TR_ChequeRecD_LastRowID = TR_ChequeRecD_.Get_Max_RowID(TR_ChequeRecH_ID_)
                dt_ = TR_ChequeRecD_.Select_By_RowID(TR_ChequeRecD_LastRowID)

                TR_Fix_ChequeRecAction_ID = -1
                TR_BankAccountID = -1

                If dt_.Rows.Count > 0 Then
                    TR_Fix_ChequeRecAction_ID = CLng(WelmeviaValidation.Validating.GetNumericValue(dt_.Rows(0).Item("TR_Fix_ChequeRecAction_ID"), -1))
                    TR_BankAccountID = CLng(WelmeviaValidation.Validating.GetNumericValue(dt_.Rows(0).Item("TR_BankAccount_ID"), -1))
                End If

                ' A latest action ID of 1–4 or 6–10 stops the whole batch with its own message.
                ' Any other value, including -1 when no detail row exists, continues to the
                ' insert.
                If TR_Fix_ChequeRecAction_ID = 1 Then
                    Err_.ErrDesc = "چک انتخاب شده در وضعیت وصول نشده می باشد، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(SelectedGridExRow.GetRow())
                    Exit Try
                ElseIf TR_Fix_ChequeRecAction_ID = 2 Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ وصول شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(SelectedGridExRow.GetRow())
                    Exit Try
                ElseIf TR_Fix_ChequeRecAction_ID = 3 Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ برگشت خورده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(SelectedGridExRow.GetRow())
                    Exit Try
                ElseIf TR_Fix_ChequeRecAction_ID = 4 Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ واگذار شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(SelectedGridExRow.GetRow())
                    Exit Try
                ElseIf TR_Fix_ChequeRecAction_ID = 6 Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ استرداد شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(SelectedGridExRow.GetRow())
                    Exit Try
                ElseIf TR_Fix_ChequeRecAction_ID = 7 Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ در حساب بانکی اعلام وصول شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(SelectedGridExRow.GetRow())
                    Exit Try
                ElseIf TR_Fix_ChequeRecAction_ID = 8 Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ در حساب بانکی برگشت خورده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(SelectedGridExRow.GetRow())
                    Exit Try
                ElseIf TR_Fix_ChequeRecAction_ID = 9 Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ عودت داده شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(SelectedGridExRow.GetRow())
                    Exit Try
                ElseIf TR_Fix_ChequeRecAction_ID = 10 Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ سوخت شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(SelectedGridExRow.GetRow())
                    Exit Try
                End If

                ' The description comes from the grid's RowDesc_D cell and falls back to an empty
                ' string.
                RowDesc_ = WelmeviaValidation.Validating.GetStringValue(SelectedGridExRow.GetRow().Cells("RowDesc_D").Value, "")
                ' A fresh identifier is stored with the new detail row so its RowID can be looked
                ' up again after the insert.
                UniqueIdentifier = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString

                ' The bank account from the previous detail row is carried into the new one. Every
                ' other lookup argument is passed as -1 and the date comes from the form.
                If Not TR_ChequeRecD_.Insert_(TR_ChequeRecH_ID_, _
                                              1, _
                                              -1, _
                                              -1, _
                                              Enums.TR_Fix_ChequeRecAction.Back_From_Dirty, _
                                              ucFDate.Value, _
                                              -1, _
                                              TR_BankAccountID, _
                                              -1, _
                                              RowDesc_, _
                                              -1, _
                                              UniqueIdentifier) Then
                    GridEX1.MoveTo(SelectedGridExRow.GetRow())
                    Exit Try
                End If

                ' The RowID found through the identifier becomes the source row for the automatic
                ' accounting document below.
                LastRowID = CLng(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("TR_ChequeRecD", UniqueIdentifier))

                'Update
                If Not TR_ChequeRecH_.Update_(TR_ChequeRecH_ID_, _
                                              Enums.TR_Fix_ChequeRecAction.Back_From_Dirty) Then
                    GridEX1.MoveTo(SelectedGridExRow.GetRow())
                    Exit Try
                End If

                'Create Auto Document
                GN_AppSetting_ = New ERP_DatabaseLayer.General.GN_AppSetting
                ' The setting is read again on each pass through the loop, once for every selected
                ' row.
                IsAC_AutoDoc_TR = GN_AppSetting_.Get_IsAC_AutoDoc_TR

                If IsAC_AutoDoc_TR Then
                    ' The document object shares the same transaction and connection, so it is
                    ' committed only together with the cheque rows.
                    Dim AC_AutoDoc_ As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(Tr, Cn)
                    If Not AC_AutoDoc_.Create_AutoDoc(LastRowID, _
                                                      ucFDate.Value, _
                                                      Enums.AC_Fix_AutoDoc.TR_ChequeRecH_9, _
                                                      Enums.GN_Fix_Systems.Treasury) Then
                        GridEX1.MoveTo(SelectedGridExRow.GetRow())
                        Exit Try
                    End If
                End If

                RecordsCount += 1

            Next

            ' This is reached only after every selected row has passed. With no rows selected, an
            ' empty transaction is committed and True is returned, but RecordsCount is 0 so no
            ' message appears.
            Tr.Commit()
            INSERT_Rtn = True

        Catch ex As Exception
            ' The exception text replaces any message set earlier.
            Err_.ErrDesc = ex.Message

        Finally

        End Try

        ' The connection is closed on both success and failure. Closing it with a transaction
        ' still pending discards that transaction's work.
        If Cn.State = ConnectionState.Open Then Cn.Close()
        Tr = Nothing
        Cn = Nothing

        ' For example, three rows selected and all passing gives a count of 3 in the success
        ' message.
        If INSERT_Rtn And RecordsCount > 0 Then
            Msg.Info("تعداد " & RecordsCount.ToString & " چک با موفقیت برگشت زده شد ")
        End If

        If Not INSERT_Rtn Then
            Err_.MsgErr()
        End If

        Return INSERT_Rtn

    End Function


#End Region

#Region "Form Events"

    Private Sub Fill_Grid()

        Dim TR_ChequeRecH_ As New TR_ChequeRecH
        Dim dt_ As New DataTable

        ' The combo's selected RowID is converted to the cheque type enum. The other two filters
        ' are passed as the fixed values "5" and "".
        dt_ = TR_ChequeRecH_.Select_For_Operation(CType(CInt(cboTR_Fix_ChequeType.SelectedValue), Enums.TR_Fix_ChequeType), "5", "")
        GridEX1.DataSource = dt_

    End Sub

    ''' <summary>
    ''' Fill_Combo must run before Fill_Grid, because the grid query reads the combo's
    ''' SelectedValue.
    ''' </summary>
    Private Sub FormLoadEvents()

        Call Fill_Combo()
        Call Fill_Grid()
        Is_Fill_Grid_On_ComboBox_Selection_Change = True

        Select Case FormMode_

            Case Enums.FrmNewEditModes.None
                ' New entries start on the current Farsi date.
                ucFDate.Value = FarsiDate.strFarsiDate

            Case Enums.FrmNewEditModes.Edit

            Case Enums.FrmNewEditModes.Mass_Edit

        End Select

        'Min Size
        MinimumSize = Size

        SetUserAccess()

        LoadSettings()

    End Sub

    Private Sub Fill_Combo()

        Dim TR_Fix_ChequeType_ As New TR_Fix_ChequeType
        Dim dt_TR_Fix_ChequeType As DataTable
        dt_TR_Fix_ChequeType = TR_Fix_ChequeType_.Select_All("")

        ' ValueMember and DisplayMember are set before DataSource, so SelectedValue returns RowID
        ' as soon as the data is bound.
        With cboTR_Fix_ChequeType
            .ValueMember = "RowID"
            .DisplayMember = "RowName"
            .DataSource = dt_TR_Fix_ChequeType
        End With

    End Sub

    Private Sub CLEAR_DATA_()

        ' Clearing only reloads the grid, which drops rows whose status just changed according to
        ' the query's filters.
        Fill_Grid()

    End Sub

#End Region

#Region "Form Settings"

    Private Sub LoadSettings()
        ' If grid styling fails, the error is swallowed so the form still opens.
        Try
            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SaveSettings()
        Try
        Catch ex As Exception
        End Try
    End Sub

#End Region

    Private Sub SetUserAccess()
    End Sub

End Class
