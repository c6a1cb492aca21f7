<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BN_FrmNewReturnLegalAccountType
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BN_FrmNewReturnLegalAccountType))
        Dim GridEXLayout1 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Me.PanelBackGround = New DevComponents.DotNetBar.PanelEx()
        Me.btnSave = New DevComponents.DotNetBar.ButtonX()
        Me.LabelX7 = New DevComponents.DotNetBar.LabelX()
        Me.txtSearch = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.btnExit = New DevComponents.DotNetBar.ButtonX()
        Me.btnSelect = New DevComponents.DotNetBar.ButtonX()
        Me.GridEX1 = New Janus.Windows.GridEX.GridEX()
        Me.PanelBackGround.SuspendLayout()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelBackGround
        '
        Me.PanelBackGround.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackGround.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackGround.Controls.Add(Me.btnSave)
        Me.PanelBackGround.Controls.Add(Me.LabelX7)
        Me.PanelBackGround.Controls.Add(Me.txtSearch)
        Me.PanelBackGround.Controls.Add(Me.btnExit)
        Me.PanelBackGround.Controls.Add(Me.btnSelect)
        Me.PanelBackGround.Controls.Add(Me.GridEX1)
        Me.PanelBackGround.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackGround.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackGround.Name = "PanelBackGround"
        Me.PanelBackGround.Size = New System.Drawing.Size(379, 345)
        '
        '
        '
        Me.PanelBackGround.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelBackGround.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelBackGround.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelBackGround.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelBackGround.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelBackGround.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelBackGround.Style.GradientAngle = 90
        Me.PanelBackGround.TabIndex = 0
        '
        'btnSave
        '
        Me.btnSave.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSave.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnSave.Image = My.Resources.Resources.disk_blue
        Me.btnSave.Location = New System.Drawing.Point(5, 9)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 5
        Me.btnSave.TabStop = False
        Me.btnSave.Text = "ثبت"
        Me.btnSave.Tooltip = "F2"
        '
        'LabelX7
        '
        Me.LabelX7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX7.Location = New System.Drawing.Point(262, 9)
        Me.LabelX7.Name = "LabelX7"
        Me.LabelX7.Size = New System.Drawing.Size(113, 23)
        Me.LabelX7.TabIndex = 0
        Me.LabelX7.Text = "نوع حساب حقوقی"
        '
        'txtSearch
        '
        Me.txtSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtSearch.Border.Class = "TextBoxBorder"
        Me.txtSearch.FocusHighlightEnabled = True
        Me.txtSearch.Location = New System.Drawing.Point(86, 9)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(170, 23)
        Me.txtSearch.TabIndex = 1
        '
        'btnExit
        '
        Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnExit.Image = My.Resources.Resources.arrow_left_blue
        Me.btnExit.Location = New System.Drawing.Point(223, 317)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(75, 23)
        Me.btnExit.TabIndex = 4
        Me.btnExit.Text = "خروج"
        '
        'btnSelect
        '
        Me.btnSelect.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSelect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelect.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnSelect.Image = My.Resources.Resources.check21
        Me.btnSelect.Location = New System.Drawing.Point(300, 317)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(75, 23)
        Me.btnSelect.TabIndex = 3
        Me.btnSelect.Text = "انتخاب"
        '
        'GridEX1
        '
        Me.GridEX1.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridEX1.AllowRemoveColumns = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridEX1.BuiltInTextsData = resources.GetString("GridEX1.BuiltInTextsData")
        Me.GridEX1.CellToolTip = CType(4, Janus.Windows.GridEX.CellToolTip)
        GridEXLayout1.LayoutString = resources.GetString("GridEX1_DesignTimeLayout.LayoutString")
        Me.GridEX1.DesignTimeLayout = GridEXLayout1
        Me.GridEX1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.GridEX1.GridLineStyle = CType(2, Janus.Windows.GridEX.GridLineStyle)
        Me.GridEX1.GroupByBoxVisible = False
        Me.GridEX1.GroupMode = CType(2, Janus.Windows.GridEX.GroupMode)
        Me.GridEX1.GroupTotals = CType(2, Janus.Windows.GridEX.GroupTotals)
        Me.GridEX1.HideSelection = CType(2, Janus.Windows.GridEX.HideSelection)
        Me.GridEX1.Location = New System.Drawing.Point(5, 37)
        Me.GridEX1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GridEX1.Name = "GridEX1"
        Me.GridEX1.RecordNavigator = True
        Me.GridEX1.RowHeaderContent = CType(3, Janus.Windows.GridEX.RowHeaderContent)
        Me.GridEX1.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX1.SelectionMode = CType(2, Janus.Windows.GridEX.SelectionMode)
        Me.GridEX1.Size = New System.Drawing.Size(370, 278)
        Me.GridEX1.TabIndex = 2
        Me.GridEX1.TabKeyBehavior = CType(1, Janus.Windows.GridEX.TabKeyBehavior)
        Me.GridEX1.VisualStyle = CType(4, Janus.Windows.GridEX.VisualStyle)
        '
        'BN_FrmNewReturnLegalAccountType
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(379, 345)
        Me.Controls.Add(Me.PanelBackGround)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "BN_FrmNewReturnLegalAccountType"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "انتخاب نوع حساب حقوقی"
        Me.PanelBackGround.ResumeLayout(False)
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBackGround As DevComponents.DotNetBar.PanelEx
    Friend WithEvents btnExit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnSelect As DevComponents.DotNetBar.ButtonX
    Friend WithEvents GridEX1 As Janus.Windows.GridEX.GridEX
    Friend WithEvents LabelX7 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtSearch As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnSave As DevComponents.DotNetBar.ButtonX
End Class
