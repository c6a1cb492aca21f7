<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GN_FrmCompanySelect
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
        Dim GridEX1_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout
        Dim GridEX2_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GN_FrmCompanySelect))
        GridEX1_DesignTimeLayout = New Janus.Windows.GridEX.GridEXLayout()
        Me.PanelBackGround = New DevComponents.DotNetBar.PanelEx()
        Me.cboIsActive_AC_FinancialYear = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.ComboItem4 = New DevComponents.Editors.ComboItem()
        Me.ComboItem5 = New DevComponents.Editors.ComboItem()
        Me.ComboItem6 = New DevComponents.Editors.ComboItem()
        Me.cboIsActive_GN_Company = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.ComboItem1 = New DevComponents.Editors.ComboItem()
        Me.ComboItem2 = New DevComponents.Editors.ComboItem()
        Me.ComboItem3 = New DevComponents.Editors.ComboItem()
        Me.btnDelete2 = New DevComponents.DotNetBar.ButtonX()
        Me.btnEdit2 = New DevComponents.DotNetBar.ButtonX()
        Me.btnNew2 = New DevComponents.DotNetBar.ButtonX()
        Me.GridEX2 = New Janus.Windows.GridEX.GridEX()
        Me.btnDelete1 = New DevComponents.DotNetBar.ButtonX()
        Me.btnEdit1 = New DevComponents.DotNetBar.ButtonX()
        Me.btnNew1 = New DevComponents.DotNetBar.ButtonX()
        Me.GridEX1 = New Janus.Windows.GridEX.GridEX()
        Me.btnExit = New DevComponents.DotNetBar.ButtonX()
        Me.btnLogin = New DevComponents.DotNetBar.ButtonX()
        Me.PanelBackGround.SuspendLayout()
        CType(Me.GridEX2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelBackGround
        '
        Me.PanelBackGround.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackGround.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackGround.Controls.Add(Me.cboIsActive_AC_FinancialYear)
        Me.PanelBackGround.Controls.Add(Me.cboIsActive_GN_Company)
        Me.PanelBackGround.Controls.Add(Me.btnDelete2)
        Me.PanelBackGround.Controls.Add(Me.btnEdit2)
        Me.PanelBackGround.Controls.Add(Me.btnNew2)
        Me.PanelBackGround.Controls.Add(Me.GridEX2)
        Me.PanelBackGround.Controls.Add(Me.btnDelete1)
        Me.PanelBackGround.Controls.Add(Me.btnEdit1)
        Me.PanelBackGround.Controls.Add(Me.btnNew1)
        Me.PanelBackGround.Controls.Add(Me.GridEX1)
        Me.PanelBackGround.Controls.Add(Me.btnExit)
        Me.PanelBackGround.Controls.Add(Me.btnLogin)
        Me.PanelBackGround.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackGround.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackGround.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.PanelBackGround.Name = "PanelBackGround"
        Me.PanelBackGround.Size = New System.Drawing.Size(572, 374)
        Me.PanelBackGround.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelBackGround.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelBackGround.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelBackGround.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelBackGround.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelBackGround.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelBackGround.Style.GradientAngle = 90
        Me.PanelBackGround.TabIndex = 0
        '
        'cboIsActive_AC_FinancialYear
        '
        Me.cboIsActive_AC_FinancialYear.DisplayMember = "Text"
        Me.cboIsActive_AC_FinancialYear.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboIsActive_AC_FinancialYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIsActive_AC_FinancialYear.ItemHeight = 17
        Me.cboIsActive_AC_FinancialYear.Items.AddRange(New Object() {Me.ComboItem4, Me.ComboItem5, Me.ComboItem6})
        Me.cboIsActive_AC_FinancialYear.Location = New System.Drawing.Point(3, 185)
        Me.cboIsActive_AC_FinancialYear.Name = "cboIsActive_AC_FinancialYear"
        Me.cboIsActive_AC_FinancialYear.Size = New System.Drawing.Size(109, 23)
        Me.cboIsActive_AC_FinancialYear.TabIndex = 10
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
        'cboIsActive_GN_Company
        '
        Me.cboIsActive_GN_Company.DisplayMember = "Text"
        Me.cboIsActive_GN_Company.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboIsActive_GN_Company.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIsActive_GN_Company.ItemHeight = 17
        Me.cboIsActive_GN_Company.Items.AddRange(New Object() {Me.ComboItem1, Me.ComboItem2, Me.ComboItem3})
        Me.cboIsActive_GN_Company.Location = New System.Drawing.Point(3, 12)
        Me.cboIsActive_GN_Company.Name = "cboIsActive_GN_Company"
        Me.cboIsActive_GN_Company.Size = New System.Drawing.Size(109, 23)
        Me.cboIsActive_GN_Company.TabIndex = 5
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
        'btnDelete2
        '
        Me.btnDelete2.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnDelete2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelete2.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnDelete2.Image = My.Resources.Resources.Delete_24
        Me.btnDelete2.Location = New System.Drawing.Point(471, 176)
        Me.btnDelete2.Name = "btnDelete2"
        Me.btnDelete2.Size = New System.Drawing.Size(32, 32)
        Me.btnDelete2.TabIndex = 9
        Me.btnDelete2.TabStop = False
        Me.btnDelete2.Tooltip = "حذف"
        '
        'btnEdit2
        '
        Me.btnEdit2.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnEdit2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEdit2.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnEdit2.Image = My.Resources.Resources.Edit_24
        Me.btnEdit2.Location = New System.Drawing.Point(504, 176)
        Me.btnEdit2.Name = "btnEdit2"
        Me.btnEdit2.Size = New System.Drawing.Size(32, 32)
        Me.btnEdit2.TabIndex = 8
        Me.btnEdit2.TabStop = False
        Me.btnEdit2.Tooltip = "ویرایش"
        '
        'btnNew2
        '
        Me.btnNew2.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnNew2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNew2.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnNew2.Image = My.Resources.Resources.Add_24
        Me.btnNew2.Location = New System.Drawing.Point(537, 176)
        Me.btnNew2.Name = "btnNew2"
        Me.btnNew2.Size = New System.Drawing.Size(32, 32)
        Me.btnNew2.TabIndex = 7
        Me.btnNew2.TabStop = False
        Me.btnNew2.Tooltip = "افزودن"
        '
        'GridEX2
        '
        Me.GridEX2.AllowColumnDrag = False
        Me.GridEX2.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridEX2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridEX2.AutomaticSort = False
        Me.GridEX2.CellToolTip = Janus.Windows.GridEX.CellToolTip.MarkedColumn
        GridEX2_DesignTimeLayout.LayoutString = resources.GetString("GridEX2_DesignTimeLayout.LayoutString")
        Me.GridEX2.DesignTimeLayout = GridEX2_DesignTimeLayout
        Me.GridEX2.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Dotted
        Me.GridEX2.GroupByBoxVisible = False
        Me.GridEX2.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.GridEX2.Location = New System.Drawing.Point(3, 209)
        Me.GridEX2.Name = "GridEX2"
        Me.GridEX2.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.Position
        Me.GridEX2.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX2.Size = New System.Drawing.Size(566, 131)
        Me.GridEX2.TabIndex = 11
        Me.GridEX2.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.ControlNavigation
        Me.GridEX2.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2010
        '
        'btnDelete1
        '
        Me.btnDelete1.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnDelete1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelete1.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnDelete1.Image = My.Resources.Resources.Delete_24
        Me.btnDelete1.Location = New System.Drawing.Point(471, 3)
        Me.btnDelete1.Name = "btnDelete1"
        Me.btnDelete1.Size = New System.Drawing.Size(32, 32)
        Me.btnDelete1.TabIndex = 4
        Me.btnDelete1.TabStop = False
        Me.btnDelete1.Tooltip = "حذف"
        Me.btnDelete1.Visible = False
        '
        'btnEdit1
        '
        Me.btnEdit1.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnEdit1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEdit1.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnEdit1.Image = My.Resources.Resources.Edit_24
        Me.btnEdit1.Location = New System.Drawing.Point(537, 3)
        Me.btnEdit1.Name = "btnEdit1"
        Me.btnEdit1.Size = New System.Drawing.Size(32, 32)
        Me.btnEdit1.TabIndex = 3
        Me.btnEdit1.TabStop = False
        Me.btnEdit1.Tooltip = "ویرایش"
        '
        'btnNew1
        '
        Me.btnNew1.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnNew1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNew1.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnNew1.Image = My.Resources.Resources.Add_24
        Me.btnNew1.Location = New System.Drawing.Point(433, 3)
        Me.btnNew1.Name = "btnNew1"
        Me.btnNew1.Size = New System.Drawing.Size(32, 32)
        Me.btnNew1.TabIndex = 2
        Me.btnNew1.TabStop = False
        Me.btnNew1.Tooltip = "افزودن"
        Me.btnNew1.Visible = False
        '
        'GridEX1
        '
        Me.GridEX1.AllowColumnDrag = False
        Me.GridEX1.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridEX1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridEX1.AutomaticSort = False
        Me.GridEX1.CellToolTip = Janus.Windows.GridEX.CellToolTip.MarkedColumn
        GridEX1_DesignTimeLayout.LayoutString = resources.GetString("GridEX1_DesignTimeLayout.LayoutString")
        Me.GridEX1.DesignTimeLayout = GridEX1_DesignTimeLayout
        Me.GridEX1.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Dotted
        Me.GridEX1.GroupByBoxVisible = False
        Me.GridEX1.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.GridEX1.Location = New System.Drawing.Point(3, 36)
        Me.GridEX1.Name = "GridEX1"
        Me.GridEX1.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.Position
        Me.GridEX1.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX1.Size = New System.Drawing.Size(566, 138)
        Me.GridEX1.TabIndex = 6
        Me.GridEX1.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.ControlNavigation
        Me.GridEX1.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2010
        '
        'btnExit
        '
        Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnExit.Image = My.Resources.Resources.arrow_left_blue
        Me.btnExit.Location = New System.Drawing.Point(417, 346)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(75, 23)
        Me.btnExit.TabIndex = 1
        Me.btnExit.Text = "خروج"
        '
        'btnLogin
        '
        Me.btnLogin.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnLogin.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLogin.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnLogin.Image = My.Resources.Resources.arrow_down_green
        Me.btnLogin.Location = New System.Drawing.Point(494, 346)
        Me.btnLogin.Name = "btnLogin"
        Me.btnLogin.Size = New System.Drawing.Size(75, 23)
        Me.btnLogin.TabIndex = 0
        Me.btnLogin.Text = "ورود"
        '
        'GN_FrmCompanySelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(572, 374)
        Me.Controls.Add(Me.PanelBackGround)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "GN_FrmCompanySelect"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "انتخاب شرکت و دوره مالی"
        Me.PanelBackGround.ResumeLayout(False)
        CType(Me.GridEX2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
