<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AC_FrmReportTarazProject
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AC_FrmReportTarazProject))
        Dim GridEX1_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Me.PanelBackGround = New DevComponents.DotNetBar.PanelEx
        Me.Bar1 = New DevComponents.DotNetBar.Bar
        Me.btnShowTarazSubLevels = New DevComponents.DotNetBar.ButtonItem
        Me.btnShowDaftarRozname = New DevComponents.DotNetBar.ButtonItem
        Me.btnShowGradeshProjectTafkikAccounts = New DevComponents.DotNetBar.ButtonItem
        Me.btnShowGradeshProjectTafkikExpenseCenters = New DevComponents.DotNetBar.ButtonItem
        Me.btnShowGradeshProjectTafkikAccountFloats = New DevComponents.DotNetBar.ButtonItem
        Me.PanelFilter = New DevComponents.DotNetBar.PanelEx
        Me.chkFilter_FDateOrDocNo = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.PanelEx1 = New DevComponents.DotNetBar.PanelEx
        Me.optFDate = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.optDocNo = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.AC_ucDocNumberAccounting1 = New AC_ucDocNumberAccounting
        Me.txtDocNo1 = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtDocNo2 = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.lblDocNo2 = New DevComponents.DotNetBar.LabelX
        Me.lblDocNo1 = New DevComponents.DotNetBar.LabelX
        Me.txtAC_Project_ID_N = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtAC_Project_ID_C = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.lblAC_Project_ID_N = New DevComponents.DotNetBar.LabelX
        Me.lblAC_Project_ID_C = New DevComponents.DotNetBar.LabelX
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX
        Me.cboRowLevel = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.AC_ucFarsiDateAccounting1 = New AC_ucFarsiDateAccounting
        Me.UcFarsiDate1 = New MelriRia.ucFarsiDate
        Me.UcFarsiDate2 = New MelriRia.ucFarsiDate
        Me.lblFDate2 = New DevComponents.DotNetBar.LabelX
        Me.lblFDate1 = New DevComponents.DotNetBar.LabelX
        Me.ucWhere2 = New MelriRia.ucWhereBuilder2
        Me.GridEX1 = New Janus.Windows.GridEX.GridEX
        Me.ucWhere1 = New MelriRia.ucWhereBuilder
        Me.UcGridToolBar1 = New MelriRia.ucGridToolBar
        Me.PanelBackGround.SuspendLayout()
        CType(Me.Bar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelFilter.SuspendLayout()
        Me.PanelEx1.SuspendLayout()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelBackGround
        '
        Me.PanelBackGround.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackGround.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.PanelBackGround.Controls.Add(Me.Bar1)
        Me.PanelBackGround.Controls.Add(Me.PanelFilter)
        Me.PanelBackGround.Controls.Add(Me.ucWhere2)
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
        '
        'Bar1
        '
        Me.Bar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Bar1.DockSide = DevComponents.DotNetBar.eDockSide.Document
        Me.Bar1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bar1.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnShowTarazSubLevels, Me.btnShowDaftarRozname, Me.btnShowGradeshProjectTafkikAccounts, Me.btnShowGradeshProjectTafkikExpenseCenters, Me.btnShowGradeshProjectTafkikAccountFloats})
        Me.Bar1.Location = New System.Drawing.Point(0, 33)
        Me.Bar1.Name = "Bar1"
        Me.Bar1.Size = New System.Drawing.Size(784, 33)
        Me.Bar1.Stretch = True
        Me.Bar1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.Bar1.TabIndex = 19
        Me.Bar1.TabStop = False
        Me.Bar1.Text = "Bar1"
        '
        'btnShowTarazSubLevels
        '
        Me.btnShowTarazSubLevels.Image = My.Resources.Resources.branch_view
        Me.btnShowTarazSubLevels.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnShowTarazSubLevels.ImagePaddingHorizontal = 8
        Me.btnShowTarazSubLevels.Name = "btnShowTarazSubLevels"
        Me.btnShowTarazSubLevels.Text = "نمایش تراز زیر پروژه های پروژه انتخاب شده"
        Me.btnShowTarazSubLevels.Tooltip = "نمایش تراز زیر پروژه های پروژه انتخاب شده"
        '
        'btnShowDaftarRozname
        '
        Me.btnShowDaftarRozname.Image = My.Resources.Resources.address_book3
        Me.btnShowDaftarRozname.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnShowDaftarRozname.ImagePaddingHorizontal = 8
        Me.btnShowDaftarRozname.Name = "btnShowDaftarRozname"
        Me.btnShowDaftarRozname.Text = "دفتر روزنامه پروژه انتخاب شده"
        Me.btnShowDaftarRozname.Tooltip = "دفتر روزنامه پروژه انتخاب شده"
        '
        'btnShowGradeshProjectTafkikAccounts
        '
        Me.btnShowGradeshProjectTafkikAccounts.Image = My.Resources.Resources.books
        Me.btnShowGradeshProjectTafkikAccounts.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnShowGradeshProjectTafkikAccounts.ImagePaddingHorizontal = 8
        Me.btnShowGradeshProjectTafkikAccounts.Name = "btnShowGradeshProjectTafkikAccounts"
        Me.btnShowGradeshProjectTafkikAccounts.Text = "گردش پروژه انتخاب شده به تفکیک حسابها"
        Me.btnShowGradeshProjectTafkikAccounts.Tooltip = "گردش پروژه انتخاب شده به تفکیک حسابها"
        '
        'btnShowGradeshProjectTafkikExpenseCenters
        '
        Me.btnShowGradeshProjectTafkikExpenseCenters.Image = My.Resources.Resources.currency_dollar
        Me.btnShowGradeshProjectTafkikExpenseCenters.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnShowGradeshProjectTafkikExpenseCenters.ImagePaddingHorizontal = 8
        Me.btnShowGradeshProjectTafkikExpenseCenters.Name = "btnShowGradeshProjectTafkikExpenseCenters"
        Me.btnShowGradeshProjectTafkikExpenseCenters.Text = "گردش پروژه انتخاب شده به تفکیک مراکز هزینه"
        Me.btnShowGradeshProjectTafkikExpenseCenters.Tooltip = "گردش پروژه انتخاب شده به تفکیک مراکز هزینه"
        '
        'btnShowGradeshProjectTafkikAccountFloats
        '
        Me.btnShowGradeshProjectTafkikAccountFloats.Image = My.Resources.Resources.book_open
        Me.btnShowGradeshProjectTafkikAccountFloats.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnShowGradeshProjectTafkikAccountFloats.ImagePaddingHorizontal = 8
        Me.btnShowGradeshProjectTafkikAccountFloats.Name = "btnShowGradeshProjectTafkikAccountFloats"
        Me.btnShowGradeshProjectTafkikAccountFloats.Text = "گردش پروژه انتخاب شده به تفکیک حسابهای شناور"
        Me.btnShowGradeshProjectTafkikAccountFloats.Tooltip = "گردش پروژه انتخاب شده به تفکیک حسابهای شناور"
        '
        'PanelFilter
        '
        Me.PanelFilter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelFilter.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelFilter.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.PanelFilter.Controls.Add(Me.chkFilter_FDateOrDocNo)
        Me.PanelFilter.Controls.Add(Me.PanelEx1)
        Me.PanelFilter.Controls.Add(Me.AC_ucDocNumberAccounting1)
        Me.PanelFilter.Controls.Add(Me.txtDocNo2)
        Me.PanelFilter.Controls.Add(Me.txtDocNo1)
        Me.PanelFilter.Controls.Add(Me.lblDocNo2)
        Me.PanelFilter.Controls.Add(Me.lblDocNo1)
        Me.PanelFilter.Controls.Add(Me.txtAC_Project_ID_N)
        Me.PanelFilter.Controls.Add(Me.txtAC_Project_ID_C)
        Me.PanelFilter.Controls.Add(Me.lblAC_Project_ID_N)
        Me.PanelFilter.Controls.Add(Me.lblAC_Project_ID_C)
        Me.PanelFilter.Controls.Add(Me.LabelX1)
        Me.PanelFilter.Controls.Add(Me.cboRowLevel)
        Me.PanelFilter.Controls.Add(Me.AC_ucFarsiDateAccounting1)
        Me.PanelFilter.Controls.Add(Me.UcFarsiDate2)
        Me.PanelFilter.Controls.Add(Me.lblFDate2)
        Me.PanelFilter.Controls.Add(Me.lblFDate1)
        Me.PanelFilter.Controls.Add(Me.UcFarsiDate1)
        Me.PanelFilter.Location = New System.Drawing.Point(3, 68)
        Me.PanelFilter.Name = "PanelFilter"
        Me.PanelFilter.Size = New System.Drawing.Size(778, 84)
        Me.PanelFilter.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelFilter.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelFilter.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelFilter.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelFilter.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelFilter.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelFilter.Style.GradientAngle = 90
        Me.PanelFilter.TabIndex = 0
        '
        'chkFilter_FDateOrDocNo
        '
        Me.chkFilter_FDateOrDocNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkFilter_FDateOrDocNo.Location = New System.Drawing.Point(724, 9)
        Me.chkFilter_FDateOrDocNo.Name = "chkFilter_FDateOrDocNo"
        Me.chkFilter_FDateOrDocNo.Size = New System.Drawing.Size(46, 21)
        Me.chkFilter_FDateOrDocNo.TabIndex = 29
        Me.chkFilter_FDateOrDocNo.Text = "فیلتر"
        '
        'PanelEx1
        '
        Me.PanelEx1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelEx1.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.PanelEx1.Controls.Add(Me.optFDate)
        Me.PanelEx1.Controls.Add(Me.optDocNo)
        Me.PanelEx1.Location = New System.Drawing.Point(650, 5)
        Me.PanelEx1.Name = "PanelEx1"
        Me.PanelEx1.Size = New System.Drawing.Size(68, 51)
        Me.PanelEx1.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx1.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx1.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx1.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx1.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx1.Style.GradientAngle = 90
        Me.PanelEx1.TabIndex = 28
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
        'AC_ucDocNumberAccounting1
        '
        Me.AC_ucDocNumberAccounting1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AC_ucDocNumberAccounting1.BackColor = System.Drawing.Color.Transparent
        Me.AC_ucDocNumberAccounting1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.AC_ucDocNumberAccounting1.Location = New System.Drawing.Point(557, 33)
        Me.AC_ucDocNumberAccounting1.Name = "AC_ucDocNumberAccounting1"
        Me.AC_ucDocNumberAccounting1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.AC_ucDocNumberAccounting1.Size = New System.Drawing.Size(87, 23)
        Me.AC_ucDocNumberAccounting1.TabIndex = 27
        Me.AC_ucDocNumberAccounting1.txtDocNumber1 = Me.txtDocNo1
        Me.AC_ucDocNumberAccounting1.txtDocNumber2 = Me.txtDocNo2
        '
        'txtDocNo1
        '
        Me.txtDocNo1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtDocNo1.Border.Class = "TextBoxBorder"
        Me.txtDocNo1.FocusHighlightEnabled = True
        Me.txtDocNo1.Location = New System.Drawing.Point(408, 33)
        Me.txtDocNo1.Name = "txtDocNo1"
        Me.txtDocNo1.Size = New System.Drawing.Size(92, 21)
        Me.txtDocNo1.TabIndex = 24
        '
        'txtDocNo2
        '
        Me.txtDocNo2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtDocNo2.Border.Class = "TextBoxBorder"
        Me.txtDocNo2.FocusHighlightEnabled = True
        Me.txtDocNo2.Location = New System.Drawing.Point(260, 33)
        Me.txtDocNo2.Name = "txtDocNo2"
        Me.txtDocNo2.Size = New System.Drawing.Size(92, 21)
        Me.txtDocNo2.TabIndex = 26
        '
        'lblDocNo2
        '
        Me.lblDocNo2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDocNo2.Location = New System.Drawing.Point(358, 33)
        Me.lblDocNo2.Name = "lblDocNo2"
        Me.lblDocNo2.Size = New System.Drawing.Size(44, 21)
        Me.lblDocNo2.TabIndex = 25
        Me.lblDocNo2.Text = "تا شماره"
        '
        'lblDocNo1
        '
        Me.lblDocNo1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDocNo1.Location = New System.Drawing.Point(506, 33)
        Me.lblDocNo1.Name = "lblDocNo1"
        Me.lblDocNo1.Size = New System.Drawing.Size(44, 21)
        Me.lblDocNo1.TabIndex = 23
        Me.lblDocNo1.Text = "از شماره"
        '
        'txtAC_Project_ID_N
        '
        Me.txtAC_Project_ID_N.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAC_Project_ID_N.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtAC_Project_ID_N.Border.Class = "TextBoxBorder"
        Me.txtAC_Project_ID_N.FocusHighlightEnabled = True
        Me.txtAC_Project_ID_N.Location = New System.Drawing.Point(9, 28)
        Me.txtAC_Project_ID_N.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtAC_Project_ID_N.Name = "txtAC_Project_ID_N"
        Me.txtAC_Project_ID_N.ReadOnly = True
        Me.txtAC_Project_ID_N.Size = New System.Drawing.Size(193, 21)
        Me.txtAC_Project_ID_N.TabIndex = 12
        Me.txtAC_Project_ID_N.TabStop = False
        Me.txtAC_Project_ID_N.Visible = False
        '
        'txtAC_Project_ID_C
        '
        Me.txtAC_Project_ID_C.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAC_Project_ID_C.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtAC_Project_ID_C.Border.Class = "TextBoxBorder"
        Me.txtAC_Project_ID_C.FocusHighlightEnabled = True
        Me.txtAC_Project_ID_C.Location = New System.Drawing.Point(9, 5)
        Me.txtAC_Project_ID_C.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtAC_Project_ID_C.Name = "txtAC_Project_ID_C"
        Me.txtAC_Project_ID_C.ReadOnly = True
        Me.txtAC_Project_ID_C.Size = New System.Drawing.Size(193, 21)
        Me.txtAC_Project_ID_C.TabIndex = 12
        Me.txtAC_Project_ID_C.TabStop = False
        Me.txtAC_Project_ID_C.Visible = False
        '
        'lblAC_Project_ID_N
        '
        Me.lblAC_Project_ID_N.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAC_Project_ID_N.Location = New System.Drawing.Point(208, 28)
        Me.lblAC_Project_ID_N.Name = "lblAC_Project_ID_N"
        Me.lblAC_Project_ID_N.Size = New System.Drawing.Size(46, 21)
        Me.lblAC_Project_ID_N.TabIndex = 13
        Me.lblAC_Project_ID_N.Text = "نام پروژه"
        Me.lblAC_Project_ID_N.Visible = False
        '
        'lblAC_Project_ID_C
        '
        Me.lblAC_Project_ID_C.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAC_Project_ID_C.Location = New System.Drawing.Point(208, 4)
        Me.lblAC_Project_ID_C.Name = "lblAC_Project_ID_C"
        Me.lblAC_Project_ID_C.Size = New System.Drawing.Size(46, 21)
        Me.lblAC_Project_ID_C.TabIndex = 13
        Me.lblAC_Project_ID_C.Text = "کد پروژه"
        Me.lblAC_Project_ID_C.Visible = False
        '
        'LabelX1
        '
        Me.LabelX1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX1.Location = New System.Drawing.Point(506, 57)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(64, 21)
        Me.LabelX1.TabIndex = 11
        Me.LabelX1.Text = "سطح پروژه"
        '
        'cboRowLevel
        '
        Me.cboRowLevel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboRowLevel.DisplayMember = "Text"
        Me.cboRowLevel.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboRowLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRowLevel.ItemHeight = 15
        Me.cboRowLevel.Location = New System.Drawing.Point(260, 57)
        Me.cboRowLevel.Name = "cboRowLevel"
        Me.cboRowLevel.Size = New System.Drawing.Size(240, 21)
        Me.cboRowLevel.TabIndex = 10
        '
        'AC_ucFarsiDateAccounting1
        '
        Me.AC_ucFarsiDateAccounting1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AC_ucFarsiDateAccounting1.BackColor = System.Drawing.Color.Transparent
        Me.AC_ucFarsiDateAccounting1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.AC_ucFarsiDateAccounting1.Location = New System.Drawing.Point(557, 5)
        Me.AC_ucFarsiDateAccounting1.Name = "AC_ucFarsiDateAccounting1"
        Me.AC_ucFarsiDateAccounting1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.AC_ucFarsiDateAccounting1.Size = New System.Drawing.Size(87, 21)
        Me.AC_ucFarsiDateAccounting1.TabIndex = 9
        Me.AC_ucFarsiDateAccounting1.ucFarsiDate1 = Me.UcFarsiDate1
        Me.AC_ucFarsiDateAccounting1.ucFarsiDate2 = Me.UcFarsiDate2
        '
        'UcFarsiDate1
        '
        Me.UcFarsiDate1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcFarsiDate1.BackColor = System.Drawing.Color.Transparent
        Me.UcFarsiDate1.ButtonEnabled = True
        Me.UcFarsiDate1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.UcFarsiDate1.Location = New System.Drawing.Point(408, 5)
        Me.UcFarsiDate1.LostFocusAfterSelect = False
        Me.UcFarsiDate1.Name = "UcFarsiDate1"
        Me.UcFarsiDate1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.UcFarsiDate1.Size = New System.Drawing.Size(92, 21)
        Me.UcFarsiDate1.TabIndex = 2
        Me.UcFarsiDate1.Value = "    /  /"
        '
        'UcFarsiDate2
        '
        Me.UcFarsiDate2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcFarsiDate2.BackColor = System.Drawing.Color.Transparent
        Me.UcFarsiDate2.ButtonEnabled = True
        Me.UcFarsiDate2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.UcFarsiDate2.Location = New System.Drawing.Point(260, 5)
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
        Me.lblFDate2.Location = New System.Drawing.Point(358, 5)
        Me.lblFDate2.Name = "lblFDate2"
        Me.lblFDate2.Size = New System.Drawing.Size(44, 21)
        Me.lblFDate2.TabIndex = 3
        Me.lblFDate2.Text = "تا تاریخ"
        '
        'lblFDate1
        '
        Me.lblFDate1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFDate1.Location = New System.Drawing.Point(506, 5)
        Me.lblFDate1.Name = "lblFDate1"
        Me.lblFDate1.Size = New System.Drawing.Size(44, 21)
        Me.lblFDate1.TabIndex = 1
        Me.lblFDate1.Text = "از تاریخ"
        '
        'ucWhere2
        '
        Me.ucWhere2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucWhere2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucWhere2.GridEX_Source = Me.GridEX1
        Me.ucWhere2.Location = New System.Drawing.Point(120, 155)
        Me.ucWhere2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ucWhere2.Name = "ucWhere2"
        Me.ucWhere2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucWhere2.Size = New System.Drawing.Size(661, 228)
        Me.ucWhere2.TabIndex = 14
        Me.ucWhere2.Visible = False
        '
        'GridEX1
        '
        Me.GridEX1.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridEX1.AllowRemoveColumns = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridEX1.BuiltInTextsData = resources.GetString("GridEX1.BuiltInTextsData")
        Me.GridEX1.CellToolTip = Janus.Windows.GridEX.CellToolTip.ConditionalRow
        GridEX1_DesignTimeLayout.LayoutString = resources.GetString("GridEX1_DesignTimeLayout.LayoutString")
        Me.GridEX1.DesignTimeLayout = GridEX1_DesignTimeLayout
        Me.GridEX1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.GridEX1.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Solid
        Me.GridEX1.GroupByBoxVisible = False
        Me.GridEX1.GroupMode = Janus.Windows.GridEX.GroupMode.Disabled
        Me.GridEX1.GroupTotals = Janus.Windows.GridEX.GroupTotals.ExpandedVisible
        Me.GridEX1.HideSelection = Janus.Windows.GridEX.HideSelection.HighlightInactive
        Me.GridEX1.Location = New System.Drawing.Point(3, 184)
        Me.GridEX1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GridEX1.Name = "GridEX1"
        Me.GridEX1.RecordNavigator = True
        Me.GridEX1.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.RowIndex
        Me.GridEX1.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX1.Size = New System.Drawing.Size(778, 375)
        Me.GridEX1.TabIndex = 1
        Me.GridEX1.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.NextCell
        Me.GridEX1.TotalRow = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX1.TotalRowFormatStyle.BackColor = System.Drawing.SystemColors.Info
        Me.GridEX1.TotalRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.True
        Me.GridEX1.TotalRowPosition = Janus.Windows.GridEX.TotalRowPosition.BottomFixed
        Me.GridEX1.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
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
        Me.ucWhere1.Location = New System.Drawing.Point(261, 155)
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
        'AC_FrmReportTarazProject
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 564)
        Me.Controls.Add(Me.PanelBackGround)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "AC_FrmReportTarazProject"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "تراز پروژه ها"
        Me.PanelBackGround.ResumeLayout(False)
        CType(Me.Bar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelFilter.ResumeLayout(False)
        Me.PanelEx1.ResumeLayout(False)
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
End Class
