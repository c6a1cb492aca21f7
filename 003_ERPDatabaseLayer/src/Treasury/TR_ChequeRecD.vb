' Stores and reads TR_ChequeRecD rows, each tying an action code (TR_Fix_ChequeRecAction_ID) to a
' header row (TR_ChequeRecH_ID) and, through automatic accounting lines, to the accounting
' document that action produced. Insert_, Update_ and Delete_ run on the caller's Connection and
' Transaction, so a sequence of writes shares one unit of work. Every read opens and closes its
' own connection from PublicVariables.CnString, and all but Select_By_RowID read under READ
' UNCOMMITTED. Insert_ links each new row to the header's latest stored row through Get_Max_RowID,
' and CanEdit combines Select_By_RowID with the accounting layer to decide whether a row may still
' change. Failures surface either as a message through Msg.ErrSql or as text in
' PublicVariables.Err_, which callers must read after the call returns.
Imports ERP_Common

Namespace Treasury
Public Class TR_ChequeRecD
    ''' <summary>
    ''' Prefix for Err_.ErrRutine, so each recorded error names the routine it came from, e.g.
    ''' ClassFullName_ &amp; "Get_Max_RowID".
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Treasury.TR_ChequeRecD."

    ''' <summary>
    ''' Table name handed to the SQL builder calls; the hand-written queries below spell
    ''' TR_ChequeRecD literally, so a rename must change both.
    ''' </summary>
    Public Const TableName_ As String = "TR_ChequeRecD"

    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const TR_ChequeRecH_ID As String = "TR_ChequeRecH_ID"
    ''' <summary>
    ''' Column holding the largest RowID stored for the same header at the moment Insert_ ran, i.e.
    ''' the previous row of that header, or NULL for the header's first row.
    ''' </summary>
    Public Const TR_ChequeRecD_ID As String = "TR_ChequeRecD_ID"
    Public Const TR_Fix_ChequeRecAction_ID As String = "TR_Fix_ChequeRecAction_ID"
    Public Const TR_Fix_ChequeType_ID As String = "TR_Fix_ChequeType_ID"
    Public Const TR_GuarantyType_ID As String = "TR_GuarantyType_ID"
    Public Const TR_GuarantyTypeObverse_ID As String = "TR_GuarantyTypeObverse_ID"
    Public Const TR_RecPayH_ID As String = "TR_RecPayH_ID"
    Public Const FDate As String = "FDate"
    Public Const TR_Coffer_ID As String = "TR_Coffer_ID"
    Public Const TR_BankAccount_ID As String = "TR_BankAccount_ID"
    Public Const GN_Person_ID As String = "GN_Person_ID"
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
    ''' Leaves Connection and Transaction unset, which suits the read methods since they open their
    ''' own connections; Insert_, Update_ and Delete_ then have no connection to run on until both
    ''' properties are set.
    ''' </summary>
    Public Sub New()

    End Sub


#Region "Transaction Settings"
    ''' <summary>
    ''' Used by every write method; when the connection has an open local transaction, SqlCommand
    ''' requires its Transaction to be that same transaction, so both values must come from the same
    ''' caller.
    ''' </summary>
    Private Transaction_ As SqlClient.SqlTransaction
    Property Transaction() As SqlClient.SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal value As SqlClient.SqlTransaction)
            Transaction_ = value
        End Set
    End Property
    Private Connection_ As SqlClient.SqlConnection
    Property Connection() As SqlClient.SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal value As SqlClient.SqlConnection)
            Connection_ = value
        End Set
    End Property

    ''' <summary>
    ''' Binds this instance to the caller's unit of work, so several inserts, updates and deletes
    ''' commit or roll back together.
    ''' </summary>
    Public Sub New(ByVal _Transaction As SqlClient.SqlTransaction, ByVal _Connection As SqlClient.SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub

#End Region

#Region "Insert "
    ''' <summary>
    ''' Adds one row under a header and returns True when the server wrote it. Optional foreign keys
    ''' arrive as Object with -1 meaning none; company, inserting user and insert date and time are
    ''' filled from the session rather than from parameters.
    ''' </summary>
    Public Function Insert_(ByVal TR_ChequeRecH_ID_ As Long, _
                            ByVal TR_Fix_ChequeType_ID_ As Integer, _
                            ByVal TR_GuarantyType_ID_ As Object, _
                            ByVal TR_GuarantyTypeObverse_ID_ As Object, _
                            ByVal TR_Fix_ChequeRecAction_ID_ As ERP_Common.Enums.TR_Fix_ChequeRecAction, _
                            ByVal FDate_ As String, _
                            ByVal TR_Coffer_ID_ As Object, _
                            ByVal TR_BankAccount_ID_ As Object, _
                            ByVal GN_Person_ID_ As Object, _
                            ByVal RowDesc_ As String, _
                            ByVal TR_RecPayH_ID_ As Object, _
                            ByVal UniqueIdentifierValue_ As String) As Boolean

        Dim ReturnValue As Boolean = False
        Dim aCmd As New SqlClient.SqlCommand
        Try
            ' Cleared first because the ErrDesc test below treats any text as a failure of
            ' Get_Max_RowID; a message left by an earlier call would otherwise abort this insert.
            PublicVariables.Err_.ClearErr()
            ' The largest RowID already stored for this header becomes the new row's
            ' TR_ChequeRecD_ID: with rows 101 and 107 under header 50, the new row gets 107.
            Dim MyNumericRowID As Object = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Get_Max_RowID(TR_ChequeRecH_ID_), -1)
            ' Get_Max_RowID returns -1 both when the header has no rows and when its query fails;
            ' only Err_.ErrDesc tells the two apart, and a failure returns False without
            ' inserting.
            If PublicVariables.Err_.ErrDesc <> "" Then
                Return ReturnValue
            End If
            ' No earlier row exists for this header, so the link column is written as NULL.
            If MyNumericRowID = -1 Then
                MyNumericRowID = DBNull.Value
            End If
            ' Each optional reference uses -1 for none; these checks turn it into DBNull so the
            ' column is stored as NULL rather than as a reference to row -1.
            If TR_Coffer_ID_ = -1 Then
                TR_Coffer_ID_ = DBNull.Value
            End If
            If TR_BankAccount_ID_ = -1 Then
                TR_BankAccount_ID_ = DBNull.Value
            End If
            If GN_Person_ID_ = -1 Then
                GN_Person_ID_ = DBNull.Value
            End If
            If TR_GuarantyType_ID_ = -1 Then
                TR_GuarantyType_ID_ = DBNull.Value
            End If
            If TR_GuarantyTypeObverse_ID_ = -1 Then
                TR_GuarantyTypeObverse_ID_ = DBNull.Value
            End If
            If TR_RecPayH_ID_ = -1 Then
                TR_RecPayH_ID_ = DBNull.Value
            End If
            ' Company and inserting user come from the session state in PublicVariables, so the
            ' same call writes different values for different logged-in users.
            Dim MyNumericGN_Company_ID As Integer = PublicVariables.CurrentCompanyInfo_.RowID
            Dim MyNumericInsertedBy As Integer = PublicVariables.CurrentUserInfo_.RowID

            ' Insert date and time are computed in this process, not on the database server; no
            ' server timestamp column is written here.
            Dim FDateInsert_ As String = WelmeviaLibrary.FarsiDate.strFarsiDate
            Dim FTimeInsert_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()

            ' Columns and values are matched by position with ValuesArr below; a new column needs
            ' its value at the same index in both arrays.
            Dim ColumnsArr As Object() = {GN_Company_ID, _
                                          TR_ChequeRecH_ID, _
                                          TR_ChequeRecD_ID, _
                                          FDate, _
                                          TR_Fix_ChequeRecAction_ID, _
                                          TR_Fix_ChequeType_ID, _
                                          TR_GuarantyType_ID, _
                                          TR_GuarantyTypeObverse_ID, _
                                          TR_Coffer_ID, _
                                          TR_BankAccount_ID, _
                                          GN_Person_ID, _
                                          TR_RecPayH_ID, _
                                          RowDesc, _
                                          UniqueIdentifierValue, _
                                          InsertedBy, _
                                          FDateInsert, _
                                          FTimeInsert}

            Dim ValuesArr As Object() = {MyNumericGN_Company_ID, _
                                         TR_ChequeRecH_ID_, _
                                         MyNumericRowID, _
                                         FDate_, _
                                         TR_Fix_ChequeRecAction_ID_, _
                                         TR_Fix_ChequeType_ID_, _
                                         TR_GuarantyType_ID_, _
                                         TR_GuarantyTypeObverse_ID_, _
                                         TR_Coffer_ID_, _
                                         TR_BankAccount_ID_, _
                                         GN_Person_ID_, _
                                         TR_RecPayH_ID_, _
                                         RowDesc_, _
                                         UniqueIdentifierValue_, _
                                         MyNumericInsertedBy, _
                                         FDateInsert_, _
                                         FTimeInsert_}

            ' The builder's command replaces the placeholder created at the top; that placeholder
            ' only ensures the Finally block always has an object to dispose.
            aCmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, ColumnsArr, ValuesArr)
            With aCmd
                .Connection = Connection_
                .Transaction = Transaction_
                ' Success means at least one row was written; the command runs inside
                ' Transaction_, so the row stays uncommitted until the caller commits.
                Dim RowsAffected As Integer = aCmd.ExecuteNonQuery()
                If RowsAffected > 0 Then
                    ReturnValue = True
                End If
            End With
        Catch exp As SqlClient.SqlException
            ' SQL errors are shown through Msg.ErrSql rather than stored in Err_, so a caller only
            ' sees False.
            WelmeviaLibrary.Msg.ErrSql(WelmeviaLibrary.Msg.GetFarsiException(exp))
        Finally
            aCmd.Dispose()
        End Try
        Return ReturnValue
    End Function
#End Region

#Region "Update "
    ''' <summary>
    ''' Changes a row's FDate and stamps who changed it and when; returns True only when a row with
    ''' RowID_ exists and was updated.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Long, _
                            ByVal FDate_ As String) As Boolean

        Dim ReturnValue As Boolean = False
        Dim aCmd As New SqlClient.SqlCommand
        Try
            Dim MyNumericUpdatedBy As Integer = PublicVariables.CurrentUserInfo_.RowID
            Dim FDateUpdate_ As String = WelmeviaLibrary.FarsiDate.strFarsiDate
            Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()
            ' These two values are SQL expressions rather than data, tagged by the prefix for
            ' Build_Update_Command: the server's current time, and the old version plus one, e.g.
            ' version 3 becomes 4.
            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "
            Dim UpdateColumnsArr As Object() = {FDate, _
                                                UpdatedBy, _
                                                FDateUpdate, _
                                                FTimeUpdate, _
                                                UpdateServerDateTime, _
                                                RowUpdateVersion}

            Dim UpdateValuesArr As Object() = {FDate_, _
                                               MyNumericUpdatedBy, _
                                               FDateUpdate_, _
                                               FTimeUpdate_, _
                                               UpdateServerDateTime_, _
                                               RowUpdateVersion_}

            ' The builder receives only the clause text; the @RowID value is bound afterwards on
            ' the returned command.
            Const Where_Str_ As String = "(RowID = @RowID)"
            aCmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, UpdateColumnsArr, UpdateValuesArr, Where_Str_)
            With aCmd
                .Connection = Connection_
                .Transaction = Transaction_
                ' The parameter name must match the @RowID inside Where_Str_, or the server
                ' rejects the statement.
                .Parameters.AddWithValue("@RowID", RowID_)
                Dim RowsAffected As Integer = aCmd.ExecuteNonQuery()
                If RowsAffected > 0 Then
                    ReturnValue = True
                End If
            End With
        Catch exp As SqlClient.SqlException
            WelmeviaLibrary.Msg.ErrSql(WelmeviaLibrary.Msg.GetFarsiException(exp))
        Finally
            aCmd.Dispose()
        End Try
        Return ReturnValue
    End Function
    ''' <summary>
    ''' Same as the overload above but also overwrites RowDesc; both keep UpdatedBy, the update date
    ''' and time and RowUpdateVersion in step.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Long, _
                            ByVal RowDesc_ As String, _
                            ByVal FDate_ As String) As Boolean

        Dim ReturnValue As Boolean = False
        Dim aCmd As New SqlClient.SqlCommand
        Try
            Dim MyNumericUpdatedBy As Integer = PublicVariables.CurrentUserInfo_.RowID
            Dim FDateUpdate_ As String = WelmeviaLibrary.FarsiDate.strFarsiDate
            Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()
            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "
            Dim UpdateColumnsArr As Object() = {FDate, _
                                                RowDesc, _
                                                UpdatedBy, _
                                                FDateUpdate, _
                                                FTimeUpdate, _
                                                UpdateServerDateTime, _
                                                RowUpdateVersion}

            Dim UpdateValuesArr As Object() = {FDate_, _
                                               RowDesc_, _
                                               MyNumericUpdatedBy, _
                                               FDateUpdate_, _
                                               FTimeUpdate_, _
                                               UpdateServerDateTime_, _
                                               RowUpdateVersion_}

            Const Where_Str_ As String = "(RowID = @RowID)"
            aCmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, UpdateColumnsArr, UpdateValuesArr, Where_Str_)
            With aCmd
                .Connection = Connection_
                .Transaction = Transaction_
                .Parameters.AddWithValue("@RowID", RowID_)
                Dim RowsAffected As Integer = aCmd.ExecuteNonQuery()
                If RowsAffected > 0 Then
                    ReturnValue = True
                End If
            End With
        Catch exp As SqlClient.SqlException
            WelmeviaLibrary.Msg.ErrSql(WelmeviaLibrary.Msg.GetFarsiException(exp))
        Finally
            aCmd.Dispose()
        End Try
        Return ReturnValue
    End Function
#End Region

#Region "Delete "
    ''' <summary>
    ''' Removes one row by RowID inside the caller's transaction; False when no row matched or the
    ''' server raised an SQL error, which is shown to the user.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Long) As Boolean
        Dim ReturnValue As Boolean = False
        Dim aCmd As New SqlClient.SqlCommand

        Try
            Dim WhereColumnsArr As Object() = {RowID}
            Dim WhereValuesArr As Object() = {RowID_}
            ' Where columns and values are matched by position, here the single pair RowID =
            ' RowID_.
            aCmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, WhereColumnsArr, WhereValuesArr)
            With aCmd
                .Connection = Connection_
                .Transaction = Transaction_
                Dim RowsAffected As Integer = aCmd.ExecuteNonQuery()
                If RowsAffected > 0 Then
                    ReturnValue = True
                End If
            End With
        Catch exp As SqlClient.SqlException
            WelmeviaLibrary.Msg.ErrSql(WelmeviaLibrary.Msg.GetFarsiException(exp))
        Finally
            aCmd.Dispose()
        End Try
        Return ReturnValue
    End Function
#End Region

#Region "Select"
    ''' <summary>
    ''' Reads every column of one row on a separate connection outside the caller's Transaction, at
    ''' the connection's default isolation, unlike the READ UNCOMMITTED queries below.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
        Dim QueryDataSet As New DataSet
        Dim QueryDataAdapter As New SqlClient.SqlDataAdapter
        Dim cn1 As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim aCmd As New SqlClient.SqlCommand
        Try
            cn1.Open()
            aCmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
            With aCmd
                .Connection = cn1
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            QueryDataAdapter.SelectCommand = aCmd
            QueryDataAdapter.Fill(QueryDataSet)
        Catch Exp As SqlClient.SqlException
            WelmeviaLibrary.Msg.ErrSql(WelmeviaLibrary.Msg.GetFarsiException(Exp))
        Finally
            aCmd.Dispose()
            QueryDataAdapter.Dispose()
            If cn1.State = ConnectionState.Open Then
                cn1.Close()
            End If
        End Try
        ' Fill never runs when the query fails, so an empty table is returned instead; callers
        ' test Rows.Count rather than Nothing.
        If QueryDataSet.Tables.Count = 0 Then
            Return New DataTable
        End If
        Return QueryDataSet.Tables(0)
    End Function

    ''' <summary>
    ''' Lists every row of one header with display names for its references and the accounting
    ''' document its action produced. Where_ is appended after WHERE (1=1), so it must be empty or
    ''' begin with AND; because the main query is wrapped as derived table Q, it can filter on any
    ''' output column, including the computed aliases.
    ''' </summary>
    Public Function Select_All(ByVal TR_ChequeRecH_ID_ As Long, _
                               ByVal Where_ As String) As DataTable
        Dim QueryDataSet As New DataSet
        Dim QueryDataAdapter As New SqlClient.SqlDataAdapter
        Dim cn1 As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim aCmd As New SqlClient.SqlCommand
        Try
            Dim Select_Str As String = ""

            ' A.* keeps every stored column, so callers get the raw ids alongside the _N and _C
            ' display columns.
            Select_Str += "SELECT A.*" & vbCrLf
            Select_Str += ",C.RowName AS TR_Coffer_ID_N" & vbCrLf
            Select_Str += ",FCRA.RowName AS TR_Fix_ChequeRecAction_ID_N " & vbCrLf
            Select_Str += ",FCRA.StatusName " & vbCrLf
            Select_Str += ",BA.RowCode AS TR_BankAccount_ID_C" & vbCrLf
            Select_Str += ",BA.RowName AS TR_BankAccount_ID_N" & vbCrLf
            Select_Str += ",P.RowCode AS GN_Person_ID_C" & vbCrLf
            Select_Str += ",P.RowName AS GN_Person_ID_N" & vbCrLf
            Select_Str += ",FCT.RowName AS TR_Fix_ChequeType_ID_N " & vbCrLf
            Select_Str += ",FGT.RowName AS TR_GuarantyType_ID_N " & vbCrLf
            Select_Str += ",FGTO.RowName AS TR_GuarantyTypeObverse_ID_N " & vbCrLf
            ' Document label built from the type name and the document number; NULL when the row
            ' has no TR_RecPayH_ID, since concatenating NULL yields NULL.
            Select_Str += ",FRPT.RowName + N' ' + CAST(RPH.DocNo AS NVARCHAR(100)) AS TR_RecPayH_DocNo " & vbCrLf
            Select_Str += vbCrLf
            ' The three CASE expressions pick one of the ten document join chains below by action
            ' code. Chain numbers stop matching action codes after 4: action 6 uses DD5, DH5 and
            ' FY5, 7 uses chain 6, 8 uses chain 7, 5 uses chain 8, while 9 and 10 keep their own
            ' numbers. Actions outside 1 to 10 leave all three columns NULL.
            Select_Str += ",CASE " & vbCrLf
            Select_Str += "	WHEN A.TR_Fix_ChequeRecAction_ID = 1 THEN DD1.AC_DocH_ID" & vbCrLf
            Select_Str += "	WHEN A.TR_Fix_ChequeRecAction_ID = 2 THEN DD2.AC_DocH_ID" & vbCrLf
            Select_Str += "	WHEN A.TR_Fix_ChequeRecAction_ID = 3 THEN DD3.AC_DocH_ID" & vbCrLf
            Select_Str += "	WHEN A.TR_Fix_ChequeRecAction_ID = 4 THEN DD4.AC_DocH_ID" & vbCrLf
            Select_Str += "	WHEN A.TR_Fix_ChequeRecAction_ID = 6 THEN DD5.AC_DocH_ID" & vbCrLf
            Select_Str += "	WHEN A.TR_Fix_ChequeRecAction_ID = 7 THEN DD6.AC_DocH_ID" & vbCrLf
            Select_Str += "	WHEN A.TR_Fix_ChequeRecAction_ID = 8 THEN DD7.AC_DocH_ID" & vbCrLf
            Select_Str += "	WHEN A.TR_Fix_ChequeRecAction_ID = 5 THEN DD8.AC_DocH_ID" & vbCrLf
            Select_Str += "	WHEN A.TR_Fix_ChequeRecAction_ID = 9 THEN DD9.AC_DocH_ID" & vbCrLf
            Select_Str += "	WHEN A.TR_Fix_ChequeRecAction_ID = 10 THEN DD10.AC_DocH_ID" & vbCrLf
            Select_Str += "END AS AC_DocH_ID" & vbCrLf
            Select_Str += ",CASE " & vbCrLf
            Select_Str += "	WHEN A.TR_Fix_ChequeRecAction_ID = 1 THEN DH1.DocNo" & vbCrLf
            Select_Str += "	WHEN A.TR_Fix_ChequeRecAction_ID = 2 THEN DH2.DocNo" & vbCrLf
            Select_Str += "	WHEN A.TR_Fix_ChequeRecAction_ID = 3 THEN DH3.DocNo" & vbCrLf
            Select_Str += "	WHEN A.TR_Fix_ChequeRecAction_ID = 4 THEN DH4.DocNo" & vbCrLf
            Select_Str += "	WHEN A.TR_Fix_ChequeRecAction_ID = 6 THEN DH5.DocNo" & vbCrLf
            Select_Str += "	WHEN A.TR_Fix_ChequeRecAction_ID = 7 THEN DH6.DocNo" & vbCrLf
            Select_Str += "	WHEN A.TR_Fix_ChequeRecAction_ID = 8 THEN DH7.DocNo" & vbCrLf
            Select_Str += "	WHEN A.TR_Fix_ChequeRecAction_ID = 5 THEN DH8.DocNo" & vbCrLf
            Select_Str += "	WHEN A.TR_Fix_ChequeRecAction_ID = 9 THEN DH9.DocNo" & vbCrLf
            Select_Str += "	WHEN A.TR_Fix_ChequeRecAction_ID = 10 THEN DH10.DocNo" & vbCrLf
            Select_Str += "END AS DocNo" & vbCrLf
            ' Must list the same action-to-chain pairs as the two CASE expressions above, or the
            ' year name would describe a different document than DocNo.
            Select_Str += ",CASE " & vbCrLf
            Select_Str += "	WHEN A.TR_Fix_ChequeRecAction_ID = 1 THEN FY1.RowName" & vbCrLf
            Select_Str += "	WHEN A.TR_Fix_ChequeRecAction_ID = 2 THEN FY2.RowName" & vbCrLf
            Select_Str += "	WHEN A.TR_Fix_ChequeRecAction_ID = 3 THEN FY3.RowName" & vbCrLf
            Select_Str += "	WHEN A.TR_Fix_ChequeRecAction_ID = 4 THEN FY4.RowName" & vbCrLf
            Select_Str += "	WHEN A.TR_Fix_ChequeRecAction_ID = 6 THEN FY5.RowName" & vbCrLf
            Select_Str += "	WHEN A.TR_Fix_ChequeRecAction_ID = 7 THEN FY6.RowName" & vbCrLf
            Select_Str += "	WHEN A.TR_Fix_ChequeRecAction_ID = 8 THEN FY7.RowName" & vbCrLf
            Select_Str += "	WHEN A.TR_Fix_ChequeRecAction_ID = 5 THEN FY8.RowName" & vbCrLf
            Select_Str += "	WHEN A.TR_Fix_ChequeRecAction_ID = 9 THEN FY9.RowName" & vbCrLf
            Select_Str += "	WHEN A.TR_Fix_ChequeRecAction_ID = 10 THEN FY10.RowName" & vbCrLf
            Select_Str += "END AS AC_FinancialYear_ID_N" & vbCrLf
            Select_Str += ",U1.RowName AS InsertedBy_N" & vbCrLf
            Select_Str += ",U2.RowName AS UpdatedBy_N" & vbCrLf
            ' LEFT JOINs keep rows whose optional references are NULL; such rows just get NULL
            ' names and codes.
            Select_Str += "FROM TR_ChequeRecD A " & vbCrLf
            Select_Str += "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            Select_Str += "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
            Select_Str += "LEFT JOIN TR_Coffer C ON A.TR_Coffer_ID = C.RowID" & vbCrLf
            Select_Str += "LEFT JOIN TR_Fix_ChequeRecAction FCRA ON A.TR_Fix_ChequeRecAction_ID = FCRA.RowID" & vbCrLf
            Select_Str += "LEFT JOIN TR_Fix_ChequeType FCT ON A.TR_Fix_ChequeType_ID = FCT.RowID" & vbCrLf
            Select_Str += "LEFT JOIN TR_GuarantyType FGT ON A.TR_GuarantyType_ID = FGT.RowID" & vbCrLf
            Select_Str += "LEFT JOIN TR_GuarantyTypeObverse FGTO ON A.TR_GuarantyTypeObverse_ID = FGTO.RowID" & vbCrLf
            Select_Str += "LEFT JOIN TR_BankAccount BA ON A.TR_BankAccount_ID = BA.RowID" & vbCrLf
            Select_Str += "LEFT JOIN GN_Person P ON A.GN_Person_ID = P.RowID" & vbCrLf
            Select_Str += "LEFT JOIN TR_RecPayH RPH ON A.TR_RecPayH_ID = RPH.RowID" & vbCrLf
            Select_Str += "LEFT JOIN TR_Fix_RecPayType FRPT ON RPH.TR_Fix_RecPayType_ID = FRPT.RowID" & vbCrLf

            Select_Str += "" & vbCrLf
            ' Action 1 is the only chain keyed on the header (A.TR_ChequeRecH_ID) rather than the
            ' detail RowID, with automatic-document type 3. The other chains use types 4 to 9 for
            ' actions 2, 3, 4, 6, 7 and 8, and types 12, 13 and 14 for actions 5, 9 and 10. The
            ' action test inside each ON clause lets at most one chain match a given row.
            Select_Str += "LEFT JOIN AC_DocD DD1 ON A.TR_ChequeRecH_ID = DD1.AutoDocID AND DD1.AC_Fix_AutoDoc_ID = 3 AND DD1.AutoDoc_Recognition = 1 AND A.TR_Fix_ChequeRecAction_ID = 1 " & vbCrLf
            Select_Str += "LEFT JOIN AC_DocH DH1 ON DD1.AC_DocH_ID = DH1.RowID" & vbCrLf
            Select_Str += "LEFT JOIN AC_FinancialYear FY1 ON DH1.AC_FinancialYear_ID = FY1.RowID" & vbCrLf
            Select_Str += "" & vbCrLf
            Select_Str += "LEFT JOIN AC_DocD DD2 ON A.RowID = DD2.AutoDocID AND DD2.AC_Fix_AutoDoc_ID = 4 AND DD2.AutoDoc_Recognition = 1 AND A.TR_Fix_ChequeRecAction_ID = 2 " & vbCrLf
            Select_Str += "LEFT JOIN AC_DocH DH2 ON DD2.AC_DocH_ID = DH2.RowID" & vbCrLf
            Select_Str += "LEFT JOIN AC_FinancialYear FY2 ON DH2.AC_FinancialYear_ID = FY2.RowID" & vbCrLf
            Select_Str += "" & vbCrLf
            Select_Str += "LEFT JOIN AC_DocD DD3 ON A.RowID = DD3.AutoDocID AND DD3.AC_Fix_AutoDoc_ID = 5 AND DD3.AutoDoc_Recognition = 1 AND A.TR_Fix_ChequeRecAction_ID = 3 " & vbCrLf
            Select_Str += "LEFT JOIN AC_DocH DH3 ON DD3.AC_DocH_ID = DH3.RowID" & vbCrLf
            Select_Str += "LEFT JOIN AC_FinancialYear FY3 ON DH3.AC_FinancialYear_ID = FY3.RowID" & vbCrLf
            Select_Str += "" & vbCrLf
            Select_Str += "LEFT JOIN AC_DocD DD4 ON A.RowID = DD4.AutoDocID AND DD4.AC_Fix_AutoDoc_ID = 6 AND DD4.AutoDoc_Recognition = 1 AND A.TR_Fix_ChequeRecAction_ID = 4 " & vbCrLf
            Select_Str += "LEFT JOIN AC_DocH DH4 ON DD4.AC_DocH_ID = DH4.RowID" & vbCrLf
            Select_Str += "LEFT JOIN AC_FinancialYear FY4 ON DH4.AC_FinancialYear_ID = FY4.RowID" & vbCrLf
            Select_Str += "" & vbCrLf
            Select_Str += "LEFT JOIN AC_DocD DD5 ON A.RowID = DD5.AutoDocID AND DD5.AC_Fix_AutoDoc_ID = 7 AND DD5.AutoDoc_Recognition = 1 AND A.TR_Fix_ChequeRecAction_ID = 6 " & vbCrLf
            Select_Str += "LEFT JOIN AC_DocH DH5 ON DD5.AC_DocH_ID = DH5.RowID" & vbCrLf
            Select_Str += "LEFT JOIN AC_FinancialYear FY5 ON DH5.AC_FinancialYear_ID = FY5.RowID" & vbCrLf
            Select_Str += "" & vbCrLf
            Select_Str += "LEFT JOIN AC_DocD DD6 ON A.RowID = DD6.AutoDocID AND DD6.AC_Fix_AutoDoc_ID = 8 AND DD6.AutoDoc_Recognition = 1 AND A.TR_Fix_ChequeRecAction_ID = 7 " & vbCrLf
            Select_Str += "LEFT JOIN AC_DocH DH6 ON DD6.AC_DocH_ID = DH6.RowID" & vbCrLf
            Select_Str += "LEFT JOIN AC_FinancialYear FY6 ON DH6.AC_FinancialYear_ID = FY6.RowID" & vbCrLf
            Select_Str += "" & vbCrLf
            Select_Str += "LEFT JOIN AC_DocD DD7 ON A.RowID = DD7.AutoDocID AND DD7.AC_Fix_AutoDoc_ID = 9 AND DD7.AutoDoc_Recognition = 1 AND A.TR_Fix_ChequeRecAction_ID = 8 " & vbCrLf
            Select_Str += "LEFT JOIN AC_DocH DH7 ON DD7.AC_DocH_ID = DH7.RowID" & vbCrLf
            Select_Str += "LEFT JOIN AC_FinancialYear FY7 ON DH7.AC_FinancialYear_ID = FY7.RowID" & vbCrLf
            Select_Str += "" & vbCrLf
            ' Action 5 pairs with type 12 through chain 8; Select_For_AutoDoc also joins type 12
            ' for its Return case.
            Select_Str += "LEFT JOIN AC_DocD DD8 ON A.RowID = DD8.AutoDocID AND DD8.AC_Fix_AutoDoc_ID = 12 AND DD8.AutoDoc_Recognition = 1 AND A.TR_Fix_ChequeRecAction_ID = 5 " & vbCrLf
            Select_Str += "LEFT JOIN AC_DocH DH8 ON DD8.AC_DocH_ID = DH8.RowID" & vbCrLf
            Select_Str += "LEFT JOIN AC_FinancialYear FY8 ON DH8.AC_FinancialYear_ID = FY8.RowID" & vbCrLf
            Select_Str += "" & vbCrLf
            Select_Str += "LEFT JOIN AC_DocD DD9 ON A.RowID = DD9.AutoDocID AND DD9.AC_Fix_AutoDoc_ID = 13 AND DD9.AutoDoc_Recognition = 1 AND A.TR_Fix_ChequeRecAction_ID = 9 " & vbCrLf
            Select_Str += "LEFT JOIN AC_DocH DH9 ON DD9.AC_DocH_ID = DH9.RowID" & vbCrLf
            Select_Str += "LEFT JOIN AC_FinancialYear FY9 ON DH9.AC_FinancialYear_ID = FY9.RowID" & vbCrLf
            Select_Str += "" & vbCrLf
            Select_Str += "LEFT JOIN AC_DocD DD10 ON A.RowID = DD10.AutoDocID AND DD10.AC_Fix_AutoDoc_ID = 14 AND DD10.AutoDoc_Recognition = 1 AND A.TR_Fix_ChequeRecAction_ID = 10 " & vbCrLf
            Select_Str += "LEFT JOIN AC_DocH DH10 ON DD10.AC_DocH_ID = DH10.RowID" & vbCrLf
            Select_Str += "LEFT JOIN AC_FinancialYear FY10 ON DH10.AC_FinancialYear_ID = FY10.RowID" & vbCrLf

            Select_Str += "" & vbCrLf
            ' The only filter inside the inner query, bound as a parameter, unlike Where_.
            Select_Str += "WHERE (A.TR_ChequeRecH_ID = @TR_ChequeRecH_ID)" & vbCrLf
            Select_Str += "" & vbCrLf


            Dim Str_SQL As String = ""
            ' Dirty reads: the query neither waits on rows locked by open transactions nor takes
            ' shared locks, so it can show data that is later rolled back.
            Str_SQL += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str_SQL += "SELECT * FROM " & vbCrLf
            ' Wrapping the query as Q lets Where_ filter on aliases such as DocNo or
            ' GN_Person_ID_N, which a WHERE on the inner SELECT could not reference.
            Str_SQL += "(" & Select_Str & ")Q" & vbCrLf
            Str_SQL += "WHERE (1=1) " & vbCrLf
            Str_SQL += Where_ & vbCrLf
            Str_SQL += "" & vbCrLf

            cn1.Open()
            With aCmd
                .Connection = cn1
                .CommandType = CommandType.Text
                .CommandText = Str_SQL
                .Parameters.AddWithValue("@TR_ChequeRecH_ID", TR_ChequeRecH_ID_)
            End With
            QueryDataAdapter.SelectCommand = aCmd
            QueryDataAdapter.Fill(QueryDataSet)
        Catch Exp As SqlClient.SqlException
            WelmeviaLibrary.Msg.ErrSql(WelmeviaLibrary.Msg.GetFarsiException(Exp))
        Finally
            aCmd.Dispose()
            QueryDataAdapter.Dispose()
            If cn1.State = ConnectionState.Open Then
                cn1.Close()
            End If
        End Try
        If QueryDataSet.Tables.Count = 0 Then
            Return New DataTable
        End If
        Return QueryDataSet.Tables(0)
    End Function
#End Region

#Region "Get Min RowID"
    ''' <summary>
    ''' Smallest RowID under a header; -1 when the header has no rows or when the query fails, and
    ''' Err_ is filled only in the second case.
    ''' </summary>
    Public Function Get_Min_RowID(ByVal TR_ChequeRecH_ID_ As Long) As Long
        Dim ReturnValue As Long = -1
        Dim cn1 As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim aCmd As New SqlClient.SqlCommand
        Try
            Dim Str_SQL As String = ""
            Str_SQL += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str_SQL += "SELECT MIN(A.RowID) " & vbCrLf
            Str_SQL += "FROM TR_ChequeRecD A" & vbCrLf
            Str_SQL += "WHERE (A.TR_ChequeRecH_ID = @TR_ChequeRecH_ID)" & vbCrLf
            Str_SQL += "" & vbCrLf
            cn1.Open()
            With aCmd
                .Connection = cn1
                .CommandType = CommandType.Text
                .CommandText = Str_SQL
                .Parameters.AddWithValue("@TR_ChequeRecH_ID", TR_ChequeRecH_ID_)
            End With
            ' MIN over no rows yields NULL, which the -1 fallback turns into the none result.
            ReturnValue = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(aCmd.ExecuteScalar(), -1)
        Catch exp As SqlClient.SqlException
            ' Errors are recorded in Err_ rather than shown, leaving the caller to check ErrDesc,
            ' as Insert_ does after Get_Max_RowID.
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = exp.Message
                .ErrNumber = Err.Number & "/" & exp.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_Min_RowID"
            End With
        Catch exp As Exception
            ' Any other exception is read through the VB Err object, which the runtime fills from
            ' the caught exception.
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Get_Min_RowID"
            End With
        Finally
            ' The command is only released, while the connection is closed explicitly so it
            ' returns to the pool.
            aCmd = Nothing
            If cn1.State = ConnectionState.Open Then
                cn1.Close()
            End If
        End Try
        Return ReturnValue

    End Function
#End Region

#Region "Get Max RowID"
    ''' <summary>
    ''' Used by Insert_ to find the row a new insert links to; same -1 and Err_ rules as
    ''' Get_Min_RowID.
    ''' </summary>
    Public Function Get_Max_RowID(ByVal TR_ChequeRecH_ID_ As Long) As Long
        Dim ReturnValue As Long = -1
        Dim cn1 As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim aCmd As New SqlClient.SqlCommand
        Try
            Dim Str_SQL As String = ""
            ' Insert_ calls this on a separate connection while its own Transaction may hold locks
            ' on rows just inserted for the same header; READ UNCOMMITTED reads those rows, so
            ' consecutive inserts chain correctly instead of waiting for the transaction to end.
            Str_SQL += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str_SQL += "SELECT MAX(A.RowID) " & vbCrLf
            Str_SQL += "FROM TR_ChequeRecD A" & vbCrLf
            Str_SQL += "WHERE (A.TR_ChequeRecH_ID = @TR_ChequeRecH_ID)" & vbCrLf
            Str_SQL += "" & vbCrLf
            cn1.Open()
            With aCmd
                .Connection = cn1
                .CommandType = CommandType.Text
                .CommandText = Str_SQL
                .Parameters.AddWithValue("@TR_ChequeRecH_ID", TR_ChequeRecH_ID_)
            End With
            ReturnValue = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(aCmd.ExecuteScalar(), -1)
        Catch exp As SqlClient.SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = exp.Message
                .ErrNumber = Err.Number & "/" & exp.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_Max_RowID"
            End With
        Catch exp As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Get_Max_RowID"
            End With
        Finally
            aCmd = Nothing
            If cn1.State = ConnectionState.Open Then
                cn1.Close()
            End If
        End Try
        Return ReturnValue

    End Function
    ''' <summary>
    ''' Number of rows under a header: 0 when there are none, since COUNT never returns NULL, and -1
    ''' only when the query fails.
    ''' </summary>
    Public Function Get_Count_RowID(ByVal TR_ChequeRecH_ID_ As Long) As Long
        Dim ReturnValue As Long = -1
        Dim cn1 As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim aCmd As New SqlClient.SqlCommand
        Try
            Dim Str_SQL As String = ""
            Str_SQL += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str_SQL += "SELECT COUNT(A.RowID) " & vbCrLf
            Str_SQL += "FROM TR_ChequeRecD A" & vbCrLf
            Str_SQL += "WHERE (A.TR_ChequeRecH_ID = @TR_ChequeRecH_ID)" & vbCrLf
            Str_SQL += "" & vbCrLf
            cn1.Open()
            With aCmd
                .Connection = cn1
                .CommandType = CommandType.Text
                .CommandText = Str_SQL
                .Parameters.AddWithValue("@TR_ChequeRecH_ID", TR_ChequeRecH_ID_)
            End With
            ReturnValue = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(aCmd.ExecuteScalar(), -1)
        Catch exp As SqlClient.SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = exp.Message
                .ErrNumber = Err.Number & "/" & exp.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_Count_RowID"
            End With
        Catch exp As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Get_Count_RowID"
            End With
        Finally
            aCmd = Nothing
            If cn1.State = ConnectionState.Open Then
                cn1.Close()
            End If
        End Try
        Return ReturnValue

    End Function
#End Region

#Region "Select For AutoDoc"
    ''' <summary>
    ''' Finds rows of the given action in the current company that have no automatic accounting line
    ''' of the matching type yet and are not tied to a TR_RecPayH document, together with the
    ''' header's cheque fields. Where_ follows WHERE (1=1) on the wrapped query, so it must be empty
    ''' or begin with AND.
    ''' </summary>
    Public Function Select_For_AutoDoc(ByVal TR_Fix_ChequeRecAction_ID_ As ERP_Common.Enums.TR_Fix_ChequeRecAction, _
                                       ByVal Where_ As String) As DataTable
        Dim QueryDataSet As New DataSet
        Dim ReturnTable As New DataTable
        Dim QueryDataAdapter As New SqlClient.SqlDataAdapter
        Dim cn1 As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim aCmd As New SqlClient.SqlCommand
        Try
            Dim Select_Str As String = ""
            Select_Str += "SELECT A.RowID" & vbCrLf
            Select_Str += ",A.FDate" & vbCrLf
            Select_Str += ",A.RowDesc" & vbCrLf
            Select_Str += ",A.TR_ChequeRecD_ID" & vbCrLf
            Select_Str += ",FCRA.StatusName" & vbCrLf
            Select_Str += ",CRH.FDate1" & vbCrLf
            Select_Str += ",CRH.FDate2 " & vbCrLf
            Select_Str += ",CRH.BankName " & vbCrLf
            Select_Str += ",CRH.ShobeName " & vbCrLf
            Select_Str += ",CRH.BankAccountNo " & vbCrLf
            Select_Str += ",CRH.Serial " & vbCrLf
            Select_Str += ",CRH.Babat " & vbCrLf
            Select_Str += ",CRH.Tot " & vbCrLf
            Select_Str += ",CRH.RowDesc AS TR_ChequeRecH_RowDesc" & vbCrLf
            Select_Str += ",P.RowCode AS GN_Person_ID_C" & vbCrLf
            Select_Str += ",P.RowName AS GN_Person_ID_N" & vbCrLf
            Select_Str += ",C.RowName AS TR_Coffer_ID_N" & vbCrLf
            Select_Str += ",U1.RowName AS InsertedBy_N" & vbCrLf
            Select_Str += ",U2.RowName AS UpdatedBy_N" & vbCrLf
            Select_Str += "FROM TR_ChequeRecD A " & vbCrLf
            ' Person and coffer names here come from the header row (CRH), whereas Select_All
            ' takes them from the detail row's own columns.
            Select_Str += "LEFT JOIN TR_ChequeRecH CRH ON A.TR_ChequeRecH_ID = CRH.RowID" & vbCrLf
            Select_Str += "LEFT JOIN TR_Fix_ChequeRecAction FCRA ON A.TR_Fix_ChequeRecAction_ID = FCRA.RowID" & vbCrLf
            Select_Str += "LEFT JOIN GN_Person P ON CRH.GN_Person_ID = P.RowID" & vbCrLf
            Select_Str += "LEFT JOIN TR_Coffer C ON CRH.TR_Coffer_ID = C.RowID" & vbCrLf
            Select_Str += "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            Select_Str += "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
            ' Chooses which automatic-document type counts as already posted for this action,
            ' always keyed on the detail RowID; the type numbers match the chains in Select_All,
            ' e.g. Endorse uses 4 and Return uses 12.
            Select Case TR_Fix_ChequeRecAction_ID_
                Case ERP_Common.Enums.TR_Fix_ChequeRecAction.Endorse
                    Select_Str += "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 4 AND DD.AutoDoc_Recognition = 1" & vbCrLf
                Case ERP_Common.Enums.TR_Fix_ChequeRecAction.ChangeBack
                    Select_Str += "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 5 AND DD.AutoDoc_Recognition = 1" & vbCrLf
                Case ERP_Common.Enums.TR_Fix_ChequeRecAction.ChequeReceived
                    Select_Str += "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 6 AND DD.AutoDoc_Recognition = 1" & vbCrLf
                Case ERP_Common.Enums.TR_Fix_ChequeRecAction.Return
                    Select_Str += "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 12 AND DD.AutoDoc_Recognition = 1" & vbCrLf
                Case ERP_Common.Enums.TR_Fix_ChequeRecAction.RecPay
                    Select_Str += "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 7 AND DD.AutoDoc_Recognition = 1" & vbCrLf
                Case ERP_Common.Enums.TR_Fix_ChequeRecAction.BreakReceivable
                    Select_Str += "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 8 AND DD.AutoDoc_Recognition = 1" & vbCrLf
                Case ERP_Common.Enums.TR_Fix_ChequeRecAction.BackFromBank
                    Select_Str += "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 9 AND DD.AutoDoc_Recognition = 1" & vbCrLf
                Case ERP_Common.Enums.TR_Fix_ChequeRecAction.ReceiveBackFromBank
                    Select_Str += "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 13 AND DD.AutoDoc_Recognition = 1" & vbCrLf
                Case ERP_Common.Enums.TR_Fix_ChequeRecAction.BreakPayable
                    Select_Str += "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 14 AND DD.AutoDoc_Recognition = 1" & vbCrLf
            End Select
            Select_Str += "LEFT JOIN AC_DocD DD2 ON CRH.RowID = DD2.AutoDocID AND DD2.AC_Fix_AutoDoc_ID = 3 AND DD2.AutoDoc_Recognition = 1" & vbCrLf
            ' An unmatched LEFT JOIN leaves DD.RowID NULL, so this keeps only rows that still lack
            ' a document line of the chosen type.
            Select_Str += "WHERE (DD.RowID IS NULL)" & vbCrLf
            Select_Str += "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Select_Str += "AND (A.TR_Fix_ChequeRecAction_ID = @TR_Fix_ChequeRecAction_ID)" & vbCrLf
            Select_Str += "AND (A.TR_RecPayH_ID IS NULL)" & vbCrLf
            Select_Str += "" & vbCrLf


            Dim Str_SQL As String = ""
            Str_SQL += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str_SQL += "SELECT * FROM " & vbCrLf
            Str_SQL += "(" & Select_Str & ")Q" & vbCrLf
            Str_SQL += "WHERE (1=1) " & vbCrLf
            Str_SQL += Where_ & vbCrLf
            Str_SQL += "" & vbCrLf

            cn1.Open()
            With aCmd
                .Connection = cn1
                .CommandType = CommandType.Text
                .CommandText = Str_SQL
                ' The company comes from the session, so rows of other companies never appear; the
                ' enum value is bound as the action code compared in the inner query.
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@TR_Fix_ChequeRecAction_ID", TR_Fix_ChequeRecAction_ID_)
            End With
            QueryDataAdapter.SelectCommand = aCmd
            QueryDataAdapter.Fill(QueryDataSet)
            ' Tables(0) is read inside the Try, so on any failure ReturnTable stays the empty
            ' table created above and the reason is left in Err_.
            ReturnTable = QueryDataSet.Tables(0)
        Catch Exp As SqlClient.SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Exp.Message
                .ErrNumber = Err.Number & "/" & Exp.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_For_AutoDoc"
            End With
        Catch Exp As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_For_AutoDoc"
            End With
        Finally
            aCmd.Dispose()
            QueryDataAdapter.Dispose()
            If cn1.State = ConnectionState.Open Then
                cn1.Close()
            End If
        End Try
        Return ReturnTable
    End Function
#End Region

#Region "Get TR_RecPayH"
    ''' <summary>
    ''' Returns one row's TR_RecPayH_ID, or -1 when the row does not exist or the column is NULL.
    ''' </summary>
    Public Function Get_TR_RecPayH(ByVal RowID_ As Long) As Long
        Dim ReturnValue As Long = -1
        Dim DT_ As DataTable = Select_By_RowID(RowID_)
        If DT_.Rows.Count > 0 Then
            ReturnValue = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT_.Rows(0).Item(TR_RecPayH_ID), -1)
        End If
        Return ReturnValue
    End Function
#End Region

#Region "Can Edit"
    ''' <summary>
    ''' Decides whether a row may still change, based on the accounting document its action
    ''' produced. With no such document the answer is True; otherwise the document must be unlocked
    ''' and belong to the current financial year. The reason for a False result is left in
    ''' Err_.ErrDesc and, when IsShowErrMsg_ is True, shown to the user.
    ''' </summary>
    Public Function CanEdit(ByVal RowID_ As Long, _
                            ByVal IsShowErrMsg_ As Boolean) As Boolean

        Dim ReturnValue As Boolean = False
        ' Cleared so that a message left by an earlier call is not reported as the reason for this
        ' result.
        PublicVariables.Err_.ClearErr()
        ' A fresh instance is enough because Select_By_RowID opens its own connection and ignores
        ' Connection and Transaction.
        Dim TR_ChequeRecD_ As New TR_ChequeRecD
        Dim DT_ As DataTable = TR_ChequeRecD_.Select_By_RowID(RowID_)
        Dim TR_Fix_ChequeRecAction_ID_ As Integer = -1
        Dim TR_ChequeRecH_ID_ As Long = -1
        ' A missing row sets a not-found message and jumps to ExitCheck with the result still
        ' False.
        If DT_.Rows.Count > 0 Then
            TR_Fix_ChequeRecAction_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue( _
                                                   DT_.Rows(0).Item(TR_Fix_ChequeRecAction_ID), -1)

            TR_ChequeRecH_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue( _
                                                    DT_.Rows(0).Item(ERP_DatabaseLayer.Treasury.TR_ChequeRecD.TR_ChequeRecH_ID), -1)
        Else
            PublicVariables.Err_.ErrDesc = "عملیات انتخاب شده در پایگاه داده یافت نشد، امکان ویرایش وجود ندارد"
            GoTo ExitCheck
        End If

        Dim AC_DocD_ As New ERP_DatabaseLayer.Accounting.AC_DocD
        Dim AC_DocH_ As New ERP_DatabaseLayer.Accounting.AC_DocH
        Dim AC_DocH_ID As Long = -1
        ' The action code selects which automatic-document type to look up, with the same pairs of
        ' action and type as Select_All; any other code leaves AC_DocH_ID at -1, so the row counts
        ' as editable.
        Select Case TR_Fix_ChequeRecAction_ID_
            Case 1
                ' Action 1 is looked up by header id because, as in Select_All, its document line
                ' is keyed on the header rather than on this detail row.
                AC_DocH_ID = AC_DocD_.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.RecTDForReciveCheque, TR_ChequeRecH_ID_)
            Case 2
                AC_DocH_ID = AC_DocD_.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.RecTDForEndorseCheque, RowID_)
            Case 3
                AC_DocH_ID = AC_DocD_.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.RecTDForReturnChangeBack, RowID_)
            Case 4
                AC_DocH_ID = AC_DocD_.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.RecTDForReceivedCheque, RowID_)
            Case 5
                AC_DocH_ID = AC_DocD_.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.RecTDForReturnCheque, RowID_)
            Case 6
                AC_DocH_ID = AC_DocD_.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.RecTDForRecPay, RowID_)
            Case 7
                AC_DocH_ID = AC_DocD_.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.RecTDForBreakReceivable, RowID_)
            Case 8
                AC_DocH_ID = AC_DocD_.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.RecTDForChequeBackFromBank, RowID_)
            Case 9
                AC_DocH_ID = AC_DocD_.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.RecTDForReceiveChequeBackFromBank, RowID_)
            Case 10
                AC_DocH_ID = AC_DocD_.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.RecTDForBreakPayable, RowID_)
        End Select

        ' When the lookup gives -1, both checks below are skipped and the row counts as editable.
        If AC_DocH_ID <> -1 Then
            Dim AC_DocH_DT As DataTable = AC_DocH_.Select_By_RowID(AC_DocH_ID)
            Dim AC_FinancialYear_ID_ As Long = -1

            ' If the document header cannot be read, the year stays -1, so the year test below
            ' fails unless the current year's RowID is also -1.
            If AC_DocH_DT.Rows.Count > 0 Then
                AC_FinancialYear_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(AC_DocH_DT.Rows(0).Item("AC_FinancialYear_ID"), _
                                                                                  -1)

            End If
            ' The lock test comes before the year test, so a locked document from another year
            ' reports the lock message.
            If ERP_DatabaseLayer.General.Functions.IsLocked(ERP_Common.Enums.GN_Fix_LockedRecordsType.AC_DocType, AC_DocH_ID, False) Then
                PublicVariables.Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد"
                GoTo ExitCheck
            End If

            ' Example: a document in year 3 while the session's current year is 4 gives False with
            ' the wrong-year message.
            If AC_FinancialYear_ID_ <> PublicVariables.CurrentFinancialYearInfo_.RowID Then
                PublicVariables.Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان ویرایش وجود ندارد"
                GoTo ExitCheck
            End If
        End If
        ' Reached only when the row exists and every applicable test passed.
        ReturnValue = True
ExitCheck:
        ' The message is shown only on failure and only when the caller asked; otherwise the
        ' caller reads Err_.ErrDesc itself.
        If ReturnValue = False And IsShowErrMsg_ = True Then
            PublicVariables.Err_.MsgErr()
        End If
        Return ReturnValue

    End Function
#End Region

End Class
End Namespace
