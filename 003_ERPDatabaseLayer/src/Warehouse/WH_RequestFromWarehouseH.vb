' Gives data access to the WH_RequestFromWarehouseH header table: insert, update and delete of one
' header row, plus reads for lookup, listing, document-number checks and warehouse lookup. The
' write methods run on the Connection and Transaction supplied by the caller, so the caller must
' open them first and decides commit or rollback. Delete_ passes that same pair to the appendix
' and detail classes, so all three deletions share one transaction. The read methods each open
' their own short-lived connection from PublicVariables.CnString and close it in Finally. Every
' method catches its errors, writes them to the shared Err_ object and returns a fallback value
' instead of throwing, so callers must check the return value and then Err_.
Imports System.Data.SqlClient
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common
Imports ERP_Common.PublicVariables

Namespace Warehouse

    Public Class WH_RequestFromWarehouseH

        ''' <summary>
        ''' Prefix for Err_.ErrRutine, so a logged error names this class followed by the method,
        ''' such as "...WH_RequestFromWarehouseH.Insert_".
        ''' </summary>
        Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Warehouse.WH_RequestFromWarehouseH."

        ''' <summary>
        ''' Column-name constants, used as the column lists for the SQL_Builder commands below.
        ''' </summary>
        Public Const TableName_ As String = "WH_RequestFromWarehouseH"

        Public Const RowID As String = "RowID"
        Public Const GN_Company_ID As String = "GN_Company_ID"
        Public Const WH_Warehouse_ID As String = "WH_Warehouse_ID"
        Public Const HO_OrganizationChart_ID As String = "HO_OrganizationChart_ID"
        Public Const GN_Person_GN_Fix_PersonType_ID As String = "GN_Person_GN_Fix_PersonType_ID"
        Public Const DocNo As String = "DocNo"
        Public Const FDate As String = "FDate"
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
        ''' Set by the two-argument constructor or the property and used only by Insert_, Update_
        ''' and Delete_. The parameterless constructor leaves both this and Connection_ as Nothing,
        ''' so they must be assigned before any write method is called.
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

        Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
            Transaction_ = _Transaction
            Connection_ = _Connection
        End Sub

        ''' <summary>
        ''' Leaves Connection and Transaction unset. That is enough for the Select and Get methods,
        ''' which open their own connection.
        ''' </summary>
        Sub New()

        End Sub

        ''' <summary>
        ''' Returns True after one row is written, or False with Err_ filled. The new RowID is not
        ''' returned and RowID is not in the column list. Pass -1 for either Object argument to
        ''' store NULL in that column.
        ''' </summary>
        Public Function Insert_(ByVal WH_Warehouse_ID_ As Int64, ByVal HO_OrganizationChart_ID_ As Object _
                                , ByVal GN_Person_GN_Fix_PersonType_ID_ As Object, ByVal DocNo_ As Int64 _
                                , ByVal FDate_ As String, ByVal RowDesc_ As String _
                                , ByVal UniqueIdentifierValue_ As String) As Boolean

            Dim SelectCommand As New SqlCommand
            Dim Return_Value As Boolean = False

            Try

                ' The Object argument is compared with -1 by late binding. An argument of -1
                ' becomes DBNull.Value, so the column gets NULL, while any other id is stored as
                ' given.
                If HO_OrganizationChart_ID_ = -1 Then
                    HO_OrganizationChart_ID_ = DBNull.Value
                End If

                If GN_Person_GN_Fix_PersonType_ID_ = -1 Then
                    GN_Person_GN_Fix_PersonType_ID_ = DBNull.Value
                End If

                ' The company and inserting user come from the current session, not from
                ' arguments, so a header is always filed under the logged-in company. Select_All,
                ' IsUnique_DocNo and Get_New_DocNo filter by that same company.
                Dim GN_Company_ID_ As Integer = CurrentCompanyInfo_.RowID
                Dim InsertedBy_ As Integer = CurrentUserInfo_.RowID
                Dim FDateInsert_ As String = WelmeviaLibrary.FarsiDate.strFarsiDate
                Dim FTimeInsert_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()

                ' Cols_ and Vals_ are parallel arrays: the value at each index is written to the
                ' column at the same index. Any column added to one array must be added to the
                ' other at the same position.
                Dim Cols_() As Object = {GN_Company_ID, HO_OrganizationChart_ID, GN_Person_GN_Fix_PersonType_ID, WH_Warehouse_ID _
                                        , DocNo, FDate, RowDesc, UniqueIdentifierValue, InsertedBy, FDateInsert, FTimeInsert}

                Dim Vals_() As Object = {GN_Company_ID_, HO_OrganizationChart_ID_, GN_Person_GN_Fix_PersonType_ID_, WH_Warehouse_ID_ _
                                         , DocNo_, FDate_, RowDesc_, UniqueIdentifierValue_, InsertedBy_, FDateInsert_, FTimeInsert_}

                SelectCommand = WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, Cols_, Vals_)

                With SelectCommand
                    ' Binds the command to the caller's connection and transaction and allows 300
                    ' seconds before timing out.
                    .Connection = Connection
                    .Transaction = Transaction
                    .CommandTimeout = 300
                End With

                SelectCommand.ExecuteNonQuery()

                Return_Value = True

            Catch SqlExcept As SqlException

                Err_.ErrDesc = SqlExcept.Message
                Err_.ErrNumber = Err.Number & "/" & SqlExcept.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Insert_"

            Catch ex As Exception

                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Insert_"

            Finally
                ' Runs on success and on failure. Return_Value stays False unless ExecuteNonQuery
                ' finished.
                SelectCommand.Dispose()
            End Try

            Return Return_Value

        End Function

        ''' <summary>
        ''' Rewrites the editable fields of the row whose RowID matches and records who changed it
        ''' and when. GN_Company_ID, UniqueIdentifierValue and the insert audit columns are not
        ''' touched. The -1 to NULL rule of Insert_ applies to the two Object arguments.
        ''' </summary>
        Public Function Update_(ByVal RowID_ As Int64, ByVal HO_OrganizationChart_ID_ As Object _
                               , ByVal GN_Person_GN_Fix_PersonType_ID_ As Object, ByVal WH_Warehouse_ID_ As Int64 _
                               , ByVal DocNo_ As Int64, ByVal FDate_ As String, ByVal RowDesc_ As String) As Boolean

            Dim SelectCommand As New SqlCommand
            Dim Return_Value As Boolean = False

            Try

                If HO_OrganizationChart_ID_ = -1 Then
                    HO_OrganizationChart_ID_ = DBNull.Value
                End If

                If GN_Person_GN_Fix_PersonType_ID_ = -1 Then
                    GN_Person_GN_Fix_PersonType_ID_ = DBNull.Value
                End If

                ' The updating user, Farsi date and time come from the session and the library,
                ' and are never supplied by the caller.
                Dim UpdatedBy_ As Integer = CurrentUserInfo_.RowID
                Dim FDateUpdate_ As String = WelmeviaLibrary.FarsiDate.strFarsiDate
                Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()

                ' These two values are strings carrying the <<Sql_Keyword>> prefix rather than
                ' plain data. For the version, the text built is "<<Sql_Keyword>>
                ' (RowUpdateVersion + 1) ", so it names the column itself rather than a number
                ' computed here.
                Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
                Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> " & "(" & RowUpdateVersion & " + 1) "


                Dim Cols_() As Object = {HO_OrganizationChart_ID, GN_Person_GN_Fix_PersonType_ID, WH_Warehouse_ID _
                                        , DocNo, FDate, RowDesc, UpdatedBy, FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}

                Dim Vals_() As Object = {HO_OrganizationChart_ID_, GN_Person_GN_Fix_PersonType_ID_, WH_Warehouse_ID_ _
                                         , DocNo_, FDate_, RowDesc_, UpdatedBy_, FDateUpdate_ _
                                         , FTimeUpdate_, UpdateServerDateTime_, RowUpdateVersion_}

                ' The WHERE text holds the @RowID placeholder. Its parameter is added to the built
                ' command below, so the condition and the parameter name must stay the same.
                SelectCommand = WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, Cols_, Vals_, "(RowID = @RowID)")

                With SelectCommand
                    .Connection = Connection
                    .Transaction = Transaction
                    .CommandTimeout = 300
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                ' A RowID that matches no row updates nothing but raises no error, so the method
                ' still returns True.
                SelectCommand.ExecuteNonQuery()

                Return_Value = True

            Catch SqlExcept As SqlException

                Err_.ErrDesc = SqlExcept.Message
                Err_.ErrNumber = Err.Number & "/" & SqlExcept.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Update_"

            Catch ex As Exception

                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Update_"

            Finally
                SelectCommand.Dispose()
            End Try

            Return Return_Value

        End Function

        ''' <summary>
        ''' Deletes a request in three steps on the shared transaction: its appendices, then its
        ''' detail rows, then the header. If either dependent delete reports failure, Exit Function
        ''' returns False before the header is touched, leaving the caller to roll back.
        ''' </summary>
        Public Function Delete_(ByVal RowID_ As Int64) As Boolean

            Dim SelectCommand As New SqlCommand
            Dim Return_Value As Boolean = False

            Try

                Dim Append As New ERP_DatabaseLayer.General.GN_Appendix(Transaction, Connection)
                ' The appendix class is given the WH_RequestFromWarehouse appendix type and the
                ' header RowID, so only attachments of this document type are removed.
                If Not Append.Delete_(Enums.GN_Fix_AppendixType.WH_RequestFromWarehouse, RowID_) Then Exit Function

                Dim Detail As New WH_RequestFromWarehouseD(Transaction, Connection)
                ' Delete_4 of the detail class receives the header RowID. The header itself is
                ' removed only after this succeeds.
                If Not Detail.Delete_4(RowID_) Then Exit Function

                ' The delete is keyed on RowID alone, with the single column and value passed as
                ' one-element parallel arrays.
                Dim Cols_() As Object = {RowID}
                Dim Vals_() As Object = {RowID_}

                SelectCommand = WelmeviaSQL.SQL_Builder.Build_Delete_Command(WH_RequestFromWarehouseH.TableName_, Cols_, Vals_)

                With SelectCommand
                    .Connection = Me.Connection
                    .Transaction = Me.Transaction
                    .CommandTimeout = 300
                End With

                SelectCommand.ExecuteNonQuery()
                Return_Value = True

            Catch SqlExcept As SqlException

                Err_.ErrDesc = SqlExcept.Message
                Err_.ErrNumber = Err.Number & "/" & SqlExcept.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Delete_"

            Catch ex As Exception

                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Delete_"

            Finally
                SelectCommand.Dispose()
            End Try

            Return Return_Value

        End Function

        ''' <summary>
        ''' Reads the full header row for one RowID on a private connection, outside any transaction
        ''' held in the Transaction property. Returns an empty DataTable, not Nothing, on error, so
        ''' callers can test Rows.Count without a null check.
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable

            Dim DSet As New DataSet
            Dim SelectCommand As New SqlCommand
            Dim DAdapter As New SqlClient.SqlDataAdapter
            Dim LocalConnection As New SqlClient.SqlConnection(PublicVariables.CnString)

            Try

                LocalConnection.Open()

                SelectCommand = WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(WH_RequestFromWarehouseH.TableName_, "RowID = @RowID")

                With SelectCommand
                    .Connection = LocalConnection
                    ' The read methods use a 2000-second timeout, much longer than the 300 seconds
                    ' the write methods allow.
                    .CommandTimeout = 2000
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                DAdapter.SelectCommand = SelectCommand
                DAdapter.Fill(DSet)

            Catch SqlExcept As SqlException

                Err_.ErrDesc = SqlExcept.Message
                Err_.ErrNumber = Err.Number & "/" & SqlExcept.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"

            Catch ex As Exception

                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"

            Finally
                SelectCommand.Dispose()
                DAdapter.Dispose()
                If LocalConnection.State = ConnectionState.Open Then
                    LocalConnection.Close()
                End If
            End Try

            ' When Fill failed or never ran, the DataSet has no tables, so a new empty table is
            ' returned instead of indexing Tables(0).
            If DSet.Tables.Count = 0 Then Return New DataTable
            Return DSet.Tables(0)

        End Function

        ''' <summary>
        ''' Lists headers of the current company with display columns joined in. Pass -1 for the
        ''' warehouse, organization-chart or person-type id to skip that filter. SearchDocs_ picks a
        ''' range on FDate or on DocNo, or no range. Where_ is raw SQL appended to the outer query.
        ''' </summary>
        Public Function Select_All(ByVal WH_Warehouse_ID_ As Int64, ByVal HO_OrganizationChart_ID_ As Int64 _
                                  , ByVal GN_Person_GN_Fix_PersonType_ID_ As Int64, ByVal FDate_1_ As String, ByVal FDate_2_ As String _
                                  , ByVal DocNo_1_ As Int64, ByVal DocNo_2_ As Int64, ByVal SearchDocs_ As Enums.SearchDocs _
                                  , ByVal Where_ As String) As DataTable

            Dim DSet As New DataSet
            Dim SelectCommand As New SqlCommand
            Dim DAdapter As New SqlClient.SqlDataAdapter
            Dim LocalConnection As New SqlClient.SqlConnection(PublicVariables.CnString)

            Try

                Dim QueryString_FROM As String = ""
                QueryString_FROM &= "SELECT A.*" & vbNewLine
                ' Count_DocD is the number of matching detail rows per header. ISNULL turns a
                ' header with no detail rows, which gets no row from the DD subquery, into 0
                ' instead of NULL.
                QueryString_FROM &= ",ISNULL(DD.Count_DocD,0) AS Count_DocD" & vbNewLine
                QueryString_FROM &= ",WH.RowName AS WH_Warehouse_ID_N" & vbNewLine
                QueryString_FROM &= ",OC.FullRowCode AS HO_OrganizationChart_ID_C" & vbNewLine
                QueryString_FROM &= ",OC.FullRowName AS HO_OrganizationChart_ID_N" & vbNewLine
                QueryString_FROM &= ",PFPT.RowCode AS GN_Person_GN_Fix_PersonType_ID_C" & vbNewLine
                QueryString_FROM &= ",P.RowName AS GN_Person_ID_N" & vbNewLine
                QueryString_FROM &= ",U1.RowName AS InsertedBy_N" & vbNewLine
                QueryString_FROM &= ",U2.RowName AS UpdatedBy_N" & vbNewLine
                QueryString_FROM &= "FROM WH_RequestFromWarehouseH A " & vbNewLine
                QueryString_FROM &= "LEFT JOIN " & vbNewLine
                QueryString_FROM &= "(" & vbNewLine
                ' Counts, per header, detail rows of the current company whose
                ' WH_RequestFromWarehouseD_ID is NULL. Detail rows with that column set are left
                ' out of the count.
                QueryString_FROM &= "SELECT A.WH_RequestFromWarehouseH_ID" & vbNewLine
                QueryString_FROM &= ",COUNT(*) AS Count_DocD" & vbNewLine
                QueryString_FROM &= "FROM dbo.WH_RequestFromWarehouseD A" & vbNewLine
                QueryString_FROM &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
                QueryString_FROM &= "AND (A.WH_RequestFromWarehouseD_ID IS NULL)" & vbNewLine
                QueryString_FROM &= "GROUP BY A.WH_RequestFromWarehouseH_ID" & vbNewLine
                QueryString_FROM &= ")DD" & vbNewLine
                QueryString_FROM &= "ON A.RowID = DD.WH_RequestFromWarehouseH_ID" & vbNewLine
                ' All lookups are LEFT JOINs, so a header whose warehouse, chart node, person
                ' link, person or user is missing still appears, with NULL in the matching display
                ' column.
                QueryString_FROM &= "LEFT JOIN WH_Warehouse WH ON A.WH_Warehouse_ID = WH.RowID" & vbNewLine
                QueryString_FROM &= "LEFT JOIN HO_OrganizationChart OC ON A.HO_OrganizationChart_ID = OC.RowID" & vbNewLine
                QueryString_FROM &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT ON A.GN_Person_GN_Fix_PersonType_ID = PFPT.RowID" & vbNewLine
                QueryString_FROM &= "LEFT JOIN GN_Person P ON PFPT.GN_Person_ID = P.RowID" & vbNewLine
                QueryString_FROM &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbNewLine
                QueryString_FROM &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbNewLine
                QueryString_FROM &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
                ' Each id filter is added only when its argument is not -1. For example, warehouse
                ' 5 with chart -1 and person -1 adds only the warehouse condition.
                If WH_Warehouse_ID_ <> -1 Then
                    QueryString_FROM &= "AND (A.WH_Warehouse_ID = @WH_Warehouse_ID)" & vbNewLine
                End If
                If HO_OrganizationChart_ID_ <> -1 Then
                    QueryString_FROM &= "AND (A.HO_OrganizationChart_ID = @HO_OrganizationChart_ID)" & vbNewLine
                End If
                If GN_Person_GN_Fix_PersonType_ID_ <> -1 Then
                    QueryString_FROM &= "AND (A.GN_Person_GN_Fix_PersonType_ID = @GN_Person_GN_Fix_PersonType_ID)" & vbNewLine
                End If
                ' SearchDocs.All, and any value not listed here, adds no range. ByFDate compares
                ' the FDate strings with BETWEEN, so both bounds must use the same date format as
                ' the stored values.
                Select Case SearchDocs_
                    Case Enums.SearchDocs.All
                    Case Enums.SearchDocs.ByFDate
                        QueryString_FROM &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2 )" & vbNewLine
                    Case Enums.SearchDocs.ByDocNo
                        QueryString_FROM &= "AND (A.DocNo BETWEEN @DocNo_1 AND @DocNo_2 )" & vbNewLine
                End Select
                QueryString_FROM &= vbNewLine

                ' The inner query is wrapped as Q, so Where_ can filter on the computed columns
                ' such as Count_DocD or WH_Warehouse_ID_N. Because it follows "WHERE (1=1)",
                ' Where_ must be empty or start with AND, for example "AND (Q.Count_DocD > 0)".
                Dim QueryString As String = ""
                ' READ UNCOMMITTED lets the list read rows other sessions have not committed yet,
                ' instead of waiting on their locks.
                QueryString &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
                QueryString &= "SELECT * FROM " & vbNewLine
                QueryString &= "(" & QueryString_FROM & ")Q" & vbNewLine
                QueryString &= "WHERE (1=1) " & vbNewLine
                QueryString &= Where_ & vbNewLine
                QueryString &= vbNewLine

                LocalConnection.Open()

                With SelectCommand
                    .Connection = LocalConnection
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = QueryString
                    ' All eight parameters are always added, even when their condition was not put
                    ' into the SQL. A parameter that the text does not reference is simply
                    ' ignored.
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@WH_Warehouse_ID", WH_Warehouse_ID_)
                    .Parameters.AddWithValue("@HO_OrganizationChart_ID", HO_OrganizationChart_ID_)
                    .Parameters.AddWithValue("@GN_Person_GN_Fix_PersonType_ID", GN_Person_GN_Fix_PersonType_ID_)
                    .Parameters.AddWithValue("@FDate_1", FDate_1_)
                    .Parameters.AddWithValue("@FDate_2", FDate_2_)
                    .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                    .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
                End With

                DAdapter.SelectCommand = SelectCommand
                DAdapter.Fill(DSet)

            Catch SqlExcept As SqlException

                Err_.ErrDesc = SqlExcept.Message
                Err_.ErrNumber = Err.Number & "/" & SqlExcept.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Select_All"

            Catch ex As Exception

                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Select_All"

            Finally
                SelectCommand.Dispose()
                DAdapter.Dispose()
                If LocalConnection.State = ConnectionState.Open Then
                    LocalConnection.Close()
                End If

            End Try

            ' As in Select_By_RowID, an empty DataTable stands for both a failed query and no
            ' matches.
            If DSet.Tables.Count = 0 Then Return New DataTable
            Return DSet.Tables(0)

        End Function

        ''' <summary>
        ''' Returns True when no other header of the current company and the same warehouse uses
        ''' DocNo_. Document numbers are therefore unique per company and warehouse, not globally.
        ''' </summary>
        Public Function IsUnique_DocNo(ByVal DocNo_ As Int64, ByVal WH_Warehouse_ID_ As Int64 _
                                       , ByVal RowID_ As Int64) As Boolean

            Dim RetVal As Boolean = False
            Dim LocalConnection As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim SelectCommand As New SqlCommand

            Try

                Dim QueryString As String = ""
                QueryString &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
                QueryString &= "SELECT COUNT(*) " & vbNewLine
                QueryString &= "FROM WH_RequestFromWarehouseH A" & vbNewLine
                QueryString &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
                QueryString &= "AND (A.DocNo = @DocNo)" & vbNewLine
                QueryString &= "AND (A.WH_Warehouse_ID = @WH_Warehouse_ID)" & vbNewLine
                ' Excluding RowID_ lets an edited row keep its own number. For a new row, pass a
                ' RowID that no existing row has.
                QueryString &= "AND (A.RowID <> @RowID)" & vbNewLine
                QueryString &= "" & vbNewLine

                LocalConnection.Open()

                With SelectCommand
                    .Connection = LocalConnection
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = QueryString
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@DocNo", DocNo_)
                    .Parameters.AddWithValue("@WH_Warehouse_ID", WH_Warehouse_ID_)
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                Dim retval_int As Int64 = 0
                retval_int = Validating.GetNumericValue(SelectCommand.ExecuteScalar(), 0)
                ' A count of 0 returns True at once, and the Finally block still closes the
                ' connection. On any error RetVal stays False, so a failed check reads as "not
                ' unique".
                If retval_int = 0 Then
                    Return True
                Else
                    Return False
                End If

            Catch SqlExcept As SqlException

                Err_.ErrDesc = SqlExcept.Message
                Err_.ErrNumber = Err.Number & "/" & SqlExcept.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "IsUnique_DocNo"

            Catch ex As Exception

                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "IsUnique_DocNo"

            Finally

                SelectCommand = Nothing
                If LocalConnection.State = ConnectionState.Open Then
                    LocalConnection.Close()
                End If

            End Try

            Return RetVal

        End Function

        ''' <summary>
        ''' Proposes the next document number for a warehouse in the current company as the highest
        ''' existing DocNo plus one. For example, numbers 1, 2 and 7 give 8, and no rows give 0 + 1
        ''' = 1. The number is read without any lock, so IsUnique_DocNo is still needed before
        ''' saving.
        ''' </summary>
        Public Function Get_New_DocNo(ByVal WH_Warehouse_ID_ As Int64) As Int64

            Dim RetVal As Int64 = 1
            Dim LocalConnection As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim SelectCommand As New SqlCommand

            Try

                Dim QueryString As String = ""
                QueryString &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
                QueryString &= "SELECT ISNULL(MAX(A.DocNo),0) + 1" & vbNewLine
                QueryString &= "FROM WH_RequestFromWarehouseH A" & vbNewLine
                QueryString &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
                QueryString &= "AND (A.WH_Warehouse_ID = @WH_Warehouse_ID)" & vbNewLine
                QueryString &= "" & vbNewLine

                LocalConnection.Open()

                With SelectCommand
                    .Connection = LocalConnection
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = QueryString
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@WH_Warehouse_ID", WH_Warehouse_ID_)
                End With

                ' RetVal starts at 1 and 1 is the fallback given to GetNumericValue. A failed
                ' query therefore proposes 1 rather than failing.
                RetVal = Validating.GetNumericValue(SelectCommand.ExecuteScalar(), 1)

            Catch SqlExcept As SqlException

                Err_.ErrDesc = SqlExcept.Message
                Err_.ErrNumber = Err.Number & "/" & SqlExcept.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Get_New_DocNo"

            Catch ex As Exception

                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Get_New_DocNo"

            Finally
                SelectCommand = Nothing
                If LocalConnection.State = ConnectionState.Open Then
                    LocalConnection.Close()
                End If

            End Try

            Return RetVal

        End Function

        ''' <summary>
        ''' Looks up the warehouse of one header by RowID. There is no company filter, since a RowID
        ''' alone identifies the row.
        ''' </summary>
        Public Function Get_WH_Warehouse_ID(ByVal RowID_ As Int64) As Int64

            Dim RetVal As Int64 = -1
            Dim LocalConnection As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim SelectCommand As New SqlCommand

            Try

                Dim QueryString As String = ""
                QueryString &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
                QueryString &= "SELECT WH_Warehouse_ID " & vbNewLine
                QueryString &= "FROM WH_RequestFromWarehouseH A" & vbNewLine
                QueryString &= "WHERE (A.RowID = @RowID)" & vbNewLine
                QueryString &= "" & vbNewLine

                LocalConnection.Open()

                With SelectCommand
                    .Connection = LocalConnection
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = QueryString
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                ' -1 is both the starting value kept on error and the fallback given to
                ' GetNumericValue. Callers should treat -1 as "not found" alongside checking Err_.
                RetVal = Validating.GetNumericValue(SelectCommand.ExecuteScalar(), -1)

            Catch SqlExcept As SqlException

                Err_.ErrDesc = SqlExcept.Message
                Err_.ErrNumber = Err.Number & "/" & SqlExcept.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Get_WH_Warehouse_ID"

            Catch ex As Exception

                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Get_WH_Warehouse_ID"

            Finally
                SelectCommand = Nothing
                If LocalConnection.State = ConnectionState.Open Then
                    LocalConnection.Close()
                End If

            End Try

            Return RetVal

        End Function

    End Class

End Namespace
