Namespace General
    ''' <summary>
    ''' Access codes (SC_Fix_AppObject RowIDs) that the cheque book list passes to
    ''' Functions.IsAccess. Treasury codes are 11xxx to add, 12xxx to edit and 13xxx to delete the
    ''' object numbered xxx (the cheque book is 002: 11002, 12002 and 13002 are the only free ones
    ''' of the first objects), and 14xxx for the other operations, numbered in turn; viewing the
    ''' pages of a cheque book takes the next free one after the bank bill's 14021.
    ''' </summary>
    Public Enum AccessId
        Treasury_NewChequeBook_RecordAdd = 11002
        Treasury_ChequeBook_RecordEdit = 12002
        Treasury_ChequeBook_RecordDelete = 13002
        Treasury_SelectChequeBookPage_RecordView = 14022
    End Enum
End Namespace
