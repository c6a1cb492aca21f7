<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AC_ucAutoDoc
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AC_ucAutoDoc))
        Dim GridEX1_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Me.PanelEx1 = New DevComponents.DotNetBar.PanelEx
        Me.PanelMax = New DevComponents.DotNetBar.PanelEx
        Me.LabelX9 = New DevComponents.DotNetBar.LabelX
        Me.PanelMin = New DevComponents.DotNetBar.PanelEx
        Me.LabelX8 = New DevComponents.DotNetBar.LabelX
        Me.txtAC_FinancialYear_ID_N = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtAC_Fix_DocHType_ID_N = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX7 = New DevComponents.DotNetBar.LabelX
        Me.txtCountDocD = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX6 = New DevComponents.DotNetBar.LabelX
        Me.txtSumBesTot = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX
        Me.txtSumBedTot = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX
        Me.txtFDate = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX
        Me.txtRowDesc = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX
        Me.txtDocNo = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX
        Me.GridEX1 = New Janus.Windows.GridEX.GridEX
        Me.btnReCreateAutoDoc = New DevComponents.DotNetBar.ButtonX
        Me.btnPreferAccountTreesBySystem = New DevComponents.DotNetBar.ButtonX
        Me.btnViewHideDocHInfo = New DevComponents.DotNetBar.ButtonX
        Me.PanelEx1.SuspendLayout()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelEx1
        '
        Me.PanelEx1.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelEx1.Controls.Add(Me.btnReCreateAutoDoc)
        Me.PanelEx1.Controls.Add(Me.PanelMax)
        Me.PanelEx1.Controls.Add(Me.btnPreferAccountTreesBySystem)
        Me.PanelEx1.Controls.Add(Me.LabelX9)
        Me.PanelEx1.Controls.Add(Me.PanelMin)
        Me.PanelEx1.Controls.Add(Me.btnViewHideDocHInfo)
        Me.PanelEx1.Controls.Add(Me.LabelX8)
        Me.PanelEx1.Controls.Add(Me.txtAC_FinancialYear_ID_N)
        Me.PanelEx1.Controls.Add(Me.txtAC_Fix_DocHType_ID_N)
        Me.PanelEx1.Controls.Add(Me.LabelX7)
        Me.PanelEx1.Controls.Add(Me.txtCountDocD)
        Me.PanelEx1.Controls.Add(Me.LabelX6)
        Me.PanelEx1.Controls.Add(Me.txtSumBesTot)
        Me.PanelEx1.Controls.Add(Me.LabelX5)
        Me.PanelEx1.Controls.Add(Me.txtSumBedTot)
        Me.PanelEx1.Controls.Add(Me.LabelX4)
        Me.PanelEx1.Controls.Add(Me.txtFDate)
        Me.PanelEx1.Controls.Add(Me.LabelX3)
        Me.PanelEx1.Controls.Add(Me.txtRowDesc)
        Me.PanelEx1.Controls.Add(Me.LabelX2)
        Me.PanelEx1.Controls.Add(Me.txtDocNo)
        Me.PanelEx1.Controls.Add(Me.LabelX1)
        Me.PanelEx1.Controls.Add(Me.GridEX1)
        Me.PanelEx1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelEx1.Location = New System.Drawing.Point(0, 0)
        Me.PanelEx1.Name = "PanelEx1"
        Me.PanelEx1.Size = New System.Drawing.Size(700, 277)
        Me.PanelEx1.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx1.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx1.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx1.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx1.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx1.Style.GradientAngle = 90
        Me.PanelEx1.TabIndex = 0
        '
        'PanelMax
        '
        Me.PanelMax.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PanelMax.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelMax.Location = New System.Drawing.Point(53, 30)
        Me.PanelMax.Name = "PanelMax"
        Me.PanelMax.Size = New System.Drawing.Size(68, 244)
        Me.PanelMax.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelMax.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelMax.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelMax.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelMax.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelMax.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelMax.Style.GradientAngle = 90
        Me.PanelMax.TabIndex = 20
        Me.PanelMax.Text = "Max Height"
        Me.PanelMax.Visible = False
        '
        'LabelX9
        '
        Me.LabelX9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX9.ForeColor = System.Drawing.Color.DarkRed
        Me.LabelX9.Location = New System.Drawing.Point(464, 6)
        Me.LabelX9.Name = "LabelX9"
        Me.LabelX9.Size = New System.Drawing.Size(130, 21)
        Me.LabelX9.TabIndex = 22
        Me.LabelX9.Text = "اطلاعات سند حسابداری"
        '
        'PanelMin
        '
        Me.PanelMin.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PanelMin.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelMin.Location = New System.Drawing.Point(127, 98)
        Me.PanelMin.Name = "PanelMin"
        Me.PanelMin.Size = New System.Drawing.Size(68, 176)
        Me.PanelMin.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelMin.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelMin.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelMin.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelMin.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelMin.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelMin.Style.GradientAngle = 90
        Me.PanelMin.TabIndex = 21
        Me.PanelMin.Text = "Min Height"
        Me.PanelMin.Visible = False
        '
        'LabelX8
        '
        Me.LabelX8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX8.Location = New System.Drawing.Point(634, 30)
        Me.LabelX8.Name = "LabelX8"
        Me.LabelX8.Size = New System.Drawing.Size(63, 21)
        Me.LabelX8.TabIndex = 18
        Me.LabelX8.Text = "دوره مالی"
        '
        'txtAC_FinancialYear_ID_N
        '
        Me.txtAC_FinancialYear_ID_N.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAC_FinancialYear_ID_N.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtAC_FinancialYear_ID_N.Border.Class = "TextBoxBorder"
        Me.txtAC_FinancialYear_ID_N.FocusHighlightEnabled = True
        Me.txtAC_FinancialYear_ID_N.Location = New System.Drawing.Point(520, 30)
        Me.txtAC_FinancialYear_ID_N.Name = "txtAC_FinancialYear_ID_N"
        Me.txtAC_FinancialYear_ID_N.ReadOnly = True
        Me.txtAC_FinancialYear_ID_N.Size = New System.Drawing.Size(108, 21)
        Me.txtAC_FinancialYear_ID_N.TabIndex = 17
        Me.txtAC_FinancialYear_ID_N.TabStop = False
        '
        'txtAC_Fix_DocHType_ID_N
        '
        Me.txtAC_Fix_DocHType_ID_N.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAC_Fix_DocHType_ID_N.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtAC_Fix_DocHType_ID_N.Border.Class = "TextBoxBorder"
        Me.txtAC_Fix_DocHType_ID_N.FocusHighlightEnabled = True
        Me.txtAC_Fix_DocHType_ID_N.Location = New System.Drawing.Point(388, 53)
        Me.txtAC_Fix_DocHType_ID_N.Name = "txtAC_Fix_DocHType_ID_N"
        Me.txtAC_Fix_DocHType_ID_N.ReadOnly = True
        Me.txtAC_Fix_DocHType_ID_N.Size = New System.Drawing.Size(240, 21)
        Me.txtAC_Fix_DocHType_ID_N.TabIndex = 16
        Me.txtAC_Fix_DocHType_ID_N.TabStop = False
        '
        'LabelX7
        '
        Me.LabelX7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX7.Location = New System.Drawing.Point(634, 53)
        Me.LabelX7.Name = "LabelX7"
        Me.LabelX7.Size = New System.Drawing.Size(63, 21)
        Me.LabelX7.TabIndex = 15
        Me.LabelX7.Text = "نوع سند"
        '
        'txtCountDocD
        '
        Me.txtCountDocD.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtCountDocD.Border.Class = "TextBoxBorder"
        Me.txtCountDocD.FocusHighlightEnabled = True
        Me.txtCountDocD.Location = New System.Drawing.Point(241, 52)
        Me.txtCountDocD.Name = "txtCountDocD"
        Me.txtCountDocD.ReadOnly = True
        Me.txtCountDocD.Size = New System.Drawing.Size(72, 21)
        Me.txtCountDocD.TabIndex = 14
        Me.txtCountDocD.TabStop = False
        '
        'LabelX6
        '
        Me.LabelX6.Location = New System.Drawing.Point(319, 52)
        Me.LabelX6.Name = "LabelX6"
        Me.LabelX6.Size = New System.Drawing.Size(63, 21)
        Me.LabelX6.TabIndex = 13
        Me.LabelX6.Text = "تعداد آرتیکلها"
        '
        'txtSumBesTot
        '
        Me.txtSumBesTot.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtSumBesTot.Border.Class = "TextBoxBorder"
        Me.txtSumBesTot.FocusHighlightEnabled = True
        Me.txtSumBesTot.Location = New System.Drawing.Point(3, 52)
        Me.txtSumBesTot.Name = "txtSumBesTot"
        Me.txtSumBesTot.ReadOnly = True
        Me.txtSumBesTot.Size = New System.Drawing.Size(112, 21)
        Me.txtSumBesTot.TabIndex = 12
        Me.txtSumBesTot.TabStop = False
        '
        'LabelX5
        '
        Me.LabelX5.Location = New System.Drawing.Point(121, 52)
        Me.LabelX5.Name = "LabelX5"
        Me.LabelX5.Size = New System.Drawing.Size(114, 21)
        Me.LabelX5.TabIndex = 11
        Me.LabelX5.Text = "جمع مبالغ بستانکار سند"
        '
        'txtSumBedTot
        '
        Me.txtSumBedTot.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtSumBedTot.Border.Class = "TextBoxBorder"
        Me.txtSumBedTot.FocusHighlightEnabled = True
        Me.txtSumBedTot.Location = New System.Drawing.Point(3, 30)
        Me.txtSumBedTot.Name = "txtSumBedTot"
        Me.txtSumBedTot.ReadOnly = True
        Me.txtSumBedTot.Size = New System.Drawing.Size(112, 21)
        Me.txtSumBedTot.TabIndex = 10
        Me.txtSumBedTot.TabStop = False
        '
        'LabelX4
        '
        Me.LabelX4.Location = New System.Drawing.Point(121, 30)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Size = New System.Drawing.Size(114, 21)
        Me.LabelX4.TabIndex = 9
        Me.LabelX4.Text = "جمع مبالغ بدهکار سند"
        '
        'txtFDate
        '
        Me.txtFDate.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtFDate.Border.Class = "TextBoxBorder"
        Me.txtFDate.FocusHighlightEnabled = True
        Me.txtFDate.Location = New System.Drawing.Point(241, 30)
        Me.txtFDate.Name = "txtFDate"
        Me.txtFDate.ReadOnly = True
        Me.txtFDate.Size = New System.Drawing.Size(72, 21)
        Me.txtFDate.TabIndex = 8
        Me.txtFDate.TabStop = False
        '
        'LabelX3
        '
        Me.LabelX3.Location = New System.Drawing.Point(319, 30)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(63, 21)
        Me.LabelX3.TabIndex = 7
        Me.LabelX3.Text = "تاریخ سند"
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
        Me.txtRowDesc.Location = New System.Drawing.Point(3, 75)
        Me.txtRowDesc.Name = "txtRowDesc"
        Me.txtRowDesc.ReadOnly = True
        Me.txtRowDesc.Size = New System.Drawing.Size(625, 21)
        Me.txtRowDesc.TabIndex = 6
        Me.txtRowDesc.TabStop = False
        '
        'LabelX2
        '
        Me.LabelX2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX2.Location = New System.Drawing.Point(634, 75)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(63, 21)
        Me.LabelX2.TabIndex = 5
        Me.LabelX2.Text = "شرح سند"
        '
        'txtDocNo
        '
        Me.txtDocNo.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtDocNo.Border.Class = "TextBoxBorder"
        Me.txtDocNo.FocusHighlightEnabled = True
        Me.txtDocNo.Location = New System.Drawing.Point(388, 30)
        Me.txtDocNo.Name = "txtDocNo"
        Me.txtDocNo.ReadOnly = True
        Me.txtDocNo.Size = New System.Drawing.Size(57, 21)
        Me.txtDocNo.TabIndex = 4
        Me.txtDocNo.TabStop = False
        '
        'LabelX1
        '
        Me.LabelX1.Location = New System.Drawing.Point(451, 30)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(63, 21)
        Me.LabelX1.TabIndex = 3
        Me.LabelX1.Text = "شماره سند"
        '
        'GridEX1
        '
        Me.GridEX1.AllowColumnDrag = False
        Me.GridEX1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridEX1.AutomaticSort = False
        Me.GridEX1.BoundMode = Janus.Windows.GridEX.BoundMode.Unbound
        Me.GridEX1.BuiltInTextsData = resources.GetString("GridEX1.BuiltInTextsData")
        Me.GridEX1.CellToolTip = Janus.Windows.GridEX.CellToolTip.KeyField
        GridEX1_DesignTimeLayout.LayoutString = resources.GetString("GridEX1_DesignTimeLayout.LayoutString")
        Me.GridEX1.DesignTimeLayout = GridEX1_DesignTimeLayout
        Me.GridEX1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.GridEX1.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Solid
        Me.GridEX1.GroupByBoxVisible = False
        Me.GridEX1.GroupMode = Janus.Windows.GridEX.GroupMode.Collapsed
        Me.GridEX1.GroupTotals = Janus.Windows.GridEX.GroupTotals.ExpandedOnly
        Me.GridEX1.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.GridEX1.Location = New System.Drawing.Point(3, 98)
        Me.GridEX1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GridEX1.Name = "GridEX1"
        Me.GridEX1.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.Both
        Me.GridEX1.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX1.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
        Me.GridEX1.Size = New System.Drawing.Size(694, 176)
        Me.GridEX1.TabIndex = 2
        Me.GridEX1.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.ControlNavigation
        Me.GridEX1.TotalRow = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX1.TotalRowFormatStyle.BackColor = System.Drawing.SystemColors.Info
        Me.GridEX1.TotalRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[True]
        Me.GridEX1.TotalRowPosition = Janus.Windows.GridEX.TotalRowPosition.BottomFixed
        Me.GridEX1.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'btnReCreateAutoDoc
        '
        Me.btnReCreateAutoDoc.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnReCreateAutoDoc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReCreateAutoDoc.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnReCreateAutoDoc.Image = My.Resources.Resources.checks1
        Me.btnReCreateAutoDoc.Location = New System.Drawing.Point(600, 2)
        Me.btnReCreateAutoDoc.Name = "btnReCreateAutoDoc"
        Me.btnReCreateAutoDoc.Size = New System.Drawing.Size(31, 27)
        Me.btnReCreateAutoDoc.TabIndex = 24
        Me.btnReCreateAutoDoc.TabStop = False
        Me.btnReCreateAutoDoc.Tooltip = "صدور دوباره سند حسابداری"
        Me.btnReCreateAutoDoc.Visible = False
        '
        'btnPreferAccountTreesBySystem
        '
        Me.btnPreferAccountTreesBySystem.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnPreferAccountTreesBySystem.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPreferAccountTreesBySystem.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnPreferAccountTreesBySystem.Image = My.Resources.Resources.flash
        Me.btnPreferAccountTreesBySystem.Location = New System.Drawing.Point(633, 2)
        Me.btnPreferAccountTreesBySystem.Name = "btnPreferAccountTreesBySystem"
        Me.btnPreferAccountTreesBySystem.Size = New System.Drawing.Size(31, 27)
        Me.btnPreferAccountTreesBySystem.TabIndex = 23
        Me.btnPreferAccountTreesBySystem.TabStop = False
        Me.btnPreferAccountTreesBySystem.Tooltip = "پیشنهاد سرفصل ها توسط سیستم"
        '
        'btnViewHideDocHInfo
        '
        Me.btnViewHideDocHInfo.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnViewHideDocHInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnViewHideDocHInfo.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnViewHideDocHInfo.Image = My.Resources.Resources.navigate_up
        Me.btnViewHideDocHInfo.Location = New System.Drawing.Point(666, 2)
        Me.btnViewHideDocHInfo.Name = "btnViewHideDocHInfo"
        Me.btnViewHideDocHInfo.Size = New System.Drawing.Size(31, 27)
        Me.btnViewHideDocHInfo.TabIndex = 19
        Me.btnViewHideDocHInfo.TabStop = False
        '
        'AC_ucAutoDoc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PanelEx1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name = "AC_ucAutoDoc"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Size = New System.Drawing.Size(700, 277)
        Me.PanelEx1.ResumeLayout(False)
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelEx1 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents GridEX1 As Janus.Windows.GridEX.GridEX
    Friend WithEvents txtAC_Fix_DocHType_ID_N As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX7 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtCountDocD As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX6 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtSumBesTot As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX5 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtSumBedTot As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtFDate As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtRowDesc As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtDocNo As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtAC_FinancialYear_ID_N As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX8 As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnViewHideDocHInfo As DevComponents.DotNetBar.ButtonX
    Friend WithEvents PanelMin As DevComponents.DotNetBar.PanelEx
    Friend WithEvents PanelMax As DevComponents.DotNetBar.PanelEx
    Friend WithEvents LabelX9 As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnPreferAccountTreesBySystem As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnReCreateAutoDoc As DevComponents.DotNetBar.ButtonX

End Class
