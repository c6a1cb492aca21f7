' Data access for the GN_PersonCategoryPath table: inserting rows, deleting them by RowID, and
' reading by RowID. Insert_ and Delete_ run on the caller's Connection and Transaction, so those
' must be set before either is called. Select_By_RowID opens and closes its own connection from
' CnString. On any exception each method fills the shared Err_ object and returns its type's
' default (False or Nothing) instead of rethrowing.
Imports System.Data.SqlClient
Imports WelmeviaLibrary.WelmeviaSQL
Imports ERP_Common
Namespace General
Public Class GN_PersonCategoryPath
    ''' <summary>
    ''' Joined with the method name to form Err_.ErrRutine, e.g.
    ''' "ERP_DatabaseLayer.General.GN_PersonCategoryPath.Delete_".
    ''' </summary>
    Private Const ClassFullName_ = "ERP_DatabaseLayer.General.GN_PersonCategoryPath."
    Public Const TableName_ = "GN_PersonCategoryPath"
    ''' <summary>
    ''' Column-name constants passed to SQL_Builder, so they must match the table's columns exactly.
    ''' </summary>
    Public Const RowID = "RowID"
    Public Const GN_PersonCategory_ID = "GN_PersonCategory_ID"
    Public Const RowLevel = "RowLevel"
    Public Const GN_PersonCategory_ID_RowLevel = "GN_PersonCategory_ID_RowLevel"
    Public Const UniqueIdentifierValue = "UniqueIdentifierValue"

    ''' <summary>
    ''' Left Nothing, commands run outside any transaction on Connection_.
    ''' </summary>
    Dim Transaction_ As SqlTransaction
    Dim Connection_ As SqlConnection
    Public Property Transaction() As SqlTransaction
        Get
            Return Transaction_
        End Get

        Set(ByVal value As SqlTransaction)
            Transaction_ = value
        End Set
    End Property

    Public Property Connection() As SqlConnection
        Get
            Return Connection_
        End Get

        Set(ByVal value As SqlConnection)
            Connection_ = value
        End Set
    End Property

    ''' <summary>
    ''' Binds both values so Insert_ and Delete_ take part in the caller's transaction;
    ''' Select_By_RowID does not use them.
    ''' </summary>
    Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub

    ''' <summary>
    ''' Leaves Connection_ and Transaction_ as Nothing; set the properties before calling Insert_ or
    ''' Delete_.
    ''' </summary>
    Public Sub New()

    End Sub

    '--<<AutoGenerate>>--Begin
    '--Last Updated On: [3/9/2013 9:57:00 AM]--Don't edit this section
    Public Function Insert_(ByVal GN_PersonCategory_ID_ As Long, _
                            ByVal RowLevel_ As Integer, _
                            ByVal GN_PersonCategory_ID_RowLevel_ As Long, _
                            ByVal UniqueIdentifierValue_ As String) As Boolean
        Dim Command As New SqlCommand
        Try
            ' The name array and value array pair up by position, so GN_PersonCategory_ID_RowLevel
            ' takes the third value; reordering one array without the other writes values into the
            ' wrong columns.
            Command = SQL_Builder.Build_Insert_Command(TableName_, {GN_PersonCategory_ID, _
                                                                    RowLevel, _
                                                                    GN_PersonCategory_ID_RowLevel, _
                                                                    UniqueIdentifierValue}, _
                                                                    {GN_PersonCategory_ID_, _
                                                                     RowLevel_, _
                                                                     GN_PersonCategory_ID_RowLevel_, _
                                                                     UniqueIdentifierValue_})
            With Command
                .Connection = Connection_
                .Transaction = Transaction_
                ' 300 seconds.
                .CommandTimeout = 300
            End With
            Command.ExecuteNonQuery()
            ' Reached only when the insert succeeds; the Exit Function paths below leave the
            ' result at False.
            Return True
        Catch ex As SqlException
            With Err_
                .ErrDesc = ex.Message
                ' Combines the VB error number and the SqlException ErrorCode, separated by a
                ' slash.
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
            Exit Function
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
            Exit Function
        Finally
            ' Disposes the built command, or the initial empty one if the builder threw.
            Command.Dispose()
        End Try
    End Function

    Public Function Delete_(ByVal RowID_ As Long) As Boolean
        Dim Command As New SqlCommand
        Try
            ' If no row has this RowID, nothing is deleted and the method still returns True.
            Command = SQL_Builder.Build_Delete_Command(TableName_, {RowID}, {RowID_})
            With Command
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With
            Command.ExecuteNonQuery()
            Return True
        Catch ex As SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
            Exit Function
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
            Exit Function
        Finally
            Command.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Not enlisted in Transaction_, because it uses a separate connection.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
        Dim DataAdapter As New SqlDataAdapter
        Dim DataSet As New DataSet
        Dim Command As New SqlCommand
        Dim Connection As New SqlConnection(CnString)
        Try
            Connection.Open()
            Command = SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
            With Command
                .Connection = Connection
                ' 2000 seconds, far longer than the write commands allow.
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            DataAdapter.SelectCommand = Command
            DataAdapter.Fill(DataSet)
        Catch ex As SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
            ' Returns Nothing, so callers must check before reading the table.
            Exit Function
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
            Exit Function
        Finally
            Command.Dispose()
            DataAdapter.Dispose()
            ' Closes only when Open succeeded; a failed Open leaves the state closed.
            If Connection.State = ConnectionState.Open Then Connection.Close()
        End Try
        ' The matching rows, or an empty table with the columns when RowID is not found.
        Return DataSet.Tables(0)
    End Function

    '--<<AutoGenerate>>--End

End Class
End Namespace
