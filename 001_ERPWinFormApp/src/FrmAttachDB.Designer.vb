<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAttachDB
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAttachDB))
        Me.PanelEx1 = New DevComponents.DotNetBar.PanelEx
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX
        Me.btnGet_SqlServerInstances = New DevComponents.DotNetBar.ButtonX
        Me.cboSqlServerInstances = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.btnSave = New DevComponents.DotNetBar.ButtonX
        Me.PanelEx1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelEx1
        '
        Me.PanelEx1.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelEx1.Controls.Add(Me.btnSave)
        Me.PanelEx1.Controls.Add(Me.cboSqlServerInstances)
        Me.PanelEx1.Controls.Add(Me.btnGet_SqlServerInstances)
        Me.PanelEx1.Controls.Add(Me.LabelX1)
        Me.PanelEx1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelEx1.Location = New System.Drawing.Point(0, 0)
        Me.PanelEx1.Name = "PanelEx1"
        Me.PanelEx1.Size = New System.Drawing.Size(367, 116)
        Me.PanelEx1.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx1.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx1.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx1.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx1.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx1.Style.GradientAngle = 90
        Me.PanelEx1.TabIndex = 0
        '
        'LabelX1
        '
        Me.LabelX1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX1.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX1.Location = New System.Drawing.Point(4, 3)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(357, 48)
        Me.LabelX1.TabIndex = 0
        Me.LabelX1.Text = "نرم افزار قادر به برقراری ارتباط با پایگاه داده نمی باشد. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "جهت برقر" & _
            "اری ارتباط با پایگاه داده این صفحه به شما یاری می رساند"
        '
        'btnGet_SqlServerInstances
        '
        Me.btnGet_SqlServerInstances.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnGet_SqlServerInstances.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGet_SqlServerInstances.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnGet_SqlServerInstances.Location = New System.Drawing.Point(199, 57)
        Me.btnGet_SqlServerInstances.Name = "btnGet_SqlServerInstances"
        Me.btnGet_SqlServerInstances.Size = New System.Drawing.Size(162, 21)
        Me.btnGet_SqlServerInstances.TabIndex = 1
        Me.btnGet_SqlServerInstances.Text = "بازیابی سرورهای پایگاه داده"
        '
        'cboSqlServerInstances
        '
        Me.cboSqlServerInstances.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSqlServerInstances.DisplayMember = "Text"
        Me.cboSqlServerInstances.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboSqlServerInstances.ItemHeight = 15
        Me.cboSqlServerInstances.Location = New System.Drawing.Point(12, 57)
        Me.cboSqlServerInstances.Name = "cboSqlServerInstances"
        Me.cboSqlServerInstances.Size = New System.Drawing.Size(181, 21)
        Me.cboSqlServerInstances.TabIndex = 2
        '
        'btnSave
        '
        Me.btnSave.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnSave.Location = New System.Drawing.Point(199, 84)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(162, 21)
        Me.btnSave.TabIndex = 3
        Me.btnSave.Text = "متصل کردن فایل پایگاه داده"
        '
        'FrmAttachDB
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(367, 116)
        Me.Controls.Add(Me.PanelEx1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmAttachDB"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "اتصال به پایگاه داده"
        Me.PanelEx1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelEx1 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnGet_SqlServerInstances As DevComponents.DotNetBar.ButtonX
    Friend WithEvents cboSqlServerInstances As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents btnSave As DevComponents.DotNetBar.ButtonX
End Class
