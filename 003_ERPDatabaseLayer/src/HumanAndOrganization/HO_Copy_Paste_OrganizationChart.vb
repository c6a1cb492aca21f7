' Holds one RowID value in a settable property, with no other state or behaviour.
Namespace HumanAndOrganization
Public Class HO_Copy_Paste_OrganizationChart


    Private RowID_ As Long
    Public Property [RowID]() As Long
        Get
            Return RowID_
        End Get
        Set(ByVal Value As Long)
            RowID_ = Value
        End Set
    End Property

End Class
End Namespace
