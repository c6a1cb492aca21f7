' Reads rows of the AC_Fix_RemainedType table into DataTables. Both selects open a new connection
' from PublicVariables.CnString, fill a DataSet and close the connection in Finally. Errors of
' either kind are recorded in PublicVariables.Err_ under ClassFullName_ plus the method name and
' are then swallowed, so the query itself never throws to the caller. When no table was filled,
' the caller gets an empty DataTable named TableName_, and Err_ is where the failure is recorded.
Imports ERP_Common

Namespace Accounting
Public Class AC_Fix_RemainedType
    Private Const ClassFullName_ = "ERP_DatabaseLayer.Accounting.AC_Fix_RemainedType."
    Public Const TableName_ = "AC_Fix_RemainedType"
    Public Const RowID = "RowID"
    Public Const RowName = "RowName"
    Public Const RowDesc = "RowDesc"
    Public Const UniqueIdentifierValue = "UniqueIdentifierValue"
    Property Transaction() As SqlClient.SqlTransaction
    Property Connection() As SqlClient.SqlConnection
    Sub New(ByVal _Transaction As SqlClient.SqlTransaction,
            ByVal _Connection As SqlClient.SqlConnection)
        Me.Transaction = _Transaction
        Me.Connection = _Connection
    End Sub
    Sub New()
    End Sub
#Region "Select"
    Public Function Select_By_RowID(RowID_ As Int64) As DataTable
        Dim ClassMethodName_ = ClassFullName_ & "Select_By_RowID"
        Dim DataSet_ As New DataSet
        Dim Sql_DataAdapt As New SqlClient.SqlDataAdapter
        Dim Sql_Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Sql_Cm As New SqlClient.SqlCommand
        Try
            Sql_Cn.Open()
            Sql_Cm = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
            With Sql_Cm
                .Connection = Sql_Cn
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Sql_DataAdapt.SelectCommand = Sql_Cm
            Sql_DataAdapt.Fill(DataSet_)
        Catch ex As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassMethodName_
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassMethodName_
            End With
        Finally
            Sql_Cm.Dispose()
            Sql_DataAdapt.Dispose()
            If Sql_Cn.State = ConnectionState.Open Then Sql_Cn.Close()
        End Try
        ' No table exists when the failure came before or during Fill, so a new table with no
        ' columns, named after TableName_, is returned. A query that ran but matched nothing still
        ' yields a table with columns and zero rows.
        If DataSet_.Tables.Count = 0 Then Return New DataTable(TableName_)
        Return DataSet_.Tables(0)
    End Function
    ''' <summary>
    ''' Returns every row, filtered only by Where_. Where_ is appended verbatim after WHERE (1=1),
    ''' so it must be empty or start with AND/OR. No parameters are bound, so any value in Where_ is
    ''' part of the SQL text. Rows come back sorted by RowID.
    ''' </summary>
    Public Function Select_All(Where_ As String) As DataTable
        Dim ClassMethodName_ = ClassFullName_ & "Select_All"
        Dim DataSet_ As New DataSet
        Dim Sql_DataAdapt As New SqlClient.SqlDataAdapter
        Dim Sql_Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Sql_Cm As New SqlClient.SqlCommand
        Try
            Dim CmndText As String = ""
            CmndText &= "SELECT A.*" & vbCrLf
            CmndText &= "FROM AC_Fix_RemainedType A " & vbCrLf
            CmndText &= "WHERE (1 = 1)" & vbCrLf
            CmndText &= vbCrLf

            Dim SqlText As String = ""
            ' Reads without waiting on locks, so rows from transactions that are not yet committed
            ' may appear.
            SqlText &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SqlText &= "SELECT * FROM " & vbCrLf
            SqlText &= "(" & CmndText & ")Q" & vbCrLf
            SqlText &= "WHERE (1=1) " & vbCrLf
            SqlText &= Where_ & vbCrLf
            SqlText &= "ORDER BY RowID ASC " & vbCrLf
            SqlText &= vbCrLf

            Sql_Cn.Open()
            With Sql_Cm
                .Connection = Sql_Cn
                .CommandType = System.Data.CommandType.Text
                .CommandText = SqlText
            End With
            Sql_DataAdapt.SelectCommand = Sql_Cm
            Sql_DataAdapt.Fill(DataSet_)
        Catch ex As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassMethodName_
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassMethodName_
            End With
        Finally
            Sql_Cm.Dispose()
            Sql_DataAdapt.Dispose()
            If Sql_Cn.State = ConnectionState.Open Then Sql_Cn.Close()
        End Try
        ' Gives the same empty named table on failure as Select_By_RowID does.
        If DataSet_.Tables.Count = 0 Then Return New DataTable(TableName_)
        Return DataSet_.Tables(0)
    End Function
#End Region
End Class
End Namespace
