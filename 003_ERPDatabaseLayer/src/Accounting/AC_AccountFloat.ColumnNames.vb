' Holds the table name and every column name of AC_AccountFloat as string constants. The partial
' class uses them in its SQL_Builder calls and queries, so each column is spelled in one place.
Namespace Accounting
Partial Public Class AC_AccountFloat
    Public Const TableName_ As String = "AC_AccountFloat"

    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const AC_AccountFloatGroup_ID As String = "AC_AccountFloatGroup_ID"
    Public Const RowCode As String = "RowCode"
    Public Const RowCodeSort As String = "RowCodeSort"
    Public Const RowName As String = "RowName"
    Public Const IsActive As String = "IsActive"
    Public Const RowDesc As String = "RowDesc"
    Public Const InsertedBy As String = "InsertedBy"
    Public Const UpdatedBy As String = "UpdatedBy"
    Public Const FDateInsert As String = "FDateInsert"
    Public Const FDateUpdate As String = "FDateUpdate"
    Public Const FTimeInsert As String = "FTimeInsert"
    Public Const FTimeUpdate As String = "FTimeUpdate"
    Public Const InsertServerDateTime As String = "InsertServerDateTime"
    Public Const UpdateServerDateTime As String = "UpdateServerDateTime"
    ''' <summary>
    ''' RowUpdateVersion is raised by one on each Update_ and Update_2, so it counts the changes
    ''' made to a row.
    ''' </summary>
    Public Const RowUpdateVersion As String = "RowUpdateVersion"
End Class
End Namespace
