Partial Class BN_FrmNewAccount_1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BN_FrmNewAccount_1))
        Dim GridEX1_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Dim GridEX2_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Me.PanelBackground = New DevComponents.DotNetBar.PanelEx
        Me.btnClose = New DevComponents.DotNetBar.ButtonX
        Me.TabControl1 = New DevComponents.DotNetBar.TabControl
        Me.TabControlPanel1 = New DevComponents.DotNetBar.TabControlPanel
        Me.PanelEx5 = New DevComponents.DotNetBar.PanelEx
        Me.LabelX13 = New DevComponents.DotNetBar.LabelX
        Me.btnAdd = New DevComponents.DotNetBar.ButtonX
        Me.btnView = New DevComponents.DotNetBar.ButtonX
        Me.btnDelete = New DevComponents.DotNetBar.ButtonX
        Me.GridEX1 = New Janus.Windows.GridEX.GridEX
        Me.TabItem1 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.TabControlPanel2 = New DevComponents.DotNetBar.TabControlPanel
        Me.PanelEx1 = New DevComponents.DotNetBar.PanelEx
        Me.LabelX6 = New DevComponents.DotNetBar.LabelX
        Me.btnAdd2 = New DevComponents.DotNetBar.ButtonX
        Me.btnView2 = New DevComponents.DotNetBar.ButtonX
        Me.btnDelete2 = New DevComponents.DotNetBar.ButtonX
        Me.GridEX2 = New Janus.Windows.GridEX.GridEX
        Me.TabItem2 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.PanelEx3 = New DevComponents.DotNetBar.PanelEx
        Me.txtCountPage = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.lblCountPage_Star = New DevComponents.DotNetBar.LabelX
        Me.lblCountPage = New DevComponents.DotNetBar.LabelX
        Me.lblFirstSerial_Star = New DevComponents.DotNetBar.LabelX
        Me.lblFirstSerial = New DevComponents.DotNetBar.LabelX
        Me.txtFirstSerial = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtRowDesc = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX31 = New DevComponents.DotNetBar.LabelX
        Me.txtBankMellatID = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX
        Me.PanelEx4 = New DevComponents.DotNetBar.PanelEx
        Me.maskFDateOpen = New System.Windows.Forms.MaskedTextBox
        Me.LabelX27 = New DevComponents.DotNetBar.LabelX
        Me.LabelX26 = New DevComponents.DotNetBar.LabelX
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX
        Me.txtAccountNo = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX8 = New DevComponents.DotNetBar.LabelX
        Me.PanelEx2 = New DevComponents.DotNetBar.PanelEx
        Me.LabelX12 = New DevComponents.DotNetBar.LabelX
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX
        Me.txtBN_Customer_ID_N = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX29 = New DevComponents.DotNetBar.LabelX
        Me.btnRemoveBN_Customer_ID = New DevComponents.DotNetBar.ButtonX
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX
        Me.btnSelectBN_Customer_ID = New DevComponents.DotNetBar.ButtonX
        Me.txtBN_Customer_ID_C = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX30 = New DevComponents.DotNetBar.LabelX
        Me.txtPaymentTypeInfo = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX23 = New DevComponents.DotNetBar.LabelX
        Me.ucfBN_Fix_AccountType1 = New MelriRia.ucFKSelector2
        Me.ucfBN_Fix_AccountType2 = New MelriRia.ucFKSelector2
        Me.LabelX25 = New DevComponents.DotNetBar.LabelX
        Me.LabelX20 = New DevComponents.DotNetBar.LabelX
        Me.ucfBN_Fix_AccountPaymentType = New MelriRia.ucFKSelector2
        Me.Panel_LegalInfo = New DevComponents.DotNetBar.PanelEx
        Me.btnRemoveBN_LegalAccountType_ID = New DevComponents.DotNetBar.ButtonX
        Me.btnSelectBN_LegalAccountType_ID = New DevComponents.DotNetBar.ButtonX
        Me.txtBN_LegalAccountType_ID_N = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.lblLegalAccRegisterNo_Star = New DevComponents.DotNetBar.LabelX
        Me.lblLegalAccActivityType_Star = New DevComponents.DotNetBar.LabelX
        Me.lblLegalAccActivityPlace_Star = New DevComponents.DotNetBar.LabelX
        Me.lblLegalAccCaption_Star = New DevComponents.DotNetBar.LabelX
        Me.lblBN_Fix_LegalAccountType_Star = New DevComponents.DotNetBar.LabelX
        Me.lblBN_LegalAccountType_Star = New DevComponents.DotNetBar.LabelX
        Me.LabelX11 = New DevComponents.DotNetBar.LabelX
        Me.txtLegalAccRegisterNo = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtLegalAccMoreInfo = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.lblLegalAccRegisterNo = New DevComponents.DotNetBar.LabelX
        Me.txtLegalAccActivityType = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.lblLegalAccActivityPlace = New DevComponents.DotNetBar.LabelX
        Me.lblLegalAccActivityType = New DevComponents.DotNetBar.LabelX
        Me.txtLegalAccActivityPlace = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.lblLegalAccCaption = New DevComponents.DotNetBar.LabelX
        Me.txtLegalAccCaption = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.ucfBN_Fix_LegalAccountType = New MelriRia.ucFKSelector2
        Me.lblBN_Fix_LegalAccountType = New DevComponents.DotNetBar.LabelX
        Me.lblBN_LegalAccountType = New DevComponents.DotNetBar.LabelX
        Me.btnDo = New DevComponents.DotNetBar.ButtonX
        Me.PanelBackground.SuspendLayout()
        CType(Me.TabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabControlPanel1.SuspendLayout()
        Me.PanelEx5.SuspendLayout()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControlPanel2.SuspendLayout()
        Me.PanelEx1.SuspendLayout()
        CType(Me.GridEX2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelEx3.SuspendLayout()
        Me.PanelEx4.SuspendLayout()
        Me.PanelEx2.SuspendLayout()
        Me.Panel_LegalInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelBackground
        '
        Me.PanelBackground.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackground.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackground.Controls.Add(Me.btnClose)
        Me.PanelBackground.Controls.Add(Me.TabControl1)
        Me.PanelBackground.Controls.Add(Me.PanelEx3)
        Me.PanelBackground.Controls.Add(Me.PanelEx4)
        Me.PanelBackground.Controls.Add(Me.PanelEx2)
        Me.PanelBackground.Controls.Add(Me.Panel_LegalInfo)
        Me.PanelBackground.Controls.Add(Me.btnDo)
        Me.PanelBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackground.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackground.Name = "PanelBackground"
        Me.PanelBackground.Size = New System.Drawing.Size(784, 561)
        Me.PanelBackground.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelBackground.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelBackground.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelBackground.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelBackground.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelBackground.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelBackground.Style.GradientAngle = 90
        Me.PanelBackground.TabIndex = 0
        '
        'btnClose
        '
        Me.btnClose.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnClose.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnClose.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.btnClose.Image = My.Resources.Resources.Exit__24
        Me.btnClose.Location = New System.Drawing.Point(4, 525)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(119, 30)
        Me.btnClose.TabIndex = 5
        Me.btnClose.TabStop = False
        Me.btnClose.Text = "خروج"
        Me.btnClose.Tooltip = "Esc"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.BackColor = System.Drawing.Color.Transparent
        Me.TabControl1.CanReorderTabs = True
        Me.TabControl1.Controls.Add(Me.TabControlPanel1)
        Me.TabControl1.Controls.Add(Me.TabControlPanel2)
        Me.TabControl1.Location = New System.Drawing.Point(3, 379)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedTabFont = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.TabControl1.SelectedTabIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(778, 142)
        Me.TabControl1.Style = DevComponents.DotNetBar.eTabStripStyle.VS2005Document
        Me.TabControl1.TabIndex = 4
        Me.TabControl1.TabLayoutType = DevComponents.DotNetBar.eTabLayoutType.FixedWithNavigationBox
        Me.TabControl1.Tabs.Add(Me.TabItem1)
        Me.TabControl1.Tabs.Add(Me.TabItem2)
        Me.TabControl1.Text = "TabControl1"
        '
        'TabControlPanel1
        '
        Me.TabControlPanel1.Controls.Add(Me.PanelEx5)
        Me.TabControlPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel1.Location = New System.Drawing.Point(0, 25)
        Me.TabControlPanel1.Name = "TabControlPanel1"
        Me.TabControlPanel1.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel1.Size = New System.Drawing.Size(778, 117)
        Me.TabControlPanel1.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel1.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.TabControlPanel1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel1.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.TabControlPanel1.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Top Or DevComponents.DotNetBar.eBorderSide.Left) _
                    Or DevComponents.DotNetBar.eBorderSide.Right), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel1.Style.GradientAngle = 90
        Me.TabControlPanel1.TabIndex = 1
        Me.TabControlPanel1.TabItem = Me.TabItem1
        '
        'PanelEx5
        '
        Me.PanelEx5.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx5.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelEx5.Controls.Add(Me.LabelX13)
        Me.PanelEx5.Controls.Add(Me.btnAdd)
        Me.PanelEx5.Controls.Add(Me.btnView)
        Me.PanelEx5.Controls.Add(Me.btnDelete)
        Me.PanelEx5.Controls.Add(Me.GridEX1)
        Me.PanelEx5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelEx5.Location = New System.Drawing.Point(1, 1)
        Me.PanelEx5.Name = "PanelEx5"
        Me.PanelEx5.Size = New System.Drawing.Size(776, 115)
        Me.PanelEx5.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx5.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx5.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx5.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx5.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx5.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx5.Style.GradientAngle = 90
        Me.PanelEx5.TabIndex = 0
        '
        'LabelX13
        '
        Me.LabelX13.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX13.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX13.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX13.Location = New System.Drawing.Point(505, 3)
        Me.LabelX13.Name = "LabelX13"
        Me.LabelX13.Size = New System.Drawing.Size(157, 32)
        Me.LabelX13.TabIndex = 3
        Me.LabelX13.Text = "صاحب یا صاحبان حساب"
        '
        'btnAdd
        '
        Me.btnAdd.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdd.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnAdd.Image = My.Resources.Resources.Add_24
        Me.btnAdd.Location = New System.Drawing.Point(740, 3)
        Me.btnAdd.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(31, 32)
        Me.btnAdd.TabIndex = 0
        Me.btnAdd.TabStop = False
        Me.btnAdd.Tooltip = "افزودن Insert"
        '
        'btnView
        '
        Me.btnView.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnView.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnView.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnView.Image = My.Resources.Resources.view_24
        Me.btnView.Location = New System.Drawing.Point(707, 3)
        Me.btnView.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnView.Name = "btnView"
        Me.btnView.Size = New System.Drawing.Size(31, 32)
        Me.btnView.TabIndex = 1
        Me.btnView.TabStop = False
        Me.btnView.Tooltip = "مشاهده"
        '
        'btnDelete
        '
        Me.btnDelete.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnDelete.Image = My.Resources.Resources.Delete_24
        Me.btnDelete.Location = New System.Drawing.Point(675, 3)
        Me.btnDelete.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(31, 32)
        Me.btnDelete.TabIndex = 2
        Me.btnDelete.TabStop = False
        Me.btnDelete.Tooltip = "حذف"
        '
        'GridEX1
        '
        Me.GridEX1.AllowColumnDrag = False
        Me.GridEX1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridEX1.AutoEdit = True
        Me.GridEX1.AutomaticSort = False
        Me.GridEX1.BoundMode = Janus.Windows.GridEX.BoundMode.Bound
        Me.GridEX1.BuiltInTextsData = resources.GetString("GridEX1.BuiltInTextsData")
        Me.GridEX1.CellSelectionMode = Janus.Windows.GridEX.CellSelectionMode.OneCell
        Me.GridEX1.CellToolTip = Janus.Windows.GridEX.CellToolTip.ErrorTooltip
        GridEX1_DesignTimeLayout.LayoutString = resources.GetString("GridEX1_DesignTimeLayout.LayoutString")
        Me.GridEX1.DesignTimeLayout = GridEX1_DesignTimeLayout
        Me.GridEX1.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.GridEX1.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.DotDash
        Me.GridEX1.GroupByBoxVisible = False
        Me.GridEX1.GroupMode = Janus.Windows.GridEX.GroupMode.Collapsed
        Me.GridEX1.GroupRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.True
        Me.GridEX1.GroupTotals = Janus.Windows.GridEX.GroupTotals.Always
        Me.GridEX1.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.GridEX1.Location = New System.Drawing.Point(3, 39)
        Me.GridEX1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GridEX1.Name = "GridEX1"
        Me.GridEX1.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.SelectionCurrentAndCellButtons
        Me.GridEX1.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX1.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
        Me.GridEX1.Size = New System.Drawing.Size(770, 71)
        Me.GridEX1.TabIndex = 4
        Me.GridEX1.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.ControlNavigation
        Me.GridEX1.TotalRowFormatStyle.BackColor = System.Drawing.SystemColors.Info
        Me.GridEX1.TotalRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.True
        Me.GridEX1.TotalRowPosition = Janus.Windows.GridEX.TotalRowPosition.BottomFirstSortInterleaved
        Me.GridEX1.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'TabItem1
        '
        Me.TabItem1.AttachedControl = Me.TabControlPanel1
        Me.TabItem1.Name = "TabItem1"
        Me.TabItem1.Text = "صاحبان حساب"
        '
        'TabControlPanel2
        '
        Me.TabControlPanel2.Controls.Add(Me.PanelEx1)
        Me.TabControlPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel2.Location = New System.Drawing.Point(0, 25)
        Me.TabControlPanel2.Name = "TabControlPanel2"
        Me.TabControlPanel2.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel2.Size = New System.Drawing.Size(778, 117)
        Me.TabControlPanel2.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel2.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.TabControlPanel2.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel2.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.TabControlPanel2.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Top Or DevComponents.DotNetBar.eBorderSide.Left) _
                    Or DevComponents.DotNetBar.eBorderSide.Right), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel2.Style.GradientAngle = 90
        Me.TabControlPanel2.TabIndex = 2
        Me.TabControlPanel2.TabItem = Me.TabItem2
        '
        'PanelEx1
        '
        Me.PanelEx1.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelEx1.Controls.Add(Me.LabelX6)
        Me.PanelEx1.Controls.Add(Me.btnAdd2)
        Me.PanelEx1.Controls.Add(Me.btnView2)
        Me.PanelEx1.Controls.Add(Me.btnDelete2)
        Me.PanelEx1.Controls.Add(Me.GridEX2)
        Me.PanelEx1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelEx1.Location = New System.Drawing.Point(1, 1)
        Me.PanelEx1.Name = "PanelEx1"
        Me.PanelEx1.Size = New System.Drawing.Size(776, 115)
        Me.PanelEx1.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx1.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx1.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx1.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx1.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx1.Style.GradientAngle = 90
        Me.PanelEx1.TabIndex = 5
        '
        'LabelX6
        '
        Me.LabelX6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX6.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX6.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX6.Location = New System.Drawing.Point(505, 3)
        Me.LabelX6.Name = "LabelX6"
        Me.LabelX6.Size = New System.Drawing.Size(157, 32)
        Me.LabelX6.TabIndex = 3
        Me.LabelX6.Text = "دارندگان حق امضا"
        '
        'btnAdd2
        '
        Me.btnAdd2.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAdd2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdd2.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnAdd2.Image = My.Resources.Resources.Add_24
        Me.btnAdd2.Location = New System.Drawing.Point(740, 3)
        Me.btnAdd2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnAdd2.Name = "btnAdd2"
        Me.btnAdd2.Size = New System.Drawing.Size(31, 32)
        Me.btnAdd2.TabIndex = 0
        Me.btnAdd2.TabStop = False
        Me.btnAdd2.Tooltip = "افزودن Insert"
        '
        'btnView2
        '
        Me.btnView2.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnView2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnView2.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnView2.Image = My.Resources.Resources.view_24
        Me.btnView2.Location = New System.Drawing.Point(707, 3)
        Me.btnView2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnView2.Name = "btnView2"
        Me.btnView2.Size = New System.Drawing.Size(31, 32)
        Me.btnView2.TabIndex = 1
        Me.btnView2.TabStop = False
        Me.btnView2.Tooltip = "مشاهده"
        '
        'btnDelete2
        '
        Me.btnDelete2.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnDelete2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelete2.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnDelete2.Image = My.Resources.Resources.Delete_24
        Me.btnDelete2.Location = New System.Drawing.Point(675, 3)
        Me.btnDelete2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnDelete2.Name = "btnDelete2"
        Me.btnDelete2.Size = New System.Drawing.Size(31, 32)
        Me.btnDelete2.TabIndex = 2
        Me.btnDelete2.TabStop = False
        Me.btnDelete2.Tooltip = "حذف"
        '
        'GridEX2
        '
        Me.GridEX2.AllowColumnDrag = False
        Me.GridEX2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridEX2.AutoEdit = True
        Me.GridEX2.AutomaticSort = False
        Me.GridEX2.BoundMode = Janus.Windows.GridEX.BoundMode.Bound
        Me.GridEX2.BuiltInTextsData = resources.GetString("GridEX2.BuiltInTextsData")
        Me.GridEX2.CellSelectionMode = Janus.Windows.GridEX.CellSelectionMode.OneCell
        Me.GridEX2.CellToolTip = Janus.Windows.GridEX.CellToolTip.ErrorTooltip
        GridEX2_DesignTimeLayout.LayoutString = resources.GetString("GridEX2_DesignTimeLayout.LayoutString")
        Me.GridEX2.DesignTimeLayout = GridEX2_DesignTimeLayout
        Me.GridEX2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridEX2.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.DotDash
        Me.GridEX2.GroupByBoxVisible = False
        Me.GridEX2.GroupMode = Janus.Windows.GridEX.GroupMode.Collapsed
        Me.GridEX2.GroupRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.True
        Me.GridEX2.GroupTotals = Janus.Windows.GridEX.GroupTotals.Always
        Me.GridEX2.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.GridEX2.Location = New System.Drawing.Point(3, 39)
        Me.GridEX2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GridEX2.Name = "GridEX2"
        Me.GridEX2.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.SelectionCurrentAndCellButtons
        Me.GridEX2.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX2.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
        Me.GridEX2.Size = New System.Drawing.Size(770, 71)
        Me.GridEX2.TabIndex = 3
        Me.GridEX2.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.ControlNavigation
        Me.GridEX2.TotalRowFormatStyle.BackColor = System.Drawing.SystemColors.Info
        Me.GridEX2.TotalRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.True
        Me.GridEX2.TotalRowPosition = Janus.Windows.GridEX.TotalRowPosition.BottomFirstSortInterleaved
        Me.GridEX2.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'TabItem2
        '
        Me.TabItem2.AttachedControl = Me.TabControlPanel2
        Me.TabItem2.Name = "TabItem2"
        Me.TabItem2.Text = "دارندگان حق امضا"
        '
        'PanelEx3
        '
        Me.PanelEx3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelEx3.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx3.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelEx3.Controls.Add(Me.txtCountPage)
        Me.PanelEx3.Controls.Add(Me.lblCountPage_Star)
        Me.PanelEx3.Controls.Add(Me.lblCountPage)
        Me.PanelEx3.Controls.Add(Me.lblFirstSerial_Star)
        Me.PanelEx3.Controls.Add(Me.lblFirstSerial)
        Me.PanelEx3.Controls.Add(Me.txtFirstSerial)
        Me.PanelEx3.Controls.Add(Me.txtRowDesc)
        Me.PanelEx3.Controls.Add(Me.LabelX31)
        Me.PanelEx3.Controls.Add(Me.txtBankMellatID)
        Me.PanelEx3.Controls.Add(Me.LabelX2)
        Me.PanelEx3.Location = New System.Drawing.Point(3, 306)
        Me.PanelEx3.Name = "PanelEx3"
        Me.PanelEx3.Size = New System.Drawing.Size(778, 67)
        Me.PanelEx3.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx3.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx3.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx3.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx3.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx3.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx3.Style.GradientAngle = 90
        Me.PanelEx3.TabIndex = 3
        '
        'txtCountPage
        '
        Me.txtCountPage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCountPage.Border.Class = "TextBoxBorder"
        Me.txtCountPage.FocusHighlightEnabled = True
        Me.txtCountPage.Location = New System.Drawing.Point(9, 7)
        Me.txtCountPage.Name = "txtCountPage"
        Me.txtCountPage.Size = New System.Drawing.Size(48, 23)
        Me.txtCountPage.TabIndex = 2
        Me.txtCountPage.Visible = False
        '
        'lblCountPage_Star
        '
        Me.lblCountPage_Star.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCountPage_Star.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblCountPage_Star.ForeColor = System.Drawing.Color.Maroon
        Me.lblCountPage_Star.Location = New System.Drawing.Point(63, 7)
        Me.lblCountPage_Star.Name = "lblCountPage_Star"
        Me.lblCountPage_Star.Size = New System.Drawing.Size(10, 23)
        Me.lblCountPage_Star.TabIndex = 51
        Me.lblCountPage_Star.Text = "*"
        Me.lblCountPage_Star.Visible = False
        '
        'lblCountPage
        '
        Me.lblCountPage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCountPage.Location = New System.Drawing.Point(79, 7)
        Me.lblCountPage.Name = "lblCountPage"
        Me.lblCountPage.Size = New System.Drawing.Size(80, 23)
        Me.lblCountPage.TabIndex = 50
        Me.lblCountPage.Text = "تعداد برگه ها"
        Me.lblCountPage.Visible = False
        '
        'lblFirstSerial_Star
        '
        Me.lblFirstSerial_Star.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFirstSerial_Star.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblFirstSerial_Star.ForeColor = System.Drawing.Color.Maroon
        Me.lblFirstSerial_Star.Location = New System.Drawing.Point(256, 7)
        Me.lblFirstSerial_Star.Name = "lblFirstSerial_Star"
        Me.lblFirstSerial_Star.Size = New System.Drawing.Size(10, 23)
        Me.lblFirstSerial_Star.TabIndex = 49
        Me.lblFirstSerial_Star.Text = "*"
        Me.lblFirstSerial_Star.Visible = False
        '
        'lblFirstSerial
        '
        Me.lblFirstSerial.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFirstSerial.Location = New System.Drawing.Point(272, 7)
        Me.lblFirstSerial.Name = "lblFirstSerial"
        Me.lblFirstSerial.Size = New System.Drawing.Size(174, 23)
        Me.lblFirstSerial.TabIndex = 48
        Me.lblFirstSerial.Text = "اولین سریال دفترچه/دسته چک"
        Me.lblFirstSerial.Visible = False
        '
        'txtFirstSerial
        '
        Me.txtFirstSerial.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFirstSerial.Border.Class = "TextBoxBorder"
        Me.txtFirstSerial.FocusHighlightEnabled = True
        Me.txtFirstSerial.Location = New System.Drawing.Point(165, 7)
        Me.txtFirstSerial.Name = "txtFirstSerial"
        Me.txtFirstSerial.Size = New System.Drawing.Size(85, 23)
        Me.txtFirstSerial.TabIndex = 1
        Me.txtFirstSerial.Visible = False
        '
        'txtRowDesc
        '
        Me.txtRowDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRowDesc.Border.Class = "TextBoxBorder"
        Me.txtRowDesc.FocusHighlightEnabled = True
        Me.txtRowDesc.Location = New System.Drawing.Point(9, 36)
        Me.txtRowDesc.Name = "txtRowDesc"
        Me.txtRowDesc.Size = New System.Drawing.Size(622, 23)
        Me.txtRowDesc.TabIndex = 3
        '
        'LabelX31
        '
        Me.LabelX31.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX31.Location = New System.Drawing.Point(651, 36)
        Me.LabelX31.Name = "LabelX31"
        Me.LabelX31.Size = New System.Drawing.Size(118, 23)
        Me.LabelX31.TabIndex = 33
        Me.LabelX31.Text = "توضیحات"
        '
        'txtBankMellatID
        '
        Me.txtBankMellatID.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBankMellatID.BackColor = System.Drawing.SystemColors.Info
        Me.txtBankMellatID.Border.Class = "TextBoxBorder"
        Me.txtBankMellatID.FocusHighlightEnabled = True
        Me.txtBankMellatID.Location = New System.Drawing.Point(452, 7)
        Me.txtBankMellatID.Name = "txtBankMellatID"
        Me.txtBankMellatID.ReadOnly = True
        Me.txtBankMellatID.Size = New System.Drawing.Size(179, 23)
        Me.txtBankMellatID.TabIndex = 0
        Me.txtBankMellatID.TabStop = False
        '
        'LabelX2
        '
        Me.LabelX2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX2.Location = New System.Drawing.Point(651, 7)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(118, 23)
        Me.LabelX2.TabIndex = 2
        Me.LabelX2.Text = "شناسه بانک ملت"
        '
        'PanelEx4
        '
        Me.PanelEx4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelEx4.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx4.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelEx4.Controls.Add(Me.maskFDateOpen)
        Me.PanelEx4.Controls.Add(Me.LabelX27)
        Me.PanelEx4.Controls.Add(Me.LabelX26)
        Me.PanelEx4.Controls.Add(Me.LabelX1)
        Me.PanelEx4.Controls.Add(Me.txtAccountNo)
        Me.PanelEx4.Controls.Add(Me.LabelX8)
        Me.PanelEx4.Location = New System.Drawing.Point(3, 3)
        Me.PanelEx4.Name = "PanelEx4"
        Me.PanelEx4.Size = New System.Drawing.Size(778, 41)
        Me.PanelEx4.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx4.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx4.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx4.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx4.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx4.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx4.Style.GradientAngle = 90
        Me.PanelEx4.TabIndex = 0
        '
        'maskFDateOpen
        '
        Me.maskFDateOpen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.maskFDateOpen.Location = New System.Drawing.Point(130, 11)
        Me.maskFDateOpen.Mask = "0000/00/00"
        Me.maskFDateOpen.Name = "maskFDateOpen"
        Me.maskFDateOpen.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.maskFDateOpen.Size = New System.Drawing.Size(83, 23)
        Me.maskFDateOpen.TabIndex = 1
        '
        'LabelX27
        '
        Me.LabelX27.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX27.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX27.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX27.Location = New System.Drawing.Point(217, 11)
        Me.LabelX27.Name = "LabelX27"
        Me.LabelX27.Size = New System.Drawing.Size(10, 23)
        Me.LabelX27.TabIndex = 4
        Me.LabelX27.Text = "*"
        '
        'LabelX26
        '
        Me.LabelX26.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX26.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX26.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX26.Location = New System.Drawing.Point(635, 11)
        Me.LabelX26.Name = "LabelX26"
        Me.LabelX26.Size = New System.Drawing.Size(10, 23)
        Me.LabelX26.TabIndex = 1
        Me.LabelX26.Text = "*"
        '
        'LabelX1
        '
        Me.LabelX1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX1.Location = New System.Drawing.Point(651, 11)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(118, 23)
        Me.LabelX1.TabIndex = 0
        Me.LabelX1.Text = "شماره حساب"
        '
        'txtAccountNo
        '
        Me.txtAccountNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAccountNo.Border.Class = "TextBoxBorder"
        Me.txtAccountNo.FocusHighlightEnabled = True
        Me.txtAccountNo.Location = New System.Drawing.Point(474, 11)
        Me.txtAccountNo.Name = "txtAccountNo"
        Me.txtAccountNo.Size = New System.Drawing.Size(157, 23)
        Me.txtAccountNo.TabIndex = 0
        '
        'LabelX8
        '
        Me.LabelX8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX8.Location = New System.Drawing.Point(233, 11)
        Me.LabelX8.Name = "LabelX8"
        Me.LabelX8.Size = New System.Drawing.Size(118, 23)
        Me.LabelX8.TabIndex = 3
        Me.LabelX8.Text = "تاریخ افتتاح حساب"
        '
        'PanelEx2
        '
        Me.PanelEx2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelEx2.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx2.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelEx2.Controls.Add(Me.LabelX12)
        Me.PanelEx2.Controls.Add(Me.LabelX4)
        Me.PanelEx2.Controls.Add(Me.LabelX3)
        Me.PanelEx2.Controls.Add(Me.txtBN_Customer_ID_N)
        Me.PanelEx2.Controls.Add(Me.LabelX29)
        Me.PanelEx2.Controls.Add(Me.btnRemoveBN_Customer_ID)
        Me.PanelEx2.Controls.Add(Me.LabelX5)
        Me.PanelEx2.Controls.Add(Me.btnSelectBN_Customer_ID)
        Me.PanelEx2.Controls.Add(Me.txtBN_Customer_ID_C)
        Me.PanelEx2.Controls.Add(Me.LabelX30)
        Me.PanelEx2.Controls.Add(Me.txtPaymentTypeInfo)
        Me.PanelEx2.Controls.Add(Me.LabelX23)
        Me.PanelEx2.Controls.Add(Me.ucfBN_Fix_AccountType1)
        Me.PanelEx2.Controls.Add(Me.ucfBN_Fix_AccountType2)
        Me.PanelEx2.Controls.Add(Me.LabelX25)
        Me.PanelEx2.Controls.Add(Me.LabelX20)
        Me.PanelEx2.Controls.Add(Me.ucfBN_Fix_AccountPaymentType)
        Me.PanelEx2.Location = New System.Drawing.Point(3, 50)
        Me.PanelEx2.Name = "PanelEx2"
        Me.PanelEx2.Size = New System.Drawing.Size(778, 123)
        Me.PanelEx2.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx2.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx2.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx2.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx2.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx2.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx2.Style.GradientAngle = 90
        Me.PanelEx2.TabIndex = 1
        '
        'LabelX12
        '
        Me.LabelX12.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX12.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX12.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX12.Location = New System.Drawing.Point(635, 66)
        Me.LabelX12.Name = "LabelX12"
        Me.LabelX12.Size = New System.Drawing.Size(10, 21)
        Me.LabelX12.TabIndex = 43
        Me.LabelX12.Text = "*"
        '
        'LabelX4
        '
        Me.LabelX4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX4.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX4.Location = New System.Drawing.Point(219, 10)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Size = New System.Drawing.Size(10, 21)
        Me.LabelX4.TabIndex = 4
        Me.LabelX4.Text = "*"
        '
        'LabelX3
        '
        Me.LabelX3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX3.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX3.Location = New System.Drawing.Point(635, 10)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(10, 21)
        Me.LabelX3.TabIndex = 1
        Me.LabelX3.Text = "*"
        '
        'txtBN_Customer_ID_N
        '
        Me.txtBN_Customer_ID_N.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBN_Customer_ID_N.BackColor = System.Drawing.SystemColors.Info
        Me.txtBN_Customer_ID_N.Border.Class = "TextBoxBorder"
        Me.txtBN_Customer_ID_N.FocusHighlightEnabled = True
        Me.txtBN_Customer_ID_N.Location = New System.Drawing.Point(284, 37)
        Me.txtBN_Customer_ID_N.Name = "txtBN_Customer_ID_N"
        Me.txtBN_Customer_ID_N.ReadOnly = True
        Me.txtBN_Customer_ID_N.Size = New System.Drawing.Size(185, 23)
        Me.txtBN_Customer_ID_N.TabIndex = 5
        Me.txtBN_Customer_ID_N.TabStop = False
        '
        'LabelX29
        '
        Me.LabelX29.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX29.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX29.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX29.Location = New System.Drawing.Point(635, 37)
        Me.LabelX29.Name = "LabelX29"
        Me.LabelX29.Size = New System.Drawing.Size(10, 23)
        Me.LabelX29.TabIndex = 34
        Me.LabelX29.Text = "*"
        Me.LabelX29.Visible = False
        '
        'btnRemoveBN_Customer_ID
        '
        Me.btnRemoveBN_Customer_ID.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnRemoveBN_Customer_ID.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemoveBN_Customer_ID.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnRemoveBN_Customer_ID.Image = My.Resources.Resources.delete21
        Me.btnRemoveBN_Customer_ID.Location = New System.Drawing.Point(564, 37)
        Me.btnRemoveBN_Customer_ID.Name = "btnRemoveBN_Customer_ID"
        Me.btnRemoveBN_Customer_ID.Size = New System.Drawing.Size(33, 23)
        Me.btnRemoveBN_Customer_ID.TabIndex = 3
        Me.btnRemoveBN_Customer_ID.TabStop = False
        '
        'LabelX5
        '
        Me.LabelX5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX5.Location = New System.Drawing.Point(651, 93)
        Me.LabelX5.Name = "LabelX5"
        Me.LabelX5.Size = New System.Drawing.Size(118, 23)
        Me.LabelX5.TabIndex = 4
        Me.LabelX5.Text = "شرح نحوه پرداخت"
        '
        'btnSelectBN_Customer_ID
        '
        Me.btnSelectBN_Customer_ID.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSelectBN_Customer_ID.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelectBN_Customer_ID.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnSelectBN_Customer_ID.Location = New System.Drawing.Point(598, 37)
        Me.btnSelectBN_Customer_ID.Name = "btnSelectBN_Customer_ID"
        Me.btnSelectBN_Customer_ID.Size = New System.Drawing.Size(33, 23)
        Me.btnSelectBN_Customer_ID.TabIndex = 2
        Me.btnSelectBN_Customer_ID.Text = "..."
        '
        'txtBN_Customer_ID_C
        '
        Me.txtBN_Customer_ID_C.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBN_Customer_ID_C.BackColor = System.Drawing.SystemColors.Info
        Me.txtBN_Customer_ID_C.Border.Class = "TextBoxBorder"
        Me.txtBN_Customer_ID_C.FocusHighlightEnabled = True
        Me.txtBN_Customer_ID_C.Location = New System.Drawing.Point(470, 37)
        Me.txtBN_Customer_ID_C.Name = "txtBN_Customer_ID_C"
        Me.txtBN_Customer_ID_C.ReadOnly = True
        Me.txtBN_Customer_ID_C.Size = New System.Drawing.Size(93, 23)
        Me.txtBN_Customer_ID_C.TabIndex = 4
        Me.txtBN_Customer_ID_C.TabStop = False
        '
        'LabelX30
        '
        Me.LabelX30.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX30.Location = New System.Drawing.Point(651, 37)
        Me.LabelX30.Name = "LabelX30"
        Me.LabelX30.Size = New System.Drawing.Size(118, 23)
        Me.LabelX30.TabIndex = 6
        Me.LabelX30.Text = "باز کننده حساب"
        '
        'txtPaymentTypeInfo
        '
        Me.txtPaymentTypeInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPaymentTypeInfo.Border.Class = "TextBoxBorder"
        Me.txtPaymentTypeInfo.FocusHighlightEnabled = True
        Me.txtPaymentTypeInfo.Location = New System.Drawing.Point(9, 93)
        Me.txtPaymentTypeInfo.Name = "txtPaymentTypeInfo"
        Me.txtPaymentTypeInfo.Size = New System.Drawing.Size(622, 23)
        Me.txtPaymentTypeInfo.TabIndex = 7
        '
        'LabelX23
        '
        Me.LabelX23.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX23.Location = New System.Drawing.Point(651, 10)
        Me.LabelX23.Name = "LabelX23"
        Me.LabelX23.Size = New System.Drawing.Size(118, 21)
        Me.LabelX23.TabIndex = 0
        Me.LabelX23.Text = "نوع حساب"
        '
        'ucfBN_Fix_AccountType1
        '
        Me.ucfBN_Fix_AccountType1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfBN_Fix_AccountType1.BackColor = System.Drawing.Color.Transparent
        Me.ucfBN_Fix_AccountType1.ButtonEnabled = True
        Me.ucfBN_Fix_AccountType1.ConnectionString = ""
        Me.ucfBN_Fix_AccountType1.CurrentLanguage = MelriRia.Enums.Language.Persian
        Me.ucfBN_Fix_AccountType1.FieldDesc = "RowName"
        Me.ucfBN_Fix_AccountType1.FieldDescCaption = "نوع حساب"
        Me.ucfBN_Fix_AccountType1.FieldId = "RowID"
        Me.ucfBN_Fix_AccountType1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfBN_Fix_AccountType1.ID = -1
        Me.ucfBN_Fix_AccountType1.Location = New System.Drawing.Point(474, 10)
        Me.ucfBN_Fix_AccountType1.LostFocusAfterSelect = True
        Me.ucfBN_Fix_AccountType1.Name = "ucfBN_Fix_AccountType1"
        Me.ucfBN_Fix_AccountType1.OrderByField = "RowID"
        Me.ucfBN_Fix_AccountType1.OrderByMode = MelriRia.ucFKSelector2.OrderByClause.Asc
        Me.ucfBN_Fix_AccountType1.ReturnDesc = ""
        Me.ucfBN_Fix_AccountType1.ReturnId = -1
        Me.ucfBN_Fix_AccountType1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfBN_Fix_AccountType1.Size = New System.Drawing.Size(157, 21)
        Me.ucfBN_Fix_AccountType1.TabIndex = 0
        Me.ucfBN_Fix_AccountType1.TableName = "BN_Fix_AccountType1"
        Me.ucfBN_Fix_AccountType1.WhereClause = ""
        '
        'ucfBN_Fix_AccountType2
        '
        Me.ucfBN_Fix_AccountType2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfBN_Fix_AccountType2.BackColor = System.Drawing.Color.Transparent
        Me.ucfBN_Fix_AccountType2.ButtonEnabled = True
        Me.ucfBN_Fix_AccountType2.ConnectionString = ""
        Me.ucfBN_Fix_AccountType2.CurrentLanguage = MelriRia.Enums.Language.Persian
        Me.ucfBN_Fix_AccountType2.FieldDesc = "RowName"
        Me.ucfBN_Fix_AccountType2.FieldDescCaption = "نوع حساب"
        Me.ucfBN_Fix_AccountType2.FieldId = "RowID"
        Me.ucfBN_Fix_AccountType2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfBN_Fix_AccountType2.ID = -1
        Me.ucfBN_Fix_AccountType2.Location = New System.Drawing.Point(9, 10)
        Me.ucfBN_Fix_AccountType2.LostFocusAfterSelect = True
        Me.ucfBN_Fix_AccountType2.Name = "ucfBN_Fix_AccountType2"
        Me.ucfBN_Fix_AccountType2.OrderByField = "RowID"
        Me.ucfBN_Fix_AccountType2.OrderByMode = MelriRia.ucFKSelector2.OrderByClause.Asc
        Me.ucfBN_Fix_AccountType2.ReturnDesc = ""
        Me.ucfBN_Fix_AccountType2.ReturnId = -1
        Me.ucfBN_Fix_AccountType2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfBN_Fix_AccountType2.Size = New System.Drawing.Size(204, 21)
        Me.ucfBN_Fix_AccountType2.TabIndex = 1
        Me.ucfBN_Fix_AccountType2.TableName = "BN_Fix_AccountType2"
        Me.ucfBN_Fix_AccountType2.WhereClause = ""
        '
        'LabelX25
        '
        Me.LabelX25.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX25.Location = New System.Drawing.Point(235, 10)
        Me.LabelX25.Name = "LabelX25"
        Me.LabelX25.Size = New System.Drawing.Size(90, 21)
        Me.LabelX25.TabIndex = 3
        Me.LabelX25.Text = "حقیقی/حقوقی"
        '
        'LabelX20
        '
        Me.LabelX20.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX20.Location = New System.Drawing.Point(651, 66)
        Me.LabelX20.Name = "LabelX20"
        Me.LabelX20.Size = New System.Drawing.Size(118, 21)
        Me.LabelX20.TabIndex = 11
        Me.LabelX20.Text = "نحوه پرداخت"
        '
        'ucfBN_Fix_AccountPaymentType
        '
        Me.ucfBN_Fix_AccountPaymentType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfBN_Fix_AccountPaymentType.BackColor = System.Drawing.Color.Transparent
        Me.ucfBN_Fix_AccountPaymentType.ButtonEnabled = True
        Me.ucfBN_Fix_AccountPaymentType.ConnectionString = ""
        Me.ucfBN_Fix_AccountPaymentType.CurrentLanguage = MelriRia.Enums.Language.Persian
        Me.ucfBN_Fix_AccountPaymentType.FieldDesc = "RowName"
        Me.ucfBN_Fix_AccountPaymentType.FieldDescCaption = "نحوه پرداخت از حساب"
        Me.ucfBN_Fix_AccountPaymentType.FieldId = "RowID"
        Me.ucfBN_Fix_AccountPaymentType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfBN_Fix_AccountPaymentType.ID = -1
        Me.ucfBN_Fix_AccountPaymentType.Location = New System.Drawing.Point(403, 66)
        Me.ucfBN_Fix_AccountPaymentType.LostFocusAfterSelect = True
        Me.ucfBN_Fix_AccountPaymentType.Name = "ucfBN_Fix_AccountPaymentType"
        Me.ucfBN_Fix_AccountPaymentType.OrderByField = "RowID"
        Me.ucfBN_Fix_AccountPaymentType.OrderByMode = MelriRia.ucFKSelector2.OrderByClause.Asc
        Me.ucfBN_Fix_AccountPaymentType.ReturnDesc = ""
        Me.ucfBN_Fix_AccountPaymentType.ReturnId = -1
        Me.ucfBN_Fix_AccountPaymentType.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfBN_Fix_AccountPaymentType.Size = New System.Drawing.Size(228, 21)
        Me.ucfBN_Fix_AccountPaymentType.TabIndex = 6
        Me.ucfBN_Fix_AccountPaymentType.TableName = "BN_Fix_AccountPaymentType"
        Me.ucfBN_Fix_AccountPaymentType.WhereClause = ""
        '
        'Panel_LegalInfo
        '
        Me.Panel_LegalInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel_LegalInfo.CanvasColor = System.Drawing.SystemColors.Control
        Me.Panel_LegalInfo.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.Panel_LegalInfo.Controls.Add(Me.btnRemoveBN_LegalAccountType_ID)
        Me.Panel_LegalInfo.Controls.Add(Me.btnSelectBN_LegalAccountType_ID)
        Me.Panel_LegalInfo.Controls.Add(Me.txtBN_LegalAccountType_ID_N)
        Me.Panel_LegalInfo.Controls.Add(Me.lblLegalAccRegisterNo_Star)
        Me.Panel_LegalInfo.Controls.Add(Me.lblLegalAccActivityType_Star)
        Me.Panel_LegalInfo.Controls.Add(Me.lblLegalAccActivityPlace_Star)
        Me.Panel_LegalInfo.Controls.Add(Me.lblLegalAccCaption_Star)
        Me.Panel_LegalInfo.Controls.Add(Me.lblBN_Fix_LegalAccountType_Star)
        Me.Panel_LegalInfo.Controls.Add(Me.lblBN_LegalAccountType_Star)
        Me.Panel_LegalInfo.Controls.Add(Me.LabelX11)
        Me.Panel_LegalInfo.Controls.Add(Me.txtLegalAccRegisterNo)
        Me.Panel_LegalInfo.Controls.Add(Me.txtLegalAccMoreInfo)
        Me.Panel_LegalInfo.Controls.Add(Me.lblLegalAccRegisterNo)
        Me.Panel_LegalInfo.Controls.Add(Me.txtLegalAccActivityType)
        Me.Panel_LegalInfo.Controls.Add(Me.lblLegalAccActivityPlace)
        Me.Panel_LegalInfo.Controls.Add(Me.lblLegalAccActivityType)
        Me.Panel_LegalInfo.Controls.Add(Me.txtLegalAccActivityPlace)
        Me.Panel_LegalInfo.Controls.Add(Me.lblLegalAccCaption)
        Me.Panel_LegalInfo.Controls.Add(Me.txtLegalAccCaption)
        Me.Panel_LegalInfo.Controls.Add(Me.ucfBN_Fix_LegalAccountType)
        Me.Panel_LegalInfo.Controls.Add(Me.lblBN_Fix_LegalAccountType)
        Me.Panel_LegalInfo.Controls.Add(Me.lblBN_LegalAccountType)
        Me.Panel_LegalInfo.Enabled = False
        Me.Panel_LegalInfo.Location = New System.Drawing.Point(3, 179)
        Me.Panel_LegalInfo.Name = "Panel_LegalInfo"
        Me.Panel_LegalInfo.Size = New System.Drawing.Size(778, 121)
        Me.Panel_LegalInfo.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.Panel_LegalInfo.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.Panel_LegalInfo.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.Panel_LegalInfo.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.Panel_LegalInfo.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.Panel_LegalInfo.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.Panel_LegalInfo.Style.GradientAngle = 90
        Me.Panel_LegalInfo.TabIndex = 2
        '
        'btnRemoveBN_LegalAccountType_ID
        '
        Me.btnRemoveBN_LegalAccountType_ID.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnRemoveBN_LegalAccountType_ID.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemoveBN_LegalAccountType_ID.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnRemoveBN_LegalAccountType_ID.Image = My.Resources.Resources.delete21
        Me.btnRemoveBN_LegalAccountType_ID.Location = New System.Drawing.Point(562, 4)
        Me.btnRemoveBN_LegalAccountType_ID.Name = "btnRemoveBN_LegalAccountType_ID"
        Me.btnRemoveBN_LegalAccountType_ID.Size = New System.Drawing.Size(33, 23)
        Me.btnRemoveBN_LegalAccountType_ID.TabIndex = 1
        Me.btnRemoveBN_LegalAccountType_ID.TabStop = False
        '
        'btnSelectBN_LegalAccountType_ID
        '
        Me.btnSelectBN_LegalAccountType_ID.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSelectBN_LegalAccountType_ID.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelectBN_LegalAccountType_ID.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnSelectBN_LegalAccountType_ID.Location = New System.Drawing.Point(596, 4)
        Me.btnSelectBN_LegalAccountType_ID.Name = "btnSelectBN_LegalAccountType_ID"
        Me.btnSelectBN_LegalAccountType_ID.Size = New System.Drawing.Size(33, 23)
        Me.btnSelectBN_LegalAccountType_ID.TabIndex = 0
        Me.btnSelectBN_LegalAccountType_ID.Text = "..."
        '
        'txtBN_LegalAccountType_ID_N
        '
        Me.txtBN_LegalAccountType_ID_N.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBN_LegalAccountType_ID_N.BackColor = System.Drawing.SystemColors.Info
        Me.txtBN_LegalAccountType_ID_N.Border.Class = "TextBoxBorder"
        Me.txtBN_LegalAccountType_ID_N.FocusHighlightEnabled = True
        Me.txtBN_LegalAccountType_ID_N.Location = New System.Drawing.Point(427, 4)
        Me.txtBN_LegalAccountType_ID_N.Name = "txtBN_LegalAccountType_ID_N"
        Me.txtBN_LegalAccountType_ID_N.ReadOnly = True
        Me.txtBN_LegalAccountType_ID_N.Size = New System.Drawing.Size(134, 23)
        Me.txtBN_LegalAccountType_ID_N.TabIndex = 2
        Me.txtBN_LegalAccountType_ID_N.TabStop = False
        '
        'lblLegalAccRegisterNo_Star
        '
        Me.lblLegalAccRegisterNo_Star.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLegalAccRegisterNo_Star.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblLegalAccRegisterNo_Star.ForeColor = System.Drawing.Color.Maroon
        Me.lblLegalAccRegisterNo_Star.Location = New System.Drawing.Point(256, 62)
        Me.lblLegalAccRegisterNo_Star.Name = "lblLegalAccRegisterNo_Star"
        Me.lblLegalAccRegisterNo_Star.Size = New System.Drawing.Size(10, 23)
        Me.lblLegalAccRegisterNo_Star.TabIndex = 49
        Me.lblLegalAccRegisterNo_Star.Text = "*"
        Me.lblLegalAccRegisterNo_Star.Visible = False
        '
        'lblLegalAccActivityType_Star
        '
        Me.lblLegalAccActivityType_Star.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLegalAccActivityType_Star.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblLegalAccActivityType_Star.ForeColor = System.Drawing.Color.Maroon
        Me.lblLegalAccActivityType_Star.Location = New System.Drawing.Point(256, 33)
        Me.lblLegalAccActivityType_Star.Name = "lblLegalAccActivityType_Star"
        Me.lblLegalAccActivityType_Star.Size = New System.Drawing.Size(10, 23)
        Me.lblLegalAccActivityType_Star.TabIndex = 48
        Me.lblLegalAccActivityType_Star.Text = "*"
        Me.lblLegalAccActivityType_Star.Visible = False
        '
        'lblLegalAccActivityPlace_Star
        '
        Me.lblLegalAccActivityPlace_Star.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLegalAccActivityPlace_Star.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblLegalAccActivityPlace_Star.ForeColor = System.Drawing.Color.Maroon
        Me.lblLegalAccActivityPlace_Star.Location = New System.Drawing.Point(635, 62)
        Me.lblLegalAccActivityPlace_Star.Name = "lblLegalAccActivityPlace_Star"
        Me.lblLegalAccActivityPlace_Star.Size = New System.Drawing.Size(10, 23)
        Me.lblLegalAccActivityPlace_Star.TabIndex = 47
        Me.lblLegalAccActivityPlace_Star.Text = "*"
        Me.lblLegalAccActivityPlace_Star.Visible = False
        '
        'lblLegalAccCaption_Star
        '
        Me.lblLegalAccCaption_Star.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLegalAccCaption_Star.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblLegalAccCaption_Star.ForeColor = System.Drawing.Color.Maroon
        Me.lblLegalAccCaption_Star.Location = New System.Drawing.Point(635, 33)
        Me.lblLegalAccCaption_Star.Name = "lblLegalAccCaption_Star"
        Me.lblLegalAccCaption_Star.Size = New System.Drawing.Size(10, 23)
        Me.lblLegalAccCaption_Star.TabIndex = 46
        Me.lblLegalAccCaption_Star.Text = "*"
        Me.lblLegalAccCaption_Star.Visible = False
        '
        'lblBN_Fix_LegalAccountType_Star
        '
        Me.lblBN_Fix_LegalAccountType_Star.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblBN_Fix_LegalAccountType_Star.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblBN_Fix_LegalAccountType_Star.ForeColor = System.Drawing.Color.Maroon
        Me.lblBN_Fix_LegalAccountType_Star.Location = New System.Drawing.Point(256, 6)
        Me.lblBN_Fix_LegalAccountType_Star.Name = "lblBN_Fix_LegalAccountType_Star"
        Me.lblBN_Fix_LegalAccountType_Star.Size = New System.Drawing.Size(10, 21)
        Me.lblBN_Fix_LegalAccountType_Star.TabIndex = 45
        Me.lblBN_Fix_LegalAccountType_Star.Text = "*"
        Me.lblBN_Fix_LegalAccountType_Star.Visible = False
        '
        'lblBN_LegalAccountType_Star
        '
        Me.lblBN_LegalAccountType_Star.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblBN_LegalAccountType_Star.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblBN_LegalAccountType_Star.ForeColor = System.Drawing.Color.Maroon
        Me.lblBN_LegalAccountType_Star.Location = New System.Drawing.Point(635, 6)
        Me.lblBN_LegalAccountType_Star.Name = "lblBN_LegalAccountType_Star"
        Me.lblBN_LegalAccountType_Star.Size = New System.Drawing.Size(10, 21)
        Me.lblBN_LegalAccountType_Star.TabIndex = 44
        Me.lblBN_LegalAccountType_Star.Text = "*"
        Me.lblBN_LegalAccountType_Star.Visible = False
        '
        'LabelX11
        '
        Me.LabelX11.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX11.Location = New System.Drawing.Point(651, 91)
        Me.LabelX11.Name = "LabelX11"
        Me.LabelX11.Size = New System.Drawing.Size(118, 23)
        Me.LabelX11.TabIndex = 10
        Me.LabelX11.Text = "شرح حساب حقوقی"
        '
        'txtLegalAccRegisterNo
        '
        Me.txtLegalAccRegisterNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLegalAccRegisterNo.Border.Class = "TextBoxBorder"
        Me.txtLegalAccRegisterNo.FocusHighlightEnabled = True
        Me.txtLegalAccRegisterNo.Location = New System.Drawing.Point(9, 62)
        Me.txtLegalAccRegisterNo.Name = "txtLegalAccRegisterNo"
        Me.txtLegalAccRegisterNo.Size = New System.Drawing.Size(241, 23)
        Me.txtLegalAccRegisterNo.TabIndex = 7
        '
        'txtLegalAccMoreInfo
        '
        Me.txtLegalAccMoreInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLegalAccMoreInfo.Border.Class = "TextBoxBorder"
        Me.txtLegalAccMoreInfo.FocusHighlightEnabled = True
        Me.txtLegalAccMoreInfo.Location = New System.Drawing.Point(9, 91)
        Me.txtLegalAccMoreInfo.Name = "txtLegalAccMoreInfo"
        Me.txtLegalAccMoreInfo.Size = New System.Drawing.Size(622, 23)
        Me.txtLegalAccMoreInfo.TabIndex = 8
        '
        'lblLegalAccRegisterNo
        '
        Me.lblLegalAccRegisterNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLegalAccRegisterNo.Location = New System.Drawing.Point(276, 62)
        Me.lblLegalAccRegisterNo.Name = "lblLegalAccRegisterNo"
        Me.lblLegalAccRegisterNo.Size = New System.Drawing.Size(114, 23)
        Me.lblLegalAccRegisterNo.TabIndex = 14
        Me.lblLegalAccRegisterNo.Text = "شماره ثبت"
        '
        'txtLegalAccActivityType
        '
        Me.txtLegalAccActivityType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLegalAccActivityType.Border.Class = "TextBoxBorder"
        Me.txtLegalAccActivityType.FocusHighlightEnabled = True
        Me.txtLegalAccActivityType.Location = New System.Drawing.Point(9, 33)
        Me.txtLegalAccActivityType.Name = "txtLegalAccActivityType"
        Me.txtLegalAccActivityType.Size = New System.Drawing.Size(241, 23)
        Me.txtLegalAccActivityType.TabIndex = 5
        '
        'lblLegalAccActivityPlace
        '
        Me.lblLegalAccActivityPlace.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLegalAccActivityPlace.Location = New System.Drawing.Point(651, 62)
        Me.lblLegalAccActivityPlace.Name = "lblLegalAccActivityPlace"
        Me.lblLegalAccActivityPlace.Size = New System.Drawing.Size(118, 23)
        Me.lblLegalAccActivityPlace.TabIndex = 6
        Me.lblLegalAccActivityPlace.Text = "محل فعالیت"
        '
        'lblLegalAccActivityType
        '
        Me.lblLegalAccActivityType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLegalAccActivityType.Location = New System.Drawing.Point(276, 33)
        Me.lblLegalAccActivityType.Name = "lblLegalAccActivityType"
        Me.lblLegalAccActivityType.Size = New System.Drawing.Size(114, 23)
        Me.lblLegalAccActivityType.TabIndex = 12
        Me.lblLegalAccActivityType.Text = "نوع فعالیت"
        '
        'txtLegalAccActivityPlace
        '
        Me.txtLegalAccActivityPlace.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLegalAccActivityPlace.Border.Class = "TextBoxBorder"
        Me.txtLegalAccActivityPlace.FocusHighlightEnabled = True
        Me.txtLegalAccActivityPlace.Location = New System.Drawing.Point(427, 62)
        Me.txtLegalAccActivityPlace.Name = "txtLegalAccActivityPlace"
        Me.txtLegalAccActivityPlace.Size = New System.Drawing.Size(204, 23)
        Me.txtLegalAccActivityPlace.TabIndex = 6
        '
        'lblLegalAccCaption
        '
        Me.lblLegalAccCaption.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLegalAccCaption.Location = New System.Drawing.Point(651, 33)
        Me.lblLegalAccCaption.Name = "lblLegalAccCaption"
        Me.lblLegalAccCaption.Size = New System.Drawing.Size(118, 23)
        Me.lblLegalAccCaption.TabIndex = 8
        Me.lblLegalAccCaption.Text = "عنوان حساب حقوقی"
        '
        'txtLegalAccCaption
        '
        Me.txtLegalAccCaption.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLegalAccCaption.Border.Class = "TextBoxBorder"
        Me.txtLegalAccCaption.FocusHighlightEnabled = True
        Me.txtLegalAccCaption.Location = New System.Drawing.Point(427, 33)
        Me.txtLegalAccCaption.Name = "txtLegalAccCaption"
        Me.txtLegalAccCaption.Size = New System.Drawing.Size(204, 23)
        Me.txtLegalAccCaption.TabIndex = 4
        '
        'ucfBN_Fix_LegalAccountType
        '
        Me.ucfBN_Fix_LegalAccountType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfBN_Fix_LegalAccountType.BackColor = System.Drawing.Color.Transparent
        Me.ucfBN_Fix_LegalAccountType.ButtonEnabled = True
        Me.ucfBN_Fix_LegalAccountType.ConnectionString = ""
        Me.ucfBN_Fix_LegalAccountType.CurrentLanguage = MelriRia.Enums.Language.Persian
        Me.ucfBN_Fix_LegalAccountType.FieldDesc = "RowName"
        Me.ucfBN_Fix_LegalAccountType.FieldDescCaption = "نوع حساب حقوقی"
        Me.ucfBN_Fix_LegalAccountType.FieldId = "RowID"
        Me.ucfBN_Fix_LegalAccountType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfBN_Fix_LegalAccountType.ID = -1
        Me.ucfBN_Fix_LegalAccountType.Location = New System.Drawing.Point(72, 6)
        Me.ucfBN_Fix_LegalAccountType.LostFocusAfterSelect = True
        Me.ucfBN_Fix_LegalAccountType.Name = "ucfBN_Fix_LegalAccountType"
        Me.ucfBN_Fix_LegalAccountType.OrderByField = "RowID"
        Me.ucfBN_Fix_LegalAccountType.OrderByMode = MelriRia.ucFKSelector2.OrderByClause.Asc
        Me.ucfBN_Fix_LegalAccountType.ReturnDesc = ""
        Me.ucfBN_Fix_LegalAccountType.ReturnId = -1
        Me.ucfBN_Fix_LegalAccountType.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfBN_Fix_LegalAccountType.Size = New System.Drawing.Size(178, 21)
        Me.ucfBN_Fix_LegalAccountType.TabIndex = 3
        Me.ucfBN_Fix_LegalAccountType.TableName = "BN_Fix_LegalAccountType"
        Me.ucfBN_Fix_LegalAccountType.WhereClause = ""
        '
        'lblBN_Fix_LegalAccountType
        '
        Me.lblBN_Fix_LegalAccountType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblBN_Fix_LegalAccountType.Location = New System.Drawing.Point(276, 6)
        Me.lblBN_Fix_LegalAccountType.Name = "lblBN_Fix_LegalAccountType"
        Me.lblBN_Fix_LegalAccountType.Size = New System.Drawing.Size(114, 21)
        Me.lblBN_Fix_LegalAccountType.TabIndex = 22
        Me.lblBN_Fix_LegalAccountType.Text = "رسمی/غیر رسمی"
        '
        'lblBN_LegalAccountType
        '
        Me.lblBN_LegalAccountType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblBN_LegalAccountType.Location = New System.Drawing.Point(651, 6)
        Me.lblBN_LegalAccountType.Name = "lblBN_LegalAccountType"
        Me.lblBN_LegalAccountType.Size = New System.Drawing.Size(118, 21)
        Me.lblBN_LegalAccountType.TabIndex = 30
        Me.lblBN_LegalAccountType.Text = "نوع حساب حقوقی"
        '
        'btnDo
        '
        Me.btnDo.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnDo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDo.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnDo.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.btnDo.Image = My.Resources.Resources.arrow_left_green
        Me.btnDo.Location = New System.Drawing.Point(661, 525)
        Me.btnDo.Name = "btnDo"
        Me.btnDo.Size = New System.Drawing.Size(120, 30)
        Me.btnDo.TabIndex = 4
        Me.btnDo.Text = "ادامه"
        '
        'BN_FrmNewAccount_1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 561)
        Me.Controls.Add(Me.PanelBackground)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "BN_FrmNewAccount_1"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "افتتاح حساب - تعریف حساب"
        Me.PanelBackground.ResumeLayout(False)
        CType(Me.TabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabControlPanel1.ResumeLayout(False)
        Me.PanelEx5.ResumeLayout(False)
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControlPanel2.ResumeLayout(False)
        Me.PanelEx1.ResumeLayout(False)
        CType(Me.GridEX2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelEx3.ResumeLayout(False)
        Me.PanelEx4.ResumeLayout(False)
        Me.PanelEx4.PerformLayout()
        Me.PanelEx2.ResumeLayout(False)
        Me.Panel_LegalInfo.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
