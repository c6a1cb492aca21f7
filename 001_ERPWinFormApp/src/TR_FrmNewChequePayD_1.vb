Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.Treasury
Imports WelmeviaLibrary
Imports System.Data.SqlClient

''' <summary>
''' Passes (clears) paid cheques: the first of the paid-cheque detail screens _1 to _4. It lists the
''' cheques still outstanding with their payee (issued, or handed over again after a refund), and
''' gives each selected cheque a Paid detail row, sets its header to Paid and, when automatic
''' vouchers are on, posts the clearing voucher (TR_ChequePayH_2, by the new detail RowID).
''' </summary>
Public Class TR_FrmNewChequePayD_1

    Public FormMode_ As FrmNewEditModes = FrmNewEditModes.NewMode
    Public CalledForm_ As Form = Nothing
    ''' <summary>
    ''' Stays False until the first load is done, so binding the combo does not fill the grid twice.
    ''' </summary>
    Private Is_Fill_Grid_On_ComboBox_Selection_Change As Boolean = False

    Private Sub btnExit_Click(sender As System.Object, e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub

    Private Sub ThisForm_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()
            Case Keys.F2
                btnSaveAndNew.PerformClick()
        End Select
    End Sub

    Private Sub ThisForm_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    Private Sub btnRefresh_Click(sender As System.Object, e As System.EventArgs) Handles btnRefresh.Click
        Fill_Grid()
    End Sub

    Private Sub cboTR_Fix_ChequeType_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cboTR_Fix_ChequeType.SelectedIndexChanged
        If Is_Fill_Grid_On_ComboBox_Selection_Change Then
            Fill_Grid()
        End If
    End Sub

    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If FormMode_ = Enums.FrmNewEditModes.NewMode Then
            If Not Functions.IsAccess(14004, True) Then Exit Sub
        End If

        If Not Validating_() Then Exit Sub

        If FormMode_ = Enums.FrmNewEditModes.NewMode Then
            If Not INSERT_() Then Exit Sub
        End If

        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            Fill_Grid()
        End If
    End Sub

    Private Function Validating_() As Boolean
        If Not General.GN_Validation.CanEdit(True) Then Return False

        If FarsiDate.Test_Date(ucFDate.Value) <> "" Then
            WelmeviaLibrary.Msg.Err(WelmeviaLibrary.FarsiDate.Test_Date(ucFDate.Value), "خطا")
            ucFDate.Focus()
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' All selected cheques are passed in one transaction: the first refusal or failed write leaves
    ''' before the commit, so none of them is kept, and the grid shows the cheque at fault.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim Res_ As Boolean = False
        Err_.ClearErr()
        Dim Cn As New SqlConnection(CnString)
        Dim Tr As SqlTransaction = Nothing
        Dim Cnt As Integer = 0
        Try
            Cn.Open()
            Tr = Cn.BeginTransaction

            Dim TR_ChequePayD_ As New TR_ChequePayD(Tr, Cn)
            Dim TR_ChequePayH_ As New TR_ChequePayH(Tr, Cn)
            Dim IsAC_AutoDoc_TR As Boolean = New GN_AppSetting().Get_IsAC_AutoDoc_TR()

            For Each rec_ As Janus.Windows.GridEX.GridEXSelectedItem In GridEX1.SelectedItems
                Dim TR_ChequePayH_RowID_ As Long = WelmeviaValidation.Validating.GetNumericValue(rec_.GetRow.Cells("RowID").Value, -1)
                ' The detail row with the highest RowID is the cheque's latest action; the new row
                ' carries its type, guaranty types, payee, due date and amount.
                Dim Dt_Last As DataTable = TR_ChequePayD_.Select_By_RowID(TR_ChequePayD_.Get_Max_RowID(TR_ChequePayH_RowID_))
                Dim TR_Fix_ChequePayAction_ID_ As Long = -1
                Dim GN_Person_ID_ As Long = -1
                Dim TR_Fix_ChequeType_ID_ As Integer = -1
                Dim TR_GuarantyType_ID_ As Long = -1
                Dim TR_GuarantyTypeObverse_ID_ As Long = -1
                Dim FDate2_ As String = ""
                Dim Tot_ As Decimal = 0
                If Dt_Last.Rows.Count > 0 Then
                    TR_Fix_ChequePayAction_ID_ = WelmeviaValidation.Validating.GetNumericValue(Dt_Last.Rows(0).Item("TR_Fix_ChequePayAction_ID"), -1)
                    GN_Person_ID_ = WelmeviaValidation.Validating.GetNumericValue(Dt_Last.Rows(0).Item("GN_Person_ID"), -1)
                    TR_Fix_ChequeType_ID_ = WelmeviaValidation.Validating.GetNumericValue(Dt_Last.Rows(0).Item("TR_Fix_ChequeType_ID"), -1)
                    TR_GuarantyType_ID_ = WelmeviaValidation.Validating.GetNumericValue(Dt_Last.Rows(0).Item("TR_GuarantyType_ID"), -1)
                    TR_GuarantyTypeObverse_ID_ = WelmeviaValidation.Validating.GetNumericValue(Dt_Last.Rows(0).Item("TR_GuarantyTypeObverse_ID"), -1)
                    FDate2_ = WelmeviaValidation.Validating.GetStringValue(Dt_Last.Rows(0).Item("FDate2"), "")
                    Tot_ = WelmeviaValidation.Validating.GetNumericValue(Dt_Last.Rows(0).Item("Tot"), -1)
                End If

                If TR_Fix_ChequePayAction_ID_ = ERP_Common.Enums.TR_Fix_ChequePayAction.Paid Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ پاس شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(rec_.GetRow)
                    Exit Try
                End If
                If TR_Fix_ChequePayAction_ID_ = ERP_Common.Enums.TR_Fix_ChequePayAction.Refund Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ استرداد شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(rec_.GetRow)
                    Exit Try
                End If
                If TR_Fix_ChequePayAction_ID_ = ERP_Common.Enums.TR_Fix_ChequePayAction.Cancel Then
                    Err_.ErrDesc = "چک انتخاب شده قبلآ ابطال شده است، امکان ادامه عملیات وجود ندارد"
                    GridEX1.MoveTo(rec_.GetRow)
                    Exit Try
                End If

                Dim RowDesc_D_ As String = WelmeviaValidation.Validating.GetStringValue(rec_.GetRow.Cells("RowDesc_D").Value, "")
                Dim UniqueIdentifier_ As String = Functions.Get_UniqueIdentifier().ToString
                If Not TR_ChequePayD_.Insert_(TR_Fix_ChequeType_ID_, TR_GuarantyType_ID_, TR_GuarantyTypeObverse_ID_, TR_ChequePayH_RowID_, ERP_Common.Enums.TR_Fix_ChequePayAction.Paid, GN_Person_ID_, ucFDate.Value, FDate2_, Tot_, RowDesc_D_, -1, UniqueIdentifier_) Then
                    GridEX1.MoveTo(rec_.GetRow)
                    Exit Try
                End If
                Dim TR_ChequePayD_RowID_ As Long = Functions.Get_RowID_By_UniqueIdentifier("TR_ChequePayD", UniqueIdentifier_)

                If Not TR_ChequePayH_.Update_(TR_ChequePayH_RowID_, ERP_Common.Enums.TR_Fix_ChequePayAction.Paid) Then
                    GridEX1.MoveTo(rec_.GetRow)
                    Exit Try
                End If

                If IsAC_AutoDoc_TR Then
                    Dim AC_AutoDoc_ As New ERP_DatabaseLayer.Accounting.AC_AutoDoc(Tr, Cn)
                    If Not AC_AutoDoc_.Create_AutoDoc(TR_ChequePayD_RowID_, ucFDate.Value, ERP_Common.Enums.AC_Fix_AutoDoc.TR_ChequePayH_2, ERP_Common.Enums.GN_Fix_Systems.TR) Then
                        GridEX1.MoveTo(rec_.GetRow)
                        Exit Try
                    End If
                End If
                Cnt += 1
            Next

            Tr.Commit()
            Res_ = True
        Catch Ex As Exception
            If Err_.ErrDesc = "" Then Err_.ErrDesc = Ex.Message
        End Try

        ' Closing the connection discards a transaction that was not committed.
        If Cn.State = ConnectionState.Open Then Cn.Close()

        If Res_ And Cnt > 0 Then
            WelmeviaLibrary.Msg.Info("تعداد " & Cnt.ToString & " چک با موفقیت پاس شد ")
        End If
        If Not Res_ Then
            PublicVariables.Err_.MsgErr()
        End If
        Return Res_
    End Function

    ''' <summary>
    ''' The cheques that can be passed: issued (1) or handed over again after a refund (5). A today
    ''' cheque (3) is posted to the bank balance when it is issued, so it is not listed.
    ''' </summary>
    Private Sub Fill_Grid()
        Dim TR_ChequePayH_ As New TR_ChequePayH
        GridEX1.DataSource = TR_ChequePayH_.Select_For_Operation(cboTR_Fix_ChequeType.SelectedValue, "1,5", "")
    End Sub

    Private Sub FormLoadEvents()
        Fill_Combo()
        Fill_Grid()
        Is_Fill_Grid_On_ComboBox_Selection_Change = True
        If FormMode_ = Enums.FrmNewEditModes.NewMode Then
            ucFDate.Value = FarsiDate.strFarsiDate
        End If
        Me.MinimumSize = Me.Size
        Try
            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Fill_Combo()
        Dim TR_Fix_ChequeType_ As New ERP_DatabaseLayer.Treasury.TR_Fix_ChequeType
        With cboTR_Fix_ChequeType
            .ValueMember = "RowID"
            .DisplayMember = "RowName"
            .DataSource = TR_Fix_ChequeType_.Select_All("")
        End With
    End Sub

End Class
