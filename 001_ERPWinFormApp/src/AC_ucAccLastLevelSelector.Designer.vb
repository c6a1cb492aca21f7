<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AC_ucAccLastLevelSelector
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
        Me.btnSelectAccount = New DevComponents.DotNetBar.ButtonX()
        Me.txtFullRowCode = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtFullRowName = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.btnRemove = New DevComponents.DotNetBar.ButtonX()
        Me.SuspendLayout()
        'btnSelectAccount
        Me.btnSelectAccount.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSelectAccount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelectAccount.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnSelectAccount.Location = New System.Drawing.Point(404, 0)
        Me.btnSelectAccount.Name = "btnSelectAccount"
        Me.btnSelectAccount.Size = New System.Drawing.Size(29, 21)
        Me.btnSelectAccount.TabIndex = 0
        Me.btnSelectAccount.Text = "..."
        Me.btnSelectAccount.Tooltip = "انتخاب حساب"
        'txtFullRowCode
        Me.txtFullRowCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFullRowCode.BackColor = System.Drawing.SystemColors.Info
        Me.txtFullRowCode.Border.Class = "TextBoxBorder"
        Me.txtFullRowCode.Location = New System.Drawing.Point(245, 0)
        Me.txtFullRowCode.Name = "txtFullRowCode"
        Me.txtFullRowCode.ReadOnly = True
        Me.txtFullRowCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFullRowCode.Size = New System.Drawing.Size(128, 21)
        Me.txtFullRowCode.TabIndex = 1
        Me.txtFullRowCode.TabStop = False
        'txtFullRowName
        Me.txtFullRowName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFullRowName.BackColor = System.Drawing.SystemColors.Info
        Me.txtFullRowName.Border.Class = "TextBoxBorder"
        Me.txtFullRowName.Location = New System.Drawing.Point(0, 0)
        Me.txtFullRowName.Name = "txtFullRowName"
        Me.txtFullRowName.ReadOnly = True
        Me.txtFullRowName.Size = New System.Drawing.Size(243, 21)
        Me.txtFullRowName.TabIndex = 2
        Me.txtFullRowName.TabStop = False
        'btnRemove
        Me.btnRemove.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnRemove.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemove.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnRemove.Image = Global.ERP_WinFormApp.My.Resources.Resources.delete21
        Me.btnRemove.Location = New System.Drawing.Point(374, 0)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(29, 21)
        Me.btnRemove.TabIndex = 3
        Me.btnRemove.TabStop = False
        Me.btnRemove.Tooltip = "حذف انتخاب"
        'AC_ucAccLastLevelSelector
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.btnRemove)
        Me.Controls.Add(Me.txtFullRowName)
        Me.Controls.Add(Me.txtFullRowCode)
        Me.Controls.Add(Me.btnSelectAccount)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name = "AC_ucAccLastLevelSelector"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Size = New System.Drawing.Size(433, 21)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnSelectAccount As DevComponents.DotNetBar.ButtonX
    Friend WithEvents txtFullRowCode As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtFullRowName As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnRemove As DevComponents.DotNetBar.ButtonX

End Class
