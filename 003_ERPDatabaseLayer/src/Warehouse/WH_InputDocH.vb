' Reads and writes rows of the WH_InputDocH header table for the current company. Insert_,
' Update_, Update_AutoDocID and Delete_ run on the Connection and Transaction handed in by the
' caller, so they commit or roll back together with the caller's other work. Delete_ also removes
' the header's appendix rows and detail rows on that same transaction, before it removes the
' header. The select and lookup methods open their own connection from PublicVariables.CnString,
' close it in Finally, and so run outside the caller's transaction. Each data method catches its
' exceptions, records them in PublicVariables.Err_ and returns False, an empty table or a fallback
' value. CanEdit and CanDelete combine Select_By_RowID and Get_IsAutomatic into one check that can
' also show the recorded message.
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary
Imports System.Data.SqlClient
Imports WelmeviaLibrary.WelmeviaSQL.SQL_Builder
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports ERP_DatabaseLayer.General

Namespace Warehouse

#Region "WH_InputDocH"

    Public Class WH_InputDocH

#Region "Class Info"

        ''' <summary>
        ''' Prefix put in front of a method name to fill Err_.ErrRutine, so a recorded error names
        ''' both this class and the routine that failed.
        ''' </summary>
        Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Warehouse.WH_InputDocH."

        ''' <summary>
        ''' Table name used by every insert, update, delete and select built in this class.
        ''' Select_All and Get_New_DocNo also splice it into hand-written SQL.
        ''' </summary>
        Public Const TableName_ As String = "WH_InputDocH"

        ''' <summary>
        ''' Column-name constants used as the field lists handed to the SQL builders. A rename here
        ''' changes the column the generated SQL targets, but it does not change the literal column
        ''' names written into the hand-built queries further down.
        ''' </summary>
        Public Const RowID As String = "RowID"
        Public Const GN_Company_ID As String = "GN_Company_ID"
        Public Const WH_Fix_InputDocHType_ID As String = "WH_Fix_InputDocHType_ID"
        Public Const WH_Fix_InputDocHType_2_ID As String = "WH_Fix_InputDocHType_2_ID"
        Public Const WH_Warehouse_ID As String = "WH_Warehouse_ID"
        Public Const WH_StockClerk_ID As String = "WH_StockClerk_ID"
        Public Const GN_Person_ID As String = "GN_Person_ID"
        Public Const WH_Warehouse_ID_From As String = "WH_Warehouse_ID_From"
        Public Const DocNo As String = "DocNo"
        Public Const FDate As String = "FDate"
        Public Const AutoDocID As String = "AutoDocID"
        Public Const IsAutomatic As String = "IsAutomatic"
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
        Public Const IsLocked As String = "IsLocked"


#End Region

#Region "Class Properties"
        ''' <summary>
        ''' Transaction that the write methods attach to their commands. It is Nothing after the
        ''' parameterless constructor until the caller sets it.
        ''' </summary>
        Public Property Transaction() As System.Data.SqlClient.SqlTransaction
            Get
                Return Transaction_
            End Get
            Set(ByVal Value As System.Data.SqlClient.SqlTransaction)
                Transaction_ = Value
            End Set
        End Property
        Dim Transaction_ As System.Data.SqlClient.SqlTransaction

        ''' <summary>
        ''' Connection the write methods run on; the caller owns it, opens it and closes it. Without
        ''' it, ExecuteNonQuery fails, and that failure is caught and recorded in Err_.
        ''' </summary>
        Public Property Connection() As System.Data.SqlClient.SqlConnection
            Get
                Return Connection_
            End Get
            Set(ByVal Value As System.Data.SqlClient.SqlConnection)
                Connection_ = Value
            End Set
        End Property
        Dim Connection_ As System.Data.SqlClient.SqlConnection

#End Region

#Region "Constructors & Destructors"
        ''' <summary>
        ''' Binds the write methods to an existing transaction and its connection, so several table
        ''' classes can take part in one unit of work.
        ''' </summary>
        Sub New(ByVal _Transaction As System.Data.SqlClient.SqlTransaction, ByVal _Connection As System.Data.SqlClient.SqlConnection)
            Transaction_ = _Transaction
            Connection_ = _Connection
        End Sub
        ''' <summary>
        ''' Leaves Transaction and Connection empty. This is enough for the select and lookup
        ''' methods, which open their own connection, but the write methods need both properties set
        ''' first.
        ''' </summary>
        Sub New()
        End Sub
#End Region

#Region "Insert Function"

        ''' <summary>
        ''' Inserts one header row and returns True only after ExecuteNonQuery succeeds. The new
        ''' RowID is not returned, so a caller that needs it has to look the row up afterwards, for
        ''' example through Get_RowID by type and AutoDocID. Company, inserting user, insert date
        ''' and insert time are filled in here rather than taken from the caller.
        ''' </summary>
        Public Function Insert_(ByVal WH_Fix_InputDocHType_ID_ As Integer, ByVal WH_Fix_InputDocHType_2_ID_ As Integer, ByVal WH_Warehouse_ID_ As Long, ByVal WH_Warehouse_ID_From_ As Object _
        , ByVal WH_StockClerk_ID_ As Long, ByVal GN_Person_ID_ As Object, ByVal IsAutomatic_ As Boolean, ByVal AutoDocID_ As Object, ByVal DocNo_ As Long, ByVal FDate_ As String, ByVal RowDesc_ As String _
        , ByVal UniqueIdentifierValue_ As String) As Boolean


            Insert_ = False

            Dim InsertCommand As New SqlClient.SqlCommand
            Try

                Dim ULogin As Integer
                Dim CurrentCompanyID As Integer
                Dim CurDate As String
                Dim CurTime As String

                ' For the three optional references, -1 is the caller's way of saying "none", and
                ' it is written as SQL NULL. For example, GN_Person_ID_ = -1 stores NULL in
                ' GN_Person_ID, while GN_Person_ID_ = 25 stores 25.
                If GN_Person_ID_ = -1 Then
                    GN_Person_ID_ = DBNull.Value
                End If

                If WH_Warehouse_ID_From_ = -1 Then
                    WH_Warehouse_ID_From_ = DBNull.Value
                End If

                If AutoDocID_ = -1 Then
                    AutoDocID_ = DBNull.Value
                End If

                ' Company and user come from the session-wide CurrentCompanyInfo_ and
                ' CurrentUserInfo_, so one call always writes under whoever is logged in at that
                ' moment.
                CurrentCompanyID = CurrentCompanyInfo_.RowID
                ULogin = CurrentUserInfo_.RowID

                ' The insert date and time are produced on the client as strings, from
                ' FarsiDate.strFarsiDate and Common.MyFormatTime, not by the database server.
                CurDate = FarsiDate.strFarsiDate
                CurTime = Common.Common.MyFormatTime()
                '' Fields
                Dim FieldsName() As Object = {GN_Company_ID, WH_Fix_InputDocHType_ID, WH_Fix_InputDocHType_2_ID, WH_Warehouse_ID, WH_Warehouse_ID_From _
                , WH_StockClerk_ID, GN_Person_ID, DocNo, FDate, IsAutomatic, AutoDocID, RowDesc, UniqueIdentifierValue, InsertedBy, FDateInsert, FTimeInsert}

                ' The values are listed position by position against FieldsName above, so a column
                ' added to one array must go into the same slot of the other.
                Dim FieldsValue() As Object = {CurrentCompanyID, WH_Fix_InputDocHType_ID_, WH_Fix_InputDocHType_2_ID_, WH_Warehouse_ID_, WH_Warehouse_ID_From_ _
                , WH_StockClerk_ID_, GN_Person_ID_, DocNo_, FDate_, IsAutomatic_, AutoDocID_, RowDesc_, UniqueIdentifierValue_, ULogin, CurDate, CurTime}


                ' The generated command replaces the empty one created before Try, and the Finally
                ' block disposes whichever command is current at that point.
                InsertCommand = Build_Insert_Command(TableName_, FieldsName, FieldsValue)

                With InsertCommand
                    .Connection = Connection_
                    .Transaction = Transaction_
                    ' A 300-second timeout lets the write wait for locks held by other work in a
                    ' long transaction before it gives up.
                    .CommandTimeout = 300
                End With

                InsertCommand.ExecuteNonQuery()

                Insert_ = True


            Catch SqlExp As SqlClient.SqlException

                ' A SQL failure is recorded as "Err.Number/SqlException.ErrorCode" together with
                ' the routine name; the function then returns the False it was set to at the
                ' start.
                With PublicVariables.Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = CType(Err.Number, String) & "/" & SqlExp.ErrorCode
                    .ErrRutine = ClassFullName_ & "Insert_"
                End With

            Catch ex As Exception

                ' Any other failure, such as a missing connection or a value conversion error, is
                ' recorded from the VB Err object, and the function again returns False.
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Insert_"
                End With

            Finally

                ' The command is disposed on every path; the connection and transaction are left
                ' to the caller.
                InsertCommand.Dispose()

            End Try

        End Function

#End Region

#Region "Update Function"

        ''' <summary>
        ''' Rewrites the editable header columns of the row RowID_ and stamps the updating user,
        ''' date and time. Company, IsAutomatic, AutoDocID and the insert columns are not in the
        ''' field list, so they keep their stored values. A RowID_ that matches no row still returns
        ''' True, because the row count affected is not checked.
        ''' </summary>
        Public Function Update_(ByVal RowID_ As Long, ByVal WH_Fix_InputDocHType_ID_ As Integer, ByVal WH_Fix_InputDocHType_2_ID_ As Integer, ByVal WH_Warehouse_ID_ As Long, ByVal WH_Warehouse_ID_From_ As Object _
         , ByVal WH_StockClerk_ID_ As Long, ByVal GN_Person_ID_ As Object, ByVal DocNo_ As Long, ByVal FDate_ As String, ByVal RowDesc_ As String) As Boolean

            Update_ = False

            Dim UpdateCommand As New SqlClient.SqlCommand

            Try

                Dim ULogin As Integer
                Dim CurDate As String
                Dim CurTime As String
                Dim UpdateServerDateTime_ As String
                Dim RowUpdateVersion_ As String

                ' As in Insert_, -1 means "none" for the optional person and source warehouse, and
                ' each is written as NULL.
                If GN_Person_ID_ = -1 Then
                    GN_Person_ID_ = DBNull.Value
                End If

                If WH_Warehouse_ID_From_ = -1 Then
                    WH_Warehouse_ID_From_ = DBNull.Value
                End If

                ULogin = CurrentUserInfo_.RowID

                CurDate = FarsiDate.strFarsiDate
                CurTime = Common.Common.MyFormatTime()

                ' These two values carry the builder's "<<Sql_Keyword>>" marker followed by an SQL
                ' expression, instead of a literal value. The server's GETDATE() becomes the
                ' update time, and the stored version is increased by one on each update, so a row
                ' at version 3 becomes 4.
                UpdateServerDateTime_ = "<<Sql_Keyword>> GETDATE() "
                RowUpdateVersion_ = "<<Sql_Keyword>> (RowUpdateVersion + 1) "
                '' Fields
                Dim FieldsName() As Object = {WH_Fix_InputDocHType_ID, WH_Fix_InputDocHType_2_ID, WH_Warehouse_ID, WH_Warehouse_ID_From _
                , WH_StockClerk_ID, GN_Person_ID, DocNo, FDate, RowDesc, UpdatedBy, FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}

                Dim FieldsValue() As Object = {WH_Fix_InputDocHType_ID_, WH_Fix_InputDocHType_2_ID_, WH_Warehouse_ID_, WH_Warehouse_ID_From_ _
                , WH_StockClerk_ID_, GN_Person_ID_, DocNo_, FDate_, RowDesc_, ULogin, CurDate, CurTime, UpdateServerDateTime_, RowUpdateVersion_}

                ' The WHERE text names @RowID, and that parameter is supplied on the command below
                ' rather than through the field arrays.
                UpdateCommand = Build_Update_Command(TableName_, FieldsName, FieldsValue, "(RowID = @RowID)")

                With UpdateCommand
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300

                    ' RowID_ binds the single row the update applies to.
                    .Parameters.AddWithValue("@RowID", RowID_)

                End With

                UpdateCommand.ExecuteNonQuery()

                Update_ = True

            Catch SqlExp As SqlClient.SqlException

                With PublicVariables.Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = CType(Err.Number, String) & "/" & SqlExp.ErrorCode
                    .ErrRutine = ClassFullName_ & "Update_"
                End With

            Catch ex As Exception

                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Update_"
                End With

            Finally

                UpdateCommand.Dispose()

            End Try

        End Function

#End Region

#Region "Update_AutoDocID Function"

        ''' <summary>
        ''' Changes only AutoDocID on row RowID_, together with the update stamp and the version
        ''' increment; every other header column is left as it is. Passing -1 clears the link to
        ''' NULL.
        ''' </summary>
        Public Function Update_AutoDocID(ByVal RowID_ As Long, ByVal AutoDocID_ As Object) As Boolean

            Update_AutoDocID = False

            Dim UpdateCommand As New SqlClient.SqlCommand

            Try

                Dim ULogin As Integer
                Dim CurDate As String
                Dim CurTime As String
                Dim UpdateServerDateTime_ As String
                Dim RowUpdateVersion_ As String

                ' The value -1 becomes NULL, so Update_AutoDocID(RowID_, -1) detaches the header
                ' from any automatic source document.
                If AutoDocID_ = -1 Then
                    AutoDocID_ = DBNull.Value
                End If

                ULogin = CurrentUserInfo_.RowID

                CurDate = FarsiDate.strFarsiDate
                CurTime = Common.Common.MyFormatTime()

                ' The server time and the version increment are handed over with the same marker
                ' form that Update_ uses.
                UpdateServerDateTime_ = "<<Sql_Keyword>> GETDATE() "
                RowUpdateVersion_ = "<<Sql_Keyword>> (RowUpdateVersion + 1) "
                '' Fields
                Dim FieldsName() As Object = {AutoDocID, UpdatedBy, FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}

                Dim FieldsValue() As Object = {AutoDocID_, ULogin, CurDate, CurTime, UpdateServerDateTime_, RowUpdateVersion_}

                UpdateCommand = Build_Update_Command(TableName_, FieldsName, FieldsValue, "(RowID = @RowID)")

                With UpdateCommand
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300

                    .Parameters.AddWithValue("@RowID", RowID_)

                End With

                UpdateCommand.ExecuteNonQuery()

                Update_AutoDocID = True

            Catch SqlExp As SqlClient.SqlException

                With PublicVariables.Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = CType(Err.Number, String) & "/" & SqlExp.ErrorCode
                    .ErrRutine = ClassFullName_ & "Update_AutoDocID"
                End With

            Catch ex As Exception

                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Update_AutoDocID"
                End With

            Finally

                UpdateCommand.Dispose()

            End Try

        End Function

#End Region

#Region "Delete Function"

        ''' <summary>
        ''' Deletes a header together with its dependents, all on the caller's transaction. The
        ''' appendix rows go first, then the detail rows through WH_InputDocD.Delete_4, and only
        ''' then the header itself. If either dependent delete returns False, the function exits at
        ''' once with False and the header is not removed; the caller can then roll back whatever
        ''' the earlier step already did.
        ''' </summary>
        Public Function Delete_(ByVal RowID_ As Long) As Boolean

            Delete_ = False

            Dim DeleteCommand As New SqlClient.SqlCommand

            Try

                Dim Appendix As GN_Appendix
                Dim InputDocD As WH_InputDocD

                ' The helper objects are built on the same transaction and connection, so their
                ' deletes commit or roll back together with the header delete.
                Appendix = New GN_Appendix(Transaction_, Connection_)
                ' The appendix type WH_InputDocH together with RowID_ identifies the attachments
                ' that belong to this header.
                If Not Appendix.Delete_(ERP_Common.Enums.GN_Fix_AppendixType.WH_InputDocH, RowID_) Then Exit Function

                ' Detail rows are removed through Delete_4, passing the header's RowID.
                InputDocD = New WH_InputDocD(Transaction_, Connection_)
                If Not InputDocD.Delete_4(RowID_) Then Exit Function

                ' The header is matched on RowID alone, with no company condition.
                Dim FieldsName() As Object = {RowID}

                Dim FieldsValue() As Object = {RowID_}

                DeleteCommand = Build_Delete_Command(TableName_, FieldsName, FieldsValue)

                With DeleteCommand
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300
                End With

                DeleteCommand.ExecuteNonQuery()

                Delete_ = True

            Catch SqlExp As SqlClient.SqlException

                With PublicVariables.Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = CType(Err.Number, String) & "/" & SqlExp.ErrorCode
                    .ErrRutine = ClassFullName_ & "Delete_"
                End With

            Catch ex As Exception

                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Delete_"
                End With

            Finally

                DeleteCommand.Dispose()

            End Try

        End Function

#End Region

#Region "Select By RowID Function"

        ''' <summary>
        ''' Returns every column of the header with RowID RowID_ as a DataTable on a connection of
        ''' its own. A missing row gives a table with no rows. A failure gives an empty DataTable,
        ''' because Fill never produced a table and the final check returns a new one.
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable

            Dim ds As New DataSet
            Dim SelectAdapter As New SqlClient.SqlDataAdapter
            ' The connection is opened here and always closed in Finally, so each call costs one
            ' connection open from the pool.
            Dim Connection As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim SelectCommand As New SqlClient.SqlCommand

            Try

                Connection.Open()

                ' The WHERE text is built as "RowID=@RowID", and the parameter added below binds
                ' it.
                SelectCommand = Build_SelectAll_Command(TableName_, (RowID & "=@RowID"))

                With SelectCommand
                    .Connection = Connection
                    ' Reads use a 2000-second timeout, much longer than the 300 seconds on writes.
                    .CommandTimeout = 2000

                    .Parameters.AddWithValue("@RowID", RowID_)

                End With

                SelectAdapter.SelectCommand = SelectCommand
                SelectAdapter.Fill(ds)

            Catch SqlExp As SqlClient.SqlException

                With PublicVariables.Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = CType(Err.Number, String) & "/" & SqlExp.ErrorCode
                    .ErrRutine = ClassFullName_ & "Select_By_RowID"
                End With

            Catch ex As Exception

                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_By_RowID"
                End With

            Finally

                SelectCommand.Dispose()
                SelectAdapter.Dispose()

                ' The connection is closed only if it reached the Open state, because Open itself
                ' can be the step that failed.
                If Connection.State = ConnectionState.Open Then
                    Connection.Close()
                End If

            End Try

            ' If Fill produced no table, callers still get a DataTable, so dt.Rows.Count is always
            ' safe to read.
            If ds.Tables.Count = 0 Then Return New DataTable
            Return ds.Tables(0)

        End Function

#End Region

#Region "Select All Function"

        ''' <summary>
        ''' Lists the current company's headers with totals and display names, filtered by the
        ''' arguments. A value of -1 for warehouse, type or second type drops that filter.
        ''' SearchDocs_ chooses the range filter: none, an inclusive FDate range, or an inclusive
        ''' DocNo range. Where_ is appended after "WHERE (1=1)" on the outer query, so it must be
        ''' empty or begin with AND and refer to the result's column names, aliases included. For
        ''' example, "AND Count_DocD &gt; 0" keeps only headers that have detail rows.
        ''' </summary>
        Public Function Select_All(ByVal WH_Warehouse_ID_ As Long, ByVal WH_Fix_InputDocHType_ID_ As Integer, ByVal WH_Fix_InputDocHType_2_ID_ As Integer, ByVal FDate_1_ As String, ByVal FDate_2_ As String _
        , ByVal DocNo_1_ As Long, ByVal DocNo_2_ As Long, ByVal SearchDocs_ As ERP_Common.Enums.SearchDocs, ByVal Where_ As String) As DataTable

            Dim ds As New DataSet
            Dim SelectAdapter As New SqlClient.SqlDataAdapter
            Dim Connection As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim SelectCommand As New SqlClient.SqlCommand

            Try

                Dim BaseQuery As String = ""
                Dim SelectQuery As String = ""

                ' BaseQuery yields every header column plus the computed total, the detail count,
                ' and the name and code columns ending in _N or _C that come from the joined
                ' tables.
                BaseQuery &= "SELECT A.*" & vbNewLine

                ' Because of the LEFT JOIN, a header without qualifying detail rows gets NULL from
                ' DD, and ISNULL turns that into 0. A header with lines priced 100 and 250 shows
                ' Sum_TotalPrice 350 and Count_DocD 2.
                BaseQuery &= ",ISNULL(DD.TotalPrice,0) AS Sum_TotalPrice" & vbNewLine

                BaseQuery &= ",ISNULL(DD.Count_DocD,0) AS Count_DocD" & vbNewLine

                BaseQuery &= ",FIDHT.RowName AS WH_Fix_InputDocHType_ID_N" & vbNewLine
                BaseQuery &= ",FIDHT_2.RowName AS WH_Fix_InputDocHType_2_ID_N" & vbNewLine
                BaseQuery &= ",WH.RowName AS WH_Warehouse_ID_N" & vbNewLine

                BaseQuery &= ",P_SC.RowName AS WH_StockClerk_ID_N" & vbNewLine


                BaseQuery &= ",P.RowCode AS GN_Person_ID_C" & vbNewLine
                BaseQuery &= ",P.RowName AS GN_Person_ID_N" & vbNewLine

                BaseQuery &= ",U1.RowName AS InsertedBy_N" & vbNewLine
                BaseQuery &= ",U2.RowName AS UpdatedBy_N" & vbNewLine

                BaseQuery &= "FROM " & TableName_ & " A " & vbNewLine

                ' The derived table DD totals TotalPrice and counts the detail rows for each
                ' header, in one grouped pass over WH_InputDocD for the company. Only detail rows
                ' whose own WH_InputDocD_ID is NULL take part.
                BaseQuery &= "LEFT JOIN " & vbNewLine
                BaseQuery &= "(" & vbNewLine
                BaseQuery &= "SELECT A.WH_InputDocH_ID" & vbNewLine
                BaseQuery &= ",SUM(A.TotalPrice) AS TotalPrice" & vbNewLine
                BaseQuery &= ",COUNT(*) AS Count_DocD" & vbNewLine
                BaseQuery &= "FROM dbo.WH_InputDocD A" & vbNewLine
                BaseQuery &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
                BaseQuery &= "AND (A.WH_InputDocD_ID IS NULL)" & vbNewLine
                BaseQuery &= "GROUP BY A.WH_InputDocH_ID" & vbNewLine
                BaseQuery &= ")DD" & vbNewLine
                BaseQuery &= "ON A.RowID = DD.WH_InputDocH_ID" & vbNewLine

                ' Every lookup is a LEFT JOIN, so a header whose type, warehouse, clerk or person
                ' is NULL or missing still appears, with NULL in the matching name column.
                BaseQuery &= "LEFT JOIN WH_Fix_InputDocHType FIDHT ON A.WH_Fix_InputDocHType_ID = FIDHT.RowID" & vbNewLine
                BaseQuery &= "LEFT JOIN WH_Fix_InputDocHType_2 FIDHT_2 ON A.WH_Fix_InputDocHType_2_ID = FIDHT_2.RowID" & vbNewLine
                BaseQuery &= "LEFT JOIN WH_Warehouse WH ON A.WH_Warehouse_ID = WH.RowID" & vbNewLine
                BaseQuery &= "LEFT JOIN WH_StockClerk SC ON A.WH_StockClerk_ID = SC.RowID" & vbNewLine
                ' The clerk's display name is reached in two steps: the header's WH_StockClerk_ID
                ' leads to WH_StockClerk, whose GN_Person_ID leads to the GN_Person name.
                BaseQuery &= "LEFT JOIN GN_Person P_SC ON SC.GN_Person_ID = P_SC.RowID" & vbNewLine
                BaseQuery &= "LEFT JOIN GN_Person P ON A.GN_Person_ID = P.RowID" & vbNewLine

                BaseQuery &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbNewLine
                BaseQuery &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbNewLine

                ' Only the logged-in company's headers are listed; @GN_Company_ID is bound from
                ' CurrentCompanyInfo_ below.
                BaseQuery &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine

                ' Each optional filter is added only when its argument is not -1, so (-1, -1, -1)
                ' lists every warehouse and both type columns unfiltered.
                If WH_Warehouse_ID_ <> -1 Then
                    BaseQuery &= "AND (A.WH_Warehouse_ID = @WH_Warehouse_ID)" & vbNewLine
                End If

                If WH_Fix_InputDocHType_ID_ <> -1 Then
                    BaseQuery &= "AND (A.WH_Fix_InputDocHType_ID = @WH_Fix_InputDocHType_ID)" & vbNewLine
                End If

                If WH_Fix_InputDocHType_2_ID_ <> -1 Then
                    BaseQuery &= "AND (A.WH_Fix_InputDocHType_2_ID = @WH_Fix_InputDocHType_2_ID)" & vbNewLine
                End If

                ' SearchDocs.All adds no range. BETWEEN includes both ends, so FDate_1_ equal to
                ' FDate_2_ selects a single date, and DocNo 5 to 5 selects one number. FDate is
                ' compared as text, which means the date strings must sort the same way the dates
                ' do.
                Select Case SearchDocs_
                    Case ERP_Common.Enums.SearchDocs.All
                    Case ERP_Common.Enums.SearchDocs.Date_
                        BaseQuery &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2 )" & vbNewLine
                    Case ERP_Common.Enums.SearchDocs.DocNo
                        BaseQuery &= "AND (A.DocNo BETWEEN @DocNo_1 AND @DocNo_2 )" & vbNewLine
                End Select
                BaseQuery &= vbNewLine

                ' READ UNCOMMITTED makes the listing read rows that other transactions have not
                ' yet committed, rather than waiting on their locks. The same setting is used by
                ' every lookup below.
                SelectQuery &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine

                ' The base query is wrapped as the derived table Q, so that Where_ can filter on
                ' computed aliases such as Sum_TotalPrice, which a plain WHERE on the base query
                ' could not use.
                SelectQuery &= "SELECT * FROM " & vbNewLine
                SelectQuery &= "(" & BaseQuery & ")Q" & vbNewLine
                SelectQuery &= "WHERE (1=1) " & vbNewLine
                SelectQuery &= Where_ & vbNewLine
                SelectQuery &= vbNewLine


                Connection.Open()

                With SelectCommand
                    .Connection = Connection
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SelectQuery

                    ' All parameters are always added, even those whose filter was left out; a
                    ' parameter that the SQL text never mentions is simply not used.
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)

                    .Parameters.AddWithValue("@WH_Warehouse_ID", WH_Warehouse_ID_)
                    .Parameters.AddWithValue("@WH_Fix_InputDocHType_ID", WH_Fix_InputDocHType_ID_)
                    .Parameters.AddWithValue("@WH_Fix_InputDocHType_2_ID", WH_Fix_InputDocHType_2_ID_)
                    .Parameters.AddWithValue("@FDate_1", FDate_1_)
                    .Parameters.AddWithValue("@FDate_2", FDate_2_)
                    .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                    .Parameters.AddWithValue("@DocNo_2", DocNo_2_)

                End With

                SelectAdapter.SelectCommand = SelectCommand
                ' Fill loads the single result set into ds. On failure ds stays without tables,
                ' and the check after Finally returns an empty DataTable.
                SelectAdapter.Fill(ds)

            Catch SqlExp As SqlClient.SqlException

                With PublicVariables.Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = CType(Err.Number, String) & "/" & SqlExp.ErrorCode
                    .ErrRutine = ClassFullName_ & "Select_All"
                End With

            Catch ex As Exception

                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_All"
                End With

            Finally

                SelectCommand.Dispose()
                SelectAdapter.Dispose()

                If Connection.State = ConnectionState.Open Then
                    Connection.Close()
                End If

            End Try

            If ds.Tables.Count = 0 Then Return New DataTable
            Return ds.Tables(0)

        End Function

#End Region

#Region "Utility Functions"

        ''' <summary>
        ''' Returns True when no other header of the current company in warehouse WH_Warehouse_ID_
        ''' already uses DocNo_. The row RowID_ is left out of the count, so an edited document does
        ''' not collide with itself; when inserting, pass a RowID that matches no row. Example:
        ''' DocNo 12 in warehouse 3 is held by row 40, so (12, 3, 40) counts 0 and returns True,
        ''' while (12, 3, 41) counts 1 and returns False. A failure also returns False.
        ''' </summary>
        Public Function IsUnique_DocNo(ByVal DocNo_ As Long, ByVal WH_Warehouse_ID_ As Long, ByVal RowID_ As Long) As Boolean

            Dim ReturnValue As Long
            IsUnique_DocNo = False

            Dim Connection As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim SelectCommand As New SqlClient.SqlCommand

            Try

                Dim SelectQuery As String

                SelectQuery = " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine

                SelectQuery &= "SELECT COUNT(*) " & vbNewLine
                SelectQuery &= "FROM " & TableName_ & " A" & vbNewLine

                SelectQuery &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
                SelectQuery &= "AND (A.DocNo = @DocNo)" & vbNewLine
                SelectQuery &= "AND (A.WH_Warehouse_ID = @WH_Warehouse_ID)" & vbNewLine
                ' This exclusion is what lets Update_ keep a document's existing DocNo without
                ' that number being reported as a duplicate.
                SelectQuery &= "AND (A.RowID <> @RowID)" & vbNewLine

                SelectQuery &= vbNewLine

                Connection.Open()

                With SelectCommand
                    .Connection = Connection
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SelectQuery

                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@DocNo", DocNo_)
                    .Parameters.AddWithValue("@WH_Warehouse_ID", WH_Warehouse_ID_)
                    .Parameters.AddWithValue("@RowID", RowID_)

                End With

                ReturnValue = 0
                ' GetNumericValue receives 0 as its fallback for the scalar result.
                ReturnValue = System.Convert.ToInt64(GetNumericValue(SelectCommand.ExecuteScalar, 0))

                ' Only a count of exactly 0 means unique; any positive count means the number is
                ' already taken.
                If ReturnValue = 0 Then
                    IsUnique_DocNo = True
                Else
                    IsUnique_DocNo = False
                End If

            Catch SqlExp As SqlClient.SqlException

                With PublicVariables.Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = ClassFullName_ & "IsUnique_DocNo"
                End With

            Catch ex As Exception

                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "IsUnique_DocNo"
                End With

            Finally

                ' The command is only dereferenced here, not disposed; the connection is still
                ' closed whenever it was opened.
                SelectCommand = Nothing

                If Connection.State = ConnectionState.Open Then
                    Connection.Close()
                End If

            End Try

        End Function

        ''' <summary>
        ''' Proposes the next document number for a warehouse within the current company as the
        ''' largest DocNo there plus one, for example 5 and 7 stored gives 8. A warehouse with no
        ''' headers gives ISNULL(NULL,0)+1 = 1. A failure also returns 1 from the initial
        ''' assignment, so a caller cannot tell it apart from an empty warehouse without checking
        ''' Err_.
        ''' </summary>
        Public Function Get_New_DocNo(ByVal WH_Warehouse_ID_ As Long) As Long

            Dim ReturnValue As Long
            Get_New_DocNo = 1

            Dim Connection As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim SelectCommand As New SqlClient.SqlCommand

            Try

                Dim SelectQuery As String

                SelectQuery = " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine

                ' The number comes from MAX, not from a count, so gaps left by deleted documents
                ' are not filled again.
                SelectQuery &= "SELECT ISNULL(MAX(A.DocNo),0) + 1" & vbNewLine
                SelectQuery &= "FROM " & TableName_ & " A" & vbNewLine

                SelectQuery &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
                SelectQuery &= "AND (A.WH_Warehouse_ID = @WH_Warehouse_ID)" & vbNewLine

                SelectQuery &= vbNewLine

                Connection.Open()

                With SelectCommand
                    .Connection = Connection
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SelectQuery

                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@WH_Warehouse_ID", WH_Warehouse_ID_)

                End With

                ' GetNumericValue receives 1 as its fallback, the same as the starting value.
                ReturnValue = System.Convert.ToInt64(GetNumericValue(SelectCommand.ExecuteScalar, 1))
                Get_New_DocNo = ReturnValue

            Catch SqlExp As SqlClient.SqlException

                With PublicVariables.Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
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

                If Connection.State = ConnectionState.Open Then
                    Connection.Close()
                End If

            End Try

        End Function

        ''' <summary>
        ''' Reads the warehouse of one header by RowID and returns -1 when the row is missing or the
        ''' read fails. The lookup has no company condition.
        ''' </summary>
        Public Function Get_WH_Warehouse_ID(ByVal RowID_ As Long) As Long

            Dim ReturnValue As Long
            ' -1 is the "not found" value that callers compare against, in line with the -1 "none"
            ' convention the write methods use.
            Get_WH_Warehouse_ID = -1

            Dim Connection As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim SelectCommand As New SqlClient.SqlCommand

            Try

                Dim SelectQuery As String

                SelectQuery = " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine

                SelectQuery &= "SELECT WH_Warehouse_ID " & vbNewLine
                SelectQuery &= "FROM " & TableName_ & " A" & vbNewLine

                SelectQuery &= "WHERE (A.RowID = @RowID)" & vbNewLine

                SelectQuery &= vbNewLine

                Connection.Open()

                With SelectCommand
                    .Connection = Connection
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SelectQuery

                    .Parameters.AddWithValue("@RowID", RowID_)

                End With

                ' An empty result, a NULL or a failure all come out as -1 through the fallback
                ' passed to GetNumericValue.
                ReturnValue = System.Convert.ToInt64(GetNumericValue(SelectCommand.ExecuteScalar, -1))
                Get_WH_Warehouse_ID = ReturnValue

            Catch SqlExp As SqlClient.SqlException

                With PublicVariables.Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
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

                If Connection.State = ConnectionState.Open Then
                    Connection.Close()
                End If

            End Try

        End Function

        ''' <summary>
        ''' Reads a header's WH_Fix_InputDocHType_ID by RowID and returns -1 when the row is missing
        ''' or the read fails. The value is read as Integer, in line with the Integer type
        ''' parameters of Insert_ and Update_.
        ''' </summary>
        Public Function Get_WH_Fix_InputDocHType_ID(ByVal RowID_ As Long) As Integer

            Dim ReturnValue As Integer
            Get_WH_Fix_InputDocHType_ID = -1

            Dim Connection As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim SelectCommand As New SqlClient.SqlCommand

            Try

                Dim SelectQuery As String

                SelectQuery = " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine

                SelectQuery &= "SELECT WH_Fix_InputDocHType_ID " & vbNewLine
                SelectQuery &= "FROM " & TableName_ & " A" & vbNewLine

                SelectQuery &= "WHERE (A.RowID = @RowID)" & vbNewLine

                SelectQuery &= vbNewLine

                Connection.Open()

                With SelectCommand
                    .Connection = Connection
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SelectQuery

                    .Parameters.AddWithValue("@RowID", RowID_)

                End With

                ' Converted with ToInt32, unlike the Long lookups around it, to match the Integer
                ' return type.
                ReturnValue = System.Convert.ToInt32(GetNumericValue(SelectCommand.ExecuteScalar, -1))
                Get_WH_Fix_InputDocHType_ID = ReturnValue

            Catch SqlExp As SqlClient.SqlException

                With PublicVariables.Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = ClassFullName_ & "Get_WH_Fix_InputDocHType_ID"
                End With

            Catch ex As Exception

                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_WH_Fix_InputDocHType_ID"
                End With

            Finally

                SelectCommand = Nothing

                If Connection.State = ConnectionState.Open Then
                    Connection.Close()
                End If

            End Try

        End Function

        ''' <summary>
        ''' Reads a header's AutoDocID by RowID. A missing row, a NULL AutoDocID and a failure all
        ''' return -1, which is the same value Insert_ and Update_AutoDocID turn into NULL.
        ''' </summary>
        Public Function Get_AutoDocID(ByVal RowID_ As Long) As Long

            Dim ReturnValue As Long
            Get_AutoDocID = -1

            Dim Connection As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim SelectCommand As New SqlClient.SqlCommand

            Try

                Dim SelectQuery As String

                SelectQuery = " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine

                SelectQuery &= "SELECT AutoDocID " & vbNewLine
                SelectQuery &= "FROM " & TableName_ & " A" & vbNewLine

                SelectQuery &= "WHERE (A.RowID = @RowID)" & vbNewLine

                SelectQuery &= vbNewLine

                Connection.Open()

                With SelectCommand
                    .Connection = Connection
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SelectQuery

                    .Parameters.AddWithValue("@RowID", RowID_)

                End With

                ' The fallback -1 covers the NULL stored when Insert_ or Update_AutoDocID received
                ' -1.
                ReturnValue = System.Convert.ToInt64(GetNumericValue(SelectCommand.ExecuteScalar, -1))
                Get_AutoDocID = ReturnValue

            Catch SqlExp As SqlClient.SqlException

                With PublicVariables.Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = ClassFullName_ & "Get_AutoDocID"
                End With

            Catch ex As Exception

                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_AutoDocID"
                End With

            Finally

                SelectCommand = Nothing

                If Connection.State = ConnectionState.Open Then
                    Connection.Close()
                End If

            End Try

        End Function

        ''' <summary>
        ''' Finds the header of the current company that has type WH_Fix_InputDocHType_ID_,
        ''' AutoDocID AutoDocID_ and the given IsAutomatic flag, and returns its RowID, or -1 when
        ''' none matches or the read fails. If several rows match, ExecuteScalar returns the RowID
        ''' from the first row the server sends.
        ''' </summary>
        Public Function Get_RowID(ByVal WH_Fix_InputDocHType_ID_ As Integer, ByVal AutoDocID_ As Long, ByVal IsAutomatic_ As Boolean) As Long

            Dim ReturnValue As Long
            Get_RowID = -1

            Dim Connection As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim SelectCommand As New SqlClient.SqlCommand

            Try

                Dim SelectQuery As String


                SelectQuery = " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine

                SelectQuery &= "SELECT A.RowID " & vbNewLine
                SelectQuery &= "FROM " & TableName_ & " A" & vbNewLine

                SelectQuery &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
                SelectQuery &= "AND (A.WH_Fix_InputDocHType_ID = @WH_Fix_InputDocHType_ID)" & vbNewLine
                SelectQuery &= "AND (A.AutoDocID = @AutoDocID)" & vbNewLine
                ' A NULL IsAutomatic is counted as 0, so searching with IsAutomatic_ = False also
                ' finds rows whose flag was never set.
                SelectQuery &= "AND (ISNULL(A.IsAutomatic,0) = @IsAutomatic)" & vbNewLine

                SelectQuery &= vbNewLine


                Connection.Open()

                With SelectCommand
                    .Connection = Connection
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SelectQuery

                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@WH_Fix_InputDocHType_ID", WH_Fix_InputDocHType_ID_)
                    .Parameters.AddWithValue("@AutoDocID", AutoDocID_)
                    .Parameters.AddWithValue("@IsAutomatic", IsAutomatic_)

                End With

                ' GetNumericValue receives -1 as the fallback for a missing RowID.
                ReturnValue = System.Convert.ToInt64(GetNumericValue(SelectCommand.ExecuteScalar, -1))
                Get_RowID = ReturnValue

            Catch SqlExp As SqlClient.SqlException

                With PublicVariables.Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = ClassFullName_ & "Get_RowID"
                End With

            Catch ex As Exception

                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_RowID"
                End With

            Finally

                SelectCommand = Nothing

                If Connection.State = ConnectionState.Open Then
                    Connection.Close()
                End If

            End Try

        End Function

        ''' <summary>
        ''' Same lookup as Get_RowID but without the IsAutomatic condition, so it returns the first
        ''' header with this type and AutoDocID whether or not it is flagged automatic, or -1. Its
        ''' errors are recorded under the routine name "Get_RowID".
        ''' </summary>
        Public Function Get_RowID_2(ByVal WH_Fix_InputDocHType_ID_ As Integer, ByVal AutoDocID_ As Long) As Long

            Dim ReturnValue As Long
            Get_RowID_2 = -1

            Dim Connection As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim SelectCommand As New SqlClient.SqlCommand

            Try

                Dim SelectQuery As String


                SelectQuery = " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine

                SelectQuery &= "SELECT A.RowID " & vbNewLine
                SelectQuery &= "FROM " & TableName_ & " A" & vbNewLine

                SelectQuery &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
                SelectQuery &= "AND (A.WH_Fix_InputDocHType_ID = @WH_Fix_InputDocHType_ID)" & vbNewLine
                ' A header whose AutoDocID is NULL never matches, because a comparison with NULL
                ' is not true.
                SelectQuery &= "AND (A.AutoDocID = @AutoDocID)" & vbNewLine

                SelectQuery &= vbNewLine


                Connection.Open()

                With SelectCommand
                    .Connection = Connection
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SelectQuery

                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@WH_Fix_InputDocHType_ID", WH_Fix_InputDocHType_ID_)
                    .Parameters.AddWithValue("@AutoDocID", AutoDocID_)

                End With

                ReturnValue = System.Convert.ToInt64(GetNumericValue(SelectCommand.ExecuteScalar, -1))
                Get_RowID_2 = ReturnValue

            Catch SqlExp As SqlClient.SqlException

                With PublicVariables.Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = ClassFullName_ & "Get_RowID"
                End With

            Catch ex As Exception

                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_RowID"
                End With

            Finally

                SelectCommand = Nothing

                If Connection.State = ConnectionState.Open Then
                    Connection.Close()
                End If

            End Try

        End Function

        ''' <summary>
        ''' Reads a header's source warehouse by RowID. -1 comes back when the row is missing, when
        ''' no source warehouse is stored (the NULL that Insert_ writes for -1), or when the read
        ''' fails.
        ''' </summary>
        Public Function Get_WH_Warehouse_ID_From(ByVal RowID_ As Long) As Long

            Dim ReturnValue As Long
            Get_WH_Warehouse_ID_From = -1

            Dim Connection As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim SelectCommand As New SqlClient.SqlCommand

            Try

                Dim SelectQuery As String

                SelectQuery = " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine

                SelectQuery &= "SELECT WH_Warehouse_ID_From " & vbNewLine
                SelectQuery &= "FROM " & TableName_ & " A" & vbNewLine

                SelectQuery &= "WHERE (A.RowID = @RowID)" & vbNewLine

                SelectQuery &= vbNewLine

                Connection.Open()

                With SelectCommand
                    .Connection = Connection
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SelectQuery

                    .Parameters.AddWithValue("@RowID", RowID_)

                End With

                ' The fallback -1 turns a stored NULL back into the caller's "none" value.
                ReturnValue = System.Convert.ToInt64(GetNumericValue(SelectCommand.ExecuteScalar, -1))
                Get_WH_Warehouse_ID_From = ReturnValue

            Catch SqlExp As SqlClient.SqlException

                With PublicVariables.Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = ClassFullName_ & "Get_WH_Warehouse_ID_From"
                End With

            Catch ex As Exception

                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_WH_Warehouse_ID_From"
                End With

            Finally

                SelectCommand = Nothing

                If Connection.State = ConnectionState.Open Then
                    Connection.Close()
                End If

            End Try

        End Function

        ''' <summary>
        ''' Reads the IsAutomatic flag of one header and returns False when the row is missing, the
        ''' flag is NULL, or the read fails. CanEdit and CanDelete use it to refuse changes to
        ''' automatic documents.
        ''' </summary>
        Public Function Get_IsAutomatic(ByVal RowID_ As Long) As Boolean

            Dim ReturnValue As Boolean
            Get_IsAutomatic = False

            Dim Connection As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim SelectCommand As New SqlClient.SqlCommand

            Try

                Dim SelectQuery As String

                SelectQuery = " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine

                SelectQuery &= "SELECT IsAutomatic " & vbNewLine
                SelectQuery &= "FROM " & TableName_ & " A" & vbNewLine

                SelectQuery &= "WHERE (A.RowID = @RowID)" & vbNewLine

                SelectQuery &= vbNewLine

                Connection.Open()

                With SelectCommand
                    .Connection = Connection
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SelectQuery

                    .Parameters.AddWithValue("@RowID", RowID_)

                End With

                ' GetBooleanValue receives False as its fallback, so an absent flag is treated as
                ' not automatic.
                ReturnValue = GetBooleanValue(SelectCommand.ExecuteScalar, False)
                Get_IsAutomatic = ReturnValue

            Catch SqlExp As SqlClient.SqlException

                With PublicVariables.Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = ClassFullName_ & "Get_IsAutomatic"
                End With

            Catch ex As Exception

                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_IsAutomatic"
                End With

            Finally

                SelectCommand = Nothing

                If Connection.State = ConnectionState.Open Then
                    Connection.Close()
                End If

            End Try

        End Function

        ''' <summary>
        ''' Allows editing only when the header still exists and is not flagged automatic. The check
        ''' costs two separate round trips: Select_By_RowID for existence and Get_IsAutomatic for
        ''' the flag. On refusal, the reason is left in Err_.ErrDesc, and it is shown through
        ''' Err_.MsgErr only when IsShowErrMsg_ is True.
        ''' </summary>
        Function CanEdit(ByVal RowID_ As Long, ByVal IsShowErrMsg_ As Boolean) As Boolean

            CanEdit = False
            ' Err_ is cleared first, so a reason left behind by an earlier call cannot be shown
            ' for this check.
            Err_.ClearErr()

            Dim dt As DataTable
            dt = Select_By_RowID(RowID_)

            ' Existence is tested first; a missing row sets the not-found message, and the
            ' automatic check is then skipped.
            If dt.Rows.Count <= 0 Then
                Err_.ErrDesc = "رکورد انتخاب شده در پایگاه داده یافت نشد، امکان ویرایش وجود ندارد"
            ElseIf Get_IsAutomatic(RowID_) Then
                Err_.ErrDesc = "این رسید بصورت اتوماتیک توسط سایر سیستمها ایجاد شده است، امکان ویرایش وجود ندارد"
            Else
                CanEdit = True
            End If

            ' A silent call with IsShowErrMsg_ = False still leaves the reason in Err_.ErrDesc for
            ' the caller to read.
            If CanEdit = False And IsShowErrMsg_ Then
                Err_.MsgErr()
            End If
        End Function

        ''' <summary>
        ''' The same two-step check as CanEdit, with delete-specific messages: the row must exist
        ''' and must not be automatic. It does not look at appendix or detail rows, which Delete_
        ''' removes itself.
        ''' </summary>
        Function CanDelete(ByVal RowID_ As Long, ByVal IsShowErrMsg_ As Boolean) As Boolean

            CanDelete = False
            Err_.ClearErr()

            Dim dt As DataTable
            dt = Select_By_RowID(RowID_)

            ' The not-found branch comes first here too, so the automatic flag is read only for
            ' rows that exist.
            If dt.Rows.Count <= 0 Then
                Err_.ErrDesc = "رکورد انتخاب شده در پایگاه داده یافت نشد، امکان حذف وجود ندارد"
            ElseIf Get_IsAutomatic(RowID_) Then
                Err_.ErrDesc = "این رسید بصورت اتوماتیک توسط سایر سیستمها ایجاد شده است، امکان حذف وجود ندارد"
            Else
                CanDelete = True
            End If

            If CanDelete = False And IsShowErrMsg_ Then
                Err_.MsgErr()
            End If
        End Function


#End Region

#Region "WH_InputDocH_INFO Struct"

        ''' <summary>
        ''' Holds a subset of header values: warehouse, clerk, second type, person, date, number and
        ''' description. It has no RowID, company, first type or AutoDocID fields, so it cannot by
        ''' itself supply every argument that Insert_ or Update_ requires.
        ''' </summary>
        Structure WH_InputDocH_INFO
            Public WH_Warehouse_ID As Long
            Public WH_StockClerk_ID As Long
            Public WH_Fix_InputDocHType_2_ID As Integer
            Public GN_Person_ID As Long
            Public FDate As String
            Public DocNo As Long
            Public RowDesc As String
        End Structure

#End Region

    End Class

#End Region

End Namespace
