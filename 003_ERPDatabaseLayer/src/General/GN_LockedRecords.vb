' Records and clears locks on individual rows of other tables; each lock is a row in
' GN_LockedRecords keyed by a lock type and the locked row's id. The class also lists the current
' company's locks. Insert_ and both Delete_ overloads run on the connection and transaction given
' to the instance, so they commit or roll back with the caller's work, and that pair must be set
' before they are called. The two select methods ignore that pair and open their own connection
' from the shared connection string. Every method catches its own exceptions, records them in the
' shared error object and returns False or an empty table.
Imports System.Data.SqlClient
Imports System.Data
Imports WelmeviaLibrary.WelmeviaSQL
Imports ERP_Common
Imports WelmeviaLibrary

Namespace General
''' <summary>
''' The public column-name constants match the field names used in the generated commands and in the
''' returned DataTables.
''' </summary>
Public Class GN_LockedRecords

#Region "Insert & Update and Delete"
    ''' <summary>
    ''' Each catch appends its method name to this to fill ErrRutine, giving e.g.
    ''' "ERP_DatabaseLayer.General.GN_LockedRecords.Insert_".
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.General.GN_LockedRecords."

    Public Const TableName_ As String = "GN_LockedRecords"
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const GN_Fix_LockedRecordsType_ID As String = "GN_Fix_LockedRecordsType_ID"
    Public Const Record_RowID As String = "Record_RowID"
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
    ''' Insert_ and Delete_ attach this transaction and the connection below to each command they
    ''' run. Neither method opens the connection, so it must already be open.
    ''' </summary>
    Dim Transaction_ As SqlTransaction
    Public Property Transaction() As SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal value As SqlTransaction)
            Transaction_ = value
        End Set
    End Property
    Dim Connection_ As SqlConnection
    Public Property Connection() As SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal value As SqlConnection)
            Connection_ = value
        End Set
    End Property

    Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        Me.Transaction_ = _Transaction
        Me.Connection_ = _Connection
    End Sub

    ''' <summary>
    ''' Leaves Transaction and Connection unset. Assign both before calling Insert_ or Delete_, or
    ''' ExecuteNonQuery fails and the method returns False.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Adds one lock row for the given type and record id, filling company, user and insert date
    ''' and time from session globals. Returns True only when the insert reports at least one
    ''' affected row.
    ''' </summary>
    Public Function Insert_(ByVal GN_Fix_LockedRecordsType_ID_ As Enums.GN_Fix_LockedRecordsType, ByVal Record_RowID_ As Double) As Boolean
        Dim IsDone As Boolean = False
        Dim Command_ As New SqlCommand
        Try
            Dim GN_Company_ID_ As Integer
            Dim InsertedBy_ As Integer
            Dim FDateInsert_ As String
            Dim FTimeInsert_ As String
            Dim ColNames_() As Object
            Dim ColValues_() As Object
            Dim RowEfected As Integer

            Try
                ' These read shared session state, so a lock is stamped with whichever company and
                ' user are current at call time.
                GN_Company_ID_ = ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID
                InsertedBy_ = ERP_Common.PublicVariables.CurrentUserInfo_.RowID
                FDateInsert_ = FarsiDate.strFarsiDate
                FTimeInsert_ = Common.MyFormatTime
                ' Names and values are paired by position, so both arrays must keep the same order
                ' and length. UpdatedBy and the server date/time columns are not supplied here.
                ColNames_ = {GN_Company_ID, GN_Fix_LockedRecordsType_ID, Record_RowID, InsertedBy, FDateInsert, FTimeInsert}
                ColValues_ = {GN_Company_ID_, GN_Fix_LockedRecordsType_ID_, Record_RowID_, InsertedBy_, FDateInsert_, FTimeInsert_}

                ' The builder's command replaces the one created above. Finally disposes whichever
                ' command Command_ holds when control leaves.
                Command_ = SQL_Builder.Build_Insert_Command(GN_LockedRecords.TableName_, ColNames_, ColValues_)

                With Command_
                    .Connection = Connection_
                    .Transaction = Transaction_
                End With
                RowEfected = Command_.ExecuteNonQuery()

                ' A zero count leaves IsDone False even without an exception.
                If RowEfected > 0 Then
                    IsDone = True
                End If


            Catch ex As SqlException
                ' The exception's details are written to the error object obtained from
                ' PublicVariables.Err_, and the method then falls through to return False.
                Dim errObj As ERP_Common.AppErrors
                errObj = ERP_Common.PublicVariables.Err_
                errObj.ErrDesc = ex.Message
                ' Combines the VB Err number and the SQL error code as "number/code".
                errObj.ErrNumber = Err.Number & "/" & ex.ErrorCode
                errObj.ErrRutine = ClassFullName_ & "Insert_"
                errObj = Nothing
            Catch ex As Exception
                ' For non-SQL failures, such as an unset connection, the text and number come from
                ' the VB Err object rather than from ex.
                Dim errObj As ERP_Common.AppErrors
                errObj = ERP_Common.PublicVariables.Err_
                errObj.ErrDesc = Err.Description
                errObj.ErrNumber = Err.Number
                errObj.ErrRutine = ClassFullName_ & "Insert_"
                errObj = Nothing
            End Try

        Finally
            ' Runs after a caught exception too, so the command is released on every path.
            Command_.Dispose()
        End Try
        Return IsDone
    End Function



    ''' <summary>
    ''' Removes the lock row with the given RowID. An id that matches nothing affects zero rows and
    ''' returns False with no error recorded.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Long) As Boolean
        Dim IsDone As Boolean = False
        Dim Command_ As New SqlCommand
        Try

            Dim ColNames_() As Object
            Dim ColValues_() As Object
            Dim RowEfected As Integer

            Try


                ColNames_ = {RowID}
                ColValues_ = {RowID_}

                Command_ = SQL_Builder.Build_Delete_Command(GN_LockedRecords.TableName_, ColNames_, ColValues_)

                With Command_
                    .Connection = Connection_
                    .Transaction = Transaction_
                End With
                RowEfected = Command_.ExecuteNonQuery()

                If RowEfected > 0 Then
                    IsDone = True
                End If


            Catch ex As SqlException
                Dim errObj As ERP_Common.AppErrors
                errObj = ERP_Common.PublicVariables.Err_
                errObj.ErrDesc = ex.Message
                errObj.ErrNumber = Err.Number & "/" & ex.ErrorCode
                errObj.ErrRutine = ClassFullName_ & "Delete_"
                errObj = Nothing
            Catch ex As Exception
                Dim errObj As ERP_Common.AppErrors
                errObj = ERP_Common.PublicVariables.Err_
                errObj.ErrDesc = Err.Description
                errObj.ErrNumber = Err.Number
                errObj.ErrRutine = ClassFullName_ & "Delete_"
                errObj = Nothing
            End Try

        Finally
            Command_.Dispose()
        End Try
        Return IsDone
    End Function


    ''' <summary>
    ''' Builds a delete on GN_LockedRecords from the type and record-id columns and values. True
    ''' means at least one row was affected, so it also reports success when several rows were
    ''' removed.
    ''' </summary>
    Public Function Delete_(ByVal GN_Fix_LockedRecordsType_ID_ As Enums.GN_Fix_LockedRecordsType, ByVal Record_RowID_ As Double) As Boolean
        Dim IsDone As Boolean = False
        Dim Command_ As New SqlCommand
        Try

            Dim ColNames_() As Object
            Dim ColValues_() As Object
            Dim RowEfected As Integer

            Try

                ColNames_ = {GN_Fix_LockedRecordsType_ID, Record_RowID}
                ColValues_ = {GN_Fix_LockedRecordsType_ID_, Record_RowID_}

                Command_ = SQL_Builder.Build_Delete_Command(GN_LockedRecords.TableName_, ColNames_, ColValues_)

                With Command_
                    .Connection = Connection_
                    .Transaction = Transaction_
                End With
                RowEfected = Command_.ExecuteNonQuery()

                If RowEfected > 0 Then
                    IsDone = True
                End If


            Catch ex As SqlException
                Dim errObj As ERP_Common.AppErrors
                errObj = ERP_Common.PublicVariables.Err_
                errObj.ErrDesc = ex.Message
                errObj.ErrNumber = Err.Number & "/" & ex.ErrorCode
                errObj.ErrRutine = ClassFullName_ & "Delete_"
                errObj = Nothing
            Catch ex As Exception
                Dim errObj As ERP_Common.AppErrors
                errObj = ERP_Common.PublicVariables.Err_
                errObj.ErrDesc = Err.Description
                errObj.ErrNumber = Err.Number
                errObj.ErrRutine = ClassFullName_ & "Delete_"
                errObj = Nothing
            End Try

        Finally
            Command_.Dispose()
        End Try
        Return IsDone
    End Function

#End Region

#Region "Selecting"
    ''' <summary>
    ''' Reads one lock row by RowID on a fresh connection of its own, so it runs outside the
    ''' instance's Transaction.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
        Dim DS_ As New DataSet
        Dim DA_ As New SqlDataAdapter
        Dim CN_ As New SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim CM_ As New SqlCommand

        Try

            CN_.Open()

            ' The builder receives only the filter text. The value is bound afterwards as @RowID,
            ' so the name in the filter and the parameter must match.
            CM_ = SQL_Builder.Build_SelectAll_Command(GN_LockedRecords.TableName_, "RowID = @RowID")

            With CM_
                .Connection = CN_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            DA_.SelectCommand = CM_
            DA_.Fill(DS_)

        Catch ex As SqlException
            Dim errObj As ERP_Common.AppErrors
            errObj = ERP_Common.PublicVariables.Err_
            errObj.ErrDesc = ex.Message
            errObj.ErrNumber = Err.Number & "/" & ex.ErrorCode
            errObj.ErrRutine = ClassFullName_ & "Select_By_RowID"
            errObj = Nothing
        Catch ex As Exception
            Dim errObj As ERP_Common.AppErrors
            errObj = ERP_Common.PublicVariables.Err_
            errObj.ErrDesc = Err.Description
            errObj.ErrNumber = Err.Number
            errObj.ErrRutine = ClassFullName_ & "Select_By_RowID"
            errObj = Nothing
        Finally
            CM_.Dispose()

            DA_.Dispose()

            If CN_.State = ConnectionState.Open Then
                CN_.Close()
            End If
        End Try
        ' If the fill failed before producing a table, the caller gets an empty DataTable with no
        ' columns. A RowID that matches nothing gives a table with columns but no rows.
        If DS_.Tables.Count = 0 Then Return New DataTable()
        Return DS_.Tables(0)
    End Function


    ''' <summary>
    ''' Lists the current company's locks of one type, adding the inserting and updating users'
    ''' names and, for some types, a RecordInfo text for the locked record. Where_ is appended
    ''' verbatim after WHERE (1=1), so it must be empty or begin with AND or OR.
    ''' </summary>
    Public Function Select_All(ByVal GN_Fix_LockedRecordsType_ID_ As Integer, ByVal Where_ As String) As DataTable
        Dim DS_ As New DataSet
        Dim DA_ As New SqlDataAdapter
        Dim CN_ As New SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim CM_ As New SqlCommand

        Try

            Dim SelectQuery_ As String = ""
            SelectQuery_ &= "SELECT A.*" & vbCrLf
            ' The integer is cast to the enum only to choose the extra column. AllRecords adds an
            ' empty RecordInfo, and AC_DocH builds it from the document header's DocNo and FDate.
            ' Any other value adds no RecordInfo column at all.
            Select Case CType(CInt(GN_Fix_LockedRecordsType_ID_), Enums.GN_Fix_LockedRecordsType)

                Case Enums.GN_Fix_LockedRecordsType.AllRecords
                    SelectQuery_ &= ",RecordInfo = ''" & vbCrLf

                Case Enums.GN_Fix_LockedRecordsType.AC_DocH
                    SelectQuery_ &= ",RecordInfo = (N' شماره سند : ' + CAST(DH.DocNo AS NVARCHAR(100)) + N' ' + N' تاریخ : ' + DH.FDate)" & vbCrLf

            End Select
            SelectQuery_ &= ",U1.RowName AS InsertedBy_N" & vbCrLf
            SelectQuery_ &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
            SelectQuery_ &= "FROM GN_LockedRecords A " & vbCrLf
            SelectQuery_ &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            SelectQuery_ &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf

            ' Must match the first Select Case, because the AC_DocH RecordInfo expression uses
            ' alias DH, which only exists through this join. For example, type AC_DocH yields
            ' "...LEFT JOIN SC_UserInfo U2 ... LEFT JOIN AC_DocH DH ON A.Record_RowID = DH.RowID".
            Select Case CType(CInt(GN_Fix_LockedRecordsType_ID_), Enums.GN_Fix_LockedRecordsType)

                Case Enums.GN_Fix_LockedRecordsType.AC_DocH
                    SelectQuery_ &= "LEFT JOIN AC_DocH DH ON A.Record_RowID = DH.RowID" & vbCrLf

            End Select

            ' The type filter applies to every value, so AllRecords lists only rows stored with
            ' the AllRecords type, not rows of every type.
            SelectQuery_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SelectQuery_ &= "AND (A.GN_Fix_LockedRecordsType_ID = @GN_Fix_LockedRecordsType_ID)" & vbCrLf
            SelectQuery_ &= "" & vbCrLf

            Dim Sql As String = ""
            ' The outer query reads without waiting on locks held by other transactions, so it can
            ' return rows from work not yet committed.
            Sql &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql &= "SELECT * FROM " & vbCrLf
            ' Wrapping the select as derived table Q lets Where_ filter on computed aliases such
            ' as RecordInfo and InsertedBy_N as well as on table columns.
            Sql &= "(" & SelectQuery_ & ")Q" & vbCrLf
            Sql &= "WHERE (1=1) " & vbCrLf
            Sql &= "" & Where_ & "" & vbCrLf
            Sql &= "" & vbCrLf

            CN_.Open()
            With CM_
                .Connection = CN_
                .CommandType = CommandType.Text
                .CommandText = Sql
                ' The company comes from the same session global that Insert_ stamps on new rows.
                .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@GN_Fix_LockedRecordsType_ID", CInt(GN_Fix_LockedRecordsType_ID_))
            End With

            DA_.SelectCommand = CM_
            DA_.Fill(DS_)

        Catch ex As SqlException
            Dim errObj As ERP_Common.AppErrors
            errObj = ERP_Common.PublicVariables.Err_
            errObj.ErrDesc = ex.Message
            errObj.ErrNumber = Err.Number & "/" & ex.ErrorCode
            errObj.ErrRutine = ClassFullName_ & "Select_All"
            errObj = Nothing
        Catch ex As Exception
            Dim errObj As ERP_Common.AppErrors
            errObj = ERP_Common.PublicVariables.Err_
            errObj.ErrDesc = Err.Description
            errObj.ErrNumber = Err.Number
            errObj.ErrRutine = ClassFullName_ & "Select_All"
            errObj = Nothing
        Finally
            CM_.Dispose()

            DA_.Dispose()

            If CN_.State = ConnectionState.Open Then
                CN_.Close()
            End If
        End Try
        ' Same fallback as Select_By_RowID: a failed query yields an empty table with no columns.
        If DS_.Tables.Count = 0 Then Return New DataTable()
        Return DS_.Tables(0)
    End Function

#End Region

End Class
End Namespace
