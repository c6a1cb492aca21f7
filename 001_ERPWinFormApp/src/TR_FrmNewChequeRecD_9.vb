' A Windows form that settles received cheques in bulk. The user filters open cheques by type in a
' combo box and selects grid rows. Saving runs every selected cheque through INSERT_ inside a
' single SQL transaction. For each cheque it checks the action on its most recent detail row, adds
' a new detail row with the ChequeSettlement action, updates the header, and can also create an
' accounting document. The grid is then reloaded, or the form closes.
Imports Janus.Windows.GridEX.EditControls
Imports DevComponents.DotNetBar
Imports System.Data.SqlClient
Imports ERP_DatabaseLayer
Imports MelriRia

Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation.Validating

Imports ERP_Common.Enums
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.Treasury

Public Class TR_FrmNewChequeRecD_9
    Public FormMode_ As New FrmNewEditModes
    Public CalledForm_ As Form = Nothing
    ''' <summary>
    ''' Stays False while Fill_Combo binds the combo, since binding can raise SelectedIndexChanged
    ''' before the first grid load. FormLoadEvents sets it to True after the initial Fill_Grid.
    ''' </summary>
    Dim Is_Fill_Grid_On_ComboBox_Selection_Change As Boolean = False

    Private Sub btnExit_Click(sender As System.Object, e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Passing False keeps the form open, so after a save the grid is reloaded through CLEAR_DATA_
    ''' for the next batch.
    ''' </summary>
    Private Sub btnSaveAndNew_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub

    Private Sub ThisForm_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' Escape and F2 click the matching buttons, so these shortcuts go through the same handlers as
    ''' the mouse.
    ''' </summary>
    Private Sub ThisForm_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()

            Case Keys.F2
                btnSaveAndNew.PerformClick()

            Case Keys.F3

        End Select

    End Sub

    Private Sub ThisForm_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Enter moves focus to the next control, as Tab does; the key press itself is suppressed.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select

    End Sub

    Private Sub btnRefresh_Click(sender As System.Object, e As System.EventArgs) Handles btnRefresh.Click
        Fill_Grid()
    End Sub

    Private Sub cboTR_Fix_ChequeType_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboTR_Fix_ChequeType.SelectedIndexChanged
        If Is_Fill_Grid_On_ComboBox_Selection_Change Then
            Fill_Grid()
        End If
    End Sub

#Region " Functions & Subs "

    ''' <summary>
    ''' In New mode, a failed access check, failed validation or failed insert returns early, so the
    ''' form neither closes nor clears.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        ' The access check uses a fixed permission code and applies only when FormMode_ is New.
        If FormMode_ = FrmNewEditModes.New AndAlso Functions.IsAccess(14016, True) = False Then Exit Sub
        If Validating_() = False Then Exit Sub

        Select Case FormMode_
            Case FrmNewEditModes.New
                If INSERT_() = False Then
                    Exit Sub
                End If

            Case FrmNewEditModes.Edit

        End Select

        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If

    End Sub

    Private Function Validating_() As Boolean
        If General.GN_Validation.CanEdit(True) = False Then Return False

        ' Test_Date returns an empty string for a valid date and an error message otherwise. That
        ' message is shown as the error text.
        If Not FarsiDate.Test_Date(ucFDate.Value) = "" Then
            Msg.Err(FarsiDate.Test_Date(ucFDate.Value), "خطا")
            ucFDate.Focus()
            Return False
        End If

        Return True

    End Function

    Private Function INSERT_() As Boolean
        Dim Res_ As Boolean = False
        Err_.ClearErr()
        Dim Cn_ As New SqlClient.SqlConnection(CnString)

        Dim RowAff As Integer = 0

        Dim Tr_ As SqlTransaction
        Try
            Cn_.Open()

            ' The cheque data objects and the accounting document all use this one transaction.
            ' Either every selected cheque is settled, or none are.
            Tr_ = Cn_.BeginTransaction()
            Dim TR_ChequeRecD_ As New TR_ChequeRecD(Tr_, Cn_)
            Dim TR_ChequeRecH_ As New TR_ChequeRecH(Tr_, Cn_)

            For Each SelectedRow_ As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems

                ' If the header RowID cell is not numeric, -1 is used.
                Dim TR_ChequeRecH_H_ As Long = GetNumericValue(SelectedRow_.GetRow.Cells("RowID").Value, -1)

                ' The action, bank account, type and guaranty values come from the detail row
                ' returned by Get_Max_RowID for this header. The new row carries these values
                ' forward.
                Dim G_TR_ChequeRecD_RowID_ As Long = TR_ChequeRecD_.Get_Max_RowID(TR_ChequeRecH_H_)
                Dim OldDt_ As DataTable = TR_ChequeRecD_.Select_By_RowID(G_TR_ChequeRecD_RowID_)

                ' When no detail row is found, every value stays -1 and is passed on unchanged to
                ' the insert.
                Dim Old_G_TR_Fix_ChequeRecAction_ID As Long = -1
                Dim Old_G_TR_BankAccount_ID As Long = -1
                Dim Old_G_TR_Fix_ChequeType_ID As Integer = -1
                Dim Old_G_TR_GuarantyType_ID As Long = -1
                Dim Old_G_TR_GuarantyTypeObverse_ID As Long = -1

                If OldDt_.Rows.Count > 0 Then
                    Old_G_TR_Fix_ChequeRecAction_ID = GetNumericValue(OldDt_.Rows(0).Item("TR_Fix_ChequeRecAction_ID"), -1)
                    Old_G_TR_BankAccount_ID = GetNumericValue(OldDt_.Rows(0).Item("TR_BankAccount_ID"), -1)
                    Old_G_TR_Fix_ChequeType_ID = GetNumericValue(OldDt_.Rows(0).Item("TR_Fix_ChequeType_ID"), -1)
                    Old_G_TR_GuarantyType_ID = GetNumericValue(OldDt_.Rows(0).Item("TR_GuarantyType_ID"), -1)
                    Old_G_TR_GuarantyTypeObverse_ID = GetNumericValue(OldDt_.Rows(0).Item("TR_GuarantyTypeObverse_ID"), -1)
                End If

                ' A cheque whose last action is Paid, Assigned, Deposited, ClearedOnBankAccount,
                ' Returned or ChequeSettlement is rejected. The grid moves to that row, and the
                ' whole batch stops before the commit.
                If Old_G_TR_Fix_ChequeRecAction_ID = ERP_Common.Enums.TR_Fix_ChequeRecAction.Paid Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ وصول شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(SelectedRow_.GetRow)
                    GoTo Exit_Sub
                End If

                If Old_G_TR_Fix_ChequeRecAction_ID = ERP_Common.Enums.TR_Fix_ChequeRecAction.Assigned Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ واگذار شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(SelectedRow_.GetRow)
                    GoTo Exit_Sub
                End If

                If Old_G_TR_Fix_ChequeRecAction_ID = ERP_Common.Enums.TR_Fix_ChequeRecAction.Deposited Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ به حساب خوابانده شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(SelectedRow_.GetRow)
                    GoTo Exit_Sub
                End If

                If Old_G_TR_Fix_ChequeRecAction_ID = ERP_Common.Enums.TR_Fix_ChequeRecAction.ClearedOnBankAccount Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ در حساب بانکی اعلام وصول شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(SelectedRow_.GetRow)
                    GoTo Exit_Sub
                End If

                If Old_G_TR_Fix_ChequeRecAction_ID = ERP_Common.Enums.TR_Fix_ChequeRecAction.Returned Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ عودت داده شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(SelectedRow_.GetRow)
                    GoTo Exit_Sub
                End If

                If Old_G_TR_Fix_ChequeRecAction_ID = ERP_Common.Enums.TR_Fix_ChequeRecAction.ChequeSettlement Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ سوخت شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(SelectedRow_.GetRow)
                    GoTo Exit_Sub
                End If

                ' Example: a cheque last marked OnPayment with guaranty IDs 5 and 7 gets a
                ' settlement row with type OnDelivery and -1 for both guaranty IDs.
                If Old_G_TR_Fix_ChequeRecAction_ID = ERP_Common.Enums.TR_Fix_ChequeRecAction.OnPayment Then
                    Old_G_TR_Fix_ChequeType_ID = ERP_Common.Enums.TR_Fix_ChequeType.OnDelivery
                    Old_G_TR_GuarantyType_ID = -1
                    Old_G_TR_GuarantyTypeObverse_ID = -1
                End If

                Dim RowDesc_D As String = GetStringValue(SelectedRow_.GetRow.Cells("RowDesc_D").Value, "")
                ' The new GUID lets the code look up the RowID of the inserted detail row
                ' afterwards. That RowID is needed for the accounting document.
                Dim UniqueIdentifier_ As String = Functions.Get_UniqueIdentifier().ToString

                If TR_ChequeRecD_.Insert_(TR_ChequeRecH_H_, Old_G_TR_Fix_ChequeType_ID, Old_G_TR_GuarantyType_ID, Old_G_TR_GuarantyTypeObverse_ID, _
                                          ERP_Common.Enums.TR_Fix_ChequeRecAction.ChequeSettlement, ucFDate.Value, -1, _
                                          Old_G_TR_BankAccount_ID, -1, _
                                          RowDesc_D, -1, UniqueIdentifier_) = False Then

                    GridEX1.MoveTo(SelectedRow_.GetRow)
                    GoTo Exit_Sub
                End If

                Dim TR_ChequeRecD_D As Long = CLng(Functions.Get_RowID_By_UniqueIdentifier("TR_ChequeRecD", UniqueIdentifier_))

                ' The header's action is changed to ChequeSettlement, matching the new detail row.
                If TR_ChequeRecH_.Update_(TR_ChequeRecH_H_, ERP_Common.Enums.TR_Fix_ChequeRecAction.ChequeSettlement) = False Then
                    GridEX1.MoveTo(SelectedRow_.GetRow)
                    GoTo Exit_Sub
                End If

                Dim AppSetting_ As New ERP_DatabaseLayer.General.GN_AppSetting
                Dim Is_AC_AutoDoc_TR_ As Boolean = AppSetting_.Get_IsAC_AutoDoc_TR()

                ' The setting is read for every row. When it is enabled, the document is created
                ' inside the same transaction, so a failure here rolls back the whole batch.
                If Is_AC_AutoDoc_TR_ = True Then
                    Dim AC_AutoDoc_ As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(Tr_, Cn_)
                    If AC_AutoDoc_.Create_AutoDoc(TR_ChequeRecD_D, ucFDate.Value, AC_Fix_AutoDoc.TR_14_SettlementOfReceiptCheque, ERP_Common.Enums.GN_Fix_Systems.Treasury) = False Then
                        GridEX1.MoveTo(SelectedRow_.GetRow)
                        GoTo Exit_Sub
                    End If
                End If

                RowAff += 1
            Next

            ' The commit runs only after every selected row passes. With no rows selected, it
            ' commits nothing and still returns True.
            Tr_.Commit()
            Res_ = True

        Catch Ex As Exception
            Err_.ErrDesc = Ex.Message
        Finally
        End Try

' Both the GoTo exits and exceptions reach this point without a commit. Closing the connection
' then discards the pending work, Res_ stays False, and MsgErr shows the error text.
Exit_Sub:
        If Cn_.State = ConnectionState.Open Then
            Cn_.Close()
        End If

        Tr_ = Nothing
        Cn_ = Nothing

        ' The success message reports how many cheques were settled, and only appears when at
        ' least one was.
        If Res_ And RowAff > 0 Then
            Msg.Info("تعداد " & RowAff.ToString & " چک با موفقیت سوخت شد ")
        End If

        If Not Res_ Then Err_.MsgErr()

        Return Res_
    End Function

    ''' <summary>
    ''' Loads cheque headers matching the selected cheque type, plus a fixed list of codes passed as
    ''' is, and binds them to the grid.
    ''' </summary>
    Private Sub Fill_Grid()
        Dim TR_ChequeRecH_ As New TR_ChequeRecH
        Dim Dt_ As New DataTable

        Dt_ = TR_ChequeRecH_.Select_For_Operation(cboTR_Fix_ChequeType.SelectedValue, "1,3,6,8", "")

        GridEX1.DataSource = Dt_
    End Sub

    ''' <summary>
    ''' Fill_Combo must run before Fill_Grid, because the grid query reads the combo's
    ''' SelectedValue.
    ''' </summary>
    Private Sub FormLoadEvents()
        Fill_Combo()

        Fill_Grid()

        Is_Fill_Grid_On_ComboBox_Selection_Change = True

        Select Case FormMode_
            Case FrmNewEditModes.New
                ucFDate.Value = FarsiDate.strFarsiDate

            Case FrmNewEditModes.Edit

            Case FrmNewEditModes.Delete

        End Select

        ' The form cannot be resized smaller than its size at load.
        MinimumSize = Size

        SetUserAccess()
        LoadSettings()
    End Sub

    Private Sub Fill_Combo()
        Dim TR_Fix_ChequeType_ As New ERP_DatabaseLayer.Treasury.TR_Fix_ChequeType
        Dim Dt_ As DataTable = TR_Fix_ChequeType_.Select_All("")

        With cboTR_Fix_ChequeType
            .ValueMember = "RowID"
            .DisplayMember = "RowName"
            .DataSource = Dt_
        End With
    End Sub

    Private Sub CLEAR_DATA_()
        Fill_Grid()
    End Sub

    ''' <summary>
    ''' Any error from grid styling is ignored, so the form still opens.
    ''' </summary>
    Private Sub LoadSettings()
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

    Private Sub SetUserAccess()

    End Sub

#End Region

End Class
