' Stores and reads rows that link two customers, with a relation text, for the current company.
' Insert_, Update_ and Delete_ run on a Connection and Transaction supplied by the caller, through
' the constructor or the properties, so several writes can share one unit of work. The select and
' count methods open their own connection from PublicVariables.CnString and close it in Finally.
' Every method catches its exceptions, writes the message, number and routine name into
' PublicVariables.Err_, and returns a fallback (False, an empty DataTable or 0) instead of
' throwing, so callers must check both. PublicVariables.CurrentCompanyInfo_ and CurrentUserInfo_
' must be set before any call that reads them.
Imports WelmeviaLibrary
Imports ERP_Common

Imports System.Data.SqlClient
Namespace Banking
    Public Class BN_CustomersRelations

        ''' <summary>
        ''' Prefix for ErrRutine, so an error record names the class and the failing method, e.g.
        ''' "...BN_CustomersRelations.Insert_".
        ''' </summary>
        Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Banking.BN_CustomersRelations."

#Region "Table Columns Name"


        ''' <summary>
        ''' Table name passed to the SQL builder by the write methods and Select_By_RowID; the
        ''' hand-written queries repeat the literal name instead.
        ''' </summary>
        Public Const TableName_ As String = "BN_CustomersRelations"

        Public Const RowID As String = "RowID"


        Public Const GN_Company_ID As String = "GN_Company_ID"

        ''' <summary>
        ''' Side 1 of a relation; Select_By_BN_Customer_ID_1 and Get_COUNT_Relations filter on this
        ''' column.
        ''' </summary>
        Public Const BN_Customer_ID_1 As String = "BN_Customer_ID_1"

        ''' <summary>
        ''' Side 2 of a relation; the list query joins this column to BN_Customer to show that
        ''' customer's person code and name.
        ''' </summary>
        Public Const BN_Customer_ID_2 As String = "BN_Customer_ID_2"

        Public Const RelationToCustomer1 As String = "RelationToCustomer1"

        Public Const IsActive As String = "IsActive"
        Public Const RowDesc As String = "RowDesc"
        Public Const InsertedBy As String = "InsertedBy"
        Public Const UpdatedBy As String = "UpdatedBy"

        ''' <summary>
        ''' The four F* columns hold strings from FarsiDate.strFarsiDate and Common.MyFormatTime,
        ''' not SQL date types.
        ''' </summary>
        Public Const FDateInsert As String = "FDateInsert"
        Public Const FDateUpdate As String = "FDateUpdate"
        Public Const FTimeInsert As String = "FTimeInsert"
        Public Const FTimeUpdate As String = "FTimeUpdate"

        ''' <summary>
        ''' Only Update_ writes UpdateServerDateTime and RowUpdateVersion, as server-side SQL
        ''' expressions rather than client values.
        ''' </summary>
        Public Const InsertServerDateTime As String = "InsertServerDateTime"
        Public Const UpdateServerDateTime As String = "UpdateServerDateTime"
        Public Const RowUpdateVersion As String = "RowUpdateVersion"

        ''' <summary>
        ''' Written only by Insert_; Update_ leaves it unchanged.
        ''' </summary>
        Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"

#End Region

#Region "Instance"

        ''' <summary>
        ''' Used only by Insert_, Update_ and Delete_; it must belong to Connection, since both are
        ''' assigned to the same command.
        ''' </summary>
        Public Property Transaction() As System.Data.SqlClient.SqlTransaction
            Get
                Return Transaction_
            End Get
            Set(ByVal Value As System.Data.SqlClient.SqlTransaction)
                Transaction_ = Value
            End Set
        End Property
        Private Transaction_ As System.Data.SqlClient.SqlTransaction

        ''' <summary>
        ''' Connection for the write methods only; the class never opens or closes it, so the caller
        ''' owns its lifetime.
        ''' </summary>
        Public Property Connection() As System.Data.SqlClient.SqlConnection
            Get
                Return Connection_
            End Get
            Set(ByVal Value As System.Data.SqlClient.SqlConnection)
                Connection_ = Value
            End Set
        End Property
        Private Connection_ As System.Data.SqlClient.SqlConnection

#End Region

        Public Sub New(ByVal _Transaction As System.Data.SqlClient.SqlTransaction, ByVal _Connection As System.Data.SqlClient.SqlConnection)
            Transaction_ = _Transaction
            Connection_ = _Connection
        End Sub

        ''' <summary>
        ''' With this constructor Connection (and Transaction, if needed) must be set before calling
        ''' a write method; the select and count methods do not need them.
        ''' </summary>
        Public Sub New()

        End Sub


        ''' <summary>
        ''' Inserts one relation and returns True if the command ran without an exception. Company,
        ''' inserting user, date and time are filled here, not by the caller.
        ''' </summary>
        Public Function Insert_(ByVal BN_Customer_ID_1_ As Int64, _
                               ByVal BN_Customer_ID_2_ As Int64, _
                               ByVal RelationToCustomer1_ As String, _
                               ByVal RowDesc_ As String, _
                               ByVal UniqueIdentifierValue_ As String _
                               ) As Boolean
            Dim Result_ As Boolean = False
            ' Starting with a real command means Finally can call Dispose even when an exception
            ' is raised before the builder's command replaces it.
            Dim Cm_ As New SqlClient.SqlCommand

            Try
                ' CInt raises an overflow for a RowID above Int32 range; the general Catch records
                ' it and the method returns False.
                Dim GN_Company_ID_ As Int32 = CInt(PublicVariables.CurrentCompanyInfo_.RowID)
                Dim InsertedBy_ As Int32 = CInt(PublicVariables.CurrentUserInfo_.RowID)

                Dim FDateInsert_ As String = FarsiDate.strFarsiDate
                Dim FTimeInsert_ As String = Common.Common.MyFormatTime()


                ' Fields_ and Values_ are matched by position: a new column must be added at the
                ' same index in both arrays, or values land in the wrong columns.
                Dim Fields_ As Object() = {GN_Company_ID, _
                                                             BN_Customer_ID_1, _
                                                             BN_Customer_ID_2, _
                                                             RelationToCustomer1, _
                                                             RowDesc, _
                                                             UniqueIdentifierValue, _
                                                             InsertedBy, _
                                                             FDateInsert, _
                                                             FTimeInsert _
                                                             }

                Dim Values_ As Object() = {GN_Company_ID_, _
                                           BN_Customer_ID_1_, _
                                           BN_Customer_ID_2_, _
                                           RelationToCustomer1_, _
                                           RowDesc_, _
                                           UniqueIdentifierValue_, _
                                           InsertedBy_, _
                                           FDateInsert_, _
                                           FTimeInsert_ _
                                          }

                ' The builder gets the table name with the paired arrays and returns the command
                ' that performs the insert.
                Cm_ = WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, Fields_, Values_)
                With Cm_
                    .Connection = Connection_
                    .Transaction = Transaction_
                    ' 300 seconds, longer than the default command timeout.
                    .CommandTimeout = 300
                End With

                '------------
                Cm_.ExecuteNonQuery()
                ' True only means no exception; the number of affected rows is not checked.
                Result_ = True


            Catch ex As System.Data.SqlClient.SqlException
                With PublicVariables.Err_
                    .ErrDesc = ex.Message
                    ' Combines the VB error number and the SqlException error code as
                    ' "number/code" text.
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Insert_"
                End With

            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Insert_"
                End With

            Finally
                ' Disposes only the command; Connection_ and Transaction_ remain open for the
                ' caller to commit or roll back.
                Cm_.Dispose()
            End Try
            Return Result_
        End Function


        ''' <summary>
        ''' Updates the relation with RowID_. Company, InsertedBy and UniqueIdentifierValue are not
        ''' touched, and the row is found by RowID alone, without a company filter.
        ''' </summary>
        Public Function Update_(ByVal RowID_ As Int64, _
                                           ByVal BN_Customer_ID_1_ As Int64, _
                                           ByVal BN_Customer_ID_2_ As Int64, _
                                           ByVal RelationToCustomer1_ As String, _
                                           ByVal RowDesc_ As String _
                                           ) As Boolean
            Dim Result_ As Boolean = False
            Dim Cm_ As New SqlClient.SqlCommand
            Try
                Dim UpdatedBy_ As Int32 = CInt(PublicVariables.CurrentUserInfo_.RowID)

                Dim FDateUpdate_ As String = FarsiDate.strFarsiDate
                Dim FTimeUpdate_ As String = Common.Common.MyFormatTime()

                '----------------------------------------------------------
                Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
                ' Both values carry the <<Sql_Keyword>> tag and are SQL expression text, not data,
                ' so the server stamps its own time and the version goes up by one per update,
                ' e.g. 4 becomes 5.
                Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "


                ' Same positional pairing as in Insert_: each field name matches the value at the
                ' same index in Values_.
                Dim Fields_ As Object() = {BN_Customer_ID_1, _
                                           BN_Customer_ID_2, _
                                           RelationToCustomer1, _
                                           RowDesc, _
                                           UpdatedBy, _
                                           FDateUpdate, _
                                           FTimeUpdate, _
                                           UpdateServerDateTime, _
                                           RowUpdateVersion _
                                           }

                Dim Values_ As Object() = {BN_Customer_ID_1_, _
                                           BN_Customer_ID_2_, _
                                           RelationToCustomer1_, _
                                           RowDesc_, _
                                           UpdatedBy_, _
                                           FDateUpdate_, _
                                           FTimeUpdate_, _
                                           UpdateServerDateTime_, _
                                           RowUpdateVersion_ _
                                          }

                ' The builder receives the WHERE text as written; the @RowID parameter it refers
                ' to is only added below, and the names must match.
                Cm_ = WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, Fields_, Values_, "(RowID = @RowID)")
                With Cm_
                    .Connection = Connection_
                    .Transaction = Transaction_
                    ' RowID_ is Int64, so AddWithValue sends it as a bigint.
                    .Parameters.AddWithValue("@RowID", RowID_)

                    '------------
                    Cm_.ExecuteNonQuery()
                    ' No CommandTimeout is set here, so this update uses the SqlCommand default,
                    ' unlike Insert_ and Delete_.
                    Result_ = True
                End With
            Catch ex As System.Data.SqlClient.SqlException
                With PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Update_"
                End With
            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Update_"
                End With
            Finally
                Cm_.Dispose()
            End Try

            Return Result_
        End Function

        ''' <summary>
        ''' Removes the row with RowID_ outright; no IsActive flag is set and no company filter is
        ''' used.
        ''' </summary>
        Public Function Delete_(ByVal RowID_ As Int64) As Boolean
            Dim Result_ As Boolean = False
            Dim Cm_ As New SqlClient.SqlCommand

            Try
                ' The single RowID field/value pair gives the builder the row condition for the
                ' delete.
                Dim Fields_ As Object() = {RowID}
                Dim Values_ As Object() = {RowID_}

                Cm_ = WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, Fields_, Values_)
                With Cm_
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300
                End With


                '------------
                Cm_.ExecuteNonQuery()
                Result_ = True


            Catch ex As System.Data.SqlClient.SqlException
                With PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Delete_"
                End With

            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Delete_"
                End With

            Finally
                Cm_.Dispose()
            End Try
            Return Result_
        End Function


        ''' <summary>
        ''' Reads one row on its own connection, so it is not part of Transaction_ and does not see
        ''' that transaction's uncommitted writes.
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Int64) As System.Data.DataTable
            Dim Ds_ As New System.Data.DataSet
            Dim Da_ As New SqlClient.SqlDataAdapter()
            Dim Cn_ As SqlClient.SqlConnection = New SqlConnection(PublicVariables.CnString)
            Dim Cm_ As New SqlClient.SqlCommand

            Try
                Cn_.Open()

                Cm_ = WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
                With Cm_
                    .Connection = Cn_
                    ' 2000 seconds, so a slow read waits far longer than the write commands before
                    ' giving up.
                    .CommandTimeout = 2000
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                Da_.SelectCommand = Cm_
                Da_.Fill(Ds_)
            Catch ex As System.Data.SqlClient.SqlException
                With PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Select_By_RowID"
                End With

            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_By_RowID"
                End With

            Finally
                Cm_.Dispose()
                Da_.Dispose()
                ' Close only if Open succeeded; when Open itself failed there is nothing to close.
                If Cn_.State = ConnectionState.Open Then
                    Cn_.Close()
                End If
            End Try
            ' A successful query with no match returns a table that has columns but zero rows;
            ' after a failure no table exists and a new table with no columns is returned.
            If Ds_.Tables.Count = 0 Then Return New System.Data.DataTable
            Return Ds_.Tables(0)
        End Function

        ''' <summary>
        ''' Lists relations whose side 1 is BN_Customer_ID_1_, with the side-2 customer's person
        ''' code and name and the inserting and updating user names. IsActive_ and the raw Where_
        ''' text narrow the result.
        ''' </summary>
        Public Function Select_By_BN_Customer_ID_1(ByVal IsActive_ As ERP_Common.Enums.IsActive, ByVal BN_Customer_ID_1_ As Int64, ByVal Where_ As String) As System.Data.DataTable
            Dim Ds_ As New System.Data.DataSet
            Dim Da_ As New SqlClient.SqlDataAdapter()
            Dim Cn_ As SqlClient.SqlConnection = New SqlConnection(PublicVariables.CnString)
            Dim Cm_ As New SqlClient.SqlCommand

            Try
                '----------------------------------------------------------------------------------
                Dim IsActive_Where As String = ""
                ' Any enum value not listed here leaves IsActive_Where empty, which behaves like
                ' All.
                Select Case IsActive_
                    Case ERP_Common.Enums.IsActive.All
                        IsActive_Where = ""
                    Case ERP_Common.Enums.IsActive.OnlyActives
                        IsActive_Where = "and (A.IsActive=1)"
                    Case ERP_Common.Enums.IsActive.OnlyInActives
                        IsActive_Where = "and (A.IsActive=0)"
                End Select

                '----------------------------------------------------------------------------------
                Dim SqlStr_ = ""

                SqlStr_ += "SELECT A.*" & vbCrLf
                SqlStr_ += ",P.RowCode AS GN_Person_ID_C" & vbCrLf
                SqlStr_ += ",P.RowName AS GN_Person_ID_N" & vbCrLf
                ' Counts relations where this row's side-2 customer is itself side 1, e.g. for a
                ' row 7→9 where customer 9 has three relations of its own, Count_SubItems is 3.
                ' This subquery has no company or IsActive filter.
                SqlStr_ += ",Count_SubItems = (SELECT COUNT(*) FROM BN_CustomersRelations CR WHERE (CR.BN_Customer_ID_1 = A.BN_Customer_ID_2) )" & vbCrLf
                SqlStr_ += ",U1.RowName AS InsertedBy_N" & vbCrLf
                SqlStr_ += ",U2.RowName AS UpdatedBy_N" & vbCrLf
                SqlStr_ += "FROM BN_CustomersRelations A " & vbCrLf
                ' LEFT JOINs keep a relation even when its customer, person or user row is
                ' missing; those added columns are then NULL.
                SqlStr_ += "LEFT JOIN BN_Customer C ON A.BN_Customer_ID_2 = C.RowID" & vbCrLf
                SqlStr_ += "LEFT JOIN GN_Person P ON C.GN_Person_ID = P.RowID" & vbCrLf
                SqlStr_ += "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
                SqlStr_ += "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
                SqlStr_ += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                SqlStr_ += "AND (A.BN_Customer_ID_1 = @BN_Customer_ID_1)" & vbCrLf
                ' IsActive_Where starts with "and", so it extends the WHERE clause above; when
                ' empty it adds just a blank line.
                SqlStr_ += IsActive_Where & vbCrLf

                Dim SqlStrMain_ = ""

                ' Lets the read proceed without waiting on locks, at the cost of possibly
                ' returning uncommitted rows.
                SqlStrMain_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                SqlStrMain_ += "SELECT * FROM " & vbCrLf
                ' Wrapping the query as derived table Q lets Where_ filter on computed aliases
                ' such as Count_SubItems or GN_Person_ID_N.
                SqlStrMain_ += "(" & SqlStr_ & ")Q" & vbCrLf
                ' "1=1" means Where_ must be empty or begin with AND; it is inserted as raw SQL
                ' text, not as a parameter.
                SqlStrMain_ += "WHERE (1=1) " & vbCrLf
                SqlStrMain_ += Where_ & vbCrLf
                SqlStrMain_ += "" & vbCrLf

                ' The connection is opened only after the SQL text is built, so it stays open for
                ' as short a time as possible.
                Cn_.Open()
                With Cm_
                    .Connection = Cn_
                    .CommandType = CommandType.Text
                    .CommandText = SqlStrMain_

                    ' The company filter always comes from the current company, not from the
                    ' caller.
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@BN_Customer_ID_1", BN_Customer_ID_1_)

                End With

                Da_.SelectCommand = Cm_
                Da_.Fill(Ds_)

            Catch ex As System.Data.SqlClient.SqlException
                With PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Select_By_BN_Customer_ID_1"
                End With

            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_By_BN_Customer_ID_1"
                End With

            Finally
                Cm_.Dispose()
                Da_.Dispose()
                If Cn_.State = ConnectionState.Open Then
                    Cn_.Close()
                End If
            End Try
            If Ds_.Tables.Count = 0 Then Return New System.Data.DataTable
            Return Ds_.Tables(0)
        End Function


        ''' <summary>
        ''' Returns True when no other row in the current company has the same side-1/side-2 pair.
        ''' RowID_ excludes the row being edited; for a new row, pass a RowID that no row has.
        ''' Example: with row 5 being 7→9, (7, 9, 5) counts 0 and returns True, while (7, 9, 0)
        ''' counts 1 and returns False. The order of the pair matters, so 9→7 is not a duplicate.
        ''' </summary>
        Public Function IsUnique_BN_Customer_ID_1(ByVal BN_Customer_ID_1_ As Int64, ByVal BN_Customer_ID_2_ As Int64, ByVal RowID_ As Int64) As Boolean
            ' Stays False when an exception occurs, so a failed check reads as "not unique".
            Dim Result_ As Boolean = False
            Dim Cn_ As SqlClient.SqlConnection = New SqlConnection(PublicVariables.CnString)
            Dim Cm_ As New SqlClient.SqlCommand
            Try
                Dim MySqlStr_ As String = ""
                MySqlStr_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf

                MySqlStr_ += "SELECT COUNT(*) " & vbCrLf
                MySqlStr_ += "FROM BN_CustomersRelations A" & vbCrLf
                MySqlStr_ += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                MySqlStr_ += "AND (A.BN_Customer_ID_1 = @BN_Customer_ID_1)" & vbCrLf
                MySqlStr_ += "AND (A.BN_Customer_ID_2 = @BN_Customer_ID_2)" & vbCrLf
                ' Without this exclusion, saving an existing row unchanged would find itself and
                ' report a duplicate.
                MySqlStr_ += "AND (A.RowID <> @RowID)" & vbCrLf
                MySqlStr_ += "" & vbCrLf

                Cn_.Open()
                With Cm_
                    .Connection = Cn_
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = MySqlStr_

                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)

                    .Parameters.AddWithValue("@BN_Customer_ID_1", BN_Customer_ID_1_)
                    .Parameters.AddWithValue("@BN_Customer_ID_2", BN_Customer_ID_2_)

                    .Parameters.AddWithValue("@RowID", RowID_)

                End With

                Dim MycountRecord_ As Int64 = 0
                ' The scalar goes through GetNumericValue with 0 as its fallback argument before
                ' it is converted to Long.
                MycountRecord_ = CType(WelmeviaValidation.Validating.GetNumericValue(Cm_.ExecuteScalar, 0), Long)
                If MycountRecord_ = 0 Then
                    Result_ = True
                Else
                    Result_ = False
                End If

            Catch ex As System.Data.SqlClient.SqlException
                With PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "IsUnique_BN_Customer_ID_1"
                End With
            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "IsUnique_BN_Customer_ID_1"
                End With
            Finally
                '------------
                Cm_ = Nothing
                ' The command is not disposed here, only released; closing the connection is what
                ' frees the server resources.
                If Cn_.State = ConnectionState.Open Then
                    Cn_.Close()
                End If
            End Try

            Return Result_
        End Function

        ''' <summary>
        ''' Counts all relations, active and inactive, in the current company whose side 1 is
        ''' BN_Customer_ID_1_. After an error it returns 0, which looks the same as having no
        ''' relations except through PublicVariables.Err_.
        ''' </summary>
        Public Function Get_COUNT_Relations(ByVal BN_Customer_ID_1_ As Int64) As Int32
            Dim Result_ As Int32 = 0
            Dim Cn_ As SqlClient.SqlConnection = New SqlConnection(PublicVariables.CnString)
            Dim Cm_ As New SqlClient.SqlCommand
            Try
                Dim MySqlStr_ As String = ""
                MySqlStr_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf

                MySqlStr_ += "SELECT COUNT(*) AS CountRecords" & vbCrLf
                MySqlStr_ += "FROM BN_CustomersRelations A" & vbCrLf
                MySqlStr_ += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                MySqlStr_ += "AND (A.BN_Customer_ID_1 = @BN_Customer_ID_1)" & vbCrLf
                MySqlStr_ += "" & vbCrLf

                Cn_.Open()
                With Cm_
                    .Connection = Cn_
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = MySqlStr_

                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)

                    .Parameters.AddWithValue("@BN_Customer_ID_1", BN_Customer_ID_1_)

                End With

                ' The COUNT result is narrowed to Int32, the declared return type.
                Result_ = CType(WelmeviaValidation.Validating.GetNumericValue(Cm_.ExecuteScalar, 0), Int32)

            Catch ex As System.Data.SqlClient.SqlException
                With PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Get_COUNT_Relations"
                End With
            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_COUNT_Relations"
                End With
            Finally
                '------------
                Cm_ = Nothing
                ' As in the other readers, the private connection is closed whether the count
                ' succeeded or failed.
                If Cn_.State = ConnectionState.Open Then
                    Cn_.Close()
                End If
            End Try

            Return Result_
        End Function

    End Class

End Namespace
