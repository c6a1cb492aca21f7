' Stores, edits and lists the financial years of a company in AC_FinancialYear, each spanning
' FDateStart to FDateEnd. Insert_, Update_ and Delete_ run on the connection and transaction held
' by the instance. The Select and validation functions each open a short-lived connection from
' PublicVariables.CnString. Before writing, a caller can check a name with IsUnique_RowName and a
' date range with IsExist_FDate against the company's other years, passing the edited row's RowID
' so that row is left out. Most methods report a SqlException through Msg.ErrSql and return a
' fallback value instead of throwing.
Imports System.Data.SqlClient
Imports WelmeviaLibrary
Imports ERP_Common

Namespace Accounting

Public Class AC_FinancialYear
    ''' <summary>
    ''' This prefix is joined with a method name in ErrRutine, so a logged error names both the
    ''' class and the routine.
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Accounting.AC_FinancialYear."
    Public Const TableName_ As String = "AC_FinancialYear"


    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const RowName As String = "RowName"
    Public Const FDateStart As String = "FDateStart"
    Public Const FDateEnd As String = "FDateEnd"
    Public Const IsActive As String = "IsActive"
    Public Const RowDesc As String = "RowDesc"

    Private Transaction_ As SqlTransaction
    Private Connection_ As SqlConnection

    Public Property Transaction() As SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal Value As SqlTransaction)
            Transaction_ = Value
        End Set
    End Property


    Public Property Connection() As SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal Value As SqlConnection)
            Connection_ = Value
        End Set
    End Property


    Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        Me.Transaction_ = _Transaction
        Me.Connection_ = _Connection
    End Sub

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Returns True when at least one row is inserted. If a SqlException occurs, it is shown
    ''' through Msg.ErrSql and the function returns False. GN_Company_ID is written only here, never
    ''' by Update_.
    ''' </summary>
    Public Function Insert_(ByVal RowName_ As String, ByVal RowDesc_ As String, ByVal GN_Company_ID_ As Long, ByVal FDateStart_ As String, ByVal FDateEnd_ As String) As Boolean
        Dim _Return As Boolean = False
        Dim Comm As New SqlCommand
        Try
            Dim Fields() As String = { _
                            RowName _
                            , RowDesc _
                            , GN_Company_ID _
                            , FDateStart _
                            , FDateEnd _
                                    }
            Dim FieldsValues() As Object = { _
                            RowName_ _
                            , RowDesc_ _
                            , GN_Company_ID_ _
                            , FDateStart_ _
                            , FDateEnd_
                                          }
            Comm = WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, Fields, FieldsValues)
            With Comm
                .Connection = Connection_
                .Transaction = Transaction_
                Dim i As Integer = Comm.ExecuteNonQuery()
                If i > 0 Then
                    _Return = True
                End If
            End With
        Catch ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
        Finally
            Comm.Dispose()
        End Try
        Return _Return
    End Function

    ''' <summary>
    ''' Overwrites the name, description, active flag and both dates of the row with RowID_.
    ''' GN_Company_ID is not in the list, so a year stays with the company it was inserted for.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Long, ByVal RowName_ As String, ByVal RowDesc_ As String, ByVal FDateStart_ As String, ByVal FDateEnd_ As String, ByVal IsActive_ As Boolean) As Boolean
        Dim _Return As Boolean = False
        Dim Comm As New SqlCommand
        Try
            Dim Fields() As String = { _
                            RowName _
                            , RowDesc _
                            , IsActive _
                            , FDateStart _
                            , FDateEnd _
                                   }
            Dim FieldsValues() As Object = { _
                            RowName_ _
                            , RowDesc_ _
                            , IsActive_ _
                            , FDateStart_ _
                            , FDateEnd_
                                          }
            Dim Where As String = "(RowID = @RowID)"
            Comm = WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, Fields, FieldsValues, Where)
            With Comm
                .Connection = Connection_
                .Transaction = Transaction_
                ' @RowID from the Where text is bound after the builder returns the command. An
                ' unknown RowID updates nothing, so the function returns False.
                .Parameters.AddWithValue("@RowID", RowID_)
                Dim i As Integer = Comm.ExecuteNonQuery()
                If i > 0 Then
                    _Return = True
                End If
            End With
        Catch ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
        Finally
            Comm.Dispose()
        End Try
        Return _Return
    End Function

    ''' <summary>
    ''' Removes by RowID alone. Returns False when no row matched or after a reported SqlException.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Long) As Boolean
        Dim _Return As Boolean = False
        Dim Comm As New SqlCommand
        Try
            Dim Fields() As String = {RowID}
            Dim FieldsValues() As Object = {RowID_}
            Comm = WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, Fields, FieldsValues)
            With Comm
                .Connection = Connection_
                .Transaction = Transaction_
                Dim i As Integer = Comm.ExecuteNonQuery()
                If i > 0 Then
                    _Return = True
                End If
            End With
        Catch ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
        Finally
            Comm.Dispose()
        End Try
        Return _Return
    End Function

    ''' <summary>
    ''' Runs on its own connection, outside any transaction set on the instance, so it does not see
    ''' rows the caller has written but not yet committed.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
        Dim Ds As New DataSet
        Dim Da As New SqlDataAdapter
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Comm As New SqlCommand
        Try
            Cn.Open()
            Comm = WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
            With Comm
                .Connection = Cn
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Da.SelectCommand = Comm
            Da.Fill(Ds)
        Catch ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
        Finally
            Comm.Dispose()
            Da.Dispose()
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try
        Return Ds.Tables(0)
    End Function

    Public Function Select_All(ByVal IsActive_ As Enums.IsActive, ByVal GN_Company_ID_ As Long, ByVal Where_ As String) As DataTable
        Dim Ds As New DataSet
        Dim Da As New SqlDataAdapter
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Comm As New SqlCommand
        Try
            Dim strIsActive As String = "(1=1)"
            ' An enum value other than the three listed keeps the initial (1=1), so no
            ' active-state filter applies.
            Select Case IsActive_
                Case Enums.IsActive.All
                    strIsActive = "(1=1)"
                Case Enums.IsActive.Active
                    strIsActive = "(IsActive=1)"
                Case Enums.IsActive.DeActive
                    strIsActive = "(IsActive=0)"
            End Select
            strIsActive &= vbCrLf & " and (GN_Company_ID = @GN_Company_ID) " & vbCrLf
            strIsActive &= Where_ & vbCrLf
            strIsActive &= vbCrLf
            Cn.Open()
            Comm = WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, strIsActive)
            With Comm
                .Connection = Cn
                .Parameters.AddWithValue("@GN_Company_ID", GN_Company_ID_)

            End With
            Da.SelectCommand = Comm
            Da.Fill(Ds)
        Catch ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
            ' Adding an empty table lets the final Return give back a table after an error instead
            ' of finding no Tables(0).
            Ds.Tables.Add(New DataTable)
        Finally
            Comm.Dispose()
            Da.Dispose()
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try
        Return Ds.Tables(0)
    End Function


    ''' <summary>
    ''' Counts other years of the same company whose RowName equals the given name or either variant
    ''' returned by GetFarsi and GetArabic, so a clash with any of the three forms counts. RowID_
    ''' keeps the edited row from matching itself, and True means no clash. After a SqlException the
    ''' result stays False, so the name is treated as not unique.
    ''' </summary>
    Public Function IsUnique_RowName(ByVal RowName_ As String, _
                                      ByVal GN_Company_ID_ As Integer, _
                                      ByVal RowID_ As Long) As Boolean
        Dim _Return As Boolean = False
        Dim cn As New SqlConnection(PublicVariables.CnString)
        Dim Comm As New SqlCommand
        Try
            Dim StrSql As String = ""
            ' READ UNCOMMITTED lets the count include rows other sessions have not committed and
            ' avoids waiting on their locks.
            StrSql = StrSql & " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            StrSql = StrSql & "SELECT COUNT(*) " & vbCrLf
            StrSql = StrSql & "FROM AC_FinancialYear A" & vbCrLf
            StrSql = StrSql & "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            StrSql = StrSql & "AND ((A.RowName = N'' + @RowName + '')" & vbCrLf
            StrSql = StrSql & "OR (A.RowName = N'' + @RowName_Farsi + '')" & vbCrLf
            StrSql = StrSql & "OR (A.RowName = N'' + @RowName_Arabic + ''))" & vbCrLf
            StrSql = StrSql & "AND (A.RowID <> @RowID)" & vbCrLf
            StrSql = StrSql & "" & vbCrLf

            cn.Open()
            With Comm
                .Connection = cn
                .CommandType = CommandType.Text
                .CommandText = StrSql
                .Parameters.AddWithValue("@GN_Company_ID", GN_Company_ID_)
                .Parameters.AddWithValue("@RowName", RowName_)
                .Parameters.AddWithValue("@RowName_Farsi", WelmeviaValidation.Validating.GetFarsi(RowName_))
                .Parameters.AddWithValue("@RowName_Arabic", WelmeviaValidation.Validating.GetArabic(RowName_))

                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Dim Count As Long = 0
            Count = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(Comm.ExecuteScalar, 0D))
            If Count = 0 Then
                _Return = True
            Else
                _Return = False
            End If
        Catch ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
        Finally
            Comm = Nothing
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
        End Try

        Return _Return
    End Function



    ''' <summary>
    ''' Returns a pick list for the current company. It has two synthetic rows with RowID -2 and -1
    ''' and fixed Persian labels, followed by the company's active years. The union is wrapped as
    ''' subquery Q so that Where_, appended after WHERE (1=1) as raw SQL, filters the synthetic and
    ''' real rows alike. Where_ must be empty or start with AND or OR.
    ''' </summary>
    Public Function Select_All_2(ByVal Where_ As String) As DataTable
        Dim Ds As New DataSet
        Dim Da As New SqlDataAdapter
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Comm As New SqlCommand
        Try
            Dim StrSql As String = ""
            StrSql = StrSql & "SELECT -2 AS RowID" & vbCrLf
            StrSql = StrSql & ",N'بدون دوره مالی' AS RowName" & vbCrLf
            StrSql = StrSql & "UNION ALL" & vbCrLf
            StrSql = StrSql & "SELECT -1 AS RowID" & vbCrLf
            StrSql = StrSql & ",N'همه دورهای مالی' AS RowName" & vbCrLf
            StrSql = StrSql & "UNION ALL" & vbCrLf
            StrSql = StrSql & "SELECT A.RowID" & vbCrLf
            StrSql = StrSql & ",A.RowName" & vbCrLf
            StrSql = StrSql & "FROM AC_FinancialYear A" & vbCrLf
            StrSql = StrSql & "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            StrSql = StrSql & "AND (A.IsActive = @IsActive)" & vbCrLf
            StrSql = StrSql & "" & vbCrLf

            Dim StrSql2 As String = ""
            StrSql2 = StrSql2 & " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            StrSql2 = StrSql2 & "SELECT * FROM " & vbCrLf
            StrSql2 = StrSql2 & "(" & StrSql & ")Q" & vbCrLf
            StrSql2 = StrSql2 & "WHERE (1=1) " & vbCrLf
            StrSql2 = StrSql2 & Where_ & vbCrLf
            StrSql2 = StrSql2 & "" & vbCrLf

            Cn.Open()
            With Comm
                .Connection = Cn
                .CommandType = CommandType.Text
                .CommandText = StrSql2
                ' The company comes from PublicVariables.CurrentCompanyInfo_ rather than from an
                ' argument. Only years with IsActive = True are listed.
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@IsActive", True)

            End With
            Da.SelectCommand = Comm
            Da.Fill(Ds)
        Catch ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
        Finally
            Comm.Dispose()
            Da.Dispose()
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try
        Return Ds.Tables(0)
    End Function

#Region "Validation"

    ''' <summary>
    ''' Returns True when the range FDate1_ to FDate2_ overlaps another financial year of the
    ''' company, excluding RowID_. The three OR clauses cover a start inside an existing year, an
    ''' end inside one, and a new range enclosing one. For an existing year from S to E, a range
    ''' starting before S and ending after E matches only the third clause.
    ''' </summary>
    Public Function IsExist_FDate(ByVal GN_Company_ID_ As Long, ByVal FDate1_ As String, ByVal FDate2_ As String, ByVal RowID_ As Long) As Boolean
        Dim _Return As Boolean = False
        Dim cn As New SqlConnection(PublicVariables.CnString)
        Dim Comm As New SqlCommand
        Try
            Dim StrSql As String = ""
            StrSql = StrSql & " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            StrSql = StrSql & "SELECT COUNT(*) " & vbCrLf
            StrSql = StrSql & "FROM AC_FinancialYear A" & vbCrLf
            StrSql = StrSql & "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            StrSql = StrSql & "AND ( (@FDate1 >= A.FDateStart AND @FDate1 <= A.FDateEnd) OR (@FDate2 >= A.FDateStart AND @FDate2 <=  A.FDateEnd) OR (@FDate1 < A.FDateStart AND @FDate2 > A.FDateEnd) )" & vbCrLf
            StrSql = StrSql & "AND (A.RowID <> @RowID)" & vbCrLf
            StrSql = StrSql & "" & vbCrLf

            cn.Open()
            With Comm
                .Connection = cn
                ' CommandTimeout is in seconds, so this count may run for up to 2000 seconds
                ' before it times out.
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = StrSql
                .Parameters.AddWithValue("@GN_Company_ID", GN_Company_ID_)
                .Parameters.AddWithValue("@FDate1", FDate1_)
                .Parameters.AddWithValue("@FDate2", FDate2_)
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Dim Count As Long = 0
            Count = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(Comm.ExecuteScalar, 0D))
            If Count > 0 Then
                _Return = True
            End If
        Catch ex As SqlException
            ' Every failure returns True, so a caller treating True as an overlap blocks the save
            ' instead of allowing it. The details go to PublicVariables.Err_ rather than through
            ' Msg.ErrSql.
            _Return = True
            With PublicVariables.Err_
                .ErrDesc = ex.Message
                ' ErrNumber joins the VB Err.Number and the SqlException's ErrorCode with a slash
                ' between them.
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "IsExist_FDate"
            End With
        Catch ex As Exception
            _Return = True
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "IsExist_FDate"
            End With
        Finally
            Comm = Nothing
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
        End Try

        Return _Return
    End Function
#End Region



End Class
End Namespace
