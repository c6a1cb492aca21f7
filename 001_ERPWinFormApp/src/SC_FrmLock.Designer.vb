<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SC_FrmLock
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SC_FrmLock))
        Me.PanelBackGround = New DevComponents.DotNetBar.PanelEx
        Me.lblMsg = New DevComponents.DotNetBar.LabelX
        Me.btnLogin = New DevComponents.DotNetBar.ButtonX
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX
        Me.txtUserLoginPassword = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.ReflectionImage1 = New DevComponents.DotNetBar.Controls.ReflectionImage
        Me.PanelBackGround.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelBackGround
        '
        Me.PanelBackGround.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackGround.Controls.Add(Me.lblMsg)
        Me.PanelBackGround.Controls.Add(Me.btnLogin)
        Me.PanelBackGround.Controls.Add(Me.LabelX2)
        Me.PanelBackGround.Controls.Add(Me.txtUserLoginPassword)
        Me.PanelBackGround.Controls.Add(Me.ReflectionImage1)
        Me.PanelBackGround.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackGround.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackGround.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.PanelBackGround.Name = "PanelBackGround"
        Me.PanelBackGround.Size = New System.Drawing.Size(439, 146)
        Me.PanelBackGround.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelBackGround.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelBackGround.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelBackGround.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelBackGround.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelBackGround.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelBackGround.Style.GradientAngle = 90
        Me.PanelBackGround.TabIndex = 0
        '
        'lblMsg
        '
        Me.lblMsg.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblMsg.ForeColor = System.Drawing.Color.Black
        Me.lblMsg.Location = New System.Drawing.Point(51, 105)
        Me.lblMsg.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(312, 23)
        Me.lblMsg.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
        Me.lblMsg.TabIndex = 6
        Me.lblMsg.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'btnLogin
        '
        Me.btnLogin.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnLogin.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnLogin.Image = Global.ERP_WinFormApp.My.Resources.Resources.lock_open2
        Me.btnLogin.Location = New System.Drawing.Point(132, 56)
        Me.btnLogin.Name = "btnLogin"
        Me.btnLogin.Size = New System.Drawing.Size(152, 30)
        Me.btnLogin.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
        Me.btnLogin.TabIndex = 3
        Me.btnLogin.Text = "باز کردن قفل صفحه"
        '
        'LabelX2
        '
        Me.LabelX2.Location = New System.Drawing.Point(290, 26)
        Me.LabelX2.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(62, 23)
        Me.LabelX2.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
        Me.LabelX2.TabIndex = 4
        Me.LabelX2.Text = "کلمه عبور"
        '
        'txtUserLoginPassword
        '
        '
        '
        '
        Me.txtUserLoginPassword.Border.Class = "TextBoxBorder"
        Me.txtUserLoginPassword.FocusHighlightEnabled = True
        Me.txtUserLoginPassword.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtUserLoginPassword.Location = New System.Drawing.Point(132, 26)
        Me.txtUserLoginPassword.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtUserLoginPassword.Name = "txtUserLoginPassword"
        Me.txtUserLoginPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(8226)
        Me.txtUserLoginPassword.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUserLoginPassword.Size = New System.Drawing.Size(152, 23)
        Me.txtUserLoginPassword.TabIndex = 1
        '
        'ReflectionImage1
        '
        Me.ReflectionImage1.Image = Global.ERP_WinFormApp.My.Resources.Resources.lock2
        Me.ReflectionImage1.Location = New System.Drawing.Point(12, 12)
        Me.ReflectionImage1.Name = "ReflectionImage1"
        Me.ReflectionImage1.Size = New System.Drawing.Size(114, 116)
        Me.ReflectionImage1.TabIndex = 5
        Me.ReflectionImage1.TabStop = False
        '
        'FrmLock
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(439, 146)
        Me.ControlBox = False
        Me.Controls.Add(Me.PanelBackGround)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmLock"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "قفل صفحه"
        Me.PanelBackGround.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBackGround As DevComponents.DotNetBar.PanelEx
    Friend WithEvents btnLogin As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtUserLoginPassword As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents ReflectionImage1 As DevComponents.DotNetBar.Controls.ReflectionImage
    Friend WithEvents lblMsg As DevComponents.DotNetBar.LabelX
End Class
