<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BN_FrmSelectFix_AccountType1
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
        Me.UcGridToolBar1 = New MelriRia.ucGridToolBar()
        Me.ucWhere1 = New MelriRia.ucWhereBuilder()
        Me.GridEX1 = New Janus.Windows.GridEX.GridEX()
        Me.SuspendLayout()
        '
        'UcGridToolBar1
        '
        Me.UcGridToolBar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.UcGridToolBar1.Grid_EX = Me.GridEX1
        Me.UcGridToolBar1.Name = "UcGridToolBar1"
        Me.UcGridToolBar1.OwenerForm = Me
        Me.UcGridToolBar1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.UcGridToolBar1.TabIndex = 0
        Me.UcGridToolBar1.btnNew_Visible = False
        Me.UcGridToolBar1.btnDelete_Visible = False
        Me.UcGridToolBar1.btnView_Visible = False
        Me.UcGridToolBar1.btnSearch_Visible = False
        '
        'ucWhere1
        '
        Me.ucWhere1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucWhere1.DefaultSearchField = ""
        Me.ucWhere1.FieldNamesCommaSeprated = ""
        Me.ucWhere1.GridEX_Source = Me.GridEX1
        Me.ucWhere1.Location = New System.Drawing.Point(256, 62)
        Me.ucWhere1.Name = "ucWhere1"
        Me.ucWhere1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ucWhere1.SearchAllFieldsSource = MelriRia.ucWhereBuilder.SearchAllFieldsMode.FromGridEX
        Me.ucWhere1.Size = New System.Drawing.Size(520, 26)
        Me.ucWhere1.TabIndex = 1
        '
        'GridEX1
        '
        Me.GridEX1.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridEX1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridEX1.Location = New System.Drawing.Point(5, 92)
        Me.GridEX1.Name = "GridEX1"
        Me.GridEX1.Size = New System.Drawing.Size(771, 464)
        Me.GridEX1.TabIndex = 2
        '
        'BN_FrmSelectFix_AccountType1
        '
        Me.ClientSize = New System.Drawing.Size(781, 561)
        Me.Controls.Add(Me.GridEX1)
        Me.Controls.Add(Me.ucWhere1)
        Me.Controls.Add(Me.UcGridToolBar1)
        Me.KeyPreview = True
        Me.Name = "BN_FrmSelectFix_AccountType1"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.RightToLeftLayout = True
        Me.Text = "انواع حساب"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UcGridToolBar1 As MelriRia.ucGridToolBar
    Friend WithEvents ucWhere1 As MelriRia.ucWhereBuilder
    Friend WithEvents GridEX1 As Janus.Windows.GridEX.GridEX
End Class
