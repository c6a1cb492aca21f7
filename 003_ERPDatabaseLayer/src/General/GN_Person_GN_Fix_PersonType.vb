' Data access for the GN_Person_GN_Fix_PersonType table, which links a person to a fixed person
' type within the current company; each link carries its own code, description and active flag.
' Insert_, Update_ and Delete_ build commands through the SQL_Builder helpers and run on the
' Connection and Transaction the caller set, so several writes can share one transaction. The read
' and IsUnique_ methods instead open and close their own connection from PublicVariables.CnString.
' Company and user IDs come from the global CurrentCompanyInfo_ and CurrentUserInfo_, not from
' parameters. Errors raised inside each method's Try are caught and recorded in
' PublicVariables.Err_, and the method returns False, an empty value, an empty table or -1.
' Insert_ and Update_ do not call the IsUnique_ checks, so callers run those first.
Imports System.Data.SqlClient
Imports ERP_Common
Imports ERP_Common.Common.Common
Imports WelmeviaLibrary.Common.Common
Imports WelmeviaLibrary.WelmeviaSQL.SQL_Builder
Imports WelmeviaLibrary.WelmeviaValidation.Validating

Namespace General

    Public Class GN_Person_GN_Fix_PersonType

        ''' <summary>
        ''' Prefix for ErrRutine in every Catch block, so a recorded error names this class and the
        ''' failing method, for example the class path followed by Update_.
        ''' </summary>
        Private Const ClassFullName_ As String = "ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType."
        ''' <summary>
        ''' Table name handed to the SQL_Builder helpers; the hand-written queries in the read
        ''' methods spell the table name out themselves, so a rename has to touch both.
        ''' </summary>
        Public Const TableName_ As String = "GN_Person_GN_Fix_PersonType"

        ''' <summary>
        ''' Column names of the table. Insert_, Update_ and Delete_ put these into the column arrays
        ''' given to the builders, so each must equal the real column name; the text queries in the
        ''' read methods do not use them.
        ''' </summary>
        Public Const RowID As String = "RowID"
        Public Const GN_Company_ID As String = "GN_Company_ID"
        Public Const GN_Person_ID As String = "GN_Person_ID"
        Public Const GN_Fix_PersonType_ID As String = "GN_Fix_PersonType_ID"
        Public Const RowCode As String = "RowCode"
        Public Const RowCodeSort As String = "RowCodeSort"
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

        ''' <summary>
        ''' Transaction every write command is enlisted in. ADO.NET rejects a command whose
        ''' transaction belongs to another connection, so this must be a transaction of Connection;
        ''' the read methods ignore it.
        ''' </summary>
        Public Property Transaction() As SqlClient.SqlTransaction
            Set(ByVal value As SqlClient.SqlTransaction)
                Transaction_ = value
            End Set
            Get
                Return Transaction_
            End Get
        End Property

        ''' <summary>
        ''' Open connection the write methods run on. This class never opens or closes it; the
        ''' caller owns its lifetime.
        ''' </summary>
        Public Property Connection() As SqlClient.SqlConnection
            Set(ByVal value As SqlClient.SqlConnection)
                Connection_ = value
            End Set
            Get
                Return Connection_
            End Get
        End Property

        Private Transaction_ As SqlTransaction
        Private Connection_ As SqlConnection

        ''' <summary>
        ''' Binds the instance to a caller-owned connection and transaction, so a chain of Insert_,
        ''' Update_ and Delete_ calls commits or rolls back together.
        ''' </summary>
        Public Sub New(ByVal _Transaction As SqlClient.SqlTransaction, ByVal _Connection As SqlClient.SqlConnection)
            Transaction_ = _Transaction
            Connection_ = _Connection
        End Sub

        ''' <summary>
        ''' Leaves Connection and Transaction as Nothing. That is enough for the read and IsUnique_
        ''' methods, which open their own connections, but a write made before Connection is set
        ''' fails inside its Try and returns False.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one person-to-type link for the current company. Returns True once ExecuteNonQuery
        ''' finishes without an exception, and False otherwise, with the cause in
        ''' PublicVariables.Err_. The caller supplies the person, type, code, description and unique
        ''' identifier; company, inserting user, date and time are filled in here.
        ''' </summary>
        Public Function Insert_(ByVal GN_Person_ID_ As Int64, ByVal GN_Fix_PersonType_ID_ As Int32, _
                                ByVal RowCode_ As String, _
                                ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean
            Dim Result_ As Boolean = False
            Dim MyCommand As New SqlClient.SqlCommand
            Try
                Dim RowCodeSort_ As String = ""
                ' RowCodeSort is derived from RowCode_ (with 10 passed to GetRowCodeSort) on both
                ' insert and update, so these writes keep the sort column in step with the code.
                RowCodeSort_ = GetRowCodeSort(RowCode_, 10)
                ' Company and inserting user come from the global session objects, so the row
                ' lands in whichever company is current when Insert_ runs.
                Dim GN_Company_ID_ As Int32 = CurrentCompanyInfo_.RowID
                Dim InsertedBy_ As Int32 = CurrentUserInfo_.RowID
                ' The date is stored as the string from WelmeviaLibrary.FarsiDate.strFarsiDate and
                ' the time as MyFormatTime's string, not as SQL datetime values.
                Dim FDateInsert_ As String = WelmeviaLibrary.FarsiDate.strFarsiDate
                Dim FTimeInsert_ As String = MyFormatTime()

                ' The two arrays are meant to line up index by index: GN_Company_ID with
                ' GN_Company_ID_, GN_Person_ID with GN_Person_ID_, and so on. Adding or removing
                ' an entry in one array without the other shifts every later value to the wrong
                ' column. IsActive, RowUpdateVersion, the server datetime columns and the update
                ' stamps get no value from this insert.
                Dim MyColumn_() As Object = {GN_Company_ID, GN_Person_ID, GN_Fix_PersonType_ID, RowCode, RowCodeSort, _
                                             RowDesc, UniqueIdentifierValue, _
                                             InsertedBy, FDateInsert, FTimeInsert}
                Dim MyColumnValue_() As Object = {GN_Company_ID_, GN_Person_ID_, GN_Fix_PersonType_ID_, RowCode_, RowCodeSort_, _
                                                  RowDesc_, UniqueIdentifierValue_, _
                                                  InsertedBy_, FDateInsert_, FTimeInsert_}
                ' The builder returns a new command that replaces the one created above; the
                ' Finally block disposes whichever command MyCommand holds at that point.
                MyCommand = Build_Insert_Command(TableName_, MyColumn_, MyColumnValue_)
                With MyCommand
                    .Connection = Connection_
                    .Transaction = Transaction_
                    ' Writes allow 300 seconds, against 2000 for most reads.
                    .CommandTimeout = 300
                End With

                ' Runs on the caller's connection and transaction. Nothing is committed here, so
                ' the row becomes permanent only when the caller commits Transaction_. The
                ' affected row count is not checked.
                MyCommand.ExecuteNonQuery()

                Result_ = True
            Catch ex As SqlException
                ' Error details go to PublicVariables.Err_ rather than out as an exception, so
                ' callers learn the cause only by reading it after a False result, before another
                ' failing call writes over it.
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number.ToString & "/" & ex.ErrorCode.ToString
                Err_.ErrRutine = ClassFullName_ & "Insert_"
            Catch Ex As Exception
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number.ToString
                Err_.ErrRutine = ClassFullName_ & "Insert_"
            Finally
                MyCommand.Dispose()
            End Try

            Return Result_
        End Function

        ''' <summary>
        ''' Rewrites the editable fields of the row with RowID_. GN_Company_ID, GN_Person_ID and
        ''' GN_Fix_PersonType_ID are not in the column list, so a link cannot be moved to another
        ''' person or type through this method. True means the statement ran without an exception,
        ''' even when no row matched RowID_.
        ''' </summary>
        Public Function Update_(ByVal RowID_ As Int64, _
                                ByVal RowCode_ As String, _
                                ByVal RowDesc_ As String, ByVal IsActive_ As Boolean) As Boolean
            Dim Result_ As Boolean = False
            Dim MyCommand As New SqlClient.SqlCommand
            Try
                Dim RowCodeSort_ As String = ""
                RowCodeSort_ = GetRowCodeSort(RowCode_, 10)
                ' UpdatedBy and the update date and time are stamped from the current user and
                ' clock, in the same way that Insert_ stamps the insert fields.
                Dim UpdatedBy_ As Int32 = CurrentUserInfo_.RowID
                Dim FDateUpdate_ As String = WelmeviaLibrary.FarsiDate.strFarsiDate
                Dim FTimeUpdate_ As String = MyFormatTime()
                ' These two values start with the <<Sql_Keyword>> marker and hold SQL expressions
                ' rather than data; Build_Update_Command decides how the marker is read. The
                ' expressions themselves are evaluated by the server: a row at RowUpdateVersion 4
                ' is saved as 5, and UpdateServerDateTime takes the server's clock.
                Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
                Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

                Dim MyColumn_() As Object = {RowCode, RowCodeSort, IsActive, _
                                             RowDesc, UpdatedBy, FDateUpdate, FTimeUpdate, _
                                             UpdateServerDateTime, RowUpdateVersion}
                Dim MyColumnValue_() As Object = {RowCode_, RowCodeSort_, IsActive_, _
                                                  RowDesc_, UpdatedBy_, FDateUpdate_, FTimeUpdate_, _
                                                  UpdateServerDateTime_, RowUpdateVersion_}

                ' The filter text names @RowID, which is added below after the builder returns;
                ' the parameter name must match this text exactly.
                MyCommand = Build_Update_Command(TableName_, MyColumn_, MyColumnValue_, "(RowID = @RowID)")
                With MyCommand
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300

                    ' AddWithValue infers the SQL type from the value, so an Int64 RowID_ is sent
                    ' as bigint.
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                MyCommand.ExecuteNonQuery()
                Result_ = True
            Catch ex As SqlException
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number.ToString & "/" & ex.ErrorCode.ToString
                Err_.ErrRutine = ClassFullName_ & "Update_"
            Catch Ex As Exception
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number.ToString
                Err_.ErrRutine = ClassFullName_ & "Update_"
            Finally
                MyCommand.Dispose()
            End Try

            Return Result_
        End Function

        ''' <summary>
        ''' Deletes by RowID alone: the value goes to Build_Delete_Command as a one-column match,
        ''' and no company condition is added here, unlike in the reads. Like the other writes, it
        ''' runs on Connection_ and Transaction_ and returns True whenever no exception was raised.
        ''' </summary>
        Public Function Delete_(ByVal RowID_ As Int64) As Boolean
            Dim Result_ As Boolean = False
            Dim MyCommand As New SqlClient.SqlCommand
            Try
                Dim MyColumn_() As Object = {RowID}
                Dim MyColumnValue_() As Object = {RowID_}

                MyCommand = Build_Delete_Command(TableName_, MyColumn_, MyColumnValue_)
                With MyCommand
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300
                End With

                MyCommand.ExecuteNonQuery()

                Result_ = True
            Catch ex As SqlException
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number.ToString & "/" & ex.ErrorCode.ToString
                Err_.ErrRutine = ClassFullName_ & "Delete_"
            Catch Ex As Exception
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number.ToString
                Err_.ErrRutine = ClassFullName_ & "Delete_"
            Finally
                MyCommand.Dispose()
            End Try

            Return Result_
        End Function

        ''' <summary>
        ''' Returns every column of the one row with RowID_. The read uses a fresh connection from
        ''' PublicVariables.CnString rather than Connection_, so it takes no part in Transaction_.
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable
            Dim DT_ As New DataSet
            Dim DataAdapter_ As New SqlClient.SqlDataAdapter
            Dim DBConnection_ As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim MyCommand As New SqlClient.SqlCommand
            Try
                DBConnection_.Open()
                ' Build_SelectAll_Command takes the filter as text; the @RowID in it is bound
                ' below.
                MyCommand = Build_SelectAll_Command(TableName_, "RowID = @RowID")
                With MyCommand
                    .Connection = DBConnection_
                    .CommandTimeout = 2000
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                DataAdapter_.SelectCommand = MyCommand
                ' The connection is already open, so Fill leaves it open afterwards, and the
                ' Finally block closes it.
                DataAdapter_.Fill(DT_)
            Catch ex As SqlException
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number.ToString & "/" & ex.ErrorCode.ToString
                Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
            Catch Ex As Exception
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number.ToString
                Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
            Finally
                MyCommand.Dispose()
                DataAdapter_.Dispose()
                ' Close runs only when Open succeeded, so a failed Open does not trigger a second
                ' error in Finally.
                If DBConnection_.State = ConnectionState.Open Then
                    DBConnection_.Close()
                End If
            End Try

            ' If the DataSet has no table, Fill never completed (an error was caught), so an empty
            ' DataTable is returned instead of Nothing. When Fill succeeds but no row matches,
            ' Tables(0) exists with zero rows, so callers check Rows.Count in both cases.
            If DT_.Tables.Count = 0 Then
                Return New DataTable
            End If
            Return DT_.Tables(0)
        End Function

        ''' <summary>
        ''' Lists the current company's links for one person type, along with the person's code and
        ''' name and the names of the inserting and updating users. The list is filtered by active
        ''' state and by a SQL fragment the caller supplies.
        ''' </summary>
        Public Function Select_All(ByVal GN_Fix_PersonType_ID_ As ERP_Common.Enums.GN_Fix_PersonType, _
                                   ByVal IsActive_ As Enums.IsActive, ByVal Where_ As String) As DataTable
            Dim DT_ As New DataSet
            Dim DataAdapter_ As New SqlClient.SqlDataAdapter
            Dim DBConnection_ As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim MyCommand As New SqlClient.SqlCommand
            Try
                Dim WhereIsActive_ As String = ""
                ' Turns the IsActive enum into an extra condition after the fixed WHERE: All adds
                ' nothing, Yes keeps IsActive=1 and No keeps IsActive=0. Because there is no Case
                ' Else, any other enum value also adds nothing and behaves like All.
                Select Case IsActive_
                    Case Enums.IsActive.All
                        WhereIsActive_ = ""
                    Case Enums.IsActive.Yes
                        WhereIsActive_ = "and (A.IsActive=1)"
                    Case Enums.IsActive.No
                        WhereIsActive_ = "and (A.IsActive=0)"
                End Select
                Dim SqlSelect_ As String
                SqlSelect_ = ""
                SqlSelect_ &= "SELECT A.*" & vbNewLine
                ' GN_Person_ID_C holds the person's P.RowCode and GN_Person_ID_N holds P.RowName;
                ' InsertedBy_N and UpdatedBy_N hold the matching SC_UserInfo.RowName values.
                SqlSelect_ &= ",P.RowCode AS GN_Person_ID_C" & vbNewLine
                SqlSelect_ &= ",P.RowName AS GN_Person_ID_N" & vbNewLine
                SqlSelect_ &= ",U1.RowName AS InsertedBy_N" & vbNewLine
                SqlSelect_ &= ",U2.RowName AS UpdatedBy_N" & vbNewLine
                SqlSelect_ &= "FROM GN_Person_GN_Fix_PersonType A " & vbNewLine
                ' The INNER JOIN drops any link whose GN_Person_ID has no GN_Person row. The user
                ' joins are LEFT joins, so a row with no updater, or with an unknown user ID,
                ' still appears, with Null names.
                SqlSelect_ &= "INNER JOIN GN_Person P ON A.GN_Person_ID = P.RowID" & vbNewLine
                SqlSelect_ &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbNewLine
                SqlSelect_ &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbNewLine
                SqlSelect_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
                SqlSelect_ &= "AND (A.GN_Fix_PersonType_ID = @GN_Fix_PersonType_ID) " & vbNewLine
                SqlSelect_ &= WhereIsActive_ & vbNewLine
                SqlSelect_ &= vbNewLine

                Dim SqlText_ As String = ""
                SqlText_ = ""
                ' READ UNCOMMITTED lets the query see rows that other transactions have written
                ' but not committed, and it does not wait on their locks.
                SqlText_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
                SqlText_ &= "SELECT * FROM " & vbNewLine
                ' The inner query is wrapped as derived table Q, so Where_ can filter on the
                ' computed columns such as GN_Person_ID_C and InsertedBy_N as well as on the
                ' table's own columns. WHERE (1=1) lets Where_ be empty or begin with AND. Where_
                ' is inserted as SQL text, not bound as a parameter. For example, Where_ = "AND
                ' (GN_Person_ID_C = N'100')" keeps only the person with code 100.
                SqlText_ &= "(" & SqlSelect_ & ")Q" & vbNewLine
                SqlText_ &= "WHERE (1=1) " & vbNewLine
                SqlText_ &= Where_ & vbNewLine
                SqlText_ &= vbNewLine

                DBConnection_.Open()
                With MyCommand
                    .Connection = DBConnection_
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SqlText_
                    ' Only the company and the person type are bound as parameters; any literals
                    ' in Where_ are part of the SQL text itself.
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@GN_Fix_PersonType_ID", GN_Fix_PersonType_ID_)
                End With
                DataAdapter_.SelectCommand = MyCommand
                DataAdapter_.Fill(DT_)
            Catch ex As SqlException
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number.ToString & "/" & ex.ErrorCode.ToString
                Err_.ErrRutine = ClassFullName_ & "Select_All"
            Catch Ex As Exception
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number.ToString
                Err_.ErrRutine = ClassFullName_ & "Select_All"
            Finally
                MyCommand.Dispose()
                DataAdapter_.Dispose()
                If DBConnection_.State = ConnectionState.Open Then
                    DBConnection_.Close()
                End If
            End Try

            If DT_.Tables.Count = 0 Then
                Return New DataTable
            End If
            Return DT_.Tables(0)
        End Function

        ''' <summary>
        ''' True when no other row in the current company already links GN_Person_ID_ to the same
        ''' type. RowID_ is left out of the count: when editing, pass the edited row's RowID so it
        ''' does not count itself, and for a new row pass a RowID that no row has. Example: when
        ''' editing row 7, the only row for person 12 with this type, the count is 0 and the result
        ''' is True.
        ''' </summary>
        Public Function IsUnique_GN_Person_ID(ByVal GN_Person_ID_ As Int64, ByVal GN_Fix_PersonType_ID_ As ERP_Common.Enums.GN_Fix_PersonType, ByVal RowID_ As Int64) As Boolean
            ' Only the success path changes Result_, so a failed check reports "not unique" and
            ' stops a save rather than letting it through.
            Dim Result_ As Boolean = False
            Dim DBConnection_ As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim MyCommand As New SqlClient.SqlCommand
            Try
                Dim SqlText_ As String = ""
                SqlText_ = ""
                SqlText_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
                SqlText_ &= "SELECT COUNT(*) " & vbNewLine
                SqlText_ &= "FROM GN_Person_GN_Fix_PersonType A" & vbNewLine
                SqlText_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
                SqlText_ &= "AND (A.GN_Person_ID = @GN_Person_ID)" & vbNewLine
                SqlText_ &= "AND (A.GN_Fix_PersonType_ID = @GN_Fix_PersonType_ID)" & vbNewLine
                SqlText_ &= "AND (A.RowID <> @RowID)" & vbNewLine
                SqlText_ &= vbNewLine

                DBConnection_.Open()
                With MyCommand
                    .Connection = DBConnection_
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SqlText_
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@GN_Person_ID", GN_Person_ID_)
                    .Parameters.AddWithValue("@GN_Fix_PersonType_ID", GN_Fix_PersonType_ID_)
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                Dim Count_ As Int64 = 0
                ' ExecuteScalar returns the COUNT(*) value; GetNumericValue, given 0 as its second
                ' argument, turns it into a number before the CType to Int64.
                Count_ = CType(GetNumericValue(MyCommand.ExecuteScalar, 0), Int64)
                If Count_ = 0 Then
                    Result_ = True
                Else
                    Result_ = False
                End If

            Catch ex As SqlException
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number.ToString & "/" & ex.ErrorCode.ToString
                Err_.ErrRutine = ClassFullName_ & "IsUnique_GN_Person_ID"
            Catch Ex As Exception
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number.ToString
                Err_.ErrRutine = ClassFullName_ & "IsUnique_GN_Person_ID"
            Finally
                MyCommand = Nothing
                If DBConnection_.State = ConnectionState.Open Then
                    DBConnection_.Close()
                End If
            End Try

            Return Result_
        End Function

        ''' <summary>
        ''' True when no other row with the same company and person type has RowCode_ in any of
        ''' three forms: as given, as returned by GetFarsi, or as returned by GetArabic. A match on
        ''' any of the three counts as taken. RowID_ excludes the row being edited, as in
        ''' IsUnique_GN_Person_ID, and a failed check also returns False.
        ''' </summary>
        Public Function IsUnique_RowCode(ByVal RowCode_ As String, ByVal GN_Fix_PersonType_ID_ As ERP_Common.Enums.GN_Fix_PersonType, ByVal RowID_ As Int64) As Boolean
            Dim Result_ As Boolean = False
            Dim DBConnection_ As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim MyCommand As New SqlClient.SqlCommand
            Try
                Dim SqlText_ As String = ""
                SqlText_ = ""
                SqlText_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
                SqlText_ &= "SELECT COUNT(*) " & vbNewLine
                SqlText_ &= "FROM GN_Person_GN_Fix_PersonType A" & vbNewLine
                SqlText_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
                SqlText_ &= "AND (A.GN_Fix_PersonType_ID = @GN_Fix_PersonType_ID)" & vbNewLine
                SqlText_ &= "AND ((A.RowCode = N'' + @RowCode + '')" & vbNewLine
                SqlText_ &= "OR (A.RowCode = N'' + @RowCode_Farsi + '')" & vbNewLine
                SqlText_ &= "OR (A.RowCode = N'' + @RowCode_Arabic + ''))" & vbNewLine
                SqlText_ &= "AND (A.RowID <> @RowID)" & vbNewLine
                SqlText_ &= vbNewLine

                ' No CommandTimeout is set here, so this check uses the SqlCommand default of 30
                ' seconds rather than the 2000 seconds of the other reads.
                DBConnection_.Open()
                With MyCommand
                    .Connection = DBConnection_
                    .CommandType = CommandType.Text
                    .CommandText = SqlText_
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@GN_Fix_PersonType_ID", GN_Fix_PersonType_ID_)
                    .Parameters.AddWithValue("@RowCode", RowCode_)
                    .Parameters.AddWithValue("@RowCode_Farsi", GetFarsi(RowCode_))
                    .Parameters.AddWithValue("@RowCode_Arabic", GetArabic(RowCode_))
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                Dim Count_ As Int64 = 0
                Count_ = CType(GetNumericValue(MyCommand.ExecuteScalar, 0), Int64)
                If Count_ = 0 Then
                    Result_ = True
                Else
                    Result_ = False
                End If

            Catch ex As SqlException
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number.ToString & "/" & ex.ErrorCode.ToString
                Err_.ErrRutine = ClassFullName_ & "IsUnique_RowCode"
            Catch Ex As Exception
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number.ToString
                Err_.ErrRutine = ClassFullName_ & "IsUnique_RowCode"
            Finally
                MyCommand = Nothing
                If DBConnection_.State = ConnectionState.Open Then
                    DBConnection_.Close()
                End If
            End Try

            Return Result_
        End Function

        ''' <summary>
        ''' Returns the RowCode of the row with RowID_, with no company filter. Result_ starts with
        ''' the same value that is passed as GetStringValue's fallback, so a missing row and a
        ''' caught error can look alike; only Err_ tells them apart.
        ''' </summary>
        Public Function Get_RowCode(ByVal RowID_ As Int64) As String
            Dim Result_ As String = ""
            Dim DBConnection_ As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim MyCommand As New SqlClient.SqlCommand
            Try
                Dim SqlText_ As String = ""
                SqlText_ = ""
                SqlText_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
                SqlText_ &= "SELECT A.RowCode " & vbNewLine
                SqlText_ &= "FROM GN_Person_GN_Fix_PersonType A" & vbNewLine
                SqlText_ &= "WHERE (A.RowID = @RowID)" & vbNewLine
                SqlText_ &= vbNewLine

                DBConnection_.Open()
                With MyCommand
                    .Connection = DBConnection_
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SqlText_
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                Result_ = (GetStringValue(MyCommand.ExecuteScalar, ""))

            Catch ex As SqlException
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number.ToString & "/" & ex.ErrorCode.ToString
                Err_.ErrRutine = ClassFullName_ & "Get_RowCode"
            Catch Ex As Exception
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number.ToString
                Err_.ErrRutine = ClassFullName_ & "Get_RowCode"
            Finally
                MyCommand = Nothing
                If DBConnection_.State = ConnectionState.Open Then
                    DBConnection_.Close()
                End If
            End Try

            Return Result_
        End Function

        ''' <summary>
        ''' Returns the GN_Person.RowName of the person that row RowID_ links to. Because of the
        ''' INNER JOIN, a link whose person row no longer exists yields no row and is handled like a
        ''' missing link.
        ''' </summary>
        Public Function Get_GN_Person_ID_N(ByVal RowID_ As Int64) As String
            Dim Result_ As String = ""
            Dim DBConnection_ As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim MyCommand As New SqlClient.SqlCommand
            Try
                Dim SqlText_ As String = ""
                SqlText_ = ""
                SqlText_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
                SqlText_ &= "SELECT P.RowName " & vbNewLine
                SqlText_ &= "FROM GN_Person_GN_Fix_PersonType A" & vbNewLine
                SqlText_ &= "INNER JOIN GN_Person P ON A.GN_Person_ID = P.RowID " & vbNewLine
                SqlText_ &= "WHERE (A.RowID = @RowID)" & vbNewLine
                SqlText_ &= vbNewLine

                DBConnection_.Open()
                With MyCommand
                    .Connection = DBConnection_
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SqlText_
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                Result_ = (GetStringValue(MyCommand.ExecuteScalar, ""))

            Catch ex As SqlException
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number.ToString & "/" & ex.ErrorCode.ToString
                Err_.ErrRutine = ClassFullName_ & "Get_GN_Person_ID_N"
            Catch Ex As Exception
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number.ToString
                Err_.ErrRutine = ClassFullName_ & "Get_GN_Person_ID_N"
            Finally
                MyCommand = Nothing
                If DBConnection_.State = ConnectionState.Open Then
                    DBConnection_.Close()
                End If
            End Try

            Return Result_
        End Function

        ''' <summary>
        ''' Returns the GN_Person_ID stored on row RowID_, or -1 when it cannot. The scalar goes
        ''' through GetStringValue and then CLng. If the result cannot be read as a number (for
        ''' example, when no row matched), CLng throws, the general Catch records the error in Err_,
        ''' and the -1 set at the start is returned.
        ''' </summary>
        Public Function Get_GN_Person_ID(ByVal RowID_ As Int64) As Int64
            Dim Result_ As Int64 = -1
            Dim DBConnection_ As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim MyCommand As New SqlClient.SqlCommand
            Try
                Dim SqlText_ As String = ""
                SqlText_ = ""
                SqlText_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
                SqlText_ &= "SELECT A.GN_Person_ID " & vbNewLine
                SqlText_ &= "FROM GN_Person_GN_Fix_PersonType A" & vbNewLine
                SqlText_ &= "WHERE (A.RowID = @RowID)" & vbNewLine
                SqlText_ &= vbNewLine

                DBConnection_.Open()
                With MyCommand
                    .Connection = DBConnection_
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SqlText_
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                Result_ = CLng(GetStringValue(MyCommand.ExecuteScalar, ""))

            Catch ex As SqlException
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number.ToString & "/" & ex.ErrorCode.ToString
                Err_.ErrRutine = ClassFullName_ & "Get_GN_Person_ID"
            Catch Ex As Exception
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number.ToString
                Err_.ErrRutine = ClassFullName_ & "Get_GN_Person_ID"
            Finally
                MyCommand = Nothing
                If DBConnection_.State = ConnectionState.Open Then
                    DBConnection_.Close()
                End If
            End Try

            Return Result_
        End Function

    End Class

End Namespace
