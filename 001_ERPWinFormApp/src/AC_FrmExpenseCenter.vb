Imports ERP_Common
Imports ERP_DatabaseLayer.Accounting
Imports DevComponents.DotNetBar
Imports WelmeviaLibrary.WelmeviaValidation.Validating

''' <summary>
''' Form showing every cost center as a node under a single root. A node's Tag tells the root (RT)
''' from a cost center (EC), and a cost center node's Name holds its RowID as text, which the
''' selection and toolbar handlers read back as a number.
''' </summary>
Public Class AC_FrmExpenseCenter

#Region " Constants "
    ''' <summary>
    ''' Name given to the root node, used as the key for TreeView1.Nodes(RootNode) after filling; it
    ''' is not numeric, so code reading an ID from the root's Name never gets a RowID.
    ''' </summary>
    Private Const RootNode As String = "RootNode"
    ''' <summary>
    ''' Tag for the root node; the info panel and the toolbar button both branch on it.
    ''' </summary>
    Private Const RT As String = "RT" '-- Root 
    ''' <summary>
    ''' Tag for every node built from a database row, at any depth.
    ''' </summary>
    Private Const EC As String = "EC" '-- ExpenseCenter
#End Region

#Region " PublicVariables "
    ''' <summary>
    ''' Read only in FormLoadEvents, so it must be set before the form is shown to have any effect.
    ''' </summary>
    Private IsShowMaximized_ As Boolean
#End Region


#Region " PropertyVariables "
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal Value As Boolean)
            IsShowMaximized_ = Value
        End Set
    End Property
#End Region

#Region " Events "
    ''' <summary>
    ''' Runs on every close path, whether Escape, the Exit button or the window's close box, since
    ''' each ends in a close.
    ''' </summary>
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Escape reaches this handler even while the tree has focus because the designer sets
    ''' KeyPreview to True.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' The button stays disabled while Fill_TreeView runs, because that method calls
    ''' Application.DoEvents and a second click would otherwise start a nested rebuild. The panel is
    ''' refreshed afterwards because the tree was cleared and rebuilt.
    ''' </summary>
    Private Sub btnFillTreeView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFillTreeView.Click
        btnFillTreeView.Enabled = False
        Fill_TreeView()
        Show_Selected_Node_Info()
        btnFillTreeView.Enabled = True
    End Sub

    Private Sub btnShowAccountTreeForm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShowAccountTreeForm.Click
        Try
            ' Exit Try leaves the handler with nothing opened when no node is selected.
            If IsNothing(TreeView1.SelectedNode) Then
                Exit Try
            End If

            Dim TreeView_Selected_Node As TreeNode = TreeView1.SelectedNode
            Dim TreeView_Selected_Node_Tag As String = GetStringValue(TreeView_Selected_Node.Tag, "")
            Dim TreeView_Selected_Node_Name As String = GetStringValue(TreeView_Selected_Node.Name, "")
            Dim TreeView_Selected_Node_Name_AsLong As Long = CLng(GetNumericValue(TreeView_Selected_Node.Name, -1))

            Select Case TreeView_Selected_Node_Tag
                ' The root opens the cost center form with no ID set and a title chosen by the
                ' current language.
                Case RT
                    Dim f As New AC_FrmSelectExpenseCenter
                    With f
                        .ApplyLanguage()
                        Select Case PublicVariables.CurrentLanguage
                            Case Enums.Language.Farsi
                                .Text = "مرکز هزینه"
                            Case Enums.Language.English
                                .Text = "Cost center"
                            Case Enums.Language.Arabic
                                .Text = "مركز التكلفة"
                        End Select
                        .IsShowMaximized = False
                        .Show()
                        .Focus()
                    End With
                ' A cost center opens the same form with its RowID, e.g. a node named "42" gives
                ' AC_ExpenseCenter_ID_ = 42.
                Case EC
                    Dim f As New AC_FrmSelectExpenseCenter
                    With f
                        .ApplyLanguage()
                        .AC_ExpenseCenter_ID_ = TreeView_Selected_Node_Name_AsLong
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

#Region " Methods "
    ''' <summary>
    ''' Maximizing depends on IsShowMaximized having been set by the caller before Show, since Load
    ''' runs when the form is first shown.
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
    ''' Rebuilds the whole tree: clears it, queries the top-level rows, then AddNodes loads each
    ''' subtree recursively with one query per node. The progress bar's Maximum counts top-level
    ''' rows only, so 3 top-level centers with 40 descendants move the bar in 3 steps, each lasting
    ''' as long as its subtree takes to load.
    ''' </summary>
    Public Sub Fill_TreeView()
        TreeView1.Nodes.Clear()

        ProgressBarItem1.Visible = True

        Dim Root_Node As New TreeNode
        Root_Node.Name = RootNode
        Select Case PublicVariables.CurrentLanguage
            Case Enums.Language.Farsi
                Root_Node.Text = "درختواره مراکز هزینه"
            Case Enums.Language.English
                Root_Node.Text = "Cost centers Tree"
            Case Enums.Language.Arabic
                Root_Node.Text = "مراكز التكلفة شجرة"
        End Select
        Root_Node.Tag = RT

        Dim AC_Expense As New AC_ExpenseCenter
        ' The -1 argument selects the rows placed directly under the root; AddNodes passes a real
        ' RowID in the same position to get a node's children.
        Dim dt As DataTable = AC_Expense.Select_All_(Enums.IsActive.NotSpecified, -1, "")

        ProgressBarItem1.Maximum = dt.Rows.Count
        ProgressBarItem1.Minimum = 0
        ProgressBarItem1.Value = 0

        For Each dr As DataRow In dt.Rows
            Dim Node_ As New TreeNode
            ' Name is a string, so the RowID is stored as its text; Show_Selected_Node_Info and
            ' the toolbar handler turn it back into a number.
            Node_.Name = GetNumericValue(dr("RowID"), -1)
            Node_.Tag = EC
            Node_.Text = GetStringValue(dr("RowName"), "")

            ProgressBarItem1.Value += 1
            ' DoEvents keeps the window painting and the progress bar moving while rows load, and
            ' it also lets other UI events run in the middle of the build.
            Application.DoEvents()

            Node_ = AddNodes(Node_, CType(GetNumericValue(dr("RowID"), -1), Long))
            Root_Node.Nodes.Add(Node_)
        Next dr

        ' The root is added to the TreeView only after all its descendants are attached, so the
        ' control receives the finished tree in one Add.
        TreeView1.Nodes.Add(Root_Node)
        ' Finds the root by its Name key; only the first level is expanded and deeper levels stay
        ' collapsed.
        TreeView1.Nodes(RootNode).Expand()
        dt = Nothing
        AC_Expense = Nothing

        ProgressBarItem1.Visible = False
    End Sub

    ''' <summary>
    ''' Works depth-first: it queries the children of the given ID, fills each child's own subtree
    ''' before attaching it, and returns the same node it received with the children added. A leaf
    ''' still costs one query, which returns no rows.
    ''' </summary>
    Private Function AddNodes(ByVal parentNode_ As TreeNode, ByVal AC_ExpenseCenter_ID_ As Long) As TreeNode
        Dim AC_Expense As New AC_ExpenseCenter
        Dim dt As DataTable = AC_Expense.Select_All_(Enums.IsActive.NotSpecified, AC_ExpenseCenter_ID_, "")
        For Each dr As DataRow In dt.Rows
            Dim Node_ As New TreeNode
            Node_.Name = GetNumericValue(dr("RowID"), -1)
            Node_.Tag = EC
            Node_.Text = GetStringValue(dr("RowName"), "")

            Application.DoEvents()
            Node_ = AddNodes(Node_, CType(GetNumericValue(dr("RowID"), -1), Long))
            parentNode_.Nodes.Add(Node_)
        Next dr
        dt = Nothing
        AC_Expense = Nothing
        Return parentNode_
    End Function

    ''' <summary>
    ''' Fills the bottom panel from the current selection. No selection clears it, the root shows
    ''' only its own text, and a cost center fetches its full code and full name by RowID.
    ''' </summary>
    Private Sub Show_Selected_Node_Info()
        Try
            Dim SelectedNode_RowID As Long = -1
            Dim SelectedNode_Tag As String = ""

            If Not IsNothing(TreeView1.SelectedNode) Then

                ' Only a numeric name becomes a RowID; the root's "RootNode" leaves it at -1.
                If IsNumeric(TreeView1.SelectedNode.Name) Then
                    SelectedNode_RowID = CType(TreeView1.SelectedNode.Name, Long)
                End If

                ' With no selection the tag stays "", and a node with no Tag gives Nothing, which
                ' VB's string comparison treats as equal to "", so both cases land in the first
                ' branch.
                SelectedNode_Tag = CType(TreeView1.SelectedNode.Tag, String)

            End If

            Select Case SelectedNode_Tag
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

                Case EC
                    ' A language not listed here leaves the captions unchanged.
                    Select Case PublicVariables.CurrentLanguage
                        Case Enums.Language.Farsi
                            lblFullRowCode.Text = "کد"
                            lblFullRowName.Text = "نام"
                        Case Enums.Language.English
                            lblFullRowCode.Text = "Code"
                            lblFullRowName.Text = "Name"
                        Case Enums.Language.Arabic
                            lblFullRowCode.Text = "رمز"
                            lblFullRowName.Text = "اسم"
                    End Select
                    txtFullRowCode.Visible = True
                    txtFullRowName.Visible = True

                    Select Case PublicVariables.CurrentLanguage
                        Case Enums.Language.Farsi
                            lblNodeType.Text = "مرکز هزینه"
                        Case Enums.Language.English
                            lblNodeType.Text = "Cost center"
                        Case Enums.Language.Arabic
                            lblNodeType.Text = "مركز التكلفة"
                    End Select

                    ' The full code and name are not stored in the tree, so each cost center
                    ' selection costs one database query.
                    Dim CCD As New AC_ExpenseCenter
                    Dim dt As DataTable = CCD.Select_By_RowID(SelectedNode_RowID)
                    ' The text boxes are filled when a row comes back for the RowID, and cleared otherwise.
                    If dt.Rows.Count > 0 Then
                        txtFullRowCode.Text = GetStringValue(dt.Rows(0).Item("FullRowCode"), "")
                        txtFullRowName.Text = GetStringValue(dt.Rows(0).Item("FullRowName"), "")
                    Else
                        txtFullRowCode.Text = ""
                        txtFullRowName.Text = ""
                    End If

            End Select

        Catch ex As Exception
            txtFullRowCode.Text = ""
            txtFullRowName.Text = ""
            MessageBox.Show(ex.Message)

        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Positions the info-panel controls take when ApplyLanguage switches to English.
    ''' </summary>
    Private lblNodeType_Left_Location As System.Drawing.Point
    Private lblFullRowCode_Left_Location As System.Drawing.Point
    Private txtFullRowCode_Left_Location As System.Drawing.Point
    Private lblFullRowName_Left_Location As System.Drawing.Point
    Private txtFullRowName_Left_Location As System.Drawing.Point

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

    ''' <summary>
    ''' Sets the captions and direction for the current language. Only English switches to
    ''' left-to-right, moving the info-panel controls to the stored positions and anchoring them to
    ''' the left edge, while Farsi and Arabic keep the designer's right-anchored layout.
    ''' </summary>
    Public Sub ApplyLanguage()
        Try

            Select Case PublicVariables.CurrentLanguage
                Case Enums.Language.Farsi
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes
                    Me.Text = "درختواره مراکز هزینه"
                    btnFillTreeView.Tooltip = "تازه سازی"
                    btnShowAccountTreeForm.Tooltip = "نمایش زیر نودها"
                    btnExit.Tooltip = "خروج"
                    ProgressBarItem1.Text = "... در حال انجام عملیات "
                Case Enums.Language.English
                    Me.RightToLeft = Windows.Forms.RightToLeft.No
                    Me.Text = "Cost centers Tree"
                    btnFillTreeView.Tooltip = "Refresh"
                    btnShowAccountTreeForm.Tooltip = "Show the sub nodes"
                    btnExit.Tooltip = "Exit"
                    ProgressBarItem1.Text = "Operating ... "

                    '-- To Left to right
                    lblNodeType.Location = lblNodeType_Left_Location
                    lblFullRowCode.Location = lblFullRowCode_Left_Location
                    txtFullRowCode.Location = txtFullRowCode_Left_Location
                    lblFullRowName.Location = lblFullRowName_Left_Location
                    txtFullRowName.Location = txtFullRowName_Left_Location

                    '-- To Left to right
                    lblNodeType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
                    lblFullRowCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
                    txtFullRowCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
                    lblFullRowName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
                    ' The name box also anchors right, so it still stretches with the panel width
                    ' as it does in the designer layout.
                    txtFullRowName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)

                Case Enums.Language.Arabic
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes
                    Me.Text = "مراكز التكلفة شجرة"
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
