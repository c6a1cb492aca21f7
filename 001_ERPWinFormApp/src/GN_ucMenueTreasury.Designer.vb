Partial Class GN_ucMenueTreasury
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.PanelBackGround = New DevComponents.DotNetBar.PanelEx
        Me.TabControl1 = New DevComponents.DotNetBar.TabControl
        Me.TabControlPanel2 = New DevComponents.DotNetBar.TabControlPanel
        Me.TabControl2 = New DevComponents.DotNetBar.TabControl
        Me.TabControlPanel16 = New DevComponents.DotNetBar.TabControlPanel
        Me.btnTR_FrmSelectBankBill = New DevComponents.DotNetBar.ButtonX
        Me.btnTR_FrmSelectBankBillContrast_2 = New DevComponents.DotNetBar.ButtonX
        Me.btnTR_FrmSelectBankBillContrast = New DevComponents.DotNetBar.ButtonX
        Me.TabItem16 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.TabControlPanel5 = New DevComponents.DotNetBar.TabControlPanel
        Me.btnTR_FrmNewChequePayD_2 = New DevComponents.DotNetBar.ButtonX
        Me.btnTR_FrmNewChequePayD_4 = New DevComponents.DotNetBar.ButtonX
        Me.btnTR_FrmNewChequePayD_3 = New DevComponents.DotNetBar.ButtonX
        Me.btnTR_FrmNewChequePayH = New DevComponents.DotNetBar.ButtonX
        Me.btnTR_FrmNewChequePayD_1 = New DevComponents.DotNetBar.ButtonX
        Me.btnTR_FrmSelectChequePayH = New DevComponents.DotNetBar.ButtonX
        Me.TabItem5 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.TabControlPanel12 = New DevComponents.DotNetBar.TabControlPanel
        Me.btnTR_FrmNewRecPayH_Rec = New DevComponents.DotNetBar.ButtonX
        Me.btnTR_FrmSelectRecPayH_Rec = New DevComponents.DotNetBar.ButtonX
        Me.TabItem12 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.TabControlPanel15 = New DevComponents.DotNetBar.TabControlPanel
        Me.btnTR_FrmNewBankTransaction_2_Pay = New DevComponents.DotNetBar.ButtonX
        Me.btnTR_FrmSelectBankTransaction_2_Pay = New DevComponents.DotNetBar.ButtonX
        Me.btnTR_FrmNewBankTransaction_2_Rec = New DevComponents.DotNetBar.ButtonX
        Me.btnTR_FrmSelectBankTransaction_2_Rec = New DevComponents.DotNetBar.ButtonX
        Me.TabItem15 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.TabControlPanel13 = New DevComponents.DotNetBar.TabControlPanel
        Me.btnTR_FrmNewBankToBank = New DevComponents.DotNetBar.ButtonX
        Me.btnTR_FrmSelectBankToBank = New DevComponents.DotNetBar.ButtonX
        Me.btnTR_FrmNewCofferToCoffer = New DevComponents.DotNetBar.ButtonX
        Me.btnTR_FrmSelectCofferToCoffer = New DevComponents.DotNetBar.ButtonX
        Me.btnTR_FrmNewBankTransaction_Pay = New DevComponents.DotNetBar.ButtonX
        Me.btnTR_FrmSelectBankTransaction_Pay = New DevComponents.DotNetBar.ButtonX
        Me.btnTR_FrmNewBankTransaction_Rec = New DevComponents.DotNetBar.ButtonX
        Me.btnTR_FrmSelectBankTransaction_Rec = New DevComponents.DotNetBar.ButtonX
        Me.TabItem13 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.TabControlPanel11 = New DevComponents.DotNetBar.TabControlPanel
        Me.btnTR_FrmNewRecPayH_Pay = New DevComponents.DotNetBar.ButtonX
        Me.btnTR_FrmSelectRecPayH_Pay = New DevComponents.DotNetBar.ButtonX
        Me.TabItem11 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.TabControlPanel14 = New DevComponents.DotNetBar.TabControlPanel
        Me.btnTR_FrmNewDraft = New DevComponents.DotNetBar.ButtonX
        Me.btnTR_FrmSelectDraft = New DevComponents.DotNetBar.ButtonX
        Me.TabItem14 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.TabControlPanel10 = New DevComponents.DotNetBar.TabControlPanel
        Me.btnTR_FrmNewCash_Rec = New DevComponents.DotNetBar.ButtonX
        Me.btnTR_FrmSelectCash_Rec = New DevComponents.DotNetBar.ButtonX
        Me.TabItem10 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.TabControlPanel6 = New DevComponents.DotNetBar.TabControlPanel
        Me.btnTR_FrmNewChequeRecD_8 = New DevComponents.DotNetBar.ButtonX
        Me.btnTR_FrmNewChequeRecD_9 = New DevComponents.DotNetBar.ButtonX
        Me.btnTR_FrmNewChequeRecD_5 = New DevComponents.DotNetBar.ButtonX
        Me.btnTR_FrmNewChequeRecD_7 = New DevComponents.DotNetBar.ButtonX
        Me.btnTR_FrmNewChequeRecD_6 = New DevComponents.DotNetBar.ButtonX
        Me.btnTR_FrmNewChequeRecD_2 = New DevComponents.DotNetBar.ButtonX
        Me.btnTR_FrmNewChequeRecD_4 = New DevComponents.DotNetBar.ButtonX
        Me.btnTR_FrmNewChequeRecD_3 = New DevComponents.DotNetBar.ButtonX
        Me.btnTR_FrmNewChequeRecH = New DevComponents.DotNetBar.ButtonX
        Me.btnTR_FrmNewChequeRecD_1 = New DevComponents.DotNetBar.ButtonX
        Me.btnTR_FrmSelectChequeRecH = New DevComponents.DotNetBar.ButtonX
        Me.TabItem6 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.TabControlPanel9 = New DevComponents.DotNetBar.TabControlPanel
        Me.btnTR_FrmNewCash_Pay = New DevComponents.DotNetBar.ButtonX
        Me.btnTR_FrmSelectCash_Pay = New DevComponents.DotNetBar.ButtonX
        Me.TabItem9 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.TabControlPanel7 = New DevComponents.DotNetBar.TabControlPanel
        Me.btnTR_FrmSelectSafteH_Pay = New DevComponents.DotNetBar.ButtonX
        Me.btnTR_FrmNewSafteD_1 = New DevComponents.DotNetBar.ButtonX
        Me.btnTR_FrmNewSafteH_Pay = New DevComponents.DotNetBar.ButtonX
        Me.TabItem7 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.TabControlPanel8 = New DevComponents.DotNetBar.TabControlPanel
        Me.btnTR_FrmSelectSafteH_Rec = New DevComponents.DotNetBar.ButtonX
        Me.btnTR_FrmNewSafteD_2 = New DevComponents.DotNetBar.ButtonX
        Me.btnTR_FrmNewSafteH_Rec = New DevComponents.DotNetBar.ButtonX
        Me.TabItem8 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.TabItem2 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.TabControlPanel1 = New DevComponents.DotNetBar.TabControlPanel
        Me.btnTR_FrmSelectBankTransactionType_2 = New DevComponents.DotNetBar.ButtonX
        Me.btnTR_FrmSelectBankTransactionType_1 = New DevComponents.DotNetBar.ButtonX
        Me.btnTR_FrmSelectBankAccount = New DevComponents.DotNetBar.ButtonX
        Me.btnTR_FrmSelectChequeBook = New DevComponents.DotNetBar.ButtonX
        Me.btnTR_FrmSelectCoffer = New DevComponents.DotNetBar.ButtonX
        Me.btnTR_FrmSelectGuarantyTypeObverse = New DevComponents.DotNetBar.ButtonX
        Me.btnTR_FrmSelectGuarantyType = New DevComponents.DotNetBar.ButtonX
        Me.TabItem1 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.TabControlPanel3 = New DevComponents.DotNetBar.TabControlPanel
        Me.ButtonX1 = New DevComponents.DotNetBar.ButtonX
        Me.TabItem3 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.TabControlPanel4 = New DevComponents.DotNetBar.TabControlPanel
        Me.ButtonX21 = New DevComponents.DotNetBar.ButtonX
        Me.TabItem4 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.btnTR_FrmSelectBankBillContrast_3 = New DevComponents.DotNetBar.ButtonX
        Me.PanelBackGround.SuspendLayout()
        CType(Me.TabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabControlPanel2.SuspendLayout()
        CType(Me.TabControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl2.SuspendLayout()
        Me.TabControlPanel16.SuspendLayout()
        Me.TabControlPanel5.SuspendLayout()
        Me.TabControlPanel12.SuspendLayout()
        Me.TabControlPanel15.SuspendLayout()
        Me.TabControlPanel13.SuspendLayout()
        Me.TabControlPanel11.SuspendLayout()
        Me.TabControlPanel14.SuspendLayout()
        Me.TabControlPanel10.SuspendLayout()
        Me.TabControlPanel6.SuspendLayout()
        Me.TabControlPanel9.SuspendLayout()
        Me.TabControlPanel7.SuspendLayout()
        Me.TabControlPanel8.SuspendLayout()
        Me.TabControlPanel1.SuspendLayout()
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
        Me.TabControl1.Controls.Add(Me.TabControlPanel2)
        Me.TabControl1.Controls.Add(Me.TabControlPanel1)
        Me.TabControl1.Controls.Add(Me.TabControlPanel3)
        Me.TabControl1.Controls.Add(Me.TabControlPanel4)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedTabFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.TabControl1.SelectedTabIndex = 1
        Me.TabControl1.Size = New System.Drawing.Size(800, 600)
        Me.TabControl1.Style = DevComponents.DotNetBar.eTabStripStyle.Office2010BackstageBlue
        Me.TabControl1.TabIndex = 7
        Me.TabControl1.TabLayoutType = DevComponents.DotNetBar.eTabLayoutType.MultilineWithNavigationBox
        Me.TabControl1.Tabs.Add(Me.TabItem1)
        Me.TabControl1.Tabs.Add(Me.TabItem2)
        Me.TabControl1.Tabs.Add(Me.TabItem3)
        Me.TabControl1.Tabs.Add(Me.TabItem4)
        Me.TabControl1.Text = "TabControl1"
        '
        'TabControlPanel2
        '
        Me.TabControlPanel2.Controls.Add(Me.TabControl2)
        Me.TabControlPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel2.Location = New System.Drawing.Point(0, 23)
        Me.TabControlPanel2.Name = "TabControlPanel2"
        Me.TabControlPanel2.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel2.Size = New System.Drawing.Size(800, 577)
        Me.TabControlPanel2.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel2.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.TabControlPanel2.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel2.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.TabControlPanel2.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
                    Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel2.Style.GradientAngle = 90
        Me.TabControlPanel2.TabIndex = 0
        Me.TabControlPanel2.TabItem = Me.TabItem2
        '
        'TabControl2
        '
        Me.TabControl2.CanReorderTabs = True
        Me.TabControl2.Controls.Add(Me.TabControlPanel16)
        Me.TabControl2.Controls.Add(Me.TabControlPanel5)
        Me.TabControl2.Controls.Add(Me.TabControlPanel12)
        Me.TabControl2.Controls.Add(Me.TabControlPanel15)
        Me.TabControl2.Controls.Add(Me.TabControlPanel13)
        Me.TabControl2.Controls.Add(Me.TabControlPanel11)
        Me.TabControl2.Controls.Add(Me.TabControlPanel14)
        Me.TabControl2.Controls.Add(Me.TabControlPanel10)
        Me.TabControl2.Controls.Add(Me.TabControlPanel6)
        Me.TabControl2.Controls.Add(Me.TabControlPanel9)
        Me.TabControl2.Controls.Add(Me.TabControlPanel7)
        Me.TabControl2.Controls.Add(Me.TabControlPanel8)
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl2.Location = New System.Drawing.Point(1, 1)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedTabFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.TabControl2.SelectedTabIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(798, 575)
        Me.TabControl2.Style = DevComponents.DotNetBar.eTabStripStyle.Office2010BackstageBlue
        Me.TabControl2.TabIndex = 3
        Me.TabControl2.TabLayoutType = DevComponents.DotNetBar.eTabLayoutType.MultilineWithNavigationBox
        Me.TabControl2.Tabs.Add(Me.TabItem5)
        Me.TabControl2.Tabs.Add(Me.TabItem6)
        Me.TabControl2.Tabs.Add(Me.TabItem7)
        Me.TabControl2.Tabs.Add(Me.TabItem8)
        Me.TabControl2.Tabs.Add(Me.TabItem9)
        Me.TabControl2.Tabs.Add(Me.TabItem10)
        Me.TabControl2.Tabs.Add(Me.TabItem13)
        Me.TabControl2.Tabs.Add(Me.TabItem14)
        Me.TabControl2.Tabs.Add(Me.TabItem15)
        Me.TabControl2.Tabs.Add(Me.TabItem11)
        Me.TabControl2.Tabs.Add(Me.TabItem12)
        Me.TabControl2.Tabs.Add(Me.TabItem16)
        '
        'TabControlPanel16
        '
        Me.TabControlPanel16.Controls.Add(Me.btnTR_FrmSelectBankBillContrast_3)
        Me.TabControlPanel16.Controls.Add(Me.btnTR_FrmSelectBankBill)
        Me.TabControlPanel16.Controls.Add(Me.btnTR_FrmSelectBankBillContrast_2)
        Me.TabControlPanel16.Controls.Add(Me.btnTR_FrmSelectBankBillContrast)
        Me.TabControlPanel16.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel16.Location = New System.Drawing.Point(0, 45)
        Me.TabControlPanel16.Name = "TabControlPanel16"
        Me.TabControlPanel16.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel16.Size = New System.Drawing.Size(798, 530)
        Me.TabControlPanel16.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel16.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.TabControlPanel16.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel16.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.TabControlPanel16.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
                    Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel16.Style.GradientAngle = 90
        Me.TabControlPanel16.TabIndex = 12
        Me.TabControlPanel16.TabItem = Me.TabItem16
        '
        'btnTR_FrmSelectBankBill
        '
        Me.btnTR_FrmSelectBankBill.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmSelectBankBill.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmSelectBankBill.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmSelectBankBill.Location = New System.Drawing.Point(507, 4)
        Me.btnTR_FrmSelectBankBill.Name = "btnTR_FrmSelectBankBill"
        Me.btnTR_FrmSelectBankBill.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmSelectBankBill.TabIndex = 8
        Me.btnTR_FrmSelectBankBill.Text = "صورتحساب بانک"
        '
        'btnTR_FrmSelectBankBillContrast_2
        '
        Me.btnTR_FrmSelectBankBillContrast_2.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmSelectBankBillContrast_2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmSelectBankBillContrast_2.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmSelectBankBillContrast_2.Location = New System.Drawing.Point(507, 62)
        Me.btnTR_FrmSelectBankBillContrast_2.Name = "btnTR_FrmSelectBankBillContrast_2"
        Me.btnTR_FrmSelectBankBillContrast_2.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmSelectBankBillContrast_2.TabIndex = 9
        Me.btnTR_FrmSelectBankBillContrast_2.Text = "ویرایش مغایرت گیری - از سمت خزانه"
        '
        'btnTR_FrmSelectBankBillContrast
        '
        Me.btnTR_FrmSelectBankBillContrast.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmSelectBankBillContrast.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmSelectBankBillContrast.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmSelectBankBillContrast.Location = New System.Drawing.Point(507, 33)
        Me.btnTR_FrmSelectBankBillContrast.Name = "btnTR_FrmSelectBankBillContrast"
        Me.btnTR_FrmSelectBankBillContrast.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmSelectBankBillContrast.TabIndex = 9
        Me.btnTR_FrmSelectBankBillContrast.Text = "مغایرت گیری بانک و خزانه"
        '
        'TabItem16
        '
        Me.TabItem16.AttachedControl = Me.TabControlPanel16
        Me.TabItem16.Name = "TabItem16"
        Me.TabItem16.Text = "مغایرت بانک و خزانه"
        '
        'TabControlPanel5
        '
        Me.TabControlPanel5.Controls.Add(Me.btnTR_FrmNewChequePayD_2)
        Me.TabControlPanel5.Controls.Add(Me.btnTR_FrmNewChequePayD_4)
        Me.TabControlPanel5.Controls.Add(Me.btnTR_FrmNewChequePayD_3)
        Me.TabControlPanel5.Controls.Add(Me.btnTR_FrmNewChequePayH)
        Me.TabControlPanel5.Controls.Add(Me.btnTR_FrmNewChequePayD_1)
        Me.TabControlPanel5.Controls.Add(Me.btnTR_FrmSelectChequePayH)
        Me.TabControlPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel5.Location = New System.Drawing.Point(0, 45)
        Me.TabControlPanel5.Name = "TabControlPanel5"
        Me.TabControlPanel5.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel5.Size = New System.Drawing.Size(798, 530)
        Me.TabControlPanel5.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel5.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.TabControlPanel5.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel5.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.TabControlPanel5.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
                    Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel5.Style.GradientAngle = 90
        Me.TabControlPanel5.TabIndex = 1
        Me.TabControlPanel5.TabItem = Me.TabItem5
        '
        'btnTR_FrmNewChequePayD_2
        '
        Me.btnTR_FrmNewChequePayD_2.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmNewChequePayD_2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmNewChequePayD_2.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmNewChequePayD_2.Location = New System.Drawing.Point(507, 91)
        Me.btnTR_FrmNewChequePayD_2.Name = "btnTR_FrmNewChequePayD_2"
        Me.btnTR_FrmNewChequePayD_2.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmNewChequePayD_2.TabIndex = 3
        Me.btnTR_FrmNewChequePayD_2.Text = "استرداد چکهای پرداختی"
        '
        'btnTR_FrmNewChequePayD_4
        '
        Me.btnTR_FrmNewChequePayD_4.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmNewChequePayD_4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmNewChequePayD_4.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmNewChequePayD_4.Location = New System.Drawing.Point(507, 149)
        Me.btnTR_FrmNewChequePayD_4.Name = "btnTR_FrmNewChequePayD_4"
        Me.btnTR_FrmNewChequePayD_4.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmNewChequePayD_4.TabIndex = 5
        Me.btnTR_FrmNewChequePayD_4.Text = "ابطال چکهای پرداختی استرداد شده"
        '
        'btnTR_FrmNewChequePayD_3
        '
        Me.btnTR_FrmNewChequePayD_3.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmNewChequePayD_3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmNewChequePayD_3.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmNewChequePayD_3.Location = New System.Drawing.Point(507, 120)
        Me.btnTR_FrmNewChequePayD_3.Name = "btnTR_FrmNewChequePayD_3"
        Me.btnTR_FrmNewChequePayD_3.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmNewChequePayD_3.TabIndex = 4
        Me.btnTR_FrmNewChequePayD_3.Text = "واگذاری چکهای پرداختی استرداد شده"
        '
        'btnTR_FrmNewChequePayH
        '
        Me.btnTR_FrmNewChequePayH.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmNewChequePayH.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmNewChequePayH.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmNewChequePayH.Location = New System.Drawing.Point(507, 4)
        Me.btnTR_FrmNewChequePayH.Name = "btnTR_FrmNewChequePayH"
        Me.btnTR_FrmNewChequePayH.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmNewChequePayH.TabIndex = 0
        Me.btnTR_FrmNewChequePayH.Text = "افزودن چک پرداختی"
        '
        'btnTR_FrmNewChequePayD_1
        '
        Me.btnTR_FrmNewChequePayD_1.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmNewChequePayD_1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmNewChequePayD_1.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmNewChequePayD_1.Location = New System.Drawing.Point(507, 62)
        Me.btnTR_FrmNewChequePayD_1.Name = "btnTR_FrmNewChequePayD_1"
        Me.btnTR_FrmNewChequePayD_1.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmNewChequePayD_1.TabIndex = 2
        Me.btnTR_FrmNewChequePayD_1.Text = "پاس کردن چکهای پرداختی"
        '
        'btnTR_FrmSelectChequePayH
        '
        Me.btnTR_FrmSelectChequePayH.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmSelectChequePayH.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmSelectChequePayH.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmSelectChequePayH.Location = New System.Drawing.Point(507, 33)
        Me.btnTR_FrmSelectChequePayH.Name = "btnTR_FrmSelectChequePayH"
        Me.btnTR_FrmSelectChequePayH.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmSelectChequePayH.TabIndex = 1
        Me.btnTR_FrmSelectChequePayH.Text = "ویرایش چک پرداختی"
        '
        'TabItem5
        '
        Me.TabItem5.AttachedControl = Me.TabControlPanel5
        Me.TabItem5.Name = "TabItem5"
        Me.TabItem5.Text = "چکهای پرداختی"
        '
        'TabControlPanel12
        '
        Me.TabControlPanel12.Controls.Add(Me.btnTR_FrmNewRecPayH_Rec)
        Me.TabControlPanel12.Controls.Add(Me.btnTR_FrmSelectRecPayH_Rec)
        Me.TabControlPanel12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel12.Location = New System.Drawing.Point(0, 45)
        Me.TabControlPanel12.Name = "TabControlPanel12"
        Me.TabControlPanel12.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel12.Size = New System.Drawing.Size(798, 530)
        Me.TabControlPanel12.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel12.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.TabControlPanel12.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel12.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.TabControlPanel12.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
                    Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel12.Style.GradientAngle = 90
        Me.TabControlPanel12.TabIndex = 8
        Me.TabControlPanel12.TabItem = Me.TabItem12
        '
        'btnTR_FrmNewRecPayH_Rec
        '
        Me.btnTR_FrmNewRecPayH_Rec.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmNewRecPayH_Rec.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmNewRecPayH_Rec.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmNewRecPayH_Rec.Location = New System.Drawing.Point(507, 4)
        Me.btnTR_FrmNewRecPayH_Rec.Name = "btnTR_FrmNewRecPayH_Rec"
        Me.btnTR_FrmNewRecPayH_Rec.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmNewRecPayH_Rec.TabIndex = 6
        Me.btnTR_FrmNewRecPayH_Rec.Text = "افزودن رسید دریافت"
        '
        'btnTR_FrmSelectRecPayH_Rec
        '
        Me.btnTR_FrmSelectRecPayH_Rec.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmSelectRecPayH_Rec.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmSelectRecPayH_Rec.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmSelectRecPayH_Rec.Location = New System.Drawing.Point(507, 33)
        Me.btnTR_FrmSelectRecPayH_Rec.Name = "btnTR_FrmSelectRecPayH_Rec"
        Me.btnTR_FrmSelectRecPayH_Rec.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmSelectRecPayH_Rec.TabIndex = 7
        Me.btnTR_FrmSelectRecPayH_Rec.Text = "ویرایش رسید دریافت"
        '
        'TabItem12
        '
        Me.TabItem12.AttachedControl = Me.TabControlPanel12
        Me.TabItem12.Name = "TabItem12"
        Me.TabItem12.Text = "رسیدهای دریافت"
        '
        'TabControlPanel15
        '
        Me.TabControlPanel15.Controls.Add(Me.btnTR_FrmNewBankTransaction_2_Pay)
        Me.TabControlPanel15.Controls.Add(Me.btnTR_FrmSelectBankTransaction_2_Pay)
        Me.TabControlPanel15.Controls.Add(Me.btnTR_FrmNewBankTransaction_2_Rec)
        Me.TabControlPanel15.Controls.Add(Me.btnTR_FrmSelectBankTransaction_2_Rec)
        Me.TabControlPanel15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel15.Location = New System.Drawing.Point(0, 45)
        Me.TabControlPanel15.Name = "TabControlPanel15"
        Me.TabControlPanel15.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel15.Size = New System.Drawing.Size(798, 530)
        Me.TabControlPanel15.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel15.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.TabControlPanel15.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel15.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.TabControlPanel15.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
                    Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel15.Style.GradientAngle = 90
        Me.TabControlPanel15.TabIndex = 11
        Me.TabControlPanel15.TabItem = Me.TabItem15
        '
        'btnTR_FrmNewBankTransaction_2_Pay
        '
        Me.btnTR_FrmNewBankTransaction_2_Pay.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmNewBankTransaction_2_Pay.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmNewBankTransaction_2_Pay.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmNewBankTransaction_2_Pay.Location = New System.Drawing.Point(507, 65)
        Me.btnTR_FrmNewBankTransaction_2_Pay.Name = "btnTR_FrmNewBankTransaction_2_Pay"
        Me.btnTR_FrmNewBankTransaction_2_Pay.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmNewBankTransaction_2_Pay.TabIndex = 14
        Me.btnTR_FrmNewBankTransaction_2_Pay.Text = "افزودن برداشت از حساب بانکی"
        '
        'btnTR_FrmSelectBankTransaction_2_Pay
        '
        Me.btnTR_FrmSelectBankTransaction_2_Pay.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmSelectBankTransaction_2_Pay.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmSelectBankTransaction_2_Pay.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmSelectBankTransaction_2_Pay.Location = New System.Drawing.Point(507, 94)
        Me.btnTR_FrmSelectBankTransaction_2_Pay.Name = "btnTR_FrmSelectBankTransaction_2_Pay"
        Me.btnTR_FrmSelectBankTransaction_2_Pay.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmSelectBankTransaction_2_Pay.TabIndex = 15
        Me.btnTR_FrmSelectBankTransaction_2_Pay.Text = "ویرایش برداشتها از حساب بانکی"
        '
        'btnTR_FrmNewBankTransaction_2_Rec
        '
        Me.btnTR_FrmNewBankTransaction_2_Rec.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmNewBankTransaction_2_Rec.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmNewBankTransaction_2_Rec.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmNewBankTransaction_2_Rec.Location = New System.Drawing.Point(507, 7)
        Me.btnTR_FrmNewBankTransaction_2_Rec.Name = "btnTR_FrmNewBankTransaction_2_Rec"
        Me.btnTR_FrmNewBankTransaction_2_Rec.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmNewBankTransaction_2_Rec.TabIndex = 12
        Me.btnTR_FrmNewBankTransaction_2_Rec.Text = "افزودن واریز به حساب بانکی"
        '
        'btnTR_FrmSelectBankTransaction_2_Rec
        '
        Me.btnTR_FrmSelectBankTransaction_2_Rec.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmSelectBankTransaction_2_Rec.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmSelectBankTransaction_2_Rec.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmSelectBankTransaction_2_Rec.Location = New System.Drawing.Point(507, 36)
        Me.btnTR_FrmSelectBankTransaction_2_Rec.Name = "btnTR_FrmSelectBankTransaction_2_Rec"
        Me.btnTR_FrmSelectBankTransaction_2_Rec.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmSelectBankTransaction_2_Rec.TabIndex = 13
        Me.btnTR_FrmSelectBankTransaction_2_Rec.Text = "ویرایش واریزیها به حساب بانکی"
        '
        'TabItem15
        '
        Me.TabItem15.AttachedControl = Me.TabControlPanel15
        Me.TabItem15.Name = "TabItem15"
        Me.TabItem15.Text = "واریز به و برداشت از بانک"
        '
        'TabControlPanel13
        '
        Me.TabControlPanel13.Controls.Add(Me.btnTR_FrmNewBankToBank)
        Me.TabControlPanel13.Controls.Add(Me.btnTR_FrmSelectBankToBank)
        Me.TabControlPanel13.Controls.Add(Me.btnTR_FrmNewCofferToCoffer)
        Me.TabControlPanel13.Controls.Add(Me.btnTR_FrmSelectCofferToCoffer)
        Me.TabControlPanel13.Controls.Add(Me.btnTR_FrmNewBankTransaction_Pay)
        Me.TabControlPanel13.Controls.Add(Me.btnTR_FrmSelectBankTransaction_Pay)
        Me.TabControlPanel13.Controls.Add(Me.btnTR_FrmNewBankTransaction_Rec)
        Me.TabControlPanel13.Controls.Add(Me.btnTR_FrmSelectBankTransaction_Rec)
        Me.TabControlPanel13.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel13.Location = New System.Drawing.Point(0, 45)
        Me.TabControlPanel13.Name = "TabControlPanel13"
        Me.TabControlPanel13.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel13.Size = New System.Drawing.Size(798, 530)
        Me.TabControlPanel13.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel13.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.TabControlPanel13.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel13.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.TabControlPanel13.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
                    Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel13.Style.GradientAngle = 90
        Me.TabControlPanel13.TabIndex = 9
        Me.TabControlPanel13.TabItem = Me.TabItem13
        '
        'btnTR_FrmNewBankToBank
        '
        Me.btnTR_FrmNewBankToBank.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmNewBankToBank.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmNewBankToBank.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmNewBankToBank.Location = New System.Drawing.Point(507, 178)
        Me.btnTR_FrmNewBankToBank.Name = "btnTR_FrmNewBankToBank"
        Me.btnTR_FrmNewBankToBank.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmNewBankToBank.TabIndex = 14
        Me.btnTR_FrmNewBankToBank.Text = "افزودن انتقال وجه بین بانکها"
        '
        'btnTR_FrmSelectBankToBank
        '
        Me.btnTR_FrmSelectBankToBank.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmSelectBankToBank.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmSelectBankToBank.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmSelectBankToBank.Location = New System.Drawing.Point(507, 207)
        Me.btnTR_FrmSelectBankToBank.Name = "btnTR_FrmSelectBankToBank"
        Me.btnTR_FrmSelectBankToBank.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmSelectBankToBank.TabIndex = 15
        Me.btnTR_FrmSelectBankToBank.Text = "ویرایش انتقال وجه بین بانکها"
        '
        'btnTR_FrmNewCofferToCoffer
        '
        Me.btnTR_FrmNewCofferToCoffer.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmNewCofferToCoffer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmNewCofferToCoffer.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmNewCofferToCoffer.Location = New System.Drawing.Point(507, 120)
        Me.btnTR_FrmNewCofferToCoffer.Name = "btnTR_FrmNewCofferToCoffer"
        Me.btnTR_FrmNewCofferToCoffer.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmNewCofferToCoffer.TabIndex = 12
        Me.btnTR_FrmNewCofferToCoffer.Text = "افزودن انتقال وجه بین صندوقها"
        '
        'btnTR_FrmSelectCofferToCoffer
        '
        Me.btnTR_FrmSelectCofferToCoffer.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmSelectCofferToCoffer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmSelectCofferToCoffer.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmSelectCofferToCoffer.Location = New System.Drawing.Point(507, 149)
        Me.btnTR_FrmSelectCofferToCoffer.Name = "btnTR_FrmSelectCofferToCoffer"
        Me.btnTR_FrmSelectCofferToCoffer.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmSelectCofferToCoffer.TabIndex = 13
        Me.btnTR_FrmSelectCofferToCoffer.Text = "ویرایش انتقال وجه بین صندوقها"
        '
        'btnTR_FrmNewBankTransaction_Pay
        '
        Me.btnTR_FrmNewBankTransaction_Pay.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmNewBankTransaction_Pay.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmNewBankTransaction_Pay.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmNewBankTransaction_Pay.Location = New System.Drawing.Point(507, 62)
        Me.btnTR_FrmNewBankTransaction_Pay.Name = "btnTR_FrmNewBankTransaction_Pay"
        Me.btnTR_FrmNewBankTransaction_Pay.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmNewBankTransaction_Pay.TabIndex = 10
        Me.btnTR_FrmNewBankTransaction_Pay.Text = "افزودن برداشت از حساب بانکی"
        '
        'btnTR_FrmSelectBankTransaction_Pay
        '
        Me.btnTR_FrmSelectBankTransaction_Pay.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmSelectBankTransaction_Pay.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmSelectBankTransaction_Pay.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmSelectBankTransaction_Pay.Location = New System.Drawing.Point(507, 91)
        Me.btnTR_FrmSelectBankTransaction_Pay.Name = "btnTR_FrmSelectBankTransaction_Pay"
        Me.btnTR_FrmSelectBankTransaction_Pay.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmSelectBankTransaction_Pay.TabIndex = 11
        Me.btnTR_FrmSelectBankTransaction_Pay.Text = "ویرایش برداشتها از حساب بانکی"
        '
        'btnTR_FrmNewBankTransaction_Rec
        '
        Me.btnTR_FrmNewBankTransaction_Rec.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmNewBankTransaction_Rec.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmNewBankTransaction_Rec.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmNewBankTransaction_Rec.Location = New System.Drawing.Point(507, 4)
        Me.btnTR_FrmNewBankTransaction_Rec.Name = "btnTR_FrmNewBankTransaction_Rec"
        Me.btnTR_FrmNewBankTransaction_Rec.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmNewBankTransaction_Rec.TabIndex = 8
        Me.btnTR_FrmNewBankTransaction_Rec.Text = "افزودن واریز به حساب بانکی"
        '
        'btnTR_FrmSelectBankTransaction_Rec
        '
        Me.btnTR_FrmSelectBankTransaction_Rec.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmSelectBankTransaction_Rec.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmSelectBankTransaction_Rec.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmSelectBankTransaction_Rec.Location = New System.Drawing.Point(507, 33)
        Me.btnTR_FrmSelectBankTransaction_Rec.Name = "btnTR_FrmSelectBankTransaction_Rec"
        Me.btnTR_FrmSelectBankTransaction_Rec.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmSelectBankTransaction_Rec.TabIndex = 9
        Me.btnTR_FrmSelectBankTransaction_Rec.Text = "ویرایش واریزیها به حساب بانکی"
        '
        'TabItem13
        '
        Me.TabItem13.AttachedControl = Me.TabControlPanel13
        Me.TabItem13.Name = "TabItem13"
        Me.TabItem13.Text = "انتقال وجه بین بانک و صندوق"
        '
        'TabControlPanel11
        '
        Me.TabControlPanel11.Controls.Add(Me.btnTR_FrmNewRecPayH_Pay)
        Me.TabControlPanel11.Controls.Add(Me.btnTR_FrmSelectRecPayH_Pay)
        Me.TabControlPanel11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel11.Location = New System.Drawing.Point(0, 45)
        Me.TabControlPanel11.Name = "TabControlPanel11"
        Me.TabControlPanel11.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel11.Size = New System.Drawing.Size(798, 530)
        Me.TabControlPanel11.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel11.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.TabControlPanel11.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel11.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.TabControlPanel11.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
                    Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel11.Style.GradientAngle = 90
        Me.TabControlPanel11.TabIndex = 7
        Me.TabControlPanel11.TabItem = Me.TabItem11
        '
        'btnTR_FrmNewRecPayH_Pay
        '
        Me.btnTR_FrmNewRecPayH_Pay.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmNewRecPayH_Pay.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmNewRecPayH_Pay.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmNewRecPayH_Pay.Location = New System.Drawing.Point(507, 4)
        Me.btnTR_FrmNewRecPayH_Pay.Name = "btnTR_FrmNewRecPayH_Pay"
        Me.btnTR_FrmNewRecPayH_Pay.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmNewRecPayH_Pay.TabIndex = 4
        Me.btnTR_FrmNewRecPayH_Pay.Text = "افزودن اعلامیه پرداخت"
        '
        'btnTR_FrmSelectRecPayH_Pay
        '
        Me.btnTR_FrmSelectRecPayH_Pay.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmSelectRecPayH_Pay.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmSelectRecPayH_Pay.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmSelectRecPayH_Pay.Location = New System.Drawing.Point(507, 33)
        Me.btnTR_FrmSelectRecPayH_Pay.Name = "btnTR_FrmSelectRecPayH_Pay"
        Me.btnTR_FrmSelectRecPayH_Pay.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmSelectRecPayH_Pay.TabIndex = 5
        Me.btnTR_FrmSelectRecPayH_Pay.Text = "ویرایش اعلامیه پرداخت"
        '
        'TabItem11
        '
        Me.TabItem11.AttachedControl = Me.TabControlPanel11
        Me.TabItem11.Name = "TabItem11"
        Me.TabItem11.Text = "اعلامیه های پرداخت"
        '
        'TabControlPanel14
        '
        Me.TabControlPanel14.Controls.Add(Me.btnTR_FrmNewDraft)
        Me.TabControlPanel14.Controls.Add(Me.btnTR_FrmSelectDraft)
        Me.TabControlPanel14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel14.Location = New System.Drawing.Point(0, 45)
        Me.TabControlPanel14.Name = "TabControlPanel14"
        Me.TabControlPanel14.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel14.Size = New System.Drawing.Size(798, 530)
        Me.TabControlPanel14.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel14.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.TabControlPanel14.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel14.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.TabControlPanel14.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
                    Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel14.Style.GradientAngle = 90
        Me.TabControlPanel14.TabIndex = 10
        Me.TabControlPanel14.TabItem = Me.TabItem14
        '
        'btnTR_FrmNewDraft
        '
        Me.btnTR_FrmNewDraft.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmNewDraft.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmNewDraft.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmNewDraft.Location = New System.Drawing.Point(507, 4)
        Me.btnTR_FrmNewDraft.Name = "btnTR_FrmNewDraft"
        Me.btnTR_FrmNewDraft.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmNewDraft.TabIndex = 8
        Me.btnTR_FrmNewDraft.Text = "افزودن حواله واریزی"
        '
        'btnTR_FrmSelectDraft
        '
        Me.btnTR_FrmSelectDraft.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmSelectDraft.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmSelectDraft.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmSelectDraft.Location = New System.Drawing.Point(507, 33)
        Me.btnTR_FrmSelectDraft.Name = "btnTR_FrmSelectDraft"
        Me.btnTR_FrmSelectDraft.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmSelectDraft.TabIndex = 9
        Me.btnTR_FrmSelectDraft.Text = "ویرایش حواله واریزی"
        '
        'TabItem14
        '
        Me.TabItem14.AttachedControl = Me.TabControlPanel14
        Me.TabItem14.Name = "TabItem14"
        Me.TabItem14.Text = "حواله های واریزی بانک"
        '
        'TabControlPanel10
        '
        Me.TabControlPanel10.Controls.Add(Me.btnTR_FrmNewCash_Rec)
        Me.TabControlPanel10.Controls.Add(Me.btnTR_FrmSelectCash_Rec)
        Me.TabControlPanel10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel10.Location = New System.Drawing.Point(0, 45)
        Me.TabControlPanel10.Name = "TabControlPanel10"
        Me.TabControlPanel10.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel10.Size = New System.Drawing.Size(798, 530)
        Me.TabControlPanel10.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel10.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.TabControlPanel10.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel10.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.TabControlPanel10.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
                    Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel10.Style.GradientAngle = 90
        Me.TabControlPanel10.TabIndex = 6
        Me.TabControlPanel10.TabItem = Me.TabItem10
        '
        'btnTR_FrmNewCash_Rec
        '
        Me.btnTR_FrmNewCash_Rec.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmNewCash_Rec.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmNewCash_Rec.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmNewCash_Rec.Location = New System.Drawing.Point(504, 4)
        Me.btnTR_FrmNewCash_Rec.Name = "btnTR_FrmNewCash_Rec"
        Me.btnTR_FrmNewCash_Rec.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmNewCash_Rec.TabIndex = 4
        Me.btnTR_FrmNewCash_Rec.Text = "افزودن دریافت نقدی"
        '
        'btnTR_FrmSelectCash_Rec
        '
        Me.btnTR_FrmSelectCash_Rec.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmSelectCash_Rec.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmSelectCash_Rec.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmSelectCash_Rec.Location = New System.Drawing.Point(504, 33)
        Me.btnTR_FrmSelectCash_Rec.Name = "btnTR_FrmSelectCash_Rec"
        Me.btnTR_FrmSelectCash_Rec.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmSelectCash_Rec.TabIndex = 5
        Me.btnTR_FrmSelectCash_Rec.Text = "ویرایش دریافت نقدی"
        '
        'TabItem10
        '
        Me.TabItem10.AttachedControl = Me.TabControlPanel10
        Me.TabItem10.Name = "TabItem10"
        Me.TabItem10.Text = "دریافتهای نقدی"
        '
        'TabControlPanel6
        '
        Me.TabControlPanel6.Controls.Add(Me.btnTR_FrmNewChequeRecD_8)
        Me.TabControlPanel6.Controls.Add(Me.btnTR_FrmNewChequeRecD_9)
        Me.TabControlPanel6.Controls.Add(Me.btnTR_FrmNewChequeRecD_5)
        Me.TabControlPanel6.Controls.Add(Me.btnTR_FrmNewChequeRecD_7)
        Me.TabControlPanel6.Controls.Add(Me.btnTR_FrmNewChequeRecD_6)
        Me.TabControlPanel6.Controls.Add(Me.btnTR_FrmNewChequeRecD_2)
        Me.TabControlPanel6.Controls.Add(Me.btnTR_FrmNewChequeRecD_4)
        Me.TabControlPanel6.Controls.Add(Me.btnTR_FrmNewChequeRecD_3)
        Me.TabControlPanel6.Controls.Add(Me.btnTR_FrmNewChequeRecH)
        Me.TabControlPanel6.Controls.Add(Me.btnTR_FrmNewChequeRecD_1)
        Me.TabControlPanel6.Controls.Add(Me.btnTR_FrmSelectChequeRecH)
        Me.TabControlPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel6.Location = New System.Drawing.Point(0, 45)
        Me.TabControlPanel6.Name = "TabControlPanel6"
        Me.TabControlPanel6.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel6.Size = New System.Drawing.Size(798, 530)
        Me.TabControlPanel6.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel6.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.TabControlPanel6.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel6.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.TabControlPanel6.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
                    Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel6.Style.GradientAngle = 90
        Me.TabControlPanel6.TabIndex = 2
        Me.TabControlPanel6.TabItem = Me.TabItem6
        '
        'btnTR_FrmNewChequeRecD_8
        '
        Me.btnTR_FrmNewChequeRecD_8.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmNewChequeRecD_8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmNewChequeRecD_8.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmNewChequeRecD_8.Location = New System.Drawing.Point(507, 265)
        Me.btnTR_FrmNewChequeRecD_8.Name = "btnTR_FrmNewChequeRecD_8"
        Me.btnTR_FrmNewChequeRecD_8.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmNewChequeRecD_8.TabIndex = 15
        Me.btnTR_FrmNewChequeRecD_8.Text = "عودت دادن چکهای دریافتی"
        '
        'btnTR_FrmNewChequeRecD_9
        '
        Me.btnTR_FrmNewChequeRecD_9.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmNewChequeRecD_9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmNewChequeRecD_9.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmNewChequeRecD_9.Location = New System.Drawing.Point(507, 294)
        Me.btnTR_FrmNewChequeRecD_9.Name = "btnTR_FrmNewChequeRecD_9"
        Me.btnTR_FrmNewChequeRecD_9.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmNewChequeRecD_9.TabIndex = 16
        Me.btnTR_FrmNewChequeRecD_9.Text = "سوخت شدن چکهای دریافتی"
        '
        'btnTR_FrmNewChequeRecD_5
        '
        Me.btnTR_FrmNewChequeRecD_5.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmNewChequeRecD_5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmNewChequeRecD_5.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmNewChequeRecD_5.Location = New System.Drawing.Point(507, 178)
        Me.btnTR_FrmNewChequeRecD_5.Name = "btnTR_FrmNewChequeRecD_5"
        Me.btnTR_FrmNewChequeRecD_5.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmNewChequeRecD_5.TabIndex = 12
        Me.btnTR_FrmNewChequeRecD_5.Text = "استرداد چکهای دریافتی واگذار شده"
        '
        'btnTR_FrmNewChequeRecD_7
        '
        Me.btnTR_FrmNewChequeRecD_7.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmNewChequeRecD_7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmNewChequeRecD_7.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmNewChequeRecD_7.Location = New System.Drawing.Point(507, 236)
        Me.btnTR_FrmNewChequeRecD_7.Name = "btnTR_FrmNewChequeRecD_7"
        Me.btnTR_FrmNewChequeRecD_7.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmNewChequeRecD_7.TabIndex = 14
        Me.btnTR_FrmNewChequeRecD_7.Text = "اعلام وصول چکهای دریافتی به حساب خوابانده شده"
        '
        'btnTR_FrmNewChequeRecD_6
        '
        Me.btnTR_FrmNewChequeRecD_6.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmNewChequeRecD_6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmNewChequeRecD_6.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmNewChequeRecD_6.Location = New System.Drawing.Point(507, 207)
        Me.btnTR_FrmNewChequeRecD_6.Name = "btnTR_FrmNewChequeRecD_6"
        Me.btnTR_FrmNewChequeRecD_6.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmNewChequeRecD_6.TabIndex = 13
        Me.btnTR_FrmNewChequeRecD_6.Text = "برگشت زدن چکهای دریافتی به حساب خوابانده شده"
        '
        'btnTR_FrmNewChequeRecD_2
        '
        Me.btnTR_FrmNewChequeRecD_2.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmNewChequeRecD_2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmNewChequeRecD_2.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmNewChequeRecD_2.Location = New System.Drawing.Point(507, 91)
        Me.btnTR_FrmNewChequeRecD_2.Name = "btnTR_FrmNewChequeRecD_2"
        Me.btnTR_FrmNewChequeRecD_2.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmNewChequeRecD_2.TabIndex = 9
        Me.btnTR_FrmNewChequeRecD_2.Text = "برگشت زدن چکهای دریافتی"
        '
        'btnTR_FrmNewChequeRecD_4
        '
        Me.btnTR_FrmNewChequeRecD_4.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmNewChequeRecD_4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmNewChequeRecD_4.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmNewChequeRecD_4.Location = New System.Drawing.Point(507, 149)
        Me.btnTR_FrmNewChequeRecD_4.Name = "btnTR_FrmNewChequeRecD_4"
        Me.btnTR_FrmNewChequeRecD_4.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmNewChequeRecD_4.TabIndex = 11
        Me.btnTR_FrmNewChequeRecD_4.Text = "به حساب خواباندن چکهای دریافتی"
        '
        'btnTR_FrmNewChequeRecD_3
        '
        Me.btnTR_FrmNewChequeRecD_3.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmNewChequeRecD_3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmNewChequeRecD_3.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmNewChequeRecD_3.Location = New System.Drawing.Point(507, 120)
        Me.btnTR_FrmNewChequeRecD_3.Name = "btnTR_FrmNewChequeRecD_3"
        Me.btnTR_FrmNewChequeRecD_3.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmNewChequeRecD_3.TabIndex = 10
        Me.btnTR_FrmNewChequeRecD_3.Text = "واگذار کردن چکهای دریافتی - خرج کردن"
        '
        'btnTR_FrmNewChequeRecH
        '
        Me.btnTR_FrmNewChequeRecH.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmNewChequeRecH.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmNewChequeRecH.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmNewChequeRecH.Location = New System.Drawing.Point(507, 4)
        Me.btnTR_FrmNewChequeRecH.Name = "btnTR_FrmNewChequeRecH"
        Me.btnTR_FrmNewChequeRecH.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmNewChequeRecH.TabIndex = 6
        Me.btnTR_FrmNewChequeRecH.Text = "افزودن چک دریافتی"
        '
        'btnTR_FrmNewChequeRecD_1
        '
        Me.btnTR_FrmNewChequeRecD_1.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmNewChequeRecD_1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmNewChequeRecD_1.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmNewChequeRecD_1.Location = New System.Drawing.Point(507, 62)
        Me.btnTR_FrmNewChequeRecD_1.Name = "btnTR_FrmNewChequeRecD_1"
        Me.btnTR_FrmNewChequeRecD_1.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmNewChequeRecD_1.TabIndex = 8
        Me.btnTR_FrmNewChequeRecD_1.Text = "وصول کردن چکهای دریافتی - نقد کردن"
        '
        'btnTR_FrmSelectChequeRecH
        '
        Me.btnTR_FrmSelectChequeRecH.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmSelectChequeRecH.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmSelectChequeRecH.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmSelectChequeRecH.Location = New System.Drawing.Point(507, 33)
        Me.btnTR_FrmSelectChequeRecH.Name = "btnTR_FrmSelectChequeRecH"
        Me.btnTR_FrmSelectChequeRecH.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmSelectChequeRecH.TabIndex = 7
        Me.btnTR_FrmSelectChequeRecH.Text = "ویرایش چک دریافتی"
        '
        'TabItem6
        '
        Me.TabItem6.AttachedControl = Me.TabControlPanel6
        Me.TabItem6.Name = "TabItem6"
        Me.TabItem6.Text = "چکهای دریافتی"
        '
        'TabControlPanel9
        '
        Me.TabControlPanel9.Controls.Add(Me.btnTR_FrmNewCash_Pay)
        Me.TabControlPanel9.Controls.Add(Me.btnTR_FrmSelectCash_Pay)
        Me.TabControlPanel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel9.Location = New System.Drawing.Point(0, 45)
        Me.TabControlPanel9.Name = "TabControlPanel9"
        Me.TabControlPanel9.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel9.Size = New System.Drawing.Size(798, 530)
        Me.TabControlPanel9.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel9.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.TabControlPanel9.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel9.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.TabControlPanel9.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
                    Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel9.Style.GradientAngle = 90
        Me.TabControlPanel9.TabIndex = 5
        Me.TabControlPanel9.TabItem = Me.TabItem9
        '
        'btnTR_FrmNewCash_Pay
        '
        Me.btnTR_FrmNewCash_Pay.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmNewCash_Pay.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmNewCash_Pay.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmNewCash_Pay.Location = New System.Drawing.Point(507, 4)
        Me.btnTR_FrmNewCash_Pay.Name = "btnTR_FrmNewCash_Pay"
        Me.btnTR_FrmNewCash_Pay.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmNewCash_Pay.TabIndex = 2
        Me.btnTR_FrmNewCash_Pay.Text = "افزودن پرداخت نقدی"
        '
        'btnTR_FrmSelectCash_Pay
        '
        Me.btnTR_FrmSelectCash_Pay.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmSelectCash_Pay.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmSelectCash_Pay.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmSelectCash_Pay.Location = New System.Drawing.Point(507, 33)
        Me.btnTR_FrmSelectCash_Pay.Name = "btnTR_FrmSelectCash_Pay"
        Me.btnTR_FrmSelectCash_Pay.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmSelectCash_Pay.TabIndex = 3
        Me.btnTR_FrmSelectCash_Pay.Text = "ویرایش پرداخت نقدی"
        '
        'TabItem9
        '
        Me.TabItem9.AttachedControl = Me.TabControlPanel9
        Me.TabItem9.Name = "TabItem9"
        Me.TabItem9.Text = "پرداختهای نقدی"
        '
        'TabControlPanel7
        '
        Me.TabControlPanel7.Controls.Add(Me.btnTR_FrmSelectSafteH_Pay)
        Me.TabControlPanel7.Controls.Add(Me.btnTR_FrmNewSafteD_1)
        Me.TabControlPanel7.Controls.Add(Me.btnTR_FrmNewSafteH_Pay)
        Me.TabControlPanel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel7.Location = New System.Drawing.Point(0, 45)
        Me.TabControlPanel7.Name = "TabControlPanel7"
        Me.TabControlPanel7.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel7.Size = New System.Drawing.Size(798, 530)
        Me.TabControlPanel7.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel7.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.TabControlPanel7.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel7.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.TabControlPanel7.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
                    Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel7.Style.GradientAngle = 90
        Me.TabControlPanel7.TabIndex = 3
        Me.TabControlPanel7.TabItem = Me.TabItem7
        '
        'btnTR_FrmSelectSafteH_Pay
        '
        Me.btnTR_FrmSelectSafteH_Pay.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmSelectSafteH_Pay.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmSelectSafteH_Pay.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmSelectSafteH_Pay.Location = New System.Drawing.Point(507, 33)
        Me.btnTR_FrmSelectSafteH_Pay.Name = "btnTR_FrmSelectSafteH_Pay"
        Me.btnTR_FrmSelectSafteH_Pay.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmSelectSafteH_Pay.TabIndex = 18
        Me.btnTR_FrmSelectSafteH_Pay.Text = "ویرایش سفته پرداختی"
        '
        'btnTR_FrmNewSafteD_1
        '
        Me.btnTR_FrmNewSafteD_1.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmNewSafteD_1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmNewSafteD_1.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmNewSafteD_1.Location = New System.Drawing.Point(507, 62)
        Me.btnTR_FrmNewSafteD_1.Name = "btnTR_FrmNewSafteD_1"
        Me.btnTR_FrmNewSafteD_1.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmNewSafteD_1.TabIndex = 19
        Me.btnTR_FrmNewSafteD_1.Text = "استرداد سفته های پرداختی"
        '
        'btnTR_FrmNewSafteH_Pay
        '
        Me.btnTR_FrmNewSafteH_Pay.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmNewSafteH_Pay.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmNewSafteH_Pay.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmNewSafteH_Pay.Location = New System.Drawing.Point(507, 4)
        Me.btnTR_FrmNewSafteH_Pay.Name = "btnTR_FrmNewSafteH_Pay"
        Me.btnTR_FrmNewSafteH_Pay.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmNewSafteH_Pay.TabIndex = 17
        Me.btnTR_FrmNewSafteH_Pay.Text = "افزودن سفته پرداختی"
        '
        'TabItem7
        '
        Me.TabItem7.AttachedControl = Me.TabControlPanel7
        Me.TabItem7.Name = "TabItem7"
        Me.TabItem7.Text = "سفته های پرداختی"
        '
        'TabControlPanel8
        '
        Me.TabControlPanel8.Controls.Add(Me.btnTR_FrmSelectSafteH_Rec)
        Me.TabControlPanel8.Controls.Add(Me.btnTR_FrmNewSafteD_2)
        Me.TabControlPanel8.Controls.Add(Me.btnTR_FrmNewSafteH_Rec)
        Me.TabControlPanel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel8.Location = New System.Drawing.Point(0, 45)
        Me.TabControlPanel8.Name = "TabControlPanel8"
        Me.TabControlPanel8.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel8.Size = New System.Drawing.Size(798, 530)
        Me.TabControlPanel8.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel8.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.TabControlPanel8.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel8.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.TabControlPanel8.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
                    Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel8.Style.GradientAngle = 90
        Me.TabControlPanel8.TabIndex = 4
        Me.TabControlPanel8.TabItem = Me.TabItem8
        '
        'btnTR_FrmSelectSafteH_Rec
        '
        Me.btnTR_FrmSelectSafteH_Rec.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmSelectSafteH_Rec.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmSelectSafteH_Rec.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmSelectSafteH_Rec.Location = New System.Drawing.Point(507, 33)
        Me.btnTR_FrmSelectSafteH_Rec.Name = "btnTR_FrmSelectSafteH_Rec"
        Me.btnTR_FrmSelectSafteH_Rec.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmSelectSafteH_Rec.TabIndex = 18
        Me.btnTR_FrmSelectSafteH_Rec.Text = "ویرایش سفته دریافتی"
        '
        'btnTR_FrmNewSafteD_2
        '
        Me.btnTR_FrmNewSafteD_2.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmNewSafteD_2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmNewSafteD_2.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmNewSafteD_2.Location = New System.Drawing.Point(507, 62)
        Me.btnTR_FrmNewSafteD_2.Name = "btnTR_FrmNewSafteD_2"
        Me.btnTR_FrmNewSafteD_2.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmNewSafteD_2.TabIndex = 19
        Me.btnTR_FrmNewSafteD_2.Text = "عودت دادن سفته های دریافتی"
        '
        'btnTR_FrmNewSafteH_Rec
        '
        Me.btnTR_FrmNewSafteH_Rec.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmNewSafteH_Rec.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmNewSafteH_Rec.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmNewSafteH_Rec.Location = New System.Drawing.Point(507, 4)
        Me.btnTR_FrmNewSafteH_Rec.Name = "btnTR_FrmNewSafteH_Rec"
        Me.btnTR_FrmNewSafteH_Rec.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmNewSafteH_Rec.TabIndex = 17
        Me.btnTR_FrmNewSafteH_Rec.Text = "افزودن سفته دریافتی"
        '
        'TabItem8
        '
        Me.TabItem8.AttachedControl = Me.TabControlPanel8
        Me.TabItem8.Name = "TabItem8"
        Me.TabItem8.Text = "سفته های دریافتی"
        '
        'TabItem2
        '
        Me.TabItem2.AttachedControl = Me.TabControlPanel2
        Me.TabItem2.Name = "TabItem2"
        Me.TabItem2.Text = "عملیات برنامه"
        '
        'TabControlPanel1
        '
        Me.TabControlPanel1.Controls.Add(Me.btnTR_FrmSelectBankTransactionType_2)
        Me.TabControlPanel1.Controls.Add(Me.btnTR_FrmSelectBankTransactionType_1)
        Me.TabControlPanel1.Controls.Add(Me.btnTR_FrmSelectBankAccount)
        Me.TabControlPanel1.Controls.Add(Me.btnTR_FrmSelectChequeBook)
        Me.TabControlPanel1.Controls.Add(Me.btnTR_FrmSelectCoffer)
        Me.TabControlPanel1.Controls.Add(Me.btnTR_FrmSelectGuarantyTypeObverse)
        Me.TabControlPanel1.Controls.Add(Me.btnTR_FrmSelectGuarantyType)
        Me.TabControlPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel1.Location = New System.Drawing.Point(0, 23)
        Me.TabControlPanel1.Name = "TabControlPanel1"
        Me.TabControlPanel1.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel1.Size = New System.Drawing.Size(800, 577)
        Me.TabControlPanel1.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel1.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.TabControlPanel1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel1.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.TabControlPanel1.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
                    Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel1.Style.GradientAngle = 90
        Me.TabControlPanel1.TabIndex = 0
        Me.TabControlPanel1.TabItem = Me.TabItem1
        '
        'btnTR_FrmSelectBankTransactionType_2
        '
        Me.btnTR_FrmSelectBankTransactionType_2.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmSelectBankTransactionType_2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmSelectBankTransactionType_2.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmSelectBankTransactionType_2.Location = New System.Drawing.Point(509, 178)
        Me.btnTR_FrmSelectBankTransactionType_2.Name = "btnTR_FrmSelectBankTransactionType_2"
        Me.btnTR_FrmSelectBankTransactionType_2.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmSelectBankTransactionType_2.TabIndex = 6
        Me.btnTR_FrmSelectBankTransactionType_2.Text = "نوع برداشت از بانک"
        '
        'btnTR_FrmSelectBankTransactionType_1
        '
        Me.btnTR_FrmSelectBankTransactionType_1.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmSelectBankTransactionType_1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmSelectBankTransactionType_1.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmSelectBankTransactionType_1.Location = New System.Drawing.Point(509, 149)
        Me.btnTR_FrmSelectBankTransactionType_1.Name = "btnTR_FrmSelectBankTransactionType_1"
        Me.btnTR_FrmSelectBankTransactionType_1.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmSelectBankTransactionType_1.TabIndex = 5
        Me.btnTR_FrmSelectBankTransactionType_1.Text = "نوع واریز به بانک"
        '
        'btnTR_FrmSelectBankAccount
        '
        Me.btnTR_FrmSelectBankAccount.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmSelectBankAccount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmSelectBankAccount.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmSelectBankAccount.Location = New System.Drawing.Point(509, 4)
        Me.btnTR_FrmSelectBankAccount.Name = "btnTR_FrmSelectBankAccount"
        Me.btnTR_FrmSelectBankAccount.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmSelectBankAccount.TabIndex = 0
        Me.btnTR_FrmSelectBankAccount.Text = "حساب بانکی"
        '
        'btnTR_FrmSelectChequeBook
        '
        Me.btnTR_FrmSelectChequeBook.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmSelectChequeBook.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmSelectChequeBook.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmSelectChequeBook.Location = New System.Drawing.Point(509, 33)
        Me.btnTR_FrmSelectChequeBook.Name = "btnTR_FrmSelectChequeBook"
        Me.btnTR_FrmSelectChequeBook.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmSelectChequeBook.TabIndex = 1
        Me.btnTR_FrmSelectChequeBook.Text = "دسته چک"
        '
        'btnTR_FrmSelectCoffer
        '
        Me.btnTR_FrmSelectCoffer.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmSelectCoffer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmSelectCoffer.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmSelectCoffer.Location = New System.Drawing.Point(509, 62)
        Me.btnTR_FrmSelectCoffer.Name = "btnTR_FrmSelectCoffer"
        Me.btnTR_FrmSelectCoffer.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmSelectCoffer.TabIndex = 2
        Me.btnTR_FrmSelectCoffer.Text = "صندوق"
        '
        'btnTR_FrmSelectGuarantyTypeObverse
        '
        Me.btnTR_FrmSelectGuarantyTypeObverse.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmSelectGuarantyTypeObverse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmSelectGuarantyTypeObverse.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmSelectGuarantyTypeObverse.Location = New System.Drawing.Point(509, 120)
        Me.btnTR_FrmSelectGuarantyTypeObverse.Name = "btnTR_FrmSelectGuarantyTypeObverse"
        Me.btnTR_FrmSelectGuarantyTypeObverse.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmSelectGuarantyTypeObverse.TabIndex = 4
        Me.btnTR_FrmSelectGuarantyTypeObverse.Text = "نوع طرف تضمین"
        '
        'btnTR_FrmSelectGuarantyType
        '
        Me.btnTR_FrmSelectGuarantyType.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmSelectGuarantyType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmSelectGuarantyType.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmSelectGuarantyType.Location = New System.Drawing.Point(509, 91)
        Me.btnTR_FrmSelectGuarantyType.Name = "btnTR_FrmSelectGuarantyType"
        Me.btnTR_FrmSelectGuarantyType.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmSelectGuarantyType.TabIndex = 3
        Me.btnTR_FrmSelectGuarantyType.Text = "نوع تضمین"
        '
        'TabItem1
        '
        Me.TabItem1.AttachedControl = Me.TabControlPanel1
        Me.TabItem1.Name = "TabItem1"
        Me.TabItem1.Text = "تعاریف پایه"
        '
        'TabControlPanel3
        '
        Me.TabControlPanel3.Controls.Add(Me.ButtonX1)
        Me.TabControlPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel3.Location = New System.Drawing.Point(0, 23)
        Me.TabControlPanel3.Name = "TabControlPanel3"
        Me.TabControlPanel3.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel3.Size = New System.Drawing.Size(800, 577)
        Me.TabControlPanel3.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel3.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.TabControlPanel3.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel3.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.TabControlPanel3.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
                    Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel3.Style.GradientAngle = 90
        Me.TabControlPanel3.TabIndex = 0
        Me.TabControlPanel3.TabItem = Me.TabItem3
        '
        'ButtonX1
        '
        Me.ButtonX1.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonX1.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.ButtonX1.Location = New System.Drawing.Point(509, 4)
        Me.ButtonX1.Name = "ButtonX1"
        Me.ButtonX1.Size = New System.Drawing.Size(287, 23)
        Me.ButtonX1.TabIndex = 19
        Me.ButtonX1.Visible = False
        '
        'TabItem3
        '
        Me.TabItem3.AttachedControl = Me.TabControlPanel3
        Me.TabItem3.Name = "TabItem3"
        Me.TabItem3.Text = "گزارش"
        '
        'TabControlPanel4
        '
        Me.TabControlPanel4.Controls.Add(Me.ButtonX21)
        Me.TabControlPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel4.Location = New System.Drawing.Point(0, 23)
        Me.TabControlPanel4.Name = "TabControlPanel4"
        Me.TabControlPanel4.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel4.Size = New System.Drawing.Size(800, 577)
        Me.TabControlPanel4.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel4.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.TabControlPanel4.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel4.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.TabControlPanel4.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
                    Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel4.Style.GradientAngle = 90
        Me.TabControlPanel4.TabIndex = 4
        Me.TabControlPanel4.TabItem = Me.TabItem4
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
        'TabItem4
        '
        Me.TabItem4.AttachedControl = Me.TabControlPanel4
        Me.TabItem4.Name = "TabItem4"
        Me.TabItem4.Text = "امکانات"
        '
        'btnTR_FrmSelectBankBillContrast_3
        '
        Me.btnTR_FrmSelectBankBillContrast_3.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_FrmSelectBankBillContrast_3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_FrmSelectBankBillContrast_3.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_FrmSelectBankBillContrast_3.Location = New System.Drawing.Point(507, 91)
        Me.btnTR_FrmSelectBankBillContrast_3.Name = "btnTR_FrmSelectBankBillContrast_3"
        Me.btnTR_FrmSelectBankBillContrast_3.Size = New System.Drawing.Size(287, 23)
        Me.btnTR_FrmSelectBankBillContrast_3.TabIndex = 10
        Me.btnTR_FrmSelectBankBillContrast_3.Text = "ویرایش مغایرت گیری - از سمت بانک"
        '
        'GN_ucMenueTreasury
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PanelBackGround)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name = "GN_ucMenueTreasury"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Size = New System.Drawing.Size(800, 600)
        Me.PanelBackGround.ResumeLayout(False)
        CType(Me.TabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabControlPanel2.ResumeLayout(False)
        CType(Me.TabControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl2.ResumeLayout(False)
        Me.TabControlPanel16.ResumeLayout(False)
        Me.TabControlPanel5.ResumeLayout(False)
        Me.TabControlPanel12.ResumeLayout(False)
        Me.TabControlPanel15.ResumeLayout(False)
        Me.TabControlPanel13.ResumeLayout(False)
        Me.TabControlPanel11.ResumeLayout(False)
        Me.TabControlPanel14.ResumeLayout(False)
        Me.TabControlPanel10.ResumeLayout(False)
        Me.TabControlPanel6.ResumeLayout(False)
        Me.TabControlPanel9.ResumeLayout(False)
        Me.TabControlPanel7.ResumeLayout(False)
        Me.TabControlPanel8.ResumeLayout(False)
        Me.TabControlPanel1.ResumeLayout(False)
        Me.TabControlPanel3.ResumeLayout(False)
        Me.TabControlPanel4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
