' A Windows Forms dialog that adds, edits or views one purchase invoice type record (name,
' description, active flag) together with its account settings, which live in the embedded
' AC_ucAccountTreeForOtherParts1 control. On load, FormLoadEvents uses FormMode_ to set up the
' controls and, in Edit or View mode, fills them from the database for RowID_. Both save buttons
' go to SaveData. SaveData validates the input, then writes the record and the account settings in
' one SQL transaction. It then closes or clears the form and refreshes the selection form that
' opened it.
Imports ERP_Common

Public Class PR_FrmNewAccDocPatternType_InvoiceH

#Region "Public Properties"
    ''' <summary>
    ''' The caller must set this before the form is shown, because it is read only once, in the Load
    ''' handler.
    ''' </summary>
    Public FormMode_ As ERP_Common.Enums.FrmNewEditModes = Enums.FrmNewEditModes.Add
    ''' <summary>
    ''' Stays -1 in Add mode even after a save; the new row's id lives only inside INSERT_. The
    ''' uniqueness check passes it as the row to exclude.
    ''' </summary>
    Public RowID_ As Long = -1
    ''' <summary>
    ''' Only used to refresh a visible PR_FrmSelectAccDocPatternType_InvoiceH; any other form type
    ''' is ignored.
    ''' </summary>
    Public CalledForm_ As System.Windows.Forms.Form = Nothing
#End Region

#Region "Controls CLICK"

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub
    Private Sub btnSaveAndClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub

#End Region

#Region "Form Events"

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' PerformClick does nothing on a disabled button, so F2 has no effect in Edit mode and neither
    ''' F2 nor F3 saves in View mode.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                Me.btnExit.PerformClick()

            Case Keys.F2
                Me.btnSaveAndNew.PerformClick()

            Case Keys.F3
                Me.btnSaveAndClose.PerformClick()
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub


    ''' <summary>
    ''' Turns Enter into Tab so the user can move between fields; SuppressKeyPress stops the Enter
    ''' key itself from reaching the text box.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowName.KeyDown, txtRowDesc.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")

        End Select
    End Sub

#End Region

#Region "Save Data"
    ''' <summary>
    ''' If validation or the database write fails, the method exits before closing or clearing, so
    ''' the user's input stays on screen. The refresh of the calling form still runs after
    ''' Me.Close().
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Validating_() = False Then Exit Sub

        Select Case FormMode_
            Case Enums.FrmNewEditModes.Add

                If INSERT_() = False Then Exit Sub

            Case Enums.FrmNewEditModes.Edit

                If UPDATE_() = False Then Exit Sub

        End Select

        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If

        'Answering to the CalledForm 
        If IsNothing(CalledForm_) = False AndAlso TypeOf CalledForm_ Is PR_FrmSelectAccDocPatternType_InvoiceH Then
            Dim CalledForm As PR_FrmSelectAccDocPatternType_InvoiceH = CalledForm_
            If CalledForm.Visible Then
                CalledForm.Fill_Grid()
                ' Only an edited row is selected again; a new row's id is unknown here because
                ' RowID_ is still -1.
                If FormMode_ = Enums.FrmNewEditModes.Edit Then
                    CalledForm.GridEX1.Find(CalledForm.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Writes the trimmed, de-spaced and GetFarsi-normalised text back into the boxes, so the saved
    ''' values are the normalised ones. Each Exit Function returns the default False.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim ObjectDB_ As New ERP_DatabaseLayer.Purchase.PR_AccDocPatternType_InvoiceH
        '------------------------------------------------------------
        txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowName.Text.Trim)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)

        txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowName.Text)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)
        '------------------------------------------------------------
        If txtRowName.Text.Trim = "" Then
            WelmeviaLibrary.Msg.Err("نوع فاکتور خرید را وارد کنید", "خطا")
            txtRowName.Focus()
            Exit Function
        End If


        ' This check runs on its own object with no transaction, before INSERT_ or UPDATE_ opens
        ' one.
        If ObjectDB_.IsUnique_RowName(txtRowName.Text.Trim, RowID_) = False Then
            WelmeviaLibrary.Msg.Err("نام تکراری می باشد", "خطا")
            txtRowName.Focus()
            Exit Function
        End If

        Return True

    End Function

    ''' <summary>
    ''' The record insert and the account tree save share one connection and transaction, and Commit
    ''' is reached only when both succeed. After an Exit Try or an exception, the connection is
    ''' closed with the transaction uncommitted, and SQL Server rolls it back.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim Res_ As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()

        Dim Cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Try
            'Creating a new cn and Trans 
            Cn.Open()
            Dim Trans As SqlClient.SqlTransaction = Cn.BeginTransaction
            '-------------------------------------------------------------
            Dim ObjectDB_ As New ERP_DatabaseLayer.Purchase.PR_AccDocPatternType_InvoiceH(Trans, Cn)
            Dim UniqueIdentifier_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString
            '----------------------------------------------------
            If ObjectDB_.Insert_(txtRowName.Text, txtRowDesc.Text, UniqueIdentifier_) = False Then
                Exit Try
            End If

            ' Insert_ returns only a Boolean, so the new RowID is found through the GUID that was
            ' just stored. If the lookup yields nothing numeric, the id becomes -1 and the account
            ' tree is saved against -1.
            Dim MainTable_RowID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("PR_AccDocPatternType_InvoiceH", UniqueIdentifier_), -1)

            AC_ucAccountTreeForOtherParts1.OtherParts_RowID = MainTable_RowID
            If AC_ucAccountTreeForOtherParts1.Save_Data(Cn, Trans) = False Then
                Exit Try
            End If


            Trans.Commit()
            Res_ = True
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try

        If Cn.State = ConnectionState.Open Then Cn.Close()
        ' Err_ was cleared at the start, so the message shown comes from this call only; a False
        ' from Insert_ or Save_Data without an exception still shows it.
        If Res_ = False Then ERP_Common.PublicVariables.Err_.MsgErr()
        Return Res_
    End Function

    Private Function UPDATE_() As Boolean
        Dim Res_ As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()

        Dim Cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Try
            'Creating a new cn and Trans 
            Cn.Open()
            Dim Trans As SqlClient.SqlTransaction = Cn.BeginTransaction
            '-------------------------------------------------------------
            Dim ObjectDB_ As New ERP_DatabaseLayer.Purchase.PR_AccDocPatternType_InvoiceH(Trans, Cn)
            '----------------------------------------------------
            If ObjectDB_.Update_(RowID_, txtRowName.Text, txtRowDesc.Text, chkIsActive.Checked) = False Then
                Exit Try
            End If


            AC_ucAccountTreeForOtherParts1.OtherParts_RowID = RowID_
            If AC_ucAccountTreeForOtherParts1.Save_Data(Cn, Trans) = False Then
                Exit Try
            End If


            Trans.Commit()
            Res_ = True
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        If Cn.State = ConnectionState.Open Then Cn.Close()
        If Res_ = False Then ERP_Common.PublicVariables.Err_.MsgErr()
        Return Res_

    End Function

    'Fill data On the Form
    Private Sub SHOW_INFO_()
        Dim Res_ As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()

        Try
            Dim ObjectDB_ As New ERP_DatabaseLayer.Purchase.PR_AccDocPatternType_InvoiceH
            Dim Dt As New Data.DataTable
            Dt = ObjectDB_.Select_By_RowID(RowID_)

            If Dt.Rows.Count > 0 Then

                txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Dt.Rows(0).Item("RowName"), "")
                txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Dt.Rows(0).Item("RowDesc"), "")
                chkIsActive.Checked = WelmeviaLibrary.WelmeviaValidation.Validating.GetBooleanValue(Dt.Rows(0).Item("IsActive"), False)

            End If


            Res_ = True
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try

        If Res_ = False Then ERP_Common.PublicVariables.Err_.MsgErr()
    End Sub

#End Region

#Region "Form Handling"

    ''' <summary>
    ''' The account tree is given its category and row id only after the mode-specific setup. It
    ''' needs both before UserControl_Load.
    ''' </summary>
    Private Sub FormLoadEvents()
        '-----------------------
        txtRowName.MaxLength = 100
        txtRowDesc.MaxLength = 500

        Dim FormName As String = "نوع فاکتور خرید"
        Select Case FormMode_
            Case Enums.FrmNewEditModes.Add

                Me.Text = "افزودن " & FormName
                chkIsActive.Visible = False 'Because we don't want Let the user to Inactive on the ADD

                AC_ucAccountTreeForOtherParts1.AllowEditInGrid = True

            Case Enums.FrmNewEditModes.Edit

                Me.Text = "ویرایش " & FormName
                ' Only Save and Close is offered when editing, so an edit always ends by closing
                ' the form.
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True
                SHOW_INFO_()

                AC_ucAccountTreeForOtherParts1.AllowEditInGrid = True

            Case Enums.FrmNewEditModes.View

                Me.Text = "مشاهده " & FormName
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False

                chkIsActive.Visible = True

                txtRowName.ReadOnly = True
                txtRowName.BackColor = SystemColors.Info
                txtRowName.TabStop = False

                txtRowDesc.ReadOnly = True
                txtRowDesc.BackColor = SystemColors.Info
                txtRowDesc.TabStop = False

                chkIsActive.Enabled = False

                SHOW_INFO_()

                AC_ucAccountTreeForOtherParts1.AllowEditInGrid = False
        End Select

        '--------------------------
        With AC_ucAccountTreeForOtherParts1
            .AC_Fix_AutoDocAccountTypeCategory_ID = Enums.AC_Fix_AutoDocAccountTypeCategory.PR_InvoiceH_Type
            .OtherParts_RowID = RowID_
            .UserControl_Load()
        End With
        '--------------------------


        Me.MinimumSize = Me.Size 'Tricky Way to Set The Minimum Size Of the Form :) 
        SetUserAccess()
        '-----------------------------
        LoadSettings()
    End Sub

    ''' <summary>
    ''' chkIsActive is not reset here; in Add mode, the only mode with Save and New, it is hidden.
    ''' Passing RowID_ (-1 in Add mode) reloads the account tree for a fresh entry.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtRowName.Text = ""
        txtRowDesc.Text = ""
        '--------------------------
        AC_ucAccountTreeForOtherParts1.OtherParts_RowID = RowID_
        AC_ucAccountTreeForOtherParts1.UserControl_Load()
        '--------------------------
        txtRowName.Focus()
    End Sub

    Private Sub LoadSettings()
        Try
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
