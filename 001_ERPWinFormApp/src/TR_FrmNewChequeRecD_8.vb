' Lets the user pick received cheques in a grid and record them as returned, each with a return
' date. Loading fills the cheque-type combo, then the grid, and only after that lets combo changes
' reload the grid. Saving checks the date, then walks the selected rows inside one SQL
' transaction. For each row it adds a returned detail row, marks the cheque header as returned and
' may create an accounting document. When TR_RecPayH_Mode is set, every step is also tied to the
' receipt/payment header TR_RecPayH_ID_: the grid is filtered by it and a back-cheque line is
' added to it.
Imports ERP_Common.Enums
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary
Imports WelmeviaLibrary.FarsiDate
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports ERP_DatabaseLayer.General.Functions

Public Class TR_FrmNewChequeRecD_8

#Region "Public Variables"

    ''' <summary>
    ''' Only NEW_MODE writes anything in SaveData; the other modes pass through without a database
    ''' change.
    ''' </summary>
    Public FormMode_ As FrmNewEditModes = Nothing
    ''' <summary>
    ''' After a save, this form's grid is refreshed if it is a TR_FrmNewRecPayH that is still
    ''' visible.
    ''' </summary>
    Public CalledForm_ As Form = Nothing

    ''' <summary>
    ''' Stays False until FormLoadEvents has bound the combo and filled the grid once. Binding the
    ''' DataSource raises SelectedIndexChanged, and without this flag that would reload the grid
    ''' before loading is done.
    ''' </summary>
    Private Is_Fill_Grid_On_ComboBox_Selection_Change As Boolean = False

    ''' <summary>
    ''' Used only when TR_RecPayH_Mode is True. It filters the grid, is checked against each cheque,
    ''' and is stored on the new detail and back-cheque rows; -1 means none.
    ''' </summary>
    Public TR_RecPayH_ID_ As Long = -1
    Public TR_RecPayH_Mode As Boolean = False

#End Region

#Region "Form Events"

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' F2 saves and stays open, Escape closes. Neither works unless the form receives key events
    ''' before its controls.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.F2
                btnSaveAndNew.PerformClick()
            Case Keys.F3
            Case Keys.Escape
                btnExit.PerformClick()
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Turns Enter into Tab so the user moves field to field. Suppressing the key press stops the
    ''' Enter from also reaching the control.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRefresh.Click
        Fill_Grid()
    End Sub

    ''' <summary>
    ''' Each cheque-type change re-queries the grid with the new SelectedValue, but only once
    ''' loading has finished.
    ''' </summary>
    Private Sub cboTR_Fix_ChequeType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTR_Fix_ChequeType.SelectedIndexChanged
        If Is_Fill_Grid_On_ComboBox_Selection_Change Then
            Fill_Grid()
        End If
    End Sub
#End Region

#Region "Record functions"

    ''' <summary>
    ''' The steps run in order: permission (new mode only), validation, insert, caller refresh, then
    ''' close or reload. A failed permission, validation or insert leaves the form and the caller
    ''' unchanged.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)

        ' Permission code 14015 is checked only when creating; the True argument is passed through
        ' to IsAccess as is.
        If FormMode_ = FrmNewEditModes.NEW_MODE AndAlso IsAccess(14015, True) = False Then
            Exit Sub
        End If

        If Validating_() = False Then
            Exit Sub
        End If

        Select Case FormMode_
            Case FrmNewEditModes.NEW_MODE
                If INSERT_() = False Then
                    Exit Sub
                End If
            Case FrmNewEditModes.EDIT_MODE

        End Select

        ' Refreshing the calling TR_FrmNewRecPayH lets its grid show the new back-cheque lines
        ' without the user reloading it.
        If Not IsNothing(CalledForm_) AndAlso TypeOf (CalledForm_) Is TR_FrmNewRecPayH Then
            Dim frm As TR_FrmNewRecPayH = CType(CalledForm_, TR_FrmNewRecPayH)
            If frm.Visible Then
                frm.Fill_Grid()
            End If
        End If

        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            ' Staying open means reloading the grid, so cheques whose header was just marked
            ' returned appear with their new state.
            CLEAR_DATA_()
        End If

    End Sub

    ''' <summary>
    ''' Test_Date returns an empty string for a valid date, or the error text, which is shown in the
    ''' message box.
    ''' </summary>
    Private Function Validating_() As Boolean

        If General.GN_Validation.CanEdit(True) = False Then
            Return False
        End If

        If Test_Date(ucFDate.Value) <> "" Then
            Msg.Err(Test_Date(ucFDate.Value), "خطا")
            ucFDate.Focus()
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' The whole selection is all-or-nothing. Any check or call that fails leaves the loop with
    ''' Exit Try, so Commit is skipped and IsOK stays False. Closing the connection then discards
    ''' the uncommitted work. Example: three rows are selected and the second is already endorsed.
    ''' The first row's inserts are never committed, the count is 1, and only the error message is
    ''' shown.
    ''' </summary>
    Private Function INSERT_() As Boolean

        Dim IsOK As Boolean = False
        Err_.ClearErr()
        Dim cn As New SqlClient.SqlConnection(CnString)

        Dim Inserted_TR_Order_Count As Integer = 0
        Dim transaction As SqlClient.SqlTransaction

        Try


            cn.Open()
            transaction = cn.BeginTransaction()

            ' All three data-layer objects share the open transaction and connection, so their
            ' writes commit or fail together.
            Dim cheque_ As New ERP_DatabaseLayer.Treasury.TR_ChequeRecD(transaction, cn)
            Dim chequeH_ As New ERP_DatabaseLayer.Treasury.TR_ChequeRecH(transaction, cn)
            Dim recpayH_ As New ERP_DatabaseLayer.Treasury.TR_RecPayH(transaction, cn)

            For Each Row As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems

                ' The grid's RowID is the cheque header id; a missing value becomes -1.
                Dim TR_ChequeRecH_ID As Long = GetNumericValue(Row.GetRow().Cells("RowID").Value, -1)
                ' The header's latest detail row holds its current action and the bank, type and
                ' guaranty values that are carried into the new row.
                Dim TR_ChequeRecD_ID As Long = cheque_.Get_Max_RowID(TR_ChequeRecH_ID)
                Dim cheque_D_DT As DataTable = cheque_.Select_By_RowID(TR_ChequeRecD_ID)
                Dim ChequeAction_ID As Long = -1
                Dim BankAcc_ID As Long = -1
                Dim ChequeType_ID As Integer = -1
                Dim GuarantyType_ID As Long = -1
                Dim GuarantyTypeObverse_ID As Long = -1

                ' With no detail row, the action stays -1, so none of the checks below reject the
                ' cheque.
                If cheque_D_DT.Rows.Count > 0 Then
                    ChequeAction_ID = GetNumericValue(cheque_D_DT.Rows(0).Item("TR_Fix_ChequeRecAction_ID"), -1)
                    BankAcc_ID = GetNumericValue(cheque_D_DT.Rows(0).Item("TR_BankAccount_ID"), -1)
                    ChequeType_ID = GetNumericValue(cheque_D_DT.Rows(0).Item("TR_Fix_ChequeType_ID"), -1)
                    GuarantyType_ID = GetNumericValue(cheque_D_DT.Rows(0).Item("TR_GuarantyType_ID"), -1)
                    GuarantyTypeObverse_ID = GetNumericValue(cheque_D_DT.Rows(0).Item("TR_GuarantyTypeObverse_ID"), -1)
                End If

                ' Each of the following checks rejects a cheque whose latest action is received,
                ' endorsed, deposited, received in account, already returned or burned. It also
                ' moves the grid to that row so the user sees which one failed.
                If ChequeAction_ID = CType(TR_Fix_ChequeRecAction.Is_Received, Integer) Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ وصول شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(Row.GetRow())
                    Exit Try
                End If

                If ChequeAction_ID = CType(TR_Fix_ChequeRecAction.Is_Endorsed, Integer) Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ واگذار شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(Row.GetRow())
                    Exit Try
                End If

                If ChequeAction_ID = CType(TR_Fix_ChequeRecAction.Is_Sleeped, Integer) Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ به حساب خوابانده شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(Row.GetRow())
                    Exit Try
                End If

                If ChequeAction_ID = CType(TR_Fix_ChequeRecAction.Is_In_Account_Received, Integer) Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ در حساب بانکی اعلام وصول شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(Row.GetRow())
                    Exit Try
                End If

                If ChequeAction_ID = CType(TR_Fix_ChequeRecAction.Is_Returned, Integer) Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ عودت داده شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(Row.GetRow())
                    Exit Try
                End If

                If ChequeAction_ID = CType(TR_Fix_ChequeRecAction.Is_Burned, Integer) Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ سوخت شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(Row.GetRow())
                    Exit Try
                End If


                ' In RecPay mode the header is re-read for every row.
                If TR_RecPayH_Mode Then
                    Dim RecPayH_DT As DataTable = recpayH_.Select_By_RowID(TR_RecPayH_ID_)
                    Dim TR_Coffer_ID_From_RecPay As Long = -1
                    Dim TR_Fix_RecPayType_ID_RecPay As Integer = -1
                    Dim GN_Person_ID_ToRecPay As Long = -1
                    If RecPayH_DT.Rows.Count > 0 Then
                        TR_Coffer_ID_From_RecPay = GetNumericValue(RecPayH_DT.Rows(0).Item("TR_Coffer_ID_From"), -1)
                        TR_Fix_RecPayType_ID_RecPay = GetNumericValue(RecPayH_DT.Rows(0).Item("TR_Fix_RecPayHType_ID"), -1)
                        GN_Person_ID_ToRecPay = GetNumericValue(RecPayH_DT.Rows(0).Item("GN_Person_ID_To"), -1)
                    End If


                    Dim TR_Coffer_ID As Long = -1
                    Dim GN_Person_ID As Long = -1

                    Dim chequeH_D_DT As DataTable = chequeH_.Select_By_RowID(TR_ChequeRecH_ID)
                    If chequeH_D_DT.Rows.Count > 0 Then
                        TR_Coffer_ID = GetNumericValue(chequeH_D_DT.Rows(0).Item("TR_Coffer_ID"), -1)
                        GN_Person_ID = GetNumericValue(chequeH_D_DT.Rows(0).Item("GN_Person_ID"), -1)

                    End If

                    ' Only an expenditure-notification header demands a matching coffer and
                    ' person; other header types pass through unchecked.
                    Select Case TR_Fix_RecPayType_ID_RecPay
                        Case TR_Fix_RecPayHType.RecPay_Type_ExpenditureNotification
                            If Not TR_Coffer_ID = TR_Coffer_ID_From_RecPay Then
                                Err_.ErrDesc = "صندوق انتخاب شده با صندوق مربوط به اعلامیه پرداخت متفاوت می باشد" & vbCrLf &
                                                "امکان ادامه عملیات وجود ندارد"
                                GridEX1.MoveTo(Row.GetRow())
                                Exit Try
                            End If

                            If Not GN_Person_ID = GN_Person_ID_ToRecPay Then
                                Err_.ErrDesc = "دریافت کننده انتخاب شده با دریافت کننده مربوط به اعلامیه پرداخت متفاوت می باشد" & vbCrLf &
                                                "امکان ادامه عملیات وجود ندارد"
                                GridEX1.MoveTo(Row.GetRow())
                                Exit Try
                            End If
                    End Select

                End If


                ' A cheque whose latest action is Is_In_Boxed is returned as a physical cheque,
                ' and its guaranty ids are cleared to -1.
                If ChequeAction_ID = CType(TR_Fix_ChequeRecAction.Is_In_Boxed, Integer) Then
                    ChequeType_ID = TR_Fix_ChequeType.Physical
                    GuarantyType_ID = -1
                    GuarantyTypeObverse_ID = -1
                End If

                Dim RowDesc_D As String = GetStringValue(Row.GetRow().Cells("RowDesc_D").Value, "") '--* RowDesc_D
                ' A fresh unique id is written with the row so its RowID can be found again right
                ' after the insert.
                Dim TR_ChequeRecD_UID As String = Get_UniqueIdentifier().ToString    '--* TR_ChequeRecD_UID

                ' The new detail row records the Is_Returned action on the chosen date and keeps
                ' the previous bank account; the RecPay header id is stored as well, -1 outside
                ' RecPay mode.
                If cheque_.Insert_(TR_ChequeRecH_ID, ChequeType_ID, GuarantyType_ID, GuarantyTypeObverse_ID,
                                   TR_Fix_ChequeRecAction.Is_Returned, ucFDate.Value, -1, BankAcc_ID, -1, RowDesc_D, TR_RecPayH_ID_, TR_ChequeRecD_UID) = False Then
                    GridEX1.MoveTo(Row.GetRow())
                    Exit Try
                End If

                Dim ChequeRecD_ID As Long = Get_RowID_By_UniqueIdentifier("TR_ChequeRecD", TR_ChequeRecD_UID)

                If TR_RecPayH_Mode Then
                    Dim TR_RecPayD_UID As String = Get_UniqueIdentifier().ToString
                    Dim recpayD_ As New ERP_DatabaseLayer.Treasury.TR_RecPayD(transaction, cn)
                    ' Links the returned cheque to the RecPay header as a Back_Cheque line, again
                    ' found by a fresh unique id.
                    If recpayD_.Insert_(TR_Fix_RecPayDType.Back_Cheque, TR_RecPayH_ID_, ChequeRecD_ID, "", TR_RecPayD_UID) = False Then
                        GridEX1.MoveTo(Row.GetRow())
                        Exit Try
                    End If
                End If


                ' The header's status is set to Is_Returned so later reads of this cheque see it
                ' as returned.
                If chequeH_.Update_(TR_ChequeRecH_ID, TR_Fix_ChequeRecAction.Is_Returned) = False Then
                    GridEX1.MoveTo(Row.GetRow())
                    Exit Try
                End If

                Dim Gn_AppSetting As New ERP_DatabaseLayer.General.GN_AppSetting
                ' The auto-document setting is read again for every selected row.
                Dim AC_AutoDoc_Activate As Boolean = Gn_AppSetting.Get_IsAC_AutoDoc_TR()


                If AC_AutoDoc_Activate Then
                    Dim AC_AutoDoc_ As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(transaction, cn)

                    ' In RecPay mode the document is built for the RecPay header, using its own
                    ' date and document type, and it is requested again for each row. Otherwise
                    ' each returned cheque gets its own ChequeRec_Return document dated with the
                    ' form's date.
                    If TR_RecPayH_Mode Then

                        Dim TR_RecPayH_FDate As String = recpayH_.Get_FDate(TR_RecPayH_ID_)
                        Dim RecPayH_AC_Fix_AutoDoc As Integer = recpayH_.Get_AC_Fix_AutoDoc(TR_RecPayH_ID_)

                        If AC_AutoDoc_.Create_AutoDoc(TR_RecPayH_ID_, TR_RecPayH_FDate, RecPayH_AC_Fix_AutoDoc, GN_Fix_Systems.Treasury) = False Then
                            Exit Try
                        End If
                    Else
                        If AC_AutoDoc_.Create_AutoDoc(ChequeRecD_ID, ucFDate.Value, AC_Fix_AutoDoc.ChequeRec_Return, GN_Fix_Systems.Treasury) = False Then
                            GridEX1.MoveTo(Row.GetRow())
                            Exit Try
                        End If
                    End If

                End If

                Inserted_TR_Order_Count += 1 * 1

            Next

            ' Reached only when every selected row passed; zero selected rows still commits and
            ' returns True, but shows no count message.
            transaction.Commit()
            IsOK = True

        Catch ex As Exception
            ' An exception's message replaces any earlier error text and is shown by MsgErr below.
            Err_.ErrDesc = ex.Message
            Exit Try
        Finally

        End Try

        If cn.State = ConnectionState.Open Then
            cn.Close()
        End If

        transaction = Nothing
        cn = Nothing

        ' The success count appears only after a commit and only if at least one cheque was
        ' processed.
        If IsOK And Inserted_TR_Order_Count > 0 Then
            Msg.Info("تعداد " & Inserted_TR_Order_Count.ToString & " چک با موفقیت عودت داده شد ")
        End If

        If IsOK = False Then
            Err_.MsgErr()
        End If

        Return IsOK

    End Function

    ''' <summary>
    ''' Builds the list of cheques that can be returned. The cheque type is taken from the combo's
    ''' SelectedValue, and a fixed list of status ids, "1,3,6,8", is passed to Select_For_Operation.
    ''' </summary>
    Private Sub Fill_Grid()

        Dim Tr_ChequeRecH_ As New ERP_DatabaseLayer.Treasury.TR_ChequeRecH()
        Dim ChequeRecH_DT As New DataTable
        Dim Appended_Where As String = ""

        ' In RecPay mode only cheques with the header's coffer and person are listed, whatever the
        ' header type. If the header is not found, both filters become -1.
        If TR_RecPayH_Mode Then

            Dim recpayH_ As New ERP_DatabaseLayer.Treasury.TR_RecPayH
            Dim RecPayH_DT As DataTable = recpayH_.Select_By_RowID(TR_RecPayH_ID_)
            Dim TR_Coffer_ID_From_RecPay As Long = -1
            Dim GN_Person_ID_ToRecPay As Long = -1
            If RecPayH_DT.Rows.Count > 0 Then
                TR_Coffer_ID_From_RecPay = GetNumericValue(RecPayH_DT.Rows(0).Item("TR_Coffer_ID_From"), -1)
                GN_Person_ID_ToRecPay = GetNumericValue(RecPayH_DT.Rows(0).Item("GN_Person_ID_To"), -1)
            End If


            ' The ids are Long values joined into SQL text that Select_For_Operation appends as
            ' extra AND conditions.
            Appended_Where &= "AND (TR_Coffer_ID = " & TR_Coffer_ID_From_RecPay & ")" & vbCrLf
            Appended_Where &= "AND (GN_Person_ID = " & GN_Person_ID_ToRecPay & ")" & vbCrLf

            Appended_Where &= vbCrLf

        End If

        ChequeRecH_DT = Tr_ChequeRecH_.Select_For_Operation(cboTR_Fix_ChequeType.SelectedValue, "1,3,6,8", Appended_Where)
        GridEX1.DataSource = ChequeRecH_DT

    End Sub

    ''' <summary>
    ''' Fill_Combo must run before Fill_Grid, because the grid query reads the combo's
    ''' SelectedValue.
    ''' </summary>
    Private Sub FormLoadEvents()

        Fill_Combo()
        Fill_Grid()

        Is_Fill_Grid_On_ComboBox_Selection_Change = True

        lblTR_RecPayH_Desc.Text = ""

        If TR_RecPayH_Mode Then

            Dim recpayH_ As New ERP_DatabaseLayer.Treasury.TR_RecPayH
            Dim RecPayH_DT As DataTable = recpayH_.Select_By_RowID(TR_RecPayH_ID_)
            Dim TR_RecPayH_DocNo As String = ""
            Dim TR_Coffer_ID_From_RecPay As Long = -1
            Dim TR_Fix_RecPayType_ID_RecPay As Integer = -1
            Dim TR_Fix_RecPayHType_ID_RecPay As Integer = -1
            Dim GN_Person_ID_ToRecPay As Long = -1
            If RecPayH_DT.Rows.Count > 0 Then
                TR_RecPayH_DocNo = GetStringValue(RecPayH_DT.Rows(0).Item("DocNo"), "")
                TR_Fix_RecPayType_ID_RecPay = GetNumericValue(RecPayH_DT.Rows(0).Item("TR_Fix_RecPayType_ID"), -1)
                TR_Coffer_ID_From_RecPay = GetNumericValue(RecPayH_DT.Rows(0).Item("TR_Coffer_ID_From"), -1)
                TR_Fix_RecPayHType_ID_RecPay = GetNumericValue(RecPayH_DT.Rows(0).Item("TR_Fix_RecPayHType_ID"), -1)
                GN_Person_ID_ToRecPay = GetNumericValue(RecPayH_DT.Rows(0).Item("GN_Person_ID_To"), -1)
            End If

            ' The label names the RecPay document as a receipt or a payment notification by its
            ' DocNo; for other types it stays empty.
            Select Case TR_Fix_RecPayType_ID_RecPay
                Case CInt(TR_Fix_RecPayType.RecPay_Type_ReceiptOfPayment)
                    lblTR_RecPayH_Desc.Text = "مربوط به رسید دریافت شماره " & TR_RecPayH_DocNo

                Case CInt(TR_Fix_RecPayType.RecPay_Type_ExpenditureNotification)
                    lblTR_RecPayH_Desc.Text = "مربوط به اعلامیه پرداخت شماره " & TR_RecPayH_DocNo

            End Select

        End If

        Select Case FormMode_
            Case FrmNewEditModes.NEW_MODE
                ' A new return defaults to today's Farsi date.
                ucFDate.Value = strFarsiDate
            Case FrmNewEditModes.EDIT_MODE
            Case FrmNewEditModes.VIEW_MODE

        End Select


        ' The size at load time becomes the minimum, so the user can enlarge the window but not
        ' shrink it below that.
        Me.MinimumSize = Me.Size

        SetUserAccess()
        LoadSettings()
    End Sub

    Private Sub Fill_Combo()

        Dim ChequeType_ As New ERP_DatabaseLayer.Treasury.TR_Fix_ChequeType()
        Dim dt As DataTable

        dt = ChequeType_.Select_All("")

        With cboTR_Fix_ChequeType
            .ValueMember = "RowID"
            .DisplayMember = "RowName"
            .DataSource = dt
        End With


    End Sub

    Private Sub CLEAR_DATA_()

        Fill_Grid()

    End Sub

#End Region

#Region "Form Settings"

    ''' <summary>
    ''' Grid styling errors are swallowed so that a styling failure cannot stop the form from
    ''' loading.
    ''' </summary>
    Private Sub LoadSettings()
        Try

            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch Ex As Exception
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
