<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BN_FrmEditAccountTransaction_1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BN_FrmEditAccountTransaction_1))
        Me.PanelBackground = New DevComponents.DotNetBar.PanelEx()
        Me.LabelX23 = New DevComponents.DotNetBar.LabelX()
        Me.PanelEx1 = New DevComponents.DotNetBar.PanelEx()
        Me.lblBN_AccountOwner_Count = New DevComponents.DotNetBar.LabelX()
        Me.lblPayToWage2_Horof = New DevComponents.DotNetBar.LabelX()
        Me.lblPayToWage1_Horof = New DevComponents.DotNetBar.LabelX()
        Me.LabelX30 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX31 = New DevComponents.DotNetBar.LabelX()
        Me.txtPayToWage2 = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX28 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX29 = New DevComponents.DotNetBar.LabelX()
        Me.txtPayToWage1 = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX26 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX27 = New DevComponents.DotNetBar.LabelX()
        Me.txtPayToNo = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.maskPayToFDate = New System.Windows.Forms.MaskedTextBox()
        Me.LabelX24 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX25 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX17 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX18 = New DevComponents.DotNetBar.LabelX()
        Me.lblOutPrice_Horof = New DevComponents.DotNetBar.LabelX()
        Me.txtPayToAccountNo = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX19 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX20 = New DevComponents.DotNetBar.LabelX()
        Me.txtPayToPersonName = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX21 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX22 = New DevComponents.DotNetBar.LabelX()
        Me.cboBN_AccountOwner = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.LabelX13 = New DevComponents.DotNetBar.LabelX()
        Me.txtPayToBranch = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX11 = New DevComponents.DotNetBar.LabelX()
        Me.txtTR_Coffer_ID_N = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.lblLegalAccActivityPlace_Star = New DevComponents.DotNetBar.LabelX()
        Me.txtOutPrice = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX10 = New DevComponents.DotNetBar.LabelX()
        Me.lblLegalAccActivityPlace = New DevComponents.DotNetBar.LabelX()
        Me.txtPayToBank = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtAccountNo = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.lblTR_BankAccount_Star = New DevComponents.DotNetBar.LabelX()
        Me.lblTR_BankAccount = New DevComponents.DotNetBar.LabelX()
        Me.ucfTR_BankAccount = New MelriRia.ucFKSelector2()
        Me.optFromBankAccount = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.optFromCoffer = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX()
        Me.btnSaveAndClose = New DevComponents.DotNetBar.ButtonX()
        Me.btnExit = New DevComponents.DotNetBar.ButtonX()
        Me.cboPayToWage1Type = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.cboPayToWage2Type = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.ComboItem1 = New DevComponents.Editors.ComboItem()
        Me.ComboItem2 = New DevComponents.Editors.ComboItem()
        Me.ComboItem3 = New DevComponents.Editors.ComboItem()
        Me.ComboItem4 = New DevComponents.Editors.ComboItem()
        Me.ComboItem5 = New DevComponents.Editors.ComboItem()
        Me.ComboItem6 = New DevComponents.Editors.ComboItem()
        Me.PanelBackground.SuspendLayout()
        Me.PanelEx1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelBackground
        '
        Me.PanelBackground.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackground.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackground.Controls.Add(Me.LabelX23)
        Me.PanelBackground.Controls.Add(Me.PanelEx1)
        Me.PanelBackground.Controls.Add(Me.lblTR_BankAccount_Star)
        Me.PanelBackground.Controls.Add(Me.lblTR_BankAccount)
        Me.PanelBackground.Controls.Add(Me.ucfTR_BankAccount)
        Me.PanelBackground.Controls.Add(Me.optFromBankAccount)
        Me.PanelBackground.Controls.Add(Me.optFromCoffer)
        Me.PanelBackground.Controls.Add(Me.LabelX5)
        Me.PanelBackground.Controls.Add(Me.btnSaveAndClose)
        Me.PanelBackground.Controls.Add(Me.btnExit)
        Me.PanelBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackground.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackground.Name = "PanelBackground"
        Me.PanelBackground.Size = New System.Drawing.Size(657, 382)
        '
        '
        '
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
        Me.LabelX23.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX23.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX23.Location = New System.Drawing.Point(482, 14)
        Me.LabelX23.Name = "LabelX23"
        Me.LabelX23.Size = New System.Drawing.Size(10, 21)
        Me.LabelX23.TabIndex = 86
        Me.LabelX23.Text = "*"
        '
        'PanelEx1
        '
        Me.PanelEx1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelEx1.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelEx1.Controls.Add(Me.cboPayToWage2Type)
        Me.PanelEx1.Controls.Add(Me.cboPayToWage1Type)
        Me.PanelEx1.Controls.Add(Me.lblBN_AccountOwner_Count)
        Me.PanelEx1.Controls.Add(Me.lblPayToWage2_Horof)
        Me.PanelEx1.Controls.Add(Me.lblPayToWage1_Horof)
        Me.PanelEx1.Controls.Add(Me.LabelX30)
        Me.PanelEx1.Controls.Add(Me.LabelX31)
        Me.PanelEx1.Controls.Add(Me.txtPayToWage2)
        Me.PanelEx1.Controls.Add(Me.LabelX28)
        Me.PanelEx1.Controls.Add(Me.LabelX29)
        Me.PanelEx1.Controls.Add(Me.txtPayToWage1)
        Me.PanelEx1.Controls.Add(Me.LabelX26)
        Me.PanelEx1.Controls.Add(Me.LabelX27)
        Me.PanelEx1.Controls.Add(Me.txtPayToNo)
        Me.PanelEx1.Controls.Add(Me.maskPayToFDate)
        Me.PanelEx1.Controls.Add(Me.LabelX24)
        Me.PanelEx1.Controls.Add(Me.LabelX25)
        Me.PanelEx1.Controls.Add(Me.LabelX17)
        Me.PanelEx1.Controls.Add(Me.LabelX18)
        Me.PanelEx1.Controls.Add(Me.lblOutPrice_Horof)
        Me.PanelEx1.Controls.Add(Me.txtPayToAccountNo)
        Me.PanelEx1.Controls.Add(Me.LabelX19)
        Me.PanelEx1.Controls.Add(Me.LabelX20)
        Me.PanelEx1.Controls.Add(Me.txtPayToPersonName)
        Me.PanelEx1.Controls.Add(Me.LabelX21)
        Me.PanelEx1.Controls.Add(Me.LabelX22)
        Me.PanelEx1.Controls.Add(Me.cboBN_AccountOwner)
        Me.PanelEx1.Controls.Add(Me.LabelX13)
        Me.PanelEx1.Controls.Add(Me.txtPayToBranch)
        Me.PanelEx1.Controls.Add(Me.LabelX11)
        Me.PanelEx1.Controls.Add(Me.txtTR_Coffer_ID_N)
        Me.PanelEx1.Controls.Add(Me.lblLegalAccActivityPlace_Star)
        Me.PanelEx1.Controls.Add(Me.txtOutPrice)
        Me.PanelEx1.Controls.Add(Me.LabelX10)
        Me.PanelEx1.Controls.Add(Me.lblLegalAccActivityPlace)
        Me.PanelEx1.Controls.Add(Me.txtPayToBank)
        Me.PanelEx1.Controls.Add(Me.txtAccountNo)
        Me.PanelEx1.Controls.Add(Me.LabelX1)
        Me.PanelEx1.Location = New System.Drawing.Point(3, 68)
        Me.PanelEx1.Name = "PanelEx1"
        Me.PanelEx1.Size = New System.Drawing.Size(651, 278)
        '
        '
        '
        Me.PanelEx1.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx1.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx1.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx1.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx1.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx1.Style.GradientAngle = 90
        Me.PanelEx1.TabIndex = 3
        '
        'lblBN_AccountOwner_Count
        '
        Me.lblBN_AccountOwner_Count.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblBN_AccountOwner_Count.ForeColor = System.Drawing.Color.Maroon
        Me.lblBN_AccountOwner_Count.Location = New System.Drawing.Point(155, 40)
        Me.lblBN_AccountOwner_Count.Name = "lblBN_AccountOwner_Count"
        Me.lblBN_AccountOwner_Count.Size = New System.Drawing.Size(24, 23)
        Me.lblBN_AccountOwner_Count.TabIndex = 99
        Me.lblBN_AccountOwner_Count.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'lblPayToWage2_Horof
        '
        Me.lblPayToWage2_Horof.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPayToWage2_Horof.Location = New System.Drawing.Point(9, 245)
        Me.lblPayToWage2_Horof.Name = "lblPayToWage2_Horof"
        Me.lblPayToWage2_Horof.Size = New System.Drawing.Size(186, 23)
        Me.lblPayToWage2_Horof.TabIndex = 98
        '
        'lblPayToWage1_Horof
        '
        Me.lblPayToWage1_Horof.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPayToWage1_Horof.Location = New System.Drawing.Point(9, 216)
        Me.lblPayToWage1_Horof.Name = "lblPayToWage1_Horof"
        Me.lblPayToWage1_Horof.Size = New System.Drawing.Size(186, 23)
        Me.lblPayToWage1_Horof.TabIndex = 97
        '
        'LabelX30
        '
        Me.LabelX30.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX30.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX30.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX30.Location = New System.Drawing.Point(479, 245)
        Me.LabelX30.Name = "LabelX30"
        Me.LabelX30.Size = New System.Drawing.Size(10, 23)
        Me.LabelX30.TabIndex = 96
        Me.LabelX30.Text = "*"
        '
        'LabelX31
        '
        Me.LabelX31.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX31.Location = New System.Drawing.Point(495, 245)
        Me.LabelX31.Name = "LabelX31"
        Me.LabelX31.Size = New System.Drawing.Size(149, 23)
        Me.LabelX31.TabIndex = 95
        Me.LabelX31.Text = "کارمزد پرداختی به بانک"
        '
        'txtPayToWage2
        '
        Me.txtPayToWage2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtPayToWage2.Border.Class = "TextBoxBorder"
        Me.txtPayToWage2.FocusHighlightEnabled = True
        Me.txtPayToWage2.Location = New System.Drawing.Point(361, 245)
        Me.txtPayToWage2.Name = "txtPayToWage2"
        Me.txtPayToWage2.Size = New System.Drawing.Size(112, 23)
        Me.txtPayToWage2.TabIndex = 9
        Me.txtPayToWage2.Text = "0"
        '
        'LabelX28
        '
        Me.LabelX28.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX28.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX28.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX28.Location = New System.Drawing.Point(479, 216)
        Me.LabelX28.Name = "LabelX28"
        Me.LabelX28.Size = New System.Drawing.Size(10, 23)
        Me.LabelX28.TabIndex = 93
        Me.LabelX28.Text = "*"
        '
        'LabelX29
        '
        Me.LabelX29.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX29.Location = New System.Drawing.Point(495, 216)
        Me.LabelX29.Name = "LabelX29"
        Me.LabelX29.Size = New System.Drawing.Size(149, 23)
        Me.LabelX29.TabIndex = 92
        Me.LabelX29.Text = "کارمزد دریافتی از مشتری"
        '
        'txtPayToWage1
        '
        Me.txtPayToWage1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtPayToWage1.Border.Class = "TextBoxBorder"
        Me.txtPayToWage1.FocusHighlightEnabled = True
        Me.txtPayToWage1.Location = New System.Drawing.Point(361, 216)
        Me.txtPayToWage1.Name = "txtPayToWage1"
        Me.txtPayToWage1.Size = New System.Drawing.Size(112, 23)
        Me.txtPayToWage1.TabIndex = 7
        Me.txtPayToWage1.Text = "0"
        '
        'LabelX26
        '
        Me.LabelX26.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX26.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX26.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX26.Location = New System.Drawing.Point(479, 187)
        Me.LabelX26.Name = "LabelX26"
        Me.LabelX26.Size = New System.Drawing.Size(10, 23)
        Me.LabelX26.TabIndex = 90
        Me.LabelX26.Text = "*"
        '
        'LabelX27
        '
        Me.LabelX27.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX27.Location = New System.Drawing.Point(495, 187)
        Me.LabelX27.Name = "LabelX27"
        Me.LabelX27.Size = New System.Drawing.Size(149, 23)
        Me.LabelX27.TabIndex = 89
        Me.LabelX27.Text = "شماره حواله/سند"
        '
        'txtPayToNo
        '
        Me.txtPayToNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtPayToNo.Border.Class = "TextBoxBorder"
        Me.txtPayToNo.FocusHighlightEnabled = True
        Me.txtPayToNo.Location = New System.Drawing.Point(361, 187)
        Me.txtPayToNo.Name = "txtPayToNo"
        Me.txtPayToNo.Size = New System.Drawing.Size(112, 23)
        Me.txtPayToNo.TabIndex = 6
        '
        'maskPayToFDate
        '
        Me.maskPayToFDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.maskPayToFDate.BackColor = System.Drawing.SystemColors.Info
        Me.maskPayToFDate.Location = New System.Drawing.Point(390, 158)
        Me.maskPayToFDate.Mask = "0000/00/00"
        Me.maskPayToFDate.Name = "maskPayToFDate"
        Me.maskPayToFDate.ReadOnly = True
        Me.maskPayToFDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.maskPayToFDate.Size = New System.Drawing.Size(83, 23)
        Me.maskPayToFDate.TabIndex = 5
        Me.maskPayToFDate.TabStop = False
        '
        'LabelX24
        '
        Me.LabelX24.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX24.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX24.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX24.Location = New System.Drawing.Point(477, 158)
        Me.LabelX24.Name = "LabelX24"
        Me.LabelX24.Size = New System.Drawing.Size(10, 23)
        Me.LabelX24.TabIndex = 87
        Me.LabelX24.Text = "*"
        '
        'LabelX25
        '
        Me.LabelX25.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX25.Location = New System.Drawing.Point(495, 158)
        Me.LabelX25.Name = "LabelX25"
        Me.LabelX25.Size = New System.Drawing.Size(149, 23)
        Me.LabelX25.TabIndex = 86
        Me.LabelX25.Text = "تاریخ حواله/سند"
        '
        'LabelX17
        '
        Me.LabelX17.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX17.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX17.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX17.Location = New System.Drawing.Point(479, 69)
        Me.LabelX17.Name = "LabelX17"
        Me.LabelX17.Size = New System.Drawing.Size(10, 23)
        Me.LabelX17.TabIndex = 75
        Me.LabelX17.Text = "*"
        '
        'LabelX18
        '
        Me.LabelX18.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX18.Location = New System.Drawing.Point(495, 69)
        Me.LabelX18.Name = "LabelX18"
        Me.LabelX18.Size = New System.Drawing.Size(149, 23)
        Me.LabelX18.TabIndex = 74
        Me.LabelX18.Text = "شماره  حساب/شبا/کارت"
        '
        'lblOutPrice_Horof
        '
        Me.lblOutPrice_Horof.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblOutPrice_Horof.Location = New System.Drawing.Point(9, 128)
        Me.lblOutPrice_Horof.Name = "lblOutPrice_Horof"
        Me.lblOutPrice_Horof.Size = New System.Drawing.Size(346, 23)
        Me.lblOutPrice_Horof.TabIndex = 84
        '
        'txtPayToAccountNo
        '
        Me.txtPayToAccountNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtPayToAccountNo.Border.Class = "TextBoxBorder"
        Me.txtPayToAccountNo.FocusHighlightEnabled = True
        Me.txtPayToAccountNo.Location = New System.Drawing.Point(265, 69)
        Me.txtPayToAccountNo.Name = "txtPayToAccountNo"
        Me.txtPayToAccountNo.Size = New System.Drawing.Size(208, 23)
        Me.txtPayToAccountNo.TabIndex = 2
        Me.txtPayToAccountNo.TabStop = False
        '
        'LabelX19
        '
        Me.LabelX19.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX19.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX19.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX19.Location = New System.Drawing.Point(479, 98)
        Me.LabelX19.Name = "LabelX19"
        Me.LabelX19.Size = New System.Drawing.Size(10, 23)
        Me.LabelX19.TabIndex = 73
        Me.LabelX19.Text = "*"
        '
        'LabelX20
        '
        Me.LabelX20.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX20.Location = New System.Drawing.Point(495, 98)
        Me.LabelX20.Name = "LabelX20"
        Me.LabelX20.Size = New System.Drawing.Size(149, 23)
        Me.LabelX20.TabIndex = 72
        Me.LabelX20.Text = "نام صاحب حساب"
        '
        'txtPayToPersonName
        '
        Me.txtPayToPersonName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtPayToPersonName.Border.Class = "TextBoxBorder"
        Me.txtPayToPersonName.FocusHighlightEnabled = True
        Me.txtPayToPersonName.Location = New System.Drawing.Point(265, 98)
        Me.txtPayToPersonName.Name = "txtPayToPersonName"
        Me.txtPayToPersonName.Size = New System.Drawing.Size(208, 23)
        Me.txtPayToPersonName.TabIndex = 3
        Me.txtPayToPersonName.TabStop = False
        '
        'LabelX21
        '
        Me.LabelX21.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX21.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX21.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX21.Location = New System.Drawing.Point(479, 40)
        Me.LabelX21.Name = "LabelX21"
        Me.LabelX21.Size = New System.Drawing.Size(10, 23)
        Me.LabelX21.TabIndex = 71
        Me.LabelX21.Text = "*"
        '
        'LabelX22
        '
        Me.LabelX22.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX22.Location = New System.Drawing.Point(495, 40)
        Me.LabelX22.Name = "LabelX22"
        Me.LabelX22.Size = New System.Drawing.Size(149, 23)
        Me.LabelX22.TabIndex = 70
        Me.LabelX22.Text = "نام شعبه گیرنده"
        '
        'cboBN_AccountOwner
        '
        Me.cboBN_AccountOwner.DisplayMember = "Text"
        Me.cboBN_AccountOwner.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboBN_AccountOwner.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBN_AccountOwner.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.cboBN_AccountOwner.ItemHeight = 17
        Me.cboBN_AccountOwner.Location = New System.Drawing.Point(9, 40)
        Me.cboBN_AccountOwner.Name = "cboBN_AccountOwner"
        Me.cboBN_AccountOwner.Size = New System.Drawing.Size(140, 23)
        Me.cboBN_AccountOwner.TabIndex = 12
        Me.cboBN_AccountOwner.TabStop = False
        '
        'LabelX13
        '
        Me.LabelX13.Location = New System.Drawing.Point(178, 40)
        Me.LabelX13.Name = "LabelX13"
        Me.LabelX13.Size = New System.Drawing.Size(81, 23)
        Me.LabelX13.TabIndex = 78
        Me.LabelX13.Text = "صاحب حساب"
        '
        'txtPayToBranch
        '
        Me.txtPayToBranch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtPayToBranch.Border.Class = "TextBoxBorder"
        Me.txtPayToBranch.FocusHighlightEnabled = True
        Me.txtPayToBranch.Location = New System.Drawing.Point(265, 40)
        Me.txtPayToBranch.Name = "txtPayToBranch"
        Me.txtPayToBranch.Size = New System.Drawing.Size(208, 23)
        Me.txtPayToBranch.TabIndex = 1
        Me.txtPayToBranch.TabStop = False
        '
        'LabelX11
        '
        Me.LabelX11.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX11.Location = New System.Drawing.Point(495, 127)
        Me.LabelX11.Name = "LabelX11"
        Me.LabelX11.Size = New System.Drawing.Size(149, 23)
        Me.LabelX11.TabIndex = 63
        Me.LabelX11.Text = "مبلغ انتقالی"
        '
        'txtTR_Coffer_ID_N
        '
        Me.txtTR_Coffer_ID_N.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtTR_Coffer_ID_N.Border.Class = "TextBoxBorder"
        Me.txtTR_Coffer_ID_N.FocusHighlightEnabled = True
        Me.txtTR_Coffer_ID_N.Location = New System.Drawing.Point(9, 69)
        Me.txtTR_Coffer_ID_N.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtTR_Coffer_ID_N.Name = "txtTR_Coffer_ID_N"
        Me.txtTR_Coffer_ID_N.ReadOnly = True
        Me.txtTR_Coffer_ID_N.Size = New System.Drawing.Size(140, 23)
        Me.txtTR_Coffer_ID_N.TabIndex = 13
        Me.txtTR_Coffer_ID_N.TabStop = False
        '
        'lblLegalAccActivityPlace_Star
        '
        Me.lblLegalAccActivityPlace_Star.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLegalAccActivityPlace_Star.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblLegalAccActivityPlace_Star.ForeColor = System.Drawing.Color.Maroon
        Me.lblLegalAccActivityPlace_Star.Location = New System.Drawing.Point(479, 11)
        Me.lblLegalAccActivityPlace_Star.Name = "lblLegalAccActivityPlace_Star"
        Me.lblLegalAccActivityPlace_Star.Size = New System.Drawing.Size(10, 23)
        Me.lblLegalAccActivityPlace_Star.TabIndex = 69
        Me.lblLegalAccActivityPlace_Star.Text = "*"
        '
        'txtOutPrice
        '
        Me.txtOutPrice.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOutPrice.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtOutPrice.Border.Class = "TextBoxBorder"
        Me.txtOutPrice.FocusHighlightEnabled = True
        Me.txtOutPrice.Location = New System.Drawing.Point(361, 128)
        Me.txtOutPrice.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtOutPrice.Name = "txtOutPrice"
        Me.txtOutPrice.ReadOnly = True
        Me.txtOutPrice.Size = New System.Drawing.Size(112, 23)
        Me.txtOutPrice.TabIndex = 4
        Me.txtOutPrice.TabStop = False
        '
        'LabelX10
        '
        Me.LabelX10.Location = New System.Drawing.Point(178, 69)
        Me.LabelX10.Name = "LabelX10"
        Me.LabelX10.Size = New System.Drawing.Size(81, 23)
        Me.LabelX10.TabIndex = 62
        Me.LabelX10.Text = "صندوق کاربر"
        '
        'lblLegalAccActivityPlace
        '
        Me.lblLegalAccActivityPlace.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLegalAccActivityPlace.Location = New System.Drawing.Point(495, 11)
        Me.lblLegalAccActivityPlace.Name = "lblLegalAccActivityPlace"
        Me.lblLegalAccActivityPlace.Size = New System.Drawing.Size(149, 23)
        Me.lblLegalAccActivityPlace.TabIndex = 68
        Me.lblLegalAccActivityPlace.Text = "نام بانک گیرنده"
        '
        'txtPayToBank
        '
        Me.txtPayToBank.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtPayToBank.Border.Class = "TextBoxBorder"
        Me.txtPayToBank.FocusHighlightEnabled = True
        Me.txtPayToBank.Location = New System.Drawing.Point(265, 11)
        Me.txtPayToBank.Name = "txtPayToBank"
        Me.txtPayToBank.Size = New System.Drawing.Size(208, 23)
        Me.txtPayToBank.TabIndex = 0
        Me.txtPayToBank.TabStop = False
        '
        'txtAccountNo
        '
        Me.txtAccountNo.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtAccountNo.Border.Class = "TextBoxBorder"
        Me.txtAccountNo.FocusHighlightEnabled = True
        Me.txtAccountNo.Location = New System.Drawing.Point(9, 11)
        Me.txtAccountNo.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtAccountNo.Name = "txtAccountNo"
        Me.txtAccountNo.ReadOnly = True
        Me.txtAccountNo.Size = New System.Drawing.Size(140, 23)
        Me.txtAccountNo.TabIndex = 11
        Me.txtAccountNo.TabStop = False
        '
        'LabelX1
        '
        Me.LabelX1.Location = New System.Drawing.Point(178, 11)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(81, 23)
        Me.LabelX1.TabIndex = 55
        Me.LabelX1.Text = "شماره حساب"
        '
        'lblTR_BankAccount_Star
        '
        Me.lblTR_BankAccount_Star.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTR_BankAccount_Star.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblTR_BankAccount_Star.ForeColor = System.Drawing.Color.Maroon
        Me.lblTR_BankAccount_Star.Location = New System.Drawing.Point(482, 41)
        Me.lblTR_BankAccount_Star.Name = "lblTR_BankAccount_Star"
        Me.lblTR_BankAccount_Star.Size = New System.Drawing.Size(10, 21)
        Me.lblTR_BankAccount_Star.TabIndex = 83
        Me.lblTR_BankAccount_Star.Text = "*"
        Me.lblTR_BankAccount_Star.Visible = False
        '
        'lblTR_BankAccount
        '
        Me.lblTR_BankAccount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTR_BankAccount.Enabled = False
        Me.lblTR_BankAccount.Location = New System.Drawing.Point(498, 41)
        Me.lblTR_BankAccount.Name = "lblTR_BankAccount"
        Me.lblTR_BankAccount.Size = New System.Drawing.Size(149, 21)
        Me.lblTR_BankAccount.TabIndex = 82
        Me.lblTR_BankAccount.Text = "حساب بانکی"
        '
        'ucfTR_BankAccount
        '
        Me.ucfTR_BankAccount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfTR_BankAccount.BackColor = System.Drawing.Color.Transparent
        Me.ucfTR_BankAccount.ButtonEnabled = False
        Me.ucfTR_BankAccount.ConnectionString = ""
        Me.ucfTR_BankAccount.CurrentLanguage = MelriRia.Enums.Language.Farsi
        Me.ucfTR_BankAccount.FieldDesc = "RowName"
        Me.ucfTR_BankAccount.FieldDescCaption = "نام حساب بانکی"
        Me.ucfTR_BankAccount.FieldId = "RowID"
        Me.ucfTR_BankAccount.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfTR_BankAccount.ID = -1
        Me.ucfTR_BankAccount.Location = New System.Drawing.Point(268, 41)
        Me.ucfTR_BankAccount.LostFocusAfterSelect = True
        Me.ucfTR_BankAccount.Name = "ucfTR_BankAccount"
        Me.ucfTR_BankAccount.OrderByField = "RowID"
        Me.ucfTR_BankAccount.OrderByMode = MelriRia.ucFKSelector2.OrderByClause.Desc
        Me.ucfTR_BankAccount.ReturnDesc = ""
        Me.ucfTR_BankAccount.ReturnId = -1
        Me.ucfTR_BankAccount.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfTR_BankAccount.Size = New System.Drawing.Size(208, 21)
        Me.ucfTR_BankAccount.TabIndex = 2
        Me.ucfTR_BankAccount.TableName = "TR_BankAccount"
        Me.ucfTR_BankAccount.TabStop = False
        Me.ucfTR_BankAccount.WhereClause = ""
        '
        'optFromBankAccount
        '
        Me.optFromBankAccount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.optFromBankAccount.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton
        Me.optFromBankAccount.Location = New System.Drawing.Point(290, 12)
        Me.optFromBankAccount.Name = "optFromBankAccount"
        Me.optFromBankAccount.Size = New System.Drawing.Size(105, 23)
        Me.optFromBankAccount.TabIndex = 1
        Me.optFromBankAccount.Text = "از حساب بانکی"
        '
        'optFromCoffer
        '
        Me.optFromCoffer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.optFromCoffer.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton
        Me.optFromCoffer.Location = New System.Drawing.Point(401, 12)
        Me.optFromCoffer.Name = "optFromCoffer"
        Me.optFromCoffer.Size = New System.Drawing.Size(75, 23)
        Me.optFromCoffer.TabIndex = 0
        Me.optFromCoffer.Text = "از صندوق"
        '
        'LabelX5
        '
        Me.LabelX5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX5.Location = New System.Drawing.Point(498, 12)
        Me.LabelX5.Name = "LabelX5"
        Me.LabelX5.Size = New System.Drawing.Size(149, 23)
        Me.LabelX5.TabIndex = 57
        Me.LabelX5.Text = "منبع انتقال وجه"
        '
        'btnSaveAndClose
        '
        Me.btnSaveAndClose.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveAndClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveAndClose.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnSaveAndClose.Image = My.Resources.Resources.disk_blue
        Me.btnSaveAndClose.Location = New System.Drawing.Point(375, 352)
        Me.btnSaveAndClose.Name = "btnSaveAndClose"
        Me.btnSaveAndClose.Size = New System.Drawing.Size(101, 23)
        Me.btnSaveAndClose.TabIndex = 3
        Me.btnSaveAndClose.Text = "ثبت و خروج"
        Me.btnSaveAndClose.Tooltip = "F3"
        '
        'btnExit
        '
        Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnExit.Image = My.Resources.Resources.arrow_left_blue
        Me.btnExit.Location = New System.Drawing.Point(272, 352)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(101, 23)
        Me.btnExit.TabIndex = 4
        Me.btnExit.Text = "خروج"
        Me.btnExit.Tooltip = "Esc"
        '
        'cboPayToWage1Type
        '
        Me.cboPayToWage1Type.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboPayToWage1Type.DisplayMember = "Text"
        Me.cboPayToWage1Type.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboPayToWage1Type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPayToWage1Type.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.cboPayToWage1Type.ItemHeight = 17
        Me.cboPayToWage1Type.Items.AddRange(New Object() {Me.ComboItem1, Me.ComboItem2, Me.ComboItem5})
        Me.cboPayToWage1Type.Location = New System.Drawing.Point(201, 216)
        Me.cboPayToWage1Type.Name = "cboPayToWage1Type"
        Me.cboPayToWage1Type.Size = New System.Drawing.Size(154, 23)
        Me.cboPayToWage1Type.TabIndex = 8
        Me.cboPayToWage1Type.TabStop = False
        '
        'cboPayToWage2Type
        '
        Me.cboPayToWage2Type.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboPayToWage2Type.DisplayMember = "Text"
        Me.cboPayToWage2Type.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboPayToWage2Type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPayToWage2Type.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.cboPayToWage2Type.ItemHeight = 17
        Me.cboPayToWage2Type.Items.AddRange(New Object() {Me.ComboItem3, Me.ComboItem4, Me.ComboItem6})
        Me.cboPayToWage2Type.Location = New System.Drawing.Point(201, 245)
        Me.cboPayToWage2Type.Name = "cboPayToWage2Type"
        Me.cboPayToWage2Type.Size = New System.Drawing.Size(154, 23)
        Me.cboPayToWage2Type.TabIndex = 10
        Me.cboPayToWage2Type.TabStop = False
        '
        'ComboItem1
        '
        Me.ComboItem1.Text = "دریافت نقدی"
        '
        'ComboItem2
        '
        Me.ComboItem2.Text = "کسر از حساب مشتری"
        '
        'ComboItem3
        '
        Me.ComboItem3.Text = "پرداخت نقدی"
        '
        'ComboItem4
        '
        Me.ComboItem4.Text = "کسر از حساب بانکی"
        '
        'BN_FrmEditAccountTransaction_1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(657, 382)
        Me.Controls.Add(Me.PanelBackground)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "BN_FrmEditAccountTransaction_1"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "ثبت نهایی حواله پرداختی"
        Me.PanelBackground.ResumeLayout(False)
        Me.PanelEx1.ResumeLayout(False)
        Me.PanelEx1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBackground As DevComponents.DotNetBar.PanelEx
    Friend WithEvents btnSaveAndClose As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnExit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents txtAccountNo As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX5 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtOutPrice As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtTR_Coffer_ID_N As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX11 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX10 As DevComponents.DotNetBar.LabelX
    Friend WithEvents optFromBankAccount As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents optFromCoffer As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents LabelX13 As DevComponents.DotNetBar.LabelX
    Friend WithEvents cboBN_AccountOwner As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents PanelEx1 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents lblOutPrice_Horof As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblTR_BankAccount_Star As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblTR_BankAccount As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucfTR_BankAccount As MelriRia.ucFKSelector2
    Friend WithEvents LabelX23 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX17 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX18 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtPayToAccountNo As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX19 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX20 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtPayToPersonName As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX21 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX22 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtPayToBranch As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lblLegalAccActivityPlace_Star As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblLegalAccActivityPlace As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtPayToBank As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lblPayToWage2_Horof As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblPayToWage1_Horof As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX30 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX31 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtPayToWage2 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX28 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX29 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtPayToWage1 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX26 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX27 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtPayToNo As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents maskPayToFDate As System.Windows.Forms.MaskedTextBox
    Friend WithEvents LabelX24 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX25 As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblBN_AccountOwner_Count As DevComponents.DotNetBar.LabelX
    Friend WithEvents cboPayToWage2Type As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents ComboItem3 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem4 As DevComponents.Editors.ComboItem
    Friend WithEvents cboPayToWage1Type As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents ComboItem1 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem2 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem6 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem5 As DevComponents.Editors.ComboItem
End Class
