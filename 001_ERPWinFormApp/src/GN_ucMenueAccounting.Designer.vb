<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GN_ucMenueAccounting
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
        Me.components = New System.ComponentModel.Container()
        Me.PanelBackGround = New DevComponents.DotNetBar.PanelEx()
        Me.TabControl1 = New DevComponents.DotNetBar.TabControl()
        Me.TabControlPanel1 = New DevComponents.DotNetBar.TabControlPanel()
        Me.btnAC_FrmSelectAccountFloat = New DevComponents.DotNetBar.ButtonX()
        Me.btnAC_FrmSelectAccountFloatGroup = New DevComponents.DotNetBar.ButtonX()
        Me.btnAC_FrmSelectAccountGroup = New DevComponents.DotNetBar.ButtonX()
        Me.btnAC_FrmProject = New DevComponents.DotNetBar.ButtonX()
        Me.btnAC_FrmSelectAccountTreeKol = New DevComponents.DotNetBar.ButtonX()
        Me.btnAC_FrmSelectProject = New DevComponents.DotNetBar.ButtonX()
        Me.btnAC_FrmAccountTree = New DevComponents.DotNetBar.ButtonX()
        Me.btnAC_FrmExpenseCenter = New DevComponents.DotNetBar.ButtonX()
        Me.btnAC_FrmSelectExpenseCenter = New DevComponents.DotNetBar.ButtonX()
        Me.TabItem1 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.TabControlPanel2 = New DevComponents.DotNetBar.TabControlPanel()
        Me.btnAC_FrmNewDocH = New DevComponents.DotNetBar.ButtonX()
        Me.btnAC_FrmSelectDocH = New DevComponents.DotNetBar.ButtonX()
        Me.btnAC_FrmAutoDoc = New DevComponents.DotNetBar.ButtonX()
        Me.TabItem2 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.TabControlPanel3 = New DevComponents.DotNetBar.TabControlPanel()
        Me.btnAC_FrmReportGardeshExpenseCentersInOneAccountFloat = New DevComponents.DotNetBar.ButtonX()
        Me.btnAC_FrmReportGardeshProjectsInOneAccountFloat = New DevComponents.DotNetBar.ButtonX()
        Me.btnAC_FrmReportGardeshAccountsInOneAccountFloat = New DevComponents.DotNetBar.ButtonX()
        Me.btnAC_FrmReportGardeshAccountFloatsInOneExpenseCenter = New DevComponents.DotNetBar.ButtonX()
        Me.btnAC_FrmReportGardeshProjectsInOneExpenseCenter = New DevComponents.DotNetBar.ButtonX()
        Me.btnAC_FrmReportGardeshAccountsInOneExpenseCenter = New DevComponents.DotNetBar.ButtonX()
        Me.btnAC_FrmReportGardeshAccountFloatsInOneProject = New DevComponents.DotNetBar.ButtonX()
        Me.btnAC_FrmReportGardeshExpenseCentersInOneProject = New DevComponents.DotNetBar.ButtonX()
        Me.btnAC_FrmReportGardeshAccountsInOneProject = New DevComponents.DotNetBar.ButtonX()
        Me.btnAC_FrmReportGardeshAccountFloatInOneAccount = New DevComponents.DotNetBar.ButtonX()
        Me.btnAC_FrmReportGardeshExpenseCenterInOneAccount = New DevComponents.DotNetBar.ButtonX()
        Me.btnAC_FrmReportGardeshProjectInOneAccount = New DevComponents.DotNetBar.ButtonX()
        Me.btnAC_FrmReportDaftarRozname = New DevComponents.DotNetBar.ButtonX()
        Me.btnAC_FrmReportTarazHesabha8Sotoni = New DevComponents.DotNetBar.ButtonX()
        Me.btnAC_FrmReportTarazAccountGroup = New DevComponents.DotNetBar.ButtonX()
        Me.btnAC_FrmReportTarazExpenseCenter = New DevComponents.DotNetBar.ButtonX()
        Me.btnAC_FrmReportTarazHesabha = New DevComponents.DotNetBar.ButtonX()
        Me.btnAC_FrmReportTarazProject = New DevComponents.DotNetBar.ButtonX()
        Me.btnAC_FrmReportTarazShenavar = New DevComponents.DotNetBar.ButtonX()
        Me.TabItem3 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.TabControlPanel4 = New DevComponents.DotNetBar.TabControlPanel()
        Me.ButtonX11 = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonX21 = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonX22 = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonX23 = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonX24 = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonX25 = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonX26 = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonX27 = New DevComponents.DotNetBar.ButtonX()
        Me.TabItem4 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.btnAC_FrmSelectAcceptDocLevel = New DevComponents.DotNetBar.ButtonX()
        Me.PanelBackGround.SuspendLayout()
        CType(Me.TabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabControlPanel1.SuspendLayout()
        Me.TabControlPanel2.SuspendLayout()
        Me.TabControlPanel3.SuspendLayout()
        Me.TabControlPanel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelBackGround
        '
        Me.PanelBackGround.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackGround.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackGround.Controls.Add(Me.TabControl1)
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
        'TabControl1
        '
        Me.TabControl1.BackColor = System.Drawing.Color.Transparent
        Me.TabControl1.CanReorderTabs = True
        Me.TabControl1.Controls.Add(Me.TabControlPanel1)
        Me.TabControl1.Controls.Add(Me.TabControlPanel2)
        Me.TabControl1.Controls.Add(Me.TabControlPanel3)
        Me.TabControl1.Controls.Add(Me.TabControlPanel4)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedTabFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.TabControl1.SelectedTabIndex = 1
        Me.TabControl1.Size = New System.Drawing.Size(800, 600)
        Me.TabControl1.Style = DevComponents.DotNetBar.eTabStripStyle.Metro
        Me.TabControl1.TabIndex = 7
        Me.TabControl1.TabLayoutType = DevComponents.DotNetBar.eTabLayoutType.FixedWithNavigationBox
        Me.TabControl1.Tabs.Add(Me.TabItem1)
        Me.TabControl1.Tabs.Add(Me.TabItem2)
        Me.TabControl1.Tabs.Add(Me.TabItem3)
        Me.TabControl1.Tabs.Add(Me.TabItem4)
        Me.TabControl1.Text = "TabControl1"
        '
        'TabControlPanel1
        '
        Me.TabControlPanel1.Controls.Add(Me.btnAC_FrmSelectAcceptDocLevel)
        Me.TabControlPanel1.Controls.Add(Me.btnAC_FrmSelectAccountFloat)
        Me.TabControlPanel1.Controls.Add(Me.btnAC_FrmSelectAccountFloatGroup)
        Me.TabControlPanel1.Controls.Add(Me.btnAC_FrmSelectAccountGroup)
        Me.TabControlPanel1.Controls.Add(Me.btnAC_FrmProject)
        Me.TabControlPanel1.Controls.Add(Me.btnAC_FrmSelectAccountTreeKol)
        Me.TabControlPanel1.Controls.Add(Me.btnAC_FrmSelectProject)
        Me.TabControlPanel1.Controls.Add(Me.btnAC_FrmAccountTree)
        Me.TabControlPanel1.Controls.Add(Me.btnAC_FrmExpenseCenter)
        Me.TabControlPanel1.Controls.Add(Me.btnAC_FrmSelectExpenseCenter)
        Me.TabControlPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel1.Location = New System.Drawing.Point(0, 23)
        Me.TabControlPanel1.Name = "TabControlPanel1"
        Me.TabControlPanel1.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel1.Size = New System.Drawing.Size(800, 577)
        Me.TabControlPanel1.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel1.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.TabControlPanel1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel1.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.TabControlPanel1.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Top) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel1.Style.GradientAngle = 90
        Me.TabControlPanel1.TabIndex = 0
        Me.TabControlPanel1.TabItem = Me.TabItem1
        '
        'btnAC_FrmSelectAccountFloat
        '
        Me.btnAC_FrmSelectAccountFloat.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAC_FrmSelectAccountFloat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAC_FrmSelectAccountFloat.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnAC_FrmSelectAccountFloat.Location = New System.Drawing.Point(509, 236)
        Me.btnAC_FrmSelectAccountFloat.Name = "btnAC_FrmSelectAccountFloat"
        Me.btnAC_FrmSelectAccountFloat.Size = New System.Drawing.Size(287, 23)
        Me.btnAC_FrmSelectAccountFloat.TabIndex = 8
        Me.btnAC_FrmSelectAccountFloat.Text = "حساب شناور"
        '
        'btnAC_FrmSelectAccountFloatGroup
        '
        Me.btnAC_FrmSelectAccountFloatGroup.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAC_FrmSelectAccountFloatGroup.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAC_FrmSelectAccountFloatGroup.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnAC_FrmSelectAccountFloatGroup.Location = New System.Drawing.Point(509, 207)
        Me.btnAC_FrmSelectAccountFloatGroup.Name = "btnAC_FrmSelectAccountFloatGroup"
        Me.btnAC_FrmSelectAccountFloatGroup.Size = New System.Drawing.Size(287, 23)
        Me.btnAC_FrmSelectAccountFloatGroup.TabIndex = 7
        Me.btnAC_FrmSelectAccountFloatGroup.Text = "گروه حساب شناور"
        '
        'btnAC_FrmSelectAccountGroup
        '
        Me.btnAC_FrmSelectAccountGroup.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAC_FrmSelectAccountGroup.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAC_FrmSelectAccountGroup.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnAC_FrmSelectAccountGroup.Location = New System.Drawing.Point(509, 4)
        Me.btnAC_FrmSelectAccountGroup.Name = "btnAC_FrmSelectAccountGroup"
        Me.btnAC_FrmSelectAccountGroup.Size = New System.Drawing.Size(287, 23)
        Me.btnAC_FrmSelectAccountGroup.TabIndex = 0
        Me.btnAC_FrmSelectAccountGroup.Text = "گروه حساب"
        '
        'btnAC_FrmProject
        '
        Me.btnAC_FrmProject.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAC_FrmProject.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAC_FrmProject.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnAC_FrmProject.Location = New System.Drawing.Point(509, 178)
        Me.btnAC_FrmProject.Name = "btnAC_FrmProject"
        Me.btnAC_FrmProject.Size = New System.Drawing.Size(287, 23)
        Me.btnAC_FrmProject.TabIndex = 6
        Me.btnAC_FrmProject.Text = "درختواره پروژه ها"
        '
        'btnAC_FrmSelectAccountTreeKol
        '
        Me.btnAC_FrmSelectAccountTreeKol.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAC_FrmSelectAccountTreeKol.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAC_FrmSelectAccountTreeKol.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnAC_FrmSelectAccountTreeKol.Location = New System.Drawing.Point(509, 33)
        Me.btnAC_FrmSelectAccountTreeKol.Name = "btnAC_FrmSelectAccountTreeKol"
        Me.btnAC_FrmSelectAccountTreeKol.Size = New System.Drawing.Size(287, 23)
        Me.btnAC_FrmSelectAccountTreeKol.TabIndex = 1
        Me.btnAC_FrmSelectAccountTreeKol.Text = "حساب"
        '
        'btnAC_FrmSelectProject
        '
        Me.btnAC_FrmSelectProject.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAC_FrmSelectProject.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAC_FrmSelectProject.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnAC_FrmSelectProject.Location = New System.Drawing.Point(509, 149)
        Me.btnAC_FrmSelectProject.Name = "btnAC_FrmSelectProject"
        Me.btnAC_FrmSelectProject.Size = New System.Drawing.Size(287, 23)
        Me.btnAC_FrmSelectProject.TabIndex = 5
        Me.btnAC_FrmSelectProject.Text = "پروژه"
        '
        'btnAC_FrmAccountTree
        '
        Me.btnAC_FrmAccountTree.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAC_FrmAccountTree.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAC_FrmAccountTree.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnAC_FrmAccountTree.Location = New System.Drawing.Point(509, 62)
        Me.btnAC_FrmAccountTree.Name = "btnAC_FrmAccountTree"
        Me.btnAC_FrmAccountTree.Size = New System.Drawing.Size(287, 23)
        Me.btnAC_FrmAccountTree.TabIndex = 2
        Me.btnAC_FrmAccountTree.Text = "درختواره حسابها"
        '
        'btnAC_FrmExpenseCenter
        '
        Me.btnAC_FrmExpenseCenter.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAC_FrmExpenseCenter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAC_FrmExpenseCenter.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnAC_FrmExpenseCenter.Location = New System.Drawing.Point(509, 120)
        Me.btnAC_FrmExpenseCenter.Name = "btnAC_FrmExpenseCenter"
        Me.btnAC_FrmExpenseCenter.Size = New System.Drawing.Size(287, 23)
        Me.btnAC_FrmExpenseCenter.TabIndex = 4
        Me.btnAC_FrmExpenseCenter.Text = "درختواره مراکز هزینه"
        '
        'btnAC_FrmSelectExpenseCenter
        '
        Me.btnAC_FrmSelectExpenseCenter.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAC_FrmSelectExpenseCenter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAC_FrmSelectExpenseCenter.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnAC_FrmSelectExpenseCenter.Location = New System.Drawing.Point(509, 91)
        Me.btnAC_FrmSelectExpenseCenter.Name = "btnAC_FrmSelectExpenseCenter"
        Me.btnAC_FrmSelectExpenseCenter.Size = New System.Drawing.Size(287, 23)
        Me.btnAC_FrmSelectExpenseCenter.TabIndex = 3
        Me.btnAC_FrmSelectExpenseCenter.Text = "مرکز هزینه"
        '
        'TabItem1
        '
        Me.TabItem1.AttachedControl = Me.TabControlPanel1
        Me.TabItem1.Name = "TabItem1"
        Me.TabItem1.Text = "تعاریف پایه"
        '
        'TabControlPanel2
        '
        Me.TabControlPanel2.Controls.Add(Me.btnAC_FrmNewDocH)
        Me.TabControlPanel2.Controls.Add(Me.btnAC_FrmSelectDocH)
        Me.TabControlPanel2.Controls.Add(Me.btnAC_FrmAutoDoc)
        Me.TabControlPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel2.Location = New System.Drawing.Point(0, 23)
        Me.TabControlPanel2.Name = "TabControlPanel2"
        Me.TabControlPanel2.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel2.Size = New System.Drawing.Size(800, 577)
        Me.TabControlPanel2.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel2.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.TabControlPanel2.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel2.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.TabControlPanel2.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Top) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel2.Style.GradientAngle = 90
        Me.TabControlPanel2.TabIndex = 0
        Me.TabControlPanel2.TabItem = Me.TabItem2
        '
        'btnAC_FrmNewDocH
        '
        Me.btnAC_FrmNewDocH.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAC_FrmNewDocH.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAC_FrmNewDocH.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnAC_FrmNewDocH.Location = New System.Drawing.Point(509, 4)
        Me.btnAC_FrmNewDocH.Name = "btnAC_FrmNewDocH"
        Me.btnAC_FrmNewDocH.Size = New System.Drawing.Size(287, 23)
        Me.btnAC_FrmNewDocH.TabIndex = 0
        Me.btnAC_FrmNewDocH.Text = "افزودن سند حسابداری"
        '
        'btnAC_FrmSelectDocH
        '
        Me.btnAC_FrmSelectDocH.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAC_FrmSelectDocH.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAC_FrmSelectDocH.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnAC_FrmSelectDocH.Location = New System.Drawing.Point(509, 33)
        Me.btnAC_FrmSelectDocH.Name = "btnAC_FrmSelectDocH"
        Me.btnAC_FrmSelectDocH.Size = New System.Drawing.Size(287, 23)
        Me.btnAC_FrmSelectDocH.TabIndex = 1
        Me.btnAC_FrmSelectDocH.Text = "ویرایش سند حسابداری"
        '
        'btnAC_FrmAutoDoc
        '
        Me.btnAC_FrmAutoDoc.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAC_FrmAutoDoc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAC_FrmAutoDoc.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnAC_FrmAutoDoc.Location = New System.Drawing.Point(509, 62)
        Me.btnAC_FrmAutoDoc.Name = "btnAC_FrmAutoDoc"
        Me.btnAC_FrmAutoDoc.Size = New System.Drawing.Size(287, 23)
        Me.btnAC_FrmAutoDoc.TabIndex = 2
        Me.btnAC_FrmAutoDoc.Text = "صدور سند اتوماتیک حسابداری"
        '
        'TabItem2
        '
        Me.TabItem2.AttachedControl = Me.TabControlPanel2
        Me.TabItem2.Name = "TabItem2"
        Me.TabItem2.Text = "عملیات برنامه"
        '
        'TabControlPanel3
        '
        Me.TabControlPanel3.Controls.Add(Me.btnAC_FrmReportGardeshExpenseCentersInOneAccountFloat)
        Me.TabControlPanel3.Controls.Add(Me.btnAC_FrmReportGardeshProjectsInOneAccountFloat)
        Me.TabControlPanel3.Controls.Add(Me.btnAC_FrmReportGardeshAccountsInOneAccountFloat)
        Me.TabControlPanel3.Controls.Add(Me.btnAC_FrmReportGardeshAccountFloatsInOneExpenseCenter)
        Me.TabControlPanel3.Controls.Add(Me.btnAC_FrmReportGardeshProjectsInOneExpenseCenter)
        Me.TabControlPanel3.Controls.Add(Me.btnAC_FrmReportGardeshAccountsInOneExpenseCenter)
        Me.TabControlPanel3.Controls.Add(Me.btnAC_FrmReportGardeshAccountFloatsInOneProject)
        Me.TabControlPanel3.Controls.Add(Me.btnAC_FrmReportGardeshExpenseCentersInOneProject)
        Me.TabControlPanel3.Controls.Add(Me.btnAC_FrmReportGardeshAccountsInOneProject)
        Me.TabControlPanel3.Controls.Add(Me.btnAC_FrmReportGardeshAccountFloatInOneAccount)
        Me.TabControlPanel3.Controls.Add(Me.btnAC_FrmReportGardeshExpenseCenterInOneAccount)
        Me.TabControlPanel3.Controls.Add(Me.btnAC_FrmReportGardeshProjectInOneAccount)
        Me.TabControlPanel3.Controls.Add(Me.btnAC_FrmReportDaftarRozname)
        Me.TabControlPanel3.Controls.Add(Me.btnAC_FrmReportTarazHesabha8Sotoni)
        Me.TabControlPanel3.Controls.Add(Me.btnAC_FrmReportTarazAccountGroup)
        Me.TabControlPanel3.Controls.Add(Me.btnAC_FrmReportTarazExpenseCenter)
        Me.TabControlPanel3.Controls.Add(Me.btnAC_FrmReportTarazHesabha)
        Me.TabControlPanel3.Controls.Add(Me.btnAC_FrmReportTarazProject)
        Me.TabControlPanel3.Controls.Add(Me.btnAC_FrmReportTarazShenavar)
        Me.TabControlPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel3.Location = New System.Drawing.Point(0, 23)
        Me.TabControlPanel3.Name = "TabControlPanel3"
        Me.TabControlPanel3.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel3.Size = New System.Drawing.Size(800, 577)
        Me.TabControlPanel3.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel3.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.TabControlPanel3.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel3.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.TabControlPanel3.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Top) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel3.Style.GradientAngle = 90
        Me.TabControlPanel3.TabIndex = 0
        Me.TabControlPanel3.TabItem = Me.TabItem3
        '
        'btnAC_FrmReportGardeshExpenseCentersInOneAccountFloat
        '
        Me.btnAC_FrmReportGardeshExpenseCentersInOneAccountFloat.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAC_FrmReportGardeshExpenseCentersInOneAccountFloat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAC_FrmReportGardeshExpenseCentersInOneAccountFloat.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnAC_FrmReportGardeshExpenseCentersInOneAccountFloat.Location = New System.Drawing.Point(509, 526)
        Me.btnAC_FrmReportGardeshExpenseCentersInOneAccountFloat.Name = "btnAC_FrmReportGardeshExpenseCentersInOneAccountFloat"
        Me.btnAC_FrmReportGardeshExpenseCentersInOneAccountFloat.Size = New System.Drawing.Size(287, 23)
        Me.btnAC_FrmReportGardeshExpenseCentersInOneAccountFloat.TabIndex = 18
        Me.btnAC_FrmReportGardeshExpenseCentersInOneAccountFloat.Text = "گردش و مانده یک حساب شناور به تفکیک مراکز هزینه"
        '
        'btnAC_FrmReportGardeshProjectsInOneAccountFloat
        '
        Me.btnAC_FrmReportGardeshProjectsInOneAccountFloat.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAC_FrmReportGardeshProjectsInOneAccountFloat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAC_FrmReportGardeshProjectsInOneAccountFloat.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnAC_FrmReportGardeshProjectsInOneAccountFloat.Location = New System.Drawing.Point(509, 497)
        Me.btnAC_FrmReportGardeshProjectsInOneAccountFloat.Name = "btnAC_FrmReportGardeshProjectsInOneAccountFloat"
        Me.btnAC_FrmReportGardeshProjectsInOneAccountFloat.Size = New System.Drawing.Size(287, 23)
        Me.btnAC_FrmReportGardeshProjectsInOneAccountFloat.TabIndex = 17
        Me.btnAC_FrmReportGardeshProjectsInOneAccountFloat.Text = "گردش و مانده یک حساب شناور به تفکیک پروژه ها"
        '
        'btnAC_FrmReportGardeshAccountsInOneAccountFloat
        '
        Me.btnAC_FrmReportGardeshAccountsInOneAccountFloat.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAC_FrmReportGardeshAccountsInOneAccountFloat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAC_FrmReportGardeshAccountsInOneAccountFloat.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnAC_FrmReportGardeshAccountsInOneAccountFloat.Location = New System.Drawing.Point(509, 468)
        Me.btnAC_FrmReportGardeshAccountsInOneAccountFloat.Name = "btnAC_FrmReportGardeshAccountsInOneAccountFloat"
        Me.btnAC_FrmReportGardeshAccountsInOneAccountFloat.Size = New System.Drawing.Size(287, 23)
        Me.btnAC_FrmReportGardeshAccountsInOneAccountFloat.TabIndex = 16
        Me.btnAC_FrmReportGardeshAccountsInOneAccountFloat.Text = "گردش و مانده یک حساب شناور به تفکیک حسابها"
        '
        'btnAC_FrmReportGardeshAccountFloatsInOneExpenseCenter
        '
        Me.btnAC_FrmReportGardeshAccountFloatsInOneExpenseCenter.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAC_FrmReportGardeshAccountFloatsInOneExpenseCenter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAC_FrmReportGardeshAccountFloatsInOneExpenseCenter.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnAC_FrmReportGardeshAccountFloatsInOneExpenseCenter.Location = New System.Drawing.Point(509, 439)
        Me.btnAC_FrmReportGardeshAccountFloatsInOneExpenseCenter.Name = "btnAC_FrmReportGardeshAccountFloatsInOneExpenseCenter"
        Me.btnAC_FrmReportGardeshAccountFloatsInOneExpenseCenter.Size = New System.Drawing.Size(287, 23)
        Me.btnAC_FrmReportGardeshAccountFloatsInOneExpenseCenter.TabIndex = 15
        Me.btnAC_FrmReportGardeshAccountFloatsInOneExpenseCenter.Text = "گردش و مانده یک مرکز هزینه به تفکیک حسابهای شناور"
        '
        'btnAC_FrmReportGardeshProjectsInOneExpenseCenter
        '
        Me.btnAC_FrmReportGardeshProjectsInOneExpenseCenter.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAC_FrmReportGardeshProjectsInOneExpenseCenter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAC_FrmReportGardeshProjectsInOneExpenseCenter.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnAC_FrmReportGardeshProjectsInOneExpenseCenter.Location = New System.Drawing.Point(509, 410)
        Me.btnAC_FrmReportGardeshProjectsInOneExpenseCenter.Name = "btnAC_FrmReportGardeshProjectsInOneExpenseCenter"
        Me.btnAC_FrmReportGardeshProjectsInOneExpenseCenter.Size = New System.Drawing.Size(287, 23)
        Me.btnAC_FrmReportGardeshProjectsInOneExpenseCenter.TabIndex = 14
        Me.btnAC_FrmReportGardeshProjectsInOneExpenseCenter.Text = "گردش و مانده یک مرکز هزینه به تفکیک پروژه ها"
        '
        'btnAC_FrmReportGardeshAccountsInOneExpenseCenter
        '
        Me.btnAC_FrmReportGardeshAccountsInOneExpenseCenter.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAC_FrmReportGardeshAccountsInOneExpenseCenter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAC_FrmReportGardeshAccountsInOneExpenseCenter.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnAC_FrmReportGardeshAccountsInOneExpenseCenter.Location = New System.Drawing.Point(509, 381)
        Me.btnAC_FrmReportGardeshAccountsInOneExpenseCenter.Name = "btnAC_FrmReportGardeshAccountsInOneExpenseCenter"
        Me.btnAC_FrmReportGardeshAccountsInOneExpenseCenter.Size = New System.Drawing.Size(287, 23)
        Me.btnAC_FrmReportGardeshAccountsInOneExpenseCenter.TabIndex = 13
        Me.btnAC_FrmReportGardeshAccountsInOneExpenseCenter.Text = "گردش و مانده یک مرکز هزینه به تفکیک حسابها"
        '
        'btnAC_FrmReportGardeshAccountFloatsInOneProject
        '
        Me.btnAC_FrmReportGardeshAccountFloatsInOneProject.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAC_FrmReportGardeshAccountFloatsInOneProject.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAC_FrmReportGardeshAccountFloatsInOneProject.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnAC_FrmReportGardeshAccountFloatsInOneProject.Location = New System.Drawing.Point(509, 352)
        Me.btnAC_FrmReportGardeshAccountFloatsInOneProject.Name = "btnAC_FrmReportGardeshAccountFloatsInOneProject"
        Me.btnAC_FrmReportGardeshAccountFloatsInOneProject.Size = New System.Drawing.Size(287, 23)
        Me.btnAC_FrmReportGardeshAccountFloatsInOneProject.TabIndex = 12
        Me.btnAC_FrmReportGardeshAccountFloatsInOneProject.Text = "گردش و مانده یک پروژه به تفکیک حسابهای شناور"
        '
        'btnAC_FrmReportGardeshExpenseCentersInOneProject
        '
        Me.btnAC_FrmReportGardeshExpenseCentersInOneProject.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAC_FrmReportGardeshExpenseCentersInOneProject.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAC_FrmReportGardeshExpenseCentersInOneProject.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnAC_FrmReportGardeshExpenseCentersInOneProject.Location = New System.Drawing.Point(509, 323)
        Me.btnAC_FrmReportGardeshExpenseCentersInOneProject.Name = "btnAC_FrmReportGardeshExpenseCentersInOneProject"
        Me.btnAC_FrmReportGardeshExpenseCentersInOneProject.Size = New System.Drawing.Size(287, 23)
        Me.btnAC_FrmReportGardeshExpenseCentersInOneProject.TabIndex = 11
        Me.btnAC_FrmReportGardeshExpenseCentersInOneProject.Text = "گردش و مانده یک پروژه به تفکیک مراکز هزینه"
        '
        'btnAC_FrmReportGardeshAccountsInOneProject
        '
        Me.btnAC_FrmReportGardeshAccountsInOneProject.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAC_FrmReportGardeshAccountsInOneProject.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAC_FrmReportGardeshAccountsInOneProject.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnAC_FrmReportGardeshAccountsInOneProject.Location = New System.Drawing.Point(509, 294)
        Me.btnAC_FrmReportGardeshAccountsInOneProject.Name = "btnAC_FrmReportGardeshAccountsInOneProject"
        Me.btnAC_FrmReportGardeshAccountsInOneProject.Size = New System.Drawing.Size(287, 23)
        Me.btnAC_FrmReportGardeshAccountsInOneProject.TabIndex = 10
        Me.btnAC_FrmReportGardeshAccountsInOneProject.Text = "گردش و مانده یک پروژه به تفکیک حسابها"
        '
        'btnAC_FrmReportGardeshAccountFloatInOneAccount
        '
        Me.btnAC_FrmReportGardeshAccountFloatInOneAccount.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAC_FrmReportGardeshAccountFloatInOneAccount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAC_FrmReportGardeshAccountFloatInOneAccount.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnAC_FrmReportGardeshAccountFloatInOneAccount.Location = New System.Drawing.Point(509, 265)
        Me.btnAC_FrmReportGardeshAccountFloatInOneAccount.Name = "btnAC_FrmReportGardeshAccountFloatInOneAccount"
        Me.btnAC_FrmReportGardeshAccountFloatInOneAccount.Size = New System.Drawing.Size(287, 23)
        Me.btnAC_FrmReportGardeshAccountFloatInOneAccount.TabIndex = 9
        Me.btnAC_FrmReportGardeshAccountFloatInOneAccount.Text = "گردش و مانده یک حساب به تفکیک حسابهای شناور"
        '
        'btnAC_FrmReportGardeshExpenseCenterInOneAccount
        '
        Me.btnAC_FrmReportGardeshExpenseCenterInOneAccount.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAC_FrmReportGardeshExpenseCenterInOneAccount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAC_FrmReportGardeshExpenseCenterInOneAccount.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnAC_FrmReportGardeshExpenseCenterInOneAccount.Location = New System.Drawing.Point(509, 236)
        Me.btnAC_FrmReportGardeshExpenseCenterInOneAccount.Name = "btnAC_FrmReportGardeshExpenseCenterInOneAccount"
        Me.btnAC_FrmReportGardeshExpenseCenterInOneAccount.Size = New System.Drawing.Size(287, 23)
        Me.btnAC_FrmReportGardeshExpenseCenterInOneAccount.TabIndex = 8
        Me.btnAC_FrmReportGardeshExpenseCenterInOneAccount.Text = "گردش و مانده یک حساب به تفکیک مراکز هزینه"
        '
        'btnAC_FrmReportGardeshProjectInOneAccount
        '
        Me.btnAC_FrmReportGardeshProjectInOneAccount.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAC_FrmReportGardeshProjectInOneAccount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAC_FrmReportGardeshProjectInOneAccount.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnAC_FrmReportGardeshProjectInOneAccount.Location = New System.Drawing.Point(509, 207)
        Me.btnAC_FrmReportGardeshProjectInOneAccount.Name = "btnAC_FrmReportGardeshProjectInOneAccount"
        Me.btnAC_FrmReportGardeshProjectInOneAccount.Size = New System.Drawing.Size(287, 23)
        Me.btnAC_FrmReportGardeshProjectInOneAccount.TabIndex = 7
        Me.btnAC_FrmReportGardeshProjectInOneAccount.Text = "گردش و مانده یک حساب به تفکیک پروژه ها"
        '
        'btnAC_FrmReportDaftarRozname
        '
        Me.btnAC_FrmReportDaftarRozname.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAC_FrmReportDaftarRozname.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAC_FrmReportDaftarRozname.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnAC_FrmReportDaftarRozname.Location = New System.Drawing.Point(509, 4)
        Me.btnAC_FrmReportDaftarRozname.Name = "btnAC_FrmReportDaftarRozname"
        Me.btnAC_FrmReportDaftarRozname.Size = New System.Drawing.Size(287, 23)
        Me.btnAC_FrmReportDaftarRozname.TabIndex = 0
        Me.btnAC_FrmReportDaftarRozname.Text = "دفتر روزنامه"
        '
        'btnAC_FrmReportTarazHesabha8Sotoni
        '
        Me.btnAC_FrmReportTarazHesabha8Sotoni.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAC_FrmReportTarazHesabha8Sotoni.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAC_FrmReportTarazHesabha8Sotoni.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnAC_FrmReportTarazHesabha8Sotoni.Location = New System.Drawing.Point(509, 178)
        Me.btnAC_FrmReportTarazHesabha8Sotoni.Name = "btnAC_FrmReportTarazHesabha8Sotoni"
        Me.btnAC_FrmReportTarazHesabha8Sotoni.Size = New System.Drawing.Size(287, 23)
        Me.btnAC_FrmReportTarazHesabha8Sotoni.TabIndex = 6
        Me.btnAC_FrmReportTarazHesabha8Sotoni.Text = "تراز آزمایشی"
        '
        'btnAC_FrmReportTarazAccountGroup
        '
        Me.btnAC_FrmReportTarazAccountGroup.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAC_FrmReportTarazAccountGroup.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAC_FrmReportTarazAccountGroup.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnAC_FrmReportTarazAccountGroup.Location = New System.Drawing.Point(509, 33)
        Me.btnAC_FrmReportTarazAccountGroup.Name = "btnAC_FrmReportTarazAccountGroup"
        Me.btnAC_FrmReportTarazAccountGroup.Size = New System.Drawing.Size(287, 23)
        Me.btnAC_FrmReportTarazAccountGroup.TabIndex = 1
        Me.btnAC_FrmReportTarazAccountGroup.Text = "تراز گروه حسابها"
        '
        'btnAC_FrmReportTarazExpenseCenter
        '
        Me.btnAC_FrmReportTarazExpenseCenter.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAC_FrmReportTarazExpenseCenter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAC_FrmReportTarazExpenseCenter.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnAC_FrmReportTarazExpenseCenter.Location = New System.Drawing.Point(509, 149)
        Me.btnAC_FrmReportTarazExpenseCenter.Name = "btnAC_FrmReportTarazExpenseCenter"
        Me.btnAC_FrmReportTarazExpenseCenter.Size = New System.Drawing.Size(287, 23)
        Me.btnAC_FrmReportTarazExpenseCenter.TabIndex = 5
        Me.btnAC_FrmReportTarazExpenseCenter.Text = "تراز مرکز هزینه ها"
        '
        'btnAC_FrmReportTarazHesabha
        '
        Me.btnAC_FrmReportTarazHesabha.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAC_FrmReportTarazHesabha.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAC_FrmReportTarazHesabha.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnAC_FrmReportTarazHesabha.Location = New System.Drawing.Point(509, 62)
        Me.btnAC_FrmReportTarazHesabha.Name = "btnAC_FrmReportTarazHesabha"
        Me.btnAC_FrmReportTarazHesabha.Size = New System.Drawing.Size(287, 23)
        Me.btnAC_FrmReportTarazHesabha.TabIndex = 2
        Me.btnAC_FrmReportTarazHesabha.Text = "تراز حسابها"
        '
        'btnAC_FrmReportTarazProject
        '
        Me.btnAC_FrmReportTarazProject.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAC_FrmReportTarazProject.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAC_FrmReportTarazProject.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnAC_FrmReportTarazProject.Location = New System.Drawing.Point(509, 120)
        Me.btnAC_FrmReportTarazProject.Name = "btnAC_FrmReportTarazProject"
        Me.btnAC_FrmReportTarazProject.Size = New System.Drawing.Size(287, 23)
        Me.btnAC_FrmReportTarazProject.TabIndex = 4
        Me.btnAC_FrmReportTarazProject.Text = "تراز پروژه ها"
        '
        'btnAC_FrmReportTarazShenavar
        '
        Me.btnAC_FrmReportTarazShenavar.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAC_FrmReportTarazShenavar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAC_FrmReportTarazShenavar.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnAC_FrmReportTarazShenavar.Location = New System.Drawing.Point(509, 91)
        Me.btnAC_FrmReportTarazShenavar.Name = "btnAC_FrmReportTarazShenavar"
        Me.btnAC_FrmReportTarazShenavar.Size = New System.Drawing.Size(287, 23)
        Me.btnAC_FrmReportTarazShenavar.TabIndex = 3
        Me.btnAC_FrmReportTarazShenavar.Text = "تراز حسابهای شناور"
        '
        'TabItem3
        '
        Me.TabItem3.AttachedControl = Me.TabControlPanel3
        Me.TabItem3.Name = "TabItem3"
        Me.TabItem3.Text = "گزارش"
        '
        'TabControlPanel4
        '
        Me.TabControlPanel4.Controls.Add(Me.ButtonX11)
        Me.TabControlPanel4.Controls.Add(Me.ButtonX21)
        Me.TabControlPanel4.Controls.Add(Me.ButtonX22)
        Me.TabControlPanel4.Controls.Add(Me.ButtonX23)
        Me.TabControlPanel4.Controls.Add(Me.ButtonX24)
        Me.TabControlPanel4.Controls.Add(Me.ButtonX25)
        Me.TabControlPanel4.Controls.Add(Me.ButtonX26)
        Me.TabControlPanel4.Controls.Add(Me.ButtonX27)
        Me.TabControlPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel4.Location = New System.Drawing.Point(0, 23)
        Me.TabControlPanel4.Name = "TabControlPanel4"
        Me.TabControlPanel4.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel4.Size = New System.Drawing.Size(800, 577)
        Me.TabControlPanel4.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel4.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.TabControlPanel4.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel4.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.TabControlPanel4.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Top) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel4.Style.GradientAngle = 90
        Me.TabControlPanel4.TabIndex = 4
        Me.TabControlPanel4.TabItem = Me.TabItem4
        '
        'ButtonX11
        '
        Me.ButtonX11.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX11.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonX11.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.ButtonX11.Location = New System.Drawing.Point(509, 207)
        Me.ButtonX11.Name = "ButtonX11"
        Me.ButtonX11.Size = New System.Drawing.Size(287, 23)
        Me.ButtonX11.TabIndex = 14
        Me.ButtonX11.Visible = False
        '
        'ButtonX21
        '
        Me.ButtonX21.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX21.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonX21.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.ButtonX21.Location = New System.Drawing.Point(509, 4)
        Me.ButtonX21.Name = "ButtonX21"
        Me.ButtonX21.Size = New System.Drawing.Size(287, 23)
        Me.ButtonX21.TabIndex = 7
        Me.ButtonX21.Visible = False
        '
        'ButtonX22
        '
        Me.ButtonX22.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX22.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonX22.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.ButtonX22.Location = New System.Drawing.Point(509, 178)
        Me.ButtonX22.Name = "ButtonX22"
        Me.ButtonX22.Size = New System.Drawing.Size(287, 23)
        Me.ButtonX22.TabIndex = 13
        Me.ButtonX22.Visible = False
        '
        'ButtonX23
        '
        Me.ButtonX23.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX23.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonX23.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.ButtonX23.Location = New System.Drawing.Point(509, 33)
        Me.ButtonX23.Name = "ButtonX23"
        Me.ButtonX23.Size = New System.Drawing.Size(287, 23)
        Me.ButtonX23.TabIndex = 8
        Me.ButtonX23.Visible = False
        '
        'ButtonX24
        '
        Me.ButtonX24.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX24.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonX24.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.ButtonX24.Location = New System.Drawing.Point(509, 149)
        Me.ButtonX24.Name = "ButtonX24"
        Me.ButtonX24.Size = New System.Drawing.Size(287, 23)
        Me.ButtonX24.TabIndex = 12
        Me.ButtonX24.Visible = False
        '
        'ButtonX25
        '
        Me.ButtonX25.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX25.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonX25.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.ButtonX25.Location = New System.Drawing.Point(509, 62)
        Me.ButtonX25.Name = "ButtonX25"
        Me.ButtonX25.Size = New System.Drawing.Size(287, 23)
        Me.ButtonX25.TabIndex = 9
        Me.ButtonX25.Visible = False
        '
        'ButtonX26
        '
        Me.ButtonX26.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX26.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonX26.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.ButtonX26.Location = New System.Drawing.Point(509, 120)
        Me.ButtonX26.Name = "ButtonX26"
        Me.ButtonX26.Size = New System.Drawing.Size(287, 23)
        Me.ButtonX26.TabIndex = 11
        Me.ButtonX26.Visible = False
        '
        'ButtonX27
        '
        Me.ButtonX27.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX27.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonX27.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.ButtonX27.Location = New System.Drawing.Point(509, 91)
        Me.ButtonX27.Name = "ButtonX27"
        Me.ButtonX27.Size = New System.Drawing.Size(287, 23)
        Me.ButtonX27.TabIndex = 10
        Me.ButtonX27.Visible = False
        '
        'TabItem4
        '
        Me.TabItem4.AttachedControl = Me.TabControlPanel4
        Me.TabItem4.Name = "TabItem4"
        Me.TabItem4.Text = "امکانات"
        '
        'btnAC_FrmSelectAcceptDocLevel
        '
        Me.btnAC_FrmSelectAcceptDocLevel.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAC_FrmSelectAcceptDocLevel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAC_FrmSelectAcceptDocLevel.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnAC_FrmSelectAcceptDocLevel.Location = New System.Drawing.Point(509, 265)
        Me.btnAC_FrmSelectAcceptDocLevel.Name = "btnAC_FrmSelectAcceptDocLevel"
        Me.btnAC_FrmSelectAcceptDocLevel.Size = New System.Drawing.Size(287, 23)
        Me.btnAC_FrmSelectAcceptDocLevel.TabIndex = 9
        Me.btnAC_FrmSelectAcceptDocLevel.Text = "سطوح تایید سند حسابداری"
        '
        'GN_ucMenueAccounting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PanelBackGround)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name = "GN_ucMenueAccounting"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Size = New System.Drawing.Size(800, 600)
        Me.PanelBackGround.ResumeLayout(False)
        CType(Me.TabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabControlPanel1.ResumeLayout(False)
        Me.TabControlPanel2.ResumeLayout(False)
        Me.TabControlPanel3.ResumeLayout(False)
        Me.TabControlPanel4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBackGround As DevComponents.DotNetBar.PanelEx
    Friend WithEvents btnAC_FrmSelectAccountGroup As DevComponents.DotNetBar.ButtonX
    Friend WithEvents TabControl1 As DevComponents.DotNetBar.TabControl
    Friend WithEvents TabControlPanel1 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents btnAC_FrmProject As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnAC_FrmSelectAccountTreeKol As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnAC_FrmSelectProject As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnAC_FrmAccountTree As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnAC_FrmExpenseCenter As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnAC_FrmSelectExpenseCenter As DevComponents.DotNetBar.ButtonX
    Friend WithEvents TabItem1 As DevComponents.DotNetBar.TabItem
    Friend WithEvents TabControlPanel4 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents ButtonX21 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonX22 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonX23 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonX24 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonX25 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonX26 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonX27 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents TabItem4 As DevComponents.DotNetBar.TabItem
    Friend WithEvents TabControlPanel3 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents btnAC_FrmReportDaftarRozname As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnAC_FrmReportTarazHesabha8Sotoni As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnAC_FrmReportTarazAccountGroup As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnAC_FrmReportTarazExpenseCenter As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnAC_FrmReportTarazHesabha As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnAC_FrmReportTarazProject As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnAC_FrmReportTarazShenavar As DevComponents.DotNetBar.ButtonX
    Friend WithEvents TabItem3 As DevComponents.DotNetBar.TabItem
    Friend WithEvents TabControlPanel2 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents btnAC_FrmNewDocH As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnAC_FrmSelectDocH As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnAC_FrmAutoDoc As DevComponents.DotNetBar.ButtonX
    Friend WithEvents TabItem2 As DevComponents.DotNetBar.TabItem
    Friend WithEvents btnAC_FrmSelectAccountFloatGroup As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnAC_FrmSelectAccountFloat As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnAC_FrmReportGardeshAccountsInOneProject As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnAC_FrmReportGardeshAccountFloatInOneAccount As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnAC_FrmReportGardeshExpenseCenterInOneAccount As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnAC_FrmReportGardeshProjectInOneAccount As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonX11 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnAC_FrmReportGardeshExpenseCentersInOneAccountFloat As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnAC_FrmReportGardeshProjectsInOneAccountFloat As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnAC_FrmReportGardeshAccountsInOneAccountFloat As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnAC_FrmReportGardeshAccountFloatsInOneExpenseCenter As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnAC_FrmReportGardeshProjectsInOneExpenseCenter As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnAC_FrmReportGardeshAccountsInOneExpenseCenter As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnAC_FrmReportGardeshAccountFloatsInOneProject As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnAC_FrmReportGardeshExpenseCentersInOneProject As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnAC_FrmSelectAcceptDocLevel As DevComponents.DotNetBar.ButtonX

End Class
