<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BN_FrmNewAccountTransaction_Draft_Temp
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BN_FrmNewAccountTransaction_Draft_Temp))
        Me.PanelBackground = New DevComponents.DotNetBar.PanelEx
        Me.maskDraftFDate = New System.Windows.Forms.MaskedTextBox
        Me.LabelX9 = New DevComponents.DotNetBar.LabelX
        Me.LabelX10 = New DevComponents.DotNetBar.LabelX
        Me.LabelX7 = New DevComponents.DotNetBar.LabelX
        Me.LabelX8 = New DevComponents.DotNetBar.LabelX
        Me.txtDraftNo = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX
        Me.LabelX6 = New DevComponents.DotNetBar.LabelX
        Me.txtDraftPersonName = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX
        Me.txtDraftBranch = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX
        Me.lblLegalAccActivityPlace_Star = New DevComponents.DotNetBar.LabelX
        Me.lblLegalAccActivityPlace = New DevComponents.DotNetBar.LabelX
        Me.txtDraftBank = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX
        Me.ucfTR_BankAccount = New MelriRia.ucFKSelector2
        Me.btnExit = New DevComponents.DotNetBar.ButtonX
        Me.btnSaveHeader = New DevComponents.DotNetBar.ButtonX
        Me.PanelBackground.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelBackground
        '
        Me.PanelBackground.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackground.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackground.Controls.Add(Me.maskDraftFDate)
        Me.PanelBackground.Controls.Add(Me.LabelX9)
        Me.PanelBackground.Controls.Add(Me.LabelX10)
        Me.PanelBackground.Controls.Add(Me.LabelX7)
        Me.PanelBackground.Controls.Add(Me.LabelX8)
        Me.PanelBackground.Controls.Add(Me.txtDraftNo)
        Me.PanelBackground.Controls.Add(Me.LabelX5)
        Me.PanelBackground.Controls.Add(Me.LabelX6)
        Me.PanelBackground.Controls.Add(Me.txtDraftPersonName)
        Me.PanelBackground.Controls.Add(Me.LabelX3)
        Me.PanelBackground.Controls.Add(Me.LabelX4)
        Me.PanelBackground.Controls.Add(Me.txtDraftBranch)
        Me.PanelBackground.Controls.Add(Me.LabelX2)
        Me.PanelBackground.Controls.Add(Me.lblLegalAccActivityPlace_Star)
        Me.PanelBackground.Controls.Add(Me.lblLegalAccActivityPlace)
        Me.PanelBackground.Controls.Add(Me.txtDraftBank)
        Me.PanelBackground.Controls.Add(Me.LabelX1)
        Me.PanelBackground.Controls.Add(Me.ucfTR_BankAccount)
        Me.PanelBackground.Controls.Add(Me.btnExit)
        Me.PanelBackground.Controls.Add(Me.btnSaveHeader)
        Me.PanelBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackground.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackground.Name = "PanelBackground"
        Me.PanelBackground.Size = New System.Drawing.Size(362, 220)
        Me.PanelBackground.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelBackground.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelBackground.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelBackground.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelBackground.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelBackground.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelBackground.Style.GradientAngle = 90
        Me.PanelBackground.TabIndex = 0
        '
        'maskDraftFDate
        '
        Me.maskDraftFDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.maskDraftFDate.Location = New System.Drawing.Point(136, 39)
        Me.maskDraftFDate.Mask = "0000/00/00"
        Me.maskDraftFDate.Name = "maskDraftFDate"
        Me.maskDraftFDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.maskDraftFDate.Size = New System.Drawing.Size(83, 23)
        Me.maskDraftFDate.TabIndex = 1
        '
        'LabelX9
        '
        Me.LabelX9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX9.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX9.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX9.Location = New System.Drawing.Point(223, 39)
        Me.LabelX9.Name = "LabelX9"
        Me.LabelX9.Size = New System.Drawing.Size(10, 23)
        Me.LabelX9.TabIndex = 63
        Me.LabelX9.Text = "*"
        '
        'LabelX10
        '
        Me.LabelX10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX10.Location = New System.Drawing.Point(239, 39)
        Me.LabelX10.Name = "LabelX10"
        Me.LabelX10.Size = New System.Drawing.Size(118, 23)
        Me.LabelX10.TabIndex = 62
        Me.LabelX10.Text = "تاریخ حواله"
        '
        'LabelX7
        '
        Me.LabelX7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX7.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX7.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX7.Location = New System.Drawing.Point(223, 68)
        Me.LabelX7.Name = "LabelX7"
        Me.LabelX7.Size = New System.Drawing.Size(10, 23)
        Me.LabelX7.TabIndex = 60
        Me.LabelX7.Text = "*"
        '
        'LabelX8
        '
        Me.LabelX8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX8.Location = New System.Drawing.Point(239, 68)
        Me.LabelX8.Name = "LabelX8"
        Me.LabelX8.Size = New System.Drawing.Size(118, 23)
        Me.LabelX8.TabIndex = 59
        Me.LabelX8.Text = "شماره حواله"
        '
        'txtDraftNo
        '
        Me.txtDraftNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDraftNo.Border.Class = "TextBoxBorder"
        Me.txtDraftNo.FocusHighlightEnabled = True
        Me.txtDraftNo.Location = New System.Drawing.Point(136, 68)
        Me.txtDraftNo.Name = "txtDraftNo"
        Me.txtDraftNo.Size = New System.Drawing.Size(83, 23)
        Me.txtDraftNo.TabIndex = 2
        '
        'LabelX5
        '
        Me.LabelX5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX5.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX5.Location = New System.Drawing.Point(223, 155)
        Me.LabelX5.Name = "LabelX5"
        Me.LabelX5.Size = New System.Drawing.Size(10, 23)
        Me.LabelX5.TabIndex = 57
        Me.LabelX5.Text = "*"
        '
        'LabelX6
        '
        Me.LabelX6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX6.Location = New System.Drawing.Point(239, 155)
        Me.LabelX6.Name = "LabelX6"
        Me.LabelX6.Size = New System.Drawing.Size(118, 23)
        Me.LabelX6.TabIndex = 55
        Me.LabelX6.Text = "نام فرستنده حواله"
        '
        'txtDraftPersonName
        '
        Me.txtDraftPersonName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDraftPersonName.Border.Class = "TextBoxBorder"
        Me.txtDraftPersonName.FocusHighlightEnabled = True
        Me.txtDraftPersonName.Location = New System.Drawing.Point(11, 155)
        Me.txtDraftPersonName.Name = "txtDraftPersonName"
        Me.txtDraftPersonName.Size = New System.Drawing.Size(208, 23)
        Me.txtDraftPersonName.TabIndex = 5
        '
        'LabelX3
        '
        Me.LabelX3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX3.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX3.Location = New System.Drawing.Point(223, 126)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(10, 23)
        Me.LabelX3.TabIndex = 54
        Me.LabelX3.Text = "*"
        '
        'LabelX4
        '
        Me.LabelX4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX4.Location = New System.Drawing.Point(239, 126)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Size = New System.Drawing.Size(118, 23)
        Me.LabelX4.TabIndex = 52
        Me.LabelX4.Text = "نام شعبه فرستنده"
        '
        'txtDraftBranch
        '
        Me.txtDraftBranch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDraftBranch.Border.Class = "TextBoxBorder"
        Me.txtDraftBranch.FocusHighlightEnabled = True
        Me.txtDraftBranch.Location = New System.Drawing.Point(11, 126)
        Me.txtDraftBranch.Name = "txtDraftBranch"
        Me.txtDraftBranch.Size = New System.Drawing.Size(208, 23)
        Me.txtDraftBranch.TabIndex = 4
        '
        'LabelX2
        '
        Me.LabelX2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX2.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX2.Location = New System.Drawing.Point(223, 12)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(10, 21)
        Me.LabelX2.TabIndex = 51
        Me.LabelX2.Text = "*"
        '
        'lblLegalAccActivityPlace_Star
        '
        Me.lblLegalAccActivityPlace_Star.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLegalAccActivityPlace_Star.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblLegalAccActivityPlace_Star.ForeColor = System.Drawing.Color.Maroon
        Me.lblLegalAccActivityPlace_Star.Location = New System.Drawing.Point(223, 97)
        Me.lblLegalAccActivityPlace_Star.Name = "lblLegalAccActivityPlace_Star"
        Me.lblLegalAccActivityPlace_Star.Size = New System.Drawing.Size(10, 23)
        Me.lblLegalAccActivityPlace_Star.TabIndex = 50
        Me.lblLegalAccActivityPlace_Star.Text = "*"
        '
        'lblLegalAccActivityPlace
        '
        Me.lblLegalAccActivityPlace.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLegalAccActivityPlace.Location = New System.Drawing.Point(239, 97)
        Me.lblLegalAccActivityPlace.Name = "lblLegalAccActivityPlace"
        Me.lblLegalAccActivityPlace.Size = New System.Drawing.Size(118, 23)
        Me.lblLegalAccActivityPlace.TabIndex = 48
        Me.lblLegalAccActivityPlace.Text = "نام بانک فرستنده"
        '
        'txtDraftBank
        '
        Me.txtDraftBank.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDraftBank.Border.Class = "TextBoxBorder"
        Me.txtDraftBank.FocusHighlightEnabled = True
        Me.txtDraftBank.Location = New System.Drawing.Point(11, 97)
        Me.txtDraftBank.Name = "txtDraftBank"
        Me.txtDraftBank.Size = New System.Drawing.Size(208, 23)
        Me.txtDraftBank.TabIndex = 3
        '
        'LabelX1
        '
        Me.LabelX1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX1.Location = New System.Drawing.Point(239, 12)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(118, 21)
        Me.LabelX1.TabIndex = 4
        Me.LabelX1.Text = "حساب بانکی"
        '
        'ucfTR_BankAccount
        '
        Me.ucfTR_BankAccount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfTR_BankAccount.BackColor = System.Drawing.Color.Transparent
        Me.ucfTR_BankAccount.ButtonEnabled = True
        Me.ucfTR_BankAccount.ConnectionString = ""
        Me.ucfTR_BankAccount.CurrentLanguage = MelriRia.Enums.Language.Farsi
        Me.ucfTR_BankAccount.FieldDesc = "RowName"
        Me.ucfTR_BankAccount.FieldDescCaption = "نام حساب بانکی"
        Me.ucfTR_BankAccount.FieldId = "RowID"
        Me.ucfTR_BankAccount.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfTR_BankAccount.ID = -1
        Me.ucfTR_BankAccount.Location = New System.Drawing.Point(11, 12)
        Me.ucfTR_BankAccount.LostFocusAfterSelect = True
        Me.ucfTR_BankAccount.Name = "ucfTR_BankAccount"
        Me.ucfTR_BankAccount.OrderByField = "RowID"
        Me.ucfTR_BankAccount.OrderByMode = MelriRia.ucFKSelector2.OrderByClause.Asc
        Me.ucfTR_BankAccount.ReturnDesc = ""
        Me.ucfTR_BankAccount.ReturnId = -1
        Me.ucfTR_BankAccount.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfTR_BankAccount.Size = New System.Drawing.Size(208, 21)
        Me.ucfTR_BankAccount.TabIndex = 0
        Me.ucfTR_BankAccount.TableName = "TR_BankAccount"
        Me.ucfTR_BankAccount.WhereClause = ""
        '
        'btnExit
        '
        Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnExit.Image = My.Resources.Resources.arrow_left_blue
        Me.btnExit.Location = New System.Drawing.Point(11, 184)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(101, 23)
        Me.btnExit.TabIndex = 7
        Me.btnExit.Text = "خروج"
        Me.btnExit.Tooltip = "Esc"
        '
        'btnSaveHeader
        '
        Me.btnSaveHeader.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveHeader.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveHeader.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnSaveHeader.Image = My.Resources.Resources.disk_blue
        Me.btnSaveHeader.Location = New System.Drawing.Point(118, 184)
        Me.btnSaveHeader.Name = "btnSaveHeader"
        Me.btnSaveHeader.Size = New System.Drawing.Size(101, 23)
        Me.btnSaveHeader.TabIndex = 6
        Me.btnSaveHeader.Text = "تایید"
        '
        'BN_FrmNewAccountTransaction_Draft_Temp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(362, 220)
        Me.Controls.Add(Me.PanelBackground)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BN_FrmNewAccountTransaction_Draft_Temp"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "اطلاعات واریز به حساب از طریق حواله بانکی"
        Me.PanelBackground.ResumeLayout(False)
        Me.PanelBackground.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBackground As DevComponents.DotNetBar.PanelEx
    Friend WithEvents btnExit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnSaveHeader As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucfTR_BankAccount As MelriRia.ucFKSelector2
    Friend WithEvents LabelX5 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX6 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtDraftPersonName As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtDraftBranch As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblLegalAccActivityPlace_Star As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblLegalAccActivityPlace As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtDraftBank As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX9 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX10 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX7 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX8 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtDraftNo As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents maskDraftFDate As System.Windows.Forms.MaskedTextBox
End Class
