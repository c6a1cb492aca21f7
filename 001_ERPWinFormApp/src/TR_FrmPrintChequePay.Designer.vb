<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TR_FrmPrintChequePay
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TR_FrmPrintChequePay))
        Me.PanelBackground = New DevComponents.DotNetBar.PanelEx
        Me.btnEditPattern = New DevComponents.DotNetBar.ButtonX
        Me.LabelX16 = New DevComponents.DotNetBar.LabelX
        Me.txtBabt_Print = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtDarVajh_Print = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.cboDarVajh_Print = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.ComboItem1 = New DevComponents.Editors.ComboItem
        Me.ComboItem2 = New DevComponents.Editors.ComboItem
        Me.ComboItem3 = New DevComponents.Editors.ComboItem
        Me.ComboItem4 = New DevComponents.Editors.ComboItem
        Me.ComboItem5 = New DevComponents.Editors.ComboItem
        Me.ComboItem6 = New DevComponents.Editors.ComboItem
        Me.ComboItem7 = New DevComponents.Editors.ComboItem
        Me.ComboItem8 = New DevComponents.Editors.ComboItem
        Me.ComboItem9 = New DevComponents.Editors.ComboItem
        Me.ComboItem10 = New DevComponents.Editors.ComboItem
        Me.LabelX15 = New DevComponents.DotNetBar.LabelX
        Me.ucfTR_ChequePrintPattern = New MelriRia.ucFKSelector2
        Me.LabelX6 = New DevComponents.DotNetBar.LabelX
        Me.txtRowDesc_Print = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX7 = New DevComponents.DotNetBar.LabelX
        Me.GroupPanel1 = New DevComponents.DotNetBar.Controls.GroupPanel
        Me.LabelX13 = New DevComponents.DotNetBar.LabelX
        Me.LabelX12 = New DevComponents.DotNetBar.LabelX
        Me.LabelX8 = New DevComponents.DotNetBar.LabelX
        Me.txtTR_GuarantyTypeObverse_N = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtTR_GuarantyType_N = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtTR_Fix_ChequeType_N = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtFDate2 = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtFDate1 = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtGN_Person_N = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtGN_Person_C = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtSerial = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtTR_BankAccount_N = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtTR_BankAccount_C = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtTR_Coffer_N = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX14 = New DevComponents.DotNetBar.LabelX
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX
        Me.txtRowDesc = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX
        Me.LabelX9 = New DevComponents.DotNetBar.LabelX
        Me.txtTot = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtBabat = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX10 = New DevComponents.DotNetBar.LabelX
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX
        Me.LabelX11 = New DevComponents.DotNetBar.LabelX
        Me.chkIsTodayCheque = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.btnPrint = New DevComponents.DotNetBar.ButtonX
        Me.btnExit = New DevComponents.DotNetBar.ButtonX
        Me.PanelBackground.SuspendLayout()
        Me.GroupPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelBackground
        '
        Me.PanelBackground.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackground.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackground.Controls.Add(Me.btnEditPattern)
        Me.PanelBackground.Controls.Add(Me.LabelX16)
        Me.PanelBackground.Controls.Add(Me.txtBabt_Print)
        Me.PanelBackground.Controls.Add(Me.txtDarVajh_Print)
        Me.PanelBackground.Controls.Add(Me.cboDarVajh_Print)
        Me.PanelBackground.Controls.Add(Me.LabelX15)
        Me.PanelBackground.Controls.Add(Me.ucfTR_ChequePrintPattern)
        Me.PanelBackground.Controls.Add(Me.LabelX6)
        Me.PanelBackground.Controls.Add(Me.txtRowDesc_Print)
        Me.PanelBackground.Controls.Add(Me.LabelX7)
        Me.PanelBackground.Controls.Add(Me.GroupPanel1)
        Me.PanelBackground.Controls.Add(Me.btnPrint)
        Me.PanelBackground.Controls.Add(Me.btnExit)
        Me.PanelBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackground.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackground.Name = "PanelBackground"
        Me.PanelBackground.Size = New System.Drawing.Size(702, 402)
        Me.PanelBackground.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelBackground.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelBackground.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelBackground.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelBackground.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelBackground.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelBackground.Style.GradientAngle = 90
        Me.PanelBackground.TabIndex = 0
        '
        'btnEditPattern
        '
        Me.btnEditPattern.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnEditPattern.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnEditPattern.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnEditPattern.Image = My.Resources.Resources.Edit_24
        Me.btnEditPattern.Location = New System.Drawing.Point(10, 367)
        Me.btnEditPattern.Name = "btnEditPattern"
        Me.btnEditPattern.Size = New System.Drawing.Size(101, 27)
        Me.btnEditPattern.TabIndex = 46
        Me.btnEditPattern.Text = "ویرایش الگو"
        Me.btnEditPattern.Tooltip = "F2"
        '
        'LabelX16
        '
        Me.LabelX16.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX16.Location = New System.Drawing.Point(569, 313)
        Me.LabelX16.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.LabelX16.Name = "LabelX16"
        Me.LabelX16.Size = New System.Drawing.Size(121, 23)
        Me.LabelX16.TabIndex = 45
        Me.LabelX16.Text = "بابت"
        '
        'txtBabt_Print
        '
        Me.txtBabt_Print.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtBabt_Print.Border.Class = "TextBoxBorder"
        Me.txtBabt_Print.FocusHighlightEnabled = True
        Me.txtBabt_Print.Location = New System.Drawing.Point(10, 313)
        Me.txtBabt_Print.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtBabt_Print.Name = "txtBabt_Print"
        Me.txtBabt_Print.Size = New System.Drawing.Size(553, 23)
        Me.txtBabt_Print.TabIndex = 3
        '
        'txtDarVajh_Print
        '
        Me.txtDarVajh_Print.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtDarVajh_Print.Border.Class = "TextBoxBorder"
        Me.txtDarVajh_Print.FocusHighlightEnabled = True
        Me.txtDarVajh_Print.Location = New System.Drawing.Point(189, 287)
        Me.txtDarVajh_Print.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtDarVajh_Print.Name = "txtDarVajh_Print"
        Me.txtDarVajh_Print.Size = New System.Drawing.Size(270, 23)
        Me.txtDarVajh_Print.TabIndex = 2
        '
        'cboDarVajh_Print
        '
        Me.cboDarVajh_Print.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboDarVajh_Print.DisplayMember = "Text"
        Me.cboDarVajh_Print.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboDarVajh_Print.ItemHeight = 17
        Me.cboDarVajh_Print.Items.AddRange(New Object() {Me.ComboItem1, Me.ComboItem2, Me.ComboItem3, Me.ComboItem4, Me.ComboItem5, Me.ComboItem6, Me.ComboItem7, Me.ComboItem8, Me.ComboItem9, Me.ComboItem10})
        Me.cboDarVajh_Print.Location = New System.Drawing.Point(462, 287)
        Me.cboDarVajh_Print.Name = "cboDarVajh_Print"
        Me.cboDarVajh_Print.Size = New System.Drawing.Size(101, 23)
        Me.cboDarVajh_Print.TabIndex = 1
        '
        'ComboItem1
        '
        Me.ComboItem1.Text = "حامل"
        '
        'ComboItem2
        '
        Me.ComboItem2.Text = "آقای"
        '
        'ComboItem3
        '
        Me.ComboItem3.Text = "خانم"
        '
        'ComboItem4
        '
        Me.ComboItem4.Text = "شرکت"
        '
        'ComboItem5
        '
        Me.ComboItem5.Text = "بنگاه"
        '
        'ComboItem6
        '
        Me.ComboItem6.Text = "سازمان"
        '
        'ComboItem7
        '
        Me.ComboItem7.Text = "موسسه"
        '
        'ComboItem8
        '
        Me.ComboItem8.Text = "بانک"
        '
        'ComboItem9
        '
        Me.ComboItem9.Text = "خودتان"
        '
        'ComboItem10
        '
        Me.ComboItem10.Text = "آورنده"
        '
        'LabelX15
        '
        Me.LabelX15.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX15.Location = New System.Drawing.Point(569, 287)
        Me.LabelX15.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.LabelX15.Name = "LabelX15"
        Me.LabelX15.Size = New System.Drawing.Size(121, 23)
        Me.LabelX15.TabIndex = 41
        Me.LabelX15.Text = "در وجه"
        '
        'ucfTR_ChequePrintPattern
        '
        Me.ucfTR_ChequePrintPattern.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfTR_ChequePrintPattern.BackColor = System.Drawing.Color.Transparent
        Me.ucfTR_ChequePrintPattern.ButtonEnabled = True
        Me.ucfTR_ChequePrintPattern.ConnectionString = ""
        Me.ucfTR_ChequePrintPattern.FieldDesc = "RowName"
        Me.ucfTR_ChequePrintPattern.FieldDescCaption = "نام الگو"
        Me.ucfTR_ChequePrintPattern.FieldId = "RowID"
        Me.ucfTR_ChequePrintPattern.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfTR_ChequePrintPattern.ID = -1.0R
        Me.ucfTR_ChequePrintPattern.Location = New System.Drawing.Point(189, 263)
        Me.ucfTR_ChequePrintPattern.LostFocusAfterSelect = True
        Me.ucfTR_ChequePrintPattern.Name = "ucfTR_ChequePrintPattern"
        Me.ucfTR_ChequePrintPattern.OrderByField = "RowName"
        Me.ucfTR_ChequePrintPattern.OrderByMode = MelriRia.ucFKSelector2.OrderByClause.Asc
        Me.ucfTR_ChequePrintPattern.ReturnDesc = ""
        Me.ucfTR_ChequePrintPattern.ReturnId = -1.0R
        Me.ucfTR_ChequePrintPattern.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfTR_ChequePrintPattern.Size = New System.Drawing.Size(374, 21)
        Me.ucfTR_ChequePrintPattern.TabIndex = 0
        Me.ucfTR_ChequePrintPattern.TableName = "TR_ChequePrintPattern"
        Me.ucfTR_ChequePrintPattern.WhereClause = ""
        '
        'LabelX6
        '
        Me.LabelX6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX6.Location = New System.Drawing.Point(569, 262)
        Me.LabelX6.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.LabelX6.Name = "LabelX6"
        Me.LabelX6.Size = New System.Drawing.Size(121, 21)
        Me.LabelX6.TabIndex = 39
        Me.LabelX6.Text = "الگوی چاپ چک"
        '
        'txtRowDesc_Print
        '
        Me.txtRowDesc_Print.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtRowDesc_Print.Border.Class = "TextBoxBorder"
        Me.txtRowDesc_Print.FocusHighlightEnabled = True
        Me.txtRowDesc_Print.Location = New System.Drawing.Point(10, 339)
        Me.txtRowDesc_Print.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowDesc_Print.Name = "txtRowDesc_Print"
        Me.txtRowDesc_Print.Size = New System.Drawing.Size(553, 23)
        Me.txtRowDesc_Print.TabIndex = 4
        '
        'LabelX7
        '
        Me.LabelX7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX7.Location = New System.Drawing.Point(569, 339)
        Me.LabelX7.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.LabelX7.Name = "LabelX7"
        Me.LabelX7.Size = New System.Drawing.Size(121, 23)
        Me.LabelX7.TabIndex = 38
        Me.LabelX7.Text = "توضیحات"
        '
        'GroupPanel1
        '
        Me.GroupPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupPanel1.CanvasColor = System.Drawing.SystemColors.Control
        Me.GroupPanel1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.GroupPanel1.Controls.Add(Me.LabelX13)
        Me.GroupPanel1.Controls.Add(Me.LabelX12)
        Me.GroupPanel1.Controls.Add(Me.LabelX8)
        Me.GroupPanel1.Controls.Add(Me.txtTR_GuarantyTypeObverse_N)
        Me.GroupPanel1.Controls.Add(Me.txtTR_GuarantyType_N)
        Me.GroupPanel1.Controls.Add(Me.txtTR_Fix_ChequeType_N)
        Me.GroupPanel1.Controls.Add(Me.txtFDate2)
        Me.GroupPanel1.Controls.Add(Me.txtFDate1)
        Me.GroupPanel1.Controls.Add(Me.txtGN_Person_N)
        Me.GroupPanel1.Controls.Add(Me.txtGN_Person_C)
        Me.GroupPanel1.Controls.Add(Me.txtSerial)
        Me.GroupPanel1.Controls.Add(Me.txtTR_BankAccount_N)
        Me.GroupPanel1.Controls.Add(Me.txtTR_BankAccount_C)
        Me.GroupPanel1.Controls.Add(Me.txtTR_Coffer_N)
        Me.GroupPanel1.Controls.Add(Me.LabelX14)
        Me.GroupPanel1.Controls.Add(Me.LabelX1)
        Me.GroupPanel1.Controls.Add(Me.LabelX2)
        Me.GroupPanel1.Controls.Add(Me.LabelX5)
        Me.GroupPanel1.Controls.Add(Me.txtRowDesc)
        Me.GroupPanel1.Controls.Add(Me.LabelX4)
        Me.GroupPanel1.Controls.Add(Me.LabelX9)
        Me.GroupPanel1.Controls.Add(Me.txtTot)
        Me.GroupPanel1.Controls.Add(Me.txtBabat)
        Me.GroupPanel1.Controls.Add(Me.LabelX10)
        Me.GroupPanel1.Controls.Add(Me.LabelX3)
        Me.GroupPanel1.Controls.Add(Me.LabelX11)
        Me.GroupPanel1.Controls.Add(Me.chkIsTodayCheque)
        Me.GroupPanel1.Location = New System.Drawing.Point(3, 3)
        Me.GroupPanel1.Name = "GroupPanel1"
        Me.GroupPanel1.Size = New System.Drawing.Size(695, 254)
        '
        '
        '
        Me.GroupPanel1.Style.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.GroupPanel1.Style.BackColorGradientAngle = 90
        Me.GroupPanel1.Style.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.GroupPanel1.Style.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.GroupPanel1.Style.BorderBottomWidth = 1
        Me.GroupPanel1.Style.BorderColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.GroupPanel1.Style.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.GroupPanel1.Style.BorderLeftWidth = 1
        Me.GroupPanel1.Style.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.GroupPanel1.Style.BorderRightWidth = 1
        Me.GroupPanel1.Style.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.GroupPanel1.Style.BorderTopWidth = 1
        Me.GroupPanel1.Style.CornerDiameter = 4
        Me.GroupPanel1.Style.CornerType = DevComponents.DotNetBar.eCornerType.Rounded
        Me.GroupPanel1.Style.TextAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Center
        Me.GroupPanel1.Style.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.GroupPanel1.Style.TextLineAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Near
        Me.GroupPanel1.TabIndex = 7
        Me.GroupPanel1.Text = "مشخصات چک"
        '
        'LabelX13
        '
        Me.LabelX13.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX13.Location = New System.Drawing.Point(563, 53)
        Me.LabelX13.Name = "LabelX13"
        Me.LabelX13.Size = New System.Drawing.Size(121, 23)
        Me.LabelX13.TabIndex = 46
        Me.LabelX13.Text = "نوع طرف تضمین"
        '
        'LabelX12
        '
        Me.LabelX12.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX12.Location = New System.Drawing.Point(563, 28)
        Me.LabelX12.Name = "LabelX12"
        Me.LabelX12.Size = New System.Drawing.Size(121, 23)
        Me.LabelX12.TabIndex = 45
        Me.LabelX12.Text = "نوع تضمین"
        '
        'LabelX8
        '
        Me.LabelX8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX8.Location = New System.Drawing.Point(563, 3)
        Me.LabelX8.Name = "LabelX8"
        Me.LabelX8.Size = New System.Drawing.Size(121, 23)
        Me.LabelX8.TabIndex = 44
        Me.LabelX8.Text = "نوع چک"
        '
        'txtTR_GuarantyTypeObverse_N
        '
        Me.txtTR_GuarantyTypeObverse_N.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTR_GuarantyTypeObverse_N.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtTR_GuarantyTypeObverse_N.Border.Class = "TextBoxBorder"
        Me.txtTR_GuarantyTypeObverse_N.FocusHighlightEnabled = True
        Me.txtTR_GuarantyTypeObverse_N.Location = New System.Drawing.Point(183, 53)
        Me.txtTR_GuarantyTypeObverse_N.Name = "txtTR_GuarantyTypeObverse_N"
        Me.txtTR_GuarantyTypeObverse_N.ReadOnly = True
        Me.txtTR_GuarantyTypeObverse_N.Size = New System.Drawing.Size(374, 23)
        Me.txtTR_GuarantyTypeObverse_N.TabIndex = 43
        Me.txtTR_GuarantyTypeObverse_N.TabStop = False
        '
        'txtTR_GuarantyType_N
        '
        Me.txtTR_GuarantyType_N.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTR_GuarantyType_N.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtTR_GuarantyType_N.Border.Class = "TextBoxBorder"
        Me.txtTR_GuarantyType_N.FocusHighlightEnabled = True
        Me.txtTR_GuarantyType_N.Location = New System.Drawing.Point(183, 28)
        Me.txtTR_GuarantyType_N.Name = "txtTR_GuarantyType_N"
        Me.txtTR_GuarantyType_N.ReadOnly = True
        Me.txtTR_GuarantyType_N.Size = New System.Drawing.Size(374, 23)
        Me.txtTR_GuarantyType_N.TabIndex = 42
        Me.txtTR_GuarantyType_N.TabStop = False
        '
        'txtTR_Fix_ChequeType_N
        '
        Me.txtTR_Fix_ChequeType_N.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTR_Fix_ChequeType_N.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtTR_Fix_ChequeType_N.Border.Class = "TextBoxBorder"
        Me.txtTR_Fix_ChequeType_N.FocusHighlightEnabled = True
        Me.txtTR_Fix_ChequeType_N.Location = New System.Drawing.Point(414, 3)
        Me.txtTR_Fix_ChequeType_N.Name = "txtTR_Fix_ChequeType_N"
        Me.txtTR_Fix_ChequeType_N.ReadOnly = True
        Me.txtTR_Fix_ChequeType_N.Size = New System.Drawing.Size(143, 23)
        Me.txtTR_Fix_ChequeType_N.TabIndex = 41
        Me.txtTR_Fix_ChequeType_N.TabStop = False
        '
        'txtFDate2
        '
        Me.txtFDate2.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtFDate2.Border.Class = "TextBoxBorder"
        Me.txtFDate2.FocusHighlightEnabled = True
        Me.txtFDate2.Location = New System.Drawing.Point(4, 28)
        Me.txtFDate2.Name = "txtFDate2"
        Me.txtFDate2.ReadOnly = True
        Me.txtFDate2.Size = New System.Drawing.Size(92, 23)
        Me.txtFDate2.TabIndex = 40
        Me.txtFDate2.TabStop = False
        '
        'txtFDate1
        '
        Me.txtFDate1.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtFDate1.Border.Class = "TextBoxBorder"
        Me.txtFDate1.FocusHighlightEnabled = True
        Me.txtFDate1.Location = New System.Drawing.Point(4, 3)
        Me.txtFDate1.Name = "txtFDate1"
        Me.txtFDate1.ReadOnly = True
        Me.txtFDate1.Size = New System.Drawing.Size(92, 23)
        Me.txtFDate1.TabIndex = 40
        Me.txtFDate1.TabStop = False
        '
        'txtGN_Person_N
        '
        Me.txtGN_Person_N.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGN_Person_N.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtGN_Person_N.Border.Class = "TextBoxBorder"
        Me.txtGN_Person_N.FocusHighlightEnabled = True
        Me.txtGN_Person_N.Location = New System.Drawing.Point(183, 153)
        Me.txtGN_Person_N.Name = "txtGN_Person_N"
        Me.txtGN_Person_N.ReadOnly = True
        Me.txtGN_Person_N.Size = New System.Drawing.Size(229, 23)
        Me.txtGN_Person_N.TabIndex = 40
        Me.txtGN_Person_N.TabStop = False
        '
        'txtGN_Person_C
        '
        Me.txtGN_Person_C.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGN_Person_C.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtGN_Person_C.Border.Class = "TextBoxBorder"
        Me.txtGN_Person_C.FocusHighlightEnabled = True
        Me.txtGN_Person_C.Location = New System.Drawing.Point(414, 153)
        Me.txtGN_Person_C.Name = "txtGN_Person_C"
        Me.txtGN_Person_C.ReadOnly = True
        Me.txtGN_Person_C.Size = New System.Drawing.Size(143, 23)
        Me.txtGN_Person_C.TabIndex = 40
        Me.txtGN_Person_C.TabStop = False
        '
        'txtSerial
        '
        Me.txtSerial.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSerial.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtSerial.Border.Class = "TextBoxBorder"
        Me.txtSerial.FocusHighlightEnabled = True
        Me.txtSerial.Location = New System.Drawing.Point(414, 128)
        Me.txtSerial.Name = "txtSerial"
        Me.txtSerial.ReadOnly = True
        Me.txtSerial.Size = New System.Drawing.Size(143, 23)
        Me.txtSerial.TabIndex = 40
        Me.txtSerial.TabStop = False
        '
        'txtTR_BankAccount_N
        '
        Me.txtTR_BankAccount_N.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTR_BankAccount_N.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtTR_BankAccount_N.Border.Class = "TextBoxBorder"
        Me.txtTR_BankAccount_N.FocusHighlightEnabled = True
        Me.txtTR_BankAccount_N.Location = New System.Drawing.Point(183, 103)
        Me.txtTR_BankAccount_N.Name = "txtTR_BankAccount_N"
        Me.txtTR_BankAccount_N.ReadOnly = True
        Me.txtTR_BankAccount_N.Size = New System.Drawing.Size(229, 23)
        Me.txtTR_BankAccount_N.TabIndex = 40
        Me.txtTR_BankAccount_N.TabStop = False
        '
        'txtTR_BankAccount_C
        '
        Me.txtTR_BankAccount_C.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTR_BankAccount_C.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtTR_BankAccount_C.Border.Class = "TextBoxBorder"
        Me.txtTR_BankAccount_C.FocusHighlightEnabled = True
        Me.txtTR_BankAccount_C.Location = New System.Drawing.Point(414, 103)
        Me.txtTR_BankAccount_C.Name = "txtTR_BankAccount_C"
        Me.txtTR_BankAccount_C.ReadOnly = True
        Me.txtTR_BankAccount_C.Size = New System.Drawing.Size(143, 23)
        Me.txtTR_BankAccount_C.TabIndex = 40
        Me.txtTR_BankAccount_C.TabStop = False
        '
        'txtTR_Coffer_N
        '
        Me.txtTR_Coffer_N.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTR_Coffer_N.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtTR_Coffer_N.Border.Class = "TextBoxBorder"
        Me.txtTR_Coffer_N.FocusHighlightEnabled = True
        Me.txtTR_Coffer_N.Location = New System.Drawing.Point(183, 78)
        Me.txtTR_Coffer_N.Name = "txtTR_Coffer_N"
        Me.txtTR_Coffer_N.ReadOnly = True
        Me.txtTR_Coffer_N.Size = New System.Drawing.Size(374, 23)
        Me.txtTR_Coffer_N.TabIndex = 40
        Me.txtTR_Coffer_N.TabStop = False
        '
        'LabelX14
        '
        Me.LabelX14.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX14.Location = New System.Drawing.Point(563, 78)
        Me.LabelX14.Name = "LabelX14"
        Me.LabelX14.Size = New System.Drawing.Size(121, 23)
        Me.LabelX14.TabIndex = 16
        Me.LabelX14.Text = "محل صدور (صندوق)"
        '
        'LabelX1
        '
        Me.LabelX1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX1.Location = New System.Drawing.Point(563, 103)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(121, 23)
        Me.LabelX1.TabIndex = 0
        Me.LabelX1.Text = "حساب بانکی"
        '
        'LabelX2
        '
        Me.LabelX2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX2.Location = New System.Drawing.Point(563, 204)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(121, 23)
        Me.LabelX2.TabIndex = 22
        Me.LabelX2.Text = "توضیحات"
        '
        'LabelX5
        '
        Me.LabelX5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX5.Location = New System.Drawing.Point(563, 153)
        Me.LabelX5.Name = "LabelX5"
        Me.LabelX5.Size = New System.Drawing.Size(121, 23)
        Me.LabelX5.TabIndex = 32
        Me.LabelX5.Text = "دریافت کننده"
        '
        'txtRowDesc
        '
        Me.txtRowDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRowDesc.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtRowDesc.Border.Class = "TextBoxBorder"
        Me.txtRowDesc.FocusHighlightEnabled = True
        Me.txtRowDesc.Location = New System.Drawing.Point(4, 204)
        Me.txtRowDesc.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowDesc.Name = "txtRowDesc"
        Me.txtRowDesc.ReadOnly = True
        Me.txtRowDesc.Size = New System.Drawing.Size(553, 23)
        Me.txtRowDesc.TabIndex = 7
        Me.txtRowDesc.TabStop = False
        '
        'LabelX4
        '
        Me.LabelX4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX4.Location = New System.Drawing.Point(353, 128)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Size = New System.Drawing.Size(55, 23)
        Me.LabelX4.TabIndex = 31
        Me.LabelX4.Text = "مبلغ چک"
        '
        'LabelX9
        '
        Me.LabelX9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX9.Location = New System.Drawing.Point(563, 179)
        Me.LabelX9.Name = "LabelX9"
        Me.LabelX9.Size = New System.Drawing.Size(121, 23)
        Me.LabelX9.TabIndex = 20
        Me.LabelX9.Text = "بابت"
        '
        'txtTot
        '
        Me.txtTot.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTot.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtTot.Border.Class = "TextBoxBorder"
        Me.txtTot.FocusHighlightEnabled = True
        Me.txtTot.Location = New System.Drawing.Point(183, 128)
        Me.txtTot.Name = "txtTot"
        Me.txtTot.ReadOnly = True
        Me.txtTot.Size = New System.Drawing.Size(164, 23)
        Me.txtTot.TabIndex = 30
        Me.txtTot.TabStop = False
        '
        'txtBabat
        '
        Me.txtBabat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBabat.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtBabat.Border.Class = "TextBoxBorder"
        Me.txtBabat.FocusHighlightEnabled = True
        Me.txtBabat.Location = New System.Drawing.Point(4, 179)
        Me.txtBabat.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtBabat.Name = "txtBabat"
        Me.txtBabat.ReadOnly = True
        Me.txtBabat.Size = New System.Drawing.Size(553, 23)
        Me.txtBabat.TabIndex = 6
        Me.txtBabat.TabStop = False
        '
        'LabelX10
        '
        Me.LabelX10.Location = New System.Drawing.Point(102, 3)
        Me.LabelX10.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.LabelX10.Name = "LabelX10"
        Me.LabelX10.Size = New System.Drawing.Size(73, 23)
        Me.LabelX10.TabIndex = 8
        Me.LabelX10.Text = "تاریخ پرداخت"
        '
        'LabelX3
        '
        Me.LabelX3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX3.Location = New System.Drawing.Point(563, 128)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(121, 23)
        Me.LabelX3.TabIndex = 28
        Me.LabelX3.Text = "شماره چک"
        '
        'LabelX11
        '
        Me.LabelX11.Location = New System.Drawing.Point(102, 28)
        Me.LabelX11.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.LabelX11.Name = "LabelX11"
        Me.LabelX11.Size = New System.Drawing.Size(73, 23)
        Me.LabelX11.TabIndex = 10
        Me.LabelX11.Text = "سررسید"
        '
        'chkIsTodayCheque
        '
        Me.chkIsTodayCheque.Enabled = False
        Me.chkIsTodayCheque.Location = New System.Drawing.Point(27, 53)
        Me.chkIsTodayCheque.Name = "chkIsTodayCheque"
        Me.chkIsTodayCheque.Size = New System.Drawing.Size(69, 23)
        Me.chkIsTodayCheque.TabIndex = 10
        Me.chkIsTodayCheque.TabStop = False
        Me.chkIsTodayCheque.Text = "چک روز"
        '
        'btnPrint
        '
        Me.btnPrint.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrint.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnPrint.Image = My.Resources.Resources.printer2
        Me.btnPrint.Location = New System.Drawing.Point(462, 367)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(101, 27)
        Me.btnPrint.TabIndex = 5
        Me.btnPrint.Text = "چاپ چک"
        Me.btnPrint.Tooltip = "F2"
        '
        'btnExit
        '
        Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnExit.Image = My.Resources.Resources.arrow_left_blue
        Me.btnExit.Location = New System.Drawing.Point(359, 367)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(101, 27)
        Me.btnExit.TabIndex = 6
        Me.btnExit.Text = "خروج"
        Me.btnExit.Tooltip = "Esc"
        '
        'TR_FrmPrintChequePay
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(702, 402)
        Me.Controls.Add(Me.PanelBackground)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "TR_FrmPrintChequePay"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "چاپ چک"
        Me.PanelBackground.ResumeLayout(False)
        Me.GroupPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBackground As DevComponents.DotNetBar.PanelEx
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtRowDesc As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnPrint As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnExit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents txtBabat As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX9 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX11 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX10 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX14 As DevComponents.DotNetBar.LabelX
    Friend WithEvents chkIsTodayCheque As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents LabelX5 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtTot As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents GroupPanel1 As DevComponents.DotNetBar.Controls.GroupPanel
    Friend WithEvents LabelX7 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtRowDesc_Print As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtTR_Coffer_N As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtSerial As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtTR_BankAccount_N As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtTR_BankAccount_C As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtFDate2 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtFDate1 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtGN_Person_N As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtGN_Person_C As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX13 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX12 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX8 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtTR_GuarantyTypeObverse_N As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtTR_GuarantyType_N As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtTR_Fix_ChequeType_N As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX6 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucfTR_ChequePrintPattern As MelriRia.ucFKSelector2
    Friend WithEvents txtDarVajh_Print As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents cboDarVajh_Print As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents ComboItem1 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem2 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem3 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem4 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem5 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem6 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem7 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem8 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem9 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem10 As DevComponents.Editors.ComboItem
    Friend WithEvents LabelX15 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX16 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtBabt_Print As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnEditPattern As DevComponents.DotNetBar.ButtonX
End Class
