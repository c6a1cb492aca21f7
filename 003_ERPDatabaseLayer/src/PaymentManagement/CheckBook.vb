' Holds the table name PM_CheckBook and its column names as string constants, among them
' SayadNumber and the PM_Bank_ID link. The class declares nothing but constants, so no code here
' opens a connection or runs a query.
Imports WelmeviaLibrary.WelmeviaSQL
Imports System.Data.SqlClient

Namespace PaymentManagement
Public Class CheckBook
#Region "Description"
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.PaymentManagement.CheckBook."
    Public Const TableName_ As String = "PM_CheckBook"
    Public Const RowID As String = "RowID"
    Public Const FinancialBit As String = "FinancialBit"
    Public Const SayadNumber As String = "SayadNumber"
    Public Const PM_Bank_ID As String = "PM_Bank_ID"
    Public Const RowName As String = "RowName"
    Public Const RowCode As String = "RowCode"
    Public Const RowDesc As String = "RowDesc"
    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"
#End Region

End Class
End Namespace
