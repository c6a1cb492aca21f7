<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFastReportDesiner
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmFastReportDesiner))
        Me.PanelBackGround = New DevComponents.DotNetBar.PanelEx()
        Me.btnExit = New DevComponents.DotNetBar.ButtonX()
        Me.btnPrintPreview = New DevComponents.DotNetBar.ButtonX()
        Me.btnSaveReport = New DevComponents.DotNetBar.ButtonX()
        Me.DesignerControl1 = New FastReport.Design.StandardDesigner.DesignerControl()
        Me.PanelBackGround.SuspendLayout()
        CType(Me.DesignerControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelBackGround
        '
        Me.PanelBackGround.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackGround.Controls.Add(Me.btnExit)
        Me.PanelBackGround.Controls.Add(Me.btnPrintPreview)
        Me.PanelBackGround.Controls.Add(Me.btnSaveReport)
        Me.PanelBackGround.Controls.Add(Me.DesignerControl1)
        Me.PanelBackGround.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackGround.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackGround.Name = "PanelBackGround"
        Me.PanelBackGround.Size = New System.Drawing.Size(784, 564)
        Me.PanelBackGround.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelBackGround.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelBackGround.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelBackGround.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelBackGround.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelBackGround.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelBackGround.Style.GradientAngle = 90
        Me.PanelBackGround.TabIndex = 1
        '
        'btnExit
        '
        Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnExit.Image = My.Resources.Resources.disk_blue
        Me.btnExit.Location = New System.Drawing.Point(4, 3)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(135, 30)
        Me.btnExit.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnExit.TabIndex = 3
        Me.btnExit.Text = "ذخیره کردن و خروج"
        '
        'btnPrintPreview
        '
        Me.btnPrintPreview.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnPrintPreview.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnPrintPreview.Image = My.Resources.Resources.view1
        Me.btnPrintPreview.Location = New System.Drawing.Point(276, 3)
        Me.btnPrintPreview.Name = "btnPrintPreview"
        Me.btnPrintPreview.Size = New System.Drawing.Size(135, 30)
        Me.btnPrintPreview.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnPrintPreview.TabIndex = 2
        Me.btnPrintPreview.Text = "تست گزارش"
        '
        'btnSaveReport
        '
        Me.btnSaveReport.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveReport.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnSaveReport.Image = My.Resources.Resources.disk_blue
        Me.btnSaveReport.Location = New System.Drawing.Point(140, 3)
        Me.btnSaveReport.Name = "btnSaveReport"
        Me.btnSaveReport.Size = New System.Drawing.Size(135, 30)
        Me.btnSaveReport.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnSaveReport.TabIndex = 1
        Me.btnSaveReport.Text = "ذخیره کردن تغییرات"
        '
        'DesignerControl1
        '
        Me.DesignerControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DesignerControl1.AskSave = True
        Me.DesignerControl1.LayoutState = resources.GetString("DesignerControl1.LayoutState")
        Me.DesignerControl1.Location = New System.Drawing.Point(4, 37)
        Me.DesignerControl1.Name = "DesignerControl1"
        Me.DesignerControl1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DesignerControl1.Size = New System.Drawing.Size(775, 522)
        Me.DesignerControl1.TabIndex = 0
        '
        'FrmFastReportDesiner
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 564)
        Me.Controls.Add(Me.PanelBackGround)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "FrmFastReportDesiner"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "طراحی گزارش"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.PanelBackGround.ResumeLayout(False)
        CType(Me.DesignerControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBackGround As DevComponents.DotNetBar.PanelEx
    Friend WithEvents btnExit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnPrintPreview As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnSaveReport As DevComponents.DotNetBar.ButtonX
    Friend WithEvents DesignerControl1 As FastReport.Design.StandardDesigner.DesignerControl
End Class
