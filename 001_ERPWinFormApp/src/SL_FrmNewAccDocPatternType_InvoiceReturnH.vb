' Adds, edits or displays one record of the SL_AccDocPatternType_InvoiceReturnH table: its name,
' its description and its active flag, together with the account-tree links kept by
' AC_ucAccountTreeForOtherParts1. The caller sets FormMode_, RowID_ and CalledForm_ before the
' form loads. FormLoadEvents then sets up the form for that mode, reads the record through
' SHOW_INFO_ and loads the tree for RowID_. Saving runs Validating_ first, then INSERT_ or
' UPDATE_, each writing the row and the tree links in one SQL transaction. Afterwards the form
' closes or clears itself, and a visible selection list that opened it is refreshed.
Imports System.Data.SqlClient
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer.General
Imports ERP_Common
Imports WelmeviaLibrary
Imports Janus.Windows.GridEX
Imports DevComponents.DotNetBar
Imports WelmeviaLibrary.Msg
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_DatabaseLayer.Sale

Public Class SL_FrmNewAccDocPatternType_InvoiceReturnH

    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.DataInsert
    ''' <summary>
    ''' Stays -1 in insert mode. In update and view mode it names the record that SHOW_INFO_ reads
    ''' and UPDATE_ writes, and it is also handed to the name-uniqueness check.
    ''' </summary>
    Public RowID_ As Long = -1
    ''' <summary>
    ''' After a save the grid is refreshed only when this is a
    ''' SL_FrmSelectAccDocPatternType_InvoiceReturnH that is still visible.
    ''' </summary>
    Public CalledForm_ As Form = Nothing

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing

        SaveSettings()

    End Sub

    ''' <summary>
    ''' Shortcuts go through PerformClick, which does nothing on a disabled button, so F2 and F3
    ''' stay blocked in view mode just like their buttons.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()

            Case Keys.F2
                btnSaveAndNew.PerformClick()

            Case Keys.F3
                btnSaveAndClose.PerformClick()

        End Select

    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

        FormLoadEvents()

    End Sub

    ''' <summary>
    ''' Enter acts as Tab, moving to the next control; the key press is suppressed so the text boxes
    ''' never receive it.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtRowDesc.KeyDown, txtRowName.KeyDown

        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")

        End Select

    End Sub

    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)

        ' Validating_ also normalizes the text boxes, so the values saved are the cleaned ones.
        If Not Validating_() Then Exit Sub

        Select Case FormMode_
            Case Enums.FrmNewEditModes.DataInsert
                If Not INSERT_() Then Exit Sub
            Case Enums.FrmNewEditModes.DataUpdate
                If Not UPDATE_() Then Exit Sub
        End Select

        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If
        'لیست اصلی را به روز رسانی کنیم
        If Not IsNothing(CalledForm_) AndAlso TypeOf CalledForm_ Is SL_FrmSelectAccDocPatternType_InvoiceReturnH Then
            Dim fm_Sel_ As SL_FrmSelectAccDocPatternType_InvoiceReturnH = CType(CalledForm_, SL_FrmSelectAccDocPatternType_InvoiceReturnH)
            If fm_Sel_.Visible = True Then
                fm_Sel_.Fill_Grid()

                ' Only an updated row is located again; in insert mode RowID_ is still -1 and
                ' there is no row id to find.
                If FormMode_ = Enums.FrmNewEditModes.DataUpdate Then
                    fm_Sel_.GridEX1.Find(fm_Sel_.GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, RowID_, -1, 1)
                End If

            End If
        End If


    End Sub

    Private Function Validating_() As Boolean

        Dim objPaymentTypes As New ERP_DatabaseLayer.Sale.SL_AccDocPatternType_InvoiceReturnH

        ' Trimming and collapsing repeated blanks happen before the checks, so a name of only
        ' spaces counts as empty and the duplicate test sees exactly the text that gets saved.
        txtRowName.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowName.Text.Trim)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)

        txtRowName.Text = WelmeviaValidation.Validating.GetFarsi(txtRowName.Text)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)

        If txtRowName.Text.Trim = "" Then
            Err("نوع فاکتور برگشت از فروش را وارد کنید", "خطا")
            txtRowName.Focus()
            Return False
        End If

        ' The uniqueness query uses its own data-layer object, created without a connection or
        ' transaction, and it runs before any save transaction begins.
        If objPaymentTypes.IsUnique_RowName(txtRowName.Text.Trim, Me.RowID_) = False Then
            Err("نام تکراری می باشد", "خطا")
            txtRowName.Focus()
            Return False
        End If

        Return True

    End Function

    Private Function INSERT_() As Boolean

        Dim IsOK As Boolean = False

        Err_.ClearErr()

        Dim cn As New SqlConnection(CnString)
        Dim tr As SqlTransaction

        Try

            cn.Open()
            tr = cn.BeginTransaction

            Dim objPaymentTypes As New ERP_DatabaseLayer.Sale.SL_AccDocPatternType_InvoiceReturnH(tr, cn)

            ' The identifier is generated before the insert so that the new row's RowID can be
            ' looked up by it afterwards.
            Dim Row_UniqueIdentifier As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString

            ' On failure GoTo e1 skips Commit, so the transaction is never committed before the
            ' connection closes.
            If objPaymentTypes.Insert_(txtRowName.Text, txtRowDesc.Text, Row_UniqueIdentifier) = False Then GoTo e1


            'ذخیره سازی در جدول اتصال

            Dim OtherParts_RowID As Long = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("SL_AccDocPatternType_InvoiceReturnH", Row_UniqueIdentifier), -1))
            ' The looked-up RowID, or -1 when the lookup value is not numeric, becomes the key the
            ' account tree saves its links under, on the same connection and transaction.
            AC_ucAccountTreeForOtherParts1.OtherParts_RowID = OtherParts_RowID
            If AC_ucAccountTreeForOtherParts1.Save_Data(cn, tr) = False Then GoTo e1

            'ذخیره سازی در جدول اتصال

            tr.Commit()

            IsOK = True

        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
' Reached both after a commit and through GoTo. The message is shown only when IsOK is still
' False, using ErrDesc from a caught exception or whatever the failing call left in Err_.
e1:
        If cn.State = ConnectionState.Open Then cn.Close()
        If IsOK = False Then Err_.MsgErr()

        Return IsOK

    End Function

    Private Function UPDATE_() As Boolean

        Dim IsOK As Boolean = False

        Err_.ClearErr()

        Dim cn As New SqlConnection(CnString)
        Dim tr As SqlTransaction

        Try

            cn.Open()
            tr = cn.BeginTransaction

            Dim objPaymentTypes As New ERP_DatabaseLayer.Sale.SL_AccDocPatternType_InvoiceReturnH(tr, cn)

            ' The active flag is saved only here; an insert passes no flag, and the checkbox is
            ' hidden in that mode.
            If objPaymentTypes.Update_(RowID_, txtRowName.Text, txtRowDesc.Text, chkIsActive.Checked) = False Then GoTo e1

            'ذخیره سازی در جدول اتصال
            Dim OtherParts_RowID As Long = RowID_
            ' The record already exists, so its own RowID_ keys the tree links without any lookup.
            AC_ucAccountTreeForOtherParts1.OtherParts_RowID = OtherParts_RowID
            If AC_ucAccountTreeForOtherParts1.Save_Data(cn, tr) = False Then GoTo e1
            'ذخیره سازی در جدول اتصال


            tr.Commit()

            IsOK = True

        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
e1:
        If cn.State = ConnectionState.Open Then cn.Close()
        If IsOK = False Then Err_.MsgErr()

        Return IsOK

    End Function

    Private Sub SHOW_INFO_()

        Dim IsOK As Boolean = False

        Err_.ClearErr()

        Try
            Dim obj_ As New ERP_DatabaseLayer.Sale.SL_AccDocPatternType_InvoiceReturnH
            Dim dt_ As New DataTable
            dt_ = obj_.Select_By_RowID(RowID_)
            ' A missing row leaves the fields as they are and counts as success; the second
            ' argument of each Get*Value call is the value used when the column cannot be read.
            If dt_.Rows.Count > 0 Then
                txtRowName.Text = WelmeviaValidation.Validating.GetStringValue(dt_.Rows(0).Item("RowName"), "")
                txtRowDesc.Text = WelmeviaValidation.Validating.GetStringValue(dt_.Rows(0).Item("RowDesc"), "")
                chkIsActive.Checked = WelmeviaValidation.Validating.GetBooleanValue(dt_.Rows(0).Item("IsActive"), False)
            End If
            IsOK = True

        Catch ex As Exception
            Err_.ErrDesc = ex.Message

        End Try

        If IsOK = False Then Err_.MsgErr()

    End Sub

    Private Sub FormLoadEvents()

        ' The length limits apply to what the user types, not to text that SHOW_INFO_ sets in
        ' code.
        txtRowName.MaxLength = 100
        txtRowDesc.MaxLength = 500

        Dim Title_String As String = "نوع فاکتور برگشت از فروش"

        Select Case FormMode_
            Case Enums.FrmNewEditModes.DataInsert
                Me.Text = "افزودن " & Title_String
                chkIsActive.Visible = False
                AC_ucAccountTreeForOtherParts1.AllowEditInGrid = True

            Case Enums.FrmNewEditModes.DataUpdate
                Me.Text = "ویرایش " & Title_String
                ' Save-and-new is disabled because clearing the form would leave RowID_ pointing
                ' at the edited record.
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True
                ' The record is read before the tree control loads further down, and that control
                ' uses the same RowID_.
                SHOW_INFO_()
                AC_ucAccountTreeForOtherParts1.AllowEditInGrid = True

            Case Enums.FrmNewEditModes.DataView
                Me.Text = "مشاهده " & Title_String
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

        'کنترل نمایش درختواره حساب
        With AC_ucAccountTreeForOtherParts1
            ' The category and OtherParts_RowID must be set before UserControl_Load. In insert
            ' mode RowID_ is -1, so the tree starts with no stored links.
            .AC_Fix_AutoDocAccountTypeCategory_ID = ERP_Common.Enums.AC_Fix_AutoDocAccountTypeCategory.نوع_فاکتور_مرجوعی_فروش

            .OtherParts_RowID = RowID_
            .UserControl_Load()
        End With

        ' Taken after all mode setup, so the user can enlarge the form but not shrink it below its
        ' opening size.
        Me.MinimumSize = Me.Size

        SetUserAccess()
        LoadSettings()

    End Sub

    Private Sub CLEAR_DATA_()

        txtRowName.Text = ""
        txtRowDesc.Text = ""

        'کنترل نمایش درختواره حساب
        AC_ucAccountTreeForOtherParts1.OtherParts_RowID = RowID_
        ' After an insert RowID_ is still -1, so reloading clears the tree for the next new
        ' record; chkIsActive is left as is because it is hidden in insert mode.
        AC_ucAccountTreeForOtherParts1.UserControl_Load()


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

End Class
