' Shows every expense center as a tree under one fixed root node and displays the full code and
' name of whichever node is selected. Fill_TreeView asks the data layer for the top-level rows,
' using parent -1. AddNodes then walks each row's children recursively, so the whole hierarchy is
' loaded at once. Each data node stores its RowID as text in Name and the marker EC in Tag.
' Show_Selected_Node_Info and the open button read both values back to decide what to show or
' which ID to pass to AC_FrmSelectExpenseCenter.
Imports ERP_DatabaseLayer.Accounting
Imports ERP_Common
Imports WelmeviaLibrary
Imports DevComponents.DotNetBar
Public Class AC_FrmExpenseCenter

#Region "Constants"
    ' Class Constants
    Private Const RootNode As String = "RootNode"

    ''' <summary>
    ''' RT is the Tag of the single root node and EC the Tag of every node built from a data row;
    ''' the selection display and the open button both branch on these two values.
    ''' </summary>
    Private Const RT As String = "RT"
    Private Const EC As String = "EC"
#End Region

    ''' <summary>
    ''' Read once, in FormLoadEvents, so a caller must set IsShowMaximized before the form loads for
    ''' it to change the window state.
    ''' </summary>
    Private IsShowMaximized_ As Boolean = True

    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.FormLoadEvents()

    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                Me.Close()
        End Select
    End Sub

#Region "buttons click events"

    ''' <summary>
    ''' The button stays disabled during the rebuild because Application.DoEvents inside the fill
    ''' pumps messages and could otherwise let a second click start a nested rebuild; afterwards the
    ''' detail panel is refreshed for whatever node is now selected.
    ''' </summary>
    Private Sub btnFillTreeView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFillTreeView.Click
        btnFillTreeView.Enabled = False
        Me.Fill_TreeView()
        Me.Show_Selected_Node_Info()
        btnFillTreeView.Enabled = True
    End Sub

    Private Sub btnShowAccountTreeForm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowAccountTreeForm.Click
        Try
            If IsNothing(Me.TreeView1.SelectedNode) = True Then
                Exit Sub
            End If
            Dim tnode As TreeNode = Me.TreeView1.SelectedNode
            ' Tag picks the branch below; for the root, Name is not numeric, so nodeNo gets the -1
            ' fallback and is not used.
            Dim TagType As String = WelmeviaValidation.Validating.GetStringValue(tnode.Tag, "")
            Dim nodeText As String = WelmeviaValidation.Validating.GetStringValue(tnode.Name, "")
            Dim nodeNo As Long = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(tnode.Name, -1))
            Select Case TagType
                ' The root opens the selection form without an ID.
                Case RT
                    Dim frm As New AC_FrmSelectExpenseCenter
                    With frm
                        .Text = "مرکز هزینه"
                        .IsShowMaximized = False
                        .Show()
                        .Focus()
                    End With
                Case EC
                    ' An expense-center node passes its RowID, recovered from the node Name, so
                    ' the form opens on that center.
                    Dim frm As New AC_FrmSelectExpenseCenter
                    With frm
                        .AC_ExpenseCenter_ID_ = nodeNo
                        .IsShowMaximized = False
                        .Show()
                        .Focus()
                    End With
            End Select
        Catch ex As Exception
        Finally

        End Try
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

#End Region

    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Me.Show_Selected_Node_Info()
    End Sub

#Region "Methods"

    Private Sub FormLoadEvents()
        ' The window state is applied before the tree is filled, then access and settings are
        ' applied afterwards.
        If Me.IsShowMaximized_ = True Then Me.WindowState = FormWindowState.Maximized
        Me.Fill_TreeView()
        Me.SetUserAccess()
        Me.LoadSettings()
    End Sub

    ''' <summary>
    ''' The tree is cleared and fully rebuilt on every call. The progress bar counts only top-level
    ''' rows: with 3 top rows holding 10 descendants in total, Maximum is 3 and it advances once per
    ''' top row while AddNodes loads each subtree.
    ''' </summary>
    Public Sub Fill_TreeView()
        Me.TreeView1.Nodes.Clear()
        ProgressBarItem1.Visible = True
        'Set up root of tree-
        Dim rootTreeNode As New TreeNode()
        rootTreeNode.Name = RootNode
        rootTreeNode.Text = "درختواره مراکز هزینه"
        rootTreeNode.Tag = RT
        Dim acExpenseCenter As New AC_ExpenseCenter
        'Get root
        Dim tblResult As DataTable = acExpenseCenter.Select_All_(Enums.IsActive.All, -1, "")
        ProgressBarItem1.Maximum = tblResult.Rows.Count
        ProgressBarItem1.Minimum = 0
        ProgressBarItem1.Value = 0
        Dim childNode As TreeNode
        For Each currFeild As DataRow In tblResult.Rows
            childNode = New TreeNode
            childNode.Name = CStr(WelmeviaValidation.Validating.GetNumericValue(currFeild("RowID"), -1))
            childNode.Tag = EC
            childNode.Text = WelmeviaValidation.Validating.GetStringValue(currFeild("RowName"), "")
            Me.ProgressBarItem1.Value += 1
            ' DoEvents lets the progress bar repaint between rows of a long load.
            Application.DoEvents()
            childNode = Me.AddNodes(childNode, Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(currFeild("RowID"), -1)))
            rootTreeNode.Nodes.Add(childNode)
        Next
        Me.TreeView1.Nodes.Add(rootTreeNode)
        ' The root is found by its key, which is the Name set to RootNode above.
        Me.TreeView1.Nodes(RootNode).Expand()
        tblResult = Nothing
        acExpenseCenter = Nothing
        ProgressBarItem1.Visible = False
    End Sub

    ''' <summary>
    ''' Issues one query per node, asking for the rows whose parent is AC_ExpenseCenter_ID_, and
    ''' attaches them depth-first, so each child's own subtree is complete before it is added. A
    ''' leaf's query returns no rows and the node comes back unchanged; the same node object passed
    ''' in is always returned.
    ''' </summary>
    Private Function AddNodes(ByVal node_ As TreeNode, ByVal AC_ExpenseCenter_ID_ As Long) As TreeNode
        Dim acExpenseCenter As New AC_ExpenseCenter
        Dim tblResult As DataTable = acExpenseCenter.Select_All_(Enums.IsActive.All, AC_ExpenseCenter_ID_, "")
        Dim childNode As TreeNode
        For Each currFeild As DataRow In tblResult.Rows
            childNode = New TreeNode
            childNode.Name = CStr(WelmeviaValidation.Validating.GetNumericValue(currFeild("RowID"), -1))
            childNode.Tag = EC
            childNode.Text = WelmeviaValidation.Validating.GetStringValue(currFeild("RowName"), "")
            Application.DoEvents()
            childNode = Me.AddNodes(childNode, Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(currFeild("RowID"), -1)))
            node_.Nodes.Add(childNode)
        Next
        tblResult = Nothing
        acExpenseCenter = Nothing
        Return node_
    End Function

    ''' <summary>
    ''' Starts from -1 and an empty type, so when no node is selected the empty-type case clears the
    ''' panel.
    ''' </summary>
    Private Sub Show_Selected_Node_Info()
        Try
            Dim selectedNodeNo As Long = -1
            Dim selectedNodeType As String = ""
            If IsNothing(Me.TreeView1.SelectedNode) = False Then
                ' Only numeric names are parsed, which leaves the root's non-numeric Name at -1.
                If IsNumeric(Me.TreeView1.SelectedNode.Name) = True Then
                    selectedNodeNo = CLng(Me.TreeView1.SelectedNode.Name)
                End If
                selectedNodeType = CStr(Me.TreeView1.SelectedNode.Tag)
            End If
            Select Case selectedNodeType
                Case ""
                    Me.lblFullRowCode.Text = ""
                    Me.lblFullRowName.Text = ""
                    Me.txtFullRowCode.Visible = False
                    Me.txtFullRowName.Visible = False
                    Me.lblNodeType.Text = ""
                    Me.txtFullRowCode.Text = ""
                    Me.txtFullRowName.Text = ""
                Case RT
                    Me.lblFullRowCode.Text = ""
                    Me.lblFullRowName.Text = ""
                    Me.txtFullRowCode.Visible = False
                    Me.txtFullRowName.Visible = False
                    Me.lblNodeType.Text = Me.TreeView1.SelectedNode.Text
                    Me.txtFullRowCode.Text = ""
                    Me.txtFullRowName.Text = ""
                Case EC
                    Me.lblFullRowCode.Text = "کد"
                    Me.lblFullRowName.Text = "نام"
                    Me.txtFullRowCode.Visible = True
                    Me.txtFullRowName.Visible = True
                    Me.lblNodeType.Text = "مرکز هزینه"
                    Dim acExpenseCenter As New AC_ExpenseCenter
                    ' The row is fetched again by RowID to read FullRowCode and FullRowName; if no
                    ' row matches, both boxes are blanked.
                    Dim tblResult As DataTable = acExpenseCenter.Select_By_RowID(selectedNodeNo)
                    If tblResult.Rows.Count > 0 Then
                        Me.txtFullRowCode.Text = WelmeviaValidation.Validating.GetStringValue(tblResult.Rows(0)("FullRowCode"), "")
                        Me.txtFullRowName.Text = WelmeviaValidation.Validating.GetStringValue(tblResult.Rows(0)("FullRowName"), "")
                    Else
                        Me.txtFullRowCode.Text = ""
                        Me.txtFullRowName.Text = ""
                    End If
            End Select
        Catch ex As Exception
            ' On any exception only the two text boxes are cleared; the labels keep whatever
            ' values the chosen case had already set.
            Me.txtFullRowCode.Text = ""
            Me.txtFullRowName.Text = ""
        Finally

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
