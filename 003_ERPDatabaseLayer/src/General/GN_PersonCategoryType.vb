Option Explicit On
Imports ERP_Common
Imports WelmeviaLibrary
Imports System.Data
Imports System.Data.SqlClient


Namespace General
Public Class GN_PersonCategoryType
#Region "GN_PersonCategoryType_FIELDS"
    ''' <summary>
    ''' Prefix for Err_.ErrRutine; each method appends its own name, so ClassFullName_ + "Update_"
    ''' gives "ERP_DatabaseLayer.General.GN_PersonCategoryType.Update_".
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.General.GN_PersonCategoryType."
    '------------------------------------------------------------------
    Public Const TableName_ As String = "GN_PersonCategoryType"
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const GN_Fix_PersonType_ID As String = "GN_Fix_PersonType_ID"
    Public Const RowName As String = "RowName"
    Public Const IsActive As String = "IsActive"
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
#End Region
#Region "GN_PersonCategoryType_PROPERTIES"
    ''' <summary>
    ''' Write methods run on these caller-owned objects. This class never opens, commits or closes
    ''' them.
    ''' </summary>
    Private Transaction_ As SqlClient.SqlTransaction
    Private Connection_ As SqlClient.SqlConnection
    Public Property Transaction() As SqlClient.SqlTransaction
        Set(ByVal Value As SqlClient.SqlTransaction)
            Transaction_ = Value
        End Set
        Get
            Return (Transaction_)
        End Get

    End Property
    Public Property Connection() As SqlClient.SqlConnection
        Set(ByVal Value As SqlClient.SqlConnection)
            Connection_ = Value
        End Set
        Get
            Return (Connection_)
        End Get

    End Property
#End Region
#Region "GN_PersonCategoryType_CTOR"
    ''' <summary>
    ''' Use this constructor before Insert_, Update_ or Delete_ so their commands join the caller's
    ''' transaction. ADO.NET rejects a command whose transaction belongs to a different connection,
    ''' so _Transaction must come from _Connection.
    ''' </summary>
    Public Sub New(ByVal _Transaction As SqlClient.SqlTransaction, ByVal _Connection As SqlClient.SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub
    ''' <summary>
    ''' Leaves Connection and Transaction as Nothing. Set them through the properties before any
    ''' write; otherwise ExecuteNonQuery throws for the missing connection, and the catch turns that
    ''' into a False result. Read methods work either way.
    ''' </summary>
    Public Sub New()
    End Sub
#End Region
    ''' <summary>
    ''' Adds one row for the current company and user and stamps the insert date and time as
    ''' strings. Returns True once ExecuteNonQuery completes, and any caught failure leaves the
    ''' preset False. RowID, IsActive, RowUpdateVersion and the server timestamps are not in the
    ''' field list, so this statement writes no value for them.
    ''' </summary>
    Public Function Insert_(ByVal GN_Fix_PersonType_ID_ As Int64, ByVal RowName_ As String, ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean
        Insert_ = False
        Dim cmdTmp As New SqlCommand
        Try
            Dim FieldsArray() As Object
            Dim ValuesArray() As Object
            ' CInt narrows the company and user IDs to Integer. An ID beyond Int32 range throws
            ' here and ends in the general catch.
            Dim CurrentCompanyInfo_RowID As Integer = CInt(CurrentCompanyInfo_.RowID)
            Dim CurrentUserInfo_RowID As Integer = CInt(CurrentUserInfo_.RowID)
            Dim FDateInsert_ As String = FarsiDate.strFarsiDate
            Dim FTimeInsert_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()

            ' FieldsArray and ValuesArray pair up by position, so adding or reordering a column
            ' means changing both arrays together.
            FieldsArray = New Object() {GN_Company_ID, GN_Fix_PersonType_ID, RowName, RowDesc, UniqueIdentifierValue, InsertedBy, FDateInsert, FTimeInsert}
            ValuesArray = New Object() {CurrentCompanyInfo_RowID, GN_Fix_PersonType_ID_, RowName_, RowDesc_, UniqueIdentifierValue_, CurrentUserInfo_RowID, FDateInsert_, FTimeInsert_}
            cmdTmp = WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, FieldsArray, ValuesArray)
            With cmdTmp
                .Connection = Connection_
                .Transaction = Transaction_
                ' Timeout in seconds for this write.
                .CommandTimeout = 300
            End With
            cmdTmp.ExecuteNonQuery()
            Return True
        Catch myerror As SqlException
            Err_.ErrDesc = myerror.Message()
            Err_.ErrNumber = Err.Number & "/" & myerror.ErrorCode
            Err_.ErrRutine = ClassFullName_ + "Insert_"
        Catch myerror As Exception
            Err_.ErrDesc = Err.Description()
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ + "Insert_"
        Finally
            ' Dispose releases only the command object; the caller's connection and transaction
            ' stay open for further work.
            cmdTmp.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Rewrites the name, description and active flag of the row with RowID_ and records the
    ''' updating user, date and time. GN_Company_ID and GN_Fix_PersonType_ID are not in the field
    ''' list, so this method cannot move a row to another company or type. Returns True even when no
    ''' row matches, because the affected-row count is not checked.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Int64, ByVal RowName_ As String, ByVal RowDesc_ As String, ByVal IsActive_ As Boolean) As Boolean
        Update_ = False
        Dim cmdTmp As New SqlCommand
        Try
            Dim FieldsArray() As Object
            Dim ValuesArray() As Object
            Dim CurrentUserInfo_RowID As Integer = CInt(CurrentUserInfo_.RowID)
            Dim FDateUpdate_ As String = FarsiDate.strFarsiDate
            Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()
            ' The text after the marker is GETDATE() and (RowUpdateVersion + 1), SQL expression
            ' text rather than literal data. Whether it reaches SQL unquoted depends on how
            ' Build_Update_Command treats the marker. Both values travel in the same ValuesArray
            ' as the ordinary ones.
            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> " & "GETDATE() "
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> " & "(RowUpdateVersion + 1) "

            FieldsArray = New Object() {RowName, IsActive, RowDesc, UpdatedBy, FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}
            ValuesArray = New Object() {RowName_, IsActive_, RowDesc_, CurrentUserInfo_RowID, FDateUpdate_, FTimeUpdate_, UpdateServerDateTime_, RowUpdateVersion_}
            ' The WHERE text names @RowID, but the builder is not given RowID_. The parameter is
            ' therefore added below; without that line @RowID would stay unbound.
            cmdTmp = WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, FieldsArray, ValuesArray, "(" & RowID & " = @" & RowID & ")")
            With cmdTmp
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
                .Parameters.AddWithValue("@" & RowID, RowID_)
            End With
            cmdTmp.ExecuteNonQuery()
            Return True
        Catch myerror As SqlException
            Err_.ErrDesc = myerror.Message()
            Err_.ErrNumber = Err.Number & "/" & myerror.ErrorCode
            Err_.ErrRutine = ClassFullName_ + "Update_"
        Catch myerror As Exception
            Err_.ErrDesc = Err.Description()
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ + "Update_"
        Finally
            cmdTmp.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Removes the row whose RowID equals RowID_ within the caller's transaction. The company is
    ''' not part of the match. Returns True whether or not a row was found, and False only when an
    ''' exception is caught.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Int64) As Boolean
        Delete_ = False
        Dim cmdTmp As New SqlCommand
        Try
            Dim FieldsArray() As Object = {RowID}
            Dim ValuesArray() As Object = {RowID_}
            cmdTmp = WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, FieldsArray, ValuesArray)
            With cmdTmp
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With
            cmdTmp.ExecuteNonQuery()
            Return True
        Catch myerror As SqlException
            Err_.ErrDesc = myerror.Message()
            Err_.ErrNumber = Err.Number & "/" & myerror.ErrorCode
            Err_.ErrRutine = ClassFullName_ + "Delete_"
        Catch myerror As Exception
            Err_.ErrDesc = Err.Description()
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ + "Delete_"
        Finally
            cmdTmp.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Fetches the row with RowID_ on a private connection, so it runs outside any transaction held
    ''' in Transaction and does not filter by company.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable
        Dim ds As New DataSet
        Dim da As New SqlClient.SqlDataAdapter
        Dim cnTmp As New SqlConnection(CnString)
        Dim cmdTmp As New SqlCommand
        Try
            cnTmp.Open()
            cmdTmp = WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "(" & RowID & " = @" & RowID & ")")
            With cmdTmp
                .Connection = cnTmp
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@" & RowID, RowID_)
            End With
            da.SelectCommand = cmdTmp
            da.Fill(ds)
        Catch myerror As SqlClient.SqlException
            Err_.ErrDesc = myerror.Message()
            Err_.ErrNumber = Err.Number & "/" & myerror.ErrorCode
            Err_.ErrRutine = ClassFullName_ + "Select_By_RowID"
        Catch myerror As Exception
            Err_.ErrDesc = Err.Description()
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ + "Select_By_RowID"
        Finally
            cmdTmp.Dispose()
            da.Dispose()
            ' Close only if Open succeeded; an exception thrown from Open leaves the connection
            ' closed.
            If (cnTmp.State = ConnectionState.Open) Then
                cnTmp.Close()
            End If
        End Try
        ' Fill creates a table even when no rows match, so Count = 0 means the query never ran
        ' successfully and the error is in Err_. The caller then receives a DataTable with no
        ' columns.
        If (ds.Tables.Count = 0) Then Return New DataTable
        Return (ds.Tables(0))
    End Function
    ''' <summary>
    ''' Lists the categories of one person type for the current company. The person type name and
    ''' the inserting and updating user names are added as GN_Fix_PersonType_ID_N, InsertedBy_N and
    ''' UpdatedBy_N. The LEFT JOINs keep rows whose referenced type or user is absent, with NULL in
    ''' those name columns.
    ''' </summary>
    Public Function Select_All(ByVal GN_Fix_PersonType_ID_ As Int64, ByVal IsActive_ As Enums.IsActive, ByVal Where_ As String) As DataTable
        Dim ds As New DataSet
        Dim da As New SqlClient.SqlDataAdapter
        Dim cnTmp As New SqlConnection(CnString)
        Dim cmdTmp As New SqlCommand
        Try
            Dim IsActive_Str As String = ""
            ' An IsActive_ value outside these three cases leaves the filter empty, the same as
            ' All.
            Select Case IsActive_
                Case Enums.IsActive.All : IsActive_Str = ""
                Case Enums.IsActive.Active : IsActive_Str = "and (A.IsActive=1)"
                Case Enums.IsActive.NotActive : IsActive_Str = "and (A.IsActive=0)"
            End Select

            Dim strSQL_Main As String = ""
            strSQL_Main &= "SELECT A.*" & vbCrLf
            strSQL_Main &= ",FPT.RowName AS " & GN_Fix_PersonType_ID & "_N" & vbCrLf
            strSQL_Main &= ",U1.RowName AS " & InsertedBy & "_N" & vbCrLf
            strSQL_Main &= ",U2.RowName AS " & UpdatedBy & "_N" & vbCrLf
            strSQL_Main &= "FROM " & TableName_ & " A " & vbCrLf
            strSQL_Main &= "LEFT JOIN " & "GN_Fix_PersonType" & " FPT ON A." & GN_Fix_PersonType_ID & " = FPT." & RowID & "" & vbCrLf
            strSQL_Main &= "LEFT JOIN " & "SC_UserInfo" & " U1 ON A." & InsertedBy & " = U1." & RowID & "" & vbCrLf
            strSQL_Main &= "LEFT JOIN " & "SC_UserInfo" & " U2 ON A." & UpdatedBy & " = U2." & RowID & "" & vbCrLf
            strSQL_Main &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            strSQL_Main &= "AND (A.GN_Fix_PersonType_ID = @GN_Fix_PersonType_ID)" & vbCrLf
            strSQL_Main &= "" & IsActive_Str & "" & vbCrLf

            ' Wrapping the main query as derived table Q lets Where_ filter on the joined name
            ' columns as well as the table's own. Where_ is appended as-is after WHERE (1=1), not
            ' as a parameter, so it must be empty or start with AND/OR, e.g. "AND (InsertedBy_N =
            ' N'x')".
            Dim strSQL_Determinor As String = ""
            ' READ UNCOMMITTED lets the read proceed without waiting on locks held by open write
            ' transactions. The trade-off is that it can return rows those transactions later roll
            ' back.
            strSQL_Determinor &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            strSQL_Determinor &= "SELECT * FROM " & vbCrLf
            strSQL_Determinor &= "(" & strSQL_Main & ")Q" & vbCrLf
            strSQL_Determinor &= "WHERE (1=1) " & vbCrLf
            strSQL_Determinor &= "" & Where_ & "" & vbCrLf
            strSQL_Determinor &= "" & vbCrLf

            cnTmp.Open()
            With cmdTmp
                .Connection = cnTmp
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = strSQL_Determinor
                ' The company always comes from CurrentCompanyInfo_, so callers see only the
                ' current company's rows regardless of Where_'s AND terms.
                .Parameters.AddWithValue("@" & GN_Company_ID, CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@" & GN_Fix_PersonType_ID, GN_Fix_PersonType_ID_)
            End With
            da.SelectCommand = cmdTmp
            da.Fill(ds)
        Catch myerror As SqlClient.SqlException
            Err_.ErrDesc = myerror.Message()
            Err_.ErrNumber = Err.Number & "/" & myerror.ErrorCode
            Err_.ErrRutine = ClassFullName_ + "Select_All"
        Catch myerror As Exception
            Err_.ErrDesc = Err.Description()
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ + "Select_All"
        Finally
            cmdTmp.Dispose()
            da.Dispose()
            If (cnTmp.State = ConnectionState.Open) Then
                cnTmp.Close()
            End If
        End Try
        If (ds.Tables.Count = 0) Then Return New DataTable
        Return (ds.Tables(0))
    End Function
    ''' <summary>
    ''' Returns True when no other row of the same company and person type has RowName_ in its
    ''' given, Farsi or Arabic form. RowID_ excludes the row being edited. For example, if you edit
    ''' row 5 named "X" and only row 5 holds "X", the count is 0 and the result is True; if another
    ''' row also holds "X", the count is 1 and the result is False. For a new row, pass a RowID that
    ''' no row has. A caught error also returns False.
    ''' </summary>
    Public Function IsUnique_RowName(ByVal GN_Fix_PersonType_ID_ As Int64, ByVal RowName_ As String, ByVal RowID_ As Int64) As Boolean
        IsUnique_RowName = False
        Dim cnTmp As New SqlConnection(CnString)
        Dim cmdTmp As New SqlCommand
        Try
            Dim strSQL_Determinor As String = ""
            strSQL_Determinor &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            strSQL_Determinor &= "SELECT COUNT(*) " & vbCrLf
            strSQL_Determinor &= "FROM " & TableName_ & " A" & vbCrLf
            strSQL_Determinor &= "WHERE (A." & GN_Company_ID & " = @" & GN_Company_ID & ")" & vbCrLf
            strSQL_Determinor &= "AND (A." & GN_Fix_PersonType_ID & " = @" & GN_Fix_PersonType_ID & ")" & vbCrLf
            ' The three OR branches compare against the raw name and the strings returned by
            ' GetFarsi and GetArabic, so a match in any of the three counts.
            strSQL_Determinor &= "AND ((A." & RowName & " = N'' + @" & RowName & " + '')" & vbCrLf
            strSQL_Determinor &= "OR (A." & RowName & " = N'' + @" & RowName & "_Farsi" & " + '')" & vbCrLf
            strSQL_Determinor &= "OR (A." & RowName & " = N'' + @" & RowName & "_Arabic" & " + ''))" & vbCrLf
            strSQL_Determinor &= "AND (A." & RowID & " <> @" & RowID & ")" & vbCrLf
            strSQL_Determinor &= "" & vbCrLf

            cnTmp.Open()
            With cmdTmp
                .Connection = cnTmp
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = strSQL_Determinor
                .Parameters.AddWithValue("@" & GN_Company_ID, CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@" & RowName, RowName_)
                .Parameters.AddWithValue("@" & RowName & "_Farsi", WelmeviaValidation.Validating.GetFarsi(RowName_))
                .Parameters.AddWithValue("@" & RowName & "_Arabic", WelmeviaValidation.Validating.GetArabic(RowName_))
                .Parameters.AddWithValue("@" & RowID, RowID_)
                .Parameters.AddWithValue("@" & GN_Fix_PersonType_ID, GN_Fix_PersonType_ID_)
            End With
            Dim Count_ As Long = 0
            ' ExecuteScalar returns the COUNT(*) value, and GetNumericValue is given 0 as its
            ' fallback.
            Count_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(cmdTmp.ExecuteScalar, 0))
            If (Count_ = 0) Then
                Return True
            End If
            Return False
        Catch myerror As SqlClient.SqlException
            Err_.ErrDesc = myerror.Message()
            Err_.ErrNumber = Err.Number & "/" & myerror.ErrorCode
            Err_.ErrRutine = ClassFullName_ + "IsUnique_RowName"
        Catch myerror As Exception
            Err_.ErrDesc = Err.Description()
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ + "IsUnique_RowName"
        Finally
            ' The command is dropped rather than disposed. The connection is closed only if it was
            ' opened.
            cmdTmp = Nothing
            If (cnTmp.State = ConnectionState.Open) Then
                cnTmp.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Returns the RowName of row RowID_. ExecuteScalar yields Nothing when no row matches, and
    ''' GetStringValue receives "" as its fallback for that case. The preset "" covers caught
    ''' errors.
    ''' </summary>
    Public Function Get_RowName(ByVal RowID_ As Int64) As String
        Get_RowName = ""
        Dim cnTmp As New SqlConnection(CnString)
        Dim cmdTmp As New SqlCommand
        Try
            Dim strSQL_Determinor As String = ""
            strSQL_Determinor &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            strSQL_Determinor &= "SELECT " & RowName & " " & vbCrLf
            strSQL_Determinor &= "FROM " & TableName_ & " A" & vbCrLf
            strSQL_Determinor &= "WHERE (A." & RowID & " = @" & RowID & ")" & vbCrLf
            strSQL_Determinor &= "" & vbCrLf

            cnTmp.Open()
            With cmdTmp
                .Connection = cnTmp
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = strSQL_Determinor
                .Parameters.AddWithValue("@" & RowID, RowID_)

            End With
            Return (WelmeviaValidation.Validating.GetStringValue(cmdTmp.ExecuteScalar, ""))
        Catch myerror As SqlClient.SqlException
            Err_.ErrDesc = myerror.Message()
            Err_.ErrNumber = Err.Number & "/" & myerror.ErrorCode
            Err_.ErrRutine = ClassFullName_ + "Get_RowName"
        Catch myerror As Exception
            Err_.ErrDesc = Err.Description()
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ + "Get_RowName"
        Finally
            cmdTmp = Nothing
            If (cnTmp.State = ConnectionState.Open) Then
                cnTmp.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Returns the person type ID of row RowID_. -1 serves both as the preset for caught errors and
    ''' as the fallback passed to GetNumericValue for a missing row. Convert.ToInt32 throws on a
    ''' value beyond Int32 range, and that case also ends as -1.
    ''' </summary>
    Public Function Get_GN_Fix_PersonType_ID(ByVal RowID_ As Int64) As Integer
        Get_GN_Fix_PersonType_ID = -1
        Dim cnTmp As New SqlConnection(CnString)
        Dim cmdTmp As New SqlCommand
        Try
            Dim strSQL_Determinor As String = ""
            strSQL_Determinor &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            strSQL_Determinor &= "SELECT " & GN_Fix_PersonType_ID & " " & vbCrLf
            strSQL_Determinor &= "FROM " & TableName_ & " A" & vbCrLf
            strSQL_Determinor &= "WHERE (A." & RowID & " = @" & RowID & ")" & vbCrLf
            strSQL_Determinor &= "" & vbCrLf

            cnTmp.Open()
            With cmdTmp
                .Connection = cnTmp
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = strSQL_Determinor
                .Parameters.AddWithValue("@" & RowID, RowID_)

            End With
            Return (Convert.ToInt32(WelmeviaValidation.Validating.GetNumericValue(cmdTmp.ExecuteScalar, -1)))
        Catch myerror As SqlClient.SqlException
            Err_.ErrDesc = myerror.Message()
            Err_.ErrNumber = Err.Number & "/" & myerror.ErrorCode
            Err_.ErrRutine = ClassFullName_ + "Get_GN_Fix_PersonType_ID"
        Catch myerror As Exception
            Err_.ErrDesc = Err.Description()
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ + "Get_GN_Fix_PersonType_ID"
        Finally
            cmdTmp = Nothing
            If (cnTmp.State = ConnectionState.Open) Then
                cnTmp.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Looks up the person type name for row RowID_ through the same LEFT JOIN that Select_All
    ''' uses. A row whose type is missing yields NULL and an absent row yields no result; "" is the
    ''' fallback handed to GetStringValue in both cases.
    ''' </summary>
    Public Function Get_GN_Fix_PersonType_ID_N(ByVal RowID_ As Int64) As String
        Get_GN_Fix_PersonType_ID_N = ""
        Dim cnTmp As New SqlConnection(CnString)
        Dim cmdTmp As New SqlCommand
        Try
            Dim strSQL_Determinor As String = ""
            strSQL_Determinor &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            strSQL_Determinor &= "SELECT FPT." & RowName & " " & vbCrLf
            strSQL_Determinor &= "FROM " & TableName_ & " A" & vbCrLf
            strSQL_Determinor &= "LEFT JOIN " & "GN_Fix_PersonType" & " FPT ON A." & GN_Fix_PersonType_ID & " = FPT." & RowID & "" & vbCrLf
            strSQL_Determinor &= "WHERE (A." & RowID & " = @" & RowID & ")" & vbCrLf
            strSQL_Determinor &= "" & vbCrLf

            cnTmp.Open()
            With cmdTmp
                .Connection = cnTmp
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = strSQL_Determinor
                .Parameters.AddWithValue("@" & RowID, RowID_)

            End With
            Return (WelmeviaValidation.Validating.GetStringValue(cmdTmp.ExecuteScalar, ""))
        Catch myerror As SqlClient.SqlException
            Err_.ErrDesc = myerror.Message()
            Err_.ErrNumber = Err.Number & "/" & myerror.ErrorCode
            Err_.ErrRutine = ClassFullName_ + "Get_RowName"
        Catch myerror As Exception
            Err_.ErrDesc = Err.Description()
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ + "Get_RowName"
        Finally
            cmdTmp = Nothing
            If (cnTmp.State = ConnectionState.Open) Then
                cnTmp.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Applies the same company, person type, IsActive and Where_ filtering as Select_All, but
    ''' without the person type join. It adds constant columns: GN_PersonCategory_ID = -1, plus
    ''' empty GN_PersonCategory_ID_C and GN_PersonCategory_ID_N, so every returned row carries these
    ''' three columns with the same values.
    ''' </summary>
    Public Function Select_For_GN_PFPT_PC(ByVal GN_Fix_PersonType_ID_ As Int64, ByVal IsActive_ As Enums.IsActive, ByVal Where_ As String) As DataTable
        Dim ds As New DataSet
        Dim da As New SqlClient.SqlDataAdapter
        Dim cnTmp As New SqlConnection(CnString)
        Dim cmdTmp As New SqlCommand
        Try
            Dim IsActive_Str As String = ""
            Select Case IsActive_
                Case Enums.IsActive.All : IsActive_Str = ""
                Case Enums.IsActive.Active : IsActive_Str = "and (A.IsActive=1)"
                Case Enums.IsActive.NotActive : IsActive_Str = "and (A.IsActive=0)"
            End Select

            Dim strSQL_Main As String = ""
            strSQL_Main &= "SELECT A.*" & vbCrLf
            ' The column names are literal text, not constants of this class, so they do not
            ' change if the class's column constants are renamed.
            strSQL_Main &= ",-1 AS " & "GN_PersonCategory_ID" & "" & vbCrLf
            strSQL_Main &= ",'' AS " & "GN_PersonCategory_ID" & "_C" & vbCrLf
            strSQL_Main &= ",'' AS " & "GN_PersonCategory_ID" & "_N" & vbCrLf
            strSQL_Main &= ",U1.RowName AS " & InsertedBy & "_N" & vbCrLf
            strSQL_Main &= ",U2.RowName AS " & UpdatedBy & "_N" & vbCrLf
            strSQL_Main &= "FROM " & TableName_ & " A " & vbCrLf
            strSQL_Main &= "LEFT JOIN " & "SC_UserInfo" & " U1 ON A." & InsertedBy & " = U1." & RowID & "" & vbCrLf
            strSQL_Main &= "LEFT JOIN " & "SC_UserInfo" & " U2 ON A." & UpdatedBy & " = U2." & RowID & "" & vbCrLf
            strSQL_Main &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            strSQL_Main &= "AND (A.GN_Fix_PersonType_ID = @GN_Fix_PersonType_ID)" & vbCrLf
            strSQL_Main &= "" & IsActive_Str & "" & vbCrLf

            Dim strSQL_Determinor As String = ""
            strSQL_Determinor &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            strSQL_Determinor &= "SELECT * FROM " & vbCrLf
            ' Because the constant columns are part of Q, Where_ may filter on them too, although
            ' they hold the same value in every row.
            strSQL_Determinor &= "(" & strSQL_Main & ")Q" & vbCrLf
            strSQL_Determinor &= "WHERE (1=1) " & vbCrLf
            strSQL_Determinor &= "" & Where_ & "" & vbCrLf
            strSQL_Determinor &= "" & vbCrLf

            cnTmp.Open()
            With cmdTmp
                .Connection = cnTmp
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = strSQL_Determinor
                .Parameters.AddWithValue("@" & GN_Company_ID, CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@" & GN_Fix_PersonType_ID, GN_Fix_PersonType_ID_)
            End With
            da.SelectCommand = cmdTmp
            da.Fill(ds)
        Catch myerror As SqlClient.SqlException
            Err_.ErrDesc = myerror.Message()
            Err_.ErrNumber = Err.Number & "/" & myerror.ErrorCode
            Err_.ErrRutine = ClassFullName_ + "Select_For_GN_PFPT_PC"
        Catch myerror As Exception
            Err_.ErrDesc = Err.Description()
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ + "Select_For_GN_PFPT_PC"
        Finally
            cmdTmp.Dispose()
            da.Dispose()
            If (cnTmp.State = ConnectionState.Open) Then
                cnTmp.Close()
            End If
        End Try
        ' As in the other select methods, no table means the fill failed and the details are in
        ' Err_.
        If (ds.Tables.Count = 0) Then Return New DataTable
        Return (ds.Tables(0))
    End Function

End Class
End Namespace
