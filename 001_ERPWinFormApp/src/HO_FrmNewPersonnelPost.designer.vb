<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HO_FrmNewPersonnelPost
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(HO_FrmNewPersonnelPost))
        Me.PanelBackground = New DevComponents.DotNetBar.PanelEx()
        Me.txtGN_Person_GN_Fix_PersonType_RowCode = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtGN_Person_ID_N = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.btnSelect_GN_Person_GN_Fix_PersonType = New DevComponents.DotNetBar.ButtonX()
        Me.LabelX6 = New DevComponents.DotNetBar.LabelX()
        Me.lblStart1 = New DevComponents.DotNetBar.LabelX()
        Me.ucfHO_Post = New MelriRia.ucFKSelector()
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX()
        Me.chkIsActive = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.btnSaveAndClose = New DevComponents.DotNetBar.ButtonX()
        Me.btnExit = New DevComponents.DotNetBar.ButtonX()
        Me.btnSaveAndNew = New DevComponents.DotNetBar.ButtonX()
        Me.txtRowDesc = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.PanelBackground.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelBackground
        '
        Me.PanelBackground.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackground.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackground.Controls.Add(Me.txtGN_Person_GN_Fix_PersonType_RowCode)
        Me.PanelBackground.Controls.Add(Me.txtGN_Person_ID_N)
        Me.PanelBackground.Controls.Add(Me.btnSelect_GN_Person_GN_Fix_PersonType)
        Me.PanelBackground.Controls.Add(Me.LabelX6)
        Me.PanelBackground.Controls.Add(Me.lblStart1)
        Me.PanelBackground.Controls.Add(Me.ucfHO_Post)
        Me.PanelBackground.Controls.Add(Me.LabelX3)
        Me.PanelBackground.Controls.Add(Me.chkIsActive)
        Me.PanelBackground.Controls.Add(Me.btnSaveAndClose)
        Me.PanelBackground.Controls.Add(Me.btnExit)
        Me.PanelBackground.Controls.Add(Me.btnSaveAndNew)
        Me.PanelBackground.Controls.Add(Me.txtRowDesc)
        Me.PanelBackground.Controls.Add(Me.LabelX2)
        Me.PanelBackground.Controls.Add(Me.LabelX1)
        Me.PanelBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackground.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackground.Name = "PanelBackground"
        Me.PanelBackground.Size = New System.Drawing.Size(549, 134)
        Me.PanelBackground.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelBackground.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelBackground.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelBackground.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelBackground.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelBackground.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelBackground.Style.GradientAngle = 90
        Me.PanelBackground.TabIndex = 0
        '
        'txtGN_Person_GN_Fix_PersonType_RowCode
        '
        Me.txtGN_Person_GN_Fix_PersonType_RowCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGN_Person_GN_Fix_PersonType_RowCode.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtGN_Person_GN_Fix_PersonType_RowCode.Border.Class = "TextBoxBorder"
        Me.txtGN_Person_GN_Fix_PersonType_RowCode.FocusHighlightEnabled = True
        Me.txtGN_Person_GN_Fix_PersonType_RowCode.Location = New System.Drawing.Point(268, 40)
        Me.txtGN_Person_GN_Fix_PersonType_RowCode.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtGN_Person_GN_Fix_PersonType_RowCode.Name = "txtGN_Person_GN_Fix_PersonType_RowCode"
        Me.txtGN_Person_GN_Fix_PersonType_RowCode.ReadOnly = True
        Me.txtGN_Person_GN_Fix_PersonType_RowCode.Size = New System.Drawing.Size(97, 23)
        Me.txtGN_Person_GN_Fix_PersonType_RowCode.TabIndex = 2
        Me.txtGN_Person_GN_Fix_PersonType_RowCode.TabStop = False
        '
        'txtGN_Person_ID_N
        '
        Me.txtGN_Person_ID_N.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGN_Person_ID_N.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtGN_Person_ID_N.Border.Class = "TextBoxBorder"
        Me.txtGN_Person_ID_N.FocusHighlightEnabled = True
        Me.txtGN_Person_ID_N.Location = New System.Drawing.Point(68, 40)
        Me.txtGN_Person_ID_N.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtGN_Person_ID_N.Name = "txtGN_Person_ID_N"
        Me.txtGN_Person_ID_N.ReadOnly = True
        Me.txtGN_Person_ID_N.Size = New System.Drawing.Size(199, 23)
        Me.txtGN_Person_ID_N.TabIndex = 3
        Me.txtGN_Person_ID_N.TabStop = False
        '
        'btnSelect_GN_Person_GN_Fix_PersonType
        '
        Me.btnSelect_GN_Person_GN_Fix_PersonType.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSelect_GN_Person_GN_Fix_PersonType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelect_GN_Person_GN_Fix_PersonType.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnSelect_GN_Person_GN_Fix_PersonType.Location = New System.Drawing.Point(367, 40)
        Me.btnSelect_GN_Person_GN_Fix_PersonType.Name = "btnSelect_GN_Person_GN_Fix_PersonType"
        Me.btnSelect_GN_Person_GN_Fix_PersonType.Size = New System.Drawing.Size(27, 23)
        Me.btnSelect_GN_Person_GN_Fix_PersonType.TabIndex = 1
        Me.btnSelect_GN_Person_GN_Fix_PersonType.Text = "..."
        Me.btnSelect_GN_Person_GN_Fix_PersonType.Tooltip = "F2"
        '
        'LabelX6
        '
        Me.LabelX6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX6.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX6.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX6.Location = New System.Drawing.Point(400, 40)
        Me.LabelX6.Name = "LabelX6"
        Me.LabelX6.Size = New System.Drawing.Size(10, 23)
        Me.LabelX6.TabIndex = 4
        Me.LabelX6.Text = "*"
        '
        'lblStart1
        '
        Me.lblStart1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblStart1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblStart1.ForeColor = System.Drawing.Color.Maroon
        Me.lblStart1.Location = New System.Drawing.Point(400, 12)
        Me.lblStart1.Name = "lblStart1"
        Me.lblStart1.Size = New System.Drawing.Size(10, 23)
        Me.lblStart1.TabIndex = 1
        Me.lblStart1.Text = "*"
        '
        'ucfHO_Post
        '
        Me.ucfHO_Post.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfHO_Post.BackColor = System.Drawing.Color.Transparent
        Me.ucfHO_Post.ButtonEnabled = False
        Me.ucfHO_Post.ConnectionString = ""
        Me.ucfHO_Post.FieldCode = "RowCode"
        Me.ucfHO_Post.FieldCodeCaption = "کد پست"
        Me.ucfHO_Post.FieldDesc = "RowName"
        Me.ucfHO_Post.FieldDescCaption = "نام پست"
        Me.ucfHO_Post.FieldId = "RowID"
        Me.ucfHO_Post.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfHO_Post.ID = -1.0R
        Me.ucfHO_Post.Location = New System.Drawing.Point(12, 12)
        Me.ucfHO_Post.LostFocusAfterSelect = True
        Me.ucfHO_Post.Name = "ucfHO_Post"
        Me.ucfHO_Post.OrderByField = "RowCodeSort"
        Me.ucfHO_Post.OrderByMode = MelriRia.ucFKSelector.OrderByClause.Asc
        Me.ucfHO_Post.ReturnCode = ""
        Me.ucfHO_Post.ReturnDesc = ""
        Me.ucfHO_Post.ReturnId = -1.0R
        Me.ucfHO_Post.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfHO_Post.Size = New System.Drawing.Size(382, 21)
        Me.ucfHO_Post.TabIndex = 0
        Me.ucfHO_Post.TableName = "HO_Post"
        Me.ucfHO_Post.TabStop = False
        Me.ucfHO_Post.TextCode = Nothing
        Me.ucfHO_Post.txtCodeEnabled = True
        Me.ucfHO_Post.WhereClause = ""
        '
        'LabelX3
        '
        Me.LabelX3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX3.Location = New System.Drawing.Point(415, 40)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(125, 23)
        Me.LabelX3.TabIndex = 3
        Me.LabelX3.Text = "پرسنل"
        '
        'chkIsActive
        '
        Me.chkIsActive.Location = New System.Drawing.Point(10, 40)
        Me.chkIsActive.Name = "chkIsActive"
        Me.chkIsActive.Size = New System.Drawing.Size(52, 23)
        Me.chkIsActive.TabIndex = 5
        Me.chkIsActive.TabStop = False
        Me.chkIsActive.Text = "فعال"
        '
        'btnSaveAndClose
        '
        Me.btnSaveAndClose.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveAndClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveAndClose.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnSaveAndClose.Image = My.Resources.Resources.disk_blue
        Me.btnSaveAndClose.Location = New System.Drawing.Point(190, 100)
        Me.btnSaveAndClose.Name = "btnSaveAndClose"
        Me.btnSaveAndClose.Size = New System.Drawing.Size(101, 23)
        Me.btnSaveAndClose.TabIndex = 7
        Me.btnSaveAndClose.Text = "ثبت و خروج"
        Me.btnSaveAndClose.Tooltip = "F3"
        '
        'btnExit
        '
        Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnExit.Image = My.Resources.Resources.arrow_left_blue
        Me.btnExit.Location = New System.Drawing.Point(87, 100)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(101, 23)
        Me.btnExit.TabIndex = 8
        Me.btnExit.Text = "خروج"
        Me.btnExit.Tooltip = "Esc"
        '
        'btnSaveAndNew
        '
        Me.btnSaveAndNew.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveAndNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveAndNew.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnSaveAndNew.Image = My.Resources.Resources.disk_blue
        Me.btnSaveAndNew.Location = New System.Drawing.Point(293, 100)
        Me.btnSaveAndNew.Name = "btnSaveAndNew"
        Me.btnSaveAndNew.Size = New System.Drawing.Size(101, 23)
        Me.btnSaveAndNew.TabIndex = 6
        Me.btnSaveAndNew.Text = "ثبت و جدید"
        Me.btnSaveAndNew.Tooltip = "F2"
        '
        'txtRowDesc
        '
        Me.txtRowDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtRowDesc.Border.Class = "TextBoxBorder"
        Me.txtRowDesc.FocusHighlightEnabled = True
        Me.txtRowDesc.Location = New System.Drawing.Point(12, 70)
        Me.txtRowDesc.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowDesc.Name = "txtRowDesc"
        Me.txtRowDesc.Size = New System.Drawing.Size(382, 23)
        Me.txtRowDesc.TabIndex = 4
        '
        'LabelX2
        '
        Me.LabelX2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX2.Location = New System.Drawing.Point(416, 70)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(125, 23)
        Me.LabelX2.TabIndex = 9
        Me.LabelX2.Text = "توضیحات"
        '
        'LabelX1
        '
        Me.LabelX1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX1.Location = New System.Drawing.Point(416, 12)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(125, 21)
        Me.LabelX1.TabIndex = 0
        Me.LabelX1.Text = "پست سازمانی"
        '
        'HO_FrmNewPersonnelPost
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(549, 134)
        Me.Controls.Add(Me.PanelBackground)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "HO_FrmNewPersonnelPost"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "تعیین پرسنل متصدی پست"
        Me.PanelBackground.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBackground As DevComponents.DotNetBar.PanelEx
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtRowDesc As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnSaveAndClose As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnExit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnSaveAndNew As DevComponents.DotNetBar.ButtonX
    Friend WithEvents chkIsActive As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucfHO_Post As MelriRia.ucFKSelector
    Friend WithEvents LabelX6 As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblStart1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtGN_Person_GN_Fix_PersonType_RowCode As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtGN_Person_ID_N As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnSelect_GN_Person_GN_Fix_PersonType As DevComponents.DotNetBar.ButtonX
End Class
