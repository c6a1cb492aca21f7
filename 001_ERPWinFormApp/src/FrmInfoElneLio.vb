Imports ERP_Common
Public Class FrmInfoElneLio
#Region "Events"
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub
#End Region
#Region "Methods"
    Public Sub Show_Info()
        Try
            ' Picks the page from PublicVariables.CurrentBrand; Navigate is called only for
            ' Fendebex, so for any other brand the browser keeps its current content.
            Select Case PublicVariables.CurrentBrand
                Case Enums.Brands.Fendebex
                    Me.WebBrowser1.Navigate("http://www.info.elnelio.example")
                Case Enums.Brands.TSNC

            End Select
        Catch ex As Exception

        End Try
    End Sub
#End Region

End Class
