' Reads and writes the detail rows of a sales price list, where each row prices one good per
' measure unit, optional technical number and optional person category over a quantity band. The
' insert, update and delete methods run on the connection and transaction the caller hands in, and
' they report failure by returning False after recording it in Err_. The select methods and the
' lookup methods open their own connection from CnString and ignore that transaction. Delete_By_H
' lists a header's rows through Select_All and deletes them one at a time with Delete_.
' IsExist_CM_Good_ID lets a caller reject a row whose quantity band overlaps another row's band
' for the same key before it inserts or updates.
#Region "Imports"

Imports System.Data.SqlClient
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary.WelmeviaValidation

#End Region

Namespace Sale
    Public Class SL_PriceListD


#Region "Definitions"

        ''' <summary>
        ''' Prefix for ErrRutine, so every recorded error names this class followed by the method
        ''' that failed.
        ''' </summary>
        Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Sale.SL_PriceListD."
        Public Const TableName_ As String = "SL_PriceListD"

        'ByVal[SL_PriceListD.RowID], long
        Public Const RowID As String = "RowID"
        'ByVal[SL_PriceListD.GN_Company_ID], long
        Public Const GN_Company_ID As String = "GN_Company_ID"
        'ByVal[SL_PriceListD.SL_PriceListH_ID], long
        Public Const SL_PriceListH_ID As String = "SL_PriceListH_ID"
        'ByVal[SL_PriceListD.CM_Good_ID], long
        Public Const CM_Good_ID As String = "CM_Good_ID"
        'ByVal[SL_PriceListD.CM_GoodTechnicalNoH_ID], Object
        Public Const CM_GoodTechnicalNoH_ID As String = "CM_GoodTechnicalNoH_ID"
        'ByVal[SL_PriceListD.CM_MeasureUnit_ID], long
        Public Const CM_MeasureUnit_ID As String = "CM_MeasureUnit_ID"
        'ByVal[SL_PriceListD.GN_PersonCategory_ID], Object
        Public Const GN_PersonCategory_ID As String = "GN_PersonCategory_ID"
        'ByVal[SL_PriceListD.QuantityFrom], decimal
        Public Const QuantityFrom As String = "QuantityFrom"
        'ByVal[SL_PriceListD.QuantityTo], decimal
        Public Const QuantityTo As String = "QuantityTo"
        'ByVal[SL_PriceListD.UnitPrice], decimal
        Public Const UnitPrice As String = "UnitPrice"
        'ByVal[SL_PriceListD.RowDesc], string
        Public Const RowDesc As String = "RowDesc"
        'ByVal[SL_PriceListD.UniqueIdentifierValue], string
        Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"
#End Region

#Region "Declarations"
        ''' <summary>
        ''' Used only by Insert_, Update_ and Delete_, which attach it to their commands. It must
        ''' belong to Connection_, because SqlCommand rejects a transaction from another connection.
        ''' </summary>
        Private Transaction_ As SqlTransaction
        ''' <summary>
        ''' The write methods never open or close this connection, so the caller must have it open.
        ''' The read methods declare a local Connection_ that hides this field.
        ''' </summary>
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
        ''' <summary>
        ''' Use this constructor before any write so that the commands run inside the caller's unit
        ''' of work, where they commit or roll back together.
        ''' </summary>
        Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
            Transaction_ = _Transaction
            Connection_ = _Connection
        End Sub

        ''' <summary>
        ''' This is enough for the select and lookup methods, which build their own connection.
        ''' Insert_, Update_ and Delete_ need Connection and Transaction set first.
        ''' </summary>
        Sub New()

        End Sub


#End Region

#Region "C R U D"

        ''' <summary>
        ''' Returns True once the row is written and False on any exception, with the details left
        ''' in Err_. Nothing is thrown to the caller.
        ''' </summary>
        Public Function Insert_(ByVal SL_PriceListH_ID_ As Long, _
                                ByVal CM_Good_ID_ As Long, _
                                ByVal CM_GoodTechnicalNoH_ID_ As Object, _
                                ByVal GN_PersonCategory_ID_ As Object, _
                                ByVal CM_MeasureUnit_ID_ As Long, _
                                ByVal QuantityFrom_ As Decimal, _
                                ByVal QuantityTo_ As Decimal, _
                                ByVal UnitPrice_ As Decimal, _
                                ByVal RowDesc_ As String, _
                                ByVal UniqueIdentifierValue_ As String) As Boolean

            Dim Value_ As Boolean = False
            ' Creating the command here means Finally always has an object to dispose, even if the
            ' builder throws before Cmd_ is reassigned.
            Dim Cmd_ As New SqlCommand
            Try

                'correct nullable values
                If CM_GoodTechnicalNoH_ID_ = -1 Then CM_GoodTechnicalNoH_ID_ = DBNull.Value
                ' -1 is the "none" value for both optional keys and is stored as NULL.
                ' IsExist_CM_Good_ID maps NULL back to -1 when it compares, so the two methods
                ' agree.
                If GN_PersonCategory_ID_ = -1 Then GN_PersonCategory_ID_ = DBNull.Value

                ' The company is never a parameter. Every inserted row takes the current company's
                ' RowID.
                Dim CompanyID_ As Integer = CInt(CurrentCompanyInfo_.RowID)

                'add column names
                Dim ColumnNames_() As Object = {GN_Company_ID, _
                                                SL_PriceListH_ID, _
                                                CM_Good_ID, _
                                                CM_GoodTechnicalNoH_ID, _
                                                CM_MeasureUnit_ID, _
                                                GN_PersonCategory_ID, _
                                                QuantityFrom, _
                                                QuantityTo, _
                                                UnitPrice, _
                                                RowDesc, _
                                                UniqueIdentifierValue}
                ' The values must stay in the same order as ColumnNames_. The builder pairs the
                ' two arrays position by position, so a shifted entry would write a value into the
                ' wrong column.
                Dim Values_() As Object = {CompanyID_, _
                                           SL_PriceListH_ID_, _
                                           CM_Good_ID_, _
                                           CM_GoodTechnicalNoH_ID_, _
                                           CM_MeasureUnit_ID_, _
                                           GN_PersonCategory_ID_, _
                                           QuantityFrom_, _
                                           QuantityTo_, _
                                           UnitPrice_, _
                                           RowDesc_, _
                                           UniqueIdentifierValue_}
                Cmd_ = SQL_Builder.Build_Insert_Command(TableName_, ColumnNames_, Values_)

                With Cmd_
                    .Connection = Connection_
                    .Transaction = Transaction_
                    ' Timeout is in seconds.
                    .CommandTimeout = 300
                End With

                Cmd_.ExecuteNonQuery()

                Value_ = True

            Catch SqlErr_ As SqlException
                With Err_
                    .ErrDesc = SqlErr_.Message
                    ' Joins the VB Err number and the SqlException ErrorCode with a slash.
                    .ErrNumber = CStr(Err.Number) & "/" & CStr(SqlErr_.ErrorCode)
                    .ErrRutine = ClassFullName_ & "Insert_"
                End With
            Catch Ex_ As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = ClassFullName_ & "Insert_"
                End With
            Finally
                Cmd_.Dispose()
            End Try
            Return Value_

        End Function


        ''' <summary>
        ''' The company, the header and UniqueIdentifierValue are not in the column list, so an
        ''' update cannot move a row to another list or change its identifier. The row is found by
        ''' RowID alone.
        ''' </summary>
        Public Function Update_(ByVal RowID_ As Long, _
                                ByVal CM_Good_ID_ As Long, _
                                ByVal CM_GoodTechnicalNoH_ID_ As Object, _
                                ByVal GN_PersonCategory_ID_ As Object, _
                                ByVal CM_MeasureUnit_ID_ As Long, _
                                ByVal QuantityFrom_ As Decimal, _
                                ByVal QuantityTo_ As Decimal, _
                                ByVal UnitPrice_ As Decimal, _
                                ByVal RowDesc_ As String) As Boolean

            Dim Value_ As Boolean = False
            Dim Cmd_ As New SqlCommand
            Try


                'correct nullable values
                If CM_GoodTechnicalNoH_ID_ = -1 Then CM_GoodTechnicalNoH_ID_ = DBNull.Value
                ' Same -1 to NULL mapping as Insert_, so the optional keys can be cleared with -1.
                If GN_PersonCategory_ID_ = -1 Then GN_PersonCategory_ID_ = DBNull.Value


                'add column names
                Dim ColumnNames_() As Object = {CM_Good_ID, _
                                                CM_GoodTechnicalNoH_ID, _
                                                CM_MeasureUnit_ID, _
                                                GN_PersonCategory_ID, _
                                                QuantityFrom, _
                                                QuantityTo, _
                                                UnitPrice, _
                                                RowDesc}
                Dim Values_() As Object = {CM_Good_ID_, _
                                           CM_GoodTechnicalNoH_ID_, _
                                           CM_MeasureUnit_ID_, _
                                           GN_PersonCategory_ID_, _
                                           QuantityFrom_, _
                                           QuantityTo_, _
                                           UnitPrice_, _
                                           RowDesc_}
                ' The builder is given only the WHERE text. The @RowID parameter it refers to is
                ' added to the command afterwards.
                Cmd_ = SQL_Builder.Build_Update_Command(TableName_, ColumnNames_, Values_, "(RowID = @RowID)")

                With Cmd_
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300

                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                ' An unknown RowID affects no rows and throws nothing, so the method still returns
                ' True.
                Cmd_.ExecuteNonQuery()

                Value_ = True

            Catch SqlErr_ As SqlException
                With Err_
                    .ErrDesc = SqlErr_.Message
                    .ErrNumber = CStr(Err.Number) & "/" & CStr(SqlErr_.ErrorCode)
                    .ErrRutine = ClassFullName_ & "Update_"
                End With
            Catch Ex_ As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = ClassFullName_ & "Update_"
                End With
            Finally
                Cmd_.Dispose()
            End Try
            Return Value_

        End Function

        ''' <summary>
        ''' Deletes by RowID through the builder's column/value pair. Like Update_, it returns True
        ''' even if no row matched.
        ''' </summary>
        Public Function Delete_(ByVal RowID_ As Long) As Boolean

            Dim Value_ As Boolean = False
            Dim Cmd_ As New SqlCommand
            Try

                'add column names
                Dim ColumnNames_() As Object = {RowID}
                Dim Values_() As Object = {RowID_}
                Cmd_ = SQL_Builder.Build_Delete_Command(TableName_, ColumnNames_, Values_)

                With Cmd_
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300
                End With

                Cmd_.ExecuteNonQuery()

                Value_ = True

            Catch SqlErr_ As SqlException
                With Err_
                    .ErrDesc = SqlErr_.Message
                    .ErrNumber = CStr(Err.Number) & "/" & CStr(SqlErr_.ErrorCode)
                    .ErrRutine = ClassFullName_ & "Delete_"
                End With
            Catch Ex_ As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = ClassFullName_ & "Delete_"
                End With
            Finally
                Cmd_.Dispose()
            End Try
            Return Value_

        End Function

        ''' <summary>
        ''' Runs Select_All with an empty filter, which has no header-ID parameter, so it finds
        ''' every row of the header. That read runs on its own connection at READ UNCOMMITTED, so it
        ''' sees rows still pending in the caller's transaction without waiting on their locks. Each
        ''' row is then deleted inside that transaction.
        ''' </summary>
        Public Function Delete_By_H(ByVal SL_PriceListH_ID_ As Long) As Boolean

            Dim Value_ As Boolean = False
            Try

                Dim dataSelect_ As DataTable = Select_All(SL_PriceListH_ID_, "")
                For i As Integer = 0 To dataSelect_.Rows.Count - 1

                    ' The -1 passed to GetNumericValue is the fallback for a row whose RowID
                    ' cannot be read as a number.
                    Dim LineRowID_ As Long = CType(GetNumericValue(dataSelect_.Rows(i)(RowID), -1), Long)

                    ' Stops at the first failed delete and returns False, with Err_ already filled
                    ' in by Delete_. Rows deleted before it stay pending in the shared
                    ' transaction, so the caller decides whether to roll back.
                    If Not Delete_(LineRowID_) Then Exit Try

                Next

                ' A header with no rows skips the loop and reaches this line, so it counts as
                ' success.
                Value_ = True
            Catch SqlErr_ As SqlException
                With Err_
                    .ErrDesc = SqlErr_.Message
                    .ErrNumber = CStr(Err.Number) & "/" & CStr(SqlErr_.ErrorCode)
                    .ErrRutine = ClassFullName_ & "Delete_By_H"
                End With
            Catch Ex_ As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = ClassFullName_ & "Delete_By_H"
                End With
            Finally
            End Try
            Return Value_

        End Function

        ''' <summary>
        ''' Returns a table with zero or one row. Unlike the write methods, errors are recorded and
        ''' then thrown again, so callers must handle the exception.
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable


            Dim DataSet_ As New DataSet
            Dim Adapter_ As New SqlDataAdapter
            ' A fresh connection per call, shadowing the field. This read does not take part in
            ' the caller's transaction.
            Dim Connection_ As New SqlConnection(CnString)
            Dim Cmd_ As New SqlCommand
            Try

                Connection_.Open()

                Cmd_ = SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")

                With Cmd_
                    .Connection = Connection_
                    .CommandTimeout = 2000

                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                Adapter_.SelectCommand = Cmd_
                Adapter_.Fill(DataSet_)

            Catch SqlErr_ As SqlException
                With Err_
                    .ErrDesc = SqlErr_.Message
                    .ErrNumber = CStr(Err.Number) & "/" & CStr(SqlErr_.ErrorCode)
                    .ErrRutine = ClassFullName_ & "Select_By_RowID"
                End With
                Throw
            Catch Ex_ As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = ClassFullName_ & "Select_By_RowID"
                End With
                Throw
            Finally
                Cmd_.Dispose()
                Adapter_.Dispose()
                ' Closing here releases the connection whether the fill succeeded or threw.
                If Not Connection_.State = ConnectionState.Closed Then Connection_.Close()
            End Try

            ' The first table holds the rows the adapter filled. If the fill threw, the rethrow
            ' means this line is never reached.
            Return DataSet_.Tables(0)

        End Function

        ''' <summary>
        ''' Where_ is added as raw SQL after "WHERE (1=1)", so it must be empty or start with AND.
        ''' It may refer to the computed columns because they are visible in the outer query.
        ''' </summary>
        Public Function Select_All(ByVal SL_PriceListH_ID_ As Long, ByVal Where_ As String) As DataTable

            Dim DataSet_ As New DataSet
            Dim Adapter_ As New SqlDataAdapter
            Dim Connection_ As New SqlConnection(CnString)
            Dim Cmd_ As New SqlCommand
            Try

                ' Finds the company's default coding system so the barcode join below picks codes
                ' from that system only. If no default exists, the variable stays NULL, the join
                ' matches nothing and Barcode comes back NULL. If several defaults exist, the
                ' variable takes one of them.
                Dim Str_Sql_Help As String = ""
                Str_Sql_Help &= "DECLARE @CM_CodingSystems_ID AS INT" & vbCrLf
                Str_Sql_Help &= "SELECT @CM_CodingSystems_ID = CS.RowID" & vbCrLf
                Str_Sql_Help &= "FROM CM_CodingSystems CS" & vbCrLf
                Str_Sql_Help &= "WHERE (CS.IsDefault = 1)" & vbCrLf
                Str_Sql_Help &= "AND (CS.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Str_Sql_Help &= "" & vbCrLf


                Dim StrSql As String = ""
                ' Every join is a LEFT JOIN, so a detail row still comes back when a lookup row is
                ' missing, with NULL names. A good with more than one code in the default system
                ' would return one row per code.
                StrSql &= "SELECT A.*" & vbCrLf
                StrSql &= ",GC.Barcode" & vbCrLf
                ' Columns ending in _N hold names and columns ending in _C hold codes, resolved
                ' from the referenced tables for display.
                StrSql &= ",G.RowName AS CM_Good_ID_N" & vbCrLf
                StrSql &= ",MU.RowName AS CM_MeasureUnit_ID_N" & vbCrLf
                StrSql &= ",GTNH.TechnicalNo" & vbCrLf
                StrSql &= ",PC.FullRowCode AS GN_PersonCategory_ID_C" & vbCrLf
                StrSql &= ",PC.FullRowName AS GN_PersonCategory_ID_N" & vbCrLf
                StrSql &= "FROM SL_PriceListD A " & vbCrLf
                StrSql &= "LEFT JOIN CM_Good G ON A.CM_Good_ID = G.RowID" & vbCrLf
                StrSql &= "LEFT JOIN CM_GoodCodes GC ON A.CM_Good_ID = GC.CM_Good_ID AND GC.CM_CodingSystems_ID = @CM_CodingSystems_ID" & vbCrLf
                StrSql &= "LEFT JOIN CM_MeasureUnit MU ON A.CM_MeasureUnit_ID = MU.RowID" & vbCrLf
                StrSql &= "LEFT JOIN CM_GoodTechnicalNoH GTNH ON A.CM_GoodTechnicalNoH_ID = GTNH.RowID" & vbCrLf
                StrSql &= "LEFT JOIN GN_PersonCategory PC ON A.GN_PersonCategory_ID = PC.RowID" & vbCrLf
                StrSql &= "WHERE (A.SL_PriceListH_ID = @SL_PriceListH_ID)" & vbCrLf
                StrSql &= "" & vbCrLf


                Dim Str_Sql As String = ""
                ' READ UNCOMMITTED lets the select read without waiting on other transactions'
                ' locks, and it can return rows that are later rolled back.
                Str_Sql &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Str_Sql &= Str_Sql_Help & vbCrLf
                Str_Sql &= "SELECT * FROM " & vbCrLf
                ' Wrapping the query as the derived table Q is what lets Where_ filter on aliases
                ' such as CM_Good_ID_N or GN_PersonCategory_ID_C. Those names do not exist in the
                ' inner WHERE. For example, Where_ = "AND CM_Good_ID_N LIKE @x" works only against
                ' Q.
                Str_Sql &= "(" & StrSql & ")Q" & vbCrLf
                Str_Sql &= "WHERE (1=1) " & vbCrLf
                Str_Sql &= Where_ & vbCrLf
                Str_Sql &= "" & vbCrLf


                Connection_.Open()

                With Cmd_
                    .Connection = Connection_
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = Str_Sql

                    .Parameters.AddWithValue("@SL_PriceListH_ID", SL_PriceListH_ID_)
                    ' Provides @GN_Company_ID for the coding-system lookup only. The detail rows
                    ' themselves are filtered by header alone.
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                End With
                Adapter_.SelectCommand = Cmd_
                Adapter_.Fill(DataSet_)

            Catch SqlErr_ As SqlException
                With Err_
                    .ErrDesc = SqlErr_.Message
                    .ErrNumber = CStr(Err.Number) & "/" & CStr(SqlErr_.ErrorCode)
                    .ErrRutine = ClassFullName_ & "Select_All"
                End With
                Throw
            Catch Ex_ As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = ClassFullName_ & "Select_All"
                End With
                Throw
            Finally
                Cmd_.Dispose()
                Adapter_.Dispose()
                If Not Connection_.State = ConnectionState.Closed Then Connection_.Close()
            End Try

            ' The SET, DECLARE and variable assignment return no result sets, so Tables(0) is the
            ' final SELECT.
            Return DataSet_.Tables(0)

        End Function

#End Region

        ''' <summary>
        ''' Returns the header ID of a detail row. -1 means the row was not found, and -1 is also
        ''' returned when an error was recorded in Err_, so callers cannot tell the two cases apart
        ''' from the value alone.
        ''' </summary>
        Public Function Get_SL_PriceListH_ID(ByVal RowID_ As Long) As Long

            Dim Value_ As Long = -1
            Dim Connection_ As New SqlConnection(CnString)
            Dim Cmd_ As New SqlCommand
            Try

                Dim StrSql As String = ""
                StrSql &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                StrSql &= "SELECT SL_PriceListH_ID " & vbCrLf
                StrSql &= "FROM SL_PriceListD A" & vbCrLf
                StrSql &= "WHERE (A.RowID = @RowID)" & vbCrLf
                StrSql &= "" & vbCrLf

                Connection_.Open()
                With Cmd_
                    .Connection = Connection_
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = StrSql

                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                ' ExecuteScalar yields Nothing when no row has this RowID, and -1 is the fallback
                ' passed for that case.
                Value_ = CType(GetNumericValue(Cmd_.ExecuteScalar, -1), Long)

            Catch SqlErr_ As SqlException
                With Err_
                    .ErrDesc = SqlErr_.Message
                    .ErrNumber = CStr(Err.Number) & "/" & CStr(SqlErr_.ErrorCode)
                    .ErrRutine = ClassFullName_ & "Get_SL_PriceListH_ID"
                End With
            Catch Ex_ As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = ClassFullName_ & "Get_SL_PriceListH_ID"
                End With
            Finally
                Cmd_ = Nothing
                If Connection_.State = ConnectionState.Open Then Connection_.Close()
            End Try

            Return Value_
        End Function

        ''' <summary>
        ''' True when another row of the same company and header has the same good, technical
        ''' number, unit and person category, and a quantity band that overlaps the given one. Pass
        ''' -1 for an absent technical number or person category. Any exception also leaves the
        ''' result False.
        ''' </summary>
        Public Function IsExist_CM_Good_ID(ByVal RowID_ As Long, ByVal SL_PriceListH_ID_ As Long, ByVal CM_Good_ID_ As Long, ByVal CM_GoodTechnicalNoH_ID_ As Long, ByVal CM_MeasureUnit_ID_ As Long, ByVal GN_PersonCategory_ID_ As Long, ByVal QuantityFrom_ As Decimal, ByVal QuantityTo_ As Decimal) As Boolean

            Dim Value_ As Boolean = False
            Dim Connection_ As New SqlConnection(CnString)
            Dim Cmd_ As New SqlCommand
            Try
                Dim rowCounter As Long

                Dim StrSql As String = ""
                StrSql &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                StrSql &= "SELECT COUNT(*)" & vbCrLf
                StrSql &= "FROM SL_PriceListD A" & vbCrLf
                StrSql &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                ' Leaving out the row's own RowID lets an update check itself without colliding
                ' with its current values. A RowID that matches no row makes the check cover the
                ' whole list, as an insert needs.
                StrSql &= "AND (A.RowID <> @RowID)"
                StrSql &= "AND (A.SL_PriceListH_ID = @SL_PriceListH_ID)" & vbCrLf
                StrSql &= "AND (A.CM_Good_ID = @CM_Good_ID)" & vbCrLf
                ' ISNULL maps a stored NULL to -1, so a caller's -1 matches rows that have no
                ' technical number. A real ID never matches a NULL row.
                StrSql &= "AND (ISNULL(A.CM_GoodTechnicalNoH_ID,-1) = @CM_GoodTechnicalNoH_ID)" & vbCrLf
                StrSql &= "AND (A.CM_MeasureUnit_ID = @CM_MeasureUnit_ID)" & vbCrLf
                StrSql &= "AND (ISNULL(A.GN_PersonCategory_ID,-1) = @GN_PersonCategory_ID)" & vbCrLf
                ' Two bands overlap when each one starts before the other ends, and shared
                ' endpoints count. Existing 10–20 against new 20–30: 20 <= 20 and 30 >= 10, so it
                ' is a duplicate. New 21–30: 21 <= 20 fails, so it is accepted.
                StrSql &= "AND ((@QuantityFrom <= A.QuantityTo) " & vbCrLf
                StrSql &= vbTab & "AND (@QuantityTo >= A.QuantityFrom))" & vbCrLf
                StrSql &= "" & vbCrLf

                Connection_.Open()
                With Cmd_
                    .Connection = Connection_
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = StrSql

                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@SL_PriceListH_ID", SL_PriceListH_ID_)
                    .Parameters.AddWithValue("@CM_Good_ID", CM_Good_ID_)
                    .Parameters.AddWithValue("@CM_GoodTechnicalNoH_ID", CM_GoodTechnicalNoH_ID_)
                    .Parameters.AddWithValue("@CM_MeasureUnit_ID", CM_MeasureUnit_ID_)
                    .Parameters.AddWithValue("@GN_PersonCategory_ID", GN_PersonCategory_ID_)
                    .Parameters.AddWithValue("@QuantityFrom", QuantityFrom_)
                    .Parameters.AddWithValue("@QuantityTo", QuantityTo_)
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                rowCounter = 0
                ' COUNT(*) always returns one row. The 0 fallback only covers an unreadable value.
                rowCounter = CType(GetNumericValue(Cmd_.ExecuteScalar, 0), Long)

                If rowCounter > 0 Then

                    Value_ = True

                Else

                    Value_ = False

                End If


            Catch SqlErr_ As SqlException
                With Err_
                    .ErrDesc = SqlErr_.Message
                    .ErrNumber = CStr(Err.Number) & "/" & CStr(SqlErr_.ErrorCode)
                    .ErrRutine = ClassFullName_ & "IsExist_"
                End With
            Catch Ex_ As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = ClassFullName_ & "IsExist_"
                End With
            Finally
                ' The connection is closed only if it actually opened. If Open failed, the state
                ' is already closed.
                Cmd_ = Nothing
                If Connection_.State = ConnectionState.Open Then Connection_.Close()
            End Try

            Return Value_
        End Function

    End Class
End Namespace
