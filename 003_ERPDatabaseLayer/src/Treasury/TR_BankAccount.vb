' Reads and writes bank-account rows of the TR_BankAccount table for the company and user held in
' ERP_Common.PublicVariables. Insert_, Update_ and Delete_ get a command from the WelmeviaSQL
' builder and run it on the connection and transaction stored in this object, so a caller can
' group several writes into one transaction that it commits or rolls back itself. The select and
' uniqueness checks instead open and close a private connection built from
' PublicVariables.CnString, outside that transaction. Every method catches only SqlException,
' shows it through Msg.ErrSql and returns False or Nothing rather than rethrowing.
Imports System.Data
Imports System.Data.SqlClient

Imports System

Imports ERP_Common
Imports WelmeviaLibrary

Namespace Treasury
    Public Class TR_BankAccount
        ''' <summary>
        ''' Column-name constants. The builder calls pair them by position with their value arrays,
        ''' while Select_All and the uniqueness checks repeat the same names as literal SQL text, so
        ''' a renamed column must be changed in both places.
        ''' </summary>
        Public Const TableName_ As String = "TR_BankAccount"
        Public Const RowID As String = "RowID"
        Public Const GN_Company_ID As String = "GN_Company_ID"
        Public Const AC_Fix_RemainedType_ID As String = "AC_Fix_RemainedType_ID"
        Public Const RowCode As String = "RowCode"
        Public Const RowName As String = "RowName"
        Public Const RemainedTot As String = "RemainedTot"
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
        ''' After the parameterless constructor both stay Nothing until the properties are set.
        ''' ExecuteNonQuery needs an open connection, and needs this transaction set whenever that
        ''' connection has one pending.
        ''' </summary>
        Private Transaction_ As SqlClient.SqlTransaction
        Private Connection_ As SqlClient.SqlConnection

        Public Property Transaction As SqlClient.SqlTransaction
            Get
                Return Transaction_
            End Get
            Set(value As SqlClient.SqlTransaction)
                Transaction_ = value
            End Set
        End Property

        Public Property Connection As SqlClient.SqlConnection
            Get
                Return Connection_
            End Get
            Set(value As SqlClient.SqlConnection)
                Connection_ = value
            End Set
        End Property


        Public Sub New(_Transaction As SqlClient.SqlTransaction, _Connection As SqlClient.SqlConnection)
            Transaction_ = _Transaction
            Connection_ = _Connection
        End Sub

        Public Sub New()

        End Sub


#Region "Methods"

        ''' <summary>
        ''' Adds one account, stamping the company and InsertedBy from the current session and the
        ''' insert date and time from FarsiDate.strFarsiDate and MyFormatTime, so the caller never
        ''' chooses them. Returns True when ExecuteNonQuery reports at least one affected row, and
        ''' False otherwise.
        ''' </summary>
        Public Function Insert_(ByVal RowCode_ As String, ByVal RowName_ As String, ByVal AC_Fix_RemainedType_ID_ As Integer, ByVal RemainedTot_ As Decimal, ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean
            Insert_ = False

            Dim Command_ As New SqlCommand

            Try

                Dim GN_Company_ID_ As New Integer
                Dim InsertedBy_ As New Integer

                GN_Company_ID_ = ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID
                InsertedBy_ = ERP_Common.PublicVariables.CurrentUserInfo_.RowID


                Dim FDateInsert_ As String = FarsiDate.strFarsiDate
                Dim FTimeInsert_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()

                ' The two arrays are matched by index, so column i receives value i. Adding a
                ' column means inserting into both arrays at the same position; otherwise values
                ' land in the wrong columns. IsActive, UpdatedBy and the update-time columns are
                ' left out of the insert.
                Command_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_,
                                                   New Object() {GN_Company_ID,
                                                                 RowCode,
                                                                 RowName,
                                                                 RowDesc,
                                                                 UniqueIdentifierValue,
                                                                 RemainedTot,
                                                                 AC_Fix_RemainedType_ID,
                                                                 InsertedBy,
                                                                 FDateInsert,
                                                                 FTimeInsert},
                                                   New Object() {GN_Company_ID_,
                                                                 RowCode_,
                                                                 RowName_,
                                                                 RowDesc_,
                                                                 UniqueIdentifierValue_,
                                                                 RemainedTot_,
                                                                 AC_Fix_RemainedType_ID_,
                                                                 InsertedBy_,
                                                                 FDateInsert_,
                                                                 FTimeInsert_}
                                               )

                ' Binding the shared connection and transaction here makes the insert commit or
                ' roll back together with the caller's other work.
                With Command_
                    .Connection = Connection_
                    .Transaction = Transaction_
                End With

                Dim Result_ As Integer = Command_.ExecuteNonQuery()
                If Result_ > 0 Then Insert_ = True


            Catch SqlExp_ As SqlException
                ' Insert_ was set to False first, so after the message the function returns False,
                ' and Finally still disposes the command. Any other exception, such as one from a
                ' missing connection, passes to the caller.
                Msg.ErrSql(Msg.GetFarsiException(SqlExp_))
                Exit Function
            Finally
                Command_.Dispose()
            End Try

        End Function

        ''' <summary>
        ''' Overwrites the editable columns of the row whose RowID matches, including IsActive,
        ''' which Insert_ does not set, and leaves the insert audit columns untouched. The company
        ''' is not part of the WHERE text, so the row is found by RowID alone. A RowID that matches
        ''' nothing yields False without any message.
        ''' </summary>
        Public Function Update_(ByVal RowID_ As Int64, ByVal RowCode_ As String, ByVal RowName_ As String, ByVal AC_Fix_RemainedType_ID_ As Integer, ByVal RemainedTot_ As Decimal, ByVal RowDesc_ As String, ByVal IsActive_ As Boolean) As Boolean
            Update_ = False

            Dim Command_ As New SqlCommand

            Try
                Dim UpdatedBy_ As New Integer
                UpdatedBy_ = ERP_Common.PublicVariables.CurrentUserInfo_.RowID

                Dim FDateUpdate_ As String = FarsiDate.strFarsiDate
                Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()
                ' Both strings are SQL expression text behind a marker prefix, not plain values.
                ' GETDATE() reads the server clock, and RowUpdateVersion + 1 builds on the row's
                ' stored version, so a stored 4 would become 5.
                Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
                Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

                Command_ = WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_,
                                                 New Object() {RowCode,
                                                               RowName,
                                                               IsActive,
                                                               RowDesc,
                                                               RemainedTot,
                                                               AC_Fix_RemainedType_ID,
                                                               UpdatedBy,
                                                               FDateUpdate,
                                                               FTimeUpdate,
                                                               UpdateServerDateTime,
                                                               RowUpdateVersion},
                                                 New Object() {RowCode_,
                                                               RowName_,
                                                               IsActive_,
                                                               RowDesc_,
                                                               RemainedTot_,
                                                               AC_Fix_RemainedType_ID_,
                                                               UpdatedBy_,
                                                               FDateUpdate_,
                                                               FTimeUpdate_,
                                                               UpdateServerDateTime_,
                                                               RowUpdateVersion_},
                                                 "(RowID = @RowID)"
                                               )
                With Command_
                    .Connection = Connection_
                    .Transaction = Transaction_
                    ' The parameter name must match the @RowID written in the WHERE text handed to
                    ' the builder, and the parameter must be added before execution.
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                Dim Result_ As Integer = Command_.ExecuteNonQuery()
                If Result_ > 0 Then Update_ = True

            Catch SqlExp_ As SqlException
                Msg.ErrSql(Msg.GetFarsiException(SqlExp_))
                Exit Function
            Finally
                Command_.Dispose()
            End Try

        End Function

        ''' <summary>
        ''' Removes the row whose RowID matches, with no company check, inside the shared
        ''' transaction. Returns False when no row matched or when a SqlException, such as a
        ''' constraint violation, was reported.
        ''' </summary>
        Public Function Delete_(ByVal RowID_ As Int64) As Boolean
            Delete_ = False

            Dim Command_ As New SqlCommand

            Try
                ' As in Insert_, the column and value arrays pair by index. Here the single pair
                ' RowID and RowID_ identifies the row.
                Command_ = WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_,
                                                New Object() {RowID},
                                                New Object() {RowID_}
                                            )
                With Command_
                    .Connection = Connection_
                    .Transaction = Transaction_
                End With

                Dim Result_ As Integer = Command_.ExecuteNonQuery()
                If Result_ > 0 Then Delete_ = True

            Catch SqlExp_ As SqlException
                Msg.ErrSql(Msg.GetFarsiException(SqlExp_))
                Exit Function
            Finally
                Command_.Dispose()
            End Try

        End Function
#End Region

#Region "Selects"
        ''' <summary>
        ''' Loads the row with the given RowID. The local Connection_ hides the field of the same
        ''' name, so this read runs on its own connection from CnString and not inside the shared
        ''' transaction. After a SqlException, Finally closes the connection and the function
        ''' returns Nothing.
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable

            Dim Command_ As New SqlCommand
            Dim Connection_ As New SqlConnection(PublicVariables.CnString)
            Dim Adapter_ As New SqlDataAdapter
            Dim Dataset_ As New DataSet

            Try
                Connection_.Open()

                Command_ = WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_,
                                                                    "RowID = @RowID"
                                                                )

                With Command_
                    .Connection = Connection_
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                Adapter_.SelectCommand = Command_
                Adapter_.Fill(Dataset_)

            Catch SqlExp_ As SqlException
                Msg.ErrSql(Msg.GetFarsiException(SqlExp_))
                Exit Function
            Finally
                Command_.Dispose()
                Adapter_.Dispose()

                If Connection_.State = ConnectionState.Open Then Connection_.Close()
            End Try

            ' Fill creates one table for the single SELECT, so Tables(0) is that result, with zero
            ' rows when the RowID does not exist.
            Return Dataset_.Tables(0)
        End Function

        ''' <summary>
        ''' Lists the current company's accounts with display names joined in, filtered by active
        ''' state and by the caller's extra condition. Where_ is appended verbatim after WHERE (1=1)
        ''' of the outer query, so it must be empty or start with AND. Because the joined names are
        ''' real columns of the derived table Q, it may refer to them. For example, IsActive.Yes
        ''' with Where_ = "AND (InsertedBy_N = N'x')" keeps only active rows inserted by that user.
        ''' </summary>
        Public Function Select_All(ByVal IsActive_ As ERP_Common.Enums.IsActive, ByVal Where_ As String) As DataTable

            Dim Command_ As New SqlCommand
            Dim Connection_ As New SqlConnection(PublicVariables.CnString)
            Dim Adapter_ As New SqlDataAdapter
            Dim Dataset_ As New DataSet

            Try
                Dim IsActiveStr_ As String = ""
                ' Any IsActive value other than these three leaves the filter empty, which behaves
                ' like All.
                Select Case IsActive_
                    Case Enums.IsActive.All
                        IsActiveStr_ = ""
                    Case Enums.IsActive.Yes
                        IsActiveStr_ = "and (A.IsActive=1)"
                    Case Enums.IsActive.No
                        IsActiveStr_ = "and (A.IsActive=0)"
                End Select

                Dim StrSQL_ As String = ""

                StrSQL_ = ""
                StrSQL_ &= "SELECT A.*" & vbCrLf
                ' Each _N column carries a display name. LEFT JOIN keeps accounts whose type or
                ' user row is missing, with that name column NULL.
                StrSQL_ &= ",RT.RowName AS AC_Fix_RemainedType_ID_N" & vbCrLf
                StrSQL_ &= ",U1.RowName AS InsertedBy_N" & vbCrLf
                StrSQL_ &= ",U2.RowName AS UpdatedBy_N" & vbCrLf

                StrSQL_ &= "FROM TR_BankAccount A " & vbCrLf
                StrSQL_ &= "LEFT JOIN AC_Fix_RemainedType RT ON A.AC_Fix_RemainedType_ID = RT.RowID" & vbCrLf
                StrSQL_ &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
                StrSQL_ &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf

                StrSQL_ &= "WHERE (1=1)" & vbCrLf
                StrSQL_ &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf

                StrSQL_ &= IsActiveStr_ & vbCrLf

                ' READ UNCOMMITTED lets the query read without waiting on other transactions'
                ' locks, at the cost of possibly returning rows that are later rolled back.
                Dim AllStr_ As String = ""
                AllStr_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                AllStr_ &= "SELECT * FROM " & vbCrLf
                AllStr_ &= "(" & StrSQL_ & ")Q" & vbCrLf
                AllStr_ &= "WHERE (1=1) " & vbCrLf
                AllStr_ &= Where_ & vbCrLf
                AllStr_ &= "" & vbCrLf

                Connection_.Open()
                With Command_
                    .Connection = Connection_
                    .CommandType = CommandType.Text
                    .CommandText = AllStr_
                    ' The company and IsActive filters sit inside Q, so even an OR in Where_ only
                    ' chooses among rows that already passed them.
                    .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                End With

                Adapter_.SelectCommand = Command_
                Adapter_.Fill(Dataset_)

            Catch SqlExp_ As SqlException
                Msg.ErrSql(Msg.GetFarsiException(SqlExp_))
                Exit Function
            Finally
                Command_.Dispose()
                Adapter_.Dispose()

                If Connection_.State = ConnectionState.Open Then Connection_.Close()
            End Try

            Return Dataset_.Tables(0)
        End Function

        ''' <summary>
        ''' Returns True when no other account of the current company has a code matching RowCode_
        ''' as given, as converted by GetFarsi, or as converted by GetArabic. Pass the edited row's
        ''' RowID so that row is not counted against itself. Matching uses LIKE, so % or _ in the
        ''' code act as wildcards: a code of A_1 also matches an existing AB1. A SqlException leaves
        ''' the result False, so a failed check reads as not unique.
        ''' </summary>
        Public Function IsUnique_RowCode(ByVal RowCode_ As String, ByVal RowID_ As Int64) As Boolean

            IsUnique_RowCode = False

            Dim Command_ As New SqlCommand
            Dim Connection_ As New SqlConnection(PublicVariables.CnString)

            Try

                Dim FindWord_ As Int64 = 0
                Dim AllStr_ As String = ""
                AllStr_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                AllStr_ &= "SELECT COUNT(*) " & vbCrLf
                AllStr_ &= "FROM TR_BankAccount A" & vbCrLf
                AllStr_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                AllStr_ &= "AND ((A.RowCode LIKE N'' + @RowCode + '')" & vbCrLf
                AllStr_ &= "OR (A.RowCode LIKE N'' + @RowCode_Farsi + '')" & vbCrLf
                AllStr_ &= "OR (A.RowCode LIKE N'' + @RowCode_Arabic + ''))" & vbCrLf
                AllStr_ &= "AND (A.RowID <> @RowID)" & vbCrLf
                AllStr_ &= "" & vbCrLf

                Connection_.Open()
                With Command_
                    .Connection = Connection_
                    .CommandType = CommandType.Text
                    .CommandText = AllStr_
                    .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@RowCode", RowCode_)
                    .Parameters.AddWithValue("@RowCode_Farsi", WelmeviaValidation.Validating.GetFarsi(RowCode_))
                    .Parameters.AddWithValue("@RowCode_Arabic", WelmeviaValidation.Validating.GetArabic(RowCode_))
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                ' COUNT(*) gives the number of conflicting rows, and any value other than zero
                ' means the code is taken.
                FindWord_ = WelmeviaValidation.Validating.GetNumericValue(Command_.ExecuteScalar, 0)
                If FindWord_ = 0 Then
                    IsUnique_RowCode = True
                Else
                    IsUnique_RowCode = False
                End If
            Catch SqlExp_ As SqlException
                Msg.ErrSql(Msg.GetFarsiException(SqlExp_))
                Exit Function
            Finally
                Command_ = Nothing
                If Connection_.State = ConnectionState.Open Then Connection_.Close()
            End Try

        End Function

        ''' <summary>
        ''' Works like IsUnique_RowCode but for RowName, and uses = instead of LIKE, so % and _
        ''' match only themselves. Whether letter case matters depends on the column's collation.
        ''' </summary>
        Public Function IsUnique_RowName(ByVal RowName_ As String, ByVal RowID_ As Int64) As Boolean

            IsUnique_RowName = False

            Dim Command_ As New SqlCommand
            Dim Connection_ As New SqlConnection(PublicVariables.CnString)

            Try

                Dim FindWord_ As Int64 = 0
                Dim AllStr_ As String = ""
                AllStr_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                AllStr_ &= "SELECT COUNT(*) " & vbCrLf
                AllStr_ &= "FROM TR_BankAccount A" & vbCrLf
                AllStr_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                AllStr_ &= "AND ((A.RowName = N'' + @RowName + '')" & vbCrLf
                AllStr_ &= "OR (A.RowName = N'' + @RowName_Farsi + '')" & vbCrLf
                AllStr_ &= "OR (A.RowName = N'' + @RowName_Arabic + ''))" & vbCrLf
                AllStr_ &= "AND (A.RowID <> @RowID)" & vbCrLf
                AllStr_ &= "" & vbCrLf

                Connection_.Open()
                With Command_
                    .Connection = Connection_
                    .CommandType = CommandType.Text
                    .CommandText = AllStr_
                    .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@RowName", RowName_)
                    .Parameters.AddWithValue("@RowName_Farsi", WelmeviaValidation.Validating.GetFarsi(RowName_))
                    .Parameters.AddWithValue("@RowName_Arabic", WelmeviaValidation.Validating.GetArabic(RowName_))
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                FindWord_ = WelmeviaValidation.Validating.GetNumericValue(Command_.ExecuteScalar, 0)
                If FindWord_ = 0 Then
                    IsUnique_RowName = True
                Else
                    IsUnique_RowName = False
                End If
            Catch SqlExp_ As SqlException
                Msg.ErrSql(Msg.GetFarsiException(SqlExp_))
                Exit Function
            Finally
                Command_ = Nothing
                If Connection_.State = ConnectionState.Open Then Connection_.Close()
            End Try

        End Function

#End Region
    End Class

End Namespace
