<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSummorizeDataTable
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSummorizeDataTable))
        Dim GridEX1_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Dim ChartArea5 As Dundas.Charting.WinControl.ChartArea = New Dundas.Charting.WinControl.ChartArea
        Dim Legend5 As Dundas.Charting.WinControl.Legend = New Dundas.Charting.WinControl.Legend
        Dim Series5 As Dundas.Charting.WinControl.Series = New Dundas.Charting.WinControl.Series
        Dim Title5 As Dundas.Charting.WinControl.Title = New Dundas.Charting.WinControl.Title
        Dim Command19 As Dundas.Charting.WinControl.Command = New Dundas.Charting.WinControl.Command
        Dim Command20 As Dundas.Charting.WinControl.Command = New Dundas.Charting.WinControl.Command
        Dim Command21 As Dundas.Charting.WinControl.Command = New Dundas.Charting.WinControl.Command
        Dim Command22 As Dundas.Charting.WinControl.Command = New Dundas.Charting.WinControl.Command
        Dim Command23 As Dundas.Charting.WinControl.Command = New Dundas.Charting.WinControl.Command
        Dim Command24 As Dundas.Charting.WinControl.Command = New Dundas.Charting.WinControl.Command
        Dim Command25 As Dundas.Charting.WinControl.Command = New Dundas.Charting.WinControl.Command
        Dim Command26 As Dundas.Charting.WinControl.Command = New Dundas.Charting.WinControl.Command
        Dim Command27 As Dundas.Charting.WinControl.Command = New Dundas.Charting.WinControl.Command
        Dim Command28 As Dundas.Charting.WinControl.Command = New Dundas.Charting.WinControl.Command
        Dim Command29 As Dundas.Charting.WinControl.Command = New Dundas.Charting.WinControl.Command
        Dim Command30 As Dundas.Charting.WinControl.Command = New Dundas.Charting.WinControl.Command
        Dim Command31 As Dundas.Charting.WinControl.Command = New Dundas.Charting.WinControl.Command
        Dim Command32 As Dundas.Charting.WinControl.Command = New Dundas.Charting.WinControl.Command
        Dim Command33 As Dundas.Charting.WinControl.Command = New Dundas.Charting.WinControl.Command
        Dim Command34 As Dundas.Charting.WinControl.Command = New Dundas.Charting.WinControl.Command
        Dim Command35 As Dundas.Charting.WinControl.Command = New Dundas.Charting.WinControl.Command
        Dim Command36 As Dundas.Charting.WinControl.Command = New Dundas.Charting.WinControl.Command
        Dim Command37 As Dundas.Charting.WinControl.Command = New Dundas.Charting.WinControl.Command
        Dim Command38 As Dundas.Charting.WinControl.Command = New Dundas.Charting.WinControl.Command
        Dim Command39 As Dundas.Charting.WinControl.Command = New Dundas.Charting.WinControl.Command
        Me.PanelEx1 = New DevComponents.DotNetBar.PanelEx()
        Me.PanelOperationFillGrid = New DevComponents.DotNetBar.PanelEx()
        Me.lblOperationINFO = New DevComponents.DotNetBar.LabelX()
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX()
        Me.btnCancel = New DevComponents.DotNetBar.ButtonX()
        Me.PanelOperationFillChart = New DevComponents.DotNetBar.PanelEx()
        Me.LabelX6 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX7 = New DevComponents.DotNetBar.LabelX()
        Me.PanelFields = New DevComponents.DotNetBar.PanelEx()
        Me.txtChartMaxAxixX = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.cboGroupByColumn = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.btnShowChart = New DevComponents.DotNetBar.ButtonX()
        Me.cboAggregateColumn = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX()
        Me.btnOK = New DevComponents.DotNetBar.ButtonX()
        Me.cboAggregateFunction = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX()
        Me.GridEX1 = New Janus.Windows.GridEX.GridEX()
        Me.PanelChart = New DevComponents.DotNetBar.PanelEx()
        Me.Chart1 = New Dundas.Charting.WinControl.Chart()
        Me.PanelEx1.SuspendLayout()
        Me.PanelOperationFillGrid.SuspendLayout()
        Me.PanelOperationFillChart.SuspendLayout()
        Me.PanelFields.SuspendLayout()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelChart.SuspendLayout()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelEx1
        '
        Me.PanelEx1.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelEx1.Controls.Add(Me.PanelOperationFillGrid)
        Me.PanelEx1.Controls.Add(Me.PanelOperationFillChart)
        Me.PanelEx1.Controls.Add(Me.PanelFields)
        Me.PanelEx1.Controls.Add(Me.GridEX1)
        Me.PanelEx1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelEx1.Location = New System.Drawing.Point(0, 0)
        Me.PanelEx1.Name = "PanelEx1"
        Me.PanelEx1.Size = New System.Drawing.Size(792, 566)
        '
        '
        '
        Me.PanelEx1.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx1.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx1.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx1.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx1.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx1.Style.GradientAngle = 90
        Me.PanelEx1.TabIndex = 94
        '
        'PanelOperationFillGrid
        '
        Me.PanelOperationFillGrid.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelOperationFillGrid.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelOperationFillGrid.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.VS2005
        Me.PanelOperationFillGrid.Controls.Add(Me.lblOperationINFO)
        Me.PanelOperationFillGrid.Controls.Add(Me.LabelX4)
        Me.PanelOperationFillGrid.Controls.Add(Me.btnCancel)
        Me.PanelOperationFillGrid.Location = New System.Drawing.Point(424, 177)
        Me.PanelOperationFillGrid.Name = "PanelOperationFillGrid"
        Me.PanelOperationFillGrid.Size = New System.Drawing.Size(331, 65)
        '
        '
        '
        Me.PanelOperationFillGrid.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelOperationFillGrid.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelOperationFillGrid.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelOperationFillGrid.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelOperationFillGrid.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelOperationFillGrid.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelOperationFillGrid.Style.GradientAngle = 90
        Me.PanelOperationFillGrid.TabIndex = 15
        Me.PanelOperationFillGrid.Visible = False
        '
        'lblOperationINFO
        '
        Me.lblOperationINFO.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblOperationINFO.Location = New System.Drawing.Point(3, 35)
        Me.lblOperationINFO.Name = "lblOperationINFO"
        Me.lblOperationINFO.Size = New System.Drawing.Size(220, 26)
        Me.lblOperationINFO.TabIndex = 2
        Me.lblOperationINFO.Text = "تعداد 0 از 0"
        Me.lblOperationINFO.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'LabelX4
        '
        Me.LabelX4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX4.Location = New System.Drawing.Point(3, 3)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Size = New System.Drawing.Size(325, 26)
        Me.LabelX4.TabIndex = 1
        Me.LabelX4.Text = "لطفآ تا پایان عملیات منتظر بمانید ..."
        Me.LabelX4.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'btnCancel
        '
        Me.btnCancel.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnCancel.ColorTable = CType(3, DevComponents.DotNetBar.eButtonColor)
        Me.btnCancel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(226, 35)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(102, 26)
        Me.btnCancel.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2005
        Me.btnCancel.TabIndex = 0
        Me.btnCancel.Text = "لغو عملیات"
        '
        'PanelOperationFillChart
        '
        Me.PanelOperationFillChart.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelOperationFillChart.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelOperationFillChart.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.VS2005
        Me.PanelOperationFillChart.Controls.Add(Me.LabelX6)
        Me.PanelOperationFillChart.Controls.Add(Me.LabelX7)
        Me.PanelOperationFillChart.Location = New System.Drawing.Point(424, 248)
        Me.PanelOperationFillChart.Name = "PanelOperationFillChart"
        Me.PanelOperationFillChart.Size = New System.Drawing.Size(331, 68)
        '
        '
        '
        Me.PanelOperationFillChart.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelOperationFillChart.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelOperationFillChart.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelOperationFillChart.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelOperationFillChart.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelOperationFillChart.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelOperationFillChart.Style.GradientAngle = 90
        Me.PanelOperationFillChart.TabIndex = 17
        Me.PanelOperationFillChart.Visible = False
        '
        'LabelX6
        '
        Me.LabelX6.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX6.Location = New System.Drawing.Point(3, 3)
        Me.LabelX6.Name = "LabelX6"
        Me.LabelX6.Size = New System.Drawing.Size(325, 26)
        Me.LabelX6.TabIndex = 2
        Me.LabelX6.Text = "برنامه مشغول لود کردن نمودار می باشد"
        Me.LabelX6.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'LabelX7
        '
        Me.LabelX7.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX7.Location = New System.Drawing.Point(3, 36)
        Me.LabelX7.Name = "LabelX7"
        Me.LabelX7.Size = New System.Drawing.Size(325, 26)
        Me.LabelX7.TabIndex = 1
        Me.LabelX7.Text = "لطفآ تا پایان عملیات منتظر بمانید ..."
        Me.LabelX7.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'PanelFields
        '
        Me.PanelFields.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelFields.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelFields.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelFields.Controls.Add(Me.txtChartMaxAxixX)
        Me.PanelFields.Controls.Add(Me.LabelX5)
        Me.PanelFields.Controls.Add(Me.LabelX1)
        Me.PanelFields.Controls.Add(Me.cboGroupByColumn)
        Me.PanelFields.Controls.Add(Me.btnShowChart)
        Me.PanelFields.Controls.Add(Me.cboAggregateColumn)
        Me.PanelFields.Controls.Add(Me.LabelX2)
        Me.PanelFields.Controls.Add(Me.btnOK)
        Me.PanelFields.Controls.Add(Me.cboAggregateFunction)
        Me.PanelFields.Controls.Add(Me.LabelX3)
        Me.PanelFields.Location = New System.Drawing.Point(3, 3)
        Me.PanelFields.Name = "PanelFields"
        Me.PanelFields.Size = New System.Drawing.Size(786, 48)
        '
        '
        '
        Me.PanelFields.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelFields.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelFields.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelFields.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelFields.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelFields.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelFields.Style.GradientAngle = 90
        Me.PanelFields.TabIndex = 16
        '
        'txtChartMaxAxixX
        '
        Me.txtChartMaxAxixX.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtChartMaxAxixX.Border.Class = "TextBoxBorder"
        Me.txtChartMaxAxixX.FocusHighlightEnabled = True
        Me.txtChartMaxAxixX.Location = New System.Drawing.Point(103, 3)
        Me.txtChartMaxAxixX.MaxLength = 3
        Me.txtChartMaxAxixX.Name = "txtChartMaxAxixX"
        Me.txtChartMaxAxixX.Size = New System.Drawing.Size(49, 21)
        Me.txtChartMaxAxixX.TabIndex = 16
        Me.txtChartMaxAxixX.Text = "50"
        '
        'LabelX5
        '
        Me.LabelX5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX5.Location = New System.Drawing.Point(158, 3)
        Me.LabelX5.Name = "LabelX5"
        Me.LabelX5.Size = New System.Drawing.Size(113, 21)
        Me.LabelX5.TabIndex = 15
        Me.LabelX5.Text = "حداکثر ستونهای نمودار"
        '
        'LabelX1
        '
        Me.LabelX1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelX1.Location = New System.Drawing.Point(696, 3)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(81, 21)
        Me.LabelX1.TabIndex = 7
        Me.LabelX1.Text = "فیلد دسته بندی"
        '
        'cboGroupByColumn
        '
        Me.cboGroupByColumn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboGroupByColumn.DisplayMember = "Text"
        Me.cboGroupByColumn.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboGroupByColumn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGroupByColumn.ItemHeight = 15
        Me.cboGroupByColumn.Location = New System.Drawing.Point(500, 3)
        Me.cboGroupByColumn.Name = "cboGroupByColumn"
        Me.cboGroupByColumn.Size = New System.Drawing.Size(190, 21)
        Me.cboGroupByColumn.TabIndex = 6
        '
        'btnShowChart
        '
        Me.btnShowChart.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnShowChart.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnShowChart.ColorTable = CType(3, DevComponents.DotNetBar.eButtonColor)
        Me.btnShowChart.Location = New System.Drawing.Point(277, 25)
        Me.btnShowChart.Name = "btnShowChart"
        Me.btnShowChart.Size = New System.Drawing.Size(109, 21)
        Me.btnShowChart.TabIndex = 14
        Me.btnShowChart.Text = "مشاهده نمودار"
        '
        'cboAggregateColumn
        '
        Me.cboAggregateColumn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboAggregateColumn.DisplayMember = "Text"
        Me.cboAggregateColumn.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboAggregateColumn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAggregateColumn.ItemHeight = 15
        Me.cboAggregateColumn.Location = New System.Drawing.Point(500, 25)
        Me.cboAggregateColumn.Name = "cboAggregateColumn"
        Me.cboAggregateColumn.Size = New System.Drawing.Size(190, 21)
        Me.cboAggregateColumn.TabIndex = 8
        '
        'LabelX2
        '
        Me.LabelX2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelX2.Location = New System.Drawing.Point(696, 25)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(81, 21)
        Me.LabelX2.TabIndex = 9
        Me.LabelX2.Text = "فیلد محاسباتی"
        '
        'btnOK
        '
        Me.btnOK.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.ColorTable = CType(3, DevComponents.DotNetBar.eButtonColor)
        Me.btnOK.Location = New System.Drawing.Point(388, 25)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(109, 21)
        Me.btnOK.TabIndex = 12
        Me.btnOK.Text = "تائید عملیات"
        '
        'cboAggregateFunction
        '
        Me.cboAggregateFunction.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboAggregateFunction.DisplayMember = "Text"
        Me.cboAggregateFunction.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboAggregateFunction.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAggregateFunction.ItemHeight = 15
        Me.cboAggregateFunction.Location = New System.Drawing.Point(277, 3)
        Me.cboAggregateFunction.Name = "cboAggregateFunction"
        Me.cboAggregateFunction.Size = New System.Drawing.Size(133, 21)
        Me.cboAggregateFunction.TabIndex = 10
        '
        'LabelX3
        '
        Me.LabelX3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX3.Location = New System.Drawing.Point(416, 3)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(81, 21)
        Me.LabelX3.TabIndex = 11
        Me.LabelX3.Text = "عملیات محاسبه"
        '
        'GridEX1
        '
        Me.GridEX1.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.False
        Me.GridEX1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridEX1.BoundMode = Janus.Windows.GridEX.BoundMode.Unbound
        Me.GridEX1.BuiltInTextsData = resources.GetString("GridEX1.BuiltInTextsData")
        Me.GridEX1.CellToolTip = Janus.Windows.GridEX.CellToolTip.DefaultColumns
        GridEX1_DesignTimeLayout.LayoutString = resources.GetString("GridEX1_DesignTimeLayout.LayoutString")
        Me.GridEX1.DesignTimeLayout = GridEX1_DesignTimeLayout
        Me.GridEX1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.GridEX1.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Solid
        Me.GridEX1.GroupByBoxVisible = False
        Me.GridEX1.HideSelection = Janus.Windows.GridEX.HideSelection.HighlightInactive
        Me.GridEX1.Location = New System.Drawing.Point(3, 53)
        Me.GridEX1.Name = "GridEX1"
        Me.GridEX1.Office2007ColorScheme = Janus.Windows.GridEX.Office2007ColorScheme.Black
        Me.GridEX1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.GridEX1.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.RowIndex
        Me.GridEX1.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.True
        Me.GridEX1.SelectedInactiveFormatStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.GridEX1.SelectionMode = Janus.Windows.GridEX.SelectionMode.None
        Me.GridEX1.Size = New System.Drawing.Size(786, 510)
        Me.GridEX1.TabIndex = 5
        Me.GridEX1.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.ControlNavigation
        Me.GridEX1.TotalRow = Janus.Windows.GridEX.InheritableBoolean.True
        Me.GridEX1.TotalRowFormatStyle.BackColor = System.Drawing.SystemColors.Info
        Me.GridEX1.TotalRowFormatStyle.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.GridEX1.TotalRowPosition = Janus.Windows.GridEX.TotalRowPosition.BottomFixed
        Me.GridEX1.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'PanelChart
        '
        Me.PanelChart.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelChart.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelChart.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelChart.Controls.Add(Me.Chart1)
        Me.PanelChart.Location = New System.Drawing.Point(11, 168)
        Me.PanelChart.Name = "PanelChart"
        Me.PanelChart.Size = New System.Drawing.Size(346, 230)
        '
        '
        '
        Me.PanelChart.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelChart.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelChart.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelChart.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelChart.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelChart.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelChart.Style.GradientAngle = 90
        Me.PanelChart.TabIndex = 95
        Me.PanelChart.Visible = False
        '
        'Chart1
        '
        Me.Chart1.AlwaysRecreateHotregions = True
        Me.Chart1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Chart1.BackGradientEndColor = System.Drawing.Color.White
        Me.Chart1.BackGradientType = Dundas.Charting.WinControl.GradientType.TopBottom
        Me.Chart1.BorderLineColor = System.Drawing.Color.FromArgb(CType(CType(26, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.Chart1.BorderLineStyle = Dundas.Charting.WinControl.ChartDashStyle.Solid
        Me.Chart1.BorderSkin.FrameBackColor = System.Drawing.Color.CornflowerBlue
        Me.Chart1.BorderSkin.FrameBackGradientEndColor = System.Drawing.Color.CornflowerBlue
        Me.Chart1.BorderSkin.FrameBorderColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Chart1.BorderSkin.FrameBorderWidth = 2
        Me.Chart1.BorderSkin.PageColor = System.Drawing.SystemColors.Control
        Me.Chart1.BorderSkin.SkinStyle = Dundas.Charting.WinControl.BorderSkinStyle.Emboss
        ChartArea5.Area3DStyle.Light = Dundas.Charting.WinControl.LightStyle.Realistic
        ChartArea5.Area3DStyle.WallWidth = 0
        ChartArea5.AxisX.MajorGrid.Enabled = False
        ChartArea5.AxisX.MajorGrid.LineColor = System.Drawing.Color.Silver
        ChartArea5.AxisX.MajorTickMark.Style = Dundas.Charting.WinControl.TickMarkStyle.Cross
        ChartArea5.AxisX.MinorGrid.LineColor = System.Drawing.Color.Silver
        ChartArea5.AxisX.MinorTickMark.Size = 2!
        ChartArea5.AxisX.TitleFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ChartArea5.AxisX2.MajorGrid.LineColor = System.Drawing.Color.Silver
        ChartArea5.AxisX2.MinorGrid.LineColor = System.Drawing.Color.Silver
        ChartArea5.AxisY.MajorGrid.LineColor = System.Drawing.Color.Silver
        ChartArea5.AxisY.MinorGrid.LineColor = System.Drawing.Color.Silver
        ChartArea5.AxisY.MinorTickMark.Size = 2!
        ChartArea5.AxisY2.MajorGrid.LineColor = System.Drawing.Color.Silver
        ChartArea5.AxisY2.MinorGrid.LineColor = System.Drawing.Color.Silver
        ChartArea5.BackColor = System.Drawing.Color.White
        ChartArea5.BorderColor = System.Drawing.Color.FromArgb(CType(CType(26, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(105, Byte), Integer))
        ChartArea5.BorderStyle = Dundas.Charting.WinControl.ChartDashStyle.Solid
        ChartArea5.Name = "Default"
        ChartArea5.ShadowOffset = 2
        Me.Chart1.ChartAreas.Add(ChartArea5)
        Me.Chart1.Cursor = System.Windows.Forms.Cursors.Cross
        Me.Chart1.Dock = System.Windows.Forms.DockStyle.Fill
        Legend5.Alignment = System.Drawing.StringAlignment.Center
        Legend5.BackColor = System.Drawing.Color.White
        Legend5.BorderColor = System.Drawing.Color.FromArgb(CType(CType(26, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(105, Byte), Integer))
        Legend5.Enabled = False
        Legend5.LegendStyle = Dundas.Charting.WinControl.LegendStyle.Column
        Legend5.Name = "Default"
        Legend5.ShadowOffset = 2
        Me.Chart1.Legends.Add(Legend5)
        Me.Chart1.Location = New System.Drawing.Point(0, 0)
        Me.Chart1.Name = "Chart1"
        Me.Chart1.Palette = Dundas.Charting.WinControl.ChartColorPalette.BrightPastel
        Series5.BorderColor = System.Drawing.Color.FromArgb(CType(CType(26, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(105, Byte), Integer))
        Series5.CustomAttributes = "LabelStyle=Top"
        Series5.Name = "Series1"
        Series5.PaletteCustomColors = New System.Drawing.Color(-1) {}
        Series5.ShadowOffset = 2
        Series5.ShowLabelAsValue = True
        Series5.SmartLabels.Enabled = True
        Me.Chart1.Series.Add(Series5)
        Me.Chart1.Size = New System.Drawing.Size(346, 230)
        Me.Chart1.TabIndex = 144
        Me.Chart1.Text = "Chart1"
        Title5.Name = "Title1"
        Me.Chart1.Titles.Add(Title5)
        Command19.CommandType = Dundas.Charting.WinControl.ChartCommandType.LoadOptions
        Command19.Description = "لود کردن نمودار"
        Command20.CommandType = Dundas.Charting.WinControl.ChartCommandType.LoadAppearance
        Command20.Description = "لود کردن ظاهر نمودار"
        Command21.CommandType = Dundas.Charting.WinControl.ChartCommandType.LoadOptionsAppearance
        Command21.Description = "لود کردن کلی"
        Command22.CommandType = Dundas.Charting.WinControl.ChartCommandType.LoadDefaults
        Command22.Description = "بازگشت به تنظیمات اولیه"
        Command19.SubCommands.Add(Command20)
        Command19.SubCommands.Add(Command21)
        Command19.SubCommands.Add(Command22)
        Command23.CommandType = Dundas.Charting.WinControl.ChartCommandType.SaveOptions
        Command23.Description = "ذخیره نمودار"
        Command24.CommandType = Dundas.Charting.WinControl.ChartCommandType.SaveImage
        Command24.Description = "ذخیره نمودار با فرمت تصویر"
        Command24.Text = "ذخیره نمودار با فرمت تصویر"
        Command25.CommandType = Dundas.Charting.WinControl.ChartCommandType.SaveAppearance
        Command25.Description = "ذخیره کردن ظاهر نمودار"
        Command26.CommandType = Dundas.Charting.WinControl.ChartCommandType.SaveOptionsAppearance
        Command26.Description = "ذخیره کردن همه"
        Command23.SubCommands.Add(Command24)
        Command23.SubCommands.Add(Command25)
        Command23.SubCommands.Add(Command26)
        Command27.CommandType = Dundas.Charting.WinControl.ChartCommandType.Copy
        Command27.Description = "کپی"
        Command28.CommandType = Dundas.Charting.WinControl.ChartCommandType.Print
        Command28.Description = "چاپ"
        Command29.CommandType = Dundas.Charting.WinControl.ChartCommandType.PrintPreview
        Command29.Description = "پیش نمایش"
        Command30.CommandType = Dundas.Charting.WinControl.ChartCommandType.Show3D
        Command31.CommandType = Dundas.Charting.WinControl.ChartCommandType.Show3DNoShadow
        Command31.Description = "نمایش نمودار بصورت سه بعدی"
        Command30.SubCommands.Add(Command31)
        Command32.CommandType = Dundas.Charting.WinControl.ChartCommandType.ShowLegend
        Command32.Description = "نمایش یا عدم نمایش متن راهنما"
        Command33.CommandType = Dundas.Charting.WinControl.ChartCommandType.ChartType
        Command33.Description = "انتخاب نوع نمودار"
        Command34.CommandType = Dundas.Charting.WinControl.ChartCommandType.ChangeSeriesColor
        Command34.Description = "انتخاب رنگ نمودار"
        Command35.CommandType = Dundas.Charting.WinControl.ChartCommandType.InsertShape
        Command35.Description = "افزودن اشکال به نمودار"
        Command36.CommandType = Dundas.Charting.WinControl.ChartCommandType.DeleteSelected
        Command36.Description = "حذف آیتم انتخاب شده"
        Command37.CommandType = Dundas.Charting.WinControl.ChartCommandType.Options
        Command37.Description = "تنظیمات نمودار"
        Command38.CommandType = Dundas.Charting.WinControl.ChartCommandType.BringToFront
        Command38.Description = "ارسال به جلو"
        Command39.CommandType = Dundas.Charting.WinControl.ChartCommandType.SendToBack
        Command39.Description = "ارسال به عقب"
        Me.Chart1.UI.Commands.Add(Command19)
        Me.Chart1.UI.Commands.Add(Command23)
        Me.Chart1.UI.Commands.Add(Command27)
        Me.Chart1.UI.Commands.Add(Command28)
        Me.Chart1.UI.Commands.Add(Command29)
        Me.Chart1.UI.Commands.Add(Command30)
        Me.Chart1.UI.Commands.Add(Command32)
        Me.Chart1.UI.Commands.Add(Command33)
        Me.Chart1.UI.Commands.Add(Command34)
        Me.Chart1.UI.Commands.Add(Command35)
        Me.Chart1.UI.Commands.Add(Command36)
        Me.Chart1.UI.Commands.Add(Command37)
        Me.Chart1.UI.Commands.Add(Command38)
        Me.Chart1.UI.Commands.Add(Command39)
        Me.Chart1.UI.ContextMenu.Enabled = True
        Me.Chart1.UI.PropertyDialogTitle = "تنظیمات نمودار"
        Me.Chart1.UI.Toolbar.BorderColor = System.Drawing.Color.FromArgb(CType(CType(26, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.Chart1.UI.Toolbar.BorderSkin.FrameBackColor = System.Drawing.Color.SteelBlue
        Me.Chart1.UI.Toolbar.BorderSkin.FrameBackGradientEndColor = System.Drawing.Color.LightBlue
        Me.Chart1.UI.Toolbar.BorderSkin.PageColor = System.Drawing.Color.Transparent
        Me.Chart1.UI.Toolbar.BorderSkin.SkinStyle = Dundas.Charting.WinControl.BorderSkinStyle.Emboss
        Me.Chart1.UI.Toolbar.Enabled = True
        '
        'FrmSummorizeDataTable
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 566)
        Me.Controls.Add(Me.PanelChart)
        Me.Controls.Add(Me.PanelEx1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmSummorizeDataTable"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "دسته بندی اطلاعات"
        Me.PanelEx1.ResumeLayout(False)
        Me.PanelOperationFillGrid.ResumeLayout(False)
        Me.PanelOperationFillChart.ResumeLayout(False)
        Me.PanelFields.ResumeLayout(False)
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelChart.ResumeLayout(False)
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelEx1 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents PanelFields As DevComponents.DotNetBar.PanelEx
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents cboGroupByColumn As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents btnShowChart As DevComponents.DotNetBar.ButtonX
    Friend WithEvents cboAggregateColumn As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnOK As DevComponents.DotNetBar.ButtonX
    Friend WithEvents cboAggregateFunction As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents PanelOperationFillGrid As DevComponents.DotNetBar.PanelEx
    Friend WithEvents lblOperationINFO As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnCancel As DevComponents.DotNetBar.ButtonX
    Friend WithEvents GridEX1 As Janus.Windows.GridEX.GridEX
    Friend WithEvents PanelChart As DevComponents.DotNetBar.PanelEx
    Friend WithEvents Chart1 As Dundas.Charting.WinControl.Chart
    Friend WithEvents LabelX5 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtChartMaxAxixX As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents PanelOperationFillChart As DevComponents.DotNetBar.PanelEx
    Friend WithEvents LabelX7 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX6 As DevComponents.DotNetBar.LabelX
End Class
