' Collects or edits one personnel-post assignment (a post plus a selected person record) and saves
' it through HO_PersonnelPost inside a SQL transaction. FormMode_, RowID_ and HO_Post_ID_ are set
' by the caller before showing the form; FormLoadEvents reads them to lock controls and, for
' Update or View, fills the fields via SHOW_INFO_. Saving runs Validating_, then INSERT_ or
' UPDATE_, then either closes or clears for the next entry. Afterwards the calling selection form,
' if still visible, is refreshed.
Option Explicit On
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Data.SqlClient
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary
Imports ERP_DatabaseLayer


Imports ERP_DatabaseLayer.General

Imports ERP_DatabaseLayer.HumanAndOrganization


Public Class HO_FrmNewPersonnelPost
    '*******************Added in 14010801 for Attachment
    Public FormMode_ As ERP_Common.Enums.FrmNewEditModes = ERP_Common.Enums.FrmNewEditModes.Insert
    ''' <summary>
    ''' Key of the assignment row being edited or viewed; stays -1 while inserting.
    ''' </summary>
    Public RowID_ As Long = -1
    ''' <summary>
    ''' Post to preselect in ucfHO_Post. In Insert mode the post picker and code box are disabled,
    ''' so this is the only way a post gets chosen there.
    ''' </summary>
    Public HO_Post_ID_ As Int64 = -1

    ''' <summary>
    ''' Form to refresh after a successful save; only HO_FrmSelectPersonnelPost is acted on.
    ''' </summary>
    Public CalledForm_ As Form = Nothing
    '*******************End of Added in 14010801 for Attachment


#Region "Form Event"
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        Call SaveData(False)
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        Call SaveData(True)
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Call SaveSettings()
    End Sub

    ''' <summary>
    ''' PerformClick does nothing on a disabled button, so the mode-based disabling in
    ''' FormLoadEvents also blocks the F2/F3 shortcuts.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Escape
                Me.btnExit.PerformClick()
            Case System.Windows.Forms.Keys.F2
                Me.btnSaveAndNew.PerformClick()
            Case System.Windows.Forms.Keys.F3
                Me.btnSaveAndClose.PerformClick()
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call FormLoadEvents()
    End Sub

    Private Sub TextBoxes_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowDesc.KeyDown
        Select Case e.KeyCode

            Case Keys.Enter
                ' Suppressing the key keeps Enter from reaching the textbox; the TAB sent instead
                ' moves focus to the next control.
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

#End Region 'Form Event

#Region "Fields"
    ''' <summary>
    ''' Selected person record key; -1 means none. It is set by the picker or SHOW_INFO_ and reset
    ''' by CLEAR_DATA_.
    ''' </summary>
    Dim GN_Person_GN_Fix_PersonType_ID_ As Int64 = -1
#End Region


#Region "Buttons"

    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType.Click
        Try
            Using Frm As New GN_FrmReturnPerson_PersonType

            With Frm
                ' Restricts the picker to the Personal person type.
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Personal
                .ShowDialog()

                If .IsSelected Then
                    ' Only the key comes back from the dialog; the code and ID_N shown are looked
                    ' up separately from it.
                    Dim NewID_ As Int64 = .ReturnRowID
                    Dim GN_Person_GN_Fix_PersonType As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType

                    Dim RowCode_ As String = GN_Person_GN_Fix_PersonType.Get_RowCode(NewID_)
                    Dim PersonID_N_ As String = GN_Person_GN_Fix_PersonType.Get_GN_Person_ID_N(NewID_)
                    GN_Person_GN_Fix_PersonType_ID_ = NewID_
                    txtGN_Person_GN_Fix_PersonType_RowCode.Text = RowCode_
                    txtGN_Person_ID_N.Text = PersonID_N_
                    txtRowDesc.Focus()
                End If

            End With
            End Using

        Catch ex As Exception
            Msg.Err(ex.Message, "خطا")
        End Try
    End Sub

#End Region     'Buttons

#Region "Save & Validating"

    ''' <summary>
    ''' Exits without saving if validation or the database call fails, so the form stays open with
    ''' the entered data.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        '*********************************

        If Not Me.Validating_() Then Exit Sub

        Select Case FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.Insert
                ' A View-mode form matches no case, so nothing is written and the code goes
                ' straight to close or clear.
                If Not INSERT_() Then Exit Sub
            Case ERP_Common.Enums.FrmNewEditModes.Update
                If Not UPDATE_() Then Exit Sub
        End Select

        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            ' Keeps the post and mode, so several people can be added to the same post in a row.
            CLEAR_DATA_()
        End If

        '*Added in 14010801 for Attachment
        If Not IsNothing(CalledForm_) Then

            ' Runs even after Me.Close, so the caller's grid still reloads when saving and
            ' closing.
            If TypeOf CalledForm_ Is HO_FrmSelectPersonnelPost Then
                Dim SelectForm = DirectCast(CalledForm_, HO_FrmSelectPersonnelPost)
                If SelectForm.Visible Then
                    SelectForm.Fill_Grid()
                    If FormMode_ = ERP_Common.Enums.FrmNewEditModes.Update Then
                        ' After reloading, moves the grid back to the edited row by its RowID.
                        SelectForm.GridEX1.Find(SelectForm.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                    End If
                End If
            End If
        End If
        '*End of Added in 14010801 for Attachment
    End Sub

    Private Function Validating_() As Boolean
        Dim HO_PersonnelPost_ As New ERP_DatabaseLayer.HumanAndOrganization.HO_PersonnelPost

        ' Trims, collapses extra blanks and applies GetFarsi, writing back to the textbox so the
        ' saved text matches what is shown.
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)

        '*********************************
        If ucfHO_Post.ReturnId = -1 Then
            Msg.Err("پست را انتخاب کنید", "خطا")
            ucfHO_Post.Focus()
            Return False
        End If
        
        '*********************************
        If GN_Person_GN_Fix_PersonType_ID_ = -1 Then
            Msg.Err("پرسنل را انتخاب کنید", "خطا")
            btnSelect_GN_Person_GN_Fix_PersonType.Focus()
            Return False
        End If
        '*********************************
        If Not HO_PersonnelPost_.IsUnique_GN_Person_GN_Fix_PersonType_ID(GN_Person_GN_Fix_PersonType_ID_, CLng(ucfHO_Post.ReturnId), RowID_) Then
            Msg.Err("پرسنل در پست تکراری می باشد", "خطا")
            btnSelect_GN_Person_GN_Fix_PersonType.Focus()
            Return False
        End If
        Return True

    End Function

    Private Function INSERT_() As Boolean
        Dim RetBoolean As Boolean = False
        ' Cleared first so MsgErr reports only this attempt's error.
        Err_.ClearErr()
        Dim Cn_ As New SqlConnection(CnString)

        Try
            '====================================
            Cn_.Open()
            Dim Tr_ As SqlTransaction = Cn_.BeginTransaction
            Dim HO_PersonnelPost_ As New ERP_DatabaseLayer.HumanAndOrganization.HO_PersonnelPost(Tr_, Cn_)

            ' A fresh GUID string is stored with each new row.
            Dim GUID_ As String = Functions.Get_UniqueIdentifier().ToString()

            '====================================
            If Not HO_PersonnelPost_.Insert_(CLng(ucfHO_Post.ReturnId), GN_Person_GN_Fix_PersonType_ID_, txtRowDesc.Text, GUID_) Then GoTo Line_End

            '====================================
            Tr_.Commit()
            RetBoolean = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
Line_End:
        If Cn_.State = ConnectionState.Open Then Cn_.Close()
        ' Reports both database failures and exceptions, since RetBoolean stays False in either
        ' case.
        If Not RetBoolean Then Err_.MsgErr()
        Return RetBoolean

    End Function


    Private Function UPDATE_() As Boolean
        Dim RetBoolean As Boolean = False
        Err_.ClearErr()
        Dim Cn_ As New SqlConnection(CnString)

        Try
            '====================================
            Cn_.Open()
            Dim Tr_ As SqlTransaction = Cn_.BeginTransaction
            Dim HO_PersonnelPost_ As New ERP_DatabaseLayer.HumanAndOrganization.HO_PersonnelPost(Tr_, Cn_)
            '====================================

            If Not HO_PersonnelPost_.Update_(RowID_, txtRowDesc.Text, chkIsActive.Checked) Then GoTo Line_End
            '====================================

            Tr_.Commit()
            RetBoolean = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
Line_End:
        If Cn_.State = ConnectionState.Open Then Cn_.Close()
        If Not RetBoolean Then Err_.MsgErr()
        Return RetBoolean

    End Function
#End Region  'btnSave & Validating

#Region "Methodes"
    ''' <summary>
    ''' Fills the fields from the row with key RowID_. Null columns fall back to "", -1 or False. If
    ''' no row is found the fields keep their current values, and the lookups below use the current
    ''' person key.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim RetBoolean As Boolean = False
        Err_.ClearErr()
        Try
            '====================================
            Dim HO_PersonnelPost_ As New HO_PersonnelPost
            Dim DT_ As New DataTable
            DT_ = HO_PersonnelPost_.Select_By_RowID(RowID_)

            If DT_.Rows.Count > 0 Then
                txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT_.Rows(0)("RowDesc"), "")
                ' The post control's ID takes a Double, hence the conversion.
                ucfHO_Post.ID = Convert.ToDouble(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT_.Rows(0)("HO_Post_ID"), -1))
                GN_Person_GN_Fix_PersonType_ID_ = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT_.Rows(0)("GN_Person_GN_Fix_PersonType_ID"), -1))
                chkIsActive.Checked = WelmeviaValidation.Validating.GetBooleanValue(DT_.Rows(0)("IsActive"), False)
            End If

            Dim GN_Person_GN_Fix_PersonType As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType

            ' The code and ID_N are fetched by key rather than read from the assignment row.
            txtGN_Person_GN_Fix_PersonType_RowCode.Text = GN_Person_GN_Fix_PersonType.Get_RowCode(GN_Person_GN_Fix_PersonType_ID_)
            txtGN_Person_ID_N.Text = GN_Person_GN_Fix_PersonType.Get_GN_Person_ID_N(GN_Person_GN_Fix_PersonType_ID_)

            '====================================
            RetBoolean = True
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        If Not RetBoolean Then Err_.MsgErr()
    End Sub

    Private Sub FormLoadEvents()

        txtRowDesc.MaxLength = 500

        ' Limits the post list to posts of the current company.
        With ucfHO_Post
            .ConnectionString = CnString

            Dim WC As String = ""
            WC &= "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf

            .WhereClause = WC

            If HO_Post_ID_ <> -1 Then
                .ID = HO_Post_ID_
            End If
        End With

        Dim HelpMessage_ As String = "پرسنل متصدی پست"

        Select Case FormMode_
            Case ERP_Common.Enums.FrmNewEditModes.Insert
                Me.Text = "افزودن " & HelpMessage_
                chkIsActive.Visible = False
                ' In Insert mode the post can't be changed here; it comes from HO_Post_ID_ or
                ' Validating_ rejects the save.
                ucfHO_Post.ButtonEnabled = False
                ucfHO_Post.txtCodeEnabled = False
            Case ERP_Common.Enums.FrmNewEditModes.Update
                Me.Text = "ویرایش " & HelpMessage_
                ' Save & New stays disabled while editing, since clearing the form would leave
                ' RowID_ pointing at the edited row.
                btnSaveAndNew.Enabled = False

                chkIsActive.Visible = True

                ' Loads data before the controls are locked, so the loaded values are what is
                ' displayed.
                SHOW_INFO_()
                ucfHO_Post.ButtonEnabled = False
                btnSelect_GN_Person_GN_Fix_PersonType.Enabled = False

            Case ERP_Common.Enums.FrmNewEditModes.View
                Me.Text = "مشاهده " & HelpMessage_
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False
                chkIsActive.Visible = True

                ucfHO_Post.ButtonEnabled = False
                btnSelect_GN_Person_GN_Fix_PersonType.Enabled = False


                ' Info back colour marks the description as read-only in View mode.
                txtRowDesc.ReadOnly = True
                txtRowDesc.BackColor = SystemColors.Info

                txtRowDesc.TabStop = False

                chkIsActive.Enabled = False

                SHOW_INFO_()


        End Select

        '==============================
        Me.MinimumSize = Me.Size
        '==============================


        Call SetUserAccess()
        ' User access and saved settings are applied last, after the mode-specific setup above.
        Call LoadSettings()
    End Sub

    ''' <summary>
    ''' Resets only the person and description; the post, RowID_ and FormMode_ are kept.
    ''' </summary>
    Private Sub CLEAR_DATA_()

        GN_Person_GN_Fix_PersonType_ID_ = -1
        txtGN_Person_GN_Fix_PersonType_RowCode.Text = ""
        txtGN_Person_ID_N.Text = ""

        txtRowDesc.Text = ""

        btnSelect_GN_Person_GN_Fix_PersonType.Focus()

    End Sub
#End Region 'Methodes

#Region "UI Settings"
    Private Sub LoadSettings()
        Try

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Called from FormClosing, so it runs however the form is closed.
    ''' </summary>
    Private Sub SaveSettings()
        Try

        Catch ex As Exception
        End Try
    End Sub
#End Region 'UI Settings

#Region "User Access"

    Private Sub SetUserAccess()

    End Sub

#End Region 'User Access


End Class
