<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BN_FrmNewAccountTransaction_PayByChequePay_Temp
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BN_FrmNewAccountTransaction_PayByChequePay_Temp))
        Me.PanelBackground = New DevComponents.DotNetBar.PanelEx
        Me.maskFDate2 = New System.Windows.Forms.MaskedTextBox
        Me.LabelX11 = New DevComponents.DotNetBar.LabelX
        Me.LabelX12 = New DevComponents.DotNetBar.LabelX
        Me.cboTR_ChequeBookPage_ID = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.ucfTR_ChequeBook = New MelriRia.ucFKSelector2
        Me.LabelX7 = New DevComponents.DotNetBar.LabelX
        Me.LabelX8 = New DevComponents.DotNetBar.LabelX
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX
        Me.lblLegalAccActivityPlace_Star = New DevComponents.DotNetBar.LabelX
        Me.lblLegalAccActivityPlace = New DevComponents.DotNetBar.LabelX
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
        Me.PanelBackground.Controls.Add(Me.maskFDate2)
        Me.PanelBackground.Controls.Add(Me.LabelX11)
        Me.PanelBackground.Controls.Add(Me.LabelX12)
        Me.PanelBackground.Controls.Add(Me.cboTR_ChequeBookPage_ID)
        Me.PanelBackground.Controls.Add(Me.ucfTR_ChequeBook)
        Me.PanelBackground.Controls.Add(Me.LabelX7)
        Me.PanelBackground.Controls.Add(Me.LabelX8)
        Me.PanelBackground.Controls.Add(Me.LabelX2)
        Me.PanelBackground.Controls.Add(Me.lblLegalAccActivityPlace_Star)
        Me.PanelBackground.Controls.Add(Me.lblLegalAccActivityPlace)
        Me.PanelBackground.Controls.Add(Me.LabelX1)
        Me.PanelBackground.Controls.Add(Me.ucfTR_BankAccount)
        Me.PanelBackground.Controls.Add(Me.btnExit)
        Me.PanelBackground.Controls.Add(Me.btnSaveHeader)
        Me.PanelBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackground.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackground.Name = "PanelBackground"
        Me.PanelBackground.Size = New System.Drawing.Size(333, 159)
        Me.PanelBackground.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelBackground.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
        Me.PanelBackground.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground2
        Me.PanelBackground.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelBackground.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarDockedBorder
        Me.PanelBackground.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.PanelBackground.Style.GradientAngle = 90
        Me.PanelBackground.TabIndex = 0
        '
        'maskFDate2
        '
        Me.maskFDate2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.maskFDate2.Location = New System.Drawing.Point(137, 95)
        Me.maskFDate2.Mask = "0000/00/00"
        Me.maskFDate2.Name = "maskFDate2"
        Me.maskFDate2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.maskFDate2.Size = New System.Drawing.Size(83, 23)
        Me.maskFDate2.TabIndex = 3
        '
        'LabelX11
        '
        Me.LabelX11.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX11.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX11.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX11.Location = New System.Drawing.Point(226, 95)
        Me.LabelX11.Name = "LabelX11"
        Me.LabelX11.Size = New System.Drawing.Size(10, 23)
        Me.LabelX11.TabIndex = 68
        Me.LabelX11.Text = "*"
        '
        'LabelX12
        '
        Me.LabelX12.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX12.Location = New System.Drawing.Point(242, 95)
        Me.LabelX12.Name = "LabelX12"
        Me.LabelX12.Size = New System.Drawing.Size(86, 23)
        Me.LabelX12.TabIndex = 67
        Me.LabelX12.Text = "سررسید چک"
        '
        'cboTR_ChequeBookPage_ID
        '
        Me.cboTR_ChequeBookPage_ID.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboTR_ChequeBookPage_ID.DisplayMember = "Text"
        Me.cboTR_ChequeBookPage_ID.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboTR_ChequeBookPage_ID.ItemHeight = 17
        Me.cboTR_ChequeBookPage_ID.Location = New System.Drawing.Point(63, 66)
        Me.cboTR_ChequeBookPage_ID.Name = "cboTR_ChequeBookPage_ID"
        Me.cboTR_ChequeBookPage_ID.Size = New System.Drawing.Size(157, 23)
        Me.cboTR_ChequeBookPage_ID.TabIndex = 2
        '
        'ucfTR_ChequeBook
        '
        Me.ucfTR_ChequeBook.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucfTR_ChequeBook.BackColor = System.Drawing.Color.Transparent
        Me.ucfTR_ChequeBook.ButtonEnabled = True
        Me.ucfTR_ChequeBook.ConnectionString = ""
        Me.ucfTR_ChequeBook.CurrentLanguage = MelriRia.Enums.Language.Farsi
        Me.ucfTR_ChequeBook.FieldDesc = "RowName"
        Me.ucfTR_ChequeBook.FieldDescCaption = "شرح دسته چک"
        Me.ucfTR_ChequeBook.FieldId = "RowID"
        Me.ucfTR_ChequeBook.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucfTR_ChequeBook.ID = -1
        Me.ucfTR_ChequeBook.Location = New System.Drawing.Point(12, 39)
        Me.ucfTR_ChequeBook.LostFocusAfterSelect = True
        Me.ucfTR_ChequeBook.Name = "ucfTR_ChequeBook"
        Me.ucfTR_ChequeBook.OrderByField = "RowID"
        Me.ucfTR_ChequeBook.OrderByMode = MelriRia.ucFKSelector2.OrderByClause.ASC
        Me.ucfTR_ChequeBook.ReturnDesc = ""
        Me.ucfTR_ChequeBook.ReturnId = -1
        Me.ucfTR_ChequeBook.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucfTR_ChequeBook.Size = New System.Drawing.Size(208, 21)
        Me.ucfTR_ChequeBook.TabIndex = 1
        Me.ucfTR_ChequeBook.TableName = "TR_ChequeBook"
        Me.ucfTR_ChequeBook.WhereClause = ""
        '
        'LabelX7
        '
        Me.LabelX7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX7.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX7.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX7.Location = New System.Drawing.Point(226, 39)
        Me.LabelX7.Name = "LabelX7"
        Me.LabelX7.Size = New System.Drawing.Size(10, 23)
        Me.LabelX7.TabIndex = 60
        Me.LabelX7.Text = "*"
        '
        'LabelX8
        '
        Me.LabelX8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX8.Location = New System.Drawing.Point(242, 39)
        Me.LabelX8.Name = "LabelX8"
        Me.LabelX8.Size = New System.Drawing.Size(86, 23)
        Me.LabelX8.TabIndex = 59
        Me.LabelX8.Text = "دسته چک"
        '
        'LabelX2
        '
        Me.LabelX2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX2.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX2.Location = New System.Drawing.Point(226, 12)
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
        Me.lblLegalAccActivityPlace_Star.Location = New System.Drawing.Point(226, 66)
        Me.lblLegalAccActivityPlace_Star.Name = "lblLegalAccActivityPlace_Star"
        Me.lblLegalAccActivityPlace_Star.Size = New System.Drawing.Size(10, 23)
        Me.lblLegalAccActivityPlace_Star.TabIndex = 50
        Me.lblLegalAccActivityPlace_Star.Text = "*"
        '
        'lblLegalAccActivityPlace
        '
        Me.lblLegalAccActivityPlace.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLegalAccActivityPlace.Location = New System.Drawing.Point(242, 66)
        Me.lblLegalAccActivityPlace.Name = "lblLegalAccActivityPlace"
        Me.lblLegalAccActivityPlace.Size = New System.Drawing.Size(86, 23)
        Me.lblLegalAccActivityPlace.TabIndex = 48
        Me.lblLegalAccActivityPlace.Text = "شماره چک"
        '
        'LabelX1
        '
        Me.LabelX1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX1.Location = New System.Drawing.Point(242, 12)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(86, 21)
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
        Me.ucfTR_BankAccount.Location = New System.Drawing.Point(12, 12)
        Me.ucfTR_BankAccount.LostFocusAfterSelect = True
        Me.ucfTR_BankAccount.Name = "ucfTR_BankAccount"
        Me.ucfTR_BankAccount.OrderByField = "RowID"
        Me.ucfTR_BankAccount.OrderByMode = MelriRia.ucFKSelector2.OrderByClause.ASC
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
        Me.btnExit.Location = New System.Drawing.Point(12, 124)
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
        Me.btnSaveHeader.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnSaveHeader.Image = My.Resources.Resources.disk_blue
        Me.btnSaveHeader.Location = New System.Drawing.Point(119, 124)
        Me.btnSaveHeader.Name = "btnSaveHeader"
        Me.btnSaveHeader.Size = New System.Drawing.Size(101, 23)
        Me.btnSaveHeader.TabIndex = 4
        Me.btnSaveHeader.Text = "تایید"
        '
        'BN_FrmNewAccountTransaction_PayByChequePay_Temp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(333, 159)
        Me.Controls.Add(Me.PanelBackground)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BN_FrmNewAccountTransaction_PayByChequePay_Temp"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "اطلاعات چک پرداختی"
        Me.PanelBackground.ResumeLayout(False)
        Me.PanelBackground.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBackground As DevComponents.DotNetBar.PanelEx
    Friend WithEvents btnExit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnSaveHeader As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucfTR_BankAccount As MelriRia.ucFKSelector2
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblLegalAccActivityPlace_Star As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblLegalAccActivityPlace As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX7 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX8 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ucfTR_ChequeBook As MelriRia.ucFKSelector2
    Friend WithEvents cboTR_ChequeBookPage_ID As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents maskFDate2 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents LabelX11 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX12 As DevComponents.DotNetBar.LabelX
End Class
