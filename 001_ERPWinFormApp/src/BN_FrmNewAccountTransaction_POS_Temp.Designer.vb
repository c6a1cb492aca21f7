<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BN_FrmNewAccountTransaction_POS_Temp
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BN_FrmNewAccountTransaction_POS_Temp))
        Me.PanelBackground = New DevComponents.DotNetBar.PanelEx()
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX6 = New DevComponents.DotNetBar.LabelX()
        Me.txtPOS_AccountOwnerName = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX()
        Me.txtPOS_CardNo = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX()
        Me.lblLegalAccActivityPlace_Star = New DevComponents.DotNetBar.LabelX()
        Me.lblLegalAccActivityPlace = New DevComponents.DotNetBar.LabelX()
        Me.txtPOS_Bank = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.ucfTR_BankAccountPOS = New MelriRia.ucFKSelector2()
        Me.btnExit = New DevComponents.DotNetBar.ButtonX()
        Me.btnSaveHeader = New DevComponents.DotNetBar.ButtonX()
        Me.PanelBackground.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelBackground
        '
        Me.PanelBackground.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackground.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackground.Controls.Add(Me.LabelX5)
        Me.PanelBackground.Controls.Add(Me.LabelX6)
        Me.PanelBackground.Controls.Add(Me.txtPOS_AccountOwnerName)
        Me.PanelBackground.Controls.Add(Me.LabelX3)
        Me.PanelBackground.Controls.Add(Me.LabelX4)
        Me.PanelBackground.Controls.Add(Me.txtPOS_CardNo)
        Me.PanelBackground.Controls.Add(Me.LabelX2)
        Me.PanelBackground.Controls.Add(Me.lblLegalAccActivityPlace_Star)
        Me.PanelBackground.Controls.Add(Me.lblLegalAccActivityPlace)
        Me.PanelBackground.Controls.Add(Me.txtPOS_Bank)
        Me.PanelBackground.Controls.Add(Me.LabelX1)
        Me.PanelBackground.Controls.Add(Me.ucfTR_BankAccountPOS)
        Me.PanelBackground.Controls.Add(Me.btnExit)
        Me.PanelBackground.Controls.Add(Me.btnSaveHeader)
        Me.PanelBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackground.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackground.Name = "PanelBackground"
        Me.PanelBackground.Size = New System.Drawing.Size(362, 164)
        Me.PanelBackground.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelBackground.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelBackground.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelBackground.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelBackground.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelBackground.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelBackground.Style.GradientAngle = 90
        Me.PanelBackground.TabIndex = 0
        '
        'LabelX5
        '
        Me.LabelX5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX5.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX5.Location = New System.Drawing.Point(223, 97)
        Me.LabelX5.Name = "LabelX5"
        Me.LabelX5.Size = New System.Drawing.Size(10, 23)
        Me.LabelX5.TabIndex = 57
        Me.LabelX5.Text = "*"
        '
        'LabelX6
        '
        Me.LabelX6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX6.Location = New System.Drawing.Point(239, 97)
        Me.LabelX6.Name = "LabelX6"
        Me.LabelX6.Size = New System.Drawing.Size(118, 23)
        Me.LabelX6.TabIndex = 55
        Me.LabelX6.Text = "نام صاحب حساب"
        '
        'txtPOS_AccountOwnerName
        '
        Me.txtPOS_AccountOwnerName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtPOS_AccountOwnerName.Border.Class = "TextBoxBorder"
        Me.txtPOS_AccountOwnerName.FocusHighlightEnabled = True
        Me.txtPOS_AccountOwnerName.Location = New System.Drawing.Point(11, 97)
        Me.txtPOS_AccountOwnerName.Name = "txtPOS_AccountOwnerName"
        Me.txtPOS_AccountOwnerName.Size = New System.Drawing.Size(208, 23)
        Me.txtPOS_AccountOwnerName.TabIndex = 3
        '
        'LabelX3
        '
        Me.LabelX3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX3.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX3.Location = New System.Drawing.Point(223, 68)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(10, 23)
        Me.LabelX3.TabIndex = 54
        Me.LabelX3.Text = "*"
        '
        'LabelX4
        '
        Me.LabelX4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX4.Location = New System.Drawing.Point(239, 68)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Size = New System.Drawing.Size(118, 23)
        Me.LabelX4.TabIndex = 52
        Me.LabelX4.Text = "شماره کارت"
        '
        'txtPOS_CardNo
        '
        Me.txtPOS_CardNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtPOS_CardNo.Border.Class = "TextBoxBorder"
        Me.txtPOS_CardNo.FocusHighlightEnabled = True
        Me.txtPOS_CardNo.Location = New System.Drawing.Point(11, 68)
        Me.txtPOS_CardNo.Name = "txtPOS_CardNo"
        Me.txtPOS_CardNo.Size = New System.Drawing.Size(208, 23)
        Me.txtPOS_CardNo.TabIndex = 2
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
        Me.lblLegalAccActivityPlace_Star.Location = New System.Drawing.Point(223, 39)
        Me.lblLegalAccActivityPlace_Star.Name = "lblLegalAccActivityPlace_Star"
        Me.lblLegalAccActivityPlace_Star.Size = New System.Drawing.Size(10, 23)
        Me.lblLegalAccActivityPlace_Star.TabIndex = 50
        Me.lblLegalAccActivityPlace_Star.Text = "*"
        '
        'lblLegalAccActivityPlace
        '
        Me.lblLegalAccActivityPlace.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLegalAccActivityPlace.Location = New System.Drawing.Point(239, 39)
        Me.lblLegalAccActivityPlace.Name = "lblLegalAccActivityPlace"
        Me.lblLegalAccActivityPlace.Size = New System.Drawing.Size(118, 23)
        Me.lblLegalAccActivityPlace.TabIndex = 48
        Me.lblLegalAccActivityPlace.Text = "نام بانک"
        '
        'txtPOS_Bank
        '
        Me.txtPOS_Bank.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtPOS_Bank.Border.Class = "TextBoxBorder"
        Me.txtPOS_Bank.FocusHighlightEnabled = True
        Me.txtPOS_Bank.Location = New System.Drawing.Point(11, 39)
        Me.txtPOS_Bank.Name = "txtPOS_Bank"
        Me.txtPOS_Bank.Size = New System.Drawing.Size(208, 23)
        Me.txtPOS_Bank.TabIndex = 1
        '
        'LabelX1
        '
        Me.LabelX1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX1.Location = New System.Drawing.Point(239, 12)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(118, 21)
        Me.LabelX1.TabIndex = 4
        Me.LabelX1.Text = "پوز بانکی"
        '
        'ucfTR_BankAccountPOS
        '
        Me.ucfTR_BankAccountPOS.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfTR_BankAccountPOS.BackColor = System.Drawing.Color.Transparent
        Me.ucfTR_BankAccountPOS.ButtonEnabled = True
        Me.ucfTR_BankAccountPOS.ConnectionString = ""
        Me.ucfTR_BankAccountPOS.CurrentLanguage = MelriRia.Enums.Language.FARSI
        Me.ucfTR_BankAccountPOS.FieldDesc = "RowName"
        Me.ucfTR_BankAccountPOS.FieldDescCaption = "نام پوز بانکی"
        Me.ucfTR_BankAccountPOS.FieldId = "RowID"
        Me.ucfTR_BankAccountPOS.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfTR_BankAccountPOS.ID = -1.0R
        Me.ucfTR_BankAccountPOS.Location = New System.Drawing.Point(11, 12)
        Me.ucfTR_BankAccountPOS.LostFocusAfterSelect = True
        Me.ucfTR_BankAccountPOS.Name = "ucfTR_BankAccountPOS"
        Me.ucfTR_BankAccountPOS.OrderByField = "RowID"
        Me.ucfTR_BankAccountPOS.OrderByMode = MelriRia.ucFKSelector2.OrderByClause.DESC
        Me.ucfTR_BankAccountPOS.ReturnDesc = ""
        Me.ucfTR_BankAccountPOS.ReturnId = -1.0R
        Me.ucfTR_BankAccountPOS.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfTR_BankAccountPOS.Size = New System.Drawing.Size(208, 21)
        Me.ucfTR_BankAccountPOS.TabIndex = 0
        Me.ucfTR_BankAccountPOS.TableName = "TR_BankAccountPOS"
        Me.ucfTR_BankAccountPOS.WhereClause = ""
        '
        'btnExit
        '
        Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnExit.Image = My.Resources.Resources.arrow_left_blue
        Me.btnExit.Location = New System.Drawing.Point(11, 129)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(101, 23)
        Me.btnExit.TabIndex = 5
        Me.btnExit.Text = "خروج"
        Me.btnExit.Tooltip = "Esc"
        '
        'btnSaveHeader
        '
        Me.btnSaveHeader.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveHeader.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveHeader.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnSaveHeader.Image = My.Resources.Resources.disk_blue
        Me.btnSaveHeader.Location = New System.Drawing.Point(118, 129)
        Me.btnSaveHeader.Name = "btnSaveHeader"
        Me.btnSaveHeader.Size = New System.Drawing.Size(101, 23)
        Me.btnSaveHeader.TabIndex = 4
        Me.btnSaveHeader.Text = "تایید"
        '
        'BN_FrmNewAccountTransaction_POS_Temp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(362, 164)
        Me.Controls.Add(Me.PanelBackground)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BN_FrmNewAccountTransaction_POS_Temp"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "اطلاعات واریز به حساب از طریق پوز بانکی"
        Me.PanelBackground.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBackground As DevComponents.DotNetBar.PanelEx
    Friend WithEvents btnExit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnSaveHeader As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucfTR_BankAccountPOS As MelriRia.ucFKSelector2
    Friend WithEvents LabelX5 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX6 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtPOS_AccountOwnerName As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtPOS_CardNo As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblLegalAccActivityPlace_Star As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblLegalAccActivityPlace As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtPOS_Bank As DevComponents.DotNetBar.Controls.TextBoxX
End Class
