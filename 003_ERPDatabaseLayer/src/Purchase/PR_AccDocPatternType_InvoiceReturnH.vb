' Reads and writes rows of the PR_AccDocPatternType_InvoiceReturnH table for the current company.
' Insert_, Update_ and Delete_ run on the Connection and Transaction held by the instance, so the
' caller opens, commits and closes them. Select_By_RowID, Select_All and IsUnique_RowName open and
' close their own connection from PublicVariables.CnString. Company and user IDs come from
' PublicVariables. On failure, every method records details in PublicVariables.Err_. The write
' methods and the uniqueness check then return False, while the two selects rethrow.
Option Strict On
Imports WelmeviaLibrary
Imports System.Data.SqlClient
Imports ERP_Common
Namespace Purchase
Public Class PR_AccDocPatternType_InvoiceReturnH
    ''' <summary>
    ''' This prefix is joined with the method name to fill ErrRutine, e.g.
    ''' "...InvoiceReturnH.Update_".
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Purchase.PR_AccDocPatternType_InvoiceReturnH."
    ''' <summary>
    ''' The builder calls use this constant, but Select_All and IsUnique_RowName write the table
    ''' name into their SQL text, so renaming the table means changing those too.
    ''' </summary>
    Public Const TableName_ As String = "PR_AccDocPatternType_InvoiceReturnH"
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
    '-------------------------------------------------------------- Properties
    Private Transaction_ As SqlTransaction
    ''' <summary>
    ''' This is assigned to every write command, so it must belong to Connection, or be Nothing when
    ''' Connection has no open transaction.
    ''' </summary>
    Property Transaction() As SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal Value As SqlTransaction)
            Transaction_ = Value
        End Set
    End Property
    Private Connection_ As SqlConnection
    ''' <summary>
    ''' The write methods call ExecuteNonQuery on this connection, so it must already be open.
    ''' </summary>
    Property Connection() As SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal Value As SqlConnection)
            Connection_ = Value
        End Set
    End Property
    Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub
    ''' <summary>
    ''' With this constructor, Connection (and Transaction if used) must be set before any write
    ''' method. The selects do not need them.
    ''' </summary>
    Sub New()

    End Sub
    '-------------------------------------------------------------- Methods
    Function Insert_( _
    ByVal RowName_ As String, _
    ByVal RowDesc_ As String, _
    ByVal UniqueIdentifierValue_ As String _
    ) As Boolean
        ' This stays False unless ExecuteNonQuery finishes, and that False is the only failure
        ' signal the caller gets.
        Dim Result_ As Boolean = False
        Dim cmd As New SqlCommand
        Try
            ' A non-numeric RowID makes CInt throw, which the general handler below turns into a
            ' False result.
            Dim GN_Company_ID_ As Integer = CInt(PublicVariables.CurrentCompanyInfo_.RowID)
            Dim InsertedBy_ As Integer = CInt(PublicVariables.CurrentUserInfo_.RowID)
            ' These stamps use the client's date and time strings. RowID, IsActive,
            ' InsertServerDateTime and RowUpdateVersion are not in the field list, so the table
            ' itself supplies them.
            Dim FDateInsert_ As String = WelmeviaLibrary.FarsiDate.strFarsiDate
            Dim FTimeInsert_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()

            ' Fields and values pair by position, so both arrays must keep the same order and
            ' length.
            Dim _Insert_Fields() As Object = {GN_Company_ID, RowName, RowDesc, _
            UniqueIdentifierValue, _
            InsertedBy, FDateInsert, FTimeInsert}
            Dim _Insert_Values() As Object = {GN_Company_ID_, RowName_, RowDesc_, _
            UniqueIdentifierValue_, _
            InsertedBy_, FDateInsert_, FTimeInsert_}
            cmd = WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, _Insert_Fields, _Insert_Values)
            With cmd
                .Connection = Connection_
                .Transaction = Transaction_
                ' Writes get 300 seconds; the read methods below allow 2000.
                .CommandTimeout = 300
            End With
            ' The affected-row count is not checked, so success means only that the statement ran.
            cmd.ExecuteNonQuery()
            Result_ = True
        Catch SqlExp As SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExp.Message
                ' This gives a number in the form "Err.Number/ErrorCode" so both codes are kept.
                .ErrNumber = CStr(Err.Number) & "/" & CStr(SqlExp.ErrorCode)
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Catch Exp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Finally
            cmd.Dispose()
        End Try
        Return Result_
    End Function
    Function Update_( _
    ByVal RowID_ As Long, _
    ByVal RowName_ As String, _
    ByVal RowDesc_ As String, _
    ByVal IsActive_ As Boolean _
    ) As Boolean
        Dim Result_ As Boolean = False
        Dim cmd As New SqlCommand
        Try
            Dim UpdatedBy_ As Integer = CInt(PublicVariables.CurrentUserInfo_.RowID)
            Dim FDateUpdate_ As String = WelmeviaLibrary.FarsiDate.strFarsiDate
            Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()
            ' These two values pair with UpdateServerDateTime and RowUpdateVersion. Their text
            ' holds SQL expressions (GETDATE() and RowUpdateVersion + 1) behind the
            ' <<Sql_Keyword>> prefix rather than plain data, and the builder's handling of that
            ' prefix decides what is written.
            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

            ' GN_Company_ID and UniqueIdentifierValue are never changed after insert.
            Dim _Update_Fields() As Object = {RowName, IsActive, RowDesc, _
            UpdatedBy, FDateUpdate, FTimeUpdate, _
            UpdateServerDateTime, RowUpdateVersion}

            Dim _Update_Values() As Object = {RowName_, IsActive_, RowDesc_, _
            UpdatedBy_, FDateUpdate_, FTimeUpdate_, _
            UpdateServerDateTime_, RowUpdateVersion_}

            ' The WHERE text refers to @RowID, which only exists after the parameter is added
            ' below. An ID matching no row still returns True.
            cmd = WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, _Update_Fields, _Update_Values, "(" & RowID & " = @" & RowID & ")")
            With cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
                .Parameters.AddWithValue("@" & RowID, RowID_)
            End With
            cmd.ExecuteNonQuery()
            Result_ = True
        Catch SqlExp As SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExp.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(SqlExp.ErrorCode)
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Catch Exp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Finally
            cmd.Dispose()
        End Try
        Return Result_
    End Function
    Function Delete_( _
    ByVal RowID_ As Long _
    ) As Boolean
        Dim Result_ As Boolean = False
        Dim cmd As New SqlCommand
        Try

            ' The row is matched by RowID alone, with no company filter, unlike the reads.
            Dim _Where_Fields() As Object = {RowID}
            Dim _Where_Values() As Object = {RowID_}
            cmd = WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, _Where_Fields, _Where_Values)
            With cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With
            cmd.ExecuteNonQuery()
            Result_ = True
        Catch SqlExp As SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExp.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(SqlExp.ErrorCode)
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Catch Exp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Finally
            cmd.Dispose()
        End Try
        Return Result_
    End Function
    Function Select_By_RowID( _
    ByVal RowID_ As Long _
    ) As DataTable
        Dim Ds As New DataSet
        Dim da As New SqlDataAdapter
        ' Each read uses its own short-lived connection, outside any transaction set on this
        ' instance.
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim cmd As New SqlCommand
        Try
            Cn.Open()
            cmd = WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, RowID & " = @" & RowID)
            With cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@" & RowID, RowID_)
            End With
            da.SelectCommand = cmd
            ' Fill uses the connection opened above and leaves it open; Finally closes it.
            da.Fill(Ds)
        Catch SqlExp As SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExp.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(SqlExp.ErrorCode)
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
            ' Throw without an argument rethrows the same exception after Err_ is filled, so the
            ' caller still has to handle it.
            Throw
        Catch Exp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
            Throw
        Finally
            cmd.Dispose()
            da.Dispose()
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try
        ' When no row matches, Fill still creates the result table, so an empty table is returned
        ' rather than an error.
        Return Ds.Tables(0)
    End Function
    ''' <summary>
    ''' Where_ is appended as raw SQL after "WHERE (1=1)" on the outer query Q. It must start with
    ''' AND and may use the joined columns, e.g. "AND Q.InsertedBy_N = N'x'"; an empty string
    ''' returns every row of the company.
    ''' </summary>
    Function Select_All( _
    ByVal IsActive_ As Enums.IsActive, _
    ByVal Where_ As String _
    ) As DataTable
        Dim Ds As New DataSet
        Dim da As New SqlDataAdapter
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim cmd As New SqlCommand
        Try


            ' Any IsActive value outside the three cases leaves the filter empty, which behaves
            ' like All.
            Dim Str_IsActive As String = ""
            Select Case IsActive_
                Case Enums.IsActive.All
                    Str_IsActive = ""
                Case Enums.IsActive.Active
                    Str_IsActive = "and (A.IsActive=1)"
                Case Enums.IsActive.DeActive
                    Str_IsActive = "and (A.IsActive=0)"
            End Select

            Dim _Str As String = ""
            _Str &= "SELECT A.*" & vbCrLf
            _Str &= ",U1.RowName AS InsertedBy_N" & vbCrLf
            _Str &= ",U2.RowName AS UpdatedBy_N" & vbCrLf

            _Str &= "FROM PR_AccDocPatternType_InvoiceReturnH A " & vbCrLf
            ' LEFT JOINs keep rows whose InsertedBy or UpdatedBy matches no user; InsertedBy_N and
            ' UpdatedBy_N are then NULL.
            _Str &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            _Str &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf

            _Str &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            _Str &= Str_IsActive & vbCrLf

            Dim Full_Str As String = ""
            ' READ UNCOMMITTED lets this read see rows from transactions not yet committed and
            ' avoids waiting on their locks.
            Full_Str &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Full_Str &= "SELECT * FROM " & vbCrLf
            Full_Str &= "(" & _Str & ")Q" & vbCrLf
            Full_Str &= "WHERE (1=1) " & vbCrLf
            Full_Str &= Where_ & vbCrLf
            Full_Str &= "" & vbCrLf

            Cn.Open()
            With cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Full_Str

                ' The company filter is a parameter, so only the current company's rows reach the
                ' outer WHERE.
                .Parameters.AddWithValue("@" & GN_Company_ID, PublicVariables.CurrentCompanyInfo_.RowID)
            End With
            da.SelectCommand = cmd
            da.Fill(Ds)
        Catch SqlExp As SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExp.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(SqlExp.ErrorCode)
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
            Throw
        Catch Exp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
            Throw
        Finally
            cmd.Dispose()
            da.Dispose()
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try
        Return Ds.Tables(0)
    End Function
    ''' <summary>
    ''' This returns True when no other row of the current company has the same name in its given,
    ''' Farsi or Arabic form. RowID_ excludes the row being edited; for a new row, pass an ID no row
    ''' has.
    ''' </summary>
    Function IsUnique_RowName( _
    ByVal RowName_ As String, _
    ByVal RowID_ As Long _
    ) As Boolean
        Dim Result_ As Boolean = False
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim cmd As New SqlCommand
        Try
            Dim RowCount_ As Long
            Dim qry As String = ""
            qry &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            qry &= "SELECT COUNT(*) " & vbCrLf
            qry &= "FROM PR_AccDocPatternType_InvoiceReturnH A" & vbCrLf
            qry &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            ' Concatenating empty strings around the parameter leaves its value unchanged, so this
            ' is a plain equality test.
            qry &= "AND ((A.RowName = N'' + @RowName + '')" & vbCrLf
            qry &= "OR (A.RowName = N'' + @RowName_Farsi + '')" & vbCrLf
            qry &= "OR (A.RowName = N'' + @RowName_Arabic + ''))" & vbCrLf
            qry &= "AND (A.RowID <> @RowID)" & vbCrLf
            qry &= "" & vbCrLf

            Cn.Open()
            With cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = qry

                .Parameters.AddWithValue("@" & GN_Company_ID, PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@" & RowName, RowName_)
                ' The Farsi and Arabic variants let names differing only in character forms count
                ' as duplicates, e.g. a name typed with an Arabic letter matches the same name
                ' stored with its Farsi form.
                .Parameters.AddWithValue("@" & RowName & "_Farsi", WelmeviaValidation.Validating.GetFarsi(RowName_))
                .Parameters.AddWithValue("@" & RowName & "_Arabic", WelmeviaValidation.Validating.GetArabic(RowName_))
                .Parameters.AddWithValue("@" & RowID, RowID_)
            End With
            RowCount_ = 0
            ' A NULL or non-numeric scalar is read as 0.
            RowCount_ = CLng(WelmeviaValidation.Validating.GetNumericValue(cmd.ExecuteScalar, 0))
            ' Editing row 5 named "X", where only row 5 has "X": row 5 is excluded, so the count
            ' is 0 and the result is True. If row 7 also has "X", the count is 1 and the result is
            ' False.
            If RowCount_ = 0 Then
                Result_ = True
            Else
                Result_ = False
            End If
        Catch SqlExp As SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExp.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(SqlExp.ErrorCode)
                .ErrRutine = ClassFullName_ & "IsUnique_RowName"
            End With
        Catch Exp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "IsUnique_RowName"
            End With
        Finally
            ' The connection is closed whenever it was opened, including after a failed query.
            cmd = Nothing
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try
        Return Result_
    End Function
End Class
End Namespace
