' Lets the user pick received cheques from a grid and, in one SQL transaction, record each
' selected cheque as AlreadyDelegated to the chosen person. The grid is filtered by the
' cheque-type combo and, when the form is tied to a receipt/payment header, by that header's
' source coffer. Load fills the combo, sets up the person lookup and fills the grid, and only then
' lets combo changes refresh the grid. Saving checks access and input, runs INSERT_, refreshes a
' calling TR_FrmNewRecPayH grid if that form is visible, and then reloads this grid. The header
' fields steer filtering, validation, detail rows and accounting documents together.
Imports ERP_Common
Imports WelmeviaLibrary
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.Treasury
Imports ERP_Common.PublicVariables
Imports System.Data.SqlClient
Imports Janus.Windows.GridEX


Public Class TR_FrmNewChequeRecD_3

    ''' <summary>
    ''' Only NewData triggers the access check and INSERT_. In other modes SaveData still refreshes
    ''' the caller and reloads the grid, but writes nothing.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.NewData
    ''' <summary>
    ''' After a save, if this is a visible TR_FrmNewRecPayH, its grid is refilled so it shows the
    ''' payment detail rows added here.
    ''' </summary>
    Public CalledForm_ As System.Windows.Forms.Form = Nothing

    ''' <summary>
    ''' Stays False while Fill_Combo binds the combo's DataSource, which can raise
    ''' SelectedIndexChanged. FormLoadEvents sets it True after the first Fill_Grid, so the grid is
    ''' not loaded twice during load.
    ''' </summary>
    Private Is_Fill_Grid_On_ComboBox_Selection_Change As Boolean = False


    ''' <summary>
    ''' Header row id used when TR_RecPayH_Mode is True. It is passed to objChekRecD.Insert_ in
    ''' every case, so it stays -1 when the form is used without a header.
    ''' </summary>
    Public TR_RecPayH_ID_ As Long = -1
    ''' <summary>
    ''' When True, the header restricts the grid to its source coffer. A Payments header also locks
    ''' the person field. Each cheque then gets a TR_RecPayD row, and the accounting document is
    ''' built for the header rather than for each cheque.
    ''' </summary>
    Public TR_RecPayH_Mode As Boolean = False




    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        Call SaveData(False)
    End Sub
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Call SaveSettings()
    End Sub
    ''' <summary>
    ''' Escape and F2 reuse the button handlers, so the key path and the click path behave the same.
    ''' F3 has an empty case and does nothing.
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
        Call FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Enter is swallowed and replaced by a Tab keystroke, which moves focus to the next control
    ''' instead of triggering a default button.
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
        Call Fill_Grid()
    End Sub

    Private Sub cboTR_Fix_ChequeType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTR_Fix_ChequeType.SelectedIndexChanged
        If Is_Fill_Grid_On_ComboBox_Selection_Change Then Call Fill_Grid()

    End Sub


    ''' <summary>
    ''' Runs the access check (new mode only), then Validating_, then INSERT_. Any failure exits
    ''' before the caller is refreshed or the grid is reloaded, so the form keeps its current
    ''' selection for correction.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If FormMode_ = Enums.FrmNewEditModes.NewData Then
            ' The access check runs only for new data. The True argument is passed through to
            ' IsAccess as given.
            If Not ERP_DatabaseLayer.General.Functions.IsAccess(14010, True) Then
                Exit Sub
            End If
        End If
        If Not Me.Validating_() Then Exit Sub
        Select Case FormMode_
            Case Enums.FrmNewEditModes.NewData
                If Not INSERT_() Then
                    Exit Sub
                End If
        End Select

        If Not IsNothing(CalledForm_) Then
            If TypeOf CalledForm_ Is TR_FrmNewRecPayH Then
                Dim NewDataEntryForm = CType(CalledForm_, TR_FrmNewRecPayH)
                If NewDataEntryForm.Visible Then
                    NewDataEntryForm.Fill_Grid()
                End If

            End If
        End If
        ' Save-and-new passes False, so the form stays open and CLEAR_DATA_ reloads the grid from
        ' the database.
        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            Call CLEAR_DATA_()

        End If
    End Sub

    ''' <summary>
    ''' Stops at the first failing rule and puts focus on the offending control. The general CanEdit
    ''' check comes before any field check.
    ''' </summary>
    Private Function Validating_() As Boolean
        If Not General.GN_Validation.CanEdit(True) Then Return False

        ' A non-empty result from Test_Date is treated as the error text and shown to the user as
        ' is.
        If FarsiDate.Test_Date(ucFDate.Value) <> "" Then
            Msg.Err(FarsiDate.Test_Date(ucFDate.Value), "خطا")
            ucFDate.Focus()
            Return False
        End If

        ' ReturnId -1 means no person is selected in the lookup.
        If ucfGN_Person.ReturnId = -1 Then
            Msg.Err("گیرنده را انتخاب کنید", "خطا")
            ucfGN_Person.Focus()
            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' Processes every selected grid row inside one transaction. A blocked state, a mismatch or a
    ''' failed insert, update or document jumps out of the Try before Commit, so either the whole
    ''' batch is saved or none of it is. Error text goes into Err_.ErrDesc and is shown at the end.
    ''' </summary>
    Private Function INSERT_() As Boolean

        Dim IsOK_ As Boolean = False
        ' Cleared first so an error left over from an earlier call is not shown for this run.
        ERP_Common.PublicVariables.Err_.ClearErr()

        ' ### START TRANSACTION

        Dim cnERP As New SqlClient.SqlConnection(CnString)
        Dim SuccessCount As Integer = 0

        Dim trnERP As SqlClient.SqlTransaction
        Try

            cnERP.Open()
            ' The data objects below all receive this transaction and connection, so their reads
            ' and writes belong to the same uncommitted batch.
            trnERP = cnERP.BeginTransaction()

            ' Chek Into trnERP
            Dim objChekRecD As New TR_ChequeRecD(trnERP, cnERP)
            Dim objChekRecH As New TR_ChequeRecH(trnERP, cnERP)
            Dim objRecPayH As New TR_RecPayH(trnERP, cnERP)


            ' Example: with three rows selected, if the second cheque is blocked, the grid moves
            ' to that row and Exit Try skips Commit. The first cheque's writes are then discarded
            ' along with the rest.
            For _Row_ As Integer = 0 To Me.GridEX1.SelectedItems.Count - 1
                Dim RowItem As GridEXSelectedItem = Me.GridEX1.SelectedItems(_Row_)
                ' The grid's RowID cell holds the cheque header id. An empty cell gives -1.
                Dim TR_ChequeRecH_ID_ As Long = WelmeviaValidation.Validating.GetNumericValue(RowItem.GetRow.Cells("RowID").Value, -1)
                Dim UDT As String = Nothing
                ' The detail row returned by Get_Max_RowID supplies the cheque type and guaranty
                ' fields for the new row, and its action id is checked below. If no row comes
                ' back, all four values stay -1.
                Dim TR_ChequeRecD_ As Long

                ' محاسبه مقادیر - ابتدا
                TR_ChequeRecD_ = objChekRecD.Get_Max_RowID(TR_ChequeRecH_ID_)
                ' محاسبه مقادیر - ابتدا
                Dim dtChekRecD As DataTable = objChekRecD.Select_By_RowID(TR_ChequeRecD_)
                Dim TR_Fix_ChequeRecAction_ID As Long = -1
                Dim TR_Fix_ChequeType_ID As Integer = -1
                Dim TR_GuarantyType_ID As Long = -1
                Dim TR_GuarantyTypeObverse_ID As Long = -1

                If dtChekRecD.Rows.Count > 0 Then
                    TR_Fix_ChequeRecAction_ID = WelmeviaValidation.Validating.GetNumericValue(dtChekRecD.Rows(0)("TR_Fix_ChequeRecAction_ID"), -1)
                    TR_Fix_ChequeType_ID = WelmeviaValidation.Validating.GetNumericValue(dtChekRecD.Rows(0)("TR_Fix_ChequeType_ID"), -1)
                    TR_GuarantyType_ID = WelmeviaValidation.Validating.GetNumericValue(dtChekRecD.Rows(0)("TR_GuarantyType_ID"), -1)
                    TR_GuarantyTypeObverse_ID = WelmeviaValidation.Validating.GetNumericValue(dtChekRecD.Rows(0)("TR_GuarantyTypeObverse_ID"), -1)

                End If

                ' Any of these recorded actions blocks the operation. The new row itself is
                ' written with AlreadyDelegated, so a cheque whose checked row carries that action
                ' is refused.
                If TR_Fix_ChequeRecAction_ID = Enums.TR_Fix_ChequeRecAction.AlreadyCashed Then  'قبلآ وصول شده است

                    ERP_Common.PublicVariables.Err_.ErrDesc = "چک انتخاب شده قبلآ وصول شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(RowItem.GetRow)
                    Exit Try
                ElseIf TR_Fix_ChequeRecAction_ID = Enums.TR_Fix_ChequeRecAction.AlreadyDishonored Then   'قبلآ برگشت خورده است
                    ERP_Common.PublicVariables.Err_.ErrDesc = "چک انتخاب شده قبلآ برگشت خورده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(RowItem.GetRow)
                    Exit Try
                ElseIf TR_Fix_ChequeRecAction_ID = Enums.TR_Fix_ChequeRecAction.AlreadyDelegated Then   'قبلآ واگذار شده است
                    ERP_Common.PublicVariables.Err_.ErrDesc = "چک انتخاب شده قبلآ واگذار شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(RowItem.GetRow)
                    Exit Try
                ElseIf TR_Fix_ChequeRecAction_ID = Enums.TR_Fix_ChequeRecAction.AlreadySettledInFactor Then   'قبلآ با فاکتور تسویه شده است
                    ERP_Common.PublicVariables.Err_.ErrDesc = "چک انتخاب شده قبلآ به حساب خوابانده شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(RowItem.GetRow)
                    Exit Try
                ElseIf TR_Fix_ChequeRecAction_ID = Enums.TR_Fix_ChequeRecAction.AlreadyCashInBank Then   'قبلآ اعلام نقد و در حساب بانکی ثبت شده است
                    ERP_Common.PublicVariables.Err_.ErrDesc = "چک انتخاب شده قبلآ در حساب بانکی اعلام وصول شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(RowItem.GetRow)
                    Exit Try
                ElseIf TR_Fix_ChequeRecAction_ID = Enums.TR_Fix_ChequeRecAction.AlreadyDishonoredInBank Then   'قبلآ در حساب بانکی برگشت خورده است
                    ERP_Common.PublicVariables.Err_.ErrDesc = "چک انتخاب شده قبلآ در حساب بانکی برگشت خورده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(RowItem.GetRow)
                    Exit Try
                ElseIf TR_Fix_ChequeRecAction_ID = Enums.TR_Fix_ChequeRecAction.AlreadyReturned Then   'قبلآ عودت داده شده است
                    ERP_Common.PublicVariables.Err_.ErrDesc = "چک انتخاب شده قبلآ عودت داده شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(RowItem.GetRow)
                    Exit Try
                ElseIf TR_Fix_ChequeRecAction_ID = Enums.TR_Fix_ChequeRecAction.AlreadyBurned Then   'قبلآ سوخت شده است
                    ERP_Common.PublicVariables.Err_.ErrDesc = "چک انتخاب شده قبلآ سوخت شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(RowItem.GetRow)
                    Exit Try
                End If


                ' For a Payments header, the cheque's coffer must equal the header's source
                ' coffer, and the chosen person must equal the header's recipient. Example: header
                ' coffer 5 and cheque coffer 7 gives the coffer error and stops the batch.
                If TR_RecPayH_Mode Then
                    Dim dtRecPayH As DataTable = objRecPayH.Select_By_RowID(TR_RecPayH_ID_)
                    Dim PrevTR_Coffer_ID_From As Long = -1
                    Dim PrevTR_Fix_RecPayHType_ID As Integer = -1
                    Dim PrevGN_Person_ID_To As Long = -1

                    If dtRecPayH.Rows.Count > 0 Then

                        PrevTR_Coffer_ID_From = WelmeviaValidation.Validating.GetNumericValue(dtRecPayH.Rows(0)("TR_Coffer_ID_From"), -1)
                        PrevTR_Fix_RecPayHType_ID = WelmeviaValidation.Validating.GetNumericValue(dtRecPayH.Rows(0)("TR_Fix_RecPayHType_ID"), -1)
                        PrevGN_Person_ID_To = WelmeviaValidation.Validating.GetNumericValue(dtRecPayH.Rows(0)("GN_Person_ID_To"), -1)
                    End If

                    Dim CurrentTR_Coffer_ID As Long = -1
                    Dim dtChecRecH As DataTable = objChekRecH.Select_By_RowID(TR_ChequeRecH_ID_)
                    If dtChecRecH.Rows.Count > 0 Then
                        CurrentTR_Coffer_ID = WelmeviaValidation.Validating.GetNumericValue(dtChecRecH.Rows(0)("TR_Coffer_ID"), -1)
                    End If

                    ' Only the Payments header type is checked. Every other type passes through
                    ' without either comparison.
                    Select Case PrevTR_Fix_RecPayHType_ID
                        Case Enums.TR_Fix_RecPayHType.Payments
                            If CurrentTR_Coffer_ID <> PrevTR_Coffer_ID_From Then
                                ERP_Common.PublicVariables.Err_.ErrDesc = "صندوق انتخاب شده با صندوق مربوط به اعلامیه پرداخت متفاوت می باشد" & vbCrLf & _
                                    "امکان ادامه عملیات وجود ندارد"
                                GridEX1.MoveTo(RowItem.GetRow)
                                Exit Try
                            End If
                            If Me.ucfGN_Person.ReturnId <> PrevGN_Person_ID_To Then
                                ERP_Common.PublicVariables.Err_.ErrDesc = "دریافت کننده انتخاب شده با دریافت کننده مربوط به اعلامیه پرداخت متفاوت می باشد" & vbCrLf & _
                                    "امکان ادامه عملیات وجود ندارد"
                                GridEX1.MoveTo(RowItem.GetRow)
                                Exit Try
                            End If
                    End Select
                End If

                ' The description is taken per row from the grid, defaulting to an empty string
                ' when the cell is null.
                Dim RowDesc_D As String = WelmeviaValidation.Validating.GetStringValue(RowItem.GetRow.Cells("RowDesc_D").Value, "")
                ' A fresh unique identifier is written with the row so the new RowID can be looked
                ' up after the insert.
                UDT = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString

                ' The new detail row carries the action AlreadyDelegated, the form date, the
                ' chosen person and the header id.
                If Not objChekRecD.Insert_(TR_ChequeRecH_ID_, TR_Fix_ChequeType_ID, TR_GuarantyType_ID, TR_GuarantyTypeObverse_ID, Enums.TR_Fix_ChequeRecAction.AlreadyDelegated, Me.ucFDate.Value, -1, -1, _
                    Me.ucfGN_Person.ReturnId, RowDesc_D, _
                    Me.TR_RecPayH_ID_, UDT) Then
                    GridEX1.MoveTo(RowItem.GetRow)
                    Exit Try  ' Error in Insert_
                Else
                    ' From here TR_ChequeRecD_ holds the new detail row's id, which the payment
                    ' detail row and the per-cheque document both reference.
                    TR_ChequeRecD_ = CLng(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("TR_ChequeRecD", UDT))
                End If

                ' ثبت در ردیفهای پرداخت/دریافت
                If TR_RecPayH_Mode Then
                    Dim UDTD_Child As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                    Dim objRecPayD As New TR_RecPayD(trnERP, cnERP)

                    ' Links the header to the new cheque detail as a Cheque_3 line, with an empty
                    ' description.
                    If Not objRecPayD.Insert_(Enums.TR_Fix_RecPayDType.Cheque_3, TR_RecPayH_ID_, TR_ChequeRecD_, _
                     "", UDTD_Child) Then

                        GridEX1.MoveTo(RowItem.GetRow)
                        Exit Try  ' Error in Insert_RecPayD
                    End If

                End If

                ' The cheque header's action is set to match the detail row just written.
                If Not objChekRecH.Update_(TR_ChequeRecH_ID_, Enums.TR_Fix_ChequeRecAction.AlreadyDelegated) Then
                    GridEX1.MoveTo(RowItem.GetRow)
                    Exit Try  ' Error in Insert_
                End If

                ' بررسی می کنیم، که آیا سند حسابداری درست شود یا خیر
                Dim dtGN_AppSetting As New ERP_DatabaseLayer.General.GN_AppSetting
                Dim IsAC_AutoDoc As Boolean = dtGN_AppSetting.Get_IsAC_AutoDoc_TR

                If IsAC_AutoDoc Then
                    Dim AC_AutoDoc_ As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(trnERP, cnERP)

                    ' In header mode, the document is created for the header using its own date
                    ' and document kind, once per selected cheque. Otherwise each cheque gets its
                    ' own TR_ChequeRecD_DELEGATE document dated from the form.
                    If TR_RecPayH_Mode Then

                        ' درست کردن سند حسابداری برای اعلامیه پرداخت
                        Dim FDateRecPayH As String = objRecPayH.Get_FDate(TR_RecPayH_ID_)
                        Dim AC_Fix_AutoDoc As Integer = objRecPayH.Get_AC_Fix_AutoDoc(TR_RecPayH_ID_)

                        If Not AC_AutoDoc_.Create_AutoDoc(TR_RecPayH_ID_, FDateRecPayH, AC_Fix_AutoDoc, Enums.GN_Fix_Systems.Treasury_TR) Then
                            ' Error in Create_AutoDoc
                            Exit Try
                        End If

                    Else
                        If Not AC_AutoDoc_.Create_AutoDoc(TR_ChequeRecD_, Me.ucFDate.Value, Enums.AC_Fix_AutoDoc.TR_ChequeRecD_DELEGATE, Enums.GN_Fix_Systems.Treasury_TR) Then
                            ' Error in Create_AutoDoc
                            GridEX1.MoveTo(RowItem.GetRow)
                            Exit Try
                        End If

                    End If


                End If

                ' Counts cheques that got through every step. It is reported only if the commit
                ' succeeds.
                SuccessCount += 1
            Next


            ' ### COMMIT TRANSACTION
            trnERP.Commit()
            ' Reached only after Commit, so IsOK_ True means every selected cheque was saved. With
            ' no rows selected it is still True, with a count of 0.
            IsOK_ = True
        Catch ex As Exception
            ' Any exception, including from Commit, ends the batch uncommitted, with the message
            ' kept for MsgErr.
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message

        Finally

        End Try

        ' Closing a SqlConnection that still has an uncommitted transaction rolls that transaction
        ' back, which is how the early exits discard partial work.
        If cnERP.State = ConnectionState.Open Then
            cnERP.Close()
        End If

        trnERP = Nothing
        cnERP = Nothing

        ' The success message needs both a commit and at least one cheque, so an empty selection
        ' saves silently.
        If IsOK_ And SuccessCount > 0 Then
            Msg.Info("تعداد " & SuccessCount.ToString & " چک با موفقیت واگذار شد ")
        End If
        If Not IsOK_ Then
            Err_.MsgErr()
        End If
        Return IsOK_
    End Function

    ''' <summary>
    ''' Reloads the grid from TR_ChequeRecH.Select_For_Operation. The combo value and, in header
    ''' mode, the header's coffer narrow the result.
    ''' </summary>
    Private Sub Fill_Grid()
        Dim objGROUP As New TR_ChequeRecH
        Dim dtCAT As New DataTable
        Dim ExtraWhereClause As String = ""

        If TR_RecPayH_Mode Then
            Dim objRecPayH As New TR_RecPayH
            Dim dtRecPayH As DataTable = objRecPayH.Select_By_RowID(TR_RecPayH_ID_)
            Dim PrevTR_Coffer_ID_From As Long = -1

            If dtRecPayH.Rows.Count > 0 Then
                PrevTR_Coffer_ID_From = WelmeviaValidation.Validating.GetNumericValue(dtRecPayH.Rows(0)("TR_Coffer_ID_From"), -1)

            End If
            ' The coffer id is concatenated into the SQL condition. If the header row is missing,
            ' the clause becomes TR_Coffer_ID = -1.
            ExtraWhereClause &= "AND (TR_Coffer_ID = " & PrevTR_Coffer_ID_From & ")" & vbCrLf
            ExtraWhereClause &= vbCrLf

        End If

        ' Receives the combo's SelectedValue, a fixed list argument and the extra clause built
        ' above.
        dtCAT = objGROUP.Select_For_Operation(cboTR_Fix_ChequeType.SelectedValue, "1,6", ExtraWhereClause)

        Me.GridEX1.DataSource = dtCAT

    End Sub
    ''' <summary>
    ''' Order matters. The combo must be bound and the lookup configured before the first Fill_Grid,
    ''' and the combo-refresh flag is enabled only after that fill.
    ''' </summary>
    Private Sub FormLoadEvents()

        Call Fill_Combo()
        Call Set_ucf_Properties_ucfGN_Person()
        Call Fill_Grid()
        Me.Is_Fill_Grid_On_ComboBox_Selection_Change = True

        Me.lblTR_RecPayH_Desc.Text = ""
        If TR_RecPayH_Mode Then
            Dim objRecPayH As New TR_RecPayH
            Dim dtRecPayH As DataTable = objRecPayH.Select_By_RowID(TR_RecPayH_ID_)
            Dim TR_RecPayH_DocNo As String = ""
            Dim TR_Fix_RecPayType_ID As Integer = -1
            Dim TR_Coffer_ID_From As Long = -1
            Dim TR_Fix_RecPayHType_ID As Integer = -1
            Dim PrevGN_Person_ID_To As Long = -1

            If dtRecPayH.Rows.Count > 0 Then
                TR_RecPayH_DocNo = WelmeviaValidation.Validating.GetStringValue(dtRecPayH.Rows(0)("DocNo"), "")
                TR_Fix_RecPayType_ID = WelmeviaValidation.Validating.GetNumericValue(dtRecPayH.Rows(0)("TR_Fix_RecPayType_ID"), -1)
                TR_Coffer_ID_From = WelmeviaValidation.Validating.GetNumericValue(dtRecPayH.Rows(0)("TR_Coffer_ID_From"), -1)
                TR_Fix_RecPayHType_ID = WelmeviaValidation.Validating.GetNumericValue(dtRecPayH.Rows(0)("TR_Fix_RecPayHType_ID"), -1)
                PrevGN_Person_ID_To = WelmeviaValidation.Validating.GetNumericValue(dtRecPayH.Rows(0)("GN_Person_ID_To"), -1)
            End If
            ' The label names the linked document kind and its number. Other types leave it empty.
            Select Case TR_Fix_RecPayType_ID

                Case Enums.TR_Fix_RecPayType.Receipts
                    lblTR_RecPayH_Desc.Text = "مربوط به رسید دریافت شماره " & TR_RecPayH_DocNo

                Case Enums.TR_Fix_RecPayType.Payments

                    lblTR_RecPayH_Desc.Text = "مربوط به اعلامیه پرداخت شماره " & TR_RecPayH_DocNo


            End Select

            ' For a Payments header, the recipient is preset and locked, which also keeps the
            ' recipient check in INSERT_ from failing.
            Select Case TR_Fix_RecPayHType_ID
                Case Enums.TR_Fix_RecPayHType.Payments
                    Me.ucfGN_Person.ID = PrevGN_Person_ID_To
                    Me.ucfGN_Person.Enabled = False
            End Select

        End If


        Select Case FormMode_
            Case Enums.FrmNewEditModes.NewData
                ' A new entry starts with the current Farsi date. The other modes leave the date
                ' control untouched.
                Me.ucFDate.Value = FarsiDate.strFarsiDate
            Case Enums.FrmNewEditModes.EditData
            Case Enums.FrmNewEditModes.ViewData
        End Select

        ' The size at load becomes the smallest size the user can resize the form to.
        Me.MinimumSize = Me.Size
        Call SetUserAccess()
        Call LoadSettings()

    End Sub
    ''' <summary>
    ''' The person lookup shows only active people of the current company, querying through the
    ''' shared connection string.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfGN_Person()
        With Me.ucfGN_Person

            .ConnectionString = CnString
            Dim WhereClause_ As String = ""

            WhereClause_ &= "(GN_Company_ID = " + CurrentCompanyInfo_.RowID.ToString + ") " + vbCrLf
            WhereClause_ &= "AND (IsActive=1)" & vbCrLf


            .WhereClause = WhereClause_
        End With
    End Sub
    ''' <summary>
    ''' Binds all cheque types, using RowID as the value passed to Fill_Grid and RowName as the
    ''' displayed text.
    ''' </summary>
    Private Sub Fill_Combo()
        Dim objGROUP As New TR_Fix_ChequeType
        Dim dtGROUP As DataTable
        dtGROUP = objGROUP.Select_All("")

        With cboTR_Fix_ChequeType
            .ValueMember = "RowID"
            .DisplayMember = "RowName"
            .DataSource = dtGROUP
        End With

    End Sub

    ''' <summary>
    ''' Only the grid is reloaded. The date and the chosen person stay as they were for the next
    ''' batch.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        Call Fill_Grid()

    End Sub

#Region "ذخیره و بازیابی تنظیمات فرم"
    ''' <summary>
    ''' Applies the shared grid style. Any exception is swallowed so a styling failure does not stop
    ''' the form from loading.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            ClsGeneral.SetDatagridviewStyle(Me.GridEX1)

        Catch ex As Exception


        End Try
    End Sub
    ''' <summary>
    ''' Called from FormClosing. Its Try block is empty, so closing persists nothing.
    ''' </summary>
    Private Sub SaveSettings()
        Try

        Catch ex As Exception


        End Try
    End Sub
#End Region


    Private Sub SetUserAccess()
    End Sub


End Class
