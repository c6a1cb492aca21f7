' Lists payable cheques of a chosen cheque type and cancels the selected ones as one database
' transaction. On load the type combo is filled first, then the grid, and only after that does a
' change of type reload the grid. Saving (button or F2) checks the access code 14007 in new mode,
' then edit rights and the date, then runs INSERT_. For each selected row, INSERT_ reads the
' cheque's latest detail action, refuses certain states, and writes a new Cancel detail row plus a
' Cancel header status. The grid is then reloaded so it shows the new state.
Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.Treasury
Imports WelmeviaLibrary
Imports System.Drawing.Printing
Imports System.Drawing.Imaging
Imports DevComponents.DotNetBar
Imports ERP_WinFormApp.ClsGeneral
Imports System.Data.SqlClient

Public Class TR_FrmNewChequePayD_4

    '///////////////////////////////////////////////////////////////////////////////////////////// Private Declare Variable
    Public FormMode_ As FrmNewEditModes = FrmNewEditModes.NewMode
    Public CalledForm_ As Form = Nothing
    ''' <summary>
    ''' Stays False while Fill_Combo binds its DataSource, which can raise SelectedIndexChanged, so
    ''' binding does not cause extra grid loads before FormLoadEvents is done.
    ''' </summary>
    Private Is_Fill_Grid_On_ComboBox_Selection_Change As Boolean = False

   
    Private Sub btnExit_Click(sender As System.Object, e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub

    Private Sub ThisForm_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    Private Sub ThisForm_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()
            Case Keys.F2
                btnSaveAndNew.PerformClick()
            Case Keys.F3
        End Select
    End Sub

    Private Sub ThisForm_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Enter acts as Tab; Handled and SuppressKeyPress stop the control from also processing the
    ''' Enter itself.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs)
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

    Private Sub cboTR_Fix_ChequeType_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cboTR_Fix_ChequeType.SelectedIndexChanged
        If Is_Fill_Grid_On_ComboBox_Selection_Change Then
            Fill_Grid()
        End If
    End Sub



    ''' <summary>
    ''' The only caller passes False, so after a successful save the form stays open and the grid is
    ''' reloaded for the next batch.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        '///////////////////////////////////////////////////////////////////////////////////////////// Permission
        If FormMode_ = Enums.FrmNewEditModes.NewMode Then
            If Not Functions.IsAccess(14007, True) Then
                Exit Sub
            End If
        End If
        '///////////////////////////////////////////////////////////////////////////////////////////// Validating 
        If Not Validating_() Then
            Exit Sub
        End If

        Select Case FormMode_
            Case Enums.FrmNewEditModes.NewMode
                ' On failure nothing is cleared, so the grid selection and date remain for the
                ' user to correct and retry.
                If Not INSERT_() Then
                    Exit Sub
                End If

            Case Enums.FrmNewEditModes.EditMode
        End Select

        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If

    End Sub

    ''' <summary>
    ''' Fails when the user lacks edit rights or the date is invalid; in the second case the message
    ''' is shown and focus moves to the date control.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim TR_ChequePayH_ As New TR_ChequePayH
        '///////////////////////////////////////////////////////////////////////////////////////////// Check Save Permission
        If Not General.GN_Validation.CanEdit(True) Then
            Return False
        End If
        '///////////////////////////////////////////////////////////////////////////////////////////// Field Check : 

        If FarsiDate.Test_Date(ucFDate.Value) <> "" Then
            WelmeviaLibrary.Msg.Err(WelmeviaLibrary.FarsiDate.Test_Date(ucFDate.Value), "خطا")
            ucFDate.Focus()
            Return False
        End If
        '/////////////////////////////////////////////////////////////////////////////////////////////
        Return True

    End Function

    Private Function INSERT_() As Boolean
        Dim Res_ As Boolean = False
        '/////////////////////////////////////////////////////////////////////////////////////////////
        Err_.ClearErr()
        '/////////////////////////////////////////////////////////////////////////////////////////////
        Dim Cn As New SqlConnection(CnString)
        Dim Tr As SqlClient.SqlTransaction

        ' Counts rows fully processed in this batch; used only for the success message.
        Dim Cnt As Integer = 0
        Try

      
            Cn.Open()
            Tr = Cn.BeginTransaction

            ' Both data objects share one connection and transaction, so every insert and update
            ' in the loop is committed together or not at all.
            Dim TR_ChequePayD_ As New TR_ChequePayD(Tr, Cn)
            Dim TR_ChequePayH_ As New TR_ChequePayH(Tr, Cn)

            For Each rec_ As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim TR_ChequePayD_RowID_ As Long
                ' Header RowID comes from the grid row, falling back to -1 when the cell is not
                ' numeric.
                Dim TR_ChequePayH_RowID_ As Long = WelmeviaValidation.Validating.GetNumericValue(rec_.GetRow.Cells("RowID").Value, -1)
                ' The detail row with the highest RowID for this header is taken as the cheque's
                ' current action.
                Dim TR_ChequePayD_MaxRowID_ As Long = TR_ChequePayD_.Get_Max_RowID(TR_ChequePayH_RowID_)
                '/////////////////////////////////////////////////////////////////////////////////////////////
                Dim Dt_LastChequeAction As DataTable = TR_ChequePayD_.Select_By_RowID(TR_ChequePayD_MaxRowID_)
                Dim TR_Fix_ChequePayAction_ID_ As Long = -1
                Dim GN_Person_ID_ As Long = -1
                Dim TR_Fix_ChequeType_ID_ As Integer = -1
                Dim TR_GuarantyType_ID_ As Long = -1
                Dim TR_GuarantyTypeObverse_ID_ As Long = -1

                Dim FDate2_ As String = ""
                Dim Tot_ As Decimal = 0
                ' With no detail row, the -1 and empty defaults above are what reach Insert_.
                If Dt_LastChequeAction.Rows.Count > 0 Then
                    TR_Fix_ChequePayAction_ID_ = WelmeviaValidation.Validating.GetNumericValue(Dt_LastChequeAction.Rows(0).Item("TR_Fix_ChequePayAction_ID"), -1)
                    GN_Person_ID_ = WelmeviaValidation.Validating.GetNumericValue(Dt_LastChequeAction.Rows(0).Item("GN_Person_ID"), -1)
                    TR_Fix_ChequeType_ID_ = WelmeviaValidation.Validating.GetNumericValue(Dt_LastChequeAction.Rows(0).Item("TR_Fix_ChequeType_ID"), -1)
                    TR_GuarantyType_ID_ = WelmeviaValidation.Validating.GetNumericValue(Dt_LastChequeAction.Rows(0).Item("TR_GuarantyType_ID"), -1)
                    TR_GuarantyTypeObverse_ID_ = WelmeviaValidation.Validating.GetNumericValue(Dt_LastChequeAction.Rows(0).Item("TR_GuarantyTypeObverse_ID"), -1)

                    FDate2_ = WelmeviaValidation.Validating.GetStringValue(Dt_LastChequeAction.Rows(0).Item("FDate2"), "")
                    Tot_ = WelmeviaValidation.Validating.GetNumericValue(Dt_LastChequeAction.Rows(0).Item("Tot"), -1)
                End If

                ' A last action of Paid, Retured, GiveToPerson, Cancel or None stops the whole
                ' batch. Example: with three cheques selected, if the second is already cancelled,
                ' the first row's writes stay uncommitted, Cnt is 1 but Res_ is False, so only the
                ' error is shown.
                If TR_Fix_ChequePayAction_ID_ = Enums.TR_Fix_ChequePayAction.Paid Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ پاس شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(rec_.GetRow)
                    GoTo roll_back_and_Exit
                End If

                If TR_Fix_ChequePayAction_ID_ = Enums.TR_Fix_ChequePayAction.Retured Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ پاس شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(rec_.GetRow)
                    GoTo roll_back_and_Exit
                End If

                If TR_Fix_ChequePayAction_ID_ = Enums.TR_Fix_ChequePayAction.GiveToPerson Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ واگذار شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(rec_.GetRow)
                    GoTo roll_back_and_Exit
                End If

                If TR_Fix_ChequePayAction_ID_ = Enums.TR_Fix_ChequePayAction.Cancel Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ ابطال شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(rec_.GetRow)
                    GoTo roll_back_and_Exit
                End If

                If TR_Fix_ChequePayAction_ID_ = Enums.TR_Fix_ChequePayAction.None Then
                    Err_.ErrDesc = "چک انتخاب شده در وضعیت وصول نشده قرار دارد، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(rec_.GetRow)
                    GoTo roll_back_and_Exit
                End If

                Dim RowDesc_D_ As String = WelmeviaValidation.Validating.GetStringValue(rec_.GetRow.Cells("RowDesc_D").Value, "")
                ' A fresh identifier tags the new row so its RowID can be looked up right after
                ' the insert.
                Dim UniqueIdentifier_ As String = Functions.Get_UniqueIdentifier().ToString

                ' The new detail row copies type, guaranty ids, person, FDate2 and Tot from the
                ' previous action. It sets the action to Cancel, takes the date from ucFDate and
                ' takes RowDesc_D from the grid row.
                If Not TR_ChequePayD_.Insert_(TR_Fix_ChequeType_ID_, TR_GuarantyType_ID_, TR_GuarantyTypeObverse_ID_, TR_ChequePayH_RowID_, ERP_Common.Enums.TR_Fix_ChequePayAction.Cancel, GN_Person_ID_, ucFDate.Value, FDate2_, Tot_, RowDesc_D_, -1, UniqueIdentifier_) Then
                    GridEX1.MoveTo(rec_.GetRow)
                    GoTo roll_back_and_Exit
                Else
                    TR_ChequePayD_RowID_ = Functions.Get_RowID_By_UniqueIdentifier("TR_ChequePayD", UniqueIdentifier_)
                End If

                ' The header status is set to Cancel as well, so header and latest detail agree.
                If Not TR_ChequePayH_.Update_(TR_ChequePayH_RowID_, ERP_Common.Enums.TR_Fix_ChequePayAction.Cancel) Then
                    GridEX1.MoveTo(rec_.GetRow)
                    GoTo roll_back_and_Exit
                End If
                '////////////////////////////////////////////////////////////////////////////////////
                Cnt = Cnt + 1
            Next

            ' Reached only after every selected row passed. With no rows selected, the commit is
            ' empty and True is returned with no message.
            Tr.Commit()
            Res_ = True
            GoTo save_end_
' Failure jumps and the success path both land on these labels; Res_ alone tells them apart, and
' the transaction is never committed on a failure jump.
roll_back_and_Exit:
save_end_:
        Catch Ex As Exception
            ' An exception replaces any earlier ErrDesc with its message, and Res_ stays False.
            Err_.ErrDesc = Ex.Message
        Finally

        End Try

        ' The connection is closed on every path, including failures and exceptions.
        If Cn.State = ConnectionState.Open Then Cn.Close()

        Tr = Nothing
        Cn = Nothing

        If Res_ And Cnt > 0 Then
            WelmeviaLibrary.Msg.Info("تعداد " & Cnt.ToString & " چک با موفقیت ابطال شد ")
        End If

        ' Shows the error text gathered in Err_ during this call.
        If Not Res_ Then
            PublicVariables.Err_.MsgErr()
        End If

        Return Res_
    End Function

    ''' <summary>
    ''' Reloads rows for the cheque type selected in the combo, passing the fixed arguments "4" and
    ''' "".
    ''' </summary>
    Private Sub Fill_Grid()
        Dim TR_ChequePayH_ As New TR_ChequePayH
        '-------------------------------------------------------
        Dim Dt_res As New DataTable
        Dt_res = TR_ChequePayH_.Select_For_Operation(cboTR_Fix_ChequeType.SelectedValue, "4", "")
        '/////////////////////////////////////////////////////////////////////////////////////////////
        GridEX1.DataSource = Dt_res
        '/////////////////////////////////////////////////////////////////////////////////////////////
    End Sub

    ''' <summary>
    ''' The combo is filled before the grid because Fill_Grid reads its SelectedValue. The flag is
    ''' raised only afterwards so binding events do not reload the grid.
    ''' </summary>
    Private Sub FormLoadEvents()
        Fill_Combo()
        Fill_Grid()
        Is_Fill_Grid_On_ComboBox_Selection_Change = True
        Select Case FormMode_
            Case Enums.FrmNewEditModes.NewMode
                ucFDate.Value = FarsiDate.strFarsiDate
            Case Enums.FrmNewEditModes.EditMode
            Case Enums.FrmNewEditModes.NewModeFromEdit
        End Select
        '///////////////////////////////////////////////////////////////////////////////////////////////////////
        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()
    End Sub

    Private Sub Fill_Combo()
        '/////////////////////////////////////////////////////////////////////////////////////////////
        Dim TR_Fix_ChequeType_ As New ERP_DatabaseLayer.Treasury.TR_Fix_ChequeType
        ' Loads every cheque type; RowID becomes the SelectedValue that Fill_Grid passes to the
        ' query.
        Dim Dt_cboTR_Fix_ChequeType As DataTable = TR_Fix_ChequeType_.Select_All("")

        With cboTR_Fix_ChequeType
            .ValueMember = "RowID"
            .DisplayMember = "RowName"
            .DataSource = Dt_cboTR_Fix_ChequeType
        End With
        '/////////////////////////////////////////////////////////////////////////////////////////////

    End Sub

    ''' <summary>
    ''' Only reloads the grid; the date is kept, so consecutive batches reuse it.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        Fill_Grid()
    End Sub

    ''' <summary>
    ''' A styling error is swallowed so the form still opens.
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

End Class
