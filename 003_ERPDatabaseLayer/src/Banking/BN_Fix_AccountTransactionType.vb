' Reads the BN_Fix_AccountTransactionType table for callers that need one row by RowID, a filtered
' list ordered by RowCode, or one row's Caption or RowCode. Every query method builds its own
' SqlConnection from ERP_Common.PublicVariables.CnString, opens it inside the Try and closes it in
' Finally. Exceptions caught there are written into the shared ERP_Common.PublicVariables.Err_
' object instead of propagating. The method then returns an empty DataTable named after the table,
' or an empty string. Because results and failures look alike, callers must consult Err_ after
' each call.
Namespace Banking
Public Class BN_Fix_AccountTransactionType
    ''' <summary>
    ''' Combined with a routine name to fill Err_.ErrRutine, so every logged error carries this
    ''' class path.
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Banking.BN_Fix_AccountTransactionType."
    Public Const TableName_ As String = "BN_Fix_AccountTransactionType"
    Public Const RowID As String = "RowID"
    Public Const RowCode As String = "RowCode"
    Public Const RowName As String = "RowName"
    Public Const Caption As String = "Caption"
    Public Const RowDesc As String = "RowDesc"
    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"
#Region "Properties"
    Private Transaction_ As SqlClient.SqlTransaction, _
Connection_ As SqlClient.SqlConnection
    Public Property Transaction() As SqlClient.SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal Value As SqlClient.SqlTransaction)
            Me.Transaction_ = Value
        End Set
    End Property
    Public Property Connection() As SqlClient.SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal Value As SqlClient.SqlConnection)
            Me.Connection_ = Value
        End Set
    End Property
#End Region
#Region "Constructors"
    Public Sub New(ByVal _Transaction As SqlClient.SqlTransaction, ByVal _Connection As SqlClient.SqlConnection)
        Me.Transaction_ = _Transaction
        Me.Connection_ = _Connection
    End Sub
    Public Sub New()
    End Sub
#End Region
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
        Dim Adptr_ As New SqlClient.SqlDataAdapter
        Dim Cmd_ As New SqlClient.SqlCommand
        Dim Ds_ As New DataSet, CnLocal As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Try
            CnLocal.Open()
            ' This assignment discards the command created in the Dim, so the connection, timeout
            ' and parameter are attached only afterwards in the With block.
            Cmd_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, RowID & " = @" & RowID)
            With Cmd_
                .Connection = CnLocal
                ' The timeout is in seconds, allowing up to 2000 seconds before the provider
                ' raises a timeout exception.
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@" & RowID, RowID_)
            End With
            Adptr_.SelectCommand = Cmd_
            Adptr_.Fill(Ds_)
        Catch sqlExp_ As SqlClient.SqlException
            ERP_Common.PublicVariables.Err_.ErrDesc = sqlExp_.Message
            ' ErrNumber holds "number/code" text, joining the VB Err number with the SqlException
            ' error code.
            ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number & "/" & sqlExp_.ErrorCode
            ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Select_ByMandubID"
        Catch exp_ As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = Err.Description
            ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number
            ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Select_ByMandubID"
        Finally
            Cmd_.Dispose()
            Adptr_.Dispose()
            If CnLocal.State = ConnectionState.Open Then CnLocal.Close()
        End Try
        ' A failed open or fill leaves Ds_ without tables. An empty DataTable named
        ' BN_Fix_AccountTransactionType is then returned, so callers still receive a non-Nothing
        ' table with zero rows and no columns.
        If Ds_.Tables.Count = 0 Then Return New DataTable(TableName_)
        Return Ds_.Tables(0)
    End Function
    ''' <summary>
    ''' Returns all rows, optionally narrowed by Where_, sorted by RowCode ascending; IsActive_ and
    ''' BN_Customer_ID_ do not appear in the generated SQL.
    ''' </summary>
    Public Function Select_All(ByVal IsActive_ As ERP_Common.Enums.IsActive, ByVal BN_Customer_ID_ As Long, ByVal Where_ As String) As DataTable
        Dim Adptr_ As New SqlClient.SqlDataAdapter
        Dim Cmd_ As New SqlClient.SqlCommand
        Dim Ds_ As New DataSet, CnLocal As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim SqlStr_ As String
        Dim SqlTxt_ As String = ""
        Try
            SqlStr_ = ""
            SqlStr_ &= "SELECT A.*" & vbCrLf
            SqlStr_ &= "FROM BN_Fix_AccountTransactionType A " & vbCrLf
            SqlStr_ &= "WHERE (1 = 1)" & vbCrLf
            SqlStr_ &= "" & vbCrLf
            SqlTxt_ = ""
            ' The isolation level applies to this connection's session and is set before the
            ' select, so the read can return uncommitted rows without taking shared locks.
            SqlTxt_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SqlTxt_ &= "SELECT * FROM " & vbCrLf
            ' Wrapping the base query as derived table Q means Where_ and ORDER BY refer to Q's
            ' columns directly, without the A alias.
            SqlTxt_ &= "(" & SqlStr_ & ")Q" & vbCrLf
            SqlTxt_ &= "WHERE (1=1) " & vbCrLf
            ' Where_ is appended verbatim after WHERE (1=1), so it must begin with a connector
            ' such as AND. An empty value returns the whole table, and "AND RowID > 3" produces
            ' "WHERE (1=1) AND RowID > 3".
            SqlTxt_ &= Where_ & vbCrLf
            ' Rows are ordered by RowCode here, so a caller binding this table to a list sees
            ' codes in ascending order.
            SqlTxt_ &= "ORDER BY " & RowCode & " ASC" & vbCrLf
            SqlTxt_ &= "" & vbCrLf
            CnLocal.Open()
            With Cmd_
                .Connection = CnLocal
                .CommandType = CommandType.Text
                .CommandText = SqlTxt_
            End With
            Adptr_.SelectCommand = Cmd_
            Adptr_.Fill(Ds_)
        Catch sqlexp_ As SqlClient.SqlException
            ERP_Common.PublicVariables.Err_.ErrDesc = sqlexp_.Message
            ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number & "/" & sqlexp_.ErrorCode
            ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Select_All"
        Catch Exp_ As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = Err.Description
            ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number
            ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Select_All"
        Finally
            Cmd_.Dispose()
            Adptr_.Dispose()
            If CnLocal.State = ConnectionState.Open Then CnLocal.Close()
        End Try
        If Ds_.Tables.Count = 0 Then Return New DataTable(TableName_)
        Return Ds_.Tables(0)
    End Function
    ''' <summary>
    ''' Returns the Caption of the row whose RowID equals RowID_. ExecuteScalar returns Nothing when
    ''' no row matches, and GetStringValue converts the scalar using "" as its fallback.
    ''' </summary>
    Public Function Get_Caption(ByVal RowID_ As Long) As String
        Dim Cmd_ As New SqlClient.SqlCommand
        Dim Str_ As String = ""
        Dim CnLocal As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Try
            Str_ = ""
            Str_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str_ &= "SELECT A.Caption " & vbCrLf
            Str_ &= "FROM BN_Fix_AccountTransactionType A" & vbCrLf
            Str_ &= "WHERE (A." & RowID & " = @" & RowID & ")" & vbCrLf
            Str_ &= "" & vbCrLf
            CnLocal.Open()
            With Cmd_
                .Connection = CnLocal
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Str_
                .Parameters.AddWithValue("@" & RowID, RowID_)
            End With
            Str_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Cmd_.ExecuteScalar, "")
        Catch sqlexp_ As SqlClient.SqlException
            ERP_Common.PublicVariables.Err_.ErrDesc = sqlexp_.Message
            ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number & "/" & sqlexp_.ErrorCode
            ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Get_Caption"
            ' At this point Str_ may still contain the SQL text, so it is reset to keep that text
            ' from being returned to the caller as a caption.
            Str_ = ""
        Catch exp_ As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = Err.Description
            ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number
            ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Get_Caption"
            Str_ = ""
        Finally
            Cmd_ = Nothing
            If CnLocal.State = ConnectionState.Open Then CnLocal.Close()
        End Try
        Return Str_
    End Function
    ''' <summary>
    ''' Returns the RowCode of the row whose RowID equals RowID_ as a string, using the same
    ''' parameterised single-column query and fallback conversion as Get_Caption.
    ''' </summary>
    Public Function Get_RowCode(ByVal RowID_ As Long) As String
        Dim Cmd_ As New SqlClient.SqlCommand
        Dim Str_ As String = ""
        Dim CnLocal As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Try
            Str_ = ""
            Str_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str_ &= "SELECT A.RowCode " & vbCrLf
            Str_ &= "FROM BN_Fix_AccountTransactionType A" & vbCrLf
            Str_ &= "WHERE (A." & RowID & " = @" & RowID & ")" & vbCrLf
            Str_ &= "" & vbCrLf
            CnLocal.Open()
            With Cmd_
                .Connection = CnLocal
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Str_
                .Parameters.AddWithValue("@" & RowID, RowID_)
            End With
            Str_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Cmd_.ExecuteScalar, "")
        Catch sqlexp_ As SqlClient.SqlException
            ERP_Common.PublicVariables.Err_.ErrDesc = sqlexp_.Message
            ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number & "/" & sqlexp_.ErrorCode
            ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Get_RowCode"
            ' Cleared for the same reason as in Get_Caption: if the command throws, Str_ still
            ' holds the query text and would otherwise be returned as the code.
            Str_ = ""
        Catch exp_ As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = Err.Description
            ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number
            ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Get_RowCode"
            Str_ = ""
        Finally
            Cmd_ = Nothing
            If CnLocal.State = ConnectionState.Open Then CnLocal.Close()
        End Try
        Return Str_
    End Function
End Class
End Namespace
