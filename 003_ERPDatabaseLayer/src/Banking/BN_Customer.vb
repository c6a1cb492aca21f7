' Data-access class for the BN_Customer table, which ties a GN_Person row to the current company.
' Insert_, Update_ and Delete_ build commands through SQL_Builder and run them on the Connection
' and Transaction the caller supplies, so they commit or roll back with the caller's work. The
' read methods instead open their own short-lived connection from CnString. Every method traps
' SqlException and other exceptions, stores the message, number and routine name in the shared
' Err_ record, and returns a fallback (False, -1, an empty string or an empty table) instead of
' throwing, so callers must check Err_ after such a result.
#Region "Imports"
Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_Common.PublicVariables

Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaBase
Imports WelmeviaLibrary.FarsiDate
Imports WelmeviaLibrary.Common
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary.WelmeviaValidation

Imports System.Data.SqlClient
Imports System.Runtime.CompilerServices
#End Region


Namespace Banking

    Public Class BN_Customer

        'Const------------------------------------------------------
#Region "Constants"

        ''' <summary>
        ''' Prefix for Err_.ErrRutine; each catch block appends the method name, so a failure in
        ''' Insert_ records "ERP_DatabaseLayer.Banking.BN_Customer.Insert_".
        ''' </summary>
        Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Banking.BN_Customer."

        ''' <summary>
        ''' Table name passed to SQL_Builder by the insert, update, delete and select-by-key
        ''' methods; the hand-written queries further down spell BN_Customer out in their SQL text,
        ''' so renaming the table means changing both places.
        ''' </summary>
        Public Const TableName_ As String = "BN_Customer"

        ''' <summary>
        ''' Column names of BN_Customer, used as the field lists handed to SQL_Builder; each string
        ''' must match the database column exactly.
        ''' </summary>
        Public Const RowID As String = "RowID"
        Public Const GN_Company_ID As String = "GN_Company_ID"
        Public Const GN_Person_ID As String = "GN_Person_ID"
        Public Const IsActive As String = "IsActive"
        Public Const RowDesc As String = "RowDesc"

        ''' <summary>
        ''' Audit columns: Insert_ fills InsertedBy, FDateInsert and FTimeInsert, while Update_
        ''' fills UpdatedBy, FDateUpdate, FTimeUpdate, UpdateServerDateTime and RowUpdateVersion.
        ''' </summary>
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

        'Private Varivale-------------------------------------------
#Region "Private Varivale"
#End Region

        'Property---------------------------------------------------
#Region "Properties"
        ''' <summary>
        ''' Transaction that every write command is enlisted in. It must belong to Connection,
        ''' because ADO.NET rejects a command whose Transaction is on a different connection; the
        ''' read methods ignore it.
        ''' </summary>
        Private Transaction_ As SqlTransaction

        Public Property Transaction() As SqlTransaction
            Get
                Return Transaction_
            End Get
            Set(ByVal value As SqlTransaction)
                Transaction_ = value
            End Set
        End Property

        'Connection
        Private Connection_ As SqlConnection
        ''' <summary>
        ''' Open connection used by Insert_, Update_ and Delete_. This class only stores the
        ''' reference and never opens or closes it, so the caller owns its lifetime.
        ''' </summary>
        Public Property Connection() As SqlConnection
            Get
                Return Connection_
            End Get
            Set(ByVal value As SqlConnection)
                Connection_ = value
            End Set
        End Property

#End Region

        'Constructor------------------------------------------------
#Region "Constructor"
        ''' <summary>
        ''' Stores the references only; nothing is opened or checked here, and the pair must stay
        ''' usable until the last write through this instance has finished.
        ''' </summary>
        Public Sub New(ByVal _Transaction As SqlTransaction, _
                       ByVal _Connection As SqlConnection)

            Transaction_ = _Transaction
            Connection_ = _Connection

        End Sub

        ''' <summary>
        ''' Constructor for read-only use. Connection and Transaction stay Nothing, so a write made
        ''' without setting Connection fails at ExecuteNonQuery, is recorded in Err_ and returns
        ''' False.
        ''' </summary>
        Public Sub New()

        End Sub

#End Region

        'Insert Command---------------------------------------------
#Region "Insert"
        ''' <summary>
        ''' Adds one BN_Customer row for the given person under the current company and current
        ''' user, stamped with the Farsi date and formatted time. Returns True only after
        ''' ExecuteNonQuery completes; on any exception the catch blocks fill Err_ and control falls
        ''' through to End Function, which yields the Boolean default False. No check for an
        ''' existing row for the same person is made here.
        ''' </summary>
        Public Function Insert_( _
                           ByVal GN_Person_ID_ As Int64, _
                           ByVal UniqueIdentifierValue_ As String) As Boolean


            'Definitions-------------------
            Dim Rtn As Boolean = False
            ' Replaced by the command SQL_Builder returns; the Finally block disposes whichever
            ' command SqlComm holds at that point.
            Dim SqlComm As New SqlClient.SqlCommand
            'Initializations---------------


            'Executive Code----------------'
            Try
                Dim Insert_Cm_Fields() As Object
                Dim Insert_Cm_Values() As Object
                Dim myInt As Int32


                ' Company and user come from the session-wide CurrentCompanyInfo_ and
                ' CurrentUserInfo_, not from parameters, so both must be set before inserting.
                myInt = CurrentCompanyInfo_.RowID
                Dim TmpCurrentUserRowID As Int32 = CurrentUserInfo_.RowID

                ' Date and time are read once up front so FDateInsert and FTimeInsert describe the
                ' same moment.
                Dim strFDate As String = strFarsiDate
                Dim strFTime As String = MyFormatTime()
                Dim Start_Date As String = ""

                ' Fields and values are parallel arrays that the builder pairs by position, so
                ' adding a column means adding an entry to both at the same index; here RowDesc is
                ' paired with Start_Date.
                Insert_Cm_Fields = New Object() {
                                    GN_Company_ID, _
                                    GN_Person_ID, _
                                    RowDesc, _
                                                                        UniqueIdentifierValue, _
                                    InsertedBy, _
                                    FDateInsert, _
                                    FTimeInsert _
                                    }

                Insert_Cm_Values = New Object() {
                                    myInt, _
                                    GN_Person_ID_, _
                                    Start_Date, _
                                                                        UniqueIdentifierValue_, _
                                    TmpCurrentUserRowID, _
                                    strFDate, _
                                    strFTime
                                    }
                ' Build_Insert_Command returns a new SqlCommand for TableName_ from these
                ' column/value pairs; connection, transaction and timeout are attached to it
                ' afterwards.
                SqlComm = SQL_Builder.Build_Insert_Command(TableName_, _
                           Insert_Cm_Fields, Insert_Cm_Values)

                With SqlComm
                    .Connection = Connection_
                    .Transaction = Transaction_
                    ' 300-second timeout for writes, well above the ADO.NET default of 30 seconds.
                    .CommandTimeout = 300
                End With

                ' ExecuteNonQuery throws on a server error or a missing connection, so reaching
                ' Return True means the row was sent inside the caller's transaction; it becomes
                ' durable only when the caller commits.
                SqlComm.ExecuteNonQuery()
                Return True

            Catch ex As SqlException
                ' For a SqlException the record holds the server message and joins the VB
                ' Err.Number with the provider ErrorCode as "number/code".
                With Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Insert_"
                End With
            Catch ex As Exception
                ' Other exceptions, for example the InvalidOperationException raised when
                ' Connection is Nothing, record the description and number of the VB Err object.
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Insert_"
                End With
            Finally
                SqlComm.Dispose()
            End Try
        End Function
#End Region

        'Update Command---------------------------------------------
#Region "Update"

        ''' <summary>
        ''' Touches only the audit columns of the row with RowID_: who updated it, the Farsi date
        ''' and time, server time and an incremented RowUpdateVersion. No business column changes.
        ''' Returns True after ExecuteNonQuery and False with Err_ filled on failure; a RowID_ that
        ''' matches no row still returns True because the affected-row count is not checked.
        ''' </summary>
        Public Function Update_( _
                           ByVal RowID_ As Int64 _
                           ) As Boolean

            'Definitions-------------------
            Dim Rtn As Boolean = False
            Dim SqlComm As New SqlClient.SqlCommand
            'Initializations---------------


            'Executive Code----------------
            Try
                Dim Update_Cm_Fields() As Object
                Dim Update_Cm_Values() As Object

                Dim TmpCurrentUserRowID As Int32 = CurrentUserInfo_.RowID

                Dim strFDate As String = strFarsiDate
                Dim strFTime As String = MyFormatTime()
                ' These two values are SQL expressions rather than data: each text carries the
                ' <<Sql_Keyword>> marker followed by GETDATE() or (RowUpdateVersion + 1), so the
                ' server time and the increment are meant to be computed inside the UPDATE, e.g. a
                ' row at version 4 becomes 5. Handling of the marker rests with SQL_Builder.
                Dim strGetDate As String = "<<Sql_Keyword>> GETDATE() "
                Dim strRowUpdateVersionPlus1 As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

                Update_Cm_Fields = New Object() {
                                    UpdatedBy, _
                                    FDateUpdate, _
                                    FTimeUpdate, _
                                    UpdateServerDateTime, _
                                    RowUpdateVersion
                                    }

                Update_Cm_Values = New Object() {
                                    TmpCurrentUserRowID, _
                                    strFDate, _
                                    strFTime, _
                                    strGetDate, _
                                    strRowUpdateVersionPlus1
                                    }
                ' The where clause is passed as text with a @RowID placeholder, and the matching
                ' parameter is added to the returned command below, so the two names must stay
                ' identical.
                SqlComm = SQL_Builder.Build_Update_Command(TableName_, _
                                Update_Cm_Fields, _
                                Update_Cm_Values, _
                                "(RowID = @RowID)")

                With SqlComm
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .Parameters.AddWithValue("@RowID", RowID_)
                    .ExecuteNonQuery()
                    ' Returning inside the With block still runs the Finally block, so the command
                    ' is disposed on success too.
                    Return True
                End With
            Catch ex As SqlException
                With Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Update_"
                End With
            Catch ex As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Update_"
                End With
            Finally
                SqlComm.Dispose()
            End Try
        End Function

#End Region

        'Delete Command---------------------------------------------
#Region "Delete"

        ''' <summary>
        ''' Deletes the BN_Customer row whose RowID equals RowID_ within the caller's transaction.
        ''' Returns True after ExecuteNonQuery even when no row matched; if the server rejects the
        ''' delete, for example because of a constraint, the SqlException is recorded in Err_ and
        ''' the result is False.
        ''' </summary>
        Public Function Delete_( _
                           ByVal RowID_ As Int64 _
                        ) As Boolean


            'Definitions-------------------
            Dim Rtn As Boolean = False
            Dim SqlComm As New SqlClient.SqlCommand
            'Initializations---------------


            'Executive Code----------------
            Try
                Dim Delete_Cm_Fields() As Object
                Dim Delete_Cm_Values() As Object

                ' The builder takes the key column and its value as one-element parallel arrays,
                ' the same shape as the insert field and value lists.
                Delete_Cm_Fields = New Object() {RowID}
                Delete_Cm_Values = New Object() {RowID_}
                SqlComm = SQL_Builder.Build_Delete_Command(TableName_, _
                                Delete_Cm_Fields, _
                                Delete_Cm_Values)

                With SqlComm
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300
                End With

                SqlComm.ExecuteNonQuery()
                Return True

            Catch ex As SqlException
                With Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Delete_"
                End With
            Catch ex As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Delete_"
                End With
            Finally
                SqlComm.Dispose()
            End Try

        End Function
#End Region

        'Select Command---------------------------------------------
#Region "Select Commands"

#Region " Select By PK"
        ''' <summary>
        ''' Returns every column of the BN_Customer row with RowID_, read on a fresh connection from
        ''' CnString that is independent of the Connection and Transaction properties. A missing row
        ''' gives a table with columns and zero rows; a failure before Fill gives a new table with
        ''' no columns, and Err_ tells the two apart.
        ''' </summary>
        Public Function Select_By_RowID( _
                                        ByVal RowID_ As Int64 _
                                        ) As System.Data.DataTable

            Dim ds As New DataSet
            Dim da As New SqlClient.SqlDataAdapter
            Dim cn As New SqlClient.SqlConnection(CnString)
            Dim Cm As New SqlClient.SqlCommand

            Try
                cn.Open()
                ' Build_SelectAll_Command is given the filter with a @RowID placeholder, which is
                ' bound on the following lines.
                Cm = SQL_Builder.Build_SelectAll_Command( _
                                                        TableName_, _
                                                        "RowID = @RowID")
                With Cm
                    .Connection = cn
                    ' 2000-second timeout; the other reads in this class use the same value except
                    ' Select_All, which keeps the ADO.NET default.
                    .CommandTimeout = 2000
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                da.SelectCommand = Cm
                da.Fill(ds)

            Catch ex As SqlException
                With Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Select_By_RowID"
                End With
            Catch ex As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_By_RowID"
                End With
            Finally
                Cm.Dispose()
                da.Dispose()
                ' Only an opened connection is closed; if Open itself threw, the state is still
                ' Closed and nothing more is done.
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            ' Fill adds a table whenever the query ran, so zero tables means the try block failed
            ' before Fill produced anything.
            If ds.Tables.Count = 0 Then Return New System.Data.DataTable()
            Return ds.Tables(0)

        End Function
#End Region

#Region " Select All"
        ''' <summary>
        ''' Returns the customers of the current company joined to their GN_Person row and lookup
        ''' names, filtered by IsActive_ and by the caller's extra condition Where_. Every join is a
        ''' LEFT JOIN, so a customer whose person or lookup row is missing still appears, with NULL
        ''' in those columns.
        ''' </summary>
        Public Function Select_All( _
                            ByVal IsActive_ As Enums.IsActive, _
                            ByVal Where_ As String _
                            ) As System.Data.DataTable

            Dim ds As New DataSet
            Dim da As New SqlClient.SqlDataAdapter
            Dim cn As New SqlClient.SqlConnection(CnString)
            Dim Cm As New SqlClient.SqlCommand

            Try
                Dim mySql As String
                ' Maps the enum to an extra predicate on the customer's IsActive bit. All, and any
                ' value not listed, add nothing; each predicate starts with "and" so it can follow
                ' the company filter directly.
                Dim IsActive_Where As String = ""
                Select Case IsActive_
                    Case Enums.IsActive.All
                        IsActive_Where = ""
                    Case Enums.IsActive.Yes
                        IsActive_Where = "and (A.IsActive=1)"
                    Case Enums.IsActive.No
                        IsActive_Where = "and (A.IsActive=0)"
                End Select

                mySql = ""


                ' P.* puts the person's columns first, so in the result RowID is the GN_Person key
                ' and the customer key is exposed as BN_Customer_ID. Lookup names end in _N and
                ' codes in _C, e.g. GN_Jobs_ID_N is the RowName of the person's job.
                mySql += "SELECT P.*" & ControlChars.NewLine
                mySql += ",A.RowID AS BN_Customer_ID" & ControlChars.NewLine
                mySql += ",FPOC.RowName AS GN_Fix_PersonOrCompany_ID_N" & ControlChars.NewLine
                mySql += ",RT.RowName AS AC_Fix_RemainedType_ID_N" & ControlChars.NewLine
                mySql += ",AF.RowCode AS AC_AccountFloat_ID_C" & ControlChars.NewLine
                mySql += ",AF.RowName AS AC_AccountFloat_ID_N" & ControlChars.NewLine
                mySql += ",AFG.RowName AS AC_AccountFloatGroup_ID_N" & ControlChars.NewLine
                mySql += ",E.RowName AS GN_Education_ID_N" & ControlChars.NewLine
                mySql += ",FMS.RowName AS GN_Fix_MaritalStatus_ID_N" & ControlChars.NewLine
                mySql += ",FS.RowName AS GN_Fix_Sex_ID_N" & ControlChars.NewLine
                mySql += ",PRA.RowCode AS GN_Person_ID_Reagent_C" & ControlChars.NewLine
                mySql += ",PRA.RowName AS GN_Person_ID_Reagent_N" & ControlChars.NewLine
                mySql += ",FHOT.RowName AS GN_Fix_HomeOwnershipType_ID_N" & ControlChars.NewLine
                mySql += ",J.RowName AS GN_Jobs_ID_N" & ControlChars.NewLine
                mySql += ",FMIS.RowName AS GN_Fix_MilitaryStatus_ID_N" & ControlChars.NewLine
                mySql += ",U1.RowName AS InsertedBy_N" & ControlChars.NewLine
                mySql += ",U2.RowName AS UpdatedBy_N" & ControlChars.NewLine
                mySql += "FROM BN_Customer A " & ControlChars.NewLine
                ' A is the customer row and P its person; PRA is a second alias of GN_Person for
                ' the person in P.GN_Person_ID_Reagent, and U1 and U2 are the users who inserted
                ' and last updated the customer row.
                mySql += "LEFT JOIN GN_Person P ON A.GN_Person_ID = P.RowID" & ControlChars.NewLine
                mySql += "LEFT JOIN AC_Fix_RemainedType RT ON P.AC_Fix_RemainedType_ID = RT.RowID" & ControlChars.NewLine
                mySql += "LEFT JOIN AC_AccountFloat AF ON P.AC_AccountFloat_ID = AF.RowID" & ControlChars.NewLine
                mySql += "LEFT JOIN AC_AccountFloatGroup AFG ON AF.AC_AccountFloatGroup_ID = AFG.RowID" & ControlChars.NewLine
                mySql += "LEFT JOIN GN_Education E ON P.GN_Education_ID = E.RowID" & ControlChars.NewLine
                mySql += "LEFT JOIN GN_Fix_MaritalStatus FMS ON P.GN_Fix_MaritalStatus_ID = FMS.RowID" & ControlChars.NewLine
                mySql += "LEFT JOIN GN_Fix_Sex FS ON P.GN_Fix_Sex_ID = FS.RowID" & ControlChars.NewLine
                mySql += "LEFT JOIN GN_Person PRA ON P.GN_Person_ID_Reagent = PRA.RowID" & ControlChars.NewLine
                mySql += "LEFT JOIN GN_Fix_HomeOwnershipType FHOT ON P.GN_Fix_HomeOwnershipType_ID = FHOT.RowID" & ControlChars.NewLine
                mySql += "LEFT JOIN GN_Jobs J ON P.GN_Jobs_ID = J.RowID" & ControlChars.NewLine
                mySql += "LEFT JOIN GN_Fix_MilitaryStatus FMIS ON P.GN_Fix_MilitaryStatus_ID = FMIS.RowID" & ControlChars.NewLine
                mySql += "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & ControlChars.NewLine
                mySql += "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & ControlChars.NewLine
                mySql += "LEFT JOIN GN_Fix_PersonOrCompany FPOC ON P.GN_Fix_PersonOrCompany_ID = FPOC.RowID" & ControlChars.NewLine


                ' WHERE (1=1) lets every following line begin with AND, so an empty IsActive_Where
                ' still yields valid SQL.
                mySql += "WHERE (1=1)" & ControlChars.NewLine
                mySql += "AND (A.GN_Company_ID = @GN_Company_ID)" & ControlChars.NewLine
                mySql += IsActive_Where & ControlChars.NewLine

                ' The inner query is wrapped as derived table Q so Where_ can filter on output
                ' aliases such as BN_Customer_ID or AC_AccountFloat_ID_C, which the inner WHERE
                ' cannot see. Where_ is appended as-is after WHERE (1=1), so it must be empty or
                ' start with AND, e.g. "AND (BN_Customer_ID > 10)". The batch first sets READ
                ' UNCOMMITTED on this connection, so the read takes no shared locks and may return
                ' rows from transactions not yet committed.
                Dim Sql_Text As String = ""
                Sql_Text += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & ControlChars.NewLine
                Sql_Text += "SELECT * FROM " & ControlChars.NewLine
                Sql_Text += "(" & mySql & ")Q" & ControlChars.NewLine
                Sql_Text += "WHERE (1=1) " & ControlChars.NewLine
                Sql_Text += Where_ & ControlChars.NewLine
                Sql_Text += "" & ControlChars.NewLine

                cn.Open()
                With Cm
                    .Connection = cn
                    .CommandType = CommandType.Text
                    .CommandText = Sql_Text
                    ' The company filter sits inside Q, so Where_ only narrows rows that are
                    ' already limited to the current company.
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                End With
                da.SelectCommand = Cm
                da.Fill(ds)

            Catch ex As SqlException
                With Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Select_All"
                End With
            Catch ex As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_All"
                End With
            Finally
                Cm.Dispose()
                da.Dispose()
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            If ds.Tables.Count = 0 Then Return New System.Data.DataTable()
            Return ds.Tables(0)
        End Function

#End Region

#End Region

        'Miscellaneous Functions------------------------------------
#Region "Miscellaneous"
        ''' <summary>
        ''' Returns the RowCode of the person behind customer RowID_. Because of the INNER JOIN, a
        ''' missing customer or person row gives no scalar, and the result is then the "" passed to
        ''' GetStringValue as default; a failure leaves Rtn at its initial value.
        ''' </summary>
        Public Function Get_GN_Person_ID_C(ByVal RowID_ As Int64) As String

            Dim Rtn As String = ""
            Dim cn As New SqlClient.SqlConnection(CnString)
            Dim Cm As New SqlClient.SqlCommand

            Try
                Dim mySql As String = ""
                ' READ UNCOMMITTED applies only to this private connection: the lookup does not
                ' wait on locks held by other writers and can see their uncommitted values.
                mySql += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & ControlChars.NewLine
                mySql += "SELECT P.RowCode " & ControlChars.NewLine
                mySql += "FROM BN_Customer A" & ControlChars.NewLine
                mySql += "INNER JOIN GN_Person P ON A.GN_Person_ID = P.RowID " & ControlChars.NewLine

                mySql += "WHERE (A.RowID = @RowID)" & ControlChars.NewLine
                mySql += "" & ControlChars.NewLine

                cn.Open()
                With Cm
                    .Connection = cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = mySql
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                Rtn = Validating.GetStringValue(Cm.ExecuteScalar, "")
            Catch ex As SqlException
                With Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Get_GN_Person_ID_C"
                End With
            Catch ex As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_GN_Person_ID_C"
                End With
            Finally
                Cm = Nothing
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try
            Return Rtn
        End Function

        ''' <summary>
        ''' Same lookup as Get_GN_Person_ID_C, returning the person's RowName instead of RowCode.
        ''' </summary>
        Public Function Get_GN_Person_ID_N(ByVal RowID_ As Int64) As String

            Dim Rtn As String = ""
            Dim cn As New SqlClient.SqlConnection(CnString)
            Dim Cm As New SqlClient.SqlCommand

            Try
                Dim mySql As String = ""
                mySql += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & ControlChars.NewLine
                mySql += "SELECT P.RowName " & ControlChars.NewLine
                mySql += "FROM BN_Customer A" & ControlChars.NewLine
                mySql += "INNER JOIN GN_Person P ON A.GN_Person_ID = P.RowID " & ControlChars.NewLine

                mySql += "WHERE (A.RowID = @RowID)" & ControlChars.NewLine
                mySql += "" & ControlChars.NewLine

                cn.Open()
                With Cm
                    .Connection = cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = mySql
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                Rtn = Validating.GetStringValue(Cm.ExecuteScalar, "")
            Catch ex As SqlException
                With Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Get_GN_Person_ID_N"
                End With
            Catch ex As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_GN_Person_ID_N"
                End With
            Finally
                Cm = Nothing
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try
            Return Rtn
        End Function

        ''' <summary>
        ''' Returns the GN_Person_ID stored on customer RowID_, or -1. The scalar is turned into a
        ''' string and then into a Long by CLng; any exception inside the try block, including a
        ''' conversion that fails, leaves Rtn at -1 and records Err_.
        ''' </summary>
        Public Function Get_GN_Person_ID(ByVal RowID_ As Int64) As Long

            Dim Rtn As Long = -1
            Dim cn As New SqlClient.SqlConnection(CnString)
            Dim Cm As New SqlClient.SqlCommand

            Try
                Dim mySql As String = ""
                mySql += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & ControlChars.NewLine
                mySql += "SELECT A.GN_Person_ID " & ControlChars.NewLine
                mySql += "FROM BN_Customer A" & ControlChars.NewLine

                mySql += "WHERE (A.RowID = @RowID)" & ControlChars.NewLine
                mySql += "" & ControlChars.NewLine

                cn.Open()
                With Cm
                    .Connection = cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = mySql
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                Rtn = CLng(Validating.GetStringValue(Cm.ExecuteScalar, ""))
            Catch ex As SqlException
                With Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Get_GN_Person_ID"
                End With
            Catch ex As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_GN_Person_ID"
                End With
            Finally
                Cm = Nothing
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try
            Return Rtn
        End Function

        ''' <summary>
        ''' Reverse of Get_GN_Person_ID: finds the customer row for a person. No company filter is
        ''' applied, and if several rows match, ExecuteScalar takes the first column of the first
        ''' row returned, in no guaranteed order. No match gives the -1 passed to GetNumericValue as
        ''' default.
        ''' </summary>
        Public Function Get_RowID_By_GN_Person_ID(ByVal GN_Person_ID_ As Int64) As Int64

            Dim Rtn As Int64 = -1
            Dim cn As New SqlClient.SqlConnection(CnString)
            Dim Cm As New SqlClient.SqlCommand

            Try
                Dim mySql As String = ""
                mySql += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & ControlChars.NewLine
                mySql += "SELECT A.RowID " & ControlChars.NewLine
                mySql += "FROM BN_Customer A" & ControlChars.NewLine
                mySql += "WHERE (A.GN_Person_ID = @GN_Person_ID)" & ControlChars.NewLine
                mySql += "" & ControlChars.NewLine

                cn.Open()
                With Cm
                    .Connection = cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = mySql
                    .Parameters.AddWithValue("@GN_Person_ID", GN_Person_ID_)
                End With
                Rtn = Validating.GetNumericValue(Cm.ExecuteScalar, -1)
            Catch ex As SqlException
                With Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Get_RowID_By_GN_Person_ID"
                End With
            Catch ex As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_RowID_By_GN_Person_ID"
                End With
            Finally
                Cm = Nothing
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try
            Return Rtn
        End Function

        ''' <summary>
        ''' True when at least one customer of the current company has a person whose
        ''' AC_AccountFloat_ID equals the argument. The WHERE test on a P column discards customers
        ''' without a person row, so the LEFT JOIN behaves like an inner join here. A failure leaves
        ''' the result False.
        ''' </summary>
        Public Function IsExist_AC_AccountFloat_ID(ByVal AC_AccountFloat_ID_ As Int64) As Boolean

            Dim Rtn As Boolean = False
            Dim cn As New SqlClient.SqlConnection(CnString)
            Dim Cm As New SqlClient.SqlCommand
            Dim QueryCount As Int64 = 0

            Try
                Dim mySql As String = ""
                mySql += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & ControlChars.NewLine
                mySql += "SELECT COUNT(*) " & ControlChars.NewLine
                mySql += "FROM BN_Customer A" & ControlChars.NewLine
                mySql += "LEFT JOIN GN_Person P ON A.GN_Person_ID = P.RowID" & ControlChars.NewLine
                mySql += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & ControlChars.NewLine
                mySql += "AND (P.AC_AccountFloat_ID = @AC_AccountFloat_ID) " & ControlChars.NewLine
                mySql += "" & ControlChars.NewLine

                cn.Open()
                With Cm
                    .Connection = cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = mySql
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@AC_AccountFloat_ID", AC_AccountFloat_ID_)
                End With
                ' COUNT(*) without GROUP BY returns one row even when nothing matches, so
                ' ExecuteScalar yields 0 rather than no value, and any count above zero means
                ' True.
                QueryCount = 0
                QueryCount = Validating.GetNumericValue(Cm.ExecuteScalar, 0)
                If QueryCount > 0 Then
                    Rtn = True
                Else
                    Rtn = False
                End If
            Catch ex As SqlException
                With Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "IsExist_AC_AccountFloat_ID"
                End With
            Catch ex As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "IsExist_AC_AccountFloat_ID"
                End With
            Finally
                Cm = Nothing
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try
            Return Rtn
        End Function

        ''' <summary>
        ''' True when the current company already has a customer row for the given person. Unlike
        ''' Get_RowID_By_GN_Person_ID, this check is scoped to the current company; it uses the same
        ''' COUNT pattern and error handling as IsExist_AC_AccountFloat_ID.
        ''' </summary>
        Public Function IsExist_GN_Person_ID(ByVal GN_Person_ID_ As Int64) As Boolean

            Dim Rtn As Boolean = False
            Dim cn As New SqlClient.SqlConnection(CnString)
            Dim Cm As New SqlClient.SqlCommand
            Dim QueryCount As Int64 = 0

            Try
                Dim mySql As String = ""
                mySql += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & ControlChars.NewLine
                mySql += "SELECT COUNT(*) " & ControlChars.NewLine
                mySql += "FROM BN_Customer A" & ControlChars.NewLine
                mySql += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & ControlChars.NewLine
                mySql += "AND (A.GN_Person_ID = @GN_Person_ID) " & ControlChars.NewLine
                mySql += "" & ControlChars.NewLine

                cn.Open()
                With Cm
                    .Connection = cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = mySql
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@GN_Person_ID", GN_Person_ID_)
                End With
                QueryCount = 0
                QueryCount = Validating.GetNumericValue(Cm.ExecuteScalar, 0)
                If QueryCount > 0 Then
                    Rtn = True
                Else
                    Rtn = False
                End If
            Catch ex As SqlException
                With Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "IsExist_GN_Person_ID"
                End With
            Catch ex As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "IsExist_GN_Person_ID"
                End With
            Finally
                Cm = Nothing
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try
            Return Rtn
        End Function
#End Region

    End Class

End Namespace
