<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AC_FrmSelectDocH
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AC_FrmSelectDocH))
        GridEX1_DesignTimeLayout = New Janus.Windows.GridEX.GridEXLayout
        Me.PanelBackGround = New DevComponents.DotNetBar.PanelEx
        Me.ucWhere2 = New MelriRia.ucWhereBuilder2
        Me.GridEX1 = New Janus.Windows.GridEX.GridEX
        Me.Bar1 = New DevComponents.DotNetBar.Bar
        Me.btnSelectAll = New DevComponents.DotNetBar.ButtonItem
        Me.btnGN_Appendix = New DevComponents.DotNetBar.ButtonItem
        Me.btnPrint = New DevComponents.DotNetBar.ButtonItem
        Me.btnViewDocH_LastLevel = New DevComponents.DotNetBar.ButtonItem
        Me.btnViewDocH_AccountKol = New DevComponents.DotNetBar.ButtonItem
        Me.btnViewDocH_LastLevelGrouped = New DevComponents.DotNetBar.ButtonItem
        Me.btnAddViaExcel = New DevComponents.DotNetBar.ButtonItem
        Me.btnAddViaExcel1 = New DevComponents.DotNetBar.ButtonItem
        Me.btnAddViaExcel2 = New DevComponents.DotNetBar.ButtonItem
        Me.btnAC_AcceptDocH = New DevComponents.DotNetBar.ButtonItem
        Me.btnAC_AcceptDocH_1 = New DevComponents.DotNetBar.ButtonItem
        Me.btnAC_AcceptDocH_2 = New DevComponents.DotNetBar.ButtonItem
        Me.btnFindingMissingDocNo = New DevComponents.DotNetBar.ButtonItem
        Me.btnMergeDocH = New DevComponents.DotNetBar.ButtonItem
        Me.btnRenumberDocNo = New DevComponents.DotNetBar.ButtonItem
        Me.PanelFilter = New DevComponents.DotNetBar.PanelEx
        Me.cboBalanceFilter = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.ComboItem1 = New DevComponents.Editors.ComboItem
        Me.ComboItem2 = New DevComponents.Editors.ComboItem
        Me.ComboItem3 = New DevComponents.Editors.ComboItem
        Me.AC_ucDocNumberAccounting1 = New AC_ucDocNumberAccounting
        Me.txtDocNo1 = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtDocNo2 = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.AC_ucFarsiDateAccounting1 = New AC_ucFarsiDateAccounting
        Me.UcFarsiDate1 = New MelriRia.ucFarsiDate
        Me.UcFarsiDate2 = New MelriRia.ucFarsiDate
        Me.PanelEx1 = New DevComponents.DotNetBar.PanelEx
        Me.optFDate = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.optDocNo = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.lblDocNo2 = New DevComponents.DotNetBar.LabelX
        Me.lblDocNo1 = New DevComponents.DotNetBar.LabelX
        Me.lblFDate2 = New DevComponents.DotNetBar.LabelX
        Me.lblFDate1 = New DevComponents.DotNetBar.LabelX
        Me.ucWhere1 = New MelriRia.ucWhereBuilder
        Me.UcGridToolBar1 = New MelriRia.ucGridToolBar
        Me.PanelBackGround.SuspendLayout()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Bar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelFilter.SuspendLayout()
        Me.PanelEx1.SuspendLayout()
        Me.SuspendLayout()
        'PanelBackGround
        Me.PanelBackGround.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackGround.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackGround.Controls.Add(Me.ucWhere2)
        Me.PanelBackGround.Controls.Add(Me.Bar1)
        Me.PanelBackGround.Controls.Add(Me.PanelFilter)
        Me.PanelBackGround.Controls.Add(Me.ucWhere1)
        Me.PanelBackGround.Controls.Add(Me.UcGridToolBar1)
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
        'ucWhere2
        Me.ucWhere2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucWhere2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucWhere2.GridEX_Source = Me.GridEX1
        Me.ucWhere2.Location = New System.Drawing.Point(119, 125)
        Me.ucWhere2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ucWhere2.Name = "ucWhere2"
        Me.ucWhere2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucWhere2.Size = New System.Drawing.Size(661, 228)
        Me.ucWhere2.TabIndex = 14
        Me.ucWhere2.Visible = False
        'GridEX1
        Me.GridEX1.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX1.AllowRemoveColumns = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridEX1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridEX1.BuiltInTextsData = resources.GetString("GridEX1.BuiltInTextsData")
        Me.GridEX1.CellToolTip = Janus.Windows.GridEX.CellToolTip.Extended
        GridEX1_DesignTimeLayout.LayoutString = resources.GetString("GridEX1_DesignTimeLayout.LayoutString")
        Me.GridEX1.DesignTimeLayout = GridEX1_DesignTimeLayout
        Me.GridEX1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.GridEX1.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Solid
        Me.GridEX1.GroupByBoxVisible = False
        Me.GridEX1.GroupMode = Janus.Windows.GridEX.GroupMode.Collapsed
        Me.GridEX1.GroupRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[True]
        Me.GridEX1.GroupTotals = Janus.Windows.GridEX.GroupTotals.ColumnTotalsOnly
        Me.GridEX1.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.GridEX1.Location = New System.Drawing.Point(4, 153)
        Me.GridEX1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GridEX1.Name = "GridEX1"
        Me.GridEX1.RecordNavigator = True
        Me.GridEX1.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.Position
        Me.GridEX1.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridEX1.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
        Me.GridEX1.Size = New System.Drawing.Size(776, 407)
        Me.GridEX1.TabIndex = 1
        Me.GridEX1.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.ControlNavigation
        Me.GridEX1.TotalRow = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridEX1.TotalRowFormatStyle.BackColor = System.Drawing.SystemColors.Info
        Me.GridEX1.TotalRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[True]
        Me.GridEX1.TotalRowPosition = Janus.Windows.GridEX.TotalRowPosition.BottomFixed
        Me.GridEX1.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        'Bar1
        Me.Bar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Bar1.DockSide = DevComponents.DotNetBar.eDockSide.Top
        Me.Bar1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bar1.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnSelectAll, Me.btnGN_Appendix, Me.btnPrint, Me.btnViewDocH_LastLevel, Me.btnViewDocH_AccountKol, Me.btnViewDocH_LastLevelGrouped, Me.btnAddViaExcel, Me.btnAC_AcceptDocH, Me.btnFindingMissingDocNo, Me.btnMergeDocH, Me.btnRenumberDocNo})
        Me.Bar1.Location = New System.Drawing.Point(0, 33)
        Me.Bar1.Name = "Bar1"
        Me.Bar1.Size = New System.Drawing.Size(784, 33)
        Me.Bar1.Stretch = True
        Me.Bar1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.Bar1.TabIndex = 21
        Me.Bar1.TabStop = False
        Me.Bar1.Text = "Bar1"
        'btnSelectAll
        Me.btnSelectAll.Image = Global.ERP_WinFormApp.My.Resources.Resources.selection
        Me.btnSelectAll.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnSelectAll.ImagePaddingHorizontal = 8
        Me.btnSelectAll.Name = "btnSelectAll"
        Me.btnSelectAll.Text = "انتخاب همه رکوردها"
        Me.btnSelectAll.Tooltip = "انتخاب همه رکوردها"
        'btnGN_Appendix
        Me.btnGN_Appendix.Image = Global.ERP_WinFormApp.My.Resources.Resources.paperclip
        Me.btnGN_Appendix.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnGN_Appendix.ImagePaddingHorizontal = 8
        Me.btnGN_Appendix.Name = "btnGN_Appendix"
        Me.btnGN_Appendix.Text = "مشاهده ضمائم"
        Me.btnGN_Appendix.Tooltip = "مشاهده ضمائم"
        'btnPrint
        Me.btnPrint.Image = Global.ERP_WinFormApp.My.Resources.Resources.printer2
        Me.btnPrint.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnPrint.ImagePaddingHorizontal = 8
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Text = "چاپ سند انتخاب شده"
        Me.btnPrint.Tooltip = "چاپ سند انتخاب شده"
        'btnViewDocH_LastLevel
        Me.btnViewDocH_LastLevel.Image = Global.ERP_WinFormApp.My.Resources.Resources.view_24
        Me.btnViewDocH_LastLevel.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnViewDocH_LastLevel.ImagePaddingHorizontal = 8
        Me.btnViewDocH_LastLevel.Name = "btnViewDocH_LastLevel"
        Me.btnViewDocH_LastLevel.Text = "مشاهده سند - سطح آخر حسابها"
        Me.btnViewDocH_LastLevel.Tooltip = "مشاهده سند - سطح آخر حسابها"
        'btnViewDocH_AccountKol
        Me.btnViewDocH_AccountKol.Image = Global.ERP_WinFormApp.My.Resources.Resources.view_24
        Me.btnViewDocH_AccountKol.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnViewDocH_AccountKol.ImagePaddingHorizontal = 8
        Me.btnViewDocH_AccountKol.Name = "btnViewDocH_AccountKol"
        Me.btnViewDocH_AccountKol.Text = "مشاهده سند - سطح حسابهای کل"
        Me.btnViewDocH_AccountKol.Tooltip = "مشاهده سند - سطح حسابهای کل"
        'btnViewDocH_LastLevelGrouped
        Me.btnViewDocH_LastLevelGrouped.Image = Global.ERP_WinFormApp.My.Resources.Resources.view_24
        Me.btnViewDocH_LastLevelGrouped.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnViewDocH_LastLevelGrouped.ImagePaddingHorizontal = 8
        Me.btnViewDocH_LastLevelGrouped.Name = "btnViewDocH_LastLevelGrouped"
        Me.btnViewDocH_LastLevelGrouped.Text = "مشاهده سند - خلاصه سند حسابداری"
        Me.btnViewDocH_LastLevelGrouped.Tooltip = "مشاهده سند - خلاصه سند حسابداری"
        'btnAddViaExcel
        Me.btnAddViaExcel.Image = Global.ERP_WinFormApp.My.Resources.Resources.add
        Me.btnAddViaExcel.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnAddViaExcel.ImagePaddingHorizontal = 8
        Me.btnAddViaExcel.Name = "btnAddViaExcel"
        Me.btnAddViaExcel.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnAddViaExcel1, Me.btnAddViaExcel2})
        Me.btnAddViaExcel.Text = "انتقال اطلاعات از فایل اکسل"
        Me.btnAddViaExcel.Tooltip = "انتقال اطلاعات از فایل اکسل"
        'btnAddViaExcel1
        Me.btnAddViaExcel1.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnAddViaExcel1.ImagePaddingHorizontal = 8
        Me.btnAddViaExcel1.Name = "btnAddViaExcel1"
        Me.btnAddViaExcel1.Text = "انتقال اطلاعات اسناد سایر سیستمها از طریق فایل اکسل"
        'btnAddViaExcel2
        Me.btnAddViaExcel2.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnAddViaExcel2.ImagePaddingHorizontal = 8
        Me.btnAddViaExcel2.Name = "btnAddViaExcel2"
        Me.btnAddViaExcel2.Text = "انتقال اطلاعات آرتیکلهای اسناد سایر سیستمها از طریق فایل اکسل"
        'btnAC_AcceptDocH
        Me.btnAC_AcceptDocH.Image = Global.ERP_WinFormApp.My.Resources.Resources.rubberstamp
        Me.btnAC_AcceptDocH.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnAC_AcceptDocH.ImagePaddingHorizontal = 8
        Me.btnAC_AcceptDocH.Name = "btnAC_AcceptDocH"
        Me.btnAC_AcceptDocH.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnAC_AcceptDocH_1, Me.btnAC_AcceptDocH_2})
        Me.btnAC_AcceptDocH.Text = "تایید یا رد تایید سند"
        Me.btnAC_AcceptDocH.Tooltip = "تایید یا رد تایید سند"
        'btnAC_AcceptDocH_1
        Me.btnAC_AcceptDocH_1.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnAC_AcceptDocH_1.ImagePaddingHorizontal = 8
        Me.btnAC_AcceptDocH_1.Name = "btnAC_AcceptDocH_1"
        Me.btnAC_AcceptDocH_1.Text = "تایید سند حسابداری"
        'btnAC_AcceptDocH_2
        Me.btnAC_AcceptDocH_2.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnAC_AcceptDocH_2.ImagePaddingHorizontal = 8
        Me.btnAC_AcceptDocH_2.Name = "btnAC_AcceptDocH_2"
        Me.btnAC_AcceptDocH_2.Text = "رد تایید سند حسابداری"
        'btnFindingMissingDocNo
        Me.btnFindingMissingDocNo.Image = Global.ERP_WinFormApp.My.Resources.Resources.flashlight1
        Me.btnFindingMissingDocNo.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnFindingMissingDocNo.ImagePaddingHorizontal = 8
        Me.btnFindingMissingDocNo.Name = "btnFindingMissingDocNo"
        Me.btnFindingMissingDocNo.Text = "شماره سندهای از قلم افتاده"
        Me.btnFindingMissingDocNo.Tooltip = "شماره سندهای از قلم افتاده"
        'btnMergeDocH
        Me.btnMergeDocH.Image = Global.ERP_WinFormApp.My.Resources.Resources.link
        Me.btnMergeDocH.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnMergeDocH.ImagePaddingHorizontal = 8
        Me.btnMergeDocH.Name = "btnMergeDocH"
        Me.btnMergeDocH.Text = "یکی کردن اسناد انتخاب شده"
        Me.btnMergeDocH.Tooltip = "یکی کردن اسناد انتخاب شده"
        'btnRenumberDocNo
        Me.btnRenumberDocNo.Image = Global.ERP_WinFormApp.My.Resources.Resources.sort_ascending
        Me.btnRenumberDocNo.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnRenumberDocNo.ImagePaddingHorizontal = 8
        Me.btnRenumberDocNo.Name = "btnRenumberDocNo"
        Me.btnRenumberDocNo.Text = "مرتب سازی شماره کلیه اسناد بر اساس تاریخ"
        Me.btnRenumberDocNo.Tooltip = "مرتب سازی شماره کلیه اسناد بر اساس تاریخ"
        'PanelFilter
        Me.PanelFilter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelFilter.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelFilter.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelFilter.Controls.Add(Me.cboBalanceFilter)
        Me.PanelFilter.Controls.Add(Me.AC_ucDocNumberAccounting1)
        Me.PanelFilter.Controls.Add(Me.AC_ucFarsiDateAccounting1)
        Me.PanelFilter.Controls.Add(Me.PanelEx1)
        Me.PanelFilter.Controls.Add(Me.txtDocNo2)
        Me.PanelFilter.Controls.Add(Me.txtDocNo1)
        Me.PanelFilter.Controls.Add(Me.lblDocNo2)
        Me.PanelFilter.Controls.Add(Me.lblDocNo1)
        Me.PanelFilter.Controls.Add(Me.UcFarsiDate2)
        Me.PanelFilter.Controls.Add(Me.lblFDate2)
        Me.PanelFilter.Controls.Add(Me.lblFDate1)
        Me.PanelFilter.Controls.Add(Me.UcFarsiDate1)
        Me.PanelFilter.Location = New System.Drawing.Point(4, 68)
        Me.PanelFilter.Name = "PanelFilter"
        Me.PanelFilter.Size = New System.Drawing.Size(776, 55)
        Me.PanelFilter.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelFilter.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelFilter.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelFilter.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelFilter.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelFilter.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelFilter.Style.GradientAngle = 90
        Me.PanelFilter.TabIndex = 0
        'cboBalanceFilter
        Me.cboBalanceFilter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboBalanceFilter.DisplayMember = "Text"
        Me.cboBalanceFilter.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboBalanceFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBalanceFilter.ItemHeight = 15
        Me.cboBalanceFilter.Items.AddRange(New Object() {Me.ComboItem1, Me.ComboItem2, Me.ComboItem3})
        Me.cboBalanceFilter.Location = New System.Drawing.Point(197, 6)
        Me.cboBalanceFilter.Name = "cboBalanceFilter"
        Me.cboBalanceFilter.Size = New System.Drawing.Size(115, 21)
        Me.cboBalanceFilter.TabIndex = 48
        'ComboItem1
        Me.ComboItem1.Text = "همه اسناد"
        'ComboItem2
        Me.ComboItem2.Text = "اسناد تراز"
        'ComboItem3
        Me.ComboItem3.Text = "اسناد ناتراز"
        'AC_ucDocNumberAccounting1
        Me.AC_ucDocNumberAccounting1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AC_ucDocNumberAccounting1.BackColor = System.Drawing.Color.Transparent
        Me.AC_ucDocNumberAccounting1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.AC_ucDocNumberAccounting1.Location = New System.Drawing.Point(615, 30)
        Me.AC_ucDocNumberAccounting1.Name = "AC_ucDocNumberAccounting1"
        Me.AC_ucDocNumberAccounting1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.AC_ucDocNumberAccounting1.Size = New System.Drawing.Size(87, 23)
        Me.AC_ucDocNumberAccounting1.TabIndex = 10
        Me.AC_ucDocNumberAccounting1.txtDocNumber1 = Me.txtDocNo1
        Me.AC_ucDocNumberAccounting1.txtDocNumber2 = Me.txtDocNo2
        'txtDocNo1
        Me.txtDocNo1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDocNo1.Border.Class = "TextBoxBorder"
        Me.txtDocNo1.FocusHighlightEnabled = True
        Me.txtDocNo1.Location = New System.Drawing.Point(466, 29)
        Me.txtDocNo1.Name = "txtDocNo1"
        Me.txtDocNo1.Size = New System.Drawing.Size(92, 21)
        Me.txtDocNo1.TabIndex = 6
        'txtDocNo2
        Me.txtDocNo2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDocNo2.Border.Class = "TextBoxBorder"
        Me.txtDocNo2.FocusHighlightEnabled = True
        Me.txtDocNo2.Location = New System.Drawing.Point(318, 29)
        Me.txtDocNo2.Name = "txtDocNo2"
        Me.txtDocNo2.Size = New System.Drawing.Size(92, 21)
        Me.txtDocNo2.TabIndex = 8
        'AC_ucFarsiDateAccounting1
        Me.AC_ucFarsiDateAccounting1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AC_ucFarsiDateAccounting1.BackColor = System.Drawing.Color.Transparent
        Me.AC_ucFarsiDateAccounting1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.AC_ucFarsiDateAccounting1.Location = New System.Drawing.Point(615, 6)
        Me.AC_ucFarsiDateAccounting1.Name = "AC_ucFarsiDateAccounting1"
        Me.AC_ucFarsiDateAccounting1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.AC_ucFarsiDateAccounting1.Size = New System.Drawing.Size(87, 21)
        Me.AC_ucFarsiDateAccounting1.TabIndex = 9
        Me.AC_ucFarsiDateAccounting1.ucFarsiDate1 = Me.UcFarsiDate1
        Me.AC_ucFarsiDateAccounting1.ucFarsiDate2 = Me.UcFarsiDate2
        'UcFarsiDate1
        Me.UcFarsiDate1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcFarsiDate1.BackColor = System.Drawing.Color.Transparent
        Me.UcFarsiDate1.ButtonEnabled = True
        Me.UcFarsiDate1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.UcFarsiDate1.Location = New System.Drawing.Point(466, 6)
        Me.UcFarsiDate1.LostFocusAfterSelect = False
        Me.UcFarsiDate1.Name = "UcFarsiDate1"
        Me.UcFarsiDate1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.UcFarsiDate1.Size = New System.Drawing.Size(92, 21)
        Me.UcFarsiDate1.TabIndex = 2
        Me.UcFarsiDate1.Value = "    /  /"
        'UcFarsiDate2
        Me.UcFarsiDate2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcFarsiDate2.BackColor = System.Drawing.Color.Transparent
        Me.UcFarsiDate2.ButtonEnabled = True
        Me.UcFarsiDate2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.UcFarsiDate2.Location = New System.Drawing.Point(318, 6)
        Me.UcFarsiDate2.LostFocusAfterSelect = False
        Me.UcFarsiDate2.Name = "UcFarsiDate2"
        Me.UcFarsiDate2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.UcFarsiDate2.Size = New System.Drawing.Size(92, 21)
        Me.UcFarsiDate2.TabIndex = 4
        Me.UcFarsiDate2.Value = "    /  /"
        'PanelEx1
        Me.PanelEx1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelEx1.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelEx1.Controls.Add(Me.optFDate)
        Me.PanelEx1.Controls.Add(Me.optDocNo)
        Me.PanelEx1.Location = New System.Drawing.Point(705, 2)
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
        'optFDate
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
        'optDocNo
        Me.optDocNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.optDocNo.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton
        Me.optDocNo.Location = New System.Drawing.Point(14, 27)
        Me.optDocNo.Name = "optDocNo"
        Me.optDocNo.Size = New System.Drawing.Size(51, 21)
        Me.optDocNo.TabIndex = 1
        Me.optDocNo.TabStop = False
        Me.optDocNo.Text = "شماره"
        'lblDocNo2
        Me.lblDocNo2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDocNo2.Location = New System.Drawing.Point(416, 29)
        Me.lblDocNo2.Name = "lblDocNo2"
        Me.lblDocNo2.Size = New System.Drawing.Size(44, 21)
        Me.lblDocNo2.TabIndex = 7
        Me.lblDocNo2.Text = "تا شماره"
        'lblDocNo1
        Me.lblDocNo1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDocNo1.Location = New System.Drawing.Point(564, 29)
        Me.lblDocNo1.Name = "lblDocNo1"
        Me.lblDocNo1.Size = New System.Drawing.Size(44, 21)
        Me.lblDocNo1.TabIndex = 5
        Me.lblDocNo1.Text = "از شماره"
        'lblFDate2
        Me.lblFDate2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFDate2.Location = New System.Drawing.Point(416, 6)
        Me.lblFDate2.Name = "lblFDate2"
        Me.lblFDate2.Size = New System.Drawing.Size(44, 21)
        Me.lblFDate2.TabIndex = 3
        Me.lblFDate2.Text = "تا تاریخ"
        'lblFDate1
        Me.lblFDate1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFDate1.Location = New System.Drawing.Point(564, 6)
        Me.lblFDate1.Name = "lblFDate1"
        Me.lblFDate1.Size = New System.Drawing.Size(44, 21)
        Me.lblFDate1.TabIndex = 1
        Me.lblFDate1.Text = "از تاریخ"
        'ucWhere1
        Me.ucWhere1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucWhere1.BackColor = System.Drawing.Color.Transparent
        Me.ucWhere1.btnSearch_Enabled = True
        Me.ucWhere1.DefaultSearchField = ""
        Me.ucWhere1.FieldNamesCommaSeprated = ""
        Me.ucWhere1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucWhere1.GridEX_Source = Me.GridEX1
        Me.ucWhere1.Location = New System.Drawing.Point(260, 125)
        Me.ucWhere1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ucWhere1.Name = "ucWhere1"
        Me.ucWhere1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucWhere1.SearchAllFieldsSource = MelriRia.ucWhereBuilder.SearchAllFieldsMode.FromGridEX
        Me.ucWhere1.Size = New System.Drawing.Size(520, 26)
        Me.ucWhere1.TabIndex = 13
        'UcGridToolBar1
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
        Me.UcGridToolBar1.btnNew_Visible = False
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
        'AC_FrmSelectDocH
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 564)
        Me.Controls.Add(Me.PanelBackGround)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "AC_FrmSelectDocH"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "اسناد حسابداری"
        Me.PanelBackGround.ResumeLayout(False)
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Bar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelFilter.ResumeLayout(False)
        Me.PanelEx1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
