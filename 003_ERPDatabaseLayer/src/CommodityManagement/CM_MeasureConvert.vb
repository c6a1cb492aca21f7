' Reads and writes rows of the CM_MeasureConvert table, each linking a from-unit to a to-unit with
' a conversion value, always scoped to the company in CurrentCompanyInfo_. Insert_, Update_ and
' Delete_ run on the Connection and Transaction held by the instance, so the caller must open that
' connection and set up any transaction before calling them. The read methods instead open their
' own connection from CnString and close it in Finally. The methods that query the database catch
' their exceptions, record them in the shared Err_ object and return a fallback (False, an empty
' DataTable or -1) instead of throwing. CanDelete combines Select_By_RowID with checks in CM_Good
' to decide whether a row may be removed.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common.PublicVariables
Imports ERP_Common

Namespace CommodityManagement
Public Class CM_MeasureConvert
 ''' <summary>
 ''' Joined with the method name to fill Err_.ErrRutine, so a logged error names its routine.
 ''' </summary>
 Const ClassFullName_ As String = "ERP_DatabaseLayer.CommodityManagement.CM_MeasureConvert."

 ' Table Name
 Public Const TableName_ As String = "CM_MeasureConvert"

 ' Columns Name
 Public Const RowID As String = "RowID"
 ''' <summary>
 ''' These column names are used when building commands and when reading columns from returned
 ''' DataTables, as CanDelete does.
 ''' </summary>
 Public Const GN_Company_ID As String = "GN_Company_ID"
 Public Const CM_MeasureUnit_ID_From As String = "CM_MeasureUnit_ID_From"
 Public Const CM_MeasureUnit_ID_To As String = "CM_MeasureUnit_ID_To"
 Public Const ConvertValue As String = "ConvertValue"
 Public Const RowDesc As String = "RowDesc"
 Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"

 ''' <summary>
 ''' Used only by Insert_, Update_ and Delete_; the read methods declare a local Connection_ that
 ''' hides this field.
 ''' </summary>
 Private Transaction_ As SqlTransaction
 Private Connection_ As SqlConnection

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
 ''' Supplies the connection and transaction the write methods need.
 ''' </summary>
 Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
  Transaction_ = _Transaction
  Connection_ = _Connection
 End Sub

 ''' <summary>
 ''' Leaves Transaction_ and Connection_ as Nothing, which is enough for the read methods; the write
 ''' methods need the Connection property set first.
 ''' </summary>
 Public Sub New()
 End Sub


#Region " Standard "

 ''' <summary>
 ''' The company ID is taken from CurrentCompanyInfo_, not from a parameter. Returns True only when
 ''' ExecuteNonQuery finishes without an exception. No duplicate check is made here;
 ''' IsUnique_MeasureUnit_ID is a separate call.
 ''' </summary>
 Function Insert_(ByVal CM_MeasureUnit_ID_From_ As Long, _
     ByVal CM_MeasureUnit_ID_To_ As Long, _
     ByVal ConvertValue_ As Decimal, _
     ByVal RowDesc_ As String, _
     ByVal UniqueIdentifierValue_ As String) As Boolean

  Dim Result_ As Boolean = False
  ' Declared before the Try so the Finally block has an object to dispose even if building the
  ' command fails.
  Dim Command_ As New SqlCommand

  Try
   Dim Col_(), Val_() As Object

   Try
    ' CInt raises an exception when RowID does not fit an Integer; the general Catch below records
    ' it and the method returns False.
    Dim CompanyID_ As Integer = CInt(CurrentCompanyInfo_.RowID)
    ' Col_ and Val_ are parallel arrays: the value at each index is written to the column at the
    ' same index.
    Col_ = New Object() {GN_Company_ID, CM_MeasureUnit_ID_From, CM_MeasureUnit_ID_To, ConvertValue, RowDesc, UniqueIdentifierValue}
    Val_ = New Object() {CompanyID_, CM_MeasureUnit_ID_From_, CM_MeasureUnit_ID_To_, ConvertValue_, RowDesc_, UniqueIdentifierValue_}
    Command_ = SQL_Builder.Build_Insert_Command(TableName_, Col_, Val_)

    With Command_
     .Connection = Connection_
     .Transaction = Transaction_
     ' Writes get a 300-second timeout; the reads below use 2000 seconds.
     .CommandTimeout = 300
    End With

    Command_.ExecuteNonQuery()
    Result_ = True

   Catch SqlExcp As SqlException
    With Err_
     .ErrDesc = SqlExcp.Message
     ' Joins the VB error number and the SqlException error code with a slash, so both appear in
     ' one field.
     .ErrNumber = CStr(Err.Number) & "/" & CStr(SqlExcp.ErrorCode)
     .ErrRutine = ClassFullName_ & "Insert_"
    End With
   Catch ex As Exception
    With Err_
     .ErrDesc = Err.Description
     .ErrNumber = CStr(Err.Number)
     .ErrRutine = ClassFullName_ & "Insert_"
    End With
   End Try

  Finally
   Command_.Dispose()
  End Try

  Return Result_
 End Function

 ''' <summary>
 ''' Only ConvertValue and RowDesc can change; the unit pair and company stay as inserted. The row
 ''' is matched by RowID alone, with no company filter.
 ''' </summary>
 Function Update_(ByVal RowID_ As Long, _
     ByVal ConvertValue_ As Decimal, _
     ByVal RowDesc_ As String) As Boolean

  Dim Result_ As Boolean = False
  Dim Command_ As New SqlCommand

  Try
   Dim Col_(), Val_() As Object

   Try
    Col_ = New Object() {ConvertValue, RowDesc}
    Val_ = New Object() {ConvertValue_, RowDesc_}
    Command_ = SQL_Builder.Build_Update_Command(TableName_, Col_, Val_, "(RowID = @RowID)")

    With Command_
     .Connection = Connection_
     .Transaction = Transaction_
     .CommandTimeout = 300
     ' The filter text passed to the builder names @RowID, so the parameter is added here after
     ' the command is built.
     .Parameters.AddWithValue("@RowID", RowID_)
    End With

    Command_.ExecuteNonQuery()
    ' True means the statement ran, not that a row matched; the affected-row count is not checked,
    ' so an unknown RowID still returns True.
    Result_ = True

   Catch SqlExcp As SqlException
    With Err_
     .ErrDesc = SqlExcp.Message
     .ErrNumber = CStr(Err.Number) & "/" & CStr(SqlExcp.ErrorCode)
     .ErrRutine = ClassFullName_ & "Update_"
    End With
   Catch ex As Exception
    With Err_
     .ErrDesc = Err.Description
     .ErrNumber = CStr(Err.Number)
     .ErrRutine = ClassFullName_ & "Update_"
    End With
   End Try

  Finally
   Command_.Dispose()
  End Try

  Return Result_
 End Function

 ''' <summary>
 ''' Deletes by RowID equality only. CanDelete is not called here, so usage checks are up to the
 ''' caller.
 ''' </summary>
 Function Delete_(ByVal RowID_ As Long) As Boolean

  Dim Result_ As Boolean = False
  Dim Command_ As New SqlCommand

  Try
   Dim Col_(), Val_() As Object

   Try
    Col_ = New Object() {RowID}
    Val_ = New Object() {RowID_}
    Command_ = SQL_Builder.Build_Delete_Command(TableName_, Col_, Val_)

    With Command_
     .Connection = Connection_
     .Transaction = Transaction_
     .CommandTimeout = 300
    End With

    Command_.ExecuteNonQuery()
    Result_ = True

   Catch SqlExcp As SqlException
    With Err_
     .ErrDesc = SqlExcp.Message
     .ErrNumber = CStr(Err.Number) & "/" & CStr(SqlExcp.ErrorCode)
     .ErrRutine = ClassFullName_ & "Delete_"
    End With
   Catch ex As Exception
    With Err_
     .ErrDesc = Err.Description
     .ErrNumber = CStr(Err.Number)
     .ErrRutine = ClassFullName_ & "Delete_"
    End With
   End Try

  Finally
   Command_.Dispose()
  End Try

  Return Result_
 End Function

 ''' <summary>
 ''' Runs on a new connection from CnString, not on Transaction_, and is not filtered by company.
 ''' Returns the first filled table, or an empty DataTable with no columns when Fill never ran.
 ''' </summary>
 Function Select_By_RowID(ByVal RowID_ As Long) As DataTable

  Dim DS_ As New DataSet
  Dim DA_ As New SqlDataAdapter
  Dim Connection_ As New SqlConnection(CnString)
  Dim Command_ As New SqlCommand

  Try
   Connection_.Open()

   Command_ = SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
   With Command_
    .Connection = Connection_
    .CommandTimeout = 2000
    .Parameters.AddWithValue("@RowID", RowID_)
   End With

   DA_.SelectCommand = Command_
   DA_.Fill(DS_)

  Catch SqlExcp As SqlException
   With Err_
    .ErrDesc = SqlExcp.Message
    .ErrNumber = CStr(Err.Number) & "/" & CStr(SqlExcp.ErrorCode)
    .ErrRutine = ClassFullName_ & "Select_By_RowID"
   End With
  Catch ex As Exception
   With Err_
    .ErrDesc = Err.Description
    .ErrNumber = CStr(Err.Number)
    .ErrRutine = ClassFullName_ & "Select_By_RowID"
   End With
  Finally
   Command_.Dispose()
   DA_.Dispose()
   If Connection_.State = ConnectionState.Open Then Connection_.Close()
  End Try

  ' An empty DataTable has no columns, so callers must check Rows.Count before reading columns by
  ' name, as CanDelete does.
  If DS_.Tables.Count = 0 Then Return New DataTable
  Return DS_.Tables(0)

 End Function


#End Region

#Region " Custom "

 ''' <summary>
 ''' Lists conversions of the current company, adding the display names of both units and of the
 ''' from-unit's group. Where_ is appended verbatim after WHERE (1=1), so it must begin with AND and
 ''' name columns of the outer result, e.g. "AND (ConvertValue &gt; 1)".
 ''' </summary>
 Public Function Select_All(ByVal CM_MeasureGroup_ID_ As Long, ByVal Where_ As String) As DataTable

  Dim DS_ As New DataSet
  Dim DA_ As New SqlDataAdapter
  Dim Connection_ As New SqlConnection(CnString)
  Dim Command_ As New SqlCommand

  Try
   Dim SqlStr_ As String = ""

   SqlStr_ = ""
   SqlStr_ += "SELECT A.* " & vbCrLf
   SqlStr_ += ",MG.RowName AS CM_MeasureGroup_ID_N" & vbCrLf
   SqlStr_ += ",MU1.RowName AS CM_MeasureUnit_ID_From_N" & vbCrLf
   SqlStr_ += ",MU2.RowName AS CM_MeasureUnit_ID_To_N" & vbCrLf
   SqlStr_ += "FROM CM_MeasureConvert A " & vbCrLf
   SqlStr_ += "LEFT JOIN CM_MeasureUnit MU1 ON A.CM_MeasureUnit_ID_From = MU1.RowID" & vbCrLf
   SqlStr_ += "LEFT JOIN CM_MeasureUnit MU2 ON A.CM_MeasureUnit_ID_To = MU2.RowID" & vbCrLf
   ' The group is joined through MU1, so the group shown and filtered is the from-unit's group.
   SqlStr_ += "LEFT JOIN CM_MeasureGroup MG ON MU1.CM_MeasureGroup_ID = MG.RowID" & vbCrLf
   SqlStr_ += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
   ' A value of -1 means every group; the @CM_MeasureGroup_ID parameter is still added below but
   ' is not referenced in that case.
   If CM_MeasureGroup_ID_ <> -1 Then
    SqlStr_ += "AND (MU1.CM_MeasureGroup_ID = @CM_MeasureGroup_ID)" & vbCrLf
   End If
   SqlStr_ += vbCrLf

   Dim Str_ As String = ""
   ' The batch sets READ UNCOMMITTED, so this read can return rows that other transactions have
   ' not yet committed.
   Str_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
   Str_ += "SELECT * FROM " & vbCrLf
   ' Wrapping the query as derived table Q lets Where_ filter on the alias columns such as
   ' CM_MeasureUnit_ID_From_N.
   Str_ += "(" & SqlStr_ & ")Q" & vbCrLf
   Str_ += "WHERE (1=1) " & vbCrLf
   Str_ += Where_ & vbCrLf
   Str_ += vbCrLf

   Connection_.Open()

   With Command_
    .Connection = Connection_
    .CommandTimeout = 2000
    .CommandType = CommandType.Text
    .CommandText = Str_

    .Parameters.AddWithValue("@GN_Company_ID", CType(CurrentCompanyInfo_.RowID, Integer))
    .Parameters.AddWithValue("@CM_MeasureGroup_ID", CM_MeasureGroup_ID_)
   End With

   DA_.SelectCommand = Command_
   DA_.Fill(DS_)

  Catch SqlExcp As SqlException
   With Err_
    .ErrDesc = SqlExcp.Message
    .ErrNumber = CStr(Err.Number) & "/" & CStr(SqlExcp.ErrorCode)
    .ErrRutine = ClassFullName_ & "Select_All"
   End With
  Catch ex As Exception
   With Err_
    .ErrDesc = Err.Description
    .ErrNumber = CStr(Err.Number)
    .ErrRutine = ClassFullName_ & "Select_All"
   End With
  Finally
   Command_.Dispose()
   DA_.Dispose()
   If Connection_.State = ConnectionState.Open Then Connection_.Close()
  End Try

  If DS_.Tables.Count = 0 Then Return New DataTable
  Return DS_.Tables(0)
 End Function

 ''' <summary>
 ''' Counts other rows of the company with the same from and to units, skipping RowID_, and returns
 ''' True when the count is zero. Example: when editing row 7 with pair (3,5), and only row 7 holds
 ''' (3,5), the count is 0 and the result is True. The reverse pair (5,3) is not checked. On an
 ''' error Result_ stays False, so a failed query reads as not unique.
 ''' </summary>
 Function IsUnique_MeasureUnit_ID(ByVal CM_MeasureUnit_ID_From_ As Long, _
        ByVal CM_MeasureUnit_ID_To_ As Long, _
        ByVal RowID_ As Long) As Boolean

  Dim Result_ As Boolean = False
  Dim Connection_ As New SqlConnection(CnString)
  Dim Command_ As New SqlCommand

  Try
   Dim Count_ As Long
   Dim SqlStr_ As String = ""

   SqlStr_ = ""
   SqlStr_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
   SqlStr_ += "SELECT COUNT(*) " & vbCrLf
   SqlStr_ += "FROM CM_MeasureConvert A" & vbCrLf
   SqlStr_ += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
   SqlStr_ += "AND (A.CM_MeasureUnit_ID_From = @CM_MeasureUnit_ID_From)" & vbCrLf
   SqlStr_ += "AND (A.CM_MeasureUnit_ID_To = @CM_MeasureUnit_ID_To)" & vbCrLf
   SqlStr_ += "AND (A.RowID <> @RowID)" & vbCrLf
   SqlStr_ += vbCrLf

   Connection_.Open()

   With Command_
    .Connection = Connection_
    .CommandTimeout = 2000
    .CommandType = CommandType.Text
    .CommandText = SqlStr_

    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
    .Parameters.AddWithValue("@CM_MeasureUnit_ID_From", CM_MeasureUnit_ID_From_)
    .Parameters.AddWithValue("@CM_MeasureUnit_ID_To", CM_MeasureUnit_ID_To_)
    .Parameters.AddWithValue("@RowID", RowID_)
   End With

   Count_ = 0
   Count_ = CType(Validating.GetNumericValue(Command_.ExecuteScalar(), 0), Long)

   If Count_ = 0 Then
    Result_ = True
   Else
    Result_ = False
   End If

  Catch SqlExcp As SqlException
   With Err_
    .ErrDesc = SqlExcp.Message
    .ErrNumber = CStr(Err.Number) & "/" & CStr(SqlExcp.ErrorCode)
    .ErrRutine = ClassFullName_ & "IsUnique_MeasureUnit_ID"
   End With
  Catch ex As Exception
   With Err_
    .ErrDesc = Err.Description
    .ErrNumber = CStr(Err.Number)
    .ErrRutine = ClassFullName_ & "IsUnique_MeasureUnit_ID"
   End With
  Finally
   Command_ = Nothing
   If Connection_.State = ConnectionState.Open Then Connection_.Close()
  End Try

  Return Result_
 End Function

 ''' <summary>
 ''' Like IsUnique_MeasureUnit_ID but with no RowID exclusion; True when at least one row holds the
 ''' exact from and to pair. On an error the result stays False, so a failed query reads as no
 ''' match.
 ''' </summary>
 Function IsExist_(ByVal CM_MeasureUnit_ID_From_ As Long, _
        ByVal CM_MeasureUnit_ID_To_ As Long) As Boolean

  Dim Result_ As Boolean = False
  Dim Connection_ As New SqlConnection(CnString)
  Dim Command_ As New SqlCommand

  Try
   Dim Count_ As Long
   Dim SqlStr_ As String = ""

   SqlStr_ = ""
   SqlStr_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
   SqlStr_ += "SELECT COUNT(*) " & vbCrLf
   SqlStr_ += "FROM CM_MeasureConvert A" & vbCrLf
   SqlStr_ += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
   SqlStr_ += "AND (A.CM_MeasureUnit_ID_From = @CM_MeasureUnit_ID_From)" & vbCrLf
   SqlStr_ += "AND (A.CM_MeasureUnit_ID_To = @CM_MeasureUnit_ID_To)" & vbCrLf
   SqlStr_ += vbCrLf

   Connection_.Open()

   With Command_
    .Connection = Connection_
    .CommandTimeout = 2000
    .CommandType = CommandType.Text
    .CommandText = SqlStr_

    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
    .Parameters.AddWithValue("@CM_MeasureUnit_ID_From", CM_MeasureUnit_ID_From_)
    .Parameters.AddWithValue("@CM_MeasureUnit_ID_To", CM_MeasureUnit_ID_To_)
   End With

   Count_ = 0
   Count_ = CType(Validating.GetNumericValue(Command_.ExecuteScalar(), 0), Long)

   If Count_ > 0 Then
    Result_ = True
   Else
    Result_ = False
   End If

  Catch SqlExcp As SqlException
   With Err_
    .ErrDesc = SqlExcp.Message
    .ErrNumber = CStr(Err.Number) & "/" & CStr(SqlExcp.ErrorCode)
    .ErrRutine = ClassFullName_ & "IsExist_"
   End With
  Catch ex As Exception
   With Err_
    .ErrDesc = Err.Description
    .ErrNumber = CStr(Err.Number)
    .ErrRutine = ClassFullName_ & "IsExist_"
   End With
  Finally
   Command_ = Nothing
   If Connection_.State = ConnectionState.Open Then Connection_.Close()
  End Try

  Return Result_
 End Function

 ''' <summary>
 ''' Returns True when no good uses the row's unit pair in either order. If IsShowMsg_ is set, the
 ''' refusal message is also shown through Err_.MsgErr().
 ''' </summary>
 Function CanDelete(ByVal RowID_ As Long, ByVal IsShowMsg_ As Boolean) As Boolean

  Dim Result_ As Boolean = False
  ' Cleared first so only errors from this check remain in Err_; Select_By_RowID can still record
  ' its own failure afterwards.
  Err_.ClearErr()

  ' These stay -1 when RowID_ matches no row, and the CM_Good checks then run with -1 for both
  ' units.
  Dim CM_MeasureUnit_ID_From_ As Long = -1
  Dim CM_MeasureUnit_ID_To_ As Long = -1
  Dim DT_ As DataTable = Select_By_RowID(RowID_)
  If DT_.Rows.Count > 0 Then
   CM_MeasureUnit_ID_From_ = CType(Validating.GetNumericValue(DT_.Rows(0)(CM_MeasureUnit_ID_From), -1), Long)
   CM_MeasureUnit_ID_To_ = CType(Validating.GetNumericValue(DT_.Rows(0)(CM_MeasureUnit_ID_To), -1), Long)
  End If

  Dim CM_Good_ As New CM_Good
  If CM_Good_.IsExist_MeasureConvert(CM_MeasureUnit_ID_From_, CM_MeasureUnit_ID_To_) Then
   ' The message says the relation is used in the goods definitions and cannot be deleted.
   Err_.ErrDesc = "این رابطه در تعاریف کالاها استفاده شده است، امکان حذف رابطه وجود ندارد"
  ElseIf CM_Good_.IsExist_MeasureConvert(CM_MeasureUnit_ID_To_, CM_MeasureUnit_ID_From_) Then
   Err_.ErrDesc = "این رابطه در تعاریف کالاها استفاده شده است، امکان حذف رابطه وجود ندارد"
  Else
   Result_ = True
  End If

  If Not Result_ Then
   If IsShowMsg_ Then Err_.MsgErr()
   Return False
  End If

  Return Result_
 End Function

#Region " Get "

 ''' <summary>
 ''' Looks up the factor for the exact from-to direction only; the reverse pair is neither tried nor
 ''' inverted. When several rows match, ExecuteScalar returns the value from the first row.
 ''' </summary>
 Function Get_ConvertValue(ByVal CM_MeasureUnit_ID_From_ As Long, _
        ByVal CM_MeasureUnit_ID_To_ As Long) As Decimal

  Dim Result_ As Decimal = -1
  Dim Connection_ As New SqlConnection(CnString)
  Dim Command_ As New SqlCommand

  Try
   Dim SqlStr_ As String = ""

   SqlStr_ = ""
   SqlStr_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
   SqlStr_ += "SELECT A.ConvertValue" & vbCrLf
   SqlStr_ += "FROM CM_MeasureConvert A" & vbCrLf
   SqlStr_ += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
   SqlStr_ += "AND (A.CM_MeasureUnit_ID_From = @CM_MeasureUnit_ID_From)" & vbCrLf
   SqlStr_ += "AND (A.CM_MeasureUnit_ID_To = @CM_MeasureUnit_ID_To)" & vbCrLf
   SqlStr_ += vbCrLf

   Connection_.Open()

   With Command_
    .Connection = Connection_
    .CommandTimeout = 2000
    .CommandType = CommandType.Text
    .CommandText = SqlStr_

    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
    .Parameters.AddWithValue("@CM_MeasureUnit_ID_From", CM_MeasureUnit_ID_From_)
    .Parameters.AddWithValue("@CM_MeasureUnit_ID_To", CM_MeasureUnit_ID_To_)
   End With

   ' Result_ starts at -1 and stays -1 if the query throws; -1 is also the fallback passed to
   ' GetNumericValue for the scalar.
   Result_ = Validating.GetNumericValue(Command_.ExecuteScalar(), -1)

  Catch SqlExcp As SqlException
   With Err_
    .ErrDesc = SqlExcp.Message
    .ErrNumber = CStr(Err.Number) & "/" & CStr(SqlExcp.ErrorCode)
    .ErrRutine = ClassFullName_ & "Get_ConvertValue"
   End With
  Catch ex As Exception
   With Err_
    .ErrDesc = Err.Description
    .ErrNumber = CStr(Err.Number)
    .ErrRutine = ClassFullName_ & "Get_ConvertValue"
   End With
  Finally
   Command_ = Nothing
   If Connection_.State = ConnectionState.Open Then Connection_.Close()
  End Try

  Return Result_
 End Function

#End Region

#End Region

End Class
End Namespace
