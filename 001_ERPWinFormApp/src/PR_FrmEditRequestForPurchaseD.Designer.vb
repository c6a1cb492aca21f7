<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PR_FrmEditRequestForPurchaseD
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PR_FrmEditRequestForPurchaseD))
        Me.PanelBackground = New DevComponents.DotNetBar.PanelEx()
        Me.btnUpdate_QuantityAccepted_Full = New DevComponents.DotNetBar.ButtonX()
        Me.btnUpdate_NotAccepted = New DevComponents.DotNetBar.ButtonX()
        Me.LabelX12 = New DevComponents.DotNetBar.LabelX()
        Me.txtNotAcceptedReason = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtFDate = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtDocNo = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX11 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX10 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX7 = New DevComponents.DotNetBar.LabelX()
        Me.txtHO_OrganizationChart_ID_C = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtHO_OrganizationChart_ID_N = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtWH_StockClerk_ID_N = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX()
        Me.txtWH_Warehouse_ID_N = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.txtQuantityAccepted = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.lblCM_MeasureUnit_ID_N_2 = New DevComponents.DotNetBar.LabelX()
        Me.lblCM_MeasureUnit_ID_N_1 = New DevComponents.DotNetBar.LabelX()
        Me.txtQuantity = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX()
        Me.txtTechnicalNo = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX()
        Me.lblAlarm = New DevComponents.DotNetBar.LabelX()
        Me.txtBarcode = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtCM_Good_ID_N = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX9 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX8 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX6 = New DevComponents.DotNetBar.LabelX()
        Me.btnSaveAndClose = New DevComponents.DotNetBar.ButtonX()
        Me.btnExit = New DevComponents.DotNetBar.ButtonX()
        Me.txtRowDesc = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX()
        Me.PanelBackground.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelBackground
        '
        Me.PanelBackground.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackground.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackground.Controls.Add(Me.btnUpdate_QuantityAccepted_Full)
        Me.PanelBackground.Controls.Add(Me.btnUpdate_NotAccepted)
        Me.PanelBackground.Controls.Add(Me.LabelX12)
        Me.PanelBackground.Controls.Add(Me.txtNotAcceptedReason)
        Me.PanelBackground.Controls.Add(Me.txtFDate)
        Me.PanelBackground.Controls.Add(Me.txtDocNo)
        Me.PanelBackground.Controls.Add(Me.LabelX11)
        Me.PanelBackground.Controls.Add(Me.LabelX10)
        Me.PanelBackground.Controls.Add(Me.LabelX7)
        Me.PanelBackground.Controls.Add(Me.txtHO_OrganizationChart_ID_C)
        Me.PanelBackground.Controls.Add(Me.txtHO_OrganizationChart_ID_N)
        Me.PanelBackground.Controls.Add(Me.txtWH_StockClerk_ID_N)
        Me.PanelBackground.Controls.Add(Me.LabelX5)
        Me.PanelBackground.Controls.Add(Me.txtWH_Warehouse_ID_N)
        Me.PanelBackground.Controls.Add(Me.LabelX1)
        Me.PanelBackground.Controls.Add(Me.txtQuantityAccepted)
        Me.PanelBackground.Controls.Add(Me.lblCM_MeasureUnit_ID_N_2)
        Me.PanelBackground.Controls.Add(Me.lblCM_MeasureUnit_ID_N_1)
        Me.PanelBackground.Controls.Add(Me.txtQuantity)
        Me.PanelBackground.Controls.Add(Me.LabelX4)
        Me.PanelBackground.Controls.Add(Me.txtTechnicalNo)
        Me.PanelBackground.Controls.Add(Me.LabelX3)
        Me.PanelBackground.Controls.Add(Me.lblAlarm)
        Me.PanelBackground.Controls.Add(Me.txtBarcode)
        Me.PanelBackground.Controls.Add(Me.txtCM_Good_ID_N)
        Me.PanelBackground.Controls.Add(Me.LabelX9)
        Me.PanelBackground.Controls.Add(Me.LabelX8)
        Me.PanelBackground.Controls.Add(Me.LabelX6)
        Me.PanelBackground.Controls.Add(Me.btnSaveAndClose)
        Me.PanelBackground.Controls.Add(Me.btnExit)
        Me.PanelBackground.Controls.Add(Me.txtRowDesc)
        Me.PanelBackground.Controls.Add(Me.LabelX2)
        Me.PanelBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackground.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackground.Name = "PanelBackground"
        Me.PanelBackground.Size = New System.Drawing.Size(546, 340)
        Me.PanelBackground.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelBackground.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelBackground.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelBackground.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelBackground.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelBackground.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelBackground.Style.GradientAngle = 90
        Me.PanelBackground.TabIndex = 0
        '
        'btnUpdate_QuantityAccepted_Full
        '
        Me.btnUpdate_QuantityAccepted_Full.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnUpdate_QuantityAccepted_Full.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnUpdate_QuantityAccepted_Full.Image = My.Resources.Resources.check
        Me.btnUpdate_QuantityAccepted_Full.Location = New System.Drawing.Point(13, 252)
        Me.btnUpdate_QuantityAccepted_Full.Name = "btnUpdate_QuantityAccepted_Full"
        Me.btnUpdate_QuantityAccepted_Full.Size = New System.Drawing.Size(101, 23)
        Me.btnUpdate_QuantityAccepted_Full.TabIndex = 14
        Me.btnUpdate_QuantityAccepted_Full.Text = "تایید شد"
        Me.btnUpdate_QuantityAccepted_Full.Tooltip = "Esc"
        '
        'btnUpdate_NotAccepted
        '
        Me.btnUpdate_NotAccepted.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnUpdate_NotAccepted.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnUpdate_NotAccepted.Image = My.Resources.Resources.delete1
        Me.btnUpdate_NotAccepted.Location = New System.Drawing.Point(13, 281)
        Me.btnUpdate_NotAccepted.Name = "btnUpdate_NotAccepted"
        Me.btnUpdate_NotAccepted.Size = New System.Drawing.Size(101, 23)
        Me.btnUpdate_NotAccepted.TabIndex = 16
        Me.btnUpdate_NotAccepted.Text = "تایید نشد"
        Me.btnUpdate_NotAccepted.Tooltip = "Esc"
        '
        'LabelX12
        '
        Me.LabelX12.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX12.Location = New System.Drawing.Point(410, 281)
        Me.LabelX12.Name = "LabelX12"
        Me.LabelX12.Size = New System.Drawing.Size(124, 23)
        Me.LabelX12.TabIndex = 67
        Me.LabelX12.Text = "دلیل عدم تایید"
        '
        'txtNotAcceptedReason
        '
        Me.txtNotAcceptedReason.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNotAcceptedReason.Border.Class = "TextBoxBorder"
        Me.txtNotAcceptedReason.FocusHighlightEnabled = True
        Me.txtNotAcceptedReason.Location = New System.Drawing.Point(120, 281)
        Me.txtNotAcceptedReason.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtNotAcceptedReason.Name = "txtNotAcceptedReason"
        Me.txtNotAcceptedReason.Size = New System.Drawing.Size(271, 23)
        Me.txtNotAcceptedReason.TabIndex = 15
        '
        'txtFDate
        '
        Me.txtFDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFDate.BackColor = System.Drawing.SystemColors.Info
        Me.txtFDate.Border.Class = "TextBoxBorder"
        Me.txtFDate.FocusHighlightEnabled = True
        Me.txtFDate.Location = New System.Drawing.Point(12, 43)
        Me.txtFDate.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtFDate.Name = "txtFDate"
        Me.txtFDate.ReadOnly = True
        Me.txtFDate.Size = New System.Drawing.Size(80, 23)
        Me.txtFDate.TabIndex = 3
        Me.txtFDate.TabStop = False
        '
        'txtDocNo
        '
        Me.txtDocNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDocNo.BackColor = System.Drawing.SystemColors.Info
        Me.txtDocNo.Border.Class = "TextBoxBorder"
        Me.txtDocNo.FocusHighlightEnabled = True
        Me.txtDocNo.Location = New System.Drawing.Point(12, 12)
        Me.txtDocNo.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtDocNo.Name = "txtDocNo"
        Me.txtDocNo.ReadOnly = True
        Me.txtDocNo.Size = New System.Drawing.Size(80, 23)
        Me.txtDocNo.TabIndex = 2
        Me.txtDocNo.TabStop = False
        '
        'LabelX11
        '
        Me.LabelX11.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX11.Location = New System.Drawing.Point(98, 43)
        Me.LabelX11.Name = "LabelX11"
        Me.LabelX11.Size = New System.Drawing.Size(101, 23)
        Me.LabelX11.TabIndex = 63
        Me.LabelX11.Text = "تاریخ درخواست"
        '
        'LabelX10
        '
        Me.LabelX10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX10.Location = New System.Drawing.Point(98, 12)
        Me.LabelX10.Name = "LabelX10"
        Me.LabelX10.Size = New System.Drawing.Size(101, 23)
        Me.LabelX10.TabIndex = 62
        Me.LabelX10.Text = "شماره درخواست"
        '
        'LabelX7
        '
        Me.LabelX7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX7.Location = New System.Drawing.Point(410, 74)
        Me.LabelX7.Name = "LabelX7"
        Me.LabelX7.Size = New System.Drawing.Size(124, 23)
        Me.LabelX7.TabIndex = 61
        Me.LabelX7.Text = "واحد درخواست کننده"
        '
        'txtHO_OrganizationChart_ID_C
        '
        Me.txtHO_OrganizationChart_ID_C.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtHO_OrganizationChart_ID_C.BackColor = System.Drawing.SystemColors.Info
        Me.txtHO_OrganizationChart_ID_C.Border.Class = "TextBoxBorder"
        Me.txtHO_OrganizationChart_ID_C.FocusHighlightEnabled = True
        Me.txtHO_OrganizationChart_ID_C.Location = New System.Drawing.Point(279, 74)
        Me.txtHO_OrganizationChart_ID_C.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtHO_OrganizationChart_ID_C.Name = "txtHO_OrganizationChart_ID_C"
        Me.txtHO_OrganizationChart_ID_C.ReadOnly = True
        Me.txtHO_OrganizationChart_ID_C.Size = New System.Drawing.Size(112, 23)
        Me.txtHO_OrganizationChart_ID_C.TabIndex = 4
        Me.txtHO_OrganizationChart_ID_C.TabStop = False
        '
        'txtHO_OrganizationChart_ID_N
        '
        Me.txtHO_OrganizationChart_ID_N.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtHO_OrganizationChart_ID_N.BackColor = System.Drawing.SystemColors.Info
        Me.txtHO_OrganizationChart_ID_N.Border.Class = "TextBoxBorder"
        Me.txtHO_OrganizationChart_ID_N.FocusHighlightEnabled = True
        Me.txtHO_OrganizationChart_ID_N.Location = New System.Drawing.Point(12, 74)
        Me.txtHO_OrganizationChart_ID_N.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtHO_OrganizationChart_ID_N.Name = "txtHO_OrganizationChart_ID_N"
        Me.txtHO_OrganizationChart_ID_N.ReadOnly = True
        Me.txtHO_OrganizationChart_ID_N.Size = New System.Drawing.Size(266, 23)
        Me.txtHO_OrganizationChart_ID_N.TabIndex = 5
        Me.txtHO_OrganizationChart_ID_N.TabStop = False
        '
        'txtWH_StockClerk_ID_N
        '
        Me.txtWH_StockClerk_ID_N.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtWH_StockClerk_ID_N.BackColor = System.Drawing.SystemColors.Info
        Me.txtWH_StockClerk_ID_N.Border.Class = "TextBoxBorder"
        Me.txtWH_StockClerk_ID_N.FocusHighlightEnabled = True
        Me.txtWH_StockClerk_ID_N.Location = New System.Drawing.Point(205, 43)
        Me.txtWH_StockClerk_ID_N.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtWH_StockClerk_ID_N.Name = "txtWH_StockClerk_ID_N"
        Me.txtWH_StockClerk_ID_N.ReadOnly = True
        Me.txtWH_StockClerk_ID_N.Size = New System.Drawing.Size(186, 23)
        Me.txtWH_StockClerk_ID_N.TabIndex = 1
        Me.txtWH_StockClerk_ID_N.TabStop = False
        '
        'LabelX5
        '
        Me.LabelX5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX5.Location = New System.Drawing.Point(410, 43)
        Me.LabelX5.Name = "LabelX5"
        Me.LabelX5.Size = New System.Drawing.Size(124, 23)
        Me.LabelX5.TabIndex = 57
        Me.LabelX5.Text = "انباردار"
        '
        'txtWH_Warehouse_ID_N
        '
        Me.txtWH_Warehouse_ID_N.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtWH_Warehouse_ID_N.BackColor = System.Drawing.SystemColors.Info
        Me.txtWH_Warehouse_ID_N.Border.Class = "TextBoxBorder"
        Me.txtWH_Warehouse_ID_N.FocusHighlightEnabled = True
        Me.txtWH_Warehouse_ID_N.Location = New System.Drawing.Point(205, 12)
        Me.txtWH_Warehouse_ID_N.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtWH_Warehouse_ID_N.Name = "txtWH_Warehouse_ID_N"
        Me.txtWH_Warehouse_ID_N.ReadOnly = True
        Me.txtWH_Warehouse_ID_N.Size = New System.Drawing.Size(186, 23)
        Me.txtWH_Warehouse_ID_N.TabIndex = 0
        Me.txtWH_Warehouse_ID_N.TabStop = False
        '
        'LabelX1
        '
        Me.LabelX1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX1.Location = New System.Drawing.Point(410, 12)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(124, 23)
        Me.LabelX1.TabIndex = 55
        Me.LabelX1.Text = "انبار درخواست کننده"
        '
        'txtQuantityAccepted
        '
        Me.txtQuantityAccepted.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtQuantityAccepted.Border.Class = "TextBoxBorder"
        Me.txtQuantityAccepted.FocusHighlightEnabled = True
        Me.txtQuantityAccepted.Location = New System.Drawing.Point(279, 190)
        Me.txtQuantityAccepted.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtQuantityAccepted.Name = "txtQuantityAccepted"
        Me.txtQuantityAccepted.Size = New System.Drawing.Size(112, 23)
        Me.txtQuantityAccepted.TabIndex = 10
        Me.txtQuantityAccepted.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblCM_MeasureUnit_ID_N_2
        '
        Me.lblCM_MeasureUnit_ID_N_2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCM_MeasureUnit_ID_N_2.Location = New System.Drawing.Point(13, 190)
        Me.lblCM_MeasureUnit_ID_N_2.Name = "lblCM_MeasureUnit_ID_N_2"
        Me.lblCM_MeasureUnit_ID_N_2.Size = New System.Drawing.Size(260, 23)
        Me.lblCM_MeasureUnit_ID_N_2.TabIndex = 54
        Me.lblCM_MeasureUnit_ID_N_2.Text = "واحد اندازه گیری"
        '
        'lblCM_MeasureUnit_ID_N_1
        '
        Me.lblCM_MeasureUnit_ID_N_1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCM_MeasureUnit_ID_N_1.Location = New System.Drawing.Point(13, 162)
        Me.lblCM_MeasureUnit_ID_N_1.Name = "lblCM_MeasureUnit_ID_N_1"
        Me.lblCM_MeasureUnit_ID_N_1.Size = New System.Drawing.Size(260, 23)
        Me.lblCM_MeasureUnit_ID_N_1.TabIndex = 53
        Me.lblCM_MeasureUnit_ID_N_1.Text = "واحد اندازه گیری"
        '
        'txtQuantity
        '
        Me.txtQuantity.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtQuantity.BackColor = System.Drawing.SystemColors.Info
        Me.txtQuantity.Border.Class = "TextBoxBorder"
        Me.txtQuantity.FocusHighlightEnabled = True
        Me.txtQuantity.Location = New System.Drawing.Point(279, 162)
        Me.txtQuantity.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtQuantity.Name = "txtQuantity"
        Me.txtQuantity.ReadOnly = True
        Me.txtQuantity.Size = New System.Drawing.Size(112, 23)
        Me.txtQuantity.TabIndex = 9
        Me.txtQuantity.TabStop = False
        Me.txtQuantity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LabelX4
        '
        Me.LabelX4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX4.Location = New System.Drawing.Point(410, 162)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Size = New System.Drawing.Size(124, 23)
        Me.LabelX4.TabIndex = 51
        Me.LabelX4.Text = "مقدار درخواستی"
        '
        'txtTechnicalNo
        '
        Me.txtTechnicalNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTechnicalNo.BackColor = System.Drawing.SystemColors.Info
        Me.txtTechnicalNo.Border.Class = "TextBoxBorder"
        Me.txtTechnicalNo.FocusHighlightEnabled = True
        Me.txtTechnicalNo.Location = New System.Drawing.Point(152, 133)
        Me.txtTechnicalNo.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtTechnicalNo.Name = "txtTechnicalNo"
        Me.txtTechnicalNo.ReadOnly = True
        Me.txtTechnicalNo.Size = New System.Drawing.Size(239, 23)
        Me.txtTechnicalNo.TabIndex = 8
        Me.txtTechnicalNo.TabStop = False
        '
        'LabelX3
        '
        Me.LabelX3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX3.Location = New System.Drawing.Point(410, 133)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(124, 23)
        Me.LabelX3.TabIndex = 49
        Me.LabelX3.Text = "شماره فنی"
        '
        'lblAlarm
        '
        Me.lblAlarm.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAlarm.ForeColor = System.Drawing.Color.Maroon
        Me.lblAlarm.Location = New System.Drawing.Point(13, 311)
        Me.lblAlarm.Name = "lblAlarm"
        Me.lblAlarm.Size = New System.Drawing.Size(522, 23)
        Me.lblAlarm.TabIndex = 0
        '
        'txtBarcode
        '
        Me.txtBarcode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBarcode.BackColor = System.Drawing.SystemColors.Info
        Me.txtBarcode.Border.Class = "TextBoxBorder"
        Me.txtBarcode.FocusHighlightEnabled = True
        Me.txtBarcode.Location = New System.Drawing.Point(279, 105)
        Me.txtBarcode.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtBarcode.Name = "txtBarcode"
        Me.txtBarcode.ReadOnly = True
        Me.txtBarcode.Size = New System.Drawing.Size(112, 23)
        Me.txtBarcode.TabIndex = 6
        Me.txtBarcode.TabStop = False
        '
        'txtCM_Good_ID_N
        '
        Me.txtCM_Good_ID_N.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCM_Good_ID_N.BackColor = System.Drawing.SystemColors.Info
        Me.txtCM_Good_ID_N.Border.Class = "TextBoxBorder"
        Me.txtCM_Good_ID_N.FocusHighlightEnabled = True
        Me.txtCM_Good_ID_N.Location = New System.Drawing.Point(12, 105)
        Me.txtCM_Good_ID_N.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtCM_Good_ID_N.Name = "txtCM_Good_ID_N"
        Me.txtCM_Good_ID_N.ReadOnly = True
        Me.txtCM_Good_ID_N.Size = New System.Drawing.Size(266, 23)
        Me.txtCM_Good_ID_N.TabIndex = 7
        Me.txtCM_Good_ID_N.TabStop = False
        '
        'LabelX9
        '
        Me.LabelX9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX9.Location = New System.Drawing.Point(410, 105)
        Me.LabelX9.Name = "LabelX9"
        Me.LabelX9.Size = New System.Drawing.Size(124, 23)
        Me.LabelX9.TabIndex = 38
        Me.LabelX9.Text = "کالا"
        '
        'LabelX8
        '
        Me.LabelX8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX8.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX8.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX8.Location = New System.Drawing.Point(394, 190)
        Me.LabelX8.Name = "LabelX8"
        Me.LabelX8.Size = New System.Drawing.Size(10, 23)
        Me.LabelX8.TabIndex = 35
        Me.LabelX8.Text = "*"
        '
        'LabelX6
        '
        Me.LabelX6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX6.Location = New System.Drawing.Point(410, 190)
        Me.LabelX6.Name = "LabelX6"
        Me.LabelX6.Size = New System.Drawing.Size(124, 23)
        Me.LabelX6.TabIndex = 31
        Me.LabelX6.Text = "مقدار تایید شده"
        '
        'btnSaveAndClose
        '
        Me.btnSaveAndClose.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveAndClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveAndClose.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnSaveAndClose.Image = My.Resources.Resources.disk_blue
        Me.btnSaveAndClose.Location = New System.Drawing.Point(290, 251)
        Me.btnSaveAndClose.Name = "btnSaveAndClose"
        Me.btnSaveAndClose.Size = New System.Drawing.Size(101, 23)
        Me.btnSaveAndClose.TabIndex = 12
        Me.btnSaveAndClose.Text = "ثبت و خروج"
        Me.btnSaveAndClose.Tooltip = "F3"
        '
        'btnExit
        '
        Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnExit.Image = My.Resources.Resources.arrow_left_blue
        Me.btnExit.Location = New System.Drawing.Point(187, 251)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(101, 23)
        Me.btnExit.TabIndex = 13
        Me.btnExit.Text = "خروج"
        Me.btnExit.Tooltip = "Esc"
        '
        'txtRowDesc
        '
        Me.txtRowDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRowDesc.BackColor = System.Drawing.SystemColors.Info
        Me.txtRowDesc.Border.Class = "TextBoxBorder"
        Me.txtRowDesc.FocusHighlightEnabled = True
        Me.txtRowDesc.Location = New System.Drawing.Point(12, 221)
        Me.txtRowDesc.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowDesc.Name = "txtRowDesc"
        Me.txtRowDesc.ReadOnly = True
        Me.txtRowDesc.Size = New System.Drawing.Size(379, 23)
        Me.txtRowDesc.TabIndex = 11
        Me.txtRowDesc.TabStop = False
        '
        'LabelX2
        '
        Me.LabelX2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX2.Location = New System.Drawing.Point(410, 221)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(124, 23)
        Me.LabelX2.TabIndex = 1
        Me.LabelX2.Text = "توضیحات"
        '
        'PR_FrmEditRequestForPurchaseD
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(546, 340)
        Me.Controls.Add(Me.PanelBackground)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "PR_FrmEditRequestForPurchaseD"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "تایید درخواست خرید"
        Me.PanelBackground.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBackground As DevComponents.DotNetBar.PanelEx
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtRowDesc As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnSaveAndClose As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnExit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX8 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX6 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtCM_Good_ID_N As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX9 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtBarcode As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lblAlarm As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblCM_MeasureUnit_ID_N_2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblCM_MeasureUnit_ID_N_1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtQuantity As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtTechnicalNo As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtQuantityAccepted As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtWH_Warehouse_ID_N As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX5 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtHO_OrganizationChart_ID_N As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtWH_StockClerk_ID_N As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtFDate As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtDocNo As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX11 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX10 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX7 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtHO_OrganizationChart_ID_C As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnUpdate_NotAccepted As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX12 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtNotAcceptedReason As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnUpdate_QuantityAccepted_Full As DevComponents.DotNetBar.ButtonX
End Class
