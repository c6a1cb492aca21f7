Partial Class BN_FrmNewAccountTransaction_2
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim GridEX1_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout
        Dim GridEX2_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BN_FrmNewAccountTransaction_2))
        GridEX1_DesignTimeLayout = New Janus.Windows.GridEX.GridEXLayout()
        GridEX2_DesignTimeLayout = New Janus.Windows.GridEX.GridEXLayout()
        Me.PanelBackground = New DevComponents.DotNetBar.PanelEx()
        Me.lblLegalAccCaption = New DevComponents.DotNetBar.LabelX()
        Me.lblBN_Fix_AccountPaymentType_ID_N = New DevComponents.DotNetBar.LabelX()
        Me.lblBN_Fix_AccountType2_ID_N = New DevComponents.DotNetBar.LabelX()
        Me.lblBN_LegalAccountType_ID_N = New DevComponents.DotNetBar.LabelX()
        Me.lblBN_Fix_LegalAccountType_ID_N = New DevComponents.DotNetBar.LabelX()
        Me.lblBN_Fix_AccountType1_ID_N = New DevComponents.DotNetBar.LabelX()
        Me.btnClose = New DevComponents.DotNetBar.ButtonX()
        Me.PanelEx2 = New DevComponents.DotNetBar.PanelEx()
        Me.txtBannedBy_N = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtBannedTot = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.lblBannedTot = New DevComponents.DotNetBar.LabelX()
        Me.txtBannedReason = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.lblBN_Fix_AccountTransactionType_N = New DevComponents.DotNetBar.LabelX()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblSelected_GN_Person_ID_N = New DevComponents.DotNetBar.LabelX()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.TabControl1 = New DevComponents.DotNetBar.TabControl()
        Me.TabControlPanel1 = New DevComponents.DotNetBar.TabControlPanel()
        Me.PanelEx5 = New DevComponents.DotNetBar.PanelEx()
        Me.GridEX1 = New Janus.Windows.GridEX.GridEX()
        Me.TabItem1 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.TabControlPanel2 = New DevComponents.DotNetBar.TabControlPanel()
        Me.PanelEx1 = New DevComponents.DotNetBar.PanelEx()
        Me.GridEX2 = New Janus.Windows.GridEX.GridEX()
        Me.TabItem2 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.PanelEx4 = New DevComponents.DotNetBar.PanelEx()
        Me.btnDocSerialAlarm = New DevComponents.DotNetBar.ButtonX()
        Me.lblRemainedPrice_New_Horof = New DevComponents.DotNetBar.LabelX()
        Me.btnMoreInfo = New DevComponents.DotNetBar.ButtonX()
        Me.txtTR_Coffer_ID_N = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX11 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX13 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX9 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX()
        Me.ucfBN_Fix_AccountTransactionType2 = New MelriRia.ucFKSelector2()
        Me.lblPaymentTypeInfo_Image = New DevComponents.DotNetBar.LabelX()
        Me.lblCountTransactionForCurrentDay_Image = New DevComponents.DotNetBar.LabelX()
        Me.lblCountTransactionForCurrentDay = New DevComponents.DotNetBar.LabelX()
        Me.txtPaymentTypeInfo = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.lblRemainedPrice_New_Info = New DevComponents.DotNetBar.LabelX()
        Me.txtFTime = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtFDate = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.lblFoundAccountNo = New DevComponents.DotNetBar.LabelX()
        Me.txtRowDesc = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX10 = New DevComponents.DotNetBar.LabelX()
        Me.txtPayerOrReceiverAdrs = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtPayerOrReceiverPhoneNumber = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtPayerOrReceiverName = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.lblPayerOrReceiver = New DevComponents.DotNetBar.LabelX()
        Me.btnSelectBN_AccountBook = New DevComponents.DotNetBar.ButtonX()
        Me.txtDocSerial = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX8 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX7 = New DevComponents.DotNetBar.LabelX()
        Me.btnPrice = New DevComponents.DotNetBar.ButtonX()
        Me.lblPriceBeHorof = New DevComponents.DotNetBar.LabelX()
        Me.txtRemainedPrice_New = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX6 = New DevComponents.DotNetBar.LabelX()
        Me.txtPrice = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX()
        Me.lblPrice = New DevComponents.DotNetBar.LabelX()
        Me.txtRemainedPrice_Old = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX12 = New DevComponents.DotNetBar.LabelX()
        Me.lblucFDate1 = New DevComponents.DotNetBar.LabelX()
        Me.btnViewAccountInfo = New DevComponents.DotNetBar.ButtonX()
        Me.btnSelectAccountNo = New DevComponents.DotNetBar.ButtonX()
        Me.btnSaveAndClose = New DevComponents.DotNetBar.ButtonX()
        Me.btnSaveAndNew = New DevComponents.DotNetBar.ButtonX()
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.txtAccountNo = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.chkCloseAccount = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.PanelBackground.SuspendLayout()
        Me.PanelEx2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabControlPanel1.SuspendLayout()
        Me.PanelEx5.SuspendLayout()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControlPanel2.SuspendLayout()
        Me.PanelEx1.SuspendLayout()
        CType(Me.GridEX2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelEx4.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelBackground
        '
        Me.PanelBackground.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackground.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackground.Controls.Add(Me.lblLegalAccCaption)
        Me.PanelBackground.Controls.Add(Me.lblBN_Fix_AccountPaymentType_ID_N)
        Me.PanelBackground.Controls.Add(Me.lblBN_Fix_AccountType2_ID_N)
        Me.PanelBackground.Controls.Add(Me.lblBN_LegalAccountType_ID_N)
        Me.PanelBackground.Controls.Add(Me.lblBN_Fix_LegalAccountType_ID_N)
        Me.PanelBackground.Controls.Add(Me.lblBN_Fix_AccountType1_ID_N)
        Me.PanelBackground.Controls.Add(Me.btnClose)
        Me.PanelBackground.Controls.Add(Me.PanelEx2)
        Me.PanelBackground.Controls.Add(Me.lblBN_Fix_AccountTransactionType_N)
        Me.PanelBackground.Controls.Add(Me.PictureBox1)
        Me.PanelBackground.Controls.Add(Me.lblSelected_GN_Person_ID_N)
        Me.PanelBackground.Controls.Add(Me.PictureBox2)
        Me.PanelBackground.Controls.Add(Me.TabControl1)
        Me.PanelBackground.Controls.Add(Me.PanelEx4)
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
        'lblLegalAccCaption
        '
        Me.lblLegalAccCaption.Location = New System.Drawing.Point(151, 3)
        Me.lblLegalAccCaption.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.lblLegalAccCaption.Name = "lblLegalAccCaption"
        Me.lblLegalAccCaption.Size = New System.Drawing.Size(192, 23)
        Me.lblLegalAccCaption.TabIndex = 21
        '
        'lblBN_Fix_AccountPaymentType_ID_N
        '
        Me.lblBN_Fix_AccountPaymentType_ID_N.Location = New System.Drawing.Point(4, 500)
        Me.lblBN_Fix_AccountPaymentType_ID_N.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.lblBN_Fix_AccountPaymentType_ID_N.Name = "lblBN_Fix_AccountPaymentType_ID_N"
        Me.lblBN_Fix_AccountPaymentType_ID_N.Size = New System.Drawing.Size(142, 23)
        Me.lblBN_Fix_AccountPaymentType_ID_N.TabIndex = 18
        Me.lblBN_Fix_AccountPaymentType_ID_N.Visible = False
        '
        'lblBN_Fix_AccountType2_ID_N
        '
        Me.lblBN_Fix_AccountType2_ID_N.Location = New System.Drawing.Point(4, 414)
        Me.lblBN_Fix_AccountType2_ID_N.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.lblBN_Fix_AccountType2_ID_N.Name = "lblBN_Fix_AccountType2_ID_N"
        Me.lblBN_Fix_AccountType2_ID_N.Size = New System.Drawing.Size(142, 23)
        Me.lblBN_Fix_AccountType2_ID_N.TabIndex = 17
        Me.lblBN_Fix_AccountType2_ID_N.Visible = False
        '
        'lblBN_LegalAccountType_ID_N
        '
        Me.lblBN_LegalAccountType_ID_N.Location = New System.Drawing.Point(4, 468)
        Me.lblBN_LegalAccountType_ID_N.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.lblBN_LegalAccountType_ID_N.Name = "lblBN_LegalAccountType_ID_N"
        Me.lblBN_LegalAccountType_ID_N.Size = New System.Drawing.Size(142, 23)
        Me.lblBN_LegalAccountType_ID_N.TabIndex = 20
        Me.lblBN_LegalAccountType_ID_N.Visible = False
        '
        'lblBN_Fix_LegalAccountType_ID_N
        '
        Me.lblBN_Fix_LegalAccountType_ID_N.Location = New System.Drawing.Point(4, 441)
        Me.lblBN_Fix_LegalAccountType_ID_N.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.lblBN_Fix_LegalAccountType_ID_N.Name = "lblBN_Fix_LegalAccountType_ID_N"
        Me.lblBN_Fix_LegalAccountType_ID_N.Size = New System.Drawing.Size(142, 23)
        Me.lblBN_Fix_LegalAccountType_ID_N.TabIndex = 19
        Me.lblBN_Fix_LegalAccountType_ID_N.Visible = False
        '
        'lblBN_Fix_AccountType1_ID_N
        '
        Me.lblBN_Fix_AccountType1_ID_N.Location = New System.Drawing.Point(4, 387)
        Me.lblBN_Fix_AccountType1_ID_N.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.lblBN_Fix_AccountType1_ID_N.Name = "lblBN_Fix_AccountType1_ID_N"
        Me.lblBN_Fix_AccountType1_ID_N.Size = New System.Drawing.Size(142, 23)
        Me.lblBN_Fix_AccountType1_ID_N.TabIndex = 16
        Me.lblBN_Fix_AccountType1_ID_N.Visible = False
        '
        'btnClose
        '
        Me.btnClose.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnClose.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnClose.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.btnClose.Image = My.Resources.Resources.Exit__24
        Me.btnClose.Location = New System.Drawing.Point(4, 528)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(142, 30)
        Me.btnClose.TabIndex = 2
        Me.btnClose.TabStop = False
        Me.btnClose.Text = "خروج"
        Me.btnClose.Tooltip = "Esc"
        '
        'PanelEx2
        '
        Me.PanelEx2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelEx2.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx2.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelEx2.Controls.Add(Me.txtBannedBy_N)
        Me.PanelEx2.Controls.Add(Me.txtBannedTot)
        Me.PanelEx2.Controls.Add(Me.lblBannedTot)
        Me.PanelEx2.Controls.Add(Me.txtBannedReason)
        Me.PanelEx2.Location = New System.Drawing.Point(151, 497)
        Me.PanelEx2.Name = "PanelEx2"
        Me.PanelEx2.Size = New System.Drawing.Size(630, 61)
        Me.PanelEx2.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx2.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx2.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx2.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx2.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx2.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx2.Style.GradientAngle = 90
        Me.PanelEx2.TabIndex = 1
        '
        'txtBannedBy_N
        '
        Me.txtBannedBy_N.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBannedBy_N.BackColor = System.Drawing.SystemColors.Info
        Me.txtBannedBy_N.Border.Class = "TextBoxBorder"
        Me.txtBannedBy_N.FocusHighlightEnabled = True
        Me.txtBannedBy_N.ForeColor = System.Drawing.Color.Maroon
        Me.txtBannedBy_N.Location = New System.Drawing.Point(254, 7)
        Me.txtBannedBy_N.Name = "txtBannedBy_N"
        Me.txtBannedBy_N.ReadOnly = True
        Me.txtBannedBy_N.Size = New System.Drawing.Size(139, 23)
        Me.txtBannedBy_N.TabIndex = 75
        Me.txtBannedBy_N.TabStop = False
        Me.txtBannedBy_N.Visible = False
        '
        'txtBannedTot
        '
        Me.txtBannedTot.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBannedTot.BackColor = System.Drawing.SystemColors.Info
        Me.txtBannedTot.Border.Class = "TextBoxBorder"
        Me.txtBannedTot.FocusHighlightEnabled = True
        Me.txtBannedTot.ForeColor = System.Drawing.Color.Maroon
        Me.txtBannedTot.Location = New System.Drawing.Point(395, 7)
        Me.txtBannedTot.Name = "txtBannedTot"
        Me.txtBannedTot.ReadOnly = True
        Me.txtBannedTot.Size = New System.Drawing.Size(102, 23)
        Me.txtBannedTot.TabIndex = 74
        Me.txtBannedTot.TabStop = False
        Me.txtBannedTot.Visible = False
        '
        'lblBannedTot
        '
        Me.lblBannedTot.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblBannedTot.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblBannedTot.Image = My.Resources.Resources.nav_left_red
        Me.lblBannedTot.Location = New System.Drawing.Point(500, 7)
        Me.lblBannedTot.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.lblBannedTot.Name = "lblBannedTot"
        Me.lblBannedTot.Size = New System.Drawing.Size(123, 23)
        Me.lblBannedTot.TabIndex = 73
        Me.lblBannedTot.Text = "مسدودی حساب"
        Me.lblBannedTot.TextAlignment = System.Drawing.StringAlignment.Center
        Me.lblBannedTot.Visible = False
        '
        'txtBannedReason
        '
        Me.txtBannedReason.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBannedReason.BackColor = System.Drawing.SystemColors.Info
        Me.txtBannedReason.Border.Class = "TextBoxBorder"
        Me.txtBannedReason.FocusHighlightEnabled = True
        Me.txtBannedReason.ForeColor = System.Drawing.Color.Maroon
        Me.txtBannedReason.Location = New System.Drawing.Point(3, 7)
        Me.txtBannedReason.Name = "txtBannedReason"
        Me.txtBannedReason.ReadOnly = True
        Me.txtBannedReason.Size = New System.Drawing.Size(248, 23)
        Me.txtBannedReason.TabIndex = 72
        Me.txtBannedReason.TabStop = False
        Me.txtBannedReason.Visible = False
        '
        'lblBN_Fix_AccountTransactionType_N
        '
        Me.lblBN_Fix_AccountTransactionType_N.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblBN_Fix_AccountTransactionType_N.Font = New System.Drawing.Font("Tahoma", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblBN_Fix_AccountTransactionType_N.ForeColor = System.Drawing.Color.Maroon
        Me.lblBN_Fix_AccountTransactionType_N.Location = New System.Drawing.Point(349, 3)
        Me.lblBN_Fix_AccountTransactionType_N.Name = "lblBN_Fix_AccountTransactionType_N"
        Me.lblBN_Fix_AccountTransactionType_N.Size = New System.Drawing.Size(428, 39)
        Me.lblBN_Fix_AccountTransactionType_N.TabIndex = 0
        Me.lblBN_Fix_AccountTransactionType_N.Text = "نام عملیات"
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox1.Location = New System.Drawing.Point(4, 39)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(142, 169)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 5
        Me.PictureBox1.TabStop = False
        '
        'lblSelected_GN_Person_ID_N
        '
        Me.lblSelected_GN_Person_ID_N.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblSelected_GN_Person_ID_N.Location = New System.Drawing.Point(4, 3)
        Me.lblSelected_GN_Person_ID_N.Name = "lblSelected_GN_Person_ID_N"
        Me.lblSelected_GN_Person_ID_N.Size = New System.Drawing.Size(142, 32)
        Me.lblSelected_GN_Person_ID_N.TabIndex = 14
        Me.lblSelected_GN_Person_ID_N.Text = "نام مشتری"
        Me.lblSelected_GN_Person_ID_N.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'PictureBox2
        '
        Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox2.Location = New System.Drawing.Point(4, 213)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(142, 169)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 5
        Me.PictureBox2.TabStop = False
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.BackColor = System.Drawing.Color.Transparent
        Me.TabControl1.CanReorderTabs = True
        Me.TabControl1.Controls.Add(Me.TabControlPanel1)
        Me.TabControl1.Controls.Add(Me.TabControlPanel2)
        Me.TabControl1.Location = New System.Drawing.Point(150, 48)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedTabFont = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.TabControl1.SelectedTabIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(631, 160)
        Me.TabControl1.Style = DevComponents.DotNetBar.eTabStripStyle.Office2007Dock
        Me.TabControl1.TabIndex = 11
        Me.TabControl1.TabLayoutType = DevComponents.DotNetBar.eTabLayoutType.FixedWithNavigationBox
        Me.TabControl1.Tabs.Add(Me.TabItem1)
        Me.TabControl1.Tabs.Add(Me.TabItem2)
        Me.TabControl1.TabStop = False
        Me.TabControl1.Text = "TabControl1"
        '
        'TabControlPanel1
        '
        Me.TabControlPanel1.Controls.Add(Me.PanelEx5)
        Me.TabControlPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel1.Location = New System.Drawing.Point(0, 25)
        Me.TabControlPanel1.Name = "TabControlPanel1"
        Me.TabControlPanel1.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel1.Size = New System.Drawing.Size(631, 135)
        Me.TabControlPanel1.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel1.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.TabControlPanel1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel1.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.TabControlPanel1.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Top) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel1.Style.GradientAngle = 90
        Me.TabControlPanel1.TabIndex = 1
        Me.TabControlPanel1.TabItem = Me.TabItem1
        '
        'PanelEx5
        '
        Me.PanelEx5.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx5.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelEx5.Controls.Add(Me.GridEX1)
        Me.PanelEx5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelEx5.Location = New System.Drawing.Point(1, 1)
        Me.PanelEx5.Name = "PanelEx5"
        Me.PanelEx5.Size = New System.Drawing.Size(629, 133)
        Me.PanelEx5.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx5.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx5.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx5.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx5.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx5.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx5.Style.GradientAngle = 90
        Me.PanelEx5.TabIndex = 0
        '
        'GridEX1
        '
        Me.GridEX1.AllowColumnDrag = False
        Me.GridEX1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridEX1.AutoEdit = True
        Me.GridEX1.AutomaticSort = False
        Me.GridEX1.BuiltInTextsData = resources.GetString("GridEX1.BuiltInTextsData")
        Me.GridEX1.CellToolTip = Janus.Windows.GridEX.CellToolTip.None
        GridEX1_DesignTimeLayout.LayoutString = resources.GetString("GridEX1_DesignTimeLayout.LayoutString")
        Me.GridEX1.DesignTimeLayout = GridEX1_DesignTimeLayout
        Me.GridEX1.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.GridEX1.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Dotted
        Me.GridEX1.GroupByBoxVisible = False
        Me.GridEX1.GroupMode = Janus.Windows.GridEX.GroupMode.Collapsed
        Me.GridEX1.GroupRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.True
        Me.GridEX1.GroupTotals = Janus.Windows.GridEX.GroupTotals.ExpandedGroup
        Me.GridEX1.HideSelection = Janus.Windows.GridEX.HideSelection.HighlightInactive
        Me.GridEX1.Location = New System.Drawing.Point(3, 2)
        Me.GridEX1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GridEX1.Name = "GridEX1"
        Me.GridEX1.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.RowIndex
        Me.GridEX1.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX1.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
        Me.GridEX1.Size = New System.Drawing.Size(623, 126)
        Me.GridEX1.TabIndex = 0
        Me.GridEX1.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.ControlNavigation
        Me.GridEX1.TotalRowFormatStyle.BackColor = System.Drawing.SystemColors.Info
        Me.GridEX1.TotalRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.True
        Me.GridEX1.TotalRowPosition = Janus.Windows.GridEX.TotalRowPosition.BottomFixed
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
        Me.TabControlPanel2.Size = New System.Drawing.Size(631, 135)
        Me.TabControlPanel2.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel2.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.TabControlPanel2.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel2.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.TabControlPanel2.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Top) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel2.Style.GradientAngle = 90
        Me.TabControlPanel2.TabIndex = 2
        Me.TabControlPanel2.TabItem = Me.TabItem2
        '
        'PanelEx1
        '
        Me.PanelEx1.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelEx1.Controls.Add(Me.GridEX2)
        Me.PanelEx1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelEx1.Location = New System.Drawing.Point(1, 1)
        Me.PanelEx1.Name = "PanelEx1"
        Me.PanelEx1.Size = New System.Drawing.Size(629, 133)
        Me.PanelEx1.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx1.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx1.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx1.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx1.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx1.Style.GradientAngle = 90
        Me.PanelEx1.TabIndex = 5
        '
        'GridEX2
        '
        Me.GridEX2.AllowColumnDrag = False
        Me.GridEX2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridEX2.AutoEdit = True
        Me.GridEX2.AutomaticSort = False
        Me.GridEX2.BuiltInTextsData = resources.GetString("GridEX2.BuiltInTextsData")
        Me.GridEX2.CellToolTip = Janus.Windows.GridEX.CellToolTip.None
        GridEX2_DesignTimeLayout.LayoutString = resources.GetString("GridEX2_DesignTimeLayout.LayoutString")
        Me.GridEX2.DesignTimeLayout = GridEX2_DesignTimeLayout
        Me.GridEX2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridEX2.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Dotted
        Me.GridEX2.GroupByBoxVisible = False
        Me.GridEX2.GroupMode = Janus.Windows.GridEX.GroupMode.Collapsed
        Me.GridEX2.GroupRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.True
        Me.GridEX2.GroupTotals = Janus.Windows.GridEX.GroupTotals.ExpandedGroup
        Me.GridEX2.HideSelection = Janus.Windows.GridEX.HideSelection.HighlightInactive
        Me.GridEX2.Location = New System.Drawing.Point(3, 2)
        Me.GridEX2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GridEX2.Name = "GridEX2"
        Me.GridEX2.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.RowIndex
        Me.GridEX2.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX2.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
        Me.GridEX2.Size = New System.Drawing.Size(623, 126)
        Me.GridEX2.TabIndex = 3
        Me.GridEX2.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.ControlNavigation
        Me.GridEX2.TotalRowFormatStyle.BackColor = System.Drawing.SystemColors.Info
        Me.GridEX2.TotalRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.True
        Me.GridEX2.TotalRowPosition = Janus.Windows.GridEX.TotalRowPosition.BottomFixed
        Me.GridEX2.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'TabItem2
        '
        Me.TabItem2.AttachedControl = Me.TabControlPanel2
        Me.TabItem2.Name = "TabItem2"
        Me.TabItem2.Text = "دارندگان حق امضا"
        '
        'PanelEx4
        '
        Me.PanelEx4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelEx4.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx4.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelEx4.Controls.Add(Me.chkCloseAccount)
        Me.PanelEx4.Controls.Add(Me.btnDocSerialAlarm)
        Me.PanelEx4.Controls.Add(Me.lblRemainedPrice_New_Horof)
        Me.PanelEx4.Controls.Add(Me.btnMoreInfo)
        Me.PanelEx4.Controls.Add(Me.txtTR_Coffer_ID_N)
        Me.PanelEx4.Controls.Add(Me.LabelX11)
        Me.PanelEx4.Controls.Add(Me.LabelX13)
        Me.PanelEx4.Controls.Add(Me.LabelX9)
        Me.PanelEx4.Controls.Add(Me.LabelX4)
        Me.PanelEx4.Controls.Add(Me.ucfBN_Fix_AccountTransactionType2)
        Me.PanelEx4.Controls.Add(Me.lblPaymentTypeInfo_Image)
        Me.PanelEx4.Controls.Add(Me.lblCountTransactionForCurrentDay_Image)
        Me.PanelEx4.Controls.Add(Me.lblCountTransactionForCurrentDay)
        Me.PanelEx4.Controls.Add(Me.txtPaymentTypeInfo)
        Me.PanelEx4.Controls.Add(Me.lblRemainedPrice_New_Info)
        Me.PanelEx4.Controls.Add(Me.txtFTime)
        Me.PanelEx4.Controls.Add(Me.txtFDate)
        Me.PanelEx4.Controls.Add(Me.lblFoundAccountNo)
        Me.PanelEx4.Controls.Add(Me.txtRowDesc)
        Me.PanelEx4.Controls.Add(Me.LabelX10)
        Me.PanelEx4.Controls.Add(Me.txtPayerOrReceiverAdrs)
        Me.PanelEx4.Controls.Add(Me.txtPayerOrReceiverPhoneNumber)
        Me.PanelEx4.Controls.Add(Me.txtPayerOrReceiverName)
        Me.PanelEx4.Controls.Add(Me.lblPayerOrReceiver)
        Me.PanelEx4.Controls.Add(Me.btnSelectBN_AccountBook)
        Me.PanelEx4.Controls.Add(Me.txtDocSerial)
        Me.PanelEx4.Controls.Add(Me.LabelX8)
        Me.PanelEx4.Controls.Add(Me.LabelX7)
        Me.PanelEx4.Controls.Add(Me.btnPrice)
        Me.PanelEx4.Controls.Add(Me.lblPriceBeHorof)
        Me.PanelEx4.Controls.Add(Me.txtRemainedPrice_New)
        Me.PanelEx4.Controls.Add(Me.LabelX6)
        Me.PanelEx4.Controls.Add(Me.txtPrice)
        Me.PanelEx4.Controls.Add(Me.LabelX5)
        Me.PanelEx4.Controls.Add(Me.lblPrice)
        Me.PanelEx4.Controls.Add(Me.txtRemainedPrice_Old)
        Me.PanelEx4.Controls.Add(Me.LabelX3)
        Me.PanelEx4.Controls.Add(Me.LabelX2)
        Me.PanelEx4.Controls.Add(Me.LabelX12)
        Me.PanelEx4.Controls.Add(Me.lblucFDate1)
        Me.PanelEx4.Controls.Add(Me.btnViewAccountInfo)
        Me.PanelEx4.Controls.Add(Me.btnSelectAccountNo)
        Me.PanelEx4.Controls.Add(Me.btnSaveAndClose)
        Me.PanelEx4.Controls.Add(Me.btnSaveAndNew)
        Me.PanelEx4.Controls.Add(Me.LabelX1)
        Me.PanelEx4.Controls.Add(Me.txtAccountNo)
        Me.PanelEx4.Location = New System.Drawing.Point(150, 214)
        Me.PanelEx4.Name = "PanelEx4"
        Me.PanelEx4.Size = New System.Drawing.Size(631, 277)
        Me.PanelEx4.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx4.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx4.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx4.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx4.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx4.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx4.Style.GradientAngle = 90
        Me.PanelEx4.TabIndex = 0
        '
        'btnDocSerialAlarm
        '
        Me.btnDocSerialAlarm.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnDocSerialAlarm.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDocSerialAlarm.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnDocSerialAlarm.Image = My.Resources.Resources.warning
        Me.btnDocSerialAlarm.Location = New System.Drawing.Point(442, 162)
        Me.btnDocSerialAlarm.Name = "btnDocSerialAlarm"
        Me.btnDocSerialAlarm.Size = New System.Drawing.Size(27, 23)
        Me.btnDocSerialAlarm.TabIndex = 78
        Me.btnDocSerialAlarm.TabStop = False
        Me.btnDocSerialAlarm.Visible = False
        '
        'lblRemainedPrice_New_Horof
        '
        Me.lblRemainedPrice_New_Horof.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRemainedPrice_New_Horof.ForeColor = System.Drawing.Color.Maroon
        Me.lblRemainedPrice_New_Horof.Location = New System.Drawing.Point(8, 102)
        Me.lblRemainedPrice_New_Horof.Name = "lblRemainedPrice_New_Horof"
        Me.lblRemainedPrice_New_Horof.Size = New System.Drawing.Size(331, 27)
        Me.lblRemainedPrice_New_Horof.TabIndex = 77
        '
        'btnMoreInfo
        '
        Me.btnMoreInfo.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnMoreInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMoreInfo.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnMoreInfo.Location = New System.Drawing.Point(221, 162)
        Me.btnMoreInfo.Name = "btnMoreInfo"
        Me.btnMoreInfo.Size = New System.Drawing.Size(118, 23)
        Me.btnMoreInfo.TabIndex = 14
        Me.btnMoreInfo.Text = "اطلاعات بیشتر"
        '
        'txtTR_Coffer_ID_N
        '
        Me.txtTR_Coffer_ID_N.BackColor = System.Drawing.SystemColors.Info
        Me.txtTR_Coffer_ID_N.Border.Class = "TextBoxBorder"
        Me.txtTR_Coffer_ID_N.FocusHighlightEnabled = True
        Me.txtTR_Coffer_ID_N.Location = New System.Drawing.Point(4, 36)
        Me.txtTR_Coffer_ID_N.Name = "txtTR_Coffer_ID_N"
        Me.txtTR_Coffer_ID_N.ReadOnly = True
        Me.txtTR_Coffer_ID_N.Size = New System.Drawing.Size(130, 23)
        Me.txtTR_Coffer_ID_N.TabIndex = 6
        Me.txtTR_Coffer_ID_N.TabStop = False
        '
        'LabelX11
        '
        Me.LabelX11.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX11.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX11.Location = New System.Drawing.Point(140, 36)
        Me.LabelX11.Name = "LabelX11"
        Me.LabelX11.Size = New System.Drawing.Size(10, 23)
        Me.LabelX11.TabIndex = 76
        Me.LabelX11.Text = "*"
        '
        'LabelX13
        '
        Me.LabelX13.Location = New System.Drawing.Point(156, 36)
        Me.LabelX13.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.LabelX13.Name = "LabelX13"
        Me.LabelX13.Size = New System.Drawing.Size(40, 23)
        Me.LabelX13.TabIndex = 75
        Me.LabelX13.Text = "صندوق"
        '
        'LabelX9
        '
        Me.LabelX9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX9.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX9.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX9.Location = New System.Drawing.Point(501, 135)
        Me.LabelX9.Name = "LabelX9"
        Me.LabelX9.Size = New System.Drawing.Size(10, 21)
        Me.LabelX9.TabIndex = 74
        Me.LabelX9.Text = "*"
        '
        'LabelX4
        '
        Me.LabelX4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX4.Location = New System.Drawing.Point(517, 135)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Size = New System.Drawing.Size(105, 21)
        Me.LabelX4.TabIndex = 73
        Me.LabelX4.Text = " نوع سند"
        '
        'ucfBN_Fix_AccountTransactionType2
        '
        Me.ucfBN_Fix_AccountTransactionType2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfBN_Fix_AccountTransactionType2.BackColor = System.Drawing.Color.Transparent
        Me.ucfBN_Fix_AccountTransactionType2.ButtonEnabled = True
        Me.ucfBN_Fix_AccountTransactionType2.ConnectionString = ""
        Me.ucfBN_Fix_AccountTransactionType2.CurrentLanguage = MelriRia.Enums.Language.Fa
        Me.ucfBN_Fix_AccountTransactionType2.FieldDesc = "Caption"
        Me.ucfBN_Fix_AccountTransactionType2.FieldDescCaption = "نوع سند"
        Me.ucfBN_Fix_AccountTransactionType2.FieldId = "RowID"
        Me.ucfBN_Fix_AccountTransactionType2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfBN_Fix_AccountTransactionType2.ID = -1.0R
        Me.ucfBN_Fix_AccountTransactionType2.Location = New System.Drawing.Point(341, 135)
        Me.ucfBN_Fix_AccountTransactionType2.LostFocusAfterSelect = True
        Me.ucfBN_Fix_AccountTransactionType2.Name = "ucfBN_Fix_AccountTransactionType2"
        Me.ucfBN_Fix_AccountTransactionType2.OrderByField = "RowID"
        Me.ucfBN_Fix_AccountTransactionType2.OrderByMode = MelriRia.ucFKSelector2.OrderByClause.Asc
        Me.ucfBN_Fix_AccountTransactionType2.ReturnDesc = ""
        Me.ucfBN_Fix_AccountTransactionType2.ReturnId = -1.0R
        Me.ucfBN_Fix_AccountTransactionType2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfBN_Fix_AccountTransactionType2.Size = New System.Drawing.Size(157, 21)
        Me.ucfBN_Fix_AccountTransactionType2.TabIndex = 10
        Me.ucfBN_Fix_AccountTransactionType2.TableName = "BN_Fix_AccountTransactionType2"
        Me.ucfBN_Fix_AccountTransactionType2.WhereClause = ""
        '
        'lblPaymentTypeInfo_Image
        '
        Me.lblPaymentTypeInfo_Image.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPaymentTypeInfo_Image.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblPaymentTypeInfo_Image.Image = My.Resources.Resources.nav_left_red
        Me.lblPaymentTypeInfo_Image.Location = New System.Drawing.Point(217, 249)
        Me.lblPaymentTypeInfo_Image.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.lblPaymentTypeInfo_Image.Name = "lblPaymentTypeInfo_Image"
        Me.lblPaymentTypeInfo_Image.Size = New System.Drawing.Size(30, 23)
        Me.lblPaymentTypeInfo_Image.TabIndex = 71
        Me.lblPaymentTypeInfo_Image.TextAlignment = System.Drawing.StringAlignment.Center
        Me.lblPaymentTypeInfo_Image.Visible = False
        '
        'lblCountTransactionForCurrentDay_Image
        '
        Me.lblCountTransactionForCurrentDay_Image.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblCountTransactionForCurrentDay_Image.Image = My.Resources.Resources.nav_left_red
        Me.lblCountTransactionForCurrentDay_Image.Location = New System.Drawing.Point(140, 162)
        Me.lblCountTransactionForCurrentDay_Image.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.lblCountTransactionForCurrentDay_Image.Name = "lblCountTransactionForCurrentDay_Image"
        Me.lblCountTransactionForCurrentDay_Image.Size = New System.Drawing.Size(30, 23)
        Me.lblCountTransactionForCurrentDay_Image.TabIndex = 70
        Me.lblCountTransactionForCurrentDay_Image.TextAlignment = System.Drawing.StringAlignment.Center
        Me.lblCountTransactionForCurrentDay_Image.Visible = False
        '
        'lblCountTransactionForCurrentDay
        '
        Me.lblCountTransactionForCurrentDay.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblCountTransactionForCurrentDay.Location = New System.Drawing.Point(4, 162)
        Me.lblCountTransactionForCurrentDay.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.lblCountTransactionForCurrentDay.Name = "lblCountTransactionForCurrentDay"
        Me.lblCountTransactionForCurrentDay.Size = New System.Drawing.Size(130, 23)
        Me.lblCountTransactionForCurrentDay.TabIndex = 69
        Me.lblCountTransactionForCurrentDay.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'txtPaymentTypeInfo
        '
        Me.txtPaymentTypeInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPaymentTypeInfo.BackColor = System.Drawing.SystemColors.Info
        Me.txtPaymentTypeInfo.Border.Class = "TextBoxBorder"
        Me.txtPaymentTypeInfo.FocusHighlightEnabled = True
        Me.txtPaymentTypeInfo.ForeColor = System.Drawing.Color.Maroon
        Me.txtPaymentTypeInfo.Location = New System.Drawing.Point(4, 249)
        Me.txtPaymentTypeInfo.Name = "txtPaymentTypeInfo"
        Me.txtPaymentTypeInfo.ReadOnly = True
        Me.txtPaymentTypeInfo.Size = New System.Drawing.Size(207, 23)
        Me.txtPaymentTypeInfo.TabIndex = 21
        Me.txtPaymentTypeInfo.TabStop = False
        Me.txtPaymentTypeInfo.Visible = False
        '
        'lblRemainedPrice_New_Info
        '
        Me.lblRemainedPrice_New_Info.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRemainedPrice_New_Info.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblRemainedPrice_New_Info.ForeColor = System.Drawing.Color.Maroon
        Me.lblRemainedPrice_New_Info.Location = New System.Drawing.Point(8, 135)
        Me.lblRemainedPrice_New_Info.Name = "lblRemainedPrice_New_Info"
        Me.lblRemainedPrice_New_Info.Size = New System.Drawing.Size(331, 21)
        Me.lblRemainedPrice_New_Info.TabIndex = 67
        '
        'txtFTime
        '
        Me.txtFTime.BackColor = System.Drawing.SystemColors.Info
        Me.txtFTime.Border.Class = "TextBoxBorder"
        Me.txtFTime.FocusHighlightEnabled = True
        Me.txtFTime.Location = New System.Drawing.Point(4, 7)
        Me.txtFTime.Name = "txtFTime"
        Me.txtFTime.ReadOnly = True
        Me.txtFTime.Size = New System.Drawing.Size(43, 23)
        Me.txtFTime.TabIndex = 4
        Me.txtFTime.TabStop = False
        Me.txtFTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtFDate
        '
        Me.txtFDate.BackColor = System.Drawing.SystemColors.Info
        Me.txtFDate.Border.Class = "TextBoxBorder"
        Me.txtFDate.FocusHighlightEnabled = True
        Me.txtFDate.Location = New System.Drawing.Point(49, 7)
        Me.txtFDate.Name = "txtFDate"
        Me.txtFDate.ReadOnly = True
        Me.txtFDate.Size = New System.Drawing.Size(85, 23)
        Me.txtFDate.TabIndex = 3
        Me.txtFDate.TabStop = False
        Me.txtFDate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblFoundAccountNo
        '
        Me.lblFoundAccountNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFoundAccountNo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblFoundAccountNo.ForeColor = System.Drawing.Color.White
        Me.lblFoundAccountNo.Location = New System.Drawing.Point(225, 7)
        Me.lblFoundAccountNo.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.lblFoundAccountNo.Name = "lblFoundAccountNo"
        Me.lblFoundAccountNo.Size = New System.Drawing.Size(110, 23)
        Me.lblFoundAccountNo.TabIndex = 64
        Me.lblFoundAccountNo.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'txtRowDesc
        '
        Me.txtRowDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRowDesc.Border.Class = "TextBoxBorder"
        Me.txtRowDesc.FocusHighlightEnabled = True
        Me.txtRowDesc.Location = New System.Drawing.Point(4, 220)
        Me.txtRowDesc.Name = "txtRowDesc"
        Me.txtRowDesc.Size = New System.Drawing.Size(494, 23)
        Me.txtRowDesc.TabIndex = 18
        '
        'LabelX10
        '
        Me.LabelX10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX10.Location = New System.Drawing.Point(517, 220)
        Me.LabelX10.Name = "LabelX10"
        Me.LabelX10.Size = New System.Drawing.Size(105, 23)
        Me.LabelX10.TabIndex = 63
        Me.LabelX10.Text = "توضیحات"
        '
        'txtPayerOrReceiverAdrs
        '
        Me.txtPayerOrReceiverAdrs.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPayerOrReceiverAdrs.Border.Class = "TextBoxBorder"
        Me.txtPayerOrReceiverAdrs.FocusHighlightEnabled = True
        Me.txtPayerOrReceiverAdrs.Location = New System.Drawing.Point(4, 191)
        Me.txtPayerOrReceiverAdrs.Name = "txtPayerOrReceiverAdrs"
        Me.txtPayerOrReceiverAdrs.Size = New System.Drawing.Size(215, 23)
        Me.txtPayerOrReceiverAdrs.TabIndex = 17
        Me.txtPayerOrReceiverAdrs.WatermarkFont = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtPayerOrReceiverAdrs.WatermarkText = "آدرس"
        '
        'txtPayerOrReceiverPhoneNumber
        '
        Me.txtPayerOrReceiverPhoneNumber.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPayerOrReceiverPhoneNumber.Border.Class = "TextBoxBorder"
        Me.txtPayerOrReceiverPhoneNumber.FocusHighlightEnabled = True
        Me.txtPayerOrReceiverPhoneNumber.Location = New System.Drawing.Point(221, 191)
        Me.txtPayerOrReceiverPhoneNumber.Name = "txtPayerOrReceiverPhoneNumber"
        Me.txtPayerOrReceiverPhoneNumber.Size = New System.Drawing.Size(118, 23)
        Me.txtPayerOrReceiverPhoneNumber.TabIndex = 16
        Me.txtPayerOrReceiverPhoneNumber.WatermarkFont = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtPayerOrReceiverPhoneNumber.WatermarkText = "تلفن یا موبایل"
        '
        'txtPayerOrReceiverName
        '
        Me.txtPayerOrReceiverName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPayerOrReceiverName.Border.Class = "TextBoxBorder"
        Me.txtPayerOrReceiverName.FocusHighlightEnabled = True
        Me.txtPayerOrReceiverName.Location = New System.Drawing.Point(341, 191)
        Me.txtPayerOrReceiverName.Name = "txtPayerOrReceiverName"
        Me.txtPayerOrReceiverName.Size = New System.Drawing.Size(157, 23)
        Me.txtPayerOrReceiverName.TabIndex = 15
        Me.txtPayerOrReceiverName.WatermarkFont = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtPayerOrReceiverName.WatermarkText = "نام"
        '
        'lblPayerOrReceiver
        '
        Me.lblPayerOrReceiver.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPayerOrReceiver.Location = New System.Drawing.Point(517, 191)
        Me.lblPayerOrReceiver.Name = "lblPayerOrReceiver"
        Me.lblPayerOrReceiver.Size = New System.Drawing.Size(105, 23)
        Me.lblPayerOrReceiver.TabIndex = 59
        Me.lblPayerOrReceiver.Text = "واریز/برداشت کننده"
        '
        'btnSelectBN_AccountBook
        '
        Me.btnSelectBN_AccountBook.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSelectBN_AccountBook.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelectBN_AccountBook.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnSelectBN_AccountBook.Location = New System.Drawing.Point(471, 162)
        Me.btnSelectBN_AccountBook.Name = "btnSelectBN_AccountBook"
        Me.btnSelectBN_AccountBook.Size = New System.Drawing.Size(27, 23)
        Me.btnSelectBN_AccountBook.TabIndex = 11
        Me.btnSelectBN_AccountBook.TabStop = False
        Me.btnSelectBN_AccountBook.Text = "..."
        '
        'txtDocSerial
        '
        Me.txtDocSerial.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDocSerial.Border.Class = "TextBoxBorder"
        Me.txtDocSerial.FocusHighlightEnabled = True
        Me.txtDocSerial.Location = New System.Drawing.Point(341, 162)
        Me.txtDocSerial.Name = "txtDocSerial"
        Me.txtDocSerial.Size = New System.Drawing.Size(98, 23)
        Me.txtDocSerial.TabIndex = 13
        Me.txtDocSerial.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LabelX8
        '
        Me.LabelX8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX8.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX8.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX8.Location = New System.Drawing.Point(501, 162)
        Me.LabelX8.Name = "LabelX8"
        Me.LabelX8.Size = New System.Drawing.Size(10, 23)
        Me.LabelX8.TabIndex = 55
        Me.LabelX8.Text = "*"
        '
        'LabelX7
        '
        Me.LabelX7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX7.Location = New System.Drawing.Point(517, 162)
        Me.LabelX7.Name = "LabelX7"
        Me.LabelX7.Size = New System.Drawing.Size(105, 23)
        Me.LabelX7.TabIndex = 54
        Me.LabelX7.Text = "شماره برگه"
        '
        'btnPrice
        '
        Me.btnPrice.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnPrice.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrice.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnPrice.Location = New System.Drawing.Point(471, 69)
        Me.btnPrice.Name = "btnPrice"
        Me.btnPrice.Size = New System.Drawing.Size(27, 23)
        Me.btnPrice.TabIndex = 7
        Me.btnPrice.Text = "..."
        '
        'lblPriceBeHorof
        '
        Me.lblPriceBeHorof.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPriceBeHorof.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblPriceBeHorof.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPriceBeHorof.Location = New System.Drawing.Point(4, 69)
        Me.lblPriceBeHorof.Name = "lblPriceBeHorof"
        Me.lblPriceBeHorof.Size = New System.Drawing.Size(331, 27)
        Me.lblPriceBeHorof.TabIndex = 52
        '
        'txtRemainedPrice_New
        '
        Me.txtRemainedPrice_New.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRemainedPrice_New.BackColor = System.Drawing.SystemColors.Info
        Me.txtRemainedPrice_New.Border.Class = "TextBoxBorder"
        Me.txtRemainedPrice_New.FocusHighlightEnabled = True
        Me.txtRemainedPrice_New.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtRemainedPrice_New.Location = New System.Drawing.Point(341, 102)
        Me.txtRemainedPrice_New.Name = "txtRemainedPrice_New"
        Me.txtRemainedPrice_New.ReadOnly = True
        Me.txtRemainedPrice_New.Size = New System.Drawing.Size(128, 27)
        Me.txtRemainedPrice_New.TabIndex = 9
        Me.txtRemainedPrice_New.TabStop = False
        '
        'LabelX6
        '
        Me.LabelX6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX6.Location = New System.Drawing.Point(517, 102)
        Me.LabelX6.Name = "LabelX6"
        Me.LabelX6.Size = New System.Drawing.Size(105, 23)
        Me.LabelX6.TabIndex = 50
        Me.LabelX6.Text = "موجودی جدید"
        '
        'txtPrice
        '
        Me.txtPrice.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPrice.Border.Class = "TextBoxBorder"
        Me.txtPrice.FocusHighlightEnabled = True
        Me.txtPrice.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtPrice.Location = New System.Drawing.Point(341, 69)
        Me.txtPrice.Name = "txtPrice"
        Me.txtPrice.Size = New System.Drawing.Size(128, 27)
        Me.txtPrice.TabIndex = 8
        '
        'LabelX5
        '
        Me.LabelX5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX5.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX5.Location = New System.Drawing.Point(501, 69)
        Me.LabelX5.Name = "LabelX5"
        Me.LabelX5.Size = New System.Drawing.Size(10, 23)
        Me.LabelX5.TabIndex = 48
        Me.LabelX5.Text = "*"
        '
        'lblPrice
        '
        Me.lblPrice.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPrice.Location = New System.Drawing.Point(517, 69)
        Me.lblPrice.Name = "lblPrice"
        Me.lblPrice.Size = New System.Drawing.Size(105, 23)
        Me.lblPrice.TabIndex = 47
        Me.lblPrice.Text = "مبلغ واریز/برداشت"
        '
        'txtRemainedPrice_Old
        '
        Me.txtRemainedPrice_Old.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRemainedPrice_Old.BackColor = System.Drawing.SystemColors.Info
        Me.txtRemainedPrice_Old.Border.Class = "TextBoxBorder"
        Me.txtRemainedPrice_Old.FocusHighlightEnabled = True
        Me.txtRemainedPrice_Old.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtRemainedPrice_Old.Location = New System.Drawing.Point(341, 36)
        Me.txtRemainedPrice_Old.Name = "txtRemainedPrice_Old"
        Me.txtRemainedPrice_Old.ReadOnly = True
        Me.txtRemainedPrice_Old.Size = New System.Drawing.Size(128, 27)
        Me.txtRemainedPrice_Old.TabIndex = 5
        Me.txtRemainedPrice_Old.TabStop = False
        '
        'LabelX3
        '
        Me.LabelX3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX3.Location = New System.Drawing.Point(517, 36)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(105, 23)
        Me.LabelX3.TabIndex = 8
        Me.LabelX3.Text = "موجودی فعلی"
        '
        'LabelX2
        '
        Me.LabelX2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX2.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX2.Location = New System.Drawing.Point(501, 7)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(10, 23)
        Me.LabelX2.TabIndex = 45
        Me.LabelX2.Text = "*"
        '
        'LabelX12
        '
        Me.LabelX12.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX12.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX12.Location = New System.Drawing.Point(140, 7)
        Me.LabelX12.Name = "LabelX12"
        Me.LabelX12.Size = New System.Drawing.Size(10, 23)
        Me.LabelX12.TabIndex = 44
        Me.LabelX12.Text = "*"
        '
        'lblucFDate1
        '
        Me.lblucFDate1.Location = New System.Drawing.Point(156, 7)
        Me.lblucFDate1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.lblucFDate1.Name = "lblucFDate1"
        Me.lblucFDate1.Size = New System.Drawing.Size(40, 23)
        Me.lblucFDate1.TabIndex = 11
        Me.lblucFDate1.Text = "تاریخ"
        '
        'btnViewAccountInfo
        '
        Me.btnViewAccountInfo.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnViewAccountInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnViewAccountInfo.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnViewAccountInfo.Image = My.Resources.Resources.view1
        Me.btnViewAccountInfo.Location = New System.Drawing.Point(442, 7)
        Me.btnViewAccountInfo.Name = "btnViewAccountInfo"
        Me.btnViewAccountInfo.Size = New System.Drawing.Size(27, 23)
        Me.btnViewAccountInfo.TabIndex = 1
        Me.btnViewAccountInfo.TabStop = False
        '
        'btnSelectAccountNo
        '
        Me.btnSelectAccountNo.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSelectAccountNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelectAccountNo.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnSelectAccountNo.Location = New System.Drawing.Point(471, 7)
        Me.btnSelectAccountNo.Name = "btnSelectAccountNo"
        Me.btnSelectAccountNo.Size = New System.Drawing.Size(27, 23)
        Me.btnSelectAccountNo.TabIndex = 0
        Me.btnSelectAccountNo.TabStop = False
        Me.btnSelectAccountNo.Text = "..."
        '
        'btnSaveAndClose
        '
        Me.btnSaveAndClose.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveAndClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveAndClose.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnSaveAndClose.Image = My.Resources.Resources.disk_blue
        Me.btnSaveAndClose.Location = New System.Drawing.Point(253, 249)
        Me.btnSaveAndClose.Name = "btnSaveAndClose"
        Me.btnSaveAndClose.Size = New System.Drawing.Size(121, 23)
        Me.btnSaveAndClose.TabIndex = 20
        Me.btnSaveAndClose.Text = "ثبت و خروج"
        Me.btnSaveAndClose.Tooltip = "F3"
        '
        'btnSaveAndNew
        '
        Me.btnSaveAndNew.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveAndNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveAndNew.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnSaveAndNew.Image = My.Resources.Resources.disk_blue
        Me.btnSaveAndNew.Location = New System.Drawing.Point(377, 249)
        Me.btnSaveAndNew.Name = "btnSaveAndNew"
        Me.btnSaveAndNew.Size = New System.Drawing.Size(121, 23)
        Me.btnSaveAndNew.TabIndex = 19
        Me.btnSaveAndNew.Text = "ثبت و جدید"
        Me.btnSaveAndNew.Tooltip = "F2"
        '
        'LabelX1
        '
        Me.LabelX1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX1.Location = New System.Drawing.Point(517, 7)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(105, 23)
        Me.LabelX1.TabIndex = 0
        Me.LabelX1.Text = "شماره حساب"
        '
        'txtAccountNo
        '
        Me.txtAccountNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAccountNo.Border.Class = "TextBoxBorder"
        Me.txtAccountNo.FocusHighlightEnabled = True
        Me.txtAccountNo.Location = New System.Drawing.Point(341, 7)
        Me.txtAccountNo.Name = "txtAccountNo"
        Me.txtAccountNo.Size = New System.Drawing.Size(98, 23)
        Me.txtAccountNo.TabIndex = 2
        Me.txtAccountNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkCloseAccount
        '
        Me.chkCloseAccount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkCloseAccount.Location = New System.Drawing.Point(237, 36)
        Me.chkCloseAccount.Name = "chkCloseAccount"
        Me.chkCloseAccount.Size = New System.Drawing.Size(98, 27)
        Me.chkCloseAccount.TabIndex = 79
        Me.chkCloseAccount.Text = "بستن حساب"
        '
        'BN_FrmNewAccountTransaction_2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 561)
        Me.Controls.Add(Me.PanelBackground)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "BN_FrmNewAccountTransaction_2"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "عملیات واریز و برداشت حساب"
        Me.PanelBackground.ResumeLayout(False)
        Me.PanelEx2.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabControlPanel1.ResumeLayout(False)
        Me.PanelEx5.ResumeLayout(False)
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControlPanel2.ResumeLayout(False)
        Me.PanelEx1.ResumeLayout(False)
        CType(Me.GridEX2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelEx4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
