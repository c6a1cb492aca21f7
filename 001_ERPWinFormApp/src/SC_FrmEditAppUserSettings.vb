Imports WelmeviaLibrary.WelmeviaGeneral
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_DatabaseLayer
Imports ERP_Common

Imports DevComponents.DotNetBar
Imports System.Data
Imports System.Data.SqlClient

''' <summary>
''' On opening, the form limits the cash-box selector to the current company's rows, reads the
''' settings row of the user in SC_UserInfo_ID_ and shows its TR_Coffer_ID. Saving, by button or F3,
''' writes the selected ID back in one transaction, creating the settings row first when the lookup
''' returns -1, and then closes the form. Escape closes it without saving. Errors in loading or
''' saving are swallowed and reported through PublicVariables.Err_.MsgErr.
''' </summary>
Public Class SC_FrmEditAppUserSettings

    Public CalledForm_ As Form = Nothing
    ''' <summary>
    ''' The caller must set this before the form loads, because SHOW_INFO_ and UPDATE_ both find the
    ''' settings row by it.
    ''' </summary>
    Public SC_UserInfo_ID_ As Long = -1

#Region "Form Events"

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()
            ' F2 has no action.
            Case Keys.F2
            Case Keys.F3
                btnSaveAndClose.PerformClick()
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Turns Enter into Tab so focus moves to the next control. Suppressing the key press keeps the
    ''' Enter from reaching the focused control.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

#End Region


#Region "Save, Print Data"

    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)

        If Not Validating_() Then
            Exit Sub
        End If

        ' On failure the form stays open with the current selection, and UPDATE_ has already shown
        ' the error.
        If Not UPDATE_() Then
            Exit Sub
        End If

        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If

    End Sub

    Private Function Validating_() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' The insert, the re-read of the new row's ID and the update all run on one transaction. Any
    ''' failure or swallowed exception skips Commit, and closing the connection then rolls the
    ''' transaction back.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim IsSuccess_ As Boolean = False

        PublicVariables.Err_.ClearErr()

        Dim CN_ As New SqlClient.SqlConnection(PublicVariables.CnString)

        Try

            CN_.Open()
            Dim trn As SqlTransaction = CN_.BeginTransaction

            Dim AppSet As New Security.SC_AppUserSettings(trn, CN_)
            Dim SC_AppUserSettings_ID_ As Long = AppSet.Get_RowID_By_SC_UserInfo_ID(SC_UserInfo_ID_)

            ' -1 means the user has no settings row yet.
            If SC_AppUserSettings_ID_ = -1 Then
                Dim GU_ As Guid = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier()
                If Not AppSet.Insert_(SC_UserInfo_ID_, GU_) Then
                    GoTo Ends
                End If

                ' The new row is read back inside the same transaction so the update below targets
                ' it.
                SC_AppUserSettings_ID_ = AppSet.Get_RowID_By_SC_UserInfo_ID(SC_UserInfo_ID_)
            End If

            If Not AppSet.Update_(SC_AppUserSettings_ID_, Me.ucfTR_Coffer_ID.ReturnId) Then
                GoTo Ends
            End If

            trn.Commit()
            IsSuccess_ = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message

        End Try
' Reached by normal flow, by GoTo after a failed insert or update, and after a caught
' exception.
Ends:
        If CN_.State = ConnectionState.Open Then
            CN_.Close()
        End If

        If Not IsSuccess_ Then
            PublicVariables.Err_.MsgErr()
        End If

        Return IsSuccess_

    End Function

#End Region


#Region "Show Info"

    Private Sub SHOW_INFO_()
        Dim IsSuccess_ As Boolean = False

        PublicVariables.Err_.ClearErr()

        Try
            Dim AppSet As New Security.SC_AppUserSettings()
            Dim dt_ As New DataTable

            Dim SC_AppUserSettings_ID_ As Long = AppSet.Get_RowID_By_SC_UserInfo_ID(SC_UserInfo_ID_)
            ' With no settings row, -1 is passed here. An empty result leaves the selector at its
            ' designer default ID of -1.
            dt_ = AppSet.Select_By_RowID(SC_AppUserSettings_ID_)

            If dt_.Rows.Count > 0 AndAlso Not IsDBNull(dt_.Rows(0).Item("TR_Coffer_ID")) Then
                Me.ucfTR_Coffer_ID.ID = GetStringValue(dt_.Rows(0).Item("TR_Coffer_ID"), "")
            End If

            IsSuccess_ = True

        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message

        End Try

        If Not IsSuccess_ Then
            PublicVariables.Err_.MsgErr()
        End If

    End Sub


#End Region


#Region "Setting up controls and basic parameters"

    ''' <summary>
    ''' Set_ucf_Properties runs before SHOW_INFO_, so the selector already has its connection string
    ''' and company filter when its ID is assigned.
    ''' </summary>
    Private Sub FormLoadEvents()
        Set_ucf_Properties()
        SHOW_INFO_()

        ' The size at load becomes the minimum, so the user can only enlarge the form.
        Me.MinimumSize = Me.Size
        SetUserAccess()
        LoadSettings()
    End Sub

    Private Sub Set_ucf_Properties()
        With Me.ucfTR_Coffer_ID
            .ConnectionString = PublicVariables.CnString
            Dim where_ As String = ""
            ' For example, company RowID 5 gives "(GN_Company_ID = 5) " plus a line break, which
            ' limits the list to that company's cash boxes.
            where_ &= "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbCrLf
            .WhereClause = where_
        End With
    End Sub

#End Region


#Region "Clear Data"

    Private Sub CLEAR_DATA_()

    End Sub

#End Region


#Region "Form Settings Functions"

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


#Region "Set Access to User"

    Private Sub SetUserAccess()

    End Sub

#End Region


End Class
