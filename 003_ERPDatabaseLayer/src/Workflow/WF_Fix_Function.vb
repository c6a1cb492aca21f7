' Read-only data access for two fixed workflow lookup tables, one of functions and one of function
' types. Each class uses the same pattern: its string constants give the table and column names,
' and Select_By_RowID builds a select from them through the shared command builder. Each lookup
' opens its own connection from PublicVariables.CnString, fills a DataSet and closes the
' connection in Finally. Errors are caught and written to PublicVariables.Err_, and the method
' then returns an empty table instead of throwing.
Imports System.Data.SqlClient
Imports ERP_Common

Namespace Workflow

    ''' <summary>
    ''' Function rows refer to a system, a function type and another function through the three _ID
    ''' columns named below.
    ''' </summary>
    Public Class WF_Fix_Function
        ''' <summary>
        ''' Methods here store this value alone in ErrRutine, without a method name appended.
        ''' </summary>
        Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Workflow.WF_Fix_Function."
        Public Const TableName_ = "WF_Fix_Function"

        Public Const RowID = "RowID"
        Public Const GN_Fix_Systems_ID = "GN_Fix_Systems_ID"
        Public Const WF_Fix_FunctionType_ID = "WF_Fix_FunctionType_ID"
        Public Const WF_Fix_Function_ID = "WF_Fix_Function_ID"
        Public Const RowName = "RowName"
        Public Const RowDesc = "RowDesc"
        Public Const UniqueIdentifierValue = "UniqueIdentifierValue"

        Private Transaction_ As SqlTransaction
        Public Property Transaction() As SqlTransaction
            Get
                Return Transaction_
            End Get
            Set(ByVal Value As SqlTransaction)
                Transaction_ = Value
            End Set
        End Property

        Private Connection_ As SqlConnection
        Public Property Connection() As SqlConnection
            Get
                Return Connection_
            End Get
            Set(ByVal Value As SqlConnection)
                Connection_ = Value
            End Set
        End Property

        ''' <summary>
        ''' Stores the pair for later use; the lookup below opens its own connection instead.
        ''' </summary>
        Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
            Transaction_ = _Transaction
            Connection_ = _Connection
        End Sub

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Returns the rows whose RowID equals RowID_, usually one, or an empty table with no
        ''' columns when the query fails.
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
            Dim ds As New DataSet
            Dim da As New SqlDataAdapter
            Dim cn As New SqlConnection(PublicVariables.CnString)
            Dim cmd As New SqlClient.SqlCommand
            Try
                cn.Open()
                ' No CommandTimeout is set here, so the SqlCommand default of 30 seconds applies.
                cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, RowID & " = @" & RowID)
                With cmd
                    .Connection = cn
                    .Parameters.AddWithValue("@" & RowID, RowID_)
                End With
                da.SelectCommand = cmd
                da.Fill(ds)
            Catch SqlExp As SqlException
                With PublicVariables.Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode.ToString
                    .ErrRutine = ClassFullName_
                End With
            Catch Exp As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_
                End With
            Finally
                cmd.Dispose()
                da.Dispose()
                ' The state check keeps Close from running when Open itself failed.
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try
            If ds.Tables.Count = 0 Then Return New DataTable
            Return ds.Tables(0)
        End Function
    End Class

    ''' <summary>
    ''' Same shape as WF_Fix_Function, but over the function-type table, which has only a name, a
    ''' description and a unique identifier.
    ''' </summary>
    Public Class WF_Fix_FunctionType
        Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Workflow.WF_Fix_FunctionType."
        Public Const TableName_ = "WF_Fix_FunctionType"

        Public Const RowID = "RowID"
        Public Const RowName = "RowName"
        Public Const RowDesc = "RowDesc"
        Public Const UniqueIdentifierValue = "UniqueIdentifierValue"

        Private Transaction_ As SqlTransaction
        Public Property Transaction() As SqlTransaction
            Get
                Return Transaction_
            End Get
            Set(ByVal Value As SqlTransaction)
                Transaction_ = Value
            End Set
        End Property

        Private Connection_ As SqlConnection
        Public Property Connection() As SqlConnection
            Get
                Return Connection_
            End Get
            Set(ByVal Value As SqlConnection)
                Connection_ = Value
            End Set
        End Property

        Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
            Transaction_ = _Transaction
            Connection_ = _Connection
        End Sub

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Looks up one function type by RowID on a connection it opens itself; on any error it
        ''' returns an empty DataTable.
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
            Dim ds As New DataSet
            Dim da As New SqlDataAdapter
            Dim cn As New SqlConnection(PublicVariables.CnString)
            Dim cmd As New SqlClient.SqlCommand
            Try
                cn.Open()
                cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, RowID & " = @" & RowID)
                With cmd
                    .Connection = cn
                    .Parameters.AddWithValue("@" & RowID, RowID_)
                End With
                da.SelectCommand = cmd
                da.Fill(ds)
            Catch SqlExp As SqlException
                With PublicVariables.Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode.ToString
                    .ErrRutine = ClassFullName_
                End With
            Catch Exp As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_
                End With
            Finally
                cmd.Dispose()
                da.Dispose()
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try
            ' An empty DataSet means Fill never ran, so callers should check Rows.Count before
            ' reading Rows(0).
            If ds.Tables.Count = 0 Then Return New DataTable
            Return ds.Tables(0)
        End Function
    End Class

End Namespace
