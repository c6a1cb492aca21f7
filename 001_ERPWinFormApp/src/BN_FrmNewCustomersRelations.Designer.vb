<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BN_FrmNewCustomersRelations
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BN_FrmNewCustomersRelations))
        Me.PanelBackground = New DevComponents.DotNetBar.PanelEx
        Me.lblResult = New DevComponents.DotNetBar.LabelX
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX
        Me.txtGN_Person_ID_N_2 = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtGN_Person_ID_C_2 = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.btnRemoveBN_Customer_2 = New DevComponents.DotNetBar.ButtonX
        Me.btnSelectBN_Customer_2 = New DevComponents.DotNetBar.ButtonX
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX
        Me.txtGN_Person_ID_N_1 = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtGN_Person_ID_C_1 = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.btnRemoveBN_Customer_1 = New DevComponents.DotNetBar.ButtonX
        Me.btnSelectBN_Customer_1 = New DevComponents.DotNetBar.ButtonX
        Me.LabelX19 = New DevComponents.DotNetBar.LabelX
        Me.LabelX9 = New DevComponents.DotNetBar.LabelX
        Me.txtRelationToCustomer1 = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX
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
        Me.PanelBackground.Controls.Add(Me.lblResult)
        Me.PanelBackground.Controls.Add(Me.LabelX3)
        Me.PanelBackground.Controls.Add(Me.txtGN_Person_ID_N_2)
        Me.PanelBackground.Controls.Add(Me.txtGN_Person_ID_C_2)
        Me.PanelBackground.Controls.Add(Me.btnRemoveBN_Customer_2)
        Me.PanelBackground.Controls.Add(Me.btnSelectBN_Customer_2)
        Me.PanelBackground.Controls.Add(Me.LabelX5)
        Me.PanelBackground.Controls.Add(Me.LabelX1)
        Me.PanelBackground.Controls.Add(Me.txtGN_Person_ID_N_1)
        Me.PanelBackground.Controls.Add(Me.txtGN_Person_ID_C_1)
        Me.PanelBackground.Controls.Add(Me.btnRemoveBN_Customer_1)
        Me.PanelBackground.Controls.Add(Me.btnSelectBN_Customer_1)
        Me.PanelBackground.Controls.Add(Me.LabelX19)
        Me.PanelBackground.Controls.Add(Me.LabelX9)
        Me.PanelBackground.Controls.Add(Me.txtRelationToCustomer1)
        Me.PanelBackground.Controls.Add(Me.LabelX4)
        Me.PanelBackground.Controls.Add(Me.btnSaveAndClose)
        Me.PanelBackground.Controls.Add(Me.btnExit)
        Me.PanelBackground.Controls.Add(Me.btnSaveAndNew)
        Me.PanelBackground.Controls.Add(Me.txtRowDesc)
        Me.PanelBackground.Controls.Add(Me.LabelX2)
        Me.PanelBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackground.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackground.Name = "PanelBackground"
        Me.PanelBackground.Size = New System.Drawing.Size(612, 195)
        Me.PanelBackground.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelBackground.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelBackground.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelBackground.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelBackground.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelBackground.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelBackground.Style.GradientAngle = 90
        Me.PanelBackground.TabIndex = 0
        '
        'lblResult
        '
        Me.lblResult.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblResult.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblResult.ForeColor = System.Drawing.Color.Maroon
        Me.lblResult.Location = New System.Drawing.Point(10, 159)
        Me.lblResult.Name = "lblResult"
        Me.lblResult.Size = New System.Drawing.Size(593, 23)
        Me.lblResult.TabIndex = 13
        Me.lblResult.Text = "شرح نسبت"
        '
        'LabelX3
        '
        Me.LabelX3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX3.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX3.Location = New System.Drawing.Point(442, 39)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(10, 23)
        Me.LabelX3.TabIndex = 41
        Me.LabelX3.Text = "*"
        '
        'txtGN_Person_ID_N_2
        '
        Me.txtGN_Person_ID_N_2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGN_Person_ID_N_2.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtGN_Person_ID_N_2.Border.Class = "TextBoxBorder"
        Me.txtGN_Person_ID_N_2.FocusHighlightEnabled = True
        Me.txtGN_Person_ID_N_2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtGN_Person_ID_N_2.Location = New System.Drawing.Point(10, 39)
        Me.txtGN_Person_ID_N_2.Name = "txtGN_Person_ID_N_2"
        Me.txtGN_Person_ID_N_2.ReadOnly = True
        Me.txtGN_Person_ID_N_2.Size = New System.Drawing.Size(264, 23)
        Me.txtGN_Person_ID_N_2.TabIndex = 7
        Me.txtGN_Person_ID_N_2.TabStop = False
        '
        'txtGN_Person_ID_C_2
        '
        Me.txtGN_Person_ID_C_2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGN_Person_ID_C_2.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtGN_Person_ID_C_2.Border.Class = "TextBoxBorder"
        Me.txtGN_Person_ID_C_2.FocusHighlightEnabled = True
        Me.txtGN_Person_ID_C_2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtGN_Person_ID_C_2.Location = New System.Drawing.Point(276, 39)
        Me.txtGN_Person_ID_C_2.Name = "txtGN_Person_ID_C_2"
        Me.txtGN_Person_ID_C_2.ReadOnly = True
        Me.txtGN_Person_ID_C_2.Size = New System.Drawing.Size(91, 23)
        Me.txtGN_Person_ID_C_2.TabIndex = 6
        Me.txtGN_Person_ID_C_2.TabStop = False
        '
        'btnRemoveBN_Customer_2
        '
        Me.btnRemoveBN_Customer_2.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnRemoveBN_Customer_2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemoveBN_Customer_2.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnRemoveBN_Customer_2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.btnRemoveBN_Customer_2.Image = My.Resources.Resources.delete21
        Me.btnRemoveBN_Customer_2.Location = New System.Drawing.Point(369, 39)
        Me.btnRemoveBN_Customer_2.Name = "btnRemoveBN_Customer_2"
        Me.btnRemoveBN_Customer_2.Size = New System.Drawing.Size(33, 23)
        Me.btnRemoveBN_Customer_2.TabIndex = 5
        Me.btnRemoveBN_Customer_2.TabStop = False
        '
        'btnSelectBN_Customer_2
        '
        Me.btnSelectBN_Customer_2.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSelectBN_Customer_2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelectBN_Customer_2.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnSelectBN_Customer_2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.btnSelectBN_Customer_2.Location = New System.Drawing.Point(403, 39)
        Me.btnSelectBN_Customer_2.Name = "btnSelectBN_Customer_2"
        Me.btnSelectBN_Customer_2.Size = New System.Drawing.Size(33, 23)
        Me.btnSelectBN_Customer_2.TabIndex = 4
        Me.btnSelectBN_Customer_2.Text = "..."
        '
        'LabelX5
        '
        Me.LabelX5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX5.Location = New System.Drawing.Point(458, 39)
        Me.LabelX5.Name = "LabelX5"
        Me.LabelX5.Size = New System.Drawing.Size(145, 23)
        Me.LabelX5.TabIndex = 39
        Me.LabelX5.Text = "مشتری دوم"
        '
        'LabelX1
        '
        Me.LabelX1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX1.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX1.Location = New System.Drawing.Point(442, 10)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(10, 23)
        Me.LabelX1.TabIndex = 35
        Me.LabelX1.Text = "*"
        '
        'txtGN_Person_ID_N_1
        '
        Me.txtGN_Person_ID_N_1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGN_Person_ID_N_1.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtGN_Person_ID_N_1.Border.Class = "TextBoxBorder"
        Me.txtGN_Person_ID_N_1.FocusHighlightEnabled = True
        Me.txtGN_Person_ID_N_1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtGN_Person_ID_N_1.Location = New System.Drawing.Point(10, 10)
        Me.txtGN_Person_ID_N_1.Name = "txtGN_Person_ID_N_1"
        Me.txtGN_Person_ID_N_1.ReadOnly = True
        Me.txtGN_Person_ID_N_1.Size = New System.Drawing.Size(264, 23)
        Me.txtGN_Person_ID_N_1.TabIndex = 3
        Me.txtGN_Person_ID_N_1.TabStop = False
        '
        'txtGN_Person_ID_C_1
        '
        Me.txtGN_Person_ID_C_1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGN_Person_ID_C_1.BackColor = System.Drawing.SystemColors.Info
        '
        '
        '
        Me.txtGN_Person_ID_C_1.Border.Class = "TextBoxBorder"
        Me.txtGN_Person_ID_C_1.FocusHighlightEnabled = True
        Me.txtGN_Person_ID_C_1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtGN_Person_ID_C_1.Location = New System.Drawing.Point(276, 10)
        Me.txtGN_Person_ID_C_1.Name = "txtGN_Person_ID_C_1"
        Me.txtGN_Person_ID_C_1.ReadOnly = True
        Me.txtGN_Person_ID_C_1.Size = New System.Drawing.Size(91, 23)
        Me.txtGN_Person_ID_C_1.TabIndex = 2
        Me.txtGN_Person_ID_C_1.TabStop = False
        '
        'btnRemoveBN_Customer_1
        '
        Me.btnRemoveBN_Customer_1.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnRemoveBN_Customer_1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemoveBN_Customer_1.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnRemoveBN_Customer_1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.btnRemoveBN_Customer_1.Image = My.Resources.Resources.delete21
        Me.btnRemoveBN_Customer_1.Location = New System.Drawing.Point(369, 10)
        Me.btnRemoveBN_Customer_1.Name = "btnRemoveBN_Customer_1"
        Me.btnRemoveBN_Customer_1.Size = New System.Drawing.Size(33, 23)
        Me.btnRemoveBN_Customer_1.TabIndex = 1
        Me.btnRemoveBN_Customer_1.TabStop = False
        '
        'btnSelectBN_Customer_1
        '
        Me.btnSelectBN_Customer_1.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSelectBN_Customer_1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelectBN_Customer_1.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnSelectBN_Customer_1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.btnSelectBN_Customer_1.Location = New System.Drawing.Point(403, 10)
        Me.btnSelectBN_Customer_1.Name = "btnSelectBN_Customer_1"
        Me.btnSelectBN_Customer_1.Size = New System.Drawing.Size(33, 23)
        Me.btnSelectBN_Customer_1.TabIndex = 0
        Me.btnSelectBN_Customer_1.Text = "..."
        '
        'LabelX19
        '
        Me.LabelX19.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX19.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX19.Location = New System.Drawing.Point(458, 10)
        Me.LabelX19.Name = "LabelX19"
        Me.LabelX19.Size = New System.Drawing.Size(145, 23)
        Me.LabelX19.TabIndex = 33
        Me.LabelX19.Text = "مشتری اول"
        '
        'LabelX9
        '
        Me.LabelX9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX9.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX9.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX9.Location = New System.Drawing.Point(442, 69)
        Me.LabelX9.Name = "LabelX9"
        Me.LabelX9.Size = New System.Drawing.Size(10, 23)
        Me.LabelX9.TabIndex = 23
        Me.LabelX9.Text = "*"
        '
        'txtRelationToCustomer1
        '
        Me.txtRelationToCustomer1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.txtRelationToCustomer1.Border.Class = "TextBoxBorder"
        Me.txtRelationToCustomer1.FocusHighlightEnabled = True
        Me.txtRelationToCustomer1.Location = New System.Drawing.Point(276, 69)
        Me.txtRelationToCustomer1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRelationToCustomer1.Name = "txtRelationToCustomer1"
        Me.txtRelationToCustomer1.Size = New System.Drawing.Size(160, 23)
        Me.txtRelationToCustomer1.TabIndex = 8
        '
        'LabelX4
        '
        Me.LabelX4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX4.Location = New System.Drawing.Point(457, 69)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Size = New System.Drawing.Size(146, 23)
        Me.LabelX4.TabIndex = 14
        Me.LabelX4.Text = "نسبت مشتری دوم با اول"
        '
        'btnSaveAndClose
        '
        Me.btnSaveAndClose.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveAndClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveAndClose.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnSaveAndClose.Image = My.Resources.Resources.disk_blue
        Me.btnSaveAndClose.Location = New System.Drawing.Point(232, 130)
        Me.btnSaveAndClose.Name = "btnSaveAndClose"
        Me.btnSaveAndClose.Size = New System.Drawing.Size(101, 23)
        Me.btnSaveAndClose.TabIndex = 11
        Me.btnSaveAndClose.Text = "ثبت و خروج"
        Me.btnSaveAndClose.Tooltip = "F3"
        '
        'btnExit
        '
        Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnExit.Image = My.Resources.Resources.arrow_left_blue
        Me.btnExit.Location = New System.Drawing.Point(129, 130)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(101, 23)
        Me.btnExit.TabIndex = 12
        Me.btnExit.Text = "خروج"
        Me.btnExit.Tooltip = "Esc"
        '
        'btnSaveAndNew
        '
        Me.btnSaveAndNew.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveAndNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveAndNew.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnSaveAndNew.Image = My.Resources.Resources.disk_blue
        Me.btnSaveAndNew.Location = New System.Drawing.Point(335, 130)
        Me.btnSaveAndNew.Name = "btnSaveAndNew"
        Me.btnSaveAndNew.Size = New System.Drawing.Size(101, 23)
        Me.btnSaveAndNew.TabIndex = 10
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
        Me.txtRowDesc.Location = New System.Drawing.Point(10, 100)
        Me.txtRowDesc.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowDesc.Name = "txtRowDesc"
        Me.txtRowDesc.Size = New System.Drawing.Size(426, 23)
        Me.txtRowDesc.TabIndex = 9
        '
        'LabelX2
        '
        Me.LabelX2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX2.Location = New System.Drawing.Point(458, 100)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(146, 23)
        Me.LabelX2.TabIndex = 1
        Me.LabelX2.Text = "توضیحات"
        '
        'BN_FrmNewCustomersRelations
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(612, 195)
        Me.Controls.Add(Me.PanelBackground)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "BN_FrmNewCustomersRelations"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "نسبت بین مشتریان"
        Me.PanelBackground.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBackground As DevComponents.DotNetBar.PanelEx
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtRowDesc As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnSaveAndClose As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnExit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnSaveAndNew As DevComponents.DotNetBar.ButtonX
    Friend WithEvents txtRelationToCustomer1 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX9 As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblResult As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtGN_Person_ID_N_2 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtGN_Person_ID_C_2 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnRemoveBN_Customer_2 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnSelectBN_Customer_2 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX5 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtGN_Person_ID_N_1 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtGN_Person_ID_C_1 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnRemoveBN_Customer_1 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnSelectBN_Customer_1 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX19 As DevComponents.DotNetBar.LabelX
End Class
