' Provides data access for three security tables: SC_AppUserSettings, SC_Fix_AppObject and
' SC_Fix_AppObjectType. SC_AppUserSettings writes rows through the connection and transaction the
' caller supplies. It reads rows through its own connection built from PublicVariables.CnString,
' scoped to the current company, and reports failures by filling the shared PublicVariables.Err_
' fields. The two SC_Fix classes only read. They open their own connections and show failures
' straight to the user through Msg. Every method catches its own exceptions, so callers learn of
' failure only from a False, -1 or empty-table result.
Imports System.Data.SqlClient
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common

Namespace Security

#Region "SC_AppUserSettings"
    ''' <summary>
    ''' Holds one settings row per company and user, linking the user to a TR_Coffer_ID. Insert_ and
    ''' Update_ need Connection and Transaction set first; the select methods ignore them.
    ''' </summary>
    Public Class SC_AppUserSettings


        ''' <summary>
        ''' Prefix for ErrRutine, so a recorded error names the class and the method, for example
        ''' the prefix followed by "Update_".
        ''' </summary>
        Private Const ClassFullName_ As String = _
         "ERP_DatabaseLayer.General.SC_AppUserSettings."
        ''' <summary>
        ''' The column-name constants below are passed as field names to the SQL builder, so each
        ''' must match a real column of the table.
        ''' </summary>
        Public Const TableName_ As String = "SC_AppUserSettings"
        Public Const RowID As String = "RowID"
        Public Const GN_Company_ID As String = "GN_Company_ID"
        Public Const SC_UserInfo_ID As String = "SC_UserInfo_ID"
        Public Const TR_Coffer_ID As String = "TR_Coffer_ID"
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
        ''' Used only by Insert_ and Update_, so those writes join whatever transaction the caller
        ''' is running; the class never opens, commits or closes them.
        ''' </summary>
        Private Transaction_ As SqlClient.SqlTransaction
        Private Connection_ As SqlClient.SqlConnection

        Public Property Transaction() As SqlClient.SqlTransaction
            Get
                Return Transaction_
            End Get
            Set(ByVal Value As SqlClient.SqlTransaction)
                Transaction_ = Value
            End Set
        End Property

        Public Property Connection() As SqlClient.SqlConnection
            Get
                Return Connection_
            End Get
            Set(ByVal Value As SqlClient.SqlConnection)
                Connection_ = Value
            End Set
        End Property


        ''' <summary>
        ''' Stores the caller's open transaction and connection for later writes; no validation is
        ''' done here.
        ''' </summary>
        Sub New(ByVal _Transaction As SqlTransaction, _
           ByVal _Connection As SqlConnection)

            Me.Transaction = _Transaction
            Me.Connection = _Connection
        End Sub

        ''' <summary>
        ''' Leaves Transaction and Connection as Nothing, which is enough for the select methods;
        ''' set both properties before calling Insert_ or Update_.
        ''' </summary>
        Sub New()

        End Sub


        ''' <summary>
        ''' Inserts a settings row for the given user in the current company, stamped with the
        ''' current user and the local date and time. It returns True only if ExecuteNonQuery
        ''' completes; on failure it returns False and leaves the details in Err_.
        ''' </summary>
        Public Function Insert_(ByVal SC_UserInfo_ID_ As Long, _
            ByVal UniqueIdentifierValue_ As Guid) As Boolean

            Dim Ins_ As Boolean = False
            ' ------------------------------------------------------
            Dim cmd As New SqlClient.SqlCommand

            Try

                ' Company and author come from the current session, not from parameters, so the
                ' row always belongs to the logged-in company.
                Dim GN_Company_ID_ As Int32 = CInt(ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                Dim InsertedBy_ As Int32 = CInt(ERP_Common.PublicVariables.CurrentUserInfo_.RowID)
                ' Date and time are stored as formatted strings built on the client, not as server
                ' datetimes.
                Dim FDateInsert_ As String = FarsiDate.strFarsiDate
                Dim FTimeInsert_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()
                ' The GUID is stored as its string form.
                Dim UniqueIdentifierValue_Str As String = UniqueIdentifierValue_.ToString()

                ' Field names and values are paired by position. Both arrays must keep the same
                ' length and order, or a value lands in the wrong column.
                Dim FieldsArray() As Object = {GN_Company_ID, _
                SC_UserInfo_ID, _
                InsertedBy, _
                FDateInsert, _
                FTimeInsert, _
                UniqueIdentifierValue}

                Dim ValuesArray() As Object = {GN_Company_ID_, _
                SC_UserInfo_ID_, _
                InsertedBy_, _
                FDateInsert_, _
                FTimeInsert_, _
                UniqueIdentifierValue_Str}

                ' The builder returns a new command, replacing the one created above; that
                ' replaced command is simply dropped.
                cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, FieldsArray, ValuesArray)
                With cmd
                    ' Allows up to 300 seconds; Update_ sets no timeout and so keeps the command
                    ' default.
                    .CommandTimeout = 300
                    .Connection = Connection_
                    .Transaction = Transaction_
                End With

                cmd.ExecuteNonQuery()
                ' Rows affected are not checked, so True means only that no exception was raised.
                Ins_ = True

            Catch SqlExp As SqlException

                ' The exception is not rethrown. ErrNumber combines the VB error number and the
                ' SQL error code as "number/code", and the caller must read Err_ after a False
                ' result.
                ERP_Common.PublicVariables.Err_.ErrDesc = SqlExp.Message
                ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Insert_"

            Catch Exp As Exception

                ' Err.Description reflects the same exception that was just caught.
                ERP_Common.PublicVariables.Err_.ErrDesc = Err.Description
                ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number
                ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Insert_"
            Finally
                ' Only the command is disposed; the connection belongs to the caller and stays
                ' open.
                cmd.Dispose()
            End Try

            Return Ins_
        End Function


        ''' <summary>
        ''' Sets the coffer of the row with the given RowID, restamps the updater and time, and
        ''' bumps RowUpdateVersion. It returns True if the command ran without error; a RowID that
        ''' matches nothing still returns True.
        ''' </summary>
        Public Function Update_(ByVal RowID_ As Long, ByVal TR_Coffer_ID_ As Object) As Boolean

            Dim Upd_ As Boolean = False
            ' ------------------------------------------------------
            Dim cmd As New SqlClient.SqlCommand

            Try

                ' -1 means "no coffer". For example, Update_(12, -1) writes NULL into TR_Coffer_ID
                ' of row 12, while Update_(12, 5) stores 5. TR_Coffer_ID_ is Object, so this
                ' comparison is late-bound on the passed value.
                If TR_Coffer_ID_ = -1 Then
                    TR_Coffer_ID_ = DBNull.Value
                End If

                ' The updater is the current session user, whoever owns the row.
                Dim UpdatedBy_ As Int32 = CInt(ERP_Common.PublicVariables.CurrentUserInfo_.RowID)
                Dim FDateUpdate_ As String = FarsiDate.strFarsiDate
                Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()
                ' These two values are SQL expression text tagged with a marker prefix, not client
                ' data. The update time comes from the server's GETDATE(), and the version comes
                ' from the row's own RowUpdateVersion plus one; a row at version 3 becomes version
                ' 4.
                Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
                Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

                ' Positional pairing with ValuesArray, as in Insert_.
                Dim FieldsArray() As Object = {TR_Coffer_ID, _
                 UpdatedBy, _
                 FDateUpdate, _
                 FTimeUpdate, _
                 UpdateServerDateTime, _
                 RowUpdateVersion}

                Dim ValuesArray() As Object = {TR_Coffer_ID_, _
                 UpdatedBy_, _
                 FDateUpdate_, _
                 FTimeUpdate_, _
                 UpdateServerDateTime_, _
                 RowUpdateVersion_}

                ' The WHERE text refers to @RowID, so the parameter added below must keep that
                ' exact name.
                cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, _
                FieldsArray, ValuesArray, "(RowID = @RowID)")

                With cmd
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                cmd.ExecuteNonQuery()
                Upd_ = True

            Catch SqlExp As SqlException

                ERP_Common.PublicVariables.Err_.ErrDesc = SqlExp.Message
                ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Update_"

            Catch Exp As Exception

                ERP_Common.PublicVariables.Err_.ErrDesc = Err.Description
                ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number
                ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Update_"
            Finally
                cmd.Dispose()
            End Try

            Return Upd_
        End Function


        ''' <summary>
        ''' Returns all columns of the row with the given RowID, using a private connection that is
        ''' closed before returning. The caller's transaction is not used.
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Long) As System.Data.DataTable

            Dim ds As New DataSet
            Dim da As New SqlDataAdapter
            Dim cn As New SqlConnection(ERP_Common.PublicVariables.CnString)
            Dim cmd As New SqlClient.SqlCommand

            Try

                cn.Open()

                cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, _
                                                    "RowID = @RowID")
                With cmd
                    .Connection = cn
                    ' 2000-second timeout, matching the other reads in this file.
                    .CommandTimeout = 2000
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                da.SelectCommand = cmd
                da.Fill(ds)

            Catch SqlExp As SqlException

                ERP_Common.PublicVariables.Err_.ErrDesc = SqlExp.Message
                ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"

            Catch Exp As Exception
                ERP_Common.PublicVariables.Err_.ErrDesc = Err.Description
                ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number
                ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"

            Finally
                cmd.Dispose()
                da.Dispose()
                ' The connection is closed only if Open succeeded, so a failed Open does not raise
                ' a second error here.
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            ' If Open or Fill failed, the DataSet has no table. An empty DataTable is returned
            ' instead of Nothing, so callers should test Rows.Count rather than test for Nothing.
            If ds.Tables.Count = 0 Then Return New DataTable
            Return ds.Tables(0)
        End Function


        ''' <summary>
        ''' Looks up the coffer assigned to a user in the current company. The result is -1 when
        ''' nothing usable is found or an error occurs.
        ''' </summary>
        Public Function Get_TR_Coffer_ID(ByVal SC_UserInfo_ID_ As Long) As Long

            Dim cn As New SqlConnection(ERP_Common.PublicVariables.CnString)
            Dim cmd As New SqlCommand
            Dim value As Long = -1

            Try

                Dim sql As String = ""
                ' Reads without waiting on locks and can see rows other transactions have not yet
                ' committed.
                sql &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                sql &= "SELECT A.TR_Coffer_ID " & vbCrLf
                sql &= "FROM SC_AppUserSettings A" & vbCrLf
                ' Scoped to the current session's company, so the same user in another company is
                ' not found.
                sql &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                sql &= "AND (A.SC_UserInfo_ID = @SC_UserInfo_ID)" & vbCrLf
                sql &= "" & vbCrLf

                cn.Open()
                With cmd
                    .Connection = cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = sql
                    .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@SC_UserInfo_ID", SC_UserInfo_ID_)
                End With
                ' ExecuteScalar yields the first column of the first row. A missing row, or a NULL
                ' stored by Update_ for -1, is handed to GetNumericValue with -1 as the fallback.
                value = Convert.ToInt64(Validating.GetNumericValue(cmd.ExecuteScalar(), -1))

            Catch sqlExp As SqlException

                ERP_Common.PublicVariables.Err_.ErrDesc = sqlExp.Message
                ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number & "/" & sqlExp.ErrorCode
                ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Get_TR_Coffer_ID"

            Catch exp As System.Exception

                ERP_Common.PublicVariables.Err_.ErrDesc = Err.Description
                ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number
                ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Get_TR_Coffer_ID"
            Finally
                ' The command is released by dropping the reference rather than by Dispose; the
                ' private connection is closed if it opened.
                cmd = Nothing
                If cn.State = ConnectionState.Open Then cn.Close()

            End Try
            ' Still -1 if the query threw, since value is assigned only after ExecuteScalar
            ' returns.
            Return value

        End Function
        ''' <summary>
        ''' Finds the settings row for a user in the current company. The same query shape as
        ''' Get_TR_Coffer_ID returns RowID instead, with -1 for no row or failure; passing -1 on to
        ''' Update_ would match no row.
        ''' </summary>
        Public Function Get_RowID_By_SC_UserInfo_ID(ByVal SC_UserInfo_ID_ As Long) As Long

            Dim cn As New SqlConnection(ERP_Common.PublicVariables.CnString)
            Dim cmd As New SqlCommand
            Dim value As Long = -1

            Try

                Dim sql As String = ""
                sql &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                sql &= "SELECT A.RowID " & vbCrLf
                sql &= "FROM SC_AppUserSettings A" & vbCrLf
                sql &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                sql &= "AND (A.SC_UserInfo_ID = @SC_UserInfo_ID)" & vbCrLf
                sql &= "" & vbCrLf

                cn.Open()
                With cmd
                    .Connection = cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = sql
                    .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@SC_UserInfo_ID", SC_UserInfo_ID_)
                End With
                ' First row only; -1 is both the fallback and the initial value, so any error path
                ' also returns -1.
                value = Convert.ToInt64(Validating.GetNumericValue(cmd.ExecuteScalar(), -1))

            Catch sqlExp As SqlException

                ERP_Common.PublicVariables.Err_.ErrDesc = sqlExp.Message
                ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number & "/" & sqlExp.ErrorCode
                ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Get_RowID_By_SC_UserInfo_ID"

            Catch exp As System.Exception

                ERP_Common.PublicVariables.Err_.ErrDesc = Err.Description
                ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number
                ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Get_RowID_By_SC_UserInfo_ID"
            Finally
                cmd = Nothing
                If cn.State = ConnectionState.Open Then cn.Close()

            End Try
            Return value

        End Function

    End Class
#End Region

#Region "SC_Fix_AppObject"

    ''' <summary>
    ''' Read-only lookups on SC_Fix_AppObject. Each method opens and closes its own connection.
    ''' Errors are shown to the user through Msg instead of being recorded in Err_, and an empty
    ''' table is returned.
    ''' </summary>
    Public Class SC_Fix_AppObject

#Region "Constants"
        ' ------------
        ' Constants
        ' ------------
        ' =========================
        Private Const ClassFullName_ As String = _
          "SR_DatabaseLayer\Namespace Security\" & _
          "Public Class SC_Fix_AppObject\"
        ' =========================

        ' =========================
        Public Const TableName_ As String = "SC_Fix_AppObject"

        ''' <summary>
        ''' Column names of SC_Fix_AppObject; no method in this class uses them, but they name the
        ''' table's columns for callers.
        ''' </summary>
        Public Const RowID As String = "RowID"
        Public Const RowName As String = "RowName"
        Public Const SC_Fix_AppObjectType_ID As String = "SC_Fix_AppObjectType_ID"
        Public Const RowDesc As String = "RowDesc"

        Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"
        ' =========================

#End Region

        ' ------------
        ' Properties
        ' ------------
#Region "Properties"
        ' =========================

        ' ========================= Transaction
        Private Transaction_ As SqlClient.SqlTransaction
        Public Property Transaction() As SqlClient.SqlTransaction
            Get
                Return Transaction_
            End Get
            Set(ByVal Value As SqlClient.SqlTransaction)
                Transaction_ = Value
            End Set
        End Property
        ' ========================= Connection
        Private Connection_ As SqlClient.SqlConnection
        Public Property Connection() As SqlClient.SqlConnection
            Get
                Return Connection_
            End Get
            Set(ByVal Value As SqlClient.SqlConnection)
                Connection_ = Value
            End Set
        End Property
        ' =========================
#End Region

#Region "Constructors"
        ' ------------
        ' Constructors
        ' ------------
        ' =========================
        ' -------------------------
        Sub New(ByVal _Transaction As SqlTransaction, _
               ByVal _Connection As SqlConnection)
            ' Stored for callers; no method in this class reads Transaction or Connection.
            Me.Transaction = _Transaction
            Me.Connection = _Connection
        End Sub
        ' -------------------------
        Sub New()
        End Sub
        ' =========================
#End Region

#Region "Methods"
        ' ------------
        ' Methods
        ' ------------
#Region "MT : SELECT"
        ' =========================
        ' ----------------------------
        ' Select By RowID
        ' ----------------------------
        Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable

            ' dt starts as an empty table, so any failure before the assignment below returns that
            ' empty table rather than Nothing.
            Dim ds As New DataSet
            Dim dt As New DataTable
            Dim da As New SqlDataAdapter
            Dim cn As New SqlConnection(ERP_Common.PublicVariables.CnString)
            Dim cmd As New SqlClient.SqlCommand
            Try
                cn.Open()
                ' The builder returns a new command with the filter text; @RowID is bound right
                ' after.
                cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, _
                                                 "RowID = @RowID")
                With cmd
                    .CommandTimeout = 2000
                    .Connection = cn
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                da.SelectCommand = cmd
                da.Fill(ds)
                ' Fill creates at least one table when the query runs, so Tables(0) is the result
                ' set.
                dt = ds.Tables(0)
            Catch sqlExp As SqlException
                ' SQL errors are turned into a message by Msg.GetFarsiException and shown through
                ' Msg.ErrSql; the caller sees only the empty table.
                Dim sqlExpMsg As String = Msg.GetFarsiException(sqlExp)
                Msg.ErrSql(sqlExpMsg)
            Catch exp As Exception
                ' Other errors are shown with their own message and a fixed caption.
                Msg.Err(exp.Message, "خطا")
            Finally
                cmd.Dispose()
                ' The DataSet is disposed after dt has been taken from it, and dt is still
                ' returned to the caller.
                ds.Dispose()
                da.Dispose()
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try
            Return dt
        End Function
        ' -----------------------------
        ' ----------------------------
        ' Select ALL
        ' ----------------------------
        Public Function Select_All(ByVal SC_Fix_Systems_ID_ As Integer, _
                                   ByVal SC_Fix_AppObjectType_ID_ As Integer, _
                                   ByVal Where_ As String) As DataTable
            ' Lists the app objects of one system, optionally narrowed to one object type and by a
            ' caller-supplied condition. Each row also carries the type name as
            ' SC_Fix_AppObjectType_ID_N.
            Dim ds As New DataSet
            Dim dt As New DataTable
            Dim da As New SqlDataAdapter
            Dim cn As New SqlConnection(ERP_Common.PublicVariables.CnString)
            Dim cmd As New SqlClient.SqlCommand
            Try

                Dim sql As String = ""
                ' The inner query joins the type table both to expose the type name and because
                ' the system id lives only on the type.
                sql &= "SELECT A.*" & vbCrLf
                sql &= ",FAOT.RowName AS SC_Fix_AppObjectType_ID_N" & vbCrLf
                sql &= "FROM SC_Fix_AppObject A" & vbCrLf
                sql &= "INNER JOIN SC_Fix_AppObjectType FAOT ON A.SC_Fix_AppObjectType_ID = FAOT.RowID" & vbCrLf
                ' The system filter goes through the type, so objects whose type belongs to
                ' another system are excluded.
                sql &= "WHERE (FAOT.SC_Fix_Systems_ID = @SC_Fix_Systems_ID)" & vbCrLf
                ' 0 or a negative value means all types. For example, (3, 0, "") lists every
                ' object of system 3, while (3, 7, "") lists only objects of type 7.
                If SC_Fix_AppObjectType_ID_ > 0 Then
                    sql &= "AND (A.SC_Fix_AppObjectType_ID = @SC_Fix_AppObjectType_ID)" & vbCrLf
                End If
                sql &= "" & vbCrLf

                ' Wrapping the query as Q lets Where_ refer to the alias SC_Fix_AppObjectType_ID_N
                ' as well as the table columns.
                Dim Sel_Query_ As String = ""
                Sel_Query_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Sel_Query_ &= "SELECT * FROM " & vbCrLf
                Sel_Query_ &= "(" & sql & ")Q" & vbCrLf
                ' (1=1) lets Where_ be empty or start with AND. For example, " AND RowName LIKE
                ' N'%x%'" yields "WHERE (1=1) AND RowName LIKE ...".
                Sel_Query_ &= "WHERE (1=1) " & vbCrLf
                Sel_Query_ &= "" & Where_ & "" & vbCrLf
                Sel_Query_ &= "" & vbCrLf

                cn.Open()
                With cmd
                    .Connection = cn
                    .CommandType = CommandType.Text
                    .CommandTimeout = 2000
                    .CommandText = Sel_Query_
                    .Parameters.AddWithValue("@SC_Fix_Systems_ID", SC_Fix_Systems_ID_)
                    ' Always added, even when the type filter is left out; an unused parameter has
                    ' no effect on the query.
                    .Parameters.AddWithValue("@SC_Fix_AppObjectType_ID", SC_Fix_AppObjectType_ID_)
                End With
                da.SelectCommand = cmd
                da.Fill(ds)
                ' The batch starts with SET TRANSACTION; only the SELECT returns rows, so
                ' Tables(0) is its result.
                dt = ds.Tables(0)
            Catch sqlExp As SqlException
                Dim sqlExpMsg As String = Msg.GetFarsiException(sqlExp)
                Msg.ErrSql(sqlExpMsg)
            Catch exp As Exception
                ' Same reporting as Select_By_RowID: a message to the user, and an empty table to
                ' the caller.
                Msg.Err(exp.Message, "خطا")
            Finally
                cmd.Dispose()
                da.Dispose()
                ds.Dispose()
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try
            Return dt
        End Function
        ' -----------------------------
        ' =========================
#End Region


#End Region

    End Class
#End Region

#Region "SC_Fix_AppObjectType"

    ''' <summary>
    ''' Read-only lookups on SC_Fix_AppObjectType, the object types that tie SC_Fix_AppObject rows
    ''' to a system. It has the same connection and error handling as SC_Fix_AppObject.
    ''' </summary>
    Public Class SC_Fix_AppObjectType

#Region "Constants"
        ' ------------
        ' Constants
        ' ------------
        ' =========================
        Private Const ClassFullName_ As String = _
          "SR_DatabaseLayer\Namespace Security\" & _
          "Public Class SC_Fix_AppObjectType\"
        ' =========================

        ' =========================
        Public Const TableName_ As String = "SC_Fix_AppObjectType"

        Public Const RowID As String = "RowID"
        ''' <summary>
        ''' The column that SC_Fix_AppObject.Select_All filters on through its join.
        ''' </summary>
        Public Const SC_Fix_Systems_ID As String = "SC_Fix_Systems_ID"
        Public Const RowName As String = "RowName"
        Public Const RowDesc As String = "RowDesc"

        Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"
        ' =========================

#End Region

        ' ------------
        ' Properties
        ' ------------
#Region "Properties"
        ' =========================

        ' ========================= Transaction
        Private Transaction_ As SqlClient.SqlTransaction
        Public Property Transaction() As SqlClient.SqlTransaction
            Get
                Return Transaction_
            End Get
            Set(ByVal Value As SqlClient.SqlTransaction)
                Transaction_ = Value
            End Set
        End Property
        ' ========================= Connection
        Private Connection_ As SqlClient.SqlConnection
        Public Property Connection() As SqlClient.SqlConnection
            Get
                Return Connection_
            End Get
            Set(ByVal Value As SqlClient.SqlConnection)
                Connection_ = Value
            End Set
        End Property
        ' =========================
#End Region

#Region "Constructors"
        ' ------------
        ' Constructors
        ' ------------
        ' =========================
        ' -------------------------
        Sub New(ByVal _Transaction As SqlTransaction, _
               ByVal _Connection As SqlConnection)
            ' Stored for callers; no method in this class reads these properties.
            Me.Transaction = _Transaction
            Me.Connection = _Connection
        End Sub
        ' -------------------------
        Sub New()
        End Sub
        ' =========================
#End Region

#Region "Methods"
        ' ------------
        ' Methods
        ' ------------
#Region "MT : SELECT"
        ' =========================
        ' ----------------------------
        ' Select By RowID
        ' ----------------------------
        Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable

            ' Returns all columns of one type row. On any failure it shows a message and returns
            ' an empty table.
            Dim ds As New DataSet
            Dim dt As New DataTable
            Dim da As New SqlDataAdapter
            Dim cn As New SqlConnection(ERP_Common.PublicVariables.CnString)
            Dim cmd As New SqlClient.SqlCommand
            Try
                cn.Open()
                cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, _
                                                 "RowID = @RowID")
                With cmd
                    .CommandTimeout = 2000
                    .Connection = cn
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                da.SelectCommand = cmd
                da.Fill(ds)
                ' Tables(0) exists whenever Fill ran, because the command yields one result set.
                dt = ds.Tables(0)
            Catch sqlExp As SqlException
                Dim sqlExpMsg As String = Msg.GetFarsiException(sqlExp)
                ' The SQL error text comes from Msg.GetFarsiException and is shown; nothing is
                ' rethrown.
                Msg.ErrSql(sqlExpMsg)
            Catch exp As Exception
                Msg.Err(exp.Message, "خطا")
            Finally
                cmd.Dispose()
                ds.Dispose()
                da.Dispose()
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try
            Return dt
        End Function
        ' -----------------------------
        ' ----------------------------
        ' Select ALL
        ' ----------------------------
        Public Function Select_All(ByVal SC_Fix_Systems_ID_ As Integer, _
                                   ByVal Where_ As String) As DataTable
            ' Lists the object types of one system, further filtered by Where_, which is appended
            ' after WHERE (1=1) and so must be empty or begin with AND.
            Dim ds As New DataSet
            Dim dt As New DataTable
            Dim da As New SqlDataAdapter
            Dim cn As New SqlConnection(ERP_Common.PublicVariables.CnString)
            Dim cmd As New SqlClient.SqlCommand
            Try

                Dim sql As String = ""
                sql &= "SELECT A.*" & vbCrLf
                sql &= "FROM SC_Fix_AppObjectType A" & vbCrLf
                ' Only types of the given system pass; a system id with no types gives an empty
                ' table, not an error.
                sql &= "WHERE (A.SC_Fix_Systems_ID = @SC_Fix_Systems_ID)" & vbCrLf
                sql &= "" & vbCrLf

                Dim Sel_Query_ As String = ""
                Sel_Query_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Sel_Query_ &= "SELECT * FROM " & vbCrLf
                ' Wrapping in Q keeps Where_ outside the inner WHERE, so it applies to the result
                ' columns.
                Sel_Query_ &= "(" & sql & ")Q" & vbCrLf
                Sel_Query_ &= "WHERE (1=1) " & vbCrLf
                ' Where_ is inserted as SQL text; any values in it are not bound as parameters.
                Sel_Query_ &= "" & Where_ & "" & vbCrLf
                Sel_Query_ &= "" & vbCrLf

                cn.Open()
                With cmd
                    .Connection = cn
                    .CommandType = CommandType.Text
                    .CommandTimeout = 2000
                    .CommandText = Sel_Query_
                    ' The only parameter; Where_ cannot use @ names, since none are added for it.
                    .Parameters.AddWithValue("@SC_Fix_Systems_ID", SC_Fix_Systems_ID_)
                End With
                da.SelectCommand = cmd
                da.Fill(ds)
                ' The SET statement returns no rows, so the SELECT result is Tables(0).
                dt = ds.Tables(0)
            Catch sqlExp As SqlException
                Dim sqlExpMsg As String = Msg.GetFarsiException(sqlExp)
                Msg.ErrSql(sqlExpMsg)
            Catch exp As Exception
                Msg.Err(exp.Message, "خطا")
            Finally
                cmd.Dispose()
                da.Dispose()
                ds.Dispose()
                ' The private connection is closed here whether the fill worked or not.
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try
            Return dt
        End Function
        ' -----------------------------
        ' =========================
#End Region


#End Region

    End Class
#End Region

End Namespace
