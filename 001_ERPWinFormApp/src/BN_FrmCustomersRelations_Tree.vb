Imports MelriRia
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common
Imports ERP_DatabaseLayer.Banking
Public Class BN_FrmCustomersRelations_Tree

#Region "Constants"
    Private Const RootNode As String = "RootNode"
    Private Const RT As String = "RT"
    Private Const Node As String = "Node"
#End Region

#Region "Properties"
    ''' <summary>
    ''' Customer whose relations form the tree; it is read when the form loads, so it must be set
    ''' before Show, and the default of -1 is passed to the database layer unchanged.
    ''' </summary>
    Public BN_Customer_ID_1_ As Long = -1
    ''' <summary>
    ''' Read in FormLoadEvents, so it only takes effect when set before the form is shown; the
    ''' default of True opens the form maximized.
    ''' </summary>
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property
    Private IsShowMaximized_ As Boolean = True
#End Region

#Region "Form Event"
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Because the designer sets KeyPreview, Escape reaches this handler even while the tree or a
    ''' text box has focus.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                Me.Close()
        End Select
    End Sub
#End Region

#Region "Control (Menu and Toolbar) Event"
    ''' <summary>
    ''' The button stays disabled during the rebuild because Fill_TreeView calls
    ''' Application.DoEvents, which would otherwise let a second click start an overlapping rebuild.
    ''' Show_Selected_Node_Info then brings the info panel in line with the rebuilt tree, clearing
    ''' it when nothing is selected.
    ''' </summary>
    Private Sub btnFillTreeView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFillTreeView.Click
        btnFillTreeView.Enabled = False
        Fill_TreeView()
        If Me.IsDisposed Then Exit Sub
        Show_Selected_Node_Info()
        btnFillTreeView.Enabled = True
    End Sub
    Private Sub btnShowAccountTreeForm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowAccountTreeForm.Click
        Try
        ' Any exception from here on is caught and its message is shown to the user.
        If IsNothing(TreeView1.SelectedNode) = True Then Exit Sub
        Dim SelectedNode As TreeNode
        SelectedNode = TreeView1.SelectedNode

        Dim SelectedNodeType As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(SelectedNode.Tag, "")
        Dim SelectedNodeName As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(SelectedNode.Name, "")
        ' A child node's Name holds its customer ID as text, so it parses back to the ID. The
        ' root's Name is the RootNode constant, which yields -1, but the RT case never uses it.
        Dim SelectedNodeName_Type_Long As Long = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(SelectedNode.Name, -1D))
        ' Only a related customer opens the relations form. Selecting the root does nothing,
        ' because this window is already showing that customer.
        Select Case SelectedNodeType
            Case RT
            Case Node
                Dim NewForm As New BN_FrmSelectCustomersRelations
                With NewForm
                    .BN_Customer_ID_1_ = SelectedNodeName_Type_Long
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
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
#End Region

#Region "Function (Form Defined)"
    Private Sub FormLoadEvents()
        If IsShowMaximized_ = True Then
            Me.WindowState = FormWindowState.Maximized
        End If
        Fill_TreeView()
        SetUserAccess()
        LoadSettings()
    End Sub
    ''' <summary>
    ''' Builds two levels below the root in one pass. For example, if customer 5 is related to 7 and
    ''' 9, the root reads "name of 5 (count for 5)". Nodes 7 and 9 are added under it, and each is
    ''' filled with its own relations by AddNodes before being attached. Deeper levels load only
    ''' through btnShowTree.
    ''' </summary>
    Sub Fill_TreeView()
        TreeView1.Nodes.Clear()
        ProgressBarItem1.Visible = True
        Dim Rows_ As DataTable
        Dim BN_Customer_DatabaseLayer As New BN_Customer()
        Dim DatabaseLayer As New BN_CustomersRelations

        Dim rootNode_ As TreeNode = New TreeNode
        ' Show_Selected_Node_Info and btnShowAccountTreeForm branch on the Tag, not the Name. The
        ' Name is what TreeView1.Nodes(RootNode) looks up below to expand the root.
        rootNode_.Name = RootNode
        rootNode_.Text = BN_Customer_DatabaseLayer.Get_GN_Person_ID_N(BN_Customer_ID_1_) & _
                        " (" & _
                        CStr(DatabaseLayer.Get_COUNT_Relations(BN_Customer_ID_1_)) & _
                        ")"
        rootNode_.Tag = RT
        Rows_ = DatabaseLayer.Select_By_BN_Customer_ID_1(ERP_Common.Enums.IsActive.All, BN_Customer_ID_1_, "")
        ' The progress bar advances once per direct relation only, not per grandchild, so its
        ' maximum is the number of rows returned for the root customer.
        ProgressBarItem1.Maximum = Rows_.Rows.Count
        ProgressBarItem1.Minimum = 0
        ProgressBarItem1.Value = 0
        For Each row_ As DataRow In Rows_.Rows
            Dim newNode_ As TreeNode = New TreeNode()
            Dim BN_Customer_ID_2_ As Long = -1
            ' A missing or non-numeric partner ID becomes -1, and the node is still added with
            ' that ID as its Name.
            BN_Customer_ID_2_ = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(row_("BN_Customer_ID_2"), -1D))
            newNode_.Name = CStr(BN_Customer_ID_2_)
            newNode_.Tag = Node
            newNode_.Text = BN_Customer_DatabaseLayer.Get_GN_Person_ID_N(BN_Customer_ID_2_) & _
                            " (" & _
                            CStr(DatabaseLayer.Get_COUNT_Relations(BN_Customer_ID_2_)) & _
                            ")"
            ProgressBarItem1.Value = ProgressBarItem1.Value + 1
            ' Lets the form repaint the progress bar between rows. It also processes queued input,
            ' so other handlers can run in the middle of the build.
            Application.DoEvents()
            newNode_ = AddNodes(newNode_, BN_Customer_ID_2_)
            If Me.IsDisposed Then Exit Sub
            rootNode_.Nodes.Add(newNode_)
        Next
        TreeView1.Nodes.Add(rootNode_)
        ' Only the root is expanded, so the grandchildren added by AddNodes stay collapsed until
        ' the user opens their parent.
        TreeView1.Nodes(RootNode).Expand()

        Rows_ = Nothing
        ProgressBarItem1.Visible = False
    End Sub
    ''' <summary>
    ''' Appends one child per relation row to the given node and returns that same node. Existing
    ''' children are never cleared, so calling it twice on a node duplicates them; btnShowTree
    ''' guards against this by only calling it on leaves.
    ''' </summary>
    Private Function AddNodes(ByVal node_ As TreeNode, ByVal BN_Customer_ID_1__ As Long) As TreeNode
        Dim Rows_ As DataTable
        Dim DatabaseLayer_BN_CustomersRelations As New BN_CustomersRelations
        Dim BN_Customer_DatabaseLayer As New BN_Customer()

        Rows_ = DatabaseLayer_BN_CustomersRelations.Select_By_BN_Customer_ID_1( _
                                                ERP_Common.Enums.IsActive.All _
                                                , BN_Customer_ID_1__ _
                                                , "" _
                                                )
        For Each row_ As DataRow In Rows_.Rows
            Dim newNode_ As TreeNode = New TreeNode()
            Dim BN_Customer_ID_2_ As Long = -1
            BN_Customer_ID_2_ = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(row_("BN_Customer_ID_2"), -1D))
            newNode_.Name = CStr(BN_Customer_ID_2_)
            newNode_.Tag = Node
            newNode_.Text = BN_Customer_DatabaseLayer.Get_GN_Person_ID_N(BN_Customer_ID_2_) & _
                            " (" & _
                            CStr(DatabaseLayer_BN_CustomersRelations.Get_COUNT_Relations(BN_Customer_ID_2_)) & _
                            ")"
            Application.DoEvents()
            node_.Nodes.Add(newNode_)
        Next
        Rows_ = Nothing
        DatabaseLayer_BN_CustomersRelations = Nothing

        Return node_
    End Function
    Private Sub Show_Selected_Node_Info()
        Try
            Dim BN_Customer_ID_2_ As Long = -1
            Dim SelectedNodeTag As String = ""
            If IsNothing(TreeView1.SelectedNode) = True Then
            Else
                ' The root's Name is "RootNode", which is not numeric, so the ID stays -1 for it.
                ' That is why the RT case below reads BN_Customer_ID_1_ instead.
                If IsNumeric(TreeView1.SelectedNode.Name) Then BN_Customer_ID_2_ = CLng(TreeView1.SelectedNode.Name)
                SelectedNodeTag = CStr(TreeView1.SelectedNode.Tag)
            End If

            Dim Person_BL As New BN_Customer

            ' An empty tag means no node is selected, so the labels are cleared and the text boxes
            ' hidden.
            Select Case SelectedNodeTag
                Case ""
                    lblFullRowCode.Text = ""
                    lblFullRowName.Text = ""
                    txtFullRowCode.Visible = False
                    txtFullRowName.Visible = False

                    lblNodeType.Text = ""

                    txtFullRowCode.Text = ""
                    txtFullRowName.Text = ""
                Case RT
                    '===========================================================RT
                    lblFullRowCode.Text = "کد"
                    lblFullRowName.Text = "نام"
                    txtFullRowCode.Visible = True
                    txtFullRowName.Visible = True

                    lblNodeType.Text = "اطلاعات شخص انتخاب شده"

                    txtFullRowCode.Text = Person_BL.Get_GN_Person_ID_C(BN_Customer_ID_1_)
                    txtFullRowName.Text = Person_BL.Get_GN_Person_ID_N(BN_Customer_ID_1_)

                Case Node
                    lblFullRowCode.Text = "کد"
                    lblFullRowName.Text = "نام"
                    txtFullRowCode.Visible = True
                    txtFullRowName.Visible = True

                    lblNodeType.Text = "اطلاعات شخص انتخاب شده"

                    txtFullRowCode.Text = Person_BL.Get_GN_Person_ID_C(BN_Customer_ID_2_)
                    txtFullRowName.Text = Person_BL.Get_GN_Person_ID_N(BN_Customer_ID_2_)
                Case Else
            End Select
        Catch ex As Exception
            txtFullRowCode.Text = ""
            txtFullRowName.Text = ""
            MessageBox.Show(ex.Message)
        Finally
        End Try
    End Sub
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

    Private Sub SetUserAccess()
    End Sub


    Private Sub btnShowTree_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowTree.Click
        Try
            ' A node that already has children was filled by Fill_TreeView or an earlier click, so
            ' it is skipped to avoid adding its relations a second time.
            If IsNothing(TreeView1.SelectedNode) = True Then Exit Sub
            If TreeView1.SelectedNode.Nodes.Count > 0 Then Exit Sub
            Dim SelectedNode As TreeNode
            SelectedNode = TreeView1.SelectedNode

            Dim SelectedNodeType As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(SelectedNode.Tag, "")
            Dim SelectedNodeName As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(SelectedNode.Name, "")
            Dim SelectedNodeName_Type_Long As Long = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(SelectedNode.Name, -1D))
            Select Case SelectedNodeType
                Case RT
                    Return
                Case Node
                    ' Adds children directly to the selected node. Expand runs only when at least
                    ' one relation was found, so a customer with no relations stays a plain leaf.
                    Try
                        AddNodes(SelectedNode, SelectedNodeName_Type_Long)
                    Catch
                        SelectedNode.Nodes.Clear()
                        Throw
                    End Try
                    If TreeView1.SelectedNode.Nodes.Count > 0 Then
                        TreeView1.SelectedNode.Expand()
                    End If

            End Select
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Keeps the code and name boxes in step with every selection change, whether it comes from the
    ''' mouse, the keyboard or code.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Show_Selected_Node_Info()
    End Sub

#End Region

End Class
