' Reads and writes rows of the AC_AccountTreePath table, using the column-name constants below to
' build commands through SQL_Builder. Insert_ and Delete_ run on the connection and transaction
' stored in the instance, so the caller must set those first, either through the constructor or
' the properties. Select_By_RowID ignores that state and opens its own connection from the shared
' connection string. Database errors are swallowed: the writers then return False, and the reader
' returns Nothing.
Imports System.Data.SqlClient

Namespace Accounting
Public Class AC_AccountTreePath
    Public Const TableName_ = "AC_AccountTreePath"

    Public Const RowID = "RowID"
    Public Const AC_AccountTree_ID = "AC_AccountTree_ID"
    Public Const RowLevel = "RowLevel"
    Public Const AC_AccountTree_ID_RowLevel = "AC_AccountTree_ID_RowLevel"
    Public Const UniqueIdentifierValue = "UniqueIdentifierValue"

    ''' <summary>
    ''' Shared by Insert_ and Delete_, so several writes can run on one open connection inside one
    ''' transaction that the caller owns and commits.
    ''' </summary>
    Private Transaction_ As SqlTransaction
    Private Connection_ As SqlConnection

    Public Property Transaction As SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal value As SqlTransaction)
            Transaction_ = value
        End Set
    End Property

    Public Property Connection As SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal value As SqlConnection)
            Connection_ = value
        End Set
    End Property

    Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection

    End Sub
    Public Sub New()

    End Sub


    ''' <summary>
    ''' Returns True only when the insert affects at least one row. If the insert affects no rows or
    ''' raises a SqlException, it returns False.
    ''' </summary>
    Public Function Insert_(ByVal AC_AccountTree_ID_ As Long, ByVal RowLevel_ As Integer, ByVal AC_AccountTree_ID_RowLevel_ As Long, ByVal UniqueIdentifierValue_ As String) As Boolean
        Dim _flag As Boolean = False
        Dim mySqlCommand = New SqlCommand
        Try
            Dim Columns_() = {AC_AccountTree_ID, _
                              RowLevel, _
                              AC_AccountTree_ID_RowLevel, _
                              UniqueIdentifierValue}
            Dim Values_() = {AC_AccountTree_ID_, _
                            RowLevel_, _
                            AC_AccountTree_ID_RowLevel_, _
                            UniqueIdentifierValue_}

            mySqlCommand = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, Columns_, Values_)
            With mySqlCommand
                .Connection = Connection_
                .Transaction = Transaction_
                Dim _Res As Integer = mySqlCommand.ExecuteNonQuery()
                ' Exit Try skips setting _flag to True, but the Finally block still disposes the
                ' command.
                If _Res = 0 Then
                    Exit Try
                End If
            End With
            _flag = True
        Catch ex As SqlException

        Finally
            mySqlCommand.Dispose()
        End Try
        Return _flag
    End Function


    ''' <summary>
    ''' Returns True when at least one row with this RowID was deleted. If no row matches, it
    ''' returns False, the same result as a failed command.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Long) As Boolean

        Dim _flag = False
        Dim mySqlCommand = New SqlCommand
        Try
            Dim Columns_() = {RowID}
            Dim Values_() = {RowID_}
            mySqlCommand = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, Columns_, Values_)
            With mySqlCommand
                .Connection = Connection_
                .Transaction = Transaction_
                Dim _Res As Integer = mySqlCommand.ExecuteNonQuery()
                If _Res > 0 Then
                    _flag = True
                End If
            End With

        Catch ex As SqlException

        Finally
            mySqlCommand.Dispose()
        End Try
        Return _flag
    End Function
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable

        Dim myDs As New DataSet
        Dim mySqlDataAdapter = New SqlDataAdapter()
        Dim myConnection As New SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim mySqlCommand = New SqlCommand()

        Try
            myConnection.Open()

            mySqlCommand = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, RowID & " = @RowID")
            With mySqlCommand
                .Connection = myConnection
                .Parameters.AddWithValue("@RowID", RowID_)
            End With


            mySqlDataAdapter.SelectCommand = mySqlCommand
            mySqlDataAdapter.Fill(myDs)

        Catch ex As SqlException

        Finally
            mySqlCommand.Dispose()
            mySqlDataAdapter.Dispose()
            ' Only an opened connection is closed, because Open itself may have thrown.
            If myConnection.State = ConnectionState.Open Then myConnection.Close()
        End Try

        ' If Fill never ran, the DataSet has no tables and Tables(0) throws. That case is mapped
        ' to Nothing, whereas a RowID with no match still gives a table with zero rows.
        Try
            Return myDs.Tables(0)
        Catch ex As Exception
            Return Nothing
        End Try

    End Function


End Class
End Namespace
