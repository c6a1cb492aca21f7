<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AC_ucFarsiDateAccounting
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnSelectFDate = New DevComponents.DotNetBar.ButtonX
        Me.btnDoreMali = New DevComponents.DotNetBar.ButtonItem
        Me.btnToday = New DevComponents.DotNetBar.ButtonItem
        Me.btnNextDay = New DevComponents.DotNetBar.ButtonItem
        Me.btnPreviousDay = New DevComponents.DotNetBar.ButtonItem
        Me.SuspendLayout()
        '
        'btnSelectFDate
        '
        Me.btnSelectFDate.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSelectFDate.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelectFDate.ColorTable = CType(3, DevComponents.DotNetBar.eButtonColor)
        Me.btnSelectFDate.Location = New System.Drawing.Point(0, 0)
        Me.btnSelectFDate.Name = "btnSelectFDate"
        Me.btnSelectFDate.Size = New System.Drawing.Size(87, 23)
        Me.btnSelectFDate.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnDoreMali, Me.btnToday, Me.btnNextDay, Me.btnPreviousDay})
        Me.btnSelectFDate.TabIndex = 1
        Me.btnSelectFDate.TabStop = False
        Me.btnSelectFDate.Text = "انتخاب تاریخ"
        Me.btnSelectFDate.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        '
        'btnDoreMali
        '
        Me.btnDoreMali.GlobalItem = False
        Me.btnDoreMali.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnDoreMali.ImagePaddingHorizontal = 8
        Me.btnDoreMali.Name = "btnDoreMali"
        Me.btnDoreMali.Text = "کل دوره مالی"
        '
        'btnToday
        '
        Me.btnToday.GlobalItem = False
        Me.btnToday.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnToday.ImagePaddingHorizontal = 8
        Me.btnToday.Name = "btnToday"
        Me.btnToday.Text = "امروز"
        '
        'btnNextDay
        '
        Me.btnNextDay.GlobalItem = False
        Me.btnNextDay.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnNextDay.ImagePaddingHorizontal = 8
        Me.btnNextDay.Name = "btnNextDay"
        Me.btnNextDay.Text = "یک روز بعد"
        '
        'btnPreviousDay
        '
        Me.btnPreviousDay.GlobalItem = False
        Me.btnPreviousDay.ImageListSizeSelection = DevComponents.DotNetBar.eButtonImageListSelection.NotSet
        Me.btnPreviousDay.ImagePaddingHorizontal = 8
        Me.btnPreviousDay.Name = "btnPreviousDay"
        Me.btnPreviousDay.Text = "یک روز قبل"
        '
        'AC_ucFarsiDateAccounting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.btnSelectFDate)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name = "AC_ucFarsiDateAccounting"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Size = New System.Drawing.Size(87, 23)
        Me.ResumeLayout(False)

    End Sub
End Class
