<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TR_FrmEditChequePrintCotrolProperty
    Inherits System.Windows.Forms.Form

    'فرم بر روی لیست اجزای سازنده اجرا می کند تا پاکسازی انجام شود.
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

    'مورد نیاز برای طراح فرم ویندوز
    Private components As System.ComponentModel.IContainer

    'پروسیجر زیر برای طراح فرم ویندوز لازم است
    'با استفاده از طراح فرم ویندوز قابل اصلاح است.  
    'با استفاده از ویرایشگر کد آن را اصلاح نکنید.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TR_FrmEditChequePrintCotrolProperty))
        Me.PanelBackground = New DevComponents.DotNetBar.PanelEx
        Me.LabelX13 = New DevComponents.DotNetBar.LabelX
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX
        Me.nudHeight = New System.Windows.Forms.NumericUpDown
        Me.nudWidth = New System.Windows.Forms.NumericUpDown
        Me.nudTop = New System.Windows.Forms.NumericUpDown
        Me.nudLeft = New System.Windows.Forms.NumericUpDown
        Me.cboTextAlign = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.ComboItem3 = New DevComponents.Editors.ComboItem
        Me.ComboItem4 = New DevComponents.Editors.ComboItem
        Me.ComboItem5 = New DevComponents.Editors.ComboItem
        Me.ComboItem6 = New DevComponents.Editors.ComboItem
        Me.ComboItem7 = New DevComponents.Editors.ComboItem
        Me.ComboItem8 = New DevComponents.Editors.ComboItem
        Me.ComboItem9 = New DevComponents.Editors.ComboItem
        Me.ComboItem10 = New DevComponents.Editors.ComboItem
        Me.ComboItem11 = New DevComponents.Editors.ComboItem
        Me.cboRightToLeft = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.ComboItem1 = New DevComponents.Editors.ComboItem
        Me.ComboItem2 = New DevComponents.Editors.ComboItem
        Me.cpBackColor = New DevComponents.DotNetBar.ColorPickerButton
        Me.cpForeColor = New DevComponents.DotNetBar.ColorPickerButton
        Me.LabelX12 = New DevComponents.DotNetBar.LabelX
        Me.LabelX11 = New DevComponents.DotNetBar.LabelX
        Me.chkEnabled = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.LabelX10 = New DevComponents.DotNetBar.LabelX
        Me.LabelX9 = New DevComponents.DotNetBar.LabelX
        Me.LabelX8 = New DevComponents.DotNetBar.LabelX
        Me.LabelX7 = New DevComponents.DotNetBar.LabelX
        Me.LabelX6 = New DevComponents.DotNetBar.LabelX
        Me.txtTextSuffix = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtTextPrifix = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX
        Me.txtText = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX
        Me.btnFont = New DevComponents.DotNetBar.ButtonX
        Me.txtFont = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX
        Me.chkVisible = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.btnSaveAndClose = New DevComponents.DotNetBar.ButtonX
        Me.btnExit = New DevComponents.DotNetBar.ButtonX
        Me.btnSaveAndNew = New DevComponents.DotNetBar.ButtonX
        Me.txtName = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.PanelBackground.SuspendLayout()
        CType(Me.nudHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelBackground
        '
        Me.PanelBackground.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackground.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackground.Controls.Add(Me.LabelX13)
        Me.PanelBackground.Controls.Add(Me.LabelX2)
        Me.PanelBackground.Controls.Add(Me.nudHeight)
        Me.PanelBackground.Controls.Add(Me.nudWidth)
        Me.PanelBackground.Controls.Add(Me.nudTop)
        Me.PanelBackground.Controls.Add(Me.nudLeft)
        Me.PanelBackground.Controls.Add(Me.cboTextAlign)
        Me.PanelBackground.Controls.Add(Me.cboRightToLeft)
        Me.PanelBackground.Controls.Add(Me.cpBackColor)
        Me.PanelBackground.Controls.Add(Me.cpForeColor)
        Me.PanelBackground.Controls.Add(Me.LabelX12)
        Me.PanelBackground.Controls.Add(Me.LabelX11)
        Me.PanelBackground.Controls.Add(Me.chkEnabled)
        Me.PanelBackground.Controls.Add(Me.LabelX10)
        Me.PanelBackground.Controls.Add(Me.LabelX9)
        Me.PanelBackground.Controls.Add(Me.LabelX8)
        Me.PanelBackground.Controls.Add(Me.LabelX7)
        Me.PanelBackground.Controls.Add(Me.LabelX6)
        Me.PanelBackground.Controls.Add(Me.txtTextSuffix)
        Me.PanelBackground.Controls.Add(Me.txtTextPrifix)
        Me.PanelBackground.Controls.Add(Me.LabelX4)
        Me.PanelBackground.Controls.Add(Me.txtText)
        Me.PanelBackground.Controls.Add(Me.LabelX3)
        Me.PanelBackground.Controls.Add(Me.btnFont)
        Me.PanelBackground.Controls.Add(Me.txtFont)
        Me.PanelBackground.Controls.Add(Me.LabelX1)
        Me.PanelBackground.Controls.Add(Me.LabelX5)
        Me.PanelBackground.Controls.Add(Me.chkVisible)
        Me.PanelBackground.Controls.Add(Me.btnSaveAndClose)
        Me.PanelBackground.Controls.Add(Me.btnExit)
        Me.PanelBackground.Controls.Add(Me.btnSaveAndNew)
        Me.PanelBackground.Controls.Add(Me.txtName)
        Me.PanelBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackground.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackground.Name = "PanelBackground"
        Me.PanelBackground.Size = New System.Drawing.Size(388, 367)
        Me.PanelBackground.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelBackground.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelBackground.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelBackground.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelBackground.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelBackground.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelBackground.Style.GradientAngle = 90
        Me.PanelBackground.TabIndex = 0
        '
        'LabelX13
        '
        Me.LabelX13.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX13.Location = New System.Drawing.Point(262, 305)
        Me.LabelX13.Name = "LabelX13"
        Me.LabelX13.Size = New System.Drawing.Size(123, 23)
        Me.LabelX13.TabIndex = 35
        Me.LabelX13.Text = "رنگ زمینه"
        '
        'LabelX2
        '
        Me.LabelX2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX2.Location = New System.Drawing.Point(262, 279)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(123, 23)
        Me.LabelX2.TabIndex = 34
        Me.LabelX2.Text = "رنگ متن"
        '
        'nudHeight
        '
        Me.nudHeight.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.nudHeight.Location = New System.Drawing.Point(3, 203)
        Me.nudHeight.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nudHeight.Name = "nudHeight"
        Me.nudHeight.Size = New System.Drawing.Size(253, 23)
        Me.nudHeight.TabIndex = 33
        '
        'nudWidth
        '
        Me.nudWidth.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.nudWidth.Location = New System.Drawing.Point(3, 178)
        Me.nudWidth.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nudWidth.Name = "nudWidth"
        Me.nudWidth.Size = New System.Drawing.Size(253, 23)
        Me.nudWidth.TabIndex = 32
        '
        'nudTop
        '
        Me.nudTop.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.nudTop.Location = New System.Drawing.Point(3, 153)
        Me.nudTop.Maximum = New Decimal(New Integer() {2000, 0, 0, 0})
        Me.nudTop.Name = "nudTop"
        Me.nudTop.Size = New System.Drawing.Size(253, 23)
        Me.nudTop.TabIndex = 31
        '
        'nudLeft
        '
        Me.nudLeft.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.nudLeft.Location = New System.Drawing.Point(3, 128)
        Me.nudLeft.Maximum = New Decimal(New Integer() {2000, 0, 0, 0})
        Me.nudLeft.Name = "nudLeft"
        Me.nudLeft.Size = New System.Drawing.Size(253, 23)
        Me.nudLeft.TabIndex = 30
        '
        'cboTextAlign
        '
        Me.cboTextAlign.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboTextAlign.DisplayMember = "Text"
        Me.cboTextAlign.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboTextAlign.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTextAlign.ItemHeight = 17
        Me.cboTextAlign.Items.AddRange(New Object() {Me.ComboItem3, Me.ComboItem4, Me.ComboItem5, Me.ComboItem6, Me.ComboItem7, Me.ComboItem8, Me.ComboItem9, Me.ComboItem10, Me.ComboItem11})
        Me.cboTextAlign.Location = New System.Drawing.Point(3, 253)
        Me.cboTextAlign.Name = "cboTextAlign"
        Me.cboTextAlign.Size = New System.Drawing.Size(253, 23)
        Me.cboTextAlign.TabIndex = 29
        '
        'ComboItem3
        '
        Me.ComboItem3.Text = "بالا و چپ"
        '
        'ComboItem4
        '
        Me.ComboItem4.Text = "بالا و مرکز"
        '
        'ComboItem5
        '
        Me.ComboItem5.Text = "بالا و راست"
        '
        'ComboItem6
        '
        Me.ComboItem6.Text = "وسط و چپ"
        '
        'ComboItem7
        '
        Me.ComboItem7.Text = "وسط و مرکز"
        '
        'ComboItem8
        '
        Me.ComboItem8.Text = "وسط و راست"
        '
        'ComboItem9
        '
        Me.ComboItem9.Text = "پایین و چپ"
        '
        'ComboItem10
        '
        Me.ComboItem10.Text = "پایین و مرکز"
        '
        'ComboItem11
        '
        Me.ComboItem11.Text = "پایین و راست"
        '
        'cboRightToLeft
        '
        Me.cboRightToLeft.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboRightToLeft.DisplayMember = "Text"
        Me.cboRightToLeft.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboRightToLeft.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRightToLeft.ItemHeight = 17
        Me.cboRightToLeft.Items.AddRange(New Object() {Me.ComboItem1, Me.ComboItem2})
        Me.cboRightToLeft.Location = New System.Drawing.Point(3, 228)
        Me.cboRightToLeft.Name = "cboRightToLeft"
        Me.cboRightToLeft.Size = New System.Drawing.Size(253, 23)
        Me.cboRightToLeft.TabIndex = 28
        '
        'ComboItem1
        '
        Me.ComboItem1.Text = "راست به چپ"
        '
        'ComboItem2
        '
        Me.ComboItem2.Text = "چپ به راست"
        '
        'cpBackColor
        '
        Me.cpBackColor.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.cpBackColor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cpBackColor.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.cpBackColor.Image = CType(resources.GetObject("cpBackColor.Image"), System.Drawing.Image)
        Me.cpBackColor.Location = New System.Drawing.Point(3, 305)
        Me.cpBackColor.Name = "cpBackColor"
        Me.cpBackColor.SelectedColorImageRectangle = New System.Drawing.Rectangle(2, 2, 12, 12)
        Me.cpBackColor.Size = New System.Drawing.Size(253, 23)
        Me.cpBackColor.TabIndex = 27
        '
        'cpForeColor
        '
        Me.cpForeColor.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.cpForeColor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cpForeColor.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.cpForeColor.Image = CType(resources.GetObject("cpForeColor.Image"), System.Drawing.Image)
        Me.cpForeColor.Location = New System.Drawing.Point(3, 279)
        Me.cpForeColor.Name = "cpForeColor"
        Me.cpForeColor.SelectedColorImageRectangle = New System.Drawing.Rectangle(2, 2, 12, 12)
        Me.cpForeColor.Size = New System.Drawing.Size(253, 23)
        Me.cpForeColor.TabIndex = 26
        '
        'LabelX12
        '
        Me.LabelX12.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX12.Location = New System.Drawing.Point(262, 253)
        Me.LabelX12.Name = "LabelX12"
        Me.LabelX12.Size = New System.Drawing.Size(123, 23)
        Me.LabelX12.TabIndex = 25
        Me.LabelX12.Text = "موقعیت متن"
        '
        'LabelX11
        '
        Me.LabelX11.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX11.Location = New System.Drawing.Point(262, 228)
        Me.LabelX11.Name = "LabelX11"
        Me.LabelX11.Size = New System.Drawing.Size(123, 23)
        Me.LabelX11.TabIndex = 24
        Me.LabelX11.Text = "جهت متن"
        '
        'chkEnabled
        '
        Me.chkEnabled.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkEnabled.Location = New System.Drawing.Point(211, 334)
        Me.chkEnabled.Name = "chkEnabled"
        Me.chkEnabled.Size = New System.Drawing.Size(45, 23)
        Me.chkEnabled.TabIndex = 23
        Me.chkEnabled.TabStop = False
        Me.chkEnabled.Text = "فعال"
        '
        'LabelX10
        '
        Me.LabelX10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX10.Location = New System.Drawing.Point(262, 203)
        Me.LabelX10.Name = "LabelX10"
        Me.LabelX10.Size = New System.Drawing.Size(123, 23)
        Me.LabelX10.TabIndex = 22
        Me.LabelX10.Text = "ارتفاع"
        '
        'LabelX9
        '
        Me.LabelX9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX9.Location = New System.Drawing.Point(262, 178)
        Me.LabelX9.Name = "LabelX9"
        Me.LabelX9.Size = New System.Drawing.Size(123, 23)
        Me.LabelX9.TabIndex = 20
        Me.LabelX9.Text = "عرض"
        '
        'LabelX8
        '
        Me.LabelX8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX8.Location = New System.Drawing.Point(262, 153)
        Me.LabelX8.Name = "LabelX8"
        Me.LabelX8.Size = New System.Drawing.Size(123, 23)
        Me.LabelX8.TabIndex = 18
        Me.LabelX8.Text = "فاصله از سمت بالا"
        '
        'LabelX7
        '
        Me.LabelX7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX7.Location = New System.Drawing.Point(262, 128)
        Me.LabelX7.Name = "LabelX7"
        Me.LabelX7.Size = New System.Drawing.Size(123, 23)
        Me.LabelX7.TabIndex = 16
        Me.LabelX7.Text = "فاصله از سمت چپ"
        '
        'LabelX6
        '
        Me.LabelX6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX6.Location = New System.Drawing.Point(262, 103)
        Me.LabelX6.Name = "LabelX6"
        Me.LabelX6.Size = New System.Drawing.Size(123, 23)
        Me.LabelX6.TabIndex = 14
        Me.LabelX6.Text = "پسوند متن"
        '
        'txtTextSuffix
        '
        Me.txtTextSuffix.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtTextSuffix.Border.Class = "TextBoxBorder"
        Me.txtTextSuffix.FocusHighlightEnabled = True
        Me.txtTextSuffix.Location = New System.Drawing.Point(3, 103)
        Me.txtTextSuffix.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtTextSuffix.Name = "txtTextSuffix"
        Me.txtTextSuffix.Size = New System.Drawing.Size(253, 23)
        Me.txtTextSuffix.TabIndex = 13
        '
        'txtTextPrifix
        '
        Me.txtTextPrifix.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtTextPrifix.Border.Class = "TextBoxBorder"
        Me.txtTextPrifix.FocusHighlightEnabled = True
        Me.txtTextPrifix.Location = New System.Drawing.Point(3, 78)
        Me.txtTextPrifix.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtTextPrifix.Name = "txtTextPrifix"
        Me.txtTextPrifix.Size = New System.Drawing.Size(253, 23)
        Me.txtTextPrifix.TabIndex = 12
        '
        'LabelX4
        '
        Me.LabelX4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX4.Location = New System.Drawing.Point(262, 78)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Size = New System.Drawing.Size(123, 23)
        Me.LabelX4.TabIndex = 11
        Me.LabelX4.Text = "پیشوند متن"
        '
        'txtText
        '
        Me.txtText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtText.Border.Class = "TextBoxBorder"
        Me.txtText.FocusHighlightEnabled = True
        Me.txtText.Location = New System.Drawing.Point(3, 53)
        Me.txtText.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtText.Name = "txtText"
        Me.txtText.Size = New System.Drawing.Size(253, 23)
        Me.txtText.TabIndex = 10
        '
        'LabelX3
        '
        Me.LabelX3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX3.Location = New System.Drawing.Point(262, 53)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(123, 23)
        Me.LabelX3.TabIndex = 9
        Me.LabelX3.Text = "متن"
        '
        'btnFont
        '
        Me.btnFont.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnFont.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFont.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnFont.Image = My.Resources.Resources.font
        Me.btnFont.Location = New System.Drawing.Point(229, 28)
        Me.btnFont.Name = "btnFont"
        Me.btnFont.Size = New System.Drawing.Size(27, 23)
        Me.btnFont.TabIndex = 8
        Me.btnFont.TabStop = False
        '
        'txtFont
        '
        Me.txtFont.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFont.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtFont.Border.Class = "TextBoxBorder"
        Me.txtFont.FocusHighlightEnabled = True
        Me.txtFont.Location = New System.Drawing.Point(3, 28)
        Me.txtFont.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtFont.Name = "txtFont"
        Me.txtFont.ReadOnly = True
        Me.txtFont.Size = New System.Drawing.Size(224, 23)
        Me.txtFont.TabIndex = 7
        Me.txtFont.TabStop = False
        '
        'LabelX1
        '
        Me.LabelX1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX1.Location = New System.Drawing.Point(262, 28)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(123, 23)
        Me.LabelX1.TabIndex = 6
        Me.LabelX1.Text = "فونت"
        '
        'LabelX5
        '
        Me.LabelX5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX5.Location = New System.Drawing.Point(262, 3)
        Me.LabelX5.Name = "LabelX5"
        Me.LabelX5.Size = New System.Drawing.Size(123, 23)
        Me.LabelX5.TabIndex = 2
        Me.LabelX5.Text = "نام شیء انتخاب شده"
        '
        'chkVisible
        '
        Me.chkVisible.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkVisible.Location = New System.Drawing.Point(128, 334)
        Me.chkVisible.Name = "chkVisible"
        Me.chkVisible.Size = New System.Drawing.Size(65, 23)
        Me.chkVisible.TabIndex = 5
        Me.chkVisible.TabStop = False
        Me.chkVisible.Text = "نمایش"
        '
        'btnSaveAndClose
        '
        Me.btnSaveAndClose.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveAndClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveAndClose.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnSaveAndClose.Image = My.Resources.Resources.disk_blue
        Me.btnSaveAndClose.Location = New System.Drawing.Point(3, 341)
        Me.btnSaveAndClose.Name = "btnSaveAndClose"
        Me.btnSaveAndClose.Size = New System.Drawing.Size(51, 23)
        Me.btnSaveAndClose.TabIndex = 3
        Me.btnSaveAndClose.Text = "ثبت و خروج"
        Me.btnSaveAndClose.Tooltip = "F3"
        Me.btnSaveAndClose.Visible = False
        '
        'btnExit
        '
        Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnExit.Image = My.Resources.Resources.arrow_left_blue
        Me.btnExit.Location = New System.Drawing.Point(334, 340)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(51, 23)
        Me.btnExit.TabIndex = 4
        Me.btnExit.Text = "خروج"
        Me.btnExit.Tooltip = "Esc"
        Me.btnExit.Visible = False
        '
        'btnSaveAndNew
        '
        Me.btnSaveAndNew.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveAndNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveAndNew.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnSaveAndNew.Image = My.Resources.Resources.disk_blue
        Me.btnSaveAndNew.Location = New System.Drawing.Point(277, 340)
        Me.btnSaveAndNew.Name = "btnSaveAndNew"
        Me.btnSaveAndNew.Size = New System.Drawing.Size(51, 23)
        Me.btnSaveAndNew.TabIndex = 2
        Me.btnSaveAndNew.Text = "ثبت"
        Me.btnSaveAndNew.Tooltip = "F2"
        Me.btnSaveAndNew.Visible = False
        '
        'txtName
        '
        Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtName.Border.Class = "TextBoxBorder"
        Me.txtName.FocusHighlightEnabled = True
        Me.txtName.Location = New System.Drawing.Point(3, 3)
        Me.txtName.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtName.Name = "txtName"
        Me.txtName.ReadOnly = True
        Me.txtName.Size = New System.Drawing.Size(253, 23)
        Me.txtName.TabIndex = 0
        Me.txtName.TabStop = False
        '
        'TR_FrmEditChequePrintCotrolProperty
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(388, 367)
        Me.Controls.Add(Me.PanelBackground)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TR_FrmEditChequePrintCotrolProperty"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "مقادیر شیء انتخاب شده"
        Me.PanelBackground.ResumeLayout(False)
        CType(Me.nudHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudTop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBackground As DevComponents.DotNetBar.PanelEx
    Friend WithEvents txtName As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnSaveAndClose As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnExit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnSaveAndNew As DevComponents.DotNetBar.ButtonX
    Friend WithEvents chkVisible As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents LabelX5 As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnFont As DevComponents.DotNetBar.ButtonX
    Friend WithEvents txtFont As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX10 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX9 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX8 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX7 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX6 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtTextSuffix As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtTextPrifix As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtText As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents cboRightToLeft As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents ComboItem1 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem2 As DevComponents.Editors.ComboItem
    Friend WithEvents cpBackColor As DevComponents.DotNetBar.ColorPickerButton
    Friend WithEvents cpForeColor As DevComponents.DotNetBar.ColorPickerButton
    Friend WithEvents LabelX12 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX11 As DevComponents.DotNetBar.LabelX
    Friend WithEvents chkEnabled As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents cboTextAlign As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents ComboItem3 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem4 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem5 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem6 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem7 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem8 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem9 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem10 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem11 As DevComponents.Editors.ComboItem
    Friend WithEvents nudHeight As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudTop As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudLeft As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelX13 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX

End Class
