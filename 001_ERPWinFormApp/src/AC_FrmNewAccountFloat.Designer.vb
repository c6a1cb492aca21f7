<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AC_FrmNewAccountFloat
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AC_FrmNewAccountFloat))
        Me.PanelBackground = New DevComponents.DotNetBar.PanelEx()
        Me.lblRowNameStar = New DevComponents.DotNetBar.LabelX()
        Me.lblRowCodeStar = New DevComponents.DotNetBar.LabelX()
        Me.lblucfAC_AccountFloatGroupStar = New DevComponents.DotNetBar.LabelX()
        Me.ucfAC_AccountFloatGroup = New MelriRia.ucFKSelector()
        Me.lblRowName = New DevComponents.DotNetBar.LabelX()
        Me.txtRowCode = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.lblRowCode = New DevComponents.DotNetBar.LabelX()
        Me.chkIsActive = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.btnSaveAndClose = New DevComponents.DotNetBar.ButtonX()
        Me.btnExit = New DevComponents.DotNetBar.ButtonX()
        Me.btnSaveAndNew = New DevComponents.DotNetBar.ButtonX()
        Me.txtRowDesc = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtRowName = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.lblRowDesc = New DevComponents.DotNetBar.LabelX()
        Me.lblucfAC_AccountFloatGroup = New DevComponents.DotNetBar.LabelX()
        Me.PanelBackground.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelBackground
        '
        Me.PanelBackground.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackground.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackground.Controls.Add(Me.lblRowNameStar)
        Me.PanelBackground.Controls.Add(Me.lblRowCodeStar)
        Me.PanelBackground.Controls.Add(Me.lblucfAC_AccountFloatGroupStar)
        Me.PanelBackground.Controls.Add(Me.ucfAC_AccountFloatGroup)
        Me.PanelBackground.Controls.Add(Me.lblRowName)
        Me.PanelBackground.Controls.Add(Me.txtRowCode)
        Me.PanelBackground.Controls.Add(Me.lblRowCode)
        Me.PanelBackground.Controls.Add(Me.chkIsActive)
        Me.PanelBackground.Controls.Add(Me.btnSaveAndClose)
        Me.PanelBackground.Controls.Add(Me.btnExit)
        Me.PanelBackground.Controls.Add(Me.btnSaveAndNew)
        Me.PanelBackground.Controls.Add(Me.txtRowDesc)
        Me.PanelBackground.Controls.Add(Me.txtRowName)
        Me.PanelBackground.Controls.Add(Me.lblRowDesc)
        Me.PanelBackground.Controls.Add(Me.lblucfAC_AccountFloatGroup)
        Me.PanelBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackground.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackground.Name = "PanelBackground"
        Me.PanelBackground.Size = New System.Drawing.Size(583, 169)
        Me.PanelBackground.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelBackground.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelBackground.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelBackground.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelBackground.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelBackground.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelBackground.Style.GradientAngle = 90
        Me.PanelBackground.TabIndex = 0
        '
        'lblRowNameStar
        '
        Me.lblRowNameStar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRowNameStar.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblRowNameStar.ForeColor = System.Drawing.Color.Maroon
        Me.lblRowNameStar.Location = New System.Drawing.Point(410, 71)
        Me.lblRowNameStar.Name = "lblRowNameStar"
        Me.lblRowNameStar.Size = New System.Drawing.Size(10, 23)
        Me.lblRowNameStar.TabIndex = 17
        Me.lblRowNameStar.Text = "*"
        '
        'lblRowCodeStar
        '
        Me.lblRowCodeStar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRowCodeStar.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblRowCodeStar.ForeColor = System.Drawing.Color.Maroon
        Me.lblRowCodeStar.Location = New System.Drawing.Point(410, 40)
        Me.lblRowCodeStar.Name = "lblRowCodeStar"
        Me.lblRowCodeStar.Size = New System.Drawing.Size(10, 23)
        Me.lblRowCodeStar.TabIndex = 16
        Me.lblRowCodeStar.Text = "*"
        '
        'lblucfAC_AccountFloatGroupStar
        '
        Me.lblucfAC_AccountFloatGroupStar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblucfAC_AccountFloatGroupStar.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblucfAC_AccountFloatGroupStar.ForeColor = System.Drawing.Color.Maroon
        Me.lblucfAC_AccountFloatGroupStar.Location = New System.Drawing.Point(410, 12)
        Me.lblucfAC_AccountFloatGroupStar.Name = "lblucfAC_AccountFloatGroupStar"
        Me.lblucfAC_AccountFloatGroupStar.Size = New System.Drawing.Size(10, 23)
        Me.lblucfAC_AccountFloatGroupStar.TabIndex = 15
        Me.lblucfAC_AccountFloatGroupStar.Text = "*"
        '
        'ucfAC_AccountFloatGroup
        '
        Me.ucfAC_AccountFloatGroup.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfAC_AccountFloatGroup.BackColor = System.Drawing.Color.Transparent
        Me.ucfAC_AccountFloatGroup.ButtonEnabled = True
        Me.ucfAC_AccountFloatGroup.ConnectionString = ""
        Me.ucfAC_AccountFloatGroup.CurrentLanguage = MelriRia.Enums.Language.Persian
        Me.ucfAC_AccountFloatGroup.FieldCode = "RowCode"
        Me.ucfAC_AccountFloatGroup.FieldCodeCaption = "کد گروه شناور"
        Me.ucfAC_AccountFloatGroup.FieldDesc = "RowName"
        Me.ucfAC_AccountFloatGroup.FieldDescCaption = "نام گروه شناور"
        Me.ucfAC_AccountFloatGroup.FieldId = "RowID"
        Me.ucfAC_AccountFloatGroup.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfAC_AccountFloatGroup.ID = -1.0R
        Me.ucfAC_AccountFloatGroup.Location = New System.Drawing.Point(81, 12)
        Me.ucfAC_AccountFloatGroup.LostFocusAfterSelect = True
        Me.ucfAC_AccountFloatGroup.Name = "ucfAC_AccountFloatGroup"
        Me.ucfAC_AccountFloatGroup.OrderByField = "RowCodeSort"
        Me.ucfAC_AccountFloatGroup.OrderByMode = MelriRia.ucFKSelector.OrderByClause.Asc
        Me.ucfAC_AccountFloatGroup.ReturnCode = ""
        Me.ucfAC_AccountFloatGroup.ReturnDesc = ""
        Me.ucfAC_AccountFloatGroup.ReturnId = -1.0R
        Me.ucfAC_AccountFloatGroup.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfAC_AccountFloatGroup.Size = New System.Drawing.Size(323, 21)
        Me.ucfAC_AccountFloatGroup.TabIndex = 0
        Me.ucfAC_AccountFloatGroup.TableName = "AC_AccountFloatGroup"
        Me.ucfAC_AccountFloatGroup.TextCode = Nothing
        Me.ucfAC_AccountFloatGroup.txtCodeEnabled = True
        Me.ucfAC_AccountFloatGroup.WhereClause = ""
        '
        'lblRowName
        '
        Me.lblRowName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRowName.Location = New System.Drawing.Point(426, 71)
        Me.lblRowName.Name = "lblRowName"
        Me.lblRowName.Size = New System.Drawing.Size(149, 23)
        Me.lblRowName.TabIndex = 12
        Me.lblRowName.Text = "نام حساب شناور"
        '
        'txtRowCode
        '
        Me.txtRowCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRowCode.Border.Class = "TextBoxBorder"
        Me.txtRowCode.FocusHighlightEnabled = True
        Me.txtRowCode.Location = New System.Drawing.Point(321, 40)
        Me.txtRowCode.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowCode.Name = "txtRowCode"
        Me.txtRowCode.Size = New System.Drawing.Size(83, 23)
        Me.txtRowCode.TabIndex = 1
        '
        'lblRowCode
        '
        Me.lblRowCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRowCode.Location = New System.Drawing.Point(425, 40)
        Me.lblRowCode.Name = "lblRowCode"
        Me.lblRowCode.Size = New System.Drawing.Size(149, 23)
        Me.lblRowCode.TabIndex = 9
        Me.lblRowCode.Text = "کد حساب شناور"
        '
        'chkIsActive
        '
        Me.chkIsActive.Location = New System.Drawing.Point(7, 12)
        Me.chkIsActive.Name = "chkIsActive"
        Me.chkIsActive.Size = New System.Drawing.Size(68, 21)
        Me.chkIsActive.TabIndex = 4
        Me.chkIsActive.TabStop = False
        Me.chkIsActive.Text = "فعال"
        '
        'btnSaveAndClose
        '
        Me.btnSaveAndClose.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveAndClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveAndClose.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnSaveAndClose.Image = My.Resources.Resources.disk_blue
        Me.btnSaveAndClose.Location = New System.Drawing.Point(140, 132)
        Me.btnSaveAndClose.Name = "btnSaveAndClose"
        Me.btnSaveAndClose.Size = New System.Drawing.Size(131, 23)
        Me.btnSaveAndClose.TabIndex = 6
        Me.btnSaveAndClose.Text = "ثبت و خروج"
        Me.btnSaveAndClose.Tooltip = "F3"
        '
        'btnExit
        '
        Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnExit.Image = My.Resources.Resources.arrow_left_blue
        Me.btnExit.Location = New System.Drawing.Point(7, 132)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(131, 23)
        Me.btnExit.TabIndex = 7
        Me.btnExit.Text = "خروج"
        Me.btnExit.Tooltip = "Esc"
        '
        'btnSaveAndNew
        '
        Me.btnSaveAndNew.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveAndNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveAndNew.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnSaveAndNew.Image = My.Resources.Resources.disk_blue
        Me.btnSaveAndNew.Location = New System.Drawing.Point(273, 132)
        Me.btnSaveAndNew.Name = "btnSaveAndNew"
        Me.btnSaveAndNew.Size = New System.Drawing.Size(131, 23)
        Me.btnSaveAndNew.TabIndex = 5
        Me.btnSaveAndNew.Text = "ثبت و جدید"
        Me.btnSaveAndNew.Tooltip = "F2"
        '
        'txtRowDesc
        '
        Me.txtRowDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRowDesc.Border.Class = "TextBoxBorder"
        Me.txtRowDesc.FocusHighlightEnabled = True
        Me.txtRowDesc.Location = New System.Drawing.Point(7, 102)
        Me.txtRowDesc.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowDesc.Name = "txtRowDesc"
        Me.txtRowDesc.Size = New System.Drawing.Size(397, 23)
        Me.txtRowDesc.TabIndex = 3
        '
        'txtRowName
        '
        Me.txtRowName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRowName.Border.Class = "TextBoxBorder"
        Me.txtRowName.FocusHighlightEnabled = True
        Me.txtRowName.Location = New System.Drawing.Point(169, 71)
        Me.txtRowName.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowName.Name = "txtRowName"
        Me.txtRowName.Size = New System.Drawing.Size(235, 23)
        Me.txtRowName.TabIndex = 2
        '
        'lblRowDesc
        '
        Me.lblRowDesc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRowDesc.Location = New System.Drawing.Point(426, 102)
        Me.lblRowDesc.Name = "lblRowDesc"
        Me.lblRowDesc.Size = New System.Drawing.Size(149, 23)
        Me.lblRowDesc.TabIndex = 1
        Me.lblRowDesc.Text = "توضیحات"
        '
        'lblucfAC_AccountFloatGroup
        '
        Me.lblucfAC_AccountFloatGroup.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblucfAC_AccountFloatGroup.Location = New System.Drawing.Point(426, 12)
        Me.lblucfAC_AccountFloatGroup.Name = "lblucfAC_AccountFloatGroup"
        Me.lblucfAC_AccountFloatGroup.Size = New System.Drawing.Size(149, 21)
        Me.lblucfAC_AccountFloatGroup.TabIndex = 0
        Me.lblucfAC_AccountFloatGroup.Text = "گروه حساب شناور"
        '
        'AC_FrmNewAccountFloat
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(583, 169)
        Me.Controls.Add(Me.PanelBackground)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "AC_FrmNewAccountFloat"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "حساب شناور"
        Me.PanelBackground.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBackground As DevComponents.DotNetBar.PanelEx
    Friend WithEvents lblRowDesc As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblucfAC_AccountFloatGroup As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtRowDesc As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtRowName As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnSaveAndClose As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnExit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnSaveAndNew As DevComponents.DotNetBar.ButtonX
    Friend WithEvents chkIsActive As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents lblRowCode As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblRowName As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtRowCode As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents ucfAC_AccountFloatGroup As MelriRia.ucFKSelector
    Friend WithEvents lblRowNameStar As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblRowCodeStar As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblucfAC_AccountFloatGroupStar As DevComponents.DotNetBar.LabelX
End Class
