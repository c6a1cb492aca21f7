<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TR_FrmReturnBankTransaction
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TR_FrmReturnBankTransaction))
        Dim GridEX1_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Me.PanelBackGround = New DevComponents.DotNetBar.PanelEx()
        Me.ucWhere2 = New MelriRia.ucWhereBuilder2()
        Me.GridEX1 = New Janus.Windows.GridEX.GridEX()
        Me.btnExit = New DevComponents.DotNetBar.ButtonX()
        Me.btnSelect = New DevComponents.DotNetBar.ButtonX()
        Me.AC_ucFarsiDateAccounting1 = New AC_ucFarsiDateAccounting()
        Me.UcFarsiDate1 = New MelriRia.ucFarsiDate()
        Me.UcFarsiDate2 = New MelriRia.ucFarsiDate()
        Me.lblFDate2 = New DevComponents.DotNetBar.LabelX()
        Me.lblFDate1 = New DevComponents.DotNetBar.LabelX()
        Me.lblucfTR_BankAccount = New DevComponents.DotNetBar.LabelX()
        Me.ucfTR_BankAccount = New MelriRia.ucFKSelector()
        Me.ucWhere1 = New MelriRia.ucWhereBuilder()
        Me.UcGridToolBar1 = New MelriRia.ucGridToolBar()
        Me.btnAccountTreeStructure = New DevComponents.DotNetBar.ButtonItem()
        Me.PanelBackGround.SuspendLayout()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelBackGround
        '
        Me.PanelBackGround.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackGround.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackGround.Controls.Add(Me.ucWhere2)
        Me.PanelBackGround.Controls.Add(Me.btnExit)
        Me.PanelBackGround.Controls.Add(Me.btnSelect)
        Me.PanelBackGround.Controls.Add(Me.GridEX1)
        Me.PanelBackGround.Controls.Add(Me.AC_ucFarsiDateAccounting1)
        Me.PanelBackGround.Controls.Add(Me.UcFarsiDate2)
        Me.PanelBackGround.Controls.Add(Me.lblFDate2)
        Me.PanelBackGround.Controls.Add(Me.lblFDate1)
        Me.PanelBackGround.Controls.Add(Me.UcFarsiDate1)
        Me.PanelBackGround.Controls.Add(Me.lblucfTR_BankAccount)
        Me.PanelBackGround.Controls.Add(Me.ucfTR_BankAccount)
        Me.PanelBackGround.Controls.Add(Me.ucWhere1)
        Me.PanelBackGround.Controls.Add(Me.UcGridToolBar1)
        Me.PanelBackGround.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackGround.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackGround.Name = "PanelBackGround"
        Me.PanelBackGround.Size = New System.Drawing.Size(668, 317)
        Me.PanelBackGround.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelBackGround.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelBackGround.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelBackGround.Style.Border = DevComponents.DotNetBar.eBorderType.Etched
        Me.PanelBackGround.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelBackGround.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelBackGround.Style.GradientAngle = 90
        Me.PanelBackGround.TabIndex = 0
        '
        'ucWhere2
        '
        Me.ucWhere2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucWhere2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucWhere2.GridEX_Source = Me.GridEX1
        Me.ucWhere2.Location = New System.Drawing.Point(3, 86)
        Me.ucWhere2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ucWhere2.Name = "ucWhere2"
        Me.ucWhere2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucWhere2.Size = New System.Drawing.Size(661, 228)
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
        Me.GridEX1.CellToolTip = Janus.Windows.GridEX.CellToolTip.DefaultValue
        GridEX1_DesignTimeLayout.LayoutString = resources.GetString("GridEX1_DesignTimeLayout.LayoutString")
        Me.GridEX1.DesignTimeLayout = GridEX1_DesignTimeLayout
        Me.GridEX1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.GridEX1.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Solid
        Me.GridEX1.GroupByBoxVisible = False
        Me.GridEX1.GroupMode = Janus.Windows.GridEX.GroupMode.Collapsed
        Me.GridEX1.GroupRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[True]
        Me.GridEX1.GroupTotals = Janus.Windows.GridEX.GroupTotals.Always
        Me.GridEX1.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.GridEX1.Location = New System.Drawing.Point(3, 114)
        Me.GridEX1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GridEX1.Name = "GridEX1"
        Me.GridEX1.RecordNavigator = True
        Me.GridEX1.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.CurrentNumber
        Me.GridEX1.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridEX1.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
        Me.GridEX1.Size = New System.Drawing.Size(661, 175)
        Me.GridEX1.TabIndex = 4
        Me.GridEX1.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.NextCell
        Me.GridEX1.TotalRow = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridEX1.TotalRowFormatStyle.BackColor = System.Drawing.SystemColors.Info
        Me.GridEX1.TotalRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[True]
        Me.GridEX1.TotalRowPosition = Janus.Windows.GridEX.TotalRowPosition.BelowColumnHeaders
        Me.GridEX1.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'btnExit
        '
        Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.Magenta
        Me.btnExit.Image = Global.ERP_WinFormApp.My.Resources.Resources.arrow_left_blue
        Me.btnExit.Location = New System.Drawing.Point(512, 291)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(75, 23)
        Me.btnExit.TabIndex = 43
        Me.btnExit.Text = "خروج"
        '
        'btnSelect
        '
        Me.btnSelect.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSelect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelect.ColorTable = DevComponents.DotNetBar.eButtonColor.Magenta
        Me.btnSelect.Image = Global.ERP_WinFormApp.My.Resources.Resources.check21
        Me.btnSelect.Location = New System.Drawing.Point(589, 291)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(75, 23)
        Me.btnSelect.TabIndex = 42
        Me.btnSelect.Text = "انتخاب"
        '
        'AC_ucFarsiDateAccounting1
        '
        Me.AC_ucFarsiDateAccounting1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AC_ucFarsiDateAccounting1.BackColor = System.Drawing.Color.Transparent
        Me.AC_ucFarsiDateAccounting1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.AC_ucFarsiDateAccounting1.Location = New System.Drawing.Point(577, 38)
        Me.AC_ucFarsiDateAccounting1.Name = "AC_ucFarsiDateAccounting1"
        Me.AC_ucFarsiDateAccounting1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.AC_ucFarsiDateAccounting1.Size = New System.Drawing.Size(87, 21)
        Me.AC_ucFarsiDateAccounting1.TabIndex = 28
        Me.AC_ucFarsiDateAccounting1.ucFarsiDate1 = Me.UcFarsiDate1
        Me.AC_ucFarsiDateAccounting1.ucFarsiDate2 = Me.UcFarsiDate2
        '
        'UcFarsiDate1
        '
        Me.UcFarsiDate1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcFarsiDate1.BackColor = System.Drawing.Color.Transparent
        Me.UcFarsiDate1.ButtonEnabled = True
        Me.UcFarsiDate1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.UcFarsiDate1.Location = New System.Drawing.Point(429, 38)
        Me.UcFarsiDate1.LostFocusAfterSelect = False
        Me.UcFarsiDate1.Name = "UcFarsiDate1"
        Me.UcFarsiDate1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.UcFarsiDate1.Size = New System.Drawing.Size(92, 21)
        Me.UcFarsiDate1.TabIndex = 25
        Me.UcFarsiDate1.Value = "    /  /"
        '
        'UcFarsiDate2
        '
        Me.UcFarsiDate2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcFarsiDate2.BackColor = System.Drawing.Color.Transparent
        Me.UcFarsiDate2.ButtonEnabled = True
        Me.UcFarsiDate2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.UcFarsiDate2.Location = New System.Drawing.Point(281, 38)
        Me.UcFarsiDate2.LostFocusAfterSelect = False
        Me.UcFarsiDate2.Name = "UcFarsiDate2"
        Me.UcFarsiDate2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.UcFarsiDate2.Size = New System.Drawing.Size(92, 21)
        Me.UcFarsiDate2.TabIndex = 27
        Me.UcFarsiDate2.Value = "    /  /"
        '
        'lblFDate2
        '
        Me.lblFDate2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFDate2.Location = New System.Drawing.Point(379, 38)
        Me.lblFDate2.Name = "lblFDate2"
        Me.lblFDate2.Size = New System.Drawing.Size(44, 21)
        Me.lblFDate2.TabIndex = 26
        Me.lblFDate2.Text = "تا تاریخ"
        '
        'lblFDate1
        '
        Me.lblFDate1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFDate1.Location = New System.Drawing.Point(527, 38)
        Me.lblFDate1.Name = "lblFDate1"
        Me.lblFDate1.Size = New System.Drawing.Size(44, 21)
        Me.lblFDate1.TabIndex = 24
        Me.lblFDate1.Text = "از تاریخ"
        '
        'lblucfTR_BankAccount
        '
        Me.lblucfTR_BankAccount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblucfTR_BankAccount.Location = New System.Drawing.Point(577, 62)
        Me.lblucfTR_BankAccount.Name = "lblucfTR_BankAccount"
        Me.lblucfTR_BankAccount.Size = New System.Drawing.Size(87, 21)
        Me.lblucfTR_BankAccount.TabIndex = 16
        Me.lblucfTR_BankAccount.Text = "حساب بانکی"
        '
        'ucfTR_BankAccount
        '
        Me.ucfTR_BankAccount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfTR_BankAccount.BackColor = System.Drawing.Color.Transparent
        Me.ucfTR_BankAccount.ButtonEnabled = True
        Me.ucfTR_BankAccount.ConnectionString = ""
        Me.ucfTR_BankAccount.FieldCode = "RowCode"
        Me.ucfTR_BankAccount.FieldCodeCaption = "شماره حساب"
        Me.ucfTR_BankAccount.FieldDesc = "RowName"
        Me.ucfTR_BankAccount.FieldDescCaption = "نام حساب"
        Me.ucfTR_BankAccount.FieldId = "RowID"
        Me.ucfTR_BankAccount.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfTR_BankAccount.ID = -1.0R
        Me.ucfTR_BankAccount.Location = New System.Drawing.Point(144, 62)
        Me.ucfTR_BankAccount.LostFocusAfterSelect = True
        Me.ucfTR_BankAccount.Name = "ucfTR_BankAccount"
        Me.ucfTR_BankAccount.OrderByField = "RowID"
        Me.ucfTR_BankAccount.OrderByMode = MelriRia.ucFKSelector.OrderByClause.ASC
        Me.ucfTR_BankAccount.ReturnCode = ""
        Me.ucfTR_BankAccount.ReturnDesc = ""
        Me.ucfTR_BankAccount.ReturnId = -1.0R
        Me.ucfTR_BankAccount.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfTR_BankAccount.Size = New System.Drawing.Size(427, 21)
        Me.ucfTR_BankAccount.TabIndex = 15
        Me.ucfTR_BankAccount.TableName = "TR_BankAccount"
        Me.ucfTR_BankAccount.TextCode = Nothing
        Me.ucfTR_BankAccount.txtCodeEnabled = True
        Me.ucfTR_BankAccount.WhereClause = ""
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
        Me.ucWhere1.Location = New System.Drawing.Point(144, 86)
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
        Me.UcGridToolBar1.btnChart_Visible = False
        Me.UcGridToolBar1.btnChartImage = CType(resources.GetObject("UcGridToolBar1.btnChartImage"), System.Drawing.Image)
        Me.UcGridToolBar1.btnDelete_Visible = False
        Me.UcGridToolBar1.btnDeleteImage = CType(resources.GetObject("UcGridToolBar1.btnDeleteImage"), System.Drawing.Image)
        Me.UcGridToolBar1.btnEdit_Visible = False
        Me.UcGridToolBar1.btnEditImage = CType(resources.GetObject("UcGridToolBar1.btnEditImage"), System.Drawing.Image)
        Me.UcGridToolBar1.btnExit_Visible = True
        Me.UcGridToolBar1.btnExitImage = CType(resources.GetObject("UcGridToolBar1.btnExitImage"), System.Drawing.Image)
        Me.UcGridToolBar1.btnFastReports_Visible = False
        Me.UcGridToolBar1.btnFastReportsImage = CType(resources.GetObject("UcGridToolBar1.btnFastReportsImage"), System.Drawing.Image)
        Me.UcGridToolBar1.btnGridSettings_Visible = False
        Me.UcGridToolBar1.btnGridSettingsImage = CType(resources.GetObject("UcGridToolBar1.btnGridSettingsImage"), System.Drawing.Image)
        Me.UcGridToolBar1.btnNew_Visible = False
        Me.UcGridToolBar1.btnNewImage = CType(resources.GetObject("UcGridToolBar1.btnNewImage"), System.Drawing.Image)
        Me.UcGridToolBar1.btnPrintGrid_Visible = False
        Me.UcGridToolBar1.btnPrintGridImage = CType(resources.GetObject("UcGridToolBar1.btnPrintGridImage"), System.Drawing.Image)
        Me.UcGridToolBar1.btnSaveXls_Visible = False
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
        Me.UcGridToolBar1.Size = New System.Drawing.Size(668, 33)
        Me.UcGridToolBar1.TabIndex = 12
        Me.UcGridToolBar1.UniqName = Nothing
        Me.UcGridToolBar1.UniqNameReport = Nothing
        '
        'btnAccountTreeStructure
        '
        Me.btnAccountTreeStructure.Image = Global.ERP_WinFormApp.My.Resources.Resources.branch
        Me.btnAccountTreeStructure.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnAccountTreeStructure.ImagePaddingHorizontal = 8
        Me.btnAccountTreeStructure.Name = "btnAccountTreeStructure"
        Me.btnAccountTreeStructure.Text = "ساختار درختی حسابها"
        Me.btnAccountTreeStructure.Tooltip = "ساختار درختی حسابها"
        '
        'TR_FrmReturnBankTransaction
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(668, 317)
        Me.Controls.Add(Me.PanelBackGround)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "TR_FrmReturnBankTransaction"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "انتخاب واریزیها و برداشتهای حساب بانکی"
        Me.PanelBackGround.ResumeLayout(False)
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBackGround As DevComponents.DotNetBar.PanelEx
    Friend WithEvents GridEX1 As Janus.Windows.GridEX.GridEX
    Friend WithEvents ucWhere1 As MelriRia.ucWhereBuilder
    Friend WithEvents UcGridToolBar1 As MelriRia.ucGridToolBar
    Friend WithEvents ucWhere2 As MelriRia.ucWhereBuilder2
    Friend WithEvents lblucfTR_BankAccount As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucfTR_BankAccount As MelriRia.ucFKSelector
    Friend WithEvents btnAccountTreeStructure As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents AC_ucFarsiDateAccounting1 As AC_ucFarsiDateAccounting
    Friend WithEvents UcFarsiDate1 As MelriRia.ucFarsiDate
    Friend WithEvents UcFarsiDate2 As MelriRia.ucFarsiDate
    Friend WithEvents lblFDate2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblFDate1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnExit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnSelect As DevComponents.DotNetBar.ButtonX
End Class
