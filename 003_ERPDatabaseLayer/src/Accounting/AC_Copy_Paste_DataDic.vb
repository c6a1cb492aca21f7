Namespace Accounting
''' <summary>
''' Holds a single RowID with no logic; the getter and setter pass the value through unchanged, and
''' an unset value reads as 0, the Int64 default.
''' </summary>
Public Class AC_Copy_Paste_AccountTree

    Private RowID_ As Int64
    Public Property RowID() As Int64
        Get
            Return RowID_
        End Get

        Set(ByVal Value As Int64)
            RowID_ = Value
        End Set
    End Property

End Class

''' <summary>
''' Carries one document line's values: its row ID, the account tree, float, expense center and
''' project IDs, three decimal totals and a row description. Properties only store and return
''' values, with no checks.
''' </summary>
Public Class AC_Copy_Paste_DocD

    Private RowID_ As Int64
    Public Property RowID() As Int64
        Get
            Return RowID_
        End Get

        Set(ByVal Value As Int64)
            RowID_ = Value
        End Set
    End Property

    Private AC_AccountTree_ID_ As Int64
    Public Property AC_AccountTree_ID() As Int64
        Get
            Return AC_AccountTree_ID_
        End Get

        Set(ByVal Value As Int64)
            AC_AccountTree_ID_ = Value
        End Set
    End Property

    Private AC_AccountFloat_ID_ As Int64
    Public Property AC_AccountFloat_ID() As Int64
        Get
            Return AC_AccountFloat_ID_
        End Get

        Set(ByVal Value As Int64)
            AC_AccountFloat_ID_ = Value
        End Set
    End Property

    Private AC_ExpenseCenter_ID_ As Int64
    Public Property AC_ExpenseCenter_ID() As Int64
        Get
            Return AC_ExpenseCenter_ID_
        End Get

        Set(ByVal Value As Int64)
            AC_ExpenseCenter_ID_ = Value
        End Set
    End Property

    Private AC_Project_ID_ As Int64
    Public Property AC_Project_ID() As Int64
        Get
            Return AC_Project_ID_
        End Get

        Set(ByVal Value As Int64)
            AC_Project_ID_ = Value
        End Set
    End Property

    ''' <summary>
    ''' Nothing ties Tot to BedTot or BesTot; callers that need a relation among the three must set
    ''' them consistently themselves.
    ''' </summary>
    Private Tot_ As Decimal
    Public Property Tot() As Decimal
        Get
            Return Tot_
        End Get

        Set(ByVal Value As Decimal)
            Tot_ = Value
        End Set
    End Property

    Private BedTot_ As Decimal
    Public Property BedTot() As Decimal
        Get
            Return BedTot_
        End Get

        Set(ByVal Value As Decimal)
            BedTot_ = Value
        End Set
    End Property

    Private BesTot_ As Decimal
    Public Property BesTot() As Decimal
        Get
            Return BesTot_
        End Get

        Set(ByVal Value As Decimal)
            BesTot_ = Value
        End Set
    End Property

    ''' <summary>
    ''' RowDesc reads as Nothing until it is set, unlike the numeric properties, which read as 0.
    ''' </summary>
    Private RowDesc_ As String
    Public Property RowDesc() As String
        Get
            Return RowDesc_
        End Get

        Set(ByVal Value As String)
            RowDesc_ = Value
        End Set
    End Property


End Class

''' <summary>
''' Same shape as AC_Copy_Paste_AccountTree: one pass-through RowID, 0 until set.
''' </summary>
Public Class AC_Copy_Paste_ExpenseCenter

    Private RowID_ As Int64
    Public Property RowID() As Int64
        Get
            Return RowID_
        End Get

        Set(ByVal Value As Int64)
            RowID_ = Value
        End Set
    End Property

End Class

''' <summary>
''' Same single pass-through RowID as the other ID holders in this file, 0 until set.
''' </summary>
Public Class AC_Copy_Paste_Project

    Private RowID_ As Int64
    Public Property RowID() As Int64
        Get
            Return RowID_
        End Get

        Set(ByVal Value As Int64)
            RowID_ = Value
        End Set
    End Property

End Class
End Namespace
