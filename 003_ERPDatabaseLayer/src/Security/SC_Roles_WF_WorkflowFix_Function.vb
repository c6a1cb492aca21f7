' Stores and reads the links between a role and a fixed workflow function, kept per company in one
' table. Insert_ and Delete_ run on a connection and transaction that the caller supplies through
' the constructor or the two properties, so they can commit or roll back together with other
' writes. The select and uniqueness methods open and close their own connection from the shared
' connection string instead. Insert_ does not check for duplicates itself; IsUnique_Roles_ID
' answers that separately. SQL errors are shown through Msg, and the method then returns False or
' an empty table.
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.Common
Imports ERP_Common.PublicVariables

Namespace Security
Public Class SC_Roles_WF_WorkflowFix_Function
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Security.SC_Roles_WF_WorkflowFix_Function."

    ''' <summary>
    ''' Column names are kept as constants so the command builders and the hand-written SQL spell
    ''' them the same way.
    ''' </summary>
    Public Const TableName_ As String = "SC_Roles_WF_WorkflowFix_Function"
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const SC_Roles_ID As String = "SC_Roles_ID"
    Public Const WF_WorkflowFix_Function_ID As String = "WF_WorkflowFix_Function_ID"

    Public Const IsActive As String = "IsActive"
    Public Const RowDesc As String = "RowDesc"

    '------------------------------------------------------------
    Public Const InsertedBy As String = "InsertedBy"
    ''' <summary>
    ''' Insert_ fills InsertedBy, FDateInsert and FTimeInsert; no method here writes the update or
    ''' server date-time columns.
    ''' </summary>
    Public Const UpdatedBy As String = "UpdatedBy"
    Public Const FDateInsert As String = "FDateInsert"
    Public Const FDateUpdate As String = "FDateUpdate"
    Public Const FTimeInsert As String = "FTimeInsert"
    Public Const FTimeUpdate As String = "FTimeUpdate"
    Public Const InsertServerDateTime As String = "InsertServerDateTime"
    Public Const UpdateServerDateTime As String = "UpdateServerDateTime"
    '-------------------- ‰”ŒÂ Ã œÌœ ---------------------------
    Public Const RowUpdateVersion As String = "RowUpdateVersion" 'BigInt (19)
    '-------------------- ‘‰«”Â Ìﬂ  Ê·Ìœ ---------------------------
    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue" 'NVarChar 200
    '------------------------------------------------------------------------------------------------- Connecting
    Private Transaction_ As SqlClient.SqlTransaction
    ''' <summary>
    ''' Only Insert_ and Delete_ use these two fields. The connection must be open, and the
    ''' transaction, if any, must belong to that connection.
    ''' </summary>
    Private Connection_ As SqlClient.SqlConnection

    Public Property Transaction As SqlClient.SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal value As SqlClient.SqlTransaction)
            Transaction_ = value
        End Set
    End Property

    Public Property Connection As SqlClient.SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal value As SqlClient.SqlConnection)
            Connection_ = value
        End Set
    End Property

    Public Sub New(ByVal _Transaction As SqlClient.SqlTransaction, ByVal _Connection As SqlClient.SqlConnection)
        MyBase.New()
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub

    ''' <summary>
    ''' Leaves Connection_ and Transaction_ as Nothing, so set the properties before calling Insert_
    ''' or Delete_.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

#Region "Functions"
    ''' <summary>
    ''' Adds one role/function link. The company and user come from the current session info, the
    ''' date comes from FarsiDate and the time from MyFormatTime. CInt narrows both row IDs to
    ''' Integer, so an ID above 2,147,483,647 raises OverflowException; the general catch absorbs it
    ''' and the result is False.
    ''' </summary>
    Public Function Insert_(ByVal SC_Roles_ID_ As Int64, ByVal WF_WorkflowFix_Function_ID_ As Int64) As Boolean

        Dim SQL_ As String = ""
        Dim Result_ As Boolean = False
        Dim Cmd_ As New SqlClient.SqlCommand

        Try
            Dim ColumnNames_() As Object = {SC_Roles_ID, WF_WorkflowFix_Function_ID,
                                            GN_Company_ID, InsertedBy, FDateInsert, FTimeInsert}
            Dim ColumnValue_() As Object = {SC_Roles_ID_, WF_WorkflowFix_Function_ID_,
                                            CInt(CurrentCompanyInfo_.RowID), CInt(CurrentUserInfo_.RowID), FarsiDate.strFarsiDate, MyFormatTime()}

            Cmd_ = SQL_Builder.Build_Insert_Command(TableName_, ColumnNames_, ColumnValue_)

            With Cmd_
                .CommandTimeout = 300
                .Connection = Connection_
                ' Enlisting in the caller's transaction means a later rollback also removes this
                ' row.
                .Transaction = Transaction_
            End With


            Cmd_.ExecuteNonQuery()

            ' True only means the command ran without an exception; the affected-row count is not
            ' checked.
            Result_ = True
        Catch S_Exp As SqlClient.SqlException
            Msg.ErrSql(Msg.GetFarsiException(S_Exp))
        Catch Exp As Exception
        Finally
            ' Only the command is disposed; the connection and transaction belong to the caller
            ' and stay open.
            Cmd_.Dispose()
        End Try

        Return Result_

    End Function

    ''' <summary>
    ''' Deletes by RowID alone, with no company filter. It returns True even when no row matched,
    ''' because the count from ExecuteNonQuery is ignored.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Int64) As Boolean

        Dim SQL_ As String = ""
        Dim Result_ As Boolean = False
        Dim Cmd_ As New SqlClient.SqlCommand

        Try
            Dim ColumnNames_() As Object = {RowID}
            Dim ColumnValue_() As Object = {RowID_}

            Cmd_ = SQL_Builder.Build_Delete_Command(TableName_, ColumnNames_, ColumnValue_)

            With Cmd_
                .CommandTimeout = 300
                .Connection = Connection_
                .Transaction = Transaction_

                .ExecuteNonQuery()
            End With

            Result_ = True
        Catch S_Exp As SqlClient.SqlException
            Msg.ErrSql(Msg.GetFarsiException(S_Exp))
        Catch Exp As Exception
        Finally
            Cmd_.Dispose()
        End Try

        Return Result_

    End Function

    ''' <summary>
    ''' Runs on a fresh connection outside any transaction held by this class. The result is all
    ''' columns of the matching row, or an empty table when the row is missing or an error occurs.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable

        Dim Cmd_ As New SqlClient.SqlCommand
        Dim Cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim SqlDataAdapter1 As New SqlClient.SqlDataAdapter
        Dim DataSet_ As New DataSet
        Dim Dt_ As New DataTable

        Try
            Cn.Open()

            Cmd_ = SQL_Builder.Build_SelectAll_Command(TableName_, RowID & " = @RowID")

            With Cmd_
                .CommandTimeout = 2000
                .Connection = Cn

                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            SqlDataAdapter1.SelectCommand = Cmd_
            SqlDataAdapter1.Fill(DataSet_)
            Dt_ = DataSet_.Tables(0)
        Catch S_Exp As SqlClient.SqlException
            Msg.ErrSql(Msg.GetFarsiException(S_Exp))
        Catch Exp As Exception
        Finally
            Cmd_.Dispose()
            DataSet_.Dispose()
            SqlDataAdapter1.Dispose()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try

        Return Dt_

    End Function

    ''' <summary>
    ''' Lists a role's links with the function and workflow names. WF_Workflow_ID_ of zero or less
    ''' drops the workflow filter. Where_ is appended verbatim after WHERE (1=1), so it must begin
    ''' with AND (or be empty). It can only use the outer columns RowID,
    ''' WF_WorkflowFix_Function_ID_N and WF_Workflow_ID_N.
    ''' </summary>
    Public Function Select_All(ByVal SC_Roles_ID_ As Int64, ByVal WF_Workflow_ID_ As Integer, ByVal Where_ As String) As DataTable

        Dim Cmd_ As New SqlClient.SqlCommand
        Dim Cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim SQL_ As String = ""
        Dim SqlDataAdapter1 As New SqlClient.SqlDataAdapter
        Dim DataSet_ As New DataSet
        Dim Dt_ As New DataTable

        Try
            SQL_ = ""
            SQL_ += "SELECT A.RowID" & vbCrLf
            SQL_ += ",WFF.RowName AS WF_WorkflowFix_Function_ID_N" & vbCrLf
            SQL_ += ",WF.RowName AS WF_Workflow_ID_N" & vbCrLf

            SQL_ += "FROM " & TableName_ & " A" & vbCrLf
            SQL_ += "LEFT JOIN WF_WorkflowFix_Function WFF ON A.WF_WorkflowFix_Function_ID = WFF.RowID" & vbCrLf
            SQL_ += "LEFT JOIN WF_Workflow WF ON WFF.WF_Workflow_ID = WF.RowID" & vbCrLf
            SQL_ += "WHERE (A.SC_Roles_ID = @SC_Roles_ID)" & vbCrLf
            If WF_Workflow_ID_ > 0 Then SQL_ += "AND (WFF.WF_Workflow_ID = @WF_Workflow_ID)" & vbCrLf
            SQL_ += vbCrLf


            Dim SQL_Final As String = ""
            ' READ UNCOMMITTED lets the list include uncommitted rows and avoids waiting on open
            ' write transactions.
            SQL_Final += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " + vbCrLf
            SQL_Final += "SELECT * FROM " + vbCrLf
            ' Wrapping the query as Q lets Where_ filter on the aliased name columns, which the
            ' inner WHERE could not reference.
            SQL_Final += "(" & SQL_ & ")Q" + vbCrLf
            SQL_Final += "WHERE (1=1) " + vbCrLf
            SQL_Final += Where_ + vbCrLf
            SQL_Final += "" + vbCrLf


            Cn.Open()
            With Cmd_
                .Connection = Cn
                .CommandType = CommandType.Text
                .CommandTimeout = 2000
                .CommandText = SQL_Final

                .Parameters.AddWithValue("@SC_Roles_ID", SC_Roles_ID_)
                .Parameters.AddWithValue("@WF_Workflow_ID", WF_Workflow_ID_)
            End With

            SqlDataAdapter1.SelectCommand = Cmd_
            SqlDataAdapter1.Fill(DataSet_)
            Dt_ = DataSet_.Tables(0)
        Catch S_Exp As SqlClient.SqlException
            Msg.ErrSql(Msg.GetFarsiException(S_Exp))
        Catch Exp As Exception
        Finally
            Cmd_.Dispose()
            SqlDataAdapter1.Dispose()
            DataSet_.Dispose()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try

        Return Dt_

    End Function

    ''' <summary>
    ''' Pass the edited row's own RowID so it is not counted against itself; for a new row, pass a
    ''' value no row has. Example: if RowID 12 already links role 5 to function 9, then (12, 5, 9)
    ''' counts 0 and returns True, while (0, 5, 9) counts 1 and returns False. Any error also
    ''' returns False.
    ''' </summary>
    Public Function IsUnique_Roles_ID(ByVal RowID_ As Int64, ByVal SC_Roles_ID_ As Int64, ByVal WF_WorkflowFix_Function_ID_ As Int64) As Boolean

        Dim Cmd_ As New SqlClient.SqlCommand
        Dim Cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim SQL_ As String = ""
        Dim Result_ As Boolean = False

        Try
            SQL_ = ""
            ' Uncommitted rows from other transactions are counted too.
            SQL_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " + vbCrLf
            SQL_ += "SELECT COUNT(*) " + vbCrLf
            SQL_ += "FROM SC_Roles_WF_WorkflowFix_Function A" + vbCrLf
            SQL_ += "WHERE (A.RowID <> @RowID)" + vbCrLf
            SQL_ += "AND (A.GN_Company_ID = @GN_Company_ID)" + vbCrLf
            SQL_ += "AND (A.WF_WorkflowFix_Function_ID = @WF_WorkflowFix_Function_ID)" + vbCrLf
            SQL_ += "AND (A.SC_Roles_ID = @SC_Roles_ID)" + vbCrLf
            SQL_ += "" + vbCrLf

            Cn.Open()
            With Cmd_
                .Connection = Cn
                .CommandType = CommandType.Text
                .CommandTimeout = 2000
                .CommandText = SQL_

                .Parameters.AddWithValue("@SC_Roles_ID", SC_Roles_ID_)
                .Parameters.AddWithValue("@WF_WorkflowFix_Function_ID", WF_WorkflowFix_Function_ID_)
                .Parameters.AddWithValue("@RowID", RowID_)
                ' This is the same session company ID that Insert_ writes into GN_Company_ID, so
                ' the check covers the company new rows go to.
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
            End With

            Dim Sum_ As Int64 = 0

            ' The scalar from COUNT(*) is turned into a number, with 0 passed as the fallback
            ' value.
            Sum_ = Validating.GetNumericValue(Cmd_.ExecuteScalar(), 0)

            If Sum_ = 0 Then
                Result_ = True
            Else
                Result_ = False
            End If

        Catch S_Exp As SqlClient.SqlException
            Msg.ErrSql(Msg.GetFarsiException(S_Exp))
        Catch Exp As Exception
        Finally
            Cmd_.Dispose()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try

        Return Result_

    End Function

#End Region

End Class
End Namespace
