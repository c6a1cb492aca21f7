<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BN_FrmNewAccountTransaction_1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BN_FrmNewAccountTransaction_1))
        Me.PanelBackground = New DevComponents.DotNetBar.PanelEx
        Me.btnClose = New DevComponents.DotNetBar.ButtonX
        Me.btnSelect = New DevComponents.DotNetBar.ButtonX
        Me.lblMSG = New DevComponents.DotNetBar.LabelX
        Me.btnDo = New DevComponents.DotNetBar.ButtonX
        Me.txtBN_Fix_AccountTransactionType_RowCode = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.lblNationalNumber = New DevComponents.DotNetBar.LabelX
        Me.PanelBackground.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelBackground
        '
        Me.PanelBackground.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackground.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackground.Controls.Add(Me.btnClose)
        Me.PanelBackground.Controls.Add(Me.btnSelect)
        Me.PanelBackground.Controls.Add(Me.lblMSG)
        Me.PanelBackground.Controls.Add(Me.btnDo)
        Me.PanelBackground.Controls.Add(Me.txtBN_Fix_AccountTransactionType_RowCode)
        Me.PanelBackground.Controls.Add(Me.lblNationalNumber)
        Me.PanelBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackground.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackground.Name = "PanelBackground"
        Me.PanelBackground.Size = New System.Drawing.Size(784, 561)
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
        'btnClose
        '
        Me.btnClose.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnClose.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnClose.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.btnClose.Image = My.Resources.Resources.Exit__24
        Me.btnClose.Location = New System.Drawing.Point(12, 519)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(119, 30)
        Me.btnClose.TabIndex = 5
        Me.btnClose.TabStop = False
        Me.btnClose.Text = "خروج"
        Me.btnClose.Tooltip = "Esc"
        '
        'btnSelect
        '
        Me.btnSelect.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSelect.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelect.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnSelect.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.btnSelect.Location = New System.Drawing.Point(185, 36)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(38, 30)
        Me.btnSelect.TabIndex = 4
        Me.btnSelect.TabStop = False
        Me.btnSelect.Text = "..."
        '
        'lblMSG
        '
        Me.lblMSG.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMSG.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblMSG.Location = New System.Drawing.Point(12, 108)
        Me.lblMSG.Name = "lblMSG"
        Me.lblMSG.Size = New System.Drawing.Size(760, 30)
        Me.lblMSG.TabIndex = 3
        Me.lblMSG.Text = "نمایش پیغامها"
        Me.lblMSG.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'btnDo
        '
        Me.btnDo.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnDo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDo.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnDo.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.btnDo.Image = My.Resources.Resources.arrow_left_green
        Me.btnDo.Location = New System.Drawing.Point(225, 72)
        Me.btnDo.Name = "btnDo"
        Me.btnDo.Size = New System.Drawing.Size(120, 30)
        Me.btnDo.TabIndex = 2
        Me.btnDo.Text = "ادامه"
        '
        'txtBN_Fix_AccountTransactionType_RowCode
        '
        Me.txtBN_Fix_AccountTransactionType_RowCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtBN_Fix_AccountTransactionType_RowCode.Border.Class = "TextBoxBorder"
        Me.txtBN_Fix_AccountTransactionType_RowCode.FocusHighlightEnabled = True
        Me.txtBN_Fix_AccountTransactionType_RowCode.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtBN_Fix_AccountTransactionType_RowCode.Location = New System.Drawing.Point(225, 36)
        Me.txtBN_Fix_AccountTransactionType_RowCode.Name = "txtBN_Fix_AccountTransactionType_RowCode"
        Me.txtBN_Fix_AccountTransactionType_RowCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBN_Fix_AccountTransactionType_RowCode.Size = New System.Drawing.Size(120, 30)
        Me.txtBN_Fix_AccountTransactionType_RowCode.TabIndex = 1
        '
        'lblNationalNumber
        '
        Me.lblNationalNumber.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNationalNumber.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblNationalNumber.Location = New System.Drawing.Point(351, 36)
        Me.lblNationalNumber.Name = "lblNationalNumber"
        Me.lblNationalNumber.Size = New System.Drawing.Size(211, 30)
        Me.lblNationalNumber.TabIndex = 0
        Me.lblNationalNumber.Text = "کد عملیات را وارد نمایید : "
        '
        'BN_FrmNewAccountTransaction_1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 561)
        Me.Controls.Add(Me.PanelBackground)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "BN_FrmNewAccountTransaction_1"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "عملیات صندوقدار"
        Me.PanelBackground.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBackground As DevComponents.DotNetBar.PanelEx
    Friend WithEvents txtBN_Fix_AccountTransactionType_RowCode As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lblNationalNumber As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnDo As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lblMSG As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnSelect As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnClose As DevComponents.DotNetBar.ButtonX
End Class
