' Holds a single RowID value in a plain property, with no database access of its own.
Namespace CommodityManagement
Public Class CM_Copy_Paste_GoodCategory
    Dim RowID_ As Long
    Public Property RowID() As Long
        Get
            Return RowID_
        End Get
        Set(ByVal value As Long)
            RowID_ = value
        End Set
    End Property
End Class
End Namespace
