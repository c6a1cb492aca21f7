' A dialog for creating, editing or viewing a guaranty type record: its category, name,
' description and active flag, plus an account-tree user control tied to the same row. FormMode_
' and RowID_ must be set before the form loads. Loading fills the category combo, sets up the
' controls for the mode, and reads the existing row in Update and View modes. Saving cleans and
' validates the text, then writes the row and the account-tree data on one connection and
' transaction, committing only when both succeed. Afterwards the form either closes or clears for
' another entry, and it refreshes the calling selection form's grid when CalledFormName_ names
' that form.
#Region "Options & Imports"
Option Strict On
Option Explicit On
Option Infer On

Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary
Imports System.Data.SqlClient
#End Region

Public Class TR_FrmNewGuarantyType

#Region "Public Variables"
    ''' <summary>
    ''' Picks which of the Insert, Update or View setups FormLoadEvents applies and which write
    ''' SaveData performs; it defaults to Insert.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.Insert
    ''' <summary>
    ''' Key of the record being edited or viewed, and -1 in Insert mode; it is passed to the
    ''' uniqueness check as the row to exclude and to the account-tree control.
    ''' </summary>
    Public RowID_ As Int64 = -1
    ''' <summary>
    ''' Only the value "TR_FrmSelectGuarantyType" has any effect: it makes SaveData reload that
    ''' form's grid.
    ''' </summary>
    Public CalledFormName_ As String = ""
#End Region

#Region "Buttons Clicks"

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub

#End Region

#Region "Form Events"

    ''' <summary>
    ''' Settings are saved on every close path, including Esc and Save and Close.
    ''' </summary>
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' The shortcuts use PerformClick so they run the same handlers as the buttons, and a disabled
    ''' button ignores PerformClick, so F2 and F3 do nothing in View mode.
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

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()

    End Sub

#End Region

#Region "TextBoxes_KeyDown"

    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowName.KeyDown, _
                                                                                                                txtRowDesc.KeyDown

        Select Case e.KeyCode

            ' Enter moves focus to the next control instead of reaching the text box; suppressing
            ' the key press keeps the Enter itself from being processed before the Tab is sent.
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")

        End Select
    End Sub

#End Region

#Region "Save Data"

    ''' <summary>
    ''' Stops at the first failure, so a failed validation or write leaves the form open with its
    ''' input intact.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)

        'اعتبار سنجی
        If Validating_() = False Then Exit Sub

        'درج یا ویرایش داده ها در بانک اطلاعاتی
        Select Case FormMode_

            Case Enums.FrmNewEditModes.Insert

                If INSERT_() = False Then
                    Exit Sub
                End If

            Case Enums.FrmNewEditModes.Update

                If UPDATE_() = False Then
                    Exit Sub
                End If

        End Select

        ' The form closes before the grid refresh below, so the refresh still runs after closing.
        ' Save and New empties the fields but keeps FormMode_ and RowID_ unchanged.
        If IsCloseAfterSave_ = True Then
            Me.Close()
        Else
            'پاکسازی مقادیر جهت درج مجدد اطلاعات
            CLEAR_DATA_()
        End If

        Select Case CalledFormName_

            Case "TR_FrmSelectGuarantyType"

                If TR_FrmSelectGuarantyType.Visible = True Then
                    TR_FrmSelectGuarantyType.Fill_Grid()

                    If FormMode_ = Enums.FrmNewEditModes.Update Then
                        ' After an edit, the reloaded grid is searched for the RowID column equal
                        ' to RowID_ so the edited row is selected again. Inserts skip this,
                        ' because RowID_ does not hold the new key.
                        TR_FrmSelectGuarantyType.GridEX1.Find(TR_FrmSelectGuarantyType.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If

                End If

        End Select

    End Sub

    ''' <summary>
    ''' Cleans both text boxes in place (trim, collapse extra blanks, GetFarsi) so the saved text
    ''' matches what the user sees. It then rejects an empty name, and any name that
    ''' IsUnique_RowName reports as a duplicate within the selected category, excluding RowID_.
    ''' </summary>
    Private Function Validating_() As Boolean

        Dim TR_GuarantyType_ As New ERP_DatabaseLayer.Treasury.TR_GuarantyType

        txtRowName.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowName.Text.Trim)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)

        txtRowName.Text = WelmeviaValidation.Validating.GetFarsi(txtRowName.Text)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)

        'بررسی درج نوع تضمین
        If txtRowName.Text.Trim = "" Then
            Msg.Err("نوع تضمین را وارد کنید", "خطا")
            txtRowName.Focus()
            Return False
        End If

        'بررسی تکراری بودن نوع تضمین
        If TR_GuarantyType_.IsUnique_RowName(CType(cboTR_Fix_GuarantyTypeCategory.SelectedValue, Int32), txtRowName.Text.Trim, RowID_) = False Then
            Msg.Err("نوع تضمین تکراری می باشد", "خطا")
            txtRowName.Focus()
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Inserts the row and the account-tree data in one transaction. A generated unique identifier
    ''' is stored with the row and then used to look up the row's new RowID, which the account-tree
    ''' control needs before it can save; a failed lookup gives -1. Any failed step or exception
    ''' leaves result_ False, skips Commit and shows the message collected in Err_.
    ''' </summary>
    Private Function INSERT_() As Boolean

        Dim result_ As Boolean = False
        Err_.ClearErr()

        'ایجاد اتصال به بانک اطلاعاتی
        Dim Cn_ As New SqlConnection(CnString)
        Dim Tr_ As SqlTransaction

        Try

            Cn_.Open()
            Tr_ = Cn_.BeginTransaction
            Dim UniqueIdentifier_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString

            '------------TR_GuarantyType
            Dim TR_GuarantyType_ As New ERP_DatabaseLayer.Treasury.TR_GuarantyType(Tr_, Cn_)
            If TR_GuarantyType_.Insert_(CType(cboTR_Fix_GuarantyTypeCategory.SelectedValue, Int32),
                                  txtRowName.Text,
                                  txtRowDesc.Text, UniqueIdentifier_) = False Then Exit Try

            '------------commit transaction
            Dim OtherParts_RowID_ As Int64 = CType(WelmeviaValidation.Validating.GetNumericValue(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("TR_GuarantyType", UniqueIdentifier_), -1D), Int64)

            AC_ucAccountTreeForOtherParts1.OtherParts_RowID = OtherParts_RowID_
            If AC_ucAccountTreeForOtherParts1.Save_Data(Cn_, Tr_) = False Then Exit Try

            Tr_.Commit()
            result_ = True

        Catch ex As Exception
            Err_.ErrDesc = ex.Message

        Finally

        End Try

        ' This cleanup runs after the Try however control left it, whether by success, Exit Try or
        ' an exception.
        If Cn_.State = ConnectionState.Open Then Cn_.Close()
        Tr_ = Nothing
        Cn_ = Nothing

        If result_ = False Then Err_.MsgErr()

        Return result_

    End Function

    ''' <summary>
    ''' Same flow as INSERT_, but the category is not sent, the active flag is written, and the
    ''' existing RowID_ keys the account-tree save.
    ''' </summary>
    Private Function UPDATE_() As Boolean

        Dim result_ As Boolean = False
        Err_.ClearErr()

        'ایجاد اتصال به بانک اطلاعاتی
        Dim Cn_ As New SqlConnection(CnString)
        Dim Tr_ As SqlClient.SqlTransaction
        Try

            Cn_.Open()
            Tr_ = Cn_.BeginTransaction

            '------------TR_GuarantyType
            Dim TR_GuarantyType_ As New ERP_DatabaseLayer.Treasury.TR_GuarantyType(Tr_, Cn_)
            If TR_GuarantyType_.Update_(RowID_,
                                  txtRowName.Text,
                                  txtRowDesc.Text,
                                  chkIsActive.Checked) = False Then Exit Try

            '------------commit transaction
            Dim OtherParts_RowID_ As Int64 = RowID_
            AC_ucAccountTreeForOtherParts1.OtherParts_RowID = OtherParts_RowID_
            If AC_ucAccountTreeForOtherParts1.Save_Data(Cn_, Tr_) = False Then Exit Try

            Tr_.Commit()
            result_ = True

        Catch ex As Exception
            Err_.ErrDesc = ex.Message

        Finally

        End Try

        If Cn_.State = ConnectionState.Open Then Cn_.Close()
        Tr_ = Nothing
        Cn_ = Nothing

        If result_ = False Then Err_.MsgErr()

        Return result_
    End Function

#End Region

#Region "Show Info_"

    ''' <summary>
    ''' Copies the RowID_ row into the controls; if no row comes back, the controls keep their
    ''' current values. Null fields fall back to empty text, False, and -1 for the category.
    ''' </summary>
    Private Sub SHOW_INFO_()

        Dim TR_GuarantyType_ As New ERP_DatabaseLayer.Treasury.TR_GuarantyType
        Dim dt_ As New DataTable
        dt_ = TR_GuarantyType_.Select_By_RowID(RowID_)
        If dt_.Rows.Count > 0 Then


            txtRowName.Text = WelmeviaValidation.Validating.GetStringValue(dt_.Rows(0)("RowName"), "")
            txtRowDesc.Text = WelmeviaValidation.Validating.GetStringValue(dt_.Rows(0)("RowDesc"), "")
            chkIsActive.Checked = WelmeviaValidation.Validating.GetBooleanValue(dt_.Rows(0)("IsActive"), False)
            cboTR_Fix_GuarantyTypeCategory.SelectedValue = WelmeviaValidation.Validating.GetNumericValue(dt_.Rows(0)("TR_Fix_GuarantyTypeCategory_ID"), -1D)

        End If
        dt_ = Nothing
        TR_GuarantyType_ = Nothing
    End Sub

#End Region

#Region "Form Load Events"

    ''' <summary>
    ''' Fill_Combo runs before SHOW_INFO_ so that setting the combo's SelectedValue can match an
    ''' item in the bound list.
    ''' </summary>
    Private Sub FormLoadEvents()

        txtRowName.MaxLength = 100
        txtRowDesc.MaxLength = 500

        Call Fill_Combo()

        Select Case FormMode_
            Case FrmNewEditModes.Insert ' Insert Mode 

                Me.Text = "افزودن نوع تضمین"
                chkIsActive.Visible = False
                AC_ucAccountTreeForOtherParts1.AllowEditInGrid = True

            Case FrmNewEditModes.Update ' Update Mode

                Me.Text = "ویرایش نوع تضمین"
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True
                ' The category is locked on edit because UPDATE_ does not pass it to the database
                ' layer.
                cboTR_Fix_GuarantyTypeCategory.Enabled = False
                SHOW_INFO_()
                AC_ucAccountTreeForOtherParts1.AllowEditInGrid = True

            Case FrmNewEditModes.View  'View Mode
                Me.Text = "مشاهده نوع تضمین"
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True

                txtRowName.ReadOnly = True
                txtRowName.BackColor = System.Drawing.SystemColors.Info
                txtRowName.TabStop = False

                txtRowDesc.ReadOnly = True
                txtRowDesc.BackColor = System.Drawing.SystemColors.Info
                txtRowDesc.TabStop = False

                chkIsActive.Enabled = False
                cboTR_Fix_GuarantyTypeCategory.Enabled = False

                SHOW_INFO_()
                AC_ucAccountTreeForOtherParts1.AllowEditInGrid = False

        End Select

        ' The account-tree control receives this record type's category and the current RowID_ (-1
        ' on insert) before it loads.
        With AC_ucAccountTreeForOtherParts1
            .AC_Fix_AutoDocAccountTypeCategory_ID = Enums.AC_Fix_AutoDocAccountTypeCategory.TR_Guaranty
            .OtherParts_RowID = RowID_
            .UserControl_Load()
        End With

        ' The designed size becomes the minimum, so the form can grow but not shrink below it.
        MinimumSize = Size
        SetUserAccess()
        LoadSettings()

    End Sub

    ''' <summary>
    ''' The combo shows RowName and returns RowID, which Validating_ and INSERT_ cast to Int32 as
    ''' the category key.
    ''' </summary>
    Private Sub Fill_Combo()
        Dim dt_ As DataTable
        Dim TR_Fix_GuarantyTypeCategory_ As New ERP_DatabaseLayer.Treasury.TR_Fix_GuarantyTypeCategory
        dt_ = TR_Fix_GuarantyTypeCategory_.Select_All("")

        With cboTR_Fix_GuarantyTypeCategory
            .ValueMember = "RowID"
            .DisplayMember = "RowName"
            .DataSource = dt_
        End With
    End Sub

    ''' <summary>
    ''' Empties the fields for the next insert and reloads the account-tree control with RowID_,
    ''' which is still -1 in Insert mode.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtRowName.Text = ""
        txtRowDesc.Text = ""

        AC_ucAccountTreeForOtherParts1.OtherParts_RowID = RowID_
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

#End Region

End Class
