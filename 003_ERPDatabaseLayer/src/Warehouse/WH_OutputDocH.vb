' Reads and writes rows of the WH_OutputDocH table, which holds document headers, and ties each
' header to its detail rows in WH_OutputDocD and its appendix rows. The write methods (Insert_,
' Update_, Update_AutoDocID, Delete_) run on the Connection and Transaction given to the instance,
' so the caller opens the connection, owns the transaction and commits or rolls back. The read and
' lookup methods each open and close their own connection from CnString and ignore that pair.
' Every method returns a plain value (Boolean, id or DataTable) and, on an exception, fills the
' Err_ object instead of rethrowing. Company, user and audit values come from CurrentCompanyInfo_
' and CurrentUserInfo_, and several ids use -1 to mean "none".
Imports System.Data.SqlClient
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary

Namespace Warehouse

#Region "WH_OutputDocH:: "
    ''' <summary>
    ''' Use the two-argument constructor, or set Transaction and Connection, before calling a write
    ''' method. The parameterless constructor leaves both as Nothing, so only the read methods work
    ''' without them; a write then throws inside its Try and returns False with Err_ filled.
    ''' </summary>
    Public Class WH_OutputDocH
#Region "[Tbl] WH_OutputDocH Struct"
        ''' <summary>
        ''' Carries a subset of a header's columns by value. It has no slot for the type id, the
        ''' destination warehouse (WH_Warehouse_ID_To), AutoDocID or IsAutomatic, so it cannot
        ''' describe a full row on its own.
        ''' </summary>
        Public Structure WH_OutputDocH_INFO
            Public WH_Warehouse_ID As Long
            Public WH_StockClerk_ID As Long
            Public HO_OrganizationChart_ID As Long
            Public GN_Person_GN_Fix_PersonType_ID As Long
            Public WH_Fix_OutputDocHDestination_ID As Integer
            Public GN_Person_ID As Long
            ''' <summary>
            ''' Held as a string, in the same form that the FDate bounds of the select methods are
            ''' passed in.
            ''' </summary>
            Public FDate As String
            Public DocNo As Long
            Public RowDesc As String
        End Structure
#End Region

#Region "[Tbl] WH_OutputDocH Field_Name(s)"
        ''' <summary>
        ''' Prefix for Err_.ErrRutine, so a recorded routine reads as the full class path followed
        ''' by the method name.
        ''' </summary>
        Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Warehouse.WH_OutputDocH."

        ''' <summary>
        ''' Table name handed to SQL_Builder for the insert, update, delete and select-by-id
        ''' commands. The hand-written queries below spell the name out themselves, so a rename must
        ''' touch both.
        ''' </summary>
        Public Const TableName_ As String = "WH_OutputDocH"
        Public Const RowID As String = "RowID" 'specified_by_user @IsNotForInsert=1 @IsNotForUpdate=1

        '"[Tbl] GN_Company info"
        Public Const GN_Company_ID As String = "GN_Company_ID" 'specified_by_user

        '"[Tbl] WH_Fix_OutputDocHType info"
        Public Const WH_Fix_OutputDocHType_ID As String = "WH_Fix_OutputDocHType_ID"  'specified_by_user @Provider=dbo.WH_Fix_OutputDocHType_ByID.RowName
        ''' <summary>
        ''' The column-name constants below are the entries of the Fields arrays. Each string must
        ''' match the database column exactly, because it is paired by position with a value.
        ''' </summary>
        Public Const WH_Warehouse_ID As String = "WH_Warehouse_ID"
        Public Const WH_StockClerk_ID As String = "WH_StockClerk_ID"
        Public Const WH_Fix_OutputDocHDestination_ID As String = "WH_Fix_OutputDocHDestination_ID"
        Public Const HO_OrganizationChart_ID As String = "HO_OrganizationChart_ID"
        Public Const GN_Person_GN_Fix_PersonType_ID As String = "GN_Person_GN_Fix_PersonType_ID"
        Public Const GN_Person_ID As String = "GN_Person_ID"
        ''' <summary>
        ''' Second warehouse column. Select_For_WH_InputDocH filters on it exactly, and
        ''' WH_OutputDocH_INFO has no field for it.
        ''' </summary>
        Public Const WH_Warehouse_ID_To As String = "WH_Warehouse_ID_To"
        ''' <summary>
        ''' Get_New_DocNo and IsUnique_DocNo treat this number per company and warehouse, not per
        ''' table.
        ''' </summary>
        Public Const DocNo As String = "DocNo"
        Public Const FDate As String = "FDate"

        '"[Tbl] WH_OutputDocH info"
        Public Const AutoDocID As String = "AutoDocID"  'specified_by_user
        ''' <summary>
        ''' Only Insert_ sets this column; Update_ never changes it. CanEdit and CanDelete refuse
        ''' rows where Get_IsAutomatic reads it as true.
        ''' </summary>
        Public Const IsAutomatic As String = "IsAutomatic"  'specified_by_user

        Public Const RowDesc As String = "RowDesc" 'specified_by_user
        ''' <summary>
        ''' Audit columns. Insert_ fills InsertedBy, FDateInsert and FTimeInsert. Update_ and
        ''' Update_AutoDocID fill the Updated ones plus UpdateServerDateTime and RowUpdateVersion.
        ''' No method here writes InsertServerDateTime.
        ''' </summary>
        Public Const InsertedBy As String = "InsertedBy"
        Public Const UpdatedBy As String = "UpdatedBy"
        Public Const FDateInsert As String = "FDateInsert"
        Public Const FDateUpdate As String = "FDateUpdate"
        Public Const FTimeInsert As String = "FTimeInsert"
        Public Const FTimeUpdate As String = "FTimeUpdate"
        Public Const InsertServerDateTime As String = "InsertServerDateTime"
        Public Const UpdateServerDateTime As String = "UpdateServerDateTime"
        ''' <summary>
        ''' Raised by the server expression RowUpdateVersion + 1 on each update through Update_ or
        ''' Update_AutoDocID. Insert_ does not set it.
        ''' </summary>
        Public Const RowUpdateVersion As String = "RowUpdateVersion"
        Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue" 'specified_by_user
        Public Const IsLocked As String = "IsLocked"
#End Region

#Region "Class privateKey Of Methods "
        ''' <summary>
        ''' Shared by the write methods and by the GN_Appendix and WH_OutputDocD objects that
        ''' Delete_ creates, so all their statements commit or roll back together.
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
        ''' Stores the pair used by the write methods. The caller keeps ownership and must have
        ''' opened the connection and begun the transaction on it, because no method here opens,
        ''' commits or closes them.
        ''' </summary>
        Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
            Transaction_ = _Transaction
            Connection_ = _Connection
        End Sub

        ''' <summary>
        ''' Leaves Connection and Transaction as Nothing. This suits the read methods, which build
        ''' their own connection.
        ''' </summary>
        Sub New()
        End Sub
#End Region

#Region "GetInsert|Update|Delete_SQLStatement"

#Region "Insert_ Command"

        ''' <summary>
        ''' Adds one header row and returns True once the insert statement has run. On any exception
        ''' it returns False and fills Err_. The Object parameters accept -1 for "no value" and
        ''' store NULL in that case. The new RowID is not returned, so a caller that needs it must
        ''' look the row up afterwards, for example with Get_RowID and the AutoDocID it passed.
        ''' </summary>
        Public Function Insert_ _
            ( _
                ByVal WH_Fix_OutputDocHType_ID_ As Integer, _
                ByVal WH_Warehouse_ID_ As Long, _
                ByVal WH_Warehouse_ID_To_ As Object, _
                ByVal WH_StockClerk_ID_ As Long, _
                ByVal GN_Person_ID_ As Object, _
                ByVal WH_Fix_OutputDocHDestination_ID_ As Integer, _
                ByVal HO_OrganizationChart_ID_ As Object, _
                ByVal GN_Person_GN_Fix_PersonType_ID_ As Object, _
                ByVal IsAutomatic_ As Boolean, _
                ByVal AutoDocID_ As Object, _
                ByVal DocNo_ As Long, _
                ByVal FDate_ As String, _
                ByVal RowDesc_ As String, _
                ByVal UniqueIdentifierValue_ As String _
            ) As Boolean
            '-------------------------
            Dim Result As Boolean = False
            ' Initialised so the Finally block can call Dispose even when an exception happens
            ' before SQL_Builder returns its command.
            Dim sq As SqlCommand = New SqlCommand
            Try

                ' -1 is the "none" marker for the optional ids and is swapped for DBNull.Value, so
                ' the column receives NULL. Example: GN_Person_ID_ = -1 stores NULL, while
                ' GN_Person_ID_ = 57 stores 57. Only these five Object parameters get this
                ' mapping; -1 in a Long parameter such as WH_Warehouse_ID_ is written as -1.
                If GN_Person_ID_ = -1 Then
                    GN_Person_ID_ = DBNull.Value
                End If
                If HO_OrganizationChart_ID_ = -1 Then
                    HO_OrganizationChart_ID_ = DBNull.Value
                End If
                If GN_Person_GN_Fix_PersonType_ID_ = -1 Then
                    GN_Person_GN_Fix_PersonType_ID_ = DBNull.Value
                End If
                If WH_Warehouse_ID_To_ = -1 Then
                    WH_Warehouse_ID_To_ = DBNull.Value
                End If
                If AutoDocID_ = -1 Then
                    AutoDocID_ = DBNull.Value
                End If

                ' Company and inserting user come from the current session objects, not from
                ' parameters, so the row is stamped with whoever is logged in at call time.
                Dim _GN_Company_ID_ As Integer = CurrentCompanyInfo_.RowID
                Dim _InsertedBy_ As Integer = CurrentUserInfo_.RowID
                '----------------------------------
                Dim _FDateInsert_ As String = FarsiDate.strFarsiDate
                Dim _FTimeInsert_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()
                '----------------------------------
                Dim Fields() = { _
                          GN_Company_ID, _
                          WH_Fix_OutputDocHType_ID, _
                          WH_Warehouse_ID, _
                          WH_Warehouse_ID_To, _
                          WH_StockClerk_ID, _
                          GN_Person_ID, _
                          DocNo, _
                          FDate, _
                          IsAutomatic, _
                          AutoDocID, _
                          WH_Fix_OutputDocHDestination_ID, _
                          HO_OrganizationChart_ID, _
                          GN_Person_GN_Fix_PersonType_ID, _
                          RowDesc, _
                          UniqueIdentifierValue, _
                          InsertedBy, _
                          FDateInsert, _
                          FTimeInsert _
                              }

                ' Same order as Fields. The three stamped values and _GN_Company_ID_ sit at the
                ' same positions as GN_Company_ID, InsertedBy, FDateInsert and FTimeInsert.
                Dim Values() = { _
                          _GN_Company_ID_, _
                          WH_Fix_OutputDocHType_ID_, _
                          WH_Warehouse_ID_, _
                          WH_Warehouse_ID_To_, _
                          WH_StockClerk_ID_, _
                          GN_Person_ID_, _
                          DocNo_, _
                          FDate_, _
                          IsAutomatic_, _
                          AutoDocID_, _
                          WH_Fix_OutputDocHDestination_ID_, _
                          HO_OrganizationChart_ID_, _
                          GN_Person_GN_Fix_PersonType_ID_, _
                          RowDesc_, _
                          UniqueIdentifierValue_, _
                          _InsertedBy_, _
                          _FDateInsert_, _
                          _FTimeInsert_ _
                              }

                ' Connection, transaction and timeout are set on the returned command right after,
                ' so they do not depend on what the builder puts in them.
                sq = SQL_Builder.Build_Insert_Command(TableName_, Fields, Values)
                '------------------------------------ 
                With sq
                    .Connection = Connection_
                    .Transaction = Transaction_
                    ' Per-statement timeout in seconds. The read methods use 2000.
                    .CommandTimeout = 300
                End With
                '------------------------------------ 

                sq.ExecuteNonQuery()
                ' Reached only if ExecuteNonQuery did not throw. The number of affected rows is
                ' not checked.
                Result = True
            Catch sqlExp As System.Data.SqlClient.SqlException
                ' VB sets the Err object on entering a Catch block, so Err.Number here belongs to
                ' this exception. It is joined with SqlException.ErrorCode as the two values
                ' separated by "/".
                With Err_
                    .ErrDesc = sqlExp.Message
                    .ErrNumber = Err.Number & "/" & sqlExp.ErrorCode
                    .ErrRutine = ClassFullName_ & "Insert_"
                End With
                ' Jumps to the label after End Try. The Finally block still runs first, and Result
                ' is still False.
                GoTo Err_Renamed
            Catch exp As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Insert_"
                End With
                GoTo Err_Renamed
            Finally
                ' Runs on every path, including the GoTo exits.
                sq.Dispose()
            End Try
Err_Renamed:
            '------------------------------------ 
            Insert_ = Result
        End Function

#End Region

#Region "Update_ Command"

        ''' <summary>
        ''' Rewrites the editable columns of the row with RowID_ and stamps the update audit
        ''' columns. IsAutomatic, AutoDocID, GN_Company_ID, UniqueIdentifierValue and the insert
        ''' audit columns are not in its lists and keep their stored values. It returns True once
        ''' the statement runs, even if no row has RowID_, since the affected-row count is not read.
        ''' </summary>
        Public Function Update_ _
            ( _
                ByVal RowID_ As Long, _
                ByVal WH_Fix_OutputDocHType_ID_ As Integer, _
                ByVal WH_Warehouse_ID_ As Long, _
                ByVal WH_Warehouse_ID_To_ As Object, _
                ByVal WH_StockClerk_ID_ As Long, _
                ByVal GN_Person_ID_ As Object, _
                ByVal WH_Fix_OutputDocHDestination_ID_ As Integer, _
                ByVal HO_OrganizationChart_ID_ As Object, _
                ByVal GN_Person_GN_Fix_PersonType_ID_ As Object, _
                ByVal DocNo_ As Long, _
                ByVal FDate_ As String, _
                ByVal RowDesc_ As String _
            ) As Boolean
            '------------------------------------ 
            Dim Result As Boolean = False
            Dim sq As SqlCommand = New SqlCommand
            Try

                ' Same -1 to NULL mapping as Insert_, applied to the four optional ids this method
                ' writes.
                If GN_Person_ID_ = -1 Then
                    GN_Person_ID_ = DBNull.Value
                End If
                If HO_OrganizationChart_ID_ = -1 Then
                    HO_OrganizationChart_ID_ = DBNull.Value
                End If
                If GN_Person_GN_Fix_PersonType_ID_ = -1 Then
                    GN_Person_GN_Fix_PersonType_ID_ = DBNull.Value
                End If
                If WH_Warehouse_ID_To_ = -1 Then
                    WH_Warehouse_ID_To_ = DBNull.Value
                End If

                ' The updating user is taken from the session, like InsertedBy in Insert_.
                Dim _UpdatedBy_ As Integer = CurrentUserInfo_.RowID
                '----------------------------------
                Dim _FDateUpdate_ As String = FarsiDate.strFarsiDate
                Dim _FTimeUpdate_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()
                ' These two entries carry the <<Sql_Keyword>> prefix instead of data. They hand
                ' SQL_Builder the server expressions GETDATE() and RowUpdateVersion + 1 rather
                ' than a literal, so the server time is recorded and the version grows by one per
                ' update (4 becomes 5). Keep the prefix text exactly as written.
                Dim _UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
                Dim _RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "
                '----------------------------------
                Dim Fields() = { _
                          WH_Fix_OutputDocHType_ID, _
                          WH_Warehouse_ID, _
                          WH_Warehouse_ID_To, _
                          WH_StockClerk_ID, _
                          GN_Person_ID, _
                          DocNo, _
                          FDate, _
                          WH_Fix_OutputDocHDestination_ID, _
                          HO_OrganizationChart_ID, _
                          GN_Person_GN_Fix_PersonType_ID, _
                          RowDesc, _
                          UpdatedBy, _
                          FDateUpdate, _
                          FTimeUpdate, _
                          UpdateServerDateTime, _
                          RowUpdateVersion _
                              }

                ' Same order as Fields above. The last two entries are the keyword strings, not
                ' values.
                Dim Values() = { _
                          WH_Fix_OutputDocHType_ID_, _
                          WH_Warehouse_ID_, _
                          WH_Warehouse_ID_To_, _
                          WH_StockClerk_ID_, _
                          GN_Person_ID_, _
                          DocNo_, _
                          FDate_, _
                          WH_Fix_OutputDocHDestination_ID_, _
                          HO_OrganizationChart_ID_, _
                          GN_Person_GN_Fix_PersonType_ID_, _
                          RowDesc_, _
                          _UpdatedBy_, _
                          _FDateUpdate_, _
                          _FTimeUpdate_, _
                          _UpdateServerDateTime_, _
                          _RowUpdateVersion_ _
                              }

                ' The filter uses the placeholder @RowID, whose value is added a few lines below.
                ' The name in the filter text and in AddWithValue must match, or execution fails
                ' and the method returns False.
                sq = SQL_Builder.Build_Update_Command(TableName_, Fields, Values, "(RowID = @RowID)")
                '----------------------
                With sq
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300
                End With
                '----------------------
                sq.Parameters.AddWithValue("@RowID", RowID_)

                sq.ExecuteNonQuery()
                Result = True
            Catch sqlExp As System.Data.SqlClient.SqlException
                With Err_
                    .ErrDesc = sqlExp.Message
                    .ErrNumber = Err.Number & "/" & sqlExp.ErrorCode
                    .ErrRutine = ClassFullName_ & "Update_"
                End With
                GoTo Err_Renamed
            Catch exp As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Update_"
                End With
                GoTo Err_Renamed
            Finally
                sq.Dispose()
            End Try
Err_Renamed:
            '------------------------------------ 
            Update_ = Result
        End Function

        ''' <summary>
        ''' Changes only AutoDocID on one row, plus the update audit columns, using the same -1 to
        ''' NULL mapping. Update_ leaves AutoDocID alone, so this is the way to set or clear the
        ''' link after insert. Example: AutoDocID_ = -1 clears it to NULL; AutoDocID_ = 120 sets it
        ''' to 120.
        ''' </summary>
        Public Function Update_AutoDocID _
            ( _
                ByVal RowID_ As Long, _
                ByVal AutoDocID_ As Object _
            ) As Boolean
            '------------------------------------ 
            Dim Result As Boolean = False
            Dim sq As SqlCommand = New SqlCommand
            Try

                If AutoDocID_ = -1 Then
                    AutoDocID_ = DBNull.Value
                End If

                Dim _UpdatedBy_ As Integer = CurrentUserInfo_.RowID
                '----------------------------------
                Dim _FDateUpdate_ As String = FarsiDate.strFarsiDate
                Dim _FTimeUpdate_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()
                Dim _UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
                Dim _RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "
                '----------------------------------
                Dim Fields() = { _
                          AutoDocID, _
                          UpdatedBy, _
                          FDateUpdate, _
                          FTimeUpdate, _
                          UpdateServerDateTime, _
                          RowUpdateVersion _
                              }

                Dim Values() = { _
                          AutoDocID_, _
                          _UpdatedBy_, _
                          _FDateUpdate_, _
                          _FTimeUpdate_, _
                          _UpdateServerDateTime_, _
                          _RowUpdateVersion_ _
                              }

                ' Same filter and parameter pairing as in Update_.
                sq = SQL_Builder.Build_Update_Command(TableName_, Fields, Values, "(RowID = @RowID)")
                '----------------------
                With sq
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300
                End With
                '----------------------
                sq.Parameters.AddWithValue("@RowID", RowID_)

                sq.ExecuteNonQuery()
                Result = True
            Catch sqlExp As System.Data.SqlClient.SqlException
                With Err_
                    .ErrDesc = sqlExp.Message
                    .ErrNumber = Err.Number & "/" & sqlExp.ErrorCode
                    .ErrRutine = ClassFullName_ & "Update_AutoDocID"
                End With
                GoTo Err_Renamed
            Catch exp As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Update_AutoDocID"
                End With
                GoTo Err_Renamed
            Finally
                sq.Dispose()
            End Try
Err_Renamed:
            '------------------------------------ 
            Update_AutoDocID = Result
        End Function

#End Region

#Region "Delete_ Command"

        ''' <summary>
        ''' Removes one document in three steps on the shared transaction: its appendix rows, then
        ''' its detail rows, then the header. A False from either helper stops the sequence before
        ''' the header delete and returns False. Rows already removed by an earlier step are not
        ''' restored here, so the caller must roll back Transaction to undo them.
        ''' </summary>
        Public Function Delete_ _
            ( _
                ByVal RowID_ As Long _
            ) As Boolean
            '------------------------------------ 
            Dim Result As Boolean = False
            Dim sq As SqlCommand = New SqlCommand
            Try
                ' Both helpers are built on the same Transaction_ and Connection_, so their
                ' deletes and the header delete form one unit of work.
                Dim GN_Appendix As New ERP_DatabaseLayer.General.GN_Appendix(Transaction_, Connection_)
                ' Appendix rows are addressed by this table's appendix type together with the
                ' header RowID.
                If GN_Appendix.Delete_(ERP_Common.Enums.GN_Fix_AppendixType.WH_OutputDocH, RowID_) = False Then
                    ' Exit Try leaves the block with Result still False; Finally still disposes
                    ' sq.
                    Exit Try
                End If
                Dim WH_OutputDocD As New ERP_DatabaseLayer.Warehouse.WH_OutputDocD(Transaction_, Connection_)
                ' Detail rows are removed before the header. WH_OutputDocD rows point to the
                ' header through WH_OutputDocH_ID, as the DD join in Select_All shows.
                If WH_OutputDocD.Delete_4(RowID_) = False Then
                    Exit Try
                End If
                '------------------------------------ 
                Dim Fields() = {RowID}
                ' The delete filter is a single equality on RowID. Fields and Values pair by
                ' position, as in Insert_.
                Dim Values() = {RowID_}

                sq = SQL_Builder.Build_Delete_Command(TableName_, Fields, Values)
                '------------------------------------ 
                With sq
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300
                End With
                '------------------------------------ 
                sq.ExecuteNonQuery()
                Result = True
            Catch sqlExp As System.Data.SqlClient.SqlException
                With Err_
                    .ErrDesc = sqlExp.Message
                    .ErrNumber = Err.Number & "/" & sqlExp.ErrorCode
                    .ErrRutine = ClassFullName_ & "Delete_"
                End With
                GoTo Err_Renamed
            Catch exp As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Delete_"
                End With
                GoTo Err_Renamed
            Finally
                sq.Dispose()
            End Try
Err_Renamed:
            '------------------------------------ 
            Delete_ = Result
        End Function

#End Region

#End Region

#Region "#################################################### Select Metodes ................"

#Region "Select_By_RowID Command "

        ''' <summary>
        ''' Returns the rows whose RowID equals RowID_, or an empty DataTable when none match or the
        ''' query fails; Err_ is filled only in the failure case. It opens its own connection from
        ''' CnString and does not filter by company.
        ''' </summary>
        Public Function Select_By_RowID _
            ( _
                ByVal RowID_ As Long _
            ) As DataTable
            '------------------------------------ 
            Dim DS As New DataSet
            Dim sq As SqlCommand = New SqlCommand
            ' A fresh connection per call, independent of the Connection property. It is closed in
            ' Finally.
            Dim DB_Cn As New SqlConnection(CnString)
            Dim SDA As New SqlDataAdapter
            Try
                DB_Cn.Open()

                ' Builds a select of all columns with the given filter; @RowID is bound just
                ' below.
                sq = SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
                With sq
                    .Connection = DB_Cn
                    .CommandTimeout = 2000
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                '------------------------------------ 
                SDA.SelectCommand = sq
                ' Fill puts the result in DS.Tables(0). On failure DS stays empty, and the code
                ' after the label returns a new empty DataTable rather than Nothing.
                SDA.Fill(DS)
            Catch sqlExp As System.Data.SqlClient.SqlException
                With Err_
                    .ErrDesc = sqlExp.Message
                    .ErrNumber = Err.Number & "/" & sqlExp.ErrorCode
                    .ErrRutine = ClassFullName_ & "Select_By_RowID"
                End With
                GoTo Err_Renamed
            Catch exp As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_By_RowID"
                End With
                GoTo Err_Renamed
            Finally
                sq.Dispose()
                SDA.Dispose()
                If DB_Cn.State = ConnectionState.Open Then
                    DB_Cn.Close()
                End If
            End Try
Err_Renamed:
            '------------------------------------ 
            If DS.Tables.Count > 0 Then
                Select_By_RowID = DS.Tables(0)
            Else
                Select_By_RowID = New DataTable
            End If
        End Function

#End Region

#Region "Select_All Command "

        ''' <summary>
        ''' Lists the current company's headers with display names and totals for a grid. A value of
        ''' -1 in WH_Warehouse_ID_ or WH_Fix_OutputDocHType_ID_ drops that filter. SearchDocs_ picks
        ''' a date range, a DocNo range or neither. Where_ is appended as extra conditions on the
        ''' outer query.
        ''' </summary>
        Public Function Select_All _
            ( _
                ByVal WH_Warehouse_ID_ As Long, _
                ByVal WH_Fix_OutputDocHType_ID_ As Integer, _
                ByVal FDate_1_ As String, _
                ByVal FDate_2_ As String, _
                ByVal DocNo_1_ As Long, _
                ByVal DocNo_2_ As Long, _
                ByVal SearchDocs_ As ERP_Common.Enums.SearchDocs, _
                ByVal Where_ As String _
            ) As DataTable
            '------------------------------------ 
            Dim DS As New DataSet
            Dim sq As SqlCommand = New SqlCommand
            Dim DB_Cn As New SqlConnection(CnString)
            Dim SDA As New SqlDataAdapter
            Try
                '------------------------------------
                Dim SQL_0 As String = ""
                ' Inner query: every header column plus names looked up from related tables. The
                ' suffix _N marks a name and _C a code.
                SQL_0 &= "SELECT A.*" & ControlChars.NewLine
                ' ISNULL turns a missing aggregate into 0, so a header with no qualifying detail
                ' rows shows Sum_TotalPrice 0 and Count_DocD 0 instead of NULL.
                SQL_0 &= ",ISNULL(DD.TotalPrice,0) AS Sum_TotalPrice" & ControlChars.NewLine
                SQL_0 &= ",ISNULL(DD.Count_DocD,0) AS Count_DocD" & ControlChars.NewLine
                SQL_0 &= ",FODHT.RowName AS WH_Fix_OutputDocHType_ID_N" & ControlChars.NewLine
                SQL_0 &= ",WH.RowName AS WH_Warehouse_ID_N" & ControlChars.NewLine
                SQL_0 &= ",P_SC.RowName AS WH_StockClerk_ID_N" & ControlChars.NewLine
                SQL_0 &= ",P.RowCode AS GN_Person_ID_C" & ControlChars.NewLine
                SQL_0 &= ",P.RowName AS GN_Person_ID_N" & ControlChars.NewLine

                SQL_0 &= ",U1.RowName AS InsertedBy_N" & ControlChars.NewLine
                SQL_0 &= ",U2.RowName AS UpdatedBy_N" & ControlChars.NewLine

                SQL_0 &= "FROM WH_OutputDocH A " & ControlChars.NewLine
                SQL_0 &= "LEFT JOIN " & ControlChars.NewLine
                SQL_0 &= "(" & ControlChars.NewLine
                ' Derived table DD holds one row per header, with the sum of TotalPrice and the
                ' count of its detail rows. It only counts rows of the company whose
                ' WH_OutputDocD_ID is NULL. Example: three such rows priced 100, 250 and 50 give
                ' TotalPrice 400 and Count_DocD 3.
                SQL_0 &= "SELECT A.WH_OutputDocH_ID" & ControlChars.NewLine
                SQL_0 &= ",SUM(A.TotalPrice) AS TotalPrice" & ControlChars.NewLine
                SQL_0 &= ",COUNT(*) AS Count_DocD" & ControlChars.NewLine
                SQL_0 &= "FROM dbo.WH_OutputDocD A" & ControlChars.NewLine
                SQL_0 &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & ControlChars.NewLine
                SQL_0 &= "AND (A.WH_OutputDocD_ID IS NULL)" & ControlChars.NewLine
                SQL_0 &= "GROUP BY A.WH_OutputDocH_ID" & ControlChars.NewLine
                SQL_0 &= ")DD" & ControlChars.NewLine
                SQL_0 &= "ON A.RowID = DD.WH_OutputDocH_ID" & ControlChars.NewLine
                ' All lookups are LEFT JOINs, so a header whose type, warehouse, clerk, person or
                ' user row is missing still appears, with NULL names.
                SQL_0 &= "LEFT JOIN WH_Fix_OutputDocHType FODHT ON A.WH_Fix_OutputDocHType_ID = FODHT.RowID" & ControlChars.NewLine
                SQL_0 &= "LEFT JOIN WH_Warehouse WH ON A.WH_Warehouse_ID = WH.RowID" & ControlChars.NewLine
                ' The clerk's name takes two hops: header to WH_StockClerk, then that clerk's
                ' GN_Person row.
                SQL_0 &= "LEFT JOIN WH_StockClerk SC ON A.WH_StockClerk_ID = SC.RowID" & ControlChars.NewLine
                SQL_0 &= "LEFT JOIN GN_Person P_SC ON SC.GN_Person_ID = P_SC.RowID" & ControlChars.NewLine
                SQL_0 &= "LEFT JOIN GN_Person P ON A.GN_Person_ID = P.RowID" & ControlChars.NewLine
                SQL_0 &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & ControlChars.NewLine
                SQL_0 &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & ControlChars.NewLine

                ' The company filter is fixed; the optional conditions below are added with AND.
                SQL_0 &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & ControlChars.NewLine
                ' -1 means any warehouse. The parameter is still added later, but the query text
                ' never refers to it.
                If WH_Warehouse_ID_ <> -1 Then
                    SQL_0 &= "AND (A.WH_Warehouse_ID = @WH_Warehouse_ID)" & ControlChars.NewLine
                End If
                If WH_Fix_OutputDocHType_ID_ <> -1 Then
                    SQL_0 &= "AND (A.WH_Fix_OutputDocHType_ID = @WH_Fix_OutputDocHType_ID)" & ControlChars.NewLine
                End If
                ' SearchDocs.All adds no condition. Both BETWEEN forms include their end points:
                ' DocNo_1_ = 10 and DocNo_2_ = 20 return numbers 10 through 20. The date bounds
                ' are passed as strings, so they must follow the format stored in FDate.
                Select Case SearchDocs_
                    Case ERP_Common.Enums.SearchDocs.All
                    Case ERP_Common.Enums.SearchDocs.In_Duration
                        SQL_0 &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2 )" & ControlChars.NewLine
                    Case ERP_Common.Enums.SearchDocs.In_Range
                        SQL_0 &= "AND (A.DocNo BETWEEN @DocNo_1 AND @DocNo_2 )" & ControlChars.NewLine
                End Select
                SQL_0 &= "" & ControlChars.NewLine
                '-------------------------------------------- This Part Added For GridEX Filtering
                Dim SQL_1 As String = ""
                ' The outer query wraps SQL_0 as Q and runs at READ UNCOMMITTED. It does not wait
                ' on locks held by open write transactions and may include their uncommitted rows.
                SQL_1 &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & ControlChars.NewLine
                SQL_1 &= "SELECT * FROM " & ControlChars.NewLine
                SQL_1 &= "(" & SQL_0 & ")Q" & ControlChars.NewLine
                ' WHERE (1=1) lets Where_ be empty or start with AND. Its conditions refer to Q's
                ' columns, including the _N and _C aliases and the two totals.
                SQL_1 &= "WHERE (1=1) " & ControlChars.NewLine
                ' Where_ is added to the statement text as given, so it must be valid SQL in this
                ' position, such as "AND Count_DocD > 0".
                SQL_1 &= Where_ & ControlChars.NewLine
                SQL_1 &= "" & ControlChars.NewLine
                '------------------------------------
                DB_Cn.Open()

                With sq
                    .Connection = DB_Cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SQL_1
                    ' All seven parameters are added every time, whether or not the chosen branch
                    ' uses them. An unused parameter has no effect on the query.
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@WH_Warehouse_ID", WH_Warehouse_ID_)
                    .Parameters.AddWithValue("@WH_Fix_OutputDocHType_ID", WH_Fix_OutputDocHType_ID_)

                    .Parameters.AddWithValue("@FDate_1", FDate_1_)
                    .Parameters.AddWithValue("@FDate_2", FDate_2_)
                    .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                    .Parameters.AddWithValue("@DocNo_2", DocNo_2_)

                End With
                '------------------------------------ 
                SDA.SelectCommand = sq
                ' The same empty-table fallback as Select_By_RowID applies after the label.
                SDA.Fill(DS)
            Catch sqlExp As System.Data.SqlClient.SqlException
                With Err_
                    .ErrDesc = sqlExp.Message
                    .ErrNumber = Err.Number & "/" & sqlExp.ErrorCode
                    .ErrRutine = ClassFullName_ & "Select_All"
                End With
                GoTo Err_Renamed
            Catch exp As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_All"
                End With
                GoTo Err_Renamed
            Finally
                sq.Dispose()
                SDA.Dispose()
                If DB_Cn.State = ConnectionState.Open Then
                    DB_Cn.Close()
                End If
            End Try
Err_Renamed:
            '------------------------------------ 
            If DS.Tables.Count > 0 Then
                Select_All = DS.Tables(0)
            Else
                Select_All = New DataTable
            End If
        End Function

#End Region

#End Region

#Region "Public General Metodes ....................................................."

        ''' <summary>
        ''' Returns True when no other header of the current company in the same warehouse has
        ''' DocNo_. RowID_ is excluded so a row being edited does not clash with itself; for a new
        ''' row, pass an id that no row has. Example: row 42 holds DocNo 15 in warehouse 3. Checking
        ''' (15, 3, 42) counts 0 and returns True; checking (15, 3, 7) counts 1 and returns False.
        ''' </summary>
        Public Function IsUnique_DocNo( _
            ByVal DocNo_ As Long, _
            ByVal WH_Warehouse_ID_ As Long, _
            ByVal RowID_ As Long _
            ) As Boolean
            '-----------------------------
            Dim Result As Boolean = False
            Dim DB_Cn As New SqlConnection(CnString)
            Dim sq As New SqlCommand
            Try
                Dim SQL_0 As String = ""
                ' READ UNCOMMITTED here also counts rows that other open transactions have
                ' inserted but not committed.
                SQL_0 &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & ControlChars.NewLine
                SQL_0 &= "SELECT COUNT(*) " & ControlChars.NewLine
                SQL_0 &= "FROM WH_OutputDocH A" & ControlChars.NewLine
                SQL_0 &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & ControlChars.NewLine
                SQL_0 &= "AND (A.DocNo = @DocNo)" & ControlChars.NewLine
                SQL_0 &= "AND (A.WH_Warehouse_ID = @WH_Warehouse_ID)" & ControlChars.NewLine
                SQL_0 &= "AND (A.RowID <> @RowID)" & ControlChars.NewLine
                SQL_0 &= "" & ControlChars.NewLine
                '-------------------------------------------- Execute Query
                DB_Cn.Open()
                With sq
                    .Connection = DB_Cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SQL_0
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@DocNo", DocNo_)
                    .Parameters.AddWithValue("@WH_Warehouse_ID", WH_Warehouse_ID_)
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                '-------------------------------------------- 
                Dim MyCount_ As Long = 0
                ' ExecuteScalar returns the COUNT(*) value. The second argument of GetNumericValue
                ' is the fallback it is given.
                MyCount_ = CType(Validating.GetNumericValue(sq.ExecuteScalar(), 0), Long)
                ' Nothing is 0 for a Long, so both tests check for a count of zero.
                If MyCount_ = Nothing OrElse MyCount_ = 0 Then
                    Result = True
                Else
                    Result = False
                End If
            Catch sqlExp As System.Data.SqlClient.SqlException
                With Err_
                    .ErrDesc = sqlExp.Message
                    .ErrNumber = Err.Number & "/" & sqlExp.ErrorCode
                    .ErrRutine = ClassFullName_ & "IsUnique_DocNo"
                End With

            Catch exp As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "IsUnique_DocNo"
                End With
            Finally
                ' The command reference is dropped, and the connection is closed only if it
                ' reached the Open state.
                sq = Nothing
                If DB_Cn.State = ConnectionState.Open Then
                    DB_Cn.Close()
                End If
            End Try
            '-----------
            Return Result
        End Function

        ''' <summary>
        ''' Proposes the next DocNo for the warehouse in the current company: the largest existing
        ''' number plus one, or 1 when none exists. Example: existing numbers 1, 2 and 7 give 8. It
        ''' only reads and reserves nothing, and it returns 1 on failure. Callers can pair it with
        ''' IsUnique_DocNo before saving.
        ''' </summary>
        Public Function Get_New_DocNo(ByVal WH_Warehouse_ID_ As Long) As Long
            '-----------------------------
            Dim Result_ As Long = 1
            Dim DB_Cn As New SqlConnection(CnString)
            Dim sq As New SqlCommand
            Try
                Dim SQL_0 As String = ""
                SQL_0 &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & ControlChars.NewLine
                ' ISNULL covers the case with no rows, where MAX yields NULL: 0 + 1 gives 1.
                SQL_0 &= "SELECT ISNULL(MAX(A.DocNo),0) + 1" & ControlChars.NewLine
                SQL_0 &= "FROM WH_OutputDocH A" & ControlChars.NewLine
                SQL_0 &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & ControlChars.NewLine
                SQL_0 &= "AND (A.WH_Warehouse_ID = @WH_Warehouse_ID)" & ControlChars.NewLine
                SQL_0 &= "" & ControlChars.NewLine
                '-------------------------------------------- Execute Query
                DB_Cn.Open()
                With sq
                    .Connection = DB_Cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SQL_0
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@WH_Warehouse_ID", WH_Warehouse_ID_)
                End With
                '-------------------------------------------- 
                Result_ = CType(Validating.GetNumericValue(sq.ExecuteScalar(), 1), Long)
            Catch sqlExp As System.Data.SqlClient.SqlException
                With Err_
                    .ErrDesc = sqlExp.Message
                    .ErrNumber = Err.Number & "/" & sqlExp.ErrorCode
                    .ErrRutine = ClassFullName_ & "Get_New_DocNo"
                End With

            Catch exp As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_New_DocNo"
                End With
            Finally
                sq = Nothing
                If DB_Cn.State = ConnectionState.Open Then
                    DB_Cn.Close()
                End If
            End Try
            '-----------
            Return Result_
        End Function

#Region "Get_... "
        ''' <summary>
        ''' Returns WH_Warehouse_ID of the row with RowID_. If nothing usable comes back it returns
        ''' -1, the fallback given to GetNumericValue, and -1 is also kept when the query fails. The
        ''' lookup is by RowID only, with no company filter.
        ''' </summary>
        Public Function Get_WH_Warehouse_ID(ByVal RowID_ As Long) As Long
            '-----------------------------
            Dim Result_ As Long = -1
            Dim DB_Cn As New SqlConnection(CnString)
            Dim sq As New SqlCommand
            Try
                Dim SQL_0 As String = ""
                SQL_0 &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & ControlChars.NewLine
                SQL_0 &= "SELECT WH_Warehouse_ID " & ControlChars.NewLine
                SQL_0 &= "FROM WH_OutputDocH A" & ControlChars.NewLine
                SQL_0 &= "WHERE (A.RowID = @RowID)" & ControlChars.NewLine
                SQL_0 &= "" & ControlChars.NewLine
                '-------------------------------------------- Execute Query
                DB_Cn.Open()
                With sq
                    .Connection = DB_Cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SQL_0
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                '-------------------------------------------- 
                Result_ = CType(Validating.GetNumericValue(sq.ExecuteScalar(), -1), Long)
            Catch sqlExp As System.Data.SqlClient.SqlException
                With Err_
                    .ErrDesc = sqlExp.Message
                    .ErrNumber = Err.Number & "/" & sqlExp.ErrorCode
                    .ErrRutine = ClassFullName_ & "Get_WH_Warehouse_ID"
                End With

            Catch exp As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_WH_Warehouse_ID"
                End With
            Finally
                sq = Nothing
                If DB_Cn.State = ConnectionState.Open Then
                    DB_Cn.Close()
                End If
            End Try
            '-----------
            Return Result_
        End Function
        ''' <summary>
        ''' Same single-column lookup by RowID as Get_WH_Warehouse_ID, for HO_OrganizationChart_ID,
        ''' with -1 as the fallback and the failure value.
        ''' </summary>
        Public Function Get_HO_OrganizationChart_ID(ByVal RowID_ As Long) As Long
            '-----------------------------
            Dim Result_ As Long = -1
            Dim DB_Cn As New SqlConnection(CnString)
            Dim sq As New SqlCommand
            Try
                Dim SQL_0 As String = ""
                SQL_0 &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & ControlChars.NewLine
                SQL_0 &= "SELECT HO_OrganizationChart_ID " & ControlChars.NewLine
                SQL_0 &= "FROM WH_OutputDocH A" & ControlChars.NewLine
                SQL_0 &= "WHERE (A.RowID = @RowID)" & ControlChars.NewLine
                SQL_0 &= "" & ControlChars.NewLine
                '-------------------------------------------- Execute Query
                DB_Cn.Open()
                With sq
                    .Connection = DB_Cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SQL_0
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                '-------------------------------------------- 
                Result_ = CType(Validating.GetNumericValue(sq.ExecuteScalar(), -1), Long)
            Catch sqlExp As System.Data.SqlClient.SqlException
                With Err_
                    .ErrDesc = sqlExp.Message
                    .ErrNumber = Err.Number & "/" & sqlExp.ErrorCode
                    .ErrRutine = ClassFullName_ & "Get_HO_OrganizationChart_ID"
                End With

            Catch exp As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_HO_OrganizationChart_ID"
                End With
            Finally
                sq = Nothing
                If DB_Cn.State = ConnectionState.Open Then
                    DB_Cn.Close()
                End If
            End Try
            '-----------
            Return Result_
        End Function
        ''' <summary>
        ''' Same lookup pattern for the type id, converted to Integer, with -1 as the fallback and
        ''' the failure value.
        ''' </summary>
        Public Function Get_WH_Fix_OutputDocHType_ID(ByVal RowID_ As Long) As Integer
            '-----------------------------
            Dim Result_ As Integer = -1
            Dim DB_Cn As New SqlConnection(CnString)
            Dim sq As New SqlCommand
            Try
                Dim SQL_0 As String = ""
                SQL_0 &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & ControlChars.NewLine
                SQL_0 &= "SELECT WH_Fix_OutputDocHType_ID " & ControlChars.NewLine
                SQL_0 &= "FROM WH_OutputDocH A" & ControlChars.NewLine
                SQL_0 &= "WHERE (A.RowID = @RowID)" & ControlChars.NewLine
                SQL_0 &= "" & ControlChars.NewLine
                '-------------------------------------------- Execute Query
                DB_Cn.Open()
                With sq
                    .Connection = DB_Cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SQL_0
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                '-------------------------------------------- 
                Result_ = CType(Validating.GetNumericValue(sq.ExecuteScalar(), -1), Integer)
            Catch sqlExp As System.Data.SqlClient.SqlException
                With Err_
                    .ErrDesc = sqlExp.Message
                    .ErrNumber = Err.Number & "/" & sqlExp.ErrorCode
                    .ErrRutine = ClassFullName_ & "Get_WH_Fix_OutputDocHType_ID"
                End With

            Catch exp As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_WH_Fix_OutputDocHType_ID"
                End With
            Finally
                sq = Nothing
                If DB_Cn.State = ConnectionState.Open Then
                    DB_Cn.Close()
                End If
            End Try
            '-----------
            Return Result_
        End Function
        ''' <summary>
        ''' Same lookup pattern for AutoDocID. If GetNumericValue applies its fallback to a stored
        ''' NULL, that NULL comes back as -1, the same "none" marker that Insert_ and
        ''' Update_AutoDocID turn into NULL.
        ''' </summary>
        Public Function Get_AutoDocID(ByVal RowID_ As Long) As Long
            '-----------------------------
            Dim Result_ As Long = -1
            Dim DB_Cn As New SqlConnection(CnString)
            Dim sq As New SqlCommand
            Try
                Dim SQL_0 As String = ""
                SQL_0 &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & ControlChars.NewLine
                SQL_0 &= "SELECT AutoDocID " & ControlChars.NewLine
                SQL_0 &= "FROM WH_OutputDocH A" & ControlChars.NewLine
                SQL_0 &= "WHERE (A.RowID = @RowID)" & ControlChars.NewLine
                SQL_0 &= "" & ControlChars.NewLine
                '-------------------------------------------- Execute Query
                DB_Cn.Open()
                With sq
                    .Connection = DB_Cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SQL_0
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                '-------------------------------------------- 
                Result_ = CType(Validating.GetNumericValue(sq.ExecuteScalar(), -1), Long)
            Catch sqlExp As System.Data.SqlClient.SqlException
                With Err_
                    .ErrDesc = sqlExp.Message
                    .ErrNumber = Err.Number & "/" & sqlExp.ErrorCode
                    .ErrRutine = ClassFullName_ & "Get_AutoDocID"
                End With

            Catch exp As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_AutoDocID"
                End With
            Finally
                sq = Nothing
                If DB_Cn.State = ConnectionState.Open Then
                    DB_Cn.Close()
                End If
            End Try
            '-----------
            Return Result_
        End Function
        ''' <summary>
        ''' Returns the IsAutomatic flag of the row, or False when the row is missing or the query
        ''' fails. CanEdit and CanDelete rely on this, so a failed lookup lets those checks pass
        ''' this test.
        ''' </summary>
        Public Function Get_IsAutomatic(ByVal RowID_ As Long) As Boolean
            '-----------------------------
            Dim Result_ As Boolean = False
            Dim DB_Cn As New SqlConnection(CnString)
            Dim sq As New SqlCommand
            Try
                Dim SQL_0 As String = ""
                SQL_0 &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & ControlChars.NewLine
                SQL_0 &= "SELECT IsAutomatic " & ControlChars.NewLine
                SQL_0 &= "FROM WH_OutputDocH A" & ControlChars.NewLine
                SQL_0 &= "WHERE (A.RowID = @RowID)" & ControlChars.NewLine
                SQL_0 &= "" & ControlChars.NewLine
                '-------------------------------------------- Execute Query
                DB_Cn.Open()
                With sq
                    .Connection = DB_Cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SQL_0
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                '-------------------------------------------- 
                Result_ = Validating.GetBooleanValue(sq.ExecuteScalar(), False)
            Catch sqlExp As System.Data.SqlClient.SqlException
                With Err_
                    .ErrDesc = sqlExp.Message
                    .ErrNumber = Err.Number & "/" & sqlExp.ErrorCode
                    .ErrRutine = ClassFullName_ & "Get_IsAutomatic"
                End With

            Catch exp As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_IsAutomatic"
                End With

            Finally
                sq = Nothing
                If DB_Cn.State = ConnectionState.Open Then
                    DB_Cn.Close()
                End If
            End Try
            '-----------
            Return Result_
        End Function
        ''' <summary>
        ''' Finds the header of the given type linked to AutoDocID_ in the current company. With no
        ''' match, or on failure, it returns -1.
        ''' </summary>
        Public Function Get_RowID( _
                                ByVal WH_Fix_OutputDocHType_ID_ As Integer, _
                                ByVal AutoDocID_ As Long, _
                                ByVal IsAutomatic_ As Boolean _
                                ) As Long
            '-----------------------------
            Dim Result_ As Long = -1
            Dim DB_Cn As New SqlConnection(CnString)
            Dim sq As New SqlCommand
            Try
                Dim SQL_0 As String = ""
                SQL_0 &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & ControlChars.NewLine
                SQL_0 &= "SELECT A.RowID " & ControlChars.NewLine
                SQL_0 &= "FROM WH_OutputDocH A" & ControlChars.NewLine
                SQL_0 &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & ControlChars.NewLine
                SQL_0 &= "AND (A.WH_Fix_OutputDocHType_ID = @WH_Fix_OutputDocHType_ID)" & ControlChars.NewLine
                SQL_0 &= "AND (A.AutoDocID = @AutoDocID)" & ControlChars.NewLine
                ' ISNULL(A.IsAutomatic,0) treats a NULL flag as false, so IsAutomatic_ = False
                ' also matches rows where the flag was never set.
                SQL_0 &= "AND (ISNULL(A.IsAutomatic,0) = @IsAutomatic)" & ControlChars.NewLine
                SQL_0 &= "" & ControlChars.NewLine
                '-------------------------------------------- Execute Query
                DB_Cn.Open()
                With sq
                    .Connection = DB_Cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SQL_0
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@WH_Fix_OutputDocHType_ID", WH_Fix_OutputDocHType_ID_)
                    .Parameters.AddWithValue("@AutoDocID", AutoDocID_)
                    .Parameters.AddWithValue("@IsAutomatic", IsAutomatic_)
                End With
                '-------------------------------------------- 
                Result_ = CType(Validating.GetNumericValue(sq.ExecuteScalar(), -1), Long)
            Catch sqlExp As System.Data.SqlClient.SqlException
                With Err_
                    .ErrDesc = sqlExp.Message
                    .ErrNumber = Err.Number & "/" & sqlExp.ErrorCode
                    .ErrRutine = ClassFullName_ & "Get_RowID"
                End With

            Catch exp As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_RowID"
                End With
            Finally
                sq = Nothing
                If DB_Cn.State = ConnectionState.Open Then
                    DB_Cn.Close()
                End If
            End Try
            '-----------
            Return Result_
        End Function
        ''' <summary>
        ''' Same lookup as Get_RowID without the IsAutomatic test, so it matches automatic and
        ''' manual rows alike.
        ''' </summary>
        Public Function Get_RowID_2( _
            ByVal WH_Fix_OutputDocHType_ID_ As Integer, _
            ByVal AutoDocID_ As Long _
            ) As Long
            '-----------------------------
            Dim Result_ As Long = -1
            Dim DB_Cn As New SqlConnection(CnString)
            Dim sq As New SqlCommand
            Try
                Dim SQL_0 As String = ""
                SQL_0 &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & ControlChars.NewLine
                SQL_0 &= "SELECT A.RowID " & ControlChars.NewLine
                SQL_0 &= "FROM WH_OutputDocH A" & ControlChars.NewLine
                SQL_0 &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & ControlChars.NewLine
                SQL_0 &= "AND (A.WH_Fix_OutputDocHType_ID = @WH_Fix_OutputDocHType_ID)" & ControlChars.NewLine
                SQL_0 &= "AND (A.AutoDocID = @AutoDocID)" & ControlChars.NewLine
                SQL_0 &= "" & ControlChars.NewLine
                '-------------------------------------------- Execute Query
                DB_Cn.Open()
                With sq
                    .Connection = DB_Cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SQL_0
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@WH_Fix_OutputDocHType_ID", WH_Fix_OutputDocHType_ID_)
                    .Parameters.AddWithValue("@AutoDocID", AutoDocID_)
                End With
                '-------------------------------------------- 
                Result_ = CType(Validating.GetNumericValue(sq.ExecuteScalar(), -1), Long)
            Catch sqlExp As System.Data.SqlClient.SqlException
                With Err_
                    .ErrDesc = sqlExp.Message
                    .ErrNumber = Err.Number & "/" & sqlExp.ErrorCode
                    .ErrRutine = ClassFullName_ & "Get_RowID"
                End With

            Catch exp As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_RowID"
                End With
            Finally
                sq = Nothing
                If DB_Cn.State = ConnectionState.Open Then
                    DB_Cn.Close()
                End If
            End Try
            '-----------
            Return Result_
        End Function

#End Region

        ''' <summary>
        ''' Lists headers going from WH_Warehouse_ID_ to WH_Warehouse_ID_To_ that no WH_InputDocH
        ''' row of type id 8 refers to through AutoDocID. It returns the same columns as Select_All.
        ''' Unlike Select_All, both warehouse ids are always filtered, -1 included, and the type
        ''' filter is fixed to WH_Fix_OutputDocHType.Sell.
        ''' </summary>
        Public Function Select_For_WH_InputDocH _
            ( _
                ByVal WH_Warehouse_ID_ As Long, _
                ByVal WH_Warehouse_ID_To_ As Long, _
                ByVal FDate_1_ As String, _
                ByVal FDate_2_ As String, _
                ByVal DocNo_1_ As Long, _
                ByVal DocNo_2_ As Long, _
                ByVal SearchDocs_ As ERP_Common.Enums.SearchDocs, _
                ByVal Where_ As String _
            ) As DataTable
            '------------------------------------ 
            Dim DS As New DataSet
            Dim sq As SqlCommand = New SqlCommand
            Dim DB_Cn As New SqlConnection(CnString)
            Dim SDA As New SqlDataAdapter
            Try
                '------------------------------------
                Dim SQL_0 As String = ""
                SQL_0 &= "SELECT A.*" & ControlChars.NewLine
                SQL_0 &= ",ISNULL(DD.TotalPrice,0) AS Sum_TotalPrice" & ControlChars.NewLine
                SQL_0 &= ",ISNULL(DD.Count_DocD,0) AS Count_DocD" & ControlChars.NewLine
                SQL_0 &= ",FODHT.RowName AS WH_Fix_OutputDocHType_ID_N" & ControlChars.NewLine
                SQL_0 &= ",WH.RowName AS WH_Warehouse_ID_N" & ControlChars.NewLine
                SQL_0 &= ",P_SC.RowName AS WH_StockClerk_ID_N" & ControlChars.NewLine
                SQL_0 &= ",P.RowCode AS GN_Person_ID_C" & ControlChars.NewLine
                SQL_0 &= ",P.RowName AS GN_Person_ID_N" & ControlChars.NewLine

                SQL_0 &= ",U1.RowName AS InsertedBy_N" & ControlChars.NewLine
                SQL_0 &= ",U2.RowName AS UpdatedBy_N" & ControlChars.NewLine

                SQL_0 &= "FROM WH_OutputDocH A " & ControlChars.NewLine
                SQL_0 &= "LEFT JOIN " & ControlChars.NewLine
                SQL_0 &= "(" & ControlChars.NewLine
                SQL_0 &= "SELECT A.WH_OutputDocH_ID" & ControlChars.NewLine
                SQL_0 &= ",SUM(A.TotalPrice) AS TotalPrice" & ControlChars.NewLine
                SQL_0 &= ",COUNT(*) AS Count_DocD" & ControlChars.NewLine
                SQL_0 &= "FROM dbo.WH_OutputDocD A" & ControlChars.NewLine
                SQL_0 &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & ControlChars.NewLine
                SQL_0 &= "AND (A.WH_OutputDocD_ID IS NULL)" & ControlChars.NewLine
                SQL_0 &= "GROUP BY A.WH_OutputDocH_ID" & ControlChars.NewLine
                SQL_0 &= ")DD" & ControlChars.NewLine
                SQL_0 &= "ON A.RowID = DD.WH_OutputDocH_ID" & ControlChars.NewLine
                SQL_0 &= "LEFT JOIN WH_Fix_OutputDocHType FODHT ON A.WH_Fix_OutputDocHType_ID = FODHT.RowID" & ControlChars.NewLine
                SQL_0 &= "LEFT JOIN WH_Warehouse WH ON A.WH_Warehouse_ID = WH.RowID" & ControlChars.NewLine
                SQL_0 &= "LEFT JOIN WH_StockClerk SC ON A.WH_StockClerk_ID = SC.RowID" & ControlChars.NewLine
                SQL_0 &= "LEFT JOIN GN_Person P_SC ON SC.GN_Person_ID = P_SC.RowID" & ControlChars.NewLine
                SQL_0 &= "LEFT JOIN GN_Person P ON A.GN_Person_ID = P.RowID" & ControlChars.NewLine
                ' Anti-join: together with WIDH.RowID IS NULL below, a header survives only if no
                ' such input row exists. Headers with several matching input rows are dropped, so
                ' they are never repeated in the result.
                SQL_0 &= "LEFT JOIN WH_InputDocH WIDH ON A.RowID = WIDH.AutoDocID AND WIDH.WH_Fix_InputDocHType_ID = 8" & ControlChars.NewLine
                SQL_0 &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & ControlChars.NewLine
                SQL_0 &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & ControlChars.NewLine

                SQL_0 &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & ControlChars.NewLine
                ' Keeps only the headers for which the LEFT JOIN above found no input row.
                SQL_0 &= "AND (WIDH.RowID IS NULL)" & ControlChars.NewLine
                SQL_0 &= "AND (A.WH_Warehouse_ID = @WH_Warehouse_ID)" & ControlChars.NewLine
                SQL_0 &= "AND (A.WH_Warehouse_ID_To = @WH_Warehouse_ID_To)" & ControlChars.NewLine
                SQL_0 &= "AND (A.WH_Fix_OutputDocHType_ID = @WH_Fix_OutputDocHType_ID)" & ControlChars.NewLine
                Select Case SearchDocs_
                    Case ERP_Common.Enums.SearchDocs.All
                    Case ERP_Common.Enums.SearchDocs.In_Duration
                        SQL_0 &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2 )" & ControlChars.NewLine
                    Case ERP_Common.Enums.SearchDocs.In_Range
                        SQL_0 &= "AND (A.DocNo BETWEEN @DocNo_1 AND @DocNo_2 )" & ControlChars.NewLine
                End Select
                SQL_0 &= "" & ControlChars.NewLine
                '-------------------------------------------- This Part Added For GridEX Filtering
                Dim SQL_1 As String = ""
                ' Same outer wrapper as in Select_All: READ UNCOMMITTED, WHERE (1=1), then Where_
                ' as raw conditions on Q.
                SQL_1 &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & ControlChars.NewLine
                SQL_1 &= "SELECT * FROM " & ControlChars.NewLine
                SQL_1 &= "(" & SQL_0 & ")Q" & ControlChars.NewLine
                SQL_1 &= "WHERE (1=1) " & ControlChars.NewLine
                SQL_1 &= Where_ & ControlChars.NewLine
                SQL_1 &= "" & ControlChars.NewLine
                '------------------------------------
                DB_Cn.Open()

                With sq
                    .Connection = DB_Cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SQL_1

                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@WH_Warehouse_ID", WH_Warehouse_ID_)
                    .Parameters.AddWithValue("@WH_Warehouse_ID_To", WH_Warehouse_ID_To_)
                    ' The type filter is bound to the Sell enum member, not to a caller argument.
                    .Parameters.AddWithValue("@WH_Fix_OutputDocHType_ID", ERP_Common.Enums.WH_Fix_OutputDocHType.Sell)

                    .Parameters.AddWithValue("@FDate_1", FDate_1_)
                    .Parameters.AddWithValue("@FDate_2", FDate_2_)
                    .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                    .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
                End With
                '------------------------------------ 
                SDA.SelectCommand = sq
                SDA.Fill(DS)
            Catch sqlExp As System.Data.SqlClient.SqlException
                With Err_
                    .ErrDesc = sqlExp.Message
                    .ErrNumber = Err.Number & "/" & sqlExp.ErrorCode
                    .ErrRutine = ClassFullName_ & "Select_For_WH_InputDocH"
                End With
            Catch exp As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_For_WH_InputDocH"
                End With
            Finally
                sq.Dispose()
                SDA.Dispose()
                If DB_Cn.State = ConnectionState.Open Then
                    DB_Cn.Close()
                End If
            End Try
            '------------------------------------ 
            If DS.Tables.Count = 0 Then
                Return New DataTable
            End If
            Return DS.Tables(0)
        End Function

        ''' <summary>
        ''' Checks, in order, that the row exists (via Select_By_RowID) and is not automatic (via
        ''' Get_IsAutomatic); the first failing check puts its message in Err_.ErrDesc. Err_ is
        ''' cleared first so a stale message from an earlier call cannot show. With IsShowErrMsg_
        ''' True, a refusal is shown through Err_.MsgErr. Example: a row with IsAutomatic set gives
        ''' False with the automatic-document message.
        ''' </summary>
        Public Function CanEdit _
            ( _
                ByVal RowID_ As Long, _
                ByVal IsShowErrMsg_ As Boolean _
            ) As Boolean
            '-----------------------------
            Dim DT_ As System.Data.DataTable
            Dim Result_ As Boolean = False
            Err_.ClearErr()
            ' Two database round trips per call: this select and, when a row exists, the
            ' IsAutomatic lookup.
            DT_ = Select_By_RowID(RowID_)
            '-------
            If DT_.Rows.Count <= 0 Then
                Err_.ErrDesc = "رکورد انتخاب شده در پایگاه داده یافت نشد، امکان ویرایش وجود ندارد"
            ElseIf Get_IsAutomatic(RowID_) Then
                Err_.ErrDesc = "این حواله بصورت اتوماتیک توسط سایر سیستمها ایجاد شده است، امکان ویرایش وجود ندارد"
            Else
                Result_ = True
            End If
            ' And, not AndAlso, evaluates both sides; both are plain Booleans, so the result is
            ' the same.
            If Not Result_ And IsShowErrMsg_ Then
                Err_.MsgErr()
            End If
            '-----------
            Return Result_
        End Function
        ''' <summary>
        ''' Runs the same two checks as CanEdit, with the messages worded for deletion. It does not
        ''' look at detail or appendix rows, because Delete_ removes those itself.
        ''' </summary>
        Public Function CanDelete _
            ( _
                ByVal RowID_ As Long, _
                ByVal IsShowErrMsg_ As Boolean _
            ) As Boolean
            '-----------------------------
            Dim DT_ As System.Data.DataTable
            Dim Result_ As Boolean = False
            Err_.ClearErr()
            DT_ = Select_By_RowID(RowID_)
            '-------
            If DT_.Rows.Count <= 0 Then
                Err_.ErrDesc = "رکورد انتخاب شده در پایگاه داده یافت نشد، امکان حذف وجود ندارد"
            ElseIf Get_IsAutomatic(RowID_) Then
                Err_.ErrDesc = "این حواله بصورت اتوماتیک توسط سایر سیستمها ایجاد شده است، امکان حذف وجود ندارد"
            Else
                Result_ = True
            End If
            ' The message is shown only when the delete is refused and the caller asked for it;
            ' otherwise Err_ keeps the text for the caller to read.
            If Not Result_ And IsShowErrMsg_ Then
                Err_.MsgErr()
            End If
            '-----------
            Return Result_
        End Function

#End Region

    End Class

#End Region 'WH_OutputDocH

End Namespace
