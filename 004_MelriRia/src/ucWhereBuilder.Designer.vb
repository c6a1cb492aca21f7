<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucWhereBuilder
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.chkSearch = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.txtSearch2 = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.btnSearch = New DevComponents.DotNetBar.ButtonX
        Me.cboCondition = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.PanelBackGround = New DevComponents.DotNetBar.PanelEx
        Me.cboFields = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.txtSearch1 = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.PanelBackGround.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkSearch
        '
        Me.chkSearch.Location = New System.Drawing.Point(225, 3)
        Me.chkSearch.Name = "chkSearch"
        Me.chkSearch.Size = New System.Drawing.Size(21, 21)
        Me.chkSearch.TabIndex = 2
        Me.chkSearch.Visible = False
        '
        'txtSearch2
        '
        Me.txtSearch2.Border.Class = "TextBoxBorder"
        Me.txtSearch2.FocusHighlightEnabled = True
        Me.txtSearch2.Location = New System.Drawing.Point(45, 3)
        Me.txtSearch2.Name = "txtSearch2"
        Me.txtSearch2.Size = New System.Drawing.Size(100, 21)
        Me.txtSearch2.TabIndex = 4
        Me.txtSearch2.Visible = False
        '
        'btnSearch
        '
        Me.btnSearch.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSearch.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.btnSearch.Location = New System.Drawing.Point(2, 3)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(41, 21)
        Me.btnSearch.TabIndex = 1
        Me.btnSearch.Text = "تاييد"
        '
        'cboCondition
        '
        Me.cboCondition.DisplayMember = "Text"
        Me.cboCondition.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboCondition.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCondition.ItemHeight = 15
        Me.cboCondition.Location = New System.Drawing.Point(248, 3)
        Me.cboCondition.Name = "cboCondition"
        Me.cboCondition.Size = New System.Drawing.Size(126, 21)
        Me.cboCondition.TabIndex = 3
        '
        'PanelBackGround
        '
        Me.PanelBackGround.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackGround.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackGround.Controls.Add(Me.chkSearch)
        Me.PanelBackGround.Controls.Add(Me.txtSearch2)
        Me.PanelBackGround.Controls.Add(Me.btnSearch)
        Me.PanelBackGround.Controls.Add(Me.cboCondition)
        Me.PanelBackGround.Controls.Add(Me.cboFields)
        Me.PanelBackGround.Controls.Add(Me.txtSearch1)
        Me.PanelBackGround.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackGround.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackGround.Name = "PanelBackGround"
        Me.PanelBackGround.Size = New System.Drawing.Size(520, 26)
        Me.PanelBackGround.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelBackGround.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelBackGround.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelBackGround.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelBackGround.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelBackGround.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelBackGround.Style.GradientAngle = 90
        Me.PanelBackGround.TabIndex = 2
        '
        'cboFields
        '
        Me.cboFields.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboFields.DisplayMember = "Text"
        Me.cboFields.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboFields.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFields.ItemHeight = 15
        Me.cboFields.Location = New System.Drawing.Point(375, 3)
        Me.cboFields.Name = "cboFields"
        Me.cboFields.Size = New System.Drawing.Size(142, 21)
        Me.cboFields.TabIndex = 2
        '
        'txtSearch1
        '
        Me.txtSearch1.Border.Class = "TextBoxBorder"
        Me.txtSearch1.FocusHighlightEnabled = True
        Me.txtSearch1.Location = New System.Drawing.Point(45, 3)
        Me.txtSearch1.Name = "txtSearch1"
        Me.txtSearch1.Size = New System.Drawing.Size(202, 21)
        Me.txtSearch1.TabIndex = 0
        '
        'ucWhereBuilder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.PanelBackGround)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name = "ucWhereBuilder"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Size = New System.Drawing.Size(520, 26)
        Me.PanelBackGround.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkSearch As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents txtSearch2 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnSearch As DevComponents.DotNetBar.ButtonX
    Friend WithEvents cboCondition As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents PanelBackGround As DevComponents.DotNetBar.PanelEx
    Friend WithEvents cboFields As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents txtSearch1 As DevComponents.DotNetBar.Controls.TextBoxX

End Class
