''' <summary>
''' Dialog for adding, editing or viewing one approval level, chosen by the caller through
''' FormMode_, with RowID_ naming the record in edit and view modes. On load, FormLoadEvents sets
''' the title and field states for the mode and either fills in the next free level number or loads
''' the stored record. A save runs Validating_ first, then INSERT_ or UPDATE_, each inside its own
''' connection and transaction. After a successful save the form either closes or clears itself for
''' the next entry, and then refreshes the caller's grid when CalledFormName_ names the selection
''' form.
''' </summary>
Public Class AC_FrmNewAcceptDocLevel
    'Variables-------------------------------------------------------------- 
    Public FormMode_ As ERP_Common.Enums.FrmNewEditModes
    ''' <summary>
    ''' Key of the record to edit or view. It is also passed to both uniqueness checks and used to
    ''' find the row again in the caller's grid after an edit.
    ''' </summary>
    Public RowID_ As Long
    ''' <summary>
    ''' Compared by exact string in SaveData to decide which caller to refresh after a save; any
    ''' other value skips the refresh.
    ''' </summary>
    Public CalledFormName_ As String
    '----------------------------------------------------------------------- 
    'Controls Locations Variable
    Private lblRowName_Left_Location As Point
    ''' <summary>
    ''' Control positions that ApplyLanguage applies in English, together with Top and Left anchors,
    ''' to lay the form out left to right.
    ''' </summary>
    Private lblRowNameStar_Left_Location As Point
    Private lblAcceptLevel_Left_Location As Point
    Private lblAcceptLevelStar_Left_Location As Point

    Private lblRowDesc_Left_Location As Point

    Private txtRowName_Left_Location As Point
    Private txtAcceptLevel_Left_Location As Point
    Private txtRowDesc_Left_Location As Point

    Private btnSaveAndNew_Left_Location As Point
    Private btnSaveAndClose_Left_Location As Point
    Private btnExit_Left_Location As Point

    ''' <summary>
    ''' Closing through Close raises FormClosing, which is where ThisForm_FormClosing would save
    ''' settings.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Save and New keeps the form open and clears it for another entry.
    ''' </summary>
    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub
    ''' <summary>
    ''' Save and Close closes the form only after a successful save.
    ''' </summary>
    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub
    ''' <summary>
    ''' Esc, F2 and F3 act through PerformClick on the buttons, so each key does the same as its
    ''' button; the designer sets KeyPreview so the form sees these keys before the focused text
    ''' box.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()

            Case Keys.F2
                btnSaveAndNew.PerformClick()

            Case Keys.F3
                btnSaveAndClose.PerformClick()


        End Select


    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Enter acts like Tab in all three text boxes, so the user moves name, number, description in
    ''' tab order. SuppressKeyPress keeps the Enter from reaching the text box itself.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowName.KeyDown, txtAcceptLevel.KeyDown, txtRowDesc.KeyDown

        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")

        End Select
    End Sub
    ''' <summary>
    ''' Runs the whole save sequence. Any failed step stops it there and leaves the form as it was,
    ''' so the user can correct the input and try again.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Validating_() = False Then
            Exit Sub
        End If

        ' ViewMode matches neither case, so in that mode nothing is written but the close-or-clear
        ' step below still runs.
        Select Case FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.NewMode
                If INSERT_() = False Then
                    Exit Sub
                End If

            Case ERP_Common.Enums.FrmNewEditModes.EditModes
                If UPDATE_() = False Then
                    Exit Sub
                End If

        End Select

        ' Close runs before the caller is refreshed. The rest of this method still runs after the
        ' form closes, because it only uses this form's fields and the caller's default instance.
        If IsCloseAfterSave_ = True Then
            Me.Close()

        Else
            CLEAR_DATA_()

        End If
        ' Only the selection form's default instance is refreshed, and only while it is visible.
        ' Fill_Grid reloads its rows, and after an edit the grid's Find moves the current row back
        ' to the edited record by matching its RowID column against RowID_.
        Select Case CalledFormName_
            Case "AC_FrmSelectAcceptDocLevel"
                If AC_FrmSelectAcceptDocLevel.Visible = True Then
                    AC_FrmSelectAcceptDocLevel.Fill_Grid()
                    If FormMode_ = ERP_Common.Enums.FrmNewEditModes.EditModes Then
                        AC_FrmSelectAcceptDocLevel.GridEX1.Find(AC_FrmSelectAcceptDocLevel.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)

                    End If

                End If

        End Select

    End Sub
    ''' <summary>
    ''' Normalizes the three fields and writes the results back into the boxes, so the values
    ''' checked here are the same values INSERT_ and UPDATE_ save. It then checks the name, then the
    ''' number, and stops at the first failure. Each failure shows a message in the current
    ''' language, focuses the offending box and returns False.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim clsAC_AcceptDocLevel As New ERP_DatabaseLayer.Accounting.AC_AcceptDocLevel

        ' Each text is trimmed, then passed through GetRemoveExtraBlank and GetFarsi, and the
        ' result replaces the box's contents.
        txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowName.Text.Trim)
        txtAcceptLevel.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtAcceptLevel.Text.Trim)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)


        txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowName.Text)
        txtAcceptLevel.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtAcceptLevel.Text.Trim)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)


        If txtRowName.Text.Trim = "" Then
            Select Case ERP_Common.PublicVariables.CurrentLanguage
                Case ERP_Common.Enums.Language.Farsi
                    WelmeviaLibrary.Msg.Err("نام سطح تایید را وارد کنید", "خطا")
                Case ERP_Common.Enums.Language.English
                    WelmeviaLibrary.Msg.Err("Enter level name of the approval.", "Error")
                Case ERP_Common.Enums.Language.Arabic
                    WelmeviaLibrary.Msg.Err("إدخال اسم مستوى الموافقة", "خطأ")

            End Select
            txtRowName.Focus()
            Return False
        End If
        ' Checked against the database through a data-layer object made without a transaction, so
        ' it sees only committed rows; RowID_ goes along with the name.
        If clsAC_AcceptDocLevel.IsUnique_RowName(txtRowName.Text.Trim, RowID_) = False Then
            Select Case ERP_Common.PublicVariables.CurrentLanguage
                Case ERP_Common.Enums.Language.Farsi
                    WelmeviaLibrary.Msg.Err("نام سطح تایید تکراری می باشد", "خطا")
                Case ERP_Common.Enums.Language.English
                    WelmeviaLibrary.Msg.Err("The name level the duplicate is approved.", "Error")
                Case ERP_Common.Enums.Language.Arabic
                    WelmeviaLibrary.Msg.Err("مستوى اسم تمت الموافقة على مكررة", "خطأ")

            End Select

            txtRowName.Focus()
            Return False

        End If

        ' The number checks run in this order for a reason: IsNumeric must pass before CInt is
        ' tried, because CInt throws on text such as "abc".
        If txtAcceptLevel.Text.Trim = "" Then
            Select Case ERP_Common.PublicVariables.CurrentLanguage
                Case ERP_Common.Enums.Language.Farsi
                    WelmeviaLibrary.Msg.Err("شماره سطح تایید را وارد کنید", "خطا")
                Case ERP_Common.Enums.Language.English
                    WelmeviaLibrary.Msg.Err("Enter level confirmation number.", "Error")
                Case ERP_Common.Enums.Language.Arabic
                    WelmeviaLibrary.Msg.Err("أدخل رقم التأكيد المستوى", "خطأ")

            End Select
            txtAcceptLevel.Focus()
            Return False
        End If
        If IsNumeric(txtAcceptLevel.Text) = False Then
            Select Case ERP_Common.PublicVariables.CurrentLanguage
                Case ERP_Common.Enums.Language.Farsi
                    WelmeviaLibrary.Msg.Err("شماره سطح تایید صحیح نمی باشد", "خطا")
                Case ERP_Common.Enums.Language.English
                    WelmeviaLibrary.Msg.Err("Confirm level number is not correct.", "Error")
                Case ERP_Common.Enums.Language.Arabic
                    WelmeviaLibrary.Msg.Err("عدد تأكيد مستوى غير صحيح", "خطأ")

            End Select
            txtAcceptLevel.Focus()
            Return False
        End If
        ' CInt rounds instead of truncating, so "0.4" becomes 0 and is rejected here, and "99.6"
        ' becomes 100 and is rejected by the next check.
        If CInt(txtAcceptLevel.Text) <= 0 Then
            Select Case ERP_Common.PublicVariables.CurrentLanguage
                Case ERP_Common.Enums.Language.Farsi
                    WelmeviaLibrary.Msg.Err("شماره سطح تایید صحیح نمی باشد", "خطا")
                Case ERP_Common.Enums.Language.English
                    WelmeviaLibrary.Msg.Err("Confirm level number is not correct.", "Error")
                Case ERP_Common.Enums.Language.Arabic
                    WelmeviaLibrary.Msg.Err("عدد تأكيد مستوى غير صحيح", "خطأ")

            End Select
            txtAcceptLevel.Focus()
            Return False
        End If
        If CInt(txtAcceptLevel.Text) >= 100 Then
            Select Case ERP_Common.PublicVariables.CurrentLanguage
                Case ERP_Common.Enums.Language.Farsi
                    WelmeviaLibrary.Msg.Err("شماره سطح تایید صحیح نمی باشد", "خطا")
                Case ERP_Common.Enums.Language.English
                    WelmeviaLibrary.Msg.Err("Confirm level number is not correct.", "Error")
                Case ERP_Common.Enums.Language.Arabic
                    WelmeviaLibrary.Msg.Err("عدد تأكيد مستوى غير صحيح", "خطأ")

            End Select
            txtAcceptLevel.Focus()
            Return False
        End If
        ' Catches fractions that rounded into range. For example "2.5" passes IsNumeric, CInt
        ' gives 2, which passes both range checks, and it is only refused here because of the dot.
        ' Together the checks accept only whole numbers 1 to 99.
        If (txtAcceptLevel.Text).Contains(".") = True Then
            Select Case ERP_Common.PublicVariables.CurrentLanguage
                Case ERP_Common.Enums.Language.Farsi
                    WelmeviaLibrary.Msg.Err("شماره سطح تایید صحیح نمی باشد", "خطا")
                Case ERP_Common.Enums.Language.English
                    WelmeviaLibrary.Msg.Err("Confirm level number is not correct.", "Error")
                Case ERP_Common.Enums.Language.Arabic
                    WelmeviaLibrary.Msg.Err("عدد تأكيد مستوى غير صحيح", "خطأ")

            End Select
            txtAcceptLevel.Focus()
            Return False
        End If
        ' The uniqueness check runs last, so the database is only queried for a number that is
        ' already known to be in range.
        If clsAC_AcceptDocLevel.IsUnique_AcceptLevel(txtAcceptLevel.Text.Trim, RowID_) = False Then
            Select Case ERP_Common.PublicVariables.CurrentLanguage
                Case ERP_Common.Enums.Language.Farsi
                    WelmeviaLibrary.Msg.Err("شماره سطح تایید تکراری می باشد", "خطا")
                Case ERP_Common.Enums.Language.English
                    WelmeviaLibrary.Msg.Err("Number level duplicates is approved.", "Error")
                Case ERP_Common.Enums.Language.Arabic
                    WelmeviaLibrary.Msg.Err("الموافقة التكرارات مستوى العدد", "خطأ")

            End Select
            txtAcceptLevel.Focus()
            Return False

        End If

        Return True
    End Function
    ''' <summary>
    ''' Inserts a new level inside a transaction on a fresh connection. It returns True only after a
    ''' commit. On a False result from Insert_ or any exception, it returns False and shows the
    ''' shared error through MsgErr.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim result As Boolean = False
        ' The shared error holder is cleared before the attempt and is shown below when result
        ' stays False.
        ERP_Common.PublicVariables.Err_.ClearErr()

        Dim Cn As System.Data.SqlClient.SqlConnection = New System.Data.SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim ST As System.Data.SqlClient.SqlTransaction
        Try
            Cn.Open()
            ST = Cn.BeginTransaction

            ' A new unique identifier is made here and passed to Insert_ as the new row's key.
            Dim newRowID As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            ' Built with the transaction and connection so that its insert runs inside ST; the
            ' number is passed as text, not converted.
            Dim clsAC_AcceptDocLevel As New ERP_DatabaseLayer.Accounting.AC_AcceptDocLevel(ST, Cn)
            If clsAC_AcceptDocLevel.Insert_(txtRowName.Text, txtAcceptLevel.Text, txtRowDesc.Text, newRowID) = False Then
                ' Exit Try skips the commit, so nothing is committed when the insert reports
                ' failure.
                Exit Try

            End If

            ST.Commit()
            result = True

        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message

        Finally

        End Try

        ' Runs on every path, success or failure, so the connection is closed before the result is
        ' reported.
        If Cn.State = ConnectionState.Open Then Cn.Close()
        ST = Nothing
        Cn = Nothing

        If result = False Then
            ERP_Common.PublicVariables.Err_.MsgErr()

        End If

        Return result

    End Function
    ''' <summary>
    ''' Same pattern as INSERT_, but rewrites the record named by RowID_ with the current name,
    ''' number and description.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim result As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()

        Dim Cn As System.Data.SqlClient.SqlConnection = New System.Data.SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim ST As System.Data.SqlClient.SqlTransaction
        Try
            Cn.Open()
            ST = Cn.BeginTransaction

            Dim clsAC_AcceptDocLevel As New ERP_DatabaseLayer.Accounting.AC_AcceptDocLevel(ST, Cn)
            If clsAC_AcceptDocLevel.Update_(RowID_, txtRowName.Text, txtAcceptLevel.Text, txtRowDesc.Text) = False Then
                Exit Try

            End If

            ST.Commit()
            result = True

        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message

        Finally

        End Try

        If Cn.State = ConnectionState.Open Then Cn.Close()
        ST = Nothing
        Cn = Nothing

        If result = False Then
            ERP_Common.PublicVariables.Err_.MsgErr()

        End If

        Return result

    End Function
    ''' <summary>
    ''' Loads the record named by RowID_ into the three boxes, with an empty-string fallback for
    ''' each column. If no row comes back, the boxes keep whatever they held.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim clsAC_AcceptDocLevel As New ERP_DatabaseLayer.Accounting.AC_AcceptDocLevel
        Dim dt As New DataTable

        dt = clsAC_AcceptDocLevel.Select_By_RowID(RowID_)

        If dt.Rows.Count > 0 Then
            txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowName"), "")
            txtAcceptLevel.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("AcceptLevel"), "")
            txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0).Item("RowDesc"), "")

        End If
        dt = Nothing

        clsAC_AcceptDocLevel = Nothing

    End Sub
    ''' <summary>
    ''' Sets up the form for FormMode_ before the user sees it. Each mode sets its own title in the
    ''' current language. New mode proposes the next level number. Edit mode loads the record and
    ''' disables Save and New, so an edit always ends by closing. View mode loads the record with
    ''' every field read-only and both save buttons disabled.
    ''' </summary>
    Private Sub FormLoadEvents()
        'FORM SOME CONTROL PROPERTIES-------------------------------------------------- 
        txtRowName.MaxLength = 100
        txtRowDesc.MaxLength = 500

        ' Three characters allow values such as "100" or "1.5"; Validating_ rejects these, not the
        ' text box.
        txtAcceptLevel.MaxLength = 3
        '------------------------------------------------------------------------------ 
        Select Case FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.NewMode
                Select Case ERP_Common.PublicVariables.CurrentLanguage
                    Case ERP_Common.Enums.Language.Farsi
                        Me.Text = "افزودن سطح تایید سند حسابداری"
                    Case ERP_Common.Enums.Language.English
                        Me.Text = "Add Verification level accounting documents"
                    Case ERP_Common.Enums.Language.Arabic
                        Me.Text = "إضافة الوثائق المحاسبية مستوى التحقق"

                End Select

                ' Runs only in new mode; the other modes take the number from the stored record
                ' instead.
                Show_New_AcceptLevel()

            Case ERP_Common.Enums.FrmNewEditModes.EditModes
                Select Case ERP_Common.PublicVariables.CurrentLanguage
                    Case ERP_Common.Enums.Language.Farsi
                        Me.Text = "ویرایش سطح تایید سند حسابداری"
                    Case ERP_Common.Enums.Language.English
                        Me.Text = "Edit Verification level accounting documents"
                    Case ERP_Common.Enums.Language.Arabic
                        Me.Text = "تحرير الوثائق المحاسبية مستوى التحقق"

                End Select

                btnSaveAndNew.Enabled = False
                SHOW_INFO_()

            Case ERP_Common.Enums.FrmNewEditModes.ViewMode
                Select Case ERP_Common.PublicVariables.CurrentLanguage
                    Case ERP_Common.Enums.Language.Farsi
                        Me.Text = "مشاهده سطح تایید سند حسابداری"
                    Case ERP_Common.Enums.Language.English
                        Me.Text = "View Verification level accounting documents"
                    Case ERP_Common.Enums.Language.Arabic
                        Me.Text = "عرض الوثائق المحاسبية مستوى التحقق"

                End Select

                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False
                txtAcceptLevel.ReadOnly = True
                txtAcceptLevel.BackColor = System.Drawing.SystemColors.Info
                txtAcceptLevel.TabStop = False
                txtRowName.ReadOnly = True
                txtRowName.BackColor = System.Drawing.SystemColors.Info
                txtRowName.TabStop = False
                txtRowDesc.ReadOnly = True
                txtRowDesc.BackColor = System.Drawing.SystemColors.Info
                txtRowDesc.TabStop = False

                SHOW_INFO_()

        End Select


        ' Taken after the mode setup, so the form cannot be resized smaller than its designed
        ' size.
        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()

    End Sub
    ''' <summary>
    ''' Gets the form ready for the next entry after Save and New. Only name and description are
    ''' cleared, because the level number is replaced instead.
    ''' </summary>
    Private Sub CLEAR_DATA_()

        txtRowName.Text = ""
        txtRowDesc.Text = ""

        ' In new mode a fresh number is fetched, since the number just saved is now taken.
        If FormMode_ = ERP_Common.Enums.FrmNewEditModes.NewMode Then
            Show_New_AcceptLevel()
        End If
        txtRowName.Focus()

    End Sub
    ''' <summary>
    ''' Asks the data layer for the next level number and shows it. If that call throws, the box
    ''' keeps its previous text and the user has to type the number.
    ''' </summary>
    Private Sub Show_New_AcceptLevel()

        Try
            Dim clsAC_AcceptDocLevel As New ERP_DatabaseLayer.Accounting.AC_AcceptDocLevel
            txtAcceptLevel.Text = clsAC_AcceptDocLevel.Get_New_AcceptLevel.ToString
        Catch ex As Exception

        End Try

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

#Region "Security :: "
    Private Sub SetUserAccess()


    End Sub
#End Region
    ''' <summary>
    ''' Applies the current language's texts and reading direction. Only the English case also moves
    ''' controls to the stored left-side positions and re-anchors them to Top and Left; Farsi and
    ''' Arabic keep the right-to-left layout from the designer.
    ''' </summary>
    Public Sub ApplyLanguage()

        Try
            Select Case ERP_Common.PublicVariables.CurrentLanguage
                Case ERP_Common.Enums.Language.Farsi
                    Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
                    Me.Text = "سطوح تایید سند حسابداری"

                    lblRowName.Text = "نام سطح"
                    lblAcceptLevel.Text = "شماره سطح"
                    lblRowDesc.Text = "توضیحات"

                    btnSaveAndNew.Text = "ثبت و جدید"
                    btnSaveAndClose.Text = "ثبت و خروج"
                    btnExit.Text = "خروج"


                Case ERP_Common.Enums.Language.English
                    Me.RightToLeft = System.Windows.Forms.RightToLeft.No
                    Me.Text = "Verification of accounting documents"

                    lblRowName.Text = "Level name"
                    lblAcceptLevel.Text = "Level number"
                    lblRowDesc.Text = "Description"

                    btnSaveAndNew.Text = "Save and New"
                    btnSaveAndClose.Text = "Save and Close"
                    btnExit.Text = "Exit"

                    lblRowName.Location = lblRowName_Left_Location
                    lblRowNameStar.Location = lblRowNameStar_Left_Location

                    lblAcceptLevel.Location = lblAcceptLevel_Left_Location
                    lblAcceptLevelStar.Location = lblAcceptLevelStar_Left_Location
                    lblRowDesc.Location = lblRowDesc_Left_Location

                    txtRowName.Location = txtRowName_Left_Location
                    txtAcceptLevel.Location = txtAcceptLevel_Left_Location
                    txtRowDesc.Location = txtRowDesc_Left_Location

                    btnSaveAndNew.Location = btnSaveAndNew_Left_Location
                    btnSaveAndClose.Location = btnSaveAndClose_Left_Location
                    btnExit.Location = btnExit_Left_Location

                    lblRowName.Anchor = CType((AnchorStyles.Top Or AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
                    lblRowNameStar.Anchor = CType((AnchorStyles.Top Or AnchorStyles.Left), System.Windows.Forms.AnchorStyles)

                    lblAcceptLevel.Anchor = CType((AnchorStyles.Top Or AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
                    lblAcceptLevelStar.Anchor = CType((AnchorStyles.Top Or AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
                    lblRowDesc.Anchor = CType((AnchorStyles.Top Or AnchorStyles.Left), System.Windows.Forms.AnchorStyles)


                    txtRowName.Anchor = CType((AnchorStyles.Top Or AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
                    txtAcceptLevel.Anchor = CType((AnchorStyles.Top Or AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
                    ' The description box keeps both Left and Right anchors, so it still stretches
                    ' with the form's width in the left-to-right layout.
                    txtRowDesc.Anchor = CType((AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right), System.Windows.Forms.AnchorStyles)

                    btnSaveAndNew.Anchor = CType((AnchorStyles.Top Or AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
                    btnSaveAndClose.Anchor = CType((AnchorStyles.Top Or AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
                    btnExit.Anchor = CType((AnchorStyles.Top Or AnchorStyles.Left), System.Windows.Forms.AnchorStyles)


                Case ERP_Common.Enums.Language.Arabic
                    Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
                    Me.Text = "التحقق من وثائق المحاسبة"

                    lblRowName.Text = "اسم المستوى"
                    lblAcceptLevel.Text = "رقم المستوى"
                    lblRowDesc.Text = "وصف"

                    btnSaveAndNew.Text = "حفظ وجديد"
                    btnSaveAndClose.Text = "حفظ وأغلق"
                    btnExit.Text = "خروج"

            End Select
        Catch ex As Exception
        End Try

    End Sub


End Class
