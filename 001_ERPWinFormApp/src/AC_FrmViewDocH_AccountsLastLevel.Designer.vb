<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AC_FrmViewDocH_AccountsLastLevel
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AC_FrmViewDocH_AccountsLastLevel))
        Dim GridEX1_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Me.PanelBackGround = New DevComponents.DotNetBar.PanelEx()
        Me.PanelDocH = New DevComponents.DotNetBar.PanelEx()
        Me.txtRowUpdateVersion = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX9 = New DevComponents.DotNetBar.LabelX()
        Me.txtFTimeUpdate = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtFTimeInsert = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtFDateUpdate = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX7 = New DevComponents.DotNetBar.LabelX()
        Me.txtFDateInsert = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX8 = New DevComponents.DotNetBar.LabelX()
        Me.txtUpdatedBy_N = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX6 = New DevComponents.DotNetBar.LabelX()
        Me.txtInsertedBy_N = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX()
        Me.txtAC_Fix_DocHType_ID_N = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX()
        Me.txtSearch = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtFDate = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.btnPrevious = New DevComponents.DotNetBar.ButtonX()
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.txtDocNo = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.btnNext = New DevComponents.DotNetBar.ButtonX()
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX()
        Me.txtRowDesc = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX()
        Me.ucWhere2 = New MelriRia.ucWhereBuilder2()
        Me.GridEX1 = New Janus.Windows.GridEX.GridEX()
        Me.Bar1 = New DevComponents.DotNetBar.Bar()
        Me.btnPrint = New DevComponents.DotNetBar.ButtonItem()
        Me.btnViewDocH_AccountKol = New DevComponents.DotNetBar.ButtonItem()
        Me.btnViewDocH_LastLevelGrouped = New DevComponents.DotNetBar.ButtonItem()
        Me.ucWhere1 = New MelriRia.ucWhereBuilder()
        Me.UcGridToolBar1 = New MelriRia.ucGridToolBar()
        Me.PanelBackGround.SuspendLayout()
        Me.PanelDocH.SuspendLayout()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Bar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelBackGround
        '
        Me.PanelBackGround.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackGround.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackGround.Controls.Add(Me.PanelDocH)
        Me.PanelBackGround.Controls.Add(Me.ucWhere2)
        Me.PanelBackGround.Controls.Add(Me.Bar1)
        Me.PanelBackGround.Controls.Add(Me.ucWhere1)
        Me.PanelBackGround.Controls.Add(Me.UcGridToolBar1)
        Me.PanelBackGround.Controls.Add(Me.GridEX1)
        Me.PanelBackGround.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackGround.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackGround.Name = "PanelBackGround"
        Me.PanelBackGround.Size = New System.Drawing.Size(784, 564)
        '
        '
        '
        Me.PanelBackGround.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelBackGround.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelBackGround.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelBackGround.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelBackGround.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelBackGround.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelBackGround.Style.GradientAngle = 90
        Me.PanelBackGround.TabIndex = 0
        '
        'PanelDocH
        '
        Me.PanelDocH.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelDocH.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelDocH.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelDocH.Controls.Add(Me.txtRowUpdateVersion)
        Me.PanelDocH.Controls.Add(Me.LabelX9)
        Me.PanelDocH.Controls.Add(Me.txtFTimeUpdate)
        Me.PanelDocH.Controls.Add(Me.txtFTimeInsert)
        Me.PanelDocH.Controls.Add(Me.txtFDateUpdate)
        Me.PanelDocH.Controls.Add(Me.LabelX7)
        Me.PanelDocH.Controls.Add(Me.txtFDateInsert)
        Me.PanelDocH.Controls.Add(Me.LabelX8)
        Me.PanelDocH.Controls.Add(Me.txtUpdatedBy_N)
        Me.PanelDocH.Controls.Add(Me.LabelX6)
        Me.PanelDocH.Controls.Add(Me.txtInsertedBy_N)
        Me.PanelDocH.Controls.Add(Me.LabelX5)
        Me.PanelDocH.Controls.Add(Me.txtAC_Fix_DocHType_ID_N)
        Me.PanelDocH.Controls.Add(Me.LabelX3)
        Me.PanelDocH.Controls.Add(Me.txtSearch)
        Me.PanelDocH.Controls.Add(Me.txtFDate)
        Me.PanelDocH.Controls.Add(Me.btnPrevious)
        Me.PanelDocH.Controls.Add(Me.LabelX1)
        Me.PanelDocH.Controls.Add(Me.txtDocNo)
        Me.PanelDocH.Controls.Add(Me.btnNext)
        Me.PanelDocH.Controls.Add(Me.LabelX4)
        Me.PanelDocH.Controls.Add(Me.txtRowDesc)
        Me.PanelDocH.Controls.Add(Me.LabelX2)
        Me.PanelDocH.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.PanelDocH.Location = New System.Drawing.Point(5, 68)
        Me.PanelDocH.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.PanelDocH.Name = "PanelDocH"
        Me.PanelDocH.Size = New System.Drawing.Size(776, 75)
        '
        '
        '
        Me.PanelDocH.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelDocH.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelDocH.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelDocH.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelDocH.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelDocH.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelDocH.Style.GradientAngle = 90
        Me.PanelDocH.TabIndex = 25
        '
        'txtRowUpdateVersion
        '
        Me.txtRowUpdateVersion.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRowUpdateVersion.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtRowUpdateVersion.Border.Class = "TextBoxBorder"
        Me.txtRowUpdateVersion.FocusHighlightEnabled = True
        Me.txtRowUpdateVersion.Location = New System.Drawing.Point(114, 5)
        Me.txtRowUpdateVersion.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowUpdateVersion.Name = "txtRowUpdateVersion"
        Me.txtRowUpdateVersion.ReadOnly = True
        Me.txtRowUpdateVersion.Size = New System.Drawing.Size(47, 21)
        Me.txtRowUpdateVersion.TabIndex = 38
        Me.txtRowUpdateVersion.TabStop = False
        '
        'LabelX9
        '
        Me.LabelX9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX9.Location = New System.Drawing.Point(167, 5)
        Me.LabelX9.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.LabelX9.Name = "LabelX9"
        Me.LabelX9.Size = New System.Drawing.Size(64, 21)
        Me.LabelX9.TabIndex = 37
        Me.LabelX9.Text = "نسخه رکورد"
        '
        'txtFTimeUpdate
        '
        Me.txtFTimeUpdate.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtFTimeUpdate.Border.Class = "TextBoxBorder"
        Me.txtFTimeUpdate.FocusHighlightEnabled = True
        Me.txtFTimeUpdate.Location = New System.Drawing.Point(3, 51)
        Me.txtFTimeUpdate.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtFTimeUpdate.Name = "txtFTimeUpdate"
        Me.txtFTimeUpdate.ReadOnly = True
        Me.txtFTimeUpdate.Size = New System.Drawing.Size(40, 21)
        Me.txtFTimeUpdate.TabIndex = 36
        Me.txtFTimeUpdate.TabStop = False
        '
        'txtFTimeInsert
        '
        Me.txtFTimeInsert.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFTimeInsert.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtFTimeInsert.Border.Class = "TextBoxBorder"
        Me.txtFTimeInsert.FocusHighlightEnabled = True
        Me.txtFTimeInsert.Location = New System.Drawing.Point(424, 51)
        Me.txtFTimeInsert.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtFTimeInsert.Name = "txtFTimeInsert"
        Me.txtFTimeInsert.ReadOnly = True
        Me.txtFTimeInsert.Size = New System.Drawing.Size(40, 21)
        Me.txtFTimeInsert.TabIndex = 35
        Me.txtFTimeInsert.TabStop = False
        '
        'txtFDateUpdate
        '
        Me.txtFDateUpdate.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtFDateUpdate.Border.Class = "TextBoxBorder"
        Me.txtFDateUpdate.FocusHighlightEnabled = True
        Me.txtFDateUpdate.Location = New System.Drawing.Point(44, 51)
        Me.txtFDateUpdate.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtFDateUpdate.Name = "txtFDateUpdate"
        Me.txtFDateUpdate.ReadOnly = True
        Me.txtFDateUpdate.Size = New System.Drawing.Size(72, 21)
        Me.txtFDateUpdate.TabIndex = 34
        Me.txtFDateUpdate.TabStop = False
        '
        'LabelX7
        '
        Me.LabelX7.Location = New System.Drawing.Point(122, 51)
        Me.LabelX7.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.LabelX7.Name = "LabelX7"
        Me.LabelX7.Size = New System.Drawing.Size(62, 21)
        Me.LabelX7.TabIndex = 33
        Me.LabelX7.Text = "تاریخ ویرایش"
        '
        'txtFDateInsert
        '
        Me.txtFDateInsert.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFDateInsert.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtFDateInsert.Border.Class = "TextBoxBorder"
        Me.txtFDateInsert.FocusHighlightEnabled = True
        Me.txtFDateInsert.Location = New System.Drawing.Point(465, 51)
        Me.txtFDateInsert.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtFDateInsert.Name = "txtFDateInsert"
        Me.txtFDateInsert.ReadOnly = True
        Me.txtFDateInsert.Size = New System.Drawing.Size(72, 21)
        Me.txtFDateInsert.TabIndex = 32
        Me.txtFDateInsert.TabStop = False
        '
        'LabelX8
        '
        Me.LabelX8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX8.Location = New System.Drawing.Point(543, 51)
        Me.LabelX8.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.LabelX8.Name = "LabelX8"
        Me.LabelX8.Size = New System.Drawing.Size(52, 21)
        Me.LabelX8.TabIndex = 31
        Me.LabelX8.Text = "تاریخ ثبت"
        '
        'txtUpdatedBy_N
        '
        Me.txtUpdatedBy_N.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtUpdatedBy_N.Border.Class = "TextBoxBorder"
        Me.txtUpdatedBy_N.FocusHighlightEnabled = True
        Me.txtUpdatedBy_N.Location = New System.Drawing.Point(190, 51)
        Me.txtUpdatedBy_N.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtUpdatedBy_N.Name = "txtUpdatedBy_N"
        Me.txtUpdatedBy_N.ReadOnly = True
        Me.txtUpdatedBy_N.Size = New System.Drawing.Size(102, 21)
        Me.txtUpdatedBy_N.TabIndex = 30
        Me.txtUpdatedBy_N.TabStop = False
        '
        'LabelX6
        '
        Me.LabelX6.Location = New System.Drawing.Point(298, 51)
        Me.LabelX6.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.LabelX6.Name = "LabelX6"
        Me.LabelX6.Size = New System.Drawing.Size(62, 21)
        Me.LabelX6.TabIndex = 29
        Me.LabelX6.Text = "آخرین ویرایش"
        '
        'txtInsertedBy_N
        '
        Me.txtInsertedBy_N.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtInsertedBy_N.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtInsertedBy_N.Border.Class = "TextBoxBorder"
        Me.txtInsertedBy_N.FocusHighlightEnabled = True
        Me.txtInsertedBy_N.Location = New System.Drawing.Point(601, 51)
        Me.txtInsertedBy_N.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtInsertedBy_N.Name = "txtInsertedBy_N"
        Me.txtInsertedBy_N.ReadOnly = True
        Me.txtInsertedBy_N.Size = New System.Drawing.Size(102, 21)
        Me.txtInsertedBy_N.TabIndex = 28
        Me.txtInsertedBy_N.TabStop = False
        '
        'LabelX5
        '
        Me.LabelX5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX5.Location = New System.Drawing.Point(709, 51)
        Me.LabelX5.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.LabelX5.Name = "LabelX5"
        Me.LabelX5.Size = New System.Drawing.Size(62, 21)
        Me.LabelX5.TabIndex = 27
        Me.LabelX5.Text = "ثبت کننده"
        '
        'txtAC_Fix_DocHType_ID_N
        '
        Me.txtAC_Fix_DocHType_ID_N.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAC_Fix_DocHType_ID_N.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtAC_Fix_DocHType_ID_N.Border.Class = "TextBoxBorder"
        Me.txtAC_Fix_DocHType_ID_N.FocusHighlightEnabled = True
        Me.txtAC_Fix_DocHType_ID_N.Location = New System.Drawing.Point(237, 5)
        Me.txtAC_Fix_DocHType_ID_N.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtAC_Fix_DocHType_ID_N.Name = "txtAC_Fix_DocHType_ID_N"
        Me.txtAC_Fix_DocHType_ID_N.ReadOnly = True
        Me.txtAC_Fix_DocHType_ID_N.Size = New System.Drawing.Size(182, 21)
        Me.txtAC_Fix_DocHType_ID_N.TabIndex = 26
        Me.txtAC_Fix_DocHType_ID_N.TabStop = False
        '
        'LabelX3
        '
        Me.LabelX3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX3.Location = New System.Drawing.Point(425, 5)
        Me.LabelX3.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(50, 21)
        Me.LabelX3.TabIndex = 25
        Me.LabelX3.Text = "نوع سند"
        '
        'txtSearch
        '
        '
        '
        '
        Me.txtSearch.Border.Class = "TextBoxBorder"
        Me.txtSearch.FocusHighlightEnabled = True
        Me.txtSearch.Location = New System.Drawing.Point(27, 5)
        Me.txtSearch.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(46, 21)
        Me.txtSearch.TabIndex = 24
        Me.txtSearch.TabStop = False
        Me.txtSearch.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtFDate
        '
        Me.txtFDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFDate.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtFDate.Border.Class = "TextBoxBorder"
        Me.txtFDate.FocusHighlightEnabled = True
        Me.txtFDate.Location = New System.Drawing.Point(481, 5)
        Me.txtFDate.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtFDate.Name = "txtFDate"
        Me.txtFDate.ReadOnly = True
        Me.txtFDate.Size = New System.Drawing.Size(80, 21)
        Me.txtFDate.TabIndex = 7
        Me.txtFDate.TabStop = False
        '
        'btnPrevious
        '
        Me.btnPrevious.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnPrevious.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnPrevious.Image = My.Resources.Resources.arrow_left_green1
        Me.btnPrevious.Location = New System.Drawing.Point(3, 5)
        Me.btnPrevious.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnPrevious.Name = "btnPrevious"
        Me.btnPrevious.Size = New System.Drawing.Size(22, 21)
        Me.btnPrevious.TabIndex = 23
        Me.btnPrevious.TabStop = False
        Me.btnPrevious.Tooltip = "سند قبلی"
        '
        'LabelX1
        '
        Me.LabelX1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX1.Location = New System.Drawing.Point(709, 5)
        Me.LabelX1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(62, 21)
        Me.LabelX1.TabIndex = 0
        Me.LabelX1.Text = "شماره سند"
        '
        'txtDocNo
        '
        Me.txtDocNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDocNo.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtDocNo.Border.Class = "TextBoxBorder"
        Me.txtDocNo.FocusHighlightEnabled = True
        Me.txtDocNo.Location = New System.Drawing.Point(623, 5)
        Me.txtDocNo.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtDocNo.Name = "txtDocNo"
        Me.txtDocNo.ReadOnly = True
        Me.txtDocNo.Size = New System.Drawing.Size(80, 21)
        Me.txtDocNo.TabIndex = 1
        Me.txtDocNo.TabStop = False
        '
        'btnNext
        '
        Me.btnNext.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnNext.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnNext.Image = My.Resources.Resources.arrow_right_green1
        Me.btnNext.Location = New System.Drawing.Point(75, 5)
        Me.btnNext.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(22, 21)
        Me.btnNext.TabIndex = 22
        Me.btnNext.TabStop = False
        Me.btnNext.Tooltip = "سند بعدی"
        '
        'LabelX4
        '
        Me.LabelX4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX4.Location = New System.Drawing.Point(567, 5)
        Me.LabelX4.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Size = New System.Drawing.Size(50, 21)
        Me.LabelX4.TabIndex = 4
        Me.LabelX4.Text = "تاریخ سند"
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
        Me.txtRowDesc.Location = New System.Drawing.Point(3, 28)
        Me.txtRowDesc.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowDesc.Name = "txtRowDesc"
        Me.txtRowDesc.ReadOnly = True
        Me.txtRowDesc.Size = New System.Drawing.Size(700, 21)
        Me.txtRowDesc.TabIndex = 3
        Me.txtRowDesc.TabStop = False
        '
        'LabelX2
        '
        Me.LabelX2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX2.Location = New System.Drawing.Point(709, 28)
        Me.LabelX2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(62, 21)
        Me.LabelX2.TabIndex = 2
        Me.LabelX2.Text = "شرح سند"
        '
        'ucWhere2
        '
        Me.ucWhere2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucWhere2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucWhere2.GridEX_Source = Me.GridEX1
        Me.ucWhere2.Location = New System.Drawing.Point(110, 145)
        Me.ucWhere2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ucWhere2.Name = "ucWhere2"
        Me.ucWhere2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucWhere2.Size = New System.Drawing.Size(671, 228)
        Me.ucWhere2.TabIndex = 14
        Me.ucWhere2.Visible = False
        '
        'GridEX1
        '
        Me.GridEX1.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX1.AllowRemoveColumns = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridEX1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridEX1.BuiltInTextsData = resources.GetString("GridEX1.BuiltInTextsData")
        Me.GridEX1.CellToolTip = Janus.Windows.GridEX.CellToolTip.[Default]
        GridEX1_DesignTimeLayout.LayoutString = resources.GetString("GridEX1_DesignTimeLayout.LayoutString")
        Me.GridEX1.DesignTimeLayout = GridEX1_DesignTimeLayout
        Me.GridEX1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.GridEX1.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Solid
        Me.GridEX1.GroupByBoxVisible = False
        Me.GridEX1.GroupMode = Janus.Windows.GridEX.GroupMode.Collapsed
        Me.GridEX1.GroupTotals = Janus.Windows.GridEX.GroupTotals.[True]
        Me.GridEX1.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.GridEX1.Location = New System.Drawing.Point(5, 173)
        Me.GridEX1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GridEX1.Name = "GridEX1"
        Me.GridEX1.RecordNavigator = True
        Me.GridEX1.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.SelectorAndMarker
        Me.GridEX1.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridEX1.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
        Me.GridEX1.Size = New System.Drawing.Size(776, 387)
        Me.GridEX1.TabIndex = 1
        Me.GridEX1.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.ControlNavigation
        Me.GridEX1.TotalRow = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridEX1.TotalRowFormatStyle.BackColor = System.Drawing.SystemColors.Info
        Me.GridEX1.TotalRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[True]
        Me.GridEX1.TotalRowPosition = Janus.Windows.GridEX.TotalRowPosition.BottomFixed
        Me.GridEX1.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'Bar1
        '
        Me.Bar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Bar1.DockSide = DevComponents.DotNetBar.eDockSide.Document
        Me.Bar1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bar1.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnPrint, Me.btnViewDocH_AccountKol, Me.btnViewDocH_LastLevelGrouped})
        Me.Bar1.Location = New System.Drawing.Point(0, 33)
        Me.Bar1.Name = "Bar1"
        Me.Bar1.Size = New System.Drawing.Size(784, 33)
        Me.Bar1.Stretch = True
        Me.Bar1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.Bar1.TabIndex = 21
        Me.Bar1.TabStop = False
        Me.Bar1.Text = "Bar1"
        '
        'btnPrint
        '
        Me.btnPrint.Image = My.Resources.Resources.printer2
        Me.btnPrint.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnPrint.ImagePaddingHorizontal = 8
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Text = "چاپ سند انتخاب شده"
        Me.btnPrint.Tooltip = "چاپ سند انتخاب شده"
        Me.btnPrint.Visible = False
        '
        'btnViewDocH_AccountKol
        '
        Me.btnViewDocH_AccountKol.Image = My.Resources.Resources.view_24
        Me.btnViewDocH_AccountKol.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnViewDocH_AccountKol.ImagePaddingHorizontal = 8
        Me.btnViewDocH_AccountKol.Name = "btnViewDocH_AccountKol"
        Me.btnViewDocH_AccountKol.Text = "مشاهده سند - سطح حسابهای کل"
        Me.btnViewDocH_AccountKol.Tooltip = "مشاهده سند - سطح حسابهای کل"
        '
        'btnViewDocH_LastLevelGrouped
        '
        Me.btnViewDocH_LastLevelGrouped.Image = My.Resources.Resources.view_24
        Me.btnViewDocH_LastLevelGrouped.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnViewDocH_LastLevelGrouped.ImagePaddingHorizontal = 8
        Me.btnViewDocH_LastLevelGrouped.Name = "btnViewDocH_LastLevelGrouped"
        Me.btnViewDocH_LastLevelGrouped.Text = "مشاهده سند - خلاصه سند"
        Me.btnViewDocH_LastLevelGrouped.Tooltip = "مشاهده سند - خلاصه سند"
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
        Me.ucWhere1.Location = New System.Drawing.Point(261, 145)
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
        'AC_FrmViewDocH_AccountsLastLevel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 564)
        Me.Controls.Add(Me.PanelBackGround)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "AC_FrmViewDocH_AccountsLastLevel"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "مشاهده سند حسابداری - سطح آخر حسابها"
        Me.PanelBackGround.ResumeLayout(False)
        Me.PanelDocH.ResumeLayout(False)
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Bar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBackGround As DevComponents.DotNetBar.PanelEx
    Friend WithEvents GridEX1 As Janus.Windows.GridEX.GridEX
    Friend WithEvents ucWhere1 As MelriRia.ucWhereBuilder
    Friend WithEvents UcGridToolBar1 As MelriRia.ucGridToolBar
    Friend WithEvents ucWhere2 As MelriRia.ucWhereBuilder2
    Friend WithEvents Bar1 As DevComponents.DotNetBar.Bar
    Friend WithEvents btnPrint As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnNext As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnPrevious As DevComponents.DotNetBar.ButtonX
    Friend WithEvents txtSearch As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents PanelDocH As DevComponents.DotNetBar.PanelEx
    Friend WithEvents txtFDate As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtDocNo As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtRowDesc As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtAC_Fix_DocHType_ID_N As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtUpdatedBy_N As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX6 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtInsertedBy_N As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX5 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtRowUpdateVersion As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX9 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtFTimeUpdate As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtFTimeInsert As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtFDateUpdate As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX7 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtFDateInsert As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX8 As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnViewDocH_AccountKol As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnViewDocH_LastLevelGrouped As DevComponents.DotNetBar.ButtonItem
End Class
