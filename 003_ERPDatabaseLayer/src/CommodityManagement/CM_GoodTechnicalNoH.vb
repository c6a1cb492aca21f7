' Reads and writes the CM_GoodTechnicalNoH table, which holds technical numbers attached to a
' good, with every insert stamped with the current company. Insert_, Update_ and Delete_ run on
' the connection and transaction the caller supplies through the constructor or the properties, so
' several writes can commit or roll back together. The select and lookup methods instead open
' their own connection from PublicVariables.CnString and close it in Finally. No method rethrows:
' each failure is written to PublicVariables.Err_, and the caller sees only a False result, -1, an
' empty string or an empty table.
Imports System.Data.SqlClient
Imports ERP_Common
Imports ERP_Common.ConstantDefinition
Imports ERP_Common.ConstantDefinition.TableDefinition
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.WelmeviaValidation.Validating

Namespace CommodityManagement

    Public Class CM_GoodTechnicalNoH

#Region "Constants"

        ''' <summary>
        ''' Prefix for ErrRutine, so a logged error names this class and the failing method.
        ''' </summary>
        Private Const ClassFullName_ As String = "ERP_DatabaseLayer.CommodityManagement.CM_GoodTechnicalNoH."
        Public Const TableName_ As String = "CM_GoodTechnicalNoH"

        ''' <summary>
        ''' Column name constants, used both in the builder column arrays and in the handwritten
        ''' SQL.
        ''' </summary>
        Public Const RowID As String = "RowID"
        Public Const GN_Company_ID As String = "GN_Company_ID"
        Public Const CM_Good_ID As String = "CM_Good_ID"
        Public Const TechnicalNo As String = "TechnicalNo"
        Public Const RowDesc As String = "RowDesc"
        Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"

#End Region

#Region "Properties"

        ''' <summary>
        ''' Shared by Insert_, Update_ and Delete_ only. The read methods ignore both fields and
        ''' never join this transaction.
        ''' </summary>
        Private Transaction_ As SqlTransaction
        Private Connection_ As SqlConnection

        Public Property Transaction() As SqlTransaction
            Get
                Return Transaction_
            End Get
            Set(ByVal value As SqlTransaction)
                Transaction_ = value
            End Set
        End Property

        Public Property Connection() As SqlConnection
            Get
                Return Connection_
            End Get
            Set(ByVal value As SqlConnection)
                Connection_ = value
            End Set
        End Property

#End Region

#Region "Constructors"

        ''' <summary>
        ''' Use this overload before any write. A command given a transaction must also use that
        ''' transaction's connection, so the two arguments should belong together.
        ''' </summary>
        Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)

            Transaction_ = _Transaction
            Connection_ = _Connection

        End Sub

        ''' <summary>
        ''' Leaves Connection and Transaction as Nothing. Set both properties before calling a write
        ''' method.
        ''' </summary>
        Public Sub New()
            MyBase.New()

        End Sub

#End Region

#Region "Add , Update , Delete"

        ''' <summary>
        ''' Adds one row for a good under the current company and returns True only if
        ''' ExecuteNonQuery ran without an exception. RowID is not sent, so its value comes from the
        ''' database.
        ''' </summary>
        Public Function Insert_(ByVal CM_Good_ID_ As Int64, ByVal TechnicalNo_ As String, ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean

            Dim Success As Boolean = False
            Dim Command As New SqlCommand()

            Try

                ' The company comes from PublicVariables.CurrentCompanyInfo_, not from a
                ' parameter, so the row always belongs to the company that is current at call
                ' time. CInt fails if that RowID does not fit in an Integer; the general Catch
                ' then handles it.
                Dim GN_Company_ID_ As Integer = CInt(PublicVariables.CurrentCompanyInfo_.RowID)
                ' Columns_ and Values_ are matched by position. Adding a column means adding its
                ' value at the same index in the next array.
                Dim Columns_() As Object = {GN_Company_ID, CM_Good_ID, TechnicalNo, RowDesc, UniqueIdentifierValue}
                Dim Values_() As Object = {GN_Company_ID_, CM_Good_ID_, TechnicalNo_, RowDesc_, UniqueIdentifierValue_}
                Command = SQL_Builder.Build_Insert_Command(TableName_, Columns_, Values_)

                With Command
                    .Connection = Connection_
                    .Transaction = Transaction_
                    ' The write timeout is 300 seconds, shorter than the 2000 used by the reads.
                    .CommandTimeout = 300
                End With

                Command.ExecuteNonQuery()
                Success = True

            Catch ex As SqlException
                With PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Insert_"
                End With
            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Insert_"
                End With
            Finally
                ' Runs on both success and failure. Only the command is disposed, because the
                ' connection and transaction belong to the caller.
                Command.Dispose()
            End Try

            Insert_ = Success

        End Function

        ''' <summary>
        ''' Changes only TechnicalNo and RowDesc of one row. The company, good and
        ''' UniqueIdentifierValue stay as they were inserted.
        ''' </summary>
        Public Function Update_(ByVal RowID_ As Int64, ByVal TechnicalNo_ As String, ByVal RowDesc_ As String) As Boolean

            Dim Success As Boolean = False
            Dim Command As New SqlCommand()

            Try

                Dim Columns_() As Object = {TechnicalNo, RowDesc}
                Dim Values_() As Object = {TechnicalNo_, RowDesc_}
                ' The builder receives the WHERE text with a placeholder, so @RowID has to be
                ' added to the returned command below. Without it, execution fails with a
                ' missing-parameter error, and the method returns False.
                Command = SQL_Builder.Build_Update_Command(TableName_, Columns_, Values_, "(RowID = @RowID)")

                With Command
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                Command.ExecuteNonQuery()
                Success = True

            Catch ex As SqlException
                With PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Update_"
                End With
            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Update_"
                End With
            Finally
                Command.Dispose()
            End Try

            Update_ = Success

        End Function

        ''' <summary>
        ''' Removes one row by RowID alone, with no company or good filter. Returns True even if no
        ''' row matched, because the affected-row count is not checked.
        ''' </summary>
        Public Function Delete_(ByVal RowID_ As Int64) As Boolean

            Dim Success As Boolean = False
            Dim Command As New SqlCommand()

            Try

                Dim Columns_() As Object = {RowID}
                Dim Values_() As Object = {RowID_}
                Command = SQL_Builder.Build_Delete_Command(TableName_, Columns_, Values_)

                With Command
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300
                End With

                Command.ExecuteNonQuery()
                Success = True

            Catch ex As SqlException
                With PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Delete_"
                End With
            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Delete_"
                End With
            Finally
                Command.Dispose()
            End Try

            Delete_ = Success

        End Function

        ''' <summary>
        ''' Loads one row by RowID on a private connection, with no company filter.
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable

            Dim ds_ As New DataSet()
            Dim da_ As New SqlDataAdapter()
            Dim Connection As New SqlConnection(PublicVariables.CnString)
            Dim Command As New SqlCommand()

            Try
                Connection.Open()

                ' The filter is passed as text with @RowID, and the parameter value is attached
                ' after the command is built.
                Command = SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")

                With Command
                    .Connection = Connection
                    .CommandTimeout = 2000
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                da_.SelectCommand = Command
                da_.Fill(ds_)

            Catch ex As SqlException
                With PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Select_By_RowID"
                End With
            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_By_RowID"
                End With
            Finally
                Command.Dispose()
                da_.Dispose()
                ' The state check lets Finally run safely when Open itself threw and the
                ' connection never opened.
                If Connection.State = ConnectionState.Open Then
                    Connection.Close()
                End If
            End Try

            ' If Fill never ran, for example because Open failed, the DataSet has no table. The
            ' caller then gets an empty table named after this one instead of an index error.
            If ds_.Tables.Count = 0 Then Return New DataTable(TableName_)
            Return ds_.Tables(0)

        End Function

        ''' <summary>
        ''' Returns the current company's rows for one good, further narrowed by Where_, which is
        ''' pasted verbatim after WHERE (1=1).
        ''' </summary>
        Public Function Select_All(ByVal CM_Good_ID_ As Int64, ByVal Where_ As String) As DataTable

            Dim ds_ As New DataSet()
            Dim da_ As New SqlDataAdapter()
            Dim Connection As New SqlConnection(PublicVariables.CnString)
            Dim Command As New SqlCommand()

            Try
                Dim Select_ As String = ""
                ' The inner query fixes the company and good through parameters. It is wrapped as
                ' Q so the caller's condition can name columns without the A alias.
                Select_ &= "SELECT A.*" & vbCrLf
                Select_ &= "FROM " & TableName_ & " A " & vbCrLf
                Select_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Select_ &= "AND (A.CM_Good_ID = @CM_Good_ID)" & vbCrLf
                Select_ &= "" & vbCrLf


                Dim SqlStr_ As String = ""
                ' READ UNCOMMITTED lets this read see rows other transactions have not yet
                ' committed, and it does not wait on their locks.
                SqlStr_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                SqlStr_ &= "SELECT * FROM " & vbCrLf
                SqlStr_ &= "(" & Select_ & ")Q" & vbCrLf
                ' WHERE (1=1) lets Where_ be empty or start with AND. For example, "" returns
                ' every row of the good, and "AND TechnicalNo LIKE N'12%'" narrows that set. Text
                ' without a leading AND or OR breaks the statement, and the caller gets an empty
                ' table.
                SqlStr_ &= "WHERE (1=1) " & vbCrLf
                SqlStr_ &= Where_ & vbCrLf
                SqlStr_ &= "" & vbCrLf

                Connection.Open()

                With Command
                    .Connection = Connection
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SqlStr_
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@CM_Good_ID", CM_Good_ID_)
                End With

                da_.SelectCommand = Command
                da_.Fill(ds_)

            Catch ex As SqlException
                With PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Select_All"
                End With
            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_All"
                End With
            Finally
                Command.Dispose()
                da_.Dispose()
                If Connection.State = ConnectionState.Open Then
                    Connection.Close()
                End If
            End Try

            If ds_.Tables.Count = 0 Then Return New DataTable(TableName_)
            Return ds_.Tables(0)

        End Function

#End Region

#Region "Other Functions"

        ''' <summary>
        ''' Returns True when no other row of the same company and good already has this technical
        ''' number. Pass the edited row's RowID to exclude it, or a RowID that matches no row when
        ''' checking a new entry.
        ''' </summary>
        Public Function IsUnique_TechnicalNo(ByVal TechnicalNo_ As String, ByVal CM_Good_ID_ As Int64, ByVal RowID_ As Int64) As Boolean

            ' Starts as False, so a failed query counts as not unique, which blocks the save
            ' rather than allowing a duplicate.
            Dim Success As Boolean = False
            Dim Connection As New SqlConnection(PublicVariables.CnString)
            Dim Command As New SqlCommand()

            Try
                Dim SqlStr_ As String = ""
                SqlStr_ = ""
                ' READ UNCOMMITTED also counts duplicates that another open transaction has
                ' inserted but not yet committed.
                SqlStr_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                SqlStr_ &= "SELECT COUNT(*) " & vbCrLf
                SqlStr_ &= "FROM " & TableName_ & " A" & vbCrLf
                SqlStr_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                SqlStr_ &= "AND (A.CM_Good_ID = @CM_Good_ID)" & vbCrLf
                ' Matches the text in three forms: as given, and as converted by GetFarsi and
                ' GetArabic. A number typed with different character variants is therefore still
                ' caught as a duplicate.
                SqlStr_ &= "AND ((A.TechnicalNo = N'' + @RowName + '')" & vbCrLf
                SqlStr_ &= "OR (A.TechnicalNo = N'' + @RowName_Farsi + '')" & vbCrLf
                SqlStr_ &= "OR (A.TechnicalNo = N'' + @RowName_Arabic + ''))" & vbCrLf
                ' Excludes the row being edited. For example, if row 7 holds the number and RowID_
                ' is 7, the count is 0 and the result is True. If RowID_ is 8, the count is 1 and
                ' the result is False.
                SqlStr_ &= "AND (A.RowID <> @RowID)" & vbCrLf
                SqlStr_ &= "" & vbCrLf

                Connection.Open()

                With Command
                    .Connection = Connection
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SqlStr_
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@CM_Good_ID", CM_Good_ID_)
                    .Parameters.AddWithValue("@RowName", TechnicalNo_)
                    .Parameters.AddWithValue("@RowName_Farsi", GetFarsi(TechnicalNo_))
                    .Parameters.AddWithValue("@RowName_Arabic", GetArabic(TechnicalNo_))
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                Dim Ct_ As Int64 = 0
                ' A null or non-numeric scalar falls back to 0, which is read as unique.
                Ct_ = GetNumericValue(Command.ExecuteScalar, 0)

                If Ct_ = 0 Then
                    Success = True
                Else
                    Success = False
                End If

            Catch ex As SqlException
                With PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "IsUnique_CM_MeasureUnit_ID"
                End With
            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "IsUnique_CM_MeasureUnit_ID"
                End With
            Finally
                Command = Nothing
                If Connection.State = ConnectionState.Open Then
                    Connection.Close()
                End If
            End Try

            IsUnique_TechnicalNo = Success

        End Function

        ''' <summary>
        ''' Counts the technical-number rows of one good. Returns -1 when the query fails or gives
        ''' no numeric value, so -1 means an error, never zero rows.
        ''' </summary>
        Public Function Get_Count_RowID(ByVal CM_Good_ID_ As Int64) As Int64

            Get_Count_RowID = -1

            Dim Connection As New SqlConnection(PublicVariables.CnString)
            Dim Command As New SqlCommand()

            Try
                Dim SqlStr_ As String = ""
                SqlStr_ = ""
                SqlStr_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                SqlStr_ &= "SELECT COUNT(A.RowID) " & vbCrLf
                SqlStr_ &= "FROM " & TableName_ & " A" & vbCrLf
                ' The filter is CM_Good_ID only, so rows of every company for that good are
                ' counted, unlike Select_All and IsUnique_TechnicalNo.
                SqlStr_ &= "WHERE (A.CM_Good_ID = @CM_Good_ID)" & vbCrLf
                SqlStr_ &= "" & vbCrLf

                Connection.Open()

                ' No CommandTimeout is set here, so the SqlCommand default applies instead of the
                ' 2000 seconds used by the other reads.
                With Command
                    .Connection = Connection
                    .CommandType = CommandType.Text
                    .CommandText = SqlStr_
                    .Parameters.AddWithValue("@CM_Good_ID", CM_Good_ID_)
                End With

                Get_Count_RowID = GetNumericValue(Command.ExecuteScalar, -1)

            Catch ex As SqlException
                With PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Get_Count_RowID"
                End With
            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_Count_RowID"
                End With
            Finally
                Command = Nothing
                If Connection.State = ConnectionState.Open Then
                    Connection.Close()
                End If
            End Try

        End Function

        ''' <summary>
        ''' Returns the technical number of one row. An empty string covers a missing row, a NULL
        ''' value and a failed query alike, so the caller cannot tell these cases apart from the
        ''' result.
        ''' </summary>
        Public Function Get_TechnicalNo(ByVal RowID_ As Int64) As String

            Get_TechnicalNo = ""

            Dim Connection As New SqlConnection(PublicVariables.CnString)
            Dim Command As New SqlCommand()

            Try
                Dim SqlStr_ As String = ""
                SqlStr_ = ""
                SqlStr_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                SqlStr_ &= "SELECT TechnicalNo " & vbCrLf
                SqlStr_ &= "FROM " & TableName_ & " A" & vbCrLf
                SqlStr_ &= "WHERE (A.RowID = @RowID)" & vbCrLf
                SqlStr_ &= "" & vbCrLf

                Connection.Open()

                With Command
                    .Connection = Connection
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SqlStr_
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                ' GetStringValue substitutes "" when ExecuteScalar returns Nothing, which happens
                ' when no row has this RowID.
                Get_TechnicalNo = GetStringValue(Command.ExecuteScalar, "")

            Catch ex As SqlException
                With PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Get_TechnicalNo"
                End With
            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_TechnicalNo"
                End With
            Finally
                Command = Nothing
                If Connection.State = ConnectionState.Open Then
                    Connection.Close()
                End If
            End Try

        End Function

#End Region

    End Class

End Namespace
