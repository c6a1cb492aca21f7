' Lets the user pick cheques from a grid and records a refund action for each one inside a single
' database transaction. On load, the cheque type combo is filled first, then the grid, and only
' after that can combo changes refill the grid. When the caller sets TR_RecPayH_Mode and
' TR_RecPayH_ID_, the grid is narrowed to the receipt header's coffer and person, and each refund
' is also attached to that header as a detail row. Saving runs the access and date checks and
' inserts the rows. It then refreshes a calling TR_FrmNewRecPayH grid and either closes the form
' or reloads the grid.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports ERP_DatabaseLayer.Treasury
Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.General.Functions
Imports ERP_DatabaseLayer

Public Class TR_FrmNewChequePayD_2

    ''' <summary>
    ''' Only NewMode performs an insert in SaveData. EditMode and ViewMode go straight to the
    ''' refresh and close-or-clear steps without writing anything.
    ''' </summary>
    Public FormMode_ As FrmNewEditModes = Enums.FrmNewEditModes.NewMode
    ''' <summary>
    ''' Optional opener. When it is a TR_FrmNewRecPayH that is still visible, its grid is refilled
    ''' after a successful save.
    ''' </summary>
    Public CalledForm_ As Form = Nothing
    ''' <summary>
    ''' Stays False until FormLoadEvents has filled the combo and the grid. This keeps the
    ''' SelectedIndexChanged events raised while the combo is being data bound from each starting a
    ''' grid query.
    ''' </summary>
    Private Is_Fill_Grid_On_ComboBox_Selection_Change As Boolean = False


    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExit.Click
        Close()
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' Escape closes the form and F2 saves without closing; F3 is caught but does nothing. While a
    ''' child control has focus, these keys reach this handler only if the form's KeyPreview is on.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()

            Case Keys.F2
                btnSaveAndNew.PerformClick()

            Case Keys.F3
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Turns Enter into Tab so the user moves to the next control. Suppressing the key press also
    ''' stops the Enter from reaching the focused control.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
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
    ''' Both must be set by the caller before the form loads, because FormLoadEvents and the first
    ''' Fill_Grid read them. TR_RecPayH_ID_ is passed to the detail insert even when Mode is False,
    ''' so it then goes in as -1.
    ''' </summary>
    Public TR_RecPayH_ID_ As Long = -1
    Public TR_RecPayH_Mode As Boolean = False

    ''' <summary>
    ''' IsCloseAfterSave_ chooses between closing and reloading the grid; btnSaveAndNew passes
    ''' False. The access check applies only in NewMode. A failed INSERT_ shows the Err_ message and
    ''' stops before the calling form is refreshed.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)

        If FormMode_ = FrmNewEditModes.NewMode Then
            If IsAccess(Enums.Accesses.TR_DL_CHEQUE_CASH_NEW, True) = False Then Exit Sub
        End If

        If Validating_() = False Then Exit Sub

        Select Case FormMode_
            Case FrmNewEditModes.NewMode
                If INSERT_()=True Then
                Else
                    Err_.MsgErr()
                    Exit Sub
                End If

            Case FrmNewEditModes.EditMode
        End Select

        If Not IsNothing(CalledForm_) Then
            If TypeOf CalledForm_ Is TR_FrmNewRecPayH Then
                Dim Form_ As TR_FrmNewRecPayH = DirectCast(CalledForm_, TR_FrmNewRecPayH)
                If Form_.Visible Then Form_.Fill_Grid()
            End If
        End If

        If IsCloseAfterSave_ Then
            Close()
        Else
            ' CLEAR_DATA_ only refills the grid from the database, so the combo choice and the
            ' date are kept for the next save.
            CLEAR_DATA_()
        End If
    End Sub

    ''' <summary>
    ''' Fails when GN_Validation.CanEdit refuses. It also fails when FarsiDate.Test_Date returns a
    ''' nonempty message for the date; that message is shown and focus moves to the date control.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim TR_ChequePayH_ As New ERP_DatabaseLayer.Treasury.TR_ChequePayH

        If General.GN_Validation.CanEdit(True) = False Then Return False


        If FarsiDate.Test_Date(ucFDate.Value) <> "" Then
            Msg.Err(FarsiDate.Test_Date(ucFDate.Value), "خطا")
            ucFDate.Focus()
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Works through every selected grid row inside one SqlTransaction that is committed only after
    ''' the loop ends, so either every selected cheque is refunded or none is. Any Exit Try jumps
    ''' straight to Finally, skipping Commit and leaving Completed_ False, and closing the
    ''' connection there discards the uncommitted work. With no rows selected, the empty transaction
    ''' commits and True is returned with no message.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim Completed_ As Boolean = False

        Err_.ClearErr()

        Dim ConnectSQL_ As SqlConnection
        ConnectSQL_ = New SqlConnection(CnString)

        Dim SelectedCount_ As Integer = 0

        Dim SQL_Transaction As SqlTransaction


        Try
            ConnectSQL_.Open()
            SQL_Transaction = ConnectSQL_.BeginTransaction

            ' All three data objects share the connection and transaction, so their reads and
            ' writes belong to the same unit of work.
            Dim TR_ChequePayD_ As New ERP_DatabaseLayer.Treasury.TR_ChequePayD(SQL_Transaction, ConnectSQL_)
            Dim TR_ChequePayH_ As New ERP_DatabaseLayer.Treasury.TR_ChequePayH(SQL_Transaction, ConnectSQL_)
            Dim TR_RecPayH_ As New ERP_DatabaseLayer.Treasury.TR_RecPayH(SQL_Transaction, ConnectSQL_)

            For Each Selected_ As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                SelectedCount_ = SelectedCount_ + 1

                ' The grid's RowID is the cheque header ID. The newest detail row of that header,
                ' found by Get_Max_RowID, supplies every OLD_ value passed to the new detail.
                Dim Selected_TR_ChequePayH_RowID As Long = CLng(GetNumericValue(Selected_.GetRow.Cells("RowID").Value, -1))
                Dim Max_TR_ChequePayD_RowID As Long = TR_ChequePayD_.Get_Max_RowID(Selected_TR_ChequePayH_RowID)

                Dim TempTable_ As DataTable = TR_ChequePayD_.Select_By_RowID(Max_TR_ChequePayD_RowID)

                Dim OLD_TR_Fix_ChequeAction_ID As Long = -1
                Dim Old_GN_Person_ID_From As Long = -1

                Dim OLD_TR_Fix_ChequeType_ID As Integer = -1
                Dim OLD_TR_GuarantyType_ID As Long = -1
                Dim OLD_TR_GuarantyTypeObverse_ID As Long = -1
                Dim OLD_FDate As String = ""
                Dim OLD_Amount As Decimal = 0

                ' When the header has no detail row, every OLD_ value keeps its -1 or empty
                ' default and those defaults are passed to Insert_. OLD_Amount starts at 0 but
                ' falls back to -1 when Tot is null.
                If TempTable_.Rows.Count > 0 Then

                    OLD_TR_Fix_ChequeAction_ID = CLng(GetNumericValue(TempTable_.Rows(0).Item("TR_Fix_ChequePayAction_ID"), -1))

                    Old_GN_Person_ID_From = CLng(GetNumericValue(TempTable_.Rows(0).Item("GN_Person_ID"), -1))

                    OLD_TR_Fix_ChequeType_ID = CInt(GetNumericValue(TempTable_.Rows(0).Item("TR_Fix_ChequeType_ID"), -1))

                    OLD_TR_GuarantyType_ID = CLng(GetNumericValue(TempTable_.Rows(0).Item("TR_GuarantyType_ID"), -1))
                    OLD_TR_GuarantyTypeObverse_ID = CLng(GetNumericValue(TempTable_.Rows(0).Item("TR_GuarantyTypeObverse_ID"), -1))

                    OLD_FDate = GetStringValue(TempTable_.Rows(0).Item("FDate2"), "")
                    OLD_Amount = GetNumericValue(TempTable_.Rows(0).Item("Tot"), -1)
                End If

                ' Latest action codes 2, 4 and 6 each stop the whole run with their own message
                ' and move the grid to the offending row. No cheque in the selection is saved in
                ' that case, even ones already processed in this loop.
                If OLD_TR_Fix_ChequeAction_ID = 2 Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ پاس شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(Selected_.GetRow)
                    Exit Try
                End If

                If OLD_TR_Fix_ChequeAction_ID = 4 Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ استرداد شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(Selected_.GetRow)
                    Exit Try
                End If

                If OLD_TR_Fix_ChequeAction_ID = 6 Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ ابطال شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(Selected_.GetRow)
                    Exit Try
                End If

                ' In receipt header mode the cheque must match a Receive header: the cheque
                ' header's TR_Coffer_ID must equal the header's TR_Coffer_ID_From, and the latest
                ' detail's person must equal GN_Person_ID_To. For example, a cheque in coffer 3
                ' against a header with coffer 5 stops the run. Other header types skip both
                ' checks, and the header is read again for every selected row.
                If TR_RecPayH_Mode = True Then
                    Dim RecPayH_Table_ As DataTable = TR_RecPayH_.Select_By_RowID(TR_RecPayH_ID_)

                    Dim RecPayH_GN_Person_ID_To As Long = -1
                    Dim RecPayH_TR_Coffer_ID_From As Long = -1
                    Dim RecPayH_TR_Fix_ChequePayAction_ID As Integer = -1

                    If RecPayH_Table_.Rows.Count > 0 Then
                        RecPayH_TR_Coffer_ID_From = CLng(GetNumericValue(RecPayH_Table_.Rows(0).Item("TR_Coffer_ID_From"), -1))
                        RecPayH_TR_Fix_ChequePayAction_ID = CInt(GetNumericValue(RecPayH_Table_.Rows(0).Item("TR_Fix_RecPayHType_ID"), -1))
                        RecPayH_GN_Person_ID_To = CLng(GetNumericValue(RecPayH_Table_.Rows(0).Item("GN_Person_ID_To"), -1))
                    End If

                    Dim Selected_TR_Coffer_ID_From As Long = -1
                    Dim TempTable_Select = TR_ChequePayH_.Select_By_RowID(Selected_TR_ChequePayH_RowID)
                    If TempTable_Select.Rows.Count > 0 Then
                        Selected_TR_Coffer_ID_From = CLng(GetNumericValue(TempTable_Select.Rows(0).Item("TR_Coffer_ID"), -1))
                    End If

                    Select Case RecPayH_TR_Fix_ChequePayAction_ID
                        Case Enums.TR_Fix_RecPayHType.Receive
                            If Selected_TR_Coffer_ID_From <> RecPayH_TR_Coffer_ID_From Then
                                Err_.ErrDesc = "صندوق انتخاب شده با صندوق مربوط به رسید دریافت متفاوت می باشد" & vbNewLine & _
                                "امکان ادامه عملیات وجود ندارد"
                                GridEX1.MoveTo(Selected_.GetRow)
                                Exit Try
                            End If
                            If Old_GN_Person_ID_From <> RecPayH_GN_Person_ID_To Then
                                Err_.ErrDesc = "پرداخت کننده انتخاب شده با پرداخت کننده مربوط به رسید دریافت متفاوت می باشد" & vbNewLine & _
                                "امکان ادامه عملیات وجود ندارد"
                                GridEX1.MoveTo(Selected_.GetRow)
                                Exit Try
                            End If

                        Case Else
                    End Select

                End If

                Dim Desc_ As String = GetStringValue(Selected_.GetRow().Cells("RowDesc_D").Value, "")
                ' A fresh GUID is stored with the new detail so that its generated RowID can be
                ' read back through Get_RowID_By_UniqueIdentifier after the insert.
                Dim GUID_ As String = Get_UniqueIdentifier().ToString

                ' The new detail repeats the latest detail's type, guaranty IDs, person, date and
                ' amount, and sets the action to Refund. It passes the form's date ahead of
                ' OLD_FDate, plus the row's RowDesc_D text and TR_RecPayH_ID_.
                If TR_ChequePayD_.Insert_(OLD_TR_Fix_ChequeType_ID, _
                                          OLD_TR_GuarantyType_ID, _
                                          OLD_TR_GuarantyTypeObverse_ID, _
                                          Selected_TR_ChequePayH_RowID, _
                                          Enums.TR_Fix_ChequePayAction.Refund, _
                                          Old_GN_Person_ID_From, _
                                          ucFDate.Value, OLD_FDate, OLD_Amount, Desc_, _
                                          TR_RecPayH_ID_, GUID_) = False Then

                    GridEX1.MoveTo(Selected_.GetRow)
                    Exit Try
                End If


                Dim ID_Created_ As Long = CLng(Get_RowID_By_UniqueIdentifier("TR_ChequePayD", GUID_))

                ' In receipt header mode the new cheque detail is also attached to the header as a
                ' PayToPerson detail, with ID_Created_ as its reference.
                If TR_RecPayH_Mode = True Then
                    Dim GUID_RecPayD_ As String = Get_UniqueIdentifier().ToString
                    Dim TR_RecPayD_ As New ERP_DatabaseLayer.Treasury.TR_RecPayD(SQL_Transaction, ConnectSQL_)

                    If TR_RecPayD_.Insert_(Enums.TR_Fix_RecPayDType.PayToPerson, _
                                           TR_RecPayH_ID_, _
                                           ID_Created_, _
                                           "", _
                                           GUID_RecPayD_) = False Then
                        GridEX1.MoveTo(Selected_.GetRow)
                        Exit Try
                    End If
                End If

                ' The header's action is set to Refund too, so the header carries the same action
                ' as its newest detail.
                If TR_ChequePayH_.Update_(Selected_TR_ChequePayH_RowID, _
                                         Enums.TR_Fix_ChequePayAction.Refund) = False Then
                    GridEX1.MoveTo(Selected_.GetRow)
                    Exit Try
                End If

                '##############ACCOUNTING########BEGIN####################
                Dim GN_AppSetting_ As New GN_AppSetting
                ' The setting is read through a GN_AppSetting created without the transaction. In
                ' receipt header mode, the accounting document is built for the header with the
                ' header's own date and document kind, once per selected cheque. Otherwise it is
                ' built for the new cheque detail with the form's date.
                Dim IsAC_AutoDoc_TR As Boolean = GN_AppSetting_.Get_IsAC_AutoDoc_TR()
                If IsAC_AutoDoc_TR Then
                    Dim AC_AutoDoc_ As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(SQL_Transaction, ConnectSQL_)

                    If TR_RecPayH_Mode = True Then
                        Dim O_FDate As String = TR_RecPayH_.Get_FDate(TR_RecPayH_ID_)
                        Dim O_AC_Fix_AutoDoc As Integer = TR_RecPayH_.Get_AC_Fix_AutoDoc(TR_RecPayH_ID_)
                        If AC_AutoDoc_.Create_AutoDoc(TR_RecPayH_ID_, _
                                                        O_FDate, _
                                                        CType(O_AC_Fix_AutoDoc, Enums.AC_Fix_AutoDoc), _
                                                        ERP_Common.Enums.GN_Fix_Systems.TR) = False Then
                            Exit Try
                        End If
                    Else
                        If AC_AutoDoc_.Create_AutoDoc(ID_Created_, _
                                                        ucFDate.Value, _
                                                        Enums.AC_Fix_AutoDoc.Treasury_ChequePayD_Refund, _
                                                        ERP_Common.Enums.GN_Fix_Systems.TR) = False Then
                            GridEX1.MoveTo(Selected_.GetRow)
                            Exit Try
                        End If
                    End If

                End If
                '##############ACCOUNTING########END######################

            Next


            ' Reached only when every selected row has passed; this is the single commit point.
            SQL_Transaction.Commit()
            Completed_ = True
            Exit Try

        Catch ex As Exception
            ' Any exception, including one thrown by Commit, leaves Completed_ False and puts its
            ' message in Err_ for SaveData to show.
            Err_.ErrDesc = ex.Message

        Finally
            If ConnectSQL_.State = ConnectionState.Open Then ConnectSQL_.Close()
            SQL_Transaction = Nothing
            ConnectSQL_ = Nothing
        End Try

        ' For example, three selected cheques that commit produce a message with the count 3.
        If Completed_ And SelectedCount_ > 0 Then Msg.Info("تعداد " & SelectedCount_.ToString & " چک با موفقیت استرداد شد ")

        Return Completed_
    End Function


    ''' <summary>
    ''' Loads cheque headers of the selected type through Select_For_Operation, using the action
    ''' list "1,5" and an extra SQL condition. In receipt header mode the condition limits rows to
    ''' the header's TR_Coffer_ID_From. Rows whose latest detail names a different person than
    ''' GN_Person_ID_To are then deleted, while rows with no detail row stay.
    ''' </summary>
    Private Sub Fill_Grid()
        Dim TR_ChequePayH_ As New TR_ChequePayH
        Dim dt_ As New DataTable

        Dim str_Condition As String = ""
        Dim Selected_GN_Person_ID As Long = -1

        If TR_RecPayH_Mode Then
            Dim TR_RecPayH_ As New ERP_DatabaseLayer.Treasury.TR_RecPayH
            Dim RecPayH_Table_ As DataTable = TR_RecPayH_.Select_By_RowID(TR_RecPayH_ID_)

            Dim RecPayH_TR_Coffer_ID_To As Long = -1
            If RecPayH_Table_.Rows.Count > 0 Then
                RecPayH_TR_Coffer_ID_To = CLng(GetNumericValue(RecPayH_Table_.Rows(0).Item("TR_Coffer_ID_From"), -1))
                Selected_GN_Person_ID = CLng(GetNumericValue(RecPayH_Table_.Rows(0).Item("GN_Person_ID_To"), -1))
            End If

            ' The coffer ID is a Long concatenated as digits. If the header is not found it stays
            ' -1, giving the condition TR_Coffer_ID = -1.
            str_Condition &= "AND (TR_Coffer_ID = " & RecPayH_TR_Coffer_ID_To & ")" & vbNewLine
            str_Condition &= vbNewLine

        End If

        dt_ = TR_ChequePayH_.Select_For_Operation(CType(cboTR_Fix_ChequeType.SelectedValue, Enums.TR_Fix_ChequeType), "1,5", str_Condition)

        If TR_RecPayH_Mode Then
            ' The loop reads each row from a copy and deletes the row at the same index in dt_,
            ' which relies on both tables keeping the same row order. Each row costs two queries
            ' to find its latest detail.
            Dim dt__ As DataTable = dt_.Copy()

            For I As Integer = 0 To dt__.Rows.Count - 1
                Dim ChequePayH_RowID As Long = CLng(GetNumericValue(dt__.Rows(I).Item("RowID"), -1))

                Dim TR_ChequePayD_ As New ERP_DatabaseLayer.Treasury.TR_ChequePayD
                Dim Max_TR_ChequePayD_RowID As Long = TR_ChequePayD_.Get_Max_RowID(ChequePayH_RowID)
                Dim ChequePayD_Table_ As DataTable = TR_ChequePayD_.Select_By_RowID(Max_TR_ChequePayD_RowID)

                If ChequePayD_Table_.Rows.Count > 0 Then
                    Dim GN_Person_ID As Long = CLng(GetNumericValue(ChequePayD_Table_.Rows(0).Item("GN_Person_ID"), -1))
                    If GN_Person_ID <> Selected_GN_Person_ID Then
                        dt_.Rows(I).Delete()
                    End If
                End If
            Next
        End If

        GridEX1.DataSource = dt_
    End Sub


    ''' <summary>
    ''' Order matters here. The combo must be bound before Fill_Grid reads its SelectedValue, and
    ''' the flag is raised only after the first fill. In receipt header mode, the label shows the
    ''' header's document number, worded by TR_Fix_RecPayType_ID; CofferExchange and unknown types
    ''' leave it empty.
    ''' </summary>
    Private Sub FormLoadEvents()
        Fill_Combo()
        Fill_Grid()
        Is_Fill_Grid_On_ComboBox_Selection_Change = True

        lblTR_RecPayH_Desc.Text = ""
        If TR_RecPayH_Mode Then
            Dim TR_RecPayH_ As New ERP_DatabaseLayer.Treasury.TR_RecPayH
            Dim RecPayH_Table_ As DataTable = TR_RecPayH_.Select_By_RowID(TR_RecPayH_ID_)
            Dim DocNo_ As String = ""
            Dim TR_Fix_RecPayType_ID As Integer = -1
            Dim TR_Coffer_ID_From As Long = -1
            Dim TR_Fix_RecPayHType_ID As Integer = -1
            Dim GN_Person_ID_To As Long = -1

            If RecPayH_Table_.Rows.Count > 0 Then
                DocNo_ = GetStringValue(RecPayH_Table_.Rows(0).Item("DocNo"), "")

                TR_Fix_RecPayType_ID = CInt(GetNumericValue(RecPayH_Table_.Rows(0).Item("TR_Fix_RecPayType_ID"), -1))
                TR_Coffer_ID_From = CLng(GetNumericValue(RecPayH_Table_.Rows(0).Item("TR_Coffer_ID_From"), -1))
                TR_Fix_RecPayHType_ID = CInt(GetNumericValue(RecPayH_Table_.Rows(0).Item("TR_Fix_RecPayHType_ID"), -1))
                GN_Person_ID_To = CLng(GetNumericValue(RecPayH_Table_.Rows(0).Item("GN_Person_ID_To"), -1))
            End If

            Select Case TR_Fix_RecPayType_ID
                Case Enums.TR_Fix_RecPayType.Receive
                    lblTR_RecPayH_Desc.Text = "مربوط به رسید دریافت شماره " & DocNo_

                Case Enums.TR_Fix_RecPayType.Issue
                    lblTR_RecPayH_Desc.Text = "مربوط به اعلامیه پرداخت شماره " & DocNo_

                Case Enums.TR_Fix_RecPayType.CofferExchange
            End Select

        End If

        Select Case FormMode_
            Case Enums.FrmNewEditModes.NewMode
                ' New mode starts with today's date from FarsiDate.strFarsiDate.
                ucFDate.Value = FarsiDate.strFarsiDate

            Case Enums.FrmNewEditModes.EditMode

            Case Enums.FrmNewEditModes.ViewMode
        End Select

        ' Fixes the loaded size as the minimum, so the form cannot shrink below its initial
        ' layout.
        MinimumSize = Size()
        SetUserAccess()
        LoadSettings()
    End Sub


    ''' <summary>
    ''' ValueMember and DisplayMember are set before DataSource, so SelectedValue yields the RowID
    ''' that Fill_Grid casts to TR_Fix_ChequeType.
    ''' </summary>
    Private Sub Fill_Combo()
        Dim TR_Fix_ChequeType_ As New ERP_DatabaseLayer.Treasury.TR_Fix_ChequeType
        Dim dt_ As DataTable = TR_Fix_ChequeType_.Select_All("")

        With cboTR_Fix_ChequeType
            .ValueMember = "RowID"
            .DisplayMember = "RowName"
            .DataSource = dt_
        End With
    End Sub

    Private Sub CLEAR_DATA_()
        Fill_Grid()
    End Sub

    ''' <summary>
    ''' Grid styling errors are swallowed so that a styling failure does not stop the form from
    ''' loading.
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

    ''' <summary>
    ''' Refills the grid on a type change only after loading has finished.
    ''' </summary>
    Private Sub cboTR_Fix_ChequeType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTR_Fix_ChequeType.SelectedIndexChanged
        If Is_Fill_Grid_On_ComboBox_Selection_Change Then Fill_Grid()
    End Sub
End Class
