' Reads and writes rows of the WF_Workflow table for the current company. Insert_, Update_ and
' Delete_ run on the connection and transaction the caller supplies through the constructor or the
' properties, so several calls can share one transaction. The select and uniqueness methods open
' and close their own connection from CnString. Each method catches every exception and records
' its message, number and routine name in the shared Err_ object. Instead of throwing, it returns
' False or an empty DataTable. Company and user ids are read from PublicVariables at call time, so
' that session state must be set before any call.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary.WelmeviaSQL.SQL_Builder
Imports WelmeviaLibrary.FarsiDate
Imports WelmeviaLibrary.Common.Common
Imports WelmeviaLibrary.WelmeviaValidation.Validating

Namespace Workflow
Public Class WF_Workflow
#Region "Class Constructor"
    ''' <summary>
    ''' Prefix joined with the method name into Err_.ErrRutine, e.g.
    ''' "ERP_DatabaseLayer.Workflow.WF_Workflow.Update_", so a recorded error names the routine that
    ''' raised it.
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Workflow.WF_Workflow."
    ''' <summary>
    ''' Passed to the SQL builders, but Select_All and IsUnique_RowName write the table name
    ''' literally in their query text, so renaming the table means changing both places.
    ''' </summary>
    Public Const TableName_ As String = "WF_Workflow"
    ''' <summary>
    ''' Column-name constants handed to the builders as field names; each must equal the table's
    ''' column name for the generated statements to address the right field.
    ''' </summary>
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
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
    ''' <summary>
    ''' Used only by Insert_, Update_ and Delete_; the select methods run on their own connection
    ''' and ignore it.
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
    ''' The write methods never open or close this connection, so the caller must open it before
    ''' calling them and close it afterwards.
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
    Public Sub New(ByVal _Transaction As SqlTransaction, _
           ByVal _Connection As SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub
    ''' <summary>
    ''' Leaves Connection and Transaction as Nothing; set them through the properties before a write
    ''' call, otherwise the command cannot execute and only Err_ records why.
    ''' </summary>
    Public Sub New()
    End Sub

#End Region

#Region "Insert Command"
    Public Function Insert_(ByVal RowName_ As String, _
                            ByVal RowDesc_ As String, _
                            ByVal UniqueIdentifierValue_ As String) As Boolean
        Dim Insert_Cmd As New SqlCommand
        Dim RowEffected_ As Integer
        Dim Result As Boolean = False
        Try
            ' Company and user come from session state, not from arguments, so each inserted row
            ' is stamped with whoever is current when the call runs.
            Dim CurrentCompanyID As Int32 = CInt(PublicVariables.CurrentCompanyInfo_.RowID)
            Dim CurrentUserID As Int32 = CInt(PublicVariables.CurrentUserInfo_.RowID)
            Dim FDate_ As String = strFarsiDate
            Dim FTime_ As String = MyFormatTime()
            ' FieldsList and ValuesList are parallel arrays: entry i of one is the value for entry
            ' i of the other, e.g. GN_Company_ID gets CurrentCompanyID and InsertedBy gets
            ' CurrentUserID. Any change must keep both in the same order. IsActive, the
            ' server-time columns and RowUpdateVersion are not listed, so this statement gives
            ' them no value.
            Dim FieldsList() As Object = {GN_Company_ID, RowName, UniqueIdentifierValue, RowDesc, InsertedBy, FDateInsert, FTimeInsert}
            Dim ValuesList() As Object = {CurrentCompanyID, RowName_, UniqueIdentifierValue_, RowDesc_, CurrentUserID, FDate_, FTime_}
            Insert_Cmd = Build_Insert_Command(TableName_, FieldsList, ValuesList)
            With Insert_Cmd
                .Connection = Connection_
                .Transaction = Transaction_
                RowEffected_ = Insert_Cmd.ExecuteNonQuery()
                ' True only when the database reports at least one inserted row; any exception
                ' skips this and leaves Result False.
                If RowEffected_ > 0 Then
                    Result = True
                End If
            End With
        Catch Sql_Err As SqlException
            With Err_
                .ErrDesc = Sql_Err.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(Sql_Err.ErrorCode)
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Finally
            ' Disposes whatever command the variable holds at this point, which after a successful
            ' build is the one returned by Build_Insert_Command.
            Insert_Cmd.Dispose()
        End Try
        Return Result
    End Function

#End Region

#Region "Update Command"

    Public Function Update_(ByVal RowID_ As Int64, _
                            ByVal RowName_ As String, _
                            ByVal RowDesc_ As String, _
                            ByVal IsActive_ As Boolean) As Boolean
        Dim Update_Cmd As New SqlCommand
        Dim RowEffected_ As Integer
        Dim Result As Boolean = False
        Try
            Dim CurrentUserID As Int32 = CInt(PublicVariables.CurrentUserInfo_.RowID)
            Dim FDate_ As String = strFarsiDate
            Dim FTime_ As String = MyFormatTime()
            ' Unlike the other values, these two are SQL expression text behind a marker prefix
            ' rather than literal data: the server's current time and the stored version plus one.
            ' A row at version 3 therefore ends at version 4 after this update.
            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "
            Dim FieldsList() As Object = _
                {RowName, _
                 RowDesc, _
                 IsActive, _
                 UpdatedBy, _
                 FDateUpdate, _
                 FTimeUpdate, _
                 UpdateServerDateTime, _
                 RowUpdateVersion}

            Dim ValuesList() As Object = _
                {RowName_, _
                 RowDesc_, _
                 IsActive_, _
                 CurrentUserID, _
                 FDate_, _
                 FTime_, _
                 UpdateServerDateTime_, _
                 RowUpdateVersion_}

            ' The builder receives only the SET pairs and the WHERE text; @RowID is added to the
            ' command afterwards, so the parameter name here and below must match.
            Update_Cmd = Build_Update_Command(TableName_, FieldsList, ValuesList, "(RowID = @RowID)")
            With Update_Cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .Parameters.AddWithValue("@RowID", RowID_)
                RowEffected_ = Update_Cmd.ExecuteNonQuery()
                ' False both when no row has RowID_ and when an error occurred; only Err_
                ' distinguishes the two.
                If RowEffected_ > 0 Then
                    Result = True
                End If
            End With
        Catch Sql_Err As SqlException
            With Err_
                .ErrDesc = Sql_Err.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(Sql_Err.ErrorCode)
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Finally
            Update_Cmd.Dispose()
        End Try
        Return Result
    End Function

#End Region

#Region "Delete Command"
    Public Function Delete_(ByVal RowID_ As Int64) As Boolean
        Dim Delete_Cmd As New SqlCommand
        Dim RowEffected_ As Integer
        Dim Result As Boolean = False
        Try
            ' Single-element arrays paired by position, so the delete targets exactly the row
            ' whose RowID equals RowID_.
            Dim Where_Fields() As Object = {RowID}
            Dim Where_Values() As Object = {RowID_}
            Delete_Cmd = Build_Delete_Command(TableName_, Where_Fields, Where_Values)
            With Delete_Cmd
                .Connection = Connection_
                .Transaction = Transaction_
                RowEffected_ = Delete_Cmd.ExecuteNonQuery()
                ' Zero affected rows means no row had that RowID, and the method returns False
                ' without recording anything in Err_.
                If RowEffected_ > 0 Then
                    Result = True
                End If
            End With
        Catch Sql_Err As SqlException
            With Err_
                .ErrDesc = Sql_Err.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(Sql_Err.ErrorCode)
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Finally
            Delete_Cmd.Dispose()
        End Try
        Return Result
    End Function

#End Region

#Region "Select Command"
    Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable
        Dim Ds_ As New DataSet
        Dim Sql_Adp As New SqlClient.SqlDataAdapter
        ' A fresh connection built from CnString, independent of the Connection and Transaction
        ' properties, and closed in Finally whatever happens.
        Dim Cn As New SqlClient.SqlConnection(CnString)
        Dim Sql_Cmd As New SqlClient.SqlCommand
        Try
            Cn.Open()
            Sql_Cmd = Build_SelectAll_Command(TableName_, "RowID = @RowID")
            With Sql_Cmd
                .Connection = Cn
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Sql_Adp.SelectCommand = Sql_Cmd
            Sql_Adp.Fill(Ds_)
        Catch Sql_Err As SqlException
            With Err_
                .ErrDesc = Sql_Err.Message
                .ErrNumber = Err.Number & "/" & Sql_Err.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Finally
            Sql_Cmd.Dispose()
            Sql_Adp.Dispose()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        ' Fill creates a table even when no row matches, so a missing table means the query never
        ' completed; callers then get an empty DataTable rather than Nothing.
        If Ds_.Tables.Count = 0 Then Return New DataTable
        Return Ds_.Tables(0)
    End Function

    Public Function Select_All(ByVal IsActive_ As Enums.IsActive, ByVal Where_ As String) As DataTable
        Dim Ds_ As New DataSet
        Dim Sql_Adp As New SqlClient.SqlDataAdapter
        Dim Cn As New SqlClient.SqlConnection(CnString)
        Dim Sql_Cmd As New SqlClient.SqlCommand
        Dim IsActive_Where As String = ""
        Dim Query_Str As String = ""
        Dim Main_Query As String = ""
        Try
            ' Maps the enum to an extra condition placed after the company filter, e.g. InActive
            ' appends "and (A.IsActive=0)"; All appends nothing and returns both states.
            Select Case IsActive_
                Case Enums.IsActive.All
                    IsActive_Where = ""
                Case Enums.IsActive.Active
                    IsActive_Where = "and (A.IsActive=1)"
                Case Enums.IsActive.InActive
                    IsActive_Where = "and (A.IsActive=0)"
            End Select

            Query_Str = ""
            Query_Str &= "SELECT A.*" & vbCrLf
            Query_Str &= ",U1.RowName AS InsertedBy_N" & vbCrLf
            Query_Str &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
            Query_Str &= "FROM WF_Workflow A " & vbCrLf
            Query_Str &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            Query_Str &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
            Query_Str &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Query_Str &= IsActive_Where & vbCrLf

            ' The inner query is wrapped as Q so that Where_ can filter on the joined names
            ' InsertedBy_N and UpdatedBy_N as well as on table columns. Because Where_ follows
            ' "WHERE (1=1)", it must be empty or begin with AND or OR, e.g. "AND (Q.RowName LIKE
            ' N'%x%')".
            Main_Query = ""
            Main_Query &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Main_Query &= "SELECT * FROM " & vbCrLf
            Main_Query &= "(" & Query_Str & ")Q" & vbCrLf
            Main_Query &= "WHERE (1=1) " & vbCrLf
            Main_Query &= Where_ & vbCrLf
            Main_Query &= vbCrLf
            Cn.Open()
            With Sql_Cmd
                .Connection = Cn
                .CommandType = CommandType.Text
                .CommandText = Main_Query
                ' The company filter is the only parameter; rows of other companies never enter
                ' the inner query.
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
            End With
            Sql_Adp.SelectCommand = Sql_Cmd
            Sql_Adp.Fill(Ds_)
        Catch Sql_Err As SqlException
            With Err_
                .ErrDesc = Sql_Err.Message
                .ErrNumber = Err.Number & "/" & Sql_Err.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
        Finally
            Sql_Cmd.Dispose()
            Sql_Adp.Dispose()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        If Ds_.Tables.Count = 0 Then Return New DataTable
        Return Ds_.Tables(0)
    End Function

    Public Function IsUnique_RowName(ByVal RowName_ As String, _
                                     ByVal RowID_ As Int64) As Boolean
        Dim Cn As New SqlClient.SqlConnection(CnString)
        Dim Sql_Cmd As New SqlClient.SqlCommand
        Dim CC As Int64
        Dim Result As Boolean = False
        Try
            Dim Main_Query As String = ""
            Main_Query &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Main_Query &= "SELECT COUNT(*) " & vbCrLf
            Main_Query &= "FROM WF_Workflow A" & vbCrLf
            Main_Query &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            ' A stored name matches when it equals any of three forms: the name as given, and the
            ' strings returned by GetFarsi and GetArabic for it. The match is further limited to
            ' the current company.
            Main_Query &= "AND ((A.RowName = N'' + @RowName + '')" & vbCrLf
            Main_Query &= "OR (A.RowName = N'' + @RowName_Farsi + '')" & vbCrLf
            Main_Query &= "OR (A.RowName = N'' + @RowName_Arabic + ''))" & vbCrLf
            ' Excluding RowID_ lets an edit keep its own name: editing row 7, whose name only row
            ' 7 holds, counts 0 and returns True. For a new record, pass an id that no existing
            ' row has.
            Main_Query &= "AND (A.RowID <> @RowID)" & vbCrLf
            Main_Query &= vbCrLf
            Cn.Open()
            With Sql_Cmd
                .Connection = Cn
                .CommandType = CommandType.Text
                .CommandText = Main_Query
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@RowName", RowName_)
                .Parameters.AddWithValue("@RowName_Farsi", GetFarsi(RowName_))
                .Parameters.AddWithValue("@RowName_Arabic", GetArabic(RowName_))
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            CC = 0
            ' GetNumericValue receives 0 as its fallback for the scalar. Result starts False and
            ' only a zero count sets it True, so a check that throws reads as "not unique".
            CC = CType(GetNumericValue(Sql_Cmd.ExecuteScalar(), 0D), Int64)
            If CC = 0 Then
                Result = True
            Else
                Result = False
            End If
        Catch Sql_Err As SqlException
            With Err_
                .ErrDesc = Sql_Err.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(Sql_Err.ErrorCode)
                .ErrRutine = ClassFullName_ & "IsUnique_RowName"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "IsUnique_RowName"
            End With
        Finally
            Sql_Cmd = Nothing
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        Return Result
    End Function

#End Region

End Class
End Namespace
