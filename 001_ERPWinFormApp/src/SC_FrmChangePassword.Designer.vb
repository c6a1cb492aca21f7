<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SC_FrmChangePassword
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SC_FrmChangePassword))
        Me.PanelBackground = New DevComponents.DotNetBar.PanelEx
        Me.ReflectionImage1 = New DevComponents.DotNetBar.Controls.ReflectionImage
        Me.lblUserLoginPasswordRepeatStar = New DevComponents.DotNetBar.LabelX
        Me.LabelX9 = New DevComponents.DotNetBar.LabelX
        Me.txtUserLoginPasswordRepeat = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.lblUserLoginPasswordStar = New DevComponents.DotNetBar.LabelX
        Me.LabelX7 = New DevComponents.DotNetBar.LabelX
        Me.txtUserLoginPassword = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX
        Me.txtUserLoginName = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX
        Me.txtRowName = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.btnSaveAndClose = New DevComponents.DotNetBar.ButtonX
        Me.btnExit = New DevComponents.DotNetBar.ButtonX
        Me.PanelBackground.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelBackground
        '
        Me.PanelBackground.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackground.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackground.Controls.Add(Me.ReflectionImage1)
        Me.PanelBackground.Controls.Add(Me.lblUserLoginPasswordRepeatStar)
        Me.PanelBackground.Controls.Add(Me.LabelX9)
        Me.PanelBackground.Controls.Add(Me.txtUserLoginPasswordRepeat)
        Me.PanelBackground.Controls.Add(Me.lblUserLoginPasswordStar)
        Me.PanelBackground.Controls.Add(Me.LabelX7)
        Me.PanelBackground.Controls.Add(Me.txtUserLoginPassword)
        Me.PanelBackground.Controls.Add(Me.LabelX5)
        Me.PanelBackground.Controls.Add(Me.txtUserLoginName)
        Me.PanelBackground.Controls.Add(Me.LabelX1)
        Me.PanelBackground.Controls.Add(Me.txtRowName)
        Me.PanelBackground.Controls.Add(Me.btnSaveAndClose)
        Me.PanelBackground.Controls.Add(Me.btnExit)
        Me.PanelBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackground.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackground.Name = "PanelBackground"
        Me.PanelBackground.Size = New System.Drawing.Size(429, 148)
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
        'ReflectionImage1
        '
        Me.ReflectionImage1.Image = My.Resources.Resources.keys
        Me.ReflectionImage1.Location = New System.Drawing.Point(3, 14)
        Me.ReflectionImage1.Name = "ReflectionImage1"
        Me.ReflectionImage1.Size = New System.Drawing.Size(45, 84)
        Me.ReflectionImage1.TabIndex = 23
        Me.ReflectionImage1.TabStop = False
        '
        'lblUserLoginPasswordRepeatStar
        '
        Me.lblUserLoginPasswordRepeatStar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblUserLoginPasswordRepeatStar.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblUserLoginPasswordRepeatStar.ForeColor = System.Drawing.Color.Maroon
        Me.lblUserLoginPasswordRepeatStar.Location = New System.Drawing.Point(293, 89)
        Me.lblUserLoginPasswordRepeatStar.Name = "lblUserLoginPasswordRepeatStar"
        Me.lblUserLoginPasswordRepeatStar.Size = New System.Drawing.Size(12, 23)
        Me.lblUserLoginPasswordRepeatStar.TabIndex = 22
        Me.lblUserLoginPasswordRepeatStar.Text = "*"
        Me.lblUserLoginPasswordRepeatStar.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'LabelX9
        '
        Me.LabelX9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX9.Location = New System.Drawing.Point(293, 89)
        Me.LabelX9.Name = "LabelX9"
        Me.LabelX9.Size = New System.Drawing.Size(124, 23)
        Me.LabelX9.TabIndex = 20
        Me.LabelX9.Text = "تکرار کلمه عبور جدید"
        '
        'txtUserLoginPasswordRepeat
        '
        Me.txtUserLoginPasswordRepeat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtUserLoginPasswordRepeat.Border.Class = "TextBoxBorder"
        Me.txtUserLoginPasswordRepeat.FocusHighlightEnabled = True
        Me.txtUserLoginPasswordRepeat.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtUserLoginPasswordRepeat.Location = New System.Drawing.Point(53, 88)
        Me.txtUserLoginPasswordRepeat.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtUserLoginPasswordRepeat.Name = "txtUserLoginPasswordRepeat"
        Me.txtUserLoginPasswordRepeat.PasswordChar = Global.Microsoft.VisualBasic.ChrW(8226)
        Me.txtUserLoginPasswordRepeat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUserLoginPasswordRepeat.Size = New System.Drawing.Size(234, 23)
        Me.txtUserLoginPasswordRepeat.TabIndex = 3
        '
        'lblUserLoginPasswordStar
        '
        Me.lblUserLoginPasswordStar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblUserLoginPasswordStar.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblUserLoginPasswordStar.ForeColor = System.Drawing.Color.Maroon
        Me.lblUserLoginPasswordStar.Location = New System.Drawing.Point(293, 64)
        Me.lblUserLoginPasswordStar.Name = "lblUserLoginPasswordStar"
        Me.lblUserLoginPasswordStar.Size = New System.Drawing.Size(12, 23)
        Me.lblUserLoginPasswordStar.TabIndex = 19
        Me.lblUserLoginPasswordStar.Text = "*"
        Me.lblUserLoginPasswordStar.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'LabelX7
        '
        Me.LabelX7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX7.Location = New System.Drawing.Point(311, 64)
        Me.LabelX7.Name = "LabelX7"
        Me.LabelX7.Size = New System.Drawing.Size(106, 23)
        Me.LabelX7.TabIndex = 17
        Me.LabelX7.Text = "کلمه عبور جدید"
        '
        'txtUserLoginPassword
        '
        Me.txtUserLoginPassword.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtUserLoginPassword.Border.Class = "TextBoxBorder"
        Me.txtUserLoginPassword.FocusHighlightEnabled = True
        Me.txtUserLoginPassword.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtUserLoginPassword.Location = New System.Drawing.Point(53, 63)
        Me.txtUserLoginPassword.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtUserLoginPassword.Name = "txtUserLoginPassword"
        Me.txtUserLoginPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(8226)
        Me.txtUserLoginPassword.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUserLoginPassword.Size = New System.Drawing.Size(234, 23)
        Me.txtUserLoginPassword.TabIndex = 2
        '
        'LabelX5
        '
        Me.LabelX5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX5.Location = New System.Drawing.Point(311, 39)
        Me.LabelX5.Name = "LabelX5"
        Me.LabelX5.Size = New System.Drawing.Size(106, 23)
        Me.LabelX5.TabIndex = 14
        Me.LabelX5.Text = "نام کاربری"
        '
        'txtUserLoginName
        '
        Me.txtUserLoginName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUserLoginName.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtUserLoginName.Border.Class = "TextBoxBorder"
        Me.txtUserLoginName.FocusHighlightEnabled = True
        Me.txtUserLoginName.Location = New System.Drawing.Point(53, 38)
        Me.txtUserLoginName.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtUserLoginName.Name = "txtUserLoginName"
        Me.txtUserLoginName.ReadOnly = True
        Me.txtUserLoginName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUserLoginName.Size = New System.Drawing.Size(234, 23)
        Me.txtUserLoginName.TabIndex = 1
        Me.txtUserLoginName.TabStop = False
        '
        'LabelX1
        '
        Me.LabelX1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX1.Location = New System.Drawing.Point(311, 14)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(106, 23)
        Me.LabelX1.TabIndex = 0
        Me.LabelX1.Text = "نام و نام خانوادگی"
        '
        'txtRowName
        '
        Me.txtRowName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRowName.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtRowName.Border.Class = "TextBoxBorder"
        Me.txtRowName.FocusHighlightEnabled = True
        Me.txtRowName.Location = New System.Drawing.Point(53, 13)
        Me.txtRowName.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowName.Name = "txtRowName"
        Me.txtRowName.ReadOnly = True
        Me.txtRowName.Size = New System.Drawing.Size(234, 23)
        Me.txtRowName.TabIndex = 0
        Me.txtRowName.TabStop = False
        '
        'btnSaveAndClose
        '
        Me.btnSaveAndClose.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveAndClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveAndClose.ColorTable = DevComponents.DotNetBar.eButtonColor.MagentaWithBackground
        Me.btnSaveAndClose.Image = My.Resources.Resources.disk_blue
        Me.btnSaveAndClose.Location = New System.Drawing.Point(186, 118)
        Me.btnSaveAndClose.Name = "btnSaveAndClose"
        Me.btnSaveAndClose.Size = New System.Drawing.Size(101, 23)
        Me.btnSaveAndClose.TabIndex = 7
        Me.btnSaveAndClose.Text = "ثبت و خروج"
        Me.btnSaveAndClose.Tooltip = "F3"
        '
        'btnExit
        '
        Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.MagentaWithBackground
        Me.btnExit.Image = My.Resources.Resources.arrow_left_blue
        Me.btnExit.Location = New System.Drawing.Point(83, 118)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(101, 23)
        Me.btnExit.TabIndex = 8
        Me.btnExit.Text = "خروج"
        Me.btnExit.Tooltip = "Esc"
        '
        'SC_FrmChangePassword
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(429, 148)
        Me.Controls.Add(Me.PanelBackground)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "FrmChangePassword"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "تغییر کلمه عبور"
        Me.PanelBackground.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBackground As DevComponents.DotNetBar.PanelEx
    Friend WithEvents btnSaveAndClose As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnExit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtRowName As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lblUserLoginPasswordRepeatStar As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX9 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtUserLoginPasswordRepeat As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lblUserLoginPasswordStar As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX7 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtUserLoginPassword As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX5 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtUserLoginName As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents ReflectionImage1 As DevComponents.DotNetBar.Controls.ReflectionImage

End Class
