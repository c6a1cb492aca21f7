<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFarsiCalendar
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmFarsiCalendar))
        Me.txtToday = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.PanelBackground = New DevComponents.DotNetBar.PanelEx
        Me.txtEn_Date = New System.Windows.Forms.TextBox
        Me.txtFa_Date = New System.Windows.Forms.TextBox
        Me.lblDay38 = New System.Windows.Forms.Label
        Me.lblDay37 = New System.Windows.Forms.Label
        Me.lblDay36 = New System.Windows.Forms.Label
        Me.lblDay35 = New System.Windows.Forms.Label
        Me.lblDay34 = New System.Windows.Forms.Label
        Me.lblDay33 = New System.Windows.Forms.Label
        Me.lblDay32 = New System.Windows.Forms.Label
        Me.lblDay31 = New System.Windows.Forms.Label
        Me.lblDay30 = New System.Windows.Forms.Label
        Me.lblDay29 = New System.Windows.Forms.Label
        Me.lblDay28 = New System.Windows.Forms.Label
        Me.lblDay27 = New System.Windows.Forms.Label
        Me.lblDay26 = New System.Windows.Forms.Label
        Me.lblDay25 = New System.Windows.Forms.Label
        Me.lblDay24 = New System.Windows.Forms.Label
        Me.lblDay23 = New System.Windows.Forms.Label
        Me.lblDay22 = New System.Windows.Forms.Label
        Me.lblDay21 = New System.Windows.Forms.Label
        Me.lblDay20 = New System.Windows.Forms.Label
        Me.lblDay19 = New System.Windows.Forms.Label
        Me.lblDay18 = New System.Windows.Forms.Label
        Me.lblDay17 = New System.Windows.Forms.Label
        Me.lblDay16 = New System.Windows.Forms.Label
        Me.lblDay15 = New System.Windows.Forms.Label
        Me.lblDay14 = New System.Windows.Forms.Label
        Me.lblDay13 = New System.Windows.Forms.Label
        Me.lblDay12 = New System.Windows.Forms.Label
        Me.lblDay11 = New System.Windows.Forms.Label
        Me.lblDay10 = New System.Windows.Forms.Label
        Me.lblDay9 = New System.Windows.Forms.Label
        Me.lblDay8 = New System.Windows.Forms.Label
        Me.lblDay7 = New System.Windows.Forms.Label
        Me.lblDay6 = New System.Windows.Forms.Label
        Me.lblDay5 = New System.Windows.Forms.Label
        Me.lblDay4 = New System.Windows.Forms.Label
        Me.lblDay3 = New System.Windows.Forms.Label
        Me.lblDay2 = New System.Windows.Forms.Label
        Me.lblDay1 = New System.Windows.Forms.Label
        Me.lblDay0 = New System.Windows.Forms.Label
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.txtYear = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.cmdNextYear = New DevComponents.DotNetBar.ButtonX
        Me.cmdPreviousYear = New DevComponents.DotNetBar.ButtonX
        Me.cmdToday = New DevComponents.DotNetBar.ButtonX
        Me.PanelBackground.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtToday
        '
        Me.txtToday.BackColor = System.Drawing.SystemColors.Info
        Me.txtToday.Border.Class = "TextBoxBorder"
        Me.txtToday.Location = New System.Drawing.Point(3, 3)
        Me.txtToday.Name = "txtToday"
        Me.txtToday.ReadOnly = True
        Me.txtToday.Size = New System.Drawing.Size(100, 21)
        Me.txtToday.TabIndex = 0
        Me.txtToday.TabStop = False
        Me.txtToday.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'PanelBackground
        '
        Me.PanelBackground.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackground.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackground.Controls.Add(Me.txtEn_Date)
        Me.PanelBackground.Controls.Add(Me.txtFa_Date)
        Me.PanelBackground.Controls.Add(Me.lblDay38)
        Me.PanelBackground.Controls.Add(Me.lblDay37)
        Me.PanelBackground.Controls.Add(Me.lblDay36)
        Me.PanelBackground.Controls.Add(Me.lblDay35)
        Me.PanelBackground.Controls.Add(Me.lblDay34)
        Me.PanelBackground.Controls.Add(Me.lblDay33)
        Me.PanelBackground.Controls.Add(Me.lblDay32)
        Me.PanelBackground.Controls.Add(Me.lblDay31)
        Me.PanelBackground.Controls.Add(Me.lblDay30)
        Me.PanelBackground.Controls.Add(Me.lblDay29)
        Me.PanelBackground.Controls.Add(Me.lblDay28)
        Me.PanelBackground.Controls.Add(Me.lblDay27)
        Me.PanelBackground.Controls.Add(Me.lblDay26)
        Me.PanelBackground.Controls.Add(Me.lblDay25)
        Me.PanelBackground.Controls.Add(Me.lblDay24)
        Me.PanelBackground.Controls.Add(Me.lblDay23)
        Me.PanelBackground.Controls.Add(Me.lblDay22)
        Me.PanelBackground.Controls.Add(Me.lblDay21)
        Me.PanelBackground.Controls.Add(Me.lblDay20)
        Me.PanelBackground.Controls.Add(Me.lblDay19)
        Me.PanelBackground.Controls.Add(Me.lblDay18)
        Me.PanelBackground.Controls.Add(Me.lblDay17)
        Me.PanelBackground.Controls.Add(Me.lblDay16)
        Me.PanelBackground.Controls.Add(Me.lblDay15)
        Me.PanelBackground.Controls.Add(Me.lblDay14)
        Me.PanelBackground.Controls.Add(Me.lblDay13)
        Me.PanelBackground.Controls.Add(Me.lblDay12)
        Me.PanelBackground.Controls.Add(Me.lblDay11)
        Me.PanelBackground.Controls.Add(Me.lblDay10)
        Me.PanelBackground.Controls.Add(Me.lblDay9)
        Me.PanelBackground.Controls.Add(Me.lblDay8)
        Me.PanelBackground.Controls.Add(Me.lblDay7)
        Me.PanelBackground.Controls.Add(Me.lblDay6)
        Me.PanelBackground.Controls.Add(Me.lblDay5)
        Me.PanelBackground.Controls.Add(Me.lblDay4)
        Me.PanelBackground.Controls.Add(Me.lblDay3)
        Me.PanelBackground.Controls.Add(Me.lblDay2)
        Me.PanelBackground.Controls.Add(Me.lblDay1)
        Me.PanelBackground.Controls.Add(Me.lblDay0)
        Me.PanelBackground.Controls.Add(Me.ListBox1)
        Me.PanelBackground.Controls.Add(Me.txtYear)
        Me.PanelBackground.Controls.Add(Me.cmdNextYear)
        Me.PanelBackground.Controls.Add(Me.cmdPreviousYear)
        Me.PanelBackground.Controls.Add(Me.cmdToday)
        Me.PanelBackground.Controls.Add(Me.txtToday)
        Me.PanelBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackground.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackground.Name = "PanelBackground"
        Me.PanelBackground.Size = New System.Drawing.Size(293, 188)
        Me.PanelBackground.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelBackground.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelBackground.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelBackground.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelBackground.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelBackground.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelBackground.Style.GradientAngle = 90
        Me.PanelBackground.TabIndex = 1
        '
        'txtEn_Date
        '
        Me.txtEn_Date.BackColor = System.Drawing.SystemColors.Info
        Me.txtEn_Date.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtEn_Date.Enabled = False
        Me.txtEn_Date.Location = New System.Drawing.Point(2, 158)
        Me.txtEn_Date.Name = "txtEn_Date"
        Me.txtEn_Date.Size = New System.Drawing.Size(76, 14)
        Me.txtEn_Date.TabIndex = 87
        Me.txtEn_Date.Text = "10/16/2000"
        Me.txtEn_Date.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtEn_Date.Visible = False
        '
        'txtFa_Date
        '
        Me.txtFa_Date.BackColor = System.Drawing.SystemColors.Info
        Me.txtFa_Date.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtFa_Date.Enabled = False
        Me.txtFa_Date.Location = New System.Drawing.Point(2, 173)
        Me.txtFa_Date.Name = "txtFa_Date"
        Me.txtFa_Date.Size = New System.Drawing.Size(76, 14)
        Me.txtFa_Date.TabIndex = 86
        Me.txtFa_Date.Text = "1385/10/20"
        Me.txtFa_Date.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtFa_Date.Visible = False
        '
        'lblDay38
        '
        Me.lblDay38.BackColor = System.Drawing.Color.LightGray
        Me.lblDay38.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDay38.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblDay38.Location = New System.Drawing.Point(84, 157)
        Me.lblDay38.Name = "lblDay38"
        Me.lblDay38.Size = New System.Drawing.Size(25, 24)
        Me.lblDay38.TabIndex = 85
        Me.lblDay38.Tag = "سه شنبه"
        Me.lblDay38.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay37
        '
        Me.lblDay37.BackColor = System.Drawing.Color.LightGray
        Me.lblDay37.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDay37.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblDay37.Location = New System.Drawing.Point(111, 157)
        Me.lblDay37.Name = "lblDay37"
        Me.lblDay37.Size = New System.Drawing.Size(25, 24)
        Me.lblDay37.TabIndex = 84
        Me.lblDay37.Tag = "دوشنبه"
        Me.lblDay37.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay36
        '
        Me.lblDay36.BackColor = System.Drawing.Color.LightGray
        Me.lblDay36.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDay36.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblDay36.Location = New System.Drawing.Point(138, 157)
        Me.lblDay36.Name = "lblDay36"
        Me.lblDay36.Size = New System.Drawing.Size(25, 24)
        Me.lblDay36.TabIndex = 83
        Me.lblDay36.Tag = "یکشنبه"
        Me.lblDay36.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay35
        '
        Me.lblDay35.BackColor = System.Drawing.Color.LightGray
        Me.lblDay35.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDay35.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblDay35.Location = New System.Drawing.Point(165, 157)
        Me.lblDay35.Name = "lblDay35"
        Me.lblDay35.Size = New System.Drawing.Size(25, 24)
        Me.lblDay35.TabIndex = 82
        Me.lblDay35.Tag = "شنبه"
        Me.lblDay35.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay34
        '
        Me.lblDay34.BackColor = System.Drawing.Color.LightGray
        Me.lblDay34.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDay34.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblDay34.ForeColor = System.Drawing.Color.Red
        Me.lblDay34.Location = New System.Drawing.Point(3, 131)
        Me.lblDay34.Name = "lblDay34"
        Me.lblDay34.Size = New System.Drawing.Size(25, 24)
        Me.lblDay34.TabIndex = 81
        Me.lblDay34.Tag = "جمعه"
        Me.lblDay34.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay33
        '
        Me.lblDay33.BackColor = System.Drawing.Color.LightGray
        Me.lblDay33.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDay33.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblDay33.Location = New System.Drawing.Point(30, 131)
        Me.lblDay33.Name = "lblDay33"
        Me.lblDay33.Size = New System.Drawing.Size(25, 24)
        Me.lblDay33.TabIndex = 80
        Me.lblDay33.Tag = "پنجشنبه"
        Me.lblDay33.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay32
        '
        Me.lblDay32.BackColor = System.Drawing.Color.LightGray
        Me.lblDay32.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDay32.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblDay32.Location = New System.Drawing.Point(57, 131)
        Me.lblDay32.Name = "lblDay32"
        Me.lblDay32.Size = New System.Drawing.Size(25, 24)
        Me.lblDay32.TabIndex = 79
        Me.lblDay32.Tag = "چهارشنبه"
        Me.lblDay32.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay31
        '
        Me.lblDay31.BackColor = System.Drawing.Color.LightGray
        Me.lblDay31.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDay31.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblDay31.Location = New System.Drawing.Point(84, 131)
        Me.lblDay31.Name = "lblDay31"
        Me.lblDay31.Size = New System.Drawing.Size(25, 24)
        Me.lblDay31.TabIndex = 78
        Me.lblDay31.Tag = "سه شنبه"
        Me.lblDay31.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay30
        '
        Me.lblDay30.BackColor = System.Drawing.Color.LightGray
        Me.lblDay30.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDay30.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblDay30.Location = New System.Drawing.Point(111, 131)
        Me.lblDay30.Name = "lblDay30"
        Me.lblDay30.Size = New System.Drawing.Size(25, 24)
        Me.lblDay30.TabIndex = 77
        Me.lblDay30.Tag = "دوشنبه"
        Me.lblDay30.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay29
        '
        Me.lblDay29.BackColor = System.Drawing.Color.LightGray
        Me.lblDay29.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDay29.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblDay29.Location = New System.Drawing.Point(138, 131)
        Me.lblDay29.Name = "lblDay29"
        Me.lblDay29.Size = New System.Drawing.Size(25, 24)
        Me.lblDay29.TabIndex = 76
        Me.lblDay29.Tag = "یکشنبه"
        Me.lblDay29.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay28
        '
        Me.lblDay28.BackColor = System.Drawing.Color.LightGray
        Me.lblDay28.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDay28.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblDay28.Location = New System.Drawing.Point(165, 131)
        Me.lblDay28.Name = "lblDay28"
        Me.lblDay28.Size = New System.Drawing.Size(25, 24)
        Me.lblDay28.TabIndex = 75
        Me.lblDay28.Tag = "شنبه"
        Me.lblDay28.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay27
        '
        Me.lblDay27.BackColor = System.Drawing.Color.LightGray
        Me.lblDay27.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDay27.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblDay27.ForeColor = System.Drawing.Color.Red
        Me.lblDay27.Location = New System.Drawing.Point(3, 105)
        Me.lblDay27.Name = "lblDay27"
        Me.lblDay27.Size = New System.Drawing.Size(25, 24)
        Me.lblDay27.TabIndex = 74
        Me.lblDay27.Tag = "جمعه"
        Me.lblDay27.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay26
        '
        Me.lblDay26.BackColor = System.Drawing.Color.LightGray
        Me.lblDay26.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDay26.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblDay26.Location = New System.Drawing.Point(30, 105)
        Me.lblDay26.Name = "lblDay26"
        Me.lblDay26.Size = New System.Drawing.Size(25, 24)
        Me.lblDay26.TabIndex = 73
        Me.lblDay26.Tag = "پنجشنبه"
        Me.lblDay26.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay25
        '
        Me.lblDay25.BackColor = System.Drawing.Color.LightGray
        Me.lblDay25.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDay25.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblDay25.Location = New System.Drawing.Point(57, 105)
        Me.lblDay25.Name = "lblDay25"
        Me.lblDay25.Size = New System.Drawing.Size(25, 24)
        Me.lblDay25.TabIndex = 72
        Me.lblDay25.Tag = "چهارشنبه"
        Me.lblDay25.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay24
        '
        Me.lblDay24.BackColor = System.Drawing.Color.LightGray
        Me.lblDay24.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDay24.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblDay24.Location = New System.Drawing.Point(84, 105)
        Me.lblDay24.Name = "lblDay24"
        Me.lblDay24.Size = New System.Drawing.Size(25, 24)
        Me.lblDay24.TabIndex = 71
        Me.lblDay24.Tag = "سه شنبه"
        Me.lblDay24.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay23
        '
        Me.lblDay23.BackColor = System.Drawing.Color.LightGray
        Me.lblDay23.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDay23.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblDay23.Location = New System.Drawing.Point(111, 105)
        Me.lblDay23.Name = "lblDay23"
        Me.lblDay23.Size = New System.Drawing.Size(25, 24)
        Me.lblDay23.TabIndex = 70
        Me.lblDay23.Tag = "دوشنبه"
        Me.lblDay23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay22
        '
        Me.lblDay22.BackColor = System.Drawing.Color.LightGray
        Me.lblDay22.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDay22.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblDay22.Location = New System.Drawing.Point(138, 105)
        Me.lblDay22.Name = "lblDay22"
        Me.lblDay22.Size = New System.Drawing.Size(25, 24)
        Me.lblDay22.TabIndex = 69
        Me.lblDay22.Tag = "یکشنبه"
        Me.lblDay22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay21
        '
        Me.lblDay21.BackColor = System.Drawing.Color.LightGray
        Me.lblDay21.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDay21.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblDay21.Location = New System.Drawing.Point(165, 105)
        Me.lblDay21.Name = "lblDay21"
        Me.lblDay21.Size = New System.Drawing.Size(25, 24)
        Me.lblDay21.TabIndex = 68
        Me.lblDay21.Tag = "شنبه"
        Me.lblDay21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay20
        '
        Me.lblDay20.BackColor = System.Drawing.Color.LightGray
        Me.lblDay20.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDay20.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblDay20.ForeColor = System.Drawing.Color.Red
        Me.lblDay20.Location = New System.Drawing.Point(3, 79)
        Me.lblDay20.Name = "lblDay20"
        Me.lblDay20.Size = New System.Drawing.Size(25, 24)
        Me.lblDay20.TabIndex = 67
        Me.lblDay20.Tag = "جمعه"
        Me.lblDay20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay19
        '
        Me.lblDay19.BackColor = System.Drawing.Color.LightGray
        Me.lblDay19.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDay19.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblDay19.Location = New System.Drawing.Point(30, 79)
        Me.lblDay19.Name = "lblDay19"
        Me.lblDay19.Size = New System.Drawing.Size(25, 24)
        Me.lblDay19.TabIndex = 66
        Me.lblDay19.Tag = "پنجشنبه"
        Me.lblDay19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay18
        '
        Me.lblDay18.BackColor = System.Drawing.Color.LightGray
        Me.lblDay18.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDay18.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblDay18.Location = New System.Drawing.Point(57, 79)
        Me.lblDay18.Name = "lblDay18"
        Me.lblDay18.Size = New System.Drawing.Size(25, 24)
        Me.lblDay18.TabIndex = 65
        Me.lblDay18.Tag = "چهارشنبه"
        Me.lblDay18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay17
        '
        Me.lblDay17.BackColor = System.Drawing.Color.LightGray
        Me.lblDay17.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDay17.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblDay17.Location = New System.Drawing.Point(84, 79)
        Me.lblDay17.Name = "lblDay17"
        Me.lblDay17.Size = New System.Drawing.Size(25, 24)
        Me.lblDay17.TabIndex = 64
        Me.lblDay17.Tag = "سه شنبه"
        Me.lblDay17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay16
        '
        Me.lblDay16.BackColor = System.Drawing.Color.LightGray
        Me.lblDay16.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDay16.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblDay16.Location = New System.Drawing.Point(111, 79)
        Me.lblDay16.Name = "lblDay16"
        Me.lblDay16.Size = New System.Drawing.Size(25, 24)
        Me.lblDay16.TabIndex = 63
        Me.lblDay16.Tag = "دوشنبه"
        Me.lblDay16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay15
        '
        Me.lblDay15.BackColor = System.Drawing.Color.LightGray
        Me.lblDay15.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDay15.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblDay15.Location = New System.Drawing.Point(138, 79)
        Me.lblDay15.Name = "lblDay15"
        Me.lblDay15.Size = New System.Drawing.Size(25, 24)
        Me.lblDay15.TabIndex = 62
        Me.lblDay15.Tag = "یکشنبه"
        Me.lblDay15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay14
        '
        Me.lblDay14.BackColor = System.Drawing.Color.LightGray
        Me.lblDay14.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDay14.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblDay14.Location = New System.Drawing.Point(165, 79)
        Me.lblDay14.Name = "lblDay14"
        Me.lblDay14.Size = New System.Drawing.Size(25, 24)
        Me.lblDay14.TabIndex = 61
        Me.lblDay14.Tag = "شنبه"
        Me.lblDay14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay13
        '
        Me.lblDay13.BackColor = System.Drawing.Color.LightGray
        Me.lblDay13.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDay13.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblDay13.ForeColor = System.Drawing.Color.Red
        Me.lblDay13.Location = New System.Drawing.Point(3, 53)
        Me.lblDay13.Name = "lblDay13"
        Me.lblDay13.Size = New System.Drawing.Size(25, 24)
        Me.lblDay13.TabIndex = 60
        Me.lblDay13.Tag = "جمعه"
        Me.lblDay13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay12
        '
        Me.lblDay12.BackColor = System.Drawing.Color.LightGray
        Me.lblDay12.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDay12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblDay12.Location = New System.Drawing.Point(30, 53)
        Me.lblDay12.Name = "lblDay12"
        Me.lblDay12.Size = New System.Drawing.Size(25, 24)
        Me.lblDay12.TabIndex = 59
        Me.lblDay12.Tag = "پنجشنبه"
        Me.lblDay12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay11
        '
        Me.lblDay11.BackColor = System.Drawing.Color.LightGray
        Me.lblDay11.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDay11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblDay11.Location = New System.Drawing.Point(57, 53)
        Me.lblDay11.Name = "lblDay11"
        Me.lblDay11.Size = New System.Drawing.Size(25, 24)
        Me.lblDay11.TabIndex = 58
        Me.lblDay11.Tag = "چهارشنبه"
        Me.lblDay11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay10
        '
        Me.lblDay10.BackColor = System.Drawing.Color.LightGray
        Me.lblDay10.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDay10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblDay10.Location = New System.Drawing.Point(84, 53)
        Me.lblDay10.Name = "lblDay10"
        Me.lblDay10.Size = New System.Drawing.Size(25, 24)
        Me.lblDay10.TabIndex = 57
        Me.lblDay10.Tag = "سه شنبه"
        Me.lblDay10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay9
        '
        Me.lblDay9.BackColor = System.Drawing.Color.LightGray
        Me.lblDay9.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDay9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblDay9.Location = New System.Drawing.Point(111, 53)
        Me.lblDay9.Name = "lblDay9"
        Me.lblDay9.Size = New System.Drawing.Size(25, 24)
        Me.lblDay9.TabIndex = 56
        Me.lblDay9.Tag = "دوشنبه"
        Me.lblDay9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay8
        '
        Me.lblDay8.BackColor = System.Drawing.Color.LightGray
        Me.lblDay8.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDay8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblDay8.Location = New System.Drawing.Point(138, 53)
        Me.lblDay8.Name = "lblDay8"
        Me.lblDay8.Size = New System.Drawing.Size(25, 24)
        Me.lblDay8.TabIndex = 55
        Me.lblDay8.Tag = "یکشنبه"
        Me.lblDay8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay7
        '
        Me.lblDay7.BackColor = System.Drawing.Color.LightGray
        Me.lblDay7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDay7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblDay7.Location = New System.Drawing.Point(165, 53)
        Me.lblDay7.Name = "lblDay7"
        Me.lblDay7.Size = New System.Drawing.Size(25, 24)
        Me.lblDay7.TabIndex = 54
        Me.lblDay7.Tag = "شنبه"
        Me.lblDay7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay6
        '
        Me.lblDay6.BackColor = System.Drawing.Color.LightGray
        Me.lblDay6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDay6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblDay6.ForeColor = System.Drawing.Color.Red
        Me.lblDay6.Location = New System.Drawing.Point(3, 27)
        Me.lblDay6.Name = "lblDay6"
        Me.lblDay6.Size = New System.Drawing.Size(25, 24)
        Me.lblDay6.TabIndex = 53
        Me.lblDay6.Tag = "جمعه"
        Me.lblDay6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay5
        '
        Me.lblDay5.BackColor = System.Drawing.Color.LightGray
        Me.lblDay5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDay5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblDay5.Location = New System.Drawing.Point(30, 27)
        Me.lblDay5.Name = "lblDay5"
        Me.lblDay5.Size = New System.Drawing.Size(25, 24)
        Me.lblDay5.TabIndex = 52
        Me.lblDay5.Tag = "پنجشنبه"
        Me.lblDay5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay4
        '
        Me.lblDay4.BackColor = System.Drawing.Color.LightGray
        Me.lblDay4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDay4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblDay4.Location = New System.Drawing.Point(57, 27)
        Me.lblDay4.Name = "lblDay4"
        Me.lblDay4.Size = New System.Drawing.Size(25, 24)
        Me.lblDay4.TabIndex = 51
        Me.lblDay4.Tag = "چهارشنبه"
        Me.lblDay4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay3
        '
        Me.lblDay3.BackColor = System.Drawing.Color.LightGray
        Me.lblDay3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDay3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblDay3.Location = New System.Drawing.Point(84, 27)
        Me.lblDay3.Name = "lblDay3"
        Me.lblDay3.Size = New System.Drawing.Size(25, 24)
        Me.lblDay3.TabIndex = 50
        Me.lblDay3.Tag = "سه شنبه"
        Me.lblDay3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay2
        '
        Me.lblDay2.BackColor = System.Drawing.Color.LightGray
        Me.lblDay2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDay2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblDay2.Location = New System.Drawing.Point(111, 27)
        Me.lblDay2.Name = "lblDay2"
        Me.lblDay2.Size = New System.Drawing.Size(25, 24)
        Me.lblDay2.TabIndex = 49
        Me.lblDay2.Tag = "دوشنبه"
        Me.lblDay2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay1
        '
        Me.lblDay1.BackColor = System.Drawing.Color.LightGray
        Me.lblDay1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDay1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblDay1.Location = New System.Drawing.Point(138, 27)
        Me.lblDay1.Name = "lblDay1"
        Me.lblDay1.Size = New System.Drawing.Size(25, 24)
        Me.lblDay1.TabIndex = 48
        Me.lblDay1.Tag = "یکشنبه"
        Me.lblDay1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay0
        '
        Me.lblDay0.BackColor = System.Drawing.Color.LightGray
        Me.lblDay0.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDay0.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblDay0.Location = New System.Drawing.Point(165, 27)
        Me.lblDay0.Name = "lblDay0"
        Me.lblDay0.Size = New System.Drawing.Size(25, 24)
        Me.lblDay0.TabIndex = 47
        Me.lblDay0.Tag = "شنبه"
        Me.lblDay0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ListBox1
        '
        Me.ListBox1.BackColor = System.Drawing.SystemColors.Info
        Me.ListBox1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(196, 26)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(94, 160)
        Me.ListBox1.TabIndex = 6
        '
        'txtYear
        '
        Me.txtYear.BackColor = System.Drawing.SystemColors.Info
        Me.txtYear.Border.Class = "TextBoxBorder"
        Me.txtYear.Location = New System.Drawing.Point(224, 3)
        Me.txtYear.Name = "txtYear"
        Me.txtYear.ReadOnly = True
        Me.txtYear.Size = New System.Drawing.Size(38, 21)
        Me.txtYear.TabIndex = 4
        Me.txtYear.TabStop = False
        Me.txtYear.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdNextYear
        '
        Me.cmdNextYear.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.cmdNextYear.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.cmdNextYear.Image = My.Resources.Resources.arrow_right_blue
        Me.cmdNextYear.Location = New System.Drawing.Point(264, 3)
        Me.cmdNextYear.Name = "cmdNextYear"
        Me.cmdNextYear.Size = New System.Drawing.Size(26, 21)
        Me.cmdNextYear.TabIndex = 3
        '
        'cmdPreviousYear
        '
        Me.cmdPreviousYear.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.cmdPreviousYear.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.cmdPreviousYear.Image = My.Resources.Resources.arrow_left_blue
        Me.cmdPreviousYear.Location = New System.Drawing.Point(196, 3)
        Me.cmdPreviousYear.Name = "cmdPreviousYear"
        Me.cmdPreviousYear.Size = New System.Drawing.Size(26, 21)
        Me.cmdPreviousYear.TabIndex = 2
        '
        'cmdToday
        '
        Me.cmdToday.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.cmdToday.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.cmdToday.Location = New System.Drawing.Point(105, 3)
        Me.cmdToday.Name = "cmdToday"
        Me.cmdToday.Size = New System.Drawing.Size(85, 21)
        Me.cmdToday.TabIndex = 0
        Me.cmdToday.Text = "امروز"
        '
        'FrmFarsiCalendar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(293, 188)
        Me.Controls.Add(Me.PanelBackground)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmFarsiCalendar"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "تقویم خورشیدی"
        Me.PanelBackground.ResumeLayout(False)
        Me.PanelBackground.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtToday As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents PanelBackground As DevComponents.DotNetBar.PanelEx
    Friend WithEvents cmdPreviousYear As DevComponents.DotNetBar.ButtonX
    Friend WithEvents cmdToday As DevComponents.DotNetBar.ButtonX
    Friend WithEvents cmdNextYear As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents txtYear As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtEn_Date As System.Windows.Forms.TextBox
    Friend WithEvents txtFa_Date As System.Windows.Forms.TextBox
    Friend WithEvents lblDay38 As System.Windows.Forms.Label
    Friend WithEvents lblDay37 As System.Windows.Forms.Label
    Friend WithEvents lblDay36 As System.Windows.Forms.Label
    Friend WithEvents lblDay35 As System.Windows.Forms.Label
    Friend WithEvents lblDay34 As System.Windows.Forms.Label
    Friend WithEvents lblDay33 As System.Windows.Forms.Label
    Friend WithEvents lblDay32 As System.Windows.Forms.Label
    Friend WithEvents lblDay31 As System.Windows.Forms.Label
    Friend WithEvents lblDay30 As System.Windows.Forms.Label
    Friend WithEvents lblDay29 As System.Windows.Forms.Label
    Friend WithEvents lblDay28 As System.Windows.Forms.Label
    Friend WithEvents lblDay27 As System.Windows.Forms.Label
    Friend WithEvents lblDay26 As System.Windows.Forms.Label
    Friend WithEvents lblDay25 As System.Windows.Forms.Label
    Friend WithEvents lblDay24 As System.Windows.Forms.Label
    Friend WithEvents lblDay23 As System.Windows.Forms.Label
    Friend WithEvents lblDay22 As System.Windows.Forms.Label
    Friend WithEvents lblDay21 As System.Windows.Forms.Label
    Friend WithEvents lblDay20 As System.Windows.Forms.Label
    Friend WithEvents lblDay19 As System.Windows.Forms.Label
    Friend WithEvents lblDay18 As System.Windows.Forms.Label
    Friend WithEvents lblDay17 As System.Windows.Forms.Label
    Friend WithEvents lblDay16 As System.Windows.Forms.Label
    Friend WithEvents lblDay15 As System.Windows.Forms.Label
    Friend WithEvents lblDay14 As System.Windows.Forms.Label
    Friend WithEvents lblDay13 As System.Windows.Forms.Label
    Friend WithEvents lblDay12 As System.Windows.Forms.Label
    Friend WithEvents lblDay11 As System.Windows.Forms.Label
    Friend WithEvents lblDay10 As System.Windows.Forms.Label
    Friend WithEvents lblDay9 As System.Windows.Forms.Label
    Friend WithEvents lblDay8 As System.Windows.Forms.Label
    Friend WithEvents lblDay7 As System.Windows.Forms.Label
    Friend WithEvents lblDay6 As System.Windows.Forms.Label
    Friend WithEvents lblDay5 As System.Windows.Forms.Label
    Friend WithEvents lblDay4 As System.Windows.Forms.Label
    Friend WithEvents lblDay3 As System.Windows.Forms.Label
    Friend WithEvents lblDay2 As System.Windows.Forms.Label
    Friend WithEvents lblDay1 As System.Windows.Forms.Label
    Friend WithEvents lblDay0 As System.Windows.Forms.Label
End Class
