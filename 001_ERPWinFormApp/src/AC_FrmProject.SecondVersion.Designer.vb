<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AC_FrmProject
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AC_FrmProject))
        Me.PanelBackGround = New DevComponents.DotNetBar.PanelEx()
        Me.Bar1 = New DevComponents.DotNetBar.Bar()
        Me.btnFillTreeView = New DevComponents.DotNetBar.ButtonItem()
        Me.btnShowAccountTreeForm = New DevComponents.DotNetBar.ButtonItem()
        Me.btnExit = New DevComponents.DotNetBar.ButtonItem()
        Me.ProgressBarItem1 = New DevComponents.DotNetBar.ProgressBarItem()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.PanelInfo = New DevComponents.DotNetBar.PanelEx()
        Me.lblNodeType = New DevComponents.DotNetBar.LabelX()
        Me.lblFullRowName = New DevComponents.DotNetBar.LabelX()
        Me.txtFullRowCode = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.lblFullRowCode = New DevComponents.DotNetBar.LabelX()
        Me.txtFullRowName = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.PanelBackGround.SuspendLayout()
        CType(Me.Bar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelBackGround
        '
        Me.PanelBackGround.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackGround.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackGround.Controls.Add(Me.PanelInfo)
        Me.PanelBackGround.Controls.Add(Me.Bar1)
        Me.PanelBackGround.Controls.Add(Me.TreeView1)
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
        Me.PanelBackGround.TabIndex = 0
        '
        'Bar1
        '
        Me.Bar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Bar1.DockSide = DevComponents.DotNetBar.eDockSide.Document
        Me.Bar1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bar1.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnFillTreeView, Me.btnShowAccountTreeForm, Me.btnExit, Me.ProgressBarItem1})
        Me.Bar1.Location = New System.Drawing.Point(0, 0)
        Me.Bar1.Name = "Bar1"
        Me.Bar1.Size = New System.Drawing.Size(784, 33)
        Me.Bar1.Stretch = True
        Me.Bar1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.Bar1.TabIndex = 18
        Me.Bar1.TabStop = False
        Me.Bar1.Text = "Bar1"
        '
        'btnFillTreeView
        '
        Me.btnFillTreeView.Image = My.Resources.Resources.refresh
        Me.btnFillTreeView.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnFillTreeView.ImagePaddingHorizontal = 8
        Me.btnFillTreeView.Name = "btnFillTreeView"
        Me.btnFillTreeView.Text = "تازه سازی"
        Me.btnFillTreeView.Tooltip = "تازه سازی"
        '
        'btnShowAccountTreeForm
        '
        Me.btnShowAccountTreeForm.Image = My.Resources.Resources.nav_up_left_green
        Me.btnShowAccountTreeForm.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnShowAccountTreeForm.ImagePaddingHorizontal = 8
        Me.btnShowAccountTreeForm.Name = "btnShowAccountTreeForm"
        Me.btnShowAccountTreeForm.Text = "نمایش زیر نودها"
        Me.btnShowAccountTreeForm.Tooltip = "نمایش زیر نودها"
        '
        'btnExit
        '
        Me.btnExit.Image = My.Resources.Resources.Exit__24
        Me.btnExit.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnExit.ImagePaddingHorizontal = 8
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Text = "خروج"
        Me.btnExit.Tooltip = "خروج"
        '
        'ProgressBarItem1
        '
        Me.ProgressBarItem1.ChunkGradientAngle = 0!
        Me.ProgressBarItem1.MenuVisibility = DevComponents.DotNetBar.eMenuVisibility.VisibleAlways
        Me.ProgressBarItem1.Name = "ProgressBarItem1"
        Me.ProgressBarItem1.RecentlyUsed = False
        Me.ProgressBarItem1.Text = "... در حال انجام عملیات "
        Me.ProgressBarItem1.TextVisible = True
        Me.ProgressBarItem1.Visible = False
        Me.ProgressBarItem1.Width = 150
        '
        'TreeView1
        '
        Me.TreeView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TreeView1.Location = New System.Drawing.Point(3, 36)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.RightToLeftLayout = True
        Me.TreeView1.Size = New System.Drawing.Size(778, 467)
        Me.TreeView1.TabIndex = 0
        '
        'PanelInfo
        '
        Me.PanelInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelInfo.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelInfo.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelInfo.Controls.Add(Me.lblNodeType)
        Me.PanelInfo.Controls.Add(Me.lblFullRowName)
        Me.PanelInfo.Controls.Add(Me.txtFullRowCode)
        Me.PanelInfo.Controls.Add(Me.lblFullRowCode)
        Me.PanelInfo.Controls.Add(Me.txtFullRowName)
        Me.PanelInfo.Location = New System.Drawing.Point(3, 506)
        Me.PanelInfo.Name = "PanelInfo"
        Me.PanelInfo.Size = New System.Drawing.Size(778, 55)
        Me.PanelInfo.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelInfo.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelInfo.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelInfo.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelInfo.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelInfo.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelInfo.Style.GradientAngle = 90
        Me.PanelInfo.TabIndex = 21
        '
        'lblNodeType
        '
        Me.lblNodeType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNodeType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblNodeType.ForeColor = System.Drawing.Color.DarkRed
        Me.lblNodeType.Location = New System.Drawing.Point(517, 3)
        Me.lblNodeType.Name = "lblNodeType"
        Me.lblNodeType.Size = New System.Drawing.Size(199, 21)
        Me.lblNodeType.TabIndex = 17
        '
        'lblFullRowName
        '
        Me.lblFullRowName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFullRowName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblFullRowName.Location = New System.Drawing.Point(458, 29)
        Me.lblFullRowName.Name = "lblFullRowName"
        Me.lblFullRowName.Size = New System.Drawing.Size(53, 21)
        Me.lblFullRowName.TabIndex = 16
        '
        'txtFullRowCode
        '
        Me.txtFullRowCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFullRowCode.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtFullRowCode.Border.Class = "TextBoxBorder"
        Me.txtFullRowCode.FocusHighlightEnabled = True
        Me.txtFullRowCode.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtFullRowCode.Location = New System.Drawing.Point(517, 29)
        Me.txtFullRowCode.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtFullRowCode.Name = "txtFullRowCode"
        Me.txtFullRowCode.ReadOnly = True
        Me.txtFullRowCode.Size = New System.Drawing.Size(199, 21)
        Me.txtFullRowCode.TabIndex = 13
        Me.txtFullRowCode.TabStop = False
        Me.txtFullRowCode.Visible = False
        '
        'lblFullRowCode
        '
        Me.lblFullRowCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFullRowCode.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblFullRowCode.Location = New System.Drawing.Point(722, 29)
        Me.lblFullRowCode.Name = "lblFullRowCode"
        Me.lblFullRowCode.Size = New System.Drawing.Size(53, 21)
        Me.lblFullRowCode.TabIndex = 15
        '
        'txtFullRowName
        '
        Me.txtFullRowName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFullRowName.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtFullRowName.Border.Class = "TextBoxBorder"
        Me.txtFullRowName.FocusHighlightEnabled = True
        Me.txtFullRowName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtFullRowName.Location = New System.Drawing.Point(3, 29)
        Me.txtFullRowName.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtFullRowName.Name = "txtFullRowName"
        Me.txtFullRowName.ReadOnly = True
        Me.txtFullRowName.Size = New System.Drawing.Size(449, 21)
        Me.txtFullRowName.TabIndex = 14
        Me.txtFullRowName.TabStop = False
        Me.txtFullRowName.Visible = False
        '
        'AC_FrmProject
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 564)
        Me.Controls.Add(Me.PanelBackGround)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "AC_FrmProject"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "درختواره پروژه ها"
        Me.PanelBackGround.ResumeLayout(False)
        CType(Me.Bar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelInfo.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
