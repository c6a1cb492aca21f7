Partial Class BN_FrmNewCustomer_2
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BN_FrmNewCustomer_2))
        Me.PanelBackground = New DevComponents.DotNetBar.PanelEx()
        Me.btnSaveAndClose = New DevComponents.DotNetBar.ButtonX()
        Me.btnClose = New DevComponents.DotNetBar.ButtonX()
        Me.btnCancelEdit = New DevComponents.DotNetBar.ButtonX()
        Me.btnEdit = New DevComponents.DotNetBar.ButtonX()
        Me.PanelEx4 = New DevComponents.DotNetBar.PanelEx()
        Me.LabelX29 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX28 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX27 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX26 = New DevComponents.DotNetBar.LabelX()
        Me.ucfGN_Fix_Sex = New MelriRia.ucFKSelector2()
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX24 = New DevComponents.DotNetBar.LabelX()
        Me.txtNationalNumber = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtLastName = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtRowCode = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX()
        Me.txtFirstName = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX()
        Me.PanelEx3 = New DevComponents.DotNetBar.PanelEx()
        Me.txtGN_Jobs_N = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.btnRemoveGN_Jobs = New DevComponents.DotNetBar.ButtonX()
        Me.btnSelectGN_Jobs = New DevComponents.DotNetBar.ButtonX()
        Me.LabelX32 = New DevComponents.DotNetBar.LabelX()
        Me.txtGN_Person_ID_Reagent_N = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.btnRemoveGN_Person_ID_Reagent = New DevComponents.DotNetBar.ButtonX()
        Me.btnSelectGN_Person_ID_Reagent = New DevComponents.DotNetBar.ButtonX()
        Me.txtGN_Person_ID_Reagent_C = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtReagentRowName = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX30 = New DevComponents.DotNetBar.LabelX()
        Me.txtRowDesc = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX31 = New DevComponents.DotNetBar.LabelX()
        Me.ucfGN_Fix_MilitaryStatus = New MelriRia.ucFKSelector2()
        Me.LabelX19 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX25 = New DevComponents.DotNetBar.LabelX()
        Me.ucmAverageMonthlyIncome = New MelriRia.ucMoney()
        Me.LabelX20 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX22 = New DevComponents.DotNetBar.LabelX()
        Me.ucfGN_Education = New MelriRia.ucFKSelector2()
        Me.ucfGN_Fix_MaritalStatus = New MelriRia.ucFKSelector2()
        Me.LabelX23 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX21 = New DevComponents.DotNetBar.LabelX()
        Me.PanelEx2 = New DevComponents.DotNetBar.PanelEx()
        Me.txtMobileForSMS = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX17 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX18 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX11 = New DevComponents.DotNetBar.LabelX()
        Me.ucfGN_Fix_HomeOwnershipType = New MelriRia.ucFKSelector2()
        Me.txtHomeAddress = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX12 = New DevComponents.DotNetBar.LabelX()
        Me.txtWorkMobileNumber = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtWorkAddress = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX15 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX13 = New DevComponents.DotNetBar.LabelX()
        Me.txtHomeMobileNumber = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtHomePhoneNumber = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX16 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX14 = New DevComponents.DotNetBar.LabelX()
        Me.txtWorkPhoneNumber = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.PanelEx1 = New DevComponents.DotNetBar.PanelEx()
        Me.maskDateOfBirth = New System.Windows.Forms.MaskedTextBox()
        Me.txtIdSeri = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX10 = New DevComponents.DotNetBar.LabelX()
        Me.txtFatherName = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtIdSerial = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX6 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX9 = New DevComponents.DotNetBar.LabelX()
        Me.txtIdNumber = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX7 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX8 = New DevComponents.DotNetBar.LabelX()
        Me.txtPlaceOfBirth = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.btnDo = New DevComponents.DotNetBar.ButtonX()
        Me.txtHomePostalCode = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX33 = New DevComponents.DotNetBar.LabelX()
        Me.PanelBackground.SuspendLayout()
        Me.PanelEx4.SuspendLayout()
        Me.PanelEx3.SuspendLayout()
        Me.PanelEx2.SuspendLayout()
        Me.PanelEx1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelBackground
        '
        Me.PanelBackground.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackground.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackground.Controls.Add(Me.btnSaveAndClose)
        Me.PanelBackground.Controls.Add(Me.btnClose)
        Me.PanelBackground.Controls.Add(Me.btnCancelEdit)
        Me.PanelBackground.Controls.Add(Me.btnEdit)
        Me.PanelBackground.Controls.Add(Me.PanelEx4)
        Me.PanelBackground.Controls.Add(Me.PanelEx3)
        Me.PanelBackground.Controls.Add(Me.PanelEx2)
        Me.PanelBackground.Controls.Add(Me.PanelEx1)
        Me.PanelBackground.Controls.Add(Me.btnDo)
        Me.PanelBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackground.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackground.Name = "PanelBackground"
        Me.PanelBackground.Size = New System.Drawing.Size(784, 559)
        '
        '
        '
        Me.PanelBackground.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelBackground.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelBackground.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelBackground.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelBackground.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelBackground.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelBackground.Style.GradientAngle = 90
        Me.PanelBackground.TabIndex = 0
        '
        'btnSaveAndClose
        '
        Me.btnSaveAndClose.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveAndClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSaveAndClose.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnSaveAndClose.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.btnSaveAndClose.Image = My.Resources.Resources.disk_blue1
        Me.btnSaveAndClose.Location = New System.Drawing.Point(128, 517)
        Me.btnSaveAndClose.Name = "btnSaveAndClose"
        Me.btnSaveAndClose.Size = New System.Drawing.Size(145, 30)
        Me.btnSaveAndClose.TabIndex = 6
        Me.btnSaveAndClose.Text = "ثبت و خروج"
        Me.btnSaveAndClose.Tooltip = "F3"
        Me.btnSaveAndClose.Visible = False
        '
        'btnClose
        '
        Me.btnClose.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnClose.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnClose.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.btnClose.Image = My.Resources.Resources.Exit__24
        Me.btnClose.Location = New System.Drawing.Point(3, 517)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(119, 30)
        Me.btnClose.TabIndex = 7
        Me.btnClose.TabStop = False
        Me.btnClose.Text = "خروج"
        Me.btnClose.Tooltip = "Esc"
        '
        'btnCancelEdit
        '
        Me.btnCancelEdit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnCancelEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancelEdit.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnCancelEdit.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.btnCancelEdit.Image = My.Resources.Resources.refresh
        Me.btnCancelEdit.Location = New System.Drawing.Point(279, 517)
        Me.btnCancelEdit.Name = "btnCancelEdit"
        Me.btnCancelEdit.Size = New System.Drawing.Size(185, 30)
        Me.btnCancelEdit.TabIndex = 5
        Me.btnCancelEdit.Text = "انصراف از ویرایش"
        Me.btnCancelEdit.Visible = False
        '
        'btnEdit
        '
        Me.btnEdit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEdit.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnEdit.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.btnEdit.Image = My.Resources.Resources.Edit_24
        Me.btnEdit.Location = New System.Drawing.Point(470, 517)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(185, 30)
        Me.btnEdit.TabIndex = 4
        Me.btnEdit.Text = "ویرایش اطلاعات"
        '
        'PanelEx4
        '
        Me.PanelEx4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelEx4.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx4.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelEx4.Controls.Add(Me.LabelX29)
        Me.PanelEx4.Controls.Add(Me.LabelX28)
        Me.PanelEx4.Controls.Add(Me.LabelX27)
        Me.PanelEx4.Controls.Add(Me.LabelX26)
        Me.PanelEx4.Controls.Add(Me.ucfGN_Fix_Sex)
        Me.PanelEx4.Controls.Add(Me.LabelX1)
        Me.PanelEx4.Controls.Add(Me.LabelX24)
        Me.PanelEx4.Controls.Add(Me.txtNationalNumber)
        Me.PanelEx4.Controls.Add(Me.txtLastName)
        Me.PanelEx4.Controls.Add(Me.txtRowCode)
        Me.PanelEx4.Controls.Add(Me.LabelX4)
        Me.PanelEx4.Controls.Add(Me.LabelX2)
        Me.PanelEx4.Controls.Add(Me.txtFirstName)
        Me.PanelEx4.Controls.Add(Me.LabelX3)
        Me.PanelEx4.Location = New System.Drawing.Point(3, 3)
        Me.PanelEx4.Name = "PanelEx4"
        Me.PanelEx4.Size = New System.Drawing.Size(778, 72)
        '
        '
        '
        Me.PanelEx4.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx4.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx4.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx4.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx4.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx4.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx4.Style.GradientAngle = 90
        Me.PanelEx4.TabIndex = 0
        '
        'LabelX29
        '
        Me.LabelX29.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX29.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX29.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX29.Location = New System.Drawing.Point(351, 40)
        Me.LabelX29.Name = "LabelX29"
        Me.LabelX29.Size = New System.Drawing.Size(10, 23)
        Me.LabelX29.TabIndex = 34
        Me.LabelX29.Text = "*"
        '
        'LabelX28
        '
        Me.LabelX28.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX28.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX28.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX28.Location = New System.Drawing.Point(351, 11)
        Me.LabelX28.Name = "LabelX28"
        Me.LabelX28.Size = New System.Drawing.Size(10, 23)
        Me.LabelX28.TabIndex = 33
        Me.LabelX28.Text = "*"
        '
        'LabelX27
        '
        Me.LabelX27.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX27.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX27.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX27.Location = New System.Drawing.Point(651, 40)
        Me.LabelX27.Name = "LabelX27"
        Me.LabelX27.Size = New System.Drawing.Size(10, 23)
        Me.LabelX27.TabIndex = 32
        Me.LabelX27.Text = "*"
        '
        'LabelX26
        '
        Me.LabelX26.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX26.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX26.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX26.Location = New System.Drawing.Point(651, 11)
        Me.LabelX26.Name = "LabelX26"
        Me.LabelX26.Size = New System.Drawing.Size(10, 23)
        Me.LabelX26.TabIndex = 31
        Me.LabelX26.Text = "*"
        '
        'ucfGN_Fix_Sex
        '
        Me.ucfGN_Fix_Sex.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfGN_Fix_Sex.BackColor = System.Drawing.Color.Transparent
        Me.ucfGN_Fix_Sex.ButtonEnabled = True
        Me.ucfGN_Fix_Sex.ConnectionString = ""
        Me.ucfGN_Fix_Sex.CurrentLanguage = MelriRia.Enums.Language.Persian
        Me.ucfGN_Fix_Sex.FieldDesc = "RowName"
        Me.ucfGN_Fix_Sex.FieldDescCaption = "جنسیت"
        Me.ucfGN_Fix_Sex.FieldId = "RowID"
        Me.ucfGN_Fix_Sex.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfGN_Fix_Sex.ID = -1.0R
        Me.ucfGN_Fix_Sex.Location = New System.Drawing.Point(9, 13)
        Me.ucfGN_Fix_Sex.LostFocusAfterSelect = True
        Me.ucfGN_Fix_Sex.Name = "ucfGN_Fix_Sex"
        Me.ucfGN_Fix_Sex.OrderByField = "RowID"
        Me.ucfGN_Fix_Sex.OrderByMode = MelriRia.ucFKSelector2.OrderByClause.Asc
        Me.ucfGN_Fix_Sex.ReturnDesc = ""
        Me.ucfGN_Fix_Sex.ReturnId = -1.0R
        Me.ucfGN_Fix_Sex.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfGN_Fix_Sex.Size = New System.Drawing.Size(137, 21)
        Me.ucfGN_Fix_Sex.TabIndex = 2
        Me.ucfGN_Fix_Sex.TableName = "GN_Fix_Sex"
        Me.ucfGN_Fix_Sex.WhereClause = ""
        '
        'LabelX1
        '
        Me.LabelX1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX1.Location = New System.Drawing.Point(667, 11)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(102, 23)
        Me.LabelX1.TabIndex = 0
        Me.LabelX1.Text = "کد ملی"
        '
        'LabelX24
        '
        Me.LabelX24.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX24.Location = New System.Drawing.Point(168, 13)
        Me.LabelX24.Name = "LabelX24"
        Me.LabelX24.Size = New System.Drawing.Size(55, 21)
        Me.LabelX24.TabIndex = 30
        Me.LabelX24.Text = "جنسیت"
        '
        'txtNationalNumber
        '
        Me.txtNationalNumber.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtNationalNumber.Border.Class = "TextBoxBorder"
        Me.txtNationalNumber.FocusHighlightEnabled = True
        Me.txtNationalNumber.Location = New System.Drawing.Point(545, 11)
        Me.txtNationalNumber.Name = "txtNationalNumber"
        Me.txtNationalNumber.Size = New System.Drawing.Size(100, 23)
        Me.txtNationalNumber.TabIndex = 0
        '
        'txtLastName
        '
        Me.txtLastName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtLastName.Border.Class = "TextBoxBorder"
        Me.txtLastName.FocusHighlightEnabled = True
        Me.txtLastName.Location = New System.Drawing.Point(165, 40)
        Me.txtLastName.Name = "txtLastName"
        Me.txtLastName.Size = New System.Drawing.Size(180, 23)
        Me.txtLastName.TabIndex = 4
        '
        'txtRowCode
        '
        Me.txtRowCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtRowCode.Border.Class = "TextBoxBorder"
        Me.txtRowCode.FocusHighlightEnabled = True
        Me.txtRowCode.Location = New System.Drawing.Point(245, 11)
        Me.txtRowCode.Name = "txtRowCode"
        Me.txtRowCode.Size = New System.Drawing.Size(100, 23)
        Me.txtRowCode.TabIndex = 1
        '
        'LabelX4
        '
        Me.LabelX4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX4.Location = New System.Drawing.Point(367, 40)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Size = New System.Drawing.Size(102, 23)
        Me.LabelX4.TabIndex = 6
        Me.LabelX4.Text = "نام خانوادگی"
        '
        'LabelX2
        '
        Me.LabelX2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX2.Location = New System.Drawing.Point(367, 11)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(102, 23)
        Me.LabelX2.TabIndex = 2
        Me.LabelX2.Text = "کد مشتری"
        '
        'txtFirstName
        '
        Me.txtFirstName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtFirstName.Border.Class = "TextBoxBorder"
        Me.txtFirstName.FocusHighlightEnabled = True
        Me.txtFirstName.Location = New System.Drawing.Point(508, 40)
        Me.txtFirstName.Name = "txtFirstName"
        Me.txtFirstName.Size = New System.Drawing.Size(137, 23)
        Me.txtFirstName.TabIndex = 3
        '
        'LabelX3
        '
        Me.LabelX3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX3.Location = New System.Drawing.Point(667, 40)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(102, 23)
        Me.LabelX3.TabIndex = 4
        Me.LabelX3.Text = "نام"
        '
        'PanelEx3
        '
        Me.PanelEx3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelEx3.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx3.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelEx3.Controls.Add(Me.txtGN_Jobs_N)
        Me.PanelEx3.Controls.Add(Me.btnRemoveGN_Jobs)
        Me.PanelEx3.Controls.Add(Me.btnSelectGN_Jobs)
        Me.PanelEx3.Controls.Add(Me.LabelX32)
        Me.PanelEx3.Controls.Add(Me.txtGN_Person_ID_Reagent_N)
        Me.PanelEx3.Controls.Add(Me.btnRemoveGN_Person_ID_Reagent)
        Me.PanelEx3.Controls.Add(Me.btnSelectGN_Person_ID_Reagent)
        Me.PanelEx3.Controls.Add(Me.txtGN_Person_ID_Reagent_C)
        Me.PanelEx3.Controls.Add(Me.txtReagentRowName)
        Me.PanelEx3.Controls.Add(Me.LabelX30)
        Me.PanelEx3.Controls.Add(Me.txtRowDesc)
        Me.PanelEx3.Controls.Add(Me.LabelX31)
        Me.PanelEx3.Controls.Add(Me.ucfGN_Fix_MilitaryStatus)
        Me.PanelEx3.Controls.Add(Me.LabelX19)
        Me.PanelEx3.Controls.Add(Me.LabelX25)
        Me.PanelEx3.Controls.Add(Me.ucmAverageMonthlyIncome)
        Me.PanelEx3.Controls.Add(Me.LabelX20)
        Me.PanelEx3.Controls.Add(Me.LabelX22)
        Me.PanelEx3.Controls.Add(Me.ucfGN_Education)
        Me.PanelEx3.Controls.Add(Me.ucfGN_Fix_MaritalStatus)
        Me.PanelEx3.Controls.Add(Me.LabelX23)
        Me.PanelEx3.Controls.Add(Me.LabelX21)
        Me.PanelEx3.Location = New System.Drawing.Point(3, 341)
        Me.PanelEx3.Name = "PanelEx3"
        Me.PanelEx3.Size = New System.Drawing.Size(778, 149)
        '
        '
        '
        Me.PanelEx3.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx3.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx3.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx3.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx3.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx3.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx3.Style.GradientAngle = 90
        Me.PanelEx3.TabIndex = 2
        '
        'txtGN_Jobs_N
        '
        Me.txtGN_Jobs_N.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGN_Jobs_N.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtGN_Jobs_N.Border.Class = "TextBoxBorder"
        Me.txtGN_Jobs_N.FocusHighlightEnabled = True
        Me.txtGN_Jobs_N.Location = New System.Drawing.Point(417, 7)
        Me.txtGN_Jobs_N.Name = "txtGN_Jobs_N"
        Me.txtGN_Jobs_N.ReadOnly = True
        Me.txtGN_Jobs_N.Size = New System.Drawing.Size(160, 23)
        Me.txtGN_Jobs_N.TabIndex = 2
        Me.txtGN_Jobs_N.TabStop = False
        '
        'btnRemoveGN_Jobs
        '
        Me.btnRemoveGN_Jobs.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnRemoveGN_Jobs.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemoveGN_Jobs.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnRemoveGN_Jobs.Image = My.Resources.Resources.delete21
        Me.btnRemoveGN_Jobs.Location = New System.Drawing.Point(578, 7)
        Me.btnRemoveGN_Jobs.Name = "btnRemoveGN_Jobs"
        Me.btnRemoveGN_Jobs.Size = New System.Drawing.Size(33, 23)
        Me.btnRemoveGN_Jobs.TabIndex = 1
        Me.btnRemoveGN_Jobs.TabStop = False
        '
        'btnSelectGN_Jobs
        '
        Me.btnSelectGN_Jobs.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSelectGN_Jobs.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelectGN_Jobs.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnSelectGN_Jobs.Location = New System.Drawing.Point(612, 7)
        Me.btnSelectGN_Jobs.Name = "btnSelectGN_Jobs"
        Me.btnSelectGN_Jobs.Size = New System.Drawing.Size(33, 23)
        Me.btnSelectGN_Jobs.TabIndex = 0
        Me.btnSelectGN_Jobs.Text = "..."
        '
        'LabelX32
        '
        Me.LabelX32.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX32.Location = New System.Drawing.Point(245, 117)
        Me.LabelX32.Name = "LabelX32"
        Me.LabelX32.Size = New System.Drawing.Size(46, 23)
        Me.LabelX32.TabIndex = 40
        Me.LabelX32.Text = "معرف"
        '
        'txtGN_Person_ID_Reagent_N
        '
        Me.txtGN_Person_ID_Reagent_N.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGN_Person_ID_Reagent_N.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtGN_Person_ID_Reagent_N.Border.Class = "TextBoxBorder"
        Me.txtGN_Person_ID_Reagent_N.FocusHighlightEnabled = True
        Me.txtGN_Person_ID_Reagent_N.Location = New System.Drawing.Point(298, 117)
        Me.txtGN_Person_ID_Reagent_N.Name = "txtGN_Person_ID_Reagent_N"
        Me.txtGN_Person_ID_Reagent_N.ReadOnly = True
        Me.txtGN_Person_ID_Reagent_N.Size = New System.Drawing.Size(185, 23)
        Me.txtGN_Person_ID_Reagent_N.TabIndex = 11
        Me.txtGN_Person_ID_Reagent_N.TabStop = False
        '
        'btnRemoveGN_Person_ID_Reagent
        '
        Me.btnRemoveGN_Person_ID_Reagent.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnRemoveGN_Person_ID_Reagent.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemoveGN_Person_ID_Reagent.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnRemoveGN_Person_ID_Reagent.Image = My.Resources.Resources.delete21
        Me.btnRemoveGN_Person_ID_Reagent.Location = New System.Drawing.Point(578, 117)
        Me.btnRemoveGN_Person_ID_Reagent.Name = "btnRemoveGN_Person_ID_Reagent"
        Me.btnRemoveGN_Person_ID_Reagent.Size = New System.Drawing.Size(33, 23)
        Me.btnRemoveGN_Person_ID_Reagent.TabIndex = 9
        Me.btnRemoveGN_Person_ID_Reagent.TabStop = False
        '
        'btnSelectGN_Person_ID_Reagent
        '
        Me.btnSelectGN_Person_ID_Reagent.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSelectGN_Person_ID_Reagent.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelectGN_Person_ID_Reagent.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnSelectGN_Person_ID_Reagent.Location = New System.Drawing.Point(612, 117)
        Me.btnSelectGN_Person_ID_Reagent.Name = "btnSelectGN_Person_ID_Reagent"
        Me.btnSelectGN_Person_ID_Reagent.Size = New System.Drawing.Size(33, 23)
        Me.btnSelectGN_Person_ID_Reagent.TabIndex = 8
        Me.btnSelectGN_Person_ID_Reagent.Text = "..."
        '
        'txtGN_Person_ID_Reagent_C
        '
        Me.txtGN_Person_ID_Reagent_C.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGN_Person_ID_Reagent_C.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtGN_Person_ID_Reagent_C.Border.Class = "TextBoxBorder"
        Me.txtGN_Person_ID_Reagent_C.FocusHighlightEnabled = True
        Me.txtGN_Person_ID_Reagent_C.Location = New System.Drawing.Point(484, 117)
        Me.txtGN_Person_ID_Reagent_C.Name = "txtGN_Person_ID_Reagent_C"
        Me.txtGN_Person_ID_Reagent_C.ReadOnly = True
        Me.txtGN_Person_ID_Reagent_C.Size = New System.Drawing.Size(93, 23)
        Me.txtGN_Person_ID_Reagent_C.TabIndex = 10
        Me.txtGN_Person_ID_Reagent_C.TabStop = False
        '
        'txtReagentRowName
        '
        Me.txtReagentRowName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtReagentRowName.Border.Class = "TextBoxBorder"
        Me.txtReagentRowName.FocusHighlightEnabled = True
        Me.txtReagentRowName.Location = New System.Drawing.Point(9, 117)
        Me.txtReagentRowName.Name = "txtReagentRowName"
        Me.txtReagentRowName.Size = New System.Drawing.Size(230, 23)
        Me.txtReagentRowName.TabIndex = 12
        '
        'LabelX30
        '
        Me.LabelX30.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX30.Location = New System.Drawing.Point(651, 117)
        Me.LabelX30.Name = "LabelX30"
        Me.LabelX30.Size = New System.Drawing.Size(118, 23)
        Me.LabelX30.TabIndex = 35
        Me.LabelX30.Text = "معرف (مشتری)"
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
        Me.txtRowDesc.Location = New System.Drawing.Point(9, 88)
        Me.txtRowDesc.Name = "txtRowDesc"
        Me.txtRowDesc.Size = New System.Drawing.Size(636, 23)
        Me.txtRowDesc.TabIndex = 7
        '
        'LabelX31
        '
        Me.LabelX31.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX31.Location = New System.Drawing.Point(651, 88)
        Me.LabelX31.Name = "LabelX31"
        Me.LabelX31.Size = New System.Drawing.Size(118, 23)
        Me.LabelX31.TabIndex = 33
        Me.LabelX31.Text = "توضیحات"
        '
        'ucfGN_Fix_MilitaryStatus
        '
        Me.ucfGN_Fix_MilitaryStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfGN_Fix_MilitaryStatus.BackColor = System.Drawing.Color.Transparent
        Me.ucfGN_Fix_MilitaryStatus.ButtonEnabled = True
        Me.ucfGN_Fix_MilitaryStatus.ConnectionString = ""
        Me.ucfGN_Fix_MilitaryStatus.CurrentLanguage = MelriRia.Enums.Language.Persian
        Me.ucfGN_Fix_MilitaryStatus.FieldDesc = "RowName"
        Me.ucfGN_Fix_MilitaryStatus.FieldDescCaption = "وضعیت نظام وظیفه"
        Me.ucfGN_Fix_MilitaryStatus.FieldId = "RowID"
        Me.ucfGN_Fix_MilitaryStatus.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfGN_Fix_MilitaryStatus.ID = -1.0R
        Me.ucfGN_Fix_MilitaryStatus.Location = New System.Drawing.Point(58, 34)
        Me.ucfGN_Fix_MilitaryStatus.LostFocusAfterSelect = True
        Me.ucfGN_Fix_MilitaryStatus.Name = "ucfGN_Fix_MilitaryStatus"
        Me.ucfGN_Fix_MilitaryStatus.OrderByField = "RowID"
        Me.ucfGN_Fix_MilitaryStatus.OrderByMode = MelriRia.ucFKSelector2.OrderByClause.Asc
        Me.ucfGN_Fix_MilitaryStatus.ReturnDesc = ""
        Me.ucfGN_Fix_MilitaryStatus.ReturnId = -1.0R
        Me.ucfGN_Fix_MilitaryStatus.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfGN_Fix_MilitaryStatus.Size = New System.Drawing.Size(204, 21)
        Me.ucfGN_Fix_MilitaryStatus.TabIndex = 5
        Me.ucfGN_Fix_MilitaryStatus.TableName = "GN_Fix_MilitaryStatus"
        Me.ucfGN_Fix_MilitaryStatus.WhereClause = ""
        '
        'LabelX19
        '
        Me.LabelX19.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX19.Location = New System.Drawing.Point(651, 7)
        Me.LabelX19.Name = "LabelX19"
        Me.LabelX19.Size = New System.Drawing.Size(118, 21)
        Me.LabelX19.TabIndex = 24
        Me.LabelX19.Text = "شغل"
        '
        'LabelX25
        '
        Me.LabelX25.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX25.Location = New System.Drawing.Point(268, 34)
        Me.LabelX25.Name = "LabelX25"
        Me.LabelX25.Size = New System.Drawing.Size(118, 21)
        Me.LabelX25.TabIndex = 32
        Me.LabelX25.Text = "وضعیت نظام وظیفه"
        '
        'ucmAverageMonthlyIncome
        '
        Me.ucmAverageMonthlyIncome.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucmAverageMonthlyIncome.BackColor = System.Drawing.Color.Transparent
        Me.ucmAverageMonthlyIncome.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucmAverageMonthlyIncome.Location = New System.Drawing.Point(545, 61)
        Me.ucmAverageMonthlyIncome.LostFocusAfterSelect = True
        Me.ucmAverageMonthlyIncome.Name = "ucmAverageMonthlyIncome"
        Me.ucmAverageMonthlyIncome.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucmAverageMonthlyIncome.Size = New System.Drawing.Size(100, 21)
        Me.ucmAverageMonthlyIncome.TabIndex = 6
        Me.ucmAverageMonthlyIncome.txtMoneyBackColor = System.Drawing.SystemColors.Window
        Me.ucmAverageMonthlyIncome.txtMoneyReadOnly = False
        Me.ucmAverageMonthlyIncome.txtMoneyTabStop = True
        Me.ucmAverageMonthlyIncome.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'LabelX20
        '
        Me.LabelX20.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX20.Location = New System.Drawing.Point(651, 34)
        Me.LabelX20.Name = "LabelX20"
        Me.LabelX20.Size = New System.Drawing.Size(118, 21)
        Me.LabelX20.TabIndex = 26
        Me.LabelX20.Text = "تحصیلات"
        '
        'LabelX22
        '
        Me.LabelX22.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX22.Location = New System.Drawing.Point(508, 61)
        Me.LabelX22.Name = "LabelX22"
        Me.LabelX22.Size = New System.Drawing.Size(31, 21)
        Me.LabelX22.TabIndex = 30
        Me.LabelX22.Text = "ریال"
        '
        'ucfGN_Education
        '
        Me.ucfGN_Education.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfGN_Education.BackColor = System.Drawing.Color.Transparent
        Me.ucfGN_Education.ButtonEnabled = True
        Me.ucfGN_Education.ConnectionString = ""
        Me.ucfGN_Education.CurrentLanguage = MelriRia.Enums.Language.Persian
        Me.ucfGN_Education.FieldDesc = "RowName"
        Me.ucfGN_Education.FieldDescCaption = "تحصیلات"
        Me.ucfGN_Education.FieldId = "RowID"
        Me.ucfGN_Education.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfGN_Education.ID = -1.0R
        Me.ucfGN_Education.Location = New System.Drawing.Point(417, 34)
        Me.ucfGN_Education.LostFocusAfterSelect = True
        Me.ucfGN_Education.Name = "ucfGN_Education"
        Me.ucfGN_Education.OrderByField = "RowID"
        Me.ucfGN_Education.OrderByMode = MelriRia.ucFKSelector2.OrderByClause.Asc
        Me.ucfGN_Education.ReturnDesc = ""
        Me.ucfGN_Education.ReturnId = -1.0R
        Me.ucfGN_Education.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfGN_Education.Size = New System.Drawing.Size(228, 21)
        Me.ucfGN_Education.TabIndex = 4
        Me.ucfGN_Education.TableName = "GN_Education"
        Me.ucfGN_Education.WhereClause = ""
        '
        'ucfGN_Fix_MaritalStatus
        '
        Me.ucfGN_Fix_MaritalStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfGN_Fix_MaritalStatus.BackColor = System.Drawing.Color.Transparent
        Me.ucfGN_Fix_MaritalStatus.ButtonEnabled = True
        Me.ucfGN_Fix_MaritalStatus.ConnectionString = ""
        Me.ucfGN_Fix_MaritalStatus.CurrentLanguage = MelriRia.Enums.Language.Persian
        Me.ucfGN_Fix_MaritalStatus.FieldDesc = "RowName"
        Me.ucfGN_Fix_MaritalStatus.FieldDescCaption = "وضعیت تاهل"
        Me.ucfGN_Fix_MaritalStatus.FieldId = "RowID"
        Me.ucfGN_Fix_MaritalStatus.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfGN_Fix_MaritalStatus.ID = -1.0R
        Me.ucfGN_Fix_MaritalStatus.Location = New System.Drawing.Point(105, 7)
        Me.ucfGN_Fix_MaritalStatus.LostFocusAfterSelect = True
        Me.ucfGN_Fix_MaritalStatus.Name = "ucfGN_Fix_MaritalStatus"
        Me.ucfGN_Fix_MaritalStatus.OrderByField = "RowID"
        Me.ucfGN_Fix_MaritalStatus.OrderByMode = MelriRia.ucFKSelector2.OrderByClause.Asc
        Me.ucfGN_Fix_MaritalStatus.ReturnDesc = ""
        Me.ucfGN_Fix_MaritalStatus.ReturnId = -1.0R
        Me.ucfGN_Fix_MaritalStatus.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfGN_Fix_MaritalStatus.Size = New System.Drawing.Size(157, 21)
        Me.ucfGN_Fix_MaritalStatus.TabIndex = 3
        Me.ucfGN_Fix_MaritalStatus.TableName = "GN_Fix_MaritalStatus"
        Me.ucfGN_Fix_MaritalStatus.WhereClause = ""
        '
        'LabelX23
        '
        Me.LabelX23.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX23.Location = New System.Drawing.Point(268, 7)
        Me.LabelX23.Name = "LabelX23"
        Me.LabelX23.Size = New System.Drawing.Size(118, 21)
        Me.LabelX23.TabIndex = 28
        Me.LabelX23.Text = "وضعیت تاهل"
        '
        'LabelX21
        '
        Me.LabelX21.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX21.Location = New System.Drawing.Point(651, 61)
        Me.LabelX21.Name = "LabelX21"
        Me.LabelX21.Size = New System.Drawing.Size(118, 21)
        Me.LabelX21.TabIndex = 28
        Me.LabelX21.Text = "میانگین درآمد ماهیانه"
        '
        'PanelEx2
        '
        Me.PanelEx2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelEx2.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx2.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelEx2.Controls.Add(Me.txtHomePostalCode)
        Me.PanelEx2.Controls.Add(Me.LabelX33)
        Me.PanelEx2.Controls.Add(Me.txtMobileForSMS)
        Me.PanelEx2.Controls.Add(Me.LabelX17)
        Me.PanelEx2.Controls.Add(Me.LabelX18)
        Me.PanelEx2.Controls.Add(Me.LabelX11)
        Me.PanelEx2.Controls.Add(Me.ucfGN_Fix_HomeOwnershipType)
        Me.PanelEx2.Controls.Add(Me.txtHomeAddress)
        Me.PanelEx2.Controls.Add(Me.LabelX12)
        Me.PanelEx2.Controls.Add(Me.txtWorkMobileNumber)
        Me.PanelEx2.Controls.Add(Me.txtWorkAddress)
        Me.PanelEx2.Controls.Add(Me.LabelX15)
        Me.PanelEx2.Controls.Add(Me.LabelX13)
        Me.PanelEx2.Controls.Add(Me.txtHomeMobileNumber)
        Me.PanelEx2.Controls.Add(Me.txtHomePhoneNumber)
        Me.PanelEx2.Controls.Add(Me.LabelX16)
        Me.PanelEx2.Controls.Add(Me.LabelX14)
        Me.PanelEx2.Controls.Add(Me.txtWorkPhoneNumber)
        Me.PanelEx2.Location = New System.Drawing.Point(3, 154)
        Me.PanelEx2.Name = "PanelEx2"
        Me.PanelEx2.Size = New System.Drawing.Size(778, 181)
        '
        '
        '
        Me.PanelEx2.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx2.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx2.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx2.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx2.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx2.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx2.Style.GradientAngle = 90
        Me.PanelEx2.TabIndex = 1
        '
        'txtMobileForSMS
        '
        Me.txtMobileForSMS.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtMobileForSMS.Border.Class = "TextBoxBorder"
        Me.txtMobileForSMS.FocusHighlightEnabled = True
        Me.txtMobileForSMS.Location = New System.Drawing.Point(531, 150)
        Me.txtMobileForSMS.Name = "txtMobileForSMS"
        Me.txtMobileForSMS.Size = New System.Drawing.Size(114, 23)
        Me.txtMobileForSMS.TabIndex = 7
        '
        'LabelX17
        '
        Me.LabelX17.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX17.Location = New System.Drawing.Point(651, 7)
        Me.LabelX17.Name = "LabelX17"
        Me.LabelX17.Size = New System.Drawing.Size(118, 21)
        Me.LabelX17.TabIndex = 22
        Me.LabelX17.Text = "نوع محل سکونت"
        '
        'LabelX18
        '
        Me.LabelX18.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX18.Location = New System.Drawing.Point(651, 150)
        Me.LabelX18.Name = "LabelX18"
        Me.LabelX18.Size = New System.Drawing.Size(118, 23)
        Me.LabelX18.TabIndex = 24
        Me.LabelX18.Text = "موبایل پیامک بانک"
        '
        'LabelX11
        '
        Me.LabelX11.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX11.Location = New System.Drawing.Point(651, 34)
        Me.LabelX11.Name = "LabelX11"
        Me.LabelX11.Size = New System.Drawing.Size(118, 23)
        Me.LabelX11.TabIndex = 10
        Me.LabelX11.Text = "نشانی محل سکونت"
        '
        'ucfGN_Fix_HomeOwnershipType
        '
        Me.ucfGN_Fix_HomeOwnershipType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfGN_Fix_HomeOwnershipType.BackColor = System.Drawing.Color.Transparent
        Me.ucfGN_Fix_HomeOwnershipType.ButtonEnabled = True
        Me.ucfGN_Fix_HomeOwnershipType.ConnectionString = ""
        Me.ucfGN_Fix_HomeOwnershipType.CurrentLanguage = MelriRia.Enums.Language.Persian
        Me.ucfGN_Fix_HomeOwnershipType.FieldDesc = "RowName"
        Me.ucfGN_Fix_HomeOwnershipType.FieldDescCaption = "نوع محل سکونت"
        Me.ucfGN_Fix_HomeOwnershipType.FieldId = "RowID"
        Me.ucfGN_Fix_HomeOwnershipType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfGN_Fix_HomeOwnershipType.ID = -1.0R
        Me.ucfGN_Fix_HomeOwnershipType.Location = New System.Drawing.Point(467, 7)
        Me.ucfGN_Fix_HomeOwnershipType.LostFocusAfterSelect = True
        Me.ucfGN_Fix_HomeOwnershipType.Name = "ucfGN_Fix_HomeOwnershipType"
        Me.ucfGN_Fix_HomeOwnershipType.OrderByField = "RowID"
        Me.ucfGN_Fix_HomeOwnershipType.OrderByMode = MelriRia.ucFKSelector2.OrderByClause.Asc
        Me.ucfGN_Fix_HomeOwnershipType.ReturnDesc = ""
        Me.ucfGN_Fix_HomeOwnershipType.ReturnId = -1.0R
        Me.ucfGN_Fix_HomeOwnershipType.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfGN_Fix_HomeOwnershipType.Size = New System.Drawing.Size(178, 21)
        Me.ucfGN_Fix_HomeOwnershipType.TabIndex = 0
        Me.ucfGN_Fix_HomeOwnershipType.TableName = "GN_Fix_HomeOwnershipType"
        Me.ucfGN_Fix_HomeOwnershipType.WhereClause = ""
        '
        'txtHomeAddress
        '
        Me.txtHomeAddress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtHomeAddress.Border.Class = "TextBoxBorder"
        Me.txtHomeAddress.FocusHighlightEnabled = True
        Me.txtHomeAddress.Location = New System.Drawing.Point(9, 34)
        Me.txtHomeAddress.Name = "txtHomeAddress"
        Me.txtHomeAddress.Size = New System.Drawing.Size(636, 23)
        Me.txtHomeAddress.TabIndex = 1
        '
        'LabelX12
        '
        Me.LabelX12.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX12.Location = New System.Drawing.Point(651, 63)
        Me.LabelX12.Name = "LabelX12"
        Me.LabelX12.Size = New System.Drawing.Size(118, 23)
        Me.LabelX12.TabIndex = 12
        Me.LabelX12.Text = "نشانی محل کار"
        '
        'txtWorkMobileNumber
        '
        Me.txtWorkMobileNumber.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtWorkMobileNumber.Border.Class = "TextBoxBorder"
        Me.txtWorkMobileNumber.FocusHighlightEnabled = True
        Me.txtWorkMobileNumber.Location = New System.Drawing.Point(9, 121)
        Me.txtWorkMobileNumber.Name = "txtWorkMobileNumber"
        Me.txtWorkMobileNumber.Size = New System.Drawing.Size(253, 23)
        Me.txtWorkMobileNumber.TabIndex = 6
        '
        'txtWorkAddress
        '
        Me.txtWorkAddress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtWorkAddress.Border.Class = "TextBoxBorder"
        Me.txtWorkAddress.FocusHighlightEnabled = True
        Me.txtWorkAddress.Location = New System.Drawing.Point(9, 63)
        Me.txtWorkAddress.Name = "txtWorkAddress"
        Me.txtWorkAddress.Size = New System.Drawing.Size(636, 23)
        Me.txtWorkAddress.TabIndex = 2
        '
        'LabelX15
        '
        Me.LabelX15.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX15.Location = New System.Drawing.Point(268, 121)
        Me.LabelX15.Name = "LabelX15"
        Me.LabelX15.Size = New System.Drawing.Size(118, 23)
        Me.LabelX15.TabIndex = 20
        Me.LabelX15.Text = "موبایل کاری"
        '
        'LabelX13
        '
        Me.LabelX13.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX13.Location = New System.Drawing.Point(651, 92)
        Me.LabelX13.Name = "LabelX13"
        Me.LabelX13.Size = New System.Drawing.Size(118, 23)
        Me.LabelX13.TabIndex = 14
        Me.LabelX13.Text = "تلفن محل سکونت"
        '
        'txtHomeMobileNumber
        '
        Me.txtHomeMobileNumber.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtHomeMobileNumber.Border.Class = "TextBoxBorder"
        Me.txtHomeMobileNumber.FocusHighlightEnabled = True
        Me.txtHomeMobileNumber.Location = New System.Drawing.Point(392, 121)
        Me.txtHomeMobileNumber.Name = "txtHomeMobileNumber"
        Me.txtHomeMobileNumber.Size = New System.Drawing.Size(253, 23)
        Me.txtHomeMobileNumber.TabIndex = 5
        '
        'txtHomePhoneNumber
        '
        Me.txtHomePhoneNumber.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtHomePhoneNumber.Border.Class = "TextBoxBorder"
        Me.txtHomePhoneNumber.FocusHighlightEnabled = True
        Me.txtHomePhoneNumber.Location = New System.Drawing.Point(392, 92)
        Me.txtHomePhoneNumber.Name = "txtHomePhoneNumber"
        Me.txtHomePhoneNumber.Size = New System.Drawing.Size(253, 23)
        Me.txtHomePhoneNumber.TabIndex = 3
        '
        'LabelX16
        '
        Me.LabelX16.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX16.Location = New System.Drawing.Point(651, 121)
        Me.LabelX16.Name = "LabelX16"
        Me.LabelX16.Size = New System.Drawing.Size(118, 23)
        Me.LabelX16.TabIndex = 18
        Me.LabelX16.Text = "موبایل شخصی"
        '
        'LabelX14
        '
        Me.LabelX14.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX14.Location = New System.Drawing.Point(268, 92)
        Me.LabelX14.Name = "LabelX14"
        Me.LabelX14.Size = New System.Drawing.Size(118, 23)
        Me.LabelX14.TabIndex = 16
        Me.LabelX14.Text = "تلفن محل کار"
        '
        'txtWorkPhoneNumber
        '
        Me.txtWorkPhoneNumber.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtWorkPhoneNumber.Border.Class = "TextBoxBorder"
        Me.txtWorkPhoneNumber.FocusHighlightEnabled = True
        Me.txtWorkPhoneNumber.Location = New System.Drawing.Point(9, 92)
        Me.txtWorkPhoneNumber.Name = "txtWorkPhoneNumber"
        Me.txtWorkPhoneNumber.Size = New System.Drawing.Size(253, 23)
        Me.txtWorkPhoneNumber.TabIndex = 4
        '
        'PanelEx1
        '
        Me.PanelEx1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelEx1.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelEx1.Controls.Add(Me.maskDateOfBirth)
        Me.PanelEx1.Controls.Add(Me.txtIdSeri)
        Me.PanelEx1.Controls.Add(Me.LabelX5)
        Me.PanelEx1.Controls.Add(Me.LabelX10)
        Me.PanelEx1.Controls.Add(Me.txtFatherName)
        Me.PanelEx1.Controls.Add(Me.txtIdSerial)
        Me.PanelEx1.Controls.Add(Me.LabelX6)
        Me.PanelEx1.Controls.Add(Me.LabelX9)
        Me.PanelEx1.Controls.Add(Me.txtIdNumber)
        Me.PanelEx1.Controls.Add(Me.LabelX7)
        Me.PanelEx1.Controls.Add(Me.LabelX8)
        Me.PanelEx1.Controls.Add(Me.txtPlaceOfBirth)
        Me.PanelEx1.Location = New System.Drawing.Point(3, 81)
        Me.PanelEx1.Name = "PanelEx1"
        Me.PanelEx1.Size = New System.Drawing.Size(778, 67)
        '
        '
        '
        Me.PanelEx1.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx1.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx1.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx1.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx1.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx1.Style.GradientAngle = 90
        Me.PanelEx1.TabIndex = 0
        '
        'maskDateOfBirth
        '
        Me.maskDateOfBirth.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.maskDateOfBirth.Location = New System.Drawing.Point(562, 35)
        Me.maskDateOfBirth.Mask = "0000/00/00"
        Me.maskDateOfBirth.Name = "maskDateOfBirth"
        Me.maskDateOfBirth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.maskDateOfBirth.Size = New System.Drawing.Size(83, 23)
        Me.maskDateOfBirth.TabIndex = 3
        '
        'txtIdSeri
        '
        Me.txtIdSeri.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtIdSeri.Border.Class = "TextBoxBorder"
        Me.txtIdSeri.FocusHighlightEnabled = True
        Me.txtIdSeri.Location = New System.Drawing.Point(9, 35)
        Me.txtIdSeri.Name = "txtIdSeri"
        Me.txtIdSeri.Size = New System.Drawing.Size(100, 23)
        Me.txtIdSeri.TabIndex = 5
        '
        'LabelX5
        '
        Me.LabelX5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX5.Location = New System.Drawing.Point(651, 6)
        Me.LabelX5.Name = "LabelX5"
        Me.LabelX5.Size = New System.Drawing.Size(118, 23)
        Me.LabelX5.TabIndex = 4
        Me.LabelX5.Text = "نام پدر"
        '
        'LabelX10
        '
        Me.LabelX10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX10.Location = New System.Drawing.Point(115, 35)
        Me.LabelX10.Name = "LabelX10"
        Me.LabelX10.Size = New System.Drawing.Size(118, 23)
        Me.LabelX10.TabIndex = 14
        Me.LabelX10.Text = "سری شناسنامه"
        '
        'txtFatherName
        '
        Me.txtFatherName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtFatherName.Border.Class = "TextBoxBorder"
        Me.txtFatherName.FocusHighlightEnabled = True
        Me.txtFatherName.Location = New System.Drawing.Point(545, 6)
        Me.txtFatherName.Name = "txtFatherName"
        Me.txtFatherName.Size = New System.Drawing.Size(100, 23)
        Me.txtFatherName.TabIndex = 0
        '
        'txtIdSerial
        '
        Me.txtIdSerial.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtIdSerial.Border.Class = "TextBoxBorder"
        Me.txtIdSerial.FocusHighlightEnabled = True
        Me.txtIdSerial.Location = New System.Drawing.Point(9, 6)
        Me.txtIdSerial.Name = "txtIdSerial"
        Me.txtIdSerial.Size = New System.Drawing.Size(100, 23)
        Me.txtIdSerial.TabIndex = 2
        '
        'LabelX6
        '
        Me.LabelX6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX6.Location = New System.Drawing.Point(374, 35)
        Me.LabelX6.Name = "LabelX6"
        Me.LabelX6.Size = New System.Drawing.Size(118, 23)
        Me.LabelX6.TabIndex = 6
        Me.LabelX6.Text = "شماره شناسنامه"
        '
        'LabelX9
        '
        Me.LabelX9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX9.Location = New System.Drawing.Point(115, 6)
        Me.LabelX9.Name = "LabelX9"
        Me.LabelX9.Size = New System.Drawing.Size(118, 23)
        Me.LabelX9.TabIndex = 12
        Me.LabelX9.Text = "سریال شناسنامه"
        '
        'txtIdNumber
        '
        Me.txtIdNumber.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtIdNumber.Border.Class = "TextBoxBorder"
        Me.txtIdNumber.FocusHighlightEnabled = True
        Me.txtIdNumber.Location = New System.Drawing.Point(268, 35)
        Me.txtIdNumber.Name = "txtIdNumber"
        Me.txtIdNumber.Size = New System.Drawing.Size(100, 23)
        Me.txtIdNumber.TabIndex = 4
        '
        'LabelX7
        '
        Me.LabelX7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX7.Location = New System.Drawing.Point(374, 6)
        Me.LabelX7.Name = "LabelX7"
        Me.LabelX7.Size = New System.Drawing.Size(118, 23)
        Me.LabelX7.TabIndex = 8
        Me.LabelX7.Text = "محل صدور شناسنامه"
        '
        'LabelX8
        '
        Me.LabelX8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX8.Location = New System.Drawing.Point(651, 35)
        Me.LabelX8.Name = "LabelX8"
        Me.LabelX8.Size = New System.Drawing.Size(118, 23)
        Me.LabelX8.TabIndex = 10
        Me.LabelX8.Text = "تاریخ تولد"
        '
        'txtPlaceOfBirth
        '
        Me.txtPlaceOfBirth.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtPlaceOfBirth.Border.Class = "TextBoxBorder"
        Me.txtPlaceOfBirth.FocusHighlightEnabled = True
        Me.txtPlaceOfBirth.Location = New System.Drawing.Point(268, 6)
        Me.txtPlaceOfBirth.Name = "txtPlaceOfBirth"
        Me.txtPlaceOfBirth.Size = New System.Drawing.Size(100, 23)
        Me.txtPlaceOfBirth.TabIndex = 1
        '
        'btnDo
        '
        Me.btnDo.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnDo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDo.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnDo.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.btnDo.Image = My.Resources.Resources.arrow_left_green
        Me.btnDo.Location = New System.Drawing.Point(661, 517)
        Me.btnDo.Name = "btnDo"
        Me.btnDo.Size = New System.Drawing.Size(120, 30)
        Me.btnDo.TabIndex = 3
        Me.btnDo.Text = "ادامه"
        '
        'txtHomePostalCode
        '
        Me.txtHomePostalCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtHomePostalCode.Border.Class = "TextBoxBorder"
        Me.txtHomePostalCode.FocusHighlightEnabled = True
        Me.txtHomePostalCode.Location = New System.Drawing.Point(148, 150)
        Me.txtHomePostalCode.Name = "txtHomePostalCode"
        Me.txtHomePostalCode.Size = New System.Drawing.Size(114, 23)
        Me.txtHomePostalCode.TabIndex = 8
        '
        'LabelX33
        '
        Me.LabelX33.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX33.Location = New System.Drawing.Point(268, 150)
        Me.LabelX33.Name = "LabelX33"
        Me.LabelX33.Size = New System.Drawing.Size(118, 23)
        Me.LabelX33.TabIndex = 26
        Me.LabelX33.Text = "کد پستی منزل"
        '
        'BN_FrmNewCustomer_2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 559)
        Me.Controls.Add(Me.PanelBackground)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "BN_FrmNewCustomer_2"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "افتتاح حساب - تعریف مشتری"
        Me.PanelBackground.ResumeLayout(False)
        Me.PanelEx4.ResumeLayout(False)
        Me.PanelEx3.ResumeLayout(False)
        Me.PanelEx2.ResumeLayout(False)
        Me.PanelEx1.ResumeLayout(False)
        Me.PanelEx1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
