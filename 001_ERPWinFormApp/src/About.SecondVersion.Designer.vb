<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class About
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(About))
        Me.PanelEx1 = New DevComponents.DotNetBar.PanelEx
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.txtDiscription = New System.Windows.Forms.TextBox
        Me.LabelCompanyName = New DevComponents.DotNetBar.LabelX
        Me.LabelX6 = New DevComponents.DotNetBar.LabelX
        Me.LabelVersion = New DevComponents.DotNetBar.LabelX
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX
        Me.LabelProductName = New DevComponents.DotNetBar.LabelX
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX
        Me.ReflectionImage1 = New DevComponents.DotNetBar.Controls.ReflectionImage
        Me.ButtonX1 = New DevComponents.DotNetBar.ButtonX
        Me.btnLastVerionsFromWeb = New DevComponents.DotNetBar.ButtonX
        Me.lblLastVersionFromWeb = New DevComponents.DotNetBar.LabelX
        Me.lblUpdateInfo = New DevComponents.DotNetBar.LabelX
        Me.PanelEx1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelEx1
        '
        Me.PanelEx1.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelEx1.Controls.Add(Me.lblUpdateInfo)
        Me.PanelEx1.Controls.Add(Me.lblLastVersionFromWeb)
        Me.PanelEx1.Controls.Add(Me.btnLastVerionsFromWeb)
        Me.PanelEx1.Controls.Add(Me.LinkLabel1)
        Me.PanelEx1.Controls.Add(Me.txtDiscription)
        Me.PanelEx1.Controls.Add(Me.LabelCompanyName)
        Me.PanelEx1.Controls.Add(Me.LabelX6)
        Me.PanelEx1.Controls.Add(Me.LabelVersion)
        Me.PanelEx1.Controls.Add(Me.LabelX4)
        Me.PanelEx1.Controls.Add(Me.LabelProductName)
        Me.PanelEx1.Controls.Add(Me.LabelX1)
        Me.PanelEx1.Controls.Add(Me.ReflectionImage1)
        Me.PanelEx1.Controls.Add(Me.ButtonX1)
        Me.PanelEx1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelEx1.Location = New System.Drawing.Point(0, 0)
        Me.PanelEx1.Name = "PanelEx1"
        Me.PanelEx1.Size = New System.Drawing.Size(520, 274)
        Me.PanelEx1.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx1.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx1.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx1.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx1.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx1.Style.GradientAngle = 90
        Me.PanelEx1.TabIndex = 0
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LinkLabel1.Location = New System.Drawing.Point(267, 100)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(253, 23)
        Me.LinkLabel1.TabIndex = 9
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "www.sample-soft.example"
        '
        'txtDiscription
        '
        Me.txtDiscription.BackColor = System.Drawing.SystemColors.Info
        Me.txtDiscription.Location = New System.Drawing.Point(3, 129)
        Me.txtDiscription.Multiline = True
        Me.txtDiscription.Name = "txtDiscription"
        Me.txtDiscription.ReadOnly = True
        Me.txtDiscription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDiscription.Size = New System.Drawing.Size(513, 110)
        Me.txtDiscription.TabIndex = 8
        Me.txtDiscription.TabStop = False
        Me.txtDiscription.Text = "تولید نرم افزار ، تجارت الکترونیک ، طراحی و پیاده سازی پرتال" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "تولید نرم افزارهای یکپارچه سازمانی " & _
            "ERP" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "شماره تماس : " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "09120000000 " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "021-00000001" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
            "021-00000002" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'LabelCompanyName
        '
        Me.LabelCompanyName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelCompanyName.Location = New System.Drawing.Point(276, 57)
        Me.LabelCompanyName.Name = "LabelCompanyName"
        Me.LabelCompanyName.Size = New System.Drawing.Size(175, 21)
        Me.LabelCompanyName.TabIndex = 7
        Me.LabelCompanyName.Text = "نام شرکت"
        '
        'LabelX6
        '
        Me.LabelX6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX6.Location = New System.Drawing.Point(456, 57)
        Me.LabelX6.Name = "LabelX6"
        Me.LabelX6.Size = New System.Drawing.Size(60, 21)
        Me.LabelX6.TabIndex = 6
        Me.LabelX6.Text = "نام شرکت"
        '
        'LabelVersion
        '
        Me.LabelVersion.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelVersion.Location = New System.Drawing.Point(276, 30)
        Me.LabelVersion.Name = "LabelVersion"
        Me.LabelVersion.Size = New System.Drawing.Size(175, 21)
        Me.LabelVersion.TabIndex = 5
        Me.LabelVersion.Text = "نسخه"
        '
        'LabelX4
        '
        Me.LabelX4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX4.Location = New System.Drawing.Point(456, 30)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Size = New System.Drawing.Size(60, 21)
        Me.LabelX4.TabIndex = 4
        Me.LabelX4.Text = "نسخه"
        '
        'LabelProductName
        '
        Me.LabelProductName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelProductName.Location = New System.Drawing.Point(276, 3)
        Me.LabelProductName.Name = "LabelProductName"
        Me.LabelProductName.Size = New System.Drawing.Size(175, 21)
        Me.LabelProductName.TabIndex = 3
        Me.LabelProductName.Text = "نام محصول"
        '
        'LabelX1
        '
        Me.LabelX1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX1.Location = New System.Drawing.Point(456, 3)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(60, 21)
        Me.LabelX1.TabIndex = 2
        Me.LabelX1.Text = "نام محصول"
        '
        'ReflectionImage1
        '
        Me.ReflectionImage1.Image = Global.ERP_WinFormApp.My.Resources.Resources.logo
        Me.ReflectionImage1.Location = New System.Drawing.Point(3, 3)
        Me.ReflectionImage1.Name = "ReflectionImage1"
        Me.ReflectionImage1.Size = New System.Drawing.Size(261, 120)
        Me.ReflectionImage1.TabIndex = 1
        '
        'ButtonX1
        '
        Me.ButtonX1.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX1.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.ButtonX1.Location = New System.Drawing.Point(3, 355)
        Me.ButtonX1.Name = "ButtonX1"
        Me.ButtonX1.Size = New System.Drawing.Size(79, 26)
        Me.ButtonX1.TabIndex = 0
        Me.ButtonX1.Text = "خروج"
        Me.ButtonX1.Visible = False
        '
        'btnLastVerionsFromWeb
        '
        Me.btnLastVerionsFromWeb.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnLastVerionsFromWeb.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLastVerionsFromWeb.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.btnLastVerionsFromWeb.Location = New System.Drawing.Point(397, 243)
        Me.btnLastVerionsFromWeb.Name = "btnLastVerionsFromWeb"
        Me.btnLastVerionsFromWeb.Size = New System.Drawing.Size(119, 26)
        Me.btnLastVerionsFromWeb.TabIndex = 10
        Me.btnLastVerionsFromWeb.Text = "آخرین نسخه نرم افزار"
        '
        'lblLastVersionFromWeb
        '
        Me.lblLastVersionFromWeb.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLastVersionFromWeb.ForeColor = System.Drawing.Color.Maroon
        Me.lblLastVersionFromWeb.Location = New System.Drawing.Point(296, 243)
        Me.lblLastVersionFromWeb.Name = "lblLastVersionFromWeb"
        Me.lblLastVersionFromWeb.Size = New System.Drawing.Size(95, 26)
        Me.lblLastVersionFromWeb.TabIndex = 11
        '
        'lblUpdateInfo
        '
        Me.lblUpdateInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblUpdateInfo.ForeColor = System.Drawing.Color.Maroon
        Me.lblUpdateInfo.Location = New System.Drawing.Point(3, 243)
        Me.lblUpdateInfo.Name = "lblUpdateInfo"
        Me.lblUpdateInfo.Size = New System.Drawing.Size(287, 26)
        Me.lblUpdateInfo.TabIndex = 12
        '
        'About
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(520, 274)
        Me.Controls.Add(Me.PanelEx1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "About"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "درباره ما"
        Me.PanelEx1.ResumeLayout(False)
        Me.PanelEx1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX6 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
End Class
