' Holds a single RowID value in a settable property, with no database access.
Namespace General
Public Class GN_Copy_Paste_PersonCategory
  Private RowID_ As Int64
  Public Sub New()
  End Sub

  Public Property RowID() As Int64
    Get
      RowID = RowID_
    End Get
    Set(ByVal value As Int64)
      RowID_ = value
    End Set
  End Property

End Class
End Namespace
