<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AC_FrmMergeDocH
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblTarget = New DevComponents.DotNetBar.LabelX
        Me.cboTarget = New System.Windows.Forms.ComboBox
        Me.btnMerge = New DevComponents.DotNetBar.ButtonX
        Me.btnExit = New DevComponents.DotNetBar.ButtonX
        Me.SuspendLayout()
        '
        'lblTarget
        '
        Me.lblTarget.Location = New System.Drawing.Point(262, 12)
        Me.lblTarget.Name = "lblTarget"
        Me.lblTarget.Size = New System.Drawing.Size(110, 23)
        Me.lblTarget.TabIndex = 0
        Me.lblTarget.Text = "سند مقصد"
        '
        'cboTarget
        '
        Me.cboTarget.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTarget.Location = New System.Drawing.Point(12, 12)
        Me.cboTarget.Name = "cboTarget"
        Me.cboTarget.Size = New System.Drawing.Size(244, 21)
        Me.cboTarget.TabIndex = 1
        '
        'btnMerge
        '
        Me.btnMerge.Location = New System.Drawing.Point(192, 48)
        Me.btnMerge.Name = "btnMerge"
        Me.btnMerge.Size = New System.Drawing.Size(180, 23)
        Me.btnMerge.TabIndex = 2
        Me.btnMerge.Text = "یکی کردن اسناد"
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(12, 48)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(90, 23)
        Me.btnExit.TabIndex = 3
        Me.btnExit.Text = "خروج"
        '
        'AC_FrmMergeDocH
        '
        Me.ClientSize = New System.Drawing.Size(384, 84)
        Me.Controls.Add(Me.lblTarget)
        Me.Controls.Add(Me.cboTarget)
        Me.Controls.Add(Me.btnMerge)
        Me.Controls.Add(Me.btnExit)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AC_FrmMergeDocH"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "یکی کردن اسناد"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblTarget As DevComponents.DotNetBar.LabelX
    Friend WithEvents cboTarget As System.Windows.Forms.ComboBox
    Friend WithEvents btnMerge As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnExit As DevComponents.DotNetBar.ButtonX
End Class
