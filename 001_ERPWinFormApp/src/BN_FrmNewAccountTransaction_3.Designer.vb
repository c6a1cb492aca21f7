<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BN_FrmNewAccountTransaction_3
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ucWhere1 = New MelriRia.ucWhereBuilder()
        Me.GridEX1 = New Janus.Windows.GridEX.GridEX()
        Me.btnEdit = New DevComponents.DotNetBar.ButtonX()
        Me.btnExit = New DevComponents.DotNetBar.ButtonX()
        Me.SuspendLayout()
        '
        'ucWhere1
        '
        Me.ucWhere1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucWhere1.DefaultSearchField = ""
        Me.ucWhere1.FieldNamesCommaSeprated = ""
        Me.ucWhere1.GridEX_Source = Me.GridEX1
        Me.ucWhere1.Location = New System.Drawing.Point(176, 5)
        Me.ucWhere1.Name = "ucWhere1"
        Me.ucWhere1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucWhere1.SearchAllFieldsSource = MelriRia.ucWhereBuilder.SearchAllFieldsMode.FromGridEX
        Me.ucWhere1.Size = New System.Drawing.Size(520, 26)
        Me.ucWhere1.TabIndex = 0
        '
        'GridEX1
        '
        Me.GridEX1.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridEX1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridEX1.Location = New System.Drawing.Point(5, 36)
        Me.GridEX1.Name = "GridEX1"
        Me.GridEX1.Size = New System.Drawing.Size(691, 360)
        Me.GridEX1.TabIndex = 1
        '
        'btnEdit
        '
        Me.btnEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEdit.Location = New System.Drawing.Point(621, 402)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(75, 23)
        Me.btnEdit.TabIndex = 2
        Me.btnEdit.Text = "پرداخت"
        '
        'btnExit
        '
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.Location = New System.Drawing.Point(544, 402)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(75, 23)
        Me.btnExit.TabIndex = 3
        Me.btnExit.Text = "خروج"
        '
        'BN_FrmNewAccountTransaction_3
        '
        Me.ClientSize = New System.Drawing.Size(701, 430)
        Me.Controls.Add(Me.ucWhere1)
        Me.Controls.Add(Me.GridEX1)
        Me.Controls.Add(Me.btnEdit)
        Me.Controls.Add(Me.btnExit)
        Me.KeyPreview = True
        Me.Name = "BN_FrmNewAccountTransaction_3"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.RightToLeftLayout = True
        Me.Text = "حواله های بین بانکی در انتظار پرداخت"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ucWhere1 As MelriRia.ucWhereBuilder
    Friend WithEvents GridEX1 As Janus.Windows.GridEX.GridEX
    Friend WithEvents btnEdit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnExit As DevComponents.DotNetBar.ButtonX
End Class
