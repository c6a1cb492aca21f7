Partial Class PR_FrmNewInvoiceReturnH
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim GridEX1_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PR_FrmNewInvoiceReturnH))
        GridEX1_DesignTimeLayout = New Janus.Windows.GridEX.GridEXLayout()
        Me.PanelBackground = New DevComponents.DotNetBar.PanelEx()
        Me.LabelX23 = New DevComponents.DotNetBar.LabelX()
        Me.ucfPR_AccDocPatternType_InvoiceReturnH = New MelriRia.ucFKSelector2()
        Me.LabelX21 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX22 = New DevComponents.DotNetBar.LabelX()
        Me.btnRemove_GN_Person_GN_Fix_PersonType_Supplier = New DevComponents.DotNetBar.ButtonX()
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Supplier = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtGN_Person_ID_N_Supplier = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.btnSelect_GN_Person_GN_Fix_PersonType_Supplier = New DevComponents.DotNetBar.ButtonX()
        Me.LabelX6 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.txtConditions = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.btnRemove_GN_Person_GN_Fix_PersonType_Vendor = New DevComponents.DotNetBar.ButtonX()
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtGN_Person_ID_N_Vendor = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.btnSelect_GN_Person_GN_Fix_PersonType_Vendor = New DevComponents.DotNetBar.ButtonX()
        Me.LabelX14 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX13 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX7 = New DevComponents.DotNetBar.LabelX()
        Me.btnNewHeader = New DevComponents.DotNetBar.ButtonX()
        Me.btnEditHeader = New DevComponents.DotNetBar.ButtonX()
        Me.txtDocNo = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX()
        Me.lblucFDate1 = New DevComponents.DotNetBar.LabelX()
        Me.ucFDate = New MelriRia.ucFarsiDate()
        Me.btnExit = New DevComponents.DotNetBar.ButtonX()
        Me.btnSaveHeader = New DevComponents.DotNetBar.ButtonX()
        Me.txtRowDesc = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX()
        Me.PanelDetail = New DevComponents.DotNetBar.PanelEx()
        Me.btnGN_Appendix = New DevComponents.DotNetBar.ButtonX()
        Me.btnAC_Doc = New DevComponents.DotNetBar.ButtonX()
        Me.lblTR_RecPayH_Info = New DevComponents.DotNetBar.LabelX()
        Me.btnTR_RecPayH = New DevComponents.DotNetBar.ButtonX()
        Me.LabelX20 = New DevComponents.DotNetBar.LabelX()
        Me.btnViewPR_InvoiceH = New DevComponents.DotNetBar.ButtonX()
        Me.btnRemovePR_InvoiceH = New DevComponents.DotNetBar.ButtonX()
        Me.txtPR_InvoiceH_Info = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.btnSelectPR_InvoiceH = New DevComponents.DotNetBar.ButtonX()
        Me.LabelX25 = New DevComponents.DotNetBar.LabelX()
        Me.btnSumInvoiceDecrease = New DevComponents.DotNetBar.ButtonX()
        Me.btnSumInvoiceIncrease = New DevComponents.DotNetBar.ButtonX()
        Me.btnTax = New DevComponents.DotNetBar.ButtonX()
        Me.btnDiscount = New DevComponents.DotNetBar.ButtonX()
        Me.LabelX19 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX18 = New DevComponents.DotNetBar.LabelX()
        Me.txtTaxPercent = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtDiscountPercent = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtSumTaxItemTot = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX17 = New DevComponents.DotNetBar.LabelX()
        Me.txtSumDiscountItemTot = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX16 = New DevComponents.DotNetBar.LabelX()
        Me.txtPayableTot = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX15 = New DevComponents.DotNetBar.LabelX()
        Me.txtSumInvoiceDecreaseTot = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX12 = New DevComponents.DotNetBar.LabelX()
        Me.txtSumInvoiceIncreaseTot = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX11 = New DevComponents.DotNetBar.LabelX()
        Me.txtTaxTot = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX10 = New DevComponents.DotNetBar.LabelX()
        Me.txtDiscountTot = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX9 = New DevComponents.DotNetBar.LabelX()
        Me.txtSumItemTot = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX8 = New DevComponents.DotNetBar.LabelX()
        Me.ProgressBarItem1 = New DevComponents.DotNetBar.Controls.ProgressBarX()
        Me.btnAdd = New DevComponents.DotNetBar.ButtonX()
        Me.btnView = New DevComponents.DotNetBar.ButtonX()
        Me.btnDelete = New DevComponents.DotNetBar.ButtonX()
        Me.btnEdit = New DevComponents.DotNetBar.ButtonX()
        Me.GridEX1 = New Janus.Windows.GridEX.GridEX()
        Me.btnViewWH_OutputDocH = New DevComponents.DotNetBar.ButtonX()
        Me.lblWH_OutputDocH_SelectionMode = New DevComponents.DotNetBar.LabelX()
        Me.lblStartWH_OutputDocH = New DevComponents.DotNetBar.LabelX()
        Me.lblWH_OutputDocH = New DevComponents.DotNetBar.LabelX()
        Me.btnWH_OutputDocH = New DevComponents.DotNetBar.ButtonX()
        Me.PanelBackground.SuspendLayout()
        Me.PanelDetail.SuspendLayout()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelBackground
        '
        Me.PanelBackground.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackground.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackground.Controls.Add(Me.btnViewWH_OutputDocH)
        Me.PanelBackground.Controls.Add(Me.lblWH_OutputDocH_SelectionMode)
        Me.PanelBackground.Controls.Add(Me.lblStartWH_OutputDocH)
        Me.PanelBackground.Controls.Add(Me.lblWH_OutputDocH)
        Me.PanelBackground.Controls.Add(Me.btnWH_OutputDocH)
        Me.PanelBackground.Controls.Add(Me.LabelX23)
        Me.PanelBackground.Controls.Add(Me.ucfPR_AccDocPatternType_InvoiceReturnH)
        Me.PanelBackground.Controls.Add(Me.LabelX21)
        Me.PanelBackground.Controls.Add(Me.LabelX22)
        Me.PanelBackground.Controls.Add(Me.btnRemove_GN_Person_GN_Fix_PersonType_Supplier)
        Me.PanelBackground.Controls.Add(Me.txtGN_Person_GN_Fix_PersonType_RowCode_Supplier)
        Me.PanelBackground.Controls.Add(Me.txtGN_Person_ID_N_Supplier)
        Me.PanelBackground.Controls.Add(Me.btnSelect_GN_Person_GN_Fix_PersonType_Supplier)
        Me.PanelBackground.Controls.Add(Me.LabelX6)
        Me.PanelBackground.Controls.Add(Me.LabelX1)
        Me.PanelBackground.Controls.Add(Me.txtConditions)
        Me.PanelBackground.Controls.Add(Me.btnRemove_GN_Person_GN_Fix_PersonType_Vendor)
        Me.PanelBackground.Controls.Add(Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor)
        Me.PanelBackground.Controls.Add(Me.txtGN_Person_ID_N_Vendor)
        Me.PanelBackground.Controls.Add(Me.btnSelect_GN_Person_GN_Fix_PersonType_Vendor)
        Me.PanelBackground.Controls.Add(Me.LabelX14)
        Me.PanelBackground.Controls.Add(Me.LabelX13)
        Me.PanelBackground.Controls.Add(Me.LabelX3)
        Me.PanelBackground.Controls.Add(Me.LabelX5)
        Me.PanelBackground.Controls.Add(Me.LabelX7)
        Me.PanelBackground.Controls.Add(Me.btnNewHeader)
        Me.PanelBackground.Controls.Add(Me.btnEditHeader)
        Me.PanelBackground.Controls.Add(Me.txtDocNo)
        Me.PanelBackground.Controls.Add(Me.LabelX4)
        Me.PanelBackground.Controls.Add(Me.lblucFDate1)
        Me.PanelBackground.Controls.Add(Me.ucFDate)
        Me.PanelBackground.Controls.Add(Me.btnExit)
        Me.PanelBackground.Controls.Add(Me.btnSaveHeader)
        Me.PanelBackground.Controls.Add(Me.txtRowDesc)
        Me.PanelBackground.Controls.Add(Me.LabelX2)
        Me.PanelBackground.Controls.Add(Me.PanelDetail)
        Me.PanelBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackground.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackground.Name = "PanelBackground"
        Me.PanelBackground.Size = New System.Drawing.Size(834, 561)
        Me.PanelBackground.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelBackground.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelBackground.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelBackground.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelBackground.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelBackground.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelBackground.Style.GradientAngle = 90
        Me.PanelBackground.TabIndex = 0
        '
        'LabelX23
        '
        Me.LabelX23.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX23.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX23.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX23.Location = New System.Drawing.Point(321, 56)
        Me.LabelX23.Name = "LabelX23"
        Me.LabelX23.Size = New System.Drawing.Size(150, 21)
        Me.LabelX23.TabIndex = 32
        Me.LabelX23.Text = "کاربرد در ارتباط با حسابداری"
        '
        'ucfPR_AccDocPatternType_InvoiceReturnH
        '
        Me.ucfPR_AccDocPatternType_InvoiceReturnH.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfPR_AccDocPatternType_InvoiceReturnH.BackColor = System.Drawing.Color.Transparent
        Me.ucfPR_AccDocPatternType_InvoiceReturnH.ButtonEnabled = True
        Me.ucfPR_AccDocPatternType_InvoiceReturnH.ConnectionString = ""
        Me.ucfPR_AccDocPatternType_InvoiceReturnH.FieldDesc = "RowName"
        Me.ucfPR_AccDocPatternType_InvoiceReturnH.FieldDescCaption = "نوع برگشت از خرید"
        Me.ucfPR_AccDocPatternType_InvoiceReturnH.FieldId = "RowID"
        Me.ucfPR_AccDocPatternType_InvoiceReturnH.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfPR_AccDocPatternType_InvoiceReturnH.ID = -1.0R
        Me.ucfPR_AccDocPatternType_InvoiceReturnH.Location = New System.Drawing.Point(474, 56)
        Me.ucfPR_AccDocPatternType_InvoiceReturnH.LostFocusAfterSelect = True
        Me.ucfPR_AccDocPatternType_InvoiceReturnH.Name = "ucfPR_AccDocPatternType_InvoiceReturnH"
        Me.ucfPR_AccDocPatternType_InvoiceReturnH.OrderByField = "RowID"
        Me.ucfPR_AccDocPatternType_InvoiceReturnH.OrderByMode = MelriRia.ucFKSelector2.OrderByClause.Asc
        Me.ucfPR_AccDocPatternType_InvoiceReturnH.ReturnDesc = ""
        Me.ucfPR_AccDocPatternType_InvoiceReturnH.ReturnId = -1.0R
        Me.ucfPR_AccDocPatternType_InvoiceReturnH.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfPR_AccDocPatternType_InvoiceReturnH.Size = New System.Drawing.Size(204, 21)
        Me.ucfPR_AccDocPatternType_InvoiceReturnH.TabIndex = 4
        Me.ucfPR_AccDocPatternType_InvoiceReturnH.TableName = "PR_AccDocPatternType_InvoiceReturnH"
        Me.ucfPR_AccDocPatternType_InvoiceReturnH.WhereClause = ""
        '
        'LabelX21
        '
        Me.LabelX21.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX21.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX21.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX21.Location = New System.Drawing.Point(684, 56)
        Me.LabelX21.Name = "LabelX21"
        Me.LabelX21.Size = New System.Drawing.Size(10, 23)
        Me.LabelX21.TabIndex = 31
        Me.LabelX21.Text = "*"
        '
        'LabelX22
        '
        Me.LabelX22.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX22.Location = New System.Drawing.Point(706, 56)
        Me.LabelX22.Name = "LabelX22"
        Me.LabelX22.Size = New System.Drawing.Size(122, 21)
        Me.LabelX22.TabIndex = 30
        Me.LabelX22.Text = "نوع فاکتور"
        '
        'btnRemove_GN_Person_GN_Fix_PersonType_Supplier
        '
        Me.btnRemove_GN_Person_GN_Fix_PersonType_Supplier.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnRemove_GN_Person_GN_Fix_PersonType_Supplier.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemove_GN_Person_GN_Fix_PersonType_Supplier.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnRemove_GN_Person_GN_Fix_PersonType_Supplier.Image = My.Resources.Resources.delete21
        Me.btnRemove_GN_Person_GN_Fix_PersonType_Supplier.Location = New System.Drawing.Point(622, 31)
        Me.btnRemove_GN_Person_GN_Fix_PersonType_Supplier.Name = "btnRemove_GN_Person_GN_Fix_PersonType_Supplier"
        Me.btnRemove_GN_Person_GN_Fix_PersonType_Supplier.Size = New System.Drawing.Size(27, 23)
        Me.btnRemove_GN_Person_GN_Fix_PersonType_Supplier.TabIndex = 3
        Me.btnRemove_GN_Person_GN_Fix_PersonType_Supplier.TabStop = False
        Me.btnRemove_GN_Person_GN_Fix_PersonType_Supplier.Tooltip = "F2"
        '
        'txtGN_Person_GN_Fix_PersonType_RowCode_Supplier
        '
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.BackColor = System.Drawing.SystemColors.Info
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Border.Class = "TextBoxBorder"
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.FocusHighlightEnabled = True
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Location = New System.Drawing.Point(556, 31)
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Name = "txtGN_Person_GN_Fix_PersonType_RowCode_Supplier"
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.ReadOnly = True
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Size = New System.Drawing.Size(65, 23)
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.TabIndex = 6
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.TabStop = False
        '
        'txtGN_Person_ID_N_Supplier
        '
        Me.txtGN_Person_ID_N_Supplier.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGN_Person_ID_N_Supplier.BackColor = System.Drawing.SystemColors.Info
        Me.txtGN_Person_ID_N_Supplier.Border.Class = "TextBoxBorder"
        Me.txtGN_Person_ID_N_Supplier.FocusHighlightEnabled = True
        Me.txtGN_Person_ID_N_Supplier.Location = New System.Drawing.Point(321, 31)
        Me.txtGN_Person_ID_N_Supplier.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtGN_Person_ID_N_Supplier.Name = "txtGN_Person_ID_N_Supplier"
        Me.txtGN_Person_ID_N_Supplier.ReadOnly = True
        Me.txtGN_Person_ID_N_Supplier.Size = New System.Drawing.Size(233, 23)
        Me.txtGN_Person_ID_N_Supplier.TabIndex = 7
        Me.txtGN_Person_ID_N_Supplier.TabStop = False
        '
        'btnSelect_GN_Person_GN_Fix_PersonType_Supplier
        '
        Me.btnSelect_GN_Person_GN_Fix_PersonType_Supplier.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelect_GN_Person_GN_Fix_PersonType_Supplier.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Location = New System.Drawing.Point(651, 31)
        Me.btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Name = "btnSelect_GN_Person_GN_Fix_PersonType_Supplier"
        Me.btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Size = New System.Drawing.Size(27, 23)
        Me.btnSelect_GN_Person_GN_Fix_PersonType_Supplier.TabIndex = 2
        Me.btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Text = "..."
        Me.btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Tooltip = "F2"
        '
        'LabelX6
        '
        Me.LabelX6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX6.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX6.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX6.Location = New System.Drawing.Point(684, 31)
        Me.LabelX6.Name = "LabelX6"
        Me.LabelX6.Size = New System.Drawing.Size(10, 23)
        Me.LabelX6.TabIndex = 24
        Me.LabelX6.Text = "*"
        '
        'LabelX1
        '
        Me.LabelX1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX1.Location = New System.Drawing.Point(706, 31)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(122, 23)
        Me.LabelX1.TabIndex = 21
        Me.LabelX1.Text = "کارپرداز"
        '
        'txtConditions
        '
        Me.txtConditions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtConditions.Border.Class = "TextBoxBorder"
        Me.txtConditions.FocusHighlightEnabled = True
        Me.txtConditions.Location = New System.Drawing.Point(321, 79)
        Me.txtConditions.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtConditions.Name = "txtConditions"
        Me.txtConditions.Size = New System.Drawing.Size(357, 23)
        Me.txtConditions.TabIndex = 5
        '
        'btnRemove_GN_Person_GN_Fix_PersonType_Vendor
        '
        Me.btnRemove_GN_Person_GN_Fix_PersonType_Vendor.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemove_GN_Person_GN_Fix_PersonType_Vendor.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Image = My.Resources.Resources.delete21
        Me.btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Location = New System.Drawing.Point(622, 6)
        Me.btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Name = "btnRemove_GN_Person_GN_Fix_PersonType_Vendor"
        Me.btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Size = New System.Drawing.Size(27, 23)
        Me.btnRemove_GN_Person_GN_Fix_PersonType_Vendor.TabIndex = 1
        Me.btnRemove_GN_Person_GN_Fix_PersonType_Vendor.TabStop = False
        Me.btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Tooltip = "F2"
        '
        'txtGN_Person_GN_Fix_PersonType_RowCode_Vendor
        '
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.BackColor = System.Drawing.SystemColors.Info
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Border.Class = "TextBoxBorder"
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.FocusHighlightEnabled = True
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Location = New System.Drawing.Point(556, 6)
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Name = "txtGN_Person_GN_Fix_PersonType_RowCode_Vendor"
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.ReadOnly = True
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Size = New System.Drawing.Size(65, 23)
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.TabIndex = 2
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.TabStop = False
        '
        'txtGN_Person_ID_N_Vendor
        '
        Me.txtGN_Person_ID_N_Vendor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGN_Person_ID_N_Vendor.BackColor = System.Drawing.SystemColors.Info
        Me.txtGN_Person_ID_N_Vendor.Border.Class = "TextBoxBorder"
        Me.txtGN_Person_ID_N_Vendor.FocusHighlightEnabled = True
        Me.txtGN_Person_ID_N_Vendor.Location = New System.Drawing.Point(321, 6)
        Me.txtGN_Person_ID_N_Vendor.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtGN_Person_ID_N_Vendor.Name = "txtGN_Person_ID_N_Vendor"
        Me.txtGN_Person_ID_N_Vendor.ReadOnly = True
        Me.txtGN_Person_ID_N_Vendor.Size = New System.Drawing.Size(233, 23)
        Me.txtGN_Person_ID_N_Vendor.TabIndex = 3
        Me.txtGN_Person_ID_N_Vendor.TabStop = False
        '
        'btnSelect_GN_Person_GN_Fix_PersonType_Vendor
        '
        Me.btnSelect_GN_Person_GN_Fix_PersonType_Vendor.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelect_GN_Person_GN_Fix_PersonType_Vendor.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Location = New System.Drawing.Point(651, 6)
        Me.btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Name = "btnSelect_GN_Person_GN_Fix_PersonType_Vendor"
        Me.btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Size = New System.Drawing.Size(27, 23)
        Me.btnSelect_GN_Person_GN_Fix_PersonType_Vendor.TabIndex = 0
        Me.btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Text = "..."
        Me.btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Tooltip = "F2"
        '
        'LabelX14
        '
        Me.LabelX14.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX14.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX14.Location = New System.Drawing.Point(104, 31)
        Me.LabelX14.Name = "LabelX14"
        Me.LabelX14.Size = New System.Drawing.Size(10, 23)
        Me.LabelX14.TabIndex = 20
        Me.LabelX14.Text = "*"
        '
        'LabelX13
        '
        Me.LabelX13.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX13.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX13.Location = New System.Drawing.Point(104, 6)
        Me.LabelX13.Name = "LabelX13"
        Me.LabelX13.Size = New System.Drawing.Size(10, 23)
        Me.LabelX13.TabIndex = 17
        Me.LabelX13.Text = "*"
        '
        'LabelX3
        '
        Me.LabelX3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX3.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX3.Location = New System.Drawing.Point(684, 6)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(10, 23)
        Me.LabelX3.TabIndex = 1
        Me.LabelX3.Text = "*"
        '
        'LabelX5
        '
        Me.LabelX5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX5.Location = New System.Drawing.Point(706, 6)
        Me.LabelX5.Name = "LabelX5"
        Me.LabelX5.Size = New System.Drawing.Size(122, 23)
        Me.LabelX5.TabIndex = 0
        Me.LabelX5.Text = "فروشنده"
        '
        'LabelX7
        '
        Me.LabelX7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX7.Location = New System.Drawing.Point(706, 79)
        Me.LabelX7.Name = "LabelX7"
        Me.LabelX7.Size = New System.Drawing.Size(122, 23)
        Me.LabelX7.TabIndex = 3
        Me.LabelX7.Text = "شرایط فاکتور"
        '
        'btnNewHeader
        '
        Me.btnNewHeader.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnNewHeader.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnNewHeader.Image = My.Resources.Resources.add21
        Me.btnNewHeader.Location = New System.Drawing.Point(214, 79)
        Me.btnNewHeader.Name = "btnNewHeader"
        Me.btnNewHeader.Size = New System.Drawing.Size(101, 23)
        Me.btnNewHeader.TabIndex = 12
        Me.btnNewHeader.Text = "برگه جدید"
        '
        'btnEditHeader
        '
        Me.btnEditHeader.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnEditHeader.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnEditHeader.Image = My.Resources.Resources.check21
        Me.btnEditHeader.Location = New System.Drawing.Point(214, 104)
        Me.btnEditHeader.Name = "btnEditHeader"
        Me.btnEditHeader.Size = New System.Drawing.Size(101, 23)
        Me.btnEditHeader.TabIndex = 13
        Me.btnEditHeader.Text = "ویرایش برگه"
        '
        'txtDocNo
        '
        Me.txtDocNo.Border.Class = "TextBoxBorder"
        Me.txtDocNo.FocusHighlightEnabled = True
        Me.txtDocNo.Location = New System.Drawing.Point(6, 31)
        Me.txtDocNo.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtDocNo.Name = "txtDocNo"
        Me.txtDocNo.Size = New System.Drawing.Size(92, 23)
        Me.txtDocNo.TabIndex = 8
        Me.txtDocNo.TabStop = False
        '
        'LabelX4
        '
        Me.LabelX4.Location = New System.Drawing.Point(120, 31)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Size = New System.Drawing.Size(74, 23)
        Me.LabelX4.TabIndex = 19
        Me.LabelX4.Text = "شماره برگه"
        '
        'lblucFDate1
        '
        Me.lblucFDate1.Location = New System.Drawing.Point(120, 6)
        Me.lblucFDate1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.lblucFDate1.Name = "lblucFDate1"
        Me.lblucFDate1.Size = New System.Drawing.Size(74, 21)
        Me.lblucFDate1.TabIndex = 16
        Me.lblucFDate1.Text = "تاریخ"
        '
        'ucFDate
        '
        Me.ucFDate.BackColor = System.Drawing.Color.Transparent
        Me.ucFDate.ButtonEnabled = True
        Me.ucFDate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucFDate.Location = New System.Drawing.Point(6, 6)
        Me.ucFDate.LostFocusAfterSelect = True
        Me.ucFDate.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ucFDate.Name = "ucFDate"
        Me.ucFDate.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucFDate.Size = New System.Drawing.Size(92, 21)
        Me.ucFDate.TabIndex = 7
        Me.ucFDate.TabStop = False
        Me.ucFDate.Value = "    /  /"
        '
        'btnExit
        '
        Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnExit.Image = My.Resources.Resources.arrow_left_blue
        Me.btnExit.Location = New System.Drawing.Point(8, 104)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(101, 23)
        Me.btnExit.TabIndex = 15
        Me.btnExit.Text = "خروج"
        Me.btnExit.Tooltip = "Esc"
        '
        'btnSaveHeader
        '
        Me.btnSaveHeader.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveHeader.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnSaveHeader.Image = My.Resources.Resources.disk_blue
        Me.btnSaveHeader.Location = New System.Drawing.Point(111, 104)
        Me.btnSaveHeader.Name = "btnSaveHeader"
        Me.btnSaveHeader.Size = New System.Drawing.Size(101, 23)
        Me.btnSaveHeader.TabIndex = 14
        Me.btnSaveHeader.Text = "ثبت برگه"
        '
        'txtRowDesc
        '
        Me.txtRowDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRowDesc.Border.Class = "TextBoxBorder"
        Me.txtRowDesc.FocusHighlightEnabled = True
        Me.txtRowDesc.Location = New System.Drawing.Point(321, 104)
        Me.txtRowDesc.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowDesc.Name = "txtRowDesc"
        Me.txtRowDesc.Size = New System.Drawing.Size(357, 23)
        Me.txtRowDesc.TabIndex = 6
        '
        'LabelX2
        '
        Me.LabelX2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX2.Location = New System.Drawing.Point(706, 104)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(122, 23)
        Me.LabelX2.TabIndex = 14
        Me.LabelX2.Text = "توضیحات"
        '
        'PanelDetail
        '
        Me.PanelDetail.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelDetail.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelDetail.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelDetail.Controls.Add(Me.btnGN_Appendix)
        Me.PanelDetail.Controls.Add(Me.btnAC_Doc)
        Me.PanelDetail.Controls.Add(Me.lblTR_RecPayH_Info)
        Me.PanelDetail.Controls.Add(Me.btnTR_RecPayH)
        Me.PanelDetail.Controls.Add(Me.LabelX20)
        Me.PanelDetail.Controls.Add(Me.btnViewPR_InvoiceH)
        Me.PanelDetail.Controls.Add(Me.btnRemovePR_InvoiceH)
        Me.PanelDetail.Controls.Add(Me.txtPR_InvoiceH_Info)
        Me.PanelDetail.Controls.Add(Me.btnSelectPR_InvoiceH)
        Me.PanelDetail.Controls.Add(Me.LabelX25)
        Me.PanelDetail.Controls.Add(Me.btnSumInvoiceDecrease)
        Me.PanelDetail.Controls.Add(Me.btnSumInvoiceIncrease)
        Me.PanelDetail.Controls.Add(Me.btnTax)
        Me.PanelDetail.Controls.Add(Me.btnDiscount)
        Me.PanelDetail.Controls.Add(Me.LabelX19)
        Me.PanelDetail.Controls.Add(Me.LabelX18)
        Me.PanelDetail.Controls.Add(Me.txtTaxPercent)
        Me.PanelDetail.Controls.Add(Me.txtDiscountPercent)
        Me.PanelDetail.Controls.Add(Me.txtSumTaxItemTot)
        Me.PanelDetail.Controls.Add(Me.LabelX17)
        Me.PanelDetail.Controls.Add(Me.txtSumDiscountItemTot)
        Me.PanelDetail.Controls.Add(Me.LabelX16)
        Me.PanelDetail.Controls.Add(Me.txtPayableTot)
        Me.PanelDetail.Controls.Add(Me.LabelX15)
        Me.PanelDetail.Controls.Add(Me.txtSumInvoiceDecreaseTot)
        Me.PanelDetail.Controls.Add(Me.LabelX12)
        Me.PanelDetail.Controls.Add(Me.txtSumInvoiceIncreaseTot)
        Me.PanelDetail.Controls.Add(Me.LabelX11)
        Me.PanelDetail.Controls.Add(Me.txtTaxTot)
        Me.PanelDetail.Controls.Add(Me.LabelX10)
        Me.PanelDetail.Controls.Add(Me.txtDiscountTot)
        Me.PanelDetail.Controls.Add(Me.LabelX9)
        Me.PanelDetail.Controls.Add(Me.txtSumItemTot)
        Me.PanelDetail.Controls.Add(Me.LabelX8)
        Me.PanelDetail.Controls.Add(Me.ProgressBarItem1)
        Me.PanelDetail.Controls.Add(Me.btnAdd)
        Me.PanelDetail.Controls.Add(Me.btnView)
        Me.PanelDetail.Controls.Add(Me.btnDelete)
        Me.PanelDetail.Controls.Add(Me.btnEdit)
        Me.PanelDetail.Controls.Add(Me.GridEX1)
        Me.PanelDetail.Location = New System.Drawing.Point(3, 130)
        Me.PanelDetail.Name = "PanelDetail"
        Me.PanelDetail.Size = New System.Drawing.Size(828, 428)
        Me.PanelDetail.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelDetail.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelDetail.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelDetail.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelDetail.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelDetail.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelDetail.Style.GradientAngle = 90
        Me.PanelDetail.TabIndex = 16
        '
        'btnGN_Appendix
        '
        Me.btnGN_Appendix.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnGN_Appendix.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGN_Appendix.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnGN_Appendix.Image = My.Resources.Resources.paperclip
        Me.btnGN_Appendix.Location = New System.Drawing.Point(659, 4)
        Me.btnGN_Appendix.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnGN_Appendix.Name = "btnGN_Appendix"
        Me.btnGN_Appendix.Size = New System.Drawing.Size(31, 32)
        Me.btnGN_Appendix.TabIndex = 4
        Me.btnGN_Appendix.Tooltip = "مشاهده ضمائم"
        '
        'btnAC_Doc
        '
        Me.btnAC_Doc.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAC_Doc.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAC_Doc.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnAC_Doc.Image = My.Resources.Resources.contract
        Me.btnAC_Doc.Location = New System.Drawing.Point(696, 400)
        Me.btnAC_Doc.Name = "btnAC_Doc"
        Me.btnAC_Doc.Size = New System.Drawing.Size(129, 23)
        Me.btnAC_Doc.TabIndex = 19
        Me.btnAC_Doc.Text = "سند حسابداری"
        Me.btnAC_Doc.Visible = False
        '
        'lblTR_RecPayH_Info
        '
        Me.lblTR_RecPayH_Info.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTR_RecPayH_Info.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblTR_RecPayH_Info.ForeColor = System.Drawing.Color.Maroon
        Me.lblTR_RecPayH_Info.Location = New System.Drawing.Point(335, 225)
        Me.lblTR_RecPayH_Info.Name = "lblTR_RecPayH_Info"
        Me.lblTR_RecPayH_Info.Size = New System.Drawing.Size(371, 23)
        Me.lblTR_RecPayH_Info.TabIndex = 14
        '
        'btnTR_RecPayH
        '
        Me.btnTR_RecPayH.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTR_RecPayH.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTR_RecPayH.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTR_RecPayH.Image = My.Resources.Resources.currency_dollar1
        Me.btnTR_RecPayH.Location = New System.Drawing.Point(712, 225)
        Me.btnTR_RecPayH.Name = "btnTR_RecPayH"
        Me.btnTR_RecPayH.Size = New System.Drawing.Size(27, 23)
        Me.btnTR_RecPayH.TabIndex = 13
        '
        'LabelX20
        '
        Me.LabelX20.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX20.Location = New System.Drawing.Point(745, 225)
        Me.LabelX20.Name = "LabelX20"
        Me.LabelX20.Size = New System.Drawing.Size(76, 23)
        Me.LabelX20.TabIndex = 12
        Me.LabelX20.Text = "تسویه فاکتور"
        '
        'btnViewPR_InvoiceH
        '
        Me.btnViewPR_InvoiceH.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnViewPR_InvoiceH.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnViewPR_InvoiceH.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnViewPR_InvoiceH.Image = My.Resources.Resources.view1
        Me.btnViewPR_InvoiceH.Location = New System.Drawing.Point(244, 11)
        Me.btnViewPR_InvoiceH.Name = "btnViewPR_InvoiceH"
        Me.btnViewPR_InvoiceH.Size = New System.Drawing.Size(27, 23)
        Me.btnViewPR_InvoiceH.TabIndex = 8
        Me.btnViewPR_InvoiceH.TabStop = False
        Me.btnViewPR_InvoiceH.Tooltip = "F2"
        '
        'btnRemovePR_InvoiceH
        '
        Me.btnRemovePR_InvoiceH.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnRemovePR_InvoiceH.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemovePR_InvoiceH.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnRemovePR_InvoiceH.Image = My.Resources.Resources.delete21
        Me.btnRemovePR_InvoiceH.Location = New System.Drawing.Point(215, 11)
        Me.btnRemovePR_InvoiceH.Name = "btnRemovePR_InvoiceH"
        Me.btnRemovePR_InvoiceH.Size = New System.Drawing.Size(27, 23)
        Me.btnRemovePR_InvoiceH.TabIndex = 9
        Me.btnRemovePR_InvoiceH.TabStop = False
        Me.btnRemovePR_InvoiceH.Tooltip = "F2"
        '
        'txtPR_InvoiceH_Info
        '
        Me.txtPR_InvoiceH_Info.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPR_InvoiceH_Info.BackColor = System.Drawing.SystemColors.Info
        Me.txtPR_InvoiceH_Info.Border.Class = "TextBoxBorder"
        Me.txtPR_InvoiceH_Info.FocusHighlightEnabled = True
        Me.txtPR_InvoiceH_Info.Location = New System.Drawing.Point(3, 11)
        Me.txtPR_InvoiceH_Info.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtPR_InvoiceH_Info.Name = "txtPR_InvoiceH_Info"
        Me.txtPR_InvoiceH_Info.ReadOnly = True
        Me.txtPR_InvoiceH_Info.Size = New System.Drawing.Size(210, 23)
        Me.txtPR_InvoiceH_Info.TabIndex = 10
        Me.txtPR_InvoiceH_Info.TabStop = False
        '
        'btnSelectPR_InvoiceH
        '
        Me.btnSelectPR_InvoiceH.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSelectPR_InvoiceH.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelectPR_InvoiceH.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnSelectPR_InvoiceH.Location = New System.Drawing.Point(273, 11)
        Me.btnSelectPR_InvoiceH.Name = "btnSelectPR_InvoiceH"
        Me.btnSelectPR_InvoiceH.Size = New System.Drawing.Size(27, 23)
        Me.btnSelectPR_InvoiceH.TabIndex = 7
        Me.btnSelectPR_InvoiceH.Text = "..."
        Me.btnSelectPR_InvoiceH.Tooltip = "F2"
        '
        'LabelX25
        '
        Me.LabelX25.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX25.Location = New System.Drawing.Point(306, 11)
        Me.LabelX25.Name = "LabelX25"
        Me.LabelX25.Size = New System.Drawing.Size(103, 23)
        Me.LabelX25.TabIndex = 6
        Me.LabelX25.Text = "فاکتور خرید مرتبط"
        '
        'btnSumInvoiceDecrease
        '
        Me.btnSumInvoiceDecrease.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSumInvoiceDecrease.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSumInvoiceDecrease.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnSumInvoiceDecrease.Image = My.Resources.Resources.down_minus
        Me.btnSumInvoiceDecrease.Location = New System.Drawing.Point(182, 375)
        Me.btnSumInvoiceDecrease.Name = "btnSumInvoiceDecrease"
        Me.btnSumInvoiceDecrease.Size = New System.Drawing.Size(27, 23)
        Me.btnSumInvoiceDecrease.TabIndex = 18
        Me.btnSumInvoiceDecrease.Tooltip = "F2"
        '
        'btnSumInvoiceIncrease
        '
        Me.btnSumInvoiceIncrease.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSumInvoiceIncrease.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSumInvoiceIncrease.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnSumInvoiceIncrease.Image = My.Resources.Resources.up_plus
        Me.btnSumInvoiceIncrease.Location = New System.Drawing.Point(182, 350)
        Me.btnSumInvoiceIncrease.Name = "btnSumInvoiceIncrease"
        Me.btnSumInvoiceIncrease.Size = New System.Drawing.Size(27, 23)
        Me.btnSumInvoiceIncrease.TabIndex = 17
        Me.btnSumInvoiceIncrease.Tooltip = "F2"
        '
        'btnTax
        '
        Me.btnTax.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTax.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnTax.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTax.Image = My.Resources.Resources.percent
        Me.btnTax.Location = New System.Drawing.Point(182, 325)
        Me.btnTax.Name = "btnTax"
        Me.btnTax.Size = New System.Drawing.Size(27, 23)
        Me.btnTax.TabIndex = 16
        Me.btnTax.Tooltip = "F2"
        '
        'btnDiscount
        '
        Me.btnDiscount.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnDiscount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDiscount.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnDiscount.Image = My.Resources.Resources.percent
        Me.btnDiscount.Location = New System.Drawing.Point(182, 300)
        Me.btnDiscount.Name = "btnDiscount"
        Me.btnDiscount.Size = New System.Drawing.Size(27, 23)
        Me.btnDiscount.TabIndex = 15
        Me.btnDiscount.Tooltip = "F2"
        '
        'LabelX19
        '
        Me.LabelX19.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelX19.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX19.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX19.Location = New System.Drawing.Point(120, 325)
        Me.LabelX19.Name = "LabelX19"
        Me.LabelX19.Size = New System.Drawing.Size(15, 23)
        Me.LabelX19.TabIndex = 27
        Me.LabelX19.Text = "%"
        '
        'LabelX18
        '
        Me.LabelX18.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelX18.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX18.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX18.Location = New System.Drawing.Point(120, 300)
        Me.LabelX18.Name = "LabelX18"
        Me.LabelX18.Size = New System.Drawing.Size(15, 23)
        Me.LabelX18.TabIndex = 26
        Me.LabelX18.Text = "%"
        '
        'txtTaxPercent
        '
        Me.txtTaxPercent.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtTaxPercent.BackColor = System.Drawing.SystemColors.Info
        Me.txtTaxPercent.Border.Class = "TextBoxBorder"
        Me.txtTaxPercent.FocusHighlightEnabled = True
        Me.txtTaxPercent.Location = New System.Drawing.Point(137, 325)
        Me.txtTaxPercent.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtTaxPercent.Name = "txtTaxPercent"
        Me.txtTaxPercent.ReadOnly = True
        Me.txtTaxPercent.Size = New System.Drawing.Size(43, 23)
        Me.txtTaxPercent.TabIndex = 25
        Me.txtTaxPercent.TabStop = False
        Me.txtTaxPercent.Text = "0"
        Me.txtTaxPercent.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtDiscountPercent
        '
        Me.txtDiscountPercent.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtDiscountPercent.BackColor = System.Drawing.SystemColors.Info
        Me.txtDiscountPercent.Border.Class = "TextBoxBorder"
        Me.txtDiscountPercent.FocusHighlightEnabled = True
        Me.txtDiscountPercent.Location = New System.Drawing.Point(137, 300)
        Me.txtDiscountPercent.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtDiscountPercent.Name = "txtDiscountPercent"
        Me.txtDiscountPercent.ReadOnly = True
        Me.txtDiscountPercent.Size = New System.Drawing.Size(43, 23)
        Me.txtDiscountPercent.TabIndex = 24
        Me.txtDiscountPercent.TabStop = False
        Me.txtDiscountPercent.Text = "0"
        Me.txtDiscountPercent.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtSumTaxItemTot
        '
        Me.txtSumTaxItemTot.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtSumTaxItemTot.BackColor = System.Drawing.SystemColors.Info
        Me.txtSumTaxItemTot.Border.Class = "TextBoxBorder"
        Me.txtSumTaxItemTot.FocusHighlightEnabled = True
        Me.txtSumTaxItemTot.Location = New System.Drawing.Point(3, 275)
        Me.txtSumTaxItemTot.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtSumTaxItemTot.Name = "txtSumTaxItemTot"
        Me.txtSumTaxItemTot.ReadOnly = True
        Me.txtSumTaxItemTot.Size = New System.Drawing.Size(206, 23)
        Me.txtSumTaxItemTot.TabIndex = 23
        Me.txtSumTaxItemTot.TabStop = False
        Me.txtSumTaxItemTot.Text = "0"
        Me.txtSumTaxItemTot.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LabelX17
        '
        Me.LabelX17.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelX17.Location = New System.Drawing.Point(215, 275)
        Me.LabelX17.Name = "LabelX17"
        Me.LabelX17.Size = New System.Drawing.Size(114, 23)
        Me.LabelX17.TabIndex = 22
        Me.LabelX17.Text = "جمع مالیات اقلام"
        '
        'txtSumDiscountItemTot
        '
        Me.txtSumDiscountItemTot.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtSumDiscountItemTot.BackColor = System.Drawing.SystemColors.Info
        Me.txtSumDiscountItemTot.Border.Class = "TextBoxBorder"
        Me.txtSumDiscountItemTot.FocusHighlightEnabled = True
        Me.txtSumDiscountItemTot.Location = New System.Drawing.Point(3, 250)
        Me.txtSumDiscountItemTot.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtSumDiscountItemTot.Name = "txtSumDiscountItemTot"
        Me.txtSumDiscountItemTot.ReadOnly = True
        Me.txtSumDiscountItemTot.Size = New System.Drawing.Size(206, 23)
        Me.txtSumDiscountItemTot.TabIndex = 21
        Me.txtSumDiscountItemTot.TabStop = False
        Me.txtSumDiscountItemTot.Text = "0"
        Me.txtSumDiscountItemTot.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LabelX16
        '
        Me.LabelX16.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelX16.Location = New System.Drawing.Point(215, 250)
        Me.LabelX16.Name = "LabelX16"
        Me.LabelX16.Size = New System.Drawing.Size(114, 23)
        Me.LabelX16.TabIndex = 20
        Me.LabelX16.Text = "جمع تخفیف اقلام"
        '
        'txtPayableTot
        '
        Me.txtPayableTot.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtPayableTot.BackColor = System.Drawing.SystemColors.Info
        Me.txtPayableTot.Border.Class = "TextBoxBorder"
        Me.txtPayableTot.FocusHighlightEnabled = True
        Me.txtPayableTot.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtPayableTot.Location = New System.Drawing.Point(3, 400)
        Me.txtPayableTot.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtPayableTot.Name = "txtPayableTot"
        Me.txtPayableTot.ReadOnly = True
        Me.txtPayableTot.Size = New System.Drawing.Size(206, 23)
        Me.txtPayableTot.TabIndex = 19
        Me.txtPayableTot.TabStop = False
        Me.txtPayableTot.Text = "0"
        Me.txtPayableTot.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LabelX15
        '
        Me.LabelX15.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelX15.Location = New System.Drawing.Point(215, 400)
        Me.LabelX15.Name = "LabelX15"
        Me.LabelX15.Size = New System.Drawing.Size(114, 23)
        Me.LabelX15.TabIndex = 18
        Me.LabelX15.Text = "مبلغ قابل پرداخت"
        '
        'txtSumInvoiceDecreaseTot
        '
        Me.txtSumInvoiceDecreaseTot.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtSumInvoiceDecreaseTot.BackColor = System.Drawing.SystemColors.Info
        Me.txtSumInvoiceDecreaseTot.Border.Class = "TextBoxBorder"
        Me.txtSumInvoiceDecreaseTot.FocusHighlightEnabled = True
        Me.txtSumInvoiceDecreaseTot.Location = New System.Drawing.Point(3, 375)
        Me.txtSumInvoiceDecreaseTot.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtSumInvoiceDecreaseTot.Name = "txtSumInvoiceDecreaseTot"
        Me.txtSumInvoiceDecreaseTot.ReadOnly = True
        Me.txtSumInvoiceDecreaseTot.Size = New System.Drawing.Size(177, 23)
        Me.txtSumInvoiceDecreaseTot.TabIndex = 17
        Me.txtSumInvoiceDecreaseTot.TabStop = False
        Me.txtSumInvoiceDecreaseTot.Text = "0"
        Me.txtSumInvoiceDecreaseTot.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LabelX12
        '
        Me.LabelX12.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelX12.Location = New System.Drawing.Point(215, 375)
        Me.LabelX12.Name = "LabelX12"
        Me.LabelX12.Size = New System.Drawing.Size(114, 23)
        Me.LabelX12.TabIndex = 16
        Me.LabelX12.Text = "جمع کسورات فاکتور"
        '
        'txtSumInvoiceIncreaseTot
        '
        Me.txtSumInvoiceIncreaseTot.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtSumInvoiceIncreaseTot.BackColor = System.Drawing.SystemColors.Info
        Me.txtSumInvoiceIncreaseTot.Border.Class = "TextBoxBorder"
        Me.txtSumInvoiceIncreaseTot.FocusHighlightEnabled = True
        Me.txtSumInvoiceIncreaseTot.Location = New System.Drawing.Point(3, 350)
        Me.txtSumInvoiceIncreaseTot.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtSumInvoiceIncreaseTot.Name = "txtSumInvoiceIncreaseTot"
        Me.txtSumInvoiceIncreaseTot.ReadOnly = True
        Me.txtSumInvoiceIncreaseTot.Size = New System.Drawing.Size(177, 23)
        Me.txtSumInvoiceIncreaseTot.TabIndex = 15
        Me.txtSumInvoiceIncreaseTot.TabStop = False
        Me.txtSumInvoiceIncreaseTot.Text = "0"
        Me.txtSumInvoiceIncreaseTot.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LabelX11
        '
        Me.LabelX11.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelX11.Location = New System.Drawing.Point(215, 350)
        Me.LabelX11.Name = "LabelX11"
        Me.LabelX11.Size = New System.Drawing.Size(114, 23)
        Me.LabelX11.TabIndex = 14
        Me.LabelX11.Text = "جمع اضافات فاکتور"
        '
        'txtTaxTot
        '
        Me.txtTaxTot.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtTaxTot.BackColor = System.Drawing.SystemColors.Info
        Me.txtTaxTot.Border.Class = "TextBoxBorder"
        Me.txtTaxTot.FocusHighlightEnabled = True
        Me.txtTaxTot.Location = New System.Drawing.Point(3, 325)
        Me.txtTaxTot.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtTaxTot.Name = "txtTaxTot"
        Me.txtTaxTot.ReadOnly = True
        Me.txtTaxTot.Size = New System.Drawing.Size(114, 23)
        Me.txtTaxTot.TabIndex = 13
        Me.txtTaxTot.TabStop = False
        Me.txtTaxTot.Text = "0"
        Me.txtTaxTot.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LabelX10
        '
        Me.LabelX10.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelX10.Location = New System.Drawing.Point(215, 325)
        Me.LabelX10.Name = "LabelX10"
        Me.LabelX10.Size = New System.Drawing.Size(114, 23)
        Me.LabelX10.TabIndex = 12
        Me.LabelX10.Text = "مالیات کلی"
        '
        'txtDiscountTot
        '
        Me.txtDiscountTot.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtDiscountTot.BackColor = System.Drawing.SystemColors.Info
        Me.txtDiscountTot.Border.Class = "TextBoxBorder"
        Me.txtDiscountTot.FocusHighlightEnabled = True
        Me.txtDiscountTot.Location = New System.Drawing.Point(3, 300)
        Me.txtDiscountTot.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtDiscountTot.Name = "txtDiscountTot"
        Me.txtDiscountTot.ReadOnly = True
        Me.txtDiscountTot.Size = New System.Drawing.Size(114, 23)
        Me.txtDiscountTot.TabIndex = 11
        Me.txtDiscountTot.TabStop = False
        Me.txtDiscountTot.Text = "0"
        Me.txtDiscountTot.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LabelX9
        '
        Me.LabelX9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelX9.Location = New System.Drawing.Point(215, 300)
        Me.LabelX9.Name = "LabelX9"
        Me.LabelX9.Size = New System.Drawing.Size(114, 23)
        Me.LabelX9.TabIndex = 10
        Me.LabelX9.Text = "تخفیف کلی"
        '
        'txtSumItemTot
        '
        Me.txtSumItemTot.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtSumItemTot.BackColor = System.Drawing.SystemColors.Info
        Me.txtSumItemTot.Border.Class = "TextBoxBorder"
        Me.txtSumItemTot.FocusHighlightEnabled = True
        Me.txtSumItemTot.Location = New System.Drawing.Point(3, 225)
        Me.txtSumItemTot.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtSumItemTot.Name = "txtSumItemTot"
        Me.txtSumItemTot.ReadOnly = True
        Me.txtSumItemTot.Size = New System.Drawing.Size(206, 23)
        Me.txtSumItemTot.TabIndex = 9
        Me.txtSumItemTot.TabStop = False
        Me.txtSumItemTot.Text = "0"
        Me.txtSumItemTot.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LabelX8
        '
        Me.LabelX8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelX8.Location = New System.Drawing.Point(215, 225)
        Me.LabelX8.Name = "LabelX8"
        Me.LabelX8.Size = New System.Drawing.Size(114, 23)
        Me.LabelX8.TabIndex = 8
        Me.LabelX8.Text = "جمع مبلغ کالاها"
        '
        'ProgressBarItem1
        '
        Me.ProgressBarItem1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBarItem1.Location = New System.Drawing.Point(449, 4)
        Me.ProgressBarItem1.Name = "ProgressBarItem1"
        Me.ProgressBarItem1.Size = New System.Drawing.Size(204, 32)
        Me.ProgressBarItem1.TabIndex = 5
        Me.ProgressBarItem1.Text = "ProgressBarX1"
        Me.ProgressBarItem1.Visible = False
        '
        'btnAdd
        '
        Me.btnAdd.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdd.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnAdd.Image = My.Resources.Resources.Add_24
        Me.btnAdd.Location = New System.Drawing.Point(794, 4)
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
        Me.btnView.Location = New System.Drawing.Point(728, 4)
        Me.btnView.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnView.Name = "btnView"
        Me.btnView.Size = New System.Drawing.Size(31, 32)
        Me.btnView.TabIndex = 2
        Me.btnView.TabStop = False
        Me.btnView.Tooltip = "مشاهده"
        '
        'btnDelete
        '
        Me.btnDelete.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnDelete.Image = My.Resources.Resources.Delete_24
        Me.btnDelete.Location = New System.Drawing.Point(696, 4)
        Me.btnDelete.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(31, 32)
        Me.btnDelete.TabIndex = 3
        Me.btnDelete.TabStop = False
        Me.btnDelete.Tooltip = "حذف"
        '
        'btnEdit
        '
        Me.btnEdit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEdit.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnEdit.Image = My.Resources.Resources.Edit_24
        Me.btnEdit.Location = New System.Drawing.Point(761, 4)
        Me.btnEdit.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(31, 32)
        Me.btnEdit.TabIndex = 1
        Me.btnEdit.TabStop = False
        Me.btnEdit.Tooltip = "ویرایش"
        '
        'GridEX1
        '
        Me.GridEX1.AllowColumnDrag = False
        Me.GridEX1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridEX1.AutomaticSort = False
        Me.GridEX1.BuiltInTextsData = resources.GetString("GridEX1.BuiltInTextsData")
        Me.GridEX1.CellToolTip = Janus.Windows.GridEX.CellToolTip.HoverBounds
        GridEX1_DesignTimeLayout.LayoutString = resources.GetString("GridEX1_DesignTimeLayout.LayoutString")
        Me.GridEX1.DesignTimeLayout = GridEX1_DesignTimeLayout
        Me.GridEX1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.GridEX1.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Solid
        Me.GridEX1.GroupByBoxVisible = False
        Me.GridEX1.GroupMode = Janus.Windows.GridEX.GroupMode.Disabled
        Me.GridEX1.GroupRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.True
        Me.GridEX1.GroupTotals = Janus.Windows.GridEX.GroupTotals.Automatic
        Me.GridEX1.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.GridEX1.Location = New System.Drawing.Point(3, 40)
        Me.GridEX1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GridEX1.Name = "GridEX1"
        Me.GridEX1.RecordNavigator = True
        Me.GridEX1.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.RowPosition
        Me.GridEX1.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX1.SelectionMode = Janus.Windows.GridEX.SelectionMode.SingleSelection
        Me.GridEX1.Size = New System.Drawing.Size(822, 182)
        Me.GridEX1.TabIndex = 11
        Me.GridEX1.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.ControlNavigation
        Me.GridEX1.TotalRow = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX1.TotalRowFormatStyle.BackColor = System.Drawing.SystemColors.Info
        Me.GridEX1.TotalRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.True
        Me.GridEX1.TotalRowPosition = Janus.Windows.GridEX.TotalRowPosition.BottomFixed
        Me.GridEX1.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'btnViewWH_OutputDocH
        '
        Me.btnViewWH_OutputDocH.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnViewWH_OutputDocH.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnViewWH_OutputDocH.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnViewWH_OutputDocH.Image = My.Resources.Resources.view1
        Me.btnViewWH_OutputDocH.Location = New System.Drawing.Point(42, 56)
        Me.btnViewWH_OutputDocH.Name = "btnViewWH_OutputDocH"
        Me.btnViewWH_OutputDocH.Size = New System.Drawing.Size(27, 23)
        Me.btnViewWH_OutputDocH.TabIndex = 10
        Me.btnViewWH_OutputDocH.TabStop = False
        '
        'lblWH_OutputDocH_SelectionMode
        '
        Me.lblWH_OutputDocH_SelectionMode.Image = My.Resources.Resources.check1
        Me.lblWH_OutputDocH_SelectionMode.ImagePosition = DevComponents.DotNetBar.eImagePosition.Right
        Me.lblWH_OutputDocH_SelectionMode.Location = New System.Drawing.Point(6, 56)
        Me.lblWH_OutputDocH_SelectionMode.Name = "lblWH_OutputDocH_SelectionMode"
        Me.lblWH_OutputDocH_SelectionMode.Size = New System.Drawing.Size(32, 25)
        Me.lblWH_OutputDocH_SelectionMode.TabIndex = 11
        Me.lblWH_OutputDocH_SelectionMode.Visible = False
        '
        'lblStartWH_OutputDocH
        '
        Me.lblStartWH_OutputDocH.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblStartWH_OutputDocH.ForeColor = System.Drawing.Color.Maroon
        Me.lblStartWH_OutputDocH.Location = New System.Drawing.Point(104, 56)
        Me.lblStartWH_OutputDocH.Name = "lblStartWH_OutputDocH"
        Me.lblStartWH_OutputDocH.Size = New System.Drawing.Size(10, 23)
        Me.lblStartWH_OutputDocH.TabIndex = 95
        Me.lblStartWH_OutputDocH.Text = "*"
        Me.lblStartWH_OutputDocH.Visible = False
        '
        'lblWH_OutputDocH
        '
        Me.lblWH_OutputDocH.Location = New System.Drawing.Point(120, 56)
        Me.lblWH_OutputDocH.Name = "lblWH_OutputDocH"
        Me.lblWH_OutputDocH.Size = New System.Drawing.Size(74, 23)
        Me.lblWH_OutputDocH.TabIndex = 94
        Me.lblWH_OutputDocH.Text = "حواله انبار"
        '
        'btnWH_OutputDocH
        '
        Me.btnWH_OutputDocH.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnWH_OutputDocH.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnWH_OutputDocH.Location = New System.Drawing.Point(71, 56)
        Me.btnWH_OutputDocH.Name = "btnWH_OutputDocH"
        Me.btnWH_OutputDocH.Size = New System.Drawing.Size(27, 23)
        Me.btnWH_OutputDocH.TabIndex = 9
        Me.btnWH_OutputDocH.Text = "..."
        Me.btnWH_OutputDocH.Visible = False
        '
        'PR_FrmNewInvoiceReturnH
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(834, 561)
        Me.Controls.Add(Me.PanelBackground)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "PR_FrmNewInvoiceReturnH"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "فاکتور برگشت از خرید"
        Me.PanelBackground.ResumeLayout(False)
        Me.PanelDetail.ResumeLayout(False)
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
