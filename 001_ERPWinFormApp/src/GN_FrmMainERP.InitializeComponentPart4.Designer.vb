Partial Class GN_FrmMainERP
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GN_FrmMainERP))
        Dim GridEX1_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        '
        'btnIxbeliaNews
        '
        Me.btnIxbeliaNews.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnIxbeliaNews.ImagePaddingHorizontal = 8
        Me.btnIxbeliaNews.Name = "btnIxbeliaNews"
        Me.btnIxbeliaNews.Tooltip = "آخرین اخبار"
        '
        'btnFroum
        '
        Me.btnFroum.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnFroum.Image = My.Resources.Resources.environment
        Me.btnFroum.ImageFixedSize = New System.Drawing.Size(16, 16)
        Me.btnFroum.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnFroum.ImagePaddingHorizontal = 8
        Me.btnFroum.Name = "btnFroum"
        Me.btnFroum.Tooltip = "انجمن های آنلاین . مکانی برای یافتن پاسخ پرسشهایتان"
        '
        'tolMenues
        '
        Me.tolMenues.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tolMenues.FontBold = True
        Me.tolMenues.ForeColor = System.Drawing.Color.DarkGoldenrod
        Me.tolMenues.ImageFixedSize = New System.Drawing.Size(16, 16)
        Me.tolMenues.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.tolMenues.ImagePaddingHorizontal = 8
        Me.tolMenues.Name = "tolMenues"
        Me.SuperTooltip1.SetSuperTooltip(Me.tolMenues, New DevComponents.DotNetBar.SuperTooltipInfo("همه سیستمها", "Enterprise Resource Planning", "", My.Resources.Resources.doc3, Nothing, DevComponents.DotNetBar.eTooltipColor.Gray))
        Me.tolMenues.Text = "ERP"
        '
        'tolMenues_AC
        '
        Me.tolMenues_AC.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tolMenues_AC.FontBold = True
        Me.tolMenues_AC.ForeColor = System.Drawing.Color.Olive
        Me.tolMenues_AC.ImageFixedSize = New System.Drawing.Size(16, 16)
        Me.tolMenues_AC.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.tolMenues_AC.ImagePaddingHorizontal = 8
        Me.tolMenues_AC.Name = "tolMenues_AC"
        Me.SuperTooltip1.SetSuperTooltip(Me.tolMenues_AC, New DevComponents.DotNetBar.SuperTooltipInfo("حسابداری مالی", "Accounting", "", My.Resources.Resources.AccountingMali, Nothing, DevComponents.DotNetBar.eTooltipColor.Gray))
        Me.tolMenues_AC.Text = "AC"
        '
        'tolMenues_TR
        '
        Me.tolMenues_TR.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tolMenues_TR.FontBold = True
        Me.tolMenues_TR.ForeColor = System.Drawing.Color.DarkGoldenrod
        Me.tolMenues_TR.ImageFixedSize = New System.Drawing.Size(16, 16)
        Me.tolMenues_TR.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.tolMenues_TR.ImagePaddingHorizontal = 8
        Me.tolMenues_TR.Name = "tolMenues_TR"
        Me.SuperTooltip1.SetSuperTooltip(Me.tolMenues_TR, New DevComponents.DotNetBar.SuperTooltipInfo("خزانه داری و کنترل نقدینگی", "Treasury", "", My.Resources.Resources.Treasury, Nothing, DevComponents.DotNetBar.eTooltipColor.Gray))
        Me.tolMenues_TR.Text = "TR"
        '
        'tolMenues_CM
        '
        Me.tolMenues_CM.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tolMenues_CM.FontBold = True
        Me.tolMenues_CM.ForeColor = System.Drawing.Color.Olive
        Me.tolMenues_CM.ImageFixedSize = New System.Drawing.Size(16, 16)
        Me.tolMenues_CM.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.tolMenues_CM.ImagePaddingHorizontal = 8
        Me.tolMenues_CM.Name = "tolMenues_CM"
        Me.SuperTooltip1.SetSuperTooltip(Me.tolMenues_CM, New DevComponents.DotNetBar.SuperTooltipInfo("مدیریت کالا", "Commodity Management", "", My.Resources.Resources.palet_shipping_products_goods_shipment, Nothing, DevComponents.DotNetBar.eTooltipColor.Gray))
        Me.tolMenues_CM.Text = "CM"
        '
        'tolMenues_WH
        '
        Me.tolMenues_WH.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tolMenues_WH.FontBold = True
        Me.tolMenues_WH.ForeColor = System.Drawing.Color.DarkGoldenrod
        Me.tolMenues_WH.ImageFixedSize = New System.Drawing.Size(16, 16)
        Me.tolMenues_WH.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.tolMenues_WH.ImagePaddingHorizontal = 8
        Me.tolMenues_WH.Name = "tolMenues_WH"
        Me.SuperTooltip1.SetSuperTooltip(Me.tolMenues_WH, New DevComponents.DotNetBar.SuperTooltipInfo("انبار", "Warehouse", "", My.Resources.Resources.fork1, Nothing, DevComponents.DotNetBar.eTooltipColor.Gray))
        Me.tolMenues_WH.Text = "WH"
        '
        'tolMenues_PR
        '
        Me.tolMenues_PR.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tolMenues_PR.FontBold = True
        Me.tolMenues_PR.ForeColor = System.Drawing.Color.Olive
        Me.tolMenues_PR.ImageFixedSize = New System.Drawing.Size(16, 16)
        Me.tolMenues_PR.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.tolMenues_PR.ImagePaddingHorizontal = 8
        Me.tolMenues_PR.Name = "tolMenues_PR"
        Me.SuperTooltip1.SetSuperTooltip(Me.tolMenues_PR, New DevComponents.DotNetBar.SuperTooltipInfo("تدارکات و خرید", "Purchase", "", My.Resources.Resources.Shoppingcart_128x128, Nothing, DevComponents.DotNetBar.eTooltipColor.Gray))
        Me.tolMenues_PR.Text = "PR"
        '
        'tolMenues_SL
        '
        Me.tolMenues_SL.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tolMenues_SL.FontBold = True
        Me.tolMenues_SL.ForeColor = System.Drawing.Color.DarkGoldenrod
        Me.tolMenues_SL.ImageFixedSize = New System.Drawing.Size(16, 16)
        Me.tolMenues_SL.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.tolMenues_SL.ImagePaddingHorizontal = 8
        Me.tolMenues_SL.Name = "tolMenues_SL"
        Me.SuperTooltip1.SetSuperTooltip(Me.tolMenues_SL, New DevComponents.DotNetBar.SuperTooltipInfo("فروش", "Sale", "", My.Resources.Resources.sale_tag, Nothing, DevComponents.DotNetBar.eTooltipColor.Gray))
        Me.tolMenues_SL.Text = "SL"
        '
        'tolMenues_WF
        '
        Me.tolMenues_WF.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tolMenues_WF.FontBold = True
        Me.tolMenues_WF.ForeColor = System.Drawing.Color.Olive
        Me.tolMenues_WF.ImageFixedSize = New System.Drawing.Size(16, 16)
        Me.tolMenues_WF.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.tolMenues_WF.ImagePaddingHorizontal = 8
        Me.tolMenues_WF.Name = "tolMenues_WF"
        Me.SuperTooltip1.SetSuperTooltip(Me.tolMenues_WF, New DevComponents.DotNetBar.SuperTooltipInfo("گردش کار", "Workflow", "", My.Resources.Resources.labyrinth, Nothing, DevComponents.DotNetBar.eTooltipColor.Gray))
        Me.tolMenues_WF.Text = "WF"
        '
        'tolMenues_GN
        '
        Me.tolMenues_GN.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tolMenues_GN.FontBold = True
        Me.tolMenues_GN.ForeColor = System.Drawing.Color.DarkGoldenrod
        Me.tolMenues_GN.ImageFixedSize = New System.Drawing.Size(16, 16)
        Me.tolMenues_GN.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.tolMenues_GN.ImagePaddingHorizontal = 8
        Me.tolMenues_GN.Name = "tolMenues_GN"
        Me.SuperTooltip1.SetSuperTooltip(Me.tolMenues_GN, New DevComponents.DotNetBar.SuperTooltipInfo("عمومی", "General", "", My.Resources.Resources.GN_, Nothing, DevComponents.DotNetBar.eTooltipColor.Gray))
        Me.tolMenues_GN.Text = "GN"
        '
        'tolMenues_HO
        '
        Me.tolMenues_HO.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tolMenues_HO.FontBold = True
        Me.tolMenues_HO.ForeColor = System.Drawing.Color.Olive
        Me.tolMenues_HO.ImageFixedSize = New System.Drawing.Size(16, 16)
        Me.tolMenues_HO.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.tolMenues_HO.ImagePaddingHorizontal = 8
        Me.tolMenues_HO.Name = "tolMenues_HO"
        Me.SuperTooltip1.SetSuperTooltip(Me.tolMenues_HO, New DevComponents.DotNetBar.SuperTooltipInfo("انسان و سازمان", "Human and Organization", "", My.Resources.Resources.human_resources_128, Nothing, DevComponents.DotNetBar.eTooltipColor.Gray))
        Me.tolMenues_HO.Text = "HO"
        '
        'tolMenues_SC
        '
        Me.tolMenues_SC.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tolMenues_SC.FontBold = True
        Me.tolMenues_SC.ForeColor = System.Drawing.Color.DarkGoldenrod
        Me.tolMenues_SC.ImageFixedSize = New System.Drawing.Size(16, 16)
        Me.tolMenues_SC.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.tolMenues_SC.ImagePaddingHorizontal = 8
        Me.tolMenues_SC.Name = "tolMenues_SC"
        Me.SuperTooltip1.SetSuperTooltip(Me.tolMenues_SC, New DevComponents.DotNetBar.SuperTooltipInfo("امنیت", "Security", "", My.Resources.Resources.security, Nothing, DevComponents.DotNetBar.eTooltipColor.Gray))
        Me.tolMenues_SC.Text = "SC"
        '
        'tolMenues_BN
        '
        Me.tolMenues_BN.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tolMenues_BN.FontBold = True
        Me.tolMenues_BN.ForeColor = System.Drawing.Color.Olive
        Me.tolMenues_BN.ImageFixedSize = New System.Drawing.Size(16, 16)
        Me.tolMenues_BN.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.tolMenues_BN.ImagePaddingHorizontal = 8
        Me.tolMenues_BN.Name = "tolMenues_BN"
        Me.SuperTooltip1.SetSuperTooltip(Me.tolMenues_BN, New DevComponents.DotNetBar.SuperTooltipInfo("بانکداری", "Banking", "", My.Resources.Resources.bank_128, Nothing, DevComponents.DotNetBar.eTooltipColor.Gray))
        Me.tolMenues_BN.Text = "BN"
        '
        'btnSoftwareName
        '
        Me.btnSoftwareName.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.btnSoftwareName.ForeColor = System.Drawing.Color.DarkGoldenrod
        Me.btnSoftwareName.ImageFixedSize = New System.Drawing.Size(16, 16)
        Me.btnSoftwareName.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnSoftwareName.ImagePaddingHorizontal = 8
        Me.btnSoftwareName.Name = "btnSoftwareName"
        Me.btnSoftwareName.Text = "سیستم یکپارچه سازمانی"
        '
        'btnSoftwareVersion
        '
        Me.btnSoftwareVersion.ForeColor = System.Drawing.Color.DarkGoldenrod
        Me.btnSoftwareVersion.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnSoftwareVersion.ImagePaddingHorizontal = 8
        Me.btnSoftwareVersion.Name = "btnSoftwareVersion"
        Me.btnSoftwareVersion.Text = "Version"
        '
        'ProgressBarItem1
        '
        Me.ProgressBarItem1.ChunkGradientAngle = 0.0!
        Me.ProgressBarItem1.MenuVisibility = DevComponents.DotNetBar.eMenuVisibility.VisibleAlways
        Me.ProgressBarItem1.Name = "ProgressBarItem1"
        Me.ProgressBarItem1.RecentlyUsed = False
        Me.ProgressBarItem1.Visible = False
        '
        'Bar2
        '
        Me.Bar2.AccessibleDescription = "DotNetBar Bar (Bar2)"
        Me.Bar2.AccessibleName = "DotNetBar Bar"
        Me.Bar2.AccessibleRole = System.Windows.Forms.AccessibleRole.ToolBar
        Me.Bar2.BackColor = System.Drawing.Color.White
        Me.Bar2.CanCustomize = False
        Me.Bar2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Bar2.DockLine = 2
        Me.Bar2.DockSide = DevComponents.DotNetBar.eDockSide.Top
        Me.Bar2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bar2.GrabHandleStyle = DevComponents.DotNetBar.eGrabHandleStyle.ResizeHandle
        Me.Bar2.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.MdiWindowListItem1})
        Me.Bar2.Location = New System.Drawing.Point(0, 52)
        Me.Bar2.Name = "Bar2"
        Me.Bar2.Size = New System.Drawing.Size(1081, 27)
        Me.Bar2.Stretch = True
        Me.Bar2.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.Bar2.TabIndex = 1
        Me.Bar2.TabStop = False
        Me.Bar2.Text = "Bar2"
        '
        'MdiWindowListItem1
        '
        Me.MdiWindowListItem1.Name = "MdiWindowListItem1"
        Me.MdiWindowListItem1.ShowWindowIcons = True
        '
        'DockSite3
        '
        Me.DockSite3.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.DockSite3.Dock = System.Windows.Forms.DockStyle.Top
        Me.DockSite3.DocumentDockContainer = New DevComponents.DotNetBar.DocumentDockContainer()
        Me.DockSite3.Location = New System.Drawing.Point(0, 79)
        Me.DockSite3.Name = "DockSite3"
        Me.DockSite3.Size = New System.Drawing.Size(1081, 0)
        Me.DockSite3.TabIndex = 3
        Me.DockSite3.TabStop = False
        '
        'TabControlPanel2
        '
        Me.TabControlPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel2.Location = New System.Drawing.Point(0, 65)
        Me.TabControlPanel2.Name = "TabControlPanel2"
        Me.TabControlPanel2.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel2.Size = New System.Drawing.Size(198, 363)
        '
        '
        '
        Me.TabControlPanel2.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel2.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.TabControlPanel2.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel2.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.TabControlPanel2.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel2.Style.GradientAngle = 90
        Me.TabControlPanel2.TabIndex = 2
        '
        'Bar4
        '
        Me.Bar4.CanCustomize = False
        Me.Bar4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Bar4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Bar4.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnTest, Me.btnWebsite, Me.btnCurrentCompanyInfo, Me.btnCurrentFinancialYearInfo, Me.btnCurrentUserInfo, Me.btnToday})
        Me.Bar4.Location = New System.Drawing.Point(0, 682)
        Me.Bar4.Name = "Bar4"
        Me.Bar4.Size = New System.Drawing.Size(1081, 25)
        Me.Bar4.Stretch = True
        Me.Bar4.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.Bar4.TabIndex = 13
        Me.Bar4.TabStop = False
        Me.Bar4.Text = "Bar4"
        '
        'btnTest
        '
        Me.btnTest.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnTest.ImagePaddingHorizontal = 8
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Text = "Test"
        Me.btnTest.Visible = False
        '
        'btnWebsite
        '
        Me.btnWebsite.FontBold = True
        Me.btnWebsite.FontUnderline = True
        Me.btnWebsite.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnWebsite.ImagePaddingHorizontal = 8
        Me.btnWebsite.Name = "btnWebsite"
        Me.btnWebsite.Text = "Ixbelia Soft"
        Me.btnWebsite.Visible = False
        '
        'btnCurrentCompanyInfo
        '
        Me.btnCurrentCompanyInfo.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnCurrentCompanyInfo.ImagePaddingHorizontal = 8
        Me.btnCurrentCompanyInfo.Name = "btnCurrentCompanyInfo"
        Me.btnCurrentCompanyInfo.Text = "شرکت"
        '
        'btnCurrentFinancialYearInfo
        '
        Me.btnCurrentFinancialYearInfo.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnCurrentFinancialYearInfo.ImagePaddingHorizontal = 8
        Me.btnCurrentFinancialYearInfo.Name = "btnCurrentFinancialYearInfo"
        Me.btnCurrentFinancialYearInfo.Text = "دوره مالی :"
        '
        'btnCurrentUserInfo
        '
        Me.btnCurrentUserInfo.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnCurrentUserInfo.ImagePaddingHorizontal = 8
        Me.btnCurrentUserInfo.Name = "btnCurrentUserInfo"
        Me.btnCurrentUserInfo.Text = "نام کاربر :"
        '
        'btnToday
        '
        Me.btnToday.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnToday.ImagePaddingHorizontal = 8
        Me.btnToday.Name = "btnToday"
        Me.btnToday.Text = "تاریخ امروز:"
        '
        'SuperTooltip1
        '
        Me.SuperTooltip1.DefaultFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SuperTooltip1.ShowTooltipImmediately = True
        '
        'TreeView1
        '
        Me.TreeView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TreeView1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TreeView1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.TreeView1.Location = New System.Drawing.Point(1, 28)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.RightToLeftLayout = True
        Me.TreeView1.Size = New System.Drawing.Size(280, 547)
        Me.TreeView1.TabIndex = 16
        '
        'Panel_TreeView
        '
        Me.Panel_TreeView.BackColor = System.Drawing.Color.White
        Me.Panel_TreeView.Controls.Add(Me.TabControl1)
        Me.Panel_TreeView.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel_TreeView.Location = New System.Drawing.Point(799, 79)
        Me.Panel_TreeView.Name = "Panel_TreeView"
        Me.Panel_TreeView.Size = New System.Drawing.Size(282, 603)
        Me.Panel_TreeView.TabIndex = 17
        Me.Panel_TreeView.Visible = False
        '
        'TabControl1
        '
        Me.TabControl1.BackColor = System.Drawing.Color.White
        Me.TabControl1.CanReorderTabs = True
        Me.TabControl1.Controls.Add(Me.TabControlPanel1)
        Me.TabControl1.Controls.Add(Me.TabControlPanel3)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedTabFont = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.TabControl1.SelectedTabIndex = 1
        Me.TabControl1.Size = New System.Drawing.Size(282, 603)
        Me.TabControl1.Style = DevComponents.DotNetBar.eTabStripStyle.Office2007Dock
        Me.TabControl1.TabIndex = 17
        Me.TabControl1.TabLayoutType = DevComponents.DotNetBar.eTabLayoutType.SingleLineAutoSize
        Me.TabControl1.Tabs.Add(Me.TabItem_TreeView)
        Me.TabControl1.Tabs.Add(Me.TabItem_Banking)
        Me.TabControl1.Text = "TabControl1"
        '
        'TabControlPanel3
        '
        Me.TabControlPanel3.Controls.Add(Me.SideBar_Banking)
        Me.TabControlPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel3.Location = New System.Drawing.Point(0, 25)
        Me.TabControlPanel3.Name = "TabControlPanel3"
        Me.TabControlPanel3.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel3.Size = New System.Drawing.Size(282, 578)
        '
        '
        '
        Me.TabControlPanel3.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel3.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.TabControlPanel3.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel3.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.TabControlPanel3.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel3.Style.GradientAngle = 90
        Me.TabControlPanel3.TabIndex = 2
        Me.TabControlPanel3.TabItem = Me.TabItem_Banking
        '
        'SideBar_Banking
        '
        Me.SideBar_Banking.AccessibleRole = System.Windows.Forms.AccessibleRole.ToolBar
        Me.SideBar_Banking.BorderStyle = DevComponents.DotNetBar.eBorderType.None
        Me.SideBar_Banking.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SideBar_Banking.ExpandedPanel = Me.SideBarPanelItem3
        Me.SideBar_Banking.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.SideBar_Banking.Location = New System.Drawing.Point(1, 1)
        Me.SideBar_Banking.Name = "SideBar_Banking"
        Me.SideBar_Banking.Panels.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.SideBarPanelItem_BN_Operation, Me.SideBarPanelItem_BN_Customer, Me.SideBarPanelItem_BN_Account, Me.SideBarPanelItem3, Me.SideBarPanelItem4, Me.SideBarPanelItem5, Me.SideBarPanelItem_BN_BaseInfo, Me.SideBarPanelItem1, Me.SideBarPanelItem2})
        Me.SideBar_Banking.Size = New System.Drawing.Size(280, 576)
        Me.SideBar_Banking.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.SideBar_Banking.TabIndex = 0
        Me.SideBar_Banking.Text = "SideBar1"
        '
        'SideBarPanelItem3
        '
        Me.SideBarPanelItem3.FontBold = True
        Me.SideBarPanelItem3.Name = "SideBarPanelItem3"
        Me.SideBarPanelItem3.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnBN_FrmSelectLoanRequestH})
        Me.SideBarPanelItem3.Text = "وام"
        '
        'btnBN_FrmSelectLoanRequestH
        '
        Me.btnBN_FrmSelectLoanRequestH.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnBN_FrmSelectLoanRequestH.ImagePaddingHorizontal = 8
        Me.btnBN_FrmSelectLoanRequestH.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btnBN_FrmSelectLoanRequestH.Name = "btnBN_FrmSelectLoanRequestH"
        Me.btnBN_FrmSelectLoanRequestH.Text = "تایید درخواستهای وام"
        '
        'SideBarPanelItem_BN_Operation
        '
        Me.SideBarPanelItem_BN_Operation.FontBold = True
        Me.SideBarPanelItem_BN_Operation.Name = "SideBarPanelItem_BN_Operation"
        Me.SideBarPanelItem_BN_Operation.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnBN_FrmNewAccountTransaction_1, Me.btnBN_MojodiSandoghCurrentUser})
        Me.SideBarPanelItem_BN_Operation.Text = "عملیات صندوقداری"
        '
        'btnBN_FrmNewAccountTransaction_1
        '
        Me.btnBN_FrmNewAccountTransaction_1.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnBN_FrmNewAccountTransaction_1.ImagePaddingHorizontal = 8
        Me.btnBN_FrmNewAccountTransaction_1.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btnBN_FrmNewAccountTransaction_1.Name = "btnBN_FrmNewAccountTransaction_1"
        Me.btnBN_FrmNewAccountTransaction_1.Text = "عملیات صندوقدار"
        '
        'btnBN_MojodiSandoghCurrentUser
        '
        Me.btnBN_MojodiSandoghCurrentUser.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnBN_MojodiSandoghCurrentUser.ImagePaddingHorizontal = 8
        Me.btnBN_MojodiSandoghCurrentUser.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btnBN_MojodiSandoghCurrentUser.Name = "btnBN_MojodiSandoghCurrentUser"
        Me.btnBN_MojodiSandoghCurrentUser.Text = "موجودی صندوق کاربر جاری"
        '
        'SideBarPanelItem_BN_Customer
        '
        Me.SideBarPanelItem_BN_Customer.FontBold = True
        Me.SideBarPanelItem_BN_Customer.Name = "SideBarPanelItem_BN_Customer"
        Me.SideBarPanelItem_BN_Customer.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnBN_FrmSelectCustomer, Me.btnBN_FrmSelectCustomersRelations})
        Me.SideBarPanelItem_BN_Customer.Text = "مشتری"
        '
        'btnBN_FrmSelectCustomer
        '
        Me.btnBN_FrmSelectCustomer.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnBN_FrmSelectCustomer.ImagePaddingHorizontal = 8
        Me.btnBN_FrmSelectCustomer.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btnBN_FrmSelectCustomer.Name = "btnBN_FrmSelectCustomer"
        Me.btnBN_FrmSelectCustomer.Text = "لیست مشتریان بانکداری"
        '
        'btnBN_FrmSelectCustomersRelations
        '
        Me.btnBN_FrmSelectCustomersRelations.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnBN_FrmSelectCustomersRelations.ImagePaddingHorizontal = 8
        Me.btnBN_FrmSelectCustomersRelations.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btnBN_FrmSelectCustomersRelations.Name = "btnBN_FrmSelectCustomersRelations"
        Me.btnBN_FrmSelectCustomersRelations.Text = "نسبت بین مشتریان"
        '
        'SideBarPanelItem_BN_Account
        '
        Me.SideBarPanelItem_BN_Account.FontBold = True
        Me.SideBarPanelItem_BN_Account.Name = "SideBarPanelItem_BN_Account"
        Me.SideBarPanelItem_BN_Account.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnBN_FrmNewCustomer_1, Me.btnBN_FrmReportAccountTransaction, Me.btnBN_FrmReportAccountTransactionRozname, Me.btnBN_FrmSelectChequeRecH_1, Me.btnBN_FrmReportAccount_1, Me.btnBN_FrmReportAccount_2})
        Me.SideBarPanelItem_BN_Account.Text = "حساب"
        '
        'btnBN_FrmNewCustomer_1
        '
        Me.btnBN_FrmNewCustomer_1.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnBN_FrmNewCustomer_1.ImagePaddingHorizontal = 8
        Me.btnBN_FrmNewCustomer_1.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btnBN_FrmNewCustomer_1.Name = "btnBN_FrmNewCustomer_1"
        Me.btnBN_FrmNewCustomer_1.Text = "افتتاح حساب"
        '
        'btnBN_FrmReportAccountTransaction
        '
        Me.btnBN_FrmReportAccountTransaction.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnBN_FrmReportAccountTransaction.ImagePaddingHorizontal = 8
        Me.btnBN_FrmReportAccountTransaction.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btnBN_FrmReportAccountTransaction.Name = "btnBN_FrmReportAccountTransaction"
        Me.btnBN_FrmReportAccountTransaction.Text = "دفتر معین حساب"
        '
        'btnBN_FrmReportAccountTransactionRozname
        '
        Me.btnBN_FrmReportAccountTransactionRozname.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnBN_FrmReportAccountTransactionRozname.ImagePaddingHorizontal = 8
        Me.btnBN_FrmReportAccountTransactionRozname.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btnBN_FrmReportAccountTransactionRozname.Name = "btnBN_FrmReportAccountTransactionRozname"
        Me.btnBN_FrmReportAccountTransactionRozname.Text = "دفتر روزنامه"
        '
        'btnBN_FrmSelectChequeRecH_1
        '
        Me.btnBN_FrmSelectChequeRecH_1.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnBN_FrmSelectChequeRecH_1.ImagePaddingHorizontal = 8
        Me.btnBN_FrmSelectChequeRecH_1.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btnBN_FrmSelectChequeRecH_1.Name = "btnBN_FrmSelectChequeRecH_1"
        Me.btnBN_FrmSelectChequeRecH_1.Text = "چکهای دریافتی حسابهای پس انداز"
        '
        'btnBN_FrmReportAccount_1
        '
        Me.btnBN_FrmReportAccount_1.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnBN_FrmReportAccount_1.ImagePaddingHorizontal = 8
        Me.btnBN_FrmReportAccount_1.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btnBN_FrmReportAccount_1.Name = "btnBN_FrmReportAccount_1"
        Me.btnBN_FrmReportAccount_1.Text = "گزارش موجودی حسابها"
        '
        'btnBN_FrmReportAccount_2
        '
        Me.btnBN_FrmReportAccount_2.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnBN_FrmReportAccount_2.ImagePaddingHorizontal = 8
        Me.btnBN_FrmReportAccount_2.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btnBN_FrmReportAccount_2.Name = "btnBN_FrmReportAccount_2"
        Me.btnBN_FrmReportAccount_2.Text = "آمار افتتاح حسابها"
        '
        'SideBarPanelItem4
        '
        Me.SideBarPanelItem4.FontBold = True
        Me.SideBarPanelItem4.Name = "SideBarPanelItem4"
        Me.SideBarPanelItem4.Text = "وصول مطالبات"
        '
        'SideBarPanelItem5
        '
        Me.SideBarPanelItem5.FontBold = True
        Me.SideBarPanelItem5.Name = "SideBarPanelItem5"
        Me.SideBarPanelItem5.Text = "بایگانی"
        '
        'SideBarPanelItem_BN_BaseInfo
        '
        Me.SideBarPanelItem_BN_BaseInfo.FontBold = True
        Me.SideBarPanelItem_BN_BaseInfo.Name = "SideBarPanelItem_BN_BaseInfo"
        Me.SideBarPanelItem_BN_BaseInfo.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnBN_FrmSelectFix_AccountType1})
        Me.SideBarPanelItem_BN_BaseInfo.Text = "تعاریف پایه"
        '
        'btnBN_FrmSelectFix_AccountType1
        '
        Me.btnBN_FrmSelectFix_AccountType1.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnBN_FrmSelectFix_AccountType1.ImagePaddingHorizontal = 8
        Me.btnBN_FrmSelectFix_AccountType1.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btnBN_FrmSelectFix_AccountType1.Name = "btnBN_FrmSelectFix_AccountType1"
        Me.btnBN_FrmSelectFix_AccountType1.Text = "انواع حسابها"
        '
        'SideBarPanelItem1
        '
        Me.SideBarPanelItem1.FontBold = True
        Me.SideBarPanelItem1.Name = "SideBarPanelItem1"
        Me.SideBarPanelItem1.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnAC_FrmReportDaftarHesab})
        Me.SideBarPanelItem1.Text = "حسابداری"
        '
        'btnAC_FrmReportDaftarHesab
        '
        Me.btnAC_FrmReportDaftarHesab.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnAC_FrmReportDaftarHesab.ImagePaddingHorizontal = 8
        Me.btnAC_FrmReportDaftarHesab.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btnAC_FrmReportDaftarHesab.Name = "btnAC_FrmReportDaftarHesab"
        Me.btnAC_FrmReportDaftarHesab.Text = "دفتر حساب"
        '
        'SideBarPanelItem2
        '
        Me.SideBarPanelItem2.FontBold = True
        Me.SideBarPanelItem2.Name = "SideBarPanelItem2"
        Me.SideBarPanelItem2.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnTR_FrmNewCofferToCoffer, Me.btnTR_FrmNewChequeRecD_4, Me.btnTR_FrmNewChequeRecD_7, Me.btnTR_FrmNewChequeRecD_6, Me.btnTR_FrmNewChequeRecD_8, Me.btnTR_FrmNewChequePayD})
        Me.SideBarPanelItem2.Text = "خزانه داری"
        '
        'btnTR_FrmNewCofferToCoffer
        '
        Me.btnTR_FrmNewCofferToCoffer.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnTR_FrmNewCofferToCoffer.ImagePaddingHorizontal = 8
        Me.btnTR_FrmNewCofferToCoffer.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btnTR_FrmNewCofferToCoffer.Name = "btnTR_FrmNewCofferToCoffer"
        Me.btnTR_FrmNewCofferToCoffer.Text = "افزودن انتقال وجه بین صندوقها"
        '
        'btnTR_FrmNewChequeRecD_4
        '
        Me.btnTR_FrmNewChequeRecD_4.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnTR_FrmNewChequeRecD_4.ImagePaddingHorizontal = 8
        Me.btnTR_FrmNewChequeRecD_4.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btnTR_FrmNewChequeRecD_4.Name = "btnTR_FrmNewChequeRecD_4"
        Me.btnTR_FrmNewChequeRecD_4.Text = "به حساب خواباندن چکهای دریافتی"
        '
        'btnTR_FrmNewChequeRecD_7
        '
        Me.btnTR_FrmNewChequeRecD_7.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnTR_FrmNewChequeRecD_7.ImagePaddingHorizontal = 8
        Me.btnTR_FrmNewChequeRecD_7.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btnTR_FrmNewChequeRecD_7.Name = "btnTR_FrmNewChequeRecD_7"
        Me.btnTR_FrmNewChequeRecD_7.Text = "اعلام وصول چکهای دریافتی به حساب خوابانده شده"
        '
        'btnTR_FrmNewChequeRecD_6
        '
        Me.btnTR_FrmNewChequeRecD_6.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnTR_FrmNewChequeRecD_6.ImagePaddingHorizontal = 8
        Me.btnTR_FrmNewChequeRecD_6.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btnTR_FrmNewChequeRecD_6.Name = "btnTR_FrmNewChequeRecD_6"
        Me.btnTR_FrmNewChequeRecD_6.Text = "برگشت زدن چکهای دریافتی به حساب خوابانده شده"
        '
        'btnTR_FrmNewChequeRecD_8
        '
        Me.btnTR_FrmNewChequeRecD_8.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnTR_FrmNewChequeRecD_8.ImagePaddingHorizontal = 8
        Me.btnTR_FrmNewChequeRecD_8.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btnTR_FrmNewChequeRecD_8.Name = "btnTR_FrmNewChequeRecD_8"
        Me.btnTR_FrmNewChequeRecD_8.Text = "عودت دادن چکهای دریافتی"
        '
        'btnTR_FrmNewChequePayD
        '
        Me.btnTR_FrmNewChequePayD.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnTR_FrmNewChequePayD.ImagePaddingHorizontal = 8
        Me.btnTR_FrmNewChequePayD.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btnTR_FrmNewChequePayD.Name = "btnTR_FrmNewChequePayD"
        Me.btnTR_FrmNewChequePayD.Text = "پاس کردن چکهای پرداختی"
        '
        'TabItem_Banking
        '
        Me.TabItem_Banking.AttachedControl = Me.TabControlPanel3
        Me.TabItem_Banking.Name = "TabItem_Banking"
        Me.TabItem_Banking.Text = "بانکداری"
        '
        'TabControlPanel1
        '
        Me.TabControlPanel1.Controls.Add(Me.GridEX1)
        Me.TabControlPanel1.Controls.Add(Me.btnRun)
        Me.TabControlPanel1.Controls.Add(Me.txtSearch)
        Me.TabControlPanel1.Controls.Add(Me.TreeView1)
        Me.TabControlPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel1.Location = New System.Drawing.Point(0, 25)
        Me.TabControlPanel1.Name = "TabControlPanel1"
        Me.TabControlPanel1.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel1.Size = New System.Drawing.Size(282, 578)
        '
        '
        '
        Me.TabControlPanel1.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel1.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.TabControlPanel1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel1.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.TabControlPanel1.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel1.Style.GradientAngle = 90
        Me.TabControlPanel1.TabIndex = 1
        Me.TabControlPanel1.TabItem = Me.TabItem_TreeView
        '
        'GridEX1
        '
        Me.GridEX1.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridEX1.AllowRemoveColumns = Janus.Windows.GridEX.InheritableBoolean.True
        Me.GridEX1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridEX1.BackColor = System.Drawing.SystemColors.Info
        Me.GridEX1.BuiltInTextsData = resources.GetString("GridEX1.BuiltInTextsData")
        Me.GridEX1.CellToolTip = Janus.Windows.GridEX.CellToolTip.[True]
        Me.GridEX1.ColumnAutoResize = True
        GridEX1_DesignTimeLayout.LayoutString = resources.GetString("GridEX1_DesignTimeLayout.LayoutString")
        Me.GridEX1.DesignTimeLayout = GridEX1_DesignTimeLayout
        Me.GridEX1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.GridEX1.GridLines = Janus.Windows.GridEX.GridLines.Horizontal
        Me.GridEX1.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Solid
        Me.GridEX1.GroupByBoxVisible = False
        Me.GridEX1.GroupMode = Janus.Windows.GridEX.GroupMode.Collapsed
        Me.GridEX1.GroupTotals = Janus.Windows.GridEX.GroupTotals.ExpandedGroup
        Me.GridEX1.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.GridEX1.Location = New System.Drawing.Point(14, 43)
        Me.GridEX1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GridEX1.Name = "GridEX1"
        Me.GridEX1.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.Indicator
        Me.GridEX1.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.True
        Me.GridEX1.SelectionMode = Janus.Windows.GridEX.SelectionMode.One
        Me.GridEX1.Size = New System.Drawing.Size(151, 316)
        Me.GridEX1.TabIndex = 43
        Me.GridEX1.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.ControlNavigation
        Me.GridEX1.TableHeaders = Janus.Windows.GridEX.InheritableBoolean.True
        Me.GridEX1.Visible = False
        Me.GridEX1.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'btnRun
        '
        Me.btnRun.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnRun.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRun.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnRun.Location = New System.Drawing.Point(4, 2)
        Me.btnRun.Name = "btnRun"
        Me.btnRun.Size = New System.Drawing.Size(35, 23)
        Me.btnRun.TabIndex = 18
        Me.btnRun.TabStop = False
        Me.btnRun.Text = "برو"
        '
        'txtSearch
        '
        Me.txtSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtSearch.Border.Class = "TextBoxBorder"
        Me.txtSearch.Location = New System.Drawing.Point(42, 2)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(228, 23)
        Me.txtSearch.TabIndex = 17
        '
        'TabItem_TreeView
        '
        Me.TabItem_TreeView.AttachedControl = Me.TabControlPanel1
        Me.TabItem_TreeView.Name = "TabItem_TreeView"
        Me.TabItem_TreeView.Text = "همه سیستمها"
        '
        'RibbonControl1
        '
        Me.RibbonControl1.CaptionVisible = True
        Me.RibbonControl1.Controls.Add(Me.RibbonPanel1)
        Me.RibbonControl1.Controls.Add(Me.RibbonPanel2)
        Me.RibbonControl1.DataBindings.Add(New System.Windows.Forms.Binding("Office2007ColorTable", My.MySettings.Default, "Office2007Colortable", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.RibbonControl1.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.RibbonTabItem1, Me.RibbonTabItem2})
        Me.RibbonControl1.KeyTipsFont = New System.Drawing.Font("Tahoma", 7.0!)
        Me.RibbonControl1.Location = New System.Drawing.Point(38, 102)
        Me.RibbonControl1.Name = "RibbonControl1"
        Me.RibbonControl1.Office2007ColorTable = My.MySettings.Default.Office2007Colortable
        Me.RibbonControl1.Padding = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.RibbonControl1.QuickToolbarItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.Office2007StartButton1, Me.ButtonItem1})
        Me.RibbonControl1.Size = New System.Drawing.Size(304, 105)
        Me.RibbonControl1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.RibbonControl1.TabGroupHeight = 14
        Me.RibbonControl1.TabIndex = 12
        Me.RibbonControl1.Text = "RibbonControl1"
        Me.RibbonControl1.Visible = False
        '
        'RibbonPanel1
        '
        Me.RibbonPanel1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.RibbonPanel1.Controls.Add(Me.RibbonBar1)
        Me.RibbonPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RibbonPanel1.Location = New System.Drawing.Point(0, 55)
        Me.RibbonPanel1.Name = "RibbonPanel1"
        Me.RibbonPanel1.Padding = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.RibbonPanel1.Size = New System.Drawing.Size(304, 48)
        Me.RibbonPanel1.TabIndex = 1
        '
        'RibbonBar1
        '
        Me.RibbonBar1.AutoOverflowEnabled = True
        Me.RibbonBar1.Dock = System.Windows.Forms.DockStyle.Left
        Me.RibbonBar1.Location = New System.Drawing.Point(3, 0)
        Me.RibbonBar1.Name = "RibbonBar1"
        Me.RibbonBar1.Size = New System.Drawing.Size(100, 45)
        Me.RibbonBar1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.RibbonBar1.TabIndex = 0
        Me.RibbonBar1.Text = "RibbonBar1"
        '
        'RibbonPanel2
        '
        Me.RibbonPanel2.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.RibbonPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RibbonPanel2.Location = New System.Drawing.Point(0, 0)
        Me.RibbonPanel2.Name = "RibbonPanel2"
        Me.RibbonPanel2.Padding = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.RibbonPanel2.Size = New System.Drawing.Size(304, 103)
        Me.RibbonPanel2.TabIndex = 2
        Me.RibbonPanel2.Visible = False
        '
        'RibbonTabItem1
        '
        Me.RibbonTabItem1.Checked = True
        Me.RibbonTabItem1.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.RibbonTabItem1.ImagePaddingHorizontal = 8
        Me.RibbonTabItem1.Name = "RibbonTabItem1"
        Me.RibbonTabItem1.Panel = Me.RibbonPanel1
        Me.RibbonTabItem1.Text = "RibbonTabItem1"
        '
        'RibbonTabItem2
        '
        Me.RibbonTabItem2.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.RibbonTabItem2.ImagePaddingHorizontal = 8
        Me.RibbonTabItem2.Name = "RibbonTabItem2"
        Me.RibbonTabItem2.Panel = Me.RibbonPanel2
        Me.RibbonTabItem2.Text = "RibbonTabItem2"
        '
        'Office2007StartButton1
        '
        Me.Office2007StartButton1.AutoExpandOnClick = True
        Me.Office2007StartButton1.CanCustomize = False
        Me.Office2007StartButton1.HotTrackingStyle = DevComponents.DotNetBar.eHotTrackingStyle.Image
        Me.Office2007StartButton1.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.Office2007StartButton1.ImagePaddingHorizontal = 2
        Me.Office2007StartButton1.ImagePaddingVertical = 2
        Me.Office2007StartButton1.Name = "Office2007StartButton1"
        Me.Office2007StartButton1.ShowSubItems = False
        Me.Office2007StartButton1.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.ItemContainer1})
        Me.Office2007StartButton1.Text = "&File"
        '
        'ItemContainer1
        '
        '
        '
        '
        Me.ItemContainer1.BackgroundStyle.Class = "RibbonFileMenuContainer"
    End Sub

End Class
