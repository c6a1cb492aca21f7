<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SC_FrmSelectRolesFix_AppObject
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SC_FrmSelectRolesFix_AppObject))
        Dim GridEX2_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim GridEX1_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Me.PanelBackGround = New DevComponents.DotNetBar.PanelEx()
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.txtRoles_ID_N = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.btnSelectAll2 = New DevComponents.DotNetBar.ButtonX()
        Me.btnSelectAll1 = New DevComponents.DotNetBar.ButtonX()
        Me.btnDelete = New DevComponents.DotNetBar.ButtonX()
        Me.btnAdd = New DevComponents.DotNetBar.ButtonX()
        Me.GridEX2 = New Janus.Windows.GridEX.GridEX()
        Me.chkAllFix_AppObjectType = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.lblWarehouse_ID = New DevComponents.DotNetBar.LabelX()
        Me.cboFix_AppObjectType = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.GridEX1 = New Janus.Windows.GridEX.GridEX()
        Me.cboSC_Fix_Systems = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.LabelX10 = New DevComponents.DotNetBar.LabelX()
        Me.PanelBackGround.SuspendLayout()
        CType(Me.GridEX2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelBackGround
        '
        Me.PanelBackGround.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackGround.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackGround.Controls.Add(Me.cboSC_Fix_Systems)
        Me.PanelBackGround.Controls.Add(Me.LabelX10)
        Me.PanelBackGround.Controls.Add(Me.LabelX1)
        Me.PanelBackGround.Controls.Add(Me.txtRoles_ID_N)
        Me.PanelBackGround.Controls.Add(Me.btnSelectAll2)
        Me.PanelBackGround.Controls.Add(Me.btnSelectAll1)
        Me.PanelBackGround.Controls.Add(Me.btnDelete)
        Me.PanelBackGround.Controls.Add(Me.btnAdd)
        Me.PanelBackGround.Controls.Add(Me.GridEX2)
        Me.PanelBackGround.Controls.Add(Me.chkAllFix_AppObjectType)
        Me.PanelBackGround.Controls.Add(Me.lblWarehouse_ID)
        Me.PanelBackGround.Controls.Add(Me.cboFix_AppObjectType)
        Me.PanelBackGround.Controls.Add(Me.GridEX1)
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
        Me.PanelBackGround.TabIndex = 0
        '
        'LabelX1
        '
        Me.LabelX1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX1.Location = New System.Drawing.Point(313, 9)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(41, 21)
        Me.LabelX1.TabIndex = 47
        Me.LabelX1.Text = "نام نقش"
        '
        'txtRoles_ID_N
        '
        Me.txtRoles_ID_N.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRoles_ID_N.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtRoles_ID_N.Border.Class = "TextBoxBorder"
        Me.txtRoles_ID_N.FocusHighlightEnabled = True
        Me.txtRoles_ID_N.Location = New System.Drawing.Point(5, 9)
        Me.txtRoles_ID_N.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRoles_ID_N.Name = "txtRoles_ID_N"
        Me.txtRoles_ID_N.ReadOnly = True
        Me.txtRoles_ID_N.Size = New System.Drawing.Size(305, 21)
        Me.txtRoles_ID_N.TabIndex = 48
        Me.txtRoles_ID_N.TabStop = False
        '
        'btnSelectAll2
        '
        Me.btnSelectAll2.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSelectAll2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelectAll2.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnSelectAll2.Image = My.Resources.Resources.selection
        Me.btnSelectAll2.Location = New System.Drawing.Point(316, 299)
        Me.btnSelectAll2.Name = "btnSelectAll2"
        Me.btnSelectAll2.Size = New System.Drawing.Size(40, 40)
        Me.btnSelectAll2.TabIndex = 46
        Me.btnSelectAll2.Tooltip = "انتخاب کل لیست سمت چپ"
        '
        'btnSelectAll1
        '
        Me.btnSelectAll1.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSelectAll1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelectAll1.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnSelectAll1.Image = My.Resources.Resources.selection
        Me.btnSelectAll1.Location = New System.Drawing.Point(316, 103)
        Me.btnSelectAll1.Name = "btnSelectAll1"
        Me.btnSelectAll1.Size = New System.Drawing.Size(40, 40)
        Me.btnSelectAll1.TabIndex = 45
        Me.btnSelectAll1.Tooltip = "انتخاب کل لیست سمت راست"
        '
        'btnDelete
        '
        Me.btnDelete.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnDelete.Image = My.Resources.Resources.arrow_right_green
        Me.btnDelete.Location = New System.Drawing.Point(316, 253)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(40, 40)
        Me.btnDelete.TabIndex = 44
        Me.btnDelete.Tooltip = "حذف شیء از لیست اشیاء نقش جاری"
        '
        'btnAdd
        '
        Me.btnAdd.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdd.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnAdd.Image = My.Resources.Resources.arrow_left_green2
        Me.btnAdd.Location = New System.Drawing.Point(316, 57)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(40, 40)
        Me.btnAdd.TabIndex = 43
        Me.btnAdd.Tooltip = "افزودن شیء به لیست اشیاء نقش جاری"
        '
        'GridEX2
        '
        Me.GridEX2.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridEX2.AllowRemoveColumns = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridEX2.BuiltInTextsData = resources.GetString("GridEX2.BuiltInTextsData")
        Me.GridEX2.CellToolTip = Janus.Windows.GridEX.CellToolTip.[True]
        Me.GridEX2.ColumnAutoResize = True
        GridEX2_DesignTimeLayout.LayoutString = resources.GetString("GridEX2_DesignTimeLayout.LayoutString")
        Me.GridEX2.DesignTimeLayout = GridEX2_DesignTimeLayout
        Me.GridEX2.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.GridEX2.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Solid
        Me.GridEX2.GroupByBoxVisible = False
        Me.GridEX2.GroupMode = Janus.Windows.GridEX.GroupMode.Collapsed
        Me.GridEX2.GroupTotals = Janus.Windows.GridEX.GroupTotals.Always
        Me.GridEX2.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.GridEX2.Location = New System.Drawing.Point(5, 57)
        Me.GridEX2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GridEX2.Name = "GridEX2"
        Me.GridEX2.RecordNavigator = True
        Me.GridEX2.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.WithSelectionOnly
        Me.GridEX2.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX2.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
        Me.GridEX2.Size = New System.Drawing.Size(305, 502)
        Me.GridEX2.TabIndex = 42
        Me.GridEX2.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.ControlNavigation
        Me.GridEX2.TableHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX2.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'chkAllFix_AppObjectType
        '
        Me.chkAllFix_AppObjectType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkAllFix_AppObjectType.Location = New System.Drawing.Point(362, 31)
        Me.chkAllFix_AppObjectType.Name = "chkAllFix_AppObjectType"
        Me.chkAllFix_AppObjectType.Size = New System.Drawing.Size(116, 21)
        Me.chkAllFix_AppObjectType.TabIndex = 41
        Me.chkAllFix_AppObjectType.Text = "همه طبقه بندی ها"
        '
        'lblWarehouse_ID
        '
        Me.lblWarehouse_ID.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblWarehouse_ID.Location = New System.Drawing.Point(693, 31)
        Me.lblWarehouse_ID.Name = "lblWarehouse_ID"
        Me.lblWarehouse_ID.Size = New System.Drawing.Size(87, 21)
        Me.lblWarehouse_ID.TabIndex = 39
        Me.lblWarehouse_ID.Text = "طبقه بندی اشیاء"
        '
        'cboFix_AppObjectType
        '
        Me.cboFix_AppObjectType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboFix_AppObjectType.DisplayMember = "Text"
        Me.cboFix_AppObjectType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboFix_AppObjectType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFix_AppObjectType.ItemHeight = 15
        Me.cboFix_AppObjectType.Location = New System.Drawing.Point(492, 31)
        Me.cboFix_AppObjectType.Name = "cboFix_AppObjectType"
        Me.cboFix_AppObjectType.Size = New System.Drawing.Size(192, 21)
        Me.cboFix_AppObjectType.TabIndex = 40
        Me.cboFix_AppObjectType.TabStop = False
        '
        'GridEX1
        '
        Me.GridEX1.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridEX1.AllowRemoveColumns = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridEX1.BuiltInTextsData = resources.GetString("GridEX1.BuiltInTextsData")
        Me.GridEX1.CellToolTip = Janus.Windows.GridEX.CellToolTip.[True]
        Me.GridEX1.ColumnAutoResize = True
        GridEX1_DesignTimeLayout.LayoutString = resources.GetString("GridEX1_DesignTimeLayout.LayoutString")
        Me.GridEX1.DesignTimeLayout = GridEX1_DesignTimeLayout
        Me.GridEX1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.GridEX1.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Solid
        Me.GridEX1.GroupByBoxVisible = False
        Me.GridEX1.GroupMode = Janus.Windows.GridEX.GroupMode.Collapsed
        Me.GridEX1.GroupTotals = Janus.Windows.GridEX.GroupTotals.Always
        Me.GridEX1.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.GridEX1.Location = New System.Drawing.Point(362, 57)
        Me.GridEX1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GridEX1.Name = "GridEX1"
        Me.GridEX1.RecordNavigator = True
        Me.GridEX1.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.WithSelectionOnly
        Me.GridEX1.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX1.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
        Me.GridEX1.Size = New System.Drawing.Size(418, 502)
        Me.GridEX1.TabIndex = 4
        Me.GridEX1.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.ControlNavigation
        Me.GridEX1.TableHeaderFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[True]
        Me.GridEX1.TableHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX1.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'cboSC_Fix_Systems
        '
        Me.cboSC_Fix_Systems.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSC_Fix_Systems.DisplayMember = "Text"
        Me.cboSC_Fix_Systems.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboSC_Fix_Systems.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSC_Fix_Systems.ItemHeight = 15
        Me.cboSC_Fix_Systems.Location = New System.Drawing.Point(492, 7)
        Me.cboSC_Fix_Systems.Name = "cboSC_Fix_Systems"
        Me.cboSC_Fix_Systems.Size = New System.Drawing.Size(192, 21)
        Me.cboSC_Fix_Systems.TabIndex = 50
        '
        'LabelX10
        '
        Me.LabelX10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX10.Location = New System.Drawing.Point(690, 7)
        Me.LabelX10.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.LabelX10.Name = "LabelX10"
        Me.LabelX10.Size = New System.Drawing.Size(90, 21)
        Me.LabelX10.TabIndex = 49
        Me.LabelX10.Text = "انتخاب سیستم"
        '
        'SC_FrmSelectRolesFix_AppObject
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 564)
        Me.Controls.Add(Me.PanelBackGround)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "SC_FrmSelectRolesFix_AppObject"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "تعیین سطح دسترسی نقش به اشیاء برنامه"
        Me.PanelBackGround.ResumeLayout(False)
        CType(Me.GridEX2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBackGround As DevComponents.DotNetBar.PanelEx
    Friend WithEvents GridEX1 As Janus.Windows.GridEX.GridEX
    Friend WithEvents GridEX2 As Janus.Windows.GridEX.GridEX
    Friend WithEvents chkAllFix_AppObjectType As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents lblWarehouse_ID As DevComponents.DotNetBar.LabelX
    Friend WithEvents cboFix_AppObjectType As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents btnAdd As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnDelete As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnSelectAll1 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnSelectAll2 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtRoles_ID_N As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents cboSC_Fix_Systems As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents LabelX10 As DevComponents.DotNetBar.LabelX
End Class
