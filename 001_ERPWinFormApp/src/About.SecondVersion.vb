''' <summary>
''' Shows the product name, running version and company on load. On request, it downloads a page,
''' takes the first four-part dotted number in it as the latest version, and compares that with the
''' running assembly version to choose a status message.
''' </summary>
Public Class About

    Private Sub About_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LabelProductName.Text = "سیستم یکپارچه سازمانی نمونه"
        ' String.Format with a single argument and no placeholders returns the version text
        ' unchanged.
        LabelVersion.Text = String.Format(My.Application.Info.Version.ToString())
        LabelCompanyName.Text = "شرکت نمونه"
    End Sub

    Private Sub ButtonX1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX1.Click
        Me.Close()
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        System.Diagnostics.Process.Start("http://www.sample-soft.example")
    End Sub

    Private Sub btnLastVerionsFromWeb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLastVerionsFromWeb.Click
        Dim _webAppVer As String = ""
        lblUpdateInfo.Text = ""
        Try
            Using client As New System.Net.WebClient()
                Dim _page As String = client.DownloadString("http://sample-soft.example/Versions/Ver.html")

                Dim pattern As New System.Text.RegularExpressions.Regex("\d{1,3}\.\d{1,3}\.\d{1,3}\.\d{1,3}")
                _webAppVer = pattern.Matches(_page)(0).ToString()
            End Using
        Catch ex As Exception

        End Try

        lblLastVersionFromWeb.Text = _webAppVer
        ' Empty text means nothing was fetched, since errors were swallowed above.
        If (lblLastVersionFromWeb.Text.Trim() = "") Then
            lblUpdateInfo.Text = "نرم افزار قادر به بازیابی آخرین نسخه از اینترنت نمی باشد"
            Return
        End If
        Dim _currentVer As Version = My.Application.Info.Version
        Dim _webVer As Version = Nothing
        ' -1 stays when the text is not a valid Version, so the last branch clears the status
        ' instead of reporting a result.
        Dim _res As Double = -1
        If Version.TryParse(lblLastVersionFromWeb.Text.Trim(), _webVer) Then
            _res = _webVer.CompareTo(_currentVer)
        End If
        If (_res > 0) Then
            lblUpdateInfo.Text = "نرم افزار نیاز به بروز رسانی دارد"
        ElseIf (_res = 0) Then
            lblUpdateInfo.Text = "نرم افزار بروز می باشد"
        ElseIf (_res < 0) Then
            lblUpdateInfo.Text = ""
        End If
    End Sub
End Class
