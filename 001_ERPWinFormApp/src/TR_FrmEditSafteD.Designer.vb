<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TR_FrmEditSafteD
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TR_FrmEditSafteD))
        Me.PanelBackground = New DevComponents.DotNetBar.PanelEx
        Me.txtTR_Fix_SafteAction_N = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.ucFDate = New MelriRia.ucFarsiDate
        Me.txtRowDesc_D = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX7 = New DevComponents.DotNetBar.LabelX
        Me.LabelX6 = New DevComponents.DotNetBar.LabelX
        Me.GroupPanel1 = New DevComponents.DotNetBar.Controls.GroupPanel
        Me.txtPrice = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtFDate2 = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtFDate1 = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtGN_Person_N = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtGN_Person_C = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtSerial = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtSeri = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtTR_Coffer_N = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX14 = New DevComponents.DotNetBar.LabelX
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX
        Me.txtRowDesc = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX8 = New DevComponents.DotNetBar.LabelX
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX
        Me.LabelX9 = New DevComponents.DotNetBar.LabelX
        Me.txtTot = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtBabat = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX10 = New DevComponents.DotNetBar.LabelX
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX
        Me.LabelX11 = New DevComponents.DotNetBar.LabelX
        Me.AC_ucAutoDoc1 = New AC_ucAutoDoc
        Me.btnSaveAndClose = New DevComponents.DotNetBar.ButtonX
        Me.btnExit = New DevComponents.DotNetBar.ButtonX
        Me.PanelBackground.SuspendLayout()
        Me.GroupPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelBackground
        '
        Me.PanelBackground.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackground.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackground.Controls.Add(Me.txtTR_Fix_SafteAction_N)
        Me.PanelBackground.Controls.Add(Me.ucFDate)
        Me.PanelBackground.Controls.Add(Me.txtRowDesc_D)
        Me.PanelBackground.Controls.Add(Me.LabelX7)
        Me.PanelBackground.Controls.Add(Me.LabelX6)
        Me.PanelBackground.Controls.Add(Me.GroupPanel1)
        Me.PanelBackground.Controls.Add(Me.AC_ucAutoDoc1)
        Me.PanelBackground.Controls.Add(Me.btnSaveAndClose)
        Me.PanelBackground.Controls.Add(Me.btnExit)
        Me.PanelBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackground.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackground.Name = "PanelBackground"
        Me.PanelBackground.Size = New System.Drawing.Size(702, 513)
        Me.PanelBackground.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelBackground.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
        Me.PanelBackground.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground2
        Me.PanelBackground.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelBackground.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelBackground.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelBackground.Style.GradientAngle = 90
        Me.PanelBackground.TabIndex = 0
        '
        'txtTR_Fix_SafteAction_N
        '
        Me.txtTR_Fix_SafteAction_N.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTR_Fix_SafteAction_N.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtTR_Fix_SafteAction_N.Border.Class = "TextBoxBorder"
        Me.txtTR_Fix_SafteAction_N.FocusHighlightEnabled = True
        Me.txtTR_Fix_SafteAction_N.ForeColor = System.Drawing.Color.Maroon
        Me.txtTR_Fix_SafteAction_N.Location = New System.Drawing.Point(10, 190)
        Me.txtTR_Fix_SafteAction_N.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtTR_Fix_SafteAction_N.Name = "txtTR_Fix_SafteAction_N"
        Me.txtTR_Fix_SafteAction_N.ReadOnly = True
        Me.txtTR_Fix_SafteAction_N.Size = New System.Drawing.Size(408, 23)
        Me.txtTR_Fix_SafteAction_N.TabIndex = 39
        Me.txtTR_Fix_SafteAction_N.TabStop = False
        Me.txtTR_Fix_SafteAction_N.Text = "عملیات"
        Me.txtTR_Fix_SafteAction_N.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ucFDate
        '
        Me.ucFDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucFDate.BackColor = System.Drawing.Color.Transparent
        Me.ucFDate.ButtonEnabled = True
        Me.ucFDate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucFDate.Location = New System.Drawing.Point(471, 190)
        Me.ucFDate.LostFocusAfterSelect = False
        Me.ucFDate.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ucFDate.Name = "ucFDate"
        Me.ucFDate.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucFDate.Size = New System.Drawing.Size(92, 21)
        Me.ucFDate.TabIndex = 0
        Me.ucFDate.TabStop = False
        Me.ucFDate.Value = "    /  /"
        '
        'txtRowDesc_D
        '
        Me.txtRowDesc_D.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtRowDesc_D.Border.Class = "TextBoxBorder"
        Me.txtRowDesc_D.FocusHighlightEnabled = True
        Me.txtRowDesc_D.Location = New System.Drawing.Point(10, 214)
        Me.txtRowDesc_D.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowDesc_D.Name = "txtRowDesc_D"
        Me.txtRowDesc_D.Size = New System.Drawing.Size(553, 23)
        Me.txtRowDesc_D.TabIndex = 1
        '
        'LabelX7
        '
        Me.LabelX7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX7.Location = New System.Drawing.Point(569, 214)
        Me.LabelX7.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.LabelX7.Name = "LabelX7"
        Me.LabelX7.Size = New System.Drawing.Size(121, 23)
        Me.LabelX7.TabIndex = 38
        Me.LabelX7.Text = "شرح عملیات"
        '
        'LabelX6
        '
        Me.LabelX6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX6.Location = New System.Drawing.Point(569, 190)
        Me.LabelX6.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.LabelX6.Name = "LabelX6"
        Me.LabelX6.Size = New System.Drawing.Size(121, 21)
        Me.LabelX6.TabIndex = 36
        Me.LabelX6.Text = "تاریخ عملیات *"
        '
        'GroupPanel1
        '
        Me.GroupPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupPanel1.CanvasColor = System.Drawing.SystemColors.Control
        Me.GroupPanel1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.GroupPanel1.Controls.Add(Me.txtPrice)
        Me.GroupPanel1.Controls.Add(Me.txtFDate2)
        Me.GroupPanel1.Controls.Add(Me.txtFDate1)
        Me.GroupPanel1.Controls.Add(Me.txtGN_Person_N)
        Me.GroupPanel1.Controls.Add(Me.txtGN_Person_C)
        Me.GroupPanel1.Controls.Add(Me.txtSerial)
        Me.GroupPanel1.Controls.Add(Me.txtSeri)
        Me.GroupPanel1.Controls.Add(Me.txtTR_Coffer_N)
        Me.GroupPanel1.Controls.Add(Me.LabelX14)
        Me.GroupPanel1.Controls.Add(Me.LabelX1)
        Me.GroupPanel1.Controls.Add(Me.LabelX2)
        Me.GroupPanel1.Controls.Add(Me.LabelX5)
        Me.GroupPanel1.Controls.Add(Me.txtRowDesc)
        Me.GroupPanel1.Controls.Add(Me.LabelX8)
        Me.GroupPanel1.Controls.Add(Me.LabelX4)
        Me.GroupPanel1.Controls.Add(Me.LabelX9)
        Me.GroupPanel1.Controls.Add(Me.txtTot)
        Me.GroupPanel1.Controls.Add(Me.txtBabat)
        Me.GroupPanel1.Controls.Add(Me.LabelX10)
        Me.GroupPanel1.Controls.Add(Me.LabelX3)
        Me.GroupPanel1.Controls.Add(Me.LabelX11)
        Me.GroupPanel1.Location = New System.Drawing.Point(3, 3)
        Me.GroupPanel1.Name = "GroupPanel1"
        Me.GroupPanel1.Size = New System.Drawing.Size(695, 180)
        '
        '
        '
        Me.GroupPanel1.Style.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground2
        Me.GroupPanel1.Style.BackColorGradientAngle = 90
        Me.GroupPanel1.Style.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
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
        Me.GroupPanel1.TabIndex = 5
        Me.GroupPanel1.Text = "مشخصات سفته"
        '
        'txtPrice
        '
        Me.txtPrice.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPrice.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtPrice.Border.Class = "TextBoxBorder"
        Me.txtPrice.FocusHighlightEnabled = True
        Me.txtPrice.Location = New System.Drawing.Point(414, 78)
        Me.txtPrice.Name = "txtPrice"
        Me.txtPrice.ReadOnly = True
        Me.txtPrice.Size = New System.Drawing.Size(143, 23)
        Me.txtPrice.TabIndex = 41
        Me.txtPrice.TabStop = False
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
        Me.txtGN_Person_N.Location = New System.Drawing.Point(183, 28)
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
        Me.txtGN_Person_C.Location = New System.Drawing.Point(414, 28)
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
        Me.txtSerial.Location = New System.Drawing.Point(414, 53)
        Me.txtSerial.Name = "txtSerial"
        Me.txtSerial.ReadOnly = True
        Me.txtSerial.Size = New System.Drawing.Size(143, 23)
        Me.txtSerial.TabIndex = 40
        Me.txtSerial.TabStop = False
        '
        'txtSeri
        '
        Me.txtSeri.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSeri.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtSeri.Border.Class = "TextBoxBorder"
        Me.txtSeri.FocusHighlightEnabled = True
        Me.txtSeri.Location = New System.Drawing.Point(183, 53)
        Me.txtSeri.Name = "txtSeri"
        Me.txtSeri.ReadOnly = True
        Me.txtSeri.Size = New System.Drawing.Size(149, 23)
        Me.txtSeri.TabIndex = 40
        Me.txtSeri.TabStop = False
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
        Me.txtTR_Coffer_N.Location = New System.Drawing.Point(183, 3)
        Me.txtTR_Coffer_N.Name = "txtTR_Coffer_N"
        Me.txtTR_Coffer_N.ReadOnly = True
        Me.txtTR_Coffer_N.Size = New System.Drawing.Size(374, 23)
        Me.txtTR_Coffer_N.TabIndex = 40
        Me.txtTR_Coffer_N.TabStop = False
        '
        'LabelX14
        '
        Me.LabelX14.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX14.Location = New System.Drawing.Point(563, 3)
        Me.LabelX14.Name = "LabelX14"
        Me.LabelX14.Size = New System.Drawing.Size(121, 23)
        Me.LabelX14.TabIndex = 16
        Me.LabelX14.Text = "محل دریافت (صندوق)"
        '
        'LabelX1
        '
        Me.LabelX1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX1.Location = New System.Drawing.Point(338, 53)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(74, 23)
        Me.LabelX1.TabIndex = 0
        Me.LabelX1.Text = "سری سفته"
        '
        'LabelX2
        '
        Me.LabelX2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX2.Location = New System.Drawing.Point(563, 129)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(121, 23)
        Me.LabelX2.TabIndex = 22
        Me.LabelX2.Text = "توضیحات"
        '
        'LabelX5
        '
        Me.LabelX5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX5.Location = New System.Drawing.Point(563, 28)
        Me.LabelX5.Name = "LabelX5"
        Me.LabelX5.Size = New System.Drawing.Size(121, 23)
        Me.LabelX5.TabIndex = 32
        Me.LabelX5.Text = "پرداخت کننده"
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
        Me.txtRowDesc.Location = New System.Drawing.Point(4, 129)
        Me.txtRowDesc.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowDesc.Name = "txtRowDesc"
        Me.txtRowDesc.ReadOnly = True
        Me.txtRowDesc.Size = New System.Drawing.Size(553, 23)
        Me.txtRowDesc.TabIndex = 7
        Me.txtRowDesc.TabStop = False
        '
        'LabelX8
        '
        Me.LabelX8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX8.Location = New System.Drawing.Point(338, 78)
        Me.LabelX8.Name = "LabelX8"
        Me.LabelX8.Size = New System.Drawing.Size(74, 23)
        Me.LabelX8.TabIndex = 31
        Me.LabelX8.Text = "مبلغ سفته"
        '
        'LabelX4
        '
        Me.LabelX4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX4.Location = New System.Drawing.Point(563, 78)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Size = New System.Drawing.Size(121, 23)
        Me.LabelX4.TabIndex = 31
        Me.LabelX4.Text = "ارزش سفته"
        '
        'LabelX9
        '
        Me.LabelX9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX9.Location = New System.Drawing.Point(563, 104)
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
        Me.txtTot.Location = New System.Drawing.Point(183, 78)
        Me.txtTot.Name = "txtTot"
        Me.txtTot.ReadOnly = True
        Me.txtTot.Size = New System.Drawing.Size(149, 23)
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
        Me.txtBabat.Location = New System.Drawing.Point(4, 104)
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
        Me.LabelX10.Text = "تاریخ دریافت"
        '
        'LabelX3
        '
        Me.LabelX3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX3.Location = New System.Drawing.Point(563, 53)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(121, 23)
        Me.LabelX3.TabIndex = 28
        Me.LabelX3.Text = "سریال سفته"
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
        'AC_ucAutoDoc1
        '
        Me.AC_ucAutoDoc1.AC_Fix_AutoDoc_ID = CType(0, ERP_Common.Enums.AC_Fix_AutoDoc)
        Me.AC_ucAutoDoc1.AllowEditAC_AccountFloat_ID = False
        Me.AC_ucAutoDoc1.AllowEditAC_AccountTree_ID = False
        Me.AC_ucAutoDoc1.AllowEditAC_ExpenseCenter_ID = False
        Me.AC_ucAutoDoc1.AllowEditAC_Project_ID = False
        Me.AC_ucAutoDoc1.AllowEditBedTot = False
        Me.AC_ucAutoDoc1.AllowEditBesTot = False
        Me.AC_ucAutoDoc1.AllowEditInGrid = False
        Me.AC_ucAutoDoc1.AllowEditRowDesc = False
        Me.AC_ucAutoDoc1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AC_ucAutoDoc1.AutoDocID = -1
        Me.AC_ucAutoDoc1.btnPreferAccountTreesBySystem_Visible = True
        Me.AC_ucAutoDoc1.btnReCreateAutoDoc_Visible = False
        Me.AC_ucAutoDoc1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.AC_ucAutoDoc1.Location = New System.Drawing.Point(3, 273)
        Me.AC_ucAutoDoc1.Name = "AC_ucAutoDoc1"
        Me.AC_ucAutoDoc1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.AC_ucAutoDoc1.Size = New System.Drawing.Size(696, 235)
        Me.AC_ucAutoDoc1.TabIndex = 4
        Me.AC_ucAutoDoc1.TabStop = False
        '
        'btnSaveAndClose
        '
        Me.btnSaveAndClose.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveAndClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveAndClose.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnSaveAndClose.Image = My.Resources.Resources.disk_blue
        Me.btnSaveAndClose.Location = New System.Drawing.Point(462, 244)
        Me.btnSaveAndClose.Name = "btnSaveAndClose"
        Me.btnSaveAndClose.Size = New System.Drawing.Size(101, 23)
        Me.btnSaveAndClose.TabIndex = 2
        Me.btnSaveAndClose.Text = "ثبت و خروج"
        Me.btnSaveAndClose.Tooltip = "F3"
        '
        'btnExit
        '
        Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnExit.Image = My.Resources.Resources.arrow_left_blue
        Me.btnExit.Location = New System.Drawing.Point(359, 244)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(101, 23)
        Me.btnExit.TabIndex = 3
        Me.btnExit.Text = "خروج"
        Me.btnExit.Tooltip = "Esc"
        '
        'TR_FrmEditSafteD
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(702, 513)
        Me.Controls.Add(Me.PanelBackground)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "TR_FrmEditSafteD"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "ویرایش عملیات سفته"
        Me.PanelBackground.ResumeLayout(False)
        Me.GroupPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBackground As DevComponents.DotNetBar.PanelEx
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtRowDesc As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnSaveAndClose As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnExit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents txtBabat As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX9 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX11 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX10 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX14 As DevComponents.DotNetBar.LabelX
    Friend WithEvents AC_ucAutoDoc1 As AC_ucAutoDoc
    Friend WithEvents LabelX5 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtTot As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents GroupPanel1 As DevComponents.DotNetBar.Controls.GroupPanel
    Friend WithEvents LabelX7 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX6 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtRowDesc_D As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtTR_Coffer_N As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtSerial As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtSeri As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtFDate2 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtFDate1 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtGN_Person_N As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtGN_Person_C As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents ucFDate As MelriRia.ucFarsiDate
    Friend WithEvents txtTR_Fix_SafteAction_N As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtPrice As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX8 As DevComponents.DotNetBar.LabelX
End Class
