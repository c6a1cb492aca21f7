' Edits one line item of a purchase request: the user picks a good (from a picker dialog or by
' barcode), a measure unit and optionally a technical number, and enters a quantity, unit price
' and description. FormMode_ drives the whole form: loading sets the title and enabled controls
' and, in edit or view mode, fills the fields from the row RowID_. SaveData runs Validating_, then
' INSERT_ or UPDATE_ inside a SQL transaction, then closes or clears the form and refreshes the
' grid of the calling header form. CM_Good_ID_ is the shared state, and choosing a good rebuilds
' both lookup filters and resets their selections, so the good must be set before the unit and
' technical number. The two checkbox states are kept in user settings in insert mode only.
Option Explicit On

Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.Purchase
Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.CommodityManagement


Public Class PR_FrmNewRequestForPurchaseD

    ''' <summary>
    ''' Read once at load to configure the form and again at every save to choose between insert and
    ''' update; edit and view modes also need RowID_.
    ''' </summary>
    Public FormMode_ As FrmNewEditModes = FrmNewEditModes.InsertMode   'حالت باز شدن فرم را گرفته و در متغیر  ذخیره می کند
    ''' <summary>
    ''' Stays -1 in insert mode; in edit and view mode SHOW_INFO_ loads this row, UPDATE_ writes to
    ''' it and SaveData re-finds it in the caller's grid.
    ''' </summary>
    Public RowID_ As Int64 = -1 'ذخیره شناسه شماره حسابی که اطلاعات آن نشان داده شده است
    ''' <summary>
    ''' Only a visible PR_FrmNewRequestForPurchaseH is refreshed after a save; Nothing or any other
    ''' form type is ignored.
    ''' </summary>
    Public CalledForm_ As System.Windows.Forms.Form = Nothing
    ''' <summary>
    ''' Parent header passed to Insert_; in edit and view mode SHOW_INFO_ overwrites it with the
    ''' header of the loaded row.
    ''' </summary>
    Public PR_RequestForPurchaseH_ID_ As Int64 = -1
    ''' <summary>
    ''' -1 means no good is chosen, which Validating_ rejects; the value is also written into the
    ''' lookup where clauses.
    ''' </summary>
    Private CM_Good_ID_ As Int64 = -1

#Region " Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
#End Region

#Region " Form Events "


    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        'بستن فرم
        Me.Close()
    End Sub
    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        'ثبت و ادامه
        SaveData(False)
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        'ثبت و خروج
        SaveData(True)
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'انجام اعمال هنگام بستن فرم
        SaveSettings()

    End Sub
    ''' <summary>
    ''' PerformClick raises Click only when the button can be selected, so F2 and F3 do nothing
    ''' where the mode has disabled the save buttons.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        'کار با کلید های ترکیبی
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()
            Case Keys.F2
                btnSaveAndNew.PerformClick()
            Case Keys.F3
                btnSaveAndClose.PerformClick()
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'بارگذاری آیتم های اولیه فرم
        Me.FormLoadEvents()

    End Sub


    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtQuantity.KeyDown, txtRowDesc.KeyDown, txtTotalPrice.KeyDown
        'کار با کلید اینتر
        Select Case e.KeyCode
            Case Keys.Enter
                ' Marking the key handled and suppressing it stops Enter reaching the textbox, so
                ' the description gets no line break, and the sent TAB moves focus to the next
                ' control in tab order.
                e.Handled = True
                e.SuppressKeyPress = True

                System.Windows.Forms.SendKeys.Send("{TAB}")
        End Select
    End Sub
    Private Sub btnSelect_CM_Good_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_CM_Good.Click
        'انتخاب کالا

        Try
            ' The picker lists only purchasable goods; if the dialog closes without a selection,
            ' the current good and its lookups are left unchanged.
            Using Frm As New CM_FrmReturnGood
            With Frm
                .FilterGoods_ = CM_Good.FilterGoods.None
                .CanPurchase = Enums.BolThreeState.Yes
                .ShowDialog()

                If .IsSelected = True Then
                    CM_Good_ID_ = .ReturnRowID

                    ' Refilters both lookups for the new good, then focuses the technical number
                    ' only when its button is enabled, otherwise quantity.
                    ShowSelectedGood_Info()
                    If ucfCM_GoodTechnicalNoH.ButtonEnabled = True Then
                        ucfCM_GoodTechnicalNoH.Focus()
                    Else
                        txtQuantity.Focus()
                    End If

                End If
            End With
            End Using
        Catch ex As Exception
            Msg.Err(ex.Message, "خطا")
        End Try
    End Sub
    Private Sub txtTotalPrice_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTotalPrice.TextChanged
        ' Rewrites the text with thousands separators and no decimals, e.g. "3000.0" becomes
        ' "3,000"; a second pass over the formatted text yields the same string, so the nested
        ' TextChanged settles.
        If IsNumeric(sender.Text) = True Then
            sender.Text = CDec(sender.Text).ToString("#,##0")
        End If
    End Sub
    Private Sub txtQuantity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQuantity.TextChanged
        ' Quantity and unit price changes both recompute the displayed total.
        CalcAndShowTotalPrice()

    End Sub

    Private Sub ucmUnitPrice_TextChenged() Handles ucmUnitPrice.TextChenged
        CalcAndShowTotalPrice()

    End Sub

    ''' <summary>
    ''' The barcode control can report -1 when no good matches; the form is still refreshed so the
    ''' old good's data is cleared.
    ''' </summary>
    Private Sub CM_ucGoodBarcodeSearch1_SelectedID_Changed() Handles CM_ucGoodBarcodeSearch1.SelectedID_Changed
        'تغییر انتخاب کالا با استفاده از بارکد
        CM_Good_ID_ = CM_ucGoodBarcodeSearch1.CM_Good_ID
        ShowSelectedGood_Info()

        ' With no match, focus returns to the picker button so the user can choose by hand.
        If CM_Good_ID_ = -1 Then
            btnSelect_CM_Good.Focus()
        ElseIf ucfCM_GoodTechnicalNoH.ButtonEnabled = True Then
            ucfCM_GoodTechnicalNoH.Focus()
        Else
            txtQuantity.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Any failure here is swallowed, so the barcode box simply keeps its previous text.
    ''' </summary>
    Private Sub ShowBarcode()
        'نشان دادن بارکد کالا
        Try
            Dim CM_GoodCodes_ As New CM_GoodCodes
            txtBarcode.Text = CM_GoodCodes_.Get_Barcode(CM_Good_ID_)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub chkCM_GoodTechnicalNoH_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCM_GoodTechnicalNoH.CheckedChanged
        ' Outside insert mode the checkbox leaves the lookup button alone; in insert mode it
        ' enables or disables choosing a technical number.
        If FormMode_ = Enums.FrmNewEditModes.InsertMode Then
            ucfCM_GoodTechnicalNoH.ButtonEnabled = chkCM_GoodTechnicalNoH.Checked
        End If
    End Sub

    Private Sub chkCM_MeasureUnit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCM_MeasureUnit.CheckedChanged
        If FormMode_ = Enums.FrmNewEditModes.InsertMode Then
            ucfCM_MeasureUnit.ButtonEnabled = chkCM_MeasureUnit.Checked
        End If
    End Sub
#End Region

#Region " Procedures & Functions "
    ''' <summary>
    ''' Order matters: validation, then the database write, then close or clear, then the caller's
    ''' grid refresh; a failed validation or write exits before the form is closed or cleared.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        'تابع تشخیص عملیات ذخیره سازی اطلاعات در بانک اطلاعاتی

        If Validating_() = False Then Exit Sub

        Select Case FormMode_
            Case Enums.FrmNewEditModes.InsertMode
                If INSERT_() = False Then Exit Sub
            Case Enums.FrmNewEditModes.EditMode
                If UPDATE_() = False Then Exit Sub
        End Select

        If IsCloseAfterSave_ = True Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If


        ' The grid is reloaded only when the caller is the header form and is still shown.
        If IsNothing(CalledForm_) = False AndAlso TypeOf Me.CalledForm_ Is PR_FrmNewRequestForPurchaseH Then
            With CType(Me.CalledForm_, PR_FrmNewRequestForPurchaseH)
                If .Visible = True Then
                    'پر کردن مجدد گرید در صورتی که فرم توجه کاربر باشد
                    .Fill_Grid()
                    If FormMode_ = Enums.FrmNewEditModes.InsertMode Then
                        'در صورتی که فرم جدید باز شده باشد در فرم اصلی آخرین سطر نشان داده شود
                        If .GridEX1.RowCount > 0 Then
                            ' An insert selects the last grid row; the RowCount check avoids
                            ' moving on an empty grid.
                            .GridEX1.MoveLast()
                        End If
                    ElseIf FormMode_ = Enums.FrmNewEditModes.EditMode Then
                        'در صورتی که فرم ویرایش شده باشد، سطری که ویرایش شده انتخاب شود
                        .GridEX1.Find(.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Normalises the inputs by writing cleaned text back into the textboxes, then checks
    ''' permission and each field in turn; the first failure shows a message, focuses the offending
    ''' control and returns False.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim PR_RequestForPurchaseD_ As New PR_RequestForPurchaseD

        ' Trims and collapses repeated blanks in the description before it is saved.
        txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(Me.txtRowDesc.Text.Trim)
        txtQuantity.Text = txtQuantity.Text.Trim()

        'برای زمانی که تابع از فایل دیگری صدا زده شود
        txtRowDesc.Text = WelmeviaValidation.Validating.GetFarsi(Me.txtRowDesc.Text)

        ' A blank or unreadable total is stored as "0" so later code reads a number.
        If IsNumeric(txtTotalPrice.Text) = False Then txtTotalPrice.Text = "0"

        ''کنترل دسترسی کاربر
        Select Case FormMode_
            Case FrmNewEditModes.InsertMode
                ' The permission check depends on the mode; view mode has no check here.
                If General.GN_Validation.CanInsert(True) = False Then Return False
            Case FrmNewEditModes.EditMode
                If General.GN_Validation.CanEdit(True) = False Then Return False
        End Select

        If CM_Good_ID_ = -1 Then Msg.Err("کالا را انتخاب کنید", "خطا") : btnSelect_CM_Good.Focus() : Return False

        If IsNumeric(txtQuantity.Text) = False Then Msg.Err("مقدار صحیح نمی باشد", "خطا") : Me.txtQuantity.Focus() : Return False
        ' Quantity must be a positive number: "0" or "-2" is rejected, "2.5" is accepted.
        If CDec(txtQuantity.Text) <= 0D Then Msg.Err("مقدار صحیح نمی باشد", "خطا") : Me.txtQuantity.Focus() : Return False

        If ucfCM_MeasureUnit.ReturnId = -1 Then Msg.Err("واحد اندازه گیری را انتخاب کنید", "خطا") : ucfCM_MeasureUnit.Focus() : Return False
        ' A measure unit is required; a unit price of zero is allowed, but a negative one is
        ' rejected.
        If ucmUnitPrice.Value < 0 Then Msg.Err("بهای واحد صحیح نمی باشد", "خطا") : Me.ucmUnitPrice.Focus() : Return False

        If FormMode_ = FrmNewEditModes.EditMode Then
            'اگر سال مالی فعلی و ثبت سند در یک سال باشند
            If PR_RequestForPurchaseD_.CanEdit(RowID_, True) = False Then
                Return False
            End If
        End If

        Return True
    End Function
    ''' <summary>
    ''' Opens a private connection, starts a transaction on it and hands both to
    ''' PR_RequestForPurchaseD so Insert_ runs inside it; the transaction is committed only when
    ''' Insert_ returns True.
    ''' </summary>
    Private Function INSERT_() As Boolean
        'تابع درج اطلاعات در بانک اطلاعاتی
        Dim Success_ As Boolean = False
        Dim ConStr As String


        Err_.ClearErr()

        ConStr = ERP_Common.PublicVariables.CnString
        Dim Connection As New SqlClient.SqlConnection(ConStr)


        Try
            Connection.Open()

            'Start a local transaction.
            Dim Tr As SqlClient.SqlTransaction = Connection.BeginTransaction()

            Dim PR_RequestForPurchaseD_ As New PR_RequestForPurchaseD(Tr, Connection)
            ' Each inserted row gets a newly generated unique identifier, passed as the last
            ' argument.
            Dim UniqueIdentifier_ As String = Functions.Get_UniqueIdentifier().ToString()

            ' Arguments in order: header, good, technical number (-1 when none is chosen), measure
            ' unit, a fixed -1, quantity from the already validated text, unit price and
            ' description.
            If PR_RequestForPurchaseD_.Insert_(PR_RequestForPurchaseH_ID_, _
                                                  CM_Good_ID_, _
                                                  Me.ucfCM_GoodTechnicalNoH.ReturnId, _
                                                  CLng(Me.ucfCM_MeasureUnit.ReturnId), _
                                                  -1, _
                                                  CDec(Me.txtQuantity.Text), _
                                                  Me.ucmUnitPrice.Value, _
                                                  Me.txtRowDesc.Text, _
                                                  UniqueIdentifier_) = False Then
                ' A False result skips the commit; closing a SqlClient connection discards an
                ' uncommitted transaction.
                GoTo ExitTry
            End If

            Tr.Commit()

            Success_ = True

        Catch Ex As Exception
            ' The exception text is stored so Err_.MsgErr can show it below.
            Err_.ErrDesc = Ex.Message
        End Try

ExitTry:

        ' The connection is closed on every path, including after an exception or the jump to
        ' ExitTry.
        If Connection.State = ConnectionState.Open Then Connection.Close()

        If Success_ = False Then Err_.MsgErr()

        Return Success_
    End Function
    ''' <summary>
    ''' Same transaction pattern as INSERT_, but the row is addressed by RowID_ and neither the
    ''' header nor a unique identifier is passed, so the row stays under its original header.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        'تابع ویرایش اطلاعات سیستمی در بانک اطلاعاتی
        Dim Success_ As Boolean = False
        Dim ConStr As String


        Err_.ClearErr()
        ConStr = ERP_Common.PublicVariables.CnString
        Dim Connection As New SqlClient.SqlConnection(ConStr)

        Try
            Connection.Open()

            'Start a local transaction.
            Dim Tr As SqlClient.SqlTransaction = Connection.BeginTransaction()

            Dim PR_RequestForPurchaseD_ As New PR_RequestForPurchaseD(Tr, Connection)

            If PR_RequestForPurchaseD_.Update_(Me.RowID_, _
                                      CM_Good_ID_, _
                                      Me.ucfCM_GoodTechnicalNoH.ReturnId, _
                                      CLng(Me.ucfCM_MeasureUnit.ReturnId), _
                                      CDec(Me.txtQuantity.Text), _
                                      Me.ucmUnitPrice.Value, _
                                      Me.txtRowDesc.Text) = False Then
                GoTo ExitTry
            End If

            Tr.Commit()
            Success_ = True


        Catch Ex As Exception
            Err_.ErrDesc = Ex.Message
        End Try

ExitTry:

        If Connection.State = ConnectionState.Open Then Connection.Close()

        If Success_ = False Then
            Err_.MsgErr()
        End If

        Return Success_

    End Function
    ''' <summary>
    ''' Fills the form from row RowID_; missing values fall back to -1 or an empty string.
    ''' </summary>
    Private Sub SHOW_INFO_()
        'تابع نشان دادن رکورد انتخاب شده
        Dim Success_ As Boolean = False

        Err_.ClearErr()

        Try
            Dim PR_RequestForPurchaseD_ As New PR_RequestForPurchaseD
            Dim Dt As New DataTable
            Dt = PR_RequestForPurchaseD_.Select_By_RowID(Me.RowID_)

            If Dt.Rows.Count > 0 Then

                ' CM_Good_ID_ must be set before the lookup filters are rebuilt, and the filters
                ' before the lookup IDs are assigned, so each ID is chosen from the list of the
                ' loaded good.
                PR_RequestForPurchaseH_ID_ = CLng(WelmeviaValidation.Validating.GetNumericValue(Dt.Rows(0)("PR_RequestForPurchaseH_ID"), -1))
                CM_Good_ID_ = CLng(WelmeviaValidation.Validating.GetNumericValue(Dt.Rows(0)("CM_Good_ID"), -1))

                Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
                Set_ucf_Properties_ucfCM_MeasureUnit()
                ShowBarcode()
                Me.ucfCM_GoodTechnicalNoH.ID = CDbl(WelmeviaValidation.Validating.GetNumericValue(Dt.Rows(0)("CM_GoodTechnicalNoH_ID"), -1))
                Me.ucfCM_MeasureUnit.ID = CDbl(WelmeviaValidation.Validating.GetNumericValue(Dt.Rows(0)("CM_MeasureUnit_ID"), -1))

                ucmUnitPrice.Value = WelmeviaValidation.Validating.GetNumericValue(Dt.Rows(0)("UnitPrice"), -1)

                ' Setting quantity triggers CalcAndShowTotalPrice, so the stored TotalPrice is
                ' written afterwards and is what finally shows.
                txtQuantity.Text = WelmeviaValidation.Validating.GetStringValue(Dt.Rows(0)("Quantity"), "")
                txtTotalPrice.Text = WelmeviaValidation.Validating.GetStringValue(Dt.Rows(0)("TotalPrice"), "")
                txtRowDesc.Text = WelmeviaValidation.Validating.GetStringValue(Dt.Rows(0)("RowDesc"), "")

            End If

            ' The good's name is read separately from CM_Good using the CM_Good_ID_ just loaded.
            Dim Dt2 As New DataTable
            Dim CM_Good_ As New CM_Good
            Dt2 = CM_Good_.Select_By_RowID(CM_Good_ID_)

            If Dt2.Rows.Count > 0 Then
                txtCM_Good_ID_N.Text = WelmeviaValidation.Validating.GetStringValue(Dt2.Rows(0)("RowName"), "")
            End If

            Success_ = True
        Catch Ex As Exception
            Err_.ErrDesc = Ex.Message
        End Try

        If Success_ = False Then
            Err_.MsgErr()
        End If

    End Sub

    ''' <summary>
    ''' In insert mode the lookup filters are built while CM_Good_ID_ is still -1 and are rebuilt
    ''' once a good is chosen.
    ''' </summary>
    Private Sub FormLoadEvents()
        'حداکثر طول مجاز برای کادر متنی
        txtQuantity.MaxLength = 30
        txtRowDesc.MaxLength = 500

        Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        Set_ucf_Properties_ucfCM_MeasureUnit()

        Dim Frm_Title_ As String = "اقلام درخواست خرید"
        'نشان دادن اطلاعات و تنظیمات فرم بر حسب حالت ورودی فرم

        'اگر فرم برای ثبت اطلاعات جدید باز شده باشد
        Select Case FormMode_
            Case Enums.FrmNewEditModes.InsertMode
                Me.Text = "افزودن " & Frm_Title_
                'اگر فرم برای ویرایش اطلاعات باز شده باشد
            Case Enums.FrmNewEditModes.EditMode
                Me.Text = "ویرایش " & Frm_Title_
                btnSaveAndNew.Enabled = False   'باز کردن فرم در حالت ویرایش دکمه ذخیره و ادامه غیر فعال شود
                ' Edit mode loads the row but keeps the fields editable; only Save and New is
                ' turned off.
                SHOW_INFO_()    'نشان دادن رکورد مورد نظر جهت ویرایش
                'اگر فرم برای مشاهده اطلاعات باز شده باشد
            Case Enums.FrmNewEditModes.ViewMode
                Me.Text = "مشاهده " & Frm_Title_
                'تمام کنترل های فرم غیر فعال شوند
                btnSaveAndClose.Enabled = False 'باز کردن فرم در حالت مشاهده دکمه های فرم غیر فعال شوند
                btnSaveAndNew.Enabled = False
                ucfCM_GoodTechnicalNoH.ButtonEnabled = False
                ucfCM_MeasureUnit.ButtonEnabled = False
                chkCM_GoodTechnicalNoH.Enabled = False
                chkCM_MeasureUnit.Enabled = False

                Me.txtQuantity.ReadOnly = True  'باز کردن فرم در حالت مشاهده بصورت فقط خواندنی و رنگ زمینه مشابه کادر فقط خواندنی شود
                Me.txtQuantity.BackColor = System.Drawing.SystemColors.Info
                'باز کردن فرم در حالت مشاهده حذف کادر متنی از تب جهت کنترل رفتن به آن بوسیله دکمه تب
                Me.txtQuantity.TabStop = False

                Me.ucmUnitPrice.txtMoneyReadOnly = True
                Me.ucmUnitPrice.txtMoneyBackColor = System.Drawing.SystemColors.Info
                Me.ucmUnitPrice.txtMoneyTabStop = False
                Me.ucmUnitPrice.TabStop = False

                Me.txtRowDesc.ReadOnly = True
                Me.txtRowDesc.BackColor = System.Drawing.SystemColors.Info
                Me.txtRowDesc.TabStop = False

                btnSelect_CM_Good.Enabled = False
                ' View mode hides the barcode search and disables the picker, so the good cannot
                ' be changed.
                Me.txtSearchBarcode.Visible = False

                SHOW_INFO_()    'نشان دادن اطلاعات رکورد انتخاب شده
        End Select

        ' The designed size becomes the minimum, so the user can only enlarge the form.
        Me.MinimumSize = Me.Size 'حداقل سایز برای فرم تعیین میشود

        SetUserAccess()

        ' Runs last so the saved checkbox states override the designer defaults in insert mode.
        LoadSettings()


    End Sub

    ''' <summary>
    ''' Limits technical numbers to the current company and current good, e.g. company 5 and good 12
    ''' give "(GN_Company_ID = 5) AND (CM_Good_ID = 12)"; it must be rerun whenever CM_Good_ID_
    ''' changes.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfCM_GoodTechnicalNoH()
        With ucfCM_GoodTechnicalNoH
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim WhereClause_ As String = ""
            WhereClause_ &= "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString() & ") " & vbCrLf
            WhereClause_ &= "AND (CM_Good_ID = " & CM_Good_ID_ & ") " & vbCrLf
            .WhereClause = WhereClause_
        End With
    End Sub

    ''' <summary>
    ''' Limits measure units to the current company and to the good's main unit, its default unit
    ''' and any extra units listed in CM_GoodMeasureUnits; UNION drops duplicates when these
    ''' coincide.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfCM_MeasureUnit()
        With ucfCM_MeasureUnit
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim WhereClause_ As String = ""
            WhereClause_ &= "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString() & ") " & vbCrLf
            WhereClause_ &= "AND (RowID IN (SELECT G.CM_MeasureUnit_ID_Main FROM CM_Good G WHERE G.RowID = " & CM_Good_ID_ & "  " & vbCrLf
            WhereClause_ &= " UNION SELECT G.CM_MeasureUnit_ID_Default FROM CM_Good G WHERE G.RowID = " & CM_Good_ID_ & vbCrLf
            WhereClause_ &= " UNION SELECT GMU.CM_MeasureUnit_ID FROM CM_GoodMeasureUnits GMU WHERE GMU.CM_Good_ID = " & CM_Good_ID_ & vbCrLf
            WhereClause_ &= ")) " & vbCrLf
            .WhereClause = WhereClause_
        End With
    End Sub

    ''' <summary>
    ''' Prepares for the next row after Save and New; PR_RequestForPurchaseH_ID_ and the checkbox
    ''' states are kept, so the next item goes to the same header.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        CM_Good_ID_ = -1
        txtCM_Good_ID_N.Text = ""
        txtSearchBarcode.Text = ""
        txtBarcode.Text = ""
        txtQuantity.Text = ""
        txtRowDesc.Text = ""
        ucfCM_MeasureUnit.ID = -1
        ucfCM_GoodTechnicalNoH.ID = -1
        Me.ucmUnitPrice.Value = 0
        txtTotalPrice.Text = "0"
        ' Focus goes to the barcode search so the next good can be scanned right away.
        txtSearchBarcode.Focus()
    End Sub
    ''' <summary>
    ''' A non-numeric quantity counts as 0, so the total shows 0 until a valid number is typed; e.g.
    ''' 2.5 × 1200 gives 3000.0.
    ''' </summary>
    Private Sub CalcAndShowTotalPrice()
        Dim Qty_ As Decimal = 0
        Dim UnitPrice_ As Decimal = Me.ucmUnitPrice.Value
        Dim TotalPrice_ As Decimal = 0

        If IsNumeric(txtQuantity.Text) = True Then
            Qty_ = CDec(txtQuantity.Text)
        End If

        TotalPrice_ = Qty_ * UnitPrice_
        ' The raw text is reformatted by txtTotalPrice_TextChanged, e.g. "3000.0" becomes "3,000".
        txtTotalPrice.Text = CStr(TotalPrice_)

    End Sub
    ''' <summary>
    ''' Called whenever the good changes: reads the barcode, clears and refilters both lookups, then
    ''' reads the good's name.
    ''' </summary>
    Private Sub ShowSelectedGood_Info()
        Try
            ShowBarcode()

            ucfCM_MeasureUnit.ID = -1
            Set_ucf_Properties_ucfCM_MeasureUnit()

            ucfCM_GoodTechnicalNoH.ID = -1
            Set_ucf_Properties_ucfCM_GoodTechnicalNoH()


            Dim Dt As New DataTable
            Dim CM_Good_ As New CM_Good
            ' Cleared first so a good that is not found, such as -1, shows a blank name.
            txtCM_Good_ID_N.Text = ""
            Dt = CM_Good_.Select_By_RowID(CM_Good_ID_)

            If Dt.Rows.Count > 0 Then
                txtCM_Good_ID_N.Text = WelmeviaValidation.Validating.GetStringValue(Dt.Rows(0)("RowName"), "")

                ' Only new rows get the good's default measure unit preselected; in edit mode the
                ' user chooses the unit.
                If FormMode_ = Enums.FrmNewEditModes.InsertMode Then
                    ucfCM_MeasureUnit.ID = CDbl(WelmeviaValidation.Validating.GetNumericValue(Dt.Rows(0)("CM_MeasureUnit_ID_Default"), -1))
                End If

            End If

        Catch ex As Exception
            Msg.Err(ex.Message, "خطا")
        End Try
    End Sub

#End Region

#Region "Form Settings"
    ''' <summary>
    ''' Restores the checkbox states and matching lookup button states in insert mode only; a
    ''' failure to read settings is ignored and the designer values stay.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            If FormMode_ = Enums.FrmNewEditModes.InsertMode Then
                chkCM_GoodTechnicalNoH.Checked = My.Settings.chkCM_GoodTechnicalNoH
                chkCM_MeasureUnit.Checked = My.Settings.chkCM_MeasureUnit

                ucfCM_GoodTechnicalNoH.ButtonEnabled = chkCM_GoodTechnicalNoH.Checked
                ucfCM_MeasureUnit.ButtonEnabled = chkCM_MeasureUnit.Checked
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs on closing and stores the checkbox states only in insert mode, the mode in which
    ''' LoadSettings reads them back.
    ''' </summary>
    Private Sub SaveSettings()
        Try
            If FormMode_ = Enums.FrmNewEditModes.InsertMode Then
                My.Settings.chkCM_GoodTechnicalNoH = chkCM_GoodTechnicalNoH.Checked
                My.Settings.chkCM_MeasureUnit = chkCM_MeasureUnit.Checked

                My.Settings.Save()
            End If

        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "User Access"

    Private Sub SetUserAccess()

    End Sub

#End Region

End Class
