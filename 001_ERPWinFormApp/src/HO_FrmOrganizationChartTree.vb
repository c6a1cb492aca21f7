' Builds a tree of organization chart records under one fixed root node and shows the selected
' node's full code and full name beside the tree. Fill_TreeView runs on load and on the refresh
' button. It loads the first level with -1 as the parent argument, and AddNodes then recurses
' depth-first, querying each record's children by its row id. Every node stores its kind (RT or
' OC) in Tag and its record id as text in Name. Show_Selected_Node_Info and the open-form button
' both branch on these two fields.
Imports System.Data.SqlClient

Imports ERP_Common
Imports ERP_Common.Enums

Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.HumanAndOrganization

Imports DevComponents.DotNetBar
Imports DevComponents.AdvTree
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.WelmeviaDateAndTime
Imports WelmeviaLibrary.WelmeviaCommon

Imports System.Data.Common

Imports Janus.Windows.GridEX
Imports ERP_WinFormApp.SubGeneralFunctions


Public Class HO_FrmOrganizationChartTree


    ''' <summary>
    ''' Name of the single root node, used later to find and expand it by key.
    ''' </summary>
    Private Const RootNode As String = "RootNode"
    ''' <summary>
    ''' Tag values that mark the root node (RT) and a chart record node (OC); the info panel and the
    ''' open-form button choose their case by these.
    ''' </summary>
    Private Const RT As String = "RT"
    Private Const OC As String = "OC"


    ''' <summary>
    ''' Read only in FormLoadEvents, so it must be set before Show; the open-form button sets it to
    ''' False on the forms it opens.
    ''' </summary>
    Private IsShowMaximized_ As Boolean = True

    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal Value As Boolean)
            IsShowMaximized_ = Value
        End Set
    End Property


#Region "Form Events"
    Private Sub ThisForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Call SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Call FormLoadEvents()
    End Sub
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode
            Case Keys.Escape
                ' Closing raises FormClosed, so SaveSettings still runs.
                Me.Close()
        End Select
    End Sub

    Private Sub btnFillTreeView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFillTreeView.Click
        ' Disabled while rebuilding because Fill_TreeView calls DoEvents, which would let a second
        ' click start another rebuild midway; Finally re-enables it even when loading throws.
        btnFillTreeView.Enabled = False
        Try

        Fill_TreeView()

        ' Refreshes the info panel to match whatever selection the tree has after being rebuilt.
        Show_Selected_Node_Info()

        Finally
            btnFillTreeView.Enabled = True
        End Try
    End Sub

    Private Sub btnShowAccountTreeForm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowAccountTreeForm.Click
        Try
            If IsNothing(TreeView1.SelectedNode) Then Exit Sub

            Dim Node_ As Windows.Forms.TreeNode

            Node_ = TreeView1.SelectedNode

            Dim Selected_Node_Type_ As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Node_.Tag, "")
            Dim Selected_Node_Name_ As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Node_.Name, "")

            ' A non-numeric Name, such as the root's "RootNode", yields -1.
            Dim Selected_Node_ID_ As Int64 = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Node_.Name, -1))

            Select Case Selected_Node_Type_
                ' The root opens the chart selection form without passing an id.
                Case RT
                    Dim frm = New ERP_WinFormApp.HO_FrmSelectOrganizationChart()
                    With frm
                        .Text = "چارت سازمانی"
                        .IsShowMaximized = False
                        .Show()
                        .Focus()
                    End With
                ' A record node passes its id so the opened form starts on that chart.
                Case OC
                    Dim frm = New ERP_WinFormApp.HO_FrmSelectOrganizationChart()
                    With frm
                        .HO_OrganizationChart_ID_ = Selected_Node_ID_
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

    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Call Show_Selected_Node_Info()
    End Sub

#End Region

    Private Sub FormLoadEvents()
        ' Maximizes only when the caller left IsShowMaximized at True.
        If IsShowMaximized_ = True Then Me.WindowState = FormWindowState.Maximized

        ' The tree is filled before access rules and settings are applied.
        Fill_TreeView()

        SetUserAccess()

        LoadSettings()
    End Sub


#Region "Functions"

    Sub Fill_TreeView()
        ' Clearing first keeps repeated refreshes from stacking duplicate trees.
        TreeView1.Nodes.Clear()
        ProgressBarItem1.Visible = True


        Dim oRootNode As New Windows.Forms.TreeNode
        Dim oChildNode As Windows.Forms.TreeNode

        oRootNode.Name = RootNode
        oRootNode.Text = "درختواره چارت سازمانی"
        oRootNode.Tag = RT

        Dim HO_OrganizationChart_Class As New ERP_DatabaseLayer.HumanAndOrganization.HO_OrganizationChart()
        ' IsActive.Any includes inactive records, so they appear in the tree too.
        Dim DT = HO_OrganizationChart_Class.Select_All_(Enums.IsActive.Any, -1, "")

        ' The bar counts only first-level rows; for example, 3 top rows with 10 descendants give a
        ' maximum of 3, and deeper levels never advance it.
        ProgressBarItem1.Maximum = DT.Rows.Count
        ProgressBarItem1.Minimum = 0
        ProgressBarItem1.Value = 0
        For Each R As DataRow In DT.Rows
            'Level 1
            oChildNode = New Windows.Forms.TreeNode

            ' The numeric id is converted implicitly to text; RowID 42 becomes Name "42", and a
            ' non-numeric RowID becomes "-1".
            oChildNode.Name = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(R.Item("RowID"), -1)
            oChildNode.Tag = OC
            oChildNode.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(R.Item("RowName"), "")

            ' DoEvents repaints the bar during long loads, but it also lets other queued UI events
            ' run before the tree is finished.
            ProgressBarItem1.Value += 1 : Windows.Forms.Application.DoEvents()
            'If child nodes exist, call AddNodes
            oChildNode = AddNodes(oChildNode, Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(R.Item("RowID"), -1)))

            oRootNode.Nodes.Add(oChildNode)
        Next
        ' The root is attached only after every level is built, so the control receives the whole
        ' tree at once.
        TreeView1.Nodes.Add(oRootNode)
        ' Expanding by the RootNode key shows the first level; deeper levels stay collapsed.
        TreeView1.Nodes(RootNode).Expand()

        DT = Nothing
        HO_OrganizationChart_Class = Nothing

        ProgressBarItem1.Visible = False
    End Sub
    ''' <summary>
    ''' Adds every child row of the given id under node_ and returns that same node object. Each
    ''' call runs one query, including calls for leaves, so loading N records takes N+1 queries in
    ''' all. Recursion stops at a record whose query returns no rows.
    ''' </summary>
    Private Function AddNodes(ByVal node_ As Windows.Forms.TreeNode, ByVal HO_OrganizationChart_ID_ As Int64) As Windows.Forms.TreeNode
        Dim HO_OrganizationChart_Class As New ERP_DatabaseLayer.HumanAndOrganization.HO_OrganizationChart()
        Dim DT = HO_OrganizationChart_Class.Select_All_(Enums.IsActive.Any, HO_OrganizationChart_ID_, "")
        Dim oChildNode As Windows.Forms.TreeNode

        For Each R As DataRow In DT.Rows
            'Level 2
            oChildNode = New Windows.Forms.TreeNode

            oChildNode.Name = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(R.Item("RowID"), -1)
            oChildNode.Tag = OC
            oChildNode.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(R.Item("RowName"), "")

            ' No progress step here, only message pumping, because the bar tracks first-level
            ' rows.
            Windows.Forms.Application.DoEvents()
            'If child nodes exist, call AddNodes
            oChildNode = AddNodes(oChildNode, Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(R.Item("RowID"), -1)))
            node_.Nodes.Add(oChildNode)
        Next

        DT = Nothing
        HO_OrganizationChart_Class = Nothing

        Return node_
    End Function

    ''' <summary>
    ''' Fills the side labels from the selected node's Tag and Name. A root selection or no
    ''' selection clears and hides the code and name boxes. A record node looks its row up again to
    ''' show full values.
    ''' </summary>
    Private Sub Show_Selected_Node_Info()
        Try
            Dim Selected_Node_ID_ As Int64 = -1
            Dim Selected_Node_Type_ As String = ""
            If IsNothing(TreeView1.SelectedNode) = False Then
                ' Stays -1 for the root, whose Name is not numeric.
                If IsNumeric(TreeView1.SelectedNode.Name) = True Then Selected_Node_ID_ = TreeView1.SelectedNode.Name
                Selected_Node_Type_ = TreeView1.SelectedNode.Tag
            End If

            Select Case Selected_Node_Type_
                ' No selection leaves the type empty, so every field is blanked.
                Case ""
                    lblFullRowCode.Text = ""
                    lblFullRowName.Text = ""
                    txtFullRowCode.Visible = False
                    txtFullRowName.Visible = False
                    lblNodeType.Text = ""
                    txtFullRowCode.Text = ""
                    txtFullRowName.Text = ""
                Case RT
                    lblFullRowCode.Text = ""
                    lblFullRowName.Text = ""
                    txtFullRowCode.Visible = False
                    txtFullRowName.Visible = False
                    ' For the root, the type label shows the root's own caption.
                    lblNodeType.Text = TreeView1.SelectedNode.Text
                    txtFullRowCode.Text = ""
                    txtFullRowName.Text = ""
                Case OC
                    lblFullRowCode.Text = "کد"
                    lblFullRowName.Text = "نام"
                    txtFullRowCode.Visible = True
                    txtFullRowName.Visible = True
                    lblNodeType.Text = "چارت سازمانی"

                    Dim HO_OrganizationChart_Class As New ERP_DatabaseLayer.HumanAndOrganization.HO_OrganizationChart()
                    ' One query runs on every selection change.
                    Dim DT = HO_OrganizationChart_Class.Select_By_RowID(Selected_Node_ID_)
                    ' When no row comes back, the text boxes keep the values from the previous
                    ' selection.
                    If DT.Rows.Count > 0 Then
                        txtFullRowCode.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT.Rows(0).Item("FullRowCode"), "")
                        txtFullRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(DT.Rows(0).Item("FullRowName"), "")
                    End If
            End Select
        Catch ex As Exception
            ' Query or conversion errors are shown to the user, and the panel is left as it was.
            MessageBox.Show(ex.Message)
        Finally

        End Try
    End Sub

#End Region


#Region "Base"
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

#End Region

End Class
