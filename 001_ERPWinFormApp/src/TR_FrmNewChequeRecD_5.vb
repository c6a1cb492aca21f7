' Lists received cheques and, for the rows the user selects, records a Taken action on each one,
' optionally tying it to a receipt/payment header document. FormLoadEvents fills the cheque-type
' combo and the grid. SaveData then validates the date and calls INSERT_, which runs each selected
' cheque through state checks, detail and header writes, an optional TR_RecPayD link and optional
' accounting auto-documents, all on one SqlTransaction. After a save, the grid is refilled and a
' calling TR_FrmNewRecPayH is refreshed. The fields TR_RecPayH_Mode and TR_RecPayH_ID_ switch
' every stage between standalone use and document-linked use.
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports ERP_Common.Enums
Imports WelmeviaLibrary
Imports System.Data.SqlClient
Imports ERP_WinFormApp.General.CLS
Imports ERP_DatabaseLayer.General

Imports ERP_DatabaseLayer.Treasury
Imports ERP_DatabaseLayer.Accounting
Imports Janus.Windows.GridEX

Public Class TR_FrmNewChequeRecD_5
    ''' <summary>
    ''' Only InsertMode leads to a write in SaveData, and only InsertMode sets a default date at
    ''' load; EditMode and ReadMode change nothing.
    ''' </summary>
    Public FormMode_ As ERP_Common.Enums.FrmNewEditModes = ERP_Common.Enums.FrmNewEditModes.InsertMode
    ''' <summary>
    ''' When this holds a TR_FrmNewRecPayH, SaveData refreshes that form's grid after a successful
    ''' insert.
    ''' </summary>
    Public CalledForm_ As System.Windows.Forms.Form = Nothing

    ''' <summary>
    ''' Stays False until the first Fill_Grid in FormLoadEvents has run, so setting the combo's
    ''' DataSource in Fill_Combo (which raises SelectedIndexChanged) does not trigger an extra grid
    ''' fill during load.
    ''' </summary>
    Dim Is_Fill_Grid_On_ComboBox_Selection_Change As Boolean = False

    ''' <summary>
    ''' The header document that cheques are linked to; it is read only when TR_RecPayH_Mode is
    ''' True, and -1 means none.
    ''' </summary>
    Public TR_RecPayH_ID_ As Long = -1
    ''' <summary>
    ''' Both fields are read in the Load handler, so the caller must set them before the form is
    ''' shown.
    ''' </summary>
    Public TR_RecPayH_Mode As Boolean = False
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Always saves without closing, so the form stays open and the grid is refilled for the next
    ''' selection.
    ''' </summary>
    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        Call SaveData(False)
    End Sub
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub
    ''' <summary>
    ''' Escape and F2 forward to the Exit and Save buttons; F3 is caught but does nothing.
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
        Call FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Turns Enter into a Tab keystroke so focus moves to the next control; suppressing the key
    ''' press keeps the Enter itself from reaching the control.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs)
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


    ''' <summary>
    ''' Refilters the grid by the chosen cheque type, but only after load has finished (see
    ''' Is_Fill_Grid_On_ComboBox_Selection_Change).
    ''' </summary>
    Private Sub cboTR_Fix_ChequeType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTR_Fix_ChequeType.SelectedIndexChanged
        If Is_Fill_Grid_On_ComboBox_Selection_Change = True Then
            Call Fill_Grid()
        End If
    End Sub


    ''' <summary>
    ''' Order matters: the access check, then validation, then the transactional insert, then the
    ''' caller refresh, then close or clear. Any failure returns before the caller's grid is
    ''' touched.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        ' The access check is made only in InsertMode; EditMode skips it and also performs no
        ' write below.
        If FormMode_ = Enums.FrmNewEditModes.InsertMode AndAlso ERP_DatabaseLayer.General.Functions.IsAccess(14012, True) = False Then
            Exit Sub
        End If
        If Validating_() = False Then Exit Sub

        Select Case FormMode_
            Case Enums.FrmNewEditModes.InsertMode
                If INSERT_() = False Then
                    Exit Sub
                End If
            Case Enums.FrmNewEditModes.EditMode
        End Select
        '----------------------------------------------------------------------------------------
        If (Not IsNothing(CalledForm_)) AndAlso TypeOf CalledForm_ Is TR_FrmNewRecPayH Then
            ' The caller is refreshed only while visible, so a hidden or closing caller is left
            ' alone.
            Dim RecPayForm As TR_FrmNewRecPayH = CalledForm_
            If RecPayForm.Visible Then RecPayForm.Fill_Grid()
        End If
        '----------------------------------------------------------------------------------------
        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            ' Clearing here just refills the grid, so cheques that were just marked Taken are
            ' shown again according to Select_For_Operation's filter.
            Call CLEAR_DATA_()
        End If
    End Sub
    ''' <summary>
    ''' Returns False at the first failing check: first edit permission, then the Farsi date.
    ''' Test_Date signals a valid date by returning an empty string and otherwise returns the
    ''' message to show.
    ''' </summary>
    Private Function Validating_() As Boolean

        Validating_ = False
        If General.GN_Validation.CanEdit(True) = False Then Exit Function

        '------------------------------------------------------------------------------------------------------------------------------------
        If FarsiDate.Test_Date(ucFDate.Value) <> "" Then
            Msg.Err(FarsiDate.Test_Date(ucFDate.Value), "خطا")
            ucFDate.Focus()
            Exit Function
        End If
        '------------------------------------------------------------------------------------------------------------------------------------

        Return True
    End Function
    ''' <summary>
    ''' Processes every selected grid row inside one transaction and commits only after the loop
    ''' completes. Any Exit Try or exception skips Commit and leaves the result False. On success
    ''' with at least one row it reports the count; on failure it shows the error held in Err_.
    ''' </summary>
    Private Function INSERT_() As Boolean

        INSERT_ = False
        ' Clears any earlier error so that the MsgErr at the end shows only this run's error.
        Err_.ClearErr()

        Dim cn As New SqlConnection(CnString)
        Dim Tr As SqlTransaction

        Dim cnt As Integer = 0
        Try
            cn.Open()
            ' Every data-layer object below is built with this same transaction and connection, so
            ' all the writes for all the rows stand or fall together.
            Tr = cn.BeginTransaction

            Dim TR_ChequeRecD_ As New TR_ChequeRecD(Tr, cn)
            Dim TR_ChequeRecH_ As New TR_ChequeRecH(Tr, cn)
            Dim TR_RecPayH_ As New TR_RecPayH(Tr, cn)

            ' cnt counts only rows that pass every step, and it is shown only if the whole loop
            ' commits. If no rows are selected, the transaction commits with no writes and no
            ' message is shown.
            For Each gv As GridEXSelectedItem In GridEX1.SelectedItems

                ' A RowID that is missing or not numeric becomes -1.
                Dim TR_ChequeRecH_ID As Long = WelmeviaValidation.Validating.GetNumericValue(gv.GetRow().Cells("RowID").Value, -1)
                ' The cheque's current state and holder are taken from the detail row that
                ' Get_Max_RowID returns for this header. If there is no such row, both stay -1 and
                ' none of the state checks below match.
                Dim TR_ChequeRecD_ID As Long = TR_ChequeRecD_.Get_Max_RowID(TR_ChequeRecH_ID)

                Dim Tbl_TR_ChequeRecD As DataTable = TR_ChequeRecD_.Select_By_RowID(TR_ChequeRecD_ID)
                Dim TR_Fix_ChequeRecAction_ID As Long = -1
                Dim GN_Person_ID As Long = -1
                If Tbl_TR_ChequeRecD.Rows.Count > 0 Then
                    TR_Fix_ChequeRecAction_ID = WelmeviaValidation.Validating.GetNumericValue(Tbl_TR_ChequeRecD.Rows(0).Item("TR_Fix_ChequeRecAction_ID"), -1)
                    GN_Person_ID = WelmeviaValidation.Validating.GetNumericValue(Tbl_TR_ChequeRecD.Rows(0).Item("GN_Person_ID"), -1)
                End If
                ' Each listed action state blocks the operation: the offending row is focused, its
                ' message is stored and the Try is left without committing. A cheque already in
                ' the Taken state is caught here too.
                If TR_Fix_ChequeRecAction_ID = Enums.TR_Fix_ChequeRecAction.Receiveable Then
                    Err_.ErrDesc = "چک انتخاب شده در وضعیت وصول نشده می باشد، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(gv.GetRow)
                    Exit Try
                ElseIf TR_Fix_ChequeRecAction_ID = Enums.TR_Fix_ChequeRecAction.Receipted Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ وصول شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(gv.GetRow)
                    Exit Try
                ElseIf TR_Fix_ChequeRecAction_ID = Enums.TR_Fix_ChequeRecAction.Bounced Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ برگشت خورده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(gv.GetRow)
                    Exit Try
                ElseIf TR_Fix_ChequeRecAction_ID = Enums.TR_Fix_ChequeRecAction.AccountPayed Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ به حساب خوابانده شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(gv.GetRow)
                    Exit Try
                ElseIf TR_Fix_ChequeRecAction_ID = Enums.TR_Fix_ChequeRecAction.Taken Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ استرداد شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(gv.GetRow)
                    Exit Try
                ElseIf TR_Fix_ChequeRecAction_ID = Enums.TR_Fix_ChequeRecAction.AccountReceipted Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ در حساب بانکی اعلام وصول شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(gv.GetRow)
                    Exit Try
                ElseIf TR_Fix_ChequeRecAction_ID = Enums.TR_Fix_ChequeRecAction.AccountBounced Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ در حساب بانکی برگشت خورده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(gv.GetRow)
                    Exit Try
                ElseIf TR_Fix_ChequeRecAction_ID = Enums.TR_Fix_ChequeRecAction.Returned Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ عودت داده شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(gv.GetRow)
                    Exit Try
                ElseIf TR_Fix_ChequeRecAction_ID = Enums.TR_Fix_ChequeRecAction.Burned Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ سوخت شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(gv.GetRow)
                    Exit Try
                End If

                '--------------------------------------------------------------------------------------------------------------
                If TR_RecPayH_Mode = True Then
                    ' In document mode, the header's source coffer, type and target person are
                    ' read once for each selected row. If the header row is missing, all three
                    ' stay -1.
                    Dim Tbl_TR_RecPayH As DataTable = TR_RecPayH_.Select_By_RowID(TR_RecPayH_ID_)
                    Dim TR_Coffer_ID_From As Long = -1
                    Dim TR_Fix_RecPayHType_ID As Integer = -1
                    Dim GN_Person_ID_To As Long = -1
                    If Tbl_TR_RecPayH.Rows.Count > 0 Then
                        TR_Coffer_ID_From = WelmeviaValidation.Validating.GetNumericValue(Tbl_TR_RecPayH.Rows(0).Item("TR_Coffer_ID_From"), -1)
                        TR_Fix_RecPayHType_ID = WelmeviaValidation.Validating.GetNumericValue(Tbl_TR_RecPayH.Rows(0).Item("TR_Fix_RecPayHType_ID"), -1)
                        GN_Person_ID_To = WelmeviaValidation.Validating.GetNumericValue(Tbl_TR_RecPayH.Rows(0).Item("GN_Person_ID_To"), -1)
                    End If


                    Dim TR_Coffer_ID As Long = -1
                    Dim Tbl_TR_ChequeRecH As DataTable = TR_ChequeRecH_.Select_By_RowID(TR_ChequeRecH_ID)
                    If Tbl_TR_ChequeRecH.Rows.Count > 0 Then
                        TR_Coffer_ID = WelmeviaValidation.Validating.GetNumericValue(Tbl_TR_ChequeRecH.Rows(0).Item("TR_Coffer_ID"), -1)
                    End If

                    ' The match checks run only for a Received header; Payed headers, and any
                    ' other type, skip them. Example: a cheque header in coffer 5 against a
                    ' receipt from coffer 7 is rejected, and so is a cheque whose latest holder is
                    ' person 12 when the receipt names person 9.
                    If TR_Fix_RecPayHType_ID = Enums.TR_Fix_RecPayType.Received Then
                        If TR_Coffer_ID <> TR_Coffer_ID_From Then
                            Err_.ErrDesc = "صندوق انتخاب شده با صندوق مربوط به رسید دریافت متفاوت می باشد" & vbCrLf & "امکان ادامه عملیات وجود ندارد"
                            GridEX1.MoveTo(gv.GetRow)
                            Exit Try
                        End If
                        If GN_Person_ID <> GN_Person_ID_To Then
                            Err_.ErrDesc = "پرداخت کننده انتخاب شده با پرداخت کننده مربوط به رسید دریافت متفاوت می باشد" & vbCrLf & "امکان ادامه عملیات وجود ندارد"
                            GridEX1.MoveTo(gv.GetRow)
                            Exit Try
                        End If
                    ElseIf TR_Fix_RecPayHType_ID = Enums.TR_Fix_RecPayType.Payed Then
                    End If
                End If
                '--------------------------------------------------------------------------------------------------------------


                Dim RowDesc As String = WelmeviaValidation.Validating.GetStringValue(gv.GetRow.Cells("RowDesc_D").Value, "")
                ' A fresh GUID is written with the new detail row so that its RowID can be found
                ' again once the insert has succeeded.
                Dim UniqueIdentifier As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                ' Writes the new detail row with action Taken, the form's date, the holder taken
                ' from the previous detail row, the grid row's description and the linked header
                ' id, which is -1 when the form is standalone.
                If TR_ChequeRecD_.Insert_(TR_ChequeRecH_ID, 1, -1, -1, Enums.TR_Fix_ChequeRecAction.Taken, ucFDate.Value, -1, -1, GN_Person_ID, RowDesc, TR_RecPayH_ID_, UniqueIdentifier) = False Then
                    GridEX1.MoveTo(gv.GetRow)
                    Exit Try
                End If
                Dim TR_ChequeRecD_ID_Insert As Long = ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("TR_ChequeRecD", UniqueIdentifier)

                '----------------------------------------------------------------------------------------------------
                ' Insert Into TR_RecPayD
                '----------------------------------------------------------------------------------------------------
                If TR_RecPayH_Mode Then
                    ' In document mode, the new detail row is attached to the header as a
                    ' cheque-type TR_RecPayD line, with its own GUID.
                    Dim TR_RecPayD_UniqueIdentifier As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString
                    Dim TR_RecPayD_ As New TR_RecPayD(Tr, cn)
                    If Not TR_RecPayD_.Insert_(Enums.TR_Fix_RecPayDType.Cheque, TR_RecPayH_ID_, TR_ChequeRecD_ID_Insert, "", TR_RecPayD_UniqueIdentifier) Then
                        GridEX1.MoveTo(gv.GetRow)
                        Exit Try
                    End If
                End If
                '----------------------------------------------------------------------------------------------------


                If TR_ChequeRecH_.Update_(TR_ChequeRecH_ID, Enums.TR_Fix_ChequeRecAction.Taken) = False Then
                    GridEX1.MoveTo(gv.GetRow)
                    Exit Try
                End If
                '-------------------------------------------------------------------------------
                Dim GN_AppSetting_ As New ERP_DatabaseLayer.General.GN_AppSetting
                ' The auto-document setting is read for each row; when it is off, no accounting
                ' entries are created.
                Dim IsAC_AutoDoc_TR As Boolean = GN_AppSetting_.Get_IsAC_AutoDoc_TR
                If IsAC_AutoDoc_TR Then
                    Dim AC_AutoDoc_ As New AC_AutoDoc(Tr, cn)

                    ' In document mode, the auto-document is built for the whole header with the
                    ' header's own date and auto-document type, and this happens again for each
                    ' selected cheque. Standalone use builds one for each new detail row with the
                    ' form's date. A failure in document mode does not move the grid to the row.
                    If TR_RecPayH_Mode Then
                        Dim RecPayH_FDate As String = TR_RecPayH_.Get_FDate(TR_RecPayH_ID_)
                        Dim AC_Fix_AutoDoc_ID As Integer = TR_RecPayH_.Get_AC_Fix_AutoDoc(TR_RecPayH_ID_)
                        If AC_AutoDoc_.Create_AutoDoc(TR_RecPayH_ID_, RecPayH_FDate, AC_Fix_AutoDoc_ID, Enums.GN_Fix_Systems.Treasury) = False Then
                            Exit Try
                        End If
                    Else
                        If AC_AutoDoc_.Create_AutoDoc(TR_ChequeRecD_ID_Insert, ucFDate.Value, Enums.AC_Fix_AutoDoc.TR_FrmNewChequeRecD, Enums.GN_Fix_Systems.Treasury) = False Then
                            GridEX1.MoveTo(gv.GetRow)
                            Exit Try
                        End If
                    End If
                End If
                '-------------------------------------------------------------------------------

                cnt += 1
            Next


            ' Reached only when every selected row has passed every step.
            Tr.Commit()
            INSERT_ = True


        Catch ex As Exception
            ' An exception's message replaces any stored error text, and the result stays False.
            Err_.ErrDesc = ex.Message
        Finally

        End Try

        ' Closes the connection on every path, whether the run committed or exited early.
        If cn.State = ConnectionState.Open Then cn.Close()
        Tr = Nothing
        cn = Nothing

        ' The count message appears only on a committed run that processed at least one row.
        If INSERT_ And cnt > 0 Then
            Msg.Info("تعداد " & cnt.ToString & " چک با موفقیت استرداد شد ")
        End If
        If INSERT_ = False Then
            Err_.MsgErr()
        End If

    End Function

    ''' <summary>
    ''' Loads the cheques offered for the operation, filtered by the combo's cheque type. In
    ''' document mode it also restricts them to the header's source coffer and to cheques whose
    ''' latest holder is the header's target person.
    ''' </summary>
    Private Sub Fill_Grid()

        Dim tmp_Cls As New TR_ChequeRecH
        Dim Tbl As New DataTable

        Dim tmp_where As String = ""

        Dim GN_Person_ID_ As Long = -1

        ' For example, a header with coffer 3 adds "AND (TR_Coffer_ID = 3)". A missing header
        ' leaves -1, which produces "AND (TR_Coffer_ID = -1)".
        If TR_RecPayH_Mode = True Then
            Dim TR_RecPayH_ As New TR_RecPayH
            Dim Tbl_TR_RecPayH As DataTable = TR_RecPayH_.Select_By_RowID(TR_RecPayH_ID_)
            Dim TR_Coffer_ID_From As Long = -1
            If Tbl_TR_RecPayH.Rows.Count > 0 Then
                TR_Coffer_ID_From = WelmeviaValidation.Validating.GetNumericValue(Tbl_TR_RecPayH.Rows(0).Item("TR_Coffer_ID_From"), -1)
                GN_Person_ID_ = WelmeviaValidation.Validating.GetNumericValue(Tbl_TR_RecPayH.Rows(0).Item("GN_Person_ID_To"), -1)
            End If

            tmp_where &= "AND (TR_Coffer_ID = " & TR_Coffer_ID_From & ")" & vbCrLf
            tmp_where &= vbCrLf
        End If

        Tbl = tmp_Cls.Select_For_Operation(cboTR_Fix_ChequeType.SelectedValue, "4", tmp_where)
        If TR_RecPayH_Mode = True Then
            '----------------------------------------------
            Dim Tbl_Final As DataTable = Tbl.Copy
            For i As Integer = 0 To Tbl_Final.Rows.Count - 1
                Dim TR_ChequeRecH_ID As Long = WelmeviaValidation.Validating.GetNumericValue(Tbl_Final.Rows(i).Item("RowID"), -1)
                '---------------------------------------------------------------
                Dim TR_ChequeRecD_ As New TR_ChequeRecD
                Dim TR_ChequeRecD_ID As Long = TR_ChequeRecD_.Get_Max_RowID(TR_ChequeRecH_ID)
                Dim Tbl_TR_ChequeRecD As DataTable = TR_ChequeRecD_.Select_By_RowID(TR_ChequeRecD_ID)
                ' A cheque with no detail row is kept, because there is no holder to compare
                ' against.
                If Tbl_TR_ChequeRecD.Rows.Count > 0 Then
                    Dim GN_Person_ID As Long = WelmeviaValidation.Validating.GetNumericValue(Tbl_TR_ChequeRecD.Rows(0).Item("GN_Person_ID"), -1)
                    If GN_Person_ID <> GN_Person_ID_ Then
                        Tbl.Rows(i).Delete()
                    End If
                End If
            Next
            '----------------------------------------------
        End If
        ' Binding replaces the previous data source, which also drops any earlier selection.
        GridEX1.DataSource = Tbl

    End Sub

    ''' <summary>
    ''' Fill_Grid runs before the selection flag is set and before the date is defaulted. The grid
    ''' therefore loads once, for whichever cheque type the combo selects first.
    ''' </summary>
    Private Sub FormLoadEvents()

        Fill_Combo()
        Call Fill_Grid()
        Is_Fill_Grid_On_ComboBox_Selection_Change = True

        lblTR_RecPayH_Desc.Text = ""
        ' In document mode the label names the header's document number, worded by receipt or
        ' payment type. Any other type leaves the label empty.
        If TR_RecPayH_Mode = True Then
            Dim TR_RecPayH_ As New TR_RecPayH
            Dim Tbl_TR_RecPayH As DataTable = TR_RecPayH_.Select_By_RowID(TR_RecPayH_ID_)

            Dim DocNo As String = ""
            Dim TR_Fix_RecPayType_ID As Integer = -1
            Dim TR_Coffer_ID_From As Long = -1
            Dim TR_Fix_RecPayHType_ID As Integer = -1
            Dim GN_Person_ID_To As Long = -1
            If Tbl_TR_RecPayH.Rows.Count > 0 Then
                DocNo = WelmeviaValidation.Validating.GetStringValue(Tbl_TR_RecPayH.Rows(0).Item("DocNo"), "")
                TR_Fix_RecPayType_ID = WelmeviaValidation.Validating.GetNumericValue(Tbl_TR_RecPayH.Rows(0).Item("TR_Fix_RecPayType_ID"), -1)
                TR_Coffer_ID_From = WelmeviaValidation.Validating.GetNumericValue(Tbl_TR_RecPayH.Rows(0).Item("TR_Coffer_ID_From"), -1)
                TR_Fix_RecPayHType_ID = WelmeviaValidation.Validating.GetNumericValue(Tbl_TR_RecPayH.Rows(0).Item("TR_Fix_RecPayHType_ID"), -1)
                GN_Person_ID_To = WelmeviaValidation.Validating.GetNumericValue(Tbl_TR_RecPayH.Rows(0).Item("GN_Person_ID_To"), -1)
            End If

            If TR_Fix_RecPayType_ID = Enums.TR_Fix_RecPayType.Received Then
                lblTR_RecPayH_Desc.Text = "مربوط به رسید دریافت شماره " & DocNo
            ElseIf TR_Fix_RecPayType_ID = Enums.TR_Fix_RecPayType.Payed Then
                lblTR_RecPayH_Desc.Text = "مربوط به اعلامیه پرداخت شماره " & DocNo
            End If

        End If



        '----------------------------------------------------------------------
        If FormMode_ = Enums.FrmNewEditModes.InsertMode Then
            ' In InsertMode the date defaults to today's Farsi date.
            ucFDate.Value = FarsiDate.strFarsiDate
        ElseIf FormMode_ = Enums.FrmNewEditModes.EditMode Then
        ElseIf FormMode_ = Enums.FrmNewEditModes.ReadMode Then
        End If

        ' Locks the current size as the minimum, so the user cannot shrink the window below it.
        Me.MinimumSize = Me.Size
        Call SetUserAccess()
        Call LoadSettings()

    End Sub

    ''' <summary>
    ''' Binds the cheque types, using RowID as the value passed to Fill_Grid and RowName as the
    ''' displayed text.
    ''' </summary>
    Private Sub Fill_Combo()
        Dim tbl As DataTable
        Dim tmp_Cls As New ERP_DatabaseLayer.Treasury.TR_Fix_ChequeType
        tbl = tmp_Cls.Select_All("")
        With cboTR_Fix_ChequeType
            .ValueMember = "RowID"
            .DisplayMember = "RowName"
            .DataSource = tbl
        End With
    End Sub

    Private Sub CLEAR_DATA_()

        Call Fill_Grid()

    End Sub

    ''' <summary>
    ''' Any exception from applying the grid style is swallowed, so styling problems never block the
    ''' form from loading.
    ''' </summary>
    Private Sub LoadSettings()
        Try

            Call ClsGeneral.SetDatagridviewStyle(GridEX1)

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Called on every close; the body is empty, so nothing is saved.
    ''' </summary>
    Private Sub SaveSettings()
        Try
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Called at the end of load; it currently sets no access rules.
    ''' </summary>
    Private Sub SetUserAccess()
    End Sub

End Class
