<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BN_FrmReportAccountTransaction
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BN_FrmReportAccountTransaction))
        Dim GridEX1_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Me.PanelBackGround = New DevComponents.DotNetBar.PanelEx
        Me.Bar1 = New DevComponents.DotNetBar.Bar
        Me.ButtonItem1 = New DevComponents.DotNetBar.ButtonItem
        Me.btnSitvasion = New DevComponents.DotNetBar.ButtonItem
        Me.btnCalcRemainedDays = New DevComponents.DotNetBar.ButtonItem
        Me.btnCalcAllocatedLoan = New DevComponents.DotNetBar.ButtonItem
        Me.ProgressBarItem1 = New DevComponents.DotNetBar.ProgressBarItem
        Me.GridEX1 = New Janus.Windows.GridEX.GridEX
        Me.PanelFilter = New DevComponents.DotNetBar.PanelEx
        Me.lblBN_AccountOwner_Count = New DevComponents.DotNetBar.LabelX
        Me.cboBN_AccountOwner = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.txtRemainedPrice = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX
        Me.btnSearch = New DevComponents.DotNetBar.ButtonX
        Me.lblFoundAccountNo = New DevComponents.DotNetBar.LabelX
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX
        Me.btnViewAccountInfo = New DevComponents.DotNetBar.ButtonX
        Me.btnSelectAccountNo = New DevComponents.DotNetBar.ButtonX
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX
        Me.txtAccountNo = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.chkFilter_FDateOrDocNo = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.UcFarsiDate2 = New MelriRia.ucFarsiDate
        Me.lblFDate2 = New DevComponents.DotNetBar.LabelX
        Me.lblFDate1 = New DevComponents.DotNetBar.LabelX
        Me.UcFarsiDate1 = New MelriRia.ucFarsiDate
        Me.UcGridToolBar1 = New MelriRia.ucGridToolBar
        Me.btnGN_Appendix = New DevComponents.DotNetBar.ButtonItem
        Me.btnSelectAll = New DevComponents.DotNetBar.ButtonItem
        Me.PanelBackGround.SuspendLayout()
        CType(Me.Bar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelFilter.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelBackGround
        '
        Me.PanelBackGround.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackGround.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackGround.Controls.Add(Me.Bar1)
        Me.PanelBackGround.Controls.Add(Me.GridEX1)
        Me.PanelBackGround.Controls.Add(Me.PanelFilter)
        Me.PanelBackGround.Controls.Add(Me.UcGridToolBar1)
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
        'Bar1
        '
        Me.Bar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Bar1.DockSide = DevComponents.DotNetBar.eDockSide.Document
        Me.Bar1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bar1.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.ButtonItem1, Me.btnSitvasion, Me.btnCalcRemainedDays, Me.btnCalcAllocatedLoan, Me.ProgressBarItem1})
        Me.Bar1.Location = New System.Drawing.Point(0, 33)
        Me.Bar1.Name = "Bar1"
        Me.Bar1.Size = New System.Drawing.Size(784, 33)
        Me.Bar1.Stretch = True
        Me.Bar1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.Bar1.TabIndex = 25
        Me.Bar1.TabStop = False
        Me.Bar1.Text = "Bar1"
        '
        'ButtonItem1
        '
        Me.ButtonItem1.Image = My.Resources.Resources.selection
        Me.ButtonItem1.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.ButtonItem1.ImagePaddingHorizontal = 8
        Me.ButtonItem1.Name = "ButtonItem1"
        Me.ButtonItem1.Text = "انتخاب همه رکوردها"
        Me.ButtonItem1.Tooltip = "انتخاب همه رکوردها"
        Me.ButtonItem1.Visible = False
        '
        'btnSitvasion
        '
        Me.btnSitvasion.Image = My.Resources.Resources.view_24
        Me.btnSitvasion.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnSitvasion.ImagePaddingHorizontal = 8
        Me.btnSitvasion.Name = "btnSitvasion"
        Me.btnSitvasion.Text = "نمایش سیتواسیون"
        Me.btnSitvasion.Tooltip = "نمایش سیتواسیون"
        '
        'btnCalcRemainedDays
        '
        Me.btnCalcRemainedDays.Image = My.Resources.Resources.calculator
        Me.btnCalcRemainedDays.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnCalcRemainedDays.ImagePaddingHorizontal = 8
        Me.btnCalcRemainedDays.Name = "btnCalcRemainedDays"
        Me.btnCalcRemainedDays.Text = "محاسبه تعداد روزهای مانده حساب"
        Me.btnCalcRemainedDays.Tooltip = "محاسبه تعداد روزهای مانده حساب"
        '
        'btnCalcAllocatedLoan
        '
        Me.btnCalcAllocatedLoan.Image = My.Resources.Resources.calculator
        Me.btnCalcAllocatedLoan.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnCalcAllocatedLoan.ImagePaddingHorizontal = 8
        Me.btnCalcAllocatedLoan.Name = "btnCalcAllocatedLoan"
        Me.btnCalcAllocatedLoan.Text = "محاسبه وام تعلق گرفته"
        Me.btnCalcAllocatedLoan.Tooltip = "محاسبه وام تعلق گرفته"
        '
        'ProgressBarItem1
        '
        Me.ProgressBarItem1.ChunkGradientAngle = 0
        Me.ProgressBarItem1.MenuVisibility = DevComponents.DotNetBar.eMenuVisibility.VisibleAlways
        Me.ProgressBarItem1.Name = "ProgressBarItem1"
        Me.ProgressBarItem1.RecentlyUsed = False
        Me.ProgressBarItem1.Visible = False
        Me.ProgressBarItem1.Width = 200
        '
        'GridEX1
        '
        Me.GridEX1.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridEX1.AllowRemoveColumns = Janus.Windows.GridEX.InheritableBoolean.True
        Me.GridEX1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridEX1.AutomaticSort = False
        Me.GridEX1.BuiltInTextsData = resources.GetString("GridEX1.BuiltInTextsData")
        Me.GridEX1.CellToolTip = Janus.Windows.GridEX.CellToolTip.EllipsisOnly
        GridEX1_DesignTimeLayout.LayoutString = resources.GetString("GridEX1_DesignTimeLayout.LayoutString")
        Me.GridEX1.DesignTimeLayout = GridEX1_DesignTimeLayout
        Me.GridEX1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.GridEX1.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Dot
        Me.GridEX1.GroupByBoxVisible = False
        Me.GridEX1.GroupMode = Janus.Windows.GridEX.GroupMode.Collapsed
        Me.GridEX1.GroupRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.True
        Me.GridEX1.GroupTotals = Janus.Windows.GridEX.GroupTotals.Automatic
        Me.GridEX1.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.GridEX1.Location = New System.Drawing.Point(4, 134)
        Me.GridEX1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GridEX1.Name = "GridEX1"
        Me.GridEX1.RecordNavigator = True
        Me.GridEX1.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.AutoSize
        Me.GridEX1.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.True
        Me.GridEX1.Size = New System.Drawing.Size(776, 426)
        Me.GridEX1.TabIndex = 1
        Me.GridEX1.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.NextControl
        Me.GridEX1.TotalRow = Janus.Windows.GridEX.InheritableBoolean.True
        Me.GridEX1.TotalRowFormatStyle.BackColor = System.Drawing.SystemColors.Info
        Me.GridEX1.TotalRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.True
        Me.GridEX1.TotalRowPosition = Janus.Windows.GridEX.TotalRowPosition.TopFixed
        Me.GridEX1.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'PanelFilter
        '
        Me.PanelFilter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelFilter.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelFilter.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelFilter.Controls.Add(Me.lblBN_AccountOwner_Count)
        Me.PanelFilter.Controls.Add(Me.cboBN_AccountOwner)
        Me.PanelFilter.Controls.Add(Me.txtRemainedPrice)
        Me.PanelFilter.Controls.Add(Me.LabelX3)
        Me.PanelFilter.Controls.Add(Me.LabelX4)
        Me.PanelFilter.Controls.Add(Me.btnSearch)
        Me.PanelFilter.Controls.Add(Me.lblFoundAccountNo)
        Me.PanelFilter.Controls.Add(Me.LabelX2)
        Me.PanelFilter.Controls.Add(Me.btnViewAccountInfo)
        Me.PanelFilter.Controls.Add(Me.btnSelectAccountNo)
        Me.PanelFilter.Controls.Add(Me.LabelX1)
        Me.PanelFilter.Controls.Add(Me.txtAccountNo)
        Me.PanelFilter.Controls.Add(Me.chkFilter_FDateOrDocNo)
        Me.PanelFilter.Controls.Add(Me.UcFarsiDate2)
        Me.PanelFilter.Controls.Add(Me.lblFDate2)
        Me.PanelFilter.Controls.Add(Me.lblFDate1)
        Me.PanelFilter.Controls.Add(Me.UcFarsiDate1)
        Me.PanelFilter.Location = New System.Drawing.Point(4, 69)
        Me.PanelFilter.Name = "PanelFilter"
        Me.PanelFilter.Size = New System.Drawing.Size(776, 62)
        Me.PanelFilter.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelFilter.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelFilter.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelFilter.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelFilter.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelFilter.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelFilter.Style.GradientAngle = 90
        Me.PanelFilter.TabIndex = 0
        '
        'lblBN_AccountOwner_Count
        '
        Me.lblBN_AccountOwner_Count.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblBN_AccountOwner_Count.ForeColor = System.Drawing.Color.Maroon
        Me.lblBN_AccountOwner_Count.Location = New System.Drawing.Point(227, 6)
        Me.lblBN_AccountOwner_Count.Name = "lblBN_AccountOwner_Count"
        Me.lblBN_AccountOwner_Count.Size = New System.Drawing.Size(24, 23)
        Me.lblBN_AccountOwner_Count.TabIndex = 77
        Me.lblBN_AccountOwner_Count.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'cboBN_AccountOwner
        '
        Me.cboBN_AccountOwner.DisplayMember = "Text"
        Me.cboBN_AccountOwner.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboBN_AccountOwner.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBN_AccountOwner.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.cboBN_AccountOwner.ItemHeight = 17
        Me.cboBN_AccountOwner.Location = New System.Drawing.Point(3, 6)
        Me.cboBN_AccountOwner.Name = "cboBN_AccountOwner"
        Me.cboBN_AccountOwner.Size = New System.Drawing.Size(188, 23)
        Me.cboBN_AccountOwner.TabIndex = 76
        Me.cboBN_AccountOwner.TabStop = False
        '
        'txtRemainedPrice
        '
        Me.txtRemainedPrice.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtRemainedPrice.Border.Class = "TextBoxBorder"
        Me.txtRemainedPrice.FocusHighlightEnabled = True
        Me.txtRemainedPrice.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtRemainedPrice.Location = New System.Drawing.Point(3, 33)
        Me.txtRemainedPrice.Name = "txtRemainedPrice"
        Me.txtRemainedPrice.ReadOnly = True
        Me.txtRemainedPrice.Size = New System.Drawing.Size(121, 23)
        Me.txtRemainedPrice.TabIndex = 72
        Me.txtRemainedPrice.TabStop = False
        '
        'LabelX3
        '
        Me.LabelX3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX3.Location = New System.Drawing.Point(130, 33)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(61, 23)
        Me.LabelX3.TabIndex = 73
        Me.LabelX3.Text = "موجودی"
        '
        'LabelX4
        '
        Me.LabelX4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX4.Location = New System.Drawing.Point(197, 6)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Size = New System.Drawing.Size(24, 23)
        Me.LabelX4.TabIndex = 75
        Me.LabelX4.Text = "نام"
        '
        'btnSearch
        '
        Me.btnSearch.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSearch.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnSearch.Location = New System.Drawing.Point(336, 35)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(67, 21)
        Me.btnSearch.TabIndex = 71
        Me.btnSearch.TabStop = False
        Me.btnSearch.Text = "تایید"
        '
        'lblFoundAccountNo
        '
        Me.lblFoundAccountNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFoundAccountNo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblFoundAccountNo.ForeColor = System.Drawing.Color.White
        Me.lblFoundAccountNo.Location = New System.Drawing.Point(371, 6)
        Me.lblFoundAccountNo.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.lblFoundAccountNo.Name = "lblFoundAccountNo"
        Me.lblFoundAccountNo.Size = New System.Drawing.Size(110, 23)
        Me.lblFoundAccountNo.TabIndex = 70
        Me.lblFoundAccountNo.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'LabelX2
        '
        Me.LabelX2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX2.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX2.Location = New System.Drawing.Point(647, 6)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(10, 23)
        Me.LabelX2.TabIndex = 69
        Me.LabelX2.Text = "*"
        '
        'btnViewAccountInfo
        '
        Me.btnViewAccountInfo.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnViewAccountInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnViewAccountInfo.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnViewAccountInfo.Image = My.Resources.Resources.view1
        Me.btnViewAccountInfo.Location = New System.Drawing.Point(588, 6)
        Me.btnViewAccountInfo.Name = "btnViewAccountInfo"
        Me.btnViewAccountInfo.Size = New System.Drawing.Size(27, 23)
        Me.btnViewAccountInfo.TabIndex = 1
        Me.btnViewAccountInfo.TabStop = False
        '
        'btnSelectAccountNo
        '
        Me.btnSelectAccountNo.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSelectAccountNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelectAccountNo.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnSelectAccountNo.Location = New System.Drawing.Point(617, 6)
        Me.btnSelectAccountNo.Name = "btnSelectAccountNo"
        Me.btnSelectAccountNo.Size = New System.Drawing.Size(27, 23)
        Me.btnSelectAccountNo.TabIndex = 0
        Me.btnSelectAccountNo.TabStop = False
        Me.btnSelectAccountNo.Text = "..."
        '
        'LabelX1
        '
        Me.LabelX1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX1.Location = New System.Drawing.Point(663, 6)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(105, 23)
        Me.LabelX1.TabIndex = 66
        Me.LabelX1.Text = "شماره حساب"
        '
        'txtAccountNo
        '
        Me.txtAccountNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtAccountNo.Border.Class = "TextBoxBorder"
        Me.txtAccountNo.FocusHighlightEnabled = True
        Me.txtAccountNo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtAccountNo.Location = New System.Drawing.Point(487, 6)
        Me.txtAccountNo.Name = "txtAccountNo"
        Me.txtAccountNo.Size = New System.Drawing.Size(98, 23)
        Me.txtAccountNo.TabIndex = 2
        Me.txtAccountNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkFilter_FDateOrDocNo
        '
        Me.chkFilter_FDateOrDocNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkFilter_FDateOrDocNo.Location = New System.Drawing.Point(696, 35)
        Me.chkFilter_FDateOrDocNo.Name = "chkFilter_FDateOrDocNo"
        Me.chkFilter_FDateOrDocNo.Size = New System.Drawing.Size(72, 21)
        Me.chkFilter_FDateOrDocNo.TabIndex = 3
        Me.chkFilter_FDateOrDocNo.TabStop = False
        Me.chkFilter_FDateOrDocNo.Text = "فیلتر تاریخ"
        '
        'UcFarsiDate2
        '
        Me.UcFarsiDate2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcFarsiDate2.BackColor = System.Drawing.Color.Transparent
        Me.UcFarsiDate2.ButtonEnabled = True
        Me.UcFarsiDate2.Enabled = False
        Me.UcFarsiDate2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.UcFarsiDate2.Location = New System.Drawing.Point(409, 35)
        Me.UcFarsiDate2.LostFocusAfterSelect = False
        Me.UcFarsiDate2.Name = "UcFarsiDate2"
        Me.UcFarsiDate2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.UcFarsiDate2.Size = New System.Drawing.Size(92, 21)
        Me.UcFarsiDate2.TabIndex = 5
        Me.UcFarsiDate2.TabStop = False
        Me.UcFarsiDate2.Value = "    /  /"
        '
        'lblFDate2
        '
        Me.lblFDate2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFDate2.Enabled = False
        Me.lblFDate2.Location = New System.Drawing.Point(508, 35)
        Me.lblFDate2.Name = "lblFDate2"
        Me.lblFDate2.Size = New System.Drawing.Size(38, 21)
        Me.lblFDate2.TabIndex = 4
        Me.lblFDate2.Text = "تا تاریخ"
        '
        'lblFDate1
        '
        Me.lblFDate1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFDate1.Enabled = False
        Me.lblFDate1.Location = New System.Drawing.Point(648, 35)
        Me.lblFDate1.Name = "lblFDate1"
        Me.lblFDate1.Size = New System.Drawing.Size(40, 21)
        Me.lblFDate1.TabIndex = 2
        Me.lblFDate1.Text = "از تاریخ"
        '
        'UcFarsiDate1
        '
        Me.UcFarsiDate1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcFarsiDate1.BackColor = System.Drawing.Color.Transparent
        Me.UcFarsiDate1.ButtonEnabled = True
        Me.UcFarsiDate1.Enabled = False
        Me.UcFarsiDate1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.UcFarsiDate1.Location = New System.Drawing.Point(552, 35)
        Me.UcFarsiDate1.LostFocusAfterSelect = False
        Me.UcFarsiDate1.Name = "UcFarsiDate1"
        Me.UcFarsiDate1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.UcFarsiDate1.Size = New System.Drawing.Size(92, 21)
        Me.UcFarsiDate1.TabIndex = 4
        Me.UcFarsiDate1.TabStop = False
        Me.UcFarsiDate1.Value = "    /  /"
        '
        'UcGridToolBar1
        '
        Me.UcGridToolBar1.BackColor = System.Drawing.Color.Transparent
        Me.UcGridToolBar1.btnChart_Visible = False
        Me.UcGridToolBar1.btnChartImage = CType(resources.GetObject("UcGridToolBar1.btnChartImage"), System.Drawing.Image)
        Me.UcGridToolBar1.btnDelete_Visible = True
        Me.UcGridToolBar1.btnDeleteImage = CType(resources.GetObject("UcGridToolBar1.btnDeleteImage"), System.Drawing.Image)
        Me.UcGridToolBar1.btnEdit_Visible = False
        Me.UcGridToolBar1.btnEditImage = CType(resources.GetObject("UcGridToolBar1.btnEditImage"), System.Drawing.Image)
        Me.UcGridToolBar1.btnExit_Visible = True
        Me.UcGridToolBar1.btnExitImage = CType(resources.GetObject("UcGridToolBar1.btnExitImage"), System.Drawing.Image)
        Me.UcGridToolBar1.btnFastReports_Visible = True
        Me.UcGridToolBar1.btnFastReportsImage = CType(resources.GetObject("UcGridToolBar1.btnFastReportsImage"), System.Drawing.Image)
        Me.UcGridToolBar1.btnGridSettings_Visible = True
        Me.UcGridToolBar1.btnGridSettingsImage = CType(resources.GetObject("UcGridToolBar1.btnGridSettingsImage"), System.Drawing.Image)
        Me.UcGridToolBar1.btnNew_Visible = False
        Me.UcGridToolBar1.btnNewImage = CType(resources.GetObject("UcGridToolBar1.btnNewImage"), System.Drawing.Image)
        Me.UcGridToolBar1.btnPrintGrid_Visible = True
        Me.UcGridToolBar1.btnPrintGridImage = CType(resources.GetObject("UcGridToolBar1.btnPrintGridImage"), System.Drawing.Image)
        Me.UcGridToolBar1.btnSaveXls_Visible = True
        Me.UcGridToolBar1.btnSaveXLSImage = CType(resources.GetObject("UcGridToolBar1.btnSaveXLSImage"), System.Drawing.Image)
        Me.UcGridToolBar1.btnSearch_Visible = False
        Me.UcGridToolBar1.btnSearchImage = CType(resources.GetObject("UcGridToolBar1.btnSearchImage"), System.Drawing.Image)
        Me.UcGridToolBar1.btnView_Visible = True
        Me.UcGridToolBar1.btnViewImage = CType(resources.GetObject("UcGridToolBar1.btnViewImage"), System.Drawing.Image)
        Me.UcGridToolBar1.ConnectionString = Nothing
        Me.UcGridToolBar1.CurrentLanguage = MelriRia.Enums.Language.Farsi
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
        'btnGN_Appendix
        '
        Me.btnGN_Appendix.Image = My.Resources.Resources.paperclip
        Me.btnGN_Appendix.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnGN_Appendix.ImagePaddingHorizontal = 8
        Me.btnGN_Appendix.Name = "btnGN_Appendix"
        Me.btnGN_Appendix.Text = "مشاهده ضمائم"
        Me.btnGN_Appendix.Tooltip = "مشاهده ضمائم"
        '
        'btnSelectAll
        '
        Me.btnSelectAll.Image = My.Resources.Resources.selection
        Me.btnSelectAll.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnSelectAll.ImagePaddingHorizontal = 8
        Me.btnSelectAll.Name = "btnSelectAll"
        Me.btnSelectAll.Text = "انتخاب همه رکوردها"
        Me.btnSelectAll.Tooltip = "انتخاب همه رکوردها"
        '
        'BN_FrmReportAccountTransaction
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 564)
        Me.Controls.Add(Me.PanelBackGround)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "BN_FrmReportAccountTransaction"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "دفتر معین حساب بانکی"
        Me.PanelBackGround.ResumeLayout(False)
        CType(Me.Bar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelFilter.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBackGround As DevComponents.DotNetBar.PanelEx
    Friend WithEvents GridEX1 As Janus.Windows.GridEX.GridEX
    Friend WithEvents UcGridToolBar1 As MelriRia.ucGridToolBar
    Friend WithEvents PanelFilter As DevComponents.DotNetBar.PanelEx
    Friend WithEvents UcFarsiDate2 As MelriRia.ucFarsiDate
    Friend WithEvents lblFDate2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblFDate1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents UcFarsiDate1 As MelriRia.ucFarsiDate
    Friend WithEvents chkFilter_FDateOrDocNo As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents btnGN_Appendix As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnSelectAll As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents lblFoundAccountNo As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnViewAccountInfo As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnSelectAccountNo As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtAccountNo As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnSearch As DevComponents.DotNetBar.ButtonX
    Friend WithEvents txtRemainedPrice As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents cboBN_AccountOwner As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents lblBN_AccountOwner_Count As DevComponents.DotNetBar.LabelX
    Friend WithEvents Bar1 As DevComponents.DotNetBar.Bar
    Friend WithEvents ButtonItem1 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnCalcRemainedDays As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ProgressBarItem1 As DevComponents.DotNetBar.ProgressBarItem
    Friend WithEvents btnCalcAllocatedLoan As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnSitvasion As DevComponents.DotNetBar.ButtonItem
End Class
