<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmConnectionStringBuilder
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmConnectionStringBuilder))
        Me.cboSqlServerInstances = New System.Windows.Forms.ComboBox
        Me.btnGet_SqlServerInstances = New System.Windows.Forms.Button
        Me.GroupBox_SqlAuthentication = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.txtUserName = New System.Windows.Forms.TextBox
        Me.optWindowsAuthentication = New System.Windows.Forms.RadioButton
        Me.optSqlServerAuthentication = New System.Windows.Forms.RadioButton
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnExit = New System.Windows.Forms.Button
        Me.GroupBox_SqlAuthentication.SuspendLayout()
        Me.SuspendLayout()
        '
        'cboSqlServerInstances
        '
        Me.cboSqlServerInstances.FormattingEnabled = True
        Me.cboSqlServerInstances.Location = New System.Drawing.Point(12, 12)
        Me.cboSqlServerInstances.Name = "cboSqlServerInstances"
        Me.cboSqlServerInstances.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboSqlServerInstances.Size = New System.Drawing.Size(173, 21)
        Me.cboSqlServerInstances.TabIndex = 0
        '
        'btnGet_SqlServerInstances
        '
        Me.btnGet_SqlServerInstances.BackColor = System.Drawing.Color.Transparent
        Me.btnGet_SqlServerInstances.Location = New System.Drawing.Point(191, 12)
        Me.btnGet_SqlServerInstances.Name = "btnGet_SqlServerInstances"
        Me.btnGet_SqlServerInstances.Size = New System.Drawing.Size(160, 21)
        Me.btnGet_SqlServerInstances.TabIndex = 2
        Me.btnGet_SqlServerInstances.Text = "بازیابی سرورهای پایگاه داده"
        Me.btnGet_SqlServerInstances.UseVisualStyleBackColor = False
        '
        'GroupBox_SqlAuthentication
        '
        Me.GroupBox_SqlAuthentication.Controls.Add(Me.Label2)
        Me.GroupBox_SqlAuthentication.Controls.Add(Me.Label1)
        Me.GroupBox_SqlAuthentication.Controls.Add(Me.txtPassword)
        Me.GroupBox_SqlAuthentication.Controls.Add(Me.txtUserName)
        Me.GroupBox_SqlAuthentication.Location = New System.Drawing.Point(12, 62)
        Me.GroupBox_SqlAuthentication.Name = "GroupBox_SqlAuthentication"
        Me.GroupBox_SqlAuthentication.Size = New System.Drawing.Size(339, 83)
        Me.GroupBox_SqlAuthentication.TabIndex = 4
        Me.GroupBox_SqlAuthentication.TabStop = False
        Me.GroupBox_SqlAuthentication.Text = "تنظیمات مخصوص نسخه شبکه"
        Me.GroupBox_SqlAuthentication.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(222, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(109, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "گذرواژه کاربر پایگاه داده"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(222, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "نام کاربر پایگاه داده"
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(116, 47)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(8226)
        Me.txtPassword.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPassword.Size = New System.Drawing.Size(100, 21)
        Me.txtPassword.TabIndex = 1
        Me.txtPassword.Text = "123"
        '
        'txtUserName
        '
        Me.txtUserName.Location = New System.Drawing.Point(116, 20)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUserName.Size = New System.Drawing.Size(100, 21)
        Me.txtUserName.TabIndex = 0
        Me.txtUserName.Text = "sa"
        '
        'optWindowsAuthentication
        '
        Me.optWindowsAuthentication.AutoSize = True
        Me.optWindowsAuthentication.Checked = True
        Me.optWindowsAuthentication.Location = New System.Drawing.Point(253, 39)
        Me.optWindowsAuthentication.Name = "optWindowsAuthentication"
        Me.optWindowsAuthentication.Size = New System.Drawing.Size(98, 17)
        Me.optWindowsAuthentication.TabIndex = 5
        Me.optWindowsAuthentication.TabStop = True
        Me.optWindowsAuthentication.Text = "نسخه تک کاربره"
        Me.optWindowsAuthentication.UseVisualStyleBackColor = True
        '
        'optSqlServerAuthentication
        '
        Me.optSqlServerAuthentication.AutoSize = True
        Me.optSqlServerAuthentication.Location = New System.Drawing.Point(164, 39)
        Me.optSqlServerAuthentication.Name = "optSqlServerAuthentication"
        Me.optSqlServerAuthentication.Size = New System.Drawing.Size(83, 17)
        Me.optSqlServerAuthentication.TabIndex = 6
        Me.optSqlServerAuthentication.Text = "نسخه شبکه"
        Me.optSqlServerAuthentication.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.BackColor = System.Drawing.Color.Transparent
        Me.btnSave.Location = New System.Drawing.Point(234, 151)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(117, 21)
        Me.btnSave.TabIndex = 7
        Me.btnSave.Text = "ذخیره سازی تنظیمات"
        Me.btnSave.UseVisualStyleBackColor = False
        '
        'btnExit
        '
        Me.btnExit.BackColor = System.Drawing.Color.Transparent
        Me.btnExit.Location = New System.Drawing.Point(111, 151)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(117, 21)
        Me.btnExit.TabIndex = 8
        Me.btnExit.Text = "خروج"
        Me.btnExit.UseVisualStyleBackColor = False
        '
        'FrmConnectionStringBuilder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(358, 181)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.optSqlServerAuthentication)
        Me.Controls.Add(Me.optWindowsAuthentication)
        Me.Controls.Add(Me.GroupBox_SqlAuthentication)
        Me.Controls.Add(Me.btnGet_SqlServerInstances)
        Me.Controls.Add(Me.cboSqlServerInstances)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmConnectionStringBuilder"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "تنظیمات رشته اتصال به پایگاه داده"
        Me.GroupBox_SqlAuthentication.ResumeLayout(False)
        Me.GroupBox_SqlAuthentication.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cboSqlServerInstances As System.Windows.Forms.ComboBox
    Friend WithEvents btnGet_SqlServerInstances As System.Windows.Forms.Button
    Friend WithEvents GroupBox_SqlAuthentication As System.Windows.Forms.GroupBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtUserName As System.Windows.Forms.TextBox
    Friend WithEvents optWindowsAuthentication As System.Windows.Forms.RadioButton
    Friend WithEvents optSqlServerAuthentication As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
End Class
