<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmTest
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmTest))
        Me.lblTarget1 = New System.Windows.Forms.Label()
        Me.lblResize2 = New System.Windows.Forms.Label()
        Me.lblResize3 = New System.Windows.Forms.Label()
        Me.lblResize5 = New System.Windows.Forms.Label()
        Me.lblResize1 = New System.Windows.Forms.Label()
        Me.lblResize4 = New System.Windows.Forms.Label()
        Me.lblResize7 = New System.Windows.Forms.Label()
        Me.lblResize8 = New System.Windows.Forms.Label()
        Me.lblResize6 = New System.Windows.Forms.Label()
        Me.lblTarget2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ReflectionImage1 = New DevComponents.DotNetBar.Controls.ReflectionImage()
        Me.ColorPickerButton1 = New DevComponents.DotNetBar.ColorPickerButton()
        Me.txtLen = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.lblLen = New DevComponents.DotNetBar.LabelX()
        Me.SuspendLayout()
        '
        'lblTarget1
        '
        Me.lblTarget1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTarget1.Location = New System.Drawing.Point(448, 65)
        Me.lblTarget1.Name = "lblTarget1"
        Me.lblTarget1.Size = New System.Drawing.Size(188, 23)
        Me.lblTarget1.TabIndex = 2
        Me.lblTarget1.Text = "Label to resize andmove"
        Me.lblTarget1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblResize2
        '
        Me.lblResize2.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblResize2.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblResize2.Cursor = System.Windows.Forms.Cursors.SizeWE
        Me.lblResize2.Location = New System.Drawing.Point(355, 26)
        Me.lblResize2.Name = "lblResize2"
        Me.lblResize2.Size = New System.Drawing.Size(8, 8)
        Me.lblResize2.TabIndex = 16
        Me.lblResize2.Visible = False
        '
        'lblResize3
        '
        Me.lblResize3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblResize3.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblResize3.Cursor = System.Windows.Forms.Cursors.SizeNWSE
        Me.lblResize3.Location = New System.Drawing.Point(355, 41)
        Me.lblResize3.Name = "lblResize3"
        Me.lblResize3.Size = New System.Drawing.Size(8, 8)
        Me.lblResize3.TabIndex = 15
        Me.lblResize3.Visible = False
        '
        'lblResize5
        '
        Me.lblResize5.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblResize5.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblResize5.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.lblResize5.Location = New System.Drawing.Point(341, 41)
        Me.lblResize5.Name = "lblResize5"
        Me.lblResize5.Size = New System.Drawing.Size(8, 8)
        Me.lblResize5.TabIndex = 14
        Me.lblResize5.Visible = False
        '
        'lblResize1
        '
        Me.lblResize1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblResize1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblResize1.Cursor = System.Windows.Forms.Cursors.SizeNESW
        Me.lblResize1.Location = New System.Drawing.Point(355, 12)
        Me.lblResize1.Name = "lblResize1"
        Me.lblResize1.Size = New System.Drawing.Size(8, 8)
        Me.lblResize1.TabIndex = 13
        Me.lblResize1.Visible = False
        '
        'lblResize4
        '
        Me.lblResize4.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblResize4.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblResize4.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.lblResize4.Location = New System.Drawing.Point(341, 12)
        Me.lblResize4.Name = "lblResize4"
        Me.lblResize4.Size = New System.Drawing.Size(8, 8)
        Me.lblResize4.TabIndex = 12
        Me.lblResize4.Visible = False
        '
        'lblResize7
        '
        Me.lblResize7.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblResize7.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblResize7.Cursor = System.Windows.Forms.Cursors.SizeWE
        Me.lblResize7.Location = New System.Drawing.Point(327, 26)
        Me.lblResize7.Name = "lblResize7"
        Me.lblResize7.Size = New System.Drawing.Size(8, 8)
        Me.lblResize7.TabIndex = 11
        Me.lblResize7.Visible = False
        '
        'lblResize8
        '
        Me.lblResize8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblResize8.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblResize8.Cursor = System.Windows.Forms.Cursors.SizeNESW
        Me.lblResize8.Location = New System.Drawing.Point(327, 41)
        Me.lblResize8.Name = "lblResize8"
        Me.lblResize8.Size = New System.Drawing.Size(8, 8)
        Me.lblResize8.TabIndex = 10
        Me.lblResize8.Visible = False
        '
        'lblResize6
        '
        Me.lblResize6.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblResize6.Cursor = System.Windows.Forms.Cursors.SizeNWSE
        Me.lblResize6.Location = New System.Drawing.Point(327, 12)
        Me.lblResize6.Name = "lblResize6"
        Me.lblResize6.Size = New System.Drawing.Size(8, 8)
        Me.lblResize6.TabIndex = 9
        Me.lblResize6.Visible = False
        '
        'lblTarget2
        '
        Me.lblTarget2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTarget2.Location = New System.Drawing.Point(448, 107)
        Me.lblTarget2.Name = "lblTarget2"
        Me.lblTarget2.Size = New System.Drawing.Size(188, 64)
        Me.lblTarget2.TabIndex = 17
        Me.lblTarget2.Text = "Label to resize andmove"
        Me.lblTarget2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(448, 180)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(143, 57)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "Label1"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(12, 291)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 19
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(12, 265)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(212, 21)
        Me.TextBox1.TabIndex = 20
        Me.TextBox1.Text = "1000000"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(12, 12)
        Me.TextBox2.Multiline = True
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(212, 179)
        Me.TextBox2.TabIndex = 21
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(230, 12)
        Me.TextBox3.Multiline = True
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(212, 179)
        Me.TextBox3.TabIndex = 22
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(588, 411)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 23
        Me.Button2.Text = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(416, 158)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(143, 57)
        Me.Label2.TabIndex = 25
        Me.Label2.Text = "Label2"
        '
        'ReflectionImage1
        '
        Me.ReflectionImage1.Image = Global.ERP_WinFormApp.My.Resources.Resources.logo
        Me.ReflectionImage1.Location = New System.Drawing.Point(300, 266)
        Me.ReflectionImage1.Name = "ReflectionImage1"
        Me.ReflectionImage1.Size = New System.Drawing.Size(291, 186)
        Me.ReflectionImage1.TabIndex = 26
        '
        'ColorPickerButton1
        '
        Me.ColorPickerButton1.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ColorPickerButton1.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.ColorPickerButton1.Image = CType(resources.GetObject("ColorPickerButton1.Image"), System.Drawing.Image)
        Me.ColorPickerButton1.Location = New System.Drawing.Point(524, 282)
        Me.ColorPickerButton1.Name = "ColorPickerButton1"
        Me.ColorPickerButton1.SelectedColorImageRectangle = New System.Drawing.Rectangle(2, 2, 12, 12)
        Me.ColorPickerButton1.Size = New System.Drawing.Size(102, 23)
        Me.ColorPickerButton1.TabIndex = 24
        '
        'txtLen
        '
        '
        '
        '
        Me.txtLen.Border.Class = "TextBoxBorder"
        Me.txtLen.Location = New System.Drawing.Point(12, 446)
        Me.txtLen.Name = "txtLen"
        Me.txtLen.Size = New System.Drawing.Size(716, 21)
        Me.txtLen.TabIndex = 27
        '
        'lblLen
        '
        Me.lblLen.Location = New System.Drawing.Point(12, 417)
        Me.lblLen.Name = "lblLen"
        Me.lblLen.Size = New System.Drawing.Size(75, 23)
        Me.lblLen.TabIndex = 28
        Me.lblLen.Text = "Text Length"
        '
        'FrmTest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.ClientSize = New System.Drawing.Size(740, 479)
        Me.Controls.Add(Me.lblLen)
        Me.Controls.Add(Me.txtLen)
        Me.Controls.Add(Me.ReflectionImage1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ColorPickerButton1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblTarget2)
        Me.Controls.Add(Me.lblResize2)
        Me.Controls.Add(Me.lblResize3)
        Me.Controls.Add(Me.lblResize5)
        Me.Controls.Add(Me.lblResize1)
        Me.Controls.Add(Me.lblResize4)
        Me.Controls.Add(Me.lblResize7)
        Me.Controls.Add(Me.lblResize8)
        Me.Controls.Add(Me.lblResize6)
        Me.Controls.Add(Me.lblTarget1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name = "FrmTest"
        Me.Text = "FrmTest"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblTarget1 As System.Windows.Forms.Label
    Friend WithEvents lblResize2 As System.Windows.Forms.Label
    Friend WithEvents lblResize3 As System.Windows.Forms.Label
    Friend WithEvents lblResize5 As System.Windows.Forms.Label
    Friend WithEvents lblResize1 As System.Windows.Forms.Label
    Friend WithEvents lblResize4 As System.Windows.Forms.Label
    Friend WithEvents lblResize7 As System.Windows.Forms.Label
    Friend WithEvents lblResize8 As System.Windows.Forms.Label
    Friend WithEvents lblResize6 As System.Windows.Forms.Label
    Friend WithEvents lblTarget2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents ColorPickerButton1 As DevComponents.DotNetBar.ColorPickerButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ReflectionImage1 As DevComponents.DotNetBar.Controls.ReflectionImage
    Friend WithEvents txtLen As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lblLen As DevComponents.DotNetBar.LabelX
End Class
