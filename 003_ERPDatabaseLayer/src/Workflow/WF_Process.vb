' Records workflow processes in the WF_Process table: inserting a row for a workflow with a
' status, updating that status, and reading one row back by RowID. Insert_ and Update_ run on the
' connection and transaction set on the instance, so a caller can group them with other writes.
' Select_By_RowID instead opens and closes its own connection from the shared connection string.
' Each method returns False or an empty table on failure instead of throwing, and records or shows
' the error.
Imports System.Data
Imports System.Data.SqlClient
Imports ERP_Common.PublicVariables
Imports ERP_Common.AppErrors
Imports ERP_Common.Enums
Imports WelmeviaLibrary
Namespace Workflow
Public Class WF_Process
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Workflow.WF_Process."
    Public Const TableName_ As String = "WF_Process"

#Region "COLUMNS"
    ''' <summary>
    ''' Column-name constants that the methods below pass to the SQL builder as field lists.
    ''' </summary>
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"

    ''' <summary>
    ''' شناسه Workflow
    ''' </summary>
    Public Const WF_Workflow_ID As String = "WF_Workflow_ID"

    ''' <summary>
    ''' وضعیت روند Process
    ''' </summary>
    Public Const WF_Fix_ProcessStatus_ID As String = "WF_Fix_ProcessStatus_ID"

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

    ''' <summary>
    ''' Shared by Insert_ and Update_ only; both must be set, via the constructor or the properties,
    ''' before either is called.
    ''' </summary>
    Private Transaction_ As SqlTransaction
    Private Connection_ As SqlConnection

    Public Property Transaction As SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal value As SqlTransaction)
            Transaction_ = value
        End Set
    End Property

    Public Property Connection As SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal value As SqlConnection)
            Connection_ = value
        End Set
    End Property

    Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        Transaction_ = _Transaction : Connection_ = _Connection
    End Sub
    ''' <summary>
    ''' Leaves the connection and transaction as Nothing, so the properties must be set before any
    ''' insert or update.
    ''' </summary>
    Sub New()
    End Sub

#Region "Insert"

    ''' <summary>
    ''' The company, inserting user, Persian date and time come from session state rather than from
    ''' parameters. Returns True when at least one row is affected; on an exception it records the
    ''' error in Err_ and returns False.
    ''' </summary>
    Public Function Insert_(ByVal WF_Workflow_ID_ As Int64, ByVal WF_Fix_ProcessStatus_ID_ As WF_Fix_ProcessStatus, ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean
        Dim cmd As New SqlCommand, flgResult As Boolean = False

        Try
            Dim GN_Company_ID_ As Int32 = CurrentCompanyInfo_.RowID, InsertedBy_ As Int32 = CurrentUserInfo_.RowID,
                FDateInsert_ As String = FarsiDate.strFarsiDate, FTimeInsert_ As String = Common.MyFormatTime, NRow As Int32,
                ArrFlds() As Object = {GN_Company_ID, WF_Workflow_ID, WF_Fix_ProcessStatus_ID, UniqueIdentifierValue, RowDesc, InsertedBy, FDateInsert, FTimeInsert},
                ArrVals() As Object = {GN_Company_ID_, WF_Workflow_ID_, WF_Fix_ProcessStatus_ID_, UniqueIdentifierValue_, RowDesc_, InsertedBy_, FDateInsert_, FTimeInsert_}

            cmd = WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, ArrFlds, ArrVals)

            With cmd
                .Connection = Connection_ : .Transaction = Transaction_
                NRow = cmd.ExecuteNonQuery
                If NRow > 0 Then flgResult = True
            End With

        Catch ex As SqlException
            ' The error number joins Err.Number and the SQL error code with a slash, so 5 and 17
            ' give "5/17".
            With Err_ : .ErrDesc = ex.Message : .ErrNumber = Err.Number.ToString + "/" + ex.ErrorCode.ToString : .ErrRutine = ClassFullName_ : End With
        Catch ex As Exception
            With Err_ : .ErrDesc = Err.Description : .ErrNumber = Err.Number.ToString : .ErrRutine = ClassFullName_ : End With
        Finally
            ' cmd starts as a New SqlCommand, so Dispose has an object even when the builder
            ' throws.
            cmd.Dispose()
        End Try

        Return flgResult
    End Function

#End Region

#Region "Update"

    ''' <summary>
    ''' Changes only the status and the update audit columns; the company, workflow and insert
    ''' fields stay as inserted.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Int64, ByVal WF_Fix_ProcessStatus_ID_ As WF_Fix_ProcessStatus) As Boolean

        Dim cmd As New SqlCommand, flgResult As Boolean = False

        Try

            ' Server time and the version increment are given as SQL text tagged with the
            ' <<Sql_Keyword>> prefix rather than as values computed here.
            Dim UpdatedBy_ As Int32 = CurrentUserInfo_.RowID, FDateUpdate_ As String = FarsiDate.strFarsiDate, FTimeUpdate_ As String = Common.MyFormatTime _
                , UpdateServerDateTimeValue As String = "<<Sql_Keyword>> GETDATE() " _
                , RowUpdateVersionValue As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) " _
                , NRow As Int32 _
                , ArrFlds() As Object = {WF_Fix_ProcessStatus_ID, UpdatedBy, FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion} _
                , ArrVals() As Object = {WF_Fix_ProcessStatus_ID_, UpdatedBy_, FDateUpdate_, FTimeUpdate_, UpdateServerDateTimeValue, RowUpdateVersionValue}

            ' The WHERE text names @RowID, and the parameter is added after the command is built.
            cmd = WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, ArrFlds, ArrVals, "(RowID = @RowID)")

            With cmd
                .Connection = Connection_ : .Transaction = Transaction_
                .Parameters.AddWithValue("@RowID", RowID_)
                NRow = .ExecuteNonQuery
                If NRow > 0 Then flgResult = True
            End With

        Catch ex As SqlException
            ' Only SqlException is caught, and it is shown through Msg instead of being stored in
            ' Err_; any other exception leaves the method after cmd is disposed.
            Msg.ErrSql(Msg.GetFarsiException(ex))
        Finally
            cmd.Dispose()
        End Try

        Return flgResult

    End Function

#End Region

#Region "Select"

    ''' <summary>
    ''' Runs outside the instance transaction on a connection of its own, returning every column of
    ''' the matching row.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable
        Dim Ds As New DataSet()
        Dim Adp As New SqlDataAdapter
        Dim cnSel As New SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim cmd As New SqlCommand

        Try
            cnSel.Open()
            cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
            With cmd
                .Connection = cnSel
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Adp.SelectCommand = cmd
            Adp.Fill(Ds)


        Catch ex As SqlException
            With Err_ : .ErrDesc = ex.Message : .ErrNumber = String.Concat(Err.Number.ToString, "/", ex.ErrorCode.ToString) : .ErrRutine = ClassFullName_ : End With
        Catch ex As Exception
            ' Unlike Insert_, this stores the error number as a Long parsed from Err.Number.
            With Err_ : .ErrDesc = Err.Description : .ErrNumber = Long.Parse(Err.Number.ToString) : .ErrRutine = ClassFullName_ : End With
        Finally
            cmd.Dispose()
            Adp.Dispose()
            ' Checks the state first because Open may have failed before the connection was ever
            ' opened.
            If cnSel.State = ConnectionState.Open Then cnSel.Close()
        End Try
        ' Fill adds no table when it fails, so an empty DataTable is returned; a RowID that
        ' matches nothing still yields a table with zero rows.
        If Ds.Tables.Count = 0 Then Return New DataTable
        Return Ds.Tables(0)
    End Function

#End Region

End Class
End Namespace
