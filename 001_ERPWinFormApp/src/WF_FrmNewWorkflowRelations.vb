' Edits one workflow relation, which links a left node to a right node and carries an optional
' accept condition and a description. On load, FormLoadEvents sets the lookup filters and, in
' Update or Watch mode, SHOW_INFO_ fills the controls from the stored record and locks the
' workflow and node pickers. Choosing a workflow rebuilds the filter of the node picker that
' depends on it, and choosing a left node decides whether the accept-condition picker is enabled.
' Saving runs Validating_, then INSERT_ or UPDATE_ in their own transactions, then closes or
' clears the form and refreshes the calling selection form if it is visible.
Imports WelmeviaLibrary
Imports WelmeviaLibrary.ErrorHand
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common
Imports ERP_DatabaseLayer.Workflow
Imports System.Data.SqlClient

Public Class WF_FrmNewWorkflowRelations

#Region "Variables"

    ''' <summary>
    ''' Picks the title, which buttons and pickers are enabled, and whether SaveData inserts or
    ''' updates; FormLoadEvents reads it, so it must be set before the form loads.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.Insert
    ''' <summary>
    ''' Key of the relation shown in Update or Watch mode, and -1 for a new one; it is also passed
    ''' to IsUnique_Relation and used to reselect the grid row after an update.
    ''' </summary>
    Public RowID_ As Long = -1
    ''' <summary>
    ''' Preselected in both workflow pickers when the form loads.
    ''' </summary>
    Public WF_Workflow_ID_ As Long = -1
    ''' <summary>
    ''' Form to refresh after a save; only a WF_FrmSelectWorkflowRelations is acted on.
    ''' </summary>
    Public CalledForm_ As Form = Nothing

#End Region

#Region "Events Are Handeled Here..."

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(False)
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' Shortcuts go through PerformClick, so they share the buttons' handlers: Esc exits, F2 saves
    ''' and starts a new entry, F3 saves and closes.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode

            Case Keys.Escape
                Me.btnExit.PerformClick()

            Case Keys.F2
                Me.btnSaveAndNew.PerformClick()

            Case Keys.F3
                Me.btnSaveAndClose.PerformClick()

        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Enter acts like Tab; Handled and SuppressKeyPress keep the key itself from reaching the text
    ''' box.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtRowDesc.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

    ''' <summary>
    ''' A different workflow makes the chosen left node meaningless, so it is cleared and its filter
    ''' is rebuilt with the new workflow ID.
    ''' </summary>
    Private Sub ucfWF_Workflow_selectedID_Changed() Handles ucfWF_Workflow.selectedID_Changed
        ucfWF_WorkflowFix_Function_1.ID = -1
        SET_Properties_ucfWF_WorkflowFix_Function_1()
    End Sub

    ''' <summary>
    ''' Follows the chosen left node to its fix function and then to that function's type. The
    ''' accept-condition picker is cleared, and it is enabled only when the type ID is 3. A missing
    ''' row at either lookup leaves the ID at -1, so the picker stays disabled.
    ''' </summary>
    Private Sub ucfWF_WorkflowFix_Function_1_selectedID_Changed() Handles ucfWF_WorkflowFix_Function_1.selectedID_Changed

        ucfWF_Fix_AcceptCondition.ID = -1
        ucfWF_Fix_AcceptCondition.ButtonEnabled = False

        Dim WorkFlow_Fix_Function_Tbl As DataTable
        Dim WF_WorkflowFix_Function_Tbl As DataTable
        Dim WF_Fix_Function_BL As WF_Fix_Function
        Dim WF_WorkflowFix_Function_BL As WF_WorkflowFix_Function

        Dim WF_WorkflowFix_Function_ID_ As Long = CLng(ucfWF_WorkflowFix_Function_1.ReturnId)
        WF_WorkflowFix_Function_BL = New WF_WorkflowFix_Function
        WF_WorkflowFix_Function_Tbl = WF_WorkflowFix_Function_BL.Select_By_RowID(WF_WorkflowFix_Function_ID_)

        Dim WF_Fix_Function_ID_ As Long = -1
        If WF_WorkflowFix_Function_Tbl.Rows.Count > 0 Then WF_Fix_Function_ID_ = GetNumericValue(WF_WorkflowFix_Function_Tbl.Rows(0).Item("WF_Fix_Function_ID"), -1)

        WF_Fix_Function_BL = New WF_Fix_Function
        WorkFlow_Fix_Function_Tbl = WF_Fix_Function_BL.Select_By_RowID(WF_Fix_Function_ID_)

        Dim WF_Fix_FunctionType_ID_ As Int32 = -1
        If WorkFlow_Fix_Function_Tbl.Rows.Count > 0 Then WF_Fix_FunctionType_ID_ = GetNumericValue(WorkFlow_Fix_Function_Tbl.Rows(0).Item("WF_Fix_FunctionType_ID"), -1)

        If WF_Fix_FunctionType_ID_ = 3 Then ucfWF_Fix_AcceptCondition.ButtonEnabled = True

    End Sub

    ''' <summary>
    ''' Same as the left side: a new second workflow clears the right node and refilters it.
    ''' </summary>
    Private Sub ucfWF_Workflow_2_selectedID_Changed() Handles ucfWF_Workflow_2.selectedID_Changed
        ucfWF_WorkflowFix_Function_2.ID = -1
        SET_Properties_ucfWF_WorkflowFix_Function_2()
    End Sub

#End Region

#Region "Methods Are Handled here..."

    ''' <summary>
    ''' On Save and New, CLEAR_DATA_ keeps both workflow selections, so further relations in the
    ''' same workflows can be entered. The caller is refreshed after Close as well, because
    ''' CalledForm_ is a separate form. It is refreshed only while it is visible.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)

        If Not Validating_() Then Exit Sub

        Select Case FormMode_
            Case Enums.FrmNewEditModes.Insert : If Not INSERT_() Then Exit Sub
            Case Enums.FrmNewEditModes.Update : If Not UPDATE_() Then Exit Sub
        End Select

        If IsCloseAfterSave_ Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If

        If Not IsNothing(CalledForm_) Then
            If TypeOf CalledForm_ Is WF_FrmSelectWorkflowRelations Then
                With CType(CalledForm_, WF_FrmSelectWorkflowRelations)
                    If .Visible Then
                        .Fill_Grid()
                        If FormMode_ = Enums.FrmNewEditModes.Update Then
                            ' After an update, the edited row is found again by its RowID so the
                            ' caller's grid stays on it.
                            .GridEX1.Find(.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                        End If
                    End If
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' The description is normalised first, by trimming, collapsing blanks and applying GetFarsi.
    ''' The checks then run in order: workflow selected, left node selected, right node selected,
    ''' nodes different, relation unique. The first failure shows a message, focuses the picker
    ''' concerned and returns False. A ReturnId of -1 means nothing is selected.
    ''' </summary>
    Private Function Validating_() As Boolean
        Dim BL As New WF_WorkflowRelations

        txtRowDesc.Text = GetRemoveExtraBlank(txtRowDesc.Text.Trim)
        txtRowDesc.Text = GetFarsi(txtRowDesc.Text)

        If Not ucfWF_Workflow.ReturnId <> -1 Then
            Msg.Err("گردش کار را انتخاب کنید", "خطا")
            Me.ucfWF_Workflow.Focus()
            Return False
        End If

        If Not ucfWF_WorkflowFix_Function_1.ReturnId <> -1 Then
            Msg.Err("نود سمت چپ را انتخاب کنید", "خطا")
            Me.ucfWF_WorkflowFix_Function_1.Focus()
            Return False
        End If


        If Not ucfWF_WorkflowFix_Function_2.ReturnId <> -1 Then
            Msg.Err("نود سمت راست را انتخاب کنید", "خطا")
            Me.ucfWF_WorkflowFix_Function_2.Focus()
            Return False
        End If

        ' Both pickers return WF_WorkflowFix_Function row IDs, so picking the same node on both
        ' sides is rejected.
        If ucfWF_WorkflowFix_Function_1.ReturnId = ucfWF_WorkflowFix_Function_2.ReturnId Then
            Msg.Err("این رابطه صحیح نمی باشد، نود سمت چپ و راست نمیتوانند یکی باشند", "خطا")
            Me.ucfWF_WorkflowFix_Function_2.Focus()
            Return False
        End If

        ' Uniqueness is checked on the first workflow and the two node IDs, with RowID_ also
        ' passed; RowID_ is -1 when inserting.
        If Not BL.IsUnique_Relation(CLng(ucfWF_Workflow.ReturnId), CLng(ucfWF_WorkflowFix_Function_1.ReturnId), CLng(ucfWF_WorkflowFix_Function_2.ReturnId), RowID_) Then
            Msg.Err("رابطه تکراری می باشد", "خطا")
            Me.ucfWF_WorkflowFix_Function_2.Focus()
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Opens a connection and begins a transaction, then inserts through a WF_WorkflowRelations
    ''' bound to that transaction, with a fresh unique identifier. The transaction is committed only
    ''' when Insert_ returns True. If Insert_ returns False or throws, nothing is committed, and
    ''' Err_.MsgErr reports the failure. ClearErr runs first so an earlier error is not shown again.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim Success As Boolean = False

        Dim cn As SqlConnection
        Dim trn As SqlTransaction

        Err_.ClearErr()
        cn = New SqlConnection(CnString)

        Try
            cn.Open()
            trn = cn.BeginTransaction
            Dim GUID_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            Dim BL = New ERP_DatabaseLayer.Workflow.WF_WorkflowRelations(trn, cn)

            ' The accept condition is passed straight from its picker and may be -1 when none was
            ' chosen.
            If BL.Insert_(CLng(ucfWF_Workflow.ReturnId), CLng(ucfWF_WorkflowFix_Function_1.ReturnId), CLng(ucfWF_WorkflowFix_Function_2.ReturnId), ucfWF_Fix_AcceptCondition.ReturnId, txtRowDesc.Text, GUID_) Then
                trn.Commit()
                Success = True
            Else
                Exit Try
            End If

        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        ' Runs after both the success path and a caught exception, so the connection is closed
        ' either way.
        If cn.State = ConnectionState.Open Then cn.Close()
        trn = Nothing : cn = Nothing
        If Not Success Then Err_.MsgErr()

        Return Success
    End Function

    ''' <summary>
    ''' Same transaction pattern as INSERT_, but only the description and the accept condition are
    ''' written for RowID_. This matches Update mode, where the workflow and node pickers are
    ''' locked.
    ''' </summary>
    Private Function UPDATE_() As Boolean
        Dim Success As Boolean = False

        Dim cn As SqlConnection
        Dim trn As SqlTransaction

        Err_.ClearErr()
        cn = New SqlConnection(CnString)

        Try
            cn.Open()
            trn = cn.BeginTransaction
            Dim BL = New ERP_DatabaseLayer.Workflow.WF_WorkflowRelations(trn, cn)

            If BL.Update_(RowID_, ucfWF_Fix_AcceptCondition.ReturnId, txtRowDesc.Text, True) Then
                Dim LastInsertedRowID As Long = RowID_
                trn.Commit()
                Success = True
            Else
                Exit Try
            End If

        Catch ex As Exception
            Err_.ErrDesc = ex.Message
        End Try
        If cn.State = ConnectionState.Open Then cn.Close()
        trn = Nothing : cn = Nothing
        If Not Success Then Err_.MsgErr()

        Return Success
    End Function

    ''' <summary>
    ''' Fills the form from the relation row. The left node and the first workflow come straight
    ''' from the row. The right node's own row is then read to find its workflow, which fills
    ''' ucfWF_Workflow_2 before the right node is set.
    ''' </summary>
    Private Sub SHOW_INFO_()
        Dim INFO_Tbl As DataTable
        Dim BL As New WF_WorkflowRelations

        INFO_Tbl = New DataTable
        INFO_Tbl = BL.Select_By_RowID(RowID_)

        Dim WF_WorkflowFix_Function_BL As WF_WorkflowFix_Function
        Dim WF_WorkflowFix_Function_ID_Right As Long = -1

        If INFO_Tbl.Rows.Count > 0 Then
            txtRowDesc.Text = GetStringValue(INFO_Tbl.Rows(0).Item("RowDesc"), "")
            ucfWF_Workflow.ID = GetNumericValue(INFO_Tbl.Rows(0).Item("WF_Workflow_ID"), -1)
            ucfWF_WorkflowFix_Function_1.ID = GetNumericValue(INFO_Tbl.Rows(0).Item("WF_WorkflowFix_Function_ID_Left"), -1)

            WF_WorkflowFix_Function_ID_Right = GetNumericValue(INFO_Tbl.Rows(0).Item("WF_WorkflowFix_Function_ID_Right"), -1)
            ' This is set after the left node: should setting the node's ID raise
            ' selectedID_Changed, that handler clears the accept condition.
            ucfWF_Fix_AcceptCondition.ID = GetNumericValue(INFO_Tbl.Rows(0).Item("WF_Fix_AcceptCondition_ID"), -1)
        End If
        INFO_Tbl = Nothing

        WF_WorkflowFix_Function_BL = New WF_WorkflowFix_Function
        INFO_Tbl = WF_WorkflowFix_Function_BL.Select_By_RowID(WF_WorkflowFix_Function_ID_Right)

        If INFO_Tbl.Rows.Count > 0 Then

            ' The workflow is set before the node: should this raise selectedID_Changed, that
            ' handler clears and refilters the right node, which is then set.
            ucfWF_Workflow_2.ID = GetNumericValue(INFO_Tbl.Rows(0).Item("WF_Workflow_ID"), -1)
            ucfWF_WorkflowFix_Function_2.ID = GetNumericValue(INFO_Tbl.Rows(0).Item("RowID"), -1)
        End If

    End Sub

    ''' <summary>
    ''' The workflow and accept-condition pickers get their settings here. The node pickers get
    ''' their filters only from the workflow pickers' selectedID_Changed handlers.
    ''' </summary>
    Private Sub FormLoadEvents()
        txtRowDesc.MaxLength = 500

        SET_Properties_ucfWF_Workflow()
        SET_Properties_ucfWF_Workflow_2()
        SET_Properties_ucfWF_Fix_AcceptCondition()

        Select Case FormMode_

            Case Enums.FrmNewEditModes.Insert
                Me.Text = "افزودن رابطه کارکرد گردش کار"
                ' The accept condition stays disabled until a left node of fix function type 3 is
                ' chosen.
                ucfWF_Fix_AcceptCondition.ButtonEnabled = False

            Case Enums.FrmNewEditModes.Update
                Me.Text = "ویرایش رابطه کارکرد گردش کار"
                Me.btnSaveAndNew.Enabled = False
                ucfWF_Workflow.ButtonEnabled = False
                ucfWF_Workflow_2.ButtonEnabled = False
                ucfWF_WorkflowFix_Function_1.ButtonEnabled = False
                ucfWF_WorkflowFix_Function_2.ButtonEnabled = False
                SHOW_INFO_()

            Case Enums.FrmNewEditModes.Watch
                Me.Text = "مشاهده رابطه کارکرد گردش کار"
                Me.btnSaveAndClose.Enabled = False
                Me.btnSaveAndNew.Enabled = False
                ucfWF_Workflow.ButtonEnabled = False
                ucfWF_Workflow_2.ButtonEnabled = False
                ucfWF_WorkflowFix_Function_1.ButtonEnabled = False
                ucfWF_WorkflowFix_Function_2.ButtonEnabled = False
                SHOW_INFO_()
                ' This is disabled after SHOW_INFO_, because the left-node handler may have
                ' enabled it while the record loaded.
                ucfWF_Fix_AcceptCondition.ButtonEnabled = False

        End Select

        ' Stops the user from shrinking the form below the size it opened with.
        Me.MinimumSize = Me.Size

        SetUserAccess()
        LoadSettings()
    End Sub

    ''' <summary>
    ''' Shows only workflows of the current company; the filter is passed as SQL text in
    ''' WhereClause.
    ''' </summary>
    Private Sub SET_Properties_ucfWF_Workflow()
        Dim WhereClause_ As String
        With ucfWF_Workflow
            .ConnectionString = CnString

            WhereClause_ = ""
            WhereClause_ &= "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString() & ") " & vbCrLf
            .WhereClause = WhereClause_

            .ID = WF_Workflow_ID_
        End With
    End Sub

    Private Sub SET_Properties_ucfWF_Workflow_2()
        Dim WhereClause_ As String
        With ucfWF_Workflow_2
            .ConnectionString = CnString

            WhereClause_ = ""
            WhereClause_ &= "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString() & ") " & vbCrLf
            .WhereClause = WhereClause_

            .ID = WF_Workflow_ID_
        End With
    End Sub

    ''' <summary>
    ''' Left-node candidates are nodes of the first workflow whose fix function has type ID 1, plus
    ''' any node already used as the right side of a relation in that workflow. A node therefore
    ''' becomes usable on the left once it is some relation's target.
    ''' </summary>
    Private Sub SET_Properties_ucfWF_WorkflowFix_Function_1()
        Dim WhereClause_ As String
        With ucfWF_WorkflowFix_Function_1
            .ConnectionString = CnString

            WhereClause_ = ""
            WhereClause_ &= "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString() & ") " & vbCrLf
            WhereClause_ &= "AND (WF_Workflow_ID = " & ucfWF_Workflow.ReturnId & ")" & vbCrLf
            WhereClause_ &= "AND RowID IN" & vbCrLf
            WhereClause_ &= "(" & vbCrLf
            WhereClause_ &= "SELECT A.RowID FROM WF_WorkflowFix_Function A LEFT JOIN WF_Fix_Function F ON A.WF_Fix_Function_ID = F.RowID WHERE (A.WF_Workflow_ID = " & ucfWF_Workflow.ReturnId & ") AND (F.WF_Fix_FunctionType_ID = 1) " & vbCrLf
            WhereClause_ &= "UNION SELECT A.WF_WorkflowFix_Function_ID_Right FROM WF_WorkflowRelations A WHERE (A.WF_Workflow_ID = " & ucfWF_Workflow.ReturnId & ") " & vbCrLf
            WhereClause_ &= ")" & vbCrLf
            WhereClause_ &= "" & vbCrLf

            .WhereClause = WhereClause_
        End With
    End Sub

    ''' <summary>
    ''' Right-node candidates come from the workflow in ucfWF_Workflow_2, and only those whose fix
    ''' function type is not 1. With workflow 5 in the first picker and 7 in the second, left nodes
    ''' come from 5 and right nodes from 7.
    ''' </summary>
    Private Sub SET_Properties_ucfWF_WorkflowFix_Function_2()
        Dim WhereClause_ As String
        With ucfWF_WorkflowFix_Function_2
            .ConnectionString = CnString

            WhereClause_ = ""
            WhereClause_ &= "(GN_Company_ID = " & CurrentCompanyInfo_.RowID.ToString() & ") " & vbCrLf
            WhereClause_ &= "AND (WF_Workflow_ID = " & ucfWF_Workflow_2.ReturnId & ")" & vbCrLf
            WhereClause_ &= "AND (RowID IN(SELECT A.RowID FROM WF_WorkflowFix_Function A LEFT JOIN WF_Fix_Function F ON A.WF_Fix_Function_ID = F.RowID WHERE (A.WF_Workflow_ID = " & ucfWF_Workflow_2.ReturnId & ") AND (F.WF_Fix_FunctionType_ID <> 1) ))" & vbCrLf
            WhereClause_ &= "" & vbCrLf

            .WhereClause = WhereClause_
        End With
    End Sub

    ''' <summary>
    ''' The accept-condition picker has no filter.
    ''' </summary>
    Private Sub SET_Properties_ucfWF_Fix_AcceptCondition()
        Dim WhereClause_ As String
        With ucfWF_Fix_AcceptCondition
            .ConnectionString = CnString

            WhereClause_ = ""
            WhereClause_ &= "" & vbCrLf
            .WhereClause = WhereClause_

        End With
    End Sub

    ''' <summary>
    ''' Keeps both workflows and their node filters, clears the rest, and puts focus on the left
    ''' node for the next entry.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        txtRowDesc.Text = ""
        ucfWF_WorkflowFix_Function_1.ID = -1
        ucfWF_WorkflowFix_Function_2.ID = -1
        ucfWF_Fix_AcceptCondition.ID = -1
        ucfWF_WorkflowFix_Function_1.Focus()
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
