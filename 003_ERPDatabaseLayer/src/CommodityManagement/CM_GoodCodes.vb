' Reads and writes the CM_GoodCodes table, which links a good to a coding system, with a barcode
' and description for each pairing. Insert_, Update_ and Delete_ run on the connection and
' transaction held by the instance, so the caller controls commit and rollback. Each query method
' opens its own connection from PublicVariables.CnString, runs outside that transaction, and
' closes the connection in Finally. Every method records failures in the shared
' PublicVariables.Err_ object instead of throwing, so callers must check that object as well as
' the return value.
Imports Microsoft.VisualBasic
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary.WelmeviaValidation
Imports System.Data.SqlClient
Imports ERP_Common

Namespace CommodityManagement
Public Class CM_GoodCodes
    ''' <summary>
    ''' Prefix written into ErrRutine, so a logged error reads as this class's full name followed by
    ''' the method name, for example "...CM_GoodCodes.Insert_".
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.CommodityManagement.CM_GoodCodes."
    Public Const TableName_ As String = "CM_GoodCodes"
    ''' <summary>
    ''' Column-name constants are used when building the generated commands and can be used by
    ''' callers to read columns from the returned DataTables.
    ''' </summary>
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const CM_Good_ID As String = "CM_Good_ID"
    Public Const CM_CodingSystems_ID As String = "CM_CodingSystems_ID"
    Public Const Barcode As String = "Barcode"
    Public Const RowDesc As String = "RowDesc"
    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"

    ''' <summary>
    ''' Backing field for the caller's transaction; it is attached unchanged to every write command.
    ''' </summary>
    Dim Transaction_ As SqlTransaction
    Public Property Transaction() As SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal value As SqlTransaction)
            Transaction_ = value
        End Set
    End Property

    Dim Connection_ As SqlConnection
    Public Property Connection() As SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal value As SqlConnection)
            Connection_ = value
        End Set
    End Property

    ''' <summary>
    ''' Use this constructor when writes must join an existing transaction; the connection passed in
    ''' must already be open for ExecuteNonQuery to succeed.
    ''' </summary>
    Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub
    ''' <summary>
    ''' Leaves Connection and Transaction as Nothing, so both properties must be assigned before any
    ''' write method is called; the query methods do not need them.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Returns True only when ExecuteNonQuery completes; after any exception Res is still False and
    ''' the details are in PublicVariables.Err_.
    ''' </summary>
    Public Function Insert_(ByVal Barcode_ As String, ByVal CM_Good_ID_ As Long, ByVal CM_CodingSystems_ID_ As Long,
                            ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean

        Dim Res As Boolean = False
        Dim Command As New SqlClient.SqlCommand
        Try
            Dim _Columns() As Object
            Dim _Values() As Object

            ' The company is always taken from the current session rather than from a parameter,
            ' so rows are written for whichever company is active.
            Dim _GN_Company_ID As Integer = PublicVariables.CurrentCompanyInfo_.RowID

            ' The column and value arrays are built in the same order, so each value sits at the
            ' same index as its column name; RowID is not supplied here.
            _Columns = New Object() {GN_Company_ID, Barcode, CM_Good_ID, CM_CodingSystems_ID, RowDesc, UniqueIdentifierValue}
            _Values = New Object() {_GN_Company_ID, Barcode_, CM_Good_ID_, CM_CodingSystems_ID_, RowDesc_, UniqueIdentifierValue_}

            ' The builder's command replaces the empty one created above, and only the replacement
            ' gets the connection, the transaction and the Finally disposal.
            Command = Build_Insert_Command(TableName_, _Columns, _Values)
            With Command
                .Connection = Connection_
                .Transaction = Transaction_
                ' Write commands wait up to 300 seconds, while the query methods below allow 2000.
                .CommandTimeout = 300
            End With

            Command.ExecuteNonQuery()
            Return True

        Catch ex As SqlException

            Dim Err_ As AppErrors = PublicVariables.Err_
            With Err_
                .ErrDesc = ex.Message
                ' ErrNumber combines the VB Err.Number and the SqlException error code as
                ' "number/code", so both values survive in a single string field.
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Insert_"
            End With

        Catch ex As Exception

            ' Errors that are not SqlException store only the VB Err description and number.
            Dim Err_ As AppErrors = PublicVariables.Err_
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Insert_"
            End With

        Finally
            Command.Dispose()
        End Try

        Return Res
    End Function
    ''' <summary>
    ''' Only Barcode and RowDesc can change; the good and the coding system identify the row and are
    ''' never rewritten.
    ''' </summary>
    Public Function Update_(ByVal CM_Good_ID_ As Long, ByVal CM_CodingSystems_ID_ As Long, ByVal Barcode_ As String, ByVal RowDesc_ As String) As Boolean

        Dim Res As Boolean = False
        Dim Command As New SqlClient.SqlCommand
        Try
            Dim _Columns() As Object
            Dim _Values() As Object

            _Columns = New Object() {Barcode, RowDesc}
            _Values = New Object() {Barcode_, RowDesc_}

            ' The WHERE clause uses named parameters, which are added to the command after it is
            ' built, so the builder adds only the SET values.
            Command = Build_Update_Command(TableName_, _Columns, _Values, "(CM_Good_ID = @CM_Good_ID and CM_CodingSystems_ID = @CM_CodingSystems_ID)")

            With Command
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
                ' The filter uses the good and the coding system only, not the company; the row
                ' count from ExecuteNonQuery is ignored, so the method returns True even when no
                ' row matched.
                .Parameters.AddWithValue("@CM_Good_ID", CM_Good_ID_)
                .Parameters.AddWithValue("@CM_CodingSystems_ID", CM_CodingSystems_ID_)
            End With

            Command.ExecuteNonQuery()

            Return True

        Catch ex As SqlException

            Dim Err_ As AppErrors = PublicVariables.Err_
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Update_"
            End With

        Catch ex As Exception

            Dim Err_ As AppErrors = PublicVariables.Err_
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Update_"
            End With

        Finally
            Command.Dispose()
        End Try

        Return Res
    End Function
    ''' <summary>
    ''' Returns True after the command runs, whether or not any row was removed.
    ''' </summary>
    Public Function Delete_(ByVal CM_Good_ID_ As Long) As Boolean

        Dim Res As Boolean = False
        Dim Command As New SqlClient.SqlCommand
        Try
            Dim _Columns() As Object
            Dim _Values() As Object

            ' Only the good id is passed as criteria, so the coding system plays no part in which
            ' rows Delete_ targets.
            _Columns = New Object() {CM_Good_ID}
            _Values = New Object() {CM_Good_ID_}

            Command = Build_Delete_Command(TableName_, _Columns, _Values)
            With Command
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With

            Command.ExecuteNonQuery()

            Return True

        Catch ex As SqlException

            Dim Err_ As AppErrors = PublicVariables.Err_
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Delete_"
            End With

        Catch ex As Exception

            Dim Err_ As AppErrors = PublicVariables.Err_
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Delete_"
            End With

        Finally
            Command.Dispose()
        End Try

        Return Res
    End Function
    ''' <summary>
    ''' Returns the matching row as a one-row table, or an empty table when nothing matches or an
    ''' error occurred.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
        Dim DS As New DataSet
        Dim DA As New SqlDataAdapter
        ' Each query gets a private connection, so it neither needs nor uses the instance's
        ' Connection and Transaction.
        Dim cn As New SqlConnection(PublicVariables.CnString)
        Dim Command As New SqlClient.SqlCommand

        Try
            cn.Open()

            Command = Build_SelectAll_Command(TableName_, "RowID = @RowID")

            With Command
                .Connection = cn
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            DA.SelectCommand = Command
            DA.Fill(DS)

        Catch ex As SqlException

            Dim Err_ As AppErrors = PublicVariables.Err_
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With

        Catch ex As Exception

            Dim Err_ As AppErrors = PublicVariables.Err_
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With

        Finally
            Command.Dispose()
            DA.Dispose()
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try

        ' If Fill never ran because of an exception, the DataSet has no tables, and a new empty
        ' DataTable is returned instead of Nothing.
        Return If(DS.Tables.Count > 0, DS.Tables(0), New DataTable)
    End Function
    ''' <summary>
    ''' Where_ is added as raw SQL text after "WHERE (1=1)", so it must be empty or begin with a
    ''' connector such as AND, and it can only refer to the column names the inner query exposes.
    ''' </summary>
    Public Function Select_All(ByVal CM_Good_ID_ As Long, ByVal Where_ As String) As DataTable
        Dim DS As New DataSet
        Dim DA As New SqlDataAdapter
        Dim cn As New SqlConnection(PublicVariables.CnString)
        Dim Command As New SqlClient.SqlCommand

        Try
            Dim SqlStr As String = ""
            ' The coding system is the driving table, so the result has one row per active coding
            ' system of the company, whether or not the good has a code in it.
            SqlStr += "SELECT A.RowID AS CM_CodingSystems_ID" & vbCrLf
            SqlStr += ",A.RowName AS CM_CodingSystems_ID_N" & vbCrLf

            SqlStr += ",GC.RowID" & vbCrLf
            SqlStr += ",GC.Barcode" & vbCrLf
            SqlStr += ",GC.RowDesc" & vbCrLf

            SqlStr += "FROM CM_CodingSystems A" & vbCrLf
            ' The good filter sits in the join condition, not in WHERE, so systems without a code
            ' stay in the result. For example, with three active systems and a code in one of
            ' them, three rows come back and two have null RowID, Barcode and RowDesc.
            SqlStr += "LEFT JOIN CM_GoodCodes GC ON A.RowID = GC.CM_CodingSystems_ID AND GC.CM_Good_ID = @CM_Good_ID" & vbCrLf
            SqlStr += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf

            SqlStr += "AND (A.IsActive=1)" & vbCrLf

            SqlStr += vbCrLf

            Dim Where_Str As String = ""
            ' READ UNCOMMITTED lets the read skip waiting on locks held by other transactions, and
            ' it can return rows those transactions have not yet committed.
            Where_Str += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Where_Str += "SELECT * FROM " & vbCrLf
            ' Wrapping the inner query as derived table Q lets the caller's filter use the aliases
            ' CM_CodingSystems_ID, CM_CodingSystems_ID_N, RowID, Barcode and RowDesc directly.
            Where_Str += "(" & SqlStr & ")Q" & vbCrLf
            Where_Str += "WHERE (1=1) " & vbCrLf
            Where_Str += Where_ & vbCrLf
            Where_Str += vbCrLf

            cn.Open()

            With Command
                .Connection = cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Where_Str
                ' The company comes from the session, so callers cannot list coding systems for
                ' another company.
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@CM_Good_ID", CM_Good_ID_)
            End With

            DA.SelectCommand = Command
            DA.Fill(DS)

        Catch ex As SqlException

            Dim Err_ As AppErrors = PublicVariables.Err_
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_All"
            End With

        Catch ex As Exception

            Dim Err_ As AppErrors = PublicVariables.Err_
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_All"
            End With

        Finally
            Command.Dispose()
            DA.Dispose()
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try

        Return If(DS.Tables.Count > 0, DS.Tables(0), New DataTable)
    End Function
    ''' <summary>
    ''' Returns True when no other good in the current company already uses this barcode; on error
    ''' Res stays False, so a failure reads as "not unique".
    ''' </summary>
    Public Function IsUnique_Barcode(ByVal Barcode_ As String, ByVal CM_Good_ID_ As Long) As Boolean

        Dim Res As Boolean = False
        Dim cn As New SqlConnection(PublicVariables.CnString)
        Dim Command As New SqlClient.SqlCommand

        Try

            Dim SqlStr As String = ""

            SqlStr += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SqlStr += "SELECT COUNT(*) " & vbCrLf
            SqlStr += "FROM CM_GoodCodes A" & vbCrLf
            SqlStr += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            ' The stored barcode is compared with three spellings: the raw input and the variants
            ' returned by Validating.GetFarsi and Validating.GetArabic, so the same code typed
            ' with different keyboard characters still counts as a match.
            SqlStr += "AND ((A.Barcode = N'' + @Barcode + '')" & vbCrLf
            SqlStr += "OR (A.Barcode = N'' + @Barcode_Farsi + '')" & vbCrLf
            SqlStr += "OR (A.Barcode = N'' + @Barcode_Arabic + ''))" & vbCrLf
            ' Rows of the good being edited are excluded, so its own existing codes never make its
            ' barcode look taken; pass an id no good uses (such as 0 for a new good) to check
            ' against every row.
            SqlStr += "AND (A.CM_Good_ID <> @CM_Good_ID)" & vbCrLf

            SqlStr += vbCrLf

            cn.Open()

            With Command
                .Connection = cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SqlStr
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@Barcode", Barcode_)
                .Parameters.AddWithValue("@Barcode_Farsi", Validating.GetFarsi(Barcode_))
                .Parameters.AddWithValue("@Barcode_Arabic", Validating.GetArabic(Barcode_))
                .Parameters.AddWithValue("@CM_Good_ID", CM_Good_ID_)
            End With

            Dim RowCount_ As Long = 0
            RowCount_ = Validating.GetNumericValue(Command.ExecuteScalar(), 0)
            ' A count of zero means the barcode is free; any positive count, including one from a
            ' single other good, makes it not unique.
            If RowCount_ = 0 Then
                Res = True
            Else
                Res = False
            End If

        Catch ex As SqlException

            Dim Err_ As AppErrors = PublicVariables.Err_
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "IsUnique_Barcode"
            End With

        Catch ex As Exception

            Dim Err_ As AppErrors = PublicVariables.Err_
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "IsUnique_Barcode"
            End With

        Finally
            Command = Nothing
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try

        Return Res
    End Function
    ''' <summary>
    ''' Checks whether the good already has a code in the given coding system for the current
    ''' company.
    ''' </summary>
    Public Function IsExist_(ByVal CM_Good_ID_ As Long, ByVal CM_CodingSystems_ID_ As Long) As Boolean
        Dim Res As Boolean = False
        Dim cn As New SqlConnection(PublicVariables.CnString)
        Dim Command As New SqlClient.SqlCommand

        Try

            Dim SqlStr As String = ""

            SqlStr += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SqlStr += "SELECT COUNT(*) " & vbCrLf
            SqlStr += "FROM CM_GoodCodes A" & vbCrLf
            SqlStr += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SqlStr += "AND (A.CM_Good_ID = @CM_Good_ID)" & vbCrLf
            SqlStr += "AND (A.CM_CodingSystems_ID = @CM_CodingSystems_ID)" & vbCrLf

            SqlStr += vbCrLf

            cn.Open()

            With Command
                .Connection = cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SqlStr
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@CM_Good_ID", CM_Good_ID_)
                .Parameters.AddWithValue("@CM_CodingSystems_ID", CM_CodingSystems_ID_)
            End With

            Dim RowCount_ As Long = 0
            RowCount_ = Validating.GetNumericValue(Command.ExecuteScalar(), 0)
            ' Any count above zero gives True; an error leaves Res False, so a failed check looks
            ' the same as "does not exist".
            If RowCount_ > 0 Then
                Res = True
            Else
                Res = False
            End If

        Catch ex As SqlException

            Dim Err_ As AppErrors = PublicVariables.Err_
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "IsExist_"
            End With

        Catch ex As Exception

            Dim Err_ As AppErrors = PublicVariables.Err_
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "IsExist_"
            End With

        Finally
            Command = Nothing
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try

        Return Res
    End Function
    ''' <summary>
    ''' Finds goods whose barcode contains the given text. The three-state and IsActive arguments
    ''' each add an optional filter on the good, and Where_ is applied afterwards to the RowID,
    ''' Barcode and RowName columns of the wrapped result.
    ''' </summary>
    Public Function SearchBarcode(ByVal Barcode_ As String, ByVal CanPurchase_ As Enums.BolThreeState, ByVal CanSale_ As Enums.BolThreeState, ByVal IsActive_ As Enums.IsActive, ByVal Where_ As String) As DataTable
        Dim DS As New DataSet
        Dim DA As New SqlDataAdapter
        Dim cn As New SqlConnection(PublicVariables.CnString)
        Dim Command As New SqlClient.SqlCommand

        Try

            ' All adds no condition. For an IsActive value that matches no Case, the string also
            ' stays empty, so no activity filter is applied.
            Dim _WhereIsActiveSqlStr As String = ""
            Select Case IsActive_
                Case Enums.IsActive.All
                    _WhereIsActiveSqlStr = ""
                Case Enums.IsActive.Active
                    _WhereIsActiveSqlStr = "and (G.IsActive=1)"
                Case Enums.IsActive.DeActive
                    _WhereIsActiveSqlStr = "and (G.IsActive=0)"
            End Select

            Dim SqlStr As String = ""

            SqlStr += "SELECT" & vbCrLf
            SqlStr += "G.RowID " & vbCrLf
            SqlStr += ",A.Barcode" & vbCrLf
            SqlStr += ",G.RowName" & vbCrLf

            SqlStr += "FROM CM_GoodCodes A" & vbCrLf
            SqlStr += "INNER JOIN CM_Good G ON A.CM_Good_ID = G.RowID" & vbCrLf
            SqlStr += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf

            ' YES requires the flag to be 1 and NO requires 0; any other BolThreeState value adds
            ' no condition, so both kinds of goods are returned.
            If CanPurchase_ = Enums.BolThreeState.YES Then
                SqlStr += "AND (G.CanPurchase = 1)" & vbCrLf
            ElseIf CanPurchase_ = Enums.BolThreeState.NO Then
                SqlStr += "AND (G.CanPurchase = 0)" & vbCrLf
            End If

            If CanSale_ = Enums.BolThreeState.YES Then
                SqlStr += "AND (G.CanSale = 1)" & vbCrLf
            ElseIf CanSale_ = Enums.BolThreeState.NO Then
                SqlStr += "AND (G.CanSale = 0)" & vbCrLf
            End If

            ' This is a substring match, so "12" finds "A123" and "9120"; an empty Barcode_
            ' matches every non-null barcode. Any % or _ in the input acts as a LIKE wildcard.
            SqlStr += "AND (A.Barcode LIKE N'%' + @Barcode + '%')" & vbCrLf

            SqlStr += _WhereIsActiveSqlStr & vbCrLf

            SqlStr += "" & vbCrLf & vbCrLf

            ' The activity condition built above is attached after the barcode filter, inside the
            ' inner query, before this outer wrapper adds Where_.
            Dim Where_Str As String = ""
            Where_Str += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Where_Str += "SELECT * FROM " & vbCrLf
            Where_Str += "(" & SqlStr & ")Q" & vbCrLf
            Where_Str += "WHERE (1=1) " & vbCrLf
            ' The caller's Where_ text is added verbatim, so it must start with AND or OR, or be
            ' empty.
            Where_Str += Where_ & vbCrLf
            Where_Str += vbCrLf

            cn.Open()

            With Command
                .Connection = cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Where_Str
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@Barcode", Barcode_)
            End With

            DA.SelectCommand = Command
            DA.Fill(DS)

        Catch ex As SqlException

            Dim Err_ As AppErrors = PublicVariables.Err_
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "SearchBarcode"
            End With

        Catch ex As Exception

            Dim Err_ As AppErrors = PublicVariables.Err_
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "SearchBarcode"
            End With

        Finally
            Command.Dispose()
            DA.Dispose()
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try

        Return If(DS.Tables.Count > 0, DS.Tables(0), New DataTable)
    End Function
    ''' <summary>
    ''' Returns the good's barcode in its company's default coding system, or an empty string when
    ''' there is none or the query fails.
    ''' </summary>
    Public Function Get_Barcode(ByVal CM_Good_ID_ As Long) As String
        Dim Res As String = ""
        Dim cn As New SqlConnection(PublicVariables.CnString)
        Dim Command As New SqlClient.SqlCommand

        Try

            Dim SqlStr As String = ""

            SqlStr += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SqlStr += "SELECT A.Barcode" & vbCrLf
            SqlStr += "FROM CM_GoodCodes A" & vbCrLf
            SqlStr += "WHERE (A.CM_Good_ID = @CM_Good_ID)" & vbCrLf
            ' The subquery selects the default coding system of the row's own company, so there is
            ' no separate company parameter. It must return at most one row; if it returns more,
            ' SQL Server raises an error, which goes to Err_ and leaves Res as "".
            SqlStr += "AND (A.CM_CodingSystems_ID = (SELECT CS.RowID FROM CM_CodingSystems CS WHERE (CS.IsDefault = 1) AND (CS.GN_Company_ID = A.GN_Company_ID)))" & vbCrLf

            SqlStr += vbCrLf

            cn.Open()

            With Command
                .Connection = cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SqlStr
                .Parameters.AddWithValue("@CM_Good_ID", CM_Good_ID_)
            End With

            ' ExecuteScalar returns the first column of the first row, or Nothing when the good
            ' has no code in the default system; GetStringValue is given "" as the fallback for
            ' that case.
            Res = Validating.GetStringValue(Command.ExecuteScalar(), "")

        Catch ex As SqlException

            Dim Err_ As AppErrors = PublicVariables.Err_
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_Barcode"
            End With

        Catch ex As Exception

            Dim Err_ As AppErrors = PublicVariables.Err_
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Get_Barcode"
            End With

        Finally
            Command = Nothing
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try

        ' Callers cannot tell "no barcode" from "query failed" through the return value alone;
        ' PublicVariables.Err_ shows which of the two happened.
        Return Res
    End Function
End Class
End Namespace
