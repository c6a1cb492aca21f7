' Reads and writes the AC_AcceptDocH table, which stores acceptance rows for accounting document
' headers (AC_DocH). Each row holds an acceptance level and a user, and every query is limited to
' the current company and financial year taken from the shared session globals. The write methods
' run on the caller's Connection_ and Transaction_, so the caller must supply them first. The read
' methods open their own connection from CnString. Update_AC_DocH_AC_AcceptDocHRowID_Last combines
' Get_MAX_RowID and Get_COUNT_RowID to copy the newest acceptance row id onto the document header,
' so it is normally called after Insert_ or Delete_. Failures are recorded in the shared Err_
' object: write and scalar methods return a fallback value, while Select_By_RowID, Select_All and
' Is_Accepted rethrow.
Imports System.Data.SqlClient
Imports system.math
Imports ERP_Common.PublicVariables
Imports ERP_Common.CustomProperties
Imports WelmeviaLibrary
Imports WelmeviaLibrary.Common
Imports WelmeviaLibrary.Validating
Imports WelmeviaLibrary.WelmeviaValidation
Namespace Accounting
Public Class AC_AcceptDocH
    ''' <summary>
    ''' Prefix written to Err_.ErrRutine so a logged error names this class; Insert_ also appends
    ''' its method name.
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Accounting.AC_AcceptDocH."
    Public Const TableName_ As String = "AC_AcceptDocH"

    ''' <summary>
    ''' Column names passed to the SQL_Builder helpers; each string must match the table's column
    ''' exactly, because the builders put them into the generated SQL.
    ''' </summary>
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const AC_FinancialYear_ID As String = "AC_FinancialYear_ID"

    Public Const AC_DocH_ID As String = "AC_DocH_ID"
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
#Region "Custom Methods Section"
    ''' <summary>
    ''' Used only by Insert_, Delete_ and Update_AC_DocH_AC_AcceptDocHRowID_Last; the read methods
    ''' ignore them and open their own connection.
    ''' </summary>
    Private Transaction_ As SqlTransaction
    Private Connection_ As SqlConnection
    Public Property Transaction() As SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal Transaction__ As SqlTransaction)
            Transaction_ = Transaction__
        End Set
    End Property

    Public Property Connection() As SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal Connection__ As SqlConnection)
            Connection_ = Connection__
        End Set
    End Property

    ''' <summary>
    ''' Use this constructor when the writes must join an existing transaction, so they commit or
    ''' roll back together with the caller's other work.
    ''' </summary>
    Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub
    ''' <summary>
    ''' With this constructor both fields stay Nothing, so Connection and Transaction must be set
    ''' before any write method is called.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Only the document id, level, description and unique value come from the caller. Company,
    ''' financial year, user, inserting user, and the Farsi date and time are filled from the
    ''' current session. Returns True when at least one row was inserted. Any exception is caught
    ''' and recorded in Err_ and the method returns False, so the caller must check the result.
    ''' </summary>
    Public Function Insert_(ByVal AC_DocH_ID_ As Int64, ByVal AC_AcceptDocLevel_ID_ As Integer, ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean
        Dim SUCCESS As Boolean = False
        Dim cmd As New SqlCommand
        Try
            Dim GN_Company_ID__ As Integer = CurrentCompanyInfo_.RowID
            Dim AC_FinancialYear_ID__ As Integer = CurrentFinancialYearInfo_.RowID
            Dim SC_UserInfo_ID__ As Integer = CurrentUserInfo_.RowID

            Dim FDateInsert_ As String = FarsiDate.strFarsiDate
            Dim FTimeInsert_ As String = MyFormatTime()
            Dim InsertedBy_ As Integer = CurrentUserInfo_.RowID

            ' Fields and Values are parallel arrays: the builder pairs them by position, so a new
            ' column has to be added at the same index in both.
            Dim Fields() As Object = {GN_Company_ID, AC_FinancialYear_ID, AC_DocH_ID, AC_AcceptDocLevel_ID, SC_UserInfo_ID, RowDesc, InsertedBy, FDateInsert, FTimeInsert, UniqueIdentifierValue}
            Dim Values() As Object = {GN_Company_ID__, AC_FinancialYear_ID__, AC_DocH_ID_, AC_AcceptDocLevel_ID_, SC_UserInfo_ID__, RowDesc_, InsertedBy_, FDateInsert_, FTimeInsert_, UniqueIdentifierValue_}
            cmd = WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, Fields, Values)
            With cmd
                .Connection = Connection_
                .Transaction = Transaction_
                ' ExecuteNonQuery needs Connection_ to be open; when that connection has an active
                ' transaction, ADO.NET also requires Transaction_ to be that transaction or it
                ' throws.
                Dim EffectedRows_ As Integer = cmd.ExecuteNonQuery()
                If EffectedRows_ > 0 Then
                    SUCCESS = True
                End If
            End With
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Insert_"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Insert_"

        Finally
            cmd = Nothing
        End Try
        Return SUCCESS
    End Function
    ''' <summary>
    ''' Deletes one row by its RowID alone, with no company or year filter. Returns True when a row
    ''' was removed, and False when none matched or an error was recorded in Err_.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Int64) As Boolean
        Dim SUCCESS As Boolean = False
        Dim cmd As New SqlCommand
        Try
            Dim Feilds() As Object = {RowID}
            Dim Values() As Object = {RowID_}
            cmd = WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, Feilds, Values)
            With cmd
                .Connection = Connection_
                .Transaction = Transaction_
                Dim EffectedRows_ As Integer = cmd.ExecuteNonQuery()
                If EffectedRows_ > 0 Then
                    SUCCESS = True
                End If
            End With

        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_

        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_
        Finally
            cmd.Dispose()
        End Try
        Return SUCCESS
    End Function
#Region "AC_DocH"
    ''' <summary>
    ''' Stores the newest acceptance row id of a document in AC_DocH.AC_AcceptDocHRowID_Last.
    ''' Example: document 500 with acceptance rows 10 and 14 gets 14. After both rows are deleted,
    ''' MAX returns nothing and Get_MAX_RowID gives -1, so the count is checked. A count of 0 writes
    ''' NULL to the column.
    ''' </summary>
    Public Function Update_AC_DocH_AC_AcceptDocHRowID_Last(ByVal AC_DocH_ID_ As Int64) As Boolean
        Dim SUCCESS As Boolean = False
        Dim cmd As New SqlCommand
        Try
            Dim RowID_ As Object = Get_MAX_RowID(AC_DocH_ID_)
            If RowID_ = -1 Then
                ' -1 can also mean Get_MAX_RowID failed. A non-zero count, or -1 from a failed
                ' count, means rows may still exist, so the method returns False without touching
                ' the header rather than clearing a valid value.
                If Get_COUNT_RowID(AC_DocH_ID_) <> 0 Then
                    Return SUCCESS
                End If
                RowID_ = DBNull.Value
            End If

            Dim Feilds() As Object = {"AC_AcceptDocHRowID_Last"}
            Dim Values() As Object = {RowID_}
            ' The builder only sets the column; the @RowID in this condition is bound just below
            ' to the document header id.
            cmd = WelmeviaSQL.SQL_Builder.Build_Update_Command("AC_DocH", Feilds, Values, "(RowID = @RowID)")
            With cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .Parameters.AddWithValue("@RowID", AC_DocH_ID_)
            End With
            cmd.ExecuteNonQuery()
            ' Set whether or not a header row matched, unlike Insert_ and Delete_, which check the
            ' affected row count.
            SUCCESS = True
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AcceptDocH.Update_AC_DocH_AC_AcceptDocHRowID_Last"

        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AcceptDocH.Update_AC_DocH_AC_AcceptDocHRowID_Last"
        Finally
            cmd.Dispose()
        End Try
        Return SUCCESS
    End Function

#End Region

    ''' <summary>
    ''' Returns every column of the row with this RowID, or an empty table when none matches; there
    ''' is no company or year filter. A failure is recorded in Err_ and rethrown, and the connection
    ''' is closed in Finally either way.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable
        Dim DS As New DataSet
        Dim DA As New SqlDataAdapter
        Dim CN As New SqlConnection(CnString)
        Dim CM As New SqlCommand
        Try
            CN.Open()
            CM = WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
            With CM
                .Connection = CN
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            DA.SelectCommand = CM
            DA.Fill(DS)
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_
            Throw

        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_
            Throw
        Finally
            CM.Dispose()
            DA.Dispose()
            If Not CN.State = ConnectionState.Closed Then
                CN.Close()
            End If
        End Try
        ' Reached only on success, because both Catch blocks rethrow; Fill always creates at least
        ' one table, so Tables(0) exists.
        Return DS.Tables(0)
    End Function

    ''' <summary>
    ''' Returns the highest acceptance RowID for the document in the current company and year.
    ''' Returns -1, the fallback given to GetNumericValue, when the query yields nothing, and also
    ''' when it fails, because the error is only recorded in Err_.
    ''' </summary>
    Public Function Get_MAX_RowID(ByVal AC_DocH_ID_ As Int64) As Int64
        Dim Value As Int64 = -1
        Dim CN As New SqlConnection(CnString)
        Dim CM As New SqlCommand
        Try
            Dim str As String = ""
            ' READ UNCOMMITTED lets this separate connection see rows written inside the caller's
            ' still-open transaction, so a row just inserted by Insert_ is counted before commit
            ' instead of the read waiting on its locks.
            str &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf

            str &= "SELECT MAX(A.RowID) " & vbCrLf
            str &= "FROM AC_AcceptDocH A" & vbCrLf
            str &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            str &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            str &= "AND (A.AC_DocH_ID = @AC_DocH_ID)" & vbCrLf
            str &= "" & vbCrLf

            CN.Open()
            With CM
                .Connection = CN
                .CommandType = CommandType.Text
                .CommandText = str
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@AC_FinancialYear_ID", CurrentFinancialYearInfo_.RowID)
                .Parameters.AddWithValue("@AC_DocH_ID", AC_DocH_ID_)
            End With
            Value = Convert.ToInt64(GetNumericValue(CM.ExecuteScalar, -1))
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_


        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_
        Finally
            CM = Nothing
            If CN.State = ConnectionState.Open Then
                CN.Close()
            End If
        End Try
        Return Value
    End Function

    ''' <summary>
    ''' Lists the document's acceptance rows with the level name and user name joined in, ordered by
    ''' RowID. Where_ is appended as raw SQL after WHERE (1=1), so it must be empty or begin with
    ''' AND/OR. It can refer to any column of the inner query, including AC_AcceptDocLevel_N and
    ''' SC_UserInfo_N.
    ''' </summary>
    Public Function Select_All(ByVal AC_DocH_ID_ As Int64, ByVal Where_ As String) As DataTable
        Dim DS As New DataSet
        Dim DA As New SqlDataAdapter
        Dim CN As New SqlConnection(CnString)
        Dim CM As New SqlCommand
        Try
            Dim str As String = ""
            str &= "SELECT A.*" & vbCrLf
            str &= ",ADL.RowName AS AC_AcceptDocLevel_N" & vbCrLf
            str &= ",UI.RowName AS SC_UserInfo_N" & vbCrLf
            str &= "FROM AC_AcceptDocH A" & vbCrLf
            ' LEFT JOINs keep an acceptance row even when its level or user record is missing; the
            ' name column is then NULL.
            str &= "LEFT JOIN AC_AcceptDocLevel ADL ON A.AC_AcceptDocLevel_ID = ADL.RowID" & vbCrLf
            str &= "LEFT JOIN SC_UserInfo UI ON A.SC_UserInfo_ID = UI.RowID" & vbCrLf
            str &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            str &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            str &= "AND (A.AC_DocH_ID = @AC_DocH_ID)" & vbCrLf
            str &= "" & vbCrLf

            Dim str2 As String = ""
            str2 &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            str2 &= "SELECT * FROM " & vbCrLf
            ' Wrapping the query as subquery Q lets Where_ and ORDER BY use the joined alias names
            ' as ordinary columns.
            str2 &= "(" & str & ")Q" & vbCrLf
            str2 &= "WHERE (1=1) " & vbCrLf
            str2 &= Where_ & vbCrLf
            str2 &= "ORDER BY RowID ASC  " & vbCrLf
            str2 &= "" & vbCrLf

            CN.Open()
            With CM
                .Connection = CN
                .CommandType = CommandType.Text
                .CommandText = str2
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@AC_FinancialYear_ID", CurrentFinancialYearInfo_.RowID)
                .Parameters.AddWithValue("@AC_DocH_ID", AC_DocH_ID_)
            End With
            DA.SelectCommand = CM
            DA.Fill(DS)
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_
            Throw

        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_
            Throw
        Finally
            CM.Dispose()
            DA.Dispose()
            If Not CN.State = ConnectionState.Closed Then
                CN.Close()
            End If
        End Try
        Return DS.Tables(0)
    End Function

    ''' <summary>
    ''' Counts the document's acceptance rows in the current company and year. Returns 0 when none
    ''' exist and -1 when the query fails, with the error recorded in Err_;
    ''' Update_AC_DocH_AC_AcceptDocHRowID_Last depends on that difference.
    ''' </summary>
    Public Function Get_COUNT_RowID(ByVal AC_DocH_ID_ As Int64) As Integer
        Dim Value As Integer = -1
        Dim CN As New SqlConnection(CnString)
        Dim CM As New SqlCommand
        Try
            Dim str As String = ""
            str &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf

            str &= "SELECT COUNT(*) " & vbCrLf
            str &= "FROM AC_AcceptDocH A" & vbCrLf
            str &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            str &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            str &= "AND (A.AC_DocH_ID = @AC_DocH_ID)" & vbCrLf
            str &= "" & vbCrLf

            CN.Open()
            With CM
                .Connection = CN
                .CommandType = CommandType.Text
                .CommandText = str
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@AC_FinancialYear_ID", CurrentFinancialYearInfo_.RowID)
                .Parameters.AddWithValue("@AC_DocH_ID", AC_DocH_ID_)
            End With
            Value = Convert.ToInt32(GetNumericValue(CM.ExecuteScalar, 0))

        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_

        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_
        Finally
            CM = Nothing
            If CN.State = ConnectionState.Open Then
                CN.Close()
            End If
        End Try
        Return Value
    End Function

    ''' <summary>
    ''' True when the document has at least one acceptance row at any level in the current company
    ''' and year. It runs the same count as Get_COUNT_RowID, but a failure is rethrown here instead
    ''' of turned into a value.
    ''' </summary>
    Public Function Is_Accepted(ByVal AC_DocH_ID_ As Int64) As Boolean
        Dim Value As Boolean = False
        Dim CN As New SqlConnection(CnString)
        Dim CM As New SqlCommand
        Try
            Dim str As String = ""
            str &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf

            str &= "SELECT COUNT(*) " & vbCrLf
            str &= "FROM AC_AcceptDocH A" & vbCrLf
            str &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            str &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            str &= "AND (A.AC_DocH_ID = @AC_DocH_ID)" & vbCrLf
            str &= "" & vbCrLf

            CN.Open()
            With CM
                .Connection = CN
                .CommandType = CommandType.Text
                .CommandText = str
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@AC_FinancialYear_ID", CurrentFinancialYearInfo_.RowID)
                .Parameters.AddWithValue("@AC_DocH_ID", AC_DocH_ID_)
            End With

            Dim Cnt As Int64 = 0

            Cnt = Convert.ToInt64(GetNumericValue(CM.ExecuteScalar, 0))
            If Cnt > 0 Then
                Value = True
            End If
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_
            Throw

        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_
            Throw
        Finally
            CM = Nothing
            If CN.State = ConnectionState.Open Then
                CN.Close()
            End If
        End Try
        Return Value
    End Function
    ''' <summary>
    ''' True when the document has an acceptance row at the company's highest acceptance level, the
    ''' level row with the greatest AcceptLevel. Unlike the other queries it does not filter by
    ''' financial year. A failure is recorded in Err_ and gives False.
    ''' </summary>
    Public Function Is_Accepted_To_LastLevel(ByVal AC_DocH_ID_ As Int64) As Boolean
        Dim Value As Boolean = False
        Dim CN As New SqlConnection(CnString)
        Dim CM As New SqlCommand
        Try

            Dim str_ As String = ""
            ' If the company has no acceptance levels, the variable stays NULL; the comparison
            ' below then matches no row, the count is 0, and the result is False.
            str_ &= "DECLARE @AC_AcceptDocLevel_ID AS SMALLINT " & vbCrLf
            str_ &= "SELECT @AC_AcceptDocLevel_ID = A.RowID" & vbCrLf
            str_ &= "FROM AC_AcceptDocLevel A" & vbCrLf
            str_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            ' If several level rows share the maximum AcceptLevel, the assignment keeps the value
            ' from whichever row SQL Server reads last, so only one of those levels is checked.
            str_ &= "AND (A.AcceptLevel = (SELECT MAX(ADL.AcceptLevel) FROM AC_AcceptDocLevel ADL WHERE (ADL.GN_Company_ID = @GN_Company_ID)))" & vbCrLf
            str_ &= "" & vbCrLf

            Dim str As String = ""
            str &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            str &= str_ & vbCrLf
            str &= "SELECT COUNT(*) " & vbCrLf
            str &= "FROM AC_AcceptDocH A" & vbCrLf
            str &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            str &= "AND (A.AC_DocH_ID = @AC_DocH_ID)" & vbCrLf
            str &= "AND (A.AC_AcceptDocLevel_ID = @AC_AcceptDocLevel_ID)" & vbCrLf
            str &= "" & vbCrLf

            CN.Open()
            With CM
                .Connection = CN
                .CommandType = CommandType.Text
                .CommandText = str
                ' @AC_AcceptDocLevel_ID is not a parameter here; it is declared and filled by the
                ' batch itself, so only company and document are bound.
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@AC_DocH_ID", AC_DocH_ID_)

            End With

            Dim Cnt As Int64 = 0

            Cnt = Convert.ToInt64(GetNumericValue(CM.ExecuteScalar, 0))
            If Cnt > 0 Then
                Value = True
            End If

        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AcceptDocH.Is_Accepted_To_LastLevel"

        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = "ERP_DatabaseLayer.Accounting.AC_AcceptDocH.Is_Accepted_To_LastLevel"
        Finally
            CM = Nothing
            If CN.State = ConnectionState.Open Then
                CN.Close()
            End If
        End Try
        Return Value
    End Function
#End Region
#Region "Events"


#End Region
End Class
End Namespace
