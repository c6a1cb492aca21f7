<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AC_FrmReturnFinancialYear_ID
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
        Dim GridEX1_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Dim GridEX2_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AC_FrmReturnFinancialYear_ID))
        Me.PanelBackGround = New DevComponents.DotNetBar.PanelEx
        Me.cboIsActive_GN_Company = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.ComboItem1 = New DevComponents.Editors.ComboItem
        Me.ComboItem2 = New DevComponents.Editors.ComboItem
        Me.ComboItem3 = New DevComponents.Editors.ComboItem
        Me.GridEX1 = New Janus.Windows.GridEX.GridEX
        Me.cboIsActive_AC_FinancialYear = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.ComboItem4 = New DevComponents.Editors.ComboItem
        Me.ComboItem5 = New DevComponents.Editors.ComboItem
        Me.ComboItem6 = New DevComponents.Editors.ComboItem
        Me.GridEX2 = New Janus.Windows.GridEX.GridEX
        Me.btnExit = New DevComponents.DotNetBar.ButtonX
        Me.btnSelect = New DevComponents.DotNetBar.ButtonX
        Me.PanelBackGround.SuspendLayout()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridEX2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelBackGround
        '
        Me.PanelBackGround.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackGround.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackGround.Controls.Add(Me.cboIsActive_AC_FinancialYear)
        Me.PanelBackGround.Controls.Add(Me.GridEX2)
        Me.PanelBackGround.Controls.Add(Me.btnExit)
        Me.PanelBackGround.Controls.Add(Me.btnSelect)
        Me.PanelBackGround.Controls.Add(Me.GridEX1)
        Me.PanelBackGround.Controls.Add(Me.cboIsActive_GN_Company)
        Me.PanelBackGround.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackGround.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackGround.Name = "PanelBackGround"
        Me.PanelBackGround.Size = New System.Drawing.Size(580, 371)
        Me.PanelBackGround.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelBackGround.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelBackGround.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelBackGround.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelBackGround.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelBackGround.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelBackGround.Style.GradientAngle = 90
        Me.PanelBackGround.TabIndex = 0
        '
        'cboIsActive_GN_Company
        '
        Me.cboIsActive_GN_Company.DisplayMember = "Text"
        Me.cboIsActive_GN_Company.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboIsActive_GN_Company.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIsActive_GN_Company.ItemHeight = 15
        Me.cboIsActive_GN_Company.Items.AddRange(New Object() {Me.ComboItem1, Me.ComboItem2, Me.ComboItem3})
        Me.cboIsActive_GN_Company.Location = New System.Drawing.Point(5, 5)
        Me.cboIsActive_GN_Company.Name = "cboIsActive_GN_Company"
        Me.cboIsActive_GN_Company.Size = New System.Drawing.Size(109, 21)
        Me.cboIsActive_GN_Company.TabIndex = 6
        Me.cboIsActive_GN_Company.TabStop = False
        '
        'ComboItem1
        '
        Me.ComboItem1.Image = My.Resources.Resources.check
        Me.ComboItem1.Text = "فعال"
        Me.ComboItem1.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'ComboItem2
        '
        Me.ComboItem2.Image = My.Resources.Resources.delete
        Me.ComboItem2.Text = "غیرفعال"
        Me.ComboItem2.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'ComboItem3
        '
        Me.ComboItem3.Image = My.Resources.Resources.scroll
        Me.ComboItem3.Text = "همه"
        Me.ComboItem3.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'GridEX1
        '
        Me.GridEX1.AllowColumnDrag = False
        Me.GridEX1.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridEX1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridEX1.AutomaticSort = False
        Me.GridEX1.CellToolTip = Janus.Windows.GridEX.CellToolTip.Automatic
        GridEX1_DesignTimeLayout.LayoutString = resources.GetString("GridEX1_DesignTimeLayout.LayoutString")
        Me.GridEX1.DesignTimeLayout = GridEX1_DesignTimeLayout
        Me.GridEX1.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Solid
        Me.GridEX1.GroupByBoxVisible = False
        Me.GridEX1.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.GridEX1.Location = New System.Drawing.Point(5, 28)
        Me.GridEX1.Name = "GridEX1"
        Me.GridEX1.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.RowIndex
        Me.GridEX1.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX1.Size = New System.Drawing.Size(572, 125)
        Me.GridEX1.TabIndex = 7
        Me.GridEX1.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.[Next]
        Me.GridEX1.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'cboIsActive_AC_FinancialYear
        '
        Me.cboIsActive_AC_FinancialYear.DisplayMember = "Text"
        Me.cboIsActive_AC_FinancialYear.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboIsActive_AC_FinancialYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIsActive_AC_FinancialYear.ItemHeight = 15
        Me.cboIsActive_AC_FinancialYear.Items.AddRange(New Object() {Me.ComboItem4, Me.ComboItem5, Me.ComboItem6})
        Me.cboIsActive_AC_FinancialYear.Location = New System.Drawing.Point(5, 155)
        Me.cboIsActive_AC_FinancialYear.Name = "cboIsActive_AC_FinancialYear"
        Me.cboIsActive_AC_FinancialYear.Size = New System.Drawing.Size(109, 21)
        Me.cboIsActive_AC_FinancialYear.TabIndex = 14
        Me.cboIsActive_AC_FinancialYear.TabStop = False
        '
        'ComboItem4
        '
        Me.ComboItem4.Image = My.Resources.Resources.check
        Me.ComboItem4.Text = "فعال"
        Me.ComboItem4.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'ComboItem5
        '
        Me.ComboItem5.Image = My.Resources.Resources.delete
        Me.ComboItem5.Text = "غیرفعال"
        Me.ComboItem5.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'ComboItem6
        '
        Me.ComboItem6.Image = My.Resources.Resources.scroll
        Me.ComboItem6.Text = "همه"
        Me.ComboItem6.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'GridEX2
        '
        Me.GridEX2.AllowColumnDrag = False
        Me.GridEX2.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridEX2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridEX2.AutomaticSort = False
        Me.GridEX2.CellToolTip = Janus.Windows.GridEX.CellToolTip.Automatic
        GridEX2_DesignTimeLayout.LayoutString = resources.GetString("GridEX2_DesignTimeLayout.LayoutString")
        Me.GridEX2.DesignTimeLayout = GridEX2_DesignTimeLayout
        Me.GridEX2.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Solid
        Me.GridEX2.GroupByBoxVisible = False
        Me.GridEX2.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.GridEX2.Location = New System.Drawing.Point(5, 178)
        Me.GridEX2.Name = "GridEX2"
        Me.GridEX2.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.RowIndex
        Me.GridEX2.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX2.Size = New System.Drawing.Size(572, 163)
        Me.GridEX2.TabIndex = 15
        Me.GridEX2.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.[Next]
        Me.GridEX2.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'btnExit
        '
        Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnExit.Image = My.Resources.Resources.arrow_left_blue
        Me.btnExit.Location = New System.Drawing.Point(425, 343)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(75, 23)
        Me.btnExit.TabIndex = 13
        Me.btnExit.Text = "خروج"
        '
        'btnSelect
        '
        Me.btnSelect.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSelect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelect.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnSelect.Image = My.Resources.Resources.check21
        Me.btnSelect.Location = New System.Drawing.Point(502, 343)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(75, 23)
        Me.btnSelect.TabIndex = 12
        Me.btnSelect.Text = "انتخاب"
        '
        'AC_FrmReturnFinancialYear_ID
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(580, 371)
        Me.Controls.Add(Me.PanelBackGround)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "AC_FrmReturnFinancialYear_ID"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "انتخاب شرکت و دوره مالی"
        Me.PanelBackGround.ResumeLayout(False)
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridEX2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
