<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PR_FrmNewBeforeInvoiceD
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PR_FrmNewBeforeInvoiceD))
        Me.PanelBackground = New DevComponents.DotNetBar.PanelEx()
        Me.LabelX14 = New DevComponents.DotNetBar.LabelX()
        Me.txtPayableTot = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtTaxTot = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.btnTax = New DevComponents.DotNetBar.ButtonX()
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX()
        Me.txtTaxPercent = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX()
        Me.txtDiscountTot = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.btnDiscount = New DevComponents.DotNetBar.ButtonX()
        Me.LabelX18 = New DevComponents.DotNetBar.LabelX()
        Me.txtDiscountPercent = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX()
        Me.lblAlarm = New DevComponents.DotNetBar.LabelX()
        Me.chkCM_MeasureUnit = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.chkCM_GoodTechnicalNoH = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.txtBarcode = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtSearchBarcode = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtTotalPrice = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX12 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX13 = New DevComponents.DotNetBar.LabelX()
        Me.ucmUnitPrice = New MelriRia.ucMoney()
        Me.LabelX10 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX11 = New DevComponents.DotNetBar.LabelX()
        Me.txtCM_Good_ID_N = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.btnSelect_CM_Good = New DevComponents.DotNetBar.ButtonX()
        Me.LabelX7 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX9 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX8 = New DevComponents.DotNetBar.LabelX()
        Me.txtQuantity = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX6 = New DevComponents.DotNetBar.LabelX()
        Me.ucfCM_MeasureUnit = New MelriRia.ucFKSelector2()
        Me.ucfCM_GoodTechnicalNoH = New MelriRia.ucFKSelector2()
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.btnSaveAndClose = New DevComponents.DotNetBar.ButtonX()
        Me.btnExit = New DevComponents.DotNetBar.ButtonX()
        Me.btnSaveAndNew = New DevComponents.DotNetBar.ButtonX()
        Me.txtRowDesc = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX()
        Me.CM_ucGoodBarcodeSearch1 = New ERP_WinFormApp.CM_ucGoodBarcodeSearch()
        Me.PanelBackground.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelBackground
        '
        Me.PanelBackground.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackground.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackground.Controls.Add(Me.LabelX14)
        Me.PanelBackground.Controls.Add(Me.txtPayableTot)
        Me.PanelBackground.Controls.Add(Me.txtTaxTot)
        Me.PanelBackground.Controls.Add(Me.btnTax)
        Me.PanelBackground.Controls.Add(Me.LabelX4)
        Me.PanelBackground.Controls.Add(Me.txtTaxPercent)
        Me.PanelBackground.Controls.Add(Me.LabelX5)
        Me.PanelBackground.Controls.Add(Me.txtDiscountTot)
        Me.PanelBackground.Controls.Add(Me.btnDiscount)
        Me.PanelBackground.Controls.Add(Me.LabelX18)
        Me.PanelBackground.Controls.Add(Me.txtDiscountPercent)
        Me.PanelBackground.Controls.Add(Me.LabelX3)
        Me.PanelBackground.Controls.Add(Me.lblAlarm)
        Me.PanelBackground.Controls.Add(Me.chkCM_MeasureUnit)
        Me.PanelBackground.Controls.Add(Me.chkCM_GoodTechnicalNoH)
        Me.PanelBackground.Controls.Add(Me.txtBarcode)
        Me.PanelBackground.Controls.Add(Me.txtSearchBarcode)
        Me.PanelBackground.Controls.Add(Me.txtTotalPrice)
        Me.PanelBackground.Controls.Add(Me.LabelX12)
        Me.PanelBackground.Controls.Add(Me.LabelX13)
        Me.PanelBackground.Controls.Add(Me.ucmUnitPrice)
        Me.PanelBackground.Controls.Add(Me.LabelX10)
        Me.PanelBackground.Controls.Add(Me.LabelX11)
        Me.PanelBackground.Controls.Add(Me.txtCM_Good_ID_N)
        Me.PanelBackground.Controls.Add(Me.btnSelect_CM_Good)
        Me.PanelBackground.Controls.Add(Me.LabelX7)
        Me.PanelBackground.Controls.Add(Me.LabelX9)
        Me.PanelBackground.Controls.Add(Me.LabelX8)
        Me.PanelBackground.Controls.Add(Me.txtQuantity)
        Me.PanelBackground.Controls.Add(Me.LabelX6)
        Me.PanelBackground.Controls.Add(Me.ucfCM_MeasureUnit)
        Me.PanelBackground.Controls.Add(Me.ucfCM_GoodTechnicalNoH)
        Me.PanelBackground.Controls.Add(Me.LabelX1)
        Me.PanelBackground.Controls.Add(Me.btnSaveAndClose)
        Me.PanelBackground.Controls.Add(Me.btnExit)
        Me.PanelBackground.Controls.Add(Me.btnSaveAndNew)
        Me.PanelBackground.Controls.Add(Me.txtRowDesc)
        Me.PanelBackground.Controls.Add(Me.LabelX2)
        Me.PanelBackground.Controls.Add(Me.CM_ucGoodBarcodeSearch1)
        Me.PanelBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackground.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackground.Name = "PanelBackground"
        Me.PanelBackground.Size = New System.Drawing.Size(521, 387)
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
        Me.LabelX14.Location = New System.Drawing.Point(412, 274)
        Me.LabelX14.Name = "LabelX14"
        Me.LabelX14.Size = New System.Drawing.Size(97, 23)
        Me.LabelX14.TabIndex = 28
        Me.LabelX14.Text = "مبلغ قابل پرداخت"
        '
        'txtPayableTot
        '
        Me.txtPayableTot.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPayableTot.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtPayableTot.Border.Class = "TextBoxBorder"
        Me.txtPayableTot.FocusHighlightEnabled = True
        Me.txtPayableTot.Location = New System.Drawing.Point(251, 274)
        Me.txtPayableTot.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtPayableTot.Name = "txtPayableTot"
        Me.txtPayableTot.ReadOnly = True
        Me.txtPayableTot.Size = New System.Drawing.Size(139, 23)
        Me.txtPayableTot.TabIndex = 29
        Me.txtPayableTot.TabStop = False
        Me.txtPayableTot.Text = "0"
        Me.txtPayableTot.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTaxTot
        '
        Me.txtTaxTot.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTaxTot.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtTaxTot.Border.Class = "TextBoxBorder"
        Me.txtTaxTot.FocusHighlightEnabled = True
        Me.txtTaxTot.Location = New System.Drawing.Point(173, 243)
        Me.txtTaxTot.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtTaxTot.Name = "txtTaxTot"
        Me.txtTaxTot.ReadOnly = True
        Me.txtTaxTot.Size = New System.Drawing.Size(127, 23)
        Me.txtTaxTot.TabIndex = 27
        Me.txtTaxTot.TabStop = False
        Me.txtTaxTot.Text = "0"
        Me.txtTaxTot.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnTax
        '
        Me.btnTax.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTax.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTax.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnTax.Image = Global.ERP_WinFormApp.My.Resources.Resources.percent
        Me.btnTax.Location = New System.Drawing.Point(363, 244)
        Me.btnTax.Name = "btnTax"
        Me.btnTax.Size = New System.Drawing.Size(27, 22)
        Me.btnTax.TabIndex = 25
        Me.btnTax.Tooltip = "F2"
        '
        'LabelX4
        '
        Me.LabelX4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX4.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX4.Location = New System.Drawing.Point(303, 244)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Size = New System.Drawing.Size(15, 23)
        Me.LabelX4.TabIndex = 56
        Me.LabelX4.Text = "%"
        '
        'txtTaxPercent
        '
        Me.txtTaxPercent.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTaxPercent.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtTaxPercent.Border.Class = "TextBoxBorder"
        Me.txtTaxPercent.FocusHighlightEnabled = True
        Me.txtTaxPercent.Location = New System.Drawing.Point(320, 243)
        Me.txtTaxPercent.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtTaxPercent.Name = "txtTaxPercent"
        Me.txtTaxPercent.ReadOnly = True
        Me.txtTaxPercent.Size = New System.Drawing.Size(41, 23)
        Me.txtTaxPercent.TabIndex = 26
        Me.txtTaxPercent.TabStop = False
        Me.txtTaxPercent.Text = "0"
        Me.txtTaxPercent.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LabelX5
        '
        Me.LabelX5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX5.Location = New System.Drawing.Point(412, 244)
        Me.LabelX5.Name = "LabelX5"
        Me.LabelX5.Size = New System.Drawing.Size(97, 23)
        Me.LabelX5.TabIndex = 24
        Me.LabelX5.Text = "مالیات"
        '
        'txtDiscountTot
        '
        Me.txtDiscountTot.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDiscountTot.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtDiscountTot.Border.Class = "TextBoxBorder"
        Me.txtDiscountTot.FocusHighlightEnabled = True
        Me.txtDiscountTot.Location = New System.Drawing.Point(173, 213)
        Me.txtDiscountTot.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtDiscountTot.Name = "txtDiscountTot"
        Me.txtDiscountTot.ReadOnly = True
        Me.txtDiscountTot.Size = New System.Drawing.Size(127, 23)
        Me.txtDiscountTot.TabIndex = 23
        Me.txtDiscountTot.TabStop = False
        Me.txtDiscountTot.Text = "0"
        Me.txtDiscountTot.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnDiscount
        '
        Me.btnDiscount.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnDiscount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDiscount.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnDiscount.Image = Global.ERP_WinFormApp.My.Resources.Resources.percent
        Me.btnDiscount.Location = New System.Drawing.Point(363, 213)
        Me.btnDiscount.Name = "btnDiscount"
        Me.btnDiscount.Size = New System.Drawing.Size(27, 23)
        Me.btnDiscount.TabIndex = 21
        Me.btnDiscount.Tooltip = "F2"
        '
        'LabelX18
        '
        Me.LabelX18.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX18.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX18.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX18.Location = New System.Drawing.Point(303, 213)
        Me.LabelX18.Name = "LabelX18"
        Me.LabelX18.Size = New System.Drawing.Size(15, 23)
        Me.LabelX18.TabIndex = 51
        Me.LabelX18.Text = "%"
        '
        'txtDiscountPercent
        '
        Me.txtDiscountPercent.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDiscountPercent.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtDiscountPercent.Border.Class = "TextBoxBorder"
        Me.txtDiscountPercent.FocusHighlightEnabled = True
        Me.txtDiscountPercent.Location = New System.Drawing.Point(320, 213)
        Me.txtDiscountPercent.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtDiscountPercent.Name = "txtDiscountPercent"
        Me.txtDiscountPercent.ReadOnly = True
        Me.txtDiscountPercent.Size = New System.Drawing.Size(41, 23)
        Me.txtDiscountPercent.TabIndex = 22
        Me.txtDiscountPercent.TabStop = False
        Me.txtDiscountPercent.Text = "0"
        Me.txtDiscountPercent.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LabelX3
        '
        Me.LabelX3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX3.Location = New System.Drawing.Point(412, 213)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(97, 23)
        Me.LabelX3.TabIndex = 20
        Me.LabelX3.Text = "تخفیف"
        '
        'lblAlarm
        '
        Me.lblAlarm.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAlarm.ForeColor = System.Drawing.Color.Maroon
        Me.lblAlarm.Location = New System.Drawing.Point(7, 364)
        Me.lblAlarm.Name = "lblAlarm"
        Me.lblAlarm.Size = New System.Drawing.Size(506, 23)
        Me.lblAlarm.TabIndex = 48
        '
        'chkCM_MeasureUnit
        '
        Me.chkCM_MeasureUnit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkCM_MeasureUnit.Location = New System.Drawing.Point(412, 126)
        Me.chkCM_MeasureUnit.Name = "chkCM_MeasureUnit"
        Me.chkCM_MeasureUnit.Size = New System.Drawing.Size(97, 21)
        Me.chkCM_MeasureUnit.TabIndex = 11
        Me.chkCM_MeasureUnit.TabStop = False
        Me.chkCM_MeasureUnit.Text = "واحد سنجش"
        '
        'chkCM_GoodTechnicalNoH
        '
        Me.chkCM_GoodTechnicalNoH.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkCM_GoodTechnicalNoH.Location = New System.Drawing.Point(412, 69)
        Me.chkCM_GoodTechnicalNoH.Name = "chkCM_GoodTechnicalNoH"
        Me.chkCM_GoodTechnicalNoH.Size = New System.Drawing.Size(97, 21)
        Me.chkCM_GoodTechnicalNoH.TabIndex = 6
        Me.chkCM_GoodTechnicalNoH.TabStop = False
        Me.chkCM_GoodTechnicalNoH.Text = "شماره فنی"
        '
        'txtBarcode
        '
        Me.txtBarcode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBarcode.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtBarcode.Border.Class = "TextBoxBorder"
        Me.txtBarcode.FocusHighlightEnabled = True
        Me.txtBarcode.Location = New System.Drawing.Point(249, 40)
        Me.txtBarcode.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtBarcode.Name = "txtBarcode"
        Me.txtBarcode.ReadOnly = True
        Me.txtBarcode.Size = New System.Drawing.Size(112, 23)
        Me.txtBarcode.TabIndex = 4
        Me.txtBarcode.TabStop = False
        '
        'txtSearchBarcode
        '
        Me.txtSearchBarcode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtSearchBarcode.Border.Class = "TextBoxBorder"
        Me.txtSearchBarcode.Location = New System.Drawing.Point(214, 11)
        Me.txtSearchBarcode.Name = "txtSearchBarcode"
        Me.txtSearchBarcode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSearchBarcode.Size = New System.Drawing.Size(176, 23)
        Me.txtSearchBarcode.TabIndex = 0
        Me.txtSearchBarcode.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtSearchBarcode.WatermarkColor = System.Drawing.Color.LightGray
        Me.txtSearchBarcode.WatermarkFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtSearchBarcode.WatermarkText = "جستجوی بارکد کالا"
        '
        'txtTotalPrice
        '
        Me.txtTotalPrice.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTotalPrice.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtTotalPrice.Border.Class = "TextBoxBorder"
        Me.txtTotalPrice.FocusHighlightEnabled = True
        Me.txtTotalPrice.Location = New System.Drawing.Point(251, 182)
        Me.txtTotalPrice.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtTotalPrice.Name = "txtTotalPrice"
        Me.txtTotalPrice.ReadOnly = True
        Me.txtTotalPrice.Size = New System.Drawing.Size(139, 23)
        Me.txtTotalPrice.TabIndex = 19
        Me.txtTotalPrice.TabStop = False
        Me.txtTotalPrice.Text = "0"
        Me.txtTotalPrice.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LabelX12
        '
        Me.LabelX12.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX12.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX12.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX12.Location = New System.Drawing.Point(396, 181)
        Me.LabelX12.Name = "LabelX12"
        Me.LabelX12.Size = New System.Drawing.Size(10, 23)
        Me.LabelX12.TabIndex = 18
        Me.LabelX12.Text = "*"
        '
        'LabelX13
        '
        Me.LabelX13.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX13.Location = New System.Drawing.Point(412, 182)
        Me.LabelX13.Name = "LabelX13"
        Me.LabelX13.Size = New System.Drawing.Size(97, 23)
        Me.LabelX13.TabIndex = 17
        Me.LabelX13.Text = "جمع مبلغ"
        '
        'ucmUnitPrice
        '
        Me.ucmUnitPrice.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucmUnitPrice.BackColor = System.Drawing.Color.Transparent
        Me.ucmUnitPrice.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucmUnitPrice.Location = New System.Drawing.Point(251, 154)
        Me.ucmUnitPrice.LostFocusAfterSelect = True
        Me.ucmUnitPrice.Name = "ucmUnitPrice"
        Me.ucmUnitPrice.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucmUnitPrice.Size = New System.Drawing.Size(139, 21)
        Me.ucmUnitPrice.TabIndex = 16
        Me.ucmUnitPrice.txtMoneyBackColor = System.Drawing.SystemColors.Window
        Me.ucmUnitPrice.txtMoneyReadOnly = False
        Me.ucmUnitPrice.txtMoneyTabStop = True
        Me.ucmUnitPrice.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'LabelX10
        '
        Me.LabelX10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX10.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX10.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX10.Location = New System.Drawing.Point(396, 154)
        Me.LabelX10.Name = "LabelX10"
        Me.LabelX10.Size = New System.Drawing.Size(10, 23)
        Me.LabelX10.TabIndex = 15
        Me.LabelX10.Text = "*"
        '
        'LabelX11
        '
        Me.LabelX11.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX11.Location = New System.Drawing.Point(412, 154)
        Me.LabelX11.Name = "LabelX11"
        Me.LabelX11.Size = New System.Drawing.Size(97, 21)
        Me.LabelX11.TabIndex = 14
        Me.LabelX11.Text = "بهای واحد"
        '
        'txtCM_Good_ID_N
        '
        Me.txtCM_Good_ID_N.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCM_Good_ID_N.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtCM_Good_ID_N.Border.Class = "TextBoxBorder"
        Me.txtCM_Good_ID_N.FocusHighlightEnabled = True
        Me.txtCM_Good_ID_N.Location = New System.Drawing.Point(9, 40)
        Me.txtCM_Good_ID_N.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtCM_Good_ID_N.Name = "txtCM_Good_ID_N"
        Me.txtCM_Good_ID_N.ReadOnly = True
        Me.txtCM_Good_ID_N.Size = New System.Drawing.Size(239, 23)
        Me.txtCM_Good_ID_N.TabIndex = 5
        Me.txtCM_Good_ID_N.TabStop = False
        '
        'btnSelect_CM_Good
        '
        Me.btnSelect_CM_Good.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSelect_CM_Good.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelect_CM_Good.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnSelect_CM_Good.Location = New System.Drawing.Point(363, 40)
        Me.btnSelect_CM_Good.Name = "btnSelect_CM_Good"
        Me.btnSelect_CM_Good.Size = New System.Drawing.Size(27, 23)
        Me.btnSelect_CM_Good.TabIndex = 3
        Me.btnSelect_CM_Good.Text = "..."
        Me.btnSelect_CM_Good.Tooltip = "F2"
        '
        'LabelX7
        '
        Me.LabelX7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX7.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX7.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX7.Location = New System.Drawing.Point(396, 40)
        Me.LabelX7.Name = "LabelX7"
        Me.LabelX7.Size = New System.Drawing.Size(10, 23)
        Me.LabelX7.TabIndex = 2
        Me.LabelX7.Text = "*"
        '
        'LabelX9
        '
        Me.LabelX9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX9.Location = New System.Drawing.Point(412, 40)
        Me.LabelX9.Name = "LabelX9"
        Me.LabelX9.Size = New System.Drawing.Size(97, 23)
        Me.LabelX9.TabIndex = 1
        Me.LabelX9.Text = "کالا"
        '
        'LabelX8
        '
        Me.LabelX8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX8.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX8.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX8.Location = New System.Drawing.Point(396, 97)
        Me.LabelX8.Name = "LabelX8"
        Me.LabelX8.Size = New System.Drawing.Size(10, 23)
        Me.LabelX8.TabIndex = 9
        Me.LabelX8.Text = "*"
        '
        'txtQuantity
        '
        Me.txtQuantity.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtQuantity.Border.Class = "TextBoxBorder"
        Me.txtQuantity.FocusHighlightEnabled = True
        Me.txtQuantity.Location = New System.Drawing.Point(289, 97)
        Me.txtQuantity.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtQuantity.Name = "txtQuantity"
        Me.txtQuantity.Size = New System.Drawing.Size(101, 23)
        Me.txtQuantity.TabIndex = 10
        Me.txtQuantity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LabelX6
        '
        Me.LabelX6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX6.Location = New System.Drawing.Point(412, 97)
        Me.LabelX6.Name = "LabelX6"
        Me.LabelX6.Size = New System.Drawing.Size(97, 23)
        Me.LabelX6.TabIndex = 8
        Me.LabelX6.Text = "مقدار"
        '
        'ucfCM_MeasureUnit
        '
        Me.ucfCM_MeasureUnit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfCM_MeasureUnit.BackColor = System.Drawing.Color.Transparent
        Me.ucfCM_MeasureUnit.ButtonEnabled = True
        Me.ucfCM_MeasureUnit.ConnectionString = ""
        Me.ucfCM_MeasureUnit.FieldDesc = "RowName"
        Me.ucfCM_MeasureUnit.FieldDescCaption = "نام واحد اندازه گیری"
        Me.ucfCM_MeasureUnit.FieldId = "RowID"
        Me.ucfCM_MeasureUnit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfCM_MeasureUnit.ID = -1
        Me.ucfCM_MeasureUnit.Location = New System.Drawing.Point(122, 127)
        Me.ucfCM_MeasureUnit.LostFocusAfterSelect = True
        Me.ucfCM_MeasureUnit.Name = "ucfCM_MeasureUnit"
        Me.ucfCM_MeasureUnit.OrderByField = "RowName"
        Me.ucfCM_MeasureUnit.OrderByMode = MelriRia.ucFKSelector2.OrderByClause.Asc
        Me.ucfCM_MeasureUnit.ReturnDesc = ""
        Me.ucfCM_MeasureUnit.ReturnId = -1
        Me.ucfCM_MeasureUnit.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfCM_MeasureUnit.Size = New System.Drawing.Size(268, 21)
        Me.ucfCM_MeasureUnit.TabIndex = 13
        Me.ucfCM_MeasureUnit.TableName = "CM_MeasureUnit"
        Me.ucfCM_MeasureUnit.WhereClause = ""
        '
        'ucfCM_GoodTechnicalNoH
        '
        Me.ucfCM_GoodTechnicalNoH.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfCM_GoodTechnicalNoH.BackColor = System.Drawing.Color.Transparent
        Me.ucfCM_GoodTechnicalNoH.ButtonEnabled = True
        Me.ucfCM_GoodTechnicalNoH.ConnectionString = ""
        Me.ucfCM_GoodTechnicalNoH.FieldDesc = "TechnicalNo"
        Me.ucfCM_GoodTechnicalNoH.FieldDescCaption = "شماره فنی"
        Me.ucfCM_GoodTechnicalNoH.FieldId = "RowID"
        Me.ucfCM_GoodTechnicalNoH.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfCM_GoodTechnicalNoH.ID = -1
        Me.ucfCM_GoodTechnicalNoH.Location = New System.Drawing.Point(122, 69)
        Me.ucfCM_GoodTechnicalNoH.LostFocusAfterSelect = True
        Me.ucfCM_GoodTechnicalNoH.Name = "ucfCM_GoodTechnicalNoH"
        Me.ucfCM_GoodTechnicalNoH.OrderByField = "RowID"
        Me.ucfCM_GoodTechnicalNoH.OrderByMode = MelriRia.ucFKSelector2.OrderByClause.Asc
        Me.ucfCM_GoodTechnicalNoH.ReturnDesc = ""
        Me.ucfCM_GoodTechnicalNoH.ReturnId = -1
        Me.ucfCM_GoodTechnicalNoH.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfCM_GoodTechnicalNoH.Size = New System.Drawing.Size(268, 21)
        Me.ucfCM_GoodTechnicalNoH.TabIndex = 7
        Me.ucfCM_GoodTechnicalNoH.TableName = "CM_GoodTechnicalNoH"
        Me.ucfCM_GoodTechnicalNoH.WhereClause = ""
        '
        'LabelX1
        '
        Me.LabelX1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX1.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX1.Location = New System.Drawing.Point(396, 127)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(10, 23)
        Me.LabelX1.TabIndex = 12
        Me.LabelX1.Text = "*"
        '
        'btnSaveAndClose
        '
        Me.btnSaveAndClose.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveAndClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveAndClose.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnSaveAndClose.Image = Global.ERP_WinFormApp.My.Resources.Resources.disk_blue
        Me.btnSaveAndClose.Location = New System.Drawing.Point(186, 335)
        Me.btnSaveAndClose.Name = "btnSaveAndClose"
        Me.btnSaveAndClose.Size = New System.Drawing.Size(101, 23)
        Me.btnSaveAndClose.TabIndex = 33
        Me.btnSaveAndClose.Text = "ثبت و خروج"
        Me.btnSaveAndClose.Tooltip = "F3"
        '
        'btnExit
        '
        Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnExit.Image = Global.ERP_WinFormApp.My.Resources.Resources.arrow_left_blue
        Me.btnExit.Location = New System.Drawing.Point(83, 335)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(101, 23)
        Me.btnExit.TabIndex = 34
        Me.btnExit.Text = "خروج"
        Me.btnExit.Tooltip = "Esc"
        '
        'btnSaveAndNew
        '
        Me.btnSaveAndNew.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveAndNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveAndNew.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnSaveAndNew.Image = Global.ERP_WinFormApp.My.Resources.Resources.disk_blue
        Me.btnSaveAndNew.Location = New System.Drawing.Point(289, 335)
        Me.btnSaveAndNew.Name = "btnSaveAndNew"
        Me.btnSaveAndNew.Size = New System.Drawing.Size(101, 23)
        Me.btnSaveAndNew.TabIndex = 32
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
        Me.txtRowDesc.Location = New System.Drawing.Point(12, 305)
        Me.txtRowDesc.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowDesc.Name = "txtRowDesc"
        Me.txtRowDesc.Size = New System.Drawing.Size(378, 23)
        Me.txtRowDesc.TabIndex = 31
        '
        'LabelX2
        '
        Me.LabelX2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX2.Location = New System.Drawing.Point(423, 305)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(86, 23)
        Me.LabelX2.TabIndex = 30
        Me.LabelX2.Text = "توضیحات"
        '
        'CM_ucGoodBarcodeSearch1
        '
        Me.CM_ucGoodBarcodeSearch1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CM_ucGoodBarcodeSearch1.BackColor = System.Drawing.Color.Transparent
        Me.CM_ucGoodBarcodeSearch1.CanPurchase = ERP_Common.Enums.BolThreeState.True
        Me.CM_ucGoodBarcodeSearch1.CanSale = ERP_Common.Enums.BolThreeState.Undefined
        Me.CM_ucGoodBarcodeSearch1.CM_Good_ID = -1
        Me.CM_ucGoodBarcodeSearch1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.CM_ucGoodBarcodeSearch1.IsActive = ERP_Common.Enums.IsActive.Undefined
        Me.CM_ucGoodBarcodeSearch1.Location = New System.Drawing.Point(7, 36)
        Me.CM_ucGoodBarcodeSearch1.Name = "CM_ucGoodBarcodeSearch1"
        Me.CM_ucGoodBarcodeSearch1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.CM_ucGoodBarcodeSearch1.RowName = ""
        Me.CM_ucGoodBarcodeSearch1.Size = New System.Drawing.Size(506, 210)
        Me.CM_ucGoodBarcodeSearch1.TabIndex = 35
        Me.CM_ucGoodBarcodeSearch1.TextBoxSearch = Me.txtSearchBarcode
        Me.CM_ucGoodBarcodeSearch1.TextRowName = Me.txtCM_Good_ID_N
        Me.CM_ucGoodBarcodeSearch1.Visible = False
        '
        'PR_FrmNewBeforeInvoiceD
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(521, 387)
        Me.Controls.Add(Me.PanelBackground)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "PR_FrmNewBeforeInvoiceD"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "اقلام پیش فاکتور خرید"
        Me.PanelBackground.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBackground As DevComponents.DotNetBar.PanelEx
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtRowDesc As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnSaveAndClose As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnExit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnSaveAndNew As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucfCM_GoodTechnicalNoH As MelriRia.ucFKSelector2
    Friend WithEvents LabelX8 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtQuantity As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX6 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucfCM_MeasureUnit As MelriRia.ucFKSelector2
    Friend WithEvents txtCM_Good_ID_N As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnSelect_CM_Good As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX7 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX9 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtTotalPrice As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX12 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX13 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucmUnitPrice As MelriRia.ucMoney
    Friend WithEvents LabelX10 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX11 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtSearchBarcode As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents CM_ucGoodBarcodeSearch1 As CM_ucGoodBarcodeSearch
    Friend WithEvents txtBarcode As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents chkCM_MeasureUnit As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents chkCM_GoodTechnicalNoH As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents lblAlarm As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtDiscountPercent As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX18 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX14 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtPayableTot As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtTaxTot As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnTax As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtTaxPercent As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX5 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtDiscountTot As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnDiscount As DevComponents.DotNetBar.ButtonX
End Class
