' Shows the application's menu hierarchy as a checkable tree for one role and saves the checked
' menus as that role's menu access. On load it reads the role's name, then builds the tree by
' querying the menus under parent 1 and recursing into each menu's children. Each node starts
' checked if the role already has access to that menu. Saving deletes all of the role's menu rows
' and re-inserts one row per checked node inside a single transaction. ErrInRecursiveInsert_
' carries failures out of the recursive walk, and Roles_ID_ must be set before the form loads
' because both loading and saving key off it.
Option Strict On


Imports ERP_Common
Imports ERP_DatabaseLayer
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation


Public Class SC_FrmSelectRolesMenue

#Region "Constants"
    Private Const ClassFullName_ As String = "ERP_WinFormApp\Public Class SC_FrmSelectRolesMenue\"

#End Region

#Region "Properties"
    ''' <summary>
    ''' Role whose menu access is edited; defaults to -1 and is used for the name lookup, the access
    ''' checks, the delete and every insert.
    ''' </summary>
    Public Roles_ID_ As Int64 = -1

#End Region

#Region "Properties"
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal Value As Boolean)
            IsShowMaximized_ = Value
        End Set
    End Property
#End Region

#Region "Constants"
    Private Const RootNode As String = "RootNode"
    Private Const RT As String = "RT"
    Private Const MN As String = "MN"

#End Region

#Region "Class Variables"
    Private IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' Reset at the start of INSERT_ and set by _Insert_1 or INSERT_ when an insert fails or
    ''' throws; checked after each branch to stop the save before commit.
    ''' </summary>
    Private ErrInRecursiveInsert_ As Boolean = False
#End Region

#Region "Events"
    ''' <summary>
    ''' Exceptions are swallowed so that closing the form never fails on settings.
    ''' </summary>
    Private Sub ThisForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            SaveSettings()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            FormLoadEvents()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Only Escape has an effect here, closing the form the same way btnExit does.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.Escape
                    Me.Close()

                Case Keys.Insert

                Case Keys.F2

                Case Keys.F3
            End Select
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(True)
    End Sub

    Private Sub mnuSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelectAll.Click
        ' Checks the selected node and its whole subtree; with nothing selected the menu does
        ' nothing.
        If Me.TreeView1.SelectedNode Is Nothing Then Exit Sub
        TreeView1.SelectedNode.Checked = True
        CheckAllNodes(TreeView1.SelectedNode)
    End Sub

    Private Sub CheckAllNodes(ByVal _n As TreeNode)
        For Each t As TreeNode In _n.Nodes
            CheckAllNodes(t)
            t.Checked = True
        Next
    End Sub

    Private Sub mnuUnSeletAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUnSeletAll.Click
        If Me.TreeView1.SelectedNode Is Nothing Then Exit Sub
        TreeView1.SelectedNode.Checked = False
        UnCheckAllNodes(TreeView1.SelectedNode)
    End Sub

    Private Sub UnCheckAllNodes(ByVal _n As TreeNode)
        For Each t As TreeNode In _n.Nodes
            UnCheckAllNodes(t)
            t.Checked = False
        Next
    End Sub

#End Region

#Region "Method"
    ''' <summary>
    ''' Validating_ always returns True, so a save fails only in INSERT_, whose message is shown
    ''' through Err_.MsgErr.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)
        If Not Validating_() Then Exit Sub
        If Not INSERT_() Then
            PublicVariables.Err_.MsgErr()
        ElseIf IsCloseAfterSave_ Then
            Me.Close()
        End If
    End Sub

    Private Function Validating_() As Boolean
        Return True
    End Function

    Private Function INSERT_() As Boolean
        Dim Res As Boolean = False
        ' Cleared so that a failure left over from an earlier save attempt does not abort this
        ' one.
        ErrInRecursiveInsert_ = False


        Dim Connection As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Trans As SqlClient.SqlTransaction
        Dim Count_ As Integer = 0

        Try
            btnSaveAndClose.Enabled = False
            btnExit.Enabled = False
            ' Controls stay disabled during the save so the tree cannot change while it is being
            ' walked; they are re-enabled in the cleanup at Success.
            TreeView1.Enabled = False

            Connection.Open()

            Trans = Connection.BeginTransaction

            With ProgressBarItem1
                .Visible = True
                ' One progress step per top-level branch, taken from the single root node at
                ' Nodes(0) that Fill_TreeView adds.
                .Maximum = TreeView1.Nodes(0).Nodes.Count
                .Minimum = 0
                .Value = 0
            End With

            Dim obj As New Security.SC_RolesFix_AppObject(Trans, Connection)

            ' The role's existing menu rows are removed first, so the inserts rebuild the full
            ' set; if the delete fails, nothing is committed.
            If Not obj.Delete_Menue(Roles_ID_) Then GoTo Err
            For Each n As TreeNode In TreeView1.Nodes(0).Nodes

                ' Descendants are inserted before the node itself. For example, with top-level
                ' menu 5 and its child 12 both checked, the row for 12 is written and then the row
                ' for 5.
                _Insert_1(obj, n)
                If n.Checked Then
                    If Not obj.Insert_(Roles_ID_, -1, n.Name) Then
                        ErrInRecursiveInsert_ = True
                        GoTo Err
                    End If
                End If
                ' A failure deep in the recursion leaves the loop here, before Trans.Commit is
                ' reached.
                If ErrInRecursiveInsert_ Then GoTo Err
                ProgressBarItem1.Value += 1
                Count_ += 1
                My.Application.DoEvents()
            Next
            Trans.Commit()

            Res = True
            GoTo Success
' Jumping here leaves Res False and the transaction uncommitted; execution then continues past End
' Try into the cleanup.
Err:
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try

Success:
        ' Cleanup runs on both success and failure: it closes the connection, hides the progress
        ' bar and re-enables the controls.
        If Connection.State = ConnectionState.Open Then Connection.Close()
        Trans = Nothing
        Connection = Nothing

        ProgressBarItem1.Visible = False

        btnSaveAndClose.Enabled = True
        btnExit.Enabled = True
        TreeView1.Enabled = True

        If Res Then
            ' Count_ counts top-level branches processed, so the success message appears only when
            ' the root had at least one child.
            If Count_ > 0 Then
                Msg.Info("عملیات با موفقیت انجام شد")
            End If
        End If

        Return Res

    End Function

    ''' <summary>
    ''' Post-order walk of a subtree that inserts each checked node's Name as the menu ID. It
    ''' returns at once if an earlier branch already failed, and it turns exceptions into the flag
    ''' so the loop in INSERT_ can see them.
    ''' </summary>
    Private Sub _Insert_1(ByVal obj_SC_RolesFix_AppObject_ As Security.SC_RolesFix_AppObject, ByVal _n As TreeNode)
        Try
            If ErrInRecursiveInsert_ Then Exit Sub
            For Each n As TreeNode In _n.Nodes
                _Insert_1(obj_SC_RolesFix_AppObject_, n)
                If n.Checked Then
                    If Not obj_SC_RolesFix_AppObject_.Insert_(Roles_ID_, -1, n.Name) Then
                        ErrInRecursiveInsert_ = True
                        Exit Sub
                    End If
                End If
            Next

        Catch ex As Exception
            ErrInRecursiveInsert_ = True
        End Try
    End Sub

#End Region

    Private Sub FormLoadEvents()
        Try
            If Me.IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized

            SHOW_INFO_()

            ' Order matters: the role info and tree are filled before access and settings are
            ' applied.
            Call Fill_Combo()
            Call Fill_TreeView()

            SetUserAccess()

            LoadSettings()

        Catch ex As Exception
        End Try
    End Sub

    Private Sub Fill_Combo()

    End Sub

    Private Sub SHOW_INFO_()
        Try
            Dim obj As New Security.SC_Roles
            Dim dt_info As New DataTable
            ' Only the first returned row's RowName is shown; if no row matches Roles_ID_, the
            ' text box is left as it was.
            dt_info = obj.Select_By_RowID(Roles_ID_)

            If dt_info.Rows.Count > 0 Then
                txtRoles_ID_N.Text = GetStringValue(dt_info.Rows(0).Item("RowName"), "")
            End If
            dt_info.Dispose()
            obj = Nothing
        Catch ex As Exception
        End Try
    End Sub

    Public Sub Fill_TreeView()
        TreeView1.Nodes.Clear()

        ProgressBarItem1.Visible = True

        Dim mn As New TreeNode
        mn.Name = RootNode
        mn.Text = "منوهای برنامه"
        mn.Tag = RT
        Dim obj As New ERP_DatabaseLayer.General.GN_Menue
        ' The second argument is the same one AddNodes fills with a parent menu's RowID, so the
        ' top level is what this query returns for 1.
        Dim dt As DataTable = obj.Select_All(Enums.IsActive.All, 1, False, "")

        ProgressBarItem1.Maximum = dt.Rows.Count
        ProgressBarItem1.Minimum = 0
        ProgressBarItem1.Value = 0

        Dim obj_Security_Roles_App As New Security.SC_RolesFix_AppObject

        Dim n As TreeNode
        For Each dr As DataRow In dt.Rows
            n = New TreeNode

            ' The node's Name is the menu RowID as text, which INSERT_ later saves; a null RowID
            ' becomes "-1". The Text reads "RowID-RowName", e.g. "12-Reports".
            n.Name = CStr(GetNumericValue(dr("RowID"), -1))
            n.Tag = MN
            n.Text = CStr(GetNumericValue(dr("RowID"), -1)) & "-" & GetStringValue(dr("RowName"), "")
            n.Checked = obj_Security_Roles_App.IsAccessMenue(Roles_ID_, CType(GetNumericValue(dr.Item("RowID"), -1), Long))

            ProgressBarItem1.Value += 1
            Application.DoEvents()

            ' AddNodes returns this same node with its subtree attached. Building the tree costs
            ' one database query per menu plus one access check per menu.
            n = AddNodes(n, CType(GetNumericValue(dr.Item("RowID"), -1), Long))

            mn.Nodes.Add(n)


        Next
        Me.TreeView1.Nodes.Add(mn)
        ' Looks up the root by its Name key; only the top level is expanded.
        Me.TreeView1.Nodes(RootNode).Expand()

        dt = Nothing
        obj = Nothing

        ProgressBarItem1.Visible = False

    End Sub

    ''' <summary>
    ''' Recursively attaches the children of menu GN_Menue_ID_ to node_, each checked by the role's
    ''' current access. A menu with no children gets an empty query result, which ends the
    ''' recursion.
    ''' </summary>
    Private Function AddNodes(ByVal node_ As TreeNode, ByVal GN_Menue_ID_ As Int64) As TreeNode
        Dim n As TreeNode


        Dim obj_Security_Roles_App As New Security.SC_RolesFix_AppObject
        Dim obj As New ERP_DatabaseLayer.General.GN_Menue
        Dim dt As DataTable = obj.Select_All(Enums.IsActive.All, GN_Menue_ID_, False, "")

        For Each dr As DataRow In dt.Rows
            n = New TreeNode
            n.Name = CStr(GetNumericValue(dr("RowID"), -1))
            n.Tag = MN
            n.Text = CStr(GetNumericValue(dr("RowID"), -1)) & "-" & GetStringValue(dr("RowName"), "")

            n.Checked = obj_Security_Roles_App.IsAccessMenue(Roles_ID_, CType(GetNumericValue(dr.Item("RowID"), -1), Long))

            Application.DoEvents()

            n = AddNodes(n, CType(GetNumericValue(dr.Item("RowID"), -1), Long))

            node_.Nodes.Add(n)


        Next

        dt = Nothing
        obj = Nothing

        Return node_

    End Function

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
        Try

        Catch ex As Exception
        End Try
    End Sub

End Class
