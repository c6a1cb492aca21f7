<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PR_FrmNewOrderToBuyH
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PR_FrmNewOrderToBuyH))
        Dim GridEX1_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Me.PanelBackground = New DevComponents.DotNetBar.PanelEx()
        Me.txtConditions = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.btnRemove_GN_Person_GN_Fix_PersonType_Vendor = New DevComponents.DotNetBar.ButtonX()
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtGN_Person_ID_N_Vendor = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.btnSelect_GN_Person_GN_Fix_PersonType_Vendor = New DevComponents.DotNetBar.ButtonX()
        Me.LabelX14 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX13 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX7 = New DevComponents.DotNetBar.LabelX()
        Me.btnNewHeader = New DevComponents.DotNetBar.ButtonX()
        Me.btnEditHeader = New DevComponents.DotNetBar.ButtonX()
        Me.txtDocNo = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX()
        Me.lblucFDate1 = New DevComponents.DotNetBar.LabelX()
        Me.ucFDate = New MelriRia.ucFarsiDate()
        Me.btnExit = New DevComponents.DotNetBar.ButtonX()
        Me.btnSaveHeader = New DevComponents.DotNetBar.ButtonX()
        Me.txtRowDesc = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX()
        Me.PanelDetail = New DevComponents.DotNetBar.PanelEx()
        Me.btnViewPR_BeforeInvoiceH = New DevComponents.DotNetBar.ButtonX()
        Me.btnRemovePR_BeforeInvoiceH = New DevComponents.DotNetBar.ButtonX()
        Me.txtPR_BeforeInvoiceH_Info = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.btnSelectPR_BeforeInvoiceH = New DevComponents.DotNetBar.ButtonX()
        Me.LabelX25 = New DevComponents.DotNetBar.LabelX()
        Me.txtSumItemTot = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX8 = New DevComponents.DotNetBar.LabelX()
        Me.ProgressBarItem1 = New DevComponents.DotNetBar.Controls.ProgressBarX()
        Me.btnAdd = New DevComponents.DotNetBar.ButtonX()
        Me.btnView = New DevComponents.DotNetBar.ButtonX()
        Me.btnDelete = New DevComponents.DotNetBar.ButtonX()
        Me.btnEdit = New DevComponents.DotNetBar.ButtonX()
        Me.GridEX1 = New Janus.Windows.GridEX.GridEX()
        Me.btnGN_Appendix = New DevComponents.DotNetBar.ButtonX()
        Me.PanelBackground.SuspendLayout()
        Me.PanelDetail.SuspendLayout()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelBackground
        '
        Me.PanelBackground.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackground.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackground.Controls.Add(Me.txtConditions)
        Me.PanelBackground.Controls.Add(Me.btnRemove_GN_Person_GN_Fix_PersonType_Vendor)
        Me.PanelBackground.Controls.Add(Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor)
        Me.PanelBackground.Controls.Add(Me.txtGN_Person_ID_N_Vendor)
        Me.PanelBackground.Controls.Add(Me.btnSelect_GN_Person_GN_Fix_PersonType_Vendor)
        Me.PanelBackground.Controls.Add(Me.LabelX14)
        Me.PanelBackground.Controls.Add(Me.LabelX13)
        Me.PanelBackground.Controls.Add(Me.LabelX3)
        Me.PanelBackground.Controls.Add(Me.LabelX5)
        Me.PanelBackground.Controls.Add(Me.LabelX7)
        Me.PanelBackground.Controls.Add(Me.btnNewHeader)
        Me.PanelBackground.Controls.Add(Me.btnEditHeader)
        Me.PanelBackground.Controls.Add(Me.txtDocNo)
        Me.PanelBackground.Controls.Add(Me.LabelX4)
        Me.PanelBackground.Controls.Add(Me.lblucFDate1)
        Me.PanelBackground.Controls.Add(Me.ucFDate)
        Me.PanelBackground.Controls.Add(Me.btnExit)
        Me.PanelBackground.Controls.Add(Me.btnSaveHeader)
        Me.PanelBackground.Controls.Add(Me.txtRowDesc)
        Me.PanelBackground.Controls.Add(Me.LabelX2)
        Me.PanelBackground.Controls.Add(Me.PanelDetail)
        Me.PanelBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackground.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackground.Name = "PanelBackground"
        Me.PanelBackground.Size = New System.Drawing.Size(834, 561)
        Me.PanelBackground.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelBackground.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelBackground.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelBackground.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelBackground.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelBackground.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelBackground.Style.GradientAngle = 90
        Me.PanelBackground.TabIndex = 0
        '
        'txtConditions
        '
        Me.txtConditions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtConditions.Border.Class = "TextBoxBorder"
        Me.txtConditions.FocusHighlightEnabled = True
        Me.txtConditions.Location = New System.Drawing.Point(321, 56)
        Me.txtConditions.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtConditions.Name = "txtConditions"
        Me.txtConditions.Size = New System.Drawing.Size(357, 23)
        Me.txtConditions.TabIndex = 6
        '
        'btnRemove_GN_Person_GN_Fix_PersonType_Vendor
        '
        Me.btnRemove_GN_Person_GN_Fix_PersonType_Vendor.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemove_GN_Person_GN_Fix_PersonType_Vendor.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Image = My.Resources.Resources.delete21
        Me.btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Location = New System.Drawing.Point(622, 6)
        Me.btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Name = "btnRemove_GN_Person_GN_Fix_PersonType_Vendor"
        Me.btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Size = New System.Drawing.Size(27, 23)
        Me.btnRemove_GN_Person_GN_Fix_PersonType_Vendor.TabIndex = 1
        Me.btnRemove_GN_Person_GN_Fix_PersonType_Vendor.TabStop = False
        Me.btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Tooltip = "F2"
        '
        'txtGN_Person_GN_Fix_PersonType_RowCode_Vendor
        '
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.BackColor = System.Drawing.SystemColors.Info
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Border.Class = "TextBoxBorder"
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.FocusHighlightEnabled = True
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Location = New System.Drawing.Point(556, 6)
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Name = "txtGN_Person_GN_Fix_PersonType_RowCode_Vendor"
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.ReadOnly = True
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Size = New System.Drawing.Size(65, 23)
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.TabIndex = 2
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.TabStop = False
        '
        'txtGN_Person_ID_N_Vendor
        '
        Me.txtGN_Person_ID_N_Vendor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGN_Person_ID_N_Vendor.BackColor = System.Drawing.SystemColors.Info
        Me.txtGN_Person_ID_N_Vendor.Border.Class = "TextBoxBorder"
        Me.txtGN_Person_ID_N_Vendor.FocusHighlightEnabled = True
        Me.txtGN_Person_ID_N_Vendor.Location = New System.Drawing.Point(321, 6)
        Me.txtGN_Person_ID_N_Vendor.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtGN_Person_ID_N_Vendor.Name = "txtGN_Person_ID_N_Vendor"
        Me.txtGN_Person_ID_N_Vendor.ReadOnly = True
        Me.txtGN_Person_ID_N_Vendor.Size = New System.Drawing.Size(233, 23)
        Me.txtGN_Person_ID_N_Vendor.TabIndex = 3
        Me.txtGN_Person_ID_N_Vendor.TabStop = False
        '
        'btnSelect_GN_Person_GN_Fix_PersonType_Vendor
        '
        Me.btnSelect_GN_Person_GN_Fix_PersonType_Vendor.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelect_GN_Person_GN_Fix_PersonType_Vendor.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Location = New System.Drawing.Point(651, 6)
        Me.btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Name = "btnSelect_GN_Person_GN_Fix_PersonType_Vendor"
        Me.btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Size = New System.Drawing.Size(27, 23)
        Me.btnSelect_GN_Person_GN_Fix_PersonType_Vendor.TabIndex = 0
        Me.btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Text = "..."
        Me.btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Tooltip = "F2"
        '
        'LabelX14
        '
        Me.LabelX14.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX14.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX14.Location = New System.Drawing.Point(104, 31)
        Me.LabelX14.Name = "LabelX14"
        Me.LabelX14.Size = New System.Drawing.Size(10, 23)
        Me.LabelX14.TabIndex = 20
        Me.LabelX14.Text = "*"
        '
        'LabelX13
        '
        Me.LabelX13.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX13.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX13.Location = New System.Drawing.Point(104, 6)
        Me.LabelX13.Name = "LabelX13"
        Me.LabelX13.Size = New System.Drawing.Size(10, 23)
        Me.LabelX13.TabIndex = 17
        Me.LabelX13.Text = "*"
        '
        'LabelX3
        '
        Me.LabelX3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX3.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX3.Location = New System.Drawing.Point(684, 6)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(10, 23)
        Me.LabelX3.TabIndex = 1
        Me.LabelX3.Text = "*"
        '
        'LabelX5
        '
        Me.LabelX5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX5.Location = New System.Drawing.Point(706, 6)
        Me.LabelX5.Name = "LabelX5"
        Me.LabelX5.Size = New System.Drawing.Size(122, 23)
        Me.LabelX5.TabIndex = 0
        Me.LabelX5.Text = "فروشنده"
        '
        'LabelX7
        '
        Me.LabelX7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX7.Location = New System.Drawing.Point(706, 56)
        Me.LabelX7.Name = "LabelX7"
        Me.LabelX7.Size = New System.Drawing.Size(122, 23)
        Me.LabelX7.TabIndex = 3
        Me.LabelX7.Text = "شرایط خرید"
        '
        'btnNewHeader
        '
        Me.btnNewHeader.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnNewHeader.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnNewHeader.Image = My.Resources.Resources.add21
        Me.btnNewHeader.Location = New System.Drawing.Point(214, 56)
        Me.btnNewHeader.Name = "btnNewHeader"
        Me.btnNewHeader.Size = New System.Drawing.Size(101, 23)
        Me.btnNewHeader.TabIndex = 10
        Me.btnNewHeader.Text = "برگه جدید"
        '
        'btnEditHeader
        '
        Me.btnEditHeader.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnEditHeader.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnEditHeader.Image = My.Resources.Resources.check21
        Me.btnEditHeader.Location = New System.Drawing.Point(214, 81)
        Me.btnEditHeader.Name = "btnEditHeader"
        Me.btnEditHeader.Size = New System.Drawing.Size(101, 23)
        Me.btnEditHeader.TabIndex = 11
        Me.btnEditHeader.Text = "ویرایش برگه"
        '
        'txtDocNo
        '
        Me.txtDocNo.Border.Class = "TextBoxBorder"
        Me.txtDocNo.FocusHighlightEnabled = True
        Me.txtDocNo.Location = New System.Drawing.Point(6, 31)
        Me.txtDocNo.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtDocNo.Name = "txtDocNo"
        Me.txtDocNo.Size = New System.Drawing.Size(92, 23)
        Me.txtDocNo.TabIndex = 9
        Me.txtDocNo.TabStop = False
        '
        'LabelX4
        '
        Me.LabelX4.Location = New System.Drawing.Point(120, 31)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Size = New System.Drawing.Size(74, 23)
        Me.LabelX4.TabIndex = 19
        Me.LabelX4.Text = "شماره برگه"
        '
        'lblucFDate1
        '
        Me.lblucFDate1.Location = New System.Drawing.Point(120, 6)
        Me.lblucFDate1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.lblucFDate1.Name = "lblucFDate1"
        Me.lblucFDate1.Size = New System.Drawing.Size(74, 21)
        Me.lblucFDate1.TabIndex = 16
        Me.lblucFDate1.Text = "تاریخ"
        '
        'ucFDate
        '
        Me.ucFDate.BackColor = System.Drawing.Color.Transparent
        Me.ucFDate.ButtonEnabled = True
        Me.ucFDate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucFDate.Location = New System.Drawing.Point(6, 6)
        Me.ucFDate.LostFocusAfterSelect = True
        Me.ucFDate.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ucFDate.Name = "ucFDate"
        Me.ucFDate.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucFDate.Size = New System.Drawing.Size(92, 21)
        Me.ucFDate.TabIndex = 8
        Me.ucFDate.TabStop = False
        Me.ucFDate.Value = "    /  /"
        '
        'btnExit
        '
        Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnExit.Image = My.Resources.Resources.arrow_left_blue
        Me.btnExit.Location = New System.Drawing.Point(8, 81)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(101, 23)
        Me.btnExit.TabIndex = 13
        Me.btnExit.Text = "خروج"
        Me.btnExit.Tooltip = "Esc"
        '
        'btnSaveHeader
        '
        Me.btnSaveHeader.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveHeader.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnSaveHeader.Image = My.Resources.Resources.disk_blue
        Me.btnSaveHeader.Location = New System.Drawing.Point(111, 81)
        Me.btnSaveHeader.Name = "btnSaveHeader"
        Me.btnSaveHeader.Size = New System.Drawing.Size(101, 23)
        Me.btnSaveHeader.TabIndex = 12
        Me.btnSaveHeader.Text = "ثبت برگه"
        '
        'txtRowDesc
        '
        Me.txtRowDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRowDesc.Border.Class = "TextBoxBorder"
        Me.txtRowDesc.FocusHighlightEnabled = True
        Me.txtRowDesc.Location = New System.Drawing.Point(321, 81)
        Me.txtRowDesc.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowDesc.Name = "txtRowDesc"
        Me.txtRowDesc.Size = New System.Drawing.Size(357, 23)
        Me.txtRowDesc.TabIndex = 7
        '
        'LabelX2
        '
        Me.LabelX2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX2.Location = New System.Drawing.Point(706, 81)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(122, 23)
        Me.LabelX2.TabIndex = 14
        Me.LabelX2.Text = "توضیحات"
        '
        'PanelDetail
        '
        Me.PanelDetail.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelDetail.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelDetail.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelDetail.Controls.Add(Me.btnGN_Appendix)
        Me.PanelDetail.Controls.Add(Me.btnViewPR_BeforeInvoiceH)
        Me.PanelDetail.Controls.Add(Me.btnRemovePR_BeforeInvoiceH)
        Me.PanelDetail.Controls.Add(Me.txtPR_BeforeInvoiceH_Info)
        Me.PanelDetail.Controls.Add(Me.btnSelectPR_BeforeInvoiceH)
        Me.PanelDetail.Controls.Add(Me.LabelX25)
        Me.PanelDetail.Controls.Add(Me.txtSumItemTot)
        Me.PanelDetail.Controls.Add(Me.LabelX8)
        Me.PanelDetail.Controls.Add(Me.ProgressBarItem1)
        Me.PanelDetail.Controls.Add(Me.btnAdd)
        Me.PanelDetail.Controls.Add(Me.btnView)
        Me.PanelDetail.Controls.Add(Me.btnDelete)
        Me.PanelDetail.Controls.Add(Me.btnEdit)
        Me.PanelDetail.Controls.Add(Me.GridEX1)
        Me.PanelDetail.Location = New System.Drawing.Point(3, 107)
        Me.PanelDetail.Name = "PanelDetail"
        Me.PanelDetail.Size = New System.Drawing.Size(828, 451)
        Me.PanelDetail.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelDetail.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelDetail.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelDetail.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelDetail.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelDetail.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelDetail.Style.GradientAngle = 90
        Me.PanelDetail.TabIndex = 14
        '
        'btnViewPR_BeforeInvoiceH
        '
        Me.btnViewPR_BeforeInvoiceH.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnViewPR_BeforeInvoiceH.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnViewPR_BeforeInvoiceH.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnViewPR_BeforeInvoiceH.Image = My.Resources.Resources.view1
        Me.btnViewPR_BeforeInvoiceH.Location = New System.Drawing.Point(244, 11)
        Me.btnViewPR_BeforeInvoiceH.Name = "btnViewPR_BeforeInvoiceH"
        Me.btnViewPR_BeforeInvoiceH.Size = New System.Drawing.Size(27, 23)
        Me.btnViewPR_BeforeInvoiceH.TabIndex = 34
        Me.btnViewPR_BeforeInvoiceH.TabStop = False
        Me.btnViewPR_BeforeInvoiceH.Tooltip = "F2"
        '
        'btnRemovePR_BeforeInvoiceH
        '
        Me.btnRemovePR_BeforeInvoiceH.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnRemovePR_BeforeInvoiceH.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemovePR_BeforeInvoiceH.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnRemovePR_BeforeInvoiceH.Image = My.Resources.Resources.delete21
        Me.btnRemovePR_BeforeInvoiceH.Location = New System.Drawing.Point(215, 11)
        Me.btnRemovePR_BeforeInvoiceH.Name = "btnRemovePR_BeforeInvoiceH"
        Me.btnRemovePR_BeforeInvoiceH.Size = New System.Drawing.Size(27, 23)
        Me.btnRemovePR_BeforeInvoiceH.TabIndex = 30
        Me.btnRemovePR_BeforeInvoiceH.TabStop = False
        Me.btnRemovePR_BeforeInvoiceH.Tooltip = "F2"
        '
        'txtPR_BeforeInvoiceH_Info
        '
        Me.txtPR_BeforeInvoiceH_Info.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPR_BeforeInvoiceH_Info.BackColor = System.Drawing.SystemColors.Info
        Me.txtPR_BeforeInvoiceH_Info.Border.Class = "TextBoxBorder"
        Me.txtPR_BeforeInvoiceH_Info.FocusHighlightEnabled = True
        Me.txtPR_BeforeInvoiceH_Info.Location = New System.Drawing.Point(3, 11)
        Me.txtPR_BeforeInvoiceH_Info.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtPR_BeforeInvoiceH_Info.Name = "txtPR_BeforeInvoiceH_Info"
        Me.txtPR_BeforeInvoiceH_Info.ReadOnly = True
        Me.txtPR_BeforeInvoiceH_Info.Size = New System.Drawing.Size(210, 23)
        Me.txtPR_BeforeInvoiceH_Info.TabIndex = 33
        Me.txtPR_BeforeInvoiceH_Info.TabStop = False
        '
        'btnSelectPR_BeforeInvoiceH
        '
        Me.btnSelectPR_BeforeInvoiceH.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSelectPR_BeforeInvoiceH.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelectPR_BeforeInvoiceH.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnSelectPR_BeforeInvoiceH.Location = New System.Drawing.Point(273, 11)
        Me.btnSelectPR_BeforeInvoiceH.Name = "btnSelectPR_BeforeInvoiceH"
        Me.btnSelectPR_BeforeInvoiceH.Size = New System.Drawing.Size(27, 23)
        Me.btnSelectPR_BeforeInvoiceH.TabIndex = 28
        Me.btnSelectPR_BeforeInvoiceH.Text = "..."
        Me.btnSelectPR_BeforeInvoiceH.Tooltip = "F2"
        '
        'LabelX25
        '
        Me.LabelX25.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX25.Location = New System.Drawing.Point(306, 11)
        Me.LabelX25.Name = "LabelX25"
        Me.LabelX25.Size = New System.Drawing.Size(133, 23)
        Me.LabelX25.TabIndex = 29
        Me.LabelX25.Text = "پیش فاکتور خرید مرتبط"
        '
        'txtSumItemTot
        '
        Me.txtSumItemTot.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtSumItemTot.BackColor = System.Drawing.SystemColors.Info
        Me.txtSumItemTot.Border.Class = "TextBoxBorder"
        Me.txtSumItemTot.FocusHighlightEnabled = True
        Me.txtSumItemTot.Location = New System.Drawing.Point(3, 423)
        Me.txtSumItemTot.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtSumItemTot.Name = "txtSumItemTot"
        Me.txtSumItemTot.ReadOnly = True
        Me.txtSumItemTot.Size = New System.Drawing.Size(206, 23)
        Me.txtSumItemTot.TabIndex = 9
        Me.txtSumItemTot.TabStop = False
        Me.txtSumItemTot.Text = "0"
        Me.txtSumItemTot.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LabelX8
        '
        Me.LabelX8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelX8.Location = New System.Drawing.Point(215, 423)
        Me.LabelX8.Name = "LabelX8"
        Me.LabelX8.Size = New System.Drawing.Size(114, 23)
        Me.LabelX8.TabIndex = 8
        Me.LabelX8.Text = "جمع مبلغ کالاها"
        '
        'ProgressBarItem1
        '
        Me.ProgressBarItem1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBarItem1.Location = New System.Drawing.Point(449, 4)
        Me.ProgressBarItem1.Name = "ProgressBarItem1"
        Me.ProgressBarItem1.Size = New System.Drawing.Size(204, 32)
        Me.ProgressBarItem1.TabIndex = 6
        Me.ProgressBarItem1.Text = "ProgressBarX1"
        Me.ProgressBarItem1.Visible = False
        '
        'btnAdd
        '
        Me.btnAdd.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdd.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnAdd.Image = My.Resources.Resources.Add_24
        Me.btnAdd.Location = New System.Drawing.Point(794, 4)
        Me.btnAdd.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(31, 32)
        Me.btnAdd.TabIndex = 0
        Me.btnAdd.TabStop = False
        Me.btnAdd.Tooltip = "افزودن Insert"
        '
        'btnView
        '
        Me.btnView.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnView.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnView.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnView.Image = My.Resources.Resources.view_24
        Me.btnView.Location = New System.Drawing.Point(728, 4)
        Me.btnView.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnView.Name = "btnView"
        Me.btnView.Size = New System.Drawing.Size(31, 32)
        Me.btnView.TabIndex = 4
        Me.btnView.TabStop = False
        Me.btnView.Tooltip = "مشاهده"
        '
        'btnDelete
        '
        Me.btnDelete.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnDelete.Image = My.Resources.Resources.Delete_24
        Me.btnDelete.Location = New System.Drawing.Point(696, 4)
        Me.btnDelete.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(31, 32)
        Me.btnDelete.TabIndex = 5
        Me.btnDelete.TabStop = False
        Me.btnDelete.Tooltip = "حذف"
        '
        'btnEdit
        '
        Me.btnEdit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEdit.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnEdit.Image = My.Resources.Resources.Edit_24
        Me.btnEdit.Location = New System.Drawing.Point(761, 4)
        Me.btnEdit.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(31, 32)
        Me.btnEdit.TabIndex = 2
        Me.btnEdit.TabStop = False
        Me.btnEdit.Tooltip = "ویرایش"
        '
        'GridEX1
        '
        Me.GridEX1.AllowColumnDrag = False
        Me.GridEX1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridEX1.AutomaticSort = False
        Me.GridEX1.BuiltInTextsData = resources.GetString("GridEX1.BuiltInTextsData")
        Me.GridEX1.CellToolTip = Janus.Windows.GridEX.CellToolTip.OverflowCaptions
        GridEX1_DesignTimeLayout.LayoutString = resources.GetString("GridEX1_DesignTimeLayout.LayoutString")
        Me.GridEX1.DesignTimeLayout = GridEX1_DesignTimeLayout
        Me.GridEX1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.GridEX1.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Solid
        Me.GridEX1.GroupByBoxVisible = False
        Me.GridEX1.GroupMode = Janus.Windows.GridEX.GroupMode.Collapsed
        Me.GridEX1.GroupRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.True
        Me.GridEX1.GroupTotals = Janus.Windows.GridEX.GroupTotals.Always
        Me.GridEX1.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.GridEX1.Location = New System.Drawing.Point(3, 40)
        Me.GridEX1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GridEX1.Name = "GridEX1"
        Me.GridEX1.RecordNavigator = True
        Me.GridEX1.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.RowPosition
        Me.GridEX1.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX1.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
        Me.GridEX1.Size = New System.Drawing.Size(822, 380)
        Me.GridEX1.TabIndex = 7
        Me.GridEX1.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.ControlNavigatesSingleKeyNavigatesExplore
        Me.GridEX1.TotalRow = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX1.TotalRowFormatStyle.BackColor = System.Drawing.SystemColors.Info
        Me.GridEX1.TotalRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.True
        Me.GridEX1.TotalRowPosition = Janus.Windows.GridEX.TotalRowPosition.BottomFixed
        Me.GridEX1.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'btnGN_Appendix
        '
        Me.btnGN_Appendix.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnGN_Appendix.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGN_Appendix.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnGN_Appendix.Image = My.Resources.Resources.paperclip
        Me.btnGN_Appendix.Location = New System.Drawing.Point(659, 4)
        Me.btnGN_Appendix.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnGN_Appendix.Name = "btnGN_Appendix"
        Me.btnGN_Appendix.Size = New System.Drawing.Size(31, 32)
        Me.btnGN_Appendix.TabIndex = 36
        Me.btnGN_Appendix.Tooltip = "مشاهده ضمائم"
        '
        'PR_FrmNewOrderToBuyH
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(834, 561)
        Me.Controls.Add(Me.PanelBackground)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "PR_FrmNewOrderToBuyH"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "دستور خرید"
        Me.PanelBackground.ResumeLayout(False)
        Me.PanelDetail.ResumeLayout(False)
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBackground As DevComponents.DotNetBar.PanelEx
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtRowDesc As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnExit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnSaveHeader As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lblucFDate1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucFDate As MelriRia.ucFarsiDate
    Friend WithEvents txtDocNo As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents PanelDetail As DevComponents.DotNetBar.PanelEx
    Friend WithEvents btnEditHeader As DevComponents.DotNetBar.ButtonX
    Friend WithEvents GridEX1 As Janus.Windows.GridEX.GridEX
    Friend WithEvents btnAdd As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnView As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnDelete As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnEdit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnNewHeader As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX5 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX7 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX14 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX13 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ProgressBarItem1 As DevComponents.DotNetBar.Controls.ProgressBarX
    Friend WithEvents btnRemove_GN_Person_GN_Fix_PersonType_Vendor As DevComponents.DotNetBar.ButtonX
    Friend WithEvents txtGN_Person_GN_Fix_PersonType_RowCode_Vendor As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtGN_Person_ID_N_Vendor As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnSelect_GN_Person_GN_Fix_PersonType_Vendor As DevComponents.DotNetBar.ButtonX
    Friend WithEvents txtConditions As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtSumItemTot As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX8 As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnRemovePR_BeforeInvoiceH As DevComponents.DotNetBar.ButtonX
    Friend WithEvents txtPR_BeforeInvoiceH_Info As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnSelectPR_BeforeInvoiceH As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX25 As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnViewPR_BeforeInvoiceH As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnGN_Appendix As DevComponents.DotNetBar.ButtonX
End Class
