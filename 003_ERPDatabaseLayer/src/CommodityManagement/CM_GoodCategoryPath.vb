' Reads and writes rows of the CM_GoodCategoryPath table. Insert_ and Delete_ run on the
' connection and transaction stored in this instance, so callers must supply them through the
' two-argument constructor or the properties first. Select_By_RowID ignores both and opens, uses
' and closes its own connection from CnString. No method throws on a database error. Each one
' records the message, number and routine in Err_ and reports failure through its return value:
' False, or an empty DataTable.
Imports System.Data
Imports System.Data.SqlClient
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary.WelmeviaSQL

Namespace CommodityManagement
Public Class CM_GoodCategoryPath
    ''' <summary>
    ''' Prefix for the routine name stored in Err_.ErrRutine, so an Insert_ failure is logged as
    ''' "ERP_DatabaseLayer.CommodityManagement.CM_GoodCategoryPath.Insert_".
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.CommodityManagement.CM_GoodCategoryPath."
#Region "Table Info"
    ''' <summary>
    ''' Table and column names passed to SQL_Builder. The order of the field array in Insert_ must
    ''' match the order of its values array.
    ''' </summary>
    Public Const TableName_ As String = "CM_GoodCategoryPath"

    Public Const RowID As String = "RowID"
    Public Const CM_GoodCategory_ID As String = "CM_GoodCategory_ID"
    Public Const RowLevel As String = "RowLevel"
    Public Const CM_GoodCategory_ID_RowLevel As String = "CM_GoodCategory_ID_RowLevel"
    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"

#End Region
    'Transaction
    Private Transaction_ As System.Data.SqlClient.SqlTransaction
    Property Transaction() As SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal value As SqlTransaction)
            Transaction_ = value
        End Set
    End Property
    'Connection
    Private Connection_ As System.Data.SqlClient.SqlConnection
    Property Connection() As SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal value As SqlConnection)
            Connection_ = value
        End Set
    End Property

    'Constructors
    Public Sub New(ByVal _Transaction As System.Data.SqlClient.SqlTransaction, ByVal _Connection As System.Data.SqlClient.SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub

    ''' <summary>
    ''' With this constructor both Connection and Transaction stay Nothing until set, so Insert_ and
    ''' Delete_ cannot run before the properties are assigned.
    ''' </summary>
    Public Sub New()
    End Sub

    'Insert 
    Public Function Insert_(ByVal CM_GoodCategory_ID_ As Long,
ByVal RowLevel_ As Integer,
ByVal CM_GoodCategory_ID_RowLevel_ As Long,
ByVal UniqueIdentifierValue_ As String) As Boolean

        Dim Success As Boolean = False
        ' Created up front so the Finally block always has an object to dispose, even if the
        ' builder call fails before Command is reassigned.
        Dim Command As SqlCommand = New SqlCommand()
        Try
            'Fields
            Dim _Fields() As Object = {CM_GoodCategory_ID,
                                                    RowLevel,
                                                    CM_GoodCategory_ID_RowLevel,
                                                    UniqueIdentifierValue}
            'Values
            Dim _FieldsValue() As Object = {CM_GoodCategory_ID_,
                                                RowLevel_,
                                                CM_GoodCategory_ID_RowLevel_,
                                                UniqueIdentifierValue_}

            Command = SQL_Builder.Build_Insert_Command(TableName_, _Fields, _FieldsValue)
            With Command
                .Connection = Connection_
                .Transaction = Transaction_
                ' Timeout is in seconds, so a blocked insert waits up to five minutes before it
                ' fails and returns False.
                .CommandTimeout = 300
            End With

            Command.ExecuteNonQuery()
            ' Reached only if ExecuteNonQuery did not throw. The affected-row count is not
            ' checked.
            Success = True
        Catch SQLexp As SqlException
            Err_.ErrDesc = SQLexp.Message
            ' Combines the VB Err number with the SQL Server error number, for example "5/2627",
            ' so the server's own code is kept.
            Err_.ErrNumber = Err.Number & "/" & SQLexp.Number
            Err_.ErrRutine = ClassFullName_ & "Insert_"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Insert_"
        Finally
            Command.Dispose()
        End Try


        ' The caller must check this flag and read Err_ for details, because exceptions never
        ' leave the method.
        Return Success

    End Function

    'Delete
    Public Function Delete_(ByVal RowID_ As Long) As Boolean
        Dim Success As Boolean = False

        Dim Command As SqlCommand = New SqlCommand()

        Try

            'Fields
            Dim _Fields() As Object = {RowID}

            'Values
            Dim _FieldsValue() As Object = {RowID_}

            'Create the command
            Command = SQL_Builder.Build_Delete_Command(TableName_, _Fields, _FieldsValue)
            With Command
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With

            'Execute and get the result
            Command.ExecuteNonQuery()
            ' A delete that matches no RowID still returns True, because only an exception turns
            ' the result to False.
            Success = True

        Catch SQLexp As SqlException
            Err_.ErrDesc = SQLexp.Message
            Err_.ErrNumber = Err.Number & "/" & SQLexp.Number
            Err_.ErrRutine = ClassFullName_ & "Delete_"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Delete_"
        Finally
            Command.Dispose()
        End Try

        Return Success

    End Function

    'Select By RowID
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
        ' A DataSet is filled rather than a DataTable, so a failed Fill leaves Tables empty, which
        ' the check at the end detects.
        Dim dtResultTable As New DataSet
        Dim da As New SqlDataAdapter
        ' Uses a separate connection from CnString rather than Connection_ and Transaction_, so
        ' this query runs outside any transaction this instance holds.
        Dim SqlConnection_ As New SqlConnection(CnString)
        Dim Command As SqlCommand = New SqlCommand

        Try
            SqlConnection_.Open()
            Command = SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
            With Command
                .Connection = SqlConnection_
                .CommandTimeout = 2000
                ' RowID is sent as a parameter matching the "@RowID" placeholder in the filter
                ' text, not concatenated into the SQL.
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            da.SelectCommand = Command
            da.Fill(dtResultTable)

        Catch SQLexp As SqlException
            Err_.ErrDesc = SQLexp.Message
            Err_.ErrNumber = Err.Number & "/" & SQLexp.Number
            Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
        Finally
            Command.Dispose()
            da.Dispose()
            ' Closes the connection only if Open succeeded, so a failed Open does not cause a
            ' second error here.
            If (SqlConnection_.State = ConnectionState.Open) Then
                SqlConnection_.Close()
            End If
        End Try

        ' An error, or a query that returned no result set, yields an empty DataTable. A failure
        ' is then indistinguishable from "no row" except through Err_.
        If dtResultTable.Tables.Count = 0 Then Return New DataTable
        Return dtResultTable.Tables(0)
    End Function

End Class
End Namespace
