' Builds and shows a chart of accounts as a TreeView, loaded level by level from the accounting
' data layer: one root, account group nodes under it, top-level accounts under each group, then
' sub-accounts nested recursively beneath those. Each node keeps its database row ID as text in
' Name and its level marker in Tag. Both the selection display and the open-details button
' dispatch on that Tag. Fill_TreeView runs on load and when the refill button is clicked, and
' selecting a node fetches its row again to show its code and name. Application.DoEvents is pumped
' during the fill, so the form can be closed mid-load, which is why IsDisposed is checked between
' steps.
Imports ERP_DatabaseLayer
Imports ERP_Common
Imports ERP_DatabaseLayer.Accounting
Imports ERP_Common.Enums
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Public Class AC_FrmAccountTree

#Region "Members"
    ''' <summary>
    ''' Key of the root node; Fill_TreeView finds the root by this key to expand it. Because it is
    ''' not numeric, code that parses Name gets -1 for the root.
    ''' </summary>
    Private Const RootNode As String = "RootNode"
    ''' <summary>
    ''' Every node built by Fill_TreeView carries exactly one of these four Tag values, and each
    ''' Select Case on a node's Tag in this form branches on them.
    ''' </summary>
    Private Const AT As String = "AT" 'حساب معین و تفصیلی
    Private Const AG As String = "AG" 'گروه حساب
    Private Const AK As String = "AK" 'حساب کل
    Private Const RT As String = "RT" 'ریشه

    ''' <summary>
    ''' Defaults to True, so the form opens maximized unless a caller sets IsShowMaximized to False
    ''' before Show; FormLoadEvents reads it once at load.
    ''' </summary>
    Private IsShowMaximized_ As Boolean = True

#End Region

#Region "Propertis"
    Public Property IsShowMaximized() As Boolean
        Get
            Return Me.IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            Me.IsShowMaximized_ = value
        End Set
    End Property
#End Region

#Region "Events"
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' The button stays disabled during a refill so a click pumped through DoEvents cannot start a
    ''' second fill inside the first; if the form was closed meanwhile, it exits before touching
    ''' disposed controls.
    ''' </summary>
    Private Sub btnFillTreeView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFillTreeView.Click
        With Me
            .btnFillTreeView.Enabled = False
        End With

        Fill_TreeView()
        If Me.IsDisposed Then Exit Sub
        Show_Selected_Node_Info()

        With Me
            .btnFillTreeView.Enabled = True
        End With
    End Sub

    Private Sub btnShowAccountTreeForm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowAccountTreeForm.Click
        Try
            ' The selected node's Tag chooses which form opens, and its row ID is parsed from
            ' Name; each form is opened modeless and not maximized.
            If IsNothing(TreeView1.SelectedNode) Then Exit Sub


            Dim curNode As TreeNode = TreeView1.SelectedNode
            Dim node_Tag As String = GetStringValue(curNode.Tag)
            Dim node_Name As String = GetStringValue(curNode.Name)
            ' The root's Name is "RootNode", so node_ID is -1 there; only the RT branch makes no
            ' use of the ID.
            Dim node_ID As Long = Convert.ToInt64(GetNumericValue(curNode.Name, -1))


            Select Case node_Tag
                Case Is = RT 'ریشه 

                    Dim frmX As New AC_FrmSelectAccountGroup
                    With frmX
                        .IsShowMaximized = False
                        .Show()
                        .Focus()
                    End With

                Case Is = AG 'گروه 

                    Dim frmAccGrup As New AC_FrmSelectAccountTreeKol
                    With frmAccGrup
                        .AC_AccountGroup_ID_ = node_ID
                        .IsShowMaximized = False
                        .Show()
                        .Focus()
                    End With

                ' Top-level accounts and all sub-accounts open the same form, keyed by their row
                ' ID in the account tree table.
                Case Is = AK, AT 'حساب های کل و معین و تفصیلی 

                    Dim frmAccTree As New AC_FrmSelectAccountTree
                    With frmAccTree
                        .AC_AccountTree_ID_ = node_ID
                        .IsShowMaximized = False
                        .Show()
                        .Focus()
                    End With

            End Select


        Catch ex As Exception
            ' Errors from parsing the ID or opening a form are reported in a message box and not
            ' rethrown.
            MessageBox.Show(ex.Message)
        Finally

        End Try
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Me.Show_Selected_Node_Info()
    End Sub
#End Region

#Region "Methodes"

    ''' <summary>
    ''' The window state is set before the tree is filled, and user access and settings are applied
    ''' only after the fill completes.
    ''' </summary>
    Private Sub FormLoadEvents()
        With Me

            If .IsShowMaximized_ = True Then
                Me.WindowState = FormWindowState.Maximized
            End If

            .Fill_TreeView()
            .SetUserAccess()
            .LoadSettings()
        End With
    End Sub

    ''' <summary>
    ''' The whole hierarchy is built under a detached root node and added to TreeView1 only at the
    ''' end, so the tree stays empty until every query has finished. The progress bar counts group
    ''' rows only: with 5 groups, Maximum is 5 and it advances once per group, however many accounts
    ''' each holds.
    ''' </summary>
    Public Sub Fill_TreeView()
        With Me
            Me.TreeView1.Nodes.Clear()
            Me.ProgressBarItem1.Visible = True
        End With


        'Create Root Node
        Dim nodeOfFather As New TreeNode
        With nodeOfFather
            .Name = RootNode
            .Text = "درختواره حسابها"
            .Tag = RT
        End With


        'Create Grope Nodes(with Kol)
        Dim acAccountGroup As New AC_AccountGroup
        Dim dtAccountGroup As DataTable = acAccountGroup.Select_All(, "")
        Dim nodeOfGroup As TreeNode
        With Me
            .ProgressBarItem1.Maximum = dtAccountGroup.Rows.Count
            .ProgressBarItem1.Minimum = 0
            .ProgressBarItem1.Value = 0
        End With

        For Each drGropeRow As DataRow In dtAccountGroup.Rows
            nodeOfGroup = New TreeNode
            With nodeOfGroup
                ' Row ID stored as text, or -1 when the column is empty; the details button and
                ' Show_Selected_Node_Info parse it back.
                .Name = GetNumericValue(drGropeRow.Item("RowID"), -1)
                .Tag = AG
                .Text = GetStringValue(drGropeRow.Item("RowName"))
            End With

            ' The DoEvents below lets the user close the form mid-fill; this check stops the loop
            ' before it touches a disposed progress bar.
            If Me.IsDisposed Then Exit Sub
            Me.ProgressBarItem1.Value += 1
            Application.DoEvents()

            'Create Kol Nodes
            nodeOfGroup = AddNodesKol(nodeOfGroup, Convert.ToInt32(GetNumericValue(drGropeRow.Item("RowID"), -1)))

            'Add children to root node
            nodeOfFather.Nodes.Add(nodeOfGroup)
        Next


        'Set Root Node
        If Me.IsDisposed Then Exit Sub
        Me.TreeView1.Nodes.Add(nodeOfFather)
        ' Nodes(RootNode) looks the root up by its Name key.
        Me.TreeView1.Nodes(RootNode).Expand()

        dtAccountGroup = Nothing
        acAccountGroup = Nothing

        Me.ProgressBarItem1.Visible = False
    End Sub

    ''' <summary>
    ''' For one group ID, queries that group's top-level accounts, tags each AK, and passes it to
    ''' AddNodes to attach its subtree. It returns the same node it received, now with children
    ''' added.
    ''' </summary>
    Private Function AddNodesKol(ByVal node_ As TreeNode, ByVal AC_AccountGroup_ID_ As Integer) As TreeNode
        Dim acAccountTree As New AC_AccountTree
        Dim dtAccountTree As DataTable = acAccountTree.Select_All_Kol(, AC_AccountGroup_ID_, "")
        Dim nodeN As TreeNode
        For Each drAccountTree As DataRow In dtAccountTree.Rows

            nodeN = New TreeNode
            With nodeN
                .Name = GetNumericValue(drAccountTree.Item("RowID"), -1)
                .Tag = AK
                .Text = GetStringValue(drAccountTree.Item("RowName"))
            End With
            Application.DoEvents()

            nodeN = AddNodes(nodeN, Convert.ToInt64(GetNumericValue(drAccountTree.Item("RowID"), -1)))

            node_.Nodes.Add(nodeN)
        Next


        dtAccountTree = Nothing
        acAccountTree = Nothing
        Return node_
    End Function

    ''' <summary>
    ''' Recursive: each sub-account row becomes an AT node and is passed back into AddNodes with its
    ''' own row ID, so tree depth follows the data. Recursion stops at a node whose query returns no
    ''' rows, and each node costs one query.
    ''' </summary>
    Private Function AddNodes(ByVal node_ As TreeNode, ByVal AC_AccountTree_ID_ As Long) As TreeNode
        Dim acAccountTree As New AC_AccountTree
        Dim dtAccountTree As DataTable = acAccountTree.Select_All_SubAccounts(, AC_AccountTree_ID_, "")
        Dim nodeN As TreeNode
        For Each drAccountTree As DataRow In dtAccountTree.Rows

            nodeN = New TreeNode
            With nodeN
                .Name = GetNumericValue(drAccountTree.Item("RowID"), -1)
                .Tag = AT
                .Text = GetStringValue(drAccountTree.Item("RowName"))
            End With
            Application.DoEvents()

            nodeN = AddNodes(nodeN, Convert.ToInt64(GetNumericValue(drAccountTree.Item("RowID"), -1)))

            node_.Nodes.Add(nodeN)
        Next


        dtAccountTree = Nothing
        acAccountTree = Nothing
        Return node_
    End Function

    ''' <summary>
    ''' Reads the row ID and Tag of the selected node, then sets the labels and fetches code and
    ''' name from the table for that level. Groups come from AC_AccountGroup, while AK and AT nodes
    ''' come from AC_AccountTree's FullRowCode and FullRowName. With no selection nodeType stays
    ''' empty, and the first branch clears every field.
    ''' </summary>
    Private Sub Show_Selected_Node_Info()
        Dim nodeType As String
        Dim rowID As Long
        Try
            rowID = -1
            nodeType = ""

            If Not IsNothing(TreeView1.SelectedNode) Then
                ' The root's Name is not numeric, so rowID stays -1; the root branch runs no
                ' query.
                If IsNumeric(TreeView1.SelectedNode.Name) Then
                    rowID = CLng(TreeView1.SelectedNode.Name)
                End If
                nodeType = CStr(TreeView1.SelectedNode.Tag)
            End If


            Select Case nodeType
                Case Is = ""
                    Me.lblFullRowCode.Text = ""
                    Me.lblFullRowName.Text = ""

                    Me.txtFullRowCode.Visible = False
                    Me.txtFullRowName.Visible = False

                    Me.lblNodeType.Text = ""
                    Me.txtFullRowCode.Text = ""
                    Me.txtFullRowName.Text = ""


                Case Is = "RT" 'ریشه

                    Me.lblFullRowCode.Text = ""
                    Me.lblFullRowName.Text = ""

                    Me.txtFullRowCode.Visible = False
                    Me.txtFullRowName.Visible = False

                    Me.lblNodeType.Text = TreeView1.SelectedNode.Text
                    Me.txtFullRowCode.Text = ""
                    Me.txtFullRowName.Text = ""

                Case Is = "AG" 'Hesab Grope Kol


                    Me.lblFullRowCode.Text = "کد گروه"
                    Me.lblFullRowName.Text = "نام گروه"

                    Me.txtFullRowCode.Visible = True
                    Me.txtFullRowName.Visible = True

                    Me.lblNodeType.Text = "گروه حساب"

                    Me.txtFullRowCode.Text = ""
                    Me.txtFullRowName.Text = ""


                    Dim acCC As New AC_AccountGroup
                    Dim dt As DataTable = acCC.Select_By_RowID(rowID)

                    If dt.Rows.Count > 0 Then
                        Me.txtFullRowCode.Text = GetStringValue(dt.Rows(0).Item("RowCode"))
                        Me.txtFullRowName.Text = GetStringValue(dt.Rows(0).Item("RowName"))
                    End If

                Case Is = "AT", "AK" 'Hesab Grouped

                    Me.lblFullRowCode.Text = "کد حساب"
                    Me.lblFullRowName.Text = "نام حساب"

                    Me.txtFullRowCode.Visible = True
                    Me.txtFullRowName.Visible = True

                    If nodeType = "AK" Then
                        Me.lblNodeType.Text = "حساب کل"
                    ElseIf nodeType = "AT" Then
                        ' An AT node whose parent is an AK node gets one label, and deeper AT
                        ' nodes get the other, so the label is taken from tree depth. An AT node
                        ' always has a parent, since only the root has none and it is tagged RT.
                        If TreeView1.SelectedNode.Parent.Tag = "AK" Then
                            Me.lblNodeType.Text = "حساب معین"
                        Else
                            Me.lblNodeType.Text = "حساب تفصیلی"
                        End If
                    End If

                    ' The boxes are cleared before the lookup, so a row that is not found leaves
                    ' them empty instead of showing the previous selection.
                    Me.txtFullRowCode.Text = ""
                    Me.txtFullRowName.Text = ""

                    Dim acFL As New AC_AccountTree
                    Dim dt As DataTable = acFL.Select_By_RowID(rowID)

                    If dt.Rows.Count > 0 Then
                        Me.txtFullRowCode.Text = GetStringValue(dt.Rows(0).Item("FullRowCode"))
                        Me.txtFullRowName.Text = GetStringValue(dt.Rows(0).Item("FullRowName"))
                    End If

            End Select
            Exit Sub

        Catch ex As Exception
            MessageBox.Show(ex.Message)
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

    Private Sub SetUserAccess()

    End Sub
#End Region


End Class
