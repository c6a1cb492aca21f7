' Stores and reads rows of the AC_AccountFloatGroup table for the current company. Insert_,
' Update_ and Delete_ run on the Connection and Transaction the caller hands in, so they can share
' one transaction with other work. The lookups, uniqueness checks and code generator each open and
' close their own connection from PublicVariables.CnString. Most of them read with READ
' UNCOMMITTED and limit rows to PublicVariables.CurrentCompanyInfo_. SqlExceptions are turned into
' a Farsi message through ErrSql, and the method then returns its default result instead of
' throwing.
Imports System.Data.SqlClient
Imports WelmeviaLibrary.Msg
Imports WelmeviaLibrary.WelmeviaSQL
Imports ERP_Common
Imports ERP_Common.Common
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation


Namespace Accounting

Public Class AC_AccountFloatGroup

    ''' <summary>
    ''' Prefix for the routine name written into PublicVariables.Err_ when an error is caught, so
    ''' the error record shows which method failed.
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Accounting.AC_AccountFloatGroup."

    ''' <summary>
    ''' Table and column names used to build commands, so a column rename needs changing only here
    ''' and in the hand-written SQL below.
    ''' </summary>
    Public Const TableName_ As String = "AC_AccountFloatGroup"
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const RowCode As String = "RowCode"
    Public Const RowCodeSort As String = "RowCodeSort"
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

    ''' <summary>
    ''' Used only by Insert_, Update_ and Delete_; they must be set, with the connection open,
    ''' before those methods are called.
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
    ''' Use this form when the write methods will run; the parameterless form suits callers that
    ''' only use the self-connecting lookups.
    ''' </summary>
    Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub
    Public Sub New()

    End Sub
#Region " Insert "

    ''' <summary>
    ''' Adds one row for the current company and user and returns True only when the database
    ''' reports at least one affected row.
    ''' </summary>
    Public Function Insert_(ByVal RowCode_ As String _
                , ByVal RowName_ As String _
                , ByVal RowDesc_ As String _
                , ByVal UniqueIdentifierValue_ As String _
                ) As Boolean

        Dim Result_ As Boolean = False
        Dim Command_ As New SqlCommand

        Try

            ' Company and author come from the session state in PublicVariables, not from the
            ' caller, so a row is always filed under the logged-in company and user.
            Dim GN_Company_ID_ As Integer = CInt(PublicVariables.CurrentCompanyInfo_.RowID)
            ' The sort key is derived from the code with the same argument 10 as in Update_, so
            ' both paths store it the same way.
            Dim RowCodeSort_ As String = GetRowCodeSort(RowCode_, 10)

            Dim InsertedBy_ As Integer = CInt(PublicVariables.CurrentUserInfo_.RowID)
            ' Insert date and time are stored as formatted strings (a Farsi calendar date and a
            ' formatted time), not as a DateTime.
            Dim FDateInsert_ As String = WelmeviaLibrary.FarsiDate.strFarsiDate
            Dim FTimeInsert_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()

            ' The two arrays are paired by position: the fourth column name gets the fourth value,
            ' so adding a column means inserting at the same index in both.
            Dim ColumnsArray_ As Object() = New Object() {GN_Company_ID, RowCode, RowCodeSort, RowName, RowDesc, UniqueIdentifierValue, InsertedBy, FDateInsert, FTimeInsert}
            Dim ValuesArray_ As Object() = New Object() {GN_Company_ID_, RowCode_, RowCodeSort_, RowName_, RowDesc_, UniqueIdentifierValue_, InsertedBy_, FDateInsert_, FTimeInsert_}

            Command_ = Build_Insert_Command(TableName_, ColumnsArray_, ValuesArray_)

            With Command_
                ' The built command has no connection of its own; without these two assignments
                ' ExecuteNonQuery would fail or run outside the caller's transaction.
                .Connection = Connection_
                .Transaction = Transaction_
                Dim RowsAffected = Command_.ExecuteNonQuery()
                If RowsAffected > 0 Then
                    Result_ = True
                End If
            End With

        Catch SqlExp As SqlException
            ' Only SqlException is caught; the error is reported and False is returned, while any
            ' other exception type propagates to the caller.
            ErrSql(GetFarsiException(SqlExp))
        Finally
            ' Command_ now refers to the command returned by the builder, so this disposes the
            ' command that was run.
            Command_.Dispose()
        End Try

        Return Result_

    End Function

#End Region

#Region " Update "

    ''' <summary>
    ''' Rewrites code, name, description and active flag of the row with RowID_; returns False when
    ''' no row has that ID, because zero rows are affected.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Long _
                            , ByVal RowCode_ As String _
                            , ByVal RowName_ As String _
                            , ByVal RowDesc_ As String _
                            , ByVal IsActive_ As Boolean _
                        ) As Boolean

        Dim Result_ As Boolean = False
        Dim Command_ As New SqlCommand

        Try

            Dim RowCodeSort_ As String = GetRowCodeSort(RowCode_, 10)

            ' The updater and update date and time again come from session state, overwriting
            ' whatever the previous editor stored.
            Dim UpdatedBy_ As Integer = CInt(PublicVariables.CurrentUserInfo_.RowID)
            Dim FDateUpdate_ As String = WelmeviaLibrary.FarsiDate.strFarsiDate
            Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()

            ' Unlike the other values, these two are SQL text tagged with the <<Sql_Keyword>>
            ' prefix for Build_Update_Command to handle: server time and the old version plus one,
            ' so a row at version 4 becomes 5 after this update.
            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

            Dim FieldsArray_ As Object() = New Object() {RowCode, RowCodeSort, RowName, IsActive, RowDesc, UpdatedBy, FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}
            Dim ValuesArray_ As Object() = New Object() {RowCode_, RowCodeSort_, RowName_, IsActive_, RowDesc_, UpdatedBy_, FDateUpdate_, FTimeUpdate_, UpdateServerDateTime_, RowUpdateVersion_}

            ' The WHERE clause names @RowID, but the builder is not given its value; the parameter
            ' is added below, after the command exists.
            Command_ = Build_Update_Command(TableName_, FieldsArray_, ValuesArray_, "(RowID = @RowID)")

            With Command_
                .Connection = Connection_
                .Transaction = Transaction_
                ' Must match the name used in the WHERE text exactly, or the command fails with an
                ' undeclared variable.
                .Parameters.AddWithValue("@RowID", RowID_)
                Dim RowsAffected = Command_.ExecuteNonQuery()
                If RowsAffected > 0 Then
                    Result_ = True
                End If
            End With

        Catch SqlExp As SqlException
            ErrSql(GetFarsiException(SqlExp))
        Finally
            Command_.Dispose()
        End Try

        Return Result_

    End Function

#End Region

#Region " Delete "

    ''' <summary>
    ''' Removes the row with RowID_; returns True only when a row was actually deleted.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Long _
            ) As Boolean

        Dim Result_ As Boolean = False
        Dim Command_ As New SqlCommand

        Try

            ' A single field and value pair gives Build_Delete_Command the row to target, here by
            ' RowID.
            Dim FieldsArray_ As Object() = New Object() {RowID}
            Dim ValuesArray_ As Object() = New Object() {RowID_}

            Command_ = Build_Delete_Command(TableName_, FieldsArray_, ValuesArray_)

            With Command_
                .Connection = Connection_
                .Transaction = Transaction_
                Dim RowsAffected = Command_.ExecuteNonQuery()
                If RowsAffected > 0 Then
                    Result_ = True
                End If
            End With

        Catch SqlExp As SqlException
            ErrSql(GetFarsiException(SqlExp))
        Finally
            Command_.Dispose()
        End Try

        Return Result_

    End Function

#End Region

#Region " Select  "

    ''' <summary>The row can be edited while it exists.</summary>
    Public Function CanEdit(ByVal RowID_ As Long, ByVal IsShowErrMsg_ As Boolean) As Boolean
        ' Clears any earlier error first, so an old message cannot be shown for this check.
        Err_.ClearErr()
        ' Any row returned for the ID is enough; nothing else about the row is checked.
        If Select_By_RowID(RowID_).Rows.Count > 0 Then Return True
        Err_.ErrDesc = "رکورد انتخاب شده در پایگاه داده یافت نشد، امکان ویرایش وجود ندارد"
        ' The error text is always stored in Err_, but only shown when the caller asks, so silent
        ' callers can still read ErrDesc.
        If IsShowErrMsg_ Then Err_.MsgErr()
        Return False
    End Function
    ''' <summary>The row can be deleted while it exists; the database refuses a row still in use.</summary>
    Public Function CanDelete(ByVal RowID_ As Long, ByVal IsShowErrMsg_ As Boolean) As Boolean
        Err_.ClearErr()
        ' Same existence test as CanEdit, with its own message for deletion.
        If Select_By_RowID(RowID_).Rows.Count > 0 Then Return True
        Err_.ErrDesc = "رکورد انتخاب شده در پایگاه داده یافت نشد، امکان حذف وجود ندارد"
        If IsShowErrMsg_ Then Err_.MsgErr()
        Return False
    End Function

    ''' <summary>
    ''' Reads the row with RowID_ on a separate connection; the local Connection_ here hides the
    ''' class field, so this never uses the caller's transaction connection.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Long _
            ) As DataTable

        Dim Command_ As New SqlCommand
        Dim Connection_ As New SqlConnection(PublicVariables.CnString)
        Dim DataSet_ As New DataSet
        Dim SqlDataAdapter_ As New SqlDataAdapter

        Try
            Connection_.Open()

            ' Only the WHERE text is supplied; the column list and table come from
            ' Build_SelectAll_Command.
            Command_ = Build_SelectAll_Command(TableName_, "RowID = @RowID")

            With Command_
                .Connection = Connection_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            SqlDataAdapter_.SelectCommand = Command_
            SqlDataAdapter_.Fill(DataSet_)

        Catch SqlExp As SqlException
            ErrSql(GetFarsiException(SqlExp))
        Finally
            Command_.Dispose()
            SqlDataAdapter_.Dispose()
            If Connection_.State = ConnectionState.Open Then
                Connection_.Close()
            End If
        End Try

        ' On a failed fill the DataSet has no table, so an empty DataTable is returned; callers
        ' such as CanEdit then see zero rows.
        Return If(DataSet_.Tables.Count > 0, DataSet_.Tables(0), New DataTable)

    End Function
    ''' <summary>
    ''' Lists the current company's groups with the names of the users who inserted and last updated
    ''' each row, filtered by active state and an extra caller condition.
    ''' </summary>
    Public Function Select_All(ByVal IsActive_ As Enums.IsActive _
                          , ByVal Where_ As String _
                          ) As DataTable

        Dim Command_ As New SqlCommand
        Dim SqlConnection_ As New SqlConnection(PublicVariables.CnString)
        Dim DataSet_ As New DataSet
        Dim SqlDataAdapter_ As New SqlDataAdapter

        Try
            Dim Sql_IsActive_Where_ As String
            Dim Sql_Select_ As String
            Dim Sql_1_ As String

            Sql_IsActive_Where_ = ""

            ' Maps the enum to an extra condition: All adds nothing, YES keeps IsActive=1, NO
            ' keeps IsActive=0.
            Select Case IsActive_
                Case Enums.IsActive.All
                    Sql_IsActive_Where_ = ""
                Case Enums.IsActive.YES
                    Sql_IsActive_Where_ = "and (A.IsActive=1)"
                Case Enums.IsActive.NO
                    Sql_IsActive_Where_ = "and (A.IsActive=0)"
            End Select

            Sql_Select_ = ""
            Sql_Select_ &= "SELECT A.*" & ControlChars.CrLf
            Sql_Select_ &= ",U1.RowName AS InsertedBy_N" & ControlChars.CrLf
            Sql_Select_ &= ",U2.RowName AS UpdatedBy_N" & ControlChars.CrLf
            Sql_Select_ &= "FROM AC_AccountFloatGroup A " & ControlChars.CrLf
            ' LEFT JOINs keep a group even when its InsertedBy or UpdatedBy has no matching user;
            ' the name column is then NULL.
            Sql_Select_ &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & ControlChars.CrLf
            Sql_Select_ &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & ControlChars.CrLf
            ' WHERE (1=1) lets every following condition start with AND, including the empty
            ' IsActive case.
            Sql_Select_ &= "WHERE (1=1)" & ControlChars.CrLf
            Sql_Select_ &= "AND (A.GN_Company_ID = @GN_Company_ID)" & ControlChars.CrLf
            Sql_Select_ &= "" & Sql_IsActive_Where_ & "" & ControlChars.CrLf

            Sql_1_ = ""
            ' READ UNCOMMITTED lets the read go ahead without waiting for locks and can return
            ' rows another transaction has not committed yet.
            Sql_1_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & ControlChars.CrLf
            Sql_1_ &= "SELECT * FROM " & ControlChars.CrLf
            ' Wrapping the query as derived table Q lets the caller's condition refer to computed
            ' columns such as InsertedBy_N by name.
            Sql_1_ &= "(" & Sql_Select_ & ")Q" & ControlChars.CrLf
            Sql_1_ &= "WHERE (1=1) " & ControlChars.CrLf
            ' Where_ is pasted in as SQL text after WHERE (1=1), so it must be empty or begin with
            ' AND, for example AND (Q.RowCode = '5').
            Sql_1_ &= "" & Where_ & "" & ControlChars.CrLf
            Sql_1_ &= "" & ControlChars.CrLf

            SqlConnection_.Open()

            With Command_
                .Connection = SqlConnection_
                .CommandType = CommandType.Text
                .CommandText = Sql_1_
                ' The company comes from the session, so this overload cannot list another
                ' company's rows.
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
            End With

            SqlDataAdapter_.SelectCommand = Command_
            SqlDataAdapter_.Fill(DataSet_)


        Catch SqlExp As SqlException
            ErrSql(GetFarsiException(SqlExp))
        Finally
            Command_.Dispose()
            SqlDataAdapter_.Dispose()
            If SqlConnection_.State = ConnectionState.Open Then
                SqlConnection_.Close()
            End If
        End Try

        ' Same empty-table fallback as Select_By_RowID when the fill fails.
        Return If(DataSet_.Tables.Count > 0, DataSet_.Tables(0), New DataTable)

    End Function
    ''' <summary>
    ''' Same listing as the first overload, but with the company taken from the argument and without
    ''' the user-name columns.
    ''' </summary>
    Public Function Select_All(ByVal IsActive_ As Enums.IsActive _
                        , ByVal GN_Company_ID_ As Integer _
                        , ByVal AC_FinancialYear_ID_ As Integer _
                        , ByVal Where_ As String _
                        ) As DataTable

        Dim Command_ As New SqlCommand
        Dim SqlConnection_ As New SqlConnection(PublicVariables.CnString)
        Dim DataSet_ As New DataSet
        Dim SqlDataAdapter_ As New SqlDataAdapter

        Try
            Dim Sql_IsActive_Where_ As String
            Dim Sql_Select_ As String
            Dim Sql_1_ As String

            Sql_IsActive_Where_ = ""

            Select Case IsActive_
                Case Enums.IsActive.All
                    Sql_IsActive_Where_ = ""
                Case Enums.IsActive.YES
                    Sql_IsActive_Where_ = "and (A.IsActive=1)"
                Case Enums.IsActive.NO
                    Sql_IsActive_Where_ = "and (A.IsActive=0)"
            End Select

            Sql_Select_ = ""
            Sql_Select_ &= "SELECT A.*" & ControlChars.CrLf
            Sql_Select_ &= "FROM AC_AccountFloatGroup A " & ControlChars.CrLf
            Sql_Select_ &= "WHERE (1=1)" & ControlChars.CrLf
            Sql_Select_ &= "AND (A.GN_Company_ID = @GN_Company_ID)" & ControlChars.CrLf
            Sql_Select_ &= "" & Sql_IsActive_Where_ & "" & ControlChars.CrLf

            Sql_1_ = ""
            Sql_1_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & ControlChars.CrLf
            Sql_1_ &= "SELECT * FROM " & ControlChars.CrLf
            Sql_1_ &= "(" & Sql_Select_ & ")Q" & ControlChars.CrLf
            Sql_1_ &= "WHERE (1=1) " & ControlChars.CrLf
            Sql_1_ &= "" & Where_ & "" & ControlChars.CrLf
            Sql_1_ &= "" & ControlChars.CrLf

            SqlConnection_.Open()

            With Command_
                .Connection = SqlConnection_
                .CommandType = CommandType.Text
                .CommandText = Sql_1_
                ' Here the caller's company ID is used instead of the session company.
                .Parameters.AddWithValue("@GN_Company_ID", GN_Company_ID_)
            End With

            SqlDataAdapter_.SelectCommand = Command_
            SqlDataAdapter_.Fill(DataSet_)


        Catch SqlExp As SqlException
            ErrSql(GetFarsiException(SqlExp))
        Finally
            Command_.Dispose()
            SqlDataAdapter_.Dispose()
            If SqlConnection_.State = ConnectionState.Open Then
                SqlConnection_.Close()
            End If
        End Try

        Return DataSet_.Tables(0)

    End Function


#End Region



#Region "IsUnique"

    ''' <summary>
    ''' Returns True when no other row of the current company has a code matching RowCode_ in its
    ''' given, Farsi or Arabic form.
    ''' </summary>
    Public Function IsUnique_RowCode(ByVal RowCode_ As String _
                                     , ByVal RowID_ As Long _
                                     ) As Boolean

        ' Starts False, so a SqlException makes the code count as not unique.
        Dim Result As Boolean = False

        Dim SqlConnection_ As New SqlConnection(PublicVariables.CnString)
        Dim Command_ As New SqlCommand

        Try

            Dim Count_ As Long = 0
            Dim Sql_1_ As String
            Sql_1_ = ""
            Sql_1_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & ControlChars.CrLf
            Sql_1_ &= "SELECT COUNT(*) " & ControlChars.CrLf
            Sql_1_ &= "FROM AC_AccountFloatGroup A" & ControlChars.CrLf
            Sql_1_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & ControlChars.CrLf
            ' Each form of the code is wrapped in Normalize_Sql_Like on both sides inside a LIKE,
            ' and a match on any of the three forms counts.
            Sql_1_ &= "AND ((A.RowCode LIKE N'" & Sql_Builder.Normalize_Sql_Like & "' + @RowCode + '" & Sql_Builder.Normalize_Sql_Like & "')" & ControlChars.CrLf
            Sql_1_ &= "OR (A.RowCode LIKE N'" & Sql_Builder.Normalize_Sql_Like & "' + @RowCode_Farsi + '" & Sql_Builder.Normalize_Sql_Like & "')" & ControlChars.CrLf
            Sql_1_ &= "OR (A.RowCode LIKE N'" & Sql_Builder.Normalize_Sql_Like & "' + @RowCode_Arabic + '" & Sql_Builder.Normalize_Sql_Like & "'))" & ControlChars.CrLf
            ' Excluding RowID_ lets an edited row keep its own code; an ID that matches no row
            ' compares against every row of the company.
            Sql_1_ &= "AND (A.RowID <> @RowID)" & ControlChars.CrLf
            Sql_1_ &= "" & ControlChars.CrLf

            SqlConnection_.Open()

            With Command_
                .Connection = SqlConnection_
                .CommandType = CommandType.Text
                .CommandText = Sql_1_
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@RowCode", RowCode_)
                ' The Farsi and Arabic variants let spellings that differ only in those character
                ' forms count as the same code.
                .Parameters.AddWithValue("@RowCode_Farsi", Validating.GetFarsi(RowCode_))
                .Parameters.AddWithValue("@RowCode_Arabic", Validating.GetArabic(RowCode_))
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Count_ = 0
            Count_ = CLng(Validating.GetNumericValue(Command_.ExecuteScalar, 0))
            ' Any match, even one, makes the code not unique.
            If Count_ = 0 Then
                Result = True
            Else
                Result = False
            End If

        Catch SqlExp As SqlException
            ErrSql(GetFarsiException(SqlExp))
        Finally
            Command_ = Nothing
            If SqlConnection_.State = ConnectionState.Open Then
                SqlConnection_.Close()
            End If
        End Try

        Return Result

    End Function
    ''' <summary>
    ''' Same check as IsUnique_RowCode, applied to RowName.
    ''' </summary>
    Public Function IsUnique_RowName(ByVal RowName_ As String _
                                    , ByVal RowID_ As Long _
                                    ) As Boolean

        Dim Result As Boolean = False

        Dim SqlConnection_ As New SqlConnection(PublicVariables.CnString)
        Dim Command_ As New SqlCommand

        Try

            Dim Count_ As Long = 0
            Dim Sql_1_ As String
            Sql_1_ = ""
            Sql_1_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & ControlChars.CrLf
            Sql_1_ &= "SELECT COUNT(*) " & ControlChars.CrLf
            Sql_1_ &= "FROM AC_AccountFloatGroup A" & ControlChars.CrLf
            Sql_1_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & ControlChars.CrLf
            Sql_1_ &= "AND ((A.RowName LIKE N'" & Sql_Builder.Normalize_Sql_Like & "' + @RowName + '" & Sql_Builder.Normalize_Sql_Like & "')" & ControlChars.CrLf
            Sql_1_ &= "OR (A.RowName LIKE N'" & Sql_Builder.Normalize_Sql_Like & "' + @RowName_Farsi + '" & Sql_Builder.Normalize_Sql_Like & "')" & ControlChars.CrLf
            Sql_1_ &= "OR (A.RowName LIKE N'" & Sql_Builder.Normalize_Sql_Like & "' + @RowName_Arabic + '" & Sql_Builder.Normalize_Sql_Like & "'))" & ControlChars.CrLf
            Sql_1_ &= "AND (A.RowID <> @RowID)" & ControlChars.CrLf
            Sql_1_ &= "" & ControlChars.CrLf

            SqlConnection_.Open()

            With Command_
                .Connection = SqlConnection_
                .CommandType = CommandType.Text
                .CommandText = Sql_1_
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@RowName", RowName_)
                .Parameters.AddWithValue("@RowName_Farsi", Validating.GetFarsi(RowName_))
                .Parameters.AddWithValue("@RowName_Arabic", Validating.GetArabic(RowName_))
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Count_ = 0
            Count_ = CLng(Validating.GetNumericValue(Command_.ExecuteScalar, 0))
            If Count_ = 0 Then
                Result = True
            Else
                Result = False
            End If

        Catch SqlExp As SqlException
            ErrSql(GetFarsiException(SqlExp))
        Finally
            Command_ = Nothing
            If SqlConnection_.State = ConnectionState.Open Then
                SqlConnection_.Close()
            End If
        End Try

        Return Result

    End Function

#End Region

#Region "Select By"

    ''' <summary>
    ''' Returns the current company's rows whose name matches RowName_ in any of its three forms,
    ''' narrowed further by the caller's Where_.
    ''' </summary>
    Public Function Select_By_RowName(ByVal RowName_ As String _
                                      , ByVal Where_ As String _
                                      ) As DataTable

        Dim Command_ As New SqlCommand
        Dim SqlConnection_ As New SqlConnection(PublicVariables.CnString)
        Dim DataSet_ As New DataSet
        Dim SqlDataAdapter_ As New SqlDataAdapter

        Try

            Dim Sql_Select_ As String
            Dim Sql_1_ As String

            Sql_Select_ = ""
            Sql_Select_ &= "SELECT A.*" & ControlChars.CrLf
            Sql_Select_ &= "FROM AC_AccountFloatGroup A " & ControlChars.CrLf
            Sql_Select_ &= "WHERE (1=1)" & ControlChars.CrLf
            Sql_Select_ &= "AND (A.GN_Company_ID = @GN_Company_ID)" & ControlChars.CrLf
            ' The three name forms are matched the same way as in IsUnique_RowName, but without
            ' excluding any RowID.
            Sql_Select_ &= "AND ((A.RowName LIKE N'" & Sql_Builder.Normalize_Sql_Like & "' + @RowName + '" & Sql_Builder.Normalize_Sql_Like & "')" & ControlChars.CrLf
            Sql_Select_ &= "OR (A.RowName LIKE N'" & Sql_Builder.Normalize_Sql_Like & "' + @RowName_Farsi + '" & Sql_Builder.Normalize_Sql_Like & "')" & ControlChars.CrLf
            Sql_Select_ &= "OR (A.RowName LIKE N'" & Sql_Builder.Normalize_Sql_Like & "' + @RowName_Arabic + '" & Sql_Builder.Normalize_Sql_Like & "'))" & ControlChars.CrLf
            Sql_Select_ &= "" & ControlChars.CrLf

            Sql_1_ = ""
            Sql_1_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & ControlChars.CrLf
            Sql_1_ &= "SELECT * FROM " & ControlChars.CrLf
            Sql_1_ &= "(" & Sql_Select_ & ")Q" & ControlChars.CrLf
            Sql_1_ &= "WHERE (1=1) " & ControlChars.CrLf
            ' As in Select_All, Where_ is raw SQL and must be empty or start with AND.
            Sql_1_ &= "" & Where_ & "" & ControlChars.CrLf
            Sql_1_ &= "" & ControlChars.CrLf

            SqlConnection_.Open()

            With Command_
                .Connection = SqlConnection_
                .CommandType = CommandType.Text
                .CommandText = Sql_1_
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@RowName", RowName_)
                .Parameters.AddWithValue("@RowName_Farsi", Validating.GetFarsi(RowName_))
                .Parameters.AddWithValue("@RowName_Arabic", Validating.GetArabic(RowName_))
            End With

            SqlDataAdapter_.SelectCommand = Command_
            SqlDataAdapter_.Fill(DataSet_)

        Catch SqlExp As SqlException
            ErrSql(GetFarsiException(SqlExp))
        Finally
            Command_.Dispose()
            SqlDataAdapter_.Dispose()
            If SqlConnection_.State = ConnectionState.Open Then
                SqlConnection_.Close()
            End If
        End Try

        Return DataSet_.Tables(0)

    End Function

#End Region

#Region " Get_RowID_By_FixRecordID "

    ' The fixed group the code finds by its FixRecordID (e.g. "Bank_Customers"); -1 if none.
    Public Function Get_RowID_By_FixRecordID(ByVal FixRecordID_ As String) As Long

        ' Starts at -1, so a caught error leaves the method returning -1.
        Dim Result_ As Long = -1
        Dim SqlConnection_ As New SqlConnection(PublicVariables.CnString)
        Dim Command_ As New SqlCommand

        Try
            SqlConnection_.Open()
            With Command_
                .Connection = SqlConnection_
                ' This query is not limited to the current company; TOP 1 with ORDER BY RowID
                ' returns the lowest RowID when several rows share the FixRecordID.
                .CommandText = " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; SELECT TOP 1 A.RowID FROM AC_AccountFloatGroup A WHERE (A.FixRecordID = @FixRecordID) ORDER BY A.RowID"
                .Parameters.AddWithValue("@FixRecordID", FixRecordID_)
            End With
            Result_ = CLng(Validating.GetNumericValue(Command_.ExecuteScalar, -1))

        Catch exp As Exception
            ' Any exception is recorded in PublicVariables.Err_ with this method's name instead of
            ' being shown or rethrown.
            With PublicVariables.Err_
                .ErrDesc = exp.Message
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Get_RowID_By_FixRecordID"
            End With
        Finally
            Command_.Dispose()
            If SqlConnection_.State = ConnectionState.Open Then SqlConnection_.Close()
        End Try

        Return Result_

    End Function

#End Region

#Region " Get_New "

    ''' <summary>
    ''' Suggests the next code for the current company as text: the largest numeric code plus one.
    ''' </summary>
    Public Function Get_New_RowCode() As String

        ' Returned when the query fails, the same value as for a company with no rows.
        Dim Result_ As String = "1"
        Dim SqlConnection_ As New SqlConnection(PublicVariables.CnString)
        Dim Command_ As New SqlCommand

        Try

            Dim Sql_1_ As String
            Sql_1_ = ""
            Sql_1_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & ControlChars.CrLf
            ' Codes are cast to BIGINT so they compare as numbers: for codes 3, 7 and 12 the
            ' result is 13, not 8, as text ordering would give; with no rows ISNULL makes it 0 + 1
            ' = 1.
            Sql_1_ &= "SELECT ISNULL(MAX(CAST(A.RowCode AS BIGINT)),0) + 1" & ControlChars.CrLf
            Sql_1_ &= "FROM AC_AccountFloatGroup A" & ControlChars.CrLf
            Sql_1_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & ControlChars.CrLf
            Sql_1_ &= "" & ControlChars.CrLf

            SqlConnection_.Open()
            With Command_
                .Connection = SqlConnection_
                .CommandType = CommandType.Text
                .CommandText = Sql_1_
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
            End With

            ' The scalar is passed through GetNumericValue with 1 as the fallback and turned into
            ' a string for the caller's code field.
            Result_ = Validating.GetNumericValue(Command_.ExecuteScalar, 1).ToString

        Catch sqlExp As SqlException

            ' A code that cannot be cast to BIGINT raises a SqlException here; the error is
            ' recorded and the method still returns "1".
            With PublicVariables.Err_
                .ErrDesc = sqlExp.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(sqlExp.ErrorCode)
                .ErrRutine = ClassFullName_
            End With

        Catch exp As Exception

            ' Other exceptions are recorded the same way, using the VB Err object for description
            ' and number.
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_
            End With

        Finally
            Command_ = Nothing
            If SqlConnection_.State = ConnectionState.Open Then
                SqlConnection_.Close()
            End If
        End Try

        Return Result_

    End Function


#End Region

End Class

End Namespace
