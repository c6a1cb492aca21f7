' Data-access layer for workflow relations, the rows that link a left workflow node
' (WF_WorkflowFix_Function) to a right one, with an optional acceptance condition. Writes
' (Insert_, Update_, Delete_) run on the Connection and Transaction the caller assigns, so several
' writes can share one transaction. Every read opens its own connection from
' PublicVariables.CnString under READ UNCOMMITTED and returns a DataTable or a scalar. Each query
' is filtered to the current company from PublicVariables. Failures are not rethrown: each method
' records the error into Err_ and returns its default (False, -1 or an empty table), so callers
' must check the return value.
Imports System.Data.SqlClient
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary.Common
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports ERP_Common.Enums

Namespace Workflow
''' <summary>
''' Column-name constants plus CRUD and graph-walking queries over the WF_WorkflowRelations table;
''' the constants are passed to SQL_Builder and also used to build the "_N" alias names that callers
''' read back.
''' </summary>
Public Class WF_WorkflowRelations

    ''' <summary>
    ''' Prefix joined with a method name to fill ErrRutine, so a logged error names the method that
    ''' raised it.
    ''' </summary>
    Const ClassFullName_ As String = "ERP_DatabaseLayer.Workflow.WF_WorkflowRelations."
    ''' <summary>
    ''' Table name handed to every SQL_Builder call; the hand-written queries below spell the same
    ''' name out literally, so renaming the table means editing both.
    ''' </summary>
    Public Const TableName_ As String = "WF_WorkflowRelations"
    Public Const RowID As String = "RowID"
    ''' <summary>
    ''' Insert_ fills this from the current company, and every read filters on it, so rows of other
    ''' companies are never returned.
    ''' </summary>
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const WF_Workflow_ID As String = "WF_Workflow_ID"
    Public Const WF_WorkflowFix_Function_ID_Left As String = "WF_WorkflowFix_Function_ID_Left"
    Public Const WF_WorkflowFix_Function_ID_Right As String = "WF_WorkflowFix_Function_ID_Right"
    ''' <summary>
    ''' Nullable column: Insert_ and Update_ store NULL here when the caller passes -1.
    ''' </summary>
    Public Const WF_Fix_AcceptCondition_ID As String = "WF_Fix_AcceptCondition_ID"
    ''' <summary>
    ''' Written only by Update_; Insert_ leaves it to whatever the table gives a new row.
    ''' </summary>
    Public Const IsActive As String = "IsActive"
    Public Const RowDesc As String = "RowDesc"

    ''' <summary>
    ''' Audit columns: Insert_ fills InsertedBy, FDateInsert and FTimeInsert, and Update_ fills the
    ''' Updated/FDate/FTime update set plus UpdateServerDateTime.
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
    ''' Update_ raises this by one on the server side at each update.
    ''' </summary>
    Public Const RowUpdateVersion As String = "RowUpdateVersion"
    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"


    ''' <summary>
    ''' Transaction used by Insert_, Update_ and Delete_; the Select methods ignore it and open
    ''' their own connection.
    ''' </summary>
    Public Property Transaction() As SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal Value As SqlTransaction)
            Transaction_ = Value
        End Set
    End Property

    ''' <summary>
    ''' Connection used by the write methods; it must be open and must own Transaction (if any)
    ''' before a write is called.
    ''' </summary>
    Public Property Connection() As SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal Value As SqlConnection)
            Connection_ = Value
        End Set
    End Property

    Private Transaction_ As SqlTransaction
    Private Connection_ As SqlConnection

    ''' <summary>
    ''' Binds the instance to a caller's connection and transaction so writes join that unit of
    ''' work.
    ''' </summary>
    Public Sub New(ByVal _Transaction As SqlTransaction, _
                    ByVal _Connection As SqlConnection)

        Transaction_ = _Transaction
        Connection_ = _Connection

    End Sub

    ''' <summary>
    ''' Leaves Connection and Transaction as Nothing; set both through the properties before calling
    ''' a write method, while the read methods work without them.
    ''' </summary>
    Public Sub New()


    End Sub


    ''' <summary>
    ''' Adds one relation row and returns True only when the INSERT reports at least one affected
    ''' row; company, user and local Farsi date/time are taken from the current session rather than
    ''' from parameters.
    ''' </summary>
    Public Function Insert_(ByVal WF_Workflow_ID_ As Long, _
                             ByVal WF_WorkflowFix_Function_ID_Left_ As Long, _
                             ByVal WF_WorkflowFix_Function_ID_Right_ As Long, _
                             ByVal WF_Fix_AcceptCondition_ID_ As Object, _
                             ByVal RowDesc_ As String, _
                             ByVal UniqueIdentifierValue_ As String) As Boolean

        Dim Sql_Command As New SqlCommand

        ' Default result, kept when an exception is caught below.
        Insert_ = False

        Try
            ' -1 is the "no condition" marker; swapping it for DBNull makes the column NULL, which
            ' Select_NextCandidate excludes on condition nodes.
            If WF_Fix_AcceptCondition_ID_ = -1 Then
                WF_Fix_AcceptCondition_ID_ = DBNull.Value
            End If

            ' Session values from PublicVariables; these must be filled before any insert, since
            ' they are read unconditionally here.
            Dim C_GN_Company_ID As Integer = PublicVariables.CurrentCompanyInfo_.RowID
            Dim C_InsertedBy As Integer = PublicVariables.CurrentUserInfo_.RowID
            Dim C_FDateInsert As String = WelmeviaLibrary.FarsiDate.strFarsiDate
            Dim C_FTimeInsert As String = WelmeviaLibrary.Common.Common.MyFormatTime()
            '------------------------------------------------------------------------------
            Dim Fields_() As Object = {WF_WorkflowRelations.GN_Company_ID, _
                                      WF_WorkflowRelations.WF_Workflow_ID, _
                                      WF_WorkflowRelations.WF_WorkflowFix_Function_ID_Left, _
                                      WF_WorkflowRelations.WF_WorkflowFix_Function_ID_Right, _
                                      WF_WorkflowRelations.WF_Fix_AcceptCondition_ID, _
                                      WF_WorkflowRelations.UniqueIdentifierValue, _
                                      WF_WorkflowRelations.RowDesc, _
                                      WF_WorkflowRelations.InsertedBy, _
                                      WF_WorkflowRelations.FDateInsert, _
                                      WF_WorkflowRelations.FTimeInsert _
                                      }

            Dim Values_() As Object = {C_GN_Company_ID, _
                                      WF_Workflow_ID_, _
                                      WF_WorkflowFix_Function_ID_Left_, _
                                      WF_WorkflowFix_Function_ID_Right_, _
                                      WF_Fix_AcceptCondition_ID_, _
                                      UniqueIdentifierValue_, _
                                      RowDesc_, _
                                      C_InsertedBy, _
                                      C_FDateInsert, _
                                      C_FTimeInsert _
                                        }

            '------------------------------------------------------------------------------
            Sql_Command = SQL_Builder.Build_Insert_Command(TableName_, Fields_, Values_)


            ' SQL_Builder returns a new command, which is then bound to the instance's connection
            ' and transaction.
            With Sql_Command
                .Connection = Connection_
                .Transaction = Transaction_
            End With


            ' Executes inside Transaction_ when one is set, so the row is only permanent once the
            ' caller commits.
            Dim RowsAffected As Integer = Sql_Command.ExecuteNonQuery()

            ' Zero affected rows leaves the result False without any error being recorded.
            If RowsAffected > 0 Then Insert_ = True

            '-----------------Error Handeling Part---------------------
        Catch SqlExc As SqlException
            ' SQL Server errors are stored in Err_ instead of propagating; ErrNumber joins the VB
            ' Err number and the provider ErrorCode with "/".
            With Err_
                .ErrDesc = SqlExc.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(SqlExc.ErrorCode)
                .ErrRutine = "ERP_DatabaseLayer.Workflow.WF_WorkflowRelations.Insert_"
            End With
        Catch Exc As Exception
            ' Any other failure, for example a Nothing Connection_, is recorded the same way,
            ' without the provider code.
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = "ERP_DatabaseLayer.Workflow.WF_WorkflowRelations.Insert_"
            End With

        Finally
            ' Runs on success and failure alike, releasing the command built by SQL_Builder.
            Sql_Command.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Changes the condition, description and active flag of one relation by RowID; its workflow
    ''' and both end nodes are not touched, so re-linking needs Delete_ then Insert_.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Long, _
                               ByVal WF_Fix_AcceptCondition_ID_ As Object, _
                               ByVal RowDesc_ As String, _
                               ByVal IsActive_ As Boolean _
                             ) As Boolean

        Dim Sql_Command As New SqlCommand

        ' Stays False when no row matches RowID_ or when an exception is caught.
        Update_ = False
        Try
            ' Same -1 to NULL mapping as Insert_, so a condition can be cleared by passing -1.
            If WF_Fix_AcceptCondition_ID_ = -1 Then
                WF_Fix_AcceptCondition_ID_ = DBNull.Value
            End If

            Dim C_UpdatedBy As Integer = PublicVariables.CurrentUserInfo_.RowID
            Dim C_FDateUpdate As String = WelmeviaLibrary.FarsiDate.strFarsiDate
            Dim C_FTimeUpdate As String = WelmeviaLibrary.Common.Common.MyFormatTime()
            ' Server time and the version bump are passed as SQL text tagged with the
            ' <<Sql_Keyword>> prefix in the same Values_ array as the plain values, rather than as
            ' computed client values; e.g. a row at version 4 is stored as 5.
            Dim C_UpdateServerDateTime As String = "<<Sql_Keyword>> GETDATE() "
            Dim C_RowUpdateVersion As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "
            '------------------------------------------------------------------------------
            Dim Fields_() As Object = {WF_WorkflowRelations.WF_Fix_AcceptCondition_ID, _
                                       WF_WorkflowRelations.RowDesc, _
                                       WF_WorkflowRelations.IsActive, _
                                       WF_WorkflowRelations.UpdatedBy, _
                                       WF_WorkflowRelations.FDateUpdate, _
                                       WF_WorkflowRelations.FTimeUpdate, _
                                       WF_WorkflowRelations.UpdateServerDateTime, _
                                       WF_WorkflowRelations.RowUpdateVersion _
                                      }

            ' Positional pairing with Fields_ again: index 6 carries GETDATE() for
            ' UpdateServerDateTime and index 7 the increment for RowUpdateVersion.
            Dim Values_() As Object = {WF_Fix_AcceptCondition_ID_, _
                                       RowDesc_, _
                                       IsActive_, _
                                       C_UpdatedBy, _
                                       C_FDateUpdate, _
                                       C_FTimeUpdate, _
                                       C_UpdateServerDateTime, _
                                       C_RowUpdateVersion _
                                        }
            '------------------------------------------------------------------------------
            Sql_Command = SQL_Builder.Build_Update_Command(TableName_, Fields_, Values_, _
                                         "(" & WF_WorkflowRelations.RowID & " = @" & WF_WorkflowRelations.RowID & ")")

            With Sql_Command
                .Connection = Connection_
                .Transaction = Transaction_
                ' The WHERE text passed to Build_Update_Command names @RowID, so that parameter
                ' has to be added here after the command is built.
                .Parameters.AddWithValue("@" & WF_WorkflowRelations.RowID, RowID_)

            End With

            ' RowsAffected is 1 when the RowID exists and 0 when it does not.
            Dim RowsAffected As Integer = Sql_Command.ExecuteNonQuery()

            If RowsAffected > 0 Then Update_ = True


            '-----------------Error Handeling Part---------------------
        Catch SqlExc As SqlException
            With Err_
                .ErrDesc = SqlExc.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(SqlExc.ErrorCode)
                .ErrRutine = "ERP_DatabaseLayer.Workflow.WF_WorkflowRelations.Update_"
            End With
        Catch Exc As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = "ERP_DatabaseLayer.Workflow.WF_WorkflowRelations.Update_"
            End With
        Finally
            Sql_Command.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Removes a relation by RowID inside the caller's transaction; returns False when nothing was
    ''' deleted or an error was recorded.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Long) As Boolean

        Dim Sql_Command As New SqlCommand
        Delete_ = False

        Try
            ' The single field/value pair is what Build_Delete_Command receives to identify the
            ' row to delete.
            Dim Fields_() As Object = {WF_WorkflowRelations.RowID}
            Dim Values_() As Object = {RowID_}

            Sql_Command = SQL_Builder.Build_Delete_Command(TableName_, Fields_, Values_)


            With Sql_Command
                .Connection = Connection_
                .Transaction = Transaction_
            End With

            ' A RowID already gone yields 0 rows and a False result, with nothing written to Err_.
            Dim RowsAffected As Integer = Sql_Command.ExecuteNonQuery()
            If RowsAffected > 0 Then Delete_ = True

            '-----------------Error Handeling Part---------------------
        Catch SqlExc As SqlException
            With Err_
                .ErrDesc = SqlExc.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(SqlExc.ErrorCode)
                .ErrRutine = "ERP_DatabaseLayer.Workflow.WF_WorkflowRelations.Delete_"
            End With
        Catch Exc As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = "ERP_DatabaseLayer.Workflow.WF_WorkflowRelations.Delete_"
            End With

        Finally
            Sql_Command.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Returns the raw columns of one relation, with no joined names; the table is empty if the
    ''' RowID is unknown or the query fails.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable

        ' Reads use a private connection opened and closed here, so they run outside any
        ' transaction set on this instance.
        Dim Connection = New SqlConnection(PublicVariables.CnString)
        Dim Sql_Command As New SqlCommand
        Dim Sql_DataAdapter As New SqlDataAdapter
        Dim DT As New DataSet


        Try
            Connection.Open()

            ' The condition string refers to @RowID, which is supplied as a parameter on the next
            ' lines.
            Sql_Command = SQL_Builder.Build_SelectAll_Command(TableName_, WF_WorkflowRelations.RowID & " = @" & WF_WorkflowRelations.RowID)

            With Sql_Command
                .Connection = Connection
                .Parameters.AddWithValue("@" & WF_WorkflowRelations.RowID, RowID_)
            End With

            Sql_DataAdapter.SelectCommand = Sql_Command
            ' Fill adds the result set as the DataSet's first table.
            Sql_DataAdapter.Fill(DT)

            '-----------------Error Handeling Part---------------------
        Catch SqlExc As SqlException
            With Err_
                .ErrDesc = SqlExc.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(SqlExc.ErrorCode)
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Catch Exc As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Finally
            Sql_Command.Dispose()
            Sql_DataAdapter.Dispose()
            ' The State check avoids closing a connection that Open never reached.
            If Connection.State = ConnectionState.Open Then Connection.Close()
        End Try
        ' When an exception stopped Fill, the DataSet has no table; an empty one is added so
        ' callers always get a non-null DataTable, though it has no columns.
        If DT.Tables.Count = 0 Then DT.Tables.Add()
        Return DT.Tables(0)
    End Function

    ''' <summary>
    ''' Lists every relation of one workflow for the current company, each row carrying display
    ''' names for the workflow, both end nodes, their functions and function types, the acceptance
    ''' condition and the audit users; Where_ narrows the result further.
    ''' </summary>
    Public Function Select_All(ByVal WF_Workflow_ID_ As Long, _
                               ByVal Where_ As String) As DataTable
        Dim Connection = New SqlConnection(PublicVariables.CnString)
        Dim Sql_Command As New SqlCommand
        Dim Sql_DataAdapter As New SqlDataAdapter
        Dim DT As New DataSet

        Try
            Dim SelectStr_ As String
            SelectStr_ = ""

            '------------------------------Main Select---------------------------
            SelectStr_ += "SELECT A.*" & vbCrLf

            ' Each joined name is aliased as the column constant plus "_N", e.g. WF_Workflow_ID_N,
            ' so a grid can show names next to IDs.
            SelectStr_ += ",WF.RowName AS " & WF_WorkflowRelations.WF_Workflow_ID & "_N" & vbCrLf
            SelectStr_ += ",WFF1.RowName AS " & WF_WorkflowRelations.WF_WorkflowFix_Function_ID_Left & "_N" & vbCrLf
            ' Left and right sides join the same tables under different aliases, so the function
            ' and type names get "_Left_N" and "_Right_N" suffixes to keep the columns apart.
            SelectStr_ += ",F1.RowName AS " & WF_Fix_Function.WF_Fix_Function_ID & "_Left_N" & vbCrLf
            SelectStr_ += ",FT1.RowName AS " & WF_Fix_Function.WF_Fix_FunctionType_ID & "_Left_N" & vbCrLf

            SelectStr_ += ",WFF2.RowName AS " & WF_WorkflowRelations.WF_WorkflowFix_Function_ID_Right & "_N" & vbCrLf
            SelectStr_ += ",F2.RowName AS " & WF_Fix_Function.WF_Fix_Function_ID & "_Right_N" & vbCrLf
            SelectStr_ += ",FT2.RowName AS " & WF_Fix_Function.WF_Fix_FunctionType_ID & "_Right_N" & vbCrLf
            ' Name of the workflow that the right node itself belongs to, joined through WFF2; it
            ' can differ from WF_Workflow_ID_N when a relation points into another workflow.
            SelectStr_ += ",WF2.RowName AS " & WF_WorkflowFix_Function.WF_Workflow_ID & "_Right_N" & vbCrLf

            ' LEFT JOIN keeps relations with a NULL condition; for them this name column is NULL.
            SelectStr_ += ",AC.RowName AS " & WF_WorkflowRelations.WF_Fix_AcceptCondition_ID & "_N" & vbCrLf

            ' Audit user names come from SC_UserInfo, joined twice for inserter and updater.
            SelectStr_ += ",U1." & SC_UserInfo.RowName & " AS " & WF_WorkflowRelations.InsertedBy & "_N" & vbCrLf
            SelectStr_ += ",U2." & SC_UserInfo.RowName & " AS " & WF_WorkflowRelations.UpdatedBy & "_N" & vbCrLf
            SelectStr_ += "FROM WF_WorkflowRelations A " & vbCrLf
            SelectStr_ += "LEFT JOIN WF_Workflow WF ON A.WF_Workflow_ID = WF.RowID" & vbCrLf
            SelectStr_ += "LEFT JOIN WF_WorkflowFix_Function WFF1 ON A.WF_WorkflowFix_Function_ID_Left = WFF1.RowID" & vbCrLf
            SelectStr_ += "LEFT JOIN WF_Fix_Function F1 ON WFF1.WF_Fix_Function_ID = F1.RowID" & vbCrLf
            SelectStr_ += "LEFT JOIN WF_Fix_FunctionType FT1 ON F1.WF_Fix_FunctionType_ID = FT1.RowID" & vbCrLf
            SelectStr_ += "LEFT JOIN WF_WorkflowFix_Function WFF2 ON A.WF_WorkflowFix_Function_ID_Right = WFF2.RowID" & vbCrLf
            SelectStr_ += "LEFT JOIN WF_Fix_Function F2 ON WFF2.WF_Fix_Function_ID = F2.RowID" & vbCrLf
            SelectStr_ += "LEFT JOIN WF_Fix_FunctionType FT2 ON F2.WF_Fix_FunctionType_ID = FT2.RowID" & vbCrLf
            SelectStr_ += "LEFT JOIN WF_Workflow WF2 ON WFF2.WF_Workflow_ID = WF2.RowID" & vbCrLf
            SelectStr_ += "LEFT JOIN WF_Fix_AcceptCondition AC ON A." & WF_WorkflowRelations.WF_Fix_AcceptCondition_ID & " = AC.RowID" & vbCrLf
            SelectStr_ += "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            SelectStr_ += "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
            ' Company and workflow filters sit inside the inner query so they always apply,
            ' whatever the caller adds in Where_.
            SelectStr_ += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SelectStr_ += "AND (A.WF_Workflow_ID = @WF_Workflow_ID)" & vbCrLf
            SelectStr_ += "" & vbCrLf
            '--------------------------------------------------------------------
            Dim StrSql As String
            StrSql = ""

            ' Dirty reads: rows written but not yet committed by other transactions, including one
            ' held by this class's own writes, can appear in the result.
            StrSql += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            StrSql += "SELECT * FROM " & vbCrLf
            ' Wrapping the main select as derived table Q lets Where_ filter on the computed alias
            ' columns such as the "_N" names.
            StrSql += "(" & SelectStr_ & ")Q" & vbCrLf
            StrSql += "WHERE (1=1) " & vbCrLf
            ' Where_ is appended raw after "WHERE (1=1)", so it must start with AND/OR or be
            ' empty; for instance "AND (IsActive = 1)".
            StrSql += Where_ & vbCrLf
            StrSql += "" & vbCrLf

            Connection.Open()


            With Sql_Command
                .Connection = Connection
                .CommandType = CommandType.Text
                .CommandText = StrSql
                ' Only company and workflow are parameters; anything in Where_ is literal SQL
                ' text.
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@WF_Workflow_ID", WF_Workflow_ID_)

            End With

            Sql_DataAdapter.SelectCommand = Sql_Command
            ' On a SQL error the DataSet stays empty and the code below returns an empty table.
            Sql_DataAdapter.Fill(DT)

            '-----------------Error Handeling Part---------------------
        Catch SqlExc As SqlException
            With Err_
                .ErrDesc = SqlExc.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(SqlExc.ErrorCode)
                .ErrRutine = "ERP_DatabaseLayer.Workflow.WF_WorkflowRelations.Select_All"
            End With
        Catch Exc As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = "ERP_DatabaseLayer.Workflow.WF_WorkflowRelations.Select_All"
            End With

        Finally
            Sql_Command.Dispose()
            Sql_DataAdapter.Dispose()
            If Connection.State = ConnectionState.Open Then Connection.Close()
        End Try
        If DT.Tables.Count = 0 Then DT.Tables.Add()
        Return DT.Tables(0)

    End Function


    ''' <summary>
    ''' Finds the relations whose left node is a Start-type function that the current user may run
    ''' through one of their roles; each returned row also carries the matching role and user name
    ''' and ID.
    ''' </summary>
    Public Function Select_StartForCurrentUser(ByVal IsActive_ As Enums.IsActive, _
                                 ByVal Where_ As String) As DataTable

        Dim Connection = New SqlConnection(PublicVariables.CnString)
        Dim Sql_Command As New SqlCommand
        Dim Sql_DataAdapter As New SqlDataAdapter
        Dim DT As New DataSet
        Try
            Dim IsActive_Where As String
            IsActive_Where = ""

            ' Unlike the other selects, the active filters here apply to both the relation (A) and
            ' its workflow (W); an enum value with no case leaves the filter empty, like All.
            Select Case IsActive_
                Case ERP_Common.Enums.IsActive.All
                    IsActive_Where = ""

                ' Active_Items requires both the relation and its workflow to be active; an active
                ' relation in an inactive workflow is dropped.
                Case ERP_Common.Enums.IsActive.Active_Items
                    IsActive_Where = "and (A.IsActive=1)" & vbCrLf
                    IsActive_Where &= "and (W.IsActive=1)" & vbCrLf
                Case ERP_Common.Enums.IsActive.InActive_Items

                    IsActive_Where = "and (A.IsActive=0)" & vbCrLf
                    IsActive_Where &= "and (W.IsActive=0)" & vbCrLf

            End Select
            '------------------------------Main Select---------------------------
            Dim SelectStr_ As String
            SelectStr_ = ""

            ' Alias columns here use plain "_N" and "_ID" suffixes since only the left side is
            ' joined.
            SelectStr_ += "SELECT A.*" & vbCrLf
            SelectStr_ += ",W.RowName AS " & WF_WorkflowRelations.WF_Workflow_ID & "_N" & vbCrLf
            SelectStr_ += ",WFF.RowName AS " & WF_WorkflowRelations.WF_WorkflowFix_Function_ID_Left & "_N" & vbCrLf
            SelectStr_ += ",FF.RowName AS " & WF_Fix_Function.WF_Fix_Function_ID & "_N" & vbCrLf
            SelectStr_ += ",FFT.RowName AS " & WF_Fix_Function.WF_Fix_FunctionType_ID & "_N" & vbCrLf

            ' Role and user columns come from the role link chain joined below; one relation
            ' yields one row per matching role, so a user holding two roles linked to the same
            ' start node gets two rows.
            SelectStr_ += ",R.RowName AS " & SC_Roles.SC_Roles_ID & "_N" & vbCrLf
            SelectStr_ += ",R.RowID AS " & SC_Roles.SC_Roles_ID & "_ID" & vbCrLf
            SelectStr_ += ",U.RowName AS " & SC_UserInfo.SC_UserInfo_ID & "_N" & vbCrLf
            SelectStr_ += ",U.RowID AS " & SC_UserInfo.SC_UserInfo_ID & "_ID" & vbCrLf

            SelectStr_ += "FROM WF_WorkflowRelations A " & vbCrLf
            SelectStr_ += "LEFT JOIN WF_Workflow W ON A.WF_Workflow_ID = W.RowID" & vbCrLf
            SelectStr_ += "LEFT JOIN WF_WorkflowFix_Function WFF ON A.WF_WorkflowFix_Function_ID_Left = WFF.RowID" & vbCrLf
            SelectStr_ += "LEFT JOIN WF_Fix_Function FF ON WFF.WF_Fix_Function_ID = FF.RowID" & vbCrLf
            SelectStr_ += "LEFT JOIN WF_Fix_FunctionType FFT ON FF.WF_Fix_FunctionType_ID = FFT.RowID" & vbCrLf

            ' Left node to role link, role to user-role link, then role and user rows.
            SelectStr_ += "LEFT JOIN SC_Roles_WF_WorkflowFix_Function RWFF ON WFF.RowID = RWFF.WF_WorkflowFix_Function_ID " & vbCrLf
            SelectStr_ += "LEFT JOIN SC_UserInfoRoles UR ON RWFF.SC_Roles_ID = UR.SC_Roles_ID" & vbCrLf
            SelectStr_ += "LEFT JOIN SC_Roles R ON UR.SC_Roles_ID = R.RowID" & vbCrLf
            SelectStr_ += "LEFT JOIN SC_UserInfo U ON UR.SC_UserInfo_ID = U.RowID" & vbCrLf
            ' Function type is compared to the Start enum value passed as a parameter below.
            SelectStr_ += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SelectStr_ += "AND (FF.WF_Fix_FunctionType_ID = @WF_Fix_FunctionType_ID)" & vbCrLf
            ' Keeps only left nodes linked to at least one role held by @SC_UserInfo_ID.
            SelectStr_ += "AND (WFF.RowID IN (SELECT RWFF.WF_WorkflowFix_Function_ID FROM SC_Roles_WF_WorkflowFix_Function RWFF" & vbCrLf
            SelectStr_ += "	    WHERE (RWFF.SC_Roles_ID IN(SELECT UR.SC_Roles_ID FROM SC_UserInfoRoles UR WHERE (UR.SC_UserInfo_ID = @SC_UserInfo_ID ) ))))" & vbCrLf
            ' Filtering U to the current user limits the role columns to that user's roles and
            ' drops rows where the LEFT JOINs found no user.
            SelectStr_ += "AND (U.RowID = @SC_UserInfo_ID)" & vbCrLf

            ' Active filter appended after the role conditions; it is empty for All.
            SelectStr_ += IsActive_Where & vbCrLf
            SelectStr_ += "" & vbCrLf
            '---------------------------------------------------------------------
            Dim StrSql As String
            StrSql = ""

            ' Same dirty-read prefix and Q wrapper as the other selects; Where_ again needs a
            ' leading AND.
            StrSql += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            StrSql += "SELECT * FROM " & vbCrLf
            StrSql += "(" & SelectStr_ & ")Q" & vbCrLf
            StrSql += "WHERE (1=1) " & vbCrLf
            StrSql += Where_ & vbCrLf
            StrSql += "" & vbCrLf

            Connection.Open()


            With Sql_Command
                .Connection = Connection
                .CommandType = CommandType.Text
                .CommandText = StrSql
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@SC_UserInfo_ID", PublicVariables.CurrentUserInfo_.RowID)
                ' The Start enum member is what makes this a start-node query;
                ' Get_RowID_StartRelation uses the same value.
                .Parameters.AddWithValue("@WF_Fix_FunctionType_ID", ERP_Common.Enums.WF_Fix_FunctionType.Start)
            End With

            Sql_DataAdapter.SelectCommand = Sql_Command
            Sql_DataAdapter.Fill(DT)

            '-----------------Error Handeling Part---------------------
        Catch SqlExc As SqlException
            With Err_
                .ErrDesc = SqlExc.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(SqlExc.ErrorCode)
                .ErrRutine = ClassFullName_ & "Select_StartForCurrentUser"
            End With
        Catch Exc As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Select_StartForCurrentUser"
            End With

        Finally
            Sql_Command.Dispose()
            Sql_DataAdapter.Dispose()
            If Connection.State = ConnectionState.Open Then Connection.Close()
        End Try
        If DT.Tables.Count = 0 Then DT.Tables.Add()
        Return DT.Tables(0)

    End Function

    ''' <summary>
    ''' Lists the outgoing relations from a given left node, with the right node's function, type
    ''' and the roles and users allowed to act on it; when the left node's function is of Condition
    ''' type, only branches matching the given acceptance condition survive.
    ''' </summary>
    Public Function Select_NextCandidate(ByVal IsActive_ As Enums.IsActive, _
                                 ByVal WF_WorkflowFix_Function_ID_Left_ As Long, _
                                 ByVal WF_Fix_AcceptCondition_ID_ As Integer, _
                                 ByVal Where_ As String) As DataTable

        Dim Connection = New SqlConnection(PublicVariables.CnString)
        Dim Sql_Command As New SqlCommand
        Dim Sql_DataAdapter As New SqlDataAdapter
        Dim DT As New DataSet
        Try
            Dim IsActive_Where As String
            IsActive_Where = ""

            ' Only the relation's own IsActive is filtered here, not the workflow's.
            Select Case IsActive_
                Case ERP_Common.Enums.IsActive.All
                    IsActive_Where = ""

                Case ERP_Common.Enums.IsActive.Active_Items
                    IsActive_Where = "and (A.IsActive=1)"

                Case ERP_Common.Enums.IsActive.InActive_Items
                    IsActive_Where = "and (A.IsActive=0)"

            End Select
            '---------------------------------
            Dim WF_Workflow_ID_ As Long
            ' The two lookups below go node -> fix function -> function type; both variables start
            ' at -1 so a missing row leaves the type at -1, which is not Condition.
            Dim UBound_ As Integer
            Dim WF_WorkflowFix_Function_ As New WF_WorkflowFix_Function
            ' Loads the left node row through its own data-access class.
            Dim DT_WF_WorkflowFix_Function As DataTable = WF_WorkflowFix_Function_.Select_By_RowID(WF_WorkflowFix_Function_ID_Left_)
            WF_Workflow_ID_ = -1
            If DT_WF_WorkflowFix_Function.Rows.Count > 0 Then
                ' Despite the variable name, the value read is the node's WF_Fix_Function_ID,
                ' which the next lookup uses.
                WF_Workflow_ID_ = CType(Validating.GetNumericValue(DT_WF_WorkflowFix_Function.Rows(0)(WF_Fix_Function.WF_Fix_Function_ID), -1), Long)
            End If
            '-----------------
            Dim WF_Fix_Function_ As New WF_Fix_Function
            ' Fix function row for the left node, giving its function type.
            Dim DT_WF_Fix_Function As DataTable = WF_Fix_Function_.Select_By_RowID(WF_Workflow_ID_)
            UBound_ = -1
            If DT_WF_Fix_Function.Rows.Count > 0 Then
                ' UBound_ ends up holding the function type ID of the left node, or -1.
                UBound_ = CType(Validating.GetNumericValue(DT_WF_Fix_Function.Rows(0)(WF_Fix_Function.WF_Fix_FunctionType_ID), -1), Integer)
            End If
            '------------------------------------------------------------------------------
            Dim HasConditionNextWay As Boolean
            HasConditionNextWay = False
            ' Only a Condition-type left node triggers the extra acceptance-condition filter; for
            ' any other type every outgoing relation is returned.
            If UBound_ = ERP_Common.Enums.WF_Fix_FunctionType.Condition Then
                HasConditionNextWay = True
            End If
            '------------------------------Main Select---------------------------
            Dim SelectStr_ As String
            SelectStr_ = ""
            ' Columns for the target side carry "_N_To" or "_ID_To" suffixes, keeping them apart
            ' from the relation's own columns in A.*.
            SelectStr_ += "SELECT A.*" & vbCrLf
            SelectStr_ += ",W.RowName AS " & WF_WorkflowRelations.WF_Workflow_ID & "_N" & vbCrLf

            SelectStr_ += ",WFF2.RowName AS " & WF_WorkflowRelations.WF_WorkflowFix_Function_ID_Right & "_N_To" & vbCrLf
            SelectStr_ += ",FF2.RowName AS " & WF_Fix_Function.WF_Fix_Function_ID & "_N_To" & vbCrLf
            SelectStr_ += ",FFT2.RowName AS " & WF_Fix_Function.WF_Fix_FunctionType_ID & "_N_To" & vbCrLf
            SelectStr_ += ",FFT2.RowID AS " & WF_Fix_Function.WF_Fix_FunctionType_ID & "_To" & vbCrLf


            SelectStr_ += ",R.RowName AS " & SC_Roles.SC_Roles_ID & "_N_To" & vbCrLf
            SelectStr_ += ",R.RowID AS " & SC_Roles.SC_Roles_ID & "_ID_To" & vbCrLf
            SelectStr_ += ",U.RowName AS " & SC_UserInfo.SC_UserInfo_ID & "_N_To" & vbCrLf
            SelectStr_ += ",U.RowID AS " & SC_UserInfo.SC_UserInfo_ID & "_ID_To" & vbCrLf

            SelectStr_ += "FROM WF_WorkflowRelations A " & vbCrLf
            SelectStr_ += "LEFT JOIN WF_Workflow W ON A.WF_Workflow_ID = W.RowID" & vbCrLf

            SelectStr_ += "LEFT JOIN WF_WorkflowFix_Function WFF2 ON A.WF_WorkflowFix_Function_ID_Right = WFF2.RowID" & vbCrLf
            SelectStr_ += "LEFT JOIN WF_Fix_Function FF2 ON WFF2.WF_Fix_Function_ID = FF2.RowID" & vbCrLf
            SelectStr_ += "LEFT JOIN WF_Fix_FunctionType FFT2 ON FF2.WF_Fix_FunctionType_ID = FFT2.RowID" & vbCrLf

            ' Role and user joins are on the right node, so rows show who can act on the next
            ' step; one relation gives one row per role-user pair, or a single row with NULLs when
            ' none is linked.
            SelectStr_ += "LEFT JOIN SC_Roles_WF_WorkflowFix_Function RWFF ON WFF2.RowID = RWFF.WF_WorkflowFix_Function_ID " & vbCrLf
            SelectStr_ += "LEFT JOIN SC_UserInfoRoles UR ON RWFF.SC_Roles_ID = UR.SC_Roles_ID" & vbCrLf
            SelectStr_ += "LEFT JOIN SC_Roles R ON UR.SC_Roles_ID = R.RowID" & vbCrLf
            SelectStr_ += "LEFT JOIN SC_UserInfo U ON UR.SC_UserInfo_ID = U.RowID" & vbCrLf

            SelectStr_ += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            ' Restricts to edges leaving the given node.
            SelectStr_ += "AND (A.WF_WorkflowFix_Function_ID_Left = @WF_WorkflowFix_Function_ID_Left)" & vbCrLf
            If HasConditionNextWay = True Then
                ' Keeps a branch when its condition equals the caller's value or equals the fixed
                ' value 3; e.g. with a caller value of 1, branches with 1 or 3 are kept and a
                ' branch with 2 is dropped.
                SelectStr_ += "AND ((A." & WF_WorkflowRelations.WF_Fix_AcceptCondition_ID & " = @" & WF_WorkflowRelations.WF_Fix_AcceptCondition_ID & ") OR (A." & WF_WorkflowRelations.WF_Fix_AcceptCondition_ID & " = 3)) " & vbCrLf
                ' Branches with a NULL condition, stored when -1 was passed to Insert_ or Update_,
                ' are excluded from a Condition node.
                SelectStr_ += "AND (A." & WF_WorkflowRelations.WF_Fix_AcceptCondition_ID & " IS NOT NULL) " & vbCrLf

            End If
            ' Active filter comes after the condition clause; with All it adds only a blank line.
            SelectStr_ += IsActive_Where & vbCrLf
            SelectStr_ += "" & vbCrLf
            '---------------------------------------------------------------------
            Dim StrSql As String
            StrSql = ""

            StrSql += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            StrSql += "SELECT * FROM " & vbCrLf
            StrSql += "(" & SelectStr_ & ")Q" & vbCrLf
            StrSql += "WHERE (1=1) " & vbCrLf
            StrSql += Where_ & vbCrLf
            StrSql += "" & vbCrLf

            Connection.Open()


            With Sql_Command
                .Connection = Connection
                .CommandType = CommandType.Text
                .CommandText = StrSql
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@WF_WorkflowFix_Function_ID_Left", WF_WorkflowFix_Function_ID_Left_)
                ' The parameter is always added; when the node is not a Condition type the SQL
                ' never refers to it.
                .Parameters.AddWithValue("@WF_Fix_AcceptCondition_ID", WF_Fix_AcceptCondition_ID_)

            End With

            Sql_DataAdapter.SelectCommand = Sql_Command
            Sql_DataAdapter.Fill(DT)

            '-----------------Error Handeling Part---------------------
        Catch SqlExc As SqlException
            With Err_
                .ErrDesc = SqlExc.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(SqlExc.ErrorCode)
                .ErrRutine = ClassFullName_ & "Select_NextCandidate"
            End With
        Catch Exc As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Select_NextCandidate"
            End With

        Finally
            Sql_Command.Dispose()
            Sql_DataAdapter.Dispose()
            If Connection.State = ConnectionState.Open Then Connection.Close()
        End Try
        If DT.Tables.Count = 0 Then DT.Tables.Add()
        Return DT.Tables(0)

    End Function

    ''' <summary>
    ''' Returns the RowID of the workflow's relation whose left node has a Start-type function, or
    ''' -1 when none is found or an error was recorded.
    ''' </summary>
    Public Function Get_RowID_StartRelation(ByVal WF_Workflow_ID_ As Long) As Long

        Dim Connection = New SqlConnection(PublicVariables.CnString)
        Dim Sql_Command As New SqlCommand
        ' -1 is the not-found result, kept when ExecuteScalar fails.
        Dim StartRowID As Long = -1

        Try
            Dim StrSql As String
            StrSql = ""

            StrSql += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            ' Only the RowID column is read, so ExecuteScalar can return it directly.
            StrSql += "SELECT A.RowID " & vbCrLf
            StrSql += "FROM WF_WorkflowRelations A" & vbCrLf
            StrSql += "LEFT JOIN WF_WorkflowFix_Function WFF ON A.WF_WorkflowFix_Function_ID_Left = WFF.RowID " & vbCrLf
            StrSql += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            StrSql += "AND (A.WF_Workflow_ID = @WF_Workflow_ID)" & vbCrLf
            ' Start detection uses the function type of the left node's fix function, matched
            ' through a subquery.
            StrSql += "AND (WFF.WF_Fix_Function_ID IN (SELECT F.RowID FROM WF_Fix_Function F WHERE F.WF_Fix_FunctionType_ID = @WF_Fix_FunctionType_ID)) " & vbCrLf
            StrSql += "" & vbCrLf
            '------------------------------------------------------------------------------
            Connection.Open()


            With Sql_Command
                .Connection = Connection
                .CommandType = CommandType.Text
                .CommandText = StrSql
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@WF_Workflow_ID", WF_Workflow_ID_)
                .Parameters.AddWithValue("@WF_Fix_FunctionType_ID", ERP_Common.Enums.WF_Fix_FunctionType.Start)

            End With

            ' ExecuteScalar takes the first row only; with several start relations the one
            ' returned is not fixed since there is no ORDER BY, and no rows gives Nothing, handled
            ' by the -1 fallback.
            StartRowID = CType(Validating.GetNumericValue(Sql_Command.ExecuteScalar(), -1), Long)

            '-----------------Error Handeling Part---------------------
        Catch SqlExc As SqlException
            With Err_
                .ErrDesc = SqlExc.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(SqlExc.ErrorCode)
                .ErrRutine = ClassFullName_
            End With
        Catch Exc As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_
            End With

        Finally
            ' Unlike the DataTable methods, the command here is released by dropping the
            ' reference; the connection is still closed.
            Sql_Command = Nothing
            If Connection.State = ConnectionState.Open Then Connection.Close()
        End Try
        ' Returned after the Try so both the found and the failure paths reach it.
        Return StartRowID

    End Function

    ''' <summary>
    ''' Lists outgoing relations from a node with the right node's names and function type ID,
    ''' without any role data or condition filtering.
    ''' </summary>
    Public Function Select_NextNodes(ByVal IsActive_ As Enums.IsActive, _
                                ByVal WF_WorkflowFix_Function_ID_Left_ As Long, _
                                ByVal Where_ As String) As DataTable

        Dim Connection = New SqlConnection(PublicVariables.CnString)
        Dim Sql_Command As New SqlCommand
        Dim Sql_DataAdapter As New SqlDataAdapter
        Dim DT As New DataSet

        Try
            Dim IsActive_Where As String
            IsActive_Where = ""

            ' Filters only A.IsActive; All or an unmatched value adds no clause.
            Select Case IsActive_
                Case ERP_Common.Enums.IsActive.All
                    IsActive_Where = ""

                Case ERP_Common.Enums.IsActive.Active_Items
                    IsActive_Where = "and (A.IsActive=1)"

                Case ERP_Common.Enums.IsActive.InActive_Items
                    IsActive_Where = "and (A.IsActive=0)"

            End Select
            '------------------------------Main Select---------------------------
            Dim SelectStr_ As String
            SelectStr_ = ""
            ' The function type ID column (_ID_To) lets a caller branch on the next node's type
            ' without another query.
            SelectStr_ += "SELECT A.*" & vbCrLf
            SelectStr_ += ",W.RowName AS " & WF_WorkflowRelations.WF_Workflow_ID & "_N" & vbCrLf

            SelectStr_ += ",WFF2.RowName AS " & WF_WorkflowRelations.WF_WorkflowFix_Function_ID_Right & "_N_To" & vbCrLf
            SelectStr_ += ",FF2.RowName AS " & WF_Fix_Function.WF_Fix_Function_ID & "_N_To" & vbCrLf
            SelectStr_ += ",FFT2.RowName AS " & WF_Fix_Function.WF_Fix_FunctionType_ID & "_N_To" & vbCrLf
            SelectStr_ += ",FFT2.RowID AS " & WF_Fix_Function.WF_Fix_FunctionType_ID & "_ID_To" & vbCrLf

            SelectStr_ += "FROM WF_WorkflowRelations A " & vbCrLf
            SelectStr_ += "LEFT JOIN WF_Workflow W ON A.WF_Workflow_ID = W.RowID" & vbCrLf

            SelectStr_ += "LEFT JOIN WF_WorkflowFix_Function WFF2 ON A.WF_WorkflowFix_Function_ID_Right = WFF2.RowID" & vbCrLf
            SelectStr_ += "LEFT JOIN WF_Fix_Function FF2 ON WFF2.WF_Fix_Function_ID = FF2.RowID" & vbCrLf
            SelectStr_ += "LEFT JOIN WF_Fix_FunctionType FFT2 ON FF2.WF_Fix_FunctionType_ID = FFT2.RowID" & vbCrLf

            SelectStr_ += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            ' Filters by left node only, not by workflow, so edges into any workflow are listed.
            SelectStr_ += "AND (A.WF_WorkflowFix_Function_ID_Left = @WF_WorkflowFix_Function_ID_Left)" & vbCrLf
            SelectStr_ += IsActive_Where & vbCrLf
            SelectStr_ += "" & vbCrLf
            '---------------------------------------------------------------------
            Dim StrSql As String
            StrSql = ""

            ' Same dirty-read prefix and derived table Q; Where_ must begin with AND or be empty.
            StrSql += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            StrSql += "SELECT * FROM " & vbCrLf
            StrSql += "(" & SelectStr_ & ")Q" & vbCrLf
            StrSql += "WHERE (1=1) " & vbCrLf
            StrSql += Where_ & vbCrLf
            StrSql += "" & vbCrLf

            Connection.Open()


            With Sql_Command
                .Connection = Connection
                .CommandType = CommandType.Text
                .CommandText = StrSql
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@WF_WorkflowFix_Function_ID_Left", WF_WorkflowFix_Function_ID_Left_)
            End With

            Sql_DataAdapter.SelectCommand = Sql_Command
            Sql_DataAdapter.Fill(DT)

            '-----------------Error Handeling Part---------------------
        Catch SqlExc As SqlException
            With Err_
                .ErrDesc = SqlExc.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(SqlExc.ErrorCode)
                .ErrRutine = ClassFullName_ & "Select_NextNodes"
            End With
        Catch Exc As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Select_NextNodes"
            End With

        Finally
            Sql_Command.Dispose()
            Sql_DataAdapter.Dispose()
            If Connection.State = ConnectionState.Open Then Connection.Close()
        End Try
        If DT.Tables.Count = 0 Then DT.Tables.Add()
        ' Empty table fallback when the query failed, as in the other selects.
        Return DT.Tables(0)

    End Function


    ''' <summary>
    ''' Builds the same query, parameters and result as Select_NextNodes; changing one does not
    ''' change the other.
    ''' </summary>
    Public Function Select_NextFunctions(ByVal IsActive_ As Enums.IsActive, _
                               ByVal WF_WorkflowFix_Function_ID_Left_ As Long, _
                               ByVal Where_ As String) As DataTable

        Dim Connection = New SqlConnection(PublicVariables.CnString)
        Dim Sql_Command As New SqlCommand
        Dim Sql_DataAdapter As New SqlDataAdapter
        Dim DT As New DataSet
        Try
            Dim IsActive_Where As String
            IsActive_Where = ""

            Select Case IsActive_
                Case ERP_Common.Enums.IsActive.All
                    IsActive_Where = ""

                Case ERP_Common.Enums.IsActive.Active_Items
                    IsActive_Where = "and (A.IsActive=1)"

                Case ERP_Common.Enums.IsActive.InActive_Items
                    IsActive_Where = "and (A.IsActive=0)"

            End Select
            '------------------------------Main Select---------------------------
            Dim SelectStr_ As String
            SelectStr_ = ""
            ' Aliases match Select_NextNodes exactly, so callers can read either result with the
            ' same column names.
            SelectStr_ += "SELECT A.*" & vbCrLf
            SelectStr_ += ",W.RowName AS " & WF_WorkflowRelations.WF_Workflow_ID & "_N" & vbCrLf

            SelectStr_ += ",WFF2.RowName AS " & WF_WorkflowRelations.WF_WorkflowFix_Function_ID_Right & "_N_To" & vbCrLf
            SelectStr_ += ",FF2.RowName AS " & WF_Fix_Function.WF_Fix_Function_ID & "_N_To" & vbCrLf
            SelectStr_ += ",FFT2.RowName AS " & WF_Fix_Function.WF_Fix_FunctionType_ID & "_N_To" & vbCrLf
            SelectStr_ += ",FFT2.RowID AS " & WF_Fix_Function.WF_Fix_FunctionType_ID & "_ID_To" & vbCrLf


            SelectStr_ += "FROM WF_WorkflowRelations A " & vbCrLf
            SelectStr_ += "LEFT JOIN WF_Workflow W ON A.WF_Workflow_ID = W.RowID" & vbCrLf

            SelectStr_ += "LEFT JOIN WF_WorkflowFix_Function WFF2 ON A.WF_WorkflowFix_Function_ID_Right = WFF2.RowID" & vbCrLf
            SelectStr_ += "LEFT JOIN WF_Fix_Function FF2 ON WFF2.WF_Fix_Function_ID = FF2.RowID" & vbCrLf
            SelectStr_ += "LEFT JOIN WF_Fix_FunctionType FFT2 ON FF2.WF_Fix_FunctionType_ID = FFT2.RowID" & vbCrLf

            ' Company and left-node filters; Where_ can add conditions on the aliased columns
            ' later.
            SelectStr_ += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SelectStr_ += "AND (A.WF_WorkflowFix_Function_ID_Left = @WF_WorkflowFix_Function_ID_Left)" & vbCrLf
            SelectStr_ += IsActive_Where & vbCrLf
            SelectStr_ += "" & vbCrLf
            '---------------------------------------------------------------------
            Dim StrSql As String
            StrSql = ""

            StrSql += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            StrSql += "SELECT * FROM " & vbCrLf
            StrSql += "(" & SelectStr_ & ")Q" & vbCrLf
            StrSql += "WHERE (1=1) " & vbCrLf
            ' Raw caller text appended after WHERE (1=1).
            StrSql += Where_ & vbCrLf
            StrSql += "" & vbCrLf

            Connection.Open()


            With Sql_Command
                .Connection = Connection
                .CommandType = CommandType.Text
                .CommandText = StrSql
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@WF_WorkflowFix_Function_ID_Left", WF_WorkflowFix_Function_ID_Left_)
            End With

            Sql_DataAdapter.SelectCommand = Sql_Command
            Sql_DataAdapter.Fill(DT)

            '-----------------Error Handeling Part---------------------
        Catch SqlExc As SqlException
            With Err_
                .ErrDesc = SqlExc.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(SqlExc.ErrorCode)
                .ErrRutine = ClassFullName_ & "Select_NextFunctions"
            End With
        Catch Exc As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Select_NextFunctions"
            End With

        Finally
            Sql_Command.Dispose()
            Sql_DataAdapter.Dispose()
            If Connection.State = ConnectionState.Open Then Connection.Close()
        End Try
        If DT.Tables.Count = 0 Then DT.Tables.Add()
        Return DT.Tables(0)

    End Function

    ''' <summary>
    ''' Checks that no other relation in the workflow links the same left node to the same right
    ''' node; RowID_ is excluded so an update of an existing row does not count as a clash with
    ''' itself.
    ''' </summary>
    Public Function IsUnique_Relation(ByVal WF_Workflow_ID_ As Long, _
                                      ByVal WF_WorkflowFix_Function_ID_Left_ As Long, _
                                      ByVal WF_WorkflowFix_Function_ID_Right_ As Long, _
                                      ByVal RowID_ As Long) As Boolean

        Dim Connection = New SqlConnection(PublicVariables.CnString)
        Dim Sql_Command As New SqlCommand
        ' Stays False if the query fails, so an error reads as "not unique".
        IsUnique_Relation = False

        Try
            Dim StrSql As String = ""

            StrSql += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            ' COUNT(*) always returns one row, so ExecuteScalar gives a number when the query
            ' succeeds.
            StrSql += "SELECT COUNT(*) " & vbCrLf
            StrSql += "FROM WF_WorkflowRelations A" & vbCrLf
            StrSql += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            StrSql += "AND (A.WF_Workflow_ID = @WF_Workflow_ID)" & vbCrLf
            StrSql += "AND (A.WF_WorkflowFix_Function_ID_Left = @WF_WorkflowFix_Function_ID_Left)" & vbCrLf
            StrSql += "AND (A.WF_WorkflowFix_Function_ID_Right = @WF_WorkflowFix_Function_ID_Right)" & vbCrLf
            ' Pass the edited row's RowID on update; a RowID that matches no row, such as -1,
            ' makes every existing match count, as needed for a new insert.
            StrSql += "AND (A.RowID <> @RowID)" & vbCrLf
            StrSql += "" & vbCrLf
            '------------------------------------------------------------------------------
            Connection.Open()


            With Sql_Command
                .Connection = Connection
                .CommandType = CommandType.Text
                .CommandText = StrSql
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@WF_Workflow_ID", WF_Workflow_ID_)
                .Parameters.AddWithValue("@WF_WorkflowFix_Function_ID_Left", WF_WorkflowFix_Function_ID_Left_)
                .Parameters.AddWithValue("@WF_WorkflowFix_Function_ID_Right", WF_WorkflowFix_Function_ID_Right_)
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Dim RowsCount As Long
            RowsCount = 0
            ' Example: row 7 links node 4 to node 9; checking 4 to 9 with RowID_ 7 counts 0 and
            ' returns True, while RowID_ -1 counts 1 and returns False.
            RowsCount = CType(Validating.GetNumericValue(Sql_Command.ExecuteScalar(), 0), Long)

            ' Return inside Try still runs the Finally block, so the connection is closed on this
            ' path too.
            If RowsCount = 0 Then
                Return True
            Else
                Return False
            End If

            '-----------------Error Handeling Part---------------------
        Catch SqlExc As SqlException
            ' A recorded error leaves the earlier False as the result.
            With Err_
                .ErrDesc = SqlExc.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(SqlExc.ErrorCode)
                .ErrRutine = "ERP_DatabaseLayer.Workflow.WF_WorkflowRelations.IsUnique_Relation"
            End With
        Catch Exc As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = "ERP_DatabaseLayer.Workflow.WF_WorkflowRelations.IsUnique_Relation"
            End With

        Finally
            Sql_Command = Nothing
            If Connection.State = ConnectionState.Open Then Connection.Close()
        End Try
    End Function

End Class
End Namespace
