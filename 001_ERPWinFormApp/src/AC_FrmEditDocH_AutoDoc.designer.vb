<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AC_FrmEditDocH_AutoDoc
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AC_FrmEditDocH_AutoDoc))
        Me.PanelBackground = New DevComponents.DotNetBar.PanelEx
        Me.btnExit = New DevComponents.DotNetBar.ButtonX
        Me.txtINFO_2 = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX
        Me.txtINFO_1 = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.AC_ucAutoDoc1 = New ERP_WinFormApp.AC_ucAutoDoc
        Me.PanelBackground.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelBackground
        '
        Me.PanelBackground.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackground.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackground.Controls.Add(Me.txtINFO_1)
        Me.PanelBackground.Controls.Add(Me.AC_ucAutoDoc1)
        Me.PanelBackground.Controls.Add(Me.btnExit)
        Me.PanelBackground.Controls.Add(Me.txtINFO_2)
        Me.PanelBackground.Controls.Add(Me.LabelX2)
        Me.PanelBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackground.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackground.Name = "PanelBackground"
        Me.PanelBackground.Size = New System.Drawing.Size(784, 561)
        Me.PanelBackground.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelBackground.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelBackground.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelBackground.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelBackground.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelBackground.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelBackground.Style.GradientAngle = 90
        Me.PanelBackground.TabIndex = 1
        '
        'btnExit
        '
        Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnExit.Image = Global.ERP_WinFormApp.My.Resources.Resources.arrow_left_blue
        Me.btnExit.Location = New System.Drawing.Point(680, 535)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(101, 23)
        Me.btnExit.TabIndex = 7
        Me.btnExit.Text = "خروج"
        Me.btnExit.Tooltip = "Esc"
        '
        'txtINFO_2
        '
        Me.txtINFO_2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtINFO_2.BackColor = System.Drawing.SystemColors.Info
        Me.txtINFO_2.Border.Class = "TextBoxBorder"
        Me.txtINFO_2.FocusHighlightEnabled = True
        Me.txtINFO_2.Location = New System.Drawing.Point(3, 4)
        Me.txtINFO_2.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtINFO_2.Name = "txtINFO_2"
        Me.txtINFO_2.ReadOnly = True
        Me.txtINFO_2.Size = New System.Drawing.Size(454, 23)
        Me.txtINFO_2.TabIndex = 3
        Me.txtINFO_2.TabStop = False
        Me.txtINFO_2.Text = "."
        '
        'LabelX2
        '
        Me.LabelX2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX2.Location = New System.Drawing.Point(692, 4)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(89, 23)
        Me.LabelX2.TabIndex = 1
        Me.LabelX2.Text = "عامل ایجاد سند"
        '
        'txtINFO_1
        '
        Me.txtINFO_1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtINFO_1.BackColor = System.Drawing.SystemColors.Info
        Me.txtINFO_1.Border.Class = "TextBoxBorder"
        Me.txtINFO_1.FocusHighlightEnabled = True
        Me.txtINFO_1.ForeColor = System.Drawing.Color.Maroon
        Me.txtINFO_1.Location = New System.Drawing.Point(459, 4)
        Me.txtINFO_1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtINFO_1.Name = "txtINFO_1"
        Me.txtINFO_1.ReadOnly = True
        Me.txtINFO_1.Size = New System.Drawing.Size(227, 23)
        Me.txtINFO_1.TabIndex = 9
        Me.txtINFO_1.TabStop = False
        Me.txtINFO_1.Text = "."
        Me.txtINFO_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'AC_ucAutoDoc1
        '
        Me.AC_ucAutoDoc1.AC_Fix_AutoDoc_ID = ERP_Common.Enums.AC_Fix_AutoDoc.AutoPayReceiveCheque_0
        Me.AC_ucAutoDoc1.AllowEditAC_AccountFloat_ID = False
        Me.AC_ucAutoDoc1.AllowEditAC_AccountTree_ID = False
        Me.AC_ucAutoDoc1.AllowEditAC_ExpenseCenter_ID = False
        Me.AC_ucAutoDoc1.AllowEditAC_Project_ID = False
        Me.AC_ucAutoDoc1.AllowEditBedTot = False
        Me.AC_ucAutoDoc1.AllowEditBesTot = False
        Me.AC_ucAutoDoc1.AllowEditInGrid = False
        Me.AC_ucAutoDoc1.AllowEditRowDesc = False
        Me.AC_ucAutoDoc1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AC_ucAutoDoc1.AutoDocID = CType(-1, Long)
        Me.AC_ucAutoDoc1.btnPreferAccountTreesBySystem_Visible = True
        Me.AC_ucAutoDoc1.btnReCreateAutoDoc_Visible = True
        Me.AC_ucAutoDoc1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.AC_ucAutoDoc1.Location = New System.Drawing.Point(3, 33)
        Me.AC_ucAutoDoc1.Name = "AC_ucAutoDoc1"
        Me.AC_ucAutoDoc1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.AC_ucAutoDoc1.Size = New System.Drawing.Size(778, 496)
        Me.AC_ucAutoDoc1.TabIndex = 8
        '
        'AC_FrmEditDocH_AutoDoc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 561)
        Me.Controls.Add(Me.PanelBackground)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "AC_FrmEditDocH_AutoDoc"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "ویرایش سند حسابداری"
        Me.PanelBackground.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBackground As DevComponents.DotNetBar.PanelEx
    Friend WithEvents btnExit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents txtINFO_2 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents AC_ucAutoDoc1 As ERP_WinFormApp.AC_ucAutoDoc
    Friend WithEvents txtINFO_1 As DevComponents.DotNetBar.Controls.TextBoxX
End Class
