Partial Class GN_FrmMainERP
    Inherits System.Windows.Forms.Form
End Class
