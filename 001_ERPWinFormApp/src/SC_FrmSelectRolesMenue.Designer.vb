<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SC_FrmSelectRolesMenue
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SC_FrmSelectRolesMenue))
        Me.PanelBackGround = New DevComponents.DotNetBar.PanelEx()
        Me.btnSaveAndClose = New DevComponents.DotNetBar.ButtonX()
        Me.btnExit = New DevComponents.DotNetBar.ButtonX()
        Me.ProgressBarItem1 = New DevComponents.DotNetBar.Controls.ProgressBarX()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.txtRoles_ID_N = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuSelectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUnSeletAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.PanelBackGround.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelBackGround
        '
        Me.PanelBackGround.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackGround.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackGround.Controls.Add(Me.btnSaveAndClose)
        Me.PanelBackGround.Controls.Add(Me.btnExit)
        Me.PanelBackGround.Controls.Add(Me.ProgressBarItem1)
        Me.PanelBackGround.Controls.Add(Me.TreeView1)
        Me.PanelBackGround.Controls.Add(Me.LabelX1)
        Me.PanelBackGround.Controls.Add(Me.txtRoles_ID_N)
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
        'btnSaveAndClose
        '
        Me.btnSaveAndClose.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveAndClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveAndClose.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnSaveAndClose.Image = My.Resources.Resources.disk_blue
        Me.btnSaveAndClose.Location = New System.Drawing.Point(680, 533)
        Me.btnSaveAndClose.Name = "btnSaveAndClose"
        Me.btnSaveAndClose.Size = New System.Drawing.Size(101, 23)
        Me.btnSaveAndClose.TabIndex = 51
        Me.btnSaveAndClose.Text = "ثبت"
        Me.btnSaveAndClose.Tooltip = "F3"
        '
        'btnExit
        '
        Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnExit.Image = My.Resources.Resources.arrow_left_blue
        Me.btnExit.Location = New System.Drawing.Point(577, 533)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(101, 23)
        Me.btnExit.TabIndex = 52
        Me.btnExit.Text = "خروج"
        Me.btnExit.Tooltip = "Esc"
        '
        'ProgressBarItem1
        '
        Me.ProgressBarItem1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBarItem1.Location = New System.Drawing.Point(238, 12)
        Me.ProgressBarItem1.Name = "ProgressBarItem1"
        Me.ProgressBarItem1.Size = New System.Drawing.Size(185, 21)
        Me.ProgressBarItem1.TabIndex = 50
        Me.ProgressBarItem1.Text = "ProgressBarX1"
        Me.ProgressBarItem1.Visible = False
        '
        'TreeView1
        '
        Me.TreeView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TreeView1.CheckBoxes = True
        Me.TreeView1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.TreeView1.Location = New System.Drawing.Point(3, 39)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.RightToLeftLayout = True
        Me.TreeView1.Size = New System.Drawing.Size(778, 488)
        Me.TreeView1.TabIndex = 49
        '
        'LabelX1
        '
        Me.LabelX1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX1.Location = New System.Drawing.Point(740, 12)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(41, 21)
        Me.LabelX1.TabIndex = 47
        Me.LabelX1.Text = "نام نقش"
        '
        'txtRoles_ID_N
        '
        Me.txtRoles_ID_N.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRoles_ID_N.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtRoles_ID_N.Border.Class = "TextBoxBorder"
        Me.txtRoles_ID_N.FocusHighlightEnabled = True
        Me.txtRoles_ID_N.Location = New System.Drawing.Point(429, 12)
        Me.txtRoles_ID_N.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRoles_ID_N.Name = "txtRoles_ID_N"
        Me.txtRoles_ID_N.ReadOnly = True
        Me.txtRoles_ID_N.Size = New System.Drawing.Size(305, 21)
        Me.txtRoles_ID_N.TabIndex = 48
        Me.txtRoles_ID_N.TabStop = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSelectAll, Me.mnuUnSeletAll})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(220, 70)
        '
        'mnuSelectAll
        '
        Me.mnuSelectAll.Image = My.Resources.Resources.check21
        Me.mnuSelectAll.Name = "mnuSelectAll"
        Me.mnuSelectAll.Size = New System.Drawing.Size(219, 22)
        Me.mnuSelectAll.Text = "انتخاب تمام زیر شاخه ها"
        '
        'mnuUnSeletAll
        '
        Me.mnuUnSeletAll.Image = My.Resources.Resources.delete21
        Me.mnuUnSeletAll.Name = "mnuUnSeletAll"
        Me.mnuUnSeletAll.Size = New System.Drawing.Size(219, 22)
        Me.mnuUnSeletAll.Text = "حذف انتخاب تمام زیر شاخه ها"
        '
        'SC_FrmSelectRolesMenue
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 564)
        Me.Controls.Add(Me.PanelBackGround)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "SC_FrmSelectRolesMenue"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "تعیین سطح دسترسی نقش به منوهای برنامه"
        Me.PanelBackGround.ResumeLayout(False)
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBackGround As DevComponents.DotNetBar.PanelEx
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtRoles_ID_N As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents ProgressBarItem1 As DevComponents.DotNetBar.Controls.ProgressBarX
    Friend WithEvents btnSaveAndClose As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnExit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuSelectAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUnSeletAll As System.Windows.Forms.ToolStripMenuItem
End Class
