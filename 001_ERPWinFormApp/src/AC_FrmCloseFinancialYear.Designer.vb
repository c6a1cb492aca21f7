<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AC_FrmCloseFinancialYear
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AC_FrmCloseFinancialYear))
        Me.PanelBackground = New DevComponents.DotNetBar.PanelEx()
        Me.lblOperation = New DevComponents.DotNetBar.LabelX()
        Me.btnTerminate = New DevComponents.DotNetBar.ButtonX()
        Me.btnCloseTempoaryAccounts = New DevComponents.DotNetBar.ButtonX()
        Me.btnFixed = New DevComponents.DotNetBar.ButtonX()
        Me.btnFixed_1 = New DevComponents.DotNetBar.ButtonItem()
        Me.btnFixed_2 = New DevComponents.DotNetBar.ButtonItem()
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.ProgressBarX1 = New DevComponents.DotNetBar.Controls.ProgressBarX()
        Me.PanelBackground.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelBackground
        '
        Me.PanelBackground.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackground.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackground.Controls.Add(Me.lblOperation)
        Me.PanelBackground.Controls.Add(Me.btnTerminate)
        Me.PanelBackground.Controls.Add(Me.btnCloseTempoaryAccounts)
        Me.PanelBackground.Controls.Add(Me.btnFixed)
        Me.PanelBackground.Controls.Add(Me.LabelX3)
        Me.PanelBackground.Controls.Add(Me.LabelX2)
        Me.PanelBackground.Controls.Add(Me.LabelX1)
        Me.PanelBackground.Controls.Add(Me.ProgressBarX1)
        Me.PanelBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackground.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackground.Name = "PanelBackground"
        Me.PanelBackground.Size = New System.Drawing.Size(309, 322)
        Me.PanelBackground.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelBackground.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelBackground.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelBackground.Style.Border = DevComponents.DotNetBar.eBorderType.Etched
        Me.PanelBackground.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelBackground.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelBackground.Style.GradientAngle = 90
        Me.PanelBackground.TabIndex = 0
        '
        'lblOperation
        '
        Me.lblOperation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblOperation.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblOperation.ForeColor = System.Drawing.Color.Maroon
        Me.lblOperation.Location = New System.Drawing.Point(5, 293)
        Me.lblOperation.Name = "lblOperation"
        Me.lblOperation.Size = New System.Drawing.Size(301, 24)
        Me.lblOperation.TabIndex = 25
        Me.lblOperation.Text = "عملیات در حال انجام"
        Me.lblOperation.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'btnTerminate
        '
        Me.btnTerminate.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTerminate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTerminate.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnTerminate.Image = Global.ERP_WinFormApp.My.Resources.Resources.document_check1
        Me.btnTerminate.ImagePosition = DevComponents.DotNetBar.eImagePosition.Right
        Me.btnTerminate.Location = New System.Drawing.Point(5, 178)
        Me.btnTerminate.Name = "btnTerminate"
        Me.btnTerminate.Size = New System.Drawing.Size(281, 80)
        Me.btnTerminate.TabIndex = 16
        Me.btnTerminate.Text = "صدور سند اختتامیه"
        '
        'btnCloseTempoaryAccounts
        '
        Me.btnCloseTempoaryAccounts.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnCloseTempoaryAccounts.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCloseTempoaryAccounts.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnCloseTempoaryAccounts.Image = Global.ERP_WinFormApp.My.Resources.Resources.document_pulse
        Me.btnCloseTempoaryAccounts.ImagePosition = DevComponents.DotNetBar.eImagePosition.Right
        Me.btnCloseTempoaryAccounts.Location = New System.Drawing.Point(5, 92)
        Me.btnCloseTempoaryAccounts.Name = "btnCloseTempoaryAccounts"
        Me.btnCloseTempoaryAccounts.Size = New System.Drawing.Size(281, 80)
        Me.btnCloseTempoaryAccounts.TabIndex = 14
        Me.btnCloseTempoaryAccounts.Text = "بستن حسابهای موقت"
        '
        'btnFixed
        '
        Me.btnFixed.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnFixed.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFixed.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnFixed.Image = Global.ERP_WinFormApp.My.Resources.Resources.document_lock
        Me.btnFixed.ImagePosition = DevComponents.DotNetBar.eImagePosition.Right
        Me.btnFixed.Location = New System.Drawing.Point(5, 6)
        Me.btnFixed.Name = "btnFixed"
        Me.btnFixed.Size = New System.Drawing.Size(281, 80)
        Me.btnFixed.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnFixed_1, Me.btnFixed_2})
        Me.btnFixed.TabIndex = 13
        Me.btnFixed.Text = "قطعی کردن اسناد حسابداری"
        '
        'btnFixed_1
        '
        Me.btnFixed_1.GlobalItem = False
        Me.btnFixed_1.Image = Global.ERP_WinFormApp.My.Resources.Resources.check1
        Me.btnFixed_1.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnFixed_1.ImagePaddingHorizontal = 8
        Me.btnFixed_1.Name = "btnFixed_1"
        Me.btnFixed_1.Text = "قطعی کردن اسناد حسابداری"
        '
        'btnFixed_2
        '
        Me.btnFixed_2.GlobalItem = False
        Me.btnFixed_2.Image = Global.ERP_WinFormApp.My.Resources.Resources.delete3
        Me.btnFixed_2.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnFixed_2.ImagePaddingHorizontal = 8
        Me.btnFixed_2.Name = "btnFixed_2"
        Me.btnFixed_2.Text = "خروج اسناد از حالت قطعی"
        '
        'LabelX3
        '
        Me.LabelX3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX3.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX3.Location = New System.Drawing.Point(292, 178)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(14, 80)
        Me.LabelX3.TabIndex = 19
        Me.LabelX3.Text = "3"
        Me.LabelX3.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'LabelX2
        '
        Me.LabelX2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX2.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX2.Location = New System.Drawing.Point(292, 92)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(14, 80)
        Me.LabelX2.TabIndex = 18
        Me.LabelX2.Text = "2"
        Me.LabelX2.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'LabelX1
        '
        Me.LabelX1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX1.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX1.Location = New System.Drawing.Point(292, 6)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(14, 80)
        Me.LabelX1.TabIndex = 17
        Me.LabelX1.Text = "1"
        Me.LabelX1.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'ProgressBarX1
        '
        Me.ProgressBarX1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBarX1.Location = New System.Drawing.Point(5, 264)
        Me.ProgressBarX1.Name = "ProgressBarX1"
        Me.ProgressBarX1.Size = New System.Drawing.Size(281, 23)
        Me.ProgressBarX1.TabIndex = 12
        Me.ProgressBarX1.Text = "ProgressBarX1"
        Me.ProgressBarX1.Visible = False
        '
        'AC_FrmCloseFinancialYear
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(309, 322)
        Me.Controls.Add(Me.PanelBackground)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "AC_FrmCloseFinancialYear"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "عملیات پایان دوره"
        Me.PanelBackground.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBackground As DevComponents.DotNetBar.PanelEx
    Friend WithEvents ProgressBarX1 As DevComponents.DotNetBar.Controls.ProgressBarX
    Friend WithEvents btnFixed As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnCloseTempoaryAccounts As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnTerminate As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnFixed_2 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnFixed_1 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents lblOperation As DevComponents.DotNetBar.LabelX
End Class
