<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PR_FrmReturnOrderToBuyH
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
        Dim GridEX1_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PR_FrmReturnOrderToBuyH))
        GridEX1_DesignTimeLayout = New Janus.Windows.GridEX.GridEXLayout
        Me.PanelBackGround = New DevComponents.DotNetBar.PanelEx
        Me.ucWhere2 = New MelriRia.ucWhereBuilder2
        Me.GridEX1 = New Janus.Windows.GridEX.GridEX
        Me.PanelFilter = New DevComponents.DotNetBar.PanelEx
        Me.btnRemove_GN_Person_GN_Fix_PersonType_Vendor = New DevComponents.DotNetBar.ButtonX
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtGN_Person_ID_N_Vendor = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.btnSelect_GN_Person_GN_Fix_PersonType_Vendor = New DevComponents.DotNetBar.ButtonX
        Me.LabelX12 = New DevComponents.DotNetBar.LabelX
        Me.chkFilter_FDateOrDocNo = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.PanelEx1 = New DevComponents.DotNetBar.PanelEx
        Me.optFDate = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.optDocNo = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.txtDocNo2 = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtDocNo1 = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.lblDocNo2 = New DevComponents.DotNetBar.LabelX
        Me.lblDocNo1 = New DevComponents.DotNetBar.LabelX
        Me.UcFarsiDate2 = New MelriRia.ucFarsiDate
        Me.lblFDate2 = New DevComponents.DotNetBar.LabelX
        Me.lblFDate1 = New DevComponents.DotNetBar.LabelX
        Me.UcFarsiDate1 = New MelriRia.ucFarsiDate
        Me.ucWhere1 = New MelriRia.ucWhereBuilder
        Me.UcGridToolBar1 = New MelriRia.ucGridToolBar
        Me.btnExit = New DevComponents.DotNetBar.ButtonX
        Me.btnSelect = New DevComponents.DotNetBar.ButtonX
        Me.PanelBackGround.SuspendLayout()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelFilter.SuspendLayout()
        Me.PanelEx1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelBackGround
        '
        Me.PanelBackGround.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackGround.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackGround.Controls.Add(Me.ucWhere2)
        Me.PanelBackGround.Controls.Add(Me.btnExit)
        Me.PanelBackGround.Controls.Add(Me.btnSelect)
        Me.PanelBackGround.Controls.Add(Me.GridEX1)
        Me.PanelBackGround.Controls.Add(Me.PanelFilter)
        Me.PanelBackGround.Controls.Add(Me.ucWhere1)
        Me.PanelBackGround.Controls.Add(Me.UcGridToolBar1)
        Me.PanelBackGround.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackGround.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackGround.Name = "PanelBackGround"
        Me.PanelBackGround.Size = New System.Drawing.Size(784, 329)
        Me.PanelBackGround.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelBackGround.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelBackGround.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelBackGround.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelBackGround.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelBackGround.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelBackGround.Style.GradientAngle = 90
        Me.PanelBackGround.TabIndex = 0
        '
        'ucWhere2
        '
        Me.ucWhere2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucWhere2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucWhere2.GridEX_Source = Me.GridEX1
        Me.ucWhere2.Location = New System.Drawing.Point(119, 98)
        Me.ucWhere2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ucWhere2.Name = "ucWhere2"
        Me.ucWhere2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucWhere2.Size = New System.Drawing.Size(661, 228)
        Me.ucWhere2.TabIndex = 14
        Me.ucWhere2.Visible = False
        '
        'GridEX1
        '
        Me.GridEX1.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.False
        Me.GridEX1.AllowRemoveColumns = Janus.Windows.GridEX.InheritableBoolean.True
        Me.GridEX1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridEX1.BuiltInTextsData = resources.GetString("GridEX1.BuiltInTextsData")
        Me.GridEX1.CellToolTip = Janus.Windows.GridEX.CellToolTip.Custom
        GridEX1_DesignTimeLayout.LayoutString = resources.GetString("GridEX1_DesignTimeLayout.LayoutString")
        Me.GridEX1.DesignTimeLayout = GridEX1_DesignTimeLayout
        Me.GridEX1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.GridEX1.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Solid
        Me.GridEX1.GroupByBoxVisible = False
        Me.GridEX1.GroupMode = Janus.Windows.GridEX.GroupMode.Collapsed
        Me.GridEX1.GroupRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.True
        Me.GridEX1.GroupTotals = Janus.Windows.GridEX.GroupTotals.Always
        Me.GridEX1.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.GridEX1.Location = New System.Drawing.Point(4, 126)
        Me.GridEX1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GridEX1.Name = "GridEX1"
        Me.GridEX1.RecordNavigator = True
        Me.GridEX1.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.PositionIndex
        Me.GridEX1.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.True
        Me.GridEX1.SelectionMode = Janus.Windows.GridEX.SelectionMode.SingleSelection
        Me.GridEX1.Size = New System.Drawing.Size(776, 175)
        Me.GridEX1.TabIndex = 1
        Me.GridEX1.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.NextCell
        Me.GridEX1.TotalRow = Janus.Windows.GridEX.InheritableBoolean.True
        Me.GridEX1.TotalRowFormatStyle.BackColor = System.Drawing.SystemColors.Info
        Me.GridEX1.TotalRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.True
        Me.GridEX1.TotalRowPosition = Janus.Windows.GridEX.TotalRowPosition.BottomFixed
        Me.GridEX1.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'PanelFilter
        '
        Me.PanelFilter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelFilter.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelFilter.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelFilter.Controls.Add(Me.btnRemove_GN_Person_GN_Fix_PersonType_Vendor)
        Me.PanelFilter.Controls.Add(Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor)
        Me.PanelFilter.Controls.Add(Me.txtGN_Person_ID_N_Vendor)
        Me.PanelFilter.Controls.Add(Me.btnSelect_GN_Person_GN_Fix_PersonType_Vendor)
        Me.PanelFilter.Controls.Add(Me.LabelX12)
        Me.PanelFilter.Controls.Add(Me.chkFilter_FDateOrDocNo)
        Me.PanelFilter.Controls.Add(Me.PanelEx1)
        Me.PanelFilter.Controls.Add(Me.txtDocNo2)
        Me.PanelFilter.Controls.Add(Me.txtDocNo1)
        Me.PanelFilter.Controls.Add(Me.lblDocNo2)
        Me.PanelFilter.Controls.Add(Me.lblDocNo1)
        Me.PanelFilter.Controls.Add(Me.UcFarsiDate2)
        Me.PanelFilter.Controls.Add(Me.lblFDate2)
        Me.PanelFilter.Controls.Add(Me.lblFDate1)
        Me.PanelFilter.Controls.Add(Me.UcFarsiDate1)
        Me.PanelFilter.Location = New System.Drawing.Point(4, 35)
        Me.PanelFilter.Name = "PanelFilter"
        Me.PanelFilter.Size = New System.Drawing.Size(776, 60)
        Me.PanelFilter.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelFilter.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelFilter.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelFilter.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelFilter.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelFilter.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelFilter.Style.GradientAngle = 90
        Me.PanelFilter.TabIndex = 0
        '
        'btnRemove_GN_Person_GN_Fix_PersonType_Vendor
        '
        Me.btnRemove_GN_Person_GN_Fix_PersonType_Vendor.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemove_GN_Person_GN_Fix_PersonType_Vendor.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Image = My.Resources.Resources.delete21
        Me.btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Location = New System.Drawing.Point(243, 7)
        Me.btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Name = "btnRemove_GN_Person_GN_Fix_PersonType_Vendor"
        Me.btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Size = New System.Drawing.Size(27, 21)
        Me.btnRemove_GN_Person_GN_Fix_PersonType_Vendor.TabIndex = 55
        Me.btnRemove_GN_Person_GN_Fix_PersonType_Vendor.TabStop = False
        Me.btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Tooltip = "F2"
        '
        'txtGN_Person_GN_Fix_PersonType_RowCode_Vendor
        '
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Border.Class = "TextBoxBorder"
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.FocusHighlightEnabled = True
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Location = New System.Drawing.Point(177, 7)
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Name = "txtGN_Person_GN_Fix_PersonType_RowCode_Vendor"
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.ReadOnly = True
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Size = New System.Drawing.Size(65, 21)
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.TabIndex = 53
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.TabStop = False
        '
        'txtGN_Person_ID_N_Vendor
        '
        Me.txtGN_Person_ID_N_Vendor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGN_Person_ID_N_Vendor.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtGN_Person_ID_N_Vendor.Border.Class = "TextBoxBorder"
        Me.txtGN_Person_ID_N_Vendor.FocusHighlightEnabled = True
        Me.txtGN_Person_ID_N_Vendor.Location = New System.Drawing.Point(3, 7)
        Me.txtGN_Person_ID_N_Vendor.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtGN_Person_ID_N_Vendor.Name = "txtGN_Person_ID_N_Vendor"
        Me.txtGN_Person_ID_N_Vendor.ReadOnly = True
        Me.txtGN_Person_ID_N_Vendor.Size = New System.Drawing.Size(172, 21)
        Me.txtGN_Person_ID_N_Vendor.TabIndex = 54
        Me.txtGN_Person_ID_N_Vendor.TabStop = False
        '
        'btnSelect_GN_Person_GN_Fix_PersonType_Vendor
        '
        Me.btnSelect_GN_Person_GN_Fix_PersonType_Vendor.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelect_GN_Person_GN_Fix_PersonType_Vendor.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Location = New System.Drawing.Point(272, 7)
        Me.btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Name = "btnSelect_GN_Person_GN_Fix_PersonType_Vendor"
        Me.btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Size = New System.Drawing.Size(27, 21)
        Me.btnSelect_GN_Person_GN_Fix_PersonType_Vendor.TabIndex = 52
        Me.btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Text = "..."
        Me.btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Tooltip = "F2"
        '
        'LabelX12
        '
        Me.LabelX12.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX12.Location = New System.Drawing.Point(305, 7)
        Me.LabelX12.Name = "LabelX12"
        Me.LabelX12.Size = New System.Drawing.Size(47, 21)
        Me.LabelX12.TabIndex = 51
        Me.LabelX12.Text = "فروشنده"
        '
        'chkFilter_FDateOrDocNo
        '
        Me.chkFilter_FDateOrDocNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkFilter_FDateOrDocNo.Location = New System.Drawing.Point(727, 7)
        Me.chkFilter_FDateOrDocNo.Name = "chkFilter_FDateOrDocNo"
        Me.chkFilter_FDateOrDocNo.Size = New System.Drawing.Size(46, 21)
        Me.chkFilter_FDateOrDocNo.TabIndex = 22
        Me.chkFilter_FDateOrDocNo.Text = "فیلتر"
        '
        'PanelEx1
        '
        Me.PanelEx1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelEx1.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelEx1.Controls.Add(Me.optFDate)
        Me.PanelEx1.Controls.Add(Me.optDocNo)
        Me.PanelEx1.Location = New System.Drawing.Point(653, 3)
        Me.PanelEx1.Name = "PanelEx1"
        Me.PanelEx1.Size = New System.Drawing.Size(68, 51)
        Me.PanelEx1.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx1.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx1.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx1.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx1.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx1.Style.GradientAngle = 90
        Me.PanelEx1.TabIndex = 0
        '
        'optFDate
        '
        Me.optFDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.optFDate.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton
        Me.optFDate.Checked = True
        Me.optFDate.CheckState = System.Windows.Forms.CheckState.Checked
        Me.optFDate.CheckValue = "Y"
        Me.optFDate.Location = New System.Drawing.Point(14, 4)
        Me.optFDate.Name = "optFDate"
        Me.optFDate.Size = New System.Drawing.Size(51, 21)
        Me.optFDate.TabIndex = 0
        Me.optFDate.TabStop = False
        Me.optFDate.Text = "تاریخ"
        '
        'optDocNo
        '
        Me.optDocNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.optDocNo.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton
        Me.optDocNo.Location = New System.Drawing.Point(14, 27)
        Me.optDocNo.Name = "optDocNo"
        Me.optDocNo.Size = New System.Drawing.Size(51, 21)
        Me.optDocNo.TabIndex = 1
        Me.optDocNo.TabStop = False
        Me.optDocNo.Text = "شماره"
        '
        'txtDocNo2
        '
        Me.txtDocNo2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtDocNo2.Border.Class = "TextBoxBorder"
        Me.txtDocNo2.FocusHighlightEnabled = True
        Me.txtDocNo2.Location = New System.Drawing.Point(358, 30)
        Me.txtDocNo2.Name = "txtDocNo2"
        Me.txtDocNo2.Size = New System.Drawing.Size(92, 21)
        Me.txtDocNo2.TabIndex = 8
        '
        'txtDocNo1
        '
        Me.txtDocNo1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtDocNo1.Border.Class = "TextBoxBorder"
        Me.txtDocNo1.FocusHighlightEnabled = True
        Me.txtDocNo1.Location = New System.Drawing.Point(506, 30)
        Me.txtDocNo1.Name = "txtDocNo1"
        Me.txtDocNo1.Size = New System.Drawing.Size(92, 21)
        Me.txtDocNo1.TabIndex = 6
        '
        'lblDocNo2
        '
        Me.lblDocNo2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDocNo2.Location = New System.Drawing.Point(456, 30)
        Me.lblDocNo2.Name = "lblDocNo2"
        Me.lblDocNo2.Size = New System.Drawing.Size(44, 21)
        Me.lblDocNo2.TabIndex = 7
        Me.lblDocNo2.Text = "تا شماره"
        '
        'lblDocNo1
        '
        Me.lblDocNo1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDocNo1.Location = New System.Drawing.Point(604, 30)
        Me.lblDocNo1.Name = "lblDocNo1"
        Me.lblDocNo1.Size = New System.Drawing.Size(44, 21)
        Me.lblDocNo1.TabIndex = 5
        Me.lblDocNo1.Text = "از شماره"
        '
        'UcFarsiDate2
        '
        Me.UcFarsiDate2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcFarsiDate2.BackColor = System.Drawing.Color.Transparent
        Me.UcFarsiDate2.ButtonEnabled = True
        Me.UcFarsiDate2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.UcFarsiDate2.Location = New System.Drawing.Point(358, 7)
        Me.UcFarsiDate2.LostFocusAfterSelect = False
        Me.UcFarsiDate2.Name = "UcFarsiDate2"
        Me.UcFarsiDate2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.UcFarsiDate2.Size = New System.Drawing.Size(92, 21)
        Me.UcFarsiDate2.TabIndex = 4
        Me.UcFarsiDate2.Value = "    /  /"
        '
        'lblFDate2
        '
        Me.lblFDate2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFDate2.Location = New System.Drawing.Point(456, 7)
        Me.lblFDate2.Name = "lblFDate2"
        Me.lblFDate2.Size = New System.Drawing.Size(44, 21)
        Me.lblFDate2.TabIndex = 3
        Me.lblFDate2.Text = "تا تاریخ"
        '
        'lblFDate1
        '
        Me.lblFDate1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFDate1.Location = New System.Drawing.Point(604, 7)
        Me.lblFDate1.Name = "lblFDate1"
        Me.lblFDate1.Size = New System.Drawing.Size(44, 21)
        Me.lblFDate1.TabIndex = 1
        Me.lblFDate1.Text = "از تاریخ"
        '
        'UcFarsiDate1
        '
        Me.UcFarsiDate1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcFarsiDate1.BackColor = System.Drawing.Color.Transparent
        Me.UcFarsiDate1.ButtonEnabled = True
        Me.UcFarsiDate1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.UcFarsiDate1.Location = New System.Drawing.Point(506, 7)
        Me.UcFarsiDate1.LostFocusAfterSelect = False
        Me.UcFarsiDate1.Name = "UcFarsiDate1"
        Me.UcFarsiDate1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.UcFarsiDate1.Size = New System.Drawing.Size(92, 21)
        Me.UcFarsiDate1.TabIndex = 2
        Me.UcFarsiDate1.Value = "    /  /"
        '
        'ucWhere1
        '
        Me.ucWhere1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucWhere1.BackColor = System.Drawing.Color.Transparent
        Me.ucWhere1.btnSearch_Enabled = True
        Me.ucWhere1.DefaultSearchField = ""
        Me.ucWhere1.FieldNamesCommaSeprated = ""
        Me.ucWhere1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucWhere1.GridEX_Source = Me.GridEX1
        Me.ucWhere1.Location = New System.Drawing.Point(260, 98)
        Me.ucWhere1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ucWhere1.Name = "ucWhere1"
        Me.ucWhere1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucWhere1.SearchAllFieldsSource = MelriRia.ucWhereBuilder.SearchAllFieldsMode.FromGridEX
        Me.ucWhere1.Size = New System.Drawing.Size(520, 26)
        Me.ucWhere1.TabIndex = 13
        '
        'UcGridToolBar1
        '
        Me.UcGridToolBar1.BackColor = System.Drawing.Color.Transparent
        Me.UcGridToolBar1.btnChart_Visible = False
        Me.UcGridToolBar1.btnChartImage = CType(resources.GetObject("UcGridToolBar1.btnChartImage"), System.Drawing.Image)
        Me.UcGridToolBar1.btnDelete_Visible = False
        Me.UcGridToolBar1.btnDeleteImage = CType(resources.GetObject("UcGridToolBar1.btnDeleteImage"), System.Drawing.Image)
        Me.UcGridToolBar1.btnEdit_Visible = False
        Me.UcGridToolBar1.btnEditImage = CType(resources.GetObject("UcGridToolBar1.btnEditImage"), System.Drawing.Image)
        Me.UcGridToolBar1.btnExit_Visible = True
        Me.UcGridToolBar1.btnExitImage = CType(resources.GetObject("UcGridToolBar1.btnExitImage"), System.Drawing.Image)
        Me.UcGridToolBar1.btnFastReports_Visible = False
        Me.UcGridToolBar1.btnFastReportsImage = CType(resources.GetObject("UcGridToolBar1.btnFastReportsImage"), System.Drawing.Image)
        Me.UcGridToolBar1.btnGridSettings_Visible = False
        Me.UcGridToolBar1.btnGridSettingsImage = CType(resources.GetObject("UcGridToolBar1.btnGridSettingsImage"), System.Drawing.Image)
        Me.UcGridToolBar1.btnNew_Visible = False
        Me.UcGridToolBar1.btnNewImage = CType(resources.GetObject("UcGridToolBar1.btnNewImage"), System.Drawing.Image)
        Me.UcGridToolBar1.btnPrintGrid_Visible = False
        Me.UcGridToolBar1.btnPrintGridImage = CType(resources.GetObject("UcGridToolBar1.btnPrintGridImage"), System.Drawing.Image)
        Me.UcGridToolBar1.btnSaveXls_Visible = False
        Me.UcGridToolBar1.btnSaveXLSImage = CType(resources.GetObject("UcGridToolBar1.btnSaveXLSImage"), System.Drawing.Image)
        Me.UcGridToolBar1.btnSearch_Visible = True
        Me.UcGridToolBar1.btnSearchImage = CType(resources.GetObject("UcGridToolBar1.btnSearchImage"), System.Drawing.Image)
        Me.UcGridToolBar1.btnView_Visible = False
        Me.UcGridToolBar1.btnViewImage = CType(resources.GetObject("UcGridToolBar1.btnViewImage"), System.Drawing.Image)
        Me.UcGridToolBar1.ConnectionString = Nothing
        Me.UcGridToolBar1.DataTableChart = Nothing
        Me.UcGridToolBar1.DataTableFastReport = Nothing
        Me.UcGridToolBar1.DataTableFastReportParams = Nothing
        Me.UcGridToolBar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.UcGridToolBar1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.UcGridToolBar1.Grid_EX = Me.GridEX1
        Me.UcGridToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.UcGridToolBar1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.UcGridToolBar1.Name = "UcGridToolBar1"
        Me.UcGridToolBar1.OwenerForm = Me
        Me.UcGridToolBar1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.UcGridToolBar1.Size = New System.Drawing.Size(784, 33)
        Me.UcGridToolBar1.TabIndex = 12
        Me.UcGridToolBar1.UniqName = Nothing
        Me.UcGridToolBar1.UniqNameReport = Nothing
        '
        'btnExit
        '
        Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnExit.Image = My.Resources.Resources.arrow_left_blue
        Me.btnExit.Location = New System.Drawing.Point(628, 303)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(75, 23)
        Me.btnExit.TabIndex = 49
        Me.btnExit.Text = "خروج"
        '
        'btnSelect
        '
        Me.btnSelect.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSelect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelect.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnSelect.Image = My.Resources.Resources.check21
        Me.btnSelect.Location = New System.Drawing.Point(705, 303)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(75, 23)
        Me.btnSelect.TabIndex = 48
        Me.btnSelect.Text = "انتخاب"
        '
        'PR_FrmReturnOrderToBuyH
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 329)
        Me.Controls.Add(Me.PanelBackGround)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "PR_FrmReturnOrderToBuyH"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "دستور خرید"
        Me.PanelBackGround.ResumeLayout(False)
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelFilter.ResumeLayout(False)
        Me.PanelEx1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBackGround As DevComponents.DotNetBar.PanelEx
    Friend WithEvents GridEX1 As Janus.Windows.GridEX.GridEX
    Friend WithEvents ucWhere1 As MelriRia.ucWhereBuilder
    Friend WithEvents UcGridToolBar1 As MelriRia.ucGridToolBar
    Friend WithEvents ucWhere2 As MelriRia.ucWhereBuilder2
    Friend WithEvents PanelFilter As DevComponents.DotNetBar.PanelEx
    Friend WithEvents txtDocNo2 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtDocNo1 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lblDocNo2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblDocNo1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents UcFarsiDate2 As MelriRia.ucFarsiDate
    Friend WithEvents lblFDate2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblFDate1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents UcFarsiDate1 As MelriRia.ucFarsiDate
    Friend WithEvents optDocNo As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents optFDate As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents PanelEx1 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents chkFilter_FDateOrDocNo As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents btnRemove_GN_Person_GN_Fix_PersonType_Vendor As DevComponents.DotNetBar.ButtonX
    Friend WithEvents txtGN_Person_GN_Fix_PersonType_RowCode_Vendor As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtGN_Person_ID_N_Vendor As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnSelect_GN_Person_GN_Fix_PersonType_Vendor As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX12 As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnExit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnSelect As DevComponents.DotNetBar.ButtonX
End Class
