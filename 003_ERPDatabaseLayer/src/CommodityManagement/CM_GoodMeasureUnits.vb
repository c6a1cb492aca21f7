' Reads and writes the CM_GoodMeasureUnits rows that pair a good with a measure unit for the
' current company. Insert_, Update_ and Delete_ run on the Connection and Transaction handed in
' through the constructor or properties, so several writes can share one caller-owned transaction.
' The select, uniqueness and count functions instead open and close their own connection from
' CnString. Every method catches its exceptions, copies the message, number and routine name into
' Err_, and returns a default value, so callers must check the result and then read Err_ rather
' than expect an exception.
#Region "Option Statements"

Option Explicit On
Option Strict On

#End Region

#Region "Imports"

Imports ERP_Common.PublicVariables
Imports ERP_Common.Modules
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.WelmeviaConvertion
Imports WelmeviaLibrary.WelmeviaSQL
Imports System.Data.SqlClient

#End Region

Namespace CommodityManagement
    Public Class CM_GoodMeasureUnits
#Region "PART I: ******************** Attributes ********************"

#Region "PART A: ==================== Main Class Constants ===================="

        ''' <summary>
        ''' Prefix for Err_.ErrRutine; with a routine name appended it yields, for example,
        ''' "ERP_DatabaseLayer.CommodityManagement.CM_GoodMeasureUnits.Insert_".
        ''' </summary>
        Private Const ClassFullName_ As String = "ERP_DatabaseLayer." & _
        "CommodityManagement.CM_GoodMeasureUnits."

        ''' <summary>
        ''' Table name passed to every SQL_Builder call; Select_All and the hand-written queries
        ''' spell the table out themselves, so a rename must touch both places.
        ''' </summary>
        Public Const TableName_ As String = "CM_GoodMeasureUnits"

#End Region

#Region "PART B: ==================== Table Fields ===================="

        ''' <summary>
        ''' Column names handed to SQL_Builder in the Fields arrays; each must match the database
        ''' column exactly.
        ''' </summary>
        Public Const RowID As String = "RowID"
        Public Const GN_Company_ID As String = "GN_Company_ID"
        Public Const CM_Good_ID As String = "CM_Good_ID"
        Public Const CM_MeasureUnit_ID As String = "CM_MeasureUnit_ID"
        Public Const RowDesc As String = "RowDesc"
        Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"

#End Region

#Region "PART C: ==================== Dynamic Sql Strings ===================="

        ''' <summary>
        ''' Attached to every write command. If left as Nothing, a write runs outside any
        ''' transaction, which ADO.NET rejects when the connection already has a pending local
        ''' transaction.
        ''' </summary>
        Private Transaction_ As SqlTransaction
        Public Property Transaction() As SqlTransaction
            Get
                Return Transaction_
            End Get
            Set(ByVal value As SqlTransaction)
                Transaction_ = value
            End Set
        End Property

        ''' <summary>
        ''' Caller-owned connection used only by the write methods; it must already be open, because
        ''' this class never opens or closes it.
        ''' </summary>
        Private Connection_ As SqlConnection
        Public Property Connection() As SqlConnection
            Get
                Return Connection_
            End Get
            Set(ByVal value As SqlConnection)
                Connection_ = value
            End Set
        End Property

#End Region

#End Region

#Region "PART II: ******************** Properties ********************"


#End Region

#Region "PART III: ******************** Methods/Functions ****************"


#Region "PART A: ==================== Constructor & Destructor ===================="

        ''' <summary>
        ''' Supplies the shared connection and transaction for Insert_, Update_ and Delete_; the
        ''' select, uniqueness and count methods ignore both.
        ''' </summary>
        Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
            Transaction_ = _Transaction
            Connection_ = _Connection
        End Sub

        ''' <summary>
        ''' Leaves Connection and Transaction as Nothing. That suits the read methods, but the write
        ''' methods then fail, record the error in Err_ and return False unless Connection is set
        ''' first.
        ''' </summary>
        Public Sub New()
        End Sub

#End Region

#Region "PART B: ==================== Insert-Update-Delete Functions ===================="


        ''' <summary>
        ''' Adds one row for the current company, taken from CurrentCompanyInfo_ rather than from a
        ''' parameter; RowID is not supplied here. Returns True only when the command runs without
        ''' an exception.
        ''' </summary>
        Public Function Insert_(ByVal CM_Good_ID_ As Long, _
                                ByVal CM_MeasureUnit_ID_ As Long, _
                                ByVal RowDesc_ As String, _
                                ByVal UniqueIdentifierValue_ As String) As Boolean

            Insert_ = False

            ' Constraints:
            Const Rutine_Name As String = "Insert_"

            ' Variables:
            Dim Cmd As New SqlCommand()

            Try

                ' Converted to Integer here, so a company RowID too large for Integer throws an
                ' overflow that the generic Catch records in Err_.
                Dim CompanyID As Integer = CType(CurrentCompanyInfo_.RowID, Integer)

                ' Fields and Values are paired by position, so the fifth column receives the fifth
                ' value; reordering one array without the other writes values into the wrong
                ' columns.
                Dim Fields() As Object = {GN_Company_ID, _
                                          CM_Good_ID, _
                                          CM_MeasureUnit_ID, _
                                          RowDesc, _
                                          UniqueIdentifierValue}

                Dim Values() As Object = {CompanyID, _
                                          CM_Good_ID_, _
                                          CM_MeasureUnit_ID_, _
                                          RowDesc_, _
                                          UniqueIdentifierValue_}

                ' Replaces the command created above with the builder's command; the builder
                ' supplies text and parameters, and the lines below attach the connection, the
                ' transaction and a 300-second timeout.
                Cmd = SQL_Builder.Build_Insert_Command(TableName_, Fields, Values)

                With Cmd
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300
                End With

                ' The affected-row count is not checked; any run without an exception counts as
                ' success.
                Cmd.ExecuteNonQuery()

                ' Return value:
                Insert_ = True

            Catch SqlExp As SqlException
                ' For SQL errors the number is stored as "<VB error
                ' number>/<SqlException.ErrorCode>"; other exceptions store only the VB number.
                Err_.ErrDesc = SqlExp.Message
                Err_.ErrNumber = CStr(Err.Number) & "/" & CStr(SqlExp.ErrorCode)
                Err_.ErrRutine = ClassFullName_ & Rutine_Name
                Exit Function

            Catch ex As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = CStr(Err.Number)
                Err_.ErrRutine = ClassFullName_ & Rutine_Name
                Exit Function

            Finally
                ' Runs after either Catch as well, so the command is disposed even when the
                ' function exits early with False.
                Cmd.Dispose()

            End Try

        End Function

        ''' <summary>
        ''' Changes only RowDesc of the row identified by RowID_; the good, measure unit and company
        ''' stay as inserted. A RowID_ that matches no row still returns True, because the
        ''' affected-row count is ignored.
        ''' </summary>
        Public Function Update_(ByVal RowID_ As Long, _
                                ByVal RowDesc_ As String) As Boolean

            Update_ = False

            ' Constraints:
            Const Rutine_Name As String = "Update_"

            ' Variables:
            Dim Cmd As New SqlCommand()

            Try

                Dim Fields() As Object = {RowDesc}

                Dim Values() As Object = {RowDesc_}

                ' The condition names @RowID, and the matching parameter is added below after the
                ' builder returns. The two names must stay identical, or the server fails with
                ' "Must declare the scalar variable".
                Cmd = SQL_Builder.Build_Update_Command(TableName_, Fields, Values, "(" & _
                        "RowID = @RowID" & _
                        ")")

                With Cmd
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                Cmd.ExecuteNonQuery()

                ' Return value:
                Update_ = True

            Catch SqlExp As SqlException
                Err_.ErrDesc = SqlExp.Message
                Err_.ErrNumber = CStr(Err.Number) & "/" & CStr(SqlExp.ErrorCode)
                Err_.ErrRutine = ClassFullName_ & Rutine_Name
                Exit Function

            Catch ex As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = CStr(Err.Number)
                Err_.ErrRutine = ClassFullName_ & Rutine_Name
                Exit Function

            Finally
                Cmd.Dispose()

            End Try

        End Function

        ''' <summary>
        ''' Identifies the row by RowID through the single column/value pair given to the delete
        ''' builder. Like Update_, it reports True even when no row matched.
        ''' </summary>
        Public Function Delete_(ByVal RowID_ As Long) As Boolean

            Delete_ = False

            ' Constraints:
            Const Rutine_Name As String = "Delete_"

            ' Variables:
            Dim Cmd As New SqlCommand()

            Try

                Dim Fields() As Object = {RowID}

                Dim Values() As Object = {RowID_}

                Cmd = SQL_Builder.Build_Delete_Command(TableName_, Fields, Values)

                With Cmd
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300
                End With

                Cmd.ExecuteNonQuery()

                ' Return value:
                Delete_ = True

            Catch SqlExp As SqlException
                Err_.ErrDesc = SqlExp.Message
                Err_.ErrNumber = CStr(Err.Number) & "/" & CStr(SqlExp.ErrorCode)
                Err_.ErrRutine = ClassFullName_ & Rutine_Name
                Exit Function

            Catch ex As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = CStr(Err.Number)
                Err_.ErrRutine = ClassFullName_ & Rutine_Name
                Exit Function

            Finally
                Cmd.Dispose()

            End Try

        End Function

#End Region

#Region "PART C: ==================== Select Functions ===================="

        ''' <summary>
        ''' Returns the table filled by the adapter, which is empty when no row has this RowID. On
        ''' an exception, the Catch exits early and the function returns Nothing instead of a table.
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable

            Dim DataSet As New DataSet()
            Dim Da As New SqlDataAdapter()
            Dim Cn As New SqlConnection(CnString)
            Dim Cmd As New SqlCommand()

            ' Constraints:
            Const Rutine_Name As String = "Select_By_RowID"

            Try

                Cn.Open()

                ' Selects all columns filtered only by RowID; unlike Select_All, this query does
                ' not restrict rows to the current company.
                Cmd = SQL_Builder.Build_SelectAll_Command(TableName_, "" & _
                            "RowID = @RowID" & _
                            "")

                With Cmd
                    .Connection = Cn
                    .CommandTimeout = 2000
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                Da.SelectCommand = Cmd

                Da.Fill(DataSet)

            Catch SqlExp As SqlException
                Err_.ErrDesc = SqlExp.Message
                Err_.ErrNumber = CStr(Err.Number) & "/" & CStr(SqlExp.ErrorCode)
                Err_.ErrRutine = ClassFullName_ & Rutine_Name
                Exit Function

            Catch ex As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = CStr(Err.Number)
                Err_.ErrRutine = ClassFullName_ & Rutine_Name
                Exit Function

            Finally
                Cmd.Dispose()
                Da.Dispose()
                ' Closing only when open covers a failure inside Cn.Open, where the connection
                ' never reached the Open state.
                If Cn.State = ConnectionState.Open Then Cn.Close()

            End Try

            ' Return value:
            Return DataSet.Tables(0)

        End Function

        ''' <summary>
        ''' Lists the current company's measure units for one good, adding each unit's RowName as
        ''' CM_MeasureUnit_ID_N. Where_ is appended verbatim after "WHERE (1=1)", so it must be
        ''' empty or begin with AND or OR. For example, " AND CM_MeasureUnit_ID_N LIKE 'K%'" keeps
        ''' only units whose name starts with K.
        ''' </summary>
        Public Function Select_All(ByVal CM_Good_ID_ As Long, _
                                   ByVal Where_ As String) As DataTable

            Dim DataSet As New DataSet()
            Dim Da As New SqlDataAdapter()
            Dim Cn As New SqlConnection(CnString)
            Dim Cmd As New SqlCommand()

            ' Constraints:
            Const Rutine_Name As String = "Select_All"

            Dim MainQuery As String = ""
            MainQuery += "SELECT A.*" & vbCrLf
            MainQuery += ",MU.RowName AS CM_MeasureUnit_ID_N" & vbCrLf
            MainQuery += "FROM CM_GoodMeasureUnits A " & vbCrLf
            ' The LEFT JOIN keeps a row even when its unit is absent from CM_MeasureUnit; in that
            ' case CM_MeasureUnit_ID_N is NULL instead of the row being dropped.
            MainQuery += "LEFT JOIN CM_MeasureUnit MU ON A.CM_MeasureUnit_ID = MU.RowID" & vbCrLf
            MainQuery += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            MainQuery += "AND (A.CM_Good_ID = @CM_Good_ID)" & vbCrLf
            MainQuery += "" & vbCrLf

            Dim QueryString As String = ""
            ' READ UNCOMMITTED lets the query run without waiting on other transactions' locks, so
            ' it can return rows that are later rolled back.
            QueryString += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            QueryString += "SELECT * FROM " & vbCrLf
            ' Wrapping the main query as derived table Q is what lets Where_ filter on the
            ' computed alias CM_MeasureUnit_ID_N, which a WHERE clause in the same SELECT could
            ' not reference.
            QueryString += "(" & MainQuery & ")Q" & vbCrLf
            QueryString += "WHERE (1=1) " & vbCrLf
            QueryString += "" & Where_ & "" & vbCrLf
            QueryString += "" & vbCrLf

            Try
                Cn.Open()
                With Cmd
                    .Connection = Cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = QueryString
                    ' The company is read from CurrentCompanyInfo_ at call time, so results follow
                    ' whichever company is current then.
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@CM_Good_ID", CM_Good_ID_)
                End With

                Da.SelectCommand = Cmd

                Da.Fill(DataSet)

            Catch SqlExp As SqlException
                Err_.ErrDesc = SqlExp.Message
                Err_.ErrNumber = CStr(Err.Number) & "/" & CStr(SqlExp.ErrorCode)
                Err_.ErrRutine = ClassFullName_ & Rutine_Name
                Exit Function

            Catch ex As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = CStr(Err.Number)
                Err_.ErrRutine = ClassFullName_ & Rutine_Name
                Exit Function

            Finally
                Cmd.Dispose()
                Da.Dispose()
                If Cn.State = ConnectionState.Open Then Cn.Close()

            End Try

            ' Return value:
            Return DataSet.Tables(0)

        End Function

#End Region

#Region "PART D: ==================== Exist - Unique Functions ===================="

        ''' <summary>
        ''' Returns True when no other row of the current company links CM_Good_ID_ to
        ''' CM_MeasureUnit_ID_; RowID_ names the row being edited, so that row does not count
        ''' against itself. Example: good 5 has unit 2 in row 10. Checking unit 2 with RowID_ 10
        ''' counts 0 rows and returns True, while any other RowID_ counts 1 and returns False. On
        ''' error it also returns False, so check Err_ to tell a failure from a duplicate.
        ''' </summary>
        Public Function IsUnique_CM_MeasureUnit_ID(ByVal CM_MeasureUnit_ID_ As Long, _
                            ByVal CM_Good_ID_ As Long, _
                            ByVal RowID_ As Long) As Boolean

            Dim Cmd As New SqlCommand()
            Dim Cn As New SqlConnection(CnString)

            IsUnique_CM_MeasureUnit_ID = False
            ' Constraints:


            Const Rutine_Name As String = "IsUnique_CM_MeasureUnit_ID"

            Try

                Dim MainQuery As String = ""
                MainQuery += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                MainQuery += "SELECT COUNT(*) " & vbCrLf
                MainQuery += "FROM CM_GoodMeasureUnits A" & vbCrLf
                MainQuery += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                MainQuery += "AND (A.CM_Good_ID = @CM_Good_ID)" & vbCrLf
                MainQuery += "AND (A.CM_MeasureUnit_ID = @CM_MeasureUnit_ID)" & vbCrLf
                ' Excluding the caller's own row lets an update keep its current measure unit; for
                ' an insert, pass a RowID_ that matches no row.
                MainQuery += "AND (A.RowID <> @RowID)" & vbCrLf
                MainQuery += "" & vbCrLf

                Cn.Open()

                With Cmd
                    .Connection = Cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = MainQuery
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@CM_Good_ID", CM_Good_ID_)
                    .Parameters.AddWithValue("@CM_MeasureUnit_ID", CM_MeasureUnit_ID_)
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                Dim Count As Long = 0
                ' Any non-zero count, not just 1, is treated as a duplicate below.
                Count = CType(GetNumericValue(Cmd.ExecuteScalar, 0), Long)

                If Count = 0 Then
                    IsUnique_CM_MeasureUnit_ID = True
                Else
                    IsUnique_CM_MeasureUnit_ID = False
                End If

            Catch SqlExp As SqlException
                Err_.ErrDesc = SqlExp.Message
                Err_.ErrNumber = CStr(Err.Number) & "/" & CStr(SqlExp.ErrorCode)
                Err_.ErrRutine = ClassFullName_ & Rutine_Name
                Exit Function

            Catch ex As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = CStr(Err.Number)
                Err_.ErrRutine = ClassFullName_ & Rutine_Name
                Exit Function

            Finally
                ' Only drops the reference; the connection is still closed on the next line.
                Cmd = Nothing
                If Cn.State = ConnectionState.Open Then Cn.Close()

            End Try

        End Function

#End Region

#Region "PART E: ==================== Get-Max Statics Fields Functions ===================="

        ''' <summary>
        ''' Counts rows for the good across all companies, because this query has no GN_Company_ID
        ''' filter. It runs with the default command timeout rather than the 2000 seconds used
        ''' elsewhere, and it returns -1 when the query fails.
        ''' </summary>
        Public Function Get_Count_RowID(ByVal CM_Good_ID_ As Long) As Long

            Dim Cmd As New SqlCommand()
            Dim Cn As New SqlConnection(CnString)
            Get_Count_RowID = -1
            ' Constraints:
            Const Rutine_Name As String = "Get_Count_RowID"

            Try
                Dim MainQuery As String = ""
                MainQuery += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                MainQuery += "SELECT COUNT(A.RowID) " & vbCrLf
                MainQuery += "FROM CM_GoodMeasureUnits A" & vbCrLf
                MainQuery += "WHERE (A.CM_Good_ID = @CM_Good_ID)" & vbCrLf
                MainQuery += "" & vbCrLf

                Cn.Open()
                With Cmd
                    .Connection = Cn
                    .CommandType = CommandType.Text
                    .CommandText = MainQuery
                    .Parameters.AddWithValue("@CM_Good_ID", CM_Good_ID_)
                End With

                ' -1 is both the fallback handed to GetNumericValue and the value left in place on
                ' an exception, so a negative result means no count was obtained.
                Get_Count_RowID = CLng(GetNumericValue(Cmd.ExecuteScalar(), -1))

            Catch SqlExp As SqlException
                Err_.ErrDesc = SqlExp.Message
                Err_.ErrNumber = CStr(Err.Number) & "/" & CStr(SqlExp.ErrorCode)
                Err_.ErrRutine = ClassFullName_ & Rutine_Name
                Exit Function

            Catch ex As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = CStr(Err.Number)
                Err_.ErrRutine = ClassFullName_ & Rutine_Name
                Exit Function

            Finally
                Cmd = Nothing
                If Cn.State = ConnectionState.Open Then Cn.Close()

            End Try

        End Function

#End Region

#End Region

#Region "PART IV: ******************** Others *******************"


#Region "PART B: ==================== Finance Others ===================="


#End Region

#End Region

    End Class
End Namespace
