<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CM_FrmNewGoodComponents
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CM_FrmNewGoodComponents))
        Me.PanelBackground = New DevComponents.DotNetBar.PanelEx()
        Me.LabelX13 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX12 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX11 = New DevComponents.DotNetBar.LabelX()
        Me.txtCM_Good_ID_N = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.btnSelect_CM_Good = New DevComponents.DotNetBar.ButtonX()
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX()
        Me.ucfCM_MeasureUnit = New MelriRia.ucFKSelector2()
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX()
        Me.btnSaveAndClose = New DevComponents.DotNetBar.ButtonX()
        Me.btnExit = New DevComponents.DotNetBar.ButtonX()
        Me.btnSaveAndNew = New DevComponents.DotNetBar.ButtonX()
        Me.txtRowDesc = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtComponentQuantity = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX()
        Me.PanelBackground.SuspendLayout()
        Me.SuspendLayout()
        'PanelBackground
        Me.PanelBackground.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackground.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackground.Controls.Add(Me.LabelX13)
        Me.PanelBackground.Controls.Add(Me.LabelX12)
        Me.PanelBackground.Controls.Add(Me.LabelX11)
        Me.PanelBackground.Controls.Add(Me.txtCM_Good_ID_N)
        Me.PanelBackground.Controls.Add(Me.btnSelect_CM_Good)
        Me.PanelBackground.Controls.Add(Me.LabelX3)
        Me.PanelBackground.Controls.Add(Me.ucfCM_MeasureUnit)
        Me.PanelBackground.Controls.Add(Me.LabelX1)
        Me.PanelBackground.Controls.Add(Me.LabelX5)
        Me.PanelBackground.Controls.Add(Me.btnSaveAndClose)
        Me.PanelBackground.Controls.Add(Me.btnExit)
        Me.PanelBackground.Controls.Add(Me.btnSaveAndNew)
        Me.PanelBackground.Controls.Add(Me.txtRowDesc)
        Me.PanelBackground.Controls.Add(Me.txtComponentQuantity)
        Me.PanelBackground.Controls.Add(Me.LabelX2)
        Me.PanelBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackground.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackground.Name = "PanelBackground"
        Me.PanelBackground.Size = New System.Drawing.Size(450, 164)
        Me.PanelBackground.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelBackground.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelBackground.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelBackground.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelBackground.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelBackground.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelBackground.Style.GradientAngle = 90
        Me.PanelBackground.TabIndex = 0
        'LabelX13
        Me.LabelX13.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX13.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX13.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX13.Location = New System.Drawing.Point(334, 71)
        Me.LabelX13.Name = "LabelX13"
        Me.LabelX13.Size = New System.Drawing.Size(10, 23)
        Me.LabelX13.TabIndex = 45
        Me.LabelX13.Text = "*"
        'LabelX12
        Me.LabelX12.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX12.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX12.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX12.Location = New System.Drawing.Point(334, 41)
        Me.LabelX12.Name = "LabelX12"
        Me.LabelX12.Size = New System.Drawing.Size(10, 23)
        Me.LabelX12.TabIndex = 44
        Me.LabelX12.Text = "*"
        'LabelX11
        Me.LabelX11.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX11.Location = New System.Drawing.Point(350, 41)
        Me.LabelX11.Name = "LabelX11"
        Me.LabelX11.Size = New System.Drawing.Size(93, 23)
        Me.LabelX11.TabIndex = 43
        Me.LabelX11.Text = "مقدار"
        'txtCM_Good_ID_N
        Me.txtCM_Good_ID_N.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCM_Good_ID_N.BackColor = System.Drawing.SystemColors.Info
        Me.txtCM_Good_ID_N.Border.Class = "TextBoxBorder"
        Me.txtCM_Good_ID_N.FocusHighlightEnabled = True
        Me.txtCM_Good_ID_N.Location = New System.Drawing.Point(60, 12)
        Me.txtCM_Good_ID_N.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtCM_Good_ID_N.Name = "txtCM_Good_ID_N"
        Me.txtCM_Good_ID_N.ReadOnly = True
        Me.txtCM_Good_ID_N.Size = New System.Drawing.Size(239, 23)
        Me.txtCM_Good_ID_N.TabIndex = 1
        Me.txtCM_Good_ID_N.TabStop = False
        'btnSelect_CM_Good
        Me.btnSelect_CM_Good.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSelect_CM_Good.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelect_CM_Good.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnSelect_CM_Good.Location = New System.Drawing.Point(301, 12)
        Me.btnSelect_CM_Good.Name = "btnSelect_CM_Good"
        Me.btnSelect_CM_Good.Size = New System.Drawing.Size(27, 23)
        Me.btnSelect_CM_Good.TabIndex = 0
        Me.btnSelect_CM_Good.Text = "..."
        Me.btnSelect_CM_Good.Tooltip = "F2"
        'LabelX3
        Me.LabelX3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX3.Location = New System.Drawing.Point(350, 71)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(93, 21)
        Me.LabelX3.TabIndex = 28
        Me.LabelX3.Text = "واحد اندازه گیری"
        'ucfCM_MeasureUnit
        Me.ucfCM_MeasureUnit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfCM_MeasureUnit.BackColor = System.Drawing.Color.Transparent
        Me.ucfCM_MeasureUnit.ButtonEnabled = True
        Me.ucfCM_MeasureUnit.ConnectionString = ""
        Me.ucfCM_MeasureUnit.FieldDesc = "RowName"
        Me.ucfCM_MeasureUnit.FieldDescCaption = "نام واحد اندازه گیری"
        Me.ucfCM_MeasureUnit.FieldId = "RowID"
        Me.ucfCM_MeasureUnit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfCM_MeasureUnit.ID = -1.0R
        Me.ucfCM_MeasureUnit.Location = New System.Drawing.Point(62, 71)
        Me.ucfCM_MeasureUnit.LostFocusAfterSelect = True
        Me.ucfCM_MeasureUnit.Name = "ucfCM_MeasureUnit"
        Me.ucfCM_MeasureUnit.OrderByField = "RowName"
        Me.ucfCM_MeasureUnit.OrderByMode = MelriRia.ucFKSelector2.OrderByClause.Asc
        Me.ucfCM_MeasureUnit.ReturnDesc = ""
        Me.ucfCM_MeasureUnit.ReturnId = -1.0R
        Me.ucfCM_MeasureUnit.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfCM_MeasureUnit.Size = New System.Drawing.Size(266, 21)
        Me.ucfCM_MeasureUnit.TabIndex = 3
        Me.ucfCM_MeasureUnit.TableName = "CM_MeasureUnit"
        Me.ucfCM_MeasureUnit.WhereClause = ""
        'LabelX1
        Me.LabelX1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX1.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX1.Location = New System.Drawing.Point(334, 12)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(10, 23)
        Me.LabelX1.TabIndex = 15
        Me.LabelX1.Text = "*"
        'LabelX5
        Me.LabelX5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX5.Location = New System.Drawing.Point(350, 12)
        Me.LabelX5.Name = "LabelX5"
        Me.LabelX5.Size = New System.Drawing.Size(93, 23)
        Me.LabelX5.TabIndex = 12
        Me.LabelX5.Text = "کالا"
        'btnSaveAndClose
        Me.btnSaveAndClose.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveAndClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveAndClose.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnSaveAndClose.Image = My.Resources.Resources.disk_blue
        Me.btnSaveAndClose.Location = New System.Drawing.Point(124, 129)
        Me.btnSaveAndClose.Name = "btnSaveAndClose"
        Me.btnSaveAndClose.Size = New System.Drawing.Size(101, 23)
        Me.btnSaveAndClose.TabIndex = 6
        Me.btnSaveAndClose.Text = "ثبت و خروج"
        Me.btnSaveAndClose.Tooltip = "F3"
        'btnExit
        Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnExit.Image = My.Resources.Resources.arrow_left_blue
        Me.btnExit.Location = New System.Drawing.Point(21, 129)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(101, 23)
        Me.btnExit.TabIndex = 7
        Me.btnExit.Text = "خروج"
        Me.btnExit.Tooltip = "Esc"
        'btnSaveAndNew
        Me.btnSaveAndNew.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveAndNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveAndNew.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnSaveAndNew.Image = My.Resources.Resources.disk_blue
        Me.btnSaveAndNew.Location = New System.Drawing.Point(227, 129)
        Me.btnSaveAndNew.Name = "btnSaveAndNew"
        Me.btnSaveAndNew.Size = New System.Drawing.Size(101, 23)
        Me.btnSaveAndNew.TabIndex = 5
        Me.btnSaveAndNew.Text = "ثبت و جدید"
        Me.btnSaveAndNew.Tooltip = "F2"
        'txtRowDesc
        Me.txtRowDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRowDesc.Border.Class = "TextBoxBorder"
        Me.txtRowDesc.FocusHighlightEnabled = True
        Me.txtRowDesc.Location = New System.Drawing.Point(12, 99)
        Me.txtRowDesc.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowDesc.Name = "txtRowDesc"
        Me.txtRowDesc.Size = New System.Drawing.Size(316, 23)
        Me.txtRowDesc.TabIndex = 4
        'txtComponentQuantity
        Me.txtComponentQuantity.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtComponentQuantity.Border.Class = "TextBoxBorder"
        Me.txtComponentQuantity.FocusHighlightEnabled = True
        Me.txtComponentQuantity.Location = New System.Drawing.Point(227, 41)
        Me.txtComponentQuantity.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtComponentQuantity.Name = "txtComponentQuantity"
        Me.txtComponentQuantity.Size = New System.Drawing.Size(101, 23)
        Me.txtComponentQuantity.TabIndex = 2
        'LabelX2
        Me.LabelX2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX2.Location = New System.Drawing.Point(350, 99)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(93, 23)
        Me.LabelX2.TabIndex = 1
        Me.LabelX2.Text = "توضیحات"
        'CM_FrmNewGoodComponents
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(450, 164)
        Me.Controls.Add(Me.PanelBackground)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "CM_FrmNewGoodComponents"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "اجزاء مجموعه کالا"
        Me.PanelBackground.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBackground As DevComponents.DotNetBar.PanelEx
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtRowDesc As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtComponentQuantity As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnSaveAndClose As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnExit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnSaveAndNew As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX5 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucfCM_MeasureUnit As MelriRia.ucFKSelector2
    Friend WithEvents LabelX13 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX12 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX11 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtCM_Good_ID_N As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnSelect_CM_Good As DevComponents.DotNetBar.ButtonX
End Class
