''' <summary>
''' The start form named by My.Application: it opens the program's two screens.
''' </summary>
Public Class FrmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents btnConnectionString As New Button With {.Text = "ساخت رشته اتصال به پایگاه داده", .Dock = DockStyle.Top, .Height = 40}
    Friend WithEvents btnAttachDettach As New Button With {.Text = "متصل و جدا کردن پایگاه داده", .Dock = DockStyle.Top, .Height = 40}

    Public Sub New()
        Me.Text = "Troubleshooter"
        Me.RightToLeft = RightToLeft.Yes
        ' A client height of 80 fits the two 40-pixel buttons with no space left below them.
        Me.ClientSize = New Size(320, 80)
        ' With Dock Top, the control added last docks first, so btnConnectionString shows above
        ' btnAttachDettach.
        Me.Controls.Add(btnAttachDettach)
        Me.Controls.Add(btnConnectionString)
    End Sub

    Private Sub btnConnectionString_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnConnectionString.Click
        Dim frm As New FrmConnectionStringBuilder
        ' Each click opens a new instance modally with this form as owner, so the main form waits
        ' until it closes.
        frm.ShowDialog(Me)
    End Sub

    Private Sub btnAttachDettach_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAttachDettach.Click
        Dim frm As New FrmAttachDettach
        frm.ShowDialog(Me)
    End Sub
End Class
