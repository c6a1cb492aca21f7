' Lists received cheques in a Janus grid, filtered by the cheque type picked in the combo. For
' each selected row it records a new TR_ChequeRecD detail with action ha, on the chosen date and
' bank account, and all rows in one save share a single SQL transaction. On load, Fill_Combo and
' the bank-account lookup are set up before Fill_Grid, and only then is combo-driven refreshing
' switched on. When TR_RecPayH_Mode is set, the form is bound to the header TR_RecPayH_ID_: the
' grid is limited to that header's source coffer, each cheque also gets a TR_RecPayD link, and a
' WarrantTransfer header fixes the bank account. After a save, a visible calling TR_FrmNewRecPayH
' is told to refill its grid, and this form either closes or reloads its own grid.
Imports ERP_Common
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.General
Imports WelmeviaLibrary
Public Class TR_FrmNewChequeRecD_4

#Region "          MY VARIABLES        "

    ''' <summary>
    ''' Decides whether SaveData checks access 14011 and runs INSERT_; in _Edit_ mode SaveData skips
    ''' both, goes straight to refreshing the caller, and ends with close or CLEAR_DATA_.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes._New_
    ''' <summary>
    ''' Only used after a save: if it is a TR_FrmNewRecPayH that is still visible, its Fill_Grid is
    ''' called so it shows the new links.
    ''' </summary>
    Public CalledForm_ As Form = Nothing
    ''' <summary>
    ''' Stays False until FormLoadEvents has bound the combo and filled the grid once, so selection
    ''' changes raised while the combo is being bound don't trigger Fill_Grid early.
    ''' </summary>
    Dim Is_Fill_Grid_On_ComboBox_Selection_Change As Boolean = False
    ''' <summary>
    ''' Passed to TR_ChequeRecD.Insert_ in every mode, so -1 is written when TR_RecPayH_Mode is
    ''' False; in that mode it is read for filtering, validation, linking and the auto-document.
    ''' </summary>
    Public TR_RecPayH_ID_ As Long = -1
    Public TR_RecPayH_Mode As Boolean = False
#End Region

#Region "          EVENTS          "
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(IsCloseAfterSave_:=False)
    End Sub
    Private Sub ThisForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        SaveSettings()
    End Sub
    ''' <summary>
    ''' Escape and F2 go through PerformClick, so the shortcuts run exactly the same handlers as the
    ''' buttons.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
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
    ''' Has no Handles clause, so it runs only for controls whose KeyDown is attached to it with
    ''' AddHandler; Enter becomes Tab, and suppressing the key press keeps Enter from reaching the
    ''' control.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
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
    ''' Ignored until the flag is set at the end of the initial load; after that, every change of
    ''' cheque type reloads the grid.
    ''' </summary>
    Private Sub cboTR_Fix_ChequeType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTR_Fix_ChequeType.SelectedIndexChanged
        If Me.Is_Fill_Grid_On_ComboBox_Selection_Change Then
            Fill_Grid()
        End If
    End Sub

#End Region

#Region "          METHODS             "
    ''' <summary>
    ''' Runs in a fixed order: access check (new mode only), then Validating_, then INSERT_. A
    ''' failed insert exits before the caller is refreshed and before the form closes or clears.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)

        If FormMode_ = Enums.FrmNewEditModes._New_ Then
            If Not Functions.IsAccess(14011, True) Then
                Exit Sub
            End If
        End If

        If Validating_() = False Then Exit Sub

        Select Case FormMode_
            Case Enums.FrmNewEditModes._New_

                If INSERT_() Then
                Else
                    Exit Sub
                End If

            Case Enums.FrmNewEditModes._Edit_

        End Select


        ' REFRESH OR REQURY CALLED_FORM
        If Not IsNothing(CalledForm_) Then
            ' The caller is refreshed only when it is that specific form type and visible; any
            ' other CalledForm_ is left alone.
            If TypeOf CalledForm_ Is TR_FrmNewRecPayH Then
                Dim rpFrm As TR_FrmNewRecPayH = DirectCast(CalledForm_, TR_FrmNewRecPayH)
                If rpFrm.Visible Then
                    rpFrm.Fill_Grid()
                End If
            End If
        End If

        ' Save-and-new passes False, so the form stays open and the grid is reloaded for the next
        ' batch.
        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If


    End Sub
    ''' <summary>
    ''' Each failing check uses Exit Function without a value, which returns the Boolean default
    ''' False; only reaching the end returns True.
    ''' </summary>
    Private Function Validating_() As Boolean
        If General.GN_Validation.CanEdit(True) = False Then Return False
        ' Test_Date returns an empty string for a valid date; any other text is the error, so it
        ' is shown to the user as is.
        If WelmeviaLibrary.FarsiDate.Test_Date(Me.ucFDate.Value) <> "" Then
            Msg.Err(FarsiDate.Test_Date(Me.ucFDate.Value), "خطا")
            ucFDate.Focus()
            Exit Function
        End If
        ' ReturnId of -1 means no account has been chosen in the lookup.
        If Me.ucfTR_BankAccount.ReturnId = -1 Then
            Msg.Err("حساب بانکی را انتخاب کنید", "خطا")
            ucfTR_BankAccount.Focus()
            Exit Function
        End If

        Return True
    End Function
    ''' <summary>
    ''' Processes every selected grid row on one connection and transaction. Any rejected rule or
    ''' failed write sets ErrDesc and leaves via Exit Try, which skips Commit, so none of this
    ''' call's rows are committed and INSERT_ stays False.
    ''' </summary>
    Private Function INSERT_() As Boolean
        INSERT_ = False

        ' Clears any earlier error so MsgErr at the end reports only what happened in this call.
        PublicVariables.Err_.ClearErr()

        Dim cn As SqlClient.SqlConnection = New SqlClient.SqlConnection(PublicVariables.CnString)
        ' Counts rows that passed every step; it is shown in the success message only after
        ' Commit.
        Dim SelectedRowsCount As Integer = 0
        Dim Tran As SqlClient.SqlTransaction
        Try
            cn.Open()

            Tran = cn.BeginTransaction

            ' All data objects share Tran and cn, so their reads and writes belong to the one
            ' transaction.
            Dim obj_TR_ChequeRecD As New ERP_DatabaseLayer.Treasury.TR_ChequeRecD(Tran, cn)
            Dim obj_TR_ChequeRecH As New ERP_DatabaseLayer.Treasury.TR_ChequeRecH(Tran, cn)
            Dim obj_TR_RecPayH As New ERP_DatabaseLayer.Treasury.TR_RecPayH(Tran, cn)

            ' With no selected rows the loop is skipped and an empty transaction is committed, so
            ' INSERT_ returns True with a count of 0 and no success message is shown.
            For Each SelectedRow_ As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems

                ' The grid's RowID is the cheque header id; a missing or non-numeric value becomes
                ' -1.
                Dim TR_ChequeRecH_ID_ As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(SelectedRow_.GetRow.Cells("RowID").Value, -1)

                ' The newest detail row holds the cheque's current action, type and guaranty ids;
                ' if there is none, all four stay -1 and the state checks below let the row
                ' through.
                Dim TR_ChequeRecD_ID_ As Long = obj_TR_ChequeRecD.Get_Max_RowID(TR_ChequeRecH_ID_)
                Dim Dt_TR_ChequeRecD As DataTable = obj_TR_ChequeRecD.Select_By_RowID(TR_ChequeRecD_ID_)
                Dim TR_Fix_ChequeRecAction_ID_ As Long = -1
                Dim TR_Fix_ChequeType_ID_ As Integer = -1
                Dim TR_GuarantyType_ID_ As Long = -1
                Dim TR_GuarantyTypeObverse_ID_ As Long = -1
                If Dt_TR_ChequeRecD.Rows.Count > 0 Then
                    TR_Fix_ChequeRecAction_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dt_TR_ChequeRecD.Rows(0).Item("TR_Fix_ChequeRecAction_ID"), -1)
                    TR_Fix_ChequeType_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dt_TR_ChequeRecD.Rows(0).Item("TR_Fix_ChequeType_ID"), -1)
                    TR_GuarantyType_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dt_TR_ChequeRecD.Rows(0).Item("TR_GuarantyType_ID"), -1)
                    TR_GuarantyTypeObverse_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dt_TR_ChequeRecD.Rows(0).Item("TR_GuarantyTypeObverse_ID"), -1)
                End If

                ' Six current actions block the operation. The first selected row in any of them
                ' stops the whole batch, and the grid moves to that row so the user sees which
                ' cheque caused it.
                If TR_Fix_ChequeRecAction_ID_ = Enums.TR_Fix_ChequeRecAction.Wu Then
                    PublicVariables.Err_.ErrDesc = "چک انتخاب شده قبلآ وصول شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(SelectedRow_.GetRow)
                    Exit Try
                End If
                If TR_Fix_ChequeRecAction_ID_ = Enums.TR_Fix_ChequeRecAction.Ab Then
                    PublicVariables.Err_.ErrDesc = "چک انتخاب شده قبلآ واگذار شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(SelectedRow_.GetRow)
                    Exit Try
                End If
                If TR_Fix_ChequeRecAction_ID_ = Enums.TR_Fix_ChequeRecAction.ha Then
                    PublicVariables.Err_.ErrDesc = "چک انتخاب شده قبلآ به حساب خوابانده شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(SelectedRow_.GetRow)
                    Exit Try
                End If

                If TR_Fix_ChequeRecAction_ID_ = Enums.TR_Fix_ChequeRecAction.Vu Then
                    PublicVariables.Err_.ErrDesc = "چک انتخاب شده قبلآ در حساب بانکی اعلام وصول شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(SelectedRow_.GetRow)
                    Exit Try
                End If


                If TR_Fix_ChequeRecAction_ID_ = Enums.TR_Fix_ChequeRecAction.Ba Then
                    PublicVariables.Err_.ErrDesc = "چک انتخاب شده قبلآ عودت داده شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(SelectedRow_.GetRow)
                    Exit Try
                End If
                If TR_Fix_ChequeRecAction_ID_ = Enums.TR_Fix_ChequeRecAction.Su Then
                    PublicVariables.Err_.ErrDesc = "چک انتخاب شده قبلآ سوخت شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(SelectedRow_.GetRow)
                    Exit Try
                End If


                ' In header mode the header is re-read for every row, inside the same transaction,
                ' to check the cheque against it.
                If Me.TR_RecPayH_Mode Then
                    ' CHECK COFFER AND BANKACCOUNT VALIDITY --------------
                    Dim dt_TR_RecPayH As DataTable = obj_TR_RecPayH.Select_By_RowID(Me.TR_RecPayH_ID_)

                    Dim TR_Coffer_ID_From_ As Long = -1
                    Dim TR_Fix_RecPayHType_ID_ As Integer = -1
                    Dim TR_BankAccount_ID_To_ As Long = -1

                    If dt_TR_RecPayH.Rows.Count > 0 Then
                        TR_Coffer_ID_From_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_TR_RecPayH.Rows(0).Item("TR_Coffer_ID_From"), -1)
                        TR_Fix_RecPayHType_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_TR_RecPayH.Rows(0).Item("TR_Fix_RecPayHType_ID"), -1)
                        TR_BankAccount_ID_To_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_TR_RecPayH.Rows(0).Item("TR_BankAccount_ID_To"), -1)
                    End If


                    Dim TR_Coffer_ID_ As Long = -1
                    Dim dt_TR_ChequeRecH As DataTable = obj_TR_ChequeRecH.Select_By_RowID(TR_ChequeRecH_ID_)
                    If dt_TR_ChequeRecH.Rows.Count > 0 Then
                        TR_Coffer_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_TR_ChequeRecH.Rows(0).Item("TR_Coffer_ID"), -1)
                    End If

                    ' Only a WarrantTransfer header requires the cheque's coffer and the chosen
                    ' bank account to match its own; other header types skip both checks.
                    Select Case TR_Fix_RecPayHType_ID_
                        Case Enums.TR_Fix_RecPayHType.WarrantTransfer

                            If TR_Coffer_ID_ <> TR_Coffer_ID_From_ Then
                                PublicVariables.Err_.ErrDesc = "صندوق انتخاب شده با صندوق مربوط به اعلامیه پرداخت متفاوت می باشد" & vbCrLf & _
                                    "امکان ادامه عملیات وجود ندارد"
                                GridEX1.MoveTo(SelectedRow_.GetRow)
                                Exit Try
                            End If

                            If Me.ucfTR_BankAccount.ReturnId <> TR_BankAccount_ID_To_ Then
                                PublicVariables.Err_.ErrDesc = "حساب بانکی انتخاب شده با حساب بانکی مربوط به اعلامیه پرداخت متفاوت می باشد" & vbCrLf & _
                                    "امکان ادامه عملیات وجود ندارد"
                                GridEX1.MoveTo(SelectedRow_.GetRow)
                                Exit Try
                            End If
                    End Select
                End If


                ' A cheque whose last action is Ba_Tr gets type Mo and no guaranty ids on its new
                ' detail, in place of the values copied from the previous detail.
                If TR_Fix_ChequeRecAction_ID_ = Enums.TR_Fix_ChequeRecAction.Ba_Tr Then
                    TR_Fix_ChequeType_ID_ = Enums.TR_Fix_ChequeType.Mo
                    TR_GuarantyType_ID_ = -1
                    TR_GuarantyTypeObverse_ID_ = -1
                End If

                ' The row description comes from the grid's RowDesc_D column, with an empty string
                ' when it is null.
                Dim RowDesc_ As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(SelectedRow_.GetRow.Cells("RowDesc_D").Value, "")

                ' A fresh GUID is stored with the row because Insert_ only returns success; the
                ' GUID is then used to look up the new row's id.
                Dim RowGuid_ As String = Functions.Get_UniqueIdentifier.ToString
                If Not obj_TR_ChequeRecD.Insert_( _
                                                TR_ChequeRecH_ID_, _
                                                TR_Fix_ChequeType_ID_, _
                                                TR_GuarantyType_ID_, _
                                                TR_GuarantyTypeObverse_ID_, _
                                                Enums.TR_Fix_ChequeRecAction.ha, _
                                                Me.ucFDate.Value, _
                                                -1, _
                                                Me.ucfTR_BankAccount.ReturnId, _
                                                -1, _
                                                RowDesc_, _
                                                Me.TR_RecPayH_ID_, _
                                                RowGuid_) Then
                    GridEX1.MoveTo(SelectedRow_.GetRow())

                    Exit Try
                End If

                ' The new detail id is needed for the TR_RecPayD link and for the auto-document
                ' made outside header mode.
                Dim TR_ChequeRecD_ID As Long = Functions.Get_RowID_By_UniqueIdentifier("TR_ChequeRecD", RowGuid_)

                ' The link row has type CR and ties the header to this cheque detail; it is
                ' written only in header mode.
                If Me.TR_RecPayH_Mode Then
                    ' INSERT TR_RECPAYD -----------------------------------
                    Dim TR_RecPayD_Guid_ As String = Functions.Get_UniqueIdentifier().ToString
                    Dim Obj_TR_RecPayD As New ERP_DatabaseLayer.Treasury.TR_RecPayD(Tran, cn)

                    If Not Obj_TR_RecPayD.Insert_( _
                                                   Enums.TR_Fix_RecPayDType.CR, _
                                                   Me.TR_RecPayH_ID_, _
                                                   TR_ChequeRecD_ID, _
                                                   "", _
                                                   TR_RecPayD_Guid_) Then
                        GridEX1.MoveTo(SelectedRow_.GetRow())
                        Exit Try
                    End If
                End If

                ' The header's action is set to ha so it matches the detail just added.
                If Not obj_TR_ChequeRecH.Update_(TR_ChequeRecH_ID_, Enums.TR_Fix_ChequeRecAction.ha) Then
                    GridEX1.MoveTo(SelectedRow_.GetRow())
                    Exit Try
                End If


                ' CREATING AC_AUTODOC PART ( BEDEHKAR & BASTANKAR ) ---------
                Dim GN_AppSetting_ As New GN_AppSetting
                ' A global setting decides whether an accounting auto-document is made at all;
                ' when it is off, the cheque writes alone make up the save.
                Dim IsAC_AutoDoc_TR_ As Boolean = GN_AppSetting_.Get_IsAC_AutoDoc_TR()

                If IsAC_AutoDoc_TR_ Then
                    Dim Obj_AC_AutoDoc As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(Tran, cn)

                    ' In header mode the auto-document is built for the header, with the header's
                    ' date and document kind, once per selected row. Otherwise it is built for
                    ' each new detail with the form's date and Tr_MonShod.
                    If Me.TR_RecPayH_Mode Then

                        Dim RecPayH_FDate_ As String = obj_TR_RecPayH.Get_FDate(Me.TR_RecPayH_ID_)
                        Dim AC_Fix_AutoDoc_ As Integer = obj_TR_RecPayH.Get_AC_Fix_AutoDoc(Me.TR_RecPayH_ID_)
                        If Not Obj_AC_AutoDoc.Create_AutoDoc(Me.TR_RecPayH_ID_, RecPayH_FDate_, AC_Fix_AutoDoc_, Enums.GN_Fix_Systems.TR) Then
                            Exit Try
                        End If
                    Else
                        If Not Obj_AC_AutoDoc.Create_AutoDoc(TR_ChequeRecD_ID, Me.ucFDate.Value, Enums.AC_Fix_AutoDoc.Tr_MonShod, Enums.GN_Fix_Systems.TR) Then
                            GridEX1.MoveTo(SelectedRow_.GetRow())
                            Exit Try
                        End If
                    End If

                End If
                ' Only reached after every step for this row succeeded.
                SelectedRowsCount += 1
            Next




            ' Commit happens only after every selected row has passed, so the batch is all or
            ' nothing.
            Tran.Commit()
            INSERT_ = True
        Catch ex As Exception
            ' An exception is turned into ErrDesc, so it is shown through the same MsgErr path as
            ' rule failures.
            PublicVariables.Err_.ErrDesc = ex.Message
        Finally

        End Try

        ' The connection is closed on both success and failure paths.
        If cn.State = ConnectionState.Open Then
            cn.Close()
        End If

        Tran = Nothing
        cn = Nothing

        ' For example, three selected rows that all commit produce a message with the count 3.
        If INSERT_ = True And SelectedRowsCount > 0 Then
            Msg.Info("تعداد " & SelectedRowsCount.ToString & " چک با موفقیت به حساب خوابانده شد ")
        End If

        If Not INSERT_ Then
            PublicVariables.Err_.MsgErr()
        End If

    End Function
    ''' <summary>
    ''' The grid is loaded from Select_For_Operation using the combo's selected type, the fixed list
    ''' "1,3,6,8" and optional extra filter text.
    ''' </summary>
    Private Sub Fill_Grid()
        Dim ObjTR_ChequeRecH As New ERP_DatabaseLayer.Treasury.TR_ChequeRecH
        Dim Dt As New DataTable
        Dim Filters As String = ""

        ' In header mode only cheques in the header's source coffer are listed. For example,
        ' coffer 5 gives "AND (TR_Coffer_ID = 5)", and a missing header gives "AND (TR_Coffer_ID =
        ' -1)".
        If Me.TR_RecPayH_Mode Then
            Dim obj_TR_RecPayH As New ERP_DatabaseLayer.Treasury.TR_RecPayH
            Dim dt_TR_RecPayH As DataTable = obj_TR_RecPayH.Select_By_RowID(Me.TR_RecPayH_ID_)
            Dim TR_Coffer_ID_ As Long = -1
            If dt_TR_RecPayH.Rows.Count > 0 Then

                TR_Coffer_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_TR_RecPayH.Rows(0).Item("TR_Coffer_ID_From"), -1)
            End If

            Filters &= "AND (TR_Coffer_ID = " & TR_Coffer_ID_ & ")" & vbCrLf
            Filters &= "" & vbCrLf
        End If

        Dt = ObjTR_ChequeRecH.Select_For_Operation(Me.cboTR_Fix_ChequeType.SelectedValue, _
                                                            "1,3,6,8", _
                                                            Filters)

        GridEX1.DataSource = Dt
    End Sub
    ''' <summary>
    ''' Bound controls must exist before the first Fill_Grid, and combo refreshing is enabled only
    ''' after it.
    ''' </summary>
    Private Sub FormLoadEvents()
        Fill_Combo()
        Set_ucf_Properties_ucfTR_BankAccount()
        Fill_Grid()
        Me.Is_Fill_Grid_On_ComboBox_Selection_Change = True


        ' The label is cleared first, so outside header mode, or for another pay type, it stays
        ' blank.
        lblTR_RecPayH_Desc.Text = ""
        If Me.TR_RecPayH_Mode Then
            Dim TR_RecPayH_DocNo_ As String
            Dim TR_Fix_RecPayType_ID_ As Integer
            Dim TR_Coffer_ID_From_ As Long
            Dim TR_Fix_RecPayHType_ID_ As Integer
            Dim TR_BankAccount_ID_To_ As Long

            Dim obj_TR_RecPayH As New ERP_DatabaseLayer.Treasury.TR_RecPayH
            Dim dt_TR_RecPayH As DataTable = obj_TR_RecPayH.Select_By_RowID(Me.TR_RecPayH_ID_)
            TR_RecPayH_DocNo_ = ""
            TR_Fix_RecPayType_ID_ = -1
            TR_Coffer_ID_From_ = -1
            TR_Fix_RecPayHType_ID_ = -1
            TR_BankAccount_ID_To_ = -1
            If dt_TR_RecPayH.Rows.Count > 0 Then
                TR_RecPayH_DocNo_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt_TR_RecPayH.Rows(0).Item("DocNo"), "")

                TR_Fix_RecPayType_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_TR_RecPayH.Rows(0).Item("TR_Fix_RecPayType_ID"), -1)
                TR_Coffer_ID_From_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_TR_RecPayH.Rows(0).Item("TR_Coffer_ID_From"), -1)
                TR_Fix_RecPayHType_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_TR_RecPayH.Rows(0).Item("TR_Fix_RecPayHType_ID"), -1)
                TR_BankAccount_ID_To_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_TR_RecPayH.Rows(0).Item("TR_BankAccount_ID_To"), -1)
            End If
            Select Case TR_Fix_RecPayType_ID_
                Case Enums.TR_Fix_RecPayType.Daryaft
                    Me.lblTR_RecPayH_Desc.Text = "مربوط به رسید دریافت شماره " & TR_RecPayH_DocNo_
                Case Enums.TR_Fix_RecPayType.Pardakht
                    Me.lblTR_RecPayH_Desc.Text = "مربوط به اعلامیه پرداخت شماره " & TR_RecPayH_DocNo_
            End Select


            ' For a WarrantTransfer header the account is fixed to the header's target and locked,
            ' which is the same value INSERT_ requires.
            Select Case TR_Fix_RecPayHType_ID_
                Case Enums.TR_Fix_RecPayHType.WarrantTransfer
                    Me.ucfTR_BankAccount.ID = TR_BankAccount_ID_To_
                    Me.ucfTR_BankAccount.Enabled = False
            End Select
        End If


        Select Case FormMode_
            Case Enums.FrmNewEditModes._New_
                ' A new entry defaults to today's date as a Persian date string.
                Me.ucFDate.Value = FarsiDate.strFarsiDate
            Case Enums.FrmNewEditModes._Edit_

            Case Enums.FrmNewEditModes._Readonly_

        End Select
        ' The loaded size becomes the minimum, so the window can only be enlarged.
        Me.MinimumSize = Me.Size

        ' User Access
        SetUserAccess()

        LoadSettings()

    End Sub
    ''' <summary>
    ''' The bank-account lookup shows only active accounts of the current company. For example,
    ''' company 7 gives "(GN_Company_ID = 7) AND (IsActive=1)".
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfTR_BankAccount()

        With ucfTR_BankAccount
            .ConnectionString = PublicVariables.CnString
            Dim Filters As String = ""
            Filters &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            Filters &= "AND (IsActive=1)" & vbCrLf

            .WhereClause = Filters
        End With

    End Sub
    ''' <summary>
    ''' ValueMember and DisplayMember are set before DataSource, so the combo binds to RowID and
    ''' RowName from its first item.
    ''' </summary>
    Private Sub Fill_Combo()
        Dim ObjTR_Fix_ChequeType As New ERP_DatabaseLayer.Treasury.TR_Fix_ChequeType
        Dim Dt As DataTable = ObjTR_Fix_ChequeType.Select_All("")

        With cboTR_Fix_ChequeType
            .ValueMember = "RowID"
            .DisplayMember = "RowName"
            .DataSource = Dt
        End With
    End Sub
    ''' <summary>
    ''' Reloading the grid after a save-and-new makes it reflect the header and detail changes just
    ''' committed.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        Fill_Grid()
    End Sub
    ''' <summary>
    ''' Any error from styling the grid is swallowed so it can't stop the form from loading.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            ClsGeneral.SetDatagridviewStyle(Me.GridEX1)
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
