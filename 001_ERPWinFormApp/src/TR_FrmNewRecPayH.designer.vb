Partial Class TR_FrmNewRecPayH
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TR_FrmNewRecPayH))
        Dim GridEX1_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Me.PanelBackground = New DevComponents.DotNetBar.PanelEx
        Me.lblTo = New DevComponents.DotNetBar.LabelX
        Me.cboTR_Fix_RecPayHType = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.lblTR_Fix_RecPayHType = New DevComponents.DotNetBar.LabelX
        Me.btnNewHeader = New DevComponents.DotNetBar.ButtonX
        Me.btnEditHeader = New DevComponents.DotNetBar.ButtonX
        Me.txtPersonName = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.lblPersonName = New DevComponents.DotNetBar.LabelX
        Me.txtDocNo = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX
        Me.ucfTR_Coffer_ID_From = New MelriRia.ucFKSelector2
        Me.lblFrom = New DevComponents.DotNetBar.LabelX
        Me.lblucFDate1 = New DevComponents.DotNetBar.LabelX
        Me.ucFDate = New MelriRia.ucFarsiDate
        Me.txtBabat = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX9 = New DevComponents.DotNetBar.LabelX
        Me.btnExit = New DevComponents.DotNetBar.ButtonX
        Me.btnSaveHeader = New DevComponents.DotNetBar.ButtonX
        Me.txtRowDesc = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX
        Me.ucfGN_Person_ID_To = New MelriRia.ucFKSelector
        Me.PanelDetail = New DevComponents.DotNetBar.PanelEx
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX
        Me.cboTR_Fix_RecPayDType = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX
        Me.btnAdd = New DevComponents.DotNetBar.ButtonX
        Me.btnView = New DevComponents.DotNetBar.ButtonX
        Me.btnDelete = New DevComponents.DotNetBar.ButtonX
        Me.btnEdit = New DevComponents.DotNetBar.ButtonX
        Me.GridEX1 = New Janus.Windows.GridEX.GridEX
        Me.ucfTR_BankAccount_ID_From = New MelriRia.ucFKSelector
        Me.ucfTR_Coffer_ID_To = New MelriRia.ucFKSelector2
        Me.ucfTR_BankAccount_ID_To = New MelriRia.ucFKSelector
        Me.AC_ucAutoDoc1 = New AC_ucAutoDoc
        Me.PanelBackground.SuspendLayout()
        Me.PanelDetail.SuspendLayout()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelBackground
        '
        Me.PanelBackground.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackground.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackground.Controls.Add(Me.lblTo)
        Me.PanelBackground.Controls.Add(Me.cboTR_Fix_RecPayHType)
        Me.PanelBackground.Controls.Add(Me.lblTR_Fix_RecPayHType)
        Me.PanelBackground.Controls.Add(Me.btnNewHeader)
        Me.PanelBackground.Controls.Add(Me.btnEditHeader)
        Me.PanelBackground.Controls.Add(Me.txtPersonName)
        Me.PanelBackground.Controls.Add(Me.lblPersonName)
        Me.PanelBackground.Controls.Add(Me.txtDocNo)
        Me.PanelBackground.Controls.Add(Me.LabelX4)
        Me.PanelBackground.Controls.Add(Me.AC_ucAutoDoc1)
        Me.PanelBackground.Controls.Add(Me.ucfTR_Coffer_ID_From)
        Me.PanelBackground.Controls.Add(Me.lblFrom)
        Me.PanelBackground.Controls.Add(Me.lblucFDate1)
        Me.PanelBackground.Controls.Add(Me.ucFDate)
        Me.PanelBackground.Controls.Add(Me.txtBabat)
        Me.PanelBackground.Controls.Add(Me.LabelX9)
        Me.PanelBackground.Controls.Add(Me.btnExit)
        Me.PanelBackground.Controls.Add(Me.btnSaveHeader)
        Me.PanelBackground.Controls.Add(Me.txtRowDesc)
        Me.PanelBackground.Controls.Add(Me.LabelX2)
        Me.PanelBackground.Controls.Add(Me.ucfGN_Person_ID_To)
        Me.PanelBackground.Controls.Add(Me.PanelDetail)
        Me.PanelBackground.Controls.Add(Me.ucfTR_BankAccount_ID_From)
        Me.PanelBackground.Controls.Add(Me.ucfTR_Coffer_ID_To)
        Me.PanelBackground.Controls.Add(Me.ucfTR_BankAccount_ID_To)
        Me.PanelBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackground.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackground.Name = "PanelBackground"
        Me.PanelBackground.Size = New System.Drawing.Size(834, 561)
        Me.PanelBackground.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelBackground.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelBackground.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelBackground.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelBackground.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelBackground.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelBackground.Style.GradientAngle = 90
        Me.PanelBackground.TabIndex = 0
        '
        'lblTo
        '
        Me.lblTo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTo.Location = New System.Drawing.Point(699, 53)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(121, 21)
        Me.lblTo.TabIndex = 32
        Me.lblTo.Text = "به"
        '
        'cboTR_Fix_RecPayHType
        '
        Me.cboTR_Fix_RecPayHType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboTR_Fix_RecPayHType.DisplayMember = "Text"
        Me.cboTR_Fix_RecPayHType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboTR_Fix_RecPayHType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTR_Fix_RecPayHType.ItemHeight = 17
        Me.cboTR_Fix_RecPayHType.Location = New System.Drawing.Point(486, 5)
        Me.cboTR_Fix_RecPayHType.Name = "cboTR_Fix_RecPayHType"
        Me.cboTR_Fix_RecPayHType.Size = New System.Drawing.Size(207, 23)
        Me.cboTR_Fix_RecPayHType.TabIndex = 0
        '
        'lblTR_Fix_RecPayHType
        '
        Me.lblTR_Fix_RecPayHType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTR_Fix_RecPayHType.Location = New System.Drawing.Point(699, 5)
        Me.lblTR_Fix_RecPayHType.Name = "lblTR_Fix_RecPayHType"
        Me.lblTR_Fix_RecPayHType.Size = New System.Drawing.Size(121, 23)
        Me.lblTR_Fix_RecPayHType.TabIndex = 29
        Me.lblTR_Fix_RecPayHType.Text = "نوع دریافت/پرداخت"
        '
        'btnNewHeader
        '
        Me.btnNewHeader.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnNewHeader.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.btnNewHeader.Image = My.Resources.Resources.add21
        Me.btnNewHeader.Location = New System.Drawing.Point(209, 50)
        Me.btnNewHeader.Name = "btnNewHeader"
        Me.btnNewHeader.Size = New System.Drawing.Size(101, 23)
        Me.btnNewHeader.TabIndex = 11
        Me.btnNewHeader.Text = "برگه جدید"
        '
        'btnEditHeader
        '
        Me.btnEditHeader.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnEditHeader.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.btnEditHeader.Image = My.Resources.Resources.check21
        Me.btnEditHeader.Location = New System.Drawing.Point(209, 76)
        Me.btnEditHeader.Name = "btnEditHeader"
        Me.btnEditHeader.Size = New System.Drawing.Size(101, 23)
        Me.btnEditHeader.TabIndex = 12
        Me.btnEditHeader.Text = "ویرایش برگه"
        '
        'txtPersonName
        '
        Me.txtPersonName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPersonName.Border.Class = "TextBoxBorder"
        Me.txtPersonName.FocusHighlightEnabled = True
        Me.txtPersonName.Location = New System.Drawing.Point(319, 76)
        Me.txtPersonName.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtPersonName.Name = "txtPersonName"
        Me.txtPersonName.Size = New System.Drawing.Size(189, 23)
        Me.txtPersonName.TabIndex = 7
        Me.txtPersonName.TabStop = False
        '
        'lblPersonName
        '
        Me.lblPersonName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPersonName.Location = New System.Drawing.Point(514, 76)
        Me.lblPersonName.Name = "lblPersonName"
        Me.lblPersonName.Size = New System.Drawing.Size(79, 23)
        Me.lblPersonName.TabIndex = 28
        Me.lblPersonName.Text = "تحویل گیرنده"
        '
        'txtDocNo
        '
        Me.txtDocNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDocNo.Border.Class = "TextBoxBorder"
        Me.txtDocNo.FocusHighlightEnabled = True
        Me.txtDocNo.Location = New System.Drawing.Point(599, 76)
        Me.txtDocNo.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtDocNo.Name = "txtDocNo"
        Me.txtDocNo.Size = New System.Drawing.Size(94, 23)
        Me.txtDocNo.TabIndex = 6
        Me.txtDocNo.TabStop = False
        '
        'LabelX4
        '
        Me.LabelX4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX4.Location = New System.Drawing.Point(699, 76)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Size = New System.Drawing.Size(121, 23)
        Me.LabelX4.TabIndex = 26
        Me.LabelX4.Text = "شماره برگه"
        '
        'ucfTR_Coffer_ID_From
        '
        Me.ucfTR_Coffer_ID_From.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfTR_Coffer_ID_From.BackColor = System.Drawing.Color.Transparent
        Me.ucfTR_Coffer_ID_From.ButtonEnabled = True
        Me.ucfTR_Coffer_ID_From.ConnectionString = ""
        Me.ucfTR_Coffer_ID_From.FieldDesc = "RowName"
        Me.ucfTR_Coffer_ID_From.FieldDescCaption = "نام صندوق"
        Me.ucfTR_Coffer_ID_From.FieldId = "RowID"
        Me.ucfTR_Coffer_ID_From.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfTR_Coffer_ID_From.ID = -1
        Me.ucfTR_Coffer_ID_From.Location = New System.Drawing.Point(319, 30)
        Me.ucfTR_Coffer_ID_From.LostFocusAfterSelect = True
        Me.ucfTR_Coffer_ID_From.Name = "ucfTR_Coffer_ID_From"
        Me.ucfTR_Coffer_ID_From.OrderByField = "RowName"
        Me.ucfTR_Coffer_ID_From.OrderByMode = MelriRia.ucFKSelector2.OrderByClause.Asc
        Me.ucfTR_Coffer_ID_From.ReturnDesc = ""
        Me.ucfTR_Coffer_ID_From.ReturnId = -1
        Me.ucfTR_Coffer_ID_From.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfTR_Coffer_ID_From.Size = New System.Drawing.Size(374, 21)
        Me.ucfTR_Coffer_ID_From.TabIndex = 1
        Me.ucfTR_Coffer_ID_From.TableName = "TR_Coffer"
        Me.ucfTR_Coffer_ID_From.Visible = False
        Me.ucfTR_Coffer_ID_From.WhereClause = ""
        '
        'lblFrom
        '
        Me.lblFrom.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFrom.Location = New System.Drawing.Point(699, 30)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(121, 21)
        Me.lblFrom.TabIndex = 16
        Me.lblFrom.Text = "از"
        '
        'lblucFDate1
        '
        Me.lblucFDate1.Location = New System.Drawing.Point(101, 7)
        Me.lblucFDate1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.lblucFDate1.Name = "lblucFDate1"
        Me.lblucFDate1.Size = New System.Drawing.Size(73, 21)
        Me.lblucFDate1.TabIndex = 8
        Me.lblucFDate1.Text = "تاریخ دریافت"
        '
        'ucFDate
        '
        Me.ucFDate.BackColor = System.Drawing.Color.Transparent
        Me.ucFDate.ButtonEnabled = True
        Me.ucFDate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucFDate.Location = New System.Drawing.Point(3, 7)
        Me.ucFDate.LostFocusAfterSelect = False
        Me.ucFDate.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ucFDate.Name = "ucFDate"
        Me.ucFDate.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucFDate.Size = New System.Drawing.Size(92, 21)
        Me.ucFDate.TabIndex = 10
        Me.ucFDate.TabStop = False
        Me.ucFDate.Value = "    /  /"
        '
        'txtBabat
        '
        Me.txtBabat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBabat.Border.Class = "TextBoxBorder"
        Me.txtBabat.FocusHighlightEnabled = True
        Me.txtBabat.Location = New System.Drawing.Point(3, 102)
        Me.txtBabat.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtBabat.Name = "txtBabat"
        Me.txtBabat.Size = New System.Drawing.Size(690, 23)
        Me.txtBabat.TabIndex = 8
        '
        'LabelX9
        '
        Me.LabelX9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX9.Location = New System.Drawing.Point(699, 102)
        Me.LabelX9.Name = "LabelX9"
        Me.LabelX9.Size = New System.Drawing.Size(121, 23)
        Me.LabelX9.TabIndex = 20
        Me.LabelX9.Text = "بابت"
        '
        'btnExit
        '
        Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.btnExit.Image = My.Resources.Resources.arrow_left_blue
        Me.btnExit.Location = New System.Drawing.Point(3, 76)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(101, 23)
        Me.btnExit.TabIndex = 14
        Me.btnExit.Text = "خروج"
        Me.btnExit.Tooltip = "Esc"
        '
        'btnSaveHeader
        '
        Me.btnSaveHeader.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveHeader.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.btnSaveHeader.Image = My.Resources.Resources.disk_blue
        Me.btnSaveHeader.Location = New System.Drawing.Point(106, 76)
        Me.btnSaveHeader.Name = "btnSaveHeader"
        Me.btnSaveHeader.Size = New System.Drawing.Size(101, 23)
        Me.btnSaveHeader.TabIndex = 13
        Me.btnSaveHeader.Text = "ثبت برگه"
        '
        'txtRowDesc
        '
        Me.txtRowDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRowDesc.Border.Class = "TextBoxBorder"
        Me.txtRowDesc.FocusHighlightEnabled = True
        Me.txtRowDesc.Location = New System.Drawing.Point(3, 127)
        Me.txtRowDesc.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowDesc.Name = "txtRowDesc"
        Me.txtRowDesc.Size = New System.Drawing.Size(690, 23)
        Me.txtRowDesc.TabIndex = 9
        '
        'LabelX2
        '
        Me.LabelX2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX2.Location = New System.Drawing.Point(699, 127)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(121, 23)
        Me.LabelX2.TabIndex = 22
        Me.LabelX2.Text = "توضیحات"
        '
        'ucfGN_Person_ID_To
        '
        Me.ucfGN_Person_ID_To.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfGN_Person_ID_To.BackColor = System.Drawing.Color.Transparent
        Me.ucfGN_Person_ID_To.ButtonEnabled = True
        Me.ucfGN_Person_ID_To.ConnectionString = ""
        Me.ucfGN_Person_ID_To.FieldCode = "RowCode"
        Me.ucfGN_Person_ID_To.FieldCodeCaption = "کد شخص/شرکت"
        Me.ucfGN_Person_ID_To.FieldDesc = "RowName"
        Me.ucfGN_Person_ID_To.FieldDescCaption = "نام شخص/شرکت"
        Me.ucfGN_Person_ID_To.FieldId = "RowID"
        Me.ucfGN_Person_ID_To.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfGN_Person_ID_To.ID = -1
        Me.ucfGN_Person_ID_To.Location = New System.Drawing.Point(319, 53)
        Me.ucfGN_Person_ID_To.LostFocusAfterSelect = True
        Me.ucfGN_Person_ID_To.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ucfGN_Person_ID_To.Name = "ucfGN_Person_ID_To"
        Me.ucfGN_Person_ID_To.OrderByField = "RowCodeSort"
        Me.ucfGN_Person_ID_To.OrderByMode = MelriRia.ucFKSelector.OrderByClause.Asc
        Me.ucfGN_Person_ID_To.ReturnCode = ""
        Me.ucfGN_Person_ID_To.ReturnDesc = ""
        Me.ucfGN_Person_ID_To.ReturnId = -1
        Me.ucfGN_Person_ID_To.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfGN_Person_ID_To.Size = New System.Drawing.Size(374, 21)
        Me.ucfGN_Person_ID_To.TabIndex = 5
        Me.ucfGN_Person_ID_To.TableName = "GN_Person"
        Me.ucfGN_Person_ID_To.TextCode = Nothing
        Me.ucfGN_Person_ID_To.txtCodeEnabled = True
        Me.ucfGN_Person_ID_To.Visible = False
        Me.ucfGN_Person_ID_To.WhereClause = ""
        '
        'PanelDetail
        '
        Me.PanelDetail.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelDetail.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelDetail.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelDetail.Controls.Add(Me.LabelX3)
        Me.PanelDetail.Controls.Add(Me.cboTR_Fix_RecPayDType)
        Me.PanelDetail.Controls.Add(Me.LabelX1)
        Me.PanelDetail.Controls.Add(Me.btnAdd)
        Me.PanelDetail.Controls.Add(Me.btnView)
        Me.PanelDetail.Controls.Add(Me.btnDelete)
        Me.PanelDetail.Controls.Add(Me.btnEdit)
        Me.PanelDetail.Controls.Add(Me.GridEX1)
        Me.PanelDetail.Location = New System.Drawing.Point(3, 152)
        Me.PanelDetail.Name = "PanelDetail"
        Me.PanelDetail.Size = New System.Drawing.Size(828, 212)
        Me.PanelDetail.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelDetail.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelDetail.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelDetail.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelDetail.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelDetail.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelDetail.Style.GradientAngle = 90
        Me.PanelDetail.TabIndex = 15
        '
        'LabelX3
        '
        Me.LabelX3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX3.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX3.Location = New System.Drawing.Point(41, 108)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(266, 57)
        Me.LabelX3.TabIndex = 33
        Me.LabelX3.Text = "نکته طراحی فرم : " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "در زیر پنل جزئیات تعدادی کنترل وجود دارد " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "که د" & _
            "ر ران تایم تنظیم موقعیت و سایز می شوند"
        Me.LabelX3.Visible = False
        '
        'cboTR_Fix_RecPayDType
        '
        Me.cboTR_Fix_RecPayDType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboTR_Fix_RecPayDType.DisplayMember = "Text"
        Me.cboTR_Fix_RecPayDType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboTR_Fix_RecPayDType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTR_Fix_RecPayDType.ItemHeight = 17
        Me.cboTR_Fix_RecPayDType.Location = New System.Drawing.Point(483, 12)
        Me.cboTR_Fix_RecPayDType.Name = "cboTR_Fix_RecPayDType"
        Me.cboTR_Fix_RecPayDType.Size = New System.Drawing.Size(207, 23)
        Me.cboTR_Fix_RecPayDType.TabIndex = 16
        '
        'LabelX1
        '
        Me.LabelX1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX1.Location = New System.Drawing.Point(696, 12)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(121, 23)
        Me.LabelX1.TabIndex = 23
        Me.LabelX1.Text = "نوع آیتم جهت افزودن"
        '
        'btnAdd
        '
        Me.btnAdd.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdd.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.btnAdd.Image = My.Resources.Resources.Add_24
        Me.btnAdd.Location = New System.Drawing.Point(446, 3)
        Me.btnAdd.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(31, 32)
        Me.btnAdd.TabIndex = 17
        Me.btnAdd.TabStop = False
        Me.btnAdd.Tooltip = "افزودن"
        '
        'btnView
        '
        Me.btnView.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnView.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnView.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.btnView.Image = My.Resources.Resources.view_24
        Me.btnView.Location = New System.Drawing.Point(381, 3)
        Me.btnView.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnView.Name = "btnView"
        Me.btnView.Size = New System.Drawing.Size(31, 32)
        Me.btnView.TabIndex = 19
        Me.btnView.TabStop = False
        Me.btnView.Tooltip = "مشاهده"
        '
        'btnDelete
        '
        Me.btnDelete.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.btnDelete.Image = My.Resources.Resources.Delete_24
        Me.btnDelete.Location = New System.Drawing.Point(349, 3)
        Me.btnDelete.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(31, 32)
        Me.btnDelete.TabIndex = 20
        Me.btnDelete.TabStop = False
        Me.btnDelete.Tooltip = "حذف"
        '
        'btnEdit
        '
        Me.btnEdit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEdit.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.btnEdit.Image = My.Resources.Resources.Edit_24
        Me.btnEdit.Location = New System.Drawing.Point(413, 3)
        Me.btnEdit.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(31, 32)
        Me.btnEdit.TabIndex = 18
        Me.btnEdit.TabStop = False
        Me.btnEdit.Tooltip = "ویرایش"
        '
        'GridEX1
        '
        Me.GridEX1.AllowColumnDrag = False
        Me.GridEX1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridEX1.BuiltInTextsData = resources.GetString("GridEX1.BuiltInTextsData")
        Me.GridEX1.CellToolTip = Janus.Windows.GridEX.CellToolTip.Control
        GridEX1_DesignTimeLayout.LayoutString = resources.GetString("GridEX1_DesignTimeLayout.LayoutString")
        Me.GridEX1.DesignTimeLayout = GridEX1_DesignTimeLayout
        Me.GridEX1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.GridEX1.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Solid
        Me.GridEX1.GroupByBoxVisible = False
        Me.GridEX1.GroupMode = Janus.Windows.GridEX.GroupMode.Collapsed
        Me.GridEX1.GroupRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[True]
        Me.GridEX1.GroupTotals = Janus.Windows.GridEX.GroupTotals.Always
        Me.GridEX1.HideSelection = Janus.Windows.GridEX.HideSelection.HighlightInactive
        Me.GridEX1.Location = New System.Drawing.Point(3, 37)
        Me.GridEX1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GridEX1.Name = "GridEX1"
        Me.GridEX1.RecordNavigator = True
        Me.GridEX1.RowHeaderContent = Janus.Windows.GridEX.RowHeaderContent.RowPosition
        Me.GridEX1.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX1.Size = New System.Drawing.Size(822, 172)
        Me.GridEX1.TabIndex = 22
        Me.GridEX1.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.ControlNavigation
        Me.GridEX1.TotalRow = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX1.TotalRowFormatStyle.BackColor = System.Drawing.SystemColors.Info
        Me.GridEX1.TotalRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[True]
        Me.GridEX1.TotalRowPosition = Janus.Windows.GridEX.TotalRowPosition.BottomFixed
        Me.GridEX1.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'ucfTR_BankAccount_ID_From
        '
        Me.ucfTR_BankAccount_ID_From.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfTR_BankAccount_ID_From.BackColor = System.Drawing.Color.Transparent
        Me.ucfTR_BankAccount_ID_From.ButtonEnabled = True
        Me.ucfTR_BankAccount_ID_From.ConnectionString = ""
        Me.ucfTR_BankAccount_ID_From.FieldCode = "RowCode"
        Me.ucfTR_BankAccount_ID_From.FieldCodeCaption = "شماره حساب"
        Me.ucfTR_BankAccount_ID_From.FieldDesc = "RowName"
        Me.ucfTR_BankAccount_ID_From.FieldDescCaption = "نام حساب"
        Me.ucfTR_BankAccount_ID_From.FieldId = "RowID"
        Me.ucfTR_BankAccount_ID_From.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfTR_BankAccount_ID_From.ID = -1
        Me.ucfTR_BankAccount_ID_From.Location = New System.Drawing.Point(6, 157)
        Me.ucfTR_BankAccount_ID_From.LostFocusAfterSelect = True
        Me.ucfTR_BankAccount_ID_From.Name = "ucfTR_BankAccount_ID_From"
        Me.ucfTR_BankAccount_ID_From.OrderByField = "RowID"
        Me.ucfTR_BankAccount_ID_From.OrderByMode = MelriRia.ucFKSelector.OrderByClause.Asc
        Me.ucfTR_BankAccount_ID_From.ReturnCode = ""
        Me.ucfTR_BankAccount_ID_From.ReturnDesc = ""
        Me.ucfTR_BankAccount_ID_From.ReturnId = -1
        Me.ucfTR_BankAccount_ID_From.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfTR_BankAccount_ID_From.Size = New System.Drawing.Size(374, 21)
        Me.ucfTR_BankAccount_ID_From.TabIndex = 2
        Me.ucfTR_BankAccount_ID_From.TableName = "TR_BankAccount"
        Me.ucfTR_BankAccount_ID_From.TextCode = Nothing
        Me.ucfTR_BankAccount_ID_From.txtCodeEnabled = True
        Me.ucfTR_BankAccount_ID_From.Visible = False
        Me.ucfTR_BankAccount_ID_From.WhereClause = ""
        '
        'ucfTR_Coffer_ID_To
        '
        Me.ucfTR_Coffer_ID_To.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfTR_Coffer_ID_To.BackColor = System.Drawing.Color.Transparent
        Me.ucfTR_Coffer_ID_To.ButtonEnabled = True
        Me.ucfTR_Coffer_ID_To.ConnectionString = ""
        Me.ucfTR_Coffer_ID_To.FieldDesc = "RowName"
        Me.ucfTR_Coffer_ID_To.FieldDescCaption = "نام صندوق"
        Me.ucfTR_Coffer_ID_To.FieldId = "RowID"
        Me.ucfTR_Coffer_ID_To.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfTR_Coffer_ID_To.ID = -1
        Me.ucfTR_Coffer_ID_To.Location = New System.Drawing.Point(6, 180)
        Me.ucfTR_Coffer_ID_To.LostFocusAfterSelect = True
        Me.ucfTR_Coffer_ID_To.Name = "ucfTR_Coffer_ID_To"
        Me.ucfTR_Coffer_ID_To.OrderByField = "RowName"
        Me.ucfTR_Coffer_ID_To.OrderByMode = MelriRia.ucFKSelector2.OrderByClause.Asc
        Me.ucfTR_Coffer_ID_To.ReturnDesc = ""
        Me.ucfTR_Coffer_ID_To.ReturnId = -1
        Me.ucfTR_Coffer_ID_To.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfTR_Coffer_ID_To.Size = New System.Drawing.Size(374, 21)
        Me.ucfTR_Coffer_ID_To.TabIndex = 3
        Me.ucfTR_Coffer_ID_To.TableName = "TR_Coffer"
        Me.ucfTR_Coffer_ID_To.Visible = False
        Me.ucfTR_Coffer_ID_To.WhereClause = ""
        '
        'ucfTR_BankAccount_ID_To
        '
        Me.ucfTR_BankAccount_ID_To.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfTR_BankAccount_ID_To.BackColor = System.Drawing.Color.Transparent
        Me.ucfTR_BankAccount_ID_To.ButtonEnabled = True
        Me.ucfTR_BankAccount_ID_To.ConnectionString = ""
        Me.ucfTR_BankAccount_ID_To.FieldCode = "RowCode"
        Me.ucfTR_BankAccount_ID_To.FieldCodeCaption = "شماره حساب"
        Me.ucfTR_BankAccount_ID_To.FieldDesc = "RowName"
        Me.ucfTR_BankAccount_ID_To.FieldDescCaption = "نام حساب"
        Me.ucfTR_BankAccount_ID_To.FieldId = "RowID"
        Me.ucfTR_BankAccount_ID_To.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfTR_BankAccount_ID_To.ID = -1
        Me.ucfTR_BankAccount_ID_To.Location = New System.Drawing.Point(6, 203)
        Me.ucfTR_BankAccount_ID_To.LostFocusAfterSelect = True
        Me.ucfTR_BankAccount_ID_To.Name = "ucfTR_BankAccount_ID_To"
        Me.ucfTR_BankAccount_ID_To.OrderByField = "RowID"
        Me.ucfTR_BankAccount_ID_To.OrderByMode = MelriRia.ucFKSelector.OrderByClause.Asc
        Me.ucfTR_BankAccount_ID_To.ReturnCode = ""
        Me.ucfTR_BankAccount_ID_To.ReturnDesc = ""
        Me.ucfTR_BankAccount_ID_To.ReturnId = -1
        Me.ucfTR_BankAccount_ID_To.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfTR_BankAccount_ID_To.Size = New System.Drawing.Size(374, 21)
        Me.ucfTR_BankAccount_ID_To.TabIndex = 4
        Me.ucfTR_BankAccount_ID_To.TableName = "TR_BankAccount"
        Me.ucfTR_BankAccount_ID_To.TextCode = Nothing
        Me.ucfTR_BankAccount_ID_To.txtCodeEnabled = True
        Me.ucfTR_BankAccount_ID_To.Visible = False
        Me.ucfTR_BankAccount_ID_To.WhereClause = ""
        '
        'AC_ucAutoDoc1
        '
        Me.AC_ucAutoDoc1.AC_Fix_AutoDoc_ID = ERP_Common.Enums.AC_Fix_AutoDoc.AllFixAutoDoc
        Me.AC_ucAutoDoc1.AllowEditAC_AccountFloat_ID = False
        Me.AC_ucAutoDoc1.AllowEditAC_AccountTree_ID = False
        Me.AC_ucAutoDoc1.AllowEditAC_ExpenseCenter_ID = False
        Me.AC_ucAutoDoc1.AllowEditAC_Project_ID = False
        Me.AC_ucAutoDoc1.AllowEditBedTot = False
        Me.AC_ucAutoDoc1.AllowEditBesTot = False
        Me.AC_ucAutoDoc1.AllowEditInGrid = False
        Me.AC_ucAutoDoc1.AllowEditRowDesc = False
        Me.AC_ucAutoDoc1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AC_ucAutoDoc1.AutoDocID = -1
        Me.AC_ucAutoDoc1.btnPreferAccountTreesBySystem_Visible = True
        Me.AC_ucAutoDoc1.btnReCreateAutoDoc_Visible = False
        Me.AC_ucAutoDoc1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.AC_ucAutoDoc1.Location = New System.Drawing.Point(3, 365)
        Me.AC_ucAutoDoc1.Name = "AC_ucAutoDoc1"
        Me.AC_ucAutoDoc1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.AC_ucAutoDoc1.Size = New System.Drawing.Size(828, 192)
        Me.AC_ucAutoDoc1.TabIndex = 23
        Me.AC_ucAutoDoc1.TabStop = False
        '
        'TR_FrmNewRecPayH
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(834, 561)
        Me.Controls.Add(Me.PanelBackground)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "TR_FrmNewRecPayH"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "دریافت/پرداخت - اعلامیه پرداخت/رسید دریافت"
        Me.PanelBackground.ResumeLayout(False)
        Me.PanelDetail.ResumeLayout(False)
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
