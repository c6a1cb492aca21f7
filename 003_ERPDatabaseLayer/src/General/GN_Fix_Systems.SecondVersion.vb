' Gives read-only access to GN_Fix_Systems through a lookup by RowID and a filtered listing, in
' the same shape as GN_Fix_PersonOrCompany. Each read opens a private connection from CnString and
' closes it in Finally; these reads do not use the stored Connection and Transaction. Errors are
' recorded in the shared Err_ object, with ClassFullName_ plus the method name as the routine,
' instead of being shown through Msg. Callers inspect Err_ to learn what went wrong.
Imports System.Data.SqlClient
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary.WelmeviaSQL.SQL_Builder
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports ERP_Common.Enums
Imports ERP_Common.PublicVariables
Namespace General
Public Class GN_Fix_Systems

  ''' <summary>
  ''' Prefix for Err_.ErrRutine. An error in Select_By_RowID, for example, is recorded as
  ''' ERP_DatabaseLayer.General.GN_Fix_Systems.Select_By_RowID.
  ''' </summary>
  Private Const ClassFullName_ As String = "ERP_DatabaseLayer.General.GN_Fix_Systems."
  Public Const TableName_ As String = "GN_Fix_Systems"
  Public Const RowID As String = "RowID"
  Public Const RowName As String = "RowName"
  Public Const RowDesc As String = "RowDesc"
  Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"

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
    ''' Stores a caller's connection and transaction for later use. The parameterless overload
    ''' leaves both Nothing, which the reads in this class do not depend on.
    ''' </summary>
    Public Sub New(ByVal _Transaction As SqlClient.SqlTransaction, ByVal _Connection As SqlClient.SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub

    Public Sub New()
    End Sub

    Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable
    Dim dsi As New DataSet, dad As New SqlClient.SqlDataAdapter
    Dim cn_temp As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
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
    Catch Sql_Err As SqlClient.SqlException
      ERP_Common.PublicVariables.Err_.ErrDesc = Sql_Err.Message
      ' Joins the Err number and the SqlException ErrorCode with a slash and stores the result in
      ' ErrNumber, for example in the form "N/M".
      ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number & "/" & Sql_Err.ErrorCode
      ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ + "Select_By_RowID"
    Catch Exp As Exception
      ' Exceptions other than SqlException are recorded from the Err object's description and
      ' number, so neither kind of exception reaches the caller.
      ERP_Common.PublicVariables.Err_.ErrDesc = Err.Description
      ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number
      ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ + "Select_By_RowID"
    Finally
      cmd.Dispose()
      dad.Dispose()
      If cn_temp.State = ConnectionState.Open Then cn_temp.Close()
    End Try
    Return dsi.Tables(0)
  End Function

  ''' <summary>
  ''' Builds SELECT A.* FROM GN_Fix_Systems, wraps it as the derived table Q and adds Where_ after
  ''' WHERE (1=1). For example, Where_ = "AND RowID IN (1,2)" ends the batch with WHERE (1=1) and
  ''' AND RowID IN (1,2) on separate lines. An empty Where_ returns all rows.
  ''' </summary>
  Public Function Select_All(ByVal Where_ As String) As DataTable
    Dim dsi As New DataSet, dad As New SqlClient.SqlDataAdapter
    Dim cn_temp As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
    Dim cmd As New SqlClient.SqlCommand
    Try
      '--------------------------------------------------------------------
      Dim sql_ As String = ""
      sql_ += "SELECT A.*" + vbNewLine
      sql_ += "FROM " + TableName_ + " A " + vbNewLine
      sql_ += "WHERE (1=1)" + vbNewLine
      sql_ += vbNewLine
      '--------------------------------------------------------------------
      Dim SearchBy_ As String = ""
      ' The isolation level is set in the same batch, so the listing reads without waiting on
      ' other transactions' locks and can include uncommitted rows.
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
        ' The command is built by hand here rather than by SQL_Builder, so the text type and the
        ' private connection are set explicitly before the adapter fills the DataSet.
        .Connection = cn_temp
        .CommandType = CommandType.Text
        .CommandText = SearchBy_
      End With
      '...........................................................
      dad.SelectCommand = cmd
      dad.Fill(dsi)
    Catch Sql_Err As SqlClient.SqlException
      ERP_Common.PublicVariables.Err_.ErrDesc = Sql_Err.Message
      ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number & "/" & Sql_Err.ErrorCode
      ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ + "Select_All"
    Catch Exp As Exception
      ERP_Common.PublicVariables.Err_.ErrDesc = Err.Description
      ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number
      ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ + "Select_All"
    Finally
      cmd.Dispose()
      dad.Dispose()
      If cn_temp.State = ConnectionState.Open Then cn_temp.Close()
    End Try
    Return dsi.Tables(0)
  End Function
End Class
End Namespace
