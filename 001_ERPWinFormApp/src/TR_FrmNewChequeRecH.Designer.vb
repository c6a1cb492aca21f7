<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TR_FrmNewChequeRecH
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TR_FrmNewChequeRecH))
        Me.PanelBackground = New DevComponents.DotNetBar.PanelEx()
        Me.lblucfTR_GuarantyTypeObverse = New DevComponents.DotNetBar.LabelX()
        Me.ucfTR_GuarantyTypeObverse = New MelriRia.ucFKSelector2()
        Me.ucfTR_GuarantyType = New MelriRia.ucFKSelector2()
        Me.lblucfTR_GuarantyType = New DevComponents.DotNetBar.LabelX()
        Me.LabelX6 = New DevComponents.DotNetBar.LabelX()
        Me.cboTR_Fix_ChequeType = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.txtSerial = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX()
        Me.txtBankAccountNo = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX()
        Me.txtShobeName = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX()
        Me.txtBankName = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.AC_ucAutoDoc1 = New AC_ucAutoDoc()
        Me.ucfTR_Coffer = New MelriRia.ucFKSelector2()
        Me.LabelX14 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX13 = New DevComponents.DotNetBar.LabelX()
        Me.ucfGN_Person = New MelriRia.ucFKSelector()
        Me.LabelX11 = New DevComponents.DotNetBar.LabelX()
        Me.ucFDate2 = New MelriRia.ucFarsiDate()
        Me.LabelX10 = New DevComponents.DotNetBar.LabelX()
        Me.ucFDate1 = New MelriRia.ucFarsiDate()
        Me.txtBabat = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX9 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX8 = New DevComponents.DotNetBar.LabelX()
        Me.ucTot = New MelriRia.ucMoney()
        Me.btnSaveAndClose = New DevComponents.DotNetBar.ButtonX()
        Me.btnExit = New DevComponents.DotNetBar.ButtonX()
        Me.btnSaveAndNew = New DevComponents.DotNetBar.ButtonX()
        Me.txtRowDesc = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.lblTR_RecPayH_Desc = New DevComponents.DotNetBar.LabelX()
        Me.PanelBackground.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelBackground
        '
        Me.PanelBackground.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackground.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackground.Controls.Add(Me.lblTR_RecPayH_Desc)
        Me.PanelBackground.Controls.Add(Me.lblucfTR_GuarantyTypeObverse)
        Me.PanelBackground.Controls.Add(Me.ucfTR_GuarantyTypeObverse)
        Me.PanelBackground.Controls.Add(Me.ucfTR_GuarantyType)
        Me.PanelBackground.Controls.Add(Me.lblucfTR_GuarantyType)
        Me.PanelBackground.Controls.Add(Me.LabelX6)
        Me.PanelBackground.Controls.Add(Me.cboTR_Fix_ChequeType)
        Me.PanelBackground.Controls.Add(Me.txtSerial)
        Me.PanelBackground.Controls.Add(Me.LabelX5)
        Me.PanelBackground.Controls.Add(Me.txtBankAccountNo)
        Me.PanelBackground.Controls.Add(Me.LabelX4)
        Me.PanelBackground.Controls.Add(Me.txtShobeName)
        Me.PanelBackground.Controls.Add(Me.LabelX3)
        Me.PanelBackground.Controls.Add(Me.txtBankName)
        Me.PanelBackground.Controls.Add(Me.AC_ucAutoDoc1)
        Me.PanelBackground.Controls.Add(Me.ucfTR_Coffer)
        Me.PanelBackground.Controls.Add(Me.LabelX14)
        Me.PanelBackground.Controls.Add(Me.LabelX13)
        Me.PanelBackground.Controls.Add(Me.ucfGN_Person)
        Me.PanelBackground.Controls.Add(Me.LabelX11)
        Me.PanelBackground.Controls.Add(Me.ucFDate2)
        Me.PanelBackground.Controls.Add(Me.LabelX10)
        Me.PanelBackground.Controls.Add(Me.ucFDate1)
        Me.PanelBackground.Controls.Add(Me.txtBabat)
        Me.PanelBackground.Controls.Add(Me.LabelX9)
        Me.PanelBackground.Controls.Add(Me.LabelX8)
        Me.PanelBackground.Controls.Add(Me.ucTot)
        Me.PanelBackground.Controls.Add(Me.btnSaveAndClose)
        Me.PanelBackground.Controls.Add(Me.btnExit)
        Me.PanelBackground.Controls.Add(Me.btnSaveAndNew)
        Me.PanelBackground.Controls.Add(Me.txtRowDesc)
        Me.PanelBackground.Controls.Add(Me.LabelX2)
        Me.PanelBackground.Controls.Add(Me.LabelX1)
        Me.PanelBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackground.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackground.Name = "PanelBackground"
        Me.PanelBackground.Size = New System.Drawing.Size(702, 556)
        Me.PanelBackground.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelBackground.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelBackground.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelBackground.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelBackground.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelBackground.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelBackground.Style.GradientAngle = 90
        Me.PanelBackground.TabIndex = 0
        '
        'lblucfTR_GuarantyTypeObverse
        '
        Me.lblucfTR_GuarantyTypeObverse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblucfTR_GuarantyTypeObverse.Location = New System.Drawing.Point(569, 55)
        Me.lblucfTR_GuarantyTypeObverse.Name = "lblucfTR_GuarantyTypeObverse"
        Me.lblucfTR_GuarantyTypeObverse.Size = New System.Drawing.Size(121, 21)
        Me.lblucfTR_GuarantyTypeObverse.TabIndex = 42
        Me.lblucfTR_GuarantyTypeObverse.Text = "نوع طرف تضمین"
        '
        'ucfTR_GuarantyTypeObverse
        '
        Me.ucfTR_GuarantyTypeObverse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfTR_GuarantyTypeObverse.BackColor = System.Drawing.Color.Transparent
        Me.ucfTR_GuarantyTypeObverse.ButtonEnabled = True
        Me.ucfTR_GuarantyTypeObverse.ConnectionString = ""
        Me.ucfTR_GuarantyTypeObverse.FieldDesc = "RowName"
        Me.ucfTR_GuarantyTypeObverse.FieldDescCaption = "نوع طرف تضمین"
        Me.ucfTR_GuarantyTypeObverse.FieldId = "RowID"
        Me.ucfTR_GuarantyTypeObverse.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfTR_GuarantyTypeObverse.ID = -1
        Me.ucfTR_GuarantyTypeObverse.Location = New System.Drawing.Point(189, 55)
        Me.ucfTR_GuarantyTypeObverse.LostFocusAfterSelect = True
        Me.ucfTR_GuarantyTypeObverse.Name = "ucfTR_GuarantyTypeObverse"
        Me.ucfTR_GuarantyTypeObverse.OrderByField = "RowName"
        Me.ucfTR_GuarantyTypeObverse.OrderByMode = MelriRia.ucFKSelector2.OrderByClause.Asc
        Me.ucfTR_GuarantyTypeObverse.ReturnDesc = ""
        Me.ucfTR_GuarantyTypeObverse.ReturnId = -1
        Me.ucfTR_GuarantyTypeObverse.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfTR_GuarantyTypeObverse.Size = New System.Drawing.Size(374, 21)
        Me.ucfTR_GuarantyTypeObverse.TabIndex = 2
        Me.ucfTR_GuarantyTypeObverse.TableName = "TR_GuarantyTypeObverse"
        Me.ucfTR_GuarantyTypeObverse.WhereClause = ""
        '
        'ucfTR_GuarantyType
        '
        Me.ucfTR_GuarantyType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfTR_GuarantyType.BackColor = System.Drawing.Color.Transparent
        Me.ucfTR_GuarantyType.ButtonEnabled = True
        Me.ucfTR_GuarantyType.ConnectionString = ""
        Me.ucfTR_GuarantyType.FieldDesc = "RowName"
        Me.ucfTR_GuarantyType.FieldDescCaption = "نوع تضمین"
        Me.ucfTR_GuarantyType.FieldId = "RowID"
        Me.ucfTR_GuarantyType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfTR_GuarantyType.ID = -1
        Me.ucfTR_GuarantyType.Location = New System.Drawing.Point(189, 32)
        Me.ucfTR_GuarantyType.LostFocusAfterSelect = True
        Me.ucfTR_GuarantyType.Name = "ucfTR_GuarantyType"
        Me.ucfTR_GuarantyType.OrderByField = "RowName"
        Me.ucfTR_GuarantyType.OrderByMode = MelriRia.ucFKSelector2.OrderByClause.Asc
        Me.ucfTR_GuarantyType.ReturnDesc = ""
        Me.ucfTR_GuarantyType.ReturnId = -1
        Me.ucfTR_GuarantyType.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfTR_GuarantyType.Size = New System.Drawing.Size(374, 21)
        Me.ucfTR_GuarantyType.TabIndex = 1
        Me.ucfTR_GuarantyType.TableName = "TR_GuarantyType"
        Me.ucfTR_GuarantyType.WhereClause = ""
        '
        'lblucfTR_GuarantyType
        '
        Me.lblucfTR_GuarantyType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblucfTR_GuarantyType.Location = New System.Drawing.Point(569, 32)
        Me.lblucfTR_GuarantyType.Name = "lblucfTR_GuarantyType"
        Me.lblucfTR_GuarantyType.Size = New System.Drawing.Size(121, 21)
        Me.lblucfTR_GuarantyType.TabIndex = 41
        Me.lblucfTR_GuarantyType.Text = "نوع تضمین"
        '
        'LabelX6
        '
        Me.LabelX6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX6.Location = New System.Drawing.Point(569, 7)
        Me.LabelX6.Name = "LabelX6"
        Me.LabelX6.Size = New System.Drawing.Size(121, 23)
        Me.LabelX6.TabIndex = 40
        Me.LabelX6.Text = "نوع چک"
        '
        'cboTR_Fix_ChequeType
        '
        Me.cboTR_Fix_ChequeType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboTR_Fix_ChequeType.DisplayMember = "Text"
        Me.cboTR_Fix_ChequeType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboTR_Fix_ChequeType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTR_Fix_ChequeType.ItemHeight = 17
        Me.cboTR_Fix_ChequeType.Location = New System.Drawing.Point(424, 7)
        Me.cboTR_Fix_ChequeType.Name = "cboTR_Fix_ChequeType"
        Me.cboTR_Fix_ChequeType.Size = New System.Drawing.Size(139, 23)
        Me.cboTR_Fix_ChequeType.TabIndex = 0
        Me.cboTR_Fix_ChequeType.TabStop = False
        '
        'txtSerial
        '
        Me.txtSerial.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtSerial.Border.Class = "TextBoxBorder"
        Me.txtSerial.FocusHighlightEnabled = True
        Me.txtSerial.Location = New System.Drawing.Point(406, 200)
        Me.txtSerial.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtSerial.Name = "txtSerial"
        Me.txtSerial.Size = New System.Drawing.Size(157, 23)
        Me.txtSerial.TabIndex = 8
        '
        'LabelX5
        '
        Me.LabelX5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX5.Location = New System.Drawing.Point(569, 200)
        Me.LabelX5.Name = "LabelX5"
        Me.LabelX5.Size = New System.Drawing.Size(121, 23)
        Me.LabelX5.TabIndex = 28
        Me.LabelX5.Text = "شماره چک"
        '
        'txtBankAccountNo
        '
        Me.txtBankAccountNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtBankAccountNo.Border.Class = "TextBoxBorder"
        Me.txtBankAccountNo.FocusHighlightEnabled = True
        Me.txtBankAccountNo.Location = New System.Drawing.Point(346, 175)
        Me.txtBankAccountNo.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtBankAccountNo.Name = "txtBankAccountNo"
        Me.txtBankAccountNo.Size = New System.Drawing.Size(217, 23)
        Me.txtBankAccountNo.TabIndex = 7
        '
        'LabelX4
        '
        Me.LabelX4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX4.Location = New System.Drawing.Point(569, 175)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Size = New System.Drawing.Size(121, 23)
        Me.LabelX4.TabIndex = 26
        Me.LabelX4.Text = "شماره حساب"
        '
        'txtShobeName
        '
        Me.txtShobeName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtShobeName.Border.Class = "TextBoxBorder"
        Me.txtShobeName.FocusHighlightEnabled = True
        Me.txtShobeName.Location = New System.Drawing.Point(346, 150)
        Me.txtShobeName.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtShobeName.Name = "txtShobeName"
        Me.txtShobeName.Size = New System.Drawing.Size(217, 23)
        Me.txtShobeName.TabIndex = 6
        '
        'LabelX3
        '
        Me.LabelX3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX3.Location = New System.Drawing.Point(569, 150)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(121, 23)
        Me.LabelX3.TabIndex = 24
        Me.LabelX3.Text = "نام شعبه"
        '
        'txtBankName
        '
        Me.txtBankName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtBankName.Border.Class = "TextBoxBorder"
        Me.txtBankName.FocusHighlightEnabled = True
        Me.txtBankName.Location = New System.Drawing.Point(346, 125)
        Me.txtBankName.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtBankName.Name = "txtBankName"
        Me.txtBankName.Size = New System.Drawing.Size(217, 23)
        Me.txtBankName.TabIndex = 5
        '
        'AC_ucAutoDoc1
        '
        Me.AC_ucAutoDoc1.AC_Fix_AutoDoc_ID = ERP_Common.Enums.AC_Fix_AutoDoc.None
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
        Me.AC_ucAutoDoc1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.AC_ucAutoDoc1.Location = New System.Drawing.Point(3, 332)
        Me.AC_ucAutoDoc1.Name = "AC_ucAutoDoc1"
        Me.AC_ucAutoDoc1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.AC_ucAutoDoc1.Size = New System.Drawing.Size(696, 219)
        Me.AC_ucAutoDoc1.TabIndex = 17
        Me.AC_ucAutoDoc1.TabStop = False
        '
        'ucfTR_Coffer
        '
        Me.ucfTR_Coffer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfTR_Coffer.BackColor = System.Drawing.Color.Transparent
        Me.ucfTR_Coffer.ButtonEnabled = True
        Me.ucfTR_Coffer.ConnectionString = ""
        Me.ucfTR_Coffer.FieldDesc = "RowName"
        Me.ucfTR_Coffer.FieldDescCaption = "نام"
        Me.ucfTR_Coffer.FieldId = "RowID"
        Me.ucfTR_Coffer.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfTR_Coffer.ID = -1
        Me.ucfTR_Coffer.Location = New System.Drawing.Point(189, 78)
        Me.ucfTR_Coffer.LostFocusAfterSelect = True
        Me.ucfTR_Coffer.Name = "ucfTR_Coffer"
        Me.ucfTR_Coffer.OrderByField = "RowName"
        Me.ucfTR_Coffer.OrderByMode = MelriRia.ucFKSelector2.OrderByClause.Asc
        Me.ucfTR_Coffer.ReturnDesc = ""
        Me.ucfTR_Coffer.ReturnId = -1
        Me.ucfTR_Coffer.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfTR_Coffer.Size = New System.Drawing.Size(374, 21)
        Me.ucfTR_Coffer.TabIndex = 3
        Me.ucfTR_Coffer.TableName = "TR_Coffer"
        Me.ucfTR_Coffer.WhereClause = ""
        '
        'LabelX14
        '
        Me.LabelX14.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX14.Location = New System.Drawing.Point(569, 78)
        Me.LabelX14.Name = "LabelX14"
        Me.LabelX14.Size = New System.Drawing.Size(121, 21)
        Me.LabelX14.TabIndex = 16
        Me.LabelX14.Text = "محل دریافت (صندوق)"
        '
        'LabelX13
        '
        Me.LabelX13.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX13.Location = New System.Drawing.Point(569, 101)
        Me.LabelX13.Name = "LabelX13"
        Me.LabelX13.Size = New System.Drawing.Size(121, 21)
        Me.LabelX13.TabIndex = 12
        Me.LabelX13.Text = "پرداخت کننده"
        '
        'ucfGN_Person
        '
        Me.ucfGN_Person.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfGN_Person.BackColor = System.Drawing.Color.Transparent
        Me.ucfGN_Person.ButtonEnabled = True
        Me.ucfGN_Person.ConnectionString = ""
        Me.ucfGN_Person.FieldCode = "RowCode"
        Me.ucfGN_Person.FieldCodeCaption = "کد شخص/شرکت"
        Me.ucfGN_Person.FieldDesc = "RowName"
        Me.ucfGN_Person.FieldDescCaption = "نام شخص/شرکت"
        Me.ucfGN_Person.FieldId = "RowID"
        Me.ucfGN_Person.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfGN_Person.ID = -1
        Me.ucfGN_Person.Location = New System.Drawing.Point(189, 101)
        Me.ucfGN_Person.LostFocusAfterSelect = True
        Me.ucfGN_Person.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ucfGN_Person.Name = "ucfGN_Person"
        Me.ucfGN_Person.OrderByField = "RowCodeSort"
        Me.ucfGN_Person.OrderByMode = MelriRia.ucFKSelector.OrderByClause.Asc
        Me.ucfGN_Person.ReturnCode = ""
        Me.ucfGN_Person.ReturnDesc = ""
        Me.ucfGN_Person.ReturnId = -1
        Me.ucfGN_Person.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfGN_Person.Size = New System.Drawing.Size(374, 21)
        Me.ucfGN_Person.TabIndex = 4
        Me.ucfGN_Person.TableName = "GN_Person"
        Me.ucfGN_Person.TextCode = Nothing
        Me.ucfGN_Person.txtCodeEnabled = True
        Me.ucfGN_Person.WhereClause = ""
        '
        'LabelX11
        '
        Me.LabelX11.Location = New System.Drawing.Point(108, 30)
        Me.LabelX11.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.LabelX11.Name = "LabelX11"
        Me.LabelX11.Size = New System.Drawing.Size(73, 21)
        Me.LabelX11.TabIndex = 10
        Me.LabelX11.Text = "سررسید"
        '
        'ucFDate2
        '
        Me.ucFDate2.BackColor = System.Drawing.Color.Transparent
        Me.ucFDate2.ButtonEnabled = True
        Me.ucFDate2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucFDate2.Location = New System.Drawing.Point(10, 30)
        Me.ucFDate2.LostFocusAfterSelect = True
        Me.ucFDate2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ucFDate2.Name = "ucFDate2"
        Me.ucFDate2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucFDate2.Size = New System.Drawing.Size(92, 21)
        Me.ucFDate2.TabIndex = 13
        Me.ucFDate2.Value = "    /  /"
        '
        'LabelX10
        '
        Me.LabelX10.Location = New System.Drawing.Point(108, 7)
        Me.LabelX10.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.LabelX10.Name = "LabelX10"
        Me.LabelX10.Size = New System.Drawing.Size(73, 21)
        Me.LabelX10.TabIndex = 8
        Me.LabelX10.Text = "تاریخ دریافت"
        '
        'ucFDate1
        '
        Me.ucFDate1.BackColor = System.Drawing.Color.Transparent
        Me.ucFDate1.ButtonEnabled = True
        Me.ucFDate1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucFDate1.Location = New System.Drawing.Point(10, 7)
        Me.ucFDate1.LostFocusAfterSelect = False
        Me.ucFDate1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ucFDate1.Name = "ucFDate1"
        Me.ucFDate1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucFDate1.Size = New System.Drawing.Size(92, 21)
        Me.ucFDate1.TabIndex = 12
        Me.ucFDate1.TabStop = False
        Me.ucFDate1.Value = "    /  /"
        '
        'txtBabat
        '
        Me.txtBabat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtBabat.Border.Class = "TextBoxBorder"
        Me.txtBabat.FocusHighlightEnabled = True
        Me.txtBabat.Location = New System.Drawing.Point(10, 248)
        Me.txtBabat.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtBabat.Name = "txtBabat"
        Me.txtBabat.Size = New System.Drawing.Size(553, 23)
        Me.txtBabat.TabIndex = 10
        '
        'LabelX9
        '
        Me.LabelX9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX9.Location = New System.Drawing.Point(569, 248)
        Me.LabelX9.Name = "LabelX9"
        Me.LabelX9.Size = New System.Drawing.Size(121, 23)
        Me.LabelX9.TabIndex = 20
        Me.LabelX9.Text = "بابت"
        '
        'LabelX8
        '
        Me.LabelX8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX8.Location = New System.Drawing.Point(569, 225)
        Me.LabelX8.Name = "LabelX8"
        Me.LabelX8.Size = New System.Drawing.Size(121, 21)
        Me.LabelX8.TabIndex = 6
        Me.LabelX8.Text = "مبلغ چک"
        '
        'ucTot
        '
        Me.ucTot.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucTot.BackColor = System.Drawing.Color.Transparent
        Me.ucTot.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucTot.Location = New System.Drawing.Point(406, 225)
        Me.ucTot.LostFocusAfterSelect = True
        Me.ucTot.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ucTot.Name = "ucTot"
        Me.ucTot.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucTot.Size = New System.Drawing.Size(157, 21)
        Me.ucTot.TabIndex = 9
        Me.ucTot.txtMoneyBackColor = System.Drawing.SystemColors.Window
        Me.ucTot.txtMoneyReadOnly = False
        Me.ucTot.txtMoneyTabStop = True
        Me.ucTot.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'btnSaveAndClose
        '
        Me.btnSaveAndClose.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveAndClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveAndClose.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnSaveAndClose.Image = My.Resources.Resources.disk_blue
        Me.btnSaveAndClose.Location = New System.Drawing.Point(359, 303)
        Me.btnSaveAndClose.Name = "btnSaveAndClose"
        Me.btnSaveAndClose.Size = New System.Drawing.Size(101, 23)
        Me.btnSaveAndClose.TabIndex = 15
        Me.btnSaveAndClose.Text = "ثبت و خروج"
        Me.btnSaveAndClose.Tooltip = "F3"
        '
        'btnExit
        '
        Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnExit.Image = My.Resources.Resources.arrow_left_blue
        Me.btnExit.Location = New System.Drawing.Point(256, 303)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(101, 23)
        Me.btnExit.TabIndex = 16
        Me.btnExit.Text = "خروج"
        Me.btnExit.Tooltip = "Esc"
        '
        'btnSaveAndNew
        '
        Me.btnSaveAndNew.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveAndNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveAndNew.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnSaveAndNew.Image = My.Resources.Resources.disk_blue
        Me.btnSaveAndNew.Location = New System.Drawing.Point(462, 303)
        Me.btnSaveAndNew.Name = "btnSaveAndNew"
        Me.btnSaveAndNew.Size = New System.Drawing.Size(101, 23)
        Me.btnSaveAndNew.TabIndex = 14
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
        Me.txtRowDesc.Location = New System.Drawing.Point(10, 273)
        Me.txtRowDesc.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowDesc.Name = "txtRowDesc"
        Me.txtRowDesc.Size = New System.Drawing.Size(553, 23)
        Me.txtRowDesc.TabIndex = 11
        '
        'LabelX2
        '
        Me.LabelX2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX2.Location = New System.Drawing.Point(569, 273)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(121, 23)
        Me.LabelX2.TabIndex = 22
        Me.LabelX2.Text = "توضیحات"
        '
        'LabelX1
        '
        Me.LabelX1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX1.Location = New System.Drawing.Point(569, 125)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(121, 23)
        Me.LabelX1.TabIndex = 0
        Me.LabelX1.Text = "نام بانک"
        '
        'lblTR_RecPayH_Desc
        '
        Me.lblTR_RecPayH_Desc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTR_RecPayH_Desc.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblTR_RecPayH_Desc.ForeColor = System.Drawing.Color.Maroon
        Me.lblTR_RecPayH_Desc.Location = New System.Drawing.Point(3, 303)
        Me.lblTR_RecPayH_Desc.Name = "lblTR_RecPayH_Desc"
        Me.lblTR_RecPayH_Desc.Size = New System.Drawing.Size(247, 23)
        Me.lblTR_RecPayH_Desc.TabIndex = 43
        Me.lblTR_RecPayH_Desc.Text = "اطلاعات برگه دریافت/پرداخت"
        '
        'TR_FrmNewChequeRecH
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(702, 556)
        Me.Controls.Add(Me.PanelBackground)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "TR_FrmNewChequeRecH"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "چک دریافتی"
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
    Friend WithEvents txtBabat As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX9 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX8 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucTot As MelriRia.ucMoney
    Friend WithEvents LabelX11 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucFDate2 As MelriRia.ucFarsiDate
    Friend WithEvents LabelX10 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucFDate1 As MelriRia.ucFarsiDate
    Friend WithEvents LabelX13 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucfGN_Person As MelriRia.ucFKSelector
    Friend WithEvents LabelX14 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucfTR_Coffer As MelriRia.ucFKSelector2
    Friend WithEvents AC_ucAutoDoc1 As AC_ucAutoDoc
    Friend WithEvents txtSerial As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX5 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtBankAccountNo As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtShobeName As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtBankName As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lblucfTR_GuarantyTypeObverse As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucfTR_GuarantyTypeObverse As MelriRia.ucFKSelector2
    Friend WithEvents ucfTR_GuarantyType As MelriRia.ucFKSelector2
    Friend WithEvents lblucfTR_GuarantyType As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX6 As DevComponents.DotNetBar.LabelX
    Friend WithEvents cboTR_Fix_ChequeType As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents lblTR_RecPayH_Desc As DevComponents.DotNetBar.LabelX

End Class
