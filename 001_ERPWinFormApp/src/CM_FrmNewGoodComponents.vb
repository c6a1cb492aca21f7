''' <summary>
''' Dialog for adding, editing or viewing one component line of a composite good: the parent good id
''' comes from the caller, and the component good is picked through a lookup dialog. FormMode_ is
''' set before the form loads and drives everything after it. It decides the caption, which controls
''' stay usable, whether the stored row is loaded, and how the unit lookup is filtered. Saving runs
''' Validating_ first, then INSERT_ or UPDATE_, each in its own connection and transaction. After
''' that the form either clears itself for another entry or closes. When the caller is a
''' CM_FrmNewGood form that is still visible, its component grid is then refreshed.
''' </summary>
Public Class CM_FrmNewGoodComponents
    Public FormMode_ As ERP_Common.Enums.FrmNewEditModes = ERP_Common.Enums.FrmNewEditModes.Insert
    ''' <summary>
    ''' Id of the component row being edited or viewed; it stays -1 in Insert mode, so the caller's
    ''' grid is only searched for it after an update.
    ''' </summary>
    Public RowID_ As Long = -1
    ''' <summary>
    ''' When this is a visible CM_FrmNewGood, it is refreshed after every successful save; any other
    ''' form or Nothing is ignored.
    ''' </summary>
    Public CalledForm_ As Form = Nothing
    ''' <summary>
    ''' Parent good that the component belongs to. It is sent on insert, and SHOW_INFO_ overwrites
    ''' it from the stored row.
    ''' </summary>
    Public CM_Good_ID_ As Long = -1
    ''' <summary>
    ''' Good chosen as the component, -1 when none is chosen. The unit lookup's measure-group
    ''' filter, the uniqueness check and the type check all depend on it.
    ''' </summary>
    Dim CM_Good_ID_Component_ As Long = -1
    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    Private Sub btnSaveAndNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub
    Private Sub btnSaveAndClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        SaveSettings()
    End Sub
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            ' Esc, F2 and F3 go through PerformClick, so a button that the current mode disabled
            ' does nothing.
            Case Keys.Escape : btnExit.PerformClick()
            Case Keys.F2 : btnSaveAndNew.PerformClick()
            Case Keys.F3 : btnSaveAndClose.PerformClick()
        End Select
    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowDesc.KeyDown, txtComponentQuantity.KeyDown, txtCM_Good_ID_N.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter moves focus to the next control instead of reaching the text box.
                ' Suppressing the key press keeps it from typing anything or beeping.
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
            Case Else
        End Select
    End Sub
    Private Sub btnSelect_CM_Good_Click(sender As Object, e As EventArgs) Handles btnSelect_CM_Good.Click
        Try

            Dim CM_FrmReturnGood_ As New CM_FrmReturnGood
            With CM_FrmReturnGood_
                .FilterGoods_ = 1
                .ShowDialog()

                If .IsSelected = True Then
                    Me.CM_Good_ID_Component_ = .ReturnRowID

                    ' The allowed units depend on the measure group of the chosen good, so the old
                    ' unit is cleared and the filter rebuilt before a new unit can be picked.
                    Me.ucfCM_MeasureUnit.ID = -1
                    Set_ucf_Properties_ucfCM_MeasureUnit()

                    Dim CM_Good_ As New ERP_DatabaseLayer.CommodityManagement.CM_Good
                    Dim CM_Good_Tbl As DataTable = CM_Good_.Select_By_RowID(Me.CM_Good_ID_Component_)
                    If CM_Good_Tbl.Rows.Count > 0 Then
                        Me.txtCM_Good_ID_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(CM_Good_Tbl.Rows(0).Item("RowName"), "")
                    End If
                    Me.txtComponentQuantity.Focus()

                End If
                ' Dispose runs only when ShowDialog returns normally; an exception jumps straight
                ' to the error message.
                .Dispose()
            End With

        Catch ex As Exception
            WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
        End Try
    End Sub
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        ' Any failed check or failed database call leaves the form open with its data untouched.
        If Validating_() = False Then Exit Sub
        Select Case FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.Insert : If INSERT_() = False Then Exit Sub
            Case ERP_Common.Enums.FrmNewEditModes.Update : If UPDATE_() = False Then Exit Sub
            Case Else
        End Select
        If IsCloseAfterSave_ = True Then
            ' Close raises FormClosing, which runs SaveSettings, and execution then goes on to
            ' refresh the caller below.
            Me.Close()
        Else
            ' Only the component fields are cleared. CM_Good_ID_ stays, so the next entry belongs
            ' to the same parent good.
            CLEAR_DATA_()

        End If
        If IsNothing(CalledForm_) = False AndAlso TypeOf CalledForm_ Is CM_FrmNewGood Then
            Dim frm As CM_FrmNewGood = CalledForm_
            If frm.Visible = True Then
                frm.Fill_Grid_CM_GoodComponents()
                If FormMode_ = ERP_Common.Enums.FrmNewEditModes.Update Then
                    ' After an update the edited row is located in the refreshed grid by its
                    ' RowID; new rows have no RowID here to search for.
                    frm.GridEX_CM_GoodComponents.Find(frm.GridEX_CM_GoodComponents.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, Me.RowID_, -1, 1)
                End If
            End If
        End If
    End Sub
    Private Function Validating_() As Boolean
        Dim ErrorMsg As String

        Dim CM_GoodComponents_ As New ERP_DatabaseLayer.CommodityManagement.CM_GoodComponents
        Dim CM_GoodCodes_ As New ERP_DatabaseLayer.CommodityManagement.CM_GoodCodes
        Dim CM_Good_ As New ERP_DatabaseLayer.CommodityManagement.CM_Good
        Dim CM_MeasureConvert_ As New ERP_DatabaseLayer.CommodityManagement.CM_MeasureConvert

        ' Inputs are normalized before the checks so that the saved text matches what was
        ' validated.
        Me.txtComponentQuantity.Text = Me.txtComponentQuantity.Text.Trim
        Me.txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtRowDesc.Text.Trim)
        Me.txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(Me.txtRowDesc.Text)


        ' Checks run in a fixed order and stop at the first failure, focusing the control to fix.
        ' Blank quantity is tested before IsNumeric, and IsNumeric before CDec, so CDec never sees
        ' text it cannot convert.
        If Me.txtCM_Good_ID_N.Text.Trim = "" Then
            WelmeviaLibrary.Msg.Err("کالا را انتخاب کنید", "خطا")
            Me.txtCM_Good_ID_N.Focus()
            Return False
        End If
        If Me.txtComponentQuantity.Text.Trim = "" Then
            WelmeviaLibrary.Msg.Err("مقدار را وارد کنید", "خطا")
            Me.txtComponentQuantity.Focus()
            Return False
        End If
        If IsNumeric(Me.txtComponentQuantity.Text) = False Then
            WelmeviaLibrary.Msg.Err("مقدار صحیح نمی باشد", "خطا")
            Me.txtComponentQuantity.Focus()
            Return False
        End If
        ' Zero and negative quantities are rejected, so "0" fails here even though it is numeric.
        If CDec(Me.txtComponentQuantity.Text) <= 0 Then
            WelmeviaLibrary.Msg.Err("مقدار صحیح نمی باشد", "خطا")
            Me.txtComponentQuantity.Focus()
            Return False
        End If

        If Me.ucfCM_MeasureUnit.ReturnId = -1 Then
            WelmeviaLibrary.Msg.Err("واحد اندازه گیری را انتخاب کنید", "خطا")
            Me.ucfCM_MeasureUnit.Focus()
            Return False
        End If

        ' Receives the parent good, the component good and the row id. In Insert mode the row id
        ' is -1.
        If CM_GoodComponents_.IsUnique_CM_Good_ID_Component(Me.CM_Good_ID_Component_, Me.CM_Good_ID_, Me.RowID_) = False Then
            WelmeviaLibrary.Msg.Err("کالای انتخاب شده تکراری می باشد", "خطا")
            Me.btnSelect_CM_Good.Focus()
            Return False
        End If

        ' A component good whose type id comes back as 2 is refused.
        If CM_Good_.Get_CM_Fix_GoodType1_ID(Me.CM_Good_ID_Component_) = 2 Then
            WelmeviaLibrary.Msg.Err("کالای انتخاب شده از نوع مجموعه کالا می باشد" & vbCrLf & "امکان ادامه عملیات وجود ندارد", "خطا")
            Me.btnSelect_CM_Good.Focus()
            Return False
        End If

        Dim CM_MeasureUnit_ID_Main As Integer = CM_Good_.Get_CM_MeasureUnit_ID_Main(Me.CM_Good_ID_Component_)
        Dim CM_MeasureUnit_ID_Main_N As String = CM_Good_.Get_CM_MeasureUnit_ID_Main_N(Me.CM_Good_ID_Component_)

        ' A unit other than the good's main unit needs conversion ratios in both directions.
        ' Example: unit A with main unit M passes only if both A→M and M→A exist; if only A→M is
        ' defined, the second check fails and names "M to A" in the message.
        If Me.ucfCM_MeasureUnit.ReturnId <> CM_MeasureUnit_ID_Main Then
            If CM_MeasureConvert_.IsExist_(Me.ucfCM_MeasureUnit.ReturnId, CM_MeasureUnit_ID_Main) = False Then
                ErrorMsg = ""
                ErrorMsg &= "در قسمت تبدیل اندازه ها نسبت تبدیل" & vbCrLf
                ErrorMsg &= Me.ucfCM_MeasureUnit.ReturnDesc & " به " & CM_MeasureUnit_ID_Main_N & vbCrLf
                ErrorMsg &= "تعریف نشده است"
                WelmeviaLibrary.Msg.Err(ErrorMsg, "خطا")
                Me.ucfCM_MeasureUnit.Focus()
                Return False
            End If
            If CM_MeasureConvert_.IsExist_(CM_MeasureUnit_ID_Main, Me.ucfCM_MeasureUnit.ReturnId) = False Then
                ErrorMsg = ""
                ErrorMsg &= "در قسمت تبدیل اندازه ها نسبت تبدیل" & vbCrLf
                ErrorMsg &= CM_MeasureUnit_ID_Main_N & " به " & Me.ucfCM_MeasureUnit.ReturnDesc & vbCrLf
                ErrorMsg &= "تعریف نشده است"
                WelmeviaLibrary.Msg.Err(ErrorMsg, "خطا")
                Me.ucfCM_MeasureUnit.Focus()
                Return False
            End If
        End If

        Return True
    End Function
    Private Function INSERT_() As Boolean
        Dim IsSuccess As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()
        ' A fresh connection per save. The Insert_ call and its commit share one transaction.
        Dim CN As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Try
            CN.Open()
            Dim TR As SqlClient.SqlTransaction = CN.BeginTransaction
            Dim CM_GoodComponents_ As New ERP_DatabaseLayer.CommodityManagement.CM_GoodComponents(TR, CN)

            ' A new unique identifier is generated for every inserted row and passed to Insert_.
            Dim UniqueIdentifier_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString

            ' The quantity goes to the data layer as text; Validating_ has already checked that it
            ' parses as a positive decimal.
            If CM_GoodComponents_.Insert_(Me.CM_Good_ID_, Me.CM_Good_ID_Component_, Me.ucfCM_MeasureUnit.ReturnId _
                                          , Me.txtComponentQuantity.Text, Me.txtRowDesc.Text, UniqueIdentifier_) = False Then
                ' A False result skips the commit, so nothing from this call is committed, and
                ' IsSuccess stays False.
                Exit Try
            End If
            TR.Commit()
            IsSuccess = True
        Catch ex As Exception
            ' The exception text goes into the shared error object cleared at the start, and
            ' MsgErr below shows it.
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        ' The connection is closed on both success and failure; on failure the error is reported
        ' after closing.
        If CN.State = ConnectionState.Open Then CN.Close()
        If IsSuccess = False Then
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If
        Return IsSuccess
    End Function
    Private Function UPDATE_() As Boolean
        Dim IsSuccess As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()
        Dim CN As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Try
            CN.Open()
            Dim TR As SqlClient.SqlTransaction = CN.BeginTransaction
            Dim CM_GoodComponents_ As New ERP_DatabaseLayer.CommodityManagement.CM_GoodComponents(TR, CN)

            ' Only the unit, quantity and description are updated. The parent and component goods
            ' cannot change here, which is why the good picker is disabled in Update mode.
            If CM_GoodComponents_.Update_(Me.RowID_, Me.ucfCM_MeasureUnit.ReturnId, Me.txtComponentQuantity.Text, Me.txtRowDesc.Text) = False Then Exit Try
            TR.Commit()
            IsSuccess = True
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        If CN.State = ConnectionState.Open Then CN.Close()
        If IsSuccess = False Then ERP_Common.PublicVariables.Err_.MsgErr()
        Return IsSuccess
    End Function
    Private Sub SHOW_INFO_()
        Dim IsSuccess As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()
        Try
            Dim CM_MeasureUnit_ID As Long = -1

            Dim CM_GoodComponents_ As New ERP_DatabaseLayer.CommodityManagement.CM_GoodComponents
            Dim CM_GoodComponents_Tbl As New DataTable
            ' When no row matches, the fields keep their current values and the component id stays
            ' -1.
            CM_GoodComponents_Tbl = CM_GoodComponents_.Select_By_RowID(Me.RowID_)
            If CM_GoodComponents_Tbl.Rows.Count > 0 Then
                Me.txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(CM_GoodComponents_Tbl.Rows(0).Item("RowDesc"), "")
                CM_MeasureUnit_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(CM_GoodComponents_Tbl.Rows(0).Item("CM_MeasureUnit_ID"), -1)
                Me.CM_Good_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(CM_GoodComponents_Tbl.Rows(0).Item("CM_Good_ID"), -1)
                Me.CM_Good_ID_Component_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(CM_GoodComponents_Tbl.Rows(0).Item("CM_Good_ID_Component"), -1)
                Me.txtComponentQuantity.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(CM_GoodComponents_Tbl.Rows(0).Item("ComponentQuantity"), "")
            End If

            Dim CM_Good_ As New ERP_DatabaseLayer.CommodityManagement.CM_Good
            Dim CM_Good_Tbl As New DataTable
            CM_Good_Tbl = CM_Good_.Select_By_RowID(Me.CM_Good_ID_Component_)
            If CM_Good_Tbl.Rows.Count > 0 Then
                Me.txtCM_Good_ID_N.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(CM_Good_Tbl.Rows(0).Item("RowName"), "")
            End If

            ' The filter is rebuilt here because the component id has only just been loaded. The
            ' earlier call in FormLoadEvents ran while it was still -1. The unit id is assigned
            ' afterwards, so the lookup resolves it against the right filter.
            Set_ucf_Properties_ucfCM_MeasureUnit()
            Me.ucfCM_MeasureUnit.ID = CM_MeasureUnit_ID


            IsSuccess = True
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        If IsSuccess = False Then ERP_Common.PublicVariables.Err_.MsgErr()
    End Sub
    Private Sub FormLoadEvents()
        ' Length limits are set in code, before the mode-specific setup and data loading.
        Me.txtComponentQuantity.MaxLength = 15
        Me.txtRowDesc.MaxLength = 500
        Fill_Combo()
        Set_ucf_Properties_ucfCM_MeasureUnit()
        Dim text_ As String = "اجزاء مجموعه کالا"
        Select Case FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.Insert : Me.Text = "افزودن " & text_
            ' Update mode loads the stored row and blocks choosing a different good and Save &
            ' New. Preview mode also makes every input read-only and tab-skipped.
            Case ERP_Common.Enums.FrmNewEditModes.Update : Me.Text = "ویرایش " & text_ : Me.btnSaveAndNew.Enabled = False : Me.btnSelect_CM_Good.Enabled = False : SHOW_INFO_()
            Case ERP_Common.Enums.FrmNewEditModes.Preview : Me.Text = "مشاهده " & text_ : Me.btnSaveAndClose.Enabled = False : Me.btnSaveAndNew.Enabled = False : Me.ucfCM_MeasureUnit.ButtonEnabled = False : Me.btnSelect_CM_Good.Enabled = False _
                                                        : Me.txtComponentQuantity.ReadOnly = True : Me.txtComponentQuantity.BackColor = Color.FromKnownColor(KnownColor.Info) : Me.txtComponentQuantity.TabStop = False _
                                                        : Me.txtRowDesc.ReadOnly = True : Me.txtRowDesc.BackColor = Color.FromKnownColor(KnownColor.Info) : Me.txtRowDesc.TabStop = False _
                                                        : SHOW_INFO_()
            Case Else
        End Select

        ' The size after setup becomes the minimum, so the window can grow but not shrink below
        ' its initial layout.
        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()
    End Sub
    Private Sub Set_ucf_Properties_ucfCM_MeasureUnit()
        With Me.ucfCM_MeasureUnit
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim WhereClause_ As String = ""
            ' Builds the SQL filter for the unit lookup. Example: company 3, group 7, Insert mode
            ' gives "(GN_Company_ID = 3) AND (CM_MeasureGroup_ID = 7) AND (IsActive=1)".
            WhereClause_ &= "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            Dim CM_Good_ As New ERP_DatabaseLayer.CommodityManagement.CM_Good
            Dim CM_MeasureGroup_ID As Long = CM_Good_.Get_CM_MeasureGroup_ID(Me.CM_Good_ID_Component_)
            WhereClause_ &= "AND (CM_MeasureGroup_ID = " & CM_MeasureGroup_ID & ")" & vbCrLf
            ' Preview mode adds no active-unit condition, so inactive units in the group also
            ' qualify.
            Select Case FormMode_
                Case ERP_Common.Enums.FrmNewEditModes.Insert
                    WhereClause_ &= "AND (IsActive=1)" & vbCrLf
                Case ERP_Common.Enums.FrmNewEditModes.Update
                    Dim CM_MeasureUnit_ID As Long = -1

                    Dim CM_GoodComponents_ As New ERP_DatabaseLayer.CommodityManagement.CM_GoodComponents
                    Dim CM_GoodComponents_Tbl As DataTable = CM_GoodComponents_.Select_By_RowID(Me.RowID_)
                    If CM_GoodComponents_Tbl.Rows.Count > 0 Then
                        CM_MeasureUnit_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(CM_GoodComponents_Tbl.Rows(0).Item("CM_MeasureUnit_ID"), -1)
                    End If

                    ' In Update mode the row's saved unit stays selectable even if it has since
                    ' been deactivated, so existing records still show their unit.
                    WhereClause_ &= "AND ((IsActive=1) OR (RowID = " & CM_MeasureUnit_ID & "))" & vbCrLf
                Case Else
            End Select
            .WhereClause = WhereClause_
        End With
    End Sub
    Private Sub Fill_Combo()
    End Sub
    Private Sub CLEAR_DATA_()
        Me.txtCM_Good_ID_N.Text = ""
        Me.txtComponentQuantity.Text = ""
        Me.CM_Good_ID_Component_ = -1
        Me.txtRowDesc.Text = ""

        ' The unit filter is not rebuilt here; it is rebuilt when the next good is selected.
        Me.ucfCM_MeasureUnit.ID = -1

        Me.btnSelect_CM_Good.Focus()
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
End Class
