<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TR_FrmNewCash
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TR_FrmNewCash))
        Me.PanelBackground = New DevComponents.DotNetBar.PanelEx
        Me.lblTR_RecPayH_Desc = New DevComponents.DotNetBar.LabelX
        Me.txtDocNo = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX
        Me.AC_ucAutoDoc1 = New ERP_WinFormApp.AC_ucAutoDoc
        Me.ucfTR_Coffer = New MelriRia.ucFKSelector2
        Me.lblucfTR_Coffer = New DevComponents.DotNetBar.LabelX
        Me.lblucfGN_Person = New DevComponents.DotNetBar.LabelX
        Me.ucfGN_Person = New MelriRia.ucFKSelector
        Me.lblucFDate1 = New DevComponents.DotNetBar.LabelX
        Me.ucFDate = New MelriRia.ucFarsiDate
        Me.txtBabat = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX9 = New DevComponents.DotNetBar.LabelX
        Me.LabelX8 = New DevComponents.DotNetBar.LabelX
        Me.ucTot = New MelriRia.ucMoney
        Me.btnSaveAndClose = New DevComponents.DotNetBar.ButtonX
        Me.btnExit = New DevComponents.DotNetBar.ButtonX
        Me.btnSaveAndNew = New DevComponents.DotNetBar.ButtonX
        Me.txtRowDesc = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX
        Me.PanelBackground.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelBackground
        '
        Me.PanelBackground.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackground.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackground.Controls.Add(Me.lblTR_RecPayH_Desc)
        Me.PanelBackground.Controls.Add(Me.txtDocNo)
        Me.PanelBackground.Controls.Add(Me.LabelX4)
        Me.PanelBackground.Controls.Add(Me.AC_ucAutoDoc1)
        Me.PanelBackground.Controls.Add(Me.ucfTR_Coffer)
        Me.PanelBackground.Controls.Add(Me.lblucfTR_Coffer)
        Me.PanelBackground.Controls.Add(Me.lblucfGN_Person)
        Me.PanelBackground.Controls.Add(Me.ucfGN_Person)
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
        Me.PanelBackground.Size = New System.Drawing.Size(702, 390)
        Me.PanelBackground.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelBackground.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelBackground.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelBackground.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelBackground.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelBackground.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelBackground.Style.GradientAngle = 90
        Me.PanelBackground.TabIndex = 0
        '
        'lblTR_RecPayH_Desc
        '
        Me.lblTR_RecPayH_Desc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTR_RecPayH_Desc.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblTR_RecPayH_Desc.ForeColor = System.Drawing.Color.Maroon
        Me.lblTR_RecPayH_Desc.Location = New System.Drawing.Point(3, 156)
        Me.lblTR_RecPayH_Desc.Name = "lblTR_RecPayH_Desc"
        Me.lblTR_RecPayH_Desc.Size = New System.Drawing.Size(245, 23)
        Me.lblTR_RecPayH_Desc.TabIndex = 38
        Me.lblTR_RecPayH_Desc.Text = "اطلاعات برگه دریافت/پرداخت"
        '
        'txtDocNo
        '
        Me.txtDocNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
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
        Me.LabelX4.Size = New System.Drawing.Size(132, 23)
        Me.LabelX4.TabIndex = 26
        Me.LabelX4.Text = "شماره برگه *"
        '
        'AC_ucAutoDoc1
        '
        Me.AC_ucAutoDoc1.AC_Fix_AutoDoc_ID = ERP_Common.Enums.AC_Fix_AutoDoc.None_Invalid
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
        Me.AC_ucAutoDoc1.AutoDocID = CType(-1, Long)
        Me.AC_ucAutoDoc1.btnPreferAccountTreesBySystem_Visible = True
        Me.AC_ucAutoDoc1.btnReCreateAutoDoc_Visible = False
        Me.AC_ucAutoDoc1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.AC_ucAutoDoc1.Location = New System.Drawing.Point(3, 185)
        Me.AC_ucAutoDoc1.Name = "AC_ucAutoDoc1"
        Me.AC_ucAutoDoc1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.AC_ucAutoDoc1.Size = New System.Drawing.Size(696, 200)
        Me.AC_ucAutoDoc1.TabIndex = 10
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
        Me.ucfTR_Coffer.Location = New System.Drawing.Point(187, 7)
        Me.ucfTR_Coffer.LostFocusAfterSelect = True
        Me.ucfTR_Coffer.Name = "ucfTR_Coffer"
        Me.ucfTR_Coffer.OrderByField = "RowName"
        Me.ucfTR_Coffer.OrderByMode = MelriRia.ucFKSelector2.OrderByClause.Asc
        Me.ucfTR_Coffer.ReturnDesc = ""
        Me.ucfTR_Coffer.ReturnId = CType(-1, Double)
        Me.ucfTR_Coffer.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfTR_Coffer.Size = New System.Drawing.Size(374, 21)
        Me.ucfTR_Coffer.TabIndex = 0
        Me.ucfTR_Coffer.TableName = "TR_Coffer"
        Me.ucfTR_Coffer.WhereClause = ""
        '
        'lblucfTR_Coffer
        '
        Me.lblucfTR_Coffer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblucfTR_Coffer.Location = New System.Drawing.Point(567, 7)
        Me.lblucfTR_Coffer.Name = "lblucfTR_Coffer"
        Me.lblucfTR_Coffer.Size = New System.Drawing.Size(132, 21)
        Me.lblucfTR_Coffer.TabIndex = 16
        Me.lblucfTR_Coffer.Text = "محل دریافت (صندوق) *"
        '
        'lblucfGN_Person
        '
        Me.lblucfGN_Person.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblucfGN_Person.Location = New System.Drawing.Point(567, 30)
        Me.lblucfGN_Person.Name = "lblucfGN_Person"
        Me.lblucfGN_Person.Size = New System.Drawing.Size(132, 21)
        Me.lblucfGN_Person.TabIndex = 12
        Me.lblucfGN_Person.Text = "پرداخت کننده *"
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
        Me.ucfGN_Person.Location = New System.Drawing.Point(187, 30)
        Me.ucfGN_Person.LostFocusAfterSelect = True
        Me.ucfGN_Person.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ucfGN_Person.Name = "ucfGN_Person"
        Me.ucfGN_Person.OrderByField = "RowCodeSort"
        Me.ucfGN_Person.OrderByMode = MelriRia.ucFKSelector.OrderByClause.Asc
        Me.ucfGN_Person.ReturnCode = ""
        Me.ucfGN_Person.ReturnDesc = ""
        Me.ucfGN_Person.ReturnId = CType(-1, Double)
        Me.ucfGN_Person.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfGN_Person.Size = New System.Drawing.Size(374, 21)
        Me.ucfGN_Person.TabIndex = 1
        Me.ucfGN_Person.TableName = "GN_Person"
        Me.ucfGN_Person.TextCode = Nothing
        Me.ucfGN_Person.txtCodeEnabled = True
        Me.ucfGN_Person.WhereClause = ""
        '
        'lblucFDate1
        '
        Me.lblucFDate1.Location = New System.Drawing.Point(106, 7)
        Me.lblucFDate1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.lblucFDate1.Name = "lblucFDate1"
        Me.lblucFDate1.Size = New System.Drawing.Size(77, 21)
        Me.lblucFDate1.TabIndex = 8
        Me.lblucFDate1.Text = "تاریخ دریافت *"
        '
        'ucFDate
        '
        Me.ucFDate.BackColor = System.Drawing.Color.Transparent
        Me.ucFDate.ButtonEnabled = True
        Me.ucFDate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucFDate.Location = New System.Drawing.Point(10, 7)
        Me.ucFDate.LostFocusAfterSelect = False
        Me.ucFDate.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ucFDate.Name = "ucFDate"
        Me.ucFDate.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucFDate.Size = New System.Drawing.Size(92, 21)
        Me.ucFDate.TabIndex = 6
        Me.ucFDate.TabStop = False
        Me.ucFDate.Value = "    /  /"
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
        Me.txtBabat.Location = New System.Drawing.Point(8, 101)
        Me.txtBabat.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtBabat.Name = "txtBabat"
        Me.txtBabat.Size = New System.Drawing.Size(553, 23)
        Me.txtBabat.TabIndex = 4
        '
        'LabelX9
        '
        Me.LabelX9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX9.Location = New System.Drawing.Point(567, 101)
        Me.LabelX9.Name = "LabelX9"
        Me.LabelX9.Size = New System.Drawing.Size(132, 23)
        Me.LabelX9.TabIndex = 20
        Me.LabelX9.Text = "بابت"
        '
        'LabelX8
        '
        Me.LabelX8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX8.Location = New System.Drawing.Point(567, 78)
        Me.LabelX8.Name = "LabelX8"
        Me.LabelX8.Size = New System.Drawing.Size(132, 21)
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
        Me.btnSaveAndClose.Location = New System.Drawing.Point(357, 156)
        Me.btnSaveAndClose.Name = "btnSaveAndClose"
        Me.btnSaveAndClose.Size = New System.Drawing.Size(101, 23)
        Me.btnSaveAndClose.TabIndex = 8
        Me.btnSaveAndClose.Text = "ثبت و خروج"
        Me.btnSaveAndClose.Tooltip = "F3"
        '
        'btnExit
        '
        Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnExit.Image = My.Resources.Resources.arrow_left_blue
        Me.btnExit.Location = New System.Drawing.Point(254, 156)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(101, 23)
        Me.btnExit.TabIndex = 9
        Me.btnExit.Text = "خروج"
        Me.btnExit.Tooltip = "Esc"
        '
        'btnSaveAndNew
        '
        Me.btnSaveAndNew.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveAndNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveAndNew.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnSaveAndNew.Image = My.Resources.Resources.disk_blue
        Me.btnSaveAndNew.Location = New System.Drawing.Point(460, 156)
        Me.btnSaveAndNew.Name = "btnSaveAndNew"
        Me.btnSaveAndNew.Size = New System.Drawing.Size(101, 23)
        Me.btnSaveAndNew.TabIndex = 7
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
        Me.txtRowDesc.Location = New System.Drawing.Point(8, 126)
        Me.txtRowDesc.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowDesc.Name = "txtRowDesc"
        Me.txtRowDesc.Size = New System.Drawing.Size(553, 23)
        Me.txtRowDesc.TabIndex = 5
        '
        'LabelX2
        '
        Me.LabelX2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX2.Location = New System.Drawing.Point(567, 126)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(132, 23)
        Me.LabelX2.TabIndex = 22
        Me.LabelX2.Text = "توضیحات"
        '
        'TR_FrmNewCash
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(702, 390)
        Me.Controls.Add(Me.PanelBackground)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "TR_FrmNewCash"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "دریافت/پرداخت نقدی"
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
    Friend WithEvents ucfGN_Person As MelriRia.ucFKSelector
    Friend WithEvents lblucfTR_Coffer As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucfTR_Coffer As MelriRia.ucFKSelector2
    Friend WithEvents AC_ucAutoDoc1 As AC_ucAutoDoc
    Friend WithEvents txtDocNo As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblTR_RecPayH_Desc As DevComponents.DotNetBar.LabelX
End Class
