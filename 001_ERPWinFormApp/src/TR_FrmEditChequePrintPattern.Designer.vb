<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TR_FrmEditChequePrintPattern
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TR_FrmEditChequePrintPattern))
        Me.PanelBackground = New DevComponents.DotNetBar.PanelEx
        Me.btnProperties = New DevComponents.DotNetBar.ButtonX
        Me.cboObjects = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.btnRemovePicture = New DevComponents.DotNetBar.ButtonX
        Me.btnSelectPicture = New DevComponents.DotNetBar.ButtonX
        Me.lbl_Y = New DevComponents.DotNetBar.LabelX
        Me.lbl_X = New DevComponents.DotNetBar.LabelX
        Me.TabControl1 = New DevComponents.DotNetBar.TabControl
        Me.TabControlPanel1 = New DevComponents.DotNetBar.TabControlPanel
        Me.RulerControl2 = New Lyquidity.UtilityLibrary.Controls.RulerControl
        Me.RulerControl1 = New Lyquidity.UtilityLibrary.Controls.RulerControl
        Me.Panel_Design = New System.Windows.Forms.Panel
        Me.TabItem1 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.TabControlPanel3 = New DevComponents.DotNetBar.TabControlPanel
        Me.PanelEx1 = New DevComponents.DotNetBar.PanelEx
        Me.chkIsColor = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.chkIsLandscape = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.LabelX8 = New DevComponents.DotNetBar.LabelX
        Me.nudMarginBottom = New System.Windows.Forms.NumericUpDown
        Me.LabelX7 = New DevComponents.DotNetBar.LabelX
        Me.nudMarginTop = New System.Windows.Forms.NumericUpDown
        Me.LabelX6 = New DevComponents.DotNetBar.LabelX
        Me.nudMarginRight = New System.Windows.Forms.NumericUpDown
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX
        Me.nudMarginLeft = New System.Windows.Forms.NumericUpDown
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX
        Me.nudPageWidth = New System.Windows.Forms.NumericUpDown
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX
        Me.nudPageHeight = New System.Windows.Forms.NumericUpDown
        Me.TabItem3 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.TabControlPanel2 = New DevComponents.DotNetBar.TabControlPanel
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX
        Me.btnSaveAndClose = New DevComponents.DotNetBar.ButtonX
        Me.btnExit = New DevComponents.DotNetBar.ButtonX
        Me.btnSaveAndNew = New DevComponents.DotNetBar.ButtonX
        Me.txtRowName = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX
        Me.PanelBackground.SuspendLayout()
        CType(Me.TabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabControlPanel1.SuspendLayout()
        Me.TabControlPanel3.SuspendLayout()
        Me.PanelEx1.SuspendLayout()
        CType(Me.nudMarginBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudMarginTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudMarginRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudMarginLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudPageWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudPageHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelBackground
        '
        Me.PanelBackground.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackground.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackground.Controls.Add(Me.btnProperties)
        Me.PanelBackground.Controls.Add(Me.cboObjects)
        Me.PanelBackground.Controls.Add(Me.btnRemovePicture)
        Me.PanelBackground.Controls.Add(Me.btnSelectPicture)
        Me.PanelBackground.Controls.Add(Me.lbl_Y)
        Me.PanelBackground.Controls.Add(Me.lbl_X)
        Me.PanelBackground.Controls.Add(Me.TabControl1)
        Me.PanelBackground.Controls.Add(Me.LabelX5)
        Me.PanelBackground.Controls.Add(Me.btnSaveAndClose)
        Me.PanelBackground.Controls.Add(Me.btnExit)
        Me.PanelBackground.Controls.Add(Me.btnSaveAndNew)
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
        'btnProperties
        '
        Me.btnProperties.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnProperties.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnProperties.Image = My.Resources.Resources.form_yellow
        Me.btnProperties.Location = New System.Drawing.Point(69, 3)
        Me.btnProperties.Name = "btnProperties"
        Me.btnProperties.Size = New System.Drawing.Size(30, 30)
        Me.btnProperties.TabIndex = 11
        Me.btnProperties.TabStop = False
        Me.btnProperties.Tooltip = "خصوصیات شیء انتخاب شده"
        '
        'cboObjects
        '
        Me.cboObjects.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboObjects.DisplayMember = "Text"
        Me.cboObjects.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboObjects.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboObjects.ItemHeight = 17
        Me.cboObjects.Location = New System.Drawing.Point(213, 5)
        Me.cboObjects.Name = "cboObjects"
        Me.cboObjects.Size = New System.Drawing.Size(180, 23)
        Me.cboObjects.TabIndex = 10
        '
        'btnRemovePicture
        '
        Me.btnRemovePicture.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnRemovePicture.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnRemovePicture.Image = My.Resources.Resources.delete2
        Me.btnRemovePicture.Location = New System.Drawing.Point(6, 3)
        Me.btnRemovePicture.Name = "btnRemovePicture"
        Me.btnRemovePicture.Size = New System.Drawing.Size(30, 30)
        Me.btnRemovePicture.TabIndex = 9
        Me.btnRemovePicture.TabStop = False
        Me.btnRemovePicture.Tooltip = "حذف تصویر چک"
        '
        'btnSelectPicture
        '
        Me.btnSelectPicture.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSelectPicture.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnSelectPicture.Image = My.Resources.Resources.photo_scenery
        Me.btnSelectPicture.Location = New System.Drawing.Point(38, 3)
        Me.btnSelectPicture.Name = "btnSelectPicture"
        Me.btnSelectPicture.Size = New System.Drawing.Size(30, 30)
        Me.btnSelectPicture.TabIndex = 8
        Me.btnSelectPicture.TabStop = False
        Me.btnSelectPicture.Tooltip = "انتخاب تصویر چک"
        '
        'lbl_Y
        '
        Me.lbl_Y.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbl_Y.Location = New System.Drawing.Point(56, 532)
        Me.lbl_Y.Name = "lbl_Y"
        Me.lbl_Y.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbl_Y.Size = New System.Drawing.Size(44, 23)
        Me.lbl_Y.TabIndex = 7
        Me.lbl_Y.Text = "0"
        '
        'lbl_X
        '
        Me.lbl_X.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbl_X.Location = New System.Drawing.Point(6, 532)
        Me.lbl_X.Name = "lbl_X"
        Me.lbl_X.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbl_X.Size = New System.Drawing.Size(44, 23)
        Me.lbl_X.TabIndex = 6
        Me.lbl_X.Text = "0"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.BackColor = System.Drawing.Color.Transparent
        Me.TabControl1.CanReorderTabs = True
        Me.TabControl1.Controls.Add(Me.TabControlPanel1)
        Me.TabControl1.Controls.Add(Me.TabControlPanel3)
        Me.TabControl1.Controls.Add(Me.TabControlPanel2)
        Me.TabControl1.Location = New System.Drawing.Point(3, 36)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedTabFont = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.TabControl1.SelectedTabIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(778, 494)
        Me.TabControl1.Style = DevComponents.DotNetBar.eTabStripStyle.Office2007Document
        Me.TabControl1.TabIndex = 5
        Me.TabControl1.TabLayoutType = DevComponents.DotNetBar.eTabLayoutType.MultilineWithNavigationBox
        Me.TabControl1.Tabs.Add(Me.TabItem1)
        Me.TabControl1.Tabs.Add(Me.TabItem3)
        Me.TabControl1.Text = "TabControl1"
        '
        'TabControlPanel1
        '
        Me.TabControlPanel1.Controls.Add(Me.RulerControl2)
        Me.TabControlPanel1.Controls.Add(Me.RulerControl1)
        Me.TabControlPanel1.Controls.Add(Me.Panel_Design)
        Me.TabControlPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel1.Location = New System.Drawing.Point(0, 25)
        Me.TabControlPanel1.Name = "TabControlPanel1"
        Me.TabControlPanel1.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel1.Size = New System.Drawing.Size(778, 469)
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
        'RulerControl2
        '
        Me.RulerControl2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.RulerControl2.BackColor = System.Drawing.Color.Khaki
        Me.RulerControl2.DivisionMarkFactor = 5
        Me.RulerControl2.Divisions = 10
        Me.RulerControl2.ForeColor = System.Drawing.Color.Black
        Me.RulerControl2.Location = New System.Drawing.Point(3, 36)
        Me.RulerControl2.MajorInterval = 1
        Me.RulerControl2.MiddleMarkFactor = 3
        Me.RulerControl2.MouseTrackingOn = False
        Me.RulerControl2.Name = "RulerControl2"
        Me.RulerControl2.Orientation = Lyquidity.UtilityLibrary.Controls.enumOrientation.orVertical
        Me.RulerControl2.RulerAlignment = Lyquidity.UtilityLibrary.Controls.enumRulerAlignment.raBottomOrRight
        Me.RulerControl2.ScaleMode = Lyquidity.UtilityLibrary.Controls.enumScaleMode.smCentimetres
        Me.RulerControl2.Size = New System.Drawing.Size(32, 429)
        Me.RulerControl2.StartValue = 0
        Me.RulerControl2.TabIndex = 2
        Me.RulerControl2.Text = "RulerControl2"
        Me.RulerControl2.VerticalNumbers = False
        Me.RulerControl2.ZoomFactor = 1
        '
        'RulerControl1
        '
        Me.RulerControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RulerControl1.BackColor = System.Drawing.Color.Khaki
        Me.RulerControl1.DivisionMarkFactor = 5
        Me.RulerControl1.Divisions = 10
        Me.RulerControl1.ForeColor = System.Drawing.Color.Black
        Me.RulerControl1.Location = New System.Drawing.Point(35, 4)
        Me.RulerControl1.MajorInterval = 1
        Me.RulerControl1.MiddleMarkFactor = 3
        Me.RulerControl1.MouseTrackingOn = False
        Me.RulerControl1.Name = "RulerControl1"
        Me.RulerControl1.Orientation = Lyquidity.UtilityLibrary.Controls.enumOrientation.orHorizontal
        Me.RulerControl1.RulerAlignment = Lyquidity.UtilityLibrary.Controls.enumRulerAlignment.raBottomOrRight
        Me.RulerControl1.ScaleMode = Lyquidity.UtilityLibrary.Controls.enumScaleMode.smCentimetres
        Me.RulerControl1.Size = New System.Drawing.Size(739, 31)
        Me.RulerControl1.StartValue = 0
        Me.RulerControl1.TabIndex = 1
        Me.RulerControl1.Text = "RulerControl1"
        Me.RulerControl1.VerticalNumbers = False
        Me.RulerControl1.ZoomFactor = 1
        '
        'Panel_Design
        '
        Me.Panel_Design.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel_Design.BackColor = System.Drawing.Color.White
        Me.Panel_Design.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel_Design.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel_Design.Location = New System.Drawing.Point(35, 37)
        Me.Panel_Design.Name = "Panel_Design"
        Me.Panel_Design.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Panel_Design.Size = New System.Drawing.Size(739, 428)
        Me.Panel_Design.TabIndex = 0
        '
        'TabItem1
        '
        Me.TabItem1.AttachedControl = Me.TabControlPanel1
        Me.TabItem1.Name = "TabItem1"
        Me.TabItem1.Text = "طراحی"
        '
        'TabControlPanel3
        '
        Me.TabControlPanel3.Controls.Add(Me.PanelEx1)
        Me.TabControlPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel3.Location = New System.Drawing.Point(0, 25)
        Me.TabControlPanel3.Name = "TabControlPanel3"
        Me.TabControlPanel3.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel3.Size = New System.Drawing.Size(778, 469)
        Me.TabControlPanel3.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel3.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.TabControlPanel3.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel3.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.TabControlPanel3.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Top) _
                    Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel3.Style.GradientAngle = 90
        Me.TabControlPanel3.TabIndex = 3
        Me.TabControlPanel3.TabItem = Me.TabItem3
        '
        'PanelEx1
        '
        Me.PanelEx1.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelEx1.Controls.Add(Me.chkIsColor)
        Me.PanelEx1.Controls.Add(Me.chkIsLandscape)
        Me.PanelEx1.Controls.Add(Me.LabelX8)
        Me.PanelEx1.Controls.Add(Me.nudMarginBottom)
        Me.PanelEx1.Controls.Add(Me.LabelX7)
        Me.PanelEx1.Controls.Add(Me.nudMarginTop)
        Me.PanelEx1.Controls.Add(Me.LabelX6)
        Me.PanelEx1.Controls.Add(Me.nudMarginRight)
        Me.PanelEx1.Controls.Add(Me.LabelX4)
        Me.PanelEx1.Controls.Add(Me.nudMarginLeft)
        Me.PanelEx1.Controls.Add(Me.LabelX3)
        Me.PanelEx1.Controls.Add(Me.nudPageWidth)
        Me.PanelEx1.Controls.Add(Me.LabelX1)
        Me.PanelEx1.Controls.Add(Me.nudPageHeight)
        Me.PanelEx1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelEx1.Location = New System.Drawing.Point(1, 1)
        Me.PanelEx1.Name = "PanelEx1"
        Me.PanelEx1.Size = New System.Drawing.Size(776, 467)
        Me.PanelEx1.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx1.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx1.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx1.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx1.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx1.Style.GradientAngle = 90
        Me.PanelEx1.TabIndex = 39
        '
        'chkIsColor
        '
        Me.chkIsColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkIsColor.Location = New System.Drawing.Point(407, 47)
        Me.chkIsColor.Name = "chkIsColor"
        Me.chkIsColor.Size = New System.Drawing.Size(80, 23)
        Me.chkIsColor.TabIndex = 49
        Me.chkIsColor.Text = "چاپ رنگی"
        '
        'chkIsLandscape
        '
        Me.chkIsLandscape.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkIsLandscape.Location = New System.Drawing.Point(407, 18)
        Me.chkIsLandscape.Name = "chkIsLandscape"
        Me.chkIsLandscape.Size = New System.Drawing.Size(80, 23)
        Me.chkIsLandscape.TabIndex = 48
        Me.chkIsLandscape.Text = "چاپ افقی"
        '
        'LabelX8
        '
        Me.LabelX8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX8.Location = New System.Drawing.Point(632, 163)
        Me.LabelX8.Name = "LabelX8"
        Me.LabelX8.Size = New System.Drawing.Size(136, 23)
        Me.LabelX8.TabIndex = 47
        Me.LabelX8.Text = "حاشیه از پایین"
        '
        'nudMarginBottom
        '
        Me.nudMarginBottom.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.nudMarginBottom.Location = New System.Drawing.Point(549, 163)
        Me.nudMarginBottom.Maximum = New Decimal(New Integer() {2000, 0, 0, 0})
        Me.nudMarginBottom.Name = "nudMarginBottom"
        Me.nudMarginBottom.Size = New System.Drawing.Size(77, 23)
        Me.nudMarginBottom.TabIndex = 46
        '
        'LabelX7
        '
        Me.LabelX7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX7.Location = New System.Drawing.Point(632, 134)
        Me.LabelX7.Name = "LabelX7"
        Me.LabelX7.Size = New System.Drawing.Size(136, 23)
        Me.LabelX7.TabIndex = 45
        Me.LabelX7.Text = "حاشیه از بالا"
        '
        'nudMarginTop
        '
        Me.nudMarginTop.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.nudMarginTop.Location = New System.Drawing.Point(549, 134)
        Me.nudMarginTop.Maximum = New Decimal(New Integer() {2000, 0, 0, 0})
        Me.nudMarginTop.Name = "nudMarginTop"
        Me.nudMarginTop.Size = New System.Drawing.Size(77, 23)
        Me.nudMarginTop.TabIndex = 44
        '
        'LabelX6
        '
        Me.LabelX6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX6.Location = New System.Drawing.Point(632, 105)
        Me.LabelX6.Name = "LabelX6"
        Me.LabelX6.Size = New System.Drawing.Size(136, 23)
        Me.LabelX6.TabIndex = 43
        Me.LabelX6.Text = "حاشیه از سمت راست"
        '
        'nudMarginRight
        '
        Me.nudMarginRight.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.nudMarginRight.Location = New System.Drawing.Point(549, 105)
        Me.nudMarginRight.Maximum = New Decimal(New Integer() {2000, 0, 0, 0})
        Me.nudMarginRight.Name = "nudMarginRight"
        Me.nudMarginRight.Size = New System.Drawing.Size(77, 23)
        Me.nudMarginRight.TabIndex = 42
        '
        'LabelX4
        '
        Me.LabelX4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX4.Location = New System.Drawing.Point(632, 76)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Size = New System.Drawing.Size(136, 23)
        Me.LabelX4.TabIndex = 41
        Me.LabelX4.Text = "حاشیه از سمت چپ"
        '
        'nudMarginLeft
        '
        Me.nudMarginLeft.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.nudMarginLeft.Location = New System.Drawing.Point(549, 76)
        Me.nudMarginLeft.Maximum = New Decimal(New Integer() {2000, 0, 0, 0})
        Me.nudMarginLeft.Name = "nudMarginLeft"
        Me.nudMarginLeft.Size = New System.Drawing.Size(77, 23)
        Me.nudMarginLeft.TabIndex = 40
        '
        'LabelX3
        '
        Me.LabelX3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX3.Location = New System.Drawing.Point(632, 47)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(136, 23)
        Me.LabelX3.TabIndex = 39
        Me.LabelX3.Text = "ارتفاع صفحه"
        '
        'nudPageWidth
        '
        Me.nudPageWidth.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.nudPageWidth.Location = New System.Drawing.Point(549, 18)
        Me.nudPageWidth.Maximum = New Decimal(New Integer() {2000, 0, 0, 0})
        Me.nudPageWidth.Name = "nudPageWidth"
        Me.nudPageWidth.Size = New System.Drawing.Size(77, 23)
        Me.nudPageWidth.TabIndex = 36
        '
        'LabelX1
        '
        Me.LabelX1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX1.Location = New System.Drawing.Point(632, 18)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(136, 23)
        Me.LabelX1.TabIndex = 38
        Me.LabelX1.Text = "عرض صفحه"
        '
        'nudPageHeight
        '
        Me.nudPageHeight.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.nudPageHeight.Location = New System.Drawing.Point(549, 47)
        Me.nudPageHeight.Maximum = New Decimal(New Integer() {2000, 0, 0, 0})
        Me.nudPageHeight.Name = "nudPageHeight"
        Me.nudPageHeight.Size = New System.Drawing.Size(77, 23)
        Me.nudPageHeight.TabIndex = 37
        '
        'TabItem3
        '
        Me.TabItem3.AttachedControl = Me.TabControlPanel3
        Me.TabItem3.Name = "TabItem3"
        Me.TabItem3.Text = "تنظیمات چاپ"
        '
        'TabControlPanel2
        '
        Me.TabControlPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel2.Location = New System.Drawing.Point(0, 25)
        Me.TabControlPanel2.Name = "TabControlPanel2"
        Me.TabControlPanel2.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel2.Size = New System.Drawing.Size(778, 469)
        Me.TabControlPanel2.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel2.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.TabControlPanel2.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel2.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.TabControlPanel2.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Top) _
                    Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel2.Style.GradientAngle = 90
        Me.TabControlPanel2.TabIndex = 2
        '
        'LabelX5
        '
        Me.LabelX5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX5.Location = New System.Drawing.Point(729, 5)
        Me.LabelX5.Name = "LabelX5"
        Me.LabelX5.Size = New System.Drawing.Size(48, 23)
        Me.LabelX5.TabIndex = 2
        Me.LabelX5.Text = "نام الگو"
        '
        'btnSaveAndClose
        '
        Me.btnSaveAndClose.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveAndClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveAndClose.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnSaveAndClose.Image = My.Resources.Resources.disk_blue
        Me.btnSaveAndClose.Location = New System.Drawing.Point(577, 532)
        Me.btnSaveAndClose.Name = "btnSaveAndClose"
        Me.btnSaveAndClose.Size = New System.Drawing.Size(101, 23)
        Me.btnSaveAndClose.TabIndex = 3
        Me.btnSaveAndClose.Text = "ثبت و خروج"
        Me.btnSaveAndClose.Tooltip = "F3"
        '
        'btnExit
        '
        Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnExit.Image = My.Resources.Resources.arrow_left_blue
        Me.btnExit.Location = New System.Drawing.Point(474, 532)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(101, 23)
        Me.btnExit.TabIndex = 4
        Me.btnExit.Text = "خروج"
        Me.btnExit.Tooltip = "Esc"
        '
        'btnSaveAndNew
        '
        Me.btnSaveAndNew.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveAndNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveAndNew.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnSaveAndNew.Image = My.Resources.Resources.disk_blue
        Me.btnSaveAndNew.Location = New System.Drawing.Point(680, 532)
        Me.btnSaveAndNew.Name = "btnSaveAndNew"
        Me.btnSaveAndNew.Size = New System.Drawing.Size(101, 23)
        Me.btnSaveAndNew.TabIndex = 2
        Me.btnSaveAndNew.Text = "ثبت"
        Me.btnSaveAndNew.Tooltip = "F2"
        '
        'txtRowName
        '
        Me.txtRowName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRowName.Border.Class = "TextBoxBorder"
        Me.txtRowName.FocusHighlightEnabled = True
        Me.txtRowName.Location = New System.Drawing.Point(485, 5)
        Me.txtRowName.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowName.Name = "txtRowName"
        Me.txtRowName.Size = New System.Drawing.Size(238, 23)
        Me.txtRowName.TabIndex = 0
        Me.txtRowName.TabStop = False
        '
        'LabelX2
        '
        Me.LabelX2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX2.Location = New System.Drawing.Point(399, 5)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(80, 23)
        Me.LabelX2.TabIndex = 4
        Me.LabelX2.Text = "اشیاء طراحی"
        '
        'TR_FrmEditChequePrintPattern
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 561)
        Me.Controls.Add(Me.PanelBackground)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "TR_FrmEditChequePrintPattern"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "الگوی چاپ چک"
        Me.PanelBackground.ResumeLayout(False)
        CType(Me.TabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabControlPanel1.ResumeLayout(False)
        Me.TabControlPanel3.ResumeLayout(False)
        Me.PanelEx1.ResumeLayout(False)
        CType(Me.nudMarginBottom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudMarginTop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudMarginRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudMarginLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudPageWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudPageHeight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBackground As DevComponents.DotNetBar.PanelEx
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtRowName As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnExit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnSaveAndNew As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX5 As DevComponents.DotNetBar.LabelX
    Friend WithEvents TabControl1 As DevComponents.DotNetBar.TabControl
    Friend WithEvents TabControlPanel1 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents TabItem1 As DevComponents.DotNetBar.TabItem
    Friend WithEvents TabControlPanel2 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents TabControlPanel3 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents TabItem3 As DevComponents.DotNetBar.TabItem
    Friend WithEvents Panel_Design As System.Windows.Forms.Panel
    Friend WithEvents RulerControl2 As Lyquidity.UtilityLibrary.Controls.RulerControl
    Friend WithEvents RulerControl1 As Lyquidity.UtilityLibrary.Controls.RulerControl
    Friend WithEvents btnSaveAndClose As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lbl_Y As DevComponents.DotNetBar.LabelX
    Friend WithEvents lbl_X As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnRemovePicture As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnSelectPicture As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnProperties As DevComponents.DotNetBar.ButtonX
    Friend WithEvents cboObjects As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents PanelEx1 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents chkIsColor As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents chkIsLandscape As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents LabelX8 As DevComponents.DotNetBar.LabelX
    Friend WithEvents nudMarginBottom As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelX7 As DevComponents.DotNetBar.LabelX
    Friend WithEvents nudMarginTop As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelX6 As DevComponents.DotNetBar.LabelX
    Friend WithEvents nudMarginRight As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents nudMarginLeft As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents nudPageWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents nudPageHeight As System.Windows.Forms.NumericUpDown
End Class
