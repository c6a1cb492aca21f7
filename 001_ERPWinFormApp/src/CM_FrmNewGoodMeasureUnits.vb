' Adds, edits or views one secondary measure unit of a good; the caller sets the good, row, mode
' and calling form through the public fields before the form loads. On load, the mode sets the
' title and which controls are locked, and in edit and view mode it reads the stored row back. The
' measure-unit picker is filtered to the current company and the good's measure group. Saving runs
' Validating_, then inserts or updates inside a transaction on its own connection, then closes or
' clears the form, and last refreshes the calling good form's grid if that form is still visible.
Imports ERP_Common
Imports System.Data.SqlClient


Public Class CM_FrmNewGoodMeasureUnits
#Region "Public Variables"
    ''' <summary>
    ''' Read both at load and at save, so callers must set it before the form is shown; insert mode
    ''' is the default.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.insert
    ''' <summary>
    ''' Stays -1 in insert mode. In edit and view mode it picks the row to read and update. It is
    ''' also passed to the uniqueness check and used to re-select the edited row in the calling
    ''' grid.
    ''' </summary>
    Public RowID_ As Long = -1
    ''' <summary>
    ''' Only a CM_FrmNewGood caller is refreshed after saving; any other form, or Nothing, is left
    ''' alone.
    ''' </summary>
    Public CalledForm_ As System.Windows.Forms.Form = Nothing
    ''' <summary>
    ''' Must be set before load, because the picker's filter uses this good's measure group.
    ''' SHOW_INFO_ overwrites it with the value stored on the row.
    ''' </summary>
    Public CM_Good_ID_ As Long = -1
#End Region

#Region "Private Events"
#Region "Button Click Event"
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub
    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub
#End Region
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub
    ''' <summary>
    ''' Shortcuts go through PerformClick, which does nothing on a disabled button, so F2 and F3
    ''' obey the same locks as the buttons.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape '-----------------------------------------------------ESC
                btnExit.PerformClick()
            Case Keys.F2
                btnSaveAndNew.PerformClick()
            Case Keys.F3
                btnSaveAndClose.PerformClick()
        End Select
    End Sub
    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles MyBase.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Enter moves focus to the next control instead of being typed, and SuppressKeyPress keeps the
    ''' key from reaching the textbox.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowDesc.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub
#End Region


#Region "Private Functions & Procedures"
    ''' <summary>
    ''' Validation runs first, and a failed insert or update leaves the form open with its data.
    ''' View mode has no database branch here, but both save buttons are disabled in that mode.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        Dim IsSave As Boolean = False
        If Validating_() = False Then Exit Sub

        Select Case FormMode_
            Case Enums.FrmNewEditModes.insert
                IsSave = INSERT_()
                If IsSave = False Then Exit Sub
            Case Enums.FrmNewEditModes.edit
                IsSave = UPDATE_()
                If IsSave = False Then Exit Sub
        End Select

        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If

        'refresh form
        If Not IsNothing(CalledForm_) Then
            If TypeOf CalledForm_ Is CM_FrmNewGood Then
                Dim frm As CM_FrmNewGood = DirectCast(CalledForm_, CM_FrmNewGood)
                If frm.Visible = True Then
                    frm.Fill_Grid_CM_GoodMeasureUnits()
                    If FormMode_ = Enums.FrmNewEditModes.edit Then
                        frm.GridEX_CM_GoodMeasureUnits.Find(frm.GridEX_CM_GoodMeasureUnits.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns False on the first failed rule and focuses the picker where relevant. The rules are,
    ''' in order: a unit is chosen, it is unique for the good, the good's type is not 2, and
    ''' conversions to and from the good's main unit exist.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim CM_GoodMeasureUnits As New ERP_DatabaseLayer.CommodityManagement.CM_GoodMeasureUnits
        Dim Good As New ERP_DatabaseLayer.CommodityManagement.CM_Good
        Dim ConvertID As Integer
        Dim ConvertDesc As String
        Dim CM_MeasureConvert As New ERP_DatabaseLayer.CommodityManagement.CM_MeasureConvert

        ' The cleaned text is written back into the textbox, so the insert or update stores the
        ' normalized value.
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)

        If ucfCM_MeasureUnit.ReturnId = -1 Then
            WelmeviaLibrary.Msg.Err("واحد اندازه گیری را انتخاب کنید", "خطا")
            ucfCM_MeasureUnit.Focus()
            Return False
        End If

        If CM_GoodMeasureUnits.IsUnique_CM_MeasureUnit_ID(CLng(ucfCM_MeasureUnit.ReturnId), CM_Good_ID_, RowID_) = False Then
            WelmeviaLibrary.Msg.Err("واحد اندازه گیری انتخاب شده تکراری می باشد", "خطا")
            ucfCM_MeasureUnit.Focus()
            Return False
        End If

        If Good.Get_CM_Fix_GoodType1_ID(CM_Good_ID_) = 2 Then
            WelmeviaLibrary.Msg.Err("کالای انتخاب شده از نوع مجموعه کالا می باشد" & vbCrLf & "امکان ادامه عملیات وجود ندارد", "خطا")
            Return False
        End If
        ' Example: if the main unit is 5 and the picker returns 7, conversions 7→5 and 5→7 must
        ' both exist. If the picker returns 5, both checks are skipped.
        ConvertID = CInt(Good.Get_CM_MeasureUnit_ID_Main(CM_Good_ID_))
        ConvertDesc = Good.Get_CM_MeasureUnit_ID_Main_N(CM_Good_ID_)
        If ucfCM_MeasureUnit.ReturnId <> ConvertID Then
            If CM_MeasureConvert.IsExist_(CLng(ucfCM_MeasureUnit.ReturnId), ConvertID) = False Then
                Dim msg_ As String = ""
                msg_ &= "در قسمت تبدیل اندازه ها نسبت تبدیل" & vbCrLf
                msg_ &= ucfCM_MeasureUnit.ReturnDesc & " به " & ConvertDesc & vbCrLf
                msg_ &= "تعریف نشده است"
                WelmeviaLibrary.Msg.Err(msg_, "خطا")
                ucfCM_MeasureUnit.Focus()
                Return False
            End If

            If CM_MeasureConvert.IsExist_(ConvertID, CLng(ucfCM_MeasureUnit.ReturnId)) = False Then
                Dim msg_ As String = ""
                msg_ &= "در قسمت تبدیل اندازه ها نسبت تبدیل" & vbCrLf
                msg_ &= ConvertDesc & " به " & ucfCM_MeasureUnit.ReturnDesc & vbCrLf
                msg_ &= "تعریف نشده است"
                WelmeviaLibrary.Msg.Err(msg_, "خطا")
                ucfCM_MeasureUnit.Focus()
                Return False
            End If
        End If


        Return True
    End Function
    ''' <summary>
    ''' Each insert opens its own connection and transaction. An exception shows its own message and
    ''' returns False at once. A False from Insert_ jumps to Excep without committing.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim Result As Boolean = False
        Dim T_ As SqlTransaction
        Dim C_ As SqlConnection

        ERP_Common.PublicVariables.Err_.ClearErr()
        C_ = New SqlConnection(ERP_Common.PublicVariables.CnString)

        Try
            C_.Open()
            T_ = C_.BeginTransaction

            Dim CM_GoodMeasureUnits As _
                New ERP_DatabaseLayer.CommodityManagement.CM_GoodMeasureUnits(T_, C_)

            ' A new identifier is generated on every call, so each Save and New produces a
            ' distinct value.
            Dim UniqueIdentifier_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString


            ' GoTo leaves the Try block, so Result stays False and the code under Excep reports
            ' the shared error.
            If CM_GoodMeasureUnits.Insert_(CM_Good_ID_, CLng(ucfCM_MeasureUnit.ReturnId), txtRowDesc.Text, UniqueIdentifier_) = False Then GoTo Excep
            T_.Commit()
            Result = True

        Catch ex As Exception
            If C_.State = ConnectionState.Open Then C_.Close()
            WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
            Return False
        End Try

Excep:
        If C_.State = ConnectionState.Open Then C_.Close()
        ' Exceptions show their own message. A false result is reported through the
        ' shared Err_, which is cleared at the start.
        If Result = False Then ERP_Common.PublicVariables.Err_.MsgErr()
        Return Result
    End Function
    ''' <summary>
    ''' Only the description is changed; the measure unit is fixed after insert, which matches edit
    ''' mode disabling the picker button.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim Result As Boolean = False
        Dim C_ As SqlConnection

        ERP_Common.PublicVariables.Err_.ClearErr()
        C_ = New SqlConnection(ERP_Common.PublicVariables.CnString)

        Try
            C_.Open()
            Dim T_ As SqlTransaction = C_.BeginTransaction

            Dim CM_GoodMeasureUnits As _
                New ERP_DatabaseLayer.CommodityManagement.CM_GoodMeasureUnits(T_, C_)

            If CM_GoodMeasureUnits.Update_(RowID_, txtRowDesc.Text) = False Then GoTo Excep
            T_.Commit()
            Result = True

        Catch ex As Exception
            If C_.State = ConnectionState.Open Then C_.Close()
            WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
            Return False
        End Try

Excep:
        If C_.State = ConnectionState.Open Then C_.Close()
        If Result = False Then ERP_Common.PublicVariables.Err_.MsgErr()
        Return Result
    End Function
    ''' <summary>
    ''' If no row matches, the textbox keeps its text and the picker ID becomes -1. CM_Good_ID_ is
    ''' then left unchanged.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim Result As Boolean = False

        ERP_Common.PublicVariables.Err_.ClearErr()

        Try
            Dim CM_MeasureUnit_ID_ As Long = -1
            Dim CM_GoodMeasureUnits As New ERP_DatabaseLayer.CommodityManagement.CM_GoodMeasureUnits
            Dim Dt As New DataTable
            Dt = CM_GoodMeasureUnits.Select_By_RowID(RowID_)
            If Dt.Rows.Count > 0 Then
                txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Dt.Rows(0)("RowDesc"), "")
                CM_MeasureUnit_ID_ = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dt.Rows(0)("CM_MeasureUnit_ID"), -1))
                CM_Good_ID_ = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dt.Rows(0)("CM_Good_ID"), -1))

            End If

            ' The picker filter is rebuilt here because CM_Good_ID_ may have just changed the
            ' measure group. The ID is assigned after the filter, so it is matched against the
            ' right list.
            Set_ucf_Properties_ucfCM_MeasureUnit()
            ucfCM_MeasureUnit.ID = CM_MeasureUnit_ID_

            Result = True
        Catch ex As Exception
            WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
            Exit Sub
        End Try

        If Result = False Then ERP_Common.PublicVariables.Err_.MsgErr()
    End Sub
#Region "FormLoadEvents"
    ''' <summary>
    ''' The picker is configured before the mode switch. In edit and view mode SHOW_INFO_ configures
    ''' it again once the stored good is known.
    ''' </summary>
    Private Sub FormLoadEvents()
        txtRowDesc.MaxLength = 500

        Fill_Combo()
        Set_ucf_Properties_ucfCM_MeasureUnit()

        Dim StrTitle_ As String = "واحد اندازه گیری فرعی کالا"
        Select Case FormMode_
            Case Enums.FrmNewEditModes.insert
                Me.Text = "افزودن " & StrTitle_
            Case Enums.FrmNewEditModes.edit
                Me.Text = "ویرایش " & StrTitle_
                btnSaveAndNew.Enabled = False
                ucfCM_MeasureUnit.ButtonEnabled = False
                SHOW_INFO_()
            Case Enums.FrmNewEditModes.view
                Me.Text = "مشاهده " & StrTitle_
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False
                ucfCM_MeasureUnit.ButtonEnabled = False

                txtRowDesc.ReadOnly = True : txtRowDesc.BackColor = SystemColors.Info
                txtRowDesc.TabStop = False
                SHOW_INFO_()
        End Select

        ' The form's designed size becomes its minimum, so the user can enlarge it but not shrink
        ' it.
        Me.MinimumSize = Me.Size

        SetUserAccess()
        LoadSettings()
    End Sub
    ''' <summary>
    ''' IDs are concatenated into the filter as numbers. Only insert mode limits the list to active
    ''' units, so a saved row whose unit was later deactivated still shows in edit and view mode.
    ''' </summary>
    Private Sub Set_ucf_Properties_ucfCM_MeasureUnit()
        With ucfCM_MeasureUnit
            .ConnectionString = ERP_Common.PublicVariables.CnString
            Dim WhereClause As String = ""
            WhereClause &= "(GN_Company_ID = " & ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf

            Dim Good As New ERP_DatabaseLayer.CommodityManagement.CM_Good
            Dim CM_MeasureGroup_ID As Long = Good.Get_CM_MeasureGroup_ID(CM_Good_ID_)
            WhereClause &= "AND (CM_MeasureGroup_ID = " & CM_MeasureGroup_ID & ")" & vbCrLf

            Select Case FormMode_
                Case Enums.FrmNewEditModes.insert
                    WhereClause &= "AND (IsActive=1)" & vbCrLf

                Case Enums.FrmNewEditModes.edit
            End Select
            .WhereClause = WhereClause
        End With
    End Sub
    Private Sub Fill_Combo()
    End Sub
#End Region
    ''' <summary>
    ''' The good and the mode are kept, so Save and New adds the next unit to the same good. The
    ''' picker gets focus for the next entry.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtRowDesc.Text = ""
        ucfCM_MeasureUnit.ID = -1
        ucfCM_MeasureUnit.Focus()
    End Sub
#Region "LoadSettings / SaveSettings"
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
#End Region
    Private Sub SetUserAccess()

    End Sub
#End Region

End Class
