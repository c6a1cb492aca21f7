<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BN_FrmSelectLoanRequestH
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BN_FrmSelectLoanRequestH))
        Dim GridEX1_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim GridEX2_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Me.PanelBackGround = New DevComponents.DotNetBar.PanelEx()
        Me.ucfBN_Fix_LoanRequestTo = New MelriRia.ucFKSelector2()
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX()
        Me.ucfBN_Fix_LoanRequestDType = New MelriRia.ucFKSelector2()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.GridEX1 = New Janus.Windows.GridEX.GridEX()
        Me.btnView_D = New DevComponents.DotNetBar.ButtonX()
        Me.btnEdit_D = New DevComponents.DotNetBar.ButtonX()
        Me.btnCancelLastOperation = New DevComponents.DotNetBar.ButtonX()
        Me.GridEX2 = New Janus.Windows.GridEX.GridEX()
        Me.Bar1 = New DevComponents.DotNetBar.Bar()
        Me.btnSelectAll = New DevComponents.DotNetBar.ButtonItem()
        Me.btnCalcAllocatedLoan = New DevComponents.DotNetBar.ButtonItem()
        Me.btnDaftarMoein = New DevComponents.DotNetBar.ButtonItem()
        Me.btnAcceptRequest = New DevComponents.DotNetBar.ButtonItem()
        Me.ProgressBarItem1 = New DevComponents.DotNetBar.ProgressBarItem()
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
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
        Me.PanelBackGround.Controls.Add(Me.ucfBN_Fix_LoanRequestTo)
        Me.PanelBackGround.Controls.Add(Me.LabelX2)
        Me.PanelBackGround.Controls.Add(Me.ucfBN_Fix_LoanRequestDType)
        Me.PanelBackGround.Controls.Add(Me.SplitContainer1)
        Me.PanelBackGround.Controls.Add(Me.Bar1)
        Me.PanelBackGround.Controls.Add(Me.LabelX1)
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
        'ucfBN_Fix_LoanRequestTo
        '
        Me.ucfBN_Fix_LoanRequestTo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfBN_Fix_LoanRequestTo.BackColor = System.Drawing.Color.Transparent
        Me.ucfBN_Fix_LoanRequestTo.ButtonEnabled = True
        Me.ucfBN_Fix_LoanRequestTo.ConnectionString = ""
        Me.ucfBN_Fix_LoanRequestTo.CurrentLanguage = MelriRia.Enums.Language.Persian
        Me.ucfBN_Fix_LoanRequestTo.FieldDesc = "Caption"
        Me.ucfBN_Fix_LoanRequestTo.FieldDescCaption = "محل ارجاع"
        Me.ucfBN_Fix_LoanRequestTo.FieldId = "RowID"
        Me.ucfBN_Fix_LoanRequestTo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfBN_Fix_LoanRequestTo.ID = -1.0R
        Me.ucfBN_Fix_LoanRequestTo.Location = New System.Drawing.Point(165, 70)
        Me.ucfBN_Fix_LoanRequestTo.LostFocusAfterSelect = True
        Me.ucfBN_Fix_LoanRequestTo.Name = "ucfBN_Fix_LoanRequestTo"
        Me.ucfBN_Fix_LoanRequestTo.OrderByField = "RowID"
        Me.ucfBN_Fix_LoanRequestTo.OrderByMode = MelriRia.ucFKSelector2.OrderByClause.Asc
        Me.ucfBN_Fix_LoanRequestTo.ReturnDesc = ""
        Me.ucfBN_Fix_LoanRequestTo.ReturnId = -1.0R
        Me.ucfBN_Fix_LoanRequestTo.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfBN_Fix_LoanRequestTo.Size = New System.Drawing.Size(188, 21)
        Me.ucfBN_Fix_LoanRequestTo.TabIndex = 35
        Me.ucfBN_Fix_LoanRequestTo.TableName = "BN_Fix_LoanRequestTo"
        Me.ucfBN_Fix_LoanRequestTo.WhereClause = ""
        '
        'LabelX2
        '
        Me.LabelX2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX2.Location = New System.Drawing.Point(359, 70)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(100, 21)
        Me.LabelX2.TabIndex = 34
        Me.LabelX2.Text = "محل ارجاع درخواست"
        '
        'ucfBN_Fix_LoanRequestDType
        '
        Me.ucfBN_Fix_LoanRequestDType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfBN_Fix_LoanRequestDType.BackColor = System.Drawing.Color.Transparent
        Me.ucfBN_Fix_LoanRequestDType.ButtonEnabled = True
        Me.ucfBN_Fix_LoanRequestDType.ConnectionString = ""
        Me.ucfBN_Fix_LoanRequestDType.CurrentLanguage = MelriRia.Enums.Language.Persian
        Me.ucfBN_Fix_LoanRequestDType.FieldDesc = "Caption"
        Me.ucfBN_Fix_LoanRequestDType.FieldDescCaption = "نوع درخواست"
        Me.ucfBN_Fix_LoanRequestDType.FieldId = "RowID"
        Me.ucfBN_Fix_LoanRequestDType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfBN_Fix_LoanRequestDType.ID = -1.0R
        Me.ucfBN_Fix_LoanRequestDType.Location = New System.Drawing.Point(465, 70)
        Me.ucfBN_Fix_LoanRequestDType.LostFocusAfterSelect = True
        Me.ucfBN_Fix_LoanRequestDType.Name = "ucfBN_Fix_LoanRequestDType"
        Me.ucfBN_Fix_LoanRequestDType.OrderByField = "RowID"
        Me.ucfBN_Fix_LoanRequestDType.OrderByMode = MelriRia.ucFKSelector2.OrderByClause.Asc
        Me.ucfBN_Fix_LoanRequestDType.ReturnDesc = ""
        Me.ucfBN_Fix_LoanRequestDType.ReturnId = -1.0R
        Me.ucfBN_Fix_LoanRequestDType.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfBN_Fix_LoanRequestDType.Size = New System.Drawing.Size(232, 21)
        Me.ucfBN_Fix_LoanRequestDType.TabIndex = 33
        Me.ucfBN_Fix_LoanRequestDType.TableName = "BN_Fix_LoanRequestDType"
        Me.ucfBN_Fix_LoanRequestDType.WhereClause = ""
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 123)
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
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnView_D)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnEdit_D)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnCancelLastOperation)
        Me.SplitContainer1.Panel2.Controls.Add(Me.GridEX2)
        Me.SplitContainer1.Panel2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.SplitContainer1.Size = New System.Drawing.Size(777, 437)
        Me.SplitContainer1.SplitterDistance = 303
        Me.SplitContainer1.TabIndex = 32
        '
        'GridEX1
        '
        Me.GridEX1.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridEX1.AllowRemoveColumns = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX1.BuiltInTextsData = resources.GetString("GridEX1.BuiltInTextsData")
        Me.GridEX1.CellToolTip = Janus.Windows.GridEX.CellToolTip.ShowErrorsOnly
        GridEX1_DesignTimeLayout.LayoutString = resources.GetString("GridEX1_DesignTimeLayout.LayoutString")
        Me.GridEX1.DesignTimeLayout = GridEX1_DesignTimeLayout
        Me.GridEX1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridEX1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.GridEX1.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Dot
        Me.GridEX1.GroupByBoxVisible = False
        Me.GridEX1.GroupMode = Janus.Windows.GridEX.GroupMode.Disabled
        Me.GridEX1.GroupRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[True]
        Me.GridEX1.GroupTotals = Janus.Windows.GridEX.GroupTotals.Always
        Me.GridEX1.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.GridEX1.Location = New System.Drawing.Point(0, 0)
        Me.GridEX1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GridEX1.Name = "GridEX1"
        Me.GridEX1.RecordNavigator = True
        Me.GridEX1.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.Position
        Me.GridEX1.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX1.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
        Me.GridEX1.Size = New System.Drawing.Size(773, 299)
        Me.GridEX1.TabIndex = 4
        Me.GridEX1.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.ControlNavigation
        Me.GridEX1.TotalRow = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX1.TotalRowFormatStyle.BackColor = System.Drawing.SystemColors.Info
        Me.GridEX1.TotalRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[True]
        Me.GridEX1.TotalRowPosition = Janus.Windows.GridEX.TotalRowPosition.BottomFixed
        Me.GridEX1.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'btnView_D
        '
        Me.btnView_D.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnView_D.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnView_D.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnView_D.Image = My.Resources.Resources.view_24
        Me.btnView_D.Location = New System.Drawing.Point(460, 3)
        Me.btnView_D.Name = "btnView_D"
        Me.btnView_D.Size = New System.Drawing.Size(35, 27)
        Me.btnView_D.TabIndex = 36
        Me.btnView_D.Tooltip = "مشاهده"
        Me.btnView_D.Visible = False
        '
        'btnEdit_D
        '
        Me.btnEdit_D.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnEdit_D.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEdit_D.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnEdit_D.Image = My.Resources.Resources.Edit_24
        Me.btnEdit_D.Location = New System.Drawing.Point(423, 3)
        Me.btnEdit_D.Name = "btnEdit_D"
        Me.btnEdit_D.Size = New System.Drawing.Size(35, 27)
        Me.btnEdit_D.TabIndex = 35
        Me.btnEdit_D.Tooltip = "ویرایش"
        Me.btnEdit_D.Visible = False
        '
        'btnCancelLastOperation
        '
        Me.btnCancelLastOperation.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnCancelLastOperation.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancelLastOperation.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnCancelLastOperation.Image = My.Resources.Resources.undo
        Me.btnCancelLastOperation.Location = New System.Drawing.Point(289, 3)
        Me.btnCancelLastOperation.Name = "btnCancelLastOperation"
        Me.btnCancelLastOperation.Size = New System.Drawing.Size(132, 27)
        Me.btnCancelLastOperation.TabIndex = 32
        Me.btnCancelLastOperation.Text = "لغو آخرین عملیات چک"
        Me.btnCancelLastOperation.Visible = False
        '
        'GridEX2
        '
        Me.GridEX2.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridEX2.AllowRemoveColumns = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridEX2.BuiltInTextsData = resources.GetString("GridEX2.BuiltInTextsData")
        Me.GridEX2.CellToolTip = Janus.Windows.GridEX.CellToolTip.ShowErrorsOnly
        GridEX2_DesignTimeLayout.LayoutString = resources.GetString("GridEX2_DesignTimeLayout.LayoutString")
        Me.GridEX2.DesignTimeLayout = GridEX2_DesignTimeLayout
        Me.GridEX2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.GridEX2.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Dot
        Me.GridEX2.GroupByBoxVisible = False
        Me.GridEX2.GroupMode = Janus.Windows.GridEX.GroupMode.Disabled
        Me.GridEX2.GroupTotals = Janus.Windows.GridEX.GroupTotals.Always
        Me.GridEX2.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.GridEX2.Location = New System.Drawing.Point(3, 31)
        Me.GridEX2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GridEX2.Name = "GridEX2"
        Me.GridEX2.RecordNavigator = True
        Me.GridEX2.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.Position
        Me.GridEX2.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX2.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
        Me.GridEX2.Size = New System.Drawing.Size(770, 93)
        Me.GridEX2.TabIndex = 31
        Me.GridEX2.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.ControlNavigation
        Me.GridEX2.TotalRowFormatStyle.BackColor = System.Drawing.SystemColors.Info
        Me.GridEX2.TotalRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[True]
        Me.GridEX2.TotalRowPosition = Janus.Windows.GridEX.TotalRowPosition.BottomFixed
        Me.GridEX2.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'Bar1
        '
        Me.Bar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Bar1.DockSide = DevComponents.DotNetBar.eDockSide.Document
        Me.Bar1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bar1.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnSelectAll, Me.btnCalcAllocatedLoan, Me.btnDaftarMoein, Me.btnAcceptRequest, Me.ProgressBarItem1})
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
        Me.btnSelectAll.Image = My.Resources.Resources.selection
        Me.btnSelectAll.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnSelectAll.ImagePaddingHorizontal = 8
        Me.btnSelectAll.Name = "btnSelectAll"
        Me.btnSelectAll.Text = "انتخاب همه رکوردها"
        Me.btnSelectAll.Tooltip = "انتخاب همه رکوردها"
        '
        'btnCalcAllocatedLoan
        '
        Me.btnCalcAllocatedLoan.Image = My.Resources.Resources.calculator
        Me.btnCalcAllocatedLoan.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnCalcAllocatedLoan.ImagePaddingHorizontal = 8
        Me.btnCalcAllocatedLoan.Name = "btnCalcAllocatedLoan"
        Me.btnCalcAllocatedLoan.Text = "محاسبه وام تعلق گرفته"
        Me.btnCalcAllocatedLoan.Tooltip = "محاسبه وام تعلق گرفته"
        '
        'btnDaftarMoein
        '
        Me.btnDaftarMoein.Image = My.Resources.Resources.book_yellow
        Me.btnDaftarMoein.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnDaftarMoein.ImagePaddingHorizontal = 8
        Me.btnDaftarMoein.Name = "btnDaftarMoein"
        Me.btnDaftarMoein.Text = "نمایش دفتر معین حساب"
        Me.btnDaftarMoein.Tooltip = "نمایش دفتر معین حساب"
        '
        'btnAcceptRequest
        '
        Me.btnAcceptRequest.Image = My.Resources.Resources.check1
        Me.btnAcceptRequest.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnAcceptRequest.ImagePaddingHorizontal = 8
        Me.btnAcceptRequest.Name = "btnAcceptRequest"
        Me.btnAcceptRequest.Text = "تایید درخواست وام"
        Me.btnAcceptRequest.Tooltip = "تایید درخواست وام"
        '
        'ProgressBarItem1
        '
        Me.ProgressBarItem1.ChunkGradientAngle = CType(0.0!, Single)
        Me.ProgressBarItem1.MenuVisibility = DevComponents.DotNetBar.eMenuVisibility.VisibleAlways
        Me.ProgressBarItem1.Name = "ProgressBarItem1"
        Me.ProgressBarItem1.RecentlyUsed = False
        Me.ProgressBarItem1.Visible = False
        Me.ProgressBarItem1.Width = 200
        '
        'LabelX1
        '
        Me.LabelX1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX1.Location = New System.Drawing.Point(703, 70)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(75, 21)
        Me.LabelX1.TabIndex = 16
        Me.LabelX1.Text = "نوع درخواست"
        '
        'ucWhere1
        '
        Me.ucWhere1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucWhere1.BackColor = System.Drawing.Color.Transparent
        Me.ucWhere1.btnSearch_Enabled = True
        Me.ucWhere1.CurrentLanguage = MelriRia.Enums.Language.Persian
        Me.ucWhere1.DefaultSearchField = ""
        Me.ucWhere1.FieldNamesCommaSeprated = ""
        Me.ucWhere1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucWhere1.GridEX_Source = Me.GridEX1
        Me.ucWhere1.Location = New System.Drawing.Point(260, 94)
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
        Me.UcGridToolBar1.btnSearch_Visible = True
        Me.UcGridToolBar1.btnSearchImage = CType(resources.GetObject("UcGridToolBar1.btnSearchImage"), System.Drawing.Image)
        Me.UcGridToolBar1.btnView_Visible = False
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
        'ucWhere2
        '
        Me.ucWhere2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucWhere2.CurrentLanguage = MelriRia.Enums.Language.Persian
        Me.ucWhere2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucWhere2.GridEX_Source = Me.GridEX1
        Me.ucWhere2.Location = New System.Drawing.Point(119, 94)
        Me.ucWhere2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ucWhere2.Name = "ucWhere2"
        Me.ucWhere2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucWhere2.Size = New System.Drawing.Size(661, 228)
        Me.ucWhere2.TabIndex = 14
        Me.ucWhere2.Visible = False
        '
        'btnAccountTreeStructure
        '
        Me.btnAccountTreeStructure.Image = My.Resources.Resources.branch
        Me.btnAccountTreeStructure.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnAccountTreeStructure.ImagePaddingHorizontal = 8
        Me.btnAccountTreeStructure.Name = "btnAccountTreeStructure"
        Me.btnAccountTreeStructure.Text = "ساختار درختی حسابها"
        Me.btnAccountTreeStructure.Tooltip = "ساختار درختی حسابها"
        '
        'BN_FrmSelectLoanRequestH
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 564)
        Me.Controls.Add(Me.PanelBackGround)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "BN_FrmSelectLoanRequestH"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "تایید درخواستهای وام"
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
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnAccountTreeStructure As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents Bar1 As DevComponents.DotNetBar.Bar
    Friend WithEvents ProgressBarItem1 As DevComponents.DotNetBar.ProgressBarItem
    Friend WithEvents btnSelectAll As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents GridEX2 As Janus.Windows.GridEX.GridEX
    Friend WithEvents btnCancelLastOperation As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnView_D As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnEdit_D As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ucfBN_Fix_LoanRequestTo As MelriRia.ucFKSelector2
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucfBN_Fix_LoanRequestDType As MelriRia.ucFKSelector2
    Friend WithEvents btnCalcAllocatedLoan As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnDaftarMoein As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnAcceptRequest As DevComponents.DotNetBar.ButtonItem
End Class
