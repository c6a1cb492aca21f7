' A dialog that creates or edits one record linking a workflow to a fixed function, with a node
' name and a description. On load, FormLoadEvents sets up the two lookup controls and titles the
' form by FormMode_; in Edit and View mode it also fills the fields from the stored row. The save
' buttons and the F2/F3 keys all go through SaveData, which validates the input, runs INSERT_ or
' UPDATE_ in its own transaction, then clears or closes the form and refreshes the calling list.
' The caller must set FormMode_, RowID_, WF_Workflow_ID_ and CalledForm_ before the form loads,
' because the load and save code read them.
Imports ERP_Common
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.Workflow
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports System.Data.SqlClient


Public Class WF_FrmNewWorkflowFix_Function

    ''' <summary>
    ''' Read twice: by FormLoadEvents, to lock controls and pick the title, and by SaveData, to
    ''' choose between INSERT_ and UPDATE_; in any mode other than New or Edit, SaveData writes
    ''' nothing.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.New
    ''' <summary>
    ''' Key of the row being edited or viewed. It stays -1 for a new row, so no grid search runs
    ''' after an insert.
    ''' </summary>
    Public RowID_ As Long = -1
    ''' <summary>
    ''' Preselects the workflow lookup at load time, so a caller can open the form already bound to
    ''' one workflow.
    ''' </summary>
    Public WF_Workflow_ID_ As Long = -1
    ''' <summary>
    ''' Used only when it is a WF_FrmSelectWorkflowFix_Function that is still visible; any other
    ''' form is ignored.
    ''' </summary>
    Public CalledForm_ As Form = Nothing


#Region "Events"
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

    ''' <summary>
    ''' Shortcuts call PerformClick, so they follow exactly the same path as clicking the buttons.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape : btnExit.PerformClick()
            Case Keys.F2 : btnSaveAndNew.PerformClick()
            Case Keys.F3 : btnSaveAndClose.PerformClick()
            Case Else
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.FormLoadEvents()
    End Sub

    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles txtRowName.KeyDown, txtRowDesc.KeyDown

        ' Enter is turned into Tab so data entry moves to the next field; suppressing the key
        ' press stops the Enter key from reaching the text box itself.
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
            Case Else
        End Select
    End Sub

#End Region

#Region "SaveData"
    ''' <summary>
    ''' The order is validate, write, close or clear, then refresh the caller. The refresh still
    ''' runs after Me.Close, because Close does not stop the rest of this method from executing.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Not Validating_() Then Exit Sub


        Select Case FormMode_
            Case Enums.FrmNewEditModes.New
                If Not INSERT_() Then Exit Sub
            Case Enums.FrmNewEditModes.Edit
                If Not UPDATE_() Then Exit Sub
            Case Else
        End Select


        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If

        'فراخوانی دوباره لیست قبلی برای یافتن ردیف جاری

        If Not IsNothing(CalledForm_) AndAlso TypeOf CalledForm_ Is WF_FrmSelectWorkflowFix_Function Then
            Dim oForm As WF_FrmSelectWorkflowFix_Function = CalledForm_
            If oForm.Visible Then
                oForm.Fill_Grid()

                ' After an edit, the grid is reloaded and searched for the row whose RowID equals
                ' RowID_, so the edited row becomes the current row again.
                If FormMode_ = Enums.FrmNewEditModes.Edit Then _
                    oForm.GridEX1.Find(oForm.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)

            End If
        End If
    End Sub

    ''' <summary>
    ''' The text is normalised first and written back to the text boxes: trimmed, extra blanks
    ''' removed, then passed through GetFarsi. The saved values therefore match what the user sees.
    ''' The checks run in order; the first failure shows its message, focuses the control concerned
    ''' and returns False.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim osDB_ As New WF_WorkflowFix_Function

        txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowName.Text.Trim())
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim())
        txtRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowName.Text)
        txtRowDesc.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)


        ' A ReturnId of -1 means nothing has been chosen in the lookup.
        If ucfWF_Workflow.ReturnId = -1 Then
            Msg.Err("گردش کار را انتخاب کنید", "خطا")
            ucfWF_Workflow.Focus()
            Return False
        End If

        If ucfWF_Fix_Function.ReturnId = -1 Then
            Msg.Err("کارکرد را انتخاب کنید", "خطا")
            ucfWF_Fix_Function.Focus()
            Return False
        End If


        If txtRowName.Text.Trim = "" Then
            Msg.Err("نام نود را وارد کنید", "خطا")
            txtRowName.Focus()
            Return False
        End If


        ' The name is checked together with the chosen workflow and RowID_, using a parameterless
        ' WF_WorkflowFix_Function instance that runs outside the save transaction.
        If Not osDB_.IsUnique_RowName(txtRowName.Text.Trim, ucfWF_Workflow.ReturnId, Me.RowID_) Then
            Msg.Err("نام نود تکراری می باشد", "خطا")
            txtRowName.Focus()
            Return False
        End If


        Return True
    End Function

#Region "Insert,Update,Service_Type_Reply_To,Delete"

    ''' <summary>
    ''' A new connection and transaction are opened for each insert, and a new unique identifier
    ''' string is generated each time. The commit happens only when Insert_ returns True. If Insert_
    ''' returns False or throws, nothing is committed, the connection is closed and IsOk_ stays
    ''' False.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim ODBcn As SqlConnection
        Dim OSQLTR As SqlTransaction
        Dim IsOk_ As Boolean = False
        ' Clearing first ensures that MsgErr only reports an error raised by this call.
        PublicVariables.Err_.ClearErr()

        ODBcn = New SqlConnection(PublicVariables.CnString)

        Try
            ODBcn.Open()
            OSQLTR = ODBcn.BeginTransaction()
            Dim _UniqueIdentifier As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString

            Dim osDB As New WF_WorkflowFix_Function(OSQLTR, ODBcn)

            If osDB.Insert_(ucfWF_Workflow.ReturnId, ucfWF_Fix_Function.ReturnId _
                                                       , txtRowName.Text _
                                                       , txtRowDesc.Text _
                                                       , _UniqueIdentifier _
                                                       ) = True Then


                OSQLTR.Commit()
                IsOk_ = True

            End If
        Catch ex As Exception
            ' Storing the exception message here makes it the text that MsgErr shows below.
            PublicVariables.Err_.ErrDesc = ex.Message
        Finally
            If ODBcn.State = ConnectionState.Open Then ODBcn.Close()
            OSQLTR = Nothing
            ODBcn = Nothing
        End Try

        If IsOk_ = False Then
            PublicVariables.Err_.MsgErr()
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Same connection and transaction pattern as INSERT_. Only the name and the description are
    ''' sent, which matches Edit mode locking both lookup buttons.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim ODBcn As SqlConnection
        Dim OSQLTR As SqlTransaction

        Dim IsOk_ As Boolean = False
        PublicVariables.Err_.ClearErr()

        ODBcn = New SqlConnection(PublicVariables.CnString)

        Try
            ODBcn.Open()
            OSQLTR = ODBcn.BeginTransaction()

            Dim osDB As New WF_WorkflowFix_Function(OSQLTR, ODBcn)

            If osDB.Update_(RowID_, txtRowName.Text _
                                           , txtRowDesc.Text _
                                           , True _
                                           ) = True Then

                Dim IsUpdated_ As Long = RowID_

                OSQLTR.Commit()
                IsOk_ = True

            End If
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        Finally
            If ODBcn.State = ConnectionState.Open Then ODBcn.Close()
            OSQLTR = Nothing
            ODBcn = Nothing
        End Try

        If IsOk_ = False Then
            PublicVariables.Err_.MsgErr()
            Return False
        End If
        Return True
    End Function

#End Region
#End Region

#Region "SHOW_INFO"
    ''' <summary>
    ''' نمایش مشخصات سطر جاری
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim osDB As New WF_WorkflowFix_Function
        Dim dt_ As New DataTable
        ' If no row matches RowID_, the fields keep their current values. Empty or missing column
        ' values fall back to "" and -1, the defaults passed to GetStringValue and
        ' GetNumericValue.
        dt_ = osDB.Select_By_RowID(RowID_)
        If dt_.Rows.Count > 0 Then
            Me.txtRowName.Text = GetStringValue(dt_.Rows(0)("RowName"), "")
            Me.txtRowDesc.Text = GetStringValue(dt_.Rows(0)("RowDesc"), "")
            ucfWF_Workflow.ID = GetNumericValue(dt_.Rows(0)("WF_Workflow_ID"), -1)
            ucfWF_Fix_Function.ID = GetNumericValue(dt_.Rows(0)("WF_Fix_Function_ID"), -1)
        End If
        dt_ = Nothing
        osDB = Nothing
    End Sub
#End Region

#Region "LoadSettings,SaveSettings,FormLoadEvents"
    ''' <summary>
    ''' روی فرم که لود می شود مورد استفاده قرار خواهد گرفت
    ''' </summary>
    Private Sub FormLoadEvents()

        Me.txtRowName.MaxLength = 100
        Me.txtRowDesc.MaxLength = 500

        With ucfWF_Workflow
            .ConnectionString = PublicVariables.CnString
            Dim _WhereClause As String = ""
            ' Limits the workflow lookup to the current company. For example, a company RowID of 5
            ' gives "(GN_Company_ID = 5) " followed by CRLF.
            _WhereClause += "(GN_Company_ID = " + PublicVariables.CurrentCompanyInfo_.RowID.ToString() + ") " + vbCrLf

            .WhereClause = _WhereClause
            .ID = WF_Workflow_ID_
        End With

        With ucfWF_Fix_Function
            .ConnectionString = PublicVariables.CnString
            Dim _WhereClause As String = ""
            ' The function lookup gets an empty filter, so it is not narrowed by company.
            .WhereClause = _WhereClause
        End With


        Select Case FormMode_
            Case Enums.FrmNewEditModes.New
                Me.Text = "افزودن کارکرد گردش کار"

            Case Enums.FrmNewEditModes.Edit
                Me.Text = "ویرایش کارکرد گردش کار"
                btnSaveAndNew.Enabled = False
                ucfWF_Workflow.ButtonEnabled = False
                ucfWF_Fix_Function.ButtonEnabled = False
                ' SHOW_INFO_ runs after both lookups are configured, because it assigns their ID
                ' values.
                SHOW_INFO_()
            Case Enums.FrmNewEditModes.View
                Me.Text = "مشاهده کارکرد گردش کار"
                btnSaveAndClose.Enabled = False
                btnSaveAndNew.Enabled = False
                ucfWF_Workflow.ButtonEnabled = False
                ucfWF_Fix_Function.ButtonEnabled = False
                SHOW_INFO_()
            Case Else
        End Select
        ' The form cannot be shrunk below its size at load time.
        Me.MinimumSize = Me.Size

        SetUserAccess()
        LoadSettings()
    End Sub

    ''' <summary>
    ''' Used by save-and-new. The selected workflow is kept, so several functions can be added to
    ''' the same workflow in a row, and focus moves to the function lookup for the next entry.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtRowName.Text = ""
        txtRowDesc.Text = ""
        ucfWF_Fix_Function.ID = -1
        ucfWF_Fix_Function.Focus()
    End Sub

#Region "LoadSettings,SaveSettings"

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


#Region "Set_UserAccess"
    Private Sub SetUserAccess()

    End Sub

#End Region
#End Region

End Class
