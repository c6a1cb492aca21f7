<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GN_FrmAppGraphicalSettings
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GN_FrmAppGraphicalSettings))
        Me.PanelEx1 = New DevComponents.DotNetBar.PanelEx
        Me.txtDesktopFont = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.btnDesktopFont = New DevComponents.DotNetBar.ButtonX
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX
        Me.btnSave = New DevComponents.DotNetBar.ButtonX
        Me.btnExit = New DevComponents.DotNetBar.ButtonX
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX
        Me.cboBackgrndPicLayout = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.txtBackGrndPicpath = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX
        Me.btnSelectBackGrndPic = New DevComponents.DotNetBar.ButtonX
        Me.picBackGrndPreview = New System.Windows.Forms.PictureBox
        Me.cboOffice2007colorTable = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX
        Me.btnMnuCaptionFont = New DevComponents.DotNetBar.ButtonX
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX
        Me.txtDateTimeFont = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.btnDateTimeFont = New DevComponents.DotNetBar.ButtonX
        Me.LabelX6 = New DevComponents.DotNetBar.LabelX
        Me.FontDialog_DesktopFont = New System.Windows.Forms.FontDialog
        Me.FontDialog_MnuCaptionFont = New System.Windows.Forms.FontDialog
        Me.txtMnuCaptionFont = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.FontDialog_DateTimeFont = New System.Windows.Forms.FontDialog
        Me.PanelEx1.SuspendLayout()
        CType(Me.picBackGrndPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelEx1
        '
        Me.PanelEx1.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelEx1.Controls.Add(Me.txtMnuCaptionFont)
        Me.PanelEx1.Controls.Add(Me.txtDateTimeFont)
        Me.PanelEx1.Controls.Add(Me.btnDateTimeFont)
        Me.PanelEx1.Controls.Add(Me.LabelX6)
        Me.PanelEx1.Controls.Add(Me.btnMnuCaptionFont)
        Me.PanelEx1.Controls.Add(Me.LabelX5)
        Me.PanelEx1.Controls.Add(Me.txtDesktopFont)
        Me.PanelEx1.Controls.Add(Me.btnDesktopFont)
        Me.PanelEx1.Controls.Add(Me.LabelX4)
        Me.PanelEx1.Controls.Add(Me.btnSave)
        Me.PanelEx1.Controls.Add(Me.btnExit)
        Me.PanelEx1.Controls.Add(Me.LabelX3)
        Me.PanelEx1.Controls.Add(Me.cboBackgrndPicLayout)
        Me.PanelEx1.Controls.Add(Me.txtBackGrndPicpath)
        Me.PanelEx1.Controls.Add(Me.LabelX2)
        Me.PanelEx1.Controls.Add(Me.btnSelectBackGrndPic)
        Me.PanelEx1.Controls.Add(Me.picBackGrndPreview)
        Me.PanelEx1.Controls.Add(Me.cboOffice2007colorTable)
        Me.PanelEx1.Controls.Add(Me.LabelX1)
        Me.PanelEx1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelEx1.Location = New System.Drawing.Point(0, 0)
        Me.PanelEx1.Name = "PanelEx1"
        Me.PanelEx1.Size = New System.Drawing.Size(500, 211)
        Me.PanelEx1.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx1.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx1.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx1.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx1.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx1.Style.GradientAngle = 90
        Me.PanelEx1.TabIndex = 0
        '
        'txtDesktopFont
        '
        Me.txtDesktopFont.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDesktopFont.BackColor = System.Drawing.SystemColors.Info
        Me.txtDesktopFont.Border.Class = "TextBoxBorder"
        Me.txtDesktopFont.Location = New System.Drawing.Point(180, 90)
        Me.txtDesktopFont.Name = "txtDesktopFont"
        Me.txtDesktopFont.ReadOnly = True
        Me.txtDesktopFont.Size = New System.Drawing.Size(149, 23)
        Me.txtDesktopFont.TabIndex = 134
        Me.txtDesktopFont.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnDesktopFont
        '
        Me.btnDesktopFont.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnDesktopFont.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDesktopFont.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnDesktopFont.Image = My.Resources.Resources.font
        Me.btnDesktopFont.Location = New System.Drawing.Point(331, 90)
        Me.btnDesktopFont.Name = "btnDesktopFont"
        Me.btnDesktopFont.Size = New System.Drawing.Size(27, 23)
        Me.btnDesktopFont.TabIndex = 133
        '
        'LabelX4
        '
        Me.LabelX4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX4.Location = New System.Drawing.Point(364, 90)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Size = New System.Drawing.Size(125, 23)
        Me.LabelX4.TabIndex = 132
        Me.LabelX4.Text = "فونت منوها"
        '
        'btnSave
        '
        Me.btnSave.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnSave.Location = New System.Drawing.Point(423, 179)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(66, 23)
        Me.btnSave.TabIndex = 130
        Me.btnSave.Text = "ذخیره"
        '
        'btnExit
        '
        Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnExit.Location = New System.Drawing.Point(356, 179)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(66, 23)
        Me.btnExit.TabIndex = 131
        Me.btnExit.Text = "انصراف"
        '
        'LabelX3
        '
        Me.LabelX3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX3.Location = New System.Drawing.Point(364, 64)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(125, 23)
        Me.LabelX3.TabIndex = 128
        Me.LabelX3.Text = "نوع نمایش تصویر"
        '
        'cboBackgrndPicLayout
        '
        Me.cboBackgrndPicLayout.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboBackgrndPicLayout.DisplayMember = "Text"
        Me.cboBackgrndPicLayout.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboBackgrndPicLayout.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBackgrndPicLayout.ItemHeight = 17
        Me.cboBackgrndPicLayout.Location = New System.Drawing.Point(180, 64)
        Me.cboBackgrndPicLayout.Name = "cboBackgrndPicLayout"
        Me.cboBackgrndPicLayout.Size = New System.Drawing.Size(149, 23)
        Me.cboBackgrndPicLayout.TabIndex = 127
        '
        'txtBackGrndPicpath
        '
        Me.txtBackGrndPicpath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBackGrndPicpath.BackColor = System.Drawing.SystemColors.Info
        Me.txtBackGrndPicpath.Border.Class = "TextBoxBorder"
        Me.txtBackGrndPicpath.Location = New System.Drawing.Point(180, 38)
        Me.txtBackGrndPicpath.Name = "txtBackGrndPicpath"
        Me.txtBackGrndPicpath.ReadOnly = True
        Me.txtBackGrndPicpath.Size = New System.Drawing.Size(149, 23)
        Me.txtBackGrndPicpath.TabIndex = 126
        Me.txtBackGrndPicpath.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LabelX2
        '
        Me.LabelX2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX2.Location = New System.Drawing.Point(385, 38)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(104, 23)
        Me.LabelX2.TabIndex = 125
        Me.LabelX2.Text = "تصویر زمینه"
        '
        'btnSelectBackGrndPic
        '
        Me.btnSelectBackGrndPic.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSelectBackGrndPic.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelectBackGrndPic.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnSelectBackGrndPic.Location = New System.Drawing.Point(331, 38)
        Me.btnSelectBackGrndPic.Name = "btnSelectBackGrndPic"
        Me.btnSelectBackGrndPic.Size = New System.Drawing.Size(27, 23)
        Me.btnSelectBackGrndPic.TabIndex = 124
        Me.btnSelectBackGrndPic.Text = "..."
        '
        'picBackGrndPreview
        '
        Me.picBackGrndPreview.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picBackGrndPreview.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBackGrndPreview.Location = New System.Drawing.Point(3, 12)
        Me.picBackGrndPreview.Name = "picBackGrndPreview"
        Me.picBackGrndPreview.Size = New System.Drawing.Size(171, 190)
        Me.picBackGrndPreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picBackGrndPreview.TabIndex = 123
        Me.picBackGrndPreview.TabStop = False
        '
        'cboOffice2007colorTable
        '
        Me.cboOffice2007colorTable.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboOffice2007colorTable.DisplayMember = "Text"
        Me.cboOffice2007colorTable.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboOffice2007colorTable.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOffice2007colorTable.ItemHeight = 17
        Me.cboOffice2007colorTable.Location = New System.Drawing.Point(180, 12)
        Me.cboOffice2007colorTable.Name = "cboOffice2007colorTable"
        Me.cboOffice2007colorTable.Size = New System.Drawing.Size(149, 23)
        Me.cboOffice2007colorTable.TabIndex = 12
        '
        'LabelX1
        '
        Me.LabelX1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX1.Location = New System.Drawing.Point(364, 12)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(125, 23)
        Me.LabelX1.TabIndex = 11
        Me.LabelX1.Text = "رنگ فرمها"
        '
        'btnMnuCaptionFont
        '
        Me.btnMnuCaptionFont.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnMnuCaptionFont.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMnuCaptionFont.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnMnuCaptionFont.Image = My.Resources.Resources.font
        Me.btnMnuCaptionFont.Location = New System.Drawing.Point(331, 116)
        Me.btnMnuCaptionFont.Name = "btnMnuCaptionFont"
        Me.btnMnuCaptionFont.Size = New System.Drawing.Size(27, 23)
        Me.btnMnuCaptionFont.TabIndex = 136
        '
        'LabelX5
        '
        Me.LabelX5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX5.Location = New System.Drawing.Point(364, 116)
        Me.LabelX5.Name = "LabelX5"
        Me.LabelX5.Size = New System.Drawing.Size(125, 23)
        Me.LabelX5.TabIndex = 135
        Me.LabelX5.Text = "فونت منوی منتخب"
        '
        'txtDateTimeFont
        '
        Me.txtDateTimeFont.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDateTimeFont.BackColor = System.Drawing.SystemColors.Info
        Me.txtDateTimeFont.Border.Class = "TextBoxBorder"
        Me.txtDateTimeFont.Location = New System.Drawing.Point(180, 143)
        Me.txtDateTimeFont.Name = "txtDateTimeFont"
        Me.txtDateTimeFont.ReadOnly = True
        Me.txtDateTimeFont.Size = New System.Drawing.Size(149, 23)
        Me.txtDateTimeFont.TabIndex = 140
        Me.txtDateTimeFont.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnDateTimeFont
        '
        Me.btnDateTimeFont.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnDateTimeFont.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDateTimeFont.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnDateTimeFont.Image = My.Resources.Resources.font
        Me.btnDateTimeFont.Location = New System.Drawing.Point(331, 143)
        Me.btnDateTimeFont.Name = "btnDateTimeFont"
        Me.btnDateTimeFont.Size = New System.Drawing.Size(27, 23)
        Me.btnDateTimeFont.TabIndex = 139
        '
        'LabelX6
        '
        Me.LabelX6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX6.Location = New System.Drawing.Point(364, 143)
        Me.LabelX6.Name = "LabelX6"
        Me.LabelX6.Size = New System.Drawing.Size(125, 23)
        Me.LabelX6.TabIndex = 138
        Me.LabelX6.Text = "فونت تاریخ روز جاری"
        '
        'FontDialog_DesktopFont
        '
        Me.FontDialog_DesktopFont.Color = System.Drawing.SystemColors.ControlText
        Me.FontDialog_DesktopFont.Font = My.MySettings.Default.DesktopFont
        '
        'FontDialog_MnuCaptionFont
        '
        Me.FontDialog_MnuCaptionFont.Color = System.Drawing.SystemColors.ControlText
        Me.FontDialog_MnuCaptionFont.Font = My.MySettings.Default.MnuCaptionFont
        '
        'txtMnuCaptionFont
        '
        Me.txtMnuCaptionFont.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMnuCaptionFont.BackColor = System.Drawing.SystemColors.Info
        Me.txtMnuCaptionFont.Border.Class = "TextBoxBorder"
        Me.txtMnuCaptionFont.Location = New System.Drawing.Point(180, 116)
        Me.txtMnuCaptionFont.Name = "txtMnuCaptionFont"
        Me.txtMnuCaptionFont.ReadOnly = True
        Me.txtMnuCaptionFont.Size = New System.Drawing.Size(149, 23)
        Me.txtMnuCaptionFont.TabIndex = 141
        Me.txtMnuCaptionFont.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'FontDialog_DateTimeFont
        '
        Me.FontDialog_DateTimeFont.Color = System.Drawing.SystemColors.ControlText
        Me.FontDialog_DateTimeFont.Font = My.MySettings.Default.DateTimeFont
        '
        'GN_FrmAppGraphicalSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(500, 211)
        Me.Controls.Add(Me.PanelEx1)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MinimumSize = New System.Drawing.Size(452, 202)
        Me.Name = "GN_FrmAppGraphicalSettings"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "تنظیمات ظاهر گرافیکی برنامه"
        Me.PanelEx1.ResumeLayout(False)
        CType(Me.picBackGrndPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX5 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX6 As DevComponents.DotNetBar.LabelX
End Class
