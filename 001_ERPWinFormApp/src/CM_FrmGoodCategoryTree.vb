' Builds a tree of good categories under one root node and shows the full code and name of the
' selected category. Form load maximizes the window if asked, fills the tree, then calls the
' access and settings hooks. The refresh button and every selection change both end in
' Show_Selected_Node_Info. Each node's Tag marks its kind (root or category) and its Name holds
' the category RowID as text, and both the info panel and the open-form button branch on that
' pair. Fill_TreeView reads the first level, then AddNodes recurses with one query per category.
#Region "Imports"

Imports DevComponents.DotNetBar

Imports ERP_Common.Classes
Imports ERP_Common.Enums
Imports ERP_Common.Functions
Imports ERP_Common.ModFile
Imports ERP_Common.Classes.Cls_GlobalSetting


Imports ERP_DatabaseLayer.CommodityManagement
Imports ERP_DatabaseLayer.Core

Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.AmirXtraControls
Imports WelmeviaLibrary.AmirFunction
Imports System.Linq

#End Region


Public Class CM_FrmGoodCategoryTree

#Region "CONST"

    'Nodes
    Private Const RootNode As String = "RootNode"
    ''' <summary>
    ''' Tag values: RT marks the single root node, whose Name is RootNode, and GC marks each
    ''' category node, whose Name holds its RowID.
    ''' </summary>
    Private Const RT As String = "RT"
    Private Const GC As String = "GC" 'GoodCategory

#End Region

    ''' <summary>
    ''' Defaults to True, so the form opens maximized unless the caller sets the property to False
    ''' before Load, as this form does for CM_FrmSelectGoodCategory.
    ''' </summary>
    Dim IsShowMaximized_ As Boolean = True
    Public Property IsShowMaximized() As Boolean 'برای ترتیب و باز شدن فرم به صورت تمام صفحه
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal Value As Boolean)
            IsShowMaximized_ = Value
        End Set
    End Property

#Region "Event Form and Control"

    Private Sub ThisForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        SaveSettings()

    End Sub

    Private Sub ThisForm_Load(sender As Object, e As EventArgs) Handles Me.Load

        FormLoadEvents()

    End Sub

    Private Sub ThisForm_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode
            Case Keys.Escape : Me.Close()
        End Select

    End Sub

    Private Sub btnFillTreeView_Click(sender As Object, e As EventArgs) Handles btnFillTreeView.Click

        ' The fill loop calls Application.DoEvents, so clicks are processed while it runs;
        ' disabling the button keeps a second rebuild from starting inside the first.
        btnFillTreeView.Enabled = False
        Fill_TreeView()
        ' Refreshes the info panel against the rebuilt tree, so it does not keep showing data from
        ' the cleared nodes.
        Show_Selected_Node_Info()
        btnFillTreeView.Enabled = True

    End Sub

    Private Sub btnShowAccountTreeForm_Click(sender As Object, e As EventArgs) Handles btnShowAccountTreeForm.Click

        Try

            If IsNothing(TreeView1.SelectedNode) Then Exit Sub

            'اگر یک ردیف از درختواره انتخاب شده باشد
            Dim sel_node As TreeNode = TreeView1.SelectedNode
            Dim node_type As String = GetStringValue(sel_node.Tag, "")
            Dim node_key As String = GetStringValue(sel_node.Name, "")
            ' Falls back to -1 when Name is not numeric, as with the root's "RootNode".
            Dim node_key_long As Long = Convert.ToInt64(GetNumericValue(sel_node.Name, -1))

            Select Case node_type
                ' The root node opens the selection form with only a title and no category ID.
                Case RT
                    Dim menuForm As New CM_FrmSelectGoodCategory()
                    Dim objForm As CM_FrmSelectGoodCategory = menuForm
                    objForm.Text = "طبقه بندی کالا"

                    objForm.IsShowMaximized = False
                    objForm.Show()
                    objForm.Focus()
                    objForm = Nothing

                Case GC

                    Dim menuForm As New CM_FrmSelectGoodCategory()
                    Dim objForm As CM_FrmSelectGoodCategory = menuForm
                    ' A category node passes its RowID, parsed from the node's Name, to the
                    ' selection form.
                    objForm.CM_GoodCategory_ID_ = node_key_long
                    objForm.IsShowMaximized = False
                    objForm.Show()
                    objForm.Focus()
                    objForm = Nothing

            End Select

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
        End Try

    End Sub

    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click

        Me.Close()

    End Sub

    Private Sub TreeView1_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TreeView1.AfterSelect

        Show_Selected_Node_Info()

    End Sub

#End Region

#Region "Methods"

    Private Sub FormLoadEvents()

        ' Reads the field, so the property must be set before the form is shown.
        If IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If

        ' The tree is filled before the access and settings hooks run, so those hooks see a
        ' populated tree.
        Fill_TreeView()
        SetUserAccess()
        LoadSettings()

    End Sub


    Public Sub Fill_TreeView()

        ' Clearing first keeps a repeated refresh from adding a second root.
        TreeView1.Nodes.Clear()
        ProgressBarItem1.Visible = True


        Dim tr_root As New TreeNode
        tr_root.Name = RootNode
        tr_root.Text = "درختواره طبقه بندی کالاها"
        tr_root.Tag = RT


        '----------------------------------

        Dim objSelect As New CM_GoodCategory
        ' AddNodes passes the parent RowID as the second argument; here -1 fetches the first
        ' level.
        Dim tblSelect As DataTable = objSelect.Select_All_(0, -1, "")

        ' The bar counts only first-level rows. Deeper levels load inside AddNodes without moving
        ' it: with 3 top-level categories holding 10 children each, Maximum is 3 and the bar steps
        ' three times.
        ProgressBarItem1.Maximum = tblSelect.Rows.Count
        ProgressBarItem1.Minimum = 0
        ProgressBarItem1.Value = 0

        For Each dr As DataRow In tblSelect.Rows

            Dim child_Temp As New TreeNode()
            ' The RowID is stored as text in Name, or -1 if it is null. Show_Selected_Node_Info
            ' and the open-form button parse it back.
            child_Temp.Name = GetNumericValue(dr("RowID"), -1)
            child_Temp.Tag = GC
            child_Temp.Text = GetStringValue(dr("RowName"), "")

            ProgressBarItem1.Value += 1
            ' Lets the progress bar repaint during the load, but it also lets other queued events
            ' run mid-build.
            Application.DoEvents()

            ' The whole subtree is built before the node joins the root.
            child_Temp = AddNodes(child_Temp, Convert.ToInt64(GetNumericValue(dr("RowID"), -1)))
            tr_root.Nodes.Add(child_Temp)

        Next dr

        TreeView1.Nodes.Add(tr_root)
        ' Only the root is expanded, so the first level is visible and deeper levels start
        ' collapsed.
        TreeView1.Nodes(RootNode).Expand()

        tblSelect = Nothing
        objSelect = Nothing


        ProgressBarItem1.Visible = False


    End Sub

    ''' <summary>
    ''' Depth-first recursion that sends one query per node, leaves included. It stops when a
    ''' category returns no child rows and returns the same node it was given, now filled.
    ''' </summary>
    Private Function AddNodes(ByVal node_ As TreeNode, ByVal CM_GoodCategory_ID_ As Long) As TreeNode

        Dim objSelect As New CM_GoodCategory
        Dim tblSelect As DataTable = objSelect.Select_All_(0, CM_GoodCategory_ID_, "")

        For Each dr As DataRow In tblSelect.Rows

            Dim child_Temp As New TreeNode()
            child_Temp.Name = GetNumericValue(dr("RowID"), -1)
            child_Temp.Tag = GC
            child_Temp.Text = GetStringValue(dr("RowName"), "")

            Application.DoEvents()

            child_Temp = AddNodes(child_Temp, Convert.ToInt64(GetNumericValue(dr("RowID"), -1)))
            node_.Nodes.Add(child_Temp)

        Next

        tblSelect = Nothing
        objSelect = Nothing

        Return node_

    End Function


    Private Sub Show_Selected_Node_Info()

        Try

            '--------------------------------------
            Dim node_key_long As Long = -1
            Dim node_type As String = ""

            If Not IsNothing(TreeView1.SelectedNode) Then
                ' Nodes whose Name is not numeric, such as the root, keep the key at -1.
                If IsNumeric(TreeView1.SelectedNode.Name) Then node_key_long = TreeView1.SelectedNode.Name
                node_type = TreeView1.SelectedNode.Tag
            End If

            Dim tbl As DataTable

            Select Case node_type

                ' An empty type means nothing is selected, so the panel is cleared and hidden.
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

                    lblNodeType.Text = TreeView1.SelectedNode.Text

                    txtFullRowCode.Text = ""
                    txtFullRowName.Text = ""

                Case GC

                    lblFullRowCode.Text = "کد"
                    lblFullRowName.Text = "نام"

                    txtFullRowCode.Visible = True
                    txtFullRowName.Visible = True

                    lblNodeType.Text = "طبقه بندی کالا"
                    Dim objSelect As New CM_GoodCategory

                    ' If no row matches the RowID, the text boxes keep their previous contents.
                    tbl = objSelect.Select_By_RowID(node_key_long)

                    If tbl.Rows.Count > 0 Then

                        txtFullRowCode.Text = GetStringValue(tbl.Rows(0)("FullRowCode"), "")
                        txtFullRowName.Text = GetStringValue(tbl.Rows(0)("FullRowName"), "")

                    End If


            End Select

        Catch ex As Exception
            ' On a failed lookup the boxes are cleared so they don't show another category's data.
            txtFullRowCode.Text = ""
            txtFullRowName.Text = ""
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
