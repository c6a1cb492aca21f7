Imports ERP_DatabaseLayer.Accounting
Imports ERP_Common
Imports ERP_Common.PublicVariables

''' <summary>
''' Shows the whole chart of accounts in one TreeView, built in a single pass at load, and describes
''' the selected node in the bottom panel. Each node's Tag records its level and its Name holds the
''' database RowID as text.
''' </summary>
Public Class AC_FrmAccountTree

#Region "Constants"

    ''' <summary>
    ''' Name given to the single root node, so that Fill_TreeView can find it again in
    ''' TreeView1.Nodes to expand it. It is not numeric, so the root never yields a usable RowID.
    ''' </summary>
    Const RootNode As String = "RootNode"
    ''' <summary>
    ''' Tag values that tell the event handlers what a node stands for. AG marks account groups
    ''' directly under the root, and AK marks the accounts loaded for a group by Select_All_Kol. AT
    ''' marks every deeper level from Select_All_SubAccounts. RT marks the root.
    ''' </summary>
    Const AT As String = "AT"
    Const AG As String = "AG"
    Const AK As String = "AK"
    Const RT As String = "RT"

#End Region

#Region "Properties"

    ''' <summary>
    ''' Read only in FormLoadEvents, so callers must set it before Show for it to take effect.
    ''' </summary>
    Private IsShowMaximized_ As Boolean
    ''' <summary>
    ''' Positions that the English branch of ApplyLanguage assigns to the info-panel controls when
    ''' it moves them to a left-to-right layout.
    ''' </summary>
    Private lblNodeType_Left_Location As Point
    Private lblFullRowCode_Left_Location As Point
    Private txtFullRowCode_Left_Location As Point
    Private lblFullRowName_Left_Location As Point
    Private txtFullRowName_Left_Location As Point

    Public Property IsShowMaximized() As Boolean
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
        Get
            Return IsShowMaximized_
        End Get
    End Property

#End Region

#Region "Form Events"

    ''' <summary>
    ''' Runs SaveSettings on every close, whether the close comes from btnExit, Escape or the window
    ''' frame.
    ''' </summary>
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Escape reaches this handler even while the tree has focus, because the designer sets
    ''' KeyPreview to True.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Escape
                Me.Close()
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' The button stays disabled during the rebuild because Fill_TreeView calls
    ''' Application.DoEvents. Without that, a second click could be processed mid-build and start a
    ''' nested rebuild on the same TreeView. The info panel is then refreshed, because the tree was
    ''' cleared and rebuilt underneath it.
    ''' </summary>
    Private Sub btnFillTreeView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFillTreeView.Click
        btnFillTreeView.Enabled = False
        Fill_TreeView()
        If Me.IsDisposed Then Exit Sub
        Show_Selected_Node_Info()
        btnFillTreeView.Enabled = True
    End Sub

    ''' <summary>
    ''' Opens a separate selection form chosen by the selected node's Tag, passing it the RowID
    ''' parsed from the node's Name. The root opens the group list with no ID. A group opens its
    ''' general accounts by group ID. Any account node opens the account form by its own ID. A Tag
    ''' outside these cases opens nothing, and any exception is shown in a message box.
    ''' </summary>
    Private Sub btnShowAccountTreeForm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowAccountTreeForm.Click
        Try
            If IsNothing(TreeView1.SelectedNode) Then Exit Sub
            Dim SelectedNode As TreeNode = TreeView1.SelectedNode
            Dim NodeType As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(SelectedNode.Tag, "")
            Dim RowName As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(SelectedNode.Name, "")
            Dim RowID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(SelectedNode.Name, -1D)
            Select Case NodeType
                Case RT
                    ' ApplyLanguage is called before Show on each form, matching the way this form
                    ' expects its language to be set before it appears.
                    Dim AC_FrmNew As New AC_FrmSelectAccountGroup
                    With AC_FrmNew
                        .ApplyLanguage()
                        .IsShowMaximized = False
                        .Show()
                        .Focus()
                    End With
                Case AG
                    Dim AC_FrmNew As New AC_FrmSelectAccountTreeKol
                    With AC_FrmNew
                        .ApplyLanguage()
                        .AC_AccountGroup_ID_ = RowID
                        .IsShowMaximized = False
                        .Show()
                        .Focus()
                    End With
                Case AK, AT
                    Dim AC_FrmNew As New AC_FrmSelectAccountTree
                    With AC_FrmNew
                        .ApplyLanguage()
                        .AC_AccountTree_ID_ = RowID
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
        Show_Selected_Node_Info()
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' The maximize flag is applied before Fill_TreeView, so the long build already happens in the
    ''' final window size.
    ''' </summary>
    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If
        Fill_TreeView()
        SetUserAccess()
        LoadSettings()
    End Sub

    ''' <summary>
    ''' Clears and rebuilds the whole tree depth-first, with one query for each group and one for
    ''' each account node, including leaves. The progress bar counts groups only. For example, 3
    ''' groups give Maximum 3 and the bar reaches 3 however many accounts lie under them. Public, so
    ''' it can be called again from outside to reload.
    ''' </summary>
    Public Sub Fill_TreeView()
        TreeView1.Nodes.Clear()
        ProgressBarItem1.Visible = True
        Dim Table As DataTable
        Dim RecordT As AC_AccountGroup

        Dim root As New TreeNode
        root.Name = RootNode
        ' If CurrentLanguage is none of the three handled values, the root keeps an empty Text.
        Select Case CurrentLanguage
            Case Enums.Language.Farsi
                root.Text = "درختواره حسابها"
            Case Enums.Language.English
                root.Text = "Accounts"
            Case Enums.Language.Arabic
                root.Text = "حسابات"
        End Select
        root.Tag = RT
        RecordT = New AC_AccountGroup
        ' Loads every group, active or not, so inactive groups and their accounts also appear in
        ' the tree.
        Table = RecordT.Select_All(Enums.IsActive.All, "")

        ProgressBarItem1.Maximum = Table.Rows.Count
        ProgressBarItem1.Minimum = 0
        ProgressBarItem1.Value = 0

        Dim TreeNodeT As TreeNode
        For Each Row As DataRow In Table.Rows
            TreeNodeT = New TreeNode
            ' Node names hold the RowID as text. Show_Selected_Node_Info and
            ' btnShowAccountTreeForm_Click parse it back to find the record.
            TreeNodeT.Name = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Row.Item("RowID"), -1D)
            TreeNodeT.Tag = AG
            TreeNodeT.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Row.Item("RowName"), "")

            ProgressBarItem1.Value += 1
            ' Lets the progress bar repaint and the window respond during the build. Any other
            ' queued input is also handled at this point.
            Application.DoEvents()

            ' The group's subtree is filled in completely before the group node is attached to the
            ' root.
            TreeNodeT = AddNodesKol(TreeNodeT, WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Row.Item("RowID"), -1D))
            If Me.IsDisposed Then Exit Sub

            root.Nodes.Add(TreeNodeT)

        Next

        ' The root is added to the control only after all its descendants are built, so the
        ' TreeView receives the finished tree at once. Only the root is expanded, which leaves the
        ' groups collapsed.
        TreeView1.Nodes.Add(root)
        TreeView1.Nodes(RootNode).Expand()

        Table = Nothing
        RecordT = Nothing
        ProgressBarItem1.Visible = False
    End Sub

    ''' <summary>
    ''' Adds the general accounts of one group as AK children of node_, each with its full subtree
    ''' from AddNodes. It returns the same node it was given. The group ID parameter is an Integer,
    ''' so RowIDs read as numbers are narrowed to fit it.
    ''' </summary>
    Private Function AddNodesKol(ByVal node_ As TreeNode, ByVal AC_AccountGroup_ID_ As Integer) As TreeNode
        Dim RecordT As New AC_AccountTree
        Dim Table As DataTable = RecordT.Select_All_Kol(Enums.IsActive.All, AC_AccountGroup_ID_, "")

        Dim TreeNodeT As TreeNode

        For Each Row As DataRow In Table.Rows
            TreeNodeT = New TreeNode
            TreeNodeT.Name = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Row.Item("RowID"), -1D)
            TreeNodeT.Tag = AK
            TreeNodeT.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Row.Item("RowName"), "")

            Application.DoEvents()
            If Me.IsDisposed Then Exit For

            TreeNodeT = AddNodes(TreeNodeT, WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Row.Item("RowID"), -1D))

            node_.Nodes.Add(TreeNodeT)
        Next

        Table = Nothing
        RecordT = Nothing
        Return node_
    End Function

    ''' <summary>
    ''' Recursively adds sub-accounts under an account node, tagging every level AT. Recursion stops
    ''' at an account whose query returns no rows, so tree depth follows the account hierarchy. The
    ''' data must not link an account back to one of its own ancestors, or the recursion would not
    ''' end.
    ''' </summary>
    Private Function AddNodes(ByVal node_ As TreeNode, ByVal AC_AccountTree_ID_ As Long) As TreeNode
        Dim RecordT As New AC_AccountTree
        Dim Table As DataTable = RecordT.Select_All_SubAccounts(Enums.IsActive.All, AC_AccountTree_ID_, "")

        Dim TreeNodeT As TreeNode

        For Each Row As DataRow In Table.Rows
            TreeNodeT = New TreeNode
            TreeNodeT.Name = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Row.Item("RowID"), -1D)
            TreeNodeT.Tag = AT
            TreeNodeT.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Row.Item("RowName"), "")

            Application.DoEvents()
            If Me.IsDisposed Then Exit For

            TreeNodeT = AddNodes(TreeNodeT, WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Row.Item("RowID"), -1D))

            node_.Nodes.Add(TreeNodeT)
        Next

        Table = Nothing
        RecordT = Nothing

        Return node_
    End Function

    ''' <summary>
    ''' Fills the info panel from the selected node's Tag. With no selection NodeTag stays empty and
    ''' the panel is cleared. RowID stays -1 when the Name is not numeric, as for the root. The code
    ''' and name always come from a fresh database read rather than from the node text.
    ''' </summary>
    Private Sub Show_Selected_Node_Info()
        Try
            Dim RowID As Long = -1
            Dim NodeTag As String = ""
            If Not IsNothing(TreeView1.SelectedNode) Then
                If IsNumeric(TreeView1.SelectedNode.Name) Then
                    RowID = TreeView1.SelectedNode.Name
                End If
                ' Tag is an Object, so it is converted to String here; every node built by
                ' Fill_TreeView carries one of the tag constants.
                NodeTag = TreeView1.SelectedNode.Tag
            End If
            Select Case NodeTag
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
                Case AG
                    Select Case CurrentLanguage
                        Case Enums.Language.Farsi
                            lblFullRowCode.Text = "کد گروه"
                            lblFullRowName.Text = "نام گروه"
                        Case Enums.Language.English
                            lblFullRowCode.Text = "Group code"
                            lblFullRowName.Text = "Group name"
                        Case Enums.Language.Arabic
                            lblFullRowCode.Text = "رمز المجموعة"
                            lblFullRowName.Text = "اسم المجموعة"
                    End Select
                    txtFullRowCode.Visible = True
                    txtFullRowName.Visible = True

                    Select Case CurrentLanguage
                        Case Enums.Language.Farsi
                            lblNodeType.Text = "گروه حساب"
                        Case Enums.Language.English
                            lblNodeType.Text = "Account group"
                        Case Enums.Language.Arabic
                            lblNodeType.Text = "مجموعة الحساب"
                    End Select

                    ' The boxes are emptied before the lookup, so a group that no longer exists
                    ' leaves them blank.
                    txtFullRowCode.Text = ""
                    txtFullRowName.Text = ""

                    Dim BS_BuildService As New AC_AccountGroup
                    Dim Table As DataTable = BS_BuildService.Select_By_RowID(RowID)
                    If Table.Rows.Count > 0 Then
                        txtFullRowCode.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Table.Rows(0).Item("RowCode"), "")
                        txtFullRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Table.Rows(0).Item("RowName"), "")
                    End If
                Case AT, AK
                    Select Case CurrentLanguage
                        Case Enums.Language.Farsi
                            lblFullRowCode.Text = "کد حساب"
                            lblFullRowName.Text = "نام حساب"
                        Case Enums.Language.English
                            lblFullRowCode.Text = "Account code"
                            lblFullRowName.Text = "Account name"
                        Case Enums.Language.Arabic
                            lblFullRowCode.Text = "رمز الحساب"
                            lblFullRowName.Text = "اسم الحساب"
                    End Select
                    txtFullRowCode.Visible = True
                    txtFullRowName.Visible = True
                    ' AK and AT share the same labels and lookup and differ only in the type
                    ' caption. An AT node's caption depends on its parent. For a path Group, then
                    ' AK account 11, then AT 1101, then AT 110101, node 1101 has an AK parent and
                    ' is shown as a certain account. Node 110101 has an AT parent and is shown as
                    ' a detailed account.
                    If NodeTag = AK Then
                        Select Case CurrentLanguage
                            Case Enums.Language.Farsi
                                lblNodeType.Text = "حساب کل"
                            Case Enums.Language.English
                                lblNodeType.Text = "General Account"
                            Case Enums.Language.Arabic
                                lblNodeType.Text = "الحساب العام"
                        End Select
                    ElseIf NodeTag = AT Then
                        If TreeView1.SelectedNode.Parent.Tag = AK Then
                            Select Case CurrentLanguage
                                Case Enums.Language.Farsi
                                    lblNodeType.Text = "حساب معین"
                                Case Enums.Language.English
                                    lblNodeType.Text = "Certain account"
                                Case Enums.Language.Arabic
                                    lblNodeType.Text = "حساب المعین"
                            End Select
                        Else
                            Select Case CurrentLanguage
                                Case Enums.Language.Farsi
                                    lblNodeType.Text = "حساب تفصیلی"
                                Case Enums.Language.English
                                    lblNodeType.Text = "Detailed account"
                                Case Enums.Language.Arabic
                                    lblNodeType.Text = "حساب التفصيلية"
                            End Select
                        End If
                    End If

                    txtFullRowCode.Text = ""
                    txtFullRowName.Text = ""
                    Dim RecordT As New AC_AccountTree
                    Dim Table As DataTable = RecordT.Select_By_RowID(RowID)
                    If Table.Rows.Count > 0 Then
                        ' Accounts show FullRowCode and FullRowName, while groups use RowCode and
                        ' RowName.
                        txtFullRowCode.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Table.Rows(0).Item("FullRowCode"), "")
                        txtFullRowName.Text = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Table.Rows(0).Item("FullRowName"), "")
                    End If
            End Select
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

    ''' <summary>
    ''' Sets the window title, tooltips and progress text for CurrentLanguage. Callers should run it
    ''' before Show; the tree's root text and the panel captions instead follow CurrentLanguage at
    ''' fill and select time. The designer defaults are the Farsi, right-to-left layout. Only
    ''' English switches to left-to-right and moves and re-anchors the panel controls. Arabic keeps
    ''' the right-to-left layout.
    ''' </summary>
    Public Sub ApplyLanguage()
        Try
            Select Case CurrentLanguage
                Case Enums.Language.Farsi
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes
                    Me.Text = "درختواره حسابها"
                    btnFillTreeView.Tooltip = "تازه سازی"
                    btnShowAccountTreeForm.Tooltip = "نمایش زیر نودها"
                    btnExit.Tooltip = "خروج"
                    ProgressBarItem1.Text = "... در حال انجام عملیات "
                Case Enums.Language.English
                    Me.RightToLeft = Windows.Forms.RightToLeft.No
                    Me.Text = "Accounts Tree"
                    btnFillTreeView.Tooltip = "Refresh"
                    btnShowAccountTreeForm.Tooltip = "Show the sub nodes"
                    btnExit.Tooltip = "Exit"
                    ProgressBarItem1.Text = "Operating ... "

                    lblNodeType.Location = lblNodeType_Left_Location
                    lblFullRowCode.Location = lblFullRowCode_Left_Location
                    txtFullRowCode.Location = txtFullRowCode_Left_Location
                    lblFullRowName.Location = lblFullRowName_Left_Location
                    txtFullRowName.Location = txtFullRowName_Left_Location

                    lblNodeType.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    lblFullRowCode.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    txtFullRowCode.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    lblFullRowName.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    ' Only the name box also anchors right, so it stretches with the panel width
                    ' as it does in the designer layout.
                    txtFullRowName.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right

                Case Enums.Language.Arabic
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes
                    Me.Text = "حسابات شجرة"
                    btnFillTreeView.Tooltip = "إعادة تحميل"
                    btnShowAccountTreeForm.Tooltip = "تظهر العقد من الباطن"
                    btnExit.Tooltip = "خروج"
                    ProgressBarItem1.Text = "التشغيل ... "
            End Select
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
