' Adds or removes a GN_LockedRecords entry for a record type and row id. Each call runs on its own
' connection and transaction, so the change commits independently of any work the caller has open.
' The transaction commits only when the GN_LockedRecords call returns True. The subs return
' nothing, so the caller must inspect ERP_Common.PublicVariables.Err_ to detect a failure caught
' here.
Namespace General
Public Class Operations
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.General.Operations."

    Public Shared Sub Lock_Recod(ByVal GN_Fix_LockedRecordsType_ID_ As ERP_Common.Enums.GN_Fix_LockedRecordsType, ByVal Record_RowID_ As Double)
        Dim _Connection As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim _Transaction As SqlClient.SqlTransaction
        Try
            _Connection.Open()
            _Transaction = _Connection.BeginTransaction()

            Dim _GN_LockedRecords As New GN_LockedRecords(_Transaction, _Connection)
            ' A False return jumps to Exit_ past Commit. Closing the connection there rolls back
            ' the open transaction.
            If Not _GN_LockedRecords.Insert_(GN_Fix_LockedRecordsType_ID_, Record_RowID_) Then GoTo Exit_
            _Transaction.Commit()
        Catch ex As SqlClient.SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Lock_Recod"
            End With
        Catch ex As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Lock_Recod"
            End With
        End Try
' Reached after success and after either handler, so the connection is closed on every path.
Exit_:
        If _Connection.State = ConnectionState.Open Then _Connection.Close()
        _Transaction = Nothing
        _Connection = Nothing
    End Sub

    Public Shared Sub Unlock_Recod(ByVal GN_Fix_LockedRecordsType_ID_ As ERP_Common.Enums.GN_Fix_LockedRecordsType, ByVal Record_RowID_ As Double)
        Dim _Connection As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim _Transaction As SqlClient.SqlTransaction
        Try
            _Connection.Open()
            _Transaction = _Connection.BeginTransaction()

            Dim _GN_LockedRecords As New GN_LockedRecords(_Transaction, _Connection)
            If Not _GN_LockedRecords.Delete_(GN_Fix_LockedRecordsType_ID_, Record_RowID_) Then GoTo Exit_
            _Transaction.Commit()
        Catch ex As SqlClient.SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Unlock_Recod"
            End With
        Catch ex As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Unlock_Recod"
            End With
        End Try
Exit_:
        If _Connection.State = ConnectionState.Open Then _Connection.Close()
        _Transaction = Nothing
        _Connection = Nothing
    End Sub

End Class
End Namespace
