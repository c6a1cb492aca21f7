Partial Class AC_FrmNewDocH
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AC_FrmNewDocH))
        Dim GridEX1_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Me.PanelBackground = New DevComponents.DotNetBar.PanelEx()
        Me.PanelToolBar = New DevComponents.DotNetBar.PanelEx()
        Me.btnSaveExcel = New DevComponents.DotNetBar.ButtonX()
        Me.btnAddViaExcel = New DevComponents.DotNetBar.ButtonX()
        Me.btnFind = New DevComponents.DotNetBar.ButtonX()
        Me.btnSelectArticles = New DevComponents.DotNetBar.ButtonX()
        Me.btnPaste = New DevComponents.DotNetBar.ButtonX()
        Me.btnCopy = New DevComponents.DotNetBar.ButtonX()
        Me.btnChangeSortInDocH_Down = New DevComponents.DotNetBar.ButtonX()
        Me.btnChangeSortInDocH_Up = New DevComponents.DotNetBar.ButtonX()
        Me.btnView_TempDocD = New DevComponents.DotNetBar.ButtonX()
        Me.ProgressBar_TempDocD = New DevComponents.DotNetBar.Controls.ProgressBarX()
        Me.btnDelete_TempDocD = New DevComponents.DotNetBar.ButtonX()
        Me.btnEdit_TempDocD = New DevComponents.DotNetBar.ButtonX()
        Me.btnGN_Appendix = New DevComponents.DotNetBar.ButtonX()
        Me.txtSearchAC_ExpenseCenter = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtAC_ExpenseCenterFullRowCode = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtAC_ExpenseCenterFullRowName = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtSearch_AC_Project = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtAC_ProjectFullRowCode = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtAC_ProjectFullRowName = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtSearch_AC_AccountTree = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtFullRowCode = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtFullRowName = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.lblBedAndBesVariance = New DevComponents.DotNetBar.LabelX()
        Me.txtBedAndBesVariance = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.PanelDocD = New DevComponents.DotNetBar.PanelEx()
        Me.chkBesTotNotClear = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.chkBedTotNotClear = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.chkArticleDesNotClear = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.chkAccountNotClear = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.ucfAC_AccountFloat = New MelriRia.ucFKSelector()
        Me.chkAC_AccountFloat = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.chkAC_ExpenseCenter = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.chkAC_Project = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.btnCancelEditMode = New DevComponents.DotNetBar.ButtonX()
        Me.btnSaveTempDocD = New DevComponents.DotNetBar.ButtonX()
        Me.ucBedTot = New MelriRia.ucMoney()
        Me.ucBesTot = New MelriRia.ucMoney()
        Me.txtRowDesc_DocD = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.GridEX1 = New Janus.Windows.GridEX.GridEX()
        Me.PanelDocH = New DevComponents.DotNetBar.PanelEx()
        Me.chkShowArticles = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.btnAddArticles_Batch = New DevComponents.DotNetBar.ButtonX()
        Me.btnAddArticles_Batch_T1 = New DevComponents.DotNetBar.ButtonItem()
        Me.btnAddArticles_Batch_T2 = New DevComponents.DotNetBar.ButtonItem()
        Me.btnAddArticles_Batch_T3 = New DevComponents.DotNetBar.ButtonItem()
        Me.btnAddArticles_Batch_F1 = New DevComponents.DotNetBar.ButtonItem()
        Me.btnAddArticles_Batch_E1 = New DevComponents.DotNetBar.ButtonItem()
        Me.lblucfAC_Fix_DocHType_IDStar = New DevComponents.DotNetBar.LabelX()
        Me.lblFarsiDate1Star = New DevComponents.DotNetBar.LabelX()
        Me.lblDocNoStar = New DevComponents.DotNetBar.LabelX()
        Me.lblucfAC_Fix_DocHType_ID = New DevComponents.DotNetBar.LabelX()
        Me.ucfAC_Fix_DocHType_ID = New MelriRia.ucFKSelector2()
        Me.lblDocNo = New DevComponents.DotNetBar.LabelX()
        Me.txtDocNo = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.lblFarsiDate1 = New DevComponents.DotNetBar.LabelX()
        Me.txtRowDesc = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.lblRowDesc = New DevComponents.DotNetBar.LabelX()
        Me.UcFarsiDate1 = New MelriRia.ucFarsiDate()
        Me.btnSaveAndClose = New DevComponents.DotNetBar.ButtonX()
        Me.btnExit = New DevComponents.DotNetBar.ButtonX()
        Me.btnSaveAndNew = New DevComponents.DotNetBar.ButtonX()
        Me.Panel_GridEX1_MinSize = New DevComponents.DotNetBar.PanelEx()
        Me.PanelToolBar_DefaultLocation = New DevComponents.DotNetBar.PanelEx()
        Me.Panel_GridEX1_MaxSize = New DevComponents.DotNetBar.PanelEx()
        Me.AC_ucExpenseCenterLastLevelSearch1 = New AC_ucExpenseCenterLastLevelSearch()
        Me.AC_ucProjectLastLevelSearch1 = New AC_ucProjectLastLevelSearch()
        Me.AC_ucAccLastLevelSearch1 = New AC_ucAccLastLevelSearch()
        Me.PanelBackground.SuspendLayout()
        Me.PanelToolBar.SuspendLayout()
        Me.PanelDocD.SuspendLayout()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelDocH.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelBackground
        '
        Me.PanelBackground.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackground.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackground.Controls.Add(Me.PanelToolBar)
        Me.PanelBackground.Controls.Add(Me.btnGN_Appendix)
        Me.PanelBackground.Controls.Add(Me.AC_ucExpenseCenterLastLevelSearch1)
        Me.PanelBackground.Controls.Add(Me.AC_ucProjectLastLevelSearch1)
        Me.PanelBackground.Controls.Add(Me.AC_ucAccLastLevelSearch1)
        Me.PanelBackground.Controls.Add(Me.lblBedAndBesVariance)
        Me.PanelBackground.Controls.Add(Me.txtBedAndBesVariance)
        Me.PanelBackground.Controls.Add(Me.PanelDocD)
        Me.PanelBackground.Controls.Add(Me.GridEX1)
        Me.PanelBackground.Controls.Add(Me.PanelDocH)
        Me.PanelBackground.Controls.Add(Me.btnSaveAndClose)
        Me.PanelBackground.Controls.Add(Me.btnExit)
        Me.PanelBackground.Controls.Add(Me.btnSaveAndNew)
        Me.PanelBackground.Controls.Add(Me.Panel_GridEX1_MinSize)
        Me.PanelBackground.Controls.Add(Me.PanelToolBar_DefaultLocation)
        Me.PanelBackground.Controls.Add(Me.Panel_GridEX1_MaxSize)
        Me.PanelBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackground.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackground.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.PanelBackground.Name = "PanelBackground"
        Me.PanelBackground.Size = New System.Drawing.Size(784, 564)
        Me.PanelBackground.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelBackground.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelBackground.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelBackground.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelBackground.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelBackground.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelBackground.Style.GradientAngle = 90
        Me.PanelBackground.TabIndex = 0
        '
        'PanelToolBar
        '
        Me.PanelToolBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelToolBar.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelToolBar.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelToolBar.Controls.Add(Me.btnSaveExcel)
        Me.PanelToolBar.Controls.Add(Me.btnAddViaExcel)
        Me.PanelToolBar.Controls.Add(Me.btnFind)
        Me.PanelToolBar.Controls.Add(Me.btnSelectArticles)
        Me.PanelToolBar.Controls.Add(Me.btnPaste)
        Me.PanelToolBar.Controls.Add(Me.btnCopy)
        Me.PanelToolBar.Controls.Add(Me.btnChangeSortInDocH_Down)
        Me.PanelToolBar.Controls.Add(Me.btnChangeSortInDocH_Up)
        Me.PanelToolBar.Controls.Add(Me.btnView_TempDocD)
        Me.PanelToolBar.Controls.Add(Me.ProgressBar_TempDocD)
        Me.PanelToolBar.Controls.Add(Me.btnDelete_TempDocD)
        Me.PanelToolBar.Controls.Add(Me.btnEdit_TempDocD)
        Me.PanelToolBar.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.PanelToolBar.Location = New System.Drawing.Point(3, 196)
        Me.PanelToolBar.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.PanelToolBar.Name = "PanelToolBar"
        Me.PanelToolBar.Size = New System.Drawing.Size(778, 39)
        Me.PanelToolBar.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelToolBar.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelToolBar.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelToolBar.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelToolBar.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelToolBar.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelToolBar.Style.GradientAngle = 90
        Me.PanelToolBar.TabIndex = 2
        '
        'btnSaveExcel
        '
        Me.btnSaveExcel.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveExcel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveExcel.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.btnSaveExcel.Image = My.Resources.Resources.excel_24
        Me.btnSaveExcel.Location = New System.Drawing.Point(416, 3)
        Me.btnSaveExcel.Name = "btnSaveExcel"
        Me.btnSaveExcel.Size = New System.Drawing.Size(31, 32)
        Me.btnSaveExcel.TabIndex = 14
        Me.btnSaveExcel.Tooltip = "خروجی اکسل"
        '
        'btnAddViaExcel
        '
        Me.btnAddViaExcel.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAddViaExcel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddViaExcel.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.btnAddViaExcel.Image = My.Resources.Resources.add
        Me.btnAddViaExcel.Location = New System.Drawing.Point(449, 3)
        Me.btnAddViaExcel.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnAddViaExcel.Name = "btnAddViaExcel"
        Me.btnAddViaExcel.Size = New System.Drawing.Size(31, 32)
        Me.btnAddViaExcel.TabIndex = 10
        Me.btnAddViaExcel.TabStop = False
        Me.btnAddViaExcel.Tooltip = "انتقال آرتیکلها از طریق فایل اکسل"
        '
        'btnFind
        '
        Me.btnFind.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnFind.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFind.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.btnFind.Image = My.Resources.Resources.find
        Me.btnFind.Location = New System.Drawing.Point(482, 3)
        Me.btnFind.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnFind.Name = "btnFind"
        Me.btnFind.Size = New System.Drawing.Size(31, 32)
        Me.btnFind.TabIndex = 9
        Me.btnFind.TabStop = False
        Me.btnFind.Tooltip = "جستجوی آرتیکلها"
        '
        'btnSelectArticles
        '
        Me.btnSelectArticles.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSelectArticles.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelectArticles.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.btnSelectArticles.Image = My.Resources.Resources.selection
        Me.btnSelectArticles.Location = New System.Drawing.Point(581, 3)
        Me.btnSelectArticles.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnSelectArticles.Name = "btnSelectArticles"
        Me.btnSelectArticles.Size = New System.Drawing.Size(31, 32)
        Me.btnSelectArticles.TabIndex = 5
        Me.btnSelectArticles.TabStop = False
        Me.btnSelectArticles.Tooltip = "انتخاب همه آرتیکلها"
        '
        'btnPaste
        '
        Me.btnPaste.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnPaste.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPaste.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.btnPaste.Image = My.Resources.Resources.paste
        Me.btnPaste.Location = New System.Drawing.Point(515, 3)
        Me.btnPaste.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnPaste.Name = "btnPaste"
        Me.btnPaste.Size = New System.Drawing.Size(31, 32)
        Me.btnPaste.TabIndex = 7
        Me.btnPaste.TabStop = False
        Me.btnPaste.Tooltip = "Paste"
        '
        'btnCopy
        '
        Me.btnCopy.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnCopy.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCopy.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.btnCopy.Image = My.Resources.Resources.copy
        Me.btnCopy.Location = New System.Drawing.Point(548, 3)
        Me.btnCopy.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(31, 32)
        Me.btnCopy.TabIndex = 6
        Me.btnCopy.TabStop = False
        Me.btnCopy.Tooltip = "Copy"
        '
        'btnChangeSortInDocH_Down
        '
        Me.btnChangeSortInDocH_Down.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnChangeSortInDocH_Down.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnChangeSortInDocH_Down.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.btnChangeSortInDocH_Down.Image = My.Resources.Resources.arrow_down_green1
        Me.btnChangeSortInDocH_Down.Location = New System.Drawing.Point(614, 3)
        Me.btnChangeSortInDocH_Down.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnChangeSortInDocH_Down.Name = "btnChangeSortInDocH_Down"
        Me.btnChangeSortInDocH_Down.Size = New System.Drawing.Size(31, 32)
        Me.btnChangeSortInDocH_Down.TabIndex = 4
        Me.btnChangeSortInDocH_Down.TabStop = False
        Me.btnChangeSortInDocH_Down.Tooltip = "انتقال به یک ردیف پائینتر"
        '
        'btnChangeSortInDocH_Up
        '
        Me.btnChangeSortInDocH_Up.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnChangeSortInDocH_Up.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnChangeSortInDocH_Up.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.btnChangeSortInDocH_Up.Image = My.Resources.Resources.arrow_up_green
        Me.btnChangeSortInDocH_Up.Location = New System.Drawing.Point(647, 3)
        Me.btnChangeSortInDocH_Up.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnChangeSortInDocH_Up.Name = "btnChangeSortInDocH_Up"
        Me.btnChangeSortInDocH_Up.Size = New System.Drawing.Size(31, 32)
        Me.btnChangeSortInDocH_Up.TabIndex = 3
        Me.btnChangeSortInDocH_Up.TabStop = False
        Me.btnChangeSortInDocH_Up.Tooltip = "انتقال به یک ردیف بالاتر"
        '
        'btnView_TempDocD
        '
        Me.btnView_TempDocD.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnView_TempDocD.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnView_TempDocD.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.btnView_TempDocD.Image = My.Resources.Resources.view_24
        Me.btnView_TempDocD.Location = New System.Drawing.Point(711, 3)
        Me.btnView_TempDocD.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnView_TempDocD.Name = "btnView_TempDocD"
        Me.btnView_TempDocD.Size = New System.Drawing.Size(31, 32)
        Me.btnView_TempDocD.TabIndex = 1
        Me.btnView_TempDocD.TabStop = False
        Me.btnView_TempDocD.Tooltip = "مشاهده"
        '
        'ProgressBar_TempDocD
        '
        Me.ProgressBar_TempDocD.Location = New System.Drawing.Point(3, 3)
        Me.ProgressBar_TempDocD.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ProgressBar_TempDocD.Name = "ProgressBar_TempDocD"
        Me.ProgressBar_TempDocD.Size = New System.Drawing.Size(173, 32)
        Me.ProgressBar_TempDocD.TabIndex = 8
        Me.ProgressBar_TempDocD.Visible = False
        '
        'btnDelete_TempDocD
        '
        Me.btnDelete_TempDocD.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnDelete_TempDocD.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelete_TempDocD.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.btnDelete_TempDocD.Image = My.Resources.Resources.Delete_24
        Me.btnDelete_TempDocD.Location = New System.Drawing.Point(679, 3)
        Me.btnDelete_TempDocD.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnDelete_TempDocD.Name = "btnDelete_TempDocD"
        Me.btnDelete_TempDocD.Size = New System.Drawing.Size(31, 32)
        Me.btnDelete_TempDocD.TabIndex = 2
        Me.btnDelete_TempDocD.TabStop = False
        Me.btnDelete_TempDocD.Tooltip = "حذف"
        '
        'btnEdit_TempDocD
        '
        Me.btnEdit_TempDocD.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnEdit_TempDocD.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEdit_TempDocD.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.btnEdit_TempDocD.Image = My.Resources.Resources.Edit_24
        Me.btnEdit_TempDocD.Location = New System.Drawing.Point(743, 3)
        Me.btnEdit_TempDocD.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnEdit_TempDocD.Name = "btnEdit_TempDocD"
        Me.btnEdit_TempDocD.Size = New System.Drawing.Size(31, 32)
        Me.btnEdit_TempDocD.TabIndex = 0
        Me.btnEdit_TempDocD.TabStop = False
        Me.btnEdit_TempDocD.Tooltip = "ویرایش"
        '
        'btnGN_Appendix
        '
        Me.btnGN_Appendix.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnGN_Appendix.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGN_Appendix.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.btnGN_Appendix.Image = My.Resources.Resources.paperclip
        Me.btnGN_Appendix.Location = New System.Drawing.Point(384, 537)
        Me.btnGN_Appendix.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnGN_Appendix.Name = "btnGN_Appendix"
        Me.btnGN_Appendix.Size = New System.Drawing.Size(31, 23)
        Me.btnGN_Appendix.TabIndex = 12
        Me.btnGN_Appendix.Tooltip = "مشاهده ضمائم"
        '
        'txtSearchAC_ExpenseCenter
        '
        Me.txtSearchAC_ExpenseCenter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSearchAC_ExpenseCenter.Border.Class = "TextBoxBorder"
        Me.txtSearchAC_ExpenseCenter.FocusHighlightEnabled = True
        Me.txtSearchAC_ExpenseCenter.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtSearchAC_ExpenseCenter.Location = New System.Drawing.Point(459, 89)
        Me.txtSearchAC_ExpenseCenter.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtSearchAC_ExpenseCenter.Name = "txtSearchAC_ExpenseCenter"
        Me.txtSearchAC_ExpenseCenter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSearchAC_ExpenseCenter.Size = New System.Drawing.Size(151, 21)
        Me.txtSearchAC_ExpenseCenter.TabIndex = 15
        Me.txtSearchAC_ExpenseCenter.TabStop = False
        Me.txtSearchAC_ExpenseCenter.Visible = False
        Me.txtSearchAC_ExpenseCenter.WatermarkColor = System.Drawing.Color.LightGray
        Me.txtSearchAC_ExpenseCenter.WatermarkFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtSearchAC_ExpenseCenter.WatermarkText = "جستجوی کد یا نام مرکزهزینه"
        '
        'txtAC_ExpenseCenterFullRowCode
        '
        Me.txtAC_ExpenseCenterFullRowCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAC_ExpenseCenterFullRowCode.BackColor = System.Drawing.SystemColors.Info
        Me.txtAC_ExpenseCenterFullRowCode.Border.Class = "TextBoxBorder"
        Me.txtAC_ExpenseCenterFullRowCode.FocusHighlightEnabled = True
        Me.txtAC_ExpenseCenterFullRowCode.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtAC_ExpenseCenterFullRowCode.Location = New System.Drawing.Point(358, 89)
        Me.txtAC_ExpenseCenterFullRowCode.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtAC_ExpenseCenterFullRowCode.Name = "txtAC_ExpenseCenterFullRowCode"
        Me.txtAC_ExpenseCenterFullRowCode.ReadOnly = True
        Me.txtAC_ExpenseCenterFullRowCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAC_ExpenseCenterFullRowCode.Size = New System.Drawing.Size(99, 21)
        Me.txtAC_ExpenseCenterFullRowCode.TabIndex = 16
        Me.txtAC_ExpenseCenterFullRowCode.TabStop = False
        Me.txtAC_ExpenseCenterFullRowCode.Visible = False
        '
        'txtAC_ExpenseCenterFullRowName
        '
        Me.txtAC_ExpenseCenterFullRowName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAC_ExpenseCenterFullRowName.BackColor = System.Drawing.SystemColors.Info
        Me.txtAC_ExpenseCenterFullRowName.Border.Class = "TextBoxBorder"
        Me.txtAC_ExpenseCenterFullRowName.FocusHighlightEnabled = True
        Me.txtAC_ExpenseCenterFullRowName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtAC_ExpenseCenterFullRowName.Location = New System.Drawing.Point(3, 89)
        Me.txtAC_ExpenseCenterFullRowName.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtAC_ExpenseCenterFullRowName.Name = "txtAC_ExpenseCenterFullRowName"
        Me.txtAC_ExpenseCenterFullRowName.ReadOnly = True
        Me.txtAC_ExpenseCenterFullRowName.Size = New System.Drawing.Size(354, 21)
        Me.txtAC_ExpenseCenterFullRowName.TabIndex = 17
        Me.txtAC_ExpenseCenterFullRowName.TabStop = False
        Me.txtAC_ExpenseCenterFullRowName.Visible = False
        '
        'txtSearch_AC_Project
        '
        Me.txtSearch_AC_Project.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSearch_AC_Project.Border.Class = "TextBoxBorder"
        Me.txtSearch_AC_Project.FocusHighlightEnabled = True
        Me.txtSearch_AC_Project.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtSearch_AC_Project.Location = New System.Drawing.Point(459, 66)
        Me.txtSearch_AC_Project.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtSearch_AC_Project.Name = "txtSearch_AC_Project"
        Me.txtSearch_AC_Project.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSearch_AC_Project.Size = New System.Drawing.Size(151, 21)
        Me.txtSearch_AC_Project.TabIndex = 11
        Me.txtSearch_AC_Project.TabStop = False
        Me.txtSearch_AC_Project.Visible = False
        Me.txtSearch_AC_Project.WatermarkColor = System.Drawing.Color.LightGray
        Me.txtSearch_AC_Project.WatermarkFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtSearch_AC_Project.WatermarkText = "جستجوی کد یا نام پروژه"
        '
        'txtAC_ProjectFullRowCode
        '
        Me.txtAC_ProjectFullRowCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAC_ProjectFullRowCode.BackColor = System.Drawing.SystemColors.Info
        Me.txtAC_ProjectFullRowCode.Border.Class = "TextBoxBorder"
        Me.txtAC_ProjectFullRowCode.FocusHighlightEnabled = True
        Me.txtAC_ProjectFullRowCode.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtAC_ProjectFullRowCode.Location = New System.Drawing.Point(358, 66)
        Me.txtAC_ProjectFullRowCode.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtAC_ProjectFullRowCode.Name = "txtAC_ProjectFullRowCode"
        Me.txtAC_ProjectFullRowCode.ReadOnly = True
        Me.txtAC_ProjectFullRowCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAC_ProjectFullRowCode.Size = New System.Drawing.Size(99, 21)
        Me.txtAC_ProjectFullRowCode.TabIndex = 12
        Me.txtAC_ProjectFullRowCode.TabStop = False
        Me.txtAC_ProjectFullRowCode.Visible = False
        '
        'txtAC_ProjectFullRowName
        '
        Me.txtAC_ProjectFullRowName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAC_ProjectFullRowName.BackColor = System.Drawing.SystemColors.Info
        Me.txtAC_ProjectFullRowName.Border.Class = "TextBoxBorder"
        Me.txtAC_ProjectFullRowName.FocusHighlightEnabled = True
        Me.txtAC_ProjectFullRowName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtAC_ProjectFullRowName.Location = New System.Drawing.Point(3, 66)
        Me.txtAC_ProjectFullRowName.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtAC_ProjectFullRowName.Name = "txtAC_ProjectFullRowName"
        Me.txtAC_ProjectFullRowName.ReadOnly = True
        Me.txtAC_ProjectFullRowName.Size = New System.Drawing.Size(354, 21)
        Me.txtAC_ProjectFullRowName.TabIndex = 13
        Me.txtAC_ProjectFullRowName.TabStop = False
        Me.txtAC_ProjectFullRowName.Visible = False
        '
        'txtSearch_AC_AccountTree
        '
        Me.txtSearch_AC_AccountTree.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSearch_AC_AccountTree.Border.Class = "TextBoxBorder"
        Me.txtSearch_AC_AccountTree.FocusHighlightEnabled = True
        Me.txtSearch_AC_AccountTree.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtSearch_AC_AccountTree.Location = New System.Drawing.Point(612, 20)
        Me.txtSearch_AC_AccountTree.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtSearch_AC_AccountTree.Name = "txtSearch_AC_AccountTree"
        Me.txtSearch_AC_AccountTree.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSearch_AC_AccountTree.Size = New System.Drawing.Size(162, 21)
        Me.txtSearch_AC_AccountTree.TabIndex = 4
        Me.txtSearch_AC_AccountTree.WatermarkColor = System.Drawing.Color.LightGray
        Me.txtSearch_AC_AccountTree.WatermarkFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtSearch_AC_AccountTree.WatermarkText = "جستجوی کد یا نام حساب"
        '
        'txtFullRowCode
        '
        Me.txtFullRowCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFullRowCode.BackColor = System.Drawing.SystemColors.Info
        Me.txtFullRowCode.Border.Class = "TextBoxBorder"
        Me.txtFullRowCode.FocusHighlightEnabled = True
        Me.txtFullRowCode.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtFullRowCode.Location = New System.Drawing.Point(612, 43)
        Me.txtFullRowCode.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtFullRowCode.Name = "txtFullRowCode"
        Me.txtFullRowCode.ReadOnly = True
        Me.txtFullRowCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFullRowCode.Size = New System.Drawing.Size(161, 21)
        Me.txtFullRowCode.TabIndex = 8
        Me.txtFullRowCode.TabStop = False
        '
        'txtFullRowName
        '
        Me.txtFullRowName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFullRowName.BackColor = System.Drawing.SystemColors.Info
        Me.txtFullRowName.Border.Class = "TextBoxBorder"
        Me.txtFullRowName.FocusHighlightEnabled = True
        Me.txtFullRowName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtFullRowName.Location = New System.Drawing.Point(3, 43)
        Me.txtFullRowName.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtFullRowName.Name = "txtFullRowName"
        Me.txtFullRowName.ReadOnly = True
        Me.txtFullRowName.Size = New System.Drawing.Size(607, 21)
        Me.txtFullRowName.TabIndex = 9
        Me.txtFullRowName.TabStop = False
        '
        'lblBedAndBesVariance
        '
        Me.lblBedAndBesVariance.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblBedAndBesVariance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblBedAndBesVariance.ForeColor = System.Drawing.Color.Maroon
        Me.lblBedAndBesVariance.Location = New System.Drawing.Point(169, 538)
        Me.lblBedAndBesVariance.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.lblBedAndBesVariance.Name = "lblBedAndBesVariance"
        Me.lblBedAndBesVariance.Size = New System.Drawing.Size(206, 23)
        Me.lblBedAndBesVariance.TabIndex = 7
        Me.lblBedAndBesVariance.Text = "جمع بدهکار از جمع بستانکار بیشتر میباشد"
        '
        'txtBedAndBesVariance
        '
        Me.txtBedAndBesVariance.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtBedAndBesVariance.BackColor = System.Drawing.SystemColors.Info
        Me.txtBedAndBesVariance.Border.Class = "TextBoxBorder"
        Me.txtBedAndBesVariance.FocusHighlightEnabled = True
        Me.txtBedAndBesVariance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtBedAndBesVariance.ForeColor = System.Drawing.Color.Maroon
        Me.txtBedAndBesVariance.Location = New System.Drawing.Point(3, 538)
        Me.txtBedAndBesVariance.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtBedAndBesVariance.Name = "txtBedAndBesVariance"
        Me.txtBedAndBesVariance.ReadOnly = True
        Me.txtBedAndBesVariance.Size = New System.Drawing.Size(160, 21)
        Me.txtBedAndBesVariance.TabIndex = 8
        Me.txtBedAndBesVariance.TabStop = False
        Me.txtBedAndBesVariance.Text = "0"
        '
        'PanelDocD
        '
        Me.PanelDocD.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelDocD.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelDocD.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelDocD.Controls.Add(Me.chkBesTotNotClear)
        Me.PanelDocD.Controls.Add(Me.chkBedTotNotClear)
        Me.PanelDocD.Controls.Add(Me.chkArticleDesNotClear)
        Me.PanelDocD.Controls.Add(Me.chkAccountNotClear)
        Me.PanelDocD.Controls.Add(Me.ucfAC_AccountFloat)
        Me.PanelDocD.Controls.Add(Me.chkAC_AccountFloat)
        Me.PanelDocD.Controls.Add(Me.chkAC_ExpenseCenter)
        Me.PanelDocD.Controls.Add(Me.txtAC_ExpenseCenterFullRowName)
        Me.PanelDocD.Controls.Add(Me.txtAC_ExpenseCenterFullRowCode)
        Me.PanelDocD.Controls.Add(Me.txtSearchAC_ExpenseCenter)
        Me.PanelDocD.Controls.Add(Me.chkAC_Project)
        Me.PanelDocD.Controls.Add(Me.txtAC_ProjectFullRowName)
        Me.PanelDocD.Controls.Add(Me.txtAC_ProjectFullRowCode)
        Me.PanelDocD.Controls.Add(Me.txtSearch_AC_Project)
        Me.PanelDocD.Controls.Add(Me.btnCancelEditMode)
        Me.PanelDocD.Controls.Add(Me.btnSaveTempDocD)
        Me.PanelDocD.Controls.Add(Me.ucBedTot)
        Me.PanelDocD.Controls.Add(Me.ucBesTot)
        Me.PanelDocD.Controls.Add(Me.txtRowDesc_DocD)
        Me.PanelDocD.Controls.Add(Me.txtFullRowName)
        Me.PanelDocD.Controls.Add(Me.txtFullRowCode)
        Me.PanelDocD.Controls.Add(Me.txtSearch_AC_AccountTree)
        Me.PanelDocD.Location = New System.Drawing.Point(3, 58)
        Me.PanelDocD.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.PanelDocD.Name = "PanelDocD"
        Me.PanelDocD.Size = New System.Drawing.Size(778, 137)
        Me.PanelDocD.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelDocD.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelDocD.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelDocD.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelDocD.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelDocD.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelDocD.Style.GradientAngle = 90
        Me.PanelDocD.TabIndex = 1
        '
        'chkBesTotNotClear
        '
        Me.chkBesTotNotClear.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.chkBesTotNotClear.Location = New System.Drawing.Point(32, 3)
        Me.chkBesTotNotClear.Name = "chkBesTotNotClear"
        Me.chkBesTotNotClear.Size = New System.Drawing.Size(64, 15)
        Me.chkBesTotNotClear.TabIndex = 25
        Me.chkBesTotNotClear.TabStop = False
        Me.chkBesTotNotClear.Text = "بستانکار"
        '
        'chkBedTotNotClear
        '
        Me.chkBedTotNotClear.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.chkBedTotNotClear.Location = New System.Drawing.Point(166, 3)
        Me.chkBedTotNotClear.Name = "chkBedTotNotClear"
        Me.chkBedTotNotClear.Size = New System.Drawing.Size(52, 15)
        Me.chkBedTotNotClear.TabIndex = 24
        Me.chkBedTotNotClear.TabStop = False
        Me.chkBedTotNotClear.Text = "بدهکار"
        '
        'chkArticleDesNotClear
        '
        Me.chkArticleDesNotClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkArticleDesNotClear.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.chkArticleDesNotClear.Location = New System.Drawing.Point(414, 3)
        Me.chkArticleDesNotClear.Name = "chkArticleDesNotClear"
        Me.chkArticleDesNotClear.Size = New System.Drawing.Size(79, 15)
        Me.chkArticleDesNotClear.TabIndex = 23
        Me.chkArticleDesNotClear.TabStop = False
        Me.chkArticleDesNotClear.Text = "شرح آرتیکل"
        '
        'chkAccountNotClear
        '
        Me.chkAccountNotClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkAccountNotClear.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.chkAccountNotClear.Location = New System.Drawing.Point(679, 3)
        Me.chkAccountNotClear.Name = "chkAccountNotClear"
        Me.chkAccountNotClear.Size = New System.Drawing.Size(55, 15)
        Me.chkAccountNotClear.TabIndex = 22
        Me.chkAccountNotClear.TabStop = False
        Me.chkAccountNotClear.Text = "حساب"
        '
        'ucfAC_AccountFloat
        '
        Me.ucfAC_AccountFloat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfAC_AccountFloat.BackColor = System.Drawing.Color.Transparent
        Me.ucfAC_AccountFloat.ButtonEnabled = True
        Me.ucfAC_AccountFloat.ConnectionString = ""
        Me.ucfAC_AccountFloat.CurrentLanguage = MelriRia.Enums.Language.Farsi
        Me.ucfAC_AccountFloat.FieldCode = "RowCode"
        Me.ucfAC_AccountFloat.FieldCodeCaption = "کد حساب شناور"
        Me.ucfAC_AccountFloat.FieldDesc = "RowName"
        Me.ucfAC_AccountFloat.FieldDescCaption = "نام حساب شناور"
        Me.ucfAC_AccountFloat.FieldId = "RowID"
        Me.ucfAC_AccountFloat.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfAC_AccountFloat.ID = -1
        Me.ucfAC_AccountFloat.Location = New System.Drawing.Point(264, 112)
        Me.ucfAC_AccountFloat.LostFocusAfterSelect = True
        Me.ucfAC_AccountFloat.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ucfAC_AccountFloat.Name = "ucfAC_AccountFloat"
        Me.ucfAC_AccountFloat.OrderByField = "RowCodeSort"
        Me.ucfAC_AccountFloat.OrderByMode = MelriRia.ucFKSelector.OrderByClause.Asc
        Me.ucfAC_AccountFloat.ReturnCode = ""
        Me.ucfAC_AccountFloat.ReturnDesc = ""
        Me.ucfAC_AccountFloat.ReturnId = -1
        Me.ucfAC_AccountFloat.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfAC_AccountFloat.Size = New System.Drawing.Size(346, 21)
        Me.ucfAC_AccountFloat.TabIndex = 19
        Me.ucfAC_AccountFloat.TableName = "AC_AccountFloat"
        Me.ucfAC_AccountFloat.TabStop = False
        Me.ucfAC_AccountFloat.TextCode = Nothing
        Me.ucfAC_AccountFloat.txtCodeEnabled = True
        Me.ucfAC_AccountFloat.Visible = False
        Me.ucfAC_AccountFloat.WhereClause = ""
        '
        'chkAC_AccountFloat
        '
        Me.chkAC_AccountFloat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkAC_AccountFloat.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.chkAC_AccountFloat.Location = New System.Drawing.Point(676, 112)
        Me.chkAC_AccountFloat.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.chkAC_AccountFloat.Name = "chkAC_AccountFloat"
        Me.chkAC_AccountFloat.Size = New System.Drawing.Size(96, 21)
        Me.chkAC_AccountFloat.TabIndex = 18
        Me.chkAC_AccountFloat.TabStop = False
        Me.chkAC_AccountFloat.Text = "حساب شناور"
        '
        'chkAC_ExpenseCenter
        '
        Me.chkAC_ExpenseCenter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkAC_ExpenseCenter.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.chkAC_ExpenseCenter.Location = New System.Drawing.Point(676, 89)
        Me.chkAC_ExpenseCenter.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.chkAC_ExpenseCenter.Name = "chkAC_ExpenseCenter"
        Me.chkAC_ExpenseCenter.Size = New System.Drawing.Size(96, 21)
        Me.chkAC_ExpenseCenter.TabIndex = 14
        Me.chkAC_ExpenseCenter.TabStop = False
        Me.chkAC_ExpenseCenter.Text = "مرکزهزینه"
        '
        'chkAC_Project
        '
        Me.chkAC_Project.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkAC_Project.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.chkAC_Project.Location = New System.Drawing.Point(676, 66)
        Me.chkAC_Project.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.chkAC_Project.Name = "chkAC_Project"
        Me.chkAC_Project.Size = New System.Drawing.Size(96, 21)
        Me.chkAC_Project.TabIndex = 10
        Me.chkAC_Project.TabStop = False
        Me.chkAC_Project.Text = "پروژه"
        '
        'btnCancelEditMode
        '
        Me.btnCancelEditMode.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnCancelEditMode.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.btnCancelEditMode.Enabled = False
        Me.btnCancelEditMode.Image = My.Resources.Resources.error1
        Me.btnCancelEditMode.Location = New System.Drawing.Point(3, 112)
        Me.btnCancelEditMode.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnCancelEditMode.Name = "btnCancelEditMode"
        Me.btnCancelEditMode.Size = New System.Drawing.Size(128, 21)
        Me.btnCancelEditMode.TabIndex = 21
        Me.btnCancelEditMode.Text = "انصراف"
        '
        'btnSaveTempDocD
        '
        Me.btnSaveTempDocD.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveTempDocD.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.btnSaveTempDocD.Image = My.Resources.Resources.disk_blue
        Me.btnSaveTempDocD.Location = New System.Drawing.Point(134, 112)
        Me.btnSaveTempDocD.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnSaveTempDocD.Name = "btnSaveTempDocD"
        Me.btnSaveTempDocD.Size = New System.Drawing.Size(128, 21)
        Me.btnSaveTempDocD.TabIndex = 20
        Me.btnSaveTempDocD.Text = "ثبت آرتیکل جدید"
        Me.btnSaveTempDocD.Tooltip = "F8"
        '
        'ucBedTot
        '
        Me.ucBedTot.BackColor = System.Drawing.Color.Transparent
        Me.ucBedTot.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucBedTot.Location = New System.Drawing.Point(134, 20)
        Me.ucBedTot.LostFocusAfterSelect = True
        Me.ucBedTot.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ucBedTot.Name = "ucBedTot"
        Me.ucBedTot.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucBedTot.Size = New System.Drawing.Size(128, 21)
        Me.ucBedTot.TabIndex = 6
        Me.ucBedTot.txtMoneyBackColor = System.Drawing.SystemColors.Window
        Me.ucBedTot.txtMoneyReadOnly = False
        Me.ucBedTot.txtMoneyTabStop = True
        Me.ucBedTot.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'ucBesTot
        '
        Me.ucBesTot.BackColor = System.Drawing.Color.Transparent
        Me.ucBesTot.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucBesTot.Location = New System.Drawing.Point(3, 20)
        Me.ucBesTot.LostFocusAfterSelect = True
        Me.ucBesTot.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ucBesTot.Name = "ucBesTot"
        Me.ucBesTot.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucBesTot.Size = New System.Drawing.Size(129, 21)
        Me.ucBesTot.TabIndex = 7
        Me.ucBesTot.txtMoneyBackColor = System.Drawing.SystemColors.Window
        Me.ucBesTot.txtMoneyReadOnly = False
        Me.ucBesTot.txtMoneyTabStop = True
        Me.ucBesTot.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'txtRowDesc_DocD
        '
        Me.txtRowDesc_DocD.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRowDesc_DocD.Border.Class = "TextBoxBorder"
        Me.txtRowDesc_DocD.FocusHighlightEnabled = True
        Me.txtRowDesc_DocD.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtRowDesc_DocD.Location = New System.Drawing.Point(264, 20)
        Me.txtRowDesc_DocD.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowDesc_DocD.Name = "txtRowDesc_DocD"
        Me.txtRowDesc_DocD.Size = New System.Drawing.Size(346, 21)
        Me.txtRowDesc_DocD.TabIndex = 5
        '
        'GridEX1
        '
        Me.GridEX1.AllowColumnDrag = False
        Me.GridEX1.AllowRemoveColumns = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridEX1.AutomaticSort = False
        Me.GridEX1.BuiltInTextsData = resources.GetString("GridEX1.BuiltInTextsData")
        Me.GridEX1.CellToolTip = Janus.Windows.GridEX.CellToolTip.SelectedCellOfInactiveRow
        GridEX1_DesignTimeLayout.LayoutString = resources.GetString("GridEX1_DesignTimeLayout.LayoutString")
        Me.GridEX1.DesignTimeLayout = GridEX1_DesignTimeLayout
        Me.GridEX1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.GridEX1.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Solid
        Me.GridEX1.GroupByBoxVisible = False
        Me.GridEX1.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.GridEX1.Location = New System.Drawing.Point(3, 237)
        Me.GridEX1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GridEX1.Name = "GridEX1"
        Me.GridEX1.RecordNavigator = True
        Me.GridEX1.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.SelectorAndCurrent
        Me.GridEX1.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX1.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
        Me.GridEX1.Size = New System.Drawing.Size(778, 296)
        Me.GridEX1.TabIndex = 3
        Me.GridEX1.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.ControlNavigation
        Me.GridEX1.TotalRow = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX1.TotalRowFormatStyle.BackColor = System.Drawing.SystemColors.Info
        Me.GridEX1.TotalRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[True]
        Me.GridEX1.TotalRowPosition = Janus.Windows.GridEX.TotalRowPosition.BottomFixed
        Me.GridEX1.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'PanelDocH
        '
        Me.PanelDocH.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelDocH.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelDocH.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelDocH.Controls.Add(Me.chkShowArticles)
        Me.PanelDocH.Controls.Add(Me.btnAddArticles_Batch)
        Me.PanelDocH.Controls.Add(Me.lblucfAC_Fix_DocHType_IDStar)
        Me.PanelDocH.Controls.Add(Me.lblFarsiDate1Star)
        Me.PanelDocH.Controls.Add(Me.lblDocNoStar)
        Me.PanelDocH.Controls.Add(Me.lblucfAC_Fix_DocHType_ID)
        Me.PanelDocH.Controls.Add(Me.ucfAC_Fix_DocHType_ID)
        Me.PanelDocH.Controls.Add(Me.lblDocNo)
        Me.PanelDocH.Controls.Add(Me.txtDocNo)
        Me.PanelDocH.Controls.Add(Me.lblFarsiDate1)
        Me.PanelDocH.Controls.Add(Me.txtRowDesc)
        Me.PanelDocH.Controls.Add(Me.lblRowDesc)
        Me.PanelDocH.Controls.Add(Me.UcFarsiDate1)
        Me.PanelDocH.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.PanelDocH.Location = New System.Drawing.Point(3, 4)
        Me.PanelDocH.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.PanelDocH.Name = "PanelDocH"
        Me.PanelDocH.Size = New System.Drawing.Size(778, 52)
        Me.PanelDocH.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelDocH.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelDocH.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelDocH.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelDocH.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelDocH.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelDocH.Style.GradientAngle = 90
        Me.PanelDocH.TabIndex = 0
        '
        'chkShowArticles
        '
        Me.chkShowArticles.Location = New System.Drawing.Point(3, 28)
        Me.chkShowArticles.Name = "chkShowArticles"
        Me.chkShowArticles.Size = New System.Drawing.Size(92, 23)
        Me.chkShowArticles.TabIndex = 25
        Me.chkShowArticles.TabStop = False
        Me.chkShowArticles.Text = "نمایش آرتیکل"
        '
        'btnAddArticles_Batch
        '
        Me.btnAddArticles_Batch.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAddArticles_Batch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddArticles_Batch.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.btnAddArticles_Batch.Image = My.Resources.Resources.add1
        Me.btnAddArticles_Batch.Location = New System.Drawing.Point(238, 28)
        Me.btnAddArticles_Batch.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnAddArticles_Batch.Name = "btnAddArticles_Batch"
        Me.btnAddArticles_Batch.Size = New System.Drawing.Size(266, 21)
        Me.btnAddArticles_Batch.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnAddArticles_Batch_T1, Me.btnAddArticles_Batch_T2, Me.btnAddArticles_Batch_T3, Me.btnAddArticles_Batch_F1, Me.btnAddArticles_Batch_E1})
        Me.btnAddArticles_Batch.TabIndex = 24
        Me.btnAddArticles_Batch.TabStop = False
        Me.btnAddArticles_Batch.Text = "انتقال مانده حسابهای ... به سند جاری"
        Me.btnAddArticles_Batch.Tooltip = "ثبتهای بستن دوره مالی"
        Me.btnAddArticles_Batch.Visible = False
        '
        'btnAddArticles_Batch_T1
        '
        Me.btnAddArticles_Batch_T1.GlobalItem = False
        Me.btnAddArticles_Batch_T1.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnAddArticles_Batch_T1.ImagePaddingHorizontal = 8
        Me.btnAddArticles_Batch_T1.Name = "btnAddArticles_Batch_T1"
        Me.btnAddArticles_Batch_T1.Text = "انتقال مانده حسابهای درآمد"
        '
        'btnAddArticles_Batch_T2
        '
        Me.btnAddArticles_Batch_T2.GlobalItem = False
        Me.btnAddArticles_Batch_T2.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnAddArticles_Batch_T2.ImagePaddingHorizontal = 8
        Me.btnAddArticles_Batch_T2.Name = "btnAddArticles_Batch_T2"
        Me.btnAddArticles_Batch_T2.Text = "انتقال مانده حسابهای هزینه"
        '
        'btnAddArticles_Batch_T3
        '
        Me.btnAddArticles_Batch_T3.GlobalItem = False
        Me.btnAddArticles_Batch_T3.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnAddArticles_Batch_T3.ImagePaddingHorizontal = 8
        Me.btnAddArticles_Batch_T3.Name = "btnAddArticles_Batch_T3"
        Me.btnAddArticles_Batch_T3.Text = "انتقال مانده همه حسابهای موقت"
        '
        'btnAddArticles_Batch_F1
        '
        Me.btnAddArticles_Batch_F1.GlobalItem = False
        Me.btnAddArticles_Batch_F1.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnAddArticles_Batch_F1.ImagePaddingHorizontal = 8
        Me.btnAddArticles_Batch_F1.Name = "btnAddArticles_Batch_F1"
        Me.btnAddArticles_Batch_F1.Text = "انتقال مانده حسابهای دائمی"
        '
        'btnAddArticles_Batch_E1
        '
        Me.btnAddArticles_Batch_E1.GlobalItem = False
        Me.btnAddArticles_Batch_E1.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnAddArticles_Batch_E1.ImagePaddingHorizontal = 8
        Me.btnAddArticles_Batch_E1.Name = "btnAddArticles_Batch_E1"
        Me.btnAddArticles_Batch_E1.Text = "ثبت آرتیکلهای سند افتتاحیه از روی سند اختتامیه د" & _
            "وره قبل"
        '
        'lblucfAC_Fix_DocHType_IDStar
        '
        Me.lblucfAC_Fix_DocHType_IDStar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblucfAC_Fix_DocHType_IDStar.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblucfAC_Fix_DocHType_IDStar.ForeColor = System.Drawing.Color.Maroon
        Me.lblucfAC_Fix_DocHType_IDStar.Location = New System.Drawing.Point(707, 28)
        Me.lblucfAC_Fix_DocHType_IDStar.Name = "lblucfAC_Fix_DocHType_IDStar"
        Me.lblucfAC_Fix_DocHType_IDStar.Size = New System.Drawing.Size(10, 23)
        Me.lblucfAC_Fix_DocHType_IDStar.TabIndex = 23
        Me.lblucfAC_Fix_DocHType_IDStar.Text = "*"
        '
        'lblFarsiDate1Star
        '
        Me.lblFarsiDate1Star.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblFarsiDate1Star.ForeColor = System.Drawing.Color.Maroon
        Me.lblFarsiDate1Star.Location = New System.Drawing.Point(99, 5)
        Me.lblFarsiDate1Star.Name = "lblFarsiDate1Star"
        Me.lblFarsiDate1Star.Size = New System.Drawing.Size(10, 23)
        Me.lblFarsiDate1Star.TabIndex = 22
        Me.lblFarsiDate1Star.Text = "*"
        '
        'lblDocNoStar
        '
        Me.lblDocNoStar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDocNoStar.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblDocNoStar.ForeColor = System.Drawing.Color.Maroon
        Me.lblDocNoStar.Location = New System.Drawing.Point(707, 5)
        Me.lblDocNoStar.Name = "lblDocNoStar"
        Me.lblDocNoStar.Size = New System.Drawing.Size(10, 23)
        Me.lblDocNoStar.TabIndex = 21
        Me.lblDocNoStar.Text = "*"
        '
        'lblucfAC_Fix_DocHType_ID
        '
        Me.lblucfAC_Fix_DocHType_ID.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblucfAC_Fix_DocHType_ID.Location = New System.Drawing.Point(711, 28)
        Me.lblucfAC_Fix_DocHType_ID.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.lblucfAC_Fix_DocHType_ID.Name = "lblucfAC_Fix_DocHType_ID"
        Me.lblucfAC_Fix_DocHType_ID.Size = New System.Drawing.Size(62, 21)
        Me.lblucfAC_Fix_DocHType_ID.TabIndex = 6
        Me.lblucfAC_Fix_DocHType_ID.Text = "نوع سند"
        '
        'ucfAC_Fix_DocHType_ID
        '
        Me.ucfAC_Fix_DocHType_ID.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfAC_Fix_DocHType_ID.BackColor = System.Drawing.Color.Transparent
        Me.ucfAC_Fix_DocHType_ID.ButtonEnabled = True
        Me.ucfAC_Fix_DocHType_ID.ConnectionString = ""
        Me.ucfAC_Fix_DocHType_ID.CurrentLanguage = MelriRia.Enums.Language.Farsi
        Me.ucfAC_Fix_DocHType_ID.FieldDesc = "RowName"
        Me.ucfAC_Fix_DocHType_ID.FieldDescCaption = "نام"
        Me.ucfAC_Fix_DocHType_ID.FieldId = "RowID"
        Me.ucfAC_Fix_DocHType_ID.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfAC_Fix_DocHType_ID.ID = -1
        Me.ucfAC_Fix_DocHType_ID.Location = New System.Drawing.Point(506, 28)
        Me.ucfAC_Fix_DocHType_ID.LostFocusAfterSelect = True
        Me.ucfAC_Fix_DocHType_ID.Name = "ucfAC_Fix_DocHType_ID"
        Me.ucfAC_Fix_DocHType_ID.OrderByField = "RowID"
        Me.ucfAC_Fix_DocHType_ID.OrderByMode = MelriRia.ucFKSelector2.OrderByClause.Asc
        Me.ucfAC_Fix_DocHType_ID.ReturnDesc = ""
        Me.ucfAC_Fix_DocHType_ID.ReturnId = -1
        Me.ucfAC_Fix_DocHType_ID.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfAC_Fix_DocHType_ID.Size = New System.Drawing.Size(199, 21)
        Me.ucfAC_Fix_DocHType_ID.TabIndex = 7
        Me.ucfAC_Fix_DocHType_ID.TableName = "AC_Fix_DocHType"
        Me.ucfAC_Fix_DocHType_ID.WhereClause = ""
        '
        'lblDocNo
        '
        Me.lblDocNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDocNo.Location = New System.Drawing.Point(711, 5)
        Me.lblDocNo.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.lblDocNo.Name = "lblDocNo"
        Me.lblDocNo.Size = New System.Drawing.Size(62, 21)
        Me.lblDocNo.TabIndex = 0
        Me.lblDocNo.Text = "شماره سند"
        '
        'txtDocNo
        '
        Me.txtDocNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDocNo.Border.Class = "TextBoxBorder"
        Me.txtDocNo.FocusHighlightEnabled = True
        Me.txtDocNo.Location = New System.Drawing.Point(625, 5)
        Me.txtDocNo.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtDocNo.Name = "txtDocNo"
        Me.txtDocNo.Size = New System.Drawing.Size(80, 21)
        Me.txtDocNo.TabIndex = 1
        '
        'lblFarsiDate1
        '
        Me.lblFarsiDate1.Location = New System.Drawing.Point(101, 5)
        Me.lblFarsiDate1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.lblFarsiDate1.Name = "lblFarsiDate1"
        Me.lblFarsiDate1.Size = New System.Drawing.Size(59, 21)
        Me.lblFarsiDate1.TabIndex = 4
        Me.lblFarsiDate1.Text = "تاریخ سند"
        '
        'txtRowDesc
        '
        Me.txtRowDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRowDesc.Border.Class = "TextBoxBorder"
        Me.txtRowDesc.FocusHighlightEnabled = True
        Me.txtRowDesc.Location = New System.Drawing.Point(166, 5)
        Me.txtRowDesc.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowDesc.Name = "txtRowDesc"
        Me.txtRowDesc.Size = New System.Drawing.Size(385, 21)
        Me.txtRowDesc.TabIndex = 3
        '
        'lblRowDesc
        '
        Me.lblRowDesc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRowDesc.Location = New System.Drawing.Point(557, 5)
        Me.lblRowDesc.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.lblRowDesc.Name = "lblRowDesc"
        Me.lblRowDesc.Size = New System.Drawing.Size(62, 21)
        Me.lblRowDesc.TabIndex = 2
        Me.lblRowDesc.Text = "شرح سند"
        '
        'UcFarsiDate1
        '
        Me.UcFarsiDate1.BackColor = System.Drawing.Color.Transparent
        Me.UcFarsiDate1.ButtonEnabled = True
        Me.UcFarsiDate1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.UcFarsiDate1.Location = New System.Drawing.Point(3, 5)
        Me.UcFarsiDate1.LostFocusAfterSelect = False
        Me.UcFarsiDate1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.UcFarsiDate1.Name = "UcFarsiDate1"
        Me.UcFarsiDate1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.UcFarsiDate1.Size = New System.Drawing.Size(92, 21)
        Me.UcFarsiDate1.TabIndex = 5
        Me.UcFarsiDate1.TabStop = False
        Me.UcFarsiDate1.Value = "    /  /"
        '
        'btnSaveAndClose
        '
        Me.btnSaveAndClose.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveAndClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveAndClose.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.btnSaveAndClose.Image = My.Resources.Resources.disk_blue
        Me.btnSaveAndClose.Location = New System.Drawing.Point(543, 537)
        Me.btnSaveAndClose.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnSaveAndClose.Name = "btnSaveAndClose"
        Me.btnSaveAndClose.Size = New System.Drawing.Size(116, 23)
        Me.btnSaveAndClose.TabIndex = 5
        Me.btnSaveAndClose.Text = "ثبت و خروج"
        Me.btnSaveAndClose.Tooltip = "F3"
        '
        'btnExit
        '
        Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.btnExit.Image = My.Resources.Resources.arrow_left_blue
        Me.btnExit.Location = New System.Drawing.Point(421, 537)
        Me.btnExit.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(116, 23)
        Me.btnExit.TabIndex = 6
        Me.btnExit.Text = "خروج"
        Me.btnExit.Tooltip = "Esc"
        '
        'btnSaveAndNew
        '
        Me.btnSaveAndNew.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveAndNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveAndNew.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.btnSaveAndNew.Image = My.Resources.Resources.disk_blue
        Me.btnSaveAndNew.Location = New System.Drawing.Point(665, 537)
        Me.btnSaveAndNew.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnSaveAndNew.Name = "btnSaveAndNew"
        Me.btnSaveAndNew.Size = New System.Drawing.Size(116, 23)
        Me.btnSaveAndNew.TabIndex = 4
        Me.btnSaveAndNew.Text = "ثبت و جدید"
        Me.btnSaveAndNew.Tooltip = "F2"
        '
        'Panel_GridEX1_MinSize
        '
        Me.Panel_GridEX1_MinSize.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel_GridEX1_MinSize.CanvasColor = System.Drawing.SystemColors.Control
        Me.Panel_GridEX1_MinSize.Location = New System.Drawing.Point(12, 237)
        Me.Panel_GridEX1_MinSize.Name = "Panel_GridEX1_MinSize"
        Me.Panel_GridEX1_MinSize.Size = New System.Drawing.Size(10, 296)
        Me.Panel_GridEX1_MinSize.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.Panel_GridEX1_MinSize.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.Panel_GridEX1_MinSize.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.Panel_GridEX1_MinSize.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.Panel_GridEX1_MinSize.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.Panel_GridEX1_MinSize.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.Panel_GridEX1_MinSize.Style.GradientAngle = 90
        Me.Panel_GridEX1_MinSize.TabIndex = 14
        Me.Panel_GridEX1_MinSize.Visible = False
        '
        'PanelToolBar_DefaultLocation
        '
        Me.PanelToolBar_DefaultLocation.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelToolBar_DefaultLocation.Location = New System.Drawing.Point(3, 196)
        Me.PanelToolBar_DefaultLocation.Name = "PanelToolBar_DefaultLocation"
        Me.PanelToolBar_DefaultLocation.Size = New System.Drawing.Size(8, 39)
        Me.PanelToolBar_DefaultLocation.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelToolBar_DefaultLocation.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelToolBar_DefaultLocation.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelToolBar_DefaultLocation.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelToolBar_DefaultLocation.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelToolBar_DefaultLocation.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelToolBar_DefaultLocation.Style.GradientAngle = 90
        Me.PanelToolBar_DefaultLocation.TabIndex = 13
        Me.PanelToolBar_DefaultLocation.Visible = False
        '
        'Panel_GridEX1_MaxSize
        '
        Me.Panel_GridEX1_MaxSize.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel_GridEX1_MaxSize.CanvasColor = System.Drawing.SystemColors.Control
        Me.Panel_GridEX1_MaxSize.Location = New System.Drawing.Point(25, 101)
        Me.Panel_GridEX1_MaxSize.Name = "Panel_GridEX1_MaxSize"
        Me.Panel_GridEX1_MaxSize.Size = New System.Drawing.Size(10, 432)
        Me.Panel_GridEX1_MaxSize.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.Panel_GridEX1_MaxSize.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.Panel_GridEX1_MaxSize.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.Panel_GridEX1_MaxSize.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.Panel_GridEX1_MaxSize.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.Panel_GridEX1_MaxSize.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.Panel_GridEX1_MaxSize.Style.GradientAngle = 90
        Me.Panel_GridEX1_MaxSize.TabIndex = 15
        Me.Panel_GridEX1_MaxSize.Visible = False
        '
        'AC_ucExpenseCenterLastLevelSearch1
        '
        Me.AC_ucExpenseCenterLastLevelSearch1.AC_ExpenseCenter_ID = -1
        Me.AC_ucExpenseCenterLastLevelSearch1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AC_ucExpenseCenterLastLevelSearch1.BackColor = System.Drawing.Color.Transparent
        Me.AC_ucExpenseCenterLastLevelSearch1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.AC_ucExpenseCenterLastLevelSearch1.FullRowCode = ""
        Me.AC_ucExpenseCenterLastLevelSearch1.FullRowName = ""
        Me.AC_ucExpenseCenterLastLevelSearch1.IsActive = ERP_Common.Enums.IsActive.All
        Me.AC_ucExpenseCenterLastLevelSearch1.Location = New System.Drawing.Point(131, 304)
        Me.AC_ucExpenseCenterLastLevelSearch1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.AC_ucExpenseCenterLastLevelSearch1.Name = "AC_ucExpenseCenterLastLevelSearch1"
        Me.AC_ucExpenseCenterLastLevelSearch1.OnlyShowLastNodes = True
        Me.AC_ucExpenseCenterLastLevelSearch1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.AC_ucExpenseCenterLastLevelSearch1.Size = New System.Drawing.Size(511, 210)
        Me.AC_ucExpenseCenterLastLevelSearch1.TabIndex = 9
        Me.AC_ucExpenseCenterLastLevelSearch1.TextBoxSearch = Me.txtSearchAC_ExpenseCenter
        Me.AC_ucExpenseCenterLastLevelSearch1.TextFullRowCode = Me.txtAC_ExpenseCenterFullRowCode
        Me.AC_ucExpenseCenterLastLevelSearch1.TextFullRowName = Me.txtAC_ExpenseCenterFullRowName
        Me.AC_ucExpenseCenterLastLevelSearch1.Visible = False
        '
        'AC_ucProjectLastLevelSearch1
        '
        Me.AC_ucProjectLastLevelSearch1.AC_Project_ID = -1
        Me.AC_ucProjectLastLevelSearch1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AC_ucProjectLastLevelSearch1.BackColor = System.Drawing.Color.Transparent
        Me.AC_ucProjectLastLevelSearch1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.AC_ucProjectLastLevelSearch1.FullRowCode = ""
        Me.AC_ucProjectLastLevelSearch1.FullRowName = ""
        Me.AC_ucProjectLastLevelSearch1.IsActive = ERP_Common.Enums.IsActive.All
        Me.AC_ucProjectLastLevelSearch1.Location = New System.Drawing.Point(125, 279)
        Me.AC_ucProjectLastLevelSearch1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.AC_ucProjectLastLevelSearch1.Name = "AC_ucProjectLastLevelSearch1"
        Me.AC_ucProjectLastLevelSearch1.OnlyShowLastNodes = True
        Me.AC_ucProjectLastLevelSearch1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.AC_ucProjectLastLevelSearch1.Size = New System.Drawing.Size(511, 210)
        Me.AC_ucProjectLastLevelSearch1.TabIndex = 10
        Me.AC_ucProjectLastLevelSearch1.TabStop = False
        Me.AC_ucProjectLastLevelSearch1.TextBoxSearch = Me.txtSearch_AC_Project
        Me.AC_ucProjectLastLevelSearch1.TextFullRowCode = Me.txtAC_ProjectFullRowCode
        Me.AC_ucProjectLastLevelSearch1.TextFullRowName = Me.txtAC_ProjectFullRowName
        Me.AC_ucProjectLastLevelSearch1.Visible = False
        '
        'AC_ucAccLastLevelSearch1
        '
        Me.AC_ucAccLastLevelSearch1.AC_AccountTree_ID = -1
        Me.AC_ucAccLastLevelSearch1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AC_ucAccLastLevelSearch1.BackColor = System.Drawing.Color.Transparent
        Me.AC_ucAccLastLevelSearch1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.AC_ucAccLastLevelSearch1.FullRowCode = ""
        Me.AC_ucAccLastLevelSearch1.FullRowName = ""
        Me.AC_ucAccLastLevelSearch1.IsActive = ERP_Common.Enums.IsActive.All
        Me.AC_ucAccLastLevelSearch1.Location = New System.Drawing.Point(110, 254)
        Me.AC_ucAccLastLevelSearch1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.AC_ucAccLastLevelSearch1.Name = "AC_ucAccLastLevelSearch1"
        Me.AC_ucAccLastLevelSearch1.OnlyShowLastNodes = True
        Me.AC_ucAccLastLevelSearch1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.AC_ucAccLastLevelSearch1.Size = New System.Drawing.Size(511, 210)
        Me.AC_ucAccLastLevelSearch1.TabIndex = 11
        Me.AC_ucAccLastLevelSearch1.TabStop = False
        Me.AC_ucAccLastLevelSearch1.TextBoxSearch = Me.txtSearch_AC_AccountTree
        Me.AC_ucAccLastLevelSearch1.TextFullRowCode = Me.txtFullRowCode
        Me.AC_ucAccLastLevelSearch1.TextFullRowName = Me.txtFullRowName
        Me.AC_ucAccLastLevelSearch1.Visible = False
        '
        'AC_FrmNewDocH
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 564)
        Me.Controls.Add(Me.PanelBackground)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "AC_FrmNewDocH"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "سند حسابداری"
        Me.PanelBackground.ResumeLayout(False)
        Me.PanelToolBar.ResumeLayout(False)
        Me.PanelDocD.ResumeLayout(False)
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelDocH.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
