' Stores and reads report layouts kept as binary data in the ReportFile column of GN_Fix_Report.
' Update_ writes a MemoryStream's bytes through the caller's connection and transaction.
' Get_ReportLayout reads them back into a MemoryStream on its own connection. Select_All lists
' rows without the binary column. SQL errors go to Msg and leave the default result in place:
' False, an empty stream or an empty table.
Imports System.Data.SqlClient
Imports WelmeviaLibrary
Imports ERP_Common.PublicVariables
Namespace General
Public Class GN_Fix_Report
  Public Const TableName_ As String = "GN_Fix_Report"
  Public Const RowID As String = "RowID"
  Public Const RowName As String = "RowName"
  Public Const ReportFile As String = "ReportFile"
  Public Const RowDesc As String = "RowDesc"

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

  Public Sub New(ByVal _Transaction As SqlClient.SqlTransaction, ByVal _Connection As SqlClient.SqlConnection)
    Transaction_ = _Transaction
    Connection_ = _Connection
  End Sub

  Public Sub New()
  End Sub

  ''' <summary>
  ''' Replaces the stored layout of one row with the whole stream content; ToArray copies every byte
  ''' regardless of the stream's Position. Retrieve becomes True once the statement runs without an
  ''' SqlException, even when no row has the given RowID.
  ''' </summary>
  Public Function Update_(ByVal RowID_ As Int64, ByVal ReportFile_ As IO.MemoryStream) As Boolean
    Dim Retrieve As Boolean = False
    Dim cmd As New SqlClient.SqlCommand
    Try
      Dim sql_ As String
      sql_ = ""
      sql_ += "update [GN_Fix_Report] set [ReportFile] = @ReportFile where RowId = @RowID " + vbNewLine
      sql_ += " " + vbNewLine
      With cmd
        .Connection = Connection_
        .Transaction = Transaction_
        .CommandType = CommandType.Text
        .CommandText = sql_
        .Parameters.AddWithValue("@RowID", RowID_)
        ' The parameter is typed as Image, sized to the stream length converted by CInt, and then
        ' given the byte array. For example, a 2,048-byte stream yields a 2,048-byte parameter
        ' holding those bytes.
        .Parameters.Add("@ReportFile", SqlDbType.Image, CInt(ReportFile_.Length))
        .Parameters.Item("@ReportFile").Value = ReportFile_.ToArray
        .ExecuteNonQuery()
      End With
      Retrieve = True
    Catch Sql_Err As SqlException
      Msg.ErrSql(Msg.GetFarsiException(Sql_Err))
    Finally
      cmd.Dispose()
    End Try
    Return Retrieve
  End Function

  ''' <summary>
  ''' Returns the layout of one row as a MemoryStream positioned at its start. When no row matches
  ''' or ReportFile is NULL, the empty stream created on entry is returned, so callers should test
  ''' Length rather than Nothing.
  ''' </summary>
  Public Function Get_ReportLayout(ByVal RowID_ As Int64) As IO.MemoryStream
    Dim Retrieve As New IO.MemoryStream
    Dim cn As New SqlConnection(CnString)
    Try
      cn.Open()
      '----------------------------------------
      Dim cmd As New SqlCommand("select [ReportFile] from [GN_Fix_Report] (nolock) where RowId = @RowID ", cn)
      cmd.Parameters.AddWithValue("@RowID", RowID_)
      '----------------------------------------
      Dim dbr As SqlDataReader
      dbr = cmd.ExecuteReader
      ' Only the first row returned is read; any further rows with the same RowID are ignored.
      If dbr.Read() Then
        If Not IsDBNull(dbr.Item(ReportFile)) Then
          Dim ms As New IO.MemoryStream(CType(dbr.Item(ReportFile), Byte()))
          Retrieve = ms
        End If
      End If
    Catch Sql_Err As SqlException
      Msg.ErrSql(Msg.GetFarsiException(Sql_Err))
    Finally
      If cn.State = ConnectionState.Open Then cn.Close()
    End Try
    Return Retrieve
  End Function

  ''' <summary>
  ''' Lists only RowID, RowName and RowDesc, which keeps the binary ReportFile out of the listing.
  ''' Where_ is appended after WHERE (1=1) on the derived table Q and must begin with AND, for
  ''' example "AND RowID &gt; 10".
  ''' </summary>
  Public Function Select_All(ByVal Where_ As String) As DataTable
    Dim dsi As New DataSet, dad As New SqlClient.SqlDataAdapter
    Dim cn_temp As New SqlClient.SqlConnection(CnString)
    Dim cmd As New SqlClient.SqlCommand
    Try
      '--------------------------------------------------------------------
      Dim sql_ As String = ""
      sql_ += "SELECT A.RowID" + vbNewLine
      sql_ += ",A.RowName" + vbNewLine
      sql_ += ",A.RowDesc" + vbNewLine
      sql_ += "FROM " + TableName_ + " A" + vbNewLine
      sql_ += vbNewLine
      '--------------------------------------------------------------------
      Dim SearchBy_ As String = ""
      SearchBy_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " + vbNewLine
      SearchBy_ += "SELECT * FROM " + vbNewLine
      SearchBy_ += "(" + sql_ + ")Q" + vbNewLine
      SearchBy_ += "WHERE (1=1) " + vbNewLine
      SearchBy_ += Where_ + vbNewLine
      SearchBy_ += vbNewLine
      '--------------------------------------------------
      cn_temp.Open()
      '--------------------------------------------------
      With cmd
        .Connection = cn_temp
        .CommandType = CommandType.Text
        .CommandText = SearchBy_
      End With
      '...........................................................
      dad.SelectCommand = cmd
      dad.Fill(dsi)
    Catch Sql_Err As SqlException
      Msg.ErrSql(Msg.GetFarsiException(Sql_Err))
    Finally
      cmd.Dispose()
      dad.Dispose()
      If cn_temp.State = ConnectionState.Open Then cn_temp.Close()
    End Try
    ' A failed read yields a new unnamed DataTable, whereas GN_Company names its fallback table
    ' after the table.
    If dsi.Tables.Count = 0 Then Return New DataTable
    Return dsi.Tables(0)
  End Function

End Class
End Namespace
