<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmTblFastReports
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmTblFastReports))
        Dim GridEX_FastReports_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Me.PanelBackGround = New DevComponents.DotNetBar.PanelEx()
        Me.ToolBar = New DevComponents.DotNetBar.Bar()
        Me.tolNew = New DevComponents.DotNetBar.ButtonItem()
        Me.tolEdit = New DevComponents.DotNetBar.ButtonItem()
        Me.tolDelete = New DevComponents.DotNetBar.ButtonItem()
        Me.tolViewReport = New DevComponents.DotNetBar.ButtonItem()
        Me.tolDesignReport = New DevComponents.DotNetBar.ButtonItem()
        Me.tolExit = New DevComponents.DotNetBar.ButtonItem()
        Me.GridEX_FastReports = New Janus.Windows.GridEX.GridEX()
        Me.PanelBackGround.SuspendLayout()
        CType(Me.ToolBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridEX_FastReports, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelBackGround
        '
        Me.PanelBackGround.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackGround.Controls.Add(Me.ToolBar)
        Me.PanelBackGround.Controls.Add(Me.GridEX_FastReports)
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
        Me.PanelBackGround.TabIndex = 2
        '
        'ToolBar
        '
        Me.ToolBar.CanAutoHide = False
        Me.ToolBar.CanCustomize = False
        Me.ToolBar.CanDockBottom = False
        Me.ToolBar.CanDockLeft = False
        Me.ToolBar.CanDockRight = False
        Me.ToolBar.CanDockTab = False
        Me.ToolBar.CanDockTop = False
        Me.ToolBar.CanUndock = False
        Me.ToolBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.ToolBar.DockSide = DevComponents.DotNetBar.eDockSide.Document
        Me.ToolBar.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ToolBar.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.tolNew, Me.tolEdit, Me.tolDelete, Me.tolViewReport, Me.tolDesignReport, Me.tolExit})
        Me.ToolBar.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar.Name = "ToolBar"
        Me.ToolBar.Size = New System.Drawing.Size(784, 33)
        Me.ToolBar.Stretch = True
        Me.ToolBar.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
        Me.ToolBar.TabIndex = 2
        Me.ToolBar.TabStop = False
        '
        'tolNew
        '
        Me.tolNew.Image = My.Resources.Resources.Add_241
        Me.tolNew.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.tolNew.ImagePaddingHorizontal = 8
        Me.tolNew.Name = "tolNew"
        Me.tolNew.Text = "افزودن"
        Me.tolNew.Tooltip = "افزودن"
        '
        'tolEdit
        '
        Me.tolEdit.Image = My.Resources.Resources.Edit_24
        Me.tolEdit.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.tolEdit.ImagePaddingHorizontal = 8
        Me.tolEdit.Name = "tolEdit"
        Me.tolEdit.Text = "ویرایش"
        Me.tolEdit.Tooltip = "ویرایش"
        '
        'tolDelete
        '
        Me.tolDelete.Image = My.Resources.Resources.Delete_24
        Me.tolDelete.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.tolDelete.ImagePaddingHorizontal = 8
        Me.tolDelete.Name = "tolDelete"
        Me.tolDelete.Text = "حذف"
        Me.tolDelete.Tooltip = "حذف"
        '
        'tolViewReport
        '
        Me.tolViewReport.Image = My.Resources.Resources.printer2
        Me.tolViewReport.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.tolViewReport.ImagePaddingHorizontal = 8
        Me.tolViewReport.Name = "tolViewReport"
        Me.tolViewReport.Text = "مشاهده گزارش"
        Me.tolViewReport.Tooltip = "مشاهده گزارش"
        '
        'tolDesignReport
        '
        Me.tolDesignReport.Image = My.Resources.Resources.Documents_Check_24
        Me.tolDesignReport.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.tolDesignReport.ImagePaddingHorizontal = 8
        Me.tolDesignReport.Name = "tolDesignReport"
        Me.tolDesignReport.Text = "طراحی گزارش"
        Me.tolDesignReport.Tooltip = "طراحی گزارش"
        '
        'tolExit
        '
        Me.tolExit.Image = My.Resources.Resources.Exit__24
        Me.tolExit.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.tolExit.ImagePaddingHorizontal = 8
        Me.tolExit.Name = "tolExit"
        Me.tolExit.Text = "خروج"
        Me.tolExit.Tooltip = "خروج"
        '
        'GridEX_FastReports
        '
        Me.GridEX_FastReports.AllowColumnDrag = False
        Me.GridEX_FastReports.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridEX_FastReports.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GridEX_FastReports.BuiltInTextsData = resources.GetString("GridEX_FastReports.BuiltInTextsData")
        GridEX_FastReports_DesignTimeLayout.LayoutString = resources.GetString("GridEX_FastReports_DesignTimeLayout.LayoutString")
        Me.GridEX_FastReports.DesignTimeLayout = GridEX_FastReports_DesignTimeLayout
        Me.GridEX_FastReports.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.GridEX_FastReports.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Solid
        Me.GridEX_FastReports.GroupByBoxVisible = False
        Me.GridEX_FastReports.Location = New System.Drawing.Point(3, 34)
        Me.GridEX_FastReports.Name = "GridEX_FastReports"
        Me.GridEX_FastReports.Office2007ColorScheme = Janus.Windows.GridEX.Office2007ColorScheme.Black
        Me.GridEX_FastReports.RecordNavigator = True
        Me.GridEX_FastReports.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.SelectorAndCurrentPosition
        Me.GridEX_FastReports.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX_FastReports.Size = New System.Drawing.Size(778, 526)
        Me.GridEX_FastReports.TabIndex = 0
        Me.GridEX_FastReports.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.NextControl
        Me.GridEX_FastReports.TotalRowFormatStyle.BackColor = System.Drawing.SystemColors.Info
        Me.GridEX_FastReports.TotalRowFormatStyle.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.GridEX_FastReports.TotalRowPosition = Janus.Windows.GridEX.TotalRowPosition.BottomFixed
        Me.GridEX_FastReports.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'FrmTblFastReports
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 564)
        Me.Controls.Add(Me.PanelBackGround)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "FrmTblFastReports"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "گزارشهای چاپی"
        Me.PanelBackGround.ResumeLayout(False)
        CType(Me.ToolBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridEX_FastReports, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBackGround As DevComponents.DotNetBar.PanelEx
    Friend WithEvents ToolBar As DevComponents.DotNetBar.Bar
    Friend WithEvents tolNew As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents tolEdit As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents tolDelete As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents tolViewReport As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents tolDesignReport As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents tolExit As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents GridEX_FastReports As Janus.Windows.GridEX.GridEX
End Class
