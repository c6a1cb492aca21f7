<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucProgress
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
        Me.components = New System.ComponentModel.Container()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lbl1 = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lbl6 = New System.Windows.Forms.Label()
        Me.lbl5 = New System.Windows.Forms.Label()
        Me.lbl4 = New System.Windows.Forms.Label()
        Me.lbl3 = New System.Windows.Forms.Label()
        Me.lbl2 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Navy
        Me.Label7.Location = New System.Drawing.Point(129, 6)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(5, 6)
        Me.Label7.TabIndex = 29
        Me.Label7.Tag = "1"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Navy
        Me.Label4.Location = New System.Drawing.Point(80, 6)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(5, 6)
        Me.Label4.TabIndex = 27
        Me.Label4.Tag = "1"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Navy
        Me.Label3.Location = New System.Drawing.Point(56, 6)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(5, 6)
        Me.Label3.TabIndex = 26
        Me.Label3.Tag = "1"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Navy
        Me.Label2.Location = New System.Drawing.Point(32, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(5, 6)
        Me.Label2.TabIndex = 25
        Me.Label2.Tag = "1"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(9, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(5, 6)
        Me.Label1.TabIndex = 24
        Me.Label1.Tag = "1"
        '
        'lbl1
        '
        Me.lbl1.BackColor = System.Drawing.Color.LightSkyBlue
        Me.lbl1.Location = New System.Drawing.Point(1, 1)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.Size = New System.Drawing.Size(21, 18)
        Me.lbl1.TabIndex = 18
        Me.lbl1.Tag = "1"
        '
        'Timer1
        '
        Me.Timer1.Interval = 300
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Navy
        Me.Label8.Location = New System.Drawing.Point(104, 6)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(5, 6)
        Me.Label8.TabIndex = 28
        Me.Label8.Tag = "1"
        '
        'lbl6
        '
        Me.lbl6.BackColor = System.Drawing.Color.LightSkyBlue
        Me.lbl6.Location = New System.Drawing.Point(121, 1)
        Me.lbl6.Name = "lbl6"
        Me.lbl6.Size = New System.Drawing.Size(21, 18)
        Me.lbl6.TabIndex = 23
        Me.lbl6.Tag = "6"
        '
        'lbl5
        '
        Me.lbl5.BackColor = System.Drawing.Color.LightSkyBlue
        Me.lbl5.Location = New System.Drawing.Point(97, 1)
        Me.lbl5.Name = "lbl5"
        Me.lbl5.Size = New System.Drawing.Size(21, 18)
        Me.lbl5.TabIndex = 22
        Me.lbl5.Tag = "5"
        '
        'lbl4
        '
        Me.lbl4.BackColor = System.Drawing.Color.LightSkyBlue
        Me.lbl4.Location = New System.Drawing.Point(73, 1)
        Me.lbl4.Name = "lbl4"
        Me.lbl4.Size = New System.Drawing.Size(21, 18)
        Me.lbl4.TabIndex = 21
        Me.lbl4.Tag = "4"
        '
        'lbl3
        '
        Me.lbl3.BackColor = System.Drawing.Color.LightSkyBlue
        Me.lbl3.Location = New System.Drawing.Point(49, 1)
        Me.lbl3.Name = "lbl3"
        Me.lbl3.Size = New System.Drawing.Size(21, 18)
        Me.lbl3.TabIndex = 20
        Me.lbl3.Tag = "3"
        '
        'lbl2
        '
        Me.lbl2.BackColor = System.Drawing.Color.LightSkyBlue
        Me.lbl2.Location = New System.Drawing.Point(25, 1)
        Me.lbl2.Name = "lbl2"
        Me.lbl2.Size = New System.Drawing.Size(21, 18)
        Me.lbl2.TabIndex = 19
        Me.lbl2.Tag = "2"
        '
        'ucProgress
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lbl1)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.lbl6)
        Me.Controls.Add(Me.lbl5)
        Me.Controls.Add(Me.lbl4)
        Me.Controls.Add(Me.lbl3)
        Me.Controls.Add(Me.lbl2)
        Me.Name = "ucProgress"
        Me.Size = New System.Drawing.Size(144, 20)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lbl1 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lbl6 As System.Windows.Forms.Label
    Friend WithEvents lbl5 As System.Windows.Forms.Label
    Friend WithEvents lbl4 As System.Windows.Forms.Label
    Friend WithEvents lbl3 As System.Windows.Forms.Label
    Friend WithEvents lbl2 As System.Windows.Forms.Label
End Class
