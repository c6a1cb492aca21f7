' Reads and writes purchase-order header rows in PR_PurchaseOrderH for the current company. Each
' method builds one SQL command, runs it, and records any failure in PublicVariables.Err_ instead
' of throwing. Insert_, Update_ and Delete_ run on the caller's Connection and Transaction, which
' must be set first through the constructor or the properties. Delete_ removes the order's
' appendix entries and detail rows in that same transaction before it removes the header. The
' select and lookup methods open and close their own connection from PublicVariables.CnString, so
' they are not part of the caller's transaction. The current company and user come from
' PublicVariables; they stamp written rows and scope the list and numbering queries.
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.Common.Common
Imports ERP_Common
Imports ERP_Common.Misc
Imports System.Data.SqlClient

Namespace Purchase
    Public Class PR_PurchaseOrderH
        ''' <summary>
        ''' Prefix for ErrRutine, so each error record names the method that failed, for example
        ''' ending in "Insert_".
        ''' </summary>
        Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Purchase.PR_PurchaseOrderH."
        ''' <summary>
        ''' Passed to SQL_Builder by the write methods and repeated literally inside the
        ''' hand-written SELECT texts, so renaming the table means changing both.
        ''' </summary>
        Public Const TableName_ As String = "PR_PurchaseOrderH"

        ''' <summary>
        ''' Column-name constants used as the Columns_ entries given to SQL_Builder; each must match
        ''' the database column exactly, because it becomes part of the generated SQL.
        ''' </summary>
        Public Const RowID As String = "RowID"
        Public Const GN_Company_ID As String = "GN_Company_ID"
        Public Const GN_Person_GN_Fix_PersonType_ID_Vendor As String = "GN_Person_GN_Fix_PersonType_ID_Vendor"
        Public Const GN_Person_GN_Fix_PersonType_ID_Supplier As String = "GN_Person_GN_Fix_PersonType_ID_Supplier"
        Public Const DocNo As String = "DocNo"
        Public Const FDate As String = "FDate"
        Public Const Conditions As String = "Conditions"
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
        ''' Shared by Insert_, Update_ and Delete_ and passed on to the child classes in Delete_;
        ''' the select methods ignore these two fields.
        ''' </summary>
        Private Transaction_ As System.Data.SqlClient.SqlTransaction
        Private Connection_ As System.Data.SqlClient.SqlConnection
        Property Transaction() As System.Data.SqlClient.SqlTransaction
            Get
                Return Transaction_
            End Get
            Set(ByVal Value As System.Data.SqlClient.SqlTransaction)
                Transaction_ = Value
            End Set
        End Property
        Property Connection() As System.Data.SqlClient.SqlConnection
            Get
                Return Connection_
            End Get
            Set(ByVal Value As System.Data.SqlClient.SqlConnection)
                Connection_ = Value
            End Set
        End Property

        ''' <summary>
        ''' Use this constructor when the object will write rows; the transaction should belong to
        ''' the given connection, since both are put on every write command.
        ''' </summary>
        Public Sub New(ByVal _Transaction As System.Data.SqlClient.SqlTransaction, ByVal _Connection As System.Data.SqlClient.SqlConnection)
            Transaction_ = _Transaction
            Connection_ = _Connection
        End Sub

        ''' <summary>
        ''' Leaves Transaction_ and Connection_ as Nothing, which is enough for the select and
        ''' lookup methods; the properties must be set before any write method is called.
        ''' </summary>
        Public Sub New()

        End Sub


        ''' <summary>
        ''' Adds one header row and returns True only when ExecuteNonQuery completes; on any
        ''' exception it returns False and fills PublicVariables.Err_. Columns not listed here, such
        ''' as RowID, RowUpdateVersion and InsertServerDateTime, get whatever the table itself
        ''' supplies.
        ''' </summary>
        Public Function Insert_(ByVal GN_Person_GN_Fix_PersonType_ID_Vendor_ As Int64, ByVal GN_Person_GN_Fix_PersonType_ID_Supplier_ As Int64, ByVal DocNo_ As Int64, ByVal FDate_ As String, ByVal Conditions_ As String, ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean
            Dim SqlCmd As New System.Data.SqlClient.SqlCommand
            Dim Res_ As Boolean = False
            Try


                ' The company and inserting user are taken from global session state, not
                ' parameters, so that state must be loaded before this is called.
                Dim GN_Company_ID_ As Integer = PublicVariables.CurrentCompanyInfo_.RowID
                Dim InsertedBy_ As Integer = PublicVariables.CurrentUserInfo_.RowID
                Dim FDateInsert_ As String = FarsiDate.strFarsiDate
                Dim FTimeInsert_ As String = WelmeviaLibrary.Common.Common.MyFormatTime


                ' Columns_ and Values_ are paired by position, so GN_Company_ID goes with
                ' GN_Company_ID_, Conditions with Conditions_, and so on; adding a column means
                ' inserting both entries at the same index.
                Dim Columns_() As Object = {GN_Company_ID, GN_Person_GN_Fix_PersonType_ID_Vendor, GN_Person_GN_Fix_PersonType_ID_Supplier, Conditions, DocNo, FDate, RowDesc, UniqueIdentifierValue, InsertedBy, FDateInsert, FTimeInsert}
                Dim Values_() As Object = {GN_Company_ID_, GN_Person_GN_Fix_PersonType_ID_Vendor_, GN_Person_GN_Fix_PersonType_ID_Supplier_, Conditions_, DocNo_, FDate_, RowDesc_, UniqueIdentifierValue_, InsertedBy_, FDateInsert_, FTimeInsert_}
                SqlCmd = SQL_Builder.Build_Insert_Command(TableName_, Columns_, Values_)
                With SqlCmd
                    .Connection = Connection_
                    .Transaction = Transaction_
                    ' Timeout is in seconds, so a write may wait up to five minutes, for example
                    ' behind locks held by other transactions.
                    .CommandTimeout = 300
                End With
                SqlCmd.ExecuteNonQuery()
                Res_ = True

            Catch ex As System.Data.SqlClient.SqlException
                With PublicVariables.Err_
                    .ErrDesc = ex.Message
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
                ' Runs on success and on failure. SqlCmd is replaced by the builder's command, so
                ' it is the built command that gets disposed here.
                SqlCmd.Dispose()
            End Try
            Return Res_
        End Function


        ''' <summary>
        ''' Overwrites the editable fields of the row with RowID_ and stamps the updating user and
        ''' time. GN_Company_ID and the insert stamps are not in the column list, so they keep their
        ''' original values. Returns True even when no row matches RowID_, since the affected-row
        ''' count is not checked.
        ''' </summary>
        Public Function Update_(ByVal RowID_ As Int64, ByVal GN_Person_GN_Fix_PersonType_ID_Vendor_ As Int64, ByVal GN_Person_GN_Fix_PersonType_ID_Supplier_ As Int64, ByVal DocNo_ As Int64, ByVal FDate_ As String, ByVal Conditions_ As String, ByVal RowDesc_ As String) As Boolean
            Dim SqlCmd As New System.Data.SqlClient.SqlCommand
            Dim Res_ As Boolean = False
            Try


                Dim UpdatedBy_ As Integer = PublicVariables.CurrentUserInfo_.RowID
                Dim FDateUpdate_ As String = FarsiDate.strFarsiDate
                Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.Common.MyFormatTime
                ' These two values refer to the server clock and the row's current
                ' RowUpdateVersion; the update only has that effect if SQL_Builder emits them as
                ' SQL expressions rather than as literal text.
                Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
                Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "


                ' As in Insert_, entry n of Columns_ pairs with entry n of Values_;
                ' RowUpdateVersion is last in both arrays.
                Dim Columns_() As Object = {GN_Person_GN_Fix_PersonType_ID_Vendor, GN_Person_GN_Fix_PersonType_ID_Supplier, Conditions, DocNo, FDate, RowDesc, UpdatedBy, FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}
                Dim Values_() As Object = {GN_Person_GN_Fix_PersonType_ID_Vendor_, GN_Person_GN_Fix_PersonType_ID_Supplier_, Conditions_, DocNo_, FDate_, RowDesc_, UpdatedBy_, FDateUpdate_, FTimeUpdate_, UpdateServerDateTime_, RowUpdateVersion_}
                ' The filter text names @RowID, and its value is only attached to the command a
                ' few lines below, so both spellings must stay identical.
                SqlCmd = SQL_Builder.Build_Update_Command(TableName_, Columns_, Values_, "(RowID = " & "@RowID" & ")")
                With SqlCmd
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                SqlCmd.ExecuteNonQuery()
                Res_ = True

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
                SqlCmd.Dispose()
            End Try
            Return Res_
        End Function


        ''' <summary>
        ''' Deletes a whole purchase order: first its appendix entries, then its detail rows, then
        ''' the header. When either child delete reports False, Exit Function leaves with the
        ''' default False and the header is kept. Rows already removed by the children stay removed
        ''' unless the caller rolls back the shared transaction.
        ''' </summary>
        Public Function Delete_(ByVal RowID_ As Int64) As Boolean
            Dim SqlCmd As New System.Data.SqlClient.SqlCommand
            Dim Res_ As Boolean = False
            Try


                ' The child objects receive this object's transaction and connection, so their
                ' deletes commit or roll back together with the header delete.
                Dim appendix As New ERP_DatabaseLayer.General.GN_Appendix(Transaction_, Connection_)
                If appendix.Delete_(ERP_Common.Enums.GN_Fix_AppendixType.PR_PurchaseOrder, RowID_) = False Then Exit Function
                Dim PurchaseOrderD As New PR_PurchaseOrderD(Transaction_, Connection_)
                ' Delete_4 is given the header's RowID_; this step runs before the header delete,
                ' so detail rows are gone before their header.
                If PurchaseOrderD.Delete_4(RowID_) = False Then Exit Function

                Dim Columns_() As Object = {RowID}
                Dim Values_() As Object = {RowID_}
                ' The builder gets the single column RowID paired with RowID_, so exactly the
                ' header with that key is targeted.
                SqlCmd = SQL_Builder.Build_Delete_Command(TableName_, Columns_, Values_)
                With SqlCmd
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300
                End With
                SqlCmd.ExecuteNonQuery()
                Res_ = True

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
                SqlCmd.Dispose()
            End Try
            Return Res_
        End Function


        ''' <summary>
        ''' Returns a table with all columns of the header whose RowID matches, with zero or one
        ''' row. When an error is caught, execution reaches End Function without a Return, so the
        ''' caller receives Nothing instead of an empty table.
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Int64) As System.Data.DataTable
            Dim SqlCmd As System.Data.SqlClient.SqlCommand
            Dim SqlCnn As System.Data.SqlClient.SqlConnection
            Dim SqlDa As New System.Data.SqlClient.SqlDataAdapter
            Dim SqlDs As New DataSet
            ' A fresh connection from the global connection string is used, so this read does not
            ' see uncommitted changes made through Connection_ and Transaction_.
            SqlCnn = New SqlClient.SqlConnection(PublicVariables.CnString)
            SqlCmd = New System.Data.SqlClient.SqlCommand

            Try
                SqlCnn.Open()
                ' Unlike Select_All, no company filter is added; the RowID alone selects the row.
                SqlCmd = SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
                With SqlCmd
                    .Connection = SqlCnn
                    .CommandTimeout = 2000
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                SqlDa.SelectCommand = SqlCmd
                SqlDa.Fill(SqlDs)
                ' The Finally block still runs after this Return, disposing the command and
                ' adapter and closing the connection.
                Return SqlDs.Tables(0)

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
                ' Because the builder's command replaced the one created above, the object
                ' disposed here is the command that was actually run.
                SqlCmd.Dispose()
                SqlDa.Dispose()
                If SqlCnn.State = ConnectionState.Open Then SqlCnn.Close()
            End Try
        End Function


        ''' <summary>
        ''' Lists the current company's headers with vendor and supplier codes and names, user names
        ''' and a detail count. A value of -1 for vendor or supplier means no filter on that field,
        ''' and SearchDocs_ chooses between no range, a date range or a DocNo range. Returns Nothing
        ''' when an error is caught.
        ''' </summary>
        Public Function Select_All(ByVal GN_Person_GN_Fix_PersonType_ID_Vendor_ As Int64, ByVal GN_Person_GN_Fix_PersonType_ID_Supplier_ As Int64, ByVal FDate_1_ As String, ByVal FDate_2_ As String, ByVal DocNo_1_ As Int64, ByVal DocNo_2_ As Int64, ByVal SearchDocs_ As ERP_Common.Enums.SearchDocs, ByVal Where_ As String) As System.Data.DataTable
            Dim SqlCmd As System.Data.SqlClient.SqlCommand
            Dim SqlCnn As System.Data.SqlClient.SqlConnection
            Dim SqlDa As New System.Data.SqlClient.SqlDataAdapter
            Dim SqlDs As New DataSet
            SqlCnn = New SqlClient.SqlConnection(PublicVariables.CnString)
            SqlCmd = New System.Data.SqlClient.SqlCommand

            Try
                Dim Sql_ As String = ""
                Sql_ &= "SELECT A.*" & vbCrLf
                ' ISNULL turns a missing count into 0 for headers that have no matching detail
                ' rows after the LEFT JOIN.
                Sql_ &= ",ISNULL(DD.Count_DocD,0) AS Count_DocD" & vbCrLf
                Sql_ &= ",PFPT_1.RowCode AS GN_Person_GN_Fix_PersonType_ID_Vendor_C" & vbCrLf
                Sql_ &= ",P_1.RowName AS GN_Person_ID_Vendor_N" & vbCrLf
                Sql_ &= ",PFPT_2.RowCode AS GN_Person_GN_Fix_PersonType_ID_Supplier_C" & vbCrLf
                Sql_ &= ",P_2.RowName AS GN_Person_ID_Supplier_N" & vbCrLf
                Sql_ &= ",U1.RowName AS InsertedBy_N" & vbCrLf
                Sql_ &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
                Sql_ &= "FROM PR_PurchaseOrderH A " & vbCrLf
                Sql_ &= "LEFT JOIN " & vbCrLf
                Sql_ &= "(" & vbCrLf
                ' Counts, per header, the detail rows whose PR_PurchaseOrderD_ID is NULL. For
                ' example, a header with three details, one of which has PR_PurchaseOrderD_ID set,
                ' gets Count_DocD 2.
                Sql_ &= "SELECT A.PR_PurchaseOrderH_ID" & vbCrLf
                Sql_ &= ",COUNT(*) AS Count_DocD" & vbCrLf
                Sql_ &= "FROM dbo.PR_PurchaseOrderD A" & vbCrLf
                Sql_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Sql_ &= "AND (A.PR_PurchaseOrderD_ID IS NULL)" & vbCrLf
                Sql_ &= "GROUP BY A.PR_PurchaseOrderH_ID" & vbCrLf
                Sql_ &= ")DD" & vbCrLf
                Sql_ &= "ON A.RowID = DD.PR_PurchaseOrderH_ID" & vbCrLf

                ' Vendor and supplier each resolve through the person-type link to the person row;
                ' LEFT JOINs keep a header even when a link is missing, leaving its code and name
                ' NULL.
                Sql_ &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_1 ON A.GN_Person_GN_Fix_PersonType_ID_Vendor = PFPT_1.RowID" & vbCrLf
                Sql_ &= "LEFT JOIN GN_Person P_1 ON PFPT_1.GN_Person_ID = P_1.RowID" & vbCrLf
                Sql_ &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_2 ON A.GN_Person_GN_Fix_PersonType_ID_Supplier = PFPT_2.RowID" & vbCrLf
                Sql_ &= "LEFT JOIN GN_Person P_2 ON PFPT_2.GN_Person_ID = P_2.RowID" & vbCrLf
                Sql_ &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
                Sql_ &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf

                Sql_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                ' -1 is the no-filter value. Any other value, 0 included, adds an equality test,
                ' so 0 only matches rows stored with 0.
                If GN_Person_GN_Fix_PersonType_ID_Vendor_ <> -1 Then Sql_ &= "AND (A.GN_Person_GN_Fix_PersonType_ID_Vendor = @GN_Person_GN_Fix_PersonType_ID_Vendor)" & vbCrLf
                If GN_Person_GN_Fix_PersonType_ID_Supplier_ <> -1 Then Sql_ &= "AND (A.GN_Person_GN_Fix_PersonType_ID_Supplier = @GN_Person_GN_Fix_PersonType_ID_Supplier)" & vbCrLf

                ' With SearchDocs.All, or any value not listed, no range is added and the FDate
                ' and DocNo arguments have no effect. FDate is compared as text, so the range is
                ' chronological only when bounds and stored values share one fixed-width format.
                Select Case SearchDocs_
                    Case ERP_Common.Enums.SearchDocs.All
                    Case ERP_Common.Enums.SearchDocs.FDate
                        Sql_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2 )" & vbCrLf
                    Case ERP_Common.Enums.SearchDocs.DocNo
                        Sql_ &= "AND (A.DocNo BETWEEN @DocNo_1 AND @DocNo_2 )" & vbCrLf
                End Select
                Sql_ &= vbCrLf


                ' Wrapping the query as Q lets Where_ filter on computed aliases such as
                ' Count_DocD or GN_Person_ID_Vendor_N. READ UNCOMMITTED lets this read include
                ' rows other transactions have not committed.
                Dim Sql1_ As String = ""
                Sql1_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Sql1_ &= "SELECT * FROM " & vbCrLf
                Sql1_ &= "(" & Sql_ & ")Q" & vbCrLf
                Sql1_ &= "WHERE (1=1) " & vbCrLf
                ' Where_ is appended after WHERE (1=1), so it must be empty or start with a
                ' connector such as "AND ..." and may only use columns of Q.
                Sql1_ &= Where_ & vbCrLf
                Sql1_ &= vbCrLf


                SqlCnn.Open()
                With SqlCmd
                    .Connection = SqlCnn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = Sql1_
                    ' All seven parameters are added every time, even when the matching condition
                    ' was left out of the text; unused parameters do not change the result.
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@GN_Person_GN_Fix_PersonType_ID_Vendor", GN_Person_GN_Fix_PersonType_ID_Vendor_)
                    .Parameters.AddWithValue("@GN_Person_GN_Fix_PersonType_ID_Supplier", GN_Person_GN_Fix_PersonType_ID_Supplier_)
                    .Parameters.AddWithValue("@FDate_1", FDate_1_)
                    .Parameters.AddWithValue("@FDate_2", FDate_2_)
                    .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                    .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
                End With

                SqlDa.SelectCommand = SqlCmd
                SqlDa.Fill(SqlDs)
                Return SqlDs.Tables(0)

            Catch ex As System.Data.SqlClient.SqlException
                With PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Select_All"
                End With
            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_All"
                End With
            Finally
                SqlCmd.Dispose()
                SqlDa.Dispose()
                If SqlCnn.State = ConnectionState.Open Then SqlCnn.Close()
            End Try
        End Function


        ''' <summary>
        ''' Returns True when no other header of the current company has DocNo_. RowID_ excludes the
        ''' row being edited; for a new order, pass a RowID no existing row has. Returns False on
        ''' any caught error, because Res_ stays False.
        ''' </summary>
        Public Function IsUnique_DocNo(ByVal DocNo_ As Int64, ByVal RowID_ As Int64) As Boolean
            Dim SqlCnn As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim SqlCmd As New System.Data.SqlClient.SqlCommand
            Dim Res_ As Boolean = False

            Try

                Dim Sql_ As String = ""
                Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Sql_ &= "SELECT COUNT(*) " & vbCrLf
                Sql_ &= "FROM PR_PurchaseOrderH A" & vbCrLf
                Sql_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Sql_ &= "AND (A.DocNo = @DocNo)" & vbCrLf
                ' Without this exclusion, checking an existing order against its own DocNo would
                ' always count that row and report a duplicate. For example, editing row 10 with
                ' DocNo 57 ignores row 10 itself.
                Sql_ &= "AND (A.RowID <> @RowID)" & vbCrLf
                Sql_ &= vbCrLf

                SqlCnn.Open()
                With SqlCmd
                    .Connection = SqlCnn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = Sql_
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@DocNo", DocNo_)
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                Dim count_ As Int64 = 0
                ' ExecuteScalar returns the COUNT(*) value; Validating.GetNumericValue converts it
                ' with 0 as the fallback.
                count_ = Validating.GetNumericValue(SqlCmd.ExecuteScalar, 0)
                If count_ = 0 Then
                    Return True
                Else
                    Return False
                End If


            Catch ex As System.Data.SqlClient.SqlException
                With PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "IsUnique_DocNo"
                End With
            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "IsUnique_DocNo"
                End With
            Finally
                ' The command is only dereferenced here, not disposed; the connection is closed
                ' whenever it was opened, including after the early Return in the Try.
                SqlCmd = Nothing
                If SqlCnn.State = ConnectionState.Open Then SqlCnn.Close()
            End Try
            Return Res_
        End Function

        ''' <summary>
        ''' Proposes the next document number for the current company as the highest DocNo plus one.
        ''' The number is computed, not reserved, so two calls made before either order is saved
        ''' return the same value. Returns 1 when an error is caught, because that is the initial
        ''' Res_.
        ''' </summary>
        Public Function Get_New_DocNo() As Int64
            Dim SqlCnn As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim SqlCmd As New System.Data.SqlClient.SqlCommand
            Dim Res_ As Int64 = 1


            Try
                Dim Sql_ As String = ""
                Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                ' ISNULL covers a company with no orders: MAX is NULL, so the result is 0 + 1 = 1.
                ' With an existing maximum of 57, the result is 58.
                Sql_ &= "SELECT ISNULL(MAX(A.DocNo),0) + 1" & vbCrLf
                Sql_ &= "FROM PR_PurchaseOrderH A" & vbCrLf
                Sql_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Sql_ &= vbCrLf

                SqlCnn.Open()
                With SqlCmd
                    .Connection = SqlCnn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = Sql_
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                End With

                ' The fallback of 1 is used if the scalar cannot be read as a number.
                Res_ = Validating.GetNumericValue(SqlCmd.ExecuteScalar, 1)
                Return Res_

            Catch ex As System.Data.SqlClient.SqlException
                With PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Get_New_DocNo"
                End With
            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_New_DocNo"
                End With
            Finally
                SqlCmd = Nothing
                If SqlCnn.State = ConnectionState.Open Then SqlCnn.Close()
            End Try
            Return Res_
        End Function

        ''' <summary>
        ''' Lists headers for one exact vendor and supplier pair that no PR_BeforeInvoiceH row
        ''' refers to yet. These are orders still free to be picked for a before-invoice. Columns
        ''' and filters otherwise match Select_All, and it returns Nothing when an error is caught.
        ''' </summary>
        Public Function Select_For_PR_BeforeInvoiceH(ByVal GN_Person_GN_Fix_PersonType_ID_Vendor_ As Int64, ByVal GN_Person_GN_Fix_PersonType_ID_Supplier_ As Int64, ByVal FDate_1_ As String, ByVal FDate_2_ As String, ByVal DocNo_1_ As Int64, ByVal DocNo_2_ As Int64, ByVal SearchDocs_ As ERP_Common.Enums.SearchDocs, ByVal Where_ As String) As System.Data.DataTable
            Dim SqlCmd As System.Data.SqlClient.SqlCommand
            Dim SqlCnn As System.Data.SqlClient.SqlConnection
            Dim SqlDa As New System.Data.SqlClient.SqlDataAdapter
            Dim SqlDs As New DataSet
            SqlCnn = New SqlClient.SqlConnection(PublicVariables.CnString)
            SqlCmd = New System.Data.SqlClient.SqlCommand

            Try
                Dim Sql_ As String = ""
                Sql_ &= "SELECT A.*" & vbCrLf
                Sql_ &= ",ISNULL(DD.Count_DocD,0) AS Count_DocD" & vbCrLf
                Sql_ &= ",PFPT_1.RowCode AS GN_Person_GN_Fix_PersonType_ID_Vendor_C" & vbCrLf
                Sql_ &= ",P_1.RowName AS GN_Person_ID_Vendor_N" & vbCrLf
                Sql_ &= ",PFPT_2.RowCode AS GN_Person_GN_Fix_PersonType_ID_Supplier_C" & vbCrLf
                Sql_ &= ",P_2.RowName AS GN_Person_ID_Supplier_N" & vbCrLf
                Sql_ &= ",U1.RowName AS InsertedBy_N" & vbCrLf
                Sql_ &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
                Sql_ &= "FROM PR_PurchaseOrderH A " & vbCrLf
                Sql_ &= "LEFT JOIN " & vbCrLf
                Sql_ &= "(" & vbCrLf
                Sql_ &= "SELECT A.PR_PurchaseOrderH_ID" & vbCrLf
                Sql_ &= ",COUNT(*) AS Count_DocD" & vbCrLf
                Sql_ &= "FROM dbo.PR_PurchaseOrderD A" & vbCrLf
                Sql_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Sql_ &= "AND (A.PR_PurchaseOrderD_ID IS NULL)" & vbCrLf
                Sql_ &= "GROUP BY A.PR_PurchaseOrderH_ID" & vbCrLf
                Sql_ &= ")DD" & vbCrLf
                Sql_ &= "ON A.RowID = DD.PR_PurchaseOrderH_ID" & vbCrLf

                Sql_ &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_1 ON A.GN_Person_GN_Fix_PersonType_ID_Vendor = PFPT_1.RowID" & vbCrLf
                Sql_ &= "LEFT JOIN GN_Person P_1 ON PFPT_1.GN_Person_ID = P_1.RowID" & vbCrLf
                Sql_ &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_2 ON A.GN_Person_GN_Fix_PersonType_ID_Supplier = PFPT_2.RowID" & vbCrLf
                Sql_ &= "LEFT JOIN GN_Person P_2 ON PFPT_2.GN_Person_ID = P_2.RowID" & vbCrLf
                ' This LEFT JOIN is paired with the BIH.RowID IS NULL test below to keep only
                ' orders with no matching before-invoice header. Matched orders are removed, so
                ' several referencing rows cannot duplicate an order in the result.
                Sql_ &= "LEFT JOIN PR_BeforeInvoiceH BIH ON A.RowID = BIH.PR_PurchaseOrderH_ID" & vbCrLf
                Sql_ &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
                Sql_ &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf

                Sql_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                ' Unlike Select_All, there is no -1 sentinel here: both vendor and supplier must
                ' match exactly, and -1 would only find rows stored with -1.
                Sql_ &= "AND (A.GN_Person_GN_Fix_PersonType_ID_Vendor = @GN_Person_GN_Fix_PersonType_ID_Vendor)" & vbCrLf
                Sql_ &= "AND (A.GN_Person_GN_Fix_PersonType_ID_Supplier = @GN_Person_GN_Fix_PersonType_ID_Supplier)" & vbCrLf
                ' Applied before the outer Where_ wrapper, so caller filters cannot bring back
                ' orders that already have a before-invoice.
                Sql_ &= "AND (BIH.RowID IS NULL)" & vbCrLf

                Select Case SearchDocs_
                    Case ERP_Common.Enums.SearchDocs.All
                    Case ERP_Common.Enums.SearchDocs.FDate
                        Sql_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2 )" & vbCrLf
                    Case ERP_Common.Enums.SearchDocs.DocNo
                        Sql_ &= "AND (A.DocNo BETWEEN @DocNo_1 AND @DocNo_2 )" & vbCrLf
                End Select
                Sql_ &= vbCrLf


                Dim Sql1_ As String = ""
                Sql1_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Sql1_ &= "SELECT * FROM " & vbCrLf
                Sql1_ &= "(" & Sql_ & ")Q" & vbCrLf
                Sql1_ &= "WHERE (1=1) " & vbCrLf
                Sql1_ &= Where_ & vbCrLf
                Sql1_ &= vbCrLf


                SqlCnn.Open()
                With SqlCmd
                    .Connection = SqlCnn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = Sql1_
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@GN_Person_GN_Fix_PersonType_ID_Vendor", GN_Person_GN_Fix_PersonType_ID_Vendor_)
                    .Parameters.AddWithValue("@GN_Person_GN_Fix_PersonType_ID_Supplier", GN_Person_GN_Fix_PersonType_ID_Supplier_)
                    .Parameters.AddWithValue("@FDate_1", FDate_1_)
                    .Parameters.AddWithValue("@FDate_2", FDate_2_)
                    .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                    .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
                End With

                SqlDa.SelectCommand = SqlCmd
                SqlDa.Fill(SqlDs)
                Return SqlDs.Tables(0)

            Catch ex As System.Data.SqlClient.SqlException
                With PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Select_For_PR_BeforeInvoiceH"
                End With
            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_For_PR_BeforeInvoiceH"
                End With
            Finally
                SqlCmd.Dispose()
                SqlDa.Dispose()
                If SqlCnn.State = ConnectionState.Open Then SqlCnn.Close()
            End Try
        End Function

    End Class
End Namespace
