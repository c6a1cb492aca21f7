<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TR_FrmSelectBankBillContrast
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TR_FrmSelectBankBillContrast))
        Dim GridEX1_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Dim GridEX2_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Me.PanelBackGround = New DevComponents.DotNetBar.PanelEx
        Me.chkFilterFDate = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.AC_ucFarsiDateAccounting2 = New AC_ucFarsiDateAccounting
        Me.UcFarsiDate3 = New MelriRia.ucFarsiDate
        Me.UcFarsiDate4 = New MelriRia.ucFarsiDate
        Me.lblFarsiDate4 = New DevComponents.DotNetBar.LabelX
        Me.lblFarsiDate3 = New DevComponents.DotNetBar.LabelX
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.Bar_A = New DevComponents.DotNetBar.Bar
        Me.btnSelectAll_A = New DevComponents.DotNetBar.ButtonItem
        Me.btnSelectForInsert_A = New DevComponents.DotNetBar.ButtonItem
        Me.btnSave_A = New DevComponents.DotNetBar.ButtonItem
        Me.btnCancel_A = New DevComponents.DotNetBar.ButtonItem
        Me.ProgressBarItem1 = New DevComponents.DotNetBar.ProgressBarItem
        Me.GridEX1 = New Janus.Windows.GridEX.GridEX
        Me.ucWhere1_A = New MelriRia.ucWhereBuilder
        Me.UcGridToolBar1_A = New MelriRia.ucGridToolBar
        Me.Bar_B = New DevComponents.DotNetBar.Bar
        Me.btnSelectAll_B = New DevComponents.DotNetBar.ButtonItem
        Me.btnSelectForInsert_B = New DevComponents.DotNetBar.ButtonItem
        Me.btnSave_B = New DevComponents.DotNetBar.ButtonItem
        Me.btnCancel_B = New DevComponents.DotNetBar.ButtonItem
        Me.ProgressBarItem2 = New DevComponents.DotNetBar.ProgressBarItem
        Me.GridEX2 = New Janus.Windows.GridEX.GridEX
        Me.ucWhere1_B = New MelriRia.ucWhereBuilder
        Me.UcGridToolBar1_B = New MelriRia.ucGridToolBar
        Me.AC_ucFarsiDateAccounting1 = New AC_ucFarsiDateAccounting
        Me.UcFarsiDate1 = New MelriRia.ucFarsiDate
        Me.UcFarsiDate2 = New MelriRia.ucFarsiDate
        Me.lblFDate2 = New DevComponents.DotNetBar.LabelX
        Me.lblFDate1 = New DevComponents.DotNetBar.LabelX
        Me.lblucfTR_BankAccount = New DevComponents.DotNetBar.LabelX
        Me.ucfTR_BankAccount = New MelriRia.ucFKSelector
        Me.ucWhere2_A = New MelriRia.ucWhereBuilder2
        Me.ucWhere2_B = New MelriRia.ucWhereBuilder2
        Me.btnAccountTreeStructure = New DevComponents.DotNetBar.ButtonItem
        Me.PanelBackGround.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.Bar_A, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Bar_B, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridEX2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelBackGround
        '
        Me.PanelBackGround.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackGround.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackGround.Controls.Add(Me.chkFilterFDate)
        Me.PanelBackGround.Controls.Add(Me.AC_ucFarsiDateAccounting2)
        Me.PanelBackGround.Controls.Add(Me.UcFarsiDate4)
        Me.PanelBackGround.Controls.Add(Me.lblFarsiDate4)
        Me.PanelBackGround.Controls.Add(Me.lblFarsiDate3)
        Me.PanelBackGround.Controls.Add(Me.UcFarsiDate3)
        Me.PanelBackGround.Controls.Add(Me.SplitContainer1)
        Me.PanelBackGround.Controls.Add(Me.AC_ucFarsiDateAccounting1)
        Me.PanelBackGround.Controls.Add(Me.UcFarsiDate2)
        Me.PanelBackGround.Controls.Add(Me.lblFDate2)
        Me.PanelBackGround.Controls.Add(Me.lblFDate1)
        Me.PanelBackGround.Controls.Add(Me.UcFarsiDate1)
        Me.PanelBackGround.Controls.Add(Me.lblucfTR_BankAccount)
        Me.PanelBackGround.Controls.Add(Me.ucfTR_BankAccount)
        Me.PanelBackGround.Controls.Add(Me.ucWhere2_A)
        Me.PanelBackGround.Controls.Add(Me.ucWhere2_B)
        Me.PanelBackGround.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackGround.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackGround.Name = "PanelBackGround"
        Me.PanelBackGround.Size = New System.Drawing.Size(1006, 561)
        Me.PanelBackGround.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelBackGround.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelBackGround.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelBackGround.Style.Border = DevComponents.DotNetBar.eBorderType.Etched
        Me.PanelBackGround.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelBackGround.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelBackGround.Style.GradientAngle = 90
        Me.PanelBackGround.TabIndex = 0
        '
        'chkFilterFDate
        '
        Me.chkFilterFDate.Location = New System.Drawing.Point(393, 28)
        Me.chkFilterFDate.Name = "chkFilterFDate"
        Me.chkFilterFDate.Size = New System.Drawing.Size(74, 21)
        Me.chkFilterFDate.TabIndex = 40
        Me.chkFilterFDate.TabStop = False
        Me.chkFilterFDate.Text = "فیلتر تاریخ"
        '
        'AC_ucFarsiDateAccounting2
        '
        Me.AC_ucFarsiDateAccounting2.BackColor = System.Drawing.Color.Transparent
        Me.AC_ucFarsiDateAccounting2.Enabled = False
        Me.AC_ucFarsiDateAccounting2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.AC_ucFarsiDateAccounting2.Location = New System.Drawing.Point(300, 28)
        Me.AC_ucFarsiDateAccounting2.Name = "AC_ucFarsiDateAccounting2"
        Me.AC_ucFarsiDateAccounting2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.AC_ucFarsiDateAccounting2.Size = New System.Drawing.Size(87, 21)
        Me.AC_ucFarsiDateAccounting2.TabIndex = 39
        Me.AC_ucFarsiDateAccounting2.ucFarsiDate1 = Me.UcFarsiDate3
        Me.AC_ucFarsiDateAccounting2.ucFarsiDate2 = Me.UcFarsiDate4
        '
        'UcFarsiDate3
        '
        Me.UcFarsiDate3.BackColor = System.Drawing.Color.Transparent
        Me.UcFarsiDate3.ButtonEnabled = True
        Me.UcFarsiDate3.Enabled = False
        Me.UcFarsiDate3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.UcFarsiDate3.Location = New System.Drawing.Point(152, 28)
        Me.UcFarsiDate3.LostFocusAfterSelect = False
        Me.UcFarsiDate3.Name = "UcFarsiDate3"
        Me.UcFarsiDate3.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.UcFarsiDate3.Size = New System.Drawing.Size(92, 21)
        Me.UcFarsiDate3.TabIndex = 36
        Me.UcFarsiDate3.Value = "    /  /"
        '
        'UcFarsiDate4
        '
        Me.UcFarsiDate4.BackColor = System.Drawing.Color.Transparent
        Me.UcFarsiDate4.ButtonEnabled = True
        Me.UcFarsiDate4.Enabled = False
        Me.UcFarsiDate4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.UcFarsiDate4.Location = New System.Drawing.Point(4, 28)
        Me.UcFarsiDate4.LostFocusAfterSelect = False
        Me.UcFarsiDate4.Name = "UcFarsiDate4"
        Me.UcFarsiDate4.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.UcFarsiDate4.Size = New System.Drawing.Size(92, 21)
        Me.UcFarsiDate4.TabIndex = 38
        Me.UcFarsiDate4.Value = "    /  /"
        '
        'lblFarsiDate4
        '
        Me.lblFarsiDate4.Enabled = False
        Me.lblFarsiDate4.Location = New System.Drawing.Point(102, 28)
        Me.lblFarsiDate4.Name = "lblFarsiDate4"
        Me.lblFarsiDate4.Size = New System.Drawing.Size(44, 21)
        Me.lblFarsiDate4.TabIndex = 37
        Me.lblFarsiDate4.Text = "تا تاریخ"
        '
        'lblFarsiDate3
        '
        Me.lblFarsiDate3.Enabled = False
        Me.lblFarsiDate3.Location = New System.Drawing.Point(250, 28)
        Me.lblFarsiDate3.Name = "lblFarsiDate3"
        Me.lblFarsiDate3.Size = New System.Drawing.Size(44, 21)
        Me.lblFarsiDate3.TabIndex = 35
        Me.lblFarsiDate3.Text = "از تاریخ"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitContainer1.Location = New System.Drawing.Point(4, 55)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.Bar_A)
        Me.SplitContainer1.Panel1.Controls.Add(Me.GridEX1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ucWhere1_A)
        Me.SplitContainer1.Panel1.Controls.Add(Me.UcGridToolBar1_A)
        Me.SplitContainer1.Panel1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Bar_B)
        Me.SplitContainer1.Panel2.Controls.Add(Me.GridEX2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ucWhere1_B)
        Me.SplitContainer1.Panel2.Controls.Add(Me.UcGridToolBar1_B)
        Me.SplitContainer1.Panel2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.SplitContainer1.Size = New System.Drawing.Size(998, 494)
        Me.SplitContainer1.SplitterDistance = 495
        Me.SplitContainer1.TabIndex = 34
        '
        'Bar_A
        '
        Me.Bar_A.Dock = System.Windows.Forms.DockStyle.Top
        Me.Bar_A.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bar_A.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnSelectAll_A, Me.btnSelectForInsert_A, Me.btnSave_A, Me.btnCancel_A, Me.ProgressBarItem1})
        Me.Bar_A.Location = New System.Drawing.Point(0, 33)
        Me.Bar_A.Name = "Bar_A"
        Me.Bar_A.Size = New System.Drawing.Size(491, 33)
        Me.Bar_A.Stretch = True
        Me.Bar_A.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.Bar_A.TabIndex = 25
        Me.Bar_A.TabStop = False
        Me.Bar_A.Text = "Bar1"
        '
        'btnSelectAll_A
        '
        Me.btnSelectAll_A.Image = My.Resources.Resources.selection
        Me.btnSelectAll_A.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnSelectAll_A.ImagePaddingHorizontal = 8
        Me.btnSelectAll_A.Name = "btnSelectAll_A"
        Me.btnSelectAll_A.Text = "انتخاب همه رکوردها"
        Me.btnSelectAll_A.Tooltip = "انتخاب همه رکوردها"
        Me.btnSelectAll_A.Visible = False
        '
        'btnSelectForInsert_A
        '
        Me.btnSelectForInsert_A.Image = My.Resources.Resources.check1
        Me.btnSelectForInsert_A.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnSelectForInsert_A.ImagePaddingHorizontal = 8
        Me.btnSelectForInsert_A.Name = "btnSelectForInsert_A"
        Me.btnSelectForInsert_A.Text = "انتخاب جهت معادل یابی در بانک"
        Me.btnSelectForInsert_A.Tooltip = "انتخاب جهت معادل یابی در بانک"
        '
        'btnSave_A
        '
        Me.btnSave_A.Enabled = False
        Me.btnSave_A.Image = My.Resources.Resources.disk_blue1
        Me.btnSave_A.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnSave_A.ImagePaddingHorizontal = 8
        Me.btnSave_A.Name = "btnSave_A"
        Me.btnSave_A.Text = "ذخیره سازی عملیات معادل یابی"
        Me.btnSave_A.Tooltip = "ذخیره سازی عملیات معادل یابی"
        '
        'btnCancel_A
        '
        Me.btnCancel_A.Enabled = False
        Me.btnCancel_A.Image = My.Resources.Resources.delete3
        Me.btnCancel_A.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnCancel_A.ImagePaddingHorizontal = 8
        Me.btnCancel_A.Name = "btnCancel_A"
        Me.btnCancel_A.Text = "انصراف"
        Me.btnCancel_A.Tooltip = "انصراف"
        '
        'ProgressBarItem1
        '
        Me.ProgressBarItem1.ChunkGradientAngle = 0.0!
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
        Me.GridEX1.BuiltInTextsData = resources.GetString("GridEX1.BuiltInTextsData")
        Me.GridEX1.CellToolTip = Janus.Windows.GridEX.CellToolTip.Resize
        GridEX1_DesignTimeLayout.LayoutString = resources.GetString("GridEX1_DesignTimeLayout.LayoutString")
        Me.GridEX1.DesignTimeLayout = GridEX1_DesignTimeLayout
        Me.GridEX1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.GridEX1.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Dotted
        Me.GridEX1.GroupByBoxVisible = False
        Me.GridEX1.GroupMode = Janus.Windows.GridEX.GroupMode.Collapsed
        Me.GridEX1.GroupRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[True]
        Me.GridEX1.GroupTotals = Janus.Windows.GridEX.GroupTotals.Always
        Me.GridEX1.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.GridEX1.Location = New System.Drawing.Point(3, 97)
        Me.GridEX1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GridEX1.Name = "GridEX1"
        Me.GridEX1.RecordNavigator = True
        Me.GridEX1.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.RowIndex
        Me.GridEX1.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX1.Size = New System.Drawing.Size(485, 391)
        Me.GridEX1.TabIndex = 4
        Me.GridEX1.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.NextControl
        Me.GridEX1.TableHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX1.TotalRow = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX1.TotalRowFormatStyle.BackColor = System.Drawing.SystemColors.Info
        Me.GridEX1.TotalRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[True]
        Me.GridEX1.TotalRowPosition = Janus.Windows.GridEX.TotalRowPosition.BottomFixed
        Me.GridEX1.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'ucWhere1_A
        '
        Me.ucWhere1_A.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucWhere1_A.BackColor = System.Drawing.Color.Transparent
        Me.ucWhere1_A.btnSearch_Enabled = True
        Me.ucWhere1_A.DefaultSearchField = ""
        Me.ucWhere1_A.FieldNamesCommaSeprated = ""
        Me.ucWhere1_A.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucWhere1_A.GridEX_Source = Me.GridEX1
        Me.ucWhere1_A.Location = New System.Drawing.Point(2, 69)
        Me.ucWhere1_A.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ucWhere1_A.Name = "ucWhere1_A"
        Me.ucWhere1_A.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucWhere1_A.SearchAllFieldsSource = MelriRia.ucWhereBuilder.SearchAllFieldsMode.FromGridEX
        Me.ucWhere1_A.Size = New System.Drawing.Size(486, 26)
        Me.ucWhere1_A.TabIndex = 13
        '
        'UcGridToolBar1_A
        '
        Me.UcGridToolBar1_A.BackColor = System.Drawing.Color.Transparent
        Me.UcGridToolBar1_A.btnChart_Visible = True
        Me.UcGridToolBar1_A.btnChartImage = CType(resources.GetObject("UcGridToolBar1_A.btnChartImage"), System.Drawing.Image)
        Me.UcGridToolBar1_A.btnDelete_Visible = False
        Me.UcGridToolBar1_A.btnDeleteImage = CType(resources.GetObject("UcGridToolBar1_A.btnDeleteImage"), System.Drawing.Image)
        Me.UcGridToolBar1_A.btnEdit_Visible = False
        Me.UcGridToolBar1_A.btnEditImage = CType(resources.GetObject("UcGridToolBar1_A.btnEditImage"), System.Drawing.Image)
        Me.UcGridToolBar1_A.btnExit_Visible = True
        Me.UcGridToolBar1_A.btnExitImage = CType(resources.GetObject("UcGridToolBar1_A.btnExitImage"), System.Drawing.Image)
        Me.UcGridToolBar1_A.btnFastReports_Visible = True
        Me.UcGridToolBar1_A.btnFastReportsImage = CType(resources.GetObject("UcGridToolBar1_A.btnFastReportsImage"), System.Drawing.Image)
        Me.UcGridToolBar1_A.btnGridSettings_Visible = True
        Me.UcGridToolBar1_A.btnGridSettingsImage = CType(resources.GetObject("UcGridToolBar1_A.btnGridSettingsImage"), System.Drawing.Image)
        Me.UcGridToolBar1_A.btnNew_Visible = False
        Me.UcGridToolBar1_A.btnNewImage = CType(resources.GetObject("UcGridToolBar1_A.btnNewImage"), System.Drawing.Image)
        Me.UcGridToolBar1_A.btnPrintGrid_Visible = True
        Me.UcGridToolBar1_A.btnPrintGridImage = CType(resources.GetObject("UcGridToolBar1_A.btnPrintGridImage"), System.Drawing.Image)
        Me.UcGridToolBar1_A.btnSaveXls_Visible = True
        Me.UcGridToolBar1_A.btnSaveXLSImage = CType(resources.GetObject("UcGridToolBar1_A.btnSaveXLSImage"), System.Drawing.Image)
        Me.UcGridToolBar1_A.btnSearch_Visible = True
        Me.UcGridToolBar1_A.btnSearchImage = CType(resources.GetObject("UcGridToolBar1_A.btnSearchImage"), System.Drawing.Image)
        Me.UcGridToolBar1_A.btnView_Visible = True
        Me.UcGridToolBar1_A.btnViewImage = CType(resources.GetObject("UcGridToolBar1_A.btnViewImage"), System.Drawing.Image)
        Me.UcGridToolBar1_A.ConnectionString = Nothing
        Me.UcGridToolBar1_A.DataTableChart = Nothing
        Me.UcGridToolBar1_A.DataTableFastReport = Nothing
        Me.UcGridToolBar1_A.DataTableFastReportParams = Nothing
        Me.UcGridToolBar1_A.Dock = System.Windows.Forms.DockStyle.Top
        Me.UcGridToolBar1_A.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.UcGridToolBar1_A.Grid_EX = Me.GridEX1
        Me.UcGridToolBar1_A.Location = New System.Drawing.Point(0, 0)
        Me.UcGridToolBar1_A.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.UcGridToolBar1_A.Name = "UcGridToolBar1_A"
        Me.UcGridToolBar1_A.OwenerForm = Me
        Me.UcGridToolBar1_A.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.UcGridToolBar1_A.Size = New System.Drawing.Size(491, 33)
        Me.UcGridToolBar1_A.TabIndex = 12
        Me.UcGridToolBar1_A.UniqName = Nothing
        Me.UcGridToolBar1_A.UniqNameReport = Nothing
        '
        'Bar_B
        '
        Me.Bar_B.Dock = System.Windows.Forms.DockStyle.Top
        Me.Bar_B.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bar_B.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnSelectAll_B, Me.btnSelectForInsert_B, Me.btnSave_B, Me.btnCancel_B, Me.ProgressBarItem2})
        Me.Bar_B.Location = New System.Drawing.Point(0, 33)
        Me.Bar_B.Name = "Bar_B"
        Me.Bar_B.Size = New System.Drawing.Size(495, 33)
        Me.Bar_B.Stretch = True
        Me.Bar_B.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.Bar_B.TabIndex = 26
        Me.Bar_B.TabStop = False
        Me.Bar_B.Text = "Bar2"
        '
        'btnSelectAll_B
        '
        Me.btnSelectAll_B.Image = My.Resources.Resources.selection
        Me.btnSelectAll_B.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnSelectAll_B.ImagePaddingHorizontal = 8
        Me.btnSelectAll_B.Name = "btnSelectAll_B"
        Me.btnSelectAll_B.Text = "انتخاب همه رکوردها"
        Me.btnSelectAll_B.Tooltip = "انتخاب همه رکوردها"
        Me.btnSelectAll_B.Visible = False
        '
        'btnSelectForInsert_B
        '
        Me.btnSelectForInsert_B.Image = My.Resources.Resources.check1
        Me.btnSelectForInsert_B.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnSelectForInsert_B.ImagePaddingHorizontal = 8
        Me.btnSelectForInsert_B.Name = "btnSelectForInsert_B"
        Me.btnSelectForInsert_B.Text = "انتخاب جهت معادل یابی در خزانه"
        Me.btnSelectForInsert_B.Tooltip = "انتخاب جهت معادل یابی در خزانه"
        '
        'btnSave_B
        '
        Me.btnSave_B.Enabled = False
        Me.btnSave_B.Image = My.Resources.Resources.disk_blue1
        Me.btnSave_B.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnSave_B.ImagePaddingHorizontal = 8
        Me.btnSave_B.Name = "btnSave_B"
        Me.btnSave_B.Text = "ذخیره سازی عملیات معادل یابی"
        Me.btnSave_B.Tooltip = "ذخیره سازی عملیات معادل یابی"
        '
        'btnCancel_B
        '
        Me.btnCancel_B.Enabled = False
        Me.btnCancel_B.Image = My.Resources.Resources.delete3
        Me.btnCancel_B.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnCancel_B.ImagePaddingHorizontal = 8
        Me.btnCancel_B.Name = "btnCancel_B"
        Me.btnCancel_B.Text = "انصراف"
        Me.btnCancel_B.Tooltip = "انصراف"
        '
        'ProgressBarItem2
        '
        Me.ProgressBarItem2.ChunkGradientAngle = 0.0!
        Me.ProgressBarItem2.MenuVisibility = DevComponents.DotNetBar.eMenuVisibility.VisibleAlways
        Me.ProgressBarItem2.Name = "ProgressBarItem2"
        Me.ProgressBarItem2.RecentlyUsed = False
        Me.ProgressBarItem2.Visible = False
        Me.ProgressBarItem2.Width = 200
        '
        'GridEX2
        '
        Me.GridEX2.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridEX2.AllowRemoveColumns = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridEX2.BuiltInTextsData = resources.GetString("GridEX2.BuiltInTextsData")
        Me.GridEX2.CellToolTip = Janus.Windows.GridEX.CellToolTip.Resize
        GridEX2_DesignTimeLayout.LayoutString = resources.GetString("GridEX2_DesignTimeLayout.LayoutString")
        Me.GridEX2.DesignTimeLayout = GridEX2_DesignTimeLayout
        Me.GridEX2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.GridEX2.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Dotted
        Me.GridEX2.GroupByBoxVisible = False
        Me.GridEX2.GroupMode = Janus.Windows.GridEX.GroupMode.Collapsed
        Me.GridEX2.GroupRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[True]
        Me.GridEX2.GroupTotals = Janus.Windows.GridEX.GroupTotals.Always
        Me.GridEX2.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.GridEX2.Location = New System.Drawing.Point(3, 97)
        Me.GridEX2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GridEX2.Name = "GridEX2"
        Me.GridEX2.RecordNavigator = True
        Me.GridEX2.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.RowIndex
        Me.GridEX2.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX2.Size = New System.Drawing.Size(489, 391)
        Me.GridEX2.TabIndex = 19
        Me.GridEX2.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.NextControl
        Me.GridEX2.TableHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX2.TotalRow = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX2.TotalRowFormatStyle.BackColor = System.Drawing.SystemColors.Info
        Me.GridEX2.TotalRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[True]
        Me.GridEX2.TotalRowPosition = Janus.Windows.GridEX.TotalRowPosition.BottomFixed
        Me.GridEX2.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'ucWhere1_B
        '
        Me.ucWhere1_B.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucWhere1_B.BackColor = System.Drawing.Color.Transparent
        Me.ucWhere1_B.btnSearch_Enabled = True
        Me.ucWhere1_B.DefaultSearchField = ""
        Me.ucWhere1_B.FieldNamesCommaSeprated = ""
        Me.ucWhere1_B.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucWhere1_B.GridEX_Source = Me.GridEX2
        Me.ucWhere1_B.Location = New System.Drawing.Point(6, 69)
        Me.ucWhere1_B.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ucWhere1_B.Name = "ucWhere1_B"
        Me.ucWhere1_B.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucWhere1_B.SearchAllFieldsSource = MelriRia.ucWhereBuilder.SearchAllFieldsMode.FromGridEX
        Me.ucWhere1_B.Size = New System.Drawing.Size(486, 26)
        Me.ucWhere1_B.TabIndex = 17
        '
        'UcGridToolBar1_B
        '
        Me.UcGridToolBar1_B.BackColor = System.Drawing.Color.Transparent
        Me.UcGridToolBar1_B.btnChart_Visible = True
        Me.UcGridToolBar1_B.btnChartImage = CType(resources.GetObject("UcGridToolBar1_B.btnChartImage"), System.Drawing.Image)
        Me.UcGridToolBar1_B.btnDelete_Visible = False
        Me.UcGridToolBar1_B.btnDeleteImage = CType(resources.GetObject("UcGridToolBar1_B.btnDeleteImage"), System.Drawing.Image)
        Me.UcGridToolBar1_B.btnEdit_Visible = False
        Me.UcGridToolBar1_B.btnEditImage = CType(resources.GetObject("UcGridToolBar1_B.btnEditImage"), System.Drawing.Image)
        Me.UcGridToolBar1_B.btnExit_Visible = True
        Me.UcGridToolBar1_B.btnExitImage = CType(resources.GetObject("UcGridToolBar1_B.btnExitImage"), System.Drawing.Image)
        Me.UcGridToolBar1_B.btnFastReports_Visible = True
        Me.UcGridToolBar1_B.btnFastReportsImage = CType(resources.GetObject("UcGridToolBar1_B.btnFastReportsImage"), System.Drawing.Image)
        Me.UcGridToolBar1_B.btnGridSettings_Visible = True
        Me.UcGridToolBar1_B.btnGridSettingsImage = CType(resources.GetObject("UcGridToolBar1_B.btnGridSettingsImage"), System.Drawing.Image)
        Me.UcGridToolBar1_B.btnNew_Visible = False
        Me.UcGridToolBar1_B.btnNewImage = CType(resources.GetObject("UcGridToolBar1_B.btnNewImage"), System.Drawing.Image)
        Me.UcGridToolBar1_B.btnPrintGrid_Visible = True
        Me.UcGridToolBar1_B.btnPrintGridImage = CType(resources.GetObject("UcGridToolBar1_B.btnPrintGridImage"), System.Drawing.Image)
        Me.UcGridToolBar1_B.btnSaveXls_Visible = True
        Me.UcGridToolBar1_B.btnSaveXLSImage = CType(resources.GetObject("UcGridToolBar1_B.btnSaveXLSImage"), System.Drawing.Image)
        Me.UcGridToolBar1_B.btnSearch_Visible = True
        Me.UcGridToolBar1_B.btnSearchImage = CType(resources.GetObject("UcGridToolBar1_B.btnSearchImage"), System.Drawing.Image)
        Me.UcGridToolBar1_B.btnView_Visible = True
        Me.UcGridToolBar1_B.btnViewImage = CType(resources.GetObject("UcGridToolBar1_B.btnViewImage"), System.Drawing.Image)
        Me.UcGridToolBar1_B.ConnectionString = Nothing
        Me.UcGridToolBar1_B.DataTableChart = Nothing
        Me.UcGridToolBar1_B.DataTableFastReport = Nothing
        Me.UcGridToolBar1_B.DataTableFastReportParams = Nothing
        Me.UcGridToolBar1_B.Dock = System.Windows.Forms.DockStyle.Top
        Me.UcGridToolBar1_B.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.UcGridToolBar1_B.Grid_EX = Me.GridEX2
        Me.UcGridToolBar1_B.Location = New System.Drawing.Point(0, 0)
        Me.UcGridToolBar1_B.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.UcGridToolBar1_B.Name = "UcGridToolBar1_B"
        Me.UcGridToolBar1_B.OwenerForm = Me
        Me.UcGridToolBar1_B.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.UcGridToolBar1_B.Size = New System.Drawing.Size(495, 33)
        Me.UcGridToolBar1_B.TabIndex = 18
        Me.UcGridToolBar1_B.UniqName = Nothing
        Me.UcGridToolBar1_B.UniqNameReport = Nothing
        '
        'AC_ucFarsiDateAccounting1
        '
        Me.AC_ucFarsiDateAccounting1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AC_ucFarsiDateAccounting1.BackColor = System.Drawing.Color.Transparent
        Me.AC_ucFarsiDateAccounting1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.AC_ucFarsiDateAccounting1.Location = New System.Drawing.Point(915, 28)
        Me.AC_ucFarsiDateAccounting1.Name = "AC_ucFarsiDateAccounting1"
        Me.AC_ucFarsiDateAccounting1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.AC_ucFarsiDateAccounting1.Size = New System.Drawing.Size(87, 21)
        Me.AC_ucFarsiDateAccounting1.TabIndex = 33
        Me.AC_ucFarsiDateAccounting1.ucFarsiDate1 = Me.UcFarsiDate1
        Me.AC_ucFarsiDateAccounting1.ucFarsiDate2 = Me.UcFarsiDate2
        '
        'UcFarsiDate1
        '
        Me.UcFarsiDate1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcFarsiDate1.BackColor = System.Drawing.Color.Transparent
        Me.UcFarsiDate1.ButtonEnabled = True
        Me.UcFarsiDate1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.UcFarsiDate1.Location = New System.Drawing.Point(767, 28)
        Me.UcFarsiDate1.LostFocusAfterSelect = False
        Me.UcFarsiDate1.Name = "UcFarsiDate1"
        Me.UcFarsiDate1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.UcFarsiDate1.Size = New System.Drawing.Size(92, 21)
        Me.UcFarsiDate1.TabIndex = 30
        Me.UcFarsiDate1.Value = "    /  /"
        '
        'UcFarsiDate2
        '
        Me.UcFarsiDate2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcFarsiDate2.BackColor = System.Drawing.Color.Transparent
        Me.UcFarsiDate2.ButtonEnabled = True
        Me.UcFarsiDate2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.UcFarsiDate2.Location = New System.Drawing.Point(619, 28)
        Me.UcFarsiDate2.LostFocusAfterSelect = False
        Me.UcFarsiDate2.Name = "UcFarsiDate2"
        Me.UcFarsiDate2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.UcFarsiDate2.Size = New System.Drawing.Size(92, 21)
        Me.UcFarsiDate2.TabIndex = 32
        Me.UcFarsiDate2.Value = "    /  /"
        '
        'lblFDate2
        '
        Me.lblFDate2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFDate2.Location = New System.Drawing.Point(717, 28)
        Me.lblFDate2.Name = "lblFDate2"
        Me.lblFDate2.Size = New System.Drawing.Size(44, 21)
        Me.lblFDate2.TabIndex = 31
        Me.lblFDate2.Text = "تا تاریخ"
        '
        'lblFDate1
        '
        Me.lblFDate1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFDate1.Location = New System.Drawing.Point(865, 28)
        Me.lblFDate1.Name = "lblFDate1"
        Me.lblFDate1.Size = New System.Drawing.Size(44, 21)
        Me.lblFDate1.TabIndex = 29
        Me.lblFDate1.Text = "از تاریخ"
        '
        'lblucfTR_BankAccount
        '
        Me.lblucfTR_BankAccount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblucfTR_BankAccount.Location = New System.Drawing.Point(915, 4)
        Me.lblucfTR_BankAccount.Name = "lblucfTR_BankAccount"
        Me.lblucfTR_BankAccount.Size = New System.Drawing.Size(87, 21)
        Me.lblucfTR_BankAccount.TabIndex = 16
        Me.lblucfTR_BankAccount.Text = "حساب بانکی"
        '
        'ucfTR_BankAccount
        '
        Me.ucfTR_BankAccount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfTR_BankAccount.BackColor = System.Drawing.Color.Transparent
        Me.ucfTR_BankAccount.ButtonEnabled = True
        Me.ucfTR_BankAccount.ConnectionString = ""
        Me.ucfTR_BankAccount.FieldCode = "RowCode"
        Me.ucfTR_BankAccount.FieldCodeCaption = "شماره حساب"
        Me.ucfTR_BankAccount.FieldDesc = "RowName"
        Me.ucfTR_BankAccount.FieldDescCaption = "نام حساب"
        Me.ucfTR_BankAccount.FieldId = "RowID"
        Me.ucfTR_BankAccount.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfTR_BankAccount.ID = -1
        Me.ucfTR_BankAccount.Location = New System.Drawing.Point(516, 4)
        Me.ucfTR_BankAccount.LostFocusAfterSelect = True
        Me.ucfTR_BankAccount.Name = "ucfTR_BankAccount"
        Me.ucfTR_BankAccount.OrderByField = "RowID"
        Me.ucfTR_BankAccount.OrderByMode = MelriRia.ucFKSelector.OrderByClause.Asc
        Me.ucfTR_BankAccount.ReturnCode = ""
        Me.ucfTR_BankAccount.ReturnDesc = ""
        Me.ucfTR_BankAccount.ReturnId = -1
        Me.ucfTR_BankAccount.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfTR_BankAccount.Size = New System.Drawing.Size(393, 21)
        Me.ucfTR_BankAccount.TabIndex = 15
        Me.ucfTR_BankAccount.TableName = "TR_BankAccount"
        Me.ucfTR_BankAccount.TextCode = Nothing
        Me.ucfTR_BankAccount.txtCodeEnabled = True
        Me.ucfTR_BankAccount.WhereClause = ""
        '
        'ucWhere2_A
        '
        Me.ucWhere2_A.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucWhere2_A.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucWhere2_A.GridEX_Source = Me.GridEX1
        Me.ucWhere2_A.Location = New System.Drawing.Point(336, 126)
        Me.ucWhere2_A.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ucWhere2_A.Name = "ucWhere2_A"
        Me.ucWhere2_A.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucWhere2_A.Size = New System.Drawing.Size(661, 228)
        Me.ucWhere2_A.TabIndex = 14
        Me.ucWhere2_A.Visible = False
        '
        'ucWhere2_B
        '
        Me.ucWhere2_B.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucWhere2_B.GridEX_Source = Me.GridEX2
        Me.ucWhere2_B.Location = New System.Drawing.Point(9, 126)
        Me.ucWhere2_B.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ucWhere2_B.Name = "ucWhere2_B"
        Me.ucWhere2_B.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucWhere2_B.Size = New System.Drawing.Size(661, 228)
        Me.ucWhere2_B.TabIndex = 20
        Me.ucWhere2_B.Visible = False
        '
        'btnAccountTreeStructure
        '
        Me.btnAccountTreeStructure.Image = My.Resources.Resources.branch
        Me.btnAccountTreeStructure.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnAccountTreeStructure.ImagePaddingHorizontal = 8
        Me.btnAccountTreeStructure.Name = "btnAccountTreeStructure"
        Me.btnAccountTreeStructure.Text = "ساختار درختی حسابها"
        Me.btnAccountTreeStructure.Tooltip = "ساختار درختی حسابها"
        '
        'TR_FrmSelectBankBillContrast
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1006, 561)
        Me.Controls.Add(Me.PanelBackGround)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "TR_FrmSelectBankBillContrast"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "مغایرت بانک و خزانه"
        Me.PanelBackGround.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.Bar_A, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Bar_B, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridEX2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBackGround As DevComponents.DotNetBar.PanelEx
    Friend WithEvents GridEX1 As Janus.Windows.GridEX.GridEX
    Friend WithEvents ucWhere1_A As MelriRia.ucWhereBuilder
    Friend WithEvents UcGridToolBar1_A As MelriRia.ucGridToolBar
    Friend WithEvents ucWhere2_A As MelriRia.ucWhereBuilder2
    Friend WithEvents lblucfTR_BankAccount As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucfTR_BankAccount As MelriRia.ucFKSelector
    Friend WithEvents btnAccountTreeStructure As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ucWhere1_B As MelriRia.ucWhereBuilder
    Friend WithEvents GridEX2 As Janus.Windows.GridEX.GridEX
    Friend WithEvents UcGridToolBar1_B As MelriRia.ucGridToolBar
    Friend WithEvents ucWhere2_B As MelriRia.ucWhereBuilder2
    Friend WithEvents AC_ucFarsiDateAccounting1 As AC_ucFarsiDateAccounting
    Friend WithEvents UcFarsiDate1 As MelriRia.ucFarsiDate
    Friend WithEvents UcFarsiDate2 As MelriRia.ucFarsiDate
    Friend WithEvents lblFDate2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblFDate1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Bar_A As DevComponents.DotNetBar.Bar
    Friend WithEvents btnSelectAll_A As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ProgressBarItem1 As DevComponents.DotNetBar.ProgressBarItem
    Friend WithEvents Bar_B As DevComponents.DotNetBar.Bar
    Friend WithEvents btnSelectAll_B As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ProgressBarItem2 As DevComponents.DotNetBar.ProgressBarItem
    Friend WithEvents chkFilterFDate As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents AC_ucFarsiDateAccounting2 As AC_ucFarsiDateAccounting
    Friend WithEvents UcFarsiDate3 As MelriRia.ucFarsiDate
    Friend WithEvents UcFarsiDate4 As MelriRia.ucFarsiDate
    Friend WithEvents lblFarsiDate4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblFarsiDate3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnSelectForInsert_A As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnSelectForInsert_B As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnSave_A As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnSave_B As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnCancel_A As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnCancel_B As DevComponents.DotNetBar.ButtonItem
End Class
