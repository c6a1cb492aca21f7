<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PR_FrmNewRequestForPurchaseH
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PR_FrmNewRequestForPurchaseH))
        Dim GridEX2_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim GridEX1_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Me.PanelBackground = New DevComponents.DotNetBar.PanelEx
        Me.ucfHO_OrganizationChart = New MelriRia.ucFKSelector
        Me.LabelX12 = New DevComponents.DotNetBar.LabelX
        Me.cboWH_StockClerk = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.LabelX14 = New DevComponents.DotNetBar.LabelX
        Me.LabelX13 = New DevComponents.DotNetBar.LabelX
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX
        Me.ucfWH_Warehouse = New MelriRia.ucFKSelector2
        Me.LabelX6 = New DevComponents.DotNetBar.LabelX
        Me.LabelX7 = New DevComponents.DotNetBar.LabelX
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
        Me.PanelDetail = New DevComponents.DotNetBar.PanelEx
        Me.btnDisjunct = New DevComponents.DotNetBar.ButtonX
        Me.btnEdit_Batch = New DevComponents.DotNetBar.ButtonX
        Me.btnAdd_Batch = New DevComponents.DotNetBar.ButtonX
        Me.GridEX2 = New Janus.Windows.GridEX.GridEX
        Me.ProgressBarItem1 = New DevComponents.DotNetBar.Controls.ProgressBarX
        Me.btnAdd = New DevComponents.DotNetBar.ButtonX
        Me.btnView = New DevComponents.DotNetBar.ButtonX
        Me.btnDelete = New DevComponents.DotNetBar.ButtonX
        Me.btnEdit = New DevComponents.DotNetBar.ButtonX
        Me.GridEX1 = New Janus.Windows.GridEX.GridEX
        Me.btnGN_Appendix = New DevComponents.DotNetBar.ButtonX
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
        Me.PanelBackground.Controls.Add(Me.ucfHO_OrganizationChart)
        Me.PanelBackground.Controls.Add(Me.LabelX12)
        Me.PanelBackground.Controls.Add(Me.cboWH_StockClerk)
        Me.PanelBackground.Controls.Add(Me.LabelX14)
        Me.PanelBackground.Controls.Add(Me.LabelX13)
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
        Me.ucfHO_OrganizationChart.Location = New System.Drawing.Point(321, 60)
        Me.ucfHO_OrganizationChart.LostFocusAfterSelect = True
        Me.ucfHO_OrganizationChart.Name = "ucfHO_OrganizationChart"
        Me.ucfHO_OrganizationChart.OrderByField = "RowCodeSort"
        Me.ucfHO_OrganizationChart.OrderByMode = MelriRia.ucFKSelector.OrderByClause.Asc
        Me.ucfHO_OrganizationChart.ReturnCode = ""
        Me.ucfHO_OrganizationChart.ReturnDesc = ""
        Me.ucfHO_OrganizationChart.ReturnId = -1
        Me.ucfHO_OrganizationChart.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfHO_OrganizationChart.Size = New System.Drawing.Size(357, 21)
        Me.ucfHO_OrganizationChart.TabIndex = 4
        Me.ucfHO_OrganizationChart.TableName = "HO_OrganizationChart"
        Me.ucfHO_OrganizationChart.TextCode = Nothing
        Me.ucfHO_OrganizationChart.txtCodeEnabled = True
        Me.ucfHO_OrganizationChart.WhereClause = ""
        '
        'LabelX12
        '
        Me.LabelX12.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX12.Location = New System.Drawing.Point(706, 59)
        Me.LabelX12.Name = "LabelX12"
        Me.LabelX12.Size = New System.Drawing.Size(122, 22)
        Me.LabelX12.TabIndex = 30
        Me.LabelX12.Text = "واحد درخواست کننده"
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
        Me.cboWH_StockClerk.Size = New System.Drawing.Size(187, 23)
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
        Me.LabelX5.Size = New System.Drawing.Size(122, 21)
        Me.LabelX5.TabIndex = 0
        Me.LabelX5.Text = "انبار درخواست کننده"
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
        Me.ucfWH_Warehouse.Size = New System.Drawing.Size(251, 21)
        Me.ucfWH_Warehouse.TabIndex = 0
        Me.ucfWH_Warehouse.TableName = "WH_Warehouse"
        Me.ucfWH_Warehouse.WhereClause = ""
        '
        'LabelX6
        '
        Me.LabelX6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX6.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX6.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX6.Location = New System.Drawing.Point(684, 31)
        Me.LabelX6.Name = "LabelX6"
        Me.LabelX6.Size = New System.Drawing.Size(10, 23)
        Me.LabelX6.TabIndex = 4
        Me.LabelX6.Text = "*"
        '
        'LabelX7
        '
        Me.LabelX7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX7.Location = New System.Drawing.Point(706, 31)
        Me.LabelX7.Name = "LabelX7"
        Me.LabelX7.Size = New System.Drawing.Size(122, 23)
        Me.LabelX7.TabIndex = 3
        Me.LabelX7.Text = "انباردار"
        '
        'btnNewHeader
        '
        Me.btnNewHeader.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnNewHeader.ColorTable = DevComponents.DotNetBar.eButtonColor.Magenta
        Me.btnNewHeader.Image = Global.ERP_WinFormApp.My.Resources.Resources.add21
        Me.btnNewHeader.Location = New System.Drawing.Point(214, 61)
        Me.btnNewHeader.Name = "btnNewHeader"
        Me.btnNewHeader.Size = New System.Drawing.Size(101, 23)
        Me.btnNewHeader.TabIndex = 13
        Me.btnNewHeader.Text = "برگه جدید"
        '
        'btnEditHeader
        '
        Me.btnEditHeader.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnEditHeader.ColorTable = DevComponents.DotNetBar.eButtonColor.Magenta
        Me.btnEditHeader.Image = Global.ERP_WinFormApp.My.Resources.Resources.check21
        Me.btnEditHeader.Location = New System.Drawing.Point(214, 87)
        Me.btnEditHeader.Name = "btnEditHeader"
        Me.btnEditHeader.Size = New System.Drawing.Size(101, 23)
        Me.btnEditHeader.TabIndex = 14
        Me.btnEditHeader.Text = "ویرایش برگه"
        '
        'txtDocNo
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
        Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.Magenta
        Me.btnExit.Image = Global.ERP_WinFormApp.My.Resources.Resources.arrow_left_blue
        Me.btnExit.Location = New System.Drawing.Point(8, 87)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(101, 23)
        Me.btnExit.TabIndex = 16
        Me.btnExit.Text = "خروج"
        Me.btnExit.Tooltip = "Esc"
        '
        'btnSaveHeader
        '
        Me.btnSaveHeader.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveHeader.ColorTable = DevComponents.DotNetBar.eButtonColor.Magenta
        Me.btnSaveHeader.Image = Global.ERP_WinFormApp.My.Resources.Resources.disk_blue
        Me.btnSaveHeader.Location = New System.Drawing.Point(111, 87)
        Me.btnSaveHeader.Name = "btnSaveHeader"
        Me.btnSaveHeader.Size = New System.Drawing.Size(101, 23)
        Me.btnSaveHeader.TabIndex = 15
        Me.btnSaveHeader.Text = "ثبت برگه"
        '
        'txtRowDesc
        '
        Me.txtRowDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRowDesc.Border.Class = "TextBoxBorder"
        Me.txtRowDesc.FocusHighlightEnabled = True
        Me.txtRowDesc.Location = New System.Drawing.Point(321, 87)
        Me.txtRowDesc.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowDesc.Name = "txtRowDesc"
        Me.txtRowDesc.Size = New System.Drawing.Size(357, 23)
        Me.txtRowDesc.TabIndex = 10
        '
        'LabelX2
        '
        Me.LabelX2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX2.Location = New System.Drawing.Point(706, 87)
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
        Me.PanelDetail.Controls.Add(Me.btnDisjunct)
        Me.PanelDetail.Controls.Add(Me.btnEdit_Batch)
        Me.PanelDetail.Controls.Add(Me.btnAdd_Batch)
        Me.PanelDetail.Controls.Add(Me.GridEX2)
        Me.PanelDetail.Controls.Add(Me.ProgressBarItem1)
        Me.PanelDetail.Controls.Add(Me.btnAdd)
        Me.PanelDetail.Controls.Add(Me.btnView)
        Me.PanelDetail.Controls.Add(Me.btnDelete)
        Me.PanelDetail.Controls.Add(Me.btnEdit)
        Me.PanelDetail.Controls.Add(Me.GridEX1)
        Me.PanelDetail.Location = New System.Drawing.Point(3, 114)
        Me.PanelDetail.Name = "PanelDetail"
        Me.PanelDetail.Size = New System.Drawing.Size(828, 444)
        Me.PanelDetail.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelDetail.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelDetail.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelDetail.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelDetail.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelDetail.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelDetail.Style.GradientAngle = 90
        Me.PanelDetail.TabIndex = 17
        '
        'btnDisjunct
        '
        Me.btnDisjunct.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnDisjunct.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDisjunct.ColorTable = DevComponents.DotNetBar.eButtonColor.Magenta
        Me.btnDisjunct.Image = Global.ERP_WinFormApp.My.Resources.Resources.nav_up_left_green1
        Me.btnDisjunct.Location = New System.Drawing.Point(619, 4)
        Me.btnDisjunct.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnDisjunct.Name = "btnDisjunct"
        Me.btnDisjunct.Size = New System.Drawing.Size(31, 32)
        Me.btnDisjunct.TabIndex = 9
        Me.btnDisjunct.TabStop = False
        Me.btnDisjunct.Tooltip = "ارسال کار"
        Me.btnDisjunct.Visible = False
        '
        'btnEdit_Batch
        '
        Me.btnEdit_Batch.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnEdit_Batch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEdit_Batch.ColorTable = DevComponents.DotNetBar.eButtonColor.Magenta
        Me.btnEdit_Batch.Image = Global.ERP_WinFormApp.My.Resources.Resources.check1
        Me.btnEdit_Batch.Location = New System.Drawing.Point(725, 4)
        Me.btnEdit_Batch.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnEdit_Batch.Name = "btnEdit_Batch"
        Me.btnEdit_Batch.Size = New System.Drawing.Size(31, 32)
        Me.btnEdit_Batch.TabIndex = 8
        Me.btnEdit_Batch.TabStop = False
        Me.btnEdit_Batch.Tooltip = "بروز رسانی تاریخ نیاز"
        '
        'btnAdd_Batch
        '
        Me.btnAdd_Batch.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAdd_Batch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdd_Batch.ColorTable = DevComponents.DotNetBar.eButtonColor.Magenta
        Me.btnAdd_Batch.Image = Global.ERP_WinFormApp.My.Resources.Resources.add
        Me.btnAdd_Batch.Location = New System.Drawing.Point(117, 4)
        Me.btnAdd_Batch.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnAdd_Batch.Name = "btnAdd_Batch"
        Me.btnAdd_Batch.Size = New System.Drawing.Size(31, 32)
        Me.btnAdd_Batch.TabIndex = 7
        Me.btnAdd_Batch.TabStop = False
        Me.btnAdd_Batch.Tooltip = "افزودن اقلام حواله از روی درخواستها"
        Me.btnAdd_Batch.Visible = False
        '
        'GridEX2
        '
        Me.GridEX2.AllowColumnDrag = False
        Me.GridEX2.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridEX2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridEX2.AutomaticSort = False
        Me.GridEX2.BuiltInTextsData = resources.GetString("GridEX2.BuiltInTextsData")
        Me.GridEX2.CellToolTip = Janus.Windows.GridEX.CellToolTip.DataBased
        GridEX2_DesignTimeLayout.LayoutString = resources.GetString("GridEX2_DesignTimeLayout.LayoutString")
        Me.GridEX2.DesignTimeLayout = GridEX2_DesignTimeLayout
        Me.GridEX2.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.GridEX2.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Solid
        Me.GridEX2.GroupByBoxVisible = False
        Me.GridEX2.GroupMode = Janus.Windows.GridEX.GroupMode.Collapsed
        Me.GridEX2.GroupTotals = Janus.Windows.GridEX.GroupTotals.Auto
        Me.GridEX2.HideSelection = Janus.Windows.GridEX.HideSelection.HighlightInactive
        Me.GridEX2.Location = New System.Drawing.Point(3, 327)
        Me.GridEX2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GridEX2.Name = "GridEX2"
        Me.GridEX2.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.SerialNumber
        Me.GridEX2.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX2.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
        Me.GridEX2.Size = New System.Drawing.Size(822, 114)
        Me.GridEX2.TabIndex = 6
        Me.GridEX2.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.ControlNavigation
        Me.GridEX2.TableHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX2.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2010
        '
        'ProgressBarItem1
        '
        Me.ProgressBarItem1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBarItem1.Location = New System.Drawing.Point(372, 4)
        Me.ProgressBarItem1.Name = "ProgressBarItem1"
        Me.ProgressBarItem1.Size = New System.Drawing.Size(204, 32)
        Me.ProgressBarItem1.TabIndex = 4
        Me.ProgressBarItem1.Text = "ProgressBarX1"
        Me.ProgressBarItem1.Visible = False
        '
        'btnAdd
        '
        Me.btnAdd.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdd.ColorTable = DevComponents.DotNetBar.eButtonColor.Magenta
        Me.btnAdd.Image = Global.ERP_WinFormApp.My.Resources.Resources.Add_24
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
        Me.btnView.ColorTable = DevComponents.DotNetBar.eButtonColor.Magenta
        Me.btnView.Image = Global.ERP_WinFormApp.My.Resources.Resources.view_24
        Me.btnView.Location = New System.Drawing.Point(688, 4)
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
        Me.btnDelete.ColorTable = DevComponents.DotNetBar.eButtonColor.Magenta
        Me.btnDelete.Image = Global.ERP_WinFormApp.My.Resources.Resources.Delete_24
        Me.btnDelete.Location = New System.Drawing.Point(656, 4)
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
        Me.btnEdit.ColorTable = DevComponents.DotNetBar.eButtonColor.Magenta
        Me.btnEdit.Image = Global.ERP_WinFormApp.My.Resources.Resources.Edit_24
        Me.btnEdit.Location = New System.Drawing.Point(757, 4)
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
        Me.GridEX1.CellToolTip = Janus.Windows.GridEX.CellToolTip.DataBased
        GridEX1_DesignTimeLayout.LayoutString = resources.GetString("GridEX1_DesignTimeLayout.LayoutString")
        Me.GridEX1.DesignTimeLayout = GridEX1_DesignTimeLayout
        Me.GridEX1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.GridEX1.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Solid
        Me.GridEX1.GroupByBoxVisible = False
        Me.GridEX1.GroupMode = Janus.Windows.GridEX.GroupMode.Collapsed
        Me.GridEX1.GroupRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[True]
        Me.GridEX1.GroupTotals = Janus.Windows.GridEX.GroupTotals.Auto
        Me.GridEX1.HideSelection = Janus.Windows.GridEX.HideSelection.HighlightInactive
        Me.GridEX1.Location = New System.Drawing.Point(3, 40)
        Me.GridEX1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GridEX1.Name = "GridEX1"
        Me.GridEX1.RecordNavigator = True
        Me.GridEX1.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.SerialNumber
        Me.GridEX1.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX1.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
        Me.GridEX1.Size = New System.Drawing.Size(822, 283)
        Me.GridEX1.TabIndex = 5
        Me.GridEX1.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.ControlNavigation
        Me.GridEX1.TotalRow = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX1.TotalRowFormatStyle.BackColor = System.Drawing.SystemColors.Info
        Me.GridEX1.TotalRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[True]
        Me.GridEX1.TotalRowPosition = Janus.Windows.GridEX.TotalRowPosition.BottomFixed
        Me.GridEX1.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2010
        '
        'btnGN_Appendix
        '
        Me.btnGN_Appendix.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnGN_Appendix.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGN_Appendix.ColorTable = DevComponents.DotNetBar.eButtonColor.Magenta
        Me.btnGN_Appendix.Image = Global.ERP_WinFormApp.My.Resources.Resources.paperclip
        Me.btnGN_Appendix.Location = New System.Drawing.Point(582, 4)
        Me.btnGN_Appendix.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnGN_Appendix.Name = "btnGN_Appendix"
        Me.btnGN_Appendix.Size = New System.Drawing.Size(31, 32)
        Me.btnGN_Appendix.TabIndex = 16
        Me.btnGN_Appendix.Tooltip = "مشاهده ضمائم"
        '
        'PR_FrmNewRequestForPurchaseH
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(834, 561)
        Me.Controls.Add(Me.PanelBackground)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "PR_FrmNewRequestForPurchaseH"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "درخواست خرید"
        Me.PanelBackground.ResumeLayout(False)
        Me.PanelDetail.ResumeLayout(False)
        CType(Me.GridEX2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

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
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX5 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucfWH_Warehouse As MelriRia.ucFKSelector2
    Friend WithEvents LabelX6 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX7 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX14 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX13 As DevComponents.DotNetBar.LabelX
    Friend WithEvents cboWH_StockClerk As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents ProgressBarItem1 As DevComponents.DotNetBar.Controls.ProgressBarX
    Friend WithEvents GridEX2 As Janus.Windows.GridEX.GridEX
    Friend WithEvents ucfHO_OrganizationChart As MelriRia.ucFKSelector
    Friend WithEvents LabelX12 As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnAdd_Batch As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnEdit_Batch As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnDisjunct As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnGN_Appendix As DevComponents.DotNetBar.ButtonX
End Class
