<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BN_FrmSelectAccountBook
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BN_FrmSelectAccountBook))
        Dim GridEX1_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim GridEX2_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Me.PanelBackGround = New DevComponents.DotNetBar.PanelEx()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.GridEX1 = New Janus.Windows.GridEX.GridEX()
        Me.btnUpdateIsEliminateAdverseEffect = New DevComponents.DotNetBar.ButtonX()
        Me.btnUpdateIsEliminateAdverseEffect_1 = New DevComponents.DotNetBar.ButtonItem()
        Me.btnUpdateIsEliminateAdverseEffect_2 = New DevComponents.DotNetBar.ButtonItem()
        Me.btnUpdateIsReturned = New DevComponents.DotNetBar.ButtonX()
        Me.btnUpdateIsReturned_1 = New DevComponents.DotNetBar.ButtonItem()
        Me.btnUpdateIsReturned_2 = New DevComponents.DotNetBar.ButtonItem()
        Me.btnView_D = New DevComponents.DotNetBar.ButtonX()
        Me.btnEdit_D = New DevComponents.DotNetBar.ButtonX()
        Me.GridEX2 = New Janus.Windows.GridEX.GridEX()
        Me.cboFilter_UsableStatus = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.ComboItem1 = New DevComponents.Editors.ComboItem()
        Me.ComboItem2 = New DevComponents.Editors.ComboItem()
        Me.ComboItem3 = New DevComponents.Editors.ComboItem()
        Me.Bar1 = New DevComponents.DotNetBar.Bar()
        Me.btnSelectAll = New DevComponents.DotNetBar.ButtonItem()
        Me.ProgressBarItem1 = New DevComponents.DotNetBar.ProgressBarItem()
        Me.ucWhere1 = New MelriRia.ucWhereBuilder()
        Me.UcGridToolBar1 = New MelriRia.ucGridToolBar()
        Me.ucWhere2 = New MelriRia.ucWhereBuilder2()
        Me.btnAccountTreeStructure = New DevComponents.DotNetBar.ButtonItem()
        Me.PanelBackGround.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridEX2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Bar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelBackGround
        '
        Me.PanelBackGround.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackGround.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackGround.Controls.Add(Me.SplitContainer1)
        Me.PanelBackGround.Controls.Add(Me.cboFilter_UsableStatus)
        Me.PanelBackGround.Controls.Add(Me.Bar1)
        Me.PanelBackGround.Controls.Add(Me.ucWhere1)
        Me.PanelBackGround.Controls.Add(Me.UcGridToolBar1)
        Me.PanelBackGround.Controls.Add(Me.ucWhere2)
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
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 124)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.GridEX1)
        Me.SplitContainer1.Panel1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnUpdateIsEliminateAdverseEffect)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnUpdateIsReturned)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnView_D)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnEdit_D)
        Me.SplitContainer1.Panel2.Controls.Add(Me.GridEX2)
        Me.SplitContainer1.Panel2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.SplitContainer1.Size = New System.Drawing.Size(777, 437)
        Me.SplitContainer1.SplitterDistance = 147
        Me.SplitContainer1.TabIndex = 32
        '
        'GridEX1
        '
        Me.GridEX1.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridEX1.AllowRemoveColumns = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX1.BuiltInTextsData = resources.GetString("GridEX1.BuiltInTextsData")
        Me.GridEX1.CellToolTip = Janus.Windows.GridEX.CellToolTip.Show
        GridEX1_DesignTimeLayout.LayoutString = resources.GetString("GridEX1_DesignTimeLayout.LayoutString")
        Me.GridEX1.DesignTimeLayout = GridEX1_DesignTimeLayout
        Me.GridEX1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridEX1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.GridEX1.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Solid
        Me.GridEX1.GroupByBoxVisible = False
        Me.GridEX1.GroupMode = Janus.Windows.GridEX.GroupMode.Collapsed
        Me.GridEX1.GroupRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[False]
        Me.GridEX1.GroupTotals = Janus.Windows.GridEX.GroupTotals.Always
        Me.GridEX1.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.GridEX1.Location = New System.Drawing.Point(0, 0)
        Me.GridEX1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GridEX1.Name = "GridEX1"
        Me.GridEX1.RecordNavigator = True
        Me.GridEX1.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.RowIndex
        Me.GridEX1.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX1.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultiSelection
        Me.GridEX1.Size = New System.Drawing.Size(773, 143)
        Me.GridEX1.TabIndex = 4
        Me.GridEX1.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.NextCell
        Me.GridEX1.TotalRowFormatStyle.BackColor = System.Drawing.SystemColors.Info
        Me.GridEX1.TotalRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[False]
        Me.GridEX1.TotalRowPosition = Janus.Windows.GridEX.TotalRowPosition.BottomFixed
        Me.GridEX1.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'btnUpdateIsEliminateAdverseEffect
        '
        Me.btnUpdateIsEliminateAdverseEffect.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnUpdateIsEliminateAdverseEffect.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnUpdateIsEliminateAdverseEffect.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnUpdateIsEliminateAdverseEffect.Image = Global.ERP_WinFormApp.My.Resources.Resources.Edit_24
        Me.btnUpdateIsEliminateAdverseEffect.Location = New System.Drawing.Point(366, 4)
        Me.btnUpdateIsEliminateAdverseEffect.Name = "btnUpdateIsEliminateAdverseEffect"
        Me.btnUpdateIsEliminateAdverseEffect.Size = New System.Drawing.Size(175, 27)
        Me.btnUpdateIsEliminateAdverseEffect.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnUpdateIsEliminateAdverseEffect_1, Me.btnUpdateIsEliminateAdverseEffect_2})
        Me.btnUpdateIsEliminateAdverseEffect.TabIndex = 38
        Me.btnUpdateIsEliminateAdverseEffect.Text = "رفع سوء اثر چک برگشتی"
        Me.btnUpdateIsEliminateAdverseEffect.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Right
        Me.btnUpdateIsEliminateAdverseEffect.Tooltip = "ویرایش"
        Me.btnUpdateIsEliminateAdverseEffect.Visible = False
        '
        'btnUpdateIsEliminateAdverseEffect_1
        '
        Me.btnUpdateIsEliminateAdverseEffect_1.GlobalItem = False
        Me.btnUpdateIsEliminateAdverseEffect_1.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnUpdateIsEliminateAdverseEffect_1.ImagePaddingHorizontal = 8
        Me.btnUpdateIsEliminateAdverseEffect_1.Name = "btnUpdateIsEliminateAdverseEffect_1"
        Me.btnUpdateIsEliminateAdverseEffect_1.Text = "رفع سوء اثر چک برگشتی"
        '
        'btnUpdateIsEliminateAdverseEffect_2
        '
        Me.btnUpdateIsEliminateAdverseEffect_2.GlobalItem = False
        Me.btnUpdateIsEliminateAdverseEffect_2.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnUpdateIsEliminateAdverseEffect_2.ImagePaddingHorizontal = 8
        Me.btnUpdateIsEliminateAdverseEffect_2.Name = "btnUpdateIsEliminateAdverseEffect_2"
        Me.btnUpdateIsEliminateAdverseEffect_2.Text = "لغو رفع سوء اثر چک برگشتی"
        '
        'btnUpdateIsReturned
        '
        Me.btnUpdateIsReturned.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnUpdateIsReturned.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnUpdateIsReturned.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnUpdateIsReturned.Image = Global.ERP_WinFormApp.My.Resources.Resources.Edit_24
        Me.btnUpdateIsReturned.Location = New System.Drawing.Point(547, 4)
        Me.btnUpdateIsReturned.Name = "btnUpdateIsReturned"
        Me.btnUpdateIsReturned.Size = New System.Drawing.Size(148, 27)
        Me.btnUpdateIsReturned.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnUpdateIsReturned_1, Me.btnUpdateIsReturned_2})
        Me.btnUpdateIsReturned.TabIndex = 37
        Me.btnUpdateIsReturned.Text = "اعلام برگشتی چک"
        Me.btnUpdateIsReturned.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Right
        Me.btnUpdateIsReturned.Tooltip = "ویرایش"
        Me.btnUpdateIsReturned.Visible = False
        '
        'btnUpdateIsReturned_1
        '
        Me.btnUpdateIsReturned_1.GlobalItem = False
        Me.btnUpdateIsReturned_1.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnUpdateIsReturned_1.ImagePaddingHorizontal = 8
        Me.btnUpdateIsReturned_1.Name = "btnUpdateIsReturned_1"
        Me.btnUpdateIsReturned_1.Text = "برگشت زدن چک"
        '
        'btnUpdateIsReturned_2
        '
        Me.btnUpdateIsReturned_2.GlobalItem = False
        Me.btnUpdateIsReturned_2.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnUpdateIsReturned_2.ImagePaddingHorizontal = 8
        Me.btnUpdateIsReturned_2.Name = "btnUpdateIsReturned_2"
        Me.btnUpdateIsReturned_2.Text = "لغو برگشت زدن چک"
        '
        'btnView_D
        '
        Me.btnView_D.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnView_D.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnView_D.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnView_D.Image = Global.ERP_WinFormApp.My.Resources.Resources.view_24
        Me.btnView_D.Location = New System.Drawing.Point(738, 4)
        Me.btnView_D.Name = "btnView_D"
        Me.btnView_D.Size = New System.Drawing.Size(35, 27)
        Me.btnView_D.TabIndex = 36
        Me.btnView_D.Tooltip = "مشاهده"
        '
        'btnEdit_D
        '
        Me.btnEdit_D.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnEdit_D.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEdit_D.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnEdit_D.Image = Global.ERP_WinFormApp.My.Resources.Resources.Edit_24
        Me.btnEdit_D.Location = New System.Drawing.Point(701, 4)
        Me.btnEdit_D.Name = "btnEdit_D"
        Me.btnEdit_D.Size = New System.Drawing.Size(35, 27)
        Me.btnEdit_D.TabIndex = 35
        Me.btnEdit_D.Tooltip = "ویرایش"
        '
        'GridEX2
        '
        Me.GridEX2.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridEX2.AllowRemoveColumns = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridEX2.BuiltInTextsData = resources.GetString("GridEX2.BuiltInTextsData")
        Me.GridEX2.CellSelectionMode = Janus.Windows.GridEX.CellSelectionMode.SingleCell
        Me.GridEX2.CellToolTip = Janus.Windows.GridEX.CellToolTip.Show
        GridEX2_DesignTimeLayout.LayoutString = resources.GetString("GridEX2_DesignTimeLayout.LayoutString")
        Me.GridEX2.DesignTimeLayout = GridEX2_DesignTimeLayout
        Me.GridEX2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.GridEX2.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Solid
        Me.GridEX2.GroupByBoxVisible = False
        Me.GridEX2.GroupMode = Janus.Windows.GridEX.GroupMode.Collapsed
        Me.GridEX2.GroupTotals = Janus.Windows.GridEX.GroupTotals.Always
        Me.GridEX2.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.GridEX2.Location = New System.Drawing.Point(3, 35)
        Me.GridEX2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GridEX2.Name = "GridEX2"
        Me.GridEX2.RecordNavigator = True
        Me.GridEX2.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.RowIndex
        Me.GridEX2.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX2.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultiSelection
        Me.GridEX2.Size = New System.Drawing.Size(770, 245)
        Me.GridEX2.TabIndex = 31
        Me.GridEX2.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.NextCell
        Me.GridEX2.TotalRowFormatStyle.BackColor = System.Drawing.SystemColors.Info
        Me.GridEX2.TotalRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[False]
        Me.GridEX2.TotalRowPosition = Janus.Windows.GridEX.TotalRowPosition.BottomFixed
        Me.GridEX2.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'cboFilter_UsableStatus
        '
        Me.cboFilter_UsableStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboFilter_UsableStatus.DisplayMember = "Text"
        Me.cboFilter_UsableStatus.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboFilter_UsableStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFilter_UsableStatus.ItemHeight = 15
        Me.cboFilter_UsableStatus.Items.AddRange(New Object() {Me.ComboItem1, Me.ComboItem2, Me.ComboItem3})
        Me.cboFilter_UsableStatus.Location = New System.Drawing.Point(675, 71)
        Me.cboFilter_UsableStatus.Name = "cboFilter_UsableStatus"
        Me.cboFilter_UsableStatus.Size = New System.Drawing.Size(105, 21)
        Me.cboFilter_UsableStatus.TabIndex = 29
        '
        'ComboItem1
        '
        Me.ComboItem1.Text = "قابل استفاده"
        '
        'ComboItem2
        '
        Me.ComboItem2.Text = "غیر قابل استفاده"
        '
        'ComboItem3
        '
        Me.ComboItem3.Text = "نمایش همه"
        '
        'Bar1
        '
        Me.Bar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Bar1.DockSide = DevComponents.DotNetBar.eDockSide.Document
        Me.Bar1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bar1.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnSelectAll, Me.ProgressBarItem1})
        Me.Bar1.Location = New System.Drawing.Point(0, 33)
        Me.Bar1.Name = "Bar1"
        Me.Bar1.Size = New System.Drawing.Size(784, 33)
        Me.Bar1.Stretch = True
        Me.Bar1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.Bar1.TabIndex = 23
        Me.Bar1.TabStop = False
        Me.Bar1.Text = "Bar1"
        '
        'btnSelectAll
        '
        Me.btnSelectAll.Image = Global.ERP_WinFormApp.My.Resources.Resources.selection
        Me.btnSelectAll.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnSelectAll.ImagePaddingHorizontal = 8
        Me.btnSelectAll.Name = "btnSelectAll"
        Me.btnSelectAll.Text = "انتخاب همه رکوردها"
        Me.btnSelectAll.Tooltip = "انتخاب همه رکوردها"
        '
        'ProgressBarItem1
        '
        Me.ProgressBarItem1.ChunkGradientAngle = 0!
        Me.ProgressBarItem1.MenuVisibility = DevComponents.DotNetBar.eMenuVisibility.VisibleAlways
        Me.ProgressBarItem1.Name = "ProgressBarItem1"
        Me.ProgressBarItem1.RecentlyUsed = False
        Me.ProgressBarItem1.Visible = False
        Me.ProgressBarItem1.Width = 200
        '
        'ucWhere1
        '
        Me.ucWhere1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucWhere1.BackColor = System.Drawing.Color.Transparent
        Me.ucWhere1.btnSearch_Enabled = True
        Me.ucWhere1.CurrentLanguage = MelriRia.Enums.Language.Farsi
        Me.ucWhere1.DefaultSearchField = ""
        Me.ucWhere1.FieldNamesCommaSeprated = ""
        Me.ucWhere1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucWhere1.GridEX_Source = Me.GridEX1
        Me.ucWhere1.Location = New System.Drawing.Point(260, 95)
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
        Me.UcGridToolBar1.btnChart_Visible = True
        Me.UcGridToolBar1.btnChartImage = CType(resources.GetObject("UcGridToolBar1.btnChartImage"), System.Drawing.Image)
        Me.UcGridToolBar1.btnDelete_Visible = True
        Me.UcGridToolBar1.btnDeleteImage = CType(resources.GetObject("UcGridToolBar1.btnDeleteImage"), System.Drawing.Image)
        Me.UcGridToolBar1.btnEdit_Visible = True
        Me.UcGridToolBar1.btnEditImage = CType(resources.GetObject("UcGridToolBar1.btnEditImage"), System.Drawing.Image)
        Me.UcGridToolBar1.btnExit_Visible = True
        Me.UcGridToolBar1.btnExitImage = CType(resources.GetObject("UcGridToolBar1.btnExitImage"), System.Drawing.Image)
        Me.UcGridToolBar1.btnFastReports_Visible = True
        Me.UcGridToolBar1.btnFastReportsImage = CType(resources.GetObject("UcGridToolBar1.btnFastReportsImage"), System.Drawing.Image)
        Me.UcGridToolBar1.btnGridSettings_Visible = True
        Me.UcGridToolBar1.btnGridSettingsImage = CType(resources.GetObject("UcGridToolBar1.btnGridSettingsImage"), System.Drawing.Image)
        Me.UcGridToolBar1.btnNew_Visible = True
        Me.UcGridToolBar1.btnNewImage = CType(resources.GetObject("UcGridToolBar1.btnNewImage"), System.Drawing.Image)
        Me.UcGridToolBar1.btnPrintGrid_Visible = True
        Me.UcGridToolBar1.btnPrintGridImage = CType(resources.GetObject("UcGridToolBar1.btnPrintGridImage"), System.Drawing.Image)
        Me.UcGridToolBar1.btnSaveXls_Visible = True
        Me.UcGridToolBar1.btnSaveXLSImage = CType(resources.GetObject("UcGridToolBar1.btnSaveXLSImage"), System.Drawing.Image)
        Me.UcGridToolBar1.btnSearch_Visible = True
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
        'ucWhere2
        '
        Me.ucWhere2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucWhere2.CurrentLanguage = MelriRia.Enums.Language.Farsi
        Me.ucWhere2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucWhere2.GridEX_Source = Me.GridEX1
        Me.ucWhere2.Location = New System.Drawing.Point(119, 95)
        Me.ucWhere2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ucWhere2.Name = "ucWhere2"
        Me.ucWhere2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucWhere2.Size = New System.Drawing.Size(661, 228)
        Me.ucWhere2.TabIndex = 14
        Me.ucWhere2.Visible = False
        '
        'btnAccountTreeStructure
        '
        Me.btnAccountTreeStructure.Image = Global.ERP_WinFormApp.My.Resources.Resources.branch
        Me.btnAccountTreeStructure.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnAccountTreeStructure.ImagePaddingHorizontal = 8
        Me.btnAccountTreeStructure.Name = "btnAccountTreeStructure"
        Me.btnAccountTreeStructure.Text = "ساختار درختی حسابها"
        Me.btnAccountTreeStructure.Tooltip = "ساختار درختی حسابها"
        '
        'BN_FrmSelectAccountBook
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 564)
        Me.Controls.Add(Me.PanelBackGround)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "BN_FrmSelectAccountBook"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "دفترچه/دسته چک"
        Me.PanelBackGround.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridEX2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Bar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBackGround As DevComponents.DotNetBar.PanelEx
    Friend WithEvents GridEX1 As Janus.Windows.GridEX.GridEX
    Friend WithEvents ucWhere1 As MelriRia.ucWhereBuilder
    Friend WithEvents UcGridToolBar1 As MelriRia.ucGridToolBar
    Friend WithEvents ucWhere2 As MelriRia.ucWhereBuilder2
    Friend WithEvents btnAccountTreeStructure As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents Bar1 As DevComponents.DotNetBar.Bar
    Friend WithEvents ProgressBarItem1 As DevComponents.DotNetBar.ProgressBarItem
    Friend WithEvents btnSelectAll As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents cboFilter_UsableStatus As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents GridEX2 As Janus.Windows.GridEX.GridEX
    Friend WithEvents btnView_D As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnEdit_D As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ComboItem1 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem2 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem3 As DevComponents.Editors.ComboItem
    Friend WithEvents btnUpdateIsReturned As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnUpdateIsReturned_1 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnUpdateIsReturned_2 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnUpdateIsEliminateAdverseEffect As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnUpdateIsEliminateAdverseEffect_1 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnUpdateIsEliminateAdverseEffect_2 As DevComponents.DotNetBar.ButtonItem
End Class
