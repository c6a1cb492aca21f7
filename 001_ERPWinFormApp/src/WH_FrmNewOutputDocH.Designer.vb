Partial Class WH_FrmNewOutputDocH
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WH_FrmNewOutputDocH))
        Dim GridEX2_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Dim GridEX1_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Me.PanelBackground = New DevComponents.DotNetBar.PanelEx
        Me.lblStar_ucfHO_OrganizationChart = New DevComponents.DotNetBar.LabelX
        Me.btnRemove_GN_Person_GN_Fix_PersonType = New DevComponents.DotNetBar.ButtonX
        Me.txtGN_Person_GN_Fix_PersonType_RowCode = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtGN_Person_ID_N = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.btnSelect_GN_Person_GN_Fix_PersonType = New DevComponents.DotNetBar.ButtonX
        Me.ucfHO_OrganizationChart = New MelriRia.ucFKSelector
        Me.LabelX11 = New DevComponents.DotNetBar.LabelX
        Me.LabelX12 = New DevComponents.DotNetBar.LabelX
        Me.cboWH_Fix_OutputDocHDestination = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX
        Me.LabelX9 = New DevComponents.DotNetBar.LabelX
        Me.cboWH_StockClerk = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.LabelX14 = New DevComponents.DotNetBar.LabelX
        Me.LabelX13 = New DevComponents.DotNetBar.LabelX
        Me.LabelX8 = New DevComponents.DotNetBar.LabelX
        Me.LabelX10 = New DevComponents.DotNetBar.LabelX
        Me.ucfWH_Fix_OutputDocHType = New MelriRia.ucFKSelector2
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX
        Me.ucfWH_Warehouse = New MelriRia.ucFKSelector2
        Me.LabelX6 = New DevComponents.DotNetBar.LabelX
        Me.LabelX7 = New DevComponents.DotNetBar.LabelX
        Me.lblTo = New DevComponents.DotNetBar.LabelX
        Me.btnNewHeader = New DevComponents.DotNetBar.ButtonX
        Me.btnEditHeader = New DevComponents.DotNetBar.ButtonX
        Me.txtDocNo = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX
        Me.lblucFDate1 = New DevComponents.DotNetBar.LabelX
        Me.ucFDate = New MelriRia.ucFarsiDate
        Me.btnExit = New DevComponents.DotNetBar.ButtonX
        Me.btnSaveHeader = New DevComponents.DotNetBar.ButtonX
        Me.txtRowDesc = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX
        Me.ucfGN_Person = New MelriRia.ucFKSelector
        Me.PanelDetail = New DevComponents.DotNetBar.PanelEx
        Me.btnViewAutoDocID = New DevComponents.DotNetBar.ButtonX
        Me.btnRemoveAutoDocID = New DevComponents.DotNetBar.ButtonX
        Me.txtAutoDocID_Info = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.btnSelectAutoDocID = New DevComponents.DotNetBar.ButtonX
        Me.LabelX21 = New DevComponents.DotNetBar.LabelX
        Me.btnGN_Appendix = New DevComponents.DotNetBar.ButtonX
        Me.btnAdd_Batch = New DevComponents.DotNetBar.ButtonX
        Me.GridEX2 = New Janus.Windows.GridEX.GridEX
        Me.ProgressBarItem1 = New DevComponents.DotNetBar.Controls.ProgressBarX
        Me.btnAdd = New DevComponents.DotNetBar.ButtonX
        Me.btnView = New DevComponents.DotNetBar.ButtonX
        Me.btnDelete = New DevComponents.DotNetBar.ButtonX
        Me.btnEdit = New DevComponents.DotNetBar.ButtonX
        Me.GridEX1 = New Janus.Windows.GridEX.GridEX
        Me.lblStartWH_Warehouse_ID_To = New DevComponents.DotNetBar.LabelX
        Me.lblWH_Warehouse_ID_To = New DevComponents.DotNetBar.LabelX
        Me.ucfWH_Warehouse_ID_To = New MelriRia.ucFKSelector2
        Me.PanelBackground.SuspendLayout()
        Me.PanelDetail.SuspendLayout()
        CType(Me.GridEX2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelBackground
        '
        Me.PanelBackground.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackground.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackground.Controls.Add(Me.lblStartWH_Warehouse_ID_To)
        Me.PanelBackground.Controls.Add(Me.lblWH_Warehouse_ID_To)
        Me.PanelBackground.Controls.Add(Me.ucfWH_Warehouse_ID_To)
        Me.PanelBackground.Controls.Add(Me.lblStar_ucfHO_OrganizationChart)
        Me.PanelBackground.Controls.Add(Me.btnRemove_GN_Person_GN_Fix_PersonType)
        Me.PanelBackground.Controls.Add(Me.txtGN_Person_GN_Fix_PersonType_RowCode)
        Me.PanelBackground.Controls.Add(Me.txtGN_Person_ID_N)
        Me.PanelBackground.Controls.Add(Me.btnSelect_GN_Person_GN_Fix_PersonType)
        Me.PanelBackground.Controls.Add(Me.ucfHO_OrganizationChart)
        Me.PanelBackground.Controls.Add(Me.LabelX11)
        Me.PanelBackground.Controls.Add(Me.LabelX12)
        Me.PanelBackground.Controls.Add(Me.cboWH_Fix_OutputDocHDestination)
        Me.PanelBackground.Controls.Add(Me.LabelX1)
        Me.PanelBackground.Controls.Add(Me.LabelX9)
        Me.PanelBackground.Controls.Add(Me.cboWH_StockClerk)
        Me.PanelBackground.Controls.Add(Me.LabelX14)
        Me.PanelBackground.Controls.Add(Me.LabelX13)
        Me.PanelBackground.Controls.Add(Me.LabelX8)
        Me.PanelBackground.Controls.Add(Me.LabelX10)
        Me.PanelBackground.Controls.Add(Me.ucfWH_Fix_OutputDocHType)
        Me.PanelBackground.Controls.Add(Me.LabelX3)
        Me.PanelBackground.Controls.Add(Me.LabelX5)
        Me.PanelBackground.Controls.Add(Me.ucfWH_Warehouse)
        Me.PanelBackground.Controls.Add(Me.LabelX6)
        Me.PanelBackground.Controls.Add(Me.LabelX7)
        Me.PanelBackground.Controls.Add(Me.lblTo)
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
        Me.PanelBackground.Controls.Add(Me.ucfGN_Person)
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
        'lblStar_ucfHO_OrganizationChart
        '
        Me.lblStar_ucfHO_OrganizationChart.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblStar_ucfHO_OrganizationChart.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblStar_ucfHO_OrganizationChart.ForeColor = System.Drawing.Color.Maroon
        Me.lblStar_ucfHO_OrganizationChart.Location = New System.Drawing.Point(700, 87)
        Me.lblStar_ucfHO_OrganizationChart.Name = "lblStar_ucfHO_OrganizationChart"
        Me.lblStar_ucfHO_OrganizationChart.Size = New System.Drawing.Size(10, 23)
        Me.lblStar_ucfHO_OrganizationChart.TabIndex = 37
        Me.lblStar_ucfHO_OrganizationChart.Text = "*"
        '
        'btnRemove_GN_Person_GN_Fix_PersonType
        '
        Me.btnRemove_GN_Person_GN_Fix_PersonType.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnRemove_GN_Person_GN_Fix_PersonType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemove_GN_Person_GN_Fix_PersonType.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnRemove_GN_Person_GN_Fix_PersonType.Image = My.Resources.Resources.delete21
        Me.btnRemove_GN_Person_GN_Fix_PersonType.Location = New System.Drawing.Point(639, 114)
        Me.btnRemove_GN_Person_GN_Fix_PersonType.Name = "btnRemove_GN_Person_GN_Fix_PersonType"
        Me.btnRemove_GN_Person_GN_Fix_PersonType.Size = New System.Drawing.Size(27, 23)
        Me.btnRemove_GN_Person_GN_Fix_PersonType.TabIndex = 8
        Me.btnRemove_GN_Person_GN_Fix_PersonType.TabStop = False
        Me.btnRemove_GN_Person_GN_Fix_PersonType.Tooltip = "F2"
        '
        'txtGN_Person_GN_Fix_PersonType_RowCode
        '
        Me.txtGN_Person_GN_Fix_PersonType_RowCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGN_Person_GN_Fix_PersonType_RowCode.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtGN_Person_GN_Fix_PersonType_RowCode.Border.Class = "TextBoxBorder"
        Me.txtGN_Person_GN_Fix_PersonType_RowCode.FocusHighlightEnabled = True
        Me.txtGN_Person_GN_Fix_PersonType_RowCode.Location = New System.Drawing.Point(543, 114)
        Me.txtGN_Person_GN_Fix_PersonType_RowCode.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtGN_Person_GN_Fix_PersonType_RowCode.Name = "txtGN_Person_GN_Fix_PersonType_RowCode"
        Me.txtGN_Person_GN_Fix_PersonType_RowCode.ReadOnly = True
        Me.txtGN_Person_GN_Fix_PersonType_RowCode.Size = New System.Drawing.Size(95, 23)
        Me.txtGN_Person_GN_Fix_PersonType_RowCode.TabIndex = 7
        Me.txtGN_Person_GN_Fix_PersonType_RowCode.TabStop = False
        '
        'txtGN_Person_ID_N
        '
        Me.txtGN_Person_ID_N.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGN_Person_ID_N.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtGN_Person_ID_N.Border.Class = "TextBoxBorder"
        Me.txtGN_Person_ID_N.FocusHighlightEnabled = True
        Me.txtGN_Person_ID_N.Location = New System.Drawing.Point(321, 114)
        Me.txtGN_Person_ID_N.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtGN_Person_ID_N.Name = "txtGN_Person_ID_N"
        Me.txtGN_Person_ID_N.ReadOnly = True
        Me.txtGN_Person_ID_N.Size = New System.Drawing.Size(221, 23)
        Me.txtGN_Person_ID_N.TabIndex = 6
        Me.txtGN_Person_ID_N.TabStop = False
        '
        'btnSelect_GN_Person_GN_Fix_PersonType
        '
        Me.btnSelect_GN_Person_GN_Fix_PersonType.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSelect_GN_Person_GN_Fix_PersonType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelect_GN_Person_GN_Fix_PersonType.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnSelect_GN_Person_GN_Fix_PersonType.Location = New System.Drawing.Point(668, 114)
        Me.btnSelect_GN_Person_GN_Fix_PersonType.Name = "btnSelect_GN_Person_GN_Fix_PersonType"
        Me.btnSelect_GN_Person_GN_Fix_PersonType.Size = New System.Drawing.Size(27, 23)
        Me.btnSelect_GN_Person_GN_Fix_PersonType.TabIndex = 7
        Me.btnSelect_GN_Person_GN_Fix_PersonType.Text = "..."
        Me.btnSelect_GN_Person_GN_Fix_PersonType.Tooltip = "F2"
        '
        'ucfHO_OrganizationChart
        '
        Me.ucfHO_OrganizationChart.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfHO_OrganizationChart.BackColor = System.Drawing.Color.Transparent
        Me.ucfHO_OrganizationChart.ButtonEnabled = True
        Me.ucfHO_OrganizationChart.ConnectionString = ""
        Me.ucfHO_OrganizationChart.FieldCode = "FullRowCode"
        Me.ucfHO_OrganizationChart.FieldCodeCaption = "کد چارت سازمانی"
        Me.ucfHO_OrganizationChart.FieldDesc = "FullRowName"
        Me.ucfHO_OrganizationChart.FieldDescCaption = "نام چارت سازمانی"
        Me.ucfHO_OrganizationChart.FieldId = "RowID"
        Me.ucfHO_OrganizationChart.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfHO_OrganizationChart.ID = -1
        Me.ucfHO_OrganizationChart.Location = New System.Drawing.Point(321, 87)
        Me.ucfHO_OrganizationChart.LostFocusAfterSelect = True
        Me.ucfHO_OrganizationChart.Name = "ucfHO_OrganizationChart"
        Me.ucfHO_OrganizationChart.OrderByField = "RowCodeSort"
        Me.ucfHO_OrganizationChart.OrderByMode = MelriRia.ucFKSelector.OrderByClause.Asc
        Me.ucfHO_OrganizationChart.ReturnCode = ""
        Me.ucfHO_OrganizationChart.ReturnDesc = ""
        Me.ucfHO_OrganizationChart.ReturnId = -1
        Me.ucfHO_OrganizationChart.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfHO_OrganizationChart.Size = New System.Drawing.Size(374, 21)
        Me.ucfHO_OrganizationChart.TabIndex = 4
        Me.ucfHO_OrganizationChart.TableName = "HO_OrganizationChart"
        Me.ucfHO_OrganizationChart.TextCode = Nothing
        Me.ucfHO_OrganizationChart.txtCodeEnabled = True
        Me.ucfHO_OrganizationChart.WhereClause = ""
        '
        'LabelX11
        '
        Me.LabelX11.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX11.Location = New System.Drawing.Point(717, 114)
        Me.LabelX11.Name = "LabelX11"
        Me.LabelX11.Size = New System.Drawing.Size(111, 23)
        Me.LabelX11.TabIndex = 32
        Me.LabelX11.Text = "تحویل گیرنده"
        '
        'LabelX12
        '
        Me.LabelX12.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX12.Location = New System.Drawing.Point(717, 86)
        Me.LabelX12.Name = "LabelX12"
        Me.LabelX12.Size = New System.Drawing.Size(111, 22)
        Me.LabelX12.TabIndex = 30
        Me.LabelX12.Text = "واحد تحویل گیرنده"
        '
        'cboWH_Fix_OutputDocHDestination
        '
        Me.cboWH_Fix_OutputDocHDestination.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboWH_Fix_OutputDocHDestination.DisplayMember = "Text"
        Me.cboWH_Fix_OutputDocHDestination.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboWH_Fix_OutputDocHDestination.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWH_Fix_OutputDocHDestination.ItemHeight = 17
        Me.cboWH_Fix_OutputDocHDestination.Location = New System.Drawing.Point(200, 60)
        Me.cboWH_Fix_OutputDocHDestination.Name = "cboWH_Fix_OutputDocHDestination"
        Me.cboWH_Fix_OutputDocHDestination.Size = New System.Drawing.Size(133, 23)
        Me.cboWH_Fix_OutputDocHDestination.TabIndex = 3
        '
        'LabelX1
        '
        Me.LabelX1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX1.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX1.Location = New System.Drawing.Point(339, 60)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(10, 23)
        Me.LabelX1.TabIndex = 28
        Me.LabelX1.Text = "*"
        '
        'LabelX9
        '
        Me.LabelX9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX9.Location = New System.Drawing.Point(355, 60)
        Me.LabelX9.Name = "LabelX9"
        Me.LabelX9.Size = New System.Drawing.Size(66, 23)
        Me.LabelX9.TabIndex = 27
        Me.LabelX9.Text = "مقصد حواله"
        '
        'cboWH_StockClerk
        '
        Me.cboWH_StockClerk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboWH_StockClerk.DisplayMember = "Text"
        Me.cboWH_StockClerk.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboWH_StockClerk.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWH_StockClerk.ItemHeight = 17
        Me.cboWH_StockClerk.Location = New System.Drawing.Point(491, 31)
        Me.cboWH_StockClerk.Name = "cboWH_StockClerk"
        Me.cboWH_StockClerk.Size = New System.Drawing.Size(204, 23)
        Me.cboWH_StockClerk.TabIndex = 1
        '
        'LabelX14
        '
        Me.LabelX14.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX14.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX14.Location = New System.Drawing.Point(104, 30)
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
        'LabelX8
        '
        Me.LabelX8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX8.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX8.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX8.Location = New System.Drawing.Point(701, 60)
        Me.LabelX8.Name = "LabelX8"
        Me.LabelX8.Size = New System.Drawing.Size(10, 23)
        Me.LabelX8.TabIndex = 7
        Me.LabelX8.Text = "*"
        '
        'LabelX10
        '
        Me.LabelX10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX10.Location = New System.Drawing.Point(717, 60)
        Me.LabelX10.Name = "LabelX10"
        Me.LabelX10.Size = New System.Drawing.Size(111, 21)
        Me.LabelX10.TabIndex = 6
        Me.LabelX10.Text = "نوع حواله"
        '
        'ucfWH_Fix_OutputDocHType
        '
        Me.ucfWH_Fix_OutputDocHType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfWH_Fix_OutputDocHType.BackColor = System.Drawing.Color.Transparent
        Me.ucfWH_Fix_OutputDocHType.ButtonEnabled = True
        Me.ucfWH_Fix_OutputDocHType.ConnectionString = ""
        Me.ucfWH_Fix_OutputDocHType.FieldDesc = "Caption"
        Me.ucfWH_Fix_OutputDocHType.FieldDescCaption = "نوع حواله"
        Me.ucfWH_Fix_OutputDocHType.FieldId = "RowID"
        Me.ucfWH_Fix_OutputDocHType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfWH_Fix_OutputDocHType.ID = -1
        Me.ucfWH_Fix_OutputDocHType.Location = New System.Drawing.Point(427, 60)
        Me.ucfWH_Fix_OutputDocHType.LostFocusAfterSelect = True
        Me.ucfWH_Fix_OutputDocHType.Name = "ucfWH_Fix_OutputDocHType"
        Me.ucfWH_Fix_OutputDocHType.OrderByField = "RowID"
        Me.ucfWH_Fix_OutputDocHType.OrderByMode = MelriRia.ucFKSelector2.OrderByClause.Asc
        Me.ucfWH_Fix_OutputDocHType.ReturnDesc = ""
        Me.ucfWH_Fix_OutputDocHType.ReturnId = -1
        Me.ucfWH_Fix_OutputDocHType.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfWH_Fix_OutputDocHType.Size = New System.Drawing.Size(268, 21)
        Me.ucfWH_Fix_OutputDocHType.TabIndex = 2
        Me.ucfWH_Fix_OutputDocHType.TableName = "WH_Fix_OutputDocHType"
        Me.ucfWH_Fix_OutputDocHType.WhereClause = ""
        '
        'LabelX3
        '
        Me.LabelX3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX3.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX3.Location = New System.Drawing.Point(701, 6)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(10, 23)
        Me.LabelX3.TabIndex = 1
        Me.LabelX3.Text = "*"
        '
        'LabelX5
        '
        Me.LabelX5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX5.Location = New System.Drawing.Point(717, 6)
        Me.LabelX5.Name = "LabelX5"
        Me.LabelX5.Size = New System.Drawing.Size(111, 21)
        Me.LabelX5.TabIndex = 0
        Me.LabelX5.Text = "انبار"
        '
        'ucfWH_Warehouse
        '
        Me.ucfWH_Warehouse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfWH_Warehouse.BackColor = System.Drawing.Color.Transparent
        Me.ucfWH_Warehouse.ButtonEnabled = True
        Me.ucfWH_Warehouse.ConnectionString = ""
        Me.ucfWH_Warehouse.FieldDesc = "RowName"
        Me.ucfWH_Warehouse.FieldDescCaption = "نام انبار"
        Me.ucfWH_Warehouse.FieldId = "RowID"
        Me.ucfWH_Warehouse.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfWH_Warehouse.ID = -1
        Me.ucfWH_Warehouse.Location = New System.Drawing.Point(427, 6)
        Me.ucfWH_Warehouse.LostFocusAfterSelect = True
        Me.ucfWH_Warehouse.Name = "ucfWH_Warehouse"
        Me.ucfWH_Warehouse.OrderByField = "RowName"
        Me.ucfWH_Warehouse.OrderByMode = MelriRia.ucFKSelector2.OrderByClause.Asc
        Me.ucfWH_Warehouse.ReturnDesc = ""
        Me.ucfWH_Warehouse.ReturnId = -1
        Me.ucfWH_Warehouse.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfWH_Warehouse.Size = New System.Drawing.Size(268, 21)
        Me.ucfWH_Warehouse.TabIndex = 0
        Me.ucfWH_Warehouse.TableName = "WH_Warehouse"
        Me.ucfWH_Warehouse.WhereClause = ""
        '
        'LabelX6
        '
        Me.LabelX6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX6.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX6.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX6.Location = New System.Drawing.Point(701, 31)
        Me.LabelX6.Name = "LabelX6"
        Me.LabelX6.Size = New System.Drawing.Size(10, 23)
        Me.LabelX6.TabIndex = 4
        Me.LabelX6.Text = "*"
        '
        'LabelX7
        '
        Me.LabelX7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX7.Location = New System.Drawing.Point(717, 31)
        Me.LabelX7.Name = "LabelX7"
        Me.LabelX7.Size = New System.Drawing.Size(111, 23)
        Me.LabelX7.TabIndex = 3
        Me.LabelX7.Text = "انباردار"
        '
        'lblTo
        '
        Me.lblTo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTo.Location = New System.Drawing.Point(717, 142)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(111, 21)
        Me.lblTo.TabIndex = 12
        Me.lblTo.Text = "تحویل گیرنده"
        '
        'btnNewHeader
        '
        Me.btnNewHeader.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnNewHeader.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnNewHeader.Image = My.Resources.Resources.add21
        Me.btnNewHeader.Location = New System.Drawing.Point(212, 114)
        Me.btnNewHeader.Name = "btnNewHeader"
        Me.btnNewHeader.Size = New System.Drawing.Size(101, 23)
        Me.btnNewHeader.TabIndex = 13
        Me.btnNewHeader.Text = "برگه جدید"
        '
        'btnEditHeader
        '
        Me.btnEditHeader.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnEditHeader.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnEditHeader.Image = My.Resources.Resources.check21
        Me.btnEditHeader.Location = New System.Drawing.Point(212, 140)
        Me.btnEditHeader.Name = "btnEditHeader"
        Me.btnEditHeader.Size = New System.Drawing.Size(101, 23)
        Me.btnEditHeader.TabIndex = 14
        Me.btnEditHeader.Text = "ویرایش برگه"
        '
        'txtDocNo
        '
        '
        '
        '
        Me.txtDocNo.Border.Class = "TextBoxBorder"
        Me.txtDocNo.FocusHighlightEnabled = True
        Me.txtDocNo.Location = New System.Drawing.Point(6, 30)
        Me.txtDocNo.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtDocNo.Name = "txtDocNo"
        Me.txtDocNo.Size = New System.Drawing.Size(92, 23)
        Me.txtDocNo.TabIndex = 12
        Me.txtDocNo.TabStop = False
        '
        'LabelX4
        '
        Me.LabelX4.Location = New System.Drawing.Point(120, 30)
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
        Me.ucFDate.TabIndex = 11
        Me.ucFDate.TabStop = False
        Me.ucFDate.Value = "    /  /"
        '
        'btnExit
        '
        Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnExit.Image = My.Resources.Resources.arrow_left_blue
        Me.btnExit.Location = New System.Drawing.Point(6, 140)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(101, 23)
        Me.btnExit.TabIndex = 16
        Me.btnExit.Text = "خروج"
        Me.btnExit.Tooltip = "Esc"
        '
        'btnSaveHeader
        '
        Me.btnSaveHeader.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveHeader.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnSaveHeader.Image = My.Resources.Resources.disk_blue
        Me.btnSaveHeader.Location = New System.Drawing.Point(109, 140)
        Me.btnSaveHeader.Name = "btnSaveHeader"
        Me.btnSaveHeader.Size = New System.Drawing.Size(101, 23)
        Me.btnSaveHeader.TabIndex = 15
        Me.btnSaveHeader.Text = "ثبت برگه"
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
        Me.txtRowDesc.Location = New System.Drawing.Point(6, 169)
        Me.txtRowDesc.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowDesc.Name = "txtRowDesc"
        Me.txtRowDesc.Size = New System.Drawing.Size(689, 23)
        Me.txtRowDesc.TabIndex = 10
        '
        'LabelX2
        '
        Me.LabelX2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX2.Location = New System.Drawing.Point(717, 169)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(111, 23)
        Me.LabelX2.TabIndex = 14
        Me.LabelX2.Text = "توضیحات"
        '
        'ucfGN_Person
        '
        Me.ucfGN_Person.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfGN_Person.BackColor = System.Drawing.Color.Transparent
        Me.ucfGN_Person.ButtonEnabled = True
        Me.ucfGN_Person.ConnectionString = ""
        Me.ucfGN_Person.FieldCode = "RowCode"
        Me.ucfGN_Person.FieldCodeCaption = "کد شخص/شرکت"
        Me.ucfGN_Person.FieldDesc = "RowName"
        Me.ucfGN_Person.FieldDescCaption = "نام شخص/شرکت"
        Me.ucfGN_Person.FieldId = "RowID"
        Me.ucfGN_Person.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfGN_Person.ID = -1
        Me.ucfGN_Person.Location = New System.Drawing.Point(321, 142)
        Me.ucfGN_Person.LostFocusAfterSelect = True
        Me.ucfGN_Person.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ucfGN_Person.Name = "ucfGN_Person"
        Me.ucfGN_Person.OrderByField = "RowCodeSort"
        Me.ucfGN_Person.OrderByMode = MelriRia.ucFKSelector.OrderByClause.Asc
        Me.ucfGN_Person.ReturnCode = ""
        Me.ucfGN_Person.ReturnDesc = ""
        Me.ucfGN_Person.ReturnId = -1
        Me.ucfGN_Person.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfGN_Person.Size = New System.Drawing.Size(374, 21)
        Me.ucfGN_Person.TabIndex = 9
        Me.ucfGN_Person.TableName = "GN_Person"
        Me.ucfGN_Person.TextCode = Nothing
        Me.ucfGN_Person.txtCodeEnabled = True
        Me.ucfGN_Person.WhereClause = ""
        '
        'PanelDetail
        '
        Me.PanelDetail.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelDetail.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelDetail.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelDetail.Controls.Add(Me.btnViewAutoDocID)
        Me.PanelDetail.Controls.Add(Me.btnRemoveAutoDocID)
        Me.PanelDetail.Controls.Add(Me.txtAutoDocID_Info)
        Me.PanelDetail.Controls.Add(Me.btnSelectAutoDocID)
        Me.PanelDetail.Controls.Add(Me.LabelX21)
        Me.PanelDetail.Controls.Add(Me.btnGN_Appendix)
        Me.PanelDetail.Controls.Add(Me.btnAdd_Batch)
        Me.PanelDetail.Controls.Add(Me.GridEX2)
        Me.PanelDetail.Controls.Add(Me.ProgressBarItem1)
        Me.PanelDetail.Controls.Add(Me.btnAdd)
        Me.PanelDetail.Controls.Add(Me.btnView)
        Me.PanelDetail.Controls.Add(Me.btnDelete)
        Me.PanelDetail.Controls.Add(Me.btnEdit)
        Me.PanelDetail.Controls.Add(Me.GridEX1)
        Me.PanelDetail.Location = New System.Drawing.Point(3, 199)
        Me.PanelDetail.Name = "PanelDetail"
        Me.PanelDetail.Size = New System.Drawing.Size(828, 359)
        Me.PanelDetail.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelDetail.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelDetail.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelDetail.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelDetail.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelDetail.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelDetail.Style.GradientAngle = 90
        Me.PanelDetail.TabIndex = 17
        '
        'btnViewAutoDocID
        '
        Me.btnViewAutoDocID.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnViewAutoDocID.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnViewAutoDocID.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnViewAutoDocID.Image = My.Resources.Resources.view1
        Me.btnViewAutoDocID.Location = New System.Drawing.Point(244, 13)
        Me.btnViewAutoDocID.Name = "btnViewAutoDocID"
        Me.btnViewAutoDocID.Size = New System.Drawing.Size(27, 23)
        Me.btnViewAutoDocID.TabIndex = 8
        Me.btnViewAutoDocID.TabStop = False
        Me.btnViewAutoDocID.Tooltip = "F2"
        '
        'btnRemoveAutoDocID
        '
        Me.btnRemoveAutoDocID.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnRemoveAutoDocID.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemoveAutoDocID.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnRemoveAutoDocID.Image = My.Resources.Resources.delete21
        Me.btnRemoveAutoDocID.Location = New System.Drawing.Point(215, 13)
        Me.btnRemoveAutoDocID.Name = "btnRemoveAutoDocID"
        Me.btnRemoveAutoDocID.Size = New System.Drawing.Size(27, 23)
        Me.btnRemoveAutoDocID.TabIndex = 9
        Me.btnRemoveAutoDocID.TabStop = False
        Me.btnRemoveAutoDocID.Tooltip = "F2"
        '
        'txtAutoDocID_Info
        '
        Me.txtAutoDocID_Info.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAutoDocID_Info.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtAutoDocID_Info.Border.Class = "TextBoxBorder"
        Me.txtAutoDocID_Info.FocusHighlightEnabled = True
        Me.txtAutoDocID_Info.Location = New System.Drawing.Point(3, 13)
        Me.txtAutoDocID_Info.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtAutoDocID_Info.Name = "txtAutoDocID_Info"
        Me.txtAutoDocID_Info.ReadOnly = True
        Me.txtAutoDocID_Info.Size = New System.Drawing.Size(210, 23)
        Me.txtAutoDocID_Info.TabIndex = 55
        Me.txtAutoDocID_Info.TabStop = False
        '
        'btnSelectAutoDocID
        '
        Me.btnSelectAutoDocID.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSelectAutoDocID.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelectAutoDocID.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnSelectAutoDocID.Location = New System.Drawing.Point(273, 13)
        Me.btnSelectAutoDocID.Name = "btnSelectAutoDocID"
        Me.btnSelectAutoDocID.Size = New System.Drawing.Size(27, 23)
        Me.btnSelectAutoDocID.TabIndex = 53
        Me.btnSelectAutoDocID.Text = "..."
        Me.btnSelectAutoDocID.Tooltip = "F2"
        '
        'LabelX21
        '
        Me.LabelX21.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX21.Location = New System.Drawing.Point(306, 13)
        Me.LabelX21.Name = "LabelX21"
        Me.LabelX21.Size = New System.Drawing.Size(70, 23)
        Me.LabelX21.TabIndex = 54
        Me.LabelX21.Text = "برگه مرتبط"
        '
        'btnGN_Appendix
        '
        Me.btnGN_Appendix.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnGN_Appendix.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGN_Appendix.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnGN_Appendix.Image = My.Resources.Resources.paperclip
        Me.btnGN_Appendix.Location = New System.Drawing.Point(623, 4)
        Me.btnGN_Appendix.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnGN_Appendix.Name = "btnGN_Appendix"
        Me.btnGN_Appendix.Size = New System.Drawing.Size(31, 32)
        Me.btnGN_Appendix.TabIndex = 5
        Me.btnGN_Appendix.Tooltip = "مشاهده ضمائم"
        '
        'btnAdd_Batch
        '
        Me.btnAdd_Batch.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAdd_Batch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdd_Batch.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnAdd_Batch.Image = My.Resources.Resources.add
        Me.btnAdd_Batch.Location = New System.Drawing.Point(761, 4)
        Me.btnAdd_Batch.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnAdd_Batch.Name = "btnAdd_Batch"
        Me.btnAdd_Batch.Size = New System.Drawing.Size(31, 32)
        Me.btnAdd_Batch.TabIndex = 1
        Me.btnAdd_Batch.TabStop = False
        Me.btnAdd_Batch.Tooltip = "افزودن اقلام حواله از روی درخواستها"
        '
        'GridEX2
        '
        Me.GridEX2.AllowColumnDrag = False
        Me.GridEX2.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridEX2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridEX2.AutomaticSort = False
        Me.GridEX2.BuiltInTextsData = resources.GetString("GridEX2.BuiltInTextsData")
        Me.GridEX2.CellToolTip = Janus.Windows.GridEX.CellToolTip.OnCellWithSameValue
        GridEX2_DesignTimeLayout.LayoutString = resources.GetString("GridEX2_DesignTimeLayout.LayoutString")
        Me.GridEX2.DesignTimeLayout = GridEX2_DesignTimeLayout
        Me.GridEX2.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.GridEX2.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Solid
        Me.GridEX2.GroupByBoxVisible = False
        Me.GridEX2.GroupMode = Janus.Windows.GridEX.GroupMode.Collapsed
        Me.GridEX2.GroupTotals = Janus.Windows.GridEX.GroupTotals.Always
        Me.GridEX2.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.GridEX2.Location = New System.Drawing.Point(3, 242)
        Me.GridEX2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GridEX2.Name = "GridEX2"
        Me.GridEX2.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.RowIndex
        Me.GridEX2.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX2.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
        Me.GridEX2.Size = New System.Drawing.Size(822, 114)
        Me.GridEX2.TabIndex = 11
        Me.GridEX2.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.ToolbarsControlsGridNavigationBoundButtons
        Me.GridEX2.TableHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX2.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'ProgressBarItem1
        '
        Me.ProgressBarItem1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBarItem1.Location = New System.Drawing.Point(413, 4)
        Me.ProgressBarItem1.Name = "ProgressBarItem1"
        Me.ProgressBarItem1.Size = New System.Drawing.Size(204, 32)
        Me.ProgressBarItem1.TabIndex = 6
        Me.ProgressBarItem1.Text = "ProgressBarX1"
        Me.ProgressBarItem1.Visible = False
        '
        'btnAdd
        '
        Me.btnAdd.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdd.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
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
        Me.btnView.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnView.Image = My.Resources.Resources.view_24
        Me.btnView.Location = New System.Drawing.Point(692, 4)
        Me.btnView.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnView.Name = "btnView"
        Me.btnView.Size = New System.Drawing.Size(31, 32)
        Me.btnView.TabIndex = 3
        Me.btnView.TabStop = False
        Me.btnView.Tooltip = "مشاهده"
        '
        'btnDelete
        '
        Me.btnDelete.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnDelete.Image = My.Resources.Resources.Delete_24
        Me.btnDelete.Location = New System.Drawing.Point(660, 4)
        Me.btnDelete.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(31, 32)
        Me.btnDelete.TabIndex = 4
        Me.btnDelete.TabStop = False
        Me.btnDelete.Tooltip = "حذف"
        '
        'btnEdit
        '
        Me.btnEdit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEdit.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnEdit.Image = My.Resources.Resources.Edit_24
        Me.btnEdit.Location = New System.Drawing.Point(724, 4)
        Me.btnEdit.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(31, 32)
        Me.btnEdit.TabIndex = 2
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
        Me.GridEX1.CellToolTip = Janus.Windows.GridEX.CellToolTip.OnCellWithSameValue
        GridEX1_DesignTimeLayout.LayoutString = resources.GetString("GridEX1_DesignTimeLayout.LayoutString")
        Me.GridEX1.DesignTimeLayout = GridEX1_DesignTimeLayout
        Me.GridEX1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.GridEX1.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Solid
        Me.GridEX1.GroupByBoxVisible = False
        Me.GridEX1.GroupMode = Janus.Windows.GridEX.GroupMode.Collapsed
        Me.GridEX1.GroupRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[True]
        Me.GridEX1.GroupTotals = Janus.Windows.GridEX.GroupTotals.Always
        Me.GridEX1.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.GridEX1.Location = New System.Drawing.Point(3, 40)
        Me.GridEX1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GridEX1.Name = "GridEX1"
        Me.GridEX1.RecordNavigator = True
        Me.GridEX1.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.RowIndex
        Me.GridEX1.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX1.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
        Me.GridEX1.Size = New System.Drawing.Size(822, 198)
        Me.GridEX1.TabIndex = 10
        Me.GridEX1.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.ToolbarsControlsGridNavigationBoundButtons
        Me.GridEX1.TotalRow = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX1.TotalRowFormatStyle.BackColor = System.Drawing.SystemColors.Info
        Me.GridEX1.TotalRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[True]
        Me.GridEX1.TotalRowPosition = Janus.Windows.GridEX.TotalRowPosition.BottomFixed
        Me.GridEX1.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'lblStartWH_Warehouse_ID_To
        '
        Me.lblStartWH_Warehouse_ID_To.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblStartWH_Warehouse_ID_To.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblStartWH_Warehouse_ID_To.ForeColor = System.Drawing.Color.Maroon
        Me.lblStartWH_Warehouse_ID_To.Location = New System.Drawing.Point(216, 86)
        Me.lblStartWH_Warehouse_ID_To.Name = "lblStartWH_Warehouse_ID_To"
        Me.lblStartWH_Warehouse_ID_To.Size = New System.Drawing.Size(10, 23)
        Me.lblStartWH_Warehouse_ID_To.TabIndex = 40
        Me.lblStartWH_Warehouse_ID_To.Text = "*"
        '
        'lblWH_Warehouse_ID_To
        '
        Me.lblWH_Warehouse_ID_To.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblWH_Warehouse_ID_To.Location = New System.Drawing.Point(232, 86)
        Me.lblWH_Warehouse_ID_To.Name = "lblWH_Warehouse_ID_To"
        Me.lblWH_Warehouse_ID_To.Size = New System.Drawing.Size(83, 21)
        Me.lblWH_Warehouse_ID_To.TabIndex = 38
        Me.lblWH_Warehouse_ID_To.Text = "انبار مقصد"
        '
        'ucfWH_Warehouse_ID_To
        '
        Me.ucfWH_Warehouse_ID_To.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfWH_Warehouse_ID_To.BackColor = System.Drawing.Color.Transparent
        Me.ucfWH_Warehouse_ID_To.ButtonEnabled = True
        Me.ucfWH_Warehouse_ID_To.ConnectionString = ""
        Me.ucfWH_Warehouse_ID_To.FieldDesc = "RowName"
        Me.ucfWH_Warehouse_ID_To.FieldDescCaption = "نام انبار"
        Me.ucfWH_Warehouse_ID_To.FieldId = "RowID"
        Me.ucfWH_Warehouse_ID_To.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfWH_Warehouse_ID_To.ID = -1
        Me.ucfWH_Warehouse_ID_To.Location = New System.Drawing.Point(6, 86)
        Me.ucfWH_Warehouse_ID_To.LostFocusAfterSelect = True
        Me.ucfWH_Warehouse_ID_To.Name = "ucfWH_Warehouse_ID_To"
        Me.ucfWH_Warehouse_ID_To.OrderByField = "RowName"
        Me.ucfWH_Warehouse_ID_To.OrderByMode = MelriRia.ucFKSelector2.OrderByClause.Asc
        Me.ucfWH_Warehouse_ID_To.ReturnDesc = ""
        Me.ucfWH_Warehouse_ID_To.ReturnId = -1
        Me.ucfWH_Warehouse_ID_To.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfWH_Warehouse_ID_To.Size = New System.Drawing.Size(204, 21)
        Me.ucfWH_Warehouse_ID_To.TabIndex = 5
        Me.ucfWH_Warehouse_ID_To.TableName = "WH_Warehouse"
        Me.ucfWH_Warehouse_ID_To.WhereClause = ""
        '
        'WH_FrmNewOutputDocH
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(834, 561)
        Me.Controls.Add(Me.PanelBackground)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "WH_FrmNewOutputDocH"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "حواله انبار"
        Me.PanelBackground.ResumeLayout(False)
        Me.PanelDetail.ResumeLayout(False)
        CType(Me.GridEX2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
