' Reads and writes the link table that grants a user an accept-document level within a company.
' Insert_ and Delete_ run on the Connection and Transaction the caller supplies through the
' constructor or properties, so the caller must open them first and must commit or roll back
' afterwards. The read and check methods open their own connection from CnString and close it in
' Finally. Every method catches its exceptions and records them in the shared Err_ object instead
' of rethrowing, so callers see only False or an empty table and must read Err_ for the cause.
Imports System.Data.SqlClient
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary.Common.Common
Imports WelmeviaLibrary.WelmeviaSQL.SQL_Builder
Imports WelmeviaLibrary.WelmeviaValidation.Validating


Namespace Security
Public Class SC_UserInfo_AC_AcceptDocLevel

#Region "Variables"
    ''' <summary>
    ''' Prefix joined to a method name to fill ErrRutine, giving for example
    ''' "ERP_DatabaseLayer.Security.SC_UserInfo_AC_AcceptDocLevel.Insert_".
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Security.SC_UserInfo_AC_AcceptDocLevel."
    Public Const TableName_ As String = "SC_UserInfo_AC_AcceptDocLevel"
    ''' <summary>
    ''' Column-name constants, passed to the SQL builders as field names so that column spellings
    ''' live in one place.
    ''' </summary>
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const AC_AcceptDocLevel_ID As String = "AC_AcceptDocLevel_ID"
    Public Const SC_UserInfo_ID As String = "SC_UserInfo_ID"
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

#Region "Variables Task "
    ''' <summary>
    ''' This class never creates, commits or rolls back the transaction; only Insert_ and Delete_
    ''' attach it to their commands.
    ''' </summary>
    Private Transaction_ As SqlTransaction
    Property Transaction() As SqlTransaction
        Get
            Return (Transaction_)
        End Get
        Set(ByVal value As SqlTransaction)
            Transaction_ = value
        End Set
    End Property
    Private Connection_ As SqlConnection
    Property Connection() As SqlConnection
        Get
            Return (Connection_)
        End Get
        Set(ByVal value As SqlConnection)
            Connection_ = value
        End Set
    End Property
#End Region

#Region "Ctor"
    ''' <summary>
    ''' Use this constructor for writes, so that Insert_ and Delete_ join the caller's open
    ''' connection and transaction.
    ''' </summary>
    Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub
    ''' <summary>
    ''' Leaves Connection and Transaction as Nothing, which suits the read and check methods.
    ''' Insert_ and Delete_ then need the properties set first; otherwise ExecuteNonQuery throws,
    ''' the exception goes to Err_, and the method returns False.
    ''' </summary>
    Sub New()
    End Sub
#End Region

#Region "Insert"
    ''' <summary>
    ''' Fills the company and audit columns from the current company, the current user, the Farsi
    ''' date string and MyFormatTime, so callers pass only the two keys. Returns True when
    ''' ExecuteNonQuery does not throw. The row count is not checked, and this method makes no
    ''' duplicate check; IsUnique_UserInfo_ID is the separate check for that.
    ''' </summary>
    Public Function Insert_(ByVal AC_AcceptDocLevel_ID_ As Long, ByVal SC_UserInfo_ID_ As Long) As Boolean
        Dim Result_ As Boolean = False
        Dim Cmd As New SqlCommand
        Try

            Dim GN_Company_ID_ As Integer = CurrentCompanyInfo_.RowID
            Dim InsertedBy_ As Integer = CurrentUserInfo_.RowID
            Dim FDateInsert_ As String = WelmeviaLibrary.FarsiDate.strFarsiDate
            Dim FTimeInsert_ As String = MyFormatTime()

            ' The two arrays are matched by position: the name at index i takes the value at index
            ' i, so both must be reordered together.
            Dim FieldsVariableNames_ As Object() _
                      = {GN_Company_ID, AC_AcceptDocLevel_ID, SC_UserInfo_ID, InsertedBy, FDateInsert, FTimeInsert}
            Dim Values_ As Object() = {GN_Company_ID_, AC_AcceptDocLevel_ID_, SC_UserInfo_ID_, InsertedBy_, FDateInsert_, FTimeInsert_}

            Cmd = Build_Insert_Command(TableName_, FieldsVariableNames_, Values_)
            With Cmd
                .CommandTimeout = 300
                .Connection = Connection_
                .Transaction = Transaction_
            End With
            Cmd.ExecuteNonQuery()
            Result_ = True

        Catch ex As SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Finally : Cmd.Dispose()
        End Try
        Return (Result_)
    End Function
#End Region

#Region "Delete"
    ''' <summary>
    ''' Deletes by RowID only, with no company filter. A RowID that matches nothing returns False
    ''' without writing anything to Err_, so False alone does not mean an error.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Long) As Boolean
        Delete_ = False
        Dim Cmd As New SqlCommand
        Try
            Dim FieldsVariableNames_ As Object() = {RowID}
            Dim Values_ As Object() = {RowID_}

            Cmd = Build_Delete_Command(TableName_, FieldsVariableNames_, Values_)
            With Cmd
                .Connection = Connection_
                .Transaction = Transaction_
                ' ExecuteNonQuery returns the number of rows deleted, and any count above zero
                ' counts as success.
                Dim RowEffected_ As Integer = Cmd.ExecuteNonQuery()
                If (RowEffected_ > 0) Then
                    Delete_ = True
                End If
            End With

        Catch ex As SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Finally : Cmd.Dispose()
        End Try
    End Function
#End Region

#Region "Select"

    ''' <summary>
    ''' Runs on its own connection rather than the caller's transaction, and applies no company
    ''' filter.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
        Dim Ds_ As New DataSet
        Dim Cmd As New SqlCommand
        Dim Da As New SqlDataAdapter
        Dim Cn As New SqlConnection(CnString)
        Try
            Cn.Open()
            Cmd = Build_SelectAll_Command(TableName_, "RowID = @RowID")
            With Cmd
                .Connection = Cn
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Da.SelectCommand = Cmd
            Da.Fill(Ds_)
        Catch ex As SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Finally : Cmd.Dispose() : Da.Dispose()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        ' If Fill failed before it created a table, Tables.Count is 0, so callers get an empty
        ' table instead of an index error.
        Return If(Ds_.Tables.Count > 0, Ds_.Tables(0), New DataTable)
    End Function

#End Region

#Region "IsAccess"

    ''' <summary>
    ''' Grants access when at least one row exists for the current company, this level and this
    ''' user. The level ID is Integer here but Long in the other methods.
    ''' </summary>
    Public Function IsAccess_(ByVal AC_AcceptDocLevel_ID_ As Integer _
                            , ByVal SC_UserInfo_ID_ As Long _
                            , Optional ByVal IsShowMessage_ As Boolean = False) As Boolean
        Dim Cmd As New SqlCommand
        Dim Result_ As Boolean = False
        Dim Cn As New SqlConnection(CnString)
        Try
            Dim Sql_ As String = ""
            ' READ UNCOMMITTED lets the count run without waiting on locks, so it may see rows
            ' from other transactions that are not yet committed.
            Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_ &= "SELECT COUNT(*) " & vbCrLf

            Sql_ &= "FROM SC_UserInfo_AC_AcceptDocLevel A" & vbCrLf

            Sql_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Sql_ &= "AND (A.AC_AcceptDocLevel_ID = @AC_AcceptDocLevel_ID)" & vbCrLf
            Sql_ &= "AND (A.SC_UserInfo_ID = @SC_UserInfo_ID)" & vbCrLf

            Sql_ &= "" & vbCrLf

            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandType = CommandType.Text
                .CommandText = Sql_
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@AC_AcceptDocLevel_ID", AC_AcceptDocLevel_ID_)
                .Parameters.AddWithValue("@SC_UserInfo_ID", SC_UserInfo_ID_)
            End With
            Dim Count_ As Long = 0
            ' COUNT(*) always returns exactly one row, so ExecuteScalar yields the count, which is
            ' then converted to Int64.
            Count_ = Convert.ToInt64(GetNumericValue(Cmd.ExecuteScalar, 0D))
            If Count_ > 0 Then
                Result_ = True
            End If
        Catch ex As SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "IsAccess_"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "IsAccess_"
            End With
        Finally : Cmd = Nothing
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        ' The denial message also appears after a caught error, because Result_ stays False in
        ' that case.
        If IsShowMessage_ = True AndAlso Result_ = False Then
            WelmeviaLibrary.Msg.Err("کاربر گرامی شما مجوز استفاده از این قسمت را ندارید", "عدم مجوز دسترسی")
        End If

        Return (Result_)
    End Function

#End Region

#Region "IsUnique"

    Public Function IsUnique_UserInfo_ID(ByVal RowID_ As Long _
                            , ByVal AC_AcceptDocLevel_ID_ As Long _
                            , ByVal SC_UserInfo_ID_ As Long) As Boolean
        Dim Cmd As New SqlCommand
        Dim Result_ As Boolean = False
        Dim Cn As New SqlConnection(CnString)
        Try
            Dim Sql_ As String = ""

            Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_ &= "SELECT COUNT(*) " & vbCrLf

            Sql_ &= "FROM SC_UserInfo_AC_AcceptDocLevel A" & vbCrLf

            Sql_ &= "WHERE (A.RowID <> @RowID)" & vbCrLf
            Sql_ &= "AND (A.SC_UserInfo_ID = @SC_UserInfo_ID)" & vbCrLf
            Sql_ &= "AND (A.AC_AcceptDocLevel_ID = @AC_AcceptDocLevel_ID)" & vbCrLf
            Sql_ &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Sql_ &= "" & vbCrLf

            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandType = CommandType.Text
                .CommandTimeout = 2000
                .CommandText = Sql_
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@AC_AcceptDocLevel_ID", AC_AcceptDocLevel_ID_)
                .Parameters.AddWithValue("@SC_UserInfo_ID", SC_UserInfo_ID_)
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Dim Count_ As Long = 0
            Count_ = Convert.ToInt64(GetNumericValue(Cmd.ExecuteScalar, 0D))
            ' If the query throws, Result_ stays False, so an error reads as "not unique".
            If Count_ = 0 Then
                Result_ = True
            Else
                Result_ = False
            End If
        Catch ex As SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "IsUnique_UserInfo_ID"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "IsUnique_UserInfo_ID"
            End With
        Finally : Cmd.Dispose()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        Return (Result_)
    End Function

#End Region

#Region "Select_All"
    ''' <summary>
    ''' Lists one user's rows with the user and level names joined in. The inner joins drop any link
    ''' row whose user or level row is missing. There is no company filter.
    ''' </summary>
    Public Function Select_All(ByVal SC_UserInfo_ID_ As Long _
                 , ByVal Where_ As String) As DataTable
        Dim Ds_ As New DataSet
        Dim Dt_ As New DataTable
        Dim Cmd As New SqlCommand
        Dim Da As New SqlDataAdapter
        Dim Cn As New SqlConnection(CnString)
        Try
            Dim InnerSql_ As String = ""

            InnerSql_ &= "SELECT A.RowID" & vbCrLf

            InnerSql_ &= ",UI.RowName AS SC_UserInfo_ID_N" & vbCrLf
            InnerSql_ &= ",ADL.RowName AS AC_AcceptDocLevel_ID_N" & vbCrLf

            InnerSql_ &= "FROM SC_UserInfo_AC_AcceptDocLevel A" & vbCrLf
            InnerSql_ &= "INNER JOIN SC_UserInfo UI ON A.SC_UserInfo_ID = UI.RowID" & vbCrLf
            InnerSql_ &= "INNER JOIN AC_AcceptDocLevel ADL ON A.AC_AcceptDocLevel_ID = ADL.RowID" & vbCrLf

            InnerSql_ &= "WHERE (A.SC_UserInfo_ID = @SC_UserInfo_ID)" & vbCrLf
            InnerSql_ &= "" & vbCrLf

            Dim Sql_ As String = ""
            Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_ &= "SELECT * FROM " & vbCrLf
            ' The inner query is wrapped as Q, so the Where_ text can refer only to Q's columns:
            ' RowID, SC_UserInfo_ID_N and AC_AcceptDocLevel_ID_N.
            Sql_ &= "(" & InnerSql_ & ")Q" & vbCrLf
            Sql_ &= "WHERE (1=1) " & vbCrLf
            ' Where_ is added verbatim after WHERE (1=1), so it must begin with AND, for example
            ' "AND Q.RowID > 10". An empty string returns all of the user's rows.
            Sql_ &= "" & Where_ & "" & vbCrLf
            Sql_ &= "" & vbCrLf

            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandType = CommandType.Text
                .CommandTimeout = 2000
                .CommandText = Sql_
                .Parameters.AddWithValue("@SC_UserInfo_ID", SC_UserInfo_ID_)
            End With
            Da.SelectCommand = Cmd
            Da.Fill(Ds_)
            ' If Fill throws, this line is skipped and the empty Dt_ created above is returned.
            Dt_ = Ds_.Tables(0)
        Catch ex As SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
        Finally : Cmd.Dispose() : Da.Dispose() : Ds_.Dispose()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        Return (Dt_)
    End Function
#End Region

End Class
End Namespace
