' Edits one unit-of-measure conversion rule: one unit equals a given value of another unit in the
' same group. The caller sets FormMode_ to new, edit or read-only before showing the form. Loading
' sets up the group and unit lookups, whose unit filters depend on the chosen group, and in edit
' or read-only mode fills them from the stored row. Saving runs Validating_, then INSERT_ or
' UPDATE_ in a transaction, then closes or clears the form and refreshes the calling selection
' form. A new rule also stores its reverse rule with the inverse value when that reverse does not
' exist yet.
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary
Imports ERP_DatabaseLayer

Public Class CM_FrmNewMeasureConvert
    ''' <summary>
    ''' Chooses between INSERT_ and UPDATE_ in SaveData, and decides which controls FormLoadEvents
    ''' locks and whether the unit filters keep only active rows.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.NewMode
    ''' <summary>
    ''' Row of the rule shown in edit or read-only mode; stays -1 for a new rule and is also passed
    ''' to the uniqueness check.
    ''' </summary>
    Public RowID_ As Int64 = -1
    ''' <summary>
    ''' If this is a visible CM_FrmSelectMeasureConvert, its grid is refilled after each successful
    ''' save.
    ''' </summary>
    Public CalledForm_ As Form = Nothing
    ''' <summary>
    ''' In new mode this preselects the group, and the group lookup is locked when that ID resolves
    ''' to a group.
    ''' </summary>
    Public CM_MeasureGroup_ID_ As Int64 = -1
#Region "- - - - Form Event Handlers - - - - - - - - - - - - - - - "
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub
    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape : btnExit.PerformClick()
            Case Keys.F2 : btnSaveAndNew.PerformClick()
            Case Keys.F3 : btnSaveAndClose.PerformClick()
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call FormLoadEvents()
    End Sub

    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtConvertValue.KeyDown, txtRowDesc.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Suppressing the key stops the Enter keystroke from reaching the text box, and
                ' the sent TAB moves focus to the next control.
                e.Handled = True : e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

    ''' <summary>
    ''' Units belong to a group, so a group change clears both unit choices and rebuilds their
    ''' filters around the new group ID.
    ''' </summary>
    Private Sub ucfCM_MeasureGroup_selectedID_Changed() Handles ucfCM_MeasureGroup.selectedID_Changed
        Me.ucfCM_MeasureUnit_1.ID = -1
        Me.ucfCM_MeasureUnit_2.ID = -1
        Me.Set_ucf_Properties_ucfCM_MeasureUnit_1()
        Me.Set_ucf_Properties_ucfCM_MeasureUnit_2()
    End Sub


#End Region

    ''' <summary>
    ''' Nothing is saved unless every check in Validating_ passes, and a failed insert or update
    ''' leaves the form as it is so the user can correct it.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Not Me.Validating_() Then Exit Sub

        Select Case Me.FormMode_
            Case Enums.FrmNewEditModes.NewMode
                If Not Me.INSERT_() Then Exit Sub
            Case Enums.FrmNewEditModes.EditMode
                If Not Me.UPDATE_() Then Exit Sub
        End Select

        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            Me.CLEAR_DATA_()
        End If

        ' The refresh runs after Close as well, because the caller stays open. In edit mode the
        ' caller's grid then looks for the row whose RowID equals RowID_, so that row can be
        ' selected again.
        If Not IsNothing(CalledForm_) AndAlso TypeOf CalledForm_ Is CM_FrmSelectMeasureConvert Then
            Dim frm = DirectCast(CalledForm_, CM_FrmSelectMeasureConvert)
            If frm.Visible Then
                frm.Fill_Grid()
                If Me.FormMode_ = Enums.FrmNewEditModes.EditMode Then
                    frm.GridEX1.Find(frm.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, Me.RowID_, -1, 1)
                End If
            End If
        End If


    End Sub
    ''' <summary>
    ''' Normalises the inputs, then checks them in a fixed order. The first failure shows a message,
    ''' focuses the control to fix and returns False.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim Obj_ = New CommodityManagement.CM_MeasureConvert

        '/// بخش اعتبار سنجي /////////////////////////
        Me.txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtRowDesc.Text.Trim)
        Me.txtConvertValue.Text = Me.txtConvertValue.Text.Trim
        Me.txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(Me.txtRowDesc.Text)

        ' A ReturnId of -1 means nothing is chosen in that lookup.
        If ucfCM_MeasureGroup.ReturnId = -1 Then
            Msg.Err("گروه را انتخاب کنید", "خطا")
            Me.ucfCM_MeasureGroup.Focus()
            Return False
        End If

        If ucfCM_MeasureUnit_1.ReturnId = -1 Then
            Msg.Err("واحد اندازه گیری را انتخاب کنید", "خطا")
            Me.ucfCM_MeasureUnit_1.Focus()
            Return False
        End If

        If ucfCM_MeasureUnit_2.ReturnId = -1 Then
            Msg.Err("واحد اندازه گیری را انتخاب کنید", "خطا")
            Me.ucfCM_MeasureUnit_2.Focus()
            Return False
        End If

        ' A rule from a unit to itself is refused.
        If ucfCM_MeasureUnit_1.ReturnId = ucfCM_MeasureUnit_2.ReturnId Then
            Msg.Err("واحدهای اندازه گیری نمیتوانند یکی باشند", "خطا")
            Me.ucfCM_MeasureUnit_2.Focus()
            Return False
        End If

        If Not IsNumeric(Me.txtConvertValue.Text) Then
            Msg.Err("مقدار تبدیل صحیح نمی باشد", "خطا")
            Me.txtConvertValue.Focus()
            Return False
        End If

        ' Runs only after IsNumeric passes, so CDec here gets numeric text; zero and negative
        ' values are refused, which also keeps the later 1 / value in INSERT_ away from a division
        ' by zero.
        If CDec(Me.txtConvertValue.Text) <= 0 Then
            Msg.Err("مقدار تبدیل صحیح نمی باشد", "خطا")
            Me.txtConvertValue.Focus()
            Return False
        End If

        ' Checks the ordered pair (unit 1, unit 2) and passes RowID_, which is -1 for a new rule.
        If Not Obj_.IsUnique_MeasureUnit_ID(CLng(ucfCM_MeasureUnit_1.ReturnId), CLng(ucfCM_MeasureUnit_2.ReturnId), Me.RowID_) Then
            Msg.Err("این رابطه تکراری می باشد", "خطا")
            Me.ucfCM_MeasureUnit_2.Focus()
            Return False
        End If
        ' ایجاد رابطه برعکس
        ' یعنی اگر مثلا دانه برابر بود با گرم
        ' شما کاربر محترم مجبور نباشید که رابطه گرم برابر باشه با دانه را نیز ایجاد کنید
        ' سیستم اینکار را برای شما انجام خواهد داد
        If Me.FormMode_ = Enums.FrmNewEditModes.NewMode AndAlso Obj_.IsExist_(CLng(ucfCM_MeasureUnit_2.ReturnId), CLng(ucfCM_MeasureUnit_1.ReturnId)) Then
            ' Only in new mode: if the reverse pair already exists, INSERT_ will not add it again,
            ' so the new value must agree with it. For example, a stored reverse value of 4 allows
            ' only 0.25 here.
            Dim DVal_ As Decimal = 0
            Dim ConvertValue_ As Decimal = Obj_.Get_ConvertValue(CLng(ucfCM_MeasureUnit_2.ReturnId), CLng(ucfCM_MeasureUnit_1.ReturnId))
            ' When adding, the entered value must exactly equal the inverse of the stored reverse
            ' rule. If the reverse rule is 1000, only 0.001 is accepted here.
            DVal_ = 1 / ConvertValue_
            If CDec(Me.txtConvertValue.Text) <> DVal_ Then
                Dim S_ As String = ""
                S_ = S_ & "با توجه به تعریف عکس این رابطه در سیستم مقدار تبدیل صحیح نمی باشد" & vbCrLf & vbCrLf
                S_ = S_ & "طبق تعاریف پیشین هر یک " & ucfCM_MeasureUnit_2.ReturnDesc & " برابر است با " & ConvertValue_ & " " & ucfCM_MeasureUnit_1.ReturnDesc & vbCrLf
                S_ = S_ & "بنابراین هر یک " & ucfCM_MeasureUnit_1.ReturnDesc & " برابر است با " & DVal_ & " " & ucfCM_MeasureUnit_2.ReturnDesc
                Msg.Err(S_, "خطا")
                Me.txtConvertValue.Focus()
                Return False
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Both inserts share one connection and transaction, so either the forward rule and its
    ''' reverse are both committed or neither is.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim cnn As SqlClient.SqlConnection
        Dim b_Result As Boolean = False
        Dim Caught_ As Exception = Nothing
        PublicVariables.Err_.ClearErr()
        cnn = New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim tran As SqlClient.SqlTransaction
        Dim Obj_ As CommodityManagement.CM_MeasureConvert
        Dim UID1_ As String, UID2_ As String
        Dim DVal_ As Decimal
        Try
            cnn.Open()
            tran = cnn.BeginTransaction
            Obj_ = New CommodityManagement.CM_MeasureConvert(tran, cnn)

            ' ایجاد مقدار سمت چپ
            UID1_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            ' The forward rule keeps the user's value and description, and each row gets its own
            ' new unique identifier.
            If Not Obj_.Insert_(CLng(ucfCM_MeasureUnit_1.ReturnId), CLng(ucfCM_MeasureUnit_2.ReturnId), CDec(Me.txtConvertValue.Text), Me.txtRowDesc.Text, UID1_) Then Exit Try

            ' ایجاد مقدار سمت راست
            ' یعنی اگر مثلا دانه برابر بود با گرم
            ' شما کاربر محترم مجبور نباشید که رابطه گرم برابر باشه با دانه را نیز ایجاد کنید
            ' سیستم اینکار را برای شما انجام خواهد داد
            If Not Obj_.IsExist_(CLng(ucfCM_MeasureUnit_2.ReturnId), CLng(ucfCM_MeasureUnit_1.ReturnId)) Then
                UID2_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                ' The reverse value is the inverse of the entered one. Entering 1000 stores 0.001
                ' for the swapped pair, with an empty description.
                DVal_ = 1 / CDec(Me.txtConvertValue.Text)
                If Not Obj_.Insert_(CLng(ucfCM_MeasureUnit_2.ReturnId), CLng(ucfCM_MeasureUnit_1.ReturnId), DVal_, "", UID2_) Then Exit Try
            End If

            ' Reached only when every Insert_ succeeded. Exceptions are kept and end with
            ' b_Result False.
            tran.Commit()
            b_Result = True
        Catch ex As Exception
            Caught_ = ex
        End Try
        ' The connection is closed on every path, including after an exception or an Exit Try that
        ' skipped the commit.
        If cnn.State = ConnectionState.Open Then cnn.Close()
        ' Failures are reported here, through the caught exception if any, otherwise through Err_.
        If b_Result = False Then
            If Caught_ IsNot Nothing Then Msg.Err(Caught_.Message, "خطا") Else PublicVariables.Err_.MsgErr()
        End If
        Return b_Result
    End Function
    ''' <summary>
    ''' Same transaction and error-reporting pattern as INSERT_, but only for the row RowID_.
    ''' Update_ receives only the value and the description, because the group and unit lookups are
    ''' locked in edit mode.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim cnn As SqlClient.SqlConnection
        Dim b_Result As Boolean = False
        Dim Caught_ As Exception = Nothing
        PublicVariables.Err_.ClearErr()
        cnn = New SqlClient.SqlConnection(PublicVariables.CnString)
        Try
            cnn.Open()
            Dim tran As SqlClient.SqlTransaction
            tran = cnn.BeginTransaction
            Dim obj_ = New CommodityManagement.CM_MeasureConvert(tran, cnn)
            If Not obj_.Update_(Me.RowID_, CDec(Me.txtConvertValue.Text), Me.txtRowDesc.Text) Then Exit Try

            tran.Commit()
            b_Result = True
        Catch ex As Exception
            Caught_ = ex
        End Try
        If cnn.State = ConnectionState.Open Then cnn.Close()
        If b_Result = False Then
            If Caught_ IsNot Nothing Then Msg.Err(Caught_.Message, "خطا") Else PublicVariables.Err_.MsgErr()
        End If
        Return b_Result
    End Function
    ''' <summary>
    ''' Fills the form from the row RowID_. When that row is missing, both unit IDs stay -1 and the
    ''' controls keep their defaults. Errors are reported through Err_ instead of being raised.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim b_OK As Boolean = False
        PublicVariables.Err_.ClearErr()
        Try
            Dim CM_MeasureUnit_ID_From As Int64 = -1
            Dim CM_MeasureUnit_ID_To As Int64 = -1
            Dim dt As DataTable
            Dim Obj_ As New CommodityManagement.CM_MeasureConvert
            dt = New DataTable
            dt = Obj_.Select_By_RowID(Me.RowID_)
            If dt.Rows.Count > 0 Then
                Me.txtConvertValue.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("ConvertValue"), "")
                Me.txtRowDesc.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("RowDesc"), "")
                CM_MeasureUnit_ID_From = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("CM_MeasureUnit_ID_From"), -1D))
                CM_MeasureUnit_ID_To = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("CM_MeasureUnit_ID_To"), -1D))
            End If

            Dim dt_ As DataTable
            Dim Obj2_ As New CommodityManagement.CM_MeasureUnit
            dt_ = New DataTable
            ' The rule row holds no group, so the group is read from the "from" unit's own row.
            dt_ = Obj2_.Select_By_RowID(CM_MeasureUnit_ID_From)
            If dt_.Rows.Count > 0 Then
                Me.ucfCM_MeasureGroup.ID = Convert.ToDouble(WelmeviaValidation.Validating.GetNumericValue(dt_.Rows(0)("CM_MeasureGroup_ID"), -1D))
            End If
            ' Units are assigned after the group, because any selectedID_Changed raised by setting
            ' the group runs the handler that clears both units.
            Me.ucfCM_MeasureUnit_1.ID = CM_MeasureUnit_ID_From
            Me.ucfCM_MeasureUnit_2.ID = CM_MeasureUnit_ID_To

            b_OK = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        If Not b_OK Then PublicVariables.Err_.MsgErr()
    End Sub

    ''' <summary>
    ''' The lookups are set up before the mode switch, so SHOW_INFO_ fills controls that already
    ''' have their connection and filters. The group lookup comes first because the unit filters
    ''' read its ReturnId.
    ''' </summary>
    Private Sub FormLoadEvents()
        Me.txtConvertValue.MaxLength = 30
        Me.txtRowDesc.MaxLength = 500
        Call Me.Set_ucf_Properties_ucfCM_MeasureGroup()
        Call Me.Set_ucf_Properties_ucfCM_MeasureUnit_1()
        Call Me.Set_ucf_Properties_ucfCM_MeasureUnit_2()
        Dim FromText_ As String = "تبدیل اندازه ها"
        Select Case Me.FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.NewMode
                Me.Text = "افزودن " & FromText_
            Case ERP_Common.Enums.FrmNewEditModes.EditMode
                Me.Text = "ویرایش " & FromText_
                ' The group and unit lookups are locked in edit mode because UPDATE_ changes only
                ' the value and the description. Save-and-new is disabled as well.
                btnSaveAndNew.Enabled = False
                ucfCM_MeasureGroup.ButtonEnabled = False
                ucfCM_MeasureUnit_1.ButtonEnabled = False
                ucfCM_MeasureUnit_2.ButtonEnabled = False
                SHOW_INFO_()
            Case ERP_Common.Enums.FrmNewEditModes.ReadOnlyMode
                Me.Text = "مشاهده " & FromText_
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False
                ucfCM_MeasureGroup.ButtonEnabled = False
                ucfCM_MeasureUnit_1.ButtonEnabled = False
                ucfCM_MeasureUnit_2.ButtonEnabled = False
                Me.txtConvertValue.ReadOnly = True : Me.txtConvertValue.BackColor = SystemColors.Info : Me.txtConvertValue.TabStop = False
                Me.txtRowDesc.ReadOnly = True : Me.txtRowDesc.BackColor = SystemColors.Info : Me.txtRowDesc.TabStop = False
                SHOW_INFO_()
        End Select
        ' Taken after the title and controls are set, so the form cannot be resized below its
        ' designed size.
        Me.MinimumSize = Me.Size
        Me.SetUserAccess()
        Me.LoadSettings()
    End Sub
    Private Sub Set_ucf_Properties_ucfCM_MeasureGroup()
        With ucfCM_MeasureGroup
            Dim q_Where As String

            .ConnectionString = PublicVariables.CnString

            '- - - - Set Where Clause Condition - - - - - - - - - - -
            q_Where = ""
            ' Every lookup is limited to the current company's rows.
            q_Where &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf

            Select Case Me.FormMode_
                Case ERP_Common.Enums.FrmNewEditModes.NewMode
                    ' Inactive groups can be picked only outside new mode, so an existing rule can
                    ' still show the group it points to.
                    q_Where &= "AND (IsActive=1)" & vbCrLf

                    .ID = CM_MeasureGroup_ID_
                    If ucfCM_MeasureGroup.ReturnId <> -1 Then .ButtonEnabled = False

                Case ERP_Common.Enums.FrmNewEditModes.EditMode

            End Select


            .WhereClause = q_Where

        End With

    End Sub
    Private Sub Set_ucf_Properties_ucfCM_MeasureUnit_1()
        With ucfCM_MeasureUnit_1
            Dim q_Where As String

            .ConnectionString = PublicVariables.CnString

            '- - - - Set Where Clause Condition - - - - - - - - - - -
            q_Where = ""
            q_Where &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            ' Ties the unit list to the chosen group. With no group chosen, ReturnId is -1, so the
            ' filter reads CM_MeasureGroup_ID = -1.
            q_Where &= "AND (CM_MeasureGroup_ID = " & ucfCM_MeasureGroup.ReturnId & ") " & vbCrLf

            Select Case Me.FormMode_
                Case ERP_Common.Enums.FrmNewEditModes.NewMode
                    ' Like the group lookup, only new mode hides inactive units.
                    q_Where &= "AND (IsActive=1)" & vbCrLf
                Case ERP_Common.Enums.FrmNewEditModes.EditMode

            End Select


            .WhereClause = q_Where

        End With

    End Sub
    Private Sub Set_ucf_Properties_ucfCM_MeasureUnit_2()
        With ucfCM_MeasureUnit_2
            Dim q_Where As String

            .ConnectionString = PublicVariables.CnString

            '- - - - Set Where Clause Condition - - - - - - - - - - -
            q_Where = ""
            q_Where &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            ' Same filter as unit 1, so both units of a rule always come from the chosen group.
            q_Where &= "AND (CM_MeasureGroup_ID = " & ucfCM_MeasureGroup.ReturnId & ") " & vbCrLf

            Select Case Me.FormMode_
                Case ERP_Common.Enums.FrmNewEditModes.NewMode
                    q_Where &= "AND (IsActive=1)" & vbCrLf
                Case ERP_Common.Enums.FrmNewEditModes.EditMode

            End Select


            .WhereClause = q_Where

        End With

    End Sub
    ''' <summary>
    ''' Used after save-and-new: the group stays selected, so the next rule can be entered in the
    ''' same group, starting at unit 1.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        Me.txtConvertValue.Text = ""
        Me.txtRowDesc.Text = ""
        Me.ucfCM_MeasureUnit_1.ID = -1
        Me.ucfCM_MeasureUnit_2.ID = -1

        Me.ucfCM_MeasureUnit_1.Focus()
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
