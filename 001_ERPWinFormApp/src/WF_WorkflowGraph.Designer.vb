<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WF_WorkflowGraph
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WF_WorkflowGraph))
        Dim GridEX1_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Me.PanelBackGround = New DevComponents.DotNetBar.PanelEx
        Me.lblWorkflowName = New DevComponents.DotNetBar.LabelX
        Me.btnRefresh = New DevComponents.DotNetBar.ButtonX
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.GridEX1 = New Janus.Windows.GridEX.GridEX
        Me.GroupPanel1 = New DevComponents.DotNetBar.Controls.GroupPanel
        Me.btnViewSelectedNodesGraph = New DevComponents.DotNetBar.ButtonX
        Me.txtSelectedNodeRowID = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtFunctionTypeName = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX
        Me.txtFunctionName = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX
        Me.txtFunctionInstanceName = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PanelBackGround.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupPanel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelBackGround
        '
        Me.PanelBackGround.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackGround.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackGround.Controls.Add(Me.lblWorkflowName)
        Me.PanelBackGround.Controls.Add(Me.btnRefresh)
        Me.PanelBackGround.Controls.Add(Me.PictureBox2)
        Me.PanelBackGround.Controls.Add(Me.GridEX1)
        Me.PanelBackGround.Controls.Add(Me.GroupPanel1)
        Me.PanelBackGround.Controls.Add(Me.PictureBox1)
        Me.PanelBackGround.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackGround.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackGround.Name = "PanelBackGround"
        Me.PanelBackGround.Size = New System.Drawing.Size(784, 564)
        Me.PanelBackGround.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelBackGround.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelBackGround.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelBackGround.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelBackGround.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelBackGround.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelBackGround.Style.GradientAngle = 90
        Me.PanelBackGround.TabIndex = 2
        '
        'lblWorkflowName
        '
        Me.lblWorkflowName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblWorkflowName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblWorkflowName.ForeColor = System.Drawing.Color.Maroon
        Me.lblWorkflowName.Location = New System.Drawing.Point(42, 3)
        Me.lblWorkflowName.Name = "lblWorkflowName"
        Me.lblWorkflowName.Size = New System.Drawing.Size(739, 30)
        Me.lblWorkflowName.TabIndex = 28
        Me.lblWorkflowName.Text = "نام گردش کار"
        Me.lblWorkflowName.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'btnRefresh
        '
        Me.btnRefresh.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnRefresh.ColorTable = DevComponents.DotNetBar.eButtonColor.Flat
        Me.btnRefresh.Image = My.Resources.Resources.refresh
        Me.btnRefresh.Location = New System.Drawing.Point(3, 3)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(33, 30)
        Me.btnRefresh.TabIndex = 27
        Me.btnRefresh.TabStop = False
        Me.btnRefresh.Tooltip = "ترسیم مجدد گراف"
        '
        'PictureBox2
        '
        Me.PictureBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox2.Image = My.Resources.Resources.arrow_right_blue
        Me.PictureBox2.Location = New System.Drawing.Point(732, 423)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(49, 51)
        Me.PictureBox2.TabIndex = 3
        Me.PictureBox2.TabStop = False
        Me.PictureBox2.Visible = False
        '
        'GridEX1
        '
        Me.GridEX1.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX1.AllowRemoveColumns = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridEX1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridEX1.BuiltInTextsData = resources.GetString("GridEX1.BuiltInTextsData")
        Me.GridEX1.CellToolTip = Janus.Windows.GridEX.CellToolTip.InnerCells
        GridEX1_DesignTimeLayout.LayoutString = resources.GetString("GridEX1_DesignTimeLayout.LayoutString")
        Me.GridEX1.DesignTimeLayout = GridEX1_DesignTimeLayout
        Me.GridEX1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.GridEX1.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.None
        Me.GridEX1.GroupByBoxVisible = False
        Me.GridEX1.GroupMode = Janus.Windows.GridEX.GroupMode.Disabled
        Me.GridEX1.GroupRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[True]
        Me.GridEX1.GroupTotals = Janus.Windows.GridEX.GroupTotals.None
        Me.GridEX1.HideSelection = Janus.Windows.GridEX.HideSelection.HighlightInactive
        Me.GridEX1.Location = New System.Drawing.Point(3, 469)
        Me.GridEX1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GridEX1.Name = "GridEX1"
        Me.GridEX1.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.ConsecutiveNumbers
        Me.GridEX1.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridEX1.SelectionMode = Janus.Windows.GridEX.SelectionMode.SingleSelection
        Me.GridEX1.Size = New System.Drawing.Size(489, 92)
        Me.GridEX1.TabIndex = 26
        Me.GridEX1.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.ControlNavigation
        Me.GridEX1.TableHeaders = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridEX1.TotalRowFormatStyle.BackColor = System.Drawing.SystemColors.Info
        Me.GridEX1.TotalRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[True]
        Me.GridEX1.TotalRowPosition = Janus.Windows.GridEX.TotalRowPosition.BottomFixed
        Me.GridEX1.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'GroupPanel1
        '
        Me.GroupPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupPanel1.CanvasColor = System.Drawing.SystemColors.Control
        Me.GroupPanel1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.GroupPanel1.Controls.Add(Me.btnViewSelectedNodesGraph)
        Me.GroupPanel1.Controls.Add(Me.txtSelectedNodeRowID)
        Me.GroupPanel1.Controls.Add(Me.txtFunctionTypeName)
        Me.GroupPanel1.Controls.Add(Me.LabelX3)
        Me.GroupPanel1.Controls.Add(Me.txtFunctionName)
        Me.GroupPanel1.Controls.Add(Me.LabelX2)
        Me.GroupPanel1.Controls.Add(Me.txtFunctionInstanceName)
        Me.GroupPanel1.Controls.Add(Me.LabelX1)
        Me.GroupPanel1.Location = New System.Drawing.Point(494, 469)
        Me.GroupPanel1.Name = "GroupPanel1"
        Me.GroupPanel1.Size = New System.Drawing.Size(287, 92)
        '
        '
        '
        Me.GroupPanel1.Style.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.GroupPanel1.Style.BackColorGradientAngle = 90
        Me.GroupPanel1.Style.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.GroupPanel1.Style.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.GroupPanel1.Style.BorderBottomWidth = 1
        Me.GroupPanel1.Style.BorderColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.GroupPanel1.Style.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.GroupPanel1.Style.BorderLeftWidth = 1
        Me.GroupPanel1.Style.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.GroupPanel1.Style.BorderRightWidth = 1
        Me.GroupPanel1.Style.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.GroupPanel1.Style.BorderTopWidth = 1
        Me.GroupPanel1.Style.CornerDiameter = 4
        Me.GroupPanel1.Style.CornerType = DevComponents.DotNetBar.eCornerType.Rounded
        Me.GroupPanel1.Style.TextAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Center
        Me.GroupPanel1.Style.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.GroupPanel1.Style.TextLineAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Near
        Me.GroupPanel1.TabIndex = 5
        Me.GroupPanel1.Text = "مشخصات گره انتخاب شده"
        '
        'btnViewSelectedNodesGraph
        '
        Me.btnViewSelectedNodesGraph.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnViewSelectedNodesGraph.ColorTable = DevComponents.DotNetBar.eButtonColor.Flat
        Me.btnViewSelectedNodesGraph.Image = My.Resources.Resources.line_chart1
        Me.btnViewSelectedNodesGraph.Location = New System.Drawing.Point(3, 3)
        Me.btnViewSelectedNodesGraph.Name = "btnViewSelectedNodesGraph"
        Me.btnViewSelectedNodesGraph.Size = New System.Drawing.Size(26, 21)
        Me.btnViewSelectedNodesGraph.TabIndex = 7
        Me.btnViewSelectedNodesGraph.TabStop = False
        Me.btnViewSelectedNodesGraph.Tooltip = "مشاهده گراف کار انتخاب شده"
        '
        'txtSelectedNodeRowID
        '
        Me.txtSelectedNodeRowID.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtSelectedNodeRowID.Border.Class = "TextBoxBorder"
        Me.txtSelectedNodeRowID.FocusHighlightEnabled = True
        Me.txtSelectedNodeRowID.Location = New System.Drawing.Point(218, 3)
        Me.txtSelectedNodeRowID.Name = "txtSelectedNodeRowID"
        Me.txtSelectedNodeRowID.ReadOnly = True
        Me.txtSelectedNodeRowID.Size = New System.Drawing.Size(20, 21)
        Me.txtSelectedNodeRowID.TabIndex = 6
        Me.txtSelectedNodeRowID.TabStop = False
        Me.txtSelectedNodeRowID.Text = "-1"
        Me.txtSelectedNodeRowID.Visible = False
        '
        'txtFunctionTypeName
        '
        Me.txtFunctionTypeName.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtFunctionTypeName.Border.Class = "TextBoxBorder"
        Me.txtFunctionTypeName.FocusHighlightEnabled = True
        Me.txtFunctionTypeName.Location = New System.Drawing.Point(3, 49)
        Me.txtFunctionTypeName.Name = "txtFunctionTypeName"
        Me.txtFunctionTypeName.ReadOnly = True
        Me.txtFunctionTypeName.Size = New System.Drawing.Size(214, 21)
        Me.txtFunctionTypeName.TabIndex = 5
        Me.txtFunctionTypeName.TabStop = False
        '
        'LabelX3
        '
        Me.LabelX3.Location = New System.Drawing.Point(223, 49)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(52, 21)
        Me.LabelX3.TabIndex = 4
        Me.LabelX3.Text = "نوع کارکرد"
        '
        'txtFunctionName
        '
        Me.txtFunctionName.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtFunctionName.Border.Class = "TextBoxBorder"
        Me.txtFunctionName.FocusHighlightEnabled = True
        Me.txtFunctionName.Location = New System.Drawing.Point(3, 26)
        Me.txtFunctionName.Name = "txtFunctionName"
        Me.txtFunctionName.ReadOnly = True
        Me.txtFunctionName.Size = New System.Drawing.Size(214, 21)
        Me.txtFunctionName.TabIndex = 3
        Me.txtFunctionName.TabStop = False
        '
        'LabelX2
        '
        Me.LabelX2.Location = New System.Drawing.Point(223, 26)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(52, 21)
        Me.LabelX2.TabIndex = 2
        Me.LabelX2.Text = "نام کارکرد"
        '
        'txtFunctionInstanceName
        '
        Me.txtFunctionInstanceName.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtFunctionInstanceName.Border.Class = "TextBoxBorder"
        Me.txtFunctionInstanceName.FocusHighlightEnabled = True
        Me.txtFunctionInstanceName.Location = New System.Drawing.Point(31, 3)
        Me.txtFunctionInstanceName.Name = "txtFunctionInstanceName"
        Me.txtFunctionInstanceName.ReadOnly = True
        Me.txtFunctionInstanceName.Size = New System.Drawing.Size(186, 21)
        Me.txtFunctionInstanceName.TabIndex = 1
        Me.txtFunctionInstanceName.TabStop = False
        '
        'LabelX1
        '
        Me.LabelX1.Location = New System.Drawing.Point(223, 3)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(52, 21)
        Me.LabelX1.TabIndex = 0
        Me.LabelX1.Text = "نام کار"
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Location = New System.Drawing.Point(3, 35)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(778, 432)
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'WF_WorkflowGraph
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 564)
        Me.Controls.Add(Me.PanelBackGround)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "WF_WorkflowGraph"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "گراف گردش کار"
        Me.PanelBackGround.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupPanel1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBackGround As DevComponents.DotNetBar.PanelEx
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupPanel1 As DevComponents.DotNetBar.Controls.GroupPanel
    Friend WithEvents txtFunctionTypeName As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtFunctionName As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtFunctionInstanceName As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents GridEX1 As Janus.Windows.GridEX.GridEX
    Friend WithEvents txtSelectedNodeRowID As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnViewSelectedNodesGraph As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnRefresh As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lblWorkflowName As DevComponents.DotNetBar.LabelX
End Class
