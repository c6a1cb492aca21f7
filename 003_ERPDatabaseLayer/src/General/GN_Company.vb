' Maps the GN_Company table for the data layer. The column-name constants feed SQL_Builder, which
' produces the insert, update, delete and select commands. Insert_, Update_ and Delete_ run on the
' Connection_ and Transaction_ handed in through the constructor or the properties, so the caller
' opens the connection, owns the transaction and decides on commit or rollback. The reads and the
' name-uniqueness check each open a short-lived connection of their own from CnString. SQL errors
' are caught and passed to Msg; after that, writes and the check return False, and reads fall back
' to an empty table when no result table was filled.
Imports System.Data.SqlClient
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary.WelmeviaSQL.SQL_Builder
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_Common.PublicVariables
Namespace General
Public Class GN_Company
  ''' <summary>
  ''' Table and column names are kept as constants so the builder calls and the hand-written SQL
  ''' below use the same identifiers.
  ''' </summary>
  Public Const TableName_ As String = "GN_Company"
  Public Const RowID As String = "RowID"
  Public Const RowName As String = "RowName"
  Public Const IsActive As String = "IsActive"
  Public Const RowDesc As String = "RowDesc"

  ''' <summary>
  ''' Every write command is enlisted in this transaction. When it is set, it must belong to
  ''' Connection_, because ADO.NET rejects a command whose transaction is on another connection.
  ''' </summary>
  Private Transaction_ As SqlClient.SqlTransaction
  Public Property Transaction() As SqlClient.SqlTransaction
    Get
      Transaction = Transaction_
    End Get
    Set(ByVal value As SqlClient.SqlTransaction)
      Transaction_ = value
    End Set
  End Property

  Private Connection_ As SqlClient.SqlConnection
  Public Property Connection() As SqlClient.SqlConnection
    Get
      Connection = Connection_
    End Get
    Set(ByVal value As SqlClient.SqlConnection)
      Connection_ = value
    End Set
  End Property


  ''' <summary>
  ''' Wires the write methods to the caller's connection and transaction. The parameterless overload
  ''' leaves both Nothing, so they must be set through the properties before any write.
  ''' </summary>
  Public Sub New(ByVal _Transaction As SqlClient.SqlTransaction, ByVal _Connection As SqlClient.SqlConnection)
    Transaction_ = _Transaction
    Connection_ = _Connection
  End Sub

  Public Sub New()
  End Sub

  ''' <summary>
  ''' Builds the insert from parallel field and value arrays, so the two arrays must stay in the
  ''' same order. IsActive is left out of the insert.
  ''' </summary>
  Public Function Insert_(ByVal RowName_ As String, ByVal RowDesc_ As String) As Boolean
    Dim Retrieve As Boolean = False
    Dim Cmd As New SqlClient.SqlCommand
        Try
            Dim Fields() As Object = {RowName, RowDesc}
            Dim Values() As Object = {RowName_, RowDesc_}

            Cmd = SQL_Builder.Build_Insert_Command(TableName_, Fields, Values)
            '---------------------------------------------------
            With Cmd
                ' Attaching the shared connection and transaction enlists the insert in the
                ' caller's unit of work. The connection must already be open for ExecuteNonQuery.
                .Connection = Connection_
                .Transaction = Transaction_
            End With
            '---------------------------------------------------
            Dim Inserted As Integer
            Inserted = Cmd.ExecuteNonQuery
            If Inserted > 0 Then Retrieve = True '  با توجه به اینکه سطری اضافه شده است، مقدار پارامتر بازگشتی را تغییر می دهیم

        Catch Sql_Err As SqlException
            ' Only SqlException is caught, so other failures, such as a Nothing connection,
            ' propagate to the caller. After the message, Retrieve stays False.
            Msg.ErrSql(Msg.GetFarsiException(Sql_Err))
        Finally
            ' Disposes the command returned by the builder, which replaced the one created at
            ' declaration.
            Cmd.Dispose()
        End Try
        Return Retrieve
    End Function

    ''' <summary>
    ''' Overwrites the name, description and active flag of the row whose RowID matches. It returns
    ''' True only when at least one row was affected, so an unknown RowID yields False without an
    ''' error.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Int64, ByVal RowName_ As String, ByVal RowDesc_ As String, ByVal IsActive_ As Boolean) As Boolean
        Dim Retrieve As Boolean = False
        Dim Cmd As New SqlClient.SqlCommand
        Try
            Dim Fields() As Object = {RowName, RowDesc, IsActive}
            Dim Values() As Object = {RowName_, RowDesc_, IsActive_}
            ' The WHERE text names the @RowID placeholder, which is bound as a parameter below,
            ' and both take their name from the RowID constant. Example: with RowID_ = 42, the
            ' filter reads (RowID = @RowID) and @RowID is bound to 42.
            Cmd = SQL_Builder.Build_Update_Command(TableName_, Fields, Values, "(" + RowID + " = @" + RowID + ")")
            With Cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .Parameters.AddWithValue("@" + RowID, RowID_)
            End With

            Dim Updated As Integer
            Updated = Cmd.ExecuteNonQuery
            If Updated > 0 Then Retrieve = True
        Catch Sql_Err As SqlException
            Msg.ErrSql(Msg.GetFarsiException(Sql_Err))
        Finally
            Cmd.Dispose()
        End Try
        Return Retrieve
    End Function

    ''' <summary>
    ''' Deletes by RowID through the builder, with the key passed as a one-element field and value
    ''' pair. True means a row was removed; False covers both a missing row and a caught SQL error.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Int64) As Boolean
        Dim Retrieve As Boolean = False
        Dim Cmd As New SqlClient.SqlCommand
        Try
            Dim Fields() As Object = {RowID}
            Dim Values() As Object = {RowID_}
            Cmd = SQL_Builder.Build_Delete_Command(TableName_, Fields, Values)
            '---------------------------------------------------
            With Cmd
                .Connection = Connection_
                .Transaction = Transaction_
            End With
            '---------------------------------------------------
            Dim Deleted As Integer
            Deleted = Cmd.ExecuteNonQuery
            If Deleted > 0 Then Retrieve = True
        Catch Sql_Err As SqlException
            Msg.ErrSql(Msg.GetFarsiException(Sql_Err))
        Finally
            Cmd.Dispose()
        End Try
        Return Retrieve
    End Function

    ''' <summary>
    ''' Reads the table on a private connection, filtered by the active flag plus a condition
    ''' written by the caller. Where_ is appended right after the flag filter with no separator, so
    ''' it must start with its own operator. For example, IsActive_ = Yes and Where_ = " AND RowID
    ''' &gt; 10" produce (IsActive=1) AND RowID &gt; 10. Pass an empty string for no extra filter.
    ''' </summary>
    Public Function Select_All(ByVal IsActive_ As Enums.IsActive, ByVal Where_ As String) As DataTable
        Dim dsi As New DataSet, dad As New SqlClient.SqlDataAdapter
        Dim cn_temp As New SqlClient.SqlConnection(CnString)
        Dim cmd As New SqlClient.SqlCommand
        Try
            '----------------------------------------------------------------------
            Dim SearchByIsActive_ As String = "(1=1)"
            ' All keeps the always-true (1=1), so the condition has the same shape in every case.
            ' Any enum value not listed also falls back to it.
            Select Case IsActive_
                Case Enums.IsActive.All
                    SearchByIsActive_ = "(1=1)"
                Case Enums.IsActive.Yes
                    SearchByIsActive_ = "(" + IsActive + "=1)"
                Case Enums.IsActive.No
                    SearchByIsActive_ = "(" + IsActive + "=0)"
            End Select
            '--------------------------------------------------------------------
            Dim SearchBy_ As String = ""
            SearchBy_ = SearchBy_ + SearchByIsActive_ + Where_ + vbNewLine
            '..........................................................
            SearchBy_ += vbNewLine
            '--------------------------------------------------
            cn_temp.Open()
            '---------------------------------------------------
      cmd = SQL_Builder.Build_SelectAll_Command(TableName_, SearchBy_)
            '---------------------------------------------------
            With cmd
                .Connection = cn_temp
            End With
            '------------------------------------
            dad.SelectCommand = cmd
            dad.Fill(dsi)
        Catch Sql_Err As SqlException
            Msg.ErrSql(Msg.GetFarsiException(Sql_Err))
        Finally
            cmd.Dispose()
      dad.Dispose()
            ' The connection is closed only when it is open, which covers the case where Open
            ' itself failed.
            If cn_temp.State = ConnectionState.Open Then cn_temp.Close()
        End Try
        ' When no table was filled, for example after a caught SQL error, an empty table named
        ' GN_Company is returned so callers can still bind to it.
        If dsi.Tables.Count = 0 Then Return New DataTable(TableName_)
        Return dsi.Tables(0)
    End Function

  Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable
        Dim dsi As New DataSet, dad As New SqlClient.SqlDataAdapter
    Dim cn_temp As New SqlClient.SqlConnection(CnString)
        Dim cmd As New SqlClient.SqlCommand
        Try
            cn_temp.Open()

            '---------------------------------------------------
            cmd = SQL_Builder.Build_SelectAll_Command(TableName_, RowID + " = @" + RowID)
            '---------------------------------------------------
            '....................................................
      With cmd
        .Connection = cn_temp
                .Parameters.AddWithValue("@" + RowID, RowID_)
      End With
            '....................................................
            dad.SelectCommand = cmd
            dad.Fill(dsi)
        Catch Sql_Err As SqlException
            Msg.ErrSql(Msg.GetFarsiException(Sql_Err))
        Finally
            cmd.Dispose()
            dad.Dispose()
            If cn_temp.State = ConnectionState.Open Then cn_temp.Close()
        End Try
        If dsi.Tables.Count = 0 Then Return New DataTable(TableName_)
        Return dsi.Tables(0)
    End Function

    ''' <summary>
    ''' Checks that no other row carries the same name in any of three spellings: as given, and as
    ''' converted by GetFarsi and GetArabic. The row with RowID_ is excluded, so saving a row under
    ''' its own unchanged name counts as unique.
    ''' </summary>
    Public Function IsUnique_RowName(ByVal RowName_ As String, ByVal RowID_ As Int64) As Boolean
        Dim Retrieve As Boolean = False
        Dim cn_temp As New SqlClient.SqlConnection(CnString)
        Dim cmd As New SqlClient.SqlCommand
        Try
            Dim Count_ As Int64
            Dim str As String = ""

            str = ""
            ' READ UNCOMMITTED lets the count include rows written by transactions that have not
            ' yet committed, so a name just inserted elsewhere is already counted as taken.
            str += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " + vbNewLine
            str += "SELECT COUNT(*) " + vbNewLine
            str += "FROM " + TableName_ + " A" + vbNewLine
            str += "WHERE (A.RowID <> @RowID)" + vbNewLine
            str += "AND ((A.RowName = N'' + @RowName + '')" + vbNewLine
            str += "OR (A.RowName = N'' + @RowName_Farsi + '')" + vbNewLine
            str += "OR (A.RowName = N'' + @RowName_Arabic + ''))" + vbNewLine
            str += vbNewLine

            cn_temp.Open()
            '------------------------------------------------------
            With cmd
                .Connection = cn_temp
                .CommandType = CommandType.Text
                .CommandText = str
                .Parameters.AddWithValue("@RowName", RowName_)
                .Parameters.AddWithValue("@RowName_Farsi", GetFarsi(RowName_))
                .Parameters.AddWithValue("@RowName_Arabic", GetArabic(RowName_))
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            '------------------------------------------------------
            Count_ = 0
            ' The scalar count goes through GetNumericValue with 0 as its second argument. Zero
            ' matches means unique and any other count means taken. A caught SQL error leaves
            ' Retrieve False, so a failed check reads as not unique.
            Count_ = GetNumericValue(cmd.ExecuteScalar, 0)
            '-------------------------------------------------------
            If Count_ = 0 Then
                Retrieve = True
            Else
                Retrieve = False
            End If
            '-------------------------------------------------------
        Catch Sql_Err As SqlException
            Msg.ErrSql(Msg.GetFarsiException(Sql_Err))
        Finally
            ' Only the command reference is cleared here; the connection is closed on the next
            ' line.
            cmd = Nothing
            If cn_temp.State = ConnectionState.Open Then cn_temp.Close()
        End Try
        Return Retrieve
    End Function

End Class
End Namespace
