' Reads and writes the increase rows that belong to a before-invoice header in the
' SL_BeforeInvoiceIncrease table. Insert_ and Delete_ run on the connection and transaction given
' by the caller, then have SL_BeforeInvoiceD re-summarize the same header inside that transaction.
' The select methods ignore those fields, open their own connection from PublicVariables.CnString
' and close it in Finally. Every failure is recorded into the shared PublicVariables.Err_ object;
' the writers and Get_Sum_IncreaseTot then return a default value, while the other readers
' rethrow.
Imports ERP_Common
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports WelmeviaLibrary.WelmeviaSQL.SQL_Builder
Imports System.Data
Imports System.Data.SqlClient
Namespace Sale
Public Class SL_BeforeInvoiceIncrease
  ''' <summary>
  ''' Prefix for ErrRutine, so a recorded error reads like
  ''' "ERP_DatabaseLayer.Sale.SL_BeforeInvoiceIncrease.Insert_".
  ''' </summary>
  Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Sale.SL_BeforeInvoiceIncrease."
  Public Const TableName_ As String = "SL_BeforeInvoiceIncrease"
  ''' <summary>
  ''' Column names of the table, used to build commands here and by callers to read columns from the
  ''' returned DataTables.
  ''' </summary>
  Public Const RowID As String = "RowID"
  Public Const GN_Company_ID As String = "GN_Company_ID"
  Public Const SL_BeforeInvoiceH_ID As String = "SL_BeforeInvoiceH_ID"
  Public Const SL_InvoiceIncreaseType_ID As String = "SL_InvoiceIncreaseType_ID"
  Public Const SL_Fix_PercentOrPrice_ID As String = "SL_Fix_PercentOrPrice_ID"
  Public Const IncreasePercent As String = "IncreasePercent"
  Public Const IncreaseTot As String = "IncreaseTot"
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
  Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"

  ''' <summary>
  ''' Only Insert_ and Delete_ use these two fields; every select method works on a connection it
  ''' opens itself.
  ''' </summary>
  Private Transaction_ As System.Data.SqlClient.SqlTransaction
  Private Connection_ As System.Data.SqlClient.SqlConnection

  Property Transaction() As SqlTransaction
    Get
      Return Transaction_
    End Get
    Set(ByVal _Transaction As SqlTransaction)
      Transaction_ = _Transaction
    End Set
  End Property
  Property Connection() As SqlConnection
    Get
      Return Connection_
    End Get
    Set(ByVal _Connection As SqlConnection)
      Connection_ = _Connection
    End Set
  End Property

  ''' <summary>
  ''' Use this constructor for writes, so the insert or delete and the header summary share one
  ''' caller-owned transaction.
  ''' </summary>
  Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
    Transaction_ = _Transaction
    Connection_ = _Connection
  End Sub

  ''' <summary>
  ''' Leaves both fields Nothing, which suits the select methods. Insert_ and Delete_ would then
  ''' fail when executing, which is caught and gives False.
  ''' </summary>
  Public Sub New()

  End Sub

#Region "Insert"
  ''' <summary>
  ''' Company and user are taken from PublicVariables rather than parameters. The insert date and
  ''' time are the current values from WelmeviaLibrary. Returns True only when both the insert and
  ''' the header re-summary succeed.
  ''' </summary>
  Public Function Insert_(ByVal SL_BeforeInvoiceH_ID_ As Long, _
                          ByVal SL_InvoiceIncreaseType_ID_ As Long, _
                          ByVal SL_Fix_PercentOrPrice_ID_ As Integer, _
                          ByVal IncreasePercent_ As Decimal, _
                          ByVal IncreaseTot_ As Decimal, _
                          ByVal RowDesc_ As String, _
                          ByVal UniqueIdentifierValue_ As String) As Boolean

    Dim cmd_ As New SqlCommand
    Dim Result_ As Boolean = False
    Try
      Dim CompanyID_ As Integer = CType(PublicVariables.CurrentCompanyInfo_.RowID, Integer)
      Dim UserID_ As Integer = CType(PublicVariables.CurrentUserInfo_.RowID, Integer)
      Dim FarsiDate_ As String = WelmeviaLibrary.FarsiDate.strFarsiDate
      Dim FTimeInsert_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()

      ' ColumnsList and ValueList are paired by position: the nth column receives the nth value,
      ' so both arrays must keep the same order and length. Columns not listed, such as RowID and
      ' the update fields, get no value from this insert.
      Dim ColumnsList() As Object = New Object() {GN_Company_ID, SL_BeforeInvoiceH_ID, SL_InvoiceIncreaseType_ID, _
                                                   SL_Fix_PercentOrPrice_ID, _
                                                   IncreasePercent, IncreaseTot, RowDesc, _
                                                   InsertedBy, FDateInsert, FTimeInsert, UniqueIdentifierValue}
      Dim ValueList() As Object = New Object() {CompanyID_, SL_BeforeInvoiceH_ID_, SL_InvoiceIncreaseType_ID_, _
                                                SL_Fix_PercentOrPrice_ID_, _
                                                IncreasePercent_, IncreaseTot_, RowDesc_, _
                                                UserID_, FarsiDate_, FTimeInsert_, UniqueIdentifierValue_}

      cmd_ = Build_Insert_Command(TableName_, ColumnsList, ValueList)

      With cmd_
        .Connection = Me.Connection_
        .Transaction = Me.Transaction_
        .CommandTimeout = 300
      End With

      cmd_.ExecuteNonQuery()

      ' Runs after the insert so the header summary includes the new row. A False result makes
      ' Insert_ return False even though the row is already written in the transaction. Committing
      ' or rolling back is left to the caller.
      Dim SL_BeforeInvoiceD_ As New SL_BeforeInvoiceD(Transaction_, Connection_)
      If SL_BeforeInvoiceD_.Update_SummurizeInHeader(SL_BeforeInvoiceH_ID_) = False Then Return False

      Return True
    Catch ex As SqlException
      Dim dbErr_ As AppErrors = PublicVariables.Err_
      dbErr_.ErrDesc = ex.Message
      dbErr_.ErrNumber = Err.Number & "/" & CStr(ex.ErrorCode)
      dbErr_.ErrRutine = ClassFullName_ & "Insert_"
      ' Clears only the local reference; the values stay on the shared PublicVariables.Err_
      ' object.
      dbErr_ = Nothing
    Catch ex As Exception
      Dim dbErr_ As AppErrors = PublicVariables.Err_
      dbErr_.ErrDesc = Err.Description
      dbErr_.ErrNumber = Err.Number
      dbErr_.ErrRutine = ClassFullName_ & "Insert_"
      dbErr_ = Nothing
    Finally
      cmd_.Dispose()
    End Try

  End Function
#End Region

#Region "Delete"
  ''' <summary>
  ''' Deletes one row by RowID, then re-summarizes the header that row belonged to. Like Insert_, it
  ''' returns False on any failure.
  ''' </summary>
  Public Function Delete_(ByVal RowID_ As Long) As Boolean
    Dim cmd_ As New SqlCommand
    Dim Result_ As Boolean = False
    Try
      Dim ColumnsList() As Object = New Object() {RowID}
      Dim ValueList() As Object = New Object() {RowID_}
      cmd_ = Build_Delete_Command(TableName_, ColumnsList, ValueList)

      With cmd_
        .Connection = Me.Connection_
        .Transaction = Me.Transaction_
        .CommandTimeout = 300
      End With

      ' The header id must be read before ExecuteNonQuery, because afterwards the row no longer
      ' exists. The lookup runs on a separate connection under READ UNCOMMITTED, so it can also
      ' see a row inserted but not yet committed by another transaction. If RowID_ matches no row,
      ' the id is -1 and the delete removes nothing.
      Dim SL_BeforeInvoiceH_ID_ As Long = Get_SL_BeforeInvoiceH_ID(RowID_)
      cmd_.ExecuteNonQuery()

      Dim SL_BeforeInvoiceD_ As New SL_BeforeInvoiceD(Transaction_, Connection_)
      If SL_BeforeInvoiceD_.Update_SummurizeInHeader(SL_BeforeInvoiceH_ID_) = False Then Return False

      Return True
    Catch ex As SqlException
      Dim dbErr_ As AppErrors = PublicVariables.Err_
      dbErr_.ErrDesc = ex.Message
      dbErr_.ErrNumber = Err.Number & "/" & CStr(ex.ErrorCode)
      dbErr_.ErrRutine = ClassFullName_ & "Delete_"
      dbErr_ = Nothing
    Catch ex As Exception
      Dim dbErr_ As AppErrors = PublicVariables.Err_
      dbErr_.ErrDesc = Err.Description
      dbErr_.ErrNumber = Err.Number
      dbErr_.ErrRutine = ClassFullName_ & "Delete_"
      dbErr_ = Nothing
    Finally
      cmd_.Dispose()
    End Try

  End Function
#End Region

#Region "Select"
  ''' <summary>
  ''' Returns the matching row, or an empty table when RowID_ matches nothing. It does not join in
  ''' the lookup names that Select_All adds. Errors are recorded and then rethrown.
  ''' </summary>
  Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable

    Dim Ds_ As New DataSet
    Dim Da_ As New SqlDataAdapter
    Dim cn_ As New SqlConnection(PublicVariables.CnString)
    Dim cmd_ As New SqlCommand
    Try

      cn_.Open()
      cmd_ = Build_SelectAll_Command(TableName_, "RowID = @RowID")
      With cmd_
        .Connection = cn_
        .CommandTimeout = 2000
        .Parameters.AddWithValue("@RowID", RowID_)
      End With

      Da_.SelectCommand = cmd_
      Da_.Fill(Ds_)

    Catch ex As SqlException
      Dim dbErr_ As AppErrors = PublicVariables.Err_
      dbErr_.ErrDesc = ex.Message
      dbErr_.ErrNumber = Err.Number & "/" & CStr(ex.ErrorCode)
      dbErr_.ErrRutine = ClassFullName_ & "Select_By_RowID"
      dbErr_ = Nothing
      Throw
    Catch ex As Exception
      Dim dbErr_ As AppErrors = PublicVariables.Err_
      dbErr_.ErrDesc = Err.Description
      dbErr_.ErrNumber = Err.Number
      dbErr_.ErrRutine = ClassFullName_ & "Select_By_RowID"
      dbErr_ = Nothing
      Throw
    Finally
      cmd_.Dispose()
      Da_.Dispose()
      If cn_.State = ConnectionState.Open Then cn_.Close()
    End Try

    ' After a successful Fill, the DataSet holds one table, so Tables(0) is the result.
    Return Ds_.Tables(0)
  End Function

  ''' <summary>
  ''' Lists the increase rows of one header, adding the display names of the increase type and
  ''' fix-percent-or-price as the *_N columns. Because both joins are INNER JOINs, a row whose
  ''' lookup id has no match is left out.
  ''' </summary>
  Public Function Select_All(ByVal SL_BeforeInvoiceH_ID_ As Long, _
                             ByVal Where_ As String) As DataTable
    Dim Ds_ As New DataSet
    Dim Da_ As New SqlDataAdapter
    Dim cn_ As New SqlConnection(PublicVariables.CnString)
    Dim cmd_ As New SqlCommand
    Try
      ' TopStr_ stays empty here, so it only adds a blank line before the outer SELECT.
      Dim TopStr_ As String = ""
      Dim SqlSelectStr_ As String = ""
      SqlSelectStr_ += "SELECT A.*" & vbNewLine
      SqlSelectStr_ += ",IIT.RowName AS SL_InvoiceIncreaseType_ID_N" & vbNewLine
      SqlSelectStr_ += ",FPOP.RowName AS SL_Fix_PercentOrPrice_ID_N" & vbNewLine
      SqlSelectStr_ += "FROM SL_BeforeInvoiceIncrease A " & vbNewLine
      SqlSelectStr_ += "INNER JOIN SL_InvoiceIncreaseType IIT ON A.SL_InvoiceIncreaseType_ID = IIT.RowID" & vbNewLine
      SqlSelectStr_ += "INNER JOIN SL_Fix_PercentOrPrice FPOP ON A.SL_Fix_PercentOrPrice_ID = FPOP.RowID" & vbNewLine
      SqlSelectStr_ += "WHERE (A.SL_BeforeInvoiceH_ID = @SL_BeforeInvoiceH_ID)" & vbNewLine
      SqlSelectStr_ += "" & vbNewLine

      Dim SelectStr_ As String = ""
      ' The isolation level is set on this freshly opened connection, so it affects only this
      ' batch's reads.
      SelectStr_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
      SelectStr_ += TopStr_ & vbNewLine
      SelectStr_ += "SELECT * FROM " & vbNewLine
      SelectStr_ += "(" & SqlSelectStr_ & ")Q" & vbNewLine
      SelectStr_ += "WHERE (1=1) " & vbNewLine
      ' Where_ is appended as given after "WHERE (1=1)", so it must be empty or begin with AND/OR.
      ' It can use the alias-free column names of Q, including the *_N columns. For example, "AND
      ' IncreaseTot > 0" keeps only rows with a positive total.
      SelectStr_ += Where_ & vbNewLine
      SelectStr_ += "" & vbNewLine

      cn_.Open()
      With cmd_
        .Connection = cn_
        .CommandTimeout = 2000
        .CommandType = CommandType.Text
        .CommandText = SelectStr_
        .Parameters.AddWithValue("@SL_BeforeInvoiceH_ID", SL_BeforeInvoiceH_ID_)
      End With

      Da_.SelectCommand = cmd_
      Da_.Fill(Ds_)

    Catch ex As SqlException
      Dim dbErr_ As AppErrors = PublicVariables.Err_
      dbErr_.ErrDesc = ex.Message
      dbErr_.ErrNumber = Err.Number & "/" & CStr(ex.ErrorCode)
      dbErr_.ErrRutine = ClassFullName_ & "Select_All"
      dbErr_ = Nothing
      Throw
    Catch ex As Exception
      Dim dbErr_ As AppErrors = PublicVariables.Err_
      dbErr_.ErrDesc = Err.Description
      dbErr_.ErrNumber = Err.Number
      dbErr_.ErrRutine = ClassFullName_ & "Select_All"
      dbErr_ = Nothing
      Throw
    Finally
      cmd_.Dispose()
      Da_.Dispose()
      If cn_.State = ConnectionState.Open Then cn_.Close()
    End Try

    Return Ds_.Tables(0)
  End Function

  ''' <summary>
  ''' Gives the header id of one increase row, using -1 as the fallback when the scalar is empty,
  ''' which is what happens when no row has that RowID.
  ''' </summary>
  Public Function Get_SL_BeforeInvoiceH_ID(ByVal RowID_ As Long) As Long
    Dim Result_ As Long = -1
    Dim cn_ As New SqlConnection(PublicVariables.CnString)
    Dim cmd_ As New SqlCommand
    Try

      Dim SelectStr_ As String = ""
      SelectStr_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
      SelectStr_ += "SELECT SL_BeforeInvoiceH_ID " & vbNewLine
      SelectStr_ += "FROM SL_BeforeInvoiceIncrease A" & vbNewLine
      SelectStr_ += "WHERE (A.RowID = @RowID)" & vbNewLine
      SelectStr_ += "" & vbNewLine

      cn_.Open()
      With cmd_
        .Connection = cn_
        .CommandTimeout = 2000
        .CommandType = CommandType.Text
        .CommandText = SelectStr_
        .Parameters.AddWithValue("@RowID", RowID_)
      End With

      ' ExecuteScalar returns Nothing when the query finds no row, and GetNumericValue is given -1
      ' as the value to use in that case.
      Result_ = CType(GetNumericValue(cmd_.ExecuteScalar(), -1), Long)

    Catch ex As SqlException
      Dim dbErr_ As AppErrors = PublicVariables.Err_
      dbErr_.ErrDesc = ex.Message
      dbErr_.ErrNumber = Err.Number & "/" & CStr(ex.ErrorCode)
      dbErr_.ErrRutine = ClassFullName_ & "Get_SL_BeforeInvoiceH_ID"
      dbErr_ = Nothing
      Throw
    Catch ex As Exception
      Dim dbErr_ As AppErrors = PublicVariables.Err_
      dbErr_.ErrDesc = Err.Description
      dbErr_.ErrNumber = Err.Number
      dbErr_.ErrRutine = ClassFullName_ & "Get_SL_BeforeInvoiceH_ID"
      dbErr_ = Nothing
      Throw
    Finally
      ' The command is only dereferenced, not disposed; the connection is closed if it was opened.
      cmd_ = Nothing
      If cn_.State = ConnectionState.Open Then cn_.Close()
    End Try

    Return Result_
  End Function

  ''' <summary>
  ''' Totals IncreaseTot over a header's rows. For example, rows of 100 and 250.5 give 350.5. No
  ''' CommandTimeout is set, so the SqlCommand default applies.
  ''' </summary>
  Public Function Get_Sum_IncreaseTot(ByVal SL_BeforeInvoiceH_ID_ As Long) As Decimal
    Dim Result_ As Decimal = -1
    Dim cn_ As New SqlConnection(PublicVariables.CnString)
    Dim cmd_ As New SqlCommand
    Try

      Dim SelectStr_ As String = ""
      SelectStr_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
      ' ISNULL turns the NULL from SUM over zero rows into 0, so a header without increases yields
      ' 0, not the fallback.
      SelectStr_ += "SELECT ISNULL(SUM(A.IncreaseTot),0) " & vbNewLine
      SelectStr_ += "FROM SL_BeforeInvoiceIncrease A" & vbNewLine
      SelectStr_ += "WHERE (A.SL_BeforeInvoiceH_ID = @SL_BeforeInvoiceH_ID)" & vbNewLine
      SelectStr_ += "" & vbNewLine

      cn_.Open()
      With cmd_
        .Connection = cn_
        .CommandType = CommandType.Text
        .CommandText = SelectStr_
        .Parameters.AddWithValue("@SL_BeforeInvoiceH_ID", SL_BeforeInvoiceH_ID_)
      End With
      Result_ = CType(GetNumericValue(cmd_.ExecuteScalar(), Decimal.Zero), Decimal)

    Catch ex As SqlException
      ' Unlike the other readers, these handlers do not rethrow, so a failure returns the initial
      ' -1. A caller can tell that apart from a real total of 0.
      Dim dbErr_ As AppErrors = PublicVariables.Err_
      dbErr_.ErrDesc = ex.Message
      dbErr_.ErrNumber = Err.Number & "/" & CStr(ex.ErrorCode)
      dbErr_.ErrRutine = ClassFullName_ & "Get_Sum_IncreaseTot"
      dbErr_ = Nothing
    Catch ex As Exception
      Dim dbErr_ As AppErrors = PublicVariables.Err_
      dbErr_.ErrDesc = Err.Description
      dbErr_.ErrNumber = Err.Number
      dbErr_.ErrRutine = ClassFullName_ & "Get_Sum_IncreaseTot"
      dbErr_ = Nothing
    Finally
      cmd_ = Nothing
      If cn_.State = ConnectionState.Open Then cn_.Close()
    End Try

    Return Result_
  End Function

#End Region

End Class
End Namespace
