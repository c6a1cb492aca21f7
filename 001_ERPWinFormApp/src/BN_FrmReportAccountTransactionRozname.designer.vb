<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BN_FrmReportAccountTransactionRozname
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BN_FrmReportAccountTransactionRozname))
        Dim GridEX2_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Dim GridEX1_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Me.PanelBackGround = New DevComponents.DotNetBar.PanelEx
        Me.GridEX2 = New Janus.Windows.GridEX.GridEX
        Me.Bar1 = New DevComponents.DotNetBar.Bar
        Me.ButtonItem1 = New DevComponents.DotNetBar.ButtonItem
        Me.btnSitvasion = New DevComponents.DotNetBar.ButtonItem
        Me.ProgressBarItem1 = New DevComponents.DotNetBar.ProgressBarItem
        Me.GridEX1 = New Janus.Windows.GridEX.GridEX
        Me.PanelFilter = New DevComponents.DotNetBar.PanelEx
        Me.ucfBN_Fix_AccountTransactionType = New MelriRia.ucFKSelector
        Me.chkFilterBN_Fix_AccountTransactionType = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.ucfSC_UserInfo = New MelriRia.ucFKSelector2
        Me.chkFilterSC_UserInfo = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.btnSearch = New DevComponents.DotNetBar.ButtonX
        Me.chkFilter_FDateOrDocNo = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.UcFarsiDate2 = New MelriRia.ucFarsiDate
        Me.lblFDate2 = New DevComponents.DotNetBar.LabelX
        Me.lblFDate1 = New DevComponents.DotNetBar.LabelX
        Me.UcFarsiDate1 = New MelriRia.ucFarsiDate
        Me.UcGridToolBar1 = New MelriRia.ucGridToolBar
        Me.btnGN_Appendix = New DevComponents.DotNetBar.ButtonItem
        Me.btnSelectAll = New DevComponents.DotNetBar.ButtonItem
        Me.PanelBackGround.SuspendLayout()
        CType(Me.GridEX2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Bar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelFilter.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelBackGround
        '
        Me.PanelBackGround.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackGround.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackGround.Controls.Add(Me.GridEX2)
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
        'GridEX2
        '
        Me.GridEX2.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridEX2.AllowRemoveColumns = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridEX2.AutomaticSort = False
        Me.GridEX2.BuiltInTextsData = resources.GetString("GridEX2.BuiltInTextsData")
        Me.GridEX2.CellToolTip = Janus.Windows.GridEX.CellToolTip.Cell
        GridEX2_DesignTimeLayout.LayoutString = resources.GetString("GridEX2_DesignTimeLayout.LayoutString")
        Me.GridEX2.DesignTimeLayout = GridEX2_DesignTimeLayout
        Me.GridEX2.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.GridEX2.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Dotted
        Me.GridEX2.GroupByBoxVisible = False
        Me.GridEX2.GroupMode = Janus.Windows.GridEX.GroupMode.Collapsed
        Me.GridEX2.GroupRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[True]
        Me.GridEX2.GroupTotals = Janus.Windows.GridEX.GroupTotals.Automatic
        Me.GridEX2.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.GridEX2.Location = New System.Drawing.Point(5, 342)
        Me.GridEX2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GridEX2.Name = "GridEX2"
        Me.GridEX2.RecordNavigator = True
        Me.GridEX2.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.RecordNumber
        Me.GridEX2.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX2.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
        Me.GridEX2.Size = New System.Drawing.Size(776, 220)
        Me.GridEX2.TabIndex = 26
        Me.GridEX2.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.NextControl
        Me.GridEX2.TotalRow = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX2.TotalRowFormatStyle.BackColor = System.Drawing.SystemColors.Info
        Me.GridEX2.TotalRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[True]
        Me.GridEX2.TotalRowPosition = Janus.Windows.GridEX.TotalRowPosition.BottomFixed
        Me.GridEX2.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'Bar1
        '
        Me.Bar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Bar1.DockSide = DevComponents.DotNetBar.eDockSide.Document
        Me.Bar1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bar1.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.ButtonItem1, Me.btnSitvasion, Me.ProgressBarItem1})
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
        Me.GridEX1.AllowRemoveColumns = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridEX1.AutomaticSort = False
        Me.GridEX1.BuiltInTextsData = resources.GetString("GridEX1.BuiltInTextsData")
        Me.GridEX1.CellToolTip = Janus.Windows.GridEX.CellToolTip.Cell
        GridEX1_DesignTimeLayout.LayoutString = resources.GetString("GridEX1_DesignTimeLayout.LayoutString")
        Me.GridEX1.DesignTimeLayout = GridEX1_DesignTimeLayout
        Me.GridEX1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.GridEX1.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Dotted
        Me.GridEX1.GroupByBoxVisible = False
        Me.GridEX1.GroupMode = Janus.Windows.GridEX.GroupMode.Collapsed
        Me.GridEX1.GroupRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[True]
        Me.GridEX1.GroupTotals = Janus.Windows.GridEX.GroupTotals.Automatic
        Me.GridEX1.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.GridEX1.Location = New System.Drawing.Point(4, 156)
        Me.GridEX1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GridEX1.Name = "GridEX1"
        Me.GridEX1.RecordNavigator = True
        Me.GridEX1.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.RecordNumber
        Me.GridEX1.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX1.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
        Me.GridEX1.Size = New System.Drawing.Size(776, 182)
        Me.GridEX1.TabIndex = 1
        Me.GridEX1.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.NextControl
        Me.GridEX1.TotalRow = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX1.TotalRowFormatStyle.BackColor = System.Drawing.SystemColors.Info
        Me.GridEX1.TotalRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[True]
        Me.GridEX1.TotalRowPosition = Janus.Windows.GridEX.TotalRowPosition.BottomFixed
        Me.GridEX1.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'PanelFilter
        '
        Me.PanelFilter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelFilter.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelFilter.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelFilter.Controls.Add(Me.ucfBN_Fix_AccountTransactionType)
        Me.PanelFilter.Controls.Add(Me.chkFilterBN_Fix_AccountTransactionType)
        Me.PanelFilter.Controls.Add(Me.ucfSC_UserInfo)
        Me.PanelFilter.Controls.Add(Me.chkFilterSC_UserInfo)
        Me.PanelFilter.Controls.Add(Me.btnSearch)
        Me.PanelFilter.Controls.Add(Me.chkFilter_FDateOrDocNo)
        Me.PanelFilter.Controls.Add(Me.UcFarsiDate2)
        Me.PanelFilter.Controls.Add(Me.lblFDate2)
        Me.PanelFilter.Controls.Add(Me.lblFDate1)
        Me.PanelFilter.Controls.Add(Me.UcFarsiDate1)
        Me.PanelFilter.Location = New System.Drawing.Point(4, 69)
        Me.PanelFilter.Name = "PanelFilter"
        Me.PanelFilter.Size = New System.Drawing.Size(776, 85)
        Me.PanelFilter.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelFilter.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelFilter.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelFilter.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelFilter.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelFilter.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelFilter.Style.GradientAngle = 90
        Me.PanelFilter.TabIndex = 0
        '
        'ucfBN_Fix_AccountTransactionType
        '
        Me.ucfBN_Fix_AccountTransactionType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfBN_Fix_AccountTransactionType.BackColor = System.Drawing.Color.Transparent
        Me.ucfBN_Fix_AccountTransactionType.ButtonEnabled = True
        Me.ucfBN_Fix_AccountTransactionType.ConnectionString = ""
        Me.ucfBN_Fix_AccountTransactionType.CurrentLanguage = MelriRia.Enums.Language.Persian
        Me.ucfBN_Fix_AccountTransactionType.FieldCode = "RowCode"
        Me.ucfBN_Fix_AccountTransactionType.FieldCodeCaption = "کد عملیات"
        Me.ucfBN_Fix_AccountTransactionType.FieldDesc = "Caption"
        Me.ucfBN_Fix_AccountTransactionType.FieldDescCaption = "نام عملیات"
        Me.ucfBN_Fix_AccountTransactionType.FieldId = "RowID"
        Me.ucfBN_Fix_AccountTransactionType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfBN_Fix_AccountTransactionType.ID = -1
        Me.ucfBN_Fix_AccountTransactionType.Location = New System.Drawing.Point(226, 32)
        Me.ucfBN_Fix_AccountTransactionType.LostFocusAfterSelect = True
        Me.ucfBN_Fix_AccountTransactionType.Name = "ucfBN_Fix_AccountTransactionType"
        Me.ucfBN_Fix_AccountTransactionType.OrderByField = "RowCode"
        Me.ucfBN_Fix_AccountTransactionType.OrderByMode = MelriRia.ucFKSelector.OrderByClause.ASC
        Me.ucfBN_Fix_AccountTransactionType.ReturnCode = ""
        Me.ucfBN_Fix_AccountTransactionType.ReturnDesc = ""
        Me.ucfBN_Fix_AccountTransactionType.ReturnId = -1
        Me.ucfBN_Fix_AccountTransactionType.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfBN_Fix_AccountTransactionType.Size = New System.Drawing.Size(386, 21)
        Me.ucfBN_Fix_AccountTransactionType.TabIndex = 81
        Me.ucfBN_Fix_AccountTransactionType.TableName = "BN_Fix_AccountTransactionType"
        Me.ucfBN_Fix_AccountTransactionType.TextCode = Nothing
        Me.ucfBN_Fix_AccountTransactionType.txtCodeEnabled = True
        Me.ucfBN_Fix_AccountTransactionType.WhereClause = ""
        '
        'chkFilterBN_Fix_AccountTransactionType
        '
        Me.chkFilterBN_Fix_AccountTransactionType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkFilterBN_Fix_AccountTransactionType.Location = New System.Drawing.Point(643, 32)
        Me.chkFilterBN_Fix_AccountTransactionType.Name = "chkFilterBN_Fix_AccountTransactionType"
        Me.chkFilterBN_Fix_AccountTransactionType.Size = New System.Drawing.Size(125, 21)
        Me.chkFilterBN_Fix_AccountTransactionType.TabIndex = 80
        Me.chkFilterBN_Fix_AccountTransactionType.TabStop = False
        Me.chkFilterBN_Fix_AccountTransactionType.Text = "فیلتر کردن کد عملیات"
        '
        'ucfSC_UserInfo
        '
        Me.ucfSC_UserInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfSC_UserInfo.BackColor = System.Drawing.Color.Transparent
        Me.ucfSC_UserInfo.ButtonEnabled = True
        Me.ucfSC_UserInfo.ConnectionString = ""
        Me.ucfSC_UserInfo.CurrentLanguage = MelriRia.Enums.Language.Persian
        Me.ucfSC_UserInfo.FieldDesc = "RowName"
        Me.ucfSC_UserInfo.FieldDescCaption = "نام"
        Me.ucfSC_UserInfo.FieldId = "RowID"
        Me.ucfSC_UserInfo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfSC_UserInfo.ID = -1
        Me.ucfSC_UserInfo.Location = New System.Drawing.Point(408, 5)
        Me.ucfSC_UserInfo.LostFocusAfterSelect = True
        Me.ucfSC_UserInfo.Name = "ucfSC_UserInfo"
        Me.ucfSC_UserInfo.OrderByField = "RowID"
        Me.ucfSC_UserInfo.OrderByMode = MelriRia.ucFKSelector2.OrderByClause.ASC
        Me.ucfSC_UserInfo.ReturnDesc = ""
        Me.ucfSC_UserInfo.ReturnId = -1
        Me.ucfSC_UserInfo.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfSC_UserInfo.Size = New System.Drawing.Size(204, 21)
        Me.ucfSC_UserInfo.TabIndex = 79
        Me.ucfSC_UserInfo.TableName = "SC_UserInfo"
        Me.ucfSC_UserInfo.WhereClause = ""
        '
        'chkFilterSC_UserInfo
        '
        Me.chkFilterSC_UserInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkFilterSC_UserInfo.Location = New System.Drawing.Point(643, 5)
        Me.chkFilterSC_UserInfo.Name = "chkFilterSC_UserInfo"
        Me.chkFilterSC_UserInfo.Size = New System.Drawing.Size(125, 21)
        Me.chkFilterSC_UserInfo.TabIndex = 78
        Me.chkFilterSC_UserInfo.TabStop = False
        Me.chkFilterSC_UserInfo.Text = "فیلتر کردن کاربر"
        '
        'btnSearch
        '
        Me.btnSearch.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSearch.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnSearch.Location = New System.Drawing.Point(304, 59)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(67, 21)
        Me.btnSearch.TabIndex = 71
        Me.btnSearch.TabStop = False
        Me.btnSearch.Text = "تایید"
        '
        'chkFilter_FDateOrDocNo
        '
        Me.chkFilter_FDateOrDocNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkFilter_FDateOrDocNo.Location = New System.Drawing.Point(693, 59)
        Me.chkFilter_FDateOrDocNo.Name = "chkFilter_FDateOrDocNo"
        Me.chkFilter_FDateOrDocNo.Size = New System.Drawing.Size(75, 21)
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
        Me.UcFarsiDate2.Location = New System.Drawing.Point(377, 59)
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
        Me.lblFDate2.Location = New System.Drawing.Point(476, 59)
        Me.lblFDate2.Name = "lblFDate2"
        Me.lblFDate2.Size = New System.Drawing.Size(38, 21)
        Me.lblFDate2.TabIndex = 4
        Me.lblFDate2.Text = "تا تاریخ"
        '
        'lblFDate1
        '
        Me.lblFDate1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFDate1.Enabled = False
        Me.lblFDate1.Location = New System.Drawing.Point(616, 59)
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
        Me.UcFarsiDate1.Location = New System.Drawing.Point(520, 59)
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
        Me.UcGridToolBar1.btnDelete_Visible = False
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
        Me.UcGridToolBar1.CurrentLanguage = MelriRia.Enums.Language.Persian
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
        'BN_FrmReportAccountTransactionRozname
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 564)
        Me.Controls.Add(Me.PanelBackGround)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "BN_FrmReportAccountTransactionRozname"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "دفتر روزنامه"
        Me.PanelBackGround.ResumeLayout(False)
        CType(Me.GridEX2, System.ComponentModel.ISupportInitialize).EndInit()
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
    Friend WithEvents btnSearch As DevComponents.DotNetBar.ButtonX
    Friend WithEvents Bar1 As DevComponents.DotNetBar.Bar
    Friend WithEvents ButtonItem1 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ProgressBarItem1 As DevComponents.DotNetBar.ProgressBarItem
    Friend WithEvents chkFilterBN_Fix_AccountTransactionType As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents ucfSC_UserInfo As MelriRia.ucFKSelector2
    Friend WithEvents chkFilterSC_UserInfo As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents ucfBN_Fix_AccountTransactionType As MelriRia.ucFKSelector
    Friend WithEvents GridEX2 As Janus.Windows.GridEX.GridEX
    Friend WithEvents btnSitvasion As DevComponents.DotNetBar.ButtonItem
End Class
