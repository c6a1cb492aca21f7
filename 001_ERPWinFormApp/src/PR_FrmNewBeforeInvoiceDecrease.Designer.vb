<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PR_FrmNewBeforeInvoiceDecrease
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PR_FrmNewBeforeInvoiceDecrease))
        Dim GridEX1_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Me.PanelBackground = New DevComponents.DotNetBar.PanelEx
        Me.ucfPR_InvoiceDecreaseType = New MelriRia.ucFKSelector2
        Me.optTot = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.optPercent = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX
        Me.ucmDecreaseTot = New MelriRia.ucMoney
        Me.LabelX23 = New DevComponents.DotNetBar.LabelX
        Me.LabelX21 = New DevComponents.DotNetBar.LabelX
        Me.txtDecreasePercent = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX20 = New DevComponents.DotNetBar.LabelX
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX
        Me.LabelX7 = New DevComponents.DotNetBar.LabelX
        Me.btnExit = New DevComponents.DotNetBar.ButtonX
        Me.btnSaveHeader = New DevComponents.DotNetBar.ButtonX
        Me.txtRowDesc = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX
        Me.PanelDetail = New DevComponents.DotNetBar.PanelEx
        Me.txtSumItemTot = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX8 = New DevComponents.DotNetBar.LabelX
        Me.ProgressBarItem1 = New DevComponents.DotNetBar.Controls.ProgressBarX
        Me.btnDelete = New DevComponents.DotNetBar.ButtonX
        Me.GridEX1 = New Janus.Windows.GridEX.GridEX
        Me.PanelBackground.SuspendLayout()
        Me.PanelDetail.SuspendLayout()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelBackground
        '
        Me.PanelBackground.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackground.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackground.Controls.Add(Me.ucfPR_InvoiceDecreaseType)
        Me.PanelBackground.Controls.Add(Me.optTot)
        Me.PanelBackground.Controls.Add(Me.optPercent)
        Me.PanelBackground.Controls.Add(Me.LabelX1)
        Me.PanelBackground.Controls.Add(Me.ucmDecreaseTot)
        Me.PanelBackground.Controls.Add(Me.LabelX23)
        Me.PanelBackground.Controls.Add(Me.LabelX21)
        Me.PanelBackground.Controls.Add(Me.txtDecreasePercent)
        Me.PanelBackground.Controls.Add(Me.LabelX20)
        Me.PanelBackground.Controls.Add(Me.LabelX3)
        Me.PanelBackground.Controls.Add(Me.LabelX5)
        Me.PanelBackground.Controls.Add(Me.LabelX7)
        Me.PanelBackground.Controls.Add(Me.btnExit)
        Me.PanelBackground.Controls.Add(Me.btnSaveHeader)
        Me.PanelBackground.Controls.Add(Me.txtRowDesc)
        Me.PanelBackground.Controls.Add(Me.LabelX2)
        Me.PanelBackground.Controls.Add(Me.PanelDetail)
        Me.PanelBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackground.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackground.Name = "PanelBackground"
        Me.PanelBackground.Size = New System.Drawing.Size(834, 458)
        Me.PanelBackground.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelBackground.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelBackground.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelBackground.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelBackground.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelBackground.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelBackground.Style.GradientAngle = 90
        Me.PanelBackground.TabIndex = 0
        '
        'ucfPR_InvoiceDecreaseType
        '
        Me.ucfPR_InvoiceDecreaseType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfPR_InvoiceDecreaseType.BackColor = System.Drawing.Color.Transparent
        Me.ucfPR_InvoiceDecreaseType.ButtonEnabled = True
        Me.ucfPR_InvoiceDecreaseType.ConnectionString = ""
        Me.ucfPR_InvoiceDecreaseType.FieldDesc = "RowName"
        Me.ucfPR_InvoiceDecreaseType.FieldDescCaption = "نوع کسورات فاکتور"
        Me.ucfPR_InvoiceDecreaseType.FieldId = "RowID"
        Me.ucfPR_InvoiceDecreaseType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfPR_InvoiceDecreaseType.ID = -1
        Me.ucfPR_InvoiceDecreaseType.Location = New System.Drawing.Point(403, 6)
        Me.ucfPR_InvoiceDecreaseType.LostFocusAfterSelect = True
        Me.ucfPR_InvoiceDecreaseType.Name = "ucfPR_InvoiceDecreaseType"
        Me.ucfPR_InvoiceDecreaseType.OrderByField = "RowID"
        Me.ucfPR_InvoiceDecreaseType.OrderByMode = MelriRia.ucFKSelector2.OrderByClause.Asc
        Me.ucfPR_InvoiceDecreaseType.ReturnDesc = ""
        Me.ucfPR_InvoiceDecreaseType.ReturnId = -1
        Me.ucfPR_InvoiceDecreaseType.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfPR_InvoiceDecreaseType.Size = New System.Drawing.Size(275, 21)
        Me.ucfPR_InvoiceDecreaseType.TabIndex = 0
        Me.ucfPR_InvoiceDecreaseType.TableName = "PR_InvoiceDecreaseType"
        Me.ucfPR_InvoiceDecreaseType.WhereClause = ""
        '
        'optTot
        '
        Me.optTot.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.optTot.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton
        Me.optTot.Location = New System.Drawing.Point(257, 6)
        Me.optTot.Name = "optTot"
        Me.optTot.Size = New System.Drawing.Size(61, 23)
        Me.optTot.TabIndex = 2
        Me.optTot.Text = "مبلغی"
        '
        'optPercent
        '
        Me.optPercent.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.optPercent.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton
        Me.optPercent.Checked = True
        Me.optPercent.CheckState = System.Windows.Forms.CheckState.Checked
        Me.optPercent.CheckValue = "Y"
        Me.optPercent.Location = New System.Drawing.Point(333, 6)
        Me.optPercent.Name = "optPercent"
        Me.optPercent.Size = New System.Drawing.Size(64, 23)
        Me.optPercent.TabIndex = 1
        Me.optPercent.Text = "درصدی"
        '
        'LabelX1
        '
        Me.LabelX1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX1.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX1.Location = New System.Drawing.Point(684, 66)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(10, 23)
        Me.LabelX1.TabIndex = 32
        Me.LabelX1.Text = "*"
        '
        'ucmDecreaseTot
        '
        Me.ucmDecreaseTot.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucmDecreaseTot.BackColor = System.Drawing.Color.Transparent
        Me.ucmDecreaseTot.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucmDecreaseTot.Location = New System.Drawing.Point(539, 66)
        Me.ucmDecreaseTot.LostFocusAfterSelect = True
        Me.ucmDecreaseTot.Name = "ucmDecreaseTot"
        Me.ucmDecreaseTot.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucmDecreaseTot.Size = New System.Drawing.Size(139, 21)
        Me.ucmDecreaseTot.TabIndex = 4
        Me.ucmDecreaseTot.txtMoneyBackColor = System.Drawing.SystemColors.Window
        Me.ucmDecreaseTot.txtMoneyReadOnly = False
        Me.ucmDecreaseTot.txtMoneyTabStop = True
        Me.ucmDecreaseTot.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'LabelX23
        '
        Me.LabelX23.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX23.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX23.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX23.Location = New System.Drawing.Point(684, 36)
        Me.LabelX23.Name = "LabelX23"
        Me.LabelX23.Size = New System.Drawing.Size(10, 23)
        Me.LabelX23.TabIndex = 30
        Me.LabelX23.Text = "*"
        '
        'LabelX21
        '
        Me.LabelX21.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX21.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX21.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX21.Location = New System.Drawing.Point(600, 36)
        Me.LabelX21.Name = "LabelX21"
        Me.LabelX21.Size = New System.Drawing.Size(19, 23)
        Me.LabelX21.TabIndex = 27
        Me.LabelX21.Text = "%"
        '
        'txtDecreasePercent
        '
        Me.txtDecreasePercent.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDecreasePercent.Border.Class = "TextBoxBorder"
        Me.txtDecreasePercent.FocusHighlightEnabled = True
        Me.txtDecreasePercent.Location = New System.Drawing.Point(622, 36)
        Me.txtDecreasePercent.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtDecreasePercent.Name = "txtDecreasePercent"
        Me.txtDecreasePercent.Size = New System.Drawing.Size(56, 23)
        Me.txtDecreasePercent.TabIndex = 3
        '
        'LabelX20
        '
        Me.LabelX20.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX20.Location = New System.Drawing.Point(695, 36)
        Me.LabelX20.Name = "LabelX20"
        Me.LabelX20.Size = New System.Drawing.Size(133, 23)
        Me.LabelX20.TabIndex = 25
        Me.LabelX20.Text = "درصد"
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
        Me.LabelX5.Size = New System.Drawing.Size(122, 21)
        Me.LabelX5.TabIndex = 0
        Me.LabelX5.Text = "نوع کسورات فاکتور"
        '
        'LabelX7
        '
        Me.LabelX7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX7.Location = New System.Drawing.Point(706, 66)
        Me.LabelX7.Name = "LabelX7"
        Me.LabelX7.Size = New System.Drawing.Size(122, 21)
        Me.LabelX7.TabIndex = 3
        Me.LabelX7.Text = "مبلغ"
        '
        'btnExit
        '
        Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnExit.Image = My.Resources.Resources.arrow_left_blue
        Me.btnExit.Location = New System.Drawing.Point(8, 94)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(101, 23)
        Me.btnExit.TabIndex = 7
        Me.btnExit.Text = "خروج"
        Me.btnExit.Tooltip = "Esc"
        '
        'btnSaveHeader
        '
        Me.btnSaveHeader.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveHeader.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnSaveHeader.Image = My.Resources.Resources.disk_blue
        Me.btnSaveHeader.Location = New System.Drawing.Point(111, 94)
        Me.btnSaveHeader.Name = "btnSaveHeader"
        Me.btnSaveHeader.Size = New System.Drawing.Size(101, 23)
        Me.btnSaveHeader.TabIndex = 6
        Me.btnSaveHeader.Text = "ثبت"
        Me.btnSaveHeader.Tooltip = "F2"
        '
        'txtRowDesc
        '
        Me.txtRowDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRowDesc.Border.Class = "TextBoxBorder"
        Me.txtRowDesc.FocusHighlightEnabled = True
        Me.txtRowDesc.Location = New System.Drawing.Point(218, 94)
        Me.txtRowDesc.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowDesc.Name = "txtRowDesc"
        Me.txtRowDesc.Size = New System.Drawing.Size(460, 23)
        Me.txtRowDesc.TabIndex = 5
        '
        'LabelX2
        '
        Me.LabelX2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX2.Location = New System.Drawing.Point(706, 94)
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
        Me.PanelDetail.Controls.Add(Me.txtSumItemTot)
        Me.PanelDetail.Controls.Add(Me.LabelX8)
        Me.PanelDetail.Controls.Add(Me.ProgressBarItem1)
        Me.PanelDetail.Controls.Add(Me.btnDelete)
        Me.PanelDetail.Controls.Add(Me.GridEX1)
        Me.PanelDetail.Location = New System.Drawing.Point(3, 123)
        Me.PanelDetail.Name = "PanelDetail"
        Me.PanelDetail.Size = New System.Drawing.Size(828, 332)
        Me.PanelDetail.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelDetail.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelDetail.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelDetail.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelDetail.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelDetail.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelDetail.Style.GradientAngle = 90
        Me.PanelDetail.TabIndex = 14
        '
        'txtSumItemTot
        '
        Me.txtSumItemTot.BackColor = System.Drawing.SystemColors.Info
        Me.txtSumItemTot.Border.Class = "TextBoxBorder"
        Me.txtSumItemTot.FocusHighlightEnabled = True
        Me.txtSumItemTot.Location = New System.Drawing.Point(3, 13)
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
        Me.LabelX8.Location = New System.Drawing.Point(215, 13)
        Me.LabelX8.Name = "LabelX8"
        Me.LabelX8.Size = New System.Drawing.Size(114, 23)
        Me.LabelX8.TabIndex = 8
        Me.LabelX8.Text = "جمع مبلغ کالاها"
        '
        'ProgressBarItem1
        '
        Me.ProgressBarItem1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBarItem1.Location = New System.Drawing.Point(584, 4)
        Me.ProgressBarItem1.Name = "ProgressBarItem1"
        Me.ProgressBarItem1.Size = New System.Drawing.Size(204, 32)
        Me.ProgressBarItem1.TabIndex = 6
        Me.ProgressBarItem1.Text = "ProgressBarX1"
        Me.ProgressBarItem1.Visible = False
        '
        'btnDelete
        '
        Me.btnDelete.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnDelete.Image = My.Resources.Resources.Delete_24
        Me.btnDelete.Location = New System.Drawing.Point(794, 4)
        Me.btnDelete.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(31, 32)
        Me.btnDelete.TabIndex = 0
        Me.btnDelete.TabStop = False
        Me.btnDelete.Tooltip = "حذف"
        '
        'GridEX1
        '
        Me.GridEX1.AllowColumnDrag = False
        Me.GridEX1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridEX1.AutomaticSort = False
        Me.GridEX1.BuiltInTextsData = resources.GetString("GridEX1.BuiltInTextsData")
        Me.GridEX1.CellToolTip = Janus.Windows.GridEX.CellToolTip.NoCellToolTips
        GridEX1_DesignTimeLayout.LayoutString = resources.GetString("GridEX1_DesignTimeLayout.LayoutString")
        Me.GridEX1.DesignTimeLayout = GridEX1_DesignTimeLayout
        Me.GridEX1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.GridEX1.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Dotted
        Me.GridEX1.GroupByBoxVisible = False
        Me.GridEX1.GroupMode = Janus.Windows.GridEX.GroupMode.Collapsed
        Me.GridEX1.GroupRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.True
        Me.GridEX1.GroupTotals = Janus.Windows.GridEX.GroupTotals.ExpandedGroup
        Me.GridEX1.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.GridEX1.Location = New System.Drawing.Point(3, 40)
        Me.GridEX1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GridEX1.Name = "GridEX1"
        Me.GridEX1.RecordNavigator = True
        Me.GridEX1.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.RowIndex_RecordNavigator
        Me.GridEX1.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX1.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
        Me.GridEX1.Size = New System.Drawing.Size(822, 287)
        Me.GridEX1.TabIndex = 1
        Me.GridEX1.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.ControlNavigation
        Me.GridEX1.TotalRow = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX1.TotalRowFormatStyle.BackColor = System.Drawing.SystemColors.Info
        Me.GridEX1.TotalRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.True
        Me.GridEX1.TotalRowPosition = Janus.Windows.GridEX.TotalRowPosition.BottomFixed
        Me.GridEX1.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'PR_FrmNewBeforeInvoiceDecrease
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(834, 458)
        Me.Controls.Add(Me.PanelBackground)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "PR_FrmNewBeforeInvoiceDecrease"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "کسورات پیش فاکتور خرید"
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
    Friend WithEvents PanelDetail As DevComponents.DotNetBar.PanelEx
    Friend WithEvents GridEX1 As Janus.Windows.GridEX.GridEX
    Friend WithEvents btnDelete As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX5 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX7 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ProgressBarItem1 As DevComponents.DotNetBar.Controls.ProgressBarX
    Friend WithEvents txtSumItemTot As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX8 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX21 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtDecreasePercent As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX20 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX23 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucmDecreaseTot As MelriRia.ucMoney
    Friend WithEvents optTot As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents optPercent As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents ucfPR_InvoiceDecreaseType As MelriRia.ucFKSelector2
End Class
