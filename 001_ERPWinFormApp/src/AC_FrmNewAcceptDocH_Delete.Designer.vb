<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AC_FrmNewAcceptDocH_Delete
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AC_FrmNewAcceptDocH_Delete))
        Dim GridEX1_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Me.PanelBackground = New DevComponents.DotNetBar.PanelEx
        Me.GridEX1 = New Janus.Windows.GridEX.GridEX
        Me.PanelDocH = New DevComponents.DotNetBar.PanelEx
        Me.txtRowUpdateVersion = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX9 = New DevComponents.DotNetBar.LabelX
        Me.txtFTimeUpdate = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtFTimeInsert = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtFDateUpdate = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX7 = New DevComponents.DotNetBar.LabelX
        Me.txtFDateInsert = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX8 = New DevComponents.DotNetBar.LabelX
        Me.txtUpdatedBy_N = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX6 = New DevComponents.DotNetBar.LabelX
        Me.txtInsertedBy_N = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX
        Me.txtAC_Fix_DocHType_ID_N = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX10 = New DevComponents.DotNetBar.LabelX
        Me.txtFDate = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX11 = New DevComponents.DotNetBar.LabelX
        Me.txtDocNo = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX12 = New DevComponents.DotNetBar.LabelX
        Me.txtRowDesc_DocH = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX13 = New DevComponents.DotNetBar.LabelX
        Me.btnSave = New DevComponents.DotNetBar.ButtonX
        Me.btnExit = New DevComponents.DotNetBar.ButtonX
        Me.PanelBackground.SuspendLayout()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelDocH.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelBackground
        '
        Me.PanelBackground.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackground.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackground.Controls.Add(Me.GridEX1)
        Me.PanelBackground.Controls.Add(Me.PanelDocH)
        Me.PanelBackground.Controls.Add(Me.btnSave)
        Me.PanelBackground.Controls.Add(Me.btnExit)
        Me.PanelBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackground.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackground.Name = "PanelBackground"
        Me.PanelBackground.Size = New System.Drawing.Size(732, 308)
        Me.PanelBackground.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelBackground.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelBackground.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelBackground.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelBackground.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelBackground.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelBackground.Style.GradientAngle = 90
        Me.PanelBackground.TabIndex = 0
        '
        'GridEX1
        '
        Me.GridEX1.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridEX1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridEX1.AutomaticSort = False
        Me.GridEX1.BuiltInTextsData = resources.GetString("GridEX1.BuiltInTextsData")
        Me.GridEX1.CellToolTip = Janus.Windows.GridEX.CellToolTip.Record
        GridEX1_DesignTimeLayout.LayoutString = resources.GetString("GridEX1_DesignTimeLayout.LayoutString")
        Me.GridEX1.DesignTimeLayout = GridEX1_DesignTimeLayout
        Me.GridEX1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.GridEX1.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Dashed
        Me.GridEX1.GroupByBoxVisible = False
        Me.GridEX1.GroupMode = Janus.Windows.GridEX.GroupMode.Collapsed
        Me.GridEX1.GroupTotals = Janus.Windows.GridEX.GroupTotals.Cell
        Me.GridEX1.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.GridEX1.Location = New System.Drawing.Point(5, 113)
        Me.GridEX1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GridEX1.Name = "GridEX1"
        Me.GridEX1.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.SelectorWhenCurrent
        Me.GridEX1.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX1.SelectionMode = Janus.Windows.GridEX.SelectionMode.One
        Me.GridEX1.Size = New System.Drawing.Size(721, 191)
        Me.GridEX1.TabIndex = 28
        Me.GridEX1.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.ControlNavigation
        Me.GridEX1.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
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
        Me.PanelDocH.Controls.Add(Me.LabelX4)
        Me.PanelDocH.Controls.Add(Me.txtAC_Fix_DocHType_ID_N)
        Me.PanelDocH.Controls.Add(Me.LabelX10)
        Me.PanelDocH.Controls.Add(Me.txtFDate)
        Me.PanelDocH.Controls.Add(Me.LabelX11)
        Me.PanelDocH.Controls.Add(Me.txtDocNo)
        Me.PanelDocH.Controls.Add(Me.LabelX12)
        Me.PanelDocH.Controls.Add(Me.txtRowDesc_DocH)
        Me.PanelDocH.Controls.Add(Me.LabelX13)
        Me.PanelDocH.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.PanelDocH.Location = New System.Drawing.Point(5, 5)
        Me.PanelDocH.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.PanelDocH.Name = "PanelDocH"
        Me.PanelDocH.Size = New System.Drawing.Size(721, 75)
        Me.PanelDocH.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelDocH.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelDocH.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelDocH.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelDocH.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelDocH.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelDocH.Style.GradientAngle = 90
        Me.PanelDocH.TabIndex = 26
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
        Me.txtRowUpdateVersion.Location = New System.Drawing.Point(56, 4)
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
        Me.LabelX9.Location = New System.Drawing.Point(109, 4)
        Me.LabelX9.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.LabelX9.Name = "LabelX9"
        Me.LabelX9.Size = New System.Drawing.Size(64, 21)
        Me.LabelX9.TabIndex = 37
        Me.LabelX9.Text = "نسخه رکورد"
        '
        'txtFTimeUpdate
        '
        Me.txtFTimeUpdate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFTimeUpdate.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtFTimeUpdate.Border.Class = "TextBoxBorder"
        Me.txtFTimeUpdate.FocusHighlightEnabled = True
        Me.txtFTimeUpdate.Location = New System.Drawing.Point(4, 50)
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
        Me.txtFTimeInsert.Location = New System.Drawing.Point(366, 50)
        Me.txtFTimeInsert.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtFTimeInsert.Name = "txtFTimeInsert"
        Me.txtFTimeInsert.ReadOnly = True
        Me.txtFTimeInsert.Size = New System.Drawing.Size(40, 21)
        Me.txtFTimeInsert.TabIndex = 35
        Me.txtFTimeInsert.TabStop = False
        '
        'txtFDateUpdate
        '
        Me.txtFDateUpdate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFDateUpdate.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtFDateUpdate.Border.Class = "TextBoxBorder"
        Me.txtFDateUpdate.FocusHighlightEnabled = True
        Me.txtFDateUpdate.Location = New System.Drawing.Point(45, 50)
        Me.txtFDateUpdate.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtFDateUpdate.Name = "txtFDateUpdate"
        Me.txtFDateUpdate.ReadOnly = True
        Me.txtFDateUpdate.Size = New System.Drawing.Size(72, 21)
        Me.txtFDateUpdate.TabIndex = 34
        Me.txtFDateUpdate.TabStop = False
        '
        'LabelX7
        '
        Me.LabelX7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX7.Location = New System.Drawing.Point(123, 50)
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
        Me.txtFDateInsert.Location = New System.Drawing.Point(407, 50)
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
        Me.LabelX8.Location = New System.Drawing.Point(485, 50)
        Me.LabelX8.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.LabelX8.Name = "LabelX8"
        Me.LabelX8.Size = New System.Drawing.Size(52, 21)
        Me.LabelX8.TabIndex = 31
        Me.LabelX8.Text = "تاریخ ثبت"
        '
        'txtUpdatedBy_N
        '
        Me.txtUpdatedBy_N.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUpdatedBy_N.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtUpdatedBy_N.Border.Class = "TextBoxBorder"
        Me.txtUpdatedBy_N.FocusHighlightEnabled = True
        Me.txtUpdatedBy_N.Location = New System.Drawing.Point(191, 50)
        Me.txtUpdatedBy_N.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtUpdatedBy_N.Name = "txtUpdatedBy_N"
        Me.txtUpdatedBy_N.ReadOnly = True
        Me.txtUpdatedBy_N.Size = New System.Drawing.Size(102, 21)
        Me.txtUpdatedBy_N.TabIndex = 30
        Me.txtUpdatedBy_N.TabStop = False
        '
        'LabelX6
        '
        Me.LabelX6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX6.Location = New System.Drawing.Point(299, 50)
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
        Me.txtInsertedBy_N.Location = New System.Drawing.Point(543, 50)
        Me.txtInsertedBy_N.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtInsertedBy_N.Name = "txtInsertedBy_N"
        Me.txtInsertedBy_N.ReadOnly = True
        Me.txtInsertedBy_N.Size = New System.Drawing.Size(102, 21)
        Me.txtInsertedBy_N.TabIndex = 28
        Me.txtInsertedBy_N.TabStop = False
        '
        'LabelX4
        '
        Me.LabelX4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX4.Location = New System.Drawing.Point(651, 50)
        Me.LabelX4.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Size = New System.Drawing.Size(62, 21)
        Me.LabelX4.TabIndex = 27
        Me.LabelX4.Text = "ثبت کننده"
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
        Me.txtAC_Fix_DocHType_ID_N.Location = New System.Drawing.Point(179, 4)
        Me.txtAC_Fix_DocHType_ID_N.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtAC_Fix_DocHType_ID_N.Name = "txtAC_Fix_DocHType_ID_N"
        Me.txtAC_Fix_DocHType_ID_N.ReadOnly = True
        Me.txtAC_Fix_DocHType_ID_N.Size = New System.Drawing.Size(182, 21)
        Me.txtAC_Fix_DocHType_ID_N.TabIndex = 26
        Me.txtAC_Fix_DocHType_ID_N.TabStop = False
        '
        'LabelX10
        '
        Me.LabelX10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX10.Location = New System.Drawing.Point(367, 4)
        Me.LabelX10.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.LabelX10.Name = "LabelX10"
        Me.LabelX10.Size = New System.Drawing.Size(50, 21)
        Me.LabelX10.TabIndex = 25
        Me.LabelX10.Text = "نوع سند"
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
        Me.txtFDate.Location = New System.Drawing.Point(423, 4)
        Me.txtFDate.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtFDate.Name = "txtFDate"
        Me.txtFDate.ReadOnly = True
        Me.txtFDate.Size = New System.Drawing.Size(80, 21)
        Me.txtFDate.TabIndex = 7
        Me.txtFDate.TabStop = False
        '
        'LabelX11
        '
        Me.LabelX11.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX11.Location = New System.Drawing.Point(651, 4)
        Me.LabelX11.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.LabelX11.Name = "LabelX11"
        Me.LabelX11.Size = New System.Drawing.Size(62, 21)
        Me.LabelX11.TabIndex = 0
        Me.LabelX11.Text = "شماره سند"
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
        Me.txtDocNo.Location = New System.Drawing.Point(565, 4)
        Me.txtDocNo.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtDocNo.Name = "txtDocNo"
        Me.txtDocNo.ReadOnly = True
        Me.txtDocNo.Size = New System.Drawing.Size(80, 21)
        Me.txtDocNo.TabIndex = 1
        Me.txtDocNo.TabStop = False
        '
        'LabelX12
        '
        Me.LabelX12.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX12.Location = New System.Drawing.Point(509, 4)
        Me.LabelX12.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.LabelX12.Name = "LabelX12"
        Me.LabelX12.Size = New System.Drawing.Size(50, 21)
        Me.LabelX12.TabIndex = 4
        Me.LabelX12.Text = "تاریخ سند"
        '
        'txtRowDesc_DocH
        '
        Me.txtRowDesc_DocH.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRowDesc_DocH.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtRowDesc_DocH.Border.Class = "TextBoxBorder"
        Me.txtRowDesc_DocH.FocusHighlightEnabled = True
        Me.txtRowDesc_DocH.Location = New System.Drawing.Point(4, 27)
        Me.txtRowDesc_DocH.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowDesc_DocH.Name = "txtRowDesc_DocH"
        Me.txtRowDesc_DocH.ReadOnly = True
        Me.txtRowDesc_DocH.Size = New System.Drawing.Size(641, 21)
        Me.txtRowDesc_DocH.TabIndex = 3
        Me.txtRowDesc_DocH.TabStop = False
        '
        'LabelX13
        '
        Me.LabelX13.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX13.Location = New System.Drawing.Point(651, 27)
        Me.LabelX13.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.LabelX13.Name = "LabelX13"
        Me.LabelX13.Size = New System.Drawing.Size(62, 21)
        Me.LabelX13.TabIndex = 2
        Me.LabelX13.Text = "شرح سند"
        '
        'btnSave
        '
        Me.btnSave.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnSave.Image = My.Resources.Resources.disk_blue
        Me.btnSave.Location = New System.Drawing.Point(625, 85)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(101, 23)
        Me.btnSave.TabIndex = 6
        Me.btnSave.Text = "رد تایید سند"
        Me.btnSave.Tooltip = "F3"
        '
        'btnExit
        '
        Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnExit.Image = My.Resources.Resources.arrow_left_blue
        Me.btnExit.Location = New System.Drawing.Point(521, 85)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(101, 23)
        Me.btnExit.TabIndex = 7
        Me.btnExit.Text = "خروج"
        Me.btnExit.Tooltip = "Esc"
        '
        'AC_FrmNewAcceptDocH_Delete
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(732, 308)
        Me.Controls.Add(Me.PanelBackground)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "AC_FrmNewAcceptDocH_Delete"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "رد تایید سند حسابداری"
        Me.PanelBackground.ResumeLayout(False)
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelDocH.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBackground As DevComponents.DotNetBar.PanelEx
    Friend WithEvents btnSave As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnExit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents PanelDocH As DevComponents.DotNetBar.PanelEx
    Friend WithEvents txtRowUpdateVersion As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX9 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtFTimeUpdate As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtFTimeInsert As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtFDateUpdate As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX7 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtFDateInsert As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX8 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtUpdatedBy_N As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX6 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtInsertedBy_N As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtAC_Fix_DocHType_ID_N As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX10 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtFDate As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX11 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtDocNo As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX12 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtRowDesc_DocH As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX13 As DevComponents.DotNetBar.LabelX
    Friend WithEvents GridEX1 As Janus.Windows.GridEX.GridEX
End Class
