<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AC_FrmNewAccountFloatGroup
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AC_FrmNewAccountFloatGroup))
        Me.PanelBackground = New DevComponents.DotNetBar.PanelEx
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX
        Me.txtRowCode = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX
        Me.chkIsActive = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.btnSaveAndClose = New DevComponents.DotNetBar.ButtonX
        Me.btnExit = New DevComponents.DotNetBar.ButtonX
        Me.btnSaveAndNew = New DevComponents.DotNetBar.ButtonX
        Me.txtRowDesc = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtRowName = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX
        Me.PanelBackground.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelBackground
        '
        Me.PanelBackground.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackground.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackground.Controls.Add(Me.LabelX1)
        Me.PanelBackground.Controls.Add(Me.LabelX4)
        Me.PanelBackground.Controls.Add(Me.LabelX5)
        Me.PanelBackground.Controls.Add(Me.txtRowCode)
        Me.PanelBackground.Controls.Add(Me.LabelX3)
        Me.PanelBackground.Controls.Add(Me.chkIsActive)
        Me.PanelBackground.Controls.Add(Me.btnSaveAndClose)
        Me.PanelBackground.Controls.Add(Me.btnExit)
        Me.PanelBackground.Controls.Add(Me.btnSaveAndNew)
        Me.PanelBackground.Controls.Add(Me.txtRowDesc)
        Me.PanelBackground.Controls.Add(Me.txtRowName)
        Me.PanelBackground.Controls.Add(Me.LabelX2)
        Me.PanelBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackground.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackground.Name = "PanelBackground"
        Me.PanelBackground.Size = New System.Drawing.Size(476, 136)
        Me.PanelBackground.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelBackground.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelBackground.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelBackground.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelBackground.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelBackground.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelBackground.Style.GradientAngle = 90
        Me.PanelBackground.TabIndex = 0
        '
        'LabelX5
        '
        Me.LabelX5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX5.Location = New System.Drawing.Point(383, 43)
        Me.LabelX5.Name = "LabelX5"
        Me.LabelX5.Size = New System.Drawing.Size(86, 23)
        Me.LabelX5.TabIndex = 12
        Me.LabelX5.Text = "نام گروه شناور"
        '
        'txtRowCode
        '
        Me.txtRowCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtRowCode.Border.Class = "TextBoxBorder"
        Me.txtRowCode.FocusHighlightEnabled = True
        Me.txtRowCode.Location = New System.Drawing.Point(267, 12)
        Me.txtRowCode.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowCode.Name = "txtRowCode"
        Me.txtRowCode.Size = New System.Drawing.Size(84, 23)
        Me.txtRowCode.TabIndex = 1
        '
        'LabelX3
        '
        Me.LabelX3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX3.Location = New System.Drawing.Point(382, 12)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(86, 23)
        Me.LabelX3.TabIndex = 9
        Me.LabelX3.Text = "کد گروه شناور"
        '
        'chkIsActive
        '
        Me.chkIsActive.Location = New System.Drawing.Point(10, 12)
        Me.chkIsActive.Name = "chkIsActive"
        Me.chkIsActive.Size = New System.Drawing.Size(52, 23)
        Me.chkIsActive.TabIndex = 7
        Me.chkIsActive.TabStop = False
        Me.chkIsActive.Text = "فعال"
        '
        'btnSaveAndClose
        '
        Me.btnSaveAndClose.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveAndClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveAndClose.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnSaveAndClose.Image = My.Resources.Resources.disk_blue
        Me.btnSaveAndClose.Location = New System.Drawing.Point(147, 104)
        Me.btnSaveAndClose.Name = "btnSaveAndClose"
        Me.btnSaveAndClose.Size = New System.Drawing.Size(101, 23)
        Me.btnSaveAndClose.TabIndex = 5
        Me.btnSaveAndClose.Text = "ثبت و خروج"
        Me.btnSaveAndClose.Tooltip = "F3"
        '
        'btnExit
        '
        Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnExit.Image = My.Resources.Resources.arrow_left_blue
        Me.btnExit.Location = New System.Drawing.Point(44, 104)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(101, 23)
        Me.btnExit.TabIndex = 6
        Me.btnExit.Text = "خروج"
        Me.btnExit.Tooltip = "Esc"
        '
        'btnSaveAndNew
        '
        Me.btnSaveAndNew.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveAndNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveAndNew.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnSaveAndNew.Image = My.Resources.Resources.disk_blue
        Me.btnSaveAndNew.Location = New System.Drawing.Point(250, 104)
        Me.btnSaveAndNew.Name = "btnSaveAndNew"
        Me.btnSaveAndNew.Size = New System.Drawing.Size(101, 23)
        Me.btnSaveAndNew.TabIndex = 4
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
        Me.txtRowDesc.Location = New System.Drawing.Point(10, 74)
        Me.txtRowDesc.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowDesc.Name = "txtRowDesc"
        Me.txtRowDesc.Size = New System.Drawing.Size(341, 23)
        Me.txtRowDesc.TabIndex = 3
        '
        'txtRowName
        '
        Me.txtRowName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtRowName.Border.Class = "TextBoxBorder"
        Me.txtRowName.FocusHighlightEnabled = True
        Me.txtRowName.Location = New System.Drawing.Point(112, 43)
        Me.txtRowName.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowName.Name = "txtRowName"
        Me.txtRowName.Size = New System.Drawing.Size(239, 23)
        Me.txtRowName.TabIndex = 2
        '
        'LabelX2
        '
        Me.LabelX2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX2.Location = New System.Drawing.Point(383, 74)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(86, 23)
        Me.LabelX2.TabIndex = 1
        Me.LabelX2.Text = "توضیحات"
        '
        'LabelX4
        '
        Me.LabelX4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX4.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX4.Location = New System.Drawing.Point(357, 12)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Size = New System.Drawing.Size(10, 23)
        Me.LabelX4.TabIndex = 14
        Me.LabelX4.Text = "*"
        '
        'LabelX1
        '
        Me.LabelX1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX1.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX1.Location = New System.Drawing.Point(357, 43)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(10, 23)
        Me.LabelX1.TabIndex = 15
        Me.LabelX1.Text = "*"
        '
        'AC_FrmNewAccountFloatGroup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(476, 136)
        Me.Controls.Add(Me.PanelBackground)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "AC_FrmNewAccountFloatGroup"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "گروه حساب شناور"
        Me.PanelBackground.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX5 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX

End Class
