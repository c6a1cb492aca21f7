<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WH_FrmNewRequestFromWarehouseH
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WH_FrmNewRequestFromWarehouseH))
		Dim GridEX3_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
		Dim GridEX2_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
		Dim GridEX1_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
		Me.PanelBackground = New DevComponents.DotNetBar.PanelEx()
		Me.btnRemove_GN_Person_GN_Fix_PersonType = New DevComponents.DotNetBar.ButtonX()
		Me.txtGN_Person_GN_Fix_PersonType_RowCode = New DevComponents.DotNetBar.Controls.TextBoxX()
		Me.txtGN_Person_ID_N = New DevComponents.DotNetBar.Controls.TextBoxX()
		Me.btnSelect_GN_Person_GN_Fix_PersonType = New DevComponents.DotNetBar.ButtonX()
		Me.ucfHO_OrganizationChart = New MelriRia.ucFKSelector()
		Me.LabelX14 = New DevComponents.DotNetBar.LabelX()
		Me.LabelX13 = New DevComponents.DotNetBar.LabelX()
		Me.LabelX10 = New DevComponents.DotNetBar.LabelX()
		Me.LabelX3 = New DevComponents.DotNetBar.LabelX()
		Me.LabelX5 = New DevComponents.DotNetBar.LabelX()
		Me.ucfWH_Warehouse = New MelriRia.ucFKSelector2()
		Me.LabelX6 = New DevComponents.DotNetBar.LabelX()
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
		Me.GridEX3 = New Janus.Windows.GridEX.GridEX()
		Me.GridEX2 = New Janus.Windows.GridEX.GridEX()
		Me.ProgressBarItem1 = New DevComponents.DotNetBar.Controls.ProgressBarX()
		Me.btnAdd = New DevComponents.DotNetBar.ButtonX()
		Me.btnView = New DevComponents.DotNetBar.ButtonX()
		Me.btnDelete = New DevComponents.DotNetBar.ButtonX()
		Me.btnEdit = New DevComponents.DotNetBar.ButtonX()
		Me.GridEX1 = New Janus.Windows.GridEX.GridEX()
		Me.btnGN_Appendix = New DevComponents.DotNetBar.ButtonX()
		Me.PanelBackground.SuspendLayout
		Me.PanelDetail.SuspendLayout
		CType(Me.GridEX3, System.ComponentModel.ISupportInitialize).BeginInit
		CType(Me.GridEX2, System.ComponentModel.ISupportInitialize).BeginInit
		CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).BeginInit
		Me.SuspendLayout
		'
		'PanelBackground
		'
		Me.PanelBackground.CanvasColor = System.Drawing.SystemColors.Control
		Me.PanelBackground.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
		Me.PanelBackground.Controls.Add(Me.btnRemove_GN_Person_GN_Fix_PersonType)
		Me.PanelBackground.Controls.Add(Me.txtGN_Person_GN_Fix_PersonType_RowCode)
		Me.PanelBackground.Controls.Add(Me.txtGN_Person_ID_N)
		Me.PanelBackground.Controls.Add(Me.btnSelect_GN_Person_GN_Fix_PersonType)
		Me.PanelBackground.Controls.Add(Me.ucfHO_OrganizationChart)
		Me.PanelBackground.Controls.Add(Me.LabelX14)
		Me.PanelBackground.Controls.Add(Me.LabelX13)
		Me.PanelBackground.Controls.Add(Me.LabelX10)
		Me.PanelBackground.Controls.Add(Me.LabelX3)
		Me.PanelBackground.Controls.Add(Me.LabelX5)
		Me.PanelBackground.Controls.Add(Me.ucfWH_Warehouse)
		Me.PanelBackground.Controls.Add(Me.LabelX6)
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
		'btnRemove_GN_Person_GN_Fix_PersonType
		'
		Me.btnRemove_GN_Person_GN_Fix_PersonType.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
		Me.btnRemove_GN_Person_GN_Fix_PersonType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.btnRemove_GN_Person_GN_Fix_PersonType.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
		Me.btnRemove_GN_Person_GN_Fix_PersonType.Image = My.Resources.Resources.delete21
		Me.btnRemove_GN_Person_GN_Fix_PersonType.Location = New System.Drawing.Point(624, 58)
		Me.btnRemove_GN_Person_GN_Fix_PersonType.Name = "btnRemove_GN_Person_GN_Fix_PersonType"
		Me.btnRemove_GN_Person_GN_Fix_PersonType.Size = New System.Drawing.Size(27, 23)
		Me.btnRemove_GN_Person_GN_Fix_PersonType.TabIndex = 8
		Me.btnRemove_GN_Person_GN_Fix_PersonType.TabStop = false
		Me.btnRemove_GN_Person_GN_Fix_PersonType.Tooltip = "F2"
		'
		'txtGN_Person_GN_Fix_PersonType_RowCode
		'
		Me.txtGN_Person_GN_Fix_PersonType_RowCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.txtGN_Person_GN_Fix_PersonType_RowCode.BackColor = System.Drawing.SystemColors.Info
		Me.txtGN_Person_GN_Fix_PersonType_RowCode.Border.Class = "TextBoxBorder"
		Me.txtGN_Person_GN_Fix_PersonType_RowCode.FocusHighlightEnabled = true
		Me.txtGN_Person_GN_Fix_PersonType_RowCode.Location = New System.Drawing.Point(528, 58)
		Me.txtGN_Person_GN_Fix_PersonType_RowCode.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.txtGN_Person_GN_Fix_PersonType_RowCode.Name = "txtGN_Person_GN_Fix_PersonType_RowCode"
		Me.txtGN_Person_GN_Fix_PersonType_RowCode.ReadOnly = true
		Me.txtGN_Person_GN_Fix_PersonType_RowCode.Size = New System.Drawing.Size(95, 23)
		Me.txtGN_Person_GN_Fix_PersonType_RowCode.TabIndex = 9
		Me.txtGN_Person_GN_Fix_PersonType_RowCode.TabStop = false
		'
		'txtGN_Person_ID_N
		'
		Me.txtGN_Person_ID_N.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.txtGN_Person_ID_N.BackColor = System.Drawing.SystemColors.Info
		Me.txtGN_Person_ID_N.Border.Class = "TextBoxBorder"
		Me.txtGN_Person_ID_N.FocusHighlightEnabled = true
		Me.txtGN_Person_ID_N.Location = New System.Drawing.Point(324, 58)
		Me.txtGN_Person_ID_N.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.txtGN_Person_ID_N.Name = "txtGN_Person_ID_N"
		Me.txtGN_Person_ID_N.ReadOnly = true
		Me.txtGN_Person_ID_N.Size = New System.Drawing.Size(203, 23)
		Me.txtGN_Person_ID_N.TabIndex = 10
		Me.txtGN_Person_ID_N.TabStop = false
		'
		'btnSelect_GN_Person_GN_Fix_PersonType
		'
		Me.btnSelect_GN_Person_GN_Fix_PersonType.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
		Me.btnSelect_GN_Person_GN_Fix_PersonType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.btnSelect_GN_Person_GN_Fix_PersonType.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
		Me.btnSelect_GN_Person_GN_Fix_PersonType.Location = New System.Drawing.Point(653, 58)
		Me.btnSelect_GN_Person_GN_Fix_PersonType.Name = "btnSelect_GN_Person_GN_Fix_PersonType"
		Me.btnSelect_GN_Person_GN_Fix_PersonType.Size = New System.Drawing.Size(27, 23)
		Me.btnSelect_GN_Person_GN_Fix_PersonType.TabIndex = 7
		Me.btnSelect_GN_Person_GN_Fix_PersonType.Text = "..."
		Me.btnSelect_GN_Person_GN_Fix_PersonType.Tooltip = "F2"
		'
		'ucfHO_OrganizationChart
		'
		Me.ucfHO_OrganizationChart.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.ucfHO_OrganizationChart.BackColor = System.Drawing.Color.Transparent
		Me.ucfHO_OrganizationChart.ButtonEnabled = true
		Me.ucfHO_OrganizationChart.ConnectionString = ""
		Me.ucfHO_OrganizationChart.FieldCode = "FullRowCode"
		Me.ucfHO_OrganizationChart.FieldCodeCaption = "کد چارت سازمانی"
		Me.ucfHO_OrganizationChart.FieldDesc = "FullRowName"
		Me.ucfHO_OrganizationChart.FieldDescCaption = "نام چارت سازمانی"
		Me.ucfHO_OrganizationChart.FieldId = "RowID"
		Me.ucfHO_OrganizationChart.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178,Byte))
		Me.ucfHO_OrganizationChart.ID = -1R
		Me.ucfHO_OrganizationChart.Location = New System.Drawing.Point(324, 31)
		Me.ucfHO_OrganizationChart.LostFocusAfterSelect = true
		Me.ucfHO_OrganizationChart.Name = "ucfHO_OrganizationChart"
		Me.ucfHO_OrganizationChart.OrderByField = "RowCodeSort"
		Me.ucfHO_OrganizationChart.OrderByMode = MelriRia.ucFKSelector.OrderByClause.Asc
		Me.ucfHO_OrganizationChart.ReturnCode = ""
		Me.ucfHO_OrganizationChart.ReturnDesc = ""
		Me.ucfHO_OrganizationChart.ReturnId = -1R
		Me.ucfHO_OrganizationChart.RightToLeft = System.Windows.Forms.RightToLeft.Yes
		Me.ucfHO_OrganizationChart.Size = New System.Drawing.Size(356, 21)
		Me.ucfHO_OrganizationChart.TabIndex = 5
		Me.ucfHO_OrganizationChart.TableName = "HO_OrganizationChart"
		Me.ucfHO_OrganizationChart.TextCode = Nothing
		Me.ucfHO_OrganizationChart.txtCodeEnabled = true
		Me.ucfHO_OrganizationChart.WhereClause = ""
		'
		'LabelX14
		'
		Me.LabelX14.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178,Byte))
		Me.LabelX14.ForeColor = System.Drawing.Color.Maroon
		Me.LabelX14.Location = New System.Drawing.Point(104, 30)
		Me.LabelX14.Name = "LabelX14"
		Me.LabelX14.Size = New System.Drawing.Size(10, 23)
		Me.LabelX14.TabIndex = 17
		Me.LabelX14.Text = "*"
		'
		'LabelX13
		'
		Me.LabelX13.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178,Byte))
		Me.LabelX13.ForeColor = System.Drawing.Color.Maroon
		Me.LabelX13.Location = New System.Drawing.Point(104, 6)
		Me.LabelX13.Name = "LabelX13"
		Me.LabelX13.Size = New System.Drawing.Size(10, 23)
		Me.LabelX13.TabIndex = 14
		Me.LabelX13.Text = "*"
		'
		'LabelX10
		'
		Me.LabelX10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.LabelX10.Location = New System.Drawing.Point(702, 58)
		Me.LabelX10.Name = "LabelX10"
		Me.LabelX10.Size = New System.Drawing.Size(126, 23)
		Me.LabelX10.TabIndex = 6
		Me.LabelX10.Text = "درخواست کننده"
		'
		'LabelX3
		'
		Me.LabelX3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.LabelX3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178,Byte))
		Me.LabelX3.ForeColor = System.Drawing.Color.Maroon
		Me.LabelX3.Location = New System.Drawing.Point(686, 6)
		Me.LabelX3.Name = "LabelX3"
		Me.LabelX3.Size = New System.Drawing.Size(10, 23)
		Me.LabelX3.TabIndex = 1
		Me.LabelX3.Text = "*"
		'
		'LabelX5
		'
		Me.LabelX5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.LabelX5.Location = New System.Drawing.Point(702, 6)
		Me.LabelX5.Name = "LabelX5"
		Me.LabelX5.Size = New System.Drawing.Size(126, 21)
		Me.LabelX5.TabIndex = 0
		Me.LabelX5.Text = "انبار"
		'
		'ucfWH_Warehouse
		'
		Me.ucfWH_Warehouse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.ucfWH_Warehouse.BackColor = System.Drawing.Color.Transparent
		Me.ucfWH_Warehouse.ButtonEnabled = true
		Me.ucfWH_Warehouse.ConnectionString = ""
		Me.ucfWH_Warehouse.FieldDesc = "RowName"
		Me.ucfWH_Warehouse.FieldDescCaption = "نام انبار"
		Me.ucfWH_Warehouse.FieldId = "RowID"
		Me.ucfWH_Warehouse.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178,Byte))
		Me.ucfWH_Warehouse.ID = -1R
		Me.ucfWH_Warehouse.Location = New System.Drawing.Point(412, 6)
		Me.ucfWH_Warehouse.LostFocusAfterSelect = true
		Me.ucfWH_Warehouse.Name = "ucfWH_Warehouse"
		Me.ucfWH_Warehouse.OrderByField = "RowName"
		Me.ucfWH_Warehouse.OrderByMode = MelriRia.ucFKSelector2.OrderByClause.Asc
		Me.ucfWH_Warehouse.ReturnDesc = ""
		Me.ucfWH_Warehouse.ReturnId = -1R
		Me.ucfWH_Warehouse.RightToLeft = System.Windows.Forms.RightToLeft.Yes
		Me.ucfWH_Warehouse.Size = New System.Drawing.Size(268, 21)
		Me.ucfWH_Warehouse.TabIndex = 2
		Me.ucfWH_Warehouse.TableName = "WH_Warehouse"
		Me.ucfWH_Warehouse.WhereClause = ""
		'
		'LabelX6
		'
		Me.LabelX6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.LabelX6.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178,Byte))
		Me.LabelX6.ForeColor = System.Drawing.Color.Maroon
		Me.LabelX6.Location = New System.Drawing.Point(686, 31)
		Me.LabelX6.Name = "LabelX6"
		Me.LabelX6.Size = New System.Drawing.Size(10, 23)
		Me.LabelX6.TabIndex = 4
		Me.LabelX6.Text = "*"
		'
		'LabelX7
		'
		Me.LabelX7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.LabelX7.Location = New System.Drawing.Point(702, 30)
		Me.LabelX7.Name = "LabelX7"
		Me.LabelX7.Size = New System.Drawing.Size(126, 22)
		Me.LabelX7.TabIndex = 3
		Me.LabelX7.Text = "واحد درخواست کننده"
		'
		'btnNewHeader
		'
		Me.btnNewHeader.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
		Me.btnNewHeader.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
		Me.btnNewHeader.Image = My.Resources.Resources.add21
		Me.btnNewHeader.Location = New System.Drawing.Point(217, 58)
		Me.btnNewHeader.Name = "btnNewHeader"
		Me.btnNewHeader.Size = New System.Drawing.Size(101, 23)
		Me.btnNewHeader.TabIndex = 19
		Me.btnNewHeader.Text = "برگه جدید"
		'
		'btnEditHeader
		'
		Me.btnEditHeader.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
		Me.btnEditHeader.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
		Me.btnEditHeader.Image = My.Resources.Resources.check21
		Me.btnEditHeader.Location = New System.Drawing.Point(217, 84)
		Me.btnEditHeader.Name = "btnEditHeader"
		Me.btnEditHeader.Size = New System.Drawing.Size(101, 23)
		Me.btnEditHeader.TabIndex = 20
		Me.btnEditHeader.Text = "ویرایش برگه"
		'
		'txtDocNo
		'
		Me.txtDocNo.Border.Class = "TextBoxBorder"
		Me.txtDocNo.FocusHighlightEnabled = true
		Me.txtDocNo.Location = New System.Drawing.Point(6, 30)
		Me.txtDocNo.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.txtDocNo.Name = "txtDocNo"
		Me.txtDocNo.Size = New System.Drawing.Size(92, 23)
		Me.txtDocNo.TabIndex = 18
		Me.txtDocNo.TabStop = false
		'
		'LabelX4
		'
		Me.LabelX4.Location = New System.Drawing.Point(120, 30)
		Me.LabelX4.Name = "LabelX4"
		Me.LabelX4.Size = New System.Drawing.Size(74, 23)
		Me.LabelX4.TabIndex = 16
		Me.LabelX4.Text = "شماره برگه"
		'
		'lblucFDate1
		'
		Me.lblucFDate1.Location = New System.Drawing.Point(120, 6)
		Me.lblucFDate1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
		Me.lblucFDate1.Name = "lblucFDate1"
		Me.lblucFDate1.Size = New System.Drawing.Size(74, 21)
		Me.lblucFDate1.TabIndex = 13
		Me.lblucFDate1.Text = "تاریخ"
		'
		'ucFDate
		'
		Me.ucFDate.BackColor = System.Drawing.Color.Transparent
		Me.ucFDate.ButtonEnabled = true
		Me.ucFDate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178,Byte))
		Me.ucFDate.Location = New System.Drawing.Point(6, 6)
		Me.ucFDate.LostFocusAfterSelect = true
		Me.ucFDate.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
		Me.ucFDate.Name = "ucFDate"
		Me.ucFDate.RightToLeft = System.Windows.Forms.RightToLeft.Yes
		Me.ucFDate.Size = New System.Drawing.Size(92, 21)
		Me.ucFDate.TabIndex = 15
		Me.ucFDate.TabStop = false
		Me.ucFDate.Value = "    /  /"
		'
		'btnExit
		'
		Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
		Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
		Me.btnExit.Image = My.Resources.Resources.arrow_left_blue
		Me.btnExit.Location = New System.Drawing.Point(11, 84)
		Me.btnExit.Name = "btnExit"
		Me.btnExit.Size = New System.Drawing.Size(101, 23)
		Me.btnExit.TabIndex = 22
		Me.btnExit.Text = "خروج"
		Me.btnExit.Tooltip = "Esc"
		'
		'btnSaveHeader
		'
		Me.btnSaveHeader.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
		Me.btnSaveHeader.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
		Me.btnSaveHeader.Image = My.Resources.Resources.disk_blue
		Me.btnSaveHeader.Location = New System.Drawing.Point(114, 84)
		Me.btnSaveHeader.Name = "btnSaveHeader"
		Me.btnSaveHeader.Size = New System.Drawing.Size(101, 23)
		Me.btnSaveHeader.TabIndex = 21
		Me.btnSaveHeader.Text = "ثبت برگه"
		'
		'txtRowDesc
		'
		Me.txtRowDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.txtRowDesc.Border.Class = "TextBoxBorder"
		Me.txtRowDesc.FocusHighlightEnabled = true
		Me.txtRowDesc.Location = New System.Drawing.Point(324, 84)
		Me.txtRowDesc.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.txtRowDesc.Name = "txtRowDesc"
		Me.txtRowDesc.Size = New System.Drawing.Size(356, 23)
		Me.txtRowDesc.TabIndex = 12
		'
		'LabelX2
		'
		Me.LabelX2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.LabelX2.Location = New System.Drawing.Point(702, 87)
		Me.LabelX2.Name = "LabelX2"
		Me.LabelX2.Size = New System.Drawing.Size(126, 23)
		Me.LabelX2.TabIndex = 11
		Me.LabelX2.Text = "توضیحات"
		'
		'PanelDetail
		'
		Me.PanelDetail.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.PanelDetail.CanvasColor = System.Drawing.SystemColors.Control
		Me.PanelDetail.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
		Me.PanelDetail.Controls.Add(Me.btnGN_Appendix)
		Me.PanelDetail.Controls.Add(Me.GridEX3)
		Me.PanelDetail.Controls.Add(Me.GridEX2)
		Me.PanelDetail.Controls.Add(Me.ProgressBarItem1)
		Me.PanelDetail.Controls.Add(Me.btnAdd)
		Me.PanelDetail.Controls.Add(Me.btnView)
		Me.PanelDetail.Controls.Add(Me.btnDelete)
		Me.PanelDetail.Controls.Add(Me.btnEdit)
		Me.PanelDetail.Controls.Add(Me.GridEX1)
		Me.PanelDetail.Location = New System.Drawing.Point(3, 113)
		Me.PanelDetail.Name = "PanelDetail"
		Me.PanelDetail.Size = New System.Drawing.Size(828, 445)
		Me.PanelDetail.Style.Alignment = System.Drawing.StringAlignment.Center
		Me.PanelDetail.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
		Me.PanelDetail.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
		Me.PanelDetail.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
		Me.PanelDetail.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
		Me.PanelDetail.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
		Me.PanelDetail.Style.GradientAngle = 90
		Me.PanelDetail.TabIndex = 23
		'
		'GridEX3
		'
		Me.GridEX3.AllowColumnDrag = false
		Me.GridEX3.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
		Me.GridEX3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
		Me.GridEX3.AutomaticSort = false
		Me.GridEX3.BuiltInTextsData = resources.GetString("GridEX3.BuiltInTextsData")
		Me.GridEX3.CellToolTip = Janus.Windows.GridEX.CellToolTip.Show
		GridEX3_DesignTimeLayout.LayoutString = resources.GetString("GridEX3_DesignTimeLayout.LayoutString")
		Me.GridEX3.DesignTimeLayout = GridEX3_DesignTimeLayout
		Me.GridEX3.Font = New System.Drawing.Font("Tahoma", 8.25!)
		Me.GridEX3.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Solid
		Me.GridEX3.GroupByBoxVisible = false
		Me.GridEX3.GroupMode = Janus.Windows.GridEX.GroupMode.Disabled
		Me.GridEX3.GroupTotals = Janus.Windows.GridEX.GroupTotals.Never
		Me.GridEX3.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
		Me.GridEX3.Location = New System.Drawing.Point(3, 328)
		Me.GridEX3.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
		Me.GridEX3.Name = "GridEX3"
		Me.GridEX3.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.CurrentRowIndicator
		Me.GridEX3.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
		Me.GridEX3.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
		Me.GridEX3.Size = New System.Drawing.Size(345, 114)
		Me.GridEX3.TabIndex = 7
		Me.GridEX3.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.ControlToControl
		Me.GridEX3.TableHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
		Me.GridEX3.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
		'
		'GridEX2
		'
		Me.GridEX2.AllowColumnDrag = false
		Me.GridEX2.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
		Me.GridEX2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.GridEX2.AutomaticSort = false
		Me.GridEX2.BuiltInTextsData = resources.GetString("GridEX2.BuiltInTextsData")
		Me.GridEX2.CellToolTip = Janus.Windows.GridEX.CellToolTip.Show
		GridEX2_DesignTimeLayout.LayoutString = resources.GetString("GridEX2_DesignTimeLayout.LayoutString")
		Me.GridEX2.DesignTimeLayout = GridEX2_DesignTimeLayout
		Me.GridEX2.Font = New System.Drawing.Font("Tahoma", 8.25!)
		Me.GridEX2.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Solid
		Me.GridEX2.GroupByBoxVisible = false
		Me.GridEX2.GroupMode = Janus.Windows.GridEX.GroupMode.Disabled
		Me.GridEX2.GroupTotals = Janus.Windows.GridEX.GroupTotals.Never
		Me.GridEX2.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
		Me.GridEX2.Location = New System.Drawing.Point(350, 328)
		Me.GridEX2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
		Me.GridEX2.Name = "GridEX2"
		Me.GridEX2.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.CurrentRowIndicator
		Me.GridEX2.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
		Me.GridEX2.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
		Me.GridEX2.Size = New System.Drawing.Size(475, 114)
		Me.GridEX2.TabIndex = 6
		Me.GridEX2.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.ControlToControl
		Me.GridEX2.TableHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
		Me.GridEX2.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
		'
		'ProgressBarItem1
		'
		Me.ProgressBarItem1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.ProgressBarItem1.Location = New System.Drawing.Point(450, 4)
		Me.ProgressBarItem1.Name = "ProgressBarItem1"
		Me.ProgressBarItem1.Size = New System.Drawing.Size(204, 32)
		Me.ProgressBarItem1.TabIndex = 4
		Me.ProgressBarItem1.Text = "ProgressBarX1"
		Me.ProgressBarItem1.Visible = false
		'
		'btnAdd
		'
		Me.btnAdd.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
		Me.btnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.btnAdd.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
		Me.btnAdd.Image = My.Resources.Resources.Add_24
		Me.btnAdd.Location = New System.Drawing.Point(794, 4)
		Me.btnAdd.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
		Me.btnAdd.Name = "btnAdd"
		Me.btnAdd.Size = New System.Drawing.Size(31, 32)
		Me.btnAdd.TabIndex = 0
		Me.btnAdd.TabStop = false
		Me.btnAdd.Tooltip = "افزودن Insert"
		'
		'btnView
		'
		Me.btnView.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
		Me.btnView.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.btnView.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
		Me.btnView.Image = My.Resources.Resources.view_24
		Me.btnView.Location = New System.Drawing.Point(729, 4)
		Me.btnView.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
		Me.btnView.Name = "btnView"
		Me.btnView.Size = New System.Drawing.Size(31, 32)
		Me.btnView.TabIndex = 2
		Me.btnView.TabStop = false
		Me.btnView.Tooltip = "مشاهده"
		'
		'btnDelete
		'
		Me.btnDelete.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
		Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.btnDelete.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
		Me.btnDelete.Image = My.Resources.Resources.Delete_24
		Me.btnDelete.Location = New System.Drawing.Point(697, 4)
		Me.btnDelete.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
		Me.btnDelete.Name = "btnDelete"
		Me.btnDelete.Size = New System.Drawing.Size(31, 32)
		Me.btnDelete.TabIndex = 3
		Me.btnDelete.TabStop = false
		Me.btnDelete.Tooltip = "حذف"
		'
		'btnEdit
		'
		Me.btnEdit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
		Me.btnEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.btnEdit.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
		Me.btnEdit.Image = My.Resources.Resources.Edit_24
		Me.btnEdit.Location = New System.Drawing.Point(761, 4)
		Me.btnEdit.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
		Me.btnEdit.Name = "btnEdit"
		Me.btnEdit.Size = New System.Drawing.Size(31, 32)
		Me.btnEdit.TabIndex = 1
		Me.btnEdit.TabStop = false
		Me.btnEdit.Tooltip = "ویرایش"
		'
		'GridEX1
		'
		Me.GridEX1.AllowColumnDrag = false
		Me.GridEX1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.GridEX1.AutomaticSort = false
		Me.GridEX1.BuiltInTextsData = resources.GetString("GridEX1.BuiltInTextsData")
		Me.GridEX1.CellToolTip = Janus.Windows.GridEX.CellToolTip.Show
		GridEX1_DesignTimeLayout.LayoutString = resources.GetString("GridEX1_DesignTimeLayout.LayoutString")
		Me.GridEX1.DesignTimeLayout = GridEX1_DesignTimeLayout
		Me.GridEX1.Font = New System.Drawing.Font("Tahoma", 8.25!)
		Me.GridEX1.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Solid
		Me.GridEX1.GroupByBoxVisible = false
		Me.GridEX1.GroupMode = Janus.Windows.GridEX.GroupMode.Disabled
		Me.GridEX1.GroupRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[True]
		Me.GridEX1.GroupTotals = Janus.Windows.GridEX.GroupTotals.Never
		Me.GridEX1.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
		Me.GridEX1.Location = New System.Drawing.Point(3, 40)
		Me.GridEX1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
		Me.GridEX1.Name = "GridEX1"
		Me.GridEX1.RecordNavigator = true
		Me.GridEX1.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.CurrentRowIndicator
		Me.GridEX1.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
		Me.GridEX1.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
		Me.GridEX1.Size = New System.Drawing.Size(822, 284)
		Me.GridEX1.TabIndex = 5
		Me.GridEX1.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.ControlToControl
		Me.GridEX1.TotalRow = Janus.Windows.GridEX.InheritableBoolean.[True]
		Me.GridEX1.TotalRowFormatStyle.BackColor = System.Drawing.SystemColors.Info
		Me.GridEX1.TotalRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[True]
		Me.GridEX1.TotalRowPosition = Janus.Windows.GridEX.TotalRowPosition.BottomFixed
		Me.GridEX1.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
		'
		'btnGN_Appendix
		'
		Me.btnGN_Appendix.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
		Me.btnGN_Appendix.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.btnGN_Appendix.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
		Me.btnGN_Appendix.Image = My.Resources.Resources.paperclip
		Me.btnGN_Appendix.Location = New System.Drawing.Point(660, 4)
		Me.btnGN_Appendix.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
		Me.btnGN_Appendix.Name = "btnGN_Appendix"
		Me.btnGN_Appendix.Size = New System.Drawing.Size(31, 32)
		Me.btnGN_Appendix.TabIndex = 15
		Me.btnGN_Appendix.Tooltip = "مشاهده ضمائم"
		'
		'WH_FrmNewRequestFromWarehouseH
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(7!, 16!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(834, 561)
		Me.Controls.Add(Me.PanelBackground)
		Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178,Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
		Me.KeyPreview = true
		Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.Name = "WH_FrmNewRequestFromWarehouseH"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
		Me.Text = "درخواست کالا از انبار"
		Me.PanelBackground.ResumeLayout(false)
		Me.PanelDetail.ResumeLayout(false)
		CType(Me.GridEX3, System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.GridEX2, System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).EndInit
		Me.ResumeLayout(false)

End Sub
    Friend WithEvents PanelBackground As DevComponents.DotNetBar.PanelEx
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtRowDesc As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnExit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnSaveHeader As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lblucFDate1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucFDate As MelriRia.ucFarsiDate
    Friend WithEvents txtDocNo As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents PanelDetail As DevComponents.DotNetBar.PanelEx
    Friend WithEvents btnEditHeader As DevComponents.DotNetBar.ButtonX
    Friend WithEvents GridEX1 As Janus.Windows.GridEX.GridEX
    Friend WithEvents btnAdd As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnView As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnDelete As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnEdit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnNewHeader As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX10 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX5 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucfWH_Warehouse As MelriRia.ucFKSelector2
    Friend WithEvents LabelX6 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX7 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX14 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX13 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ProgressBarItem1 As DevComponents.DotNetBar.Controls.ProgressBarX
    Friend WithEvents GridEX2 As Janus.Windows.GridEX.GridEX
    Friend WithEvents ucfHO_OrganizationChart As MelriRia.ucFKSelector
    Friend WithEvents btnRemove_GN_Person_GN_Fix_PersonType As DevComponents.DotNetBar.ButtonX
    Friend WithEvents txtGN_Person_GN_Fix_PersonType_RowCode As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtGN_Person_ID_N As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnSelect_GN_Person_GN_Fix_PersonType As DevComponents.DotNetBar.ButtonX
    Friend WithEvents GridEX3 As Janus.Windows.GridEX.GridEX
    Friend WithEvents btnGN_Appendix As DevComponents.DotNetBar.ButtonX
End Class
