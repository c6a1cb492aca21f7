' Gives read access to the BN_Fix_AccountType2 table: one row by RowID, a list narrowed by a
' caller-supplied SQL fragment, or the caption of a single row. Every method opens a new
' SqlConnection from CnString, runs a single command and closes the connection in Finally, so no
' state is shared between calls apart from the global Err_ record. The catch blocks store the
' error details in Err_ and let the method return normally. The result is then an empty DataTable
' or an empty caption, and callers must look at Err_ to see whether the lookup failed.
Imports ERP_Common
Imports System.Data.SqlClient
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common.PublicVariables
Namespace Banking
Public Class BN_Fix_AccountType2
    '---------------------------------------------------------------------------------------------------------------------------
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Banking.BN_Fix_AccountType2."
    ''' <summary>
    ''' Used by Select_By_RowID only. The other two methods write the table name into their SQL
    ''' text, so both places must change together.
    ''' </summary>
    Public Const TableName_ As String = "BN_Fix_AccountType2"
    '------------------------------------------------------------------------
#Region "Fields Names"
    ''' <summary>
    ''' Column names for reading fields from the returned DataTable by name.
    ''' </summary>
    Public Const RowID As String = "RowID"
    Public Const RowName As String = "RowName"
    Public Const Caption As String = "Caption"
    Public Const RowDesc As String = "RowDesc"
    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"
#End Region
    '------------------------------------------------------------------------
    Public Property Transaction As SqlTransaction
    Public Property Connection As SqlConnection
    '########################################################################################################################
#Region "SELECT & Get_Caption"
    '-------------------------------------------------------------------------
    Public Sub New(_Transaction As SqlTransaction, _Connection As SqlConnection)
        Me.Transaction = _Transaction
        Me.Connection = _Connection
    End Sub
    '------------------------------------------------------------------------------------------------
    Public Sub New()
    End Sub
    '------------------------------------------------------------------------------------------------
    Public Function Select_By_RowID(RowID_ As Int64) As DataTable
        Dim Adapter_ As New SqlDataAdapter
        Dim DS_ As New DataSet
        Dim CN_ As New SqlConnection(CnString)
        Dim Command_ As New SqlCommand()
        Try
            CN_.Open()
            ' The freshly built command replaces the one created at declaration, and receives the
            ' open connection, a 2000-second timeout and the parameter value afterwards.
            Command_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
            With Command_
                .Connection = CN_
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Adapter_.SelectCommand = Command_
            Adapter_.Fill(DS_)
        Catch ex As SqlException
            ' The error is logged to Err_ and swallowed. ErrNumber combines Err.Number and the
            ' SqlException ErrorCode as "number/code", and ErrRutine names this method.
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Finally
            ' Runs on success and failure alike. If Open failed, Command_ is still the initial
            ' empty command, and that is what gets disposed.
            Command_.Dispose()
            Adapter_.Dispose()
            If CN_.State = ConnectionState.Open Then CN_.Close()
        End Try
        ' No table exists when Fill was skipped by an error, so an empty DataTable stands in for
        ' the result.
        If DS_.Tables.Count = 0 Then Return New DataTable
        Return DS_.Tables(0)
    End Function
    '------------------------------------------------------------------------------------------------------ 
    Public Function Select_All(IsActive_ As Enums.IsActive, BN_Customer_ID_ As Int64, Where_ As String) As DataTable
        Dim Adapter_ As New SqlDataAdapter
        Dim DS_ As New DataSet
        Dim CN_ As New SqlConnection(CnString)
        Dim Command_ As New SqlCommand()
        Try
            Dim SQLStr_, SQLC_ As String
            SQLC_ = ""
            SQLC_ &= "SELECT A.*" & vbCrLf
            SQLC_ &= "FROM BN_Fix_AccountType2 A " & vbCrLf
            SQLC_ &= "WHERE (1 = 1)" & vbCrLf
            SQLC_ &= vbCrLf
            SQLStr_ = ""
            ' Reading with READ UNCOMMITTED avoids blocking behind pending writes, but it can
            ' return rows that are not yet committed.
            SQLStr_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SQLStr_ &= "SELECT * FROM " & vbCrLf
            ' The inner query becomes derived table Q, so the caller's filter can refer to plain
            ' column names.
            SQLStr_ &= "(" & SQLC_ & ")Q" & vbCrLf
            SQLStr_ &= "WHERE (1=1) " & vbCrLf
            SQLStr_ &= Where_ & vbCrLf
            SQLStr_ &= "ORDER BY RowID ASC" & vbCrLf
            SQLStr_ &= vbCrLf
            CN_.Open()
            With Command_
                .Connection = CN_
                .CommandType = CommandType.Text
                .CommandText = SQLStr_
            End With
            Adapter_.SelectCommand = Command_
            Adapter_.Fill(DS_)
        Catch ex As SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
        Finally
            ' Disposes the command and adapter and closes the connection if Open got that far.
            Command_.Dispose()
            Adapter_.Dispose()
            If CN_.State = ConnectionState.Open Then CN_.Close()
        End Try
        ' Falls back to an empty table when a caught error left the DataSet without tables.
        If DS_.Tables.Count = 0 Then Return New DataTable
        Return DS_.Tables(0)
    End Function
    '------------------------------------------------------------------------------------------------------------------    
    Public Function Get_Caption(RowID_ As Int64) As String
        ' Holds an empty string until ExecuteScalar succeeds, so a failed query returns "" rather
        ' than throwing.
        Dim Str_ As String = ""
        Dim CN_ As New SqlConnection(CnString)
        Dim Command_ As New SqlCommand()
        Try
            Dim SqlC_ As String
            SqlC_ = ""
            SqlC_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SqlC_ &= "SELECT A.Caption " & vbCrLf
            SqlC_ &= "FROM BN_Fix_AccountType2 A" & vbCrLf
            SqlC_ &= "WHERE (A.RowID = @RowID)" & vbCrLf
            SqlC_ &= vbCrLf
            CN_.Open()
            With Command_
                .Connection = CN_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SqlC_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            ' ExecuteScalar returns the first column of the first row, or Nothing when RowID_
            ' matches no row. GetStringValue turns the result into a string, defaulting to "".
            Str_ = Validating.GetStringValue(Command_.ExecuteScalar(), "")
        Catch ex As SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_Caption"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Get_Caption"
            End With
        Finally
            ' The command reference is cleared rather than disposed, and the connection is closed
            ' on every path.
            Command_ = Nothing
            If CN_.State = ConnectionState.Open Then CN_.Close()
        End Try
        Return Str_
    End Function
#End Region
    '########################################################################################################################
End Class
End Namespace
