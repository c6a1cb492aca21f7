' Manages rows of the SL_SaleCenter table: it inserts, updates and deletes them, reads them back,
' and checks whether a code or name is already in use. Insert_, Update_ and Delete_ run on the
' connection and transaction passed to the constructor or set through the properties, so the
' caller must open the connection, begin the transaction and commit or roll it back. The select
' and uniqueness methods open their own connection from CnString and close it in Finally. Inserts,
' Select_All and both uniqueness checks are limited to CurrentCompanyInfo_.RowID. Failures are
' recorded in the shared Err_ object; the write and uniqueness methods then return False, while
' the two select methods rethrow.
Imports System.Data.SqlClient
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary.Common
Imports ERP_Common
Imports ERP_Common.Common
Imports ERP_Common.PublicVariables
Namespace Sale
    Public Class SL_SaleCenter
        ''' <summary>
        ''' Prefix joined with the method name in every catch block to fill Err_.ErrRutine, so a
        ''' logged error names the routine that raised it.
        ''' </summary>
        Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Sale.SL_SaleCenter."
#Region " Table Fields "
        ''' <summary>
        ''' Column-name constants used in the field arrays and in parameter names such as "@" &amp;
        ''' RowID; renaming one changes the column every built command refers to.
        ''' </summary>
        Public Const TableName_ As String = "SL_SaleCenter"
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
        ''' <summary>
        ''' Raised by one inside the SQL of each Update_ call; Insert_ never writes it.
        ''' </summary>
        Public Const RowUpdateVersion As String = "RowUpdateVersion"

        ''' <summary>
        ''' Written only by Insert_; Update_ leaves it as stored.
        ''' </summary>
        Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"

#End Region

        ''' <summary>
        ''' Used only by the three write methods; if Connection_ is still Nothing, ExecuteNonQuery
        ''' throws, the catch records the error and the method returns False.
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
        ''' Use this constructor for writes, so several calls can share one transaction and be
        ''' committed or rolled back together.
        ''' </summary>
        Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
            Transaction_ = _Transaction
            Connection_ = _Connection
        End Sub
        ''' <summary>
        ''' Leaves the connection and transaction as Nothing, which is enough for the select and
        ''' uniqueness methods; set both properties before calling Insert_, Update_ or Delete_.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Adds one row for the current company, stamped with the current user and the
        ''' FarsiDate/MyFormatTime strings; returns True once the command runs, or False after
        ''' recording the error in Err_.
        ''' </summary>
        Public Function Insert_(ByVal RowCode_ As String, ByVal RowName_ As String, ByVal RowDesc_ As String, _
              ByVal UniqueIdentifierValue_ As String) As Boolean
            Dim Ret_ As Boolean = False
            Dim _SqlCommand As New SqlClient.SqlCommand

            Try

                ' _Fields and _Values pair up by position, so a new column must go into both
                ' arrays at the same index; RowID, IsActive and the server-time and version
                ' columns are not listed and get whatever the table supplies.
                Dim _Fields() As Object = _
                  {GN_Company_ID, RowCode, RowCodeSort, RowName, UniqueIdentifierValue, RowDesc, _
                   InsertedBy, FDateInsert, FTimeInsert}

                Dim CompanyID_ As Integer = CurrentCompanyInfo_.RowID
                ' Update_ makes the same call with the same argument 10, so RowCodeSort stays
                ' derived from RowCode in one way; change both places together.
                Dim RowCodeSort_ As String = ERP_Common.Common.Common.GetRowCodeSort(RowCode_, 10)
                Dim InsertedBy_ As Integer = CurrentUserInfo_.RowID
                Dim FDateInsert_ As String = FarsiDate.strFarsiDate
                Dim FTimeInsert_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()
                Dim _Values() As Object = _
                   {CompanyID_, RowCode_, RowCodeSort_, RowName_, _
                    UniqueIdentifierValue_, RowDesc_, InsertedBy_, _
                    FDateInsert_, FTimeInsert_}

                ' The builder returns a new command, and the connection, transaction and timeout
                ' are attached to it afterwards.
                _SqlCommand = SQL_Builder.Build_Insert_Command(TableName_, _Fields, _Values)

                With _SqlCommand
                    .Connection = Connection_
                    .Transaction = Transaction_
                    ' Writes get 300 seconds; the read methods allow 2000.
                    .CommandTimeout = 300
                End With

                ' The rows-affected count is ignored; reaching the next line counts as success.
                _SqlCommand.ExecuteNonQuery()
                Ret_ = True
            Catch ex As SqlException
                With Err_
                    .ErrDesc = ex.Message
                    ' For SQL errors the number joins the VB Err.Number and the exception's
                    ' ErrorCode with "/", e.g. "5/-2146232060".
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Insert_"
                End With
            Catch ex As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Insert_"
                End With
            Finally
                _SqlCommand.Dispose()
            End Try
            Return Ret_
        End Function
        ''' <summary>
        ''' Rewrites the editable columns and the audit columns of the row whose RowID equals
        ''' RowID_; this is also the only place IsActive is changed.
        ''' </summary>
        Public Function Update_(ByVal RowID_ As Long, ByVal RowCode_ As String, ByVal RowName_ As String, ByVal RowDesc_ As String, _
              ByVal IsActive_ As Boolean) As Boolean
            Dim Ret_ As Boolean = False
            Dim _SqlCommand As New SqlClient.SqlCommand

            Try

                Dim _Fields() As Object = _
                  {RowCode, RowCodeSort, RowName, IsActive, RowDesc, _
                   UpdatedBy, FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}

                Dim RowCodeSort_ As String = ERP_Common.Common.Common.GetRowCodeSort(RowCode_, 10)
                Dim UpdatedBy_ As Integer = CurrentUserInfo_.RowID
                Dim FDateUpdate_ As String = FarsiDate.strFarsiDate
                Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()
                ' These two values hold the <<Sql_Keyword>> prefix followed by SQL text rather
                ' than a literal value; the text, GETDATE() and (RowUpdateVersion + 1), reads the
                ' server clock and the row's own counter, unlike the client-side date and time
                ' above.
                Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
                Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "
                Dim _Values() As Object = _
                   {RowCode_, RowCodeSort_, RowName_, IsActive_, RowDesc_, _
                    UpdatedBy_, FDateUpdate_, FTimeUpdate_, UpdateServerDateTime_, RowUpdateVersion_}

                ' The condition becomes "(RowID = @RowID)", and the parameter added below must
                ' keep that exact name.
                _SqlCommand = _
                  SQL_Builder.Build_Update_Command(TableName_, _Fields, _Values, "(" & RowID & " = @" & RowID & ")")
                With _SqlCommand
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300
                    .Parameters.AddWithValue("@" & RowID, RowID_)
                End With

                ' An id that matches no row updates nothing but still returns True.
                _SqlCommand.ExecuteNonQuery()
                Ret_ = True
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
                _SqlCommand.Dispose()
            End Try
            Return Ret_
        End Function


        ''' <summary>
        ''' Removes the row with this RowID; the single field/value pair is handed to the builder,
        ''' and, as in Update_, a missing row still gives True.
        ''' </summary>
        Public Function Delete_(ByVal RowID_ As Long) As Boolean
            Dim Ret_ As Boolean = False
            Dim _SqlCommand As New SqlClient.SqlCommand

            Try
                Dim _Fields() As Object = _
                    {RowID}
                Dim _Values() As Object = _
                   {RowID_}

                _SqlCommand = SQL_Builder.Build_Delete_Command(TableName_, _Fields, _Values)

                With _SqlCommand
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300
                End With

                _SqlCommand.ExecuteNonQuery()
                Ret_ = True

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
                _SqlCommand.Dispose()
            End Try
            Return Ret_
        End Function
        ''' <summary>
        ''' Reads one row by RowID on a fresh connection outside any caller transaction and without
        ''' a company filter; an unknown id gives an empty DataTable with the table's columns.
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
            Dim _SqlDataAdapter As New SqlDataAdapter
            Dim _DataSet As New DataSet
            Dim _SqlConnection As New SqlConnection(CnString)
            Dim _SqlCommand As New SqlClient.SqlCommand
            Try
                _SqlConnection.Open()
                _SqlCommand = _
                   SQL_Builder.Build_SelectAll_Command(TableName_, RowID & " = @" & RowID & " " & "")

                With _SqlCommand
                    .Connection = _SqlConnection
                    .CommandTimeout = 2000
                    .Parameters.AddWithValue("@" & RowID, RowID_)
                End With

                _SqlDataAdapter.SelectCommand = _SqlCommand
                _SqlDataAdapter.Fill(_DataSet)
            Catch ex As SqlException
                With Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Select_By_RowID"
                End With
                ' The error is rethrown after logging, so callers get an exception instead of an
                ' empty result, and the Return below is skipped.
                Throw
            Catch ex As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_By_RowID"
                End With
                Throw
            Finally
                _SqlCommand.Dispose()
                _SqlDataAdapter.Dispose()
                ' Runs on both success and failure, so the connection is closed whether Fill
                ' succeeds or throws.
                If _SqlConnection.State = ConnectionState.Open Then _SqlConnection.Close()
            End Try
            Return _DataSet.Tables(0)
        End Function
        ''' <summary>
        ''' Returns the current company's rows with the inserting and updating users' names added,
        ''' filtered by active state and by the caller's extra condition.
        ''' </summary>
        Public Function Select_All(ByVal IsActive_ As Enums.IsActive, ByVal Where_ As String) As DataTable
            Dim _SqlDataAdapter As New SqlDataAdapter
            Dim _DataSet As New DataSet
            Dim _SqlConnection As New SqlConnection(CnString)
            Dim _SqlCommand As New SqlClient.SqlCommand
            Try
                Dim IsActiveString As String = ""
                ' The enum picks an extra AND clause; All, or any value outside the three cases,
                ' leaves the string empty and applies no active filter.
                Select Case IsActive_
                    Case Enums.IsActive.All
                        IsActiveString = ""
                    Case Enums.IsActive.ActiveOnly
                        IsActiveString = "and (A.IsActive=1)"
                    Case Enums.IsActive.NotActiveOnly
                        IsActiveString = "and (A.IsActive=0)"
                End Select

                ' The inner query joins SC_UserInfo twice with LEFT JOIN, so a row with no
                ' matching user, e.g. a NULL UpdatedBy, still appears with a NULL name.
                Dim Str_ As String = ""
                Str_ &= "SELECT A.*" & vbNewLine
                Str_ &= ",U1.RowName AS InsertedBy_N" & vbNewLine
                Str_ &= ",U2.RowName AS UpdatedBy_N" & vbNewLine
                Str_ &= "FROM SL_SaleCenter A" & vbNewLine
                Str_ &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbNewLine
                Str_ &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbNewLine
                Str_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
                Str_ &= IsActiveString & vbNewLine

                ' Wrapping the inner query as Q lets Where_ filter on the alias columns
                ' InsertedBy_N and UpdatedBy_N; Where_ is appended as given after WHERE (1=1), so
                ' it must be empty or begin with AND, e.g. "AND (Q.RowName LIKE N'%x%')".
                Dim _Str As String = ""
                ' READ UNCOMMITTED lets the read see rows from transactions that are not yet
                ' committed instead of waiting on their locks.
                _Str &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
                _Str &= "SELECT * FROM " & vbNewLine
                _Str &= "(" & Str_ & ")Q" & vbNewLine
                _Str &= "WHERE (1=1) " & vbNewLine
                _Str &= Where_ & vbNewLine
                _Str &= "" & vbNewLine

                _SqlConnection.Open()
                With _SqlCommand
                    .Connection = _SqlConnection
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = _Str
                    ' Only the company id is a parameter; the active filter and Where_ are built
                    ' into the text.
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                End With

                _SqlDataAdapter.SelectCommand = _SqlCommand
                _SqlDataAdapter.Fill(_DataSet)
            Catch ex As SqlException
                With Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Select_All_"
                End With
                Throw
            Catch ex As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_All_"
                End With
                Throw
            Finally
                _SqlCommand.Dispose()
                _SqlDataAdapter.Dispose()
                If _SqlConnection.State = ConnectionState.Open Then _SqlConnection.Close()
            End Try
            Return _DataSet.Tables(0)
        End Function


        ''' <summary>
        ''' Returns True when no other row of the current company has this code in any of three
        ''' forms; RowID_ is excluded so an edited row does not clash with itself, and for a new row
        ''' the caller passes an id that matches no row.
        ''' </summary>
        Public Function IsUnique_RowCode(ByVal RowCode_ As String, ByVal RowID_ As Long) As Boolean
            Dim Ret_ As Boolean = False
            Dim _SqlConnection As New SqlConnection(CnString)
            Dim _SqlCommand As New SqlClient.SqlCommand
            Try
                Dim Count_ As Long

                Dim _Str As String = ""
                _Str &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
                _Str &= "SELECT COUNT(*) " & vbNewLine
                _Str &= "FROM SL_SaleCenter A" & vbNewLine
                _Str &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
                ' LIKE adds no wildcards of its own, but % or _ inside the code still act as
                ' patterns, so the code "A_1" also matches a stored "AB1".
                _Str &= "AND ((A.RowCode LIKE N'' + @RowCode + '')" & vbNewLine
                _Str &= "OR (A.RowCode LIKE N'' + @RowCode_Farsi + '')" & vbNewLine
                _Str &= "OR (A.RowCode LIKE N'' + @RowCode_Arabic + ''))" & vbNewLine
                _Str &= "AND (A.RowID <> @RowID)" & vbNewLine
                _Str &= "" & vbNewLine

                _SqlConnection.Open()
                With _SqlCommand
                    .Connection = _SqlConnection
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = _Str
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@RowCode", RowCode_)
                    ' The same count also checks the two forms of the input returned by GetFarsi
                    ' and GetArabic.
                    .Parameters.AddWithValue("@RowCode_Farsi", WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(RowCode_))
                    .Parameters.AddWithValue("@RowCode_Arabic", WelmeviaLibrary.WelmeviaValidation.Validating.GetArabic(RowCode_))
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                Count_ = 0
                ' Any count above zero, e.g. 1 for one other row with the code, gives False.
                Count_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(_SqlCommand.ExecuteScalar, 0)

                If (Count_ = 0) Then
                    Ret_ = True
                Else
                    Ret_ = False
                End If
            Catch ex As SqlException
                With Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "IsUnique_RowCode"
                End With
            Catch ex As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "IsUnique_RowCode"
                End With
            Finally
                ' The command is released by setting it to Nothing rather than calling Dispose;
                ' the connection is closed on the next line.
                _SqlCommand = Nothing
                If _SqlConnection.State = ConnectionState.Open Then _SqlConnection.Close()
            End Try
            Return Ret_
        End Function

        ''' <summary>
        ''' Same check as IsUnique_RowCode, applied to the name, and with the same RowID_ exclusion
        ''' and error handling.
        ''' </summary>
        Public Function IsUnique_RowName(ByVal RowName_ As String, ByVal RowID_ As Long) As Boolean
            Dim Ret_ As Boolean = False
            Dim _SqlConnection As New SqlConnection(CnString)
            Dim _SqlCommand As New SqlClient.SqlCommand
            Try
                Dim Count_ As Long

                Dim Str_ As String = ""
                Str_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
                Str_ &= "SELECT COUNT(*) " & vbNewLine
                Str_ &= "FROM SL_SaleCenter A" & vbNewLine
                Str_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
                ' The name is compared with =, not LIKE, so % and _ in a name are matched
                ' literally; case and accent matching follow the column's collation.
                Str_ &= "AND ((A.RowName = N'' + @RowName + '')" & vbNewLine
                Str_ &= "OR (A.RowName = N'' + @RowName_Farsi + '')" & vbNewLine
                Str_ &= "OR (A.RowName = N'' + @RowName_Arabic + ''))" & vbNewLine
                Str_ &= "AND (A.RowID <> @RowID)" & vbNewLine
                Str_ &= "" & vbNewLine

                _SqlConnection.Open()
                With _SqlCommand
                    .Connection = _SqlConnection
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = Str_
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@RowName", RowName_)
                    .Parameters.AddWithValue("@RowName_Farsi", WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(RowName_))
                    .Parameters.AddWithValue("@RowName_Arabic", WelmeviaLibrary.WelmeviaValidation.Validating.GetArabic(RowName_))
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                Count_ = 0
                ' As in the code check, a result of 0 is the only value that gives True.
                Count_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(_SqlCommand.ExecuteScalar, 0)

                If (Count_ = 0) Then
                    Ret_ = True
                Else
                    Ret_ = False
                End If
            Catch ex As SqlException
                With Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "IsUnique_RowName"
                End With
            Catch ex As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "IsUnique_RowName"
                End With
            Finally
                _SqlCommand = Nothing
                If _SqlConnection.State = ConnectionState.Open Then _SqlConnection.Close()
            End Try
            Return Ret_
        End Function

    End Class
End Namespace
