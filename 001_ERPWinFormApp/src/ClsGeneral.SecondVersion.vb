' Shared helpers for the main WinForms app. Static arrays for several accounting, commodity,
' organization and person record types are held for the whole process. The methods are independent
' and need no call order. They load the main form's background from user settings, match a Janus
' grid's colour scheme to the saved DotNetBar theme, and bring an already open form to the front.
Imports ERP_WinFormApp.ClsMain_WinFormApp_Temp
Imports ERP_WinFormApp.ClsMain_WinFormApp_Temp.clsMain_WinFormApp_Temp
Imports ERP_DatabaseLayer.clsConnection
Imports ERP_DatabaseLayer
Imports ERP_DatabaseLayer.General
Imports ERP_WinFormApp.ClsAC_DocumentH
Imports ERP_WinFormApp.ClsAC_SH_ChequeBook


Public Class ClsGeneral
    ''' <summary>
    ''' These shared arrays are declared without bounds, so each stays Nothing until it is assigned.
    ''' </summary>
    Public Shared AC_Copy_Paste_DocD_() As ERP_DatabaseLayer.Accounting.AC_Copy_Paste_DocD
    Public Shared AC_Copy_Paste_Project_() As ERP_DatabaseLayer.Accounting.AC_Copy_Paste_Project
    Public Shared AC_Copy_Paste_ExpenseCenter_() As ERP_DatabaseLayer.Accounting.AC_Copy_Paste_ExpenseCenter
    Public Shared AC_Copy_Paste_AccountTree_() As ERP_DatabaseLayer.Accounting.AC_Copy_Paste_AccountTree

    Public Shared CM_Copy_Paste_GoodCategory_() As ERP_DatabaseLayer.CommodityManagement.CM_Copy_Paste_GoodCategory

    Public Shared HO_Copy_Paste_OrganizationChart_() As ERP_DatabaseLayer.HumanAndOrganization.HO_Copy_Paste_OrganizationChart

    Public Shared GN_Copy_Paste_PersonCategory_() As ERP_DatabaseLayer.General.GN_Copy_Paste_PersonCategory

#Region "SetBackgroundImage"
    Public Shared Sub SetBackgroundImage()
        ' Any exception from loading the image or setting the layout is swallowed. A missing or
        ' unreadable file therefore leaves the earlier background in place.
        Try
            GN_FrmMainERP.BackgroundImage = Image.FromFile(My.Settings.BackGrnImgPath)
            GN_FrmMainERP.BackgroundImageLayout = My.Settings.BackGrnImgLayout
        Catch ex As Exception

        End Try
    End Sub
#End Region

    Public Shared Sub SetDatagridviewStyle(ByVal datagridView_Value As Janus.Windows.GridEX.GridEX)
        ' Only Black, Blue and Silver are mapped, so any other saved scheme leaves the grid's
        ' current scheme unchanged.
        Select Case My.Settings.Office2007Colortable
            Case DevComponents.DotNetBar.Rendering.eOffice2007ColorScheme.Black
                datagridView_Value.Office2007ColorScheme = Janus.Windows.GridEX.Office2007ColorScheme.Black
            Case DevComponents.DotNetBar.Rendering.eOffice2007ColorScheme.Blue
                datagridView_Value.Office2007ColorScheme = Janus.Windows.GridEX.Office2007ColorScheme.Blue
            Case DevComponents.DotNetBar.Rendering.eOffice2007ColorScheme.Silver
                datagridView_Value.Office2007ColorScheme = Janus.Windows.GridEX.Office2007ColorScheme.Silver
        End Select
    End Sub


    Public Shared Function IsFormOpen(ByVal FormName_ As String) As Boolean
        Dim RetVal As Boolean = False
        Try
            ' Names are compared after ToUpper, so "frmMain" matches "FRMMAIN". Only the first
            ' match is restored and focused.
            For Each frm As Form In My.Application.OpenForms
                If frm.Name.ToUpper = FormName_.ToUpper Then
                    If frm.WindowState = FormWindowState.Minimized Then
                        frm.WindowState = FormWindowState.Normal
                    End If
                    frm.Focus()
                    RetVal = True
                    Exit For
                End If

            Next
        Catch ex As Exception

        End Try


        Return RetVal
    End Function

End Class
