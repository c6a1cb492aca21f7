Imports ERP_Common
Imports System.Windows.Forms
Imports DevComponents.DotNetBar
Imports WelmeviaLibrary.ComputerInfo
Imports WelmeviaLibrary.Translation
Imports WelmeviaLibrary.ProcessingFiles
Imports ERP_DatabaseLayer
Imports WelmeviaLibrary.WelmeviaMsgBox
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.WelmeviaMethodInvoker
''' <summary>
''' Shows active projects as a tree under one root, fills the information panel below it for the
''' selected node, and opens the project selection window for that node.
''' </summary>
Public Class AC_FrmProject

#Region "Variables"

    ''' <summary>
    ''' Name of the single root node, used both when it is created and as the key that finds it
    ''' again to expand it.
    ''' </summary>
    Private Const RootNode = "RootNode"
    ''' <summary>
    ''' Tag value marking the root node; the button and the information panel act on it differently
    ''' from project nodes.
    ''' </summary>
    Private Const RT = "RT"
    ''' <summary>
    ''' Tag value marking a project node, whose Name holds the project's RowID as text.
    ''' </summary>
    Private Const PR = "PR"

#End Region

#Region "IsShowMaximized"

    Private IsShowMaximized_ As Boolean
    ''' <summary>
    ''' Read once during Load, so it must be set before the form is shown to make it open maximized;
    ''' setting it later has no effect.
    ''' </summary>
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property

#End Region

#Region "Form Controls Events"

    ''' <summary>
    ''' Saving and loading settings are paired: SaveSettings runs on close and LoadSettings runs
    ''' last in the load sequence.
    ''' </summary>
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Escape reaches this handler even when a child control has focus, because the designer sets
    ''' KeyPreview on the form.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' The button is disabled while filling because Application.DoEvents inside the fill processes
    ''' pending clicks, so a second click could otherwise start a nested fill over the first. The
    ''' panel is refreshed afterwards because the old nodes were cleared; if no node is selected in
    ''' the new tree, the panel is emptied.
    ''' </summary>
    Private Sub btnFillTreeView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFillTreeView.Click
        btnFillTreeView.Enabled = False
        Fill_TreeView()
        If Me.IsDisposed Then Exit Sub
        Show_Selected_Node_Info()
        btnFillTreeView.Enabled = True
    End Sub

    ''' <summary>
    ''' The root node opens the project window titled in the current language with no project set,
    ''' while a project node opens it with AC_Project_ID_ set to the node's RowID. Any exception
    ''' inside is caught and discarded, so nothing is reported to the user.
    ''' </summary>
    Private Sub btnShowAccountTreeForm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShowAccountTreeForm.Click
        Try
            Try
                If IsNothing(TreeView1.SelectedNode) Then
                    Exit Sub
                End If
                Dim SelectedNode As TreeNode = TreeView1.SelectedNode
                Dim NodeType As String = GetStringValue(SelectedNode.Tag, "")
                Dim FullRowName_ As String = GetStringValue(SelectedNode.Name, "")
                ' Only meaningful for project nodes, whose Name is the RowID; the root's Name is
                ' the RootNode constant.
                Dim FullRowID_ As Long = GetNumericValue(SelectedNode.Name, -1)
                Select Case NodeType
                    Case RT
                        Dim frm As New AC_FrmSelectProject
                        With frm
                            .ApplyLanguage()
                            Select Case PublicVariables.CurrentLanguage
                                Case Enums.Language.Persian_Iran
                                    .Text = "پروژه"
                                Case Enums.Language.English_USA
                                    .Text = "Projects"
                                Case Enums.Language.Arabic_SA
                                    .Text = "مشاریع"
                            End Select
                            .IsShowMaximized = False
                            .Show()
                            .Focus()
                        End With
                    Case PR
                        Dim frm As New AC_FrmSelectProject
                        With frm
                            .ApplyLanguage()
                            .AC_Project_ID_ = FullRowID_
                            .IsShowMaximized = False
                            .Show()
                            .Focus()
                        End With
                End Select
            Catch ex As Exception
            End Try
        Finally
        End Try
    End Sub

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Show_Selected_Node_Info()
    End Sub

#End Region

#Region "Form Events"

    ''' <summary>
    ''' Order matters: the window state is set before the tree is built, and the tree exists before
    ''' access and settings are applied.
    ''' </summary>
    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If
        Fill_TreeView()
        SetUserAccess()
        LoadSettings()
    End Sub

#End Region

#Region "Fill TreeView"

    ''' <summary>
    ''' Rebuilds the whole tree from the database. The root is created first, and active projects
    ''' read with -1 become its direct children. Each child gets its subtree from AddNodes before it
    ''' is attached. The progress bar counts only these top-level rows, so it does not advance while
    ''' deeper levels load.
    ''' </summary>
    Public Sub Fill_TreeView()

        TreeView1.Nodes.Clear()
        ProgressBarItem1.Visible = True
        Dim RootN As New TreeNode
        RootN.Name = RootNode
        ' For a language outside these three, the root node keeps empty text.
        Select Case PublicVariables.CurrentLanguage
            Case Enums.Language.Persian_Iran
                RootN.Text = "درختواره پروژه ها"
            Case Enums.Language.English_USA
                RootN.Text = "Projects Tree"
            Case Enums.Language.Arabic_SA
                RootN.Text = "المشاريع شجرة"
        End Select
        RootN.Tag = RT
        Dim dt As System.Data.DataTable

        Dim Project_ As New ERP_DatabaseLayer.Accounting.AC_Project
        dt = Project_.Select_All_(Enums.IsActive.Active, -1, "")

        ProgressBarItem1.Maximum = dt.Rows.Count
        ProgressBarItem1.Minimum = 0
        ProgressBarItem1.Value = 0
        Dim D_N As TreeNode
        For Each D_R As DataRow In dt.Rows
            D_N = New TreeNode
            ' The Long RowID is stored as the node's Name text; Show_Selected_Node_Info and the
            ' button read it back from there.
            D_N.Name = GetNumericValue(D_R("RowID"), -1)
            D_N.Tag = PR
            D_N.Text = GetStringValue(D_R("RowName"), "")
            ProgressBarItem1.Value += 1
            ' Lets the window repaint and the progress bar update during a long load, but also
            ' runs any other queued events mid-fill.
            Application.DoEvents()
            If Me.IsDisposed Then Exit Sub
            D_N = AddNodes(D_N, GetNumericValue(D_R("RowID"), -1))
            If Me.IsDisposed Then Exit Sub
            RootN.Nodes.Add(D_N)
        Next
        TreeView1.Nodes.Add(RootN)
        ' Only the root is expanded, so the first level of projects is visible and deeper levels
        ' stay collapsed.
        TreeView1.Nodes(RootNode).Expand()

        dt = Nothing
        Project_ = Nothing
        ProgressBarItem1.Visible = False
    End Sub

    ''' <summary>
    ''' Depth-first recursion that makes one query per project, asking for active rows using the
    ''' given project's RowID, and adds each row returned as a child after building that child's own
    ''' subtree. Example: top-level project 5 with child 9 runs AddNodes(node 5, 5), which finds 9
    ''' and calls AddNodes(node 9, 9); that call finds no rows and returns node 9 unchanged.
    ''' Recursion depth equals the depth of the hierarchy.
    ''' </summary>
    Private Function AddNodes(ByVal node_ As TreeNode, ByVal AC_Project_ID_ As Long) As TreeNode
        Dim Project_ As New ERP_DatabaseLayer.Accounting.AC_Project
        Dim dt = Project_.Select_All_(Enums.IsActive.Active, AC_Project_ID_, "")

        Dim D_N As TreeNode
        For Each D_R As DataRow In dt.Rows
            D_N = New TreeNode
            D_N.Name = GetNumericValue(D_R("RowID"), -1)
            D_N.Tag = PR
            D_N.Text = GetStringValue(D_R("RowName"), "")
            Application.DoEvents()
            If Me.IsDisposed Then Return node_
            D_N = AddNodes(D_N, GetNumericValue(D_R("RowID"), -1))
            node_.Nodes.Add(D_N)
        Next

        dt = Nothing
        Project_ = Nothing
        ' Returns the same node it received, now with its children attached, so the caller can add
        ' it to its parent directly.
        Return node_
    End Function

    ''' <summary>
    ''' Chooses the panel contents by the selected node's Tag. An empty Tag, meaning no selection,
    ''' hides and clears everything. The root shows only its own text as the node type. A project
    ''' node shows localized Code and Name labels and reads its full code and full name from the
    ''' database by RowID.
    ''' </summary>
    Private Sub Show_Selected_Node_Info()
        Try
            Dim RowID_ As Long = -1
            Dim F_RowType As String = ""
            If Not IsNothing(TreeView1.SelectedNode) Then
                ' A non-numeric Name, as on the root, leaves RowID_ at -1.
                If IsNumeric(TreeView1.SelectedNode.Name) Then
                    RowID_ = TreeView1.SelectedNode.Name
                End If
                F_RowType = TreeView1.SelectedNode.Tag
            End If
            Select Case F_RowType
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
                Case PR
                    ' For a language outside these three, the labels keep whatever text they
                    ' already had.
                    Select Case PublicVariables.CurrentLanguage
                        Case Enums.Language.Persian_Iran
                            Me.lblFullRowCode.Text = "کد"
                            Me.lblFullRowName.Text = "نام"
                        Case Enums.Language.English_USA
                            Me.lblFullRowCode.Text = "Code"
                            Me.lblFullRowName.Text = "Name"
                        Case Enums.Language.Arabic_SA
                            Me.lblFullRowCode.Text = "رمز"
                            Me.lblFullRowName.Text = "اسم"
                    End Select

                    Me.txtFullRowCode.Visible = True
                    Me.txtFullRowName.Visible = True
                    Select Case PublicVariables.CurrentLanguage
                        Case Enums.Language.Persian_Iran
                            Me.lblNodeType.Text = "پروژه"
                        Case Enums.Language.English_USA
                            Me.lblNodeType.Text = "Project"
                        Case Enums.Language.Arabic_SA
                            Me.lblNodeType.Text = "مشروع"
                    End Select

                    Me.txtFullRowCode.Text = ""
                    Me.txtFullRowName.Text = ""
                    Dim Project_ As New ERP_DatabaseLayer.Accounting.AC_Project
                    Dim dt = Project_.Select_By_RowID(RowID_)
                    ' If the RowID matches no row, the text boxes are shown empty.
                    If dt.Rows.Count > 0 Then
                        Me.txtFullRowCode.Text = GetStringValue(dt.Rows(0)("FullRowCode"), "")
                        Me.txtFullRowName.Text = GetStringValue(dt.Rows(0)("FullRowName"), "")
                    End If

            End Select

        Catch ex As Exception
            WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
        Finally

        End Try
    End Sub

#End Region

#Region "LoadSettings"

    Private Sub LoadSettings()
        Try

        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "SaveSettings"

    Private Sub SaveSettings()
        Try

        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "SetUserAccess"

    Private Sub SetUserAccess()

    End Sub

#End Region

#Region "Language"

    ''' <summary>
    ''' Positions applied to the information panel's controls when the English layout is chosen.
    ''' </summary>
    Private lblNodeType_Left_Location As Point
    Private lblFullRowCode_Left_Location As Point
    Private txtFullRowCode_Left_Location As Point
    Private lblFullRowName_Left_Location As Point
    Private txtFullRowName_Left_Location As Point
    ''' <summary>
    ''' Persian and Arabic keep the right-to-left layout from the designer. English switches to
    ''' left-to-right, moves the information panel's controls to the stored positions, and anchors
    ''' them to the left so they stay there when the form is resized. The name box is also anchored
    ''' right, so it still stretches with the panel's width.
    ''' </summary>
    Public Sub ApplyLanguage()
        Try
            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Persian_Iran
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes
                    Me.Text = "درختواره پروژه ها"
                    btnFillTreeView.Tooltip = "تازه سازی"
                    btnShowAccountTreeForm.Tooltip = "نمایش زیر نودها"
                    btnExit.Tooltip = "خروج"
                    ProgressBarItem1.Text = "... در حال انجام عملیات "
                Case Enums.Language.English_USA
                    Me.RightToLeft = Windows.Forms.RightToLeft.No
                    Me.Text = "Projects Tree"
                    btnFillTreeView.Tooltip = "Refresh"
                    btnShowAccountTreeForm.Tooltip = "Show the sub nodes"
                    btnExit.Tooltip = "Exit"
                    ProgressBarItem1.Text = "Operating ... "

                    lblNodeType.Location = Me.lblNodeType_Left_Location
                    lblFullRowCode.Location = Me.lblFullRowCode_Left_Location
                    txtFullRowCode.Location = Me.txtFullRowCode_Left_Location
                    lblFullRowName.Location = Me.lblFullRowName_Left_Location
                    txtFullRowName.Location = Me.txtFullRowName_Left_Location
                    lblNodeType.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    lblFullRowCode.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    txtFullRowCode.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    lblFullRowName.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    txtFullRowName.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                Case Enums.Language.Arabic_SA
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes
                    Me.Text = "المشاريع شجرة"
                    btnFillTreeView.Tooltip = "إعادة تحميل"
                    btnShowAccountTreeForm.Tooltip = "تظهر العقد من الباطن"
                    btnExit.Tooltip = "خروج"
                    ProgressBarItem1.Text = "التشغيل ... "
            End Select

        Catch ex As Exception
        Finally

        End Try
    End Sub

#End Region

End Class
