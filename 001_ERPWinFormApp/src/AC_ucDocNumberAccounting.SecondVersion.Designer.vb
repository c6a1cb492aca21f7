<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AC_ucDocNumberAccounting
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
        Me.btnSelectDocNo = New DevComponents.DotNetBar.ButtonX()
        Me.btnAllDocs = New DevComponents.DotNetBar.ButtonItem()
        Me.btnFirstDoc = New DevComponents.DotNetBar.ButtonItem()
        Me.btnLastDoc = New DevComponents.DotNetBar.ButtonItem()
        Me.btnNextDoc = New DevComponents.DotNetBar.ButtonItem()
        Me.btnPreviousDoc = New DevComponents.DotNetBar.ButtonItem()
        Me.btnEftetahieh = New DevComponents.DotNetBar.ButtonItem()
        Me.btnEkhtetamieh = New DevComponents.DotNetBar.ButtonItem()
        Me.SuspendLayout()
        '
        'btnSelectDocNo
        '
        Me.btnSelectDocNo.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSelectDocNo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnSelectDocNo.ColorTable = CType(3, DevComponents.DotNetBar.eButtonColor)
        Me.btnSelectDocNo.Location = New System.Drawing.Point(0, 0)
        Me.btnSelectDocNo.Name = "btnSelectDocNo"
        Me.btnSelectDocNo.Size = New System.Drawing.Size(87, 23)
        Me.btnSelectDocNo.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnAllDocs, Me.btnFirstDoc, Me.btnLastDoc, Me.btnNextDoc, Me.btnPreviousDoc, Me.btnEftetahieh, Me.btnEkhtetamieh})
        Me.btnSelectDocNo.TabIndex = 1
        Me.btnSelectDocNo.TabStop = False
        Me.btnSelectDocNo.Text = "انتخاب سند"
        Me.btnSelectDocNo.TextAlignment = CType(0, DevComponents.DotNetBar.eButtonTextAlignment)
        '
        'btnAllDocs
        '
        Me.btnAllDocs.GlobalItem = False
        Me.btnAllDocs.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnAllDocs.ImagePaddingHorizontal = 8
        Me.btnAllDocs.Name = "btnAllDocs"
        Me.btnAllDocs.Text = "همه اسناد"
        '
        'btnFirstDoc
        '
        Me.btnFirstDoc.GlobalItem = False
        Me.btnFirstDoc.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnFirstDoc.ImagePaddingHorizontal = 8
        Me.btnFirstDoc.Name = "btnFirstDoc"
        Me.btnFirstDoc.Text = "اولین سند"
        '
        'btnLastDoc
        '
        Me.btnLastDoc.GlobalItem = False
        Me.btnLastDoc.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnLastDoc.ImagePaddingHorizontal = 8
        Me.btnLastDoc.Name = "btnLastDoc"
        Me.btnLastDoc.Text = "آخرین سند"
        '
        'btnNextDoc
        '
        Me.btnNextDoc.GlobalItem = False
        Me.btnNextDoc.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnNextDoc.ImagePaddingHorizontal = 8
        Me.btnNextDoc.Name = "btnNextDoc"
        Me.btnNextDoc.Text = "سند بعدی"
        '
        'btnPreviousDoc
        '
        Me.btnPreviousDoc.GlobalItem = False
        Me.btnPreviousDoc.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnPreviousDoc.ImagePaddingHorizontal = 8
        Me.btnPreviousDoc.Name = "btnPreviousDoc"
        Me.btnPreviousDoc.Text = "سند قبلی"
        '
        'btnEftetahieh
        '
        Me.btnEftetahieh.GlobalItem = False
        Me.btnEftetahieh.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnEftetahieh.ImagePaddingHorizontal = 8
        Me.btnEftetahieh.Name = "btnEftetahieh"
        Me.btnEftetahieh.Text = "سند افتتاحیه"
        '
        'btnEkhtetamieh
        '
        Me.btnEkhtetamieh.GlobalItem = False
        Me.btnEkhtetamieh.ImageListSizeSelection = CType(-1, DevComponents.DotNetBar.eButtonImageListSelection)
        Me.btnEkhtetamieh.ImagePaddingHorizontal = 8
        Me.btnEkhtetamieh.Name = "btnEkhtetamieh"
        Me.btnEkhtetamieh.Text = "سند اختتامیه"
        '
        'AC_ucDocNumberAccounting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.btnSelectDocNo)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name = "AC_ucDocNumberAccounting"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Size = New System.Drawing.Size(87, 23)
        Me.ResumeLayout(False)

    End Sub

End Class
