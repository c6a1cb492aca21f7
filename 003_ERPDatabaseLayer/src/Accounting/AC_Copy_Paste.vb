' Defines plain data holders for copied accounting records: one carries the fields of a voucher
' line, and three carry just a row ID for an account tree node, an expense center or a project.
' Each value sits in a private backing field behind a read-write property that passes it through
' unchanged. The classes share no state and need no call order. Unset fields keep the language
' defaults: zero for numbers and Nothing for the description.
Namespace Accounting
    ''' <summary>
    ''' Holds only the row ID of a copied account tree node.
    ''' </summary>
    Public Class AC_Copy_Paste_AccountTree
        ''' <summary>
        ''' An unset instance reports RowID 0, so this value alone cannot tell a never-assigned row
        ''' from one whose ID really is 0.
        ''' </summary>
        Private RowID_ As Int64
        Public Property RowID() As Int64
            Get
                Return Me.RowID_
            End Get
            Set(ByVal value As Int64)
                Me.RowID_ = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Holds the fields of one copied voucher line. The setters store values as given. Nothing ties
    ''' Tot to BedTot and BesTot or checks that only one side is filled.
    ''' </summary>
    Public Class AC_Copy_Paste_DocD
        Private RowID_ As Int64
        ''' <summary>
        ''' The four reference IDs are independent Int64 values that no property checks against each
        ''' other or against stored rows, and any left unset reads as 0.
        ''' </summary>
        Private AC_AccountTree_ID_ As Int64
        Private AC_AccountFloat_ID_ As Int64
        Private AC_ExpenseCenter_ID_ As Int64
        Private AC_Project_ID_ As Int64
        ''' <summary>
        ''' For example, setting BedTot to 100 and BesTot to 0 leaves Tot at 0 until it is assigned
        ''' itself, so a caller needing the total must set it explicitly.
        ''' </summary>
        Private Tot_ As Decimal
        Private BedTot_ As Decimal
        Private BesTot_ As Decimal
        ''' <summary>
        ''' RowDesc is Nothing until assigned, and the setter keeps whatever string it gets without
        ''' trimming or length checks.
        ''' </summary>
        Private RowDesc_ As String

        Public Property RowID() As Int64
            Get
                Return Me.RowID_
            End Get
            Set(ByVal value As Int64)
                Me.RowID_ = value
            End Set
        End Property

        Public Property AC_AccountTree_ID() As Int64
            Get
                Return Me.AC_AccountTree_ID_
            End Get
            Set(ByVal value As Int64)
                Me.AC_AccountTree_ID_ = value
            End Set
        End Property

        Public Property AC_AccountFloat_ID() As Int64
            Get
                Return Me.AC_AccountFloat_ID_
            End Get
            Set(ByVal value As Int64)
                Me.AC_AccountFloat_ID_ = value
            End Set
        End Property

        Public Property AC_ExpenseCenter_ID() As Int64
            Get
                Return Me.AC_ExpenseCenter_ID_
            End Get
            Set(ByVal value As Int64)
                Me.AC_ExpenseCenter_ID_ = value
            End Set
        End Property

        Public Property AC_Project_ID() As Int64
            Get
                Return Me.AC_Project_ID_
            End Get
            Set(ByVal value As Int64)
                Me.AC_Project_ID_ = value
            End Set
        End Property

        Public Property Tot() As Decimal
            Get
                Return Me.Tot_
            End Get
            Set(ByVal value As Decimal)
                Me.Tot_ = value
            End Set
        End Property

        Public Property BedTot() As Decimal
            Get
                Return Me.BedTot_
            End Get
            Set(ByVal value As Decimal)
                Me.BedTot_ = value
            End Set
        End Property

        Public Property BesTot() As Decimal
            Get
                Return Me.BesTot_
            End Get
            Set(ByVal value As Decimal)
                Me.BesTot_ = value
            End Set
        End Property

        Public Property RowDesc() As String
            Get
                Return Me.RowDesc_
            End Get
            Set(ByVal value As String)
                Me.RowDesc_ = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Holds only the row ID of a copied expense center.
    ''' </summary>
    Public Class AC_Copy_Paste_ExpenseCenter
        ''' <summary>
        ''' Same shape as the account tree holder: a lone Int64 that defaults to 0.
        ''' </summary>
        Private RowID_ As Int64
        Public Property RowID() As Int64
            Get
                Return Me.RowID_
            End Get
            Set(ByVal value As Int64)
                Me.RowID_ = value
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Holds only the row ID of a copied project.
    ''' </summary>
    Public Class AC_Copy_Paste_Project
        ''' <summary>
        ''' Identical in shape to the expense center holder, so only the type tells which kind of
        ''' record the ID refers to.
        ''' </summary>
        Private RowID_ As Int64
        Public Property RowID() As Int64
            Get
                Return Me.RowID_
            End Get
            Set(ByVal value As Int64)
                Me.RowID_ = value
            End Set
        End Property
    End Class

End Namespace
