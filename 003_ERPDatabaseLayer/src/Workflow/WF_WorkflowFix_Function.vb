' Reads and writes rows of the WF_WorkflowFix_Function table, each tying one workflow to one fixed
' function within the current company. Insert_, Update_ and Delete_ run on whatever Connection and
' Transaction the caller set, through constructor or properties, and build their commands with
' SQL_Builder. The select methods and IsUnique_RowName open and close their own connection from
' PublicVariables.CnString and ignore the Transaction property. Most failures are caught and
' written to the shared PublicVariables.Err_, so callers get False or an empty table instead of an
' exception. Select_All_2 reports failures through Msg instead. IsUnique_RowName is a separate
' query that Insert_ and Update_ do not call themselves.
Option Strict On
Imports System.Data.SqlClient
Imports ERP_Common
Imports WelmeviaLibrary
Imports WelmeviaLibrary.Common
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary.WelmeviaValidation

Namespace Workflow
Public Class WF_WorkflowFix_Function

#Region "Fields"
    ''' <summary>
    ''' Used as ErrRutine only by Select_By_RowID, so its error entries carry the class path with a
    ''' trailing dot and no method name; the other methods write their full routine name inline.
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Workflow.WF_WorkflowFix_Function."
#End Region

#Region "Fields - Database"
    ''' <summary>
    ''' Passed to SQL_Builder by the write methods and Select_By_RowID. The hand-written SQL in
    ''' Select_All, Select_All_2 and IsUnique_RowName spells the table name out, so renaming the
    ''' table means changing those strings too.
    ''' </summary>
    Public Const TableName_ As String = "WF_WorkflowFix_Function"

    '--------------------
    ' Fields
    '--------------------
    Public Const RowID As String = "RowID"
    ''' <summary>
    ''' Column-name constants fed to SQL_Builder as field lists. IsActive, InsertServerDateTime and
    ''' RowUpdateVersion are not written by Insert_, so on insert those columns get whatever the
    ''' database supplies.
    ''' </summary>
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const WF_Workflow_ID As String = "WF_Workflow_ID"
    Public Const WF_Fix_Function_ID As String = "WF_Fix_Function_ID"
    Public Const RowName As String = "RowName"
    Public Const IsActive As String = "IsActive"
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

#Region "Transaction"
    ''' <summary>
    ''' Attached to every command in Insert_, Update_ and Delete_. Nothing in this class begins,
    ''' commits or rolls it back, so the caller owns its lifetime.
    ''' </summary>
    Private Transaction_ As SqlTransaction
    Public Property Transaction() As SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal Value As SqlTransaction)
            Transaction_ = Value
        End Set
    End Property

    ''' <summary>
    ''' Used only by the write methods. Each select method declares a local variable with the same
    ''' name that shadows this field, so reads never run on the caller's connection.
    ''' </summary>
    Private Connection_ As SqlConnection
    Public Property Connection() As SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal Value As SqlConnection)
            Connection_ = Value
        End Set
    End Property
#End Region

#Region "Constructor"
    Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub
    ''' <summary>
    ''' Leaves Connection and Transaction as Nothing. Both must be set through the properties before
    ''' any write, otherwise ExecuteNonQuery throws, the error lands in Err_ and the method returns
    ''' False.
    ''' </summary>
    Public Sub New()
    End Sub
#End Region

#Region "Insert"
    ''' <summary>
    ''' Company and user IDs come from PublicVariables, and the insert date and time are stored as
    ''' formatted strings from FarsiDate and MyFormatTime. Returns True when at least one row was
    ''' inserted.
    ''' </summary>
    Public Function Insert_(ByVal WF_Workflow_ID_ As Long, ByVal WF_Fix_Function_ID_ As Long _
                                , ByVal RowName_ As String _
                                , ByVal RowDesc_ As String _
                                , ByVal UniqueIdentifierValue_ As String _
                               ) As Boolean

        Dim mResult As Boolean = False

        ' This initial command is replaced by the one SQL_Builder returns. Finally disposes
        ' whichever object Command_ holds at that moment, which is the unused initial one if the
        ' builder throws.
        Dim Command_ As New SqlCommand

        Try
            Dim CurrentCompanyID_ As Integer = CInt(PublicVariables.CurrentCompanyInfo_.RowID)
            Dim CurrentUserID_ As Integer = CInt(PublicVariables.CurrentUserInfo_.RowID)
            Dim FDate_ As String = FarsiDate.strFarsiDate()
            Dim FTime_ As String = MyFormatTime()

            ' Field and value arrays are matched by position: element i of _Value_Fields names the
            ' column for element i of _Value_Values. A new column must be added at the same index
            ' in both arrays.
            Dim _Value_Fields() As Object = {GN_Company_ID, WF_Workflow_ID, WF_Fix_Function_ID _
                 , RowName _
                 , UniqueIdentifierValue _
                 , RowDesc _
                 , InsertedBy, FDateInsert, FTimeInsert _
                }

            Dim _Value_Values() As Object = {CurrentCompanyID_, WF_Workflow_ID_, WF_Fix_Function_ID_ _
                    , RowName_ _
                    , UniqueIdentifierValue_ _
                    , RowDesc_ _
                    , CurrentUserID_, FDate_, FTime_ _
                }

            Command_ = SQL_Builder.Build_Insert_Command(TableName_, _Value_Fields, _Value_Values)
            With Command_
                .Connection = Connection_
                .Transaction = Transaction_

                ' ExecuteNonQuery returns the affected row count, so mResult becomes True only for
                ' a count of 1 or more.
                Dim iResult As Integer = Command_.ExecuteNonQuery()
                If iResult > 0 Then mResult = True

            End With
        Catch exp As SqlException
            ' Err.Number is the Visual Basic runtime error number; for SQL errors it is joined
            ' with the exception's ErrorCode, for example "5/-2146232060". Err_ is overwritten,
            ' never cleared, so it can still hold an older error after a later success.
            With PublicVariables.Err_
                .ErrDesc = exp.Message
                .ErrNumber = Err.Number.ToString() & "/" & exp.ErrorCode.ToString()
                .ErrRutine = "ERP_DatabaseLayer.Workflow.WF_WorkflowFix_Function.Insert_"
            End With
        Catch exp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number.ToString()
                .ErrRutine = "ERP_DatabaseLayer.Workflow.WF_WorkflowFix_Function.Insert_"
            End With
        Finally
            Command_.Dispose()
        End Try

        Insert_ = mResult

    End Function
#End Region

#Region "Update"
    ''' <summary>
    ''' Only name, description and active flag change; company, workflow and function IDs stay as
    ''' inserted. Audit columns are always refreshed alongside them.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Long _
                            , ByVal RowName_ As String _
                            , ByVal RowDesc_ As String _
                            , ByVal IsActive_ As Boolean _
                           ) As Boolean

        Dim mResult As Boolean = False

        Dim Command_ As New SqlCommand

        Try
            Dim CurrentUserID_ As Integer = CInt(PublicVariables.CurrentUserInfo_.RowID)
            Dim FDate_ As String = FarsiDate.strFarsiDate()
            Dim FTime_ As String = MyFormatTime()


            ' Both values are strings holding a marker followed by a SQL expression instead of a
            ' literal. They give the server's current time and the stored version plus one, so a
            ' row at version 3 becomes 4.
            Dim GetDATE_ As String = "<<Sql_Keyword>> GETDATE() "
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

            Dim _Value_Fields() As Object = {RowName _
                                , RowDesc _
                                , IsActive _
                                , UpdatedBy, FDateUpdate, FTimeUpdate _
                                , UpdateServerDateTime _
                                , RowUpdateVersion _
                               }

            Dim _Value_Values() As Object = {RowName_ _
                                , RowDesc_ _
                                , IsActive_ _
                                , CurrentUserID_, FDate_, FTime_ _
                                , GetDATE_ _
                                , RowUpdateVersion_ _
                               }

            ' The WHERE text refers to @RowID, which the builder is not given; the parameter is
            ' added to the returned command below, before execution.
            Command_ = SQL_Builder.Build_Update_Command(TableName_, _Value_Fields, _Value_Values, "(RowID = @RowID)")
            With Command_
                .Connection = Connection_
                .Transaction = Transaction_

                .Parameters.AddWithValue("@RowID", RowID_)

                ' Returns False both when no row has RowID_ and when an exception occurred. Only
                ' the exception path writes Err_.
                Dim iResult As Integer = Command_.ExecuteNonQuery()
                If iResult > 0 Then mResult = True

            End With
        Catch exp As SqlException
            With PublicVariables.Err_
                .ErrDesc = exp.Message
                .ErrNumber = Err.Number.ToString() & "/" & exp.ErrorCode.ToString()
                .ErrRutine = "ERP_DatabaseLayer.Workflow.WF_WorkflowFix_Function.Update_"
            End With
        Catch exp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number.ToString()
                .ErrRutine = "ERP_DatabaseLayer.Workflow.WF_WorkflowFix_Function.Update_"
            End With
        Finally
            Command_.Dispose()
        End Try

        Update_ = mResult

    End Function
#End Region

#Region "Delete"
    ''' <summary>
    ''' Removes the row outright by RowID. The condition is passed as parallel field and value
    ''' arrays, unlike Update_, which takes a raw WHERE string.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Long) As Boolean

        Dim mResult As Boolean = False

        Dim Command_ As New SqlCommand

        Try

            Dim _Where_Fields() As Object = {RowID}
            Dim _Where_Values() As Object = {RowID_}

            Command_ = SQL_Builder.Build_Delete_Command(TableName_, _Where_Fields, _Where_Values)
            With Command_
                .Connection = Connection_
                .Transaction = Transaction_
                Dim iResult As Integer = Command_.ExecuteNonQuery()
                If iResult > 0 Then mResult = True
            End With
        Catch exp As SqlException
            With PublicVariables.Err_
                .ErrDesc = exp.Message
                .ErrNumber = Err.Number.ToString() & "/" & exp.ErrorCode.ToString()
                .ErrRutine = "ERP_DatabaseLayer.Workflow.WF_WorkflowFix_Function.Delete_"
            End With
        Catch exp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number.ToString()
                .ErrRutine = "ERP_DatabaseLayer.Workflow.WF_WorkflowFix_Function.Delete_"
            End With
        Finally
            Command_.Dispose()
        End Try

        Delete_ = mResult

    End Function
#End Region

#Region "Select"

    ''' <summary>
    ''' Returns all columns of the row with this RowID, or a table with no rows when none matches.
    ''' After a failure it returns an empty table with no columns, never Nothing.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable

        Dim DataSet_ As New DataSet
        Dim Adapter_ As New SqlDataAdapter
        ' A fresh connection per call, opened here and closed in Finally whether Fill succeeded or
        ' not.
        Dim Connection_ As New SqlConnection(PublicVariables.CnString)
        Dim Command_ As New SqlCommand

        Try

            Connection_.Open()

            Command_ = SQL_Builder.Build_SelectAll_Command(TableName_, _
                          "RowID = @RowID" _
                               )

            With Command_
                .Connection = Connection_
                .Parameters.AddWithValue("@RowID", RowID_)

            End With


            Adapter_.SelectCommand = Command_
            Adapter_.Fill(DataSet_)
        Catch exp As SqlException
            With PublicVariables.Err_
                .ErrDesc = exp.Message
                .ErrNumber = Err.Number.ToString() & "/" & exp.ErrorCode.ToString()
                .ErrRutine = ClassFullName_
            End With
        Catch exp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number.ToString()
                .ErrRutine = ClassFullName_
            End With
        Finally
            Command_.Dispose()
            Adapter_.Dispose()

            If (Connection_.State = ConnectionState.Open) Then Connection_.Close()
        End Try

        ' Fill adds a table even for zero matching rows, so this branch runs only when an
        ' exception stopped it first.
        If DataSet_.Tables.Count = 0 Then DataSet_.Tables.Add()
        Select_By_RowID = DataSet_.Tables(0)

    End Function


    ''' <summary>
    ''' The inner query adds display names for workflow, function, function type, system and both
    ''' audit users. Because every join is LEFT, a row whose referenced record is missing still
    ''' appears, with NULL in that name column.
    ''' </summary>
    Public Function Select_All(ByVal WF_Workflow_ID_ As Long _
                               , ByVal Where_ As String _
                              ) As DataTable

        Dim DataSet_ As New DataSet
        Dim Adapter_ As New SqlDataAdapter
        Dim Connection_ As New SqlConnection(PublicVariables.CnString)
        Dim Command_ As New SqlCommand

        Try
            Dim Sql_ As String = ""
            Sql_ += "SELECT A.*" & vbCrLf
            Sql_ += ",WF.RowName AS WF_Workflow_ID_N" & vbCrLf
            Sql_ += ",F.RowName AS WF_Fix_Function_ID_N" & vbCrLf
            Sql_ += ",FT.RowName AS WF_Fix_FunctionType_ID_N" & vbCrLf
            Sql_ += ",S.RowName AS GN_Fix_Systems_ID_N" & vbCrLf
            Sql_ += ",U1.RowName AS InsertedBy_N" & vbCrLf
            Sql_ += ",U2.RowName AS UpdatedBy_N" & vbCrLf
            Sql_ += "FROM WF_WorkflowFix_Function A " & vbCrLf
            Sql_ += "LEFT JOIN WF_Workflow WF ON A.WF_Workflow_ID = WF.RowID" & vbCrLf
            Sql_ += "LEFT JOIN WF_Fix_Function F ON A.WF_Fix_Function_ID = F.RowID" & vbCrLf
            ' Function type and system are reached through the function row F, not through A, so
            ' they are NULL whenever the function row is missing.
            Sql_ += "LEFT JOIN WF_Fix_FunctionType FT ON F.WF_Fix_FunctionType_ID = FT.RowID" & vbCrLf
            Sql_ += "LEFT JOIN GN_Fix_Systems S ON F.GN_Fix_Systems_ID = S.RowID" & vbCrLf
            Sql_ += "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            Sql_ += "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
            Sql_ += "WHERE (A.WF_Workflow_ID = @WF_Workflow_ID)" & vbCrLf
            Sql_ += vbCrLf

            ' Wrapping the inner query as Q lets Where_ filter on the added name columns, such as
            ' WF_Workflow_ID_N. Where_ is appended as raw SQL after WHERE (1=1), so it must be
            ' empty or start with a connective, for example "AND (IsActive = 1)".
            Dim Sql1_ As String = ""
            ' READ UNCOMMITTED applies to this connection, so the query can return rows that other
            ' sessions have not yet committed.
            Sql1_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql1_ += "SELECT * FROM " & vbCrLf
            Sql1_ += "(" & Sql_ & ")Q" & vbCrLf
            Sql1_ += "WHERE (1=1) " & vbCrLf
            Sql1_ += Where_ & vbCrLf
            Sql1_ += vbCrLf

            Connection_.Open()

            With Command_
                .Connection = Connection_
                .CommandType = Data.CommandType.Text
                .CommandText = Sql1_
                .Parameters.AddWithValue("@WF_Workflow_ID", WF_Workflow_ID_)
            End With

            Adapter_.SelectCommand = Command_
            Adapter_.Fill(DataSet_)
        Catch exp As SqlException
            With PublicVariables.Err_
                .ErrDesc = exp.Message
                .ErrNumber = Err.Number.ToString() & "/" & exp.ErrorCode.ToString()
                .ErrRutine = "ERP_DatabaseLayer.Workflow.WF_WorkflowFix_Function.Select_All"
            End With
        Catch exp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number.ToString()
                .ErrRutine = "ERP_DatabaseLayer.Workflow.WF_WorkflowFix_Function.Select_All"
            End With
        Finally
            Command_.Dispose()
            Adapter_.Dispose()

            If (Connection_.State = ConnectionState.Open) Then Connection_.Close()
        End Try

        If DataSet_.Tables.Count = 0 Then DataSet_.Tables.Add()
        Select_All = DataSet_.Tables(0)

    End Function

    ''' <summary>
    ''' Differs from Select_All in several ways. Only the workflow name is added, functions of type
    ''' 2 are dropped, and a workflow ID of 0 or less returns rows for every workflow. The timeout
    ''' is longer, and failures are shown through Msg instead of Err_.
    ''' </summary>
    Public Function Select_All_2(ByVal WF_Workflow_ID_ As Integer _
                               , ByVal Where_ As String _
                              ) As DataTable

        Dim DataSet_ As New DataSet
        Dim DataTable_ As New DataTable
        Dim Adapter_ As New SqlDataAdapter
        Dim Connection_ As New SqlConnection(PublicVariables.CnString)
        Dim Command_ As New SqlCommand

        Try
            Dim Sql_ As String = ""
            Sql_ += "SELECT A.*" & vbCrLf
            Sql_ += ",WF.RowName AS WF_Workflow_ID_N" & vbCrLf
            Sql_ += "FROM WF_WorkflowFix_Function A" & vbCrLf
            Sql_ += "LEFT JOIN WF_Workflow WF ON A.WF_Workflow_ID = WF.RowID" & vbCrLf
            Sql_ += "LEFT JOIN WF_Fix_Function F ON A.WF_Fix_Function_ID = F.RowID" & vbCrLf
            ' This filter sits in WHERE on a LEFT JOIN, so a row with no matching function has a
            ' NULL type. NULL <> 2 is not true, which drops that row as well.
            Sql_ += "WHERE (F.WF_Fix_FunctionType_ID <> 2)" & vbCrLf
            If (WF_Workflow_ID_ > 0) Then
                Sql_ += "AND (A.WF_Workflow_ID = @WF_Workflow_ID)" & vbCrLf
            End If
            Sql_ += vbCrLf

            Dim Sql1_ As String = ""
            Sql1_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql1_ += "SELECT * FROM " & vbCrLf
            Sql1_ += "(" & Sql_ & ")Q" & vbCrLf
            Sql1_ += "WHERE (1=1) " & vbCrLf
            Sql1_ += Where_ & vbCrLf
            Sql1_ += vbCrLf

            Connection_.Open()
            With Command_
                .Connection = Connection_
                .CommandType = Data.CommandType.Text
                .CommandTimeout = 2000
                .CommandText = Sql1_
                ' Added on every call, but the text refers to @WF_Workflow_ID only when the ID is
                ' above 0.
                .Parameters.AddWithValue("@WF_Workflow_ID", WF_Workflow_ID_)
            End With

            Adapter_.SelectCommand = Command_
            Adapter_.Fill(DataSet_)

            ' On failure this line is skipped, so the method returns the empty DataTable created
            ' at the start, with no columns.
            DataTable_ = DataSet_.Tables(0)

        Catch exp As SqlException
            Msg.ErrSql(Msg.GetFarsiException(exp))
        Catch exp As Exception
            Msg.Err(exp.Message, "خطا")
        Finally
            Command_.Dispose()
            Adapter_.Dispose()
            DataSet_.Dispose()

            If (Connection_.State = ConnectionState.Open) Then Connection_.Close()
        End Try

        Select_All_2 = DataTable_

    End Function
#End Region

#Region "Search"
    ''' <summary>
    ''' Counts rows in the current company and the same workflow whose name equals RowName_ in any
    ''' of three forms: as given, after Validating.GetFarsi, or after Validating.GetArabic. The row
    ''' RowID_ is excluded, so an edit does not collide with itself. For example, if name X is held
    ''' only by row 5, RowID_ = 5 gives True and RowID_ = 7 gives False.
    ''' </summary>
    Public Function IsUnique_RowName(ByVal RowName_ As String, ByVal WF_Workflow_ID_ As Long, ByVal RowID_ As Long) As Boolean

        Dim mResult As Boolean = False

        Dim Connection_ As New SqlConnection(PublicVariables.CnString)
        Dim Command_ As New SqlCommand

        Try

            Dim Sql_ As String = ""
            Sql_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_ += "SELECT COUNT(*) " & vbCrLf
            Sql_ += "FROM WF_WorkflowFix_Function A" & vbCrLf
            Sql_ += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Sql_ += "AND (A.WF_Workflow_ID = @WF_Workflow_ID)" & vbCrLf
            Sql_ += "AND ((A.RowName = N'' + @RowName + '')" & vbCrLf
            Sql_ += "OR (A.RowName = N'' + @RowName_Farsi + '')" & vbCrLf
            Sql_ += "OR (A.RowName = N'' + @RowName_Arabic + ''))" & vbCrLf
            Sql_ += "AND (A.RowID <> @RowID)" & vbCrLf
            Sql_ += vbCrLf

            Connection_.Open()

            With Command_
                .Connection = Connection_
                .CommandType = Data.CommandType.Text
                .CommandText = Sql_
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@WF_Workflow_ID", WF_Workflow_ID_)
                .Parameters.AddWithValue("@RowName", RowName_)
                .Parameters.AddWithValue("@RowName_Farsi", Validating.GetFarsi(RowName_))
                .Parameters.AddWithValue("@RowName_Arabic", Validating.GetArabic(RowName_))
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Dim UnRe As Long = 0
            ' The COUNT(*) result goes through GetNumericValue with a default of 0D and is then
            ' converted to Int64.
            UnRe = Convert.ToInt64(Validating.GetNumericValue(Command_.ExecuteScalar(), 0D))

            ' True only for zero matches. After an exception mResult keeps its False, so a failed
            ' check reads as "not unique".
            If (UnRe = 0) Then
                mResult = True
                Exit Try
            Else
                mResult = False
                Exit Try
            End If
        Catch exp As SqlException
            With PublicVariables.Err_
                .ErrDesc = exp.Message
                .ErrNumber = Err.Number.ToString() & "/" & exp.ErrorCode.ToString()
                .ErrRutine = "ERP_DatabaseLayer.Workflow.WF_WorkflowFix_Function.IsUnique_RowName"
            End With
        Catch exp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number.ToString()
                .ErrRutine = "ERP_DatabaseLayer.Workflow.WF_WorkflowFix_Function.IsUnique_RowName"
            End With
        Finally
            Command_ = Nothing
            If (Connection_.State = ConnectionState.Open) Then Connection_.Close()
        End Try

        IsUnique_RowName = mResult
    End Function
#End Region

End Class
End Namespace
