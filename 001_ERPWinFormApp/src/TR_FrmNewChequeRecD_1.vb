' Lets the user mark received cheques as liquidated into a chosen coffer on a given date, in one
' batch. On load the form fills the cheque-type combo, limits the coffer lookup, loads the grid
' and turns on grid refresh for combo changes. It then stamps today's Farsi date for a new record.
' Saving (button or F2) checks access and validation, then INSERT_ handles every selected grid row
' inside one SQL transaction. For each row it reads the cheque's latest detail action, rejects
' cheques already in a final state, writes a new detail row, updates the header and can create an
' accounting document. After a successful save the grid is reloaded.
Imports WelmeviaLibrary
Imports WelmeviaLibrary.AmirDatabase
Imports WelmeviaLibrary.FarsiDate
Imports WelmeviaLibrary.Msg
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports ERP_WinFormApp.General
Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.Treasury
Imports ERP_Common.PublicVariables
Imports ERP_Common
Imports ERP_DatabaseLayer.Accounting

Public Class TR_FrmNewChequeRecD_1
    ''' <summary>
    ''' Only NewRecord mode runs the access check and writes to the database; in EditRecord and
    ''' ViewRecord, SaveData just closes the form or reloads the grid.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.NewRecord
    Public CalledForm_ As Form = Nothing
    ''' <summary>
    ''' Stays False until FormLoadEvents has done the first Fill_Grid. Binding DataSource in
    ''' Fill_Combo raises SelectedIndexChanged, and without this flag the grid would be queried
    ''' during load before the coffer lookup is set up.
    ''' </summary>
    Dim Is_Fill_Grid_On_ComboBox_Selection_Change As Boolean = False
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
    ''' Escape closes the form through the exit button, and F2 saves through the save-and-new
    ''' button, so the form stays open for the next batch.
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
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Turns Enter into Tab so focus moves to the next control. Marking the key handled and
    ''' suppressing the key press keeps Enter from reaching the text box itself.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Fill_Grid()
    End Sub

    ''' <summary>
    ''' Refreshes the grid for the newly chosen cheque type, but only after load has finished.
    ''' </summary>
    Private Sub cboTR_Fix_ChequeType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTR_Fix_ChequeType.SelectedIndexChanged
        If Is_Fill_Grid_On_ComboBox_Selection_Change Then
            Fill_Grid()
        End If
    End Sub

#Region "Add Save Delete Validating_ Functions"
    ''' <summary>
    ''' The order matters: permission, then field validation, then the transactional insert. The
    ''' form closes or reloads only when INSERT_ returns True, so after a failure the user's row
    ''' selection is kept.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If FormMode_ = Enums.FrmNewEditModes.NewRecord Then
            ' If IsAccess returns False, the sub leaves before validation and nothing is saved.
            If Functions.IsAccess(14008, True) Then
            Else
                Exit Sub
            End If
        End If

        If Validating_() = False Then Exit Sub
        Select Case FormMode_
            Case Enums.FrmNewEditModes.NewRecord
                If INSERT_() Then
                    If IsCloseAfterSave_ Then
                        Me.Close()
                    Else
                        CLEAR_DATA_()
                    End If
                End If
            Case Enums.FrmNewEditModes.EditRecord
                If IsCloseAfterSave_ Then
                    Me.Close()
                Else
                    CLEAR_DATA_()
                End If
            Case Enums.FrmNewEditModes.ViewRecord
                If IsCloseAfterSave_ Then
                    Me.Close()
                Else
                    CLEAR_DATA_()
                End If
        End Select
    End Sub


    ''' <summary>
    ''' Checks run in order and stop at the first failure, putting focus on the offending control.
    ''' Test_Date returns a non-empty message when the date is not valid. A coffer ReturnId of -1
    ''' means none is selected.
    ''' </summary>
    Private Function Validating_() As Boolean
        If GN_Validation.CanEdit(True) = False Then Return False

        If FarsiDate.Test_Date(ucFDate.Value) <> "" Then
            Msg.Err(FarsiDate.Test_Date(ucFDate.Value), "خطا")
            ucFDate.Focus()
            Return False
        End If

        If ucfTR_Coffer.ReturnId = -1 Then
            Msg.Err("صندوق را انتخاب کنید", "خطا")
            ucfTR_Coffer.Focus()
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns True only if every selected row was written and the transaction committed; any
    ''' rejected row or failed call aborts the whole batch.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim Is_Operation_Done As Boolean = False
        Err_.ClearErr()
        Dim Cn As New Data.SqlClient.SqlConnection(CnString)
        Dim Is_Done_RowCount As Integer = 0
        Dim Tr As Data.SqlClient.SqlTransaction
        Try
            Cn.Open()
            ' All data-layer objects below share this transaction, so the selected cheques are
            ' saved together or not at all.
            Tr = Cn.BeginTransaction

            Dim TR_ChequeRecD_DL As New TR_ChequeRecD(Tr, Cn)
            Dim TR_ChequeRecH_DL As New TR_ChequeRecH(Tr, Cn)


            For Each Item_ As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                ' A RowID that is not numeric becomes -1.
                Dim Master_RowID_ As Int64 = WelmeviaValidation.Validating.GetNumericValue(Item_.GetRow.Cells("RowID").Value, -1)

                ' The cheque's newest detail row holds its current action, type and guaranty
                ' values, which are copied forward into the new row.
                Dim MaxDetailRowID_ As Int64 = TR_ChequeRecD_DL.Get_Max_RowID(Master_RowID_)
                Dim dt_ As DataTable = TR_ChequeRecD_DL.Select_By_RowID(MaxDetailRowID_)
                Dim LastTR_Fix_ChequeRecAction_ID As Int64 = -1
                Dim LastTR_Fix_ChequeType_ID As Int32 = -1
                Dim LastTR_GuarantyType_ID As Int64 = -1
                Dim LastTR_GuarantyTypeObverse_ID As Int64 = -1
                ' A cheque with no detail rows keeps -1 for every value, so it passes all the
                ' state checks below.
                If dt_.Rows.Count > 0 Then
                    LastTR_Fix_ChequeRecAction_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_.Rows(0).Item("TR_Fix_ChequeRecAction_ID"), -1)
                    LastTR_Fix_ChequeType_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_.Rows(0).Item("TR_Fix_ChequeType_ID"), -1)
                    LastTR_GuarantyType_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_.Rows(0).Item("TR_GuarantyType_ID"), -1)
                    LastTR_GuarantyTypeObverse_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_.Rows(0).Item("TR_GuarantyTypeObverse_ID"), -1)
                End If

                ' Each of these states blocks another liquidation. The grid moves to the offending
                ' cheque, and GoTo skips Commit. For example, with three rows selected where the
                ' second was already transferred, the first row's writes are discarded too, and
                ' False is returned.
                If LastTR_Fix_ChequeRecAction_ID = ERP_Common.Enums.TR_Fix_ChequeRecAction.AssetLiquidated Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ وصول شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(Item_.GetRow)
                    GoTo WorkDone
                End If

                If LastTR_Fix_ChequeRecAction_ID = ERP_Common.Enums.TR_Fix_ChequeRecAction.Transfer Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ واگذار شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(Item_.GetRow)
                    GoTo WorkDone
                End If
                If LastTR_Fix_ChequeRecAction_ID = ERP_Common.Enums.TR_Fix_ChequeRecAction.Deposit Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ به حساب خوابانده شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(Item_.GetRow)
                    GoTo WorkDone
                End If


                If LastTR_Fix_ChequeRecAction_ID = ERP_Common.Enums.TR_Fix_ChequeRecAction.Collection Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ در حساب بانکی اعلام وصول شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(Item_.GetRow)
                    GoTo WorkDone
                End If

                If LastTR_Fix_ChequeRecAction_ID = ERP_Common.Enums.TR_Fix_ChequeRecAction.Return_ Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ عودت داده شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(Item_.GetRow)
                    GoTo WorkDone
                End If
                If LastTR_Fix_ChequeRecAction_ID = ERP_Common.Enums.TR_Fix_ChequeRecAction.Burn Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ سوخت شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(Item_.GetRow)
                    GoTo WorkDone
                End If

                ' A cheque last entered into cash is recorded as a cash cheque with no guaranty
                ' types.
                If LastTR_Fix_ChequeRecAction_ID = ERP_Common.Enums.TR_Fix_ChequeRecAction.EnteredIntoCash Then
                    LastTR_Fix_ChequeType_ID = ERP_Common.Enums.TR_Fix_ChequeType.Cash
                    LastTR_GuarantyType_ID = -1
                    LastTR_GuarantyTypeObverse_ID = -1
                End If

                Dim RowDesc_D As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Item_.GetRow.Cells("RowDesc_D").Value, "")
                ' This fresh identifier is stored with the insert, so the new detail row's RowID
                ' can be found again at the Get_RowID_By_UniqueIdentifier call.
                Dim Refrence_GN_DocumentAttachment_UniqueIdentifier As String = Functions.Get_UniqueIdentifier.ToString


                ' The new detail row carries the AssetLiquidated action, the form date and the
                ' chosen coffer; the -1 arguments leave the other references empty.
                If TR_ChequeRecD_DL.Insert_(Master_RowID_, LastTR_Fix_ChequeType_ID, LastTR_GuarantyType_ID, LastTR_GuarantyTypeObverse_ID, ERP_Common.Enums.TR_Fix_ChequeRecAction.AssetLiquidated, ucFDate.Value, ucfTR_Coffer.ReturnId, -1, -1, RowDesc_D, -1, Refrence_GN_DocumentAttachment_UniqueIdentifier) = False Then
                    GridEX1.MoveTo(Item_.GetRow)
                    GoTo WorkDone
                End If

                Dim D_RowID_ As Int64 = Functions.Get_RowID_By_UniqueIdentifier("TR_ChequeRecD", Refrence_GN_DocumentAttachment_UniqueIdentifier)
                ' Sets the header's current action to match the detail row just written, so the
                ' cheque drops into its new state.
                If TR_ChequeRecH_DL.Update_(Master_RowID_, ERP_Common.Enums.TR_Fix_ChequeRecAction.AssetLiquidated) = False Then
                    GridEX1.MoveTo(Item_.GetRow)
                    GoTo WorkDone
                End If

                Dim GN_AppSetting_DL As New ERP_DatabaseLayer.General.GN_AppSetting()
                ' An accounting document is made only when the application setting is on; it uses
                ' the same transaction, so a failure here also undoes this row and every earlier
                ' row.
                Dim IsAC_AutoDoc_TR_ As Boolean = GN_AppSetting_DL.Get_IsAC_AutoDoc_TR()
                If IsAC_AutoDoc_TR_ Then
                    Dim AC_AutoDoc_DL As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(Tr, Cn)
                    If AC_AutoDoc_DL.Create_AutoDoc(D_RowID_, ucFDate.Value, Enums.AC_Fix_AutoDoc.TR_ChequeRecD, Enums.GN_Fix_Systems.Treasury) = False Then
                        GridEX1.MoveTo(Item_.GetRow)
                        GoTo WorkDone
                    End If
                End If
                ' Counts rows fully processed, for the success message.
                Is_Done_RowCount += 1
            Next

            ' Reached only when every selected row passed. With no rows selected it commits
            ' nothing, returns True with no message, and the grid is reloaded.
            Tr.Commit()
            Is_Operation_Done = True
        Catch ex As Exception
            ' An exception leaves Is_Operation_Done False, and its message is shown by MsgErr
            ' below.
            Err_.ErrDesc = ex.Message
        End Try

' Reached both after the Try block and from every GoTo. When Commit was skipped, closing the
' connection ends the open transaction, and SqlClient rolls it back.
WorkDone:
        If Cn.State = ConnectionState.Open Then Cn.Close()
        Tr = Nothing
        Cn = Nothing
        If Is_Operation_Done And Is_Done_RowCount > 0 Then
            Msg.Info("تعداد " & Is_Done_RowCount.ToString & " چک با موفقیت وصول شد ")
        End If
        If Is_Operation_Done = False Then
            Err_.MsgErr()
        End If
        Return Is_Operation_Done
    End Function

#End Region

#Region "FORM Load Events"
    Private Sub Fill_Grid()
        Dim TR_ChequeRecH_DL As New TR_ChequeRecH
        Dim dt As New DataTable
        ' SelectedValue is the RowID bound in Fill_Combo, so the grid lists only cheques of the
        ' chosen type.
        dt = TR_ChequeRecH_DL.Select_For_Operation(cboTR_Fix_ChequeType.SelectedValue, "1,3,6,8", "") 'فقط چک هایی که وضعیت آخرین اقدام آنها در این لیست باشد
        GridEX1.DataSource = dt
    End Sub
    Private Sub FormLoadEvents()
        Fill_Combo()
        Set_ucf_Properties_ucfTR_Coffer()
        Fill_Grid()
        Is_Fill_Grid_On_ComboBox_Selection_Change = True
        Select Case FormMode_
            Case Enums.FrmNewEditModes.NewRecord
                ' A new batch defaults to today's Farsi date; the other modes leave the date
                ' control unchanged.
                ucFDate.Value = FarsiDate.strFarsiDate
            Case Enums.FrmNewEditModes.EditRecord
            Case Enums.FrmNewEditModes.ViewRecord
        End Select
        ' Stops the form from being resized below its size at load.
        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()
    End Sub
    Private Sub Set_ucf_Properties_ucfTR_Coffer()
        With ucfTR_Coffer
            .ConnectionString = CnString
            Dim Str_WhereClause As String = ""
            ' Limits the coffer lookup to active coffers of the current company. RowID is numeric,
            ' so it is joined straight into the clause text.
            Str_WhereClause &= "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            Str_WhereClause &= "AND (IsActive=1)" & vbCrLf
            .WhereClause = Str_WhereClause
        End With
    End Sub
    ''' <summary>
    ''' RowID is the value member because Fill_Grid passes SelectedValue to the cheque query.
    ''' </summary>
    Private Sub Fill_Combo()
        Dim TR_Fix_ChequeType_DL As New TR_Fix_ChequeType
        Dim dt As DataTable = TR_Fix_ChequeType_DL.Select_All("")

        With Me.cboTR_Fix_ChequeType
            .ValueMember = "RowID"
            .DisplayMember = "RowName"
            .DataSource = dt
        End With
    End Sub

    ''' <summary>
    ''' Reloading the grid clears the selection and shows each cheque's updated last action after a
    ''' save.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        Fill_Grid()
    End Sub

    Private Sub LoadSettings()
        ' A styling error is ignored, so the form still opens with the grid's default look.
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
