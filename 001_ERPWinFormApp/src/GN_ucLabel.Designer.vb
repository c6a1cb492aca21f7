<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GN_ucLabel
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
        Me.lblMain = New System.Windows.Forms.Label()
        Me.lblResize6 = New System.Windows.Forms.Label()
        Me.lblResize8 = New System.Windows.Forms.Label()
        Me.lblResize7 = New System.Windows.Forms.Label()
        Me.lblResize4 = New System.Windows.Forms.Label()
        Me.lblResize1 = New System.Windows.Forms.Label()
        Me.lblResize5 = New System.Windows.Forms.Label()
        Me.lblResize3 = New System.Windows.Forms.Label()
        Me.lblResize2 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblMain
        '
        Me.lblMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMain.Location = New System.Drawing.Point(3, 5)
        Me.lblMain.Name = "lblMain"
        Me.lblMain.Size = New System.Drawing.Size(228, 27)
        Me.lblMain.TabIndex = 0
        Me.lblMain.Text = "Label1"
        Me.lblMain.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblResize6
        '
        Me.lblResize6.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblResize6.Cursor = System.Windows.Forms.Cursors.SizeNWSE
        Me.lblResize6.Location = New System.Drawing.Point(0, 0)
        Me.lblResize6.Name = "lblResize6"
        Me.lblResize6.Size = New System.Drawing.Size(8, 8)
        Me.lblResize6.TabIndex = 1
        Me.lblResize6.Visible = False
        '
        'lblResize8
        '
        Me.lblResize8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblResize8.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblResize8.Cursor = System.Windows.Forms.Cursors.SizeNESW
        Me.lblResize8.Location = New System.Drawing.Point(0, 29)
        Me.lblResize8.Name = "lblResize8"
        Me.lblResize8.Size = New System.Drawing.Size(8, 8)
        Me.lblResize8.TabIndex = 2
        Me.lblResize8.Visible = False
        '
        'lblResize7
        '
        Me.lblResize7.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblResize7.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblResize7.Cursor = System.Windows.Forms.Cursors.SizeWE
        Me.lblResize7.Location = New System.Drawing.Point(0, 14)
        Me.lblResize7.Name = "lblResize7"
        Me.lblResize7.Size = New System.Drawing.Size(8, 8)
        Me.lblResize7.TabIndex = 3
        Me.lblResize7.Visible = False
        '
        'lblResize4
        '
        Me.lblResize4.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblResize4.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblResize4.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.lblResize4.Location = New System.Drawing.Point(111, 0)
        Me.lblResize4.Name = "lblResize4"
        Me.lblResize4.Size = New System.Drawing.Size(8, 8)
        Me.lblResize4.TabIndex = 4
        Me.lblResize4.Visible = False
        '
        'lblResize1
        '
        Me.lblResize1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblResize1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblResize1.Cursor = System.Windows.Forms.Cursors.SizeNESW
        Me.lblResize1.Location = New System.Drawing.Point(226, 0)
        Me.lblResize1.Name = "lblResize1"
        Me.lblResize1.Size = New System.Drawing.Size(8, 8)
        Me.lblResize1.TabIndex = 5
        Me.lblResize1.Visible = False
        '
        'lblResize5
        '
        Me.lblResize5.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblResize5.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblResize5.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.lblResize5.Location = New System.Drawing.Point(111, 29)
        Me.lblResize5.Name = "lblResize5"
        Me.lblResize5.Size = New System.Drawing.Size(8, 8)
        Me.lblResize5.TabIndex = 6
        Me.lblResize5.Visible = False
        '
        'lblResize3
        '
        Me.lblResize3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblResize3.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblResize3.Cursor = System.Windows.Forms.Cursors.SizeNWSE
        Me.lblResize3.Location = New System.Drawing.Point(226, 29)
        Me.lblResize3.Name = "lblResize3"
        Me.lblResize3.Size = New System.Drawing.Size(8, 8)
        Me.lblResize3.TabIndex = 7
        Me.lblResize3.Visible = False
        '
        'lblResize2
        '
        Me.lblResize2.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblResize2.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblResize2.Cursor = System.Windows.Forms.Cursors.SizeWE
        Me.lblResize2.Location = New System.Drawing.Point(226, 14)
        Me.lblResize2.Name = "lblResize2"
        Me.lblResize2.Size = New System.Drawing.Size(8, 8)
        Me.lblResize2.TabIndex = 8
        Me.lblResize2.Visible = False
        '
        'GN_ucLabel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.lblResize2)
        Me.Controls.Add(Me.lblResize3)
        Me.Controls.Add(Me.lblResize5)
        Me.Controls.Add(Me.lblResize1)
        Me.Controls.Add(Me.lblResize4)
        Me.Controls.Add(Me.lblResize7)
        Me.Controls.Add(Me.lblResize8)
        Me.Controls.Add(Me.lblResize6)
        Me.Controls.Add(Me.lblMain)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name = "GN_ucLabel"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Size = New System.Drawing.Size(234, 37)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblMain As System.Windows.Forms.Label
    Friend WithEvents lblResize6 As System.Windows.Forms.Label
    Friend WithEvents lblResize8 As System.Windows.Forms.Label
    Friend WithEvents lblResize7 As System.Windows.Forms.Label
    Friend WithEvents lblResize4 As System.Windows.Forms.Label
    Friend WithEvents lblResize1 As System.Windows.Forms.Label
    Friend WithEvents lblResize5 As System.Windows.Forms.Label
    Friend WithEvents lblResize3 As System.Windows.Forms.Label
    Friend WithEvents lblResize2 As System.Windows.Forms.Label

End Class
