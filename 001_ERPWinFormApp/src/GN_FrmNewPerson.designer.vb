<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GN_FrmNewPerson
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GN_FrmNewPerson))
        Me.PanelBackground = New DevComponents.DotNetBar.PanelEx
        Me.btnMoreInfo = New DevComponents.DotNetBar.ButtonX
        Me.ucfAC_AccountFloat = New MelriRia.ucFKSelector
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX
        Me.cboAC_Fix_RemainedType = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.ucmRemainedTot = New MelriRia.ucMoney
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX
        Me.AC_ucAccountTreeForOtherParts1 = New AC_ucAccountTreeForOtherParts
        Me.LabelX8 = New DevComponents.DotNetBar.LabelX
        Me.txtLastName = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX7 = New DevComponents.DotNetBar.LabelX
        Me.txtFirstName = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX6 = New DevComponents.DotNetBar.LabelX
        Me.cboGN_Fix_PersonOrCompany_ID = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.lblPersonOrCompany = New DevComponents.DotNetBar.LabelX
        Me.txtRowCode = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX
        Me.chkIsActive = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.btnSaveAndClose = New DevComponents.DotNetBar.ButtonX
        Me.btnExit = New DevComponents.DotNetBar.ButtonX
        Me.btnSaveAndNew = New DevComponents.DotNetBar.ButtonX
        Me.txtRowDesc = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtRowName = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX
        Me.PanelBackground.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelBackground
        '
        Me.PanelBackground.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackground.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackground.Controls.Add(Me.btnMoreInfo)
        Me.PanelBackground.Controls.Add(Me.ucfAC_AccountFloat)
        Me.PanelBackground.Controls.Add(Me.LabelX5)
        Me.PanelBackground.Controls.Add(Me.LabelX4)
        Me.PanelBackground.Controls.Add(Me.cboAC_Fix_RemainedType)
        Me.PanelBackground.Controls.Add(Me.ucmRemainedTot)
        Me.PanelBackground.Controls.Add(Me.LabelX1)
        Me.PanelBackground.Controls.Add(Me.AC_ucAccountTreeForOtherParts1)
        Me.PanelBackground.Controls.Add(Me.LabelX8)
        Me.PanelBackground.Controls.Add(Me.txtLastName)
        Me.PanelBackground.Controls.Add(Me.LabelX7)
        Me.PanelBackground.Controls.Add(Me.txtFirstName)
        Me.PanelBackground.Controls.Add(Me.LabelX6)
        Me.PanelBackground.Controls.Add(Me.cboGN_Fix_PersonOrCompany_ID)
        Me.PanelBackground.Controls.Add(Me.lblPersonOrCompany)
        Me.PanelBackground.Controls.Add(Me.txtRowCode)
        Me.PanelBackground.Controls.Add(Me.LabelX3)
        Me.PanelBackground.Controls.Add(Me.chkIsActive)
        Me.PanelBackground.Controls.Add(Me.btnSaveAndClose)
        Me.PanelBackground.Controls.Add(Me.btnExit)
        Me.PanelBackground.Controls.Add(Me.btnSaveAndNew)
        Me.PanelBackground.Controls.Add(Me.txtRowDesc)
        Me.PanelBackground.Controls.Add(Me.txtRowName)
        Me.PanelBackground.Controls.Add(Me.LabelX2)
        Me.PanelBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackground.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackground.Name = "PanelBackground"
        Me.PanelBackground.Size = New System.Drawing.Size(620, 422)
        Me.PanelBackground.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelBackground.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelBackground.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelBackground.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelBackground.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelBackground.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelBackground.Style.GradientAngle = 90
        Me.PanelBackground.TabIndex = 0
        '
        'btnMoreInfo
        '
        Me.btnMoreInfo.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnMoreInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMoreInfo.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnMoreInfo.Location = New System.Drawing.Point(516, 238)
        Me.btnMoreInfo.Name = "btnMoreInfo"
        Me.btnMoreInfo.Size = New System.Drawing.Size(101, 23)
        Me.btnMoreInfo.TabIndex = 26
        Me.btnMoreInfo.Text = "اطلاعات بیشتر"
        '
        'ucfAC_AccountFloat
        '
        Me.ucfAC_AccountFloat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfAC_AccountFloat.BackColor = System.Drawing.Color.Transparent
        Me.ucfAC_AccountFloat.ButtonEnabled = True
        Me.ucfAC_AccountFloat.ConnectionString = ""
        Me.ucfAC_AccountFloat.FieldCode = "RowCode"
        Me.ucfAC_AccountFloat.FieldCodeCaption = "کد حساب شناور"
        Me.ucfAC_AccountFloat.FieldDesc = "RowName"
        Me.ucfAC_AccountFloat.FieldDescCaption = "نام حساب شناور"
        Me.ucfAC_AccountFloat.FieldId = "RowID"
        Me.ucfAC_AccountFloat.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfAC_AccountFloat.ID = -1
        Me.ucfAC_AccountFloat.Location = New System.Drawing.Point(9, 212)
        Me.ucfAC_AccountFloat.LostFocusAfterSelect = True
        Me.ucfAC_AccountFloat.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ucfAC_AccountFloat.Name = "ucfAC_AccountFloat"
        Me.ucfAC_AccountFloat.OrderByField = "RowCodeSort"
        Me.ucfAC_AccountFloat.OrderByMode = MelriRia.ucFKSelector.OrderByClause.Asc
        Me.ucfAC_AccountFloat.ReturnCode = ""
        Me.ucfAC_AccountFloat.ReturnDesc = ""
        Me.ucfAC_AccountFloat.ReturnId = -1
        Me.ucfAC_AccountFloat.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfAC_AccountFloat.Size = New System.Drawing.Size(450, 21)
        Me.ucfAC_AccountFloat.TabIndex = 8
        Me.ucfAC_AccountFloat.TableName = "AC_AccountFloat"
        Me.ucfAC_AccountFloat.TextCode = Nothing
        Me.ucfAC_AccountFloat.txtCodeEnabled = True
        Me.ucfAC_AccountFloat.WhereClause = ""
        '
        'LabelX5
        '
        Me.LabelX5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX5.Location = New System.Drawing.Point(466, 212)
        Me.LabelX5.Name = "LabelX5"
        Me.LabelX5.Size = New System.Drawing.Size(145, 21)
        Me.LabelX5.TabIndex = 25
        Me.LabelX5.Text = "حساب شناور"
        '
        'LabelX4
        '
        Me.LabelX4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX4.Location = New System.Drawing.Point(464, 161)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Size = New System.Drawing.Size(147, 23)
        Me.LabelX4.TabIndex = 24
        Me.LabelX4.Text = "نوع مانده اول دوره"
        '
        'cboAC_Fix_RemainedType
        '
        Me.cboAC_Fix_RemainedType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboAC_Fix_RemainedType.DisplayMember = "Text"
        Me.cboAC_Fix_RemainedType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboAC_Fix_RemainedType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAC_Fix_RemainedType.ItemHeight = 17
        Me.cboAC_Fix_RemainedType.Location = New System.Drawing.Point(329, 161)
        Me.cboAC_Fix_RemainedType.Name = "cboAC_Fix_RemainedType"
        Me.cboAC_Fix_RemainedType.Size = New System.Drawing.Size(130, 23)
        Me.cboAC_Fix_RemainedType.TabIndex = 6
        Me.cboAC_Fix_RemainedType.TabStop = False
        '
        'ucmRemainedTot
        '
        Me.ucmRemainedTot.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucmRemainedTot.BackColor = System.Drawing.Color.Transparent
        Me.ucmRemainedTot.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucmRemainedTot.Location = New System.Drawing.Point(329, 137)
        Me.ucmRemainedTot.LostFocusAfterSelect = True
        Me.ucmRemainedTot.Name = "ucmRemainedTot"
        Me.ucmRemainedTot.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucmRemainedTot.Size = New System.Drawing.Size(130, 21)
        Me.ucmRemainedTot.TabIndex = 5
        Me.ucmRemainedTot.txtMoneyBackColor = System.Drawing.SystemColors.Window
        Me.ucmRemainedTot.txtMoneyReadOnly = False
        Me.ucmRemainedTot.txtMoneyTabStop = True
        Me.ucmRemainedTot.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'LabelX1
        '
        Me.LabelX1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX1.Location = New System.Drawing.Point(464, 137)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(147, 21)
        Me.LabelX1.TabIndex = 23
        Me.LabelX1.Text = "مانده اول دوره"
        '
        'AC_ucAccountTreeForOtherParts1
        '
        Me.AC_ucAccountTreeForOtherParts1.AC_Fix_AutoDocAccountTypeCategory_ID = ERP_Common.Enums.AC_Fix_AutoDocAccountTypeCategory.سایر
        Me.AC_ucAccountTreeForOtherParts1.AllowEditInGrid = False
        Me.AC_ucAccountTreeForOtherParts1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AC_ucAccountTreeForOtherParts1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.AC_ucAccountTreeForOtherParts1.Location = New System.Drawing.Point(3, 267)
        Me.AC_ucAccountTreeForOtherParts1.Name = "AC_ucAccountTreeForOtherParts1"
        Me.AC_ucAccountTreeForOtherParts1.OtherParts_RowID = -1
        Me.AC_ucAccountTreeForOtherParts1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.AC_ucAccountTreeForOtherParts1.Size = New System.Drawing.Size(614, 152)
        Me.AC_ucAccountTreeForOtherParts1.TabIndex = 13
        '
        'LabelX8
        '
        Me.LabelX8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX8.Location = New System.Drawing.Point(465, 87)
        Me.LabelX8.Name = "LabelX8"
        Me.LabelX8.Size = New System.Drawing.Size(146, 23)
        Me.LabelX8.TabIndex = 6
        Me.LabelX8.Text = "نام خانوادگی *"
        '
        'txtLastName
        '
        Me.txtLastName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtLastName.Border.Class = "TextBoxBorder"
        Me.txtLastName.FocusHighlightEnabled = True
        Me.txtLastName.Location = New System.Drawing.Point(248, 87)
        Me.txtLastName.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtLastName.Name = "txtLastName"
        Me.txtLastName.Size = New System.Drawing.Size(211, 23)
        Me.txtLastName.TabIndex = 3
        '
        'LabelX7
        '
        Me.LabelX7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX7.Location = New System.Drawing.Point(464, 62)
        Me.LabelX7.Name = "LabelX7"
        Me.LabelX7.Size = New System.Drawing.Size(147, 23)
        Me.LabelX7.TabIndex = 4
        Me.LabelX7.Text = "نام *"
        '
        'txtFirstName
        '
        Me.txtFirstName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtFirstName.Border.Class = "TextBoxBorder"
        Me.txtFirstName.FocusHighlightEnabled = True
        Me.txtFirstName.Location = New System.Drawing.Point(248, 62)
        Me.txtFirstName.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtFirstName.Name = "txtFirstName"
        Me.txtFirstName.Size = New System.Drawing.Size(211, 23)
        Me.txtFirstName.TabIndex = 2
        '
        'LabelX6
        '
        Me.LabelX6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX6.Location = New System.Drawing.Point(464, 12)
        Me.LabelX6.Name = "LabelX6"
        Me.LabelX6.Size = New System.Drawing.Size(147, 23)
        Me.LabelX6.TabIndex = 0
        Me.LabelX6.Text = "شخص یا شرکت *"
        '
        'cboGN_Fix_PersonOrCompany_ID
        '
        Me.cboGN_Fix_PersonOrCompany_ID.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboGN_Fix_PersonOrCompany_ID.DisplayMember = "Text"
        Me.cboGN_Fix_PersonOrCompany_ID.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboGN_Fix_PersonOrCompany_ID.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGN_Fix_PersonOrCompany_ID.ItemHeight = 17
        Me.cboGN_Fix_PersonOrCompany_ID.Location = New System.Drawing.Point(348, 12)
        Me.cboGN_Fix_PersonOrCompany_ID.Name = "cboGN_Fix_PersonOrCompany_ID"
        Me.cboGN_Fix_PersonOrCompany_ID.Size = New System.Drawing.Size(111, 23)
        Me.cboGN_Fix_PersonOrCompany_ID.TabIndex = 0
        Me.cboGN_Fix_PersonOrCompany_ID.TabStop = False
        '
        'lblPersonOrCompany
        '
        Me.lblPersonOrCompany.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPersonOrCompany.Location = New System.Drawing.Point(465, 112)
        Me.lblPersonOrCompany.Name = "lblPersonOrCompany"
        Me.lblPersonOrCompany.Size = New System.Drawing.Size(147, 23)
        Me.lblPersonOrCompany.TabIndex = 8
        Me.lblPersonOrCompany.Text = "نام شخص/شرکت *"
        '
        'txtRowCode
        '
        Me.txtRowCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtRowCode.Border.Class = "TextBoxBorder"
        Me.txtRowCode.FocusHighlightEnabled = True
        Me.txtRowCode.Location = New System.Drawing.Point(348, 37)
        Me.txtRowCode.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowCode.Name = "txtRowCode"
        Me.txtRowCode.Size = New System.Drawing.Size(111, 23)
        Me.txtRowCode.TabIndex = 1
        '
        'LabelX3
        '
        Me.LabelX3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX3.Location = New System.Drawing.Point(465, 37)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(146, 23)
        Me.LabelX3.TabIndex = 2
        Me.LabelX3.Text = "کد *"
        '
        'chkIsActive
        '
        Me.chkIsActive.Location = New System.Drawing.Point(10, 12)
        Me.chkIsActive.Name = "chkIsActive"
        Me.chkIsActive.Size = New System.Drawing.Size(52, 23)
        Me.chkIsActive.TabIndex = 12
        Me.chkIsActive.TabStop = False
        Me.chkIsActive.Text = "فعال"
        '
        'btnSaveAndClose
        '
        Me.btnSaveAndClose.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveAndClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveAndClose.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnSaveAndClose.Image = My.Resources.Resources.disk_blue
        Me.btnSaveAndClose.Location = New System.Drawing.Point(255, 238)
        Me.btnSaveAndClose.Name = "btnSaveAndClose"
        Me.btnSaveAndClose.Size = New System.Drawing.Size(101, 23)
        Me.btnSaveAndClose.TabIndex = 10
        Me.btnSaveAndClose.Text = "ثبت و خروج"
        Me.btnSaveAndClose.Tooltip = "F3"
        '
        'btnExit
        '
        Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnExit.Image = My.Resources.Resources.arrow_left_blue
        Me.btnExit.Location = New System.Drawing.Point(152, 238)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(101, 23)
        Me.btnExit.TabIndex = 11
        Me.btnExit.Text = "خروج"
        Me.btnExit.Tooltip = "Esc"
        '
        'btnSaveAndNew
        '
        Me.btnSaveAndNew.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveAndNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveAndNew.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnSaveAndNew.Image = My.Resources.Resources.disk_blue
        Me.btnSaveAndNew.Location = New System.Drawing.Point(358, 238)
        Me.btnSaveAndNew.Name = "btnSaveAndNew"
        Me.btnSaveAndNew.Size = New System.Drawing.Size(101, 23)
        Me.btnSaveAndNew.TabIndex = 9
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
        Me.txtRowDesc.Location = New System.Drawing.Point(9, 186)
        Me.txtRowDesc.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowDesc.Name = "txtRowDesc"
        Me.txtRowDesc.Size = New System.Drawing.Size(450, 23)
        Me.txtRowDesc.TabIndex = 7
        '
        'txtRowName
        '
        Me.txtRowName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtRowName.Border.Class = "TextBoxBorder"
        Me.txtRowName.FocusHighlightEnabled = True
        Me.txtRowName.Location = New System.Drawing.Point(127, 112)
        Me.txtRowName.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowName.Name = "txtRowName"
        Me.txtRowName.Size = New System.Drawing.Size(332, 23)
        Me.txtRowName.TabIndex = 4
        '
        'LabelX2
        '
        Me.LabelX2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX2.Location = New System.Drawing.Point(465, 186)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(147, 23)
        Me.LabelX2.TabIndex = 10
        Me.LabelX2.Text = "توضیحات"
        '
        'GN_FrmNewPerson
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(620, 422)
        Me.Controls.Add(Me.PanelBackground)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "GN_FrmNewPerson"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "اشخاص/شرکتها"
        Me.PanelBackground.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBackground As DevComponents.DotNetBar.PanelEx
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtRowDesc As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtRowName As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnSaveAndClose As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnExit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnSaveAndNew As DevComponents.DotNetBar.ButtonX
    Friend WithEvents chkIsActive As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblPersonOrCompany As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtRowCode As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX8 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtLastName As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX7 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtFirstName As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX6 As DevComponents.DotNetBar.LabelX
    Friend WithEvents cboGN_Fix_PersonOrCompany_ID As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents AC_ucAccountTreeForOtherParts1 As AC_ucAccountTreeForOtherParts
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents cboAC_Fix_RemainedType As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents ucmRemainedTot As MelriRia.ucMoney
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucfAC_AccountFloat As MelriRia.ucFKSelector
    Friend WithEvents LabelX5 As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnMoreInfo As DevComponents.DotNetBar.ButtonX
End Class
