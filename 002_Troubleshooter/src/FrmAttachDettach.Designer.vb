<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAttachDettach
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAttachDettach))
        Me.btnAttach = New System.Windows.Forms.Button
        Me.btnDetach = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'btnAttach
        '
        Me.btnAttach.BackColor = System.Drawing.Color.Transparent
        Me.btnAttach.Location = New System.Drawing.Point(12, 12)
        Me.btnAttach.Name = "btnAttach"
        Me.btnAttach.Size = New System.Drawing.Size(339, 28)
        Me.btnAttach.TabIndex = 7
        Me.btnAttach.Text = "متصل کردن فایل پایگاه داده"
        Me.btnAttach.UseVisualStyleBackColor = False
        '
        'btnDetach
        '
        Me.btnDetach.BackColor = System.Drawing.Color.Transparent
        Me.btnDetach.Location = New System.Drawing.Point(12, 46)
        Me.btnDetach.Name = "btnDetach"
        Me.btnDetach.Size = New System.Drawing.Size(339, 28)
        Me.btnDetach.TabIndex = 9
        Me.btnDetach.Text = "جدا کردن فایل پایگاه داده"
        Me.btnDetach.UseVisualStyleBackColor = False
        '
        'FrmAttachDettach
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(358, 85)
        Me.Controls.Add(Me.btnDetach)
        Me.Controls.Add(Me.btnAttach)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmAttachDettach"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "متصل کردن فایل پایگاه داده"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnAttach As System.Windows.Forms.Button
    Friend WithEvents btnDetach As System.Windows.Forms.Button
End Class
