''' <summary>
''' فرم اصلی نرم افزار بزرگ
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class GN_FrmMainERP
    Inherits System.Windows.Forms.Form

#Region "Constants"

    ''' <summary>
    ''' Same rule as RootNode: a private compile-time string, so the name and its text can
    ''' change together without touching any other type.
    ''' </summary>
    Private Const RT As String = "RT"

#End Region

End Class
