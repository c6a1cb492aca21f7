<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucReadExcel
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucReadExcel))
        Dim GridEXLayout1 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Me.PanelEx1 = New DevComponents.DotNetBar.PanelEx
        Me.btnFieldChooser = New DevComponents.DotNetBar.ButtonX
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX
        Me.ComboBoxEx1 = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.GridEX1 = New Janus.Windows.GridEX.GridEX
        Me.btnView = New DevComponents.DotNetBar.ButtonX
        Me.btnOpenFile = New DevComponents.DotNetBar.ButtonX
        Me.lblNotInserted = New System.Windows.Forms.Label
        Me.lblInsertedWithError = New System.Windows.Forms.Label
        Me.lblInsertdCorrectly = New System.Windows.Forms.Label
        Me.PanelEx1.SuspendLayout()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelEx1
        '
        Me.PanelEx1.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelEx1.Controls.Add(Me.lblNotInserted)
        Me.PanelEx1.Controls.Add(Me.lblInsertedWithError)
        Me.PanelEx1.Controls.Add(Me.lblInsertdCorrectly)
        Me.PanelEx1.Controls.Add(Me.btnFieldChooser)
        Me.PanelEx1.Controls.Add(Me.LabelX1)
        Me.PanelEx1.Controls.Add(Me.ComboBoxEx1)
        Me.PanelEx1.Controls.Add(Me.GridEX1)
        Me.PanelEx1.Controls.Add(Me.btnView)
        Me.PanelEx1.Controls.Add(Me.btnOpenFile)
        Me.PanelEx1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelEx1.Location = New System.Drawing.Point(0, 0)
        Me.PanelEx1.Name = "PanelEx1"
        Me.PanelEx1.Size = New System.Drawing.Size(705, 204)
        Me.PanelEx1.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx1.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx1.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx1.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx1.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx1.Style.GradientAngle = 90
        Me.PanelEx1.TabIndex = 0
        '
        'btnFieldChooser
        '
        Me.btnFieldChooser.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnFieldChooser.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnFieldChooser.Image = My.Resources.Resources.preferences
        Me.btnFieldChooser.ImagePosition = DevComponents.DotNetBar.eImagePosition.Bottom
        Me.btnFieldChooser.Location = New System.Drawing.Point(3, 1)
        Me.btnFieldChooser.Name = "btnFieldChooser"
        Me.btnFieldChooser.Size = New System.Drawing.Size(28, 29)
        Me.btnFieldChooser.TabIndex = 7
        Me.btnFieldChooser.Tooltip = "نمایش ستونهای مخفی"
        Me.btnFieldChooser.Visible = False
        '
        'LabelX1
        '
        Me.LabelX1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX1.Location = New System.Drawing.Point(486, 3)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(90, 23)
        Me.LabelX1.TabIndex = 6
        Me.LabelX1.Text = "صفحات فایل اکسل"
        '
        'ComboBoxEx1
        '
        Me.ComboBoxEx1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBoxEx1.DisplayMember = "Text"
        Me.ComboBoxEx1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxEx1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEx1.ItemHeight = 15
        Me.ComboBoxEx1.Location = New System.Drawing.Point(316, 5)
        Me.ComboBoxEx1.Name = "ComboBoxEx1"
        Me.ComboBoxEx1.Size = New System.Drawing.Size(164, 21)
        Me.ComboBoxEx1.TabIndex = 5
        '
        'GridEX1
        '
        Me.GridEX1.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridEX1.AutomaticSort = False
        Me.GridEX1.BuiltInTextsData = resources.GetString("GridEX1.BuiltInTextsData")
        Me.GridEX1.CellToolTip = Janus.Windows.GridEX.CellToolTip.MultipleLines
        GridEXLayout1.LayoutString = "<GridEXLayoutData><RootTable><GroupCondition /><RowHeaderWidth>50</RowHeaderWidth" & _
            "><TableHeaderFormatStyle><TextAlignment>Center</TextAlignment></TableHeaderFormat" & _
            "Style></RootTable></GridEXLayoutData>"
        Me.GridEX1.DesignTimeLayout = GridEXLayout1
        Me.GridEX1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.GridEX1.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.DashDot
        Me.GridEX1.GroupByBoxVisible = False
        Me.GridEX1.GroupMode = Janus.Windows.GridEX.GroupMode.Collapsed
        Me.GridEX1.GroupRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[True]
        Me.GridEX1.GroupTotals = Janus.Windows.GridEX.GroupTotals.ExpandedGroup
        Me.GridEX1.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.GridEX1.Location = New System.Drawing.Point(3, 31)
        Me.GridEX1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GridEX1.Name = "GridEX1"
        Me.GridEX1.RecordNavigator = True
        Me.GridEX1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.GridEX1.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.ImageAndRowPosition
        Me.GridEX1.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridEX1.SelectionMode = Janus.Windows.GridEX.SelectionMode.SingleSelection
        Me.GridEX1.Size = New System.Drawing.Size(698, 171)
        Me.GridEX1.TabIndex = 4
        Me.GridEX1.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.NextCell
        Me.GridEX1.TotalRowFormatStyle.BackColor = System.Drawing.SystemColors.Info
        Me.GridEX1.TotalRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[True]
        Me.GridEX1.TotalRowPosition = Janus.Windows.GridEX.TotalRowPosition.TopFixed
        Me.GridEX1.VisualStyle = Janus.Windows.GridEX.VisualStyle.VS2005
        '
        'btnView
        '
        Me.btnView.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnView.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnView.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnView.Image = My.Resources.Resources.view1
        Me.btnView.ImagePosition = DevComponents.DotNetBar.eImagePosition.Right
        Me.btnView.Location = New System.Drawing.Point(215, 5)
        Me.btnView.Name = "btnView"
        Me.btnView.Size = New System.Drawing.Size(100, 21)
        Me.btnView.TabIndex = 3
        Me.btnView.Text = "نمایش اطلاعات"
        '
        'btnOpenFile
        '
        Me.btnOpenFile.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnOpenFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOpenFile.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnOpenFile.Image = My.Resources.Resources.folder2
        Me.btnOpenFile.ImagePosition = DevComponents.DotNetBar.eImagePosition.Right
        Me.btnOpenFile.Location = New System.Drawing.Point(582, 5)
        Me.btnOpenFile.Name = "btnOpenFile"
        Me.btnOpenFile.Size = New System.Drawing.Size(119, 21)
        Me.btnOpenFile.TabIndex = 0
        Me.btnOpenFile.Text = "انتخاب فایل اکسل"
        '
        'lblNotInserted
        '
        Me.lblNotInserted.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNotInserted.BackColor = System.Drawing.Color.Red
        Me.lblNotInserted.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblNotInserted.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblNotInserted.Location = New System.Drawing.Point(39, 5)
        Me.lblNotInserted.Name = "lblNotInserted"
        Me.lblNotInserted.Size = New System.Drawing.Size(57, 21)
        Me.lblNotInserted.TabIndex = 16
        Me.lblNotInserted.Text = "عدم ثبت"
        Me.lblNotInserted.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblInsertedWithError
        '
        Me.lblInsertedWithError.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblInsertedWithError.BackColor = System.Drawing.Color.Yellow
        Me.lblInsertedWithError.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblInsertedWithError.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblInsertedWithError.Location = New System.Drawing.Point(97, 5)
        Me.lblInsertedWithError.Name = "lblInsertedWithError"
        Me.lblInsertedWithError.Size = New System.Drawing.Size(57, 21)
        Me.lblInsertedWithError.TabIndex = 15
        Me.lblInsertedWithError.Text = "ثبت ناقص"
        Me.lblInsertedWithError.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblInsertdCorrectly
        '
        Me.lblInsertdCorrectly.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblInsertdCorrectly.BackColor = System.Drawing.Color.YellowGreen
        Me.lblInsertdCorrectly.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblInsertdCorrectly.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblInsertdCorrectly.Location = New System.Drawing.Point(155, 5)
        Me.lblInsertdCorrectly.Name = "lblInsertdCorrectly"
        Me.lblInsertdCorrectly.Size = New System.Drawing.Size(57, 21)
        Me.lblInsertdCorrectly.TabIndex = 14
        Me.lblInsertdCorrectly.Text = "ثبت کامل"
        Me.lblInsertdCorrectly.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ucReadExcel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PanelEx1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name = "ucReadExcel"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Size = New System.Drawing.Size(705, 204)
        Me.PanelEx1.ResumeLayout(False)
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelEx1 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents btnOpenFile As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnView As DevComponents.DotNetBar.ButtonX
    Friend WithEvents GridEX1 As Janus.Windows.GridEX.GridEX
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ComboBoxEx1 As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents btnFieldChooser As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lblNotInserted As System.Windows.Forms.Label
    Friend WithEvents lblInsertedWithError As System.Windows.Forms.Label
    Friend WithEvents lblInsertdCorrectly As System.Windows.Forms.Label

End Class
