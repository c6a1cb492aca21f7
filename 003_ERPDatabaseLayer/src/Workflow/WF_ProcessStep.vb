' Persists and queries rows of the WF_ProcessStep table, one row per step of a workflow process
' addressed to a role or user. Insert_ and the Update_ methods write through the caller's
' Connection and Transaction properties, so several writes can commit or roll back together. The
' Select and Get methods instead open their own connection from PublicVariables.CnString and close
' it before returning. Writes stamp the current user, date and time from PublicVariables and the
' date/time helpers, and each update also sets the server time and the row version. Failures are
' recorded in PublicVariables.Err_ or passed to Msg.ErrSql rather than thrown, except in
' Select_By_RowID.
Imports WelmeviaLibrary
Imports ERP_Common
Imports WelmeviaLibrary.WelmeviaSQL
Namespace Workflow
Public Class WF_ProcessStep
    ''' <summary>
    ''' Prefix written to Err_.ErrRutine by Insert_ and the two Select methods; the Get methods
    ''' write their own full method names instead.
    ''' </summary>
    Const ClassFullName_ = "ERP_DatabaseLayer.Workflow.WF_ProcessStep."
    ''' <summary>
    ''' The column-name constants below are used to build field arrays and some SQL text, but the
    ''' query strings in the Select and Get methods also spell several of these names literally, so
    ''' a rename must be made in both places.
    ''' </summary>
    Public Const TableName_ = "WF_ProcessStep"

    ''' <summary>
    ''' RowID is the key matched by every Update_ method, by Select_By_RowID and by the Get methods.
    ''' </summary>
    Public Const RowID = "RowID"
    Public Const GN_Company_ID = "GN_Company_ID"
    Public Const WF_Process_ID = "WF_Process_ID"
    Public Const WF_Fix_ProcessStepStatus_ID = "WF_Fix_ProcessStepStatus_ID"
    Public Const WF_Fix_ProcessStepResult_ID = "WF_Fix_ProcessStepResult_ID"
    Public Const WF_ProcessStep_ID_Previous = "WF_ProcessStep_ID_Previous"
    Public Const WF_WorkflowRelations_ID = "WF_WorkflowRelations_ID"
    Public Const SC_Roles_ID_Reciver = "SC_Roles_ID_Reciver"
    Public Const SC_UserInfo_ID_Reciver = "SC_UserInfo_ID_Reciver"
    Public Const RecordRowID = "RecordRowID"
    Public Const FailDesc = "FailDesc"
    Public Const IsActive = "IsActive"
    Public Const RowDesc = "RowDesc"
    Public Const InsertedBy = "InsertedBy"
    Public Const UpdatedBy = "UpdatedBy"
    Public Const FDateInsert = "FDateInsert"
    Public Const FDateUpdate = "FDateUpdate"
    Public Const FTimeInsert = "FTimeInsert"
    Public Const FTimeUpdate = "FTimeUpdate"
    Public Const InsertServerDateTime = "InsertServerDateTime"
    Public Const UpdateServerDateTime = "UpdateServerDateTime"
    Public Const RowUpdateVersion = "RowUpdateVersion"

    ''' <summary>
    ''' Column written by Insert_ along with the other values; no update or select method here
    ''' filters on it.
    ''' </summary>
    Public Const UniqueIdentifierValue = "UniqueIdentifierValue"

    ''' <summary>
    ''' Used by every write method; the read methods ignore both fields and use a fresh connection.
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
    ''' Use this constructor for writes: the transaction must belong to the given connection, and
    ''' that connection must already be open, or ExecuteNonQuery fails.
    ''' </summary>
    Sub New(ByVal _Transaction As SqlClient.SqlTransaction, ByVal _Connection As SqlClient.SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub
    ''' <summary>
    ''' Leaves Connection and Transaction as Nothing, so they have to be set through the properties
    ''' before Insert_ or any Update_ method; otherwise the command has no connection and
    ''' ExecuteNonQuery throws.
    ''' </summary>
    Sub New()

    End Sub
    ''' <summary>
    ''' Adds one step row and returns True when the database reports at least one affected row. The
    ''' previous step, receiver role, receiver user and record id are typed As Object, unlike the
    ''' Long ids, and go to the builder unchanged. Columns not listed, such as IsActive, FailDesc
    ''' and the result id, are not set by this statement.
    ''' </summary>
    Public Function Insert_(ByVal WF_Process_ID_ As Long _
         , ByVal WF_Fix_ProcessStepStatus_ID_ As ERP_Common.Enums.WF_Fix_ProcessStepStatus _
         , ByVal WF_ProcessStep_ID_Previous_ As Object _
         , ByVal WF_WorkflowRelations_ID_ As Long _
         , ByVal SC_Roles_ID_Reciver_ As Object _
         , ByVal SC_UserInfo_ID_Reciver_ As Object _
         , ByVal RecordRowID_ As Object _
         , ByVal RowDesc_ As String _
         , ByVal UniqueIdentifierValue_ As String _
         ) As Boolean

        ' Stays False unless the insert runs and affects a row, so every caught failure returns
        ' False; callers must read PublicVariables.Err_ to learn why.
        Dim Record_Saved_Successfully As Boolean = False
        Dim Cmd As New SqlClient.SqlCommand
        Try
            Dim Count_Of_Affected_Rows As Integer
            Dim CompanyNo As Integer
            Dim FieldsArr() As Object
            Dim ValuesArr() As Object
            Dim CurDate As String
            Dim CurTime As String
            Dim UserID As Integer
            ' Company and inserting user come from the session-wide PublicVariables, not from
            ' parameters, so the row belongs to the logged-in company and user. CInt throws if
            ' either RowID does not fit an Integer, and the general Catch below records that.
            CompanyNo = CInt(PublicVariables.CurrentCompanyInfo_.RowID)
            UserID = CInt(PublicVariables.CurrentUserInfo_.RowID)
            CurDate = FarsiDate.strFarsiDate
            CurTime = WelmeviaLibrary.Common.Common.MyFormatTime()

            ' FieldsArr and ValuesArr are kept in the same order, so each value sits at the
            ' position of its column: thirteen names match thirteen values, e.g. position 11
            ' InsertedBy receives UserID and position 1 GN_Company_ID receives CompanyNo.
            FieldsArr = New Object() {GN_Company_ID _
               , WF_Process_ID _
               , WF_Fix_ProcessStepStatus_ID _
               , WF_ProcessStep_ID_Previous _
               , WF_WorkflowRelations_ID _
               , SC_Roles_ID_Reciver _
               , SC_UserInfo_ID_Reciver _
               , RecordRowID _
               , UniqueIdentifierValue _
               , RowDesc _
               , InsertedBy _
               , FDateInsert _
               , FTimeInsert}

            ValuesArr = New Object() {CompanyNo _
                , WF_Process_ID_ _
                , WF_Fix_ProcessStepStatus_ID_ _
                , WF_ProcessStep_ID_Previous_ _
                , WF_WorkflowRelations_ID_ _
                , SC_Roles_ID_Reciver_ _
                , SC_UserInfo_ID_Reciver_ _
                , RecordRowID_ _
                , UniqueIdentifierValue_ _
                , RowDesc_ _
                , UserID _
                , CurDate _
                , CurTime}

            ' Replaces the placeholder command created above; Finally disposes whichever one Cmd
            ' holds, so Cmd is never Nothing there.
            Cmd = SQL_Builder.Build_Insert_Command(WF_ProcessStep.TableName_, FieldsArr, ValuesArr)
            ' Attaching the caller's transaction makes the insert part of that unit of work.
            ' Nothing here commits or rolls back, so that stays with the caller.
            With Cmd
                .Connection = Connection_
                .Transaction = Transaction_
            End With
            Count_Of_Affected_Rows = Cmd.ExecuteNonQuery

            ' Zero affected rows gives False without any error being recorded.
            If Count_Of_Affected_Rows > 0 Then
                Record_Saved_Successfully = True
            End If
        Catch sqlExc As SqlClient.SqlException
            ' ErrNumber joins the VB Err number and the SqlException ErrorCode as "number/code".
            ' The exception is not rethrown, so the caller sees only the False result.
            With PublicVariables.Err_
                .ErrDesc = sqlExc.Message
                .ErrNumber = Err.Number & "/" & sqlExc.ErrorCode
                .ErrRutine = ClassFullName_
            End With

        Catch Exc As Exception
            ' Any other exception, including a missing connection or a failed CInt, is recorded
            ' the same way but without an SQL error code.
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number

                .ErrRutine = ClassFullName_
            End With
        Finally
            ' Disposes the command only; the connection and transaction belong to the caller and
            ' stay open.
            Cmd.Dispose()
        End Try
        Return Record_Saved_Successfully
    End Function

    ''' <summary>
    ''' Sets the status of the step with the given RowID and stamps who changed it and when. Returns
    ''' True when a row matched; an unknown RowID gives False with nothing reported. Only
    ''' SqlException is caught, so other exceptions, such as a missing connection, reach the caller.
    ''' </summary>
    Public Function Update_WF_Fix_ProcessStepStatus_ID(ByVal RowID_ As Long, ByVal WF_Fix_ProcessStepStatus_ID_ As ERP_Common.Enums.WF_Fix_ProcessStepStatus) As Boolean

        Dim Record_Saved_Successfully As Boolean = False
        Dim Cmd As New SqlClient.SqlCommand
        Try
            Dim Count_Of_Affected_Rows As Integer
            Dim FieldsArr() As Object
            Dim ValuesArr() As Object
            Dim CurDate As String
            Dim CurTime As String
            Dim UserID As Integer
            ' Update user, date and time are taken at call time from the session and the local
            ' date/time helpers.
            UserID = CInt(PublicVariables.CurrentUserInfo_.RowID)
            CurDate = FarsiDate.strFarsiDate
            CurTime = WelmeviaLibrary.Common.Common.MyFormatTime()

            ' These two values are SQL text carrying the <<Sql_Keyword>> prefix rather than data:
            ' GETDATE() for the server time, and (RowUpdateVersion + 1), which for a row stored at
            ' version 4 yields 5.
            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

            ' Six names against six values in the same order; the where text is handed to the
            ' builder separately.
            FieldsArr = New Object() {WF_Fix_ProcessStepStatus_ID _
                , UpdatedBy _
                , FDateUpdate _
                , FTimeUpdate _
                , UpdateServerDateTime _
                , RowUpdateVersion}

            ValuesArr = New Object() {WF_Fix_ProcessStepStatus_ID_ _
                                    , UserID _
                                    , CurDate _
                                    , CurTime _
                                    , UpdateServerDateTime_ _
                                    , RowUpdateVersion_}

            Cmd = SQL_Builder.Build_Update_Command(WF_ProcessStep.TableName_, FieldsArr, ValuesArr, "(RowID = @RowID)")
            With Cmd
                .Connection = Connection_
                .Transaction = Transaction_
                ' The where clause given to the builder names @RowID, so this parameter has to be
                ' added after the build for the statement to run.
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            ' Affected rows above zero mean the RowID matched; zero leaves the result False.
            Count_Of_Affected_Rows = Cmd.ExecuteNonQuery
            If Count_Of_Affected_Rows > 0 Then
                Record_Saved_Successfully = True
            End If
        Catch sqlExc As SqlClient.SqlException
            ' The SQL error goes to Msg.ErrSql through Msg.GetFarsiException instead of Err_, so
            ' this method leaves PublicVariables.Err_ untouched.
            Msg.ErrSql(Msg.GetFarsiException(sqlExc))
        Finally
            Cmd.Dispose()
        End Try
        Return Record_Saved_Successfully
    End Function

    ''' <summary>
    ''' Same pattern as Update_WF_Fix_ProcessStepStatus_ID, but writes RecordRowID instead of the
    ''' status; the value is an Object and is passed through unchanged.
    ''' </summary>
    Public Function Update_RecordRowID(ByVal RowID_ As Long, ByVal RecordRowID_ As Object) As Boolean

        Dim Record_Saved_Successfully As Boolean = False
        Dim Cmd As New SqlClient.SqlCommand
        Try
            Dim Count_Of_Affected_Rows As Integer
            Dim FieldsArr() As Object
            Dim ValuesArr() As Object
            Dim CurDate As String
            Dim CurTime As String
            Dim UserID As Integer
            UserID = CInt(PublicVariables.CurrentUserInfo_.RowID)
            CurDate = FarsiDate.strFarsiDate
            CurTime = WelmeviaLibrary.Common.Common.MyFormatTime()

            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

            FieldsArr = New Object() {WF_ProcessStep.RecordRowID _
                , WF_ProcessStep.UpdatedBy _
                , WF_ProcessStep.FDateUpdate _
                , WF_ProcessStep.FTimeUpdate _
                , WF_ProcessStep.UpdateServerDateTime _
                , WF_ProcessStep.RowUpdateVersion}

            ValuesArr = New Object() {RecordRowID_ _
                                    , UserID _
                                    , CurDate _
                                    , CurTime _
                                    , UpdateServerDateTime_ _
                                    , RowUpdateVersion_}

            Cmd = SQL_Builder.Build_Update_Command(WF_ProcessStep.TableName_, FieldsArr, ValuesArr, "(RowID = @RowID)")
            With Cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Count_Of_Affected_Rows = Cmd.ExecuteNonQuery
            If Count_Of_Affected_Rows > 0 Then
                Record_Saved_Successfully = True
            End If
        Catch sqlExc As SqlClient.SqlException
            Msg.ErrSql(Msg.GetFarsiException(sqlExc))
        Finally
            Cmd.Dispose()
        End Try
        Return Record_Saved_Successfully
    End Function

    ''' <summary>
    ''' Same pattern, setting the result id. The id is typed As Object rather than as an enum, so
    ''' any value the column accepts can be passed.
    ''' </summary>
    Public Function Update_WF_Fix_ProcessStepResult_ID(ByVal RowID_ As Long, ByVal WF_Fix_ProcessStepResult_ID_ As Object) As Boolean

        Dim Record_Saved_Successfully As Boolean = False
        Dim Cmd As New SqlClient.SqlCommand
        Try
            Dim Count_Of_Affected_Rows As Integer
            Dim FieldsArr() As Object
            Dim ValuesArr() As Object
            Dim CurDate As String
            Dim CurTime As String
            Dim UserID As Integer
            UserID = CInt(PublicVariables.CurrentUserInfo_.RowID)
            CurDate = FarsiDate.strFarsiDate
            CurTime = WelmeviaLibrary.Common.Common.MyFormatTime()

            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

            FieldsArr = New Object() {WF_Fix_ProcessStepResult_ID _
                , UpdatedBy _
                , FDateUpdate _
                , FTimeUpdate _
                , UpdateServerDateTime _
                , RowUpdateVersion}

            ValuesArr = New Object() {WF_Fix_ProcessStepResult_ID_ _
                                    , UserID _
                                    , CurDate _
                                    , CurTime _
                                    , UpdateServerDateTime_ _
                                    , RowUpdateVersion_}

            Cmd = SQL_Builder.Build_Update_Command(WF_ProcessStep.TableName_, FieldsArr, ValuesArr, "(RowID = @RowID)")
            With Cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Count_Of_Affected_Rows = Cmd.ExecuteNonQuery
            If Count_Of_Affected_Rows > 0 Then
                Record_Saved_Successfully = True
            End If
        Catch sqlExc As SqlClient.SqlException
            Msg.ErrSql(Msg.GetFarsiException(sqlExc))
        Finally
            Cmd.Dispose()
        End Try
        Return Record_Saved_Successfully
    End Function

    ''' <summary>
    ''' Same pattern, writing FailDesc; the text is placed in the value array like any other value.
    ''' </summary>
    Public Function Update_FailDesc(ByVal RowID_ As Long, ByVal FailDesc_ As String) As Boolean

        Dim Record_Saved_Successfully As Boolean = False
        Dim Cmd As New SqlClient.SqlCommand
        Try
            Dim Count_Of_Affected_Rows As Integer
            Dim FieldsArr() As Object
            Dim ValuesArr() As Object
            Dim CurDate As String
            Dim CurTime As String
            Dim UserID As Integer
            UserID = CInt(PublicVariables.CurrentUserInfo_.RowID)
            CurDate = FarsiDate.strFarsiDate
            CurTime = WelmeviaLibrary.Common.Common.MyFormatTime()

            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

            FieldsArr = New Object() {WF_ProcessStep.FailDesc _
                , WF_ProcessStep.UpdatedBy _
                , WF_ProcessStep.FDateUpdate _
                , WF_ProcessStep.FTimeUpdate _
                , WF_ProcessStep.UpdateServerDateTime _
                , WF_ProcessStep.RowUpdateVersion}

            ValuesArr = New Object() {FailDesc_ _
                                    , UserID _
                                    , CurDate _
                                    , CurTime _
                                    , UpdateServerDateTime_ _
                                    , RowUpdateVersion_}

            Cmd = SQL_Builder.Build_Update_Command(WF_ProcessStep.TableName_, FieldsArr, ValuesArr, "(RowID = @RowID)")
            With Cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Count_Of_Affected_Rows = Cmd.ExecuteNonQuery
            If Count_Of_Affected_Rows > 0 Then
                Record_Saved_Successfully = True
            End If
        Catch sqlExc As SqlClient.SqlException
            Msg.ErrSql(Msg.GetFarsiException(sqlExc))
        Finally
            Cmd.Dispose()
        End Try
        Return Record_Saved_Successfully
    End Function

    ''' <summary>
    ''' Returns every column of the row with the given RowID as a DataTable, with zero rows when
    ''' none matches. Unlike the other reads, it rethrows after recording the error, so callers must
    ''' handle exceptions.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable


        Dim DS As New DataSet
        Dim DA As New SqlClient.SqlDataAdapter
        Dim Cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Cmd As New SqlClient.SqlCommand

        Try
            ' A private connection from CnString runs outside the caller's Transaction, under that
            ' connection's default isolation.
            Cn.Open()

            Cmd = SQL_Builder.Build_SelectAll_Command(WF_ProcessStep.TableName_, "RowID = @RowID")
            With Cmd
                .Connection = Cn
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            DA.SelectCommand = Cmd
            DA.Fill(DS)

        Catch sqlExc As SqlClient.SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = sqlExc.Message
                .ErrNumber = Err.Number & "/" & sqlExc.ErrorCode
                .ErrRutine = ClassFullName_
            End With
            ' Throw rethrows the original exception with its stack after Err_ is filled, and
            ' Finally still closes the connection.
            Throw

        Catch Exc As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_
            End With
            Throw
        Finally
            Cmd.Dispose()
            DA.Dispose()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try

        ' Fill creates a table for the result set even when it has no rows, so Tables(0) exists on
        ' the success path.
        Return DS.Tables(0)
    End Function

    ''' <summary>
    ''' Lists unread steps addressed to the current user in the current company whose process has
    ''' status Send, joined with names for the workflow, the current and previous function, the
    ''' role, the user and the previous step's result. Where_ is appended as raw SQL after WHERE
    ''' (1=1) on the outer query, so it must start with AND or OR and can refer only to columns of
    ''' the inner select. Errors are recorded in Err_ and an empty table is returned.
    ''' </summary>
    Public Function Select_RecivedProcessStepForCurrentUser(ByVal IsActive_ As ERP_Common.Enums.IsActive, ByVal Where_ As String) As DataTable
        Dim DS As New DataSet
        Dim DA As New SqlClient.SqlDataAdapter
        Dim Cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Cmd As New SqlClient.SqlCommand

        Try

            ' IsActive filter on the step row: HasBoth adds nothing, while IsTrue and IsFalse add
            ' a condition on A.IsActive. A value outside these three also adds nothing.
            Dim IsActiveWhere As String = ""
            Select Case IsActive_
                Case ERP_Common.Enums.IsActive.HasBoth
                    IsActiveWhere = ""
                Case ERP_Common.Enums.IsActive.IsTrue
                    IsActiveWhere = "and (A.IsActive=1)"
                Case ERP_Common.Enums.IsActive.IsFalse
                    IsActiveWhere = "and (A.IsActive=0)"
            End Select

            ' The inner query is wrapped below as subquery Q so that the caller's Where_ can use
            ' aliased output names such as SC_Roles_N_Previous, which this level's WHERE cannot
            ' see.
            Dim SQL_Builded_ As String
            SQL_Builded_ = ""
            SQL_Builded_ &= "SELECT A.*" & vbCrLf
            SQL_Builded_ &= ",FPSR.RowName AS WF_Fix_ProcessStepResult_N" & vbCrLf

            SQL_Builded_ &= ",P.WF_Workflow_ID AS WF_Process_WF_Workflow_ID" & vbCrLf

            SQL_Builded_ &= ",WR.WF_Workflow_ID" & vbCrLf
            SQL_Builded_ &= ",WR.WF_WorkflowFix_Function_ID_Left" & vbCrLf
            SQL_Builded_ &= ",WR.WF_WorkflowFix_Function_ID_Right" & vbCrLf

            SQL_Builded_ &= ",W.RowName AS WF_Workflow_N_Main" & vbCrLf

            SQL_Builded_ &= ",WFF.RowName AS WF_WorkflowFix_Function_N_Current" & vbCrLf
            SQL_Builded_ &= ",FF.RowName AS WF_Fix_Function_N_Current" & vbCrLf
            SQL_Builded_ &= ",FF.RowID AS WF_Fix_Function_ID_Current" & vbCrLf
            SQL_Builded_ &= ",FF.WF_Fix_FunctionType_ID AS WF_Fix_FunctionType_ID_Current" & vbCrLf
            SQL_Builded_ &= ",R.RowName AS SC_Roles_N_Current" & vbCrLf
            SQL_Builded_ &= ",U.RowName AS SC_UserInfo_N_Current" & vbCrLf

            SQL_Builded_ &= ",WFF2.RowName AS WF_WorkflowFix_Function_N_Previous" & vbCrLf
            SQL_Builded_ &= ",R2.RowName AS SC_Roles_N_Previous" & vbCrLf
            SQL_Builded_ &= ",U2.RowName AS SC_UserInfo_N_Previous" & vbCrLf
            SQL_Builded_ &= ",FPSR2.RowID AS WF_Fix_ProcessStepResult_ID_Previous" & vbCrLf
            SQL_Builded_ &= ",FPSR2.RowName AS WF_Fix_ProcessStepResult_N_Previous" & vbCrLf

            SQL_Builded_ &= "FROM WF_ProcessStep A " & vbCrLf
            ' All joins are LEFT JOINs, so a missing lookup row yields NULL name columns instead
            ' of dropping the step; only the WHERE on P below requires a match.
            SQL_Builded_ &= "LEFT JOIN WF_Fix_ProcessStepResult FPSR ON A.WF_Fix_ProcessStepResult_ID = FPSR.RowID" & vbCrLf
            SQL_Builded_ &= "LEFT JOIN WF_Process P ON A.WF_Process_ID = P.RowID" & vbCrLf
            SQL_Builded_ &= "LEFT JOIN WF_Workflow W ON P.WF_Workflow_ID = W.RowID" & vbCrLf
            SQL_Builded_ &= "LEFT JOIN WF_WorkflowRelations WR ON A.WF_WorkflowRelations_ID = WR.RowID" & vbCrLf
            SQL_Builded_ &= "LEFT JOIN WF_WorkflowFix_Function WFF ON WR.WF_WorkflowFix_Function_ID_Right = WFF.RowID" & vbCrLf
            SQL_Builded_ &= "LEFT JOIN WF_Fix_Function FF ON WFF.WF_Fix_Function_ID = FF.RowID" & vbCrLf
            SQL_Builded_ &= "LEFT JOIN SC_Roles R ON A.SC_Roles_ID_Reciver = R.RowID" & vbCrLf
            SQL_Builded_ &= "LEFT JOIN SC_UserInfo U ON A.SC_UserInfo_ID_Reciver = U.RowID" & vbCrLf


            ' PS is the step this one came from. Its result and receivers give the *_Previous
            ' columns, which are NULL when the previous id is empty.
            SQL_Builded_ &= "LEFT JOIN WF_ProcessStep PS ON A." & WF_ProcessStep.WF_ProcessStep_ID_Previous & " = PS.RowID" & vbCrLf
            SQL_Builded_ &= "LEFT JOIN WF_Fix_ProcessStepResult FPSR2 ON PS." & WF_ProcessStep.WF_Fix_ProcessStepResult_ID & " = FPSR2.RowID" & vbCrLf
            ' WR2 joins the same relation row as WR: WR supplies the Right function as the current
            ' one, and WR2 supplies the Left function as the previous one.
            SQL_Builded_ &= "LEFT JOIN WF_WorkflowRelations WR2 ON A.WF_WorkflowRelations_ID = WR2.RowID" & vbCrLf
            SQL_Builded_ &= "LEFT JOIN WF_WorkflowFix_Function WFF2 ON WR2.WF_WorkflowFix_Function_ID_Left = WFF2.RowID" & vbCrLf
            SQL_Builded_ &= "LEFT JOIN SC_Roles R2 ON PS." & WF_ProcessStep.SC_Roles_ID_Reciver & " = R2.RowID" & vbCrLf
            SQL_Builded_ &= "LEFT JOIN SC_UserInfo U2 ON PS." & WF_ProcessStep.SC_UserInfo_ID_Reciver & " = U2.RowID" & vbCrLf

            ' These four conditions are bound from session values and enums, and Where_ applies
            ' only to the outer query over Q, so a caller can narrow this set but not widen it.
            SQL_Builded_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SQL_Builded_ &= "AND (A.WF_Fix_ProcessStepStatus_ID = @WF_Fix_ProcessStepStatus_ID)" & vbCrLf
            SQL_Builded_ &= "AND (A.SC_UserInfo_ID_Reciver = @SC_UserInfo_ID_Reciver)" & vbCrLf
            ' P is LEFT JOINed, but this equality is never true when P is NULL, so steps whose
            ' process row is missing are excluded.
            SQL_Builded_ &= "AND (P.WF_Fix_ProcessStatus_ID = @WF_Fix_ProcessStatus_ID)" & vbCrLf
            SQL_Builded_ &= IsActiveWhere & vbCrLf
            SQL_Builded_ &= vbCrLf

            Dim SQL_EndBuilded_ As String

            SQL_EndBuilded_ = ""
            ' Reads without waiting on locks and may return rows from uncommitted transactions;
            ' the setting is issued on this connection in the same batch, before the SELECT.
            SQL_EndBuilded_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SQL_EndBuilded_ &= "SELECT * FROM " & vbCrLf
            SQL_EndBuilded_ &= "(" & SQL_Builded_ & ")Q" & vbCrLf
            ' WHERE (1=1) lets Where_ be empty or begin with AND; for example, Where_ = "AND
            ' (WF_Workflow_ID = 3)" keeps only the Q rows of that workflow.
            SQL_EndBuilded_ &= "WHERE (1=1) " & vbCrLf
            SQL_EndBuilded_ &= Where_ & vbCrLf
            SQL_EndBuilded_ &= vbCrLf

            Cn.Open()

            With Cmd
                .Connection = Cn
                .CommandType = CommandType.Text
                .CommandText = SQL_EndBuilded_
                ' Company and receiver come from the session, so the list is limited to whoever is
                ' logged in.
                .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@SC_UserInfo_ID_Reciver", ERP_Common.PublicVariables.CurrentUserInfo_.RowID)
                ' The enum values are bound as parameters: the step must be NotRead and its
                ' process must be Send.
                .Parameters.AddWithValue("@WF_Fix_ProcessStatus_ID", ERP_Common.Enums.WF_Fix_ProcessStatus.Send)
                .Parameters.AddWithValue("@WF_Fix_ProcessStepStatus_ID", ERP_Common.Enums.WF_Fix_ProcessStepStatus.NotRead)
            End With

            DA.SelectCommand = Cmd
            DA.Fill(DS)

        Catch sqlExc As SqlClient.SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = sqlExc.Message
                .ErrNumber = Err.Number & "/" & sqlExc.ErrorCode
                .ErrRutine = ClassFullName_
            End With

        Catch Exc As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number

                .ErrRutine = ClassFullName_
            End With
        Finally
            Cmd.Dispose()
            DA.Dispose()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try

        ' If an error stopped the method before Fill, DS has no table and an empty DataTable is
        ' returned. Callers cannot tell this apart from no matches without checking Err_.
        If DS.Tables.Count = 0 Then Return New DataTable
        Return DS.Tables(0)
    End Function

    ''' <summary>
    ''' Returns the process id of the given step, or -1 when no row matches, the value is NULL or an
    ''' error occurs. -1 is both the starting Result and the fallback passed to GetNumericValue.
    ''' </summary>
    Public Function Get_WF_Process_ID(ByVal RowID_ As Long) As Long
        Dim Result As Long = -1
        Dim Cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Cmd As New SqlClient.SqlCommand

        Try
            Dim SQL As String

            SQL = ""
            ' This is a dirty read: the value may come from a step that another transaction has
            ' written but not committed, including the caller's own open Transaction.
            SQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SQL &= "SELECT WF_Process_ID " & vbCrLf
            SQL &= "FROM WF_ProcessStep A" & vbCrLf
            SQL &= "WHERE (A.RowID = @RowID)" & vbCrLf
            SQL &= vbCrLf

            Cn.Open()

            With Cmd
                .Connection = Cn
                ' CommandTimeout is in seconds, so this lookup may wait up to 2000 s before
                ' failing.
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SQL
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            ' ExecuteScalar gives the first column of the first row, or Nothing when no row
            ' matches; that case falls back to -1.
            Result = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar(), -1)
        Catch sqlExc As SqlClient.SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = sqlExc.Message
                .ErrNumber = Err.Number & "/" & sqlExc.ErrorCode
                .ErrRutine = "ERP_DatabaseLayer.Workflow.WF_ProcessStep.Get_WF_Process_ID"
            End With

        Catch Exc As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number

                .ErrRutine = "ERP_DatabaseLayer.Workflow.WF_ProcessStep.Get_WF_Process_ID"
            End With

        Finally
            Cmd = Nothing
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try

        Return Result
    End Function

    ''' <summary>
    ''' Follows the step to its WF_WorkflowRelations row and returns that relation's
    ''' WF_Fix_AcceptCondition_ID, or -1 when there is no row, the value is NULL or an error occurs.
    ''' </summary>
    Public Function Get_WF_Fix_AcceptCondition_ID(ByVal RowID_ As Long) As Long
        Dim Result As Long = -1
        Dim Cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Cmd As New SqlClient.SqlCommand

        Try
            Dim SQL As String

            SQL = ""
            SQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SQL &= "SELECT WFR.WF_Fix_AcceptCondition_ID " & vbCrLf
            SQL &= "FROM WF_ProcessStep A" & vbCrLf
            ' With an INNER JOIN, a step without a matching relation row yields no row, which
            ' becomes -1 rather than an error.
            SQL &= "INNER JOIN WF_WorkflowRelations WFR ON A.WF_WorkflowRelations_ID = WFR.RowID" & vbCrLf
            SQL &= "WHERE (A.RowID = @RowID)" & vbCrLf
            SQL &= vbCrLf

            Cn.Open()

            With Cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SQL
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Result = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar(), -1)
        Catch sqlExc As SqlClient.SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = sqlExc.Message
                .ErrNumber = Err.Number & "/" & sqlExc.ErrorCode
                .ErrRutine = "ERP_DatabaseLayer.Workflow.WF_ProcessStep.Get_WF_Fix_AcceptCondition_ID"
            End With

        Catch Exc As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number

                .ErrRutine = "ERP_DatabaseLayer.Workflow.WF_ProcessStep.Get_WF_Fix_AcceptCondition_ID"
            End With

        Finally
            Cmd = Nothing
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try

        Return Result
    End Function

    ''' <summary>
    ''' Returns the Left function id of the step's relation, the one
    ''' Select_RecivedProcessStepForCurrentUser reports as the previous function. Returns -1 when
    ''' the value is missing or on error.
    ''' </summary>
    Public Function Get_WF_WorkflowFix_Function_ID_Left(ByVal RowID_ As Long) As Long
        Dim Result As Long = -1
        Dim Cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Cmd As New SqlClient.SqlCommand

        Try
            Dim SQL As String

            SQL = ""
            SQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            ' Same lookup shape as Get_WF_Fix_AcceptCondition_ID, differing only in the selected
            ' column.
            SQL &= "SELECT WFR.WF_WorkflowFix_Function_ID_Left " & vbCrLf
            SQL &= "FROM WF_ProcessStep A" & vbCrLf
            SQL &= "INNER JOIN WF_WorkflowRelations WFR ON A.WF_WorkflowRelations_ID = WFR.RowID" & vbCrLf
            SQL &= "WHERE (A.RowID = @RowID)" & vbCrLf
            SQL &= vbCrLf

            Cn.Open()

            With Cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SQL
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Result = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar(), -1)
        Catch sqlExc As SqlClient.SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = sqlExc.Message
                .ErrNumber = Err.Number & "/" & sqlExc.ErrorCode
                .ErrRutine = "ERP_DatabaseLayer.Workflow.WF_ProcessStep.Get_WF_WorkflowFix_Function_ID_Left"
            End With

        Catch Exc As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number

                .ErrRutine = "ERP_DatabaseLayer.Workflow.WF_ProcessStep.Get_WF_WorkflowFix_Function_ID_Left"
            End With

        Finally
            Cmd = Nothing
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try

        Return Result
    End Function

    ''' <summary>
    ''' Returns the Right function id of the step's relation, reported as the current function in
    ''' Select_RecivedProcessStepForCurrentUser. Returns -1 when the value is missing or on error.
    ''' </summary>
    Public Function Get_WF_WorkflowFix_Function_ID_Right(ByVal RowID_ As Long) As Long
        Dim Result As Long = -1
        Dim Cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Cmd As New SqlClient.SqlCommand

        Try
            Dim SQL As String

            SQL = ""
            SQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SQL &= "SELECT WFR.WF_WorkflowFix_Function_ID_Right " & vbCrLf
            SQL &= "FROM WF_ProcessStep A" & vbCrLf
            SQL &= "INNER JOIN WF_WorkflowRelations WFR ON A.WF_WorkflowRelations_ID = WFR.RowID" & vbCrLf
            SQL &= "WHERE (A.RowID = @RowID)" & vbCrLf
            SQL &= vbCrLf

            Cn.Open()

            With Cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SQL
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Result = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar(), -1)
        Catch sqlExc As SqlClient.SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = sqlExc.Message
                .ErrNumber = Err.Number & "/" & sqlExc.ErrorCode
                .ErrRutine = "ERP_DatabaseLayer.Workflow.WF_ProcessStep.Get_WF_WorkflowFix_Function_ID_Right"
            End With

        Catch Exc As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number

                .ErrRutine = "ERP_DatabaseLayer.Workflow.WF_ProcessStep.Get_WF_WorkflowFix_Function_ID_Right"
            End With

        Finally
            Cmd = Nothing
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try

        Return Result
    End Function

    ''' <summary>
    ''' Counts the process's steps whose status id is 1. COUNT(*) always returns one row, so a
    ''' process with no such steps gives 0, and -1 only signals an error recorded in Err_. Unlike
    ''' the other Get methods, no CommandTimeout is set, so the command's default applies.
    ''' </summary>
    Public Function Get_Count_UnderProcess(ByVal WF_Process_ID_ As Long) As Long
        Dim Result As Long = -1
        Dim Cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Cmd As New SqlClient.SqlCommand

        Try
            Dim SQL As String

            SQL = ""
            SQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SQL &= "SELECT COUNT(*) " & vbCrLf
            SQL &= "FROM WF_ProcessStep A" & vbCrLf
            SQL &= "WHERE (A.WF_Process_ID = @WF_Process_ID)" & vbCrLf
            ' The status is a literal here, not a parameter or the enum used elsewhere, so
            ' changing which steps are counted means editing this text.
            SQL &= "AND (A.WF_Fix_ProcessStepStatus_ID = 1)" & vbCrLf
            SQL &= vbCrLf

            Cn.Open()

            With Cmd
                .Connection = Cn
                .CommandType = CommandType.Text
                .CommandText = SQL
                .Parameters.AddWithValue("@WF_Process_ID", WF_Process_ID_)
            End With

            ' The count arrives as an Integer from ExecuteScalar and is widened to Long through
            ' GetNumericValue.
            Result = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar(), -1)
        Catch sqlExc As SqlClient.SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = sqlExc.Message
                .ErrNumber = Err.Number & "/" & sqlExc.ErrorCode
                .ErrRutine = "ERP_DatabaseLayer.Workflow.WF_ProcessStep.Get_Count_UnderProcess"
            End With

        Catch Exc As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number

                .ErrRutine = "ERP_DatabaseLayer.Workflow.WF_ProcessStep.Get_Count_UnderProcess"
            End With

        Finally
            Cmd = Nothing
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try

        Return Result
    End Function


End Class
End Namespace
