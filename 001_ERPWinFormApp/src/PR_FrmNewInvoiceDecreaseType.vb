' Provides the dialog for adding, editing or viewing one purchase-invoice decrease type, made of a
' name, a description and an active flag, along with its account settings held in an embedded
' account-tree control. On load the form sets up its controls by FormMode_, reads the existing row
' in Edit or View, and loads the account control for RowID_. Saving cleans and validates the text
' boxes, then writes the row and the account details in one SQL transaction so both are committed
' together. After a successful save the form closes or clears, and refreshes the calling selection
' form's grid while that form is still visible.
Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer.General.Functions
Imports Janus.Windows.GridEX
Imports WelmeviaLibrary.WelmeviaValidation
Imports System.Data.SqlClient
Imports ERP_DatabaseLayer.Purchase
Imports ERP_Common.PublicVariables

Public Class PR_FrmNewInvoiceDecreaseType

    '*********  Public Variables ******************
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.Insert
    ''' <summary>
    ''' -1 means no stored row. Load reads this value, so in Edit or View the caller must set it
    ''' before the form is shown.
    ''' </summary>
    Public RowID_ As Long = -1
    ''' <summary>
    ''' Only a PR_FrmSelectInvoiceDecreaseType caller is refreshed after saving. Any other form set
    ''' here is ignored.
    ''' </summary>
    Public CalledForm_ As Form = Nothing

    '*********************************************************************************
    '*********************************************************************************
    '*********************************************************************************

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' Shortcuts go through PerformClick, so they run the button handlers. A disabled button does
    ''' not raise Click, so in View mode F2 and F3 do nothing.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape : btnExit.PerformClick()
            Case Keys.F2 : btnSaveAndNew.PerformClick()
            Case Keys.F3 : btnSaveAndClose.PerformClick()
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowName.KeyDown, txtRowDesc.KeyDown
        Select Case e.KeyCode

            ' Enter is swallowed and a Tab is sent instead, which moves focus to the next control
            ' in tab order.
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")

        End Select
    End Sub

    ''' <summary>
    ''' Validation comes first, and a failed write returns before closing, clearing or refreshing.
    ''' The form is then left as it was, with the error already shown.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If (Not Validating_()) Then Exit Sub

        Select Case FormMode_
            Case Enums.FrmNewEditModes.Insert
                If Not INSERT_() Then Exit Sub

            Case Enums.FrmNewEditModes.Edit
                If Not UPDATE_() Then Exit Sub

        End Select

        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            ' Save and New keeps the form open, empties the text boxes and reloads the account
            ' control for the next entry.
            CLEAR_DATA_()
        End If

        'Calling Parentform
        '--------------------
        If Not IsNothing(Me.CalledForm_) Then
            ' The refresh runs after Me.Close as well, because Close does not stop this method.
            ' Visible guards against refilling a hidden caller.
            If TypeOf (Me.CalledForm_) Is PR_FrmSelectInvoiceDecreaseType Then
                With CType(Me.CalledForm_, PR_FrmSelectInvoiceDecreaseType)
                    If .Visible Then
                        .Fill_Grid()

                        If FormMode_ = Enums.FrmNewEditModes.Edit Then
                            ' After an edit the caller's grid is moved back to the edited row by
                            ' matching its RowID column against RowID_.
                            .GridEX1.Find(.GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, RowID_, -1, 1)
                        End If

                    End If
                End With
            End If
        End If
    End Sub

    Private Function Validating_() As Boolean
        Dim InvoiceDecreaseType_Db = New ERP_DatabaseLayer.Purchase.PR_InvoiceDecreaseType

        ' Cleaned values are written back into the text boxes, so the user sees exactly what will
        ' be checked and stored. Extra blanks are removed before the GetFarsi conversion.
        txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowName.Text.Trim)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)
        txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowName.Text)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)

        ' An empty name shows an error and puts focus on the name box.
        If txtRowName.Text.Trim = "" Then
            WelmeviaLibrary.Msg.Err("نوع کسورات فاکتور خرید را وارد کنید", "خطا")
            txtRowName.Focus()
            Return False
        End If

        ' The uniqueness check receives RowID_ together with the cleaned name. A duplicate blocks
        ' the save.
        If Not InvoiceDecreaseType_Db.IsUnique_RowName(txtRowName.Text.Trim, RowID_) Then
            WelmeviaLibrary.Msg.Err("نام تکراری می باشد", "خطا")
            txtRowName.Focus()
            Return False
        End If

        Return True
    End Function

    Private Function INSERT_() As Boolean
        Dim obj_con As SqlConnection
        Dim obj_trans As SqlTransaction
        Dim ReturnValue As Boolean = False

        ' The shared error holder is cleared so that a message shown at the end belongs to this
        ' call only.
        Err_.ClearErr()
        obj_con = New SqlConnection(CnString)

        Try

            'Create Connection
            obj_con.Open()
            ' The row insert and the account save share this transaction. Nothing is committed
            ' unless both succeed.
            obj_trans = obj_con.BeginTransaction
            Dim InvoiceDecreaseType_Db = New ERP_DatabaseLayer.Purchase.PR_InvoiceDecreaseType(obj_trans, obj_con)


            'Inserting Records
            Dim DALC_UniqueRowGuid As String = Get_UniqueIdentifier.ToString
            If Not InvoiceDecreaseType_Db.Insert_(txtRowName.Text, txtRowDesc.Text, DALC_UniqueRowGuid) Then
                GoTo err_
            End If

            ' If the lookup does not give a number, -1 is passed as the fallback and then becomes
            ' the account control's row ID.
            Dim DALC_MaxRowID As Long = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Get_RowID_By_UniqueIdentifier("PR_InvoiceDecreaseType", DALC_UniqueRowGuid), -1D))

            'Account Details 
            '----------------------------------
            Me.AC_ucAccountTreeForOtherParts1.OtherParts_RowID = DALC_MaxRowID
            If Not Me.AC_ucAccountTreeForOtherParts1.Save_Data(obj_con, obj_trans) Then
                GoTo err_
            End If

            ' Commit is reached only after both steps succeed. Every failure path jumps past it,
            ' so ReturnValue stays False.
            obj_trans.Commit()
            ReturnValue = True

err_:
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try

        ' The connection is closed whether or not the save worked. Any transaction that was never
        ' committed ends with it.
        If obj_con.State = ConnectionState.Open Then
            obj_con.Close()
        End If

        ' The error is reported here, once, after cleanup.
        If Not ReturnValue Then Err_.MsgErr()
        Return ReturnValue
    End Function

    Private Function UPDATE_() As Boolean
        Dim obj_con As SqlConnection
        Dim ReturnValue As Boolean = False

        Err_.ClearErr()
        obj_con = New SqlConnection(CnString)

        Try

            'Create Connection
            obj_con.Open()
            ' The active flag is sent only on update. In Insert mode the checkbox is hidden.
            Dim obj_trans As SqlTransaction = obj_con.BeginTransaction
            Dim InvoiceDecreaseType_Db = New ERP_DatabaseLayer.Purchase.PR_InvoiceDecreaseType(obj_trans, obj_con)

            'Update Records
            If Not InvoiceDecreaseType_Db.Update_(RowID_, txtRowName.Text, txtRowDesc.Text, chkIsActive.Checked) Then
                GoTo err_
            End If

            'Account Details 
            '----------------------------------
            Me.AC_ucAccountTreeForOtherParts1.OtherParts_RowID = RowID_
            If Not Me.AC_ucAccountTreeForOtherParts1.Save_Data(obj_con, obj_trans) Then
                GoTo err_
            End If

            obj_trans.Commit()
            ReturnValue = True

err_:
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try

        If obj_con.State = ConnectionState.Open Then
            obj_con.Close()
        End If

        If Not ReturnValue Then Err_.MsgErr()
        Return ReturnValue
    End Function

    ''' <summary>
    ''' Fills the text boxes and the checkbox from the stored row. If no row matches RowID_, the
    ''' controls keep their current values and no error is shown.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim ReturnValue As Boolean = False
        Err_.ClearErr()

        Try
            Dim InvoiceDecreaseType_Db = New ERP_DatabaseLayer.Purchase.PR_InvoiceDecreaseType
            Dim dt As New DataTable
            dt = InvoiceDecreaseType_Db.Select_By_RowID(RowID_)
            If dt.Rows.Count > 0 Then
                txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowName"), "")
                txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowDesc"), "")
                chkIsActive.Checked = WelmeviaLibrary.WelmeviaValidation.Validating.GetBooleanValue(dt.Rows(0).Item("IsActive"), False)
            End If
            ReturnValue = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try

        If Not ReturnValue Then Err_.MsgErr()
    End Sub

    Private Sub FormLoadEvents()

        'Init Form
        '-------------
        txtRowName.MaxLength = 100
        txtRowDesc.MaxLength = 500
        Dim FormTitleHelper_ As String = "نوع کسورات فاکتور خرید"
        ' Each mode sets the title, which buttons work, whether the checkbox shows, and whether
        ' the account grid can be edited. Edit and View load the stored values first.
        Select Case FormMode_
            Case Enums.FrmNewEditModes.Insert
                Me.Text = "افزودن " & FormTitleHelper_
                chkIsActive.Visible = False
                AC_ucAccountTreeForOtherParts1.AllowEditInGrid = True

            Case Enums.FrmNewEditModes.Edit
                Me.Text = "ویرایش " & FormTitleHelper_
                ' With Save and New disabled, an edit can only end by closing the form.
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True
                SHOW_INFO_()
                AC_ucAccountTreeForOtherParts1.AllowEditInGrid = True

            Case Enums.FrmNewEditModes.View
                Me.Text = "مشاهده " & FormTitleHelper_
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True
                ' View mode makes the fields read-only, gives them the Info colour and takes them
                ' out of the tab order.
                txtRowName.ReadOnly = True : txtRowName.BackColor = System.Drawing.SystemColors.Info : txtRowName.TabStop = False
                txtRowDesc.ReadOnly = True : txtRowDesc.BackColor = System.Drawing.SystemColors.Info : txtRowDesc.TabStop = False
                chkIsActive.Enabled = False
                SHOW_INFO_()
                AC_ucAccountTreeForOtherParts1.AllowEditInGrid = False
            Case Else

        End Select

        ' The account control needs its category and row ID set before UserControl_Load. It is
        ' configured after SHOW_INFO_ so it loads for the same RowID_.
        With AC_ucAccountTreeForOtherParts1
            .AC_Fix_AutoDocAccountTypeCategory_ID = AC_Fix_AutoDocAccountTypeCategory.PR_InvoiceDecreaseType
            .OtherParts_RowID = RowID_
            .UserControl_Load()
        End With

        ' The window cannot be made smaller than its designed size.
        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()

    End Sub

    Private Sub CLEAR_DATA_()
        txtRowName.Text = "" : txtRowDesc.Text = ""
        ' INSERT_ does not change RowID_, so the account control reloads with the value the form
        ' was opened with (-1 by default).
        AC_ucAccountTreeForOtherParts1.OtherParts_RowID = Me.RowID_
        AC_ucAccountTreeForOtherParts1.UserControl_Load()
        Me.txtRowName.Focus()
    End Sub

    ''' <summary>
    ''' Runs at the end of FormLoadEvents, as SaveSettings does on closing. Both bodies are empty,
    ''' so neither has any effect.
    ''' </summary>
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

    ''' <summary>
    ''' Called during load, after the account control is set up. It has no body.
    ''' </summary>
    Private Sub SetUserAccess()

    End Sub


End Class
