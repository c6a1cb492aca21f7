Partial Class CM_FrmNewGood
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DesignTimeLayout2 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim GridEX_CM_GoodMeasureUnits_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CM_FrmNewGood))
        Dim GridEX_CM_GoodCodes_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim GridEX_CM_GoodComponents_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Me.PanelBackground = New DevComponents.DotNetBar.PanelEx()
        Me.LabelX14 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX13 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX12 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX11 = New DevComponents.DotNetBar.LabelX()
        Me.ProgressBarItem1 = New DevComponents.DotNetBar.Controls.ProgressBarX()
        Me.lblInfo = New DevComponents.DotNetBar.LabelX()
        Me.LabelX10 = New DevComponents.DotNetBar.LabelX()
        Me.ucfCM_MeasureUnit_2 = New MelriRia.ucFKSelector2()
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX()
        Me.ucfCM_MeasureUnit_1 = New MelriRia.ucFKSelector2()
        Me.LabelX8 = New DevComponents.DotNetBar.LabelX()
        Me.ucfCM_GoodCategory = New MelriRia.ucFKSelector()
        Me.LabelX6 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX()
        Me.cboCM_Fix_GoodType1 = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.TabControl1 = New DevComponents.DotNetBar.TabControl()
        Me.TabControlPanel5 = New DevComponents.DotNetBar.TabControlPanel()
        Me.PanelEx5 = New DevComponents.DotNetBar.PanelEx()
        Me.btnAdd_CM_GoodTechnicalNoH = New DevComponents.DotNetBar.ButtonX()
        Me.btnView_CM_GoodTechnicalNoH = New DevComponents.DotNetBar.ButtonX()
        Me.btnDelete_CM_GoodTechnicalNoH = New DevComponents.DotNetBar.ButtonX()
        Me.btnEdit_CM_GoodTechnicalNoH = New DevComponents.DotNetBar.ButtonX()
        Me.GridEX_CM_GoodTechnicalNoH = New Janus.Windows.GridEX.GridEX()
        Me.TabItem_CM_GoodTechnicalNoH = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.TabControlPanel4 = New DevComponents.DotNetBar.TabControlPanel()
        Me.PanelEx4 = New DevComponents.DotNetBar.PanelEx()
        Me.btnAdd_CM_GoodMeasureUnits = New DevComponents.DotNetBar.ButtonX()
        Me.btnView_CM_GoodMeasureUnits = New DevComponents.DotNetBar.ButtonX()
        Me.btnDelete_CM_GoodMeasureUnits = New DevComponents.DotNetBar.ButtonX()
        Me.btnEdit_CM_GoodMeasureUnits = New DevComponents.DotNetBar.ButtonX()
        Me.GridEX_CM_GoodMeasureUnits = New Janus.Windows.GridEX.GridEX()
        Me.TabItem_CM_GoodMeasureUnits = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.TabControlPanel2 = New DevComponents.DotNetBar.TabControlPanel()
        Me.PanelEx2 = New DevComponents.DotNetBar.PanelEx()
        Me.GridEX_CM_GoodCodes = New Janus.Windows.GridEX.GridEX()
        Me.TabItem_CM_GoodCodes = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.TabControlPanel3 = New DevComponents.DotNetBar.TabControlPanel()
        Me.PanelEx3 = New DevComponents.DotNetBar.PanelEx()
        Me.btnAdd_CM_GoodComponents = New DevComponents.DotNetBar.ButtonX()
        Me.btnView_CM_GoodComponents = New DevComponents.DotNetBar.ButtonX()
        Me.btnDelete_CM_GoodComponents = New DevComponents.DotNetBar.ButtonX()
        Me.btnEdit_CM_GoodComponents = New DevComponents.DotNetBar.ButtonX()
        Me.GridEX_CM_GoodComponents = New Janus.Windows.GridEX.GridEX()
        Me.TabItem_CM_GoodComponents = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.LabelX9 = New DevComponents.DotNetBar.LabelX()
        Me.txtRowNameAlias = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX7 = New DevComponents.DotNetBar.LabelX()
        Me.txtRowNameEN = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX()
        Me.chkIsActive = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.btnSaveAndClose = New DevComponents.DotNetBar.ButtonX()
        Me.btnExit = New DevComponents.DotNetBar.ButtonX()
        Me.btnSaveAndNew = New DevComponents.DotNetBar.ButtonX()
        Me.txtRowDesc = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtRowName = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX()
        Me.chkCanPurchase = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.chkCanSale = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.PanelBackground.SuspendLayout()
        CType(Me.TabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabControlPanel5.SuspendLayout()
        Me.PanelEx5.SuspendLayout()
        CType(Me.GridEX_CM_GoodTechnicalNoH, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControlPanel4.SuspendLayout()
        Me.PanelEx4.SuspendLayout()
        CType(Me.GridEX_CM_GoodMeasureUnits, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControlPanel2.SuspendLayout()
        Me.PanelEx2.SuspendLayout()
        CType(Me.GridEX_CM_GoodCodes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControlPanel3.SuspendLayout()
        Me.PanelEx3.SuspendLayout()
        CType(Me.GridEX_CM_GoodComponents, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelBackground
        '
        Me.PanelBackground.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackground.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackground.Controls.Add(Me.chkCanSale)
        Me.PanelBackground.Controls.Add(Me.chkCanPurchase)
        Me.PanelBackground.Controls.Add(Me.LabelX14)
        Me.PanelBackground.Controls.Add(Me.LabelX13)
        Me.PanelBackground.Controls.Add(Me.LabelX12)
        Me.PanelBackground.Controls.Add(Me.LabelX11)
        Me.PanelBackground.Controls.Add(Me.ProgressBarItem1)
        Me.PanelBackground.Controls.Add(Me.lblInfo)
        Me.PanelBackground.Controls.Add(Me.LabelX10)
        Me.PanelBackground.Controls.Add(Me.ucfCM_MeasureUnit_2)
        Me.PanelBackground.Controls.Add(Me.LabelX3)
        Me.PanelBackground.Controls.Add(Me.ucfCM_MeasureUnit_1)
        Me.PanelBackground.Controls.Add(Me.LabelX8)
        Me.PanelBackground.Controls.Add(Me.ucfCM_GoodCategory)
        Me.PanelBackground.Controls.Add(Me.LabelX6)
        Me.PanelBackground.Controls.Add(Me.LabelX4)
        Me.PanelBackground.Controls.Add(Me.cboCM_Fix_GoodType1)
        Me.PanelBackground.Controls.Add(Me.TabControl1)
        Me.PanelBackground.Controls.Add(Me.LabelX9)
        Me.PanelBackground.Controls.Add(Me.txtRowNameAlias)
        Me.PanelBackground.Controls.Add(Me.LabelX7)
        Me.PanelBackground.Controls.Add(Me.txtRowNameEN)
        Me.PanelBackground.Controls.Add(Me.LabelX1)
        Me.PanelBackground.Controls.Add(Me.LabelX5)
        Me.PanelBackground.Controls.Add(Me.chkIsActive)
        Me.PanelBackground.Controls.Add(Me.btnSaveAndClose)
        Me.PanelBackground.Controls.Add(Me.btnExit)
        Me.PanelBackground.Controls.Add(Me.btnSaveAndNew)
        Me.PanelBackground.Controls.Add(Me.txtRowDesc)
        Me.PanelBackground.Controls.Add(Me.txtRowName)
        Me.PanelBackground.Controls.Add(Me.LabelX2)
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
        'LabelX14
        '
        Me.LabelX14.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX14.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX14.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX14.Location = New System.Drawing.Point(614, 123)
        Me.LabelX14.Name = "LabelX14"
        Me.LabelX14.Size = New System.Drawing.Size(10, 23)
        Me.LabelX14.TabIndex = 46
        Me.LabelX14.Text = "*"
        '
        'LabelX13
        '
        Me.LabelX13.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX13.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX13.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX13.Location = New System.Drawing.Point(614, 96)
        Me.LabelX13.Name = "LabelX13"
        Me.LabelX13.Size = New System.Drawing.Size(10, 23)
        Me.LabelX13.TabIndex = 45
        Me.LabelX13.Text = "*"
        '
        'LabelX12
        '
        Me.LabelX12.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX12.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX12.Location = New System.Drawing.Point(10, 123)
        Me.LabelX12.Name = "LabelX12"
        Me.LabelX12.Size = New System.Drawing.Size(391, 21)
        Me.LabelX12.TabIndex = 44
        Me.LabelX12.Text = "واحد پیش فرض سیستم در فرمهای مرتبط با عملیات کالا مثل رسید و حواله انبار و ..."
        '
        'LabelX11
        '
        Me.LabelX11.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX11.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX11.Location = New System.Drawing.Point(10, 96)
        Me.LabelX11.Name = "LabelX11"
        Me.LabelX11.Size = New System.Drawing.Size(391, 21)
        Me.LabelX11.TabIndex = 43
        Me.LabelX11.Text = "واحد اندازه گیری اصلی باید جزء ترین واحد اندازه گیری کالا باشد"
        '
        'ProgressBarItem1
        '
        Me.ProgressBarItem1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBarItem1.Location = New System.Drawing.Point(614, 209)
        Me.ProgressBarItem1.Name = "ProgressBarItem1"
        Me.ProgressBarItem1.Size = New System.Drawing.Size(166, 23)
        Me.ProgressBarItem1.TabIndex = 42
        Me.ProgressBarItem1.Text = "ProgressBarX1"
        Me.ProgressBarItem1.Visible = False
        '
        'lblInfo
        '
        Me.lblInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblInfo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblInfo.ForeColor = System.Drawing.Color.Maroon
        Me.lblInfo.Location = New System.Drawing.Point(20, 209)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(278, 23)
        Me.lblInfo.TabIndex = 41
        Me.lblInfo.Text = "توجه : هنگام ویرایش کالا جزئیات بیشتری قابل ثبت است"
        Me.lblInfo.Visible = False
        '
        'LabelX10
        '
        Me.LabelX10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX10.Location = New System.Drawing.Point(632, 123)
        Me.LabelX10.Name = "LabelX10"
        Me.LabelX10.Size = New System.Drawing.Size(147, 21)
        Me.LabelX10.TabIndex = 40
        Me.LabelX10.Text = "واحد اندازه گیری پیش فرض"
        '
        'ucfCM_MeasureUnit_2
        '
        Me.ucfCM_MeasureUnit_2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfCM_MeasureUnit_2.BackColor = System.Drawing.Color.Transparent
        Me.ucfCM_MeasureUnit_2.ButtonEnabled = True
        Me.ucfCM_MeasureUnit_2.ConnectionString = ""
        Me.ucfCM_MeasureUnit_2.FieldDesc = "RowName"
        Me.ucfCM_MeasureUnit_2.FieldDescCaption = "نام واحد اندازه گیری"
        Me.ucfCM_MeasureUnit_2.FieldId = "RowID"
        Me.ucfCM_MeasureUnit_2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfCM_MeasureUnit_2.ID = -1.0R
        Me.ucfCM_MeasureUnit_2.Location = New System.Drawing.Point(407, 123)
        Me.ucfCM_MeasureUnit_2.LostFocusAfterSelect = True
        Me.ucfCM_MeasureUnit_2.Name = "ucfCM_MeasureUnit_2"
        Me.ucfCM_MeasureUnit_2.OrderByField = "RowName"
        Me.ucfCM_MeasureUnit_2.OrderByMode = MelriRia.ucFKSelector2.OrderByClause.Asc
        Me.ucfCM_MeasureUnit_2.ReturnDesc = ""
        Me.ucfCM_MeasureUnit_2.ReturnId = -1.0R
        Me.ucfCM_MeasureUnit_2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfCM_MeasureUnit_2.Size = New System.Drawing.Size(204, 21)
        Me.ucfCM_MeasureUnit_2.TabIndex = 6
        Me.ucfCM_MeasureUnit_2.TableName = "CM_MeasureUnit"
        Me.ucfCM_MeasureUnit_2.WhereClause = ""
        '
        'LabelX3
        '
        Me.LabelX3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX3.Location = New System.Drawing.Point(632, 96)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(147, 21)
        Me.LabelX3.TabIndex = 28
        Me.LabelX3.Text = "واحد اندازه گیری اصلی"
        '
        'ucfCM_MeasureUnit_1
        '
        Me.ucfCM_MeasureUnit_1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfCM_MeasureUnit_1.BackColor = System.Drawing.Color.Transparent
        Me.ucfCM_MeasureUnit_1.ButtonEnabled = True
        Me.ucfCM_MeasureUnit_1.ConnectionString = ""
        Me.ucfCM_MeasureUnit_1.FieldDesc = "RowName"
        Me.ucfCM_MeasureUnit_1.FieldDescCaption = "نام واحد اندازه گیری"
        Me.ucfCM_MeasureUnit_1.FieldId = "RowID"
        Me.ucfCM_MeasureUnit_1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfCM_MeasureUnit_1.ID = -1.0R
        Me.ucfCM_MeasureUnit_1.Location = New System.Drawing.Point(407, 96)
        Me.ucfCM_MeasureUnit_1.LostFocusAfterSelect = True
        Me.ucfCM_MeasureUnit_1.Name = "ucfCM_MeasureUnit_1"
        Me.ucfCM_MeasureUnit_1.OrderByField = "RowName"
        Me.ucfCM_MeasureUnit_1.OrderByMode = MelriRia.ucFKSelector2.OrderByClause.Asc
        Me.ucfCM_MeasureUnit_1.ReturnDesc = ""
        Me.ucfCM_MeasureUnit_1.ReturnId = -1.0R
        Me.ucfCM_MeasureUnit_1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfCM_MeasureUnit_1.Size = New System.Drawing.Size(204, 21)
        Me.ucfCM_MeasureUnit_1.TabIndex = 5
        Me.ucfCM_MeasureUnit_1.TableName = "CM_MeasureUnit"
        Me.ucfCM_MeasureUnit_1.WhereClause = ""
        '
        'LabelX8
        '
        Me.LabelX8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX8.Location = New System.Drawing.Point(632, 69)
        Me.LabelX8.Name = "LabelX8"
        Me.LabelX8.Size = New System.Drawing.Size(147, 21)
        Me.LabelX8.TabIndex = 30
        Me.LabelX8.Text = "طبقه بندی کالا"
        '
        'ucfCM_GoodCategory
        '
        Me.ucfCM_GoodCategory.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfCM_GoodCategory.BackColor = System.Drawing.Color.Transparent
        Me.ucfCM_GoodCategory.ButtonEnabled = True
        Me.ucfCM_GoodCategory.ConnectionString = ""
        Me.ucfCM_GoodCategory.FieldCode = "FullRowCode"
        Me.ucfCM_GoodCategory.FieldCodeCaption = "کد طبقه بندی"
        Me.ucfCM_GoodCategory.FieldDesc = "FullRowName"
        Me.ucfCM_GoodCategory.FieldDescCaption = "نام طبقه بندی"
        Me.ucfCM_GoodCategory.FieldId = "RowID"
        Me.ucfCM_GoodCategory.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfCM_GoodCategory.ID = -1.0R
        Me.ucfCM_GoodCategory.Location = New System.Drawing.Point(10, 69)
        Me.ucfCM_GoodCategory.LostFocusAfterSelect = True
        Me.ucfCM_GoodCategory.Name = "ucfCM_GoodCategory"
        Me.ucfCM_GoodCategory.OrderByField = "FullRowCode"
        Me.ucfCM_GoodCategory.OrderByMode = MelriRia.ucFKSelector.OrderByClause.Asc
        Me.ucfCM_GoodCategory.ReturnCode = ""
        Me.ucfCM_GoodCategory.ReturnDesc = ""
        Me.ucfCM_GoodCategory.ReturnId = -1.0R
        Me.ucfCM_GoodCategory.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfCM_GoodCategory.Size = New System.Drawing.Size(601, 21)
        Me.ucfCM_GoodCategory.TabIndex = 4
        Me.ucfCM_GoodCategory.TableName = "CM_GoodCategory"
        Me.ucfCM_GoodCategory.TextCode = Nothing
        Me.ucfCM_GoodCategory.txtCodeEnabled = True
        Me.ucfCM_GoodCategory.WhereClause = ""
        '
        'LabelX6
        '
        Me.LabelX6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX6.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX6.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX6.Location = New System.Drawing.Point(262, 12)
        Me.LabelX6.Name = "LabelX6"
        Me.LabelX6.Size = New System.Drawing.Size(10, 23)
        Me.LabelX6.TabIndex = 38
        Me.LabelX6.Text = "*"
        '
        'LabelX4
        '
        Me.LabelX4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX4.Location = New System.Drawing.Point(292, 12)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Size = New System.Drawing.Size(58, 23)
        Me.LabelX4.TabIndex = 37
        Me.LabelX4.Text = "نوع کالا"
        '
        'cboCM_Fix_GoodType1
        '
        Me.cboCM_Fix_GoodType1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboCM_Fix_GoodType1.DisplayMember = "Text"
        Me.cboCM_Fix_GoodType1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboCM_Fix_GoodType1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCM_Fix_GoodType1.ItemHeight = 17
        Me.cboCM_Fix_GoodType1.Location = New System.Drawing.Point(135, 12)
        Me.cboCM_Fix_GoodType1.Name = "cboCM_Fix_GoodType1"
        Me.cboCM_Fix_GoodType1.Size = New System.Drawing.Size(121, 23)
        Me.cboCM_Fix_GoodType1.TabIndex = 1
        Me.cboCM_Fix_GoodType1.TabStop = False
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.BackColor = System.Drawing.Color.Transparent
        Me.TabControl1.CanReorderTabs = True
        Me.TabControl1.Controls.Add(Me.TabControlPanel2)
        Me.TabControl1.Controls.Add(Me.TabControlPanel5)
        Me.TabControl1.Controls.Add(Me.TabControlPanel4)
        Me.TabControl1.Controls.Add(Me.TabControlPanel3)
        Me.TabControl1.Location = New System.Drawing.Point(3, 238)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedTabFont = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.TabControl1.SelectedTabIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(778, 320)
        Me.TabControl1.Style = DevComponents.DotNetBar.eTabStripStyle.Office2010
        Me.TabControl1.TabIndex = 35
        Me.TabControl1.TabLayoutType = DevComponents.DotNetBar.eTabLayoutType.FixedWithNavigationBox
        Me.TabControl1.Tabs.Add(Me.TabItem_CM_GoodCodes)
        Me.TabControl1.Tabs.Add(Me.TabItem_CM_GoodComponents)
        Me.TabControl1.Tabs.Add(Me.TabItem_CM_GoodMeasureUnits)
        Me.TabControl1.Tabs.Add(Me.TabItem_CM_GoodTechnicalNoH)
        Me.TabControl1.TabStop = False
        Me.TabControl1.Text = "TabControl1"
        '
        'TabControlPanel5
        '
        Me.TabControlPanel5.Controls.Add(Me.PanelEx5)
        Me.TabControlPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel5.Location = New System.Drawing.Point(0, 25)
        Me.TabControlPanel5.Name = "TabControlPanel5"
        Me.TabControlPanel5.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel5.Size = New System.Drawing.Size(778, 295)
        Me.TabControlPanel5.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel5.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.TabControlPanel5.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel5.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.TabControlPanel5.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel5.Style.GradientAngle = 90
        Me.TabControlPanel5.TabIndex = 5
        Me.TabControlPanel5.TabItem = Me.TabItem_CM_GoodTechnicalNoH
        '
        'PanelEx5
        '
        Me.PanelEx5.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx5.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelEx5.Controls.Add(Me.btnAdd_CM_GoodTechnicalNoH)
        Me.PanelEx5.Controls.Add(Me.btnView_CM_GoodTechnicalNoH)
        Me.PanelEx5.Controls.Add(Me.btnDelete_CM_GoodTechnicalNoH)
        Me.PanelEx5.Controls.Add(Me.btnEdit_CM_GoodTechnicalNoH)
        Me.PanelEx5.Controls.Add(Me.GridEX_CM_GoodTechnicalNoH)
        Me.PanelEx5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelEx5.Location = New System.Drawing.Point(1, 1)
        Me.PanelEx5.Name = "PanelEx5"
        Me.PanelEx5.Size = New System.Drawing.Size(776, 293)
        Me.PanelEx5.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx5.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx5.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx5.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx5.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx5.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx5.Style.GradientAngle = 90
        Me.PanelEx5.TabIndex = 33
        '
        'btnAdd_CM_GoodTechnicalNoH
        '
        Me.btnAdd_CM_GoodTechnicalNoH.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAdd_CM_GoodTechnicalNoH.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdd_CM_GoodTechnicalNoH.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnAdd_CM_GoodTechnicalNoH.Image = Global.ERP_WinFormApp.My.Resources.Resources.Add_24
        Me.btnAdd_CM_GoodTechnicalNoH.Location = New System.Drawing.Point(742, 5)
        Me.btnAdd_CM_GoodTechnicalNoH.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnAdd_CM_GoodTechnicalNoH.Name = "btnAdd_CM_GoodTechnicalNoH"
        Me.btnAdd_CM_GoodTechnicalNoH.Size = New System.Drawing.Size(31, 32)
        Me.btnAdd_CM_GoodTechnicalNoH.TabIndex = 29
        Me.btnAdd_CM_GoodTechnicalNoH.TabStop = False
        Me.btnAdd_CM_GoodTechnicalNoH.Tooltip = "افزودن"
        '
        'btnView_CM_GoodTechnicalNoH
        '
        Me.btnView_CM_GoodTechnicalNoH.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnView_CM_GoodTechnicalNoH.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnView_CM_GoodTechnicalNoH.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnView_CM_GoodTechnicalNoH.Image = Global.ERP_WinFormApp.My.Resources.Resources.view_24
        Me.btnView_CM_GoodTechnicalNoH.Location = New System.Drawing.Point(677, 5)
        Me.btnView_CM_GoodTechnicalNoH.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnView_CM_GoodTechnicalNoH.Name = "btnView_CM_GoodTechnicalNoH"
        Me.btnView_CM_GoodTechnicalNoH.Size = New System.Drawing.Size(31, 32)
        Me.btnView_CM_GoodTechnicalNoH.TabIndex = 31
        Me.btnView_CM_GoodTechnicalNoH.TabStop = False
        Me.btnView_CM_GoodTechnicalNoH.Tooltip = "مشاهده"
        '
        'btnDelete_CM_GoodTechnicalNoH
        '
        Me.btnDelete_CM_GoodTechnicalNoH.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnDelete_CM_GoodTechnicalNoH.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelete_CM_GoodTechnicalNoH.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnDelete_CM_GoodTechnicalNoH.Image = Global.ERP_WinFormApp.My.Resources.Resources.Delete_24
        Me.btnDelete_CM_GoodTechnicalNoH.Location = New System.Drawing.Point(645, 5)
        Me.btnDelete_CM_GoodTechnicalNoH.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnDelete_CM_GoodTechnicalNoH.Name = "btnDelete_CM_GoodTechnicalNoH"
        Me.btnDelete_CM_GoodTechnicalNoH.Size = New System.Drawing.Size(31, 32)
        Me.btnDelete_CM_GoodTechnicalNoH.TabIndex = 32
        Me.btnDelete_CM_GoodTechnicalNoH.TabStop = False
        Me.btnDelete_CM_GoodTechnicalNoH.Tooltip = "حذف"
        '
        'btnEdit_CM_GoodTechnicalNoH
        '
        Me.btnEdit_CM_GoodTechnicalNoH.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnEdit_CM_GoodTechnicalNoH.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEdit_CM_GoodTechnicalNoH.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnEdit_CM_GoodTechnicalNoH.Image = Global.ERP_WinFormApp.My.Resources.Resources.Edit_24
        Me.btnEdit_CM_GoodTechnicalNoH.Location = New System.Drawing.Point(709, 5)
        Me.btnEdit_CM_GoodTechnicalNoH.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnEdit_CM_GoodTechnicalNoH.Name = "btnEdit_CM_GoodTechnicalNoH"
        Me.btnEdit_CM_GoodTechnicalNoH.Size = New System.Drawing.Size(31, 32)
        Me.btnEdit_CM_GoodTechnicalNoH.TabIndex = 30
        Me.btnEdit_CM_GoodTechnicalNoH.TabStop = False
        Me.btnEdit_CM_GoodTechnicalNoH.Tooltip = "ویرایش"
        '
        'GridEX_CM_GoodTechnicalNoH
        '
        Me.GridEX_CM_GoodTechnicalNoH.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridEX_CM_GoodTechnicalNoH.AllowRemoveColumns = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX_CM_GoodTechnicalNoH.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridEX_CM_GoodTechnicalNoH.BuiltInTextsData = resources.GetString("GridEX_CM_GoodTechnicalNoH.BuiltInTextsData")
        Me.GridEX_CM_GoodTechnicalNoH.CellToolTip = Janus.Windows.GridEX.CellToolTip.Hide
        DesignTimeLayout2.LayoutString = resources.GetString("GridEX_CM_GoodTechnicalNoH_DesignTimeLayout.LayoutString")
        Me.GridEX_CM_GoodTechnicalNoH.DesignTimeLayout = DesignTimeLayout2
        Me.GridEX_CM_GoodTechnicalNoH.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.GridEX_CM_GoodTechnicalNoH.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Solid
        Me.GridEX_CM_GoodTechnicalNoH.GroupByBoxVisible = False
        Me.GridEX_CM_GoodTechnicalNoH.GroupMode = Janus.Windows.GridEX.GroupMode.Disabled
        Me.GridEX_CM_GoodTechnicalNoH.GroupTotals = Janus.Windows.GridEX.GroupTotals.Never
        Me.GridEX_CM_GoodTechnicalNoH.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.GridEX_CM_GoodTechnicalNoH.Location = New System.Drawing.Point(3, 41)
        Me.GridEX_CM_GoodTechnicalNoH.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GridEX_CM_GoodTechnicalNoH.Name = "GridEX_CM_GoodTechnicalNoH"
        Me.GridEX_CM_GoodTechnicalNoH.RecordNavigator = True
        Me.GridEX_CM_GoodTechnicalNoH.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.RowPosition
        Me.GridEX_CM_GoodTechnicalNoH.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX_CM_GoodTechnicalNoH.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
        Me.GridEX_CM_GoodTechnicalNoH.Size = New System.Drawing.Size(771, 248)
        Me.GridEX_CM_GoodTechnicalNoH.TabIndex = 7
        Me.GridEX_CM_GoodTechnicalNoH.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.ControlNavigation
        Me.GridEX_CM_GoodTechnicalNoH.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'TabItem_CM_GoodTechnicalNoH
        '
        Me.TabItem_CM_GoodTechnicalNoH.AttachedControl = Me.TabControlPanel5
        Me.TabItem_CM_GoodTechnicalNoH.Name = "TabItem_CM_GoodTechnicalNoH"
        Me.TabItem_CM_GoodTechnicalNoH.Text = "شماره فنی"
        '
        'TabControlPanel4
        '
        Me.TabControlPanel4.Controls.Add(Me.PanelEx4)
        Me.TabControlPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel4.Location = New System.Drawing.Point(0, 25)
        Me.TabControlPanel4.Name = "TabControlPanel4"
        Me.TabControlPanel4.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel4.Size = New System.Drawing.Size(778, 295)
        Me.TabControlPanel4.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel4.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.TabControlPanel4.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel4.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.TabControlPanel4.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel4.Style.GradientAngle = 90
        Me.TabControlPanel4.TabIndex = 4
        Me.TabControlPanel4.TabItem = Me.TabItem_CM_GoodMeasureUnits
        '
        'PanelEx4
        '
        Me.PanelEx4.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx4.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelEx4.Controls.Add(Me.btnAdd_CM_GoodMeasureUnits)
        Me.PanelEx4.Controls.Add(Me.btnView_CM_GoodMeasureUnits)
        Me.PanelEx4.Controls.Add(Me.btnDelete_CM_GoodMeasureUnits)
        Me.PanelEx4.Controls.Add(Me.btnEdit_CM_GoodMeasureUnits)
        Me.PanelEx4.Controls.Add(Me.GridEX_CM_GoodMeasureUnits)
        Me.PanelEx4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelEx4.Location = New System.Drawing.Point(1, 1)
        Me.PanelEx4.Name = "PanelEx4"
        Me.PanelEx4.Size = New System.Drawing.Size(776, 293)
        Me.PanelEx4.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx4.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx4.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx4.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx4.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx4.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx4.Style.GradientAngle = 90
        Me.PanelEx4.TabIndex = 32
        '
        'btnAdd_CM_GoodMeasureUnits
        '
        Me.btnAdd_CM_GoodMeasureUnits.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAdd_CM_GoodMeasureUnits.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdd_CM_GoodMeasureUnits.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnAdd_CM_GoodMeasureUnits.Image = Global.ERP_WinFormApp.My.Resources.Resources.Add_24
        Me.btnAdd_CM_GoodMeasureUnits.Location = New System.Drawing.Point(743, 5)
        Me.btnAdd_CM_GoodMeasureUnits.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnAdd_CM_GoodMeasureUnits.Name = "btnAdd_CM_GoodMeasureUnits"
        Me.btnAdd_CM_GoodMeasureUnits.Size = New System.Drawing.Size(31, 32)
        Me.btnAdd_CM_GoodMeasureUnits.TabIndex = 25
        Me.btnAdd_CM_GoodMeasureUnits.TabStop = False
        Me.btnAdd_CM_GoodMeasureUnits.Tooltip = "افزودن"
        '
        'btnView_CM_GoodMeasureUnits
        '
        Me.btnView_CM_GoodMeasureUnits.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnView_CM_GoodMeasureUnits.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnView_CM_GoodMeasureUnits.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnView_CM_GoodMeasureUnits.Image = Global.ERP_WinFormApp.My.Resources.Resources.view_24
        Me.btnView_CM_GoodMeasureUnits.Location = New System.Drawing.Point(678, 5)
        Me.btnView_CM_GoodMeasureUnits.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnView_CM_GoodMeasureUnits.Name = "btnView_CM_GoodMeasureUnits"
        Me.btnView_CM_GoodMeasureUnits.Size = New System.Drawing.Size(31, 32)
        Me.btnView_CM_GoodMeasureUnits.TabIndex = 27
        Me.btnView_CM_GoodMeasureUnits.TabStop = False
        Me.btnView_CM_GoodMeasureUnits.Tooltip = "مشاهده"
        '
        'btnDelete_CM_GoodMeasureUnits
        '
        Me.btnDelete_CM_GoodMeasureUnits.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnDelete_CM_GoodMeasureUnits.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelete_CM_GoodMeasureUnits.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnDelete_CM_GoodMeasureUnits.Image = Global.ERP_WinFormApp.My.Resources.Resources.Delete_24
        Me.btnDelete_CM_GoodMeasureUnits.Location = New System.Drawing.Point(646, 5)
        Me.btnDelete_CM_GoodMeasureUnits.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnDelete_CM_GoodMeasureUnits.Name = "btnDelete_CM_GoodMeasureUnits"
        Me.btnDelete_CM_GoodMeasureUnits.Size = New System.Drawing.Size(31, 32)
        Me.btnDelete_CM_GoodMeasureUnits.TabIndex = 28
        Me.btnDelete_CM_GoodMeasureUnits.TabStop = False
        Me.btnDelete_CM_GoodMeasureUnits.Tooltip = "حذف"
        '
        'btnEdit_CM_GoodMeasureUnits
        '
        Me.btnEdit_CM_GoodMeasureUnits.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnEdit_CM_GoodMeasureUnits.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEdit_CM_GoodMeasureUnits.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnEdit_CM_GoodMeasureUnits.Image = Global.ERP_WinFormApp.My.Resources.Resources.Edit_24
        Me.btnEdit_CM_GoodMeasureUnits.Location = New System.Drawing.Point(710, 5)
        Me.btnEdit_CM_GoodMeasureUnits.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnEdit_CM_GoodMeasureUnits.Name = "btnEdit_CM_GoodMeasureUnits"
        Me.btnEdit_CM_GoodMeasureUnits.Size = New System.Drawing.Size(31, 32)
        Me.btnEdit_CM_GoodMeasureUnits.TabIndex = 26
        Me.btnEdit_CM_GoodMeasureUnits.TabStop = False
        Me.btnEdit_CM_GoodMeasureUnits.Tooltip = "ویرایش"
        '
        'GridEX_CM_GoodMeasureUnits
        '
        Me.GridEX_CM_GoodMeasureUnits.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridEX_CM_GoodMeasureUnits.AllowRemoveColumns = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX_CM_GoodMeasureUnits.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridEX_CM_GoodMeasureUnits.BuiltInTextsData = resources.GetString("GridEX_CM_GoodMeasureUnits.BuiltInTextsData")
        Me.GridEX_CM_GoodMeasureUnits.CellToolTip = Janus.Windows.GridEX.CellToolTip.Hide
        GridEX_CM_GoodMeasureUnits_DesignTimeLayout.LayoutString = resources.GetString("GridEX_CM_GoodMeasureUnits_DesignTimeLayout.LayoutString")
        Me.GridEX_CM_GoodMeasureUnits.DesignTimeLayout = GridEX_CM_GoodMeasureUnits_DesignTimeLayout
        Me.GridEX_CM_GoodMeasureUnits.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.GridEX_CM_GoodMeasureUnits.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Solid
        Me.GridEX_CM_GoodMeasureUnits.GroupByBoxVisible = False
        Me.GridEX_CM_GoodMeasureUnits.GroupMode = Janus.Windows.GridEX.GroupMode.Disabled
        Me.GridEX_CM_GoodMeasureUnits.GroupTotals = Janus.Windows.GridEX.GroupTotals.Never
        Me.GridEX_CM_GoodMeasureUnits.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.GridEX_CM_GoodMeasureUnits.Location = New System.Drawing.Point(3, 41)
        Me.GridEX_CM_GoodMeasureUnits.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GridEX_CM_GoodMeasureUnits.Name = "GridEX_CM_GoodMeasureUnits"
        Me.GridEX_CM_GoodMeasureUnits.RecordNavigator = True
        Me.GridEX_CM_GoodMeasureUnits.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.RowPosition
        Me.GridEX_CM_GoodMeasureUnits.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX_CM_GoodMeasureUnits.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
        Me.GridEX_CM_GoodMeasureUnits.Size = New System.Drawing.Size(771, 248)
        Me.GridEX_CM_GoodMeasureUnits.TabIndex = 6
        Me.GridEX_CM_GoodMeasureUnits.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.ControlNavigation
        Me.GridEX_CM_GoodMeasureUnits.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'TabItem_CM_GoodMeasureUnits
        '
        Me.TabItem_CM_GoodMeasureUnits.AttachedControl = Me.TabControlPanel4
        Me.TabItem_CM_GoodMeasureUnits.Name = "TabItem_CM_GoodMeasureUnits"
        Me.TabItem_CM_GoodMeasureUnits.Text = "واحدهای اندازه گیری فرعی"
        '
        'TabControlPanel2
        '
        Me.TabControlPanel2.Controls.Add(Me.PanelEx2)
        Me.TabControlPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel2.Location = New System.Drawing.Point(0, 25)
        Me.TabControlPanel2.Name = "TabControlPanel2"
        Me.TabControlPanel2.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel2.Size = New System.Drawing.Size(778, 295)
        Me.TabControlPanel2.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel2.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.TabControlPanel2.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel2.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.TabControlPanel2.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel2.Style.GradientAngle = 90
        Me.TabControlPanel2.TabIndex = 2
        Me.TabControlPanel2.TabItem = Me.TabItem_CM_GoodCodes
        '
        'PanelEx2
        '
        Me.PanelEx2.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx2.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelEx2.Controls.Add(Me.GridEX_CM_GoodCodes)
        Me.PanelEx2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelEx2.Location = New System.Drawing.Point(1, 1)
        Me.PanelEx2.Name = "PanelEx2"
        Me.PanelEx2.Size = New System.Drawing.Size(776, 293)
        Me.PanelEx2.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx2.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx2.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx2.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx2.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx2.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx2.Style.GradientAngle = 90
        Me.PanelEx2.TabIndex = 30
        '
        'GridEX_CM_GoodCodes
        '
        Me.GridEX_CM_GoodCodes.AllowColumnDrag = False
        Me.GridEX_CM_GoodCodes.AutomaticSort = False
        Me.GridEX_CM_GoodCodes.BuiltInTextsData = resources.GetString("GridEX_CM_GoodCodes.BuiltInTextsData")
        Me.GridEX_CM_GoodCodes.CellToolTip = Janus.Windows.GridEX.CellToolTip.Hide
        GridEX_CM_GoodCodes_DesignTimeLayout.LayoutString = resources.GetString("GridEX_CM_GoodCodes_DesignTimeLayout.LayoutString")
        Me.GridEX_CM_GoodCodes.DesignTimeLayout = GridEX_CM_GoodCodes_DesignTimeLayout
        Me.GridEX_CM_GoodCodes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridEX_CM_GoodCodes.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.GridEX_CM_GoodCodes.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Solid
        Me.GridEX_CM_GoodCodes.GroupByBoxVisible = False
        Me.GridEX_CM_GoodCodes.GroupMode = Janus.Windows.GridEX.GroupMode.Disabled
        Me.GridEX_CM_GoodCodes.GroupTotals = Janus.Windows.GridEX.GroupTotals.Never
        Me.GridEX_CM_GoodCodes.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.GridEX_CM_GoodCodes.Location = New System.Drawing.Point(0, 0)
        Me.GridEX_CM_GoodCodes.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GridEX_CM_GoodCodes.Name = "GridEX_CM_GoodCodes"
        Me.GridEX_CM_GoodCodes.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.RowPosition
        Me.GridEX_CM_GoodCodes.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX_CM_GoodCodes.SelectedFormatStyle.BackColor = System.Drawing.Color.Empty
        Me.GridEX_CM_GoodCodes.SelectedFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[False]
        Me.GridEX_CM_GoodCodes.Size = New System.Drawing.Size(776, 293)
        Me.GridEX_CM_GoodCodes.TabIndex = 5
        Me.GridEX_CM_GoodCodes.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.ControlNavigation
        Me.GridEX_CM_GoodCodes.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'TabItem_CM_GoodCodes
        '
        Me.TabItem_CM_GoodCodes.AttachedControl = Me.TabControlPanel2
        Me.TabItem_CM_GoodCodes.Name = "TabItem_CM_GoodCodes"
        Me.TabItem_CM_GoodCodes.Text = "بارکد"
        '
        'TabControlPanel3
        '
        Me.TabControlPanel3.Controls.Add(Me.PanelEx3)
        Me.TabControlPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel3.Location = New System.Drawing.Point(0, 25)
        Me.TabControlPanel3.Name = "TabControlPanel3"
        Me.TabControlPanel3.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel3.Size = New System.Drawing.Size(778, 295)
        Me.TabControlPanel3.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel3.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.TabControlPanel3.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel3.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.TabControlPanel3.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel3.Style.GradientAngle = 90
        Me.TabControlPanel3.TabIndex = 3
        Me.TabControlPanel3.TabItem = Me.TabItem_CM_GoodComponents
        '
        'PanelEx3
        '
        Me.PanelEx3.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx3.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelEx3.Controls.Add(Me.btnAdd_CM_GoodComponents)
        Me.PanelEx3.Controls.Add(Me.btnView_CM_GoodComponents)
        Me.PanelEx3.Controls.Add(Me.btnDelete_CM_GoodComponents)
        Me.PanelEx3.Controls.Add(Me.btnEdit_CM_GoodComponents)
        Me.PanelEx3.Controls.Add(Me.GridEX_CM_GoodComponents)
        Me.PanelEx3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelEx3.Location = New System.Drawing.Point(1, 1)
        Me.PanelEx3.Name = "PanelEx3"
        Me.PanelEx3.Size = New System.Drawing.Size(776, 293)
        Me.PanelEx3.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx3.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx3.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx3.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx3.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx3.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx3.Style.GradientAngle = 90
        Me.PanelEx3.TabIndex = 31
        '
        'btnAdd_CM_GoodComponents
        '
        Me.btnAdd_CM_GoodComponents.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAdd_CM_GoodComponents.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdd_CM_GoodComponents.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnAdd_CM_GoodComponents.Image = Global.ERP_WinFormApp.My.Resources.Resources.Add_24
        Me.btnAdd_CM_GoodComponents.Location = New System.Drawing.Point(742, 4)
        Me.btnAdd_CM_GoodComponents.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnAdd_CM_GoodComponents.Name = "btnAdd_CM_GoodComponents"
        Me.btnAdd_CM_GoodComponents.Size = New System.Drawing.Size(31, 32)
        Me.btnAdd_CM_GoodComponents.TabIndex = 21
        Me.btnAdd_CM_GoodComponents.TabStop = False
        Me.btnAdd_CM_GoodComponents.Tooltip = "افزودن"
        '
        'btnView_CM_GoodComponents
        '
        Me.btnView_CM_GoodComponents.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnView_CM_GoodComponents.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnView_CM_GoodComponents.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnView_CM_GoodComponents.Image = Global.ERP_WinFormApp.My.Resources.Resources.view_24
        Me.btnView_CM_GoodComponents.Location = New System.Drawing.Point(677, 4)
        Me.btnView_CM_GoodComponents.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnView_CM_GoodComponents.Name = "btnView_CM_GoodComponents"
        Me.btnView_CM_GoodComponents.Size = New System.Drawing.Size(31, 32)
        Me.btnView_CM_GoodComponents.TabIndex = 23
        Me.btnView_CM_GoodComponents.TabStop = False
        Me.btnView_CM_GoodComponents.Tooltip = "مشاهده"
        '
        'btnDelete_CM_GoodComponents
        '
        Me.btnDelete_CM_GoodComponents.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnDelete_CM_GoodComponents.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelete_CM_GoodComponents.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnDelete_CM_GoodComponents.Image = Global.ERP_WinFormApp.My.Resources.Resources.Delete_24
        Me.btnDelete_CM_GoodComponents.Location = New System.Drawing.Point(645, 4)
        Me.btnDelete_CM_GoodComponents.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnDelete_CM_GoodComponents.Name = "btnDelete_CM_GoodComponents"
        Me.btnDelete_CM_GoodComponents.Size = New System.Drawing.Size(31, 32)
        Me.btnDelete_CM_GoodComponents.TabIndex = 24
        Me.btnDelete_CM_GoodComponents.TabStop = False
        Me.btnDelete_CM_GoodComponents.Tooltip = "حذف"
        '
        'btnEdit_CM_GoodComponents
        '
        Me.btnEdit_CM_GoodComponents.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnEdit_CM_GoodComponents.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEdit_CM_GoodComponents.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnEdit_CM_GoodComponents.Image = Global.ERP_WinFormApp.My.Resources.Resources.Edit_24
        Me.btnEdit_CM_GoodComponents.Location = New System.Drawing.Point(709, 4)
        Me.btnEdit_CM_GoodComponents.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnEdit_CM_GoodComponents.Name = "btnEdit_CM_GoodComponents"
        Me.btnEdit_CM_GoodComponents.Size = New System.Drawing.Size(31, 32)
        Me.btnEdit_CM_GoodComponents.TabIndex = 22
        Me.btnEdit_CM_GoodComponents.TabStop = False
        Me.btnEdit_CM_GoodComponents.Tooltip = "ویرایش"
        '
        'GridEX_CM_GoodComponents
        '
        Me.GridEX_CM_GoodComponents.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridEX_CM_GoodComponents.AllowRemoveColumns = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX_CM_GoodComponents.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridEX_CM_GoodComponents.BuiltInTextsData = resources.GetString("GridEX_CM_GoodComponents.BuiltInTextsData")
        Me.GridEX_CM_GoodComponents.CellToolTip = Janus.Windows.GridEX.CellToolTip.Hide
        GridEX_CM_GoodComponents_DesignTimeLayout.LayoutString = resources.GetString("GridEX_CM_GoodComponents_DesignTimeLayout.LayoutString")
        Me.GridEX_CM_GoodComponents.DesignTimeLayout = GridEX_CM_GoodComponents_DesignTimeLayout
        Me.GridEX_CM_GoodComponents.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.GridEX_CM_GoodComponents.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Solid
        Me.GridEX_CM_GoodComponents.GroupByBoxVisible = False
        Me.GridEX_CM_GoodComponents.GroupMode = Janus.Windows.GridEX.GroupMode.Disabled
        Me.GridEX_CM_GoodComponents.GroupTotals = Janus.Windows.GridEX.GroupTotals.Never
        Me.GridEX_CM_GoodComponents.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.GridEX_CM_GoodComponents.Location = New System.Drawing.Point(2, 40)
        Me.GridEX_CM_GoodComponents.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GridEX_CM_GoodComponents.Name = "GridEX_CM_GoodComponents"
        Me.GridEX_CM_GoodComponents.RecordNavigator = True
        Me.GridEX_CM_GoodComponents.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.RowPosition
        Me.GridEX_CM_GoodComponents.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX_CM_GoodComponents.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
        Me.GridEX_CM_GoodComponents.Size = New System.Drawing.Size(771, 248)
        Me.GridEX_CM_GoodComponents.TabIndex = 5
        Me.GridEX_CM_GoodComponents.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.ControlNavigation
        Me.GridEX_CM_GoodComponents.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'TabItem_CM_GoodComponents
        '
        Me.TabItem_CM_GoodComponents.AttachedControl = Me.TabControlPanel3
        Me.TabItem_CM_GoodComponents.Name = "TabItem_CM_GoodComponents"
        Me.TabItem_CM_GoodComponents.Text = "اجزاء مجموعه کالا"
        '
        'LabelX9
        '
        Me.LabelX9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX9.Location = New System.Drawing.Point(262, 41)
        Me.LabelX9.Name = "LabelX9"
        Me.LabelX9.Size = New System.Drawing.Size(88, 23)
        Me.LabelX9.TabIndex = 34
        Me.LabelX9.Text = "نام اختصاری کالا"
        '
        'txtRowNameAlias
        '
        Me.txtRowNameAlias.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtRowNameAlias.Border.Class = "TextBoxBorder"
        Me.txtRowNameAlias.FocusHighlightEnabled = True
        Me.txtRowNameAlias.Location = New System.Drawing.Point(10, 40)
        Me.txtRowNameAlias.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowNameAlias.Name = "txtRowNameAlias"
        Me.txtRowNameAlias.Size = New System.Drawing.Size(246, 23)
        Me.txtRowNameAlias.TabIndex = 3
        '
        'LabelX7
        '
        Me.LabelX7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX7.Location = New System.Drawing.Point(632, 41)
        Me.LabelX7.Name = "LabelX7"
        Me.LabelX7.Size = New System.Drawing.Size(145, 23)
        Me.LabelX7.TabIndex = 31
        Me.LabelX7.Text = "نام لاتین کالا"
        '
        'txtRowNameEN
        '
        Me.txtRowNameEN.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtRowNameEN.Border.Class = "TextBoxBorder"
        Me.txtRowNameEN.FocusHighlightEnabled = True
        Me.txtRowNameEN.Location = New System.Drawing.Point(356, 41)
        Me.txtRowNameEN.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowNameEN.Name = "txtRowNameEN"
        Me.txtRowNameEN.Size = New System.Drawing.Size(255, 23)
        Me.txtRowNameEN.TabIndex = 2
        '
        'LabelX1
        '
        Me.LabelX1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX1.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX1.Location = New System.Drawing.Point(614, 12)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(10, 23)
        Me.LabelX1.TabIndex = 15
        Me.LabelX1.Text = "*"
        '
        'LabelX5
        '
        Me.LabelX5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX5.Location = New System.Drawing.Point(632, 12)
        Me.LabelX5.Name = "LabelX5"
        Me.LabelX5.Size = New System.Drawing.Size(145, 23)
        Me.LabelX5.TabIndex = 12
        Me.LabelX5.Text = "نام کالا"
        '
        'chkIsActive
        '
        Me.chkIsActive.Location = New System.Drawing.Point(10, 12)
        Me.chkIsActive.Name = "chkIsActive"
        Me.chkIsActive.Size = New System.Drawing.Size(52, 23)
        Me.chkIsActive.TabIndex = 8
        Me.chkIsActive.TabStop = False
        Me.chkIsActive.Text = "فعال"
        '
        'btnSaveAndClose
        '
        Me.btnSaveAndClose.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveAndClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveAndClose.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnSaveAndClose.Image = Global.ERP_WinFormApp.My.Resources.Resources.disk_blue
        Me.btnSaveAndClose.Location = New System.Drawing.Point(407, 209)
        Me.btnSaveAndClose.Name = "btnSaveAndClose"
        Me.btnSaveAndClose.Size = New System.Drawing.Size(101, 23)
        Me.btnSaveAndClose.TabIndex = 10
        Me.btnSaveAndClose.Text = "ثبت و خروج"
        Me.btnSaveAndClose.Tooltip = "F3"
        '
        'btnExit
        '
        Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnExit.Image = Global.ERP_WinFormApp.My.Resources.Resources.arrow_left_blue
        Me.btnExit.Location = New System.Drawing.Point(304, 209)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(101, 23)
        Me.btnExit.TabIndex = 11
        Me.btnExit.Text = "خروج"
        Me.btnExit.Tooltip = "Esc"
        '
        'btnSaveAndNew
        '
        Me.btnSaveAndNew.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveAndNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveAndNew.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnSaveAndNew.Image = Global.ERP_WinFormApp.My.Resources.Resources.disk_blue
        Me.btnSaveAndNew.Location = New System.Drawing.Point(510, 209)
        Me.btnSaveAndNew.Name = "btnSaveAndNew"
        Me.btnSaveAndNew.Size = New System.Drawing.Size(101, 23)
        Me.btnSaveAndNew.TabIndex = 9
        Me.btnSaveAndNew.Text = "ثبت و جدید"
        Me.btnSaveAndNew.Tooltip = "F2"
        '
        'txtRowDesc
        '
        Me.txtRowDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtRowDesc.Border.Class = "TextBoxBorder"
        Me.txtRowDesc.FocusHighlightEnabled = True
        Me.txtRowDesc.Location = New System.Drawing.Point(10, 150)
        Me.txtRowDesc.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowDesc.Name = "txtRowDesc"
        Me.txtRowDesc.Size = New System.Drawing.Size(601, 23)
        Me.txtRowDesc.TabIndex = 7
        '
        'txtRowName
        '
        Me.txtRowName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtRowName.Border.Class = "TextBoxBorder"
        Me.txtRowName.FocusHighlightEnabled = True
        Me.txtRowName.Location = New System.Drawing.Point(356, 12)
        Me.txtRowName.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowName.Name = "txtRowName"
        Me.txtRowName.Size = New System.Drawing.Size(255, 23)
        Me.txtRowName.TabIndex = 0
        '
        'LabelX2
        '
        Me.LabelX2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX2.Location = New System.Drawing.Point(632, 150)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(145, 23)
        Me.LabelX2.TabIndex = 1
        Me.LabelX2.Text = "توضیحات"
        '
        'chkCanPurchase
        '
        Me.chkCanPurchase.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkCanPurchase.Location = New System.Drawing.Point(429, 180)
        Me.chkCanPurchase.Name = "chkCanPurchase"
        Me.chkCanPurchase.Size = New System.Drawing.Size(182, 23)
        Me.chkCanPurchase.TabIndex = 47
        Me.chkCanPurchase.TabStop = False
        Me.chkCanPurchase.Text = "این کالا میتواند خریداری شود"
        '
        'chkCanSale
        '
        Me.chkCanSale.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkCanSale.Location = New System.Drawing.Point(241, 180)
        Me.chkCanSale.Name = "chkCanSale"
        Me.chkCanSale.Size = New System.Drawing.Size(182, 23)
        Me.chkCanSale.TabIndex = 48
        Me.chkCanSale.TabStop = False
        Me.chkCanSale.Text = "این کالا میتواند به فروش برسد"
        '
        'CM_FrmNewGood
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 561)
        Me.Controls.Add(Me.PanelBackground)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "CM_FrmNewGood"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "کالا"
        Me.PanelBackground.ResumeLayout(False)
        CType(Me.TabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabControlPanel5.ResumeLayout(False)
        Me.PanelEx5.ResumeLayout(False)
        CType(Me.GridEX_CM_GoodTechnicalNoH, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControlPanel4.ResumeLayout(False)
        Me.PanelEx4.ResumeLayout(False)
        CType(Me.GridEX_CM_GoodMeasureUnits, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControlPanel2.ResumeLayout(False)
        Me.PanelEx2.ResumeLayout(False)
        CType(Me.GridEX_CM_GoodCodes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControlPanel3.ResumeLayout(False)
        Me.PanelEx3.ResumeLayout(False)
        CType(Me.GridEX_CM_GoodComponents, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
