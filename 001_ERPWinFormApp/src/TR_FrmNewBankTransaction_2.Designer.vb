<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TR_FrmNewBankTransaction_2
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TR_FrmNewBankTransaction_2))
        Me.PanelBackground = New DevComponents.DotNetBar.PanelEx()
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX()
        Me.ucFDate2 = New MelriRia.ucFarsiDate()
        Me.txtFishNo = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.lblTR_RecPayH_Desc = New DevComponents.DotNetBar.LabelX()
        Me.txtDocNo = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX()
        Me.AC_ucAutoDoc1 = New AC_ucAutoDoc()
        Me.ucfTR_BankTransactionType = New MelriRia.ucFKSelector2()
        Me.lblucfTR_BankTransactionType = New DevComponents.DotNetBar.LabelX()
        Me.lblucfGN_Person = New DevComponents.DotNetBar.LabelX()
        Me.ucfTR_BankAccount = New MelriRia.ucFKSelector()
        Me.lblucFDate1 = New DevComponents.DotNetBar.LabelX()
        Me.ucFDate = New MelriRia.ucFarsiDate()
        Me.txtBabat = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX9 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX8 = New DevComponents.DotNetBar.LabelX()
        Me.ucTot = New MelriRia.ucMoney()
        Me.btnSaveAndClose = New DevComponents.DotNetBar.ButtonX()
        Me.btnExit = New DevComponents.DotNetBar.ButtonX()
        Me.btnSaveAndNew = New DevComponents.DotNetBar.ButtonX()
        Me.txtRowDesc = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX()
        Me.PanelBackground.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelBackground
        '
        Me.PanelBackground.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackground.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackground.Controls.Add(Me.LabelX3)
        Me.PanelBackground.Controls.Add(Me.ucFDate2)
        Me.PanelBackground.Controls.Add(Me.txtFishNo)
        Me.PanelBackground.Controls.Add(Me.LabelX1)
        Me.PanelBackground.Controls.Add(Me.lblTR_RecPayH_Desc)
        Me.PanelBackground.Controls.Add(Me.txtDocNo)
        Me.PanelBackground.Controls.Add(Me.LabelX4)
        Me.PanelBackground.Controls.Add(Me.AC_ucAutoDoc1)
        Me.PanelBackground.Controls.Add(Me.ucfTR_BankTransactionType)
        Me.PanelBackground.Controls.Add(Me.lblucfTR_BankTransactionType)
        Me.PanelBackground.Controls.Add(Me.lblucfGN_Person)
        Me.PanelBackground.Controls.Add(Me.ucfTR_BankAccount)
        Me.PanelBackground.Controls.Add(Me.lblucFDate1)
        Me.PanelBackground.Controls.Add(Me.ucFDate)
        Me.PanelBackground.Controls.Add(Me.txtBabat)
        Me.PanelBackground.Controls.Add(Me.LabelX9)
        Me.PanelBackground.Controls.Add(Me.LabelX8)
        Me.PanelBackground.Controls.Add(Me.ucTot)
        Me.PanelBackground.Controls.Add(Me.btnSaveAndClose)
        Me.PanelBackground.Controls.Add(Me.btnExit)
        Me.PanelBackground.Controls.Add(Me.btnSaveAndNew)
        Me.PanelBackground.Controls.Add(Me.txtRowDesc)
        Me.PanelBackground.Controls.Add(Me.LabelX2)
        Me.PanelBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackground.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackground.Name = "PanelBackground"
        Me.PanelBackground.Size = New System.Drawing.Size(702, 444)
        Me.PanelBackground.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelBackground.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelBackground.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelBackground.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelBackground.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelBackground.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelBackground.Style.GradientAngle = 90
        Me.PanelBackground.TabIndex = 0
        '
        'LabelX3
        '
        Me.LabelX3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX3.Location = New System.Drawing.Point(567, 127)
        Me.LabelX3.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(121, 21)
        Me.LabelX3.TabIndex = 42
        Me.LabelX3.Text = "تاریخ سند بانکی"
        '
        'ucFDate2
        '
        Me.ucFDate2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucFDate2.BackColor = System.Drawing.Color.Transparent
        Me.ucFDate2.ButtonEnabled = True
        Me.ucFDate2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucFDate2.Location = New System.Drawing.Point(469, 127)
        Me.ucFDate2.LostFocusAfterSelect = True
        Me.ucFDate2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ucFDate2.Name = "ucFDate2"
        Me.ucFDate2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucFDate2.Size = New System.Drawing.Size(92, 21)
        Me.ucFDate2.TabIndex = 5
        Me.ucFDate2.Value = "    /  /"
        '
        'txtFishNo
        '
        Me.txtFishNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFishNo.Border.Class = "TextBoxBorder"
        Me.txtFishNo.FocusHighlightEnabled = True
        Me.txtFishNo.Location = New System.Drawing.Point(404, 101)
        Me.txtFishNo.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtFishNo.Name = "txtFishNo"
        Me.txtFishNo.Size = New System.Drawing.Size(157, 23)
        Me.txtFishNo.TabIndex = 4
        '
        'LabelX1
        '
        Me.LabelX1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX1.Location = New System.Drawing.Point(567, 101)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(121, 23)
        Me.LabelX1.TabIndex = 40
        Me.LabelX1.Text = "شماره سند بانکی"
        '
        'lblTR_RecPayH_Desc
        '
        Me.lblTR_RecPayH_Desc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTR_RecPayH_Desc.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblTR_RecPayH_Desc.ForeColor = System.Drawing.Color.Maroon
        Me.lblTR_RecPayH_Desc.Location = New System.Drawing.Point(3, 206)
        Me.lblTR_RecPayH_Desc.Name = "lblTR_RecPayH_Desc"
        Me.lblTR_RecPayH_Desc.Size = New System.Drawing.Size(245, 23)
        Me.lblTR_RecPayH_Desc.TabIndex = 38
        Me.lblTR_RecPayH_Desc.Text = "اطلاعات برگه دریافت/پرداخت"
        '
        'txtDocNo
        '
        Me.txtDocNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDocNo.Border.Class = "TextBoxBorder"
        Me.txtDocNo.FocusHighlightEnabled = True
        Me.txtDocNo.Location = New System.Drawing.Point(404, 53)
        Me.txtDocNo.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtDocNo.Name = "txtDocNo"
        Me.txtDocNo.Size = New System.Drawing.Size(157, 23)
        Me.txtDocNo.TabIndex = 2
        Me.txtDocNo.TabStop = False
        '
        'LabelX4
        '
        Me.LabelX4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX4.Location = New System.Drawing.Point(567, 53)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Size = New System.Drawing.Size(121, 23)
        Me.LabelX4.TabIndex = 26
        Me.LabelX4.Text = "شماره برگه *"
        '
        'AC_ucAutoDoc1
        '
        Me.AC_ucAutoDoc1.AC_Fix_AutoDoc_ID = CType(0, Global.ERP_Common.Enums.AC_Fix_AutoDoc)
        Me.AC_ucAutoDoc1.AllowEditAC_AccountFloat_ID = False
        Me.AC_ucAutoDoc1.AllowEditAC_AccountTree_ID = False
        Me.AC_ucAutoDoc1.AllowEditAC_ExpenseCenter_ID = False
        Me.AC_ucAutoDoc1.AllowEditAC_Project_ID = False
        Me.AC_ucAutoDoc1.AllowEditBedTot = False
        Me.AC_ucAutoDoc1.AllowEditBesTot = False
        Me.AC_ucAutoDoc1.AllowEditInGrid = False
        Me.AC_ucAutoDoc1.AllowEditRowDesc = False
        Me.AC_ucAutoDoc1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AC_ucAutoDoc1.AutoDocID = -1
        Me.AC_ucAutoDoc1.btnPreferAccountTreesBySystem_Visible = True
        Me.AC_ucAutoDoc1.btnReCreateAutoDoc_Visible = False
        Me.AC_ucAutoDoc1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.AC_ucAutoDoc1.Location = New System.Drawing.Point(3, 235)
        Me.AC_ucAutoDoc1.Name = "AC_ucAutoDoc1"
        Me.AC_ucAutoDoc1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.AC_ucAutoDoc1.Size = New System.Drawing.Size(696, 204)
        Me.AC_ucAutoDoc1.TabIndex = 12
        Me.AC_ucAutoDoc1.TabStop = False
        '
        'ucfTR_BankTransactionType
        '
        Me.ucfTR_BankTransactionType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfTR_BankTransactionType.BackColor = System.Drawing.Color.Transparent
        Me.ucfTR_BankTransactionType.ButtonEnabled = True
        Me.ucfTR_BankTransactionType.ConnectionString = ""
        Me.ucfTR_BankTransactionType.FieldDesc = "RowName"
        Me.ucfTR_BankTransactionType.FieldDescCaption = "نوع"
        Me.ucfTR_BankTransactionType.FieldId = "RowID"
        Me.ucfTR_BankTransactionType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfTR_BankTransactionType.ID = -1.0R
        Me.ucfTR_BankTransactionType.Location = New System.Drawing.Point(187, 7)
        Me.ucfTR_BankTransactionType.LostFocusAfterSelect = True
        Me.ucfTR_BankTransactionType.Name = "ucfTR_BankTransactionType"
        Me.ucfTR_BankTransactionType.OrderByField = "RowName"
        Me.ucfTR_BankTransactionType.OrderByMode = MelriRia.ucFKSelector2.OrderByClause.Asc
        Me.ucfTR_BankTransactionType.ReturnDesc = ""
        Me.ucfTR_BankTransactionType.ReturnId = -1.0R
        Me.ucfTR_BankTransactionType.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfTR_BankTransactionType.Size = New System.Drawing.Size(374, 21)
        Me.ucfTR_BankTransactionType.TabIndex = 0
        Me.ucfTR_BankTransactionType.TableName = "TR_BankTransactionType"
        Me.ucfTR_BankTransactionType.WhereClause = ""
        '
        'lblucfTR_BankTransactionType
        '
        Me.lblucfTR_BankTransactionType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblucfTR_BankTransactionType.Location = New System.Drawing.Point(567, 7)
        Me.lblucfTR_BankTransactionType.Name = "lblucfTR_BankTransactionType"
        Me.lblucfTR_BankTransactionType.Size = New System.Drawing.Size(121, 21)
        Me.lblucfTR_BankTransactionType.TabIndex = 16
        Me.lblucfTR_BankTransactionType.Text = "نوع واریز/برداشت *"
        '
        'lblucfGN_Person
        '
        Me.lblucfGN_Person.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblucfGN_Person.Location = New System.Drawing.Point(567, 30)
        Me.lblucfGN_Person.Name = "lblucfGN_Person"
        Me.lblucfGN_Person.Size = New System.Drawing.Size(121, 21)
        Me.lblucfGN_Person.TabIndex = 12
        Me.lblucfGN_Person.Text = "حساب بانکی *"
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
        Me.ucfTR_BankAccount.Location = New System.Drawing.Point(187, 30)
        Me.ucfTR_BankAccount.LostFocusAfterSelect = True
        Me.ucfTR_BankAccount.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ucfTR_BankAccount.Name = "ucfTR_BankAccount"
        Me.ucfTR_BankAccount.OrderByField = "RowID"
        Me.ucfTR_BankAccount.OrderByMode = MelriRia.ucFKSelector.OrderByClause.Asc
        Me.ucfTR_BankAccount.ReturnCode = ""
        Me.ucfTR_BankAccount.ReturnDesc = ""
        Me.ucfTR_BankAccount.ReturnId = -1.0R
        Me.ucfTR_BankAccount.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfTR_BankAccount.Size = New System.Drawing.Size(374, 21)
        Me.ucfTR_BankAccount.TabIndex = 1
        Me.ucfTR_BankAccount.TableName = "TR_BankAccount"
        Me.ucfTR_BankAccount.TextCode = Nothing
        Me.ucfTR_BankAccount.txtCodeEnabled = True
        Me.ucfTR_BankAccount.WhereClause = ""
        '
        'lblucFDate1
        '
        Me.lblucFDate1.Location = New System.Drawing.Point(108, 7)
        Me.lblucFDate1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.lblucFDate1.Name = "lblucFDate1"
        Me.lblucFDate1.Size = New System.Drawing.Size(73, 21)
        Me.lblucFDate1.TabIndex = 8
        Me.lblucFDate1.Text = "تاریخ ثبت *"
        '
        'ucFDate
        '
        Me.ucFDate.BackColor = System.Drawing.Color.Transparent
        Me.ucFDate.ButtonEnabled = True
        Me.ucFDate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucFDate.Location = New System.Drawing.Point(10, 7)
        Me.ucFDate.LostFocusAfterSelect = True
        Me.ucFDate.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ucFDate.Name = "ucFDate"
        Me.ucFDate.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucFDate.Size = New System.Drawing.Size(92, 21)
        Me.ucFDate.TabIndex = 8
        Me.ucFDate.TabStop = False
        Me.ucFDate.Value = "    /  /"
        '
        'txtBabat
        '
        Me.txtBabat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBabat.Border.Class = "TextBoxBorder"
        Me.txtBabat.FocusHighlightEnabled = True
        Me.txtBabat.Location = New System.Drawing.Point(8, 151)
        Me.txtBabat.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtBabat.Name = "txtBabat"
        Me.txtBabat.Size = New System.Drawing.Size(553, 23)
        Me.txtBabat.TabIndex = 6
        '
        'LabelX9
        '
        Me.LabelX9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX9.Location = New System.Drawing.Point(567, 151)
        Me.LabelX9.Name = "LabelX9"
        Me.LabelX9.Size = New System.Drawing.Size(121, 23)
        Me.LabelX9.TabIndex = 20
        Me.LabelX9.Text = "بابت"
        '
        'LabelX8
        '
        Me.LabelX8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX8.Location = New System.Drawing.Point(567, 78)
        Me.LabelX8.Name = "LabelX8"
        Me.LabelX8.Size = New System.Drawing.Size(121, 21)
        Me.LabelX8.TabIndex = 6
        Me.LabelX8.Text = "مبلغ *"
        '
        'ucTot
        '
        Me.ucTot.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucTot.BackColor = System.Drawing.Color.Transparent
        Me.ucTot.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucTot.Location = New System.Drawing.Point(404, 78)
        Me.ucTot.LostFocusAfterSelect = True
        Me.ucTot.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ucTot.Name = "ucTot"
        Me.ucTot.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucTot.Size = New System.Drawing.Size(157, 21)
        Me.ucTot.TabIndex = 3
        Me.ucTot.txtMoneyBackColor = System.Drawing.SystemColors.Window
        Me.ucTot.txtMoneyReadOnly = False
        Me.ucTot.txtMoneyTabStop = True
        Me.ucTot.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'btnSaveAndClose
        '
        Me.btnSaveAndClose.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveAndClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveAndClose.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnSaveAndClose.Image = My.Resources.Resources.disk_blue
        Me.btnSaveAndClose.Location = New System.Drawing.Point(357, 206)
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
        Me.btnExit.Location = New System.Drawing.Point(254, 206)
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
        Me.btnSaveAndNew.Location = New System.Drawing.Point(460, 206)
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
        Me.txtRowDesc.Border.Class = "TextBoxBorder"
        Me.txtRowDesc.FocusHighlightEnabled = True
        Me.txtRowDesc.Location = New System.Drawing.Point(8, 176)
        Me.txtRowDesc.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowDesc.Name = "txtRowDesc"
        Me.txtRowDesc.Size = New System.Drawing.Size(553, 23)
        Me.txtRowDesc.TabIndex = 7
        '
        'LabelX2
        '
        Me.LabelX2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX2.Location = New System.Drawing.Point(567, 176)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(121, 23)
        Me.LabelX2.TabIndex = 22
        Me.LabelX2.Text = "توضیحات"
        '
        'TR_FrmNewBankTransaction_2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(702, 444)
        Me.Controls.Add(Me.PanelBackground)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "TR_FrmNewBankTransaction_2"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "واریز به و برداشت از حساب بانکی"
        Me.PanelBackground.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBackground As DevComponents.DotNetBar.PanelEx
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtRowDesc As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnSaveAndClose As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnExit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnSaveAndNew As DevComponents.DotNetBar.ButtonX
    Friend WithEvents txtBabat As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX9 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX8 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucTot As MelriRia.ucMoney
    Friend WithEvents lblucFDate1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucFDate As MelriRia.ucFarsiDate
    Friend WithEvents lblucfGN_Person As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucfTR_BankAccount As MelriRia.ucFKSelector
    Friend WithEvents lblucfTR_BankTransactionType As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucfTR_BankTransactionType As MelriRia.ucFKSelector2
    Friend WithEvents AC_ucAutoDoc1 As AC_ucAutoDoc
    Friend WithEvents txtDocNo As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblTR_RecPayH_Desc As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucFDate2 As MelriRia.ucFarsiDate
    Friend WithEvents txtFishNo As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
End Class
