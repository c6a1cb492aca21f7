' Holds the table name PM_CurrencyRate_CHF and its column names as string constants, so callers
' can build SQL against that table without typing the names by hand.
Namespace PaymentManagement
Public Class CHF
#Region "Description"
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.PaymentManagement.CHF."
    ''' <summary>
    ''' Only TableName_ sets this class apart from CAD, EUR, GBP and USD, whose column constants are
    ''' identical.
    ''' </summary>
    Public Const TableName_ As String = "PM_CurrencyRate_CHF"
    Public Const RowID As String = "RowID"
    Public Const FinancialBit As String = "FinancialBit"
    Public Const PM_BaseCurrency_ID As String = "PM_BaseCurrency_ID"
    Public Const PM_DestinationCurrency_ID As String = "PM_DestinationCurrency_ID"
    Public Const RateValue As String = "RateValue"
    Public Const RowName As String = "RowName"
    Public Const RowCode As String = "RowCode"
    Public Const RowDesc As String = "RowDesc"
    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"
#End Region

End Class
End Namespace
