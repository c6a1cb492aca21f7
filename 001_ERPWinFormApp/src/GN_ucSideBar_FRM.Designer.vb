<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GN_ucSideBar_FRM
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX
        Me.SideBar2 = New DevComponents.DotNetBar.SideBar
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX
        Me.SideBar1 = New DevComponents.DotNetBar.SideBar
        Me.SideBarPanelItem6 = New DevComponents.DotNetBar.SideBarPanelItem
        Me.SideBarPanelItem4 = New DevComponents.DotNetBar.SideBarPanelItem
        Me.SideBarPanelItem5 = New DevComponents.DotNetBar.SideBarPanelItem
        Me.SideBarPanelItem7 = New DevComponents.DotNetBar.SideBarPanelItem
        Me.SideBarPanelItem3 = New DevComponents.DotNetBar.SideBarPanelItem
        Me.SideBarPanelItem_GN = New DevComponents.DotNetBar.SideBarPanelItem
        Me.btnAC_FrmSelectAccountGroup = New DevComponents.DotNetBar.ButtonItem
        Me.btnAC_FrmSelectAccountTreeKol = New DevComponents.DotNetBar.ButtonItem
        Me.btnAC_FrmAccountTree = New DevComponents.DotNetBar.ButtonItem
        Me.btnAC_FrmSelectExpenseCenter = New DevComponents.DotNetBar.ButtonItem
        Me.btnAC_FrmExpenseCenter = New DevComponents.DotNetBar.ButtonItem
        Me.btnAC_FrmSelectProject = New DevComponents.DotNetBar.ButtonItem
        Me.btnAC_FrmProject = New DevComponents.DotNetBar.ButtonItem
        Me.btnAC_FrmSelectAccountFloatGroup = New DevComponents.DotNetBar.ButtonItem
        Me.btnAC_FrmSelectAccountFloat = New DevComponents.DotNetBar.ButtonItem
        Me.btnAC_FrmSelectAcceptDocLevel = New DevComponents.DotNetBar.ButtonItem
        Me.SideBarPanelItem1 = New DevComponents.DotNetBar.SideBarPanelItem
        Me.SideBarPanelItem2 = New DevComponents.DotNetBar.SideBarPanelItem
        Me.PanelBackGround.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelBackGround
        '
        Me.PanelBackGround.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackGround.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackGround.Controls.Add(Me.LabelX2)
        Me.PanelBackGround.Controls.Add(Me.SideBar2)
        Me.PanelBackGround.Controls.Add(Me.LabelX1)
        Me.PanelBackGround.Controls.Add(Me.SideBar1)
        Me.PanelBackGround.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackGround.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackGround.Name = "PanelBackGround"
        Me.PanelBackGround.Size = New System.Drawing.Size(800, 600)
        Me.PanelBackGround.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelBackGround.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelBackGround.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelBackGround.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelBackGround.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelBackGround.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelBackGround.Style.GradientAngle = 90
        Me.PanelBackGround.TabIndex = 9
        '
        'LabelX2
        '
        Me.LabelX2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX2.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX2.Location = New System.Drawing.Point(375, 3)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(208, 17)
        Me.LabelX2.TabIndex = 6
        Me.LabelX2.Text = "خزانه داری و کنترل نقدینگی"
        Me.LabelX2.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'SideBar2
        '
        Me.SideBar2.AccessibleRole = System.Windows.Forms.AccessibleRole.ToolBar
        Me.SideBar2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SideBar2.BorderStyle = DevComponents.DotNetBar.eBorderType.None
        Me.SideBar2.ExpandedPanel = Me.SideBarPanelItem5
        Me.SideBar2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SideBar2.Location = New System.Drawing.Point(375, 22)
        Me.SideBar2.Name = "SideBar2"
        Me.SideBar2.Panels.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.SideBarPanelItem4, Me.SideBarPanelItem5, Me.SideBarPanelItem6, Me.SideBarPanelItem7})
        Me.SideBar2.Size = New System.Drawing.Size(208, 575)
        Me.SideBar2.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.SideBar2.TabIndex = 5
        Me.SideBar2.Text = "SideBar2"
        '
        'LabelX1
        '
        Me.LabelX1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX1.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX1.Location = New System.Drawing.Point(589, 3)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(208, 17)
        Me.LabelX1.TabIndex = 4
        Me.LabelX1.Text = "حسابداری مالی"
        Me.LabelX1.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'SideBar1
        '
        Me.SideBar1.AccessibleRole = System.Windows.Forms.AccessibleRole.ToolBar
        Me.SideBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SideBar1.BorderStyle = DevComponents.DotNetBar.eBorderType.None
        Me.SideBar1.ExpandedPanel = Me.SideBarPanelItem1
        Me.SideBar1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SideBar1.Location = New System.Drawing.Point(589, 22)
        Me.SideBar1.Name = "SideBar1"
        Me.SideBar1.Panels.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.SideBarPanelItem_GN, Me.SideBarPanelItem1, Me.SideBarPanelItem2, Me.SideBarPanelItem3})
        Me.SideBar1.Size = New System.Drawing.Size(208, 575)
        Me.SideBar1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.SideBar1.TabIndex = 1
        Me.SideBar1.Text = "SideBar1"
        '
        'SideBarPanelItem6
        '
        Me.SideBarPanelItem6.FontBold = True
        Me.SideBarPanelItem6.Image = My.Resources.Resources.scroll_view1
        Me.SideBarPanelItem6.Name = "SideBarPanelItem6"
        Me.SideBarPanelItem6.Text = "گزارش"
        '
        'SideBarPanelItem4
        '
        Me.SideBarPanelItem4.FontBold = True
        Me.SideBarPanelItem4.Image = My.Resources.Resources.scroll_information1
        Me.SideBarPanelItem4.Name = "SideBarPanelItem4"
        Me.SideBarPanelItem4.Text = "تعاریف پایه"
        '
        'SideBarPanelItem5
        '
        Me.SideBarPanelItem5.FontBold = True
        Me.SideBarPanelItem5.Image = My.Resources.Resources.scroll_run1
        Me.SideBarPanelItem5.Name = "SideBarPanelItem5"
        Me.SideBarPanelItem5.Text = "عملیات برنامه"
        '
        'SideBarPanelItem7
        '
        Me.SideBarPanelItem7.FontBold = True
        Me.SideBarPanelItem7.Image = My.Resources.Resources.scroll_preferences2
        Me.SideBarPanelItem7.Name = "SideBarPanelItem7"
        Me.SideBarPanelItem7.Text = "امکانات"
        '
        'SideBarPanelItem3
        '
        Me.SideBarPanelItem3.FontBold = True
        Me.SideBarPanelItem3.Image = My.Resources.Resources.scroll_preferences2
        Me.SideBarPanelItem3.Name = "SideBarPanelItem3"
        Me.SideBarPanelItem3.Text = "امکانات"
        '
        'SideBarPanelItem_GN
        '
        Me.SideBarPanelItem_GN.FontBold = True
        Me.SideBarPanelItem_GN.Image = My.Resources.Resources.scroll_information1
        Me.SideBarPanelItem_GN.Name = "SideBarPanelItem_GN"
        Me.SideBarPanelItem_GN.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnAC_FrmSelectAccountGroup, Me.btnAC_FrmSelectAccountTreeKol, Me.btnAC_FrmAccountTree, Me.btnAC_FrmSelectExpenseCenter, Me.btnAC_FrmExpenseCenter, Me.btnAC_FrmSelectProject, Me.btnAC_FrmProject, Me.btnAC_FrmSelectAccountFloatGroup, Me.btnAC_FrmSelectAccountFloat, Me.btnAC_FrmSelectAcceptDocLevel})
        Me.SideBarPanelItem_GN.Text = "تعاریف پایه"
        '
        'btnAC_FrmSelectAccountGroup
        '
        Me.btnAC_FrmSelectAccountGroup.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnAC_FrmSelectAccountGroup.ImagePaddingHorizontal = 8
        Me.btnAC_FrmSelectAccountGroup.ImagePosition = DevComponents.DotNetBar.eImagePosition.Right
        Me.btnAC_FrmSelectAccountGroup.Name = "btnAC_FrmSelectAccountGroup"
        Me.btnAC_FrmSelectAccountGroup.Text = "گروه حساب"
        '
        'btnAC_FrmSelectAccountTreeKol
        '
        Me.btnAC_FrmSelectAccountTreeKol.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnAC_FrmSelectAccountTreeKol.ImagePaddingHorizontal = 8
        Me.btnAC_FrmSelectAccountTreeKol.ImagePosition = DevComponents.DotNetBar.eImagePosition.Right
        Me.btnAC_FrmSelectAccountTreeKol.Name = "btnAC_FrmSelectAccountTreeKol"
        Me.btnAC_FrmSelectAccountTreeKol.Text = "حساب"
        '
        'btnAC_FrmAccountTree
        '
        Me.btnAC_FrmAccountTree.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnAC_FrmAccountTree.ImagePaddingHorizontal = 8
        Me.btnAC_FrmAccountTree.ImagePosition = DevComponents.DotNetBar.eImagePosition.Right
        Me.btnAC_FrmAccountTree.Name = "btnAC_FrmAccountTree"
        Me.btnAC_FrmAccountTree.Text = "درختواره حسابها"
        '
        'btnAC_FrmSelectExpenseCenter
        '
        Me.btnAC_FrmSelectExpenseCenter.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnAC_FrmSelectExpenseCenter.ImagePaddingHorizontal = 8
        Me.btnAC_FrmSelectExpenseCenter.ImagePosition = DevComponents.DotNetBar.eImagePosition.Right
        Me.btnAC_FrmSelectExpenseCenter.Name = "btnAC_FrmSelectExpenseCenter"
        Me.btnAC_FrmSelectExpenseCenter.Text = "مرکز هزینه"
        '
        'btnAC_FrmExpenseCenter
        '
        Me.btnAC_FrmExpenseCenter.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnAC_FrmExpenseCenter.ImagePaddingHorizontal = 8
        Me.btnAC_FrmExpenseCenter.ImagePosition = DevComponents.DotNetBar.eImagePosition.Right
        Me.btnAC_FrmExpenseCenter.Name = "btnAC_FrmExpenseCenter"
        Me.btnAC_FrmExpenseCenter.Text = "درختواره مراکز هزینه"
        '
        'btnAC_FrmSelectProject
        '
        Me.btnAC_FrmSelectProject.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnAC_FrmSelectProject.ImagePaddingHorizontal = 8
        Me.btnAC_FrmSelectProject.ImagePosition = DevComponents.DotNetBar.eImagePosition.Right
        Me.btnAC_FrmSelectProject.Name = "btnAC_FrmSelectProject"
        Me.btnAC_FrmSelectProject.Text = "پروژه"
        '
        'btnAC_FrmProject
        '
        Me.btnAC_FrmProject.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnAC_FrmProject.ImagePaddingHorizontal = 8
        Me.btnAC_FrmProject.ImagePosition = DevComponents.DotNetBar.eImagePosition.Right
        Me.btnAC_FrmProject.Name = "btnAC_FrmProject"
        Me.btnAC_FrmProject.Text = "درختواره پروژه ها"
        '
        'btnAC_FrmSelectAccountFloatGroup
        '
        Me.btnAC_FrmSelectAccountFloatGroup.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnAC_FrmSelectAccountFloatGroup.ImagePaddingHorizontal = 8
        Me.btnAC_FrmSelectAccountFloatGroup.ImagePosition = DevComponents.DotNetBar.eImagePosition.Right
        Me.btnAC_FrmSelectAccountFloatGroup.Name = "btnAC_FrmSelectAccountFloatGroup"
        Me.btnAC_FrmSelectAccountFloatGroup.Text = "گروه حساب شناور"
        '
        'btnAC_FrmSelectAccountFloat
        '
        Me.btnAC_FrmSelectAccountFloat.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnAC_FrmSelectAccountFloat.ImagePaddingHorizontal = 8
        Me.btnAC_FrmSelectAccountFloat.ImagePosition = DevComponents.DotNetBar.eImagePosition.Right
        Me.btnAC_FrmSelectAccountFloat.Name = "btnAC_FrmSelectAccountFloat"
        Me.btnAC_FrmSelectAccountFloat.Text = "حساب شناور"
        '
        'btnAC_FrmSelectAcceptDocLevel
        '
        Me.btnAC_FrmSelectAcceptDocLevel.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnAC_FrmSelectAcceptDocLevel.ImagePaddingHorizontal = 8
        Me.btnAC_FrmSelectAcceptDocLevel.ImagePosition = DevComponents.DotNetBar.eImagePosition.Right
        Me.btnAC_FrmSelectAcceptDocLevel.Name = "btnAC_FrmSelectAcceptDocLevel"
        Me.btnAC_FrmSelectAcceptDocLevel.Text = "سطوح تایید سند حسابداری"
        '
        'SideBarPanelItem1
        '
        Me.SideBarPanelItem1.FontBold = True
        Me.SideBarPanelItem1.Image = My.Resources.Resources.scroll_run1
        Me.SideBarPanelItem1.Name = "SideBarPanelItem1"
        Me.SideBarPanelItem1.Text = "عملیات برنامه"
        '
        'SideBarPanelItem2
        '
        Me.SideBarPanelItem2.FontBold = True
        Me.SideBarPanelItem2.Image = My.Resources.Resources.scroll_view1
        Me.SideBarPanelItem2.Name = "SideBarPanelItem2"
        Me.SideBarPanelItem2.Text = "گزارش"
        '
        'GN_ucSideBar_FRM
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PanelBackGround)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name = "GN_ucSideBar_FRM"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Size = New System.Drawing.Size(800, 600)
        Me.PanelBackGround.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBackGround As DevComponents.DotNetBar.PanelEx
    Friend WithEvents SideBar1 As DevComponents.DotNetBar.SideBar
    Friend WithEvents SideBarPanelItem_GN As DevComponents.DotNetBar.SideBarPanelItem
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents SideBarPanelItem1 As DevComponents.DotNetBar.SideBarPanelItem
    Friend WithEvents SideBarPanelItem2 As DevComponents.DotNetBar.SideBarPanelItem
    Friend WithEvents SideBarPanelItem3 As DevComponents.DotNetBar.SideBarPanelItem
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents SideBar2 As DevComponents.DotNetBar.SideBar
    Friend WithEvents SideBarPanelItem4 As DevComponents.DotNetBar.SideBarPanelItem
    Friend WithEvents SideBarPanelItem5 As DevComponents.DotNetBar.SideBarPanelItem
    Friend WithEvents SideBarPanelItem6 As DevComponents.DotNetBar.SideBarPanelItem
    Friend WithEvents SideBarPanelItem7 As DevComponents.DotNetBar.SideBarPanelItem
    Friend WithEvents btnAC_FrmSelectAccountGroup As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnAC_FrmSelectAccountTreeKol As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnAC_FrmAccountTree As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnAC_FrmSelectExpenseCenter As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnAC_FrmExpenseCenter As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnAC_FrmSelectProject As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnAC_FrmProject As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnAC_FrmSelectAccountFloatGroup As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnAC_FrmSelectAccountFloat As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnAC_FrmSelectAcceptDocLevel As DevComponents.DotNetBar.ButtonItem
End Class
