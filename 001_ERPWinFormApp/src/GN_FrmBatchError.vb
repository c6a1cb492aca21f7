''' <summary>
''' All behaviour is set in the designer: read-only grid, export and exit.
''' </summary>
Public Class GN_FrmBatchError

End Class
