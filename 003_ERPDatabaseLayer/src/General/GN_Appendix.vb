' Reads and writes attachment rows in the GN_Appendix table, where each row stores file bytes, a
' file extension and a description under an appendix type and a document ID. The insert, update
' and delete methods run on the Connection and Transaction the caller supplies, so the caller must
' open that connection and commit or roll back the transaction. The read methods open and close
' their own connection from PublicVariables.CnString and run outside that transaction. Company and
' user IDs come from the current session in PublicVariables. A SqlException is shown through
' Msg.ErrSql and not rethrown, so callers see False, an empty table or an empty stream.
Imports ERP_Common.Enums
Imports WelmeviaLibrary
Imports System.Data.SqlClient
Imports ERP_Common
Imports System.IO

Namespace General
Public Class GN_Appendix

    ''' <summary>
    ''' Table and column names, used when SQL is built from constants in Delete_, Select_All and
    ''' GetImage.
    ''' </summary>
    Public Const TableName_ As String = "GN_Appendix"
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const GN_Fix_AppendixType_ID As String = "GN_Fix_AppendixType_ID"
    Public Const DocumentID As String = "DocumentID"
    Public Const BinaryData As String = "BinaryData"
    Public Const RowDesc As String = "RowDesc"
    Public Const InsertedBy As String = "InsertedBy"
    Public Const UpdatedBy As String = "UpdatedBy"
    Public Const FDateInsert As String = "FDateInsert"
    Public Const FDateUpdate As String = "FDateUpdate"
    Public Const FTimeInsert As String = "FTimeInsert"
    Public Const FTimeUpdate As String = "FTimeUpdate"
    Public Const InsertServerDateTime As String = "InsertServerDateTime"
    Public Const UpdateServerDateTime As String = "UpdateServerDateTime"
    Public Const RowUpdateVersion As String = "RowUpdateVersion"

    ''' <summary>
    ''' Shared by every write method; the read methods ignore both fields.
    ''' </summary>
    Private Transaction_ As SqlTransaction
    Private Connection_ As SqlConnection

    Public Property Transaction() As SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(value As SqlTransaction)
            Transaction_ = value
        End Set
    End Property

    Public Property Connection() As SqlConnection
        Get
            Return Connection_
        End Get
        Set(value As SqlConnection)
            Connection_ = value
        End Set
    End Property

    '#Region "Methods"

    Public Sub New(_Transaction As SqlTransaction, _Connection As SqlConnection)
        ' Keeps the caller's transaction and connection for later writes.
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub
    ''' <summary>
    ''' Leaves Transaction and Connection as Nothing, which is enough for the read methods; set both
    ''' properties before calling any write method.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Adds one attachment row for the current company and user, stamping the insert date as the
    ''' FarsiDate.strFarsiDate string and the time from MyFormatTime. Update columns are not set
    ''' here. Returns True only when the server reports at least one affected row.
    ''' </summary>
    Public Function Insert_(GN_Fix_AppendixType_ID_ As ERP_Common.Enums.GN_Fix_AppendixType, DocumentID_ As Int64, ByVal BinaryData_ As Byte(), RowDesc_ As String, FileExtension_ As String) As Boolean
        Dim Rtn As Boolean = False
        Dim Cmd As New SqlClient.SqlCommand
        Try
            Dim SaveRslt As Integer
            ' CInt conversions throw outside the SqlException handler, so a failed conversion
            ' reaches the caller.
            Dim CompanyID_ As Integer = CInt(PublicVariables.CurrentCompanyInfo_.RowID)
            Dim UserID_ As Integer = CInt(PublicVariables.CurrentUserInfo_.RowID)
            Dim FDateInsert_ As String = FarsiDate.strFarsiDate
            Dim FTimeInsert_ As String = Common.Common.MyFormatTime()
            Dim sql As String = ""
            sql &= "INSERT INTO " & TableName_ & vbCrLf
            sql &= "(GN_Company_ID, GN_Fix_AppendixType_ID, DocumentID, BinaryData ,FileExtension ,RowDesc, InsertedBy, FDateInsert, FTimeInsert)" & vbCrLf
            sql &= "VALUES" & vbCrLf
            sql &= "(@GN_Company_ID, @GN_Fix_AppendixType_ID, @DocumentID, @BinaryData ,@FileExtension , @RowDesc, @InsertedBy, @FDateInsert, @FTimeInsert)" & vbCrLf
            sql &= vbCrLf

            With Cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandType = CommandType.Text
                .CommandText = sql
                ' Parameters are matched by name, so adding @FileExtension last while it sits
                ' fifth in the column list is correct.
                .Parameters.AddWithValue("@GN_Company_ID", CompanyID_)
                ' AddWithValue infers the SQL type from the enum's underlying integer type.
                .Parameters.AddWithValue("@GN_Fix_AppendixType_ID", GN_Fix_AppendixType_ID_)
                .Parameters.AddWithValue("@DocumentID", DocumentID_)
                .Parameters.AddWithValue("@BinaryData", BinaryData_)
                .Parameters.AddWithValue("@RowDesc", RowDesc_)
                .Parameters.AddWithValue("@InsertedBy", UserID_)
                .Parameters.AddWithValue("@FDateInsert", FDateInsert_)
                .Parameters.AddWithValue("@FTimeInsert", FTimeInsert_)
                .Parameters.AddWithValue("@FileExtension", FileExtension_)

            End With

            SaveRslt = Cmd.ExecuteNonQuery()
            If SaveRslt > 0 Then Rtn = True

        Catch Ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(Ex))
        Finally
            Cmd.Dispose()
        End Try
        Return Rtn
    End Function
    ''' <summary>
    ''' Changes only the description and the audit columns of one row. A RowID that matches nothing
    ''' affects 0 rows and returns False.
    ''' </summary>
    Public Function Update_(RowID_ As Int64, RowDesc_ As String) As Boolean
        Dim Rtn As Boolean = False
        Dim Cmd As New SqlClient.SqlCommand
        Try
            Dim SaveRslt As Integer
            Dim UserID_ As Integer = CInt(PublicVariables.CurrentUserInfo_.RowID)
            Dim FDateUpdate_ As String = FarsiDate.strFarsiDate
            Dim FTimeUpdate_ As String = Common.Common.MyFormatTime()
            Dim sql As String = ""
            sql &= "UPDATE " & TableName_ & vbCrLf
            sql &= "SET " & vbCrLf
            sql &= "RowDesc = @RowDesc" & vbCrLf
            sql &= ",UpdatedBy = @UpdatedBy" & vbCrLf
            sql &= ",FDateUpdate = @FDateUpdate" & vbCrLf
            sql &= ",FTimeUpdate = @FTimeUpdate" & vbCrLf
            ' Server time comes from GETDATE, while the date and time columns hold the client-side
            ' strings built above.
            sql &= ",UpdateServerDateTime = GETDATE()" & vbCrLf
            ' Incremented in SQL, so each successful call raises the stored version by exactly
            ' one, for example 3 becomes 4.
            sql &= ",RowUpdateVersion = (RowUpdateVersion + 1)" & vbCrLf
            sql &= "WHERE (RowID = @RowID)" & vbCrLf
            sql &= vbCrLf

            With Cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.AddWithValue("@RowID", RowID_)
                .Parameters.AddWithValue("@RowDesc", RowDesc_)
                .Parameters.AddWithValue("@UpdatedBy", UserID_)
                .Parameters.AddWithValue("@FDateUpdate", FDateUpdate_)
                .Parameters.AddWithValue("@FTimeUpdate", FTimeUpdate_)

            End With

            SaveRslt = Cmd.ExecuteNonQuery()
            If SaveRslt > 0 Then Rtn = True

        Catch Ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(Ex))
        Finally
            Cmd.Dispose()
        End Try
        Return Rtn
    End Function
    ''' <summary>
    ''' Replaces the stored bytes and extension of one row. Unlike Update_, it leaves UpdatedBy, the
    ''' update dates and RowUpdateVersion unchanged.
    ''' </summary>
    Public Function Update_BinaryData(RowID_ As Int64, ByVal BinaryData_ As Byte(), FileExtension_ As String) As Boolean
        Dim Rtn As Boolean = False
        Dim Cmd As New SqlClient.SqlCommand
        Try
            Dim SaveRslt As Integer
            Dim sql As String = ""
            sql &= "UPDATE " & TableName_ & vbCrLf
            sql &= "SET BinaryData = @BinaryData" & vbCrLf
            sql &= ",FileExtension = @FileExtension" & vbCrLf
            sql &= "WHERE (RowID = @RowID)" & vbCrLf
            sql &= vbCrLf

            With Cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.AddWithValue("@RowID", RowID_)
                .Parameters.AddWithValue("@BinaryData", BinaryData_)
                .Parameters.AddWithValue("@FileExtension", FileExtension_)

            End With

            SaveRslt = Cmd.ExecuteNonQuery()
            If SaveRslt > 0 Then Rtn = True

        Catch Ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(Ex))
        Finally
            Cmd.Dispose()
        End Try
        Return Rtn
    End Function

    ''' <summary>
    ''' Deletes a single attachment by key and returns True only if a row was actually removed.
    ''' </summary>
    Public Function Delete_(RowID_ As Int64) As Boolean
        Dim Rtn As Boolean = False
        Dim Cmd As New SqlClient.SqlCommand
        Try
            Dim SaveRslt As Integer
            Dim Fields() As Object = {GN_Appendix.RowID}
            Dim Values() As Object = {RowID_}
            ' The builder returns a new command, which receives the caller's connection and
            ' transaction only after it is created.
            Cmd = WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, Fields, Values)

            With Cmd
                .Connection = Connection_
                .Transaction = Transaction_

            End With

            SaveRslt = Cmd.ExecuteNonQuery()
            If SaveRslt > 0 Then Rtn = True

        Catch Ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(Ex))
        Finally
            Cmd.Dispose()
        End Try
        Return Rtn
    End Function
    ''' <summary>
    ''' Removes every attachment of one document and type. Unlike the RowID overload, it returns
    ''' True whenever the command runs without a SqlException, even if no rows matched.
    ''' </summary>
    Public Function Delete_(GN_Fix_AppendixType_ID_ As ERP_Common.Enums.GN_Fix_AppendixType, DocumentID_ As Int64) As Boolean
        Dim Rtn As Boolean = False
        Dim Cmd As New SqlClient.SqlCommand
        Try
            Dim Fields() As Object = {GN_Appendix.GN_Fix_AppendixType_ID, GN_Appendix.DocumentID}
            Dim Values() As Object = {GN_Fix_AppendixType_ID_, DocumentID_}
            Cmd = WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, Fields, Values)

            With Cmd
                .Connection = Connection_
                .Transaction = Transaction_
            End With

            Cmd.ExecuteNonQuery()
            Rtn = True

        Catch Ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(Ex))
        Finally
            Cmd.Dispose()
        End Try
        Return Rtn
    End Function

    ''' <summary>
    ''' Returns all columns of one row, or a table with no rows if the key does not exist.
    ''' </summary>
    Public Function Select_By_RowID(RowID_ As Int64) As DataTable
        Dim ds As New DataSet
        Dim da As New SqlClient.SqlDataAdapter
        Dim CN As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlClient.SqlCommand
        Try
            CN.Open()
            Cmd = WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
            With Cmd
                .Connection = CN
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            da.SelectCommand = Cmd
            da.Fill(ds)
        Catch Ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(Ex))
        Finally
            Cmd.Dispose()
            da.Dispose()
            If CN.State = ConnectionState.Open Then CN.Close()
        End Try
        ' No tables means Fill never ran, for example after a caught SqlException; an empty
        ' DataTable is returned so callers need not check for Nothing.
        If ds.Tables.Count = 0 Then Return New DataTable
        Return ds.Tables(0)
    End Function
    ''' <summary>
    ''' Lists the current company's attachments for one type and document, adding the names of the
    ''' inserting and updating users.
    ''' </summary>
    Public Function Select_All(GN_Fix_AppendixType_ID_ As ERP_Common.Enums.GN_Fix_AppendixType, DocumentID_ As Int64, Where_ As String) As DataTable
        Dim ds As New DataSet
        Dim da As New SqlClient.SqlDataAdapter
        Dim CN As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlClient.SqlCommand
        Try
            Dim sql As String = ""
            sql &= "SELECT A.*" & vbCrLf
            sql &= ",U1.RowName AS InsertedBy_N" & vbCrLf
            sql &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
            sql &= "FROM " & TableName_ & " A " & vbCrLf
            ' LEFT JOINs keep rows whose user IDs are NULL or unmatched; the name columns are then
            ' NULL.
            sql &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            sql &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
            sql &= "WHERE (1=1)" & vbCrLf
            sql &= "AND (A." & GN_Appendix.GN_Company_ID & " = @GN_Company_ID)" & vbCrLf
            sql &= "AND (A." & GN_Appendix.GN_Fix_AppendixType_ID & " = @GN_Fix_AppendixType_ID)" & vbCrLf
            sql &= "AND (A." & GN_Appendix.DocumentID & " = @DocumentID)" & vbCrLf
            sql &= vbCrLf

            Dim FinalSQL As String = ""
            ' Reads do not wait for locks held by open write transactions, so rows that are not
            ' yet committed may be returned.
            FinalSQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            FinalSQL &= "SELECT * FROM " & vbCrLf
            ' Wrapping the query as Q lets Where_ refer to the aliases InsertedBy_N and
            ' UpdatedBy_N, which the inner WHERE cannot use.
            FinalSQL &= "(" & sql & ")Q" & vbCrLf
            FinalSQL &= "WHERE (1=1) " & vbCrLf
            ' Where_ is inserted as raw text after WHERE (1=1), so it must be empty or start with
            ' AND and name columns of Q, for example "AND InsertedBy_N IS NOT NULL".
            FinalSQL &= Where_ & vbCrLf
            FinalSQL &= vbCrLf
            CN.Open()
            With Cmd
                .Connection = CN
                .CommandType = CommandType.Text
                .CommandText = FinalSQL
                ' Here the company RowID is passed without CInt, so its parameter type follows the
                ' type of that property.
                .Parameters.AddWithValue("@" & GN_Appendix.GN_Company_ID, PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@" & GN_Appendix.GN_Fix_AppendixType_ID, GN_Fix_AppendixType_ID_)
                .Parameters.AddWithValue("@" & GN_Appendix.DocumentID, DocumentID_)
            End With

            da.SelectCommand = Cmd
            da.Fill(ds)
        Catch Ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(Ex))
        Finally
            Cmd.Dispose()
            da.Dispose()
            If CN.State = ConnectionState.Open Then CN.Close()
        End Try
        If ds.Tables.Count = 0 Then Return New DataTable
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Loads one row's BinaryData into a MemoryStream for display or saving. After a SqlException,
    ''' the empty stream created at the start is returned.
    ''' </summary>
    Public Function GetImage(RowID_ As Int64) As MemoryStream
        Dim Cnt As New SqlConnection(PublicVariables.CnString)
        Dim Adp As SqlDataAdapter
        Dim Str As New MemoryStream
        Try
            Cnt.Open()
            '------------------------------------------------------------
            Adp = New SqlDataAdapter("SELECT BinaryData FROM " & TableName_ & " WHERE " & RowID & " = @" & RowID, Cnt)
            Adp.SelectCommand.CommandType = CommandType.Text
            Adp.SelectCommand.Parameters.AddWithValue("@" & RowID, RowID_)
            Dim Ds As New DataSet
            Dim Bin() As Byte
            Dim Dr As DataRow
            Adp.Fill(Ds)
            ' With no matching row, Rows(0) throws IndexOutOfRangeException, and a NULL BinaryData
            ' fails the Byte() cast. Neither is a SqlException, so both reach the caller.
            Dr = Ds.Tables(0).Rows(0)
            Bin = CType(Dr(BinaryData), Byte())
            ' The stream wraps the fetched array at position 0 and cannot grow.
            Str = New MemoryStream(Bin)
            '------------------------------------------------------------
            Cnt.Close()
        Catch Ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(Ex))
        Finally
            Adp = Nothing
            If Cnt.State = ConnectionState.Open Then Cnt.Close()
        End Try
        Return Str
    End Function

    '#End Region
End Class
End Namespace
