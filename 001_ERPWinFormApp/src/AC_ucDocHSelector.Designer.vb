<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AC_ucDocHSelector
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
        Me.btnViewDoc = New DevComponents.DotNetBar.ButtonX
        Me.txtDocNo = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.cboDocH = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.NewDocH = New DevComponents.Editors.ComboItem
        Me.SelectDocH = New DevComponents.Editors.ComboItem
        Me.Automatically = New DevComponents.Editors.ComboItem
        Me.txtRowDesc = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.ucFDate = New MelriRia.ucFarsiDate
        Me.btnSelectDoc = New DevComponents.DotNetBar.ButtonX
        Me.SuspendLayout()
        '
        'btnViewDoc
        '
        Me.btnViewDoc.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnViewDoc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnViewDoc.ColorTable = CType(3, DevComponents.DotNetBar.eButtonColor)
        Me.btnViewDoc.Image = My.Resources.Resources.view_24
        Me.btnViewDoc.ImageFixedSize = New System.Drawing.Size(16, 16)
        Me.btnViewDoc.Location = New System.Drawing.Point(384, 0)
        Me.btnViewDoc.Name = "btnViewDoc"
        Me.btnViewDoc.Size = New System.Drawing.Size(25, 21)
        Me.btnViewDoc.TabIndex = 0
        Me.btnViewDoc.Tooltip = "مشاهده سند انتخاب شده"
        '
        'txtDocNo
        '
        Me.txtDocNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDocNo.Border.Class = "TextBoxBorder"
        Me.txtDocNo.FocusHighlightEnabled = True
        Me.txtDocNo.Location = New System.Drawing.Point(323, 0)
        Me.txtDocNo.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtDocNo.Name = "txtDocNo"
        Me.txtDocNo.Size = New System.Drawing.Size(61, 21)
        Me.txtDocNo.TabIndex = 2
        Me.txtDocNo.WatermarkColor = System.Drawing.Color.LightGray
        Me.txtDocNo.WatermarkFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtDocNo.WatermarkText = "ش.سند"
        '
        'cboDocH
        '
        Me.cboDocH.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboDocH.DisplayMember = "Text"
        Me.cboDocH.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboDocH.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDocH.ItemHeight = 15
        Me.cboDocH.Items.AddRange(New Object() {Me.NewDocH, Me.SelectDocH, Me.Automatically})
        Me.cboDocH.Location = New System.Drawing.Point(410, 0)
        Me.cboDocH.Name = "cboDocH"
        Me.cboDocH.Size = New System.Drawing.Size(79, 21)
        Me.cboDocH.TabIndex = 1
        '
        'NewDocH
        '
        Me.NewDocH.Text = "سند جدید"
        '
        'SelectDocH
        '
        Me.SelectDocH.Text = "انتخاب سند"
        '
        'Automatically
        '
        Me.Automatically.Text = "اتوماتیک"
        '
        'txtRowDesc
        '
        Me.txtRowDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRowDesc.Border.Class = "TextBoxBorder"
        Me.txtRowDesc.FocusHighlightEnabled = True
        Me.txtRowDesc.Location = New System.Drawing.Point(1, 0)
        Me.txtRowDesc.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowDesc.Name = "txtRowDesc"
        Me.txtRowDesc.Size = New System.Drawing.Size(203, 21)
        Me.txtRowDesc.TabIndex = 4
        Me.txtRowDesc.WatermarkColor = System.Drawing.Color.LightGray
        Me.txtRowDesc.WatermarkFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic)
        Me.txtRowDesc.WatermarkText = "شرح سند"
        '
        'ucFDate
        '
        Me.ucFDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucFDate.BackColor = System.Drawing.Color.Transparent
        Me.ucFDate.ButtonEnabled = True
        Me.ucFDate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucFDate.Location = New System.Drawing.Point(204, 0)
        Me.ucFDate.Name = "ucFDate"
        Me.ucFDate.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucFDate.Size = New System.Drawing.Size(92, 21)
        Me.ucFDate.TabIndex = 3
        Me.ucFDate.Value = "    /  /"
        '
        'btnSelectDoc
        '
        Me.btnSelectDoc.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSelectDoc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelectDoc.ColorTable = CType(3, DevComponents.DotNetBar.eButtonColor)
        Me.btnSelectDoc.ImageFixedSize = New System.Drawing.Size(16, 16)
        Me.btnSelectDoc.Location = New System.Drawing.Point(297, 0)
        Me.btnSelectDoc.Name = "btnSelectDoc"
        Me.btnSelectDoc.Size = New System.Drawing.Size(25, 21)
        Me.btnSelectDoc.TabIndex = 5
        Me.btnSelectDoc.Text = "..."
        Me.btnSelectDoc.Tooltip = "انتخاب سند"
        '
        'AC_ucDocHSelector
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.btnSelectDoc)
        Me.Controls.Add(Me.ucFDate)
        Me.Controls.Add(Me.txtRowDesc)
        Me.Controls.Add(Me.cboDocH)
        Me.Controls.Add(Me.txtDocNo)
        Me.Controls.Add(Me.btnViewDoc)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name = "AC_ucDocHSelector"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Size = New System.Drawing.Size(490, 21)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnViewDoc As DevComponents.DotNetBar.ButtonX
    Friend WithEvents txtDocNo As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents cboDocH As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents NewDocH As DevComponents.Editors.ComboItem
    Friend WithEvents SelectDocH As DevComponents.Editors.ComboItem
    Friend WithEvents txtRowDesc As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents ucFDate As MelriRia.ucFarsiDate
    Friend WithEvents Automatically As DevComponents.Editors.ComboItem
    Friend WithEvents btnSelectDoc As DevComponents.DotNetBar.ButtonX

End Class
