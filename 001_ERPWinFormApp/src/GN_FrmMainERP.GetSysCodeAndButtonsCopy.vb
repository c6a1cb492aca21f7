' Controls which module menus and toolbar groups the main form shows, plus two buttons that open
' other forms. GetSysCode handles each module in turn: it hides the module's base-info, operation,
' report and toolbar items, then shows them again only when the matching ERP_Common.GetSysCode
' check returns True. SetFreeVersion hides a fixed set of module items with no checks. Both
' methods swallow any exception, so a failure stops processing partway and leaves no message.
#Region "Imports"

Imports ERP_WinFormApp.General
Imports ERP_DatabaseLayer

Imports System
Imports System.IO.StringReader
Imports System.Windows.Forms
Imports System.Xml.Schema
Imports System.Data.OleDb
Imports System.Data.SqlClient

#End Region

Partial Public Class GN_FrmMainERP
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Hiding before checking means a second call re-evaluates every module from scratch.
    ''' SetFreeVersion never touches the accounting items, and GetSysCode never shows the commerce,
    ''' general or HO toolbars. So running GetSysCode after SetFreeVersion re-shows modules whose
    ''' checks pass, while the reverse order leaves them hidden.
    ''' </summary>
    Public Sub GetSysCode()
        Try
            mnuBaseInfo_Accounting.Visible = False
            mnuOperation_AC.Visible = False
            mnuReport_AC.Visible = False
            tolMenues_AC.Visible = False
            ' If any check throws, the empty Catch ends the method. That module's items stay
            ' hidden, and modules later in the method keep whatever visibility they had before the
            ' call.
            If ERP_Common.GetSysCode.GetSySCode_AC() Then
                mnuBaseInfo_Accounting.Visible = True
                mnuOperation_AC.Visible = True
                mnuReport_AC.Visible = True
                tolMenues_AC.Visible = True
            End If

            mnuBaseInfo_Treasury.Visible = False
            mnuOperation_TR.Visible = False
            mnuReport_TR.Visible = False
            tolMenues_TR.Visible = False
            If ERP_Common.GetSysCode.GetSySCode_TR() Then
                mnuBaseInfo_Treasury.Visible = True
                mnuOperation_TR.Visible = True
                mnuReport_TR.Visible = True
                tolMenues_TR.Visible = True
            End If

            ' The workflow group has no operation or report menu here; its cartable toolbar button
            ' is shown and hidden along with it.
            mnuBaseInfo_WF.Visible = False
            tolCartable.Visible = False
            tolMenues_WF.Visible = False
            If ERP_Common.GetSysCode.GetSySCode_WF() Then
                mnuBaseInfo_WF.Visible = True
                tolCartable.Visible = True
                tolMenues_WF.Visible = True
            End If

            mnuBaseInfo_WH.Visible = False
            mnuOperation_WH.Visible = False
            mnuReport_WH.Visible = False
            tolMenues_WH.Visible = False
            If ERP_Common.GetSysCode.GetSySCode_WH() Then
                mnuBaseInfo_WH.Visible = True
                mnuOperation_WH.Visible = True
                mnuReport_WH.Visible = True
                tolMenues_WH.Visible = True
            End If

            mnuBaseInfo_PR.Visible = False
            mnuOperation_PR.Visible = False
            mnuReport_PR.Visible = False
            tolMenues_PR.Visible = False
            If ERP_Common.GetSysCode.GetSySCode_PR() Then
                mnuBaseInfo_PR.Visible = True
                mnuOperation_PR.Visible = True
                mnuReport_PR.Visible = True
                tolMenues_PR.Visible = True
            End If

            mnuBaseInfo_SL.Visible = False
            mnuOperation_SL.Visible = False
            mnuReport_SL.Visible = False
            tolMenues_SL.Visible = False
            If ERP_Common.GetSysCode.GetSySCode_SL() Then
                mnuBaseInfo_SL.Visible = True
                mnuOperation_SL.Visible = True
                mnuReport_SL.Visible = True
                tolMenues_SL.Visible = True
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Besides the treasury, workflow, warehouse, PR and SL groups, this also hides commerce, human
    ''' resource, person selection and cartable menu items that GetSysCode never restores.
    ''' </summary>
    Public Sub SetFreeVersion()
        Try
            mnuBaseInfo_Treasury.Visible = False
            mnuOperation_TR.Visible = False
            mnuReport_TR.Visible = False
            tolMenues_TR.Visible = False

            mnuBaseInfo_WF.Visible = False
            tolCartable.Visible = False
            tolMenues_WF.Visible = False

            mnuBaseInfo_WH.Visible = False
            mnuOperation_WH.Visible = False
            mnuReport_WH.Visible = False
            tolMenues_WH.Visible = False

            mnuBaseInfo_PR.Visible = False
            mnuOperation_PR.Visible = False
            mnuReport_PR.Visible = False
            tolMenues_PR.Visible = False

            mnuBaseInfo_SL.Visible = False
            mnuOperation_SL.Visible = False
            mnuReport_SL.Visible = False
            tolMenues_SL.Visible = False

            mnuBaseInfo_Commerce.Visible = False
            mnuBaseInfo_HumanResource.Visible = False
            mnuGN_FrmSelectPerson.Visible = False
            mnuWF_FrmCartable.Visible = False
            mnuOperation_Commerce.Visible = False
            mnuReport_Commerce.Visible = False


            ' These toolbar groups repeat settings made above. The CM, GN and HO toolbars are
            ' hidden only here.
            tolMenues_TR.Visible = False
            tolMenues_CM.Visible = False
            tolMenues_WH.Visible = False
            tolMenues_PR.Visible = False
            tolMenues_SL.Visible = False
            tolMenues_WF.Visible = False
            tolMenues_GN.Visible = False
            tolMenues_HO.Visible = False

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' My.Forms gives the default instance, so repeated clicks bring up the same form until it is
    ''' disposed.
    ''' </summary>
    Private Sub btnTest_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnTest.Click
        My.Forms.FrmTest.Show()
    End Sub

    ''' <summary>
    ''' Opening the news form is left to GN_FormManager rather than done directly here.
    ''' </summary>
    Private Sub btnIxbeliaNews_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnIxbeliaNews.Click
        GN_FormManager.FrmIxbeliaNews_Show()
    End Sub
End Class
