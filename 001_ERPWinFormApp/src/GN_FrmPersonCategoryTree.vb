' Shows the person categories of one category type as a tree under a single root node and shows
' the full code and name of the selected category. Loading the form sets the header label and then
' builds the tree, where Fill_TreeView reads the top level and AddNodes recurses depth-first for
' each child. Each node's Tag marks it as the root or a category, and its Name holds the category
' RowID that the selection and button handlers read back. GN_PersonCategoryType_ID_ is read by
' every query, so the caller must set it before the form loads.
Imports Janus.Windows.GridEX
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls
Imports ERP_Common
Imports WelmeviaLibrary.WelmeviaValidation

Public Class GN_FrmPersonCategoryTree

    ''' <summary>
    ''' Key given to the root node as its Name; Fill_TreeView looks the node up by this key again to
    ''' expand it.
    ''' </summary>
    Private Const RootNode As String = "RootNode"
    ''' <summary>
    ''' Tag values that tell the root node (RT) from a category node (PC); the button handler and
    ''' Show_Selected_Node_Info both switch on them.
    ''' </summary>
    Private Const RT As String = "RT"
    Private Const PC As String = "PC"

    ''' <summary>
    ''' Category type the whole form works on. The default -1 is passed to the database calls as it
    ''' is, so set it before Show.
    ''' </summary>
    Public GN_PersonCategoryType_ID_ As Int64 = -1

    ''' <summary>
    ''' When true, FormLoadEvents maximizes the form. Callers clear it before the form loads to keep
    ''' the normal size, as the button handler does for the forms it opens.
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

#Region "Form Events"

    Private Sub ThisForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Escape closes the form, which also raises FormClosed and so runs SaveSettings.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode
            Case Windows.Forms.Keys.Escape
                Me.Close()
        End Select
    End Sub

#End Region

#Region "btnFillTreeView_Click"
    ''' <summary>
    ''' Fill_TreeView calls Application.DoEvents, so the button is disabled to keep a second click
    ''' from starting a nested rebuild. The panel is refreshed afterwards because clearing the nodes
    ''' drops the old selection.
    ''' </summary>
    Private Sub btnFillTreeView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFillTreeView.Click
        btnFillTreeView.Enabled = False
        Fill_TreeView()
        Show_Selected_Node_Info()
        btnFillTreeView.Enabled = True
    End Sub
#End Region

#Region "btnShowAccountTreeForm_Click"
    ''' <summary>
    ''' Opens the selection form without blocking this one. A root node passes only the category
    ''' type; a category node also passes its RowID. Any other Tag does nothing.
    ''' </summary>
    Private Sub btnShowAccountTreeForm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowAccountTreeForm.Click
        Try
            If IsNothing(TreeView1.SelectedNode) = True Then
                Exit Sub
            End If
            Dim node_ As TreeNode

            node_ = TreeView1.SelectedNode

            Dim NodeType As String = GetStringValue(node_.Tag, "")
            Dim NodeCode As String = GetStringValue(node_.Name, "")

            ' A category node's Name is its RowID. For the root, "RootNode" is not numeric and
            ' gives -1, which the RT branch does not use.
            Dim NodeID As Int64 = GetNumericValue(node_.Name, -1)

            Select Case NodeType
                Case RT
                    Dim frm As New GN_FrmSelectPersonCategory
                    With frm
                        .GN_PersonCategoryType_ID_ = GN_PersonCategoryType_ID_
                        .IsShowMaximized = False
                        .Show()
                        .Focus()
                    End With
                Case PC
                    Dim frm As New GN_FrmSelectPersonCategory
                    With frm
                        .GN_PersonCategoryType_ID_ = GN_PersonCategoryType_ID_
                        .GN_PersonCategory_ID_ = NodeID
                        .IsShowMaximized = False
                        .Show()
                        .Focus()
                    End With
            End Select

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
        End Try
    End Sub
#End Region

#Region "btnExit_Click"
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
#End Region

    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Call Me.Show_Selected_Node_Info()
    End Sub


#Region "Form Functions"

    ''' <summary>
    ''' Order matters: the label and tree depend on GN_PersonCategoryType_ID_ being set, and access
    ''' and settings are applied only after the tree exists.
    ''' </summary>
    Private Sub FormLoadEvents()

        If Me.IsShowMaximized_ = True Then
            Me.WindowState = FormWindowState.Maximized
        End If
        SET_FormMode_GN_Fix_PersonType_ID()
        Fill_TreeView()
        Call Me.SetUserAccess()
        Call Me.LoadSettings()
    End Sub

    ''' <summary>
    ''' Writes the person type and the type's row name into lblINFO. Any exception is swallowed, so
    ''' a failed lookup just leaves the label unchanged.
    ''' </summary>
    Private Sub SET_FormMode_GN_Fix_PersonType_ID()
        Try
            Dim GN_Fix_PersonType_ID_N As String
            Dim GN_Fix_PersonType_ID_RowName As String

            Dim GN_PersonCategoryType As New ERP_DatabaseLayer.General.GN_PersonCategoryType
            GN_Fix_PersonType_ID_N = GN_PersonCategoryType.Get_GN_Fix_PersonType_ID_N(GN_PersonCategoryType_ID_)
            GN_Fix_PersonType_ID_RowName = GN_PersonCategoryType.Get_RowName(GN_PersonCategoryType_ID_)
            lblINFO.Text = GN_Fix_PersonType_ID_N & " : " & GN_Fix_PersonType_ID_RowName

        Catch ex As Exception
        Finally
        End Try

    End Sub
    ''' <summary>
    ''' The root node is filled off-screen and added to the TreeView only once all descendants are
    ''' attached. It is then found by its key and expanded, one level deep.
    ''' </summary>
    Public Sub Fill_TreeView()
        TreeView1.Nodes.Clear()
        ProgressBarItem1.Visible = True

        Dim ND As Data.DataTable
        Dim GN_PersonCategory As ERP_DatabaseLayer.General.GN_PersonCategory

        Dim newNode As TreeNode = New TreeNode
        newNode.Name = RootNode
        newNode.Text = "درختواره طبقه بندی اشخاص"
        newNode.Tag = RT

        GN_PersonCategory = New ERP_DatabaseLayer.General.GN_PersonCategory()

        ' The second argument is the parent category; AddNodes passes a row's RowID there, and -1
        ' is used here for the top level.
        ND = GN_PersonCategory.Select_All_(Enums.IsActive.All, -1, GN_PersonCategoryType_ID_, "")
        ' The progress bar counts only top-level rows. With 5 top-level categories it runs from 0
        ' to 5, however many descendants each one has.
        ProgressBarItem1.Maximum = ND.Rows.Count
        ProgressBarItem1.Minimum = 0
        ProgressBarItem1.Value = 0

        Dim childNode As TreeNode
        For Each Row As DataRow In ND.Rows
            childNode = New TreeNode
            ' The numeric ID is stored in Name as text. A null RowID becomes "-1", and
            ' Show_Selected_Node_Info later parses it back.
            childNode.Name = GetNumericValue(Row("RowID"), -1)
            childNode.Tag = PC
            childNode.Text = GetStringValue(Row("RowName"), "")

            ProgressBarItem1.Value += 1
            ' Lets the window repaint and the progress bar advance during a long load; other
            ' queued events also run here.
            Application.DoEvents()
            childNode = AddNodes(childNode, CType(GetNumericValue(Row("RowID"), -1), Int64))
            newNode.Nodes.Add(childNode)
        Next

        TreeView1.Nodes.Add(newNode)
        TreeView1.Nodes(RootNode).Expand()

        ND = Nothing
        GN_PersonCategory = Nothing
        ProgressBarItem1.Visible = False
    End Sub
    ''' <summary>
    ''' Depth-first build with one query per node. Each row's children are fetched by passing its
    ''' RowID as the parent, and recursion stops at categories that return no rows. The same node is
    ''' returned, now with its subtree attached.
    ''' </summary>
    Private Function AddNodes(ByVal node_ As TreeNode, ByVal GN_PersonCategory_ID_ As Int64) As TreeNode
        Dim ND As Data.DataTable
        Dim GN_PersonCategory As New ERP_DatabaseLayer.General.GN_PersonCategory
        ND = GN_PersonCategory.Select_All_(Enums.IsActive.All, GN_PersonCategory_ID_, GN_PersonCategoryType_ID_, "")
        Dim childNode As TreeNode
        For Each Row As DataRow In ND.Rows
            childNode = New TreeNode
            childNode.Name = GetNumericValue(Row("RowID"), -1)
            childNode.Tag = PC
            childNode.Text = GetStringValue(Row("RowName"), "")

            Application.DoEvents()
            childNode = AddNodes(childNode, CType(GetNumericValue(Row("RowID"), -1), Int64))
            node_.Nodes.Add(childNode)
        Next
        ND = Nothing
        GN_PersonCategory = Nothing
        Return node_
    End Function

    ''' <summary>
    ''' Decides the panel's layout from the selected node's Tag: no selection clears everything, the
    ''' root shows only its own text, and a category shows its full code and name.
    ''' </summary>
    Private Sub Show_Selected_Node_Info()
        Try
            Dim NodeType As String
            Dim Node_ID As Int64
            Node_ID = -1
            NodeType = ""
            If IsNothing(TreeView1.SelectedNode) = False Then
                ' A non-numeric Name, such as the root's key, leaves the ID at -1.
                If IsNumeric(TreeView1.SelectedNode.Name) = True Then
                    Node_ID = TreeView1.SelectedNode.Name
                End If
                NodeType = TreeView1.SelectedNode.Tag
            End If
            Select Case NodeType
                Case ""
                    'If section Is "" Then clear the labels
                    lblFullRowCode.Text = ""
                    lblFullRowName.Text = ""
                    txtFullRowCode.Visible = False
                    txtFullRowName.Visible = False
                    lblNodeType.Text = ""
                    txtFullRowCode.Text = ""
                    txtFullRowName.Text = ""

                Case RT
                    'If user click tree Section
                    lblFullRowCode.Text = ""
                    lblFullRowName.Text = ""
                    txtFullRowCode.Visible = False
                    txtFullRowName.Visible = False
                    lblNodeType.Text = TreeView1.SelectedNode.Text
                    txtFullRowCode.Text = ""
                    txtFullRowName.Text = ""
                ' The text boxes are cleared first, so if Select_By_RowID returns no row they stay
                ' blank rather than keep the previous node's values.
                Case PC
                    lblFullRowCode.Text = "کد"
                    lblFullRowName.Text = "نام"
                    txtFullRowCode.Visible = True
                    txtFullRowName.Visible = True
                    lblNodeType.Text = "طبقه بندی شخص"
                    txtFullRowCode.Text = ""
                    txtFullRowName.Text = ""

                    Dim GN_PersonCategory As New ERP_DatabaseLayer.General.GN_PersonCategory
                    Dim DT As DataTable = GN_PersonCategory.Select_By_RowID(Node_ID)
                    If DT.Rows.Count > 0 Then
                        txtFullRowCode.Text = GetStringValue(DT.Rows(0)("FullRowCode"), "")
                        txtFullRowName.Text = GetStringValue(DT.Rows(0)("FullRowName"), "")
                    End If

            End Select

        Catch ex As Exception
            ' Errors from the lookup are shown to the user, and the panel stays as far as it was
            ' filled.
            MessageBox.Show(ex.Message)
        End Try
    End Sub

#End Region

#Region "Load and Save Setting"

    Private Sub LoadSettings()
        Try


        Catch ex As Exception
        Finally
        End Try
    End Sub
    Private Sub SaveSettings()
        Try

        Catch ex As Exception
        Finally
        End Try
    End Sub

#End Region

    Private Sub SetUserAccess()
    End Sub
End Class
