<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BN_FrmNewLoanRequestH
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BN_FrmNewLoanRequestH))
        Dim GridEX1_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Dim GridEX2_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Me.PanelBackground = New DevComponents.DotNetBar.PanelEx
        Me.lblLegalAccCaption = New DevComponents.DotNetBar.LabelX
        Me.lblBN_Fix_AccountPaymentType_ID_N = New DevComponents.DotNetBar.LabelX
        Me.lblBN_Fix_AccountType2_ID_N = New DevComponents.DotNetBar.LabelX
        Me.lblBN_LegalAccountType_ID_N = New DevComponents.DotNetBar.LabelX
        Me.lblBN_Fix_LegalAccountType_ID_N = New DevComponents.DotNetBar.LabelX
        Me.lblBN_Fix_AccountType1_ID_N = New DevComponents.DotNetBar.LabelX
        Me.btnClose = New DevComponents.DotNetBar.ButtonX
        Me.lblBN_Fix_AccountTransactionType_N = New DevComponents.DotNetBar.LabelX
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.lblSelected_GN_Person_ID_N = New DevComponents.DotNetBar.LabelX
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.TabControl1 = New DevComponents.DotNetBar.TabControl
        Me.TabControlPanel1 = New DevComponents.DotNetBar.TabControlPanel
        Me.PanelEx5 = New DevComponents.DotNetBar.PanelEx
        Me.GridEX1 = New Janus.Windows.GridEX.GridEX
        Me.TabItem1 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.TabControlPanel2 = New DevComponents.DotNetBar.TabControlPanel
        Me.PanelEx1 = New DevComponents.DotNetBar.PanelEx
        Me.GridEX2 = New Janus.Windows.GridEX.GridEX
        Me.TabItem2 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.PanelEx4 = New DevComponents.DotNetBar.PanelEx
        Me.cboAddDays = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.ComboItem4 = New DevComponents.Editors.ComboItem
        Me.ComboItem1 = New DevComponents.Editors.ComboItem
        Me.ComboItem2 = New DevComponents.Editors.ComboItem
        Me.ComboItem3 = New DevComponents.Editors.ComboItem
        Me.ComboItem5 = New DevComponents.Editors.ComboItem
        Me.ComboItem6 = New DevComponents.Editors.ComboItem
        Me.ComboItem7 = New DevComponents.Editors.ComboItem
        Me.ucFDateAnswer = New MelriRia.ucFarsiDate
        Me.LabelX14 = New DevComponents.DotNetBar.LabelX
        Me.LabelX15 = New DevComponents.DotNetBar.LabelX
        Me.txtPaymentCount = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX7 = New DevComponents.DotNetBar.LabelX
        Me.LabelX8 = New DevComponents.DotNetBar.LabelX
        Me.LabelX9 = New DevComponents.DotNetBar.LabelX
        Me.LabelX6 = New DevComponents.DotNetBar.LabelX
        Me.ucfBN_Fix_LoanRequestTo = New MelriRia.ucFKSelector2
        Me.txtLoanRequestHNo = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX
        Me.txtFTime = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtFDate = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.lblFoundAccountNo = New DevComponents.DotNetBar.LabelX
        Me.txtRowDesc = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX10 = New DevComponents.DotNetBar.LabelX
        Me.lblPriceBeHorof = New DevComponents.DotNetBar.LabelX
        Me.txtPrice = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX
        Me.lblPrice = New DevComponents.DotNetBar.LabelX
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX
        Me.LabelX12 = New DevComponents.DotNetBar.LabelX
        Me.lblucFDate1 = New DevComponents.DotNetBar.LabelX
        Me.btnViewAccountInfo = New DevComponents.DotNetBar.ButtonX
        Me.btnSelectAccountNo = New DevComponents.DotNetBar.ButtonX
        Me.btnSaveAndClose = New DevComponents.DotNetBar.ButtonX
        Me.btnSaveAndNew = New DevComponents.DotNetBar.ButtonX
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX
        Me.txtAccountNo = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.PanelBackground.SuspendLayout()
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
        '
        'lblBN_Fix_AccountType2_ID_N
        '
        Me.lblBN_Fix_AccountType2_ID_N.Location = New System.Drawing.Point(4, 414)
        Me.lblBN_Fix_AccountType2_ID_N.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.lblBN_Fix_AccountType2_ID_N.Name = "lblBN_Fix_AccountType2_ID_N"
        Me.lblBN_Fix_AccountType2_ID_N.Size = New System.Drawing.Size(142, 23)
        Me.lblBN_Fix_AccountType2_ID_N.TabIndex = 17
        '
        'lblBN_LegalAccountType_ID_N
        '
        Me.lblBN_LegalAccountType_ID_N.Location = New System.Drawing.Point(4, 468)
        Me.lblBN_LegalAccountType_ID_N.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.lblBN_LegalAccountType_ID_N.Name = "lblBN_LegalAccountType_ID_N"
        Me.lblBN_LegalAccountType_ID_N.Size = New System.Drawing.Size(142, 23)
        Me.lblBN_LegalAccountType_ID_N.TabIndex = 20
        '
        'lblBN_Fix_LegalAccountType_ID_N
        '
        Me.lblBN_Fix_LegalAccountType_ID_N.Location = New System.Drawing.Point(4, 441)
        Me.lblBN_Fix_LegalAccountType_ID_N.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.lblBN_Fix_LegalAccountType_ID_N.Name = "lblBN_Fix_LegalAccountType_ID_N"
        Me.lblBN_Fix_LegalAccountType_ID_N.Size = New System.Drawing.Size(142, 23)
        Me.lblBN_Fix_LegalAccountType_ID_N.TabIndex = 19
        '
        'lblBN_Fix_AccountType1_ID_N
        '
        Me.lblBN_Fix_AccountType1_ID_N.Location = New System.Drawing.Point(4, 387)
        Me.lblBN_Fix_AccountType1_ID_N.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.lblBN_Fix_AccountType1_ID_N.Name = "lblBN_Fix_AccountType1_ID_N"
        Me.lblBN_Fix_AccountType1_ID_N.Size = New System.Drawing.Size(142, 23)
        Me.lblBN_Fix_AccountType1_ID_N.TabIndex = 16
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
        Me.lblBN_Fix_AccountTransactionType_N.Text = "   درخواست وام"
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
        Me.TabControl1.Style = DevComponents.DotNetBar.eTabStripStyle.Metro
        Me.TabControl1.TabIndex = 11
        Me.TabControl1.TabLayoutType = DevComponents.DotNetBar.eTabLayoutType.FixedWithNavigationBox
        Me.TabControl1.Tabs.Add(Me.TabItem1)
        Me.TabControl1.Tabs.Add(Me.TabItem2)
        Me.TabControl1.TabStop = False
        Me.TabControl1.Text = "TabControl1"
        '
        'TabControlPanel1
        '
        '
        '
        '
        Me.TabControlPanel1.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel1.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.TabControlPanel1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel1.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.TabControlPanel1.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
                    Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel1.Style.GradientAngle = 90
        Me.TabControlPanel1.Controls.Add(Me.PanelEx5)
        Me.TabControlPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel1.Location = New System.Drawing.Point(0, 25)
        Me.TabControlPanel1.Name = "TabControlPanel1"
        Me.TabControlPanel1.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel1.Size = New System.Drawing.Size(631, 135)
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
        Me.GridEX1.CellToolTip = Janus.Windows.GridEX.CellToolTip.ShowWhenCellIsTruncated
        GridEX1_DesignTimeLayout.LayoutString = resources.GetString("GridEX1_DesignTimeLayout.LayoutString")
        Me.GridEX1.DesignTimeLayout = GridEX1_DesignTimeLayout
        Me.GridEX1.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.GridEX1.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Solid
        Me.GridEX1.GroupByBoxVisible = False
        Me.GridEX1.GroupMode = Janus.Windows.GridEX.GroupMode.Collapsed
        Me.GridEX1.GroupRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[True]
        Me.GridEX1.GroupTotals = Janus.Windows.GridEX.GroupTotals.AutomaticAndExpanded
        Me.GridEX1.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.GridEX1.Location = New System.Drawing.Point(3, 2)
        Me.GridEX1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GridEX1.Name = "GridEX1"
        Me.GridEX1.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.RowPosition
        Me.GridEX1.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX1.SelectionMode = Janus.Windows.GridEX.SelectionMode.One
        Me.GridEX1.Size = New System.Drawing.Size(623, 126)
        Me.GridEX1.TabIndex = 0
        Me.GridEX1.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.NextControl
        Me.GridEX1.TotalRowFormatStyle.BackColor = System.Drawing.SystemColors.Info
        Me.GridEX1.TotalRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[True]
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
        '
        '
        '
        Me.TabControlPanel2.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel2.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.TabControlPanel2.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel2.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.TabControlPanel2.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
                    Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel2.Style.GradientAngle = 90
        Me.TabControlPanel2.Controls.Add(Me.PanelEx1)
        Me.TabControlPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel2.Location = New System.Drawing.Point(0, 25)
        Me.TabControlPanel2.Name = "TabControlPanel2"
        Me.TabControlPanel2.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel2.Size = New System.Drawing.Size(631, 135)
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
        Me.GridEX2.CellToolTip = Janus.Windows.GridEX.CellToolTip.ShowWhenCellIsTruncated
        GridEX2_DesignTimeLayout.LayoutString = resources.GetString("GridEX2_DesignTimeLayout.LayoutString")
        Me.GridEX2.DesignTimeLayout = GridEX2_DesignTimeLayout
        Me.GridEX2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridEX2.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Solid
        Me.GridEX2.GroupByBoxVisible = False
        Me.GridEX2.GroupMode = Janus.Windows.GridEX.GroupMode.Collapsed
        Me.GridEX2.GroupRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[True]
        Me.GridEX2.GroupTotals = Janus.Windows.GridEX.GroupTotals.AutomaticAndExpanded
        Me.GridEX2.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.GridEX2.Location = New System.Drawing.Point(3, 2)
        Me.GridEX2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GridEX2.Name = "GridEX2"
        Me.GridEX2.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.RowPosition
        Me.GridEX2.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX2.SelectionMode = Janus.Windows.GridEX.SelectionMode.One
        Me.GridEX2.Size = New System.Drawing.Size(623, 126)
        Me.GridEX2.TabIndex = 3
        Me.GridEX2.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.NextControl
        Me.GridEX2.TotalRowFormatStyle.BackColor = System.Drawing.SystemColors.Info
        Me.GridEX2.TotalRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[True]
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
        Me.PanelEx4.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelEx4.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx4.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelEx4.Controls.Add(Me.cboAddDays)
        Me.PanelEx4.Controls.Add(Me.ucFDateAnswer)
        Me.PanelEx4.Controls.Add(Me.LabelX14)
        Me.PanelEx4.Controls.Add(Me.LabelX15)
        Me.PanelEx4.Controls.Add(Me.txtPaymentCount)
        Me.PanelEx4.Controls.Add(Me.LabelX7)
        Me.PanelEx4.Controls.Add(Me.LabelX8)
        Me.PanelEx4.Controls.Add(Me.LabelX9)
        Me.PanelEx4.Controls.Add(Me.LabelX6)
        Me.PanelEx4.Controls.Add(Me.ucfBN_Fix_LoanRequestTo)
        Me.PanelEx4.Controls.Add(Me.txtLoanRequestHNo)
        Me.PanelEx4.Controls.Add(Me.LabelX3)
        Me.PanelEx4.Controls.Add(Me.LabelX4)
        Me.PanelEx4.Controls.Add(Me.txtFTime)
        Me.PanelEx4.Controls.Add(Me.txtFDate)
        Me.PanelEx4.Controls.Add(Me.lblFoundAccountNo)
        Me.PanelEx4.Controls.Add(Me.txtRowDesc)
        Me.PanelEx4.Controls.Add(Me.LabelX10)
        Me.PanelEx4.Controls.Add(Me.lblPriceBeHorof)
        Me.PanelEx4.Controls.Add(Me.txtPrice)
        Me.PanelEx4.Controls.Add(Me.LabelX5)
        Me.PanelEx4.Controls.Add(Me.lblPrice)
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
        Me.PanelEx4.Size = New System.Drawing.Size(631, 344)
        Me.PanelEx4.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx4.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx4.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx4.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx4.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx4.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx4.Style.GradientAngle = 90
        Me.PanelEx4.TabIndex = 0
        '
        'cboAddDays
        '
        Me.cboAddDays.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboAddDays.DisplayMember = "Text"
        Me.cboAddDays.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboAddDays.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAddDays.ItemHeight = 17
        Me.cboAddDays.Items.AddRange(New Object() {Me.ComboItem4, Me.ComboItem1, Me.ComboItem2, Me.ComboItem3, Me.ComboItem5, Me.ComboItem6, Me.ComboItem7})
        Me.cboAddDays.Location = New System.Drawing.Point(230, 125)
        Me.cboAddDays.Name = "cboAddDays"
        Me.cboAddDays.Size = New System.Drawing.Size(147, 23)
        Me.cboAddDays.TabIndex = 9
        Me.cboAddDays.TabStop = False
        '
        'ComboItem4
        '
        '
        'ComboItem1
        '
        Me.ComboItem1.Text = "یک هفته بعد"
        '
        'ComboItem2
        '
        Me.ComboItem2.Text = "ده روز بعد"
        '
        'ComboItem3
        '
        Me.ComboItem3.Text = "پانزده روز بعد"
        '
        'ComboItem5
        '
        Me.ComboItem5.Text = "بیست روز بعد"
        '
        'ComboItem6
        '
        Me.ComboItem6.Text = "بیست و پنج روز بعد"
        '
        'ComboItem7
        '
        Me.ComboItem7.Text = "یکماه بعد"
        '
        'ucFDateAnswer
        '
        Me.ucFDateAnswer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucFDateAnswer.BackColor = System.Drawing.Color.Transparent
        Me.ucFDateAnswer.ButtonEnabled = True
        Me.ucFDateAnswer.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucFDateAnswer.Location = New System.Drawing.Point(383, 127)
        Me.ucFDateAnswer.LostFocusAfterSelect = False
        Me.ucFDateAnswer.Name = "ucFDateAnswer"
        Me.ucFDateAnswer.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucFDateAnswer.Size = New System.Drawing.Size(92, 21)
        Me.ucFDateAnswer.TabIndex = 8
        Me.ucFDateAnswer.TabStop = False
        Me.ucFDateAnswer.Value = "    /  /"
        '
        'LabelX14
        '
        Me.LabelX14.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX14.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX14.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX14.Location = New System.Drawing.Point(478, 127)
        Me.LabelX14.Name = "LabelX14"
        Me.LabelX14.Size = New System.Drawing.Size(10, 21)
        Me.LabelX14.TabIndex = 85
        Me.LabelX14.Text = "*"
        '
        'LabelX15
        '
        Me.LabelX15.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX15.Location = New System.Drawing.Point(494, 127)
        Me.LabelX15.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.LabelX15.Name = "LabelX15"
        Me.LabelX15.Size = New System.Drawing.Size(128, 21)
        Me.LabelX15.TabIndex = 84
        Me.LabelX15.Text = "تاریخ پاسخ"
        '
        'txtPaymentCount
        '
        Me.txtPaymentCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPaymentCount.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtPaymentCount.Border.Class = "TextBoxBorder"
        Me.txtPaymentCount.FocusHighlightEnabled = True
        Me.txtPaymentCount.Location = New System.Drawing.Point(430, 69)
        Me.txtPaymentCount.Name = "txtPaymentCount"
        Me.txtPaymentCount.ReadOnly = True
        Me.txtPaymentCount.Size = New System.Drawing.Size(45, 23)
        Me.txtPaymentCount.TabIndex = 6
        Me.txtPaymentCount.TabStop = False
        Me.txtPaymentCount.Text = "10"
        Me.txtPaymentCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LabelX7
        '
        Me.LabelX7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX7.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX7.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX7.Location = New System.Drawing.Point(478, 69)
        Me.LabelX7.Name = "LabelX7"
        Me.LabelX7.Size = New System.Drawing.Size(10, 23)
        Me.LabelX7.TabIndex = 79
        Me.LabelX7.Text = "*"
        '
        'LabelX8
        '
        Me.LabelX8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX8.Location = New System.Drawing.Point(494, 69)
        Me.LabelX8.Name = "LabelX8"
        Me.LabelX8.Size = New System.Drawing.Size(128, 23)
        Me.LabelX8.TabIndex = 78
        Me.LabelX8.Text = "تعداد اقساط درخواستی"
        '
        'LabelX9
        '
        Me.LabelX9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX9.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX9.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX9.Location = New System.Drawing.Point(478, 154)
        Me.LabelX9.Name = "LabelX9"
        Me.LabelX9.Size = New System.Drawing.Size(10, 21)
        Me.LabelX9.TabIndex = 77
        Me.LabelX9.Text = "*"
        '
        'LabelX6
        '
        Me.LabelX6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX6.Location = New System.Drawing.Point(494, 154)
        Me.LabelX6.Name = "LabelX6"
        Me.LabelX6.Size = New System.Drawing.Size(128, 21)
        Me.LabelX6.TabIndex = 76
        Me.LabelX6.Text = "ارجاع درخواست به"
        '
        'ucfBN_Fix_LoanRequestTo
        '
        Me.ucfBN_Fix_LoanRequestTo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfBN_Fix_LoanRequestTo.BackColor = System.Drawing.Color.Transparent
        Me.ucfBN_Fix_LoanRequestTo.ButtonEnabled = True
        Me.ucfBN_Fix_LoanRequestTo.ConnectionString = ""
        Me.ucfBN_Fix_LoanRequestTo.CurrentLanguage = MelriRia.Enums.Language.Fa
        Me.ucfBN_Fix_LoanRequestTo.FieldDesc = "Caption"
        Me.ucfBN_Fix_LoanRequestTo.FieldDescCaption = "محل ارجاع"
        Me.ucfBN_Fix_LoanRequestTo.FieldId = "RowID"
        Me.ucfBN_Fix_LoanRequestTo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfBN_Fix_LoanRequestTo.ID = -1
        Me.ucfBN_Fix_LoanRequestTo.Location = New System.Drawing.Point(230, 154)
        Me.ucfBN_Fix_LoanRequestTo.LostFocusAfterSelect = True
        Me.ucfBN_Fix_LoanRequestTo.Name = "ucfBN_Fix_LoanRequestTo"
        Me.ucfBN_Fix_LoanRequestTo.OrderByField = "RowID"
        Me.ucfBN_Fix_LoanRequestTo.OrderByMode = MelriRia.ucFKSelector2.OrderByClause.Asc
        Me.ucfBN_Fix_LoanRequestTo.ReturnDesc = ""
        Me.ucfBN_Fix_LoanRequestTo.ReturnId = -1
        Me.ucfBN_Fix_LoanRequestTo.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfBN_Fix_LoanRequestTo.Size = New System.Drawing.Size(245, 21)
        Me.ucfBN_Fix_LoanRequestTo.TabIndex = 10
        Me.ucfBN_Fix_LoanRequestTo.TableName = "BN_Fix_LoanRequestTo"
        Me.ucfBN_Fix_LoanRequestTo.WhereClause = ""
        '
        'txtLoanRequestHNo
        '
        Me.txtLoanRequestHNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLoanRequestHNo.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtLoanRequestHNo.Border.Class = "TextBoxBorder"
        Me.txtLoanRequestHNo.FocusHighlightEnabled = True
        Me.txtLoanRequestHNo.Location = New System.Drawing.Point(399, 98)
        Me.txtLoanRequestHNo.Name = "txtLoanRequestHNo"
        Me.txtLoanRequestHNo.ReadOnly = True
        Me.txtLoanRequestHNo.Size = New System.Drawing.Size(76, 23)
        Me.txtLoanRequestHNo.TabIndex = 7
        Me.txtLoanRequestHNo.TabStop = False
        Me.txtLoanRequestHNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LabelX3
        '
        Me.LabelX3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX3.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX3.Location = New System.Drawing.Point(478, 98)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(10, 23)
        Me.LabelX3.TabIndex = 66
        Me.LabelX3.Text = "*"
        '
        'LabelX4
        '
        Me.LabelX4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX4.Location = New System.Drawing.Point(494, 98)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Size = New System.Drawing.Size(128, 23)
        Me.LabelX4.TabIndex = 65
        Me.LabelX4.Text = "شماره درخواست"
        '
        'txtFTime
        '
        Me.txtFTime.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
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
        '
        '
        '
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
        Me.lblFoundAccountNo.Location = New System.Drawing.Point(202, 7)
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
        '
        '
        '
        Me.txtRowDesc.Border.Class = "TextBoxBorder"
        Me.txtRowDesc.FocusHighlightEnabled = True
        Me.txtRowDesc.Location = New System.Drawing.Point(4, 181)
        Me.txtRowDesc.Name = "txtRowDesc"
        Me.txtRowDesc.Size = New System.Drawing.Size(471, 23)
        Me.txtRowDesc.TabIndex = 11
        '
        'LabelX10
        '
        Me.LabelX10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX10.Location = New System.Drawing.Point(494, 181)
        Me.LabelX10.Name = "LabelX10"
        Me.LabelX10.Size = New System.Drawing.Size(128, 23)
        Me.LabelX10.TabIndex = 63
        Me.LabelX10.Text = "توضیحات"
        '
        'lblPriceBeHorof
        '
        Me.lblPriceBeHorof.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPriceBeHorof.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblPriceBeHorof.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPriceBeHorof.Location = New System.Drawing.Point(4, 36)
        Me.lblPriceBeHorof.Name = "lblPriceBeHorof"
        Me.lblPriceBeHorof.Size = New System.Drawing.Size(337, 27)
        Me.lblPriceBeHorof.TabIndex = 52
        '
        'txtPrice
        '
        Me.txtPrice.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtPrice.Border.Class = "TextBoxBorder"
        Me.txtPrice.FocusHighlightEnabled = True
        Me.txtPrice.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtPrice.Location = New System.Drawing.Point(347, 36)
        Me.txtPrice.Name = "txtPrice"
        Me.txtPrice.Size = New System.Drawing.Size(128, 27)
        Me.txtPrice.TabIndex = 5
        '
        'LabelX5
        '
        Me.LabelX5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX5.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX5.Location = New System.Drawing.Point(478, 36)
        Me.LabelX5.Name = "LabelX5"
        Me.LabelX5.Size = New System.Drawing.Size(10, 27)
        Me.LabelX5.TabIndex = 48
        Me.LabelX5.Text = "*"
        '
        'lblPrice
        '
        Me.lblPrice.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPrice.Location = New System.Drawing.Point(494, 36)
        Me.lblPrice.Name = "lblPrice"
        Me.lblPrice.Size = New System.Drawing.Size(128, 27)
        Me.lblPrice.TabIndex = 47
        Me.lblPrice.Text = "مبلغ درخواست"
        '
        'LabelX2
        '
        Me.LabelX2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX2.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX2.Location = New System.Drawing.Point(478, 7)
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
        Me.lblucFDate1.Size = New System.Drawing.Size(31, 23)
        Me.lblucFDate1.TabIndex = 11
        Me.lblucFDate1.Text = "تاریخ"
        '
        'btnViewAccountInfo
        '
        Me.btnViewAccountInfo.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnViewAccountInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnViewAccountInfo.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnViewAccountInfo.Image = My.Resources.Resources.view1
        Me.btnViewAccountInfo.Location = New System.Drawing.Point(419, 7)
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
        Me.btnSelectAccountNo.Location = New System.Drawing.Point(448, 7)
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
        Me.btnSaveAndClose.Location = New System.Drawing.Point(230, 210)
        Me.btnSaveAndClose.Name = "btnSaveAndClose"
        Me.btnSaveAndClose.Size = New System.Drawing.Size(121, 23)
        Me.btnSaveAndClose.TabIndex = 13
        Me.btnSaveAndClose.Text = "ثبت و خروج"
        Me.btnSaveAndClose.Tooltip = "F3"
        '
        'btnSaveAndNew
        '
        Me.btnSaveAndNew.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveAndNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveAndNew.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnSaveAndNew.Image = My.Resources.Resources.disk_blue
        Me.btnSaveAndNew.Location = New System.Drawing.Point(354, 210)
        Me.btnSaveAndNew.Name = "btnSaveAndNew"
        Me.btnSaveAndNew.Size = New System.Drawing.Size(121, 23)
        Me.btnSaveAndNew.TabIndex = 12
        Me.btnSaveAndNew.Text = "ثبت و جدید"
        Me.btnSaveAndNew.Tooltip = "F2"
        '
        'LabelX1
        '
        Me.LabelX1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX1.Location = New System.Drawing.Point(494, 7)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(128, 23)
        Me.LabelX1.TabIndex = 0
        Me.LabelX1.Text = "شماره حساب"
        '
        'txtAccountNo
        '
        Me.txtAccountNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtAccountNo.Border.Class = "TextBoxBorder"
        Me.txtAccountNo.FocusHighlightEnabled = True
        Me.txtAccountNo.Location = New System.Drawing.Point(318, 7)
        Me.txtAccountNo.Name = "txtAccountNo"
        Me.txtAccountNo.Size = New System.Drawing.Size(98, 23)
        Me.txtAccountNo.TabIndex = 2
        Me.txtAccountNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'BN_FrmNewLoanRequestH
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 561)
        Me.Controls.Add(Me.PanelBackground)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "BN_FrmNewLoanRequestH"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "درخواست وام"
        Me.PanelBackground.ResumeLayout(False)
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
    Friend WithEvents PanelBackground As DevComponents.DotNetBar.PanelEx
    Friend WithEvents txtAccountNo As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents PanelEx4 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents btnClose As DevComponents.DotNetBar.ButtonX
    Friend WithEvents TabControl1 As DevComponents.DotNetBar.TabControl
    Friend WithEvents TabControlPanel1 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents PanelEx5 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents GridEX1 As Janus.Windows.GridEX.GridEX
    Friend WithEvents TabItem1 As DevComponents.DotNetBar.TabItem
    Friend WithEvents TabControlPanel2 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents PanelEx1 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents GridEX2 As Janus.Windows.GridEX.GridEX
    Friend WithEvents TabItem2 As DevComponents.DotNetBar.TabItem
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents lblSelected_GN_Person_ID_N As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblBN_Fix_AccountTransactionType_N As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnSaveAndClose As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnSaveAndNew As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnViewAccountInfo As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnSelectAccountNo As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lblucFDate1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX12 As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblPriceBeHorof As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtPrice As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX5 As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblPrice As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtRowDesc As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX10 As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblFoundAccountNo As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtFTime As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtFDate As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lblBN_Fix_AccountPaymentType_ID_N As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblBN_Fix_AccountType2_ID_N As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblBN_LegalAccountType_ID_N As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblBN_Fix_LegalAccountType_ID_N As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblBN_Fix_AccountType1_ID_N As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblLegalAccCaption As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtLoanRequestHNo As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents cboAddDays As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents ComboItem4 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem1 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem2 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem3 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem5 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem6 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem7 As DevComponents.Editors.ComboItem
    Friend WithEvents ucFDateAnswer As MelriRia.ucFarsiDate
    Friend WithEvents LabelX14 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX15 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtPaymentCount As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX7 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX8 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX9 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX6 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucfBN_Fix_LoanRequestTo As MelriRia.ucFKSelector2
End Class
