' Reads and writes purchase-request header rows in PR_RequestForPurchaseH, and reaches the detail
' rows through PR_RequestForPurchaseD. Insert_, Update_ and Delete_ run on the Connection and
' Transaction held by the instance, so the caller sets both and commits or rolls back itself.
' These write methods report failure by returning False and filling PublicVariables.Err_. The
' lookup methods open and close their own connection from PublicVariables.CnString, ignore that
' transaction, and take company and user from PublicVariables rather than from parameters.
' CanDelete inspects the detail rows, and Delete_ does not call it.
Imports System.Data.Sql
Imports System.Data.SqlClient

Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary.WelmeviaValidation

Imports ERP_Common
Imports ERP_Common.Enums

Imports ERP_DatabaseLayer.Stock
Imports ERP_DatabaseLayer.General

Namespace Purchase
Public Class PR_RequestForPurchaseH
#Region "Class members with information about table"
    ''' <summary>
    ''' Prefix for ErrRutine in each catch block, so an error record names this class and the method
    ''' that raised it.
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Purchase.PR_RequestForPurchaseH."
    ''' <summary>
    ''' The table name and column constants are used to build the insert, update and delete
    ''' commands. The column constants also name fields of the DataTables that the select methods
    ''' return.
    ''' </summary>
    Public Const TableName_ As String = "PR_RequestForPurchaseH"
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const WH_Warehouse_ID As String = "WH_Warehouse_ID"
    Public Const WH_StockClerk_ID As String = "WH_StockClerk_ID"
    Public Const HO_OrganizationChart_ID As String = "HO_OrganizationChart_ID"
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
#End Region
    ''' <summary>
    ''' Transaction and connection shared by Insert_, Update_ and Delete_, which also passes them to
    ''' GN_Appendix and PR_RequestForPurchaseD. The select and check methods do not use them.
    ''' </summary>
    Private Transaction_ As SqlClient.SqlTransaction
    Private Connection_ As SqlClient.SqlConnection

    Public Property Transaction() As SqlClient.SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal value As SqlClient.SqlTransaction)
            Transaction_ = value
        End Set
    End Property

    Public Property Connection() As SqlClient.SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal value As SqlClient.SqlConnection)
            Connection_ = value
        End Set
    End Property

    ''' <summary>
    ''' Use this constructor for writes: Insert_, Update_ and Delete_ run on exactly this pair.
    ''' Under ADO.NET rules the transaction has to belong to this connection.
    ''' </summary>
    Public Sub New(ByVal _Transaction As SqlClient.SqlTransaction, ByVal _Connection As SqlClient.SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub

    ''' <summary>
    ''' Leaves Transaction_ and Connection_ as Nothing. That is enough for the read methods, which
    ''' open their own connection, but the properties must be set before any write.
    ''' </summary>
    Public Sub New()
        'Do nothing
    End Sub

    Public Function Insert_(ByVal WH_Warehouse_ID_ As Long _
                            , ByVal WH_StockClerk_ID_ As Long _
                            , ByVal HO_OrganizationChart_ID_ As Object _
                            , ByVal DocNo_ As Long _
                            , ByVal FDate_ As String _
                            , ByVal RowDesc_ As String _
                            , ByVal UniqueIdentifierValue_ As String) As Boolean
        ' Starts as False, so an early exit or a caught exception returns False; only a completed
        ' ExecuteNonQuery reaches the True below.
        Insert_ = False
        Dim SelectCommand As New SqlCommand()
        Try
            ' The parameter is Object so it can carry DBNull. A value of -1 means no organization
            ' chart node and is stored as NULL; any other value is written as given.
            If HO_OrganizationChart_ID_ = -1 Then HO_OrganizationChart_ID_ = DBNull.Value

            ' Company and inserting user come from the current session, not from the caller, so
            ' the new row always belongs to PublicVariables.CurrentCompanyInfo_.
            Dim CurrentCompanyInfo_RowID As Integer = PublicVariables.CurrentCompanyInfo_.RowID
            Dim CurrentUserInfo_RowID As Integer = PublicVariables.CurrentUserInfo_.RowID
            ' The insert date is the string from FarsiDate.strFarsiDate and the time comes from
            ' Common.MyFormatTime, both taken on the client.
            Dim FDateInsert_ As String = FarsiDate.strFarsiDate
            Dim FTimeInsert_ As String = Common.MyFormatTime()

            ' Column names in nc pair with values in c by position, so an added column needs its
            ' value at the same index in c. For example, index 5 pairs HO_OrganizationChart_ID
            ' with the chart value, which may be NULL.
            Dim nc() = New Object() {GN_Company_ID _
                                    , WH_Warehouse_ID _
                                    , WH_StockClerk_ID _
                                    , DocNo _
                                    , FDate _
                                    , HO_OrganizationChart_ID _
                                    , RowDesc _
                                    , UniqueIdentifierValue _
                                    , InsertedBy _
                                    , FDateInsert _
                                    , FTimeInsert _
                                   }

            Dim c() As Object = New Object() {CurrentCompanyInfo_RowID _
                                    , WH_Warehouse_ID_ _
                                    , WH_StockClerk_ID_ _
                                    , DocNo_ _
                                    , FDate_ _
                                    , HO_OrganizationChart_ID_ _
                                    , RowDesc_ _
                                    , UniqueIdentifierValue_ _
                                    , CurrentUserInfo_RowID _
                                    , FDateInsert_ _
                                    , FTimeInsert_ _
                                   }

            ' Writes use a 300-second timeout. If Transaction_ does not match Connection_,
            ' ExecuteNonQuery throws and the catch below records the error.
            SelectCommand = SQL_Builder.Build_Insert_Command(TableName_, nc, c)
            With SelectCommand
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With : SelectCommand.ExecuteNonQuery()

            Insert_ = True
        Catch ex_sql As SqlException
            With PublicVariables.Err_
                .ErrDesc = ex_sql.Message
                .ErrNumber = Err.Number & "/" & ex_sql.ErrorCode
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Finally
            ' Disposes the command that SQL_Builder returned; the connection stays open because
            ' the caller owns it.
            SelectCommand.Dispose()
        End Try
    End Function

    Public Function Update_(ByVal RowID_ As Long _
                            , ByVal WH_Warehouse_ID_ As Long _
                            , ByVal WH_StockClerk_ID_ As Long _
                            , ByVal HO_OrganizationChart_ID_ As Object _
                            , ByVal DocNo_ As Long _
                            , ByVal FDate_ As String _
                            , ByVal RowDesc_ As String) As Boolean
        ' Same failure contract as Insert_: the result is False unless the update command ran
        ' without an exception.
        Update_ = False
        Dim SelectCommand As New SqlCommand()
        Try
            ' As in Insert_, -1 sets the chart link to NULL.
            If HO_OrganizationChart_ID_ = -1 Then HO_OrganizationChart_ID_ = DBNull.Value

            Dim CurrentUserInfo_RowID As Integer = PublicVariables.CurrentUserInfo_.RowID
            Dim FDateUpdate_ As String = FarsiDate.strFarsiDate
            Dim FTimeUpdate_ As String = Common.MyFormatTime()
            ' Unlike the other entries, these two values are SQL expression text tagged with
            ' <<Sql_Keyword>>, not caller data. They stand for the server time and the current
            ' RowUpdateVersion plus one.
            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

            ' Company, the insert fields and UniqueIdentifierValue are left out of nc, so an
            ' update never changes them. Each update stamps the user, the client date and time,
            ' the server time and the version.
            Dim nc() = New Object() {WH_Warehouse_ID _
                                    , WH_StockClerk_ID _
                                    , DocNo _
                                    , FDate _
                                    , HO_OrganizationChart_ID _
                                    , RowDesc _
                                    , UpdatedBy _
                                    , FDateUpdate _
                                    , FTimeUpdate _
                                    , UpdateServerDateTime _
                                    , RowUpdateVersion _
                                   }

            Dim c() As Object = New Object() {WH_Warehouse_ID_ _
                                    , WH_StockClerk_ID_ _
                                    , DocNo_ _
                                    , FDate_ _
                                    , HO_OrganizationChart_ID_ _
                                    , RowDesc_ _
                                    , CurrentUserInfo_RowID _
                                    , FDateUpdate_ _
                                    , FTimeUpdate_ _
                                    , UpdateServerDateTime_ _
                                    , RowUpdateVersion_ _
                                   }
            ' The where text names @RowID, and the matching parameter is added on the command
            ' below, so the two names must stay the same.
            SelectCommand = SQL_Builder.Build_Update_Command(TableName_, nc, c, "(RowID = @RowID)")
            With SelectCommand
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
                .Parameters.AddWithValue("@RowID", RowID_)
            End With : SelectCommand.ExecuteNonQuery()

            ' Returns True even when no row had this RowID, because the affected-row count is not
            ' checked.
            Update_ = True
        Catch ex_sql As SqlException
            With PublicVariables.Err_
                .ErrDesc = ex_sql.Message
                .ErrNumber = Err.Number & "/" & ex_sql.ErrorCode
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Finally
            SelectCommand.Dispose()
        End Try
    End Function

    Public Function Delete_(ByVal RowID_ As Long) As Boolean
        ' Any step that returns False exits with Delete_ still False, leaving earlier deletions
        ' inside the shared transaction for the caller to roll back.
        Delete_ = False
        Dim SelectCommand As New SqlCommand()
        Try
            ' First removes the GN_Appendix rows of type PR_RequestForPurchaseH for this RowID, on
            ' the same transaction as the header.
            Dim Appendix_ As New General.GN_Appendix(Transaction_, Connection_)
            If Not Appendix_.Delete_(ERP_Common.Enums.GN_Fix_AppendixType.PR_RequestForPurchaseH, RowID_) Then Exit Function


            'Delete details of this H
            Dim PR_RequestForPurchaseD As New PR_RequestForPurchaseD(Transaction_, Connection_)
            ' Details are removed before the header, on the same transaction. A False from
            ' Delete_4 ends the method before the header row is touched.
            If Not PR_RequestForPurchaseD.Delete_4(RowID_) Then Exit Function

            ' Deletes by RowID only, passing the column constant and the caller's value as
            ' one-element arrays.
            Dim nc() = New Object() {RowID}
            Dim c() As Object = New Object() {RowID_}
            SelectCommand = SQL_Builder.Build_Delete_Command(TableName_, nc, c)
            With SelectCommand
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With : SelectCommand.ExecuteNonQuery()

            Delete_ = True
        Catch ex_sql As SqlException
            With PublicVariables.Err_
                .ErrDesc = ex_sql.Message
                .ErrNumber = Err.Number & "/" & ex_sql.ErrorCode
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Finally
            SelectCommand.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Reads one header row by RowID on its own connection, outside any transaction of this
    ''' instance. The returned table is empty when no row has that RowID.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
        Dim ds As New DataSet()
        Dim da As New SqlDataAdapter()
        Dim cn As New SqlConnection(PublicVariables.CnString)
        Dim SelectCommand As New SqlCommand()
        Try
            With cn
                .Open()

                SelectCommand = SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
                With SelectCommand
                    .Connection = cn
                    .CommandTimeout = 2000
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                da.SelectCommand = SelectCommand
                da.Fill(ds)
            End With
        Catch ex_sql As SqlException
            With PublicVariables.Err_
                .ErrDesc = ex_sql.Message
                .ErrNumber = Err.Number & "/" & ex_sql.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
            Throw
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
            Throw
        Finally
            SelectCommand.Dispose()
            da.Dispose()
            ' The connection is closed only if Open succeeded; the command and adapter are
            ' disposed either way.
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try

        ' Reached only after a successful Fill, since each failure path rethrows. Fill adds a
        ' table even when no rows match, so Tables(0) exists.
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Lists the current company's headers with detail totals and display names. A value of -1 for
    ''' warehouse or chart turns that filter off, and SearchDocs_ adds at most one of the date or
    ''' DocNo ranges.
    ''' </summary>
    Public Function Select_All(ByVal WH_Warehouse_ID_ As Long _
                               , ByVal HO_OrganizationChart_ID_ As Long _
                               , ByVal FDate_1_ As String _
                               , ByVal FDate_2_ As String _
                               , ByVal DocNo_1_ As Long _
                               , ByVal DocNo_2_ As Long _
                               , ByVal SearchDocs_ As SearchDocs _
                               , ByVal Where_ As String _
                              ) As DataTable

        Dim ds As New DataSet()
        Dim da As New SqlDataAdapter()
        Dim cn As New SqlConnection(PublicVariables.CnString)
        Dim SelectCommand As New SqlCommand()
        Try
            ' Inner query: A.* plus derived columns. Its aliases are the names that Where_ can
            ' filter on later.
            Dim Main_Sql_Command As String = ""
            Main_Sql_Command += "SELECT A.*" & vbCrLf
            ' ISNULL turns a missing detail aggregate into 0, so a header with no details shows
            ' Sum_TotalPrice 0 and Count_DocD 0 instead of NULL.
            Main_Sql_Command += ",ISNULL(DD.TotalPrice,0) AS Sum_TotalPrice" & vbCrLf
            Main_Sql_Command += ",ISNULL(DD.Count_DocD,0) AS Count_DocD" & vbCrLf

            Main_Sql_Command += ",WH.RowName AS WH_Warehouse_ID_N" & vbCrLf
            Main_Sql_Command += ",P_SC.RowName AS WH_StockClerk_ID_N" & vbCrLf
            Main_Sql_Command += ",OC.FullRowCode AS HO_OrganizationChart_ID_C" & vbCrLf
            Main_Sql_Command += ",OC.FullRowName AS HO_OrganizationChart_ID_N" & vbCrLf
            Main_Sql_Command += ",U1.RowName AS InsertedBy_N" & vbCrLf
            Main_Sql_Command += ",U2.RowName AS UpdatedBy_N" & vbCrLf

            Main_Sql_Command += "FROM PR_RequestForPurchaseH A " & vbCrLf
            Main_Sql_Command += "LEFT JOIN " & vbCrLf
            Main_Sql_Command += "(" & vbCrLf
            ' Sums detail rows per header for the same company, counting only rows whose
            ' PR_RequestForPurchaseD_ID is NULL. For example, three such rows priced 100, 250 and
            ' 50 give TotalPrice 400 and Count_DocD 3; rows with a value in that column are left
            ' out of both.
            Main_Sql_Command += "SELECT A.PR_RequestForPurchaseH_ID" & vbCrLf
            Main_Sql_Command += ",SUM(A.TotalPrice) AS TotalPrice" & vbCrLf
            Main_Sql_Command += ",COUNT(*) AS Count_DocD" & vbCrLf
            Main_Sql_Command += "FROM dbo.PR_RequestForPurchaseD A" & vbCrLf
            Main_Sql_Command += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Main_Sql_Command += "AND (A.PR_RequestForPurchaseD_ID IS NULL)" & vbCrLf
            Main_Sql_Command += "GROUP BY A.PR_RequestForPurchaseH_ID" & vbCrLf
            Main_Sql_Command += ")DD" & vbCrLf
            Main_Sql_Command += "ON A.RowID = DD.PR_RequestForPurchaseH_ID" & vbCrLf

            ' All lookups are LEFT JOINs, so a header stays in the result even when its warehouse,
            ' clerk, chart node or user row is missing. The clerk's name comes from the clerk's
            ' GN_Person row.
            Main_Sql_Command += "LEFT JOIN WH_Warehouse WH ON A.WH_Warehouse_ID = WH.RowID" & vbCrLf
            Main_Sql_Command += "LEFT JOIN WH_StockClerk SC ON A.WH_StockClerk_ID = SC.RowID" & vbCrLf
            Main_Sql_Command += "LEFT JOIN GN_Person P_SC ON SC.GN_Person_ID = P_SC.RowID" & vbCrLf
            Main_Sql_Command += "LEFT JOIN HO_OrganizationChart OC ON A.HO_OrganizationChart_ID = OC.RowID" & vbCrLf
            Main_Sql_Command += "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            Main_Sql_Command += "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf

            Main_Sql_Command += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            ' A value of -1 skips a filter. With WH_Warehouse_ID_ = 5 and HO_OrganizationChart_ID_
            ' = -1, only the warehouse condition is added.
            If WH_Warehouse_ID_ <> -1 Then Main_Sql_Command += "AND (A.WH_Warehouse_ID = @WH_Warehouse_ID)" & vbCrLf
            If HO_OrganizationChart_ID_ <> -1 Then Main_Sql_Command += "AND (A.HO_OrganizationChart_ID = @HO_OrganizationChart_ID)" & vbCrLf

            ' SearchInAll adds no range, and neither does any other value not listed here. BETWEEN
            ' includes both ends, so a DocNo range of 10 to 20 keeps 10 and 20.
            Select Case SearchDocs_
                Case ERP_Common.Enums.SearchDocs.SearchInAll
                Case ERP_Common.Enums.SearchDocs.SearchInDate
                    Main_Sql_Command += "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2 )" & vbCrLf
                Case ERP_Common.Enums.SearchDocs.SearchInDocNo
                    Main_Sql_Command += "AND (A.DocNo BETWEEN @DocNo_1 AND @DocNo_2 )" & vbCrLf
            End Select
            Main_Sql_Command += "" & vbCrLf


            Dim Sql_Command As String = ""
            ' READ UNCOMMITTED avoids waiting on locks held by open write transactions, so the
            ' list may show rows that another transaction has not yet committed.
            Sql_Command += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            ' Wrapping the query as Q lets Where_ refer to computed aliases such as
            ' Sum_TotalPrice. Because of WHERE (1=1), Where_ must be empty or begin with AND or
            ' OR.
            Sql_Command += "SELECT * FROM " & vbCrLf
            Sql_Command += "(" & Main_Sql_Command & ")Q" & vbCrLf
            Sql_Command += "WHERE (1=1) " & vbCrLf
            Sql_Command += "" & Where_ & vbCrLf
            Sql_Command += "" & vbCrLf

            With cn
                .Open()
                With SelectCommand
                    .Connection = cn
                    .CommandTimeout = 2000
                    .CommandType = System.Data.CommandType.Text
                    .CommandText = Sql_Command
                    ' Every parameter is added whether or not its condition was appended. SQL
                    ' Server accepts unused parameters, so the command text alone decides which
                    ' filters apply.
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@WH_Warehouse_ID", WH_Warehouse_ID_)
                    .Parameters.AddWithValue("@HO_OrganizationChart_ID", HO_OrganizationChart_ID_)
                    .Parameters.AddWithValue("@FDate_1", FDate_1_)
                    .Parameters.AddWithValue("@FDate_2", FDate_2_)
                    .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                    .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
                End With
                da.SelectCommand = SelectCommand
                da.Fill(ds)
            End With
        Catch ex_sql As SqlException
            With PublicVariables.Err_
                .ErrDesc = ex_sql.Message
                .ErrNumber = Err.Number & "/" & ex_sql.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
            Throw
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
            Throw
        Finally
            SelectCommand.Dispose()
            da.Dispose()
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try

        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Returns True when no other header of the current company has DocNo_. RowID_ excludes the row
    ''' being edited: editing row 7, which already holds DocNo 15, gives a count of 0 and True. For
    ''' a new row, a RowID that matches no row makes every holder of DocNo_ count.
    ''' </summary>
    Public Function IsUnique_DocNo(ByVal DocNo_ As Long, ByVal RowID_ As Long) As Boolean
        ' Starts as False, so a caught exception reports the number as not unique.
        IsUnique_DocNo = False
        Dim cn As New SqlConnection(PublicVariables.CnString)
        Dim SelectCommand As New SqlCommand()
        Try
            Dim Sql_Command As String = ""
            ' Runs on its own connection under READ UNCOMMITTED, so DocNo values in uncommitted
            ' rows are counted too.
            Sql_Command += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_Command += "SELECT COUNT(*) " & vbCrLf
            Sql_Command += "FROM PR_RequestForPurchaseH A" & vbCrLf
            Sql_Command += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Sql_Command += "AND (A.DocNo = @DocNo)" & vbCrLf
            Sql_Command += "AND (A.RowID <> @RowID)" & vbCrLf
            Sql_Command += "" & vbCrLf

            Dim C As Long = 0
            With cn
                .Open()

                With SelectCommand
                    .Connection = cn
                    .CommandTimeout = 2000
                    .CommandType = System.Data.CommandType.Text
                    .CommandText = Sql_Command
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@DocNo", DocNo_)
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                C = 0
                C = CLng(Validating.GetNumericValue(SelectCommand.ExecuteScalar(), 0))
                If C = 0 Then
                    IsUnique_DocNo = True
                    Exit Function
                Else
                    IsUnique_DocNo = False
                    Exit Function
                End If
            End With
        Catch ex_sql As SqlException
            With PublicVariables.Err_
                .ErrDesc = ex_sql.Message
                .ErrNumber = Err.Number & "/" & ex_sql.ErrorCode
                .ErrRutine = ClassFullName_ & "IsUnique_DocNo"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "IsUnique_DocNo"
            End With
        Finally
            SelectCommand = Nothing
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
    End Function

    ''' <summary>
    ''' The next DocNo for the current company is the highest existing one plus one. If the maximum
    ''' is 41 it returns 42; with no rows, ISNULL turns the NULL maximum into 0 and the result is 1.
    ''' It also returns 1 if an exception is caught.
    ''' </summary>
    Public Function Get_New_DocNo() As Long
        Get_New_DocNo = 1
        Dim cn As New SqlConnection(PublicVariables.CnString)
        Dim SelectCommand As New SqlCommand()
        Try
            Dim Sql_Command As String = ""
            Sql_Command += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_Command += "SELECT ISNULL(MAX(A.DocNo),0) + 1" & vbCrLf
            Sql_Command += "FROM PR_RequestForPurchaseH A" & vbCrLf
            Sql_Command += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Sql_Command += "" & vbCrLf

            With cn
                .Open()

                With SelectCommand
                    .Connection = cn
                    .CommandTimeout = 2000
                    .CommandType = System.Data.CommandType.Text
                    .CommandText = Sql_Command
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                End With
                Get_New_DocNo = CLng(Validating.GetNumericValue(SelectCommand.ExecuteScalar(), 1))
            End With
        Catch ex_sql As SqlException
            With PublicVariables.Err_
                .ErrDesc = ex_sql.Message
                .ErrNumber = Err.Number & "/" & ex_sql.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_New_DocNo"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Get_New_DocNo"
            End With
        Finally
            SelectCommand = Nothing
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Returns the warehouse of header RowID_, or -1 when an exception is caught. The same -1 is
    ''' the fallback given to GetNumericValue for the scalar result. The query is not limited to the
    ''' current company.
    ''' </summary>
    Public Function Get_WH_Warehouse_ID(ByVal RowID_ As Long) As Long
        Get_WH_Warehouse_ID = -1
        Dim cn As New SqlConnection(PublicVariables.CnString)
        Dim SelectCommand As New SqlCommand()
        Try
            Dim Sql_Command As String = ""
            Sql_Command += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_Command += "SELECT WH_Warehouse_ID " & vbCrLf
            Sql_Command += "FROM PR_RequestForPurchaseH A" & vbCrLf
            Sql_Command += "WHERE (A.RowID = @RowID)" & vbCrLf
            Sql_Command += "" & vbCrLf

            With cn
                .Open()

                With SelectCommand
                    .Connection = cn
                    .CommandTimeout = 2000
                    .CommandType = System.Data.CommandType.Text
                    .CommandText = Sql_Command
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                Get_WH_Warehouse_ID = CLng(Validating.GetNumericValue(SelectCommand.ExecuteScalar(), -1))
            End With
        Catch ex_sql As SqlException
            With PublicVariables.Err_
                .ErrDesc = ex_sql.Message
                .ErrNumber = Err.Number & "/" & ex_sql.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_WH_Warehouse_ID"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Get_WH_Warehouse_ID"
            End With
        Finally
            SelectCommand = Nothing
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Same pattern as Get_WH_Warehouse_ID, for the chart column. The -1 fallback matches the -1
    ''' that Insert_ and Update_ turn into NULL.
    ''' </summary>
    Public Function Get_HO_OrganizationChart_ID(ByVal RowID_ As Long) As Long
        Get_HO_OrganizationChart_ID = -1
        Dim cn As New SqlConnection(PublicVariables.CnString)
        Dim SelectCommand As New SqlCommand()
        Try
            Dim Sql_Command As String = ""
            Sql_Command += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_Command += "SELECT HO_OrganizationChart_ID " & vbCrLf
            Sql_Command += "FROM PR_RequestForPurchaseH A" & vbCrLf
            Sql_Command += "WHERE (A.RowID = @RowID)" & vbCrLf
            Sql_Command += "" & vbCrLf

            With cn
                .Open()

                With SelectCommand
                    .Connection = cn
                    .CommandTimeout = 2000
                    .CommandType = System.Data.CommandType.Text
                    .CommandText = Sql_Command
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                Get_HO_OrganizationChart_ID = CLng(Validating.GetNumericValue(SelectCommand.ExecuteScalar(), -1))
            End With
        Catch ex_sql As SqlException
            With PublicVariables.Err_
                .ErrDesc = ex_sql.Message
                .ErrNumber = Err.Number & "/" & ex_sql.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_HO_OrganizationChart_ID"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Get_HO_OrganizationChart_ID"
            End With
        Finally
            SelectCommand = Nothing
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Checks each detail row of the header with IsAcceptedOrCanceled. The first such row stops the
    ''' loop, puts a fixed message in Err_ and leaves the result False. IsShowMsg_ decides whether
    ''' Err_.MsgErr displays the message.
    ''' </summary>
    Public Function CanDelete(ByVal RowID_ As Long, ByVal IsShowMsg_ As Boolean) As Boolean
        CanDelete = False
        ' Cleared first so a message left over from an earlier call is not shown or taken as this
        ' method's result.
        PublicVariables.Err_.ClearErr()

        ' Built with the parameterless constructor, so the detail lookups run outside any
        ' transaction this instance holds.
        Dim PR_RequestForPurchaseD As New PR_RequestForPurchaseD()
        Dim PR_RequestForPurchaseD_DT As DataTable = PR_RequestForPurchaseD.Select_All(RowID_, "")

        For RowsCount As Integer = 0 To PR_RequestForPurchaseD_DT.Rows.Count - 1
            ' Reads the detail RowID through the detail class's column constant, with -1 as the
            ' fallback for GetNumericValue.
            Dim RowID As Long = CLng(Validating.GetNumericValue(PR_RequestForPurchaseD_DT.Rows(RowsCount)(PR_RequestForPurchaseD.RowID), -1))

            If PR_RequestForPurchaseD.IsAcceptedOrCanceled(RowID) Then
                PublicVariables.Err_.ErrDesc = "برخی از اقلام این درخواست توسط واحد تدارکات بررسی شده و مورد تایید یا رد تایید واقع شده است" & vbCrLf & _
                                                "امکان حذف وجود ندارد"
                ' Jumping to CheckResult skips the CanDelete = True below, so the result stays
                ' False.
                GoTo CheckResult
            End If

        Next

        ' Reached only when no detail is accepted or canceled, including when the header has no
        ' details at all.
        CanDelete = True
CheckResult:
        If CanDelete = False Then
            If IsShowMsg_ = True Then PublicVariables.Err_.MsgErr()
        End If
    End Function

End Class
End Namespace
