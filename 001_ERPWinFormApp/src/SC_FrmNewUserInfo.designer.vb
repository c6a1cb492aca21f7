<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SC_FrmNewUserInfo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SC_FrmNewUserInfo))
        Me.PanelBackground = New DevComponents.DotNetBar.PanelEx()
        Me.chkIsAdmin = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.lblUserLoginPasswordRepeatStar = New DevComponents.DotNetBar.LabelX()
        Me.LabelX9 = New DevComponents.DotNetBar.LabelX()
        Me.txtUserLoginPasswordRepeat = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.lblUserLoginPasswordStar = New DevComponents.DotNetBar.LabelX()
        Me.LabelX7 = New DevComponents.DotNetBar.LabelX()
        Me.txtUserLoginPassword = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX()
        Me.txtUserLoginName = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.txtRowName = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.chkIsActive = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.btnSaveAndClose = New DevComponents.DotNetBar.ButtonX()
        Me.btnExit = New DevComponents.DotNetBar.ButtonX()
        Me.btnSaveAndNew = New DevComponents.DotNetBar.ButtonX()
        Me.txtRowDesc = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX()
        Me.PanelBackground.SuspendLayout()
        Me.SuspendLayout()
        'PanelBackground
        Me.PanelBackground.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackground.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackground.Controls.Add(Me.chkIsAdmin)
        Me.PanelBackground.Controls.Add(Me.lblUserLoginPasswordRepeatStar)
        Me.PanelBackground.Controls.Add(Me.LabelX9)
        Me.PanelBackground.Controls.Add(Me.txtUserLoginPasswordRepeat)
        Me.PanelBackground.Controls.Add(Me.lblUserLoginPasswordStar)
        Me.PanelBackground.Controls.Add(Me.LabelX7)
        Me.PanelBackground.Controls.Add(Me.txtUserLoginPassword)
        Me.PanelBackground.Controls.Add(Me.LabelX4)
        Me.PanelBackground.Controls.Add(Me.LabelX5)
        Me.PanelBackground.Controls.Add(Me.txtUserLoginName)
        Me.PanelBackground.Controls.Add(Me.LabelX3)
        Me.PanelBackground.Controls.Add(Me.LabelX1)
        Me.PanelBackground.Controls.Add(Me.txtRowName)
        Me.PanelBackground.Controls.Add(Me.chkIsActive)
        Me.PanelBackground.Controls.Add(Me.btnSaveAndClose)
        Me.PanelBackground.Controls.Add(Me.btnExit)
        Me.PanelBackground.Controls.Add(Me.btnSaveAndNew)
        Me.PanelBackground.Controls.Add(Me.txtRowDesc)
        Me.PanelBackground.Controls.Add(Me.LabelX2)
        Me.PanelBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackground.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackground.Name = "PanelBackground"
        Me.PanelBackground.Size = New System.Drawing.Size(458, 201)
        Me.PanelBackground.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelBackground.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelBackground.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelBackground.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelBackground.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelBackground.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelBackground.Style.GradientAngle = 90
        Me.PanelBackground.TabIndex = 0
        'chkIsAdmin
        Me.chkIsAdmin.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkIsAdmin.Location = New System.Drawing.Point(209, 143)
        Me.chkIsAdmin.Name = "chkIsAdmin"
        Me.chkIsAdmin.Size = New System.Drawing.Size(107, 23)
        Me.chkIsAdmin.TabIndex = 5
        Me.chkIsAdmin.TabStop = False
        Me.chkIsAdmin.Text = "مدیر سیستم"
        'lblUserLoginPasswordRepeatStar
        Me.lblUserLoginPasswordRepeatStar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblUserLoginPasswordRepeatStar.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblUserLoginPasswordRepeatStar.ForeColor = System.Drawing.Color.Maroon
        Me.lblUserLoginPasswordRepeatStar.Location = New System.Drawing.Point(322, 89)
        Me.lblUserLoginPasswordRepeatStar.Name = "lblUserLoginPasswordRepeatStar"
        Me.lblUserLoginPasswordRepeatStar.Size = New System.Drawing.Size(12, 23)
        Me.lblUserLoginPasswordRepeatStar.TabIndex = 22
        Me.lblUserLoginPasswordRepeatStar.Text = "*"
        Me.lblUserLoginPasswordRepeatStar.TextAlignment = System.Drawing.StringAlignment.Center
        'LabelX9
        Me.LabelX9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX9.Location = New System.Drawing.Point(340, 89)
        Me.LabelX9.Name = "LabelX9"
        Me.LabelX9.Size = New System.Drawing.Size(106, 23)
        Me.LabelX9.TabIndex = 20
        Me.LabelX9.Text = "تکرار کلمه عبور"
        'txtUserLoginPasswordRepeat
        Me.txtUserLoginPasswordRepeat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUserLoginPasswordRepeat.Border.Class = "TextBoxBorder"
        Me.txtUserLoginPasswordRepeat.FocusHighlightEnabled = True
        Me.txtUserLoginPasswordRepeat.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtUserLoginPasswordRepeat.Location = New System.Drawing.Point(82, 88)
        Me.txtUserLoginPasswordRepeat.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtUserLoginPasswordRepeat.Name = "txtUserLoginPasswordRepeat"
        Me.txtUserLoginPasswordRepeat.PasswordChar = Global.Microsoft.VisualBasic.ChrW(8226)
        Me.txtUserLoginPasswordRepeat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUserLoginPasswordRepeat.Size = New System.Drawing.Size(234, 23)
        Me.txtUserLoginPasswordRepeat.TabIndex = 3
        'lblUserLoginPasswordStar
        Me.lblUserLoginPasswordStar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblUserLoginPasswordStar.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblUserLoginPasswordStar.ForeColor = System.Drawing.Color.Maroon
        Me.lblUserLoginPasswordStar.Location = New System.Drawing.Point(322, 64)
        Me.lblUserLoginPasswordStar.Name = "lblUserLoginPasswordStar"
        Me.lblUserLoginPasswordStar.Size = New System.Drawing.Size(12, 23)
        Me.lblUserLoginPasswordStar.TabIndex = 19
        Me.lblUserLoginPasswordStar.Text = "*"
        Me.lblUserLoginPasswordStar.TextAlignment = System.Drawing.StringAlignment.Center
        'LabelX7
        Me.LabelX7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX7.Location = New System.Drawing.Point(340, 64)
        Me.LabelX7.Name = "LabelX7"
        Me.LabelX7.Size = New System.Drawing.Size(106, 23)
        Me.LabelX7.TabIndex = 17
        Me.LabelX7.Text = "کلمه عبور"
        'txtUserLoginPassword
        Me.txtUserLoginPassword.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUserLoginPassword.Border.Class = "TextBoxBorder"
        Me.txtUserLoginPassword.FocusHighlightEnabled = True
        Me.txtUserLoginPassword.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtUserLoginPassword.Location = New System.Drawing.Point(82, 63)
        Me.txtUserLoginPassword.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtUserLoginPassword.Name = "txtUserLoginPassword"
        Me.txtUserLoginPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(8226)
        Me.txtUserLoginPassword.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUserLoginPassword.Size = New System.Drawing.Size(234, 23)
        Me.txtUserLoginPassword.TabIndex = 2
        'LabelX4
        Me.LabelX4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX4.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX4.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX4.Location = New System.Drawing.Point(322, 39)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Size = New System.Drawing.Size(12, 23)
        Me.LabelX4.TabIndex = 16
        Me.LabelX4.Text = "*"
        Me.LabelX4.TextAlignment = System.Drawing.StringAlignment.Center
        'LabelX5
        Me.LabelX5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX5.Location = New System.Drawing.Point(340, 39)
        Me.LabelX5.Name = "LabelX5"
        Me.LabelX5.Size = New System.Drawing.Size(106, 23)
        Me.LabelX5.TabIndex = 14
        Me.LabelX5.Text = "نام کاربری"
        'txtUserLoginName
        Me.txtUserLoginName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUserLoginName.Border.Class = "TextBoxBorder"
        Me.txtUserLoginName.FocusHighlightEnabled = True
        Me.txtUserLoginName.Location = New System.Drawing.Point(82, 38)
        Me.txtUserLoginName.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtUserLoginName.Name = "txtUserLoginName"
        Me.txtUserLoginName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUserLoginName.Size = New System.Drawing.Size(234, 23)
        Me.txtUserLoginName.TabIndex = 1
        'LabelX3
        Me.LabelX3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX3.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX3.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX3.Location = New System.Drawing.Point(322, 14)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(12, 23)
        Me.LabelX3.TabIndex = 13
        Me.LabelX3.Text = "*"
        Me.LabelX3.TextAlignment = System.Drawing.StringAlignment.Center
        'LabelX1
        Me.LabelX1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX1.Location = New System.Drawing.Point(340, 14)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(106, 23)
        Me.LabelX1.TabIndex = 0
        Me.LabelX1.Text = "نام و نام خانوادگی"
        'txtRowName
        Me.txtRowName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRowName.Border.Class = "TextBoxBorder"
        Me.txtRowName.FocusHighlightEnabled = True
        Me.txtRowName.Location = New System.Drawing.Point(82, 13)
        Me.txtRowName.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowName.Name = "txtRowName"
        Me.txtRowName.Size = New System.Drawing.Size(234, 23)
        Me.txtRowName.TabIndex = 0
        'chkIsActive
        Me.chkIsActive.Location = New System.Drawing.Point(12, 14)
        Me.chkIsActive.Name = "chkIsActive"
        Me.chkIsActive.Size = New System.Drawing.Size(52, 23)
        Me.chkIsActive.TabIndex = 9
        Me.chkIsActive.TabStop = False
        Me.chkIsActive.Text = "فعال"
        'btnSaveAndClose
        Me.btnSaveAndClose.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveAndClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveAndClose.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnSaveAndClose.Image = Global.ERP_WinFormApp.My.Resources.Resources.disk_blue
        Me.btnSaveAndClose.Location = New System.Drawing.Point(112, 172)
        Me.btnSaveAndClose.Name = "btnSaveAndClose"
        Me.btnSaveAndClose.Size = New System.Drawing.Size(101, 23)
        Me.btnSaveAndClose.TabIndex = 7
        Me.btnSaveAndClose.Text = "ثبت و خروج"
        Me.btnSaveAndClose.Tooltip = "F3"
        'btnExit
        Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnExit.Image = Global.ERP_WinFormApp.My.Resources.Resources.arrow_left_blue
        Me.btnExit.Location = New System.Drawing.Point(9, 172)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(101, 23)
        Me.btnExit.TabIndex = 8
        Me.btnExit.Text = "خروج"
        Me.btnExit.Tooltip = "Esc"
        'btnSaveAndNew
        Me.btnSaveAndNew.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveAndNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveAndNew.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnSaveAndNew.Image = Global.ERP_WinFormApp.My.Resources.Resources.disk_blue
        Me.btnSaveAndNew.Location = New System.Drawing.Point(215, 172)
        Me.btnSaveAndNew.Name = "btnSaveAndNew"
        Me.btnSaveAndNew.Size = New System.Drawing.Size(101, 23)
        Me.btnSaveAndNew.TabIndex = 6
        Me.btnSaveAndNew.Text = "ثبت و جدید"
        Me.btnSaveAndNew.Tooltip = "F2"
        'txtRowDesc
        Me.txtRowDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRowDesc.Border.Class = "TextBoxBorder"
        Me.txtRowDesc.FocusHighlightEnabled = True
        Me.txtRowDesc.Location = New System.Drawing.Point(12, 113)
        Me.txtRowDesc.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowDesc.Name = "txtRowDesc"
        Me.txtRowDesc.Size = New System.Drawing.Size(304, 23)
        Me.txtRowDesc.TabIndex = 4
        'LabelX2
        Me.LabelX2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX2.Location = New System.Drawing.Point(340, 114)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(106, 23)
        Me.LabelX2.TabIndex = 3
        Me.LabelX2.Text = "توضیحات"
        'SC_FrmNewUserInfo
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(458, 201)
        Me.Controls.Add(Me.PanelBackground)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "FrmNewUserInfo"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "کاربر"
        Me.PanelBackground.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBackground As DevComponents.DotNetBar.PanelEx
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtRowDesc As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnSaveAndClose As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnExit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnSaveAndNew As DevComponents.DotNetBar.ButtonX
    Friend WithEvents chkIsActive As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtRowName As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents chkIsAdmin As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents lblUserLoginPasswordRepeatStar As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX9 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtUserLoginPasswordRepeat As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lblUserLoginPasswordStar As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX7 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtUserLoginPassword As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX5 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtUserLoginName As DevComponents.DotNetBar.Controls.TextBoxX
End Class
