' Records a bounce (Bargash) action for received cheques picked from a grid. The grid lists cheque
' headers for the type chosen in the combo. On save, each selected header gets a new detail row
' and a header status update, and optionally an accounting document, all inside one SQL
' transaction. Load fills the combo, then the grid, and only afterwards lets combo changes refresh
' the grid. SaveData checks access and the date before calling INSERT_, then either closes the
' form or reloads the grid. A rejected row or failed write skips the commit, so the whole batch is
' left uncommitted.
Imports ERP_WinFormApp.General
Imports ERP_Common.PublicVariables
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.Accounting

Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation

Imports System.Data.SqlClient


Public Class TR_FrmNewChequeRecD_2
    '---------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Public FormMode_ As FrmNewEditModes = FrmNewEditModes.NewMode
    Public CalledForm_ As Form = Nothing


    '---------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
#Region " FORM EVENTS "

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Saves without closing, so the grid reloads and another batch can be selected.
    ''' </summary>
    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        Call SaveData(False)
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        Call Me.SaveSettings()
    End Sub

    ''' <summary>
    ''' Escape and F2 go through PerformClick on the buttons, so keys and mouse share the same code
    ''' path.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                Me.btnExit.PerformClick()

            Case Keys.F2
                Me.btnSaveAndNew.PerformClick()

            Case Keys.F3

        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Call Me.FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Not bound by Handles here. When attached to a text box, it turns Enter into Tab to move
    ''' focus, and Handled plus SuppressKeyPress keep the Enter from reaching the control.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Call Me.Fill_Grid()
    End Sub

    Private Sub cboTR_Fix_ChequeType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTR_Fix_ChequeType.SelectedIndexChanged
        ' The flag stays False during load because binding the combo's DataSource raises this
        ' event. Without it the grid would fill an extra time before FormLoadEvents fills it.
        If Me.Is_Fill_Grid_On_ComboBox_Selection_Change Then
            Fill_Grid()
        End If
    End Sub


#End Region
    '---------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
#Region " FORM FUNCTIONS "
    ''' <summary>
    ''' Stops at the first failing step: access, then validation, then the insert. It closes or
    ''' reloads only when all of them pass.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)


        'Get user access >>
        If FormMode_ = FrmNewEditModes.NewMode AndAlso Not ERP_DatabaseLayer.General.Functions.IsAccess(14009, True) Then Exit Sub
        'Get user access <<

        '===============VALIDATING>>

        If Not Me.Validating_() Then Exit Sub

        '===============VALIDATING<<

        '===============INSERT - UPDATE>>
        Select Case FormMode_

            Case FrmNewEditModes.NewMode
                If Not Me.INSERT_() Then
                    Exit Sub
                End If

            Case FrmNewEditModes.EditMode

        End Select
        '===============INSERT - UPDATE<<

        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            Me.CLEAR_DATA_()
        End If

    End Sub

    ''' <summary>
    ''' Returns False after showing a message and focusing the field, so SaveData stops before any
    ''' database work.
    ''' </summary>
    Private Function Validating_() As Boolean

        'CAN EDIT >>
        If Not GN_Validation.CanEdit(True) Then Return False
        'CAN EDIT <<

        'Date validating >>
        If FarsiDate.Test_Date(Me.ucFDate.Value) <> "" Then
            Call Msg.Err(FarsiDate.Test_Date(Me.ucFDate.Value), "خطا")
            Me.ucFDate.Focus()
            Return False
        End If
        'Date validating <<


        Return True

    End Function

    ''' <summary>
    ''' Handles every selected grid row in one transaction. For each header it reads the latest
    ''' detail row, rejects cheques whose last action is final, inserts a Bargash detail, updates
    ''' the header, and optionally creates the accounting document. Returns True only when the loop
    ''' finishes and the commit succeeds.
    ''' </summary>
    Private Function INSERT_() As Boolean


        '1- INSERT INTO TR_ChequeRecD
        '2- UPDATE TR_ChequeRecH
        '3- Create_AutoDoc
        '--------------------------------------------------------------------------

        Dim Flag As Boolean = False

        Call Err_.ClearErr()
        Dim oConn As New SqlConnection(CnString)
        ' Counts only rows that passed every step. It is used just for the success message.
        Dim SelectedRowCount As Integer = 0
        Dim MaxRowID As Long
        Dim oTrans As SqlTransaction

        Try
            oConn.Open()
            oTrans = oConn.BeginTransaction

            '----------------------------------------------------------------------------------------------------------------------------
            Dim oTR_ChequeRecD As New Treasury.TR_ChequeRecD(oTrans, oConn)
            ' Both table objects share oTrans, so detail inserts, header updates and auto
            ' documents are committed or dropped together.
            Dim oTR_ChequeRecH As New Treasury.TR_ChequeRecH(oTrans, oConn)
            '----------------------------------------------------------------------------------------------------------------------------

            For Each RowIndex_ As Janus.Windows.GridEX.GridEXSelectedItem In Me.GridEX1.SelectedItems   'SelectedRows

                '------------------------------------------------------------------------------------------------------
                'GET MAX ROWID OF TR_CHEQUERECD
                Dim TR_ChequeRecH_RowID As Long = CType(WelmeviaValidation.Validating.GetNumericValue(RowIndex_.GetRow.Cells("RowID").Value, -1), Long)
                ' The detail row with the highest RowID for this header is taken as the cheque's
                ' current state.
                MaxRowID = oTR_ChequeRecD.Get_Max_RowID(TR_ChequeRecH_RowID)
                '------------------------------------------------------------------------------------------------------
                'SELECT
                Dim oRead As DataTable = oTR_ChequeRecD.Select_By_RowID(MaxRowID)
                '------------------------------------------------------------------------------------------------------
                'GET SOME DATA
                Dim LastChequeRecAction As Long = -1
                Dim LastChequeRecTypeRowID As Integer = -1

                Dim TR_GuarantyType_ID As Long = -1
                Dim TR_GuarantyTypeObverse_ID As Long = -1

                ' With no detail rows, all four values stay -1. No check below rejects -1, so the
                ' insert goes ahead with -1 for type and guaranty ids.
                If oRead.Rows.Count > 0 Then
                    LastChequeRecAction = CType(WelmeviaValidation.Validating.GetNumericValue(oRead.Rows(0).Item("TR_Fix_ChequeRecAction_ID"), -1), Long)
                    LastChequeRecTypeRowID = CType(WelmeviaValidation.Validating.GetNumericValue(oRead.Rows(0).Item("TR_Fix_ChequeType_ID"), -1), Integer)

                    TR_GuarantyType_ID = CType(WelmeviaValidation.Validating.GetNumericValue(oRead.Rows(0).Item("TR_GuarantyType_ID"), -1), Long)
                    TR_GuarantyTypeObverse_ID = CType(WelmeviaValidation.Validating.GetNumericValue(oRead.Rows(0).Item("TR_GuarantyTypeObverse_ID"), -1), Long)

                End If
                '-------------------------------------------
                'CHECK LAST ACTION
                If LastChequeRecAction = TR_Fix_ChequeRecAction.Vosull Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ وصول شده است، امکان ادامه عملیات وجود ندارد"
                    ' Moves the grid to the offending row so the user can see which cheque stopped
                    ' the batch.
                    Me.GridEX1.MoveTo(RowIndex_.GetRow)
                    GoTo END_OF_ACTIONS
                End If
                'CHECK LAST ACTION
                If LastChequeRecAction = TR_Fix_ChequeRecAction.Bargash Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ برگشت خورده است، امکان ادامه عملیات وجود ندارد"
                    Me.GridEX1.MoveTo(RowIndex_.GetRow)
                    GoTo END_OF_ACTIONS
                End If
                'CHECK LAST ACTION
                If LastChequeRecAction = TR_Fix_ChequeRecAction.VaAgozari Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ واگذار شده است، امکان ادامه عملیات وجود ندارد"
                    Me.GridEX1.MoveTo(RowIndex_.GetRow)
                    GoTo END_OF_ACTIONS
                End If
                'CHECK LAST ACTION
                If LastChequeRecAction = TR_Fix_ChequeRecAction.BeHesabKhabidan Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ به حساب خوابانده شده است، امکان ادامه عملیات وجود ندارد"
                    Me.GridEX1.MoveTo(RowIndex_.GetRow)
                    GoTo END_OF_ACTIONS
                End If
                'CHECK LAST ACTION
                If LastChequeRecAction = TR_Fix_ChequeRecAction.BankVosull Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ در حساب بانکی اعلام وصول شده است، امکان ادامه عملیات وجود ندارد"
                    Me.GridEX1.MoveTo(RowIndex_.GetRow)
                    GoTo END_OF_ACTIONS
                End If
                'CHECK LAST ACTION
                If LastChequeRecAction = TR_Fix_ChequeRecAction.BankBargash Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ در حساب بانکی برگشت خورده است، امکان ادامه عملیات وجود ندارد"
                    Me.GridEX1.MoveTo(RowIndex_.GetRow)
                    GoTo END_OF_ACTIONS
                End If
                'CHECK LAST ACTION
                If LastChequeRecAction = TR_Fix_ChequeRecAction.Odat Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ عودت داده شده است، امکان ادامه عملیات وجود ندارد"
                    Me.GridEX1.MoveTo(RowIndex_.GetRow)
                    GoTo END_OF_ACTIONS
                End If
                'CHECK LAST ACTION
                If LastChequeRecAction = TR_Fix_ChequeRecAction.Soukht Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ سوخت شده است، امکان ادامه عملیات وجود ندارد"
                    Me.GridEX1.MoveTo(RowIndex_.GetRow)
                    GoTo END_OF_ACTIONS
                End If

                '------------------------------------------------------------------------------------------------------
                Dim RowDesc As String = WelmeviaValidation.Validating.GetStringValue(RowIndex_.GetRow.Cells("RowDesc_D").Value, "")


                ' A fresh unique identifier tags the insert so the new row's RowID can be looked
                ' up right after it.
                Dim D_UID As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                ' The type and guaranty ids are copied from the previous detail so the bounce row
                ' keeps them. The action is fixed to Bargash and the date comes from ucFDate.
                If oTR_ChequeRecD.Insert_(TR_ChequeRecH_RowID,
                                            LastChequeRecTypeRowID,
                                            TR_GuarantyType_ID,
                                            TR_GuarantyTypeObverse_ID,
                                            TR_Fix_ChequeRecAction.Bargash,
                                            Me.ucFDate.Value,
                                            -1,
                                            -1,
                                            -1,
                                            RowDesc,
                                            -1,
                                            D_UID) = False Then


                    Me.GridEX1.MoveTo(RowIndex_.GetRow)
                    GoTo END_OF_ACTIONS
                End If
                Dim TR_ChequeRecD_RowID As Long = CLng(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("TR_ChequeRecD", D_UID))

                'UPDATE HEADER STATUS>>
                If oTR_ChequeRecH.Update_(TR_ChequeRecH_RowID, TR_Fix_ChequeRecAction.Bargash) = False Then


                    Me.GridEX1.MoveTo(RowIndex_.GetRow)
                    GoTo END_OF_ACTIONS
                End If
                'UPDATE HEADER STATUS<<

                'AUTO DOC >>>
                Dim GN_AppSetting As New ERP_DatabaseLayer.General.GN_AppSetting
                ' The auto-document setting is read again for each row.
                Dim IsAC_AutoDoc_GN As Boolean = GN_AppSetting.Get_IsAC_AutoDoc_TR()

                If IsAC_AutoDoc_GN Then
                    '------------------------------------------------------------------------------------------------------------------------
                    Dim oAcc_AutoDoc As New Accounting.AC_AutoDoc(oTrans, oConn)
                    ' The document is keyed to the new detail RowID and uses the same transaction,
                    ' so a failure here also drops this row's detail and header changes.
                    If oAcc_AutoDoc.Create_AutoDoc(TR_ChequeRecD_RowID, Me.ucFDate.Value, ERP_Common.Enums.AC_Fix_AutoDoc.Treasury_ChequeR_D, GN_Fix_Systems.Treasury) = False Then
                        Me.GridEX1.MoveTo(RowIndex_.GetRow)
                        GoTo END_OF_ACTIONS
                    End If
                End If
                'AUTO DOC <<<
                '------------------------------------------------------------------------------------------------------

                SelectedRowCount += 1
            Next

            ' Reached only when every selected row passed. With nothing selected it commits
            ' nothing and returns True without any message.
            oTrans.Commit()
            Flag = True

        Catch ex As Exception
            ' Exceptions only set the error text. Flag stays False, so the message is shown at the
            ' label below.
            Err_.ErrDesc = ex.Message
        Finally

        End Try


END_OF_ACTIONS:
        ' Closing the connection with the transaction still uncommitted rolls it back, which
        ' undoes everything done in this call.
        If oConn.State = ConnectionState.Open Then oConn.Close()

        oTrans = Nothing
        oConn = Nothing
        If Flag = True And SelectedRowCount > 0 Then
            Msg.Info("تعداد " + SelectedRowCount.ToString() + " چک با موفقیت برگشت زده شد ")
        End If
        ' Reached after a rejection, a failed write or an exception; shows whatever ErrDesc holds.
        If Flag = False Then
            Err_.MsgErr()
        End If

        '------------------------------------------------------------------------
        Return Flag

    End Function

    ''' <summary>
    ''' Rebuilds the grid from the combo's selected cheque type plus fixed filter arguments.
    ''' </summary>
    Private Sub Fill_Grid()

        Dim TR_ChequeRecH As New Treasury.TR_ChequeRecH
        Dim Dt As New DataTable
        '---------------------------------------------------------------------------------------------------------
        Dt = TR_ChequeRecH.Select_For_Operation(CType(Me.cboTR_Fix_ChequeType.SelectedValue, TR_Fix_ChequeType), "1,6", "")
        Me.GridEX1.DataSource = Dt
    End Sub

    ''' <summary>
    ''' The combo is filled before the grid because Fill_Grid reads its SelectedValue. The refresh
    ''' flag is raised only after both are filled.
    ''' </summary>
    Private Sub FormLoadEvents()

        Call Fill_Combo()
        Call Fill_Grid()

        Me.Is_Fill_Grid_On_ComboBox_Selection_Change = True

        Select Case FormMode_
            Case FrmNewEditModes.NewMode
                ' New entries default to today's Farsi date.
                Me.ucFDate.Value = FarsiDate.strFarsiDate


            Case FrmNewEditModes.EditMode
                'SPECIAL SETTINGS FOR edit mode

            Case FrmNewEditModes.ShowMode
                'SPECIAL SETTINGS FOR show mode

        End Select

        ' The size at load becomes the smallest size the user can shrink the form to.
        Me.MinimumSize = Me.Size

        Me.SetUserAccess()
        Me.LoadSettings()

    End Sub

    ''' <summary>
    ''' ValueMember and DisplayMember are set before DataSource, so the first SelectedValue is
    ''' already a RowID.
    ''' </summary>
    Private Sub Fill_Combo()

        Dim TR_Fix_ChequeType As New Treasury.TR_Fix_ChequeType
        Dim Dt As DataTable
        Dt = TR_Fix_ChequeType.Select_All("")

        With Me.cboTR_Fix_ChequeType
            .ValueMember = "RowID"
            .DisplayMember = "RowName"
            .DataSource = Dt
        End With

    End Sub

    ''' <summary>
    ''' Clearing just reloads the grid, so the list reflects the updated header statuses.
    ''' </summary>
    Private Sub CLEAR_DATA_()

        '----------------------------------------------------------------------------------------------------------------------
        Call Fill_Grid()
        '----------------------------------------------------------------------------------------------------------------------


    End Sub

    ''' <summary>
    ''' Styling errors are swallowed so they cannot stop the form from loading.
    ''' </summary>
    Private Sub LoadSettings()

        Try
            Call ClsGeneral.SetDatagridviewStyle(Me.GridEX1)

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

    ''' <summary>
    ''' Stays False until FormLoadEvents has filled both the combo and the grid.
    ''' </summary>
    Private Is_Fill_Grid_On_ComboBox_Selection_Change As Boolean = False
End Class
