Imports DevComponents.DotNetBar
Imports System.Data.SqlClient
Imports DevComponents.AdvTree
Imports DevComponents.DotNetBar.Controls
Imports ERP_WinFormApp.clsMain_Behdasht
Imports ERP_WinFormApp.GN_FrmRptDaftarkol
Imports ERP_WinFormApp.clsMain_Base
Imports ERP_WinFormApp.clsMain_Gardeshkhazin

Partial Public Class GN_FrmMainERP
    Inherits System.Windows.Forms.Form
End Class
