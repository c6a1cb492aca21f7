Imports DevComponents.DotNetBar

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AC_FrmNewAccountTreeKol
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AC_FrmNewAccountTreeKol))
        Me.PanelBackground = New DevComponents.DotNetBar.PanelEx()
        Me.lblRowNameStar = New DevComponents.DotNetBar.LabelX()
        Me.lblRowCodeStar = New DevComponents.DotNetBar.LabelX()
        Me.lblucfAC_AccountGroupStar = New DevComponents.DotNetBar.LabelX()
        Me.ucfAC_AccountGroup = New MelriRia.ucFKSelector()
        Me.lblRowName = New DevComponents.DotNetBar.LabelX()
        Me.txtRowCode = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.lblRowCode = New DevComponents.DotNetBar.LabelX()
        Me.chkIsActive = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.btnSaveAndClose = New DevComponents.DotNetBar.ButtonX()
        Me.btnExit = New DevComponents.DotNetBar.ButtonX()
        Me.btnSaveAndNew = New DevComponents.DotNetBar.ButtonX()
        Me.txtRowDesc = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtRowName = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.lblucfAC_AccountGroup = New DevComponents.DotNetBar.LabelX()
        Me.lblRowDesc = New DevComponents.DotNetBar.LabelX()
        Me.PanelBackground.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelBackground
        '
        Me.PanelBackground.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackground.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackground.Controls.Add(Me.lblRowDesc)
        Me.PanelBackground.Controls.Add(Me.lblRowNameStar)
        Me.PanelBackground.Controls.Add(Me.lblRowCodeStar)
        Me.PanelBackground.Controls.Add(Me.lblucfAC_AccountGroupStar)
        Me.PanelBackground.Controls.Add(Me.ucfAC_AccountGroup)
        Me.PanelBackground.Controls.Add(Me.lblRowName)
        Me.PanelBackground.Controls.Add(Me.txtRowCode)
        Me.PanelBackground.Controls.Add(Me.lblRowCode)
        Me.PanelBackground.Controls.Add(Me.chkIsActive)
        Me.PanelBackground.Controls.Add(Me.btnSaveAndClose)
        Me.PanelBackground.Controls.Add(Me.btnExit)
        Me.PanelBackground.Controls.Add(Me.btnSaveAndNew)
        Me.PanelBackground.Controls.Add(Me.txtRowDesc)
        Me.PanelBackground.Controls.Add(Me.txtRowName)
        Me.PanelBackground.Controls.Add(Me.lblucfAC_AccountGroup)
        Me.PanelBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackground.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackground.Name = "PanelBackground"
        Me.PanelBackground.Size = New System.Drawing.Size(520, 166)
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
        Me.lblRowNameStar.Location = New System.Drawing.Point(368, 71)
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
        Me.lblRowCodeStar.Location = New System.Drawing.Point(368, 40)
        Me.lblRowCodeStar.Name = "lblRowCodeStar"
        Me.lblRowCodeStar.Size = New System.Drawing.Size(10, 23)
        Me.lblRowCodeStar.TabIndex = 16
        Me.lblRowCodeStar.Text = "*"
        '
        'lblucfAC_AccountGroupStar
        '
        Me.lblucfAC_AccountGroupStar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblucfAC_AccountGroupStar.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblucfAC_AccountGroupStar.ForeColor = System.Drawing.Color.Maroon
        Me.lblucfAC_AccountGroupStar.Location = New System.Drawing.Point(368, 12)
        Me.lblucfAC_AccountGroupStar.Name = "lblucfAC_AccountGroupStar"
        Me.lblucfAC_AccountGroupStar.Size = New System.Drawing.Size(10, 23)
        Me.lblucfAC_AccountGroupStar.TabIndex = 15
        Me.lblucfAC_AccountGroupStar.Text = "*"
        '
        'ucfAC_AccountGroup
        '
        Me.ucfAC_AccountGroup.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfAC_AccountGroup.BackColor = System.Drawing.Color.Transparent
        Me.ucfAC_AccountGroup.ButtonEnabled = True
        Me.ucfAC_AccountGroup.ConnectionString = ""
        Me.ucfAC_AccountGroup.CurrentLanguage = MelriRia.Enums.Language.Persian
        Me.ucfAC_AccountGroup.FieldCode = "RowCode"
        Me.ucfAC_AccountGroup.FieldCodeCaption = "کد گروه حساب"
        Me.ucfAC_AccountGroup.FieldDesc = "RowName"
        Me.ucfAC_AccountGroup.FieldDescCaption = "نام گروه حساب"
        Me.ucfAC_AccountGroup.FieldId = "RowID"
        Me.ucfAC_AccountGroup.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfAC_AccountGroup.ID = -1.0R
        Me.ucfAC_AccountGroup.Location = New System.Drawing.Point(105, 12)
        Me.ucfAC_AccountGroup.LostFocusAfterSelect = True
        Me.ucfAC_AccountGroup.Name = "ucfAC_AccountGroup"
        Me.ucfAC_AccountGroup.OrderByField = "RowCodeSort"
        Me.ucfAC_AccountGroup.OrderByMode = MelriRia.ucFKSelector.OrderByClause.ASC
        Me.ucfAC_AccountGroup.ReturnCode = ""
        Me.ucfAC_AccountGroup.ReturnDesc = ""
        Me.ucfAC_AccountGroup.ReturnId = -1.0R
        Me.ucfAC_AccountGroup.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfAC_AccountGroup.Size = New System.Drawing.Size(257, 21)
        Me.ucfAC_AccountGroup.TabIndex = 0
        Me.ucfAC_AccountGroup.TableName = "AC_AccountGroup"
        Me.ucfAC_AccountGroup.TextCode = Nothing
        Me.ucfAC_AccountGroup.txtCodeEnabled = True
        Me.ucfAC_AccountGroup.WhereClause = ""
        '
        'lblRowName
        '
        Me.lblRowName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRowName.Location = New System.Drawing.Point(384, 71)
        Me.lblRowName.Name = "lblRowName"
        Me.lblRowName.Size = New System.Drawing.Size(128, 23)
        Me.lblRowName.TabIndex = 12
        Me.lblRowName.Text = "نام حساب"
        '
        'txtRowCode
        '
        Me.txtRowCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRowCode.Border.Class = "TextBoxBorder"
        Me.txtRowCode.FocusHighlightEnabled = True
        Me.txtRowCode.Location = New System.Drawing.Point(274, 40)
        Me.txtRowCode.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowCode.Name = "txtRowCode"
        Me.txtRowCode.Size = New System.Drawing.Size(88, 23)
        Me.txtRowCode.TabIndex = 1
        '
        'lblRowCode
        '
        Me.lblRowCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRowCode.Location = New System.Drawing.Point(383, 40)
        Me.lblRowCode.Name = "lblRowCode"
        Me.lblRowCode.Size = New System.Drawing.Size(128, 23)
        Me.lblRowCode.TabIndex = 9
        Me.lblRowCode.Text = "کد حساب"
        '
        'chkIsActive
        '
        Me.chkIsActive.Location = New System.Drawing.Point(10, 12)
        Me.chkIsActive.Name = "chkIsActive"
        Me.chkIsActive.Size = New System.Drawing.Size(63, 21)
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
        Me.btnSaveAndClose.Location = New System.Drawing.Point(128, 132)
        Me.btnSaveAndClose.Name = "btnSaveAndClose"
        Me.btnSaveAndClose.Size = New System.Drawing.Size(116, 23)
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
        Me.btnExit.Location = New System.Drawing.Point(10, 132)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(116, 23)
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
        Me.btnSaveAndNew.Location = New System.Drawing.Point(246, 132)
        Me.btnSaveAndNew.Name = "btnSaveAndNew"
        Me.btnSaveAndNew.Size = New System.Drawing.Size(116, 23)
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
        Me.txtRowDesc.Location = New System.Drawing.Point(10, 102)
        Me.txtRowDesc.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowDesc.Name = "txtRowDesc"
        Me.txtRowDesc.Size = New System.Drawing.Size(352, 23)
        Me.txtRowDesc.TabIndex = 3
        '
        'txtRowName
        '
        Me.txtRowName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRowName.Border.Class = "TextBoxBorder"
        Me.txtRowName.FocusHighlightEnabled = True
        Me.txtRowName.Location = New System.Drawing.Point(87, 71)
        Me.txtRowName.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowName.Name = "txtRowName"
        Me.txtRowName.Size = New System.Drawing.Size(275, 23)
        Me.txtRowName.TabIndex = 2
        '
        'lblucfAC_AccountGroup
        '
        Me.lblucfAC_AccountGroup.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblucfAC_AccountGroup.Location = New System.Drawing.Point(384, 12)
        Me.lblucfAC_AccountGroup.Name = "lblucfAC_AccountGroup"
        Me.lblucfAC_AccountGroup.Size = New System.Drawing.Size(128, 21)
        Me.lblucfAC_AccountGroup.TabIndex = 0
        Me.lblucfAC_AccountGroup.Text = "گروه حساب"
        '
        'lblRowDesc
        '
        Me.lblRowDesc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRowDesc.Location = New System.Drawing.Point(384, 102)
        Me.lblRowDesc.Name = "lblRowDesc"
        Me.lblRowDesc.Size = New System.Drawing.Size(128, 23)
        Me.lblRowDesc.TabIndex = 18
        Me.lblRowDesc.Text = "توضیحات"
        '
        'AC_FrmNewAccountTreeKol
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(520, 166)
        Me.Controls.Add(Me.PanelBackground)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "AC_FrmNewAccountTreeKol"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "حساب کل"
        Me.PanelBackground.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBackground As DevComponents.DotNetBar.PanelEx
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblucfAC_AccountGroup As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtRowDesc As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtRowName As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnSaveAndClose As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnExit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnSaveAndNew As DevComponents.DotNetBar.ButtonX
    Friend WithEvents chkIsActive As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents lblRowCode As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblRowName As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtRowCode As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents ucfAC_AccountGroup As MelriRia.ucFKSelector
    Friend WithEvents lblRowNameStar As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblRowCodeStar As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblucfAC_AccountGroupStar As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblRowDesc As DevComponents.DotNetBar.LabelX
End Class
