<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BN_FrmNewLoanRequestD_1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BN_FrmNewLoanRequestD_1))
        Me.PanelBackground = New DevComponents.DotNetBar.PanelEx
        Me.PanelEx1 = New DevComponents.DotNetBar.PanelEx
        Me.LabelX17 = New DevComponents.DotNetBar.LabelX
        Me.txtRowDescRequest = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtLoanRequestHNo = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX16 = New DevComponents.DotNetBar.LabelX
        Me.cboBN_AccountOwner = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.txtAccountNo = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX10 = New DevComponents.DotNetBar.LabelX
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX
        Me.txtBN_Fix_LoanRequestDType_ID_N = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX6 = New DevComponents.DotNetBar.LabelX
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX
        Me.txtFDate = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtTotRequst = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX
        Me.txtPaymentCountRequest = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtFDateFinishSuspense = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX
        Me.LabelX8 = New DevComponents.DotNetBar.LabelX
        Me.txtFDateAnswer = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtSuspenseDaysCount = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX7 = New DevComponents.DotNetBar.LabelX
        Me.ucFDate = New MelriRia.ucFarsiDate
        Me.LabelX14 = New DevComponents.DotNetBar.LabelX
        Me.LabelX15 = New DevComponents.DotNetBar.LabelX
        Me.LabelX12 = New DevComponents.DotNetBar.LabelX
        Me.LabelX13 = New DevComponents.DotNetBar.LabelX
        Me.txtPaymentCount = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX11 = New DevComponents.DotNetBar.LabelX
        Me.LabelX9 = New DevComponents.DotNetBar.LabelX
        Me.txtTot = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.btnSaveAndClose = New DevComponents.DotNetBar.ButtonX
        Me.btnExit = New DevComponents.DotNetBar.ButtonX
        Me.txtRowDesc = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX
        Me.btnPreferTotBySystem = New DevComponents.DotNetBar.ButtonX
        Me.lblPriceBeHorof = New DevComponents.DotNetBar.LabelX
        Me.PanelBackground.SuspendLayout()
        Me.PanelEx1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelBackground
        '
        Me.PanelBackground.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelBackground.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelBackground.Controls.Add(Me.lblPriceBeHorof)
        Me.PanelBackground.Controls.Add(Me.btnPreferTotBySystem)
        Me.PanelBackground.Controls.Add(Me.PanelEx1)
        Me.PanelBackground.Controls.Add(Me.ucFDate)
        Me.PanelBackground.Controls.Add(Me.LabelX14)
        Me.PanelBackground.Controls.Add(Me.LabelX15)
        Me.PanelBackground.Controls.Add(Me.LabelX12)
        Me.PanelBackground.Controls.Add(Me.LabelX13)
        Me.PanelBackground.Controls.Add(Me.txtPaymentCount)
        Me.PanelBackground.Controls.Add(Me.LabelX11)
        Me.PanelBackground.Controls.Add(Me.LabelX9)
        Me.PanelBackground.Controls.Add(Me.txtTot)
        Me.PanelBackground.Controls.Add(Me.btnSaveAndClose)
        Me.PanelBackground.Controls.Add(Me.btnExit)
        Me.PanelBackground.Controls.Add(Me.txtRowDesc)
        Me.PanelBackground.Controls.Add(Me.LabelX2)
        Me.PanelBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackground.Location = New System.Drawing.Point(0, 0)
        Me.PanelBackground.Name = "PanelBackground"
        Me.PanelBackground.Size = New System.Drawing.Size(525, 366)
        Me.PanelBackground.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelBackground.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelBackground.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelBackground.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelBackground.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelBackground.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelBackground.Style.GradientAngle = 90
        Me.PanelBackground.TabIndex = 0
        '
        'PanelEx1
        '
        Me.PanelEx1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelEx1.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.PanelEx1.Controls.Add(Me.LabelX17)
        Me.PanelEx1.Controls.Add(Me.txtRowDescRequest)
        Me.PanelEx1.Controls.Add(Me.txtLoanRequestHNo)
        Me.PanelEx1.Controls.Add(Me.LabelX16)
        Me.PanelEx1.Controls.Add(Me.cboBN_AccountOwner)
        Me.PanelEx1.Controls.Add(Me.txtAccountNo)
        Me.PanelEx1.Controls.Add(Me.LabelX10)
        Me.PanelEx1.Controls.Add(Me.LabelX4)
        Me.PanelEx1.Controls.Add(Me.txtBN_Fix_LoanRequestDType_ID_N)
        Me.PanelEx1.Controls.Add(Me.LabelX6)
        Me.PanelEx1.Controls.Add(Me.LabelX1)
        Me.PanelEx1.Controls.Add(Me.txtFDate)
        Me.PanelEx1.Controls.Add(Me.txtTotRequst)
        Me.PanelEx1.Controls.Add(Me.LabelX3)
        Me.PanelEx1.Controls.Add(Me.txtPaymentCountRequest)
        Me.PanelEx1.Controls.Add(Me.txtFDateFinishSuspense)
        Me.PanelEx1.Controls.Add(Me.LabelX5)
        Me.PanelEx1.Controls.Add(Me.LabelX8)
        Me.PanelEx1.Controls.Add(Me.txtFDateAnswer)
        Me.PanelEx1.Controls.Add(Me.txtSuspenseDaysCount)
        Me.PanelEx1.Controls.Add(Me.LabelX7)
        Me.PanelEx1.Location = New System.Drawing.Point(3, 3)
        Me.PanelEx1.Name = "PanelEx1"
        Me.PanelEx1.Size = New System.Drawing.Size(519, 195)
        Me.PanelEx1.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx1.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx1.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx1.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx1.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx1.Style.GradientAngle = 90
        Me.PanelEx1.TabIndex = 89
        '
        'LabelX17
        '
        Me.LabelX17.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX17.Location = New System.Drawing.Point(405, 164)
        Me.LabelX17.Name = "LabelX17"
        Me.LabelX17.Size = New System.Drawing.Size(105, 23)
        Me.LabelX17.TabIndex = 81
        Me.LabelX17.Text = "توضیحات"
        '
        'txtRowDescRequest
        '
        Me.txtRowDescRequest.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRowDescRequest.BackColor = System.Drawing.SystemColors.Info
        Me.txtRowDescRequest.Border.Class = "TextBoxBorder"
        Me.txtRowDescRequest.FocusHighlightEnabled = True
        Me.txtRowDescRequest.Location = New System.Drawing.Point(4, 164)
        Me.txtRowDescRequest.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowDescRequest.Name = "txtRowDescRequest"
        Me.txtRowDescRequest.ReadOnly = True
        Me.txtRowDescRequest.Size = New System.Drawing.Size(379, 23)
        Me.txtRowDescRequest.TabIndex = 80
        Me.txtRowDescRequest.TabStop = False
        '
        'txtLoanRequestHNo
        '
        Me.txtLoanRequestHNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLoanRequestHNo.BackColor = System.Drawing.SystemColors.Info
        Me.txtLoanRequestHNo.Border.Class = "TextBoxBorder"
        Me.txtLoanRequestHNo.FocusHighlightEnabled = True
        Me.txtLoanRequestHNo.Location = New System.Drawing.Point(281, 40)
        Me.txtLoanRequestHNo.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtLoanRequestHNo.Name = "txtLoanRequestHNo"
        Me.txtLoanRequestHNo.ReadOnly = True
        Me.txtLoanRequestHNo.Size = New System.Drawing.Size(102, 23)
        Me.txtLoanRequestHNo.TabIndex = 79
        Me.txtLoanRequestHNo.TabStop = False
        '
        'LabelX16
        '
        Me.LabelX16.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX16.Location = New System.Drawing.Point(405, 40)
        Me.LabelX16.Name = "LabelX16"
        Me.LabelX16.Size = New System.Drawing.Size(105, 23)
        Me.LabelX16.TabIndex = 78
        Me.LabelX16.Text = "شماره درخواست"
        '
        'cboBN_AccountOwner
        '
        Me.cboBN_AccountOwner.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboBN_AccountOwner.DisplayMember = "Text"
        Me.cboBN_AccountOwner.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboBN_AccountOwner.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBN_AccountOwner.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.cboBN_AccountOwner.ItemHeight = 17
        Me.cboBN_AccountOwner.Location = New System.Drawing.Point(4, 9)
        Me.cboBN_AccountOwner.Name = "cboBN_AccountOwner"
        Me.cboBN_AccountOwner.Size = New System.Drawing.Size(271, 23)
        Me.cboBN_AccountOwner.TabIndex = 77
        Me.cboBN_AccountOwner.TabStop = False
        '
        'txtAccountNo
        '
        Me.txtAccountNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAccountNo.BackColor = System.Drawing.SystemColors.Info
        Me.txtAccountNo.Border.Class = "TextBoxBorder"
        Me.txtAccountNo.FocusHighlightEnabled = True
        Me.txtAccountNo.Location = New System.Drawing.Point(281, 9)
        Me.txtAccountNo.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtAccountNo.Name = "txtAccountNo"
        Me.txtAccountNo.ReadOnly = True
        Me.txtAccountNo.Size = New System.Drawing.Size(102, 23)
        Me.txtAccountNo.TabIndex = 39
        Me.txtAccountNo.TabStop = False
        '
        'LabelX10
        '
        Me.LabelX10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX10.Location = New System.Drawing.Point(405, 9)
        Me.LabelX10.Name = "LabelX10"
        Me.LabelX10.Size = New System.Drawing.Size(105, 23)
        Me.LabelX10.TabIndex = 38
        Me.LabelX10.Text = "شماره حساب"
        '
        'LabelX4
        '
        Me.LabelX4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX4.Location = New System.Drawing.Point(405, 71)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Size = New System.Drawing.Size(105, 23)
        Me.LabelX4.TabIndex = 14
        Me.LabelX4.Text = "نوع درخواست"
        '
        'txtBN_Fix_LoanRequestDType_ID_N
        '
        Me.txtBN_Fix_LoanRequestDType_ID_N.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBN_Fix_LoanRequestDType_ID_N.BackColor = System.Drawing.SystemColors.Info
        Me.txtBN_Fix_LoanRequestDType_ID_N.Border.Class = "TextBoxBorder"
        Me.txtBN_Fix_LoanRequestDType_ID_N.FocusHighlightEnabled = True
        Me.txtBN_Fix_LoanRequestDType_ID_N.Location = New System.Drawing.Point(195, 71)
        Me.txtBN_Fix_LoanRequestDType_ID_N.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtBN_Fix_LoanRequestDType_ID_N.Name = "txtBN_Fix_LoanRequestDType_ID_N"
        Me.txtBN_Fix_LoanRequestDType_ID_N.ReadOnly = True
        Me.txtBN_Fix_LoanRequestDType_ID_N.Size = New System.Drawing.Size(188, 23)
        Me.txtBN_Fix_LoanRequestDType_ID_N.TabIndex = 0
        Me.txtBN_Fix_LoanRequestDType_ID_N.TabStop = False
        '
        'LabelX6
        '
        Me.LabelX6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX6.Location = New System.Drawing.Point(405, 102)
        Me.LabelX6.Name = "LabelX6"
        Me.LabelX6.Size = New System.Drawing.Size(105, 23)
        Me.LabelX6.TabIndex = 16
        Me.LabelX6.Text = "مبلغ درخواستی"
        '
        'LabelX1
        '
        Me.LabelX1.Location = New System.Drawing.Point(93, 71)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(96, 23)
        Me.LabelX1.TabIndex = 27
        Me.LabelX1.Text = "تاریخ درخواست"
        '
        'txtFDate
        '
        Me.txtFDate.BackColor = System.Drawing.SystemColors.Info
        Me.txtFDate.Border.Class = "TextBoxBorder"
        Me.txtFDate.FocusHighlightEnabled = True
        Me.txtFDate.Location = New System.Drawing.Point(3, 71)
        Me.txtFDate.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtFDate.Name = "txtFDate"
        Me.txtFDate.ReadOnly = True
        Me.txtFDate.Size = New System.Drawing.Size(84, 23)
        Me.txtFDate.TabIndex = 28
        Me.txtFDate.TabStop = False
        '
        'txtTotRequst
        '
        Me.txtTotRequst.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTotRequst.BackColor = System.Drawing.SystemColors.Info
        Me.txtTotRequst.Border.Class = "TextBoxBorder"
        Me.txtTotRequst.FocusHighlightEnabled = True
        Me.txtTotRequst.Location = New System.Drawing.Point(281, 102)
        Me.txtTotRequst.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtTotRequst.Name = "txtTotRequst"
        Me.txtTotRequst.ReadOnly = True
        Me.txtTotRequst.Size = New System.Drawing.Size(102, 23)
        Me.txtTotRequst.TabIndex = 29
        Me.txtTotRequst.TabStop = False
        '
        'LabelX3
        '
        Me.LabelX3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX3.Location = New System.Drawing.Point(405, 133)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(105, 23)
        Me.LabelX3.TabIndex = 30
        Me.LabelX3.Text = "تعداد روزهای تعلیق"
        '
        'txtPaymentCountRequest
        '
        Me.txtPaymentCountRequest.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPaymentCountRequest.BackColor = System.Drawing.SystemColors.Info
        Me.txtPaymentCountRequest.Border.Class = "TextBoxBorder"
        Me.txtPaymentCountRequest.FocusHighlightEnabled = True
        Me.txtPaymentCountRequest.Location = New System.Drawing.Point(195, 102)
        Me.txtPaymentCountRequest.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtPaymentCountRequest.Name = "txtPaymentCountRequest"
        Me.txtPaymentCountRequest.ReadOnly = True
        Me.txtPaymentCountRequest.Size = New System.Drawing.Size(39, 23)
        Me.txtPaymentCountRequest.TabIndex = 31
        Me.txtPaymentCountRequest.TabStop = False
        '
        'txtFDateFinishSuspense
        '
        Me.txtFDateFinishSuspense.BackColor = System.Drawing.SystemColors.Info
        Me.txtFDateFinishSuspense.Border.Class = "TextBoxBorder"
        Me.txtFDateFinishSuspense.FocusHighlightEnabled = True
        Me.txtFDateFinishSuspense.Location = New System.Drawing.Point(3, 133)
        Me.txtFDateFinishSuspense.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtFDateFinishSuspense.Name = "txtFDateFinishSuspense"
        Me.txtFDateFinishSuspense.ReadOnly = True
        Me.txtFDateFinishSuspense.Size = New System.Drawing.Size(84, 23)
        Me.txtFDateFinishSuspense.TabIndex = 37
        Me.txtFDateFinishSuspense.TabStop = False
        '
        'LabelX5
        '
        Me.LabelX5.Location = New System.Drawing.Point(93, 102)
        Me.LabelX5.Name = "LabelX5"
        Me.LabelX5.Size = New System.Drawing.Size(96, 23)
        Me.LabelX5.TabIndex = 32
        Me.LabelX5.Text = "تاریخ پاسخ"
        '
        'LabelX8
        '
        Me.LabelX8.Location = New System.Drawing.Point(93, 133)
        Me.LabelX8.Name = "LabelX8"
        Me.LabelX8.Size = New System.Drawing.Size(96, 23)
        Me.LabelX8.TabIndex = 36
        Me.LabelX8.Text = "تاریخ اتمام تعلیق"
        '
        'txtFDateAnswer
        '
        Me.txtFDateAnswer.BackColor = System.Drawing.SystemColors.Info
        Me.txtFDateAnswer.Border.Class = "TextBoxBorder"
        Me.txtFDateAnswer.FocusHighlightEnabled = True
        Me.txtFDateAnswer.Location = New System.Drawing.Point(3, 102)
        Me.txtFDateAnswer.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtFDateAnswer.Name = "txtFDateAnswer"
        Me.txtFDateAnswer.ReadOnly = True
        Me.txtFDateAnswer.Size = New System.Drawing.Size(84, 23)
        Me.txtFDateAnswer.TabIndex = 33
        Me.txtFDateAnswer.TabStop = False
        '
        'txtSuspenseDaysCount
        '
        Me.txtSuspenseDaysCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSuspenseDaysCount.BackColor = System.Drawing.SystemColors.Info
        Me.txtSuspenseDaysCount.Border.Class = "TextBoxBorder"
        Me.txtSuspenseDaysCount.FocusHighlightEnabled = True
        Me.txtSuspenseDaysCount.Location = New System.Drawing.Point(320, 133)
        Me.txtSuspenseDaysCount.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtSuspenseDaysCount.Name = "txtSuspenseDaysCount"
        Me.txtSuspenseDaysCount.ReadOnly = True
        Me.txtSuspenseDaysCount.Size = New System.Drawing.Size(63, 23)
        Me.txtSuspenseDaysCount.TabIndex = 35
        Me.txtSuspenseDaysCount.TabStop = False
        '
        'LabelX7
        '
        Me.LabelX7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX7.Location = New System.Drawing.Point(240, 102)
        Me.LabelX7.Name = "LabelX7"
        Me.LabelX7.Size = New System.Drawing.Size(35, 23)
        Me.LabelX7.TabIndex = 34
        Me.LabelX7.Text = "اقساط"
        '
        'ucFDate
        '
        Me.ucFDate.BackColor = System.Drawing.Color.Transparent
        Me.ucFDate.ButtonEnabled = True
        Me.ucFDate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ucFDate.Location = New System.Drawing.Point(6, 207)
        Me.ucFDate.LostFocusAfterSelect = False
        Me.ucFDate.Name = "ucFDate"
        Me.ucFDate.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucFDate.Size = New System.Drawing.Size(92, 21)
        Me.ucFDate.TabIndex = 2
        Me.ucFDate.TabStop = False
        Me.ucFDate.Value = "    /  /"
        '
        'LabelX14
        '
        Me.LabelX14.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX14.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX14.Location = New System.Drawing.Point(101, 207)
        Me.LabelX14.Name = "LabelX14"
        Me.LabelX14.Size = New System.Drawing.Size(10, 21)
        Me.LabelX14.TabIndex = 88
        Me.LabelX14.Text = "*"
        '
        'LabelX15
        '
        Me.LabelX15.Location = New System.Drawing.Point(117, 207)
        Me.LabelX15.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.LabelX15.Name = "LabelX15"
        Me.LabelX15.Size = New System.Drawing.Size(75, 21)
        Me.LabelX15.TabIndex = 87
        Me.LabelX15.Text = "تاریخ تایید"
        '
        'LabelX12
        '
        Me.LabelX12.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX12.Location = New System.Drawing.Point(408, 236)
        Me.LabelX12.Name = "LabelX12"
        Me.LabelX12.Size = New System.Drawing.Size(105, 23)
        Me.LabelX12.TabIndex = 41
        Me.LabelX12.Text = "تعداد اقساط تاییدی"
        '
        'LabelX13
        '
        Me.LabelX13.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX13.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX13.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX13.Location = New System.Drawing.Point(392, 236)
        Me.LabelX13.Name = "LabelX13"
        Me.LabelX13.Size = New System.Drawing.Size(10, 23)
        Me.LabelX13.TabIndex = 40
        Me.LabelX13.Text = "*"
        '
        'txtPaymentCount
        '
        Me.txtPaymentCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPaymentCount.Border.Class = "TextBoxBorder"
        Me.txtPaymentCount.FocusHighlightEnabled = True
        Me.txtPaymentCount.Location = New System.Drawing.Point(342, 236)
        Me.txtPaymentCount.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtPaymentCount.Name = "txtPaymentCount"
        Me.txtPaymentCount.Size = New System.Drawing.Size(44, 23)
        Me.txtPaymentCount.TabIndex = 1
        Me.txtPaymentCount.TabStop = False
        Me.txtPaymentCount.Text = "10"
        '
        'LabelX11
        '
        Me.LabelX11.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX11.Location = New System.Drawing.Point(408, 205)
        Me.LabelX11.Name = "LabelX11"
        Me.LabelX11.Size = New System.Drawing.Size(105, 23)
        Me.LabelX11.TabIndex = 38
        Me.LabelX11.Text = "مبلغ تاییدی"
        '
        'LabelX9
        '
        Me.LabelX9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX9.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelX9.ForeColor = System.Drawing.Color.Maroon
        Me.LabelX9.Location = New System.Drawing.Point(392, 205)
        Me.LabelX9.Name = "LabelX9"
        Me.LabelX9.Size = New System.Drawing.Size(10, 23)
        Me.LabelX9.TabIndex = 23
        Me.LabelX9.Text = "*"
        '
        'txtTot
        '
        Me.txtTot.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTot.Border.Class = "TextBoxBorder"
        Me.txtTot.FocusHighlightEnabled = True
        Me.txtTot.Location = New System.Drawing.Point(284, 205)
        Me.txtTot.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtTot.Name = "txtTot"
        Me.txtTot.Size = New System.Drawing.Size(102, 23)
        Me.txtTot.TabIndex = 0
        '
        'btnSaveAndClose
        '
        Me.btnSaveAndClose.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSaveAndClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveAndClose.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnSaveAndClose.Image = My.Resources.Resources.disk_blue
        Me.btnSaveAndClose.Location = New System.Drawing.Point(285, 300)
        Me.btnSaveAndClose.Name = "btnSaveAndClose"
        Me.btnSaveAndClose.Size = New System.Drawing.Size(101, 23)
        Me.btnSaveAndClose.TabIndex = 4
        Me.btnSaveAndClose.Text = "ثبت و خروج"
        Me.btnSaveAndClose.Tooltip = "F3"
        '
        'btnExit
        '
        Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnExit.Image = My.Resources.Resources.arrow_left_blue
        Me.btnExit.Location = New System.Drawing.Point(182, 300)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(101, 23)
        Me.btnExit.TabIndex = 5
        Me.btnExit.Text = "خروج"
        Me.btnExit.Tooltip = "Esc"
        '
        'txtRowDesc
        '
        Me.txtRowDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRowDesc.Border.Class = "TextBoxBorder"
        Me.txtRowDesc.FocusHighlightEnabled = True
        Me.txtRowDesc.Location = New System.Drawing.Point(7, 270)
        Me.txtRowDesc.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRowDesc.Name = "txtRowDesc"
        Me.txtRowDesc.Size = New System.Drawing.Size(379, 23)
        Me.txtRowDesc.TabIndex = 3
        '
        'LabelX2
        '
        Me.LabelX2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX2.Location = New System.Drawing.Point(409, 270)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(105, 23)
        Me.LabelX2.TabIndex = 1
        Me.LabelX2.Text = "توضیحات"
        '
        'btnPreferTotBySystem
        '
        Me.btnPreferTotBySystem.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnPreferTotBySystem.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPreferTotBySystem.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnPreferTotBySystem.Image = My.Resources.Resources.flash
        Me.btnPreferTotBySystem.ImageFixedSize = New System.Drawing.Size(16, 16)
        Me.btnPreferTotBySystem.Location = New System.Drawing.Point(251, 205)
        Me.btnPreferTotBySystem.Name = "btnPreferTotBySystem"
        Me.btnPreferTotBySystem.Size = New System.Drawing.Size(30, 23)
        Me.btnPreferTotBySystem.TabIndex = 90
        Me.btnPreferTotBySystem.TabStop = False
        Me.btnPreferTotBySystem.Tooltip = "پیشنهاد سیستم"
        '
        'lblPriceBeHorof
        '
        Me.lblPriceBeHorof.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPriceBeHorof.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblPriceBeHorof.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPriceBeHorof.Location = New System.Drawing.Point(6, 329)
        Me.lblPriceBeHorof.Name = "lblPriceBeHorof"
        Me.lblPriceBeHorof.Size = New System.Drawing.Size(508, 27)
        Me.lblPriceBeHorof.TabIndex = 91
        Me.lblPriceBeHorof.Text = "مبلغ به حروف :"
        '
        'BN_FrmNewLoanRequestD_1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(525, 366)
        Me.Controls.Add(Me.PanelBackground)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "BN_FrmNewLoanRequestD_1"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "تایید درخواست وام"
        Me.PanelBackground.ResumeLayout(False)
        Me.PanelEx1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBackground As DevComponents.DotNetBar.PanelEx
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtRowDesc As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnSaveAndClose As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnExit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents txtTot As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX6 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtBN_Fix_LoanRequestDType_ID_N As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX9 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtPaymentCountRequest As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtTotRequst As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtFDate As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX12 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX13 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtPaymentCount As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX11 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtFDateFinishSuspense As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX8 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtSuspenseDaysCount As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX7 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtFDateAnswer As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX5 As DevComponents.DotNetBar.LabelX
    Friend WithEvents PanelEx1 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents ucFDate As MelriRia.ucFarsiDate
    Friend WithEvents LabelX14 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX15 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtAccountNo As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX10 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtLoanRequestHNo As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX16 As DevComponents.DotNetBar.LabelX
    Friend WithEvents cboBN_AccountOwner As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents LabelX17 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtRowDescRequest As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnPreferTotBySystem As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lblPriceBeHorof As DevComponents.DotNetBar.LabelX
End Class
