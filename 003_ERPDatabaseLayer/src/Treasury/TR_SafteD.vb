' Reads and writes rows of the TR_SafteD table, each tied to a TR_SafteH header through
' TR_SafteH_ID and carrying an action code from TR_Fix_SafteAction. Insert_, both Update_
' overloads and Delete_ run on the Connection and Transaction the caller supplies, so several
' writes can share one transaction. Every read opens and closes its own connection from
' PublicVariables.CnString, and the hand-written queries run under READ UNCOMMITTED. Failures are
' caught and written into the shared PublicVariables.Err_ object rather than thrown, and the
' method then returns False, -1 or an empty DataTable. Insert_ depends on Get_Max_RowID to link a
' new row to the latest existing row of its header, and CanEdit combines Select_By_RowID with
' accounting document lookups to decide whether a row may still change.
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaSQL
Imports System.Data.SqlClient
Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer.Accounting
Imports ERP_DatabaseLayer.General

Namespace Treasury
    Public Class TR_SafteD
        ''' <summary>
        ''' Prefix joined with the method name into Err_.ErrRutine; for example, ClassFullName_
        ''' &amp; "Insert_" gives ERP_DatabaseLayer.Treasury.TR_SafteD.Insert_.
        ''' </summary>
        Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Treasury.TR_SafteD."
        Public Const TableName_ As String = "TR_SafteD"
        ''' <summary>
        ''' Column names of TR_SafteD, used both as column lists for SQL_Builder and as keys when
        ''' reading DataTable rows. The hand-written SQL in Select_All, Select_For_AutoDoc and the
        ''' Get_ methods spells the same names out literally, so a renamed column has to be changed
        ''' there as well.
        ''' </summary>
        Public Const RowID As String = "RowID"
        Public Const GN_Company_ID As String = "GN_Company_ID"
        Public Const TR_SafteH_ID As String = "TR_SafteH_ID"
        Public Const TR_SafteD_ID As String = "TR_SafteD_ID"
        Public Const TR_Fix_SafteAction_ID As String = "TR_Fix_SafteAction_ID"
        Public Const TR_RecPayH_ID As String = "TR_RecPayH_ID"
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
        ''' These are set by the two-argument constructor or the properties and are used only by
        ''' Insert_, Update_ and Delete_. Before any write they must hold an open connection and, if
        ''' one is used, its matching transaction.
        ''' </summary>
        Private Transaction_ As SqlTransaction
        Private Connection_ As SqlClient.SqlConnection

        Public Property Transaction() As SqlTransaction
            Get
                Return Transaction_
            End Get
            Set(ByVal value As SqlTransaction)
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
        ''' Constructor for writes. It stores the caller's transaction and connection without
        ''' opening or checking them; the caller commits and closes them.
        ''' </summary>
        Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
            MyBase.New()

            Transaction_ = _Transaction
            Connection_ = _Connection
        End Sub

        ''' <summary>
        ''' Constructor for read-only use, as in CanEdit. A write made through such an instance has
        ''' no connection to run on, so it ends with an error recorded in Err_.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Adds one detail row under header TR_SafteH_ID_ and returns True when the server reports
        ''' at least one affected row. TR_RecPayH_ID_ is an Object so that it can carry DBNull, and
        ''' -1 means no link. Company, user and the insert date and time come from PublicVariables
        ''' and the helpers, not from the caller.
        ''' </summary>
        Public Function Insert_(ByVal TR_SafteH_ID_ As Long, ByVal TR_Fix_SafteAction_ID_ As ERP_Common.Enums.TR_Fix_SafteAction, ByVal FDate_ As String, ByVal RowDesc_ As String, ByVal TR_RecPayH_ID_ As Object, ByVal UniqueIdentifierValue_ As String) As Boolean
            Dim Result As Boolean = False
            Dim Cmd As New SqlClient.SqlCommand

            Try
                ' Cleared first so that the check below sees only an error raised by
                ' Get_Max_RowID.
                PublicVariables.Err_.ClearErr()
                ' The highest existing RowID for this header becomes the new row's TR_SafteD_ID;
                ' with rows 40 and 57 already under the header, the new row stores 57.
                ' Get_Max_RowID runs on its own connection, not on Transaction_, and because of
                ' READ UNCOMMITTED it is not blocked by the caller's open transaction and also
                ' sees that transaction's uncommitted rows.
                Dim Max_RowID As Object = WelmeviaValidation.Validating.GetNumericValue(Get_Max_RowID(TR_SafteH_ID_), -1)
                If PublicVariables.Err_.ErrDesc <> "" Then
                    Return Result
                End If
                ' -1 means the header has no rows yet, so the first row of a header stores NULL in
                ' TR_SafteD_ID.
                If Max_RowID = -1 Then
                    Max_RowID = DBNull.Value
                End If
                ' A caller that passes -1 gets NULL stored. Select_For_AutoDoc relies on that NULL
                ' through its TR_RecPayH_ID IS NULL filter.
                If TR_RecPayH_ID_ = -1 Then
                    TR_RecPayH_ID_ = DBNull.Value
                End If
                Dim Curr_GN_Company_ID As Integer = PublicVariables.CurrentCompanyInfo_.RowID
                Dim Curr_UserID As Integer = PublicVariables.CurrentUserInfo_.RowID
                Dim NowShmsi As String = FarsiDate.strFarsiDate
                Dim NowMilady As String = Common.Common.MyFormatTime
                ' ColsStr and ValuesStr are matched by position, so a column added to one array
                ' must go in the same place in the other. Here eleven columns pair with eleven
                ' values.
                Dim ColsStr() As Object = {GN_Company_ID, _
                                           TR_SafteH_ID, _
                                           TR_SafteD_ID, _
                                           FDate, _
                                           TR_Fix_SafteAction_ID, _
                                           TR_RecPayH_ID, _
                                           RowDesc, _
                                           UniqueIdentifierValue, _
                                           InsertedBy, _
                                           FDateInsert, _
                                           FTimeInsert}

                Dim ValuesStr() As Object = {Curr_GN_Company_ID, _
                                             TR_SafteH_ID_, _
                                             Max_RowID, _
                                             FDate_, _
                                             TR_Fix_SafteAction_ID_, _
                                             TR_RecPayH_ID_, _
                                             RowDesc_, _
                                             UniqueIdentifierValue_, _
                                             Curr_UserID, _
                                             NowShmsi, _
                                             NowMilady}

                ' The builder produces the INSERT from the two arrays. The connection and
                ' transaction are attached afterwards, on the command it returns.
                Cmd = SQL_Builder.Build_Insert_Command(TableName_, ColsStr, ValuesStr)

                With Cmd
                    .Connection = Connection_
                    .Transaction = Transaction_
                End With

                Dim Row As Integer = Cmd.ExecuteNonQuery
                If Row > 0 Then
                    Result = True
                End If

            Catch ex As SqlException
                ' SQL errors record the server message and a combined number of the form
                ' Err.Number/ErrorCode. The row is not inserted, and False is returned.
                With PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Insert_"
                End With
            Catch ex As Exception
                ' Any other failure, such as a missing connection, records the VB Err description
                ' instead.
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Insert_"
                End With
            Finally
                ' Only the command is disposed; Connection_ stays open because the caller owns it.
                Cmd.Dispose()
            End Try

            Return Result
        End Function

        ''' <summary>
        ''' Changes FDate of one row and stamps the audit columns: the updating user, the date and
        ''' time from the helpers, the server time and an incremented RowUpdateVersion. Returns
        ''' False when no row has that RowID, because ExecuteNonQuery then reports zero rows.
        ''' </summary>
        Public Function Update_(ByVal RowID_ As Long, ByVal FDate_ As String) As Boolean
            Dim Result As Boolean = False
            Dim Cmd As New SqlClient.SqlCommand

            Try
                Dim Curr_UserID As Integer = PublicVariables.CurrentUserInfo_.RowID
                Dim NowShmsi As String = FarsiDate.strFarsiDate
                Dim NowMilady As String = Common.Common.MyFormatTime
                ' These two values are SQL text marked with <<Sql_Keyword>> for SQL_Builder, so
                ' the server supplies GETDATE() and adds 1 to the stored version; a row at version
                ' 3 becomes 4.
                Dim UpdateServerDateTime_V As String = "<<Sql_Keyword>> GETDATE() "
                Dim RowUpdateVersion_V As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "
                Dim ColsStr() As Object = {FDate, _
                                           UpdatedBy, _
                                           FDateUpdate, _
                                           FTimeUpdate, _
                                           UpdateServerDateTime, _
                                           RowUpdateVersion}
                Dim ValuesStr() As Object = {FDate_, _
                                             Curr_UserID, _
                                             NowShmsi, _
                                             NowMilady, _
                                             UpdateServerDateTime_V, _
                                             RowUpdateVersion_V}

                ' The WHERE text names @RowID, so that parameter must be added to the returned
                ' command, as below, before it runs.
                Cmd = SQL_Builder.Build_Update_Command(TableName_, ColsStr, ValuesStr, "(RowID = @RowID)")
                With Cmd
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                Dim Row As Integer = Cmd.ExecuteNonQuery
                If Row > 0 Then
                    Result = True
                End If

            Catch ex As SqlException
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
                Cmd.Dispose()
            End Try

            Return Result
        End Function

        ''' <summary>
        ''' Works like the two-argument Update_ but also replaces RowDesc, which takes the second
        ''' position in both arrays.
        ''' </summary>
        Public Function Update_(ByVal RowID_ As Long, ByVal RowDesc_ As String, ByVal FDate_ As String) As Boolean
            Dim Result As Boolean = False
            Dim Cmd As New SqlClient.SqlCommand

            Try
                Dim Curr_UserID As Integer = PublicVariables.CurrentUserInfo_.RowID
                Dim NowShmsi As String = FarsiDate.strFarsiDate
                Dim NowMilady As String = Common.Common.MyFormatTime
                Dim UpdateServerDateTime_V As String = "<<Sql_Keyword>> GETDATE() "
                Dim RowUpdateVersion_V As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "
                Dim ColsStr() As Object = {FDate, _
                                           RowDesc, _
                                           UpdatedBy, _
                                           FDateUpdate, _
                                           FTimeUpdate, _
                                           UpdateServerDateTime, _
                                           RowUpdateVersion}
                Dim ValuesStr() As Object = {FDate_, _
                                             RowDesc_, _
                                             Curr_UserID, _
                                             NowShmsi, _
                                             NowMilady, _
                                             UpdateServerDateTime_V, _
                                             RowUpdateVersion_V}

                ' The same RowID filter and parameter as the other overload apply; a RowID that
                ' matches no row gives False.
                Cmd = SQL_Builder.Build_Update_Command(TableName_, ColsStr, ValuesStr, "(RowID = @RowID)")
                With Cmd
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                Dim Row As Integer = Cmd.ExecuteNonQuery
                If Row > 0 Then
                    Result = True
                End If

            Catch ex As SqlException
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
                Cmd.Dispose()
            End Try

            Return Result
        End Function

        ''' <summary>
        ''' Deletes the row whose RowID equals RowID_ through SQL_Builder's column/value matching.
        ''' It issues no other statement for the header or for rows that point to this one through
        ''' TR_SafteD_ID.
        ''' </summary>
        Public Function Delete_(ByVal RowID_ As Long) As Boolean
            Dim Result As Boolean = False
            Dim Cmd As New SqlClient.SqlCommand

            Try
                Dim ColsStr() As Object = {RowID}
                Dim ValuesStr() As Object = {RowID_}

                Cmd = SQL_Builder.Build_Delete_Command(TableName_, ColsStr, ValuesStr)
                With Cmd
                    .Connection = Connection_
                    .Transaction = Transaction_
                End With

                Dim Row As Integer = Cmd.ExecuteNonQuery
                If Row > 0 Then
                    Result = True
                End If

            Catch ex As SqlException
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
                Cmd.Dispose()
            End Try

            Return Result
        End Function

        ''' <summary>
        ''' Reads one row by RowID on a fresh connection. If Fill fails and produces no table, an
        ''' empty DataTable without columns is returned; a missing row gives a table with columns
        ''' and zero rows. Get_TR_RecPayH and CanEdit both test Rows.Count.
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
            Dim Ds As DataSet = New DataSet
            Dim Da As New SqlClient.SqlDataAdapter
            Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim Cmd As New SqlCommand

            Try
                Cn.Open()
                Cmd = SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
                With Cmd
                    .Connection = Cn
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                Da.SelectCommand = Cmd
                Da.Fill(Ds)

            Catch ex As SqlException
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
                Cmd.Dispose()
                Da.Dispose()
                ' The connection is closed only if Open succeeded, so a failed Open does not raise
                ' a second error here.
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End Try

            If Ds.Tables.Count = 0 Then
                Return New DataTable
            End If
            Return Ds.Tables(0)
        End Function

        ''' <summary>
        ''' Lists every detail row of one header with lookup names and with the accounting document,
        ''' document number and financial year found for each row. Where_ is appended after WHERE
        ''' (1=1) of an outer query, so it must be empty or begin with AND/OR. It may use any column
        ''' of the inner query, including aliases such as DocNo or AC_FinancialYear_ID_N.
        ''' </summary>
        Public Function Select_All(ByVal TR_SafteH_ID_ As Long, ByVal Where_ As String) As DataTable
            Dim Ds As DataSet = New DataSet
            Dim Da As New SqlClient.SqlDataAdapter
            Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim Cmd As New SqlCommand

            Try
                Dim SStrSql As String
                SStrSql = ""
                SStrSql += "SELECT A.*" & vbCrLf
                SStrSql += ",FSA.RowName AS TR_Fix_SafteAction_ID_N " & vbCrLf
                SStrSql += ",FSA.StatusName " & vbCrLf
                ' The TR_Fix_RecPayType name and the linked TR_RecPayH DocNo are joined with a
                ' space. When the row has no TR_RecPayH link, the concatenation yields NULL under
                ' SQL Server's default null-concatenation setting.
                SStrSql += ",FRPT.RowName + N' ' + CAST(RPH.DocNo AS NVARCHAR(100)) AS TR_RecPayH_DocNo " & vbCrLf
                SStrSql += vbCrLf
                ' Each of the three CASE columns takes its value from the join set that matches
                ' the row's action code. An action value outside 1 to 4 leaves all three NULL.
                SStrSql += ",CASE " & vbCrLf
                SStrSql += vbTab & "WHEN A.TR_Fix_SafteAction_ID = 1 THEN DD1.AC_DocH_ID" & vbCrLf
                SStrSql += vbTab & "WHEN A.TR_Fix_SafteAction_ID = 3 THEN DD2.AC_DocH_ID" & vbCrLf
                SStrSql += vbTab & "WHEN A.TR_Fix_SafteAction_ID = 2 THEN DD3.AC_DocH_ID" & vbCrLf
                SStrSql += vbTab & "WHEN A.TR_Fix_SafteAction_ID = 4 THEN DD4.AC_DocH_ID" & vbCrLf
                SStrSql += "END AS AC_DocH_ID" & vbCrLf
                SStrSql += ",CASE " & vbCrLf
                SStrSql += vbTab & "WHEN A.TR_Fix_SafteAction_ID = 1 THEN DH1.DocNo" & vbCrLf
                SStrSql += vbTab & "WHEN A.TR_Fix_SafteAction_ID = 3 THEN DH2.DocNo" & vbCrLf
                SStrSql += vbTab & "WHEN A.TR_Fix_SafteAction_ID = 2 THEN DH3.DocNo" & vbCrLf
                SStrSql += vbTab & "WHEN A.TR_Fix_SafteAction_ID = 4 THEN DH4.DocNo" & vbCrLf
                SStrSql += "END AS DocNo" & vbCrLf
                SStrSql += ",CASE " & vbCrLf
                SStrSql += vbTab & "WHEN A.TR_Fix_SafteAction_ID = 1 THEN FY1.RowName" & vbCrLf
                SStrSql += vbTab & "WHEN A.TR_Fix_SafteAction_ID = 3 THEN FY2.RowName" & vbCrLf
                SStrSql += vbTab & "WHEN A.TR_Fix_SafteAction_ID = 2 THEN FY3.RowName" & vbCrLf
                SStrSql += vbTab & "WHEN A.TR_Fix_SafteAction_ID = 4 THEN FY4.RowName" & vbCrLf
                SStrSql += "END AS AC_FinancialYear_ID_N" & vbCrLf
                SStrSql += ",U1.RowName AS InsertedBy_N" & vbCrLf
                SStrSql += ",U2.RowName AS UpdatedBy_N" & vbCrLf
                SStrSql += "FROM TR_SafteD A " & vbCrLf
                SStrSql += "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
                SStrSql += "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
                SStrSql += "LEFT JOIN TR_Fix_SafteAction FSA ON A.TR_Fix_SafteAction_ID = FSA.RowID" & vbCrLf
                SStrSql += "LEFT JOIN TR_RecPayH RPH ON A.TR_RecPayH_ID = RPH.RowID" & vbCrLf
                SStrSql += "LEFT JOIN TR_Fix_RecPayType FRPT ON RPH.TR_Fix_RecPayType_ID = FRPT.RowID" & vbCrLf
                SStrSql += vbCrLf
                ' There are four join sets, one per action code, and each is restricted by
                ' A.TR_Fix_SafteAction_ID, so at most one set matches a row. Actions 1 and 3 look
                ' up the header's ID with AC_Fix_AutoDoc_ID 15 and 16. Actions 2 and 4 use the
                ' detail row's own RowID with 17 and 18; a row with RowID 90 and action 4 finds
                ' AC_DocD lines whose AutoDocID is 90 and whose AC_Fix_AutoDoc_ID is 18. If
                ' several lines match, the detail row appears once per line.
                SStrSql += "LEFT JOIN AC_DocD DD1 ON A.TR_SafteH_ID = DD1.AutoDocID AND DD1.AC_Fix_AutoDoc_ID = 15 AND DD1.AutoDoc_Recognition = 1 AND A.TR_Fix_SafteAction_ID = 1 " & vbCrLf
                SStrSql += "LEFT JOIN AC_DocH DH1 ON DD1.AC_DocH_ID = DH1.RowID" & vbCrLf
                SStrSql += "LEFT JOIN AC_FinancialYear FY1 ON DH1.AC_FinancialYear_ID = FY1.RowID" & vbCrLf
                SStrSql += vbCrLf
                SStrSql += "LEFT JOIN AC_DocD DD2 ON A.TR_SafteH_ID = DD2.AutoDocID AND DD2.AC_Fix_AutoDoc_ID = 16 AND DD2.AutoDoc_Recognition = 1 AND A.TR_Fix_SafteAction_ID = 3 " & vbCrLf
                SStrSql += "LEFT JOIN AC_DocH DH2 ON DD2.AC_DocH_ID = DH2.RowID" & vbCrLf
                SStrSql += "LEFT JOIN AC_FinancialYear FY2 ON DH2.AC_FinancialYear_ID = FY2.RowID" & vbCrLf
                SStrSql += vbCrLf
                SStrSql += "LEFT JOIN AC_DocD DD3 ON A.RowID = DD3.AutoDocID AND DD3.AC_Fix_AutoDoc_ID = 17 AND DD3.AutoDoc_Recognition = 1 AND A.TR_Fix_SafteAction_ID = 2 " & vbCrLf
                SStrSql += "LEFT JOIN AC_DocH DH3 ON DD3.AC_DocH_ID = DH3.RowID" & vbCrLf
                SStrSql += "LEFT JOIN AC_FinancialYear FY3 ON DH3.AC_FinancialYear_ID = FY3.RowID" & vbCrLf
                SStrSql += vbCrLf
                SStrSql += "LEFT JOIN AC_DocD DD4 ON A.RowID = DD4.AutoDocID AND DD4.AC_Fix_AutoDoc_ID = 18 AND DD4.AutoDoc_Recognition = 1 AND A.TR_Fix_SafteAction_ID = 4 " & vbCrLf
                SStrSql += "LEFT JOIN AC_DocH DH4 ON DD4.AC_DocH_ID = DH4.RowID" & vbCrLf
                SStrSql += "LEFT JOIN AC_FinancialYear FY4 ON DH4.AC_FinancialYear_ID = FY4.RowID" & vbCrLf
                SStrSql += vbCrLf
                ' Only @TR_SafteH_ID is a parameter. It filters the inner query before Where_ is
                ' applied to the wrapped result Q.
                SStrSql += "WHERE (A.TR_SafteH_ID = @TR_SafteH_ID)" & vbCrLf
                SStrSql += vbCrLf

                Dim StrSql As String
                StrSql = ""
                ' Sent as the first statement of the batch, so the read waits for no locks held by
                ' other sessions and may return their uncommitted rows.
                StrSql += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                StrSql += "SELECT * FROM " & vbCrLf
                StrSql += "(" & SStrSql & ")Q" & vbCrLf
                StrSql += "WHERE (1=1) " & vbCrLf
                StrSql += "" & Where_ & vbCrLf
                StrSql += vbCrLf

                Cn.Open()

                With Cmd
                    .Connection = Cn
                    .CommandType = CommandType.Text
                    .CommandText = StrSql
                    .Parameters.AddWithValue("@TR_SafteH_ID", TR_SafteH_ID_)
                End With

                Da.SelectCommand = Cmd
                Da.Fill(Ds)

            Catch ex As SqlException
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
                Cmd.Dispose()
                Da.Dispose()
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End Try

            ' As in Select_By_RowID, a failed fill yields an empty table rather than Nothing.
            If Ds.Tables.Count = 0 Then
                Return New DataTable
            End If
            Return Ds.Tables(0)
        End Function

        ''' <summary>
        ''' Returns the lowest RowID under a header. The result is -1 when the header has no rows,
        ''' because MIN gives NULL and the GetNumericValue fallback is -1, and also when the query
        ''' fails.
        ''' </summary>
        Public Function Get_Min_RowID(ByVal TR_SafteH_ID_ As Long) As Long
            Dim Result As Long = -1
            Dim Cn As New SqlConnection(PublicVariables.CnString)
            Dim Cmd As New SqlCommand

            Try
                Dim StrSql As String
                StrSql = ""
                StrSql += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                StrSql += "SELECT MIN(A.RowID) " & vbCrLf
                StrSql += "FROM TR_SafteD A" & vbCrLf
                StrSql += "WHERE (A.TR_SafteH_ID = @TR_SafteH_ID)" & vbCrLf
                StrSql += vbCrLf

                Cn.Open()

                With Cmd
                    .Connection = Cn
                    .CommandType = CommandType.Text
                    .CommandText = StrSql
                    .Parameters.AddWithValue("@TR_SafteH_ID", TR_SafteH_ID_)
                End With

                Result = CType(WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar, -1), Long)

            Catch ex As SqlException
                With PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Get_Min_RowID"
                End With
            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_Min_RowID"
                End With
            Finally
                Cmd = Nothing
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End Try

            Return Result
        End Function

        ''' <summary>
        ''' Returns the highest RowID under a header, or -1 when there are none or the query fails.
        ''' Insert_ stores this value as the new row's TR_SafteD_ID and tells a failure apart from
        ''' an empty header only through Err_.
        ''' </summary>
        Public Function Get_Max_RowID(ByVal TR_SafteH_ID_ As Long) As Long
            Dim Result As Long = -1
            Dim Cn As New SqlConnection(PublicVariables.CnString)
            Dim Cmd As New SqlCommand

            Try
                Dim StrSql As String
                StrSql = ""
                StrSql += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                StrSql += "SELECT MAX(A.RowID) " & vbCrLf
                StrSql += "FROM TR_SafteD A" & vbCrLf
                StrSql += "WHERE (A.TR_SafteH_ID = @TR_SafteH_ID)" & vbCrLf
                StrSql += vbCrLf

                Cn.Open()

                With Cmd
                    .Connection = Cn
                    .CommandType = CommandType.Text
                    .CommandText = StrSql
                    .Parameters.AddWithValue("@TR_SafteH_ID", TR_SafteH_ID_)
                End With

                Result = CType(WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar, -1), Long)

            Catch ex As SqlException
                With PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Get_Max_RowID"
                End With
            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_Max_RowID"
                End With
            Finally
                Cmd = Nothing
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End Try

            Return Result
        End Function

        ''' <summary>
        ''' Returns the number of rows under a header. COUNT yields 0 for an empty header, so -1
        ''' here signals only a failed query.
        ''' </summary>
        Public Function Get_Count_RowID(ByVal TR_SafteH_ID_ As Long) As Long
            Dim Result As Long = -1
            Dim Cn As New SqlConnection(PublicVariables.CnString)
            Dim Cmd As New SqlCommand

            Try
                Dim StrSql As String
                StrSql = ""
                StrSql += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                StrSql += "SELECT COUNT(A.RowID) " & vbCrLf
                StrSql += "FROM TR_SafteD A" & vbCrLf
                StrSql += "WHERE (A.TR_SafteH_ID = @TR_SafteH_ID)" & vbCrLf
                StrSql += vbCrLf

                Cn.Open()

                With Cmd
                    .Connection = Cn
                    .CommandType = CommandType.Text
                    .CommandText = StrSql
                    .Parameters.AddWithValue("@TR_SafteH_ID", TR_SafteH_ID_)
                End With

                Result = CType(WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar, -1), Long)

            Catch ex As SqlException
                With PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Get_Count_RowID"
                End With
            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_Count_RowID"
                End With
            Finally
                Cmd = Nothing
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End Try

            Return Result
        End Function

        ''' <summary>
        ''' Lists the current company's detail rows that have the given action, belong to a header
        ''' of the given safte type, have no TR_RecPayH link and have no matching accounting
        ''' document line yet. Header, person, coffer and user names are joined in, and Where_ is
        ''' appended to the outer query as in Select_All.
        ''' </summary>
        Public Function Select_For_AutoDoc(ByVal TR_Fix_SafteType_ID_ As TR_Fix_SafteType, ByVal TR_Fix_SafteAction_ID_ As ERP_Common.Enums.TR_Fix_SafteAction, ByVal Where_ As String) As DataTable
            Dim Ds As New DataSet
            Dim Dt As New DataTable
            Dim Da As New SqlDataAdapter
            Dim Cn As New SqlConnection(PublicVariables.CnString)
            Dim Cmd As New SqlCommand

            Try
                Dim SStrSql As String
                SStrSql = ""
                SStrSql += "SELECT A.RowID" & vbCrLf
                SStrSql += ",A.FDate" & vbCrLf
                SStrSql += ",A.RowDesc" & vbCrLf
                SStrSql += ",A.TR_SafteD_ID" & vbCrLf
                SStrSql += ",FSA.StatusName" & vbCrLf
                SStrSql += ",SH.FDate1" & vbCrLf
                SStrSql += ",SH.FDate2 " & vbCrLf
                SStrSql += ",SH.Serial " & vbCrLf
                SStrSql += ",SH.Seri " & vbCrLf
                SStrSql += ",SH.Babat " & vbCrLf
                SStrSql += ",SH.Price " & vbCrLf
                SStrSql += ",SH.Tot " & vbCrLf
                SStrSql += ",SH.RowDesc AS TR_SafteH_RowDesc" & vbCrLf
                SStrSql += ",P.RowCode AS GN_Person_ID_C" & vbCrLf
                SStrSql += ",P.RowName AS GN_Person_ID_N" & vbCrLf
                SStrSql += ",C.RowName AS TR_Coffer_ID_N" & vbCrLf
                SStrSql += ",U1.RowName AS InsertedBy_N" & vbCrLf
                SStrSql += ",U2.RowName AS UpdatedBy_N" & vbCrLf
                SStrSql += "FROM TR_SafteD A " & vbCrLf
                SStrSql += "LEFT JOIN TR_SafteH SH ON A.TR_SafteH_ID = SH.RowID" & vbCrLf
                SStrSql += "LEFT JOIN TR_Fix_SafteAction FSA ON A.TR_Fix_SafteAction_ID = FSA.RowID" & vbCrLf
                SStrSql += "LEFT JOIN GN_Person P ON SH.GN_Person_ID = P.RowID" & vbCrLf
                SStrSql += "LEFT JOIN TR_Coffer C ON SH.TR_Coffer_ID = C.RowID" & vbCrLf
                SStrSql += "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
                SStrSql += "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf

                ' DD is joined only for TakhfifKhoroji (AC_Fix_AutoDoc_ID 17) and KesrKhoroji
                ' (18), and it matches on the detail row's own RowID. The WHERE clause below tests
                ' DD.RowID, so these two actions are the ones this query serves; for any other
                ' action DD is undefined, the SQL fails, and the error is recorded in Err_.
                Select Case TR_Fix_SafteAction_ID_
                    Case ERP_Common.Enums.TR_Fix_SafteAction.TakhfifKhoroji
                        SStrSql += "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 17 AND DD.AutoDoc_Recognition = 1" & vbCrLf

                    Case ERP_Common.Enums.TR_Fix_SafteAction.KesrKhoroji
                        SStrSql += "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 18 AND DD.AutoDoc_Recognition = 1" & vbCrLf

                End Select

                Select Case TR_Fix_SafteType_ID_
                    Case TR_Fix_SafteType.Kharid
                        SStrSql += "LEFT JOIN AC_DocD DD2 ON SH.RowID = DD2.AutoDocID AND DD2.AC_Fix_AutoDoc_ID = 15 AND DD2.AutoDoc_Recognition = 1" & vbCrLf

                    Case TR_Fix_SafteType.Forosh
                        SStrSql += "LEFT JOIN AC_DocD DD2 ON SH.RowID = DD2.AutoDocID AND DD2.AC_Fix_AutoDoc_ID = 16 AND DD2.AutoDoc_Recognition = 1" & vbCrLf

                End Select

                ' Keeps rows that have no matching document line. A KesrKhoroji row with RowID 90
                ' stays listed until an AC_DocD line with AutoDocID 90, AC_Fix_AutoDoc_ID 18 and
                ' AutoDoc_Recognition 1 exists.
                SStrSql += "WHERE (DD.RowID IS NULL)" & vbCrLf
                SStrSql += "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                SStrSql += "AND (SH.TR_Fix_SafteType_ID = @TR_Fix_SafteType_ID)" & vbCrLf
                SStrSql += "AND (A.TR_Fix_SafteAction_ID = @TR_Fix_SafteAction_ID)" & vbCrLf
                SStrSql += "AND (A.TR_RecPayH_ID IS NULL)" & vbCrLf
                SStrSql += vbCrLf

                Dim StrSql As String
                StrSql = ""
                StrSql += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                StrSql += "SELECT * FROM " & vbCrLf
                StrSql += "(" & SStrSql & ")Q" & vbCrLf
                StrSql += "WHERE (1=1) " & vbCrLf
                StrSql += "" & Where_ & vbCrLf
                StrSql += vbCrLf

                Cn.Open()

                With Cmd
                    .Connection = Cn
                    .CommandType = CommandType.Text
                    .CommandText = StrSql
                    ' The company comes from PublicVariables, not from the caller. The two enum
                    ' arguments are passed as parameters for the type and action filters.
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@TR_Fix_SafteType_ID", TR_Fix_SafteType_ID_)
                    .Parameters.AddWithValue("@TR_Fix_SafteAction_ID", TR_Fix_SafteAction_ID_)
                End With

                Da.SelectCommand = Cmd
                Da.Fill(Ds)
                ' Dt starts as an empty table, so on any failure the caller still gets a non-null
                ' table with no rows.
                Dt = Ds.Tables(0)

            Catch ex As SqlException
                With PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Select_For_AutoDoc"
                End With
            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_For_AutoDoc"
                End With
            Finally
                Cmd.Dispose()
                Da.Dispose()
                If Cn.State = ConnectionState.Open Then
                    Cn.Close()
                End If
            End Try

            Return Dt
        End Function

        ''' <summary>
        ''' Returns the TR_RecPayH_ID stored on one detail row. The result is -1 when the row does
        ''' not exist, when the column is NULL, or when the read failed.
        ''' </summary>
        Public Function Get_TR_RecPayH(ByVal RowID_ As Long) As Long
            Dim Result As Long = -1
            Dim Dt As DataTable = Select_By_RowID(RowID_)
            If Dt.Rows.Count > 0 Then
                Result = WelmeviaValidation.Validating.GetNumericValue(Dt.Rows(0).Item(TR_RecPayH_ID), -1)
            End If
            Return Result
        End Function

        ''' <summary>
        ''' Decides whether a detail row may be edited. The row must exist, and if an accounting
        ''' document is found for it, that document must not be locked and must belong to the
        ''' current financial year. On refusal the reason is left in Err_.ErrDesc and is shown
        ''' through Err_.MsgErr when IsShowErrMsg_ is True.
        ''' </summary>
        Public Function CanEdit(ByVal RowID_ As Long, ByVal IsShowErrMsg_ As Boolean) As Boolean
            Dim Result As Boolean = False
            ' Cleared so that a False result carries only this call's reason and no earlier error
            ' is shown.
            PublicVariables.Err_.ClearErr()

            ' A separate parameterless instance is enough because only reads follow.
            Dim SafteD As New TR_SafteD
            Dim Dt1 As DataTable = SafteD.Select_By_RowID(RowID_)
            Dim TR_Fix_SafteAction_ID_ As Integer = -1
            Dim TR_SafteH_ID_ As Long = -1
            If Dt1.Rows.Count > 0 Then
                TR_Fix_SafteAction_ID_ = WelmeviaValidation.Validating.GetNumericValue(Dt1.Rows(0).Item(TR_Fix_SafteAction_ID), -1)
                TR_SafteH_ID_ = WelmeviaValidation.Validating.GetNumericValue(Dt1.Rows(0).Item(TR_SafteH_ID), -1)
            Else
                ' When the row is missing or the read failed, a not-found message is recorded and
                ' control jumps to the result handling with Result still False.
                With PublicVariables.Err_
                    .ErrDesc = "عملیات انتخاب شده در پایگاه داده یافت نشد، امکان ویرایش وجود ندارد"
                End With
                GoTo Final_Err
            End If

            Dim AC_DocD1 As New AC_DocD
            Dim AC_DocH1 As New AC_DocH
            Dim AC_DocH_ID_ As Long = -1

            ' This uses the same split as Select_All's joins: actions 1 and 3 find the document
            ' through the header ID, and actions 4 and 2 through the detail row's own RowID. Any
            ' other action leaves AC_DocH_ID_ at -1, so the row counts as editable.
            Select Case TR_Fix_SafteAction_ID_
                Case 1 '-------------------------------------------------- SanadKharid
                    AC_DocH_ID_ = AC_DocD1.Get_AC_DocH_ID(Enums.AC_Fix_AutoDoc.SanadKharidSaham, TR_SafteH_ID_)

                Case 3 '-------------------------------------------------- SanadForosh
                    AC_DocH_ID_ = AC_DocD1.Get_AC_DocH_ID(Enums.AC_Fix_AutoDoc.SanadForoshSaham, TR_SafteH_ID_)

                Case 4 '-------------------------------------------------- SanadKesrKhoroji
                    AC_DocH_ID_ = AC_DocD1.Get_AC_DocH_ID(Enums.AC_Fix_AutoDoc.KesrSaham, RowID_)

                Case 2 '-------------------------------------------------- SanadTakhfifKhoroji
                    AC_DocH_ID_ = AC_DocD1.Get_AC_DocH_ID(Enums.AC_Fix_AutoDoc.TakhfifSaham, RowID_)

            End Select

            ' Only a row with a document is checked further. The lock check comes before the year
            ' check, so a locked document from an old year reports the lock.
            If AC_DocH_ID_ <> -1 Then
                Dim Dt2 As DataTable = AC_DocH1.Select_By_RowID(AC_DocH_ID_)
                Dim AC_FinancialYear_ID_ As Long = -1
                If Dt2.Rows.Count > 0 Then
                    ' A document in year 7 while the current year is 8 is refused below. If the
                    ' document header cannot be read, the year stays -1 and fails the same
                    ' comparison.
                    AC_FinancialYear_ID_ = WelmeviaValidation.Validating.GetNumericValue(Dt2.Rows(0).Item("AC_FinancialYear_ID"), -1)
                End If
                ' A locked document blocks the edit with a message that it is being edited.
                If General.Functions.IsLocked(Enums.GN_Fix_LockedRecordsType.AC_DocH, AC_DocH_ID_, False) = True Then
                    With PublicVariables.Err_
                        .ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد"
                    End With
                    GoTo Final_Err
                Else
                    If AC_FinancialYear_ID_ <> PublicVariables.CurrentFinancialYearInfo_.RowID Then
                        With PublicVariables.Err_
                            .ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان ویرایش وجود ندارد"
                        End With
                        GoTo Final_Err
                    End If
                End If
            End If

            ' Reached only when no check jumped to Final_Err.
            Result = True
Final_Err:
            ' Messages are shown only for a refusal and only when requested; otherwise the caller
            ' reads Err_ itself.
            If (Result = False And IsShowErrMsg_ = True) Then
                PublicVariables.Err_.MsgErr()
            End If

            Return Result
        End Function

    End Class
End Namespace
