''' <summary>
''' The notice the main window's Timer_NewVersion shows at its bottom right when the version read
''' from the update site is newer than this program's: it names the new version.
''' </summary>
Public Class FrmNewerVersion
    Inherits System.Windows.Forms.Form

    Public NewVersion_ As String = ""

    Private WithEvents lblNewVersion As New System.Windows.Forms.Label

    Public Sub New()
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.ClientSize = New System.Drawing.Size(300, 80)
        Me.MaximizeBox = False
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.TopMost = True
        Me.Text = "نسخه جدید"
        lblNewVersion.Dock = System.Windows.Forms.DockStyle.Fill
        lblNewVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Controls.Add(lblNewVersion)
    End Sub

    Private Sub FrmNewerVersion_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblNewVersion.Text = "نسخه جدید نرم افزار : " & NewVersion_
    End Sub

End Class
