' Reads rows of the CM_Fix_GoodType1 table, either one row by RowID or all rows narrowed by a
' WHERE fragment from the caller. Both queries open their own connection from
' PublicVariables.CnString and close it before returning, so they run outside the Connection and
' Transaction the instance carries. Failures never reach the caller as exceptions: they are
' recorded in PublicVariables.Err_, and an empty DataTable is returned. Neither query filters by
' company or by an active flag.
Imports System.Data.SqlClient
Namespace CommodityManagement
Public Class CM_Fix_GoodType1
    ''' <summary>
    ''' Prefix written into Err_.ErrRutine ahead of the method name, so a stored error names the
    ''' failing routine of this class.
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.CommodityManagement.CM_Fix_GoodType1."
    '------------------------------------------------------
    Public Const TableName_ As String = "CM_Fix_GoodType1"
    '------------------------------------------------------
    ' "CM_Fix_GoodType1" Table Columns
    Public Const RowID As String = "RowID"
    ''' <summary>
    ''' Select_By_RowID filters on RowID. Select_All returns every column, these included, through
    ''' A.*.
    ''' </summary>
    Public Const RowName As String = "RowName"
    Public Const Caption As String = "Caption"
    Public Const RowDesc As String = "RowDesc"
    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"
    ' Type of a good made of components (WH_OutputDocD compares the same value, 2).
    Public Const Ajza As Integer = 2
    '------------------------------------------------------
    '------------------------------------------------------
    Private Transaction_ As SqlTransaction
    Private Connection_ As SqlConnection
    '------------------------------------------------------
    Public Property Transaction As SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(value As SqlTransaction)
            Transaction_ = value
        End Set
    End Property
    '------------------------------------------------------
    Public Property Connection As SqlConnection
        Get
            Return Connection_
        End Get
        Set(value As SqlConnection)
            Connection_ = value
        End Set
    End Property
    '------------------------------------------------------
    Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        '-------------------------------------------------
        Transaction_ = _Transaction
        Connection_ = _Connection
        '-------------------------------------------------
    End Sub
    '------------------------------------------------------
    Public Sub New()

    End Sub
    '------------------------------------------------------
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
        '-------------------------------------------------
        Dim dt_Table As New DataSet
        Dim da_Adapter As New SqlClient.SqlDataAdapter
        ' Opens a fresh connection from CnString for this single lookup. The instance's Connection
        ' and Transaction play no part, so the read runs outside any transaction they hold.
        Dim cn_Connection As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim cmd_SelectCommand As New SqlClient.SqlCommand
        '-------------------------------------------------
        Try
            cn_Connection.Open()
            '-------------------------------------------------
            cmd_SelectCommand = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
            '-------------------------------------------------
            With cmd_SelectCommand
                ' The builder's command text refers to @RowID, which is added just below. A RowID_
                ' matching no row gives a table with columns and no rows.
                .Connection = cn_Connection
                .CommandTimeout = 2000
                '-------------------------------------------------
                .Parameters.AddWithValue("@RowID", RowID_)
                '-------------------------------------------------
            End With
            '-------------------------------------------------
            da_Adapter.SelectCommand = cmd_SelectCommand
            ' Fill creates the result table only if the command ran. On failure the DataSet stays
            ' empty.
            da_Adapter.Fill(dt_Table)
            '-------------------------------------------------
        Catch Sqlex As SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Sqlex.Message
                .ErrNumber = Err.Number & "/" & Sqlex.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
                '-------------------------------------------------
            End With
        Catch ex As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
                '-------------------------------------------------
            End With
        Finally
            cmd_SelectCommand.Dispose()
            da_Adapter.Dispose()
            ' Closed on every path, so the returned DataTable is detached from the database.
            If cn_Connection.State = ConnectionState.Open Then cn_Connection.Close()
            '-------------------------------------------------
        End Try
        '-------------------------------------------------
        If dt_Table.Tables.Count = 0 Then Return New DataTable
        ' An empty DataSet means the query failed, and a DataTable without columns is returned in
        ' its place. Err_ holds the reason.
        Return dt_Table.Tables(0)
        '-------------------------------------------------
    End Function
    '------------------------------------------------------
    Public Function Select_All(ByVal Where_ As String) As DataTable
        '-------------------------------------------------
        Dim dt_Table As New DataSet
        Dim da_Adapter As New SqlClient.SqlDataAdapter
        ' Returns every row of the table with no company or active filter, then narrows the result
        ' by Where_.
        Dim cn_Connection As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim cmd_SelectCommand As New SqlClient.SqlCommand
        '-------------------------------------------------
        Try
            Dim SQL_Command_ As String = ""
            '------------------------------------------------------
            SQL_Command_ = ""
            '-------------------------------------------------
            SQL_Command_ &= "SELECT A.*" & vbNewLine
            ' The inner query becomes subquery Q, so Where_ addresses Q's columns, which are
            ' exactly the table's columns.
            SQL_Command_ &= "FROM CM_Fix_GoodType1 A " & vbNewLine
            '----------------------------------------------------------------
            SQL_Command_ &= vbNewLine
            '-------------------------------------------------------------
            Dim SQL_Command As String = ""
            '-------------------------------------------------------------
            SQL_Command &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            ' READ UNCOMMITTED, set on the line above, lets this read without waiting on locks
            ' from other transactions, so rows not yet committed can appear.
            SQL_Command &= "SELECT * FROM " & vbNewLine
            SQL_Command &= "(" & SQL_Command_ & ")Q" & vbNewLine
            SQL_Command &= "WHERE (1=1) " & vbNewLine
            ' Where_ is appended as raw SQL after WHERE (1=1), so pass an empty string for all
            ' rows, or text starting with AND, e.g. "AND (RowID = 2)" for a single row.
            SQL_Command &= Where_ & vbNewLine
            SQL_Command &= vbNewLine
            '-------------------------------------------------
            cn_Connection.Open()
            '-------------------------------------------------
            With cmd_SelectCommand
                .Connection = cn_Connection
                ' No parameters are added to this command, so any value in Where_ must be written
                ' inline in its text.
                .CommandTimeout = 2000
                '-------------------------------------------------
                .CommandType = CommandType.Text
                .CommandText = SQL_Command
                '-------------------------------------------------
            End With
            '-------------------------------------------------
            da_Adapter.SelectCommand = cmd_SelectCommand
            ' Fill runs the text on the connection opened above. If the whole statement fails, no
            ' table is added and the empty-DataTable path below applies.
            da_Adapter.Fill(dt_Table)
            '-------------------------------------------------
        Catch Sqlex As SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Sqlex.Message
                .ErrNumber = Err.Number & "/" & Sqlex.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_All"
                '-------------------------------------------------
            End With
        Catch ex As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_All"
                '-------------------------------------------------
            End With
        Finally
            cmd_SelectCommand.Dispose()
            da_Adapter.Dispose()
            If cn_Connection.State = ConnectionState.Open Then cn_Connection.Close()
            '-------------------------------------------------
        End Try
        '-------------------------------------------------
        If dt_Table.Tables.Count = 0 Then Return New DataTable
        Return dt_Table.Tables(0)
        '-------------------------------------------------
    End Function
    '------------------------------------------------------
End Class
End Namespace
