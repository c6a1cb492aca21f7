<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AC_FrmNewAccountTree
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AC_FrmNewAccountTree))
        Me.PanelBackground = New DevComponents.DotNetBar.PanelEx()
        Me.chkHasProject = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.chkHasExpenseCenter = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.chkHasAccountFloat = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.lblRowNameStar = New DevComponents.DotNetBar.LabelX()
        Me.lblRowCodeStar = New DevComponents.DotNetBar.LabelX()
        Me.lblucfAC_AccountTreeStar = New DevComponents.DotNetBar.LabelX()
        Me.txtFullRowCode = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.ucfAC_AccountTree = New MelriRia.ucFKSelector()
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
        Me.lblucfAC_AccountTree = New DevComponents.DotNetBar.LabelX()
        Me.PanelBackground.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelBackground
        '
        Me.PanelBackground.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackground.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackground.Controls.Add(Me.chkHasProject)
        Me.PanelBackground.Controls.Add(Me.chkHasExpenseCenter)
        Me.PanelBackground.Controls.Add(Me.chkHasAccountFloat)
        Me.PanelBackground.Controls.Add(Me.lblRowNameStar)
        Me.PanelBackground.Controls.Add(Me.lblRowCodeStar)
        Me.PanelBackground.Controls.Add(Me.lblucfAC_AccountTreeStar)
        Me.PanelBackground.Controls.Add(Me.txtFullRowCode)
        Me.PanelBackground.Controls.Add(Me.ucfAC_AccountTree)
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
        Me.PanelBackground.Controls.Add(Me.lblucfAC_AccountTree)
        Me.PanelBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackground.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackground.Name = "PanelBackground"
        Me.PanelBackground.Size = New System.Drawing.Size(517, 252)
        Me.PanelBackground.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelBackground.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelBackground.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelBackground.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelBackground.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelBackground.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelBackground.Style.GradientAngle = 90
        Me.PanelBackground.TabIndex = 0
        '
        'chkHasProject
        '
        Me.chkHasProject.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkHasProject.Location = New System.Drawing.Point(217, 190)
        Me.chkHasProject.Name = "chkHasProject"
        Me.chkHasProject.Size = New System.Drawing.Size(140, 23)
        Me.chkHasProject.TabIndex = 19
        Me.chkHasProject.TabStop = False
        Me.chkHasProject.Text = "دارای پروژه می باشد"
        '
        'chkHasExpenseCenter
        '
        Me.chkHasExpenseCenter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkHasExpenseCenter.Location = New System.Drawing.Point(189, 161)
        Me.chkHasExpenseCenter.Name = "chkHasExpenseCenter"
        Me.chkHasExpenseCenter.Size = New System.Drawing.Size(168, 23)
        Me.chkHasExpenseCenter.TabIndex = 18
        Me.chkHasExpenseCenter.TabStop = False
        Me.chkHasExpenseCenter.Text = "دارای مرکز هزینه می باشد"
        '
        'chkHasAccountFloat
        '
        Me.chkHasAccountFloat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkHasAccountFloat.Location = New System.Drawing.Point(217, 132)
        Me.chkHasAccountFloat.Name = "chkHasAccountFloat"
        Me.chkHasAccountFloat.Size = New System.Drawing.Size(140, 23)
        Me.chkHasAccountFloat.TabIndex = 17
        Me.chkHasAccountFloat.TabStop = False
        Me.chkHasAccountFloat.Text = "دارای شناور می باشد"
        '
        'lblRowNameStar
        '
        Me.lblRowNameStar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRowNameStar.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblRowNameStar.ForeColor = System.Drawing.Color.Maroon
        Me.lblRowNameStar.Location = New System.Drawing.Point(363, 71)
        Me.lblRowNameStar.Name = "lblRowNameStar"
        Me.lblRowNameStar.Size = New System.Drawing.Size(10, 23)
        Me.lblRowNameStar.TabIndex = 16
        Me.lblRowNameStar.Text = "*"
        '
        'lblRowCodeStar
        '
        Me.lblRowCodeStar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRowCodeStar.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblRowCodeStar.ForeColor = System.Drawing.Color.Maroon
        Me.lblRowCodeStar.Location = New System.Drawing.Point(363, 41)
        Me.lblRowCodeStar.Name = "lblRowCodeStar"
        Me.lblRowCodeStar.Size = New System.Drawing.Size(10, 23)
        Me.lblRowCodeStar.TabIndex = 15
        Me.lblRowCodeStar.Text = "*"
        '
        'lblucfAC_AccountTreeStar
        '
        Me.lblucfAC_AccountTreeStar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblucfAC_AccountTreeStar.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblucfAC_AccountTreeStar.ForeColor = System.Drawing.Color.Maroon
        Me.lblucfAC_AccountTreeStar.Location = New System.Drawing.Point(363, 12)
        Me.lblucfAC_AccountTreeStar.Name = "lblucfAC_AccountTreeStar"
        Me.lblucfAC_AccountTreeStar.Size = New System.Drawing.Size(10, 23)
        Me.lblucfAC_AccountTreeStar.TabIndex = 14
        Me.lblucfAC_AccountTreeStar.Text = "*"
        '
        'txtFullRowCode
        '
        Me.txtFullRowCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFullRowCode.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtFullRowCode.Border.Class = "TextBoxBorder"
        Me.txtFullRowCode.FocusHighlightEnabled = True
        Me.txtFullRowCode.Location = New System.Drawing.Point(80, 40)
        Me.txtFullRowCode.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtFullRowCode.Name = "txtFullRowCode"
        Me.txtFullRowCode.ReadOnly = True
        Me.txtFullRowCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFullRowCode.Size = New System.Drawing.Size(172, 23)
        Me.txtFullRowCode.TabIndex = 13
        Me.txtFullRowCode.TabStop = False
        Me.txtFullRowCode.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ucfAC_AccountTree
        '
        Me.ucfAC_AccountTree.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfAC_AccountTree.BackColor = System.Drawing.Color.Transparent
        Me.ucfAC_AccountTree.ButtonEnabled = True
        Me.ucfAC_AccountTree.ConnectionString = ""
        Me.ucfAC_AccountTree.CurrentLanguage = MelriRia.Enums.Language.Farsi_Language
        Me.ucfAC_AccountTree.FieldCode = "RowCode"
        Me.ucfAC_AccountTree.FieldCodeCaption = "کد حساب"
        Me.ucfAC_AccountTree.FieldDesc = "RowName"
        Me.ucfAC_AccountTree.FieldDescCaption = "نام حساب"
        Me.ucfAC_AccountTree.FieldId = "RowID"
        Me.ucfAC_AccountTree.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfAC_AccountTree.ID = -1.0R
        Me.ucfAC_AccountTree.Location = New System.Drawing.Point(44, 12)
        Me.ucfAC_AccountTree.LostFocusAfterSelect = True
        Me.ucfAC_AccountTree.Name = "ucfAC_AccountTree"
        Me.ucfAC_AccountTree.OrderByField = "RowCodeSort"
        Me.ucfAC_AccountTree.OrderByMode = MelriRia.ucFKSelector.OrderByClause.ASC
        Me.ucfAC_AccountTree.ReturnCode = ""
        Me.ucfAC_AccountTree.ReturnDesc = ""
        Me.ucfAC_AccountTree.ReturnId = -1.0R
        Me.ucfAC_AccountTree.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfAC_AccountTree.Size = New System.Drawing.Size(313, 21)
        Me.ucfAC_AccountTree.TabIndex = 0
        Me.ucfAC_AccountTree.TableName = "AC_AccountTree"
        Me.ucfAC_AccountTree.TabStop = False
        Me.ucfAC_AccountTree.TextCode = Nothing
        Me.ucfAC_AccountTree.txtCodeEnabled = True
        Me.ucfAC_AccountTree.WhereClause = ""
        '
        'lblRowName
        '
        Me.lblRowName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRowName.Location = New System.Drawing.Point(379, 71)
        Me.lblRowName.Name = "lblRowName"
        Me.lblRowName.Size = New System.Drawing.Size(130, 23)
        Me.lblRowName.TabIndex = 12
        Me.lblRowName.Text = "نام حساب"
        '
        'txtRowCode
        '
        Me.txtRowCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtRowCode.Border.Class = "TextBoxBorder"
        Me.txtRowCode.FocusHighlightEnabled = True
        Me.txtRowCode.Location = New System.Drawing.Point(254, 40)
        Me.txtRowCode.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowCode.Name = "txtRowCode"
        Me.txtRowCode.Size = New System.Drawing.Size(103, 23)
        Me.txtRowCode.TabIndex = 1
        '
        'lblRowCode
        '
        Me.lblRowCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRowCode.Location = New System.Drawing.Point(378, 40)
        Me.lblRowCode.Name = "lblRowCode"
        Me.lblRowCode.Size = New System.Drawing.Size(130, 23)
        Me.lblRowCode.TabIndex = 9
        Me.lblRowCode.Text = "کد حساب"
        '
        'chkIsActive
        '
        Me.chkIsActive.Location = New System.Drawing.Point(10, 40)
        Me.chkIsActive.Name = "chkIsActive"
        Me.chkIsActive.Size = New System.Drawing.Size(66, 23)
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
        Me.btnSaveAndClose.Location = New System.Drawing.Point(124, 219)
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
        Me.btnExit.Location = New System.Drawing.Point(7, 219)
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
        Me.btnSaveAndNew.Location = New System.Drawing.Point(241, 219)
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
        '
        '
        '
        Me.txtRowDesc.Border.Class = "TextBoxBorder"
        Me.txtRowDesc.FocusHighlightEnabled = True
        Me.txtRowDesc.Location = New System.Drawing.Point(10, 102)
        Me.txtRowDesc.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowDesc.Name = "txtRowDesc"
        Me.txtRowDesc.Size = New System.Drawing.Size(347, 23)
        Me.txtRowDesc.TabIndex = 3
        '
        'txtRowName
        '
        Me.txtRowName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtRowName.Border.Class = "TextBoxBorder"
        Me.txtRowName.FocusHighlightEnabled = True
        Me.txtRowName.Location = New System.Drawing.Point(142, 71)
        Me.txtRowName.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowName.Name = "txtRowName"
        Me.txtRowName.Size = New System.Drawing.Size(215, 23)
        Me.txtRowName.TabIndex = 2
        '
        'lblRowDesc
        '
        Me.lblRowDesc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRowDesc.Location = New System.Drawing.Point(379, 102)
        Me.lblRowDesc.Name = "lblRowDesc"
        Me.lblRowDesc.Size = New System.Drawing.Size(130, 23)
        Me.lblRowDesc.TabIndex = 1
        Me.lblRowDesc.Text = "توضیحات"
        '
        'lblucfAC_AccountTree
        '
        Me.lblucfAC_AccountTree.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblucfAC_AccountTree.Location = New System.Drawing.Point(379, 12)
        Me.lblucfAC_AccountTree.Name = "lblucfAC_AccountTree"
        Me.lblucfAC_AccountTree.Size = New System.Drawing.Size(130, 21)
        Me.lblucfAC_AccountTree.TabIndex = 0
        Me.lblucfAC_AccountTree.Text = "حساب اصلی"
        '
        'AC_FrmNewAccountTree
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(517, 252)
        Me.Controls.Add(Me.PanelBackground)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "AC_FrmNewAccountTree"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "حساب"
        Me.PanelBackground.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBackground As DevComponents.DotNetBar.PanelEx
    Friend WithEvents lblRowDesc As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblucfAC_AccountTree As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtRowDesc As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtRowName As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnSaveAndClose As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnExit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnSaveAndNew As DevComponents.DotNetBar.ButtonX
    Friend WithEvents chkIsActive As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents lblRowCode As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblRowName As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtRowCode As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents ucfAC_AccountTree As MelriRia.ucFKSelector
    Friend WithEvents txtFullRowCode As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lblRowNameStar As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblRowCodeStar As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblucfAC_AccountTreeStar As DevComponents.DotNetBar.LabelX
    Friend WithEvents chkHasAccountFloat As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents chkHasProject As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents chkHasExpenseCenter As DevComponents.DotNetBar.Controls.CheckBoxX
End Class
