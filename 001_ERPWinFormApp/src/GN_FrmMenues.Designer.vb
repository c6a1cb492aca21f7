<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GN_FrmMenues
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
        Me.PanelBackGround = New DevComponents.DotNetBar.PanelEx
        Me.PanelEx1 = New DevComponents.DotNetBar.PanelEx
        Me.PicCurrentSystem = New System.Windows.Forms.PictureBox
        Me.lblCurrentSystem = New DevComponents.DotNetBar.LabelX
        Me.btnExit = New DevComponents.DotNetBar.ButtonX
        Me.PanelUserControls = New DevComponents.DotNetBar.PanelEx
        Me.SideBar1 = New DevComponents.DotNetBar.SideBar
        Me.SideBarPanelItem_GN = New DevComponents.DotNetBar.SideBarPanelItem
        Me.btnGN_ucMenueGeneral = New DevComponents.DotNetBar.ButtonItem
        Me.SideBarPanelItem_FRM = New DevComponents.DotNetBar.SideBarPanelItem
        Me.btnGN_ucMenueAccounting = New DevComponents.DotNetBar.ButtonItem
        Me.btnGN_ucMenueTreasury = New DevComponents.DotNetBar.ButtonItem
        Me.SideBarPanelItem3 = New DevComponents.DotNetBar.SideBarPanelItem
        Me.SideBarPanelItem4 = New DevComponents.DotNetBar.SideBarPanelItem
        Me.SideBarPanelItem5 = New DevComponents.DotNetBar.SideBarPanelItem
        Me.SideBarPanelItem6 = New DevComponents.DotNetBar.SideBarPanelItem
        Me.SideBarPanelItem_SC = New DevComponents.DotNetBar.SideBarPanelItem
        Me.btnGN_ucMenueSecurity = New DevComponents.DotNetBar.ButtonItem
        Me.SideBarPanelItem_WF = New DevComponents.DotNetBar.SideBarPanelItem
        Me.btnGN_ucMenueWorkflow = New DevComponents.DotNetBar.ButtonItem
        Me.SideBarPanelItem_CONFIG = New DevComponents.DotNetBar.SideBarPanelItem
        Me.btnGN_ucMenueSetting = New DevComponents.DotNetBar.ButtonItem
        Me.PanelBackGround.SuspendLayout()
        Me.PanelEx1.SuspendLayout()
        CType(Me.PicCurrentSystem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelBackGround
        '
        Me.PanelBackGround.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackGround.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackGround.Controls.Add(Me.PanelEx1)
        Me.PanelBackGround.Controls.Add(Me.PanelUserControls)
        Me.PanelBackGround.Controls.Add(Me.SideBar1)
        Me.PanelBackGround.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackGround.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackGround.Name = "PanelBackGround"
        Me.PanelBackGround.Size = New System.Drawing.Size(784, 561)
        Me.PanelBackGround.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelBackGround.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelBackGround.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelBackGround.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelBackGround.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelBackGround.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelBackGround.Style.GradientAngle = 90
        Me.PanelBackGround.TabIndex = 0
        '
        'PanelEx1
        '
        Me.PanelEx1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelEx1.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelEx1.Controls.Add(Me.PicCurrentSystem)
        Me.PanelEx1.Controls.Add(Me.lblCurrentSystem)
        Me.PanelEx1.Controls.Add(Me.btnExit)
        Me.PanelEx1.Location = New System.Drawing.Point(3, 3)
        Me.PanelEx1.Name = "PanelEx1"
        Me.PanelEx1.Size = New System.Drawing.Size(567, 41)
        Me.PanelEx1.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx1.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx1.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx1.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx1.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx1.Style.GradientAngle = 90
        Me.PanelEx1.TabIndex = 9
        '
        'PicCurrentSystem
        '
        Me.PicCurrentSystem.Location = New System.Drawing.Point(1, 0)
        Me.PicCurrentSystem.Name = "PicCurrentSystem"
        Me.PicCurrentSystem.Size = New System.Drawing.Size(40, 40)
        Me.PicCurrentSystem.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicCurrentSystem.TabIndex = 2
        Me.PicCurrentSystem.TabStop = False
        '
        'lblCurrentSystem
        '
        Me.lblCurrentSystem.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCurrentSystem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblCurrentSystem.ForeColor = System.Drawing.Color.Maroon
        Me.lblCurrentSystem.Location = New System.Drawing.Point(49, 5)
        Me.lblCurrentSystem.Name = "lblCurrentSystem"
        Me.lblCurrentSystem.Size = New System.Drawing.Size(477, 32)
        Me.lblCurrentSystem.TabIndex = 1
        Me.lblCurrentSystem.Text = "..."
        Me.lblCurrentSystem.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'btnExit
        '
        Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.ColorTable = CType(3, DevComponents.DotNetBar.eButtonColor)
        Me.btnExit.Image = My.Resources.Resources.Exit__24
        Me.btnExit.Location = New System.Drawing.Point(532, 5)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(32, 32)
        Me.btnExit.TabIndex = 0
        Me.btnExit.Tooltip = "خروج"
        '
        'PanelUserControls
        '
        Me.PanelUserControls.Anchor = CType(((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.PanelUserControls.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelUserControls.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelUserControls.Location = New System.Drawing.Point(3, 46)
        Me.PanelUserControls.Name = "PanelUserControls"
        Me.PanelUserControls.Size = New System.Drawing.Size(567, 512)
        Me.PanelUserControls.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelUserControls.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelUserControls.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelUserControls.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelUserControls.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelUserControls.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelUserControls.Style.GradientAngle = 90
        Me.PanelUserControls.TabIndex = 8
        '
        'SideBar1
        '
        Me.SideBar1.AccessibleRole = System.Windows.Forms.AccessibleRole.ToolBar
        Me.SideBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SideBar1.BorderStyle = DevComponents.DotNetBar.eBorderType.None
        Me.SideBar1.ExpandedPanel = Me.SideBarPanelItem_FRM
        Me.SideBar1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SideBar1.Location = New System.Drawing.Point(573, 3)
        Me.SideBar1.Name = "SideBar1"
        Me.SideBar1.Panels.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.SideBarPanelItem_GN, Me.SideBarPanelItem_FRM, Me.SideBarPanelItem3, Me.SideBarPanelItem4, Me.SideBarPanelItem5, Me.SideBarPanelItem6, Me.SideBarPanelItem_SC, Me.SideBarPanelItem_WF, Me.SideBarPanelItem_CONFIG})
        Me.SideBar1.Size = New System.Drawing.Size(208, 555)
        Me.SideBar1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.SideBar1.TabIndex = 0
        Me.SideBar1.Text = "SideBar1"
        '
        'SideBarPanelItem_GN
        '
        Me.SideBarPanelItem_GN.FontBold = True
        Me.SideBarPanelItem_GN.Image = My.Resources.Resources.cubes
        Me.SideBarPanelItem_GN.Name = "SideBarPanelItem_GN"
        Me.SideBarPanelItem_GN.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnGN_ucMenueGeneral})
        Me.SideBarPanelItem_GN.Text = "عمومی"
        '
        'btnGN_ucMenueGeneral
        '
        Me.btnGN_ucMenueGeneral.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnGN_ucMenueGeneral.ImagePaddingHorizontal = 8
        Me.btnGN_ucMenueGeneral.ImagePosition = CType(2, DevComponents.DotNetBar.eImagePosition)
        Me.btnGN_ucMenueGeneral.Name = "btnGN_ucMenueGeneral"
        Me.btnGN_ucMenueGeneral.Text = "اطلاعات مشترک تمامی سیستمها"
        '
        'SideBarPanelItem_FRM
        '
        Me.SideBarPanelItem_FRM.FontBold = True
        Me.SideBarPanelItem_FRM.Image = My.Resources.Resources.presentation_chart
        Me.SideBarPanelItem_FRM.Name = "SideBarPanelItem_FRM"
        Me.SideBarPanelItem_FRM.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnGN_ucMenueAccounting, Me.btnGN_ucMenueTreasury})
        Me.SideBarPanelItem_FRM.Text = "مالی"
        '
        'btnGN_ucMenueAccounting
        '
        Me.btnGN_ucMenueAccounting.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnGN_ucMenueAccounting.ImagePaddingHorizontal = 8
        Me.btnGN_ucMenueAccounting.ImagePosition = CType(2, DevComponents.DotNetBar.eImagePosition)
        Me.btnGN_ucMenueAccounting.Name = "btnGN_ucMenueAccounting"
        Me.btnGN_ucMenueAccounting.Text = "حسابداری مالی"
        '
        'btnGN_ucMenueTreasury
        '
        Me.btnGN_ucMenueTreasury.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnGN_ucMenueTreasury.ImagePaddingHorizontal = 8
        Me.btnGN_ucMenueTreasury.ImagePosition = CType(2, DevComponents.DotNetBar.eImagePosition)
        Me.btnGN_ucMenueTreasury.Name = "btnGN_ucMenueTreasury"
        Me.btnGN_ucMenueTreasury.Text = "خزانه داری و کنترل نقدینگی"
        '
        'SideBarPanelItem3
        '
        Me.SideBarPanelItem3.FontBold = True
        Me.SideBarPanelItem3.Image = My.Resources.Resources.truck_blue
        Me.SideBarPanelItem3.Name = "SideBarPanelItem3"
        Me.SideBarPanelItem3.Text = "بازرگانی"
        '
        'SideBarPanelItem4
        '
        Me.SideBarPanelItem4.FontBold = True
        Me.SideBarPanelItem4.Image = My.Resources.Resources.paperclip1
        Me.SideBarPanelItem4.Name = "SideBarPanelItem4"
        Me.SideBarPanelItem4.Text = "اتوماسیون اداری"
        '
        'SideBarPanelItem5
        '
        Me.SideBarPanelItem5.FontBold = True
        Me.SideBarPanelItem5.Image = My.Resources.Resources.forklifter
        Me.SideBarPanelItem5.Name = "SideBarPanelItem5"
        Me.SideBarPanelItem5.Text = "تولید و مهندسی تولید"
        '
        'SideBarPanelItem6
        '
        Me.SideBarPanelItem6.FontBold = True
        Me.SideBarPanelItem6.Image = My.Resources.Resources.id_card2
        Me.SideBarPanelItem6.Name = "SideBarPanelItem6"
        Me.SideBarPanelItem6.Text = "منابع انسانی"
        '
        'SideBarPanelItem_SC
        '
        Me.SideBarPanelItem_SC.FontBold = True
        Me.SideBarPanelItem_SC.Image = My.Resources.Resources.keys2
        Me.SideBarPanelItem_SC.Name = "SideBarPanelItem_SC"
        Me.SideBarPanelItem_SC.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnGN_ucMenueSecurity})
        Me.SideBarPanelItem_SC.Text = "امنیت"
        '
        'btnGN_ucMenueSecurity
        '
        Me.btnGN_ucMenueSecurity.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnGN_ucMenueSecurity.ImagePaddingHorizontal = 8
        Me.btnGN_ucMenueSecurity.ImagePosition = CType(2, DevComponents.DotNetBar.eImagePosition)
        Me.btnGN_ucMenueSecurity.Name = "btnGN_ucMenueSecurity"
        Me.btnGN_ucMenueSecurity.Text = "امنیت"
        '
        'SideBarPanelItem_WF
        '
        Me.SideBarPanelItem_WF.FontBold = True
        Me.SideBarPanelItem_WF.Image = My.Resources.Resources.branch1
        Me.SideBarPanelItem_WF.Name = "SideBarPanelItem_WF"
        Me.SideBarPanelItem_WF.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnGN_ucMenueWorkflow})
        Me.SideBarPanelItem_WF.Text = "Workflow گردش کار"
        '
        'btnGN_ucMenueWorkflow
        '
        Me.btnGN_ucMenueWorkflow.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnGN_ucMenueWorkflow.ImagePaddingHorizontal = 8
        Me.btnGN_ucMenueWorkflow.ImagePosition = CType(2, DevComponents.DotNetBar.eImagePosition)
        Me.btnGN_ucMenueWorkflow.Name = "btnGN_ucMenueWorkflow"
        Me.btnGN_ucMenueWorkflow.Text = "گردش کار"
        '
        'SideBarPanelItem_CONFIG
        '
        Me.SideBarPanelItem_CONFIG.FontBold = True
        Me.SideBarPanelItem_CONFIG.Image = My.Resources.Resources.gear1
        Me.SideBarPanelItem_CONFIG.Name = "SideBarPanelItem_CONFIG"
        Me.SideBarPanelItem_CONFIG.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnGN_ucMenueSetting})
        Me.SideBarPanelItem_CONFIG.Text = "تنظیمات"
        '
        'btnGN_ucMenueSetting
        '
        Me.btnGN_ucMenueSetting.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnGN_ucMenueSetting.ImagePaddingHorizontal = 8
        Me.btnGN_ucMenueSetting.ImagePosition = CType(2, DevComponents.DotNetBar.eImagePosition)
        Me.btnGN_ucMenueSetting.Name = "btnGN_ucMenueSetting"
        Me.btnGN_ucMenueSetting.Text = "تنظیمات برنامه"
        '
        'GN_FrmMenues
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 561)
        Me.Controls.Add(Me.PanelBackGround)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "GN_FrmMenues"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "منوهای برنامه"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.PanelBackGround.ResumeLayout(False)
        Me.PanelEx1.ResumeLayout(False)
        CType(Me.PicCurrentSystem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBackGround As DevComponents.DotNetBar.PanelEx
    Friend WithEvents SideBar1 As DevComponents.DotNetBar.SideBar
    Friend WithEvents SideBarPanelItem_GN As DevComponents.DotNetBar.SideBarPanelItem
    Friend WithEvents SideBarPanelItem_FRM As DevComponents.DotNetBar.SideBarPanelItem
    Friend WithEvents SideBarPanelItem3 As DevComponents.DotNetBar.SideBarPanelItem
    Friend WithEvents SideBarPanelItem4 As DevComponents.DotNetBar.SideBarPanelItem
    Friend WithEvents SideBarPanelItem5 As DevComponents.DotNetBar.SideBarPanelItem
    Friend WithEvents SideBarPanelItem6 As DevComponents.DotNetBar.SideBarPanelItem
    Friend WithEvents SideBarPanelItem_SC As DevComponents.DotNetBar.SideBarPanelItem
    Friend WithEvents SideBarPanelItem_WF As DevComponents.DotNetBar.SideBarPanelItem
    Friend WithEvents SideBarPanelItem_CONFIG As DevComponents.DotNetBar.SideBarPanelItem
    Friend WithEvents btnGN_ucMenueAccounting As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnGN_ucMenueTreasury As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents PanelUserControls As DevComponents.DotNetBar.PanelEx
    Friend WithEvents PanelEx1 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents btnExit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lblCurrentSystem As DevComponents.DotNetBar.LabelX
    Friend WithEvents PicCurrentSystem As System.Windows.Forms.PictureBox
    Friend WithEvents btnGN_ucMenueGeneral As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnGN_ucMenueSecurity As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnGN_ucMenueWorkflow As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnGN_ucMenueSetting As DevComponents.DotNetBar.ButtonItem
End Class
