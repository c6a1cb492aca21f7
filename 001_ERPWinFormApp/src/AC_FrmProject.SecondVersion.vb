' Shows projects as a tree whose root (tagged RT) holds the top-level projects, with each
' project's sub-projects nested under it recursively, all loaded from AC_Project. Loading
' maximizes the form if requested, builds the tree, then calls the access and settings hooks;
' closing calls the settings save hook. Selecting a node fills the detail labels and text boxes
' according to its tag, and the show button opens AC_FrmSelectProject either with no project set
' (root) or for the selected project. Every node keeps the project RowID as text in Name and its
' kind in Tag, and the handlers below rely on that pairing.
Imports DevComponents.DotNetBar
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer.Accounting
Public Class AC_FrmProject

    ''' <summary>
    ''' Name key of the single root node; Fill_TreeView looks the root up by this key to expand it.
    ''' </summary>
    Private Const RootNode As String = "RootNode"
    ''' <summary>
    ''' Tag values that tell the root (RT) apart from project nodes (PR); both the detail panel and
    ''' the show button branch on them.
    ''' </summary>
    Private Const RT As String = "RT" 'در درختواره یعنی ریشه
    Private Const PR As String = "PR" 'در درختواره یعنی پروژه

    ''' <summary>
    ''' Defaults to True, so the form opens maximized unless a caller sets IsShowMaximized to False
    ''' before Load runs.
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
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub



    ''' <summary>
    ''' When the form receives the key, Escape closes it, which also raises FormClosed and so
    ''' SaveSettings.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                Me.Close()
        End Select
    End Sub

    Private Sub btnFillTreeView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFillTreeView.Click
        ' The rebuild pumps messages through DoEvents, so the button is disabled to keep a second
        ' click from starting a nested rebuild; the form may also be closed meanwhile, hence the
        ' IsDisposed check before touching controls again.
        Me.btnFillTreeView.Enabled = False
        Fill_TreeView()
        If Me.IsDisposed Then Exit Sub
        Show_Selected_Node_Info()
        Me.btnFillTreeView.Enabled = True
    End Sub
    Private Sub btnShowAccountTreeForm_Click(sender As Object, e As EventArgs) Handles btnShowAccountTreeForm.Click
        Try
            If IsNothing(TreeView1.SelectedNode) Then Exit Sub

            Dim tv As TreeNode = TreeView1.SelectedNode
            Dim NodeType As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(tv.Tag, "")
            Dim RowCode As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(tv.Name, "")
            ' The root's Name is not numeric, so it gets the -1 fallback here; only PR nodes carry
            ' a real RowID.
            Dim FormRowID As Long = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(tv.Name, -1))

            Select Case NodeType
                Case RT
                    ' The root opens the selection form with no project ID set.
                    Dim AC_F As New AC_FrmSelectProject()
                    With AC_F
                        .Text = "پروژه"
                        .IsShowMaximized = False
                        .Show()
                        .Focus()
                    End With

                Case PR
                    Dim AC_F As New AC_FrmSelectProject()
                    With AC_F
                        ' A project node passes its RowID so the selection form opens on that
                        ' project.
                        .AC_Project_ID_ = FormRowID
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

    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Show_Selected_Node_Info()
    End Sub


#Region "Form Methods"

    Private Sub FormLoadEvents()
        ' Only honours IsShowMaximized if it was set before the form loaded.
        If Me.IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized
        Fill_TreeView()
        SetUserAccess()
        LoadSettings()

    End Sub
    ''' <summary>
    ''' Rebuilds the whole tree from scratch. The first query passes -1 where AddNodes passes a
    ''' parent RowID, and its rows become the first level under the root.
    ''' </summary>
    Public Sub Fill_TreeView()
        TreeView1.Nodes.Clear()
        ProgressBarItem1.Visible = True
        Dim root As New TreeNode
        root.Name = RootNode
        root.Text = "درختواره پروژه ها"
        root.Tag = RT

        Dim AC As New AC_Project
        Dim dt As DataTable = AC.Select_All_(IsActive.All, -1, "")
        ' The bar counts only top-level rows; with 5 top-level projects it runs 0 to 5, one step
        ' per project, whatever the depth of its subtree.
        ProgressBarItem1.Maximum = dt.Rows.Count
        ProgressBarItem1.Minimum = 0
        ProgressBarItem1.Value = 0
        For Each dr As DataRow In dt.Rows
            Dim node As New TreeNode
            node.Name = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dr("RowID"), -1)
            node.Tag = PR
            node.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dr("RowName"), "")
            ProgressBarItem1.Value += 1
            ' DoEvents lets the bar repaint but also lets the user close the form, so IsDisposed
            ' is checked after it and after each subtree load, and the loop stops before touching
            ' disposed controls.
            Application.DoEvents()
            If Me.IsDisposed Then Exit Sub
            node = AddNodes(node, Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dr("RowID"), -1)))
            If Me.IsDisposed Then Exit Sub
            root.Nodes.Add(node)
        Next
        ' The root is attached only after all its children are built, so the tree appears in one
        ' step.
        TreeView1.Nodes.Add(root)
        TreeView1.Nodes(RootNode).Expand()

        dt = Nothing
        AC = Nothing

        ProgressBarItem1.Visible = False
    End Sub
    ''' <summary>
    ''' Depth-first and recursive: one query per node for its children, each child filled before it
    ''' is attached; returns the same node it was given. Recursion ends only where a project has no
    ''' children.
    ''' </summary>
    Private Function AddNodes(ByVal node_ As TreeNode, ByVal AC_Project_ID_ As Long) As TreeNode

        Dim AC As New AC_Project
        Dim dt As DataTable = AC.Select_All_(IsActive.All, AC_Project_ID_, "")
        Dim m As TreeNode
        For Each dr As DataRow In dt.Rows
            m = New TreeNode
            m.Name = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dr("RowID"), -1)
            m.Tag = PR
            m.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dr("RowName"), "")

            Application.DoEvents()
            ' On close, the partly filled node is returned; the caller's IsDisposed check then
            ' ends the build.
            If Me.IsDisposed Then Return node_
            m = AddNodes(m, Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dr("RowID"), -1)))
            node_.Nodes.Add(m)
        Next
        dt = Nothing
        AC = Nothing
        Return node_
    End Function


    ''' <summary>
    ''' Picks the panel layout by the selected node's Tag: none blanks everything, the root shows
    ''' only its text, and a project loads its full code and name. RowID stays -1 when Name is not
    ''' numeric.
    ''' </summary>
    Private Sub Show_Selected_Node_Info()
        Try

            Dim RowID As Long = -1
            Dim NodeType As String = ""

            If Not IsNothing(TreeView1.SelectedNode) Then
                If IsNumeric(TreeView1.SelectedNode.Name) Then
                    RowID = CLng(TreeView1.SelectedNode.Name)
                End If
                NodeType = CStr(TreeView1.SelectedNode.Tag)
            End If

            Select Case NodeType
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
                    Me.lblNodeType.Text = TreeView1.SelectedNode.Text

                    Me.txtFullRowCode.Text = ""
                    Me.txtFullRowName.Text = ""

                Case PR
                    Me.lblFullRowCode.Text = "کد"
                    Me.lblFullRowName.Text = "نام"
                    Me.txtFullRowCode.Visible = True
                    Me.txtFullRowName.Visible = True
                    Me.lblNodeType.Text = "پروژه"

                    Me.txtFullRowCode.Text = ""
                    Me.txtFullRowName.Text = ""
                    Dim AC As New AC_Project
                    ' For example, a node with Name "12" queries RowID 12 and shows that row's
                    ' FullRowCode and FullRowName.
                    Dim dt As DataTable = AC.Select_By_RowID(RowID)
                    ' With no row found, the text boxes stay empty.
                    If dt.Rows.Count > 0 Then
                        Me.txtFullRowCode.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("FullRowCode"), "")
                        Me.txtFullRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("FullRowName"), "")
                    End If
            End Select

        Catch ex As Exception
            ' Errors are shown to the user instead of leaving the selection event.
            MessageBox.Show(ex.Message)
        End Try
    End Sub


    'Default Events ------------------------------------------------------------
    Private Sub LoadSettings()
        Try

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Called from FormClosed; LoadSettings is its counterpart, called last in FormLoadEvents.
    ''' </summary>
    Private Sub SaveSettings()
        Try

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary> 'because it need only select </summary>
    Private Sub SetUserAccess()
    End Sub
#End Region


End Class
