Imports System.Windows.Forms
Imports ERP_Common
Imports ERP_Common.PublicVariables

Partial Public Class GN_FrmMainERP
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Farsi and any language not listed leave every control at its designer visibility; English
    ''' and Arabic hide the whole list below. Controls are hidden one at a time inside a Try whose
    ''' Catch does nothing, so an exception partway through leaves the earlier controls hidden and
    ''' the later ones visible, with no error raised.
    ''' </summary>
    Private Sub DisableSomePossibilitiesForSpeceficLanguage()
        Try
            Select Case CurrentLanguage
                Case Enums.Language.Farsi

                Case Enums.Language.English, Enums.Language.Arabic
                    Panel_TreeView.Visible = False
                    tolShowDockBar.Visible = False
                    tolMenues.Visible = False
                    tolMenues_AC.Visible = False
                    tolMenues_TR.Visible = False
                    tolMenues_CM.Visible = False
                    tolMenues_WH.Visible = False
                    tolMenues_PR.Visible = False
                    tolMenues_SL.Visible = False
                    tolMenues_WF.Visible = False
                    tolMenues_GN.Visible = False
                    tolMenues_HO.Visible = False
                    tolMenues_SC.Visible = False
                    ' The news entry is hidden both as a toolbar button and as a menu item, and
                    ' help is hidden too, so none of these three entries can be reached in these
                    ' languages.
                    btnIxbeliaNews.Visible = False
                    btnHelpOnline.Visible = False
                    mnuIxbeliaNews.Visible = False
                    mnuBaseInfo_SC.Visible = False
                    mnuBaseInfo_Setting.Visible = False
                    mnuAC_FrmAutoDoc.Visible = False
                    mnuAC_FrmCloseFinancialYear.Visible = False
                    mnuGardeshReports.Visible = False
                    mnuBaseInfo_WH.Visible = False
                    mnuOperation_WH.Visible = False
                    mnuReport_WH.Visible = False
                    mnuBaseInfo_Commerce.Visible = False
                    mnuBaseInfo_HumanResource.Visible = False
                    mnuGN_FrmSelectPerson.Visible = False
                    mnuOperation_Commerce.Visible = False
                    mnuReport_Commerce.Visible = False

            End Select
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Title and button always receive the same string, so the two captions stay in step. A brand
    ''' or language with no matching Case leaves both texts as they were. Errors are swallowed, as
    ''' in the routine above.
    ''' </summary>
    Public Sub Set_Brands()
        Try
            Select Case CurrentBrand
                Case Enums.Brands.Fendebex
                    ' Only this brand picks its caption by language; for example, English gives an
                    ' English caption and Arabic an Arabic one.
                    Select Case CurrentLanguage
                        Case Enums.Language.Farsi
                            Me.Text = "سیستم یکپارچه سازمانی راهکار"
                            btnSoftwareName.Text = "سیستم یکپارچه سازمانی راهکار"
                        Case Enums.Language.English
                            Me.Text = "Fendebex ERP"
                            btnSoftwareName.Text = "Fendebex ERP"
                        Case Enums.Language.Arabic
                            Me.Text = "نظام متكامل راهکار"
                            btnSoftwareName.Text = "نظام متكامل راهکار"
                    End Select
                ' CurrentLanguage is not read here, so this brand shows the same Farsi caption
                ' even when the interface is English or Arabic.
                Case Enums.Brands.Ixbelia
                    Me.Text = "سیستم یکپارچه سازمانی راندمان"
                    btnSoftwareName.Text = "سیستم یکپارچه سازمانی راندمان"

            End Select

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' btnTest is hidden (Visible False in the designer), so only a click raised in code runs this. Each
    ''' call creates a new window and shows it modelessly, so repeated clicks open several
    ''' independent copies.
    ''' </summary>
    Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click
        Dim frm As New FrmInfoElneLio
        frm.Show()
    End Sub

End Class
